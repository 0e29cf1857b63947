' Calls four SQL Server stored procedures for SP35: the one resolved from
' CodiceOggetto35.SPPostazioneLogModificheElimina runs asynchronously with a bounded wait, and the
' three flag create/modify and delete procedures run synchronously. Each method follows the same
' path: resolve the procedure name through Schema_internal, open a connection, check sysobjects
' that the procedure exists under dbo, bind the @Ritorno and @StringaErrore output parameters plus
' the inputs, execute, then turn the returned code into text through
' FunzioniComuni35.StringaDescrizioneErrore35. No value is returned; the outcome is left in
' ErroreFunzione_internal, NumeroErrore_internal and StringaErrore_internal, which every call
' resets and overwrites, so callers must read them before the next call on the same instance.
Imports System.Data
Imports System.Data.SqlTypes
Imports System.Data.SqlClient

Partial Public Class SP35

''' <summary>
''' Starts the procedure with BeginExecuteNonQuery and polls it through the SP helper instead of
''' blocking on ExecuteNonQuery, so a long run ends in the -1002 timeout branch instead of an
''' indefinite wait.
''' </summary>
Friend Sub SPPostazioneLogModificheElimina350_ASYNC(NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean, SIDOrganizzazione As Guid, SIDPostazione As Guid)
' The helper built here with ConnectionTimeOut_internal supplies both the wait
' (AttendiRitardoQueryAsincrona) and the cancellation (AnnullaQueryAsincrona) used after the
' command starts.
Dim SP As SP = New SP(ConnectionTimeOut_internal)

Dim ComandoSQL As SqlCommand
Dim ConnessioneSQL As SqlConnection
' Despite its name, this flag becomes True only when Open throws, so True means no usable
' connection and the whole body is skipped.
Dim ConnessioneSQLAperta As Boolean

Dim AsyncResult As IAsyncResult

	' Every later step, including the existence check and the error description lookup, uses this
	' resolved name, so a wrong code here calls or reports on a different procedure.
	NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPPostazioneLogModificheElimina).NomeOggetto

	' Both result fields are reset first because they are shared with the other methods and would
	' otherwise still hold the previous call's outcome.
	ErroreFunzione_internal = False
	NumeroErrore_internal = 0

	' Unlike the other methods this uses StringaConnessioneAsincrona; with System.Data.SqlClient
	' on .NET Framework, BeginExecuteNonQuery fails unless the connection string enables
	' asynchronous processing.
	ConnessioneSQL = New SqlConnection( StringaConnessioneAsincrona(NomeServer, NomeDataBase) )

	Try
		ConnessioneSQL.Open()
	Catch ex As Exception
		ConnessioneSQLAperta = True
		StringaErrore_internal = ex.Message
	End Try

	' When Open fails, the else branch only sets the error flag; StringaErrore_internal keeps the
	' exception text and NumeroErrore_internal stays 0.
	If ConnessioneSQLAperta = False Then
		' object_id returns NULL for a name that does not exist, so the query returns no rows and
		' the procedure is reported as unavailable in this database version.
		StringaSQL_internal = "Select * from Sysobjects"
		StringaSQL_internal += " where id = object_id(@NomeOggetto)"

		ComandoSQL = New SqlCommand(StringaSQL_internal, ConnessioneSQL)
		' For a resolved name of X the parameter becomes [dbo].[X], so only a procedure in the dbo
		' schema passes the check.
		ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" + NomeComando_internal + "]")
		Try
			TabellaSQL_internal = ComandoSQL.ExecuteReader
		Catch ex As Exception
			ErroreFunzione_internal = True
			StringaErrore_internal = ex.Message
		End Try
		
		If ErroreFunzione_internal = False Then
			With TabellaSQL_internal
				If .HasRows Then
					StringaErrore_internal = ""
					ErroreFunzione_internal = False
				Else
					ErroreFunzione_internal = True
					StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
				End If
				' The reader must be closed before the next command runs on the same connection,
				' because SqlClient allows one open reader per connection unless multiple active
				' result sets are enabled.
				.Close()
			End With
		End If

		If ErroreFunzione_internal = False Then
			Try
				ComandoSQL = New SqlCommand(NomeComando_internal, ConnessioneSQL)
				ComandoSQL.CommandType = CommandType.StoredProcedure
				' A timeout of 0 removes the ADO.NET limit, so the time limit comes only from the
				' wait helper's return value.
				ComandoSQL.CommandTimeout = 0
			Catch ex As Exception
				ErroreFunzione_internal = True
				StringaErrore_internal = ex.Message
			End Try
			
			If ErroreFunzione_internal = False Then
				NomeParametroSQL_internal = "@Ritorno"
				TipoParametroSQL_internal = SqlDbType.Int
				' @Ritorno carries the procedure's result code; the code below treats values above
				' zero as success.
				ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				ParametroSQL_internal.Value = 0
				ParametroSQL_internal.Direction = ParameterDirection.Output

				NomeParametroSQL_internal = "@StringaErrore"
				TipoParametroSQL_internal = SqlDbType.NVarChar
				ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				' Variable-length output parameters need an explicit Size, or SqlClient rejects
				' the command; 4000 is the largest non-max nvarchar length.
				ParametroSQL_internal.Size = 4000
				ParametroSQL_internal.Value = ""
				ParametroSQL_internal.Direction = ParameterDirection.Output

				NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
				TipoParametroSQL_internal = SqlDbType.Bit
				ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				ParametroSQL_internal.Value = SwTestaDirittiEsecuzione

				NomeParametroSQL_internal = "@SIDOrganizzazione"
				TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
				ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				ParametroSQL_internal.Value = SIDOrganizzazione

				NomeParametroSQL_internal = "@SIDPostazione"
				TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
				ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				ParametroSQL_internal.Value = SIDPostazione

				Try
					AsyncResult = ComandoSQL.BeginExecuteNonQuery()
				Catch ex As Exception
					ErroreFunzione_internal = True
					' 1001 marks a failure raised on the client side while starting or ending the
					' call; it skips the code-to-text step, so StringaErrore_internal keeps the
					' exception message.
					NumeroErrore_internal = 1001
					StringaErrore_internal = ex.Message
				End Try

				If ErroreFunzione_internal = False Then
					' When the wait returns False, the call is cancelled and the time-limit
					' branch is taken.
					If SP.AttendiRitardoQueryAsincrona(AsyncResult, 2, 10) = True Then
						Try
							' EndExecuteNonQuery completes the call and rethrows any server error,
							' and output parameter values are only available after it returns.
							Call ComandoSQL.EndExecuteNonQuery(AsyncResult)
						Catch ex As Exception
							ErroreFunzione_internal = True
							NumeroErrore_internal = 1001
							StringaErrore_internal = ex.Message
						End Try

						If ErroreFunzione_internal = False Then
							Try
								' If reading or converting the value throws, the code becomes -1;
								' the message set here is then replaced by the @StringaErrore read
								' that follows.
								NumeroErrore_internal = ComandoSQL.Parameters("@Ritorno").Value
							Catch ex As Exception
								NumeroErrore_internal = -1
								StringaErrore_internal = ex.Message
							End Try

							Try
								StringaErrore_internal = ComandoSQL.Parameters("@StringaErrore").Value
							Catch ex As Exception
								StringaErrore_internal = ""
							End Try

							' Only positive codes count as success: 1 leaves
							' ErroreFunzione_internal False, while 0 and any negative code set it
							' True.
							If NumeroErrore_internal > 0 Then
								ErroreFunzione_internal = False
							Else
								ErroreFunzione_internal = True
							End If

							' For -1 and -2 the text from @StringaErrore (or the exception) is
							' kept; every other code, for example 0 or 5, is replaced by the
							' description looked up for this procedure and code.
							If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
								StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
							End If
						End If
					Else 'Query annullata per superamento tempo limite
						' The running command is cancelled before the connection is closed below,
						' and -1002 distinguishes a timeout from the 1001 client-side failures.
						SP.AnnullaQueryAsincrona(ComandoSQL, AsyncResult)
						ErroreFunzione_internal = True
						NumeroErrore_internal = -1002
						StringaErrore_internal = My.Resources.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati
					End If 'ritardo query asincrona
				End If
			End If
		End If

		' Reached on every path once the connection has opened, including unavailable procedure,
		' start failure and timeout.
		ConnessioneSQL.Close()

	Else
		ErroreFunzione_internal = True
	End If
End Sub	

Friend Sub SPFlag1PostazioneCreaOModifica350(NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean, SIDOrganizzazione As Guid, SIDFlag1Postazione As Guid, DescrizioneFlag1Postazione As String, SwDisabled As Boolean)

	NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPFlag1PostazioneCreaOModifica).NomeOggetto

	ErroreFunzione_internal = False
	NumeroErrore_internal = 0

' The ordinary connection string is enough here because ExecuteNonQuery is called synchronously.
Dim ConnessioneSQL As SqlConnection = New SqlConnection( StringaConnessione(NomeServer, NomeDataBase) )
Dim ComandoSQL As SqlCommand
Dim ConnessioneSQLAperta As Boolean

	Try
		ConnessioneSQL.Open()
	Catch ex As Exception
		' True here means Open failed; the message is kept and the final else only raises the
		' error flag.
		ConnessioneSQLAperta = True
		StringaErrore_internal = ex.Message
	End Try

	If ConnessioneSQLAperta = False Then
		' Same dbo existence check as above; a missing procedure stops the method with the
		' unavailable-procedure message.
		StringaSQL_internal = "Select * from Sysobjects"
		StringaSQL_internal += " where id = object_id(@NomeOggetto)"

		ComandoSQL = New SqlCommand(StringaSQL_internal, ConnessioneSQL)
		ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" + NomeComando_internal + "]")
		Try
			TabellaSQL_internal = ComandoSQL.ExecuteReader
		Catch ex As Exception
			ErroreFunzione_internal = True
			StringaErrore_internal = ex.Message
		End Try
		
		If ErroreFunzione_internal = False Then
			With TabellaSQL_internal
				If .HasRows Then
					StringaErrore_internal = ""
					ErroreFunzione_internal = False
				Else
					ErroreFunzione_internal = True
					StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
				End If
				' Closing the reader frees the connection for the stored procedure command that
				' follows.
				.Close()
			End With
		End If

		If ErroreFunzione_internal = False Then
			Try
				ComandoSQL = New SqlCommand(NomeComando_internal, ConnessioneSQL)
				' CommandTimeout is left at the SqlCommand default of 30 seconds, so a slower run
				' throws and is reported through the 1001 branch.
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
				ParametroSQL_internal.Direction = ParameterDirection.Output

				NomeParametroSQL_internal = "@StringaErrore"
				TipoParametroSQL_internal = SqlDbType.NVarChar
				ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				ParametroSQL_internal.Size = 4000
				ParametroSQL_internal.Value = ""
				' Output size is required for the nvarchar output parameter, as in the
				' asynchronous method.
				ParametroSQL_internal.Direction = ParameterDirection.Output

				NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
				TipoParametroSQL_internal = SqlDbType.Bit
				ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				' Looking the parameter up by name reaches the same object Add just returned, so
				' this is equivalent to setting ParametroSQL_internal.Value.
				ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

				NomeParametroSQL_internal = "@SIDOrganizzazione"
				TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
				ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

				NomeParametroSQL_internal = "@SIDFlag1Postazione"
				TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
				ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDFlag1Postazione

				NomeParametroSQL_internal = "@DescrizioneFlag1Postazione"
				' No Size is set, so SqlClient infers the length from the string passed in.
				TipoParametroSQL_internal = SqlDbType.VarChar
				ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				ComandoSQL.Parameters(NomeParametroSQL_internal).Value = DescrizioneFlag1Postazione

				NomeParametroSQL_internal = "@SwDisabled"
				TipoParametroSQL_internal = SqlDbType.Bit
				ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwDisabled

				Try
					' Any exception from the server, including a timeout or a permissions failure,
					' is caught and reported as 1001 with the exception text.
					Call ComandoSQL.ExecuteNonQuery
				Catch ex As Exception
					ErroreFunzione_internal = True
					NumeroErrore_internal = 1001
					StringaErrore_internal = ex.Message
				End Try

				If ErroreFunzione_internal = False Then
					Try
						NumeroErrore_internal = ComandoSQL.Parameters("@Ritorno").Value
					Catch ex As Exception
						NumeroErrore_internal = -1
						StringaErrore_internal = ex.Message
					End Try

					Try
						StringaErrore_internal = ComandoSQL.Parameters("@StringaErrore").Value
					Catch ex As Exception
						StringaErrore_internal = ""
					End Try

					' Same rule as above: positive means success, zero or negative means failure.
					If NumeroErrore_internal > 0 Then
						ErroreFunzione_internal = False
					Else
						ErroreFunzione_internal = True
					End If

					' Codes -1 and -2 keep their text; all others are replaced with the
					' description for this procedure's name.
					If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
						StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
					End If
				End If
			End If
		End If

		' Closed on every path after a successful Open; the else branch is taken only when Open
		' failed.
		ConnessioneSQL.Close()

	Else
		ErroreFunzione_internal = True
	End If
End Sub	

''' <summary>
''' Deletes by organisation and flag identifier through the same check, bind, execute and translate
''' sequence; it takes no description or disabled flag.
''' </summary>
Friend Sub SPFlag1PostazioneElimina350(NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean, SIDOrganizzazione As Guid, SIDFlag1Postazione As Guid)

	NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPFlag1PostazioneElimina).NomeOggetto

	ErroreFunzione_internal = False
	NumeroErrore_internal = 0

' A fresh connection is made per call; no connection or command is shared between methods, only
' the *_internal result fields.
Dim ConnessioneSQL As SqlConnection = New SqlConnection( StringaConnessione(NomeServer, NomeDataBase) )
Dim ComandoSQL As SqlCommand
Dim ConnessioneSQLAperta As Boolean

	Try
		ConnessioneSQL.Open()
	Catch ex As Exception
		ConnessioneSQLAperta = True
		StringaErrore_internal = ex.Message
	End Try

	If ConnessioneSQLAperta = False Then
		StringaSQL_internal = "Select * from Sysobjects"
		StringaSQL_internal += " where id = object_id(@NomeOggetto)"

		ComandoSQL = New SqlCommand(StringaSQL_internal, ConnessioneSQL)
		' Bracketing under dbo makes the lookup schema-qualified, so a same-named procedure in
		' another schema does not pass.
		ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" + NomeComando_internal + "]")
		Try
			TabellaSQL_internal = ComandoSQL.ExecuteReader
		Catch ex As Exception
			ErroreFunzione_internal = True
			StringaErrore_internal = ex.Message
		End Try
		
		If ErroreFunzione_internal = False Then
			With TabellaSQL_internal
				If .HasRows Then
					StringaErrore_internal = ""
					ErroreFunzione_internal = False
				Else
					ErroreFunzione_internal = True
					StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
				End If
				.Close()
			End With
		End If

		If ErroreFunzione_internal = False Then
			Try
				ComandoSQL = New SqlCommand(NomeComando_internal, ConnessioneSQL)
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
				ParametroSQL_internal.Direction = ParameterDirection.Output

				NomeParametroSQL_internal = "@StringaErrore"
				TipoParametroSQL_internal = SqlDbType.NVarChar
				ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				ParametroSQL_internal.Size = 4000
				ParametroSQL_internal.Value = ""
				' Direction is set after the initial Value; the empty string is only a placeholder
				' overwritten by the procedure's output.
				ParametroSQL_internal.Direction = ParameterDirection.Output

				NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
				TipoParametroSQL_internal = SqlDbType.Bit
				ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

				NomeParametroSQL_internal = "@SIDOrganizzazione"
				TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
				ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

				NomeParametroSQL_internal = "@SIDFlag1Postazione"
				TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
				ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDFlag1Postazione

				Try
					' A failure here skips reading the output parameters, so NumeroErrore_internal
					' stays 1001 and is not translated.
					Call ComandoSQL.ExecuteNonQuery
				Catch ex As Exception
					ErroreFunzione_internal = True
					NumeroErrore_internal = 1001
					StringaErrore_internal = ex.Message
				End Try

				If ErroreFunzione_internal = False Then
					Try
						NumeroErrore_internal = ComandoSQL.Parameters("@Ritorno").Value
					Catch ex As Exception
						NumeroErrore_internal = -1
						StringaErrore_internal = ex.Message
					End Try

					Try
						StringaErrore_internal = ComandoSQL.Parameters("@StringaErrore").Value
					Catch ex As Exception
						StringaErrore_internal = ""
					End Try

					' For example, a returned 0 marks failure and is still turned into a
					' description on the next step.
					If NumeroErrore_internal > 0 Then
						ErroreFunzione_internal = False
					Else
						ErroreFunzione_internal = True
					End If

					If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
						StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
					End If
				End If
			End If
		End If

		' Close releases the connection back to the pool when pooling is enabled in the connection
		' string.
		ConnessioneSQL.Close()

	Else
		ErroreFunzione_internal = True
	End If
End Sub	

''' <summary>
''' Same flow as the first flag create/modify method, resolved from the Flag2 object code and
''' binding Flag2 identifiers and description.
''' </summary>
Friend Sub SPFlag2PostazioneCreaOModifica350(NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean, SIDOrganizzazione As Guid, SIDFlag2Postazione As Guid, DescrizioneFlag2Postazione As String, SwDisabled As Boolean)

	' The code chosen here also decides which procedure's messages StringaDescrizioneErrore35
	' returns at the end.
	NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPFlag2PostazioneCreaOModifica).NomeOggetto

	ErroreFunzione_internal = False
	NumeroErrore_internal = 0

Dim ConnessioneSQL As SqlConnection = New SqlConnection( StringaConnessione(NomeServer, NomeDataBase) )
Dim ComandoSQL As SqlCommand
Dim ConnessioneSQLAperta As Boolean

	Try
		ConnessioneSQL.Open()
	Catch ex As Exception
		ConnessioneSQLAperta = True
		StringaErrore_internal = ex.Message
	End Try

	If ConnessioneSQLAperta = False Then
		StringaSQL_internal = "Select * from Sysobjects"
		StringaSQL_internal += " where id = object_id(@NomeOggetto)"

		ComandoSQL = New SqlCommand(StringaSQL_internal, ConnessioneSQL)
		ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" + NomeComando_internal + "]")
		Try
			TabellaSQL_internal = ComandoSQL.ExecuteReader
		Catch ex As Exception
			ErroreFunzione_internal = True
			StringaErrore_internal = ex.Message
		End Try
		
		' Rows from the sysobjects query mean the procedure exists; an empty reader sets the
		' version-unavailable message.
		If ErroreFunzione_internal = False Then
			With TabellaSQL_internal
				If .HasRows Then
					StringaErrore_internal = ""
					ErroreFunzione_internal = False
				Else
					ErroreFunzione_internal = True
					StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
				End If
				.Close()
			End With
		End If

		If ErroreFunzione_internal = False Then
			Try
				ComandoSQL = New SqlCommand(NomeComando_internal, ConnessioneSQL)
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
				ParametroSQL_internal.Direction = ParameterDirection.Output

				NomeParametroSQL_internal = "@StringaErrore"
				TipoParametroSQL_internal = SqlDbType.NVarChar
				ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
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

				NomeParametroSQL_internal = "@SIDFlag2Postazione"
				TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
				ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDFlag2Postazione

				NomeParametroSQL_internal = "@DescrizioneFlag2Postazione"
				TipoParametroSQL_internal = SqlDbType.VarChar
				ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				' The description is sent as VarChar, not NVarChar, so characters outside the
				' database code page may not be preserved.
				ComandoSQL.Parameters(NomeParametroSQL_internal).Value = DescrizioneFlag2Postazione

				NomeParametroSQL_internal = "@SwDisabled"
				TipoParametroSQL_internal = SqlDbType.Bit
				ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwDisabled

				Try
					' Runs synchronously on the caller's thread until the procedure ends or the
					' default timeout is reached.
					Call ComandoSQL.ExecuteNonQuery
				Catch ex As Exception
					ErroreFunzione_internal = True
					NumeroErrore_internal = 1001
					StringaErrore_internal = ex.Message
				End Try

				If ErroreFunzione_internal = False Then
					Try
						NumeroErrore_internal = ComandoSQL.Parameters("@Ritorno").Value
					Catch ex As Exception
						NumeroErrore_internal = -1
						StringaErrore_internal = ex.Message
					End Try

					Try
						' If @StringaErrore cannot be read, the text becomes empty; for codes
						' other than -1 and -2 it is overwritten by the description anyway.
						StringaErrore_internal = ComandoSQL.Parameters("@StringaErrore").Value
					Catch ex As Exception
						StringaErrore_internal = ""
					End Try

					If NumeroErrore_internal > 0 Then
						ErroreFunzione_internal = False
					Else
						ErroreFunzione_internal = True
					End If

					If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
						StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
					End If
				End If
			End If
		End If

		' After closing, the result is available only through the shared error fields set above.
		ConnessioneSQL.Close()

	Else
		' Error flag raised without a code; the message comes from the exception caught when Open
		' failed.
		ErroreFunzione_internal = True
	End If
End Sub	

End Class
