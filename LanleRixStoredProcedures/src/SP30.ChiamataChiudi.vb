' Closes a call record by running a SQL Server stored procedure whose name comes from
' Schema.OggettoDataBase, in three variants of the partial class SP30. Each method opens its own
' connection and checks in sysobjects that the procedure exists under dbo. It then binds the
' organization, year, call number, repair type and notes, executes the procedure, and turns its
' numeric code into a message. Results are not returned: they are left in the class members
' ErroreFunzione, NumeroErrore and StringaErrore, and the year and call number come back through
' the ByRef arguments. The v1.1 methods pass the key through separate input and output parameters,
' while the v3.0 method targets a different procedure code and uses in/out parameters.
Imports System.Data.SqlClient

Partial Public Class SP30


#Region "Comandi v1.1"
    ''' <summary>
    ''' Runs the close procedure and decodes its code with a local table. On return ErroreFunzione
    ''' is False only when the procedure reported a positive code. NumeroErrore holds that code, or
    ''' 1001 if execution threw, or 0 if the connection or the existence check failed. Anno and
    ''' Chiamata receive the procedure's output key only when execution ran, and otherwise keep the
    ''' caller's values.
    ''' </summary>
    Friend Sub SPChiamataChiudi301(ByVal Server As String, ByVal DataBase As String, _
        ByVal Organizzazione As System.Guid, _
        ByRef Anno As Short, ByRef Chiamata As Integer, ByVal Riparazione As System.Guid, _
        ByVal Note As String)
        ' Errore tracks only the opening of the connection; every later step uses the shared
        ' ErroreFunzione flag instead.
        Dim Errore As Boolean
        ' The name is read again on each call and kept in the shared NomeComando, which the
        ' existence check, the command itself and the fallback message below all use.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPChiamataChiudi).NomeOggetto
        '
        ErroreFunzione = False
        ' Both result members are reset first so that nothing from an earlier call leaks into this
        ' call's outcome.
        NumeroErrore = 0
        '
        Dim CNSERVER As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim ComandoSQL As SqlCommand
        '
        ' apre la connessione al database
        '
        Try
            ' If opening fails, the message is kept here, but ErroreFunzione is only set in the
            ' final Else branch, and NumeroErrore stays 0.
            CNSERVER.Open()
        Catch ex As Exception
            Errore = True
            StringaErrore = ex.Message
        End Try
        '
        If Not Errore Then
            '
            ' controlla l'esistenza della procedura richiesta
            '
            StringaSQL = "Select * from Sysobjects"
            ' object_id returns NULL for a name that does not exist, so no row matches and the
            ' check below stops before any attempt to call a missing procedure.
            StringaSQL += " where id = object_id(@NomeOggetto)"
            ComandoSQL = New SqlCommand(StringaSQL, CNSERVER)
            ' The name is passed as a parameter, with brackets added here so that object_id reads
            ' it as one dbo-qualified identifier.
            ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"
            '
            Try
                TabellaSQL = ComandoSQL.ExecuteReader
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            '
            If Not ErroreFunzione Then
                With TabellaSQL
                    ' Only whether a row exists matters. The reader is closed in both branches
                    ' because the same connection cannot run the procedure while a reader is still
                    ' open on it.
                    If .HasRows Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        ' A database that lacks this procedure gets this message rather than a SQL
                        ' error, and NumeroErrore stays 0.
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    .Close()
                End With
            End If
            '
            If Not ErroreFunzione Then
                '
                ' imposta il comando da eseguire
                '
                Try
                    ' ComandoSQL is reused for the procedure call, since the existence-check
                    ' command is no longer needed.
                    ComandoSQL = New SqlCommand(NomeComando, CNSERVER)
                    '
                    ComandoSQL.CommandType = System.Data.CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try
                '
                If Not ErroreFunzione Then
                    '
                    ' valore di ritorno della stored procedure
                    '
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ' @Ritorno is bound as an ordinary output parameter, not as the RETURN value,
                    ' so the procedure must declare a parameter with exactly this name.
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = System.Data.ParameterDirection.Output
                    '
                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' SqlClient rejects a variable-length output parameter whose size is left at
                    ' zero, so 4000 characters are reserved for the message the procedure writes
                    ' back.
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = System.Data.ParameterDirection.Output
                    '
                    ' parametri della stored procedure
                    '
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' No direction is set for the identifier parameters, so they use the default
                    ' Input.
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Organizzazione
                    '
                    NomeParametroSQL = "@I_AnnoRiferimento"
                    TipoParametroSQL = SqlDbType.SmallInt
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' The caller's year and call number pick the call to close. The O_ pair below
                    ' receives the key the procedure reports, which replaces the caller's values
                    ' through the ByRef arguments.
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Anno
                    ComandoSQL.Parameters(NomeParametroSQL).Direction = System.Data.ParameterDirection.Input
                    '
                    NomeParametroSQL = "@I_NumeroChiamata"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Chiamata
                    ComandoSQL.Parameters(NomeParametroSQL).Direction = System.Data.ParameterDirection.Input
                    '
                    NomeParametroSQL = "@O_AnnoRiferimento"
                    TipoParametroSQL = SqlDbType.SmallInt
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Output-only parameters carry no value in; they are read back after
                    ' execution.
                    ComandoSQL.Parameters(NomeParametroSQL).Direction = System.Data.ParameterDirection.Output
                    '
                    NomeParametroSQL = "@O_NumeroChiamata"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Direction = System.Data.ParameterDirection.Output
                    '
                    NomeParametroSQL = "@SIDRiparazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Riparazione
                    '
                    NomeParametroSQL = "@NoteRiparazione"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' The note is sent exactly as given here, while the v3.0 method trims it
                    ' first.
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Note
                    '
                    ' esegue il comando
                    '
                    Try
                        ' Any exception, including a SQL error raised inside the procedure,
                        ' becomes code 1001 with the exception text. The output parameters are
                        ' then not read, so Anno and Chiamata keep the caller's values.
                        ComandoSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try
                    '
                    If Not ErroreFunzione Then
                        '
                        ' recupera il codice di ritorno della procedura
                        '
                        NumeroErrore = ComandoSQL.Parameters("@Ritorno").Value
                        ' Each output is read in its own Try, so one failed conversion falls back
                        ' to its default (empty message, year 0, call 0) without losing the
                        ' others.
                        Try
                            StringaErrore = ComandoSQL.Parameters("@StringaErrore").Value
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try
                        '
                        Try
                            Anno = ComandoSQL.Parameters("@O_AnnoRiferimento").Value
                        Catch ex As Exception
                            Anno = 0
                        End Try
                        Try
                            Chiamata = ComandoSQL.Parameters("@O_NumeroChiamata").Value
                        Catch ex As Exception
                            Chiamata = 0
                        End Try
                        '
                        If NumeroErrore > 0 Then
                            ' Only a positive code counts as success. For example, 2 gives
                            ' ErroreFunzione False, while 0 or any negative code, including -3 to
                            ' -1, gives True.
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        '
                        ' decodifica il codice di errore
                        '
                        Select Case NumeroErrore
                            '
                            ' valori OK
                            '
                            Case -3 To -1

                            ' Codes -3 to -1 hit the empty case above and keep whatever text the
                            ' procedure put in @StringaErrore. Codes 1 to 3 replace that text with
                            ' a resource message describing how the call was closed.
                            Case +1
                                StringaErrore = My.Resources.Chiamata_chiusa_correttamente
                            Case +2
                                StringaErrore = My.Resources.Chiamata_figlia_chiusa_senza_riattivazione_della_chiamata_madre
                            Case +3
                                StringaErrore = My.Resources.Chiamata_figlia_chiusa_con_riattivazione_della_chiamata_madre
                                '
                                '
                                ' codici di errore
                                '
                            Case -16
                                ' Codes -16 to -4 each map to a fixed resource message, so any
                                ' text the procedure returned for them is discarded.
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_chiamata_ha_chiamate_figlie_ancora_aperte
                            Case -15
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_registrazione_delle_modifiche_della_chiamata_è_attivata_ma_il_server_delegato_per_fornire_il_numero_univoco_di_modifica_non_è_il_server_corrente
                            Case -14
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_chiamata_è_assegnata_ad_un_altro_operatore
                            Case -13
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_chiamata_ha_una_sospensione_amministrativa
                            Case -12
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_tipo_riparazione_non_esiste
                            Case -11
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_I_parametri_di_sistema_non_sono_ammessi
                            Case -10
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_data_di_modifica_della_chiamata_non_può_essere_precedente_alla_data_dell_ultima_modifica_registrata
                            Case -9
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_contratto_di_assistenza_non_esiste
                            Case -8
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_chiamata_ha_ancora_il_tipo_guasto_non_definito
                            Case -7
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_operatore_non_esiste
                            Case -6
                                StringaErrore = My.Resources.Il_ticket_non_è_presente_oppure_non_è_assegnato
                            Case -5
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case -4
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                            Case Else
                                ' Any other code, such as 0 or a positive value above 3, gets the
                                ' generic message followed by the procedure name and code in
                                ' brackets; for example, 7 appends " (name [7])". A code above 3
                                ' still leaves ErroreFunzione False.
                                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select
                    End If
                End If
            End If
            ' Reached after each caught failure past the open, so a failed existence check or
            ' execution still closes the connection.
            CNSERVER.Close()
        Else
            ' Opening failed: the exception text was stored above, and NumeroErrore remains 0.
            ErroreFunzione = True
        End If
    End Sub
    ''' <summary>
    ''' Follows the same sequence and parameters as SPChiamataChiudi301. The only difference is that
    ''' the message for the returned code comes from FunzioniComuni30.StringaDescrizioneErrore30
    ''' instead of a local table.
    ''' </summary>
    Friend Sub SPChiamataChiudi303(ByVal Server As String, ByVal DataBase As String, _
        ByVal Organizzazione As System.Guid, _
        ByRef Anno As Short, ByRef Chiamata As Integer, ByVal Riparazione As System.Guid, _
        ByVal Note As String)
        Dim Errore As Boolean

        ' Uses the same procedure code as SPChiamataChiudi301, so both methods run the same
        ' database object.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPChiamataChiudi).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0
        '
        Dim CNSERVER As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim ComandoSQL As SqlCommand
        '
        ' apre la connessione al database
        '
        Try
            CNSERVER.Open()
        Catch ex As Exception
            Errore = True
            StringaErrore = ex.Message
        End Try
        '
        If Not Errore Then
            '
            ' controlla l'esistenza della procedura richiesta
            '
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"
            ComandoSQL = New SqlCommand(StringaSQL, CNSERVER)
            ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"
            '
            Try
                ' TabellaSQL is a class member rather than a local, so the reader must be closed
                ' explicitly below before the connection is used again.
                TabellaSQL = ComandoSQL.ExecuteReader
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            '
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
            '
            If Not ErroreFunzione Then
                '
                ' imposta il comando da eseguire
                '
                Try
                    ' From here the command is a stored-procedure call by name, so parameters are
                    ' matched to the procedure by their @ names.
                    ComandoSQL = New SqlCommand(NomeComando, CNSERVER)
                    '
                    ComandoSQL.CommandType = System.Data.CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try
                '
                If Not ErroreFunzione Then
                    '
                    ' valore di ritorno della stored procedure
                    '
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = System.Data.ParameterDirection.Output
                    '
                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = System.Data.ParameterDirection.Output
                    '
                    ' parametri della stored procedure
                    '
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Organizzazione
                    '
                    NomeParametroSQL = "@I_AnnoRiferimento"
                    TipoParametroSQL = SqlDbType.SmallInt
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' As in SPChiamataChiudi301, the key goes in through the I_ parameters and
                    ' comes back through the separate O_ parameters.
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Anno
                    ComandoSQL.Parameters(NomeParametroSQL).Direction = System.Data.ParameterDirection.Input
                    '
                    NomeParametroSQL = "@I_NumeroChiamata"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Chiamata
                    ComandoSQL.Parameters(NomeParametroSQL).Direction = System.Data.ParameterDirection.Input
                    '
                    NomeParametroSQL = "@O_AnnoRiferimento"
                    TipoParametroSQL = SqlDbType.SmallInt
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Direction = System.Data.ParameterDirection.Output
                    '
                    NomeParametroSQL = "@O_NumeroChiamata"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Direction = System.Data.ParameterDirection.Output
                    '
                    NomeParametroSQL = "@SIDRiparazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Riparazione
                    '
                    NomeParametroSQL = "@NoteRiparazione"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Note
                    '
                    ' esegue il comando
                    '
                    Try
                        ' A failure here also yields code 1001, which StringaDescrizioneErrore30
                        ' never sees because decoding runs only after a successful execution.
                        ComandoSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try
                    '
                    If Not ErroreFunzione Then
                        '
                        ' recupera il codice di ritorno della procedura
                        '
                        NumeroErrore = ComandoSQL.Parameters("@Ritorno").Value
                        Try
                            StringaErrore = ComandoSQL.Parameters("@StringaErrore").Value
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try
                        '
                        Try
                            ' If the procedure leaves an output key NULL, the conversion fails and
                            ' the ByRef argument becomes 0 rather than keeping the caller's value.
                            Anno = ComandoSQL.Parameters("@O_AnnoRiferimento").Value
                        Catch ex As Exception
                            Anno = 0
                        End Try
                        Try
                            Chiamata = ComandoSQL.Parameters("@O_NumeroChiamata").Value
                        Catch ex As Exception
                            Chiamata = 0
                        End Try
                        '
                        If NumeroErrore > 0 Then
                            ' The success rule is unchanged: only a positive code clears
                            ' ErroreFunzione.
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        '
                        ' decodifica il codice di errore
                        '
                        If NumeroErrore <> -1 And NumeroErrore <> -2 Then
                            ' For every code except -1 and -2, the procedure's text is replaced by
                            ' the shared lookup keyed by procedure name and code; with -1 or -2,
                            ' the @StringaErrore text is kept. Unlike the v1.1 table above, -3 is
                            ' translated here too.
                            StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                        End If
                    End If
                End If
            End If
            ' Closed after every caught failure past the open, the same way as in
            ' SPChiamataChiudi301.
            CNSERVER.Close()
        Else
            ' Opening failed: StringaErrore already holds the exception text, and NumeroErrore is
            ' 0.
            ErroreFunzione = True
        End If
    End Sub
#End Region
#Region "Comandi v3.0"
    ''' <summary>
    ''' Calls the procedure registered under SPChiamataChiudiPropria with the same organization,
    ''' repair and note inputs and the same local message table as SPChiamataChiudi301. It differs
    ''' in sending the key through in/out parameters and in trimming the note.
    ''' </summary>
    Friend Sub SPChiamataChiudiPropria300(ByVal Server As String, ByVal DataBase As String, _
        ByVal Organizzazione As System.Guid, _
        ByRef Anno As Short, ByRef Chiamata As Integer, ByVal Riparazione As System.Guid, _
        ByVal Note As String)
        Dim Errore As Boolean
        ' Looks up a different procedure code from the v1.1 methods, so the existence check and
        ' the generic message use that procedure's name.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPChiamataChiudiPropria).NomeOggetto
        '
        ErroreFunzione = False
        NumeroErrore = 0
        '
        Dim CNSERVER As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim ComandoSQL As SqlCommand
        '
        ' apre la connessione al database
        '
        Try
            CNSERVER.Open()
        Catch ex As Exception
            Errore = True
            StringaErrore = ex.Message
        End Try
        '
        If Not Errore Then
            '
            ' controlla l'esistenza della procedura richiesta
            '
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"
            ComandoSQL = New SqlCommand(StringaSQL, CNSERVER)
            ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"
            '
            Try
                ' A missing procedure or a failed query both leave ErroreFunzione True, and the
                ' steps below are skipped.
                TabellaSQL = ComandoSQL.ExecuteReader
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            '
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
            '
            If Not ErroreFunzione Then
                '
                ' imposta il comando da eseguire
                '
                Try
                    ComandoSQL = New SqlCommand(NomeComando, CNSERVER)
                    '
                    ComandoSQL.CommandType = System.Data.CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try
                '
                If Not ErroreFunzione Then
                    '
                    ' valore di ritorno della stored procedure
                    '
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = System.Data.ParameterDirection.Output
                    '
                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = System.Data.ParameterDirection.Output
                    '
                    ' parametri della stored procedure
                    '
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Organizzazione
                    '
                    NomeParametroSQL = "@AnnoRiferimento"
                    TipoParametroSQL = SqlDbType.SmallInt
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Anno
                    ' The year and call number are sent and returned through the same InputOutput
                    ' parameters, so the procedure receives the caller's key and can overwrite it
                    ' in place.
                    ComandoSQL.Parameters(NomeParametroSQL).Direction = System.Data.ParameterDirection.InputOutput
                    '
                    NomeParametroSQL = "@NumeroChiamata"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Chiamata
                    ComandoSQL.Parameters(NomeParametroSQL).Direction = System.Data.ParameterDirection.InputOutput
                    '
                    NomeParametroSQL = "@SIDRiparazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Riparazione
                    '
                    NomeParametroSQL = "@NoteRiparazione"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Trim removes leading and trailing spaces and turns Nothing into an empty
                    ' string before the note is sent.
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Trim(Note)
                    '
                    ' esegue il comando
                    '
                    Try
                        ' Execution errors are reported the same way as in the v1.1 methods, with
                        ' code 1001 and the exception text.
                        ComandoSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try
                    '
                    If Not ErroreFunzione Then
                        '
                        ' recupera il codice di ritorno della procedura
                        '
                        NumeroErrore = ComandoSQL.Parameters("@Ritorno").Value
                        Try
                            StringaErrore = ComandoSQL.Parameters("@StringaErrore").Value
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try
                        '
                        Try
                            ' Although these parameters are InputOutput, a value that fails to
                            ' convert still resets the argument to 0, not to the value that was
                            ' sent.
                            Anno = ComandoSQL.Parameters("@AnnoRiferimento").Value
                        Catch ex As Exception
                            Anno = 0
                        End Try
                        Try
                            Chiamata = ComandoSQL.Parameters("@NumeroChiamata").Value
                        Catch ex As Exception
                            Chiamata = 0
                        End Try
                        '
                        If NumeroErrore > 0 Then
                            ' A positive code clears ErroreFunzione; zero or a negative code sets
                            ' it.
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        '
                        ' decodifica il codice di errore
                        '
                        Select Case NumeroErrore
                            '
                            ' valori OK
                            '
                            Case -3 To -1

                            Case +1
                                ' The decoding matches SPChiamataChiudi301. For example, 1 gives
                                ' success with the normal closing message, while -13 gives
                                ' ErroreFunzione True and the administrative-suspension message.
                                StringaErrore = My.Resources.Chiamata_chiusa_correttamente
                            Case +2
                                StringaErrore = My.Resources.Chiamata_figlia_chiusa_senza_riattivazione_della_chiamata_madre
                            Case +3
                                StringaErrore = My.Resources.Chiamata_figlia_chiusa_con_riattivazione_della_chiamata_madre
                                '
                                '
                                ' codici di errore
                                '
                            Case -16
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_chiamata_ha_chiamate_figlie_ancora_aperte
                            Case -15
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_registrazione_delle_modifiche_della_chiamata_è_attivata_ma_il_server_delegato_per_fornire_il_numero_univoco_di_modifica_non_è_il_server_corrente
                            Case -14
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_chiamata_è_assegnata_ad_un_altro_operatore
                            Case -13
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_chiamata_ha_una_sospensione_amministrativa
                            Case -12
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_tipo_riparazione_non_esiste
                            Case -11
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_I_parametri_di_sistema_non_sono_ammessi
                            Case -10
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_data_di_modifica_della_chiamata_non_può_essere_precedente_alla_data_dell_ultima_modifica_registrata
                            Case -9
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_contratto_di_assistenza_non_esiste
                            Case -8
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_chiamata_ha_ancora_il_tipo_guasto_non_definito
                            Case -7
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_operatore_non_esiste
                            Case -6
                                StringaErrore = My.Resources.Il_ticket_non_è_presente_oppure_non_è_assegnato
                            Case -5
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case -4
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                            Case Else
                                ' The generic text here carries the SPChiamataChiudiPropria
                                ' procedure name, so codes outside the table can be traced to this
                                ' variant.
                                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select
                    End If
                End If
            End If
            ' Closed after each caught failure past the open, including a missing procedure.
            CNSERVER.Close()
        Else
            ' Opening failed: ErroreFunzione is set here, and StringaErrore holds the exception
            ' text.
            ErroreFunzione = True
        End If
    End Sub
#End Region

End Class
