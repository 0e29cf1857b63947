' Calls four stored procedures that rename, create or update, and delete documents for a building
' or a piano, and each one runs the same sequence on its own new SqlConnection. Each method looks
' up the procedure name in Schema_internal through a CodiceOggetto35 code, opens a connection
' built by StringaConnessione, and checks in Sysobjects that the procedure exists under dbo. It
' then calls the procedure with two output parameters, @Ritorno and @StringaErrore, followed by
' its own inputs. Nothing is returned: the outcome is left in ErroreFunzione_internal,
' NumeroErrore_internal and StringaErrore_internal, which each call overwrites, so a caller must
' read them before the next call on the same instance. A strictly positive @Ritorno counts as
' success, and zero, negative values or an exception during execution are reported as errors.
Partial Public Class SP35

#Region " Dichiarazioni "

#End Region

#Region " SPDocumentoBuildingModificaNome "

    ''' <summary>
    ''' Runs the procedure registered under CodiceOggetto35.SPDocumentoBuildingModificaNome, passing
    ''' the SIDOrganizzazione, SIDBuilding and SIDDocumento identifiers and the new NomeDocumento.
    ''' SwTestaDirittiEsecuzione is only forwarded as a bit, and its effect is decided inside the
    ''' procedure.
    ''' </summary>
    Friend Sub SPDocumentoBuildingModificaNome350(ByVal NomeServer As String,
                                               ByVal NomeDataBase As String,
                                               ByVal SwTestaDirittiEsecuzione As Boolean,
                                               ByVal SIDOrganizzazione As Guid,
                                               ByVal SIDBuilding As Guid,
                                               ByVal SIDDocumento As Guid,
                                               ByVal NomeDocumento As String)

        ' The name is resolved first because three later steps use it: the existence check, the
        ' command text, and the error-description lookup at the end.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPDocumentoBuildingModificaNome).NomeOggetto

        ' Only the flag and the number are reset here. StringaErrore_internal keeps its previous
        ' value until a later step on whichever path is taken assigns it.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' If Open fails, the jump goes to ErroreConnessione, past the Close call, because no
        ' connection is open. NumeroErrore_internal stays 0 in that case.
        Dim CNSQL As New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Try
            CNSQL.Open()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
            GoTo ErroreConnessione
        End Try

        'Controlla se la versione dello SQLServer supporta questa procedura

        StringaSQL_internal = "Select * from Sysobjects"
        ' object_id returns NULL for a name that does not exist, and comparing id with NULL
        ' matches no row. An empty result therefore means the procedure is absent from this
        ' database.
        StringaSQL_internal &= " where id = object_id(@NomeOggetto)"

        Dim CMDSQL As New SqlClient.SqlCommand(StringaSQL_internal, CNSQL)
        ' The name is bracketed and qualified with dbo so object_id resolves it in that schema
        ' whatever the login's default schema is. It travels as a parameter rather than being
        ' joined into the SQL text.
        CMDSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando_internal & "]"

        Try
            ' If this throws, the HasRows test is skipped, and the jump that follows still closes
            ' the connection.
            TabellaSQL_internal = CMDSQL.ExecuteReader
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try
        If (ErroreFunzione_internal = False) Then
            With TabellaSQL_internal
                ' Only the presence of a row matters here; no Sysobjects column is read.
                If (.HasRows = True) Then
                    StringaErrore_internal = ""
                    ErroreFunzione_internal = False
                Else
                    ErroreFunzione_internal = True
                    StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' The reader has to be closed before the procedure runs on the same connection.
                ' SqlClient allows only one open reader per connection unless multiple active
                ' result sets are enabled.
                .Close()
            End With
        End If

        If (ErroreFunzione_internal = True) Then GoTo ChiudiConnessione

        Try
            ' CMDSQL is replaced by a new command that calls the procedure by name, so the
            ' existence query and its @NomeOggetto parameter are not carried over.
            CMDSQL = New SqlClient.SqlCommand(NomeComando_internal, CNSQL)
            CMDSQL.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
            GoTo ChiudiConnessione
        End Try

        'Passaggio dei Parametri

        'Parametri di Output

        NomeParametroSQL_internal = "@Ritorno"
        TipoParametroSQL_internal = SqlDbType.Int
        ' @Ritorno receives the procedure's result code. Parameters of a stored-procedure command
        ' are matched by name, so declaring the outputs before the inputs does not change which
        ' value each procedure parameter receives.
        ParametroSQL_internal = CMDSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ParametroSQL_internal.Value = 0
        ParametroSQL_internal.Direction = ParameterDirection.Output

        NomeParametroSQL_internal = "@StringaErrore"
        TipoParametroSQL_internal = SqlDbType.NVarChar
        ParametroSQL_internal = CMDSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ' An output NVarChar needs an explicit Size, or ADO.NET rejects the command at execution.
        ' 4000 is the largest non-MAX NVarChar length, so longer text set by the procedure arrives
        ' cut to that length.
        ParametroSQL_internal.Size = 4000
        ParametroSQL_internal.Value = ""
        ParametroSQL_internal.Direction = ParameterDirection.Output

        'Parametri specifici della stored

        NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
        TipoParametroSQL_internal = SqlDbType.Bit
        ParametroSQL_internal = CMDSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ' Each input is added and then set through the collection indexer by name, which returns
        ' the same parameter object that ParametroSQL_internal holds.
        CMDSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione


        NomeParametroSQL_internal = "@SIDOrganizzazione"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = CMDSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        CMDSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

        NomeParametroSQL_internal = "@SIDBuilding"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = CMDSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        CMDSQL.Parameters(NomeParametroSQL_internal).Value = SIDBuilding

        NomeParametroSQL_internal = "@SIDDocumento"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = CMDSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        CMDSQL.Parameters(NomeParametroSQL_internal).Value = SIDDocumento

        NomeParametroSQL_internal = "@NomeDocumento"
        ' No Size is set, so SqlClient sizes this parameter from the length of the string passed
        ' in.
        TipoParametroSQL_internal = SqlDbType.VarChar
        ParametroSQL_internal = CMDSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        CMDSQL.Parameters(NomeParametroSQL_internal).Value = NomeDocumento


        Try
            ' Any exception from the call, including an error raised inside the procedure, becomes
            ' NumeroErrore_internal 1001 with the exception text. The jump below then skips the
            ' output reads and the description lookup, so for 1001 StringaErrore_internal holds
            ' ex.Message.
            CMDSQL.ExecuteNonQuery()
        Catch ex As Exception
            ErroreFunzione_internal = True
            NumeroErrore_internal = 1001
            StringaErrore_internal = ex.Message
        End Try
        If (ErroreFunzione_internal = True) Then GoTo ChiudiConnessione

        Try
            ' A DBNull @Ritorno fails this conversion and is recorded as -1. That value later
            ' stops the message from being replaced by the description lookup.
            NumeroErrore_internal = CType(CMDSQL.Parameters("@Ritorno").Value, Integer)
        Catch ex As Exception
            NumeroErrore_internal = -1
            StringaErrore_internal = ex.Message
        End Try

        Try
            ' This read overwrites whatever message the previous step set. A DBNull output cannot
            ' be converted to String, so the catch leaves an empty string.
            StringaErrore_internal = CType(CMDSQL.Parameters("@StringaErrore").Value, String)
        Catch ex As Exception
            StringaErrore_internal = ""
        End Try

        ' Success means a strictly positive code. For example, @Ritorno 3 gives
        ' ErroreFunzione_internal False, while 0, -1 or -2 give True.
        If (NumeroErrore_internal > 0) Then
            ErroreFunzione_internal = False
        Else
            ErroreFunzione_internal = True
        End If

        ' For -1 and -2, the text read from @StringaErrore is kept. Every other code, success
        ' codes included, is replaced by the description StringaDescrizioneErrore35 returns for
        ' that code cast to CodiciErrore35. For example, @Ritorno -2 keeps the procedure's own
        ' text, while @Ritorno 0 gets the looked-up description.
        If (NumeroErrore_internal <> -1) And (NumeroErrore_internal <> -2) Then
            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
        End If

ChiudiConnessione:

        ' Every path that opened the connection reaches this point, including the early exits
        ' after a failed existence check or a failed command setup.
        CNSQL.Close()

ErroreConnessione:

        Exit Sub

    End Sub

#End Region

#Region " SPDocumentoPianoCreaOModifica "

    ''' <summary>
    ''' Follows the same sequence as SPDocumentoBuildingModificaNome350, but for the procedure under
    ''' CodiceOggetto35.SPDocumentoPianoCreaOModifica. It passes SIDPiano instead of SIDBuilding and
    ''' adds two inputs: the IsLink flag and the document bytes.
    ''' </summary>
    Friend Sub SPDocumentoPianoCreaOModifica350(ByVal NomeServer As String,
                                               ByVal NomeDataBase As String,
                                               ByVal SwTestaDirittiEsecuzione As Boolean,
                                               ByVal SIDOrganizzazione As Guid,
                                               ByVal SIDPiano As Guid,
                                               ByVal SIDDocumento As Guid,
                                               ByVal NomeDocumento As String,
                                               ByVal IsLink As Boolean,
                                               ByVal ImageDocumento As Byte())

        ' Only this object code distinguishes the procedure called here. The connection, the
        ' existence check and the result handling below repeat the other methods step for step.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPDocumentoPianoCreaOModifica).NomeOggetto

        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Dim CNSQL As New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Try
            CNSQL.Open()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
            ' As elsewhere in this class, a failed Open bypasses the Close at ChiudiConnessione.
            GoTo ErroreConnessione
        End Try

        'Controlla se la versione dello SQLServer supporta questa procedura

        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal &= " where id = object_id(@NomeOggetto)"

        Dim CMDSQL As New SqlClient.SqlCommand(StringaSQL_internal, CNSQL)
        ' The check uses the resolved name from Schema_internal, so it tests the same procedure
        ' that is executed afterwards.
        CMDSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando_internal & "]"

        Try
            TabellaSQL_internal = CMDSQL.ExecuteReader
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try
        If (ErroreFunzione_internal = False) Then
            With TabellaSQL_internal
                If (.HasRows = True) Then
                    StringaErrore_internal = ""
                    ErroreFunzione_internal = False
                Else
                    ErroreFunzione_internal = True
                    ' When the procedure is missing, this resource text is the final message, and
                    ' NumeroErrore_internal remains 0.
                    StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                .Close()
            End With
        End If

        ' This jump is taken both when the procedure is missing and when the existence query
        ' itself failed. In either case the connection is still closed.
        If (ErroreFunzione_internal = True) Then GoTo ChiudiConnessione

        Try
            CMDSQL = New SqlClient.SqlCommand(NomeComando_internal, CNSQL)
            CMDSQL.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
            GoTo ChiudiConnessione
        End Try

        'Passaggio dei Parametri

        'Parametri di Output

        NomeParametroSQL_internal = "@Ritorno"
        TipoParametroSQL_internal = SqlDbType.Int
        ParametroSQL_internal = CMDSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ParametroSQL_internal.Value = 0
        ParametroSQL_internal.Direction = ParameterDirection.Output

        NomeParametroSQL_internal = "@StringaErrore"
        TipoParametroSQL_internal = SqlDbType.NVarChar
        ParametroSQL_internal = CMDSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ' As with the other output parameters in this class, the explicit 4000 Size is what lets
        ' the command execute with an NVarChar output.
        ParametroSQL_internal.Size = 4000
        ParametroSQL_internal.Value = ""
        ParametroSQL_internal.Direction = ParameterDirection.Output

        'Parametri specifici della stored

        NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
        TipoParametroSQL_internal = SqlDbType.Bit
        ParametroSQL_internal = CMDSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        CMDSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione


        NomeParametroSQL_internal = "@SIDOrganizzazione"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = CMDSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        CMDSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

        NomeParametroSQL_internal = "@SIDPiano"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = CMDSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        CMDSQL.Parameters(NomeParametroSQL_internal).Value = SIDPiano

        NomeParametroSQL_internal = "@SIDDocumento"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = CMDSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        CMDSQL.Parameters(NomeParametroSQL_internal).Value = SIDDocumento

        NomeParametroSQL_internal = "@NomeDocumento"
        TipoParametroSQL_internal = SqlDbType.VarChar
        ParametroSQL_internal = CMDSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        CMDSQL.Parameters(NomeParametroSQL_internal).Value = NomeDocumento

        NomeParametroSQL_internal = "@IsLink"
        TipoParametroSQL_internal = SqlDbType.Bit
        ParametroSQL_internal = CMDSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ' IsLink is sent as a bit. How it relates to ImageDocumento is decided inside the
        ' procedure, not here.
        CMDSQL.Parameters(NomeParametroSQL_internal).Value = IsLink

        NomeParametroSQL_internal = "@ImageDocumento"
        TipoParametroSQL_internal = SqlDbType.Image
        ParametroSQL_internal = CMDSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ' The byte array is passed whole with no Size set, so SqlClient takes the length from the
        ' array itself.
        CMDSQL.Parameters(NomeParametroSQL_internal).Value = ImageDocumento

        Try
            ' The document bytes travel in this single call. A timeout or any size error from the
            ' server surfaces here and is reported as code 1001.
            CMDSQL.ExecuteNonQuery()
        Catch ex As Exception
            ErroreFunzione_internal = True
            NumeroErrore_internal = 1001
            StringaErrore_internal = ex.Message
        End Try
        If (ErroreFunzione_internal = True) Then GoTo ChiudiConnessione

        Try
            ' A DBNull result is recorded as -1 here, exactly as in the building rename.
            NumeroErrore_internal = CType(CMDSQL.Parameters("@Ritorno").Value, Integer)
        Catch ex As Exception
            NumeroErrore_internal = -1
            StringaErrore_internal = ex.Message
        End Try

        Try
            StringaErrore_internal = CType(CMDSQL.Parameters("@StringaErrore").Value, String)
        Catch ex As Exception
            StringaErrore_internal = ""
        End Try

        ' Only a positive code clears the error flag, so a procedure that returns 0 on success
        ' would be reported as a failure.
        If (NumeroErrore_internal > 0) Then
            ErroreFunzione_internal = False
        Else
            ErroreFunzione_internal = True
        End If

        If (NumeroErrore_internal <> -1) And (NumeroErrore_internal <> -2) Then
            ' The description lookup uses the same procedure name resolved at the start, paired
            ' with the numeric code.
            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
        End If

ChiudiConnessione:

        ' The connection is closed only when it was opened. Each method creates and closes its own
        ' connection and none is kept between calls.
        CNSQL.Close()

ErroreConnessione:

        Exit Sub

    End Sub

#End Region

#Region " SPDocumentoPianoElimina "

    ''' <summary>
    ''' The deletion variant has the same connection, existence check and result handling as the
    ''' others. Its only inputs are the rights flag and the three identifiers; no name or content is
    ''' sent.
    ''' </summary>
    Friend Sub SPDocumentoPianoElimina350(ByVal NomeServer As String,
                                               ByVal NomeDataBase As String,
                                               ByVal SwTestaDirittiEsecuzione As Boolean,
                                               ByVal SIDOrganizzazione As Guid,
                                               ByVal SIDPiano As Guid,
                                               ByVal SIDDocumento As Guid)

        ' The object code picks which procedure runs. Everything after it differs from the other
        ' methods only in which inputs are added.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPDocumentoPianoElimina).NomeOggetto

        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Dim CNSQL As New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Try
            CNSQL.Open()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
            ' A failed Open leaves StringaErrore_internal set to the connection error text while
            ' NumeroErrore_internal stays 0.
            GoTo ErroreConnessione
        End Try

        'Controlla se la versione dello SQLServer supporta questa procedura

        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal &= " where id = object_id(@NomeOggetto)"

        Dim CMDSQL As New SqlClient.SqlCommand(StringaSQL_internal, CNSQL)
        ' The lookup parameter is bound to the same resolved name that becomes the command text
        ' below.
        CMDSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando_internal & "]"

        Try
            TabellaSQL_internal = CMDSQL.ExecuteReader
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try
        If (ErroreFunzione_internal = False) Then
            With TabellaSQL_internal
                If (.HasRows = True) Then
                    StringaErrore_internal = ""
                    ErroreFunzione_internal = False
                Else
                    ErroreFunzione_internal = True
                    StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' Closing the reader frees the connection for the delete call that follows.
                .Close()
            End With
        End If

        ' If the existence check fails, no delete is attempted and nothing changes in the database
        ' from this call.
        If (ErroreFunzione_internal = True) Then GoTo ChiudiConnessione

        Try
            CMDSQL = New SqlClient.SqlCommand(NomeComando_internal, CNSQL)
            ' This setup only builds the command. It does not contact the server, so it fails only
            ' on unusual arguments, and then the connection is closed.
            CMDSQL.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
            GoTo ChiudiConnessione
        End Try

        'Passaggio dei Parametri

        'Parametri di Output

        NomeParametroSQL_internal = "@Ritorno"
        TipoParametroSQL_internal = SqlDbType.Int
        ParametroSQL_internal = CMDSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ParametroSQL_internal.Value = 0
        ParametroSQL_internal.Direction = ParameterDirection.Output

        NomeParametroSQL_internal = "@StringaErrore"
        TipoParametroSQL_internal = SqlDbType.NVarChar
        ParametroSQL_internal = CMDSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ParametroSQL_internal.Size = 4000
        ParametroSQL_internal.Value = ""
        ParametroSQL_internal.Direction = ParameterDirection.Output

        'Parametri specifici della stored

        NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
        TipoParametroSQL_internal = SqlDbType.Bit
        ParametroSQL_internal = CMDSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        CMDSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione


        NomeParametroSQL_internal = "@SIDOrganizzazione"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = CMDSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        CMDSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

        NomeParametroSQL_internal = "@SIDPiano"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = CMDSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ' @SIDPiano together with @SIDDocumento tells the procedure which document to remove,
        ' scoped by @SIDOrganizzazione.
        CMDSQL.Parameters(NomeParametroSQL_internal).Value = SIDPiano

        NomeParametroSQL_internal = "@SIDDocumento"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = CMDSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        CMDSQL.Parameters(NomeParametroSQL_internal).Value = SIDDocumento

        Try
            ' A server-side error during the delete is reported as 1001 with the exception text,
            ' and the output parameters are never read.
            CMDSQL.ExecuteNonQuery()
        Catch ex As Exception
            ErroreFunzione_internal = True
            NumeroErrore_internal = 1001
            StringaErrore_internal = ex.Message
        End Try
        If (ErroreFunzione_internal = True) Then GoTo ChiudiConnessione

        Try
            NumeroErrore_internal = CType(CMDSQL.Parameters("@Ritorno").Value, Integer)
        Catch ex As Exception
            NumeroErrore_internal = -1
            StringaErrore_internal = ex.Message
        End Try

        Try
            StringaErrore_internal = CType(CMDSQL.Parameters("@StringaErrore").Value, String)
        Catch ex As Exception
            StringaErrore_internal = ""
        End Try

        ' A delete succeeds in the caller's view only if the procedure sets a positive @Ritorno.
        If (NumeroErrore_internal > 0) Then
            ErroreFunzione_internal = False
        Else
            ErroreFunzione_internal = True
        End If

        If (NumeroErrore_internal <> -1) And (NumeroErrore_internal <> -2) Then
            ' Codes other than -1 and -2 get their text from the shared description table,
            ' replacing anything the procedure wrote into @StringaErrore.
            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
        End If

ChiudiConnessione:

        ' The close comes after the outputs have been read, because output parameter values are
        ' available only once the command has completed.
        CNSQL.Close()

ErroreConnessione:

        Exit Sub

    End Sub

#End Region

#Region " SPDocumentoPianoModificaNome "

    Friend Sub SPDocumentoPianoModificaNome350(ByVal NomeServer As String,
                                               ByVal NomeDataBase As String,
                                               ByVal SwTestaDirittiEsecuzione As Boolean,
                                               ByVal SIDOrganizzazione As Guid,
                                               ByVal SIDPiano As Guid,
                                               ByVal SIDDocumento As Guid,
                                               ByVal NomeDocumento As String)

        ' The resolved name feeds both the existence check and the call, so a missing entry in the
        ' schema for this code affects both.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPDocumentoPianoModificaNome).NomeOggetto

        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Dim CNSQL As New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Try
            CNSQL.Open()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
            ' The Close is skipped on this path because the connection never opened.
            GoTo ErroreConnessione
        End Try

        'Controlla se la versione dello SQLServer supporta questa procedura

        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal &= " where id = object_id(@NomeOggetto)"

        Dim CMDSQL As New SqlClient.SqlCommand(StringaSQL_internal, CNSQL)
        ' The name is bracketed and qualified with dbo, so object_id looks only in that schema.
        CMDSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando_internal & "]"

        Try
            TabellaSQL_internal = CMDSQL.ExecuteReader
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try
        If (ErroreFunzione_internal = False) Then
            With TabellaSQL_internal
                If (.HasRows = True) Then
                    StringaErrore_internal = ""
                    ErroreFunzione_internal = False
                Else
                    ErroreFunzione_internal = True
                    StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' The reader is closed on both branches, whether or not the procedure was found.
                .Close()
            End With
        End If

        If (ErroreFunzione_internal = True) Then GoTo ChiudiConnessione

        Try
            CMDSQL = New SqlClient.SqlCommand(NomeComando_internal, CNSQL)
            ' With CommandType.StoredProcedure, the command text is taken as a procedure name and
            ' the parameters are sent by name.
            CMDSQL.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
            GoTo ChiudiConnessione
        End Try

        'Passaggio dei Parametri

        'Parametri di Output

        NomeParametroSQL_internal = "@Ritorno"
        TipoParametroSQL_internal = SqlDbType.Int
        ParametroSQL_internal = CMDSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ParametroSQL_internal.Value = 0
        ParametroSQL_internal.Direction = ParameterDirection.Output

        NomeParametroSQL_internal = "@StringaErrore"
        TipoParametroSQL_internal = SqlDbType.NVarChar
        ParametroSQL_internal = CMDSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ' The Size must be set before execution so the procedure's message fits on the way back.
        ParametroSQL_internal.Size = 4000
        ParametroSQL_internal.Value = ""
        ParametroSQL_internal.Direction = ParameterDirection.Output

        'Parametri specifici della stored

        NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
        TipoParametroSQL_internal = SqlDbType.Bit
        ParametroSQL_internal = CMDSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        CMDSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

        NomeParametroSQL_internal = "@SIDOrganizzazione"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = CMDSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        CMDSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

        NomeParametroSQL_internal = "@SIDPiano"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = CMDSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        CMDSQL.Parameters(NomeParametroSQL_internal).Value = SIDPiano

        NomeParametroSQL_internal = "@SIDDocumento"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = CMDSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        CMDSQL.Parameters(NomeParametroSQL_internal).Value = SIDDocumento

        NomeParametroSQL_internal = "@NomeDocumento"
        TipoParametroSQL_internal = SqlDbType.VarChar
        ParametroSQL_internal = CMDSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ' The new name goes as VarChar, with its length taken from the string value.
        CMDSQL.Parameters(NomeParametroSQL_internal).Value = NomeDocumento


        Try
            ' Only exceptions are mapped to 1001. A procedure that ends normally reports its
            ' outcome through @Ritorno instead.
            CMDSQL.ExecuteNonQuery()
        Catch ex As Exception
            ErroreFunzione_internal = True
            NumeroErrore_internal = 1001
            StringaErrore_internal = ex.Message
        End Try
        If (ErroreFunzione_internal = True) Then GoTo ChiudiConnessione

        Try
            ' The code is read before the message because the later branches depend on it.
            NumeroErrore_internal = CType(CMDSQL.Parameters("@Ritorno").Value, Integer)
        Catch ex As Exception
            NumeroErrore_internal = -1
            StringaErrore_internal = ex.Message
        End Try

        Try
            ' An empty string is used when the procedure left @StringaErrore as NULL.
            StringaErrore_internal = CType(CMDSQL.Parameters("@StringaErrore").Value, String)
        Catch ex As Exception
            StringaErrore_internal = ""
        End Try

        ' For example, @Ritorno 1 clears the error flag, while @Ritorno -1 from a failed
        ' conversion keeps it set.
        If (NumeroErrore_internal > 0) Then
            ErroreFunzione_internal = False
        Else
            ErroreFunzione_internal = True
        End If

        If (NumeroErrore_internal <> -1) And (NumeroErrore_internal <> -2) Then
            ' The code is cast to CodiciErrore35 only to select the description. A value with no
            ' named member in that enumeration is still passed through as a number.
            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
        End If

ChiudiConnessione:

        ' The connection is closed after every outcome that got past Open, so repeated calls do
        ' not leave connections open.
        CNSQL.Close()

ErroreConnessione:

        Exit Sub

    End Sub

#End Region

End Class
