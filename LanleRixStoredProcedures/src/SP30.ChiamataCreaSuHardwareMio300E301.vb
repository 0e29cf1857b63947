' Runs one stored procedure that opens a service call against a hardware item, in two variants
' that differ only in how the call year and number travel to and from the server. Each method
' opens its own connection, checks through Sysobjects that the procedure exists under dbo, and
' builds the parameter set. It then starts execution asynchronously and lets an SP helper wait for
' it, cancelling the command when the wait fails. Nothing is returned: results are left in
' class-level state, with ErroreFunzione, NumeroErrore and StringaErrore describing the latest
' call, and AnnoRiferimentoInterno and NumeroChiamataInterno changed only on success.
Partial Public Class SP30
	' ***********************************************************************************
	' VARIABILI PRIVATE DEL MODULO
	' ***********************************************************************************
	' ================================================
	' SCHEMA DATABASE
	' ================================================
	' ================================================
	' GESTIONE DEGLI ERRORI
	' ================================================
	' ================================================
	' GESTIONE PARAMETRI PER STORED PROCEDURES
	' ================================================
	' ================================================
	' PER APERTURA TABELLE SQL (UNA RIGA) E (PIU RIGHE)
	' ================================================
	' ================================================
	' PER GESTIONE CONNESSIONE
	' ================================================
	' ================================================
	' PER GESTIONE RITARDI QUERY IN ASYNC
	' ================================================
	' ================================================
	' PER SEGNALAZIONE CHIAMATE NEL DB
	' ================================================
	' ================================================
	' PER UTILIZZO CHIAMATE COPERTE
	' ================================================

	Friend Sub SPChiamataCreaSuHardwareMio300_ASYNC(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal Anno As Short, ByVal Chiamata As Integer, ByVal Hardware As Guid, ByVal NomeContatto As String, ByVal TelefonoContatto As String, ByVal EMailContatto As String, ByVal NoteGuasto As String)
		' Variant 300 sends year and call number through InputOutput parameters and reads the
		' assigned values back from the same parameters. Outcome codes: positive means success, -1
		' and -2 keep the procedure's own text, -3 to -19 map to fixed resource texts, 1001 is an
		' exception while starting or ending execution, and -1002 is a failed wait.
		Dim Connessione As SqlClient.SqlConnection
		Dim Comando As SqlClient.SqlCommand
		Dim ErroreConnessione As Boolean = False
		Dim RisultatoAsincrono As IAsyncResult = Nothing
		' The helper is used only to wait for the asynchronous execution and to cancel it.
		Dim GestoreSP As New SP(ConnectionTimeOut)

		' The name comes from the schema table. Both variants look up the same object code, so
		' they call the same procedure name with different parameter sets.
		NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPChiamataCreaSuHardwareMio).NomeOggetto
		' Reset before any work so a failure later in this call is not masked by values from an
		' earlier call; StringaErrore is overwritten on every path instead.
		ErroreFunzione = False
		NumeroErrore = 0
		Connessione = New SqlClient.SqlConnection(StringaConnessioneAsincrona(Server, DataBase))
		Try
			' A failed Open skips all database work; the Else branch at the end then sets
			' ErroreFunzione, with StringaErrore holding the exception text and NumeroErrore left
			' at 0.
			Connessione.Open()
		Catch ex As Exception
			ErroreConnessione = True
			StringaErrore = ex.Message
		End Try
		If Not ErroreConnessione Then
			' object_id returns NULL for an unknown name, so no row matches and HasRows is False.
			StringaSQL = "Select * from Sysobjects"
			StringaSQL &= " where id = object_id(@NomeOggetto)"
			Comando = New SqlClient.SqlCommand(StringaSQL, Connessione)
			' The dbo-qualified, bracketed name is passed as a parameter rather than concatenated
			' into the SQL text.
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
						' A missing procedure stops the call before any parameter is built, with
						' NumeroErrore still 0.
						ErroreFunzione = True
						StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
					End If
					' The reader must be closed before the next command runs on this connection,
					' since a SqlConnection allows one open reader at a time unless MARS is
					' enabled.
					.Close()
				End With
			End If
			If Not ErroreFunzione Then
				Try
					' With CommandType.StoredProcedure, SqlClient calls the procedure by name and
					' binds parameters by name, so the order of the Add calls below does not
					' matter.
					Comando = New SqlClient.SqlCommand(NomeComando, Connessione)
					Comando.CommandType = CommandType.StoredProcedure
				Catch ex As Exception
					ErroreFunzione = True
					StringaErrore = ex.Message
				End Try
				If Not ErroreFunzione Then
					' @Ritorno carries the outcome code that drives the Select Case after
					' execution.
					NomeParametroSQL = "@Ritorno"
					TipoParametroSQL = SqlDbType.Int
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					ParametroSQL.Value = 0
					ParametroSQL.Direction = ParameterDirection.Output
					NomeParametroSQL = "@StringaErrore"
					TipoParametroSQL = SqlDbType.NVarChar
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					' A variable-length output parameter needs an explicit Size to receive its
					' value; 4000 is the largest non-MAX nvarchar length.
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
					' InputOutput lets the procedure replace the sent year; the success branch
					' reads the value back from this same parameter.
					Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput
					Comando.Parameters(NomeParametroSQL).Value = Anno
					NomeParametroSQL = "@NumeroChiamata"
					TipoParametroSQL = SqlDbType.Int
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput
					Comando.Parameters(NomeParametroSQL).Value = Chiamata
					NomeParametroSQL = "@SIDHardware"
					TipoParametroSQL = SqlDbType.UniqueIdentifier
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters(NomeParametroSQL).Value = Hardware
					NomeParametroSQL = "@NoteGuasto"
					' No Size is set on these VarChar inputs, so SqlClient sizes each one from its
					' value at execution.
					TipoParametroSQL = SqlDbType.VarChar
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters(NomeParametroSQL).Value = NoteGuasto
					NomeParametroSQL = "@NomeContatto"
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
					Try
						' Returns without waiting for the server. An exception here is recorded
						' with code 1001, which is positive even though ErroreFunzione is True, so
						' callers must test ErroreFunzione rather than the sign of NumeroErrore.
						RisultatoAsincrono = Comando.BeginExecuteNonQuery()
					Catch ex As Exception
						ErroreFunzione = True
						NumeroErrore = 1001
						StringaErrore = ex.Message
					End Try
					If Not ErroreFunzione Then
						' AsyncQueryTimeOut is narrowed to Short, so a value above 32767 makes
						' CShort throw outside any Try. A True result leads to EndExecuteNonQuery;
						' False leads to cancellation.
						If GestoreSP.AttendiRitardoQueryAsincrona(RisultatoAsincrono, CShort(AsyncQueryTimeOut), SleepThreadTimeOut) Then
							Try
								' Server errors raised during execution surface here, and output
								' parameter values are available only after this call completes.
								Comando.EndExecuteNonQuery(RisultatoAsincrono)
							Catch ex As Exception
								ErroreFunzione = True
								NumeroErrore = 1001
								StringaErrore = ex.Message
							End Try
							If Not ErroreFunzione Then
								' Not guarded: @Ritorno must come back as a non-null integer.
								NumeroErrore = CInt(Comando.Parameters("@Ritorno").Value)
								Try
									' CStr cannot convert DBNull, so a NULL @StringaErrore falls
									' back to an empty string.
									StringaErrore = CStr(Comando.Parameters("@StringaErrore").Value)
								Catch ex As Exception
									StringaErrore = ""
								End Try
								' Only strictly positive codes count as success; 0 is a failure
								' and reaches Case Else.
								If NumeroErrore > 0 Then
									ErroreFunzione = False
								Else
									ErroreFunzione = True
								End If
								Select Case NumeroErrore
									Case Is > 0
										' Example: @Ritorno 1, @NumeroChiamata 42 and
										' @AnnoRiferimento 24 produce the success text followed by
										' "42-24.". These conversions are unguarded, unlike
										' variant 301.
										AnnoRiferimentoInterno = CInt(Comando.Parameters("@AnnoRiferimento").Value)
										NumeroChiamataInterno = CLng(Comando.Parameters("@NumeroChiamata").Value)
										StringaErrore = My.Resources.Chiamata_aperta_modificata_correttamente_con_il_numero & " " & CStr(NumeroChiamataInterno) & "-" & CStr(AnnoRiferimentoInterno) & "."
									' Empty on purpose: for -1 and -2, StringaErrore keeps the
									' text the procedure returned in @StringaErrore.
									Case -1, -2
									Case -19
										StringaErrore = My.Resources.Il_server_delegato_per_fornire_il_numero_univoco_del_ticket_non_è_il_server_corrente
									Case -18
										StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Impossibile_modificare_chiamate_preesistenti
									Case -17
										StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_gruppo_di_supporto_non_esiste
									Case -16
										StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_copertura_non_esiste
									Case -15
										StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_priorità_non_esiste
									Case -14
										StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_contratto_di_assistenza_è_scaduto
									Case -13
										StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_contratto_di_assistenza_è_di_tipo_sconosciuto
									Case -12
										StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_contratto_di_assistenza_non_esiste
									Case -11
										StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_assistenza_sull_oggetto_hardware_è_disattivata
									Case -10
										StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_hardware_non_fa_parte_di_una_postazione_assegnata_all_utente
									Case -9
										StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_postazione_non_è_associata_ad_un_utente_Active_Directory_valido
									Case -8
										StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_postazione_non_esiste
									Case -7
										StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_hardware_non_esiste
									Case -6
										StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_organizzazione_è_bloccata
									Case -5
										StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura_oppure_call_server_diverso
									Case -4
										StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
									Case -3
										StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
									' Covers 0 and any negative code outside -1 to -19. For
									' example, 0 gives the unspecified-error text followed by the
									' procedure name and "[0]".
									Case Else
										StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & CStr(NumeroErrore) & "])"
								End Select
							End If
						Else
							' Cancelling and ending the pending command before flagging the error
							' leaves the connection free to be closed.
							GestoreSP.AnnullaQueryAsincrona(Comando, RisultatoAsincrono)
							ErroreFunzione = True
							' -1002 marks a failed wait and lies outside the codes the procedure
							' returns. The command is cancelled and ended on this path, and no output
							' parameter is read.
							NumeroErrore = -1002
							StringaErrore = My.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati
						End If
					End If
				End If
			End If
			' Reached on every path after a successful Open, including timeouts and a missing
			' procedure.
			Connessione.Close()
		Else
			' ErroreConnessione is local, so the failure is reported to callers only through
			' ErroreFunzione and the exception text already in StringaErrore.
			ErroreFunzione = True
		End If
	End Sub

	Friend Sub SPChiamataCreaSuHardwareMio301_ASYNC(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal Anno As Short, ByVal Chiamata As Integer, ByVal Hardware As Guid, ByVal NomeContatto As String, ByVal TelefonoContatto As String, ByVal EMailContatto As String, ByVal NoteGuasto As String)
		' Variant 301 sends year and call number as Input-only @I_ parameters and receives the
		' assigned values through separate Output @O_ parameters. When those outputs cannot be
		' converted, it falls back to the inputs. The existence check, timeout handling and code
		' mapping match variant 300.
		Dim Connessione As SqlClient.SqlConnection
		Dim Comando As SqlClient.SqlCommand
		Dim ErroreConnessione As Boolean = False
		Dim RisultatoAsincrono As IAsyncResult = Nothing
		Dim GestoreSP As New SP(ConnectionTimeOut)

		' This is the same object code as variant 300, so the same procedure name is called, here
		' with the @I_/@O_ parameter set.
		NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPChiamataCreaSuHardwareMio).NomeOggetto
		ErroreFunzione = False
		NumeroErrore = 0
		Connessione = New SqlClient.SqlConnection(StringaConnessioneAsincrona(Server, DataBase))
		Try
			' On failure, only the Else branch at the end runs, setting ErroreFunzione.
			Connessione.Open()
		Catch ex As Exception
			ErroreConnessione = True
			StringaErrore = ex.Message
		End Try
		If Not ErroreConnessione Then
			StringaSQL = "Select * from Sysobjects"
			StringaSQL &= " where id = object_id(@NomeOggetto)"
			Comando = New SqlClient.SqlCommand(StringaSQL, Connessione)
			' This existence check works as in variant 300: no row means the procedure is reported
			' as unavailable for this version.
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
					' The reader is closed before the stored procedure command reuses the
					' connection.
					.Close()
				End With
			End If
			If Not ErroreFunzione Then
				Try
					Comando = New SqlClient.SqlCommand(NomeComando, Connessione)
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
					ParametroSQL.Size = 4000
					ParametroSQL.Value = ""
					ParametroSQL.Direction = ParameterDirection.Output
					NomeParametroSQL = "@SIDOrganizzazione"
					TipoParametroSQL = SqlDbType.UniqueIdentifier
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters(NomeParametroSQL).Value = Organizzazione
					NomeParametroSQL = "@I_AnnoRiferimento"
					TipoParametroSQL = SqlDbType.SmallInt
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					' The input year is sent only; the procedure's chosen year returns through
					' @O_AnnoRiferimento.
					Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.Input
					Comando.Parameters(NomeParametroSQL).Value = Anno
					NomeParametroSQL = "@I_NumeroChiamata"
					TipoParametroSQL = SqlDbType.Int
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.Input
					Comando.Parameters(NomeParametroSQL).Value = Chiamata
					NomeParametroSQL = "@O_AnnoRiferimento"
					TipoParametroSQL = SqlDbType.SmallInt
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					' No value is assigned; the server fills this after execution, and it is read
					' only in the success branch.
					Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.Output
					NomeParametroSQL = "@O_NumeroChiamata"
					TipoParametroSQL = SqlDbType.Int
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.Output
					NomeParametroSQL = "@SIDHardware"
					TipoParametroSQL = SqlDbType.UniqueIdentifier
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters(NomeParametroSQL).Value = Hardware
					NomeParametroSQL = "@NoteGuasto"
					TipoParametroSQL = SqlDbType.VarChar
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters(NomeParametroSQL).Value = NoteGuasto
					NomeParametroSQL = "@NomeContatto"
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
					Try
						' An exception here is recorded as 1001 with ErroreFunzione True, as in
						' variant 300.
						RisultatoAsincrono = Comando.BeginExecuteNonQuery()
					Catch ex As Exception
						ErroreFunzione = True
						NumeroErrore = 1001
						StringaErrore = ex.Message
					End Try
					If Not ErroreFunzione Then
						' The wait has the same Short narrowing and outcome as variant 300: True
						' ends the command, False cancels it.
						If GestoreSP.AttendiRitardoQueryAsincrona(RisultatoAsincrono, CShort(AsyncQueryTimeOut), SleepThreadTimeOut) Then
							Try
								Comando.EndExecuteNonQuery(RisultatoAsincrono)
							Catch ex As Exception
								ErroreFunzione = True
								NumeroErrore = 1001
								StringaErrore = ex.Message
							End Try
							If Not ErroreFunzione Then
								' @Ritorno is converted without a guard, so it must come back as a
								' non-null integer.
								NumeroErrore = CInt(Comando.Parameters("@Ritorno").Value)
								Try
									' A NULL message cannot be converted by CStr and becomes an
									' empty string.
									StringaErrore = CStr(Comando.Parameters("@StringaErrore").Value)
								Catch ex As Exception
									StringaErrore = ""
								End Try
								' Zero and negative codes are failures; success needs a code of at
								' least 1.
								If NumeroErrore > 0 Then
									ErroreFunzione = False
								Else
									ErroreFunzione = True
								End If
								Select Case NumeroErrore
									Case Is > 0
										Try
											' If @O_AnnoRiferimento comes back NULL, CInt throws
											' and the sent year Anno is used instead.
											AnnoRiferimentoInterno = CInt(Comando.Parameters("@O_AnnoRiferimento").Value)
										Catch ex As Exception
											AnnoRiferimentoInterno = Anno
										End Try
										Try
											' Example: with @O_NumeroChiamata NULL and Chiamata
											' 42, the message still shows 42, so the text can
											' report the sent number rather than one assigned by
											' the server.
											NumeroChiamataInterno = CLng(Comando.Parameters("@O_NumeroChiamata").Value)
										Catch ex As Exception
											NumeroChiamataInterno = Chiamata
										End Try
										StringaErrore = My.Resources.Chiamata_aperta_modificata_correttamente_con_il_numero & " " & CStr(NumeroChiamataInterno) & "-" & CStr(AnnoRiferimentoInterno) & "."
									' Empty on purpose: the procedure's own @StringaErrore text
									' stays as the message.
									Case -1, -2
									Case -19
										StringaErrore = My.Resources.Il_server_delegato_per_fornire_il_numero_univoco_del_ticket_non_è_il_server_corrente
									Case -18
										StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Impossibile_modificare_chiamate_preesistenti
									Case -17
										StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_gruppo_di_supporto_non_esiste
									Case -16
										StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_copertura_non_esiste
									Case -15
										StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_priorità_non_esiste
									Case -14
										StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_contratto_di_assistenza_è_scaduto
									Case -13
										StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_contratto_di_assistenza_è_di_tipo_sconosciuto
									Case -12
										StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_contratto_di_assistenza_non_esiste
									Case -11
										StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_assistenza_sull_oggetto_hardware_è_disattivata
									Case -10
										StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_hardware_non_fa_parte_di_una_postazione_assegnata_all_utente
									Case -9
										StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_postazione_non_è_associata_ad_un_utente_Active_Directory_valido
									Case -8
										StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_postazione_non_esiste
									Case -7
										StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_hardware_non_esiste
									Case -6
										StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_organizzazione_è_bloccata
									Case -5
										StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura_oppure_call_server_diverso
									Case -4
										StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
									Case -3
										StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
									' Catches 0 and negatives outside -1 to -19, appending the
									' procedure name and code to the unspecified-error text.
									Case Else
										StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & CStr(NumeroErrore) & "])"
								End Select
							End If
						Else
							' This is the same timeout path as variant 300: cancel first, then
							' flag with -1002 and the time-limit message.
							GestoreSP.AnnullaQueryAsincrona(Comando, RisultatoAsincrono)
							ErroreFunzione = True
							NumeroErrore = -1002
							StringaErrore = My.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati
						End If
					End If
				End If
			End If
			' Runs on every path after a successful Open.
			Connessione.Close()
		Else
			' Without a connection, no outcome code is set and NumeroErrore stays 0.
			ErroreFunzione = True
		End If
	End Sub

End Class
