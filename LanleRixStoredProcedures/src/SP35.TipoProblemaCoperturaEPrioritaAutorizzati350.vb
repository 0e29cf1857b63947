' Runs three SQL Server stored procedures through ADO.NET, one in the deletions region and two in
' the additions region. Each takes the rights flag, an organization GUID, one to three
' problem-type GUIDs, a supplier GUID, a contract GUID, and either a coverage or a priority GUID.
' Every method follows the same sequence: resolve the procedure name from Schema_internal, open a
' connection, confirm the procedure exists in dbo through Sysobjects, bind the output and input
' parameters, execute, then turn the returned code into a message through
' StringaDescrizioneErrore35. Nothing is returned directly. Results are left in
' ErroreFunzione_internal, NumeroErrore_internal and StringaErrore_internal, so a caller must read
' them before the next call on the same object overwrites them.
Partial Public Class SP35

#Region "Stored Procedures Eliminazioni"

    Friend Sub SPTipoProblema3RimuoviFornitoreContrattoTipoCoperturaAutorizzato350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoProblema1 As Guid, ByVal SIDTipoProblema2 As Guid, ByVal SIDTipoProblema3 As Guid, ByVal SIDFornitore As Guid, ByVal SIDContratto As Guid, ByVal SIDCopertura As Guid)
        Dim Connessione As SqlClient.SqlConnection
        Dim ComandoSQL As SqlClient.SqlCommand
        Dim ErroreSistema As Boolean
        ' The name comes from the schema table rather than a literal. It feeds both the existence
        ' probe and the command text, so both refer to the same object.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoProblema3RimuoviFornitoreContrattoTipoCoperturaAutorizzato).NomeOggetto
        ' These are reset so an outcome from an earlier call cannot carry into this one.
        ' NumeroErrore_internal stays 0 whenever the method stops before executing the procedure,
        ' for example when Open or the probe fails.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0
        Connessione = New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        ErroreSistema = False
        Try
            ' If Open throws, only ErroreSistema and the message are set here. The whole Else
            ' branch below is then skipped, and the caller sees ErroreFunzione_internal True with
            ' NumeroErrore_internal 0.
            Connessione.Open()
        Catch ex As Exception
            ErroreSistema = True
            StringaErrore_internal = ex.Message
        End Try
        If ErroreSistema = True Then
            ErroreFunzione_internal = True
        Else
            ' object_id resolves the bracketed name, so a procedure named N is searched as
            ' [dbo].[N] and is not matched in any other schema. The name travels as a parameter
            ' instead of being pasted into the SQL text.
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"
            ComandoSQL = New SqlClient.SqlCommand(StringaSQL_internal, Connessione)
            ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"
            Try
                TabellaSQL_internal = ComandoSQL.ExecuteReader
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try
            If ErroreFunzione_internal = False Then
                With TabellaSQL_internal
                    ' Any row means the object exists. With no row the method reports the
                    ' localized resource text and stops before building the procedure call.
                    If .HasRows = True Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before the same connection runs the next command,
                    ' because SqlClient allows one open reader per connection unless multiple
                    ' active result sets are enabled.
                    .Close()
                End With
            End If
            If ErroreFunzione_internal = False Then
                Try
                    ' A new command replaces the probe, which drops its @NomeOggetto parameter.
                    ' With CommandType StoredProcedure, the command text is taken as the procedure
                    ' name.
                    ComandoSQL = New SqlClient.SqlCommand(NomeComando_internal, Connessione)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try
                If ErroreFunzione_internal = False Then
                    ' Ten parameters are sent: the two outputs, the rights bit and seven GUIDs.
                    ' Each name must match one the procedure declares, and the procedure fills
                    ' @Ritorno and @StringaErrore on return.
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' SqlClient needs an explicit Size for a variable-length output parameter.
                    ' 4000 is the largest nvarchar length short of max.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The flag is passed through unchanged as a bit; what it controls is decided
                    ' inside the procedure.
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Each Guid is sent as uniqueidentifier. Guid is a value type, so none of
                    ' these parameters can reach the server as DBNull.
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
                    NomeParametroSQL_internal = "@SIDTipoProblema1"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema1
                    NomeParametroSQL_internal = "@SIDTipoProblema2"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema2
                    NomeParametroSQL_internal = "@SIDTipoProblema3"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema3
                    NomeParametroSQL_internal = "@SIDFornitore"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDFornitore
                    NomeParametroSQL_internal = "@SIDContratto"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDContratto
                    NomeParametroSQL_internal = "@SIDCopertura"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDCopertura
                    Try
                        ' Any exception here, such as a timeout or a server error surfaced as
                        ' SqlException, gives code 1001 with the exception text. The output
                        ' parameters are then never read.
                        ComandoSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try
                    If ErroreFunzione_internal = False Then
                        Try
                            ' CInt throws on DBNull or a non-numeric value, and the code then
                            ' becomes -1. The exception text kept here is replaced by the
                            ' @StringaErrore read just below.
                            NumeroErrore_internal = CInt(ComandoSQL.Parameters("@Ritorno").Value)
                        Catch ex As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = ex.Message
                        End Try
                        Try
                            ' CStr cannot convert DBNull, so a message the procedure left unset
                            ' ends up as "".
                            StringaErrore_internal = CStr(ComandoSQL.Parameters("@StringaErrore").Value)
                        Catch ex As Exception
                            StringaErrore_internal = ""
                        End Try
                        ' Only a positive code counts as success. @Ritorno 1 gives
                        ' ErroreFunzione_internal False; 0, or -1 from a failed read, gives True.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If
                        ' For -1 and -2 the text from @StringaErrore, or "", is kept. Every other
                        ' code, positive ones included, is replaced by the description for that
                        ' code cast to CodiciErrore35. For example, @Ritorno 4 is a success whose
                        ' message is StringaDescrizioneErrore35(name, 4), while -2 is a failure
                        ' showing the procedure's own text.
                        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                        End If
                    End If
                End If
            End If
            ' This is reached only on the path where Open succeeded; the probe reader was already
            ' closed above.
            Connessione.Close()
        End If
    End Sub

#End Region


#Region "Stored Procedures Aggiunte"

    ''' <summary>
    ''' Runs the procedure registered under
    ''' CodiceOggetto35.SPTipoProblema1AggiungiFornitoreContrattoTipoPrioritàAutorizzato with a
    ''' single problem-type GUID and a priority GUID in place of a coverage GUID. Connection, probe,
    ''' execution and code mapping work as in the removal method above.
    ''' </summary>
    Friend Sub SPTipoProblema1AggiungiFornitoreContrattoTipoPrioritàAutorizzato350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoProblema1 As Guid, ByVal SIDFornitore As Guid, ByVal SIDContratto As Guid, ByVal SIDPriorità As Guid)
        Dim Connessione As SqlClient.SqlConnection
        Dim ComandoSQL As SqlClient.SqlCommand
        Dim ErroreSistema As Boolean
        ' If the schema maps this key to a name absent from dbo, the probe below fails with the
        ' resource text and nothing executes.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoProblema1AggiungiFornitoreContrattoTipoPrioritàAutorizzato).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0
        Connessione = New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        ErroreSistema = False
        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreSistema = True
            StringaErrore_internal = ex.Message
        End Try
        If ErroreSistema = True Then
            ErroreFunzione_internal = True
        Else
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"
            ComandoSQL = New SqlClient.SqlCommand(StringaSQL_internal, Connessione)
            ' The same bracketed dbo lookup is used, so the procedure must live in the dbo schema
            ' to be found.
            ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"
            Try
                TabellaSQL_internal = ComandoSQL.ExecuteReader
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
                    ' Closing here frees the connection for the stored procedure command that
                    ' follows.
                    .Close()
                End With
            End If
            If ErroreFunzione_internal = False Then
                Try
                    ComandoSQL = New SqlClient.SqlCommand(NomeComando_internal, Connessione)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try
                If ErroreFunzione_internal = False Then
                    ' Eight parameters are sent: two outputs, the rights bit and five GUIDs.
                    ' Neither @SIDTipoProblema2 nor @SIDTipoProblema3 is supplied, so the
                    ' procedure must be able to run without them.
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
                    NomeParametroSQL_internal = "@SIDTipoProblema1"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema1
                    NomeParametroSQL_internal = "@SIDFornitore"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDFornitore
                    NomeParametroSQL_internal = "@SIDContratto"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDContratto
                    ' The name contains an accented character, so the procedure's declared
                    ' parameter must use exactly the same character for the value to bind.
                    NomeParametroSQL_internal = "@SIDPriorità"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDPriorità
                    Try
                        ComandoSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        ' 1001 marks that ExecuteNonQuery threw, as opposed to a code the
                        ' procedure sent back through @Ritorno. The mapping below is skipped, so
                        ' StringaErrore_internal keeps the raw exception text.
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try
                    If ErroreFunzione_internal = False Then
                        Try
                            ' A value that CInt cannot convert yields -1, which counts as a
                            ' failure and also keeps whatever text @StringaErrore returns.
                            NumeroErrore_internal = CInt(ComandoSQL.Parameters("@Ritorno").Value)
                        Catch ex As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = ex.Message
                        End Try
                        Try
                            StringaErrore_internal = CStr(ComandoSQL.Parameters("@StringaErrore").Value)
                        Catch ex As Exception
                            StringaErrore_internal = ""
                        End Try
                        ' A procedure that leaves @Ritorno at 0 is reported as a failure, even
                        ' though it executed without an exception.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If
                        ' Positive codes go through StringaDescrizioneErrore35 as well, so even a
                        ' success carries a described message rather than the procedure's own
                        ' text.
                        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                        End If
                    End If
                End If
            End If
            ' The connection is closed only after both output parameters have been read, since
            ' their values are available only once execution has completed.
            Connessione.Close()
        End If
    End Sub

    Friend Sub SPTipoProblema2AggiungiFornitoreContrattoTipoPrioritàAutorizzato350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoProblema1 As Guid, ByVal SIDTipoProblema2 As Guid, ByVal SIDFornitore As Guid, ByVal SIDContratto As Guid, ByVal SIDPriorità As Guid)
        Dim Connessione As SqlClient.SqlConnection
        Dim ComandoSQL As SqlClient.SqlCommand
        Dim ErroreSistema As Boolean
        ' NomeComando_internal is overwritten on every call, so afterward it always names the
        ' procedure of the most recent call.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoProblema2AggiungiFornitoreContrattoTipoPrioritàAutorizzato).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0
        Connessione = New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        ErroreSistema = False
        Try
            ' StringaConnessione builds the connection string from the server and database names.
            ' Each call opens a connection of its own, so no connection outlives a single method.
            Connessione.Open()
        Catch ex As Exception
            ErroreSistema = True
            StringaErrore_internal = ex.Message
        End Try
        If ErroreSistema = True Then
            ErroreFunzione_internal = True
        Else
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"
            ComandoSQL = New SqlClient.SqlCommand(StringaSQL_internal, Connessione)
            ' The probe returns at most the matching Sysobjects row. Only its presence is tested,
            ' and no column is read.
            ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"
            Try
                TabellaSQL_internal = ComandoSQL.ExecuteReader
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
                        ' The message comes from the project's resources, so its wording follows
                        ' the resource file rather than the server.
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    .Close()
                End With
            End If
            If ErroreFunzione_internal = False Then
                Try
                    ComandoSQL = New SqlClient.SqlCommand(NomeComando_internal, Connessione)
                    ' Creating the command can fail only on the client side; any failure skips
                    ' parameter binding and execution.
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try
                If ErroreFunzione_internal = False Then
                    ' Nine parameters are sent: two outputs, the rights bit and six GUIDs.
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
                    NomeParametroSQL_internal = "@SIDTipoProblema1"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema1
                    ' @SIDTipoProblema2 sits between @SIDTipoProblema1 and @SIDFornitore, as in
                    ' the removal method.
                    NomeParametroSQL_internal = "@SIDTipoProblema2"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema2
                    NomeParametroSQL_internal = "@SIDFornitore"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDFornitore
                    NomeParametroSQL_internal = "@SIDContratto"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDContratto
                    NomeParametroSQL_internal = "@SIDPriorità"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDPriorità
                    Try
                        ' An exception here sets 1001 and leaves both output parameters unread.
                        ComandoSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try
                    If ErroreFunzione_internal = False Then
                        Try
                            NumeroErrore_internal = CInt(ComandoSQL.Parameters("@Ritorno").Value)
                        Catch ex As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = ex.Message
                        End Try
                        Try
                            StringaErrore_internal = CStr(ComandoSQL.Parameters("@StringaErrore").Value)
                        Catch ex As Exception
                            StringaErrore_internal = ""
                        End Try
                        ' For example, @Ritorno -3 is a failure, and because only -1 and -2 keep
                        ' the procedure's text, its message becomes
                        ' StringaDescrizioneErrore35(name, -3).
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If
                        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                            ' CType casts the integer to CodiciErrore35 without checking that the
                            ' value is a declared member, so any code the procedure returns is
                            ' passed to the lookup.
                            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                        End If
                    End If
                End If
            End If
            ' The connection is closed here on every path that got past Open, including the probe
            ' and execution failures above.
            Connessione.Close()
        End If
    End Sub

#End Region

End Class
