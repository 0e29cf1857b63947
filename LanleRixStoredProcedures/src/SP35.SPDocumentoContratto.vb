' Runs three stored procedures on SQL Server that create or modify, delete, or rename a document
' attached to a contract, each identified by organization, supplier, contract and document GUIDs.
' Every method follows the same path: it resolves the procedure name from Schema_internal, opens
' its own connection, checks in Sysobjects that the procedure exists, binds typed parameters by
' name and executes it. Nothing is returned; results are left in class fields shared by all three
' methods, with ErroreFunzione_internal flagging failure, NumeroErrore_internal holding the
' procedure's return code or a local code, and StringaErrore_internal holding the message. A
' caller must read these fields after one call and before the next, because each call resets and
' overwrites them.
Partial Public Class SP35
#Region "Variabili rentador utilizzate dalle stored procedures"

    'Variabili per esecuzione comandi generici
#End Region
#Region "Stored procedures su tabelle referenziate dalla tabella principale"
#Region "Stored procedures DocumentoContratto"
    ''' <summary>
    ''' Stored procedure di creazione o modifica di un Documento collegato ad un contratto
    ''' </summary>
    Friend Sub SPDocumentoContrattoCreaOModifica350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDFornitore As System.Guid, ByVal SIDContratto As System.Guid, ByVal SIDDocumento As System.Guid, ByVal NomeDocumento As String, ByVal IsLink As Boolean, ByVal ImageDocumento() As Byte)
        ' The procedure name comes from the schema lookup rather than a literal, and every later
        ' step uses this name, including the existence check and the error text lookup at the end.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPDocumentoContrattoCreaOModifica).NomeOggetto
        ' Only the flag and the number are reset here; every path below assigns
        ' StringaErrore_internal, so it needs no clearing.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' The connection belongs to this call alone and is closed at the end of the routine.
        Dim cn As New System.Data.SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim cmdSQL As System.Data.SqlClient.SqlCommand

        Try
            ' If the server or database cannot be reached the routine leaves at once, with
            ' NumeroErrore_internal still 0 and the exception text as the message; the connection
            ' never opened, so there is nothing to close.
            cn.Open()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
            Exit Sub
        End Try

        ' object_id returns the id of the named object, so this query yields one row when the
        ' procedure exists and none otherwise, which lets a database without this procedure fail
        ' with a readable message instead of an execution error.
        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
        cmdSQL = New System.Data.SqlClient.SqlCommand(StringaSQL_internal, cn)
        ' The name is sent as a parameter and wrapped as [dbo].[name], so object_id resolves it as
        ' a bracketed identifier in the dbo schema.
        cmdSQL.Parameters.Add("@NomeOggetto", System.Data.SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"
        Try
            ' TabellaSQL_internal is read below only when this call succeeded.
            TabellaSQL_internal = cmdSQL.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try
        If Not ErroreFunzione_internal Then
            ' Only the presence of a row matters; its columns are never read.
            If TabellaSQL_internal.HasRows Then
                StringaErrore_internal = ""
                ErroreFunzione_internal = False
            Else
                ErroreFunzione_internal = True
                ' The flag set here stops every further step, and the resource message becomes the
                ' caller's error text.
                StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
            End If
            ' The reader must be closed before the same connection runs the procedure, since a
            ' SqlConnection without multiple active result sets allows one open reader at a time.
            TabellaSQL_internal.Close()
        End If

        If Not ErroreFunzione_internal Then
            Try
                cmdSQL = New System.Data.SqlClient.SqlCommand(NomeComando_internal, cn)
                ' StoredProcedure makes ADO.NET call the procedure by name with the bound
                ' parameters instead of running the text as a SQL batch.
                cmdSQL.CommandType = System.Data.CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            'Parametro: [@Ritorno]
            If Not ErroreFunzione_internal Then
                ' Parameters are matched to the procedure by name, so their order here need not
                ' follow the procedure's declaration, but each name must exist there; this call
                ' sends ten parameters in all.
                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = System.Data.SqlDbType.Int
                ParametroSQL_internal = cmdSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ' @Ritorno carries the procedure's result code back; the 0 set above is only its
                ' value before execution.
                ParametroSQL_internal.Direction = System.Data.ParameterDirection.Output
                'Parametro: [@StringaErrore]
                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = System.Data.SqlDbType.NVarChar
                ParametroSQL_internal = cmdSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' An output string parameter needs an explicit size or ADO.NET rejects the
                ' command; the returned message is limited to 4000 characters.
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = System.Data.ParameterDirection.Output
                'Parametro: [@SwTestaDirittiEsecuzione]
                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = System.Data.SqlDbType.Bit
                ParametroSQL_internal = cmdSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' Looking the parameter up by name returns the one just added, so this is the same
                ' as setting ParametroSQL_internal.Value; the flag is forwarded unchanged as a
                ' bit.
                cmdSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
                'Parametro: [@SIDOrganizzazione]
                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
                ParametroSQL_internal = cmdSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' Each GUID goes as uniqueidentifier, with no check on its value in this code.
                cmdSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
                'Parametro: [@SIDFornitore]
                NomeParametroSQL_internal = "@SIDFornitore"
                TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
                ParametroSQL_internal = cmdSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                cmdSQL.Parameters(NomeParametroSQL_internal).Value = SIDFornitore
                'Parametro: [@SIDContratto]
                NomeParametroSQL_internal = "@SIDContratto"
                TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
                ParametroSQL_internal = cmdSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                cmdSQL.Parameters(NomeParametroSQL_internal).Value = SIDContratto
                'Parametro: [@SIDDocumento]
                NomeParametroSQL_internal = "@SIDDocumento"
                TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
                ParametroSQL_internal = cmdSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                cmdSQL.Parameters(NomeParametroSQL_internal).Value = SIDDocumento
                'Parametro: [@NomeDocumento]
                NomeParametroSQL_internal = "@NomeDocumento"
                TipoParametroSQL_internal = System.Data.SqlDbType.VarChar
                ParametroSQL_internal = cmdSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' No size is set, so ADO.NET takes the size from the string it is given.
                cmdSQL.Parameters(NomeParametroSQL_internal).Value = NomeDocumento
                'Parametro: [@IsLink]
                NomeParametroSQL_internal = "@IsLink"
                TipoParametroSQL_internal = System.Data.SqlDbType.Bit
                ParametroSQL_internal = cmdSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                cmdSQL.Parameters(NomeParametroSQL_internal).Value = IsLink
                'Parametro: [@ImageDocumento]
                NomeParametroSQL_internal = "@ImageDocumento"
                TipoParametroSQL_internal = System.Data.SqlDbType.Image
                ParametroSQL_internal = cmdSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' The whole byte array is sent in a single parameter of type Image, so the
                ' document content is held fully in memory for the call.
                cmdSQL.Parameters(NomeParametroSQL_internal).Value = ImageDocumento

                'Esecuzione comando
                Try
                    ' Any exception here, including an error the server raises while running the
                    ' procedure, becomes local code 1001 with the exception text, and the
                    ' return-code handling below is skipped.
                    cmdSQL.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = ex.Message
                End Try

                If Not ErroreFunzione_internal Then
                    Try
                        ' A DBNull or non-numeric return value makes the conversion throw, which
                        ' sets the local code -1.
                        NumeroErrore_internal = CType(cmdSQL.Parameters("@Ritorno").Value, Integer)
                    Catch ex As Exception
                        NumeroErrore_internal = -1
                        ' This message does not last: the next step overwrites it with
                        ' @StringaErrore, or with an empty string if that conversion fails too.
                        StringaErrore_internal = ex.Message
                    End Try
                    Try
                        ' If the procedure leaves @StringaErrore as NULL, converting DBNull to
                        ' String throws and the message becomes empty.
                        StringaErrore_internal = CType(cmdSQL.Parameters("@StringaErrore").Value, String)
                    Catch ex As Exception
                        StringaErrore_internal = ""
                    End Try
                    ' Positive codes mean success, zero and negatives mean failure; for example
                    ' @Ritorno = 1 clears the flag, while @Ritorno = 0 or the local -1 sets it.
                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If
                    ' For -1 and -2 the message from the procedure, or the empty string, is kept;
                    ' any other code, success included, has its message replaced by the
                    ' description for this procedure name and code, so for @Ritorno = 3 the text
                    ' comes from StringaDescrizioneErrore35(name, 3) and the procedure's own
                    ' @StringaErrore is dropped.
                    If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                        StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                    End If
                End If
            End If
        End If
        ' Reached on every path except a failed open, including a missing procedure and a failed
        ' execution.
        cn.Close()
    End Sub

    ''' <summary>
    ''' Stored procedure di cancellazione di un Documento legato al contratto
    ''' </summary>
    Friend Sub SPDocumentoContrattoElimina350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDFornitore As System.Guid, ByVal SIDContratto As System.Guid, ByVal SIDDocumento As System.Guid)
        ' Same flow as the create-or-modify routine, but with the delete procedure and only the
        ' rights flag and the four identifying GUIDs; no name or content is sent.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPDocumentoContrattoElimina).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' A fresh connection per call, closed at the end of the routine.
        Dim cn As New System.Data.SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim cmdSQL As System.Data.SqlClient.SqlCommand

        Try
            cn.Open()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
            ' A failed open leaves NumeroErrore_internal at 0 with the exception text, and nothing
            ' is closed.
            Exit Sub
        End Try

        ' Existence check on the delete procedure, so a database that lacks it reports the
        ' resource message instead of failing at execution.
        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
        cmdSQL = New System.Data.SqlClient.SqlCommand(StringaSQL_internal, cn)
        cmdSQL.Parameters.Add("@NomeOggetto", System.Data.SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"
        Try
            TabellaSQL_internal = cmdSQL.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try
        If Not ErroreFunzione_internal Then
            If TabellaSQL_internal.HasRows Then
                StringaErrore_internal = ""
                ErroreFunzione_internal = False
            Else
                ErroreFunzione_internal = True
                StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
            End If
            ' Closed before the connection is reused for the procedure call, since only one open
            ' reader per connection is allowed here.
            TabellaSQL_internal.Close()
        End If

        If Not ErroreFunzione_internal Then
            Try
                cmdSQL = New System.Data.SqlClient.SqlCommand(NomeComando_internal, cn)
                ' From here the command text is the procedure name, no longer the Sysobjects
                ' query.
                cmdSQL.CommandType = System.Data.CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            'Parametro: [@Ritorno]
            If Not ErroreFunzione_internal Then
                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = System.Data.SqlDbType.Int
                ParametroSQL_internal = cmdSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ' The return code comes back through this output parameter and drives the success
                ' test below.
                ParametroSQL_internal.Direction = System.Data.ParameterDirection.Output
                'Parametro: [@StringaErrore]
                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = System.Data.SqlDbType.NVarChar
                ParametroSQL_internal = cmdSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' Explicit size is required for an output string; messages come back with at most
                ' 4000 characters.
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = System.Data.ParameterDirection.Output
                'Parametro: [@SwTestaDirittiEsecuzione]
                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = System.Data.SqlDbType.Bit
                ParametroSQL_internal = cmdSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                cmdSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
                'Parametro: [@SIDOrganizzazione]
                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
                ParametroSQL_internal = cmdSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                cmdSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
                'Parametro: [@SIDFornitore]
                NomeParametroSQL_internal = "@SIDFornitore"
                TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
                ParametroSQL_internal = cmdSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                cmdSQL.Parameters(NomeParametroSQL_internal).Value = SIDFornitore
                'Parametro: [@SIDContratto]
                NomeParametroSQL_internal = "@SIDContratto"
                TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
                ParametroSQL_internal = cmdSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                cmdSQL.Parameters(NomeParametroSQL_internal).Value = SIDContratto
                'Parametro: [@SIDDocumento]
                NomeParametroSQL_internal = "@SIDDocumento"
                TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
                ParametroSQL_internal = cmdSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' Last input parameter; this procedure receives seven parameters, two outputs and
                ' five inputs.
                cmdSQL.Parameters(NomeParametroSQL_internal).Value = SIDDocumento

                'Esecuzione comando
                Try
                    cmdSQL.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    ' 1001 is a local code set only when execution throws; it marks failure and
                    ' keeps the exception text as the message.
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = ex.Message
                End Try

                If Not ErroreFunzione_internal Then
                    Try
                        ' A NULL or unconvertible @Ritorno gives -1, which later keeps the
                        ' procedure's own message.
                        NumeroErrore_internal = CType(cmdSQL.Parameters("@Ritorno").Value, Integer)
                    Catch ex As Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = ex.Message
                    End Try
                    Try
                        StringaErrore_internal = CType(cmdSQL.Parameters("@StringaErrore").Value, String)
                    Catch ex As Exception
                        StringaErrore_internal = ""
                    End Try
                    ' For example, a return of 2 reports success and a return of 0 reports
                    ' failure, whatever text @StringaErrore holds.
                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If
                    If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                        ' Every code other than -1 and -2 takes its message from the description
                        ' lookup for the delete procedure's name.
                        StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                    End If
                End If
            End If
        End If
        ' The connection is closed whether the delete succeeded, failed or the procedure was
        ' missing.
        cn.Close()
    End Sub

    ''' <summary>
    ''' Stored procedure di modifica del nome di collegamento di un Documento legato al contratto
    ''' </summary>
    Friend Sub SPDocumentoContrattoModificaNome350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDFornitore As System.Guid, ByVal SIDContratto As System.Guid, ByVal SIDDocumento As System.Guid, ByVal NomeDocumento As String)
        ' Same flow again, for the procedure that changes only the document's name: it sends the
        ' rights flag, the four GUIDs and NomeDocumento, eight parameters in all, with no link
        ' flag or content.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPDocumentoContrattoModificaNome).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' Each call opens and closes its own connection.
        Dim cn As New System.Data.SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim cmdSQL As System.Data.SqlClient.SqlCommand

        Try
            cn.Open()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
            ' Leaving here skips the close, since the connection never opened.
            Exit Sub
        End Try

        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
        cmdSQL = New System.Data.SqlClient.SqlCommand(StringaSQL_internal, cn)
        ' The name is checked as [dbo].[name], so the rename procedure must live in the dbo schema
        ' to pass.
        cmdSQL.Parameters.Add("@NomeOggetto", System.Data.SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"
        Try
            TabellaSQL_internal = cmdSQL.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try
        If Not ErroreFunzione_internal Then
            If TabellaSQL_internal.HasRows Then
                StringaErrore_internal = ""
                ErroreFunzione_internal = False
            Else
                ErroreFunzione_internal = True
                StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
            End If
            ' Must be closed before the procedure runs on the same connection.
            TabellaSQL_internal.Close()
        End If

        If Not ErroreFunzione_internal Then
            Try
                cmdSQL = New System.Data.SqlClient.SqlCommand(NomeComando_internal, cn)
                ' Setting the command type lets ADO.NET send the bound parameters by name to the
                ' rename procedure.
                cmdSQL.CommandType = System.Data.CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            'Parametro: [@Ritorno]
            If Not ErroreFunzione_internal Then
                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = System.Data.SqlDbType.Int
                ParametroSQL_internal = cmdSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ParametroSQL_internal.Direction = System.Data.ParameterDirection.Output
                'Parametro: [@StringaErrore]
                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = System.Data.SqlDbType.NVarChar
                ParametroSQL_internal = cmdSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' 4000 characters is the most the returned message can hold.
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = System.Data.ParameterDirection.Output
                'Parametro: [@SwTestaDirittiEsecuzione]
                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = System.Data.SqlDbType.Bit
                ParametroSQL_internal = cmdSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                cmdSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
                'Parametro: [@SIDOrganizzazione]
                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
                ParametroSQL_internal = cmdSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                cmdSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
                'Parametro: [@SIDFornitore]
                NomeParametroSQL_internal = "@SIDFornitore"
                TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
                ParametroSQL_internal = cmdSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                cmdSQL.Parameters(NomeParametroSQL_internal).Value = SIDFornitore
                'Parametro: [@SIDContratto]
                NomeParametroSQL_internal = "@SIDContratto"
                TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
                ParametroSQL_internal = cmdSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                cmdSQL.Parameters(NomeParametroSQL_internal).Value = SIDContratto
                'Parametro: [@SIDDocumento]
                NomeParametroSQL_internal = "@SIDDocumento"
                TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
                ParametroSQL_internal = cmdSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                cmdSQL.Parameters(NomeParametroSQL_internal).Value = SIDDocumento
                'Parametro: [@NomeDocumento]
                NomeParametroSQL_internal = "@NomeDocumento"
                TipoParametroSQL_internal = System.Data.SqlDbType.VarChar
                ParametroSQL_internal = cmdSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' As in the create-or-modify routine, the VarChar size is inferred from the string
                ' passed in.
                cmdSQL.Parameters(NomeParametroSQL_internal).Value = NomeDocumento

                'Esecuzione comando
                Try
                    cmdSQL.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    ' Execution failure skips the return-code handling, so the flag stays set with
                    ' code 1001.
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = ex.Message
                End Try

                If Not ErroreFunzione_internal Then
                    Try
                        ' The procedure's return code decides success below: positive means
                        ' success.
                        NumeroErrore_internal = CType(cmdSQL.Parameters("@Ritorno").Value, Integer)
                    Catch ex As Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = ex.Message
                    End Try
                    Try
                        StringaErrore_internal = CType(cmdSQL.Parameters("@StringaErrore").Value, String)
                    Catch ex As Exception
                        ' An empty message is kept only when the code is -1 or -2; any other code
                        ' takes its text from the description lookup.
                        StringaErrore_internal = ""
                    End Try
                    ' A zero or negative return code marks the rename as failed.
                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If
                    If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                        ' The description depends on both this procedure's name and its code, so
                        ' the same number can give different text for each of the three
                        ' procedures.
                        StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                    End If
                End If
            End If
        End If
        ' Reached on every path after a successful open.
        cn.Close()
    End Sub


#End Region
#End Region


End Class
