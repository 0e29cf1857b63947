' Two methods each run a server stored procedure that creates a call on a hardware item. Each
' confirms through sysobjects that the procedure exists, builds its parameters, starts it with
' BeginExecuteNonQuery and lets the SP helper decide between ending the command and cancelling it.
' The outcome goes into instance fields rather than return values: ErroreFunzione, NumeroErrore
' and StringaErrore, plus AnnoRiferimentoInterno and NumeroChiamataInterno on success. The two
' methods differ in the procedure they call, in their parameter list and in how a non-positive
' status is turned into text: the first uses FunzioniComuni30.StringaDescrizioneErrore30 and the
' second uses an inline Select Case.
Imports System.Data.SqlClient

Partial Public Class SP30

	''' <summary>
	''' Sends hardware, contact, fault, three flag/note pairs, contract, coverage, priority and
	''' support group to the procedure Schema names for SPChiamataCreaSuHardwareMio. Anno and
	''' Chiamata go in as inputs and also serve as fallbacks if the procedure's output year or
	''' number can't be read.
	''' </summary>
	Friend Sub SPChiamataCreaSuHardwareMio303_ASYNC(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As System.Guid, _
												    ByVal Anno As Short, ByVal Chiamata As Integer, _
													ByVal Hardware As System.Guid, ByVal NomeContatto As String, ByVal TelefonoContatto As String, ByVal EMailContatto As String, ByVal Guasto As System.Guid, ByVal NoteGuasto As String, _
													ByVal Flag1 As System.Guid, ByVal NoteFlag1 As String, ByVal Flag2 As System.Guid, ByVal NoteFlag2 As String, ByVal Flag3 As System.Guid, ByVal NoteFlag3 As String, _
													ByVal Contratto As System.Guid, ByVal Copertura As System.Guid, ByVal Priorità As System.Guid, ByVal GruppoSupporto As System.Guid)

		' The helper is built with ConnectionTimeOut and is used only for the asynchronous wait
		' and the cancel further down.
		Dim SP As New SP(Me.ConnectionTimeOut)

		Dim Connessione As SqlConnection

		Dim Comando As SqlCommand

		' Starts as False and is set only by a failed Open, so the final Else can mark the failure
		' while keeping the exception message already stored in StringaErrore.
		Dim ConnessioneNonAperta As Boolean

		Dim CallBack As IAsyncResult

		' Set first because the existence check, the command text and the error descriptions all
		' read NomeComando.
		Me.NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPChiamataCreaSuHardwareMio).NomeOggetto

		' Resets the shared result fields so values from an earlier call on the same instance do
		' not carry over; NumeroErrore stays 0 if the connection never opens.
		Me.ErroreFunzione = False
		Me.NumeroErrore = 0

		' The connection string comes from StringaConnessioneAsincrona because the procedure is
		' later run through BeginExecuteNonQuery on this same connection.
		Connessione = New SqlConnection(StringaConnessioneAsincrona(Server, DataBase))
		Try
			Connessione.Open()
		Catch ex As Exception
			ConnessioneNonAperta = True
			Me.StringaErrore = ex.Message
		End Try
		If Not ConnessioneNonAperta Then
			' object_id returns NULL for an unknown name, so a missing procedure gives an empty
			' result. NomeComando "X" is looked up as "[dbo].[X]".
			Me.StringaSQL = "Select * from Sysobjects"
			Me.StringaSQL += " where id = object_id(@NomeOggetto)"
			
			Comando = New SqlCommand(Me.StringaSQL, Connessione)
			Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & Me.NomeComando & "]"

			Try
				' The reader is kept in the TabellaSQL field and must be closed before the
				' procedure runs, since the connection can't start a second command while a reader
				' is open on it.
				Me.TabellaSQL = Comando.ExecuteReader
			Catch ex As Exception
				Me.ErroreFunzione = True
				Me.StringaErrore = ex.Message
			End Try

			If Not Me.ErroreFunzione Then
				With Me.TabellaSQL
					' Any row means the procedure exists. An empty result stops here with
					' Procedura_non_disponibile_per_questa_versione, and the procedure is never
					' called.
					If .HasRows Then
						Me.StringaErrore = ""
						Me.ErroreFunzione = False
					Else
						Me.ErroreFunzione = True
						Me.StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
					End If
					' Closing the reader frees the connection for the stored procedure command
					' that follows.
					.Close()
				End With
			End If

			If Not Me.ErroreFunzione Then
				Try
					' Replaces the lookup command with one that names the procedure directly, on
					' the same open connection.
					Comando = New SqlCommand(Me.NomeComando, Connessione)
					Comando.CommandType = CommandType.StoredProcedure
				Catch ex As Exception
					Me.ErroreFunzione = True
					Me.StringaErrore = ex.Message
				End Try

				If Not Me.ErroreFunzione Then
					' NomeParametroSQL, TipoParametroSQL and ParametroSQL are instance fields
					' reused as scratch for each parameter in turn. @Ritorno is an output whose
					' sign later decides success.
					Me.NomeParametroSQL = "@Ritorno"
					Me.TipoParametroSQL = SqlDbType.Int
					Me.ParametroSQL = Comando.Parameters.Add(Me.NomeParametroSQL, Me.TipoParametroSQL)
					Me.ParametroSQL.Value = 0
					Me.ParametroSQL.Direction = ParameterDirection.Output

					' An output NVarChar needs an explicit Size, here 4000, because ADO.NET
					' rejects a variable-length output parameter whose size is zero.
					Me.NomeParametroSQL = "@StringaErrore"
					Me.TipoParametroSQL = SqlDbType.NVarChar
					Me.ParametroSQL = Comando.Parameters.Add(Me.NomeParametroSQL, Me.TipoParametroSQL)
					Me.ParametroSQL.Size = 4000
					Me.ParametroSQL.Value = ""
					Me.ParametroSQL.Direction = ParameterDirection.Output

					Me.NomeParametroSQL = "@SIDOrganizzazione"
					Me.TipoParametroSQL = SqlDbType.UniqueIdentifier
					Me.ParametroSQL = Comando.Parameters.Add(Me.NomeParametroSQL, Me.TipoParametroSQL)
					Comando.Parameters(Me.NomeParametroSQL).Value = Organizzazione

					' Year and call number go in through the I_ parameters. The O_ pair below
					' receives the values the procedure reports back.
					Me.NomeParametroSQL = "@I_AnnoRiferimento"
					Me.TipoParametroSQL = SqlDbType.SmallInt
					Me.ParametroSQL = Comando.Parameters.Add(Me.NomeParametroSQL, Me.TipoParametroSQL)
					Comando.Parameters(Me.NomeParametroSQL).Direction = ParameterDirection.Input
					Comando.Parameters(Me.NomeParametroSQL).Value = Anno

					Me.NomeParametroSQL = "@I_NumeroChiamata"
					Me.TipoParametroSQL = SqlDbType.Int
					Me.ParametroSQL = Comando.Parameters.Add(Me.NomeParametroSQL, Me.TipoParametroSQL)
					Comando.Parameters(Me.NomeParametroSQL).Direction = ParameterDirection.Input
					Comando.Parameters(Me.NomeParametroSQL).Value = Chiamata

					' The O_ parameters get no value here and are read only after a positive
					' status.
					Me.NomeParametroSQL = "@O_AnnoRiferimento"
					Me.TipoParametroSQL = SqlDbType.SmallInt
					Me.ParametroSQL = Comando.Parameters.Add(Me.NomeParametroSQL, Me.TipoParametroSQL)
					Comando.Parameters(Me.NomeParametroSQL).Direction = ParameterDirection.Output

					Me.NomeParametroSQL = "@O_NumeroChiamata"
					Me.TipoParametroSQL = SqlDbType.Int
					Me.ParametroSQL = Comando.Parameters.Add(Me.NomeParametroSQL, Me.TipoParametroSQL)
					Comando.Parameters(Me.NomeParametroSQL).Direction = ParameterDirection.Output

					Me.NomeParametroSQL = "@SIDHardware"
					Me.TipoParametroSQL = SqlDbType.UniqueIdentifier
					Me.ParametroSQL = Comando.Parameters.Add(Me.NomeParametroSQL, Me.TipoParametroSQL)
					Comando.Parameters(Me.NomeParametroSQL).Value = Hardware

					' Contact and note texts are sent as non-Unicode VarChar with no Size, so
					' ADO.NET sizes them from each value.
					Me.NomeParametroSQL = "@NomeContatto"
					Me.TipoParametroSQL = SqlDbType.VarChar
					Me.ParametroSQL = Comando.Parameters.Add(Me.NomeParametroSQL, Me.TipoParametroSQL)
					Comando.Parameters(Me.NomeParametroSQL).Value = NomeContatto

					Me.NomeParametroSQL = "@TelefonoContatto"
					Me.TipoParametroSQL = SqlDbType.VarChar
					Me.ParametroSQL = Comando.Parameters.Add(Me.NomeParametroSQL, Me.TipoParametroSQL)
					Comando.Parameters(Me.NomeParametroSQL).Value = TelefonoContatto

					Me.NomeParametroSQL = "@EMailContatto"
					Me.TipoParametroSQL = SqlDbType.VarChar
					Me.ParametroSQL = Comando.Parameters.Add(Me.NomeParametroSQL, Me.TipoParametroSQL)
					Comando.Parameters(Me.NomeParametroSQL).Value = EMailContatto

					Me.NomeParametroSQL = "@SIDGuasto"
					Me.TipoParametroSQL = SqlDbType.UniqueIdentifier
					Me.ParametroSQL = Comando.Parameters.Add(Me.NomeParametroSQL, Me.TipoParametroSQL)
					Comando.Parameters(Me.NomeParametroSQL).Value = Guasto

					Me.NomeParametroSQL = "@NoteGuasto"
					Me.TipoParametroSQL = SqlDbType.VarChar
					Me.ParametroSQL = Comando.Parameters.Add(Me.NomeParametroSQL, Me.TipoParametroSQL)
					Comando.Parameters(Me.NomeParametroSQL).Value = NoteGuasto
					
					' Each flag is a Guid paired with its own note, and the pattern repeats for
					' flags 2 and 3.
					Me.NomeParametroSQL = "@SIDFlag1"
					Me.TipoParametroSQL = SqlDbType.UniqueIdentifier
					Me.ParametroSQL = Comando.Parameters.Add(Me.NomeParametroSQL, Me.TipoParametroSQL)
					Comando.Parameters(Me.NomeParametroSQL).Value = Flag1

					Me.NomeParametroSQL = "@NoteFlag1"
					Me.TipoParametroSQL = SqlDbType.VarChar
					Me.ParametroSQL = Comando.Parameters.Add(Me.NomeParametroSQL, Me.TipoParametroSQL)
					Comando.Parameters(Me.NomeParametroSQL).Value = NoteFlag1

					Me.NomeParametroSQL = "@SIDFlag2"
					Me.TipoParametroSQL = SqlDbType.UniqueIdentifier
					Me.ParametroSQL = Comando.Parameters.Add(Me.NomeParametroSQL, Me.TipoParametroSQL)
					Comando.Parameters(Me.NomeParametroSQL).Value = Flag2

					Me.NomeParametroSQL = "@NoteFlag2"
					Me.TipoParametroSQL = SqlDbType.VarChar
					Me.ParametroSQL = Comando.Parameters.Add(Me.NomeParametroSQL, Me.TipoParametroSQL)
					Comando.Parameters(Me.NomeParametroSQL).Value = NoteFlag2

					Me.NomeParametroSQL = "@SIDFlag3"
					Me.TipoParametroSQL = SqlDbType.UniqueIdentifier
					Me.ParametroSQL = Comando.Parameters.Add(Me.NomeParametroSQL, Me.TipoParametroSQL)
					Comando.Parameters(Me.NomeParametroSQL).Value = Flag3

					Me.NomeParametroSQL = "@NoteFlag3"
					Me.TipoParametroSQL = SqlDbType.VarChar
					Me.ParametroSQL = Comando.Parameters.Add(Me.NomeParametroSQL, Me.TipoParametroSQL)
					Comando.Parameters(Me.NomeParametroSQL).Value = NoteFlag3

					' The last four Guids (contract, coverage, priority, support group) are passed
					' straight through, with no check on this side.
					Me.NomeParametroSQL = "@SIDContratto"
					Me.TipoParametroSQL = SqlDbType.UniqueIdentifier
					Me.ParametroSQL = Comando.Parameters.Add(Me.NomeParametroSQL, Me.TipoParametroSQL)
					Comando.Parameters(Me.NomeParametroSQL).Value = Contratto

					Me.NomeParametroSQL = "@SIDCopertura"
					Me.TipoParametroSQL = SqlDbType.UniqueIdentifier
					Me.ParametroSQL = Comando.Parameters.Add(Me.NomeParametroSQL, Me.TipoParametroSQL)
					Comando.Parameters(Me.NomeParametroSQL).Value = Copertura

					Me.NomeParametroSQL = "@SIDPriorità"
					Me.TipoParametroSQL = SqlDbType.UniqueIdentifier
					Me.ParametroSQL = Comando.Parameters.Add(Me.NomeParametroSQL, Me.TipoParametroSQL)
					Comando.Parameters(Me.NomeParametroSQL).Value = Priorità

					Me.NomeParametroSQL = "@SIDGruppoSupporto"
					Me.TipoParametroSQL = SqlDbType.UniqueIdentifier
					Me.ParametroSQL = Comando.Parameters.Add(Me.NomeParametroSQL, Me.TipoParametroSQL)
					Comando.Parameters(Me.NomeParametroSQL).Value = GruppoSupporto

					Try
						' A failure to start is recorded as 1001, a positive code with
						' ErroreFunzione True, so callers must test ErroreFunzione rather than the
						' sign of NumeroErrore.
						CallBack = Comando.BeginExecuteNonQuery
					Catch ex As Exception
						Me.ErroreFunzione = True
						Me.NumeroErrore = 1001
						Me.StringaErrore = ex.Message
					End Try

					If Not Me.ErroreFunzione Then
						' A False result takes the timeout path, which cancels the command and
						' then ends it.
						If SP.AttendiRitardoQueryAsincrona(CallBack, Me.AsyncQueryTimeOut, Me.SleepThreadTimeOut) Then
							Try
								' Errors raised by the procedure surface here, when the command is
								' ended, and also get 1001.
								Comando.EndExecuteNonQuery(CallBack)
							Catch ex As Exception
								Me.ErroreFunzione = True
								Me.NumeroErrore = 1001
								Me.StringaErrore = ex.Message
							End Try

							If Not Me.ErroreFunzione Then
								' Output values are only filled in after EndExecuteNonQuery has
								' completed, so @Ritorno is read here and not earlier.
								Me.NumeroErrore = Comando.Parameters("@Ritorno").Value

								Try
									' A NULL output arrives as DBNull, which can't convert to
									' String, so the catch substitutes an empty string.
									Me.StringaErrore = Comando.Parameters("@StringaErrore").Value
								Catch ex As Exception
									Me.StringaErrore = ""
								End Try

								' Status above zero means success. Zero or negative means failure,
								' so 1 succeeds while 0 and -7 both fail.
								If Me.NumeroErrore > 0 Then
									Me.ErroreFunzione = False
								Else
									Me.ErroreFunzione = True
								End If

								If Me.NumeroErrore > 0 Then
									Try
										' If the output is NULL, the conversion throws and the
										' input Anno is kept; the number below falls back to
										' Chiamata the same way.
										Me.AnnoRiferimentoInterno = Comando.Parameters("@O_AnnoRiferimento").Value
									Catch ex As Exception
										Me.AnnoRiferimentoInterno = Anno
									End Try

									Try
										Me.NumeroChiamataInterno = Comando.Parameters("@O_NumeroChiamata").Value
									Catch ex As Exception
										Me.NumeroChiamataInterno = Chiamata
									End Try

									' The success text overwrites whatever @StringaErrore
									' returned. NumeroChiamataInterno 15 with
									' AnnoRiferimentoInterno 24 gives the resource text followed
									' by " 15-24.".
									Me.StringaErrore = My.Resources.Chiamata_aperta_modificata_correttamente_con_il_numero & " " & Me.NumeroChiamataInterno & "-" & Me.AnnoRiferimentoInterno & "."
								Else
									' For zero or negative codes, the text comes from
									' FunzioniComuni30.StringaDescrizioneErrore30 keyed on
									' procedure name and code, and the procedure's own
									' @StringaErrore text is discarded.
									Me.StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(Me.NomeComando, Me.NumeroErrore)
								End If
							End If
						Else
							' After cancelling, the result is -1002 with the time-limit message;
							' no output parameter is read on this path.
							SP.AnnullaQueryAsincrona(Comando, CallBack)
							Me.ErroreFunzione = True
							Me.NumeroErrore = -1002
							Me.StringaErrore = My.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati
						End If
					End If

				End If
			End If

			' Reached after every outcome inside the open branch: missing procedure, failed start,
			' timeout or a completed run.
			Connessione.Close()
		Else
			' Open failed, so the only result is the flag plus the exception message stored in the
			' Catch.
			Me.ErroreFunzione = True
		End If

	End Sub

	''' <summary>
	''' Same flow as the method above, but with fewer values: hardware, contact data and fault note,
	''' with no fault Guid, flags, contract, coverage, priority or support group. It targets the
	''' procedure Schema names for SPChiamataCreaSuHardwareAssistitoDaMe.
	''' </summary>
	Friend Sub SPChiamataCreaSuHardwareAssistitoDaMe301_ASYNC(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As System.Guid, _
											 				  ByVal Anno As Short, ByVal Chiamata As Integer, _
															  ByVal Hardware As System.Guid, ByVal NomeContatto As String, ByVal TelefonoContatto As String, ByVal EMailContatto As String, ByVal NoteGuasto As String)

		' As above, this helper is used only for the asynchronous wait and the cancel.
		Dim SP As New SP(Me.ConnectionTimeOut)

		Dim Connessione As SqlConnection

		Dim Comando As SqlCommand

		Dim ConnessioneNonAperta As Boolean

		Dim CallBack As IAsyncResult

		' A different schema code selects the procedure; everything that follows keys off this
		' NomeComando.
		Me.NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPChiamataCreaSuHardwareAssistitoDaMe).NomeOggetto

		Me.ErroreFunzione = False
		Me.NumeroErrore = 0

		Connessione = New SqlConnection(StringaConnessioneAsincrona(Server, DataBase))
		Try
			Connessione.Open()
		Catch ex As Exception
			ConnessioneNonAperta = True
			Me.StringaErrore = ex.Message
		End Try
		If Not ConnessioneNonAperta Then
			' Same sysobjects existence check as the first method: an empty result means this
			' procedure is absent.
			Me.StringaSQL = "Select * from Sysobjects"
			Me.StringaSQL += " where id = object_id(@NomeOggetto)"

			Comando = New SqlCommand(Me.StringaSQL, Connessione)
			Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & Me.NomeComando & "]"

			Try
				Me.TabellaSQL = Comando.ExecuteReader
			Catch ex As Exception
				Me.ErroreFunzione = True
				Me.StringaErrore = ex.Message
			End Try

			If Not Me.ErroreFunzione Then
				With Me.TabellaSQL
					If .HasRows Then
						Me.StringaErrore = ""
						Me.ErroreFunzione = False
					Else
						Me.ErroreFunzione = True
						Me.StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
					End If
					.Close()
				End With
			End If

			If Not Me.ErroreFunzione Then
				Try
					' The new command reuses the open connection; the lookup reader was closed
					' just above.
					Comando = New SqlCommand(Me.NomeComando, Connessione)
					Comando.CommandType = CommandType.StoredProcedure
				Catch ex As Exception
					Me.ErroreFunzione = True
					Me.StringaErrore = ex.Message
				End Try

				If Not Me.ErroreFunzione Then
					' Reuses the scratch parameter fields exactly as the first method does.
					Me.NomeParametroSQL = "@Ritorno"
					Me.TipoParametroSQL = SqlDbType.Int
					Me.ParametroSQL = Comando.Parameters.Add(Me.NomeParametroSQL, Me.TipoParametroSQL)
					Me.ParametroSQL.Value = 0
					Me.ParametroSQL.Direction = ParameterDirection.Output

					Me.NomeParametroSQL = "@StringaErrore"
					Me.TipoParametroSQL = SqlDbType.NVarChar
					Me.ParametroSQL = Comando.Parameters.Add(Me.NomeParametroSQL, Me.TipoParametroSQL)
					Me.ParametroSQL.Size = 4000
					Me.ParametroSQL.Value = ""
					Me.ParametroSQL.Direction = ParameterDirection.Output

					Me.NomeParametroSQL = "@SIDOrganizzazione"
					Me.TipoParametroSQL = SqlDbType.UniqueIdentifier
					Me.ParametroSQL = Comando.Parameters.Add(Me.NomeParametroSQL, Me.TipoParametroSQL)
					Comando.Parameters(Me.NomeParametroSQL).Value = Organizzazione

					Me.NomeParametroSQL = "@I_AnnoRiferimento"
					Me.TipoParametroSQL = SqlDbType.SmallInt
					Me.ParametroSQL = Comando.Parameters.Add(Me.NomeParametroSQL, Me.TipoParametroSQL)
					Comando.Parameters(Me.NomeParametroSQL).Direction = ParameterDirection.Input
					Comando.Parameters(Me.NomeParametroSQL).Value = Anno

					Me.NomeParametroSQL = "@I_NumeroChiamata"
					Me.TipoParametroSQL = SqlDbType.Int
					Me.ParametroSQL = Comando.Parameters.Add(Me.NomeParametroSQL, Me.TipoParametroSQL)
					Comando.Parameters(Me.NomeParametroSQL).Direction = ParameterDirection.Input
					Comando.Parameters(Me.NomeParametroSQL).Value = Chiamata

					Me.NomeParametroSQL = "@O_AnnoRiferimento"
					Me.TipoParametroSQL = SqlDbType.SmallInt
					Me.ParametroSQL = Comando.Parameters.Add(Me.NomeParametroSQL, Me.TipoParametroSQL)
					Comando.Parameters(Me.NomeParametroSQL).Direction = ParameterDirection.Output

					Me.NomeParametroSQL = "@O_NumeroChiamata"
					Me.TipoParametroSQL = SqlDbType.Int
					Me.ParametroSQL = Comando.Parameters.Add(Me.NomeParametroSQL, Me.TipoParametroSQL)
					Comando.Parameters(Me.NomeParametroSQL).Direction = ParameterDirection.Output

					Me.NomeParametroSQL = "@SIDHardware"
					Me.TipoParametroSQL = SqlDbType.UniqueIdentifier
					Me.ParametroSQL = Comando.Parameters.Add(Me.NomeParametroSQL, Me.TipoParametroSQL)
					Comando.Parameters(Me.NomeParametroSQL).Value = Hardware

					' NoteGuasto is added before the contact fields here. Order does not matter,
					' because stored procedure parameters are bound by name.
					Me.NomeParametroSQL = "@NoteGuasto"
					Me.TipoParametroSQL = SqlDbType.VarChar
					Me.ParametroSQL = Comando.Parameters.Add(Me.NomeParametroSQL, Me.TipoParametroSQL)
					Comando.Parameters(Me.NomeParametroSQL).Value = NoteGuasto

					Me.NomeParametroSQL = "@NomeContatto"
					Me.TipoParametroSQL = SqlDbType.VarChar
					Me.ParametroSQL = Comando.Parameters.Add(Me.NomeParametroSQL, Me.TipoParametroSQL)
					Comando.Parameters(Me.NomeParametroSQL).Value = NomeContatto

					Me.NomeParametroSQL = "@TelefonoContatto"
					Me.TipoParametroSQL = SqlDbType.VarChar
					Me.ParametroSQL = Comando.Parameters.Add(Me.NomeParametroSQL, Me.TipoParametroSQL)
					Comando.Parameters(Me.NomeParametroSQL).Value = TelefonoContatto

					Me.NomeParametroSQL = "@EMailContatto"
					Me.TipoParametroSQL = SqlDbType.VarChar
					Me.ParametroSQL = Comando.Parameters.Add(Me.NomeParametroSQL, Me.TipoParametroSQL)
					Comando.Parameters(Me.NomeParametroSQL).Value = EMailContatto

					Try
						' As in the first method, a start failure records the positive code 1001
						' alongside ErroreFunzione True.
						CallBack = Comando.BeginExecuteNonQuery
					Catch ex As Exception
						Me.ErroreFunzione = True
						Me.NumeroErrore = 1001
						Me.StringaErrore = ex.Message
					End Try

					If Not Me.ErroreFunzione Then
						If SP.AttendiRitardoQueryAsincrona(CallBack, Me.AsyncQueryTimeOut, Me.SleepThreadTimeOut) Then
							Try
								Comando.EndExecuteNonQuery(CallBack)
							Catch ex As Exception
								Me.ErroreFunzione = True
								Me.NumeroErrore = 1001
								Me.StringaErrore = ex.Message
							End Try

							If Not Me.ErroreFunzione Then
								' Read only after EndExecuteNonQuery, when output values are
								' available.
								Me.NumeroErrore = Comando.Parameters("@Ritorno").Value

								Try
									Me.StringaErrore = Comando.Parameters("@StringaErrore").Value
								Catch ex As Exception
									Me.StringaErrore = ""
								End Try

								' Same sign rule as the first method: only a positive status
								' clears ErroreFunzione.
								If Me.NumeroErrore > 0 Then
									Me.ErroreFunzione = False
								Else
									Me.ErroreFunzione = True
								End If

								' Turns the status into StringaErrore inline instead of through
								' FunzioniComuni30.
								Select Case Me.NumeroErrore

									Case Is > 0
										' A NULL output here falls back to the caller's own year
										' and call number.
										Try
											Me.AnnoRiferimentoInterno = Comando.Parameters("@O_AnnoRiferimento").Value
										Catch ex As Exception
											Me.AnnoRiferimentoInterno = Anno
										End Try
										Try
											Me.NumeroChiamataInterno = Comando.Parameters("@O_NumeroChiamata").Value
										Catch ex As Exception
											Me.NumeroChiamataInterno = Chiamata
										End Try

										Me.StringaErrore = My.Resources.Chiamata_aperta_modificata_correttamente_con_il_numero & " " & Me.NumeroChiamataInterno & "-" & Me.AnnoRiferimentoInterno & "."

									' For -1 and -2 nothing is assigned, so StringaErrore keeps
									' the text the procedure returned in @StringaErrore, or an
									' empty string if that was NULL.
									Case -1, -2

									' Codes -3 through -19 each replace the procedure's text with
									' a fixed resource message chosen by the code.
									Case -19
										Me.StringaErrore = My.Resources.Il_server_delegato_per_fornire_il_numero_univoco_del_ticket_non_è_il_server_corrente

									Case -18
										Me.StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Impossibile_modificare_chiamate_preesistenti

									Case -17
										Me.StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_gruppo_di_supporto_non_esiste

									Case -16
										Me.StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_copertura_non_esiste

									Case -15
										Me.StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_priorità_non_esiste

									Case -14
										Me.StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_contratto_di_assistenza_è_scaduto

									Case -13
										Me.StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_contratto_di_assistenza_è_di_tipo_sconosciuto

									Case -12
										Me.StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_contratto_di_assistenza_non_esiste

									Case -11
										Me.StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_assistenza_sull_oggetto_hardware_è_disattivata

									Case -10
										Me.StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_postazione_non_è_assistita_dall_utente_corrente

									Case -9
										Me.StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_postazione_non_è_associata_ad_un_utente_Active_Directory_valido

									Case -8
										Me.StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_postazione_non_esiste

									Case -7
										Me.StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_hardware_non_esiste

									Case -6
										Me.StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_organizzazione_è_bloccata

									Case -5
										Me.StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura_oppure_call_server_diverso

									Case -4
										Me.StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente

									Case -3
										Me.StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software

									' Any other non-positive code, 0 included, falls here. A code
									' of -20 on procedure "X" gives Errore_non_specificato
									' followed by " (X [-20])".
									Case Else
										Me.StringaErrore = My.Resources.Errore_non_specificato & " (" & Me.NomeComando & " [" & Me.NumeroErrore & "])"

								End Select

							End If
						Else
							' Same timeout handling as the first method: cancel, -1002 and the
							' time-limit message.
							SP.AnnullaQueryAsincrona(Comando, CallBack)
							Me.ErroreFunzione = True
							Me.NumeroErrore = -1002
							Me.StringaErrore = My.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati
						End If
					End If

				End If
			End If

			' Closes the connection after whichever outcome occurred in the branch above.
			Connessione.Close()
		Else
			' Open failed: the flag is set here, StringaErrore holds the exception message and
			' NumeroErrore stays 0.
			Me.ErroreFunzione = True
		End If

	End Sub

End Class
