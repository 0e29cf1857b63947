' Wraps three database stored procedures, each looked up by object code through
' Schema.OggettoDataBase: create-or-modify a component, delete, and delete a component, all keyed
' by GUIDs. Every method opens its own connection and checks in sysobjects that the procedure
' exists under dbo. It then binds an integer @Ritorno output plus GUID inputs, runs the procedure
' and turns the code it returns into a message. Results are not returned but left in the class's
' shared fields ErroreFunzione, NumeroErrore and StringaErrore, which callers read after the call.
' The 300 methods map codes to resource texts themselves, while the 303 methods also read an
' @StringaErrore output and hand most codes to StringaDescrizioneErrore30.
Imports System.Data.SqlClient
Partial Public Class SP30
#Region "Dichiarazioni"
#End Region
#Region "Procedure"
#Region "SPQueryRentadorFlag1ComponenteCreaOModifica"
    Friend Sub SPQueryRentadorFlag1ComponenteCreaOModifica300(ByVal Server As String, ByVal DataBase As String, ByVal QGFlag As System.Guid, ByVal Organizzazione As System.Guid, ByVal Flag As System.Guid)
        ' NomeComando is set first because the sysobjects query, the command text and the
        ' unspecified-error message all reuse it.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPQueryRentadorFlag1ComponenteCreaOModifica).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0
        ' The connection is built here but opened inside Try, so a bad server, database or login
        ' ends up as ErroreLocale plus the exception text rather than an exception thrown to the
        ' caller.
        Dim ConnessioneSQL As New SqlConnection(StringaConnessione(Server, DataBase)) ' oggetto di connessione al database
        Dim ComandoSQL As SqlCommand

        ' ErroreLocale tracks only the open failure. The final Else maps it to ErroreFunzione and
        ' leaves NumeroErrore at 0, so callers can tell it apart from the 1001 execution failure.
        Dim ErroreLocale As Boolean

        Try
            ConnessioneSQL.Open() ' apre la connessione al database
        Catch ex As Exception
            ErroreLocale = True
            StringaErrore = ex.Message
        End Try
        If Not ErroreLocale Then
            ' object_id yields the id of the dbo object with this name, or NULL when there is
            ' none, so this query returns one row or none. No row means the database lacks this
            ' procedure, and the method stops with the not-available-for-this-version message.
            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(N'[dbo].[" & NomeComando & "]')"
            ComandoSQL = New SqlClient.SqlCommand(StringaSQL, ConnessioneSQL)
            Try
                TabellaSQL = ComandoSQL.ExecuteReader
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            If Not ErroreFunzione Then
                ' TabellaSQL is a shared reader and must be closed before the same connection can
                ' run the procedure command below, since SqlClient allows one open reader per
                ' connection unless multiple active result sets are enabled.
                With TabellaSQL
                    If .HasRows Then
                        StringaErrore = ""
                        ' A found procedure clears any stale message, so StringaErrore is empty
                        ' from here until the return code sets it.
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    .Close()
                End With
            End If

            If Not ErroreFunzione Then
                ' imposta l'oggetto di comando e collegamento alla stored procedure LanleRix
                Try
                    ' The same ComandoSQL variable is reused, but this command sends NomeComando
                    ' as a procedure name instead of SQL text.
                    ComandoSQL = New SqlCommand(NomeComando, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try
                If Not ErroreFunzione Then
                    '    parametri della stored procedure LanleRix
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ' @Ritorno is bound as Output, not ReturnValue, so the procedure must assign
                    ' it as an OUTPUT argument. Its sign decides success further down.
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@SIDQGFlag1"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Values are set through the collection by name, which reaches the same object
                    ' just stored in ParametroSQL.
                    ComandoSQL.Parameters(NomeParametroSQL).Value = QGFlag

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Organizzazione

                    NomeParametroSQL = "@SIDFlag1"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Flag

                    '    esegue l'archiviazione
                    Try
                        ' Any exception from the server or the network becomes NumeroErrore 1001,
                        ' and the exception text is kept in StringaErrore. This lets callers tell
                        ' a failed call apart from a code the procedure returned.
                        ComandoSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try
                    If Not ErroreFunzione Then
                        ' Only a strictly positive return counts as success; 0 and every negative
                        ' code set ErroreFunzione. For example, a return of 1 leaves
                        ' ErroreFunzione False, while -4 sets it True and selects the
                        ' object-does-not-exist text.
                        NumeroErrore = CInt(ComandoSQL.Parameters("@Ritorno").Value)
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' imposta eventuali stringhe di errore
                        Select Case NumeroErrore
                            ' -1 and -2 share one generic execution-error text. -6 and -5 concern
                            ' the object to include, -4 the target object, and -3 the licence
                            ' terms.
                            Case -1
                                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case -2
                                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case -6
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_da_includere_è_già_presente_nell_elenco
                            Case -5
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_da_includere_non_esiste
                            Case -4
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                            Case -3
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            ' Codes without a case land here, positive ones included. A return of
                            ' 7 leaves ErroreFunzione False, yet StringaErrore holds the
                            ' unspecified-error text followed by the procedure name and "[7]" in
                            ' brackets.
                            Case Else
                                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select
                    End If 'Not ErroreFunzione
                End If ' Not ErroreFunzione
            End If 'Not ErroreFunzione
            ' This close runs on every path that got past a successful open, whether the procedure
            ' ran or an earlier step set ErroreFunzione. The reader has already been closed above.
            ConnessioneSQL.Close()
        Else
            ' Reached only when Open failed, and StringaErrore already holds that exception's
            ' message.
            ErroreFunzione = True
        End If 'Not ErroreLocale
    End Sub
    Friend Sub SPQueryRentadorFlag1ComponenteCreaOModifica303(ByVal Server As String, ByVal DataBase As String, ByVal QGFlag As System.Guid, ByVal Organizzazione As System.Guid, ByVal Flag As System.Guid)
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPQueryRentadorFlag1ComponenteCreaOModifica).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0
        Dim ConnessioneSQL As New SqlConnection(StringaConnessione(Server, DataBase)) ' oggetto di connessione al database
        Dim ComandoSQL As SqlCommand

        Dim ErroreLocale As Boolean

        Try
            ConnessioneSQL.Open() ' apre la connessione al database
        Catch ex As Exception
            ErroreLocale = True
            StringaErrore = ex.Message
        End Try
        If Not ErroreLocale Then
            StringaSQL = "Select * from Sysobjects"
            ' The existence check is the same sysobjects lookup, so a database without this
            ' procedure stops here before any parameter is bound.
            StringaSQL &= " where id = object_id(N'[dbo].[" & NomeComando & "]')"
            ComandoSQL = New SqlClient.SqlCommand(StringaSQL, ConnessioneSQL)
            Try
                TabellaSQL = ComandoSQL.ExecuteReader
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            If Not ErroreFunzione Then
                With TabellaSQL
                    If .HasRows Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader is closed on both the found and not-found branches, keeping the
                    ' connection free for the next command.
                    .Close()
                End With
            End If

            If Not ErroreFunzione Then
                ' imposta l'oggetto di comando e collegamento alla stored procedure LanleRix
                Try
                    ComandoSQL = New SqlCommand(NomeComando, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try
                If Not ErroreFunzione Then
                    '    parametri della stored procedure LanleRix
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' A variable-length output parameter needs an explicit Size, or SqlClient
                    ' rejects the command at execute time. 4000 is the largest fixed NVarChar
                    ' length.
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output
                    NomeParametroSQL = "@SIDQGFlag1"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = QGFlag

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Organizzazione

                    NomeParametroSQL = "@SIDFlag1"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Flag

                    '    esegue l'archiviazione
                    Try
                        ComandoSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        ' Execution failures use the same 1001 code as in the 300 method, so
                        ' callers handle both methods alike.
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try
                    If Not ErroreFunzione Then
                        NumeroErrore = CInt(ComandoSQL.Parameters("@Ritorno").Value)
                        ' CStr throws on DBNull, which is the value a NULL @StringaErrore comes
                        ' back as. That case falls back to an empty string instead of escaping the
                        ' method.
                        Try
                            StringaErrore = CStr(ComandoSQL.Parameters("@StringaErrore").Value)
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try
                        ' Success is again judged only by a positive @Ritorno, whatever text came
                        ' back in @StringaErrore.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' For -1 and -2, the text the procedure wrote into @StringaErrore is kept.
                        ' Every other code, success codes included, is replaced by the text
                        ' StringaDescrizioneErrore30 builds from the procedure name and the code.
                        If NumeroErrore <> -1 And NumeroErrore <> -2 Then
                            StringaErrore = StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                        End If
                    End If 'Not ErroreFunzione
                End If ' Not ErroreFunzione
            End If 'Not ErroreFunzione
            ' Closed after both success and failure of the procedure call. Only the open-failure
            ' path skips it, because nothing was opened.
            ConnessioneSQL.Close()
        Else
            ErroreFunzione = True
        End If 'Not ErroreLocale
    End Sub
#End Region
#Region "SPQueryRentadorFlag1Elimina"
    Friend Sub SPQueryRentadorFlag1Elimina300(ByVal Server As String, ByVal DataBase As String, ByVal Flag As System.Guid)
        ' The procedure name comes from the Elimina object code, so the existence check and error
        ' texts refer to the delete procedure.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPQueryRentadorFlag1Elimina).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0
        Dim ConnessioneSQL As New SqlConnection(StringaConnessione(Server, DataBase)) ' oggetto di connessione al database
        Dim ComandoSQL As SqlCommand

        Dim ErroreLocale As Boolean

        Try
            ConnessioneSQL.Open() ' apre la connessione al database
        Catch ex As Exception
            ErroreLocale = True
            StringaErrore = ex.Message
        End Try
        If Not ErroreLocale Then
            StringaSQL = "Select * from Sysobjects"
            ' NomeComando is concatenated into the lookup text, and object_id resolves it under
            ' the dbo schema only.
            StringaSQL &= " where id = object_id(N'[dbo].[" & NomeComando & "]')"
            ComandoSQL = New SqlClient.SqlCommand(StringaSQL, ConnessioneSQL)
            Try
                TabellaSQL = ComandoSQL.ExecuteReader
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            If Not ErroreFunzione Then
                With TabellaSQL
                    If .HasRows Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        ' A missing procedure sets ErroreFunzione but leaves NumeroErrore at 0,
                        ' since no code was ever returned.
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    .Close()
                End With
            End If

            If Not ErroreFunzione Then
                ' imposta l'oggetto di comando e collegamento alla stored procedure LanleRix
                Try
                    ComandoSQL = New SqlCommand(NomeComando, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try
                If Not ErroreFunzione Then
                    '    parametri della stored procedure LanleRix
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@SIDQGFlag1"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Flag is the only value sent, so the procedure identifies the record to
                    ' delete from this one GUID.
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Flag

                    '    esegue l'archiviazione
                    Try
                        ComandoSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        ' 1001 here means the call itself failed, not that the procedure refused
                        ' the delete.
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try
                    If Not ErroreFunzione Then
                        ' CInt reads the output the procedure assigned. The pre-set 0 would count
                        ' as failure if it came back unchanged.
                        NumeroErrore = CInt(ComandoSQL.Parameters("@Ritorno").Value)
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' imposta eventuali stringhe di errore
                        Select Case NumeroErrore
                            ' Here a return of 1 maps to the deleted-successfully text, so on
                            ' success StringaErrore carries a confirmation instead of an empty
                            ' string. -5 means the object is not empty. -2 has no case and gets
                            ' the unspecified-error text with its code.
                            Case 1
                                StringaErrore = My.Resources.Oggetto_eliminato_correttamente
                            Case -1
                                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case -5
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_è_vuoto
                            Case -4
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                            Case -3
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            Case Else
                                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select
                    End If 'Not ErroreFunzione
                End If ' Not ErroreFunzione
            End If 'Not ErroreFunzione
            ' Closes the connection opened for both the lookup and the delete.
            ConnessioneSQL.Close()
        Else
            ErroreFunzione = True
        End If 'Not ErroreLocale
    End Sub
    Friend Sub SPQueryRentadorFlag1Elimina303(ByVal Server As String, ByVal DataBase As String, ByVal Flag As System.Guid)
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPQueryRentadorFlag1Elimina).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0
        Dim ConnessioneSQL As New SqlConnection(StringaConnessione(Server, DataBase)) ' oggetto di connessione al database
        Dim ComandoSQL As SqlCommand

        Dim ErroreLocale As Boolean

        Try
            ConnessioneSQL.Open() ' apre la connessione al database
        Catch ex As Exception
            ErroreLocale = True
            StringaErrore = ex.Message
        End Try
        If Not ErroreLocale Then
            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(N'[dbo].[" & NomeComando & "]')"
            ' The lookup command is replaced later by the procedure command, and only the
            ' procedure command's parameters are read back.
            ComandoSQL = New SqlClient.SqlCommand(StringaSQL, ConnessioneSQL)
            Try
                TabellaSQL = ComandoSQL.ExecuteReader
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            If Not ErroreFunzione Then
                With TabellaSQL
                    If .HasRows Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    .Close()
                End With
            End If

            If Not ErroreFunzione Then
                ' imposta l'oggetto di comando e collegamento alla stored procedure LanleRix
                Try
                    ComandoSQL = New SqlCommand(NomeComando, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try
                If Not ErroreFunzione Then
                    '    parametri della stored procedure LanleRix
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ' This output parameter is added before the GUID input. Parameters are matched
                    ' to the procedure by name, so their order here is not significant.
                    ParametroSQL.Direction = ParameterDirection.Output
                    NomeParametroSQL = "@SIDQGFlag1"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Flag

                    '    esegue l'archiviazione
                    Try
                        ComandoSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        ' On failure, @StringaErrore is never read, so StringaErrore keeps the
                        ' exception message.
                        StringaErrore = ex.Message
                    End Try
                    If Not ErroreFunzione Then
                        NumeroErrore = CInt(ComandoSQL.Parameters("@Ritorno").Value)
                        Try
                            StringaErrore = CStr(ComandoSQL.Parameters("@StringaErrore").Value)
                        Catch ex As Exception
                            ' An empty fallback matters mainly for -1 and -2, the only codes whose
                            ' server text is kept below.
                            StringaErrore = ""
                        End Try
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' Example: a return of -2 with server text "X" leaves StringaErrore as
                        ' "X", while a return of 1 discards the server text in favour of
                        ' StringaDescrizioneErrore30's description.
                        If NumeroErrore <> -1 And NumeroErrore <> -2 Then
                            StringaErrore = StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                        End If
                    End If 'Not ErroreFunzione
                End If ' Not ErroreFunzione
            End If 'Not ErroreFunzione
            ' Reached after every outcome that followed a successful open.
            ConnessioneSQL.Close()
        Else
            ErroreFunzione = True
        End If 'Not ErroreLocale
    End Sub
#End Region
#Region "SPQueryRentadorFlag1ComponenteElimina"
    ''' <summary>
    ''' Deletes the component identified by QGFlag, Organizzazione and Flag, binding the same three
    ''' parameters as the create-or-modify call, with codes mapped to resource texts in this method.
    ''' </summary>
    Friend Sub SPQueryRentadorFlag1ComponenteElimina300(ByVal Server As String, ByVal DataBase As String, ByVal QGFlag As System.Guid, ByVal Organizzazione As System.Guid, ByVal Flag As System.Guid)
        ' Uses the ComponenteElimina object code, so the existence check looks for that procedure,
        ' not the single-record delete.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPQueryRentadorFlag1ComponenteElimina).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0
        Dim ConnessioneSQL As New SqlConnection(StringaConnessione(Server, DataBase)) ' oggetto di connessione al database
        Dim ComandoSQL As SqlCommand

        Dim ErroreLocale As Boolean

        Try
            ConnessioneSQL.Open() ' apre la connessione al database
        Catch ex As Exception
            ErroreLocale = True
            StringaErrore = ex.Message
        End Try
        If Not ErroreLocale Then
            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(N'[dbo].[" & NomeComando & "]')"
            ComandoSQL = New SqlClient.SqlCommand(StringaSQL, ConnessioneSQL)
            Try
                TabellaSQL = ComandoSQL.ExecuteReader
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            If Not ErroreFunzione Then
                With TabellaSQL
                    If .HasRows Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        ' A database without this procedure reports the version message and never
                        ' runs the delete.
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    .Close()
                End With
            End If

            If Not ErroreFunzione Then
                ' imposta l'oggetto di comando e collegamento alla stored procedure LanleRix
                Try
                    ComandoSQL = New SqlCommand(NomeComando, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try
                If Not ErroreFunzione Then
                    '    parametri della stored procedure LanleRix
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@SIDQGFlag1"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' QGFlag, Organizzazione and Flag together identify the component to remove,
                    ' in the same parameter names used when it was created or modified.
                    ComandoSQL.Parameters(NomeParametroSQL).Value = QGFlag

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Organizzazione

                    NomeParametroSQL = "@SIDFlag1"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Flag

                    '    esegue l'archiviazione
                    Try
                        ComandoSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        ' Execution failures share the 1001 code used by every method here.
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try
                    If Not ErroreFunzione Then
                        NumeroErrore = CInt(ComandoSQL.Parameters("@Ritorno").Value)
                        ' As elsewhere, 0 and negative codes are failures and any positive code is
                        ' success.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' imposta eventuali stringhe di errore
                        Select Case NumeroErrore
                            ' This table is narrower than the single-record delete's: -2, -5 and
                            ' -6 have no case here. They fall to Case Else, which appends
                            ' NomeComando and the numeric code, for example "[-5]", to the
                            ' unspecified-error text.
                            Case 1
                                StringaErrore = My.Resources.Oggetto_eliminato_correttamente
                            Case -1
                                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case -4
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                            Case -3
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            Case Else
                                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select
                    End If 'Not ErroreFunzione
                End If ' Not ErroreFunzione
            End If 'Not ErroreFunzione
            ' Closing the connection is the last step for every path that passed the open.
            ConnessioneSQL.Close()
        Else
            ErroreFunzione = True
        End If 'Not ErroreLocale
    End Sub
#End Region
#End Region
End Class
