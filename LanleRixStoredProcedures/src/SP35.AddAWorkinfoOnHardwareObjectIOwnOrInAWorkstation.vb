' Runs one of three stored procedures that receive a work-info text (TestoWorkInfo) for the call
' identified by SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento and NumeroChiamata. The three
' Subs differ only in which CodiceOggetto35 entry supplies the procedure name. Each opens its own
' connection, confirms through sysobjects that the procedure exists under dbo, binds its
' parameters and executes it. Results are not returned: they are left in the _internal fields
' shared across the partial class SP35, so a caller reads ErroreFunzione_internal,
' NumeroErrore_internal and StringaErrore_internal after the call, before the next call overwrites
' them.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures.FunzioniComuni35

Partial Public Class SP35

    Friend Sub SPAddAWorkinfoToATicketOnAnHardwareObjectIOwn350(NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean, SIDOrganizzazione As Guid, SIDTipoChiamata As Guid, AnnoRiferimento As Int16, NumeroChiamata As Integer, TestoWorkInfo As String, SwPublic As Boolean)

        ' The database object name comes from the schema table, not from this method's name, so a
        ' renamed procedure only needs its schema entry changed.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPAddAWorkinfoToATicketOnAnHardwareObjectIOwn).NomeOggetto
        ' The error fields are shared class state and may still hold the previous call's outcome,
        ' so they are reset before any step can fail.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' A new connection is built for each call from the server and database names. It is closed
        ' below only when Open succeeded.
        Dim connessione As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        Dim condizioneErrore As Boolean
        ' If Open fails, the exception text is kept and condizioneErrore skips every later step.
        ' NumeroErrore_internal stays 0 in that case.
        Try
            connessione.Open()
        Catch ex As Exception
            condizioneErrore = True
            StringaErrore_internal = ex.Message
        End Try

        If Not condizioneErrore Then
            ' Probes for the procedure before calling it. object_id returns NULL for an unknown
            ' name, so the query yields no rows and the version message below is used instead of a
            ' SQL error.
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
            Dim Comando As New SqlClient.SqlCommand(StringaSQL_internal, connessione)
            ' The name is wrapped as [dbo].[name] so object_id resolves it in the dbo schema even
            ' if it contains characters that need quoting. It is sent as a parameter rather than
            ' concatenated into the query text.
            Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"
            Try
                TabellaSQL_internal = Comando.ExecuteReader
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try
            If Not ErroreFunzione_internal Then
                ' Any returned row counts as proof that the procedure exists. Its columns are
                ' never read.
                With TabellaSQL_internal
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before the stored procedure runs on the same
                    ' connection, because SqlClient allows only one open reader per connection
                    ' unless MARS is enabled.
                    .Close()
                End With
            End If
            If Not ErroreFunzione_internal Then
                Try
                    ' The variable Comando is reused, and the probe query is replaced by the
                    ' stored-procedure call. With CommandType.StoredProcedure the parameters are
                    ' bound by name, so each name below must match the procedure's declaration.
                    Comando = New SqlClient.SqlCommand(NomeComando_internal, connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try
                If Not ErroreFunzione_internal Then
                    ' @Ritorno is an output parameter that carries the procedure's result code.
                    ' The 0 sent in is only an initial value.
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Variable-length output parameters need an explicit Size. Without one
                    ' SqlClient rejects the command, and with 4000 any longer text written by the
                    ' procedure is cut to that length.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    ' The Boolean flags are sent as bit. The remaining input values map directly:
                    ' Guid to uniqueidentifier, Int16 to smallint, Integer to int.
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
                    NomeParametroSQL_internal = "@SIDTipoChiamata"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata
                    NomeParametroSQL_internal = "@AnnoRiferimento"
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento
                    NomeParametroSQL_internal = "@NumeroChiamata"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata
                    ' TestoWorkInfo goes as non-Unicode varchar with no explicit size, so
                    ' SqlClient sizes it from the value passed.
                    NomeParametroSQL_internal = "@TestoWorkInfo"
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = TestoWorkInfo
                    NomeParametroSQL_internal = "@SwPublic"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SwPublic
                    Try
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        ' 1001 marks a failure raised while executing the procedure, with the
                        ' exception text as the message. Because ErroreFunzione_internal is now
                        ' True, the result-code mapping below is skipped and that text is kept.
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try
                    If Not ErroreFunzione_internal Then
                        Try
                            ' If @Ritorno comes back NULL or cannot be converted to Integer, -1 is
                            ' stored instead. The procedure's @StringaErrore text, read next, then
                            ' replaces the exception text.
                            NumeroErrore_internal = Comando.Parameters("@Ritorno").Value
                        Catch ex As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = ex.Message
                        End Try
                        ' Whatever text the procedure wrote to @StringaErrore becomes the message.
                        ' If reading it fails, the message is left empty.
                        Try
                            StringaErrore_internal = Comando.Parameters("@StringaErrore").Value
                        Catch ex As Exception
                            StringaErrore_internal = ""
                        End Try
                        ' Only a positive result code means success. For example, @Ritorno 1 gives
                        ' ErroreFunzione_internal False, while 0 or -5 both give True.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If
                        ' -1 and -2 keep the text already obtained: the procedure's own
                        ' @StringaErrore, or the exception text. Every other code, success codes
                        ' included, is replaced by the description that StringaDescrizioneErrore35
                        ' looks up for this procedure name and number. For example, 3 becomes that
                        ' function's description for code 3.
                        If Not (NumeroErrore_internal = -1) And Not (NumeroErrore_internal = -2) Then
                            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                        End If
                    End If
                End If
            End If
            ' The connection is closed only on this branch, because it is reached only after Open
            ' succeeded.
            connessione.Close()
        Else
            ' Reached only when the connection could not be opened. The message was already set in
            ' the Catch above.
            ErroreFunzione_internal = True
        End If

    End Sub

    ''' <summary>
    ''' Same flow and result contract as the Sub above. Only the CodiceOggetto35 entry naming the
    ''' procedure differs.
    ''' </summary>
    Friend Sub SPAddAWorkinfoToATicketOnAnHardwareObjectInAWorkstationIAssist350(NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean, SIDOrganizzazione As Guid, SIDTipoChiamata As Guid, AnnoRiferimento As Int16, NumeroChiamata As Integer, TestoWorkInfo As String, SwPublic As Boolean)

        ' The procedure name is looked up here, so it feeds both the existence probe and the
        ' message lookup at the end.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPAddAWorkinfoToATicketOnAnHardwareObjectInAWorkstationIAssist).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Dim connessione As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        Dim condizioneErrore As Boolean
        Try
            connessione.Open()
        Catch ex As Exception
            condizioneErrore = True
            StringaErrore_internal = ex.Message
        End Try

        ' Every remaining step depends on an open connection. Without one, only
        ' ErroreFunzione_internal is set, in the Else branch at the end.
        If Not condizioneErrore Then
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
            Dim Comando As New SqlClient.SqlCommand(StringaSQL_internal, connessione)
            ' If the probe itself throws, for instance because the login lacks read access, the
            ' exception text is kept and the procedure is not called.
            Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"
            Try
                TabellaSQL_internal = Comando.ExecuteReader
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
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    .Close()
                End With
            End If
            If Not ErroreFunzione_internal Then
                Try
                    ' Creating the command only assembles it in memory. Nothing is sent to the
                    ' server until ExecuteNonQuery.
                    Comando = New SqlClient.SqlCommand(NomeComando_internal, connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try
                If Not ErroreFunzione_internal Then
                    ' The two output parameters are added first. Because binding is by name, their
                    ' position does not have to match the procedure's parameter order.
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
                    NomeParametroSQL_internal = "@SIDTipoChiamata"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata
                    NomeParametroSQL_internal = "@AnnoRiferimento"
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento
                    NomeParametroSQL_internal = "@NumeroChiamata"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata
                    ' Same varchar binding as in the first Sub. Changing the type here would
                    ' change how the text is encoded when sent.
                    NomeParametroSQL_internal = "@TestoWorkInfo"
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = TestoWorkInfo
                    NomeParametroSQL_internal = "@SwPublic"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SwPublic
                    Try
                        ' Execution errors do not escape: any exception, including one raised
                        ' inside the procedure, is turned into code 1001.
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try
                    If Not ErroreFunzione_internal Then
                        Try
                            ' Output values are available only after ExecuteNonQuery has
                            ' completed, which is why they are read here and not earlier.
                            NumeroErrore_internal = Comando.Parameters("@Ritorno").Value
                        Catch ex As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = ex.Message
                        End Try
                        Try
                            ' Reading this text unconditionally means a later lookup may replace
                            ' it. It survives only for codes -1 and -2, or when the read fails and
                            ' leaves it empty.
                            StringaErrore_internal = Comando.Parameters("@StringaErrore").Value
                        Catch ex As Exception
                            StringaErrore_internal = ""
                        End Try
                        ' Zero counts as failure as well, so a procedure that never sets @Ritorno
                        ' leaves the initial 0 and is reported as an error.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If
                        ' And is not short-circuited in VB, but both comparisons are cheap and
                        ' have no side effects.
                        If Not (NumeroErrore_internal = -1) And Not (NumeroErrore_internal = -2) Then
                            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                        End If
                    End If
                End If
            End If
            ' Any open data reader was closed earlier, so closing here ends the connection's use
            ' for this call.
            connessione.Close()
        Else
            ' NumeroErrore_internal stays 0 on this path, so callers tell it apart from an
            ' execution failure (1001) by that number.
            ErroreFunzione_internal = True
        End If

    End Sub

    ''' <summary>
    ''' Third variant with the same parameters and the same result handling as the two Subs above.
    ''' </summary>
    Friend Sub SPAddAWorkinfoToATicketOnAnHardwareObjectInAWorkstationIOwn350(NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean, SIDOrganizzazione As Guid, SIDTipoChiamata As Guid, AnnoRiferimento As Int16, NumeroChiamata As Integer, TestoWorkInfo As String, SwPublic As Boolean)

        ' If the schema table has no entry for this code, the lookup behaves as the schema object
        ' defines, before any connection is opened.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPAddAWorkinfoToATicketOnAnHardwareObjectInAWorkstationIOwn).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Dim connessione As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        ' Separate from ErroreFunzione_internal because a failed Open needs both skipping the
        ' probe and setting the error flag in the final Else.
        Dim condizioneErrore As Boolean
        Try
            connessione.Open()
        Catch ex As Exception
            condizioneErrore = True
            StringaErrore_internal = ex.Message
        End Try

        ' The probe, the stored-procedure call and the result checks below all run on this single
        ' connection.
        If Not condizioneErrore Then
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
            Dim Comando As New SqlClient.SqlCommand(StringaSQL_internal, connessione)
            Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"
            Try
                TabellaSQL_internal = Comando.ExecuteReader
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
                        ' A missing procedure is reported with a resource text, not a SQL error,
                        ' and leaves NumeroErrore_internal at 0.
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    .Close()
                End With
            End If
            If Not ErroreFunzione_internal Then
                Try
                    ' The bare name is used here while the probe used the bracketed dbo form. Both
                    ' refer to the same object only if the login's default schema resolves the
                    ' bare name to dbo.
                    Comando = New SqlClient.SqlCommand(NomeComando_internal, connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try
                If Not ErroreFunzione_internal Then
                    ' Named parameter binding again, so the add order of @Ritorno, @StringaErrore
                    ' and the inputs need not follow the procedure's parameter list.
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The same 4000 limit as the probe's name parameter. A shorter Size would cut
                    ' the procedure's message to that length.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
                    NomeParametroSQL_internal = "@SIDTipoChiamata"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata
                    NomeParametroSQL_internal = "@AnnoRiferimento"
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento
                    NomeParametroSQL_internal = "@NumeroChiamata"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata
                    NomeParametroSQL_internal = "@TestoWorkInfo"
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = TestoWorkInfo
                    NomeParametroSQL_internal = "@SwPublic"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SwPublic
                    ' ExecuteNonQuery is used because only the output parameters are read. Any
                    ' result set the procedure might return is ignored.
                    Try
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        ' The fixed code 1001 lets callers tell a failed execution apart from
                        ' codes returned by the procedure.
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try
                    If Not ErroreFunzione_internal Then
                        Try
                            ' The assignment converts the Object value to Integer implicitly, so a
                            ' DBNull here throws and leads to -1.
                            NumeroErrore_internal = Comando.Parameters("@Ritorno").Value
                        Catch ex As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = ex.Message
                        End Try
                        Try
                            ' This read is skipped only when execution failed, since the whole
                            ' block depends on ErroreFunzione_internal being False.
                            StringaErrore_internal = Comando.Parameters("@StringaErrore").Value
                        Catch ex As Exception
                            StringaErrore_internal = ""
                        End Try
                        ' The outcome is decided by the result code alone, even when the procedure
                        ' also wrote a message.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If
                        ' For codes other than -1 and -2 the procedure's own text is discarded in
                        ' favor of the description looked up by procedure name and number.
                        If Not (NumeroErrore_internal = -1) And Not (NumeroErrore_internal = -2) Then
                            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                        End If
                    End If
                End If
            End If
            ' Close runs whatever the outcome, because every step between Open and here catches
            ' its own exceptions.
            connessione.Close()
        Else
            ' The failed Open left the connection closed, so nothing needs closing on this path.
            ErroreFunzione_internal = True
        End If

    End Sub

End Class
