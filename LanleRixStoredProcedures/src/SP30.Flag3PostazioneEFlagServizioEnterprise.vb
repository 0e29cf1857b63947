Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures.FunzioniComuni30
Imports LanleRix.StoredProcedures.SP30

Partial Public Class SP30

    ''' <summary>
    ''' Deletes a workstation flag of the organisation. Afterwards ErroreFunzione is True on any
    ''' failure. NumeroErrore holds the procedure's code, or 1001 if the call threw, or 0 if the
    ''' procedure never ran. StringaErrore holds the message.
    ''' </summary>
    Friend Sub SPFlag3PostazioneElimina300(Server As String, DataBase As String, Organizzazione As Guid, Flag As Guid)

        Dim Connessione As SqlConnection 'connessione al DB server in cui risiede la banca dati con la configurazione
        Dim Errore As Boolean
        Dim Comando As SqlCommand

        'ATTENZIONE NON TOCCARE LE SEGUENTI 8 RIGHE
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPFlag3PostazioneElimina).NomeOggetto 'nome della stored procedure 
        ErroreFunzione = False 'inizializzazione della variabile di errore a false
        NumeroErrore = 0
        Connessione = New SqlConnection(StringaConnessione(Server, DataBase)) 'connessione al server
        Try 'apertura della connessione al server
            Connessione.Open()
        Catch ex As Exception 'errore  durante l'apertura della connessione
            Errore = True 'setto la variabile di errore per uscire dalla funzione
            StringaErrore = ex.Message 'preparo il messaggio da restituire all'utente
        End Try
        ' A failed Open leaves nothing to close, so the routine leaves at once with NumeroErrore
        ' still 0.
        If Errore Then 'controllo se c'e' stato qualche errore
            ErroreFunzione = True 'setto la variabile di errore che indicae' se c'e' stato un errore
            Exit Sub 'e esco 
        End If

        've che la procedura sia disponibile in quella versione dei ministeriali
        StringaSQL = "Select * from Sysobjects"
        ' object_id yields NULL both when the object is missing and when the caller may not see
        ' it. Both cases give no rows and are reported as a procedure unavailable for this
        ' version. Only the dbo schema is searched.
        StringaSQL &= " where id = object_id(@NomeOggetto)"
        ' Comando is reused. This query command is replaced below by the stored procedure command,
        ' on the same open connection.
        Comando = New SqlCommand(StringaSQL, Connessione)
        ' The brackets keep the procedure name a single identifier even if it contains spaces or
        ' dots.
        Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 776).Value = "[dbo].[" & NomeComando & "]"
        Try
            TabellaSQL = Comando.ExecuteReader
        Catch ex As Exception
            ' Any exception here, such as a dropped connection, is reported like a missing
            ' procedure but with the exception text as message.
            ErroreFunzione = True ' procedura indisponibile per la versione presente sul DB
            StringaErrore = ex.Message
        End Try
        ' Until this point NumeroErrore stays 0, so callers can tell these failures from procedure
        ' codes only through the message.
        If ErroreFunzione Then
            Connessione.Close()
            Exit Sub
        End If
        With TabellaSQL
            If .HasRows Then
                ' Clears any message left by an earlier call, since these fields are shared by
                ' every routine of the instance.
                StringaErrore = ""
                ErroreFunzione = False 'la procedura e' disponibile...
            Else
                ErroreFunzione = True ' procedura indisponibile per la versione presente sul DB
                StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
            End If
            ' The reader must be closed before the stored procedure runs on the same connection.
            ' Unless the connection string enables multiple active result sets, a connection
            ' accepts only one open reader at a time.
            .Close()
        End With
        If ErroreFunzione Then
            Connessione.Close()
            Exit Sub
        End If

        'Creo il comando utilizzato per eseguire la stored procedure...
        Try
            ' Runs on the connection already opened for the availability check, so no second
            ' connection is made.
            Comando = New SqlCommand(NomeComando, Connessione)
            Comando.CommandType = CommandType.StoredProcedure 'il comando e' di tipo stored procedure
        Catch ex As Exception
            ErroreFunzione = True 'segnalo l'errore
            StringaErrore = ex.Message ' preparo il messaggio da restituire all'utente
        End Try
        If ErroreFunzione Then
            Connessione.Close() 'chiudo la connessione 
            Exit Sub 'e esco
        End If

        ' Creo i parametri del comando reltivi alla stored procedure...
        
        'Parametro Ritorno della stored procedure SPFlag3PostazioneElimina300
        NomeParametroSQL = "@Ritorno" 'nome del parametro
        TipoParametroSQL = SqlDbType.Int 'tipo del parametro
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Value = 0 'inizializzo il parametro valore di ritorno
        ' Declared as an output parameter, not as a return value. The procedure must therefore
        ' expose @Ritorno as an OUTPUT parameter, and its RETURN value is never read.
        ParametroSQL.Direction = ParameterDirection.Output 'il parametro e' in uscita dalla stored procedure

        'Parametro StringaErrore della stored procedure SPFlag3PostazioneElimina300
        NomeParametroSQL = "@StringaErrore" 'nome del parametro
        TipoParametroSQL = SqlDbType.NVarChar 'tipo del parametro
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ' SqlClient rejects a variable-length output parameter that has no Size. A message longer
        ' than 4000 characters is cut to that length.
        ParametroSQL.Size = 4000 'dimensione del parametro
        ParametroSQL.Value = "" 'inizializzo il parametro valore di ritorno
        ParametroSQL.Direction = ParameterDirection.Output 'il parametro e' in uscita dalla stored procedure

        'Parametro SIDOrganizzazione  della stored procedure SPFlag3PostazioneElimina300
        NomeParametroSQL = "@SIDOrganizzazione" 'nome del parametro
        TipoParametroSQL = SqlDbType.UniqueIdentifier 'tipo del parametro
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ' The procedure receives the organisation and flag identifiers as uniqueidentifier values
        ' exactly as passed in.
        Comando.Parameters(NomeParametroSQL).Value = Organizzazione 'valore del parametro

        'Parametro SIDFlag3Postazione della stored procedure SPFlag3PostazioneElimina300
        NomeParametroSQL = "@SIDFlag3Postazione" 'nome del parametro
        TipoParametroSQL = SqlDbType.UniqueIdentifier 'tipo del parametro
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        Comando.Parameters(NomeParametroSQL).Value = Flag 'valore del parametro

        Try
            ' Runs only after the availability check, so a missing procedure is reported by
            ' resource text rather than by a SqlException.
            Comando.ExecuteNonQuery() 'eseguo la stored procedure
        Catch ex As Exception ' stored procedure fallita
            ErroreFunzione = True 'segnalo l'errore
            ' 1001 marks an exception raised while running the procedure and is kept apart from
            ' the codes the procedure returns itself. Failures before this point leave
            ' NumeroErrore at 0.
            NumeroErrore = 1001 'codice di errore 
            StringaErrore = ex.Message ' preparo il messaggio da restituire all'utente
        End Try

        If ErroreFunzione Then
            Connessione.Close() 'chiudo la connessione 
            Exit Sub 'e esco
        End If

        'Se e' andato a buon fine controllo il valore di ritorno della stored procedure...
        NumeroErrore = CType(Comando.Parameters("@Ritorno").Value, Integer) 'recupero il parametro di ritorno
        Try
            ' A NULL output arrives as DBNull, which CType cannot turn into a String. The Catch
            ' turns that case into an empty message.
            StringaErrore = CType(Comando.Parameters("@StringaErrore").Value, String) 'recupero il parametro StringaErrore della stored procedure SPFlag3PostazioneElimina300
        Catch ex As Exception
            StringaErrore = "" 'nel caso non fosse stato restituito
        End Try

        ' Only a positive code counts as success. Zero and every negative code leave
        ' ErroreFunzione True, including -1, whose message is kept as the procedure wrote it.
        If NumeroErrore > 0 Then
            ErroreFunzione = False ' funzione terminata correttamente
        Else
            ErroreFunzione = True ' funzione terminata in modo errato
        End If

        ' Only this routine translates the codes itself. -1 keeps the procedure's own text and 1
        ' gives the deletion confirmation. Any other value, -2 and 0 included, gives the generic
        ' message with the procedure name and the code, for example "... (name [-12])".
        Select Case NumeroErrore
            ' le costanti numeriche utilizzate all'interno delle stored procedure per indicare gli errori 
            ' vengono tradotti qui nelle stringhe contenute nei resources

            ' ATTENZIONE 
            ' IN QUESTO BLOCCO SELECT CASE VANNO AGGIUNTE SOLO LE CASISTICHE CON I CODICI DI ERRORE PREVISTI SO/NEL DB
            Case -3
                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
            Case -4
                StringaErrore = My.Resources.Resources.Il_database_è_in_fase_di_aggiornamento
            Case -5
                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
            Case -6
                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
            Case -7
                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Oggetto_di_sistema
            Case -8
                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
            Case -9
                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Questo_oggetto_risulta_essere_attualmente_assegnato_ad_almeno_una_postazione
            Case -1
                'stringa vuota OK
            Case 1
                StringaErrore = My.Resources.Resources.Oggetto_eliminato_correttamente
            Case Else
                StringaErrore = My.Resources.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
        End Select

        ' Reached only when the procedure ran and returned a code; every earlier failure has
        ' already closed the connection and left.
        Connessione.Close() ' chiusura della connessione

    End Sub

    ''' <summary>
    ''' Runs the same procedure as SPFlag3PostazioneElimina300, since both look up
    ''' CodiceOggetto30.SPFlag3PostazioneElimina. The two differ only in how the return code becomes
    ''' a message.
    ''' </summary>
    Friend Sub SPFlag3PostazioneElimina303(Server As String, DataBase As String, Organizzazione As Guid, Flag As Guid)
        Dim Connessione As SqlConnection ' connessione con il DB
        Dim Errore As Boolean
        Dim Comando As SqlCommand

        'ATTENZIONE NON TOCCARE LE SEGUENTI 8 RIGHE
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPFlag3PostazioneElimina).NomeOggetto 'nome della stored procedure 
        ErroreFunzione = False 'inizializzazione della variabile di errore a false
        NumeroErrore = 0
        Connessione = New SqlConnection(StringaConnessione(Server, DataBase)) 'connessione al server
        Try 'apertura della connessione al server
            Connessione.Open()
        Catch ex As Exception 'errore  durante l'apertura della connessione
            Errore = True 'setto la variabile di errore per uscire dalla funzione
            StringaErrore = ex.Message 'preparo il messaggio da restituire all'utente
        End Try
        If Errore Then 'controllo se c'e' stato qualche errore
            ErroreFunzione = True 'setto la variabile di errore che indicae' se c'e' stato un errore
            Exit Sub 'e esco 
        End If

        've che la procedura sia disponibile in quella versione dei ministeriali
        StringaSQL = "Select * from Sysobjects"
        StringaSQL &= " where id = object_id(@NomeOggetto)"
        Comando = New SqlCommand(StringaSQL, Connessione)
        Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 776).Value = "[dbo].[" & NomeComando & "]"
        Try
            TabellaSQL = Comando.ExecuteReader
        Catch ex As Exception
            ErroreFunzione = True ' procedura indisponibile per la versione presente sul DB
            StringaErrore = ex.Message
        End Try

        If ErroreFunzione Then
            Connessione.Close()
            Exit Sub
        End If

        With TabellaSQL
            If .HasRows Then
                StringaErrore = ""
                ErroreFunzione = False 'la procedura e' disponibile...
            Else
                ErroreFunzione = True ' procedura indisponibile per la versione presente sul DB
                StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
            End If
            .Close()
        End With
        If ErroreFunzione Then
            Connessione.Close()
            Exit Sub
        End If

        'Creo il comando utilizzato per eseguire la stored procedure...
        Try
            Comando = New SqlCommand(NomeComando, Connessione)
            Comando.CommandType = CommandType.StoredProcedure 'il comando e' di tipo stored procedure
        Catch ex As Exception
            ErroreFunzione = True 'segnalo l'errore
            StringaErrore = ex.Message ' preparo il messaggio da restituire all'utente
        End Try
        If ErroreFunzione Then
            Connessione.Close() 'chiudo la connessione 
            Exit Sub 'e esco
        End If

        ' Creo i parametri del comando reltivi alla stored procedure...

        'Parametro Ritorno della stored procedure SPFlag3PostazioneElimina303
        NomeParametroSQL = "@Ritorno" 'nome del parametro
        TipoParametroSQL = SqlDbType.Int 'tipo del parametro
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Value = 0 'inizializzo il parametro valore di ritorno
        ParametroSQL.Direction = ParameterDirection.Output 'il parametro e' in uscita dalla stored procedure

        'Parametro StringaErrore della stored procedure SPFlag3PostazioneElimina303
        NomeParametroSQL = "@StringaErrore" 'nome del parametro
        TipoParametroSQL = SqlDbType.NVarChar 'tipo del parametro
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Size = 4000 'dimensione del parametro
        ParametroSQL.Value = "" 'inizializzo il parametro valore di ritorno
        ParametroSQL.Direction = ParameterDirection.Output 'il parametro e' in uscita dalla stored procedure

        'Parametro SIDOrganizzazione  della stored procedure SPFlag3PostazioneElimina303
        NomeParametroSQL = "@SIDOrganizzazione" 'nome del parametro
        TipoParametroSQL = SqlDbType.UniqueIdentifier 'tipo del parametro
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        Comando.Parameters(NomeParametroSQL).Value = Organizzazione 'valore del parametro

        'Parametro SIDFlag3Postazione della stored procedure SPFlag3PostazioneElimina303
        NomeParametroSQL = "@SIDFlag3Postazione" 'nome del parametro
        TipoParametroSQL = SqlDbType.UniqueIdentifier 'tipo del parametro
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        Comando.Parameters(NomeParametroSQL).Value = Flag 'valore del parametro

        Try
            Comando.ExecuteNonQuery() 'eseguo la stored procedure
        Catch ex As Exception ' stored procedure fallita
            ErroreFunzione = True 'segnalo l'errore
            NumeroErrore = 1001 'codice di errore 
            StringaErrore = ex.Message ' preparo il messaggio da restituire all'utente
        End Try

        If ErroreFunzione Then
            Connessione.Close() 'chiudo la connessione 
            Exit Sub 'e esco
        End If

        'Se e' andato a buon fine controllo il valore di ritorno della stored procedure...
        NumeroErrore = CType(Comando.Parameters("@Ritorno").Value, Integer) 'recupero il parametro di ritorno
        Try
            StringaErrore = CType(Comando.Parameters("@StringaErrore").Value, String) 'recupero il parametro StringaErrore della stored procedure SPFlag3PostazioneElimina303
        Catch ex As Exception
            StringaErrore = "" 'nel caso non fosse stato restituito
        End Try

        ' Same success rule as the other routines: only a positive code clears ErroreFunzione.
        If NumeroErrore > 0 Then
            ErroreFunzione = False ' funzione terminata correttamente
        Else
            ErroreFunzione = True ' funzione terminata in modo errato
        End If

        ' Codes -1 and -2 keep the text the procedure wrote into @StringaErrore. Every other code
        ' is replaced by the description from StringaDescrizioneErrore30, and that includes
        ' positive success codes. Converting to CodiciErrore30 accepts any integer, even one with
        ' no named member.
        If NumeroErrore <> -1 And NumeroErrore <> -2 Then
            'errore riportato dalla stored procedure
            StringaErrore = StringaDescrizioneErrore30(NomeComando, CType(NumeroErrore, CodiciErrore30))
        End If

        Connessione.Close() ' chiusura della connessione

    End Sub

    ''' <summary>
    ''' Passes organisation, flag and description to the procedure named by
    ''' CodiceOggetto30.SPFlag1ServizioEnterpriseCreaOModifica. Results are left in the shared error
    ''' fields, following the same rules as the routines above.
    ''' </summary>
    Friend Sub SPFlag1ServizioEnterpriseCreaOModifica(Server As String, DataBase As String, Organizzazione As Guid, Flag As Guid, Descrizione As String)
        Dim Connessione As SqlConnection ' connessione con il DB
        Dim Errore As Boolean
        Dim Comando As SqlCommand

        'ATTENZIONE NON TOCCARE LE SEGUENTI 8 RIGHE
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPFlag1ServizioEnterpriseCreaOModifica).NomeOggetto 'nome della stored procedure 
        ErroreFunzione = False 'inizializzazione della variabile di errore a false
        NumeroErrore = 0
        Connessione = New SqlConnection(StringaConnessione(Server, DataBase)) 'connessione al server
        Try 'apertura della connessione al server
            Connessione.Open()
        Catch ex As Exception 'errore  durante l'apertura della connessione
            Errore = True 'setto la variabile di errore per uscire dalla funzione
            StringaErrore = ex.Message 'preparo il messaggio da restituire all'utente
        End Try
        If Errore Then 'controllo se c'e' stato qualche errore
            ErroreFunzione = True 'setto la variabile di errore che indica che c'e' stato un errore
            Exit Sub 'e esco 
        End If

        've che la procedura sia disponibile in quella versione dei ministeriali
        StringaSQL = "Select * from Sysobjects"
        StringaSQL &= " where id = object_id(@NomeOggetto)"
        Comando = New SqlCommand(StringaSQL, Connessione)
        Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 776).Value = "[dbo].[" & NomeComando & "]"
        Try
            TabellaSQL = Comando.ExecuteReader
        Catch ex As Exception
            ErroreFunzione = True ' procedura indisponibile per la versione presente sul DB
            StringaErrore = ex.Message
        End Try
        If ErroreFunzione Then
            Connessione.Close()
            Exit Sub
        End If
        With TabellaSQL
            If .HasRows Then
                StringaErrore = ""
                ErroreFunzione = False 'la procedura e' disponibile...
            Else
                ErroreFunzione = True ' procedura indisponibile per la versione presente sul DB
                StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
            End If
            .Close()
        End With
        If ErroreFunzione Then
            Connessione.Close()
            Exit Sub
        End If

        'Creo il comando utilizzato per eseguire la stored procedure...
        Try
            Comando = New SqlCommand(NomeComando, Connessione)
            Comando.CommandType = CommandType.StoredProcedure 'il comando e' di tipo stored procedure
        Catch ex As Exception
            ErroreFunzione = True 'segnalo l'errore
            StringaErrore = ex.Message ' preparo il messaggio da restituire all'utente
        End Try
        If ErroreFunzione Then
            Connessione.Close() 'chiudo la connessione 
            Exit Sub 'e esco
        End If

        ' Creo i parametri del comando reltivi alla stored procedure...

        'Parametro Ritorno della stored procedure SPFlag1ServizioEnterpriseCreaOModifica
        NomeParametroSQL = "@Ritorno" 'nome del parametro
        TipoParametroSQL = SqlDbType.Int 'tipo del parametro
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Value = 0 'inizializzo il parametro valore di ritorno
        ParametroSQL.Direction = ParameterDirection.Output 'il parametro e' in uscita dalla stored procedure

        'Parametro StringaErrore della stored procedure SPFlag1ServizioEnterpriseCreaOModifica
        NomeParametroSQL = "@StringaErrore" 'nome del parametro
        TipoParametroSQL = SqlDbType.NVarChar 'tipo del parametro
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Size = 4000 'dimensione del parametro
        ParametroSQL.Value = "" 'inizializzo il parametro valore di ritorno
        ParametroSQL.Direction = ParameterDirection.Output 'il parametro e' in uscita dalla stored procedure

        'Parametro SIDOrganizzazione  della stored procedure SPFlag1ServizioEnterpriseCreaOModifica
        NomeParametroSQL = "@SIDOrganizzazione" 'nome del parametro
        TipoParametroSQL = SqlDbType.UniqueIdentifier 'tipo del parametro
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        Comando.Parameters(NomeParametroSQL).Value = Organizzazione 'valore del parametro

        'Parametro SIDFlag1ServizioEnterprise della stored procedure SPFlag1ServizioEnterpriseCreaOModifica
        NomeParametroSQL = "@SIDFlag1ServizioEnterprise" 'nome del parametro
        TipoParametroSQL = SqlDbType.UniqueIdentifier 'tipo del parametro
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        Comando.Parameters(NomeParametroSQL).Value = Flag 'valore del parametro

        'Parametro DescrizioneFlag1ServizioEnterprise della stored procedure SPFlag1ServizioEnterpriseCreaOModifica
        NomeParametroSQL = "@DescrizioneFlag1ServizioEnterprise" 'nome del parametro
        ' Sent as non-Unicode VarChar with its size taken from the value, so characters outside
        ' the database code page may be altered. With a Nothing value SqlClient sends no value at
        ' all, so the procedure's default applies or the call fails.
        TipoParametroSQL = SqlDbType.VarChar 'tipo del parametro
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        Comando.Parameters(NomeParametroSQL).Value = Descrizione 'valore del parametro

        Try
            Comando.ExecuteNonQuery() 'eseguo la stored procedure
        Catch ex As Exception ' stored procedure fallita
            ErroreFunzione = True 'segnalo l'errore
            NumeroErrore = 1001 'codice di errore 
            StringaErrore = ex.Message ' preparo il messaggio da restituire all'utente
        End Try

        If ErroreFunzione Then
            Connessione.Close() 'chiudo la connessione 
            Exit Sub 'e esco
        End If

        'Se e' andato a buon fine controllo il valore di ritorno della stored procedure...
        NumeroErrore = CType(Comando.Parameters("@Ritorno").Value, Integer) 'recupero il parametro di ritorno
        Try
            StringaErrore = CType(Comando.Parameters("@StringaErrore").Value, String) 'recupero il parametro StringaErrore della stored procedure SPFlag1ServizioEnterpriseCreaOModifica
        Catch ex As Exception
            StringaErrore = "" 'nel caso non fosse stato restituito
        End Try

        ' Only a positive code counts as success, so 0 and negative codes leave ErroreFunzione
        ' True.
        If NumeroErrore > 0 Then
            ErroreFunzione = False ' funzione terminata correttamente
        Else
            ErroreFunzione = True ' funzione terminata in modo errato
        End If

        ' As in SPFlag3PostazioneElimina303, only -1 and -2 keep the procedure's own text, and
        ' every other code is described by StringaDescrizioneErrore30.
        If NumeroErrore <> -1 And NumeroErrore <> -2 Then
            'errore riportato dalla stored procedure
            StringaErrore = StringaDescrizioneErrore30(NomeComando, CType(NumeroErrore, CodiciErrore30))
        End If

        Connessione.Close() ' chiusura della connessione

    End Sub

    ''' <summary>
    ''' Deletes an enterprise-service flag 1 through the procedure named by
    ''' CodiceOggetto30.SPFlag1ServizioEnterpriseElimina. Its steps and result fields match
    ''' SPFlag3PostazioneElimina303.
    ''' </summary>
    Friend Sub SPFlag1ServizioEnterpriseElimina(Server As String, DataBase As String, Organizzazione As Guid, Flag As Guid)
        Dim Connessione As SqlConnection ' connessione con il DB
        Dim Errore As Boolean
        Dim Comando As SqlCommand

        'ATTENZIONE NON TOCCARE LE SEGUENTI 8 RIGHE
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPFlag1ServizioEnterpriseElimina).NomeOggetto 'nome della stored procedure 
        ErroreFunzione = False 'inizializzazione della variabile di errore a false
        NumeroErrore = 0
        Connessione = New SqlConnection(StringaConnessione(Server, DataBase)) 'connessione al server
        Try 'apertura della connessione al server
            Connessione.Open()
        Catch ex As Exception 'errore  durante l'apertura della connessione
            Errore = True 'setto la variabile di errore per uscire dalla funzione
            StringaErrore = ex.Message 'preparo il messaggio da restituire all'utente
        End Try
        If Errore Then 'controllo se c'e' stato qualche errore
            ErroreFunzione = True 'setto la variabile di errore che indicae' se c'e' stato un errore
            Exit Sub 'e esco 
        End If

        've che la procedura sia disponibile in quella versione dei ministeriali
        StringaSQL = "Select * from Sysobjects"
        StringaSQL &= " where id = object_id(@NomeOggetto)"
        Comando = New SqlCommand(StringaSQL, Connessione)
        Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 776).Value = "[dbo].[" & NomeComando & "]"
        Try
            TabellaSQL = Comando.ExecuteReader
        Catch ex As Exception
            ErroreFunzione = True ' procedura indisponibile per la versione presente sul DB
            StringaErrore = ex.Message
        End Try
        If ErroreFunzione Then
            Connessione.Close()
            Exit Sub
        End If

        With TabellaSQL
            If .HasRows Then
                StringaErrore = ""
                ErroreFunzione = False 'la procedura e' disponibile...
            Else
                ErroreFunzione = True ' procedura indisponibile per la versione presente sul DB
                StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
            End If
            .Close()
        End With
        If ErroreFunzione Then
            Connessione.Close()
            Exit Sub
        End If

        'Creo il comando utilizzato per eseguire la stored procedure...
        Try
            Comando = New SqlCommand(NomeComando, Connessione)
            Comando.CommandType = CommandType.StoredProcedure 'il comando e' di tipo stored procedure
        Catch ex As Exception
            ErroreFunzione = True 'segnalo l'errore
            StringaErrore = ex.Message ' preparo il messaggio da restituire all'utente
        End Try
        If ErroreFunzione Then
            Connessione.Close() 'chiudo la connessione 
            Exit Sub 'e esco
        End If

        ' Creo i parametri del comando reltivi alla stored procedure...

        'Parametro Ritorno della stored procedure SPFlag1ServizioEnterpriseElimina
        NomeParametroSQL = "@Ritorno" 'nome del parametro
        TipoParametroSQL = SqlDbType.Int 'tipo del parametro
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Value = 0 'inizializzo il parametro valore di ritorno
        ParametroSQL.Direction = ParameterDirection.Output 'il parametro e' in uscita dalla stored procedure

        'Parametro StringaErrore della stored procedure SPFlag1ServizioEnterpriseElimina
        NomeParametroSQL = "@StringaErrore" 'nome del parametro
        TipoParametroSQL = SqlDbType.NVarChar 'tipo del parametro
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Size = 4000 'dimensione del parametro
        ParametroSQL.Value = "" 'inizializzo il parametro valore di ritorno
        ParametroSQL.Direction = ParameterDirection.Output 'il parametro e' in uscita dalla stored procedure

        'Parametro SIDOrganizzazione  della stored procedure SPFlag1ServizioEnterpriseElimina
        NomeParametroSQL = "@SIDOrganizzazione" 'nome del parametro
        TipoParametroSQL = SqlDbType.UniqueIdentifier 'tipo del parametro
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        Comando.Parameters(NomeParametroSQL).Value = Organizzazione 'valore del parametro

        'Parametro SIDFlag1ServizioEnterprise della stored procedure SPFlag1ServizioEnterpriseElimina
        NomeParametroSQL = "@SIDFlag1ServizioEnterprise" 'nome del parametro
        TipoParametroSQL = SqlDbType.UniqueIdentifier 'tipo del parametro
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        Comando.Parameters(NomeParametroSQL).Value = Flag 'valore del parametro

        Try
            Comando.ExecuteNonQuery() 'eseguo la stored procedure
        Catch ex As Exception ' stored procedure fallita
            ErroreFunzione = True 'segnalo l'errore
            NumeroErrore = 1001 'codice di errore 
            StringaErrore = ex.Message ' preparo il messaggio da restituire all'utente
        End Try

        If ErroreFunzione Then
            Connessione.Close() 'chiudo la connessione 
            Exit Sub 'e esco
        End If

        'Se e' andato a buon fine controllo il valore di ritorno della stored procedure...
        NumeroErrore = CType(Comando.Parameters("@Ritorno").Value, Integer) 'recupero il parametro di ritorno
        Try
            StringaErrore = CType(Comando.Parameters("@StringaErrore").Value, String) 'recupero il parametro StringaErrore della stored procedure SPFlag1ServizioEnterpriseElimina
        Catch ex As Exception
            StringaErrore = "" 'nel caso non fosse stato restituito
        End Try

        If NumeroErrore > 0 Then
            ErroreFunzione = False ' funzione terminata correttamente
        Else
            ErroreFunzione = True ' funzione terminata in modo errato
        End If

        ' As above, only -1 and -2 keep the procedure's text. A successful positive code is also
        ' replaced by its description.
        If NumeroErrore <> -1 And NumeroErrore <> -2 Then
            'errore riportato dalla stored procedure
            StringaErrore = StringaDescrizioneErrore30(NomeComando, CType(NumeroErrore, CodiciErrore30))
        End If

        Connessione.Close() ' chiusura della connessione

    End Sub

    ''' <summary>
    ''' Same steps as SPFlag1ServizioEnterpriseCreaOModifica, but for flag 2 and its own procedure
    ''' and parameter names.
    ''' </summary>
    Friend Sub SPFlag2ServizioEnterpriseCreaOModifica(Server As String, DataBase As String, Organizzazione As Guid, Flag As Guid, Descrizione As String)
        Dim Connessione As SqlConnection ' connessione con il DB
        Dim Errore As Boolean
        Dim Comando As SqlCommand

        'ATTENZIONE NON TOCCARE LE SEGUENTI 8 RIGHE
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPFlag2ServizioEnterpriseCreaOModifica).NomeOggetto 'nome della stored procedure 
        ErroreFunzione = False 'inizializzazione della variabile di errore a false
        NumeroErrore = 0
        Connessione = New SqlConnection(StringaConnessione(Server, DataBase)) 'connessione al server
        Try 'apertura della connessione al server
            Connessione.Open()
        Catch ex As Exception 'errore  durante l'apertura della connessione
            Errore = True 'setto la variabile di errore per uscire dalla funzione
            StringaErrore = ex.Message 'preparo il messaggio da restituire all'utente
        End Try
        If Errore Then 'controllo se c'e' stato qualche errore
            ErroreFunzione = True 'setto la variabile di errore che indica che c'e' stato un errore
            Exit Sub 'e esco 
        End If

        've che la procedura sia disponibile in quella versione dei ministeriali
        StringaSQL = "Select * from Sysobjects"
        StringaSQL &= " where id = object_id(@NomeOggetto)"
        Comando = New SqlCommand(StringaSQL, Connessione)
        Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 776).Value = "[dbo].[" & NomeComando & "]"
        Try
            TabellaSQL = Comando.ExecuteReader
        Catch ex As Exception
            ErroreFunzione = True ' procedura indisponibile per la versione presente sul DB
            StringaErrore = ex.Message
        End Try
        If ErroreFunzione Then
            Connessione.Close()
            Exit Sub
        End If
        With TabellaSQL
            If .HasRows Then
                StringaErrore = ""
                ErroreFunzione = False 'la procedura e' disponibile...
            Else
                ErroreFunzione = True ' procedura indisponibile per la versione presente sul DB
                StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
            End If
            .Close()
        End With
        If ErroreFunzione Then
            Connessione.Close()
            Exit Sub
        End If

        'Creo il comando utilizzato per eseguire la stored procedure...
        Try
            Comando = New SqlCommand(NomeComando, Connessione)
            Comando.CommandType = CommandType.StoredProcedure 'il comando e' di tipo stored procedure
        Catch ex As Exception
            ErroreFunzione = True 'segnalo l'errore
            StringaErrore = ex.Message ' preparo il messaggio da restituire all'utente
        End Try
        If ErroreFunzione Then
            Connessione.Close() 'chiudo la connessione 
            Exit Sub 'e esco
        End If

        ' Creo i parametri del comando reltivi alla stored procedure...

        'Parametro Ritorno della stored procedure SPFlag2ServizioEnterpriseCreaOModifica
        NomeParametroSQL = "@Ritorno" 'nome del parametro
        TipoParametroSQL = SqlDbType.Int 'tipo del parametro
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Value = 0 'inizializzo il parametro valore di ritorno
        ParametroSQL.Direction = ParameterDirection.Output 'il parametro e' in uscita dalla stored procedure

        'Parametro StringaErrore della stored procedure SPFlag2ServizioEnterpriseCreaOModifica
        NomeParametroSQL = "@StringaErrore" 'nome del parametro
        TipoParametroSQL = SqlDbType.NVarChar 'tipo del parametro
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Size = 4000 'dimensione del parametro
        ParametroSQL.Value = "" 'inizializzo il parametro valore di ritorno
        ParametroSQL.Direction = ParameterDirection.Output 'il parametro e' in uscita dalla stored procedure

        'Parametro SIDOrganizzazione  della stored procedure SPFlag2ServizioEnterpriseCreaOModifica
        NomeParametroSQL = "@SIDOrganizzazione" 'nome del parametro
        TipoParametroSQL = SqlDbType.UniqueIdentifier 'tipo del parametro
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        Comando.Parameters(NomeParametroSQL).Value = Organizzazione 'valore del parametro

        'Parametro SIDFlag2ServizioEnterprise della stored procedure SPFlag2ServizioEnterpriseCreaOModifica
        NomeParametroSQL = "@SIDFlag2ServizioEnterprise" 'nome del parametro
        TipoParametroSQL = SqlDbType.UniqueIdentifier 'tipo del parametro
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        Comando.Parameters(NomeParametroSQL).Value = Flag 'valore del parametro

        'Parametro DescrizioneFlag2ServizioEnterprise della stored procedure SPFlag2ServizioEnterpriseCreaOModifica
        NomeParametroSQL = "@DescrizioneFlag2ServizioEnterprise" 'nome del parametro
        ' Same as the description of flag 1: VarChar with size from the value, and a Nothing value
        ' means no value is sent.
        TipoParametroSQL = SqlDbType.VarChar 'tipo del parametro
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        Comando.Parameters(NomeParametroSQL).Value = Descrizione 'valore del parametro

        Try
            Comando.ExecuteNonQuery() 'eseguo la stored procedure
        Catch ex As Exception ' stored procedure fallita
            ErroreFunzione = True 'segnalo l'errore
            NumeroErrore = 1001 'codice di errore 
            StringaErrore = ex.Message ' preparo il messaggio da restituire all'utente
        End Try

        If ErroreFunzione Then
            Connessione.Close() 'chiudo la connessione 
            Exit Sub 'e esco
        End If

        'Se e' andato a buon fine controllo il valore di ritorno della stored procedure...
        NumeroErrore = CType(Comando.Parameters("@Ritorno").Value, Integer) 'recupero il parametro di ritorno
        Try
            StringaErrore = CType(Comando.Parameters("@StringaErrore").Value, String) 'recupero il parametro StringaErrore della stored procedure SPFlag2ServizioEnterpriseCreaOModifica
        Catch ex As Exception
            StringaErrore = "" 'nel caso non fosse stato restituito
        End Try

        If NumeroErrore > 0 Then
            ErroreFunzione = False ' funzione terminata correttamente
        Else
            ErroreFunzione = True ' funzione terminata in modo errato
        End If

        ' Only -1 and -2 keep the procedure's text; all other codes go through
        ' StringaDescrizioneErrore30.
        If NumeroErrore <> -1 And NumeroErrore <> -2 Then
            'errore riportato dalla stored procedure
            StringaErrore = StringaDescrizioneErrore30(NomeComando, CType(NumeroErrore, CodiciErrore30))
        End If


        Connessione.Close() ' chiusura della connessione

    End Sub

End Class
