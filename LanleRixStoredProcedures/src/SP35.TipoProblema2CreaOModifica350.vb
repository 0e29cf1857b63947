' Runs a stored procedure that creates or modifies a second-level problem-type record, passing it
' an organisation identifier, two record identifiers, a description, a set of bit flags and notes.
' The method first opens a connection built from the server and database names, then checks
' sysobjects to confirm the procedure exists in this database, and only then builds and executes
' the call. Two output parameters carry the procedure's return code and message back. The return
' code is then turned into a success flag and a description. Results are not returned: they are
' left in the class-level fields ErroreFunzione_internal, NumeroErrore_internal and
' StringaErrore_internal, which the caller reads after the call.
Imports System.Data.SqlClient

Partial Public Class SP35

	''' <summary>
	''' Each argument is passed unchanged to the stored-procedure parameter of the same name, with
	''' no validation here. Success or failure is reported only through the _internal fields set
	''' below.
	''' </summary>
	Friend Sub SPTipoProblema2CreaOModifica350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoProblema1 As Guid, ByVal SIDTipoProblema2 As Guid, ByVal DescrizioneTipoProblema2 As String, ByVal SwDisabled As Boolean, ByVal SwUtilizzabileSenzaFornitoreEContratto As Boolean, ByVal SwUtilizzabileConFornitoreEContratto As Boolean, ByVal SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto As Boolean, ByVal SwAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione As Boolean, ByVal SwAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura As Boolean, ByVal SwIlTicketRichiedeApprovazioneEsplicita As Boolean, ByVal SwAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazione As Boolean, ByVal SwAutorizzatoPerServiziEnterprise As Boolean, ByVal SwAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsers As Boolean, ByVal SwAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService As Boolean, ByVal SwAutorizzatoPerPostazioni As Boolean, ByVal SwAutorizzatoPerPostazioniOggettiHardwareContenuti As Boolean, ByVal SwAutorizzatoPerPostazioniConsentiAperturaAllUsers As Boolean, ByVal SwAutorizzatoPerPostazioniConsentiAperturaSelfService As Boolean, ByVal SwAutorizzatoPerOggettiHardware As Boolean, ByVal SwAutorizzatoPerOggettiHardwareConsentiAperturaAllUsers As Boolean, ByVal SwAutorizzatoPerOggettiHardwareConsentiAperturaSelfService As Boolean, ByVal NoteTipoProblema2 As String)

		' The procedure name comes from the schema lookup for this command code. That same name is
		' used for the existence check, as the command text and for the error-description lookup
		' at the end, so all three always refer to the same object.
		NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoProblema2CreaOModifica).NomeOggetto

		' ritorno di errore se la funziona fallisce
		ErroreFunzione_internal = False
		' Error state is reset so values from an earlier call on the same instance do not carry
		' over. StringaErrore_internal is not cleared here because every path below assigns it.
		NumeroErrore_internal = 0

		' The connection string is built from the server and database names. The connection is
		' only created here; opening it happens inside the Try below so that a failure becomes a
		' flag instead of an exception.
		Dim ConnessioneSQL As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
		Dim ErroreConnessione As Boolean

		Try
			ConnessioneSQL.Open()
		Catch ex As Exception
			' ErroreConnessione starts as False. Setting it skips every database step and leads to
			' the Else branch at the end, which marks the call as failed with
			' NumeroErrore_internal still 0.
			ErroreConnessione = True
			StringaErrore_internal = ex.Message
		End Try

		' ----------------------------------------------------
		' Testa la versione della Stored ProceDure
		' ----------------------------------------------------
		If Not ErroreConnessione Then

			' Checks that the procedure exists in the dbo schema before calling it. QUOTENAME
			' brackets the name, so for a name X the lookup is object_id(N'[dbo].[X]'), and an
			' unknown name gives NULL and no rows.
			StringaSQL_internal = "Select * from Sysobjects"
			StringaSQL_internal &= " where id = object_id(N'[dbo].' + QUOTENAME(@NomeOggetto))"

			Dim ComandoSQL As New SqlCommand(StringaSQL_internal, ConnessioneSQL)
			' The name is sent as a parameter rather than concatenated into the SQL. A length of
			' 128 matches the sysname type used for object names.
			ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 128).Value = NomeComando_internal

			Try
				' The reader is kept in the shared field TabellaSQL_internal. It must be closed
				' before the same connection runs another command, which is why Close follows the
				' row check.
				TabellaSQL_internal = ComandoSQL.ExecuteReader
			Catch ex As Exception
				ErroreFunzione_internal = True
				StringaErrore_internal = ex.Message
			End Try

			If Not ErroreFunzione_internal Then

				With TabellaSQL_internal

					' Any row means the procedure is present. No row means this database does not
					' have it, and the call stops with the resource message while
					' NumeroErrore_internal stays 0.
					If .HasRows Then
						StringaErrore_internal = ""
						ErroreFunzione_internal = False
					Else
						ErroreFunzione_internal = True
						StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
					End If

					' Closing the reader frees the connection for the stored-procedure command
					' created next.
					.Close()
				End With

			End If

			' ----------------------------------------------------
			' Esegue la Stored Procedure
			' ----------------------------------------------------
			If Not ErroreFunzione_internal Then

				Try
					' The variable is reused for a new command whose text is just the procedure
					' name. The CommandType setting makes SqlClient call it as a procedure.
					ComandoSQL = New SqlCommand(NomeComando_internal, ConnessioneSQL)

					ComandoSQL.CommandType = CommandType.StoredProcedure
				Catch ex As Exception
					ErroreFunzione_internal = True
					StringaErrore_internal = ex.Message
				End Try


				If Not ErroreFunzione_internal Then

					' ***************************************
					' PARAMETRI DI RITORNO
					' ***************************************

					' ------------------------------------------------------------
					' Codice Errore Ritornato dalla Stored Procedure
					' ------------------------------------------------------------
					NomeParametroSQL_internal = "@Ritorno"
					TipoParametroSQL_internal = SqlDbType.Int
					' SqlClient binds stored-procedure parameters by name. The order of these Add
					' calls therefore does not have to match the procedure's declaration, but
					' every name must match exactly.
					ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					' con il valore a 0 normalmente non viene passato aumenta le prestazioni del sistema
					' passare il valore qua solo per le stringhe
					ParametroSQL_internal.Value = 0

					' As an output parameter, @Ritorno receives the procedure's code, which is
					' read back after execution and decides success or failure.
					ParametroSQL_internal.Direction = ParameterDirection.Output

					' ------------------------------------------------------------
					' Stringa di Errore in Uscita 
					' ------------------------------------------------------------
					NomeParametroSQL_internal = "@StringaErrore"
					TipoParametroSQL_internal = SqlDbType.NVarChar
					ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					' An explicit size is needed for a variable-length output parameter so the
					' returned text, up to 4000 characters, is not cut short.
					ParametroSQL_internal.Size = 4000
					ParametroSQL_internal.Value = ""
					ParametroSQL_internal.Direction = ParameterDirection.Output


					' ***************************************
					' PARAMETRI DI INPUT
					' ***************************************


					' ------------------------------------------------------------
					' Codice SwTestaDirittiEsecuzione 
					' ------------------------------------------------------------
					NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
					TipoParametroSQL_internal = SqlDbType.Bit
					ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					' The value is set through a lookup by name in the collection, which reaches
					' the same parameter object just stored in ParametroSQL_internal.
					ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione


					' ------------------------------------------------------------
					' Codice SIDOrganizzazione 
					' ------------------------------------------------------------
					NomeParametroSQL_internal = "@SIDOrganizzazione"
					TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
					ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione


					' ------------------------------------------------------------
					' Codice SIDTipoProblema1 
					' ------------------------------------------------------------
					NomeParametroSQL_internal = "@SIDTipoProblema1"
					TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
					ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema1


					' ------------------------------------------------------------
					' Codice SIDTipoProblema2 
					' ------------------------------------------------------------
					NomeParametroSQL_internal = "@SIDTipoProblema2"
					TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
					ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema2


					' ------------------------------------------------------------
					' Codice DescrizioneTipoProblema2 
					' ------------------------------------------------------------
					NomeParametroSQL_internal = "@DescrizioneTipoProblema2"
					TipoParametroSQL_internal = SqlDbType.NVarChar
					ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					' No Size is given for this input string, so SqlClient takes the length from
					' the value supplied.
					ComandoSQL.Parameters(NomeParametroSQL_internal).Value = DescrizioneTipoProblema2


					' ------------------------------------------------------------
					' Codice SwDisabled 
					' ------------------------------------------------------------
					NomeParametroSQL_internal = "@SwDisabled"
					TipoParametroSQL_internal = SqlDbType.Bit
					ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					' Each of the following flags is sent as a bit parameter, so True becomes 1
					' and False becomes 0.
					ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwDisabled


					' ------------------------------------------------------------
					' Codice SwUtilizzabileSenzaFornitoreEContratto 
					' ------------------------------------------------------------
					NomeParametroSQL_internal = "@SwUtilizzabileSenzaFornitoreEContratto"
					TipoParametroSQL_internal = SqlDbType.Bit
					ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwUtilizzabileSenzaFornitoreEContratto


					' ------------------------------------------------------------
					' Codice SwUtilizzabileConFornitoreEContratto 
					' ------------------------------------------------------------
					NomeParametroSQL_internal = "@SwUtilizzabileConFornitoreEContratto"
					TipoParametroSQL_internal = SqlDbType.Bit
					ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwUtilizzabileConFornitoreEContratto


					' ------------------------------------------------------------
					' Codice SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto 
					' ------------------------------------------------------------
					NomeParametroSQL_internal = "@SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto"
					TipoParametroSQL_internal = SqlDbType.Bit
					ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto


					' ------------------------------------------------------------
					' Codice SwAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione 
					' ------------------------------------------------------------
					NomeParametroSQL_internal = "@SwAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione"
					TipoParametroSQL_internal = SqlDbType.Bit
					ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione


					' ------------------------------------------------------------
					' Codice SwAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura 
					' ------------------------------------------------------------
					NomeParametroSQL_internal = "@SwAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura"
					TipoParametroSQL_internal = SqlDbType.Bit
					ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura


					' ------------------------------------------------------------
					' Codice SwIlTicketRichiedeApprovazioneEsplicita 
					' ------------------------------------------------------------
					NomeParametroSQL_internal = "@SwIlTicketRichiedeApprovazioneEsplicita"
					TipoParametroSQL_internal = SqlDbType.Bit
					ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwIlTicketRichiedeApprovazioneEsplicita


					' ------------------------------------------------------------
					' Codice SwAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazione 
					' ------------------------------------------------------------
					NomeParametroSQL_internal = "@SwAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazione"
					TipoParametroSQL_internal = SqlDbType.Bit
					ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazione


					' ------------------------------------------------------------
					' Codice SwAutorizzatoPerServiziEnterprise 
					' ------------------------------------------------------------
					NomeParametroSQL_internal = "@SwAutorizzatoPerServiziEnterprise"
					TipoParametroSQL_internal = SqlDbType.Bit
					ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					' The enterprise-services flag and its two opening options are sent
					' independently. This method enforces no relationship between them, so any
					' combination reaches the procedure, which decides whether it is acceptable.
					ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwAutorizzatoPerServiziEnterprise


					' ------------------------------------------------------------
					' Codice SwAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsers 
					' ------------------------------------------------------------
					NomeParametroSQL_internal = "@SwAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsers"
					TipoParametroSQL_internal = SqlDbType.Bit
					ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsers


					' ------------------------------------------------------------
					' Codice SwAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService 
					' ------------------------------------------------------------
					NomeParametroSQL_internal = "@SwAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService"
					TipoParametroSQL_internal = SqlDbType.Bit
					ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService


					' ------------------------------------------------------------
					' Codice SwAutorizzatoPerPostazioni 
					' ------------------------------------------------------------
					NomeParametroSQL_internal = "@SwAutorizzatoPerPostazioni"
					TipoParametroSQL_internal = SqlDbType.Bit
					ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					' The workstation flag, its contained-hardware option and its two opening
					' options are likewise passed as given, with no dependency checked here.
					ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwAutorizzatoPerPostazioni


					' ------------------------------------------------------------
					' Codice SwAutorizzatoPerPostazioniOggettiHardwareContenuti 
					' ------------------------------------------------------------
					NomeParametroSQL_internal = "@SwAutorizzatoPerPostazioniOggettiHardwareContenuti"
					TipoParametroSQL_internal = SqlDbType.Bit
					ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwAutorizzatoPerPostazioniOggettiHardwareContenuti


					' ------------------------------------------------------------
					' Codice SwAutorizzatoPerPostazioniConsentiAperturaAllUsers 
					' ------------------------------------------------------------
					NomeParametroSQL_internal = "@SwAutorizzatoPerPostazioniConsentiAperturaAllUsers"
					TipoParametroSQL_internal = SqlDbType.Bit
					ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwAutorizzatoPerPostazioniConsentiAperturaAllUsers


					' ------------------------------------------------------------
					' Codice SwAutorizzatoPerPostazioniConsentiAperturaSelfService 
					' ------------------------------------------------------------
					NomeParametroSQL_internal = "@SwAutorizzatoPerPostazioniConsentiAperturaSelfService"
					TipoParametroSQL_internal = SqlDbType.Bit
					ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwAutorizzatoPerPostazioniConsentiAperturaSelfService


					' ------------------------------------------------------------
					' Codice SwAutorizzatoPerOggettiHardware 
					' ------------------------------------------------------------
					NomeParametroSQL_internal = "@SwAutorizzatoPerOggettiHardware"
					TipoParametroSQL_internal = SqlDbType.Bit
					ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					' The hardware-object flag and its two opening options follow the same
					' pattern. They are the last flags before the notes text.
					ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwAutorizzatoPerOggettiHardware


					' ------------------------------------------------------------
					' Codice SwAutorizzatoPerOggettiHardwareConsentiAperturaAllUsers 
					' ------------------------------------------------------------
					NomeParametroSQL_internal = "@SwAutorizzatoPerOggettiHardwareConsentiAperturaAllUsers"
					TipoParametroSQL_internal = SqlDbType.Bit
					ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwAutorizzatoPerOggettiHardwareConsentiAperturaAllUsers


					' ------------------------------------------------------------
					' Codice SwAutorizzatoPerOggettiHardwareConsentiAperturaSelfService 
					' ------------------------------------------------------------
					NomeParametroSQL_internal = "@SwAutorizzatoPerOggettiHardwareConsentiAperturaSelfService"
					TipoParametroSQL_internal = SqlDbType.Bit
					ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwAutorizzatoPerOggettiHardwareConsentiAperturaSelfService


					' ------------------------------------------------------------
					' Codice NoteTipoProblema2 
					' ------------------------------------------------------------
					NomeParametroSQL_internal = "@NoteTipoProblema2"
					TipoParametroSQL_internal = SqlDbType.NVarChar
					ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					ComandoSQL.Parameters(NomeParametroSQL_internal).Value = NoteTipoProblema2


					' ------------------------------------------------------------
					' recupera il valore 
					' ------------------------------------------------------------
					Try
						' Runs the procedure without reading rows. Only the output parameters
						' matter, and they are available once this call returns.
						ComandoSQL.ExecuteNonQuery()
					Catch ex As Exception
						ErroreFunzione_internal = True

						NumeroErrore_internal = 1001
						' Code 1001 marks an exception during execution. Because the result block
						' below is skipped on this path, the exception text stays in
						' StringaErrore_internal untranslated.
						StringaErrore_internal = ex.Message
					End Try

					If Not ErroreFunzione_internal Then

						Try
							' The code returned by the procedure. If the value cannot be converted
							' to Integer (for example a database null), -1 is used instead.
							NumeroErrore_internal = CInt(ComandoSQL.Parameters("@Ritorno").Value)
						Catch ex As Exception
							' -1 leads to the failure branch below and is excluded from
							' translation. The message therefore ends up as whatever the next
							' block reads from @StringaErrore.
							NumeroErrore_internal = -1
							StringaErrore_internal = ex.Message
						End Try

						Try
							' A null output cannot be converted to String and falls to the Catch,
							' giving an empty message. For most codes this text is later replaced
							' by the translated description.
							StringaErrore_internal = CStr(ComandoSQL.Parameters("@StringaErrore").Value)
						Catch ex As Exception
							StringaErrore_internal = ""
						End Try


						' Only a positive code counts as success. For example, a returned 5 gives
						' ErroreFunzione_internal = False, while 0, -1 or -2 give True.
						If NumeroErrore_internal > 0 Then
							ErroreFunzione_internal = False
						Else
							ErroreFunzione_internal = True
						End If

						' For any code other than -1 and -2, the message is replaced by the
						' description looked up for this command and the code cast to
						' CodiciErrore35. For example, a returned 3 gets the standard description,
						' while -2 keeps the text the procedure put in @StringaErrore.
						If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
							StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
						End If

					End If

				End If

			End If

			' Reached on every path after a successful open, including when the existence check or
			' execution failed, so the connection is released in each of those cases.
			ConnessioneSQL.Close()

		Else
			' The connection could not be opened, so StringaErrore_internal holds the exception
			' message from Open and NumeroErrore_internal stays 0.
			ErroreFunzione_internal = True
		End If

	End Sub
End Class
