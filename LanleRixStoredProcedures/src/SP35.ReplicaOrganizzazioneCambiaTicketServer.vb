' Calls four SQL Server stored procedures through one shared sequence. Each method looks up the
' procedure name in Schema_internal by its CodiceOggetto35 code and opens a connection from
' StringaConnessione. It then confirms through sysobjects that the object exists in dbo, binds
' output and input parameters, executes the procedure and turns the integer @Ritorno into an
' outcome. No method returns a value. The outcome stays in the class fields
' ErroreFunzione_internal, NumeroErrore_internal and StringaErrore_internal, which each call
' overwrites, so a caller must read them right after one call and before the next. The working
' fields NomeComando_internal, StringaSQL_internal, TabellaSQL_internal and the ParametroSQL
' fields are also shared by all four methods.
Imports LanleRix.DBCommon.Enums
Imports System.Data.SqlClient

Partial Public Class SP35

#Region " Variabili per esecuzione manuale"
#End Region

#Region " Procedure & Function "


    ''' <summary>
    ''' Takes an execution-rights flag, three enum codes and three GUIDs, all passed to the
    ''' procedure registered under CodiceOggetto35.SPMailModelloMessaggioElimina.
    ''' </summary>
    Friend Sub SPMailModelloMessaggioElimina350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal TipoEvento As MailTipoEvento, ByVal TipoOggetto As TipoOggettoChiamata, ByVal TipoInvio As MailTipoInvio, ByVal SIDOrganizzazione As Guid, ByVal SIDFornitore As Guid, ByVal SIDContratto As Guid)
        ' NomeComando_internal serves three steps: the existence check, the command text and the
        ' final description lookup. All three therefore refer to the same procedure.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPMailModelloMessaggioElimina).NomeOggetto

        ' The flag and number are reset, but StringaErrore_internal is not. On a failed Open,
        ' NumeroErrore_internal therefore reads 0 while the message holds the exception text.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Dim Connessione As SqlConnection
        Connessione = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim apriconnessione As Boolean
        ' A failed Open sets the flag only after the Catch. It then leaves with Exit Sub rather
        ' than through EsceSenzaRitorno, so Close is not reached on this path.
        Try
            Connessione.Open()
            apriconnessione = False
        Catch ex As Exception
            apriconnessione = True
            StringaErrore_internal = ex.Message
        End Try
        If apriconnessione = True Then
            ErroreFunzione_internal = True
            Exit Sub
        End If

        ' object_id yields NULL for a name that does not resolve, so the query returns no rows
        ' exactly when the procedure is absent.
        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal = StringaSQL_internal & " where id = object_id(@NomeOggetto)"

        Dim ComandoSQL As SqlCommand
        ComandoSQL = New SqlCommand(StringaSQL_internal, Connessione)
        ' The name is wrapped as [dbo].[name] so object_id looks for it in the dbo schema, with
        ' the name quoted as an identifier.
        ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 776).Value = "[dbo].[" & NomeComando_internal & "]"
        Try
            TabellaSQL_internal = ComandoSQL.ExecuteReader
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try
        If ErroreFunzione_internal = True Then GoTo EsceSenzaRitorno

        ' Only HasRows matters here, not the row contents. The reader is closed in both branches
        ' before the stored procedure runs on the same connection. Without multiple active result
        ' sets, a SqlConnection allows one open reader, and ExecuteNonQuery would otherwise throw.
        With TabellaSQL_internal
            If .HasRows = True Then
                StringaErrore_internal = ""
                ErroreFunzione_internal = False
            Else
                ' A missing procedure gets the resource message with NumeroErrore_internal left at
                ' 0, unlike an execution failure, which sets 1001.
                ErroreFunzione_internal = True
                StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
            End If
            .Close()
        End With
        If ErroreFunzione_internal = True Then GoTo EsceSenzaRitorno

        Try
            ' A new command replaces the existence query. The @NomeOggetto parameter belonged to
            ' the old command and is not carried over.
            ComandoSQL = New SqlCommand(NomeComando_internal, Connessione)
            ComandoSQL.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try
        If ErroreFunzione_internal = True Then GoTo EsceSenzaRitorno

        ' @Ritorno is an output parameter read after execution. Its value decides success or
        ' failure.
        NomeParametroSQL_internal = "@Ritorno"
        TipoParametroSQL_internal = SqlDbType.Int
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ParametroSQL_internal.Value = 0
        ParametroSQL_internal.Direction = ParameterDirection.Output

        NomeParametroSQL_internal = "@StringaErrore"
        TipoParametroSQL_internal = SqlDbType.NVarChar
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ' ADO.NET rejects a variable-length output parameter whose Size is 0, so @StringaErrore
        ' gets an explicit size of 4000, the nvarchar maximum.
        ParametroSQL_internal.Size = 4000
        ParametroSQL_internal.Value = ""
        ParametroSQL_internal.Direction = ParameterDirection.Output

        ' With CommandType.StoredProcedure, parameters are matched by name, so the order of these
        ' Add calls need not follow the procedure's declaration.
        NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
        TipoParametroSQL_internal = SqlDbType.Bit
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ParametroSQL_internal.Value = SwTestaDirittiEsecuzione

        NomeParametroSQL_internal = "@TipoEvento"
        TipoParametroSQL_internal = SqlDbType.SmallInt
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ' Each enum is narrowed with CByte and then sent as SmallInt. A value of 3 goes over as 3.
        ' A value below 0 or above 255 raises OverflowException here, outside any Try, so it
        ' reaches the caller.
        ParametroSQL_internal.Value = CByte(TipoEvento)

        NomeParametroSQL_internal = "@TipoOggetto"
        TipoParametroSQL_internal = SqlDbType.SmallInt
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ParametroSQL_internal.Value = CByte(TipoOggetto)

        NomeParametroSQL_internal = "@TipoInvio"
        TipoParametroSQL_internal = SqlDbType.SmallInt
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ParametroSQL_internal.Value = CByte(TipoInvio)


        NomeParametroSQL_internal = "@SIDOrganizzazione"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ParametroSQL_internal.Value = SIDOrganizzazione


        NomeParametroSQL_internal = "@SIDFornitore"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ParametroSQL_internal.Value = SIDFornitore

        NomeParametroSQL_internal = "@SIDContratto"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ParametroSQL_internal.Value = SIDContratto

        ' Any exception here becomes NumeroErrore 1001 with the exception text, and that includes
        ' an error the procedure raises with high enough severity. The jump skips the output
        ' reading and the description lookup, so this text is what the caller sees.
        Try
            ComandoSQL.ExecuteNonQuery()
        Catch ex As Exception
            ErroreFunzione_internal = True
            NumeroErrore_internal = 1001
            StringaErrore_internal = ex.Message
        End Try
        If ErroreFunzione_internal = True Then GoTo EsceSenzaRitorno

        ' CInt throws when @Ritorno comes back as DBNull because the procedure never assigned it.
        ' That case is recorded as -1.
        Try
            NumeroErrore_internal = CInt(ComandoSQL.Parameters("@Ritorno").Value)
        Catch ex As Exception
            NumeroErrore_internal = -1
            StringaErrore_internal = ex.Message
        End Try

        ' The procedure's own message replaces anything already in StringaErrore_internal,
        ' including the cast text just stored for -1. A DBNull value fails CStr and leaves an
        ' empty string.
        Try
            StringaErrore_internal = CStr(ComandoSQL.Parameters("@StringaErrore").Value)
        Catch ex As Exception
            StringaErrore_internal = ""
        End Try

        ' Only a strictly positive code counts as success. For example, 1 gives ErroreFunzione
        ' False, while 0, -1 and -2 all give True.
        If NumeroErrore_internal > 0 Then
            ErroreFunzione_internal = False
        Else
            ErroreFunzione_internal = True
        End If

        ' Every code except -1 and -2, successes included, is rewritten by
        ' StringaDescrizioneErrore35, keyed on the procedure name. Only -1 and -2 keep the
        ' @StringaErrore text. For example, @Ritorno 7 gives success with the looked-up
        ' description, and -2 gives failure with the procedure's message.
        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
        End If

' Every path after a successful Open ends here, so the connection is closed once, on success and
' on error alike.
EsceSenzaRitorno:
        Connessione.Close()
    End Sub

    ''' <summary>
    ''' Follows the same sequence as the method above, for the procedure under
    ''' CodiceOggetto35.SPReplicaOrganizzazioneCambiaTicketServer. Its only inputs are the rights
    ''' flag and one organization GUID.
    ''' </summary>
    Friend Sub SPReplicaOrganizzazioneCambiaTicketServer350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid)
        ' This overwrites the name the previous call left in the shared field. The value must
        ' survive to the lookup at the end of this method.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPReplicaOrganizzazioneCambiaTicketServer).NomeOggetto

        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Dim Connessione As SqlConnection
        Connessione = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim apriconnessione As Boolean
        Try
            Connessione.Open()
            apriconnessione = False
        Catch ex As Exception
            apriconnessione = True
            StringaErrore_internal = ex.Message
        End Try
        ' When this branch returns, the flag and the Open exception text are consistent, and
        ' NumeroErrore_internal is still 0 from the reset above.
        If apriconnessione = True Then
            ErroreFunzione_internal = True
            Exit Sub
        End If

        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal = StringaSQL_internal & " where id = object_id(@NomeOggetto)"

        Dim ComandoSQL As SqlCommand
        ComandoSQL = New SqlCommand(StringaSQL_internal, Connessione)
        ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 776).Value = "[dbo].[" & NomeComando_internal & "]"
        Try
            TabellaSQL_internal = ComandoSQL.ExecuteReader
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try
        If ErroreFunzione_internal = True Then GoTo EsceSenzaRitorno

        ' TabellaSQL_internal is a class field, so the reader object stays reachable after this
        ' method returns. It is closed here whichever branch runs.
        With TabellaSQL_internal
            If .HasRows = True Then
                StringaErrore_internal = ""
                ErroreFunzione_internal = False
            Else
                ErroreFunzione_internal = True
                StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
            End If
            .Close()
        End With
        If ErroreFunzione_internal = True Then GoTo EsceSenzaRitorno

        Try
            ComandoSQL = New SqlCommand(NomeComando_internal, Connessione)
            ComandoSQL.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try
        If ErroreFunzione_internal = True Then GoTo EsceSenzaRitorno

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

        ' Values are assigned by looking the parameter up by name in the collection. This reaches
        ' the same object that Add just returned in ParametroSQL_internal.
        NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
        TipoParametroSQL_internal = SqlDbType.Bit
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione


        NomeParametroSQL_internal = "@SIDOrganizzazione"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

        Try
            ' The existence query, command creation and this execution can all jump to
            ' EsceSenzaRitorno. Only an execution failure sets 1001; the earlier failures leave 0.
            ComandoSQL.ExecuteNonQuery()
        Catch ex As Exception
            ErroreFunzione_internal = True
            NumeroErrore_internal = 1001
            StringaErrore_internal = ex.Message
        End Try
        If ErroreFunzione_internal = True Then GoTo EsceSenzaRitorno

        Try
            NumeroErrore_internal = CInt(ComandoSQL.Parameters("@Ritorno").Value)
        Catch ex As Exception
            NumeroErrore_internal = -1
            StringaErrore_internal = ex.Message
        End Try

        Try
            StringaErrore_internal = CStr(ComandoSQL.Parameters("@StringaErrore").Value)
        Catch ex As Exception
            StringaErrore_internal = ""
        End Try

        ' For example, if the procedure returns 0, the call counts as an error. Its message is
        ' still replaced by the lookup, because 0 is neither -1 nor -2.
        If NumeroErrore_internal > 0 Then
            ErroreFunzione_internal = False
        Else
            ErroreFunzione_internal = True
        End If

        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
        End If

' Reached from every failure after the Open and from normal completion. The reader was already
' closed before this point.
EsceSenzaRitorno:
        Connessione.Close()
    End Sub

    ''' <summary>
    ''' Same flow and parameters as SPReplicaOrganizzazioneCambiaTicketServer350. Only the schema
    ''' code differs, and with it the procedure name that is checked and called.
    ''' </summary>
    Friend Sub SPReplicaOrganizzazioneCambiaTicketServerModifica350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid)
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPReplicaOrganizzazioneCambiaTicketServerModifica).NomeOggetto

        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Dim Connessione As SqlConnection
        Connessione = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim apriconnessione As Boolean
        Try
            Connessione.Open()
            apriconnessione = False
        Catch ex As Exception
            apriconnessione = True
            StringaErrore_internal = ex.Message
        End Try
        If apriconnessione = True Then
            ErroreFunzione_internal = True
            Exit Sub
        End If

        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal = StringaSQL_internal & " where id = object_id(@NomeOggetto)"

        Dim ComandoSQL As SqlCommand
        ComandoSQL = New SqlCommand(StringaSQL_internal, Connessione)
        ' If the name registered for this code is absent from the target database, the method
        ' stops with the resource message and executes nothing.
        ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 776).Value = "[dbo].[" & NomeComando_internal & "]"
        Try
            TabellaSQL_internal = ComandoSQL.ExecuteReader
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try
        If ErroreFunzione_internal = True Then GoTo EsceSenzaRitorno

        With TabellaSQL_internal
            If .HasRows = True Then
                StringaErrore_internal = ""
                ErroreFunzione_internal = False
            Else
                ErroreFunzione_internal = True
                StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
            End If
            .Close()
        End With
        If ErroreFunzione_internal = True Then GoTo EsceSenzaRitorno

        Try
            ComandoSQL = New SqlCommand(NomeComando_internal, Connessione)
            ComandoSQL.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try
        If ErroreFunzione_internal = True Then GoTo EsceSenzaRitorno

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
        ' The rights flag is sent as a bit. The procedure decides what to do with it; this method
        ' only forwards it.
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione


        NomeParametroSQL_internal = "@SIDOrganizzazione"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

        Try
            ' Output values are read only when this call completes without an exception.
            ComandoSQL.ExecuteNonQuery()
        Catch ex As Exception
            ErroreFunzione_internal = True
            NumeroErrore_internal = 1001
            StringaErrore_internal = ex.Message
        End Try
        If ErroreFunzione_internal = True Then GoTo EsceSenzaRitorno

        Try
            ' For an Int parameter, the value comes back either as an Integer or as DBNull. In
            ' practice the Catch handles the DBNull case and records -1.
            NumeroErrore_internal = CInt(ComandoSQL.Parameters("@Ritorno").Value)
        Catch ex As Exception
            NumeroErrore_internal = -1
            StringaErrore_internal = ex.Message
        End Try

        Try
            StringaErrore_internal = CStr(ComandoSQL.Parameters("@StringaErrore").Value)
        Catch ex As Exception
            StringaErrore_internal = ""
        End Try

        ' The flag depends only on the sign of the code, not on whether @StringaErrore carries
        ' text.
        If NumeroErrore_internal > 0 Then
            ErroreFunzione_internal = False
        Else
            ErroreFunzione_internal = True
        End If

        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
        End If

EsceSenzaRitorno:
        Connessione.Close()
    End Sub

    ''' <summary>
    ''' Same flow and inputs as the two methods above. It calls the procedure registered under
    ''' CodiceOggetto35.SPReplicaOrganizzazioneCambiaTicketServerSospensione.
    ''' </summary>
    Friend Sub SPReplicaOrganizzazioneCambiaTicketServerSospensione350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid)
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPReplicaOrganizzazioneCambiaTicketServerSospensione).NomeOggetto

        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Dim Connessione As SqlConnection
        Connessione = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim apriconnessione As Boolean
        Try
            Connessione.Open()
            apriconnessione = False
        Catch ex As Exception
            apriconnessione = True
            StringaErrore_internal = ex.Message
        End Try
        If apriconnessione = True Then
            ErroreFunzione_internal = True
            Exit Sub
        End If

        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal = StringaSQL_internal & " where id = object_id(@NomeOggetto)"

        Dim ComandoSQL As SqlCommand
        ComandoSQL = New SqlCommand(StringaSQL_internal, Connessione)
        ' The parameter size of 776 bounds the quoted name passed to object_id.
        ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 776).Value = "[dbo].[" & NomeComando_internal & "]"
        Try
            TabellaSQL_internal = ComandoSQL.ExecuteReader
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try
        If ErroreFunzione_internal = True Then GoTo EsceSenzaRitorno

        ' The existence check reads no row data. An empty result alone marks the procedure
        ' unavailable.
        With TabellaSQL_internal
            If .HasRows = True Then
                StringaErrore_internal = ""
                ErroreFunzione_internal = False
            Else
                ErroreFunzione_internal = True
                StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
            End If
            .Close()
        End With
        If ErroreFunzione_internal = True Then GoTo EsceSenzaRitorno

        Try
            ComandoSQL = New SqlCommand(NomeComando_internal, Connessione)
            ComandoSQL.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try
        If ErroreFunzione_internal = True Then GoTo EsceSenzaRitorno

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

        Try
            ' No transaction is opened here. Whatever the procedure commits before an exception is
            ' not undone by this method.
            ComandoSQL.ExecuteNonQuery()
        Catch ex As Exception
            ErroreFunzione_internal = True
            NumeroErrore_internal = 1001
            StringaErrore_internal = ex.Message
        End Try
        If ErroreFunzione_internal = True Then GoTo EsceSenzaRitorno

        Try
            NumeroErrore_internal = CInt(ComandoSQL.Parameters("@Ritorno").Value)
        Catch ex As Exception
            NumeroErrore_internal = -1
            StringaErrore_internal = ex.Message
        End Try

        Try
            StringaErrore_internal = CStr(ComandoSQL.Parameters("@StringaErrore").Value)
        Catch ex As Exception
            StringaErrore_internal = ""
        End Try

        ' A code of -1 from a failed cast also lands in the error branch, since it is not
        ' positive.
        If NumeroErrore_internal > 0 Then
            ErroreFunzione_internal = False
        Else
            ErroreFunzione_internal = True
        End If

        ' Because CType accepts any integer, a code with no named CodiciErrore35 member is still
        ' passed to the lookup as it is.
        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
        End If

EsceSenzaRitorno:
        ' The command object is not reused after this point. A later call builds a fresh
        ' connection and fresh commands.
        Connessione.Close()
    End Sub

#End Region

End Class
