' Creates or updates one workstation record through a stored procedure whose name is looked up in
' the schema catalog, passing its location, contact, cost-centre, support and flag values. The
' method opens its own connection, checks in Sysobjects that the procedure exists, then builds the
' parameter list and runs it. Each stage runs only if the previous one left ErroreFunzione False.
' Results are not returned; they are left in class members: ErroreFunzione for outcome,
' NumeroErrore for the procedure's return code and StringaErrore for a resource message chosen
' from that code.
Imports System.Data.SqlClient


Partial Public Class SP30

#Region "SPPostazioneCreaOModifica302"
    ''' <summary>
    ''' Every argument is sent to the stored procedure as a parameter. The Guid arguments go as
    ''' uniqueidentifier and the text arguments as varchar. The caller learns the outcome only from
    ''' ErroreFunzione, NumeroErrore and StringaErrore after the call.
    ''' </summary>
    Friend Sub SPPostazioneCreaOModifica302(ByVal Server As String,
                                            ByVal DataBase As String,
                                            ByVal Organizzazione As System.Guid,
                                            ByVal Area As System.Guid,
                                            ByVal Sito As System.Guid,
                                            ByVal Building As System.Guid,
                                            ByVal Piano As System.Guid,
                                            ByVal Room As System.Guid,
                                            ByVal Postazione As System.Guid,
                                            ByVal Contenitore As Boolean,
                                            ByVal Descrizione As String,
                                            ByVal UtenteDominio As String,
                                            ByVal Telefono As String,
                                            ByVal Telefono2 As String,
                                            ByVal TelefonoMobile As String,
                                            ByVal TelefonoFax As String,
                                            ByVal TelefonoAbitazione As String,
                                            ByVal TelefonoAbitazione2 As String,
                                            ByVal EMail As String,
                                            ByVal CentroCosto As System.Guid,
                                            ByVal CentroSubCosto As System.Guid,
                                            ByVal CentroSubSubCosto As System.Guid,
                                            ByVal Assistenza As Boolean,
                                            ByVal Contratto As System.Guid,
                                            ByVal Priorità As System.Guid,
                                            ByVal Copertura As System.Guid,
                                            ByVal GruppoSupporto As System.Guid,
                                            ByVal Flag1Postazione As System.Guid,
                                            ByVal NoteFlag1 As String,
                                            ByVal Flag2Postazione As System.Guid,
                                            ByVal NoteFlag2 As String,
                                            ByVal Flag3Postazione As System.Guid,
                                            ByVal NoteFlag3 As String,
                                            ByVal Note As String)

        ' The procedure name comes from the schema object table, so the existence check and the
        ' call below both use the same name.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPPostazioneCreaOModifica).NomeOggetto
        ' The shared status members are reset first so that values left by an earlier call on this
        ' instance cannot be mistaken for this call's result.
        ErroreFunzione = False
        NumeroErrore = 0

        '/*** CODICE DA RIPETERE IN OGNI SP PERCHè SIA AUTONOMO ***/
        Dim Connessione As New SqlConnection(StringaConnessione(Server, DataBase))
        ' Starts as False and is set only by a failed Open, so it alone decides whether any
        ' database work is attempted.
        Dim ErroreConnessione As Boolean

        ' An open failure is not rethrown: the exception text goes to StringaErrore, and the Else
        ' branch at the end sets ErroreFunzione while NumeroErrore stays 0.
        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try
        ' The whole body runs only with an open connection, which keeps the Close call below
        ' paired with a successful Open.
        If ErroreConnessione = False Then
            '/*** FINE CODICE DA RIPETERE ***/

            '*** verifica la presenza della procedura
            StringaSQL = "Select * from Sysobjects"
            ' object_id resolves the schema-qualified name, so a row exists only if the procedure
            ' is present in this database.
            StringaSQL &= " where id = object_id(@NomeOggetto)"
            Dim Comando As New SqlCommand(StringaSQL, Connessione)
            ' The name is passed as a parameter and wrapped as [dbo].[name], so the check looks
            ' only in the dbo schema.
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")

            ' A failing query is recorded like any other error and skips the call stage, because
            ' every later stage tests ErroreFunzione.
            Try
                TabellaSQL = Comando.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            If ErroreFunzione = False Then
                With TabellaSQL
                    ' No matching row means this database lacks the procedure; that case gets the
                    ' resource message for a procedure unavailable in this version.
                    If .HasRows = True Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before the same connection can run the
                    ' stored-procedure command below.
                    .Close()
                End With
            End If
            If ErroreFunzione = False Then
                Try
                    ' The Comando variable is reused; the existence-check command is replaced by
                    ' one that calls the procedure by name.
                    Comando = New SqlCommand(NomeComando, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try
                If ErroreFunzione = False Then

                    ' @Ritorno is an output parameter that carries the procedure's result code.
                    ' Its sign later decides success or failure and its value picks the message.
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' A variable-length output parameter needs an explicit size; 4000 is the
                    ' largest nvarchar length short of max that the procedure can write back.
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Organizzazione

                    NomeParametroSQL = "@SIDArea"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Area

                    NomeParametroSQL = "@SIDSito"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Sito

                    NomeParametroSQL = "@SIDBuilding"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Building

                    NomeParametroSQL = "@SIDPiano"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Piano

                    NomeParametroSQL = "@SIDRoom"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Room

                    ' The workstation id goes in through @I_SIDPostazione, and the id the
                    ' procedure reports comes back through the separate output @O_SIDPostazione.
                    NomeParametroSQL = "@I_SIDPostazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Direction = ParameterDirection.Input
                    ParametroSQL.Value = Postazione

                    NomeParametroSQL = "@O_SIDPostazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' No value is set because the parameter is output only; it is read back after
                    ' execution.
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@Contenitore"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Contenitore

                    NomeParametroSQL = "@DescrizionePostazione"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Descrizione

                    NomeParametroSQL = "@UtenteDominioAssociato"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = UtenteDominio

                    NomeParametroSQL = "@Telefono"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Telefono

                    NomeParametroSQL = "@Telefono2"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Telefono2

                    NomeParametroSQL = "@TelefonoMobile"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = TelefonoMobile

                    NomeParametroSQL = "@TelefonoFax"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = TelefonoFax

                    NomeParametroSQL = "@TelefonoAbitazione"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = TelefonoAbitazione

                    NomeParametroSQL = "@TelefonoAbitazione2"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = TelefonoAbitazione2

                    NomeParametroSQL = "@EMail"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = EMail

                    NomeParametroSQL = "@SIDCentroCosto"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = CentroCosto

                    NomeParametroSQL = "@SIDCentroSubCosto"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = CentroSubCosto

                    NomeParametroSQL = "@SIDCentroSubSubCosto"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = CentroSubSubCosto

                    NomeParametroSQL = "@AttivaAssistenza"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' This sets the same parameter object that ParametroSQL holds, found again by
                    ' name in the collection.
                    Comando.Parameters(NomeParametroSQL).Value = Assistenza

                    NomeParametroSQL = "@SIDContratto"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Contratto

                    NomeParametroSQL = "@SIDPriorità"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Priorità

                    NomeParametroSQL = "@SIDCopertura"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Copertura

                    NomeParametroSQL = "@SIDGruppoSupporto"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = GruppoSupporto

                    NomeParametroSQL = "@SIDFlag1Postazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Flag1Postazione

                    NomeParametroSQL = "@NoteFlag1Postazione"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = NoteFlag1

                    NomeParametroSQL = "@SIDFlag2Postazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Flag2Postazione

                    NomeParametroSQL = "@NoteFlag2Postazione"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = NoteFlag2

                    NomeParametroSQL = "@SIDFlag3Postazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Flag3Postazione

                    NomeParametroSQL = "@NoteFlag3Postazione"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = NoteFlag3

                    NomeParametroSQL = "@NotePostazione"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Note

                    ' An exception here is flagged with the code 1001. The result-reading block
                    ' below is then skipped, so 1001 stays in NumeroErrore together with the
                    ' exception text.
                    Try
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    If ErroreFunzione = False Then
                        ' The return code is read before the message and id, because its value
                        ' later decides whether StringaErrore is kept or replaced.
                        NumeroErrore = Comando.Parameters("@Ritorno").Value
                        ' If reading the output message fails, it becomes empty instead of
                        ' stopping the method.
                        Try
                            StringaErrore = Comando.Parameters("@StringaErrore").Value
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try
                        ' If the output id cannot be read, the null-guid value is used instead.
                        Try
                            Postazione = Comando.Parameters("@O_SIDPostazione").Value
                        Catch ex As Exception
                            Postazione = GUID_NULLO_internal
                        End Try

                        ' Only a positive code counts as success. With 0, for example,
                        ' ErroreFunzione becomes True and the Case Else message is built.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' Each code maps to one resource message that overwrites whatever the
                        ' procedure returned, except for the codes handled in the first case.
                        Select Case NumeroErrore
                            ' For -1 and -2 the text written by the procedure into @StringaErrore
                            ' is kept, so no resource message replaces it.
                            Case -2, -1 'Errore specifico delle stored procedure
                                'Già gestito all'interno delle Stored Procedure
                            Case 1
                                ' Code 1 means the record was newly created.
                                StringaErrore = My.Resources.Oggetto_creato_correttamente
                            Case 2
                                ' Code 2 means an existing record was changed. Both 1 and 2 leave
                                ' ErroreFunzione False.
                                StringaErrore = My.Resources.Oggetto_modificato_correttamente
                            Case -21
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_log_delle_modifiche_è_attivato_ma_il_server_delegato_per_fornire_il_numero_univoco_di_modifica_è_diverso
                            Case -20
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                            Case -19
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Oggetto_di_sistema
                            Case -18
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_padre_non_esiste
                            Case -17
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_gruppo_di_supporto_non_esiste
                            Case -16
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_copertura_non_esiste
                            Case -15
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_priorità_non_esiste
                            Case -14
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_contratto_di_assistenza_non_esiste
                            Case -13
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_centro_di_sub_sub_costo_non_esiste
                            Case -12
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_centro_di_sub_costo_non_esiste
                            Case -11
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_centro_di_costo_non_esiste
                            Case -10
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Flag3_postazione_non_presente
                            Case -9
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Flag2_postazione_non_presente
                            Case -8
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Flag1_postazione_non_presente
                            Case -7
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_utente_associato_alla_postazione_non_è_valido
                            Case -6
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case -5
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                            Case -4
                                StringaErrore = My.Resources.Il_database_è_in_fase_di_aggiornamento
                            Case -3
                                'Licenza
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            Case Else
                                ' Any other code, including positive ones, gets the generic
                                ' message with the procedure name and code appended. Code 3, for
                                ' example, keeps ErroreFunzione False but yields the
                                ' unspecified-error text ending in "[3])".
                                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select
                    End If

                End If

            End If

            '/*** CODICE DA RIPETERE IN OGNI SP PERCHè SIA AUTONOMO ***/
            Connessione.Close()
        Else
            ' Reached only when Open failed; StringaErrore already holds the connection exception
            ' text.
            ErroreFunzione = True
        End If 'FINE SE GESTIONE ERRORI DI APERTURA CONNESSIONE
        '/*** FINE CODICE DA RIPETERE ***/
    End Sub
#End Region

End Class
