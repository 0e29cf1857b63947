' Wraps five stored procedures that create, modify or delete Flag3Hardware and Flag1Postazione
' records for an organisation, and each routine follows the same fixed sequence. A routine gets
' the procedure name from Schema, opens a SqlConnection, checks sysobjects that the procedure
' exists, binds the @Ritorno and @StringaErrore output parameters plus the organisation and flag
' identifiers, runs the procedure and turns the return code into text. No routine returns a value:
' each one overwrites ErroreFunzione, NumeroErrore and StringaErrore, together with scratch
' members such as NomeComando, StringaSQL, TabellaSQL and ParametroSQL, so a caller must read the
' outcome after one call and before the next. A positive @Ritorno counts as success, while zero, a
' negative code, or 1001 from a thrown execution error counts as failure.
Imports System.Data.SqlClient

Partial Public Class SP30
    '
    ' Schema del database 
    '
    '
    ' Errori generici che vengono ritornati dalle Stored Procedure (ErroreFunzione = False)
    '
    '
    ' Oggetti utilizzati nella connessione al SQL Server
    '
    ''' <summary>
    ''' Creates or updates a Flag3Hardware label for the organisation. The outcome is left in
    ''' ErroreFunzione, NumeroErrore and StringaErrore rather than returned.
    ''' </summary>
    Friend Sub SPFlag3HardwareCreaOModifica300(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal Flag As Guid, ByVal Descrizione As String)
        '
        ' Flag3HardwareCreaOModifica 
        '
        ' Nome del comando SQL
        '
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPFlag3HardwareCreaOModifica).NomeOggetto
        '
        ' Variabili d'ambiente predefinite
        '
        ErroreFunzione = False
        ' NumeroErrore starts at 0, so a caller still sees 0 when the connection cannot be opened.
        ' Only the execution step replaces it. StringaErrore is not cleared here; the existence
        ' check or an error message overwrites it first.
        NumeroErrore = 0
        '
        ' Apertura della connessione
        '
        Dim SQLConnessione As New SqlConnection(StringaConnessione(Server, DataBase))
        ' Open failures are caught instead of thrown. The exception text goes to StringaErrore,
        ' and the routine leaves with ErroreFunzione True and NumeroErrore 0.
        Try
            SQLConnessione.Open()
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try
        ' Leaving here skips the final Close, which is not needed because the connection never
        ' opened.
        If ErroreFunzione = True Then Exit Sub
        '
        ' Verifica della presenza della procedura nel database
        '
        StringaSQL = "Select * from Sysobjects"
        ' object_id resolves the schema-qualified name on the server. The query returns a
        ' sysobjects row when an object with that name exists in dbo and returns no rows
        ' otherwise. For example, a NomeComando of X is looked up as [dbo].[X].
        StringaSQL &= " where id = object_id(@NomeOggetto)"
        Dim SQLComando As New SqlCommand(StringaSQL, SQLConnessione)
        ' The name is bound as a parameter value, so NomeComando reaches object_id as data and not
        ' as part of the SQL text. The brackets only delimit the name for object_id.
        SQLComando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
        ' A failure to run the lookup is recorded the same way as a connection failure. Every
        ' later block tests ErroreFunzione and is skipped, but the connection is still closed at
        ' the end.
        Try
            '
            ' Apertura del cursore per verificare l'esistenza della Stored Procedure
            '
            TabellaSQL = SQLComando.ExecuteReader()
        Catch ex As Exception
            '
            ' Errore di connessione al database
            '
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try
        '
        ' Analisi della tabella di risposta
        '
        If ErroreFunzione = False Then
            ' Only the presence of a row matters, and no column is read. When no row comes back,
            ' the localized "not available for this version" message stops the routine before any
            ' parameter is built.
            With TabellaSQL
                If .HasRows = True Then
                    StringaErrore = ""
                    ErroreFunzione = False
                Else
                    ErroreFunzione = True
                    StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
            End With
            '
            ' Chiusura cursore
            '
            TabellaSQL.Close()
        End If
        ' The reader is closed just before this point because, without multiple active result
        ' sets, the connection cannot run the stored procedure while a reader is still open on it.
        If ErroreFunzione = False Then
            '
            ' Creazione del comando
            '
            Try
                ' The SQLComando variable is reused for a new command whose text is the bare
                ' procedure name. With CommandType.StoredProcedure, SqlClient calls the procedure
                ' by name and matches parameters by their @ names, so the names below must match
                ' the procedure's declaration.
                SQLComando = New SqlCommand(NomeComando, SQLConnessione)
                SQLComando.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                '
                ' Errore di connessione al database
                '
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            ' Parameters are matched by name, so the order in which they are added does not change
            ' the call.
            If ErroreFunzione = False Then
                '
                ' Definizione dei parametri di output
                '
                ' Return Value
                '
                NomeParametroSQL = "@Ritorno"
                ' @Ritorno is a declared output parameter and not the procedure's RETURN value,
                ' because ParameterDirection.ReturnValue is not used. The procedure has to assign
                ' it, and the 0 set here is also sent in as its starting value.
                TipoParametroSQL = SqlDbType.Int
                ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = 0
                ParametroSQL.Direction = ParameterDirection.Output
                '
                ' Stringa Errore
                '
                NomeParametroSQL = "@StringaErrore"
                TipoParametroSQL = SqlDbType.NVarChar
                ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ' An NVarChar output parameter needs an explicit Size. This Size caps the returned
                ' text at 4000 characters, and anything longer is cut off.
                ParametroSQL.Size = 4000
                ParametroSQL.Value = ""
                ParametroSQL.Direction = ParameterDirection.Output
                '
                ' Definizione dei parametri della stored procedure
                '
                NomeParametroSQL = "@SIDOrganizzazione"
                ' The organisation and flag identifiers are sent as UniqueIdentifier values taken
                ' directly from the Guid arguments.
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                SQLComando.Parameters(NomeParametroSQL).Value = Organizzazione

                NomeParametroSQL = "@SIDFlag3Hardware"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                SQLComando.Parameters(NomeParametroSQL).Value = Flag

                NomeParametroSQL = "@DescrizioneFlag3Hardware"
                ' VarChar is non-Unicode and no Size is given, so SqlClient takes the length from
                ' the Descrizione value on each call.
                TipoParametroSQL = SqlDbType.VarChar
                ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                SQLComando.Parameters(NomeParametroSQL).Value = Descrizione
                '
                ' Esecuzione della Stored Procedure
                '
                Try
                    ' Any exception here, including an error raised inside the procedure with
                    ' enough severity, is reported with the fixed code 1001 and the exception
                    ' text. The output parameters are then not read.
                    SQLComando.ExecuteNonQuery()
                Catch ex As Exception
                    '
                    ' Errore di connessione al database
                    '
                    ErroreFunzione = True
                    NumeroErrore = 1001
                    StringaErrore = ex.Message
                End Try
                ' Output parameter values are only filled in after ExecuteNonQuery returns, which
                ' is why they are read at this point.
                If ErroreFunzione = False Then
                    '
                    ' Errore di esecuzione della stored procedure
                    '
                    NumeroErrore = SQLComando.Parameters.Item("@Ritorno").Value
                    Try
                        ' The Try guards the conversion. If the procedure leaves @StringaErrore
                        ' NULL, its value is DBNull, which cannot become a String, so the message
                        ' falls back to empty.
                        StringaErrore = SQLComando.Parameters.Item("@StringaErrore").Value
                    Catch ex As Exception
                        StringaErrore = ""
                    End Try
                    ' Any positive code is a success, so 1 or 5 leave ErroreFunzione False. A code
                    ' of 0, which is also the value sent in, counts as failure, so a procedure
                    ' that never assigns @Ritorno reports an error. After this, codes -1 and -2
                    ' keep the text the procedure returned. Every other code, including success
                    ' codes, is replaced by what StringaDescrizioneErrore30 gives for this
                    ' procedure name and code.
                    If NumeroErrore > 0 Then
                        ErroreFunzione = False
                    Else
                        '
                        ' Errore di esecuzione della stored procedure
                        '
                        ErroreFunzione = True
                    End If
                    '
                    ' Decodifica del codice di errore
                    '
                    If NumeroErrore <> -1 And NumeroErrore <> -2 Then StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                End If
            End If
        End If
        ' Reached after each handled outcome once the connection is open, including a missing
        ' procedure and a failed execution. The connection is therefore released in all of those
        ' cases.
        SQLConnessione.Close()
    End Sub
    ''' <summary>
    ''' Deletes a Flag3Hardware record by organisation and flag identifier. It follows the same
    ''' open, existence check, bind and execute sequence as the create-or-modify routine, but it
    ''' decodes the return code itself with a local table instead of calling FunzioniComuni30.
    ''' </summary>
    Friend Sub SPFlag3HardwareElimina300(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal Flag As Guid)
        '
        ' Eliminazione di un Flag3Hardware 
        '
        ' Nome del comando SQL
        '
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPFlag3HardwareElimina).NomeOggetto
        '
        ' Variabili d'ambiente predefinite
        '
        ErroreFunzione = False
        ' The starting values match the create routine. A connection failure leaves NumeroErrore 0
        ' and ErroreFunzione True, and the routine exits before anything else runs.
        NumeroErrore = 0
        '
        ' Apertura della connessione
        '
        Dim SQLConnessione As New SqlConnection(StringaConnessione(Server, DataBase))
        Try
            SQLConnessione.Open()
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try
        ' No Close is needed on this exit because Open did not succeed.
        If ErroreFunzione = True Then Exit Sub
        '
        ' Verifica della presenza della procedura nel database
        '
        StringaSQL = "Select * from Sysobjects"
        StringaSQL &= " where id = object_id(@NomeOggetto)"
        Dim SQLComando As New SqlCommand(StringaSQL, SQLConnessione)
        ' The lookup uses the procedure name taken from Schema for
        ' CodiceOggetto30.SPFlag3HardwareElimina, so the existence check and the later call always
        ' refer to the same object.
        SQLComando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
        Try
            '
            ' Apertura del cursore per verificare l'esistenza della Stored Procedure
            '
            TabellaSQL = SQLComando.ExecuteReader()
        Catch ex As Exception
            '
            ' Errore di connessione al database
            '
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try
        '
        ' Analisi della tabella di risposta
        '
        If ErroreFunzione = False Then
            ' A missing procedure stops the routine with the "not available for this version" text
            ' before any delete is attempted.
            With TabellaSQL
                If .HasRows = True Then
                    StringaErrore = ""
                    ErroreFunzione = False
                Else
                    ErroreFunzione = True
                    StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
            End With
            '
            ' Chiusura cursore
            '
            TabellaSQL.Close()
        End If
        ' The lookup reader has to be closed before this point, because the same connection now
        ' runs the delete procedure.
        If ErroreFunzione = False Then
            '
            ' Creazione del comando
            '
            Try
                SQLComando = New SqlCommand(NomeComando, SQLConnessione)
                SQLComando.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                '
                ' Errore di connessione al database
                '
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            If ErroreFunzione = False Then
                '
                ' Definizione dei parametri di output
                '
                ' Return Value
                '
                NomeParametroSQL = "@Ritorno"
                ' This procedure has no description parameter, so only the two output parameters
                ' and the two identifiers are sent.
                TipoParametroSQL = SqlDbType.Int
                ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = 0
                ParametroSQL.Direction = ParameterDirection.Output
                '
                ' Stringa Errore
                '
                NomeParametroSQL = "@StringaErrore"
                TipoParametroSQL = SqlDbType.NVarChar
                ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ' As in the create routine, the output text is capped at 4000 characters by this
                ' Size.
                ParametroSQL.Size = 4000
                ParametroSQL.Value = ""
                ParametroSQL.Direction = ParameterDirection.Output
                '
                ' Definizione dei parametri della stored procedure
                '
                NomeParametroSQL = "@SIDOrganizzazione"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                SQLComando.Parameters(NomeParametroSQL).Value = Organizzazione

                NomeParametroSQL = "@SIDFlag3Hardware"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                SQLComando.Parameters(NomeParametroSQL).Value = Flag
                '
                ' Esecuzione della Stored Procedure
                '
                Try
                    ' A thrown error gives NumeroErrore 1001 and the exception text. The Select
                    ' Case below is skipped on that path, so 1001 never reaches Case Else.
                    SQLComando.ExecuteNonQuery()
                Catch ex As Exception
                    '
                    ' Errore di connessione al database
                    '
                    ErroreFunzione = True
                    NumeroErrore = 1001
                    StringaErrore = ex.Message
                End Try
                If ErroreFunzione = False Then
                    '
                    ' Errore di esecuzione della stored procedure
                    '
                    NumeroErrore = SQLComando.Parameters.Item("@Ritorno").Value
                    Try
                        ' A NULL @StringaErrore raises a conversion exception that is caught here,
                        ' leaving an empty message. Case -1 below then keeps that empty text.
                        StringaErrore = SQLComando.Parameters.Item("@StringaErrore").Value
                    Catch ex As Exception
                        StringaErrore = ""
                    End Try
                    ' The success rule is the same as in the create routine: positive is success,
                    ' and zero or negative is failure.
                    If NumeroErrore > 0 Then
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                    End If
                    '
                    ' Decodifica del codice di errore
                    '
                    Select Case NumeroErrore
                        ' Case -1 changes nothing, so the text read from @StringaErrore stays as
                        ' it is. Code -2 has no case of its own and falls to Case Else, unlike the
                        ' routines that call StringaDescrizioneErrore30, which keep the
                        ' procedure's text for -2 as well.
                        Case -1
                        ' Code 1 is the only positive code with its own message. Another positive
                        ' code such as 2 still leaves ErroreFunzione False but falls to Case Else
                        ' and gets the unspecified-error text.
                        Case 1
                            StringaErrore = My.Resources.Oggetto_eliminato_correttamente
                        ' Code -9 selects the message saying the object is still assigned to at
                        ' least one hardware object, so the delete is refused with that
                        ' explanation.
                        Case -9
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Questo_oggetto_risulta_essere_attualmente_assegnato_ad_almeno_un_oggetto_hardware
                        Case -8
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                        Case -7
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Oggetto_di_sistema
                        ' Codes -8 to -3 each map to one fixed localized resource (missing object,
                        ' system object, read-only or missing organisation, database updating,
                        ' licence limits), replacing whatever text the procedure returned.
                        Case -6
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                        Case -5
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                        Case -4
                            StringaErrore = My.Resources.Il_database_è_in_fase_di_aggiornamento
                        Case -3
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                        ' Case Else covers 0, -2 and any code without its own case, and it appends
                        ' the procedure name and code. For example, a return of 0 gives the
                        ' unspecified-error text followed by the procedure name and [0] in
                        ' brackets.
                        Case Else
                            StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                    End Select
                End If
            End If
        End If
        ' Releases the connection after every handled outcome, in the same way as the create
        ' routine.
        SQLConnessione.Close()
    End Sub
    ''' <summary>
    ''' Deletes a Flag3Hardware record with the same procedure code and the same parameters as
    ''' SPFlag3HardwareElimina300. It decodes the result like the create-or-modify routine instead:
    ''' -1 and -2 keep the procedure's own text, and every other code, including 1, is described by
    ''' StringaDescrizioneErrore30.
    ''' </summary>
    Friend Sub SPFlag3HardwareElimina303(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal Flag As Guid)
        '
        ' Eliminazione di un Flag3Hardware 
        '
        ' Nome del comando SQL
        '
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPFlag3HardwareElimina).NomeOggetto
        '
        ' Variabili d'ambiente predefinite
        '
        ErroreFunzione = False
        ' The starting state and the early exit on a failed Open match the other routines in this
        ' class.
        NumeroErrore = 0
        '
        ' Apertura della connessione
        '
        Dim SQLConnessione As New SqlConnection(StringaConnessione(Server, DataBase))
        Try
            SQLConnessione.Open()
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try
        If ErroreFunzione = True Then Exit Sub
        '
        ' Verifica della presenza della procedura nel database
        '
        StringaSQL = "Select * from Sysobjects"
        StringaSQL &= " where id = object_id(@NomeOggetto)"
        Dim SQLComando As New SqlCommand(StringaSQL, SQLConnessione)
        ' The existence check is the same parameterized sysobjects lookup, keyed on the name
        ' registered for SPFlag3HardwareElimina.
        SQLComando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
        Try
            '
            ' Apertura del cursore per verificare l'esistenza della Stored Procedure
            '
            TabellaSQL = SQLComando.ExecuteReader()
        Catch ex As Exception
            '
            ' Errore di connessione al database
            '
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try
        '
        ' Analisi della tabella di risposta
        '
        If ErroreFunzione = False Then
            With TabellaSQL
                If .HasRows = True Then
                    StringaErrore = ""
                    ErroreFunzione = False
                Else
                    ErroreFunzione = True
                    ' When the procedure is absent, this message is final, because the shared
                    ' decoding further down only runs after a successful execution.
                    StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
            End With
            '
            ' Chiusura cursore
            '
            TabellaSQL.Close()
        End If
        ' Execution only starts if the connection opened and the procedure was found.
        If ErroreFunzione = False Then
            '
            ' Creazione del comando
            '
            Try
                SQLComando = New SqlCommand(NomeComando, SQLConnessione)
                SQLComando.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                '
                ' Errore di connessione al database
                '
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            If ErroreFunzione = False Then
                '
                ' Definizione dei parametri di output
                '
                ' Return Value
                '
                NomeParametroSQL = "@Ritorno"
                TipoParametroSQL = SqlDbType.Int
                ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = 0
                ParametroSQL.Direction = ParameterDirection.Output
                '
                ' Stringa Errore
                '
                NomeParametroSQL = "@StringaErrore"
                TipoParametroSQL = SqlDbType.NVarChar
                ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Size = 4000
                ParametroSQL.Value = ""
                ' @StringaErrore is bound with direction Output, but its empty starting value is
                ' still sent.
                ParametroSQL.Direction = ParameterDirection.Output
                '
                ' Definizione dei parametri della stored procedure
                '
                NomeParametroSQL = "@SIDOrganizzazione"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                SQLComando.Parameters(NomeParametroSQL).Value = Organizzazione

                NomeParametroSQL = "@SIDFlag3Hardware"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                SQLComando.Parameters(NomeParametroSQL).Value = Flag
                '
                ' Esecuzione della Stored Procedure
                '
                Try
                    ' Exceptions here set code 1001 and skip decoding, so the exception text
                    ' reaches the caller unchanged.
                    SQLComando.ExecuteNonQuery()
                Catch ex As Exception
                    '
                    ' Errore di connessione al database
                    '
                    ErroreFunzione = True
                    NumeroErrore = 1001
                    StringaErrore = ex.Message
                End Try
                If ErroreFunzione = False Then
                    '
                    ' Errore di esecuzione della stored procedure
                    '
                    NumeroErrore = SQLComando.Parameters.Item("@Ritorno").Value
                    Try
                        StringaErrore = SQLComando.Parameters.Item("@StringaErrore").Value
                    Catch ex As Exception
                        StringaErrore = ""
                    End Try
                    ' Code 1 sets ErroreFunzione False, but its message still comes from
                    ' StringaDescrizioneErrore30 rather than from a local resource as in
                    ' SPFlag3HardwareElimina300.
                    If NumeroErrore > 0 Then
                        ErroreFunzione = False
                    Else
                        '
                        ' Errore di esecuzione della stored procedure
                        '
                        ErroreFunzione = True
                    End If
                    '
                    ' Decodifica del codice di errore
                    '
                    If NumeroErrore <> -1 And NumeroErrore <> -2 Then StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                End If
            End If
        End If
        ' The connection is closed here after every handled outcome.
        SQLConnessione.Close()
    End Sub
    Friend Sub SPFlag1PostazioneCreaOModifica(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal Flag As Guid, ByVal Descrizione As String)
        '
        ' Flag1Postazione 
        '
        ' Nome del comando SQL
        '
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPFlag1PostazioneCreaOModifica).NomeOggetto
        '
        ' Variabili d'ambiente predefinite
        '
        ErroreFunzione = False
        ' The same starting values apply: a connection failure reports NumeroErrore 0 and the
        ' exception text.
        NumeroErrore = 0
        '
        ' Apertura della connessione
        '
        Dim SQLConnessione As New SqlConnection(StringaConnessione(Server, DataBase))
        Try
            SQLConnessione.Open()
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try
        If ErroreFunzione = True Then Exit Sub
        '
        ' Verifica della presenza della procedura nel database
        '
        StringaSQL = "Select * from Sysobjects"
        StringaSQL &= " where id = object_id(@NomeOggetto)"
        Dim SQLComando As New SqlCommand(StringaSQL, SQLConnessione)
        ' The bracketed dbo name is built from the Schema entry for SPFlag1PostazioneCreaOModifica
        ' and bound as a value.
        SQLComando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
        Try
            '
            ' Apertura del cursore per verificare l'esistenza della Stored Procedure
            '
            TabellaSQL = SQLComando.ExecuteReader()
        Catch ex As Exception
            '
            ' Errore di connessione al database
            '
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try
        '
        ' Analisi della tabella di risposta
        '
        If ErroreFunzione = False Then
            With TabellaSQL
                If .HasRows = True Then
                    StringaErrore = ""
                    ErroreFunzione = False
                Else
                    ErroreFunzione = True
                    ' A missing procedure stops the routine here with the localized version
                    ' message.
                    StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
            End With
            '
            ' Chiusura cursore
            '
            TabellaSQL.Close()
        End If
        If ErroreFunzione = False Then
            '
            ' Creazione del comando
            '
            Try
                ' The procedure is called by name, so the parameter names added below must match
                ' its declaration exactly.
                SQLComando = New SqlCommand(NomeComando, SQLConnessione)
                SQLComando.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                '
                ' Errore di connessione al database
                '
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            If ErroreFunzione = False Then
                '
                ' Definizione dei parametri di output
                '
                ' Return Value
                '
                NomeParametroSQL = "@Ritorno"
                TipoParametroSQL = SqlDbType.Int
                ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = 0
                ParametroSQL.Direction = ParameterDirection.Output
                '
                ' Stringa Errore
                '
                NomeParametroSQL = "@StringaErrore"
                TipoParametroSQL = SqlDbType.NVarChar
                ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Size = 4000
                ParametroSQL.Value = ""
                ParametroSQL.Direction = ParameterDirection.Output
                '
                ' Definizione dei parametri della stored procedure
                '
                NomeParametroSQL = "@SIDOrganizzazione"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                SQLComando.Parameters(NomeParametroSQL).Value = Organizzazione

                ' The flag identifier goes to @SIDFlag1Postazione. Apart from this name and the
                ' description name, the binding matches the Flag3Hardware routine.
                NomeParametroSQL = "@SIDFlag1Postazione"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                SQLComando.Parameters(NomeParametroSQL).Value = Flag

                NomeParametroSQL = "@DescrizioneFlag1Postazione"
                ' Non-Unicode VarChar with no explicit Size, so the length comes from each
                ' Descrizione value.
                TipoParametroSQL = SqlDbType.VarChar
                ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                SQLComando.Parameters(NomeParametroSQL).Value = Descrizione
                '
                ' Esecuzione della Stored Procedure
                '
                Try
                    SQLComando.ExecuteNonQuery()
                Catch ex As Exception
                    '
                    ' Errore di connessione al database
                    '
                    ErroreFunzione = True
                    ' A failed execution gets the fixed code 1001 and skips reading the output
                    ' parameters.
                    NumeroErrore = 1001
                    StringaErrore = ex.Message
                End Try
                If ErroreFunzione = False Then
                    '
                    ' Errore di esecuzione della stored procedure
                    '
                    NumeroErrore = SQLComando.Parameters.Item("@Ritorno").Value
                    Try
                        StringaErrore = SQLComando.Parameters.Item("@StringaErrore").Value
                    Catch ex As Exception
                        StringaErrore = ""
                    End Try
                    ' Positive means success and zero or negative means failure. Only -1 and -2
                    ' keep the text supplied by the procedure.
                    If NumeroErrore > 0 Then
                        ErroreFunzione = False
                    Else
                        '
                        ' Errore di esecuzione della stored procedure
                        '
                        ErroreFunzione = True
                    End If
                    '
                    ' Decodifica del codice di errore
                    '
                    If NumeroErrore <> -1 And NumeroErrore <> -2 Then StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                End If
            End If
        End If
        ' The connection is closed here after every handled outcome.
        SQLConnessione.Close()
    End Sub
    ''' <summary>
    ''' Deletes a Flag1Postazione record and decodes the result with a local table like
    ''' SPFlag3HardwareElimina300. The only difference in the table is that -9 reports assignment to
    ''' at least one postazione instead of a hardware object.
    ''' </summary>
    Friend Sub SPFlag1PostazioneElimina300(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal Flag As Guid)
        '
        ' Eliminazione di un'Flag1Postazione 
        '
        ' Nome del comando SQL
        '
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPFlag1PostazioneElimina).NomeOggetto
        '
        ' Variabili d'ambiente predefinite
        '
        ErroreFunzione = False
        ' Same starting state and early exit on a failed Open as the other routines.
        NumeroErrore = 0
        '
        ' Apertura della connessione
        '
        Dim SQLConnessione As New SqlConnection(StringaConnessione(Server, DataBase))
        Try
            SQLConnessione.Open()
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try
        If ErroreFunzione = True Then Exit Sub
        '
        ' Verifica della presenza della procedura nel database
        '
        StringaSQL = "Select * from Sysobjects"
        StringaSQL &= " where id = object_id(@NomeOggetto)"
        Dim SQLComando As New SqlCommand(StringaSQL, SQLConnessione)
        ' Looks up the procedure registered for SPFlag1PostazioneElimina before trying to call it.
        SQLComando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
        Try
            '
            ' Apertura del cursore per verificare l'esistenza della Stored Procedure
            '
            TabellaSQL = SQLComando.ExecuteReader()
        Catch ex As Exception
            '
            ' Errore di connessione al database
            '
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try
        '
        ' Analisi della tabella di risposta
        '
        If ErroreFunzione = False Then
            With TabellaSQL
                If .HasRows = True Then
                    StringaErrore = ""
                    ErroreFunzione = False
                Else
                    ErroreFunzione = True
                    StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
            End With
            '
            ' Chiusura cursore
            '
            TabellaSQL.Close()
        End If
        ' The lookup reader has to be closed before this point, because the same connection now
        ' runs the delete procedure.
        If ErroreFunzione = False Then
            '
            ' Creazione del comando
            '
            Try
                SQLComando = New SqlCommand(NomeComando, SQLConnessione)
                SQLComando.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                '
                ' Errore di connessione al database
                '
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            If ErroreFunzione = False Then
                '
                ' Definizione dei parametri di output
                '
                ' Return Value
                '
                NomeParametroSQL = "@Ritorno"
                TipoParametroSQL = SqlDbType.Int
                ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = 0
                ParametroSQL.Direction = ParameterDirection.Output
                '
                ' Stringa Errore
                '
                NomeParametroSQL = "@StringaErrore"
                TipoParametroSQL = SqlDbType.NVarChar
                ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Size = 4000
                ParametroSQL.Value = ""
                ParametroSQL.Direction = ParameterDirection.Output
                '
                ' Definizione dei parametri della stored procedure
                '
                NomeParametroSQL = "@SIDOrganizzazione"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                SQLComando.Parameters(NomeParametroSQL).Value = Organizzazione

                NomeParametroSQL = "@SIDFlag1Postazione"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ' Only the organisation and flag identifiers are sent, because a delete needs no
                ' description.
                SQLComando.Parameters(NomeParametroSQL).Value = Flag
                '
                ' Esecuzione della Stored Procedure
                '
                Try
                    SQLComando.ExecuteNonQuery()
                Catch ex As Exception
                    '
                    ' Errore di connessione al database
                    '
                    ErroreFunzione = True
                    ' Execution exceptions are reported as 1001 with the exception text and bypass
                    ' the Select Case below.
                    NumeroErrore = 1001
                    StringaErrore = ex.Message
                End Try
                If ErroreFunzione = False Then
                    '
                    ' Errore di esecuzione della stored procedure
                    '
                    NumeroErrore = SQLComando.Parameters.Item("@Ritorno").Value
                    Try
                        StringaErrore = SQLComando.Parameters.Item("@StringaErrore").Value
                    Catch ex As Exception
                        StringaErrore = ""
                    End Try
                    ' A positive code is a success, and 0 or any negative code is a failure.
                    If NumeroErrore > 0 Then
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                    End If
                    '
                    ' Decodifica del codice di errore
                    '
                    Select Case NumeroErrore
                        ' Code -1 keeps the procedure's own text, while -2 falls to Case Else as
                        ' in the Flag3Hardware delete.
                        Case -1
                        Case 1
                            StringaErrore = My.Resources.Oggetto_eliminato_correttamente
                        Case -9
                            ' Code -9 selects the message saying the object is still assigned to
                            ' at least one postazione.
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Questo_oggetto_risulta_essere_attualmente_assegnato_ad_almeno_una_postazione
                        Case -8
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                        Case -7
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Oggetto_di_sistema
                        Case -6
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                        Case -5
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                        Case -4
                            StringaErrore = My.Resources.Il_database_è_in_fase_di_aggiornamento
                        Case -3
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                        ' Any code without its own case, such as 0 or a positive code other than
                        ' 1, gets the unspecified-error text with the procedure name and code
                        ' appended.
                        Case Else
                            StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                    End Select
                End If
            End If
        End If
        ' The connection is closed here after every handled outcome.
        SQLConnessione.Close()
    End Sub
End Class
