' Runs SQL Server stored procedures that create or modify and delete a suspension, and create or
' modify a repair, each identified by organization and object GUIDs. Every method follows the same
' sequence: it resolves the procedure name from the schema table, opens a connection, checks that
' the procedure exists in dbo, builds a stored-procedure command with an @Ritorno output code plus
' the inputs, runs it and turns the code into a result. Results are not returned but left in
' ErroreFunzione, NumeroErrore and StringaErrore, which are not declared locally, so the caller
' reads them after the call and each call overwrites them. The 300 methods map codes to resource
' text locally, while the 303 methods also read an @StringaErrore output and hand most codes to
' StringaDescrizioneErrore30.
Imports LanleRix.Badge
Imports System.Data.SqlClient
Imports LanleRix.Functions
Imports LanleRix.StoredProcedures.FunzioniComuni30
Partial Public Class SP30
    ''' <summary>
    ''' Version 300 create or modify for a suspension. On return ErroreFunzione is True for any
    ''' failure, and NumeroErrore holds the procedure's code, 1001 if running the procedure threw,
    ''' or 0 if the procedure was never called.
    ''' </summary>
    Friend Sub SPSospensioneCreaOModifica300(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As System.Guid, ByVal Sospensione As System.Guid, ByVal Descrizione As String)

        ' The procedure name comes from the schema table, so the existence check and the call
        ' always use the same name.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPSospensioneCreaOModifica).NomeOggetto
        ' Both are reset first so a result left by an earlier call cannot leak into this one.
        ' StringaErrore is not reset here, but every path below assigns it before leaving.
        ErroreFunzione = False
        NumeroErrore = 0

        ' The connection string is built by StringaConnessione from the server and database passed
        ' in; the server is first contacted by Open below.
        Dim DBX As New SqlConnection(StringaConnessione(Server, DataBase))

        Try
            ' A wrong server or database name, or an unreachable server, fails here rather than at
            ' the constructor above.
            DBX.Open()
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
            ' This leaves without passing Exit_Procedure, since no connection was opened.
            ' ErroreFunzione is True and NumeroErrore stays 0.
            Exit Sub
        End Try

        ' object_id returns NULL for a name it cannot resolve, so a missing procedure gives zero
        ' rows instead of an error, and the check below can rely on HasRows alone.
        StringaSQL = "Select * from Sysobjects"
        StringaSQL += " where id = object_id(@NomeOggetto)"

        ' The name travels as a parameter value, so it never becomes part of the SQL text itself.
        Dim DBC As New SqlCommand(StringaSQL, DBX)
        ' The name is bracketed into the dbo schema, so object_id finds the procedure only in dbo.
        ' A procedure with the same name in another schema counts as missing.
        DBC.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")

        Try
            ' A failure here jumps to Exit_Procedure with NumeroErrore still 0, which lets the
            ' caller tell it apart from a failed procedure run marked 1001.
            TabellaSQL = DBC.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
            GoTo Exit_Procedure
        End Try
        ' No row is ever read; existence is judged only by whether the result has any row.
        With TabellaSQL
            ' No row means the procedure is absent from this database. That is reported as not
            ' available for this version, with NumeroErrore still 0.
            If .HasRows Then
                StringaErrore = ""
                ErroreFunzione = False
            Else
                ErroreFunzione = True
                ' The same text is given whenever no dbo object of that name exists, whatever the
                ' reason.
                StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
            End If
            ' The reader has to be closed before the next command runs on this connection, because
            ' an open SqlDataReader blocks other commands on it.
            .Close()
        End With
        ' Stops before the command is built, so a missing procedure is reported without any
        ' attempt to call it.
        If ErroreFunzione Then
            GoTo Exit_Procedure
        End If

        Try
            ' DBC is replaced rather than reused, so the @NomeOggetto parameter of the existence
            ' check does not carry over to the procedure call.
            DBC = New SqlClient.SqlCommand(NomeComando, DBX)
            ' With StoredProcedure the command text is taken as the bare procedure name, so
            ' NomeComando must hold just that name, with no arguments.
            DBC.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
            GoTo Exit_Procedure
        End Try

        ' On a stored-procedure command SqlClient binds parameters by name, so the order in which
        ' they are added does not matter, but each name must match the procedure's declaration.
        NomeParametroSQL = "@Ritorno"
        TipoParametroSQL = SqlDbType.Int
        ParametroSQL = DBC.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ' Output parameters are also sent in, so if the procedure never assigns @Ritorno this 0
        ' comes back and is reported as a failure with the unspecified-error text ending in [0].
        ParametroSQL.Value = 0
        ' Output direction lets the procedure write its result code back. It is read only after
        ' ExecuteNonQuery returns.
        ParametroSQL.Direction = ParameterDirection.Output

        NomeParametroSQL = "@SIDOrganizzazione"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = DBC.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        DBC.Parameters(NomeParametroSQL).Value = Organizzazione

        NomeParametroSQL = "@SIDSospensione"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = DBC.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        DBC.Parameters(NomeParametroSQL).Value = Sospensione

        NomeParametroSQL = "@DescrizioneSospensione"
        ' Size is left unset, so it is taken from the length of the value passed in.
        TipoParametroSQL = SqlDbType.VarChar
        ParametroSQL = DBC.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        DBC.Parameters(NomeParametroSQL).Value = Descrizione

        Try
            ' Any rows the procedure returns are discarded; only output parameters are read
            ' afterwards.
            DBC.ExecuteNonQuery()
        Catch ex As Exception
            ErroreFunzione = True
            ' 1001 marks an exception raised while running the procedure, which keeps it apart
            ' from the procedure's own return codes. A failed Open leaves NumeroErrore at 0.
            NumeroErrore = 1001
            StringaErrore = ex.Message
            GoTo Exit_Procedure
        End Try

        ' Example: a returned 2 makes ErroreFunzione False and selects the modified-object text
        ' below.
        NumeroErrore = DBC.Parameters("@Ritorno").Value

        ' Only positive codes count as success (1 created, 2 modified). Zero and every negative
        ' code set ErroreFunzione, and zero falls through to Case Else.
        If NumeroErrore > 0 Then
            ErroreFunzione = False
        Else
            ErroreFunzione = True
        End If
        ' Positive codes other than 1 and 2 count as success above but fall to Case Else, so a 3
        ' gives ErroreFunzione False together with the unspecified-error text ending " (name
        ' [3])".
        Select Case NumeroErrore
            Case 1
                StringaErrore = My.Resources.Resources.Oggetto_creato_correttamente
            Case -1
                StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
            Case 2
                StringaErrore = My.Resources.Resources.Oggetto_modificato_correttamente
            Case -2
                StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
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
            Case Else
                ' An unknown code keeps the command name and the code in the text. For example,
                ' code -9 gives the unspecified-error message followed by " (name [-9])".
                StringaErrore = My.Resources.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
        End Select
' Every path after a successful Open ends here, so the connection is closed whether the call
' succeeded or failed.
Exit_Procedure:
        DBX.Close()
        Exit Sub
    End Sub
    Friend Sub SPSospensioneCreaOModifica303(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As System.Guid, ByVal Sospensione As System.Guid, ByVal Descrizione As String)

        ' The same schema entry as the 300 variant, so both versions call a procedure of the same
        ' name and differ only in the parameters sent and how the result is read.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPSospensioneCreaOModifica).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0

        Dim DBX As New SqlConnection(StringaConnessione(Server, DataBase))

        Try
            DBX.Open()
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
            Exit Sub
        End Try

        StringaSQL = "Select * from Sysobjects"
        StringaSQL += " where id = object_id(@NomeOggetto)"

        Dim DBC As New SqlCommand(StringaSQL, DBX)
        DBC.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")

        Try
            TabellaSQL = DBC.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
            GoTo Exit_Procedure
        End Try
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
        If ErroreFunzione Then
            GoTo Exit_Procedure
        End If

        ' Building the command only allocates it; nothing reaches the server until
        ' ExecuteNonQuery.
        Try
            DBC = New SqlClient.SqlCommand(NomeComando, DBX)
            DBC.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
            GoTo Exit_Procedure
        End Try

        NomeParametroSQL = "@Ritorno"
        TipoParametroSQL = SqlDbType.Int
        ParametroSQL = DBC.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Value = 0
        ParametroSQL.Direction = ParameterDirection.Output

        NomeParametroSQL = "@StringaErrore"
        TipoParametroSQL = SqlDbType.NVarChar
        ParametroSQL = DBC.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ' A variable-length output parameter needs an explicit Size. 4000 is the largest non-MAX
        ' nvarchar length, so longer text from the procedure comes back cut to 4000 characters.
        ParametroSQL.Size = 4000
        ParametroSQL.Value = ""
        ParametroSQL.Direction = ParameterDirection.Output

        ' The inputs follow the two outputs; as with the 300 variant, they are matched by name,
        ' not position.
        NomeParametroSQL = "@SIDOrganizzazione"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = DBC.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        DBC.Parameters(NomeParametroSQL).Value = Organizzazione

        NomeParametroSQL = "@SIDSospensione"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = DBC.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        DBC.Parameters(NomeParametroSQL).Value = Sospensione

        NomeParametroSQL = "@DescrizioneSospensione"
        TipoParametroSQL = SqlDbType.VarChar
        ParametroSQL = DBC.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        DBC.Parameters(NomeParametroSQL).Value = Descrizione

        ' Output values, @StringaErrore included, are only filled in once this call returns
        ' without an exception.
        Try
            DBC.ExecuteNonQuery()
        Catch ex As Exception
            ErroreFunzione = True
            ' 1001 is positive, but the jump skips the sign test below and ErroreFunzione is
            ' already True, so this code never reads as success.
            NumeroErrore = 1001
            StringaErrore = ex.Message
            GoTo Exit_Procedure
        End Try

        ' Read the code before the text, because the text handling below depends on the code.
        NumeroErrore = DBC.Parameters("@Ritorno").Value
        ' If the procedure leaves @StringaErrore NULL, DBNull cannot be converted to String, and
        ' the catch turns it into an empty string.
        Try
            ' The Try covers only this conversion; a failure here does not change the outcome,
            ' since ErroreFunzione is decided afterwards from NumeroErrore alone.
            StringaErrore = DBC.Parameters("@StringaErrore").Value
        Catch ex As Exception
            StringaErrore = ""
        End Try

        ' Example: code 1 gives ErroreFunzione False with text from StringaDescrizioneErrore30,
        ' while -1 gives True and keeps the procedure's own message.
        If NumeroErrore > 0 Then
            ErroreFunzione = False
        Else
            ErroreFunzione = True
        End If

        ' Codes -1 and -2 keep the text the procedure returned in @StringaErrore. Every other
        ' code, success codes included, gets its text from StringaDescrizioneErrore30.
        If NumeroErrore <> -1 And NumeroErrore <> -2 Then
            ' This overwrites the message read from @StringaErrore, so for these codes whatever
            ' the procedure returned is discarded.
            StringaErrore = StringaDescrizioneErrore30(NomeComando, NumeroErrore)
        End If
Exit_Procedure:
        DBX.Close()
        Exit Sub
    End Sub
    ''' <summary>
    ''' Version 300 delete: 1 means deleted. Failures are mapped locally, with the delete-specific
    ''' meanings of -7 and -8.
    ''' </summary>
    Friend Sub SPSospensioneElimina300(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As System.Guid, ByVal Sospensione As System.Guid)

        ' Resolves the delete procedure from its own schema entry, separate from the create or
        ' modify one.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPSospensioneElimina).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0

        Dim DBX As New SqlConnection(StringaConnessione(Server, DataBase))

        Try
            DBX.Open()
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
            Exit Sub
        End Try

        StringaSQL = "Select * from Sysobjects"
        StringaSQL += " where id = object_id(@NomeOggetto)"

        Dim DBC As New SqlCommand(StringaSQL, DBX)
        DBC.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")

        Try
            TabellaSQL = DBC.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
            GoTo Exit_Procedure
        End Try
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
        If ErroreFunzione Then
            GoTo Exit_Procedure
        End If

        Try
            DBC = New SqlClient.SqlCommand(NomeComando, DBX)
            DBC.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
            GoTo Exit_Procedure
        End Try

        NomeParametroSQL = "@Ritorno"
        TipoParametroSQL = SqlDbType.Int
        ParametroSQL = DBC.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Value = 0
        ParametroSQL.Direction = ParameterDirection.Output

        ' Delete sends no description; the object is identified only by the organization and
        ' suspension GUIDs.
        NomeParametroSQL = "@SIDOrganizzazione"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = DBC.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        DBC.Parameters(NomeParametroSQL).Value = Organizzazione

        NomeParametroSQL = "@SIDSospensione"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = DBC.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        DBC.Parameters(NomeParametroSQL).Value = Sospensione

        Try
            ' Only exceptions land in the catch; codes the procedure returns, such as -7 for an
            ' assigned object, are handled below.
            DBC.ExecuteNonQuery()
        Catch ex As Exception
            ErroreFunzione = True
            NumeroErrore = 1001
            StringaErrore = ex.Message
            GoTo Exit_Procedure
        End Try

        NumeroErrore = DBC.Parameters("@Ritorno").Value

        ' Only 1 has success text in the map below; any other positive code counts as success yet
        ' gets the unspecified-error text.
        If NumeroErrore > 0 Then
            ErroreFunzione = False
        Else
            ErroreFunzione = True
        End If
        ' Delete uses its own code map: -8 means the object does not exist and -7 means it is
        ' assigned to at least one service call. In create or modify, -7 means the object does not
        ' exist.
        Select Case NumeroErrore
            Case 1
                StringaErrore = My.Resources.Resources.Oggetto_eliminato_correttamente
            Case -1
                StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
            Case -8
                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
            Case -7
                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Questo_oggetto_risulta_essere_attualmente_assegnato_ad_almeno_una_chiamata_di_assistenza
            Case -6
                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Oggetto_di_sistema
            Case -5
                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
            Case -4
                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
            Case -3
                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
            ' Delete has no -2 case, so a returned -2 lands here: ErroreFunzione True and the
            ' unspecified-error text followed by " (name [-2])".
            Case Else
                StringaErrore = My.Resources.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
        End Select
Exit_Procedure:
        DBX.Close()
        Exit Sub
    End Sub
    ''' <summary>
    ''' Version 303 delete: the same flow as the 303 create or modify, without a description
    ''' parameter.
    ''' </summary>
    Friend Sub SPSospensioneElimina303(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As System.Guid, ByVal Sospensione As System.Guid)

        ' Same procedure name as the 300 delete, so which variant runs depends only on which
        ' method is called.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPSospensioneElimina).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0

        Dim DBX As New SqlConnection(StringaConnessione(Server, DataBase))

        Try
            DBX.Open()
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
            Exit Sub
        End Try

        StringaSQL = "Select * from Sysobjects"
        StringaSQL += " where id = object_id(@NomeOggetto)"

        Dim DBC As New SqlCommand(StringaSQL, DBX)
        DBC.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")

        Try
            TabellaSQL = DBC.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
            GoTo Exit_Procedure
        End Try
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
        If ErroreFunzione Then
            GoTo Exit_Procedure
        End If

        Try
            DBC = New SqlClient.SqlCommand(NomeComando, DBX)
            DBC.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
            GoTo Exit_Procedure
        End Try

        NomeParametroSQL = "@Ritorno"
        TipoParametroSQL = SqlDbType.Int
        ParametroSQL = DBC.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Value = 0
        ParametroSQL.Direction = ParameterDirection.Output

        NomeParametroSQL = "@StringaErrore"
        TipoParametroSQL = SqlDbType.NVarChar
        ParametroSQL = DBC.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Size = 4000
        ParametroSQL.Value = ""
        ParametroSQL.Direction = ParameterDirection.Output

        NomeParametroSQL = "@SIDOrganizzazione"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = DBC.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        DBC.Parameters(NomeParametroSQL).Value = Organizzazione

        NomeParametroSQL = "@SIDSospensione"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = DBC.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        DBC.Parameters(NomeParametroSQL).Value = Sospensione

        Try
            DBC.ExecuteNonQuery()
        Catch ex As Exception
            ErroreFunzione = True
            NumeroErrore = 1001
            StringaErrore = ex.Message
            GoTo Exit_Procedure
        End Try

        NumeroErrore = DBC.Parameters("@Ritorno").Value
        Try
            StringaErrore = DBC.Parameters("@StringaErrore").Value
        Catch ex As Exception
            StringaErrore = ""
        End Try

        ' A result of -8 sets ErroreFunzione True; its text then comes from
        ' StringaDescrizioneErrore30 below, not from @StringaErrore.
        If NumeroErrore > 0 Then
            ErroreFunzione = False
        Else
            ErroreFunzione = True
        End If

        If NumeroErrore <> -1 And NumeroErrore <> -2 Then
            ' Unlike the 300 delete, no local map is used, so the texts for -7 and -8 come
            ' entirely from StringaDescrizioneErrore30, which receives the delete procedure's name
            ' with the code.
            StringaErrore = StringaDescrizioneErrore30(NomeComando, NumeroErrore)
        End If
Exit_Procedure:
        DBX.Close()
        Exit Sub
    End Sub
    Friend Sub SPRiparazioneCreaOModifica300(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As System.Guid, ByVal Riparazione As System.Guid, ByVal Descrizione As String)

        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPRiparazioneCreaOModifica).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0

        Dim DBX As New SqlConnection(StringaConnessione(Server, DataBase))

        Try
            DBX.Open()
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
            Exit Sub
        End Try

        StringaSQL = "Select * from Sysobjects"
        StringaSQL += " where id = object_id(@NomeOggetto)"

        Dim DBC As New SqlCommand(StringaSQL, DBX)
        ' As in the other methods, only a procedure in the dbo schema passes this check.
        DBC.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")

        Try
            TabellaSQL = DBC.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
            GoTo Exit_Procedure
        End Try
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
        If ErroreFunzione Then
            GoTo Exit_Procedure
        End If

        Try
            DBC = New SqlClient.SqlCommand(NomeComando, DBX)
            DBC.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
            GoTo Exit_Procedure
        End Try

        NomeParametroSQL = "@Ritorno"
        TipoParametroSQL = SqlDbType.Int
        ParametroSQL = DBC.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ' As in every method here, an unassigned @Ritorno comes back as this 0 and is reported as
        ' a failure with the unspecified-error text.
        ParametroSQL.Value = 0
        ParametroSQL.Direction = ParameterDirection.Output

        NomeParametroSQL = "@SIDOrganizzazione"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = DBC.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        DBC.Parameters(NomeParametroSQL).Value = Organizzazione

        ' The repair GUID is bound as @SIDRiparazione; if the procedure declares no parameter of
        ' that name, ExecuteNonQuery throws and the result is 1001.
        NomeParametroSQL = "@SIDRiparazione"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = DBC.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        DBC.Parameters(NomeParametroSQL).Value = Riparazione

        NomeParametroSQL = "@DescrizioneRiparazione"
        TipoParametroSQL = SqlDbType.VarChar
        ParametroSQL = DBC.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ' Size is left unset here too, so it follows the length of the description passed in.
        DBC.Parameters(NomeParametroSQL).Value = Descrizione

        Try
            ' An exception here sets NumeroErrore to 1001 below and skips the code mapping.
            DBC.ExecuteNonQuery()
        Catch ex As Exception
            ErroreFunzione = True
            NumeroErrore = 1001
            StringaErrore = ex.Message
            GoTo Exit_Procedure
        End Try

        ' Example: a returned -5 sets ErroreFunzione True and the read-only-organization text.
        NumeroErrore = DBC.Parameters("@Ritorno").Value

        If NumeroErrore > 0 Then
            ErroreFunzione = False
        Else
            ErroreFunzione = True
        End If
        ' -1 and -2 share one generic execution-error text, and no message from the procedure is
        ' used, since this version declares no @StringaErrore output.
        Select Case NumeroErrore
            Case 1
                StringaErrore = My.Resources.Resources.Oggetto_creato_correttamente
            Case -1
                StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
            Case 2
                StringaErrore = My.Resources.Resources.Oggetto_modificato_correttamente
            Case -2
                StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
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
            Case Else
                StringaErrore = My.Resources.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
        End Select
Exit_Procedure:
        ' Closes the connection on every path after a successful Open, including a missing
        ' procedure or a failed run.
        DBX.Close()
        Exit Sub
    End Sub
End Class
