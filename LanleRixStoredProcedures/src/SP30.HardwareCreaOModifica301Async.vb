' Creates or updates one hardware record by calling a stored procedure asynchronously and reports
' the outcome through the class-level fields ErroreFunzione, NumeroErrore and StringaErrore
' instead of a return value. The method runs in a fixed order: open a connection, confirm in
' Sysobjects that the procedure exists, bind two output and many input parameters, start the call,
' and wait on it through the helper class SP. When the wait ends in time, the procedure's @Ritorno
' code is mapped to a localized message. When it does not, the query is cancelled. Callers must
' read the three result fields after the call returns.
Imports System.Data.SqlClient
Partial Public Class SP30

#Region " Dichiarazioni "

#End Region

#Region " Metodi "

	Friend Sub SPHardwareCreaOModifica301_ASYNC(Server As String, DataBase As String, Organizzazione As Guid, Area As Guid, Sito As Guid, Building As Guid, Piano As Guid, Room As Guid, Postazione As Guid, Hardware As Guid, TipoHardware As Guid, ProduttoreHardware As Guid, ModelloHardware As Guid, CentroCosto As Guid, CentroSubCosto As Guid, CentroSubSubCosto As Guid, Contratto As Guid, Priorità As Guid, Copertura As Guid, GruppoSupporto As Guid, Fornitore As Guid, NumeroBolla As String, DataBolla As Date, DataDecorrenzaGaranzia As Date, DurataGaranziaMesi As Byte, DescrizioneHardware As String, AttivaAssistenzaHardware As Boolean, AttivaAggiornamentoAutomatico As Boolean, NomeNetBIOS As String, DominioWorkgroup As String, NomeSistemaOperativo As String, VersioneSistemaOperativo As String, ServicePackSistemaOperativo As String, LinguaSistemaOperativo As String, RAM As Long, TipoCPU As String, NumeroCPU As Byte, VelocitàCPU As Integer, IndirizzoMAC As String, IndirizzoIPv4 As String, IndirizzoIPV6 As String, SerialNumber As String, VersioneBIOS As String, DataBIOS As Date, PasswordBIOS As String, Matricola As String, Note As String, UUID As Guid)

		Dim ErroreApertura As Boolean, RisultatoAsincrono As IAsyncResult
		Dim Connessione As SqlConnection
		Dim Comando As SqlCommand
		' The helper is built with the class's ConnectionTimeOut and is used only to wait for, or
		' cancel, the asynchronous execution further down.
		Dim SP As New SP(ConnectionTimeOut)

		' The procedure name is looked up from the schema table by code rather than written
		' inline. The same name is then used for the existence check, the command text and the
		' generic error message.
		NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPHardwareCreaOModifica).NomeOggetto

		' The result fields are shared class state, so they are reset first to keep values from an
		' earlier call from leaking into this one.
		ErroreFunzione = False : NumeroErrore = 0

		' The asynchronous variant of the connection string is used because the command is later
		' started with BeginExecuteNonQuery rather than executed synchronously.
		Connessione = New SqlConnection(StringaConnessioneAsincrona(Server, DataBase))
		Try
			Connessione.Open()
		Catch Errore As Exception
			' A failed open keeps the exception text but leaves NumeroErrore at 0. The Else branch
			' at the end then sets ErroreFunzione.
			ErroreApertura = True
			StringaErrore = Errore.Message
		End Try

		If Not ErroreApertura Then

			' Probes the catalog for an object with the procedure's name so that a database
			' without it gets a clear message instead of a SQL error.
			StringaSQL = "Select * from Sysobjects"
			StringaSQL += " where id = object_id(N'[dbo].[" & NomeComando & "]')"
			Comando = New SqlCommand(StringaSQL, Connessione)
			Try
				' TabellaSQL is a class-level reader that has to be closed before the next command
				' runs on the same connection.
				TabellaSQL = Comando.ExecuteReader
			Catch Errore As Exception
				ErroreFunzione = True
				StringaErrore = Errore.Message
			End Try
			If Not ErroreFunzione Then
				With TabellaSQL
					' Any row means the object exists. No rows means this database does not
					' provide the procedure, and every later step is skipped.
					If .HasRows Then
						StringaErrore = ""
						ErroreFunzione = False
					Else
						ErroreFunzione = True
						StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
					End If
					' Closed on both branches, because an open reader would block the
					' stored-procedure command on this connection.
					.Close()
				End With
			End If

			If Not ErroreFunzione Then

				Try
					' Building the command is wrapped separately so that a failure here still
					' reaches the Close call below.
					Comando = New SqlCommand(NomeComando, Connessione)
					Comando.CommandType = CommandType.StoredProcedure
				Catch Errore As Exception
					ErroreFunzione = True
					StringaErrore = Errore.Message
				End Try

				If Not ErroreFunzione Then

					' The return code comes back as an output parameter. Its value decides both
					' ErroreFunzione and which message is shown.
					NomeParametroSQL = "@Ritorno"
					TipoParametroSQL = SqlDbType.Int
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					ParametroSQL.Value = 0
					ParametroSQL.Direction = ParameterDirection.Output

					' Output string parameters need an explicit Size. Here 4000 characters are
					' reserved for the text the procedure may return.
					NomeParametroSQL = "@StringaErrore"
					TipoParametroSQL = SqlDbType.NVarChar
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					ParametroSQL.Size = 4000
					ParametroSQL.Value = ""
					ParametroSQL.Direction = ParameterDirection.Output

					' This is always filled with the resource text for creating a new hardware
					' object, whether the procedure ends up creating or modifying the record.
					NomeParametroSQL = "@CausalePrimoTrasferimento"
					TipoParametroSQL = SqlDbType.VarChar
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters.Item(NomeParametroSQL).Value = My.Resources.Creazione_nuovo_oggetto_hardware

					' The Guid parameters below are bound in the same sequence as the method's
					' arguments. ADO.NET matches stored-procedure parameters by name, so their
					' order is not significant.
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

					NomeParametroSQL = "@SIDHardware"
					TipoParametroSQL = SqlDbType.UniqueIdentifier
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					ParametroSQL.Value = Hardware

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

					' Trim strips surrounding spaces, and a Nothing argument is passed as an empty
					' string rather than as NULL. The same rule applies to every trimmed text
					' field below.
					NomeParametroSQL = "@NumeroBolla"
					TipoParametroSQL = SqlDbType.VarChar
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					ParametroSQL.Value = Trim(NumeroBolla)

					' Date values are never Nothing in VB. A default date is therefore sent as a
					' real DateTime value, not as NULL.
					NomeParametroSQL = "@DataBolla"
					TipoParametroSQL = SqlDbType.DateTime
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					ParametroSQL.Value = DataBolla

					NomeParametroSQL = "@DataDecorrenzaGaranzia"
					TipoParametroSQL = SqlDbType.DateTime
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					ParametroSQL.Value = DataDecorrenzaGaranzia

					' A Byte argument matches SQL TinyInt, so the 0 to 255 range is enforced by
					' the parameter type itself. The same holds for NumeroCPU.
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

					' RAM is a Long and maps to BigInt, so large byte or kilobyte counts fit
					' without conversion.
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

					NomeParametroSQL = "@UUID"
					TipoParametroSQL = SqlDbType.UniqueIdentifier
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					ParametroSQL.Value = UUID

					Try
						' Execution starts without blocking. The IAsyncResult is the handle later
						' passed to the wait, end and cancel calls.
						RisultatoAsincrono = Comando.BeginExecuteNonQuery
					Catch Errore As Exception
						ErroreFunzione = True
						' -101 marks a failure to start the command, as distinct from a failure
						' while completing it (1001) or a timeout (-1002).
						NumeroErrore = -101
						StringaErrore = Errore.Message
					End Try
					If Not ErroreFunzione Then

						' The helper decides whether the query finished within the limits set by
						' these two arguments. True leads to collecting the result, and False
						' leads to cancellation in the Else branch.
						If SP.AttendiRitardoQueryAsincrona(RisultatoAsincrono, 2, 10) Then

							Try
								' EndExecuteNonQuery raises any SQL error from the procedure.
								' Output parameters can only be read once it has returned.
								Comando.EndExecuteNonQuery(RisultatoAsincrono)
							Catch Errore As Exception
								ErroreFunzione = True
								NumeroErrore = 1001
								StringaErrore = Errore.Message
							End Try

							If Not ErroreFunzione Then

								' The procedure's return code overwrites NumeroErrore, so from
								' here on NumeroErrore holds the procedure's own status rather
								' than a local code.
								NumeroErrore = Comando.Parameters.Item("@Ritorno").Value
								Try
									' The procedure may leave the output as DBNull. Converting
									' that to String throws, and the handler then falls back to an
									' empty string.
									StringaErrore = Comando.Parameters.Item("@StringaErrore").Value
								Catch Errore As Exception
									StringaErrore = ""
								End Try

								' Only a positive return code counts as success. For example, 2
								' leaves ErroreFunzione False, while 0, -7 or any other
								' non-positive value sets it True.
								If NumeroErrore > 0 Then
									ErroreFunzione = False
								Else
									ErroreFunzione = True
								End If

								' Each known code replaces the procedure's text with a localized
								' resource message. For example, a return of -8 shows the message
								' that the supplier does not exist.
								Select Case NumeroErrore
									' For -1 and -2 the text the procedure returned in
									' @StringaErrore is kept unchanged.
									Case -2, -1
									Case Is = 1
										StringaErrore = My.Resources.Oggetto_hardware_creato_correttamente
									Case Is = 2
										StringaErrore = My.Resources.Oggetto_hardware_modificato_correttamente
									Case -15
										StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_registrazione_delle_modifiche_degli_oggetti_hardware_è_attivata_ma_il_server_delegato_per_fornire_il_numero_univoco_di_modifica_è_diverso
									Case -14
										StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_hardware_non_esiste
									Case -13
										StringaErrore = My.Resources.I_centri_di_costo_di_secondo_o_terzo_livello_non_sono_presenti
									Case -12
										StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_gruppo_di_supporto_non_esiste
									Case -11
										StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_copertura_non_esiste
									Case -10
										StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_priorità_non_esiste
									Case -9
										StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_contratto_di_assistenza_non_esiste
									Case -8
										StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_fornitore_non_esiste
									Case -7
										StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Tipo_hardware_o_produttore_o_modello_non_presenti
									Case -6
										StringaErrore = My.Resources.L_area_il_sito_il_building_il_piano_la_room_oppure_la_postazione_non_sono_presenti
									Case -5
										StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
									Case -4
										StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
									Case -3
										StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
									Case Else
										' Any unlisted code gets the generic message with the
										' procedure name and the number appended. For example, a
										' return of 0 produces the generic text followed by "(name
										' [0])", and ErroreFunzione is True.
										StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
								End Select
							End If
						Else
							' The running command is cancelled before the connection is closed,
							' and -1002 with a timeout message is reported.
							SP.AnnullaQueryAsincrona(Comando, RisultatoAsincrono)
							ErroreFunzione = True
							NumeroErrore = -1002
							StringaErrore = My.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati
						End If
					End If
				End If
			End If
			' Reached on every path where the open succeeded, including the missing-procedure and
			' timeout paths, so the connection is not left open.
			Connessione.Close()
		Else
			' Only reached when the open failed. StringaErrore already holds the exception text
			' from that attempt.
			ErroreFunzione = True
		End If

	End Sub

#End Region

End Class
