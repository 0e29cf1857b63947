' Runs SQL Server stored procedures that delete or manually add a software component on a hardware
' item of an organization, and that remove an NT user login. Each method follows the same order:
' resolve the procedure name through Schema, open a connection, confirm the procedure exists in
' sysobjects, bind its parameters, execute, then turn the @Ritorno output into the class fields
' NumeroErrore, ErroreFunzione and StringaErrore. Callers read the outcome from those fields after
' the call returns, since the next call resets and overwrites them. The variants ending in 300
' turn return codes into resource messages themselves. The variants ending in 303 also read an
' @StringaErrore output and pass most codes to FunzioniComuni30.StringaDescrizioneErrore30.
Imports System.Data.SqlClient
Partial Public Class SP30

	Friend Sub SPHardwareComponenteSoftwareElimina303(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As System.Guid, ByVal Hardware As System.Guid, ByVal DescrizioneComponenteSoftware As String)
		'Impostazione del nome della stored procedure
		NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPHardwareComponenteSoftwareElimina).NomeOggetto
		'Pulizia delle variabili di errore
		ErroreFunzione = False
		' NumeroErrore keeps 0 on every path that fails before the procedure runs, such as a
		' failed Open or a missing procedure, so only ErroreFunzione and StringaErrore describe
		' those failures.
		NumeroErrore = 0

		'Creazione della connessione al database
		Dim DB As New SqlConnection(StringaConnessione(Server, DataBase))
		' Kept apart from ErroreFunzione so the existence check and the call are attempted only
		' after Open succeeded.
		Dim ErroreConnessione As Boolean
		'Apertura della connessione
		Try
			DB.Open()
		Catch EX As Exception
			ErroreConnessione = True
			' The connection message is kept in StringaErrore, and the Else branch at the end sets
			' ErroreFunzione.
			StringaErrore = EX.Message
		End Try
		If ErroreConnessione = False Then
			'Carica la struttura del comando
			Dim CMD0 As SqlCommand
			StringaSQL = "Select * from Sysobjects"
			StringaSQL += " where id = object_id(@NomeOggetto)"
			CMD0 = New SqlCommand(StringaSQL, DB)
			' Builds a dbo-qualified, bracket-quoted name for object_id, doubling any "]" so a
			' name such as a]b becomes [dbo].[a]]b] and still resolves as one identifier.
			CMD0.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 776).Value = "[dbo].[" & Replace(NomeComando, "]", "]]") & "]"
			'Richiede la tabella dei risultati del comando alla connessione
			Try
				' The reader is kept in the shared TabellaSQL field and is only tested for rows,
				' never read.
				TabellaSQL = CMD0.ExecuteReader
			Catch EX As Exception
				ErroreFunzione = True
				StringaErrore = EX.Message
			End Try
			If ErroreFunzione = False Then
				With TabellaSQL
					' A row means the procedure exists in this database; without one the call
					' stops with the version resource message and no execution is attempted.
					If .HasRows = True Then
						StringaErrore = ""
						ErroreFunzione = False
					Else
						ErroreFunzione = True
						StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
					End If
					' The reader must be closed before the same connection runs the stored
					' procedure, because SqlConnection allows only one open reader unless multiple
					' active result sets are enabled.
					.Close()
				End With
			End If
			'Verifica se il comando è dichiarato lato server
			If ErroreFunzione = False Then
				'Dichiarazione del comando
				Try
					' CMD0 is reused: its text becomes the bare procedure name, and
					' CommandType.StoredProcedure makes ADO.NET send the parameters by name.
					CMD0 = New SqlCommand(NomeComando, DB)
					CMD0.CommandType = CommandType.StoredProcedure
				Catch EX As Exception
					ErroreFunzione = True
					StringaErrore = EX.Message
				End Try
				If ErroreFunzione = False Then
					'Imposta i parametri della stored procedure
					With CMD0
						'Definizione dei parametri
						NomeParametroSQL = "@Ritorno"
						TipoParametroSQL = SqlDbType.Int
						ParametroSQL = .Parameters.Add(NomeParametroSQL, TipoParametroSQL)
						ParametroSQL.Value = 0
						' The procedure writes its status code into @Ritorno; the initial 0 is
						' only a placeholder that the output value replaces.
						ParametroSQL.Direction = ParameterDirection.Output
						NomeParametroSQL = "@StringaErrore"
						TipoParametroSQL = SqlDbType.NVarChar
						ParametroSQL = .Parameters.Add(NomeParametroSQL, TipoParametroSQL)
						' An output NVarChar needs an explicit Size, otherwise ADO.NET rejects the
						' parameter at execution, so 4000 characters is the most message text the
						' procedure can return.
						ParametroSQL.Size = 4000
						ParametroSQL.Value = ""
						ParametroSQL.Direction = ParameterDirection.Output
						NomeParametroSQL = "@SIDOrganizzazione"
						TipoParametroSQL = SqlDbType.UniqueIdentifier
						ParametroSQL = .Parameters.Add(NomeParametroSQL, TipoParametroSQL)
						.Parameters(NomeParametroSQL).Value = Organizzazione
						NomeParametroSQL = "@SIDHardware"
						TipoParametroSQL = SqlDbType.UniqueIdentifier
						ParametroSQL = .Parameters.Add(NomeParametroSQL, TipoParametroSQL)
						.Parameters(NomeParametroSQL).Value = Hardware
						NomeParametroSQL = "@DescrizioneComponenteSoftware"
						' No Size is set, so ADO.NET takes the length from the string passed in.
						TipoParametroSQL = SqlDbType.VarChar
						ParametroSQL = .Parameters.Add(NomeParametroSQL, TipoParametroSQL)
						.Parameters(NomeParametroSQL).Value = DescrizioneComponenteSoftware
					End With
					'Esecuzione del comando
					Try
						CMD0.ExecuteNonQuery()
					Catch EX As Exception
						ErroreFunzione = True
						' 1001 marks an exception from ExecuteNonQuery, and the exception text
						' becomes StringaErrore; @Ritorno is not read on this path.
						NumeroErrore = 1001
						StringaErrore = EX.Message
					End Try
					If ErroreFunzione = False Then
						' The Object output value is converted late-bound to Integer; it is the
						' only input that decides success below.
						NumeroErrore = CMD0.Parameters("@Ritorno").Value
						Try
							' A DBNull output cannot convert to String and throws, so the Catch
							' turns a NULL message into an empty string.
							StringaErrore = CMD0.Parameters("@StringaErrore").Value
						Catch EX As Exception
							StringaErrore = ""
						End Try
						' Only positive codes count as success: @Ritorno = 1 sets ErroreFunzione
						' to False, while 0 or any negative code sets it to True.
						If NumeroErrore > 0 Then
							ErroreFunzione = False
						Else
							ErroreFunzione = True
						End If
						' For -1 and -2 the text returned by the procedure is kept; any other
						' code, for example 1 or -5, replaces it with the description looked up
						' for NomeComando and that code.
						If NumeroErrore <> -1 And NumeroErrore <> -2 Then
							StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, NumeroErrore)
						End If
					End If
				End If
			End If
			'Chiude la connessione
			DB.Close()
		Else
			' Reached only when Open threw, so StringaErrore already holds the connection message.
			ErroreFunzione = True
		End If
	End Sub

	Friend Sub SPHardwareComponenteSoftwareAggiuntaManuale300(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As System.Guid, ByVal Hardware As System.Guid, ByVal Descrizione As String, ByVal Patch As Boolean)
		Dim ErroreConnessione As Boolean
		' The name comes from the object code in Schema and serves three roles: the existence
		' check, the command text, and the text of unrecognised errors.
		NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPHardwareComponenteSoftwareAggiuntaManuale).NomeOggetto
		'Pulizia delle variabili di errore
		ErroreFunzione = False
		NumeroErrore = 0

		'Creazione della connessione al database
		Dim DB As New SqlConnection(StringaConnessione(Server, DataBase))
		'Apertura della connessione
		Try
			DB.Open()
		Catch EX As Exception
			ErroreConnessione = True
			StringaErrore = EX.Message
		End Try
		If ErroreConnessione = False Then
			'Carica la struttura del comando
			Dim CMD0 As SqlCommand
			StringaSQL = "Select * from Sysobjects"
			StringaSQL += " where id = object_id(@NomeOggetto)"
			CMD0 = New SqlCommand(StringaSQL, DB)
			' Same existence check as the other methods; if the procedure is absent, no parameters
			' are bound and no execution is attempted.
			CMD0.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 776).Value = "[dbo].[" & Replace(NomeComando, "]", "]]") & "]"
			'Richiede la tabella dei risultati del comando alla connessione
			Try
				TabellaSQL = CMD0.ExecuteReader
			Catch EX As Exception
				ErroreFunzione = True
				StringaErrore = EX.Message
			End Try
			If ErroreFunzione = False Then
				With TabellaSQL
					If .HasRows = True Then
						StringaErrore = ""
						ErroreFunzione = False
					Else
						ErroreFunzione = True
						StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
					End If
					.Close()
				End With
			End If
			'Verifica se il comando è dichiarato lato server
			If ErroreFunzione = False Then
				'Dichiarazione del comando
				Try
					CMD0 = New SqlCommand(NomeComando, DB)
					CMD0.CommandType = CommandType.StoredProcedure
				Catch EX As Exception
					ErroreFunzione = True
					StringaErrore = EX.Message
				End Try
				If ErroreFunzione = False Then
					'Imposta i parametri della stored procedure
					With CMD0
						'Definizione dei parametri
						NomeParametroSQL = "@Ritorno"
						TipoParametroSQL = SqlDbType.Int
						' Parameter order here matches the 303 variant except that @StringaErrore
						' is absent, since this version of the procedure has no message output.
						ParametroSQL = .Parameters.Add(NomeParametroSQL, TipoParametroSQL)
						ParametroSQL.Value = 0
						ParametroSQL.Direction = ParameterDirection.Output
						NomeParametroSQL = "@SIDOrganizzazione"
						TipoParametroSQL = SqlDbType.UniqueIdentifier
						ParametroSQL = .Parameters.Add(NomeParametroSQL, TipoParametroSQL)
						.Parameters(NomeParametroSQL).Value = Organizzazione
						NomeParametroSQL = "@SIDHardware"
						TipoParametroSQL = SqlDbType.UniqueIdentifier
						ParametroSQL = .Parameters.Add(NomeParametroSQL, TipoParametroSQL)
						.Parameters(NomeParametroSQL).Value = Hardware
						NomeParametroSQL = "@DescrizioneComponenteSoftware"
						TipoParametroSQL = SqlDbType.VarChar
						ParametroSQL = .Parameters.Add(NomeParametroSQL, TipoParametroSQL)
						.Parameters(NomeParametroSQL).Value = Descrizione
						NomeParametroSQL = "@Patch"
						TipoParametroSQL = SqlDbType.Bit
						ParametroSQL = .Parameters.Add(NomeParametroSQL, TipoParametroSQL)
						' The Boolean Patch is sent as a SQL bit, so True becomes 1 and False
						' becomes 0.
						.Parameters(NomeParametroSQL).Value = Patch
					End With
					'Esecuzione del comando
					Try
						CMD0.ExecuteNonQuery()
					Catch EX As Exception
						ErroreFunzione = True
						NumeroErrore = 1001
						StringaErrore = EX.Message
					End Try
					If ErroreFunzione = False Then
						NumeroErrore = CMD0.Parameters("@Ritorno").Value
						' As in the other methods, 0 counts as failure, and it falls to Case Else
						' below because no branch handles it.
						If NumeroErrore > 0 Then
							ErroreFunzione = False
						Else
							ErroreFunzione = True
						End If
						' Each code the procedure is known to return gets its own resource
						' message, so 1 reports creation and -8 reports that the application
						' already exists.
						Select Case NumeroErrore
							Case 1
								StringaErrore = My.Resources.Resources.Oggetto_creato_correttamente
							Case -1
								StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
							Case -8
								StringaErrore = My.Resources.Resources.L_applicazione_è_già_presente
							Case -7
								StringaErrore = My.Resources.Resources.Non_è_possibile_inserire_una_applicazione_con_valore_nullo
							Case -6
								StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_hardware_non_esiste
							Case -5
								StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
							Case -4
								StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
							Case -3
								StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
							Case Else
								' Unrecognised codes keep the number visible: if @Ritorno is -9
								' and NomeComando is P, StringaErrore ends with " (P [-9])" after
								' the generic message.
								StringaErrore = My.Resources.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
						End Select
					End If
				End If
			End If
			'Chiude la connessione
			DB.Close()
		Else
			' ErroreFunzione is set here rather than in the Catch of Open, so a failed Open gives
			' the same flag as every other failure.
			ErroreFunzione = True
		End If
	End Sub

	Friend Sub SPHardwareComponenteSoftwareAggiuntaManuale303(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As System.Guid, ByVal Hardware As System.Guid, ByVal Descrizione As String, ByVal Patch As Boolean)
		'Impostazione del nome della stored procedure
		NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPHardwareComponenteSoftwareAggiuntaManuale).NomeOggetto
		'Pulizia delle variabili di errore
		ErroreFunzione = False
		NumeroErrore = 0

		'Creazione della connessione al database
		Dim DB As New SqlConnection(StringaConnessione(Server, DataBase))
		Dim ErroreConnessione As Boolean
		'Apertura della connessione
		Try
			DB.Open()
		Catch EX As Exception
			ErroreConnessione = True
			StringaErrore = EX.Message
		End Try
		If ErroreConnessione = False Then
			'Carica la struttura del comando
			Dim CMD0 As SqlCommand
			StringaSQL = "Select * from Sysobjects"
			StringaSQL += " where id = object_id(@NomeOggetto)"
			CMD0 = New SqlCommand(StringaSQL, DB)
			' The existence check is repeated on every call; nothing is cached between calls.
			CMD0.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 776).Value = "[dbo].[" & Replace(NomeComando, "]", "]]") & "]"
			'Richiede la tabella dei risultati del comando alla connessione
			Try
				TabellaSQL = CMD0.ExecuteReader
			Catch EX As Exception
				ErroreFunzione = True
				StringaErrore = EX.Message
			End Try
			If ErroreFunzione = False Then
				With TabellaSQL
					If .HasRows = True Then
						StringaErrore = ""
						ErroreFunzione = False
					Else
						ErroreFunzione = True
						StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
					End If
					.Close()
				End With
			End If
			'Verifica se il comando è dichiarato lato server
			If ErroreFunzione = False Then
				'Dichiarazione del comando
				Try
					CMD0 = New SqlCommand(NomeComando, DB)
					CMD0.CommandType = CommandType.StoredProcedure
				Catch EX As Exception
					ErroreFunzione = True
					StringaErrore = EX.Message
				End Try
				If ErroreFunzione = False Then
					'Imposta i parametri della stored procedure
					With CMD0
						'Definizione dei parametri
						NomeParametroSQL = "@Ritorno"
						TipoParametroSQL = SqlDbType.Int
						ParametroSQL = .Parameters.Add(NomeParametroSQL, TipoParametroSQL)
						ParametroSQL.Value = 0
						ParametroSQL.Direction = ParameterDirection.Output
						NomeParametroSQL = "@StringaErrore"
						TipoParametroSQL = SqlDbType.NVarChar
						ParametroSQL = .Parameters.Add(NomeParametroSQL, TipoParametroSQL)
						' Must match the declared length of the procedure's output argument
						' closely enough to hold its message, otherwise the text comes back
						' truncated to 4000 characters.
						ParametroSQL.Size = 4000
						ParametroSQL.Value = ""
						ParametroSQL.Direction = ParameterDirection.Output
						NomeParametroSQL = "@SIDOrganizzazione"
						TipoParametroSQL = SqlDbType.UniqueIdentifier
						ParametroSQL = .Parameters.Add(NomeParametroSQL, TipoParametroSQL)
						.Parameters(NomeParametroSQL).Value = Organizzazione
						NomeParametroSQL = "@SIDHardware"
						TipoParametroSQL = SqlDbType.UniqueIdentifier
						ParametroSQL = .Parameters.Add(NomeParametroSQL, TipoParametroSQL)
						.Parameters(NomeParametroSQL).Value = Hardware
						NomeParametroSQL = "@DescrizioneComponenteSoftware"
						TipoParametroSQL = SqlDbType.VarChar
						ParametroSQL = .Parameters.Add(NomeParametroSQL, TipoParametroSQL)
						.Parameters(NomeParametroSQL).Value = Descrizione
						NomeParametroSQL = "@Patch"
						TipoParametroSQL = SqlDbType.Bit
						ParametroSQL = .Parameters.Add(NomeParametroSQL, TipoParametroSQL)
						' @Patch is bound after the two identifiers and the description, in the
						' same order as the 300 variant, although binding is by name.
						.Parameters(NomeParametroSQL).Value = Patch
					End With
					'Esecuzione del comando
					Try
						CMD0.ExecuteNonQuery()
					Catch EX As Exception
						ErroreFunzione = True
						NumeroErrore = 1001
						StringaErrore = EX.Message
					End Try
					If ErroreFunzione = False Then
						NumeroErrore = CMD0.Parameters("@Ritorno").Value
						Try
							' If the procedure leaves its message NULL, the Catch gives an empty
							' string instead of stopping the method.
							StringaErrore = CMD0.Parameters("@StringaErrore").Value
						Catch EX As Exception
							StringaErrore = ""
						End Try
						If NumeroErrore > 0 Then
							ErroreFunzione = False
						Else
							ErroreFunzione = True
						End If
						' Because VB's And evaluates both sides, this is a plain test that the
						' code is neither -1 nor -2; for those two codes the procedure's own text
						' stays.
						If NumeroErrore <> -1 And NumeroErrore <> -2 Then
							StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, NumeroErrore)
						End If
					End If
				End If
			End If
			'Chiude la connessione
			DB.Close()
		Else
			' No procedure was run, so NumeroErrore is still the 0 set at the start.
			ErroreFunzione = True
		End If
	End Sub

	Friend Sub SPUtenteNTRimuovi300(ByVal Server As String, ByVal DataBase As String, ByVal Login As String)
		Dim ErroreConnessione As Boolean
		NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPUtenteNTRimuovi).NomeOggetto
		'Pulizia delle variabili di errore
		ErroreFunzione = False
		NumeroErrore = 0

		'Creazione della connessione al database
		Dim DB As New SqlConnection(StringaConnessione(Server, DataBase))
		'Apertura della connessione
		Try
			DB.Open()
		Catch EX As Exception
			ErroreConnessione = True
			StringaErrore = EX.Message
		End Try
		' Past this point the connection is open and is closed once at the end of this branch,
		' after the existence check and the call.
		If ErroreConnessione = False Then
			'Carica la struttura del comando
			Dim CMD0 As SqlCommand
			StringaSQL = "Select * from Sysobjects"
			StringaSQL += " where id = object_id(@NomeOggetto)"
			CMD0 = New SqlCommand(StringaSQL, DB)
			CMD0.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 776).Value = "[dbo].[" & Replace(NomeComando, "]", "]]") & "]"
			'Richiede la tabella dei risultati del comando alla connessione
			Try
				TabellaSQL = CMD0.ExecuteReader
			Catch EX As Exception
				ErroreFunzione = True
				StringaErrore = EX.Message
			End Try
			If ErroreFunzione = False Then
				With TabellaSQL
					If .HasRows = True Then
						StringaErrore = ""
						ErroreFunzione = False
					Else
						ErroreFunzione = True
						StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
					End If
					.Close()
				End With
			End If
			'Verifica se il comando è dichiarato lato server
			If ErroreFunzione = False Then
				'Dichiarazione del comando
				Try
					CMD0 = New SqlCommand(NomeComando, DB)
					CMD0.CommandType = CommandType.StoredProcedure
				Catch EX As Exception
					ErroreFunzione = True
					StringaErrore = EX.Message
				End Try
				If ErroreFunzione = False Then
					'Imposta i parametri della stored procedure
					With CMD0
						'Definizione dei parametri
						NomeParametroSQL = "@Ritorno"
						TipoParametroSQL = SqlDbType.Int
						ParametroSQL = .Parameters.Add(NomeParametroSQL, TipoParametroSQL)
						ParametroSQL.Value = 0
						ParametroSQL.Direction = ParameterDirection.Output
						NomeParametroSQL = "@LoginOperatore"
						TipoParametroSQL = SqlDbType.VarChar
						ParametroSQL = .Parameters.Add(NomeParametroSQL, TipoParametroSQL)
						' The caller's Login is sent as @LoginOperatore; a VarChar parameter sends
						' it as non-Unicode text.
						.Parameters(NomeParametroSQL).Value = Login
					End With
					'Esecuzione del comando
					Try
						CMD0.ExecuteNonQuery()
					Catch EX As Exception
						ErroreFunzione = True
						NumeroErrore = 1001
						StringaErrore = EX.Message
					End Try
					If ErroreFunzione = False Then
						NumeroErrore = CMD0.Parameters("@Ritorno").Value
						' Success still needs a positive code, so the expected 1 is the only value
						' that gives both success and the deletion message.
						If NumeroErrore > 0 Then
							ErroreFunzione = False
						Else
							ErroreFunzione = True
						End If
						' -2 covers both a login that does not exist and the database owner, which
						' the procedure refuses to remove, so one message describes both cases.
						Select Case NumeroErrore
							Case 1
								StringaErrore = My.Resources.Resources.Oggetto_eliminato_correttamente
							Case -1
								StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
							Case -2
								StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_utente_non_è_presente_oppure_è_il_proprietario_del_database_che_non_può_essere_eliminato
							Case Else
								' Any other code, including 0, produces the generic message with
								' the procedure name and the code, for example " (P [0])".
								StringaErrore = My.Resources.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
						End Select
					End If
				End If
			End If
			'Chiude la connessione
			DB.Close()
		Else
			ErroreFunzione = True
		End If
	End Sub

	''' <summary>
	''' Removes a database login using the 303 convention, where the procedure also returns a
	''' message and most codes are described by the shared error table.
	''' </summary>
	Friend Sub SPUtenteNTRimuovi303(ByVal Server As String, ByVal DataBase As String, ByVal Login As String)
		'Impostazione del nome della stored procedure
		NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPUtenteNTRimuovi).NomeOggetto
		'Pulizia delle variabili di errore
		ErroreFunzione = False
		NumeroErrore = 0

		'Creazione della connessione al database
		Dim DB As New SqlConnection(StringaConnessione(Server, DataBase))
		Dim ErroreConnessione As Boolean
		'Apertura della connessione
		Try
			DB.Open()
		Catch EX As Exception
			ErroreConnessione = True
			StringaErrore = EX.Message
		End Try
		If ErroreConnessione = False Then
			'Carica la struttura del comando
			Dim CMD0 As SqlCommand
			StringaSQL = "Select * from Sysobjects"
			StringaSQL += " where id = object_id(@NomeOggetto)"
			CMD0 = New SqlCommand(StringaSQL, DB)
			' The same quoting rule applies: "]" is doubled inside the brackets so object_id reads
			' the whole name as one identifier.
			CMD0.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 776).Value = "[dbo].[" & Replace(NomeComando, "]", "]]") & "]"
			'Richiede la tabella dei risultati del comando alla connessione
			Try
				TabellaSQL = CMD0.ExecuteReader
			Catch EX As Exception
				ErroreFunzione = True
				StringaErrore = EX.Message
			End Try
			If ErroreFunzione = False Then
				With TabellaSQL
					If .HasRows = True Then
						StringaErrore = ""
						ErroreFunzione = False
					Else
						ErroreFunzione = True
						' The version message tells the caller that this database lacks the
						' procedure, which differs from an error raised while running it.
						StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
					End If
					.Close()
				End With
			End If
			'Verifica se il comando è dichiarato lato server
			If ErroreFunzione = False Then
				'Dichiarazione del comando
				Try
					CMD0 = New SqlCommand(NomeComando, DB)
					CMD0.CommandType = CommandType.StoredProcedure
				Catch EX As Exception
					ErroreFunzione = True
					StringaErrore = EX.Message
				End Try
				If ErroreFunzione = False Then
					'Imposta i parametri della stored procedure
					With CMD0
						'Definizione dei parametri
						NomeParametroSQL = "@Ritorno"
						TipoParametroSQL = SqlDbType.Int
						ParametroSQL = .Parameters.Add(NomeParametroSQL, TipoParametroSQL)
						ParametroSQL.Value = 0
						ParametroSQL.Direction = ParameterDirection.Output
						NomeParametroSQL = "@StringaErrore"
						TipoParametroSQL = SqlDbType.NVarChar
						ParametroSQL = .Parameters.Add(NomeParametroSQL, TipoParametroSQL)
						' The 4000-character output buffer is what lets @StringaErrore carry text
						' back for the -1 and -2 cases kept below.
						ParametroSQL.Size = 4000
						ParametroSQL.Value = ""
						ParametroSQL.Direction = ParameterDirection.Output
						NomeParametroSQL = "@LoginOperatore"
						TipoParametroSQL = SqlDbType.VarChar
						ParametroSQL = .Parameters.Add(NomeParametroSQL, TipoParametroSQL)
						.Parameters(NomeParametroSQL).Value = Login
					End With
					'Esecuzione del comando
					Try
						CMD0.ExecuteNonQuery()
					Catch EX As Exception
						ErroreFunzione = True
						NumeroErrore = 1001
						' An exception during execution skips reading both outputs, so
						' StringaErrore holds the ADO.NET message and NumeroErrore is 1001.
						StringaErrore = EX.Message
					End Try
					If ErroreFunzione = False Then
						NumeroErrore = CMD0.Parameters("@Ritorno").Value
						Try
							' Read before the code check below, so for -1 and -2 this value is
							' what the caller finally sees.
							StringaErrore = CMD0.Parameters("@StringaErrore").Value
						Catch EX As Exception
							StringaErrore = ""
						End Try
						If NumeroErrore > 0 Then
							ErroreFunzione = False
						Else
							ErroreFunzione = True
						End If
						If NumeroErrore <> -1 And NumeroErrore <> -2 Then
							' For 1 or any code other than -1 and -2, the text returned by the
							' procedure is discarded and replaced by the table description for
							' this command and code.
							StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, NumeroErrore)
						End If
					End If
				End If
			End If
			'Chiude la connessione
			DB.Close()
		Else
			' With no connection, StringaErrore keeps the exception message from Open and
			' ErroreFunzione tells the caller that nothing was executed.
			ErroreFunzione = True
		End If
	End Sub

End Class
