' Invokes three SQL Server stored procedures, each receiving an execution-rights switch, an
' organization identifier, one to three problem-type identifiers and three solution-type
' identifiers. Every method follows the same sequence: reset the result fields, open a dedicated
' connection, confirm through sysobjects that the procedure exists under dbo, build typed
' parameters, execute, then read the @Ritorno and @StringaErrore output values. No method returns
' a value. Callers read ErroreFunzione_internal, NumeroErrore_internal and StringaErrore_internal
' afterwards, and because these and the other _internal working fields are not locals, each call
' replaces whatever the previous call left there.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures.CodiceOggetto35
Imports LanleRix.StoredProcedures.FunzioniComuni35
Imports LanleRix.StoredProcedures.Schema35

Partial Public Class SP35

#Region "Dichiarazione variabili interne"

#End Region

	''' <summary>SPTipoProblema2RimuoviTipoSoluzioneAutorizzatoChiusura350 : La Stored Procedure consente di Togliere allo Step agli elementi FiglioOrganizzazione selezionati i diritti per la Chiusura di un Problema</summary>
	''' <param name="NomeServer">Nome del Server SQL su cui è allocato il DB</param>
	''' <param name="NomeDataBase">Nome del DB</param>
	''' <param name="SwTestaDirittiEsecuzione">Indica se sono da testare i diritti di chi esegue </param>
	''' <param name="SIDOrganizzazione">Identificativo dell'Organizzazione</param>
	''' <param name="TipoProblema1">Identificativo del Tipo Problema in cui eseguire l'Allineamento</param>
	''' <param name="TipoProblema2">Identificativo del TipoProblema in cui eseguire l'allineamento</param>
	''' <param name="TipoSoluzione1">Identificativo del primo Tipo Soluzione da De-Abilitare alla Chiusura</param>
	''' <param name="TipoSoluzione2">Identificativo del secondo Tipo Soluzione da De-Abilitare alla Chiusura</param>
	''' <param name="TipoSoluzione3">Identificativo del terzo Tipo Soluzione da De-Abilitare alla Chiusura</param>
	Friend Sub SPTipoProblema2RimuoviTipoSoluzioneAutorizzatoChiusura350(ByVal NomeServer As String, ByVal NomeDataBase As String,
																   ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal TipoProblema1 As Guid, ByVal TipoProblema2 As Guid,
																   ByVal TipoSoluzione1 As Guid, ByVal TipoSoluzione2 As Guid, ByVal TipoSoluzione3 As Guid)

		' The procedure name comes from the Schema_internal lookup keyed by the identifier of the
		' same name. That one name drives both the existence check and the command text, so they
		' cannot disagree.
		NomeComando_internal = Schema_internal.OggettoDataBase(SPTipoProblema2RimuoviTipoSoluzioneAutorizzatoChiusura).NomeOggetto
		' The results are reset first so that a success or error code from an earlier call cannot
		' survive into this one.
		ErroreFunzione_internal = False
		NumeroErrore_internal = 0

		' Each call builds its own connection from the server and database names. Nothing is
		' shared with other calls except the _internal fields.
		Dim CNSQL As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
		Dim ErroreAperturaConnessione As Boolean

		' If Open fails, only ErroreAperturaConnessione and the message are set here. The final
		' Else then raises ErroreFunzione_internal and leaves NumeroErrore_internal at 0.
		Try
			CNSQL.Open()
		Catch ex As Exception
			ErroreAperturaConnessione = True
			StringaErrore_internal = ex.Message
		End Try

		If Not ErroreAperturaConnessione Then

			' Existence check: object_id resolves the bracketed dbo-qualified name, and sysobjects
			' returns a row only if that object exists. This lets a database lacking this
			' procedure fail cleanly instead of throwing at execution.
			StringaSQL_internal = "Select * from Sysobjects"
			StringaSQL_internal += " where id = object_id(@NomeOggetto)"
			Dim CMDTEMPSQL As New SqlCommand(StringaSQL_internal, CNSQL)
			' The name is passed as a query parameter rather than concatenated into the SQL text.
			' Only the brackets and schema prefix are added in code.
			CMDTEMPSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
			Try
				' The reader is stored in the shared TabellaSQL_internal. It stays open on CNSQL
				' until the Close inside the With block.
				TabellaSQL_internal = CMDTEMPSQL.ExecuteReader()
			Catch ex As Exception
				ErroreFunzione_internal = True
				StringaErrore_internal = ex.Message
			End Try

			If Not ErroreFunzione_internal Then
				With TabellaSQL_internal
					' One or more rows means the procedure is present. Zero rows stops the call
					' with the resource message and no procedure is executed.
					If .HasRows Then
						StringaErrore_internal = ""
						ErroreFunzione_internal = False
					Else
						ErroreFunzione_internal = True
						StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
					End If
					' The reader must be closed before the stored procedure runs. An open
					' DataReader blocks further commands on the same connection unless multiple
					' active result sets are enabled.
					.Close()
				End With
			End If

			If Not ErroreFunzione_internal Then
				Dim CMDSQL As SqlCommand
				Try
					' With CommandType.StoredProcedure, the command text is just the procedure
					' name and the parameters below are bound by name.
					CMDSQL = New SqlCommand(NomeComando_internal, CNSQL)
					CMDSQL.CommandType = CommandType.StoredProcedure
				Catch ex As Exception
					ErroreFunzione_internal = True
					StringaErrore_internal = ex.Message
				End Try

				If Not ErroreFunzione_internal Then
					'Creazione Parametri
					NomeParametroSQL_internal = "@Ritorno"
					' @Ritorno is an output parameter preset to 0. Its value after execution
					' decides success or failure further down.
					TipoParametroSQL_internal = SqlDbType.Int
					ParametroSQL_internal = CMDSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					ParametroSQL_internal.Value = 0
					ParametroSQL_internal.Direction = ParameterDirection.Output

					NomeParametroSQL_internal = "@StringaErrore"
					TipoParametroSQL_internal = SqlDbType.NVarChar
					ParametroSQL_internal = CMDSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					' A variable-length NVarChar output parameter needs an explicit Size,
					' otherwise ADO.NET rejects it at execution. 4000 is the largest non-max
					' NVarChar length.
					ParametroSQL_internal.Size = 4000
					ParametroSQL_internal.Value = ""
					ParametroSQL_internal.Direction = ParameterDirection.Output

					NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
					TipoParametroSQL_internal = SqlDbType.Bit
					ParametroSQL_internal = CMDSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					' Input values are set by looking the parameter up by name. This has the same
					' effect as assigning ParametroSQL_internal.Value, since that is the parameter
					' just added.
					CMDSQL.Parameters.Item(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

					NomeParametroSQL_internal = "@SIDOrganizzazione"
					TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
					ParametroSQL_internal = CMDSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					CMDSQL.Parameters.Item(NomeParametroSQL_internal).Value = SIDOrganizzazione

					NomeParametroSQL_internal = "@SIDTipoProblema1"
					TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
					ParametroSQL_internal = CMDSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					CMDSQL.Parameters.Item(NomeParametroSQL_internal).Value = TipoProblema1

					NomeParametroSQL_internal = "@SIDTipoProblema2"
					TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
					ParametroSQL_internal = CMDSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					CMDSQL.Parameters.Item(NomeParametroSQL_internal).Value = TipoProblema2

					NomeParametroSQL_internal = "@SIDTipoSoluzione1"
					TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
					ParametroSQL_internal = CMDSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					CMDSQL.Parameters.Item(NomeParametroSQL_internal).Value = TipoSoluzione1

					NomeParametroSQL_internal = "@SIDTipoSoluzione2"
					TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
					ParametroSQL_internal = CMDSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					CMDSQL.Parameters.Item(NomeParametroSQL_internal).Value = TipoSoluzione2

					NomeParametroSQL_internal = "@SIDTipoSoluzione3"
					TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
					ParametroSQL_internal = CMDSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					CMDSQL.Parameters.Item(NomeParametroSQL_internal).Value = TipoSoluzione3

					Try
						' If execution throws, code 1001 and the exception text are kept, and the
						' output parameters are not read. The description lookup below is
						' therefore also skipped.
						CMDSQL.ExecuteNonQuery()
					Catch ex As Exception
						ErroreFunzione_internal = True
						NumeroErrore_internal = 1001
						StringaErrore_internal = ex.Message
					End Try

					If Not ErroreFunzione_internal Then
						'Lettura valore di ritorno della Stored
						Try
							' Converting a DBNull or otherwise unconvertible output throws, which
							' maps the code to -1.
							NumeroErrore_internal = CType(CMDSQL.Parameters.Item("@Ritorno").Value, Integer)
						Catch ex As Exception
							NumeroErrore_internal = -1
							StringaErrore_internal = ex.Message
						End Try
						Try
							' This read replaces any exception text set just above. On a -1 code
							' the message therefore becomes the procedure's own @StringaErrore, or
							' empty if that too cannot be converted.
							StringaErrore_internal = CType(CMDSQL.Parameters.Item("@StringaErrore").Value, String)
						Catch ex As Exception
							StringaErrore_internal = ""
						End Try
						' Only positive codes count as success. For example, @Ritorno = 3 clears
						' the error flag, while 0, -1 or -2 set it.
						If NumeroErrore_internal > 0 Then
							ErroreFunzione_internal = False
						Else
							ErroreFunzione_internal = True
						End If
						' For every code except -1 and -2, the message is replaced by the text
						' StringaDescrizioneErrore35 gives for this procedure and code. For
						' example, 3 yields the description for 3, while -2 keeps the procedure's
						' own @StringaErrore text.
						If Not NumeroErrore_internal = -1 And Not NumeroErrore_internal = -2 Then
							StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
						End If
					End If

				End If
			End If
			' This point is reached on every path once Open has succeeded, so the connection is
			' always closed here, whatever the outcome.
			CNSQL.Close()
		Else
			' Open failed. The message from the Open exception is the only error text available to
			' the caller.
			ErroreFunzione_internal = True
		End If

	End Sub

	''' <summary>SPTipoProblema3RimuoviTipoSoluzioneAutorizzatoChiusura350 : La Stored Procedure consente di Togliere allo Step agli elementi FiglioOrganizzazione selezionati i diritti per la Chiusura di un Problema</summary>
	''' <param name="NomeServer">Nome del Server SQL su cui è allocato il DB</param>
	''' <param name="NomeDataBase">Nome del DB</param>
	''' <param name="SwTestaDirittiEsecuzione">Indica se sono da testare i diritti di chi esegue </param>
	''' <param name="SIDOrganizzazione">Identificativo dell'Organizzazione</param>
	''' <param name="TipoProblema1">Identificativo del Tipo Problema in cui eseguire l'Allineamento</param>
	''' <param name="TipoProblema2">Identificativo del TipoProblema in cui eseguire l'allineamento</param>
	''' <param name="TipoProblema3">Identificativo del TipoProblema in cui eseguire l'allineamento</param>
	''' <param name="TipoSoluzione1">Identificativo del primo Tipo Soluzione da De-Abilitare alla Chiusura</param>
	''' <param name="TipoSoluzione2">Identificativo del secondo Tipo Soluzione da De-Abilitare alla Chiusura</param>
	''' <param name="TipoSoluzione3">Identificativo del terzo Tipo Soluzione da De-Abilitare alla Chiusura</param>
	Friend Sub SPTipoProblema3RimuoviTipoSoluzioneAutorizzatoChiusura350(ByVal NomeServer As String, ByVal NomeDataBase As String,
																   ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal TipoProblema1 As Guid, ByVal TipoProblema2 As Guid,
																   ByVal TipoProblema3 As Guid, ByVal TipoSoluzione1 As Guid, ByVal TipoSoluzione2 As Guid, ByVal TipoSoluzione3 As Guid)

		' Same sequence as the previous method, for the variant that also receives a third problem
		' type. Its procedure name comes from the matching Schema_internal entry.
		NomeComando_internal = Schema_internal.OggettoDataBase(SPTipoProblema3RimuoviTipoSoluzioneAutorizzatoChiusura).NomeOggetto
		ErroreFunzione_internal = False
		NumeroErrore_internal = 0

		Dim CNSQL As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
		Dim ErroreAperturaConnessione As Boolean

		Try
			' A failed Open leaves NumeroErrore_internal at 0 and is reported through the Else
			' branch at the end of the method.
			CNSQL.Open()
		Catch ex As Exception
			ErroreAperturaConnessione = True
			StringaErrore_internal = ex.Message
		End Try

		If Not ErroreAperturaConnessione Then

			' As before, the procedure must exist under dbo in this database, or the call stops
			' with the version-unavailable message.
			StringaSQL_internal = "Select * from Sysobjects"
			StringaSQL_internal += " where id = object_id(@NomeOggetto)"
			Dim CMDTEMPSQL As New SqlCommand(StringaSQL_internal, CNSQL)
			CMDTEMPSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
			Try
				TabellaSQL_internal = CMDTEMPSQL.ExecuteReader()
			Catch ex As Exception
				ErroreFunzione_internal = True
				StringaErrore_internal = ex.Message
			End Try

			If Not ErroreFunzione_internal Then
				With TabellaSQL_internal
					If .HasRows Then
						StringaErrore_internal = ""
						ErroreFunzione_internal = False
					Else
						ErroreFunzione_internal = True
						StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
					End If
					' The reader is closed here so that the procedure can run on the same
					' connection.
					.Close()
				End With
			End If

			If Not ErroreFunzione_internal Then
				Dim CMDSQL As SqlCommand
				Try
					CMDSQL = New SqlCommand(NomeComando_internal, CNSQL)
					CMDSQL.CommandType = CommandType.StoredProcedure
				Catch ex As Exception
					ErroreFunzione_internal = True
					StringaErrore_internal = ex.Message
				End Try

				If Not ErroreFunzione_internal Then
					'Creazione Parametri
					NomeParametroSQL_internal = "@Ritorno"
					TipoParametroSQL_internal = SqlDbType.Int
					ParametroSQL_internal = CMDSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					ParametroSQL_internal.Value = 0
					' The procedure reports its result through the @Ritorno output rather than
					' through a return value.
					ParametroSQL_internal.Direction = ParameterDirection.Output

					NomeParametroSQL_internal = "@StringaErrore"
					TipoParametroSQL_internal = SqlDbType.NVarChar
					ParametroSQL_internal = CMDSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					' Size 4000 is required for the NVarChar output parameter.
					ParametroSQL_internal.Size = 4000
					ParametroSQL_internal.Value = ""
					ParametroSQL_internal.Direction = ParameterDirection.Output

					NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
					TipoParametroSQL_internal = SqlDbType.Bit
					ParametroSQL_internal = CMDSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					CMDSQL.Parameters.Item(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

					NomeParametroSQL_internal = "@SIDOrganizzazione"
					TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
					ParametroSQL_internal = CMDSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					CMDSQL.Parameters.Item(NomeParametroSQL_internal).Value = SIDOrganizzazione

					NomeParametroSQL_internal = "@SIDTipoProblema1"
					TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
					ParametroSQL_internal = CMDSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					CMDSQL.Parameters.Item(NomeParametroSQL_internal).Value = TipoProblema1

					NomeParametroSQL_internal = "@SIDTipoProblema2"
					TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
					ParametroSQL_internal = CMDSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					CMDSQL.Parameters.Item(NomeParametroSQL_internal).Value = TipoProblema2

					' This is the only parameter that differs from the previous method. The
					' procedure must declare @SIDTipoProblema3, or execution fails with code 1001.
					NomeParametroSQL_internal = "@SIDTipoProblema3"
					TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
					ParametroSQL_internal = CMDSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					CMDSQL.Parameters.Item(NomeParametroSQL_internal).Value = TipoProblema3

					NomeParametroSQL_internal = "@SIDTipoSoluzione1"
					TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
					ParametroSQL_internal = CMDSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					CMDSQL.Parameters.Item(NomeParametroSQL_internal).Value = TipoSoluzione1

					NomeParametroSQL_internal = "@SIDTipoSoluzione2"
					TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
					ParametroSQL_internal = CMDSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					CMDSQL.Parameters.Item(NomeParametroSQL_internal).Value = TipoSoluzione2

					NomeParametroSQL_internal = "@SIDTipoSoluzione3"
					TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
					ParametroSQL_internal = CMDSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					CMDSQL.Parameters.Item(NomeParametroSQL_internal).Value = TipoSoluzione3

					Try
						' An exception here yields 1001 with the exception text and skips reading
						' the outputs.
						CMDSQL.ExecuteNonQuery()
					Catch ex As Exception
						ErroreFunzione_internal = True
						NumeroErrore_internal = 1001
						StringaErrore_internal = ex.Message
					End Try

					If Not ErroreFunzione_internal Then
						'Lettura valore di ritorno della Stored
						Try
							' A null or non-integer @Ritorno becomes -1.
							NumeroErrore_internal = CType(CMDSQL.Parameters.Item("@Ritorno").Value, Integer)
						Catch ex As Exception
							NumeroErrore_internal = -1
							StringaErrore_internal = ex.Message
						End Try
						Try
							' A DBNull @StringaErrore leaves an empty message.
							StringaErrore_internal = CType(CMDSQL.Parameters.Item("@StringaErrore").Value, String)
						Catch ex As Exception
							StringaErrore_internal = ""
						End Try
						' Success only for codes above zero, so 0 is treated as failure.
						If NumeroErrore_internal > 0 Then
							ErroreFunzione_internal = False
						Else
							ErroreFunzione_internal = True
						End If
						' Codes -1 and -2 keep the text read from the procedure. For example, 5 is
						' replaced by the StringaDescrizioneErrore35 description for 5.
						If Not NumeroErrore_internal = -1 And Not NumeroErrore_internal = -2 Then
							StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
						End If
					End If

				End If
			End If
			' Close is reached on every path after a successful Open.
			CNSQL.Close()
		Else
			' Only a connection failure lands here.
			ErroreFunzione_internal = True
		End If

	End Sub

	''' <summary>SPTipoProblema1AggiungiTipoSoluzioneAutorizzatoDisapprovazione350 : La Stored Procedure consente di Abilitare allo Step agli elementi FiglioOrganizzazione selezionati i diritti per la Modifica dello Stato di una Soluzione</summary>
	''' <param name="NomeServer">Nome del Server SQL su cui è allocato il DB</param>
	''' <param name="NomeDataBase">Nome del DB</param>
	''' <param name="SwTestaDirittiEsecuzione">Indica se sono da testare i diritti di chi esegue </param>
	''' <param name="SIDOrganizzazione">Identificativo dell'Organizzazione</param>
	''' <param name="TipoProblema1">Identificativo del Tipo Problema in cui eseguire l'Allineamento</param>
	''' <param name="TipoSoluzione1">Identificativo del primo Tipo Soluzione da Abilitare alla Disapprovazione</param>
	''' <param name="TipoSoluzione2">Identificativo del secondo Tipo Soluzione da Abilitare alla Disapprovazione</param>
	''' <param name="TipoSoluzione3">Identificativo del terzo Tipo Soluzione da Abilitare alla Disapprovazione</param>
	Friend Sub SPTipoProblema1AggiungiTipoSoluzioneAutorizzatoDisapprovazione350(ByVal NomeServer As String, ByVal NomeDataBase As String,
																   ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal TipoProblema1 As Guid,
																   ByVal TipoSoluzione1 As Guid, ByVal TipoSoluzione2 As Guid, ByVal TipoSoluzione3 As Guid)

		' Same pattern again, for the procedure that takes a single problem type. No
		' @SIDTipoProblema2 or @SIDTipoProblema3 parameter is created.
		NomeComando_internal = Schema_internal.OggettoDataBase(SPTipoProblema1AggiungiTipoSoluzioneAutorizzatoDisapprovazione).NomeOggetto
		ErroreFunzione_internal = False
		NumeroErrore_internal = 0

		Dim CNSQL As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
		Dim ErroreAperturaConnessione As Boolean

		Try
			' An Open failure is flagged and handled by the Else at the end, with the error code
			' left at 0.
			CNSQL.Open()
		Catch ex As Exception
			ErroreAperturaConnessione = True
			StringaErrore_internal = ex.Message
		End Try

		If Not ErroreAperturaConnessione Then

			' Checks that the procedure exists under dbo before building any parameters.
			StringaSQL_internal = "Select * from Sysobjects"
			StringaSQL_internal += " where id = object_id(@NomeOggetto)"
			Dim CMDTEMPSQL As New SqlCommand(StringaSQL_internal, CNSQL)
			CMDTEMPSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
			Try
				TabellaSQL_internal = CMDTEMPSQL.ExecuteReader()
			Catch ex As Exception
				ErroreFunzione_internal = True
				StringaErrore_internal = ex.Message
			End Try

			If Not ErroreFunzione_internal Then
				With TabellaSQL_internal
					' A missing procedure sets the error flag and the resource message, and the
					' rest of the method is skipped apart from closing the connection.
					If .HasRows Then
						StringaErrore_internal = ""
						ErroreFunzione_internal = False
					Else
						ErroreFunzione_internal = True
						StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
					End If
					' The reader must be closed before ExecuteNonQuery can use the same
					' connection.
					.Close()
				End With
			End If

			If Not ErroreFunzione_internal Then
				Dim CMDSQL As SqlCommand
				Try
					CMDSQL = New SqlCommand(NomeComando_internal, CNSQL)
					CMDSQL.CommandType = CommandType.StoredProcedure
				Catch ex As Exception
					ErroreFunzione_internal = True
					StringaErrore_internal = ex.Message
				End Try

				If Not ErroreFunzione_internal Then
					'Creazione Parametri
					NomeParametroSQL_internal = "@Ritorno"
					TipoParametroSQL_internal = SqlDbType.Int
					ParametroSQL_internal = CMDSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					ParametroSQL_internal.Value = 0
					ParametroSQL_internal.Direction = ParameterDirection.Output

					NomeParametroSQL_internal = "@StringaErrore"
					TipoParametroSQL_internal = SqlDbType.NVarChar
					ParametroSQL_internal = CMDSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					ParametroSQL_internal.Size = 4000
					ParametroSQL_internal.Value = ""
					' The empty string and the 4000 size make @StringaErrore a valid NVarChar
					' output parameter.
					ParametroSQL_internal.Direction = ParameterDirection.Output

					NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
					TipoParametroSQL_internal = SqlDbType.Bit
					ParametroSQL_internal = CMDSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					CMDSQL.Parameters.Item(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

					NomeParametroSQL_internal = "@SIDOrganizzazione"
					TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
					ParametroSQL_internal = CMDSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					CMDSQL.Parameters.Item(NomeParametroSQL_internal).Value = SIDOrganizzazione

					' The single problem-type parameter. The three solution types follow, as in
					' the other two methods.
					NomeParametroSQL_internal = "@SIDTipoProblema1"
					TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
					ParametroSQL_internal = CMDSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					CMDSQL.Parameters.Item(NomeParametroSQL_internal).Value = TipoProblema1

					NomeParametroSQL_internal = "@SIDTipoSoluzione1"
					TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
					ParametroSQL_internal = CMDSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					CMDSQL.Parameters.Item(NomeParametroSQL_internal).Value = TipoSoluzione1

					NomeParametroSQL_internal = "@SIDTipoSoluzione2"
					TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
					ParametroSQL_internal = CMDSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					CMDSQL.Parameters.Item(NomeParametroSQL_internal).Value = TipoSoluzione2

					NomeParametroSQL_internal = "@SIDTipoSoluzione3"
					TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
					ParametroSQL_internal = CMDSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					CMDSQL.Parameters.Item(NomeParametroSQL_internal).Value = TipoSoluzione3

					Try
						' A thrown exception sets 1001 and skips the output reads.
						CMDSQL.ExecuteNonQuery()
					Catch ex As Exception
						ErroreFunzione_internal = True
						NumeroErrore_internal = 1001
						StringaErrore_internal = ex.Message
					End Try

					If Not ErroreFunzione_internal Then
						'Lettura valore di ritorno della Stored
						Try
							' An unreadable @Ritorno becomes -1.
							NumeroErrore_internal = CType(CMDSQL.Parameters.Item("@Ritorno").Value, Integer)
						Catch ex As Exception
							NumeroErrore_internal = -1
							StringaErrore_internal = ex.Message
						End Try
						Try
							' The procedure's text replaces any conversion message set just above.
							StringaErrore_internal = CType(CMDSQL.Parameters.Item("@StringaErrore").Value, String)
						Catch ex As Exception
							StringaErrore_internal = ""
						End Try
						' A positive code means success. Zero or negative means failure.
						If NumeroErrore_internal > 0 Then
							ErroreFunzione_internal = False
						Else
							ErroreFunzione_internal = True
						End If
						' Only -1 and -2 keep the procedure's own text. Every other code is
						' described through StringaDescrizioneErrore35.
						If Not NumeroErrore_internal = -1 And Not NumeroErrore_internal = -2 Then
							StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
						End If
					End If

				End If
			End If
			' The connection is closed on every path after a successful Open.
			CNSQL.Close()
		Else
			' The error flag is raised only when the connection could not be opened.
			ErroreFunzione_internal = True
		End If

	End Sub


End Class
