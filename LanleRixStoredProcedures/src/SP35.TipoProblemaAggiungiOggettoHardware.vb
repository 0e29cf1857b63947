' Wraps four stored procedures, named for removing or adding authorized hardware on problem types,
' and runs each one through the same sequence on its own SqlConnection. A call takes the procedure
' name from Schema_internal and opens the connection. It then checks in Sysobjects that a dbo
' object with that name exists, binds @Ritorno and @StringaErrore as outputs plus the flag and
' GUID inputs, and executes the procedure. Results are not returned but left in the shared fields
' ErroreFunzione_internal, NumeroErrore_internal and StringaErrore_internal, so a caller must read
' them before the next call on the same instance overwrites them. Only a positive @Ritorno counts
' as success.
Partial Public Class SP35

#Region "TIPO PROBLEMA 3"

    ''' <summary>
    ''' Runs the removal procedure for an authorized hardware type under a level-three problem type.
    ''' It sends the organisation, three problem-type GUIDs and separate hardware type, producer and
    ''' model GUIDs. NomeServer and NomeDataBase only feed StringaConnessione, and
    ''' SwTestaDirittiEsecuzione is passed on as a bit without being examined here.
    ''' </summary>
    Friend Sub SPTipoProblema3RimuoviTipoHardwareAutorizzato350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal TipoProblema1 As System.Guid, ByVal TipoProblema2 As System.Guid, ByVal TipoProblema3 As System.Guid, ByVal TipoHardware As System.Guid, ByVal ProduttoreHardware As System.Guid, ByVal ModelloHardware As System.Guid)
        ' The name is looked up once from the enum code and then used for both the existence check
        ' and the command text, so both steps always target the same object.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoProblema3RimuoviTipoHardwareAutorizzato).NomeOggetto
        ErroreFunzione_internal = False
        ' The flag and number are reset so an earlier call's outcome does not leak.
        ' StringaErrore_internal is not reset here, but every later path assigns it.
        NumeroErrore_internal = 0
        Dim DBSQL As New System.Data.SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Try
            ' If Open throws, the exception text becomes the message and NumeroErrore_internal
            ' stays 0. A missing procedure also leaves 0, so the number alone cannot tell these
            ' two failures apart.
            DBSQL.Open()
        Catch ex As Exception
            StringaErrore_internal = ex.Message
            ErroreFunzione_internal = True
        End Try
        If Not (ErroreFunzione_internal) Then
            ' object_id returns NULL when no object has that name, and id = NULL matches no row.
            ' An absent procedure therefore gives an empty reader rather than an exception.
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"
            Dim ComandoSQL As New System.Data.SqlClient.SqlCommand(StringaSQL_internal, DBSQL)
            ' Wrapping the name as [dbo].[name] limits the check to the dbo schema.
            ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
            Try
                TabellaSQL_internal = ComandoSQL.ExecuteReader
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            If Not (ErroreFunzione_internal) Then
                With TabellaSQL_internal
                    ' Only the presence of a row matters; no column is read. With no row the call
                    ' ends with the resource text Procedura_non_disponibile_per_questa_versione
                    ' and NumeroErrore_internal still 0.
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader has to be closed before the same connection runs the procedure,
                    ' because by default a SqlConnection allows only one open reader.
                    .Close()
                End With
            End If


            If Not (ErroreFunzione_internal) Then
                Try
                    ' A fresh command replaces the check query, so the @NomeOggetto parameter is
                    ' not carried into the procedure call.
                    ComandoSQL = New System.Data.SqlClient.SqlCommand(NomeComando_internal, DBSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try

                If Not (ErroreFunzione_internal) Then
                    ' @Ritorno and @StringaErrore are outputs that the procedure fills with its
                    ' result code and message. Their starting values, 0 and empty, only matter
                    ' until ExecuteNonQuery returns.
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = System.Data.ParameterDirection.Output
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' A variable-length output parameter needs an explicit size, and 4000 is the
                    ' largest non-max nvarchar length.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = System.Data.ParameterDirection.Output
                    ' With CommandType.StoredProcedure the parameters bind by name, so their order
                    ' need not match the procedure's, but every name must be one the procedure
                    ' declares.
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
                    NomeParametroSQL_internal = "@SIDTipoProblema1"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TipoProblema1
                    NomeParametroSQL_internal = "@SIDTipoProblema2"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TipoProblema2
                    NomeParametroSQL_internal = "@SIDTipoProblema3"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TipoProblema3
                    NomeParametroSQL_internal = "@SIDTipoHardware"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TipoHardware
                    NomeParametroSQL_internal = "@SIDProduttoreHardware"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = ProduttoreHardware
                    NomeParametroSQL_internal = "@SIDModelloHardware"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = ModelloHardware

                    Try
                        ' Any exception here sets the locally chosen code 1001 and keeps the raw
                        ' exception text. The block that reads outputs and maps descriptions is
                        ' then skipped, so this message is never replaced.
                        ComandoSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try

                    If Not (ErroreFunzione_internal) Then
                        Try
                            ' The conversion throws when the procedure leaves @Ritorno NULL,
                            ' because DBNull cannot become an Integer. The code then becomes -1
                            ' with the exception text.
                            NumeroErrore_internal = CType(ComandoSQL.Parameters("@Ritorno").Value, Integer)
                        Catch ex As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = ex.Message
                        End Try
                        Try
                            ' This read runs even after a failed @Ritorno read and overwrites that
                            ' exception text whenever @StringaErrore converts. A DBNull value
                            ' cannot convert to String, so it falls back to empty.
                            StringaErrore_internal = CType(ComandoSQL.Parameters("@StringaErrore").Value, String)
                        Catch ex As Exception
                            StringaErrore_internal = ""
                        End Try
                        ' Only a strictly positive code counts as success. For example, 1 clears
                        ' the flag, while 0 and every negative code, including the -1 set above,
                        ' raise it.
                        If (NumeroErrore_internal > 0) Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If
                        ' For any code other than -1 and -2, the @StringaErrore text is discarded
                        ' and replaced by the description StringaDescrizioneErrore35 maps from the
                        ' procedure name and code. For example, @Ritorno = 3 shows the mapped text
                        ' even though it counts as success; -2 keeps the procedure's own message;
                        ' -1 keeps whichever text the two reads left.
                        If Not (NumeroErrore_internal = -1) And Not (NumeroErrore_internal = -2) Then
                            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                        End If
                    End If
                End If
            End If
            ' The connection is closed only on this branch, after whichever step stopped the
            ' sequence. When Open failed, the Else branch runs instead and there is nothing open
            ' to close.
            DBSQL.Close()
        Else
            ' This repeats the flag already set when Open threw, so the failure outcome holds on
            ' this branch as well.
            ErroreFunzione_internal = True
        End If
    End Sub

#End Region

#Region "TIPO PROBLEMA 1"

    ''' <summary>
    ''' Adds a hardware object under a level-one problem type through the same sequence as the
    ''' removal wrapper. It sends only the organisation, one problem-type GUID and a single hardware
    ''' GUID.
    ''' </summary>
    Friend Sub SPTipoProblema1AggiungiOggettoHardwareAutorizzato350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal TipoProblema1 As System.Guid, ByVal Hardware As System.Guid)
        ' The CodiceOggetto35 member is the only thing tying this wrapper to its procedure, so the
        ' parameters bound below must match the procedure that member names.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoProblema1AggiungiOggettoHardwareAutorizzato).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0
        Dim DBSQL As New System.Data.SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Try
            DBSQL.Open()
        Catch ex As Exception
            StringaErrore_internal = ex.Message
            ErroreFunzione_internal = True
        End Try
        If Not (ErroreFunzione_internal) Then
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"
            Dim ComandoSQL As New System.Data.SqlClient.SqlCommand(StringaSQL_internal, DBSQL)
            ' The existence check runs on every call, which adds one round trip before the
            ' procedure itself is executed.
            ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
            Try
                TabellaSQL_internal = ComandoSQL.ExecuteReader
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            If Not (ErroreFunzione_internal) Then
                With TabellaSQL_internal
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader is closed whether or not a row was found, so on the no-row path
                    ' the connection is left with nothing pending when it is closed below.
                    .Close()
                End With
            End If


            If Not (ErroreFunzione_internal) Then
                Try
                    ' Creating the command inside Try means a failure here leaves the exception
                    ' text as the message with the number still 0, and parameter binding is
                    ' skipped.
                    ComandoSQL = New System.Data.SqlClient.SqlCommand(NomeComando_internal, DBSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try

                If Not (ErroreFunzione_internal) Then
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = System.Data.ParameterDirection.Output
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' As in the other wrappers, the message output is bounded at 4000 characters.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = System.Data.ParameterDirection.Output
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
                    NomeParametroSQL_internal = "@SIDTipoProblema1"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TipoProblema1
                    ' Unlike the removal wrapper, which sends type, producer and model GUIDs
                    ' separately, this procedure takes one hardware GUID.
                    NomeParametroSQL_internal = "@SIDHardware"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = Hardware

                    Try
                        ComandoSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        ' The code 1001 is set locally for any exception from the call, which
                        ' distinguishes its origin from codes read out of @Ritorno.
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try

                    If Not (ErroreFunzione_internal) Then
                        Try
                            NumeroErrore_internal = CType(ComandoSQL.Parameters("@Ritorno").Value, Integer)
                        Catch ex As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = ex.Message
                        End Try
                        Try
                            StringaErrore_internal = CType(ComandoSQL.Parameters("@StringaErrore").Value, String)
                        Catch ex As Exception
                            StringaErrore_internal = ""
                        End Try
                        ' Example: when @Ritorno is 0, ErroreFunzione_internal becomes True and
                        ' the message becomes the description mapped for code 0.
                        If (NumeroErrore_internal > 0) Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If
                        ' The VB And evaluates both comparisons. The condition holds unless the
                        ' code is exactly -1 or -2.
                        If Not (NumeroErrore_internal = -1) And Not (NumeroErrore_internal = -2) Then
                            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                        End If
                    End If
                End If
            End If
            ' Closing here also releases the connection after a successful run. Results stay
            ' readable in the shared fields after this point.
            DBSQL.Close()
        Else
            ErroreFunzione_internal = True
        End If
    End Sub

#End Region

#Region "TIPO PROBLEMA 2"

    ''' <summary>
    ''' Adds a hardware object under a level-two problem type. It sends both the level-one and
    ''' level-two problem GUIDs together with the hardware GUID, so the pair has to identify the
    ''' same branch that the procedure expects.
    ''' </summary>
    Friend Sub SPTipoProblema2AggiungiOggettoHardwareAutorizzato350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal TipoProblema1 As System.Guid, ByVal TipoProblema2 As System.Guid, ByVal Hardware As System.Guid)
        ' Each call overwrites NomeComando_internal, so after this call that shared field names
        ' this procedure and not whichever ran before.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoProblema2AggiungiOggettoHardwareAutorizzato).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0
        Dim DBSQL As New System.Data.SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Try
            DBSQL.Open()
        Catch ex As Exception
            StringaErrore_internal = ex.Message
            ErroreFunzione_internal = True
        End Try
        If Not (ErroreFunzione_internal) Then
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"
            Dim ComandoSQL As New System.Data.SqlClient.SqlCommand(StringaSQL_internal, DBSQL)
            ' The same bracketed dbo form of the name is used as in every wrapper, so a procedure
            ' in another schema is reported as unavailable.
            ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
            Try
                TabellaSQL_internal = ComandoSQL.ExecuteReader
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            If Not (ErroreFunzione_internal) Then
                With TabellaSQL_internal
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' Once the reader is closed, TabellaSQL_internal still refers to it, but
                    ' nothing below reads from it again.
                    .Close()
                End With
            End If


            If Not (ErroreFunzione_internal) Then
                Try
                    ComandoSQL = New System.Data.SqlClient.SqlCommand(NomeComando_internal, DBSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try

                If Not (ErroreFunzione_internal) Then
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = System.Data.ParameterDirection.Output
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = System.Data.ParameterDirection.Output
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
                    NomeParametroSQL_internal = "@SIDTipoProblema1"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' @SIDTipoProblema1 is sent here as well as @SIDTipoProblema2, so the
                    ' procedure receives the full path down to level two.
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TipoProblema1
                    NomeParametroSQL_internal = "@SIDTipoProblema2"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TipoProblema2
                    NomeParametroSQL_internal = "@SIDHardware"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = Hardware

                    Try
                        ComandoSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try

                    If Not (ErroreFunzione_internal) Then
                        Try
                            ' A procedure that finishes without assigning @Ritorno leaves DBNull,
                            ' which leads to -1 here and counts as failure.
                            NumeroErrore_internal = CType(ComandoSQL.Parameters("@Ritorno").Value, Integer)
                        Catch ex As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = ex.Message
                        End Try
                        Try
                            StringaErrore_internal = CType(ComandoSQL.Parameters("@StringaErrore").Value, String)
                        Catch ex As Exception
                            StringaErrore_internal = ""
                        End Try
                        If (NumeroErrore_internal > 0) Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If
                        ' Only -1 and -2 escape the description mapping, so a procedure message
                        ' survives only alongside those two codes.
                        If Not (NumeroErrore_internal = -1) And Not (NumeroErrore_internal = -2) Then
                            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                        End If
                    End If
                End If
            End If
            ' Closing on this branch covers the paths that stopped at the check, at command
            ' creation or at execution, as well as success.
            DBSQL.Close()
        Else
            ErroreFunzione_internal = True
        End If
    End Sub

#End Region

#Region "TIPO PROBLEMA 3"

    ''' <summary>
    ''' Adds a hardware object under a level-three problem type. It sends all three problem-type
    ''' GUIDs plus the hardware GUID, the longest input list among the add wrappers.
    ''' </summary>
    Friend Sub SPTipoProblema3AggiungiOggettoHardwareAutorizzato350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal TipoProblema1 As System.Guid, ByVal TipoProblema2 As System.Guid, ByVal TipoProblema3 As System.Guid, ByVal Hardware As System.Guid)
        ' This resolves the same kind of schema entry as the level-three removal wrapper but with
        ' the add member, so the two level-three calls reach different procedures.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoProblema3AggiungiOggettoHardwareAutorizzato).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0
        Dim DBSQL As New System.Data.SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Try
            DBSQL.Open()
        Catch ex As Exception
            StringaErrore_internal = ex.Message
            ErroreFunzione_internal = True
        End Try
        If Not (ErroreFunzione_internal) Then
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"
            Dim ComandoSQL As New System.Data.SqlClient.SqlCommand(StringaSQL_internal, DBSQL)
            ' The check reads from Sysobjects on the current database only, so the procedure must
            ' exist in NomeDataBase.
            ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
            Try
                TabellaSQL_internal = ComandoSQL.ExecuteReader
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            If Not (ErroreFunzione_internal) Then
                With TabellaSQL_internal
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader is closed before the flag is tested again below, so a missing
                    ' procedure also ends with no open reader on the connection.
                    .Close()
                End With
            End If


            If Not (ErroreFunzione_internal) Then
                Try
                    ComandoSQL = New System.Data.SqlClient.SqlCommand(NomeComando_internal, DBSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try

                If Not (ErroreFunzione_internal) Then
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = System.Data.ParameterDirection.Output
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = System.Data.ParameterDirection.Output
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
                    NomeParametroSQL_internal = "@SIDTipoProblema1"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TipoProblema1
                    NomeParametroSQL_internal = "@SIDTipoProblema2"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TipoProblema2
                    NomeParametroSQL_internal = "@SIDTipoProblema3"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' @SIDTipoProblema3 completes the three-level path to which the hardware GUID
                    ' below is added.
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TipoProblema3
                    NomeParametroSQL_internal = "@SIDHardware"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = Hardware

                    Try
                        ' Only an exception counts as a call failure here. A procedure that runs
                        ' but reports an error does so only through @Ritorno, which is checked
                        ' afterwards.
                        ComandoSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try

                    If Not (ErroreFunzione_internal) Then
                        Try
                            NumeroErrore_internal = CType(ComandoSQL.Parameters("@Ritorno").Value, Integer)
                        Catch ex As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = ex.Message
                        End Try
                        Try
                            ' If the procedure sets @StringaErrore but the code is later mapped,
                            ' this text is only seen transiently before the mapping replaces it.
                            StringaErrore_internal = CType(ComandoSQL.Parameters("@StringaErrore").Value, String)
                        Catch ex As Exception
                            StringaErrore_internal = ""
                        End Try
                        If (NumeroErrore_internal > 0) Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If
                        ' Example: a return of -2 leaves ErroreFunzione_internal True and keeps
                        ' the procedure's own @StringaErrore text unchanged.
                        If Not (NumeroErrore_internal = -1) And Not (NumeroErrore_internal = -2) Then
                            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                        End If
                    End If
                End If
            End If
            ' As in the other wrappers, the connection is closed only here.
            DBSQL.Close()
        Else
            ErroreFunzione_internal = True
        End If
    End Sub

#End Region

End Class
