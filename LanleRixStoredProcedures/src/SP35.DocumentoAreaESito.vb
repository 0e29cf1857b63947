' Four routines call stored procedures that create or modify, delete, or rename a document
' attached to an area, or create or modify one attached to a site. Each one follows the same
' steps. It resolves the procedure name from Schema_internal by its CodiceOggetto35 code and opens
' a connection. It checks in Sysobjects that the procedure exists, then builds a StoredProcedure
' command with the two output parameters @Ritorno and @StringaErrore plus the inputs, executes it
' and turns the return code into a result. Nothing is returned: each routine resets, then fills,
' the class fields ErroreFunzione_internal, NumeroErrore_internal and StringaErrore_internal, so
' the caller must read them before the next call overwrites them.
Imports System.Data.SqlClient
Imports LanleRix.DettaglioVersioni
Imports LanleRix.Types
Imports LanleRix.Types.MyConstants
Imports LanleRix.Types.FunzioniComuni
Imports LanleRix.Types.FunzioniComuni1
Imports LanleRix.Types.FunzioniComuni35
Imports LanleRix.StoredProcedures.DevTypes35
Imports LanleRix.Types.Strutture35
Imports LanleRix.Types.Strutture351
Imports LanleRix.StopOnError
Imports LanleRix.StoredProcedures.FunzioniComuniSP35

Partial Public Class SP35

    ''' <summary>
    ''' Creates or modifies a document of an area. Every argument goes unchanged to the procedure
    ''' parameter of the same name, and the byte array is sent as an Image parameter. The outcome is
    ''' left in ErroreFunzione_internal (True on any failure), NumeroErrore_internal and
    ''' StringaErrore_internal.
    ''' </summary>
    Friend Sub SPDocumentoAreaCreaOModifica350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDArea As System.Guid, ByVal SIDDocumento As System.Guid, ByVal NomeDocumento As String, ByVal IsLink As Boolean, ByVal ImageDocumento As Byte())
        ' The name is resolved first because both the existence check and the final call to
        ' StringaDescrizioneErrore35 depend on NomeComando_internal.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPDocumentoAreaCreaOModifica).NomeOggetto
        ' The result fields are reset so that a value left by an earlier call cannot leak into
        ' this one. If the connection fails, NumeroErrore_internal stays at 0.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0
        ' StringaConnessione builds the connection string from the server and database names
        ' alone.
        Dim CollegamentoSQL As SqlConnection = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim ErroreCollegamento As Boolean = False
        Try
            ' A failure to open is not thrown to the caller. Its message is kept, and the Else
            ' branch at the end of the routine sets ErroreFunzione_internal.
            CollegamentoSQL.Open()
        Catch ex As Exception
            ErroreCollegamento = True
            StringaErrore_internal = ex.Message
        End Try
        If ErroreCollegamento = False Then
            ' Verifica che la stored procedure sia presente in questo data-base
            StringaSQL_internal = "Select * from Sysobjects"
            ' object_id yields NULL for a name that does not exist, so the query then returns no
            ' rows rather than an error.
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"
            Dim ComandoSQL As SqlCommand = New SqlCommand(StringaSQL_internal, CollegamentoSQL)
            ' The procedure name is passed as a parameter value, not spliced into the SQL text. It
            ' is wrapped as [dbo].[name] so that object_id looks it up in the dbo schema.
            ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando_internal & "]"
            Try
                ' If ExecuteReader throws, the flag set in the Catch makes the following block
                ' skip, so the reader is never touched.
                TabellaSQL_internal = ComandoSQL.ExecuteReader
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try
            If ErroreFunzione_internal = False Then
                With TabellaSQL_internal
                    ' A row means the procedure exists in this database. No row sets the error and
                    ' the resource message, and every later step is skipped.
                    If .HasRows = True Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before the same connection runs the stored
                    ' procedure, because a SqlConnection without multiple active result sets
                    ' allows only one open reader.
                    .Close()
                End With
            End If
            If ErroreFunzione_internal = False Then
                Try
                    ' The variable is reused for a new command. With CommandType.StoredProcedure
                    ' the text is taken as a procedure name and the parameters are bound by name,
                    ' so the names below must match the procedure's own.
                    ComandoSQL = New SqlCommand(NomeComando_internal, CollegamentoSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try
                If ErroreFunzione_internal = False Then
                    ' @Ritorno is an output Int seeded with 0. The procedure writes its result
                    ' code here, and that code is read back after execution.
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' An explicit Size is needed because the output value is seeded with an empty
                    ' string. Without it, SqlClient would infer a size of 0 for a variable-length
                    ' output parameter and reject the command.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The value is set through Parameters.Item by name. This reaches the same
                    ' object that Add just returned in ParametroSQL_internal.
                    ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SIDOrganizzazione
                    NomeParametroSQL_internal = "@SIDArea"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SIDArea
                    NomeParametroSQL_internal = "@SIDDocumento"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SIDDocumento
                    NomeParametroSQL_internal = "@NomeDocumento"
                    ' The name is sent as VarChar with no explicit Size, so the size is taken from
                    ' the string. A Nothing value is passed as is, not converted to DBNull.Value.
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = NomeDocumento
                    NomeParametroSQL_internal = "@IsLink"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = IsLink
                    NomeParametroSQL_internal = "@ImageDocumento"
                    TipoParametroSQL_internal = SqlDbType.Image
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The byte array goes as a single Image parameter; its length sets the size.
                    ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = ImageDocumento
                    Try
                        ' If execution throws, NumeroErrore_internal becomes 1001 and the
                        ' exception text is kept. The return-code block is then skipped, so 1001
                        ' never reaches StringaDescrizioneErrore35.
                        ComandoSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try
                    If ErroreFunzione_internal = False Then
                        Try
                            ' If @Ritorno comes back as DBNull or cannot be converted, CInt throws
                            ' and the code becomes -1.
                            NumeroErrore_internal = CInt(ComandoSQL.Parameters.Item("@Ritorno").Value)
                        Catch ex As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = ex.Message
                        End Try
                        Try
                            ' This runs whatever happened in the previous step, so it replaces any
                            ' exception message set there. If @StringaErrore is DBNull, CStr
                            ' throws and the message becomes empty.
                            StringaErrore_internal = CStr(ComandoSQL.Parameters.Item("@StringaErrore").Value)
                        Catch ex As Exception
                            StringaErrore_internal = ""
                        End Try
                        ' Only a positive code counts as success. For example, @Ritorno 1 leaves
                        ' ErroreFunzione_internal False, while 0 or -3 set it True.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If
                        ' For every code except -1 and -2, the procedure's own @StringaErrore text
                        ' is replaced by the description looked up for that code cast to
                        ' CodiciErrore35. For example, 5 gets the looked-up text, while -2 keeps
                        ' the procedure's text. The -1 from a failed conversion keeps whatever the
                        ' previous step left.
                        If (NumeroErrore_internal <> -1) And (NumeroErrore_internal <> -2) Then
                            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                        End If
                    End If
                End If
            End If
            ' Every nested branch falls through to here once the connection has opened, so the
            ' close runs after a missing procedure, a failed execution or a normal return alike.
            CollegamentoSQL.Close()
        Else
            ' Only a failed Open reaches this branch. The message came from the exception and
            ' NumeroErrore_internal is still 0.
            ErroreFunzione_internal = True
        End If
    End Sub

    ''' <summary>
    ''' Deletes a document of an area. The steps match the area create or modify routine, but only
    ''' the organization, area and document identifiers are sent, with no name or content.
    ''' </summary>
    Friend Sub SPDocumentoAreaElimina350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDArea As System.Guid, ByVal SIDDocumento As System.Guid)
        ' The name comes from the SPDocumentoAreaElimina entry of the schema, and all later steps
        ' and messages refer to it.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPDocumentoAreaElimina).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0
        ' A new connection is made for each call, and it is closed at the end of this routine when
        ' the open succeeds.
        Dim CollegamentoSQL As SqlConnection = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim ErroreCollegamento As Boolean = False
        Try
            CollegamentoSQL.Open()
        Catch ex As Exception
            ErroreCollegamento = True
            StringaErrore_internal = ex.Message
        End Try
        If ErroreCollegamento = False Then
            ' Verifica che la stored procedure sia presente in questo data-base
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"
            Dim ComandoSQL As SqlCommand = New SqlCommand(StringaSQL_internal, CollegamentoSQL)
            ' The procedure name is bound as a parameter to the existence query in the same
            ' [dbo].[name] form used by the other routines in this class.
            ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando_internal & "]"
            Try
                TabellaSQL_internal = ComandoSQL.ExecuteReader
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try
            If ErroreFunzione_internal = False Then
                With TabellaSQL_internal
                    ' If no row is returned, this procedure is absent from the connected database.
                    ' The routine ends with the resource message and does not try the call.
                    If .HasRows = True Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader is closed here so that the connection is free for the stored
                    ' procedure command that follows.
                    .Close()
                End With
            End If
            If ErroreFunzione_internal = False Then
                Try
                    ComandoSQL = New SqlCommand(NomeComando_internal, CollegamentoSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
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
                    ' The output text buffer is sized at 4000 characters; a longer message from
                    ' the procedure does not fit in this buffer.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SIDOrganizzazione
                    NomeParametroSQL_internal = "@SIDArea"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SIDArea
                    NomeParametroSQL_internal = "@SIDDocumento"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The document identifier is the last input. The delete procedure gets no
                    ' name, link flag or image parameters.
                    ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SIDDocumento
                    Try
                        ' A failed execution gives code 1001 with the exception message. No
                        ' description lookup is done for it, because the block below is skipped.
                        ComandoSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try
                    If ErroreFunzione_internal = False Then
                        Try
                            NumeroErrore_internal = CInt(ComandoSQL.Parameters.Item("@Ritorno").Value)
                        Catch ex As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = ex.Message
                        End Try
                        Try
                            ' This overwrites the message set by a failed @Ritorno conversion. It
                            ' falls back to an empty string when the output is DBNull.
                            StringaErrore_internal = CStr(ComandoSQL.Parameters.Item("@StringaErrore").Value)
                        Catch ex As Exception
                            StringaErrore_internal = ""
                        End Try
                        ' Success again means a strictly positive return code, so a code of 0 from
                        ' the procedure counts as an error.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If
                        ' Only -1 and -2 keep the procedure's text. Any other code, positive ones
                        ' included, gets its description from StringaDescrizioneErrore35.
                        If (NumeroErrore_internal <> -1) And (NumeroErrore_internal <> -2) Then
                            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                        End If
                    End If
                End If
            End If
            CollegamentoSQL.Close()
        Else
            ' On a failed Open the routine returns without running the existence query, and
            ' NumeroErrore_internal stays at the 0 set at the start.
            ErroreFunzione_internal = True
        End If
    End Sub

    ''' <summary>
    ''' Renames a document of an area. The identifiers plus NomeDocumento are sent to the
    ''' SPDocumentoAreaModificaNome procedure, with no link flag or content.
    ''' </summary>
    Friend Sub SPDocumentoAreaModificaNome350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDArea As System.Guid, ByVal SIDDocumento As System.Guid, ByVal NomeDocumento As String)
        ' NomeComando_internal is resolved for SPDocumentoAreaModificaNome before anything else,
        ' because both the existence check and the final description lookup use it.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPDocumentoAreaModificaNome).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0
        Dim CollegamentoSQL As SqlConnection = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim ErroreCollegamento As Boolean = False
        Try
            CollegamentoSQL.Open()
        Catch ex As Exception
            ErroreCollegamento = True
            ' The exception text from Open becomes the only message the caller sees for a
            ' connection failure.
            StringaErrore_internal = ex.Message
        End Try
        If ErroreCollegamento = False Then
            ' Verifica che la stored procedure sia presente in questo data-base
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"
            Dim ComandoSQL As SqlCommand = New SqlCommand(StringaSQL_internal, CollegamentoSQL)
            ' The existence query binds [dbo].[name] for this procedure, and a procedure in
            ' another schema does not match.
            ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando_internal & "]"
            Try
                TabellaSQL_internal = ComandoSQL.ExecuteReader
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
                        ' Because of this resource message, a database without the rename
                        ' procedure reports a clear error instead of a failed execution.
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    .Close()
                End With
            End If
            If ErroreFunzione_internal = False Then
                Try
                    ' The existence-check command is replaced here. Its @NomeOggetto parameter is
                    ' not carried over to the new command.
                    ComandoSQL = New SqlCommand(NomeComando_internal, CollegamentoSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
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
                    ' As in the other routines, the explicit 4000 size lets the empty-string seed
                    ' work as an output buffer.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SIDOrganizzazione
                    NomeParametroSQL_internal = "@SIDArea"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SIDArea
                    NomeParametroSQL_internal = "@SIDDocumento"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SIDDocumento
                    NomeParametroSQL_internal = "@NomeDocumento"
                    ' The new name goes as VarChar with its size inferred from the string, in the
                    ' same way as the create routine.
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = NomeDocumento
                    Try
                        ' Any SqlException from the procedure lands here with code 1001, and its
                        ' message is kept unchanged.
                        ComandoSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try
                    If ErroreFunzione_internal = False Then
                        Try
                            NumeroErrore_internal = CInt(ComandoSQL.Parameters.Item("@Ritorno").Value)
                        Catch ex As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = ex.Message
                        End Try
                        Try
                            ' The text read here survives only when the code ends up as -1 or -2.
                            ' Otherwise it is replaced below.
                            StringaErrore_internal = CStr(ComandoSQL.Parameters.Item("@StringaErrore").Value)
                        Catch ex As Exception
                            StringaErrore_internal = ""
                        End Try
                        ' For example, a return of 2 marks success, but the description lookup
                        ' below still replaces the message for code 2.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If
                        If (NumeroErrore_internal <> -1) And (NumeroErrore_internal <> -2) Then
                            ' The integer code is cast to CodiciErrore35 and passed together with
                            ' this procedure's name, so the descriptions can differ per procedure.
                            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                        End If
                    End If
                End If
            End If
            ' The connection is closed after success and after any handled failure alike.
            CollegamentoSQL.Close()
        Else
            ErroreFunzione_internal = True
        End If
    End Sub

    Friend Sub SPDocumentoSitoCreaOModifica350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDSito As System.Guid, ByVal SIDDocumento As System.Guid, ByVal NomeDocumento As String, ByVal IsLink As Boolean, ByVal ImageDocumento As Byte())
        ' The object code here is SPDocumentoSitoCreaOModifica, so the existence check and the
        ' error descriptions refer to the site procedure.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPDocumentoSitoCreaOModifica).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0
        ' This connection is opened and closed inside the call and is not kept between calls.
        Dim CollegamentoSQL As SqlConnection = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim ErroreCollegamento As Boolean = False
        Try
            CollegamentoSQL.Open()
        Catch ex As Exception
            ErroreCollegamento = True
            StringaErrore_internal = ex.Message
        End Try
        If ErroreCollegamento = False Then
            ' Verifica che la stored procedure sia presente in questo data-base
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"
            Dim ComandoSQL As SqlCommand = New SqlCommand(StringaSQL_internal, CollegamentoSQL)
            ' The site procedure's name is checked in the dbo schema with the same parameterized
            ' object_id query.
            ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando_internal & "]"
            Try
                TabellaSQL_internal = ComandoSQL.ExecuteReader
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
                        ' A missing site procedure ends the call with the resource message and
                        ' without executing anything.
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    .Close()
                End With
            End If
            If ErroreFunzione_internal = False Then
                Try
                    ComandoSQL = New SqlCommand(NomeComando_internal, CollegamentoSQL)
                    ' From here the command is bound to the site procedure, and its parameters are
                    ' added by name below.
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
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
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ' @StringaErrore is an output-only buffer of 4000 characters, and its starting
                    ' value is an empty string.
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SIDOrganizzazione
                    NomeParametroSQL_internal = "@SIDSito"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The site identifier takes the place of the area identifier. All other inputs
                    ' match the area create or modify routine.
                    ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SIDSito
                    NomeParametroSQL_internal = "@SIDDocumento"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SIDDocumento
                    NomeParametroSQL_internal = "@NomeDocumento"
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = NomeDocumento
                    NomeParametroSQL_internal = "@IsLink"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The link flag and the image are both sent. Whether either one is used is
                    ' decided by the procedure itself.
                    ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = IsLink
                    NomeParametroSQL_internal = "@ImageDocumento"
                    TipoParametroSQL_internal = SqlDbType.Image
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Image is the SQL type used for the document's byte content.
                    ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = ImageDocumento
                    Try
                        ' An exception here gives code 1001 with the exception text, and the
                        ' return code is not read.
                        ComandoSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try
                    If ErroreFunzione_internal = False Then
                        Try
                            ' The return code is read only after a successful execution. If it
                            ' cannot be converted it becomes -1.
                            NumeroErrore_internal = CInt(ComandoSQL.Parameters.Item("@Ritorno").Value)
                        Catch ex As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = ex.Message
                        End Try
                        Try
                            ' An empty string is the fallback when the procedure leaves
                            ' @StringaErrore as DBNull.
                            StringaErrore_internal = CStr(ComandoSQL.Parameters.Item("@StringaErrore").Value)
                        Catch ex As Exception
                            StringaErrore_internal = ""
                        End Try
                        ' A strictly positive code is success. Zero and negative codes set
                        ' ErroreFunzione_internal True.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If
                        If (NumeroErrore_internal <> -1) And (NumeroErrore_internal <> -2) Then
                            ' Apart from -1 and -2, the message the caller sees is always the
                            ' description for the code, not the procedure's own text.
                            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                        End If
                    End If
                End If
            End If
            ' The connection is closed only after a successful Open.
            CollegamentoSQL.Close()
        Else
            ' A connection failure leaves ErroreFunzione_internal True, NumeroErrore_internal 0
            ' and the exception message from Open.
            ErroreFunzione_internal = True
        End If
    End Sub

End Class
