Imports System.Data.SqlClient

Partial Public Class SP30

    ' indica se è avvenuto un errore di programma
    ' numero dell'errore restituito da SQL Server
    ' descrizione dell'errore restituito da SQL Server
    ' oggetto per l'immagazzinamento dei parametri da passare alla
    ' Stored Procedure
    ' tipo del parametro da definire
    ' nome del parametro SQL
    ' tabella dati restituita in seguito ad una query
    ' nome del comando da utilizzare
    ' stringa SQL da utilizzare

    ''' <summary>
    ''' Registers a connector by running the procedure that Schema names for SPConnettoreAggiungi. A
    ''' positive NumeroErrore means success, 1001 means the command threw, and other values come
    ''' from the procedure.
    ''' </summary>
    Friend Sub SPConnettoreAggiungi300(Server As String, DataBase As String,
        ByVal NomeServerConnettore As String, ByVal NomeServizioNT As String, ByVal PortaTCP As Integer)

        ' nome della stored procedure
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPConnettoreAggiungi).NomeOggetto

        ' Reset here because the fields still hold the previous call's outcome. StringaErrore is
        ' replaced only further on.
        ErroreFunzione = False
        NumeroErrore = 0

        Dim ConnessioneSQL As New SqlClient.SqlConnection(StringaConnessione(Server, DataBase))

        ' apriamo la connessione
        Dim ErroreSQL As Boolean
        Try
            ConnessioneSQL.Open()
        Catch EX As Exception
            ErroreSQL = True
            StringaErrore = EX.Message
        End Try
        ' The connection never opened, so there is nothing to close. The method leaves with
        ' ErroreFunzione True, NumeroErrore still 0 and the exception text in StringaErrore.
        If ErroreSQL Then
            ErroreFunzione = True
            Exit Sub
        End If

        ' prima di tutto controlliamo che l'oggetto esista
        StringaSQL = "Select * from Sysobjects"
        ' object_id yields NULL when no object of that name exists under dbo, so no row matches
        ' and HasRows is False. The name comes from Schema, not from the caller.
        StringaSQL &= " where id = object_id(N'[dbo].[" & NomeComando & "]')"

        ' creiamo il comando che ci servirà per tutte le altre operazioni
        Dim Comando As New SqlClient.SqlCommand(StringaSQL, ConnessioneSQL)

        ' apriamo il recordset corrispondente
        Try
            TabellaSQL = Comando.ExecuteReader()
        Catch EX As Exception
            ErroreFunzione = True
            StringaErrore = EX.Message
        End Try

        If ErroreFunzione = False Then
            ' verifichiamo che la stored procedure esista
            With TabellaSQL
                If .HasRows = True Then
                    StringaErrore = ""
                    ErroreFunzione = False
                Else
                    ErroreFunzione = True
                    ' A missing procedure raises no exception. NumeroErrore stays 0 and only the
                    ' message says why nothing ran.
                    StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' The reader must be closed before the next command runs on this connection,
                ' because an open reader blocks further commands on it.
                .Close()
            End With
        End If

        ' se la stored procedure non esiste allora non facciamo nulla
        ' mentre se esiste andiamo avanti
        If ErroreFunzione = False Then

            ' prepariamo il comando per eseguire la stored procedure desiderata
            Try
                ' From here the command text is the procedure name itself, so CommandType must be
                ' StoredProcedure for the parameters to bind by name.
                Comando = New SqlClient.SqlCommand(NomeComando, ConnessioneSQL)
                Comando.CommandType = CommandType.StoredProcedure
            Catch EX As Exception
                ErroreFunzione = True
                StringaErrore = EX.Message
            End Try

            If ErroreFunzione = False Then

                ' definiamo i parametri del comando

                ' codice di ritorno
                NomeParametroSQL = "@Ritorno"
                TipoParametroSQL = SqlDbType.Int
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ' The procedure must assign @Ritorno. An OUTPUT parameter it leaves untouched
                ' comes back with the value sent in, and this 0 then counts as failure below,
                ' because only a positive code means success.
                ParametroSQL.Value = 0
                ParametroSQL.Direction = ParameterDirection.Output
                ' parametro descrizione errore
                NomeParametroSQL = "@StringaErrore"
                TipoParametroSQL = SqlDbType.NVarChar
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ' A variable-length output parameter needs an explicit Size, or SqlClient rejects
                ' the command. 4000 is the largest non-MAX length for NVarChar.
                ParametroSQL.Size = 4000
                ParametroSQL.Value = ""
                ParametroSQL.Direction = ParameterDirection.Output

                ' parametro nome server connettore
                NomeParametroSQL = "@NomeServerConnettore"
                TipoParametroSQL = SqlDbType.VarChar
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ' No Size is set, so SqlClient takes it from the length of the value. A Nothing
                ' argument leaves the parameter without a value, and SQL Server then reports it as
                ' not supplied, which ends up as 1001.
                Comando.Parameters(NomeParametroSQL).Value = NomeServerConnettore

                ' parametro nome servizio NT
                NomeParametroSQL = "@NomeServizioNT"
                TipoParametroSQL = SqlDbType.VarChar
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Comando.Parameters(NomeParametroSQL).Value = NomeServizioNT

                ' parametro porta TCP
                NomeParametroSQL = "@PortaTCP"
                TipoParametroSQL = SqlDbType.Int
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ' The port is passed unchecked. The procedure answers -4 when it rejects the value
                ' and -3 when another connector on this server already uses it.
                Comando.Parameters(NomeParametroSQL).Value = PortaTCP

                Try
                    ' eseguiamo la stored procedure
                    Comando.ExecuteNonQuery()
                Catch EX As Exception
                    ErroreFunzione = True
                    ' 1001 marks an exception raised while running the command, before any return
                    ' code was read. It stays apart from the codes the procedure itself returns.
                    NumeroErrore = 1001
                    StringaErrore = EX.Message
                End Try

                ' Skipped after an exception, so NumeroErrore keeps 1001 instead of being
                ' overwritten by the output value.
                If ErroreFunzione = False Then

                    ' ha restituito dei valori? se si quali?
                    NumeroErrore = Comando.Parameters("@Ritorno").Value
                    Try
                        ' The procedure may leave this NULL. It then comes back as DBNull, which
                        ' cannot be assigned to a String, so the exception is caught and the text
                        ' becomes empty.
                        StringaErrore = Comando.Parameters("@StringaErrore").Value
                    Catch EX As Exception
                        StringaErrore = ""
                    End Try

                    ' eventuali errori
                    If NumeroErrore > 0 Then

                        ' Only a positive code is success. Zero and every negative code set
                        ' ErroreFunzione, even when the message below describes a known case.
                        ErroreFunzione = False

                    Else

                        ErroreFunzione = True

                    End If

                    Select Case NumeroErrore

                        ' -1 keeps the text the procedure put in @StringaErrore. Every other code
                        ' handled here replaces it with a resource message.
                        Case -1

                        Case 1
                            ' oggetto creato

                            StringaErrore = My.Resources.Oggetto_creato_correttamente


                        Case -2
                            ' connettore già registrato
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Un_connettore_di_questo_tipo_è_già_registrato_nel_database


                        Case -3
                            ' porta console già in uso
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Un_connettore_che_usa_la_stessa_porta_console_è_già_registrato_su_questo_server


                        Case -4
                            ' porta errata
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_valore_della_porta_è_errato

                        Case Else

                            ' Codes with no case of their own get a generic text naming the
                            ' procedure and the code. For example, code -7 gives the resource text
                            ' followed by " (" & NomeComando & " [-7])". This includes positive
                            ' codes other than 1, which still leave ErroreFunzione False.
                            StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"


                    End Select

                End If

            End If

        End If

        ' chiudiamo la connessione
        ConnessioneSQL.Close()

    End Sub

    ''' <summary>
    ''' Same procedure and parameters as SPConnettoreAggiungi300. The two differ only in how the
    ''' return code becomes a message.
    ''' </summary>
    Friend Sub SPConnettoreAggiungi303(Server As String, DataBase As String,
        ByVal NomeServerConnettore As String, ByVal NomeServizioNT As String, ByVal PortaTCP As Integer)

        ' nome della stored procedure
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPConnettoreAggiungi).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0

        Dim ConnessioneSQL As New SqlClient.SqlConnection(StringaConnessione(Server, DataBase))

        ' apriamo la connessione
        Dim ErroreSQL As Boolean
        Try
            ConnessioneSQL.Open()
        Catch EX As Exception
            ErroreSQL = True
            StringaErrore = EX.Message
        End Try
        If ErroreSQL Then
            ErroreFunzione = True
            Exit Sub
        End If

        ' prima di tutto controlliamo che l'oggetto esista
        StringaSQL = "Select * from Sysobjects"
        StringaSQL &= " where id = object_id(N'[dbo].[" & NomeComando & "]')"

        ' creiamo il comando che ci servirà per tutte le altre operazioni
        Dim Comando As New SqlClient.SqlCommand(StringaSQL, ConnessioneSQL)

        ' apriamo il recordset corrispondente
        Try
            TabellaSQL = Comando.ExecuteReader()
        Catch EX As Exception
            ErroreFunzione = True
            StringaErrore = EX.Message
        End Try

        If ErroreFunzione = False Then
            ' verifichiamo che la stored procedure esista
            With TabellaSQL
                If .HasRows = True Then
                    StringaErrore = ""
                    ErroreFunzione = False
                Else
                    ErroreFunzione = True
                    StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                .Close()
            End With
        End If

        ' se la stored procedure non esiste allora non facciamo nulla
        ' mentre se esiste andiamo avanti
        If ErroreFunzione = False Then

            ' prepariamo il comando per eseguire la stored procedure desiderata
            Try
                Comando = New SqlClient.SqlCommand(NomeComando, ConnessioneSQL)
                Comando.CommandType = CommandType.StoredProcedure
            Catch EX As Exception
                ErroreFunzione = True
                StringaErrore = EX.Message
            End Try

            If ErroreFunzione = False Then

                ' definiamo i parametri del comando

                ' codice di ritorno
                NomeParametroSQL = "@Ritorno"
                TipoParametroSQL = SqlDbType.Int
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = 0
                ParametroSQL.Direction = ParameterDirection.Output
                ' parametro descrizione errore
                NomeParametroSQL = "@StringaErrore"
                TipoParametroSQL = SqlDbType.NVarChar
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Size = 4000
                ParametroSQL.Value = ""
                ParametroSQL.Direction = ParameterDirection.Output

                ' parametro nome server connettore
                NomeParametroSQL = "@NomeServerConnettore"
                TipoParametroSQL = SqlDbType.VarChar
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Comando.Parameters(NomeParametroSQL).Value = NomeServerConnettore

                ' parametro nome servizio NT
                NomeParametroSQL = "@NomeServizioNT"
                TipoParametroSQL = SqlDbType.VarChar
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Comando.Parameters(NomeParametroSQL).Value = NomeServizioNT

                ' parametro porta TCP
                NomeParametroSQL = "@PortaTCP"
                TipoParametroSQL = SqlDbType.Int
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Comando.Parameters(NomeParametroSQL).Value = PortaTCP

                Try
                    ' eseguiamo la stored procedure
                    Comando.ExecuteNonQuery()
                Catch EX As Exception
                    ErroreFunzione = True
                    NumeroErrore = 1001
                    StringaErrore = EX.Message
                End Try

                If ErroreFunzione = False Then

                    ' ha restituito dei valori? se si quali?
                    NumeroErrore = Comando.Parameters("@Ritorno").Value
                    Try
                        StringaErrore = Comando.Parameters("@StringaErrore").Value
                    Catch EX As Exception
                        StringaErrore = ""
                    End Try

                    ' eventuali errori
                    If NumeroErrore > 0 Then

                        ErroreFunzione = False

                    Else

                        ErroreFunzione = True

                    End If

                    Select Case NumeroErrore

                        ' -1 and -2 keep the text returned by the procedure. Every other code,
                        ' success 1 included, gets its text from
                        ' FunzioniComuni30.StringaDescrizioneErrore30, built from the procedure
                        ' name and the code.
                        Case -1

                            Exit Select

                        Case -2

                            Exit Select

                        Case Else

                            StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, NumeroErrore)


                    End Select

                End If

            End If

        End If

        ' chiudiamo la connessione
        ConnessioneSQL.Close()

    End Sub

    ''' <summary>
    ''' Removes the connector identified by its server name and NT service name. The procedure
    ''' answers -2 when there is no such connector.
    ''' </summary>
    Friend Sub SPConnettoreElimina300(Server As String, DataBase As String, ByVal NomeServerConnettore As String, ByVal NomeServizioNT As String)

        ' nome della stored procedure
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPConnettoreElimina).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0

        Dim ConnessioneSQL As New SqlClient.SqlConnection(StringaConnessione(Server, DataBase))

        ' apriamo la connessione
        Dim ErroreSQL As Boolean
        Try
            ConnessioneSQL.Open()
        Catch EX As Exception
            ErroreSQL = True
            StringaErrore = EX.Message
        End Try
        If ErroreSQL Then
            ErroreFunzione = True
            Exit Sub
        End If

        ' prima di tutto controlliamo che l'oggetto esista
        StringaSQL = "Select * from Sysobjects"
        StringaSQL &= " where id = object_id(N'[dbo].[" & NomeComando & "]')"

        ' creiamo il comando che ci servirà per tutte le altre operazioni
        Dim Comando As New SqlClient.SqlCommand(StringaSQL, ConnessioneSQL)

        ' apriamo il recordset corrispondente
        Try
            TabellaSQL = Comando.ExecuteReader()
        Catch EX As Exception
            ErroreFunzione = True
            StringaErrore = EX.Message
        End Try

        If ErroreFunzione = False Then
            ' verifichiamo che la stored procedure esista
            With TabellaSQL
                If .HasRows = True Then
                    StringaErrore = ""
                    ErroreFunzione = False
                Else
                    ErroreFunzione = True
                    StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                .Close()
            End With
        End If

        ' se la stored procedure non esiste allora non facciamo nulla
        ' mentre se esiste andiamo avanti
        If ErroreFunzione = False Then

            ' prepariamo il comando per eseguire la stored procedure desiderata
            Try
                Comando = New SqlClient.SqlCommand(NomeComando, ConnessioneSQL)
                Comando.CommandType = CommandType.StoredProcedure
            Catch EX As Exception
                ErroreFunzione = True
                StringaErrore = EX.Message
            End Try

            If ErroreFunzione = False Then

                ' definiamo i parametri del comando

                ' codice di ritorno
                NomeParametroSQL = "@Ritorno"
                TipoParametroSQL = SqlDbType.Int
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = 0
                ParametroSQL.Direction = ParameterDirection.Output
                ' parametro descrizione errore
                NomeParametroSQL = "@StringaErrore"
                TipoParametroSQL = SqlDbType.NVarChar
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Size = 4000
                ParametroSQL.Value = ""
                ParametroSQL.Direction = ParameterDirection.Output

                ' parametro nome server connettore
                NomeParametroSQL = "@NomeServerConnettore"
                TipoParametroSQL = SqlDbType.VarChar
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Comando.Parameters(NomeParametroSQL).Value = NomeServerConnettore

                ' parametro nome servizio NT
                NomeParametroSQL = "@NomeServizioNT"
                TipoParametroSQL = SqlDbType.VarChar
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Comando.Parameters(NomeParametroSQL).Value = NomeServizioNT

                Try
                    ' eseguiamo la stored procedure
                    Comando.ExecuteNonQuery()
                Catch EX As Exception
                    ErroreFunzione = True
                    NumeroErrore = 1001
                    StringaErrore = EX.Message
                End Try

                If ErroreFunzione = False Then

                    ' ha restituito dei valori? se si quali?
                    NumeroErrore = Comando.Parameters("@Ritorno").Value
                    Try
                        StringaErrore = Comando.Parameters("@StringaErrore").Value
                    Catch EX As Exception
                        StringaErrore = ""
                    End Try

                    ' eventuali errori
                    If NumeroErrore > 0 Then

                        ErroreFunzione = False

                    Else

                        ErroreFunzione = True

                    End If

                    Select Case NumeroErrore

                        Case -1

                        Case 1
                            ' oggetto eliminato

                            StringaErrore = My.Resources.Oggetto_eliminato_correttamente


                        ' -2 is still an error here, so ErroreFunzione stays True even though the
                        ' message only says the object does not exist.
                        Case -2
                            ' l'oggetto non esiste
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste

                        Case Else

                            ' Same generic text as in the other methods. For example, code 3 gives
                            ' the resource text followed by " (" & NomeComando & " [3])".
                            StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"


                    End Select

                End If

            End If

        End If

        ' chiudiamo la connessione
        ConnessioneSQL.Close()

    End Sub

    ''' <summary>
    ''' Same procedure and parameters as SPConnettoreElimina300. Only the mapping from code to
    ''' message differs.
    ''' </summary>
    Friend Sub SPConnettoreElimina303(Server As String, DataBase As String, ByVal NomeServerConnettore As String, ByVal NomeServizioNT As String)

        ' nome della stored procedure
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPConnettoreElimina).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0

        Dim ConnessioneSQL As New SqlClient.SqlConnection(StringaConnessione(Server, DataBase))

        ' apriamo la connessione
        Dim ErroreSQL As Boolean
        Try
            ConnessioneSQL.Open()
        Catch EX As Exception
            ErroreSQL = True
            StringaErrore = EX.Message
        End Try
        If ErroreSQL Then
            ErroreFunzione = True
            Exit Sub
        End If

        ' prima di tutto controlliamo che l'oggetto esista
        StringaSQL = "Select * from Sysobjects"
        StringaSQL &= " where id = object_id(N'[dbo].[" & NomeComando & "]')"

        ' creiamo il comando che ci servirà per tutte le altre operazioni
        Dim Comando As New SqlClient.SqlCommand(StringaSQL, ConnessioneSQL)

        ' apriamo il recordset corrispondente
        Try
            TabellaSQL = Comando.ExecuteReader()
        Catch EX As Exception
            ErroreFunzione = True
            StringaErrore = EX.Message
        End Try

        If ErroreFunzione = False Then
            ' verifichiamo che la stored procedure esista
            With TabellaSQL
                If .HasRows = True Then
                    StringaErrore = ""
                    ErroreFunzione = False
                Else
                    ErroreFunzione = True
                    StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                .Close()
            End With
        End If

        ' se la stored procedure non esiste allora non facciamo nulla
        ' mentre se esiste andiamo avanti
        If ErroreFunzione = False Then

            ' prepariamo il comando per eseguire la stored procedure desiderata
            Try
                Comando = New SqlClient.SqlCommand(NomeComando, ConnessioneSQL)
                Comando.CommandType = CommandType.StoredProcedure
            Catch EX As Exception
                ErroreFunzione = True
                StringaErrore = EX.Message
            End Try

            If ErroreFunzione = False Then

                ' definiamo i parametri del comando

                ' codice di ritorno
                NomeParametroSQL = "@Ritorno"
                TipoParametroSQL = SqlDbType.Int
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = 0
                ParametroSQL.Direction = ParameterDirection.Output
                ' parametro descrizione errore
                NomeParametroSQL = "@StringaErrore"
                TipoParametroSQL = SqlDbType.NVarChar
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Size = 4000
                ParametroSQL.Value = ""
                ParametroSQL.Direction = ParameterDirection.Output

                ' parametro nome server connettore
                NomeParametroSQL = "@NomeServerConnettore"
                TipoParametroSQL = SqlDbType.VarChar
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Comando.Parameters(NomeParametroSQL).Value = NomeServerConnettore

                ' parametro nome servizio NT
                NomeParametroSQL = "@NomeServizioNT"
                TipoParametroSQL = SqlDbType.VarChar
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Comando.Parameters(NomeParametroSQL).Value = NomeServizioNT

                Try
                    ' eseguiamo la stored procedure
                    Comando.ExecuteNonQuery()
                Catch EX As Exception
                    ErroreFunzione = True
                    NumeroErrore = 1001
                    StringaErrore = EX.Message
                End Try

                If ErroreFunzione = False Then

                    ' ha restituito dei valori? se si quali?
                    NumeroErrore = Comando.Parameters("@Ritorno").Value
                    Try
                        StringaErrore = Comando.Parameters("@StringaErrore").Value
                    Catch EX As Exception
                        StringaErrore = ""
                    End Try

                    ' eventuali errori
                    If NumeroErrore > 0 Then

                        ErroreFunzione = False

                    Else

                        ErroreFunzione = True

                    End If

                    Select Case NumeroErrore

                        ' -1 and -2 keep the procedure's own text. All other codes take their text
                        ' from FunzioniComuni30.StringaDescrizioneErrore30.
                        Case -1

                            Exit Select

                        Case -2

                            Exit Select

                        Case Else

                            StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, NumeroErrore)


                    End Select

                End If

            End If

        End If

        ' chiudiamo la connessione
        ConnessioneSQL.Close()

    End Sub

    ''' <summary>
    ''' Purges log entries of one connector and passes GiorniDaTenere to the procedure as is. Any
    ''' check of the day count is left to the procedure, which answers with the codes handled below.
    ''' </summary>
    Friend Sub SPConnettoreEliminaLog300(ByVal Server As String, ByVal DataBase As String, ByVal ServerConnettore As String, ByVal ServizioNT As String, GiorniDaTenere As Integer)


        ' nome della stored procedure
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPConnettoreEliminaLog).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0

        Dim ConnessioneSQL As New SqlConnection(StringaConnessione(Server, DataBase))

        ' apriamo la connessione
        Dim ErroreSQL As Boolean
        Try
            ConnessioneSQL.Open()
        Catch EX As Exception
            ErroreSQL = True
            StringaErrore = EX.Message
        End Try
        If ErroreSQL Then
            ErroreFunzione = True
            Exit Sub
        End If

        ' prima di tutto controlliamo che l'oggetto esista
        StringaSQL = "Select * from Sysobjects"
        StringaSQL &= " where id = object_id(N'[dbo].[" & NomeComando & "]')"

        ' creiamo il comando che ci servirà per tutte le altre operazioni
        Dim Comando As New SqlCommand(StringaSQL, ConnessioneSQL)

        ' apriamo il recordset corrispondente
        Try
            TabellaSQL = Comando.ExecuteReader()
        Catch EX As Exception
            ErroreFunzione = True
            StringaErrore = EX.Message
        End Try

        If ErroreFunzione = False Then
            ' verifichiamo che la stored procedure esista
            With TabellaSQL
                If .HasRows = True Then
                    StringaErrore = ""
                    ErroreFunzione = False
                Else
                    ErroreFunzione = True
                    StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                .Close()
            End With
        End If

        ' se la stored procedure non esiste allora non facciamo nulla
        ' mentre se esiste andiamo avanti
        If ErroreFunzione = False Then

            ' prepariamo il comando per eseguire la stored procedure desiderata
            Try
                Comando = New SqlCommand(NomeComando, ConnessioneSQL)
                Comando.CommandType = CommandType.StoredProcedure
            Catch EX As Exception
                ErroreFunzione = True
                StringaErrore = EX.Message
            End Try

            If ErroreFunzione = False Then

                ' definiamo i parametri del comando

                ' codice di ritorno
                NomeParametroSQL = "@Ritorno"
                TipoParametroSQL = SqlDbType.Int
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = 0
                ParametroSQL.Direction = ParameterDirection.Output
                ' parametro descrizione errore
                NomeParametroSQL = "@StringaErrore"
                TipoParametroSQL = SqlDbType.NVarChar
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Size = 4000
                ParametroSQL.Value = ""
                ParametroSQL.Direction = ParameterDirection.Output

                ' parametro server connettore
                NomeParametroSQL = "@NomeServerConnettore"
                ' Char here, where the other methods use VarChar for the same parameter name. With
                ' no Size set, the size is taken from the length of the value sent.
                TipoParametroSQL = SqlDbType.Char
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Comando.Parameters(NomeParametroSQL).Value = ServerConnettore

                ' parametro nome servizio NT
                NomeParametroSQL = "@NomeServizioNT"
                TipoParametroSQL = SqlDbType.Char
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Comando.Parameters(NomeParametroSQL).Value = ServizioNT

                ' parametro giorni da tenere
                NomeParametroSQL = "@GiorniDaTenere"
                TipoParametroSQL = SqlDbType.Int
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ' No range check on the client. Zero or a negative day count reaches the procedure
                ' unchanged.
                Comando.Parameters(NomeParametroSQL).Value = GiorniDaTenere

                Try
                    ' eseguiamo la stored procedure
                    Comando.ExecuteNonQuery()
                Catch EX As Exception
                    ErroreFunzione = True
                    NumeroErrore = 1001
                    StringaErrore = EX.Message
                End Try

                If ErroreFunzione = False Then

                    ' ha restituito dei valori? se si quali?
                    NumeroErrore = Comando.Parameters("@Ritorno").Value
                    Try
                        StringaErrore = Comando.Parameters("@StringaErrore").Value
                    Catch EX As Exception
                        StringaErrore = ""
                    End Try

                    ' eventuali errori
                    If NumeroErrore > 0 Then
                        ' Same rule as elsewhere: only a positive code is success, so -3 to -6 all
                        ' leave ErroreFunzione True.
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                    End If

                    Select Case NumeroErrore

                        ' -1 keeps whatever text the procedure returned in @StringaErrore.
                        Case -1
                            Exit Select

                        Case 1
                            ' log eliminato
                            StringaErrore = My.Resources.Log_eliminato_correttamente


                        ' -6 and -5 report that the procedure could not inspect the rows left in
                        ' the log. They still count as failure.
                        Case -6
                            ' numero delle righe rimaste non determinabile
                            StringaErrore = My.Resources.Impossibile_determinare_il_numero_delle_righe_rimaste_nel_log

                        Case -5
                            ' prima riga rimasta non determinabile
                            StringaErrore = My.Resources.Impossibile_determinare_il_valore_della_prima_riga_rimasta_nel_log

                        Case -4
                            ' connettore non trovato
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_connettore_non_è_stato_trovato

                        Case -3
                            ' operazione fuori licenza
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software


                        Case Else
                            ' Unlisted codes get the generic text. For example, code -8 gives the
                            ' resource text followed by " (" & NomeComando & " [-8])".
                            StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"

                    End Select

                End If

            End If

        End If

        ' chiudiamo la connessione
        ConnessioneSQL.Close()

    End Sub

End Class
