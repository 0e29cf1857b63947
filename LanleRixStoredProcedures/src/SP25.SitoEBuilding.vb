' Creates, modifies and deletes site and building records by running SQL Server stored procedures,
' and reports each outcome through fields declared outside these methods instead of return values.
' Every method takes the same path: it resolves the procedure name from Schema by a
' CodiceOggetto25 code into NomeComando and opens a connection. It then confirms through
' sysobjects that the procedure exists under dbo, runs it with a SmallInt @Ritorno InputOutput
' parameter plus GUID keys, and turns the returned code into a resource message. Callers read
' ErroreFunzione, NumeroErrore and StringaErrore after the call, because each call overwrites all
' three.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlTypes

Partial Public Class SP25

	''' <summary>
	''' Creates or modifies a site under an organization and area. A returned 1 means created and 2
	''' means modified; the result is left in ErroreFunzione, NumeroErrore and StringaErrore.
	''' </summary>
	Friend Sub NuovoSito(ByVal Server As String, _
                         ByVal DataBase As String, _
                         ByVal Organizzazione As System.Guid, _
                         ByVal Area As System.Guid, _
                         ByVal Sito As System.Guid, _
                         ByVal Descrizione As String)

		' Local flag that starts False and is set only when the connection fails to open, kept
		' apart from ErroreFunzione, which tracks the later steps.
		Dim Errore As Boolean
		Dim ConnessioneSQL As SqlConnection
		Dim ComandoSQL As SqlCommand

		' The name is resolved first because the existence check, the procedure call and the
		' fallback error text all use NomeComando.
		NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPSitoCreaOModifica).NomeOggetto
		' Both are reset so the previous call's outcome cannot carry over; StringaErrore is not
		' reset here, but every path below assigns it.
		ErroreFunzione = False
		NumeroErrore = 0
		ConnessioneSQL = New SqlConnection(StringaConnessione(Server, DataBase))
		' If Open throws, only the message is kept; ErroreFunzione is set in the final Else,
		' NumeroErrore stays 0, and Close is never called on the unopened connection.
		Try
			ConnessioneSQL.Open()
		Catch ex As Exception
			Errore = True
			StringaErrore = ex.Message
		End Try
		If Errore = False Then
			' object_id of '[dbo].[name]' yields the procedure's id, so an empty result means this
			' database lacks the procedure. That case is reported as "not available for this
			' version" rather than as a raw SQL error.
			StringaSQL = "Select * from Sysobjects"
			StringaSQL += " where id = object_id(@NomeOggetto)"
			ComandoSQL = New SqlCommand(StringaSQL, ConnessioneSQL)
			ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"
			Try
				' The reader is stored in the shared TabellaSQL and closed below before the next
				' command runs, since by default a SqlConnection cannot execute another command
				' while a DataReader is open on it.
				TabellaSQL = ComandoSQL.ExecuteReader()
			Catch ex As Exception
				ErroreFunzione = True
				StringaErrore = ex.Message
			End Try
			If ErroreFunzione = False Then
				With TabellaSQL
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
			If ErroreFunzione = False Then
				Try
					' With CommandType.StoredProcedure the command text is just the resolved
					' procedure name, and parameters are matched by name, not position.
					ComandoSQL = New SqlCommand(NomeComando, ConnessioneSQL)
					ComandoSQL.CommandType = CommandType.StoredProcedure
				Catch ex As Exception
					ErroreFunzione = True
					StringaErrore = ex.Message
				End Try
				If ErroreFunzione = False Then
					' @Ritorno is seeded with 0 and sent both ways; the procedure writes its
					' outcome code into it. If the procedure never assigns it, 0 comes back,
					' counts as a failure and falls to Case Else.
					NomeParametroSQL = "@Ritorno"
					ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
					ComandoSQL.Parameters(NomeParametroSQL).Value = 0
					ComandoSQL.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput
					NomeParametroSQL = "@SIDOrganizzazione"
					TipoParametroSQL = SqlDbType.UniqueIdentifier
					ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					ComandoSQL.Parameters(NomeParametroSQL).Value = Organizzazione
					NomeParametroSQL = "@SIDArea"
					TipoParametroSQL = SqlDbType.UniqueIdentifier
					ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					ComandoSQL.Parameters(NomeParametroSQL).Value = Area
					NomeParametroSQL = "@SIDSito"
					TipoParametroSQL = SqlDbType.UniqueIdentifier
					ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					ComandoSQL.Parameters(NomeParametroSQL).Value = Sito
					NomeParametroSQL = "@DescrizioneSito"
					TipoParametroSQL = SqlDbType.VarChar
					ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					ComandoSQL.Parameters(NomeParametroSQL).Value = Descrizione
					Try
						' Any exception from the call is reported with NumeroErrore 1001, which
						' keeps client or SQL exceptions apart from codes the procedure returns;
						' @Ritorno is then not read.
						ComandoSQL.ExecuteNonQuery()
					Catch ex As Exception
						ErroreFunzione = True
						NumeroErrore = 1001
						StringaErrore = ex.Message
					End Try
					If ErroreFunzione = False Then
						' Positive codes are successes and zero or negative codes are failures.
						' For example, 2 gives ErroreFunzione False with the "modified" text,
						' while -6 gives True with the "parent does not exist" text.
						NumeroErrore = CInt(ComandoSQL.Parameters("@Ritorno").Value)
						If NumeroErrore > 0 Then
							ErroreFunzione = False
						Else
							ErroreFunzione = True
						End If
						' -1 and -2 share one message. An unlisted code such as 3 leaves
						' ErroreFunzione False but yields the unspecified-error text with the name
						' and code appended, e.g. "(name [3])".
						Select Case NumeroErrore
							Case 1
								StringaErrore = My.Resources.Oggetto_creato_correttamente
							Case 2
								StringaErrore = My.Resources.Oggetto_modificato_correttamente
							Case -1
								StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
							Case -2
								StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
							Case -8
								StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
							Case -7
								StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Oggetto_di_sistema
							Case -6
								StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_padre_non_esiste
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
			' Reached on every path after a successful open, including a missing procedure or a
			' failed execution, because those steps catch their exceptions.
			ConnessioneSQL.Close()
		Else
			' Open failed, so the call is marked failed; StringaErrore already holds the exception
			' message.
			ErroreFunzione = True
		End If
	End Sub


	''' <summary>
	''' Deletes a site identified by organization, area and site keys. Only 1 is a success code
	''' here, and the negative codes mean different things than in NuovoSito, so the two mapping
	''' tables must not be copied between methods.
	''' </summary>
	Friend Sub EliminaSito(ByVal Server As String, _
                           ByVal DataBase As String, _
                           ByVal Organizzazione As System.Guid, _
                           ByVal Area As System.Guid, _
                           ByVal Sito As System.Guid)

		Dim Errore As Boolean
		Dim ConnessioneSQL As SqlConnection
		Dim ComandoSQL As SqlCommand

		' Same flow as NuovoSito but with the delete procedure; the name again feeds both the
		' sysobjects check and the fallback message.
		NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPSitoElimina).NomeOggetto
		ErroreFunzione = False
		NumeroErrore = 0
		ConnessioneSQL = New SqlConnection(StringaConnessione(Server, DataBase))
		' On failure only the message is kept here; ErroreFunzione is set in the final Else below.
		Try
			ConnessioneSQL.Open()
		Catch ex As Exception
			Errore = True
			StringaErrore = ex.Message
		End Try
		If Errore = False Then
			' A missing procedure stops the method with the version message before any delete is
			' attempted.
			StringaSQL = "Select * from Sysobjects"
			StringaSQL += " where id = object_id(@NomeOggetto)"
			ComandoSQL = New SqlCommand(StringaSQL, ConnessioneSQL)
			ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"
			Try
				TabellaSQL = ComandoSQL.ExecuteReader()
			Catch ex As Exception
				ErroreFunzione = True
				StringaErrore = ex.Message
			End Try
			If ErroreFunzione = False Then
				With TabellaSQL
					If .HasRows Then
						StringaErrore = ""
						ErroreFunzione = False
					Else
						ErroreFunzione = True
						StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
					End If
					' The reader must be closed before the stored procedure runs on the same
					' connection.
					.Close()
				End With
			End If
			If ErroreFunzione = False Then
				Try
					ComandoSQL = New SqlCommand(NomeComando, ConnessioneSQL)
					ComandoSQL.CommandType = CommandType.StoredProcedure
				Catch ex As Exception
					ErroreFunzione = True
					StringaErrore = ex.Message
				End Try
				If ErroreFunzione = False Then
					' Same @Ritorno protocol: 0 sent, outcome code read back; a delete takes no
					' description parameter.
					NomeParametroSQL = "@Ritorno"
					ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
					ComandoSQL.Parameters(NomeParametroSQL).Value = 0
					ComandoSQL.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput
					NomeParametroSQL = "@SIDOrganizzazione"
					TipoParametroSQL = SqlDbType.UniqueIdentifier
					ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					ComandoSQL.Parameters(NomeParametroSQL).Value = Organizzazione
					NomeParametroSQL = "@SIDArea"
					TipoParametroSQL = SqlDbType.UniqueIdentifier
					ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					ComandoSQL.Parameters(NomeParametroSQL).Value = Area
					NomeParametroSQL = "@SIDSito"
					TipoParametroSQL = SqlDbType.UniqueIdentifier
					ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					ComandoSQL.Parameters(NomeParametroSQL).Value = Sito
					Try
						' An exception yields NumeroErrore 1001 and the exception text, and the
						' return code is skipped.
						ComandoSQL.ExecuteNonQuery()
					Catch ex As Exception
						ErroreFunzione = True
						NumeroErrore = 1001
						StringaErrore = ex.Message
					End Try
					If ErroreFunzione = False Then
						' Only 1 has a success message; any other positive value stays a success
						' but gets the unspecified-error text.
						NumeroErrore = CInt(ComandoSQL.Parameters("@Ritorno").Value)
						If NumeroErrore > 0 Then
							ErroreFunzione = False
						Else
							ErroreFunzione = True
						End If
						' In delete procedures -8 means the object is not empty, -7 that it does
						' not exist and -6 a system object, a shift from the create codes where -8
						' is "does not exist".
						Select Case NumeroErrore
							Case 1
								StringaErrore = My.Resources.Oggetto_eliminato_correttamente
							Case -1
								StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
							Case -8
								StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_è_vuoto
							Case -7
								StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
							Case -6
								StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Oggetto_di_sistema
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
			' Closed whether the delete succeeded, was refused by a code or threw.
			ConnessioneSQL.Close()
		Else
			' Connection failure: ErroreFunzione True, NumeroErrore 0, message from the exception.
			ErroreFunzione = True
		End If
	End Sub


	''' <summary>
	''' Creates or modifies a building inside a site, with the same flow and code table as NuovoSito
	''' plus the building key and description.
	''' </summary>
	Friend Sub NuovoBuilding(ByVal Server As String, _
                             ByVal DataBase As String, _
                             ByVal Organizzazione As System.Guid, _
                             ByVal Area As System.Guid, _
                             ByVal Sito As System.Guid, _
                             ByVal Building As System.Guid, _
                             ByVal Descrizione As String)

		Dim Errore As Boolean
		Dim ConnessioneSQL As SqlConnection
		Dim ComandoSQL As SqlCommand

		' Resolves the building create-or-modify procedure, which the sysobjects check below must
		' find under dbo.
		NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPBuildingCreaOModifica).NomeOggetto
		ErroreFunzione = False
		NumeroErrore = 0
		ConnessioneSQL = New SqlConnection(StringaConnessione(Server, DataBase))
		Try
			ConnessioneSQL.Open()
		Catch ex As Exception
			Errore = True
			StringaErrore = ex.Message
		End Try
		If Errore = False Then
			StringaSQL = "Select * from Sysobjects"
			StringaSQL += " where id = object_id(@NomeOggetto)"
			ComandoSQL = New SqlCommand(StringaSQL, ConnessioneSQL)
			ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"
			Try
				' The reader is kept only to test HasRows and is closed before the procedure call.
				TabellaSQL = ComandoSQL.ExecuteReader()
			Catch ex As Exception
				ErroreFunzione = True
				StringaErrore = ex.Message
			End Try
			If ErroreFunzione = False Then
				With TabellaSQL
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
			If ErroreFunzione = False Then
				Try
					ComandoSQL = New SqlCommand(NomeComando, ConnessioneSQL)
					ComandoSQL.CommandType = CommandType.StoredProcedure
				Catch ex As Exception
					ErroreFunzione = True
					StringaErrore = ex.Message
				End Try
				If ErroreFunzione = False Then
					' @Ritorno is seeded with 0 and returns the outcome; the site and building
					' keys identify the target, and the procedure decides between create (1) and
					' modify (2).
					NomeParametroSQL = "@Ritorno"
					ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
					ComandoSQL.Parameters(NomeParametroSQL).Value = 0
					ComandoSQL.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput
					NomeParametroSQL = "@SIDOrganizzazione"
					TipoParametroSQL = SqlDbType.UniqueIdentifier
					ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					ComandoSQL.Parameters(NomeParametroSQL).Value = Organizzazione
					NomeParametroSQL = "@SIDArea"
					TipoParametroSQL = SqlDbType.UniqueIdentifier
					ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					ComandoSQL.Parameters(NomeParametroSQL).Value = Area
					NomeParametroSQL = "@SIDSito"
					TipoParametroSQL = SqlDbType.UniqueIdentifier
					ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					ComandoSQL.Parameters(NomeParametroSQL).Value = Sito
					NomeParametroSQL = "@SIDBuilding"
					TipoParametroSQL = SqlDbType.UniqueIdentifier
					ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					ComandoSQL.Parameters(NomeParametroSQL).Value = Building
					' The building description is sent as VarChar with no explicit size, like the
					' site description.
					NomeParametroSQL = "@DescrizioneBuilding"
					TipoParametroSQL = SqlDbType.VarChar
					ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					ComandoSQL.Parameters(NomeParametroSQL).Value = Descrizione
					Try
						' A thrown exception becomes NumeroErrore 1001 and skips reading @Ritorno.
						ComandoSQL.ExecuteNonQuery()
					Catch ex As Exception
						ErroreFunzione = True
						NumeroErrore = 1001
						StringaErrore = ex.Message
					End Try
					If ErroreFunzione = False Then
						' Sign decides success: 1 or 2 gives ErroreFunzione False, while -6
						' (parent site missing) gives True.
						NumeroErrore = CInt(ComandoSQL.Parameters("@Ritorno").Value)
						If NumeroErrore > 0 Then
							ErroreFunzione = False
						Else
							ErroreFunzione = True
						End If
						' Same mapping as NuovoSito; an unlisted code gets the generic text with
						' NomeComando and the number appended.
						Select Case NumeroErrore
							Case 1
								StringaErrore = My.Resources.Oggetto_creato_correttamente
							Case 2
								StringaErrore = My.Resources.Oggetto_modificato_correttamente
							Case -1
								StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
							Case -2
								StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
							Case -8
								StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
							Case -7
								StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Oggetto_di_sistema
							Case -6
								StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_padre_non_esiste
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
			' Closes the connection after the check and call, whatever their outcome.
			ConnessioneSQL.Close()
		Else
			' Connection failure: the procedure is never looked up or called.
			ErroreFunzione = True
		End If
	End Sub


	''' <summary>
	''' Deletes a building identified by organization, area, site and building keys, using the
	''' delete code table of EliminaSito.
	''' </summary>
	Friend Sub EliminaBuilding(ByVal Server As String, _
                               ByVal DataBase As String, _
                               ByVal Organizzazione As System.Guid, _
                               ByVal Area As System.Guid, _
                               ByVal Sito As System.Guid, _
                               ByVal Building As System.Guid)

		Dim Errore As Boolean
		Dim ConnessioneSQL As SqlConnection
		Dim ComandoSQL As SqlCommand

		' Resolves the building delete procedure; a missing procedure is reported with the version
		' message.
		NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPBuildingElimina).NomeOggetto
		ErroreFunzione = False
		NumeroErrore = 0
		ConnessioneSQL = New SqlConnection(StringaConnessione(Server, DataBase))
		Try
			ConnessioneSQL.Open()
		Catch ex As Exception
			Errore = True
			StringaErrore = ex.Message
		End Try
		If Errore = False Then
			StringaSQL = "Select * from Sysobjects"
			StringaSQL += " where id = object_id(@NomeOggetto)"
			ComandoSQL = New SqlCommand(StringaSQL, ConnessioneSQL)
			ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"
			Try
				' The existence-check reader is closed before the delete runs on the same
				' connection.
				TabellaSQL = ComandoSQL.ExecuteReader()
			Catch ex As Exception
				ErroreFunzione = True
				StringaErrore = ex.Message
			End Try
			If ErroreFunzione = False Then
				With TabellaSQL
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
			If ErroreFunzione = False Then
				Try
					ComandoSQL = New SqlCommand(NomeComando, ConnessioneSQL)
					ComandoSQL.CommandType = CommandType.StoredProcedure
				Catch ex As Exception
					ErroreFunzione = True
					StringaErrore = ex.Message
				End Try
				If ErroreFunzione = False Then
					' Same @Ritorno protocol as the other methods; only keys follow it, with no
					' description.
					NomeParametroSQL = "@Ritorno"
					ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
					ComandoSQL.Parameters(NomeParametroSQL).Value = 0
					ComandoSQL.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput
					NomeParametroSQL = "@SIDOrganizzazione"
					TipoParametroSQL = SqlDbType.UniqueIdentifier
					ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					ComandoSQL.Parameters(NomeParametroSQL).Value = Organizzazione
					NomeParametroSQL = "@SIDArea"
					TipoParametroSQL = SqlDbType.UniqueIdentifier
					ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					ComandoSQL.Parameters(NomeParametroSQL).Value = Area
					NomeParametroSQL = "@SIDSito"
					TipoParametroSQL = SqlDbType.UniqueIdentifier
					ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					ComandoSQL.Parameters(NomeParametroSQL).Value = Sito
					NomeParametroSQL = "@SIDBuilding"
					TipoParametroSQL = SqlDbType.UniqueIdentifier
					ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					ComandoSQL.Parameters(NomeParametroSQL).Value = Building
					Try
						ComandoSQL.ExecuteNonQuery()
					Catch ex As Exception
						ErroreFunzione = True
						' 1001 marks an exception raised by the call itself, not a code from the
						' procedure.
						NumeroErrore = 1001
						StringaErrore = ex.Message
					End Try
					If ErroreFunzione = False Then
						' 1 means deleted; for example -8 means the building is not empty and -7
						' that it does not exist, both with ErroreFunzione True.
						NumeroErrore = CInt(ComandoSQL.Parameters("@Ritorno").Value)
						If NumeroErrore > 0 Then
							ErroreFunzione = False
						Else
							ErroreFunzione = True
						End If
						' The delete-specific table applies; any code not listed produces the
						' unspecified-error text with the command name and number.
						Select Case NumeroErrore
							Case 1
								StringaErrore = My.Resources.Oggetto_eliminato_correttamente
							Case -1
								StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
							Case -8
								StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_è_vuoto
							Case -7
								StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
							Case -6
								StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Oggetto_di_sistema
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
			' The connection is closed after the delete attempt on every path that opened it.
			ConnessioneSQL.Close()
		Else
			' Open failed: the outcome is failure with NumeroErrore still 0.
			ErroreFunzione = True
		End If
	End Sub

End Class
