' Updates an existing call record by running a stored procedure whose name is looked up from the
' schema catalogue, in two variants that differ only in how the procedure's return code becomes a
' message. Both take the same path: open a connection built from the server and database names,
' confirm through sysobjects that the procedure exists, bind the output and input parameters,
' execute, then read @Ritorno and @StringaErrore back. Neither Sub returns a value; the outcome is
' left in the shared class fields NomeComando, ErroreFunzione, NumeroErrore and StringaErrore, so
' a later call on the same instance overwrites the result of an earlier one. Each step runs only
' if no earlier step recorded an error.
Imports System.Data.SqlClient
Imports LanleRix.Utility

Partial Public Class SP30

#Region "Dichiarazioni"

	' *******************************************************************************
	' Variabili per la gestione degli errori
	' *******************************************************************************

	' ******************************************************************************************
	' Variabili per la gestione dei parametri
	' ******************************************************************************************

	' ******************************************************************************************
	' Variabili per la gestione dei risultati
	' ******************************************************************************************

	' ******************************************************************************************
	' Variabili per la gestione delle query
	' ******************************************************************************************

#End Region

#Region "Chiamate SP"

	''' <summary>
	''' Variant that turns the return code into a resource message through a local Select Case. A
	''' positive code counts as success and zero or a negative code as failure; for example a return
	''' of -11 leaves ErroreFunzione True, NumeroErrore -11 and the message for a missing call,
	''' while a failed Open leaves ErroreFunzione True, NumeroErrore 0 and the exception text.
	''' </summary>
	Friend Sub SPChiamataModificaPropria300(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As System.Guid, ByVal Anno As Short, ByVal Chiamata As Integer, ByVal NomeContatto As String, ByVal TelefonoContatto As String, ByVal EMailContatto As String, ByVal Guasto As System.Guid, ByVal NoteGuasto As String, ByVal Flag1 As System.Guid, ByVal NoteFlag1 As String, ByVal Flag2 As System.Guid, ByVal NoteFlag2 As String, ByVal Flag3 As System.Guid, ByVal NoteFlag3 As String)
		' False by default and set only when Open throws; it gates every later database step and
		' routes to the final Else branch.
		Dim ErroreConnessione As Boolean

		' The same name taken from the schema table is used both for the existence check and for
		' the command, so the check always tests the procedure that will be called.
		NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPChiamataModificaPropria).NomeOggetto

		' Resets the shared outcome fields so that a result left by an earlier call on this
		' instance is not reported for this one.
		ErroreFunzione = False

		' Stays 0 unless the procedure runs or its execution throws, so a caller seeing 0 with an
		' error knows the failure came before execution.
		NumeroErrore = 0

		Dim Connessione As System.Data.SqlClient.SqlConnection = New System.Data.SqlClient.SqlConnection(StringaConnessione(Server, DataBase))

		Try

			' When opening fails only the exception text is kept here; ErroreFunzione is set
			' later, in the Else branch at the end.
			Connessione.Open()

		Catch ex As Exception

			ErroreConnessione = True
			StringaErrore = ex.Message

		End Try

		Dim Comando As SqlCommand

		If Not ErroreConnessione Then

			' ******************************************************************************************
			' Controllo sull'esistenza della stored procedure richiesta
			' ******************************************************************************************
			StringaSQL = "Select * from Sysobjects"

			' object_id resolves the bracketed, schema-qualified name in the connected database,
			' so a row comes back only if an object with that exact dbo name exists; passing the
			' name as a parameter keeps it out of the SQL text.
			StringaSQL &= " where id = object_id(@NomeOggetto)"

			Comando = New SqlCommand(StringaSQL, Connessione)

			Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"

			Try

				' If the query throws, the function is marked in error and both building and
				' running the procedure command are skipped.
				TabellaSQL = Comando.ExecuteReader()

			Catch ex As Exception

				ErroreFunzione = True
				StringaErrore = ex.Message

			End Try

			If Not ErroreFunzione Then

				With TabellaSQL

					' No row means the database lacks the procedure, which is reported with the
					' version-unavailable message instead of failing later at execution time.
					If .HasRows Then

						StringaErrore = ""
						ErroreFunzione = False

					Else

						ErroreFunzione = True
						StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione

					End If

					' The reader has to be closed before the connection runs another command,
					' because a connection without multiple active result sets allows only one
					' open reader at a time.
					.Close()

				End With

			End If
			' ******************************************************************************************

			If Not ErroreFunzione Then

				Try

					' Comando is reused: the existence query is replaced by a command that calls
					' the procedure by name.
					Comando = New SqlCommand(NomeComando, Connessione)

					Comando.CommandType = CommandType.StoredProcedure

				Catch ex As Exception

					ErroreFunzione = True
					StringaErrore = ex.Message

				End Try

				If Not ErroreFunzione Then

					' ******************************************************************************************
					' Parametro @Ritorno
					NomeParametroSQL = "@Ritorno"
					TipoParametroSQL = SqlDbType.Int
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					ParametroSQL.Value = 0
					' The procedure writes its result code into this output parameter, which is
					' read back after execution; the initial 0 is only the value sent in.
					ParametroSQL.Direction = ParameterDirection.Output
					' ******************************************************************************************

					' ******************************************************************************************
					' Parametro @StringaErrore
					NomeParametroSQL = "@StringaErrore"
					TipoParametroSQL = SqlDbType.NVarChar
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					' A variable-length output parameter needs an explicit Size or SqlClient
					' rejects the command; 4000 is the largest non-max NVarChar length, so a
					' longer message from the procedure is cut to 4000 characters.
					ParametroSQL.Size = 4000
					ParametroSQL.Value = ""
					ParametroSQL.Direction = ParameterDirection.Output
					' ******************************************************************************************

					' ******************************************************************************************
					' Parametro @SIDOrganizzazione
					NomeParametroSQL = "@SIDOrganizzazione"
					TipoParametroSQL = SqlDbType.UniqueIdentifier
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					' Each input is added by name and then set through the collection lookup;
					' NomeParametroSQL, TipoParametroSQL and ParametroSQL are shared fields used
					' only as scratch space while the parameter list is built.
					Comando.Parameters(NomeParametroSQL).Value = Organizzazione
					' ******************************************************************************************

					' ******************************************************************************************
					' Parametro @AnnoRiferimento
					NomeParametroSQL = "@AnnoRiferimento"
					TipoParametroSQL = SqlDbType.SmallInt
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					' Anno is a Short, which matches the SmallInt type of this parameter without
					' conversion.
					Comando.Parameters(NomeParametroSQL).Value = Anno
					' ******************************************************************************************

					' ******************************************************************************************
					' Parametro @NumeroChiamata
					NomeParametroSQL = "@NumeroChiamata"
					TipoParametroSQL = SqlDbType.Int
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters(NomeParametroSQL).Value = Chiamata
					' ******************************************************************************************

					' ******************************************************************************************
					' Parametro @NomeContatto
					NomeParametroSQL = "@NomeContatto"
					TipoParametroSQL = SqlDbType.VarChar
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					' Text inputs lose leading and trailing spaces before sending; Visual Basic
					' Trim turns a Nothing argument into an empty string, so no null reaches these
					' parameters.
					Comando.Parameters(NomeParametroSQL).Value = Trim(NomeContatto)
					' ******************************************************************************************

					' ******************************************************************************************
					' Parametro @TelefonoContatto
					NomeParametroSQL = "@TelefonoContatto"
					TipoParametroSQL = SqlDbType.VarChar
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters(NomeParametroSQL).Value = Trim(TelefonoContatto)
					' ******************************************************************************************

					' ******************************************************************************************
					' Parametro @EMailContatto
					NomeParametroSQL = "@EMailContatto"
					TipoParametroSQL = SqlDbType.VarChar
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters(NomeParametroSQL).Value = Trim(EMailContatto)
					' ******************************************************************************************

					' ******************************************************************************************
					' Parametro @SIDGuasto
					NomeParametroSQL = "@SIDGuasto"
					TipoParametroSQL = SqlDbType.UniqueIdentifier
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					' Guid arguments go through unchanged; whether the referenced fault and flags
					' exist is checked by the procedure itself, which reports codes -7 to -10.
					Comando.Parameters(NomeParametroSQL).Value = Guasto
					' ******************************************************************************************

					' ******************************************************************************************
					' Parametro @NoteGuasto
					NomeParametroSQL = "@NoteGuasto"
					TipoParametroSQL = SqlDbType.VarChar
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters(NomeParametroSQL).Value = Trim(NoteGuasto)
					' ******************************************************************************************


					' ******************************************************************************************
					' Parametro @SIDFlag1
					NomeParametroSQL = "@SIDFlag1"
					TipoParametroSQL = SqlDbType.UniqueIdentifier
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters(NomeParametroSQL).Value = Flag1
					' ******************************************************************************************

					' ******************************************************************************************
					' Parametro @NoteFlag1
					NomeParametroSQL = "@NoteFlag1"
					TipoParametroSQL = SqlDbType.VarChar
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters(NomeParametroSQL).Value = Trim(NoteFlag1)
					' ******************************************************************************************

					' ******************************************************************************************
					' Parametro @SIDFlag2
					NomeParametroSQL = "@SIDFlag2"
					TipoParametroSQL = SqlDbType.UniqueIdentifier
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters(NomeParametroSQL).Value = Flag2
					' ******************************************************************************************

					' ******************************************************************************************
					' Parametro @NoteFlag2
					NomeParametroSQL = "@NoteFlag2"
					TipoParametroSQL = SqlDbType.VarChar
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters(NomeParametroSQL).Value = Trim(NoteFlag2)
					' ******************************************************************************************


					' ******************************************************************************************
					' Parametro @SIDFlag3
					NomeParametroSQL = "@SIDFlag3"
					TipoParametroSQL = SqlDbType.UniqueIdentifier
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters(NomeParametroSQL).Value = Flag3
					' ******************************************************************************************

					' ******************************************************************************************
					' Parametro @NoteFlag3
					NomeParametroSQL = "@NoteFlag3"
					TipoParametroSQL = SqlDbType.VarChar
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters(NomeParametroSQL).Value = Trim(NoteFlag3)
					' ******************************************************************************************

					Try

						' Any exception from the call, including errors raised inside the
						' procedure, sets NumeroErrore to 1001 with the exception text and skips
						' reading the output parameters.
						Comando.ExecuteNonQuery()

					Catch ex As Exception

						ErroreFunzione = True
						NumeroErrore = 1001
						StringaErrore = ex.Message

					End Try

					If Not ErroreFunzione Then

						' ******************************************************************************************
						' Parametro @Ritorno
						NumeroErrore = CInt(Comando.Parameters("@Ritorno").Value)

						Try

							' CStr throws when the procedure leaves @StringaErrore NULL, since the
							' value is then DBNull; that case falls back to an empty string.
							StringaErrore = CStr(Comando.Parameters("@StringaErrore").Value)

						Catch ex As Exception

							StringaErrore = ""

						End Try

						' Only positive codes count as success: zero and every negative code set
						' ErroreFunzione True, including -1, whose text is left as the procedure
						' returned it.
						If NumeroErrore > 0 Then

							ErroreFunzione = False

						Else

							ErroreFunzione = True

						End If

						Select Case NumeroErrore

							' Nothing is replaced here, so StringaErrore keeps whatever the
							' procedure put in @StringaErrore while ErroreFunzione stays True.
							Case -1 ' Non esistono dati

							Case 1

								' Code 1 is the only value with a success message; other positive
								' codes still leave ErroreFunzione False but fall to Case Else.
								StringaErrore = My.Resources.Chiamata_modificata_correttamente

							Case -14

								' Codes -3 to -14 each map to a fixed resource message, replacing
								' any text the procedure returned.
								StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_registrazione_delle_modifiche_della_chiamata_è_attivata_ma_il_server_delegato_per_fornire_il_numero_univoco_di_modifica_non_è_il_server_corrente

							Case -13

								StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_chiamata_non_è_assegnata_all_operatore_corrente

							Case -12

								StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_data_di_modifica_della_chiamata_non_può_essere_precedente_alla_data_dell_ultima_modifica_registrata

							Case -11

								StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_chiamata_specificata_non_esiste

							Case -10

								StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_flag1_specificato_non_esiste

							Case -9

								StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_flag2_specificato_non_esiste

							Case -8

								StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_flag3_specificato_non_esiste

							Case -7

								StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_guasto_specificato_non_esiste

							Case -6

								StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_organizzazione_è_bloccata

							Case -5

								StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura_oppure_call_server_diverso

							Case -4

								StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente

							Case -3

								StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software

							Case Else

								' Every unlisted code, including 0, -2 and positive values other
								' than 1, gets the generic message with the procedure name and
								' code appended; a return of 2, for example, gives ErroreFunzione
								' False and a message ending with the procedure name followed by
								' [2].
								StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"

						End Select
						' *************************************************************************************************

					End If

				End If

			End If

			' Reached after every handled failure inside this branch as well as after success; the
			' output values have already been copied into the shared fields, so closing does not
			' lose them.
			Connessione.Close()

		Else

			' A failed Open is flagged here; StringaErrore already holds the exception message and
			' NumeroErrore stays 0.
			ErroreFunzione = True

		End If

	End Sub

	''' <summary>
	''' Same parameters, checks and order of steps as SPChiamataModificaPropria300; only the
	''' translation of the return code differs, going through
	''' FunzioniComuni30.StringaDescrizioneErrore30 instead of a local Select Case.
	''' </summary>
	Friend Sub SPChiamataModificaPropria303(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As System.Guid, ByVal Anno As Short, ByVal Chiamata As Integer, ByVal NomeContatto As String, ByVal TelefonoContatto As String, ByVal EMailContatto As String, ByVal Guasto As System.Guid, ByVal NoteGuasto As String, ByVal Flag1 As System.Guid, ByVal NoteFlag1 As String, ByVal Flag2 As System.Guid, ByVal NoteFlag2 As String, ByVal Flag3 As System.Guid, ByVal NoteFlag3 As String)

		NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPChiamataModificaPropria).NomeOggetto

		ErroreFunzione = False

		NumeroErrore = 0

		Dim Connessione As System.Data.SqlClient.SqlConnection = New System.Data.SqlClient.SqlConnection(StringaConnessione(Server, DataBase))

		' Declared after the connection object here but still False by default, so only a throwing
		' Open sets it.
		Dim ErroreConnessione As Boolean

		Try

			Connessione.Open()

		Catch ex As Exception

			ErroreConnessione = True
			StringaErrore = ex.Message

		End Try

		Dim Comando As SqlCommand

		If Not ErroreConnessione Then

			' ******************************************************************************************
			' Controllo sull'esistenza della stored procedure richiesta
			' ******************************************************************************************
			StringaSQL = "Select * from Sysobjects"

			' The existence check works exactly as in the 300 variant: a dbo object with the
			' schema name must be present or the version-unavailable message is returned.
			StringaSQL &= " where id = object_id(@NomeOggetto)"

			Comando = New SqlCommand(StringaSQL, Connessione)

			Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"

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

					' Closing the reader frees the connection for the procedure command that
					' follows.
					.Close()

				End With

			End If
			' ******************************************************************************************

			If Not ErroreFunzione Then

				Try

					' The existence query command is replaced here as well, so the parameters
					' below go to a fresh command.
					Comando = New SqlCommand(NomeComando, Connessione)

					Comando.CommandType = CommandType.StoredProcedure

				Catch ex As Exception

					ErroreFunzione = True
					StringaErrore = ex.Message

				End Try

				If Not ErroreFunzione Then

					' ******************************************************************************************
					' Parametro @Ritorno
					NomeParametroSQL = "@Ritorno"
					TipoParametroSQL = SqlDbType.Int
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					ParametroSQL.Value = 0
					ParametroSQL.Direction = ParameterDirection.Output
					' ******************************************************************************************

					' ******************************************************************************************
					' Parametro @StringaErrore
					NomeParametroSQL = "@StringaErrore"
					TipoParametroSQL = SqlDbType.NVarChar
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					' Size must be set for this output parameter, and messages longer than 4000
					' characters are cut.
					ParametroSQL.Size = 4000
					ParametroSQL.Value = ""
					ParametroSQL.Direction = ParameterDirection.Output
					' ******************************************************************************************

					' ******************************************************************************************
					' Parametro @SIDOrganizzazione
					NomeParametroSQL = "@SIDOrganizzazione"
					TipoParametroSQL = SqlDbType.UniqueIdentifier
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters(NomeParametroSQL).Value = Organizzazione
					' ******************************************************************************************

					' ******************************************************************************************
					' Parametro @AnnoRiferimento
					NomeParametroSQL = "@AnnoRiferimento"
					TipoParametroSQL = SqlDbType.SmallInt
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters(NomeParametroSQL).Value = Anno
					' ******************************************************************************************

					' ******************************************************************************************
					' Parametro @NumeroChiamata
					NomeParametroSQL = "@NumeroChiamata"
					TipoParametroSQL = SqlDbType.Int
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters(NomeParametroSQL).Value = Chiamata
					' ******************************************************************************************

					' ******************************************************************************************
					' Parametro @NomeContatto
					NomeParametroSQL = "@NomeContatto"
					TipoParametroSQL = SqlDbType.VarChar
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					' Trimming works as in the 300 variant: Nothing becomes an empty string and
					' surrounding spaces are dropped.
					Comando.Parameters(NomeParametroSQL).Value = Trim(NomeContatto)
					' ******************************************************************************************

					' ******************************************************************************************
					' Parametro @TelefonoContatto
					NomeParametroSQL = "@TelefonoContatto"
					TipoParametroSQL = SqlDbType.VarChar
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters(NomeParametroSQL).Value = Trim(TelefonoContatto)
					' ******************************************************************************************

					' ******************************************************************************************
					' Parametro @EMailContatto
					NomeParametroSQL = "@EMailContatto"
					TipoParametroSQL = SqlDbType.VarChar
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters(NomeParametroSQL).Value = Trim(EMailContatto)
					' ******************************************************************************************

					' ******************************************************************************************
					' Parametro @SIDGuasto
					NomeParametroSQL = "@SIDGuasto"
					TipoParametroSQL = SqlDbType.UniqueIdentifier
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters(NomeParametroSQL).Value = Guasto
					' ******************************************************************************************

					' ******************************************************************************************
					' Parametro @NoteGuasto
					NomeParametroSQL = "@NoteGuasto"
					TipoParametroSQL = SqlDbType.VarChar
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters(NomeParametroSQL).Value = Trim(NoteGuasto)
					' ******************************************************************************************


					' ******************************************************************************************
					' Parametro @SIDFlag1
					NomeParametroSQL = "@SIDFlag1"
					TipoParametroSQL = SqlDbType.UniqueIdentifier
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters(NomeParametroSQL).Value = Flag1
					' ******************************************************************************************

					' ******************************************************************************************
					' Parametro @NoteFlag1
					NomeParametroSQL = "@NoteFlag1"
					TipoParametroSQL = SqlDbType.VarChar
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters(NomeParametroSQL).Value = Trim(NoteFlag1)
					' ******************************************************************************************

					' ******************************************************************************************
					' Parametro @SIDFlag2
					NomeParametroSQL = "@SIDFlag2"
					TipoParametroSQL = SqlDbType.UniqueIdentifier
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters(NomeParametroSQL).Value = Flag2
					' ******************************************************************************************

					' ******************************************************************************************
					' Parametro @NoteFlag2
					NomeParametroSQL = "@NoteFlag2"
					TipoParametroSQL = SqlDbType.VarChar
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters(NomeParametroSQL).Value = Trim(NoteFlag2)
					' ******************************************************************************************


					' ******************************************************************************************
					' Parametro @SIDFlag3
					NomeParametroSQL = "@SIDFlag3"
					TipoParametroSQL = SqlDbType.UniqueIdentifier
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters(NomeParametroSQL).Value = Flag3
					' ******************************************************************************************

					' ******************************************************************************************
					' Parametro @NoteFlag3
					NomeParametroSQL = "@NoteFlag3"
					TipoParametroSQL = SqlDbType.VarChar
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters(NomeParametroSQL).Value = Trim(NoteFlag3)
					' ******************************************************************************************

					Try

						' A thrown exception sets NumeroErrore to 1001 and ErroreFunzione True, so
						' the code translation below never sees 1001.
						Comando.ExecuteNonQuery()

					Catch ex As Exception

						ErroreFunzione = True
						NumeroErrore = 1001
						StringaErrore = ex.Message

					End Try

					If Not ErroreFunzione Then

						' ******************************************************************************************
						' Parametro @Ritorno
						NumeroErrore = CInt(Comando.Parameters("@Ritorno").Value)

						Try

							' A NULL message from the procedure arrives as DBNull, makes CStr
							' throw and leaves StringaErrore empty.
							StringaErrore = CStr(Comando.Parameters("@StringaErrore").Value)

						Catch ex As Exception

							StringaErrore = ""

						End Try

						' The success rule matches the 300 variant: only a positive code clears
						' ErroreFunzione.
						If NumeroErrore > 0 Then

							ErroreFunzione = False

						Else

							ErroreFunzione = True

						End If

						' Codes -1 and -2 keep the text the procedure returned; every other code,
						' including success codes, has its text replaced by the shared description
						' lookup.
						If NumeroErrore <> -1 And NumeroErrore <> -2 Then

							' The integer is cast to CodiciErrore30 before the lookup; a Visual
							' Basic enum cast does not check that a matching member exists, so an
							' unlisted code still reaches the lookup, which decides its text.
							StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, CType(NumeroErrore, CodiciErrore30))

						End If
						' *************************************************************************************************

					End If

				End If

			End If

			' As in the 300 variant, the connection is closed once every handled path inside this
			' branch has finished and the outputs are stored.
			Connessione.Close()

		Else

			' Only a failed Open arrives here, with the exception text already in StringaErrore
			' and NumeroErrore left at 0.
			ErroreFunzione = True

		End If

	End Sub

#End Region

End Class
