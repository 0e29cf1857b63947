' Runs one of four stored procedures against a SQL Server database picked per call by server and
' database name. Three pass an organization, a chain of one to three problem-type IDs and a
' hardware ID; the fourth sends the fields of a first-level solution type. Each method opens a
' connection, confirms through Sysobjects that the procedure exists, binds output and input
' parameters by name, executes, and turns the returned code into the shared
' ErroreFunzione_internal, NumeroErrore_internal and StringaErrore_internal fields. Nothing is
' returned, so callers read those fields after the call, and each call resets the flag and number
' at its start.
Imports System.Data.SqlClient


Partial Public Class SP35

    ''' <summary>
    ''' Sends the organization, the first-level problem type and the hardware ID to the procedure
    ''' that Schema_internal maps to SPTipoProblema1RimuoviOggettoHardwareAutorizzato, leaving the
    ''' outcome in the shared fields. The procedure name is resolved at run time, so the same code
    ''' follows whatever name the schema supplies.
    ''' </summary>
    Friend Sub SPTipoProblema1RimuoviOggettoHardwareAutorizzato350(ByVal NomeServer As String, _
                                                                   ByVal NomeDataBase As String, _
                                                                   ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                                   ByVal SIDOrganizzazione As System.Guid, _
                                                                   ByVal TipoProblema1 As System.Guid, _
                                                                   ByVal Hardware As System.Guid)
        '
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoProblema1RimuoviOggettoHardwareAutorizzato).NomeOggetto
        ' Reset first so a failure reported by an earlier call on the same instance does not carry
        ' over into this one.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0
        '
        Dim InizializzazioneSQL As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        '
        Try
            ' If the server can't be reached or the login fails, the flag and message are set and
            ' the method leaves at once; no connection is open yet, so there is nothing to close.
            InizializzazioneSQL.Open()
            '
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
            Exit Sub
        End Try
        '
        StringaSQL_internal = "Select * from Sysobjects"
        ' object_id resolves the schema-qualified name, so the query yields one Sysobjects row
        ' when the procedure exists and none otherwise, which is all the HasRows test below needs.
        StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
        '
        Dim ComandoSQL As New SqlCommand(StringaSQL_internal, InizializzazioneSQL)
        ' Wrapping the name as [dbo].[name] restricts the lookup to the dbo schema, and the name
        ' travels as a parameter rather than being spliced into the SQL text.
        ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando_internal & "]"
        Try
            ' The reader lives in the shared TabellaSQL_internal field and is closed before the
            ' stored procedure runs, since a connection can have only one open reader by default.
            TabellaSQL_internal = ComandoSQL.ExecuteReader()
            '
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
            ' Jumping to EndSub closes the connection opened above.
            GoTo EndSub
        End Try
        ' TROVA
        With TabellaSQL_internal
            ' Only presence matters; no column of the row is read. A database lacking the
            ' procedure is reported with the resource message rather than with a SQL exception at
            ' execution time.
            If .HasRows Then
                StringaErrore_internal = ""
                ErroreFunzione_internal = False
            Else
                ErroreFunzione_internal = True
                ' With the flag True the Else branch below is skipped, so nothing runs and
                ' NumeroErrore_internal stays 0.
                StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
            End If
            '
            .Close()
        End With
        '
        If ErroreFunzione_internal Then
        Else
            Try
                ' The variable is reused: the lookup command is replaced by one whose text is the
                ' bare procedure name, executed as a stored procedure on the same connection.
                ComandoSQL = New SqlCommand(NomeComando_internal, InizializzazioneSQL)
                ComandoSQL.CommandType = CommandType.StoredProcedure
                '
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
                GoTo EndSub
            End Try
            '
            ' PARAMETRO DI RITORNO
            NomeParametroSQL_internal = "@Ritorno"
            ' @Ritorno is an Output argument, not a ReturnValue, so the procedure must declare an
            ' OUTPUT parameter with this exact name; its value is the result code read after
            ' execution.
            TipoParametroSQL_internal = SqlDbType.Int
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ' The initial 0 is sent in; if the procedure never assigns @Ritorno the same 0 comes
            ' back, which the check further down treats as failure.
            ParametroSQL_internal.Value = 0
            ParametroSQL_internal.Direction = ParameterDirection.Output
            ' PARAMETRO STRINGA_ERRORE
            NomeParametroSQL_internal = "@StringaErrore"
            TipoParametroSQL_internal = SqlDbType.NVarChar
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ' A variable-length output parameter needs an explicit Size or execution fails on the
            ' client; 4000 is the largest fixed nvarchar length.
            ParametroSQL_internal.Size = 4000
            ParametroSQL_internal.Value = ""
            ParametroSQL_internal.Direction = ParameterDirection.Output
            ' PARAMETRO SWTESTADIRITTIESECUZIONE
            NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
            ' SqlClient matches stored procedure arguments by name, so each name here must equal
            ' the procedure's own, while the order of the Add calls does not matter.
            TipoParametroSQL_internal = SqlDbType.Bit
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ' Parameters(name) returns the parameter just added, the same object
            ' ParametroSQL_internal already refers to.
            ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
            ' PARAMETRO SIDORGANIZZAZIONE
            NomeParametroSQL_internal = "@SIDOrganizzazione"
            TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
            ' PARAMETRO SIDTIPOPROBLEMA1
            NomeParametroSQL_internal = "@SIDTipoProblema1"
            TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TipoProblema1
            ' PARAMETRO SIDHARDWARE
            NomeParametroSQL_internal = "@SIDHardware"
            TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ComandoSQL.Parameters(NomeParametroSQL_internal).Value = Hardware
            '
            Try
                ' Any error raised by the procedure or the connection lands here: 1001 marks an
                ' execution failure, the raw exception text is kept, and the jump skips the
                ' StringaDescrizioneErrore35 lookup.
                ComandoSQL.ExecuteNonQuery()
                '
            Catch ex As Exception
                ErroreFunzione_internal = True
                NumeroErrore_internal = 1001
                StringaErrore_internal = ex.Message
                GoTo EndSub
            End Try
            '
            Try
                ' The Object value is converted implicitly to Integer; DBNull or a non-numeric
                ' value throws and is caught, giving -1.
                NumeroErrore_internal = ComandoSQL.Parameters("@Ritorno").Value
                '
            Catch ex As Exception
                NumeroErrore_internal = -1
                StringaErrore_internal = ex.Message
            End Try

            Try
                ' Whatever the procedure wrote to @StringaErrore replaces the current message; a
                ' DBNull value can't be converted to String, so it ends in the catch and leaves an
                ' empty message.
                StringaErrore_internal = ComandoSQL.Parameters("@StringaErrore").Value
                '
            Catch ex As Exception
                StringaErrore_internal = ""
            End Try

            ' Positive codes mean success, zero and negatives mean failure: a return of 3 clears
            ' the flag, while 0 or -4 sets it.
            If NumeroErrore_internal > 0 Then
                ErroreFunzione_internal = False
            Else
                ErroreFunzione_internal = True
            End If
            '
            If NumeroErrore_internal = -1 Or NumeroErrore_internal = -2 Then
            Else
                ' Codes -1 and -2 keep the text obtained above; every other code, whether success
                ' or failure, is replaced by what StringaDescrizioneErrore35 gives for this
                ' procedure name and number, so 3 and 0 both go through that lookup.
                StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
            End If
        End If
        '
EndSub:
        '
        InizializzazioneSQL.Close()
        '
    End Sub

    ''' <summary>
    ''' Same sequence as the first-level method, with the second-level problem type sent alongside
    ''' the first; the procedure is the one Schema_internal maps to
    ''' SPTipoProblema2RimuoviOggettoHardwareAutorizzato.
    ''' </summary>
    Friend Sub SPTipoProblema2RimuoviOggettoHardwareAutorizzato350(ByVal NomeServer As String, _
                                                                   ByVal NomeDataBase As String, _
                                                                   ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                                   ByVal SIDOrganizzazione As System.Guid, _
                                                                   ByVal TipoProblema1 As System.Guid, _
                                                                   ByVal TipoProblema2 As System.Guid, _
                                                                   ByVal Hardware As System.Guid)
        '
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoProblema2RimuoviOggettoHardwareAutorizzato).NomeOggetto
        ' Cleared before the connection is opened, so a result left by any earlier call is never
        ' read as this call's outcome.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0
        '
        Dim InizializzazioneSQL As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        '
        Try
            ' On failure the method exits directly, before any reader or command exists.
            InizializzazioneSQL.Open()
            '
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
            Exit Sub
        End Try
        '
        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
        '
        Dim ComandoSQL As New SqlCommand(StringaSQL_internal, InizializzazioneSQL)
        ' The name lookup is parameterized here as in the first-level method, so the procedure
        ' name is never part of the query text.
        ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando_internal & "]"
        Try
            TabellaSQL_internal = ComandoSQL.ExecuteReader()
            '
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
            GoTo EndSub
        End Try
        ' TROVA
        With TabellaSQL_internal
            ' A missing procedure is detected here, before any parameter is bound or executed.
            If .HasRows Then
                StringaErrore_internal = ""
                ErroreFunzione_internal = False
            Else
                ErroreFunzione_internal = True
                StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
            End If
            '
            .Close()
        End With
        '
        If ErroreFunzione_internal Then
        Else
            Try
                ' CommandType.StoredProcedure makes SqlClient send the name as a procedure call,
                ' with arguments bound by name.
                ComandoSQL = New SqlCommand(NomeComando_internal, InizializzazioneSQL)
                ComandoSQL.CommandType = CommandType.StoredProcedure
                '
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
                GoTo EndSub
            End Try
            '
            ' PARAMETRO DI RITORNO
            NomeParametroSQL_internal = "@Ritorno"
            TipoParametroSQL_internal = SqlDbType.Int
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ParametroSQL_internal.Value = 0
            ParametroSQL_internal.Direction = ParameterDirection.Output
            ' PARAMETRO STRINGA_ERRORE
            NomeParametroSQL_internal = "@StringaErrore"
            TipoParametroSQL_internal = SqlDbType.NVarChar
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ' Without this Size the nvarchar output parameter would fail validation before
            ' execution.
            ParametroSQL_internal.Size = 4000
            ParametroSQL_internal.Value = ""
            ParametroSQL_internal.Direction = ParameterDirection.Output
            ' PARAMETRO SWTESTADIRITTIESECUZIONE
            NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
            TipoParametroSQL_internal = SqlDbType.Bit
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
            ' PARAMETRO SIDORGANIZZAZIONE
            NomeParametroSQL_internal = "@SIDOrganizzazione"
            TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
            ' PARAMETRO SIDTIPOPROBLEMA1
            NomeParametroSQL_internal = "@SIDTipoProblema1"
            TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TipoProblema1
            ' PARAMETRO SIDTIPOPROBLEMA2
            NomeParametroSQL_internal = "@SIDTipoProblema2"
            TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ' Both ancestor IDs are sent; the procedure receives the whole chain rather than just
            ' the second-level ID.
            ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TipoProblema2
            ' PARAMETRO SIDHARDWARE
            NomeParametroSQL_internal = "@SIDHardware"
            TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ComandoSQL.Parameters(NomeParametroSQL_internal).Value = Hardware
            '
            Try
                ' As in the first-level method, 1001 with the exception text marks a failed
                ' execution and bypasses the code translation.
                ComandoSQL.ExecuteNonQuery()
                '
            Catch ex As Exception
                ErroreFunzione_internal = True
                NumeroErrore_internal = 1001
                StringaErrore_internal = ex.Message
                GoTo EndSub
            End Try
            '
            Try
                ' A failed read of @Ritorno yields -1, which keeps the procedure's own text below
                ' instead of a translated one.
                NumeroErrore_internal = ComandoSQL.Parameters("@Ritorno").Value
                '
            Catch ex As Exception
                NumeroErrore_internal = -1
                StringaErrore_internal = ex.Message
            End Try

            Try
                ' If @StringaErrore comes back DBNull, the conversion throws and the message falls
                ' back to empty.
                StringaErrore_internal = ComandoSQL.Parameters("@StringaErrore").Value
                '
            Catch ex As Exception
                StringaErrore_internal = ""
            End Try

            ' Success requires a code above zero; a preset 0 returned unchanged counts as failure.
            If NumeroErrore_internal > 0 Then
                ErroreFunzione_internal = False
            Else
                ErroreFunzione_internal = True
            End If
            '
            If NumeroErrore_internal = -1 Or NumeroErrore_internal = -2 Then
            Else
                ' Translation uses the resolved procedure name, so the same numeric code can map
                ' to different text per procedure.
                StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
            End If
        End If
        '
EndSub:
        '
        InizializzazioneSQL.Close()
        '
    End Sub

    ''' <summary>
    ''' Third-level variant: the full chain of three problem-type IDs goes with the hardware ID to
    ''' the procedure Schema_internal maps to SPTipoProblema3RimuoviOggettoHardwareAutorizzato, with
    ''' the same checks and result handling as the two shorter variants.
    ''' </summary>
    Friend Sub SPTipoProblema3RimuoviOggettoHardwareAutorizzato350(ByVal NomeServer As String, _
                                                                   ByVal NomeDataBase As String, _
                                                                   ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                                   ByVal SIDOrganizzazione As System.Guid, _
                                                                   ByVal TipoProblema1 As System.Guid, _
                                                                   ByVal TipoProblema2 As System.Guid, _
                                                                   ByVal TipoProblema3 As System.Guid, _
                                                                   ByVal Hardware As System.Guid)
        '
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoProblema3RimuoviOggettoHardwareAutorizzato).NomeOggetto
        ' Reset so only this call's outcome is visible in the shared fields.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0
        '
        Dim InizializzazioneSQL As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        '
        Try
            ' A connection failure exits here with the exception text as the message.
            InizializzazioneSQL.Open()
            '
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
            Exit Sub
        End Try
        '
        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
        '
        Dim ComandoSQL As New SqlCommand(StringaSQL_internal, InizializzazioneSQL)
        ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando_internal & "]"
        Try
            ' The existence query result is held in the shared reader field until closed below.
            TabellaSQL_internal = ComandoSQL.ExecuteReader()
            '
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
            GoTo EndSub
        End Try
        ' TROVA
        With TabellaSQL_internal
            ' No row means the procedure is absent, and the resource message replaces execution.
            If .HasRows Then
                StringaErrore_internal = ""
                ErroreFunzione_internal = False
            Else
                ErroreFunzione_internal = True
                StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
            End If
            '
            .Close()
        End With
        '
        If ErroreFunzione_internal Then
        Else
            Try
                ' The command that ran the lookup is discarded and rebuilt for the procedure call.
                ComandoSQL = New SqlCommand(NomeComando_internal, InizializzazioneSQL)
                ComandoSQL.CommandType = CommandType.StoredProcedure
                '
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
                GoTo EndSub
            End Try
            '
            ' PARAMETRO DI RITORNO
            NomeParametroSQL_internal = "@Ritorno"
            TipoParametroSQL_internal = SqlDbType.Int
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ParametroSQL_internal.Value = 0
            ParametroSQL_internal.Direction = ParameterDirection.Output
            ' PARAMETRO STRINGA_ERRORE
            NomeParametroSQL_internal = "@StringaErrore"
            TipoParametroSQL_internal = SqlDbType.NVarChar
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ' As in the other variants, this Size lets the output text reach 4000 characters.
            ParametroSQL_internal.Size = 4000
            ParametroSQL_internal.Value = ""
            ParametroSQL_internal.Direction = ParameterDirection.Output
            ' PARAMETRO SWTESTADIRITTIESECUZIONE
            NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
            TipoParametroSQL_internal = SqlDbType.Bit
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
            ' PARAMETRO SIDORGANIZZAZIONE
            NomeParametroSQL_internal = "@SIDOrganizzazione"
            TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
            ' PARAMETRO SIDTIPOPROBLEMA1
            NomeParametroSQL_internal = "@SIDTipoProblema1"
            TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TipoProblema1
            ' PARAMETRO SIDTIPOPROBLEMA2
            NomeParametroSQL_internal = "@SIDTipoProblema2"
            TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TipoProblema2
            ' PARAMETRO SIDTIPOPROBLEMA3
            NomeParametroSQL_internal = "@SIDTipoProblema3"
            TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ' The third-level ID is added between the second-level and hardware IDs, though
            ' binding is by name, so placement is not significant.
            ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TipoProblema3
            ' PARAMETRO SIDHARDWARE
            NomeParametroSQL_internal = "@SIDHardware"
            TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ComandoSQL.Parameters(NomeParametroSQL_internal).Value = Hardware
            '
            Try
                ' An execution exception leaves 1001 and the raw text and goes straight to closing
                ' the connection.
                ComandoSQL.ExecuteNonQuery()
                '
            Catch ex As Exception
                ErroreFunzione_internal = True
                NumeroErrore_internal = 1001
                StringaErrore_internal = ex.Message
                GoTo EndSub
            End Try
            '
            Try
                ' -1 here means the code could not be read or converted, not a value sent by the
                ' procedure.
                NumeroErrore_internal = ComandoSQL.Parameters("@Ritorno").Value
                '
            Catch ex As Exception
                NumeroErrore_internal = -1
                StringaErrore_internal = ex.Message
            End Try

            Try
                ' Reads the procedure's text for the -1 and -2 cases; for other codes it is
                ' overwritten below.
                StringaErrore_internal = ComandoSQL.Parameters("@StringaErrore").Value
                '
            Catch ex As Exception
                StringaErrore_internal = ""
            End Try

            ' For example, a returned 2 means success; 0 means failure.
            If NumeroErrore_internal > 0 Then
                ErroreFunzione_internal = False
            Else
                ErroreFunzione_internal = True
            End If
            '
            If NumeroErrore_internal = -1 Or NumeroErrore_internal = -2 Then
            Else
                ' All codes except -1 and -2 get their message from StringaDescrizioneErrore35.
                StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
            End If
        End If
        '
EndSub:
        '
        InizializzazioneSQL.Close()
        '
    End Sub

    ''' <summary>
    ''' Sends an organization, a solution-type ID, its description, a disabled flag and notes to the
    ''' procedure Schema_internal maps to SPTipoSoluzione1CreaOModifica. The same parameters go out
    ''' whether the record is new or existing; nothing on this side chooses between creating and
    ''' modifying.
    ''' </summary>
    Friend Sub SPTipoSoluzione1CreaOModifica350(ByVal NomeServer As String, _
                                                ByVal NomeDataBase As String, _
                                                ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                ByVal SIDOrganizzazione As System.Guid, _
                                                ByVal SIDTipoSoluzione1 As System.Guid, _
                                                ByVal DescrizioneTipoSoluzione1 As String, _
                                                ByVal SwDisabled As Boolean, _
                                                ByVal NoteTipoSoluzione1 As String)
        '
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoSoluzione1CreaOModifica).NomeOggetto
        ' Cleared before connecting so the shared fields reflect only this call.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0
        '
        Dim InizializzazioneSQL As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        '
        Try
            ' A failed Open sets the flag and message and exits without touching the reader.
            InizializzazioneSQL.Open()
            '
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
            Exit Sub
        End Try
        '
        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
        '
        Dim ComandoSQL As New SqlCommand(StringaSQL_internal, InizializzazioneSQL)
        ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando_internal & "]"
        Try
            ' The lookup runs on the same connection that will later execute the procedure.
            TabellaSQL_internal = ComandoSQL.ExecuteReader()
            '
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
            GoTo EndSub
        End Try
        ' TROVA
        With TabellaSQL_internal
            ' The lookup is the only guard against running a procedure this database lacks.
            If .HasRows Then
                StringaErrore_internal = ""
                ErroreFunzione_internal = False
            Else
                ErroreFunzione_internal = True
                StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
            End If
            '
            .Close()
        End With
        '
        If ErroreFunzione_internal Then
        Else
            Try
                ' The procedure name from the schema becomes the command text directly.
                ComandoSQL = New SqlCommand(NomeComando_internal, InizializzazioneSQL)
                ComandoSQL.CommandType = CommandType.StoredProcedure
                '
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
                GoTo EndSub
            End Try
            '
            ' PARAMETRO DI RITORNO
            NomeParametroSQL_internal = "@Ritorno"
            TipoParametroSQL_internal = SqlDbType.Int
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ParametroSQL_internal.Value = 0
            ParametroSQL_internal.Direction = ParameterDirection.Output
            ' PARAMETRO STRINGA_ERRORE
            NomeParametroSQL_internal = "@StringaErrore"
            TipoParametroSQL_internal = SqlDbType.NVarChar
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ' Output text longer than 4000 characters can't be returned through this parameter.
            ParametroSQL_internal.Size = 4000
            ParametroSQL_internal.Value = ""
            ParametroSQL_internal.Direction = ParameterDirection.Output
            ' PARAMETRO SWTESTADIRITTIESECUZIONE
            NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
            TipoParametroSQL_internal = SqlDbType.Bit
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
            ' PARAMETRO SIDORGANIZZAZIONE
            NomeParametroSQL_internal = "@SIDOrganizzazione"
            TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
            ' PARAMETRO SIDTIPOSOLUZIONE1
            NomeParametroSQL_internal = "@SIDTipoSoluzione1"
            TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ' The solution-type ID is passed as given; this method neither generates nor checks
            ' it.
            ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoSoluzione1
            ' PARAMETRO DESCRIZIONETIPOSOLUZIONE1
            NomeParametroSQL_internal = "@DescrizioneTipoSoluzione1"
            TipoParametroSQL_internal = SqlDbType.NVarChar
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ' No Size is set on this input, so SqlClient infers the length from the string passed,
            ' and the description goes to the server unchanged.
            ComandoSQL.Parameters(NomeParametroSQL_internal).Value = DescrizioneTipoSoluzione1
            ' PARAMETRO SWDISABLED
            NomeParametroSQL_internal = "@SwDisabled"
            TipoParametroSQL_internal = SqlDbType.Bit
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ' The Boolean is sent as a SQL bit, True as 1 and False as 0.
            ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwDisabled
            ' PARAMETRO NOTETIPOSOLUZIONE1
            NomeParametroSQL_internal = "@NoteTipoSoluzione1"
            TipoParametroSQL_internal = SqlDbType.NVarChar
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ' Notes are bound like the description, with the length taken from the value.
            ComandoSQL.Parameters(NomeParametroSQL_internal).Value = NoteTipoSoluzione1
            '
            Try
                ' Errors such as a constraint violation or an argument mismatch surface here as
                ' 1001 with the SQL message.
                ComandoSQL.ExecuteNonQuery()
                '
            Catch ex As Exception
                ErroreFunzione_internal = True
                NumeroErrore_internal = 1001
                StringaErrore_internal = ex.Message
                GoTo EndSub
            End Try
            '
            Try
                ' The code set by the procedure, or the preset 0 when it was never assigned.
                NumeroErrore_internal = ComandoSQL.Parameters("@Ritorno").Value
                '
            Catch ex As Exception
                NumeroErrore_internal = -1
                StringaErrore_internal = ex.Message
            End Try

            Try
                ' For -1 and -2 this text is what the caller finally sees.
                StringaErrore_internal = ComandoSQL.Parameters("@StringaErrore").Value
                '
            Catch ex As Exception
                StringaErrore_internal = ""
            End Try

            ' Only a positive code clears the error flag.
            If NumeroErrore_internal > 0 Then
                ErroreFunzione_internal = False
            Else
                ErroreFunzione_internal = True
            End If
            '
            If NumeroErrore_internal = -1 Or NumeroErrore_internal = -2 Then
            Else
                ' Both success and failure codes other than -1 and -2 are translated, so even a
                ' successful call ends with a lookup-generated message.
                StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
            End If
        End If
        '
EndSub:
        '
        InizializzazioneSQL.Close()
        '
    End Sub

End Class
