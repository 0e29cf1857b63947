' Records a manually entered processing period for an open, assigned ticket and returns an outcome
' code in Ritorno. Inside one transaction on the context connection, it first runs a date-based
' exchange with the LX001 procedure. It then reads the Configurazione flag and the organization,
' call, contract, latest-period and support-group rows, and tests each result in turn. Any failed
' test rolls back and returns its own negative code. When every test passes, it inserts the
' period, updates the call and, when logging is on, writes the change log; it then sends
' notification mail and commits, returning 2 or 20. Each database step sets Id before it runs so
' that an error message identifies the step.
Option Explicit On
Option Strict On

Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Runtime.InteropServices
Imports Microsoft.SqlServer.Server
Imports System.Math

Imports LanleRix.Database.AAA_Funzioni_Visual_Basic
Imports LanleRix.Database.Funzioni_di_conversione
Imports LanleRix.Database.FunzioniLogModifiche

Partial Public Class StoredProcedures

	''' <summary>
	''' Inserisce la registrazione manualmente di un tempo di lavorazione di una chiamata
	''' </summary>
	''' <param name="Ritorno">Non 0 in caso di errore</param>
	''' <param name="StringaErrore">Dettaglio errore</param>
	''' <param name="SwTestaDirittiEsecuzione">True se la stored deve testare i diritti della stored stessa</param>
	''' <param name="SIDOrganizzazione">Identificativo dell'organizzazione della tabella Organizzazioni in cui è memorizzata la chiamata </param>
	''' <param name="SIDTipoChiamata">Identificativo del tipo chiamata della tabella TipiChiamata a cui appartiene la chiamata</param>
	''' <param name="AnnoRiferimento">Anno di riferimento della chiamata</param> 
	''' <param name="NumeroChiamata">Numero della chiamata</param> 
	''' <param name="DataInizioLavorazione">DataInizioLavorazione</param> 
	''' <param name="DataFineLavorazione">DataFineLavorazione</param> 
	''' <param name="TestoWorkinfo">Testo libero della workinfo</param> 
	''' <param name="SwPublic">SwPublic</param> 
	<SqlProcedure()> Public Shared Sub SPChiamataInserisciMinutiLavorati(
			<Out()> ByRef Ritorno As SqlInt32,
			<Out()> ByRef StringaErrore As SqlString,
					SwTestaDirittiEsecuzione As SqlBoolean,
					SIDOrganizzazione As SqlGuid,
					SIDTipoChiamata As SqlGuid,
					AnnoRiferimento As SqlInt16,
					NumeroChiamata As SqlInt32,
					DataInizioLavorazione As SqlDateTime,
					DataFineLavorazione As SqlDateTime,
			<SqlFacet(MaxSize:=-1)> _
					TestoWorkinfo As SqlString,
					SwPublic As SqlBoolean
			)

		' Serves both as the prefix of every error message and, converted to its numeric value, as
		' the @I_P03 input of LX001.
		Dim SpNome As TipoProcedura = TipoProcedura.SPChiamataInserisciMinutiLavorati

		' Read once after the rights test and reused for every time comparison and timestamp in
		' the procedure, so all of them refer to the same instant.
		Dim DataOdierna As DateTime
		Dim Comando As SqlCommand
		' Stays Nothing on the early rights-test exit, so the Finally block disposes only a
		' connection that was actually created.
		Dim Connessione As SqlConnection = Nothing

		' Defaults to True so that a missing Configurazione row blocks the operation with -4,
		' exactly as a set flag does.
		Dim SwInAggiornamento As Boolean

		' Reset to GUID_NULLO before each lookup that fills it. A lookup that returns no row
		' leaves it unequal to SIDOrganizzazione, and the following comparison fails.
		Dim SIDOrganizzazione_Orig As Guid

		' Organization-level settings. They decide the outcome only when the call has no support
		' supplier (SIDFornitoreSupporto = GUID_NULLO).
		Dim SwAttivaLogChiamate As Boolean
		Dim ConsentiLavorazioneChiamateMultipla As Boolean
		Dim SwConsentiInserimentoManualeMinutiLavorati As Boolean
		Dim SwConsentiInserimentoManualeMinutiLavoratiMinutiMax As Int16

		' Contract-level counterparts of the organization settings. They keep their False/0
		' defaults when the call has no supplier, because no Contratti row is then read.
		Dim SwConsentiLavorazioneChiamateMultiplaContratto As Boolean
		Dim SwConsentiInserimentoManualeMinutiLavoratiContratto As Boolean
		Dim SwConsentiInserimentoManualeMinutiLavoratiContrattoMinutiMax As Int16

		Dim DataApertura As SqlDateTime
		Dim DataUltimaChiusura As SqlDateTime
		Dim DataUltimaModificaStorica As SqlDateTime
		Dim DataPrimaLavorazione As DateTime
		Dim DataUltimaLavorazione As DateTime

		Dim SIDTipoGruppoSupporto1 As Guid
		Dim SIDTipoGruppoSupporto2 As Guid
		Dim SIDGruppoSupporto As Guid
		' Receives SIDOperatoreAssegnato of the call; set to Nothing when that column cannot be
		' read as a byte array.
		Dim SIDOperatoreNT() As Byte

		Dim SIDFornitoreSupporto As Guid
		Dim SIDContratto As Guid
		Dim SIDSospensione As Guid

		Dim HomeServer As String
		Dim IDServer As String
		Dim IDServerModifica As String
		Dim IdTicketServerLavorazione As String

		Dim strSql As String

		' Both counters are read from StoricoChiamate and incremented here before being written
		' back. The new values become the keys of the inserted period and log rows.
		Dim UltimoProgressivoModifica As Int32
		Dim UltimoProgressivoLavorazione As Int32

		Dim Offset As Int32
		Dim Numero As Int32
		' Number of other calls found by the overlap query. A non-zero count is accepted only when
		' multiple processing is allowed.
		Dim NumeroProcessiSovrapposti As Int32

		Dim n0 As Int32

		Dim DurataMinuti As Int64
		Dim DurataProcesso As TimeSpan

		' SID of the original login. It is written as the operator of the new period, as
		' SIDOperatoreModifica and in the log row, and is passed to the overlap function.
		Dim SIDMioOperatore_Binary() As Byte

		Dim Param1 As SqlParameter
		Dim Param2 As SqlParameter
		Dim Param3 As SqlParameter

#Region " Parametri di output "

		Dim Param4 As SqlParameter

#End Region

		Dim Risultato As Integer
		' Set by every inner Catch. Each later step checks it first, so the first failing command
		' stops the chain, rolls back and returns -1.
		Dim SwErrore As Boolean

		Dim Mail As OggettoMail

		' Set to True only when the period's whole minutes fit within the applicable maximum, or
		' when that maximum is 0.
		Dim SwMaxDurataProcessoConsentitaAllaChiamata As Boolean

		Dim SwDurataLavorazioneChiamataIsTooLong_Consenti As Boolean = False
		' Set to True when manual insertion is permitted for the applicable level (contract or
		' organization). Only then is the period written.
		Dim SwDurataLavorazioneChiamataIsTooLong_NoConsenti As Boolean

		' True when the call has no earlier processing period. The last-period checks are then
		' skipped.
		Dim SwStoricoOfflineChiusa As Boolean
		' Set in the log section to force a rollback instead of the final commit.
		Dim SwManager_Rollback As Boolean

		Dim ReaderLocale As SqlDataReader

		Dim Pipe1 As SqlPipe

		Dim Id As Int16

		' Kept as Nothing until BeginTransaction succeeds, so the outer Catch rolls back only a
		' transaction that exists.
		Dim Transazione As SqlTransaction = Nothing

		'*******************************************************************************
		' Inizializzazioni delle variabili
		'*******************************************************************************

		Id = 0

		' These defaults hold whenever a later read returns no row, so every check made on them
		' fails or stays neutral.
		SwInAggiornamento = True

		SIDContratto = GUID_NULLO
		SIDFornitoreSupporto = GUID_NULLO

		SwConsentiLavorazioneChiamateMultiplaContratto = False

		SIDSospensione = GUID_NULLO
		SIDTipoGruppoSupporto1 = GUID_NULLO
		SIDTipoGruppoSupporto2 = GUID_NULLO
		SIDGruppoSupporto = GUID_NULLO

		ReDim SIDOperatoreNT(85)

		HomeServer = ""

		IDServerModifica = ""
		IdTicketServerLavorazione = ""

		ConsentiLavorazioneChiamateMultipla = False
		SwConsentiInserimentoManualeMinutiLavorati = False
		SwConsentiInserimentoManualeMinutiLavoratiMinutiMax = 0

		SwConsentiInserimentoManualeMinutiLavoratiContratto = False
		SwConsentiInserimentoManualeMinutiLavoratiContrattoMinutiMax = 0

		SwMaxDurataProcessoConsentitaAllaChiamata = False
		SwDurataLavorazioneChiamataIsTooLong_NoConsenti = False

		DurataMinuti = 0

		NumeroProcessiSovrapposti = 0

		ReDim SIDMioOperatore_Binary(85)

		SwAttivaLogChiamate = False

		UltimoProgressivoModifica = 0
		UltimoProgressivoLavorazione = 0

		SwStoricoOfflineChiusa = False
		SwManager_Rollback = False

		IDServer = ""

		' Messages sent through the pipe reach the calling client, in addition to being returned
		' in StringaErrore.
		Pipe1 = SqlContext.Pipe

		Comando = Nothing

		ReaderLocale = Nothing

		strSql = ""

		SwErrore = False

		Try

			' Rights-test mode: returns 23 with an empty error string and touches no data. The
			' Finally block still runs, with Connessione still Nothing.
			If SwTestaDirittiEsecuzione = True Then
				StringaErrore = ""
				Ritorno = New SqlInt32(23)
				Exit Sub
			End If

			' Now is read once. The same instant is the upper limit for the period's end, the
			' bound for the call's last DataModifica, the new DataModifica and
			' the source of the LX001 values.
			DataOdierna = Now
			' Offset and Numero depend only on the current day and month. They are the inputs of
			' the LX001 exchange, so the values sent change from day to day.
			Offset = CType(DatePart(DateInterval.Day, DataOdierna) * MOLTIPLICATORE Mod DIVISORE1, Int32)
			Numero = CType(DatePart(DateInterval.Month, DataOdierna) * MOLTIPLICATORE Mod DIVISORE2, Int32)

			' DurataProcesso keeps the exact span. Its TotalMinutes, truncated with Fix, is what
			' the maximum-duration check and the mail use.
			DurataMinuti = DateDiff(DateInterval.Minute, CType(DataInizioLavorazione, DateTime), CType(DataFineLavorazione, DateTime))
			DurataProcesso = CType(DataFineLavorazione, DateTime).Subtract(CType(DataInizioLavorazione, DateTime))

			' The context connection runs in the caller's own session. Because of this,
			' @@servername and original_login() describe the caller's server and login.
			Connessione = New SqlConnection("context connection=true")

			Connessione.Open()

			' Every later command is enlisted in this transaction. Each non-success branch below
			' ends with Rollback, and only the success path commits.
			Transazione = Connessione.BeginTransaction()

			' Returns the server name, which is compared with the organization's HomeServer and
			' TicketServer columns, and the binary SID of the original login.
			strSql = "select @@servername, suser_sid(original_login())"

			Comando = New SqlCommand(strSql, Connessione)
			Comando.Transaction = Transazione

			Id = 1
			Try
				ReaderLocale = Comando.ExecuteReader()

			Catch ex As Exception

				SwErrore = True

				' Right("0000" & Id, 4) pads the step number to four digits. For Id 1 the text
				' becomes "[SPChiamataInserisciMinutiLavorati - 0001] - " followed by the
				' exception message.
				StringaErrore = New SqlString("[" & SpNome.ToString() & " - " & Microsoft.VisualBasic.Right("0000" & Id.ToString, 4) & "] - " & ex.Message)

				Pipe1.Send(StringaErrore.ToString())

			End Try

			If SwErrore = False Then

				With ReaderLocale

					' With no row, IDServer stays "" and the later server comparisons run against
					' that empty value.
					If .HasRows = True Then

						.Read()

						n0 = 0

						' Trimmed and upper-cased so that it compares equal to HomeServer,
						' TicketServerModifica and TicketServerLavorazione, which are normalised
						' the same way.
						IDServer = .GetString(n0).Trim.ToUpper
						n0 += 1

						SIDMioOperatore_Binary = CType(.GetValue(n0), Byte())

					End If

					' Each reader is closed before the next command runs on the same connection,
					' because the connection accepts only one open reader at a time.
					.Close()

				End With

				Id = 2
				Try

					' LX001 is called as a stored procedure with three integer inputs and one
					' integer output. Its output is checked against a value derived from the
					' current year.
					Comando = New SqlCommand("LX001", Connessione)
					Comando.CommandType = CommandType.StoredProcedure
					Comando.Transaction = Transazione

				Catch ex As Exception

					SwErrore = True

					StringaErrore = New SqlString("[" & SpNome.ToString() & " - " & Microsoft.VisualBasic.Right("0000" & Id.ToString, 4) & "] - " & ex.Message)

					Pipe1.Send(StringaErrore.ToString())

				End Try

				If SwErrore = False Then

					Param1 = Comando.Parameters.Add("@I_P01", SqlDbType.Int)
					Param1.Value = Offset
					Param1.Direction = ParameterDirection.Input

					Param2 = Comando.Parameters.Add("@I_P02", SqlDbType.Int)
					Param2.Value = Numero
					Param2.Direction = ParameterDirection.Input

					Param3 = Comando.Parameters.Add("@I_P03", SqlDbType.Int)
					Param3.Value = SpNome
					Param3.Direction = ParameterDirection.Input

					' The output parameter is read back into Risultato after ExecuteNonQuery.
					Param4 = Comando.Parameters.Add("@O_P04", SqlDbType.Int)
					Param4.Direction = ParameterDirection.Output

					Id = 3
					Try
						Comando.ExecuteNonQuery()

					Catch ex As Exception

						SwErrore = True

						StringaErrore = New SqlString("[" & SpNome.ToString() & " - " & Microsoft.VisualBasic.Right("0000" & Id.ToString, 4) & "] - " & ex.Message)

						Pipe1.Send(StringaErrore.ToString())

					End Try

					If SwErrore = False Then

						Risultato = CType(Param4.Value, Integer)

						' The LX001 output must equal the current year times MOLTIPLICATORE, taken
						' modulo DIVISORECORRETTO. Any other value ends the procedure with -3.
						If Risultato = (DatePart(DateInterval.Year, DataOdierna) * MOLTIPLICATORE) Mod DIVISORECORRETTO Then

							'*******************************************************************************
							' Lettura del flag InAggiornamento
							'*******************************************************************************

							strSql = "select InAggiornamento from Configurazione"

							Comando = New SqlCommand(strSql, Connessione)
							Comando.Transaction = Transazione

							Id = 4
							Try
								ReaderLocale = Comando.ExecuteReader()

							Catch ex As Exception

								SwErrore = True

								StringaErrore = New SqlString("[" & SpNome.ToString() & " - " & Microsoft.VisualBasic.Right("0000" & Id.ToString, 4) & "] - " & ex.Message)

								Pipe1.Send(StringaErrore.ToString())

							End Try

							If SwErrore = False Then

								With ReaderLocale

									If .HasRows = True Then

										.Read()
										' Reads the InAggiornamento column from Configurazione.
										' When this flag is True, the procedure returns -4.
										SwInAggiornamento = .GetBoolean(0)

									Else

										SwInAggiornamento = True

									End If

									.Close()

								End With

								If SwInAggiornamento = False Then

									' The start must be strictly earlier than the end. Equal
									' timestamps are rejected with -316, like a reversed range.
									If DataInizioLavorazione < DataFineLavorazione Then

										'*******************************************************************************
										' Lettura delle informazioni dell'organizzazione
										'*******************************************************************************

										SIDOrganizzazione_Orig = GUID_NULLO

										' Reads the organization's home server, ticket servers,
										' logging switch and the settings for calls without
										' supplier and contract. The column order must match the
										' GetXxx indexes below.
										strSql = "select SIDOrganizzazione, HomeServer, TicketServerModifica, AttivaLogChiamate, TicketServerLavorazione,"
										strSql &= "   ChiamateSenzaFornitoreEContrattoConsentiLavorazioneChiamateMultipla,"
										strSql &= "   ChiamateSenzaFornitoreEContrattoConsentiInserimentoManualeMinutiLavorati,"
										strSql &= "   ChiamateSenzaFornitoreEContrattoConsentiInserimentoManualeMinutiLavoratiMinutiMax"
										strSql &= " from Organizzazioni"
										strSql &= " where SIDOrganizzazione = @SIDOrganizzazione"

										Comando = New SqlCommand(strSql, Connessione)
										Comando.Transaction = Transazione
										Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)

										Id = 5
										Try
											ReaderLocale = Comando.ExecuteReader()

										Catch ex As Exception

											SwErrore = True

											StringaErrore = New SqlString("[" & SpNome.ToString() & " - " & Microsoft.VisualBasic.Right("0000" & Id.ToString, 4) & "] - " & ex.Message)

											Pipe1.Send(StringaErrore.ToString())

										End Try

										If SwErrore = False Then

											With ReaderLocale

												If .HasRows = True Then

													.Read()

													' n0 walks the SELECT list column by column. Adding
													' or reordering a column in the query requires the
													' same change here.
													n0 = 0

													SIDOrganizzazione_Orig = .GetGuid(n0)
													n0 += 1

													HomeServer = .GetString(n0).Trim.ToUpper
													n0 += 1

													IDServerModifica = .GetString(n0).Trim.ToUpper
													n0 += 1

													SwAttivaLogChiamate = .GetBoolean(n0)
													n0 += 1

													IdTicketServerLavorazione = .GetString(n0).Trim.ToUpper
													n0 += 1

													ConsentiLavorazioneChiamateMultipla = .GetBoolean(n0)
													n0 += 1

													SwConsentiInserimentoManualeMinutiLavorati = .GetBoolean(n0)
													n0 += 1

													' GetInt16 requires the last column to be a
													' smallint; any other type throws, and the outer
													' Catch turns that into -1.
													SwConsentiInserimentoManualeMinutiLavoratiMinutiMax = .GetInt16(n0)

												End If

												.Close()

											End With

											' Fails with -5 when no Organizzazioni row matches,
											' because SIDOrganizzazione_Orig then stays
											' GUID_NULLO.
											If SIDOrganizzazione_Orig = SIDOrganizzazione Then

												' Continues only when the organization's home server
												' is this server or is blank; otherwise the result
												' is -6.
												If HomeServer = IDServer Or Trim(HomeServer) = "" Then

													'*******************************************************************************
													' Lettura della data dell'ultima modifica della chiamata
													'*******************************************************************************

													SIDOrganizzazione_Orig = GUID_NULLO

													' Selects only calls that are currently assigned
													' (DataAssegnazioneCorrente is set) and still open
													' (DataChiusura is null). Any other call leaves
													' SIDOrganizzazione_Orig null and returns -126.
													strSql = "select SIDOrganizzazione, DataModifica, DataApertura,"
													strSql &= "   SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDOperatoreAssegnato,"
													strSql &= "   UltimoProgressivoModifica, UltimoProgressivoLavorazione, DataPrimaLavorazione,"
													strSql &= "   SIDFornitoreSupporto, SIDContratto, SIDSospensione, DataChiusura"
													strSql &= " from StoricoChiamate"
													strSql &= " where SIDOrganizzazione = @SIDOrganizzazione"
													strSql &= "   and SIDTipoChiamata = @SIDTipoChiamata"
													strSql &= "   and AnnoRiferimento = @AnnoRiferimento"
													strSql &= "   and NumeroChiamata = @NumeroChiamata"
													strSql &= "   and DataAssegnazioneCorrente is not null"
													strSql &= "   and DataChiusura is null"

													Comando = New SqlCommand(strSql, Connessione)
													Comando.Transaction = Transazione
													Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
													Comando.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
													Comando.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
													Comando.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)

													Id = 6
													Try
														ReaderLocale = Comando.ExecuteReader()

													Catch ex As Exception

														SwErrore = True

														StringaErrore = New SqlString("[" & SpNome.ToString() & " - " & Microsoft.VisualBasic.Right("0000" & Id.ToString, 4) & "] - " & ex.Message)

														Pipe1.Send(StringaErrore.ToString())

													End Try

													If SwErrore = False Then

														With ReaderLocale

															If .HasRows = True Then

																.Read()

																n0 = 0

																SIDOrganizzazione_Orig = .GetGuid(n0)
																n0 += 1

																DataUltimaModificaStorica = .GetDateTime(n0)
																n0 += 1

																DataApertura = .GetDateTime(n0)
																n0 += 1

																SIDTipoGruppoSupporto1 = .GetGuid(n0)
																n0 += 1

																SIDTipoGruppoSupporto2 = .GetGuid(n0)
																n0 += 1

																SIDGruppoSupporto = .GetGuid(n0)
																n0 += 1

																' A null SIDOperatoreAssegnato comes back as DBNull,
																' which cannot be cast to Byte(). The Catch then
																' stores Nothing.
																Try

																	SIDOperatoreNT = CType(.GetValue(n0), Byte())

																Catch ex As Exception

																	SIDOperatoreNT = Nothing

																End Try

																n0 += 1

																UltimoProgressivoModifica = .GetInt32(n0)

																n0 += 1

																UltimoProgressivoLavorazione = .GetInt32(n0)

																n0 += 1

																' GetDateTime throws on a null column. A call that
																' has never been processed therefore gets DATA_DUMMY
																' here, and that value later selects the
																' DataPrimaLavorazione update and the log entry.
																Try

																	DataPrimaLavorazione = .GetDateTime(n0)

																Catch ex As Exception

																	DataPrimaLavorazione = CType(AAA_Funzioni_Visual_Basic.DATA_DUMMY, DateTime)

																End Try

																n0 += 1

																SIDFornitoreSupporto = .GetGuid(n0)
																n0 += 1
																SIDContratto = .GetGuid(n0)
																n0 += 1

																' A null SIDSospensione becomes GUID_NULLO, which
																' the suspension check treats as not suspended.
																Try

																	SIDSospensione = .GetGuid(n0)

																Catch ex As Exception

																	SIDSospensione = GUID_NULLO

																End Try

																n0 += 1

																' The query filters on DataChiusura is null, so a
																' row that was found normally reaches the Catch and
																' stores DATA_DUMMY.
																Try

																	DataUltimaChiusura = .GetDateTime(n0)

																Catch ex As Exception

																	DataUltimaChiusura = AAA_Funzioni_Visual_Basic.DATA_DUMMY

																End Try

															End If

															.Close()

														End With

														If SIDOrganizzazione_Orig = SIDOrganizzazione Then

															' The call's last DataModifica must be earlier than
															' DataOdierna; otherwise the result is -127.
															If DataUltimaModificaStorica < DataOdierna Then

																' The result is -87 unless DataUltimaChiusura holds
																' DATA_DUMMY.
																If DataUltimaChiusura = AAA_Funzioni_Visual_Basic.DATA_DUMMY Then

																	' The period must start strictly after the call was
																	' opened (-317 otherwise). It must also end no later
																	' than now (-318), and the call must not be
																	' suspended (-258).
																	If DataApertura < DataInizioLavorazione Then

																		If DataOdierna >= DataFineLavorazione Then

																			If SIDSospensione = GUID_NULLO Then

																				'*******************************************************************************
																				' Controllo se l'organizzazione a cui appartiene la chiamata può inserire 
																				' manualmente i minuti di lavorazione per questo contratto
																				'*******************************************************************************

																				SIDOrganizzazione_Orig = GUID_NULLO

																				' Reads the contract's multiple-processing
																				' permission, manual-insertion permission and minute
																				' limit. The contract is identified by the supplier
																				' and contract stored on the call.
																				strSql = "select SIDOrganizzazione, ConsentiLavorazioneChiamateMultipla,"
																				strSql &= "   ConsentiInserimentoManualeMinutiLavorati, ConsentiInserimentoManualeMinutiLavoratiMinutiMax"
																				strSql &= " from Contratti"
																				strSql &= " where SIDOrganizzazione = @SIDOrganizzazione"
																				strSql &= "   and SIDFornitore = @SIDFornitore"
																				strSql &= "   and SIDContratto = @SIDContratto"

																				Comando = New SqlCommand(strSql, Connessione)
																				Comando.Transaction = Transazione
																				Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
																				Comando.Parameters.AddWithValue("@SIDFornitore", SIDFornitoreSupporto)
																				Comando.Parameters.AddWithValue("@SIDContratto", SIDContratto)

																				Id = 7
																				Try
																					ReaderLocale = Comando.ExecuteReader()

																				Catch ex As Exception

																					SwErrore = True

																					StringaErrore = New SqlString("[" & SpNome.ToString() & " - " & Microsoft.VisualBasic.Right("0000" & Id.ToString, 4) & "] - " & ex.Message)

																					Pipe1.Send(StringaErrore.ToString())

																				End Try

																				If SwErrore = False Then

																					With ReaderLocale

																						If .HasRows = True Then

																							.Read()

																							n0 = 0

																							SIDOrganizzazione_Orig = .GetGuid(n0)
																							n0 += 1

																							SwConsentiLavorazioneChiamateMultiplaContratto = .GetBoolean(n0)
																							n0 += 1

																							SwConsentiInserimentoManualeMinutiLavoratiContratto = .GetBoolean(n0)
																							n0 += 1

																							SwConsentiInserimentoManualeMinutiLavoratiContrattoMinutiMax = .GetInt16(n0)

																						End If

																						.Close()

																					End With

																					' Passes when the contract row exists, or when the
																					' call has no supplier, in which case the
																					' organization settings apply instead. Otherwise the
																					' result is -48.
																					If SIDOrganizzazione_Orig = SIDOrganizzazione Or SIDFornitoreSupporto = GUID_NULLO Then

																						'*******************************************************************************
																						' Controllo di esistenza dello stato di lavorazione precedente
																						'*******************************************************************************

																						strSql = "select top 1 DataFineLavorazione"
																						strSql &= " from StoricoChiamatePeriodiLavorazione"
																						strSql &= " where SIDOrganizzazione = @SIDOrganizzazione"
																						strSql &= "   and SIDTipoChiamata = @SIDTipoChiamata"
																						strSql &= "   and AnnoRiferimento = @AnnoRiferimento"
																						strSql &= "   and NumeroChiamata = @NumeroChiamata"
																						strSql &= " order by ProgressivoLavorazione desc"

																						Comando = New SqlCommand(strSql, Connessione)
																						Comando.Transaction = Transazione
																						Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
																						Comando.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
																						Comando.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
																						Comando.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)

																						Id = 8
																						Try
																							ReaderLocale = Comando.ExecuteReader()

																						Catch ex As Exception

																							SwErrore = True

																							StringaErrore = New SqlString("[" & SpNome.ToString() & " - " & Microsoft.VisualBasic.Right("0000" & Id.ToString, 4) & "] - " & ex.Message)

																							Pipe1.Send(StringaErrore.ToString())

																						End Try

																						If SwErrore = False Then

																							' Preset to DATA_DUMMY so that both a null end and
																							' an absent row leave the same sentinel.
																							' SwStoricoOfflineChiusa then tells the two cases
																							' apart.
																							DataUltimaLavorazione = CType(AAA_Funzioni_Visual_Basic.DATA_DUMMY, DateTime)

																							With ReaderLocale

																								If .HasRows = True Then

																									.Read()

																									Try

																										DataUltimaLavorazione = .GetDateTime(0)

																									Catch ex As Exception

																										DataUltimaLavorazione = CType(AAA_Funzioni_Visual_Basic.DATA_DUMMY, DateTime)

																									End Try

																								Else

																									SwStoricoOfflineChiusa = True

																								End If

																								.Close()

																							End With

																							' A last period with a null end (DATA_DUMMY with
																							' rows present) gives -319. A call with no periods
																							' at all passes through SwStoricoOfflineChiusa.
																							If DataUltimaLavorazione <> AAA_Funzioni_Visual_Basic.DATA_DUMMY Or SwStoricoOfflineChiusa = True Then

																								' The new period must start strictly after the
																								' previous one ended. With a previous end of 10:30,
																								' a start of 10:30 gives -320 and a start of 10:31
																								' passes.
																								If DataInizioLavorazione > DataUltimaLavorazione Or SwStoricoOfflineChiusa = True Then

																									'*******************************************************************************
																									' Controllo sulla sovrapposizione dei processi
																									'*******************************************************************************

																									strSql = "select count(*)"
																									strSql &= " from StoricoChiamate"
																									strSql &= " where SIDOrganizzazione = @SIDOrganizzazione"
																									strSql &= "   and SIDFornitoreSupporto = @SIDFornitoreSupporto"
																									strSql &= "   and SIDContratto = @SIDContratto"
																									strSql &= "   and DataApertura < " & Funzioni_di_conversione.TimeToSQLString(DataInizioLavorazione)
																									strSql &= "   and (DataChiusura > " & Funzioni_di_conversione.TimeToSQLString(DataFineLavorazione) & " or DataChiusura is null)"
																									strSql &= "   and dbo.FNIsProcessingTimeOverlapping(@SIDOrganizzazione,"
																									strSql &= "     SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,"
																									strSql &= Funzioni_di_conversione.TimeToSQLString(DataInizioLavorazione) & ", "
																									strSql &= Funzioni_di_conversione.TimeToSQLString(DataFineLavorazione) & ", "
																									strSql &= Funzioni_di_conversione.BinaryToSQLString(SIDMioOperatore_Binary) & ") = 1"

																									Comando = New SqlCommand(strSql, Connessione)
																									Comando.Transaction = Transazione
																									Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
																									Comando.Parameters.AddWithValue("@SIDFornitoreSupporto", SIDFornitoreSupporto)
																									Comando.Parameters.AddWithValue("@SIDContratto", SIDContratto)

																									Id = 9
																									Try
																										ReaderLocale = Comando.ExecuteReader()

																									Catch ex As Exception

																										SwErrore = True

																										StringaErrore = New SqlString("[" & SpNome.ToString() & " - " & Microsoft.VisualBasic.Right("0000" & Id.ToString, 4) & "] - " & ex.Message)

																										Pipe1.Send(StringaErrore.ToString())

																									End Try

																									If SwErrore = False Then

																										With ReaderLocale

																											If .HasRows = True Then

																												.Read()

																												NumeroProcessiSovrapposti = .GetInt32(0)

																											End If

																											.Close()

																										End With

																										' No overlaps always passes. With overlaps, the call
																										' is accepted only if multiple processing is
																										' enabled: by the organization when there is no
																										' supplier, or by the contract when there is one.
																										' Otherwise the result is -323.
																										If NumeroProcessiSovrapposti = 0 Or ( _
																											NumeroProcessiSovrapposti > 0 And ( _
																												(SIDFornitoreSupporto = GUID_NULLO And ConsentiLavorazioneChiamateMultipla) Or _
																												(SIDFornitoreSupporto <> GUID_NULLO And SwConsentiLavorazioneChiamateMultiplaContratto) _
																											)) Then

																											SIDOrganizzazione_Orig = GUID_NULLO

																											' Checks that the assigned operator belongs to the
																											' call's support group, matched on both group types
																											' and the group. No matching row gives -89.
																											strSql = "select SIDOrganizzazione"
																											strSql &= " from GruppiSupportoOperatori"
																											strSql &= " where SIDOrganizzazione = @SIDOrganizzazione"
																											strSql &= "   and SIDTipoGruppoSupporto1 = @SIDTipoGruppoSupporto1"
																											strSql &= "   and SIDTipoGruppoSupporto2 = @SIDTipoGruppoSupporto2"
																											strSql &= "   and SIDGruppoSupporto = @SIDGruppoSupporto"
																											' When SIDOperatoreNT is Nothing, the operator
																											' filter is built from that value by
																											' BinaryToSQLString.
																											strSql &= "   and SIDOperatoreNT = " & Funzioni_di_conversione.BinaryToSQLString(SIDOperatoreNT)

																											Comando = New SqlCommand(strSql, Connessione)
																											Comando.Transaction = Transazione
																											Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
																											Comando.Parameters.AddWithValue("@SIDTipoGruppoSupporto1", SIDTipoGruppoSupporto1)
																											Comando.Parameters.AddWithValue("@SIDTipoGruppoSupporto2", SIDTipoGruppoSupporto2)
																											Comando.Parameters.AddWithValue("@SIDGruppoSupporto", SIDGruppoSupporto)

																											Id = 10
																											Try
																												ReaderLocale = Comando.ExecuteReader()

																											Catch ex As Exception

																												SwErrore = True

																												StringaErrore = New SqlString("[" & SpNome.ToString() & " - " & Microsoft.VisualBasic.Right("0000" & Id.ToString, 4) & "] - " & ex.Message)

																												Pipe1.Send(StringaErrore.ToString())

																											End Try

																											If SwErrore = False Then

																												With ReaderLocale

																													If .HasRows = True Then

																														.Read()

																														SIDOrganizzazione_Orig = .GetGuid(0)

																													End If

																													.Close()

																												End With

																												If SIDOrganizzazione_Orig = SIDOrganizzazione Then

																													' With SwDurataLavorazioneChiamataIsTooLong_Consenti
																													' at its initial False, the first operand holds.
																													' When it is True, the caller's SID must equal the
																													' assigned operator's SID, and a mismatch gives -88.
																													If SwDurataLavorazioneChiamataIsTooLong_Consenti = False _
																															Or (SwDurataLavorazioneChiamataIsTooLong_Consenti = True _
																																And BinaryToString(SIDOperatoreNT) = BinaryToString(SIDMioOperatore_Binary)) Then

																														' The organization's TicketServerLavorazione must be
																														' this server; otherwise the result is -129.
																														If IdTicketServerLavorazione = IDServer Then

																															If SIDFornitoreSupporto <> GUID_NULLO Then

																																' A maximum of 0 means no limit. Example: with a
																																' limit of 60 and a period of 95 minutes 40 seconds,
																																' Fix gives 95 > 60, the flag stays False and the
																																' result is -324 (with supplier) or -325 (without).
																																If Fix(DurataProcesso.TotalMinutes) <= SwConsentiInserimentoManualeMinutiLavoratiContrattoMinutiMax Or _
																																   SwConsentiInserimentoManualeMinutiLavoratiContrattoMinutiMax = 0 Then

																																	SwMaxDurataProcessoConsentitaAllaChiamata = True

																																End If

																															ElseIf Fix(DurataProcesso.TotalMinutes) <= SwConsentiInserimentoManualeMinutiLavoratiMinutiMax Or _
																																	SwConsentiInserimentoManualeMinutiLavoratiMinutiMax = 0 Then

																																SwMaxDurataProcessoConsentitaAllaChiamata = True

																															End If

																															If SwMaxDurataProcessoConsentitaAllaChiamata = True Then

																																' Picks the manual-insertion permission of the same
																																' level as the duration limit: the contract's when a
																																' supplier is set, the organization's otherwise.
																																' Without it the result is -314 or -315.
																																If SIDFornitoreSupporto <> GUID_NULLO And SwConsentiInserimentoManualeMinutiLavoratiContratto Then

																																	SwDurataLavorazioneChiamataIsTooLong_NoConsenti = True

																																ElseIf SIDFornitoreSupporto = GUID_NULLO And SwConsentiInserimentoManualeMinutiLavorati Then

																																	SwDurataLavorazioneChiamataIsTooLong_NoConsenti = True

																																Else

																																	SwDurataLavorazioneChiamataIsTooLong_NoConsenti = False

																																End If

																																If SwDurataLavorazioneChiamataIsTooLong_NoConsenti = True Then

																																	' The new period number is the previous maximum plus
																																	' one. UltimoProgressivoModifica advances only when
																																	' change logging is on, so it stays in step with the
																																	' log rows.
																																	UltimoProgressivoLavorazione += 1

																																	If SwAttivaLogChiamate = True Then

																																		UltimoProgressivoModifica += 1

																																	End If

																																	' Repeats the earlier TicketServerLavorazione
																																	' comparison. A mismatch here would return -302.
																																	If IdTicketServerLavorazione = IDServer Then

																																		'******************************************************************************************
																																		' Inserimento del periodo di lavorazione
																																		'******************************************************************************************

																																		strSql = "insert into StoricoChiamatePeriodiLavorazione"
																																		strSql &= "   (SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, ProgressivoLavorazione,"
																																		strSql &= "   DataInizioLavorazione, DataFineLavorazione, SIDOperatoreLavorazione)"
																																		strSql &= " values(@SIDOrganizzazione,"
																																		strSql &= "@SIDTipoChiamata,"
																																		strSql &= "@AnnoRiferimento, @NumeroChiamata, "
																																		strSql &= "@ProgressivoLavorazione,"
																																		strSql &= Funzioni_di_conversione.TimeToSQLString(DataInizioLavorazione) & ","
																																		strSql &= Funzioni_di_conversione.TimeToSQLString(DataFineLavorazione) & ","
																																		strSql &= Funzioni_di_conversione.BinaryToSQLString(SIDMioOperatore_Binary) & ")"

																																		Comando = New SqlCommand(strSql, Connessione)
																																		Comando.Transaction = Transazione
																																		Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
																																		Comando.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
																																		Comando.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
																																		Comando.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)
																																		Comando.Parameters.AddWithValue("@ProgressivoLavorazione", UltimoProgressivoLavorazione)

																																		Id = 11
																																		Try
																																			Comando.ExecuteNonQuery()

																																		Catch ex As Exception

																																			SwErrore = True

																																			StringaErrore = New SqlString("[" & SpNome.ToString() & " - " & Microsoft.VisualBasic.Right("0000" & Id.ToString, 4) & "] - " & ex.Message)

																																			Pipe1.Send(StringaErrore.ToString())

																																		End Try

																																		If SwErrore = False Then

																																			'******************************************************************************************
																																			' Aggiornamento dei dati della chiamata
																																			'******************************************************************************************

																																			strSql = "update StoricoChiamate"
																																			strSql &= " set DataModifica = " & TimeToSQLString(DataOdierna) & ","
																																			strSql &= "   SIDOperatoreModifica = " & BinaryToSQLString(SIDMioOperatore_Binary) & ","

																																			' DataPrimaLavorazione is set only when it was null,
																																			' and it takes the period's start.
																																			If DataPrimaLavorazione = AAA_Funzioni_Visual_Basic.DATA_DUMMY Then

																																				strSql &= "   DataPrimaLavorazione = " & TimeToSQLString(DataInizioLavorazione) & ","

																																			End If

																																			strSql &= "   UltimoProgressivoModifica = @UltimoProgressivoModifica,"
																																			strSql &= "   UltimoProgressivoLavorazione = @UltimoProgressivoLavorazione"
																																			strSql &= " where SIDOrganizzazione = @SIDOrganizzazione"
																																			strSql &= "   and SIDTipoChiamata = @SIDTipoChiamata"
																																			strSql &= "   and AnnoRiferimento = @AnnoRiferimento"
																																			strSql &= "   and NumeroChiamata = @NumeroChiamata"

																																			Comando = New SqlCommand(strSql, Connessione)
																																			Comando.Transaction = Transazione
																																			Comando.Parameters.AddWithValue("@UltimoProgressivoModifica", UltimoProgressivoModifica)
																																			Comando.Parameters.AddWithValue("@UltimoProgressivoLavorazione", UltimoProgressivoLavorazione)
																																			Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
																																			Comando.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
																																			Comando.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
																																			Comando.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)

																																			Id = 12
																																			Try
																																				Comando.ExecuteNonQuery()

																																			Catch ex As Exception

																																				SwErrore = True

																																				StringaErrore = New SqlString("[" & SpNome.ToString() & " - " & Microsoft.VisualBasic.Right("0000" & Id.ToString, 4) & "] - " & ex.Message)

																																				Pipe1.Send(StringaErrore.ToString())

																																			End Try

																																			If SwErrore = False Then

																																				'******************************************************************************************
																																				' Inserimento del log della modifica
																																				'******************************************************************************************

																																				If SwAttivaLogChiamate = False Then

																																					SwManager_Rollback = False

																																				ElseIf IDServerModifica = IDServer Then

																																					' A log row and its field-change entry are written
																																					' only when this is the call's first processing
																																					' period and TicketServerModifica is this server. A
																																					' different TicketServerModifica sets -94 and rolls
																																					' everything back.
																																					If DataPrimaLavorazione = AAA_Funzioni_Visual_Basic.DATA_DUMMY Then

																																						' ProgressivoModifica uses the counter value already
																																						' stored on the call by the update above, so the log
																																						' row and the call agree.
																																						strSql = " insert into StoricoChiamateLogModifiche"
																																						strSql &= "   (SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, ProgressivoModifica,"
																																						strSql &= "   DataModifica, SIDOperatoreModifica)"
																																						strSql &= " values(@SIDOrganizzazione,"
																																						strSql &= "@SIDTipoChiamata,"
																																						strSql &= "@AnnoRiferimento, @NumeroChiamata, "
																																						strSql &= "@ProgressivoModifica,"
																																						strSql &= Funzioni_di_conversione.TimeToSQLString(DataOdierna) & ","
																																						strSql &= Funzioni_di_conversione.BinaryToSQLString(SIDMioOperatore_Binary) & ")"

																																						Comando = New SqlCommand(strSql, Connessione)
																																						Comando.Transaction = Transazione
																																						Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
																																						Comando.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
																																						Comando.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
																																						Comando.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)
																																						Comando.Parameters.AddWithValue("@ProgressivoModifica", UltimoProgressivoModifica)

																																						Id = 13
																																						Try
																																							Comando.ExecuteNonQuery()

																																						Catch ex As Exception

																																							SwErrore = True

																																							StringaErrore = New SqlString("[" & SpNome.ToString() & " - " & Microsoft.VisualBasic.Right("0000" & Id.ToString, 4) & "] - " & ex.Message)

																																							Pipe1.Send(StringaErrore.ToString())

																																						End Try

																																						If SwErrore = False Then

																																							' Builds the field-change statement recording
																																							' DataPrimaLavorazione going from DATA_DUMMY to the
																																							' period's start. It is keyed by the same
																																							' ProgressivoModifica as the log row.
																																							strSql = FunzioniLogModifiche.StringaModificaChiamataData(SIDOrganizzazione, CType(SIDTipoChiamata, Guid), CType(AnnoRiferimento, Int16), CType(NumeroChiamata, Int32), UltimoProgressivoModifica, CodiceCampoModificatoInChiamata.CampoDataPrimaLavorazione, CType(AAA_Funzioni_Visual_Basic.DATA_DUMMY, DateTime), CType(DataInizioLavorazione, DateTime))

																																							Comando = New SqlCommand(strSql, Connessione)
																																							Comando.Transaction = Transazione

																																							Id = 14
																																							Try
																																								Comando.ExecuteNonQuery()

																																							Catch ex As Exception

																																								' A failure here sets SwManager_Rollback rather than
																																								' SwErrore. The rollback and the -1 result are then
																																								' applied by the branch below.
																																								SwManager_Rollback = True

																																								Ritorno = New SqlInt32(-1)

																																								StringaErrore = New SqlString("[" & SpNome.ToString() & " - " & Microsoft.VisualBasic.Right("0000" & Id.ToString, 4) & "] - " & ex.Message)

																																								Pipe1.Send(StringaErrore.ToString())

																																							End Try

																																						Else

																																							SwManager_Rollback = True

																																							Ritorno = New SqlInt32(-1)

																																						End If

																																					End If

																																				Else

																																					SwManager_Rollback = True

																																					Ritorno = New SqlInt32(-94)

																																				End If

																																				' Also reached when logging is on and this server
																																				' matches, but the call had already been processed.
																																				' In that case no log row is written and
																																				' UltimoProgressivoModifica is still stored
																																				' incremented.
																																				If SwManager_Rollback = False Then

																																					Mail = New OggettoMail(Connessione, Transazione, SIDOrganizzazione)

																																					' Mail is built on the same connection and
																																					' transaction. Its result only chooses between 2
																																					' (sent) and 20 (not sent), and the transaction is
																																					' committed in both cases.
																																					If Mail.InviaMessaggi_TicketInserimentoManualePeriodoDiLavorazione(SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, DurataProcesso, TestoWorkinfo, SwPublic) Then

																																						Ritorno = New SqlInt32(2)

																																					Else

																																						Ritorno = New SqlInt32(20)

																																					End If

																																					Transazione.Commit()

																																				Else

																																					' The only failures that route through
																																					' SwManager_Rollback are the log steps and a
																																					' TicketServerModifica that is not this server; they
																																					' return -1 or -94.
																																					Transazione.Rollback()

																																				End If

																																			Else

																																				' These -1 results come from a failed update (Id 12)
																																				' or a failed period insert (Id 11). The failing
																																				' step was already reported through the pipe.
																																				Transazione.Rollback()

																																				Ritorno = New SqlInt32(-1)

																																			End If

																																		Else

																																			Transazione.Rollback()

																																			Ritorno = New SqlInt32(-1)

																																		End If

																																	Else

																																		Transazione.Rollback()

																																		Ritorno = New SqlInt32(-302)

																																	End If

																																Else

																																	' The duration was within the limit, but manual
																																	' insertion is not enabled: -314 applies to calls
																																	' with a supplier and -315 to calls without.
																																	Transazione.Rollback()

																																	If SIDFornitoreSupporto <> GUID_NULLO Then

																																		Ritorno = New SqlInt32(-314)

																																	Else

																																		Ritorno = New SqlInt32(-315)

																																	End If

																																End If

																															Else

																																' The period is longer than the applicable maximum:
																																' -324 for the contract limit and -325 for the
																																' organization limit.
																																Transazione.Rollback()

																																If SIDFornitoreSupporto <> GUID_NULLO Then

																																	Ritorno = New SqlInt32(-324)

																																Else

																																	Ritorno = New SqlInt32(-325)

																																End If

																															End If

																														Else

																															Transazione.Rollback()

																															Ritorno = New SqlInt32(-129)

																														End If

																													Else

																														Transazione.Rollback()

																														Ritorno = New SqlInt32(-88)

																													End If

																												Else

																													Transazione.Rollback()

																													Ritorno = New SqlInt32(-89)

																												End If

																											Else

																												Transazione.Rollback()

																												Ritorno = New SqlInt32(-1)

																											End If

																										Else

																											Transazione.Rollback()

																											Ritorno = New SqlInt32(-323)

																										End If

																									Else

																										Transazione.Rollback()

																										Ritorno = New SqlInt32(-1)

																									End If

																								Else

																									Transazione.Rollback()

																									Ritorno = New SqlInt32(-320)

																								End If

																							Else

																								Transazione.Rollback()

																								Ritorno = New SqlInt32(-319)

																							End If

																						Else

																							Transazione.Rollback()

																							Ritorno = New SqlInt32(-1)

																						End If

																					Else

																						Transazione.Rollback()

																						Ritorno = New SqlInt32(-48)

																					End If

																				Else

																					Transazione.Rollback()

																					Ritorno = New SqlInt32(-1)

																				End If

																			Else

																				Transazione.Rollback()

																				Ritorno = New SqlInt32(-258)

																			End If

																		Else

																			Transazione.Rollback()

																			Ritorno = New SqlInt32(-318)

																		End If

																	Else

																		Transazione.Rollback()

																		Ritorno = New SqlInt32(-317)

																	End If

																Else

																	Transazione.Rollback()

																	Ritorno = New SqlInt32(-87)

																End If

															Else

																Transazione.Rollback()

																Ritorno = New SqlInt32(-127)

															End If

														Else

															Transazione.Rollback()

															Ritorno = New SqlInt32(-126)

														End If

													Else

														Transazione.Rollback()

														Ritorno = New SqlInt32(-1)

													End If

												Else

													Transazione.Rollback()

													Ritorno = New SqlInt32(-6)

												End If

											Else

												Transazione.Rollback()

												Ritorno = New SqlInt32(-5)

											End If

										Else

											Transazione.Rollback()

											Ritorno = New SqlInt32(-1)

										End If

									Else

										Transazione.Rollback()

										Ritorno = New SqlInt32(-316)

									End If

								Else

									Transazione.Rollback()

									Ritorno = New SqlInt32(-4)

								End If

							Else

								Transazione.Rollback()

								Ritorno = New SqlInt32(-1)

							End If

						Else

							Transazione.Rollback()

							Ritorno = New SqlInt32(-3)

						End If

					Else

						' Reached when LX001 itself or the creation of its command failed. Both
						' cases are reported through the pipe and return -1.
						Transazione.Rollback()

						Ritorno = New SqlInt32(-1)

					End If

				Else

					Transazione.Rollback()

					Ritorno = New SqlInt32(-1)

				End If

			Else

				Transazione.Rollback()

				Ritorno = New SqlInt32(-1)

			End If

		Catch ex As Exception

			' Covers exceptions raised outside the guarded steps, such as a wrong column type in a
			' reader. "LP:" marks the last Id set; for Id 6 the text is
			' "[SPChiamataInserisciMinutiLavorati - 0000 - LP: 0006] - " followed by the message.
			StringaErrore = New SqlString("[" & SpNome.ToString() & " - " & "0000" & " - LP: " & Microsoft.VisualBasic.Right("0000" & Id.ToString, 4) & "] - " & ex.Message)

			Pipe1.Send(StringaErrore.ToString())

			' The reader is closed before Rollback, because an open reader blocks further use of
			' the connection.
			If Not ReaderLocale Is Nothing AndAlso Not ReaderLocale.IsClosed Then ReaderLocale.Close()
			If Not Transazione Is Nothing Then

				Transazione.Rollback()

			End If

			Ritorno = New SqlInt32(-1)

		Finally

			' Runs on every exit, including the rights-test return, and disposes the connection
			' only when one was created.
			If Not Connessione Is Nothing Then

				Connessione.Dispose()

			End If

		End Try

	End Sub

End Class
