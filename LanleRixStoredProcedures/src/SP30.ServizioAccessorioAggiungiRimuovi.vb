' Wraps two SQL Server stored procedures, one that adds and one that removes an accessory service
' on a call, each identified by organization, reference year and call number, and offers each in
' two variants. Every method resolves the procedure name through Schema and opens its own
' connection. It then checks in Sysobjects that the procedure exists under dbo, runs it with typed
' parameters and reads the integer @Ritorno output. Results are not returned: they are left in the
' class-level fields ErroreFunzione, NumeroErrore and StringaErrore for the caller to read. Those
' fields and the scratch fields for SQL text, reader and parameters are overwritten on every call,
' so calls on one instance must not overlap. The 300 variants turn return codes into resource
' strings locally, while the 303 variants also read an @StringaErrore output and pass code-to-text
' mapping to FunzioniComuni30.
Imports System.Data.SqlClient

Partial Public Class SP30

    Friend Sub SPServizioAccessorioRimuovi300(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal Anno As Short, ByVal Chiamata As Integer, ByVal ServizioAccessorio As Guid)
        Dim ErroreConnessione As Boolean
        ' The procedure name comes from the schema table rather than a literal, so both the
        ' existence check and the call use whatever name Schema maps to this object code.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPServizioAccessorioRimuovi).NomeOggetto
        ' These are reset before any work so that a failure in an early step never leaves a code
        ' or flag from the previous call behind.
        ErroreFunzione = False
        NumeroErrore = 0
        Dim Connessione As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim Comando As SqlCommand
        Try
            ' If Open throws, only ErroreConnessione is set inside the Catch. The flag is copied
            ' into ErroreFunzione just below, so that every error path ends in the same shared
            ' field.
            Connessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try
        If ErroreConnessione Then
            ErroreFunzione = True
            ' Leaves before the existence check because no command can run without an open
            ' connection. NumeroErrore stays 0 on this path.
            Exit Sub
        End If
        ' Checks that the procedure exists before calling it, so that a database lacking it
        ' produces the "not available for this version" message instead of a raw SQL exception.
        StringaSQL = "Select * from Sysobjects"
        StringaSQL &= " where id = object_id(@NomeOggetto)"
        Comando = New SqlCommand(StringaSQL, Connessione)
        ' object_id needs the schema-qualified, bracketed form. A name X becomes "[dbo].[X]", and
        ' object_id returns NULL for a name that isn't there, so the query yields no rows.
        Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
        Try
            ' TabellaSQL is a class-level reader shared by all these methods.
            TabellaSQL = Comando.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try
        If Not ErroreFunzione Then
            With TabellaSQL
                ' Any row means the object exists. StringaErrore is cleared here, and that empty
                ' text is what the success codes 1 and 2 leave in place further down.
                If .HasRows Then
                    StringaErrore = ""
                    ErroreFunzione = False
                Else
                    ErroreFunzione = True
                    StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' The reader must be closed before the stored procedure runs on the same
                ' connection, because a SqlConnection without multiple active result sets allows
                ' only one open reader.
                .Close()
            End With
        End If
        If Not ErroreFunzione Then
            Try
                ' A new command replaces the existence query. With CommandType.StoredProcedure,
                ' SqlClient sends the parameters below by name, so their order here does not have
                ' to match the procedure's declaration.
                Comando = New SqlCommand(NomeComando, Connessione)
                Comando.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            If Not ErroreFunzione Then
                ' @Ritorno is an output parameter, not the procedure's RETURN value. The procedure
                ' must declare it as OUTPUT, and its value is only valid after ExecuteNonQuery
                ' completes.
                NomeParametroSQL = "@Ritorno"
                TipoParametroSQL = SqlDbType.Int
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = 0
                ParametroSQL.Direction = ParameterDirection.Output
                NomeParametroSQL = "@SIDOrganizzazione"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Comando.Parameters(NomeParametroSQL).Value = Organizzazione
                NomeParametroSQL = "@AnnoRiferimento"
                TipoParametroSQL = SqlDbType.SmallInt
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Comando.Parameters(NomeParametroSQL).Value = Anno
                NomeParametroSQL = "@NumeroChiamata"
                TipoParametroSQL = SqlDbType.Int
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Comando.Parameters(NomeParametroSQL).Value = Chiamata
                NomeParametroSQL = "@SIDServizioAccessorio"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Comando.Parameters(NomeParametroSQL).Value = ServizioAccessorio
                Try
                    ' A thrown exception, such as a timeout or a missing parameter, is recorded as
                    ' 1001. This keeps it apart from the 0 left by connection and existence
                    ' failures, and the block below is skipped, so 1001 is not overwritten.
                    Comando.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione = True
                    NumeroErrore = 1001
                    StringaErrore = ex.Message
                End Try
                If Not ErroreFunzione Then
                    ' The procedure's code is copied into NumeroErrore, replacing the 0 set at
                    ' entry.
                    NumeroErrore = CInt(Comando.Parameters("@Ritorno").Value)
                    ' Only positive codes count as success. Zero is treated as a failure: for
                    ' example, @Ritorno = 0 sets ErroreFunzione to True and falls to Case Else,
                    ' giving the unspecified-error text followed by " (" & NomeComando & " [0])".
                    If NumeroErrore > 0 Then
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                    End If
                    Select Case NumeroErrore
                        ' Codes 1 and 2 are successes with no message, so StringaErrore keeps the
                        ' empty string set after the existence check.
                        Case 1
                        Case 2
                        ' Codes -1 and -2 share one generic execution-error text, so the caller
                        ' cannot tell them apart from StringaErrore alone, only from NumeroErrore.
                        Case -1
                            StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                        Case -2
                            StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                        ' Code -8 is handled only in the removal variant. It reports that the
                        ' service is not linked to the call.
                        Case -8
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_servizio_non_è_associato_alla_chiamata
                        Case -7
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_chiamata_non_esiste_oppure_è_già_chiusa
                        Case -6
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                        Case -5
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                        Case -4
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                        Case -3
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                        ' Any unlisted code, for example -9 or 3, keeps ErroreFunzione as set
                        ' above. The message embeds the procedure name and the number so the code
                        ' can still be traced.
                        Case Else
                            StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & CStr(NumeroErrore) & "])"
                    End Select
                End If
            End If
        End If
        ' Closing here covers every path after a successful Open, including the early failures of
        ' the existence check and the command setup.
        Connessione.Close()
    End Sub

    Friend Sub SPServizioAccessorioRimuovi303(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal Anno As Short, ByVal Chiamata As Integer, ByVal ServizioAccessorio As Guid)
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPServizioAccessorioRimuovi).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0
        Dim Connessione As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim Comando As SqlCommand
        Dim ErroreConnessione As Boolean
        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try
        If ErroreConnessione Then
            ErroreFunzione = True
            Exit Sub
        End If
        StringaSQL = "Select * from Sysobjects"
        StringaSQL &= " where id = object_id(@NomeOggetto)"
        Comando = New SqlCommand(StringaSQL, Connessione)
        Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
        Try
            TabellaSQL = Comando.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try
        If Not ErroreFunzione Then
            With TabellaSQL
                If .HasRows Then
                    StringaErrore = ""
                    ErroreFunzione = False
                Else
                    ErroreFunzione = True
                    StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                .Close()
            End With
        End If
        If Not ErroreFunzione Then
            Try
                Comando = New SqlCommand(NomeComando, Connessione)
                Comando.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            If Not ErroreFunzione Then
                NomeParametroSQL = "@Ritorno"
                TipoParametroSQL = SqlDbType.Int
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = 0
                ParametroSQL.Direction = ParameterDirection.Output
                ' SqlClient requires an explicit Size for a variable-length output parameter. 4000
                ' is the largest NVarChar length that is not MAX, so the procedure's text can be
                ' up to 4000 characters.
                NomeParametroSQL = "@StringaErrore"
                TipoParametroSQL = SqlDbType.NVarChar
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Size = 4000
                ParametroSQL.Value = ""
                ParametroSQL.Direction = ParameterDirection.Output
                NomeParametroSQL = "@SIDOrganizzazione"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ' The input parameters are set through the collection indexer by name. This
                ' reaches the same object just returned into ParametroSQL.
                Comando.Parameters(NomeParametroSQL).Value = Organizzazione
                NomeParametroSQL = "@AnnoRiferimento"
                TipoParametroSQL = SqlDbType.SmallInt
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Comando.Parameters(NomeParametroSQL).Value = Anno
                NomeParametroSQL = "@NumeroChiamata"
                TipoParametroSQL = SqlDbType.Int
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Comando.Parameters(NomeParametroSQL).Value = Chiamata
                NomeParametroSQL = "@SIDServizioAccessorio"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Comando.Parameters(NomeParametroSQL).Value = ServizioAccessorio
                Try
                    Comando.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione = True
                    ' As in the 300 variant, 1001 marks an exception raised by the call itself and
                    ' skips all reading of output values.
                    NumeroErrore = 1001
                    StringaErrore = ex.Message
                End Try
                If Not ErroreFunzione Then
                    NumeroErrore = CInt(Comando.Parameters("@Ritorno").Value)
                    Try
                        ' If the procedure leaves @StringaErrore NULL, its Value is DBNull and
                        ' CStr throws an InvalidCastException. The Catch turns that into an empty
                        ' string rather than a failure of the whole call.
                        StringaErrore = CStr(Comando.Parameters("@StringaErrore").Value)
                    Catch ex As Exception
                        StringaErrore = ""
                    End Try
                    ' Success is still decided only by the sign of @Ritorno, not by whether
                    ' @StringaErrore holds text.
                    If NumeroErrore > 0 Then
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                    End If
                    ' Only for -1 and -2 does the procedure's own text survive. Every other code,
                    ' success codes included, replaces it: @Ritorno = -7 gets the FunzioniComuni30
                    ' text for -7 even if the procedure wrote a message, while -1 keeps the
                    ' procedure's message. The And here evaluates both sides, which has no effect
                    ' because both are plain comparisons.
                    If Not (NumeroErrore = -1) And Not (NumeroErrore = -2) Then
                        ' The integer is cast to CodiciErrore30 without a range check, so a code
                        ' the enum does not name is still passed on as that number.
                        StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, CType(NumeroErrore, CodiciErrore30))
                    End If
                End If
            End If
        End If
        ' Runs after every path that follows a successful Open, so the connection is released
        ' whether the procedure succeeded, failed or was missing.
        Connessione.Close()
    End Sub

    ''' <summary>
    ''' Adds an accessory service to a call. The structure, parameters and output fields match the
    ''' removal 300 variant; only the Schema object code and the handled return codes differ.
    ''' </summary>
    Friend Sub SPServizioAccessorioAggiungi300(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal Anno As Short, ByVal Chiamata As Integer, ByVal ServizioAccessorio As Guid)
        Dim ErroreConnessione As Boolean
        ' This uses the Aggiungi object code, so the existence check and the call both target the
        ' add procedure.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPServizioAccessorioAggiungi).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0
        Dim Connessione As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim Comando As SqlCommand
        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try
        If ErroreConnessione Then
            ErroreFunzione = True
            Exit Sub
        End If
        StringaSQL = "Select * from Sysobjects"
        StringaSQL &= " where id = object_id(@NomeOggetto)"
        Comando = New SqlCommand(StringaSQL, Connessione)
        ' The same Sysobjects lookup as in the removal methods, with the resolved add-procedure
        ' name wrapped as "[dbo].[name]".
        Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
        Try
            TabellaSQL = Comando.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try
        If Not ErroreFunzione Then
            With TabellaSQL
                If .HasRows Then
                    StringaErrore = ""
                    ErroreFunzione = False
                Else
                    ErroreFunzione = True
                    StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' Closed before the next command for the same single-reader reason as in the
                ' removal variant.
                .Close()
            End With
        End If
        If Not ErroreFunzione Then
            Try
                Comando = New SqlCommand(NomeComando, Connessione)
                Comando.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            If Not ErroreFunzione Then
                ' The parameter set is identical to removal: @Ritorno output, then organization,
                ' year, call number and service, all bound by name.
                NomeParametroSQL = "@Ritorno"
                TipoParametroSQL = SqlDbType.Int
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = 0
                ParametroSQL.Direction = ParameterDirection.Output
                NomeParametroSQL = "@SIDOrganizzazione"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Comando.Parameters(NomeParametroSQL).Value = Organizzazione
                NomeParametroSQL = "@AnnoRiferimento"
                TipoParametroSQL = SqlDbType.SmallInt
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Comando.Parameters(NomeParametroSQL).Value = Anno
                NomeParametroSQL = "@NumeroChiamata"
                TipoParametroSQL = SqlDbType.Int
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Comando.Parameters(NomeParametroSQL).Value = Chiamata
                NomeParametroSQL = "@SIDServizioAccessorio"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Comando.Parameters(NomeParametroSQL).Value = ServizioAccessorio
                Try
                    Comando.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione = True
                    ' 1001 again marks an exception thrown by ExecuteNonQuery and prevents the
                    ' return-code block from running.
                    NumeroErrore = 1001
                    StringaErrore = ex.Message
                End Try
                If Not ErroreFunzione Then
                    NumeroErrore = CInt(Comando.Parameters("@Ritorno").Value)
                    ' Positive means success. A zero or negative code marks a failure before the
                    ' message is chosen.
                    If NumeroErrore > 0 Then
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                    End If
                    ' Unlike removal, there is no -8 case here, so an add procedure returning -8
                    ' gets the Case Else text ending in "[-8]".
                    Select Case NumeroErrore
                        Case 1
                        Case 2
                        Case -1
                            StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                        Case -2
                            StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                        Case -7
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_chiamata_non_esiste_oppure_è_già_chiusa
                        Case -6
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                        Case -5
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                        Case -4
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                        Case -3
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                        ' Builds a fallback message for codes not listed, so that NumeroErrore is
                        ' still visible in the text.
                        Case Else
                            StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & CStr(NumeroErrore) & "])"
                    End Select
                End If
            End If
        End If
        ' Closes the connection on every path that got past Open.
        Connessione.Close()
    End Sub

    Friend Sub SPServizioAccessorioAggiungi303(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal Anno As Short, ByVal Chiamata As Integer, ByVal ServizioAccessorio As Guid)
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPServizioAccessorioAggiungi).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0
        Dim Connessione As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim Comando As SqlCommand
        Dim ErroreConnessione As Boolean
        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try
        If ErroreConnessione Then
            ErroreFunzione = True
            Exit Sub
        End If
        StringaSQL = "Select * from Sysobjects"
        StringaSQL &= " where id = object_id(@NomeOggetto)"
        Comando = New SqlCommand(StringaSQL, Connessione)
        Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
        Try
            TabellaSQL = Comando.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try
        If Not ErroreFunzione Then
            With TabellaSQL
                If .HasRows Then
                    StringaErrore = ""
                    ErroreFunzione = False
                Else
                    ErroreFunzione = True
                    ' A missing add procedure leaves NumeroErrore at 0 and ErroreFunzione True,
                    ' with the version-availability resource text.
                    StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                .Close()
            End With
        End If
        If Not ErroreFunzione Then
            Try
                Comando = New SqlCommand(NomeComando, Connessione)
                Comando.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            If Not ErroreFunzione Then
                NomeParametroSQL = "@Ritorno"
                TipoParametroSQL = SqlDbType.Int
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = 0
                ParametroSQL.Direction = ParameterDirection.Output
                NomeParametroSQL = "@StringaErrore"
                TipoParametroSQL = SqlDbType.NVarChar
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ' The size must be set before execution for the same reason as in the removal
                ' variant, or SqlClient rejects the output parameter.
                ParametroSQL.Size = 4000
                ParametroSQL.Value = ""
                ParametroSQL.Direction = ParameterDirection.Output
                NomeParametroSQL = "@SIDOrganizzazione"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Comando.Parameters(NomeParametroSQL).Value = Organizzazione
                NomeParametroSQL = "@AnnoRiferimento"
                TipoParametroSQL = SqlDbType.SmallInt
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Comando.Parameters(NomeParametroSQL).Value = Anno
                NomeParametroSQL = "@NumeroChiamata"
                TipoParametroSQL = SqlDbType.Int
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Comando.Parameters(NomeParametroSQL).Value = Chiamata
                NomeParametroSQL = "@SIDServizioAccessorio"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Comando.Parameters(NomeParametroSQL).Value = ServizioAccessorio
                Try
                    Comando.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione = True
                    ' The exception message is kept as StringaErrore and not replaced by a
                    ' FunzioniComuni30 description, because that mapping is skipped when the call
                    ' throws.
                    NumeroErrore = 1001
                    StringaErrore = ex.Message
                End Try
                If Not ErroreFunzione Then
                    NumeroErrore = CInt(Comando.Parameters("@Ritorno").Value)
                    Try
                        ' A NULL @StringaErrore becomes an empty string through the Catch below
                        ' instead of ending the method.
                        StringaErrore = CStr(Comando.Parameters("@StringaErrore").Value)
                    Catch ex As Exception
                        StringaErrore = ""
                    End Try
                    If NumeroErrore > 0 Then
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                    End If
                    ' As in removal, the text from the procedure is kept only for -1 and -2. Every
                    ' other code, including success codes such as 1, is described by
                    ' StringaDescrizioneErrore30.
                    If Not (NumeroErrore = -1) And Not (NumeroErrore = -2) Then
                        StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, CType(NumeroErrore, CodiciErrore30))
                    End If
                End If
            End If
        End If
        ' Closes the connection for every path after a successful Open.
        Connessione.Close()
    End Sub

End Class
