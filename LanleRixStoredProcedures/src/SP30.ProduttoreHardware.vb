' Wraps two SQL Server stored procedures, one that creates or modifies a hardware producer and one
' that deletes it, each in a 300 and a 303 variant that differ only in how the final return code
' becomes text. Every method runs the same sequence: resolve the procedure name from Schema, open
' a connection, confirm through Sysobjects that the procedure exists, bind the output parameters
' and GUID inputs, execute, then read @Ritorno and @StringaErrore back. Nothing is returned;
' results land in the class fields ErroreFunzione, NumeroErrore and StringaErrore, which each call
' overwrites, so the caller must read them straight after the call.
Imports LanleRix.Code

Partial Public Class SP30

#Region "Campi"

#Region "API"

#End Region 'API

#End Region 'Campi

#Region "Metodi"

#Region "Generale"

#End Region 'Generale

#Region "Stored Procedures"

    ''' <summary>
    ''' Calls the create-or-modify procedure with the organization, hardware type and producer GUIDs
    ''' plus a description, then maps the return code to a localized message through a fixed Select
    ''' Case table.
    ''' </summary>
    Friend Sub SPProduttoreHardwareCreaOModifica300(Server As String, DataBase As String, Organizzazione As Guid, TipoHardware As Guid, ProduttoreHardware As Guid, Descrizione As String)

        ' The connection and command are local to the call, while the name, reader, parameter and
        ' status variables are class fields shared by every method here.
        Dim SQLConnessione As System.Data.SqlClient.SqlConnection
        Dim SQLComando As System.Data.SqlClient.SqlCommand
        Dim ErroreConnessione As Boolean

        ' The name is looked up by object code, so the existence check and the call use the same
        ' name; the 303 variant resolves the same code.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPProduttoreHardwareCreaOModifica).NomeOggetto

        ' Status is reset before any step can fail; a failure before execution leaves NumeroErrore
        ' at 0, and only a failed ExecuteNonQuery reports 1001.
        ErroreFunzione = False
        NumeroErrore = 0

        SQLConnessione = New SqlClient.SqlConnection(StringaConnessione(Server, DataBase))

        ' A failed Open leaves the connection closed, so this path exits without calling Close,
        ' with the driver message in StringaErrore.
        Try
            SQLConnessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try
        If ErroreConnessione Then
            ErroreFunzione = True
            Exit Sub
        End If

        ' object_id returns the id of the named object or NULL, so the query yields a row only
        ' when the procedure is installed.
        StringaSQL = "Select * from Sysobjects"
        StringaSQL += " where id = object_id(@NomeOggetto)"
        SQLComando = New SqlClient.SqlCommand(StringaSQL, SQLConnessione)
        ' The name is bound as a parameter and wrapped as a dbo-qualified name; for a procedure
        ' named P the bound value is [dbo].[P].
        SQLComando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"

        Try
            TabellaSQL = SQLComando.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try

        If ErroreFunzione Then
            SQLConnessione.Close()
            Exit Sub
        End If

        ' An absent procedure is reported as unavailable for this version rather than as a SQL
        ' error, and the call is never attempted.
        With TabellaSQL
            If .HasRows Then
                StringaErrore = ""
                ErroreFunzione = False
            Else
                ErroreFunzione = True
                StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
            End If

            ' The reader must be closed before the next command runs on this connection, since
            ' SqlClient allows only one open reader per connection unless multiple active result
            ' sets are enabled.
            .Close()
        End With

        If ErroreFunzione Then
            SQLConnessione.Close()
            Exit Sub
        End If

        Try
            ' SQLComando is reused for the real call; CommandType StoredProcedure makes
            ' NomeComando be sent as a procedure name, not as SQL text.
            SQLComando = New SqlClient.SqlCommand(NomeComando, SQLConnessione)
            SQLComando.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try

        If ErroreFunzione Then
            SQLConnessione.Close()
            Exit Sub
        End If

        ' @Ritorno carries the procedure's status code: positive for success, zero or negative for
        ' failure.
        NomeParametroSQL = "@Ritorno"
        TipoParametroSQL = SqlDbType.Int
        ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Value = 0
        ' Output direction is what lets the code be read back after execution; the initial 0 is
        ' only the value sent.
        ParametroSQL.Direction = ParameterDirection.Output

        NomeParametroSQL = "@StringaErrore"
        TipoParametroSQL = SqlDbType.NVarChar
        ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ' A variable-length output parameter needs an explicit Size or SqlClient rejects the
        ' command at execution; 4000 is the largest NVarChar length short of MAX.
        ParametroSQL.Size = 4000
        ParametroSQL.Value = ""
        ParametroSQL.Direction = ParameterDirection.Output

        NomeParametroSQL = "@SIDOrganizzazione"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        SQLComando.Parameters(NomeParametroSQL).Value = Organizzazione

        NomeParametroSQL = "@SIDTipoHardware"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        SQLComando.Parameters(NomeParametroSQL).Value = TipoHardware

        NomeParametroSQL = "@SIDProduttoreHardware"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        SQLComando.Parameters(NomeParametroSQL).Value = ProduttoreHardware

        NomeParametroSQL = "@DescrizioneProduttore"
        ' No Size is set, so SqlClient takes the length from the description value itself.
        TipoParametroSQL = SqlDbType.VarChar
        ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        SQLComando.Parameters(NomeParametroSQL).Value = Descrizione

        Try
            ' An exception here means the procedure did not finish, so the code is forced to 1001
            ' and the method exits before the Select Case can map it.
            SQLComando.ExecuteNonQuery()
        Catch ex As Exception
            ErroreFunzione = True
            NumeroErrore = 1001
            StringaErrore = ex.Message
        End Try

        If ErroreFunzione Then
            SQLConnessione.Close()
            Exit Sub
        End If

        ' Output values are only filled in after ExecuteNonQuery returns.
        NumeroErrore = CInt(SQLComando.Parameters("@Ritorno").Value)
        ' CStr of a DBNull throws, so a NULL @StringaErrore becomes an empty string instead of
        ' aborting the call.
        Try
            StringaErrore = CStr(SQLComando.Parameters("@StringaErrore").Value)
        Catch ex As Exception
            StringaErrore = ""
        End Try

        ' Only positive codes count as success, so a return of 0 is treated as a failure.
        If NumeroErrore > 0 Then
            ErroreFunzione = False
        Else
            ErroreFunzione = True
        End If

        ' Example: a return of 2 gives ErroreFunzione False with the modified-successfully text; a
        ' return of 0 or -9 falls to Case Else, giving the unspecified-error text followed by the
        ' procedure name and the code in brackets, such as [-9].
        Select Case NumeroErrore
            ' Codes -2 and -1 have empty branches, so they keep the text the procedure wrote to
            ' @StringaErrore.
            Case -2
            Case -1
            Case 1
                StringaErrore = My.Resources.Oggetto_creato_correttamente
            Case 2
                StringaErrore = My.Resources.Oggetto_modificato_correttamente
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
            Case Else
                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
        End Select

        ' Every path that got past Open closes the connection before leaving.
        SQLConnessione.Close()

    End Sub

    ''' <summary>
    ''' Same steps as SPProduttoreHardwareCreaOModifica300; only the final message comes from
    ''' FunzioniComuni30 instead of a local table.
    ''' </summary>
    Friend Sub SPProduttoreHardwareCreaOModifica303(Server As String, DataBase As String, Organizzazione As Guid, TipoHardware As Guid, ProduttoreHardware As Guid, Descrizione As String)

        Dim SQLConnessione As System.Data.SqlClient.SqlConnection
        Dim SQLComando As System.Data.SqlClient.SqlCommand
        Dim ErroreConnessione As Boolean

        ' Resolves the same procedure as the 300 variant, so both variants run the same database
        ' object.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPProduttoreHardwareCreaOModifica).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0

        SQLConnessione = New SqlClient.SqlConnection(StringaConnessione(Server, DataBase))

        Try
            SQLConnessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try
        If ErroreConnessione Then
            ErroreFunzione = True
            Exit Sub
        End If

        ' Same existence check as in the 300 variant; a missing procedure stops the call with the
        ' unavailable-for-this-version message.
        StringaSQL = "Select * from Sysobjects"
        StringaSQL += " where id = object_id(@NomeOggetto)"
        SQLComando = New SqlClient.SqlCommand(StringaSQL, SQLConnessione)
        SQLComando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"

        Try
            TabellaSQL = SQLComando.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try

        If ErroreFunzione Then
            SQLConnessione.Close()
            Exit Sub
        End If

        With TabellaSQL
            If .HasRows Then
                StringaErrore = ""
                ErroreFunzione = False
            Else
                ErroreFunzione = True
                StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
            End If

            ' Closed before the procedure command runs on the same connection.
            .Close()
        End With

        If ErroreFunzione Then
            SQLConnessione.Close()
            Exit Sub
        End If

        Try
            ' Replaces the Sysobjects query command with the procedure call.
            SQLComando = New SqlClient.SqlCommand(NomeComando, SQLConnessione)
            SQLComando.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try

        If ErroreFunzione Then
            SQLConnessione.Close()
            Exit Sub
        End If

        NomeParametroSQL = "@Ritorno"
        TipoParametroSQL = SqlDbType.Int
        ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Value = 0
        ParametroSQL.Direction = ParameterDirection.Output

        NomeParametroSQL = "@StringaErrore"
        TipoParametroSQL = SqlDbType.NVarChar
        ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Size = 4000
        ParametroSQL.Value = ""
        ParametroSQL.Direction = ParameterDirection.Output

        NomeParametroSQL = "@SIDOrganizzazione"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        SQLComando.Parameters(NomeParametroSQL).Value = Organizzazione

        NomeParametroSQL = "@SIDTipoHardware"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        SQLComando.Parameters(NomeParametroSQL).Value = TipoHardware

        NomeParametroSQL = "@SIDProduttoreHardware"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        SQLComando.Parameters(NomeParametroSQL).Value = ProduttoreHardware

        NomeParametroSQL = "@DescrizioneProduttore"
        TipoParametroSQL = SqlDbType.VarChar
        ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        SQLComando.Parameters(NomeParametroSQL).Value = Descrizione

        ' As in the 300 variant, an exception yields code 1001 with the exception text and an
        ' early exit.
        Try
            SQLComando.ExecuteNonQuery()
        Catch ex As Exception
            ErroreFunzione = True
            NumeroErrore = 1001
            StringaErrore = ex.Message
        End Try

        If ErroreFunzione Then
            SQLConnessione.Close()
            Exit Sub
        End If

        ' Read only after a successful execution, as the earlier exit guarantees.
        NumeroErrore = CInt(SQLComando.Parameters("@Ritorno").Value)
        Try
            StringaErrore = CStr(SQLComando.Parameters("@StringaErrore").Value)
        Catch ex As Exception
            StringaErrore = ""
        End Try

        If NumeroErrore > 0 Then
            ErroreFunzione = False
        Else
            ErroreFunzione = True
        End If

        ' Each code except -1 and -2 is cast to CodiciErrore30 and passed with the procedure name
        ' to FunzioniComuni30.StringaDescrizioneErrore30; -1 and -2 keep the procedure's own text,
        ' matching the empty branches of the 300 table.
        If NumeroErrore <> -1 And NumeroErrore <> -2 Then StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, CType(NumeroErrore, CodiciErrore30))

        SQLConnessione.Close()

    End Sub

    ''' <summary>
    ''' Calls the delete procedure with the organization, hardware type and producer GUIDs; unlike
    ''' create-or-modify it sends no description, and its return codes have a table of their own.
    ''' </summary>
    Friend Sub SPProduttoreHardwareElimina300(Server As String, DataBase As String, Organizzazione As Guid, TipoHardware As Guid, ProduttoreHardware As Guid)

        Dim SQLConnessione As System.Data.SqlClient.SqlConnection
        Dim SQLComando As System.Data.SqlClient.SqlCommand
        Dim ErroreConnessione As Boolean

        ' Uses the delete object code, so the existence check targets the delete procedure, not
        ' create-or-modify.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPProduttoreHardwareElimina).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0

        SQLConnessione = New SqlClient.SqlConnection(StringaConnessione(Server, DataBase))

        Try
            SQLConnessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try
        If ErroreConnessione Then
            ErroreFunzione = True
            Exit Sub
        End If

        ' A database that has create-or-modify but not delete still fails here with the
        ' unavailable-for-this-version message.
        StringaSQL = "Select * from Sysobjects"
        StringaSQL += " where id = object_id(@NomeOggetto)"
        SQLComando = New SqlClient.SqlCommand(StringaSQL, SQLConnessione)
        SQLComando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"

        Try
            TabellaSQL = SQLComando.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try

        If ErroreFunzione Then
            SQLConnessione.Close()
            Exit Sub
        End If

        With TabellaSQL
            If .HasRows Then
                StringaErrore = ""
                ErroreFunzione = False
            Else
                ErroreFunzione = True
                StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
            End If

            ' Closed before the procedure call for the same single-reader reason as in
            ' create-or-modify.
            .Close()
        End With

        If ErroreFunzione Then
            SQLConnessione.Close()
            Exit Sub
        End If

        Try
            SQLComando = New SqlClient.SqlCommand(NomeComando, SQLConnessione)
            SQLComando.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try

        If ErroreFunzione Then
            SQLConnessione.Close()
            Exit Sub
        End If

        NomeParametroSQL = "@Ritorno"
        TipoParametroSQL = SqlDbType.Int
        ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Value = 0
        ParametroSQL.Direction = ParameterDirection.Output

        NomeParametroSQL = "@StringaErrore"
        TipoParametroSQL = SqlDbType.NVarChar
        ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Size = 4000
        ParametroSQL.Value = ""
        ParametroSQL.Direction = ParameterDirection.Output

        NomeParametroSQL = "@SIDOrganizzazione"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        SQLComando.Parameters(NomeParametroSQL).Value = Organizzazione

        NomeParametroSQL = "@SIDTipoHardware"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        SQLComando.Parameters(NomeParametroSQL).Value = TipoHardware

        NomeParametroSQL = "@SIDProduttoreHardware"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        SQLComando.Parameters(NomeParametroSQL).Value = ProduttoreHardware

        ' Failure here sets 1001 and exits, leaving the Select Case below unreached.
        Try
            SQLComando.ExecuteNonQuery()
        Catch ex As Exception
            ErroreFunzione = True
            NumeroErrore = 1001
            StringaErrore = ex.Message
        End Try

        If ErroreFunzione Then
            SQLConnessione.Close()
            Exit Sub
        End If

        ' A delete that succeeds returns 1; any other positive value still clears ErroreFunzione
        ' but gets the Case Else text.
        NumeroErrore = CInt(SQLComando.Parameters("@Ritorno").Value)
        Try
            StringaErrore = CStr(SQLComando.Parameters("@StringaErrore").Value)
        Catch ex As Exception
            StringaErrore = ""
        End Try

        If NumeroErrore > 0 Then
            ErroreFunzione = False
        Else
            ErroreFunzione = True
        End If

        ' As in the create/modify table, -2 and -1 keep the text the delete procedure
        ' wrote to @StringaErrore.
        Select Case NumeroErrore
            Case -2
            Case -1
            ' Delete has a single success code, so a return of 2 is not matched and becomes the
            ' unspecified-error text with [2], even though ErroreFunzione stays False.
            Case 1
                StringaErrore = My.Resources.Oggetto_eliminato_correttamente
            Case -8
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
            ' Codes -7 and -6 mean different things than in create-or-modify: here -7 is the
            ' producer still assigned to hardware or holding child models, and -6 is a system
            ' object.
            Case -7
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Questo_produttore_hardware_risulta_essere_attualmente_assegnato_ad_almeno_un_oggetto_hardware_oppure_contiene_almeno_un_modello_hardware_figlio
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

        SQLConnessione.Close()

    End Sub

    ''' <summary>
    ''' Delete counterpart of SPProduttoreHardwareCreaOModifica303: the same call as
    ''' SPProduttoreHardwareElimina300, with messages taken from FunzioniComuni30.
    ''' </summary>
    Friend Sub SPProduttoreHardwareElimina303(Server As String, DataBase As String, Organizzazione As Guid, TipoHardware As Guid, ProduttoreHardware As Guid)

        Dim SQLConnessione As System.Data.SqlClient.SqlConnection
        Dim SQLComando As System.Data.SqlClient.SqlCommand
        Dim ErroreConnessione As Boolean

        ' Resolves the same delete procedure as the 300 variant.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPProduttoreHardwareElimina).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0

        SQLConnessione = New SqlClient.SqlConnection(StringaConnessione(Server, DataBase))

        Try
            SQLConnessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try
        If ErroreConnessione Then
            ErroreFunzione = True
            Exit Sub
        End If

        ' Same existence check; no row stops the call before any parameter is bound.
        StringaSQL = "Select * from Sysobjects"
        StringaSQL += " where id = object_id(@NomeOggetto)"
        SQLComando = New SqlClient.SqlCommand(StringaSQL, SQLConnessione)
        SQLComando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"

        Try
            TabellaSQL = SQLComando.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try

        If ErroreFunzione Then
            SQLConnessione.Close()
            Exit Sub
        End If

        With TabellaSQL
            If .HasRows Then
                StringaErrore = ""
                ErroreFunzione = False
            Else
                ErroreFunzione = True
                StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
            End If

            ' Closed before the delete command runs on this connection.
            .Close()
        End With

        If ErroreFunzione Then
            SQLConnessione.Close()
            Exit Sub
        End If

        Try
            SQLComando = New SqlClient.SqlCommand(NomeComando, SQLConnessione)
            SQLComando.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try

        If ErroreFunzione Then
            SQLConnessione.Close()
            Exit Sub
        End If

        NomeParametroSQL = "@Ritorno"
        TipoParametroSQL = SqlDbType.Int
        ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Value = 0
        ParametroSQL.Direction = ParameterDirection.Output

        NomeParametroSQL = "@StringaErrore"
        TipoParametroSQL = SqlDbType.NVarChar
        ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Size = 4000
        ParametroSQL.Value = ""
        ParametroSQL.Direction = ParameterDirection.Output

        NomeParametroSQL = "@SIDOrganizzazione"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        SQLComando.Parameters(NomeParametroSQL).Value = Organizzazione

        NomeParametroSQL = "@SIDTipoHardware"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        SQLComando.Parameters(NomeParametroSQL).Value = TipoHardware

        NomeParametroSQL = "@SIDProduttoreHardware"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        SQLComando.Parameters(NomeParametroSQL).Value = ProduttoreHardware

        ' An exception gives code 1001 and an early exit, as in the other methods.
        Try
            SQLComando.ExecuteNonQuery()
        Catch ex As Exception
            ErroreFunzione = True
            NumeroErrore = 1001
            StringaErrore = ex.Message
        End Try

        If ErroreFunzione Then
            SQLConnessione.Close()
            Exit Sub
        End If

        ' NumeroErrore is overwritten here, replacing the 0 set at the start.
        NumeroErrore = CInt(SQLComando.Parameters("@Ritorno").Value)
        Try
            StringaErrore = CStr(SQLComando.Parameters("@StringaErrore").Value)
        Catch ex As Exception
            StringaErrore = ""
        End Try

        If NumeroErrore > 0 Then
            ErroreFunzione = False
        Else
            ErroreFunzione = True
        End If

        ' Same mapping as the create-or-modify 303 variant: codes other than -1 and -2 are cast to
        ' CodiciErrore30 and passed with NomeComando to
        ' FunzioniComuni30.StringaDescrizioneErrore30.
        If NumeroErrore <> -1 And NumeroErrore <> -2 Then StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, CType(NumeroErrore, CodiciErrore30))

        SQLConnessione.Close()

    End Sub

#End Region 'Stored Procedures

#Region "Stored Procedures Obsolete"

#End Region 'Stored Procedures Obsolete

#End Region 'Metodi

End Class
