' Wraps three stored procedures found through CodiceOggetto35: the Elimina and ModificaNome
' entries for DocumentoTipoProblema2, and the CreaOModifica entry for DocumentoTipoProblema3. Each
' routine takes the same path. It looks up the procedure name in Schema_internal, opens its own
' connection, confirms the procedure exists in the dbo schema, binds its arguments by name and
' runs it. Nothing is returned. The outcome is left in the shared class fields
' ErroreFunzione_internal, NumeroErrore_internal and StringaErrore_internal, so a caller must read
' them after one call and before the next call on the same instance. A strictly positive @Ritorno
' counts as success, and any other value counts as failure.
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures.Schema35
Imports LanleRix.StoredProcedures.FunzioniComuni35
Imports LanleRix.Utility.XML

Partial Public Class SP35

    ''' <summary>
    ''' The Guids and SwTestaDirittiEsecuzione are only forwarded to the procedure, and this routine
    ''' does nothing else with them. NomeServer and NomeDataBase are used only to build the
    ''' connection string.
    ''' </summary>
    Friend Sub SPDocumentoTipoProblema2Elimina350(ByVal NomeServer As System.String, ByVal NomeDataBase As System.String, ByVal SwTestaDirittiEsecuzione As System.Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoProblema1 As System.Guid, ByVal SIDTipoProblema2 As System.Guid, ByVal SIDDocumento As System.Guid)

        ' The looked-up name is kept in NomeComando_internal and has three uses below: the
        ' existence check, the command text, and the key for StringaDescrizioneErrore35.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPDocumentoTipoProblema2Elimina).NomeOggetto
        ' StringaErrore_internal is not cleared here because every exit path below assigns it.
        ' Each call starts from "no error, code 0".
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' This routine owns the connection. It is closed at the end of every path that gets past
        ' Open.
        Dim Connessione As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim Comando As SqlCommand

        Try
            ' If Open fails, the routine leaves at once with the flag set, the exception text, and
            ' NumeroErrore_internal still 0. The connection never opened, so there is nothing to
            ' close.
            Connessione.Open()
        Catch myError As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = myError.Message
            Exit Sub
        End Try

        ' object_id yields NULL for a name with no matching object, so the query returns no rows
        ' exactly when the procedure is absent.
        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal += " where id = object_id(@NomeOggetto)"

        Comando = New SqlCommand(StringaSQL_internal, Connessione)
        ' The name is passed as a parameter and qualified as [dbo].[name], so only a procedure in
        ' the dbo schema satisfies the check.
        Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" + NomeComando_internal + "]"
        Try
            TabellaSQL_internal = Comando.ExecuteReader()
        Catch e As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = e.Message
        End Try

        ' This is skipped if ExecuteReader threw. In that case TabellaSQL_internal was not
        ' assigned by this call.
        If Not ErroreFunzione_internal Then
            With TabellaSQL_internal
                ' Any row means the procedure exists. No rows gives the resource message
                ' "procedure not available for this version", with NumeroErrore_internal left at
                ' 0.
                If .HasRows Then
                    StringaErrore_internal = ""
                    ErroreFunzione_internal = False
                Else
                    ErroreFunzione_internal = True
                    StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' The reader must be closed before the same connection runs the stored procedure,
                ' because SqlClient refuses a second command while a reader is open on the
                ' connection (unless MARS is enabled).
                .Close()
            End With
        End If

        If Not ErroreFunzione_internal Then
            Try
                ' Comando is replaced here, and the existence-check command is no longer used.
                ' With CommandType.StoredProcedure the text must be the bare procedure name.
                Comando = New SqlCommand(NomeComando_internal, Connessione)
                Comando.CommandType = CommandType.StoredProcedure
            Catch e As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = e.Message
            End Try

            If Not ErroreFunzione_internal Then

                ' *****************************************
                ' *****************************************
                ' *****************************************
                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int
                ' @Ritorno is an output-only int that carries the procedure's status code. The
                ' initial 0 is also what the code holds until the procedure sets it.
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ParametroSQL_internal.Direction = ParameterDirection.Output
                ' *****************************************
                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' A variable-length output parameter needs a nonzero Size, or SqlClient rejects
                ' the command at execution. 4000 is the largest non-MAX nvarchar length, so longer
                ' texts come back truncated.
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output
                ' *****************************************
                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' For stored procedures SqlClient binds parameters by name, so the order in which
                ' they are added does not matter. Each name must match the procedure's own
                ' parameter name exactly.
                Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
                ' *****************************************
                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
                ' *****************************************
                NomeParametroSQL_internal = "@SIDTipoProblema1"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema1
                ' *****************************************
                NomeParametroSQL_internal = "@SIDTipoProblema2"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema2
                ' *****************************************
                NomeParametroSQL_internal = "@SIDDocumento"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = SIDDocumento
                ' *****************************************
                ' *****************************************
                ' *****************************************

                Try
                    ' Any exception raised by the server or the driver becomes code 1001 with the
                    ' raw exception text. Because the translation block below is skipped on this
                    ' path, that text is what the caller sees.
                    Comando.ExecuteNonQuery()
                Catch e As Exception
                    ErroreFunzione_internal = True
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = e.Message
                End Try

                If Not ErroreFunzione_internal Then
                    Try
                        ' CInt on DBNull throws, so if the procedure never assigns @Ritorno the
                        ' code becomes -1. The exception text set here is then overwritten by the
                        ' next step.
                        NumeroErrore_internal = CInt(Comando.Parameters("@Ritorno").Value)
                    Catch e As Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = e.Message
                    End Try
                    Try
                        ' The procedure's own message replaces whatever is in
                        ' StringaErrore_internal. If @StringaErrore came back NULL, the cast fails
                        ' and the text becomes "". For example, if neither output is set, the
                        ' result is code -1, text "", and the flag true.
                        StringaErrore_internal = CStr(Comando.Parameters("@StringaErrore").Value)
                    Catch e As Exception
                        StringaErrore_internal = ""
                    End Try

                    ' Only a strictly positive code is success. For example, @Ritorno = 4 clears
                    ' the flag, while 0 or -3 sets it.
                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If
                    ' For every code except -1 and -2, the procedure's text is replaced by
                    ' StringaDescrizioneErrore35(name, code), and this applies to successes too.
                    ' For example, -2 keeps the procedure's own @StringaErrore text, while 0 or 4
                    ' get the looked-up description. Both sides of the And are always evaluated,
                    ' which is harmless here.
                    If (NumeroErrore_internal <> -1) And (NumeroErrore_internal <> -2) Then
                        StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                    End If
                End If
            End If
        End If
        ' This is reached on every path after a successful Open, including a missing procedure or
        ' a failed execution.
        Connessione.Close()

    End Sub

    ''' <summary>
    ''' Uses the same check-bind-run-interpret flow as the delete routine, with one extra string
    ''' argument, NomeDocumento, passed to the procedure.
    ''' </summary>
    Friend Sub SPDocumentoTipoProblema2ModificaNome350(ByVal NomeServer As System.String, ByVal NomeDataBase As System.String, ByVal SwTestaDirittiEsecuzione As System.Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoProblema1 As System.Guid, ByVal SIDTipoProblema2 As System.Guid, ByVal SIDDocumento As System.Guid, ByVal NomeDocumento As System.String)

        ' A different CodiceOggetto35 entry gives a different procedure name. The existence check,
        ' error descriptions and returned status all follow that name.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPDocumentoTipoProblema2ModificaNome).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Dim Connessione As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim Comando As SqlCommand

        Try
            ' As in the delete routine, an Open failure leaves NumeroErrore_internal at 0 and
            ' exits without running any query.
            Connessione.Open()
        Catch myError As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = myError.Message
            Exit Sub
        End Try

        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal += " where id = object_id(@NomeOggetto)"

        Comando = New SqlCommand(StringaSQL_internal, Connessione)
        Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" + NomeComando_internal + "]"
        Try
            TabellaSQL_internal = Comando.ExecuteReader()
        Catch e As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = e.Message
        End Try

        If Not ErroreFunzione_internal Then
            With TabellaSQL_internal
                ' The existence check decides whether this database has the procedure at all. If
                ' it does not, the rename is reported as unavailable and no command is sent.
                If .HasRows Then
                    StringaErrore_internal = ""
                    ErroreFunzione_internal = False
                Else
                    ErroreFunzione_internal = True
                    StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' The reader is closed before the stored procedure command is built on the same
                ' connection.
                .Close()
            End With
        End If

        If Not ErroreFunzione_internal Then
            Try
                Comando = New SqlCommand(NomeComando_internal, Connessione)
                Comando.CommandType = CommandType.StoredProcedure
            Catch e As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = e.Message
            End Try

            If Not ErroreFunzione_internal Then

                ' *****************************************
                ' *****************************************
                ' *****************************************
                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ParametroSQL_internal.Direction = ParameterDirection.Output
                ' *****************************************
                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' The size limit on the returned message is the same as in the other routines.
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output
                ' *****************************************
                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
                ' *****************************************
                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
                ' *****************************************
                NomeParametroSQL_internal = "@SIDTipoProblema1"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema1
                ' *****************************************
                NomeParametroSQL_internal = "@SIDTipoProblema2"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema2
                ' *****************************************
                NomeParametroSQL_internal = "@SIDDocumento"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = SIDDocumento
                ' *****************************************
                NomeParametroSQL_internal = "@NomeDocumento"
                ' VarChar sends the text as non-Unicode. Characters that the database code page
                ' cannot represent may be altered. With no Size set, SqlClient derives the length
                ' from the value.
                TipoParametroSQL_internal = SqlDbType.VarChar
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' A Nothing NomeDocumento leaves the parameter without a value, which SqlClient
                ' does not send. Unless the procedure declares a default, that ends as code 1001
                ' with the server's message.
                Comando.Parameters(NomeParametroSQL_internal).Value = NomeDocumento
                ' *****************************************
                ' *****************************************
                ' *****************************************

                Try
                    ' An execution failure here follows the same 1001 path, and its exception text
                    ' is not translated.
                    Comando.ExecuteNonQuery()
                Catch e As Exception
                    ErroreFunzione_internal = True
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = e.Message
                End Try

                If Not ErroreFunzione_internal Then
                    Try
                        ' Reading the output requires ExecuteNonQuery to have completed. That is
                        ' guaranteed here because this block runs only when the flag is still
                        ' false.
                        NumeroErrore_internal = CInt(Comando.Parameters("@Ritorno").Value)
                    Catch e As Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = e.Message
                    End Try
                    Try
                        StringaErrore_internal = CStr(Comando.Parameters("@StringaErrore").Value)
                    Catch e As Exception
                        StringaErrore_internal = ""
                    End Try

                    ' Success depends only on the sign of @Ritorno, not on whether @StringaErrore
                    ' came back empty.
                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If
                    ' Except for -1 and -2, the caller never sees @StringaErrore directly from
                    ' this routine; it sees the description looked up for the code.
                    If (NumeroErrore_internal <> -1) And (NumeroErrore_internal <> -2) Then
                        StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                    End If
                End If
            End If
        End If
        ' Closing here releases the connection after both the existence check and the rename call.
        Connessione.Close()

    End Sub

    ''' <summary>
    ''' Sends both the document name and its binary content, plus the IsLink flag, to a
    ''' create-or-modify procedure at the third problem-type level. Three problem-type Guids are
    ''' passed, compared with two in the routines above.
    ''' </summary>
    Friend Sub SPDocumentoTipoProblema3CreaOModifica350(ByVal NomeServer As System.String, ByVal NomeDataBase As System.String, ByVal SwTestaDirittiEsecuzione As System.Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoProblema1 As System.Guid, ByVal SIDTipoProblema2 As System.Guid, ByVal SIDTipoProblema3 As System.Guid, ByVal SIDDocumento As System.Guid, ByVal NomeDocumento As System.String, ByVal IsLink As System.Boolean, ByVal ImageDocumento As System.Byte())

        ' The name is looked up under its own code. A database that lacks this procedure gets the
        ' "not available" message, even if the TipoProblema2 procedures exist.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPDocumentoTipoProblema3CreaOModifica).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Dim Connessione As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim Comando As SqlCommand

        Try
            ' The opening step is the same as in the other routines. The connection is local, so
            ' each call opens and closes its own.
            Connessione.Open()
        Catch myError As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = myError.Message
            Exit Sub
        End Try

        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal += " where id = object_id(@NomeOggetto)"

        Comando = New SqlCommand(StringaSQL_internal, Connessione)
        Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" + NomeComando_internal + "]"
        Try
            ' If the lookup query throws, the flag is set and the rest of the routine is skipped,
            ' except for closing the connection.
            TabellaSQL_internal = Comando.ExecuteReader()
        Catch e As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = e.Message
        End Try

        If Not ErroreFunzione_internal Then
            With TabellaSQL_internal
                ' Clearing the text and flag here keeps the state consistent before parameters are
                ' bound.
                If .HasRows Then
                    StringaErrore_internal = ""
                    ErroreFunzione_internal = False
                Else
                    ErroreFunzione_internal = True
                    StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                .Close()
            End With
        End If

        If Not ErroreFunzione_internal Then
            Try
                ' Creating the command and setting its type are wrapped so that any exception
                ' there is reported through the same fields instead of escaping the routine.
                Comando = New SqlCommand(NomeComando_internal, Connessione)
                Comando.CommandType = CommandType.StoredProcedure
            Catch e As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = e.Message
            End Try

            If Not ErroreFunzione_internal Then

                ' *****************************************
                ' *****************************************
                ' *****************************************
                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' The initial value on @Ritorno only matters as the code's starting state. The
                ' procedure is expected to assign the real status.
                ParametroSQL_internal.Value = 0
                ParametroSQL_internal.Direction = ParameterDirection.Output
                ' *****************************************
                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output
                ' *****************************************
                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
                ' *****************************************
                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
                ' *****************************************
                NomeParametroSQL_internal = "@SIDTipoProblema1"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema1
                ' *****************************************
                NomeParametroSQL_internal = "@SIDTipoProblema2"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema2
                ' *****************************************
                NomeParametroSQL_internal = "@SIDTipoProblema3"
                ' This is the extra key compared with the other two routines. All four
                ' problem-type and document Guids are sent as uniqueidentifier values.
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema3
                ' *****************************************
                NomeParametroSQL_internal = "@SIDDocumento"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = SIDDocumento
                ' *****************************************
                NomeParametroSQL_internal = "@NomeDocumento"
                TipoParametroSQL_internal = SqlDbType.VarChar
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' The same VarChar rules apply as in the rename routine. Length is taken from the
                ' string, and non-Unicode conversion applies.
                Comando.Parameters(NomeParametroSQL_internal).Value = NomeDocumento
                ' *****************************************
                NomeParametroSQL_internal = "@IsLink"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' A Boolean maps directly to a SQL bit, True as 1 and False as 0.
                Comando.Parameters(NomeParametroSQL_internal).Value = IsLink
                ' *****************************************
                NomeParametroSQL_internal = "@ImageDocumento"
                ' SqlDbType.Image carries the byte array as binary data. With no Size set, the
                ' whole array length is sent.
                TipoParametroSQL_internal = SqlDbType.Image
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' A Nothing array leaves @ImageDocumento without a value, so it is not sent. The
                ' outcome then depends on whether the procedure declares a default.
                Comando.Parameters(NomeParametroSQL_internal).Value = ImageDocumento
                ' *****************************************
                ' *****************************************
                ' *****************************************

                Try
                    ' A large ImageDocumento is sent in full within this single call. Any timeout
                    ' or server error ends as code 1001 with the exception text.
                    Comando.ExecuteNonQuery()
                Catch e As Exception
                    ErroreFunzione_internal = True
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = e.Message
                End Try

                If Not ErroreFunzione_internal Then
                    Try
                        ' For example, if @Ritorno returns 7, NumeroErrore_internal becomes 7. The
                        ' flag is cleared below, and the text becomes the description looked up
                        ' for 7.
                        NumeroErrore_internal = CInt(Comando.Parameters("@Ritorno").Value)
                    Catch e As Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = e.Message
                    End Try
                    Try
                        ' The procedure's message is kept as the final text only when the code is
                        ' -1 or -2.
                        StringaErrore_internal = CStr(Comando.Parameters("@StringaErrore").Value)
                    Catch e As Exception
                        StringaErrore_internal = ""
                    End Try

                    ' Code 1001 never reaches this test, because it is set only on the exception
                    ' path, where this whole block is skipped.
                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If
                    ' For example, @Ritorno = -2 gives a failure with the procedure's own text,
                    ' while -5 gives a failure with the looked-up description.
                    If (NumeroErrore_internal <> -1) And (NumeroErrore_internal <> -2) Then
                        StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                    End If
                End If
            End If
        End If
        ' The connection is closed here only. Paths that leave earlier are limited to the Open
        ' failure, where nothing was opened.
        Connessione.Close()

    End Sub

End Class
