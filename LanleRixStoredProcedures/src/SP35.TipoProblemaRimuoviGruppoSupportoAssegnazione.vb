' Each method runs one SQL Server stored procedure that changes which support group is authorised
' for assignment at a given problem-type level, and reports the outcome only through class-level
' fields (ErroreFunzione_internal, NumeroErrore_internal, StringaErrore_internal) that callers
' read after the call returns. The procedure name comes from Schema_internal by object code. That
' name is first looked up in sysobjects, so a missing procedure is reported as a resource message
' rather than as a SQL exception. Only when it exists is the command built, its Guid and flag
' inputs bound, and it is executed. The integer @Ritorno output then decides success (positive) or
' failure, and the text comes from FunzioniComuni35.StringaDescrizioneErrore35 unless the code is
' -1 or -2. The methods differ only in the object code they resolve and in how many
' SIDTipoProblema values they pass.
Imports System.Data.SqlClient
Imports System.Data.SqlDbType

Partial Public Class SP35

    ''' <summary>
    ''' Passes three SIDTipoProblema levels, both SIDTipoGruppoSupporto values and
    ''' SIDGruppoSupporto, with no return value. On exit, ErroreFunzione_internal False means the
    ''' procedure returned a positive code, and StringaErrore_internal holds the message to show.
    ''' </summary>
    Friend Sub SPTipoProblema3AggiungiGruppoSupportoAutorizzatoAssegnazione350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoProblema1 As System.Guid, ByVal SIDTipoProblema2 As System.Guid, ByVal SIDTipoProblema3 As System.Guid, ByVal SIDTipoGruppoSupporto1 As System.Guid, ByVal SIDTipoGruppoSupporto2 As System.Guid, ByVal SIDGruppoSupporto As System.Guid)

        ' The same resolved name is used for the existence check and as the command text, so the
        ' two cannot disagree. Resetting the error fields here keeps earlier calls on this shared
        ' instance from leaking into this result.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoProblema3AggiungiGruppoSupportoAutorizzatoAssegnazione).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' Each call opens its own connection from the server and database names instead of reusing
        ' one across calls.
        Dim DB As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        Dim Comando As SqlCommand
        Try
            DB.Open()
        Catch Ex As Exception
            StringaErrore_internal = Ex.Message
            ' Jumps past every later step, so nothing else runs when the connection cannot be
            ' opened. NumeroErrore_internal stays 0 and the message is the exception text.
            GoTo EsciConErrore
        End Try

        ' object_id on the dbo-qualified, QUOTENAME-bracketed name returns NULL when no such
        ' object exists, and then the query yields no rows.
        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal += " where id = object_id(N'[dbo].' + QUOTENAME(@NomeOggetto))"
        Comando = New SqlCommand(StringaSQL_internal, DB)
        ' The name travels as a 128-character NVarChar parameter rather than being concatenated
        ' into the SQL text.
        Comando.Parameters.Add("@NomeOggetto", NVarChar, 128).Value = NomeComando_internal
        Try
            ' A failure here leaves ErroreFunzione_internal True, so both the HasRows test and the
            ' procedure call below are skipped.
            TabellaSQL_internal = Comando.ExecuteReader()
        Catch Ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = Ex.Message
        End Try

        If Not ErroreFunzione_internal Then
            With TabellaSQL_internal
                ' Any row means the object exists. An empty result sets the localized "not
                ' available for this version" message and stops before the procedure is called.
                If .HasRows Then
                    StringaErrore_internal = ""
                    ErroreFunzione_internal = False
                Else
                    ErroreFunzione_internal = True
                    StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' The reader must be closed before the same connection can run the stored
                ' procedure command below.
                .Close()
            End With
        End If

        If Not ErroreFunzione_internal Then
            Try
                ' CommandType.StoredProcedure makes CommandText the procedure name and binds the
                ' parameters below by name. Each parameter name must therefore match the
                ' procedure's own parameter names.
                Comando = New SqlCommand(NomeComando_internal, DB)
                Comando.CommandType = CommandType.StoredProcedure
            Catch Ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = Ex.Message
            End Try

            If Not ErroreFunzione_internal Then
                ' @Ritorno is the procedure's integer outcome code. It is read back after
                ' execution and is what decides success or failure.
                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = NVarChar
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' A variable-length output parameter needs an explicit Size. 4000 is the largest
                ' non-max nvarchar, so longer procedure messages are cut to that length.
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output

                ' The flag is passed through as a bit, unchanged. Any effect it has is decided
                ' inside the procedure.
                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = Bit
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                ' Every identifier below is bound as UniqueIdentifier straight from the Guid
                ' arguments. Guid.Empty is sent as is and not treated as a missing value.
                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = UniqueIdentifier
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                NomeParametroSQL_internal = "@SIDTipoProblema1"
                TipoParametroSQL_internal = UniqueIdentifier
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema1

                NomeParametroSQL_internal = "@SIDTipoProblema2"
                TipoParametroSQL_internal = UniqueIdentifier
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema2

                NomeParametroSQL_internal = "@SIDTipoProblema3"
                TipoParametroSQL_internal = UniqueIdentifier
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema3

                NomeParametroSQL_internal = "@SIDTipoGruppoSupporto1"
                TipoParametroSQL_internal = UniqueIdentifier
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto1

                NomeParametroSQL_internal = "@SIDTipoGruppoSupporto2"
                TipoParametroSQL_internal = UniqueIdentifier
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto2

                NomeParametroSQL_internal = "@SIDGruppoSupporto"
                TipoParametroSQL_internal = UniqueIdentifier
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = SIDGruppoSupporto

                Try
                    ' ExecuteNonQuery is used because only the output parameters matter, and no
                    ' result set is read.
                    Comando.ExecuteNonQuery()
                Catch Ex As Exception
                    ErroreFunzione_internal = True
                    ' 1001 marks a failure raised while executing, as opposed to a code returned
                    ' by the procedure. The output parameters are not read in this case, and the
                    ' exception text is kept.
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = Ex.Message
                End Try

                If Not ErroreFunzione_internal Then
                    Try
                        ' If @Ritorno cannot be converted to an integer, the code becomes -1 and
                        ' the exception text is stored. That text is then usually replaced by the
                        ' @StringaErrore read that follows.
                        NumeroErrore_internal = CInt(Comando.Parameters("@Ritorno").Value)
                    Catch Ex As Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = Ex.Message
                    End Try

                    Try
                        ' This read runs even after a -1 conversion failure, so the procedure's
                        ' own text wins over the exception message whenever it converts. If the
                        ' conversion fails, the text falls back to empty.
                        StringaErrore_internal = CStr(Comando.Parameters("@StringaErrore").Value)
                    Catch Ex As Exception
                        StringaErrore_internal = ""
                    End Try

                    ' Only a positive code counts as success. For example, @Ritorno = 3 gives
                    ' ErroreFunzione_internal False, while 0, -1 or -2 give True.
                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If

                    ' For every code except -1 and -2, the text is replaced by the description
                    ' looked up for this procedure and code. With @Ritorno = 3,
                    ' StringaDescrizioneErrore35(NomeComando_internal, 3) becomes the message.
                    ' With -2, the procedure's @StringaErrore text is kept.
                    If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                        StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                    End If
                End If
            End If
        End If

        ' Every path that opened the connection reaches this close, whether it succeeded or
        ' stopped at the existence check, command creation or execution.
        DB.Close()
        ' Without this exit, a successful run would fall through into EsciConErrore and be flagged
        ' as an error.
        Exit Sub

' Reached only from the failed Open, so there is no open connection to close here.
EsciConErrore:
        ErroreFunzione_internal = True

    End Sub

    ''' <summary>
    ''' Same sequence as the three-level method, but with a single problem-type level. Only
    ''' SIDTipoProblema1 is bound, next to the two group-type identifiers and the group identifier.
    ''' </summary>
    Friend Sub SPTipoProblema1RimuoviGruppoSupportoAutorizzatoAssegnazione350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoProblema1 As System.Guid, ByVal SIDTipoGruppoSupporto1 As System.Guid, ByVal SIDTipoGruppoSupporto2 As System.Guid, ByVal SIDGruppoSupporto As System.Guid)

        ' Resolves the one-level object code. If the database lacks that procedure, the sysobjects
        ' check below reports it as unavailable.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoProblema1RimuoviGruppoSupportoAutorizzatoAssegnazione).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Dim DB As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        Dim Comando As SqlCommand
        Try
            DB.Open()
        Catch Ex As Exception
            StringaErrore_internal = Ex.Message
            GoTo EsciConErrore
        End Try

        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal += " where id = object_id(N'[dbo].' + QUOTENAME(@NomeOggetto))"
        Comando = New SqlCommand(StringaSQL_internal, DB)
        ' The value is truncated to the declared 128 characters if the resolved name were ever
        ' longer.
        Comando.Parameters.Add("@NomeOggetto", NVarChar, 128).Value = NomeComando_internal
        Try
            TabellaSQL_internal = Comando.ExecuteReader()
        Catch Ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = Ex.Message
        End Try

        If Not ErroreFunzione_internal Then
            With TabellaSQL_internal
                ' HasRows only tells whether the dbo object exists. It does not check that the
                ' object is a stored procedure or that its parameters match.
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
                Comando = New SqlCommand(NomeComando_internal, DB)
                Comando.CommandType = CommandType.StoredProcedure
            Catch Ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = Ex.Message
            End Try

            If Not ErroreFunzione_internal Then
                ' The initial 0 is only a placeholder. After a successful ExecuteNonQuery, the
                ' value the procedure assigns replaces it.
                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = NVarChar
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = Bit
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = UniqueIdentifier
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                ' No SIDTipoProblema2 or SIDTipoProblema3 parameter is added here. A procedure
                ' that requires them would fail in ExecuteNonQuery and produce code 1001.
                NomeParametroSQL_internal = "@SIDTipoProblema1"
                TipoParametroSQL_internal = UniqueIdentifier
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema1

                NomeParametroSQL_internal = "@SIDTipoGruppoSupporto1"
                TipoParametroSQL_internal = UniqueIdentifier
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto1

                NomeParametroSQL_internal = "@SIDTipoGruppoSupporto2"
                TipoParametroSQL_internal = UniqueIdentifier
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto2

                NomeParametroSQL_internal = "@SIDGruppoSupporto"
                TipoParametroSQL_internal = UniqueIdentifier
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = SIDGruppoSupporto

                Try
                    ' Exceptions from the server, including errors raised inside the procedure,
                    ' are caught here and turned into code 1001 with the exception message.
                    Comando.ExecuteNonQuery()
                Catch Ex As Exception
                    ErroreFunzione_internal = True
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = Ex.Message
                End Try

                If Not ErroreFunzione_internal Then
                    Try
                        ' A null @Ritorno cannot be converted with CInt, so it takes the -1 path.
                        NumeroErrore_internal = CInt(Comando.Parameters("@Ritorno").Value)
                    Catch Ex As Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = Ex.Message
                    End Try

                    Try
                        ' With a -1 code, this message survives to the caller, because the
                        ' description lookup below skips -1.
                        StringaErrore_internal = CStr(Comando.Parameters("@StringaErrore").Value)
                    Catch Ex As Exception
                        StringaErrore_internal = ""
                    End Try

                    ' A code of 0 is treated as a failure, just like negative codes.
                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If

                    ' Codes other than -1 and -2 are cast to CodiciErrore35 and looked up.
                    ' Positive success codes also receive a description, so StringaErrore_internal
                    ' is not empty on success.
                    If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                        StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                    End If
                End If
            End If
        End If

        ' Closing here covers every outcome after Open, including the "procedure not available"
        ' case.
        DB.Close()
        Exit Sub

' ErroreFunzione_internal is set True only here. StringaErrore_internal already holds the Open
' exception text.
EsciConErrore:
        ErroreFunzione_internal = True

    End Sub

    ''' <summary>
    ''' Two-level variant: binds SIDTipoProblema1 and SIDTipoProblema2 but not a third level.
    ''' Otherwise it follows the same check, execute and decode sequence, and leaves its outcome in
    ''' the shared fields.
    ''' </summary>
    Friend Sub SPTipoProblema2RimuoviGruppoSupportoAutorizzatoAssegnazione350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoProblema1 As System.Guid, ByVal SIDTipoProblema2 As System.Guid, ByVal SIDTipoGruppoSupporto1 As System.Guid, ByVal SIDTipoGruppoSupporto2 As System.Guid, ByVal SIDGruppoSupporto As System.Guid)

        ' Results overwrite the same shared fields as the other two methods. Concurrent calls on
        ' one SP35 instance would therefore mix their outcomes.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoProblema2RimuoviGruppoSupportoAutorizzatoAssegnazione).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Dim DB As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        Dim Comando As SqlCommand
        Try
            ' Any exception from Open, such as a bad server name or refused login, is routed to
            ' EsciConErrore.
            DB.Open()
        Catch Ex As Exception
            StringaErrore_internal = Ex.Message
            GoTo EsciConErrore
        End Try

        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal += " where id = object_id(N'[dbo].' + QUOTENAME(@NomeOggetto))"
        Comando = New SqlCommand(StringaSQL_internal, DB)
        Comando.Parameters.Add("@NomeOggetto", NVarChar, 128).Value = NomeComando_internal
        Try
            ' The sysobjects query runs on the freshly opened connection before any procedure
            ' parameter is built.
            TabellaSQL_internal = Comando.ExecuteReader()
        Catch Ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = Ex.Message
        End Try

        If Not ErroreFunzione_internal Then
            With TabellaSQL_internal
                ' Clearing StringaErrore_internal here gives an empty starting message for the
                ' procedure call.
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
                Comando = New SqlCommand(NomeComando_internal, DB)
                Comando.CommandType = CommandType.StoredProcedure
            Catch Ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = Ex.Message
            End Try

            If Not ErroreFunzione_internal Then
                ' Both output parameters are added first. Their position does not matter because
                ' the procedure binds by name.
                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = NVarChar
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = Bit
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = UniqueIdentifier
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                NomeParametroSQL_internal = "@SIDTipoProblema1"
                TipoParametroSQL_internal = UniqueIdentifier
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema1

                ' Second problem-type level, the only parameter this variant adds over the
                ' one-level removal.
                NomeParametroSQL_internal = "@SIDTipoProblema2"
                TipoParametroSQL_internal = UniqueIdentifier
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema2

                NomeParametroSQL_internal = "@SIDTipoGruppoSupporto1"
                TipoParametroSQL_internal = UniqueIdentifier
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto1

                NomeParametroSQL_internal = "@SIDTipoGruppoSupporto2"
                TipoParametroSQL_internal = UniqueIdentifier
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto2

                NomeParametroSQL_internal = "@SIDGruppoSupporto"
                TipoParametroSQL_internal = UniqueIdentifier
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = SIDGruppoSupporto

                Try
                    ' When this throws, NumeroErrore_internal becomes 1001, and the @Ritorno and
                    ' @StringaErrore values are never read.
                    Comando.ExecuteNonQuery()
                Catch Ex As Exception
                    ErroreFunzione_internal = True
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = Ex.Message
                End Try

                If Not ErroreFunzione_internal Then
                    Try
                        ' Any value convertible by CInt is accepted, including negative codes such
                        ' as -2 that the procedure returns itself.
                        NumeroErrore_internal = CInt(Comando.Parameters("@Ritorno").Value)
                    Catch Ex As Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = Ex.Message
                    End Try

                    Try
                        StringaErrore_internal = CStr(Comando.Parameters("@StringaErrore").Value)
                    Catch Ex As Exception
                        StringaErrore_internal = ""
                    End Try

                    ' The error flag depends only on the sign of the code, never on whether
                    ' @StringaErrore is empty.
                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If

                    ' -1 (unreadable code) and -2 keep whatever text was already stored, and every
                    ' other code is replaced by its catalogue description.
                    If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                        StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                    End If
                End If
            End If
        End If

        ' Closed before leaving, so this Sub does not hand an open connection back to its callers.
        DB.Close()
        Exit Sub

' The Open failure path leaves NumeroErrore_internal at 0, which distinguishes it from the 1001
' code used for execution failures.
EsciConErrore:
        ErroreFunzione_internal = True

    End Sub

End Class
