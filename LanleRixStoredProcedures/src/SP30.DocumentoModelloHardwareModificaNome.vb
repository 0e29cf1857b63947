' Wraps three SQL Server stored procedures: two rename a document attached to a hardware model,
' and one creates or modifies a document attached to a hardware item. Each method opens its own
' connection and looks the procedure up in Sysobjects under the dbo schema. Only if it exists does
' the method bind the parameters, execute it and turn the integer in @Ritorno into a message.
' Nothing is returned: the outcome is left in ErroreFunzione, NumeroErrore and StringaErrore,
' which are not locals and are overwritten by every call, so a caller must read them before
' invoking another method.
Imports System.Data.SqlClient

Partial Public Class SP30

	''' <summary>
	''' Renames a document of a hardware model. Afterwards ErroreFunzione is True on any failure.
	''' NumeroErrore is 0 if the procedure never ran, 1001 if execution threw, and otherwise the
	''' procedure's code. StringaErrore holds either an exception message or a localized text chosen
	''' by that code.
	''' </summary>
	Friend Sub SPDocumentoModelloHardwareModificaNome302( _
		ByVal Server As String, _
		ByVal DataBase As String, _
		ByVal SIDOrganizzazione As Guid, _
		ByVal SIDTipoHardware As Guid, _
		ByVal SIDProduttoreHardware As Guid, _
		ByVal SIDModelloHardware As Guid, _
		ByVal SIDDocumento As Guid, _
		ByVal NomeDocumento As String)

		Dim Connezione As SqlConnection
		Dim Comando As SqlCommand
		' Starts False as an uninitialized Boolean local and is kept apart from ErroreFunzione, so
		' a connection failure can be told apart from later failures.
		Dim ErroreConnessione As Boolean

		'Inizializzo le variabili locali
		NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPDocumentoModelloHardwareModificaNome).NomeOggetto
		' Resetting these values stops the result of a previous call from leaking into this one,
		' because they live outside the method.
		ErroreFunzione = False
		NumeroErrore = 0

		'Preparo la connessione
		Connezione = New SqlConnection(StringaConnessione(Server, DataBase))

		'Apro la connessione
		Try

			Connezione.Open()

		Catch Ex As Exception

			' NumeroErrore stays 0 here; ErroreFunzione is set only in the final Else branch.
			ErroreConnessione = True
			StringaErrore = Ex.Message

		End Try

		If Not ErroreConnessione Then

			'Controllo l'esistenza della stored procedure
			StringaSQL = "Select * from Sysobjects"
			' object_id gives NULL for an unknown name, so no row comes back and the procedure is
			' reported as unavailable for this database version.
			StringaSQL &= " where id = object_id(@NomeOggetto)"
			Comando = New SqlCommand(StringaSQL, Connezione)
			' The name is qualified as [dbo].[name] and passed as a parameter rather than
			' concatenated into the query text.
			Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando & "]"

			Try

				TabellaSQL = Comando.ExecuteReader

			Catch Ex As Exception

				ErroreFunzione = True
				StringaErrore = Ex.Message

			End Try

			If Not ErroreFunzione Then

				With TabellaSQL

					' Any row means the procedure exists; StringaErrore is cleared so the success
					' path starts with no message.
					If .HasRows Then

						StringaErrore = ""
						ErroreFunzione = False

					Else

						ErroreFunzione = True
						StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione

					End If

					' The reader must be closed before the same connection runs the stored
					' procedure, because an open reader would block the next command.
					.Close()

				End With

			End If

			'Preparo la stored procedure
			If Not ErroreFunzione Then

				Try

					' Comando is reused; with CommandType.StoredProcedure the command text is just
					' the procedure name.
					Comando = New SqlCommand(NomeComando, Connezione)
					Comando.CommandType = CommandType.StoredProcedure

				Catch Ex As Exception

					ErroreFunzione = True
					StringaErrore = Ex.Message

				End Try

				If Not ErroreFunzione Then

					'Preparo i parametri
					'1) -----------------------------------
					NomeParametroSQL = "@Ritorno"
					TipoParametroSQL = SqlDbType.Int
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					ParametroSQL.Value = 0
					' @Ritorno is an Output parameter rather than a ReturnValue, so the procedure
					' must declare an OUTPUT parameter with this name; its value is read back
					' after execution.
					ParametroSQL.Direction = ParameterDirection.Output
					'--------------------------------------
					'2) -----------------------------------
					NomeParametroSQL = "@StringaErrore"
					TipoParametroSQL = SqlDbType.NVarChar
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					' Output strings need an explicit size to receive text; 4000 is the NVarChar
					' maximum short of MAX.
					ParametroSQL.Size = 4000
					ParametroSQL.Value = ""
					ParametroSQL.Direction = ParameterDirection.Output
					'--------------------------------------
					'3) -----------------------------------
					NomeParametroSQL = "@SIDOrganizzazione"
					TipoParametroSQL = SqlDbType.UniqueIdentifier
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters(NomeParametroSQL).Value = SIDOrganizzazione
					'--------------------------------------
					'4) -----------------------------------
					NomeParametroSQL = "@SIDTipoHardware"
					TipoParametroSQL = SqlDbType.UniqueIdentifier
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters(NomeParametroSQL).Value = SIDTipoHardware
					'--------------------------------------
					'5) -----------------------------------
					NomeParametroSQL = "@SIDProduttoreHardware"
					TipoParametroSQL = SqlDbType.UniqueIdentifier
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters(NomeParametroSQL).Value = SIDProduttoreHardware
					'--------------------------------------
					'6) -----------------------------------
					NomeParametroSQL = "@SIDModelloHardware"
					TipoParametroSQL = SqlDbType.UniqueIdentifier
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters(NomeParametroSQL).Value = SIDModelloHardware
					'--------------------------------------
					'7) -----------------------------------
					NomeParametroSQL = "@SIDDocumento"
					TipoParametroSQL = SqlDbType.UniqueIdentifier
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters(NomeParametroSQL).Value = SIDDocumento
					'--------------------------------------
					'8) -----------------------------------
					NomeParametroSQL = "@NomeDocumento"
					' The name is sent as non-Unicode VarChar with no explicit size, so the length
					' is inferred from the value.
					TipoParametroSQL = SqlDbType.VarChar
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters(NomeParametroSQL).Value = NomeDocumento
					'--------------------------------------

					'Eseguo la stored procedure
					Try

						Comando.ExecuteNonQuery()

					Catch Ex As Exception

						ErroreFunzione = True
						' 1001 marks a thrown execution error, so it can be told apart from the
						' codes the procedure returns through @Ritorno.
						NumeroErrore = 1001
						StringaErrore = Ex.Message

					End Try

					If Not ErroreFunzione Then

						'Raccolgo i valori di ritorno
						NumeroErrore = CInt(Comando.Parameters("@Ritorno").Value)
						Try
							' A NULL output cannot be converted by CStr, so the catch falls back
							' to an empty string.
							StringaErrore = CStr(Comando.Parameters("@StringaErrore").Value)
						Catch ExceptionCorrezioneTemporanea As Exception
							StringaErrore = ""
						End Try

						' Positive codes mean success; zero and negative codes are failures. For
						' example, 1 gives success, while -8 gives failure with the duplicate-name
						' message.
						If NumeroErrore > 0 Then
							ErroreFunzione = False
						Else
							ErroreFunzione = True
						End If

						' Case -1 keeps the text the procedure wrote into @StringaErrore; every
						' other code replaces it. An unknown code such as -12, or 0, falls to Case
						' Else and yields the generic message plus the procedure name and "[-12]".
						Select Case NumeroErrore

							Case -1

							Case 1

								StringaErrore = My.Resources.Comando_eseguito_correttamente

							Case -9

								StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_documento_specificato_non_esiste

							Case -8

								StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Un_oggetto_con_lo_stesso_nome_è_già_presente

							Case -7

								StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_può_avere_un_nome_vuoto

							Case -6

								StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura

							Case -5

								StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente

							Case -4

								StringaErrore = My.Resources.Il_database_è_in_fase_di_aggiornamento

							Case -3

								StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software

							Case Else

								StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"

						End Select

					End If

				End If

			End If

			'Chiudo la connessione
			Connezione.Close()

		Else

			' The connection never opened; StringaErrore already holds the exception message from
			' Open.
			ErroreFunzione = True

		End If

	End Sub

	''' <summary>
	''' Same steps, parameters and success rule as SPDocumentoModelloHardwareModificaNome302; only
	''' the translation of the return code into StringaErrore differs.
	''' </summary>
	Friend Sub SPDocumentoModelloHardwareModificaNome303( _
		ByVal Server As String, _
		ByVal DataBase As String, _
		ByVal SIDOrganizzazione As Guid, _
		ByVal SIDTipoHardware As Guid, _
		ByVal SIDProduttoreHardware As Guid, _
		ByVal SIDModelloHardware As Guid, _
		ByVal SIDDocumento As Guid, _
		ByVal NomeDocumento As String)

		Dim Connezione As SqlConnection
		Dim Comando As SqlCommand
		Dim ErroreConnessione As Boolean

		'Inizializzo le variabili locali
		NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPDocumentoModelloHardwareModificaNome).NomeOggetto
		' These values are reset for the same reason as in the 302 variant: they persist between
		' calls.
		ErroreFunzione = False
		NumeroErrore = 0

		'Preparo la connessione
		Connezione = New SqlConnection(StringaConnessione(Server, DataBase))

		'Apro la connessione
		Try

			Connezione.Open()

		Catch Ex As Exception

			ErroreConnessione = True
			StringaErrore = Ex.Message

		End Try

		If Not ErroreConnessione Then

			'Controllo l'esistenza della stored procedure
			StringaSQL = "Select * from Sysobjects"
			StringaSQL &= " where id = object_id(@NomeOggetto)"
			Comando = New SqlCommand(StringaSQL, Connezione)
			Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando & "]"

			Try

				' As in the other methods, a failed lookup query skips the procedure entirely and
				' leaves the exception text.
				TabellaSQL = Comando.ExecuteReader

			Catch Ex As Exception

				ErroreFunzione = True
				StringaErrore = Ex.Message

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

					' The reader is closed before the procedure runs on the same connection.
					.Close()

				End With

			End If

			'Preparo la stored procedure
			If Not ErroreFunzione Then

				Try

					Comando = New SqlCommand(NomeComando, Connezione)
					Comando.CommandType = CommandType.StoredProcedure

				Catch Ex As Exception

					ErroreFunzione = True
					StringaErrore = Ex.Message

				End Try

				If Not ErroreFunzione Then

					'Preparo i parametri
					'1) -----------------------------------
					NomeParametroSQL = "@Ritorno"
					TipoParametroSQL = SqlDbType.Int
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					ParametroSQL.Value = 0
					' The procedure must expose @Ritorno as an OUTPUT parameter with this name.
					ParametroSQL.Direction = ParameterDirection.Output
					'--------------------------------------
					'2) -----------------------------------
					NomeParametroSQL = "@StringaErrore"
					TipoParametroSQL = SqlDbType.NVarChar
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					' The explicit size lets the output parameter receive up to 4000 characters.
					ParametroSQL.Size = 4000
					ParametroSQL.Value = ""
					ParametroSQL.Direction = ParameterDirection.Output
					'--------------------------------------
					'3) -----------------------------------
					NomeParametroSQL = "@SIDOrganizzazione"
					TipoParametroSQL = SqlDbType.UniqueIdentifier
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters(NomeParametroSQL).Value = SIDOrganizzazione
					'--------------------------------------
					'4) -----------------------------------
					NomeParametroSQL = "@SIDTipoHardware"
					TipoParametroSQL = SqlDbType.UniqueIdentifier
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters(NomeParametroSQL).Value = SIDTipoHardware
					'--------------------------------------
					'5) -----------------------------------
					NomeParametroSQL = "@SIDProduttoreHardware"
					TipoParametroSQL = SqlDbType.UniqueIdentifier
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters(NomeParametroSQL).Value = SIDProduttoreHardware
					'--------------------------------------
					'6) -----------------------------------
					NomeParametroSQL = "@SIDModelloHardware"
					TipoParametroSQL = SqlDbType.UniqueIdentifier
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters(NomeParametroSQL).Value = SIDModelloHardware
					'--------------------------------------
					'7) -----------------------------------
					NomeParametroSQL = "@SIDDocumento"
					TipoParametroSQL = SqlDbType.UniqueIdentifier
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters(NomeParametroSQL).Value = SIDDocumento
					'--------------------------------------
					'8) -----------------------------------
					NomeParametroSQL = "@NomeDocumento"
					TipoParametroSQL = SqlDbType.VarChar
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters(NomeParametroSQL).Value = NomeDocumento
					'--------------------------------------

					'Eseguo la stored procedure
					Try

						Comando.ExecuteNonQuery()

					Catch Ex As Exception

						ErroreFunzione = True
						' A thrown execution keeps 1001, and the message translation below is
						' skipped.
						NumeroErrore = 1001
						StringaErrore = Ex.Message

					End Try

					If Not ErroreFunzione Then

						'Raccolgo i valori di ritorno
						NumeroErrore = CInt(Comando.Parameters("@Ritorno").Value)
						Try
							' The procedure's text is read first, because codes -1 and -2 keep it
							' unchanged.
							StringaErrore = CStr(Comando.Parameters("@StringaErrore").Value)
						Catch ExceptionCorrezioneTemporanea As Exception
							StringaErrore = ""
						End Try

						' The success rule is identical to the 302 variant: positive codes mean
						' success, zero and negative codes mean failure.
						If NumeroErrore > 0 Then
							ErroreFunzione = False
						Else
							ErroreFunzione = True
						End If

						' For -1 and -2 the procedure's own text is kept. Every other code,
						' including the success code 1, is cast to CodiciErrore30 and passed with
						' the procedure name to FunzioniComuni30.StringaDescrizioneErrore30. For
						' example, -9 becomes StringaDescrizioneErrore30(NomeComando, -9).
						If NumeroErrore <> -1 And NumeroErrore <> -2 Then
							StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, CType(NumeroErrore, CodiciErrore30))
						End If

					End If

				End If

			End If

			'Chiudo la connessione
			Connezione.Close()

		Else

			' Connection failure; the Open exception message is already in StringaErrore and
			' NumeroErrore stays 0.
			ErroreFunzione = True

		End If

	End Sub

	Friend Sub SPDocumentoHardwareCreaOModifica300( _
		ByVal Server As String, _
		ByVal DataBase As String, _
		ByVal SIDOrganizzazione As Guid, _
		ByVal SIDHardware As Guid, _
		ByVal SIDDocumento As Guid, _
		ByVal NomeDocumento As String, _
		ByVal IsLink As Boolean, _
		ByVal ImageDocumento() As Byte)

		Dim Connezione As SqlConnection
		Dim Comando As SqlCommand
		Dim ErroreConnessione As Boolean

		'Inizializzo le variabili locali
		NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPDocumentoHardwareCreaOModifica).NomeOggetto
		ErroreFunzione = False
		NumeroErrore = 0

		'Preparo la connessione
		Connezione = New SqlConnection(StringaConnessione(Server, DataBase))

		'Apro la connessione
		Try

			' Opening can fail for a bad server or database; that case is handled in the final
			' Else branch.
			Connezione.Open()

		Catch Ex As Exception

			ErroreConnessione = True
			StringaErrore = Ex.Message

		End Try

		If Not ErroreConnessione Then

			'Controllo l'esistenza della stored procedure
			StringaSQL = "Select * from Sysobjects"
			StringaSQL &= " where id = object_id(@NomeOggetto)"
			Comando = New SqlCommand(StringaSQL, Connezione)
			Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando & "]"

			Try

				TabellaSQL = Comando.ExecuteReader

			Catch Ex As Exception

				ErroreFunzione = True
				StringaErrore = Ex.Message

			End Try

			If Not ErroreFunzione Then

				With TabellaSQL

					' If the procedure is missing, execution is skipped and the "not available for
					' this version" message is kept.
					If .HasRows Then

						StringaErrore = ""
						ErroreFunzione = False

					Else

						ErroreFunzione = True
						StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione

					End If

					' The reader is closed so that the same connection can execute the procedure.
					.Close()

				End With

			End If

			'Preparo la stored procedure
			If Not ErroreFunzione Then

				Try

					Comando = New SqlCommand(NomeComando, Connezione)
					Comando.CommandType = CommandType.StoredProcedure

				Catch Ex As Exception

					ErroreFunzione = True
					StringaErrore = Ex.Message

				End Try

				If Not ErroreFunzione Then

					'Preparo i parametri
					'1) -----------------------------------
					NomeParametroSQL = "@Ritorno"
					TipoParametroSQL = SqlDbType.Int
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					ParametroSQL.Value = 0
					' @Ritorno is the only output; there is no text output, unlike the rename
					' procedure.
					ParametroSQL.Direction = ParameterDirection.Output
					'--------------------------------------
					'2) -----------------------------------
					NomeParametroSQL = "@SIDOrganizzazione"
					TipoParametroSQL = SqlDbType.UniqueIdentifier
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters(NomeParametroSQL).Value = SIDOrganizzazione
					'--------------------------------------
					'3) -----------------------------------
					NomeParametroSQL = "@SIDHardware"
					TipoParametroSQL = SqlDbType.UniqueIdentifier
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters(NomeParametroSQL).Value = SIDHardware
					'--------------------------------------
					'4) -----------------------------------
					NomeParametroSQL = "@SIDDocumento"
					TipoParametroSQL = SqlDbType.UniqueIdentifier
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters(NomeParametroSQL).Value = SIDDocumento
					'--------------------------------------
					'5) -----------------------------------
					NomeParametroSQL = "@NomeDocumento"
					TipoParametroSQL = SqlDbType.VarChar
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					' As in the rename methods, the name is sent as VarChar, with its length taken
					' from the value.
					Comando.Parameters(NomeParametroSQL).Value = NomeDocumento
					'--------------------------------------
					'6) -----------------------------------
					NomeParametroSQL = "@IsLink"
					TipoParametroSQL = SqlDbType.Bit
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					' The Boolean maps to a SQL bit, where True is 1.
					Comando.Parameters(NomeParametroSQL).Value = IsLink
					'--------------------------------------
					'7) -----------------------------------
					NomeParametroSQL = "@ImageDocumento"
					TipoParametroSQL = SqlDbType.Image
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					' The byte array is sent as an Image-typed parameter, holding the document's
					' binary content.
					Comando.Parameters(NomeParametroSQL).Value = ImageDocumento
					'--------------------------------------

					'Eseguo la stored procedure
					Try

						Comando.ExecuteNonQuery()

					Catch Ex As Exception

						ErroreFunzione = True
						' Execution exceptions get 1001 so they stay distinct from the procedure's
						' own codes.
						NumeroErrore = 1001
						StringaErrore = Ex.Message

					End Try

					If Not ErroreFunzione Then

						'Raccolgo i valori di ritorno
						NumeroErrore = CInt(Comando.Parameters("@Ritorno").Value)
						' Both 1 (created) and 2 (modified) are positive and count as success.
						If NumeroErrore > 0 Then
							ErroreFunzione = False
						Else
							ErroreFunzione = True
						End If

						' These codes do not match the rename mapping. Here -9 means a duplicate
						' name, -8 a missing object and -7 a missing parent. In the 302 variant,
						' -9 means the document does not exist and -8 means a duplicate name.
						Select Case NumeroErrore

							Case 1

								StringaErrore = My.Resources.Oggetto_creato_correttamente

							Case -1

								' -1 and -2 share one generic execution-error message; since there
								' is no text output, the procedure's own details are not available
								' here.
								StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando

							Case 2

								StringaErrore = My.Resources.Oggetto_modificato_correttamente

							Case -2

								StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando

							Case -9

								StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Un_oggetto_con_lo_stesso_nome_è_già_presente

							Case -8

								StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste

							Case -7

								StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_padre_non_esiste

							Case -6

								StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_può_avere_un_nome_vuoto

							Case -5

								StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura

							Case -4

								StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente

							Case -3

								StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software

							Case Else

								' Any other code, including 0, gives the generic message with the
								' procedure name and code, for example "(name [-10])".
								StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"

						End Select

					End If

				End If

			End If

			'Chiudo la connessione
			Connezione.Close()

		Else

			' The connection failed to open, so the method reports failure with the Open exception
			' text.
			ErroreFunzione = True

		End If

	End Sub

End Class
