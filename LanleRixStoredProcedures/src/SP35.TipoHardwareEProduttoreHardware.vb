' Runs four SQL Server stored procedures: delete a site, create or modify a hardware type, delete
' a hardware type, and create or modify a hardware producer. Every method follows the same path:
' look up the procedure name, reset the error state, open a connection, confirm the procedure
' exists in sysobjects, then build a stored-procedure command with @Ritorno and @StringaErrore
' output parameters plus the inputs, execute it, and turn the return code into a result. Nothing
' is returned; the outcome is left in the class-level fields ErroreFunzione_internal,
' NumeroErrore_internal and StringaErrore_internal. The next call resets and overwrites these
' fields, so the caller must read them first.
Imports System.Data.SqlClient

Partial Public Class SP35

    Friend Sub SPSitoElimina350(ByVal NomeServer As String,
ByVal NomeDataBase As String,
ByVal SwTestaDirittiEsecuzione As Boolean,
ByVal SIDOrganizzazione As Guid,
ByVal SIDArea As Guid,
ByVal SIDSito As Guid)

        ' The resolved name is used three times: for the existence check, as the CommandText of
        ' the stored-procedure call, and as the key for the error description lookup at the end.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPSitoElimina).NomeOggetto

        ' Clears the flag and the number left by any earlier call on this instance.
        ' StringaErrore_internal is not cleared here; every path below assigns it before
        ' returning.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Dim OggettoConnessione As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Try
            OggettoConnessione.Open()
        Catch ex As Exception
            ' On an open failure the method leaves with ErroreFunzione_internal True and
            ' NumeroErrore_internal 0. The connection was never opened, so nothing needs closing.
            StringaErrore_internal = ex.Message
            ErroreFunzione_internal = True
            Exit Sub
        End Try

        ' object_id returns NULL for an unknown name, so the query returns zero rows when the
        ' procedure is absent from this database, and one row when it exists.
        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal += " where id = object_id(@NomeOggetto)"

        Dim OggettoComando As New SqlCommand(StringaSQL_internal, OggettoConnessione)
        ' The name is wrapped as [dbo].[name] and passed as a parameter rather than concatenated
        ' into the SQL text, so object_id resolves it under the dbo schema.
        OggettoComando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")

        Try
            TabellaSQL_internal = OggettoComando.ExecuteReader
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try

        If ErroreFunzione_internal = False Then
            With TabellaSQL_internal
                ' In a single-line If, every colon-separated statement after Then belongs to the
                ' true branch, and every statement after Else belongs to the false branch. A
                ' missing procedure therefore sets the error flag and the resource message
                ' "procedure not available for this version", and the call stops there.
                If .HasRows = True Then StringaErrore_internal = "" : ErroreFunzione_internal = False Else ErroreFunzione_internal = True : StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                .Close()
            End With
        End If

        If ErroreFunzione_internal = False Then
            Try
                ' The variable is reused. The sysobjects command is replaced by a command whose
                ' text is the bare procedure name, run as CommandType.StoredProcedure.
                OggettoComando = New SqlCommand(NomeComando_internal, OggettoConnessione)
                OggettoComando.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try
            If ErroreFunzione_internal = False Then

                ' @Ritorno carries the procedure's numeric outcome back to the caller. Its
                ' direction is Output, so the initial 0 is only a placeholder.
                NomeParametroSQL_internal = "@Ritorno" : TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = OggettoComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0 : ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@StringaErrore" : TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = OggettoComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' A variable-length string output parameter needs an explicit Size. With Value ""
                ' and no Size, SqlClient would infer a size of 0 and reject the command when it
                ' executes. 4000 is the nvarchar maximum short of max.
                ParametroSQL_internal.Size = 4000 : ParametroSQL_internal.Value = "" : ParametroSQL_internal.Direction = ParameterDirection.Output

                ' Parameters of a stored-procedure command are matched by name, so each name here
                ' must match the procedure's own parameter name exactly; the order in which they
                ' are added does not matter.
                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione" : TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = OggettoComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                OggettoComando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                NomeParametroSQL_internal = "@SIDOrganizzazione" : TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = OggettoComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                OggettoComando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                NomeParametroSQL_internal = "@SIDArea" : TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = OggettoComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                OggettoComando.Parameters(NomeParametroSQL_internal).Value = SIDArea

                NomeParametroSQL_internal = "@SIDSito" : TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = OggettoComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                OggettoComando.Parameters(NomeParametroSQL_internal).Value = SIDSito

                Try
                    ' An exception here (timeout, permission, missing parameter, error raised by
                    ' the procedure) gives code 1001 and the exception text. The mapping block
                    ' below is then skipped, so 1001 is never translated.
                    OggettoComando.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = ex.Message

                End Try

                If ErroreFunzione_internal = False Then
                    Try
                        ' Value is an Object and is converted to Integer implicitly. If the
                        ' procedure left @Ritorno NULL, the DBNull conversion throws and the code
                        ' becomes -1.
                        NumeroErrore_internal = OggettoComando.Parameters("@Ritorno").Value
                    Catch ex As Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = ex.Message
                    End Try
                    Try
                        StringaErrore_internal = OggettoComando.Parameters("@StringaErrore").Value
                    Catch ex As Exception
                        StringaErrore_internal = ""
                    End Try
                    ' Only a positive return counts as success. For example, 1 clears the flag,
                    ' while 0 or any negative value sets it.
                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If
                    ' For every code except -1 and -2, the text is replaced by the description
                    ' looked up from the procedure name and the number. For example, a return of 3
                    ' yields the lookup text, while a return of -2 keeps the procedure's own
                    ' @StringaErrore. A successful positive code is translated too.
                    If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                End If
            End If
        End If

        ' Reached on every path after a successful open, including the "not available" path and an
        ' execution failure, so the connection is released in each of those cases.
        OggettoConnessione.Close()
    End Sub

    ''' <summary>
    ''' Creates or modifies a hardware type within an organization, in the same sequence as the site
    ''' deletion, and also sends an icon image and a description. Whether the row is created or
    ''' modified is decided by the procedure, not here.
    ''' </summary>
    Friend Sub SPTipoHardwareCreaOModifica350(ByVal NomeServer As String,
ByVal NomeDataBase As String,
ByVal SwTestaDirittiEsecuzione As Boolean,
ByVal SIDOrganizzazione As Guid,
ByVal SIDTipoHardware As Guid,
ByVal TipoIcona() As Byte,
ByVal DescrizioneTipoHardware As String)

        ' The object code selects a different procedure, but the rest of the flow and the shared
        ' fields are the same as in the other methods.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoHardwareCreaOModifica).NomeOggetto

        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Dim OggettoConnessione As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Try
            OggettoConnessione.Open()
        Catch ex As Exception
            StringaErrore_internal = ex.Message
            ErroreFunzione_internal = True
            ' As in the other methods, an open failure exits before any command is built and
            ' leaves NumeroErrore_internal at 0.
            Exit Sub
        End Try

        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal += " where id = object_id(@NomeOggetto)"

        Dim OggettoComando As New SqlCommand(StringaSQL_internal, OggettoConnessione)
        ' The existence check is repeated on every call, so a database older than the code gets
        ' the resource message instead of an execution error.
        OggettoComando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")

        Try
            TabellaSQL_internal = OggettoComando.ExecuteReader
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try

        If ErroreFunzione_internal = False Then
            With TabellaSQL_internal
                ' A missing procedure stops the method here, and the reader is closed either way
                ' before the next command is built.
                If .HasRows = True Then StringaErrore_internal = "" : ErroreFunzione_internal = False Else ErroreFunzione_internal = True : StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                .Close()
            End With
        End If

        If ErroreFunzione_internal = False Then
            Try
                OggettoComando = New SqlCommand(NomeComando_internal, OggettoConnessione)
                OggettoComando.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione_internal = True
                ' A failure building the command keeps the earlier NumeroErrore_internal of 0 and
                ' skips both the parameters and the execution.
                StringaErrore_internal = ex.Message
            End Try
            If ErroreFunzione_internal = False Then

                NomeParametroSQL_internal = "@Ritorno" : TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = OggettoComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0 : ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@StringaErrore" : TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = OggettoComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' The same 4000-character output buffer as in the other methods; text longer than
                ' that from the procedure would not fit in this parameter.
                ParametroSQL_internal.Size = 4000 : ParametroSQL_internal.Value = "" : ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione" : TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = OggettoComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                OggettoComando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                NomeParametroSQL_internal = "@SIDOrganizzazione" : TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = OggettoComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                OggettoComando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                NomeParametroSQL_internal = "@SIDTipoHardware" : TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = OggettoComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                OggettoComando.Parameters(NomeParametroSQL_internal).Value = SIDTipoHardware

                ' VarChar sends non-Unicode text, so characters outside the database code page can
                ' be altered when the description is stored. The NVarChar error parameter does not
                ' have this limit.
                NomeParametroSQL_internal = "@DescrizioneTipoHardware" : TipoParametroSQL_internal = SqlDbType.VarChar
                ParametroSQL_internal = OggettoComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                OggettoComando.Parameters(NomeParametroSQL_internal).Value = DescrizioneTipoHardware

                ' The icon bytes go as SqlDbType.Image, the legacy binary type. The parameter is
                ' added after the description, the reverse of the signature order, which is
                ' harmless because binding is by name.
                NomeParametroSQL_internal = "@TipoIcona" : TipoParametroSQL_internal = SqlDbType.Image
                ParametroSQL_internal = OggettoComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                OggettoComando.Parameters(NomeParametroSQL_internal).Value = TipoIcona

                Try
                    OggettoComando.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    ' 1001 marks a failure inside ExecuteNonQuery itself, separating it from the
                    ' -1 used when the return value cannot be read.
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = ex.Message

                End Try

                If ErroreFunzione_internal = False Then
                    Try
                        NumeroErrore_internal = OggettoComando.Parameters("@Ritorno").Value
                    Catch ex As Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = ex.Message
                    End Try
                    Try
                        StringaErrore_internal = OggettoComando.Parameters("@StringaErrore").Value
                    Catch ex As Exception
                        StringaErrore_internal = ""
                    End Try
                    ' The same rule as the other methods: a return of 1 or more is success, and
                    ' anything else, including 0, is reported as an error.
                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If
                    ' -1 (unreadable return) and -2 keep their raw text; every other code is
                    ' rewritten from the description table for this procedure name.
                    If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                End If
            End If
        End If

        ' Closing here also discards the command's parameters; the outputs have already been
        ' copied into the class fields.
        OggettoConnessione.Close()
    End Sub

    ''' <summary>
    ''' Deletes a hardware type, identified only by organization and hardware-type identifiers,
    ''' using the same check-execute-map sequence as the other methods.
    ''' </summary>
    Friend Sub SPTipoHardwareElimina350(ByVal NomeServer As String,
ByVal NomeDataBase As String,
ByVal SwTestaDirittiEsecuzione As Boolean,
ByVal SIDOrganizzazione As Guid,
ByVal SIDTipoHardware As Guid)

        ' The procedure is chosen by its object code, so renaming it in the database only affects
        ' the schema table, not this method.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoHardwareElimina).NomeOggetto

        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Dim OggettoConnessione As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Try
            OggettoConnessione.Open()
        Catch ex As Exception
            StringaErrore_internal = ex.Message
            ErroreFunzione_internal = True
            ' With an open failure, no existence check or deletion is attempted.
            Exit Sub
        End Try

        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal += " where id = object_id(@NomeOggetto)"

        Dim OggettoComando As New SqlCommand(StringaSQL_internal, OggettoConnessione)
        OggettoComando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")

        Try
            TabellaSQL_internal = OggettoComando.ExecuteReader
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try

        If ErroreFunzione_internal = False Then
            With TabellaSQL_internal
                ' If the procedure is absent, the flag is set and the command below is never
                ' built.
                If .HasRows = True Then StringaErrore_internal = "" : ErroreFunzione_internal = False Else ErroreFunzione_internal = True : StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                .Close()
            End With
        End If

        If ErroreFunzione_internal = False Then
            Try
                OggettoComando = New SqlCommand(NomeComando_internal, OggettoConnessione)
                OggettoComando.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try
            If ErroreFunzione_internal = False Then

                NomeParametroSQL_internal = "@Ritorno" : TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = OggettoComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0 : ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@StringaErrore" : TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = OggettoComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Size = 4000 : ParametroSQL_internal.Value = "" : ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione" : TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = OggettoComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                OggettoComando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                NomeParametroSQL_internal = "@SIDOrganizzazione" : TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = OggettoComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                OggettoComando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                NomeParametroSQL_internal = "@SIDTipoHardware" : TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = OggettoComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' These two identifiers are the only inputs besides the rights flag, so which rows
                ' the procedure removes is decided entirely inside the procedure.
                OggettoComando.Parameters(NomeParametroSQL_internal).Value = SIDTipoHardware

                Try
                    OggettoComando.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    NumeroErrore_internal = 1001
                    ' Constraint violations raised by the procedure, for example when other rows
                    ' still refer to the hardware type, surface here as 1001 with the server
                    ' message.
                    StringaErrore_internal = ex.Message

                End Try

                If ErroreFunzione_internal = False Then
                    Try
                        NumeroErrore_internal = OggettoComando.Parameters("@Ritorno").Value
                    Catch ex As Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = ex.Message
                    End Try
                    Try
                        StringaErrore_internal = OggettoComando.Parameters("@StringaErrore").Value
                    Catch ex As Exception
                        StringaErrore_internal = ""
                    End Try
                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If
                    ' As elsewhere, only -1 and -2 keep the raw text; other codes, including
                    ' successful ones, get the descriptive message.
                    If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                End If
            End If
        End If

        ' The connection is closed on every path that got past the open.
        OggettoConnessione.Close()
    End Sub

    ''' <summary>
    ''' Creates or modifies a hardware producer, linking it to a hardware type within an
    ''' organization. The sequence is the same as in the other methods.
    ''' </summary>
    Friend Sub SPProduttoreHardwareCreaOModifica350(ByVal NomeServer As String,
ByVal NomeDataBase As String,
ByVal SwTestaDirittiEsecuzione As Boolean,
ByVal SIdOrganizzazione As Guid,
ByVal SIDTipoHardware As Guid,
ByVal SIDProduttoreHardware As Guid,
ByVal DescrizioneProduttore As String)

        ' The name comes from the schema table by object code, as in the other methods.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPProduttoreHardwareCreaOModifica).NomeOggetto

        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Dim OggettoConnessione As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Try
            OggettoConnessione.Open()
        Catch ex As Exception
            StringaErrore_internal = ex.Message
            ErroreFunzione_internal = True
            ' An open failure leaves NumeroErrore_internal at 0, which differs from the 1001 used
            ' when the procedure itself fails.
            Exit Sub
        End Try

        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal += " where id = object_id(@NomeOggetto)"

        Dim OggettoComando As New SqlCommand(StringaSQL_internal, OggettoConnessione)
        OggettoComando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")

        Try
            TabellaSQL_internal = OggettoComando.ExecuteReader
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try

        If ErroreFunzione_internal = False Then
            With TabellaSQL_internal
                ' Only an existing procedure leads to the stored-procedure call; otherwise the
                ' version message is reported.
                If .HasRows = True Then StringaErrore_internal = "" : ErroreFunzione_internal = False Else ErroreFunzione_internal = True : StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                .Close()
            End With
        End If

        If ErroreFunzione_internal = False Then
            Try
                OggettoComando = New SqlCommand(NomeComando_internal, OggettoConnessione)
                OggettoComando.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try
            If ErroreFunzione_internal = False Then

                NomeParametroSQL_internal = "@Ritorno" : TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = OggettoComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0 : ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@StringaErrore" : TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = OggettoComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Size = 4000 : ParametroSQL_internal.Value = "" : ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione" : TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = OggettoComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                OggettoComando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                NomeParametroSQL_internal = "@SIDOrganizzazione" : TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = OggettoComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' The argument is spelled SIdOrganizzazione, but it is bound to @SIDOrganizzazione
                ' like the other methods. Only the parameter-name string has to match the
                ' procedure.
                OggettoComando.Parameters(NomeParametroSQL_internal).Value = SIdOrganizzazione

                NomeParametroSQL_internal = "@SIDTipoHardware" : TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = OggettoComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                OggettoComando.Parameters(NomeParametroSQL_internal).Value = SIDTipoHardware

                NomeParametroSQL_internal = "@SIDProduttoreHardware" : TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = OggettoComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                OggettoComando.Parameters(NomeParametroSQL_internal).Value = SIDProduttoreHardware

                ' The producer description is sent as non-Unicode VarChar, with the same code-page
                ' limit as the hardware-type description.
                NomeParametroSQL_internal = "@DescrizioneProduttore" : TipoParametroSQL_internal = SqlDbType.VarChar
                ParametroSQL_internal = OggettoComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                OggettoComando.Parameters(NomeParametroSQL_internal).Value = DescrizioneProduttore

                Try
                    OggettoComando.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    NumeroErrore_internal = 1001
                    ' The server's exception text is kept as-is, because the mapping step is
                    ' skipped after an execution failure.
                    StringaErrore_internal = ex.Message

                End Try

                If ErroreFunzione_internal = False Then
                    Try
                        NumeroErrore_internal = OggettoComando.Parameters("@Ritorno").Value
                    Catch ex As Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = ex.Message
                    End Try
                    Try
                        StringaErrore_internal = OggettoComando.Parameters("@StringaErrore").Value
                    Catch ex As Exception
                        StringaErrore_internal = ""
                    End Try
                    ' A positive @Ritorno is the only success case. Zero and negative values,
                    ' including the -1 set after an unreadable return, set the error flag.
                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If
                    ' The raw procedure text survives only for -1 and -2; any other code is
                    ' replaced by the description keyed on this procedure's name.
                    If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                End If
            End If
        End If

        ' Closed on every path that got past the open, so the connection is not left open between
        ' calls.
        OggettoConnessione.Close()
    End Sub

End Class
