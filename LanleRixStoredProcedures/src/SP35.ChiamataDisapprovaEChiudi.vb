' Runs two database stored procedures against one call record, which is keyed by organisation,
' call type, reference year and number. The first, resolved from
' CodiceOggetto35.SPChiamataRimuoviApprovazione, runs asynchronously and takes a work-info text.
' The second, resolved from CodiceOggetto35.SPChiamataDisapprovaEChiudi, comes in a synchronous
' and an asynchronous form and takes three solution-type GUIDs and notes. Every method follows the
' same fixed path: look up the procedure name through Schema_internal, open a connection, confirm
' the procedure exists in sysobjects, bind the output and input parameters, execute, then read
' @Ritorno and @StringaErrore. Nothing is returned; the outcome is left in the shared fields
' ErroreFunzione_internal, NumeroErrore_internal and StringaErrore_internal, which each call
' resets first and overwrites.
Partial Public Class SP35

	''' <summary>
	''' Asynchronous call of the procedure named by CodiceOggetto35.SPChiamataRimuoviApprovazione:
	''' it sends the call keys plus TestoWorkinfo and SwPublic, waits for completion under a time
	''' limit, and leaves the result in the shared error fields.
	''' </summary>
	Friend Sub SPChiamataRimuoviApprovazione350_ASYNC(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal TestoWorkinfo As String, ByVal SwPublic As Boolean)
		' Supplies the timed wait and the cancel operation used after BeginExecuteNonQuery; it is
		' built with ConnectionTimeOut_internal.
		Dim SP35Temp As New SP(ConnectionTimeOut_internal)

		' The three fields are reset first because every method of the class writes to them;
		' without the reset, a previous call's error would carry over into this one. If the
		' connection fails, NumeroErrore_internal stays 0, so only the other two fields describe
		' that case.
		NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataRimuoviApprovazione).NomeOggetto
		ErroreFunzione_internal = False
		NumeroErrore_internal = 0

		' This connection later carries BeginExecuteNonQuery, and it is built from
		' StringaConnessioneAsincrona, where the synchronous method uses StringaConnessione.
		Dim ConnessioneSQL As New SqlClient.SqlConnection(StringaConnessioneAsincrona(NomeServer, NomeDataBase))
		Dim ComandoSQL As SqlClient.SqlCommand
		Dim ErroreConnessione As Boolean

		' A failed Open is recorded, not thrown; ErroreConnessione then skips all database work,
		' and the final Else sets ErroreFunzione_internal.
		Try
			ConnessioneSQL.Open()
		Catch ExceptionSQL As Exception
			ErroreConnessione = True
			StringaErrore_internal = ExceptionSQL.Message
		End Try

		If ErroreConnessione = False Then
			'*****	Controlla se la Stored Procedure esiste	*****
			'****************************************************
			'*
			StringaSQL_internal = "Select * from Sysobjects"
			' object_id looks the name up under the dbo schema, and QUOTENAME brackets it so that
			' a name with spaces or a closing bracket still forms one identifier. Passing the name
			' as @NomeComando keeps it out of the SQL text, and a missing procedure yields NULL,
			' which matches no row.
			StringaSQL_internal += " where id = object_id(N'[dbo].' + QUOTENAME(@NomeComando))"

			ComandoSQL = New SqlClient.SqlCommand(StringaSQL_internal, ConnessioneSQL)
			' 128 is the SQL Server identifier length (sysname); QUOTENAME returns NULL for longer
			' input, which again matches no row.
			ComandoSQL.Parameters.Add("@NomeComando", SqlDbType.NVarChar, 128).Value = NomeComando_internal
			Try
				TabellaSQL_internal = ComandoSQL.ExecuteReader()
			Catch ExceptionSQL As Exception
				ErroreFunzione_internal = True
				StringaErrore_internal = ExceptionSQL.Message
			End Try

			If ErroreFunzione_internal = False Then
				With TabellaSQL_internal
					' Any row means the procedure exists in this database. No rows sets the
					' resource message for a procedure that is not available in this version, so
					' the method stops before building the command.
					If .HasRows Then
						StringaErrore_internal = ""
						ErroreFunzione_internal = False
					Else
						ErroreFunzione_internal = True
						StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
					End If
					' The reader must be closed before another command runs on the same
					' connection, because an open SqlDataReader blocks further commands unless
					' multiple active result sets are enabled.
					.Close()
				End With
			End If

			If ErroreFunzione_internal = False Then
				'*****	Inizializza e definisce l'oggetto comando	*****
				'*********************************************************
				'*
				Try
					' ComandoSQL is reused and now names the procedure itself; with
					' CommandType.StoredProcedure the parameters below are bound by name instead
					' of being written into the text.
					ComandoSQL = New SqlClient.SqlCommand(NomeComando_internal, ConnessioneSQL)
					ComandoSQL.CommandType = CommandType.StoredProcedure
				Catch ExceptionSQL As Exception
					ErroreFunzione_internal = True
					StringaErrore_internal = ExceptionSQL.Message
				End Try
			End If

			If ErroreFunzione_internal = False Then

				'*****	Definizione variabile di Ritorno della funzione	*****
				'*******************************************************
				'*
				NomeParametroSQL_internal = "@Ritorno"
				TipoParametroSQL_internal = SqlDbType.Int
				ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				ParametroSQL_internal.Value = 0
				ParametroSQL_internal.Direction = ParameterDirection.Output

				NomeParametroSQL_internal = "@StringaErrore"
				TipoParametroSQL_internal = SqlDbType.NVarChar
				ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				' A variable-length output parameter needs an explicit Size, and text the
				' procedure writes beyond 4000 characters is cut to this length.
				ParametroSQL_internal.Size = 4000
				ParametroSQL_internal.Value = ""
				ParametroSQL_internal.Direction = ParameterDirection.Output

				'*****	Definizione variabili della Stored Procedure	*****
				'************************************************************
				'*
				NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
				TipoParametroSQL_internal = SqlDbType.Bit
				ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
				NomeParametroSQL_internal = "@SIDOrganizzazione"
				TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
				ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
				NomeParametroSQL_internal = "@SIDTipoChiamata"
				TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
				ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata
				NomeParametroSQL_internal = "@AnnoRiferimento"
				TipoParametroSQL_internal = SqlDbType.SmallInt
				ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				ComandoSQL.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento
				NomeParametroSQL_internal = "@NumeroChiamata"
				TipoParametroSQL_internal = SqlDbType.Int
				ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				ComandoSQL.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata
				NomeParametroSQL_internal = "@TestoWorkinfo"
				' The text is sent as VarChar and trimmed at both ends, so "  fixed  " arrives as
				' "fixed" and text made only of blanks arrives as an empty string.
				TipoParametroSQL_internal = SqlDbType.VarChar
				ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				' A Nothing TestoWorkinfo is sent as an empty string.
				ComandoSQL.Parameters(NomeParametroSQL_internal).Value = If(TestoWorkinfo, "").Trim
				NomeParametroSQL_internal = "@SwPublic"
				TipoParametroSQL_internal = SqlDbType.Bit
				ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwPublic

				'*****	Lancio della Stored Procedure	*****
				'*************************************************
				'*
				Dim AsyncCall As IAsyncResult

				Try
					' BeginExecuteNonQuery only starts the call. A failure to start is given code
					' 1001, which is positive, so callers must test ErroreFunzione_internal and
					' not the sign of NumeroErrore_internal.
					AsyncCall = ComandoSQL.BeginExecuteNonQuery()
				Catch ExceptionSQL As Exception
					ErroreFunzione_internal = True
					NumeroErrore_internal = 1001
					StringaErrore_internal = ExceptionSQL.Message
				End Try

				If ErroreFunzione_internal = False Then
					' The helper receives the query timeout and sleep fields; the code treats True
					' as completed and False as timed out.
					If SP35Temp.AttendiRitardoQueryAsincrona(AsyncCall, AsyncQueryTimeOut_internal, SleepThreadTimeOut_internal) = True Then
						Try
							' EndExecuteNonQuery raises any error from the procedure and finishes
							' the call, so the output parameters are read only after it returns.
							ComandoSQL.EndExecuteNonQuery(AsyncCall)
						Catch ExceptionSQL As Exception
							ErroreFunzione_internal = True
							NumeroErrore_internal = 1001
							StringaErrore_internal = ExceptionSQL.Message
						End Try
					Else
						' On timeout the pending command is cancelled through the helper, the
						' outcome is fixed at -1002 with the localized time-limit message, and the
						' output parameters are not read.
						SP35Temp.AnnullaQueryAsincrona(ComandoSQL, AsyncCall)
						ErroreFunzione_internal = True
						NumeroErrore_internal = -1002
						StringaErrore_internal = My.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati
					End If
				End If

				If ErroreFunzione_internal = False Then

					'*****	Estrazione valori dai parametri di Ritorno della funzione	*****
					'**********************************************************************
					'*
					Try
						' @Ritorno is converted implicitly to Integer; a DBNull value fails the
						' conversion and becomes -1, with the exception text kept as the message.
						NumeroErrore_internal = ComandoSQL.Parameters("@Ritorno").Value
					Catch ExceptionSQL As Exception
						NumeroErrore_internal = -1
						StringaErrore_internal = ExceptionSQL.Message
					End Try

					Try
						' A DBNull or unreadable @StringaErrore becomes an empty string and is not
						' reported as an error.
						StringaErrore_internal = ComandoSQL.Parameters("@StringaErrore").Value
					Catch ExceptionSQL As Exception
						StringaErrore_internal = ""
					End Try

					'*****	Verifica errore di SQL	*****
					'**************************************
					'*
					If NumeroErrore_internal > 0 Then
						ErroreFunzione_internal = False
					Else
						ErroreFunzione_internal = True
						' For error codes other than -1 and -2, the message is replaced by a
						' description looked up from the procedure name and the code. So -1 keeps
						' the conversion exception text, -2 keeps what @StringaErrore held, and 0
						' or -7 gets the looked-up text.
						If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
							StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
						End If
					End If

				End If

			End If

			' Reached after any guarded step that recorded a failure, since those steps store the
			' error in the fields instead of throwing.
			ConnessioneSQL.Close()
		Else
			' Connection failure: StringaErrore_internal already holds the Open exception message,
			' and NumeroErrore_internal is still 0.
			ErroreFunzione_internal = True

		End If
	End Sub

	''' <summary>
	''' Synchronous disapprove-and-close. It uses the same existence check and binding as the
	''' asynchronous form, with three solution-type GUIDs and NoteSoluzione, but runs the procedure
	''' with a blocking ExecuteNonQuery and no time limit beyond the command's own timeout.
	''' </summary>
	Friend Sub SPChiamataDisapprovaEChiudi350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal SIDTipoSoluzione1 As Guid, ByVal SIDTipoSoluzione2 As Guid, ByVal SIDTipoSoluzione3 As Guid, ByVal NoteSoluzione As String)

		NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataDisapprovaEChiudi).NomeOggetto
		ErroreFunzione_internal = False
		NumeroErrore_internal = 0

		' No Begin/End calls run on this connection, and it is built from StringaConnessione.
		Dim ConnessioneSQL As New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
		Dim ComandoSQL As SqlClient.SqlCommand
		Dim ErroreConnessione As Boolean

		Try
			ConnessioneSQL.Open()
		Catch ExceptionSQL As Exception
			ErroreConnessione = True
			StringaErrore_internal = ExceptionSQL.Message
		End Try

		If ErroreConnessione = False Then
			'*****	Controlla se la Stored Procedure esiste	*****
			'****************************************************
			'*
			StringaSQL_internal = "Select * from Sysobjects"
			' The same sysobjects check as in the asynchronous methods: a row must come back
			' before any parameter is bound.
			StringaSQL_internal += " where id = object_id(N'[dbo].' + QUOTENAME(@NomeComando))"

			ComandoSQL = New SqlClient.SqlCommand(StringaSQL_internal, ConnessioneSQL)
			ComandoSQL.Parameters.Add("@NomeComando", SqlDbType.NVarChar, 128).Value = NomeComando_internal
			Try
				TabellaSQL_internal = ComandoSQL.ExecuteReader()
			Catch ExceptionSQL As Exception
				ErroreFunzione_internal = True
				StringaErrore_internal = ExceptionSQL.Message
			End Try

			If ErroreFunzione_internal = False Then
				With TabellaSQL_internal
					If .HasRows Then
						StringaErrore_internal = ""
						ErroreFunzione_internal = False
					Else
						ErroreFunzione_internal = True
						StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
					End If
					' Closing the reader frees the connection for the procedure command created
					' next.
					.Close()
				End With
			End If

			If ErroreFunzione_internal = False Then
				'*****	Inizializza e definisce l'oggetto comando	*****
				'*********************************************************
				'*
				Try
					ComandoSQL = New SqlClient.SqlCommand(NomeComando_internal, ConnessioneSQL)
					ComandoSQL.CommandType = CommandType.StoredProcedure
				Catch ExceptionSQL As Exception
					ErroreFunzione_internal = True
					StringaErrore_internal = ExceptionSQL.Message
				End Try
			End If

			If ErroreFunzione_internal = False Then

				'*****	Definizione variabile di Ritorno della funzione	*****
				'*******************************************************
				'*
				NomeParametroSQL_internal = "@Ritorno"
				TipoParametroSQL_internal = SqlDbType.Int
				ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				ParametroSQL_internal.Value = 0
				ParametroSQL_internal.Direction = ParameterDirection.Output

				NomeParametroSQL_internal = "@StringaErrore"
				TipoParametroSQL_internal = SqlDbType.NVarChar
				ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				' Without a non-zero Size this output parameter could not receive the procedure's
				' message text.
				ParametroSQL_internal.Size = 4000
				ParametroSQL_internal.Value = ""
				ParametroSQL_internal.Direction = ParameterDirection.Output

				'*****	Definizione variabili della Stored Procedure	*****
				'************************************************************
				'*
				NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
				TipoParametroSQL_internal = SqlDbType.Bit
				ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
				NomeParametroSQL_internal = "@SIDOrganizzazione"
				TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
				ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
				NomeParametroSQL_internal = "@SIDTipoChiamata"
				TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
				ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata
				NomeParametroSQL_internal = "@AnnoRiferimento"
				TipoParametroSQL_internal = SqlDbType.SmallInt
				ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				ComandoSQL.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento
				NomeParametroSQL_internal = "@NumeroChiamata"
				TipoParametroSQL_internal = SqlDbType.Int
				ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				ComandoSQL.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata
				' Each of the three solution types is sent as given, as UniqueIdentifier; nothing
				' here compares them or requires them to differ.
				NomeParametroSQL_internal = "@SIDTipoSoluzione1"
				TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
				ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoSoluzione1
				NomeParametroSQL_internal = "@SIDTipoSoluzione2"
				TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
				ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoSoluzione2
				NomeParametroSQL_internal = "@SIDTipoSoluzione3"
				TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
				ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoSoluzione3
				NomeParametroSQL_internal = "@NoteSoluzione"
				TipoParametroSQL_internal = SqlDbType.VarChar
				' NoteSoluzione travels as VarChar, trimmed at both ends, so "  note " is stored
				' as "note".
				ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				' A NoteSoluzione of Nothing is sent as an empty string.
				ComandoSQL.Parameters(NomeParametroSQL_internal).Value = If(NoteSoluzione, "").Trim

				'*****	Lancio della Stored Procedure	*****
				'*************************************************
				'*
				Try
					' Blocking call: any exception from the procedure or the connection, a command
					' timeout included, becomes code 1001 with the exception message, and the
					' output parameters are then left unread.
					ComandoSQL.ExecuteNonQuery()
				Catch ExceptionSQL As Exception
					ErroreFunzione_internal = True
					NumeroErrore_internal = 1001
					StringaErrore_internal = ExceptionSQL.Message
				End Try

				If ErroreFunzione_internal = False Then

					'*****	Estrazione valori dai parametri di Ritorno della funzione	*****
					'**********************************************************************
					'*
					Try
						' As in the asynchronous methods, a DBNull @Ritorno fails the implicit
						' conversion and is recorded as -1.
						NumeroErrore_internal = ComandoSQL.Parameters("@Ritorno").Value
					Catch ExceptionSQL As Exception
						NumeroErrore_internal = -1
						StringaErrore_internal = ExceptionSQL.Message
					End Try

					Try
						StringaErrore_internal = ComandoSQL.Parameters("@StringaErrore").Value
					Catch ExceptionSQL As Exception
						StringaErrore_internal = ""
					End Try

					'*****	Verifica errore di SQL	*****
					'**************************************
					'*
					If NumeroErrore_internal > 0 Then
						ErroreFunzione_internal = False
					Else
						ErroreFunzione_internal = True
					End If

					' The codes -1 and -2 keep their existing message text; every other code takes
					' the description looked up by procedure name and code.
					If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
						StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
					End If

				End If

			End If

			' Reached on the paths where Open succeeded and the guarded steps recorded their
			' failures instead of throwing.
			ConnessioneSQL.Close()
		Else
			' Open failed: the exception message is already in StringaErrore_internal, and
			' NumeroErrore_internal is still 0.
			ErroreFunzione_internal = True
		End If
	End Sub

	''' <summary>
	''' Asynchronous disapprove-and-close, with the same parameters as the synchronous method. It
	''' runs through BeginExecuteNonQuery and the helper's timed wait, so a slow procedure is
	''' cancelled with -1002 instead of waiting for the command's own timeout.
	''' </summary>
	Friend Sub SPChiamataDisapprovaEChiudi350_ASYNC(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal SIDTipoSoluzione1 As Guid, ByVal SIDTipoSoluzione2 As Guid, ByVal SIDTipoSoluzione3 As Guid, ByVal NoteSoluzione As String)
		' Helper for the timed wait and the cancel, built with ConnectionTimeOut_internal as in
		' the other asynchronous method.
		Dim SP35Temp As New SP(ConnectionTimeOut_internal)

		NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataDisapprovaEChiudi).NomeOggetto
		ErroreFunzione_internal = False
		NumeroErrore_internal = 0

		' The Begin/End calls below run on this connection, which is built from
		' StringaConnessioneAsincrona.
		Dim ConnessioneSQL As New SqlClient.SqlConnection(StringaConnessioneAsincrona(NomeServer, NomeDataBase))
		Dim ComandoSQL As SqlClient.SqlCommand
		Dim ErroreConnessione As Boolean

		Try
			ConnessioneSQL.Open()
		Catch ExceptionSQL As Exception
			ErroreConnessione = True
			StringaErrore_internal = ExceptionSQL.Message
		End Try

		If ErroreConnessione = False Then
			'*****	Controlla se la Stored Procedure esiste	*****
			'****************************************************
			'*
			StringaSQL_internal = "Select * from Sysobjects"
			StringaSQL_internal += " where id = object_id(N'[dbo].' + QUOTENAME(@NomeComando))"

			ComandoSQL = New SqlClient.SqlCommand(StringaSQL_internal, ConnessioneSQL)
			ComandoSQL.Parameters.Add("@NomeComando", SqlDbType.NVarChar, 128).Value = NomeComando_internal
			Try
				' The existence query runs synchronously, even in this asynchronous method; only
				' the procedure itself is started asynchronously.
				TabellaSQL_internal = ComandoSQL.ExecuteReader()
			Catch ExceptionSQL As Exception
				ErroreFunzione_internal = True
				StringaErrore_internal = ExceptionSQL.Message
			End Try

			If ErroreFunzione_internal = False Then
				With TabellaSQL_internal
					If .HasRows Then
						StringaErrore_internal = ""
						ErroreFunzione_internal = False
					Else
						ErroreFunzione_internal = True
						StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
					End If
					' The reader is closed before the procedure command uses the same connection.
					.Close()
				End With
			End If

			If ErroreFunzione_internal = False Then
				'*****	Inizializza e definisce l'oggetto comando	*****
				'*********************************************************
				'*
				Try
					ComandoSQL = New SqlClient.SqlCommand(NomeComando_internal, ConnessioneSQL)
					ComandoSQL.CommandType = CommandType.StoredProcedure
				Catch ExceptionSQL As Exception
					ErroreFunzione_internal = True
					StringaErrore_internal = ExceptionSQL.Message
				End Try
			End If

			If ErroreFunzione_internal = False Then

				'*****	Definizione variabile di Ritorno della funzione	*****
				'*******************************************************
				'*
				NomeParametroSQL_internal = "@Ritorno"
				TipoParametroSQL_internal = SqlDbType.Int
				ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				ParametroSQL_internal.Value = 0
				ParametroSQL_internal.Direction = ParameterDirection.Output

				NomeParametroSQL_internal = "@StringaErrore"
				TipoParametroSQL_internal = SqlDbType.NVarChar
				ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				' Output text longer than 4000 characters is cut to this size.
				ParametroSQL_internal.Size = 4000
				ParametroSQL_internal.Value = ""
				ParametroSQL_internal.Direction = ParameterDirection.Output

				'*****	Definizione variabili della Stored Procedure	*****
				'************************************************************
				'*
				NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
				TipoParametroSQL_internal = SqlDbType.Bit
				ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
				NomeParametroSQL_internal = "@SIDOrganizzazione"
				TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
				ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
				NomeParametroSQL_internal = "@SIDTipoChiamata"
				TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
				ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata
				NomeParametroSQL_internal = "@AnnoRiferimento"
				TipoParametroSQL_internal = SqlDbType.SmallInt
				ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				ComandoSQL.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento
				NomeParametroSQL_internal = "@NumeroChiamata"
				TipoParametroSQL_internal = SqlDbType.Int
				ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				ComandoSQL.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata
				NomeParametroSQL_internal = "@SIDTipoSoluzione1"
				TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
				ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoSoluzione1
				NomeParametroSQL_internal = "@SIDTipoSoluzione2"
				TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
				ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoSoluzione2
				NomeParametroSQL_internal = "@SIDTipoSoluzione3"
				TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
				ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoSoluzione3
				NomeParametroSQL_internal = "@NoteSoluzione"
				TipoParametroSQL_internal = SqlDbType.VarChar
				ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				' A NoteSoluzione of Nothing is sent as an empty string.
				ComandoSQL.Parameters(NomeParametroSQL_internal).Value = If(NoteSoluzione, "").Trim

				'*****	Lancio della Stored Procedure	*****
				'*************************************************
				'*
				Dim AsyncCall As IAsyncResult

				Try
					' A failure to start the call gets code 1001, which is positive but still an
					' error, because ErroreFunzione_internal is set directly.
					AsyncCall = ComandoSQL.BeginExecuteNonQuery()
				Catch ExceptionSQL As Exception
					ErroreFunzione_internal = True
					NumeroErrore_internal = 1001
					StringaErrore_internal = ExceptionSQL.Message
				End Try

				If ErroreFunzione_internal = False Then
					' The result is collected only after the helper reports completion; on
					' timeout the call is cancelled and the outcome becomes -1002.
					If SP35Temp.AttendiRitardoQueryAsincrona(AsyncCall, AsyncQueryTimeOut_internal, SleepThreadTimeOut_internal) = True Then
						Try
							' Output parameters hold the procedure's values only after
							' EndExecuteNonQuery returns, which is why they are read later and
							' only on this path.
							ComandoSQL.EndExecuteNonQuery(AsyncCall)
						Catch ExceptionSQL As Exception
							ErroreFunzione_internal = True
							NumeroErrore_internal = 1001
							StringaErrore_internal = ExceptionSQL.Message
						End Try
					Else
						SP35Temp.AnnullaQueryAsincrona(ComandoSQL, AsyncCall)
						ErroreFunzione_internal = True
						NumeroErrore_internal = -1002
						StringaErrore_internal = My.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati
					End If
				End If

				If ErroreFunzione_internal = False Then

					'*****	Estrazione valori dai parametri di Ritorno della funzione	*****
					'**********************************************************************
					'*
					Try
						' A DBNull or non-numeric @Ritorno is recorded as -1 along with the
						' conversion exception message.
						NumeroErrore_internal = ComandoSQL.Parameters("@Ritorno").Value
					Catch ExceptionSQL As Exception
						NumeroErrore_internal = -1
						StringaErrore_internal = ExceptionSQL.Message
					End Try

					Try
						StringaErrore_internal = ComandoSQL.Parameters("@StringaErrore").Value
					Catch ExceptionSQL As Exception
						StringaErrore_internal = ""
					End Try

					'*****	Verifica errore di SQL	*****
					'**************************************
					'*
					If NumeroErrore_internal > 0 Then
						ErroreFunzione_internal = False
					Else
						ErroreFunzione_internal = True
						' The codes -1 and -2 keep their current message, and other failures take
						' the description looked up from the procedure name and code.
						If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
							StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
						End If
					End If

				End If

			End If

			' The connection opened for both the existence check and the procedure is closed here
			' once those steps finish.
			ConnessioneSQL.Close()
		Else
			' Connection failure leaves NumeroErrore_internal at 0, with the Open exception
			' message in StringaErrore_internal.
			ErroreFunzione_internal = True

		End If
	End Sub
End Class
