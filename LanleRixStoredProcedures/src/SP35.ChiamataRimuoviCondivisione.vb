' Runs two stored procedures through SqlClient: the add-share procedure asynchronously, and the
' remove-share procedure both synchronously and asynchronously. All three methods follow the same
' path. Each opens a connection and confirms in sysobjects that the procedure exists under dbo. It
' then builds a stored-procedure command with two output parameters and eight inputs, executes it,
' and turns the @Ritorno output into a success or failure result. Nothing is returned: the outcome
' is left in the class fields ErroreFunzione_internal, NumeroErrore_internal and
' StringaErrore_internal, which the caller reads after the call. Because of this, two calls
' running at once on one instance would overwrite each other's results.
Imports System.Data.SqlClient

Partial Public Class SP35

	Friend Sub SPChiamataMiaAggiungiCondivisione350_ASYNC( _
	ByVal NomeServer As String, _
	ByVal NomeDataBase As String, _
	ByVal SwTestaDirittiEsecuzione As Boolean, _
	ByVal SIDOrganizzazione As System.Guid, _
	ByVal SIDTipoChiamata As System.Guid, _
	ByVal AnnoRiferimento As Short, _
	ByVal NumeroChiamata As Integer, _
	ByVal SIDPostazione As System.Guid, _
	ByVal TestoWorkinfo As String, _
	ByVal SwPublic As Boolean _
)
		' A new SPX is created for each call with ConnectionTimeOut_internal; it is used only for
		' the bounded wait and the cancellation further down.
		Dim SPX As New SP(ConnectionTimeOut_internal)
		' The resolved name is used three times: in the sysobjects check, as the command text and
		' in the error-description lookup, so all three refer to the same object.
		NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataMiaAggiungiCondivisione).NomeOggetto
		' The shared result fields are reset first so that values from an earlier call cannot leak
		' into this one; paths that fail before execution leave NumeroErrore_internal at 0.
		ErroreFunzione_internal = False
		NumeroErrore_internal = 0
		' The async variants build their connection string with StringaConnessioneAsincrona,
		' matching the BeginExecuteNonQuery call below; the synchronous variant uses
		' StringaConnessione instead.
		Dim Connessione As SqlConnection = New SqlConnection(StringaConnessioneAsincrona(NomeServer, NomeDataBase))
		Dim ComandoSQL As SqlCommand
		Dim OperazioneAnnullata As Boolean
		Try
			Connessione.Open()
		Catch ex As Exception
			' When Open fails, only the message is kept here; nothing else runs, and the final
			' Else sets the failure flag.
			OperazioneAnnullata = True
			StringaErrore_internal = ex.Message
		End Try
		If OperazioneAnnullata = False Then
			StringaSQL_internal = "Select * from Sysobjects"
			StringaSQL_internal += " where id = object_id(@NomeOggetto)"
			ComandoSQL = New SqlCommand(StringaSQL_internal, Connessione)
			' A name N becomes "[dbo].[N]". object_id returns NULL when no such object exists, so
			' the query then returns no rows.
			ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"
			Try
				TabellaSQL_internal = ComandoSQL.ExecuteReader()
			Catch ex As Exception
				ErroreFunzione_internal = True
				StringaErrore_internal = ex.Message
			End Try
			If ErroreFunzione_internal = False Then
				With TabellaSQL_internal
					' A missing procedure is reported with a resource message and nothing is
					' executed; NumeroErrore_internal stays 0 in that case.
					If .HasRows = True Then
						StringaErrore_internal = ""
						ErroreFunzione_internal = False
					Else
						ErroreFunzione_internal = True
						StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
					End If
					' The reader must be closed before the next command runs on this same
					' connection, because SqlClient rejects a new command while a reader is still
					' open on it.
					.Close()
				End With
			End If

			If ErroreFunzione_internal = False Then
				Try
					' ComandoSQL is reused, so the sysobjects query command is replaced by the
					' stored-procedure command.
					ComandoSQL = New SqlCommand(NomeComando_internal, Connessione)
					ComandoSQL.CommandType = CommandType.StoredProcedure
				Catch ex As Exception
					ErroreFunzione_internal = True
					StringaErrore_internal = ex.Message
				End Try

				If ErroreFunzione_internal = False Then

					NomeParametroSQL_internal = "@Ritorno"
					TipoParametroSQL_internal = SqlDbType.Int
					' @Ritorno is declared as an OUTPUT parameter, not as a ReturnValue, so the
					' procedure must declare an output parameter with exactly this name; its value
					' decides the outcome below.
					ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					ParametroSQL_internal.Value = 0
					ParametroSQL_internal.Direction = ParameterDirection.Output

					NomeParametroSQL_internal = "@StringaErrore"
					TipoParametroSQL_internal = SqlDbType.NVarChar
					ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					' Variable-length output parameters need an explicit Size, otherwise SqlClient
					' refuses to execute; 4000 is the largest NVarChar size that is not max.
					ParametroSQL_internal.Size = 4000
					ParametroSQL_internal.Value = ""
					ParametroSQL_internal.Direction = ParameterDirection.Output

					NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
					TipoParametroSQL_internal = SqlDbType.Bit
					ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					' Add returns the parameter just created, and the lookup by name reaches that
					' same object, so the value lands on the correct parameter.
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

					NomeParametroSQL_internal = "@SIDPostazione"
					TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
					ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDPostazione

					NomeParametroSQL_internal = "@TestoWorkInfo"
					' VarChar with no Size: SqlClient infers the length from the string, and the
					' text is sent as non-Unicode.
					TipoParametroSQL_internal = SqlDbType.VarChar
					ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TestoWorkinfo

					NomeParametroSQL_internal = "@SwPublic"
					TipoParametroSQL_internal = SqlDbType.Bit
					ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwPublic

					' If BeginExecuteNonQuery throws, IAR stays Nothing, but the error flag stops
					' it from being used.
					Dim IAR As IAsyncResult
					Try
						IAR = ComandoSQL.BeginExecuteNonQuery
					Catch ex As Exception
						ErroreFunzione_internal = True
						' Code 1001 marks exceptions raised on the client while starting or ending
						' execution; it is kept apart from the procedure's own codes.
						NumeroErrore_internal = 1001
						StringaErrore_internal = ex.Message
					End Try


					If ErroreFunzione_internal = False Then
						' CShort throws OverflowException above 32767 and sits outside any Try, so
						' AsyncQueryTimeOut_internal must stay within Short range. A False result
						' means the command did not complete within the wait: the call is
						' cancelled and the outcome is -1002.
						If SPX.AttendiRitardoQueryAsincrona(IAR, CShort(AsyncQueryTimeOut_internal), SleepThreadTimeOut_internal) = True Then
							Try
								' EndExecuteNonQuery completes the call and rethrows any SQL error
								' raised during execution; the output parameters can only be read
								' after it returns.
								ComandoSQL.EndExecuteNonQuery(IAR)
							Catch ex As Exception
								ErroreFunzione_internal = True
								NumeroErrore_internal = 1001
								StringaErrore_internal = ex.Message
							End Try

							If ErroreFunzione_internal = False Then
								Try
									' CInt on DBNull throws, so a procedure that leaves @Ritorno
									' NULL ends up as -1. The exception message stored here is
									' then overwritten by the @StringaErrore read that follows.
									NumeroErrore_internal = CInt(ComandoSQL.Parameters("@Ritorno").Value)
								Catch ex As Exception
									NumeroErrore_internal = -1
									StringaErrore_internal = ex.Message
								End Try
								Try
									' A NULL @StringaErrore makes CStr throw, and the error text
									' becomes an empty string.
									StringaErrore_internal = CStr(ComandoSQL.Parameters("@StringaErrore").Value)
								Catch ex As Exception
									StringaErrore_internal = ""
								End Try

								' Positive codes mean success, while zero and negative codes mean
								' failure. Example: @Ritorno = 3 gives False and keeps the
								' procedure's text; @Ritorno = -5 gives True, and the description
								' of CodiciErrore35 value -5 replaces that text. Codes -1 and -2
								' keep the text already obtained.
								If NumeroErrore_internal > 0 Then
									ErroreFunzione_internal = False
								Else
									ErroreFunzione_internal = True
									If (NumeroErrore_internal <> -1) And (NumeroErrore_internal <> -2) Then _
									StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
								End If
							End If
						Else
							' After the wait fails, the pending command is handed to SPX to be
							' cancelled before the timeout is recorded.
							SPX.AnnullaQueryAsincrona(ComandoSQL, IAR)
							ErroreFunzione_internal = True
							NumeroErrore_internal = -1002
							StringaErrore_internal = My.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati
						End If
					End If
				End If
			End If
			' The connection is closed here whether the procedure succeeded or failed.
			Connessione.Close()
		Else
			' The message from the failed Open stays in StringaErrore_internal, and
			' NumeroErrore_internal remains 0.
			ErroreFunzione_internal = True
		End If

	End Sub

	''' <summary>
	''' Synchronous removal: the call blocks until the procedure returns, with no bounded wait and
	''' no cancellation, so -1002 never comes out of this method.
	''' </summary>
	Friend Sub SPChiamataRimuoviCondivisione350( _
	ByVal NomeServer As String, _
	ByVal NomeDataBase As String, _
	ByVal SwTestaDirittiEsecuzione As Boolean, _
	ByVal SIDOrganizzazione As System.Guid, _
	ByVal SIDTipoChiamata As System.Guid, _
	ByVal AnnoRiferimento As Short, _
	ByVal NumeroChiamata As Integer, _
	ByVal SIDPostazione As System.Guid, _
	ByVal TestoWorkinfo As String, _
	ByVal SwPublic As Boolean _
)
		' The procedure name comes from a different schema code, but the checks, the parameters
		' and the result handling match the async add variant.
		NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataRimuoviCondivisione).NomeOggetto
		ErroreFunzione_internal = False
		NumeroErrore_internal = 0
		' The connection uses the plain connection string, because no asynchronous execution is
		' started on it.
		Dim Connessione As SqlConnection = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
		Dim ComandoSQL As SqlCommand
		Dim OperazioneAnnullata As Boolean
		Try
			Connessione.Open()
		Catch ex As Exception
			OperazioneAnnullata = True
			StringaErrore_internal = ex.Message
		End Try
		If OperazioneAnnullata = False Then
			StringaSQL_internal = "Select * from Sysobjects"
			StringaSQL_internal += " where id = object_id(@NomeOggetto)"
			ComandoSQL = New SqlCommand(StringaSQL_internal, Connessione)
			' This is the same existence check under dbo as in the other methods; a name N is
			' looked up as "[dbo].[N]".
			ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"
			Try
				TabellaSQL_internal = ComandoSQL.ExecuteReader()
			Catch ex As Exception
				ErroreFunzione_internal = True
				StringaErrore_internal = ex.Message
			End Try
			If ErroreFunzione_internal = False Then
				With TabellaSQL_internal
					If .HasRows = True Then
						StringaErrore_internal = ""
						ErroreFunzione_internal = False
					Else
						ErroreFunzione_internal = True
						StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
					End If
					' The reader is closed for the same reason as before: the connection cannot
					' run the procedure while this reader is open.
					.Close()
				End With
			End If

			If ErroreFunzione_internal = False Then
				Try
					ComandoSQL = New SqlCommand(NomeComando_internal, Connessione)
					ComandoSQL.CommandType = CommandType.StoredProcedure
				Catch ex As Exception
					ErroreFunzione_internal = True
					StringaErrore_internal = ex.Message
				End Try

				If ErroreFunzione_internal = False Then

					NomeParametroSQL_internal = "@Ritorno"
					TipoParametroSQL_internal = SqlDbType.Int
					' The same @Ritorno output contract applies: the procedure must set it, and a
					' positive value means success.
					ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					ParametroSQL_internal.Value = 0
					ParametroSQL_internal.Direction = ParameterDirection.Output

					NomeParametroSQL_internal = "@StringaErrore"
					TipoParametroSQL_internal = SqlDbType.NVarChar
					ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					' Without this Size, the @StringaErrore output parameter would be rejected by
					' SqlClient when the command executes.
					ParametroSQL_internal.Size = 4000
					ParametroSQL_internal.Value = ""
					ParametroSQL_internal.Direction = ParameterDirection.Output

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

					NomeParametroSQL_internal = "@SIDPostazione"
					TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
					ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDPostazione

					NomeParametroSQL_internal = "@TestoWorkInfo"
					' Non-Unicode VarChar, with its length inferred from the value passed.
					TipoParametroSQL_internal = SqlDbType.VarChar
					ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TestoWorkinfo

					NomeParametroSQL_internal = "@SwPublic"
					TipoParametroSQL_internal = SqlDbType.Bit
					ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwPublic

					Try
						' This call blocks. No CommandTimeout is set, so the SqlCommand default
						' applies. Any exception, including a timeout or a SQL error raised by the
						' procedure, is reported as 1001.
						ComandoSQL.ExecuteNonQuery()
					Catch ex As Exception
						ErroreFunzione_internal = True
						NumeroErrore_internal = 1001
						StringaErrore_internal = ex.Message
					End Try


					If ErroreFunzione_internal = False Then
						Try
							' A NULL or non-numeric @Ritorno becomes -1 through the Catch branch.
							NumeroErrore_internal = CInt(ComandoSQL.Parameters("@Ritorno").Value)
						Catch ex As Exception
							NumeroErrore_internal = -1
							StringaErrore_internal = ex.Message
						End Try
						Try
							' A NULL @StringaErrore becomes an empty string.
							StringaErrore_internal = CStr(ComandoSQL.Parameters("@StringaErrore").Value)
						Catch ex As Exception
							StringaErrore_internal = ""
						End Try

						' A positive code means success here too.
						If NumeroErrore_internal > 0 Then
							ErroreFunzione_internal = False
						Else
							ErroreFunzione_internal = True
						End If
						' Unlike the async variants, this lookup sits outside the Else, so it also
						' runs on success. Example: @Ritorno = 3 leaves ErroreFunzione_internal
						' False, but StringaErrore_internal is replaced by the description of
						' CodiciErrore35 value 3.
						If (NumeroErrore_internal <> -1) And (NumeroErrore_internal <> -2) Then _
						StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
					End If
				End If
			End If
			' The connection is closed once the existence check and the execution steps are
			' finished.
			Connessione.Close()
		Else
			' Open failed, so only its message and the flag are set.
			ErroreFunzione_internal = True
		End If
	End Sub

	''' <summary>
	''' Asynchronous removal: it matches the async add variant step for step, except that the
	''' procedure name comes from the remove-share schema code.
	''' </summary>
	Friend Sub SPChiamataRimuoviCondivisione350_ASYNC( _
	ByVal NomeServer As String, _
	ByVal NomeDataBase As String, _
	ByVal SwTestaDirittiEsecuzione As Boolean, _
	ByVal SIDOrganizzazione As System.Guid, _
	ByVal SIDTipoChiamata As System.Guid, _
	ByVal AnnoRiferimento As Short, _
	ByVal NumeroChiamata As Integer, _
	ByVal SIDPostazione As System.Guid, _
	ByVal TestoWorkinfo As String, _
	ByVal SwPublic As Boolean _
)
		' SPX is built with ConnectionTimeOut_internal and is used only to wait for or cancel the
		' pending command.
		Dim SPX As New SP(ConnectionTimeOut_internal)
		NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataRimuoviCondivisione).NomeOggetto
		ErroreFunzione_internal = False
		NumeroErrore_internal = 0
		' The asynchronous connection string is used here, as in the add variant, because
		' BeginExecuteNonQuery follows.
		Dim Connessione As SqlConnection = New SqlConnection(StringaConnessioneAsincrona(NomeServer, NomeDataBase))
		Dim ComandoSQL As SqlCommand
		Dim OperazioneAnnullata As Boolean
		Try
			Connessione.Open()
		Catch ex As Exception
			OperazioneAnnullata = True
			StringaErrore_internal = ex.Message
		End Try
		If OperazioneAnnullata = False Then
			StringaSQL_internal = "Select * from Sysobjects"
			StringaSQL_internal += " where id = object_id(@NomeOggetto)"
			ComandoSQL = New SqlCommand(StringaSQL_internal, Connessione)
			' The name is wrapped as "[dbo].[N]" before object_id resolves it.
			ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"
			Try
				TabellaSQL_internal = ComandoSQL.ExecuteReader()
			Catch ex As Exception
				ErroreFunzione_internal = True
				StringaErrore_internal = ex.Message
			End Try
			If ErroreFunzione_internal = False Then
				With TabellaSQL_internal
					If .HasRows = True Then
						StringaErrore_internal = ""
						ErroreFunzione_internal = False
					Else
						ErroreFunzione_internal = True
						StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
					End If
					' The reader is closed before the procedure command reuses the connection.
					.Close()
				End With
			End If

			If ErroreFunzione_internal = False Then
				Try
					ComandoSQL = New SqlCommand(NomeComando_internal, Connessione)
					ComandoSQL.CommandType = CommandType.StoredProcedure
				Catch ex As Exception
					ErroreFunzione_internal = True
					StringaErrore_internal = ex.Message
				End Try

				If ErroreFunzione_internal = False Then

					NomeParametroSQL_internal = "@Ritorno"
					TipoParametroSQL_internal = SqlDbType.Int
					ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					ParametroSQL_internal.Value = 0
					' This output parameter carries the outcome code that is tested further down.
					ParametroSQL_internal.Direction = ParameterDirection.Output

					NomeParametroSQL_internal = "@StringaErrore"
					TipoParametroSQL_internal = SqlDbType.NVarChar
					ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					ParametroSQL_internal.Size = 4000
					ParametroSQL_internal.Value = ""
					' The explicit Size is required because this is a variable-length output
					' parameter.
					ParametroSQL_internal.Direction = ParameterDirection.Output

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

					NomeParametroSQL_internal = "@SIDPostazione"
					TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
					ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDPostazione

					NomeParametroSQL_internal = "@TestoWorkInfo"
					TipoParametroSQL_internal = SqlDbType.VarChar
					ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					' The length is inferred from TestoWorkinfo, and the text is sent as VarChar.
					ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TestoWorkinfo

					NomeParametroSQL_internal = "@SwPublic"
					TipoParametroSQL_internal = SqlDbType.Bit
					ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwPublic

					Dim IAR As IAsyncResult
					Try
						' Begin returns without waiting for the procedure; failures while starting
						' it are reported as 1001.
						IAR = ComandoSQL.BeginExecuteNonQuery
					Catch ex As Exception
						ErroreFunzione_internal = True
						NumeroErrore_internal = 1001
						StringaErrore_internal = ex.Message
					End Try


					If ErroreFunzione_internal = False Then
						' As in the add variant, CShort here requires AsyncQueryTimeOut_internal
						' to fit in a Short. A False result cancels the call and yields
						' -1002.
						If SPX.AttendiRitardoQueryAsincrona(IAR, CShort(AsyncQueryTimeOut_internal), SleepThreadTimeOut_internal) = True Then
							Try
								' Ending the call rethrows procedure errors and makes the output
								' parameters readable.
								ComandoSQL.EndExecuteNonQuery(IAR)
							Catch ex As Exception
								ErroreFunzione_internal = True
								NumeroErrore_internal = 1001
								StringaErrore_internal = ex.Message
							End Try

							If ErroreFunzione_internal = False Then
								Try
									' A NULL @Ritorno makes CInt throw, which leads to -1; the
									' next read then replaces the message.
									NumeroErrore_internal = CInt(ComandoSQL.Parameters("@Ritorno").Value)
								Catch ex As Exception
									NumeroErrore_internal = -1
									StringaErrore_internal = ex.Message
								End Try
								Try
									StringaErrore_internal = CStr(ComandoSQL.Parameters("@StringaErrore").Value)
								Catch ex As Exception
									StringaErrore_internal = ""
								End Try

								' Here the lookup runs only for failure codes, so on success the
								' text returned by the procedure is kept.
								If NumeroErrore_internal > 0 Then
									ErroreFunzione_internal = False
								Else
									ErroreFunzione_internal = True
									If (NumeroErrore_internal <> -1) And (NumeroErrore_internal <> -2) Then _
									StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
								End If
							End If
						Else
							' The cancellation is handed to SPX before the timeout result is
							' recorded.
							SPX.AnnullaQueryAsincrona(ComandoSQL, IAR)
							ErroreFunzione_internal = True
							NumeroErrore_internal = -1002
							StringaErrore_internal = My.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati
						End If
					End If
				End If
			End If
			' The connection is closed after success, after failure and after a timeout alike.
			Connessione.Close()
		Else
			' Only the Open failure reaches this branch; NumeroErrore_internal stays 0.
			ErroreFunzione_internal = True
		End If

	End Sub

End Class
