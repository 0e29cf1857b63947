' Each method runs one SQL Server stored procedure and reports the outcome through the class's
' shared _internal fields instead of a return value. Every method follows the same steps: reset
' the result fields, open a connection from StringaConnessione, and check Sysobjects that the
' procedure exists under dbo. It then builds a StoredProcedure command with two output parameters
' followed by the inputs, executes it, and turns the returned code into a message. Callers read
' ErroreFunzione_internal, NumeroErrore_internal and StringaErrore_internal after the call
' returns, and the next call overwrites them.
Imports System.Data.SqlClient

Partial Public Class SP35


    ''' <summary>
    ''' Runs the procedure registered under this method's CodiceOggetto35 code, sending the
    ''' organisation ID, the three problem-type IDs, the two support-group-type IDs, the group ID
    ''' and the rights flag; nothing is returned, so every outcome is read from the _internal
    ''' fields.
    ''' </summary>
    Friend Sub SPTipoProblema3RimuoviGruppoSupportoAutorizzatoApprovazione350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoProblema1 As System.Guid, ByVal SIDTipoProblema2 As System.Guid, ByVal SIDTipoProblema3 As System.Guid, ByVal SIDTipoGruppoSupporto1 As System.Guid, ByVal SIDTipoGruppoSupporto2 As System.Guid, ByVal SIDGruppoSupporto As System.Guid)
        ' The name is taken from the schema, not written here, and the same string is used for the
        ' existence check and as the command text, so both always refer to the same object.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoProblema3RimuoviGruppoSupportoAutorizzatoApprovazione).NomeOggetto
        ' The result fields are reset first so values from an earlier call cannot leak into this
        ' one; on every path that fails before the procedure runs, NumeroErrore_internal stays 0.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0
        Dim SQLConnessione As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim SqlCmd As SqlCommand
        Try
            ' If the connection cannot be opened, the method returns at once with only the
            ' exception text set; the connection never opened, so the Close at the end is not
            ' needed.
            SQLConnessione.Open()
        Catch Errore As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = Errore.Message
            Exit Sub
        End Try

        ' A row comes back only when object_id resolves the bracketed dbo name, so an empty result
        ' means this database has no object with that name.
        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
        SqlCmd = New SqlCommand(StringaSQL_internal, SQLConnessione)
        ' The name is passed as a parameter value rather than joined into the SQL text, and the
        ' brackets make object_id read it as one quoted identifier.
        SqlCmd.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
        Try
            TabellaSQL_internal = SqlCmd.ExecuteReader
        Catch Errore As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = Errore.Message
        End Try
        ' HasRows alone decides the outcome; no column of the returned row is read.
        If ErroreFunzione_internal = False Then
            With TabellaSQL_internal
                If .HasRows = True Then
                    StringaErrore_internal = ""
                    ErroreFunzione_internal = False
                Else
                    ErroreFunzione_internal = True
                    ' A missing procedure gets a resource string instead of an exception message,
                    ' so callers can tell a database without this procedure apart from a failure
                    ' while it runs.
                    StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' The reader must be closed before the procedure runs on the same connection,
                ' because by default a SqlConnection allows only one open reader and
                ' ExecuteNonQuery would fail while it stays open.
                .Close()
            End With
        End If

        If ErroreFunzione_internal = False Then
            Try
                ' SqlCmd is reused: the existence-check command is replaced by one whose text is
                ' the bare procedure name.
                SqlCmd = New SqlCommand(NomeComando_internal, SQLConnessione)
                SqlCmd.CommandType = CommandType.StoredProcedure
            Catch Errore As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = Errore.Message
            End Try
            If ErroreFunzione_internal = False Then
                ' With CommandType.StoredProcedure, SqlClient binds parameters by name, so each
                ' name added here must match the procedure's own parameter exactly.
                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = SqlCmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ' @Ritorno is a normal output parameter, not a ReturnValue, so only a value the
                ' procedure assigns to it reaches the result code read after execution.
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = SqlCmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' A variable-length output parameter needs a Size or SqlClient rejects the command
                ' when it runs; 4000 is the longest nvarchar short of MAX, so a longer message
                ' from the procedure arrives cut to 4000 characters.
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output

                ' The flag is passed through as a bit with no check; what it does is decided
                ' inside the procedure.
                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = SqlCmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                SqlCmd.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = SqlCmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                SqlCmd.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                NomeParametroSQL_internal = "@SIDTipoProblema1"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = SqlCmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                SqlCmd.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema1

                NomeParametroSQL_internal = "@SIDTipoProblema2"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = SqlCmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                SqlCmd.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema2

                NomeParametroSQL_internal = "@SIDTipoProblema3"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = SqlCmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                SqlCmd.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema3

                NomeParametroSQL_internal = "@SIDTipoGruppoSupporto1"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = SqlCmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                SqlCmd.Parameters(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto1

                NomeParametroSQL_internal = "@SIDTipoGruppoSupporto2"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = SqlCmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                SqlCmd.Parameters(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto2

                NomeParametroSQL_internal = "@SIDGruppoSupporto"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = SqlCmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                SqlCmd.Parameters(NomeParametroSQL_internal).Value = SIDGruppoSupporto

                Try
                    ' Any exception during execution ends up here, including an error raised
                    ' inside the procedure; the translation block below is skipped, so callers see
                    ' code 1001 with the exception text.
                    SqlCmd.ExecuteNonQuery()
                Catch Errore As Exception
                    ErroreFunzione_internal = True
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = Errore.Message
                End Try
                If ErroreFunzione_internal = False Then
                    Try
                        ' This is reached only after a successful execution; a NULL or non-numeric
                        ' output makes the conversion throw, and the catch records -1.
                        NumeroErrore_internal = SqlCmd.Parameters("@Ritorno").Value
                    Catch Errore As Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = Errore.Message
                    End Try
                    Try
                        ' Whatever this step stores replaces the text set above, including the
                        ' conversion message from a failed @Ritorno read; a NULL output cannot be
                        ' converted to String, so it falls back to "".
                        StringaErrore_internal = SqlCmd.Parameters("@StringaErrore").Value
                    Catch
                        StringaErrore_internal = ""
                    End Try

                    ' Positive codes mean success, while zero and negative codes mean failure:
                    ' @Ritorno = 3 leaves ErroreFunzione_internal False, and 0 or -1 set it True.
                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If
                    ' For every code except -1 and -2, the text from @StringaErrore is thrown away
                    ' and replaced by the description for that code; with -1, the raw procedure
                    ' text, or "", stays as the message.
                    If (NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2) Then
                        ' CType to an Enum does not check the range, so any integer, including one
                        ' with no matching CodiciErrore35 member, reaches the description lookup.
                        StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                    End If
                End If
            End If
        End If

        ' Every branch above that finishes normally reaches this line, including the not-found and
        ' failed-execution branches, so the connection is closed before the method returns.
        SQLConnessione.Close()
    End Sub

    ''' <summary>
    ''' Runs the same check-then-execute steps as the method above against the level-1 procedure,
    ''' with the organisation, SIDTipoProblema1, SIDFornitore, SIDContratto and the rights flag as
    ''' inputs.
    ''' </summary>
    Friend Sub SPTipoProblema1AggiungiFornitoreContrattoAutorizzato350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoProblema1 As System.Guid, ByVal SIDFornitore As System.Guid, ByVal SIDContratto As System.Guid)
        ' Only this schema code picks the target; changing it changes both the existence check and
        ' the procedure that runs.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoProblema1AggiungiFornitoreContrattoAutorizzato).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0
        Dim SQLConnessione As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim SqlCmd As SqlCommand
        Try
            SQLConnessione.Open()
        Catch Errore As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = Errore.Message
            ' On this early return, ErroreFunzione_internal is True, NumeroErrore_internal is 0
            ' and only the exception message is set.
            Exit Sub
        End Try

        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
        SqlCmd = New SqlCommand(StringaSQL_internal, SQLConnessione)
        ' The name is checked as [dbo].[name], while the command below uses the bare name, so the
        ' procedure the connection resolves must be the dbo one for the check to mean anything.
        SqlCmd.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
        Try
            TabellaSQL_internal = SqlCmd.ExecuteReader
        Catch Errore As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = Errore.Message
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
                ' The reader is closed here on both the found and not-found branches, before the
                ' connection is reused.
                .Close()
            End With
        End If

        If ErroreFunzione_internal = False Then
            Try
                ' The command text is only the procedure name; its parameters come solely from the
                ' Add calls below.
                SqlCmd = New SqlCommand(NomeComando_internal, SQLConnessione)
                SqlCmd.CommandType = CommandType.StoredProcedure
            Catch Errore As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = Errore.Message
            End Try
            If ErroreFunzione_internal = False Then
                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int
                ' The two output parameters come first, but because binding is by name, their
                ' place in the collection does not affect how the procedure receives them.
                ParametroSQL_internal = SqlCmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = SqlCmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = SqlCmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                SqlCmd.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = SqlCmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                SqlCmd.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                NomeParametroSQL_internal = "@SIDTipoProblema1"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = SqlCmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                SqlCmd.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema1

                ' SIDFornitore and SIDContratto replace the support-group inputs of the removal
                ' method; a procedure expecting a parameter that is not sent here, and that has no
                ' default, fails at execution and is reported as 1001.
                NomeParametroSQL_internal = "@SIDFornitore"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = SqlCmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                SqlCmd.Parameters(NomeParametroSQL_internal).Value = SIDFornitore

                NomeParametroSQL_internal = "@SIDContratto"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = SqlCmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                SqlCmd.Parameters(NomeParametroSQL_internal).Value = SIDContratto

                Try
                    SqlCmd.ExecuteNonQuery()
                Catch Errore As Exception
                    ErroreFunzione_internal = True
                    ' 1001 is set only in this catch, so it marks an exception thrown by the
                    ' execution itself, not a code returned by the procedure.
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = Errore.Message
                End Try
                If ErroreFunzione_internal = False Then
                    Try
                        NumeroErrore_internal = SqlCmd.Parameters("@Ritorno").Value
                    Catch Errore As Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = Errore.Message
                    End Try
                    Try
                        ' The message comes from the procedure; if it was never assigned, the
                        ' initial "" or NULL leads to an empty string.
                        StringaErrore_internal = SqlCmd.Parameters("@StringaErrore").Value
                    Catch
                        StringaErrore_internal = ""
                    End Try

                    ' For example, a returned 12 means success and a returned -2 means failure;
                    ' both outcomes keep the procedure's code in NumeroErrore_internal.
                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If
                    ' With -2, the procedure's own text from @StringaErrore is left as the
                    ' message; with any other code except -1, it is replaced by the looked-up
                    ' description.
                    If (NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2) Then
                        StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                    End If
                End If
            End If
        End If

        ' The connection is closed on normal completion whether or not the procedure succeeded.
        SQLConnessione.Close()
    End Sub

    ''' <summary>
    ''' The level-2 variant matches the level-1 method except that it also sends SIDTipoProblema2
    ''' and uses the level-2 schema code; the order of the two problem-type IDs matters only for
    ''' their names, not their position.
    ''' </summary>
    Friend Sub SPTipoProblema2AggiungiFornitoreContrattoAutorizzato350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoProblema1 As System.Guid, ByVal SIDTipoProblema2 As System.Guid, ByVal SIDFornitore As System.Guid, ByVal SIDContratto As System.Guid)
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoProblema2AggiungiFornitoreContrattoAutorizzato).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0
        Dim SQLConnessione As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim SqlCmd As SqlCommand
        Try
            SQLConnessione.Open()
        Catch Errore As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = Errore.Message
            ' As in the other methods, failing to open the connection leaves NumeroErrore_internal
            ' at 0.
            Exit Sub
        End Try

        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
        SqlCmd = New SqlCommand(StringaSQL_internal, SQLConnessione)
        SqlCmd.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
        Try
            TabellaSQL_internal = SqlCmd.ExecuteReader
        Catch Errore As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = Errore.Message
        End Try
        If ErroreFunzione_internal = False Then
            With TabellaSQL_internal
                If .HasRows = True Then
                    StringaErrore_internal = ""
                    ErroreFunzione_internal = False
                Else
                    ErroreFunzione_internal = True
                    ' The same resource message is used for every missing procedure, so the caller
                    ' cannot tell from the text which procedure was absent; NomeComando_internal
                    ' still holds its name.
                    StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                .Close()
            End With
        End If

        If ErroreFunzione_internal = False Then
            Try
                ' Creating a command object here does not contact the server, so a missing
                ' procedure is caught by the earlier Sysobjects check, not at this point.
                SqlCmd = New SqlCommand(NomeComando_internal, SQLConnessione)
                SqlCmd.CommandType = CommandType.StoredProcedure
            Catch Errore As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = Errore.Message
            End Try
            If ErroreFunzione_internal = False Then
                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = SqlCmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = SqlCmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = SqlCmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                SqlCmd.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = SqlCmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                SqlCmd.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                NomeParametroSQL_internal = "@SIDTipoProblema1"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = SqlCmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                SqlCmd.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema1

                ' SIDTipoProblema2 is the one extra input compared with the level-1 method; the
                ' other names match that method one for one.
                NomeParametroSQL_internal = "@SIDTipoProblema2"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = SqlCmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                SqlCmd.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema2

                NomeParametroSQL_internal = "@SIDFornitore"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = SqlCmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                SqlCmd.Parameters(NomeParametroSQL_internal).Value = SIDFornitore

                NomeParametroSQL_internal = "@SIDContratto"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = SqlCmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                SqlCmd.Parameters(NomeParametroSQL_internal).Value = SIDContratto

                Try
                    ' Execution is the only round trip that can change data; if it throws, the two
                    ' output parameters are never read.
                    SqlCmd.ExecuteNonQuery()
                Catch Errore As Exception
                    ErroreFunzione_internal = True
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = Errore.Message
                End Try
                If ErroreFunzione_internal = False Then
                    Try
                        ' The result code comes only from @Ritorno; the procedure's RETURN value
                        ' is not captured, because no ReturnValue parameter exists.
                        NumeroErrore_internal = SqlCmd.Parameters("@Ritorno").Value
                    Catch Errore As Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = Errore.Message
                    End Try
                    Try
                        StringaErrore_internal = SqlCmd.Parameters("@StringaErrore").Value
                    Catch
                        StringaErrore_internal = ""
                    End Try

                    ' A code of exactly 0 counts as failure, the same as a negative code.
                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If
                    ' NomeComando_internal is passed so the description lookup can pick text for
                    ' this procedure and this code.
                    If (NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2) Then
                        StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                    End If
                End If
            End If
        End If

        ' The connection is opened and closed inside each call, so none stays open between calls.
        SQLConnessione.Close()
    End Sub

End Class
