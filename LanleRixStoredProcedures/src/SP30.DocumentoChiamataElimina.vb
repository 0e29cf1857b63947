' Stores or deletes a document attached to a numbered call by running SQL Server stored
' procedures, each on its own connection, and reports the outcome through the shared fields
' ErroreFunzione, NumeroErrore and StringaErrore rather than through return values. Every method
' follows the same order: resolve the procedure name from Schema, reset the shared error fields,
' open the connection, confirm in Sysobjects that the procedure exists, build the parameters,
' execute, then turn the @Ritorno code into a message. A positive @Ritorno counts as success and
' zero or below as failure, but each delete variant maps the codes to messages in its own way. The
' create-or-modify variant starts its command asynchronously and waits on it with a time limit
' instead of blocking in ExecuteNonQuery. Because the outcome lives in shared fields, a caller
' must read them after a call and before starting another call on the same instance.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures.FunzioniComuni30
Imports LanleRix.Configurazione
Partial Public Class SP30
    'Variabili di riferimento
    ' ##########################################################################
    ' STORED PROCEDURE 
    ' STORED PROCEDURE ASINCRONE 
    ' ##########################################################################
    Friend Sub SPDocumentoChiamataCreaOModifica303_ASYNC(Server As String, _
                                                         DataBase As String, _
                                                         SIDOrganizzazione As Guid, _
                                                         AnnoRiferimento As Int16, _
                                                         NumeroChiamata As Integer, _
                                                         SIDDocumento As Guid, _
                                                         NomeDocumento As String, _
                                                         IsLink As Boolean, _
                                                         ImageDocumento() As Byte)
        ' Runs the create-or-modify procedure for one document of a call: BeginExecuteNonQuery
        ' starts it, AttendiRitardoQueryAsincrona is called with AsyncQueryTimeOut and
        ' SleepThreadTimeOut, and EndExecuteNonQuery collects the result only when that call
        ' returns True. Locally set codes are -101 when the command cannot start, 1001 when ending
        ' it throws, and -1002 on timeout; otherwise NumeroErrore is the procedure's @Ritorno. The
        ' code 1001 is positive yet comes with ErroreFunzione True, so callers must test
        ' ErroreFunzione rather than the sign of NumeroErrore.
        Dim Connessione As SqlConnection
        Dim ComandoSQL As SqlCommand
        Dim ErroreConnessione As Boolean
        Dim ResultSQLAsincrono As IAsyncResult
        Dim Sleeper As SP
        ' Sleeper is built from ConnectionTimeOut and is used twice below: to wait for the
        ' asynchronous command, and to cancel it when that wait returns False.
        Sleeper = New SP(Me.ConnectionTimeOut)
        ' NomeComando is a shared field. It still holds this procedure's name after the method
        ' returns, and it feeds the Sysobjects lookup, the SqlCommand text and the
        ' error-description lookup below.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPDocumentoChiamataCreaOModifica).NomeOggetto
        ' Resetting the shared fields first means that a failure at any later step leaves no value
        ' from an earlier call. For example, a failed Open ends with NumeroErrore at 0 and
        ' ErroreFunzione True.
        ErroreFunzione = False
        NumeroErrore = 0
        ' This connection is the one BeginExecuteNonQuery runs on below, so it is built by
        ' StringaConnessioneAsincrona. The delete methods use StringaConnessione instead.
        Connessione = New SqlConnection(StringaConnessioneAsincrona(Server, _
                                                                    DataBase))
        Try
            ' A failed Open only records the exception text here. The error flag is set in the
            ' final Else branch, and Close is never reached on that path because nothing was
            ' opened.
            Connessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try
        If Not (ErroreConnessione) Then
            ' Controlla che la stored procedure esista
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"
            ComandoSQL = New SqlCommand(StringaSQL, _
                                        Connessione)
            ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
            Try
                ' A failure of the lookup itself sets ErroreFunzione with the exception text and
                ' leaves NumeroErrore at 0. Every later step is then skipped, but the connection
                ' is still closed.
                TabellaSQL = ComandoSQL.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            If Not (ErroreFunzione) Then
                With TabellaSQL
                    ' An empty result means the procedure is absent from this database. This is
                    ' reported with the not-available-for-this-version text while NumeroErrore
                    ' stays 0, so callers can only tell it apart from other failures by the
                    ' message.
                    If .HasRows = True Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before the stored procedure runs on the same
                    ' connection, because by default SqlClient allows only one open data reader
                    ' per connection.
                    .Close()
                End With
            End If
            If Not (ErroreFunzione) Then
                Try
                    ' ComandoSQL is reused for the procedure call: the Sysobjects command is
                    ' replaced, and the procedure name becomes the command text.
                    ComandoSQL = New SqlCommand(NomeComando, _
                                                Connessione)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try
                If Not (ErroreFunzione) Then
                    ' Parametro Ritorno Output
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, _
                                                             TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output
                    ' Parametro Stringa Errore Output
                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, _
                                                             TipoParametroSQL)
                    ' A variable-length output parameter needs an explicit Size so SqlClient can
                    ' hold the returned text. The text the procedure returns here is limited to
                    ' 4000 characters.
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output
                    ' @SIDOrganizzazione uniqueidentifier
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, _
                                                             TipoParametroSQL)
                    ' The value is set through the collection by name. ParametroSQL refers to that
                    ' same parameter, so either route would assign the same object.
                    ComandoSQL.Parameters(NomeParametroSQL).Value = SIDOrganizzazione
                    ' @AnnoRiferimento smallint
                    NomeParametroSQL = "@AnnoRiferimento"
                    ' AnnoRiferimento arrives as Int16, which matches the smallint type declared
                    ' here, so any value the argument can hold fits the parameter.
                    TipoParametroSQL = SqlDbType.SmallInt
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, _
                                                             TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = AnnoRiferimento
                    ' @NumeroChiamata int
                    NomeParametroSQL = "@NumeroChiamata"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, _
                                                             TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = NumeroChiamata
                    ' @SIDDocumento uniqueidentifier
                    NomeParametroSQL = "@SIDDocumento"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, _
                                                             TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = SIDDocumento
                    ' @NomeDocumento varchar(255)
                    NomeParametroSQL = "@NomeDocumento"
                    ' No Size is set for @NomeDocumento, so SqlClient takes the length from the
                    ' string supplied at execution.
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, _
                                                             TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = NomeDocumento
                    ' @IsLink bit
                    NomeParametroSQL = "@IsLink"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, _
                                                             TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = IsLink
                    ' @ImageDocumento image
                    NomeParametroSQL = "@ImageDocumento"
                    ' The whole ImageDocumento byte array is passed in this single parameter, so
                    ' the full document content travels with the call.
                    TipoParametroSQL = SqlDbType.Image
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, _
                                                             TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = ImageDocumento
                    Try
                        ' BeginExecuteNonQuery returns at once with an IAsyncResult. An exception
                        ' here means the command never started, and it is recorded as -101.
                        ResultSQLAsincrono = ComandoSQL.BeginExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = -101
                        StringaErrore = ex.Message
                    End Try
                    If Not (ErroreFunzione) Then
                        ' A False result is handled as a timeout below, giving -1002 with the
                        ' time-limit message, after the command is cancelled and ended.
                        If Sleeper.AttendiRitardoQueryAsincrona(ResultSQLAsincrono, _
                                                                AsyncQueryTimeOut, _
                                                                Me.SleepThreadTimeOut) = True Then
                            Try
                                ' EndExecuteNonQuery completes the call and rethrows any error
                                ' raised while the command ran. Such an error is recorded as 1001,
                                ' a positive code paired with ErroreFunzione True.
                                ComandoSQL.EndExecuteNonQuery(ResultSQLAsincrono)
                            Catch ex As Exception
                                ErroreFunzione = True
                                NumeroErrore = 1001
                                StringaErrore = ex.Message
                            End Try
                            If Not (ErroreFunzione) Then
                                ' This read must stay after EndExecuteNonQuery, because output
                                ' parameters hold their returned values only once the command has
                                ' finished.
                                NumeroErrore = ComandoSQL.Parameters("@Ritorno").Value
                                Try
                                    ' The assignment is wrapped because converting the returned
                                    ' value to a string can fail, for instance when the output
                                    ' comes back as DBNull. In that case StringaErrore falls back
                                    ' to empty.
                                    StringaErrore = ComandoSQL.Parameters("@StringaErrore").Value
                                Catch ex As Exception
                                    StringaErrore = ""
                                End Try
                                ' Success means strictly greater than 0. A return of 1 gives
                                ' ErroreFunzione False, while 0 or any negative value gives True.
                                If NumeroErrore > 0 Then
                                    ErroreFunzione = False
                                Else
                                    ErroreFunzione = True
                                End If
                                ' Codes -1 and -2 keep the text the procedure wrote into
                                ' @StringaErrore, and every other code, success included, is
                                ' replaced by StringaDescrizioneErrore30 for this procedure name.
                                ' For example, @Ritorno 1 gives ErroreFunzione False with a
                                ' looked-up text, while -1 gives ErroreFunzione True with the
                                ' procedure's own text.
                                If Not (NumeroErrore = -1) And Not (NumeroErrore = -2) Then
                                    StringaErrore = StringaDescrizioneErrore30(NomeComando, _
                                                                               NumeroErrore)
                                End If
                            End If
                        Else
                            ' On this path no output parameter is read. StringaErrore ends with
                            ' the time-limit resource text and never with anything from the
                            ' procedure.
                            Sleeper.AnnullaQueryAsincrona(ComandoSQL, ResultSQLAsincrono)
                            ErroreFunzione = True
                            NumeroErrore = -1002
                            StringaErrore = My.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati
                        End If
                    End If
                End If
            End If
            ' Close is reached after a successful Open whichever branch above was taken, since the
            ' inner steps only set flags and fall through to here.
            Connessione.Close()
        Else
            ' Only the flag is set here. StringaErrore already holds the exception text from the
            ' failed Open, and NumeroErrore stays 0.
            ErroreFunzione = True
        End If
    End Sub
    ' ##########################################################################
    ' STORED PROCEDURE 
    ' STORED PROCEDURE ELIMINA 
    ' ##########################################################################
    Friend Sub SPDocumentoChiamataElimina300(Server As String, _
                                             DataBase As String, _
                                             SIDOrganizzazione As Guid, _
                                             AnnoRiferimento As Int16, _
                                             NumeroChiamata As Integer, _
                                             SIDDocumento As Guid)
        ' Deletes one document of a call through a procedure signature that declares only @Ritorno
        ' as output, so every message comes from local resources chosen by a Select Case. It runs
        ' synchronously with ExecuteNonQuery on a StringaConnessione connection and relies on the
        ' command's own timeout.
        Dim Connessione As SqlConnection
        Dim ComandoSQL As SqlCommand
        Dim ErroreConnessione As Boolean
        ' All three delete variants resolve the same CodiceOggetto30.SPDocumentoChiamataElimina
        ' entry. They differ only in which output parameters they declare and in how the returned
        ' codes become messages.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPDocumentoChiamataElimina).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0
        Connessione = New SqlConnection(StringaConnessione(Server, _
                                                           DataBase))
        Try
            ' As in the asynchronous method, a failed Open stores the exception text, and the
            ' final Else sets ErroreFunzione.
            Connessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try
        If Not (ErroreConnessione) Then
            ' Controlla che la stored procedure esista
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"
            ComandoSQL = New SqlCommand(StringaSQL, _
                                        Connessione)
            ' The existence check is the same bracket-quoted object_id lookup as above. Its
            ' outcome decides whether the delete is attempted at all.
            ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
            Try
                TabellaSQL = ComandoSQL.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            If Not (ErroreFunzione) Then
                With TabellaSQL
                    ' A missing procedure gives the not-available-for-this-version text and skips
                    ' the delete. NumeroErrore stays 0.
                    If .HasRows = True Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader is closed before the next command runs on this connection, for
                    ' the same single-reader reason as above.
                    .Close()
                End With
            End If
            If Not (ErroreFunzione) Then
                Try
                    ComandoSQL = New SqlCommand(NomeComando, _
                                                Connessione)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try
                If Not (ErroreFunzione) Then
                    ' Parametro Ritorno Output
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, _
                                                             TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output
                    ' @SIDOrganizzazione uniqueidentifier
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, _
                                                             TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = SIDOrganizzazione
                    ' @AnnoRiferimento smallint
                    NomeParametroSQL = "@AnnoRiferimento"
                    TipoParametroSQL = SqlDbType.SmallInt
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, _
                                                             TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = AnnoRiferimento
                    ' @NumeroChiamata int
                    NomeParametroSQL = "@NumeroChiamata"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, _
                                                             TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = NumeroChiamata
                    ' @SIDDocumento uniqueidentifier
                    NomeParametroSQL = "@SIDDocumento"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, _
                                                             TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = SIDDocumento
                    Try
                        ' Any exception from the synchronous call, including an error raised
                        ' inside the procedure, is recorded as 1001 with ErroreFunzione True, and
                        ' the code mapping below is skipped.
                        ComandoSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try
                    If Not (ErroreFunzione) Then
                        ' ExecuteNonQuery has returned at this point, so the output parameter
                        ' already holds the procedure's code.
                        NumeroErrore = ComandoSQL.Parameters("@Ritorno").Value
                        ' The success rule is the same as in the asynchronous method: only a code
                        ' above 0 clears ErroreFunzione, so a return of 0 is treated as a failure.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' In this variant, 1 gives the deleted-correctly text, -1 the
                        ' execution-errors text, -4 the object-does-not-exist text and -3 the
                        ' outside-licence text. Any other code, including 0 and -2, gives the
                        ' generic text followed by the name and code; for example, @Ritorno -9
                        ' produces the unspecified-error text, then " (", the procedure name and "
                        ' [-9])".
                        Select Case NumeroErrore
                            Case 1
                                StringaErrore = My.Resources.Oggetto_eliminato_correttamente
                            Case -1
                                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case -4
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                            Case -3
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            Case Else
                                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & CStr(NumeroErrore) & "])"
                        End Select
                    End If
                End If
            End If
            ' The connection is closed here after a successful Open, whether the delete ran,
            ' failed or was skipped because the procedure was missing.
            Connessione.Close()
        Else
            ' The failed Open already left its exception text in StringaErrore, and NumeroErrore
            ' remains 0.
            ErroreFunzione = True
        End If
    End Sub
    Friend Sub SPDocumentoChiamataElimina302(Server As String, _
                                             DataBase As String, _
                                             SIDOrganizzazione As Guid, _
                                             AnnoRiferimento As Int16, _
                                             NumeroChiamata As Integer, _
                                             SIDDocumento As Guid)
        ' Deletes one document of a call like the variant above, but also declares @StringaErrore
        ' as output and maps codes differently. The same number can therefore mean different
        ' things across variants: -4 here gives the database-being-updated text, while the variant
        ' above uses -4 for a missing object.
        Dim Connessione As SqlConnection
        Dim ComandoSQL As SqlCommand
        Dim ErroreConnessione As Boolean
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPDocumentoChiamataElimina).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0
        Connessione = New SqlConnection(StringaConnessione(Server, _
                                                           DataBase))
        Try
            ' A failed Open stores the exception text, and ErroreFunzione is set in the final
            ' Else.
            Connessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try
        If Not (ErroreConnessione) Then
            ' Controlla che la stored procedure esista
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"
            ComandoSQL = New SqlCommand(StringaSQL, _
                                        Connessione)
            ' This is the same existence check as in the other methods. Only a returned row lets
            ' the delete proceed.
            ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
            Try
                TabellaSQL = ComandoSQL.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            If Not (ErroreFunzione) Then
                With TabellaSQL
                    If .HasRows = True Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' Closing the reader frees the connection for the procedure call that follows.
                    .Close()
                End With
            End If
            If Not (ErroreFunzione) Then
                Try
                    ComandoSQL = New SqlCommand(NomeComando, _
                                                Connessione)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try
                If Not (ErroreFunzione) Then
                    ' Parametro Ritorno Output
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, _
                                                             TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output
                    ' Parametro Stringa Errore Output
                    NomeParametroSQL = "@StringaErrore"
                    ' This output parameter lets the procedure return its own message, which is
                    ' kept only for code -1 in the Select Case below.
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, _
                                                             TipoParametroSQL)
                    ' The 4000-character size bounds the procedure's returned text, as in the
                    ' asynchronous method.
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output
                    ' @SIDOrganizzazione uniqueidentifier
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, _
                                                             TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = SIDOrganizzazione
                    ' @AnnoRiferimento smallint
                    NomeParametroSQL = "@AnnoRiferimento"
                    TipoParametroSQL = SqlDbType.SmallInt
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, _
                                                             TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = AnnoRiferimento
                    ' @NumeroChiamata int
                    NomeParametroSQL = "@NumeroChiamata"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, _
                                                             TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = NumeroChiamata
                    ' @SIDDocumento uniqueidentifier
                    NomeParametroSQL = "@SIDDocumento"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, _
                                                             TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = SIDDocumento
                    Try
                        ' An exception here is recorded as 1001 with ErroreFunzione True, and no
                        ' output parameter is read afterwards.
                        ComandoSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try
                    If Not (ErroreFunzione) Then
                        ' The procedure has finished by this point, so @Ritorno holds its final
                        ' code.
                        NumeroErrore = ComandoSQL.Parameters("@Ritorno").Value
                        Try
                            ' If the output cannot be converted to a string, such as when it is
                            ' DBNull, StringaErrore becomes empty instead of raising an error.
                            StringaErrore = ComandoSQL.Parameters("@StringaErrore").Value
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' Case -1 has no statement, so for -1 StringaErrore keeps the procedure's
                        ' text while ErroreFunzione is True. Codes -7 to -3 and 1 map to fixed
                        ' resource texts, and -2, 0 and any unlisted code get the generic text
                        ' with name and number. For example, @Ritorno -6 gives ErroreFunzione True
                        ' with the read-only-organisation text, and the procedure's own text is
                        ' discarded.
                        Select Case NumeroErrore
                            Case -1
                            Case 1
                                StringaErrore = My.Resources.Oggetto_eliminato_correttamente
                            Case -7
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_documento_specificato_non_esiste
                            Case -6
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case -5
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_organizzazione_non_esiste
                            Case -4
                                StringaErrore = My.Resources.Il_database_è_in_fase_di_aggiornamento
                            Case -3
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            Case Else
                                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & CStr(NumeroErrore) & "])"
                        End Select
                    End If
                End If
            End If
            ' The connection is closed here on every path that began with a successful Open.
            Connessione.Close()
        Else
            ErroreFunzione = True
        End If
    End Sub
    ''' <summary>
    ''' Deletes one document of a call with the same parameters as the variant above, but hands the
    ''' code-to-message mapping to StringaDescrizioneErrore30 and keeps procedure-supplied text only
    ''' for -1 and -2. It shares the synchronous flow and the 1001 code for execution exceptions.
    ''' </summary>
    Friend Sub SPDocumentoChiamataElimina303(Server As String, _
                                             DataBase As String, _
                                             SIDOrganizzazione As Guid, _
                                             AnnoRiferimento As Int16, _
                                             NumeroChiamata As Integer, _
                                             SIDDocumento As Guid)
        Dim Connessione As SqlConnection
        Dim ComandoSQL As SqlCommand
        Dim ErroreConnessione As Boolean
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPDocumentoChiamataElimina).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0
        Connessione = New SqlConnection(StringaConnessione(Server, _
                                                           DataBase))
        Try
            ' A failed Open stores the exception text, and ErroreFunzione is set in the final
            ' Else.
            Connessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try
        If Not (ErroreConnessione) Then
            ' Controlla che la stored procedure esista
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"
            ComandoSQL = New SqlCommand(StringaSQL, _
                                        Connessione)
            ' The existence check matches the other methods and guards the delete call below.
            ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
            Try
                TabellaSQL = ComandoSQL.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            If Not (ErroreFunzione) Then
                With TabellaSQL
                    If .HasRows = True Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader is closed before the procedure command reuses the connection.
                    .Close()
                End With
            End If
            If Not (ErroreFunzione) Then
                Try
                    ComandoSQL = New SqlCommand(NomeComando, _
                                                Connessione)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try
                If Not (ErroreFunzione) Then
                    ' Parametro Ritorno Output
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, _
                                                             TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output
                    ' Parametro Stringa Errore Output
                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, _
                                                             TipoParametroSQL)
                    ' The size limit and DBNull fallback for @StringaErrore behave as in the
                    ' previous variant.
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output
                    ' @SIDOrganizzazione uniqueidentifier
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, _
                                                             TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = SIDOrganizzazione
                    ' @AnnoRiferimento smallint
                    NomeParametroSQL = "@AnnoRiferimento"
                    TipoParametroSQL = SqlDbType.SmallInt
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, _
                                                             TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = AnnoRiferimento
                    ' @NumeroChiamata int
                    NomeParametroSQL = "@NumeroChiamata"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, _
                                                             TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = NumeroChiamata
                    ' @SIDDocumento uniqueidentifier
                    NomeParametroSQL = "@SIDDocumento"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, _
                                                             TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = SIDDocumento
                    Try
                        ' Exceptions from the delete are recorded as 1001, and the mapping below
                        ' is then skipped.
                        ComandoSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try
                    If Not (ErroreFunzione) Then
                        NumeroErrore = ComandoSQL.Parameters("@Ritorno").Value
                        Try
                            ' An unconvertible value, such as DBNull, leaves StringaErrore empty.
                            StringaErrore = ComandoSQL.Parameters("@StringaErrore").Value
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' The mapping matches the asynchronous method. For example, @Ritorno -2
                        ' keeps whatever @StringaErrore returned, which may be empty, while
                        ' @Ritorno 1 or -5 is replaced by the text StringaDescrizioneErrore30
                        ' gives for this procedure name and code.
                        If Not (NumeroErrore = -1) And Not (NumeroErrore = -2) Then
                            StringaErrore = StringaDescrizioneErrore30(NomeComando, _
                                                                       NumeroErrore)
                        End If
                    End If
                End If
            End If
            ' The connection is closed here once it was opened, whichever step above ended the
            ' work.
            Connessione.Close()
        Else
            ' StringaErrore keeps the Open failure text, and NumeroErrore stays 0.
            ErroreFunzione = True
        End If
    End Sub
End Class
