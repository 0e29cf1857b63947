' Creates a new record linked to an existing parent record by running a SQL Server stored
' procedure, then turns the procedure's result code into a status message. The procedure name
' comes from the `Schema` object table. Before the call, the code checks that the name exists in
' `sysobjects` and stops with a resource message if it does not. The method keeps no result of its
' own. The outcome is left in class fields (`ErroreFunzione`, `NumeroErrore`, `StringaErrore`,
' `AnnoRiferimentoInterno`, `NumeroChiamataInterno`), which the caller reads after the call. The
' same fields are overwritten by every run, so each result must be read before the next call.
Imports System.Data.SqlClient

Partial Public Class SP30


#Region "Chiamate"

    ''' <summary>
    ''' On success `ErroreFunzione` is False, and `AnnoRiferimentoInterno` and
    ''' `NumeroChiamataInterno` hold the year and number the procedure returned. On failure
    ''' `ErroreFunzione` is True and `StringaErrore` explains why. The `Anno` and `Chiamata`
    ''' arguments are not passed to the procedure; the year and number of the new record come back
    ''' only through output parameters.
    ''' </summary>
    Friend Sub SPChiamataFigliaCrea300(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal Anno As Short, ByVal Chiamata As Integer, ByVal AnnoChiamataMadre As Short, ByVal ChiamataMadre As Integer, ByVal SospensioneChiamataMadre As Guid, ByVal NoteSospensioneChiamataMadre As String, ByVal Hardware As Guid, ByVal NomeContatto As String, ByVal TelefonoContatto As String, ByVal EMailContatto As String, ByVal Guasto As Guid, ByVal NoteGuasto As String, ByVal Flag1 As Guid, ByVal NoteFlag1 As String, ByVal Flag2 As Guid, ByVal NoteFlag2 As String, ByVal Flag3 As Guid, ByVal NoteFlag3 As String, ByVal Contratto As Guid, ByVal Copertura As Guid, ByVal Priorità As Guid, ByVal GruppoSupporto As Guid)

        ' The resolved name is used three times: to check that the object exists, as the command
        ' text of the procedure call, and inside the generic message for unrecognised return
        ' codes.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPChiamataFigliaCrea).NomeOggetto

        ' The shared status fields are reset here so that a previous call's failure or code cannot
        ' leak into this run. `StringaErrore` is not reset here; every path below assigns it
        ' before returning.
        ErroreFunzione = False
        NumeroErrore = 0

        Dim Connessione As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim Comando As SqlCommand
        ' `Errore` records only a failure to open the connection. It is kept apart from
        ' `ErroreFunzione` so the final `Else` branch can mark the whole call failed while keeping
        ' the open exception's message in `StringaErrore`.
        Dim Errore As Boolean


        Try
            Connessione.Open()
        Catch ex As Exception
            Errore = True
            StringaErrore = ex.Message
        End Try

        If Not Errore Then

            ' `object_id` resolves a schema-qualified name. If `NomeComando` is `X`, the parameter
            ' value becomes `[dbo].[X]`, and a row comes back only if that object exists in this
            ' database.
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"

            Comando = New SqlCommand(StringaSQL, Connessione)
            ' The name is passed as a parameter value rather than concatenated into the query
            ' text. The brackets keep names with spaces or unusual characters valid for
            ' `object_id`.
            Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando & "]"

            Try
                ' The reader stays open on this connection until `.Close()` below. It has to be
                ' closed before the stored procedure command runs on the same connection, because
                ' a connection without multiple active result sets allows only one open reader.
                TabellaSQL = Comando.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try

            If Not ErroreFunzione Then
                With TabellaSQL
                    ' Any row means the procedure exists. With no rows, the procedure call is
                    ' never attempted and the caller gets the "not available for this version"
                    ' resource message with `NumeroErrore` still 0.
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
                    ' From here the same `Comando` variable is reused for the procedure call. The
                    ' command text is only the bare procedure name, and
                    ' `CommandType.StoredProcedure` makes SqlClient send it as an RPC call with
                    ' named parameters.
                    Comando = New SqlCommand(NomeComando, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                If Not ErroreFunzione Then

                    ' `@Ritorno` is declared as an `Output` parameter, not a `ReturnValue`, so the
                    ' procedure must declare a matching `OUTPUT` argument. Its value decides
                    ' success or failure below.
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    ' For a variable-length output parameter, `Size` must be set. Without it,
                    ' SqlClient rejects the command before execution because the output buffer
                    ' size would be zero. 4000 is the `nvarchar` maximum short of `max`.
                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters.Item(NomeParametroSQL).Value = Organizzazione

                    ' `@AnnoRiferimento` and `@NumeroChiamata` are output only and get no input
                    ' value. They carry back the identity assigned to the new record and are read
                    ' only when the return code is positive.
                    NomeParametroSQL = "@AnnoRiferimento"
                    TipoParametroSQL = SqlDbType.SmallInt
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters.Item(NomeParametroSQL).Direction = ParameterDirection.Output

                    NomeParametroSQL = "@NumeroChiamata"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters.Item(NomeParametroSQL).Direction = ParameterDirection.Output

                    ' The parent record is identified by the pair of year and number, so both must
                    ' match an existing row. Otherwise the procedure's not-found code (-8) is
                    ' expected.
                    NomeParametroSQL = "@AnnoRiferimentoChiamataMadre"
                    TipoParametroSQL = SqlDbType.SmallInt
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters.Item(NomeParametroSQL).Value = AnnoChiamataMadre

                    NomeParametroSQL = "@NumeroChiamataMadre"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters.Item(NomeParametroSQL).Value = ChiamataMadre

                    NomeParametroSQL = "@SIDSospensioneChiamataMadre"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters.Item(NomeParametroSQL).Value = SospensioneChiamataMadre

                    ' String inputs have no explicit size, so SqlClient infers the length from the
                    ' value. If a string argument is `Nothing`, the parameter value is null and
                    ' the procedure's default is used, or the call fails if the procedure defines
                    ' none.
                    NomeParametroSQL = "@NoteSospensioneChiamataMadre"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters.Item(NomeParametroSQL).Value = NoteSospensioneChiamataMadre

                    NomeParametroSQL = "@SIDHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters.Item(NomeParametroSQL).Value = Hardware

                    NomeParametroSQL = "@NomeContatto"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters.Item(NomeParametroSQL).Value = NomeContatto

                    NomeParametroSQL = "@TelefonoContatto"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters.Item(NomeParametroSQL).Value = TelefonoContatto

                    NomeParametroSQL = "@EMailContatto"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters.Item(NomeParametroSQL).Value = EMailContatto

                    NomeParametroSQL = "@SIDGuasto"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters.Item(NomeParametroSQL).Value = Guasto

                    NomeParametroSQL = "@NoteGuasto"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters.Item(NomeParametroSQL).Value = NoteGuasto

                    NomeParametroSQL = "@SIDFlag1"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters.Item(NomeParametroSQL).Value = Flag1

                    NomeParametroSQL = "@NoteFlag1"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters.Item(NomeParametroSQL).Value = NoteFlag1

                    NomeParametroSQL = "@SIDFlag2"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters.Item(NomeParametroSQL).Value = Flag2

                    NomeParametroSQL = "@NoteFlag2"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters.Item(NomeParametroSQL).Value = NoteFlag2

                    NomeParametroSQL = "@SIDFlag3"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters.Item(NomeParametroSQL).Value = Flag3

                    NomeParametroSQL = "@NoteFlag3"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters.Item(NomeParametroSQL).Value = NoteFlag3

                    NomeParametroSQL = "@SIDContratto"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters.Item(NomeParametroSQL).Value = Contratto

                    NomeParametroSQL = "@SIDCopertura"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters.Item(NomeParametroSQL).Value = Copertura

                    NomeParametroSQL = "@SIDPriorità"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters.Item(NomeParametroSQL).Value = Priorità

                    NomeParametroSQL = "@SIDGruppoSupporto"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters.Item(NomeParametroSQL).Value = GruppoSupporto

                    Try
                        ' Any exception here, such as a timeout, a missing parameter or a type
                        ' mismatch, is reported as code 1001. That code is positive, but it goes
                        ' with `ErroreFunzione = True`, so callers must test `ErroreFunzione`
                        ' rather than the sign of `NumeroErrore`.
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    If Not ErroreFunzione Then

                        ' Output values are available only after `ExecuteNonQuery` has completed,
                        ' which is why they are read only on this path.
                        NumeroErrore = CInt(Comando.Parameters.Item("@Ritorno").Value)
                        Try
                            ' If the procedure leaves `@StringaErrore` as SQL NULL, the value is
                            ' `DBNull`, which `CStr` cannot convert. The catch turns that case
                            ' into an empty string.
                            StringaErrore = CStr(Comando.Parameters.Item("@StringaErrore").Value)
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try

                        ' Only a strictly positive code means success. Zero counts as a failure
                        ' and falls to `Case Else` below.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' Each known negative code replaces the procedure's own message with a
                        ' localised resource string. For example, -15 gives the "support contract
                        ' does not exist" message. A code of 0 or an unlisted value such as -30
                        ' gives the generic message with the procedure name and code, for example
                        ' "(X [-30])".
                        Select Case NumeroErrore
                            Case Is > 0

                                ' The year is converted with `CInt` and the number with `CLng`, so
                                ' the target fields must be wide enough for those types. A null
                                ' output here would make the conversion throw, because this read
                                ' is not inside a `Try`.
                                AnnoRiferimentoInterno = CInt(Comando.Parameters.Item("@AnnoRiferimento").Value)
                                NumeroChiamataInterno = CLng(Comando.Parameters.Item("@NumeroChiamata").Value)

                                ' The success text appends number, dash and year. For example,
                                ' number 57 and year 12 give "... 57-12.". Any message the
                                ' procedure returned in `@StringaErrore` is discarded on success.
                                StringaErrore = My.Resources.Chiamata_aperta_modificata_correttamente_con_il_numero & " " & NumeroChiamataInterno & "-" & AnnoRiferimentoInterno & "."

                            ' Codes -1 and -2 deliberately leave `StringaErrore` as the
                            ' procedure's own output text, or as empty if that was NULL.
                            ' `ErroreFunzione` stays True.
                            Case -1, -2
                            Case -27
                                StringaErrore = My.Resources.Il_server_delegato_per_fornire_il_numero_univoco_del_ticket_non_è_il_server_corrente
                            Case -26
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_gruppo_di_supporto_non_esiste
                            Case -25
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_flag3_specificato_non_esiste
                            Case -24
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_flag2_specificato_non_esiste
                            Case -23
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_flag1_specificato_non_esiste
                            Case -22
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_tipo_guasto_non_esiste
                            Case -21
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_copertura_non_esiste
                            Case -20
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_priorità_non_esiste
                            Case -19
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_contratto_di_assistenza_è_scaduto
                            Case -18
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_contratto_di_assistenza_è_di_tipo_sconosciuto
                            Case -17
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_log_delle_modifiche_è_attivato_ma_il_server_delegato_per_fornire_il_numero_univoco_di_modifica_è_diverso
                            Case -16
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_contratto_di_assistenza_non_consente_la_creazione_di_chiamate_figlie
                            Case -15
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_contratto_di_assistenza_non_esiste
                            Case -14
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_assistenza_sull_oggetto_hardware_è_disattivata
                            Case -13
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_hardware_non_esiste
                            Case -12
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_sospensione_selezionata_per_la_chiamata_madre_non_esiste
                            Case -11
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_chiamata_madre_non_è_ancora_assegnata
                            Case -10
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_sospensione_selezionata_non_può_essere_utilizzata_per_la_chiamata_madre
                            Case -9
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_chiamata_madre_è_già_chiusa
                            Case -8
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_chiamata_madre_non_esiste
                            Case -7
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Impossibile_generare_chiamate_figlie_quando_l_organizzazione_è_sospesa
                            Case -6
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_organizzazione_è_bloccata
                            Case -5
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case -4
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                            Case -3
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            Case Else
                                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select

                    End If

                End If

            End If

            ' The connection is closed here only when it opened. Every path after a successful
            ' open, including the early stops on a missing procedure or an execution error,
            ' reaches this line.
            Connessione.Close()

        Else
            ' The open failed, so no query ran. `StringaErrore` already holds the connection
            ' exception's message, and `NumeroErrore` stays 0.
            ErroreFunzione = True
        End If

    End Sub


#End Region

End Class
