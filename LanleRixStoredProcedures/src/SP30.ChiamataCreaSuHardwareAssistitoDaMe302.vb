' Runs one stored procedure on a given server and database and reports the outcome through
' class-level members rather than a return value. It opens a connection and checks that the
' procedure exists in sysobjects. It binds the call year and number, contact data, fault, three
' flag and note pairs, contract, coverage, priority and support group, then executes
' asynchronously. A helper object waits for completion or cancels the query. Each step runs only
' while no earlier step has set an error, so callers read ErroreFunzione, NumeroErrore and
' StringaErrore, and on success AnnoRiferimentoInterno and NumeroChiamataInterno, after the call
' returns.
Imports System.Data.SqlClient
Partial Public Class SP30

#Region "File partial SQL"

    Friend Sub SPChiamataCreaSuHardwareAssistitoDaMe302_ASYNC(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal Anno As Short, ByVal Chiamata As Integer, ByVal Hardware As Guid, ByVal NomeContatto As String, ByVal TelefonoContatto As String, ByVal EMailContatto As String, ByVal Guasto As Guid, ByVal NoteGuasto As String, ByVal Flag1 As Guid, ByVal NoteFlag1 As String, ByVal Flag2 As Guid, ByVal NoteFlag2 As String, ByVal Flag3 As Guid, ByVal NoteFlag3 As String, ByVal Contratto As Guid, ByVal Copertura As Guid, ByVal Priorità As Guid, ByVal GruppoSupporto As Guid)
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim ErroreConnessione As Boolean
        Dim RisultatoAsincrono As IAsyncResult = Nothing
        ' The SP helper is built with ConnectionTimeOut and is used only to wait on the
        ' asynchronous result and, on timeout, to cancel it.
        Dim ProceduraSP As New SP(ConnectionTimeOut)

        ' The procedure name is read from the schema by object code, so the existence check and
        ' the execution below always use the same name.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPChiamataCreaSuHardwareAssistitoDaMe).NomeOggetto
        ' These resets stop values left on the instance by an earlier call from leaking into this
        ' call's outcome.
        ErroreFunzione = False
        NumeroErrore = 0
        ' The connection string comes from StringaConnessioneAsincrona, and this connection is the
        ' one used with BeginExecuteNonQuery further down.
        Connessione = New SqlConnection(StringaConnessioneAsincrona(Server, DataBase))
        Try
            Connessione.Open()
        Catch ex As Exception
            ' An open failure sets only this local flag and the message. ErroreFunzione is raised
            ' in the final Else branch, and NumeroErrore stays 0.
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try
        If Not ErroreConnessione Then
            ' This query looks the procedure up by object_id in the dbo schema. If it returns no
            ' rows, the method reports the resource message for a procedure unavailable in this
            ' version instead of failing when it tries to execute.
            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(N'[dbo].[" & NomeComando & "]')"
            Comando = New SqlCommand(StringaSQL, Connessione)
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
                    ' The reader is closed before a second command runs on the same connection,
                    ' because an open reader blocks other commands on that connection unless
                    ' multiple active result sets are enabled.
                    .Close()
                End With
            End If
            If Not ErroreFunzione Then
                Try
                    ' This reuses the same Comando variable, now as a stored-procedure call whose
                    ' parameters are matched to the procedure by name.
                    Comando = New SqlCommand(NomeComando, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try
                If Not ErroreFunzione Then
                    ' The first two parameters are outputs for the procedure's status code and
                    ' message, and both are read back after completion.
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output
                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' An NVarChar output parameter needs an explicit Size so its returned text has
                    ' room. 4000 is the largest non-max nvarchar length.
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output
                    ' Parameters added without a Direction default to Input, so the GUID and text
                    ' arguments are sent as inputs.
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Organizzazione
                    NomeParametroSQL = "@I_AnnoRiferimento"
                    TipoParametroSQL = SqlDbType.SmallInt
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.Input
                    Comando.Parameters(NomeParametroSQL).Value = Anno
                    NomeParametroSQL = "@I_NumeroChiamata"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.Input
                    Comando.Parameters(NomeParametroSQL).Value = Chiamata
                    ' These outputs carry the year and call number reported by the procedure,
                    ' which may differ from the @I_ values sent in.
                    NomeParametroSQL = "@O_AnnoRiferimento"
                    TipoParametroSQL = SqlDbType.SmallInt
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.Output
                    NomeParametroSQL = "@O_NumeroChiamata"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.Output
                    NomeParametroSQL = "@SIDHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Hardware
                    NomeParametroSQL = "@NomeContatto"
                    ' No Size is set on the VarChar parameters, so the provider infers the length
                    ' from each value it is given.
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = NomeContatto
                    NomeParametroSQL = "@TelefonoContatto"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = TelefonoContatto
                    NomeParametroSQL = "@EMailContatto"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = EMailContatto
                    NomeParametroSQL = "@SIDGuasto"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Guasto
                    NomeParametroSQL = "@NoteGuasto"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = NoteGuasto
                    NomeParametroSQL = "@SIDFlag1"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Flag1
                    NomeParametroSQL = "@NoteFlag1"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = NoteFlag1
                    NomeParametroSQL = "@SIDFlag2"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Flag2
                    NomeParametroSQL = "@NoteFlag2"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = NoteFlag2
                    NomeParametroSQL = "@SIDFlag3"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Flag3
                    NomeParametroSQL = "@NoteFlag3"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = NoteFlag3
                    NomeParametroSQL = "@SIDContratto"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Contratto
                    NomeParametroSQL = "@SIDCopertura"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Copertura
                    NomeParametroSQL = "@SIDPriorità"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Priorità
                    NomeParametroSQL = "@SIDGruppoSupporto"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = GruppoSupporto
                    Try
                        ' BeginExecuteNonQuery returns at once without blocking. A failure to
                        ' start uses code 1001, the same code as a failure in EndExecuteNonQuery,
                        ' so NumeroErrore alone does not tell the two apart.
                        RisultatoAsincrono = Comando.BeginExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try
                    If Not ErroreFunzione Then
                        ' The helper receives the async result, AsyncQueryTimeOut converted with
                        ' CShort (which throws if the value is outside the Short range) and
                        ' SleepThreadTimeOut. True leads to EndExecuteNonQuery, and False leads to
                        ' cancellation.
                        If ProceduraSP.AttendiRitardoQueryAsincrona(RisultatoAsincrono, CShort(AsyncQueryTimeOut), SleepThreadTimeOut) Then
                            Try
                                ' EndExecuteNonQuery completes the call and raises any server
                                ' error from the procedure. The output parameters are only filled
                                ' once it has returned.
                                Comando.EndExecuteNonQuery(RisultatoAsincrono)
                            Catch ex As Exception
                                ErroreFunzione = True
                                NumeroErrore = 1001
                                StringaErrore = ex.Message
                            End Try
                            If Not ErroreFunzione Then
                                ' The procedure's status code becomes NumeroErrore and drives both
                                ' the success flag and the message selection below.
                                NumeroErrore = CInt(Comando.Parameters("@Ritorno").Value)
                                Try
                                    StringaErrore = CStr(Comando.Parameters("@StringaErrore").Value)
                                Catch ex As Exception
                                    ' If @StringaErrore cannot be converted, for example when it
                                    ' comes back as DBNull, the text falls back to empty instead
                                    ' of raising an exception.
                                    StringaErrore = ""
                                End Try
                                ' Only a positive code counts as success. Zero and all negative
                                ' codes set ErroreFunzione.
                                If NumeroErrore > 0 Then
                                    ErroreFunzione = False
                                Else
                                    ErroreFunzione = True
                                End If
                                ' Each known negative code replaces the procedure's text with a
                                ' localized resource message. Codes -1 and -2 keep whatever the
                                ' procedure put in @StringaErrore.
                                Select Case NumeroErrore
                                    Case Is > 0
                                        Try
                                            ' If the output year cannot be converted, the Try
                                            ' falls back to the Anno that was passed in. The call
                                            ' number does the same with Chiamata.
                                            AnnoRiferimentoInterno = CInt(Comando.Parameters("@O_AnnoRiferimento").Value)
                                        Catch ex As Exception
                                            AnnoRiferimentoInterno = Anno
                                        End Try
                                        Try
                                            NumeroChiamataInterno = CLng(Comando.Parameters("@O_NumeroChiamata").Value)
                                        Catch ex As Exception
                                            NumeroChiamataInterno = Chiamata
                                        End Try
                                        ' The success text is the resource message, a space, then
                                        ' number-dash-year and a period. For example, an output
                                        ' number of 57 gives the resource text followed by " 57-",
                                        ' the year and ".".
                                        StringaErrore = My.Resources.Chiamata_aperta_modificata_correttamente_con_il_numero & " " & NumeroChiamataInterno & "-" & AnnoRiferimentoInterno & "."
                                    ' An empty case keeps the text returned by the procedure for
                                    ' these two codes.
                                    Case -1, -2
                                    Case -3
                                        StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                                    Case -4
                                        StringaErrore = My.Resources.Il_database_è_in_fase_di_aggiornamento
                                    Case -5
                                        StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                                    Case -6
                                        StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                                    Case -7
                                        StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_organizzazione_è_bloccata
                                    Case -8
                                        StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_hardware_non_esiste
                                    Case -9
                                        StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_postazione_non_esiste
                                    Case -10
                                        StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_postazione_non_è_associata_ad_un_utente_Active_Directory_valido
                                    Case -11
                                        StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_hardware_non_è_contenuto_in_una_postazione_assistita_dall_utente_corrente
                                    Case -12
                                        StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_assistenza_sull_oggetto_hardware_è_disattivata
                                    Case -13
                                        StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_contratto_di_assistenza_non_esiste
                                    Case -14
                                        StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_contratto_di_assistenza_è_di_tipo_sconosciuto
                                    Case -15
                                        StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_contratto_di_assistenza_è_scaduto
                                    Case -16
                                        StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_priorità_non_esiste
                                    Case -17
                                        StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_copertura_non_esiste
                                    Case -18
                                        StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_tipo_guasto_non_esiste
                                    Case -19
                                        StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_flag1_specificato_non_esiste
                                    Case -20
                                        StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_flag2_specificato_non_esiste
                                    Case -21
                                        StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_flag3_specificato_non_esiste
                                    Case -22
                                        StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_gruppo_di_supporto_non_esiste
                                    Case -23
                                        StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Impossibile_modificare_chiamate_preesistenti
                                    Case -24
                                        StringaErrore = My.Resources.Il_server_delegato_per_fornire_il_numero_univoco_del_ticket_non_è_il_server_corrente
                                    Case Else
                                        ' Any code not listed above, including 0, gets a generic
                                        ' message that names the procedure and the code. For
                                        ' example, a return of 0 produces the message followed by
                                        ' " (" + NomeComando + " [0])".
                                        StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                                End Select
                            End If
                        Else
                            ' On timeout the helper cancels the pending command. Code -1002 keeps
                            ' this outcome separate from procedure codes and from the 1001
                            ' execution failures.
                            ProceduraSP.AnnullaQueryAsincrona(Comando, RisultatoAsincrono)
                            ErroreFunzione = True
                            NumeroErrore = -1002
                            StringaErrore = My.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati
                        End If
                    End If
                End If
            End If
            ' The connection is closed on every path that opened it, after the reader and command
            ' are finished with it.
            Connessione.Close()
        Else
            ' Reached only when Open failed. StringaErrore still holds the exception message from
            ' that attempt.
            ErroreFunzione = True
        End If
    End Sub

#End Region
End Class
