' These methods run stored procedures that create or modify a macro-organization, delete one, or
' remove an organization from one, on a server and database chosen for each call. Each method
' opens its own connection and first checks sysobjects that the procedure exists under dbo. It
' then builds the command's output and input parameters, executes it, and turns the integer return
' code into the shared fields ErroreFunzione, NumeroErrore and StringaErrore, which callers read
' after the Sub returns. The 300 variants map codes to resource messages in a local Select Case.
' The 303 variants also read an @StringaErrore output and pass most codes through
' StringaDescrizioneErrore30.
Imports System.Data.SqlClient

Partial Public Class SP30

	#Region "4) Query general"

	#Region "4.9) MacroOrganization"

	''' <summary>
	''' Creazione o modifica di una Macroorganizzazione.
	''' </summary>
	''' <param name="Server">Server in cui creare o modificare.</param>
	''' <param name="DataBase">DataBase in cui creare o modificare.</param>
	''' <param name="MacroOrganizzazione">Codice della Macroorganizzazione.</param>
	''' <param name="Descrizione">Descrizione della Macroorganizzazione.</param>
	''' <remarks>
	'''		<list type="table">
	'''			<listheader>
	'''				<term>Errore restituito</term>
	'''				<description>Descrizione</description>
	'''			</listheader>
	'''			<item>
	'''				<term>0</term>
	'''				<description>Modifica effettuata con successo.</description>
	'''			</item>
	'''			<item>
	'''				<term>1</term>
	'''				<description>Creazione effettuata con successo.</description>
	'''			</item>
	'''			<item>
	'''				<term>-1</term>
	'''				<description>Errore generico nella routine.</description>
	'''             </item>
	'''		</list>
	''' </remarks>
	Friend Sub SPQueryRentadorMacroOrganizzazioneCreaOModifica303(ByVal Server As String, ByVal DataBase As String, ByVal MacroOrganizzazione As Guid, ByVal Descrizione As String)
		' The procedure name is looked up in the schema table by object code; it serves as the
		' name for the existence check, as the stored-procedure command text and in error
		' descriptions.
		Me.NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPQueryRentadorMacroOrganizzazioneCreaOModifica).NomeOggetto
		' The error flag and number are reset so a previous call's outcome does not leak into this
		' one; StringaErrore is overwritten later on every path that reaches the checks.
		Me.ErroreFunzione = False
		Me.NumeroErrore = 0
		Dim CN As New SqlConnection(Me.StringaConnessione(Server, DataBase))
		Dim CMD As SqlCommand
		' The local flag records a failed Open separately, so the whole procedure path is skipped
		' and ErroreFunzione is only set in the final Else.
		Dim ErroreConnessione As Boolean
		Try
			CN.Open()
		Catch exSQL As Exception
			ErroreConnessione = True
			Me.StringaErrore = exSQL.Message
		End Try
		If Not ErroreConnessione Then
			' object_id returns NULL for a missing object, so the query yields no rows when the
			' procedure is not defined under dbo in this database.
			Me.StringaSQL = "Select * from Sysobjects"
			Me.StringaSQL &= " where id = object_id(@NomeOggetto)"
			CMD = New SqlCommand(Me.StringaSQL, CN)
			CMD.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & Me.NomeComando & "]")
			Try
				' The reader is kept in the shared TabellaSQL field and must be closed before the
				' next command runs on the same connection, because a SqlConnection normally
				' allows only one open reader at a time.
				Me.TabellaSQL = CMD.ExecuteReader()
			Catch exSQL As Exception
				Me.ErroreFunzione = True
				Me.StringaErrore = exSQL.Message
			End Try
			If Not Me.ErroreFunzione Then
				With Me.TabellaSQL
					' Any row means the procedure exists; no rows sets the "procedure not
					' available for this version" message and skips execution.
					If .HasRows Then
						Me.StringaErrore = ""
						Me.ErroreFunzione = False
					Else
						Me.ErroreFunzione = True
						Me.StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
					End If
					.Close()
				End With
			End If
			If Not Me.ErroreFunzione Then
				Try
					' The check command is replaced by a new one that calls the procedure by name.
					CMD = New SqlCommand(Me.NomeComando, CN)
					CMD.CommandType = CommandType.StoredProcedure
				Catch exSQL As Exception
					Me.ErroreFunzione = True
					Me.StringaErrore = exSQL.Message
				End Try
				If Not Me.ErroreFunzione Then
					' @Ritorno is an int output preset to 0; its value after execution drives
					' every outcome below.
					Me.NomeParametroSQL = "@Ritorno"
					Me.TipoParametroSQL = SqlDbType.Int
					Me.ParametroSQL = CMD.Parameters.Add(Me.NomeParametroSQL, Me.TipoParametroSQL)
					Me.ParametroSQL.Value = 0
					Me.ParametroSQL.Direction = ParameterDirection.Output
					' Variable-length output parameters need an explicit Size, otherwise ADO.NET
					' rejects the command; 4000 is the largest NVarChar length that is not max.
					Me.NomeParametroSQL = "@StringaErrore"
					Me.TipoParametroSQL = SqlDbType.NVarChar
					Me.ParametroSQL = CMD.Parameters.Add(Me.NomeParametroSQL, Me.TipoParametroSQL)
					Me.ParametroSQL.Size = 4000
					Me.ParametroSQL.Value = ""
					Me.ParametroSQL.Direction = ParameterDirection.Output
					Me.NomeParametroSQL = "@SIDMacroOrganizzazione"
					Me.TipoParametroSQL = SqlDbType.UniqueIdentifier
					Me.ParametroSQL = CMD.Parameters.Add(Me.NomeParametroSQL, Me.TipoParametroSQL)
					CMD.Parameters(Me.NomeParametroSQL).Value = MacroOrganizzazione
					' The description is sent as non-Unicode VarChar with no Size, so ADO.NET
					' infers the length from the value.
					Me.NomeParametroSQL = "@DescrizioneMacroOrganizzazione"
					Me.TipoParametroSQL = SqlDbType.VarChar
					Me.ParametroSQL = CMD.Parameters.Add(Me.NomeParametroSQL, Me.TipoParametroSQL)
					CMD.Parameters(Me.NomeParametroSQL).Value = Descrizione
					Try
						' A failure while executing sets NumeroErrore to 1001 and keeps the
						' exception message, which marks a client-side failure rather than a code
						' returned by the procedure.
						CMD.ExecuteNonQuery()
					Catch exSQL As Exception
						Me.ErroreFunzione = True
						Me.NumeroErrore = 1001
						Me.StringaErrore = exSQL.Message
					End Try
					If Not Me.ErroreFunzione Then
						Me.NumeroErrore = CMD.Parameters("@Ritorno").Value
						' If the procedure leaves @StringaErrore NULL, converting DBNull to String
						' throws, and the message falls back to an empty string.
						Try
							Me.StringaErrore = CMD.Parameters("@StringaErrore").Value
						Catch exSQL As Exception
							Me.StringaErrore = ""
						End Try
						' Zero (modification) and positive (creation) return codes clear the
						' error flag. Every negative code leaves ErroreFunzione set.
						If Me.NumeroErrore >= 0 Then
							Me.ErroreFunzione = False
						Else
							Me.ErroreFunzione = True
						End If
						' Codes -1 and -2 keep the procedure's own text. Every other code,
						' including the success codes 0 and 1, is replaced by
						' StringaDescrizioneErrore30's text for this command. For example, a
						' return of -3 sets ErroreFunzione and a looked-up description, while -1
						' sets ErroreFunzione and keeps the procedure's message.
						If Me.NumeroErrore <> -1 And Me.NumeroErrore <> -2 Then
							Me.StringaErrore = StringaDescrizioneErrore30(Me.NomeComando, Me.NumeroErrore)
						End If
					End If
				End If
			End If
			' The connection is closed after the check and execution steps, whether or not they
			' succeeded.
			CN.Close()
		Else
			' After a failed Open, StringaErrore already holds the exception message and
			' NumeroErrore stays 0.
			Me.ErroreFunzione = True
		End If
	End Sub


	''' <summary>
	''' Eliminazione di una Macroorganizzazione
	''' </summary>
	Friend Sub SPQueryRentadorMacroOrganizzazioneElimina300(ByVal Server As String, ByVal DataBase As String, ByVal MacroOrganizzazione As Guid)
		' This uses the same object code as the 303 delete. Here no @StringaErrore output is
		' passed, and the message is built only from local resources.
		Me.NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPQueryRentadorMacroOrganizzazioneElimina).NomeOggetto
		Me.ErroreFunzione = False
		Me.NumeroErrore = 0
		Dim CN As New SqlConnection(Me.StringaConnessione(Server, DataBase))
		Dim CMD As SqlCommand
		Dim ErroreConnessione As Boolean
		Try
			CN.Open()
		Catch exSQL As Exception
			ErroreConnessione = True
			Me.StringaErrore = exSQL.Message
		End Try
		If Not ErroreConnessione Then
			Me.StringaSQL = "Select * from Sysobjects"
			Me.StringaSQL &= " where id = object_id(@NomeOggetto)"
			CMD = New SqlCommand(Me.StringaSQL, CN)
			CMD.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & Me.NomeComando & "]")
			Try
				Me.TabellaSQL = CMD.ExecuteReader()
			Catch exSQL As Exception
				Me.ErroreFunzione = True
				Me.StringaErrore = exSQL.Message
			End Try
			If Not Me.ErroreFunzione Then
				With Me.TabellaSQL
					If .HasRows Then
						Me.StringaErrore = ""
						Me.ErroreFunzione = False
					Else
						Me.ErroreFunzione = True
						Me.StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
					End If
					.Close()
				End With
			End If
			If Not Me.ErroreFunzione Then
				Try
					CMD = New SqlCommand(Me.NomeComando, CN)
					CMD.CommandType = CommandType.StoredProcedure
				Catch exSQL As Exception
					Me.ErroreFunzione = True
					Me.StringaErrore = exSQL.Message
				End Try
				If Not Me.ErroreFunzione Then
					' Only the return code and the macro-organization Guid are bound, matching the
					' parameter set this variant passes to the procedure.
					Me.NomeParametroSQL = "@Ritorno"
					Me.TipoParametroSQL = SqlDbType.Int
					Me.ParametroSQL = CMD.Parameters.Add(Me.NomeParametroSQL, Me.TipoParametroSQL)
					Me.ParametroSQL.Value = 0
					Me.ParametroSQL.Direction = ParameterDirection.Output
					Me.NomeParametroSQL = "@SIDMacroOrganizzazione"
					Me.TipoParametroSQL = SqlDbType.UniqueIdentifier
					Me.ParametroSQL = CMD.Parameters.Add(Me.NomeParametroSQL, Me.TipoParametroSQL)
					CMD.Parameters(Me.NomeParametroSQL).Value = MacroOrganizzazione
					Try
						CMD.ExecuteNonQuery()
					Catch exSQL As Exception
						Me.ErroreFunzione = True
						' 1001 again marks an exception during execution; the Select Case below is
						' skipped, so StringaErrore keeps the exception text.
						Me.NumeroErrore = 1001
						Me.StringaErrore = exSQL.Message
					End Try
					If Not Me.ErroreFunzione Then
						Me.NumeroErrore = CMD.Parameters("@Ritorno").Value
						' Unlike create or modify, only a positive code counts as success here. A
						' return of 0 sets ErroreFunzione and falls to Case Else, which gives
						' "unspecified error (name [0])".
						If Me.NumeroErrore > 0 Then
							Me.ErroreFunzione = False
						Else
							Me.ErroreFunzione = True
						End If
						' Known codes map to fixed resource messages: 1 deleted, -1 execution
						' errors, -5 object not empty, -4 object does not exist, -3 outside the
						' licence terms. Any other code is reported with the command name and the
						' number in brackets.
						Select Case Me.NumeroErrore
							Case 1
								Me.StringaErrore = My.Resources.Resources.Oggetto_eliminato_correttamente
							Case -1
								Me.StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
							Case -5
								Me.StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_è_vuoto
							Case -4
								Me.StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
							Case -3
								Me.StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
							Case Else
								Me.StringaErrore = My.Resources.Resources.Errore_non_specificato & " (" & Me.NomeComando & " [" & Me.NumeroErrore & "])"
						End Select
					End If
				End If
			End If
			CN.Close()
		Else
			Me.ErroreFunzione = True
		End If
	End Sub


	''' <summary>
	''' Eliminazione di una Macroorganizzazione
	''' </summary>
	Friend Sub SPQueryRentadorMacroOrganizzazioneElimina303(ByVal Server As String, ByVal DataBase As String, ByVal MacroOrganizzazione As Guid)
		' This variant calls the same procedure as the 300 delete but adds the @StringaErrore
		' output and describes codes through StringaDescrizioneErrore30.
		Me.NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPQueryRentadorMacroOrganizzazioneElimina).NomeOggetto
		Me.ErroreFunzione = False
		Me.NumeroErrore = 0
		Dim CN As New SqlConnection(Me.StringaConnessione(Server, DataBase))
		Dim CMD As SqlCommand
		Dim ErroreConnessione As Boolean
		Try
			CN.Open()
		Catch exSQL As Exception
			ErroreConnessione = True
			Me.StringaErrore = exSQL.Message
		End Try
		If Not ErroreConnessione Then
			Me.StringaSQL = "Select * from Sysobjects"
			Me.StringaSQL &= " where id = object_id(@NomeOggetto)"
			CMD = New SqlCommand(Me.StringaSQL, CN)
			CMD.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & Me.NomeComando & "]")
			Try
				Me.TabellaSQL = CMD.ExecuteReader()
			Catch exSQL As Exception
				Me.ErroreFunzione = True
				Me.StringaErrore = exSQL.Message
			End Try
			If Not Me.ErroreFunzione Then
				With Me.TabellaSQL
					If .HasRows Then
						Me.StringaErrore = ""
						Me.ErroreFunzione = False
					Else
						Me.ErroreFunzione = True
						Me.StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
					End If
					.Close()
				End With
			End If
			If Not Me.ErroreFunzione Then
				Try
					CMD = New SqlCommand(Me.NomeComando, CN)
					CMD.CommandType = CommandType.StoredProcedure
				Catch exSQL As Exception
					Me.ErroreFunzione = True
					Me.StringaErrore = exSQL.Message
				End Try
				If Not Me.ErroreFunzione Then
					Me.NomeParametroSQL = "@Ritorno"
					Me.TipoParametroSQL = SqlDbType.Int
					Me.ParametroSQL = CMD.Parameters.Add(Me.NomeParametroSQL, Me.TipoParametroSQL)
					Me.ParametroSQL.Value = 0
					Me.ParametroSQL.Direction = ParameterDirection.Output
					' The extra NVarChar output lets the procedure return its own message, which
					' is kept only for codes -1 and -2.
					Me.NomeParametroSQL = "@StringaErrore"
					Me.TipoParametroSQL = SqlDbType.NVarChar
					Me.ParametroSQL = CMD.Parameters.Add(Me.NomeParametroSQL, Me.TipoParametroSQL)
					Me.ParametroSQL.Size = 4000
					Me.ParametroSQL.Value = ""
					Me.ParametroSQL.Direction = ParameterDirection.Output
					Me.NomeParametroSQL = "@SIDMacroOrganizzazione"
					Me.TipoParametroSQL = SqlDbType.UniqueIdentifier
					Me.ParametroSQL = CMD.Parameters.Add(Me.NomeParametroSQL, Me.TipoParametroSQL)
					CMD.Parameters(Me.NomeParametroSQL).Value = MacroOrganizzazione
					Try
						CMD.ExecuteNonQuery()
					Catch exSQL As Exception
						Me.ErroreFunzione = True
						Me.NumeroErrore = 1001
						Me.StringaErrore = exSQL.Message
					End Try
					If Not Me.ErroreFunzione Then
						Me.NumeroErrore = CMD.Parameters("@Ritorno").Value
						' A NULL message from the procedure throws on conversion and is replaced
						' by an empty string.
						Try
							Me.StringaErrore = CMD.Parameters("@StringaErrore").Value
						Catch exSQL As Exception
							Me.StringaErrore = ""
						End Try
						' Success requires a code above zero, so 0 is treated as an error here,
						' unlike in create or modify.
						If Me.NumeroErrore > 0 Then
							Me.ErroreFunzione = False
						Else
							Me.ErroreFunzione = True
						End If
						' As in create or modify, codes other than -1 and -2 get the shared
						' description. A return of 1, for example, clears ErroreFunzione and takes
						' its text from StringaDescrizioneErrore30.
						If Me.NumeroErrore <> -1 And Me.NumeroErrore <> -2 Then
							Me.StringaErrore = StringaDescrizioneErrore30(Me.NomeComando, Me.NumeroErrore)
						End If
					End If
				End If
			End If
			CN.Close()
		Else
			Me.ErroreFunzione = True
		End If
	End Sub


	''' <summary>
	''' Eliminazione di un'Organizzazione da una macroorganizzazione.
	''' </summary>
	''' <param name="Server">Server in cui eliminare.</param>
	''' <param name="DataBase">DataBase in cui eliminare.</param>
	''' <param name="MacroOrganizzazione">Codice della Macroorganizzazione.</param>
	''' <param name="Organizzazione">Codice della Organizzazione da eliminare.</param>
	''' <remarks> 
	'''     <list type="table">
	'''			<listheader>
	'''				<term>Errore restituito</term>
	'''				<description>Descrizione</description>
	'''			</listheader>
	'''			<item>
	'''				<term>1</term>
	'''				<description>Eliminazione effettuata con successo.</description>
	'''			</item>
	'''			<item>
	'''				<term>-1</term>
	'''				<description>Errore generico nella routine.</description>
	'''             </item>
	'''		</list>
	''' </remarks>
	Friend Sub SPQueryRentadorMacroOrganizzazioneComponenteElimina300(ByVal Server As String, ByVal DataBase As String, ByVal MacroOrganizzazione As Guid, ByVal Organizzazione As Guid)
		' This removes one organization from a macro-organization, so the procedure takes two Guid
		' keys and no description.
		Me.NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPQueryRentadorMacroOrganizzazioneComponenteElimina).NomeOggetto
		Me.ErroreFunzione = False
		Me.NumeroErrore = 0
		Dim CN As New SqlConnection(Me.StringaConnessione(Server, DataBase))
		Dim CMD As SqlCommand
		Dim ErroreConnessione As Boolean
		Try
			CN.Open()
		Catch exSQL As Exception
			ErroreConnessione = True
			Me.StringaErrore = exSQL.Message
		End Try
		If Not ErroreConnessione Then
			Me.StringaSQL = "Select * from Sysobjects"
			Me.StringaSQL &= " where id = object_id(@NomeOggetto)"
			CMD = New SqlCommand(Me.StringaSQL, CN)
			CMD.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & Me.NomeComando & "]")
			Try
				Me.TabellaSQL = CMD.ExecuteReader()
			Catch exSQL As Exception
				Me.ErroreFunzione = True
				Me.StringaErrore = exSQL.Message
			End Try
			If Not Me.ErroreFunzione Then
				With Me.TabellaSQL
					If .HasRows Then
						Me.StringaErrore = ""
						Me.ErroreFunzione = False
					Else
						Me.ErroreFunzione = True
						Me.StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
					End If
					.Close()
				End With
			End If
			If Not Me.ErroreFunzione Then
				Try
					CMD = New SqlCommand(Me.NomeComando, CN)
					CMD.CommandType = CommandType.StoredProcedure
				Catch exSQL As Exception
					Me.ErroreFunzione = True
					Me.StringaErrore = exSQL.Message
				End Try
				If Not Me.ErroreFunzione Then
					Me.NomeParametroSQL = "@Ritorno"
					Me.TipoParametroSQL = SqlDbType.Int
					Me.ParametroSQL = CMD.Parameters.Add(Me.NomeParametroSQL, Me.TipoParametroSQL)
					Me.ParametroSQL.Value = 0
					Me.ParametroSQL.Direction = ParameterDirection.Output
					Me.NomeParametroSQL = "@SIDMacroOrganizzazione"
					Me.TipoParametroSQL = SqlDbType.UniqueIdentifier
					Me.ParametroSQL = CMD.Parameters.Add(Me.NomeParametroSQL, Me.TipoParametroSQL)
					CMD.Parameters(Me.NomeParametroSQL).Value = MacroOrganizzazione
					' The organization key is bound as a second uniqueidentifier after the
					' macro-organization key.
					Me.NomeParametroSQL = "@SIDOrganizzazione"
					Me.TipoParametroSQL = SqlDbType.UniqueIdentifier
					Me.ParametroSQL = CMD.Parameters.Add(Me.NomeParametroSQL, Me.TipoParametroSQL)
					CMD.Parameters(Me.NomeParametroSQL).Value = Organizzazione
					Try
						CMD.ExecuteNonQuery()
					Catch exSQL As Exception
						Me.ErroreFunzione = True
						Me.NumeroErrore = 1001
						Me.StringaErrore = exSQL.Message
					End Try
					If Not Me.ErroreFunzione Then
						Me.NumeroErrore = CMD.Parameters("@Ritorno").Value
						' Only positive codes clear ErroreFunzione; zero and negative codes leave
						' it set.
						If Me.NumeroErrore > 0 Then
							Me.ErroreFunzione = False
						Else
							Me.ErroreFunzione = True
						End If
						' The mapping has no -5 case, so a -5 from this procedure falls to Case
						' Else and reads as "unspecified error (name [-5])".
						Select Case Me.NumeroErrore
							Case 1
								Me.StringaErrore = My.Resources.Resources.Oggetto_eliminato_correttamente
							Case -1
								Me.StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
							Case -4
								Me.StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
							Case -3
								Me.StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
							Case Else
								Me.StringaErrore = My.Resources.Resources.Errore_non_specificato & " (" & Me.NomeComando & " [" & Me.NumeroErrore & "])"
						End Select
					End If
				End If
			End If
			' The connection is closed after the check and execution steps, whatever their
			' outcome.
			CN.Close()
		Else
			Me.ErroreFunzione = True
		End If
	End Sub


	''' <summary>
	''' Eliminazione di un'Organizzazione da una macroorganizzazione.
	''' </summary>
	''' <param name="Server">Server in cui eliminare.</param>
	''' <param name="DataBase">DataBase in cui eliminare.</param>
	''' <param name="MacroOrganizzazione">Codice della Macroorganizzazione.</param>
	''' <param name="Organizzazione">Codice della Organizzazione da eliminare.</param>
	''' <remarks> 
	'''     <list type="table">
	'''			<listheader>
	'''				<term>Errore restituito</term>
	'''				<description>Descrizione</description>
	'''			</listheader>
	'''			<item>
	'''				<term>1</term>
	'''				<description>Eliminazione effettuata con successo.</description>
	'''			</item>
	'''			<item>
	'''				<term>-1</term>
	'''				<description>Errore generico nella routine.</description>
	'''             </item>
	'''		</list>
	''' </remarks>
	Friend Sub SPQueryRentadorMacroOrganizzazioneComponenteElimina303(ByVal Server As String, ByVal DataBase As String, ByVal MacroOrganizzazione As Guid, ByVal Organizzazione As Guid)
		' This variant uses the same procedure and keys as the 300 version, adding the
		' @StringaErrore output and the shared description lookup.
		Me.NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPQueryRentadorMacroOrganizzazioneComponenteElimina).NomeOggetto
		Me.ErroreFunzione = False
		Me.NumeroErrore = 0
		Dim CN As New SqlConnection(Me.StringaConnessione(Server, DataBase))
		Dim CMD As SqlCommand
		Dim ErroreConnessione As Boolean
		Try
			CN.Open()
		Catch exSQL As Exception
			ErroreConnessione = True
			Me.StringaErrore = exSQL.Message
		End Try
		If Not ErroreConnessione Then
			Me.StringaSQL = "Select * from Sysobjects"
			Me.StringaSQL &= " where id = object_id(@NomeOggetto)"
			CMD = New SqlCommand(Me.StringaSQL, CN)
			CMD.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & Me.NomeComando & "]")
			Try
				Me.TabellaSQL = CMD.ExecuteReader()
			Catch exSQL As Exception
				Me.ErroreFunzione = True
				Me.StringaErrore = exSQL.Message
			End Try
			If Not Me.ErroreFunzione Then
				With Me.TabellaSQL
					If .HasRows Then
						Me.StringaErrore = ""
						Me.ErroreFunzione = False
					Else
						Me.ErroreFunzione = True
						Me.StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
					End If
					.Close()
				End With
			End If
			If Not Me.ErroreFunzione Then
				Try
					CMD = New SqlCommand(Me.NomeComando, CN)
					CMD.CommandType = CommandType.StoredProcedure
				Catch exSQL As Exception
					Me.ErroreFunzione = True
					Me.StringaErrore = exSQL.Message
				End Try
				If Not Me.ErroreFunzione Then
					Me.NomeParametroSQL = "@Ritorno"
					Me.TipoParametroSQL = SqlDbType.Int
					Me.ParametroSQL = CMD.Parameters.Add(Me.NomeParametroSQL, Me.TipoParametroSQL)
					Me.ParametroSQL.Value = 0
					Me.ParametroSQL.Direction = ParameterDirection.Output
					' The size must be set explicitly for an output string; the empty initial
					' value is replaced by whatever the procedure writes.
					Me.NomeParametroSQL = "@StringaErrore"
					Me.TipoParametroSQL = SqlDbType.NVarChar
					Me.ParametroSQL = CMD.Parameters.Add(Me.NomeParametroSQL, Me.TipoParametroSQL)
					Me.ParametroSQL.Size = 4000
					Me.ParametroSQL.Value = ""
					Me.ParametroSQL.Direction = ParameterDirection.Output
					Me.NomeParametroSQL = "@SIDMacroOrganizzazione"
					Me.TipoParametroSQL = SqlDbType.UniqueIdentifier
					Me.ParametroSQL = CMD.Parameters.Add(Me.NomeParametroSQL, Me.TipoParametroSQL)
					CMD.Parameters(Me.NomeParametroSQL).Value = MacroOrganizzazione
					Me.NomeParametroSQL = "@SIDOrganizzazione"
					Me.TipoParametroSQL = SqlDbType.UniqueIdentifier
					Me.ParametroSQL = CMD.Parameters.Add(Me.NomeParametroSQL, Me.TipoParametroSQL)
					CMD.Parameters(Me.NomeParametroSQL).Value = Organizzazione
					Try
						CMD.ExecuteNonQuery()
					Catch exSQL As Exception
						Me.ErroreFunzione = True
						Me.NumeroErrore = 1001
						Me.StringaErrore = exSQL.Message
					End Try
					If Not Me.ErroreFunzione Then
						' Reading @Ritorno happens only when execution did not throw; otherwise
						' NumeroErrore stays 1001.
						Me.NumeroErrore = CMD.Parameters("@Ritorno").Value
						Try
							Me.StringaErrore = CMD.Parameters("@StringaErrore").Value
						Catch exSQL As Exception
							Me.StringaErrore = ""
						End Try
						' A return of 1 clears ErroreFunzione; 0 or any negative code sets it.
						If Me.NumeroErrore > 0 Then
							Me.ErroreFunzione = False
						Else
							Me.ErroreFunzione = True
						End If
						' For -1 and -2 the procedure's own message stays in StringaErrore. Any
						' other code, for example -4, takes its description from
						' StringaDescrizioneErrore30 for this command name.
						If Me.NumeroErrore <> -1 And Me.NumeroErrore <> -2 Then
							Me.StringaErrore = StringaDescrizioneErrore30(Me.NomeComando, Me.NumeroErrore)
						End If
					End If
				End If
			End If
			' The connection is closed after the check and execution steps whether or not they
			' succeeded; a failed Open goes to the Else instead.
			CN.Close()
		Else
			Me.ErroreFunzione = True
		End If
	End Sub


	#End Region

	#End Region ' 4) Query rentador

End Class
