' Wraps three hardware-document stored procedures: one that creates or modifies a document, one
' that deletes it and one that renames it. Each method runs the same sequence. It resolves the
' procedure name through Schema_internal.OggettoDataBase and opens a connection. It checks
' sysobjects that the procedure exists, then binds the @Ritorno and @StringaErrore output
' parameters followed by the inputs. It executes the procedure and maps the return code. Results
' come back only through the class-level fields ErroreFunzione_internal, NumeroErrore_internal and
' StringaErrore_internal, which every call resets, so a caller must read them before making the
' next call.
Imports System.Data.SqlClient

Partial Public Class SP35

#Region "Variabili"

#End Region 'Variabili

#Region "Stored Procerdure"
    ''' <summary>
    ''' Creates or updates the document identified by SIDDocumento under SIDHardware and
    ''' SIDOrganizzazione; alongside the identifiers it sends the document name, the IsLink flag and
    ''' the document bytes, and reports its outcome only through the shared error fields.
    ''' </summary>
    Friend Sub SPDocumentoHardwareCreaOModifica350(ByVal NomeServer As String,
                                                   ByVal NomeDataBase As String,
                                                   ByVal SwTestaDirittiEsecuzione As Boolean,
                                                   ByVal SIDOrganizzazione As System.Guid,
                                                   ByVal SIDHardware As System.Guid,
                                                   ByVal SIDDocumento As System.Guid,
                                                   ByVal NomeDocumento As String,
                                                   ByVal IsLink As Boolean,
                                                   ByVal ImageDocumento As Byte())

        ' *** Stored Procedure (EX ST) ***

        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPDocumentoHardwareCreaOModifica).NomeOggetto

        ' Resetting the flag here keeps a failure from an earlier call from surviving into this
        ' one, because later steps test this flag to decide whether to continue.
        ErroreFunzione_internal = False

        ' If opening the connection fails, the method exits with this 0 still in place, so a
        ' caller sees ErroreFunzione_internal True with number 0 for a connection failure, versus
        ' 1001 for a failed execution.
        NumeroErrore_internal = 0
        Dim SQLCon As New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim SQLCom As SqlClient.SqlCommand
        Try
            SQLCon.Open()
        Catch exSQL As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = exSQL.Message
            ' Leaving here skips the Close at the end, which is harmless because the connection
            ' never opened.
            Exit Sub
        End Try


        ' Checking existence first lets a database without this procedure report the resource
        ' message "not available for this version" instead of surfacing a raw SQL exception from
        ' the execute step.
        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal += " where id = object_id(@NomeOggetto)"

        SQLCom = New SqlClient.SqlCommand(StringaSQL_internal, SQLCon)
        ' The name is wrapped as [dbo].[name] before object_id resolves it, so a procedure named X
        ' is looked up as [dbo].[X] in the dbo schema only.
        SQLCom.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
        Try
            ' If this throws, TabellaSQL_internal still holds whatever an earlier call left there,
            ' but the flag set below stops the block at the next If from touching it.
            TabellaSQL_internal = SQLCom.ExecuteReader
        Catch exSQL As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = exSQL.Message
        End Try

        If Not ErroreFunzione_internal Then
            With TabellaSQL_internal
                ' Any row at all counts as found; the row contents are never read.
                If .HasRows Then
                    StringaErrore_internal = ""
                    ErroreFunzione_internal = False
                Else
                    ErroreFunzione_internal = True
                    StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' The reader must be closed before the stored procedure runs, because without MARS
                ' a SqlClient connection allows only one open data reader and the next command
                ' reuses SQLCon.
                .Close()
            End With

        End If

        If Not ErroreFunzione_internal Then
            Try
                ' The command text is just the bare procedure name; with
                ' CommandType.StoredProcedure, SqlClient calls it by name and binds the parameters
                ' by their @ names.
                SQLCom = New SqlClient.SqlCommand(NomeComando_internal, SQLCon)
                SQLCom.CommandType = CommandType.StoredProcedure

            Catch exSQL As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = exSQL.Message
            End Try

            If Not ErroreFunzione_internal Then

                ' @Ritorno carries the procedure's numeric outcome; the later code reads it to
                ' decide success or failure.
                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = SQLCom.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = SQLCom.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' A variable-length output parameter needs a nonzero Size or SqlClient rejects the
                ' command; 4000 is the largest non-max nvarchar length, so longer text returned by
                ' the procedure is cut to that size.
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = SQLCom.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' Add already returned this parameter, so the lookup by name here reaches the same
                ' object as ParametroSQL_internal.
                SQLCom.Parameters.Item(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = SQLCom.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                SQLCom.Parameters.Item(NomeParametroSQL_internal).Value = SIDOrganizzazione

                NomeParametroSQL_internal = "@SIDHardware"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = SQLCom.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                SQLCom.Parameters.Item(NomeParametroSQL_internal).Value = SIDHardware

                NomeParametroSQL_internal = "@SIDDocumento"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = SQLCom.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                SQLCom.Parameters.Item(NomeParametroSQL_internal).Value = SIDDocumento

                NomeParametroSQL_internal = "@NomeDocumento"
                ' The name is sent as VarChar, while the error text above uses NVarChar.
                TipoParametroSQL_internal = SqlDbType.VarChar
                ParametroSQL_internal = SQLCom.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                SQLCom.Parameters.Item(NomeParametroSQL_internal).Value = NomeDocumento

                NomeParametroSQL_internal = "@IsLink"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = SQLCom.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                SQLCom.Parameters.Item(NomeParametroSQL_internal).Value = IsLink

                NomeParametroSQL_internal = "@ImageDocumento"
                ' The byte array is bound as the Image type, which the server stores as
                ' variable-length binary.
                TipoParametroSQL_internal = SqlDbType.Image
                ParametroSQL_internal = SQLCom.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                SQLCom.Parameters.Item(NomeParametroSQL_internal).Value = ImageDocumento

                Try
                    ' Output parameters are filled only after the procedure completes, which is
                    ' why they are read after this call and not before.
                    SQLCom.ExecuteNonQuery()
                Catch exSQL As Exception
                    ErroreFunzione_internal = True
                    ' 1001 marks a failed execution; because the block below is skipped, this
                    ' number is never passed to StringaDescrizioneErrore35 and the message stays
                    ' the raw exception text.
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = exSQL.Message
                End Try

                If Not ErroreFunzione_internal Then
                    Try
                        ' The value is converted implicitly from Object to Integer; if the
                        ' procedure left it as DBNull the conversion throws and the code becomes
                        ' -1.
                        NumeroErrore_internal = SQLCom.Parameters.Item("@Ritorno").Value
                    Catch exPar As Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = exPar.Message
                    End Try

                    Try
                        ' This read runs even after the -1 case above, so the exception text
                        ' stored there is replaced by the procedure's own message, or by an empty
                        ' string if this read fails too.
                        StringaErrore_internal = SQLCom.Parameters.Item("@StringaErrore").Value
                    Catch exPar As Exception
                        StringaErrore_internal = ""
                    End Try

                    ' Positive return codes mean success and zero or negative codes mean failure;
                    ' for example @Ritorno = 1 leaves ErroreFunzione_internal False, while 0 or -2
                    ' sets it True.
                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If

                    ' Codes -1 and -2 keep the message already held, from @StringaErrore or the
                    ' conversion failure; every other code, including success codes and 0,
                    ' replaces it with text from StringaDescrizioneErrore35 keyed by procedure
                    ' name and number, so a return of 3 yields the looked-up text for (name, 3).
                    If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                        StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                    End If
                End If
            End If
        End If

        ' Every path that opened the connection reaches this Close, including the
        ' missing-procedure and failed-execution paths, because those only set the flag and fall
        ' through.
        SQLCon.Close()

    End Sub

    ''' <summary>
    ''' Removes the document identified by SIDDocumento under the given hardware and organization,
    ''' with the same existence check, parameter binding and return-code mapping as the create
    ''' method, but sending only the identifiers and the rights flag.
    ''' </summary>
    Friend Sub SPDocumentoHardwareElimina350(ByVal NomeServer As String,
                                             ByVal NomeDataBase As String,
                                             ByVal SwTestaDirittiEsecuzione As Boolean,
                                             ByVal SIDOrganizzazione As System.Guid,
                                             ByVal SIDHardware As System.Guid,
                                             ByVal SIDDocumento As System.Guid)

        ' *** Stored Procedure (EX ST) ***

        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPDocumentoHardwareElimina).NomeOggetto

        ' Each call starts from a clean state; after a successful delete the fields describe this
        ' call only.
        ErroreFunzione_internal = False

        NumeroErrore_internal = 0
        Dim SQLCon As New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim SQLCom As SqlClient.SqlCommand
        Try
            SQLCon.Open()
        Catch exSQL As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = exSQL.Message
            Exit Sub
        End Try


        ' The same sysobjects lookup applies here; only the resolved procedure name differs.
        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal += " where id = object_id(@NomeOggetto)"

        SQLCom = New SqlClient.SqlCommand(StringaSQL_internal, SQLCon)
        SQLCom.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
        Try
            TabellaSQL_internal = SQLCom.ExecuteReader
        Catch exSQL As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = exSQL.Message
        End Try

        If Not ErroreFunzione_internal Then
            With TabellaSQL_internal
                ' An empty result means the procedure is absent from this database, and execution
                ' is skipped entirely.
                If .HasRows Then
                    StringaErrore_internal = ""
                    ErroreFunzione_internal = False
                Else
                    ErroreFunzione_internal = True
                    StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' Closing the reader frees the connection for the delete command built next.
                .Close()
            End With

        End If

        If Not ErroreFunzione_internal Then
            Try
                SQLCom = New SqlClient.SqlCommand(NomeComando_internal, SQLCon)
                SQLCom.CommandType = CommandType.StoredProcedure

            Catch exSQL As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = exSQL.Message
            End Try

            If Not ErroreFunzione_internal Then

                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = SQLCom.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ParametroSQL_internal.Direction = ParameterDirection.Output

                ' @StringaErrore again starts as an empty string, so a procedure that never
                ' assigns it returns empty text.
                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = SQLCom.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = SQLCom.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' The rights flag is passed as a Bit; whatever the procedure does with it, its
                ' effect shows up only through @Ritorno and @StringaErrore.
                SQLCom.Parameters.Item(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = SQLCom.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                SQLCom.Parameters.Item(NomeParametroSQL_internal).Value = SIDOrganizzazione

                NomeParametroSQL_internal = "@SIDHardware"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = SQLCom.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                SQLCom.Parameters.Item(NomeParametroSQL_internal).Value = SIDHardware

                NomeParametroSQL_internal = "@SIDDocumento"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = SQLCom.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                SQLCom.Parameters.Item(NomeParametroSQL_internal).Value = SIDDocumento

                Try
                    SQLCom.ExecuteNonQuery()
                Catch exSQL As Exception
                    ErroreFunzione_internal = True
                    ' An exception from the delete, such as a server error raised inside the
                    ' procedure, lands here with code 1001, and the mapping block below does not
                    ' run.
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = exSQL.Message
                End Try

                If Not ErroreFunzione_internal Then
                    Try
                        ' A normal completion with @Ritorno left at an unassigned value would
                        ' arrive as DBNull and fall into the -1 branch.
                        NumeroErrore_internal = SQLCom.Parameters.Item("@Ritorno").Value
                    Catch exPar As Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = exPar.Message
                    End Try

                    Try
                        StringaErrore_internal = SQLCom.Parameters.Item("@StringaErrore").Value
                    Catch exPar As Exception
                        StringaErrore_internal = ""
                    End Try

                    ' The same sign rule applies as for create: only a positive code counts as a
                    ' successful delete.
                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If

                    If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                        ' Unless the code is -1 or -2, the procedure's own @StringaErrore text
                        ' read just above is discarded in favour of the looked-up description.
                        StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                    End If
                End If
            End If
        End If

        ' The connection is closed here on every path past a successful Open.
        SQLCon.Close()

    End Sub

    ''' <summary>
    ''' Changes only the stored name of an existing document; it passes the identifiers plus
    ''' NomeDocumento and sends no document bytes or link flag.
    ''' </summary>
    Friend Sub SPDocumentoHardwareModificaNome350(ByVal NomeServer As String,
                                                  ByVal NomeDataBase As String,
                                                  ByVal SwTestaDirittiEsecuzione As Boolean,
                                                  ByVal SIDOrganizzazione As System.Guid,
                                                  ByVal SIDHardware As System.Guid,
                                                  ByVal SIDDocumento As System.Guid,
                                                  ByVal NomeDocumento As String)

        ' *** Stored Procedure (EX ST) ***

        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPDocumentoHardwareModificaNome).NomeOggetto

        ' Clearing the flag is what lets the existence check and execute step below run on this
        ' call.
        ErroreFunzione_internal = False

        NumeroErrore_internal = 0
        Dim SQLCon As New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim SQLCom As SqlClient.SqlCommand
        Try
            SQLCon.Open()
        Catch exSQL As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = exSQL.Message
            ' Nothing further runs without a connection; StringaErrore_internal holds the open
            ' failure message.
            Exit Sub
        End Try


        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal += " where id = object_id(@NomeOggetto)"

        SQLCom = New SqlClient.SqlCommand(StringaSQL_internal, SQLCon)
        ' The lookup string is built from the resolved procedure name, so a wrong name in the
        ' schema table shows up as "not available" rather than as an execution error.
        SQLCom.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
        Try
            TabellaSQL_internal = SQLCom.ExecuteReader
        Catch exSQL As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = exSQL.Message
        End Try

        If Not ErroreFunzione_internal Then
            With TabellaSQL_internal
                If .HasRows Then
                    StringaErrore_internal = ""
                    ErroreFunzione_internal = False
                Else
                    ErroreFunzione_internal = True
                    ' The resource string becomes the message without passing through
                    ' StringaDescrizioneErrore35, and NumeroErrore_internal stays 0.
                    StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                .Close()
            End With

        End If

        If Not ErroreFunzione_internal Then
            Try
                ' Reassigning SQLCom drops the lookup command; its reader was already closed at
                ' the With block above.
                SQLCom = New SqlClient.SqlCommand(NomeComando_internal, SQLCon)
                SQLCom.CommandType = CommandType.StoredProcedure

            Catch exSQL As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = exSQL.Message
            End Try

            If Not ErroreFunzione_internal Then

                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = SQLCom.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = SQLCom.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ' As in the other methods, the output text is limited to 4000 characters.
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = SQLCom.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                SQLCom.Parameters.Item(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = SQLCom.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                SQLCom.Parameters.Item(NomeParametroSQL_internal).Value = SIDOrganizzazione

                NomeParametroSQL_internal = "@SIDHardware"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = SQLCom.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                SQLCom.Parameters.Item(NomeParametroSQL_internal).Value = SIDHardware

                NomeParametroSQL_internal = "@SIDDocumento"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = SQLCom.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                SQLCom.Parameters.Item(NomeParametroSQL_internal).Value = SIDDocumento

                NomeParametroSQL_internal = "@NomeDocumento"
                TipoParametroSQL_internal = SqlDbType.VarChar
                ParametroSQL_internal = SQLCom.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' The new name travels as VarChar, the same type the create method uses for it.
                SQLCom.Parameters.Item(NomeParametroSQL_internal).Value = NomeDocumento

                Try
                    SQLCom.ExecuteNonQuery()
                Catch exSQL As Exception
                    ErroreFunzione_internal = True
                    ' This number marks a failed rename execution, distinct from the procedure's
                    ' own return codes.
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = exSQL.Message
                End Try

                If Not ErroreFunzione_internal Then
                    Try
                        NumeroErrore_internal = SQLCom.Parameters.Item("@Ritorno").Value
                    Catch exPar As Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = exPar.Message
                    End Try

                    Try
                        StringaErrore_internal = SQLCom.Parameters.Item("@StringaErrore").Value
                    Catch exPar As Exception
                        StringaErrore_internal = ""
                    End Try

                    ' Zero counts as failure, so a procedure that ends without setting @Ritorno to
                    ' a positive value reports an error even if the rename took effect.
                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If

                    If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                        ' For most codes the caller receives this looked-up description, not the
                        ' procedure's text.
                        StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                    End If
                End If
            End If
        End If

        ' As in the other two methods, the connection is released here before returning.
        SQLCon.Close()

    End Sub

#End Region

End Class
