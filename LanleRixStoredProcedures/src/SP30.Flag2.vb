' Calls stored procedures that delete a Flag 1, and create, modify or delete a Flag 2, for one
' organisation; each routine exists in a 3.00 and a 3.03 form. Every routine follows the same
' sequence: it opens its own SqlConnection, checks sysobjects that the dbo procedure named by
' Schema exists, binds the parameters, runs the procedure and turns the @Ritorno code into an
' outcome. The outcome is left in ErroreFunzione, NumeroErrore and StringaErrore rather than
' returned, and the routines also share NomeComando, StringaSQL, TabellaSQL and the ParametroSQL
' working variables, so these hold the values of the most recent call only. The 3.00 forms
' translate return codes into resource messages with their own Select Case. The 3.03 forms also
' read an @StringaErrore output and hand most codes to
' FunzioniComuni30.StringaDescrizioneErrore30.
Imports LanleRix.Configurazione
Imports LanleRix.ServerConnessione

Partial Public Class SP30

#Region "Flag Entità Table-Based"


#Region "Versione 3.03"

    ''' <summary>
    ''' Eliminazione di un Flag 1 per ente (versione 3.03)
    ''' </summary>
    ''' <param name="Server">Stringa di accesso ResX al key "Server"</param>
    ''' <param name="DataBase">Stringa di accesso ResX al key "Database"</param>
    ''' <param name="Organizzazione">ID Organizzazione (obbligatorio)</param>
    ''' <param name="Flag">ID Flag 1 da eliminare (obbligatorio)</param>
    ''' <remarks>
    ''' Test del programma tramite il codice (LanleRix3.exe)
    ''' </remarks>
    Friend Sub SPFlag1Elimina303(Server As String, DataBase As String, Organizzazione As System.Guid, Flag As System.Guid)

        ' impostazione variabili
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPFlag1Elimina).NomeOggetto
        ' The outcome state is reset here because it is not local and would otherwise still hold
        ' the result of an earlier call; the procedure name is resolved first so that every later
        ' message, including the missing-procedure check, refers to it.
        ErroreFunzione = False
        NumeroErrore = 0

        ' ------------------------------------------------------------------------------------
        ' Imposta la connessione al Server ed apre la connessione stessa
        ' ------------------------------------------------------------------------------------
        Dim SQLConnessione As New SqlClient.SqlConnection(StringaConnessione(Server, DataBase))
        ' SQLComando is reused for two different commands: first the sysobjects lookup, then the
        ' stored-procedure call.
        Dim SQLComando As SqlClient.SqlCommand
        ' ErroreSistema is a local flag kept apart from ErroreFunzione so that a failed Open can
        ' leave at once, before any command is built; at that point no reader or command exists,
        ' so there is nothing to clean up.
        Dim ErroreSistema As Boolean
        Try
            ' Any exception from Open, such as an unreachable server or a bad connection string,
            ' is caught and its message is copied to StringaErrore; NumeroErrore stays 0 on this
            ' path.
            SQLConnessione.Open()
        Catch ex As Exception
            ErroreSistema = True
            StringaErrore = ex.Message
        End Try
        If ErroreSistema Then
            ErroreFunzione = True
            Exit Sub
        End If

        ' --------------------------------------------------------------------------------
        ' Verifica la presenza della Stored Procedure sul Database altrimenti prosegue
        ' --------------------------------------------------------------------------------
        StringaSQL = "Select * from Sysobjects"
        ' The name is concatenated inside the SQL text on the server, so the database builds the
        ' bracketed dbo-qualified name itself and object_id returns NULL when no such object
        ' exists, which makes the query return no rows.
        StringaSQL += " where id = object_id(N'[dbo].[' + @NomeComando + ']')"
        SQLComando = New SqlClient.SqlCommand(StringaSQL, SQLConnessione)
        ' NomeComando is sent as a parameter value rather than pasted into StringaSQL, so the
        ' procedure name never becomes part of the command text sent by the client.
        SQLComando.Parameters.AddWithValue("@NomeComando", NomeComando)
        Try
            TabellaSQL = SQLComando.ExecuteReader
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try
        ' An empty Then branch means the error already recorded by the failed ExecuteReader is
        ' kept as it is; only a successful query goes on to inspect its rows.
        If ErroreFunzione Then

        Else
            With TabellaSQL
                ' A row means the procedure exists in this database; no row means the database
                ' does not have the procedure, and that case is reported with the
                ' Procedura_non_disponibile_per_questa_versione resource text.
                If .HasRows Then
                    StringaErrore = ""
                    ErroreFunzione = False
                Else
                    ErroreFunzione = True
                    StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' The reader must be closed before the same connection runs the stored procedure,
                ' because a SqlConnection normally allows only one open data reader at a time.
                .Close()
            End With
        End If
        ' Each stage runs only while ErroreFunzione is still False, so the first failure decides
        ' the final StringaErrore and the stages after it are skipped.
        If ErroreFunzione Then
        Else

            ' ----------------------------------------------------------------
            ' Imposta il comando per l'inserimento dell'oggetto tramite SQL
            ' ----------------------------------------------------------------
            Try
                ' CommandType.StoredProcedure makes the command text be treated as a procedure
                ' name, and each parameter below is bound by its name, not by its position.
                SQLComando = New SqlClient.SqlCommand(NomeComando, SQLConnessione)
                SQLComando.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            If ErroreFunzione Then
            Else

                ' ---------------------------------
                ' Valore di ritorno della funzione
                ' ---------------------------------
                NomeParametroSQL = "@Ritorno"
                ' @Ritorno carries the procedure's result code: a positive value means success and
                ' zero or a negative value means failure, as decided further down.
                TipoParametroSQL = SqlDbType.Int
                ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = 0
                ' With Direction set to Output, the value the procedure assigns replaces the 0 set
                ' above once ExecuteNonQuery returns.
                ParametroSQL.Direction = ParameterDirection.Output
                ' --- DIRECTION = 2 (Restituisce il valore del parametro alla procedura chiamante)

                ' --------------------------------------------
                ' Valore di ritorno della stringa di errore
                ' --------------------------------------------
                NomeParametroSQL = "@StringaErrore"
                TipoParametroSQL = SqlDbType.NVarChar
                ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ' Variable-length output parameters need an explicit Size for the returned text to
                ' fit; 4000 is the largest non-MAX NVARCHAR length.
                ParametroSQL.Size = 4000
                ParametroSQL.Value = ""
                ParametroSQL.Direction = ParameterDirection.Output

                ' ----------------------------------------------------------
                ' Organizzazione di riferimento
                ' ----------------------------------------------------------
                NomeParametroSQL = "@SIDOrganizzazione"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ' Organizzazione and Flag are bound as UniqueIdentifier, so each Guid reaches the
                ' procedure with no string conversion.
                SQLComando.Parameters.Item(NomeParametroSQL).Value = Organizzazione

                ' ----------------------------------------------------------
                ' Flag 1 da eliminare
                ' ----------------------------------------------------------
                NomeParametroSQL = "@SIDFlag1"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                SQLComando.Parameters.Item(NomeParametroSQL).Value = Flag

                ' ----------------------------------------------------------------
                ' Esecuzione del comando SQL di inserimento della Stored Procedure
                ' ----------------------------------------------------------------
                Try
                    ' Only exceptions raised while the procedure runs reach the Catch block below;
                    ' a failure the procedure reports through @Ritorno returns normally and is
                    ' handled in the Else branch.
                    SQLComando.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione = True
                    ' 1001 marks a failure of the call itself, as opposed to a code produced by
                    ' the procedure; the exception text is kept as the message.
                    NumeroErrore = 1001
                    StringaErrore = ex.Message
                End Try
                If ErroreFunzione Then
                Else
                    ' The output value is read back from the Parameters collection by name, and it
                    ' replaces the NumeroErrore reset at the top of the method.
                    NumeroErrore = CInt(SQLComando.Parameters.Item("@Ritorno").Value)
                    Try
                        ' The CStr conversion is wrapped in Try so that a procedure output that
                        ' cannot be turned into a string leaves an empty message instead of
                        ' aborting the call.
                        StringaErrore = CStr(SQLComando.Parameters.Item("@StringaErrore").Value)
                    Catch ex As Exception
                        StringaErrore = ""
                    End Try
                    ' The sign rule gives the flag: for example @Ritorno 1 leaves ErroreFunzione
                    ' False, while 0 or -5 set it True.
                    If NumeroErrore > 0 Then
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                    End If
                    ' For -1 and -2 the text the procedure itself wrote to @StringaErrore is kept;
                    ' every other code, success codes included, has its message replaced below.
                    If NumeroErrore = -1 Or NumeroErrore = -2 Then
                    Else
                        ' For example a return of -4 discards whatever text the procedure returned
                        ' and uses the description given by StringaDescrizioneErrore30 for this
                        ' procedure name and code.
                        StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                    End If

                End If

            End If

        End If

        ' -----------------------------------------------
        ' Chiusura connessione con il database server
        ' -----------------------------------------------
        SQLConnessione.Close()

    End Sub

#End Region


#Region "Versione 3.00"

    ''' <summary>
    ''' Creazione o modifica di un Flag 2 per ente (versione 3.00)
    ''' </summary>
    ''' <param name="Server">Stringa di accesso ResX al key "Server"</param>
    ''' <param name="DataBase">Stringa di accesso ResX al key "Database"</param>
    ''' <param name="Organizzazione">ID Organizzazione di riferimento</param>
    ''' <param name="Flag2">ID Flag 2 da creare o modificare</param>
    ''' <param name="Descrizione">Descrizione del Flag</param>
    ''' <remarks>
    ''' Test del programma tramite il codice (LanleRix3.exe)
    ''' </remarks>
    Friend Sub SPFlag2CreaOModifica300(Server As String, DataBase As String, Organizzazione As System.Guid, Flag2 As System.Guid, Descrizione As String)

        ' impostazione variabili
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPFlag2CreaOModifica).NomeOggetto
        ' This follows the same sequence as SPFlag1Elimina303 (open, existence check, call), but
        ' with no @StringaErrore output: every message comes from the Select Case at the end of
        ' this method.
        ErroreFunzione = False
        NumeroErrore = 0

        ' ------------------------------------------------------------------------------------
        ' Imposta la connessione al Server ed apre la connessione stessa
        ' ------------------------------------------------------------------------------------
        Dim SQLConnessione As New SqlClient.SqlConnection(StringaConnessione(Server, DataBase))
        Dim SQLComando As SqlClient.SqlCommand
        Dim ErroreSistema As Boolean
        Try
            SQLConnessione.Open()
        Catch ex As Exception
            ErroreSistema = True
            StringaErrore = ex.Message
        End Try
        If ErroreSistema Then
            ErroreFunzione = True
            Exit Sub
        End If

        ' --------------------------------------------------------------------------------
        ' Verifica la presenza della Stored Procedure sul Database altrimenti prosegue
        ' --------------------------------------------------------------------------------
        StringaSQL = "Select * from Sysobjects"
        StringaSQL += " where id = object_id(N'[dbo].[' + @NomeComando + ']')"
        SQLComando = New SqlClient.SqlCommand(StringaSQL, SQLConnessione)
        SQLComando.Parameters.AddWithValue("@NomeComando", NomeComando)
        Try
            TabellaSQL = SQLComando.ExecuteReader
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try
        If ErroreFunzione Then

        Else
            With TabellaSQL
                If .HasRows Then
                    StringaErrore = ""
                    ErroreFunzione = False
                Else
                    ErroreFunzione = True
                    StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                .Close()
            End With
        End If
        If ErroreFunzione Then
        Else

            ' ----------------------------------------------------------------
            ' Imposta il comando per l'inserimento dell'oggetto tramite SQL
            ' ----------------------------------------------------------------
            Try
                SQLComando = New SqlClient.SqlCommand(NomeComando, SQLConnessione)
                SQLComando.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            If ErroreFunzione Then
            Else

                ' ---------------------------------
                ' Valore di ritorno della funzione
                ' ---------------------------------
                NomeParametroSQL = "@Ritorno"
                TipoParametroSQL = SqlDbType.Int
                ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ' As in the other routines, the 0 set here is only the starting value of the
                ' output and is replaced by the procedure's code after the call.
                ParametroSQL.Value = 0
                ParametroSQL.Direction = ParameterDirection.Output
                ' --- DIRECTION = 2 (Restituisce il valore del parametro alla procedura chiamante)

                ' ----------------------------------------------------------
                ' Organizzazione di riferimento
                ' ----------------------------------------------------------
                NomeParametroSQL = "@SIDOrganizzazione"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ' The organisation is sent together with the flag id so that the procedure can
                ' refuse the change for a missing or read-only organisation, which are codes -4
                ' and -5 below.
                SQLComando.Parameters.Item(NomeParametroSQL).Value = Organizzazione

                ' ----------------------------------------------------------
                ' Flag 2 da creare o modificare
                ' ----------------------------------------------------------
                NomeParametroSQL = "@SIDFlag2"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ' The same Flag2 id either creates or modifies the flag; the procedure reports
                ' which one happened through @Ritorno 1 or 2.
                SQLComando.Parameters.Item(NomeParametroSQL).Value = Flag2

                ' ----------------------------------------------------------
                ' Descrizione del Flag 2
                ' ----------------------------------------------------------
                NomeParametroSQL = "@DescrizioneFlag2"
                ' No Size is set, so the provider takes the length of the VarChar input from the
                ' Descrizione value that is supplied.
                TipoParametroSQL = SqlDbType.VarChar
                ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                SQLComando.Parameters.Item(NomeParametroSQL).Value = Descrizione

                ' ----------------------------------------------------------------
                ' Esecuzione del comando SQL di inserimento della Stored Procedure
                ' ----------------------------------------------------------------
                Try
                    SQLComando.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione = True
                    ' The 1001 code is not handled by the Select Case below, because that block
                    ' runs only when ExecuteNonQuery did not throw.
                    NumeroErrore = 1001
                    StringaErrore = ex.Message
                End Try
                If ErroreFunzione Then
                Else
                    ' The code is read before the Select Case, because both the sign test and the
                    ' message choice depend on it.
                    NumeroErrore = CInt(SQLComando.Parameters.Item("@Ritorno").Value)
                    If NumeroErrore > 0 Then
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                    End If
                    ' Each known code maps to a resource message; for example 1 gives
                    ' Oggetto_creato_correttamente with ErroreFunzione False, and -3 gives the
                    ' licence message with ErroreFunzione True.
                    Select Case NumeroErrore
                        Case 1
                            StringaErrore = My.Resources.Resources.Oggetto_creato_correttamente
                        Case -1
                            StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando

                        ' -1 and -2 share the same generic execution-error message; the creation
                        ' branch is paired with -1 and the modification branch with -2.
                        Case 2
                            StringaErrore = My.Resources.Resources.Oggetto_modificato_correttamente
                        Case -2
                            StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando

                        ' Codes -3 to -7 are refusals in which the procedure did nothing; they
                        ' reuse the resource texts for a missing object, a system object, a
                        ' read-only or missing organisation, and a licence limit.
                        Case -7
                            StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                        Case -6
                            StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Oggetto_di_sistema
                        Case -5
                            StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                        Case -4
                            StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                        Case -3
                            StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                        ' Any other code falls through here and its message names the procedure
                        ' and the code; for example 0 gives Errore_non_specificato followed by the
                        ' procedure name and [0], and a positive code such as 5 still leaves
                        ' ErroreFunzione False while giving this same message.
                        Case Else
                            StringaErrore = My.Resources.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                    End Select
                End If

            End If

        End If

        ' -----------------------------------------------
        ' Chiusura connessione con il database server
        ' -----------------------------------------------
        SQLConnessione.Close()

    End Sub

#End Region


#Region "Versione 3.03"

    ''' <summary>
    ''' Creazione o modifica di un Flag 2 per ente (versione 3.03)
    ''' </summary>
    ''' <param name="Server">Stringa di accesso ResX al key "Server"</param>
    ''' <param name="DataBase">Stringa di accesso ResX al key "Database"</param>
    ''' <param name="Organizzazione">ID Organizzazione di riferimento</param>
    ''' <param name="Flag2">ID Flag 2 da creare o modificare</param>
    ''' <param name="Descrizione">Descrizione del Flag</param>
    ''' <remarks>
    ''' Test del programma tramite il codice (LanleRix3.exe)
    ''' </remarks>
    Friend Sub SPFlag2CreaOModifica303(Server As String, DataBase As String, Organizzazione As System.Guid, Flag2 As System.Guid, Descrizione As String)

        ' impostazione variabili
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPFlag2CreaOModifica).NomeOggetto
        ' This uses the same procedure name code as SPFlag2CreaOModifica300; the differences are
        ' the extra @StringaErrore output and the delegation of messages to FunzioniComuni30.
        ErroreFunzione = False
        NumeroErrore = 0

        ' ------------------------------------------------------------------------------------
        ' Imposta la connessione al Server ed apre la connessione stessa
        ' ------------------------------------------------------------------------------------
        Dim SQLConnessione As New SqlClient.SqlConnection(StringaConnessione(Server, DataBase))
        Dim SQLComando As SqlClient.SqlCommand
        Dim ErroreSistema As Boolean
        Try
            SQLConnessione.Open()
        Catch ex As Exception
            ErroreSistema = True
            StringaErrore = ex.Message
        End Try
        If ErroreSistema Then
            ErroreFunzione = True
            Exit Sub
        End If

        ' --------------------------------------------------------------------------------
        ' Verifica la presenza della Stored Procedure sul Database altrimenti prosegue
        ' --------------------------------------------------------------------------------
        StringaSQL = "Select * from Sysobjects"
        StringaSQL += " where id = object_id(N'[dbo].[' + @NomeComando + ']')"
        SQLComando = New SqlClient.SqlCommand(StringaSQL, SQLConnessione)
        SQLComando.Parameters.AddWithValue("@NomeComando", NomeComando)
        Try
            TabellaSQL = SQLComando.ExecuteReader
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try
        If ErroreFunzione Then

        Else
            With TabellaSQL
                If .HasRows Then
                    StringaErrore = ""
                    ErroreFunzione = False
                Else
                    ErroreFunzione = True
                    StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                .Close()
            End With
        End If
        If ErroreFunzione Then
        Else

            ' ----------------------------------------------------------------
            ' Imposta il comando per l'inserimento dell'oggetto tramite SQL
            ' ----------------------------------------------------------------
            Try
                ' The connection opened above is reused, so the procedure runs in the database
                ' that the sysobjects check has just examined.
                SQLComando = New SqlClient.SqlCommand(NomeComando, SQLConnessione)
                SQLComando.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            If ErroreFunzione Then
            Else

                ' ---------------------------------
                ' Valore di ritorno della funzione
                ' ---------------------------------
                NomeParametroSQL = "@Ritorno"
                TipoParametroSQL = SqlDbType.Int
                ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = 0
                ParametroSQL.Direction = ParameterDirection.Output
                ' --- DIRECTION = 2 (Restituisce il valore del parametro alla procedura chiamante)

                ' --------------------------------------------
                ' Valore di ritorno della stringa di errore
                ' --------------------------------------------
                NomeParametroSQL = "@StringaErrore"
                ' The procedure writes its own error text into this output; it is kept as the
                ' message only when the code is -1 or -2.
                TipoParametroSQL = SqlDbType.NVarChar
                ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Size = 4000
                ParametroSQL.Value = ""
                ParametroSQL.Direction = ParameterDirection.Output

                ' ----------------------------------------------------------
                ' Organizzazione di riferimento
                ' ----------------------------------------------------------
                NomeParametroSQL = "@SIDOrganizzazione"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                SQLComando.Parameters.Item(NomeParametroSQL).Value = Organizzazione

                ' ----------------------------------------------------------
                ' Flag 2 da creare o modificare
                ' ----------------------------------------------------------
                NomeParametroSQL = "@SIDFlag2"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                SQLComando.Parameters.Item(NomeParametroSQL).Value = Flag2

                ' ----------------------------------------------------------
                ' Descrizione del Flag 2
                ' ----------------------------------------------------------
                NomeParametroSQL = "@DescrizioneFlag2"
                ' Descrizione is sent as non-Unicode VarChar, while @StringaErrore above is
                ' NVarChar; characters that the VarChar type cannot hold may therefore not survive
                ' the round trip.
                TipoParametroSQL = SqlDbType.VarChar
                ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                SQLComando.Parameters.Item(NomeParametroSQL).Value = Descrizione

                ' ----------------------------------------------------------------
                ' Esecuzione del comando SQL di inserimento della Stored Procedure
                ' ----------------------------------------------------------------
                Try
                    SQLComando.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione = True
                    NumeroErrore = 1001
                    StringaErrore = ex.Message
                End Try
                If ErroreFunzione Then
                Else
                    ' After a successful call the code may be 1 (created) or 2 (modified), and the
                    ' sign test below treats both of them as success.
                    NumeroErrore = CInt(SQLComando.Parameters.Item("@Ritorno").Value)
                    Try
                        ' If reading @StringaErrore fails, StringaErrore becomes empty and the
                        ' code is still handled normally.
                        StringaErrore = CStr(SQLComando.Parameters.Item("@StringaErrore").Value)
                    Catch ex As Exception
                        StringaErrore = ""
                    End Try
                    If NumeroErrore > 0 Then
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                    End If
                    ' The logical Or evaluates both comparisons; the result is the same as OrElse
                    ' here, because both sides are plain integer tests.
                    If NumeroErrore = -1 Or NumeroErrore = -2 Then
                    Else
                        ' For codes other than -1 and -2, which includes the success codes 1 and
                        ' 2, the message comes from StringaDescrizioneErrore30, so this method has
                        ' no message table of its own.
                        StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                    End If

                End If

            End If

        End If

        ' -----------------------------------------------
        ' Chiusura connessione con il database server
        ' -----------------------------------------------
        SQLConnessione.Close()

    End Sub

#End Region

    ''' <summary>
    ''' Eliminazione di un Flag 2 per ente (versione 3.00)
    ''' </summary>
    ''' <param name="Server">Stringa di accesso ResX al key "Server"</param>
    ''' <param name="DataBase">Stringa di accesso ResX al key "Database"</param>
    ''' <param name="Organizzazione">ID Organizzazione (obbligatorio)</param>
    ''' <param name="Flag">ID Flag 2 da eliminare (obbligatorio)</param>
    ''' <remarks>
    ''' Test del programma tramite il codice (LanleRix3.exe)
    ''' </remarks>
    Friend Sub SPFlag2Elimina300(Server As String, DataBase As String, Organizzazione As System.Guid, Flag As System.Guid)

        ' impostazione variabili
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPFlag2Elimina).NomeOggetto
        ' This is the 3.00 deletion of a Flag 2: it follows the same sequence as the other
        ' routines, has no @StringaErrore output, and translates the code in its own Select Case.
        ErroreFunzione = False
        NumeroErrore = 0

        ' ------------------------------------------------------------------------------------
        ' Imposta la connessione al Server ed apre la connessione stessa
        ' ------------------------------------------------------------------------------------
        Dim SQLConnessione As New SqlClient.SqlConnection(StringaConnessione(Server, DataBase))
        Dim SQLComando As SqlClient.SqlCommand
        Dim ErroreSistema As Boolean
        Try
            SQLConnessione.Open()
        Catch ex As Exception
            ErroreSistema = True
            StringaErrore = ex.Message
        End Try
        If ErroreSistema Then
            ErroreFunzione = True
            Exit Sub
        End If

        ' --------------------------------------------------------------------------------
        ' Verifica la presenza della Stored Procedure sul Database altrimenti prosegue
        ' --------------------------------------------------------------------------------
        StringaSQL = "Select * from Sysobjects"
        StringaSQL += " where id = object_id(N'[dbo].[' + @NomeComando + ']')"
        SQLComando = New SqlClient.SqlCommand(StringaSQL, SQLConnessione)
        SQLComando.Parameters.AddWithValue("@NomeComando", NomeComando)
        Try
            TabellaSQL = SQLComando.ExecuteReader
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try
        If ErroreFunzione Then

        Else
            ' The reader is always closed before the stored-procedure command is created on the
            ' same connection, whether or not it returned a row.
            With TabellaSQL
                If .HasRows Then
                    StringaErrore = ""
                    ErroreFunzione = False
                Else
                    ErroreFunzione = True
                    StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                .Close()
            End With
        End If
        If ErroreFunzione Then
        Else

            ' ----------------------------------------------------------------
            ' Imposta il comando per l'inserimento dell'oggetto tramite SQL
            ' ----------------------------------------------------------------
            Try
                ' If an exception is thrown while building the command, its message is kept and
                ' parameter binding is skipped entirely.
                SQLComando = New SqlClient.SqlCommand(NomeComando, SQLConnessione)
                SQLComando.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            If ErroreFunzione Then
            Else

                ' ---------------------------------
                ' Valore di ritorno della funzione
                ' ---------------------------------
                NomeParametroSQL = "@Ritorno"
                ' Only @Ritorno is an output parameter here; the organisation and the flag id are
                ' input values.
                TipoParametroSQL = SqlDbType.Int
                ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = 0
                ParametroSQL.Direction = ParameterDirection.Output
                ' --- DIRECTION = 2 (Restituisce il valore del parametro alla procedura chiamante)

                ' ----------------------------------------------------------
                ' Organizzazione di riferimento
                ' ----------------------------------------------------------
                NomeParametroSQL = "@SIDOrganizzazione"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ' Both ids are required by the procedure; an organisation that does not exist is
                ' reported by the procedure through code -4, not checked here.
                SQLComando.Parameters.Item(NomeParametroSQL).Value = Organizzazione

                ' ----------------------------------------------------------
                ' Flag 2 da eliminare
                ' ----------------------------------------------------------
                NomeParametroSQL = "@SIDFlag2"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                SQLComando.Parameters.Item(NomeParametroSQL).Value = Flag

                ' ----------------------------------------------------------------
                ' Esecuzione del comando SQL di inserimento della Stored Procedure
                ' ----------------------------------------------------------------
                Try
                    ' A deletion that the procedure refuses still returns normally, so it is
                    ' recognised by the value of @Ritorno rather than by an exception.
                    SQLComando.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione = True
                    NumeroErrore = 1001
                    StringaErrore = ex.Message
                End Try
                If ErroreFunzione Then
                Else
                    ' The sign rule gives the outcome: 1 leaves ErroreFunzione False, and any
                    ' value of zero or less sets it True before the message is chosen.
                    NumeroErrore = CInt(SQLComando.Parameters.Item("@Ritorno").Value)
                    If NumeroErrore > 0 Then
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                    End If
                    ' Deletion has only one success code, 1; there is no case for 2 as there is in
                    ' creation, so a return of 2 would leave ErroreFunzione False but take the
                    ' Case Else message.
                    Select Case NumeroErrore
                        Case 1
                            StringaErrore = My.Resources.Resources.Oggetto_eliminato_correttamente
                        Case -1
                            StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando

                        ' The missing-object code is -9 here, while in SPFlag2CreaOModifica300 the
                        ' same message belongs to -7; the codes are specific to each procedure, so
                        ' the tables cannot be merged by number.
                        Case -9
                            StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                        Case -8
                            ' -8 reports that the procedure failed while removing the flag's rows
                            ' from other tables, and -7 reports that the flag is still assigned to
                            ' at least one support call, so it cannot be deleted yet.
                            StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Errori_durante_la_rimozione_dei_componenti_dalle_tabelle_QueryRentador
                        Case -7
                            ' In this table -7 means the flag is still in use, not that the object
                            ' does not exist as it does in the creation table; the codes must be
                            ' read against the procedure being called.
                            StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Questo_oggetto_risulta_essere_attualmente_assegnato_ad_almeno_una_chiamata_di_assistenza
                        Case -6
                            StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Oggetto_di_sistema
                        Case -5
                            StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                        Case -4
                            StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                        Case -3
                            StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                        ' For example a return of -10 would give Errore_non_specificato followed
                        ' by the procedure name and [-10], with ErroreFunzione True.
                        Case Else
                            StringaErrore = My.Resources.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                    End Select
                End If

            End If

        End If

        ' -----------------------------------------------
        ' Chiusura connessione con il database server
        ' -----------------------------------------------
        SQLConnessione.Close()

    End Sub


    ''' <summary>
    ''' Eliminazione di un Flag 2 per ente (versione 3.03)
    ''' </summary>
    ''' <param name="Server">Stringa di accesso ResX al key "Server"</param>
    ''' <param name="DataBase">Stringa di accesso ResX al key "Database"</param>
    ''' <param name="Organizzazione">ID Organizzazione (obbligatorio)</param>
    ''' <param name="Flag">ID Flag 2 da eliminare (obbligatorio)</param>
    ''' <remarks>
    ''' Test del programma tramite il codice (LanleRix3.exe)
    ''' </remarks>
    Friend Sub SPFlag2Elimina303(Server As String, DataBase As String, Organizzazione As System.Guid, Flag As System.Guid)

        ' impostazione variabili
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPFlag2Elimina).NomeOggetto
        ' This is the 3.03 deletion of a Flag 2; it calls the same procedure name code as
        ' SPFlag2Elimina300 and adds the @StringaErrore output.
        ErroreFunzione = False
        NumeroErrore = 0

        ' ------------------------------------------------------------------------------------
        ' Imposta la connessione al Server ed apre la connessione stessa
        ' ------------------------------------------------------------------------------------
        Dim SQLConnessione As New SqlClient.SqlConnection(StringaConnessione(Server, DataBase))
        Dim SQLComando As SqlClient.SqlCommand
        Dim ErroreSistema As Boolean
        Try
            SQLConnessione.Open()
        Catch ex As Exception
            ErroreSistema = True
            StringaErrore = ex.Message
        End Try
        If ErroreSistema Then
            ErroreFunzione = True
            Exit Sub
        End If

        ' --------------------------------------------------------------------------------
        ' Verifica la presenza della Stored Procedure sul Database altrimenti prosegue
        ' --------------------------------------------------------------------------------
        StringaSQL = "Select * from Sysobjects"
        StringaSQL += " where id = object_id(N'[dbo].[' + @NomeComando + ']')"
        SQLComando = New SqlClient.SqlCommand(StringaSQL, SQLConnessione)
        ' The existence check is repeated on every call, so a database that does not have the
        ' procedure gives the Procedura_non_disponibile text instead of an exception at
        ' ExecuteNonQuery.
        SQLComando.Parameters.AddWithValue("@NomeComando", NomeComando)
        Try
            TabellaSQL = SQLComando.ExecuteReader
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try
        If ErroreFunzione Then

        Else
            With TabellaSQL
                If .HasRows Then
                    StringaErrore = ""
                    ErroreFunzione = False
                Else
                    ErroreFunzione = True
                    StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                .Close()
            End With
        End If
        If ErroreFunzione Then
        Else

            ' ----------------------------------------------------------------
            ' Imposta il comando per l'inserimento dell'oggetto tramite SQL
            ' ----------------------------------------------------------------
            Try
                SQLComando = New SqlClient.SqlCommand(NomeComando, SQLConnessione)
                SQLComando.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            If ErroreFunzione Then
            Else

                ' ---------------------------------
                ' Valore di ritorno della funzione
                ' ---------------------------------
                NomeParametroSQL = "@Ritorno"
                TipoParametroSQL = SqlDbType.Int
                ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = 0
                ParametroSQL.Direction = ParameterDirection.Output
                ' --- DIRECTION = 2 (Restituisce il valore del parametro alla procedura chiamante)

                ' --------------------------------------------
                ' Valore di ritorno della stringa di errore
                ' --------------------------------------------
                NomeParametroSQL = "@StringaErrore"
                ' The output Size must be at least as long as the text the procedure writes,
                ' because the returned value is limited to the Size given here.
                TipoParametroSQL = SqlDbType.NVarChar
                ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Size = 4000
                ParametroSQL.Value = ""
                ParametroSQL.Direction = ParameterDirection.Output

                ' ----------------------------------------------------------
                ' Organizzazione di riferimento
                ' ----------------------------------------------------------
                NomeParametroSQL = "@SIDOrganizzazione"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                SQLComando.Parameters.Item(NomeParametroSQL).Value = Organizzazione

                ' ----------------------------------------------------------
                ' Flag 2 da eliminare
                ' ----------------------------------------------------------
                NomeParametroSQL = "@SIDFlag2"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ' The parameter names must match those declared by the stored procedure, because
                ' binding is by name and an unknown name makes ExecuteNonQuery fail with code
                ' 1001.
                SQLComando.Parameters.Item(NomeParametroSQL).Value = Flag

                ' ----------------------------------------------------------------
                ' Esecuzione del comando SQL di inserimento della Stored Procedure
                ' ----------------------------------------------------------------
                Try
                    SQLComando.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione = True
                    NumeroErrore = 1001
                    StringaErrore = ex.Message
                End Try
                If ErroreFunzione Then
                Else
                    ' The @Ritorno value is read only when ExecuteNonQuery has returned normally,
                    ' so NumeroErrore is never both 1001 and a procedure code.
                    NumeroErrore = CInt(SQLComando.Parameters.Item("@Ritorno").Value)
                    Try
                        StringaErrore = CStr(SQLComando.Parameters.Item("@StringaErrore").Value)
                    Catch ex As Exception
                        ' An empty message here is temporary unless the code is -1 or -2, because
                        ' every other code replaces it below.
                        StringaErrore = ""
                    End Try
                    If NumeroErrore > 0 Then
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                    End If
                    ' For example -1 keeps the procedure's own text with ErroreFunzione True, and
                    ' 1 gets the description from StringaDescrizioneErrore30 with ErroreFunzione
                    ' False.
                    If NumeroErrore = -1 Or NumeroErrore = -2 Then
                    Else
                        ' The lookup uses the same procedure name and code as the other 3.03
                        ' routines, so adding a code to the procedure requires a matching entry in
                        ' that function, not a change to this method.
                        StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                    End If

                End If

            End If

        End If

        ' -----------------------------------------------
        ' Chiusura connessione con il database server
        ' -----------------------------------------------
        SQLConnessione.Close()

    End Sub

#End Region


End Class
