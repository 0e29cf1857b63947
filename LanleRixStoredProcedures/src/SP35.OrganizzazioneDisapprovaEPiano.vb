' Runs three SQL Server stored procedures, the ones registered under
' SPOrganizzazioneAmministratoreLocaleGlobaleDisapprova, SPPianoCreaOModifica and SPPianoElimina,
' with one method for each. Every method follows the same sequence. It resolves the procedure name
' from Schema_internal, opens a connection, confirms the procedure exists in sysobjects, binds two
' output parameters and then its own inputs, and executes the procedure. No value is returned: the
' outcome is left in ErroreFunzione_internal, NumeroErrore_internal and StringaErrore_internal,
' which the caller reads after the call. The other _internal fields used here are class-wide too
' and are rewritten by every call.
Imports System.Data.SqlClient
Partial Public Class SP35

    ' Variabili locali di Classe

    Friend Sub SPOrganizzazioneAmministratoreLocaleGlobaleDisapprova350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal NomeDominio As String, ByVal NomeUtente As String)

        ' The procedure name comes from the schema table by its CodiceOggetto35 code, and the same
        ' name drives the existence check, the command text and the final error-text lookup.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPOrganizzazioneAmministratoreLocaleGlobaleDisapprova).NomeOggetto

        ' Both result fields are reset so a previous call's outcome cannot carry over;
        ' StringaErrore_internal is not reset here because every path below assigns it.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' StringaConnessione builds the connection string from the server and database names; the
        ' connection is closed at the shared exit label.
        Dim ConnessioneSQL As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        Try

            ' If Open fails, the message is kept and control jumps to ErroreDiSistema, which only
            ' raises the error flag; NumeroErrore_internal stays 0 and no procedure is attempted.
            ConnessioneSQL.Open()

        Catch Except As Exception

            StringaErrore_internal = Except.Message

            GoTo ErroreDiSistema
        End Try

        ' object_id returns NULL for a name that does not exist, and id = NULL matches no row, so
        ' the reader has rows only when the procedure is present in this database.
        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal &= " where id = object_id(@NomeOggetto)"

        Dim ComandoSQL As New SqlCommand(StringaSQL_internal, ConnessioneSQL)
        ' The name is wrapped as [dbo].[name], so the check only finds the procedure in the dbo
        ' schema; it is passed as a parameter, not concatenated into the query.
        ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")

        Try

            ' TabellaSQL_internal is a class field and may still hold an earlier call's reader, so
            ' a failure here is routed around the block below by the error flag rather than by
            ' testing the reader.
            TabellaSQL_internal = ComandoSQL.ExecuteReader

        Catch Except As Exception

            ErroreFunzione_internal = True
            StringaErrore_internal = Except.Message

        End Try

        If ErroreFunzione_internal = False Then

            With TabellaSQL_internal

                If .HasRows = True Then

                    StringaErrore_internal = ""
                    ErroreFunzione_internal = False

                Else

                    ErroreFunzione_internal = True
                    ' A missing procedure is reported with this resource text and
                    ' NumeroErrore_internal left at 0, which tells it apart from an execution
                    ' failure, which sets 1001.
                    StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione

                End If

                ' The reader must be closed before the stored procedure runs on the same
                ' connection, since SqlClient allows only one open reader per connection unless
                ' multiple active result sets are enabled.
                .Close()

            End With

        End If

        If ErroreFunzione_internal = False Then

            Try

                ' The existence-check command is replaced by one that calls the procedure by name,
                ' so every parameter name added below must match a parameter the procedure
                ' declares.
                ComandoSQL = New SqlCommand(NomeComando_internal, ConnessioneSQL)

                ComandoSQL.CommandType = CommandType.StoredProcedure

            Catch Except As Exception

                ErroreFunzione_internal = True
                StringaErrore_internal = Except.Message

            End Try

            If ErroreFunzione_internal = False Then

                With ComandoSQL.Parameters

                    ' @Ritorno and @StringaErrore are outputs the procedure fills with its result
                    ' code and message; the initial values are placeholders overwritten on
                    ' execution.
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int

                    ParametroSQL_internal = .Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar

                    ParametroSQL_internal = .Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Output NVarChar parameters need an explicit Size; 4000 caps how much of the
                    ' procedure's message can come back.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit

                    ParametroSQL_internal = .Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The value is set by looking the parameter up by name in the collection,
                    ' which reaches the same object Add just returned.
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                    ParametroSQL_internal = .Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    NomeParametroSQL_internal = "@NomeDominio"
                    TipoParametroSQL_internal = SqlDbType.NVarChar

                    ParametroSQL_internal = .Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = NomeDominio

                    NomeParametroSQL_internal = "@NomeUtente"
                    TipoParametroSQL_internal = SqlDbType.NVarChar

                    ParametroSQL_internal = .Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = NomeUtente

                End With

                Try

                    ' Any exception here, including errors the server raises while running the
                    ' procedure, sets the fixed code 1001 with the exception text, and the
                    ' description lookup further down is skipped on this path.
                    ComandoSQL.ExecuteNonQuery()

                Catch Except As Exception

                    ErroreFunzione_internal = True
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = Except.Message

                End Try

                If ErroreFunzione_internal = False Then

                    Try

                        ' CInt throws if @Ritorno came back as DBNull or as a non-numeric value;
                        ' that case is recorded as -1 with the conversion message.
                        NumeroErrore_internal = CInt(ComandoSQL.Parameters("@Ritorno").Value)

                    Catch Except As Exception

                        NumeroErrore_internal = -1
                        StringaErrore_internal = Except.Message

                    End Try

                    Try

                        ' This read always runs, so it replaces any conversion message from the
                        ' step above with the procedure's own text; a DBNull output makes CStr
                        ' throw, giving an empty string.
                        StringaErrore_internal = CStr(ComandoSQL.Parameters("@StringaErrore").Value)

                    Catch Except As Exception

                        StringaErrore_internal = ""

                    End Try

                    ' Only a strictly positive code counts as success: @Ritorno = 1 clears the
                    ' error flag, while 0 or any negative code, including -1 from a failed
                    ' conversion, sets it.
                    If NumeroErrore_internal > 0 Then

                        ErroreFunzione_internal = False

                    Else

                        ErroreFunzione_internal = True

                    End If

                    ' Apart from -1 and -2, the code is turned into text by
                    ' StringaDescrizioneErrore35 keyed on the procedure name, even on success. For
                    ' example, a return of -2 keeps the procedure's own @StringaErrore text, while
                    ' a return of 5 shows what StringaDescrizioneErrore35 gives for this name and
                    ' 5.
                    If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then

                        StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)

                    End If

                End If

            End If

        End If

' Every path after a successful Open, including each handled failure, ends here and closes the
' connection.
EsceFunzione:

        ConnessioneSQL.Close()

        Exit Sub

' Reached only by the GoTo after a failed Open; the flag is raised here because it was cleared at
' the start of the method.
ErroreDiSistema:

        ErroreFunzione_internal = True

    End Sub

    ''' <summary>
    ''' Same flow as the method above, for the procedure under SPPianoCreaOModifica, passing five
    ''' identifiers from SIDOrganizzazione down to SIDPiano plus DescrizionePiano.
    ''' </summary>
    Friend Sub SPPianoCreaOModifica350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDArea As Guid, ByVal SIDSito As Guid, ByVal SIDBuilding As Guid, ByVal SIDPiano As Guid, ByVal DescrizionePiano As String)

        ' The name resolved here is also the key StringaDescrizioneErrore35 uses at the end, so a
        ' wrong code gives both a failed existence check and wrong message texts.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPPianoCreaOModifica).NomeOggetto

        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Dim ConnessioneSQL As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        Try

            ConnessioneSQL.Open()

        Catch Except As Exception

            StringaErrore_internal = Except.Message

            ' As in the first method, a failed Open records only the message and sets the error
            ' flag at ErroreDiSistema, with NumeroErrore_internal left at 0.
            GoTo ErroreDiSistema
        End Try

        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal &= " where id = object_id(@NomeOggetto)"

        Dim ComandoSQL As New SqlCommand(StringaSQL_internal, ConnessioneSQL)
        ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")

        Try

            TabellaSQL_internal = ComandoSQL.ExecuteReader

        Catch Except As Exception

            ErroreFunzione_internal = True
            StringaErrore_internal = Except.Message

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

                ' Closing the reader here is required before ExecuteNonQuery below can use the
                ' same connection.
                .Close()

            End With

        End If

        If ErroreFunzione_internal = False Then

            Try

                ComandoSQL = New SqlCommand(NomeComando_internal, ConnessioneSQL)

                ' A StoredProcedure command sends only the name, so the input names from
                ' @SwTestaDirittiEsecuzione to @DescrizionePiano must match the procedure's
                ' declaration.
                ComandoSQL.CommandType = CommandType.StoredProcedure

            Catch Except As Exception

                ErroreFunzione_internal = True
                StringaErrore_internal = Except.Message

            End Try

            If ErroreFunzione_internal = False Then

                With ComandoSQL.Parameters

                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int

                    ParametroSQL_internal = .Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar

                    ParametroSQL_internal = .Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit

                    ParametroSQL_internal = .Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                    ParametroSQL_internal = .Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    NomeParametroSQL_internal = "@SIDArea"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                    ParametroSQL_internal = .Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDArea

                    NomeParametroSQL_internal = "@SIDSito"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                    ParametroSQL_internal = .Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDSito

                    NomeParametroSQL_internal = "@SIDBuilding"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                    ParametroSQL_internal = .Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDBuilding

                    NomeParametroSQL_internal = "@SIDPiano"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                    ParametroSQL_internal = .Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDPiano

                    NomeParametroSQL_internal = "@DescrizionePiano"
                    ' Unlike the NVarChar inputs elsewhere in this file, the description is sent
                    ' as VarChar, that is, as non-Unicode text.
                    TipoParametroSQL_internal = SqlDbType.VarChar

                    ParametroSQL_internal = .Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = DescrizionePiano

                End With

                Try

                    ' An exception here yields code 1001 and the raw exception text, with no
                    ' description lookup.
                    ComandoSQL.ExecuteNonQuery()

                Catch Except As Exception

                    ErroreFunzione_internal = True
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = Except.Message

                End Try

                If ErroreFunzione_internal = False Then

                    Try

                        ' A DBNull or non-numeric @Ritorno becomes -1, which is then treated as a
                        ' failure.
                        NumeroErrore_internal = CInt(ComandoSQL.Parameters("@Ritorno").Value)

                    Catch Except As Exception

                        NumeroErrore_internal = -1
                        StringaErrore_internal = Except.Message

                    End Try

                    Try

                        StringaErrore_internal = CStr(ComandoSQL.Parameters("@StringaErrore").Value)

                    Catch Except As Exception

                        StringaErrore_internal = ""

                    End Try

                    ' Same success rule: for example @Ritorno = 2 leaves the error flag clear, and
                    ' @Ritorno = 0 raises it.
                    If NumeroErrore_internal > 0 Then

                        ErroreFunzione_internal = False

                    Else

                        ErroreFunzione_internal = True

                    End If

                    ' Codes -1 and -2 keep the text already in StringaErrore_internal; every other
                    ' code is replaced by the looked-up description.
                    If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then

                        StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)

                    End If

                End If

            End If

        End If

EsceFunzione:

        ' The connection opened at the start is closed here on every path that got past Open.
        ConnessioneSQL.Close()

        Exit Sub

ErroreDiSistema:

        ErroreFunzione_internal = True

    End Sub

    ''' <summary>
    ''' Same flow again, for the procedure under SPPianoElimina; it takes the same identifiers as
    ''' the create-or-modify method but no description.
    ''' </summary>
    Friend Sub SPPianoElimina350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDArea As Guid, ByVal SIDSito As Guid, ByVal SIDBuilding As Guid, ByVal SIDPiano As Guid)

        ' The existence check below looks for this name in the dbo schema, and a missing procedure
        ' is reported with the resource text and code 0.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPPianoElimina).NomeOggetto

        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Dim ConnessioneSQL As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        Try

            ConnessioneSQL.Open()

        Catch Except As Exception

            StringaErrore_internal = Except.Message

            ' The jump skips every later step, so nothing below runs and the error flag is raised
            ' only at ErroreDiSistema.
            GoTo ErroreDiSistema
        End Try

        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal &= " where id = object_id(@NomeOggetto)"

        Dim ComandoSQL As New SqlCommand(StringaSQL_internal, ConnessioneSQL)
        ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")

        Try

            TabellaSQL_internal = ComandoSQL.ExecuteReader

        Catch Except As Exception

            ErroreFunzione_internal = True
            StringaErrore_internal = Except.Message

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

                ' The reader is closed whether or not the procedure was found, which frees the
                ' connection for the call below.
                .Close()

            End With

        End If

        If ErroreFunzione_internal = False Then

            Try

                ' The command text is now the bare procedure name, and the output parameters are
                ' added first, as in the other two methods.
                ComandoSQL = New SqlCommand(NomeComando_internal, ConnessioneSQL)

                ComandoSQL.CommandType = CommandType.StoredProcedure

            Catch Except As Exception

                ErroreFunzione_internal = True
                StringaErrore_internal = Except.Message

            End Try

            If ErroreFunzione_internal = False Then

                With ComandoSQL.Parameters

                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int

                    ParametroSQL_internal = .Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar

                    ParametroSQL_internal = .Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit

                    ParametroSQL_internal = .Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                    ParametroSQL_internal = .Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    NomeParametroSQL_internal = "@SIDArea"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                    ParametroSQL_internal = .Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDArea

                    NomeParametroSQL_internal = "@SIDSito"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                    ParametroSQL_internal = .Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDSito

                    NomeParametroSQL_internal = "@SIDBuilding"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                    ParametroSQL_internal = .Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDBuilding

                    NomeParametroSQL_internal = "@SIDPiano"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                    ParametroSQL_internal = .Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' SIDPiano is the last input; this procedure receives no description, unlike
                    ' SPPianoCreaOModifica.
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDPiano

                End With

                Try

                    ' Any exception here sets code 1001 with the exception text and bypasses the
                    ' result reading below.
                    ComandoSQL.ExecuteNonQuery()

                Catch Except As Exception

                    ErroreFunzione_internal = True
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = Except.Message

                End Try

                If ErroreFunzione_internal = False Then

                    Try

                        ' A DBNull or non-numeric return code becomes -1, and the procedure's
                        ' @StringaErrore text is then read over the conversion message.
                        NumeroErrore_internal = CInt(ComandoSQL.Parameters("@Ritorno").Value)

                    Catch Except As Exception

                        NumeroErrore_internal = -1
                        StringaErrore_internal = Except.Message

                    End Try

                    Try

                        StringaErrore_internal = CStr(ComandoSQL.Parameters("@StringaErrore").Value)

                    Catch Except As Exception

                        StringaErrore_internal = ""

                    End Try

                    ' A positive code means success; zero or a negative code, for example -2,
                    ' leaves the error flag raised.
                    If NumeroErrore_internal > 0 Then

                        ErroreFunzione_internal = False

                    Else

                        ErroreFunzione_internal = True

                    End If

                    ' For example, a code of 3 is replaced by StringaDescrizioneErrore35's text
                    ' for this procedure and 3, while -1 or -2 keeps the existing text.
                    If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then

                        StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)

                    End If

                End If

            End If

        End If

EsceFunzione:

        ' Shared exit for all paths after a successful Open.
        ConnessioneSQL.Close()

        Exit Sub

ErroreDiSistema:

        ' Only the failed-Open path arrives here, where the error flag is raised.
        ErroreFunzione_internal = True

    End Sub

End Class
