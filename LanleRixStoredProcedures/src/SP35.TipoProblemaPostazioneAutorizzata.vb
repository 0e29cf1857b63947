' Wraps four stored procedures that add or remove an authorised Postazione for a two- or
' three-level TipoProblema, one Friend Sub per procedure. Each Sub follows the same path. It
' resolves the procedure name from Schema_internal, opens a connection and checks that the
' procedure exists in Sysobjects. It then calls the procedure with two output parameters and the
' caller's GUIDs, and turns the @Ritorno value into an outcome. Results are not returned but left
' in the shared class fields ErroreFunzione_internal, NumeroErrore_internal and
' StringaErrore_internal, so a caller must read them right after the call, before another call
' from this class overwrites them.
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports Microsoft.SqlServer.Server

Partial Public Class SP35

    Friend Sub SPTipoProblema2AggiungiPostazioneAutorizzata350(NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean, SIDOrganizzazione As System.Guid, TipoProblema1 As System.Guid, TipoProblema2 As System.Guid, Postazione As System.Guid)
        ' The procedure name comes from the schema table keyed by CodiceOggetto35, so the SQL
        ' object called is whatever that entry names. The error flag and number are reset here,
        ' but StringaErrore_internal is not, so it keeps the previous call's text until a later
        ' step assigns it.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoProblema2AggiungiPostazioneAutorizzata).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' If Open throws, the Sub exits with ErroreFunzione_internal True, the exception text in
        ' StringaErrore_internal and NumeroErrore_internal still 0. The Close at the end is not
        ' reached on this path.
        Dim ConnessioneSql As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Try
            ConnessioneSql.Open()
        Catch ex As System.Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try

        If ErroreFunzione_internal = True Then
            Exit Sub
        End If

        ' object_id returns NULL when no dbo object of that name exists, and the WHERE then
        ' matches no rows. An empty result is how a database lacking this procedure is detected.
        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal &= " where id = object_id(N'[dbo].[" & NomeComando_internal & "]')"

        Dim ComandoSql As SqlCommand

        ComandoSql = New SqlCommand(StringaSQL_internal, ConnessioneSql)

        Try
            ' The reader is kept in the shared field TabellaSQL_internal. If ExecuteReader throws,
            ' the flag is set and every later step up to the final Close is skipped.
            TabellaSQL_internal = ComandoSql.ExecuteReader()
        Catch ex As System.Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try

        If ErroreFunzione_internal = False Then
            With TabellaSQL_internal
                ' HasRows only tells whether the lookup found the object. No column of the
                ' Sysobjects row is read. A missing procedure yields the resource message with
                ' NumeroErrore_internal left at 0.
                If .HasRows = True Then
                    StringaErrore_internal = ""
                    ErroreFunzione_internal = False
                Else
                    ErroreFunzione_internal = True
                    StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' The reader must be closed before the same connection runs the stored procedure.
                ' ADO.NET allows only one open data reader per connection unless multiple active
                ' result sets are enabled, so moving this Close would make ExecuteNonQuery fail.
                .Close()
            End With
        End If

        If ErroreFunzione_internal = False Then

            Try
                ' The ComandoSql variable is reused. The text is now the bare procedure name, and
                ' CommandType.StoredProcedure makes the provider call it as a procedure with named
                ' parameters instead of running it as SQL text.
                ComandoSql = New SqlCommand(NomeComando_internal, ConnessioneSql)
                ComandoSql.CommandType = CommandType.StoredProcedure

            Catch ex As System.Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            If ErroreFunzione_internal = False Then

                ' @Ritorno is an Int output the procedure fills with its result code. The 0 set
                ' here is only the value sent in and is replaced after execution.
                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = System.Data.SqlDbType.Int
                ParametroSQL_internal = ComandoSql.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = System.Data.SqlDbType.NVarChar
                ParametroSQL_internal = ComandoSql.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' A variable-length output parameter needs an explicit Size, otherwise the
                ' provider cannot size the returned text. 4000 is the largest non-max NVarChar
                ' length, so longer messages come back truncated.
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output

                ' The parameters bind by name, so each name must match the procedure's
                ' declaration. The order of the Add calls does not change the binding.
                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = System.Data.SqlDbType.Bit
                ParametroSQL_internal = ComandoSql.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSql.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
                ParametroSQL_internal = ComandoSql.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSql.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                NomeParametroSQL_internal = "@SIDTipoProblema1"
                TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
                ParametroSQL_internal = ComandoSql.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSql.Parameters(NomeParametroSQL_internal).Value = TipoProblema1

                NomeParametroSQL_internal = "@SIDTipoProblema2"
                TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
                ParametroSQL_internal = ComandoSql.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSql.Parameters(NomeParametroSQL_internal).Value = TipoProblema2

                NomeParametroSQL_internal = "@SIDPostazione"
                TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
                ParametroSQL_internal = ComandoSql.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSql.Parameters(NomeParametroSQL_internal).Value = Postazione

                Try
                    ' Any exception raised by the call is recorded with the fixed number 1001.
                    ' That value is not in the -1/-2 set, but this path never reaches the
                    ' description lookup below, so the exception text is kept.
                    ComandoSql.ExecuteNonQuery()
                Catch ex As System.Exception
                    ErroreFunzione_internal = True
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = ex.Message
                End Try

                If ErroreFunzione_internal = False Then
                    Try
                        ' Output values are readable only after ExecuteNonQuery has returned. CInt
                        ' throws if the value cannot be converted to Integer, for example a DBNull
                        ' left by the procedure, and that case is recorded as -1.
                        NumeroErrore_internal = CInt(ComandoSql.Parameters("@Ritorno").Value)
                    Catch ex As System.Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = ex.Message
                    End Try

                    Try
                        ' This assignment replaces the exception text stored by the catch above,
                        ' so after a -1 the message is the procedure's @StringaErrore, or empty if
                        ' that conversion also fails.
                        StringaErrore_internal = CStr(ComandoSql.Parameters("@StringaErrore").Value)
                    Catch ex As System.Exception
                        StringaErrore_internal = ""
                    End Try
                    ' Only a strictly positive code counts as success. For example, @Ritorno 1
                    ' gives ErroreFunzione_internal False, while 0, -1 or -2 all give True.
                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If

                    ' For any code other than -1 and -2, including successes, the text from
                    ' @StringaErrore is replaced by StringaDescrizioneErrore35 for this procedure
                    ' and code. For -1 and -2 the message read from the output parameter is kept.
                    ' Both operands of And are evaluated, which has no effect here.
                    If (NumeroErrore_internal <> -1) And
                 (NumeroErrore_internal <> -2) Then
                        StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                    End If
                End If
            End If

        End If

        ' This is reached on every path after a successful Open, including failed existence checks
        ' and failed executions, so the connection opened above is released there too.
        ConnessioneSql.Close()

    End Sub

    Friend Sub SPTipoProblema3AggiungiPostazioneAutorizzata350(NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean, SIDOrganizzazione As System.Guid, TipoProblema1 As System.Guid, TipoProblema2 As System.Guid, TipoProblema3 As System.Guid, Postazione As System.Guid)
        ' Resolves the three-level add procedure from its own CodiceOggetto35 entry, so the later
        ' Sysobjects check and the execution both target that name.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoProblema3AggiungiPostazioneAutorizzata).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' Connection failure leaves the Sub early with the flag set and NumeroErrore_internal at
        ' 0, as in the other Subs.
        Dim ConnessioneSql As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Try
            ConnessioneSql.Open()
        Catch ex As System.Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try

        If ErroreFunzione_internal = True Then
            Exit Sub
        End If

        ' The dbo existence check lets an older database without the three-level procedure fail
        ' with a readable resource message instead of a SQL exception from the execution step.
        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal &= " where id = object_id(N'[dbo].[" & NomeComando_internal & "]')"

        Dim ComandoSql As SqlCommand

        ComandoSql = New SqlCommand(StringaSQL_internal, ConnessioneSql)

        Try
            TabellaSQL_internal = ComandoSql.ExecuteReader()
        Catch ex As System.Exception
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
                    StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' The reader is closed before the command is rebuilt, because the connection
                ' cannot run the procedure while it stays open.
                .Close()
            End With
        End If

        If ErroreFunzione_internal = False Then

            Try
                ComandoSql = New SqlCommand(NomeComando_internal, ConnessioneSql)
                ComandoSql.CommandType = CommandType.StoredProcedure

            Catch ex As System.Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            If ErroreFunzione_internal = False Then

                ' @Ritorno and @StringaErrore are outputs that carry the procedure's outcome back.
                ' The five parameters after them are inputs taken straight from the arguments.
                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = System.Data.SqlDbType.Int
                ParametroSQL_internal = ComandoSql.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = System.Data.SqlDbType.NVarChar
                ParametroSQL_internal = ComandoSql.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = System.Data.SqlDbType.Bit
                ParametroSQL_internal = ComandoSql.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSql.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
                ParametroSQL_internal = ComandoSql.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSql.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                NomeParametroSQL_internal = "@SIDTipoProblema1"
                TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
                ParametroSQL_internal = ComandoSql.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSql.Parameters(NomeParametroSQL_internal).Value = TipoProblema1

                NomeParametroSQL_internal = "@SIDTipoProblema2"
                TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
                ParametroSQL_internal = ComandoSql.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSql.Parameters(NomeParametroSQL_internal).Value = TipoProblema2

                ' This third level is what separates the call from the two-level variant. Passing
                ' Guid.Empty sends an all-zero uniqueidentifier, not NULL.
                NomeParametroSQL_internal = "@SIDTipoProblema3"
                TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
                ParametroSQL_internal = ComandoSql.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSql.Parameters(NomeParametroSQL_internal).Value = TipoProblema3

                NomeParametroSQL_internal = "@SIDPostazione"
                TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
                ParametroSQL_internal = ComandoSql.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSql.Parameters(NomeParametroSQL_internal).Value = Postazione

                Try
                    ComandoSql.ExecuteNonQuery()
                Catch ex As System.Exception
                    ErroreFunzione_internal = True
                    ' 1001 marks an exception from the call itself, as distinct from a code the
                    ' procedure returned.
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = ex.Message
                End Try

                If ErroreFunzione_internal = False Then
                    Try
                        NumeroErrore_internal = CInt(ComandoSql.Parameters("@Ritorno").Value)
                    Catch ex As System.Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = ex.Message
                    End Try

                    Try
                        StringaErrore_internal = CStr(ComandoSql.Parameters("@StringaErrore").Value)
                    Catch ex As System.Exception
                        StringaErrore_internal = ""
                    End Try
                    ' As in the other Subs, zero or negative @Ritorno counts as failure and
                    ' positive as success.
                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If

                    ' Positive codes and procedure errors other than -1/-2 get their message from
                    ' StringaDescrizioneErrore35, keyed by this procedure's name.
                    If (NumeroErrore_internal <> -1) And
                 (NumeroErrore_internal <> -2) Then
                        StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                    End If
                End If
            End If

        End If

        ' This closes the connection for every outcome that got past Open.
        ConnessioneSql.Close()

    End Sub

    ''' <summary>
    ''' Removes an authorised Postazione from a single TipoProblema1 level, with one fewer GUID than
    ''' the two-level Subs. Outcome reporting through the shared fields is identical.
    ''' </summary>
    Friend Sub SPTipoProblema1RimuoviPostazioneAutorizzata350(NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean, SIDOrganizzazione As System.Guid, TipoProblema1 As System.Guid, Postazione As System.Guid)
        ' The removal procedure has its own schema entry, so renaming it in the schema changes
        ' both the existence check and the call.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoProblema1RimuoviPostazioneAutorizzata).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Dim ConnessioneSql As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Try
            ConnessioneSql.Open()
        Catch ex As System.Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try

        If ErroreFunzione_internal = True Then
            Exit Sub
        End If

        ' The bracketed name inside N'[dbo].[...]' makes object_id accept procedure names that
        ' need quoting.
        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal &= " where id = object_id(N'[dbo].[" & NomeComando_internal & "]')"

        Dim ComandoSql As SqlCommand

        ComandoSql = New SqlCommand(StringaSQL_internal, ConnessioneSql)

        Try
            TabellaSQL_internal = ComandoSql.ExecuteReader()
        Catch ex As System.Exception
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
                    StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' Closing the reader here frees the connection for the stored procedure call
                ' below.
                .Close()
            End With
        End If

        If ErroreFunzione_internal = False Then

            Try
                ComandoSql = New SqlCommand(NomeComando_internal, ConnessioneSql)
                ComandoSql.CommandType = CommandType.StoredProcedure

            Catch ex As System.Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            If ErroreFunzione_internal = False Then

                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = System.Data.SqlDbType.Int
                ParametroSQL_internal = ComandoSql.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = System.Data.SqlDbType.NVarChar
                ParametroSQL_internal = ComandoSql.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = System.Data.SqlDbType.Bit
                ParametroSQL_internal = ComandoSql.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSql.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
                ParametroSQL_internal = ComandoSql.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSql.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                ' Only @SIDTipoProblema1 and @SIDPostazione identify what is removed at this
                ' level. The organisation and the rights switch are passed as in the add Subs.
                NomeParametroSQL_internal = "@SIDTipoProblema1"
                TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
                ParametroSQL_internal = ComandoSql.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSql.Parameters(NomeParametroSQL_internal).Value = TipoProblema1

                NomeParametroSQL_internal = "@SIDPostazione"
                TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
                ParametroSQL_internal = ComandoSql.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSql.Parameters(NomeParametroSQL_internal).Value = Postazione

                Try
                    ComandoSql.ExecuteNonQuery()
                Catch ex As System.Exception
                    ErroreFunzione_internal = True
                    ' A thrown exception is reported as 1001 with its message, and the output
                    ' parameters are not read.
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = ex.Message
                End Try

                If ErroreFunzione_internal = False Then
                    Try
                        NumeroErrore_internal = CInt(ComandoSql.Parameters("@Ritorno").Value)
                    Catch ex As System.Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = ex.Message
                    End Try

                    Try
                        StringaErrore_internal = CStr(ComandoSql.Parameters("@StringaErrore").Value)
                    Catch ex As System.Exception
                        StringaErrore_internal = ""
                    End Try
                    ' A procedure that returns 0 for "nothing removed" is reported as an error by
                    ' this test.
                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If

                    If (NumeroErrore_internal <> -1) And
                 (NumeroErrore_internal <> -2) Then
                        StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                    End If
                End If
            End If

        End If

        ' This is the single Close for all paths that passed Open.
        ConnessioneSql.Close()

    End Sub

    ''' <summary>
    ''' Removes an authorised Postazione for the pair TipoProblema1/TipoProblema2. It is the
    ''' counterpart of the two-level add and takes the same GUID arguments, but calls the removal
    ''' procedure from its own schema entry.
    ''' </summary>
    Friend Sub SPTipoProblema2RimuoviPostazioneAutorizzata350(NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean, SIDOrganizzazione As System.Guid, TipoProblema1 As System.Guid, TipoProblema2 As System.Guid, Postazione As System.Guid)
        ' The schema entry selected here drives both the existence check and the execution.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoProblema2RimuoviPostazioneAutorizzata).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Dim ConnessioneSql As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Try
            ConnessioneSql.Open()
        Catch ex As System.Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try

        If ErroreFunzione_internal = True Then
            Exit Sub
        End If

        ' An empty result from this lookup yields the resource message and skips the removal
        ' entirely.
        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal &= " where id = object_id(N'[dbo].[" & NomeComando_internal & "]')"

        Dim ComandoSql As SqlCommand

        ComandoSql = New SqlCommand(StringaSQL_internal, ConnessioneSql)

        Try
            TabellaSQL_internal = ComandoSql.ExecuteReader()
        Catch ex As System.Exception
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
                    StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' The reader must be closed first so the same connection can run the procedure
                ' next.
                .Close()
            End With
        End If

        If ErroreFunzione_internal = False Then

            Try
                ComandoSql = New SqlCommand(NomeComando_internal, ConnessioneSql)
                ComandoSql.CommandType = CommandType.StoredProcedure

            Catch ex As System.Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            If ErroreFunzione_internal = False Then

                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = System.Data.SqlDbType.Int
                ParametroSQL_internal = ComandoSql.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = System.Data.SqlDbType.NVarChar
                ParametroSQL_internal = ComandoSql.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = System.Data.SqlDbType.Bit
                ParametroSQL_internal = ComandoSql.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSql.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
                ParametroSQL_internal = ComandoSql.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSql.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                NomeParametroSQL_internal = "@SIDTipoProblema1"
                TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
                ParametroSQL_internal = ComandoSql.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSql.Parameters(NomeParametroSQL_internal).Value = TipoProblema1

                ' The two problem-type GUIDs are passed as separate parameters, so swapping the
                ' arguments sends the values to the wrong levels without any error here.
                NomeParametroSQL_internal = "@SIDTipoProblema2"
                TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
                ParametroSQL_internal = ComandoSql.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSql.Parameters(NomeParametroSQL_internal).Value = TipoProblema2

                NomeParametroSQL_internal = "@SIDPostazione"
                TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
                ParametroSQL_internal = ComandoSql.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSql.Parameters(NomeParametroSQL_internal).Value = Postazione

                Try
                    ComandoSql.ExecuteNonQuery()
                Catch ex As System.Exception
                    ErroreFunzione_internal = True
                    ' 1001 is stored with the exception text, and the result-code handling below
                    ' is skipped.
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = ex.Message
                End Try

                If ErroreFunzione_internal = False Then
                    Try
                        NumeroErrore_internal = CInt(ComandoSql.Parameters("@Ritorno").Value)
                    Catch ex As System.Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = ex.Message
                    End Try

                    Try
                        StringaErrore_internal = CStr(ComandoSql.Parameters("@StringaErrore").Value)
                    Catch ex As System.Exception
                        StringaErrore_internal = ""
                    End Try
                    ' A positive code means the removal succeeded. For example, @Ritorno -2 sets
                    ' the error flag and keeps the procedure's own message, because -2 is excluded
                    ' from the lookup below.
                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If

                    If (NumeroErrore_internal <> -1) And
                 (NumeroErrore_internal <> -2) Then
                        ' For codes other than -1 and -2, the text comes from
                        ' StringaDescrizioneErrore35 rather than from the procedure's
                        ' @StringaErrore output.
                        StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                    End If
                End If
            End If

        End If

        ' This releases the connection for every outcome after a successful Open, so repeated
        ' calls do not accumulate open connections through these paths.
        ConnessioneSql.Close()

    End Sub

End Class
