' Each method runs one stored procedure against the database named by Server and DataBase, always
' in the same order. It opens a fresh connection and checks through sysobjects that a dbo object
' with the procedure's configured name exists. It then builds a stored-procedure command with an
' output @Ritorno code and the key parameters, runs it, and turns the code into a message. Results
' are not returned but left in class-level state: ErroreFunzione marks failure, NumeroErrore holds
' the code (1001 when execution throws) and StringaErrore holds the text. The 303 methods also
' read an @StringaErrore output and build most messages through StringaDescrizioneErrore30, while
' the 300 methods map codes to resource strings themselves.
Imports System.Data.SqlClient
Imports LanleRix.Framework30.FunzioniComuni30

Partial Public Class SP30

    Friend Sub SPSubSubCostoElimina303(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As System.Guid, ByVal CentroCosto As System.Guid, ByVal CentroSubCosto As System.Guid, ByVal CentroSubSubCosto As System.Guid)
        'Versione [3.03]
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPSubSubCostoElimina).NomeOggetto
        'Impostazione dello stato iniziale
        ErroreFunzione = False
        ' The flag and code are reset first so a failure further down never shows the previous
        ' call's values; StringaErrore is instead assigned on each path below.
        NumeroErrore = 0
        'Connessione al database
        Dim ConnessioneSQL As New SqlConnection(StringaConnessione(Server, DataBase))
        ' A failed Open leaves at once with NumeroErrore still 0, so a connection failure differs
        ' from an execution failure (1001) by that code and by the exception message.
        Try
            ConnessioneSQL.Open()
        Catch e As Exception
            ErroreFunzione = True
            StringaErrore = e.Message
            Exit Sub
        End Try
        'Controllo sulla disponibilita della procedura
        StringaSQL = "Select * from Sysobjects"
        StringaSQL &= " where id = object_id(@NomeOggetto)"
        Dim ComandoSQL As New SqlCommand(StringaSQL, ConnessioneSQL)
        ' object_id resolves the bracketed dbo name, so the query returns a row only when an
        ' object of exactly that name exists in this database; for an absent name object_id yields
        ' NULL and the reader comes back empty.
        ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
        Try
            ' If the lookup throws, TabellaSQL is not assigned here and the raised flag makes
            ' every later block skip, leaving the exception text as the message.
            TabellaSQL = ComandoSQL.ExecuteReader
        Catch e As Exception
            ErroreFunzione = True
            StringaErrore = e.Message
        End Try
        If Not ErroreFunzione Then
            'Controlliamo se la tabella filtrata contiene dei record
            With TabellaSQL
                ' An empty result means the procedure is not present in this database, which is
                ' reported as an error without executing anything.
                If .HasRows Then
                    StringaErrore = ""
                    ErroreFunzione = False
                Else
                    ErroreFunzione = True
                    StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                'Chiudiamo la tabella
                .Close()
            End With
        End If
        ' The lookup reader has been closed before the connection is used again, because by
        ' default a connection allows only one open reader and the execution below would otherwise
        ' fail.
        If Not ErroreFunzione Then
            'Lettura delle informazioni
            Try
                ' The command is replaced rather than reused, which drops the lookup's
                ' @NomeOggetto parameter; the configured name itself becomes the text of a
                ' stored-procedure call.
                ComandoSQL = New SqlCommand(NomeComando, ConnessioneSQL)
                ComandoSQL.CommandType = CommandType.StoredProcedure
            Catch e As Exception
                ErroreFunzione = True
                StringaErrore = e.Message
            End Try
        End If
        ' From here on the block runs only when the procedure exists and the command was built;
        ' the connection opened above is closed after this block ends.
        If Not ErroreFunzione Then
            'Ritorno
            NomeParametroSQL = "@Ritorno"
            TipoParametroSQL = SqlDbType.Int
            ' @Ritorno is an Output parameter, not a ReturnValue, so the procedure has to declare
            ' it as OUTPUT; its value after execution is the result code read below.
            ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
            ParametroSQL.Value = 0
            ParametroSQL.Direction = ParameterDirection.Output
            'Stringa errore
            NomeParametroSQL = "@StringaErrore"
            TipoParametroSQL = SqlDbType.NVarChar
            ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
            ' Variable-length output parameters need an explicit Size for SqlClient to hold the
            ' returned text; 4000 is the largest fixed nvarchar length.
            ParametroSQL.Size = 4000
            ParametroSQL.Value = ""
            ParametroSQL.Direction = ParameterDirection.Output
            'Organizzazione
            NomeParametroSQL = "@SIDOrganizzazione"
            TipoParametroSQL = SqlDbType.UniqueIdentifier
            ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
            ' With CommandType.StoredProcedure SqlClient passes parameters by name, so the order
            ' of these blocks does not matter, only that each name matches the procedure's.
            ComandoSQL.Parameters(NomeParametroSQL).Value = Organizzazione
            'Centro di costo
            NomeParametroSQL = "@SIDCentroCosto"
            TipoParametroSQL = SqlDbType.UniqueIdentifier
            ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
            ComandoSQL.Parameters(NomeParametroSQL).Value = CentroCosto
            'Centro di sotto-costo
            NomeParametroSQL = "@SIDCentroSubCosto"
            TipoParametroSQL = SqlDbType.UniqueIdentifier
            ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
            ComandoSQL.Parameters(NomeParametroSQL).Value = CentroSubCosto
            'Centro di sotto-sotto-costo
            NomeParametroSQL = "@SIDCentroSubSubCosto"
            TipoParametroSQL = SqlDbType.UniqueIdentifier
            ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
            ComandoSQL.Parameters(NomeParametroSQL).Value = CentroSubSubCosto
            'Esegue il comando
            Try
                ' A failed execution is marked with the fixed code 1001 and the exception text;
                ' the result handling below is then skipped, so that text stays as the message.
                ComandoSQL.ExecuteNonQuery()
            Catch e As Exception
                ErroreFunzione = True
                NumeroErrore = 1001
                StringaErrore = e.Message
            End Try
            If Not ErroreFunzione Then
                ' The code the procedure wrote into @Ritorno becomes NumeroErrore; for example 1
                ' leaves ErroreFunzione False, while 0 or any negative value sets it True.
                NumeroErrore = ComandoSQL.Parameters("@Ritorno").Value
                Try
                    ' A NULL output comes back as DBNull, which cannot be converted to String, so
                    ' the Try falls back to an empty message.
                    StringaErrore = ComandoSQL.Parameters("@StringaErrore").Value
                Catch e As Exception
                    StringaErrore = ""
                End Try
                ' Only a positive code counts as success, so 0 is treated as an error even though
                ' no exception occurred.
                If NumeroErrore > 0 Then
                    ErroreFunzione = False
                Else
                    ErroreFunzione = True
                End If
                'Imposta la stringa di errore se c'è stato 
                If NumeroErrore <> -1 And NumeroErrore <> -2 Then
                    ' For -1 and -2 the text the procedure wrote into @StringaErrore is kept;
                    ' every other code, successes included, is replaced by what
                    ' StringaDescrizioneErrore30 gives for this procedure and code, so for -4 the
                    ' server's own text is discarded.
                    StringaErrore = StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                End If
            End If
        End If
        'Chiude la connessione al database
        ConnessioneSQL.Close()
    End Sub

    Friend Sub SPGuastoCreaOModifica300(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As System.Guid, ByVal Guasto As System.Guid, ByVal Descrizione As String)
        'Versione [3.00]
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPGuastoCreaOModifica).NomeOggetto
        'Impostazione dello stato iniziale
        ErroreFunzione = False
        NumeroErrore = 0
        'Connessione al database
        Dim ConnessioneSQL As New SqlConnection(StringaConnessione(Server, DataBase))
        Try
            ConnessioneSQL.Open()
        Catch e As Exception
            ErroreFunzione = True
            StringaErrore = e.Message
            Exit Sub
        End Try
        'Controllo sulla disponibilità della procedura
        StringaSQL = "Select * from Sysobjects"
        StringaSQL &= " where id = object_id(@NomeOggetto)"
        Dim ComandoSQL As New SqlCommand(StringaSQL, ConnessioneSQL)
        ' Same existence check as in the other methods; the name is passed as a parameter, and
        ' only the brackets are added around it here.
        ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
        Try
            TabellaSQL = ComandoSQL.ExecuteReader
        Catch e As Exception
            ErroreFunzione = True
            StringaErrore = e.Message
        End Try
        If Not ErroreFunzione Then
            'Controlliamo se la tabella filtrata contiene dei record
            With TabellaSQL
                If .HasRows Then
                    StringaErrore = ""
                    ErroreFunzione = False
                Else
                    ErroreFunzione = True
                    StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                'Chiudiamo la tabella
                .Close()
            End With
        End If
        If Not ErroreFunzione Then
            'Lettura delle informazioni
            Try
                ComandoSQL = New SqlCommand(NomeComando, ConnessioneSQL)
                ComandoSQL.CommandType = CommandType.StoredProcedure
            Catch e As Exception
                ErroreFunzione = True
                StringaErrore = e.Message
            End Try
        End If
        If Not ErroreFunzione Then
            'Ritorno
            NomeParametroSQL = "@Ritorno"
            TipoParametroSQL = SqlDbType.Int
            ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
            ' The output is given an initial 0 before execution; the value read back afterwards is
            ' whatever the procedure set.
            ParametroSQL.Value = 0
            ParametroSQL.Direction = ParameterDirection.Output
            'Organizzazione
            NomeParametroSQL = "@SIDOrganizzazione"
            TipoParametroSQL = SqlDbType.UniqueIdentifier
            ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
            ComandoSQL.Parameters(NomeParametroSQL).Value = Organizzazione
            'Guasto
            NomeParametroSQL = "@SIDGuasto"
            TipoParametroSQL = SqlDbType.UniqueIdentifier
            ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
            ComandoSQL.Parameters(NomeParametroSQL).Value = Guasto
            'Descrizione guasto
            NomeParametroSQL = "@DescrizioneGuasto"
            ' @DescrizioneGuasto is sent as non-Unicode VarChar with no Size, so SqlClient takes
            ' the length from the string passed in.
            TipoParametroSQL = SqlDbType.VarChar
            ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
            ComandoSQL.Parameters(NomeParametroSQL).Value = Descrizione
            'Esegue il comando
            Try
                ' On an exception the code is 1001 and the Select below is skipped, so the message
                ' is the exception text rather than a mapped resource string.
                ComandoSQL.ExecuteNonQuery()
            Catch e As Exception
                ErroreFunzione = True
                NumeroErrore = 1001
                StringaErrore = e.Message
            End Try
            If Not ErroreFunzione Then
                NumeroErrore = ComandoSQL.Parameters("@Ritorno").Value
                ' Codes 1 and 2 are the only positive values the Select below names: 1 reports
                ' creation and 2 modification, both with ErroreFunzione False.
                If NumeroErrore > 0 Then
                    ErroreFunzione = False
                Else
                    ErroreFunzione = True
                End If
                'Imposta la stringa di errore se c'è stato 
                Select Case NumeroErrore
                    ' Negative codes -1 to -7 each map to a fixed resource message, with -1 and -2
                    ' sharing the generic execution-error text.
                    Case 1
                        StringaErrore = My.Resources.Oggetto_creato_correttamente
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
                        ' Any unlisted code lands here as the unspecified-error text followed by
                        ' the procedure name and code in brackets; for example a return of 3 with
                        ' name X gives "... (X [3])", yet ErroreFunzione stays False because 3 is
                        ' positive.
                        StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                End Select
            End If
        End If
        'Chiude la connessione al database
        ConnessioneSQL.Close()
    End Sub

    Friend Sub SPGuastoCreaOModifica303(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As System.Guid, ByVal Guasto As System.Guid, ByVal Descrizione As String)
        'Versione [3.03]
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPGuastoCreaOModifica).NomeOggetto
        'Impostazione dello stato iniziale
        ErroreFunzione = False
        NumeroErrore = 0
        'Connessione al database
        Dim ConnessioneSQL As New SqlConnection(StringaConnessione(Server, DataBase))
        Try
            ConnessioneSQL.Open()
        Catch e As Exception
            ErroreFunzione = True
            StringaErrore = e.Message
            Exit Sub
        End Try
        'Controllo sulla disponibilita della procedura
        StringaSQL = "Select * from Sysobjects"
        StringaSQL &= " where id = object_id(@NomeOggetto)"
        Dim ComandoSQL As New SqlCommand(StringaSQL, ConnessioneSQL)
        ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
        Try
            ' The reader is held in class-level TabellaSQL and closed again before the procedure
            ' is executed.
            TabellaSQL = ComandoSQL.ExecuteReader
        Catch e As Exception
            ErroreFunzione = True
            StringaErrore = e.Message
        End Try
        If Not ErroreFunzione Then
            'Controlliamo se la tabella filtrata contiene dei record
            With TabellaSQL
                If .HasRows Then
                    StringaErrore = ""
                    ErroreFunzione = False
                Else
                    ErroreFunzione = True
                    StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                'Chiudiamo la tabella
                .Close()
            End With
        End If
        If Not ErroreFunzione Then
            'Lettura delle informazioni
            Try
                ComandoSQL = New SqlCommand(NomeComando, ConnessioneSQL)
                ComandoSQL.CommandType = CommandType.StoredProcedure
            Catch e As Exception
                ErroreFunzione = True
                StringaErrore = e.Message
            End Try
        End If
        If Not ErroreFunzione Then
            'Ritorno
            NomeParametroSQL = "@Ritorno"
            TipoParametroSQL = SqlDbType.Int
            ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
            ParametroSQL.Value = 0
            ParametroSQL.Direction = ParameterDirection.Output
            'Stringa errore
            NomeParametroSQL = "@StringaErrore"
            TipoParametroSQL = SqlDbType.NVarChar
            ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
            ' Without this Size the @StringaErrore output could not be allocated, and execution
            ' would fail with code 1001 instead of returning the procedure's text.
            ParametroSQL.Size = 4000
            ParametroSQL.Value = ""
            ParametroSQL.Direction = ParameterDirection.Output
            'Organizzazione
            NomeParametroSQL = "@SIDOrganizzazione"
            TipoParametroSQL = SqlDbType.UniqueIdentifier
            ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
            ComandoSQL.Parameters(NomeParametroSQL).Value = Organizzazione
            'Guasto
            NomeParametroSQL = "@SIDGuasto"
            TipoParametroSQL = SqlDbType.UniqueIdentifier
            ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
            ComandoSQL.Parameters(NomeParametroSQL).Value = Guasto
            'Descrizione guasto
            NomeParametroSQL = "@DescrizioneGuasto"
            TipoParametroSQL = SqlDbType.VarChar
            ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
            ' The description is passed exactly as given; any length or content limits are applied
            ' by the procedure, not here.
            ComandoSQL.Parameters(NomeParametroSQL).Value = Descrizione
            'Esegue il comando
            Try
                ComandoSQL.ExecuteNonQuery()
            Catch e As Exception
                ErroreFunzione = True
                NumeroErrore = 1001
                StringaErrore = e.Message
            End Try
            If Not ErroreFunzione Then
                NumeroErrore = ComandoSQL.Parameters("@Ritorno").Value
                Try
                    ' This read sits in its own Try so an unconvertible output only blanks the
                    ' message and never changes the code or the success flag.
                    StringaErrore = ComandoSQL.Parameters("@StringaErrore").Value
                Catch e As Exception
                    StringaErrore = ""
                End Try
                If NumeroErrore > 0 Then
                    ErroreFunzione = False
                Else
                    ErroreFunzione = True
                End If
                'Imposta la stringa di errore se c'è stato 
                If NumeroErrore <> -1 And NumeroErrore <> -2 Then
                    ' Example: a return of 2 gives ErroreFunzione False and a message from
                    ' StringaDescrizioneErrore30, while -2 gives ErroreFunzione True and keeps the
                    ' procedure's own @StringaErrore text.
                    StringaErrore = StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                End If
            End If
        End If
        'Chiude la connessione al database
        ConnessioneSQL.Close()
    End Sub

    ''' <summary>
    ''' Version 3.00 delete: sends only the organisation and the Guasto key and translates the
    ''' result code through its own Select Case.
    ''' </summary>
    Friend Sub SPGuastoElimina300(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As System.Guid, ByVal Guasto As System.Guid)
        'Versione [3.00]
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPGuastoElimina).NomeOggetto
        'Impostazione dello stato iniziale
        ErroreFunzione = False
        NumeroErrore = 0
        'Connessione al database
        Dim ConnessioneSQL As New SqlConnection(StringaConnessione(Server, DataBase))
        Try
            ConnessioneSQL.Open()
        Catch e As Exception
            ErroreFunzione = True
            StringaErrore = e.Message
            Exit Sub
        End Try
        'Controllo sulla disponibilità della procedura
        StringaSQL = "Select * from Sysobjects"
        StringaSQL &= " where id = object_id(@NomeOggetto)"
        Dim ComandoSQL As New SqlCommand(StringaSQL, ConnessioneSQL)
        ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
        Try
            TabellaSQL = ComandoSQL.ExecuteReader
        Catch e As Exception
            ErroreFunzione = True
            StringaErrore = e.Message
        End Try
        If Not ErroreFunzione Then
            'Controlliamo se la tabella filtrata contiene dei record
            With TabellaSQL
                ' A row from sysobjects only proves an object of that name exists; its type is not
                ' checked before it is executed as a procedure.
                If .HasRows Then
                    StringaErrore = ""
                    ErroreFunzione = False
                Else
                    ErroreFunzione = True
                    StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                'Chiudiamo la tabella
                .Close()
            End With
        End If
        If Not ErroreFunzione Then
            'Lettura delle informazioni
            Try
                ComandoSQL = New SqlCommand(NomeComando, ConnessioneSQL)
                ComandoSQL.CommandType = CommandType.StoredProcedure
            Catch e As Exception
                ErroreFunzione = True
                StringaErrore = e.Message
            End Try
        End If
        If Not ErroreFunzione Then
            'Ritorno
            NomeParametroSQL = "@Ritorno"
            TipoParametroSQL = SqlDbType.Int
            ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
            ParametroSQL.Value = 0
            ParametroSQL.Direction = ParameterDirection.Output
            'Organizzazione
            NomeParametroSQL = "@SIDOrganizzazione"
            TipoParametroSQL = SqlDbType.UniqueIdentifier
            ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
            ComandoSQL.Parameters(NomeParametroSQL).Value = Organizzazione
            'Guasto
            NomeParametroSQL = "@SIDGuasto"
            TipoParametroSQL = SqlDbType.UniqueIdentifier
            ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
            ' The Guasto key identifies the record to remove within the given organisation; both
            ' keys are passed as UniqueIdentifier.
            ComandoSQL.Parameters(NomeParametroSQL).Value = Guasto
            'Esegue il comando
            Try
                ComandoSQL.ExecuteNonQuery()
            Catch e As Exception
                ErroreFunzione = True
                NumeroErrore = 1001
                StringaErrore = e.Message
            End Try
            If Not ErroreFunzione Then
                ' Here 1 is the only positive code the Select below names, and it reports
                ' successful deletion.
                NumeroErrore = ComandoSQL.Parameters("@Ritorno").Value
                If NumeroErrore > 0 Then
                    ErroreFunzione = False
                Else
                    ErroreFunzione = True
                End If
                'Imposta la stringa di errore se c'è stato 
                Select Case NumeroErrore
                    ' The delete codes differ from create-or-modify: -7 means the object is still
                    ' assigned to at least one assistance call and -8 means it does not exist,
                    ' while -2 has no case and falls to Case Else.
                    Case 1
                        StringaErrore = My.Resources.Oggetto_eliminato_correttamente
                    Case -1
                        StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                    Case -8
                        StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                    Case -7
                        StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Questo_oggetto_risulta_essere_attualmente_assegnato_ad_almeno_una_chiamata_di_assistenza
                    Case -6
                        StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Oggetto_di_sistema
                    Case -5
                        StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                    Case -4
                        StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                    Case -3
                        StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                    Case Else
                        ' For example a return of 0 gives ErroreFunzione True and the
                        ' unspecified-error text with the procedure name and "[0]" appended.
                        StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                End Select
            End If
        End If
        'Chiude la connessione al database
        ConnessioneSQL.Close()
    End Sub

    Friend Sub SPGuastoElimina303(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As System.Guid, ByVal Guasto As System.Guid)
        'Versione [3.03]
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPGuastoElimina).NomeOggetto
        'Impostazione dello stato iniziale
        ErroreFunzione = False
        NumeroErrore = 0
        'Connessione al database
        Dim ConnessioneSQL As New SqlConnection(StringaConnessione(Server, DataBase))
        Try
            ' Only the opening of the connection exits early; later failures raise the flag and
            ' let the method run on to close the connection.
            ConnessioneSQL.Open()
        Catch e As Exception
            ErroreFunzione = True
            StringaErrore = e.Message
            Exit Sub
        End Try
        'Controllo sulla disponibilita della procedura
        StringaSQL = "Select * from Sysobjects"
        StringaSQL &= " where id = object_id(@NomeOggetto)"
        Dim ComandoSQL As New SqlCommand(StringaSQL, ConnessioneSQL)
        ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
        Try
            TabellaSQL = ComandoSQL.ExecuteReader
        Catch e As Exception
            ErroreFunzione = True
            StringaErrore = e.Message
        End Try
        If Not ErroreFunzione Then
            'Controlliamo se la tabella filtrata contiene dei record
            With TabellaSQL
                If .HasRows Then
                    StringaErrore = ""
                    ErroreFunzione = False
                Else
                    ErroreFunzione = True
                    StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                'Chiudiamo la tabella
                .Close()
            End With
        End If
        If Not ErroreFunzione Then
            'Lettura delle informazioni
            Try
                ComandoSQL = New SqlCommand(NomeComando, ConnessioneSQL)
                ComandoSQL.CommandType = CommandType.StoredProcedure
            Catch e As Exception
                ErroreFunzione = True
                StringaErrore = e.Message
            End Try
        End If
        If Not ErroreFunzione Then
            'Ritorno
            NomeParametroSQL = "@Ritorno"
            TipoParametroSQL = SqlDbType.Int
            ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
            ParametroSQL.Value = 0
            ParametroSQL.Direction = ParameterDirection.Output
            'Stringa errore
            NomeParametroSQL = "@StringaErrore"
            TipoParametroSQL = SqlDbType.NVarChar
            ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
            ParametroSQL.Size = 4000
            ParametroSQL.Value = ""
            ParametroSQL.Direction = ParameterDirection.Output
            'Organizzazione
            NomeParametroSQL = "@SIDOrganizzazione"
            TipoParametroSQL = SqlDbType.UniqueIdentifier
            ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
            ComandoSQL.Parameters(NomeParametroSQL).Value = Organizzazione
            'Guasto
            NomeParametroSQL = "@SIDGuasto"
            TipoParametroSQL = SqlDbType.UniqueIdentifier
            ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
            ' No description is sent for a delete, so the procedure receives only the two keys
            ' besides the two outputs.
            ComandoSQL.Parameters(NomeParametroSQL).Value = Guasto
            'Esegue il comando
            Try
                ComandoSQL.ExecuteNonQuery()
            Catch e As Exception
                ErroreFunzione = True
                NumeroErrore = 1001
                ' The exception message replaces any earlier text, and with the flag raised the
                ' outputs are never read.
                StringaErrore = e.Message
            End Try
            If Not ErroreFunzione Then
                NumeroErrore = ComandoSQL.Parameters("@Ritorno").Value
                Try
                    StringaErrore = ComandoSQL.Parameters("@StringaErrore").Value
                Catch e As Exception
                    StringaErrore = ""
                End Try
                ' A missing or zero code is an error; only a positive @Ritorno clears
                ' ErroreFunzione.
                If NumeroErrore > 0 Then
                    ErroreFunzione = False
                Else
                    ErroreFunzione = True
                End If
                'Imposta la stringa di errore se c'è stato 
                If NumeroErrore <> -1 And NumeroErrore <> -2 Then
                    ' Codes -1 and -2 keep the procedure's own text; for example -7 here is
                    ' described by StringaDescrizioneErrore30 for this procedure, not by the fixed
                    ' resource the 3.00 delete uses.
                    StringaErrore = StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                End If
            End If
        End If
        'Chiude la connessione al database
        ConnessioneSQL.Close()
    End Sub

End Class
