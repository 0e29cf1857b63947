' Calls SQL Server stored procedures that delete an organization and create, update or delete its
' areas. Each Sub runs the same sequence: it resolves the procedure name from the schema table,
' opens a connection, checks sysobjects that the procedure exists, binds parameters, executes,
' then turns the integer @Ritorno output into a success flag and a message. No Sub returns a
' value, so outcomes are left in the shared ErroreFunzione, NumeroErrore and StringaErrore. The
' SQL text, reader and parameter variables are shared too, so two calls running at once on one
' instance would overwrite each other's state. The 300 variants map return codes to resource
' messages locally, while the 303 variants also read an @StringaErrore output and pass most codes
' to FunzioniComuni30.StringaDescrizioneErrore30.
Partial Public Class SP30

#Region "SPOrganizzazioneElimina303_ASYNC"
   ''' <summary>
   ''' Deletes an organization through its stored procedure. The call is started with
   ''' BeginExecuteNonQuery and awaited through SP.AttendiRitardoQueryAsincrona instead of a
   ''' blocking ExecuteNonQuery, and the result codes follow the 303 convention.
   ''' </summary>
   Friend Sub SPOrganizzazioneElimina303_ASYNC(Server As String, DataBase As String, Organizzazione As Guid)
      ' Helper instance used only to wait for and cancel the asynchronous call, built with this
      ' class's ConnectionTimeOut value.
      Dim SPGenerale As New SP(ConnectionTimeOut)

      Dim IAR As IAsyncResult
      Dim QueryTimeout As Boolean

      Dim Errore As Boolean
      Dim Comando As SqlClient.SqlCommand
      Dim Connessione As SqlClient.SqlConnection

      ' The name looked up by code feeds the existence check, the command itself and the final
      ' error-description lookup, so all three refer to the same procedure.
      NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPOrganizzazioneElimina).NomeOggetto
      ' Results are reset before any work so values left by an earlier call on this instance do
      ' not carry into this one.
      ErroreFunzione = False
      NumeroErrore = 0
      ' Uses StringaConnessioneAsincrona, not the StringaConnessione builder the synchronous
      ' methods use, because this connection carries an asynchronous command.
      Connessione = New System.Data.SqlClient.SqlConnection(StringaConnessioneAsincrona(Server, DataBase))
      Try
         ' An open failure sets only the local Errore. ErroreFunzione is raised in the final Else
         ' branch, NumeroErrore stays 0 and StringaErrore holds the exception message.
         Connessione.Open()
      Catch ex As Exception
         Errore = True
         StringaErrore = ex.Message
      End Try
      If Not Errore Then
         ' Looks the procedure up by object_id on its dbo-qualified, bracketed name, passed as a
         ' parameter. A returned row means it is installed, so a database without it gets the "not
         ' available for this version" message instead of a SQL error at execution.
         StringaSQL = "Select * from Sysobjects"
         StringaSQL += " where id = object_id(@NomeOggetto)"
         Comando = New System.Data.SqlClient.SqlCommand(StringaSQL, Connessione)
         Comando.Parameters.Add("@NomeOggetto", System.Data.SqlDbType.NVarChar).Value = "[dbo].[" + NomeComando + "]"
         Try
            TabellaSQL = Comando.ExecuteReader
         Catch ex As Exception
            'Errore 
            ErroreFunzione = True
            StringaErrore = ex.Message
         End Try
         If Not ErroreFunzione Then
            With TabellaSQL
               If .HasRows Then
                  StringaErrore = ""
                  ErroreFunzione = False
               Else
                  'Errore 
                  ErroreFunzione = True
                  StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
               End If
               ' The reader must be closed before the stored procedure runs, because by default a
               ' connection allows only one open reader and the next command uses the same
               ' connection.
               .Close()
            End With
         End If
         If Not ErroreFunzione Then
            Try
               Comando = New System.Data.SqlClient.SqlCommand(NomeComando, Connessione)
               Comando.CommandType = CommandType.StoredProcedure
               ' A CommandTimeout of 0 removes the ADO.NET time limit, leaving the decision to
               ' give up to the wait helper below; its False result leads to cancellation and code
               ' -1002.
               Comando.CommandTimeout = 0
            Catch ex As Exception
               'Errore 
               ErroreFunzione = True
               StringaErrore = ex.Message
            End Try
            If Not ErroreFunzione Then
               ' @Ritorno receives the procedure's outcome code as an output parameter; a value
               ' greater than zero is treated as success further down.
               NomeParametroSQL = "@Ritorno"
               TipoParametroSQL = System.Data.SqlDbType.Int
               ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
               ParametroSQL.Value = 0
               ParametroSQL.Direction = System.Data.ParameterDirection.Output
               'Parametro: @StringaErrore
               NomeParametroSQL = "@StringaErrore"
               TipoParametroSQL = System.Data.SqlDbType.NVarChar
               ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
               ' Variable-length output parameters need an explicit Size or ADO.NET rejects the
               ' command; 4000 is the largest non-MAX NVarChar length.
               ParametroSQL.Size = 4000
               ParametroSQL.Value = ""
               ParametroSQL.Direction = System.Data.ParameterDirection.Output
               NomeParametroSQL = "@SIDOrganizzazione"
               TipoParametroSQL = System.Data.SqlDbType.UniqueIdentifier
               ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
               Comando.Parameters(NomeParametroSQL).Value = Organizzazione
               ' Only starting the call can fail here. Such a failure is recorded as -101, which
               ' keeps it distinct from 1001, the code for a failure raised when the call is
               ' ended.
               Try
                  'Esegue la SP per mezzo di una chiamata asincrona

                  IAR = Comando.BeginExecuteNonQuery
               Catch ex As Exception
                  'Errore 
                  ErroreFunzione = True
                  NumeroErrore = -101
                  StringaErrore = ex.Message
               End Try
               If Not ErroreFunzione Then
                  'Attende il termine dell'operazione per completare la funzione
                  QueryTimeout = SPGenerale.AttendiRitardoQueryAsincrona(IAR, 2, 10)
                  ' A True result from the wait helper is taken as completion and the call is
                  ' ended. False is taken as exceeding the time limit, so the command is cancelled
                  ' and -1002 is reported.
                  If QueryTimeout Then
                     'Conclude la Sub che ha avviato la chiamata asincrona
                     Try
                        ' EndExecuteNonQuery must be called to finish the call, and it raises any
                        ' error the procedure produced while running asynchronously; such errors
                        ' become code 1001.
                        Comando.EndExecuteNonQuery(IAR)
                     Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                     End Try
                     If Not ErroreFunzione Then
                        ' Output parameters are filled only once the call has ended, which is why
                        ' they are read after EndExecuteNonQuery.
                        NumeroErrore = Comando.Parameters("@Ritorno").Value
                        Try
                           ' When the procedure leaves @StringaErrore NULL, the value is DBNull,
                           ' the cast to String throws and the Catch turns it into an empty
                           ' string.
                           StringaErrore = CType(Comando.Parameters("@StringaErrore").Value, String)
                        Catch ex As Exception
                           StringaErrore = ""
                        End Try
                        ' Only strictly positive codes count as success; 0 and every negative code
                        ' set ErroreFunzione.
                        If NumeroErrore > 0 Then
                           'OK
                           ErroreFunzione = False
                        Else
                           'Errore 
                           ErroreFunzione = True
                        End If
                        ' Codes -1 and -2 keep the text the procedure wrote into @StringaErrore,
                        ' and every other code, success codes included, gets the shared
                        ' description instead. Example: @Ritorno = -1 leaves ErroreFunzione True
                        ' with the procedure's own text, while @Ritorno = -7 replaces that text
                        ' with StringaDescrizioneErrore30(NomeComando, -7).
                        If Not NumeroErrore = -1 And Not NumeroErrore = -2 Then
                           StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                        End If
                     End If
                  Else
                     'Errore 
                     SPGenerale.AnnullaQueryAsincrona(Comando, IAR)
                     ErroreFunzione = True
                     NumeroErrore = -1002
                     StringaErrore = My.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati
                  End If
               End If
            End If
         End If
         ' Reached after each handled outcome inside this branch, so the connection is closed
         ' whether the procedure ran, was missing or was cancelled.
         Connessione.Close()
      Else
         ' Open failed, so only the flag is raised here; StringaErrore already holds the exception
         ' message and NumeroErrore stays 0.
         ErroreFunzione = True
      End If
   End Sub
#End Region
#Region "SPAreaCreaOModifica300"
   ''' <summary>
   ''' Creates or updates an area of an organization with a synchronous call, and maps the return
   ''' code to a resource message locally instead of using the shared description function.
   ''' </summary>
   Friend Sub SPAreaCreaOModifica300(Server As String, DataBase As String, Organizzazione As Guid, Area As Guid, Descrizione As String)
      Dim Errore As Boolean
      Dim Comando As SqlClient.SqlCommand
      Dim Connessione As SqlClient.SqlConnection

      NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPAreaCreaOModifica).NomeOggetto
      ErroreFunzione = False
      NumeroErrore = 0
      ' The synchronous variants build their connection with StringaConnessione.
      Connessione = New System.Data.SqlClient.SqlConnection(StringaConnessione(Server, DataBase))
      Try
         Connessione.Open()
      Catch ex As Exception
         Errore = True
         StringaErrore = ex.Message
      End Try
      If Not Errore Then
         StringaSQL = "Select * from Sysobjects"
         StringaSQL += " where id = object_id(@NomeOggetto)"
         Comando = New System.Data.SqlClient.SqlCommand(StringaSQL, Connessione)
         Comando.Parameters.Add("@NomeOggetto", System.Data.SqlDbType.NVarChar).Value = "[dbo].[" + NomeComando + "]"
         Try
            TabellaSQL = Comando.ExecuteReader
         Catch ex As Exception
            'Errore 
            ErroreFunzione = True
            StringaErrore = ex.Message
         End Try
         If Not ErroreFunzione Then
            With TabellaSQL
               If .HasRows Then
                  StringaErrore = ""
                  ErroreFunzione = False
               Else
                  'Errore 
                  ErroreFunzione = True
                  StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
               End If
               .Close()
            End With
         End If
         If Not ErroreFunzione Then
            Try
               ' CommandTimeout keeps its default here, so unlike the asynchronous delete a
               ' long-running call ends in a timeout exception, which is caught below as 1001.
               Comando = New System.Data.SqlClient.SqlCommand(NomeComando, Connessione)
               Comando.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
               'Errore 
               ErroreFunzione = True
               StringaErrore = ex.Message
            End Try
            If Not ErroreFunzione Then
               NomeParametroSQL = "@Ritorno"
               TipoParametroSQL = System.Data.SqlDbType.Int
               ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
               ParametroSQL.Value = 0
               ParametroSQL.Direction = System.Data.ParameterDirection.Output
               NomeParametroSQL = "@SIDOrganizzazione"
               TipoParametroSQL = System.Data.SqlDbType.UniqueIdentifier
               ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
               Comando.Parameters(NomeParametroSQL).Value = Organizzazione
               NomeParametroSQL = "@SIDArea"
               TipoParametroSQL = System.Data.SqlDbType.UniqueIdentifier
               ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
               Comando.Parameters(NomeParametroSQL).Value = Area
               ' The description is sent as VarChar, so the text is converted to the server's code
               ' page; with no Size set, the parameter length follows the value.
               NomeParametroSQL = "@DescrizioneArea"
               TipoParametroSQL = System.Data.SqlDbType.VarChar
               ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
               Comando.Parameters(NomeParametroSQL).Value = Descrizione
               Try
                  ' A SQL error or timeout is caught as 1001 and the output parameter is then not
                  ' read.
                  Comando.ExecuteNonQuery()
               Catch ex As Exception
                  'Errore 
                  ErroreFunzione = True
                  NumeroErrore = 1001
                  StringaErrore = ex.Message
               End Try
               If Not ErroreFunzione Then
                  ' Read only after ExecuteNonQuery succeeded, since output parameters are set
                  ' when the call completes.
                  NumeroErrore = Comando.Parameters("@Ritorno").Value
                  If NumeroErrore > 0 Then
                     'OK
                     ErroreFunzione = False
                  Else
                     'Errore 
                     ErroreFunzione = True
                  End If
                  ' Codes 1 and 2 tell creation from modification, and the negative codes give the
                  ' reason for refusal. Any unlisted code, including 0, falls to Case Else.
                  ' Example: @Ritorno = 0 gives ErroreFunzione True and the unspecified-error text
                  ' followed by the procedure name and [0].
                  Select Case NumeroErrore
                     Case 1
                        StringaErrore = My.Resources.Oggetto_creato_correttamente
                     ' -1 and -2 share the generic execution-error message.
                     Case -1
                        StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                     Case 2
                        StringaErrore = My.Resources.Oggetto_modificato_correttamente
                     Case -2
                        StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando

                     Case -7
                        StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                     Case -6
                        StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Oggetto_di_sistema
                     Case -5
                        StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                     Case -4
                        StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                     Case -3
                        StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                     Case Else
                        StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                  End Select
               End If
            End If
         End If
         Connessione.Close()
      Else
         ErroreFunzione = True
      End If

   End Sub
#End Region
#Region "SPAreaCreaOModifica303"
   Friend Sub SPAreaCreaOModifica303(Server As String, DataBase As String, Organizzazione As Guid, Area As Guid, Descrizione As String)
      Dim Errore As Boolean
      Dim Comando As SqlClient.SqlCommand
      Dim Connessione As SqlClient.SqlConnection

      NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPAreaCreaOModifica).NomeOggetto
      ErroreFunzione = False
      NumeroErrore = 0
      Connessione = New System.Data.SqlClient.SqlConnection(StringaConnessione(Server, DataBase))
      Try
         Connessione.Open()
      Catch ex As Exception
         Errore = True
         StringaErrore = ex.Message
      End Try
      If Not Errore Then
         ' Same existence check as in the other methods; when the procedure is missing, no
         ' parameters are bound and nothing runs.
         StringaSQL = "Select * from Sysobjects"
         StringaSQL += " where id = object_id(@NomeOggetto)"
         Comando = New System.Data.SqlClient.SqlCommand(StringaSQL, Connessione)
         Comando.Parameters.Add("@NomeOggetto", System.Data.SqlDbType.NVarChar).Value = "[dbo].[" + NomeComando + "]"
         Try
            TabellaSQL = Comando.ExecuteReader
         Catch ex As Exception
            'Errore 
            ErroreFunzione = True
            StringaErrore = ex.Message
         End Try
         If Not ErroreFunzione Then
            With TabellaSQL
               If .HasRows Then
                  StringaErrore = ""
                  ErroreFunzione = False
               Else
                  'Errore 
                  ErroreFunzione = True
                  StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
               End If
               .Close()
            End With
         End If
         If Not ErroreFunzione Then
            Try
               Comando = New System.Data.SqlClient.SqlCommand(NomeComando, Connessione)
               Comando.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
               'Errore 
               ErroreFunzione = True
               StringaErrore = ex.Message
            End Try
            If Not ErroreFunzione Then
               NomeParametroSQL = "@Ritorno"
               TipoParametroSQL = System.Data.SqlDbType.Int
               ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
               ParametroSQL.Value = 0
               ParametroSQL.Direction = System.Data.ParameterDirection.Output
               'Parametro: @StringaErrore
               NomeParametroSQL = "@StringaErrore"
               TipoParametroSQL = System.Data.SqlDbType.NVarChar
               ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
               ' Same explicit 4000 size as the asynchronous delete, which the output direction
               ' requires.
               ParametroSQL.Size = 4000
               ParametroSQL.Value = ""
               ParametroSQL.Direction = System.Data.ParameterDirection.Output
               NomeParametroSQL = "@SIDOrganizzazione"
               TipoParametroSQL = System.Data.SqlDbType.UniqueIdentifier
               ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
               Comando.Parameters(NomeParametroSQL).Value = Organizzazione
               NomeParametroSQL = "@SIDArea"
               TipoParametroSQL = System.Data.SqlDbType.UniqueIdentifier
               ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
               Comando.Parameters(NomeParametroSQL).Value = Area
               NomeParametroSQL = "@DescrizioneArea"
               TipoParametroSQL = System.Data.SqlDbType.VarChar
               ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
               Comando.Parameters(NomeParametroSQL).Value = Descrizione
               Try
                  ' Unlike the asynchronous delete, a failure here is 1001 whether it happens on
                  ' sending or during execution.
                  Comando.ExecuteNonQuery()
               Catch ex As Exception
                  'Errore 
                  ErroreFunzione = True
                  NumeroErrore = 1001
                  StringaErrore = ex.Message
               End Try
               If Not ErroreFunzione Then
                  NumeroErrore = Comando.Parameters("@Ritorno").Value
                  Try
                     ' A NULL output arrives as DBNull, the cast fails and StringaErrore becomes
                     ' an empty string.
                     StringaErrore = CType(Comando.Parameters("@StringaErrore").Value, String)
                  Catch ex As Exception
                     StringaErrore = ""
                  End Try
                  If NumeroErrore > 0 Then
                     'OK
                     ErroreFunzione = False
                  Else
                     'Errore 
                     ErroreFunzione = True
                  End If
                  ' Example: @Ritorno = 2 clears ErroreFunzione, but the text is still replaced by
                  ' the shared description, so success messages also come from
                  ' StringaDescrizioneErrore30; only -1 and -2 keep the procedure's text.
                  If Not NumeroErrore = -1 And Not NumeroErrore = -2 Then
                     StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                  End If
               End If
            End If
         End If
         ' Closes the connection after each handled outcome of the open branch.
         Connessione.Close()
      Else
         ErroreFunzione = True
      End If

   End Sub
#End Region
#Region "SPAreaElimina300"
   ''' <summary>
   ''' Deletes an area with a synchronous call and the 300 message mapping, which adds the
   ''' delete-only codes -9 and -8.
   ''' </summary>
   Friend Sub SPAreaElimina300(Server As String, DataBase As String, Organizzazione As Guid, Area As Guid)
      Dim Errore As Boolean
      Dim Comando As SqlClient.SqlCommand
      Dim Connessione As SqlClient.SqlConnection

      NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPAreaElimina).NomeOggetto
      ErroreFunzione = False
      NumeroErrore = 0
      Connessione = New System.Data.SqlClient.SqlConnection(StringaConnessione(Server, DataBase))
      Try
         Connessione.Open()
      Catch ex As Exception
         Errore = True
         StringaErrore = ex.Message
      End Try
      If Not Errore Then
         StringaSQL = "Select * from Sysobjects"
         StringaSQL += " where id = object_id(@NomeOggetto)"
         Comando = New System.Data.SqlClient.SqlCommand(StringaSQL, Connessione)
         ' The name is passed as a parameter rather than concatenated into the query text, so the
         ' brackets are read by object_id and not by the query parser.
         Comando.Parameters.Add("@NomeOggetto", System.Data.SqlDbType.NVarChar).Value = "[dbo].[" + NomeComando + "]"
         Try
            TabellaSQL = Comando.ExecuteReader
         Catch ex As Exception
            'Errore 
            ErroreFunzione = True
            StringaErrore = ex.Message
         End Try
         If Not ErroreFunzione Then
            With TabellaSQL
               If .HasRows Then
                  StringaErrore = ""
                  ErroreFunzione = False
               Else
                  'Errore 
                  ErroreFunzione = True
                  StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
               End If
               .Close()
            End With
         End If
         If Not ErroreFunzione Then
            Try
               Comando = New System.Data.SqlClient.SqlCommand(NomeComando, Connessione)
               Comando.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
               'Errore 
               ErroreFunzione = True
               StringaErrore = ex.Message
            End Try
            If Not ErroreFunzione Then
               NomeParametroSQL = "@Ritorno"
               TipoParametroSQL = System.Data.SqlDbType.Int
               ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
               ParametroSQL.Value = 0
               ParametroSQL.Direction = System.Data.ParameterDirection.Output
               NomeParametroSQL = "@SIDOrganizzazione"
               TipoParametroSQL = System.Data.SqlDbType.UniqueIdentifier
               ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
               Comando.Parameters(NomeParametroSQL).Value = Organizzazione
               NomeParametroSQL = "@SIDArea"
               TipoParametroSQL = System.Data.SqlDbType.UniqueIdentifier
               ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
               Comando.Parameters(NomeParametroSQL).Value = Area
               Try
                  ' A SQL error or the default command timeout is caught and reported as 1001.
                  Comando.ExecuteNonQuery()
               Catch ex As Exception
                  'Errore 
                  ErroreFunzione = True
                  NumeroErrore = 1001
                  StringaErrore = ex.Message
               End Try
               If Not ErroreFunzione Then
                  ' Read only after a successful ExecuteNonQuery, when the output value is
                  ' available.
                  NumeroErrore = Comando.Parameters("@Ritorno").Value
                  If NumeroErrore > 0 Then
                     'OK
                     ErroreFunzione = False
                  Else
                     'Errore 
                     ErroreFunzione = True
                  End If
                  ' Code 1 reports a completed deletion, the negative codes name the reason for
                  ' refusal, and 0 or any unlisted code reaches Case Else.
                  Select Case NumeroErrore
                     Case 1
                        StringaErrore = My.Resources.Oggetto_eliminato_correttamente
                     Case -1
                        StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando

                     ' Codes -9 and -8 occur only for deletion: the area is not empty, or its
                     ' components could not be removed from the QueryRentador tables.
                     Case -9
                        StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_è_vuoto
                     Case -8
                        StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Errori_durante_la_rimozione_dei_componenti_dalle_tabelle_QueryRentador
                     Case -7
                        StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                     Case -6
                        StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Oggetto_di_sistema
                     Case -5
                        StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                     Case -4
                        StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                     Case -3
                        StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                     Case Else
                        StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                  End Select
               End If
            End If
         End If
         ' Closes the connection after each handled outcome inside the open branch.
         Connessione.Close()
      Else
         ErroreFunzione = True
      End If
   End Sub
#End Region
#Region "SPAreaElimina303"
   Friend Sub SPAreaElimina303(Server As String, DataBase As String, Organizzazione As Guid, Area As Guid)
      Dim Errore As Boolean
      Dim Comando As SqlClient.SqlCommand
      Dim Connessione As SqlClient.SqlConnection

      NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPAreaElimina).NomeOggetto
      ErroreFunzione = False
      NumeroErrore = 0
      Connessione = New System.Data.SqlClient.SqlConnection(StringaConnessione(Server, DataBase))
      Try
         Connessione.Open()
      Catch ex As Exception
         Errore = True
         StringaErrore = ex.Message
      End Try
      If Not Errore Then
         StringaSQL = "Select * from Sysobjects"
         StringaSQL += " where id = object_id(@NomeOggetto)"
         Comando = New System.Data.SqlClient.SqlCommand(StringaSQL, Connessione)
         ' Same dbo-qualified existence lookup as the other methods, run on the connection that
         ' will also execute the delete.
         Comando.Parameters.Add("@NomeOggetto", System.Data.SqlDbType.NVarChar).Value = "[dbo].[" + NomeComando + "]"
         Try
            TabellaSQL = Comando.ExecuteReader
         Catch ex As Exception
            'Errore 
            ErroreFunzione = True
            StringaErrore = ex.Message
         End Try
         If Not ErroreFunzione Then
            With TabellaSQL
               If .HasRows Then
                  StringaErrore = ""
                  ErroreFunzione = False
               Else
                  'Errore 
                  ErroreFunzione = True
                  StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
               End If
               ' Closed before the delete command runs on the same connection.
               .Close()
            End With
         End If
         If Not ErroreFunzione Then
            Try
               Comando = New System.Data.SqlClient.SqlCommand(NomeComando, Connessione)
               Comando.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
               'Errore 
               ErroreFunzione = True
               StringaErrore = ex.Message
            End Try
            If Not ErroreFunzione Then
               NomeParametroSQL = "@Ritorno"
               TipoParametroSQL = System.Data.SqlDbType.Int
               ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
               ParametroSQL.Value = 0
               ParametroSQL.Direction = System.Data.ParameterDirection.Output
               'Parametro: @StringaErrore
               NomeParametroSQL = "@StringaErrore"
               TipoParametroSQL = System.Data.SqlDbType.NVarChar
               ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
               ' Explicit size needed for the NVarChar output, as in the other 303 methods.
               ParametroSQL.Size = 4000
               ParametroSQL.Value = ""
               ParametroSQL.Direction = System.Data.ParameterDirection.Output
               NomeParametroSQL = "@SIDOrganizzazione"
               TipoParametroSQL = System.Data.SqlDbType.UniqueIdentifier
               ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
               Comando.Parameters(NomeParametroSQL).Value = Organizzazione
               NomeParametroSQL = "@SIDArea"
               TipoParametroSQL = System.Data.SqlDbType.UniqueIdentifier
               ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
               Comando.Parameters(NomeParametroSQL).Value = Area
               Try
                  ' Failures are reported as 1001 as in the other synchronous methods. The
                  ' delete-only codes -9 and -8 are described by the shared function rather than
                  ' mapped here.
                  Comando.ExecuteNonQuery()
               Catch ex As Exception
                  'Errore 
                  ErroreFunzione = True
                  NumeroErrore = 1001
                  StringaErrore = ex.Message
               End Try
               If Not ErroreFunzione Then
                  NumeroErrore = Comando.Parameters("@Ritorno").Value
                  Try
                     ' A NULL output arrives as DBNull, the cast fails and the Catch leaves an
                     ' empty string.
                     StringaErrore = CType(Comando.Parameters("@StringaErrore").Value, String)
                  Catch ex As Exception
                     StringaErrore = ""
                  End Try
                  ' Only a code above zero clears ErroreFunzione.
                  If NumeroErrore > 0 Then
                     'OK
                     ErroreFunzione = False
                  Else
                     'Errore 
                     ErroreFunzione = True
                  End If
                  ' Example: @Ritorno = -9 sets ErroreFunzione and takes its text from
                  ' StringaDescrizioneErrore30, while -2 keeps whatever the procedure returned.
                  If Not NumeroErrore = -1 And Not NumeroErrore = -2 Then
                     StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                  End If
               End If
            End If
         End If
         ' Closes the connection once the branch finishes, whatever the outcome.
         Connessione.Close()
      Else
         ' Reached only when opening failed; NumeroErrore stays 0 and StringaErrore holds the open
         ' exception message.
         ErroreFunzione = True
      End If
   End Sub
#End Region
End Class
