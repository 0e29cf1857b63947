' Runs one of three stored procedures on a SQL Server database. The three Friend methods differ
' only in which CodiceOggetto35 entry supplies the procedure name. Each takes the same ticket key
' (organization, call type, reference year, call number), a work-info text and a public flag. Each
' one resolves the name through Schema_internal, opens a connection, checks in sysobjects that the
' procedure exists in the dbo schema, binds two output and seven input parameters, executes, and
' then converts the returned code. Nothing is returned; the outcome is left in the shared fields
' ErroreFunzione_internal, NumeroErrore_internal and StringaErrore_internal, so calls on one
' instance must not overlap. Option Strict Off allows the implicit Object-to-Integer and
' Object-to-String conversions used when the output values are read back.
Option Strict Off
Option Explicit On
Imports System.Data.SqlClient

Partial Public Class SP35

#Region " Stored Procedure "

    Friend Sub SPAddAWorkinfoToATicketAssignedToMe350(ByVal NomeServer As String,
                          ByVal NomeDataBase As String,
                          ByVal SwTestaDirittiEsecuzione As Boolean,
                          ByVal SIDOrganizzazione As System.Guid,
                          ByVal SIDTipoChiamata As System.Guid,
                          ByVal AnnoRiferimento As Short,
                          ByVal NumeroChiamata As Integer,
                          ByVal TestoWorkInfo As String,
                          ByVal SwPublic As Boolean)

        ' The name is resolved first because both the existence check and the command text depend
        ' on it.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPAddAWorkinfoToATicketAssignedToMe).NomeOggetto
        ' These shared fields keep values from the previous call, so they are reset here.
        ' StringaErrore_internal is not reset, but every path below writes it before returning.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' StringaConnessione builds the connection string from the server and database names;
        ' creating the object does not open it.
        Dim SQLConn As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        ' If Open fails the method returns at once, since nothing else can run without a
        ' connection; the final Close is skipped because the connection never opened.
        Try
            SQLConn.Open()


        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
            Exit Sub

        End Try

        ' object_id returns NULL for an unknown name, so the WHERE clause then matches no rows and
        ' the reader comes back empty.
        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal &= " where id = object_id(@NomeOggetto)"

        Dim cmd As New System.Data.SqlClient.SqlCommand(StringaSQL_internal, SQLConn)
        ' The name is wrapped as "[dbo].[X]" for a procedure named X, so object_id looks only in
        ' the dbo schema. It travels as a parameter rather than being concatenated into the SQL
        ' text.
        cmd.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"

        Try
            ' If the query throws, the flag is set and both the row check and the execution stage
            ' below are skipped.
            TabellaSQL_internal = cmd.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try

        If Not ErroreFunzione_internal Then

            With TabellaSQL_internal
                ' Only the presence of a row matters; its columns are never read. An empty result
                ' means this database lacks the procedure, and the resource message reports that
                ' before any call is attempted.
                If .HasRows Then
                    StringaErrore_internal = ""
                    ErroreFunzione_internal = False
                Else
                    ErroreFunzione_internal = True
                    StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' The reader must be closed before the connection runs its next command, because a
                ' SqlConnection allows only one open data reader unless MARS is enabled.
                .Close()
            End With

        End If

        If Not ErroreFunzione_internal Then

            Try

                ' cmd is replaced by a new command on the same connection. With
                ' CommandType.StoredProcedure, SqlClient calls the procedure by name and binds
                ' parameters by name, so their order in the collection is not significant.
                cmd = New SqlClient.SqlCommand(NomeComando_internal, SQLConn)

                cmd.CommandType = CommandType.StoredProcedure

            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            If Not ErroreFunzione_internal Then

                ' @Ritorno carries the procedure's result code back. Its initial 0 is only a
                ' placeholder, since an Output-only parameter sends no value in.
                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' A variable-length output parameter needs an explicit size; with the empty
                ' initial value the inferred size would be zero. 4000 is the buffer for the
                ' procedure's message text, and longer text would be cut.
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output

                ' The Add result is kept in ParametroSQL_internal, but the value is set through a
                ' lookup by name; both refer to the same parameter object.
                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                cmd.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                cmd.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                NomeParametroSQL_internal = "@SIDTipoChiamata"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                cmd.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata

                ' The Short year maps to SmallInt and the Integer call number to Int, so both fit
                ' the declared SQL types without conversion.
                NomeParametroSQL_internal = "@AnnoRiferimento"
                TipoParametroSQL_internal = SqlDbType.SmallInt
                ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                cmd.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento

                NomeParametroSQL_internal = "@NumeroChiamata"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                cmd.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata

                NomeParametroSQL_internal = "@TestoWorkInfo"
                ' Unlike @StringaErrore, this text is sent as VarChar with no explicit size, so
                ' SqlClient infers the size from the length of the string.
                TipoParametroSQL_internal = SqlDbType.VarChar
                ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                cmd.Parameters(NomeParametroSQL_internal).Value = TestoWorkInfo

                NomeParametroSQL_internal = "@SwPublic"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                cmd.Parameters(NomeParametroSQL_internal).Value = SwPublic

                Try
                    ' Any exception here (parameter mismatch, timeout, server error) records the
                    ' fixed code 1001 with the exception text. The result block is skipped, so
                    ' 1001 is never passed to StringaDescrizioneErrore35.
                    cmd.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = ex.Message
                End Try

                If Not ErroreFunzione_internal Then

                    Try
                        ' With Option Strict Off the Object value is converted to Integer
                        ' implicitly. If it cannot be converted, for example DBNull when the
                        ' procedure never assigned @Ritorno, the catch substitutes -1.
                        NumeroErrore_internal = cmd.Parameters("@Ritorno").Value()
                    Catch ex As Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = ex.Message
                    End Try

                    Try
                        ' This read runs even after the -1 fallback. If it succeeds, the
                        ' procedure's message replaces the exception text stored by the previous
                        ' catch.
                        StringaErrore_internal = cmd.Parameters("@StringaErrore").Value()
                    Catch ex As Exception
                        StringaErrore_internal = ""
                    End Try

                    ' Only a strictly positive code counts as success; zero and every negative
                    ' code, including the -1 fallback, are errors.
                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True

                    End If

                    ' Worked example: if @Ritorno is 3, the flag is False and the text becomes
                    ' StringaDescrizioneErrore35(name, 3). If it is -2, the flag is True and the
                    ' procedure's own @StringaErrore text is kept. If it is -1, whatever text the
                    ' earlier steps left stays.
                    If NumeroErrore_internal <> -1 _
                        And NumeroErrore_internal <> -2 Then
                        StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                    End If

                End If

            End If

        End If

        ' Reached on every path after a successful Open, so the connection is released whether the
        ' procedure succeeded, failed or was found missing.
        SQLConn.Close()

    End Sub

    ''' <summary>
    ''' Same sequence and result rules as SPAddAWorkinfoToATicketAssignedToMe350, but the procedure
    ''' name comes from CodiceOggetto35.SPAddAWorkinfoToATicketCreatedByMe; the arguments are
    ''' forwarded unchanged to parameters with the same names.
    ''' </summary>
    Friend Sub SPAddAWorkinfoToATicketCreatedByMe350(ByVal NomeServer As String,
                          ByVal NomeDataBase As String,
                          ByVal SwTestaDirittiEsecuzione As Boolean,
                          ByVal SIDOrganizzazione As System.Guid,
                          ByVal SIDTipoChiamata As System.Guid,
                          ByVal AnnoRiferimento As Short,
                          ByVal NumeroChiamata As Integer,
                          ByVal TestoWorkInfo As String,
                          ByVal SwPublic As Boolean)

        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPAddAWorkinfoToATicketCreatedByMe).NomeOggetto
        ' The code is reset to 0, so the early-exit and existence-check failures report
        ' NumeroErrore_internal as 0 with ErroreFunzione_internal True.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Dim SQLConn As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        Try
            SQLConn.Open()


        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
            ' Leaving here skips everything else, including Close, which is not needed because
            ' Open did not succeed.
            Exit Sub

        End Try

        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal &= " where id = object_id(@NomeOggetto)"

        Dim cmd As New System.Data.SqlClient.SqlCommand(StringaSQL_internal, SQLConn)
        ' The lookup matches by object id, so a procedure with the same name in a schema other
        ' than dbo does not satisfy the check.
        cmd.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"

        Try
            TabellaSQL_internal = cmd.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try

        If Not ErroreFunzione_internal Then

            With TabellaSQL_internal
                ' HasRows lets the check answer without calling Read, because existence is the
                ' only fact needed.
                If .HasRows Then
                    StringaErrore_internal = ""
                    ErroreFunzione_internal = False
                Else
                    ErroreFunzione_internal = True
                    ' This message comes from the project resources, not from the server, so it is
                    ' the only error text here not produced by an exception or the procedure.
                    StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                .Close()
            End With

        End If

        If Not ErroreFunzione_internal Then

            Try

                ' Reusing SQLConn keeps the existence check and the call on one connection and one
                ' server session.
                cmd = New SqlClient.SqlCommand(NomeComando_internal, SQLConn)

                cmd.CommandType = CommandType.StoredProcedure

            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            If Not ErroreFunzione_internal Then

                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' The size must stay large enough for the longest message the procedure writes,
                ' since the value read back is limited to this many characters.
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' The bit flag is passed through as given; any checking of execution rights based
                ' on it happens inside the procedure, not in this method.
                cmd.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                cmd.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                NomeParametroSQL_internal = "@SIDTipoChiamata"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                cmd.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata

                NomeParametroSQL_internal = "@AnnoRiferimento"
                TipoParametroSQL_internal = SqlDbType.SmallInt
                ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                cmd.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento

                NomeParametroSQL_internal = "@NumeroChiamata"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                cmd.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata

                NomeParametroSQL_internal = "@TestoWorkInfo"
                TipoParametroSQL_internal = SqlDbType.VarChar
                ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                cmd.Parameters(NomeParametroSQL_internal).Value = TestoWorkInfo

                NomeParametroSQL_internal = "@SwPublic"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                cmd.Parameters(NomeParametroSQL_internal).Value = SwPublic

                Try
                    ' ExecuteNonQuery is used because only the output parameters matter; any rows
                    ' the procedure might return are discarded.
                    cmd.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = ex.Message
                End Try

                If Not ErroreFunzione_internal Then

                    Try
                        ' The return code is read before the message, so a failure here sets -1,
                        ' which later keeps the message text from being replaced by the
                        ' description lookup.
                        NumeroErrore_internal = cmd.Parameters("@Ritorno").Value()
                    Catch ex As Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = ex.Message
                    End Try

                    Try
                        StringaErrore_internal = cmd.Parameters("@StringaErrore").Value()
                    Catch ex As Exception
                        ' An unreadable message becomes empty; for codes other than -1 and -2 it
                        ' is then replaced anyway by the description lookup.
                        StringaErrore_internal = ""
                    End Try

                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ' A zero code lands here, so a procedure that never changes the initial
                        ' @Ritorno value is treated as failing.
                        ErroreFunzione_internal = True

                    End If

                    If NumeroErrore_internal <> -1 _
                        And NumeroErrore_internal <> -2 Then
                        ' StringaDescrizioneErrore35 receives the procedure name along with the
                        ' code, so the same number can have a different description for each
                        ' procedure.
                        StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                    End If

                End If

            End If

        End If

        ' Closing returns the connection to the pool, if pooling is enabled in the connection
        ' string, for the next call.
        SQLConn.Close()

    End Sub

    ''' <summary>
    ''' Same sequence and result rules as the other two methods; only the
    ''' CodiceOggetto35.SPAddAWorkinfoToATicketWhereWelteRiaTheContact entry, and so the called
    ''' procedure, differs.
    ''' </summary>
    Friend Sub SPAddAWorkinfoToATicketWhereWelteRiaTheContact350(ByVal NomeServer As String,
                          ByVal NomeDataBase As String,
                          ByVal SwTestaDirittiEsecuzione As Boolean,
                          ByVal SIDOrganizzazione As System.Guid,
                          ByVal SIDTipoChiamata As System.Guid,
                          ByVal AnnoRiferimento As Short,
                          ByVal NumeroChiamata As Integer,
                          ByVal TestoWorkInfo As String,
                          ByVal SwPublic As Boolean)

        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPAddAWorkinfoToATicketWhereWelteRiaTheContact).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' A new connection is built on each call; no connection is shared between the three
        ' methods.
        Dim SQLConn As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        Try
            SQLConn.Open()


        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
            Exit Sub

        End Try

        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal &= " where id = object_id(@NomeOggetto)"

        Dim cmd As New System.Data.SqlClient.SqlCommand(StringaSQL_internal, SQLConn)
        cmd.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"

        Try
            ' On success the reader is kept in the shared TabellaSQL_internal field, and the block
            ' below both inspects and closes it.
            TabellaSQL_internal = cmd.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try

        If Not ErroreFunzione_internal Then

            With TabellaSQL_internal
                If .HasRows Then
                    StringaErrore_internal = ""
                    ErroreFunzione_internal = False
                Else
                    ErroreFunzione_internal = True
                    ' The missing-procedure case is reported as an error without calling the
                    ' server again.
                    StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                .Close()
            End With

        End If

        If Not ErroreFunzione_internal Then

            Try

                cmd = New SqlClient.SqlCommand(NomeComando_internal, SQLConn)

                ' Setting CommandType is the only other step that could throw in this block; a
                ' failure flags the error and skips binding and execution.
                cmd.CommandType = CommandType.StoredProcedure

            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            If Not ErroreFunzione_internal Then

                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ' As in the other methods, the two output parameters are added before the inputs;
                ' the procedure's declared order does not need to match.
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                cmd.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                cmd.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                NomeParametroSQL_internal = "@SIDTipoChiamata"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                cmd.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata

                NomeParametroSQL_internal = "@AnnoRiferimento"
                TipoParametroSQL_internal = SqlDbType.SmallInt
                ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                cmd.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento

                NomeParametroSQL_internal = "@NumeroChiamata"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                cmd.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata

                NomeParametroSQL_internal = "@TestoWorkInfo"
                TipoParametroSQL_internal = SqlDbType.VarChar
                ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' A Nothing text would give an unset value, so the procedure would fall back to
                ' its own default for @TestoWorkInfo if it declares one.
                cmd.Parameters(NomeParametroSQL_internal).Value = TestoWorkInfo

                NomeParametroSQL_internal = "@SwPublic"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                cmd.Parameters(NomeParametroSQL_internal).Value = SwPublic

                Try
                    cmd.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    NumeroErrore_internal = 1001
                    ' Execution errors are not converted through the description lookup; the raw
                    ' exception message is what callers see alongside code 1001.
                    StringaErrore_internal = ex.Message
                End Try

                If Not ErroreFunzione_internal Then

                    Try
                        ' A numeric output comes back as a boxed value; the implicit conversion to
                        ' Integer relies on Option Strict Off.
                        NumeroErrore_internal = cmd.Parameters("@Ritorno").Value()
                    Catch ex As Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = ex.Message
                    End Try

                    Try
                        StringaErrore_internal = cmd.Parameters("@StringaErrore").Value()
                    Catch ex As Exception
                        StringaErrore_internal = ""
                    End Try

                    If NumeroErrore_internal > 0 Then
                        ' Success clears only the flag; NumeroErrore_internal keeps the positive
                        ' code for callers that need it.
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True

                    End If

                    If NumeroErrore_internal <> -1 _
                        And NumeroErrore_internal <> -2 Then
                        ' For -1 and -2 the lookup is skipped, so the text from the procedure or
                        ' the exception reaches callers unchanged.
                        StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                    End If

                End If

            End If

        End If

        ' The connection is closed here on the success path and on every error path that follows a
        ' successful Open.
        SQLConn.Close()

    End Sub

#End Region

End Class
