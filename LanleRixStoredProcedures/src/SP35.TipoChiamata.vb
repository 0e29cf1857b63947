' Runs stored procedures on a SQL Server database: one deletes a "Sospensione" record, and three
' create or modify, delete, or attach authorised "TipoProblema" entries to a "TipoChiamata"
' record. Every method follows the same sequence. It looks up the procedure name in
' Schema_internal, opens a connection and checks in Sysobjects that the procedure exists. It then
' binds the output parameters @Ritorno and @StringaErrore followed by the caller's inputs, runs
' the procedure and turns the result into an error flag, a number and a message. The methods
' return nothing; their results are left in the class-level fields ErroreFunzione_internal,
' NumeroErrore_internal and StringaErrore_internal, so the caller must read these before the next
' call overwrites them.
Partial Public Class SP35

#Region "Variabili Locali"
#End Region

	Friend Sub SPSospensioneElimina350(ByVal NomeServer As System.String, ByVal NomeDataBase As System.String, ByVal SwTestaDirittiEsecuzione As System.Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDSospensione As System.Guid)
		Dim ConnessioneSQL As SqlClient.SqlConnection
		Dim ComandoSQL As SqlClient.SqlCommand
		Dim ErroreInAttivazione As Boolean

		' The real database name of the procedure comes from the schema table and not from a
		' literal, so the existence check and the call below both use whatever name
		' Schema_internal maps this code to.
		NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPSospensioneElimina).NomeOggetto

		' The flag and number are reset on every call, but StringaErrore_internal is not; each
		' path below assigns it before returning.
		ErroreFunzione_internal = False
		NumeroErrore_internal = 0

		' A new connection is built and opened on each call from the server and database names,
		' and it is never shared with other methods.
		ConnessioneSQL = New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

		Try
			ConnessioneSQL.Open()

			ErroreInAttivazione = False
		Catch Ex As Exception
			' A failed Open leaves NumeroErrore_internal at 0 and keeps the exception text; the
			' Else branch at the end turns this into ErroreFunzione_internal = True.
			ErroreInAttivazione = True
			StringaErrore_internal = Ex.Message
		End Try

		If ErroreInAttivazione = False Then
			' Confirms that the procedure exists in the target database before calling it, so a
			' database whose schema lacks this procedure yields a readable resource message
			' instead of a SQL exception from the call.
			StringaSQL_internal = "Select * from Sysobjects"
			StringaSQL_internal &= " where id = object_id(@NomeOggetto)"

			ComandoSQL = New SqlClient.SqlCommand(StringaSQL_internal, ConnessioneSQL)
			' The name is wrapped as [dbo].[name] so that object_id resolves it in the dbo schema
			' even if it contains characters that need quoting.
			ComandoSQL.Parameters.Add("@NomeOggetto", System.Data.SqlDbType.NVarChar, 776).Value = "[dbo].[" & NomeComando_internal & "]"

			Try
				TabellaSQL_internal = ComandoSQL.ExecuteReader
			Catch Ex As Exception
				ErroreFunzione_internal = True
				StringaErrore_internal = Ex.Message
			End Try

			If ErroreFunzione_internal = False Then
				With TabellaSQL_internal
					' An empty result means object_id returned NULL, so no Sysobjects row matched
					' and the procedure is reported as unavailable.
					If .HasRows = True Then
						StringaErrore_internal = ""
						ErroreFunzione_internal = False
					Else
						ErroreFunzione_internal = True
						StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
					End If

					' The reader must be closed here because a SqlConnection allows only one open
					' DataReader at a time, and the procedure call below reuses the same
					' connection.
					.Close()
				End With
			End If

			If ErroreFunzione_internal = False Then
				Try
					' The same variable is reused: the Sysobjects query command is replaced by one
					' that runs the procedure by name.
					ComandoSQL = New SqlClient.SqlCommand(NomeComando_internal, ConnessioneSQL)
					ComandoSQL.CommandType = CommandType.StoredProcedure
				Catch Ex As Exception
					ErroreFunzione_internal = True
					StringaErrore_internal = Ex.Message
				End Try

				If ErroreFunzione_internal = False Then
					' @Ritorno and @StringaErrore are declared as Output, so their values are only
					' read back after ExecuteNonQuery; the initial 0 and "" are what the procedure
					' sees on entry.
					NomeParametroSQL_internal = "@Ritorno"
					TipoParametroSQL_internal = System.Data.SqlDbType.Int
					ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					ParametroSQL_internal.Value = 0
					ParametroSQL_internal.Direction = ParameterDirection.Output

					NomeParametroSQL_internal = "@StringaErrore"
					TipoParametroSQL_internal = System.Data.SqlDbType.NVarChar
					ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					' An explicit Size is required for a variable-length output string in
					' SqlClient; 4000 is the largest NVarChar length short of MAX.
					ParametroSQL_internal.Size = 4000
					ParametroSQL_internal.Value = ""
					ParametroSQL_internal.Direction = ParameterDirection.Output

					' With CommandType.StoredProcedure, SqlClient passes the parameters by name,
					' so each name must match the procedure's own parameter names, while the order
					' in which they are added does not matter.
					NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
					TipoParametroSQL_internal = System.Data.SqlDbType.Bit
					ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

					NomeParametroSQL_internal = "@SIDOrganizzazione"
					TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
					ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

					NomeParametroSQL_internal = "@SIDSospensione"
					TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
					ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDSospensione

					Try
						' A SQL or connection exception here sets NumeroErrore_internal to 1001
						' and keeps the exception message; the lookup of the descriptive message
						' below is skipped because ErroreFunzione_internal is already True.
						ComandoSQL.ExecuteNonQuery()
					Catch Ex As Exception
						ErroreFunzione_internal = True
						NumeroErrore_internal = 1001
						StringaErrore_internal = Ex.Message
					End Try

					If ErroreFunzione_internal = False Then
						Try
							' If @Ritorno comes back as DBNull or cannot be converted, the number
							' becomes -1; the exception text stored here is then overwritten by
							' the @StringaErrore read that follows.
							NumeroErrore_internal = CInt(ComandoSQL.Parameters("@Ritorno").Value)
						Catch Ex As Exception
							NumeroErrore_internal = -1
							StringaErrore_internal = Ex.Message
						End Try

						Try
							' The procedure's own message replaces whatever text is already
							' stored; if the cast fails, for example on DBNull, the message
							' becomes an empty string.
							StringaErrore_internal = CStr(ComandoSQL.Parameters("@StringaErrore").Value)
						Catch Ex As Exception
							StringaErrore_internal = ""
						End Try

						' Only a positive return code counts as success. For example, @Ritorno = 1
						' leaves the flag False, while 0 or any negative value, including the -1
						' set above, sets it True.
						If NumeroErrore_internal > 0 Then
							ErroreFunzione_internal = False
						Else
							ErroreFunzione_internal = True
						End If

						' For codes other than -1 and -2, the text is replaced by the description
						' that StringaDescrizioneErrore35 looks up for this procedure and number,
						' and this happens for positive success codes as well. For -1 or -2, the
						' raw @StringaErrore text is kept.
						If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
							StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
						End If
					End If
				End If
			End If

			' The connection is closed only when it opened successfully; every exception raised
			' inside the branch is caught above, so this line is reached on all those paths.
			ConnessioneSQL.Close()
		Else
			' This is reached only when Open failed, and the exception message from that attempt
			' is kept.
			ErroreFunzione_internal = True
		End If

	End Sub

	''' <summary>
	''' Sends a full "TipoChiamata" definition (code, description, disabled and public switches,
	''' icon bytes and the reference-year settings) to the procedure registered under
	''' CodiceOggetto35.SPTipoChiamataCreaOModifica. The procedure decides whether SIDTipoChiamata
	''' is created or modified, and the outcome is reported through the same three fields as the
	''' other methods.
	''' </summary>
	Friend Sub SPTipoChiamataCreaOModifica350(ByVal NomeServer As System.String, ByVal NomeDataBase As System.String, ByVal SwTestaDirittiEsecuzione As System.Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoChiamata As System.Guid, ByVal CodiceTipoChiamata As System.String, ByVal DescrizioneTipoChiamata As System.String, ByVal SwDisabled As System.Boolean, ByVal TipoIcona() As System.Byte, ByVal ModificaAnnoRiferimentoAutomaticamente As System.Boolean, ByVal AnnoRiferimentoCorrente As System.Int16, ByVal SwPublic As System.Boolean)
		Dim ConnessioneSQL As SqlClient.SqlConnection
		Dim ComandoSQL As SqlClient.SqlCommand
		Dim ErroreInAttivazione As Boolean

		' Only the procedure code and the input parameters differ from SPSospensioneElimina350;
		' the connection, existence check and result handling are the same.
		NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoChiamataCreaOModifica).NomeOggetto

		ErroreFunzione_internal = False
		NumeroErrore_internal = 0

		ConnessioneSQL = New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

		Try
			ConnessioneSQL.Open()

			ErroreInAttivazione = False
		Catch Ex As Exception
			ErroreInAttivazione = True
			StringaErrore_internal = Ex.Message
		End Try

		If ErroreInAttivazione = False Then
			StringaSQL_internal = "Select * from Sysobjects"
			StringaSQL_internal &= " where id = object_id(@NomeOggetto)"

			ComandoSQL = New SqlClient.SqlCommand(StringaSQL_internal, ConnessioneSQL)
			' The existence check is repeated on every call, so each create-or-modify costs two
			' round trips on the same connection.
			ComandoSQL.Parameters.Add("@NomeOggetto", System.Data.SqlDbType.NVarChar, 776).Value = "[dbo].[" & NomeComando_internal & "]"

			Try
				TabellaSQL_internal = ComandoSQL.ExecuteReader
			Catch Ex As Exception
				ErroreFunzione_internal = True
				StringaErrore_internal = Ex.Message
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

					.Close()
				End With
			End If

			If ErroreFunzione_internal = False Then
				Try
					ComandoSQL = New SqlClient.SqlCommand(NomeComando_internal, ConnessioneSQL)
					ComandoSQL.CommandType = CommandType.StoredProcedure
				Catch Ex As Exception
					ErroreFunzione_internal = True
					StringaErrore_internal = Ex.Message
				End Try

				If ErroreFunzione_internal = False Then
					NomeParametroSQL_internal = "@Ritorno"
					TipoParametroSQL_internal = System.Data.SqlDbType.Int
					ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					ParametroSQL_internal.Value = 0
					ParametroSQL_internal.Direction = ParameterDirection.Output

					NomeParametroSQL_internal = "@StringaErrore"
					TipoParametroSQL_internal = System.Data.SqlDbType.NVarChar
					ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					ParametroSQL_internal.Size = 4000
					ParametroSQL_internal.Value = ""
					ParametroSQL_internal.Direction = ParameterDirection.Output

					NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
					TipoParametroSQL_internal = System.Data.SqlDbType.Bit
					ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

					NomeParametroSQL_internal = "@SIDOrganizzazione"
					TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
					ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

					NomeParametroSQL_internal = "@SIDTipoChiamata"
					TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
					ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata

					NomeParametroSQL_internal = "@CodiceTipoChiamata"
					' No Size is set for the VarChar inputs, so SqlClient takes the length from
					' the string passed in; a Nothing string is passed unconverted to the
					' parameter's Value.
					TipoParametroSQL_internal = System.Data.SqlDbType.VarChar
					ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					ComandoSQL.Parameters(NomeParametroSQL_internal).Value = CodiceTipoChiamata

					NomeParametroSQL_internal = "@DescrizioneTipoChiamata"
					TipoParametroSQL_internal = System.Data.SqlDbType.VarChar
					ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					ComandoSQL.Parameters(NomeParametroSQL_internal).Value = DescrizioneTipoChiamata

					NomeParametroSQL_internal = "@SwDisabled"
					TipoParametroSQL_internal = System.Data.SqlDbType.Bit
					ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwDisabled

					NomeParametroSQL_internal = "@TipoIcona"
					' The icon bytes are bound as the legacy Image type, and the array is assigned
					' as given with no length limit or copy step here.
					TipoParametroSQL_internal = System.Data.SqlDbType.Image
					ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TipoIcona

					NomeParametroSQL_internal = "@ModificaAnnoRiferimentoAutomaticamente"
					TipoParametroSQL_internal = System.Data.SqlDbType.Bit
					ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					ComandoSQL.Parameters(NomeParametroSQL_internal).Value = ModificaAnnoRiferimentoAutomaticamente

					NomeParametroSQL_internal = "@AnnoRiferimentoCorrente"
					' Int16 maps directly onto SmallInt, so any AnnoRiferimentoCorrente from
					' -32768 to 32767 is passed without conversion.
					TipoParametroSQL_internal = System.Data.SqlDbType.SmallInt
					ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					ComandoSQL.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimentoCorrente

					NomeParametroSQL_internal = "@SwPublic"
					TipoParametroSQL_internal = System.Data.SqlDbType.Bit
					ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwPublic

					Try
						' Failures here, such as a constraint violation raised by the procedure as
						' an exception, end with NumeroErrore_internal = 1001 and the SQL message,
						' and not with a code from @Ritorno.
						ComandoSQL.ExecuteNonQuery()
					Catch Ex As Exception
						ErroreFunzione_internal = True
						NumeroErrore_internal = 1001
						StringaErrore_internal = Ex.Message
					End Try

					If ErroreFunzione_internal = False Then
						Try
							NumeroErrore_internal = CInt(ComandoSQL.Parameters("@Ritorno").Value)
						Catch Ex As Exception
							NumeroErrore_internal = -1
							StringaErrore_internal = Ex.Message
						End Try

						Try
							StringaErrore_internal = CStr(ComandoSQL.Parameters("@StringaErrore").Value)
						Catch Ex As Exception
							StringaErrore_internal = ""
						End Try

						' For example, if the procedure sets @Ritorno = 0 and @StringaErrore =
						' "x", the flag becomes True and the text is then replaced by the
						' description for code 0; a return of -2 would instead keep "x".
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

			' The connection is closed on every path that opened it, whether the procedure
			' existed, failed or succeeded.
			ConnessioneSQL.Close()
		Else
			ErroreFunzione_internal = True
		End If

	End Sub

	Friend Sub SPTipoChiamataElimina350(ByVal NomeServer As System.String, ByVal NomeDataBase As System.String, ByVal SwTestaDirittiEsecuzione As System.Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoChiamata As System.Guid)
		Dim ConnessioneSQL As SqlClient.SqlConnection
		Dim ComandoSQL As SqlClient.SqlCommand
		Dim ErroreInAttivazione As Boolean

		' The name lookup runs before the connection opens, so the name is known even when Open
		' fails.
		NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoChiamataElimina).NomeOggetto

		ErroreFunzione_internal = False
		NumeroErrore_internal = 0

		ConnessioneSQL = New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

		Try
			ConnessioneSQL.Open()

			ErroreInAttivazione = False
		Catch Ex As Exception
			ErroreInAttivazione = True
			StringaErrore_internal = Ex.Message
		End Try

		If ErroreInAttivazione = False Then
			StringaSQL_internal = "Select * from Sysobjects"
			StringaSQL_internal &= " where id = object_id(@NomeOggetto)"

			ComandoSQL = New SqlClient.SqlCommand(StringaSQL_internal, ConnessioneSQL)
			ComandoSQL.Parameters.Add("@NomeOggetto", System.Data.SqlDbType.NVarChar, 776).Value = "[dbo].[" & NomeComando_internal & "]"

			Try
				TabellaSQL_internal = ComandoSQL.ExecuteReader
			Catch Ex As Exception
				ErroreFunzione_internal = True
				StringaErrore_internal = Ex.Message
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

					.Close()
				End With
			End If

			If ErroreFunzione_internal = False Then
				Try
					ComandoSQL = New SqlClient.SqlCommand(NomeComando_internal, ConnessioneSQL)
					ComandoSQL.CommandType = CommandType.StoredProcedure
				Catch Ex As Exception
					ErroreFunzione_internal = True
					StringaErrore_internal = Ex.Message
				End Try

				If ErroreFunzione_internal = False Then
					NomeParametroSQL_internal = "@Ritorno"
					TipoParametroSQL_internal = System.Data.SqlDbType.Int
					ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					ParametroSQL_internal.Value = 0
					ParametroSQL_internal.Direction = ParameterDirection.Output

					NomeParametroSQL_internal = "@StringaErrore"
					TipoParametroSQL_internal = System.Data.SqlDbType.NVarChar
					ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					ParametroSQL_internal.Size = 4000
					ParametroSQL_internal.Value = ""
					ParametroSQL_internal.Direction = ParameterDirection.Output

					' @SwTestaDirittiEsecuzione is passed through unchanged; any check on
					' execution rights is left to the stored procedure.
					NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
					TipoParametroSQL_internal = System.Data.SqlDbType.Bit
					ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

					NomeParametroSQL_internal = "@SIDOrganizzazione"
					TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
					ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

					NomeParametroSQL_internal = "@SIDTipoChiamata"
					TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
					ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata

					Try
						ComandoSQL.ExecuteNonQuery()
					Catch Ex As Exception
						ErroreFunzione_internal = True
						NumeroErrore_internal = 1001
						StringaErrore_internal = Ex.Message
					End Try

					If ErroreFunzione_internal = False Then
						Try
							NumeroErrore_internal = CInt(ComandoSQL.Parameters("@Ritorno").Value)
						Catch Ex As Exception
							NumeroErrore_internal = -1
							StringaErrore_internal = Ex.Message
						End Try

						Try
							StringaErrore_internal = CStr(ComandoSQL.Parameters("@StringaErrore").Value)
						Catch Ex As Exception
							StringaErrore_internal = ""
						End Try

						' As with the other methods, a return of zero counts as a failure here, so
						' a procedure that signals success must return a positive code.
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

			' The reader was already closed above, so closing the connection leaves no open
			' database objects from this call.
			ConnessioneSQL.Close()
		Else
			ErroreFunzione_internal = True
		End If

	End Sub

	''' <summary>
	''' Links up to three "TipoProblema" identifiers to the "TipoChiamata" SIDTipoChiamata by
	''' calling the procedure registered under
	''' CodiceOggetto35.SPTipoChiamataAggiungiTipoProblemaAutorizzato once, and reports the outcome
	''' through the shared result fields.
	''' </summary>
	Friend Sub SPTipoChiamataAggiungiTipoProblemaAutorizzato350(ByVal NomeServer As System.String, ByVal NomeDataBase As System.String, ByVal SwTestaDirittiEsecuzione As System.Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoChiamata As System.Guid, ByVal SIDTipoProblema1 As System.Guid, ByVal SIDTipoProblema2 As System.Guid, ByVal SIDTipoProblema3 As System.Guid)
		Dim ConnessioneSQL As SqlClient.SqlConnection
		Dim ComandoSQL As SqlClient.SqlCommand
		Dim ErroreInAttivazione As Boolean

		' The same CodiceOggetto35 lookup pattern selects this method's procedure; the Sysobjects
		' check below uses the name resolved here.
		NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoChiamataAggiungiTipoProblemaAutorizzato).NomeOggetto

		ErroreFunzione_internal = False
		NumeroErrore_internal = 0

		ConnessioneSQL = New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

		Try
			ConnessioneSQL.Open()

			ErroreInAttivazione = False
		Catch Ex As Exception
			ErroreInAttivazione = True
			StringaErrore_internal = Ex.Message
		End Try

		If ErroreInAttivazione = False Then
			StringaSQL_internal = "Select * from Sysobjects"
			StringaSQL_internal &= " where id = object_id(@NomeOggetto)"

			ComandoSQL = New SqlClient.SqlCommand(StringaSQL_internal, ConnessioneSQL)
			ComandoSQL.Parameters.Add("@NomeOggetto", System.Data.SqlDbType.NVarChar, 776).Value = "[dbo].[" & NomeComando_internal & "]"

			Try
				TabellaSQL_internal = ComandoSQL.ExecuteReader
			Catch Ex As Exception
				ErroreFunzione_internal = True
				StringaErrore_internal = Ex.Message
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

					.Close()
				End With
			End If

			If ErroreFunzione_internal = False Then
				Try
					ComandoSQL = New SqlClient.SqlCommand(NomeComando_internal, ConnessioneSQL)
					ComandoSQL.CommandType = CommandType.StoredProcedure
				Catch Ex As Exception
					ErroreFunzione_internal = True
					StringaErrore_internal = Ex.Message
				End Try

				If ErroreFunzione_internal = False Then
					NomeParametroSQL_internal = "@Ritorno"
					TipoParametroSQL_internal = System.Data.SqlDbType.Int
					ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					ParametroSQL_internal.Value = 0
					ParametroSQL_internal.Direction = ParameterDirection.Output

					NomeParametroSQL_internal = "@StringaErrore"
					TipoParametroSQL_internal = System.Data.SqlDbType.NVarChar
					ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					ParametroSQL_internal.Size = 4000
					ParametroSQL_internal.Value = ""
					ParametroSQL_internal.Direction = ParameterDirection.Output

					NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
					TipoParametroSQL_internal = System.Data.SqlDbType.Bit
					ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

					NomeParametroSQL_internal = "@SIDOrganizzazione"
					TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
					ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

					NomeParametroSQL_internal = "@SIDTipoChiamata"
					TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
					ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata

					' The three identifiers are always sent as three separate parameters; this
					' method does not filter out or treat specially an empty Guid or a repeated
					' value.
					NomeParametroSQL_internal = "@SIDTipoProblema1"
					TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
					ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema1

					NomeParametroSQL_internal = "@SIDTipoProblema2"
					TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
					ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema2

					NomeParametroSQL_internal = "@SIDTipoProblema3"
					TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
					ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema3

					Try
						' The procedure runs once for all three identifiers, so one return code
						' and one message cover the whole call.
						ComandoSQL.ExecuteNonQuery()
					Catch Ex As Exception
						ErroreFunzione_internal = True
						NumeroErrore_internal = 1001
						StringaErrore_internal = Ex.Message
					End Try

					If ErroreFunzione_internal = False Then
						Try
							NumeroErrore_internal = CInt(ComandoSQL.Parameters("@Ritorno").Value)
						Catch Ex As Exception
							NumeroErrore_internal = -1
							StringaErrore_internal = Ex.Message
						End Try

						Try
							StringaErrore_internal = CStr(ComandoSQL.Parameters("@StringaErrore").Value)
						Catch Ex As Exception
							StringaErrore_internal = ""
						End Try

						' A positive @Ritorno is the only case that leaves ErroreFunzione_internal
						' False after the call.
						If NumeroErrore_internal > 0 Then
							ErroreFunzione_internal = False
						Else
							ErroreFunzione_internal = True
						End If

						' The -1 and -2 exclusions match the other methods, so a return of -2
						' surfaces the procedure's own @StringaErrore text, and every other code
						' gets the looked-up description.
						If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
							StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
						End If
					End If
				End If
			End If

			' After this close, the three result fields hold the outcome, and the next call on
			' this class replaces them.
			ConnessioneSQL.Close()
		Else
			ErroreFunzione_internal = True
		End If

	End Sub

#Region "SUBROUTINE DI GESTIONE ERRORI"

#End Region

End Class
