' Creates or updates a document row attached to a call in StoricoChiamate, where a call is
' identified by organization, call type, reference year and call number. It runs as a SQL CLR
' procedure on the caller's context connection, and all of its work happens inside one
' transaction. Control passes through a fixed chain of checks: the caller's identity, the LX001
' result, the Configurazione row, the organization and its home server, the document's name and
' size, the call's status, and whether the name is already used by another document of the same
' call. Only when every check passes does it add a work-log entry (when text is given), insert or
' update the document, register the file extension for non-link documents and, on insert, send
' notifications through OggettoMail. Each rejected branch rolls the transaction back and leaves a
' code in Ritorno. A step that throws also sends its message, tagged with the step number, to the
' client pipe.
Imports System.Data.SqlTypes
Imports Microsoft.SqlServer.Server
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices

Partial Public Class StoredProcedures

#Region " SPDocumentoChiamataCreaOModifica "
	''' <summary>
	''' Ritorno receives 1 when a document was inserted and OggettoMail reported success, and 20
	''' when it was inserted but the mail call returned False. It receives 2 for an update, 23 for a
	''' bare permission probe, and -1 whenever a database step failed. Each rejected check has its
	''' own negative code, set in the matching Else branch below. StringaErrore holds the text of
	''' the failing step, if there was one.
	''' </summary>
	<SqlProcedure()> _
	Public Shared Sub SPDocumentoChiamataCreaOModifica( _
		<Out()> ByRef Ritorno As SqlInt32, _
		<Out()> ByRef StringaErrore As SqlString, _
		ByVal SwTestaDirittiEsecuzione As Boolean, _
		ByVal SIDOrganizzazione As SqlGuid, _
		ByVal SIDTipoChiamata As SqlGuid, _
		ByVal AnnoRiferimento As SqlInt16, _
		ByVal NumeroChiamata As SqlInt32, _
		ByVal SIDDocumento As SqlGuid, _
		ByVal NomeDocumento As SqlString, _
		ByVal IsLink As SqlBoolean, _
		<SqlFacet(MaxSize:=-1)> ByVal ImageDocumento As SqlBytes, _
		<SqlFacet(MaxSize:=-1)> ByVal TestoWorkinfo As SqlString, _
		ByVal SwPublic As SqlBoolean _
		)

		' Its enum name prefixes every error message, and its value is passed to LX001 as the
		' third input.
		Dim TSK As TipoProcedura = TipoProcedura.SPDocumentoChiamataCreaOModifica
		Dim CMD As SqlCommand = Nothing
		Dim CN As SqlConnection
		Dim DR As SqlDataReader = Nothing
		Dim DPM1 As SqlParameter
		Dim DPM2 As SqlParameter
		Dim DPM3 As SqlParameter
		Dim DT_Now As DateTime

		Dim SwRollBack As Boolean = False

		Dim S_P_SQL_Batch As String = ""
		Dim S_Nome_Parametro As String = ""

		' Set just before each database step, so the error text names the last step attempted:
		' step 7, for example, is padded to "0007" by Right("0000" & "7", 4).
		Dim NumeroStep As Short = 0

		Dim AnnoCorrente As Integer
		Dim MeseCorrente As Integer

		Dim TrnSQL As SqlTransaction

		Dim D_Return As Integer

		Dim ServerName As String = ""
		Dim SIDOperatore As String

		Dim NomeOrganizzazione As String = ""

		' This initial array is replaced by whatever the reader returns at step 1, or by the fixed
		' fallback value when that read fails.
		Dim SID_Operatore(85) As Byte

		Dim SID_Organizzazione As Guid

		' Stays INDEFINITO when no call row is found, but that case is caught by the organization
		' comparison before the status is ever tested.
		Dim SID_StatusChiamata As StatusChiamata = StatusChiamata.INDEFINITO
		Dim SID_Utente(85) As Byte

		Dim DimensioneMassimaAllegato As Int16 = 0
		' Defaults to True, and the missing-row branch also sets True, so an empty Configurazione
		' table ends in code -4 and not in a write.
		Dim InAggiornamento As Boolean = True

		Dim MSGMail As OggettoMail

		Dim DIR_DocumentoA As SqlParameter
		Dim DIR_ImageDocumento As SqlParameter

		Dim SID_Risultato As Guid

		Dim I As Integer

		Dim Pipes As SqlPipe = SqlContext.Pipe
		Try

			' A permission probe returns 23 before any connection is opened or transaction
			' started, so nothing is read or changed.
			If SwTestaDirittiEsecuzione Then
				StringaErrore = ""
				Ritorno = 23
				Exit Sub
			End If

			' DT_Now is captured once, so the LX001 inputs, the year check and both timestamps
			' written later share the same instant. The document name is then cut to 255
			' characters before any query uses it.
			DT_Now = Now
			' Despite its name, AnnoCorrente comes from the day of the month, while MeseCorrente
			' comes from the month; both are passed only to LX001.
			AnnoCorrente = (DatePart(DateInterval.Day, DT_Now) * MOLTIPLICATORE) Mod DIVISORE1
			MeseCorrente = (DatePart(DateInterval.Month, DT_Now) * MOLTIPLICATORE) Mod DIVISORE2

			'INIZIO TRANSAZIONE 
			NomeDocumento = Left(NomeDocumento.ToString, 255)

			' The context connection runs inside the calling session. The transaction begun next
			' covers every read and write below, so a rollback undoes the work-log entry and the
			' document row together.
			CN = New SqlConnection("context connection=true")
			CN.Open()

			TrnSQL = CN.BeginTransaction

			' One row gives the server name, the binary SID of the original login and the login
			' name. The server name is compared later with the organization's HomeServer.
			S_P_SQL_Batch = "select @@servername, suser_sid(original_login()), original_login()"
			CMD = New SqlClient.SqlCommand(S_P_SQL_Batch, CN)
			CMD.Transaction = TrnSQL

			NumeroStep = 1
			Try
				' A failure here sets SwRollBack, and every later block tests it first, so the
				' chain stops at the first step that fails and reaches a rollback with -1.
				DR = CMD.ExecuteReader()
			Catch ex As Exception
				SwRollBack = True
				StringaErrore = "[" & TSK.ToString() & " - " & Right("0000" & NumeroStep.ToString(), 4) & "] - " & ex.Message
				Pipes.Send(StringaErrore.ToString)
			End Try

			If Not SwRollBack Then
				With DR
					If .HasRows Then
						.Read()
						ServerName = .GetString(0).Trim.ToUpper
						Try
							' If the SID column cannot be read into a byte array, a fixed constant
							' value is used as the operator identity instead.
							SID_Operatore = .GetValue(1)
						Catch ex As Exception
							SID_Operatore = StringToBinary("0x010100000000000512000000")
						End Try
						Try
							' SIDOperatore holds the login name as text, not a binary SID; it is
							' passed only to the mail step, with "---\---" used when the read
							' fails.
							SIDOperatore = .GetString(2).Trim
						Catch ex As Exception
							SIDOperatore = "---\---"
						End Try
					End If
					.Close()
				End With

				NumeroStep = 2
				Try
					' LX001 is called as a stored procedure with the three integer inputs built
					' above and one integer output, which is read back as D_Return.
					CMD = New SqlClient.SqlCommand("LX001", CN)
					CMD.CommandType = Data.CommandType.StoredProcedure
					CMD.Transaction = TrnSQL
				Catch ex As Exception
					SwRollBack = True
					StringaErrore = "[" & TSK.ToString() & " - " & Right("0000" & NumeroStep.ToString(), 4) & "] - " & ex.Message
					Pipes.Send(StringaErrore.ToString)
				End Try
				If Not SwRollBack Then
					S_Nome_Parametro = "@I_P01" : DPM1 = CMD.Parameters.Add(S_Nome_Parametro, SqlDbType.Int) : DPM1.Value = AnnoCorrente : DPM1.Direction = ParameterDirection.Input
					S_Nome_Parametro = "@I_P02" : DPM2 = CMD.Parameters.Add(S_Nome_Parametro, SqlDbType.Int) : DPM2.Value = MeseCorrente : DPM2.Direction = ParameterDirection.Input
					S_Nome_Parametro = "@I_P03" : DPM3 = CMD.Parameters.Add(S_Nome_Parametro, SqlDbType.Int) : DPM3.Value = TSK : DPM3.Direction = ParameterDirection.Input
					S_Nome_Parametro = "@O_P04" : DIR_DocumentoA = CMD.Parameters.Add(S_Nome_Parametro, SqlDbType.Int) : DIR_DocumentoA.Direction = ParameterDirection.Output

					NumeroStep = 3
					Try
						CMD.ExecuteNonQuery()
					Catch ex As Exception
						SwRollBack = True
						StringaErrore = "[" & TSK.ToString() & " - " & Right("0000" & NumeroStep.ToString(), 4) & "] - " & ex.Message
						Pipes.Send(StringaErrore.ToString)
					End Try
					If Not SwRollBack Then
						D_Return = CInt(DIR_DocumentoA.Value)
						' The chain continues only when LX001's output equals the value computed
						' from the current year with the same multiplier; any other output ends
						' with -3.
						If D_Return = (DatePart(DateInterval.Year, DT_Now) * MOLTIPLICATORE) Mod DIVISORECORRETTO Then
							S_P_SQL_Batch = "select InAggiornamento, DimensioneMassimaAllegato" & _
						 " from Configurazione"
							CMD = New SqlClient.SqlCommand(S_P_SQL_Batch, CN)
							CMD.Transaction = TrnSQL

							NumeroStep = 4
							Try
								DR = CMD.ExecuteReader()
							Catch ex As Exception
								SwRollBack = True
								StringaErrore = "[" & TSK.ToString() & " - " & Right("0000" & NumeroStep.ToString(), 4) & "] - " & ex.Message
								Pipes.Send(StringaErrore.ToString)
							End Try
							If Not SwRollBack Then
								With DR
									If .HasRows Then
										.Read()
										' GetBoolean and GetInt16 need bit and smallint columns
										' holding non-null values. Otherwise they throw, and the
										' outer Catch rolls back with -1.
										InAggiornamento = .GetBoolean(0)
										DimensioneMassimaAllegato = .GetInt16(1)
									Else
										InAggiornamento = True
									End If
									.Close()
								End With

								' Documents are written only when the configuration says no update
								' is in progress; otherwise the procedure rolls back with -4.
								If Not InAggiornamento Then
									' LETTURA ORGANIZZAZIONE
									SID_Organizzazione = GUID_NULLO
									' SID_Organizzazione was just reset to GUID_NULLO, so a
									' missing organization row leaves it unequal to the parameter
									' and leads to -5.
									S_P_SQL_Batch = "select SIDOrganizzazione, HomeServer"
									S_P_SQL_Batch = S_P_SQL_Batch & " from Organizzazioni"
									S_P_SQL_Batch = S_P_SQL_Batch & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
									CMD = New SqlClient.SqlCommand(S_P_SQL_Batch, CN)
									CMD.Transaction = TrnSQL

									NumeroStep = 5
									Try
										DR = CMD.ExecuteReader
									Catch ex As Exception
										SwRollBack = True
										StringaErrore = "[" & TSK.ToString() & " - " & Right("0000" & NumeroStep.ToString(), 4) & "] - " & ex.Message
										Pipes.Send(StringaErrore.ToString)
									End Try
									If Not SwRollBack Then
										With DR
											If .HasRows Then
												.Read()
												SID_Organizzazione = .GetGuid(0)
												NomeOrganizzazione = .GetString(1).Trim.ToUpper
											End If
											.Close()
										End With

										' A null GUID parameter is rejected even if a matching row
										' existed, so it also ends in -5.
										If SID_Organizzazione = SIDOrganizzazione And SIDOrganizzazione <> GUID_NULLO Then
											' HomeServer and @@servername are both trimmed and
											' upper-cased before comparison. A blank HomeServer
											' accepts any server; any other mismatch ends in -6.
											If NomeOrganizzazione = ServerName Or NomeOrganizzazione.Trim = "" Then
												If NomeDocumento.ToString.Trim <> "" Then

													' The limit is stored in megabytes, and 0 means no
													' limit. For example, a limit of 5 allows up to 5 *
													' 1024 * 1024 = 5,242,880 bytes, and a
													' 5,242,881-byte image ends in -305.
													If DimensioneMassimaAllegato = 0 Or ImageDocumento.Length <= DimensioneMassimaAllegato * 1024 * 1024 Then
														' LETTURA STATUS E SID OPERATORE
														SID_Organizzazione = GUID_NULLO
														' The organization value is reset again before this
														' query, so it stays GUID_NULLO when the call does
														' not exist and the check below returns -10. The
														' third column comes from FNTicketStatus and gives
														' the call's status.
														S_P_SQL_Batch = "select SIDOrganizzazione, SIDOperatoreAssegnato,"
														S_P_SQL_Batch += "   dbo.FNTicketStatus(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata)"
														S_P_SQL_Batch += " from StoricoChiamate"
														S_P_SQL_Batch += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
														S_P_SQL_Batch += "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
														S_P_SQL_Batch += "   and AnnoRiferimento = " & AnnoRiferimento.ToString
														S_P_SQL_Batch += "   and NumeroChiamata = " & NumeroChiamata.ToString

														CMD = New SqlClient.SqlCommand(S_P_SQL_Batch, CN)
														CMD.Transaction = TrnSQL
														NumeroStep = 6
														Try
															DR = CMD.ExecuteReader
														Catch ex As Exception
															SwRollBack = True
															StringaErrore = "[" & TSK.ToString() & " - " & Right("0000" & NumeroStep.ToString(), 4) & "] - " & ex.Message
															Pipes.Send(StringaErrore.ToString)
														End Try
														If Not SwRollBack Then
															With DR
																If .HasRows Then
																	.Read()
																	I = 0
																	SID_Organizzazione = .GetGuid(I)
																	I += 1
																	Try
																		' When the assigned operator column is NULL,
																		' GetValue returns DBNull, the cast to a byte array
																		' throws, and SID_Utente becomes Nothing.
																		SID_Utente = .GetValue(I)
																	Catch ex As Exception
																		SID_Utente = Nothing
																	End Try
																	I += 1
																	' The status byte is cast into StatusChiamata for
																	' the open/closed test below.
																	SID_StatusChiamata = .GetByte(I)
																End If
																.Close()
															End With

															' CONTROLLO FILE E VALIDITA OPERATORI
															If SID_Organizzazione = SIDOrganizzazione Then
																' Any of the five closed states, or ANNULLATA, skips
																' all writes; the Select Case in the Else branch
																' then turns the status into its own code.
																If SID_StatusChiamata <> StatusChiamata.CHIUSA And SID_StatusChiamata <> StatusChiamata.CHIUSA_IN_ATTESA_DI_VALUTAZIONE And _
																		SID_StatusChiamata <> StatusChiamata.CHIUSA_APPROVATA And SID_StatusChiamata <> StatusChiamata.CHIUSA_APPROVATA_IN_ATTESA_DI_VALUTAZIONE And _
																		SID_StatusChiamata <> StatusChiamata.CHIUSA_NON_APPROVATA And SID_StatusChiamata <> StatusChiamata.ANNULLATA Then
																	If Not InAggiornamento Or (InAggiornamento And BinaryToString(SID_Utente) = BinaryToString(SID_Operatore)) Then
																		SID_Risultato = GUID_NULLO
																		' Both sides are upper-cased, so a name that differs
																		' only in letter case counts as the same name within
																		' this call.
																		S_P_SQL_Batch = "select SIDDocumento"
																		S_P_SQL_Batch += " from StoricoChiamateDocumenti"
																		S_P_SQL_Batch += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
																		S_P_SQL_Batch += "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
																		S_P_SQL_Batch += "   and AnnoRiferimento = " & AnnoRiferimento.ToString
																		S_P_SQL_Batch += "   and NumeroChiamata = " & NumeroChiamata.ToString
																		S_P_SQL_Batch += "   and upper(NomeDocumento) = @NomeDocumento"

																		CMD = New SqlClient.SqlCommand(S_P_SQL_Batch, CN)
																		CMD.Transaction = TrnSQL
																		CMD.Parameters.Add("@NomeDocumento", SqlDbType.NVarChar).Value = UCase(NomeDocumento.ToString)
																		NumeroStep = 7
																		Try
																			DR = CMD.ExecuteReader
																		Catch ex As Exception
																			SwRollBack = True
																			StringaErrore = "[" & TSK.ToString() & " - " & Right("0000" & NumeroStep.ToString(), 4) & "] - " & ex.Message
																			Pipes.Send(StringaErrore.ToString)
																		End Try
																		If Not SwRollBack Then
																			With DR
																				If .HasRows Then
																					.Read()
																					SID_Risultato = .GetGuid(0)
																				End If
																				.Close()
																			End With

																			' No document with this name gives an insert. A
																			' match whose SID equals the supplied SIDDocumento
																			' gives an update of that document. A match with any
																			' other document is a conflict, handled in the Else
																			' branch.
																			If SID_Risultato = GUID_NULLO Or SID_Risultato = SIDDocumento Then

																				' INSERIMENTO
																				If Not TestoWorkinfo.IsNull AndAlso TestoWorkinfo.ToString.Trim <> "" Then
																					' The work-log row is written before the document,
																					' inside the same transaction, with a fresh
																					' SIDUnico. A later failure therefore rolls it back
																					' as well.
																					S_P_SQL_Batch = "insert into StoricoChiamateWorkLog"
																					S_P_SQL_Batch += " (SIDOrganizzazione,"
																					S_P_SQL_Batch += " SIDTipoChiamata,"
																					S_P_SQL_Batch += " AnnoRiferimento,"
																					S_P_SQL_Batch += " NumeroChiamata,"
																					S_P_SQL_Batch += " DataCreazione,"
																					S_P_SQL_Batch += " SIDUnico,"
																					S_P_SQL_Batch += " TestoWorkInfo,"
																					S_P_SQL_Batch += " SwPublic,"
																					S_P_SQL_Batch += " SIDOperatoreCreazione)"
																					S_P_SQL_Batch += " values('" & SIDOrganizzazione.ToString() & "',"
																					S_P_SQL_Batch += "'" & SIDTipoChiamata.ToString & "',"
																					S_P_SQL_Batch += AnnoRiferimento.ToString & ","
																					S_P_SQL_Batch += NumeroChiamata.ToString & ","
																					S_P_SQL_Batch += TimeToSQLString(DT_Now) & ","
																					S_P_SQL_Batch += "'" & Guid.NewGuid.ToString & "',"
																					S_P_SQL_Batch += "@TestoWorkInfo,"
																					' ToSqlByte turns the boolean into 1 or 0, which is
																					' written as a numeric literal.
																					S_P_SQL_Batch += CType(SwPublic.ToSqlByte, SqlByte).ToString() & ","
																					S_P_SQL_Batch += BinaryToSQLString(SID_Operatore) & ")"

																					CMD = New SqlClient.SqlCommand(S_P_SQL_Batch, CN)
																					CMD.Transaction = TrnSQL
																					' A size of -1 declares the parameter as
																					' nvarchar(max), so long work-log text is not
																					' truncated.
																					CMD.Parameters.Add("@TestoWorkInfo", SqlDbType.NVarChar, -1).Value = TestoWorkinfo.ToString
																					NumeroStep = 8
																					Try
																						CMD.ExecuteNonQuery()
																					Catch ex As Exception
																						SwRollBack = True
																						StringaErrore = "[" & TSK.ToString() & " - " & Right("0000" & NumeroStep.ToString(), 4) & "] - " & ex.Message
																						Pipes.Send(StringaErrore.ToString)
																					End Try
																				End If
																				If Not SwRollBack Then
																					' The insert path depends only on whether the name
																					' was found. A caller that supplies a SIDDocumento
																					' together with a name not yet used still gets a new
																					' row.
																					If SID_Risultato = GUID_NULLO Then
																						' The ByVal parameter is overwritten with a new
																						' GUID. That GUID is the key stored in the row and
																						' the value later passed to the mail step.
																						SIDDocumento = Guid.NewGuid()
																						S_P_SQL_Batch = "insert into StoricoChiamateDocumenti"
																						S_P_SQL_Batch += " (SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,"
																						S_P_SQL_Batch += "   SIDDocumento, NomeDocumento, IsLink,"
																						S_P_SQL_Batch += "   ImageDocumento, SIDOperatoreModifica, DataModifica)"
																						S_P_SQL_Batch += " values ('" & SIDOrganizzazione.ToString() & "',"
																						S_P_SQL_Batch += "'" & SIDTipoChiamata.ToString & "',"
																						S_P_SQL_Batch += AnnoRiferimento.ToString & ","
																						S_P_SQL_Batch += NumeroChiamata.ToString & ","
																						S_P_SQL_Batch += " '" & SIDDocumento.ToString & "',"
																						S_P_SQL_Batch += " @NomeDocumento,"
																						S_P_SQL_Batch += CType(IsLink.ToSqlByte, SqlByte).ToString() & ","
																						S_P_SQL_Batch += " @ImageDocumento,"
																						S_P_SQL_Batch += BinaryToSQLString(SID_Operatore) & ","
																						S_P_SQL_Batch += TimeToSQLString(DT_Now) & ")"

																						CMD = New SqlClient.SqlCommand(S_P_SQL_Batch, CN)
																						CMD.Transaction = TrnSQL
																						CMD.Parameters.Add("@NomeDocumento", SqlDbType.NVarChar).Value = NomeDocumento.ToString

																						' The raw byte array is bound as an image parameter,
																						' not spliced into the SQL text.
																						S_Nome_Parametro = "@ImageDocumento" : DIR_ImageDocumento = CMD.Parameters.Add(S_Nome_Parametro, SqlDbType.Image) : DIR_ImageDocumento.Value = ImageDocumento.Value

																						NumeroStep = 9
																						Try
																							CMD.ExecuteNonQuery()
																						Catch ex As Exception
																							SwRollBack = True
																							StringaErrore = "[" & TSK.ToString() & " - " & Right("0000" & NumeroStep.ToString(), 4) & "] - " & ex.Message
																							Pipes.Send(StringaErrore.ToString)
																						End Try
																						If Not SwRollBack Then

																							' For a non-link document, the file's extension is
																							' registered through SPEstensioneFileCreaOModifica
																							' with fixed arguments, but only when
																							' FNExtensionExists reports it as unknown.
																							If IsLink = False Then
																								S_P_SQL_Batch = "if dbo.FNExtensionExists(@Estensione) = 0"
																								S_P_SQL_Batch += " begin"
																								S_P_SQL_Batch += "   exec SPEstensioneFileCreaOModifica 0, '', 0, @Estensione,"
																								S_P_SQL_Batch += "                                      0x424D360300000000000036000000280000001000000010000000010018000000000000000000C30E0000C30E00000000000000000000FCFCFCFCFCFC7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7AFCFCFCFCFCFCFCFCFC868686F0F0F2F1F1F3F1F2F3F2F2F4F3F3F4F3F4F5F4F5F6F5F5F7F6F6F7F7F7F8F7F8F9868686FCFCFCFCFCFCFCFCFC909090F1F1F3F1F2F3F2F2F4F3F3F5F3F4F5F4F5F6F5F5F7F6F6F7F7F7F8F7F8F9F8F9FA909090FCFCFCFCFCFCFCFCFC9D9D9DF2F2F3F2F2F4F3F3F5F4F4F5F4F5F6F5F5F7F6F6F7F7F7F8F8F8F9F8F9FAF9FAFA9D9D9DFCFCFCFCFCFCFCFCFCACACACF2F2F4F3F3F5F4F4F5F4F5F6F5F6F7F6F6F8F7F7F8F8F8F9F8F9FAF9FAFAFAFBFBACACACFCFCFCFCFCFCFCFCFCADADADF3F3F5F4F4F5F4F5F6F5F6F7F6F7F8F7F7F8F8F8F9F9F9FAF9FAFBFAFBFBFBFBFCADADADFCFCFCFCFCFCFCFCFCB1B1B1F4F4F6F5F5F6F5F6F7F6F7F8F7F8F8F8F8F9F9F9FAF9FAFBFAFBFBFBFCFCFBFCFCB1B1B1FCFCFCFCFCFCFCFCFCB3B3B3F5F5F6F5F6F7F6F7F8F7F8F9F8F9F9F9F9FAF9FAFBFAFBFBFBFCFCFBFCFDFCFDFDB3B3B3FCFCFCFCFCFCFCFCFCB5B5B5F6F6F7F6F7F8F7F8F9F8F9F9F9F9FAFAFAFBFAFBFBFBFCFCFCFCFDFCFDFDFDFEFEB5B5B5FCFCFCFCFCFCFCFCFCB8B8B8F6F7F8F7F8F9F8F9F9F9F9FAFAFAFBFAFBFCFBFCFCFCFCFDFCFDFDFDFEFEFDFEFEB8B8B8FCFCFCFCFCFCFCFCFCBABABAF7F8F9F8F9FAF9FAFAFAFAFBFAFBFCFBFCFCFCFDFDFCFDFDFCFDFDFDFEFEFDFEFEB8B8B8FCFCFCFCFCFCFCFCFCBCBCBCF8F9FAF9FAFAFAFAFBFAFBFCFBFCFCFCFDFDFCFDFDFDFEFEFDFEFEE5E5E6DFDFE0BABABAFCFCFCFCFCFCFCFCFCBDBDBDF9FAFAFAFBFBFBFBFCFBFCFCFCFDFDFCFDFDFDFEFEFDFEFEBABABAB8B8B8B8B8B8BABABAFCFCFCFCFCFCFCFCFCBFBFBFFAFBFBFBFBFCFBFCFCFCFDFDFCFDFDFDFEFEFDFEFEFDFEFEC5C5C5F6F6F6BCBCBCF0F0F0FCFCFCFCFCFCFCFCFCC0C0C0FBFBFCFBFCFCFCFDFDFCFDFDFDFEFEFDFEFEFBFCFCFDFEFECACACABBBBBBF1F2F1FCFCFCFCFCFCFCFCFCFCFCFCC0C0C0C0C0C0C0C0C0C0C0C0C0C0C0C0C0C0C0C0C0C0C0C0C0C0C0C0C0C0F8F8F8FCFCFCFCFCFCFCFCFC,"
																								S_P_SQL_Batch += "                                      ''"
																								S_P_SQL_Batch += " end"

																								CMD = New SqlClient.SqlCommand(S_P_SQL_Batch, CN)
																								CMD.Transaction = TrnSQL
																								' EstensioneFile may return Nothing, and If(...)
																								' then substitutes an empty string, so the parameter
																								' always has a value.
																								CMD.Parameters.Add("@Estensione", SqlDbType.NVarChar).Value = If(EstensioneFile(NomeDocumento.ToString), "")

																								NumeroStep = 10
																								Try
																									CMD.ExecuteNonQuery()
																								Catch ex As Exception
																									SwRollBack = True
																									StringaErrore = "[" & TSK.ToString() & " - " & Right("0000" & NumeroStep.ToString(), 4) & "] - " & ex.Message
																									Pipes.Send(StringaErrore.ToString)
																								End Try
																							End If

																							If Not SwRollBack Then
																								' OggettoMail receives the same connection and
																								' transaction, so whatever it writes is committed or
																								' rolled back together with the document.
																								MSGMail = New OggettoMail(CN, TrnSQL, SIDOrganizzazione)
																								If MSGMail.InviaMessaggi_TicketInserimentoDocumento(SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDDocumento, NomeDocumento, SIDOperatore, TestoWorkinfo, SwPublic) Then
																									Ritorno = 1
																								Else
																									Ritorno = 20
																								End If

																								' The commit happens whether the mail call succeeded
																								' or not; only Ritorno tells the two outcomes apart
																								' (1 or 20).
																								TrnSQL.Commit()
																							Else
																								TrnSQL.Rollback()
																								Ritorno = -1
																							End If
																						Else
																							TrnSQL.Rollback()
																							Ritorno = -1
																						End If
																					Else
																						' The update path rewrites name, link flag, content,
																						' operator and timestamp of the matched document,
																						' sends no mail, and returns 2.
																						S_P_SQL_Batch = "update StoricoChiamateDocumenti"
																						S_P_SQL_Batch += " set NomeDocumento = @NomeDocumento,"
																						S_P_SQL_Batch += " IsLink = " & CType(IsLink.ToSqlByte, SqlByte).ToString() & ","
																						S_P_SQL_Batch += " ImageDocumento = @ImageDocumento,"
																						S_P_SQL_Batch += " SIDOperatoreModifica = " & BinaryToSQLString(SID_Operatore) & ","
																						S_P_SQL_Batch += " DataModifica = " & TimeToSQLString(DT_Now)
																						S_P_SQL_Batch += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
																						S_P_SQL_Batch += "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
																						S_P_SQL_Batch += "   and AnnoRiferimento = " & AnnoRiferimento.ToString
																						S_P_SQL_Batch += "   and NumeroChiamata = " & NumeroChiamata.ToString
																						' Here SIDDocumento equals SID_Risultato, so exactly
																						' the row found by the name check is updated.
																						S_P_SQL_Batch += "   and SIDDocumento = '" & SIDDocumento.ToString & "'"

																						CMD = New SqlClient.SqlCommand(S_P_SQL_Batch, CN)
																						CMD.Transaction = TrnSQL
																						CMD.Parameters.Add("@NomeDocumento", SqlDbType.NVarChar).Value = NomeDocumento.ToString

																						S_Nome_Parametro = "@ImageDocumento" : DIR_ImageDocumento = CMD.Parameters.Add(S_Nome_Parametro, SqlDbType.Image) : DIR_ImageDocumento.Value = ImageDocumento.Value

																						NumeroStep = 11
																						Try
																							CMD.ExecuteNonQuery()
																						Catch ex As Exception
																							SwRollBack = True
																							StringaErrore = "[" & TSK.ToString() & " - " & Right("0000" & NumeroStep.ToString(), 4) & "] - " & ex.Message
																							Pipes.Send(StringaErrore.ToString)
																						End Try
																						If Not SwRollBack Then
																							' The same extension registration as on the insert
																							' path, numbered as step 12.
																							If IsLink = False Then
																								S_P_SQL_Batch = "if dbo.FNExtensionExists(@Estensione) = 0"
																								S_P_SQL_Batch += " begin"
																								S_P_SQL_Batch += "   exec SPEstensioneFileCreaOModifica 0, '', 0, @Estensione,"
																								S_P_SQL_Batch += "                                      0x424D360300000000000036000000280000001000000010000000010018000000000000000000C30E0000C30E00000000000000000000FCFCFCFCFCFC7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7AFCFCFCFCFCFCFCFCFC868686F0F0F2F1F1F3F1F2F3F2F2F4F3F3F4F3F4F5F4F5F6F5F5F7F6F6F7F7F7F8F7F8F9868686FCFCFCFCFCFCFCFCFC909090F1F1F3F1F2F3F2F2F4F3F3F5F3F4F5F4F5F6F5F5F7F6F6F7F7F7F8F7F8F9F8F9FA909090FCFCFCFCFCFCFCFCFC9D9D9DF2F2F3F2F2F4F3F3F5F4F4F5F4F5F6F5F5F7F6F6F7F7F7F8F8F8F9F8F9FAF9FAFA9D9D9DFCFCFCFCFCFCFCFCFCACACACF2F2F4F3F3F5F4F4F5F4F5F6F5F6F7F6F6F8F7F7F8F8F8F9F8F9FAF9FAFAFAFBFBACACACFCFCFCFCFCFCFCFCFCADADADF3F3F5F4F4F5F4F5F6F5F6F7F6F7F8F7F7F8F8F8F9F9F9FAF9FAFBFAFBFBFBFBFCADADADFCFCFCFCFCFCFCFCFCB1B1B1F4F4F6F5F5F6F5F6F7F6F7F8F7F8F8F8F8F9F9F9FAF9FAFBFAFBFBFBFCFCFBFCFCB1B1B1FCFCFCFCFCFCFCFCFCB3B3B3F5F5F6F5F6F7F6F7F8F7F8F9F8F9F9F9F9FAF9FAFBFAFBFBFBFCFCFBFCFDFCFDFDB3B3B3FCFCFCFCFCFCFCFCFCB5B5B5F6F6F7F6F7F8F7F8F9F8F9F9F9F9FAFAFAFBFAFBFBFBFCFCFCFCFDFCFDFDFDFEFEB5B5B5FCFCFCFCFCFCFCFCFCB8B8B8F6F7F8F7F8F9F8F9F9F9F9FAFAFAFBFAFBFCFBFCFCFCFCFDFCFDFDFDFEFEFDFEFEB8B8B8FCFCFCFCFCFCFCFCFCBABABAF7F8F9F8F9FAF9FAFAFAFAFBFAFBFCFBFCFCFCFDFDFCFDFDFCFDFDFDFEFEFDFEFEB8B8B8FCFCFCFCFCFCFCFCFCBCBCBCF8F9FAF9FAFAFAFAFBFAFBFCFBFCFCFCFDFDFCFDFDFDFEFEFDFEFEE5E5E6DFDFE0BABABAFCFCFCFCFCFCFCFCFCBDBDBDF9FAFAFAFBFBFBFBFCFBFCFCFCFDFDFCFDFDFDFEFEFDFEFEBABABAB8B8B8B8B8B8BABABAFCFCFCFCFCFCFCFCFCBFBFBFFAFBFBFBFBFCFBFCFCFCFDFDFCFDFDFDFEFEFDFEFEFDFEFEC5C5C5F6F6F6BCBCBCF0F0F0FCFCFCFCFCFCFCFCFCC0C0C0FBFBFCFBFCFCFCFDFDFCFDFDFDFEFEFDFEFEFBFCFCFDFEFECACACABBBBBBF1F2F1FCFCFCFCFCFCFCFCFCFCFCFCC0C0C0C0C0C0C0C0C0C0C0C0C0C0C0C0C0C0C0C0C0C0C0C0C0C0C0C0C0C0F8F8F8FCFCFCFCFCFCFCFCFC,"
																								S_P_SQL_Batch += "                                      ''"
																								S_P_SQL_Batch += " end"

																								CMD = New SqlClient.SqlCommand(S_P_SQL_Batch, CN)
																								CMD.Transaction = TrnSQL
																								CMD.Parameters.Add("@Estensione", SqlDbType.NVarChar).Value = If(EstensioneFile(NomeDocumento.ToString), "")
																								NumeroStep = 12
																								Try
																									CMD.ExecuteNonQuery()
																								Catch ex As Exception
																									SwRollBack = True
																									StringaErrore = "[" & TSK.ToString() & " - " & Right("0000" & NumeroStep.ToString(), 4) & "] - " & ex.Message
																									Pipes.Send(StringaErrore.ToString)
																								End Try
																							End If
																							If Not SwRollBack Then
																								TrnSQL.Commit()
																								Ritorno = 2
																							Else
																								TrnSQL.Rollback()
																								Ritorno = -1
																							End If
																						Else
																							TrnSQL.Rollback()
																							Ritorno = -1
																						End If
																					End If
																				Else
																					TrnSQL.Rollback()
																					Ritorno = -1
																				End If
																			Else
																				' A name conflict returns -78 when the caller gave a
																				' null SIDDocumento (a new document was intended),
																				' and -77 when the caller was editing a different
																				' document.
																				If SIDDocumento = GUID_NULLO Then
																					TrnSQL.Rollback()
																					Ritorno = -78
																				Else
																					TrnSQL.Rollback()
																					Ritorno = -77
																				End If
																			End If
																		Else
																			TrnSQL.Rollback()
																			Ritorno = -1
																		End If
																	Else
																		TrnSQL.Rollback()
																		Ritorno = -88
																	End If
																Else
																	TrnSQL.Rollback()
																	' The five closed states map to -87 and ANNULLATA
																	' maps to -362. No other status reaches this Select.
																	Select Case SID_StatusChiamata
																		Case StatusChiamata.CHIUSA, StatusChiamata.CHIUSA_IN_ATTESA_DI_VALUTAZIONE, StatusChiamata.CHIUSA_APPROVATA, StatusChiamata.CHIUSA_APPROVATA_IN_ATTESA_DI_VALUTAZIONE, StatusChiamata.CHIUSA_NON_APPROVATA
																			Ritorno = -87
																		Case StatusChiamata.ANNULLATA
																			Ritorno = -362
																	End Select
																End If
															Else
																TrnSQL.Rollback()
																' No StoricoChiamate row matched the organization,
																' call type, year and number.
																Ritorno = -10
															End If
														Else
															TrnSQL.Rollback()
															Ritorno = -1
														End If
													Else
														TrnSQL.Rollback()
														Ritorno = -305
													End If
												Else
													TrnSQL.Rollback()
													Ritorno = -76
												End If
											Else
												TrnSQL.Rollback()
												Ritorno = -6
											End If
										Else
											TrnSQL.Rollback()
											Ritorno = -5
										End If
									Else
										TrnSQL.Rollback()
										Ritorno = -1
									End If
								Else
									TrnSQL.Rollback()
									Ritorno = -4
								End If
							Else
								TrnSQL.Rollback()
								Ritorno = -1
							End If
						Else
							TrnSQL.Rollback()
							Ritorno = -3
						End If
					Else
						TrnSQL.Rollback()
						Ritorno = -1
					End If
				Else
					TrnSQL.Rollback()
					Ritorno = -1
				End If
			Else
				TrnSQL.Rollback()
				Ritorno = -1
			End If
		Catch ex As Exception
			' An unexpected exception outside the step-level Try blocks arrives here. The message
			' carries "0000 - LP:" followed by the last step number, any open reader is closed
			' before the rollback, and Ritorno becomes -1.
			StringaErrore = "[" & TSK.ToString() & " - " & "0000" & " - LP: " & Right("0000" & NumeroStep.ToString(), 4) & "] - " & ex.Message
			Pipes.Send(StringaErrore.ToString)
			If Not DR Is Nothing AndAlso Not DR.IsClosed Then DR.Close()
			If Not (TrnSQL Is Nothing) Then
				TrnSQL.Rollback()
			End If
			Ritorno = -1
		Finally
			' The connection is disposed on every path, including the early return for a
			' permission probe, where it was never opened.
			If Not (CN Is Nothing) Then
				CN.Dispose()
			End If
		End Try
	End Sub
#End Region

End Class
