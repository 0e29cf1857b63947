' Creates or updates one hardware record through a stored procedure and reports the outcome in
' class-level fields rather than a return value. The method opens a connection and checks
' sysobjects to confirm the procedure exists in the target database. It then binds every input,
' runs the procedure, and turns its integer return code into a localized message. Callers read
' ErroreFunzione, NumeroErrore and StringaErrore after the call. These fields are reset at the
' start of each call, so they describe only the latest run.
Imports System.Data.SqlClient

Partial Public Class SP30

    ''' <summary>
    ''' Every failure is caught and recorded in ErroreFunzione, NumeroErrore and StringaErrore, so
    ''' nothing is thrown to the caller. The Guid arguments identify the related location,
    ''' classification, cost, contract and supplier records that the procedure validates. String
    ''' arguments are trimmed before they are sent.
    ''' </summary>
    Friend Sub SPHardwareCreaOModifica301(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As System.Guid, ByVal Area As System.Guid, ByVal Sito As System.Guid, ByVal Building As System.Guid, ByVal Piano As System.Guid, ByVal Room As System.Guid, ByVal Postazione As System.Guid, ByVal Hardware As System.Guid, ByVal TipoHardware As System.Guid, ByVal ProduttoreHardware As System.Guid, ByVal ModelloHardware As System.Guid, ByVal CentroCosto As System.Guid, ByVal CentroSubCosto As System.Guid, ByVal CentroSubSubCosto As System.Guid, ByVal Contratto As System.Guid, ByVal Priorità As System.Guid, ByVal Copertura As System.Guid, ByVal GruppoSupporto As System.Guid, ByVal Fornitore As System.Guid, ByVal NumeroBolla As String, ByVal DataBolla As Date, ByVal DataDecorrenzaGaranzia As Date, ByVal DurataGaranziaMesi As Byte, ByVal DescrizioneHardware As String, ByVal AttivaAssistenzaHardware As Boolean, ByVal AttivaAggiornamentoAutomatico As Boolean, ByVal NomeNetBIOS As String, ByVal LoginUtente As String, ByVal NomeUtente As String, ByVal DominioWorkgroup As String, ByVal NomeSistemaOperativo As String, ByVal VersioneSistemaOperativo As String, ByVal ServicePackSistemaOperativo As String, ByVal LinguaSistemaOperativo As String, ByVal RAM As Long, ByVal TipoCPU As String, ByVal NumeroCPU As Byte, ByVal VelocitàCPU As Integer, ByVal IndirizzoMAC As String, ByVal IndirizzoIPv4 As String, ByVal IndirizzoIPV6 As String, ByVal SerialNumber As String, ByVal VersioneBIOS As String, ByVal DataBIOS As Date, ByVal PasswordBIOS As String, ByVal Matricola As String, ByVal Note As String, ByVal UUID As System.Guid)

        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        ' This flag stays False unless Open throws. It alone decides whether any command runs and
        ' whether Close is reached.
        Dim ErroreConnessione As Boolean

        ' The same procedure name serves three purposes: the existence check, the command text of
        ' the real call, and the fallback message in Case Else.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPHardwareCreaOModifica).NomeOggetto
        ' Resetting the shared result fields keeps a previous call's outcome from leaking into
        ' this one. NumeroErrore stays 0 if the procedure never executes.
        ErroreFunzione = False
        NumeroErrore = 0
        Connessione = New SqlConnection(StringaConnessione(Server, DataBase))

        ' On a failed open, only the exception text is kept here. ErroreFunzione is set in the
        ' Else branch at the end.
        Try
            Connessione.Open()

        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message

        End Try

        If Not ErroreConnessione Then

            ' object_id resolves the bracketed name and returns NULL when no such object exists,
            ' so the query yields one row or none. The name is passed as a parameter, not
            ' concatenated into the SQL text.
            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"

            Comando = New SqlCommand(StringaSQL, Connessione)
            ' The name is qualified as [dbo].[name], so the check succeeds only for a procedure in
            ' the dbo schema. For example, a name X is looked up as [dbo].[X].
            Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando & "]"

            Try
                ' The reader must be closed (see .Close below) before the same connection runs the
                ' procedure. Without multiple active result sets, a connection allows only one
                ' open reader.
                TabellaSQL = Comando.ExecuteReader

            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message

            End Try

            If Not ErroreFunzione Then

                With TabellaSQL

                    ' No row means this database does not have the procedure. The run stops with
                    ' the version message, and NumeroErrore stays 0.
                    If .HasRows Then

                        StringaErrore = ""
                        ErroreFunzione = False

                    Else

                        ErroreFunzione = True
                        StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione

                    End If

                    ' Closing the reader here, on both branches, frees the connection for the next
                    ' command.
                    .Close()

                End With

            End If

            ' A new command replaces the existence query. With CommandType.StoredProcedure,
            ' NomeComando is treated as a procedure name rather than as SQL text.
            If Not ErroreFunzione Then

                Try
                    Comando = New SqlCommand(NomeComando, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure

                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message

                End Try

                If Not ErroreFunzione Then

                    ' The procedure writes its outcome code into @Ritorno. The code is read after
                    ' execution and decides both ErroreFunzione and the message.
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    ' A variable-length output parameter needs an explicit Size before execution.
                    ' 4000 is the largest non-max NVarChar length.
                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    ' This input text comes from the localized resources, so it follows the
                    ' current UI culture.
                    NomeParametroSQL = "@CausalePrimoTrasferimento"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = My.Resources.Resources.Creazione_nuovo_oggetto_hardware

                    ' Organizzazione through Postazione form the location chain. Return code -4
                    ' means the organization is missing, -5 means it is read-only, and -6 covers
                    ' any missing level from area down to workstation.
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

                    NomeParametroSQL = "@SIDPostazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Postazione

                    ' Whether the call creates or modifies a record is decided inside the
                    ' procedure. It reports 1 for a creation and 2 for a modification, and -14
                    ' when the hardware object does not exist.
                    NomeParametroSQL = "@SIDHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Hardware

                    ' Type, producer and model are checked together, and any one missing yields
                    ' return code -7.
                    NomeParametroSQL = "@SIDTipoHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = TipoHardware

                    NomeParametroSQL = "@SIDProduttoreHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = ProduttoreHardware

                    NomeParametroSQL = "@SIDModelloHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = ModelloHardware

                    ' The three cost-centre levels are sent as they are. Return code -13 reports
                    ' missing second- or third-level centres.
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

                    ' Return codes for the remaining references: contract -9, priority -10,
                    ' coverage -11, support group -12, supplier -8.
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

                    NomeParametroSQL = "@SIDFornitore"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Fornitore

                    ' Trim from Microsoft.VisualBasic returns an empty string for Nothing. A null
                    ' text argument therefore reaches the procedure as an empty string, not as
                    ' DBNull. VarChar parameters have no size set, so the size is taken from the
                    ' value.
                    NomeParametroSQL = "@NumeroBolla"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Trim(NumeroBolla)

                    ' SqlDbType.DateTime accepts only dates from the year 1753 onward. An earlier
                    ' Date, such as the default Date value, makes ExecuteNonQuery throw, which is
                    ' recorded as 1001 below.
                    NomeParametroSQL = "@DataBolla"
                    TipoParametroSQL = SqlDbType.DateTime
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = DataBolla

                    NomeParametroSQL = "@DataDecorrenzaGaranzia"
                    TipoParametroSQL = SqlDbType.DateTime
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = DataDecorrenzaGaranzia

                    ' A Byte covers exactly the TinyInt range of 0 to 255, so any value fits.
                    NomeParametroSQL = "@DurataGaranziaMesi"
                    TipoParametroSQL = SqlDbType.TinyInt
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = DurataGaranziaMesi

                    NomeParametroSQL = "@DescrizioneHardware"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Trim(DescrizioneHardware)

                    NomeParametroSQL = "@AttivaAssistenzaHardware"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = AttivaAssistenzaHardware

                    NomeParametroSQL = "@AttivaAggiornamentoAutomatico"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = AttivaAggiornamentoAutomatico

                    NomeParametroSQL = "@NomeNetBIOS"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Trim(NomeNetBIOS)

                    NomeParametroSQL = "@DominioWorkgroup"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Trim(DominioWorkgroup)

                    NomeParametroSQL = "@NomeSistemaOperativo"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Trim(NomeSistemaOperativo)

                    NomeParametroSQL = "@VersioneSistemaOperativo"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Trim(VersioneSistemaOperativo)

                    NomeParametroSQL = "@ServicePackSistemaOperativo"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Trim(ServicePackSistemaOperativo)

                    NomeParametroSQL = "@LinguaSistemaOperativo"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Trim(LinguaSistemaOperativo)

                    ' A Long maps directly onto BigInt.
                    NomeParametroSQL = "@RAM"
                    TipoParametroSQL = SqlDbType.BigInt
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = RAM

                    NomeParametroSQL = "@TipoCPU"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Trim(TipoCPU)

                    NomeParametroSQL = "@NumeroCPU"
                    TipoParametroSQL = SqlDbType.TinyInt
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = NumeroCPU

                    NomeParametroSQL = "@VelocitàCPU"
                    TipoParametroSQL = SqlDbType.SmallInt
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = VelocitàCPU

                    NomeParametroSQL = "@IndirizzoMAC"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Trim(IndirizzoMAC)

                    NomeParametroSQL = "@IndirizzoIPv4"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Trim(IndirizzoIPv4)

                    NomeParametroSQL = "@IndirizzoIPv6"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Trim(IndirizzoIPV6)

                    NomeParametroSQL = "@SerialNumber"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Trim(SerialNumber)

                    NomeParametroSQL = "@VersioneBIOS"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Trim(VersioneBIOS)

                    NomeParametroSQL = "@DataBIOS"
                    TipoParametroSQL = SqlDbType.DateTime
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = DataBIOS

                    NomeParametroSQL = "@PasswordBIOS"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Trim(PasswordBIOS)

                    NomeParametroSQL = "@Matricola"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Trim(Matricola)

                    NomeParametroSQL = "@Note"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Trim(Note)

                    ' UUID is bound last among the inputs. All parameters are matched by name, not
                    ' by position.
                    NomeParametroSQL = "@UUID"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = UUID

                    ' Any exception here, from the server or from converting a parameter value,
                    ' records code 1001 with the exception text. The Select below is skipped, so
                    ' that text is what the caller sees.
                    Try
                        Comando.ExecuteNonQuery()

                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message

                    End Try

                    If Not ErroreFunzione Then

                        ' The output value is read only after a successful execution, since it is
                        ' meaningful only once the procedure has returned.
                        NumeroErrore = Comando.Parameters("@Ritorno").Value

                        ' A DBNull output cannot be converted to String, and the conversion would
                        ' throw. In that case the message becomes empty, and it may still be
                        ' replaced by the Select below.
                        Try
                            StringaErrore = Comando.Parameters("@StringaErrore").Value

                        Catch ex As Exception
                            StringaErrore = ""

                        End Try

                        ' Only a positive code counts as success; zero and negatives are failures.
                        ' For example, 2 leaves ErroreFunzione False, while 0 or -7 sets it True.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False

                        Else
                            ErroreFunzione = True

                        End If

                        ' Known codes replace the procedure's text with a localized message.
                        ' ErroreFunzione has already been decided above, so this only affects the
                        ' wording.
                        Select Case NumeroErrore

                            Case 1
                                StringaErrore = My.Resources.Resources.Oggetto_hardware_creato_correttamente

                            Case 2
                                StringaErrore = My.Resources.Resources.Oggetto_hardware_modificato_correttamente

                            Case -15
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_La_registrazione_delle_modifiche_degli_oggetti_hardware_è_attivata_ma_il_server_delegato_per_fornire_il_numero_univoco_di_modifica_è_diverso

                            Case -14
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_hardware_non_esiste

                            Case -13
                                StringaErrore = My.Resources.Resources.I_centri_di_costo_di_secondo_o_terzo_livello_non_sono_presenti

                            Case -12
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Il_gruppo_di_supporto_non_esiste

                            Case -11
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_La_copertura_non_esiste

                            Case -10
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_La_priorità_non_esiste

                            Case -9
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Il_contratto_di_assistenza_non_esiste

                            Case -8
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Il_fornitore_non_esiste

                            Case -7
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Tipo_hardware_o_produttore_o_modello_non_presenti

                            Case -6
                                StringaErrore = My.Resources.Resources.L_area_il_sito_il_building_il_piano_la_room_oppure_la_postazione_non_sono_presenti

                            Case -5
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura

                            Case -4
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente

                            Case -3
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software

                            ' For -1 and -2, the text returned in @StringaErrore is kept as the
                            ' message.
                            Case -2, -1

                            ' Any other code, including 0 and positives above 2, gets a generic
                            ' message with the procedure name and number appended. For example, 0
                            ' gives the generic text followed by "(name [0])".
                            Case Else
                                StringaErrore = My.Resources.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"

                        End Select

                    End If

                End If

            End If

            ' Every step after Open catches its own exception, so this Close is reached on every
            ' path where the connection opened. That includes a failed existence check.
            Connessione.Close()

        Else
            ' Open failed, so StringaErrore already holds the exception text and NumeroErrore
            ' stays 0.
            ErroreFunzione = True

        End If

    End Sub

End Class
