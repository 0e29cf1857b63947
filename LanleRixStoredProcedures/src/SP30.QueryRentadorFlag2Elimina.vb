' Runs a single SQL Server stored procedure per method and turns its integer outcome into status
' that the caller reads afterwards. Each method opens its own connection from Server and DataBase.
' It checks sysobjects to confirm that the procedure Schema names for its object code exists under
' dbo, then calls that procedure by name with GUID parameters (one method also passes text). The
' @Ritorno output decides NumeroErrore, ErroreFunzione and StringaErrore, which live outside the
' methods, are reset at the start of every call and must be read before the next call. Methods
' ending in 303 also receive an @StringaErrore text output and take most messages from
' StringaDescrizioneErrore30, while those ending in 300 choose resource strings themselves.
Imports System.Data.SqlClient
Partial Public Class SP30

	Friend Sub SPQueryRentadorFlag2Elimina300(ByVal Server As String, ByVal DataBase As String, ByVal Flag As System.Guid)
		Dim Connessione As SqlConnection
		Dim Comando As SqlCommand
		Dim Errore As Boolean
		' The same name serves both as the subject of the existence check and as the command text,
		' so a name absent from dbo ends in the unavailable-procedure message rather than in an
		' execution error.
		NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPQueryRentadorFlag2Elimina).NomeOggetto
		' Reset so that values from an earlier call never carry over; if the connection cannot be
		' opened, NumeroErrore stays 0.
		ErroreFunzione = False
		NumeroErrore = 0
		Connessione = New SqlConnection(StringaConnessione(Server, DataBase))
		Try
			' A failed open only records the exception text here; ErroreFunzione is set True in
			' the Else branch at the end of the method.
			Connessione.Open()
			Errore = False
		Catch MyEx As Exception
			Errore = True
			StringaErrore = MyEx.Message
		End Try
		If Not Errore Then
			' Controllo sulla presenza di una determinata procedura
			StringaSQL = "Select * from Sysobjects"
			' QUOTENAME brackets the name and object_id resolves it in the dbo schema, so the
			' query returns a row only when such an object exists; the name is bound as a
			' parameter, not spliced into the text.
			StringaSQL = StringaSQL & " where id = object_id(N'[dbo].' + QUOTENAME(@NomeOggetto))"
			Comando = New SqlCommand(StringaSQL, Connessione)
			' If turns a Nothing name into an empty string so that AddWithValue always receives a
			' string value.
			Comando.Parameters.AddWithValue("@NomeOggetto", If(NomeComando, ""))
			Try
				TabellaSQL = Comando.ExecuteReader()
				ErroreFunzione = False
			Catch MyEx As Exception
				ErroreFunzione = True
				StringaErrore = MyEx.Message
			End Try
			If Not ErroreFunzione Then
				With TabellaSQL
					' Only the presence of a row matters here; none of its columns are read.
					If .HasRows Then
						StringaErrore = ""
						ErroreFunzione = False
					Else
						ErroreFunzione = True
						StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
					End If
					' The reader has to be closed before the procedure runs on this same
					' connection, because by default an open reader blocks further commands on it.
					.Close()
				End With

			End If
			' Creazione del Comando
			If Not ErroreFunzione Then
				Try
					' Replaces the existence-check command; with CommandType.StoredProcedure the
					' parameters are matched to the procedure by name, so every name added below
					' must equal one the procedure declares.
					Comando = New SqlCommand(NomeComando, Connessione)
					'Definizione della stored procedure
					Comando.CommandType = CommandType.StoredProcedure
				Catch MYEX As Exception
					ErroreFunzione = True
					StringaErrore = MYEX.Message
				End Try
				If Not ErroreFunzione Then
					'Definizione dei parametri di ritorno
					NomeParametroSQL = "@Ritorno"
					TipoParametroSQL = SqlDbType.Int
					' Parameters.Add returns the new parameter, so ParametroSQL can be configured
					' directly; NomeParametroSQL and TipoParametroSQL are scratch values reused
					' for each parameter.
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					ParametroSQL.Value = 0
					' @Ritorno is an OUTPUT parameter of the procedure, not its RETURN value, so
					' the procedure must declare it that way; the 0 is only the value sent in.
					ParametroSQL.Direction = ParameterDirection.Output
					NomeParametroSQL = "@SIDQGFlag2"
					TipoParametroSQL = SqlDbType.UniqueIdentifier
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters(NomeParametroSQL).Value = Flag
					'Tentativo di Esecuzione
					Try
						' Server, network and parameter errors all land here and are reported as
						' NumeroErrore 1001 with the exception text, which keeps them apart from
						' the codes the procedure returns.
						Comando.ExecuteNonQuery()
					Catch MyEx As Exception
						ErroreFunzione = True
						NumeroErrore = 1001
						StringaErrore = MyEx.Message
					End Try

					'Lettura del valore di ritorno
					If Not ErroreFunzione Then
						' Read only after a successful execution; the Object value is converted
						' implicitly to the numeric NumeroErrore.
						NumeroErrore = Comando.Parameters("@Ritorno").Value

						' Only positive codes count as success: 0 and every negative code set
						' ErroreFunzione True.
						If NumeroErrore > 0 Then
							ErroreFunzione = False
						Else
							ErroreFunzione = True
						End If

						' Example: a return of 1 clears the flag and gives the
						' deleted-successfully text, and -5 sets the flag with the not-empty text.
						' A return of 2 or -2 falls to Case Else, producing "(name [2])"-style
						' text even though a 2 leaves ErroreFunzione False.
						Select Case NumeroErrore
							Case 1
								StringaErrore = My.Resources.Oggetto_eliminato_correttamente
							Case Is = -1
								StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
							Case -5
								StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_è_vuoto
							Case -4
								StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
							Case -3
								StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
							Case Else
								StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
						End Select
					End If
				End If
			End If

			' Reached on every path once the connection has opened, including failures of the
			' check or the execution, because each exception above is caught.
			Connessione.Close()
		Else
			' Only a failed open reaches this branch; StringaErrore already holds that exception's
			' message.
			ErroreFunzione = True
		End If


	End Sub
	Friend Sub SPQueryRentadorFlag2Elimina303(ByVal Server As String, ByVal DataBase As String, ByVal Flag As System.Guid)
		Dim Connessione As SqlConnection
		Dim Comando As SqlCommand
		Dim Errore As Boolean
		NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPQueryRentadorFlag2Elimina).NomeOggetto
		ErroreFunzione = False
		NumeroErrore = 0
		Connessione = New SqlConnection(StringaConnessione(Server, DataBase))
		Try
			Connessione.Open()
			Errore = False
		Catch MyEx As Exception
			Errore = True
			StringaErrore = MyEx.Message
		End Try
		If Not Errore Then
			' Controllo sulla presenza di una determinata procedura
			StringaSQL = "Select * from Sysobjects"
			StringaSQL = StringaSQL & " where id = object_id(N'[dbo].' + QUOTENAME(@NomeOggetto))"
			Comando = New SqlCommand(StringaSQL, Connessione)
			Comando.Parameters.AddWithValue("@NomeOggetto", If(NomeComando, ""))
			Try
				TabellaSQL = Comando.ExecuteReader()
				ErroreFunzione = False
			Catch MyEx As Exception
				ErroreFunzione = True
				StringaErrore = MyEx.Message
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
					.Close()
				End With

			End If
			' Creazione del Comando
			If Not ErroreFunzione Then
				Try
					Comando = New SqlCommand(NomeComando, Connessione)
					'Definizione della stored procedure
					Comando.CommandType = CommandType.StoredProcedure
				Catch MYEX As Exception
					ErroreFunzione = True
					StringaErrore = MYEX.Message
				End Try
				If Not ErroreFunzione Then
					'Definizione dei parametri di ritorno
					NomeParametroSQL = "@Ritorno"
					TipoParametroSQL = SqlDbType.Int
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					ParametroSQL.Value = 0
					ParametroSQL.Direction = ParameterDirection.Output
					NomeParametroSQL = "@StringaErrore"
					TipoParametroSQL = SqlDbType.NVarChar
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					' A variable-length output parameter needs an explicit Size or execution
					' fails; 4000 caps the length of the text the procedure can send back.
					ParametroSQL.Size = 4000
					' The empty initial value is only what is sent in; the procedure's reply
					' replaces it after execution.
					ParametroSQL.Value = ""
					ParametroSQL.Direction = ParameterDirection.Output
					NomeParametroSQL = "@SIDQGFlag2"
					TipoParametroSQL = SqlDbType.UniqueIdentifier
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters(NomeParametroSQL).Value = Flag
					'Tentativo di Esecuzione
					Try
						Comando.ExecuteNonQuery()
					Catch MyEx As Exception
						ErroreFunzione = True
						NumeroErrore = 1001
						StringaErrore = MyEx.Message
					End Try

					'Lettura del valore di ritorno
					If Not ErroreFunzione Then
						NumeroErrore = Comando.Parameters("@Ritorno").Value
						Try
							' If the procedure leaves the text NULL, the DBNull value cannot be
							' converted to String, and the Catch substitutes an empty string.
							StringaErrore = Comando.Parameters("@StringaErrore").Value
						Catch Ex As Exception
							StringaErrore = ""
						End Try
						If NumeroErrore > 0 Then
							ErroreFunzione = False
						Else
							ErroreFunzione = True
						End If

						' For -1 and -2 the procedure's own @StringaErrore text is kept; every
						' other code, success codes included, is replaced by the description
						' StringaDescrizioneErrore30 gives for this name and code. Example: -2
						' keeps the server text, while -4 or 1 discards it.
						If (NumeroErrore <> -1) And (NumeroErrore <> -2) Then
							StringaErrore = StringaDescrizioneErrore30(NomeComando, NumeroErrore)
						End If

					End If
				End If
			End If
			Connessione.Close()
		Else
			' Only a failed open reaches this branch, with StringaErrore already set and
			' NumeroErrore left at 0.
			ErroreFunzione = True
		End If


	End Sub

	Friend Sub SPQueryRentadorFlag2ComponenteElimina300(ByVal Server As String, ByVal DataBase As String, ByVal QGFlag As System.Guid, ByVal Organizzazione As System.Guid, ByVal Flag As System.Guid)
		Dim Connessione As SqlConnection
		Dim Comando As SqlCommand
		Dim Errore As Boolean
		NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPQueryRentadorFlag2ComponenteElimina).NomeOggetto
		ErroreFunzione = False
		NumeroErrore = 0
		Connessione = New SqlConnection(StringaConnessione(Server, DataBase))
		Try
			Connessione.Open()
			Errore = False
		Catch MyEx As Exception
			Errore = True
			StringaErrore = MyEx.Message
		End Try
		If Not Errore Then
			' Controllo sulla presenza di una determinata procedura
			StringaSQL = "Select * from Sysobjects"
			StringaSQL = StringaSQL & " where id = object_id(N'[dbo].' + QUOTENAME(@NomeOggetto))"
			Comando = New SqlCommand(StringaSQL, Connessione)
			Comando.Parameters.AddWithValue("@NomeOggetto", If(NomeComando, ""))
			Try
				TabellaSQL = Comando.ExecuteReader()
				ErroreFunzione = False
			Catch MyEx As Exception
				ErroreFunzione = True
				StringaErrore = MyEx.Message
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
					.Close()
				End With

			End If
			' Creazione del Comando
			If Not ErroreFunzione Then
				Try
					Comando = New SqlCommand(NomeComando, Connessione)
					'Definizione della stored procedure
					Comando.CommandType = CommandType.StoredProcedure
				Catch MYEX As Exception
					ErroreFunzione = True
					StringaErrore = MYEX.Message
				End Try
				If Not ErroreFunzione Then
					'Definizione dei parametri di ritorno
					NomeParametroSQL = "@Ritorno"
					TipoParametroSQL = SqlDbType.Int
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					ParametroSQL.Value = 0
					ParametroSQL.Direction = ParameterDirection.Output
					NomeParametroSQL = "@SIDQGFlag2"
					TipoParametroSQL = SqlDbType.UniqueIdentifier
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					' QGFlag, not Flag, fills @SIDQGFlag2 here; Flag is bound to @SIDFlag2 further
					' down.
					Comando.Parameters(NomeParametroSQL).Value = QGFlag
					NomeParametroSQL = "@SIDOrganizzazione"
					TipoParametroSQL = SqlDbType.UniqueIdentifier
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters(NomeParametroSQL).Value = Organizzazione
					NomeParametroSQL = "@SIDFlag2"
					TipoParametroSQL = SqlDbType.UniqueIdentifier
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters(NomeParametroSQL).Value = Flag
					'Tentativo di Esecuzione
					Try
						Comando.ExecuteNonQuery()
					Catch MyEx As Exception
						ErroreFunzione = True
						NumeroErrore = 1001
						StringaErrore = MyEx.Message
					End Try

					'Lettura del valore di ritorno
					If Not ErroreFunzione Then
						NumeroErrore = Comando.Parameters("@Ritorno").Value

						If NumeroErrore > 0 Then
							ErroreFunzione = False
						Else
							ErroreFunzione = True
						End If

						' Same mapping as the single-key delete, but without a -5 case, so a -5
						' from this procedure gets the unspecified-error text with the name and
						' code.
						Select Case NumeroErrore
							Case 1
								StringaErrore = My.Resources.Oggetto_eliminato_correttamente
							Case Is = -1
								StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
							Case -4
								StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
							Case -3
								StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
							Case Else
								StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
						End Select
					End If
				End If
			End If

			Connessione.Close()
		Else
			ErroreFunzione = True
		End If


	End Sub
	Friend Sub SPQueryRentadorFlag2ComponenteElimina303(ByVal Server As String, ByVal DataBase As String, ByVal QGFlag As System.Guid, ByVal Organizzazione As System.Guid, ByVal Flag As System.Guid)
		Dim Connessione As SqlConnection
		Dim Comando As SqlCommand
		Dim Errore As Boolean
		NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPQueryRentadorFlag2ComponenteElimina).NomeOggetto
		ErroreFunzione = False
		NumeroErrore = 0
		Connessione = New SqlConnection(StringaConnessione(Server, DataBase))
		Try
			Connessione.Open()
			Errore = False
		Catch MyEx As Exception
			Errore = True
			StringaErrore = MyEx.Message
		End Try
		If Not Errore Then
			' Controllo sulla presenza di una determinata procedura
			StringaSQL = "Select * from Sysobjects"
			StringaSQL = StringaSQL & " where id = object_id(N'[dbo].' + QUOTENAME(@NomeOggetto))"
			Comando = New SqlCommand(StringaSQL, Connessione)
			Comando.Parameters.AddWithValue("@NomeOggetto", If(NomeComando, ""))
			Try
				TabellaSQL = Comando.ExecuteReader()
				ErroreFunzione = False
			Catch MyEx As Exception
				ErroreFunzione = True
				StringaErrore = MyEx.Message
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
					.Close()
				End With

			End If
			' Creazione del Comando
			If Not ErroreFunzione Then
				Try
					Comando = New SqlCommand(NomeComando, Connessione)
					'Definizione della stored procedure
					Comando.CommandType = CommandType.StoredProcedure
				Catch MYEX As Exception
					ErroreFunzione = True
					StringaErrore = MYEX.Message
				End Try
				If Not ErroreFunzione Then
					'Definizione dei parametri di ritorno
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
					NomeParametroSQL = "@SIDQGFlag2"
					TipoParametroSQL = SqlDbType.UniqueIdentifier
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters(NomeParametroSQL).Value = QGFlag
					NomeParametroSQL = "@SIDOrganizzazione"
					TipoParametroSQL = SqlDbType.UniqueIdentifier
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters(NomeParametroSQL).Value = Organizzazione
					NomeParametroSQL = "@SIDFlag2"
					TipoParametroSQL = SqlDbType.UniqueIdentifier
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters(NomeParametroSQL).Value = Flag
					'Tentativo di Esecuzione
					Try
						Comando.ExecuteNonQuery()
					Catch MyEx As Exception
						ErroreFunzione = True
						NumeroErrore = 1001
						StringaErrore = MyEx.Message
					End Try

					'Lettura del valore di ritorno
					If Not ErroreFunzione Then
						NumeroErrore = Comando.Parameters("@Ritorno").Value
						Try
							StringaErrore = Comando.Parameters("@StringaErrore").Value
						Catch Ex As Exception
							StringaErrore = ""
						End Try
						If NumeroErrore > 0 Then
							ErroreFunzione = False
						Else
							ErroreFunzione = True
						End If

						' Example: a return of 1 sets ErroreFunzione False and replaces any text
						' the procedure wrote with StringaDescrizioneErrore30's description for
						' code 1.
						If (NumeroErrore <> -1) And (NumeroErrore <> -2) Then
							StringaErrore = StringaDescrizioneErrore30(NomeComando, NumeroErrore)
						End If

					End If
				End If
			End If
			Connessione.Close()
		Else
			ErroreFunzione = True
		End If


	End Sub

	'''<summary>
	''' Creazione modifica (con chiave pk automatica) di una qgflag3
	'''</summary>
	'''<param name="Server">Nome del server</param>
	'''<param name="DataBase">Nome del DB</param>
	Friend Sub SPQueryRentadorFlag3CreaOModifica300(ByVal Server As String, ByVal DataBase As String, ByVal Flag As System.Guid, ByVal Descrizione As String)
		' Passes Flag as @SIDQGFlag3 and Descrizione as @DescrizioneQGFlag3 to the procedure
		' mapped to SPQueryRentadorFlag3CreaOModifica, then reads @Ritorno like the other 300
		' variants.
		Dim Connessione As SqlConnection
		Dim Comando As SqlCommand
		Dim Errore As Boolean
		NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPQueryRentadorFlag3CreaOModifica).NomeOggetto
		ErroreFunzione = False
		NumeroErrore = 0
		Connessione = New SqlConnection(StringaConnessione(Server, DataBase))
		Try
			Connessione.Open()
			Errore = False
		Catch MyEx As Exception
			Errore = True
			StringaErrore = MyEx.Message
		End Try
		If Not Errore Then
			' Controllo sulla presenza di una determinata procedura
			StringaSQL = "Select * from Sysobjects"
			StringaSQL = StringaSQL & " where id = object_id(N'[dbo].' + QUOTENAME(@NomeOggetto))"
			Comando = New SqlCommand(StringaSQL, Connessione)
			Comando.Parameters.AddWithValue("@NomeOggetto", If(NomeComando, ""))
			Try
				TabellaSQL = Comando.ExecuteReader()
				ErroreFunzione = False
			Catch MyEx As Exception
				ErroreFunzione = True
				StringaErrore = MyEx.Message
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
					.Close()
				End With

			End If
			' Creazione del Comando
			If Not ErroreFunzione Then
				Try
					Comando = New SqlCommand(NomeComando, Connessione)
					'Definizione della stored procedure
					Comando.CommandType = CommandType.StoredProcedure
				Catch MYEX As Exception
					ErroreFunzione = True
					StringaErrore = MYEX.Message
				End Try
				If Not ErroreFunzione Then
					'Definizione dei parametri di ritorno
					NomeParametroSQL = "@Ritorno"
					TipoParametroSQL = SqlDbType.Int
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					ParametroSQL.Value = 0
					ParametroSQL.Direction = ParameterDirection.Output

					NomeParametroSQL = "@SIDQGFlag3"
					TipoParametroSQL = SqlDbType.UniqueIdentifier
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters(NomeParametroSQL).Value = Flag
					NomeParametroSQL = "@DescrizioneQGFlag3"
					' VarChar with no Size takes its length from the value and sends non-Unicode
					' text; a Nothing Descrizione means the parameter is sent without a value,
					' which is not the same as an explicit DBNull.Value.
					TipoParametroSQL = SqlDbType.VarChar
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters(NomeParametroSQL).Value = Descrizione

					'Tentativo di Esecuzione
					Try
						Comando.ExecuteNonQuery()
					Catch MyEx As Exception
						ErroreFunzione = True
						NumeroErrore = 1001
						StringaErrore = MyEx.Message
					End Try

					'Lettura del valore di ritorno
					If Not ErroreFunzione Then
						NumeroErrore = Comando.Parameters("@Ritorno").Value

						' Callers should test ErroreFunzione. Positive codes leave StringaErrore
						' empty.
						If NumeroErrore > 0 Then
							ErroreFunzione = False
						Else
							ErroreFunzione = True
						End If

						' Unlike the deletes, -1 and -2 share the execution-error text here.
						' Example: 0 sets ErroreFunzione True with "(name [0])"-style unspecified
						' text, -2 gives the execution-error message, and 7 gives success.
						Select Case NumeroErrore
							Case Is > 0
								StringaErrore = ""
							Case Is = -1
								StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
							Case Is = -2
								StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
							Case -4
								StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
							Case -3
								StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
							Case Else
								StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
						End Select
					End If
				End If
			End If
			' Closed whether or not the procedure succeeded; from here on the outcome exists only
			' in the status fields.
			Connessione.Close()
		Else
			ErroreFunzione = True
		End If
	End Sub
End Class
