' Calls four stored procedures, one per Friend method, and each method follows the same fixed
' order. It opens a connection built from a server and database name, checks in Sysobjects that
' the procedure exists under dbo, builds a stored-procedure command, binds two output parameters
' plus the caller's flag and identifiers, executes it, and turns the returned code into the
' class's result fields. No method returns a value; the outcome is left in
' ErroreFunzione_internal, NumeroErrore_internal and StringaErrore_internal. Every call resets
' these fields at its start, so a caller must read them after one call and before the next. A
' strictly positive return code from a procedure is the only outcome reported as success.
Imports System.Data.SqlClient

Partial Public Class SP35


    Friend Sub SPTipoProblema3RimuoviFornitoreContrattoAutorizzato350(NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean, SIDOrganizzazione As Guid, SIDTipoProblema1 As Guid, SIDTipoProblema2 As Guid, SIDTipoProblema3 As Guid, SIDFornitore As Guid, SIDContratto As Guid)

        ' The procedure name is taken from the schema map rather than written here, so every later
        ' step, including the existence probe and the error-text lookup, uses whatever name that
        ' map holds for this code.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoProblema3RimuoviFornitoreContrattoAutorizzato).NomeOggetto
        ' Reset so a failure left by an earlier call on this instance does not carry into this
        ' one; when a failure happens before the procedure runs, NumeroErrore_internal stays 0.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Dim Cn As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        Try
            ' If the connection cannot open, the method leaves at once with the exception text,
            ' and no later step runs.
            Cn.Open()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
            Exit Sub
        End Try

        ' Existence probe: object_id gives the id of the named object, and a row comes back only
        ' if Sysobjects holds that id, so an empty result means this database has no such
        ' procedure.
        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal += " where id = object_id(@NomeOggetto)"
        Dim Cmd As New SqlCommand(StringaSQL_internal, Cn)
        ' The name is wrapped as [dbo].[name] so the lookup is tied to the dbo schema, and it is
        ' passed as a parameter instead of being spliced into the SQL text.
        Cmd.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
        Try
            ' The reader stays open on Cn until it is closed below; it has to be closed before the
            ' stored procedure runs on the same connection.
            TabellaSQL_internal = Cmd.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try

        If ErroreFunzione_internal = False Then
            With TabellaSQL_internal
                ' Only whether a row exists matters here; the columns are never read.
                If .HasRows = True Then
                    StringaErrore_internal = ""
                    ErroreFunzione_internal = False
                Else
                    ErroreFunzione_internal = True
                    ' Reports to the caller that the connected database lacks this procedure;
                    ' NumeroErrore_internal stays 0 on this path.
                    StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If

                .Close()
            End With
        End If

        If ErroreFunzione_internal = False Then
            Try
                ' Cmd is replaced by a new command, so the probe's @NomeOggetto parameter is not
                ' sent to the stored procedure.
                Cmd = New SqlCommand(NomeComando_internal, Cn)
                Cmd.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try
        End If

        If ErroreFunzione_internal = False Then


            ' @Ritorno and @StringaErrore are filled by the procedure. Their names, like the input
            ' names below, must match the procedure's own parameter names, because a
            ' stored-procedure command binds parameters by name.
            NomeParametroSQL_internal = "@Ritorno"
            TipoParametroSQL_internal = SqlDbType.Int
            ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ParametroSQL_internal.Value = 0
            ParametroSQL_internal.Direction = ParameterDirection.Output

            NomeParametroSQL_internal = "@StringaErrore"
            TipoParametroSQL_internal = SqlDbType.NVarChar
            ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ' A variable-length output parameter needs an explicit size; 4000 is the longest
            ' non-max nvarchar, and longer text from the procedure would be cut to it.
            ParametroSQL_internal.Size = 4000
            ParametroSQL_internal.Value = ""
            ParametroSQL_internal.Direction = ParameterDirection.Output

            NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
            TipoParametroSQL_internal = SqlDbType.Bit
            ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ' The Boolean is sent as a bit, True as 1 and False as 0.
            Cmd.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

            NomeParametroSQL_internal = "@SIDOrganizzazione"
            TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
            ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            Cmd.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

            NomeParametroSQL_internal = "@SIDTipoProblema1"
            TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
            ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            Cmd.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema1

            NomeParametroSQL_internal = "@SIDTipoProblema2"
            TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
            ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            Cmd.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema2

            NomeParametroSQL_internal = "@SIDTipoProblema3"
            TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
            ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            Cmd.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema3

            NomeParametroSQL_internal = "@SIDFornitore"
            TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
            ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            Cmd.Parameters(NomeParametroSQL_internal).Value = SIDFornitore

            NomeParametroSQL_internal = "@SIDContratto"
            TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
            ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            Cmd.Parameters(NomeParametroSQL_internal).Value = SIDContratto

            Try
                ' Any failure raised while executing gives code 1001 and the exception text. The
                ' result-reading block below is then skipped, so the caller sees exactly 1001,
                ' that text and a True flag.
                Cmd.ExecuteNonQuery()
            Catch ex As Exception
                ErroreFunzione_internal = True
                NumeroErrore_internal = 1001
                StringaErrore_internal = ex.Message
            End Try
        End If

        If ErroreFunzione_internal = False Then

            Try
                ' The Object value is converted to Integer. If the procedure left @Ritorno as
                ' DBNull, the conversion throws and the code becomes -1 with the conversion
                ' message, though the next step may still replace that message.
                NumeroErrore_internal = Cmd.Parameters("@Ritorno").Value
            Catch ex As Exception
                NumeroErrore_internal = -1
                StringaErrore_internal = ex.Message
            End Try

            Try
                ' Read even on success, because for codes -1 and -2 this text from the procedure
                ' is the message the caller keeps; if it cannot be read as a string, the message
                ' becomes empty.
                StringaErrore_internal = Cmd.Parameters("@StringaErrore").Value
            Catch ex As Exception
                StringaErrore_internal = ""
            End Try

            ' Only strictly positive codes count as success; 0 and every negative code, including
            ' the -1 set above, mark failure.
            If NumeroErrore_internal > 0 Then
                ErroreFunzione_internal = False
            Else
                ErroreFunzione_internal = True
            End If

            ' Codes -1 and -2 keep the message already held. Any other code, for example 7 or 0,
            ' replaces it with the text StringaDescrizioneErrore35 returns for this procedure name
            ' and code.
            If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
            End If
        End If

        ' Closes the connection once the result fields are set, whether the flag reports success
        ' or failure.
        Cn.Close()

    End Sub

    Friend Sub SPTipoProblema1AggiungiTipoSospensioneAutorizzato350(NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean, SIDOrganizzazione As Guid, SIDTipoProblema1 As Guid, SIDSospensione As Guid)

        ' Both the existence probe and the final error-text lookup use this resolved name, so a
        ' wrong mapping shows up as the "not available" resource message, not as an execution
        ' error.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoProblema1AggiungiTipoSospensioneAutorizzato).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Dim Cn As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        Try
            ' An unreachable server or a bad database name ends the call here with
            ' ErroreFunzione_internal True and NumeroErrore_internal 0.
            Cn.Open()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
            Exit Sub
        End Try

        ' An empty result from this query is the only way the method tells that the procedure is
        ' missing from the database.
        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal += " where id = object_id(@NomeOggetto)"
        Dim Cmd As New SqlCommand(StringaSQL_internal, Cn)
        Cmd.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
        Try
            ' If the probe itself throws, the flag is set, and the following blocks, each guarded
            ' by that flag, are all skipped.
            TabellaSQL_internal = Cmd.ExecuteReader()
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
                    ' After this message the stored procedure is never executed, so no server-side
                    ' change can happen.
                    StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If

                .Close()
            End With
        End If

        If ErroreFunzione_internal = False Then
            Try
                ' The command text is the bare procedure name; CommandType.StoredProcedure makes
                ' the client call it as a procedure instead of running it as SQL text.
                Cmd = New SqlCommand(NomeComando_internal, Cn)
                Cmd.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try
        End If

        If ErroreFunzione_internal = False Then


            ' The initial values of 0 and an empty string are what the procedure receives if it
            ' reads these parameters before setting them.
            NomeParametroSQL_internal = "@Ritorno"
            TipoParametroSQL_internal = SqlDbType.Int
            ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ParametroSQL_internal.Value = 0
            ParametroSQL_internal.Direction = ParameterDirection.Output

            NomeParametroSQL_internal = "@StringaErrore"
            TipoParametroSQL_internal = SqlDbType.NVarChar
            ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ParametroSQL_internal.Size = 4000
            ParametroSQL_internal.Value = ""
            ParametroSQL_internal.Direction = ParameterDirection.Output

            NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
            TipoParametroSQL_internal = SqlDbType.Bit
            ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            Cmd.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

            NomeParametroSQL_internal = "@SIDOrganizzazione"
            TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
            ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            Cmd.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

            NomeParametroSQL_internal = "@SIDTipoProblema1"
            TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
            ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            Cmd.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema1

            NomeParametroSQL_internal = "@SIDSospensione"
            TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
            ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ' The last input; the procedure receives exactly these four inputs plus the two
            ' outputs.
            Cmd.Parameters(NomeParametroSQL_internal).Value = SIDSospensione

            Try
                ' Code 1001 belongs to this client-side catch, so it tells an exception during
                ' execution apart from any code the procedure returns itself.
                Cmd.ExecuteNonQuery()
            Catch ex As Exception
                ErroreFunzione_internal = True
                NumeroErrore_internal = 1001
                StringaErrore_internal = ex.Message
            End Try
        End If

        If ErroreFunzione_internal = False Then

            Try
                ' Example: @Ritorno of 12 yields success, and the message becomes the lookup text
                ' for code 12 instead of whatever @StringaErrore held.
                NumeroErrore_internal = Cmd.Parameters("@Ritorno").Value
            Catch ex As Exception
                NumeroErrore_internal = -1
                StringaErrore_internal = ex.Message
            End Try

            Try
                ' Example: with @Ritorno -2 and @StringaErrore "x", the call ends as a failure
                ' whose message is "x".
                StringaErrore_internal = Cmd.Parameters("@StringaErrore").Value
            Catch ex As Exception
                StringaErrore_internal = ""
            End Try

            ' A zero return is treated as failure, the same as a negative one.
            If NumeroErrore_internal > 0 Then
                ErroreFunzione_internal = False
            Else
                ErroreFunzione_internal = True
            End If

            ' Both comparisons run even when the first is False, which has no effect because they
            ' are plain integer tests.
            If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
            End If
        End If

        ' The reader opened by the probe was already closed above, so only the connection is left
        ' to close here.
        Cn.Close()

    End Sub

    Friend Sub SPTipoProblema2AggiungiTipoSospensioneAutorizzato350(NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean, SIDOrganizzazione As Guid, SIDTipoProblema1 As Guid, SIDTipoProblema2 As Guid, SIDSospensione As Guid)

        ' The object code selects which name the schema map returns; an unmapped or wrong entry
        ' makes the probe below fail.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoProblema2AggiungiTipoSospensioneAutorizzato).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Dim Cn As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        Try
            ' A failed open leaves the connection unopened, and the method returns before any
            ' command is created.
            Cn.Open()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
            Exit Sub
        End Try

        StringaSQL_internal = "Select * from Sysobjects"
        ' The result rows are only tested for presence, so selecting every column has no effect on
        ' the outcome.
        StringaSQL_internal += " where id = object_id(@NomeOggetto)"
        Dim Cmd As New SqlCommand(StringaSQL_internal, Cn)
        Cmd.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
        Try
            TabellaSQL_internal = Cmd.ExecuteReader()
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
                    ' A missing procedure leaves NumeroErrore_internal at 0, so a caller can tell
                    ' this case from an execution failure, which uses 1001.
                    StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If

                .Close()
            End With
        End If

        If ErroreFunzione_internal = False Then
            Try
                ' Built only when the probe found the procedure, so a missing procedure never
                ' reaches execution.
                Cmd = New SqlCommand(NomeComando_internal, Cn)
                Cmd.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try
        End If

        If ErroreFunzione_internal = False Then


            NomeParametroSQL_internal = "@Ritorno"
            TipoParametroSQL_internal = SqlDbType.Int
            ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ParametroSQL_internal.Value = 0
            ParametroSQL_internal.Direction = ParameterDirection.Output

            NomeParametroSQL_internal = "@StringaErrore"
            TipoParametroSQL_internal = SqlDbType.NVarChar
            ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ParametroSQL_internal.Size = 4000
            ParametroSQL_internal.Value = ""
            ParametroSQL_internal.Direction = ParameterDirection.Output

            NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
            TipoParametroSQL_internal = SqlDbType.Bit
            ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            Cmd.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

            NomeParametroSQL_internal = "@SIDOrganizzazione"
            TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
            ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            Cmd.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

            NomeParametroSQL_internal = "@SIDTipoProblema1"
            TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
            ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            Cmd.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema1

            NomeParametroSQL_internal = "@SIDTipoProblema2"
            TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
            ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ' The second problem-type level is the only input this method adds to the previous
            ' method's list.
            Cmd.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema2

            NomeParametroSQL_internal = "@SIDSospensione"
            TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
            ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            Cmd.Parameters(NomeParametroSQL_internal).Value = SIDSospensione

            Try
                ' Output values are available once this call returns, which is why the reading
                ' block comes after it.
                Cmd.ExecuteNonQuery()
            Catch ex As Exception
                ErroreFunzione_internal = True
                NumeroErrore_internal = 1001
                StringaErrore_internal = ex.Message
            End Try
        End If

        If ErroreFunzione_internal = False Then

            Try
                ' A missing or non-numeric @Ritorno gives -1, which then keeps its message instead
                ' of being replaced by the lookup text.
                NumeroErrore_internal = Cmd.Parameters("@Ritorno").Value
            Catch ex As Exception
                NumeroErrore_internal = -1
                StringaErrore_internal = ex.Message
            End Try

            Try
                StringaErrore_internal = Cmd.Parameters("@StringaErrore").Value
            Catch ex As Exception
                StringaErrore_internal = ""
            End Try

            ' Example: @Ritorno 1 gives success; @Ritorno -5 gives failure with the lookup text
            ' for -5.
            If NumeroErrore_internal > 0 Then
                ErroreFunzione_internal = False
            Else
                ErroreFunzione_internal = True
            End If

            If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                ' The lookup receives the procedure name as well as the code, so the same number
                ' can map to different text for different procedures.
                StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
            End If
        End If

        Cn.Close()

    End Sub

    Friend Sub SPTipoProblema3AggiungiTipoSospensioneAutorizzato350(NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean, SIDOrganizzazione As Guid, TipoProblema1 As Guid, TipoProblema2 As Guid, TipoProblema3 As Guid, Sospensione As Guid)

        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoProblema3AggiungiTipoSospensioneAutorizzato).NomeOggetto
        ErroreFunzione_internal = False
        ' Zeroed so a code left by an earlier call is not mistaken for this call's result when a
        ' failure stops the method early.
        NumeroErrore_internal = 0

        Dim Cn As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        Try
            Cn.Open()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
            Exit Sub
        End Try

        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal += " where id = object_id(@NomeOggetto)"
        Dim Cmd As New SqlCommand(StringaSQL_internal, Cn)
        ' Same dbo-qualified, parameterized lookup as in the other methods; only the resolved name
        ' differs.
        Cmd.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
        Try
            TabellaSQL_internal = Cmd.ExecuteReader()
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
                    StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If

                ' The reader is closed before the procedure command is built, so the connection
                ' has no open reader when the procedure runs.
                .Close()
            End With
        End If

        If ErroreFunzione_internal = False Then
            Try
                Cmd = New SqlCommand(NomeComando_internal, Cn)
                Cmd.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try
        End If

        If ErroreFunzione_internal = False Then


            NomeParametroSQL_internal = "@Ritorno"
            TipoParametroSQL_internal = SqlDbType.Int
            ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ParametroSQL_internal.Value = 0
            ParametroSQL_internal.Direction = ParameterDirection.Output

            NomeParametroSQL_internal = "@StringaErrore"
            TipoParametroSQL_internal = SqlDbType.NVarChar
            ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ParametroSQL_internal.Size = 4000
            ParametroSQL_internal.Value = ""
            ParametroSQL_internal.Direction = ParameterDirection.Output

            NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
            TipoParametroSQL_internal = SqlDbType.Bit
            ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            Cmd.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

            NomeParametroSQL_internal = "@SIDOrganizzazione"
            TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
            ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            Cmd.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

            NomeParametroSQL_internal = "@SIDTipoProblema1"
            TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
            ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ' Argument names and SQL parameter names differ in this method; the SQL name is the
            ' one that has to match the procedure.
            Cmd.Parameters(NomeParametroSQL_internal).Value = TipoProblema1

            NomeParametroSQL_internal = "@SIDTipoProblema2"
            TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
            ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            Cmd.Parameters(NomeParametroSQL_internal).Value = TipoProblema2

            NomeParametroSQL_internal = "@SIDTipoProblema3"
            TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
            ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            Cmd.Parameters(NomeParametroSQL_internal).Value = TipoProblema3

            NomeParametroSQL_internal = "@SIDSospensione"
            TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
            ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ' Sospensione is sent as @SIDSospensione, the same SQL name the other methods use for
            ' their suspension argument.
            Cmd.Parameters(NomeParametroSQL_internal).Value = Sospensione

            Try
                ' Run without a transaction here, so whatever the procedure changes is governed by
                ' the procedure itself.
                Cmd.ExecuteNonQuery()
            Catch ex As Exception
                ErroreFunzione_internal = True
                NumeroErrore_internal = 1001
                StringaErrore_internal = ex.Message
            End Try
        End If

        If ErroreFunzione_internal = False Then

            Try
                ' Reading fails and yields -1 only if the value cannot become an Integer; a valid
                ' 0 passes through and is treated as failure below.
                NumeroErrore_internal = Cmd.Parameters("@Ritorno").Value
            Catch ex As Exception
                NumeroErrore_internal = -1
                StringaErrore_internal = ex.Message
            End Try

            Try
                ' If both reads fail, the result is code -1 with an empty message, because this
                ' catch replaces the earlier exception text.
                StringaErrore_internal = Cmd.Parameters("@StringaErrore").Value
            Catch ex As Exception
                StringaErrore_internal = ""
            End Try

            If NumeroErrore_internal > 0 Then
                ErroreFunzione_internal = False
            Else
                ErroreFunzione_internal = True
            End If

            If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                ' Only codes other than -1 and -2 reach this lookup; for those two, the message
                ' read from @StringaErrore or the exception text is kept.
                StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
            End If
        End If

        ' The method always ends here once the connection has opened; the only early exit is the
        ' failed open at the start.
        Cn.Close()

    End Sub

End Class
