' Runs three document-room stored procedures on a SQL Server database: create or modify, delete,
' and rename. Each method follows the same sequence. It opens a connection, checks in sysobjects
' that the procedure exists, binds the inputs, executes, and turns the procedure's @Ritorno and
' @StringaErrore outputs into a result. Results are not returned; they are left in the class
' fields ErroreFunzione_internal, NumeroErrore_internal and StringaErrore_internal. Every call
' resets and overwrites these fields, so a caller must read them after one call and before
' starting the next.
Imports System.Data.SqlClient

Partial Public Class SP35

    Friend Sub SPDocumentoRoomCreaOModifica350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDRoom As Guid, ByVal SIDDocumento As Guid, ByVal NomeDocumento As String, ByVal IsLink As Boolean, ByVal ImageDocumento() As Byte)
        ' Flags only a failure to open the connection. Later steps use ErroreFunzione_internal
        ' instead, so the open-failure branch at the end can tell the two cases apart.
        Dim ErroreSTP As Boolean

        ' The database object name is looked up once and used three times: for the existence
        ' check, as the stored procedure's command text, and as the key for the error description
        ' lookup.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPDocumentoRoomCreaOModifica).NomeOggetto

        ' These fields still hold the previous call's outcome, so they are cleared before any step
        ' can fail.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Dim Connessione As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        ' On failure only the exception text is kept. NumeroErrore_internal stays 0, and the error
        ' flag is raised in the Else branch below.
        Try
            Connessione.Open()
        Catch excp As Exception
            ErroreSTP = True
            StringaErrore_internal = excp.Message
        End Try
        If Not ErroreSTP Then

            ' A row in sysobjects means a procedure named [dbo].[NomeComando] exists. This lets an
            ' older database be reported as unsupported, so the caller does not get a raw
            ' "procedure not found" execution error.
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal += " where id = object_id(N'[dbo].[' + @NomeComando + N']')"

            Dim CMD_internal As New SqlCommand(StringaSQL_internal, Connessione)
            ' The object name is passed as a parameter and concatenated inside SQL, so it is never
            ' spliced into the query text.
            CMD_internal.Parameters.Add("@NomeComando", SqlDbType.NVarChar).Value = NomeComando_internal

            Try
                TabellaSQL_internal = CMD_internal.ExecuteReader()
            Catch excp As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = excp.Message
            End Try

            If Not ErroreFunzione_internal Then
                With TabellaSQL_internal
                    ' No row means this database does not have the procedure. The caller then gets
                    ' the localized "not available for this version" message with
                    ' NumeroErrore_internal left at 0.
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before the same connection can run the stored
                    ' procedure command below.
                    .Close()
                End With
            End If

            If Not ErroreFunzione_internal Then

                Try
                    ' Replaces the existence-check command. From here on, the command text is the
                    ' bare procedure name, executed as CommandType.StoredProcedure.
                    CMD_internal = New SqlCommand(NomeComando_internal, Connessione)
                    CMD_internal.CommandType = CommandType.StoredProcedure
                Catch excp As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = excp.Message
                End Try
                If Not ErroreFunzione_internal Then

                    ' Output parameter for the procedure's result code. It is read back after
                    ' execution to decide success or failure.
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = CMD_internal.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    '@StringaErrore
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = CMD_internal.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' An output NVarChar needs an explicit size to receive its value. Here it can
                    ' hold up to 4000 characters of the procedure's own error text.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    '@SwTestaDirittiEsecuzione
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = CMD_internal.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The remaining parameters are inputs, set by looking the parameter up again
                    ' by name in the collection.
                    CMD_internal.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    '@SIDOrganizzazione
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = CMD_internal.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    CMD_internal.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    '@SIDRoom
                    NomeParametroSQL_internal = "@SIDRoom"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = CMD_internal.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    CMD_internal.Parameters(NomeParametroSQL_internal).Value = SIDRoom

                    '@SIDDocumento
                    NomeParametroSQL_internal = "@SIDDocumento"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = CMD_internal.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    CMD_internal.Parameters(NomeParametroSQL_internal).Value = SIDDocumento

                    '@NomeDocumento
                    NomeParametroSQL_internal = "@NomeDocumento"
                    ' No size is given, so the length comes from the value supplied by the caller.
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = CMD_internal.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    CMD_internal.Parameters(NomeParametroSQL_internal).Value = NomeDocumento

                    '@IsLink
                    NomeParametroSQL_internal = "@IsLink"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = CMD_internal.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    CMD_internal.Parameters(NomeParametroSQL_internal).Value = IsLink

                    '@ImageDocumento
                    NomeParametroSQL_internal = "@ImageDocumento"
                    ' The document content is sent as an Image (binary) parameter.
                    TipoParametroSQL_internal = SqlDbType.Image
                    ParametroSQL_internal = CMD_internal.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    CMD_internal.Parameters(NomeParametroSQL_internal).Value = ImageDocumento

                    Try
                        ' Any exception here, for example a SQL error raised by the procedure, is
                        ' kept as message text with code 1001. The output parameters are then not
                        ' read.
                        CMD_internal.ExecuteNonQuery()
                    Catch excp As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = excp.Message
                    End Try

                    If Not ErroreFunzione_internal Then

                        Try
                            ' If @Ritorno cannot be converted to an integer, -1 is used. The
                            ' exception text stored here is overwritten by the @StringaErrore read
                            ' that follows.
                            NumeroErrore_internal = CInt(CMD_internal.Parameters("@Ritorno").Value)
                        Catch excp As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = excp.Message
                        End Try

                        Try
                            ' The procedure's own message becomes the default text. It stays in
                            ' place only when the code is -1 or -2; see below.
                            StringaErrore_internal = CStr(CMD_internal.Parameters("@StringaErrore").Value)
                        Catch excp As Exception
                            StringaErrore_internal = ""
                        End Try


                        ' Only a positive code counts as success. For example, @Ritorno = 1 clears
                        ' the error flag, while 0 or -2 set it.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If

                        ' For every other code, the text is replaced by the description registered
                        ' for this procedure and code. For example, 1 or 0 give the registered
                        ' description, while -2 keeps the procedure's @StringaErrore. Both
                        ' comparisons are always evaluated, because VB's And does not
                        ' short-circuit.
                        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                        End If
                    End If
                End If
            End If

            ' Reached on every path where the connection opened, including the failed existence
            ' check.
            Connessione.Close()
        Else
            ' The connection never opened, so StringaErrore_internal holds the open exception's
            ' message.
            ErroreFunzione_internal = True
        End If
    End Sub  'SPDocumentoRoomCreaOModifica350

    ''' <summary>
    ''' Deletes one document from a room through the procedure mapped to
    ''' CodiceOggetto35.SPDocumentoRoomElimina. It uses the same check, bind, execute and
    ''' result-code sequence as the create-or-modify method, with only the identifying inputs.
    ''' </summary>
    Friend Sub SPDocumentoRoomElimina350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDRoom As Guid, ByVal SIDDocumento As Guid)
        Dim ErroreSTP As Boolean

        ' The object name comes from the schema map and also keys the error description lookup
        ' later.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPDocumentoRoomElimina).NomeOggetto

        ' Results from any earlier call are cleared first.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Dim Connessione As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        ' An open failure skips all database work, and the Else branch at the end raises the error
        ' flag.
        Try
            Connessione.Open()
        Catch excp As Exception
            ErroreSTP = True
            StringaErrore_internal = excp.Message
        End Try
        If Not ErroreSTP Then

            ' Existence check against sysobjects, identical to the one used when creating a
            ' document.
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal += " where id = object_id(N'[dbo].[' + @NomeComando + N']')"

            Dim CMD_internal As New SqlCommand(StringaSQL_internal, Connessione)
            CMD_internal.Parameters.Add("@NomeComando", SqlDbType.NVarChar).Value = NomeComando_internal

            Try
                TabellaSQL_internal = CMD_internal.ExecuteReader()
            Catch excp As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = excp.Message
            End Try

            If Not ErroreFunzione_internal Then
                With TabellaSQL_internal
                    ' An empty result means the procedure is missing from this database version.
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader is closed so the connection is free for the delete command.
                    .Close()
                End With
            End If

            If Not ErroreFunzione_internal Then

                Try
                    ' The command is rebuilt as a stored procedure call on the same open
                    ' connection.
                    CMD_internal = New SqlCommand(NomeComando_internal, Connessione)
                    CMD_internal.CommandType = CommandType.StoredProcedure
                Catch excp As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = excp.Message
                End Try
                If Not ErroreFunzione_internal Then

                    ' @Ritorno and @StringaErrore are the outputs the result logic below depends
                    ' on.
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = CMD_internal.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    '@StringaErrore
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = CMD_internal.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    '@SwTestaDirittiEsecuzione
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = CMD_internal.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Inputs: the rights-check switch and the three identifiers that locate the
                    ' document.
                    CMD_internal.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    '@SIDOrganizzazione
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = CMD_internal.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    CMD_internal.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    '@SIDRoom
                    NomeParametroSQL_internal = "@SIDRoom"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = CMD_internal.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    CMD_internal.Parameters(NomeParametroSQL_internal).Value = SIDRoom

                    '@SIDDocumento
                    NomeParametroSQL_internal = "@SIDDocumento"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = CMD_internal.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    CMD_internal.Parameters(NomeParametroSQL_internal).Value = SIDDocumento

                    Try
                        ' An execution exception yields code 1001 and the exception message.
                        ' Output values are then not examined.
                        CMD_internal.ExecuteNonQuery()
                    Catch excp As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = excp.Message
                    End Try

                    If Not ErroreFunzione_internal Then

                        Try
                            ' If the code cannot be read, it falls back to -1.
                            NumeroErrore_internal = CInt(CMD_internal.Parameters("@Ritorno").Value)
                        Catch excp As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = excp.Message
                        End Try

                        Try
                            ' The procedure's text is kept only for codes -1 and -2.
                            StringaErrore_internal = CStr(CMD_internal.Parameters("@StringaErrore").Value)
                        Catch excp As Exception
                            StringaErrore_internal = ""
                        End Try


                        ' Positive codes mean success; zero and negative codes mean failure.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If

                        ' Other codes take their text from the description table keyed by
                        ' procedure name and code.
                        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                        End If
                    End If
                End If
            End If

            ' The connection is closed on every path where it opened.
            Connessione.Close()
        Else
            ' The open failure's message is already in StringaErrore_internal.
            ErroreFunzione_internal = True
        End If
    End Sub  'SPDocumentoRoomElimina350

    ''' <summary>
    ''' Renames a document in a room through the procedure mapped to
    ''' CodiceOggetto35.SPDocumentoRoomModificaNome. It passes the same inputs as the delete method
    ''' plus the new name, and handles results exactly as the other two methods do.
    ''' </summary>
    Friend Sub SPDocumentoRoomModificaNome350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDRoom As Guid, ByVal SIDDocumento As Guid, ByVal NomeDocumento As String)
        Dim ErroreSTP As Boolean

        ' The procedure name resolved here drives the existence check, the call, and the error
        ' description.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPDocumentoRoomModificaNome).NomeOggetto

        ' Outcome fields are reset before any step.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Dim Connessione As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        ' If the connection fails to open, the code skips to the Else branch, which sets the error
        ' flag.
        Try
            Connessione.Open()
        Catch excp As Exception
            ErroreSTP = True
            StringaErrore_internal = excp.Message
        End Try
        If Not ErroreSTP Then

            ' The procedure must exist as [dbo].[name] in sysobjects before it is called.
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal += " where id = object_id(N'[dbo].[' + @NomeComando + N']')"

            Dim CMD_internal As New SqlCommand(StringaSQL_internal, Connessione)
            CMD_internal.Parameters.Add("@NomeComando", SqlDbType.NVarChar).Value = NomeComando_internal

            Try
                TabellaSQL_internal = CMD_internal.ExecuteReader()
            Catch excp As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = excp.Message
            End Try

            If Not ErroreFunzione_internal Then
                With TabellaSQL_internal
                    ' A missing procedure gives the localized "not available for this version"
                    ' message.
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' Closing the reader frees the connection for the rename call.
                    .Close()
                End With
            End If

            If Not ErroreFunzione_internal Then

                Try
                    ' Switches to stored-procedure execution on the same connection.
                    CMD_internal = New SqlCommand(NomeComando_internal, Connessione)
                    CMD_internal.CommandType = CommandType.StoredProcedure
                Catch excp As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = excp.Message
                End Try
                If Not ErroreFunzione_internal Then

                    ' Result code output, read back after execution.
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = CMD_internal.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    '@StringaErrore
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = CMD_internal.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' 4000-character buffer for the procedure's error text.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    '@SwTestaDirittiEsecuzione
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = CMD_internal.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    CMD_internal.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    '@SIDOrganizzazione
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = CMD_internal.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    CMD_internal.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    '@SIDRoom
                    NomeParametroSQL_internal = "@SIDRoom"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = CMD_internal.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    CMD_internal.Parameters(NomeParametroSQL_internal).Value = SIDRoom

                    '@SIDDocumento
                    NomeParametroSQL_internal = "@SIDDocumento"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = CMD_internal.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    CMD_internal.Parameters(NomeParametroSQL_internal).Value = SIDDocumento

                    '@NomeDocumento
                    NomeParametroSQL_internal = "@NomeDocumento"
                    ' The new name is sent as VarChar, sized from the value passed in.
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = CMD_internal.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    CMD_internal.Parameters(NomeParametroSQL_internal).Value = NomeDocumento

                    Try
                        ' A failed call is recorded as code 1001 with the exception message.
                        CMD_internal.ExecuteNonQuery()
                    Catch excp As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = excp.Message
                    End Try

                    If Not ErroreFunzione_internal Then

                        Try
                            ' An unreadable result code becomes -1.
                            NumeroErrore_internal = CInt(CMD_internal.Parameters("@Ritorno").Value)
                        Catch excp As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = excp.Message
                        End Try

                        Try
                            ' If reading @StringaErrore fails, the text becomes empty.
                            StringaErrore_internal = CStr(CMD_internal.Parameters("@StringaErrore").Value)
                        Catch excp As Exception
                            StringaErrore_internal = ""
                        End Try


                        ' Success requires a code greater than zero.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If

                        ' Except for -1 and -2, the final text comes from
                        ' FunzioniComuni35.StringaDescrizioneErrore35.
                        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                        End If
                    End If
                End If
            End If

            ' The connection is closed only after all output parameters have been read.
            Connessione.Close()
        Else
            ' Open failure: the flag is raised and the exception message is kept.
            ErroreFunzione_internal = True
        End If
    End Sub  'SPDocumentoRoomModificaNome350

End Class
