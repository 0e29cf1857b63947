' Runs one stored procedure that creates or updates a call record, then turns its numeric outcome
' into an error flag and a localized message. The command name is looked up from Schema, and the
' code first checks that the object exists in the database before running it. Parameters are built
' in a fixed order, and the procedure reports back through output parameters rather than a result
' set. The outcome is left in variables not declared here (ErroreFunzione, NumeroErrore,
' StringaErrore, AnnoRiferimentoInterno, NumeroChiamataInterno), so a caller reads them after the
' call returns.
Imports System.Data.SqlClient

Partial Public Class SP30

    Friend Sub SPChiamataCreaOModifica301(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal Anno As Short, ByVal Chiamata As Integer, ByVal Hardware As Guid, ByVal NomeContatto As String, ByVal TelefonoContatto As String, ByVal EMailContatto As String, ByVal Guasto As Guid, ByVal NoteGuasto As String, ByVal Flag1 As Guid, ByVal NoteFlag1 As String, ByVal Flag2 As Guid, ByVal NoteFlag2 As String, ByVal Flag3 As Guid, ByVal NoteFlag3 As String, ByVal Contratto As Guid, ByVal Copertura As Guid, ByVal Priorità As Guid, ByVal GruppoSupporto As Guid)

        'Create or modify a call in cases management.

        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPChiamataCreaOModifica).NomeOggetto

        ' Reset the shared outcome flags first so that no result from an earlier call can leak
        ' into this one; every path below either keeps them as they are or overwrites them.
        ErroreFunzione = False
        ' NumeroErrore stays 0 when the connection cannot be opened, because none of the code that
        ' sets it runs on that path.
        NumeroErrore = 0

        ' The connection is opened once and used for both the existence check and the procedure
        ' call, which is why the reader must be closed before the second command runs.
        Dim DBCon As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim ErroreConnessione As Boolean

        ' A failed Open does not throw to the caller: its exception message is kept in
        ' StringaErrore and ErroreConnessione skips all database work.
        Try
            DBCon.Open()
        Catch Errore As Exception
            ErroreConnessione = True
            StringaErrore = Errore.Message
        End Try

        ' Everything up to the DBCon.Close below runs only on an open connection, so that Close is
        ' reached on both success and failure paths once Open has succeeded.
        If ErroreConnessione = False Then

            Dim LocalSQL As SqlCommand

            ' Checks that the procedure exists in this database before calling it, so an older
            ' schema gives a readable message instead of a raw SQL error.
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"

            LocalSQL = New SqlCommand(StringaSQL, DBCon)
            ' The name is wrapped as a dbo-qualified, bracketed identifier for object_id; for
            ' example, NomeComando "X" is looked up as "[dbo].[X]". It is passed as a parameter
            ' rather than concatenated into the SQL text.
            LocalSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando & "]"
            Try
                ' TabellaSQL is assigned the reader here and has to be closed before the
                ' connection can run another command.
                TabellaSQL = LocalSQL.ExecuteReader
            Catch Errore As Exception
                ErroreFunzione = True
                StringaErrore = Errore.Message
            End Try

            If ErroreFunzione = False Then
                With TabellaSQL
                    ' Any row means the object exists; no rows means object_id returned NULL, so
                    ' the procedure is reported as not available for this version.
                    If .HasRows = True Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' Closing the reader frees the connection, since SqlClient allows only one
                    ' open reader per connection unless multiple active result sets are enabled.
                    .Close()
                End With
            End If

            If ErroreFunzione = False Then

                Try
                    ' LocalSQL is reused for a second command that calls the procedure by name;
                    ' the earlier query command is no longer needed.
                    LocalSQL = New SqlCommand(NomeComando, DBCon)
                    LocalSQL.CommandType = CommandType.StoredProcedure
                Catch Errore As Exception
                    ErroreFunzione = True
                    StringaErrore = Errore.Message
                End Try

                If ErroreFunzione = False Then

                    ' The status code comes back as an ordinary output parameter named @Ritorno,
                    ' not as the procedure's return value, and it is read after execution to
                    ' decide success.
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = LocalSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = LocalSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' An output NVarChar parameter needs an explicit Size; without it SqlClient
                    ' rejects the parameter at execution time.
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    ' Parameters with no Direction set default to Input, so only the year, the
                    ' call number and the outputs set Direction explicitly.
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = LocalSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    LocalSQL.Parameters.Item(NomeParametroSQL).Value = Organizzazione

                    NomeParametroSQL = "@I_AnnoRiferimento"
                    TipoParametroSQL = SqlDbType.SmallInt
                    ParametroSQL = LocalSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    LocalSQL.Parameters.Item(NomeParametroSQL).Direction = ParameterDirection.Input
                    LocalSQL.Parameters.Item(NomeParametroSQL).Value = Anno

                    ' The incoming year and call number identify which call to modify; the
                    ' procedure decides whether to create or modify, and the resulting identifiers
                    ' come back through the two output parameters below.
                    NomeParametroSQL = "@I_NumeroChiamata"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = LocalSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    LocalSQL.Parameters.Item(NomeParametroSQL).Direction = ParameterDirection.Input
                    LocalSQL.Parameters.Item(NomeParametroSQL).Value = Chiamata

                    NomeParametroSQL = "@O_AnnoRiferimento"
                    TipoParametroSQL = SqlDbType.SmallInt
                    ParametroSQL = LocalSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    LocalSQL.Parameters.Item(NomeParametroSQL).Direction = ParameterDirection.Output

                    NomeParametroSQL = "@O_NumeroChiamata"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = LocalSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    LocalSQL.Parameters.Item(NomeParametroSQL).Direction = ParameterDirection.Output

                    NomeParametroSQL = "@SIDHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = LocalSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    LocalSQL.Parameters.Item(NomeParametroSQL).Value = Hardware

                    ' The VarChar parameters get no explicit size, so SqlClient infers it from
                    ' each value's length.
                    NomeParametroSQL = "@NomeContatto"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = LocalSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    LocalSQL.Parameters.Item(NomeParametroSQL).Value = NomeContatto

                    NomeParametroSQL = "@TelefonoContatto"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = LocalSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    LocalSQL.Parameters.Item(NomeParametroSQL).Value = TelefonoContatto

                    NomeParametroSQL = "@EMailContatto"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = LocalSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    LocalSQL.Parameters.Item(NomeParametroSQL).Value = EMailContatto

                    NomeParametroSQL = "@SIDGuasto"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = LocalSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    LocalSQL.Parameters.Item(NomeParametroSQL).Value = Guasto

                    NomeParametroSQL = "@NoteGuasto"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = LocalSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    LocalSQL.Parameters.Item(NomeParametroSQL).Value = NoteGuasto

                    NomeParametroSQL = "@SIDFlag1"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = LocalSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    LocalSQL.Parameters.Item(NomeParametroSQL).Value = Flag1

                    NomeParametroSQL = "@NoteFlag1"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = LocalSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    LocalSQL.Parameters.Item(NomeParametroSQL).Value = NoteFlag1

                    NomeParametroSQL = "@SIDFlag2"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = LocalSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    LocalSQL.Parameters.Item(NomeParametroSQL).Value = Flag2

                    NomeParametroSQL = "@NoteFlag2"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = LocalSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    LocalSQL.Parameters.Item(NomeParametroSQL).Value = NoteFlag2

                    NomeParametroSQL = "@SIDFlag3"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = LocalSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    LocalSQL.Parameters.Item(NomeParametroSQL).Value = Flag3

                    NomeParametroSQL = "@NoteFlag3"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = LocalSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    LocalSQL.Parameters.Item(NomeParametroSQL).Value = NoteFlag3

                    NomeParametroSQL = "@SIDContratto"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = LocalSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    LocalSQL.Parameters.Item(NomeParametroSQL).Value = Contratto

                    NomeParametroSQL = "@SIDCopertura"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = LocalSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    LocalSQL.Parameters.Item(NomeParametroSQL).Value = Copertura

                    NomeParametroSQL = "@SIDPriorità"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = LocalSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    LocalSQL.Parameters.Item(NomeParametroSQL).Value = Priorità

                    NomeParametroSQL = "@SIDGruppoSupporto"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = LocalSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    LocalSQL.Parameters.Item(NomeParametroSQL).Value = GruppoSupporto

                    ' An exception during execution sets the fixed code 1001 and keeps
                    ' ErroreFunzione True, so the result handling below is skipped and the
                    ' exception message stays in StringaErrore.
                    Try
                        LocalSQL.ExecuteNonQuery()
                    Catch Errore As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = Errore.Message
                    End Try

                    If ErroreFunzione = False Then
                        ' The procedure's status drives everything that follows: positive means
                        ' success, while zero or negative means failure.
                        NumeroErrore = LocalSQL.Parameters.Item("@Ritorno").Value
                        ' If @StringaErrore cannot be converted to String, for example when the
                        ' procedure leaves it DBNull, the message falls back to an empty string
                        ' rather than failing the call.
                        Try
                            StringaErrore = LocalSQL.Parameters.Item("@StringaErrore").Value
                        Catch Errore As Exception
                            StringaErrore = ""
                        End Try
                        ' Zero counts as failure along with the negative codes, because only a
                        ' strictly positive status clears the error flag.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' Each known negative status is replaced with a localized message,
                        ' overwriting any text the procedure returned in @StringaErrore.
                        Select Case NumeroErrore
                            Case Is > 0
                                ' If the output year cannot be converted, for example DBNull, the
                                ' caller's input year is used instead; the call number below uses
                                ' the same fallback.
                                Try
                                    AnnoRiferimentoInterno = LocalSQL.Parameters.Item("@O_AnnoRiferimento").Value
                                Catch Errore As Exception
                                    AnnoRiferimentoInterno = Anno
                                End Try
                                Try
                                    NumeroChiamataInterno = LocalSQL.Parameters.Item("@O_NumeroChiamata").Value
                                Catch Errore As Exception
                                    NumeroChiamataInterno = Chiamata
                                End Try
                                ' The success message places the number before the year; for
                                ' example, NumeroChiamataInterno 57 and AnnoRiferimentoInterno 3
                                ' make the text end in " 57-3.".
                                StringaErrore = My.Resources.Resources.Chiamata_aperta_modificata_correttamente_con_il_numero & " " & NumeroChiamataInterno & "-" & AnnoRiferimentoInterno & "."
                            ' For these two codes the message already read from @StringaErrore is
                            ' kept unchanged.
                            Case -1, -2
                                'già gestito
                            Case -23
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_La_registrazione_delle_modifiche_della_chiamata_è_attivata_ma_il_server_delegato_per_fornire_il_numero_univoco_di_modifica_non_è_il_server_corrente
                            Case -22
                                StringaErrore = My.Resources.Resources.Il_server_delegato_per_fornire_il_numero_univoco_del_ticket_non_è_il_server_corrente
                            Case -21
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Impossibile_modificare_il_contratto_di_assistenza_una_volta_aperta_la_chiamata
                            Case -20
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_La_data_di_modifica_della_chiamata_non_può_essere_precedente_alla_data_dell_ultima_modifica_registrata
                            Case -19
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_La_chiamata_non_esiste
                            Case -18
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Il_gruppo_di_supporto_non_esiste
                            Case -17
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Il_flag1_specificato_non_esiste
                            Case -16
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Il_flag2_specificato_non_esiste
                            Case -15
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Il_flag3_specificato_non_esiste
                            Case -14
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Il_tipo_guasto_non_esiste
                            Case -13
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_La_copertura_non_esiste
                            Case -12
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_La_priorità_non_esiste
                            Case -11
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Il_contratto_di_assistenza_è_scaduto
                            Case -10
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Il_contratto_di_assistenza_è_di_tipo_sconosciuto
                            Case -9
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Il_contratto_di_assistenza_non_esiste
                            Case -8
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_assistenza_sull_oggetto_hardware_è_disattivata
                            Case -7
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_hardware_non_esiste
                            Case -6
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_organizzazione_è_bloccata
                            Case -5
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case -4
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                            Case -3
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            ' Any unmapped status, including 0, gets a generic message that names
                            ' the command and the code; for example, NumeroErrore -30 on command X
                            ' gives the generic text followed by " (X [-30])".
                            Case Else
                                StringaErrore = My.Resources.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select
                    End If

                End If

            End If

            ' The connection is closed here on every path that opened it, whether the procedure
            ' was missing, the call failed or it succeeded.
            DBCon.Close()

        Else
            ' A failed Open only sets the flag here; StringaErrore already holds the exception
            ' message and NumeroErrore remains 0.
            ErroreFunzione = True
        End If

    End Sub

End Class
