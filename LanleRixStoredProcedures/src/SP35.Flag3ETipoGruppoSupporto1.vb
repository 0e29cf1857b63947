' Wraps four SQL Server stored procedures: one creates or modifies a Flag3 record, one deletes it,
' and two do the same for TipoGruppoSupporto1. Every method follows one fixed sequence. It
' resolves the procedure name from Schema_internal, opens a connection built by
' StringaConnessione, checks through sysobjects that the procedure exists, binds the arguments
' plus the output parameters @Ritorno and @StringaErrore, executes the procedure and translates
' the return code. No method returns a value; each path sets ErroreFunzione_internal,
' NumeroErrore_internal and StringaErrore_internal, so the caller reads them right after a call
' and before the next one. These result fields and the command and parameter scratch fields are
' shared by all four methods, so calls on one instance must not overlap.
Partial Public Class SP35


    ''' <summary>
    ''' Calls the create-or-modify procedure for the Flag3 record identified by SIDFlag3 within
    ''' SIDOrganizzazione. This routine only passes the values through, so whether a record is
    ''' created or changed is left to the procedure. SwTestaDirittiEsecuzione is forwarded as a bit
    ''' for the procedure to act on.
    ''' </summary>
    Friend Sub SPFlag3CreaOModifica350(ByVal NomeServer As String, _
        ByVal NomeDataBase As String, _
        ByVal SwTestaDirittiEsecuzione As Boolean, _
        ByVal SIDOrganizzazione As System.Guid, _
        ByVal SIDFlag3 As System.Guid, _
        ByVal DescrizioneFlag3 As String, _
        ByVal SwDisabled As Boolean)

        'Routine di creazione e modifica dell'oggetto Flag3

        Dim ConnessioneSql As System.Data.SqlClient.SqlConnection
        ' Set only when Open throws. All database work is then skipped and the call is marked
        ' failed at the end, with StringaErrore_internal holding the exception text and
        ' NumeroErrore_internal left at 0.
        Dim ErroreSql As Boolean


        ' The procedure name comes from the schema entry keyed by CodiceOggetto35. That one name
        ' is used for the existence check, for the call itself and for the error description
        ' lookup at the end, so all three always agree.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPFlag3CreaOModifica).NomeOggetto
        'imposto la stringa di connessione
        'imposto la connessione
        ErroreFunzione_internal = False
        ' Reset before any work, so a failure before execution reports 0 rather than the code left
        ' by the previous call.
        NumeroErrore_internal = 0
        ' StringaConnessione turns the server and database names into the connection string; the
        ' connection stays closed until the Try below.
        ConnessioneSql = New System.Data.SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        'apro la connessione
        Dim Comando As System.Data.SqlClient.SqlCommand
        Try
            ConnessioneSql.Open()
        Catch ex As Exception
            ErroreSql = True
            StringaErrore_internal = ex.Message
        End Try
        '
        If ErroreSql = False Then
            ' Existence check: object_id returns NULL for a name not found in the connected
            ' database, and id = NULL matches no row, so an empty result means the procedure is
            ' not installed there.
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"
            Comando = New System.Data.SqlClient.SqlCommand(StringaSQL_internal, ConnessioneSql)
            ' The name goes in as a query parameter wrapped as [dbo].[name], so object_id resolves
            ' exactly that schema-qualified procedure in the current database.
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
            Try
                ' The reader is kept in a shared field and must be closed before the procedure
                ' runs on the same connection. By default a connection refuses a second command
                ' while a reader is open.
                TabellaSQL_internal = Comando.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try
            If ErroreFunzione_internal = False Then
                With TabellaSQL_internal
                    ' Only HasRows is tested; no column is read. A missing procedure ends the
                    ' method with the resource message
                    ' Procedura_non_disponibile_per_questa_versione, and NumeroErrore_internal
                    ' stays 0.
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' Closed on both branches, which frees the connection for the stored procedure
                    ' command created next.
                    .Close()
                End With
            End If
            If ErroreFunzione_internal = False Then
                'imposto il comando
                Try
                    ' Comando is reused for the procedure call. With CommandType.StoredProcedure
                    ' the text is taken as a procedure name and parameters bind by name, so the
                    ' order in which they are added below does not matter.
                    Comando = New System.Data.SqlClient.SqlCommand(NomeComando_internal, ConnessioneSql)
                    Comando.CommandType = System.Data.CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try
                '
                If ErroreFunzione_internal = False Then
                    'vengono aggiunti SwTestaDirittiEsecuzione
                    'i parametri in uscita sono: @Ritorno e @StringaErrore
                    'parametro @Ritorno
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ' @Ritorno is output only, so the preset 0 is not sent to the server. After
                    ' execution it holds the procedure's status code, which the code below reads.
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    'parametro @StringaErrore
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Variable-length output parameters need an explicit Size. 4000 characters is
                    ' the most text the procedure can return through @StringaErrore.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    'parametro @SwTestaDirittiEsecuzione
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Input values are set through the collection by name, which reaches the same
                    ' parameter object that Add has just returned.
                    Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
                    'parametro @SIDOrganizzazione
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
                    'parametro @SIDFlag3
                    NomeParametroSQL_internal = "@SIDFlag3"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDFlag3

                    'parametro @DescrizioneFlag3
                    NomeParametroSQL_internal = "@DescrizioneFlag3"
                    ' The description goes as VarChar with no Size set, so SqlClient sizes the
                    ' parameter from the string passed in.
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = DescrizioneFlag3
                    'parametro @SwDisabled
                    NomeParametroSQL_internal = "@SwDisabled"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SwDisabled
                    'il comando viene eseguito senza leggere la tabella
                    Try
                        ' Any exception from the server or the connection is reported as 1001 with
                        ' its message, and neither output parameter is read afterwards.
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try
                    '
                    If ErroreFunzione_internal = False Then
                        Try
                            ' CInt throws on a DBNull return value, so a return code the procedure
                            ' never set turns into -1.
                            NumeroErrore_internal = CInt(Comando.Parameters("@Ritorno").Value)
                        Catch ex As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = ex.Message
                        End Try
                        Try
                            ' The procedure's own error text replaces whatever message was set
                            ' just above, including one from a failed code conversion. A DBNull
                            ' here gives an empty string.
                            StringaErrore_internal = CStr(Comando.Parameters("@StringaErrore").Value)
                        Catch ex As Exception
                            StringaErrore_internal = ""
                        End Try
                        ' Only positive codes count as success; zero, negatives and the -1 from an
                        ' unreadable code mark failure. For example, @Ritorno = 3 leaves
                        ' ErroreFunzione_internal False, while @Ritorno = 0 sets it True.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If
                        ' For every code other than -1 and -2, the text from @StringaErrore is
                        ' replaced by StringaDescrizioneErrore35 for this procedure name and code,
                        ' and this happens on success too. For example, code 3 ends with code 3's
                        ' description, while -2 keeps the procedure's own text.
                        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                        End If
                    End If
                End If
            End If
            ' The connection is closed here, on the path where Open succeeded, whatever happened
            ' after it.
            ConnessioneSql.Close()
        Else
            ' Open failed: the exception text was stored above and no command was built.
            ErroreFunzione_internal = True
        End If

    End Sub

    ''' <summary>
    ''' Delete counterpart of SPFlag3CreaOModifica350, with the same connection, existence check,
    ''' output parameters and return code rules. Only the rights switch and the organisation and
    ''' Flag3 identifiers are sent.
    ''' </summary>
    Friend Sub SPFlag3Elimina350(ByVal NomeServer As String, _
        ByVal NomeDataBase As String, _
        ByVal SwTestaDirittiEsecuzione As Boolean, _
        ByVal SIDOrganizzazione As System.Guid, _
        ByVal SIDFlag3 As System.Guid)

        'Routine di eliminazione dell'oggetto Flag3

        Dim ConnessioneSql As System.Data.SqlClient.SqlConnection
        Dim ErroreSql As Boolean


        ' The delete procedure is looked up under CodiceOggetto35.SPFlag3Elimina. If that name is
        ' absent from the target database, the method stops at the sysobjects check with the
        ' resource message.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPFlag3Elimina).NomeOggetto
        'imposto la stringa di connessione
        'imposto la connessione
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0
        ConnessioneSql = New System.Data.SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        'apro la connessione
        Dim Comando As System.Data.SqlClient.SqlCommand
        Try
            ConnessioneSql.Open()
        Catch ex As Exception
            ' As in the create routine, this flag alone keeps the method away from the database;
            ' ErroreFunzione_internal is set from it only at the end.
            ErroreSql = True
            StringaErrore_internal = ex.Message
        End Try
        '
        If ErroreSql = False Then
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"
            Comando = New System.Data.SqlClient.SqlCommand(StringaSQL_internal, ConnessioneSql)
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
            Try
                TabellaSQL_internal = Comando.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try
            If ErroreFunzione_internal = False Then
                With TabellaSQL_internal
                    ' No rows means the procedure is missing. The method then skips the call and
                    ' ends with ErroreFunzione_internal True and NumeroErrore_internal 0.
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
            If ErroreFunzione_internal = False Then
                'imposto il comando
                Try
                    ' Built only after the reader above is closed, because it runs on the same
                    ' open connection.
                    Comando = New System.Data.SqlClient.SqlCommand(NomeComando_internal, ConnessioneSql)
                    Comando.CommandType = System.Data.CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try
                '
                If ErroreFunzione_internal = False Then
                    'vengono aggiunti SwTestaDirittiEsecuzione
                    'i parametri in uscita sono: @Ritorno e @StringaErrore
                    'parametro @Ritorno
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    'parametro @StringaErrore
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The output text keeps the same 4000-character limit as in the create
                    ' routine.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    'parametro @SwTestaDirittiEsecuzione
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
                    'parametro @SIDOrganizzazione
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
                    'parametro @SIDFlag3
                    NomeParametroSQL_internal = "@SIDFlag3"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' SIDFlag3 together with SIDOrganizzazione is all that identifies the record;
                    ' no description or disabled switch is sent for a delete.
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDFlag3
                    'il comando viene eseguito senza leggere la tabella
                    Try
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        ' 1001 is set only when execution itself throws. Codes returned through
                        ' @Ritorno reach NumeroErrore_internal only after a successful execution.
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try
                    '
                    If ErroreFunzione_internal = False Then
                        Try
                            ' A DBNull or non-numeric return value becomes -1 through the
                            ' exception path, which also marks the delete as failed below.
                            NumeroErrore_internal = CInt(Comando.Parameters("@Ritorno").Value)
                        Catch ex As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = ex.Message
                        End Try
                        Try
                            StringaErrore_internal = CStr(Comando.Parameters("@StringaErrore").Value)
                        Catch ex As Exception
                            StringaErrore_internal = ""
                        End Try
                        ' The delete counts as done only when @Ritorno is positive; zero, negative
                        ' or unreadable codes flag an error.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If
                        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                            ' CType converts any integer to CodiciErrore35, so a code that the
                            ' enumeration does not name still reaches StringaDescrizioneErrore35
                            ' together with the procedure name.
                            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                        End If
                    End If
                End If
            End If
            ' Closing happens only after the return values are read, since the output parameters
            ' are copied from the command, not from the connection.
            ConnessioneSql.Close()
        Else
            ErroreFunzione_internal = True
        End If

    End Sub

    ''' <summary>
    ''' Create-or-modify for a TipoGruppoSupporto1 record. It follows the Flag3 routine step for
    ''' step, and sends a notes string next to the description and the disabled switch.
    ''' </summary>
    Friend Sub SPTipoGruppoSupporto1CreaOModifica350(ByVal NomeServer As String, _
        ByVal NomeDataBase As String, _
        ByVal SwTestaDirittiEsecuzione As Boolean, _
        ByVal SIDOrganizzazione As System.Guid, _
        ByVal SIDTipoGruppoSupporto1 As System.Guid, _
        ByVal DescrizioneTipoGruppoSupporto1 As String, _
        ByVal SwDisabled As Boolean, _
        ByVal NoteGruppoSupporto1 As String)

        'Routine di creazione e modifica dell'oggetto TipoGruppoSupporto1

        Dim ConnessioneSql As System.Data.SqlClient.SqlConnection
        Dim ErroreSql As Boolean


        ' The schema entry keyed by CodiceOggetto35.SPTipoGruppoSupporto1CreaOModifica supplies
        ' the name used for the check, the call and the error lookup.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoGruppoSupporto1CreaOModifica).NomeOggetto
        'imposto la stringa di connessione
        'imposto la connessione
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0
        ConnessioneSql = New System.Data.SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        'apro la connessione
        Dim Comando As System.Data.SqlClient.SqlCommand
        Try
            ConnessioneSql.Open()
        Catch ex As Exception
            ErroreSql = True
            ' On a failed Open this message is the only detail the caller gets;
            ' NumeroErrore_internal is still 0 from the reset above.
            StringaErrore_internal = ex.Message
        End Try
        '
        If ErroreSql = False Then
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"
            Comando = New System.Data.SqlClient.SqlCommand(StringaSQL_internal, ConnessioneSql)
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
            Try
                ' Any failure of the check query is reported with its exception text, and the
                ' procedure is not called.
                TabellaSQL_internal = Comando.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try
            If ErroreFunzione_internal = False Then
                With TabellaSQL_internal
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        ' The message comes from resources, so the caller can tell a missing
                        ' procedure from a failed call only by its text; the code stays 0.
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    .Close()
                End With
            End If
            If ErroreFunzione_internal = False Then
                'imposto il comando
                Try
                    Comando = New System.Data.SqlClient.SqlCommand(NomeComando_internal, ConnessioneSql)
                    ' Parameters bind by name under StoredProcedure, so the two outputs can be
                    ' added before the inputs.
                    Comando.CommandType = System.Data.CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try
                '
                If ErroreFunzione_internal = False Then
                    'vengono aggiunti SwTestaDirittiEsecuzione
                    'i parametri in uscita sono: @Ritorno e @StringaErrore
                    'parametro @Ritorno
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    'parametro @StringaErrore
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    'parametro @SwTestaDirittiEsecuzione
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
                    'parametro @SIDOrganizzazione
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
                    'parametro @SIDTipoGruppoSupporto1
                    NomeParametroSQL_internal = "@SIDTipoGruppoSupporto1"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The identifier travels as UniqueIdentifier, so the Guid is sent as it is,
                    ' without any text conversion.
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto1

                    'parametro @DescrizioneTipoGruppoSupporto1
                    NomeParametroSQL_internal = "@DescrizioneTipoGruppoSupporto1"
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Sent as VarChar with no Size, so the parameter length follows the string
                    ' passed.
                    Comando.Parameters(NomeParametroSQL_internal).Value = DescrizioneTipoGruppoSupporto1
                    'parametro @SwDisabled
                    NomeParametroSQL_internal = "@SwDisabled"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SwDisabled
                    'parametro @NoteTipoGruppoSupporto1
                    NomeParametroSQL_internal = "@NoteTipoGruppoSupporto1"
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The NoteGruppoSupporto1 argument is sent under the name
                    ' @NoteTipoGruppoSupporto1. Binding is by that name, so it is the name that
                    ' must match the procedure's parameter.
                    Comando.Parameters(NomeParametroSQL_internal).Value = NoteGruppoSupporto1

                    'il comando viene eseguito senza leggere la tabella
                    Try
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        ' Execution failures give 1001 and the exception text, and leave the
                        ' output parameters unread.
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try
                    '
                    If ErroreFunzione_internal = False Then
                        Try
                            ' The status code is read only after a successful execution; a DBNull
                            ' value becomes -1.
                            NumeroErrore_internal = CInt(Comando.Parameters("@Ritorno").Value)
                        Catch ex As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = ex.Message
                        End Try
                        Try
                            StringaErrore_internal = CStr(Comando.Parameters("@StringaErrore").Value)
                        Catch ex As Exception
                            StringaErrore_internal = ""
                        End Try
                        ' Same rule as the other routines: a positive code means success, anything
                        ' else means failure.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If
                        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                            ' The final message is the description looked up for this procedure
                            ' name and code, except for -1 and -2, which keep the text from
                            ' @StringaErrore.
                            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                        End If
                    End If
                End If
            End If
            ' Closed on the path where Open succeeded, after every output value has been read.
            ConnessioneSql.Close()
        Else
            ErroreFunzione_internal = True
        End If

    End Sub

    ''' <summary>
    ''' Delete counterpart for TipoGruppoSupporto1. It sends the rights switch, SIDOrganizzazione
    ''' and SIDTipoGruppoSupporto1, with the same outputs and return code handling as the other
    ''' three routines.
    ''' </summary>
    Friend Sub SPTipoGruppoSupporto1Elimina350(ByVal NomeServer As String, _
        ByVal NomeDataBase As String, _
        ByVal SwTestaDirittiEsecuzione As Boolean, _
        ByVal SIDOrganizzazione As System.Guid, _
        ByVal SIDTipoGruppoSupporto1 As System.Guid)

        'Routine di eliminazione dell'oggetto TipoGruppoSupporto1

        Dim ConnessioneSql As System.Data.SqlClient.SqlConnection
        Dim ErroreSql As Boolean


        ' The name comes from the schema entry keyed by
        ' CodiceOggetto35.SPTipoGruppoSupporto1Elimina, and later serves as the key for the error
        ' description.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoGruppoSupporto1Elimina).NomeOggetto
        'imposto la stringa di connessione
        'imposto la connessione
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0
        ConnessioneSql = New System.Data.SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        'apro la connessione
        Dim Comando As System.Data.SqlClient.SqlCommand
        Try
            ' A failure here leaves ErroreSql True and skips everything up to the final Else.
            ConnessioneSql.Open()
        Catch ex As Exception
            ErroreSql = True
            StringaErrore_internal = ex.Message
        End Try
        '
        If ErroreSql = False Then
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"
            Comando = New System.Data.SqlClient.SqlCommand(StringaSQL_internal, ConnessioneSql)
            ' The object name is bracketed under dbo, as in every check in this class, so only a
            ' dbo-owned procedure passes.
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
            Try
                TabellaSQL_internal = Comando.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try
            If ErroreFunzione_internal = False Then
                With TabellaSQL_internal
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        ' With no matching row, the method ends here; NumeroErrore_internal keeps
                        ' its reset value 0.
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    .Close()
                End With
            End If
            If ErroreFunzione_internal = False Then
                'imposto il comando
                Try
                    Comando = New System.Data.SqlClient.SqlCommand(NomeComando_internal, ConnessioneSql)
                    ' The second command reuses the connection that the closed reader has
                    ' released.
                    Comando.CommandType = System.Data.CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try
                '
                If ErroreFunzione_internal = False Then
                    'vengono aggiunti SwTestaDirittiEsecuzione
                    'i parametri in uscita sono: @Ritorno e @StringaErrore
                    'parametro @Ritorno
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ' The status code comes back only through this output parameter; the 0
                    ' assigned above is never sent in.
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    'parametro @StringaErrore
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    'parametro @SwTestaDirittiEsecuzione
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
                    'parametro @SIDOrganizzazione
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
                    'parametro @SIDTipoGruppoSupporto1
                    NomeParametroSQL_internal = "@SIDTipoGruppoSupporto1"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The record to delete is identified by this Guid together with
                    ' SIDOrganizzazione.
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto1
                    'il comando viene eseguito senza leggere la tabella
                    Try
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        ' 1001 with the exception text is the result whenever the delete cannot be
                        ' executed.
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try
                    '
                    If ErroreFunzione_internal = False Then
                        Try
                            ' A value that cannot convert to Integer, including DBNull, turns into
                            ' -1 and marks failure.
                            NumeroErrore_internal = CInt(Comando.Parameters("@Ritorno").Value)
                        Catch ex As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = ex.Message
                        End Try
                        Try
                            StringaErrore_internal = CStr(Comando.Parameters("@StringaErrore").Value)
                        Catch ex As Exception
                            StringaErrore_internal = ""
                        End Try
                        ' A positive code reports the delete as successful; zero or negative
                        ' reports failure.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If
                        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                            ' The procedure's text is replaced by the lookup result for every code
                            ' except -1 and -2.
                            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                        End If
                    End If
                End If
            End If
            ' Closed once the status and text have been copied into the result fields.
            ConnessioneSql.Close()
        Else
            ' Open failed: the result is an error with the connection's exception text and code 0.
            ErroreFunzione_internal = True
        End If

    End Sub


End Class
