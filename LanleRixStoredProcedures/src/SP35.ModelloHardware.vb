' Runs three database stored procedures through the same call sequence: one deletes a hardware
' producer, one creates or modifies a hardware model, and one deletes a hardware model. Each
' method first takes the procedure name from Schema_internal by its CodiceOggetto35 code. It opens
' a connection and confirms that the procedure exists in sysobjects before building a
' StoredProcedure command. That command has output parameters @Ritorno and @StringaErrore plus the
' caller's input values. After execution the outputs become ErroreFunzione_internal,
' NumeroErrore_internal and StringaErrore_internal, which are class-level fields shared by every
' method. A caller must therefore read them after one call and before the next.
Imports LanleRix.StoredProcedures.CodiciErrore35
Imports LanleRix.StoredProcedures.CodiceOggetto35
Imports LanleRix.StoredProcedures.FunzioniComuni35
Partial Public Class SP35
#Region "Variabili interne alla classe" '===============================================

    '--------------------------------------------------------

#End Region 'Variabili interne alla classe ============================================

    '--------------------------------------------------------
    Friend Sub SPProduttoreHardwareElimina350(NomeServer As String, _
                               NomeDataBase As String, _
                               SwTestaDirittiEsecuzione As Boolean, _
                               SIDOrganizzazione As System.Guid, _
                               SIDTipoHardware As System.Guid, _
                               SIDProduttoreHardware As System.Guid)

        ' The procedure name comes from the schema object table, not a literal, so the same code
        ' follows whatever name Schema_internal holds. The three status fields are reset first so
        ' results from an earlier call on this instance cannot leak into this one.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPProduttoreHardwareElimina).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Dim ConnessioneSQL As New System.Data.SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim ComandoSQL As System.Data.SqlClient.SqlCommand

        Dim ErroreAperturaConnessione As Boolean
        ' If opening fails, only the message is recorded here; NumeroErrore_internal stays 0 and
        ' the caller detects the failure through ErroreFunzione_internal.
        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            ErroreAperturaConnessione = True
            StringaErrore_internal = ex.Message
        End Try
        ' Exit without calling Close, because the connection never opened.
        If ErroreAperturaConnessione = True Then
            ErroreFunzione_internal = True
            Exit Sub
        End If

        ' Checks that the stored procedure exists before calling it. object_id resolves the
        ' dbo-qualified name and the query returns a row only if that object is present in the
        ' database.
        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal &= " where id = object_id(N'[dbo].[' + @NomeComando + N']')"
        ComandoSQL = New System.Data.SqlClient.SqlCommand(StringaSQL_internal, ConnessioneSQL)
        ' The procedure name goes in as an NVarChar parameter and is joined inside the SQL
        ' expression, so it is never spliced into the statement text.
        ComandoSQL.Parameters.Add("@NomeComando", System.Data.SqlDbType.NVarChar, 4000).Value = NomeComando_internal
        Try
            TabellaSQL_internal = ComandoSQL.ExecuteReader
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try
        If ErroreFunzione_internal = False Then
            With TabellaSQL_internal
                ' No row means this database lacks the procedure, and the call stops with the
                ' resource message rather than a raw SQL error.
                If .HasRows Then
                    StringaErrore_internal = ""
                    ErroreFunzione_internal = False
                Else
                    ErroreFunzione_internal = True
                    StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' The reader must be closed before another command runs on the same connection;
                ' ADO.NET rejects a second command while a data reader is still open on it.
                .Close()
            End With
        End If
        If ErroreFunzione_internal Then
            ConnessioneSQL.Close()
            Exit Sub
        End If

        Try
            ' ComandoSQL is reused with the procedure name as text and CommandType
            ' StoredProcedure, so the parameters below bind to the procedure's own parameters.
            ComandoSQL = New System.Data.SqlClient.SqlCommand(NomeComando_internal, ConnessioneSQL)
            ComandoSQL.CommandType = System.Data.CommandType.StoredProcedure
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try
        If ErroreFunzione_internal Then
            ConnessioneSQL.Close()
            Exit Sub
        End If

        'Parametro di Ritorno
        NomeParametroSQL_internal = "@Ritorno"
        TipoParametroSQL_internal = System.Data.SqlDbType.Int
        ' @Ritorno is an ordinary output parameter, not a ReturnValue, so the procedure is
        ' expected to declare and set it; its result code drives the success test further down.
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ParametroSQL_internal.Value = 0
        ParametroSQL_internal.Direction = System.Data.ParameterDirection.Output

        'Parametro MessaggioErrore
        NomeParametroSQL_internal = "@StringaErrore"
        TipoParametroSQL_internal = System.Data.SqlDbType.NVarChar
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ' A variable-length output parameter needs an explicit Size, otherwise execution fails
        ' before the procedure runs; 4000 gives room for the procedure's message.
        ParametroSQL_internal.Size = 4000
        ParametroSQL_internal.Value = ""
        ParametroSQL_internal.Direction = System.Data.ParameterDirection.Output

        'Parametro SwTestaDirittiEsecuzione
        NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
        TipoParametroSQL_internal = System.Data.SqlDbType.Bit
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

        'Parametro SIDOrganizzazione
        NomeParametroSQL_internal = "@SIDOrganizzazione"
        TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

        'Parametro SIDTipoHardware
        NomeParametroSQL_internal = "@SIDTipoHardware"
        TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoHardware

        'Parametro SIDProduttoreHardware
        NomeParametroSQL_internal = "@SIDProduttoreHardware"
        TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDProduttoreHardware


        ' If execution throws, NumeroErrore_internal is set to 1001 and the exception text is
        ' kept. The early exit skips the StringaDescrizioneErrore35 lookup, so the caller sees the
        ' driver's message.
        Try
            ComandoSQL.ExecuteNonQuery()
        Catch ex As Exception
            ErroreFunzione_internal = True
            NumeroErrore_internal = 1001
            StringaErrore_internal = ex.Message
        End Try
        If ErroreFunzione_internal Then
            ConnessioneSQL.Close()
            Exit Sub
        End If

        Try
            ' If reading @Ritorno fails, the code becomes -1. The exception text stored here is
            ' overwritten on the next step by @StringaErrore, or by an empty string, so with -1
            ' the caller ends up with the procedure's own message.
            NumeroErrore_internal = ComandoSQL.Parameters.Item("@Ritorno").Value
        Catch ex As Exception
            NumeroErrore_internal = -1
            StringaErrore_internal = ex.Message
        End Try
        Try
            ' Assigning the output value to a String throws if it cannot be converted, for example
            ' a database null; the message then becomes empty instead of the call failing.
            StringaErrore_internal = ComandoSQL.Parameters.Item("@StringaErrore").Value
        Catch ex As Exception
            StringaErrore_internal = ""
        End Try

        ' Only a positive code counts as success. For example, @Ritorno = 1 gives
        ' ErroreFunzione_internal = False, while 0 or any negative value gives True.
        If NumeroErrore_internal > 0 Then
            ErroreFunzione_internal = False
        Else
            ErroreFunzione_internal = True
        End If

        ' For every code except -1 and -2 the message is replaced by the text
        ' StringaDescrizioneErrore35 looks up for this procedure and code. With @Ritorno = 3, the
        ' procedure's @StringaErrore is discarded in favour of the description for code 3; with
        ' -1, the procedure's message stays.
        If NumeroErrore_internal <> -1 And _
                NumeroErrore_internal <> -2 Then
            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
        End If
        ' Closing here covers every path that reached execution; each earlier exit after the
        ' connection opened closes it itself.
        ConnessioneSQL.Close()
    End Sub

    '--------------------------------------------------------
    Friend Sub SPModelloHardwareCreaOModifica350(NomeServer As String, _
                               NomeDataBase As String, _
                               SwTestaDirittiEsecuzione As Boolean, _
                               SIDOrganizzazione As System.Guid, _
                               SIDTipoHardware As System.Guid, _
                               SIDProduttoreHardware As System.Guid, _
                               ByRef SIDModelloHardware As System.Guid, _
                               DescrizioneModello As String, _
                               PartNumber As String, _
                               NoteModello As String)

        ' Follows the same open, existence check, build, execute and read sequence as the producer
        ' delete. In addition, the model identifier is passed both in and out, and the caller's
        ' ByRef variable is updated.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPModelloHardwareCreaOModifica).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Dim ConnessioneSQL As New System.Data.SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim ComandoSQL As System.Data.SqlClient.SqlCommand

        Dim ErroreAperturaConnessione As Boolean
        ' Open failure is handled as in the other procedures: message stored, flag set, exit
        ' without Close.
        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            ErroreAperturaConnessione = True
            StringaErrore_internal = ex.Message
        End Try
        If ErroreAperturaConnessione = True Then
            ErroreFunzione_internal = True
            Exit Sub
        End If

        ' The same sysobjects check guards against calling a procedure absent from this database.
        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal &= " where id = object_id(N'[dbo].[' + @NomeComando + N']')"
        ComandoSQL = New System.Data.SqlClient.SqlCommand(StringaSQL_internal, ConnessioneSQL)
        ComandoSQL.Parameters.Add("@NomeComando", System.Data.SqlDbType.NVarChar, 4000).Value = NomeComando_internal
        Try
            TabellaSQL_internal = ComandoSQL.ExecuteReader
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try
        If ErroreFunzione_internal = False Then
            With TabellaSQL_internal
                If .HasRows Then
                    StringaErrore_internal = ""
                    ErroreFunzione_internal = False
                Else
                    ErroreFunzione_internal = True
                    StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' Closed before the stored-procedure command is built on this connection.
                .Close()
            End With
        End If
        If ErroreFunzione_internal Then
            ConnessioneSQL.Close()
            Exit Sub
        End If

        Try
            ' The procedure command replaces the existence-check command held in ComandoSQL.
            ComandoSQL = New System.Data.SqlClient.SqlCommand(NomeComando_internal, ConnessioneSQL)
            ComandoSQL.CommandType = System.Data.CommandType.StoredProcedure
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try
        If ErroreFunzione_internal Then
            ConnessioneSQL.Close()
            Exit Sub
        End If

        'Parametro di Ritorno
        NomeParametroSQL_internal = "@Ritorno"
        TipoParametroSQL_internal = System.Data.SqlDbType.Int
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ParametroSQL_internal.Value = 0
        ParametroSQL_internal.Direction = System.Data.ParameterDirection.Output

        'Parametro MessaggioErrore
        NomeParametroSQL_internal = "@StringaErrore"
        TipoParametroSQL_internal = System.Data.SqlDbType.NVarChar
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ' Size 4000 is required for this variable-length output parameter, as in the other
        ' procedures.
        ParametroSQL_internal.Size = 4000
        ParametroSQL_internal.Value = ""
        ParametroSQL_internal.Direction = System.Data.ParameterDirection.Output

        'Parametro SwTestaDirittiEsecuzione
        NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
        TipoParametroSQL_internal = System.Data.SqlDbType.Bit
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ' Here the value is set through the returned parameter object; the delete procedures set
        ' it by looking the name up in Parameters, with the same result.
        ParametroSQL_internal.Value = SwTestaDirittiEsecuzione

        'Parametro SIDOrganizzazione
        NomeParametroSQL_internal = "@SIDOrganizzazione"
        TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ParametroSQL_internal.Value = SIDOrganizzazione

        'Parametro SIDTipoHardware
        NomeParametroSQL_internal = "@SIDTipoHardware"
        TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ParametroSQL_internal.Value = SIDTipoHardware

        'Parametro SIDProduttoreHardware
        NomeParametroSQL_internal = "@SIDProduttoreHardware"
        TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ParametroSQL_internal.Value = SIDProduttoreHardware

        'Parametro I_SIDModelloHardware
        NomeParametroSQL_internal = "@I_SIDModelloHardware"
        TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ParametroSQL_internal.Direction = System.Data.ParameterDirection.Input
        ParametroSQL_internal.Value = SIDModelloHardware

        'Parametro O_SIDModelloHardware
        NomeParametroSQL_internal = "@O_SIDModelloHardware"
        ' The identifier the procedure settles on comes back through a separate output parameter,
        ' which is later copied into the caller's ByRef argument.
        TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ParametroSQL_internal.Direction = System.Data.ParameterDirection.Output

        'Parametro DescrizioneModello
        NomeParametroSQL_internal = "@DescrizioneModello"
        ' The three text fields are sent as VarChar without a Size, so SqlClient sizes each
        ' parameter from the value assigned.
        TipoParametroSQL_internal = System.Data.SqlDbType.VarChar
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ParametroSQL_internal.Value = DescrizioneModello

        'Parametro PartNumber
        NomeParametroSQL_internal = "@PartNumber"
        TipoParametroSQL_internal = System.Data.SqlDbType.VarChar
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ParametroSQL_internal.Value = PartNumber

        'Parametro NoteModello
        NomeParametroSQL_internal = "@NoteModello"
        TipoParametroSQL_internal = System.Data.SqlDbType.VarChar
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ParametroSQL_internal.Value = NoteModello


        ' On an exception SIDModelloHardware is left as the caller passed it, because the early
        ' exit comes before the write-back.
        Try
            ComandoSQL.ExecuteNonQuery()
        Catch ex As Exception
            ErroreFunzione_internal = True
            NumeroErrore_internal = 1001
            StringaErrore_internal = ex.Message
        End Try
        If ErroreFunzione_internal Then
            ConnessioneSQL.Close()
            Exit Sub
        End If

        Try
            ' Reading the code uses the same fallback as the other procedures: -1 on failure, with
            ' the message then taken from @StringaErrore.
            NumeroErrore_internal = ComandoSQL.Parameters.Item("@Ritorno").Value
        Catch ex As Exception
            NumeroErrore_internal = -1
            StringaErrore_internal = ex.Message
        End Try
        Try
            StringaErrore_internal = ComandoSQL.Parameters.Item("@StringaErrore").Value
        Catch ex As Exception
            StringaErrore_internal = ""
        End Try
        Try
            ' The output identifier is copied back even when @Ritorno signals failure. If the
            ' value cannot be converted to a Guid, for example a database null, the caller
            ' receives GUID_NULLO_internal instead.
            SIDModelloHardware = ComandoSQL.Parameters.Item("@O_SIDModelloHardware").Value
        Catch ex As Exception
            SIDModelloHardware = GUID_NULLO_internal
        End Try

        ' Success again means a positive code; a caller should check ErroreFunzione_internal
        ' before relying on the returned identifier.
        If NumeroErrore_internal > 0 Then
            ErroreFunzione_internal = False
        Else
            ErroreFunzione_internal = True
        End If

        ' Codes -1 and -2 keep the message already held; any other code is replaced by the
        ' looked-up description.
        If NumeroErrore_internal <> -1 And _
                NumeroErrore_internal <> -2 Then
            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
        End If
        ConnessioneSQL.Close()
    End Sub

    '--------------------------------------------------------
    Friend Sub SPModelloHardwareElimina350(NomeServer As String, _
                               NomeDataBase As String, _
                               SwTestaDirittiEsecuzione As Boolean, _
                               SIDOrganizzazione As System.Guid, _
                               SIDTipoHardware As System.Guid, _
                               SIDProduttoreHardware As System.Guid, _
                               SIDModelloHardware As System.Guid)

        ' Deletes a model identified by organization, hardware type, producer and model
        ' identifiers, using the same call sequence as the other two procedures.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPModelloHardwareElimina).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Dim ConnessioneSQL As New System.Data.SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim ComandoSQL As System.Data.SqlClient.SqlCommand

        Dim ErroreAperturaConnessione As Boolean
        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            ErroreAperturaConnessione = True
            StringaErrore_internal = ex.Message
        End Try
        If ErroreAperturaConnessione = True Then
            ErroreFunzione_internal = True
            Exit Sub
        End If

        ' The existence check again stops the call with the resource message if the procedure is
        ' absent.
        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal &= " where id = object_id(N'[dbo].[' + @NomeComando + N']')"
        ComandoSQL = New System.Data.SqlClient.SqlCommand(StringaSQL_internal, ConnessioneSQL)
        ComandoSQL.Parameters.Add("@NomeComando", System.Data.SqlDbType.NVarChar, 4000).Value = NomeComando_internal
        Try
            TabellaSQL_internal = ComandoSQL.ExecuteReader
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try
        If ErroreFunzione_internal = False Then
            With TabellaSQL_internal
                If .HasRows Then
                    StringaErrore_internal = ""
                    ErroreFunzione_internal = False
                Else
                    ErroreFunzione_internal = True
                    StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' The reader must be closed here before the next command uses the connection.
                .Close()
            End With
        End If
        If ErroreFunzione_internal Then
            ConnessioneSQL.Close()
            Exit Sub
        End If

        Try
            ComandoSQL = New System.Data.SqlClient.SqlCommand(NomeComando_internal, ConnessioneSQL)
            ComandoSQL.CommandType = System.Data.CommandType.StoredProcedure
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try
        If ErroreFunzione_internal Then
            ConnessioneSQL.Close()
            Exit Sub
        End If

        'Parametro di Ritorno
        NomeParametroSQL_internal = "@Ritorno"
        TipoParametroSQL_internal = System.Data.SqlDbType.Int
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ParametroSQL_internal.Value = 0
        ParametroSQL_internal.Direction = System.Data.ParameterDirection.Output

        'Parametro MessaggioErrore
        NomeParametroSQL_internal = "@StringaErrore"
        TipoParametroSQL_internal = System.Data.SqlDbType.NVarChar
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ' Output size set for the message, as in the other procedures.
        ParametroSQL_internal.Size = 4000
        ParametroSQL_internal.Value = ""
        ParametroSQL_internal.Direction = System.Data.ParameterDirection.Output

        'Parametro SwTestaDirittiEsecuzione
        NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
        TipoParametroSQL_internal = System.Data.SqlDbType.Bit
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

        'Parametro SIDOrganizzazione
        NomeParametroSQL_internal = "@SIDOrganizzazione"
        TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

        'Parametro SIDTipoHardware
        NomeParametroSQL_internal = "@SIDTipoHardware"
        TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoHardware

        'Parametro SIDProduttoreHardware
        NomeParametroSQL_internal = "@SIDProduttoreHardware"
        TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDProduttoreHardware

        'Parametro SIDModelloHardware
        NomeParametroSQL_internal = "@SIDModelloHardware"
        ' The model identifier is the only input beyond the producer delete's set; all four
        ' identifiers are passed by value and none is returned.
        TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDModelloHardware


        ' An execution exception records code 1001 and the driver's message and exits before any
        ' description lookup.
        Try
            ComandoSQL.ExecuteNonQuery()
        Catch ex As Exception
            ErroreFunzione_internal = True
            NumeroErrore_internal = 1001
            StringaErrore_internal = ex.Message
        End Try
        If ErroreFunzione_internal Then
            ConnessioneSQL.Close()
            Exit Sub
        End If

        Try
            ' A failed read of @Ritorno yields -1, and the message then comes from @StringaErrore
            ' or is left empty.
            NumeroErrore_internal = ComandoSQL.Parameters.Item("@Ritorno").Value
        Catch ex As Exception
            NumeroErrore_internal = -1
            StringaErrore_internal = ex.Message
        End Try
        Try
            StringaErrore_internal = ComandoSQL.Parameters.Item("@StringaErrore").Value
        Catch ex As Exception
            StringaErrore_internal = ""
        End Try

        ' Zero or a negative code marks the delete as failed; only a positive code clears the
        ' flag.
        If NumeroErrore_internal > 0 Then
            ErroreFunzione_internal = False
        Else
            ErroreFunzione_internal = True
        End If

        ' Outside -1 and -2, the message is rebuilt from StringaDescrizioneErrore35 using this
        ' procedure's name and the returned code.
        If NumeroErrore_internal <> -1 And _
                NumeroErrore_internal <> -2 Then
            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
        End If
        ' The connection is closed on this final path; earlier exits after opening close it
        ' themselves.
        ConnessioneSQL.Close()
    End Sub
End Class
