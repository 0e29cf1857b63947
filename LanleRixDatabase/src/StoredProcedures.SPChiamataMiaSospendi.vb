' Suspends a ticket row in StoricoChiamate, changes its suspension type, or reactivates it, as a
' SQL Server CLR stored procedure whose reads and writes all run in one transaction on the
' caller's context connection. Control first passes a long chain of gates: server identity, the
' LX001 check, the Configurazione update flag, then organisation, ticket state, supplier,
' contract, support group and suspension type. Every failed gate rolls back and leaves a negative
' code in Ritorno. Past the gates, one of three branches writes: a new suspension opens a
' suspension period, GUID_NULLO in SIDSospensione closes the open period, and a different type on
' an already suspended ticket retypes that period. Each branch may then write modification and
' status logs, calls OggettoMail inside the transaction and commits, while Passo tags every error
' message sent to the SqlContext pipe.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Runtime.InteropServices
Imports Microsoft.SqlServer.Server
Imports LanleRix.Database.AAA_Funzioni_Visual_Basic
Imports LanleRix.Database.AAA_Funzioni_Visual_Basic_con_transazione
Imports LanleRix.Database.Funzioni_di_conversione

Partial Public Class StoredProcedures
	''' <summary>
	''' Ritorno and StringaErrore are output parameters filled on every path that touches the
	''' database: positive codes mean success (12, 2, or 20 when notification fails) and negative
	''' codes name the failed gate. The MaxSize of -1 on TestoWorkinfo exposes it to T-SQL as
	''' nvarchar(max), so the work-log text has no fixed length limit.
	''' </summary>
	<Microsoft.SqlServer.Server.SqlProcedure> _
	Public Shared Sub SPChiamataMiaSospendi(<Out()> ByRef Ritorno As SqlInt32, <Out()> ByRef StringaErrore As SqlString, ByVal SwTestaDirittiEsecuzione As SqlBoolean, ByVal SIDOrganizzazione As SqlGuid, ByVal SIDTipoChiamata As SqlGuid, ByVal AnnoRiferimento As SqlInt16, ByVal NumeroChiamata As SqlInt32, ByVal SIDSospensione As SqlGuid, <Microsoft.SqlServer.Server.SqlFacet(MaxSize:=-1)> ByVal TestoWorkinfo As SqlString, ByVal SwPublic As SqlBoolean)
		' Besides labelling every error message, this enum value is also sent to LX001 as @I_P03,
		' so LX001 receives the identity of the calling procedure.
		Dim TipoProceduraRichiamatore As TipoProcedura = TipoProcedura.SPChiamataMiaSospendi
		Dim LiveConnection As SqlConnection = Nothing
		Dim CommandoSql As SqlCommand = Nothing
		Dim LetturaComando As SqlDataReader = Nothing
		' Every caught exception is written to this pipe as well as to StringaErrore, so the
		' calling session sees the message even when Ritorno alone is checked.
		Dim OggettoPipe As SqlPipe = SqlContext.Pipe
		Dim TestoQuery As String = ""
		Dim NomeParametro As String = ""
		Dim StringaIstruzioneDB As String
		Dim Tran As SqlTransaction = Nothing
		' Once any step sets this flag it is never cleared: every later block guarded by "If Not
		' SwErrore" is skipped, and control falls to the matching Else, which rolls back and
		' usually sets Ritorno to -1.
		Dim SwErrore As Boolean = CBool(0)
		' Passo is set just before each database call, so a message tagged with it identifies the
		' exact query that failed, including in the outer Catch where it is reported as "LP".
		Dim Passo As Int16 = 0
		Dim TabellaIndici(85) As SqlByte
		Dim ServerName As String = ""
		Dim Parametro01 As Integer
		Dim Parametro02 As Integer
		' Starts as True so that a Configurazione table with no rows is treated as "being updated"
		' and the procedure refuses to run (code -4).
		Dim SwInAggiornamento As Boolean = CBool(1)
		Dim Sospensioneamministrativa As Boolean = CBool(0)
		Dim HomeServer As String = ""
		Dim AttivaLogChiamate As Boolean = CBool(0)
		Dim TicketServerModifica As String = ""
		Dim TicketServerLavorazione As String = ""
		Dim TicketServerSospensione As String = ""
		Dim ChiamateSenzaFornitoreEContrattoConsentiSospensioneChiamate As Boolean = CBool(0)
		Dim SIDOrganizzazioneTemporaneo As Guid
		' DATA_DUMMY marks a date column that was NULL or unreadable; later branches compare
		' against it to decide whether a ticket is assigned, closed or in processing, and it is
		' also the "new value" logged when a date is cleared.
		Dim DataSospensioneCorrente As SqlDateTime = DATA_DUMMY
		Dim DataUltimaModificaStoricoChiamate As Date
		' Receives the SID of the login that called the procedure; it is written as
		' SIDOperatoreSospensione, SIDOperatoreModifica, SIDOperatoreRiattivazione and
		' SIDOperatoreCreazione in every insert and update below.
		Dim SIDOperatoreModifica(85) As Byte
		' Receives column 5 of the ticket query, the SIDOperatoreAssegnato of the ticket, not the
		' caller; it drives the support-group membership check and the SIDOperatoreAssegnato
		' column of the status log.
		Dim SIDOperatoreModificaLetto(85) As Byte
		' GUID_NULLO marks a missing guid: both an unread SIDSospensione column and an incoming
		' SIDSospensione that asks for reactivation rather than suspension.
		Dim SIDSospensioneCorrente As SqlGuid = GUID_NULLO
		Dim SwVisibilitaSuDisplaySospensioneGlobale As Boolean = CBool(0)
		Dim SIDTipoGruppoSupporto1 As Guid
		Dim SIDTipoGruppoSupporto2 As Guid
		Dim SIDGruppoSupporto As Guid
		' The four progressive counters are read from the ticket row, advanced in memory where
		' needed and written back by the updates, so log and period rows get numbers that follow
		' on from those already stored.
		Dim UltimoProgressivoModifica As Integer = 0
		Dim UltimoProgressivoSospensione As Integer = 0
		Dim UltimoProgressivoLavorazione As Integer = 0
		Dim UltimoProgressivoLogStatoEAssegnazioni As Integer = 0
		Dim StatusTicketPrecedente As StatusChiamata = StatusChiamata.INDEFINITO
		Dim StatusTicketCorrente As StatusChiamata
		Dim DataLavorazioneCorrente As SqlDateTime = DATA_DUMMY
		Dim DataAssegnazioneCorrente As SqlDateTime = DATA_DUMMY
		Dim DataChiusura As SqlDateTime = DATA_DUMMY
		Dim TestoSospensioneGlobale As SqlString = ""
		Dim SIDFornitoreSupportoTemporaneo As Guid
		Dim ConsentiSospensioneChiamate As Boolean = CBool(0)
		Dim SIDContratto As Guid
		' Set once the supplier and contract checks allow the request; when it stays False the
		' procedure ends with -312 or -313.
		Dim SiTrattaDiSospensioneTemporizzata As Boolean = CBool(0)
		' True when the requested suspension type differs from the one stored on the ticket; only
		' then may an already suspended ticket have its type changed (otherwise -93).
		Dim SwRichiamaProcedura As Boolean
		Dim SwErroreSelectTabellaAttivita As Boolean = CBool(0)
		Dim SwControllaOperatore As Boolean = CBool(0)
		Dim SwChiamataSospesaTemporaneamente As Boolean = CBool(0)
		Dim SwChiamataSospesaTemporaneamenteGiaSistemata As Boolean = CBool(0)
		' A single timestamp taken once and reused for every date written (suspension,
		' modification, reactivation, end of processing, work log), so all rows touched by one
		' call carry an identical time; it also feeds the LX001 parameters.
		Dim ValoreTemporaneo As Date
		Dim OggettoMailInvio As OggettoMail
		Dim TempoPerChiamateSospese As TimeSpan = TimeSpan.Zero
		Dim Valore_minuti As Integer
		Dim i As Integer = 0
		Dim ImpostaSQL_Contatore As SqlParameter
		Dim ImpostaSQL_Minuti As SqlParameter
		Dim ImpostaSQL_Secondi As SqlParameter
		Dim ImpostaSQL_CodiceErrore As SqlParameter
		Try
			' When the caller only tests execution rights, the procedure answers 23 with an empty
			' message and returns before opening any connection or transaction.
			If SwTestaDirittiEsecuzione = True Then
				StringaErrore = ""
				Ritorno = 23
				Exit Sub
			End If
			ValoreTemporaneo = Date.Now
			' Parametro01 and Parametro02 are derived from the day and month of ValoreTemporaneo
			' scaled by MOLTIPLICATORE and reduced by DIVISORE1 and DIVISORE2; they become the
			' @I_P01 and @I_P02 inputs of LX001.
			Parametro01 = (DatePart(DateInterval.Day, ValoreTemporaneo, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) * MOLTIPLICATORE) Mod DIVISORE1
			Parametro02 = (DatePart(DateInterval.Month, ValoreTemporaneo, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) * MOLTIPLICATORE) Mod DIVISORE2
			' The context connection reuses the session that invoked the stored procedure, so the
			' transaction below joins that session's work and the commands need no credentials.
			LiveConnection = New SqlConnection("context connection=true")
			LiveConnection.Open()
			' Every command created below is bound to this transaction; each exit path either
			' commits it once or rolls it back once, and the outer Catch rolls it back if an
			' exception escapes.
			Tran = LiveConnection.BeginTransaction
			REM Leggo chi è stato a lanciare la Stored e su quale server è girata
			TestoQuery = "select @@servername, suser_sid(original_login()), original_login()"
			CommandoSql = New SqlCommand(TestoQuery, LiveConnection)
			CommandoSql.Transaction = Tran
			Passo = 1
			Try
				LetturaComando = CommandoSql.ExecuteReader()
			Catch ex As Exception
				SwErrore = CBool(1)
				' Error text has the form "[procedure - step] - message", where Right("0000" &
				' Passo, 4) pads the step to four digits: Passo 1 gives "0001" and Passo 12 gives
				' "000012" cut to "0012".
				StringaErrore = "[" & TipoProceduraRichiamatore.ToString & " - " & (Right("0000" & Passo.ToString, 4)) & "] - " & ex.Message
				OggettoPipe.Send(StringaErrore.ToString)
			End Try
			' If the identity query itself failed, this block is skipped and the final Else rolls
			' back with Ritorno = -1.
			If Not SwErrore Then
				With LetturaComando
					If .HasRows Then
						.Read()
						' Stored trimmed and upper-cased because it is later compared with
						' HomeServer and the TicketServer* columns, which are normalised the same
						' way before comparison.
						ServerName = UCase(Trim(.GetString(0)))
						Try
							' If the SID value cannot be read, a fixed binary value built by
							' StringToBinary stands in, so the later BinaryToSQLString calls
							' always receive an array.
							SIDOperatoreModifica = .GetValue(1)
						Catch exq As Exception
							SIDOperatoreModifica = StringToBinary("0x010100000000000512000000")
						End Try
						Try
							StringaIstruzioneDB = .GetString(2).Trim
						Catch ex As Exception
							StringaIstruzioneDB = "---\---"
						End Try
					End If
					' The reader must be closed before the next command runs, because another
					' command cannot execute on this connection while a reader on it is still
					' open.
					.Close()
				End With
				LetturaComando = Nothing
				REM Se la versione del database non è quella giusta invalida la procedure
				Passo = 2
				Try
					' LX001 is run as a stored procedure inside the same transaction; if the
					' command cannot even be built, SwErrore is set and the code ends with -1.
					CommandoSql = New SqlCommand("LX001", LiveConnection)
					CommandoSql.CommandType = CommandType.StoredProcedure
					CommandoSql.Transaction = Tran
				Catch ex As Exception
					SwErrore = CBool(1)
					StringaErrore = "[" & TipoProceduraRichiamatore.ToString & " - " & (Right("0000" & Passo.ToString, 4)) & "] - " & ex.Message
					OggettoPipe.Send(StringaErrore.ToString)
				End Try
				If Not SwErrore Then
					NomeParametro = "@I_P01"
					' Parameters are added by name: three integer inputs (@I_P01, @I_P02, @I_P03)
					' and one integer output (@O_P04) that ExecuteNonQuery fills.
					ImpostaSQL_Contatore = CommandoSql.Parameters.Add(NomeParametro, SqlDbType.Int)
					ImpostaSQL_Contatore.Value = Parametro01
					ImpostaSQL_Contatore.Direction = ParameterDirection.Input
					NomeParametro = "@I_P02"
					ImpostaSQL_Minuti = CommandoSql.Parameters.Add(NomeParametro, SqlDbType.Int)
					ImpostaSQL_Minuti.Value = Parametro02
					ImpostaSQL_Minuti.Direction = ParameterDirection.Input
					NomeParametro = "@I_P03"
					ImpostaSQL_Secondi = CommandoSql.Parameters.Add(NomeParametro, SqlDbType.Int)
					ImpostaSQL_Secondi.Value = TipoProceduraRichiamatore
					ImpostaSQL_Secondi.Direction = ParameterDirection.Input
					NomeParametro = "@O_P04"
					ImpostaSQL_CodiceErrore = CommandoSql.Parameters.Add(NomeParametro, SqlDbType.Int)
					ImpostaSQL_CodiceErrore.Direction = ParameterDirection.Output
					Passo = 3
					Try
						CommandoSql.ExecuteNonQuery()
					Catch ex As Exception
						SwErrore = CBool(1)
						StringaErrore = "[" & TipoProceduraRichiamatore.ToString & " - " & (Right("0000" & Passo.ToString, 4)) & "] - " & ex.Message
						OggettoPipe.Send(StringaErrore.ToString)
					End Try
					If Not SwErrore Then
						' The output of LX001 must equal the year of ValoreTemporaneo scaled by
						' MOLTIPLICATORE and reduced by DIVISORECORRETTO; any other value skips
						' the whole procedure and returns -3.
						Valore_minuti = ImpostaSQL_CodiceErrore.Value
						If Valore_minuti = (DatePart(DateInterval.Year, ValoreTemporaneo, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) * MOLTIPLICATORE) Mod DIVISORECORRETTO Then
							REM Leggo il tag in aggiornamento della tabella Configurazione
							TestoQuery = "select InAggiornamento from Configurazione"
							CommandoSql = New SqlCommand(TestoQuery, LiveConnection)
							CommandoSql.Transaction = Tran
							Passo = 4
							Try
								LetturaComando = CommandoSql.ExecuteReader()
							Catch ex As Exception
								SwErrore = CBool(1)
								StringaErrore = "[" & TipoProceduraRichiamatore.ToString & " - " & (Right("0000" & Passo.ToString, 4)) & "] - " & ex.Message
								OggettoPipe.Send(StringaErrore.ToString)
							End Try
							If Not SwErrore Then
								With LetturaComando
									If .HasRows Then
										.Read()
										' Only the first row of Configurazione is read; its
										' InAggiornamento flag decides whether work can proceed,
										' and an empty table keeps the blocking default.
										SwInAggiornamento = .GetBoolean(0)
									Else
										SwInAggiornamento = CBool(1)
									End If
									.Close()
								End With
								LetturaComando = Nothing
								' While the database is flagged as being updated the procedure
								' stops here with -4 and writes nothing.
								If Not SwInAggiornamento Then
									REM Leggo i campi della tabella organizzazione
									SIDOrganizzazioneTemporaneo = GUID_NULLO
									TestoQuery = "select SIDOrganizzazione, HomeServer, SospensioneAmministrativa, TicketServerModifica,"
									TestoQuery = TestoQuery & "   AttivaLogChiamate, TicketServerLavorazione, TicketServerSospensione,"
									TestoQuery = TestoQuery & "   ChiamateSenzaFornitoreEContrattoConsentiSospensioneChiamate"
									TestoQuery = TestoQuery & " from Organizzazioni"
									' The organisation row supplies the home server, the
									' administrative-suspension flag, the servers allowed to
									' modify, process and suspend tickets, the call-logging switch
									' and the permission to suspend tickets that have no supplier
									' and contract.
									TestoQuery = TestoQuery & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
									CommandoSql = New SqlCommand(TestoQuery, LiveConnection)
									CommandoSql.Transaction = Tran
									Passo = 5
									Try
										LetturaComando = CommandoSql.ExecuteReader()
									Catch ex As Exception
										SwErrore = CBool(1)
										StringaErrore = "[" & TipoProceduraRichiamatore.ToString & " - " & (Right("0000" & Passo.ToString, 4)) & "] - " & ex.Message
										OggettoPipe.Send(StringaErrore.ToString)
									End Try
									If Not SwErrore Then
										With LetturaComando
											If .HasRows Then
												.Read()
												i = 0
												' Columns are read by an index advanced one step at
												' a time, so the order here must match the select
												' list exactly; adding a column to the query means
												' inserting a read at the same position.
												SIDOrganizzazioneTemporaneo = .GetGuid(i)
												i = i + 1
												HomeServer = .GetString(i).Trim.ToUpper
												i = i + 1
												Sospensioneamministrativa = .GetBoolean(i)
												i = i + 1
												TicketServerModifica = .GetString(i).Trim.ToUpper
												i = i + 1
												AttivaLogChiamate = .GetBoolean(i)
												i = i + 1
												TicketServerLavorazione = .GetString(i).Trim.ToUpper
												i = i + 1
												TicketServerSospensione = .GetString(i).Trim.ToUpper
												i = i + 1
												ChiamateSenzaFornitoreEContrattoConsentiSospensioneChiamate = .GetBoolean(i)
											End If
											.Close()
										End With
										LetturaComando = Nothing
										' No organisation row, or a read failure that did not
										' throw, gives -5.
										If SIDOrganizzazioneTemporaneo = SIDOrganizzazione Then
											' The procedure may run only on the organisation's
											' home server, or anywhere when HomeServer is blank;
											' otherwise it returns -6.
											If HomeServer = ServerName Or HomeServer.Trim = "" Then
												' An organisation under administrative suspension
												' cannot suspend or reactivate tickets and gets -34.
												If Not Sospensioneamministrativa Then
													' Reset so that a missing ticket row leaves the guid
													' unmatched and produces -86 further down.
													SIDOrganizzazioneTemporaneo = GUID_NULLO
													TestoQuery = "select SIDOrganizzazione, DataModifica,"
													TestoQuery = TestoQuery & "   SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto,"
													TestoQuery = TestoQuery & "   SIDOperatoreAssegnato, DataSospensione, SIDSospensione, suser_sname(SIDOperatoreSospensione),"
													TestoQuery = TestoQuery & "   DataAssegnazioneCorrente, DataChiusura, DataLavorazioneCorrente, UltimoProgressivoLavorazione,"
													TestoQuery = TestoQuery & "   UltimoProgressivoModifica, UltimoProgressivoLogStatoEAssegnazioni, UltimoProgressivoSospensione,"
													TestoQuery = TestoQuery & "   SIDFornitoreSupporto, SIDContratto,"
													' FNTicketStatus and FNIsTicketActivelyDepending are
													' evaluated by SQL Server for this same ticket; they
													' come back as columns 18 and 19 and become
													' StatusTicketPrecedente and
													' SwVisibilitaSuDisplaySospensioneGlobale.
													TestoQuery = TestoQuery & "   dbo.FNTicketStatus(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata),"
													TestoQuery = TestoQuery & "   dbo.FNIsTicketActivelyDepending(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata)"
													TestoQuery = TestoQuery & " from StoricoChiamate"
													TestoQuery = TestoQuery & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
													TestoQuery = TestoQuery & "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
													TestoQuery = TestoQuery & "   and AnnoRiferimento = " & AnnoRiferimento.ToString
													TestoQuery = TestoQuery & "   and NumeroChiamata = " & NumeroChiamata.ToString
													CommandoSql = New SqlCommand(TestoQuery, LiveConnection)
													CommandoSql.Transaction = Tran
													Passo = 6
													Try
														LetturaComando = CommandoSql.ExecuteReader()
													Catch ex As Exception
														SwErrore = CBool(1)
														StringaErrore = "[" & TipoProceduraRichiamatore.ToString & " - " & (Right("0000" & Passo.ToString, 4)) & "] - " & ex.Message
														OggettoPipe.Send(StringaErrore.ToString)
													End Try
													If Not SwErrore Then
														With LetturaComando
															If .HasRows Then
																.Read()
																' Nullable columns (assigned operator, suspension
																' date and type, suspending login, assignment,
																' closing and processing dates) are each read in
																' their own Try and fall back to Nothing,
																' DATA_DUMMY, GUID_NULLO or an empty string; the
																' other reads have no fallback.
																i = 0
																SIDOrganizzazioneTemporaneo = .GetGuid(i)
																i = i + 1
																DataUltimaModificaStoricoChiamate = .GetDateTime(i)
																i = i + 1
																SIDTipoGruppoSupporto1 = .GetGuid(i)
																i = i + 1
																SIDTipoGruppoSupporto2 = .GetGuid(i)
																i = i + 1
																SIDGruppoSupporto = .GetGuid(i)
																i = i + 1
																' Column 5 is SIDOperatoreAssegnato; when it is NULL
																' the array becomes Nothing, which later decides
																' whether the status log writes an operator or null.
																Try
																	SIDOperatoreModificaLetto = .GetValue(i)
																Catch exq As Exception
																	SIDOperatoreModificaLetto = Nothing
																End Try
																i = i + 1
																Try
																	DataSospensioneCorrente = .GetDateTime(i)
																Catch exq As Exception
																	DataSospensioneCorrente = DATA_DUMMY
																End Try
																i = i + 1
																Try
																	SIDSospensioneCorrente = .GetGuid(i)
																Catch exq As Exception
																	SIDSospensioneCorrente = GUID_NULLO
																End Try
																i = i + 1
																' Column 8 is suser_sname(SIDOperatoreSospensione),
																' the login name of whoever suspended the ticket;
																' despite the variable name it is this name that the
																' mail methods receive as their text argument.
																Try
																	TestoSospensioneGlobale = .GetString(i).Trim
																Catch exq As Exception
																	TestoSospensioneGlobale = ""
																End Try
																i = i + 1
																Try
																	DataAssegnazioneCorrente = .GetDateTime(i)
																Catch exq As Exception
																	DataAssegnazioneCorrente = DATA_DUMMY
																End Try
																i = i + 1
																Try
																	DataChiusura = .GetDateTime(i)
																Catch exq As Exception
																	DataChiusura = DATA_DUMMY
																End Try
																i = i + 1
																Try
																	DataLavorazioneCorrente = .GetDateTime(i)
																Catch ex As Exception
																	DataLavorazioneCorrente = DATA_DUMMY
																End Try
																i = i + 1
																' The progressive counters, group guids, supplier,
																' contract and status are read without a fallback: a
																' NULL in any of them throws, the outer Catch
																' reports it with LP step 0006, rolls back and
																' returns -1.
																UltimoProgressivoLavorazione = .GetInt32(i)
																i = i + 1
																UltimoProgressivoModifica = .GetInt32(i)
																i = i + 1
																UltimoProgressivoLogStatoEAssegnazioni = .GetInt32(i)
																i = i + 1
																UltimoProgressivoSospensione = .GetInt32(i)
																i = i + 1
																SIDFornitoreSupportoTemporaneo = .GetGuid(i)
																i = i + 1
																SIDContratto = .GetGuid(i)
																i = i + 1
																' The byte from FNTicketStatus is stored straight
																' into the StatusChiamata enum, relying on Option
																' Strict Off for the implicit conversion; it is the
																' "before" status for every later log and mail.
																StatusTicketPrecedente = .GetByte(i)
																i = i + 1
																SwVisibilitaSuDisplaySospensioneGlobale = .GetBoolean(i)
															End If
															.Close()
														End With
														LetturaComando = Nothing
														' A missing ticket row leaves the guid reset at
														' GUID_NULLO, so the call ends with -86.
														If SIDOrganizzazioneTemporaneo = SIDOrganizzazione Then
															' And binds tighter than Or, so this reads as two
															' alternatives: reactivation (GUID_NULLO requested)
															' of a ticket whose status is one of the suspended
															' ones, or suspension (any other guid) of a ticket
															' in one of the open, approved, assigned or
															' in-processing states. For example, asking to
															' reactivate an APERTA_ASSEGNATA ticket matches
															' neither alternative and returns -363.
															If SIDSospensione = GUID_NULLO And _
																		(StatusTicketPrecedente = StatusChiamata.APERTA_SOSPESA Or StatusTicketPrecedente = StatusChiamata.APERTA_ASSEGNATA_SOSPESA) _
																Or _
																		SIDSospensione <> GUID_NULLO And _
																		(StatusTicketPrecedente = StatusChiamata.APERTA Or _
																			StatusTicketPrecedente = StatusChiamata.APERTA_IN_ATTESA_DI_APPROVAZIONE Or _
																			StatusTicketPrecedente = StatusChiamata.APERTA_APPROVATA Or _
																			StatusTicketPrecedente = StatusChiamata.APERTA_ASSEGNATA Or _
																			StatusTicketPrecedente = StatusChiamata.APERTA_IN_ATTESA_DI_APPROVAZIONE_ASSEGNATA Or _
																			StatusTicketPrecedente = StatusChiamata.APERTA_APPROVATA_ASSEGNATA Or _
																			StatusTicketPrecedente = StatusChiamata.APERTA_ASSEGNATA_IN_LAVORAZIONE Or _
																			StatusTicketPrecedente = StatusChiamata.APERTA_IN_ATTESA_DI_APPROVAZIONE_ASSEGNATA_IN_LAVORAZIONE Or _
																			StatusTicketPrecedente = StatusChiamata.APERTA_APPROVATA_ASSEGNATA_IN_LAVORAZIONE _
																		) _
																Then
																' A ticket with no current assignment date cannot be
																' suspended or reactivated and returns -301.
																If DataAssegnazioneCorrente <> DATA_DUMMY Then
																	' Only tickets without a closing date continue; a
																	' closed ticket returns -87.
																	If DataChiusura = DATA_DUMMY Then
																		' A ticket without a support supplier is refused
																		' here with -121, unless the organisation allows
																		' suspending such tickets, before any of the
																		' supplier or contract checks below.
																		If SIDFornitoreSupportoTemporaneo <> GUID_NULLO Or ChiamateSenzaFornitoreEContrattoConsentiSospensioneChiamate Then
																			'
																			' Verifico se la chiamata ha un supporto esterno
																			'
																			If Not SwVisibilitaSuDisplaySospensioneGlobale Then
																				' When FNIsTicketActivelyDepending reported True the
																				' request stops with -120; otherwise the query below
																				' checks that the ticket's assigned operator belongs
																				' to the ticket's support group, and a missing
																				' membership row gives -89.
																				SIDOrganizzazioneTemporaneo = GUID_NULLO
																				TestoQuery = "select SIDOrganizzazione"
																				TestoQuery = TestoQuery & " from GruppiSupportoOperatori"
																				TestoQuery = TestoQuery & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
																				TestoQuery = TestoQuery & "   and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
																				TestoQuery = TestoQuery & "   and SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'"
																				TestoQuery = TestoQuery & "   and SIDGruppoSupporto = '" & SIDGruppoSupporto.ToString & "'"
																				' The operator compared here is the one assigned to
																				' the ticket (column 5), not the caller; when that
																				' column was NULL the array is Nothing, and what
																				' BinaryToSQLString makes of it decides whether any
																				' row can match.
																				TestoQuery = TestoQuery & "   and SIDOperatoreNT = " & BinaryToSQLString(SIDOperatoreModificaLetto)
																				CommandoSql = New SqlCommand(TestoQuery, LiveConnection)
																				CommandoSql.Transaction = Tran
																				Passo = 7
																				Try
																					LetturaComando = CommandoSql.ExecuteReader()
																				Catch ex As Exception
																					SwErrore = CBool(1)
																					StringaErrore = "[" & TipoProceduraRichiamatore.ToString & " - " & (Right("0000" & Passo.ToString, 4)) & "] - " & ex.Message
																					OggettoPipe.Send(StringaErrore.ToString)
																				End Try
																				If Not SwErrore Then
																					With LetturaComando
																						If .HasRows Then
																							.Read()
																							SIDOrganizzazioneTemporaneo = .GetGuid(0)
																						End If
																						.Close()
																					End With
																					LetturaComando = Nothing
																					If SIDOrganizzazioneTemporaneo = SIDOrganizzazione Then
																						REM Verifico che l'operatore ci sia
																						SIDOrganizzazioneTemporaneo = GUID_NULLO
																						TestoQuery = "select SIDOrganizzazione"
																						TestoQuery = TestoQuery & " from Fornitori"
																						TestoQuery = TestoQuery & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
																						' Checks that the ticket's supplier exists in this
																						' organisation; the result is accepted below either
																						' when the row is found or when the ticket has no
																						' supplier at all.
																						TestoQuery = TestoQuery & "   and SIDFornitore = '" & SIDFornitoreSupportoTemporaneo.ToString & "'"
																						CommandoSql = New SqlCommand(TestoQuery, LiveConnection)
																						CommandoSql.Transaction = Tran
																						Passo = 8
																						Try
																							LetturaComando = CommandoSql.ExecuteReader()
																						Catch ex As Exception
																							SwErrore = CBool(1)
																							StringaErrore = "[" & TipoProceduraRichiamatore.ToString & " - " & (Right("0000" & Passo.ToString, 4)) & "] - " & ex.Message
																							OggettoPipe.Send(StringaErrore.ToString)
																						End Try
																						If Not SwErrore Then
																							With LetturaComando
																								If .HasRows Then
																									.Read()
																									i = 0
																									SIDOrganizzazioneTemporaneo = .GetGuid(i)
																								End If
																								.Close()
																							End With
																							LetturaComando = Nothing
																							' An unknown supplier on a ticket that has one
																							' returns -339; a ticket whose supplier is
																							' GUID_NULLO passes without a match.
																							If SIDOrganizzazioneTemporaneo = SIDOrganizzazione Or SIDFornitoreSupportoTemporaneo = GUID_NULLO Then
																								SIDOrganizzazioneTemporaneo = GUID_NULLO
																								' The contract row supplies
																								' ConsentiSospensioneChiamate, which decides whether
																								' a ticket with a supplier may be suspended.
																								TestoQuery = "select SIDOrganizzazione, ConsentiSospensioneChiamate"
																								TestoQuery = TestoQuery & " from Contratti"
																								TestoQuery = TestoQuery & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
																								TestoQuery = TestoQuery & "   and SIDContratto = '" & SIDContratto.ToString & "'"
																								CommandoSql = New SqlCommand(TestoQuery, LiveConnection)
																								CommandoSql.Transaction = Tran
																								Passo = 9
																								Try
																									LetturaComando = CommandoSql.ExecuteReader()
																								Catch ex As Exception
																									SwErrore = CBool(1)
																									StringaErrore = "[" & TipoProceduraRichiamatore.ToString & " - " & (Right("0000" & Passo.ToString, 4)) & "] - " & ex.Message
																									OggettoPipe.Send(StringaErrore.ToString)
																								End Try
																								If Not SwErrore Then
																									With LetturaComando
																										If .HasRows Then
																											.Read()
																											i = 0
																											SIDOrganizzazioneTemporaneo = .GetGuid(i)
																											i = i + 1
																											ConsentiSospensioneChiamate = .GetBoolean(i)
																										End If
																										.Close()
																									End With
																									LetturaComando = Nothing
																									' A missing contract is tolerated only when the
																									' ticket has no supplier, otherwise -48. The chain
																									' that follows then chooses: supplier present and
																									' contract allows, or no supplier and the
																									' organisation allows, or the request is a
																									' reactivation; any of these allows the request. For
																									' example, a ticket with a supplier whose contract
																									' forbids suspension can still be reactivated, but a
																									' new suspension of it falls to -312.
																									If SIDOrganizzazioneTemporaneo = SIDOrganizzazione Or SIDFornitoreSupportoTemporaneo = GUID_NULLO Then
																										'
																										' Verifico se la chiamata ha un contratto
																										'
																										If SIDFornitoreSupportoTemporaneo <> GUID_NULLO And ConsentiSospensioneChiamate Then
																											SiTrattaDiSospensioneTemporizzata = CBool(1)
																										ElseIf SIDFornitoreSupportoTemporaneo = GUID_NULLO And ChiamateSenzaFornitoreEContrattoConsentiSospensioneChiamate Then
																											SiTrattaDiSospensioneTemporizzata = CBool(1)
																										ElseIf SIDSospensione = GUID_NULLO Then
																											SiTrattaDiSospensioneTemporizzata = CBool(1)
																										Else
																											SiTrattaDiSospensioneTemporizzata = CBool(0)
																										End If
																										' When the request is not allowed, the code returns
																										' -312 if the ticket carries a contract and -313
																										' when SIDContratto is GUID_NULLO.
																										If SiTrattaDiSospensioneTemporizzata Then
																											'
																											' Incremento il progressivo modifiche UltimoProgressivoModifica
																											'
																											If AttivaLogChiamate Then
																												' The modification counter advances only when call
																												' logging is on; the updates below always write
																												' UltimoProgressivoModifica back, so with logging
																												' off the stored value is rewritten unchanged. For
																												' example, a stored 7 becomes 8 in both the row and
																												' StoricoChiamateLogModifiche when logging is on.
																												UltimoProgressivoModifica = UltimoProgressivoModifica + 1
																											End If
																											SwRichiamaProcedura = CBool(0)
																											' Compared before any write, so it reflects the type
																											' stored on the ticket when the call began; it is
																											' consulted only in the already-suspended branch.
																											If SIDSospensioneCorrente <> SIDSospensione Then
																												SwRichiamaProcedura = CBool(1)
																											End If
																											' The ticket must have been last modified strictly
																											' before this call's timestamp; a DataModifica equal
																											' to or later than ValoreTemporaneo returns -127.
																											If DataUltimaModificaStoricoChiamate < ValoreTemporaneo Then
																												' Tickets held by the administrative or
																												' ticket-reopening suspension types cannot be
																												' changed here and return -95.
																												If SIDSospensioneCorrente <> GUID_SOSPENSIONE_AMMINISTRATIVA And _
																													SIDSospensioneCorrente <> GUID_SOSPENSIONE_RIAPERTURA_TICKET Then
																													' GUID_SISTEMA cannot be requested as the suspension
																													' type; such a request returns -99.
																													If SIDSospensione <> GUID_SISTEMA Then
																														SIDOrganizzazioneTemporaneo = GUID_NULLO
																														TestoQuery = "select SIDOrganizzazione"
																														TestoQuery = TestoQuery & " from TipiSospensione"
																														TestoQuery = TestoQuery & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
																														' Confirms that the requested suspension type exists
																														' for this organisation; the reactivation request
																														' (GUID_NULLO) passes even without a match, and an
																														' unknown type returns -124.
																														TestoQuery = TestoQuery & " and SIDSospensione = '" & SIDSospensione.ToString & "'"
																														CommandoSql = New SqlCommand(TestoQuery, LiveConnection)
																														CommandoSql.Transaction = Tran
																														Passo = 10
																														Try
																															LetturaComando = CommandoSql.ExecuteReader()
																														Catch ex As Exception
																															SwErrore = CBool(1)
																															StringaErrore = "[" & TipoProceduraRichiamatore.ToString & " - " & (Right("0000" & Passo.ToString, 4)) & "] - " & ex.Message
																															OggettoPipe.Send(StringaErrore.ToString)
																														End Try
																														If Not SwErrore Then
																															With LetturaComando
																																If .HasRows Then
																																	.Read()
																																	SIDOrganizzazioneTemporaneo = .GetGuid(0)
																																End If
																																.Close()
																															End With
																															LetturaComando = Nothing
																															If SIDOrganizzazioneTemporaneo = SIDOrganizzazione Or SIDSospensione = GUID_NULLO Then
																																' When SwControllaOperatore is True, the ticket's
																																' assigned operator must also be the caller,
																																' compared through BinaryToString of both SIDs;
																																' otherwise -88. When it is False this test always
																																' passes.
																																If Not SwControllaOperatore Or SwControllaOperatore And BinaryToString(SIDOperatoreModificaLetto) = BinaryToString(SIDOperatoreModifica) Then
																																	SIDOrganizzazioneTemporaneo = GUID_NULLO
																																	TestoQuery = "select SIDOrganizzazione"
																																	TestoQuery = TestoQuery & " from StoricoChiamate"
																																	TestoQuery = TestoQuery & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
																																	TestoQuery = TestoQuery & "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
																																	TestoQuery = TestoQuery & "   and AnnoRiferimento = " & AnnoRiferimento.ToString
																																	TestoQuery = TestoQuery & "   and NumeroChiamata = " & NumeroChiamata.ToString
																																	' Matching only when DataSospensione is NULL tells
																																	' whether the ticket is currently suspended: a found
																																	' row means it is not, and the branches below split
																																	' on that.
																																	TestoQuery = TestoQuery & "   and DataSospensione is null"
																																	CommandoSql = New SqlCommand(TestoQuery, LiveConnection)
																																	CommandoSql.Transaction = Tran
																																	Passo = 11
																																	Try
																																		LetturaComando = CommandoSql.ExecuteReader()
																																	Catch ex As Exception
																																		SwErrore = CBool(1)
																																		StringaErrore = "[" & TipoProceduraRichiamatore.ToString & " - " & (Right("0000" & Passo.ToString, 4)) & "] - " & ex.Message
																																		OggettoPipe.Send(StringaErrore.ToString)
																																	End Try
																																	If Not SwErrore Then
																																		With LetturaComando
																																			If .HasRows Then
																																				.Read()
																																				SIDOrganizzazioneTemporaneo = .GetGuid(0)
																																			End If
																																			.Close()
																																		End With
																																		LetturaComando = Nothing
																																		' Not currently suspended: a real type starts a new
																																		' suspension, while a reactivation returns -130.
																																		' Already suspended: any type other than
																																		' GUID_SISTEMA is handled by the branch at the
																																		' matching ElseIf, and the remaining case returns
																																		' -99.
																																		If SIDOrganizzazioneTemporaneo = SIDOrganizzazione Then
																																			If SIDSospensione <> GUID_NULLO Then
																																				' Suspension writes are allowed only on the server
																																				' named in TicketServerSospensione; elsewhere the
																																				' call returns -129.
																																				If TicketServerSospensione.Trim.ToUpper = ServerName.Trim.ToUpper Then
																																					' A new suspension takes the next period number, and
																																					' the same number is written both to StoricoChiamate
																																					' and to the new StoricoChiamatePeriodiSospensione
																																					' row: a ticket suspended for the first time goes
																																					' from 0 to period 1.
																																					UltimoProgressivoSospensione = UltimoProgressivoSospensione + 1
																																					TestoQuery = "update StoricoChiamate"
																																					TestoQuery = TestoQuery & " set SIDOperatoreSospensione = " & BinaryToSQLString(SIDOperatoreModifica) & ","
																																					TestoQuery = TestoQuery & "   DataSospensione = " & TimeToSQLString(ValoreTemporaneo) & ","
																																					TestoQuery = TestoQuery & "   SIDSospensione = '" & SIDSospensione.ToString & "',"
																																					TestoQuery = TestoQuery & "   DataModifica = " & TimeToSQLString(ValoreTemporaneo) & ","
																																					' If the ticket was in processing, its
																																					' DataLavorazioneCorrente is cleared in the same
																																					' update, since suspension ends the processing
																																					' period closed below.
																																					If DataLavorazioneCorrente <> DATA_DUMMY Then
																																						TestoQuery = TestoQuery & "   DataLavorazioneCorrente = NULL,"
																																					End If
																																					TestoQuery = TestoQuery & "   SIDOperatoreModifica = " & BinaryToSQLString(SIDOperatoreModifica) & ","
																																					TestoQuery = TestoQuery & "   UltimoProgressivoModifica = " & UltimoProgressivoModifica & ","
																																					TestoQuery = TestoQuery & "   UltimoProgressivoSospensione = " & UltimoProgressivoSospensione
																																					TestoQuery = TestoQuery & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
																																					TestoQuery = TestoQuery & "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
																																					TestoQuery = TestoQuery & "   and AnnoRiferimento = " & AnnoRiferimento.ToString
																																					TestoQuery = TestoQuery & "   and NumeroChiamata = " & NumeroChiamata.ToString
																																					CommandoSql = New SqlCommand(TestoQuery, LiveConnection)
																																					CommandoSql.Transaction = Tran
																																					Passo = 12
																																					Try
																																						CommandoSql.ExecuteNonQuery()
																																					Catch ex As Exception
																																						SwErrore = CBool(1)
																																						StringaErrore = "[" & TipoProceduraRichiamatore.ToString & " - " & (Right("0000" & Passo.ToString, 4)) & "] - " & ex.Message
																																						OggettoPipe.Send(StringaErrore.ToString)
																																					End Try
																																					If Not SwErrore Then
																																						' Opens the suspension period with the same number,
																																						' type, timestamp and operator; reactivation later
																																						' closes this row by filling DataRiattivazione.
																																						TestoQuery = "insert into StoricoChiamatePeriodiSospensione"
																																						TestoQuery = TestoQuery & " (SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,  ProgressivoSospensione,"
																																						TestoQuery = TestoQuery & " SIDSospensione, DataSospensione, SIDOperatoreSospensione)"
																																						TestoQuery = TestoQuery & " values('" & SIDOrganizzazione.ToString & "',"
																																						TestoQuery = TestoQuery & "'" & SIDTipoChiamata.ToString & "',"
																																						TestoQuery = TestoQuery & AnnoRiferimento.ToString & ","
																																						TestoQuery = TestoQuery & NumeroChiamata.ToString & ","
																																						TestoQuery = TestoQuery & UltimoProgressivoSospensione & ","
																																						TestoQuery = TestoQuery & "'" & SIDSospensione.ToString & "',"
																																						TestoQuery = TestoQuery & TimeToSQLString(ValoreTemporaneo) & ","
																																						TestoQuery = TestoQuery & BinaryToSQLString(SIDOperatoreModifica) & ")"
																																						CommandoSql = New SqlCommand(TestoQuery, LiveConnection)
																																						CommandoSql.Transaction = Tran
																																						Passo = 13
																																						Try
																																							CommandoSql.ExecuteNonQuery()
																																						Catch ex As Exception
																																							SwErrore = CBool(1)
																																							StringaErrore = "[" & TipoProceduraRichiamatore.ToString & " - " & (Right("0000" & Passo.ToString, 4)) & "] - " & ex.Message
																																							OggettoPipe.Send(StringaErrore.ToString)
																																						End Try
																																						If Not SwErrore Then
																																							SwErroreSelectTabellaAttivita = CBool(0)
																																							' A ticket in processing needs its open processing
																																							' period closed, which may only happen on the server
																																							' named in TicketServerLavorazione.
																																							If DataLavorazioneCorrente <> DATA_DUMMY Then
																																								If TicketServerLavorazione.Trim.ToUpper = ServerName.Trim.ToUpper Then
																																									REM Esiste una riga di lavorazione, registrata, non confermata
																																									REM Aggiorno la data fine lavorazione sullo storico periodi lavorazione
																																									TestoQuery = "update StoricoChiamatePeriodiLavorazione"
																																									TestoQuery = TestoQuery & "   set DataFineLavorazione = " & TimeToSQLString(ValoreTemporaneo)
																																									TestoQuery = TestoQuery & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
																																									TestoQuery = TestoQuery & "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
																																									TestoQuery = TestoQuery & "   and AnnoRiferimento = " & AnnoRiferimento.ToString
																																									TestoQuery = TestoQuery & "   and NumeroChiamata = " & NumeroChiamata.ToString
																																									' The open processing row is the one numbered
																																									' UltimoProgressivoLavorazione, which receives
																																									' ValoreTemporaneo as its end date.
																																									TestoQuery = TestoQuery & "   and ProgressivoLavorazione = " & UltimoProgressivoLavorazione.ToString
																																									CommandoSql = New SqlCommand(TestoQuery, LiveConnection)
																																									CommandoSql.Transaction = Tran
																																									Passo = 14
																																									Try
																																										CommandoSql.ExecuteNonQuery()
																																									Catch ex As Exception
																																										SwErrore = CBool(1)
																																										StringaErrore = "[" & TipoProceduraRichiamatore.ToString & " - " & (Right("0000" & Passo.ToString, 4)) & "] - " & ex.Message
																																										OggettoPipe.Send(StringaErrore.ToString)
																																									End Try
																																									If SwErrore Then
																																										SwErroreSelectTabellaAttivita = CBool(1)
																																										Ritorno = -1
																																									End If
																																								Else
																																									REM Non ho la possibilità di chiudere una riga di lavorazione
																																									REM Setto pertanto il flag di errore
																																									SwErroreSelectTabellaAttivita = CBool(1)
																																									' On any other server the processing period cannot
																																									' be closed, so the code sets -302 and the flag
																																									' below sends it to rollback while keeping that
																																									' code.
																																									Ritorno = -302
																																								End If
																																							End If
																																							' SwErroreSelectTabellaAttivita covers both a failed
																																							' processing update (-1) and the wrong server
																																							' (-302); in either case the Else rolls back and
																																							' leaves Ritorno as already set.
																																							If Not SwErroreSelectTabellaAttivita Then
																																								REM Scrivo il testo gobale se presente
																																								If Not TestoWorkinfo.IsNull AndAlso TestoWorkinfo.ToString.Trim <> "" Then
																																									TestoQuery = "insert into StoricoChiamateWorkLog"
																																									TestoQuery = TestoQuery & " (SIDOrganizzazione,"
																																									TestoQuery = TestoQuery & " SIDTipoChiamata,"
																																									TestoQuery = TestoQuery & " AnnoRiferimento,"
																																									TestoQuery = TestoQuery & " NumeroChiamata,"
																																									TestoQuery = TestoQuery & " DataCreazione,"
																																									TestoQuery = TestoQuery & " SIDUnico,"
																																									TestoQuery = TestoQuery & " TestoWorkInfo,"
																																									TestoQuery = TestoQuery & " SwPublic,"
																																									TestoQuery = TestoQuery & " SIDOperatoreCreazione)"
																																									TestoQuery = TestoQuery & " values('" & SIDOrganizzazione.ToString & "',"
																																									TestoQuery = TestoQuery & "'" & SIDTipoChiamata.ToString & "',"
																																									TestoQuery = TestoQuery & AnnoRiferimento.ToString & ","
																																									TestoQuery = TestoQuery & NumeroChiamata.ToString & ","
																																									TestoQuery = TestoQuery & TimeToSQLString(ValoreTemporaneo) & ","
																																									TestoQuery = TestoQuery & "'" & Guid.NewGuid.ToString & "',"
																																									' The free text goes through the @TestoWorkInfo
																																									' parameter instead of being concatenated, so quotes
																																									' in it cannot break the insert statement.
																																									TestoQuery = TestoQuery & "@TestoWorkInfo,"
																																									' SqlBoolean converted to SqlByte prints as 1 or 0,
																																									' which is how the visibility flag is stored.
																																									TestoQuery = TestoQuery & SwPublic.ToSqlByte.ToString & ","
																																									TestoQuery = TestoQuery & BinaryToSQLString(SIDOperatoreModifica) & ")"
																																									CommandoSql = New SqlCommand(TestoQuery, LiveConnection)
																																									CommandoSql.Parameters.Add("@TestoWorkInfo", SqlDbType.NVarChar, -1).Value = TestoWorkinfo.ToString
																																									CommandoSql.Transaction = Tran
																																									Passo = 15
																																									Try
																																										CommandoSql.ExecuteNonQuery()
																																									Catch ex As Exception
																																										SwErrore = CBool(1)
																																										Ritorno = -1
																																										StringaErrore = "[" & TipoProceduraRichiamatore.ToString & " - " & (Right("0000" & Passo.ToString, 4)) & "] - " & ex.Message
																																										OggettoPipe.Send(StringaErrore.ToString)
																																									End Try
																																								End If
																																								If Not SwErrore Then
																																									' When call logging is off, none of the log rows are
																																									' written and the code goes straight to the
																																									' notifications.
																																									If AttivaLogChiamate Then
																																										If TicketServerModifica.Trim.ToUpper = ServerName.Trim.ToUpper Then
																																											' Reading the status through the same transaction
																																											' shows the effect of the update already made, so
																																											' comparing it with the status read at the start
																																											' reveals whether this suspension changed it.
																																											StatusTicketCorrente = Tran_LeggiStatoChiamata(LiveConnection, Tran, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata)
																																											If StatusTicketPrecedente <> StatusTicketCorrente Then
																																												TestoQuery = "update StoricoChiamate"
																																												' The status log counter is bumped on the ticket
																																												' first, and the new log row below is inserted with
																																												' the same number,
																																												' UltimoProgressivoLogStatoEAssegnazioni + 1.
																																												TestoQuery = TestoQuery & " set UltimoProgressivoLogStatoEAssegnazioni = " & (UltimoProgressivoLogStatoEAssegnazioni + 1).ToString
																																												TestoQuery = TestoQuery & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
																																												TestoQuery = TestoQuery & "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
																																												TestoQuery = TestoQuery & "   and AnnoRiferimento = " & AnnoRiferimento.ToString
																																												TestoQuery = TestoQuery & "   and NumeroChiamata = " & NumeroChiamata.ToString
																																												CommandoSql = New SqlCommand(TestoQuery, LiveConnection)
																																												CommandoSql.Transaction = Tran
																																												Passo = 16
																																												Try
																																													CommandoSql.ExecuteNonQuery()
																																												Catch ex As Exception
																																													SwErrore = CBool(1)
																																													Ritorno = -1
																																													StringaErrore = "[" & TipoProceduraRichiamatore.ToString & " - " & (Right("0000" & Passo.ToString, 4)) & "] - " & ex.Message
																																													OggettoPipe.Send(StringaErrore.ToString)
																																												End Try
																																												If Not SwErrore Then
																																													TestoQuery = "insert into StoricoChiamateLogStatoEAssegnazioni"
																																													TestoQuery = TestoQuery & "   (SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, Progressivo,"
																																													TestoQuery = TestoQuery & "   StatoChiamata, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2,"
																																													TestoQuery = TestoQuery & "   SIDGruppoSupporto, SIDOperatoreAssegnato,"
																																													TestoQuery = TestoQuery & "   DataModifica, SIDOperatoreModifica)"
																																													TestoQuery = TestoQuery & " values('" & SIDOrganizzazione.ToString & "',"
																																													TestoQuery = TestoQuery & "'" & SIDTipoChiamata.ToString & "',"
																																													TestoQuery = TestoQuery & AnnoRiferimento.ToString & ","
																																													TestoQuery = TestoQuery & NumeroChiamata.ToString & ","
																																													TestoQuery = TestoQuery & (UltimoProgressivoLogStatoEAssegnazioni + 1).ToString & ","
																																													' The logged status is computed inside the insert by
																																													' dbo.FNTicketStatus, so it reflects the ticket
																																													' after this call's updates.
																																													TestoQuery = TestoQuery & "dbo.FNTicketStatus('" & SIDOrganizzazione.ToString & "',"
																																													TestoQuery = TestoQuery & "'" & SIDTipoChiamata.ToString & "',"
																																													TestoQuery = TestoQuery & AnnoRiferimento.ToString & ","
																																													TestoQuery = TestoQuery & NumeroChiamata.ToString & "),"
																																													TestoQuery = TestoQuery & "'" & SIDTipoGruppoSupporto1.ToString & "',"
																																													TestoQuery = TestoQuery & "'" & SIDTipoGruppoSupporto2.ToString & "',"
																																													TestoQuery = TestoQuery & "'" & SIDGruppoSupporto.ToString & "',"
																																													' When BinaryToString of the assigned operator
																																													' yields "00", the log stores null as
																																													' SIDOperatoreAssegnato; otherwise it stores that
																																													' SID.
																																													If BinaryToString(SIDOperatoreModificaLetto) <> "00" Then
																																														TestoQuery = TestoQuery & BinaryToSQLString(SIDOperatoreModificaLetto) & ","
																																													Else
																																														TestoQuery = TestoQuery & "null,"
																																													End If
																																													TestoQuery = TestoQuery & TimeToSQLString(ValoreTemporaneo) & ","
																																													TestoQuery = TestoQuery & BinaryToSQLString(SIDOperatoreModifica) & ")"
																																													CommandoSql = New SqlCommand(TestoQuery, LiveConnection)
																																													CommandoSql.Transaction = Tran
																																													Passo = 17
																																													Try
																																														CommandoSql.ExecuteNonQuery()
																																													Catch ex As Exception
																																														SwErrore = CBool(1)
																																														Ritorno = -1
																																														StringaErrore = "[" & TipoProceduraRichiamatore.ToString & " - " & (Right("0000" & Passo.ToString, 4)) & "] - " & ex.Message
																																														OggettoPipe.Send(StringaErrore.ToString)
																																													End Try
																																												Else
																																													Ritorno = -1
																																												End If
																																											End If
																																											If Not SwErrore Then
																																												REM Scrivo la riga nello storico chiamate log modifiche
																																												TestoQuery = "insert into StoricoChiamateLogModifiche"
																																												TestoQuery = TestoQuery & " (SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, ProgressivoModifica,"
																																												TestoQuery = TestoQuery & " DataModifica, SIDOperatoreModifica)"
																																												TestoQuery = TestoQuery & " values('" & SIDOrganizzazione.ToString & "',"
																																												TestoQuery = TestoQuery & "'" & SIDTipoChiamata.ToString & "',"
																																												TestoQuery = TestoQuery & AnnoRiferimento.ToString & ", " & NumeroChiamata.ToString & ", "
																																												TestoQuery = TestoQuery & UltimoProgressivoModifica & ","
																																												TestoQuery = TestoQuery & TimeToSQLString(ValoreTemporaneo) & ","
																																												TestoQuery = TestoQuery & BinaryToSQLString(SIDOperatoreModifica) & ")"
																																												CommandoSql = New SqlCommand(TestoQuery, LiveConnection)
																																												CommandoSql.Transaction = Tran
																																												Passo = 18
																																												Try
																																													CommandoSql.ExecuteNonQuery()
																																												Catch ex As Exception
																																													SwErrore = CBool(1)
																																													Ritorno = -1
																																													StringaErrore = "[" & TipoProceduraRichiamatore.ToString & " - " & (Right("0000" & Passo.ToString, 4)) & "] - " & ex.Message
																																													OggettoPipe.Send(StringaErrore.ToString)
																																												End Try
																																											End If
																																											If Not SwErrore Then
																																												If StatusTicketPrecedente <> StatusTicketCorrente Then
																																													' StringaModificaChiamataTesto returns SQL text that
																																													' is executed as is; here it records the status
																																													' change with the old and new enum values written as
																																													' their byte numbers.
																																													TestoQuery = FunzioniLogModifiche.StringaModificaChiamataTesto(SIDOrganizzazione,
																																																											SIDTipoChiamata,
																																																											AnnoRiferimento,
																																																											NumeroChiamata,
																																																											UltimoProgressivoModifica,
																																																											CodiceCampoModificatoInChiamata.CampoStatusChiamata,
																																																											CByte(StatusTicketPrecedente).ToString,
																																																											CByte(StatusTicketCorrente).ToString)
																																													CommandoSql = New SqlCommand(TestoQuery, LiveConnection)
																																													CommandoSql.Transaction = Tran
																																													Passo = 19
																																													Try
																																														CommandoSql.ExecuteNonQuery()
																																													Catch exc As Exception
																																														SwErrore = CBool(1)
																																														Ritorno = -1
																																														StringaErrore = "[" & TipoProceduraRichiamatore.ToString & " - " & (Right("0000" & Passo.ToString, 4)) & "] - " & exc.Message
																																														OggettoPipe.Send(StringaErrore.ToString)
																																													End Try
																																												End If
																																											End If
																																											If Not SwErrore Then
																																												REM SIDSospensioneCorrente: la registro se vario la sospensione
																																												If SIDSospensioneCorrente <> SIDSospensione Then
																																													' Records the change of suspension type from the
																																													' value read at the start to the requested one.
																																													TestoQuery = FunzioniLogModifiche.StringaModificaChiamataTesto(SIDOrganizzazione,
																																																											SIDTipoChiamata,
																																																											AnnoRiferimento,
																																																											NumeroChiamata,
																																																											UltimoProgressivoModifica,
																																																											CodiceCampoModificatoInChiamata.CampoSIDSospensione,
																																																											SIDSospensioneCorrente.ToString,
																																																											SIDSospensione.ToString)
																																													CommandoSql = New SqlCommand(TestoQuery, LiveConnection)
																																													CommandoSql.Transaction = Tran
																																													Passo = 20
																																													Try
																																														CommandoSql.ExecuteNonQuery()
																																													Catch exc As Exception
																																														SwErrore = CBool(1)
																																														Ritorno = -1
																																														StringaErrore = "[" & TipoProceduraRichiamatore.ToString & " - " & (Right("0000" & Passo.ToString, 4)) & "] - " & exc.Message
																																														OggettoPipe.Send(StringaErrore.ToString)
																																													End Try
																																												End If
																																											End If
																																											If Not SwErrore Then
																																												REM DataSospensioneCorrente: la registro se vario la data di sospensione
																																												If DataSospensioneCorrente <> ValoreTemporaneo Then
																																													' Records the suspension date moving from its
																																													' previous value (DATA_DUMMY if there was none) to
																																													' ValoreTemporaneo.
																																													TestoQuery = FunzioniLogModifiche.StringaModificaChiamataData(SIDOrganizzazione,
																																																											SIDTipoChiamata,
																																																											AnnoRiferimento,
																																																											NumeroChiamata,
																																																											UltimoProgressivoModifica,
																																																											CodiceCampoModificatoInChiamata.CampoDataSospensione,
																																																											DataSospensioneCorrente,
																																																											ValoreTemporaneo)
																																													CommandoSql = New SqlCommand(TestoQuery, LiveConnection)
																																													CommandoSql.Transaction = Tran
																																													Passo = 21
																																													Try
																																														CommandoSql.ExecuteNonQuery()
																																													Catch exc As Exception
																																														SwErrore = CBool(1)
																																														Ritorno = -1
																																														StringaErrore = "[" & TipoProceduraRichiamatore.ToString & " - " & (Right("0000" & Passo.ToString, 4)) & "] - " & exc.Message
																																														OggettoPipe.Send(StringaErrore.ToString)
																																													End Try
																																												End If
																																											End If
																																											If Not SwErrore Then
																																												If DataLavorazioneCorrente <> DATA_DUMMY Then
																																													' Records the processing date being cleared: the old
																																													' DataLavorazioneCorrente becomes DATA_DUMMY.
																																													TestoQuery = FunzioniLogModifiche.StringaModificaChiamataData(SIDOrganizzazione,
																																																											SIDTipoChiamata,
																																																											AnnoRiferimento,
																																																											NumeroChiamata,
																																																											UltimoProgressivoModifica,
																																																											CodiceCampoModificatoInChiamata.CampoDataLavorazioneCorrente,
																																																											DataLavorazioneCorrente,
																																																											DATA_DUMMY)
																																													CommandoSql = New SqlCommand(TestoQuery, LiveConnection)
																																													CommandoSql.Transaction = Tran
																																													Passo = 22
																																													Try
																																														CommandoSql.ExecuteNonQuery()
																																													Catch exc As Exception
																																														SwErrore = CBool(1)
																																														Ritorno = -1
																																														StringaErrore = "[" & TipoProceduraRichiamatore.ToString & " - " & (Right("0000" & Passo.ToString, 4)) & "] - " & exc.Message
																																														OggettoPipe.Send(StringaErrore.ToString)
																																													End Try
																																												End If
																																											End If
																																										Else
																																											' With logging on but this server different from
																																											' TicketServerModifica, nothing can be logged, so
																																											' the whole suspension rolls back with -94.
																																											SwErrore = CBool(1)
																																											Ritorno = -94
																																										End If
																																									End If
																																									If Not SwErrore Then
																																										' 12 marks a successful new suspension; the
																																										' notifications below may still lower it to 20
																																										' without undoing the writes.
																																										Ritorno = 12
																																										' OggettoMail receives the open connection and
																																										' transaction, so messages are prepared before
																																										' Tran.Commit; a False result changes only Ritorno.
																																										OggettoMailInvio = New OggettoMail(LiveConnection, Tran, SIDOrganizzazione)
																																										If DataLavorazioneCorrente <> DATA_DUMMY Then
																																											' Processing time is the gap between the start of
																																											' processing and this call: processing begun at
																																											' 10:00 and suspended at 10:45 reports 45 minutes to
																																											' the stop-processing message.
																																											TempoPerChiamateSospese = ValoreTemporaneo.Subtract(DataLavorazioneCorrente.Value)
																																											If Not OggettoMailInvio.InviaMessaggi_TicketArrestaLavorazione(SIDTipoChiamata,
																																																					AnnoRiferimento,
																																																					NumeroChiamata,
																																																					StatusTicketPrecedente,
																																																					TempoPerChiamateSospese,
																																																					TestoWorkinfo,
																																																					SwPublic) _
																																												Then
																																												Ritorno = 20
																																											End If
																																										End If
																																										' The suspension message receives the type, date and
																																										' suspending login read before the update, not the
																																										' values just written.
																																										If Not OggettoMailInvio.InviaMessaggi_TicketSospensione(SIDTipoChiamata,
																																																	AnnoRiferimento,
																																																	NumeroChiamata,
																																																	StatusTicketPrecedente,
																																																	SIDSospensioneCorrente,
																																																	DataSospensioneCorrente,
																																																	CStr(TestoSospensioneGlobale),
																																																	TestoWorkinfo,
																																																	SwPublic) _
																																											Then
																																											Ritorno = 20
																																										End If
																																										' Commit happens only after every write and both
																																										' notifications; a notification failure leaves 20 in
																																										' Ritorno but the changes are still committed.
																																										Tran.Commit()
																																									Else
																																										Tran.Rollback()
																																									End If
																																								Else
																																									Tran.Rollback()
																																									Ritorno = -1
																																								End If
																																							Else
																																								' Ritorno already holds -1 or -302 from the
																																								' processing-period step, so only the rollback
																																								' remains.
																																								Tran.Rollback()
																																							End If
																																						Else
																																							Tran.Rollback()
																																							Ritorno = -1
																																						End If
																																					Else
																																						Tran.Rollback()
																																						Ritorno = -1
																																					End If
																																				Else
																																					' The suspension server check failed for a new
																																					' suspension, so nothing was written and the call
																																					' returns -129.
																																					Tran.Rollback()
																																					Ritorno = -129
																																				End If
																																			Else
																																				' A reactivation was requested for a ticket that is
																																				' not suspended, which returns -130.
																																				Tran.Rollback()
																																				Ritorno = -130
																																			End If
																																		ElseIf SIDSospensione <> GUID_SISTEMA Then
																																			' Changes to an existing suspension are also limited
																																			' to the TicketServerSospensione server; elsewhere
																																			' they return -129.
																																			If TicketServerSospensione.Trim.ToUpper = ServerName.Trim.ToUpper Then
																																				If Not TestoWorkinfo.IsNull AndAlso TestoWorkinfo.ToString.Trim <> "" Then
																																					TestoQuery = "insert into StoricoChiamateWorkLog"
																																					TestoQuery = TestoQuery & " (SIDOrganizzazione,"
																																					TestoQuery = TestoQuery & " SIDTipoChiamata,"
																																					TestoQuery = TestoQuery & " AnnoRiferimento,"
																																					TestoQuery = TestoQuery & " NumeroChiamata,"
																																					TestoQuery = TestoQuery & " DataCreazione,"
																																					TestoQuery = TestoQuery & " SIDUnico,"
																																					TestoQuery = TestoQuery & " TestoWorkInfo,"
																																					TestoQuery = TestoQuery & " SwPublic,"
																																					TestoQuery = TestoQuery & " SIDOperatoreCreazione)"
																																					TestoQuery = TestoQuery & " values('" & SIDOrganizzazione.ToString & "',"
																																					TestoQuery = TestoQuery & "'" & SIDTipoChiamata.ToString & "',"
																																					TestoQuery = TestoQuery & AnnoRiferimento.ToString & ","
																																					TestoQuery = TestoQuery & NumeroChiamata.ToString & ","
																																					TestoQuery = TestoQuery & TimeToSQLString(ValoreTemporaneo) & ","
																																					TestoQuery = TestoQuery & "'" & Guid.NewGuid.ToString & "',"
																																					TestoQuery = TestoQuery & "@TestoWorkInfo,"
																																					TestoQuery = TestoQuery & SwPublic.ToSqlByte.ToString & ","
																																					TestoQuery = TestoQuery & BinaryToSQLString(SIDOperatoreModifica) & ")"
																																					CommandoSql = New SqlCommand(TestoQuery, LiveConnection)
																																					CommandoSql.Parameters.Add("@TestoWorkInfo", SqlDbType.NVarChar, -1).Value = TestoWorkinfo.ToString
																																					CommandoSql.Transaction = Tran
																																					' A failed work-log insert here sets only SwErrore;
																																					' Ritorno gets -1 from the Else further down.
																																					Passo = 23
																																					Try
																																						CommandoSql.ExecuteNonQuery()
																																					Catch ex As Exception
																																						SwErrore = CBool(1)
																																						StringaErrore = "[" & TipoProceduraRichiamatore.ToString & " - " & (Right("0000" & Passo.ToString, 4)) & "] - " & ex.Message
																																						OggettoPipe.Send(StringaErrore.ToString)
																																					End Try
																																				End If
																																				If Not SwErrore Then
																																					' Reactivation clears the suspension operator, type
																																					' and date on the ticket, then closes the open
																																					' suspension period.
																																					If SIDSospensione = GUID_NULLO Then
																																						TestoQuery = "update StoricoChiamate"
																																						TestoQuery = TestoQuery & " set SIDOperatoreSospensione = NULL,"
																																						TestoQuery = TestoQuery & "   SIDSospensione = NULL,"
																																						TestoQuery = TestoQuery & "   DataSospensione = NULL,"
																																						TestoQuery = TestoQuery & "   DataModifica = " & TimeToSQLString(ValoreTemporaneo) & ","
																																						TestoQuery = TestoQuery & "   SIDOperatoreModifica = " & BinaryToSQLString(SIDOperatoreModifica) & ","
																																						TestoQuery = TestoQuery & "   UltimoProgressivoModifica = " & UltimoProgressivoModifica
																																						TestoQuery = TestoQuery & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
																																						TestoQuery = TestoQuery & "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
																																						TestoQuery = TestoQuery & "   and AnnoRiferimento = " & AnnoRiferimento.ToString
																																						TestoQuery = TestoQuery & "   and NumeroChiamata = " & NumeroChiamata.ToString
																																						CommandoSql = New SqlCommand(TestoQuery, LiveConnection)
																																						CommandoSql.Transaction = Tran
																																						Passo = 24
																																						Try
																																							CommandoSql.ExecuteNonQuery()
																																						Catch ex As Exception
																																							SwErrore = CBool(1)
																																							StringaErrore = "[" & TipoProceduraRichiamatore.ToString & " - " & (Right("0000" & Passo.ToString, 4)) & "] - " & ex.Message
																																							OggettoPipe.Send(StringaErrore.ToString)
																																						End Try
																																						If Not SwErrore Then
																																							TestoQuery = "update StoricoChiamatePeriodiSospensione"
																																							' The period closed is the one numbered
																																							' UltimoProgressivoSospensione, not incremented
																																							' here: a ticket suspended once reopens period 1 by
																																							' filling its DataRiattivazione and
																																							' SIDOperatoreRiattivazione.
																																							TestoQuery = TestoQuery & " set DataRiattivazione = " & TimeToSQLString(ValoreTemporaneo) & ","
																																							TestoQuery = TestoQuery & "   SIDOperatoreRiattivazione = " & BinaryToSQLString(SIDOperatoreModifica)
																																							TestoQuery = TestoQuery & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
																																							TestoQuery = TestoQuery & "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
																																							TestoQuery = TestoQuery & "   and AnnoRiferimento = " & AnnoRiferimento.ToString
																																							TestoQuery = TestoQuery & "   and NumeroChiamata = " & NumeroChiamata.ToString
																																							TestoQuery = TestoQuery & "   and ProgressivoSospensione = " & UltimoProgressivoSospensione
																																							CommandoSql = New SqlCommand(TestoQuery, LiveConnection)
																																							CommandoSql.Transaction = Tran
																																							Passo = 25
																																							Try
																																								CommandoSql.ExecuteNonQuery()
																																							Catch ex As Exception
																																								SwErrore = CBool(1)
																																								StringaErrore = "[" & TipoProceduraRichiamatore.ToString & " - " & (Right("0000" & Passo.ToString, 4)) & "] - " & ex.Message
																																								OggettoPipe.Send(StringaErrore.ToString)
																																							End Try
																																							If Not SwErrore Then
																																								If AttivaLogChiamate Then
																																									If TicketServerModifica.Trim.ToUpper = ServerName.Trim.ToUpper Then
																																										' As in the suspension branch, the status is re-read
																																										' inside the transaction after the updates so that
																																										' only a real change of status is logged.
																																										StatusTicketCorrente = Tran_LeggiStatoChiamata(LiveConnection, Tran, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata)
																																										If StatusTicketPrecedente <> StatusTicketCorrente Then
																																											TestoQuery = "update StoricoChiamate"
																																											TestoQuery = TestoQuery & " set UltimoProgressivoLogStatoEAssegnazioni = " & (UltimoProgressivoLogStatoEAssegnazioni + 1).ToString
																																											TestoQuery = TestoQuery & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
																																											TestoQuery = TestoQuery & "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
																																											TestoQuery = TestoQuery & "   and AnnoRiferimento = " & AnnoRiferimento.ToString
																																											TestoQuery = TestoQuery & "   and NumeroChiamata = " & NumeroChiamata.ToString
																																											CommandoSql = New SqlCommand(TestoQuery, LiveConnection)
																																											CommandoSql.Transaction = Tran
																																											Passo = 26
																																											Try
																																												CommandoSql.ExecuteNonQuery()
																																											Catch ex As Exception
																																												SwErrore = CBool(1)
																																												StringaErrore = "[" & TipoProceduraRichiamatore.ToString & " - " & (Right("0000" & Passo.ToString, 4)) & "] - " & ex.Message
																																												OggettoPipe.Send(StringaErrore.ToString)
																																											End Try
																																											If Not SwErrore Then
																																												TestoQuery = "insert into StoricoChiamateLogStatoEAssegnazioni"
																																												TestoQuery = TestoQuery & "   (SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, Progressivo,"
																																												TestoQuery = TestoQuery & "   StatoChiamata, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2,"
																																												TestoQuery = TestoQuery & "   SIDGruppoSupporto, SIDOperatoreAssegnato,"
																																												TestoQuery = TestoQuery & "   DataModifica, SIDOperatoreModifica)"
																																												TestoQuery = TestoQuery & " values('" & SIDOrganizzazione.ToString & "',"
																																												TestoQuery = TestoQuery & "'" & SIDTipoChiamata.ToString & "',"
																																												TestoQuery = TestoQuery & AnnoRiferimento.ToString & ","
																																												TestoQuery = TestoQuery & NumeroChiamata.ToString & ","
																																												TestoQuery = TestoQuery & (UltimoProgressivoLogStatoEAssegnazioni + 1).ToString & ","
																																												TestoQuery = TestoQuery & "dbo.FNTicketStatus('" & SIDOrganizzazione.ToString & "',"
																																												TestoQuery = TestoQuery & "'" & SIDTipoChiamata.ToString & "',"
																																												TestoQuery = TestoQuery & AnnoRiferimento.ToString & ","
																																												TestoQuery = TestoQuery & NumeroChiamata.ToString & "),"
																																												TestoQuery = TestoQuery & "'" & SIDTipoGruppoSupporto1.ToString & "',"
																																												TestoQuery = TestoQuery & "'" & SIDTipoGruppoSupporto2.ToString & "',"
																																												TestoQuery = TestoQuery & "'" & SIDGruppoSupporto.ToString & "',"
																																												If BinaryToString(SIDOperatoreModificaLetto) <> "00" Then
																																													TestoQuery = TestoQuery & BinaryToSQLString(SIDOperatoreModificaLetto) & ","
																																												Else
																																													TestoQuery = TestoQuery & "null,"
																																												End If
																																												TestoQuery = TestoQuery & TimeToSQLString(ValoreTemporaneo) & ","
																																												TestoQuery = TestoQuery & BinaryToSQLString(SIDOperatoreModifica) & ")"
																																												CommandoSql = New SqlCommand(TestoQuery, LiveConnection)
																																												CommandoSql.Transaction = Tran
																																												Passo = 27
																																												Try
																																													CommandoSql.ExecuteNonQuery()
																																												Catch ex As Exception
																																													SwErrore = CBool(1)
																																													Ritorno = -1
																																													StringaErrore = "[" & TipoProceduraRichiamatore.ToString & " - " & (Right("0000" & Passo.ToString, 4)) & "] - " & ex.Message
																																													OggettoPipe.Send(StringaErrore.ToString)
																																												End Try
																																											Else
																																												Ritorno = -1
																																											End If
																																										End If
																																										If Not SwErrore Then
																																											TestoQuery = "insert into StoricoChiamateLogModifiche"
																																											TestoQuery = TestoQuery & " (SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, ProgressivoModifica,"
																																											TestoQuery = TestoQuery & " DataModifica, SIDOperatoreModifica)"
																																											TestoQuery = TestoQuery & " values('" & SIDOrganizzazione.ToString & "',"
																																											TestoQuery = TestoQuery & "'" & SIDTipoChiamata.ToString & "',"
																																											TestoQuery = TestoQuery & AnnoRiferimento.ToString & ", " & NumeroChiamata.ToString & ", "
																																											TestoQuery = TestoQuery & UltimoProgressivoModifica & ","
																																											TestoQuery = TestoQuery & TimeToSQLString(ValoreTemporaneo) & ","
																																											TestoQuery = TestoQuery & BinaryToSQLString(SIDOperatoreModifica) & ")"
																																											CommandoSql = New SqlCommand(TestoQuery, LiveConnection)
																																											CommandoSql.Transaction = Tran
																																											Passo = 28
																																											Try
																																												CommandoSql.ExecuteNonQuery()
																																											Catch ex As Exception
																																												SwErrore = CBool(1)
																																												Ritorno = -1
																																												StringaErrore = "[" & TipoProceduraRichiamatore.ToString & " - " & (Right("0000" & Passo.ToString, 4)) & "] - " & ex.Message
																																												OggettoPipe.Send(StringaErrore.ToString)
																																											End Try
																																										End If
																																										If Not SwErrore Then
																																											If StatusTicketPrecedente <> StatusTicketCorrente Then
																																												TestoQuery = FunzioniLogModifiche.StringaModificaChiamataTesto(SIDOrganizzazione,
																																																										SIDTipoChiamata,
																																																										AnnoRiferimento,
																																																										NumeroChiamata,
																																																										UltimoProgressivoModifica,
																																																										CodiceCampoModificatoInChiamata.CampoStatusChiamata,
																																																										CByte(StatusTicketPrecedente).ToString,
																																																										CByte(StatusTicketCorrente).ToString)
																																												CommandoSql = New SqlCommand(TestoQuery, LiveConnection)
																																												CommandoSql.Transaction = Tran
																																												Passo = 29
																																												Try
																																													CommandoSql.ExecuteNonQuery()
																																												Catch exc As Exception
																																													SwErrore = CBool(1)
																																													Ritorno = -1
																																													StringaErrore = "[" & TipoProceduraRichiamatore.ToString & " - " & (Right("0000" & Passo.ToString, 4)) & "] - " & exc.Message
																																													OggettoPipe.Send(StringaErrore.ToString)
																																												End Try
																																											End If
																																										End If
																																										If Not SwErrore Then
																																											REM SIDSospensioneCorrente: la registro se vario la sospensione
																																											If SIDSospensioneCorrente <> SIDSospensione Then
																																												' The new value of the suspension type is logged as
																																												' GUID_NULLO because reactivation removes it.
																																												TestoQuery = FunzioniLogModifiche.StringaModificaChiamataTesto(SIDOrganizzazione,
																																																										SIDTipoChiamata,
																																																										AnnoRiferimento,
																																																										NumeroChiamata,
																																																										UltimoProgressivoModifica,
																																																										CodiceCampoModificatoInChiamata.CampoSIDSospensione,
																																																										SIDSospensioneCorrente.ToString,
																																																										GUID_NULLO.ToString)
																																												CommandoSql = New SqlCommand(TestoQuery, LiveConnection)
																																												CommandoSql.Transaction = Tran
																																												Passo = 30
																																												Try
																																													CommandoSql.ExecuteNonQuery()
																																												Catch exc As Exception
																																													SwErrore = CBool(1)
																																													Ritorno = -1
																																													StringaErrore = "[" & TipoProceduraRichiamatore.ToString & " - " & (Right("0000" & Passo.ToString, 4)) & "] - " & exc.Message
																																													OggettoPipe.Send(StringaErrore.ToString)
																																												End Try
																																											End If
																																										End If
																																										If Not SwErrore Then
																																											REM DataSospensioneCorrente: la registro se vario la data
																																											If DataSospensioneCorrente <> ValoreTemporaneo Then
																																												' The suspension date is logged as cleared, moving
																																												' from its previous value to DATA_DUMMY.
																																												TestoQuery = FunzioniLogModifiche.StringaModificaChiamataData(SIDOrganizzazione,
																																																										SIDTipoChiamata,
																																																										AnnoRiferimento,
																																																										NumeroChiamata,
																																																										UltimoProgressivoModifica,
																																																										CodiceCampoModificatoInChiamata.CampoDataSospensione,
																																																										DataSospensioneCorrente,
																																																										DATA_DUMMY)
																																												CommandoSql = New SqlCommand(TestoQuery, LiveConnection)
																																												CommandoSql.Transaction = Tran
																																												Passo = 31
																																												Try
																																													CommandoSql.ExecuteNonQuery()
																																												Catch exc As Exception
																																													SwErrore = CBool(1)
																																													Ritorno = -1
																																													StringaErrore = "[" & TipoProceduraRichiamatore.ToString & " - " & (Right("0000" & Passo.ToString, 4)) & "] - " & exc.Message
																																													OggettoPipe.Send(StringaErrore.ToString)
																																												End Try
																																											End If
																																										End If
																																									Else
																																										SwErrore = CBool(1)
																																										' Logging is on but this server is not
																																										' TicketServerModifica, so the reactivation rolls
																																										' back with -94.
																																										Ritorno = -94
																																									End If
																																								End If
																																								If Not SwErrore Then
																																									OggettoMailInvio = New OggettoMail(LiveConnection, Tran, SIDOrganizzazione)
																																									' Reactivation ends with 2 when the reactivation
																																									' message succeeds and 20 when it does not, and
																																									' commits in both cases.
																																									If OggettoMailInvio.InviaMessaggi_TicketRiattivazione(SIDTipoChiamata,
																																													AnnoRiferimento,
																																													NumeroChiamata,
																																													StatusTicketPrecedente,
																																													SIDSospensioneCorrente,
																																													DataSospensioneCorrente,
																																													CStr(TestoSospensioneGlobale),
																																													TestoWorkinfo,
																																													SwPublic) _
																																									Then
																																										Ritorno = 2
																																									Else
																																										Ritorno = 20
																																									End If
																																									Tran.Commit()
																																								Else
																																									Tran.Rollback()
																																								End If
																																							Else
																																								Tran.Rollback()
																																								Ritorno = -1
																																							End If
																																						Else
																																							Tran.Rollback()
																																							Ritorno = -1
																																						End If
																																					ElseIf SwRichiamaProcedura Then
																																						' Changing the type of an ongoing suspension
																																						' rewrites only the type, suspending operator and
																																						' modification fields; DataSospensione is left
																																						' alone, so the suspension keeps its original start
																																						' time.
																																						TestoQuery = "update StoricoChiamate"
																																						TestoQuery = TestoQuery & " set SIDOperatoreSospensione = " & BinaryToSQLString(SIDOperatoreModifica) & ","
																																						TestoQuery = TestoQuery & "   SIDSospensione = '" & SIDSospensione.ToString & "',"
																																						TestoQuery = TestoQuery & "   DataModifica = " & TimeToSQLString(ValoreTemporaneo) & ","
																																						TestoQuery = TestoQuery & "   SIDOperatoreModifica = " & BinaryToSQLString(SIDOperatoreModifica) & ","
																																						TestoQuery = TestoQuery & "   UltimoProgressivoModifica = " & UltimoProgressivoModifica
																																						TestoQuery = TestoQuery & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
																																						TestoQuery = TestoQuery & "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
																																						TestoQuery = TestoQuery & "   and AnnoRiferimento = " & AnnoRiferimento.ToString
																																						TestoQuery = TestoQuery & "   and NumeroChiamata = " & NumeroChiamata.ToString
																																						CommandoSql = New SqlCommand(TestoQuery, LiveConnection)
																																						CommandoSql.Transaction = Tran
																																						Passo = 32
																																						Try
																																							CommandoSql.ExecuteNonQuery()
																																						Catch ex As Exception
																																							SwErrore = CBool(1)
																																							StringaErrore = "[" & TipoProceduraRichiamatore.ToString & " - " & (Right("0000" & Passo.ToString, 4)) & "] - " & ex.Message
																																							OggettoPipe.Send(StringaErrore.ToString)
																																						End Try
																																						If Not SwErrore Then
																																							' The open period numbered
																																							' UltimoProgressivoSospensione takes the new type,
																																							' so the period history matches the ticket.
																																							TestoQuery = "update StoricoChiamatePeriodiSospensione"
																																							TestoQuery = TestoQuery & " set SIDSospensione = '" & SIDSospensione.ToString & "'"
																																							TestoQuery = TestoQuery & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
																																							TestoQuery = TestoQuery & "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
																																							TestoQuery = TestoQuery & "   and AnnoRiferimento = " & AnnoRiferimento.ToString
																																							TestoQuery = TestoQuery & "   and NumeroChiamata = " & NumeroChiamata.ToString
																																							TestoQuery = TestoQuery & "   and ProgressivoSospensione = " & UltimoProgressivoSospensione
																																							CommandoSql = New SqlCommand(TestoQuery, LiveConnection)
																																							CommandoSql.Transaction = Tran
																																							Passo = 33
																																							Try
																																								CommandoSql.ExecuteNonQuery()
																																							Catch ex As Exception
																																								SwErrore = CBool(1)
																																								StringaErrore = "[" & TipoProceduraRichiamatore.ToString & " - " & (Right("0000" & Passo.ToString, 4)) & "] - " & ex.Message
																																								OggettoPipe.Send(StringaErrore.ToString)
																																							End Try
																																							If Not SwErrore Then
																																								If AttivaLogChiamate Then
																																									If TicketServerModifica.Trim.ToUpper = ServerName.Trim.ToUpper Then
																																										' This branch logs the modification header and the
																																										' type change only; it writes no status log row.
																																										TestoQuery = "insert into StoricoChiamateLogModifiche"
																																										TestoQuery = TestoQuery & " (SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, ProgressivoModifica,"
																																										TestoQuery = TestoQuery & " DataModifica, SIDOperatoreModifica)"
																																										TestoQuery = TestoQuery & " values('" & SIDOrganizzazione.ToString & "',"
																																										TestoQuery = TestoQuery & "'" & SIDTipoChiamata.ToString & "',"
																																										TestoQuery = TestoQuery & AnnoRiferimento.ToString & ", " & NumeroChiamata.ToString & ", "
																																										TestoQuery = TestoQuery & UltimoProgressivoModifica & ","
																																										TestoQuery = TestoQuery & TimeToSQLString(ValoreTemporaneo) & ","
																																										TestoQuery = TestoQuery & BinaryToSQLString(SIDOperatoreModifica) & ")"
																																										CommandoSql = New SqlCommand(TestoQuery, LiveConnection)
																																										CommandoSql.Transaction = Tran
																																										Passo = 34
																																										Try
																																											CommandoSql.ExecuteNonQuery()
																																										Catch ex As Exception
																																											SwErrore = CBool(1)
																																											StringaErrore = "[" & TipoProceduraRichiamatore.ToString & " - " & (Right("0000" & Passo.ToString, 4)) & "] - " & ex.Message
																																											OggettoPipe.Send(StringaErrore.ToString)
																																										End Try
																																										If Not SwErrore Then
																																											If SIDSospensioneCorrente <> SIDSospensione Then
																																												TestoQuery = FunzioniLogModifiche.StringaModificaChiamataTesto(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, UltimoProgressivoModifica, CodiceCampoModificatoInChiamata.CampoSIDSospensione, SIDSospensioneCorrente.ToString, SIDSospensione.ToString)
																																												CommandoSql = New SqlCommand(TestoQuery, LiveConnection)
																																												CommandoSql.Transaction = Tran
																																												Passo = 35
																																												Try
																																													CommandoSql.ExecuteNonQuery()
																																												Catch exc As Exception
																																													SwErrore = CBool(1)
																																													Ritorno = -1
																																													StringaErrore = "[" & TipoProceduraRichiamatore.ToString & " - " & (Right("0000" & Passo.ToString, 4)) & "] - " & exc.Message
																																													OggettoPipe.Send(StringaErrore.ToString)
																																												End Try
																																											End If
																																										Else
																																											' Reached when the modification-log insert failed:
																																											' SwErrore is already set, so the code below rolls
																																											' back with -1.
																																											Ritorno = -1
																																										End If
																																									Else
																																										SwErrore = CBool(1)
																																										Ritorno = -94
																																									End If
																																								End If
																																								If Not SwErrore Then
																																									OggettoMailInvio = New OggettoMail(LiveConnection, Tran, SIDOrganizzazione)
																																									' Retyping ends with 2 when the suspension message
																																									' succeeds and 20 when it does not, and commits in
																																									' both cases.
																																									If OggettoMailInvio.InviaMessaggi_TicketSospensione(SIDTipoChiamata, _
																																												AnnoRiferimento, _
																																												NumeroChiamata, _
																																												StatusTicketPrecedente, _
																																												SIDSospensioneCorrente, _
																																												DataSospensioneCorrente, _
																																												CStr(TestoSospensioneGlobale), _
																																												TestoWorkinfo, _
																																												SwPublic) _
																																										Then
																																										Ritorno = 2
																																									Else
																																										Ritorno = 20
																																									End If
																																									Tran.Commit()
																																								Else
																																									Tran.Rollback()
																																								End If
																																							Else
																																								Tran.Rollback()
																																								Ritorno = -1
																																							End If
																																						Else
																																							Tran.Rollback()
																																							Ritorno = -1
																																						End If
																																					Else
																																						Tran.Rollback()
																																						' The requested type equals the one already on the
																																						' suspended ticket, so there is nothing to change
																																						' and the call returns -93.
																																						Ritorno = -93
																																					End If
																																				Else
																																					Tran.Rollback()
																																					Ritorno = -1
																																				End If
																																			Else
																																				Tran.Rollback()
																																				Ritorno = -129
																																			End If
																																		Else
																																			Tran.Rollback()
																																			Ritorno = -99
																																		End If
																																	Else
																																		Tran.Rollback()
																																		Ritorno = -1
																																	End If
																																Else
																																	Tran.Rollback()
																																	Ritorno = -88
																																End If
																															Else
																																Tran.Rollback()
																																Ritorno = -124
																															End If
																														Else
																															Tran.Rollback()
																															Ritorno = -1
																														End If
																													Else
																														Tran.Rollback()
																														Ritorno = -99
																													End If
																												Else
																													Tran.Rollback()
																													Ritorno = -95
																												End If
																											Else
																												Tran.Rollback()
																												Ritorno = -127
																											End If
																										Else
																											Tran.Rollback()
																											' The refusal code depends on whether the ticket
																											' carries a contract (-312) or has SIDContratto
																											' equal to GUID_NULLO (-313).
																											If SIDContratto <> GUID_NULLO Then
																												Ritorno = -312
																											Else
																												Ritorno = -313
																											End If
																										End If
																									Else
																										Tran.Rollback()
																										Ritorno = -48
																									End If
																								Else
																									Tran.Rollback()
																									Ritorno = -1
																								End If
																							Else
																								Tran.Rollback()
																								Ritorno = -339
																							End If
																						Else
																							Tran.Rollback()
																							Ritorno = -1
																						End If
																					Else
																						Tran.Rollback()
																						Ritorno = -89
																					End If
																				Else
																					Tran.Rollback()
																					Ritorno = -1
																				End If
																			Else
																				Tran.Rollback()
																				Ritorno = -120
																			End If
																		Else
																			Tran.Rollback()
																			Ritorno = -121
																		End If
																	Else
																		Tran.Rollback()
																		Ritorno = -87
																	End If
																Else
																	Tran.Rollback()
																	Ritorno = -301
																End If
															Else
																Tran.Rollback()
																Ritorno = -363
															End If
														Else
															Tran.Rollback()
															Ritorno = -86
														End If
													Else
														Tran.Rollback()
														Ritorno = -1
													End If
												Else
													Tran.Rollback()
													Ritorno = -34
												End If
											Else
												Tran.Rollback()
												Ritorno = -6
											End If
										Else
											Tran.Rollback()
											Ritorno = -5
										End If
									Else
										Tran.Rollback()
										Ritorno = -1
									End If
								Else
									Tran.Rollback()
									Ritorno = -4
								End If
							Else
								Tran.Rollback()
								Ritorno = -1
							End If
						Else
							Tran.Rollback()
							Ritorno = -3
						End If
					Else
						Tran.Rollback()
						Ritorno = -1
					End If
				Else
					Tran.Rollback()
					Ritorno = -1
				End If
			Else
				Tran.Rollback()
				Ritorno = -1
			End If
		Catch ex As Exception
			' Exceptions not caught at a single step land here, for example a NULL in a column
			' read without fallback; the message marks the last Passo reached with "LP" and a zero
			' step.
			StringaErrore = "[" & TipoProceduraRichiamatore.ToString & " - 0000 - LP: " & (Right("0000" & Passo.ToString, 4)) & "] - " & ex.Message
			OggettoPipe.Send(StringaErrore.ToString)
			' Any reader still open is closed before the rollback, because the transaction cannot
			' be rolled back on this connection while a reader is active.
			If Not LetturaComando Is Nothing AndAlso Not LetturaComando.IsClosed Then LetturaComando.Close()
			If Not Tran Is Nothing Then
				Tran.Rollback()
			End If
			Ritorno = -1
		Finally
			' The connection is always disposed, whether the call committed, rolled back, or
			' failed in the Catch.
			If Not LiveConnection Is Nothing Then LiveConnection.Dispose()
		End Try
	End Sub
End Class
