' Creates, modifies or deletes records by calling three SQL Server stored procedures through
' ADO.NET, and reports each outcome through instance fields instead of return values. Each method
' follows the same path. It resolves the procedure name from Schema_internal, opens its own
' connection, checks in Sysobjects that the procedure exists, binds typed parameters and runs it.
' It then turns the procedure's @Ritorno and @StringaErrore outputs into ErroreFunzione_internal,
' NumeroErrore_internal and StringaErrore_internal. Callers read those fields after the call, and
' each call overwrites the values left by the previous one.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures.XMLFunzioni35
Imports LanleRix.StoredProcedures.CostantiGlobali35
Imports LanleRix.StoredProcedures.FunzioniComuni35
Partial Public Class SP35

#Region "Variabili Interne"

#End Region

    Friend Sub SPTipoGruppoSupporto2CreaOModifica350(NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean, SIDOrganizzazione As Guid, SIDTipoGruppoSupporto1 As Guid, SIDTipoGruppoSupporto2 As Guid, DescrizioneTipoGruppoSupporto2 As String, SwDisabled As Boolean, NoteGruppoSupporto2 As String)

        ' The actual procedure name comes from the schema table keyed by CodiceOggetto35, and the
        ' existence check and the call below both use it. The error fields are reset first so
        ' results from an earlier call do not carry over.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoGruppoSupporto2CreaOModifica).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' Each call builds and opens a new connection from the server and database names, and
        ' closes it at the end of the method.
        Dim Connessione As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim ComandoSQL As SqlCommand
        Try
            ' If the connection cannot be opened, the method returns at once with the exception
            ' text as the message and NumeroErrore_internal left at 0.
            Connessione.Open()
        Catch Ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = Ex.Message
            Exit Sub
        End Try
        ' object_id returns NULL for a missing object, so the query yields no rows when the
        ' procedure is absent from this database. This lets the method report a clear message
        ' instead of failing on the call.
        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal += " where id = object_id(@NomeOggetto)"
        ComandoSQL = New SqlCommand(StringaSQL_internal, Connessione)
        ' The name is wrapped as [dbo].[name] so object_id resolves it in the dbo schema even if
        ' the name contains characters that need quoting.
        ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
        Try
            TabellaSQL_internal = ComandoSQL.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try
        If ErroreFunzione_internal = False Then
            ' An empty result means the procedure does not exist, and the resource message about
            ' an unavailable procedure becomes the error.
            With TabellaSQL_internal
                If .HasRows = True Then
                    StringaErrore_internal = ""
                    ErroreFunzione_internal = False
                Else
                    ErroreFunzione_internal = True
                    StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' The reader must be closed before the stored procedure runs on the same
                ' connection, because an open DataReader blocks further commands on it.
                .Close()
            End With
        End If

        If ErroreFunzione_internal = False Then
            ' *** Esegue la Stored Procedure 
            Try
                ' ComandoSQL is reused. The lookup command is replaced by one whose CommandText is
                ' the procedure name and whose CommandType is StoredProcedure.
                ComandoSQL = New SqlCommand(NomeComando_internal, Connessione)
                ComandoSQL.CommandType = CommandType.StoredProcedure
            Catch Ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = Ex.Message
            End Try
            If ErroreFunzione_internal = False Then
                ' @Ritorno is an output integer that carries the procedure's status code. Its
                ' starting value of 0 matters only if the procedure never assigns it.
                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ParametroSQL_internal.Direction = ParameterDirection.Output

                ' The output string needs an explicit Size, or ADO.NET rejects it at execution.
                ' 4000 is the largest non-MAX nvarchar length.
                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output

                ' The input parameters follow, each bound by name, so their order does not matter
                ' to the procedure, but their names and SQL types must match its declaration.
                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                NomeParametroSQL_internal = "@SIDTipoGruppoSupporto1"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto1

                NomeParametroSQL_internal = "@SIDTipoGruppoSupporto2"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto2

                NomeParametroSQL_internal = "@DescrizioneTipoGruppoSupporto2"
                TipoParametroSQL_internal = SqlDbType.VarChar
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = DescrizioneTipoGruppoSupporto2

                NomeParametroSQL_internal = "@SwDisabled"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwDisabled

                ' The NoteGruppoSupporto2 argument is sent under the name
                ' @NoteTipoGruppoSupporto2, which is the name the procedure receives.
                NomeParametroSQL_internal = "@NoteTipoGruppoSupporto2"
                TipoParametroSQL_internal = SqlDbType.VarChar
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = NoteGruppoSupporto2

                Try
                    ' A failed execution is recorded as error number 1001 with the exception text.
                    ' The output mapping below is then skipped, so that text is what the caller
                    ' sees.
                    ComandoSQL.ExecuteNonQuery()
                Catch Ex As Exception
                    ErroreFunzione_internal = True
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = Ex.Message
                End Try

                If ErroreFunzione_internal = False Then
                    Try
                        ' If the procedure leaves @Ritorno NULL, converting DBNull to Integer
                        ' throws and the number becomes -1.
                        NumeroErrore_internal = ComandoSQL.Parameters("@Ritorno").Value
                    Catch Ex As Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = Ex.Message
                    End Try
                    Try
                        ' This assignment overwrites any message set by the Try above. If
                        ' @StringaErrore is NULL, the conversion throws and the message becomes
                        ' empty.
                        StringaErrore_internal = ComandoSQL.Parameters("@StringaErrore").Value
                    Catch Ex As Exception
                        StringaErrore_internal = ""
                    End Try

                    ' Only a positive status counts as success. For example, @Ritorno = 1 gives
                    ' ErroreFunzione_internal False, while 0 or any negative value marks an error.
                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If
                    ' For every code except -1 and -2, the message comes from
                    ' StringaDescrizioneErrore35 for this procedure and code. For example,
                    ' @Ritorno = 0 is looked up, whereas -2 keeps the text the procedure returned
                    ' in @StringaErrore.
                    If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                        StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                    End If
                End If

            End If
        End If
        ' The connection is closed on every path that got past opening it, whether the check or
        ' the call succeeded or failed.
        Connessione.Close()

    End Sub

    ''' <summary>
    ''' Deletes a second-level group type identified by organization and both group-type keys, using
    ''' the same check, call and result mapping as the create-or-modify method.
    ''' </summary>
    Friend Sub SPTipoGruppoSupporto2Elimina350(NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean, SIDOrganizzazione As Guid, SIDTipoGruppoSupporto1 As Guid, SIDTipoGruppoSupporto2 As Guid)

        ' The delete procedure name is resolved through its own CodiceOggetto35 entry, and the
        ' error state is reset before any database work.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoGruppoSupporto2Elimina).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Dim Connessione As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim ComandoSQL As SqlCommand
        ' An unreachable server or database ends the call here with the exception message, before
        ' any query runs.
        Try
            Connessione.Open()
        Catch Ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = Ex.Message
            Exit Sub
        End Try
        ' As before, a missing procedure yields no rows and leads to the unavailable-procedure
        ' message rather than a call failure.
        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal += " where id = object_id(@NomeOggetto)"
        ComandoSQL = New SqlCommand(StringaSQL_internal, Connessione)
        ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
        Try
            TabellaSQL_internal = ComandoSQL.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try
        If ErroreFunzione_internal = False Then
            ' The reader is closed whether or not the procedure was found, so the connection stays
            ' usable for the next command.
            With TabellaSQL_internal
                If .HasRows = True Then
                    StringaErrore_internal = ""
                    ErroreFunzione_internal = False
                Else
                    ErroreFunzione_internal = True
                    StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                .Close()
            End With
        End If

        If ErroreFunzione_internal = False Then
            ' *** Esegue la Stored Procedure 
            Try
                ' The procedure is called by name with CommandType StoredProcedure, so the
                ' parameters below are passed as named arguments.
                ComandoSQL = New SqlCommand(NomeComando_internal, Connessione)
                ComandoSQL.CommandType = CommandType.StoredProcedure
            Catch Ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = Ex.Message
            End Try
            If ErroreFunzione_internal = False Then
                ' Only the two output parameters and four inputs are sent; no description, flag or
                ' notes are needed for a delete.
                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                NomeParametroSQL_internal = "@SIDTipoGruppoSupporto1"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto1

                NomeParametroSQL_internal = "@SIDTipoGruppoSupporto2"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto2

                Try
                    ' An exception here sets number 1001 and leaves the exception text as the
                    ' message, because the output mapping is skipped.
                    ComandoSQL.ExecuteNonQuery()
                Catch Ex As Exception
                    ErroreFunzione_internal = True
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = Ex.Message
                End Try

                If ErroreFunzione_internal = False Then
                    Try
                        ' A NULL or unreadable @Ritorno becomes -1, which keeps the procedure's
                        ' own @StringaErrore text as the message.
                        NumeroErrore_internal = ComandoSQL.Parameters("@Ritorno").Value
                    Catch Ex As Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = Ex.Message
                    End Try
                    Try
                        StringaErrore_internal = ComandoSQL.Parameters("@StringaErrore").Value
                    Catch Ex As Exception
                        StringaErrore_internal = ""
                    End Try

                    ' A delete counts as successful only when the procedure returns a code above
                    ' zero.
                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If
                    ' Codes -1 and -2 keep the procedure's text. Any other code is replaced by the
                    ' description from StringaDescrizioneErrore35, successful positive codes
                    ' included.
                    If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                        StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                    End If
                End If

            End If
        End If
        ' Closing here releases the connection opened at the start of this method.
        Connessione.Close()

    End Sub

    ''' <summary>
    ''' Sends a support group's keys, description, disabled flag, email, telephone and notes to its
    ''' create-or-modify procedure. The group is placed under the two group-type keys of the
    ''' organization.
    ''' </summary>
    Friend Sub SPGruppoSupportoCreaOModifica350(NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean, SIDOrganizzazione As Guid, SIDTipoGruppoSupporto1 As Guid, SIDTipoGruppoSupporto2 As Guid, SIDGruppoSupporto As Guid, DescrizioneGruppoSupporto As String, SwDisabled As Boolean, EMailGruppoSupporto As String, TelefonoGruppoSupporto As String, NoteGruppoSupporto As String)

        ' This procedure has its own schema entry. The flow and the meaning of the error fields
        ' after the call match the two methods above.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPGruppoSupportoCreaOModifica).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Dim Connessione As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim ComandoSQL As SqlCommand
        Try
            ' A failed open leaves NumeroErrore_internal at 0 and the message set to the
            ' connection exception text.
            Connessione.Open()
        Catch Ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = Ex.Message
            Exit Sub
        End Try
        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal += " where id = object_id(@NomeOggetto)"
        ComandoSQL = New SqlCommand(StringaSQL_internal, Connessione)
        ' The existence check uses the same bracketed dbo name, so a procedure created in another
        ' schema is reported as unavailable.
        ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
        Try
            TabellaSQL_internal = ComandoSQL.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try
        If ErroreFunzione_internal = False Then
            With TabellaSQL_internal
                If .HasRows = True Then
                    StringaErrore_internal = ""
                    ErroreFunzione_internal = False
                Else
                    ErroreFunzione_internal = True
                    StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' The reader is closed before the procedure command runs on the same connection.
                .Close()
            End With
        End If

        If ErroreFunzione_internal = False Then
            ' *** Esegue la Stored Procedure 
            Try
                ComandoSQL = New SqlCommand(NomeComando_internal, Connessione)
                ComandoSQL.CommandType = CommandType.StoredProcedure
            Catch Ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = Ex.Message
            End Try
            If ErroreFunzione_internal = False Then
                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' @StringaErrore keeps the fixed 4000-character size so the procedure's message
                ' can come back in full up to that length.
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                NomeParametroSQL_internal = "@SIDTipoGruppoSupporto1"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto1

                NomeParametroSQL_internal = "@SIDTipoGruppoSupporto2"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto2

                ' On top of the two type keys, this procedure takes the support group's own key,
                ' @SIDGruppoSupporto.
                NomeParametroSQL_internal = "@SIDGruppoSupporto"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDGruppoSupporto

                NomeParametroSQL_internal = "@DescrizioneGruppoSupporto"
                TipoParametroSQL_internal = SqlDbType.VarChar
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = DescrizioneGruppoSupporto

                NomeParametroSQL_internal = "@SwDisabled"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwDisabled

                ' The parameter name is @eMailGruppoSupporto, with a lowercase e. SQL Server
                ' matches parameter names according to the database collation.
                NomeParametroSQL_internal = "@eMailGruppoSupporto"
                TipoParametroSQL_internal = SqlDbType.VarChar
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = EMailGruppoSupporto


                NomeParametroSQL_internal = "@TelefonoGruppoSupporto"
                TipoParametroSQL_internal = SqlDbType.VarChar
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TelefonoGruppoSupporto

                ' The notes are sent as VarChar without a fixed size, so ADO.NET infers the size
                ' from the string value.
                NomeParametroSQL_internal = "@NoteGruppoSupporto"
                TipoParametroSQL_internal = SqlDbType.VarChar
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = NoteGruppoSupporto


                Try
                    ' An execution failure sets 1001 and the exception message, and skips reading
                    ' the outputs.
                    ComandoSQL.ExecuteNonQuery()
                Catch Ex As Exception
                    ErroreFunzione_internal = True
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = Ex.Message
                End Try

                If ErroreFunzione_internal = False Then
                    Try
                        ' A NULL status from the procedure ends up as -1, because the Integer
                        ' conversion throws.
                        NumeroErrore_internal = ComandoSQL.Parameters("@Ritorno").Value
                    Catch Ex As Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = Ex.Message
                    End Try
                    Try
                        StringaErrore_internal = ComandoSQL.Parameters("@StringaErrore").Value
                    Catch Ex As Exception
                        StringaErrore_internal = ""
                    End Try

                    ' A positive status clears the error flag. Zero or negative statuses set it.
                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If
                    ' For example, status 3 gives success with StringaDescrizioneErrore35(name, 3)
                    ' as the message, while status -1 gives an error that keeps the procedure's
                    ' own message.
                    If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                        StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                    End If
                End If

            End If
        End If
        ' The connection opened at the top is closed here once the check and any call have
        ' finished.
        Connessione.Close()

    End Sub

End Class
