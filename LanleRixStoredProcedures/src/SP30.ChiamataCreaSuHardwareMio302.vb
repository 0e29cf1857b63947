' Creates a support call for a hardware item by running a database stored procedure asynchronously
' and turning its return code into a user-facing message. The single method opens its own
' connection, confirms that the procedure named in the schema exists, binds its input and output
' parameters, starts the call and waits for it through SPUtility with a time limit. Outcomes are
' not returned. They are left in class-level state that the caller reads afterwards:
' ErroreFunzione, NumeroErrore, StringaErrore, AnnoRiferimentoInterno and NumeroChiamataInterno.
' The working fields StringaSQL, TabellaSQL, ComandoSQL helpers and the NomeParametroSQL group are
' also instance state, so each call overwrites what the previous one left.
Imports System.Data.SqlClient

Partial Public Class SP30

	' Variabili di stato private per effettuare le chiamate alla base dati

#Region "Procedura di creazione asincrona di una chiamata con la limitazione di definire un solo flags"

	''' <summary>
	''' Server and DataBase pick the connection, and Anno and Chiamata identify the call to create.
	''' Every other argument is passed one-to-one to a procedure parameter. On success,
	''' ErroreFunzione is False and the year and number the procedure assigned are stored in the
	''' internal fields. On any failure, ErroreFunzione is True and StringaErrore explains why.
	''' </summary>
	Friend Sub SPChiamataCreaSuHardwareMio302_ASYNC(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal Anno As Short, ByVal Chiamata As Integer, ByVal Hardware As Guid, ByVal NomeContatto As String, ByVal TelefonoContatto As String, ByVal EMailContatto As String, ByVal Guasto As Guid, ByVal NoteGuasto As String, ByVal Flag1 As Guid, ByVal NoteFlag1 As String, ByVal Flag2 As Guid, ByVal NoteFlag2 As String, ByVal Flag3 As Guid, ByVal NoteFlag3 As String, ByVal Contratto As Guid, ByVal Copertura As Guid, ByVal Priorità As Guid, ByVal GruppoSupporto As Guid)

		' Variabili private
		Dim SPUtility As New SP(ConnectionTimeOut)
		Dim ComandoSQL As SqlCommand
		Dim Connessione As SqlConnection
		' Tracks only the failure to open the connection, kept separate from ErroreFunzione so a
		' dead connection skips both the existence check and the closing of the connection.
		Dim ErroreSistema As Boolean
		' Handle returned by BeginExecuteNonQuery, used both for the wait and for
		' EndExecuteNonQuery or the cancellation.
		Dim RisultatoAsincrono As IAsyncResult

		'Inizializzazione variabili private
		NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPChiamataCreaSuHardwareMio).NomeOggetto
		' Clears the shared result state first, so a caller never sees the error flag or code left
		' by an earlier call on the same instance.
		ErroreFunzione = False
		NumeroErrore = 0
		' The connection string comes from the asynchronous variant, matching the
		' BeginExecuteNonQuery call made later on this connection.
		Connessione = New SqlConnection(StringaConnessioneAsincrona(Server, DataBase))

		' Se non ci sono errori, apre la connessione al server
		Try
			Connessione.Open()
		Catch ex As Exception
			' An open failure leaves NumeroErrore at 0 and keeps the exception text. The final
			' Else branch then raises ErroreFunzione.
			ErroreSistema = True
			StringaErrore = ex.Message
		End Try

		' Se non ci sono errori, verifica l'esistenza della stored procedure
		If Not ErroreSistema Then

			' Verifica l'esistenza del comando nel database
			StringaSQL = "Select * from Sysobjects"
			' object_id returns NULL for a name that does not exist, so no Sysobjects row matches
			' and HasRows is False.
			StringaSQL &= " where id = object_id(@NomeOggetto)"
			ComandoSQL = New SqlCommand(StringaSQL, Connessione)
			' The name is bracketed under the dbo schema and passed as a parameter, so names
			' containing spaces or special characters still resolve.
			ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 776).Value = "[dbo].[" & NomeComando & "]"
			Try
				' TabellaSQL is a shared field, and its reader stays open on this connection until
				' it is closed below.
				TabellaSQL = ComandoSQL.ExecuteReader
			Catch ex As Exception
				ErroreFunzione = True
				StringaErrore = ex.Message
			End Try

			' Effettua il controllo dei risultati ottenuti
			If Not ErroreFunzione Then

				' A SqlConnection without multiple active result sets allows only one open reader,
				' so this reader must be closed before the procedure command reuses the
				' connection.
				With TabellaSQL

					' Effettua il controllo dei risultati ottenuti
					If .HasRows Then
						StringaErrore = ""
						ErroreFunzione = False
					Else
						ErroreFunzione = True
						' A missing procedure ends the call here with NumeroErrore still 0, and
						' the connection is still closed afterwards.
						StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
					End If

					' Chiude il lettore dati rimasto aperto
					.Close()

				End With

			End If

			' Se non ci sono errori, chiama la stored procedure
			If Not ErroreFunzione Then

				' Prepara il comando SQL
				Try
					' The existence-check command is replaced, so parameters added below start
					' from an empty collection.
					ComandoSQL = New SqlCommand(NomeComando, Connessione)
					ComandoSQL.CommandType = CommandType.StoredProcedure
				Catch ex As Exception
					ErroreFunzione = True
					StringaErrore = ex.Message
				End Try

				' Prepara l'elenco dei parametri SQL
				If Not ErroreFunzione Then

					' Parametri del valore di ritorno della funzione
					NomeParametroSQL = "@Ritorno"
					TipoParametroSQL = SqlDbType.Int
					' @Ritorno is an explicit Output parameter rather than a ReturnValue, so the
					' procedure must assign it itself. Its value drives every branch of the Select
					' Case below.
					ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					ParametroSQL.Value = 0
					ParametroSQL.Direction = ParameterDirection.Output

					' parametro dell'eventuale error message generato
					NomeParametroSQL = "@StringaErrore"
					TipoParametroSQL = SqlDbType.NVarChar
					ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					' SqlClient rejects a variable-length output parameter with no size at
					' execution, so 4000 characters are reserved for the message the procedure may
					' write back.
					ParametroSQL.Size = 4000
					ParametroSQL.Value = ""
					ParametroSQL.Direction = ParameterDirection.Output

					' Parametri di input della funzione interna
					NomeParametroSQL = "@SIDOrganizzazione"
					TipoParametroSQL = SqlDbType.UniqueIdentifier
					ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					' Direction is not set here, so it keeps the default of Input.
					ComandoSQL.Parameters(NomeParametroSQL).Value = Organizzazione

					NomeParametroSQL = "@I_AnnoRiferimento"
					TipoParametroSQL = SqlDbType.SmallInt
					ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					ComandoSQL.Parameters(NomeParametroSQL).Direction = ParameterDirection.Input
					ComandoSQL.Parameters(NomeParametroSQL).Value = Anno

					' The year and number are sent as inputs, and the procedure reports the values
					' it actually used through the two output parameters that follow.
					NomeParametroSQL = "@I_NumeroChiamata"
					TipoParametroSQL = SqlDbType.Int
					ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					ComandoSQL.Parameters(NomeParametroSQL).Direction = ParameterDirection.Input
					ComandoSQL.Parameters(NomeParametroSQL).Value = Chiamata

					' Parametri di output della funzione interna
					NomeParametroSQL = "@O_AnnoRiferimento"
					TipoParametroSQL = SqlDbType.SmallInt
					ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					ComandoSQL.Parameters(NomeParametroSQL).Direction = ParameterDirection.Output

					NomeParametroSQL = "@O_NumeroChiamata"
					TipoParametroSQL = SqlDbType.Int
					ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					ComandoSQL.Parameters(NomeParametroSQL).Direction = ParameterDirection.Output

					' Parametri di input della funzione interna
					NomeParametroSQL = "@SIDHardware"
					TipoParametroSQL = SqlDbType.UniqueIdentifier
					ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					ComandoSQL.Parameters(NomeParametroSQL).Value = Hardware

					NomeParametroSQL = "@NomeContatto"
					' The VarChar parameters have no explicit Size, so SqlClient sizes each one
					' from the string assigned to it.
					TipoParametroSQL = SqlDbType.VarChar
					ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					ComandoSQL.Parameters(NomeParametroSQL).Value = NomeContatto

					NomeParametroSQL = "@TelefonoContatto"
					TipoParametroSQL = SqlDbType.VarChar
					ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					ComandoSQL.Parameters(NomeParametroSQL).Value = TelefonoContatto

					NomeParametroSQL = "@EMailContatto"
					TipoParametroSQL = SqlDbType.VarChar
					ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					ComandoSQL.Parameters(NomeParametroSQL).Value = EMailContatto

					NomeParametroSQL = "@SIDGuasto"
					TipoParametroSQL = SqlDbType.UniqueIdentifier
					ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					ComandoSQL.Parameters(NomeParametroSQL).Value = Guasto

					NomeParametroSQL = "@NoteGuasto"
					TipoParametroSQL = SqlDbType.VarChar
					ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					ComandoSQL.Parameters(NomeParametroSQL).Value = NoteGuasto

					NomeParametroSQL = "@SIDFlag1"
					TipoParametroSQL = SqlDbType.UniqueIdentifier
					ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					ComandoSQL.Parameters(NomeParametroSQL).Value = Flag1

					NomeParametroSQL = "@NoteFlag1"
					TipoParametroSQL = SqlDbType.VarChar
					ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					ComandoSQL.Parameters(NomeParametroSQL).Value = NoteFlag1

					NomeParametroSQL = "@SIDFlag2"
					TipoParametroSQL = SqlDbType.UniqueIdentifier
					ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					ComandoSQL.Parameters(NomeParametroSQL).Value = Flag2

					NomeParametroSQL = "@NoteFlag2"
					TipoParametroSQL = SqlDbType.VarChar
					ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					ComandoSQL.Parameters(NomeParametroSQL).Value = NoteFlag2

					NomeParametroSQL = "@SIDFlag3"
					TipoParametroSQL = SqlDbType.UniqueIdentifier
					ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					ComandoSQL.Parameters(NomeParametroSQL).Value = Flag3

					NomeParametroSQL = "@NoteFlag3"
					TipoParametroSQL = SqlDbType.VarChar
					ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					ComandoSQL.Parameters(NomeParametroSQL).Value = NoteFlag3

					NomeParametroSQL = "@SIDContratto"
					TipoParametroSQL = SqlDbType.UniqueIdentifier
					ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					ComandoSQL.Parameters(NomeParametroSQL).Value = Contratto

					NomeParametroSQL = "@SIDCopertura"
					TipoParametroSQL = SqlDbType.UniqueIdentifier
					ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					ComandoSQL.Parameters(NomeParametroSQL).Value = Copertura

					NomeParametroSQL = "@SIDPriorità"
					TipoParametroSQL = SqlDbType.UniqueIdentifier
					ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					ComandoSQL.Parameters(NomeParametroSQL).Value = Priorità

					NomeParametroSQL = "@SIDGruppoSupporto"
					TipoParametroSQL = SqlDbType.UniqueIdentifier
					ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					ComandoSQL.Parameters(NomeParametroSQL).Value = GruppoSupporto

					' Chiama la stored procedure
					Try
						' A failure to start the call sets code 1001. This is positive even though
						' ErroreFunzione is True, so callers must test the flag rather than the
						' sign of the code.
						RisultatoAsincrono = ComandoSQL.BeginExecuteNonQuery
					Catch ex As Exception
						ErroreFunzione = True
						NumeroErrore = 1001
						StringaErrore = ex.Message
					End Try

					' The wait is entered only when the asynchronous call actually started. A
					' False result from the wait leads to the cancellation branch.
					If Not ErroreFunzione Then

						' Attende il completamento della funzione entro il tempo massimo previsto
						If SPUtility.AttendiRitardoQueryAsincrona(RisultatoAsincrono, AsyncQueryTimeOut, SleepThreadTimeOut) Then

							' Here EndExecuteNonQuery is called after the wait reports completion.
							' Any SQL error raised by the procedure surfaces here.
							Try
								ComandoSQL.EndExecuteNonQuery(RisultatoAsincrono)
							Catch ex As Exception
								ErroreFunzione = True
								NumeroErrore = 1001
								StringaErrore = ex.Message
							End Try

							' Se non ci sono errori, recupera i parametri di output della funzione
							If Not ErroreFunzione Then

								' Output parameter values are filled in only after
								' EndExecuteNonQuery has completed, which is why they are read at
								' this point and not earlier.
								NumeroErrore = ComandoSQL.Parameters("@Ritorno").Value

								Try
									' A DBNull message fails the conversion to String, and the
									' Catch replaces it with an empty string.
									StringaErrore = ComandoSQL.Parameters("@StringaErrore").Value
								Catch ex As Exception
									StringaErrore = ""
								End Try

								' Only a positive code counts as success. Zero and every negative
								' code set ErroreFunzione. For example, a code of 0 takes Case
								' Else and yields the unspecified-error text ending in "[0])".
								If NumeroErrore > 0 Then
									ErroreFunzione = False
								Else
									' Non sono stati forniti i dati richiesti per effettuare le operazioni
									ErroreFunzione = True
								End If

								Select Case NumeroErrore
									Case Is > 0

										' Recupera l'anno e il numero della chiamata creata
										Try
											' If the output year cannot be converted, for example
											' because it is DBNull, the year passed in is used
											' instead. The number below falls back the same way.
											AnnoRiferimentoInterno = ComandoSQL.Parameters("@O_AnnoRiferimento").Value
										Catch ex As Exception
											AnnoRiferimentoInterno = Anno
										End Try

										Try
											NumeroChiamataInterno = ComandoSQL.Parameters("@O_NumeroChiamata").Value
										Catch ex As Exception
											NumeroChiamataInterno = Chiamata
										End Try

										' On success, the procedure's message is replaced by a
										' confirmation that joins number and year with a hyphen.
										' For example, number 15 and year 3 produce the text
										' followed by " 15-3.".
										StringaErrore = My.Resources.Chiamata_aperta_modificata_correttamente_con_il_numero & " " & NumeroChiamataInterno & "-" & AnnoRiferimentoInterno & "."

									' Each code from -22 through -3 is mapped to a fixed localized
									' message, which overwrites whatever the procedure wrote into
									' @StringaErrore.
									Case -22
										StringaErrore = My.Resources.Il_server_delegato_per_fornire_il_numero_univoco_del_ticket_non_è_il_server_corrente
									Case -21
										StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Impossibile_modificare_chiamate_preesistenti
									Case -20
										StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_gruppo_di_supporto_non_esiste
									Case -19
										StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_flag3_specificato_non_esiste
									Case -18
										StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_flag2_specificato_non_esiste
									Case -17
										StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_flag1_specificato_non_esiste
									Case -16
										StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_tipo_guasto_non_esiste
									Case -15
										StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_copertura_non_esiste
									Case -14
										StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_priorità_non_esiste
									Case -13
										StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_contratto_di_assistenza_è_scaduto
									Case -12
										StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_contratto_di_assistenza_è_di_tipo_sconosciuto
									Case -11
										StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_contratto_di_assistenza_non_esiste
									Case -10
										StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_assistenza_sull_oggetto_hardware_è_disattivata
									Case -9
										StringaErrore = My.Resources.L_oggetto_non_è_contenuto_all_interno_né_è_di_proprietà_di_una_postazione_associata_all_utente_corrente
									Case -8
										StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_hardware_non_esiste
									Case -7
										StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_organizzazione_è_bloccata
									Case -6
										StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
									Case -5
										StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
									Case -4
										StringaErrore = My.Resources.Il_database_è_in_fase_di_aggiornamento
									Case -3
										StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
									' For -2 and -1 the branches are empty, so StringaErrore keeps
									' the text returned by the procedure, or an empty string if it
									' could not be read.
									Case -2
									Case -1
									' This covers 0 and any code below -22. The command name and
									' the raw code are appended so the unexpected value can be
									' traced.
									Case Else
										StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
								End Select

							End If

						Else
							SPUtility.AnnullaQueryAsincrona(ComandoSQL, RisultatoAsincrono)
							ErroreFunzione = True
							' -1002 marks a wait that ran past AsyncQueryTimeOut. In that case
							' the command is cancelled and ended, and no output parameters are
							' read.
							NumeroErrore = -1002
							StringaErrore = My.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati
						End If

					End If

				End If

			End If

			' Chiude la connessione al server
			Connessione.Close()

		Else
			' This is reached only when Open failed, so the connection was never opened and is not
			' closed. StringaErrore already holds the exception message.
			ErroreFunzione = True
		End If

	End Sub

#End Region

End Class
