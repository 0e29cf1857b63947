' Decides, as a SQL CLR scalar function running inside the server, whether a combination of
' organization, up to three nested problem types, supplier, contract and coverage is authorized.
' It first asks the database function dbo.FNTipoProblemaFornitoreContrattoAutorizzato, then, only
' while the answer stays True, checks one authorization table per problem-type level, from
' TipiProblema1 to TipiProblema3. At each level the most specific known element decides which
' column is read: supplier when the contract is GUID_NULLO, contract when the coverage is
' GUID_NULLO, and coverage otherwise. All queries share one context connection, opened once and
' closed in the Finally block, and each reader is closed before the next command runs. A query
' that throws makes the result False and stops the later levels.
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports Microsoft.SqlServer.Server

Partial Public Class UserDefinedFunctions

	''' <summary>
	''' DataAccessKind.Read is needed because the body runs queries over the context connection.
	''' When SIDTipoProblema1 is GUID_NULLO the function returns True without touching the database.
	''' Otherwise the result starts False, and each stage either keeps it True or sets it False.
	''' </summary>
	<SqlFunction(DataAccess:=DataAccessKind.Read)> _
	Public Shared Function FNTipoProblemaFornitoreContrattoTipoCoperturaAutorizzato( _
	  ByVal SIDOrganizzazione As SqlGuid, _
	  ByVal SIDTipoProblema1 As SqlGuid, _
	  ByVal SIDTipoProblema2 As SqlGuid, _
	  ByVal SIDTipoProblema3 As SqlGuid, _
	  ByVal SIDFornitore As SqlGuid, _
	  ByVal SIDContratto As SqlGuid, _
	  ByVal SIDCopertura As SqlGuid _
	) As SqlBoolean
		' **********************************************************************************************
		' Controlla che il tipo problema e il fornitore siano autorizzati.
		' Se il fornitore è sconosciuto viene comuque jcontrollata l'autorizzazione sia del tipo problema,
		' mentre se il fornitore è conosciuto ma il contratto no viene controllata anche l'autorizzazione
		' del fornitore.
		' Se il fornitore e il contratto sono conosciuti, viene controllata anche qull'autorizzazione,
		' mentre se la copertura non è conosciuta viene controllata solo quella e non anche quella degli
		' altri elementi.
		' Una volta verificata l'autorizzazione di un elemento non viene piu' controllata quella del 
		' fornitore anche se la copertura non è stata autorizzata
		' **********************************************************************************************
		Dim objConnection As SqlConnection
		Dim objCommand As SqlCommand
		Dim objDataReader As SqlDataReader
		Dim strQuery As String
		' Set when an ExecuteReader throws and never reset, so it makes every later read block
		' skip.
		Dim flgBoolean As Boolean
		' Holds the single GUID read at each table stage; depending on the query it is a supplier,
		' contract or coverage value.
		Dim curSIDFornitore As Guid
		Dim intColumnNumber As Integer
		' Starts False, so a failure in the first ExecuteReader, which only sets flgBoolean, still
		' makes the function return False.
		Dim sqlReturnValue As SqlBoolean = False

		objCommand = Nothing
		objDataReader = Nothing
		strQuery = ""
		flgBoolean = False
		curSIDFornitore = GUID_NULLO
		intColumnNumber = 0

		' With no first-level problem type there is nothing to check, and the combination counts
		' as authorized.
		If SIDTipoProblema1 = GUID_NULLO Then
			sqlReturnValue = True
		Else
			' The context connection runs in the caller's session, so these queries see the same
			' data as the calling statement.
			objConnection = New SqlConnection("context connection=true")
			objConnection.Open()
			Try

			' SIDCopertura is not an argument of this function, so coverage is checked only in the
			' table stages below.
			strQuery = "select dbo.FNTipoProblemaFornitoreContrattoAutorizzato(@SIDOrganizzazione,"
			strQuery = strQuery & "   @SIDTipoProblema1,"
			strQuery = strQuery & "   @SIDTipoProblema2,"
			strQuery = strQuery & "   @SIDTipoProblema3,"
			strQuery = strQuery & "   @SIDFornitore,"
			strQuery = strQuery & "   @SIDContratto)"

			objCommand = New SqlCommand(strQuery, objConnection)
			With objCommand.Parameters
				' GUIDs are sent as strings through ToString, so AddWithValue types them as
				' nvarchar, and SQL Server converts them when it compares them with GUID columns
				' or function arguments.
				.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione.ToString)
				.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1.ToString)
				.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2.ToString)
				.AddWithValue("@SIDTipoProblema3", SIDTipoProblema3.ToString)
				.AddWithValue("@SIDFornitore", SIDFornitore.ToString)
				.AddWithValue("@SIDContratto", SIDContratto.ToString)
				.AddWithValue("@SIDCopertura", SIDCopertura.ToString)
			End With

			' A failure here is swallowed: flgBoolean records it and sqlReturnValue keeps its
			' initial False.
			Try
				objDataReader = objCommand.ExecuteReader()
			Catch ex As System.Exception
				flgBoolean = True
			End Try

			If flgBoolean = False Then
				With objDataReader
					If .HasRows Then
						.Read()
						' Only the first column of the first row is used. A database NULL here
						' would make GetBoolean throw outside the inner Try, although Finally
						' still closes the connection.
						sqlReturnValue = .GetBoolean(0)
					Else
						sqlReturnValue = False
					End If

					' Closing the reader frees the connection for the next command, because a
					' connection without MARS can hold only one open reader at a time.
					.Close()
				End With

				If sqlReturnValue = True Then
					' SIDTipoProblema1 is always known on this path, since the outer If handled
					' the GUID_NULLO case.
					If SIDTipoProblema1 <> GUID_NULLO Then
						' Picks the most specific known element. With no contract only the
						' supplier column is checked; with a contract but no coverage, the
						' contract column; with both, the coverage column. Each filter accepts
						' either a table row holding GUID_NULLO, which acts as a wildcard, or the
						' caller's own value.
						If SIDContratto = GUID_NULLO Then
							strQuery = "select SIDFornitore"
							strQuery = strQuery & " from TipiProblema1FornitoriContrattiTipiCoperturaAutorizzati"
							strQuery = strQuery & " where SIDOrganizzazione = @SIDOrganizzazione"
							strQuery = strQuery & "   and SIDTipoProblema1 = @SIDTipoProblema1"
							strQuery = strQuery & "   and (SIDFornitore = '" & GUID_NULLO.ToString & "' or SIDFornitore = @SIDFornitore)"
						ElseIf SIDCopertura = GUID_NULLO Then
							strQuery = "select SIDContratto"
							strQuery = strQuery & " from TipiProblema1FornitoriContrattiTipiCoperturaAutorizzati"
							strQuery = strQuery & " where SIDOrganizzazione = @SIDOrganizzazione"
							strQuery = strQuery & "   and SIDTipoProblema1 = @SIDTipoProblema1"
							strQuery = strQuery & "   and (SIDFornitore = '" & GUID_NULLO.ToString & "' or SIDFornitore = @SIDFornitore)"
							strQuery = strQuery & "   and (SIDContratto = '" & GUID_NULLO.ToString & "' or SIDContratto = @SIDContratto)"
						Else
							strQuery = "select SIDCopertura"
							strQuery = strQuery & " from TipiProblema1FornitoriContrattiTipiCoperturaAutorizzati"
							strQuery = strQuery & " where SIDOrganizzazione = @SIDOrganizzazione"
							strQuery = strQuery & "   and SIDTipoProblema1 = @SIDTipoProblema1"
							strQuery = strQuery & "   and (SIDFornitore = '" & GUID_NULLO.ToString & "' or SIDFornitore = @SIDFornitore)"
							strQuery = strQuery & "   and (SIDContratto = '" & GUID_NULLO.ToString & "' or SIDContratto = @SIDContratto)"
							strQuery = strQuery & "   and (SIDCopertura = '" & GUID_NULLO.ToString & "' or SIDCopertura = @SIDCopertura)"
						End If

						' A new command replaces the first one. All seven parameters are added
						' again, although each query text uses only some of them.
						objCommand = New SqlCommand(strQuery, objConnection)
						With objCommand.Parameters
							.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione.ToString)
							.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1.ToString)
							.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2.ToString)
							.AddWithValue("@SIDTipoProblema3", SIDTipoProblema3.ToString)
							.AddWithValue("@SIDFornitore", SIDFornitore.ToString)
							.AddWithValue("@SIDContratto", SIDContratto.ToString)
							.AddWithValue("@SIDCopertura", SIDCopertura.ToString)
						End With

						' On failure the result is forced False, which also keeps the level 2 and
						' level 3 stages from running.
						Try
							objDataReader = objCommand.ExecuteReader()
						Catch ex As System.Exception
							flgBoolean = True
							sqlReturnValue = False
						End Try

						If flgBoolean = False Then
							With objDataReader
								If .HasRows Then
									.Read()

									intColumnNumber = 0

									' Only the first row is read and the query imposes no order,
									' so when both a wildcard row and an exact row match, either
									' one may be compared.
									curSIDFornitore = .GetGuid(intColumnNumber)

									' For example, with contract C and coverage GUID_NULLO the
									' query reads SIDContratto. A first row holding GUID_NULLO
									' gives True at once, one holding C gives True through the
									' comparison below, and no matching row gives False.
									If curSIDFornitore = GUID_NULLO Then
										sqlReturnValue = True
									Else
										' The branch mirrors the query choice above, so the value
										' read is compared with the caller's value for the same
										' column.
										If SIDContratto = GUID_NULLO Then
											If curSIDFornitore = SIDFornitore Then
												sqlReturnValue = True
											Else
												sqlReturnValue = False
											End If
										Else
											If SIDCopertura = GUID_NULLO Then
												If curSIDFornitore = SIDContratto Then
													sqlReturnValue = True
												Else
													sqlReturnValue = False
												End If
											Else
												If curSIDFornitore = SIDCopertura Then
													sqlReturnValue = True
												Else
													sqlReturnValue = False
												End If
											End If
										End If
									End If
								Else
									' No authorization row for this level means the combination is
									' not authorized.
									sqlReturnValue = False
								End If

								.Close()
							End With

							' Level 2 runs only if the function call and level 1 both left the
							' result True.
							If sqlReturnValue = True Then
								If SIDTipoProblema2 <> GUID_NULLO Then
									' Cleared before the level 2 read, which overwrites it only
									' when a row comes back.
									curSIDFornitore = GUID_NULLO

									' Same three-way choice as level 1, against the level 2 table,
									' which is also filtered by SIDTipoProblema2.
									If SIDContratto = GUID_NULLO Then
										strQuery = "select SIDFornitore"
										strQuery = strQuery & " from TipiProblema2FornitoriContrattiTipiCoperturaAutorizzati"
										strQuery = strQuery & " where SIDOrganizzazione = @SIDOrganizzazione"
										strQuery = strQuery & "   and SIDTipoProblema1 = @SIDTipoProblema1"
										strQuery = strQuery & "   and SIDTipoProblema2 = @SIDTipoProblema2"
										strQuery = strQuery & "   and (SIDFornitore = '" & GUID_NULLO.ToString & "' or SIDFornitore = @SIDFornitore)"
									ElseIf SIDCopertura = GUID_NULLO Then
										strQuery = "select SIDContratto"
										strQuery = strQuery & " from TipiProblema2FornitoriContrattiTipiCoperturaAutorizzati"
										strQuery = strQuery & " where SIDOrganizzazione = @SIDOrganizzazione"
										strQuery = strQuery & "   and SIDTipoProblema1 = @SIDTipoProblema1"
										strQuery = strQuery & "   and SIDTipoProblema2 = @SIDTipoProblema2"
										strQuery = strQuery & "   and (SIDFornitore = '" & GUID_NULLO.ToString & "' or SIDFornitore = @SIDFornitore)"
										strQuery = strQuery & "   and (SIDContratto = '" & GUID_NULLO.ToString & "' or SIDContratto = @SIDContratto)"
									Else
										strQuery = "select SIDCopertura"
										strQuery = strQuery & " from TipiProblema2FornitoriContrattiTipiCoperturaAutorizzati"
										strQuery = strQuery & " where SIDOrganizzazione = @SIDOrganizzazione"
										strQuery = strQuery & "   and SIDTipoProblema1 = @SIDTipoProblema1"
										strQuery = strQuery & "   and SIDTipoProblema2 = @SIDTipoProblema2"
										strQuery = strQuery & "   and (SIDFornitore = '" & GUID_NULLO.ToString & "' or SIDFornitore = @SIDFornitore)"
										strQuery = strQuery & "   and (SIDContratto = '" & GUID_NULLO.ToString & "' or SIDContratto = @SIDContratto)"
										strQuery = strQuery & "   and (SIDCopertura = '" & GUID_NULLO.ToString & "' or SIDCopertura = @SIDCopertura)"
									End If

									objCommand = New SqlCommand(strQuery, objConnection)
									With objCommand.Parameters
										.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione.ToString)
										.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1.ToString)
										.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2.ToString)
										.AddWithValue("@SIDTipoProblema3", SIDTipoProblema3.ToString)
										.AddWithValue("@SIDFornitore", SIDFornitore.ToString)
										.AddWithValue("@SIDContratto", SIDContratto.ToString)
										.AddWithValue("@SIDCopertura", SIDCopertura.ToString)
									End With

									Try
										objDataReader = objCommand.ExecuteReader()
									Catch ex As System.Exception
										flgBoolean = True
										' Forcing False here also skips level 3, whose check on
										' sqlReturnValue follows.
										sqlReturnValue = False
									End Try

									If flgBoolean = False Then
										With objDataReader
											If .HasRows Then
												.Read()

												intColumnNumber = 0

												curSIDFornitore = .GetGuid(intColumnNumber)

												If curSIDFornitore = GUID_NULLO Then
													sqlReturnValue = True
												Else
													' Same comparison rules as level 1: a wildcard value
													' passes, and any other value must equal the
													' caller's supplier, contract or coverage, chosen as
													' in the query.
													If SIDContratto = GUID_NULLO Then
														If curSIDFornitore = SIDFornitore Then
															sqlReturnValue = True
														Else
															sqlReturnValue = False
														End If
													Else
														If SIDCopertura = GUID_NULLO Then
															If curSIDFornitore = SIDContratto Then
																sqlReturnValue = True
															Else
																sqlReturnValue = False
															End If
														Else
															If curSIDFornitore = SIDCopertura Then
																sqlReturnValue = True
															Else
																sqlReturnValue = False
															End If
														End If
													End If
												End If
											Else
												sqlReturnValue = False
											End If

											.Close()
										End With
									End If
								End If

								' Level 3 depends only on the result so far, not on whether level
								' 2 ran. With SIDTipoProblema2 GUID_NULLO and SIDTipoProblema3
								' set, it runs with GUID_NULLO bound to @SIDTipoProblema2.
								If sqlReturnValue = True Then
									If SIDTipoProblema3 <> GUID_NULLO Then
										curSIDFornitore = GUID_NULLO

										' Filters on all three problem-type levels plus the same
										' wildcard filters for supplier, contract and coverage.
										If SIDContratto = GUID_NULLO Then
											strQuery = "select SIDFornitore"
											strQuery = strQuery & " from TipiProblema3FornitoriContrattiTipiCoperturaAutorizzati"
											strQuery = strQuery & " where SIDOrganizzazione = @SIDOrganizzazione"
											strQuery = strQuery & "   and SIDTipoProblema1 = @SIDTipoProblema1"
											strQuery = strQuery & "   and SIDTipoProblema2 = @SIDTipoProblema2"
											strQuery = strQuery & "   and SIDTipoProblema3 = @SIDTipoProblema3"
											strQuery = strQuery & "   and (SIDFornitore = '" & GUID_NULLO.ToString & "' or SIDFornitore = @SIDFornitore)"
										ElseIf SIDCopertura = GUID_NULLO Then
											strQuery = "select SIDContratto"
											strQuery = strQuery & " from TipiProblema3FornitoriContrattiTipiCoperturaAutorizzati"
											strQuery = strQuery & " where SIDOrganizzazione = @SIDOrganizzazione"
											strQuery = strQuery & "   and SIDTipoProblema1 = @SIDTipoProblema1"
											strQuery = strQuery & "   and SIDTipoProblema2 = @SIDTipoProblema2"
											strQuery = strQuery & "   and SIDTipoProblema3 = @SIDTipoProblema3"
											strQuery = strQuery & "   and (SIDFornitore = '" & GUID_NULLO.ToString & "' or SIDFornitore = @SIDFornitore)"
											strQuery = strQuery & "   and (SIDContratto = '" & GUID_NULLO.ToString & "' or SIDContratto = @SIDContratto)"
										Else
											strQuery = "select SIDCopertura"
											strQuery = strQuery & " from TipiProblema3FornitoriContrattiTipiCoperturaAutorizzati"
											strQuery = strQuery & " where SIDOrganizzazione = @SIDOrganizzazione"
											strQuery = strQuery & "   and SIDTipoProblema1 = @SIDTipoProblema1"
											strQuery = strQuery & "   and SIDTipoProblema2 = @SIDTipoProblema2"
											strQuery = strQuery & "   and SIDTipoProblema3 = @SIDTipoProblema3"
											strQuery = strQuery & "   and (SIDFornitore = '" & GUID_NULLO.ToString & "' or SIDFornitore = @SIDFornitore)"
											strQuery = strQuery & "   and (SIDContratto = '" & GUID_NULLO.ToString & "' or SIDContratto = @SIDContratto)"
											strQuery = strQuery & "   and (SIDCopertura = '" & GUID_NULLO.ToString & "' or SIDCopertura = @SIDCopertura)"
										End If

										objCommand = New SqlCommand(strQuery, objConnection)
										With objCommand.Parameters
											.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione.ToString)
											.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1.ToString)
											.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2.ToString)
											.AddWithValue("@SIDTipoProblema3", SIDTipoProblema3.ToString)
											.AddWithValue("@SIDFornitore", SIDFornitore.ToString)
											.AddWithValue("@SIDContratto", SIDContratto.ToString)
											.AddWithValue("@SIDCopertura", SIDCopertura.ToString)
										End With

										Try
											objDataReader = objCommand.ExecuteReader()
										Catch ex As System.Exception
											flgBoolean = True
											' As in the earlier stages, a query that throws ends
											' the check with False.
											sqlReturnValue = False
										End Try

										If flgBoolean = False Then
											With objDataReader
												If .HasRows Then
													.Read()

													intColumnNumber = 0

													curSIDFornitore = .GetGuid(intColumnNumber)

													If curSIDFornitore = GUID_NULLO Then
														sqlReturnValue = True
													Else
														If SIDContratto = GUID_NULLO Then
															If curSIDFornitore = SIDFornitore Then
																sqlReturnValue = True
															Else
																sqlReturnValue = False
															End If
														Else
															If SIDCopertura = GUID_NULLO Then
																If curSIDFornitore = SIDContratto Then
																	sqlReturnValue = True
																Else
																	sqlReturnValue = False
																End If
															Else
																If curSIDFornitore = SIDCopertura Then
																	sqlReturnValue = True
																Else
																	sqlReturnValue = False
																End If
															End If
														End If
													End If
												Else
													' A missing level 3 row denies the whole
													' combination, even though levels 1 and 2 passed.
													sqlReturnValue = False
												End If

												.Close()
											End With
										End If
									End If
								End If
							End If
						End If
					End If
				End If
			End If
			Finally
				' Runs on every exit from the Try, including an uncaught exception from GetBoolean
				' or GetGuid, so the context connection is closed on each path.
				objConnection.Close()
			End Try
		End If

		' True means every stage that ran authorized the combination. False covers a denial, a
		' missing row or a query that threw.
		Return sqlReturnValue
	End Function

End Class
