' Creates, modifies or deletes one Room record through SQL Server stored procedures, using a new
' connection for each call. Every operation has two subs: the 300 subs turn the procedure's
' @Ritorno code into a resource message themselves, and the 303 subs also read an @StringaErrore
' output and pass other codes to StringaDescrizioneErrore30. Each sub runs the same steps in
' order: open the connection, confirm in sysobjects that the procedure named by
' Schema.OggettoDataBase exists, build a StoredProcedure command, bind the Guid chain from
' Organizzazione down to Room, execute, then interpret the result. No sub returns a value.
' Outcomes are left in the class-level fields ErroreFunzione, NumeroErrore and StringaErrore,
' which each call resets at its start, so they describe only the most recent call.
Imports System.Data.SqlClient

Partial Public Class SP30

    Friend Sub SPRoomCreaOModifica300(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As System.Guid, ByVal Area As System.Guid, ByVal Sito As System.Guid, ByVal Building As System.Guid, ByVal Piano As System.Guid, ByVal Room As System.Guid, ByVal Descrizione As String)

        ' Kept apart from ErroreFunzione so that a failed Open can be recognised and the sub can
        ' end before anything else uses the unopened connection.
        Dim ErroreConnessione As Boolean
        ' The procedure name is looked up by code in the schema table, so one name feeds the
        ' existence check, the command text and the unspecified-error message.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPRoomCreaOModifica).NomeOggetto
        ' Reset before any work so that a previous call's failure flag or code cannot carry over
        ' into this call's result.
        ErroreFunzione = False
        NumeroErrore = 0
        ' The connection string is built from Server and DataBase on every call, and the
        ' connection is used only inside this sub.
        Dim ConnessioneSQL As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim ComandoSQL As SqlClient.SqlCommand
        ' If Open fails, the exception text is kept in StringaErrore and NumeroErrore stays 0 on
        ' this path.
        Try
            ConnessioneSQL.Open()
        Catch Errore As Exception
            ErroreConnessione = True
            StringaErrore = Errore.Message
        End Try
        ' Leaving here skips the final Close, which is therefore reached only after Open has
        ' succeeded.
        If ErroreConnessione Then
            ErroreFunzione = True
            Exit Sub
        End If
        ' *******************************************************
        ' *** Controllo l'esistenza della Stored Procedures   ***
        ' *******************************************************
        StringaSQL = "Select * from Sysobjects"
        ' object_id returns NULL for a name that does not exist, and id = NULL matches no row, so
        ' a missing procedure shows up as an empty result rather than as an exception.
        StringaSQL &= " where id = object_id(@NomeOggetto)"
        ComandoSQL = New SqlClient.SqlCommand(StringaSQL, ConnessioneSQL)
        ' The name is wrapped as [dbo].[name] so that it resolves in the dbo schema even if it
        ' contains spaces or other special characters.
        ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando & "]"
        Try
            ' If this fails, TabellaSQL is not reassigned, so the block below is guarded by
            ' ErroreFunzione and does not read a stale or absent reader.
            TabellaSQL = ComandoSQL.ExecuteReader
        Catch Errore As Exception
            ErroreFunzione = True
            StringaErrore = Errore.Message
        End Try
        If ErroreFunzione = False Then
            With TabellaSQL
                ' Only the presence of a row matters; none of its columns are read.
                If .HasRows Then
                    StringaErrore = ""
                    ErroreFunzione = False
                Else
                    ErroreFunzione = True
                    StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' The reader must be closed before the procedure runs on the same connection,
                ' because a connection with an open data reader rejects further commands unless
                ' multiple active result sets are enabled.
                .Close()
            End With
        End If
        ' *******************************************************
        ' *** Creazione Oggetto                               ***
        ' *******************************************************
        If ErroreFunzione = False Then
            ' Each later block runs only while ErroreFunzione is False, so the first failure skips
            ' every step after it and leaves its own message in StringaErrore.
            Try
                ' With CommandType.StoredProcedure, NomeComando is sent as a procedure name with
                ' named parameters, so every name added below must match a parameter of the
                ' procedure; the order of the Adds does not matter.
                ComandoSQL = New SqlClient.SqlCommand(NomeComando, ConnessioneSQL)
                ComandoSQL.CommandType = CommandType.StoredProcedure
            Catch Errore As Exception
                ErroreFunzione = True
                StringaErrore = Errore.Message
            End Try
        End If
        ' *** Aggiungo i Parametri al Command
        If ErroreFunzione = False Then
            ' @Ritorno carries the procedure's status code; the 0 is only a starting value and is
            ' replaced by whatever the procedure assigns.
            NomeParametroSQL = "@Ritorno"
            TipoParametroSQL = SqlDbType.Int
            ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
            ParametroSQL.Value = 0
            ParametroSQL.Direction = ParameterDirection.Output
            ' The six Guids identify the room and every level above it, in the order
            ' Organizzazione, Area, Sito, Building, Piano, Room, so the procedure can check the
            ' whole parent chain; -6 below is reported as a missing parent.
            NomeParametroSQL = "@SIDOrganizzazione"
            TipoParametroSQL = SqlDbType.UniqueIdentifier
            ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
            ComandoSQL.Parameters(NomeParametroSQL).Value = Organizzazione
            NomeParametroSQL = "@SIDArea"
            TipoParametroSQL = SqlDbType.UniqueIdentifier
            ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
            ComandoSQL.Parameters(NomeParametroSQL).Value = Area
            NomeParametroSQL = "@SIDSito"
            TipoParametroSQL = SqlDbType.UniqueIdentifier
            ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
            ComandoSQL.Parameters(NomeParametroSQL).Value = Sito
            NomeParametroSQL = "@SIDBuilding"
            TipoParametroSQL = SqlDbType.UniqueIdentifier
            ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
            ComandoSQL.Parameters(NomeParametroSQL).Value = Building
            NomeParametroSQL = "@SIDPiano"
            TipoParametroSQL = SqlDbType.UniqueIdentifier
            ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
            ComandoSQL.Parameters(NomeParametroSQL).Value = Piano
            NomeParametroSQL = "@SIDRoom"
            TipoParametroSQL = SqlDbType.UniqueIdentifier
            ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
            ComandoSQL.Parameters(NomeParametroSQL).Value = Room
            NomeParametroSQL = "@DescrizioneRoom"
            ' No size is set, so SqlClient takes the size from the length of Descrizione.
            TipoParametroSQL = SqlDbType.VarChar
            ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
            ComandoSQL.Parameters(NomeParametroSQL).Value = Descrizione
            Try
                ' Any exception from execution lands here, and NumeroErrore is set to 1001, a
                ' value that none of the Case branches below uses.
                ComandoSQL.ExecuteNonQuery()
            Catch Errore As Exception
                ErroreFunzione = True
                NumeroErrore = 1001
                StringaErrore = Errore.Message
            End Try
            If ErroreFunzione = False Then
                ' Read only after a successful execution, because output parameters are filled in
                ' when the procedure completes.
                NumeroErrore = ComandoSQL.Parameters("@Ritorno").Value
                ' Any positive code counts as success, and 0 or any negative counts as failure.
                ' For example, @Ritorno = 2 gives ErroreFunzione False with the modified-object
                ' message, and @Ritorno = -6 gives True with the missing-parent message.
                If NumeroErrore > 0 Then
                    ErroreFunzione = False
                Else
                    ErroreFunzione = True
                End If
                ' -1 and -2 share one generic execution-error text, and -3 to -8 each map to a
                ' specific refusal reason.
                Select Case NumeroErrore
                    Case 1
                        StringaErrore = My.Resources.Oggetto_creato_correttamente
                    Case -1
                        StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                    Case 2
                        StringaErrore = My.Resources.Oggetto_modificato_correttamente
                    Case -2
                        StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                    Case -8
                        StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                    Case -7
                        StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Oggetto_di_sistema
                    Case -6
                        StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_padre_non_esiste
                    Case -5
                        StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                    Case -4
                        StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                    Case -3
                        StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                    ' Unmapped codes get a generic text that carries the procedure name and the
                    ' code. For example, a return of 0 yields the unspecified-error text followed
                    ' by " (name [0])". A return of 3 still counts as success under the check
                    ' above but also gets this text.
                    Case Else
                        StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                End Select
            End If
        End If
        ' *******************************************************
        ' *** Chiusura della Connessione                      ***
        ' *******************************************************
        ConnessioneSQL.Close()

    End Sub

    Friend Sub SPRoomCreaOModifica303(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As System.Guid, ByVal Area As System.Guid, ByVal Sito As System.Guid, ByVal Building As System.Guid, ByVal Piano As System.Guid, ByVal Room As System.Guid, ByVal Descrizione As String)

        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPRoomCreaOModifica).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0
        Dim ConnessioneSQL As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim ComandoSQL As SqlClient.SqlCommand
        Dim ErroreConnessione As Boolean
        Try
            ConnessioneSQL.Open()
        Catch Errore As Exception
            ErroreConnessione = True
            StringaErrore = Errore.Message
        End Try
        ' As in the other subs, a failed Open ends the call with ErroreFunzione True, with
        ' NumeroErrore still 0 and the exception text in StringaErrore.
        If ErroreConnessione Then
            ErroreFunzione = True
            Exit Sub
        End If
        ' *******************************************************
        ' *** Controllo l'esistenza della Stored Procedures   ***
        ' *******************************************************
        StringaSQL = "Select * from Sysobjects"
        StringaSQL &= " where id = object_id(@NomeOggetto)"
        ComandoSQL = New SqlClient.SqlCommand(StringaSQL, ConnessioneSQL)
        ' The existence check is identical to the one in the 300 sub, so both variants report a
        ' missing procedure with the same resource message.
        ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando & "]"
        Try
            TabellaSQL = ComandoSQL.ExecuteReader
        Catch Errore As Exception
            ErroreFunzione = True
            StringaErrore = Errore.Message
        End Try
        If ErroreFunzione = False Then
            With TabellaSQL
                If .HasRows Then
                    StringaErrore = ""
                    ErroreFunzione = False
                Else
                    ErroreFunzione = True
                    StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' Closing here frees the connection for the stored-procedure command that follows.
                .Close()
            End With
        End If
        ' *******************************************************
        ' *** Creazione Oggetto                               ***
        ' *******************************************************
        If ErroreFunzione = False Then
            Try
                ' Replaces the sysobjects query command with the procedure call on the same open
                ' connection.
                ComandoSQL = New SqlClient.SqlCommand(NomeComando, ConnessioneSQL)
                ComandoSQL.CommandType = CommandType.StoredProcedure
            Catch Errore As Exception
                ErroreFunzione = True
                StringaErrore = Errore.Message
            End Try
        End If
        ' *** Aggiungo i Parametri al Command
        If ErroreFunzione = False Then
            NomeParametroSQL = "@Ritorno"
            TipoParametroSQL = SqlDbType.Int
            ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
            ParametroSQL.Value = 0
            ParametroSQL.Direction = ParameterDirection.Output
            ' @StringaErrore is the procedure's own message, so the procedure must declare an
            ' output parameter with this name for the call to bind.
            NomeParametroSQL = "@StringaErrore"
            TipoParametroSQL = SqlDbType.NVarChar
            ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
            ' A variable-length output parameter needs a non-zero Size or SqlClient refuses to
            ' execute the command. At 4000, a longer message from the procedure is cut to 4000
            ' characters.
            ParametroSQL.Size = 4000
            ' The empty string is only a starting value; the procedure's assignment replaces it.
            ParametroSQL.Value = ""
            ParametroSQL.Direction = ParameterDirection.Output
            NomeParametroSQL = "@SIDOrganizzazione"
            TipoParametroSQL = SqlDbType.UniqueIdentifier
            ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
            ComandoSQL.Parameters(NomeParametroSQL).Value = Organizzazione
            NomeParametroSQL = "@SIDArea"
            TipoParametroSQL = SqlDbType.UniqueIdentifier
            ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
            ComandoSQL.Parameters(NomeParametroSQL).Value = Area
            NomeParametroSQL = "@SIDSito"
            TipoParametroSQL = SqlDbType.UniqueIdentifier
            ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
            ComandoSQL.Parameters(NomeParametroSQL).Value = Sito
            NomeParametroSQL = "@SIDBuilding"
            TipoParametroSQL = SqlDbType.UniqueIdentifier
            ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
            ComandoSQL.Parameters(NomeParametroSQL).Value = Building
            NomeParametroSQL = "@SIDPiano"
            TipoParametroSQL = SqlDbType.UniqueIdentifier
            ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
            ComandoSQL.Parameters(NomeParametroSQL).Value = Piano
            NomeParametroSQL = "@SIDRoom"
            TipoParametroSQL = SqlDbType.UniqueIdentifier
            ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
            ComandoSQL.Parameters(NomeParametroSQL).Value = Room
            NomeParametroSQL = "@DescrizioneRoom"
            TipoParametroSQL = SqlDbType.VarChar
            ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
            ComandoSQL.Parameters(NomeParametroSQL).Value = Descrizione
            Try
                ' The 1001 code set in the Catch keeps the block below from running, so the
                ' exception text is the final message.
                ComandoSQL.ExecuteNonQuery()
            Catch Errore As Exception
                ErroreFunzione = True
                NumeroErrore = 1001
                StringaErrore = Errore.Message
            End Try
            If ErroreFunzione = False Then
                ' Read first, so that the success test and the choice of message below both use
                ' the procedure's code.
                NumeroErrore = ComandoSQL.Parameters("@Ritorno").Value
                ' If the procedure leaves the output NULL, the value is DBNull and the conversion
                ' to String throws; the Catch turns that into an empty message instead of failing
                ' the call.
                Try
                    StringaErrore = ComandoSQL.Parameters("@StringaErrore").Value
                Catch Errore As Exception
                    StringaErrore = ""
                End Try
                ' Same rule as the 300 sub: positive codes are success, and zero or negative codes
                ' are failure.
                If NumeroErrore > 0 Then
                    ErroreFunzione = False
                Else
                    ErroreFunzione = True
                End If
                ' Only -1 and -2 keep the procedure's own @StringaErrore text; every other code,
                ' successes included, is replaced by the helper's text for this procedure and
                ' code. For example, -1 keeps the procedure's message and -8 takes the helper's
                ' text. And evaluates both comparisons, which has no side effect here.
                If NumeroErrore <> -1 And NumeroErrore <> -2 Then
                    StringaErrore = StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                End If
            End If
        End If
        ' *******************************************************
        ' *** Chiusura della Connessione                      ***
        ' *******************************************************
        ConnessioneSQL.Close()

    End Sub

    ''' <summary>
    ''' Runs the delete procedure for one room, without a description parameter. Here 1 means
    ''' deleted, and the negative codes mean different things from create-or-modify: -8 is reported
    ''' as an object that is not empty, -7 as not existing and -6 as a system object.
    ''' </summary>
    Friend Sub SPRoomElimina300(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As System.Guid, ByVal Area As System.Guid, ByVal Sito As System.Guid, ByVal Building As System.Guid, ByVal Piano As System.Guid, ByVal Room As System.Guid)

        Dim ErroreConnessione As Boolean
        ' Uses the SPRoomElimina entry, so the existence check and the call both target the delete
        ' procedure.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPRoomElimina).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0
        Dim ConnessioneSQL As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim ComandoSQL As SqlClient.SqlCommand
        Try
            ConnessioneSQL.Open()
        Catch Errore As Exception
            ErroreConnessione = True
            StringaErrore = Errore.Message
        End Try
        ' A failed Open ends the call before any existence check, with ErroreFunzione True and the
        ' exception text kept.
        If ErroreConnessione Then
            ErroreFunzione = True
            Exit Sub
        End If
        ' *******************************************************
        ' *** Controllo l'esistenza della Stored Procedures   ***
        ' *******************************************************
        StringaSQL = "Select * from Sysobjects"
        StringaSQL &= " where id = object_id(@NomeOggetto)"
        ComandoSQL = New SqlClient.SqlCommand(StringaSQL, ConnessioneSQL)
        ' The same parameterised object_id lookup as in the create subs, built on the delete
        ' procedure's name.
        ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando & "]"
        Try
            TabellaSQL = ComandoSQL.ExecuteReader
        Catch Errore As Exception
            ErroreFunzione = True
            StringaErrore = Errore.Message
        End Try
        If ErroreFunzione = False Then
            With TabellaSQL
                If .HasRows Then
                    StringaErrore = ""
                    ErroreFunzione = False
                Else
                    ErroreFunzione = True
                    StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' Must close before the next command runs on this connection.
                .Close()
            End With
        End If
        ' *******************************************************
        ' *** Creazione Oggetto                               ***
        ' *******************************************************
        If ErroreFunzione = False Then
            Try
                ' The stored-procedure command replaces the lookup command on the same open
                ' connection.
                ComandoSQL = New SqlClient.SqlCommand(NomeComando, ConnessioneSQL)
                ComandoSQL.CommandType = CommandType.StoredProcedure
            Catch Errore As Exception
                ErroreFunzione = True
                StringaErrore = Errore.Message
            End Try
        End If
        ' *** Aggiungo i Parametri al Command
        If ErroreFunzione = False Then
            NomeParametroSQL = "@Ritorno"
            TipoParametroSQL = SqlDbType.Int
            ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
            ParametroSQL.Value = 0
            ParametroSQL.Direction = ParameterDirection.Output
            ' This 300 delete sub declares @StringaErrore, unlike SPRoomCreaOModifica300, but
            ' never reads it back; the message always comes from the Select Case below.
            NomeParametroSQL = "@StringaErrore"
            TipoParametroSQL = SqlDbType.NVarChar
            ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
            ' The output NVarChar needs a non-zero Size to execute, so it is set to 4000.
            ParametroSQL.Size = 4000
            ParametroSQL.Value = ""
            ParametroSQL.Direction = ParameterDirection.Output
            NomeParametroSQL = "@SIDOrganizzazione"
            TipoParametroSQL = SqlDbType.UniqueIdentifier
            ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
            ComandoSQL.Parameters(NomeParametroSQL).Value = Organizzazione
            NomeParametroSQL = "@SIDArea"
            TipoParametroSQL = SqlDbType.UniqueIdentifier
            ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
            ComandoSQL.Parameters(NomeParametroSQL).Value = Area
            NomeParametroSQL = "@SIDSito"
            TipoParametroSQL = SqlDbType.UniqueIdentifier
            ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
            ComandoSQL.Parameters(NomeParametroSQL).Value = Sito
            NomeParametroSQL = "@SIDBuilding"
            TipoParametroSQL = SqlDbType.UniqueIdentifier
            ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
            ComandoSQL.Parameters(NomeParametroSQL).Value = Building
            NomeParametroSQL = "@SIDPiano"
            TipoParametroSQL = SqlDbType.UniqueIdentifier
            ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
            ComandoSQL.Parameters(NomeParametroSQL).Value = Piano
            NomeParametroSQL = "@SIDRoom"
            TipoParametroSQL = SqlDbType.UniqueIdentifier
            ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
            ' Room is the last key bound; deletion sends the full parent chain just like creation
            ' does.
            ComandoSQL.Parameters(NomeParametroSQL).Value = Room
            Try
                ComandoSQL.ExecuteNonQuery()
            Catch Errore As Exception
                ErroreFunzione = True
                ' 1001 marks a failure raised during execution and prevents the code mapping below
                ' from running.
                NumeroErrore = 1001
                StringaErrore = Errore.Message
            End Try
            If ErroreFunzione = False Then
                ' Valid only after a successful ExecuteNonQuery.
                NumeroErrore = ComandoSQL.Parameters("@Ritorno").Value
                ' Positive means deleted, and zero or negative means refused or failed.
                If NumeroErrore > 0 Then
                    ErroreFunzione = False
                Else
                    ErroreFunzione = True
                End If
                ' -2 has no Case here, so it falls to Case Else like 0 and any other unmapped
                ' code.
                Select Case NumeroErrore
                    Case 1
                        StringaErrore = My.Resources.Oggetto_eliminato_correttamente
                    Case -1
                        StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                    Case -8
                        StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_è_vuoto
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
                    ' For example, a return of -2 produces the unspecified-error text followed by
                    ' " (name [-2])" with ErroreFunzione True.
                    Case Else
                        StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                End Select
            End If
        End If
        ' *******************************************************
        ' *** Chiusura della Connessione                      ***
        ' *******************************************************
        ConnessioneSQL.Close()

    End Sub

    Friend Sub SPRoomElimina303(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As System.Guid, ByVal Area As System.Guid, ByVal Sito As System.Guid, ByVal Building As System.Guid, ByVal Piano As System.Guid, ByVal Room As System.Guid)

        ' Resets the three result fields together, so a caller sees only this call's outcome.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPRoomElimina).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0
        Dim ConnessioneSQL As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim ComandoSQL As SqlClient.SqlCommand
        Dim ErroreConnessione As Boolean
        Try
            ConnessioneSQL.Open()
        Catch Errore As Exception
            ErroreConnessione = True
            StringaErrore = Errore.Message
        End Try
        ' Exit happens only when Open threw, so the connection never needs closing on this path.
        If ErroreConnessione Then
            ErroreFunzione = True
            Exit Sub
        End If
        ' *******************************************************
        ' *** Controllo l'esistenza della Stored Procedures   ***
        ' *******************************************************
        StringaSQL = "Select * from Sysobjects"
        StringaSQL &= " where id = object_id(@NomeOggetto)"
        ComandoSQL = New SqlClient.SqlCommand(StringaSQL, ConnessioneSQL)
        ' The name is bracketed under dbo so it resolves in that schema.
        ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando & "]"
        Try
            TabellaSQL = ComandoSQL.ExecuteReader
        Catch Errore As Exception
            ErroreFunzione = True
            StringaErrore = Errore.Message
        End Try
        If ErroreFunzione = False Then
            With TabellaSQL
                If .HasRows Then
                    StringaErrore = ""
                    ErroreFunzione = False
                Else
                    ErroreFunzione = True
                    StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' Closing the reader is required before the procedure call on the same connection.
                .Close()
            End With
        End If
        ' *******************************************************
        ' *** Creazione Oggetto                               ***
        ' *******************************************************
        If ErroreFunzione = False Then
            Try
                ' Runs only if the existence check found the procedure.
                ComandoSQL = New SqlClient.SqlCommand(NomeComando, ConnessioneSQL)
                ComandoSQL.CommandType = CommandType.StoredProcedure
            Catch Errore As Exception
                ErroreFunzione = True
                StringaErrore = Errore.Message
            End Try
        End If
        ' *** Aggiungo i Parametri al Command
        If ErroreFunzione = False Then
            ' The 0 is replaced by the procedure's code after execution.
            NomeParametroSQL = "@Ritorno"
            TipoParametroSQL = SqlDbType.Int
            ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
            ParametroSQL.Value = 0
            ParametroSQL.Direction = ParameterDirection.Output
            NomeParametroSQL = "@StringaErrore"
            TipoParametroSQL = SqlDbType.NVarChar
            ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
            ' A non-zero Size is required for a variable-length output; messages longer than 4000
            ' characters are truncated.
            ParametroSQL.Size = 4000
            ParametroSQL.Value = ""
            ParametroSQL.Direction = ParameterDirection.Output
            NomeParametroSQL = "@SIDOrganizzazione"
            TipoParametroSQL = SqlDbType.UniqueIdentifier
            ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
            ComandoSQL.Parameters(NomeParametroSQL).Value = Organizzazione
            NomeParametroSQL = "@SIDArea"
            TipoParametroSQL = SqlDbType.UniqueIdentifier
            ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
            ComandoSQL.Parameters(NomeParametroSQL).Value = Area
            NomeParametroSQL = "@SIDSito"
            TipoParametroSQL = SqlDbType.UniqueIdentifier
            ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
            ComandoSQL.Parameters(NomeParametroSQL).Value = Sito
            NomeParametroSQL = "@SIDBuilding"
            TipoParametroSQL = SqlDbType.UniqueIdentifier
            ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
            ComandoSQL.Parameters(NomeParametroSQL).Value = Building
            NomeParametroSQL = "@SIDPiano"
            TipoParametroSQL = SqlDbType.UniqueIdentifier
            ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
            ComandoSQL.Parameters(NomeParametroSQL).Value = Piano
            NomeParametroSQL = "@SIDRoom"
            TipoParametroSQL = SqlDbType.UniqueIdentifier
            ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
            ' The six keys are bound by name, so adding or renaming one needs the same change in
            ' the procedure.
            ComandoSQL.Parameters(NomeParametroSQL).Value = Room
            Try
                ComandoSQL.ExecuteNonQuery()
            Catch Errore As Exception
                ErroreFunzione = True
                ' The exception text stays as the message because the block below is skipped.
                NumeroErrore = 1001
                StringaErrore = Errore.Message
            End Try
            If ErroreFunzione = False Then
                ' Read before the message so that the branch below can test it.
                NumeroErrore = ComandoSQL.Parameters("@Ritorno").Value
                Try
                    ' DBNull from a NULL output cannot convert to String; the Catch leaves an
                    ' empty message instead.
                    StringaErrore = ComandoSQL.Parameters("@StringaErrore").Value
                Catch Errore As Exception
                    StringaErrore = ""
                End Try
                ' Positive codes mean the delete succeeded, and zero or negative codes mean it did
                ' not.
                If NumeroErrore > 0 Then
                    ErroreFunzione = False
                Else
                    ErroreFunzione = True
                End If
                ' -1 and -2 keep the procedure's text. All other codes, including 1, take
                ' StringaDescrizioneErrore30's text for the delete procedure name and that code.
                If NumeroErrore <> -1 And NumeroErrore <> -2 Then
                    StringaErrore = StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                End If
            End If
        End If
        ' *******************************************************
        ' *** Chiusura della Connessione                      ***
        ' *******************************************************
        ConnessioneSQL.Close()

    End Sub

End Class
