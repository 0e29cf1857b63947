' Runs two stored procedures, each in a 302 and a 303 form: one changes a document's name under an
' organization, service group and SIDServizioEnterprise, and one creates or modifies a document
' tied to a SIDPostazione. Every method follows the same path: open a connection, confirm through
' sysobjects that the procedure exists, bind output and input parameters, execute, then turn the
' returned code into ErroreFunzione, NumeroErrore and StringaErrore. Results travel only through
' those shared class fields, so a caller must read them right after the call, before another
' method of the class overwrites them. The 302 methods turn codes into messages with a local
' Select Case, while the 303 methods hand that to FunzioniComuni30.StringaDescrizioneErrore30.
Partial Public Class SP30

    Friend Sub SPDocumentoServizioEnterpriseModificaNome302(ByVal Server As String, ByVal DataBase As String, ByVal SIDOrganizzazione As System.Guid, ByVal SIDGruppoDiServizi As System.Guid, ByVal SIDServizioEnterprise As System.Guid, ByVal SIDDocumento As System.Guid, ByVal NomeDocumento As String)

        ' The procedure name is looked up in the schema table, and that one string is reused for
        ' the existence check, the command text and the fallback error message.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPDocumentoServizioEnterpriseModificaNome).NomeOggetto

        ' The status fields are reset first because every method of the class shares them, and
        ' they would otherwise still hold the previous call's outcome.
        ErroreFunzione = False

        NumeroErrore = 0

        ' The result of StringaConnessione for the given server and database becomes the
        ' connection string; this one connection serves both the existence query and the procedure
        ' call.
        Dim ConnessioneDB As New SqlClient.SqlConnection(StringaConnessione(Server, DataBase))
        Dim Comando As SqlClient.SqlCommand
        Dim ErroreAperturaConnessione As Boolean

        ' An open failure is caught rather than rethrown, so a wrong server or database only sets
        ' the local flag and copies the exception text into StringaErrore.
        Try
            ConnessioneDB.Open()
        Catch Errore As Exception
            ErroreAperturaConnessione = True
            StringaErrore = Errore.Message
        End Try

        ' Everything below runs only with an open connection; otherwise the Else branch just marks
        ' the call as failed.
        If Not (ErroreAperturaConnessione) Then

            ' Querying sysobjects first means a database without this procedure gets a readable
            ' message instead of an execution error from the server.
            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"

            Comando = New SqlClient.SqlCommand(StringaSQL, ConnessioneDB)
            ' object_id resolves the bracketed, dbo-qualified name; when no such object exists it
            ' returns NULL and the query yields no rows. Passing the name as a parameter keeps it
            ' out of the SQL text.
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")

            Try
                TabellaSQL = Comando.ExecuteReader()
            Catch Errore As Exception
                ErroreFunzione = True
                StringaErrore = Errore.Message
            End Try

            ' A failed query skips both the row check and the procedure call, leaving only the
            ' connection close below.
            If Not (ErroreFunzione) Then
                With TabellaSQL
                    ' HasRows is enough because matching on an object id gives at most one row,
                    ' and no column is ever read.
                    If .HasRows Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        ' No row means the database lacks this procedure, reported with the
                        ' Procedura_non_disponibile_per_questa_versione resource.
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before the same connection runs the procedure,
                    ' since by default a connection allows only one open reader at a time.
                    .Close()
                End With
            End If

            If Not (ErroreFunzione) Then

                Try
                    ' A new SqlCommand replaces the one used for the check; with
                    ' CommandType.StoredProcedure the command text is just the procedure name and
                    ' parameters are bound by name.
                    Comando = New SqlClient.SqlCommand(NomeComando, ConnessioneDB)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch Errore As Exception
                    ErroreFunzione = True
                    StringaErrore = Errore.Message
                End Try

                If Not (ErroreFunzione) Then

                    ' @Ritorno is an output parameter, not the procedure's return value, so the
                    ' procedure has to assign it for the code read back below to mean anything.
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' A variable-length output parameter needs an explicit Size, and 4000 sets the
                    ' longest text the client will accept back from the procedure.
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    ' The identifiers go as uniqueidentifier; the order of Add calls does not
                    ' matter because stored procedure parameters are matched by name.
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = SIDOrganizzazione

                    NomeParametroSQL = "@SIDGruppoDiServizi"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = SIDGruppoDiServizi

                    NomeParametroSQL = "@SIDServizioEnterprise"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = SIDServizioEnterprise

                    NomeParametroSQL = "@SIDDocumento"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = SIDDocumento

                    NomeParametroSQL = "@NomeDocumento"
                    ' With no Size set, the VarChar parameter is sized from the string actually
                    ' passed in.
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = NomeDocumento

                    ' A SQL error raised inside the procedure, a timeout or a parameter mismatch
                    ' surfaces here as an exception; it is recorded as 1001 with the exception
                    ' text, and the code mapping below is skipped.
                    Try
                        Comando.ExecuteNonQuery()
                    Catch Errore As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = Errore.Message
                    End Try

                    If Not (ErroreFunzione) Then

                        ' Reached only after a clean execution; this integer alone decides both
                        ' the success flag and the message.
                        NumeroErrore = Comando.Parameters("@Ritorno").Value

                        ' The procedure's own text is kept as a default message; if the output
                        ' cannot be converted to String, such as a database NULL, the catch
                        ' substitutes an empty string.
                        Try
                            StringaErrore = Comando.Parameters("@StringaErrore").Value
                        Catch Errore As Exception
                            StringaErrore = ""
                        End Try
                        ' Positive codes are successes, zero and negatives are failures: a return
                        ' of 1 leaves ErroreFunzione False, while 0 or -9 sets it True.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' Most codes replace the procedure's text with a localized resource
                        ' message. Numbers are specific to this procedure: here -8 reports a
                        ' duplicate name and -9 a missing document.
                        Select Case NumeroErrore
                            Case 1
                                StringaErrore = My.Resources.Nome_documento_modificato_correttamente
                            ' The empty -1 branch keeps the text read from @StringaErrore; Select
                            ' Case does not fall through, so -1 does not pick up the -3 message.
                            ' Code -2 has no branch here and lands in Case Else.
                            Case -1
                            Case -3
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            Case -4
                                StringaErrore = My.Resources.Il_database_è_in_fase_di_aggiornamento
                            Case -5
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_organizzazione_non_esiste
                            Case -6
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case -7
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_può_avere_un_nome_vuoto
                            Case -8
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Un_oggetto_con_lo_stesso_nome_è_già_presente
                            Case -9
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_documento_specificato_non_esiste
                            ' Any unlisted code gets the generic text tagged with the procedure
                            ' name and number; for example a return of 0 yields the generic
                            ' message followed by the procedure name and [0]. A positive code
                            ' other than 1 also lands here even though the flag above marks it as
                            ' success.
                            Case Else
                                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select
                    End If

                End If

            End If

            ' Each failure after the open is caught above, so control reaches this close whatever
            ' the check, command creation or execution did.
            ConnessioneDB.Close()

        Else
            ' A failed open arrives here with StringaErrore already holding the exception text and
            ' NumeroErrore still 0.
            ErroreFunzione = True
        End If

    End Sub

    ''' <summary>
    ''' Same steps, parameters and status rules as SPDocumentoServizioEnterpriseModificaNome302;
    ''' only the final step that turns the code into a message differs.
    ''' </summary>
    Friend Sub SPDocumentoServizioEnterpriseModificaNome303(ByVal Server As String, ByVal DataBase As String, ByVal SIDOrganizzazione As System.Guid, ByVal SIDGruppoDiServizi As System.Guid, ByVal SIDServizioEnterprise As System.Guid, ByVal SIDDocumento As System.Guid, ByVal NomeDocumento As String)

        ' Both rename methods resolve the same schema entry, so they call the same procedure and
        ' receive the same codes.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPDocumentoServizioEnterpriseModificaNome).NomeOggetto

        ErroreFunzione = False

        NumeroErrore = 0

        Dim ConnessioneDB As New SqlClient.SqlConnection(StringaConnessione(Server, DataBase))
        Dim Comando As SqlClient.SqlCommand
        Dim ErroreAperturaConnessione As Boolean

        ' As in the other methods, an open failure leaves NumeroErrore at 0 and puts the exception
        ' text in StringaErrore.
        Try
            ConnessioneDB.Open()
        Catch Errore As Exception
            ErroreAperturaConnessione = True
            StringaErrore = Errore.Message
        End Try

        If Not (ErroreAperturaConnessione) Then

            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"

            Comando = New SqlClient.SqlCommand(StringaSQL, ConnessioneDB)
            ' The name is wrapped in [dbo].[...] so object_id looks it up in the dbo schema.
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")

            Try
                TabellaSQL = Comando.ExecuteReader()
            Catch Errore As Exception
                ErroreFunzione = True
                StringaErrore = Errore.Message
            End Try

            If Not (ErroreFunzione) Then
                With TabellaSQL
                    If .HasRows Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' Closing the reader here frees the connection for the procedure call that
                    ' follows.
                    .Close()
                End With
            End If

            If Not (ErroreFunzione) Then

                Try
                    ' The command object from the check is replaced, so its @NomeOggetto parameter
                    ' does not reach the procedure.
                    Comando = New SqlClient.SqlCommand(NomeComando, ConnessioneDB)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch Errore As Exception
                    ErroreFunzione = True
                    StringaErrore = Errore.Message
                End Try

                If Not (ErroreFunzione) Then

                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' The 4000 limit matches the other methods, keeping returned messages
                    ' consistent across the class.
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = SIDOrganizzazione

                    NomeParametroSQL = "@SIDGruppoDiServizi"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = SIDGruppoDiServizi

                    NomeParametroSQL = "@SIDServizioEnterprise"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = SIDServizioEnterprise

                    NomeParametroSQL = "@SIDDocumento"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = SIDDocumento

                    NomeParametroSQL = "@NomeDocumento"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = NomeDocumento

                    Try
                        Comando.ExecuteNonQuery()
                    Catch Errore As Exception
                        ErroreFunzione = True
                        ' 1001 marks a client-side exception; because the mapping below is
                        ' skipped, StringaErrore keeps the exception text rather than a
                        ' description from the shared function.
                        NumeroErrore = 1001
                        StringaErrore = Errore.Message
                    End Try

                    If Not (ErroreFunzione) Then

                        ' The code is read before the message so that the message step below can
                        ' depend on it.
                        NumeroErrore = Comando.Parameters("@Ritorno").Value

                        Try
                            StringaErrore = Comando.Parameters("@StringaErrore").Value
                        Catch Errore As Exception
                            StringaErrore = ""
                        End Try
                        ' As elsewhere, only a positive code counts as success; for example 1
                        ' leaves ErroreFunzione False and -5 sets it True.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' For every code except -1 and -2, the shared function builds the message
                        ' from the procedure name and number, overwriting the text from
                        ' @StringaErrore; for -1 and -2 the procedure's own text stands. For
                        ' example a return of -2 keeps the procedure's text and sets
                        ' ErroreFunzione True.
                        If NumeroErrore <> -1 And NumeroErrore <> -2 Then StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                    End If

                End If

            End If

            ' Closed after the existence check and the call, whether or not they succeeded, since
            ' their failures are caught.
            ConnessioneDB.Close()

        Else
            ' Without an open connection nothing else runs; only the flag is set here.
            ErroreFunzione = True
        End If

    End Sub

    ''' <summary>
    ''' Sends a document's name, IsLink flag and byte content to the create-or-modify procedure for
    ''' a SIDPostazione. Codes 1 and 2 are both successes, distinguished in the messages as creation
    ''' and modification; status and failure rules are otherwise those of the rename methods.
    ''' </summary>
    Friend Sub SPDocumentoPostazioneCreaOModifica302(ByVal Server As String, ByVal DataBase As String, ByVal SIDOrganizzazione As System.Guid, ByVal SIDPostazione As System.Guid, ByVal SIDDocumento As System.Guid, ByVal NomeDocumento As String, ByVal IsLink As Boolean, ByVal ImageDocumento() As Byte)

        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPDocumentoPostazioneCreaOModifica).NomeOggetto

        ErroreFunzione = False

        NumeroErrore = 0

        ' The connection is opened once and shared by the existence check and the procedure call.
        Dim ConnessioneDB As New SqlClient.SqlConnection(StringaConnessione(Server, DataBase))
        Dim Comando As SqlClient.SqlCommand
        Dim ErroreAperturaConnessione As Boolean

        Try
            ConnessioneDB.Open()
        Catch Errore As Exception
            ErroreAperturaConnessione = True
            StringaErrore = Errore.Message
        End Try

        If Not (ErroreAperturaConnessione) Then

            ' The same sysobjects lookup as the rename methods, but against the create-or-modify
            ' procedure's name.
            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"

            Comando = New SqlClient.SqlCommand(StringaSQL, ConnessioneDB)
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")

            Try
                TabellaSQL = Comando.ExecuteReader()
            Catch Errore As Exception
                ErroreFunzione = True
                StringaErrore = Errore.Message
            End Try

            If Not (ErroreFunzione) Then
                With TabellaSQL
                    If .HasRows Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader is closed before the procedure runs on the same connection.
                    .Close()
                End With
            End If

            If Not (ErroreFunzione) Then

                Try
                    ' The command text is only the procedure name; parameters below are matched by
                    ' name.
                    Comando = New SqlClient.SqlCommand(NomeComando, ConnessioneDB)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch Errore As Exception
                    ErroreFunzione = True
                    StringaErrore = Errore.Message
                End Try

                If Not (ErroreFunzione) Then

                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = SIDOrganizzazione

                    ' SIDPostazione takes the place of the group and service identifiers that the
                    ' rename procedure uses.
                    NomeParametroSQL = "@SIDPostazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = SIDPostazione

                    NomeParametroSQL = "@SIDDocumento"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = SIDDocumento

                    NomeParametroSQL = "@NomeDocumento"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = NomeDocumento

                    ' A Boolean bound as bit arrives at the server as 1 for True and 0 for False.
                    NomeParametroSQL = "@IsLink"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = IsLink

                    ' The byte array is bound as the image type, which carries binary data of
                    ' variable length.
                    NomeParametroSQL = "@ImageDocumento"
                    TipoParametroSQL = SqlDbType.Image
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = ImageDocumento

                    Try
                        Comando.ExecuteNonQuery()
                    Catch Errore As Exception
                        ErroreFunzione = True
                        ' As in the rename methods, 1001 marks a client-side exception and keeps
                        ' its text as the message.
                        NumeroErrore = 1001
                        StringaErrore = Errore.Message
                    End Try

                    If Not (ErroreFunzione) Then

                        NumeroErrore = Comando.Parameters("@Ritorno").Value

                        Try
                            ' The procedure's text is kept as the default message, replaced by an
                            ' empty string if it cannot be converted.
                            StringaErrore = Comando.Parameters("@StringaErrore").Value
                        Catch Errore As Exception
                            StringaErrore = ""
                        End Try
                        ' Both 1 and 2 are positive, so creation and modification alike leave
                        ' ErroreFunzione False.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' For example a return of 2 sets the Oggetto_modificato_correttamente
                        ' message and keeps ErroreFunzione False.
                        Select Case NumeroErrore
                            Case 1
                                StringaErrore = My.Resources.Oggetto_creato_correttamente
                            Case 2
                                StringaErrore = My.Resources.Oggetto_modificato_correttamente
                            ' The empty -1 and -2 branches keep the procedure's own text; because
                            ' Select Case does not fall through, neither picks up the -3 message.
                            Case -1
                            Case -2
                            Case -3
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            Case -4
                                StringaErrore = My.Resources.Il_database_è_in_fase_di_aggiornamento
                            Case -5
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                            Case -6
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case -7
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_può_avere_un_nome_vuoto
                            ' Here -8 means a missing parent object and -10 a duplicate name,
                            ' while in the rename table -8 is the duplicate; the two tables are
                            ' not interchangeable.
                            Case -8
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_padre_non_esiste
                            Case -9
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_documento_specificato_non_esiste
                            Case -10
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Un_oggetto_con_lo_stesso_nome_è_già_presente
                            ' Unlisted codes such as 0 or -11 get the generic message tagged with
                            ' the procedure name and number.
                            Case Else
                                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select
                    End If

                End If

            End If

            ' Reached whatever the check, command creation and execution did, since their failures
            ' are caught above.
            ConnessioneDB.Close()

        Else
            ' A failed open reaches here with the exception text already in StringaErrore.
            ErroreFunzione = True
        End If

    End Sub

    ''' <summary>
    ''' Same parameters and status rules as SPDocumentoPostazioneCreaOModifica302, but messages come
    ''' from StringaDescrizioneErrore30, so codes 1 and 2 carry whatever text that function returns
    ''' for them.
    ''' </summary>
    Friend Sub SPDocumentoPostazioneCreaOModifica303(ByVal Server As String, ByVal DataBase As String, ByVal SIDOrganizzazione As System.Guid, ByVal SIDPostazione As System.Guid, ByVal SIDDocumento As System.Guid, ByVal NomeDocumento As String, ByVal IsLink As Boolean, ByVal ImageDocumento() As Byte)

        ' Resolves the same schema entry as the 302 method, so both call the same procedure.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPDocumentoPostazioneCreaOModifica).NomeOggetto

        ErroreFunzione = False

        NumeroErrore = 0

        Dim ConnessioneDB As New SqlClient.SqlConnection(StringaConnessione(Server, DataBase))
        Dim Comando As SqlClient.SqlCommand
        Dim ErroreAperturaConnessione As Boolean

        Try
            ConnessioneDB.Open()
        Catch Errore As Exception
            ErroreAperturaConnessione = True
            StringaErrore = Errore.Message
        End Try

        If Not (ErroreAperturaConnessione) Then

            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"

            Comando = New SqlClient.SqlCommand(StringaSQL, ConnessioneDB)
            ' The dbo-qualified name is passed as a parameter, so no name text is concatenated
            ' into the SQL.
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")

            Try
                TabellaSQL = Comando.ExecuteReader()
            Catch Errore As Exception
                ErroreFunzione = True
                StringaErrore = Errore.Message
            End Try

            If Not (ErroreFunzione) Then
                With TabellaSQL
                    If .HasRows Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        ' Without the procedure nothing is executed, and NumeroErrore stays 0.
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    .Close()
                End With
            End If

            If Not (ErroreFunzione) Then

                Try
                    Comando = New SqlClient.SqlCommand(NomeComando, ConnessioneDB)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch Errore As Exception
                    ErroreFunzione = True
                    StringaErrore = Errore.Message
                End Try

                If Not (ErroreFunzione) Then

                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = SIDOrganizzazione

                    NomeParametroSQL = "@SIDPostazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = SIDPostazione

                    NomeParametroSQL = "@SIDDocumento"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = SIDDocumento

                    NomeParametroSQL = "@NomeDocumento"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = NomeDocumento

                    NomeParametroSQL = "@IsLink"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = IsLink

                    ' The content goes as the image type next to IsLink, exactly as in the 302
                    ' method.
                    NomeParametroSQL = "@ImageDocumento"
                    TipoParametroSQL = SqlDbType.Image
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = ImageDocumento

                    Try
                        Comando.ExecuteNonQuery()
                    Catch Errore As Exception
                        ErroreFunzione = True
                        ' The exception path skips the description function, so StringaErrore
                        ' keeps the exception's own text.
                        NumeroErrore = 1001
                        StringaErrore = Errore.Message
                    End Try

                    If Not (ErroreFunzione) Then

                        ' Codes 1 and 2 both count as success under the positive-code rule below.
                        NumeroErrore = Comando.Parameters("@Ritorno").Value

                        Try
                            StringaErrore = Comando.Parameters("@StringaErrore").Value
                        Catch Errore As Exception
                            StringaErrore = ""
                        End Try
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' For -1 and -2 the procedure's text stands; for every other code,
                        ' including 1 and 2, the shared function's description replaces it.
                        If NumeroErrore <> -1 And NumeroErrore <> -2 Then StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                    End If

                End If

            End If

            ' Closed after the check and the call on each path that opened the connection.
            ConnessioneDB.Close()

        Else
            ' Only the failure flag is set here; StringaErrore already holds the open error.
            ErroreFunzione = True
        End If

    End Sub

End Class
