' Sends call-history documents and hardware-component records to SQL Server stored procedures,
' opening a new connection on each call. Every method follows one sequence: resolve the procedure
' name from Schema by a CodiceOggetto25 code, open a connection, confirm the procedure exists
' through sysobjects, bind typed parameters including an InputOutput @Ritorno, execute, then turn
' @Ritorno into a localized message. No method returns a value. Outcomes are left in class-level
' fields (ErroreFunzione, NumeroErrore, StringaErrore, NomeComando and the SQL helper fields), so
' a caller must read them right after the call and before starting another call on the same
' instance. Positive @Ritorno values mean success, while zero and negative values set
' ErroreFunzione. One variant starts the command asynchronously and cancels it when the wait limit
' is exceeded.
Partial Public Class SP25

#Region "Dichiarazione variabili"

#End Region

#Region "Comandi SQL"

	'Aggiorna/Crea un documento della Storico Chiamate/Referto
	Friend Sub NuovoDocumentoInStoricoChiamate(ByVal Server As String, ByVal DataBase As String,
										  ByVal SIDOrganizzazione As System.Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer,
										  ByVal SIDDocumento As System.Guid, ByVal NomeDocumento As String, ByVal IsLink As Boolean,
										  ByVal ImageDocumento As Byte())

		' Definizione dell'oggetto di connessione a SQL Server
		Dim ConnessioneSQL As System.Data.SqlClient.SqlConnection
		' Definizione dell'oggetto per il passaggio di comandi a SQL Server
		Dim ComandoSQL As System.Data.SqlClient.SqlCommand

		' The procedure name comes from the schema table rather than a literal, so the existence
		' check and the call below target the same object. It stays in NomeComando after the call
		' and also appears in the unspecified-error message.
		NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPDocumentoChiamataCreaOModifica).NomeOggetto

		' Both status fields are reset because they are class-level and still hold the previous
		' call's outcome. A failure before execution leaves NumeroErrore at 0, which separates
		' connection or availability problems from execution failures (1001) and procedure codes.
		ErroreFunzione = False
		NumeroErrore = 0

		' Definizione dell'oggetto di connessione a SQL Server
		ConnessioneSQL = New System.Data.SqlClient.SqlConnection(StringaConnessione(Server, DataBase))

		' Apertura della connessione a SQL Server
		Try
			' The SqlConnection is built outside this Try, so an invalid string from
			' StringaConnessione throws to the caller, while failures of Open itself become flags.
			ConnessioneSQL.Open()

		Catch ex As Exception
			ErroreFunzione = True
			StringaErrore = ex.Message
		End Try
		' If Open failed there is no open connection to close, so the method leaves at once with
		' ErroreFunzione True and the driver's message in StringaErrore.
		If ErroreFunzione Then Exit Sub

		'Verifica se la stored procedure è presente
		StringaSQL = "Select * from Sysobjects"
		' object_id resolves the bracketed dbo name to an id, or to NULL when no such object
		' exists, so the query yields one row or none; only row presence is read, never the
		' columns.
		StringaSQL += " where id = object_id(@NomeOggetto)"

		ComandoSQL = New System.Data.SqlClient.SqlCommand(StringaSQL, ConnessioneSQL)
		' The name travels as a parameter value rather than inside the query text, wrapped as
		' [dbo].[name] so that object_id looks it up in the dbo schema.
		ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"
		Try
			TabellaSQL = ComandoSQL.ExecuteReader()

		Catch ex As Exception
			ErroreFunzione = True
			StringaErrore = ex.Message
		End Try

		If Not ErroreFunzione Then
			With TabellaSQL

				' An empty result means the database lacks the procedure; it is reported as not
				' available for this version and never attempted. A found procedure also clears
				' StringaErrore.
				If .HasRows Then
					StringaErrore = ""
					ErroreFunzione = False

				Else
					ErroreFunzione = True
					StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione

				End If

				' The reader must be closed before the procedure runs on the same connection,
				' because a SqlConnection allows only one open reader unless multiple active
				' result sets are enabled.
				.Close()
			End With
		End If

		If Not ErroreFunzione Then
			Try
				' ComandoSQL is replaced by a fresh command for the procedure, so the check
				' command and its @NomeOggetto parameter do not leak into the call.
				ComandoSQL = New System.Data.SqlClient.SqlCommand(NomeComando, ConnessioneSQL)
				ComandoSQL.CommandType = CommandType.StoredProcedure

			Catch ex As Exception
				ErroreFunzione = True
				StringaErrore = ex.Message
			End Try

			If Not ErroreFunzione Then
				'Valore di ritorno
				NomeParametroSQL = "@Ritorno"
				' @Ritorno starts at 0 and is InputOutput, so if the procedure never assigns it,
				' the value read back is 0, which the mapping below treats as a failure with the
				' unspecified-error text.
				ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
				ComandoSQL.Parameters(NomeParametroSQL).Value = 0
				ComandoSQL.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

				'Codice dell'Organizzazione
				NomeParametroSQL = "@SIDOrganizzazione"
				TipoParametroSQL = SqlDbType.UniqueIdentifier
				ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
				ComandoSQL.Parameters(NomeParametroSQL).Value = SIDOrganizzazione

				'Anno di riferimento
				NomeParametroSQL = "@AnnoRiferimento"
				TipoParametroSQL = SqlDbType.SmallInt
				ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
				ComandoSQL.Parameters(NomeParametroSQL).Value = AnnoRiferimento

				'Numero della chiamata
				NomeParametroSQL = "@NumeroChiamata"
				TipoParametroSQL = SqlDbType.Int
				ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
				ComandoSQL.Parameters(NomeParametroSQL).Value = NumeroChiamata

				'Codice del Documento
				NomeParametroSQL = "@SIDDocumento"
				TipoParametroSQL = SqlDbType.UniqueIdentifier
				ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
				ComandoSQL.Parameters(NomeParametroSQL).Value = SIDDocumento

				'Nome Documento
				NomeParametroSQL = "@NomeDocumento"
				TipoParametroSQL = SqlDbType.VarChar
				ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
				ComandoSQL.Parameters(NomeParametroSQL).Value = NomeDocumento

				'IsLink
				NomeParametroSQL = "@IsLink"
				TipoParametroSQL = SqlDbType.Bit
				ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
				ComandoSQL.Parameters(NomeParametroSQL).Value = IsLink

				'Immagine del Documento
				NomeParametroSQL = "@ImageDocumento"
				' The document bytes go as the large-binary Image type with no Size set, so the
				' parameter length follows the array passed in.
				TipoParametroSQL = SqlDbType.Image
				ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
				ComandoSQL.Parameters(NomeParametroSQL).Value = ImageDocumento

				Try
					' Any exception from execution, including SQL errors raised inside the
					' procedure, is recorded as NumeroErrore 1001 with the driver message, and
					' @Ritorno is then not read.
					ComandoSQL.ExecuteNonQuery()

				Catch ex As Exception
					ErroreFunzione = True
					NumeroErrore = 1001
					StringaErrore = ex.Message
				End Try

				If Not ErroreFunzione Then
					' Lettura del parametro di Ritorno
					NumeroErrore = ComandoSQL.Parameters("@Ritorno").Value

					' Only the sign decides success: positive codes succeed, zero or negative
					' codes fail. The message is chosen separately, so callers must test
					' ErroreFunzione rather than StringaErrore.
					If NumeroErrore > 0 Then
						ErroreFunzione = False

					Else
						ErroreFunzione = True

					End If

					' Worked example: @Ritorno 2 gives ErroreFunzione False and the modified
					' message, and -9 gives True and the duplicate-name message. An unlisted value
					' such as 3 falls to Case Else, producing the unspecified-error text with
					' "(name [3])" while still counting as success because it is positive.
					Select Case NumeroErrore
						Case 1
							StringaErrore = My.Resources.Resources.Oggetto_creato_correttamente

						Case -1
							StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando

						Case 2
							StringaErrore = My.Resources.Resources.Oggetto_modificato_correttamente

						' -2 shares the execution-error text with -1, so the two can be told apart
						' only through NumeroErrore.
						Case -2
							StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando

						Case -9
							StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Un_oggetto_con_lo_stesso_nome_è_già_presente

						Case -8
							StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste

						Case -7
							StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_padre_non_esiste

						Case -6
							StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_può_avere_un_nome_vuoto

						Case -5
							StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura

						Case -4
							StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente

						Case -3
							StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software

						Case Else
							StringaErrore = My.Resources.Resources.Errore_non_specificato & " (" & NomeComando & " [" & CStr(NumeroErrore) & "])"

					End Select
				End If
			End If
		End If

		' Each failure handled above only sets flags and falls through, so the checks and the
		' execution paths all reach this Close once Open has succeeded.
		ConnessioneSQL.Close()
	End Sub

	''' <summary>
	''' Aggiunge il componente all'hardware
	''' </summary>
	''' <param name="Server">Server di collegamento al SQL</param>
	''' <param name="DataBase">DataBase del SQL</param>
	''' <param name="Organizzazione">Identificatore dell'organizzazione</param>
	''' <param name="Hardware">Identificatore hardware</param>
	''' <param name="OggettoComponenteHardware">Oggetto da aggiungere</param>
	Friend Sub LanleRixConNuovoComponenteHardware(ByVal Server As String, ByVal DataBase As String,
														ByVal Organizzazione As System.Guid, ByVal Hardware As System.Guid,
														ByVal OggettoComponenteHardware As OggettoHardwareComponenteHardware)
		' Definizione dell'oggetto di connessione a SQL Server
		Dim ConnessioneSQL As System.Data.SqlClient.SqlConnection
		' Definizione dell'oggetto per il passaggio di comandi a SQL Server
		Dim ComandoSQL As System.Data.SqlClient.SqlCommand

		' The steps match the call-history method, but the return codes mapped below carry
		' hardware-specific meanings, and the parameters come from the component object.
		NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPLanleRixConComponenteHardwareAggiungi).NomeOggetto

		ErroreFunzione = False
		NumeroErrore = 0

		' Definizione dell'oggetto di connessione a SQL Server
		ConnessioneSQL = New System.Data.SqlClient.SqlConnection(StringaConnessione(Server, DataBase))

		' Apertura della connessione a SQL Server
		Try
			ConnessioneSQL.Open()

		Catch ex As Exception
			ErroreFunzione = True
			StringaErrore = ex.Message
		End Try
		If ErroreFunzione Then Exit Sub

		'Verifica se la stored procedure è presente
		StringaSQL = "Select * from Sysobjects"
		StringaSQL += " where id = object_id(@NomeOggetto)"

		ComandoSQL = New System.Data.SqlClient.SqlCommand(StringaSQL, ConnessioneSQL)
		ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"
		Try
			' The reader lands in the class-level TabellaSQL. A failure here is reported with the
			' driver message and NumeroErrore still 0.
			TabellaSQL = ComandoSQL.ExecuteReader()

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
					StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione

				End If

				.Close()
			End With
		End If

		If Not ErroreFunzione Then
			Try
				' If building the procedure command fails, StringaErrore holds the exception text
				' and execution is skipped, but the connection is still closed at the end.
				ComandoSQL = New System.Data.SqlClient.SqlCommand(NomeComando, ConnessioneSQL)
				ComandoSQL.CommandType = CommandType.StoredProcedure

			Catch ex As Exception
				ErroreFunzione = True
				StringaErrore = ex.Message
			End Try

			If Not ErroreFunzione Then
				'Valore di ritorno
				NomeParametroSQL = "@Ritorno"
				ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
				ComandoSQL.Parameters(NomeParametroSQL).Value = 0
				ComandoSQL.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

				'Codice dell'Organizzazione
				NomeParametroSQL = "@SIDOrganizzazione"
				TipoParametroSQL = SqlDbType.UniqueIdentifier
				ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
				' The ids are not validated on the client. An unknown organization or hardware
				' comes back from the procedure as -4 or -6.
				ComandoSQL.Parameters(NomeParametroSQL).Value = Organizzazione

				'Codice dell'Hardware
				NomeParametroSQL = "@SIDHardware"
				TipoParametroSQL = SqlDbType.UniqueIdentifier
				ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
				ComandoSQL.Parameters(NomeParametroSQL).Value = Hardware

				'Driver Class
				NomeParametroSQL = "@DriverClass"
				TipoParametroSQL = SqlDbType.VarChar
				ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
				' OggettoComponenteHardware must not be Nothing, because its members are read here
				' outside any Try. Only DriverClass and Descrizione are sent to the database.
				ComandoSQL.Parameters(NomeParametroSQL).Value = OggettoComponenteHardware.DriverClass

				'Descrizione Componente hardware
				NomeParametroSQL = "@DescrizioneComponenteHardware"
				TipoParametroSQL = SqlDbType.VarChar
				ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
				ComandoSQL.Parameters(NomeParametroSQL).Value = OggettoComponenteHardware.Descrizione

				Try
					ComandoSQL.ExecuteNonQuery()

				Catch ex As Exception
					ErroreFunzione = True
					NumeroErrore = 1001
					StringaErrore = ex.Message
				End Try

				If Not ErroreFunzione Then
					' Lettura del parametro di Ritorno
					NumeroErrore = ComandoSQL.Parameters("@Ritorno").Value

					If NumeroErrore > 0 Then
						ErroreFunzione = False

					Else
						ErroreFunzione = True

					End If

					' This mapping differs from the call-history one. -8 to -6 have hardware
					' meanings here, and 2, -2 and -9 are not listed, so they fall to Case Else
					' with the raw code in the message.
					Select Case NumeroErrore
						Case 1
							StringaErrore = My.Resources.Resources.Oggetto_creato_correttamente

						Case -1
							StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando

						Case -8
							StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Errori_durante_la_registrazione_di_una_nuova_driver_class

						Case -7
							' -7 separates hardware that exists but is not enabled for automatic
							' update from hardware missing in the organization (-6). Both set
							' ErroreFunzione True.
							StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Oggetto_hardware_presente_ma_non_abilitato_all_aggiornamento_automatico

						Case -6
							StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Oggetto_hardware_non_presente_nell_organizzazione

						Case -5
							StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura

						Case -4
							StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente

						Case -3
							StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software

						Case Else
							StringaErrore = My.Resources.Resources.Errore_non_specificato & " (" & NomeComando & " [" & CStr(NumeroErrore) & "])"

					End Select
				End If
			End If
		End If

		ConnessioneSQL.Close()
	End Sub

	''' <summary>
	''' Aggiunge il componente all'hardware
	''' </summary>
	''' <param name="Server">Server di collegamento al SQL</param>
	''' <param name="DataBase">DataBase del SQL</param>
	''' <param name="Organizzazione">Identificatore dell'organizzazione</param>
	''' <param name="Hardware">Identificatore hardware</param>
	''' <param name="OggettoComponenteHardware">Oggetto da aggiungere</param>
	Friend Sub BrariDexNuovoComponenteHardware_ASYNC(ByVal Server As String, ByVal DataBase As String,
														ByVal Organizzazione As System.Guid, ByVal Hardware As System.Guid,
														ByVal OggettoComponenteHardware As OggettoHardwareComponenteHardware)
		' Definizione dell'oggetto di connessione a SQL Server
		Dim ConnessioneSQL As System.Data.SqlClient.SqlConnection
		' Definizione dell'oggetto per il passaggio di comandi a SQL Server
		Dim ComandoSQL As System.Data.SqlClient.SqlCommand
		' Definizione del risultato asincrono
		Dim Risultato As IAsyncResult

		' Definizione della classe delle stored procedure per l'esecuzione asincrona
		Dim SPAsincrona As SP
		' ===============================================================================
		' Inizializzazione della stored procedure 
		' ===============================================================================
		SPAsincrona = New SP(ConnectionTimeOut)

		' A separate SP helper is created first with ConnectionTimeOut. Here it is used only to
		' wait for and to cancel the command, while connection, parameters and result fields stay
		' on this instance.
		NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPBrariDexComponenteHardwareAggiungi).NomeOggetto

		ErroreFunzione = False
		NumeroErrore = 0

		' Definizione dell'oggetto di connessione a SQL Server
		ConnessioneSQL = New System.Data.SqlClient.SqlConnection(StringaConnessioneAsincrona(Server, DataBase))

		' Apertura della connessione a SQL Server
		Try
			' Apart from the SP helper, the only difference from the synchronous variant before
			' execution is that this connection string comes from StringaConnessioneAsincrona.
			ConnessioneSQL.Open()

		Catch ex As Exception
			ErroreFunzione = True
			StringaErrore = ex.Message
		End Try
		If ErroreFunzione Then Exit Sub

		'Verifica se la stored procedure è presente
		StringaSQL = "Select * from Sysobjects"
		StringaSQL += " where id = object_id(@NomeOggetto)"

		ComandoSQL = New System.Data.SqlClient.SqlCommand(StringaSQL, ConnessioneSQL)
		ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"
		Try
			TabellaSQL = ComandoSQL.ExecuteReader()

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
					StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione

				End If

				.Close()
			End With
		End If

		If Not ErroreFunzione Then
			Try
				ComandoSQL = New System.Data.SqlClient.SqlCommand(NomeComando, ConnessioneSQL)
				ComandoSQL.CommandType = CommandType.StoredProcedure

			Catch ex As Exception
				ErroreFunzione = True
				StringaErrore = ex.Message
			End Try

			If Not ErroreFunzione Then
				'Valore di ritorno
				NomeParametroSQL = "@Ritorno"
				ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
				ComandoSQL.Parameters(NomeParametroSQL).Value = 0
				ComandoSQL.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

				'Codice dell'Organizzazione
				NomeParametroSQL = "@SIDOrganizzazione"
				TipoParametroSQL = SqlDbType.UniqueIdentifier
				ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
				ComandoSQL.Parameters(NomeParametroSQL).Value = Organizzazione

				'Codice dell'Hardware
				NomeParametroSQL = "@SIDHardware"
				TipoParametroSQL = SqlDbType.UniqueIdentifier
				ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
				ComandoSQL.Parameters(NomeParametroSQL).Value = Hardware

				'Driver Class
				NomeParametroSQL = "@DriverClass"
				TipoParametroSQL = SqlDbType.VarChar
				ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
				ComandoSQL.Parameters(NomeParametroSQL).Value = OggettoComponenteHardware.DriverClass

				'Descrizione Componente hardware
				NomeParametroSQL = "@DescrizioneComponenteHardware"
				TipoParametroSQL = SqlDbType.VarChar
				ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
				ComandoSQL.Parameters(NomeParametroSQL).Value = OggettoComponenteHardware.Descrizione

				Try
					' BeginExecuteNonQuery returns an IAsyncResult without waiting for the
					' procedure. A failure to start is coded -101, while 1001 is kept for errors
					' that surface when the result is collected.
					Risultato = ComandoSQL.BeginExecuteNonQuery()

				Catch ex As Exception
					ErroreFunzione = True
					NumeroErrore = -101
					StringaErrore = ex.Message
				End Try

				If Not ErroreFunzione Then
					' A False result is reported as a timeout with NumeroErrore -102.
					' That path cancels and ends the command, and @Ritorno is never read.
					If SPAsincrona.AttendiRitardoQueryAsincrona(Risultato, AsyncQueryTimeOut, SleepThreadTimeOut) Then
						' Reached only when the wait reports completion. EndExecuteNonQuery
						' collects the outcome, and errors raised by the procedure surface here as
						' exceptions coded 1001.
						Try
							ComandoSQL.EndExecuteNonQuery(Risultato)

						Catch ex As Exception
							ErroreFunzione = True
							NumeroErrore = 1001
							StringaErrore = ex.Message
						End Try

						If Not ErroreFunzione Then
							' Lettura del parametro di Ritorno
							NumeroErrore = ComandoSQL.Parameters("@Ritorno").Value

							' Output parameters such as @Ritorno are filled only once
							' EndExecuteNonQuery has completed, so this read must stay after it.
							If NumeroErrore > 0 Then
								ErroreFunzione = False

							Else
								ErroreFunzione = True

							End If

							' The codes map exactly as in the synchronous add-component method, so
							' callers can read NumeroErrore the same way, plus -101 for a start
							' failure and -102 for a timeout.
							Select Case NumeroErrore
								Case 1
									StringaErrore = My.Resources.Resources.Oggetto_creato_correttamente

								Case -1
									StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando

								Case -8
									StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Errori_durante_la_registrazione_di_una_nuova_driver_class

								Case -7
									StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Oggetto_hardware_presente_ma_non_abilitato_all_aggiornamento_automatico

								Case -6
									StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Oggetto_hardware_non_presente_nell_organizzazione

								Case -5
									StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura

								Case -4
									StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente

								Case -3
									StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software

								Case Else
									StringaErrore = My.Resources.Resources.Errore_non_specificato & " (" & NomeComando & " [" & CStr(NumeroErrore) & "])"

							End Select
						End If

					Else
						' The timeout message replaces any earlier text in StringaErrore. Callers
						' should test NumeroErrore -102 together with ErroreFunzione True.
						SPAsincrona.AnnullaQueryAsincrona(ComandoSQL, Risultato)
						ErroreFunzione = True
						NumeroErrore = -102
						StringaErrore = My.Resources.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati

					End If
				End If
			End If
		End If

		' The cancel path also falls through to this point, so a timed-out call closes its
		' connection like any other.
		ConnessioneSQL.Close()
	End Sub

	''' <summary>
	''' Aggiunge il componente alle query rentador
	''' </summary>
	''' <param name="Server">Server di collegamento al SQL</param>
	''' <param name="DataBase">DataBase del SQL</param>
	''' <param name="Organizzazione">Identificatore dell'organizzazione</param>
	''' <param name="Hardware">Identificatore hardware</param>
	''' <param name="OggettoComponenteHardware">Oggetto da aggiungere</param>
	Friend Sub DormeNixNuovoComponenteHardware(ByVal Server As String, ByVal DataBase As String,
														ByVal Organizzazione As System.Guid, ByVal Hardware As System.Guid,
														ByVal OggettoComponenteHardware As OggettoHardwareComponenteHardware)
		' Definizione dell'oggetto di connessione a SQL Server
		Dim ConnessioneSQL As System.Data.SqlClient.SqlConnection
		' Definizione dell'oggetto per il passaggio di comandi a SQL Server
		Dim ComandoSQL As System.Data.SqlClient.SqlCommand

		' The parameter names bound below must match the ones this procedure declares; a mismatch
		' surfaces as an exception coded 1001.
		NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPQueryRentadorTecnicoCreaOModifica).NomeOggetto

		ErroreFunzione = False
		NumeroErrore = 0

		' Definizione dell'oggetto di connessione a SQL Server
		ConnessioneSQL = New System.Data.SqlClient.SqlConnection(StringaConnessione(Server, DataBase))

		' Apertura della connessione a SQL Server
		Try
			ConnessioneSQL.Open()

		Catch ex As Exception
			ErroreFunzione = True
			StringaErrore = ex.Message
		End Try
		' As in the other methods, a failed Open leaves NumeroErrore at 0 and returns before any
		' catalog query runs.
		If ErroreFunzione Then Exit Sub

		'Verifica se la stored procedure è presente
		StringaSQL = "Select * from Sysobjects"
		StringaSQL += " where id = object_id(@NomeOggetto)"

		ComandoSQL = New System.Data.SqlClient.SqlCommand(StringaSQL, ConnessioneSQL)
		ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"
		Try
			TabellaSQL = ComandoSQL.ExecuteReader()

		Catch ex As Exception
			ErroreFunzione = True
			StringaErrore = ex.Message
		End Try

		If Not ErroreFunzione Then
			With TabellaSQL

				' StringaErrore is cleared only when the procedure exists. A missing procedure
				' keeps NumeroErrore at 0 and skips command creation entirely.
				If .HasRows Then
					StringaErrore = ""
					ErroreFunzione = False

				Else
					ErroreFunzione = True
					StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione

				End If

				.Close()
			End With
		End If

		If Not ErroreFunzione Then
			Try
				ComandoSQL = New System.Data.SqlClient.SqlCommand(NomeComando, ConnessioneSQL)
				ComandoSQL.CommandType = CommandType.StoredProcedure

			Catch ex As Exception
				ErroreFunzione = True
				StringaErrore = ex.Message
			End Try

			If Not ErroreFunzione Then
				'Valore di ritorno
				NomeParametroSQL = "@Ritorno"
				ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
				ComandoSQL.Parameters(NomeParametroSQL).Value = 0
				ComandoSQL.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

				'Codice dell'Organizzazione
				NomeParametroSQL = "@SIDOrganizzazione"
				TipoParametroSQL = SqlDbType.UniqueIdentifier
				ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
				ComandoSQL.Parameters(NomeParametroSQL).Value = Organizzazione

				'Codice dell'Hardware
				NomeParametroSQL = "@SIDHardware"
				TipoParametroSQL = SqlDbType.UniqueIdentifier
				ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
				ComandoSQL.Parameters(NomeParametroSQL).Value = Hardware

				'Driver Class
				NomeParametroSQL = "@DriverClass"
				TipoParametroSQL = SqlDbType.VarChar
				ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
				ComandoSQL.Parameters(NomeParametroSQL).Value = OggettoComponenteHardware.DriverClass

				'Descrizione Componente hardware
				NomeParametroSQL = "@DescrizioneComponenteHardware"
				TipoParametroSQL = SqlDbType.VarChar
				ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
				ComandoSQL.Parameters(NomeParametroSQL).Value = OggettoComponenteHardware.Descrizione

				Try
					' This runs synchronously on the calling thread with no CommandTimeout set
					' here, so the command's default timeout applies instead of the
					' AsyncQueryTimeOut bound used by the asynchronous variant.
					ComandoSQL.ExecuteNonQuery()

				Catch ex As Exception
					ErroreFunzione = True
					NumeroErrore = 1001
					StringaErrore = ex.Message
				End Try

				If Not ErroreFunzione Then
					' Lettura del parametro di Ritorno
					NumeroErrore = ComandoSQL.Parameters("@Ritorno").Value

					' A positive code other than 1 still counts as success but gets the Case Else
					' text, because this mapping lists no second success code.
					If NumeroErrore > 0 Then
						ErroreFunzione = False

					Else
						ErroreFunzione = True

					End If

					Select Case NumeroErrore
						Case 1
							StringaErrore = My.Resources.Resources.Oggetto_creato_correttamente

						Case -1
							StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando

						Case -8
							StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Errori_durante_la_registrazione_di_una_nuova_driver_class

						Case -7
							StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Oggetto_hardware_presente_ma_non_abilitato_all_aggiornamento_automatico

						Case -6
							StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Oggetto_hardware_non_presente_nell_organizzazione

						Case -5
							StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura

						Case -4
							StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente

						Case -3
							StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software

						Case Else
							' Case Else embeds NomeComando and the raw code. For example, -10
							' yields the unspecified-error text followed by "(name [-10])", with
							' ErroreFunzione True because -10 is not positive.
							StringaErrore = My.Resources.Resources.Errore_non_specificato & " (" & NomeComando & " [" & CStr(NumeroErrore) & "])"

					End Select
				End If
			End If
		End If

		' The connection is closed whether the procedure succeeded, returned a failure code or
		' threw during execution, because each of those paths only sets flags.
		ConnessioneSQL.Close()
	End Sub

#End Region

End Class
