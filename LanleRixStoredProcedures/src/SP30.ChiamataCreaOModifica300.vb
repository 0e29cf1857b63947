' Creates or updates a support call by running a stored procedure whose name comes from the schema
' table. It first checks sysobjects to confirm that the procedure exists in the target database,
' then builds the full parameter list and runs it on the same connection. It reports the outcome
' through state shared with the rest of the partial class: ErroreFunzione, NumeroErrore and
' StringaErrore, plus AnnoRiferimentoInterno and NumeroChiamataInterno on success. Each step runs
' only if the previous one set no error, so a failure skips every later block and still reaches
' the connection close.
Imports System.Data.SqlClient

Partial Public Class SP30
	''' <summary>Apre o modifica i dati di una chiamata</summary>
	''' <param name="Server">Server su cui effettuare le operazioni</param>
	''' <param name="DataBase">DataBase su cui effettuare le operazioni</param>
	''' <param name="Organizzazione">Identificativo dell'organizzazione da associare all'utente</param>
	''' <param name="Anno">L'anno della chiamata</param>
	''' <param name="Chiamata">Il numero della chiamata, se uguale a 0 apre una nuovo ticket altrimenti
	''' modifica quello specificato</param>
	''' <param name="Hardware">L'identificativo dell'oggetto hardware al quale fa riferimento la 
	''' chiamata, anche se la chiamata riguarda un oggetto non censito sul database (connettività,
	''' accesso a LanleRix...) deve essere comunque indicato un oggetto hardware (ad esempio il server
	''' alla quale il telefono a cui è riferita è connesso)</param>
	''' <param name="NomeContatto">Il nome della persona che ha richiesto l'assistenza</param>
	''' <param name="TelefonoContatto">Il numero di telefono della persona che ha richiesto 
	''' l'assistenza</param>
	''' <param name="EMailContatto">La E-Mail della persona che ha richiesto 
	''' l'assistenza</param>
	''' <param name="Guasto">Il tipo di guasto riscontrato</param>
	''' <param name="NoteGuasto">Eventuali note sul guasto</param>
	''' <param name="Flag1">Il primo flag della chiamata</param>
	''' <param name="NoteFlag1">Note da associare al flag</param>
	''' <param name="Flag2">Il secondo flag della chiamata</param>
	''' <param name="NoteFlag2">Note da associare al flag</param>
	''' <param name="Flag3">Il terzo flag della chiamata</param>
	''' <param name="NoteFlag3">Note da associare al flag</param>
	''' <param name="Contratto">L'identificativo del contratto di assistenza da associare alla 
	''' chiamata, la modifica del contratto è possibile solo se la chiamata verrà registrata come chiusa
	''' in quanto, successivamente, non sarà possibile modificare la soglia di tempo da associare alla
	''' chiamata</param>
	''' <param name="Copertura">L'identificativo della copertura da associare al ticket</param>
	''' <param name="Priorità">L'identificativo della priorità</param>
	''' <param name="GruppoSupporto">L'identificativo del gruppo di supporto al quale associare la
	''' chiamata</param>
    Friend Sub SPChiamataCreaOModifica300(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal Anno As Short, ByVal Chiamata As Integer, ByVal Hardware As Guid, ByVal NomeContatto As String, ByVal TelefonoContatto As String, ByVal EMailContatto As String, ByVal Guasto As Guid, ByVal NoteGuasto As String, ByVal Flag1 As Guid, ByVal NoteFlag1 As String, ByVal Flag2 As Guid, ByVal NoteFlag2 As String, ByVal Flag3 As Guid, ByVal NoteFlag3 As String, ByVal Contratto As Guid, ByVal Copertura As Guid, ByVal Priorità As Guid, ByVal GruppoSupporto As Guid)
		' The resolved name is used three times: in the existence check, as the command text, and
		' inside the fallback error message for unknown return codes.
		NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPChiamataCreaOModifica).NomeOggetto
		' Both outcome fields live outside this method, so they are reset here to keep results
		' from an earlier call on the same instance out of this one.
		ErroreFunzione = False
		NumeroErrore = 0
		Dim DBConnessione As New SqlConnection(StringaConnessione(Server, DataBase))
		Dim DBComando As SqlCommand
		' This flag records only a failure to open the connection, kept apart from ErroreFunzione.
		' When it is set, the method skips all database work and returns with NumeroErrore still 0
		' and StringaErrore holding the exception text.
		Dim Errore As Boolean
		Try
			DBConnessione.Open()
		Catch ex As Exception
			Errore = True
			StringaErrore = ex.Message
		End Try
		If Errore = False Then
			' object_id returns the id of the named object or NULL, so this query yields a row
			' only when the procedure is defined in this database.
			StringaSQL = "Select * from Sysobjects"
			StringaSQL += " where id = object_id(@NomeOggetto)"
			DBComando = New SqlCommand(StringaSQL, DBConnessione)
			' The name is bracketed with the dbo schema and passed as a parameter, so object_id
			' resolves it exactly as it is spelled in the schema table.
			DBComando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
			Try
				TabellaSQL = DBComando.ExecuteReader()
			Catch ex As Exception
				ErroreFunzione = True
				StringaErrore = ex.Message
			End Try
			If ErroreFunzione = False Then
				With TabellaSQL
					' Having no row means the connected database predates this procedure, and the
					' user gets a version message instead of a SQL error.
					If .HasRows = True Then
						StringaErrore = ""
						ErroreFunzione = False
					Else
						ErroreFunzione = True
						StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
					End If
					' The reader must be closed before the next command runs on this connection,
					' because an open reader blocks other commands on the same connection.
					.Close()
				End With
			End If
			If ErroreFunzione = False Then
				Try
					' Wrapping the creation in Try keeps the error-chaining pattern: a failure
					' sets ErroreFunzione and skips the parameter setup and execution.
					DBComando = New SqlCommand(NomeComando, DBConnessione)
					DBComando.CommandType = CommandType.StoredProcedure
				Catch ex As Exception
					ErroreFunzione = True
					StringaErrore = ex.Message
				End Try
				If ErroreFunzione = False Then
					'************************************************
					'   Creazione dei parametri per la stored 
					'************************************************
					NomeParametroSQL = "@Ritorno"
					' @Ritorno carries the procedure's result code: a positive value means
					' success, and zero or a negative value selects one of the error messages
					' further down.
					TipoParametroSQL = SqlDbType.Int
					ParametroSQL = DBComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					ParametroSQL.Value = 0
					ParametroSQL.Direction = ParameterDirection.Output
					NomeParametroSQL = "@StringaErrore"
					TipoParametroSQL = SqlDbType.NVarChar
					ParametroSQL = DBComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					' Output parameters of a variable-length type need an explicit Size so the
					' provider can allocate room for the returned text. 4000 is the largest fixed
					' nvarchar length.
					ParametroSQL.Size = 4000
					ParametroSQL.Value = ""
					ParametroSQL.Direction = ParameterDirection.Output
					NomeParametroSQL = "@SIDOrganizzazione"
					TipoParametroSQL = SqlDbType.UniqueIdentifier
					ParametroSQL = DBComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					DBComando.Parameters(NomeParametroSQL).Value = Organizzazione
					NomeParametroSQL = "@AnnoRiferimento"
					TipoParametroSQL = SqlDbType.SmallInt
					ParametroSQL = DBComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					' Year and call number are InputOutput, so the values sent are replaced by the
					' ones the procedure sets. These are read back as the call's final identifiers
					' after a successful run.
					DBComando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput
					DBComando.Parameters(NomeParametroSQL).Value = Anno
					NomeParametroSQL = "@NumeroChiamata"
					TipoParametroSQL = SqlDbType.Int
					ParametroSQL = DBComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					DBComando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput
					DBComando.Parameters(NomeParametroSQL).Value = Chiamata
					NomeParametroSQL = "@SIDHardware"
					TipoParametroSQL = SqlDbType.UniqueIdentifier
					ParametroSQL = DBComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					DBComando.Parameters(NomeParametroSQL).Value = Hardware
					NomeParametroSQL = "@NomeContatto"
					TipoParametroSQL = SqlDbType.VarChar
					ParametroSQL = DBComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					DBComando.Parameters(NomeParametroSQL).Value = NomeContatto
					NomeParametroSQL = "@TelefonoContatto"
					TipoParametroSQL = SqlDbType.VarChar
					ParametroSQL = DBComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					DBComando.Parameters(NomeParametroSQL).Value = TelefonoContatto
					NomeParametroSQL = "@EMailContatto"
					TipoParametroSQL = SqlDbType.VarChar
					ParametroSQL = DBComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					DBComando.Parameters(NomeParametroSQL).Value = EMailContatto
					NomeParametroSQL = "@SIDGuasto"
					TipoParametroSQL = SqlDbType.UniqueIdentifier
					ParametroSQL = DBComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					DBComando.Parameters(NomeParametroSQL).Value = Guasto
					NomeParametroSQL = "@NoteGuasto"
					TipoParametroSQL = SqlDbType.VarChar
					ParametroSQL = DBComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					DBComando.Parameters(NomeParametroSQL).Value = NoteGuasto
					NomeParametroSQL = "@SIDFlag1"
					TipoParametroSQL = SqlDbType.UniqueIdentifier
					ParametroSQL = DBComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					DBComando.Parameters(NomeParametroSQL).Value = Flag1
					NomeParametroSQL = "@NoteFlag1"
					TipoParametroSQL = SqlDbType.VarChar
					ParametroSQL = DBComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					DBComando.Parameters(NomeParametroSQL).Value = NoteFlag1
					NomeParametroSQL = "@SIDFlag2"
					TipoParametroSQL = SqlDbType.UniqueIdentifier
					ParametroSQL = DBComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					DBComando.Parameters(NomeParametroSQL).Value = Flag2
					NomeParametroSQL = "@NoteFlag2"
					TipoParametroSQL = SqlDbType.VarChar
					ParametroSQL = DBComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					DBComando.Parameters(NomeParametroSQL).Value = NoteFlag2
					NomeParametroSQL = "@SIDFlag3"
					TipoParametroSQL = SqlDbType.UniqueIdentifier
					ParametroSQL = DBComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					DBComando.Parameters(NomeParametroSQL).Value = Flag3
					NomeParametroSQL = "@NoteFlag3"
					TipoParametroSQL = SqlDbType.VarChar
					ParametroSQL = DBComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					DBComando.Parameters(NomeParametroSQL).Value = NoteFlag3
					NomeParametroSQL = "@SIDContratto"
					TipoParametroSQL = SqlDbType.UniqueIdentifier
					ParametroSQL = DBComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					DBComando.Parameters(NomeParametroSQL).Value = Contratto
					NomeParametroSQL = "@SIDCopertura"
					TipoParametroSQL = SqlDbType.UniqueIdentifier
					ParametroSQL = DBComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					DBComando.Parameters(NomeParametroSQL).Value = Copertura
					NomeParametroSQL = "@SIDPriorità"
					TipoParametroSQL = SqlDbType.UniqueIdentifier
					ParametroSQL = DBComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					DBComando.Parameters(NomeParametroSQL).Value = Priorità
					NomeParametroSQL = "@SIDGruppoSupporto"
					TipoParametroSQL = SqlDbType.UniqueIdentifier
					ParametroSQL = DBComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					DBComando.Parameters(NomeParametroSQL).Value = GruppoSupporto
					'************************************************
					'   Fine creazione parametri
					'************************************************
					Try
						' A failure here sets NumeroErrore to 1001, which is positive. Callers
						' must therefore test ErroreFunzione and not the sign of NumeroErrore,
						' since the success branch below is skipped in this case.
						DBComando.ExecuteNonQuery()
					Catch ex As Exception
						ErroreFunzione = True
						NumeroErrore = 1001
						StringaErrore = ex.Message
					End Try
					If ErroreFunzione = False Then
						' Output values are only available after ExecuteNonQuery has completed, so
						' all reads of parameters come after it.
						NumeroErrore = CInt(DBComando.Parameters("@Ritorno").Value)
						Try
							' CStr on a DBNull value throws, so a NULL message from the procedure
							' becomes an empty string instead of an error.
							StringaErrore = CStr(DBComando.Parameters("@StringaErrore").Value)
						Catch ex As Exception
							StringaErrore = ""
						End Try
						' The sign of the return code alone sets ErroreFunzione. Zero counts as a
						' failure and falls through to Case Else, giving a message such as the
						' unspecified-error text followed by the procedure name and "[0]".
						If NumeroErrore > 0 Then
							ErroreFunzione = False
						Else
							ErroreFunzione = True
						End If
						Select Case NumeroErrore
							Case Is > 0
								'********************************************
								'   Valorizzazione variabili di ritorno
								'********************************************
								AnnoRiferimentoInterno = CInt(DBComando.Parameters("@AnnoRiferimento").Value)
								' The success message joins number and year with a hyphen. For
								' example, a returned number 57 and year 12 give "57-12.".
								NumeroChiamataInterno = CLng(DBComando.Parameters("@NumeroChiamata").Value)
								'********************************************
								'   Fine valorizzazione variabili di 
								'   ritorno
								'********************************************
								StringaErrore = My.Resources.Resources.Chiamata_aperta_modificata_correttamente_con_il_numero & " " & CStr(NumeroChiamataInterno) & "-" & CStr(AnnoRiferimentoInterno) & "."
							' For -1 and -2 nothing is replaced, so StringaErrore keeps the text
							' returned in @StringaErrore, or an empty string if that text was
							' NULL.
							Case -1, -2
							' Each known negative code from -3 to -23 replaces the procedure's
							' text with a localized resource message describing that specific
							' rejection.
							Case -23
								StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_La_registrazione_delle_modifiche_della_chiamata_è_attivata_ma_il_server_delegato_per_fornire_il_numero_univoco_di_modifica_non_è_il_server_corrente
							Case -22
								StringaErrore = My.Resources.Resources.Il_server_delegato_per_fornire_il_numero_univoco_del_ticket_non_è_il_server_corrente
							Case -21
								StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Impossibile_modificare_il_contratto_di_assistenza_una_volta_aperta_la_chiamata
							Case -20
								StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_La_data_di_modifica_della_chiamata_non_può_essere_precedente_alla_data_dell_ultima_modifica_registrata
							Case -19
								StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_La_chiamata_non_esiste
							Case -18
								StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Il_gruppo_di_supporto_non_esiste
							Case -17
								StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Il_flag1_specificato_non_esiste
							Case -16
								StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Il_flag2_specificato_non_esiste
							Case -15
								StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Il_flag3_specificato_non_esiste
							Case -14
								StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Il_tipo_guasto_non_esiste
							Case -13
								StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_La_copertura_non_esiste
							Case -12
								StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_La_priorità_non_esiste
							Case -11
								StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Il_contratto_di_assistenza_è_scaduto
							Case -10
								StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Il_contratto_di_assistenza_è_di_tipo_sconosciuto
							Case -9
								StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Il_contratto_di_assistenza_non_esiste
							Case -8
								StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_assistenza_sull_oggetto_hardware_è_disattivata
							Case -7
								StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_hardware_non_esiste
							Case -6
								StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_organizzazione_è_bloccata
							Case -5
								StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
							Case -4
								StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
							Case -3
								StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
							Case Else
								' Any code not listed, including 0 and positive values that never
								' reach here, is reported generically with the procedure name and
								' the raw number so it can be traced.
								StringaErrore = My.Resources.Resources.Errore_non_specificato & " (" & NomeComando & " [" & CStr(NumeroErrore) & "])"
						End Select
					End If
				End If
			End If
			' Every failing step after the open is caught and only skips later blocks, so this
			' close is reached on every path where the open succeeded.
			DBConnessione.Close()
		Else
			' Only the failed-open path reaches here. ErroreFunzione is set so callers see the
			' failure, while StringaErrore already holds the connection exception's message.
			ErroreFunzione = True
		End If
    End Sub

End Class
