' Runs two stored procedures on a document identified by organization, Postazione and document
' SIDs: one deletes it and one renames it. Each has a 302 and a 303 method, and the two differ
' only in how the returned code becomes a message. Every method resolves the procedure name from
' Schema and opens its own connection. It then confirms the procedure exists in sysobjects, binds
' two output parameters and three or four inputs, executes, and maps the result. Nothing is
' returned: the outcome is left in the class fields ErroreFunzione, NumeroErrore and StringaErrore
' for the caller to read right after the call, while NomeComando, StringaSQL, TabellaSQL and the
' parameter fields are overwritten on every call.
Imports System.Data.SqlClient
Imports System.Math

Partial Public Class SP30

#Region "Variabili Locali"

#End Region

    ''' <summary>
    ''' Deletes the document through the stored procedure. ErroreFunzione ends False only when the
    ''' procedure returns a positive code; for example, a return of 1 leaves ErroreFunzione False,
    ''' NumeroErrore 1 and the deleted-successfully resource text.
    ''' </summary>
    Friend Sub SPDocumentoPostazioneElimina302(ByVal Server As String, ByVal DataBase As String, ByVal SIDOrganizzazione As System.Guid, ByVal SIDPostazione As System.Guid, ByVal SIDDocumento As System.Guid)

        ' The resolved object name is used three times: in the existence check, as the command
        ' text, and inside the unspecified-error message.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPDocumentoPostazioneElimina).NomeOggetto

        ' Shared status is reset before any work, so a failure at a later step never mixes with
        ' the result of a previous call. If the open fails, NumeroErrore stays 0.
        ErroreFunzione = False
        NumeroErrore = 0

        Dim cn As SqlConnection
        Dim cmd As SqlCommand

        cn = New SqlConnection(StringaConnessione(Server, DataBase))

        Try
            ' When the open throws, the exception text is kept and control jumps to EsceErrore,
            ' which skips every query.
            cn.Open()
        Catch ex As Exception
            StringaErrore = ex.Message
            GoTo EsceErrore
        End Try

        ' Confirms the procedure exists in the target database before calling it. object_id yields
        ' NULL for an unknown name, so no row matches and the method reports the procedure as not
        ' available for this version.
        StringaSQL = "Select * from Sysobjects"
        StringaSQL &= " where id = object_id(@NomeOggetto)"

        cmd = New SqlCommand(StringaSQL, cn)
        ' The name is wrapped as [dbo].[name] and passed as a parameter, so only the dbo schema is
        ' searched.
        cmd.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
        Try
            ' A failing query leaves ErroreFunzione True, and the rest of the method is skipped
            ' down to the connection close.
            TabellaSQL = cmd.ExecuteReader
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try

        If ErroreFunzione = False Then

            With TabellaSQL
                If .HasRows = True Then
                    StringaErrore = ""
                    ErroreFunzione = False
                Else
                    ErroreFunzione = True
                    StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' The reader has to be closed here because the same connection runs the stored
                ' procedure next, and a connection without multiple active result sets allows only
                ' one open reader.
                .Close()
            End With

        End If

        If ErroreFunzione = False Then


            Try
                ' The same cmd variable is reused, now holding the procedure name as its command
                ' text.
                cmd = New SqlCommand(NomeComando, cn)
                cmd.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try

            If ErroreFunzione = False Then

                '@Ritorno
                NomeParametroSQL = "@Ritorno"
                ' @Ritorno brings back the procedure's status code, which drives both
                ' ErroreFunzione and the message chosen below.
                TipoParametroSQL = SqlDbType.Int
                ParametroSQL = cmd.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = 0
                ParametroSQL.Direction = ParameterDirection.Output

                '@StringaErrore
                NomeParametroSQL = "@StringaErrore"
                TipoParametroSQL = SqlDbType.NVarChar
                ParametroSQL = cmd.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ' A variable-length output parameter needs an explicit size or SqlClient rejects
                ' the command. 4000 is the largest non-max nvarchar length.
                ParametroSQL.Size = 4000
                ParametroSQL.Value = ""
                ParametroSQL.Direction = ParameterDirection.Output

                '@SIDOrganizzazione
                NomeParametroSQL = "@SIDOrganizzazione"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = cmd.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ' The three SIDs are bound as uniqueidentifier. Their names must match the
                ' procedure's parameter names, since a stored procedure command binds by name.
                cmd.Parameters.Item(NomeParametroSQL).Value = SIDOrganizzazione

                '@SIDPostazione
                NomeParametroSQL = "@SIDPostazione"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = cmd.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                cmd.Parameters.Item(NomeParametroSQL).Value = SIDPostazione

                '@SIDDocumento
                NomeParametroSQL = "@SIDDocumento"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = cmd.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                cmd.Parameters.Item(NomeParametroSQL).Value = SIDDocumento

                Try
                    'Chiamata della procedura di scrittura su database
                    cmd.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione = True
                    ' 1001 marks an exception from the execute call itself, so it cannot be
                    ' confused with codes the procedure returns. StringaErrore then carries the
                    ' exception text.
                    NumeroErrore = 1001
                    StringaErrore = ex.Message
                End Try

                If ErroreFunzione = False Then

                    ' Output values are filled only once ExecuteNonQuery has returned, which is
                    ' why they are read inside this successful-execute branch.
                    NumeroErrore = cmd.Parameters.Item("@Ritorno").Value
                    Try
                        ' If the procedure leaves @StringaErrore NULL, the DBNull value cannot be
                        ' converted to String, and the catch falls back to an empty string.
                        StringaErrore = cmd.Parameters.Item("@StringaErrore").Value
                    Catch ErroreConversione As Exception
                        StringaErrore = ""
                    End Try

                    ' Zero counts as failure, just like the negative codes; only values above 0
                    ' clear the error flag.
                    If NumeroErrore > 0 Then
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                    End If

                    ' Code -1 keeps the text the procedure wrote into @StringaErrore, and each
                    ' listed code is replaced with localized resource text. Any other value gives
                    ' the unspecified-error text with the command name and code; for example, -2
                    ' ends as that text followed by " (name [-2])".
                    Select Case NumeroErrore
                        Case -1
                        Case 1
                            StringaErrore = My.Resources.Resources.Oggetto_eliminato_correttamente
                        Case -7
                            StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Il_documento_specificato_non_esiste
                        Case -6
                            StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                        Case -5
                            StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_organizzazione_non_esiste
                        Case -4
                            StringaErrore = My.Resources.Resources.Il_database_è_in_fase_di_aggiornamento
                        Case -3
                            StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                        Case Else
                            StringaErrore = My.Resources.Resources.Errore_non_specificato & " (" & NomeComando & " [" & CStr(NumeroErrore) & "])"
                    End Select

                End If
            End If
        End If
        ' Every path that opened the connection reaches this close, including a failed existence
        ' check or a failed execute.
        cn.Close()
        Return

EsceErrore:
        ' Only a failed connection open arrives here. StringaErrore already holds the exception
        ' message and NumeroErrore is still 0.
        ErroreFunzione = True

    End Sub

    ''' <summary>
    ''' Follows the same steps as SPDocumentoPostazioneElimina302, but the final message comes from
    ''' the shared code-to-text function instead of a local Select Case.
    ''' </summary>
    Friend Sub SPDocumentoPostazioneElimina303(ByVal Server As String, ByVal DataBase As String, ByVal SIDOrganizzazione As System.Guid, ByVal SIDPostazione As System.Guid, ByVal SIDDocumento As System.Guid)

        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPDocumentoPostazioneElimina).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0

        Dim cn As SqlConnection
        Dim cmd As SqlCommand

        ' The connection string is built from the server and database passed in, so each call may
        ' target a different database.
        cn = New SqlConnection(StringaConnessione(Server, DataBase))

        Try
            cn.Open()
        Catch ex As Exception
            StringaErrore = ex.Message
            GoTo EsceErrore
        End Try

        ' Same existence check as the 302 method. An empty result means the procedure is missing,
        ' and the call stops before any parameters are bound.
        StringaSQL = "Select * from Sysobjects"
        StringaSQL &= " where id = object_id(@NomeOggetto)"

        cmd = New SqlCommand(StringaSQL, cn)
        cmd.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
        Try
            TabellaSQL = cmd.ExecuteReader
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try

        If ErroreFunzione = False Then

            With TabellaSQL
                If .HasRows = True Then
                    StringaErrore = ""
                    ErroreFunzione = False
                Else
                    ErroreFunzione = True
                    StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' Closing the reader frees the connection for the stored procedure command that
                ' follows.
                .Close()
            End With

        End If

        If ErroreFunzione = False Then


            Try
                cmd = New SqlCommand(NomeComando, cn)
                cmd.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try

            If ErroreFunzione = False Then

                '@Ritorno
                NomeParametroSQL = "@Ritorno"
                TipoParametroSQL = SqlDbType.Int
                ParametroSQL = cmd.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = 0
                ParametroSQL.Direction = ParameterDirection.Output

                '@StringaErrore
                NomeParametroSQL = "@StringaErrore"
                TipoParametroSQL = SqlDbType.NVarChar
                ParametroSQL = cmd.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ' Sized for the same reason as in the 302 method: an output nvarchar must declare
                ' its length.
                ParametroSQL.Size = 4000
                ParametroSQL.Value = ""
                ParametroSQL.Direction = ParameterDirection.Output

                '@SIDOrganizzazione
                NomeParametroSQL = "@SIDOrganizzazione"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = cmd.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                cmd.Parameters.Item(NomeParametroSQL).Value = SIDOrganizzazione

                '@SIDPostazione
                NomeParametroSQL = "@SIDPostazione"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = cmd.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                cmd.Parameters.Item(NomeParametroSQL).Value = SIDPostazione

                '@SIDDocumento
                NomeParametroSQL = "@SIDDocumento"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = cmd.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                cmd.Parameters.Item(NomeParametroSQL).Value = SIDDocumento

                Try
                    'Chiamata della procedura di scrittura su database
                    cmd.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione = True
                    ' The same 1001 convention marks a thrown execute, which keeps it apart from
                    ' procedure return codes.
                    NumeroErrore = 1001
                    StringaErrore = ex.Message
                End Try

                If ErroreFunzione = False Then

                    NumeroErrore = cmd.Parameters.Item("@Ritorno").Value
                    Try
                        ' A NULL output string falls back to empty instead of propagating the
                        ' conversion error.
                        StringaErrore = cmd.Parameters.Item("@StringaErrore").Value
                    Catch ErroreConversione As Exception
                        StringaErrore = ""
                    End Try

                    ' As in the 302 method, success means a strictly positive @Ritorno.
                    If NumeroErrore > 0 Then
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                    End If

                    ' Codes -1 and -2 keep the procedure's own text. Every other code, success 1
                    ' included, is replaced by the description that StringaDescrizioneErrore30
                    ' gives for this command name and code.
                    If NumeroErrore <> -1 And NumeroErrore <> -2 Then
                        StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                    End If


                End If
            End If
        End If
        ' Closed after any outcome that got past the open, whether the step that followed failed
        ' or not.
        cn.Close()
        Return

EsceErrore:
        ' Reached only from a failed open, with the exception text already stored.
        ErroreFunzione = True

    End Sub

    ''' <summary>
    ''' Renames the document. It sends the three SIDs plus the new name, and the procedure can
    ''' additionally report an empty name, a duplicate name or a missing document.
    ''' </summary>
    Friend Sub SPDocumentoPostazioneModificaNome302(ByVal Server As String, ByVal DataBase As String, ByVal SIDOrganizzazione As System.Guid, ByVal SIDPostazione As System.Guid, ByVal SIDDocumento As System.Guid, ByVal NomeDocumento As String)

        ' The name comes from the rename entry of Schema, so it can differ from the delete
        ' procedure's name even though the call pattern is the same.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPDocumentoPostazioneModificaNome).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0

        Dim cn As SqlConnection
        Dim cmd As SqlCommand

        cn = New SqlConnection(StringaConnessione(Server, DataBase))

        Try
            cn.Open()
        Catch ex As Exception
            StringaErrore = ex.Message
            GoTo EsceErrore
        End Try

        StringaSQL = "Select * from Sysobjects"
        StringaSQL &= " where id = object_id(@NomeOggetto)"

        cmd = New SqlCommand(StringaSQL, cn)
        ' The lookup is parameterized, so the object name never becomes part of the SQL text.
        cmd.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
        Try
            TabellaSQL = cmd.ExecuteReader
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try

        If ErroreFunzione = False Then

            With TabellaSQL
                If .HasRows = True Then
                    StringaErrore = ""
                    ErroreFunzione = False
                Else
                    ErroreFunzione = True
                    StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' The reader is released before the same connection executes the procedure.
                .Close()
            End With

        End If

        If ErroreFunzione = False Then


            Try
                cmd = New SqlCommand(NomeComando, cn)
                cmd.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try

            If ErroreFunzione = False Then

                '@Ritorno
                NomeParametroSQL = "@Ritorno"
                TipoParametroSQL = SqlDbType.Int
                ParametroSQL = cmd.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = 0
                ' Output direction lets the procedure write its status code, and the initial 0 is
                ' only what is sent in.
                ParametroSQL.Direction = ParameterDirection.Output

                '@StringaErrore
                NomeParametroSQL = "@StringaErrore"
                TipoParametroSQL = SqlDbType.NVarChar
                ParametroSQL = cmd.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Size = 4000
                ParametroSQL.Value = ""
                ParametroSQL.Direction = ParameterDirection.Output

                '@SIDOrganizzazione
                NomeParametroSQL = "@SIDOrganizzazione"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = cmd.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                cmd.Parameters.Item(NomeParametroSQL).Value = SIDOrganizzazione

                '@SIDPostazione
                NomeParametroSQL = "@SIDPostazione"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = cmd.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                cmd.Parameters.Item(NomeParametroSQL).Value = SIDPostazione

                '@SIDDocumento
                NomeParametroSQL = "@SIDDocumento"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = cmd.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                cmd.Parameters.Item(NomeParametroSQL).Value = SIDDocumento

                '@NomeDocumento
                NomeParametroSQL = "@NomeDocumento"
                ' The name is bound as VarChar without an explicit size, so SqlClient takes the
                ' size from the string it is given.
                TipoParametroSQL = SqlDbType.VarChar
                ParametroSQL = cmd.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                cmd.Parameters.Item(NomeParametroSQL).Value = NomeDocumento

                Try
                    'Chiamata della procedura di scrittura su database
                    cmd.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione = True
                    NumeroErrore = 1001
                    ' A thrown execute is recorded as 1001 with the exception message, and no
                    ' output value is read.
                    StringaErrore = ex.Message
                End Try

                If ErroreFunzione = False Then

                    NumeroErrore = cmd.Parameters.Item("@Ritorno").Value
                    Try
                        ' A DBNull value here cannot become a String, so the catch substitutes an
                        ' empty text.
                        StringaErrore = cmd.Parameters.Item("@StringaErrore").Value
                    Catch ErroreConversione As Exception
                        StringaErrore = ""
                    End Try

                    ' A positive code is success; 0 and every negative code set the error flag.
                    If NumeroErrore > 0 Then
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                    End If

                    ' The codes mean something different from the delete method: here -7 is an
                    ' empty name and -9 a missing document, while for deletion -7 is a missing
                    ' document. A return of -8, for instance, gives the same-name-already-present
                    ' text with ErroreFunzione True.
                    Select Case NumeroErrore
                        Case -1
                        Case 1
                            StringaErrore = My.Resources.Resources.Nome_documento_modificato_correttamente
                        Case -9
                            StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Il_documento_specificato_non_esiste
                        Case -8
                            StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Un_oggetto_con_lo_stesso_nome_è_già_presente
                        Case -7
                            StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_può_avere_un_nome_vuoto
                        Case -6
                            StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                        Case -5
                            StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_organizzazione_non_esiste
                        Case -4
                            StringaErrore = My.Resources.Resources.Il_database_è_in_fase_di_aggiornamento
                        Case -3
                            StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                        Case Else
                            StringaErrore = My.Resources.Resources.Errore_non_specificato & " (" & NomeComando & " [" & CStr(NumeroErrore) & "])"
                    End Select

                End If
            End If
        End If
        ' Closed on every path that follows a successful open.
        cn.Close()
        Return

EsceErrore:
        ' Only the failed open jumps here, with StringaErrore already set from the exception.
        ErroreFunzione = True

    End Sub

    ''' <summary>
    ''' The rename counterpart of SPDocumentoPostazioneElimina303: same parameters as
    ''' SPDocumentoPostazioneModificaNome302, with the message taken from
    ''' StringaDescrizioneErrore30.
    ''' </summary>
    Friend Sub SPDocumentoPostazioneModificaNome303(ByVal Server As String, ByVal DataBase As String, ByVal SIDOrganizzazione As System.Guid, ByVal SIDPostazione As System.Guid, ByVal SIDDocumento As System.Guid, ByVal NomeDocumento As String)

        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPDocumentoPostazioneModificaNome).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0

        Dim cn As SqlConnection
        Dim cmd As SqlCommand

        cn = New SqlConnection(StringaConnessione(Server, DataBase))

        Try
            cn.Open()
        Catch ex As Exception
            StringaErrore = ex.Message
            GoTo EsceErrore
        End Try

        StringaSQL = "Select * from Sysobjects"
        StringaSQL &= " where id = object_id(@NomeOggetto)"

        cmd = New SqlCommand(StringaSQL, cn)
        ' The check looks for the rename procedure under dbo before any parameters are built.
        cmd.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
        Try
            TabellaSQL = cmd.ExecuteReader
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try

        If ErroreFunzione = False Then

            With TabellaSQL
                If .HasRows = True Then
                    StringaErrore = ""
                    ErroreFunzione = False
                Else
                    ErroreFunzione = True
                    StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' The open reader would block the next command on this connection, so it is closed
                ' first.
                .Close()
            End With

        End If

        If ErroreFunzione = False Then


            Try
                cmd = New SqlCommand(NomeComando, cn)
                cmd.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try

            If ErroreFunzione = False Then

                '@Ritorno
                NomeParametroSQL = "@Ritorno"
                TipoParametroSQL = SqlDbType.Int
                ParametroSQL = cmd.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = 0
                ParametroSQL.Direction = ParameterDirection.Output

                '@StringaErrore
                NomeParametroSQL = "@StringaErrore"
                TipoParametroSQL = SqlDbType.NVarChar
                ParametroSQL = cmd.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ' 4000 characters is the room the procedure gets for its message text.
                ParametroSQL.Size = 4000
                ParametroSQL.Value = ""
                ParametroSQL.Direction = ParameterDirection.Output

                '@SIDOrganizzazione
                NomeParametroSQL = "@SIDOrganizzazione"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = cmd.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                cmd.Parameters.Item(NomeParametroSQL).Value = SIDOrganizzazione

                '@SIDPostazione
                NomeParametroSQL = "@SIDPostazione"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = cmd.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                cmd.Parameters.Item(NomeParametroSQL).Value = SIDPostazione

                '@SIDDocumento
                NomeParametroSQL = "@SIDDocumento"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = cmd.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                cmd.Parameters.Item(NomeParametroSQL).Value = SIDDocumento

                '@NomeDocumento
                NomeParametroSQL = "@NomeDocumento"
                TipoParametroSQL = SqlDbType.VarChar
                ParametroSQL = cmd.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ' The new name is passed through unchanged. Checks for empty or duplicate names
                ' happen in the procedure and come back as codes.
                cmd.Parameters.Item(NomeParametroSQL).Value = NomeDocumento

                Try
                    'Chiamata della procedura di scrittura su database
                    cmd.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione = True
                    NumeroErrore = 1001
                    ' 1001 marks an exception in execution rather than a procedure return.
                    StringaErrore = ex.Message
                End Try

                If ErroreFunzione = False Then

                    NumeroErrore = cmd.Parameters.Item("@Ritorno").Value
                    Try
                        ' A NULL message from the procedure would fail this conversion, hence the
                        ' fallback to empty.
                        StringaErrore = cmd.Parameters.Item("@StringaErrore").Value
                    Catch ErroreConversione As Exception
                        StringaErrore = ""
                    End Try

                    ' The error flag follows the sign of @Ritorno: only values above 0 count as
                    ' success.
                    If NumeroErrore > 0 Then
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                    End If

                    ' Any code other than -1 or -2 is turned into text by the shared function. For
                    ' example, 1 yields that function's description for this command and code 1,
                    ' not the procedure's message.
                    If NumeroErrore <> -1 And NumeroErrore <> -2 Then
                        StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                    End If


                End If
            End If
        End If
        ' The connection is released here whenever the open succeeded.
        cn.Close()
        Return

EsceErrore:
        ' Reached only when the open failed, leaving the exception text and NumeroErrore 0 for the
        ' caller.
        ErroreFunzione = True

    End Sub

End Class
