' Runs stored procedures that change an Organizzazione's ModificaAnnoRiferimentoAutomaticamente
' flag, that call SPOrganizzazioneBlocca with a note, and that call SPOrganizzazioneEliminaBlocco.
' Each Friend Sub opens its own SqlConnection from StringaConnessione(Server, DataBase). It then
' gets the procedure name into the class-level NomeComando through Schema.OggettoDataBase, checks
' in Sysobjects that the procedure exists, and runs it with an output @Ritorno and the GUID as
' @SIDOrganizzazione. No method returns a value: the outcome is left in the class-level
' ErroreFunzione, NumeroErrore and StringaErrore, which each call resets and overwrites, so a
' caller must read them before the next call. The 300 and 303 variants of an operation call the
' same procedure name; they differ in whether @StringaErrore is bound and in how the return code
' becomes a message.
Partial Public Class SP30

    Friend Sub SPOrganizzazioneModificaAutomatismoAnnoRiferimento303(Server As String, DataBase As String, Organizzazione As System.Guid, ModificaAnnoRiferimentoAutomaticamente As Boolean)
        ' Local flag used only for the connection-open failure; every later step tests the
        ' class-level ErroreFunzione instead.
        Dim Errore As Boolean
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPOrganizzazioneModificaAutomatismoAnnoRiferimento).NomeOggetto
        ' Resets the shared outcome fields so values from an earlier call cannot leak into this
        ' one; StringaErrore is not reset here because each path below assigns it.
        ErroreFunzione = False
        NumeroErrore = 0
        Dim Connessione As New SqlClient.SqlConnection(StringaConnessione(Server, DataBase))
        Dim Comando As SqlClient.SqlCommand
        Try
            ' Any exception from Open sets the local Errore and keeps the exception text;
            ' NumeroErrore stays 0 and ErroreFunzione is set True in the outer Else.
            Connessione.Open()
        Catch ex As Exception
            Errore = True
            StringaErrore = ex.Message
        End Try
        If Errore = False Then
            ' Existence probe: object_id turns the bracketed dbo name into an id, and Sysobjects
            ' returns a row only when such an object exists, so an empty result means this
            ' database has no such procedure.
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"
            Comando = New SqlClient.SqlCommand(StringaSQL, Connessione)
            ' The name is passed as a parameter and not spliced into the SQL; a name X becomes
            ' '[dbo].[X]' for object_id.
            Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" + NomeComando + "]"
            Try
                TabellaSQL = Comando.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            If ErroreFunzione = False Then
                With TabellaSQL
                    ' With no row, the procedure call is skipped: ErroreFunzione is True, the
                    ' message is Procedura_non_disponibile_per_questa_versione, and NumeroErrore
                    ' stays 0.
                    If .HasRows = True Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader is closed before the procedure runs because a SqlConnection
                    ' without multiple active result sets cannot run a second command while a
                    ' reader is open.
                    .Close()
                End With
            End If
            If ErroreFunzione = False Then
                Try
                    ' Comando is reused for the real call; with CommandType.StoredProcedure the
                    ' command text is only the procedure name, and SqlClient invokes that
                    ' procedure instead of parsing the text as SQL.
                    Comando = New SqlClient.SqlCommand(NomeComando, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try
                If ErroreFunzione = False Then
                    ' @Ritorno is an OUTPUT parameter, not the procedure's RETURN value, so the
                    ' procedure has to declare an output int with this exact name to fill it.
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output
                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' SqlClient rejects a variable-length output parameter that has no Size; 4000
                    ' is the largest fixed nvarchar length.
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Organizzazione
                    NomeParametroSQL = "@ModificaAnnoRiferimentoAutomaticamente"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' The Boolean is bound as SqlDbType.Bit, so True arrives as 1 and False as 0.
                    Comando.Parameters(NomeParametroSQL).Value = ModificaAnnoRiferimentoAutomaticamente
                    Try
                        ' Any exception during execution, such as a SQL error, a timeout or a
                        ' parameter the procedure does not accept, gives NumeroErrore 1001 and the
                        ' exception text, and the return-code handling below is skipped.
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try
                    If ErroreFunzione = False Then
                        ' Output values exist only after ExecuteNonQuery returns, so they are read
                        ' here and not before.
                        NumeroErrore = CInt(Comando.Parameters("@Ritorno").Value)
                        Try
                            ' CStr throws on DBNull, so if the procedure leaves @StringaErrore
                            ' NULL, StringaErrore becomes an empty string instead of an exception.
                            StringaErrore = CStr(Comando.Parameters("@StringaErrore").Value)
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try
                        ' Only a positive code counts as success: @Ritorno 1 gives ErroreFunzione
                        ' False, while 0 or any negative code gives True.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' Codes -1 and -2 keep the text the procedure wrote to @StringaErrore.
                        ' Every other code, success included, is replaced by what
                        ' FunzioniComuni30.StringaDescrizioneErrore30 returns for NomeComando and
                        ' the code cast to CodiciErrore30. Example: @Ritorno -4 gives
                        ' ErroreFunzione True and the looked-up text for -4.
                        If NumeroErrore <> -1 And NumeroErrore <> -2 Then StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, CType(NumeroErrore, CodiciErrore30))
                    End If
                End If
            End If
            ' Reached on the success path and also on the missing-procedure and failed-execution
            ' paths, since those only set flags and do not leave the block.
            Connessione.Close()
        Else
            ' Open failed: StringaErrore already holds the exception text and NumeroErrore is
            ' still 0.
            ErroreFunzione = True
        End If
    End Sub

    Friend Sub SPOrganizzazioneEliminaBlocco300(Server As String, DataBase As String, Organizzazione As System.Guid)
        Dim Errore As Boolean
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPOrganizzazioneEliminaBlocco).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0
        Dim Connessione As New SqlClient.SqlConnection(StringaConnessione(Server, DataBase))
        Dim Comando As SqlClient.SqlCommand
        Try
            Connessione.Open()
        Catch ex As Exception
            Errore = True
            StringaErrore = ex.Message
        End Try
        If Errore = False Then
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"
            Comando = New SqlClient.SqlCommand(StringaSQL, Connessione)
            Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" + NomeComando + "]"
            Try
                TabellaSQL = Comando.ExecuteReader()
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
                    .Close()
                End With
            End If
            If ErroreFunzione = False Then
                Try
                    Comando = New SqlClient.SqlCommand(NomeComando, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try
                If ErroreFunzione = False Then
                    ' Only these two parameters are sent; if the procedure declares further
                    ' parameters without defaults, execution throws and ends in the 1001 path.
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Organizzazione
                    Try
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try
                    If ErroreFunzione = False Then
                        NumeroErrore = CInt(Comando.Parameters("@Ritorno").Value)
                        ' A positive code other than 1, for example 2, still sets ErroreFunzione
                        ' False but takes the Case Else text.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' Codes 1, -1, -3, -4 and -5 each map to a fixed resource string. Any
                        ' other code, for example -2 or 0, gives Errore_non_specificato followed
                        ' by the name and code, as in "text (name [-2])".
                        Select Case NumeroErrore
                            Case 1
                                StringaErrore = My.Resources.Resources.Configurazione_modificata_correttamente
                            Case -1
                                StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case -5
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case -4
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                            Case -3
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            Case Else
                                StringaErrore = My.Resources.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select
                    End If
                End If
            End If
            Connessione.Close()
        Else
            ErroreFunzione = True
        End If
    End Sub

    Friend Sub SPOrganizzazioneEliminaBlocco303(Server As String, DataBase As String, Organizzazione As System.Guid)
        Dim Errore As Boolean
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPOrganizzazioneEliminaBlocco).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0
        Dim Connessione As New SqlClient.SqlConnection(StringaConnessione(Server, DataBase))
        Dim Comando As SqlClient.SqlCommand
        Try
            Connessione.Open()
        Catch ex As Exception
            Errore = True
            StringaErrore = ex.Message
        End Try
        If Errore = False Then
            ' The probe checks only that an object with this name exists, not its parameter list,
            ' so a procedure that does not match this variant's parameters shows up later as code
            ' 1001 and not as the not-available message.
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"
            Comando = New SqlClient.SqlCommand(StringaSQL, Connessione)
            Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" + NomeComando + "]"
            Try
                TabellaSQL = Comando.ExecuteReader()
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
                    .Close()
                End With
            End If
            If ErroreFunzione = False Then
                Try
                    Comando = New SqlClient.SqlCommand(NomeComando, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try
                If ErroreFunzione = False Then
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
                    Comando.Parameters(NomeParametroSQL).Value = Organizzazione
                    Try
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try
                    If ErroreFunzione = False Then
                        NumeroErrore = CInt(Comando.Parameters("@Ritorno").Value)
                        Try
                            StringaErrore = CStr(Comando.Parameters("@StringaErrore").Value)
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' Example: @Ritorno 1 gives ErroreFunzione False and the looked-up text
                        ' for code 1. @Ritorno -2 gives True and keeps whatever the procedure
                        ' wrote, or an empty string if it left the output NULL.
                        If NumeroErrore <> -1 And NumeroErrore <> -2 Then StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, CType(NumeroErrore, CodiciErrore30))
                    End If
                End If
            End If
            Connessione.Close()
        Else
            ErroreFunzione = True
        End If
    End Sub

    Friend Sub SPOrganizzazioneBlocca300(Server As String, DataBase As String, Organizzazione As System.Guid, Note As String)
        Dim Errore As Boolean
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPOrganizzazioneBlocca).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0
        Dim Connessione As New SqlClient.SqlConnection(StringaConnessione(Server, DataBase))
        Dim Comando As SqlClient.SqlCommand
        Try
            Connessione.Open()
        Catch ex As Exception
            Errore = True
            StringaErrore = ex.Message
        End Try
        If Errore = False Then
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"
            Comando = New SqlClient.SqlCommand(StringaSQL, Connessione)
            Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" + NomeComando + "]"
            Try
                TabellaSQL = Comando.ExecuteReader()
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
                    .Close()
                End With
            End If
            If ErroreFunzione = False Then
                Try
                    Comando = New SqlClient.SqlCommand(NomeComando, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try
                If ErroreFunzione = False Then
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
                    Comando.Parameters(NomeParametroSQL).Value = Organizzazione
                    NomeParametroSQL = "@NoteBloccoAmministrativo"
                    ' Note is sent as non-Unicode VarChar with no Size set, so SqlClient sizes the
                    ' parameter from the string's length at execution.
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Note
                    Try
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try
                    If ErroreFunzione = False Then
                        NumeroErrore = CInt(Comando.Parameters("@Ritorno").Value)
                        Try
                            StringaErrore = CStr(Comando.Parameters("@StringaErrore").Value)
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' Case -1 has no statements, so for -1 the text read from @StringaErrore
                        ' stays. Codes 1, -3, -4 and -5 get resource strings, and anything else,
                        ' for example -2, gets Errore_non_specificato with the name and code
                        ' appended.
                        Select Case NumeroErrore
                            Case -1
                            Case 1
                                StringaErrore = My.Resources.Resources.Configurazione_modificata_correttamente
                            Case -5
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case -4
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                            Case -3
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            Case Else
                                StringaErrore = My.Resources.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select
                    End If
                End If
            End If
            Connessione.Close()
        Else
            ErroreFunzione = True
        End If
    End Sub

    ''' <summary>
    ''' Sends the same four parameters as SPOrganizzazioneBlocca300; only the messages differ,
    ''' coming from FunzioniComuni30.StringaDescrizioneErrore30, with -1 and -2 keeping the
    ''' procedure's own text.
    ''' </summary>
    Friend Sub SPOrganizzazioneBlocca303(Server As String, DataBase As String, Organizzazione As System.Guid, Note As String)
        Dim Errore As Boolean
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPOrganizzazioneBlocca).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0
        Dim Connessione As New SqlClient.SqlConnection(StringaConnessione(Server, DataBase))
        Dim Comando As SqlClient.SqlCommand
        Try
            Connessione.Open()
        Catch ex As Exception
            Errore = True
            StringaErrore = ex.Message
        End Try
        If Errore = False Then
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"
            Comando = New SqlClient.SqlCommand(StringaSQL, Connessione)
            Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" + NomeComando + "]"
            Try
                TabellaSQL = Comando.ExecuteReader()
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
                    .Close()
                End With
            End If
            If ErroreFunzione = False Then
                Try
                    Comando = New SqlClient.SqlCommand(NomeComando, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try
                If ErroreFunzione = False Then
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
                    Comando.Parameters(NomeParametroSQL).Value = Organizzazione
                    NomeParametroSQL = "@NoteBloccoAmministrativo"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Note
                    Try
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try
                    If ErroreFunzione = False Then
                        NumeroErrore = CInt(Comando.Parameters("@Ritorno").Value)
                        Try
                            StringaErrore = CStr(Comando.Parameters("@StringaErrore").Value)
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try
                        ' Example: @Ritorno -5 sets NumeroErrore to -5 and ErroreFunzione to True,
                        ' and StringaErrore becomes the looked-up text for -5, replacing what the
                        ' procedure wrote.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        If NumeroErrore <> -1 And NumeroErrore <> -2 Then StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, CType(NumeroErrore, CodiciErrore30))
                    End If
                End If
            End If
            ' Closed here only on the branch where Open succeeded; the outer Else only flags the
            ' failure because no connection was opened.
            Connessione.Close()
        Else
            ErroreFunzione = True
        End If
    End Sub

End Class
