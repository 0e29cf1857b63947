' Reopens a closed ticket in StoricoChiamate and records the reopen, all inside one transaction on
' the context connection. The checks run in a fixed order: the LX001 key check, the maintenance
' flag in Configurazione, a required work note, the organisation row and its home server, the
' ticket row, the assigned operator, the closed status, the reopen permission and time window, and
' the DataModifica ordering. Each failed check rolls back and returns its own negative code, and
' I1 records the step reached for error messages. When all checks pass, the procedure clears the
' closure and valuation data, adds a suspension period and a work note, and writes status and
' modification logs if logging is on. It then sends the mail and commits with 2 or 20.
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Runtime.InteropServices
Imports System.Text
Imports Microsoft.SqlServer.Server
Imports LanleRix.Database.AAA_Funzioni_Tastiera
Imports LanleRix.Database.Funzioni_di_conversione
Imports LanleRix.Database.AAA_Funzioni_Visual_Basic

Partial Public Class StoredProcedures
	''' <summary>
	''' Ritorno is 23 in test mode. It is 2 or 20 after a committed reopen, where 20 means the mail
	''' call reported failure, and a negative code otherwise. StringaErrore carries the message of
	''' the step that failed. SwIgnoraScadenzaTempo lifts only the time limit. TestoWorkinfo must be
	''' non-blank. SwPublic is stored with the work note and passed to the mail.
	''' </summary>
	<Microsoft.SqlServer.Server.SqlProcedure()> _
	Public Shared Sub SPChiamataMiaRiapri( _
		<Out()> ByRef Ritorno As SqlInt32, _
		<Out()> ByRef StringaErrore As SqlString, _
		ByVal SwTestaDirittiEsecuzione As SqlBoolean, _
		ByVal SIDOrganizzazione As SqlGuid, _
		ByVal SIDTipoChiamata As SqlGuid, _
		ByVal AnnoRiferimento As SqlInt16, _
		ByVal NumeroChiamata As SqlInt32, _
		ByVal SwIgnoraScadenzaTempo As SqlBoolean, _
		<SqlFacet(MaxSize:=-1)> ByVal TestoWorkinfo As SqlString, _
		ByVal SwPublic As SqlBoolean)

		Dim Comando As SqlCommand
		' Cnt and Trn start as Nothing so the outer Catch and the Finally can tell whether a
		' transaction was begun and whether there is a connection to dispose. An exception thrown
		' before BeginTransaction leaves Trn as Nothing and skips the rollback.
		Dim Cnt As SqlConnection = Nothing
		Dim Trn As SqlTransaction = Nothing

		' Param, Param1 and Param2 carry the LX001 inputs. Param3 is kept in its own variable
		' because its output value is read back after ExecuteNonQuery for the key comparison.
		Dim Param As SqlParameter
		Dim Param1 As SqlParameter
		Dim Param2 As SqlParameter
		Dim Param3 As SqlParameter

		' Ritorno1 holds the integer LX001 returned through @O_P04, and it is used only in the
		' comparison with the value derived from the current year.
		Dim Ritorno1 As Integer

		Dim MyPipe As SqlPipe

		' Errore starts False and is set by the Catch of any numbered step. From then on, each
		' later If Errore = False test skips its block, and the matching Else rolls back and, in
		' most branches, sets a result code.
		Dim Errore As Boolean

		' SPRichiedente receives the upper-cased @@servername. It is compared with HomeServer,
		' TicketServerSospensione and TicketServerModifica to decide whether this server may
		' reopen, write the suspension period and write the logs. If the first select returns no
		' row, it stays empty.
		Dim SPRichiedente As String = ""
		' These three names come from the Organizzazioni row and are upper-cased when read, so
		' every comparison with SPRichiedente ignores case.
		Dim HomeServer As String = ""
		Dim TicketServerModifica As String = ""
		Dim TicketServerSospensione As String = ""

		Dim ControlloGiorno As Integer
		Dim ControlloMese As Integer

		Dim Reader As SqlDataReader

		' DataOraOdierna is read once. The DataModifica check, the ticket update, the reactivation
		' date, the work note, the log rows and the new DataModifica all use this same instant.
		Dim DataOraOdierna As System.DateTime

		' I1 is the current step number. It is set just before each statement, so both a step's
		' own Catch and the outer Catch can report where the procedure was, padded to four digits.
		Dim I1 As Short = 0

		' LoginOriginale is filled from original_login() by the first select, or set empty when
		' that column cannot be read.
		Dim LoginOriginale As String

		Dim TipoProcedura As TipoProcedura

		' Comando1 is reused for every SQL text and also, around LX001, for the parameter names.
		Dim Comando1 As String

		Dim Colonna As Integer

		' InAggiornamento starts True, so the reopen goes on only after Configurazione has been
		' read and its flag is False.
		Dim InAggiornamento As Boolean = True

		Dim Msg As OggettoMail
		' EsitoInvioMail receives the result of the mail call and chooses between the results 2
		' and 20.
		Dim EsitoInvioMail As Boolean

		' SwRiaperturaSenzaContratto and MinutiRiaperturaSenzaContratto come from the organisation
		' and govern tickets with no supplier. ConsentiRiaperturaChiamate and
		' MinutiPerRiaperturaChiamataUtente come from the contract row and govern tickets with
		' one. AttivaLogChiamate also comes from the organisation and applies to both.
		Dim AttivaLogChiamate As Boolean
		Dim SwRiaperturaSenzaContratto As Boolean
		Dim MinutiRiaperturaSenzaContratto As Short
		Dim ConsentiRiaperturaChiamate As Boolean
		Dim MinutiPerRiaperturaChiamataUtente As Short

		Dim SwControllaOperatoreAssegnato As Boolean = True
		' RiaperturaNeiTempi becomes True only when the closing date plus the allowed minutes is
		' still later than the current time.
		Dim RiaperturaNeiTempi As Boolean = False

		' SIDOrganizzazioneTrovata marks whether a row was found. It is reset to GUID_NULLO before
		' the Organizzazioni read and again before the StoricoChiamate read, and it is compared
		' with the input each time.
		Dim SIDOrganizzazioneTrovata As Guid
		Dim SIDPostazioneContatto As Guid
		Dim SIDFornitoreSupporto As Guid
		Dim SIDContratto As Guid
		Dim SIDTipoGruppoSupporto1 As Guid
		Dim SIDTipoGruppoSupporto2 As Guid
		Dim SIDGruppoSupporto As Guid
		' The three solution types are read from the ticket, logged as old values against
		' GUID_NULLO and passed to the mail. The update resets them to GUID_NULLO.
		Dim SIDTipoSoluzione1 As Guid = GUID_NULLO
		Dim SIDTipoSoluzione2 As Guid = GUID_NULLO
		Dim SIDTipoSoluzione3 As Guid = GUID_NULLO

		Dim DataModifica As System.DateTime
		' DATA_DUMMY stands for a missing date here. DataAssegnazioneCorrente picks the state code
		' of the first status-log row, and DataValutazione decides whether the valuation fields
		' are logged.
		Dim DataAssegnazioneCorrente As System.DateTime = DATA_DUMMY
		Dim DataChiusura As System.DateTime = DATA_DUMMY
		Dim DataValutazione As System.DateTime = DATA_DUMMY

		Dim NomeOperatoreChiusura As String = ""
		Dim NoteSoluzione As String = ""
		Dim NomeOperatoreValutazione As String = ""
		Dim NoteValutazione As String = ""

		' Both arrays are overwritten by values read from SQL. SIDOperatoreAssegnato becomes
		' Nothing when the ticket's assigned operator cannot be read.
		Dim SIDOperatoreAssegnato As Byte() = New Byte(85) {}
		Dim BSIDOrganizzazione As Byte() = New Byte(85) {}
		' The closing and valuation operator SIDs are kept only as old values for the modification
		' log.
		Dim SIDOperatoreChiusura As Byte()
		Dim SIDOperatoreValutazione As Byte()

		' Valutazione stays 0 when the ticket has no mark, and it is passed to the log and the
		' mail as read.
		Dim Valutazione As Byte = 0
		' StatusChiamata is the status before the reopen, and StatusChiamataAttuale is the status
		' after the update. When they differ, a second status-log row and a status field change
		' are written.
		Dim StatusChiamata As StatusChiamata
		Dim StatusChiamataAttuale As StatusChiamata

		' The three counters are read from the ticket row. The suspension counter numbers the new
		' suspension period, the log counter numbers the status-log rows, and the modification
		' counter numbers the modification-log rows.
		Dim UltimoProgressivoLogStatoEAssegnazioni As Integer = 0
		Dim UltimoProgressivoSospensione As Integer = 0
		Dim UltimoProgressivoModifica As Integer = 0

		' TipoProcedura is both the label in every error message and the integer code sent to
		' LX001 as @I_P03.
		TipoProcedura = TipoProcedura.SPChiamataRiapri
		' INDEFINITO is replaced as soon as the ticket row is read, and no check before that point
		' uses it.
		StatusChiamata = StatusChiamata.INDEFINITO

		MyPipe = SqlContext.Pipe

		Comando = Nothing
		Reader = Nothing

		' Exceptions not caught by a step's own Try, such as a NULL in a column read without one,
		' reach the outer Catch. The Finally runs on every exit, including the early Exit Sub.
		Try

			' A caller testing its rights gets 23 back. No connection is opened and no check is
			' run.
			If SwTestaDirittiEsecuzione = True Then

				StringaErrore = ""

				Ritorno = 23

				' Leaving from inside the Try still runs the Finally, where Cnt is still Nothing
				' and no connection is disposed.
				Exit Sub

			End If

			' Ritorno is cleared before any work, so a value passed in by the caller is never
			' returned.
			Ritorno = 0

			DataOraOdierna = System.DateTime.Now

			' ControlloGiorno and ControlloMese are derived from today's day and month and passed
			' to LX001.
			ControlloGiorno = (DatePart(DateInterval.Day, DataOraOdierna) _
					* MOLTIPLICATORE) Mod DIVISORE1

			ControlloMese = (DatePart(DateInterval.Month, DataOraOdierna) _
					* MOLTIPLICATORE) Mod DIVISORE2

			' The context connection runs in the caller's session. All statements share one
			' transaction, so every change commits or rolls back together.
			Cnt = New SqlConnection("context connection=true")

			Cnt.Open()

			' From here on, each failure branch must call Trn.Rollback itself, since the
			' transaction stays pending until Commit or Rollback is called.
			Trn = Cnt.BeginTransaction

			' One select returns @@servername, the SID of the login that opened the session and
			' that login's name. These feed SPRichiedente, BSIDOrganizzazione and LoginOriginale.
			Comando1 = "select @@servername, " & _
						"suser_sid(original_login()), " & _
						"original_login()"

			Comando = New SqlCommand(Comando1, Cnt)

			' Every command gets Trn, because a command on a connection with a pending local
			' transaction fails without it.
			Comando.Transaction = Trn

			I1 = 1

			Try

				Reader = Comando.ExecuteReader()

			Catch ex As Exception

				Errore = True

				' I1 numbers the step and is padded to four digits: step 7 shows as "0007".
				StringaErrore = "[" & TipoProcedura.ToString() & " - " & Right("0000" & I1.ToString(), 4) & "] - " & ex.Message
				MyPipe.Send(StringaErrore.ToString)

			End Try

			' A failed first select skips every later step and lands in the outermost Else, which
			' rolls back with -1.
			If Errore = False Then

				With Reader

					' With no row, SPRichiedente stays empty and BSIDOrganizzazione keeps its
					' initial array.
					If .HasRows = True Then

						.Read()

						' BSIDOrganizzazione receives the SID of the original login, not an
						' organisation id. It is written as the operator on every row this
						' procedure inserts or updates, and it is matched against the assigned
						' operator. If the SID cannot be read, it falls back to a fixed binary
						' value.
						SPRichiedente = .GetString(0).Trim.ToUpper
						Try
							' A NULL SID comes back as DBNull, whose cast to Byte() fails and
							' takes the Catch.
							BSIDOrganizzazione = CType(.GetValue(1), Byte())
						Catch ex As Exception
							BSIDOrganizzazione = StringToBinary("0x010100000000000512000000")
						End Try

						Try
							LoginOriginale = .GetString(2).Trim
						Catch ex As Exception
							LoginOriginale = ""
						End Try

					End If

					' Each reader is closed before the next command, since this connection allows
					' only one open reader at a time.
					.Close()

				End With

				' Step 2 only builds the LX001 command. A failure here rolls back with -1.
				I1 = 2

				Try
					' LX001 runs in the same transaction, so whatever it writes, if anything, is
					' undone by the later rollbacks.
					Comando = New SqlCommand("LX001", Cnt)
					Comando.CommandType = CommandType.StoredProcedure
					Comando.Transaction = Trn

				Catch ex As Exception
					Errore = True
					StringaErrore = "[" & TipoProcedura.ToString() & " - " & Right("0000" & I1.ToString(), 4) & "] - " & ex.Message
					MyPipe.Send(StringaErrore.ToString)
				End Try

				If Errore = False Then

					Comando1 = "@I_P01"

					Param1 = Comando.Parameters.Add(Comando1, SqlDbType.Int)
					Param1.Value = ControlloGiorno
					Param1.Direction = ParameterDirection.Input

					Comando1 = "@I_P02"

					Param2 = Comando.Parameters.Add(Comando1, SqlDbType.Int)
					Param2.Value = ControlloMese
					Param2.Direction = ParameterDirection.Input

					Comando1 = "@I_P03"

					Param = Comando.Parameters.Add(Comando1, SqlDbType.Int)
					' LX001 receives the procedure code together with the two date-derived values.
					Param.Value = TipoProcedura
					Param.Direction = ParameterDirection.Input

					Comando1 = "@O_P04"

					Param3 = Comando.Parameters.Add(Comando1, SqlDbType.Int)
					' The output parameter has no value until ExecuteNonQuery returns.
					Param3.Direction = ParameterDirection.Output

					I1 = 3
					Try
						' Step 3 runs LX001. A failure is reported with "0003" and rolls back with
						' -1.
						Comando.ExecuteNonQuery()
					Catch ex As Exception
						Errore = True
						StringaErrore = "[" & TipoProcedura.ToString() & " - " & Right("0000" & I1.ToString(), 4) & "] - " & ex.Message
						MyPipe.Send(StringaErrore.ToString)
					End Try

					If Errore = False Then

						' CInt throws on a DBNull output, and that exception goes to the outer
						' Catch with -1.
						Ritorno1 = CInt(Param3.Value)

						' LX001's output must equal the value derived the same way from the
						' current year, or the result is -3.
						If Ritorno1 = (DatePart(DateInterval.Year, DataOraOdierna) _
										* MOLTIPLICATORE) Mod DIVISORECORRETTO Then

							' Only the first row of Configurazione is read. A NULL flag makes
							' GetBoolean throw into the outer Catch.
							Comando1 = "select InAggiornamento from Configurazione"

							Comando = New SqlCommand(Comando1, Cnt)

							Comando.Transaction = Trn

							I1 = 4

							Try

								Reader = Comando.ExecuteReader()

							Catch ex As Exception

								Errore = True

								StringaErrore = "[" & TipoProcedura.ToString() & " - " & Right("0000" & I1.ToString(), 4) & "] - " & ex.Message
								MyPipe.Send(StringaErrore.ToString)

							End Try

							If Errore = False Then

								With Reader

									If .HasRows = True Then

										.Read()

										InAggiornamento = .GetBoolean(0)

									Else

										' A missing Configurazione row counts as being in
										' maintenance, so the reopen stops with -4.
										InAggiornamento = True

									End If

									.Close()

								End With

								If InAggiornamento = False Then

									' A non-blank work note is required here (-387), so the same
									' test further down always holds.
									If Not TestoWorkinfo.IsNull AndAlso TestoWorkinfo.ToString().Trim() <> "" Then

										' Reset so that a missing row leaves it different from the
										' parameter, which ends in -5.
										SIDOrganizzazioneTrovata = GUID_NULLO

										' The organisation id is spliced into the SQL text as a
										' quoted literal. The later selects, updates and inserts
										' build their keys and values the same way; only the work
										' note goes through a parameter.
										Comando1 = "select SIDOrganizzazione, HomeServer, TicketServerModifica, TicketServerSospensione, AttivaLogChiamate," & _
													"   ChiamateSenzaFornitoreEContrattoConsentiRiaperturaChiamate," & _
													"   ChiamateSenzaFornitoreEContrattoMinutiPerRiaperturaChiamataUtente" & _
													" from Organizzazioni" & _
													" where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"

										Comando = New SqlCommand(Comando1, Cnt)

										Comando.Transaction = Trn

										' Step 5 reads the organisation. A failure to open the
										' reader rolls back with -1, while a missing row gives -5
										' below.
										I1 = 5

										Try

											Reader = Comando.ExecuteReader()

										Catch ex As Exception

											Errore = True

											StringaErrore = "[" & TipoProcedura.ToString() & " - " & Right("0000" & I1.ToString(), 4) & "] - " & ex.Message
											MyPipe.Send(StringaErrore.ToString)

										End Try

										If Errore = False Then

											With Reader

												If .HasRows = True Then

													.Read()

													' Colonna must follow the order of the select list.
													' Adding a column means changing both.
													Colonna = 0

													SIDOrganizzazioneTrovata = .GetGuid(Colonna)

													Colonna += 1

													' GetString and GetBoolean throw on NULL, so these
													' columns must be non-NULL or the outer Catch
													' returns -1. The three names are trimmed and
													' upper-cased for the server comparisons.
													HomeServer = .GetString(Colonna).Trim.ToUpper

													Colonna += 1

													TicketServerModifica = .GetString(Colonna).Trim.ToUpper

													Colonna += 1

													TicketServerSospensione = .GetString(Colonna).Trim.ToUpper

													Colonna += 1

													AttivaLogChiamate = .GetBoolean(Colonna)

													Colonna += 1

													SwRiaperturaSenzaContratto = .GetBoolean(Colonna)

													Colonna += 1

													' GetInt16 expects a smallint column. This value is
													' the minute window for tickets without a supplier.
													MinutiRiaperturaSenzaContratto = .GetInt16(Colonna)

												End If

												.Close()

											End With

											If SIDOrganizzazioneTrovata = SIDOrganizzazione Then

												' An empty HomeServer lets any server reopen.
												' Otherwise the upper-cased name must equal
												' @@servername, or the result is -6.
												If HomeServer = SPRichiedente Or Trim(HomeServer) = "" Then

													' Reset again so that a missing ticket row leaves it
													' different from the parameter, which ends in -86.
													SIDOrganizzazioneTrovata = GUID_NULLO

													' dbo.FNTicketStatus computes the ticket's status
													' from the row before it is changed. suser_sname
													' turns the stored closing and valuation SIDs into
													' login names for the mail.
													Comando1 = "select SIDOrganizzazione, DataModifica, SIDPostazioneContatto," & _
																"   SIDFornitoreSupporto, SIDContratto, DataAssegnazioneCorrente," & _
																"   SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDOperatoreAssegnato," & _
																"   SIDTipoSoluzione1, SIDTipoSoluzione2, SIDTipoSoluzione3, DataChiusura," & _
																"   SIDOperatoreChiusura, suser_sname(SIDOperatoreChiusura), NoteSoluzione," & _
																"   DataValutazione, SIDOperatoreValutazione, suser_sname(SIDOperatoreValutazione), Valutazione, NoteValutazione," & _
																"   dbo.FNTicketStatus(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata)," & _
																"   UltimoProgressivoLogStatoEAssegnazioni, UltimoProgressivoSospensione, UltimoProgressivoModifica" & _
																"   from StoricoChiamate" & _
																" where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'" & _
																"   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString() & "'" & _
																"   and AnnoRiferimento = " & AnnoRiferimento.ToString() & _
																"   and NumeroChiamata = " & NumeroChiamata.ToString()

													Comando = New SqlCommand(Comando1, Cnt)

													Comando.Transaction = Trn

													' Step 6 reads the ticket. A failure to open the
													' reader rolls back with -1, while a missing row
													' gives -86 below.
													I1 = 6

													Try

														Reader = Comando.ExecuteReader()

													Catch ex As Exception

														Errore = True

														StringaErrore = "[" & TipoProcedura.ToString() & " - " & Right("0000" & I1.ToString(), 4) & "] - " & ex.Message
														MyPipe.Send(StringaErrore.ToString)

													End Try

													If Errore = False Then

														With Reader

															If .HasRows = True Then

																.Read()

																' Columns read inside a Try fall back to a default
																' when NULL. Columns read without one
																' (SIDPostazioneContatto, the status and the three
																' counters) must not be NULL, or the outer handler
																' returns -1.
																Colonna = 0

																' This column is read without a Try because it is
																' part of the WHERE key, so a found row always
																' supplies it.
																SIDOrganizzazioneTrovata = .GetGuid(Colonna)

																Colonna += 1

																Try
																	DataModifica = .GetDateTime(Colonna)
																Catch ex As Exception
																	DataModifica = Nothing
																End Try

																Colonna += 1

																SIDPostazioneContatto = .GetGuid(Colonna)

																Colonna += 1

																Try
																	SIDFornitoreSupporto = .GetGuid(Colonna)
																Catch ex As Exception
																	SIDFornitoreSupporto = GUID_NULLO
																End Try

																Colonna += 1

																Try
																	SIDContratto = .GetGuid(Colonna)
																Catch ex As Exception
																	SIDContratto = GUID_NULLO
																End Try

																Colonna += 1

																Try
																	DataAssegnazioneCorrente = .GetDateTime(Colonna)
																Catch ex As Exception
																	DataAssegnazioneCorrente = DATA_DUMMY
																End Try

																Colonna += 1

																Try
																	SIDTipoGruppoSupporto1 = .GetGuid(Colonna)
																Catch ex As Exception
																	SIDTipoGruppoSupporto1 = GUID_NULLO
																End Try

																Colonna += 1

																Try
																	SIDTipoGruppoSupporto2 = .GetGuid(Colonna)
																Catch ex As Exception
																	SIDTipoGruppoSupporto2 = GUID_NULLO
																End Try

																Colonna += 1

																Try
																	SIDGruppoSupporto = .GetGuid(Colonna)
																Catch ex As Exception
																	SIDGruppoSupporto = GUID_NULLO
																End Try

																Colonna += 1

																Try
																	' A NULL assigned operator leaves Nothing. That
																	' value then goes to BinaryToSQLString for the -101
																	' comparison and for the status-log rows.
																	SIDOperatoreAssegnato = CType(.GetValue(Colonna), Byte())
																Catch ex As Exception
																	SIDOperatoreAssegnato = Nothing
																End Try

																Colonna += 1

																Try
																	SIDTipoSoluzione1 = .GetGuid(Colonna)
																Catch ex As Exception
																	SIDTipoSoluzione1 = GUID_NULLO
																End Try

																Colonna += 1

																Try
																	SIDTipoSoluzione2 = .GetGuid(Colonna)
																Catch ex As Exception
																	SIDTipoSoluzione2 = GUID_NULLO
																End Try

																Colonna += 1

																Try
																	SIDTipoSoluzione3 = .GetGuid(Colonna)
																Catch ex As Exception
																	SIDTipoSoluzione3 = GUID_NULLO
																End Try

																Colonna += 1

																Try
																	DataChiusura = .GetDateTime(Colonna)
																Catch ex As Exception
																	DataChiusura = DATA_DUMMY
																End Try

																Colonna += 1

																Try
																	SIDOperatoreChiusura = CType(.GetValue(Colonna), Byte())
																Catch ex As Exception
																	' A NULL closing operator falls back to the value
																	' StringToBinary builds from "0x0", which is then
																	' logged as the old value.
																	SIDOperatoreChiusura = StringToBinary("0x0")
																End Try

																Colonna += 1

																Try
																	' A NULL name falls back to an empty string, which
																	' is passed on to the mail.
																	NomeOperatoreChiusura = .GetString(Colonna).Trim
																Catch ex As Exception
																	NomeOperatoreChiusura = ""
																End Try

																Colonna += 1

																Try
																	NoteSoluzione = .GetString(Colonna).Trim
																Catch ex As Exception
																	NoteSoluzione = ""
																End Try

																Colonna += 1

																Try
																	DataValutazione = .GetDateTime(Colonna)
																Catch ex As Exception
																	DataValutazione = DATA_DUMMY
																End Try

																Colonna += 1

																Try
																	SIDOperatoreValutazione = CType(.GetValue(Colonna), Byte())
																Catch ex As Exception
																	SIDOperatoreValutazione = StringToBinary("0x0")
																End Try

																Colonna += 1

																Try
																	NomeOperatoreValutazione = .GetString(Colonna).Trim
																Catch ex As Exception
																	NomeOperatoreValutazione = ""
																End Try

																Colonna += 1

																Try
																	' GetByte requires a tinyint column. A NULL mark
																	' leaves 0.
																	Valutazione = .GetByte(Colonna)
																Catch ex As Exception
																	Valutazione = 0
																End Try

																Colonna += 1

																Try
																	NoteValutazione = .GetString(Colonna).Trim
																Catch ex As Exception
																	NoteValutazione = ""
																End Try

																Colonna += 1

																' The status before the reopen, from FNTicketStatus.
																' It must be one of the four closed states tested
																' below, or the result is -363.
																StatusChiamata = CType(.GetByte(Colonna), StatusChiamata)

																Colonna += 1

																UltimoProgressivoLogStatoEAssegnazioni = .GetInt32(Colonna)

																Colonna += 1

																UltimoProgressivoSospensione = .GetInt32(Colonna)

																Colonna += 1

																UltimoProgressivoModifica = .GetInt32(Colonna)

															End If

															.Close()

														End With

														If SIDOrganizzazioneTrovata = SIDOrganizzazione Then

															' SwControllaOperatoreAssegnato is never changed
															' from True, so the ticket's assigned operator must
															' equal the caller's login SID, or the result is
															' -101. The byte arrays are compared through their
															' SQL text form.
															If Not SwControllaOperatoreAssegnato Or _
																(SwControllaOperatoreAssegnato And _
																BinaryToSQLString(SIDOperatoreAssegnato) = BinaryToSQLString(BSIDOrganizzazione)) Then

																If StatusChiamata = StatusChiamata.CHIUSA Or _
																	StatusChiamata = StatusChiamata.CHIUSA_IN_ATTESA_DI_VALUTAZIONE Or _
																	StatusChiamata = StatusChiamata.CHIUSA_APPROVATA Or _
																	StatusChiamata = StatusChiamata.CHIUSA_APPROVATA_IN_ATTESA_DI_VALUTAZIONE Then

																	' With a supplier, the contract is looked up by
																	' organisation, supplier and contract id. A NULL
																	' contract id was read as GUID_NULLO and is used as
																	' it is.
																	If SIDFornitoreSupporto <> GUID_NULLO Then

																		Comando1 = "select ConsentiRiaperturaChiamate, MinutiPerRiaperturaChiamataUtente" & _
																					" from Contratti" & _
																					" where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'" & _
																					"   and SIDFornitore = '" & SIDFornitoreSupporto.ToString() & "'" & _
																					"   and SIDContratto = '" & SIDContratto.ToString() & "'"
																	Else

																		' With no supplier, this constant row (False, 0)
																		' keeps the reader shape the same. The
																		' organisation-level flag and minutes decide in that
																		' case.
																		Comando1 = "select cast(0 as bit) as ConsentiRiaperturaChiamate," & _
																					"  cast(0 as smallint) as MinutiPerRiaperturaChiamataUtente"

																	End If

																	Comando = New SqlCommand(Comando1, Cnt)

																	Comando.Transaction = Trn

																	' Step 7 reads the reopen flag and minutes. A
																	' failure to open the reader rolls back with -1.
																	I1 = 7

																	Try

																		Reader = Comando.ExecuteReader()

																	Catch ex As Exception

																		Errore = True

																		StringaErrore = "[" & TipoProcedura.ToString() & " - " & Right("0000" & I1.ToString(), 4) & "] - " & ex.Message
																		MyPipe.Send(StringaErrore.ToString)

																	End Try

																	If Errore = False Then

																		With Reader

																			If .HasRows = True Then

																				.Read()

																				Colonna = 0

																				' Both columns must be non-NULL, or GetBoolean or
																				' GetInt16 throws into the outer Catch.
																				ConsentiRiaperturaChiamate = .GetBoolean(Colonna)

																				Colonna += 1

																				MinutiPerRiaperturaChiamataUtente = .GetInt16(Colonna)

																			End If

																			.Close()

																		End With

																		' VB gives And priority over Or, so this reads as
																		' (no supplier and the organisation flag) or (a
																		' supplier and the contract flag). A missing
																		' contract row leaves ConsentiRiaperturaChiamate at
																		' its default False, which ends in -346.
																		If SIDFornitoreSupporto = GUID_NULLO And SwRiaperturaSenzaContratto Or _
																			SIDFornitoreSupporto <> GUID_NULLO And ConsentiRiaperturaChiamate Then

																			' The minutes come from the organisation when there
																			' is no supplier, and from the contract otherwise.
																			If SIDFornitoreSupporto = GUID_NULLO Then

																				' Example: closed at 14:00 with 60 minutes allowed,
																				' a call at 14:59 passes and one at 15:00 does not.
																				' Zero minutes closes the window at once. The
																				' comparison uses a fresh Now, not DataOraOdierna.
																				If DateAdd(DateInterval.Minute, MinutiRiaperturaSenzaContratto, DataChiusura) > Now Then

																					RiaperturaNeiTempi = True

																				End If

																			Else

																				If DateAdd(DateInterval.Minute, MinutiPerRiaperturaChiamataUtente, DataChiusura) > Now Then

																					RiaperturaNeiTempi = True

																				End If

																			End If

																			If AttivaLogChiamate Then

																				' The modification counter is raised here, before
																				' the update, because the update writes this value
																				' back and every StoricoChiamateLogModifiche row of
																				' this reopen carries it. With logging off, the
																				' stored counter is written back unchanged.
																				UltimoProgressivoModifica += 1

																			End If

																			' A ticket whose DataModifica is not earlier than
																			' this call's timestamp is refused with -96. A NULL
																			' DataModifica was read as Nothing, which is
																			' DateTime.MinValue, and it always passes.
																			If DataModifica < DataOraOdierna Then

																				' SwIgnoraScadenzaTempo skips only the time window;
																				' the allowed-flag test above still applies. An
																				' expired window without it gives -348.
																				If RiaperturaNeiTempi Or SwIgnoraScadenzaTempo = True Then

																					' Clears all closure and valuation data, sets
																					' completion to 95 and raises the suspension counter
																					' in SQL. The old values were read beforehand
																					' because the logs and the mail still need them.
																					Comando1 = "update StoricoChiamate" & _
																								" set DataChiusura = null," & _
																								"   SIDOperatoreChiusura = null," & _
																								"   SIDTipoSoluzione1 = '" & GUID_NULLO.ToString() & "'," & _
																								"   SIDTipoSoluzione2 = '" & GUID_NULLO.ToString() & "'," & _
																								"   SIDTipoSoluzione3 = '" & GUID_NULLO.ToString() & "'," & _
																								"   NoteSoluzione = null," & _
																								"   DataValutazione = null," & _
																								"   Valutazione = null," & _
																								"   NoteValutazione = null," & _
																								"   SIDOperatoreValutazione = null," & _
																								"   PercentualeCompletamento = 95," & _
																								"   DataModifica = " & TimeToSQLString(DataOraOdierna) & "," & _
																								"   SIDOperatoreModifica = " & BinaryToSQLString(BSIDOrganizzazione) & "," & _
																								"   UltimoProgressivoSospensione = UltimoProgressivoSospensione + 1," & _
																								"   UltimoProgressivoModifica = " & UltimoProgressivoModifica.ToString() & _
																								" where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'" & _
																								"   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString() & "'" & _
																								"   and AnnoRiferimento = " & AnnoRiferimento.ToString() & _
																								"   and NumeroChiamata = " & NumeroChiamata.ToString()

																					Comando = New SqlCommand(Comando1, Cnt)

																					Comando.Transaction = Trn

																					' The update in step 8 is the only statement that
																					' changes the closure fields. Everything after it
																					' adds rows or moves counters, and any later failure
																					' rolls the update back too.
																					I1 = 8

																					Try
																						Comando.ExecuteNonQuery()
																					Catch ex As Exception
																						Errore = True
																						StringaErrore = "[" & TipoProcedura.ToString() & " - " & Right("0000" & I1.ToString(), 4) & "] - " & ex.Message
																						MyPipe.Send(StringaErrore.ToString)
																					End Try

																					' A failed update rolls back with -1, and nothing
																					' else runs.
																					If Errore = False Then

																						' The suspension period is written only when this
																						' server is the one named in
																						' TicketServerSospensione. On any other server the
																						' whole reopen is rolled back with -129.
																						If TicketServerSospensione.Trim.ToUpper() = SPRichiedente.Trim.ToUpper() Then

																							' ProgressivoSospensione is the value read at the
																							' start plus one, which matches the "+ 1" the update
																							' just applied in SQL. Change both together, or the
																							' stored counter and the row numbers drift apart.
																							Comando1 = "insert into StoricoChiamatePeriodiSospensione" & _
																										" (SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata," & _
																										" ProgressivoSospensione," & _
																										" SIDSospensione," & _
																										" DataSospensione," & _
																										" DataRiattivazione," & _
																										" SIDOperatoreSospensione," & _
																										" SIDOperatoreRiattivazione)" & _
																										" values('" & SIDOrganizzazione.ToString() & "'," & _
																										"'" & SIDTipoChiamata.ToString() & "'," & _
																										AnnoRiferimento.ToString() & "," & _
																										NumeroChiamata.ToString() & "," & _
																										(UltimoProgressivoSospensione + 1).ToString() & "," & _
																										"'" & GUID_SOSPENSIONE_RIAPERTURA_TICKET.ToString() & "'," & _
																										TimeToSQLString(DataChiusura) & "," & _
																										TimeToSQLString(DataOraOdierna) & "," & _
																										BinaryToSQLString(BSIDOrganizzazione) & "," & _
																										BinaryToSQLString(BSIDOrganizzazione) & ")"

																							' The inserted period runs from the old closing date
																							' to now, so the time the ticket was closed is
																							' stored as a suspension with the
																							' GUID_SOSPENSIONE_RIAPERTURA_TICKET id. Both
																							' operator columns get the caller's SID.
																							Comando = New SqlCommand(Comando1, Cnt)

																							Comando.Transaction = Trn

																							I1 = 9

																							Try
																								Comando.ExecuteNonQuery()
																							Catch ex As Exception
																								Errore = True
																								StringaErrore = "[" & TipoProcedura.ToString() & " - " & Right("0000" & I1.ToString(), 4) & "] - " & ex.Message
																								MyPipe.Send(StringaErrore.ToString)
																							End Try

																							If Errore = False Then

																								If Not TestoWorkinfo.IsNull AndAlso TestoWorkinfo.ToString().Trim() <> "" Then

																									' DataCreazione is this call's timestamp and
																									' SIDUnico is a fresh GUID for the row. SwPublic is
																									' written through ToSqlByte as a number.
																									Comando1 = "insert into StoricoChiamateWorkLog" & _
																												" (SIDOrganizzazione," & _
																												" SIDTipoChiamata," & _
																												" AnnoRiferimento," & _
																												" NumeroChiamata," & _
																												" DataCreazione," & _
																												" SIDUnico," & _
																												" TestoWorkInfo," & _
																												" SwPublic," & _
																												" SIDOperatoreCreazione)" & _
																												" values('" & SIDOrganizzazione.ToString() & "'," & _
																												"'" & SIDTipoChiamata.ToString() & "'," & _
																												AnnoRiferimento.ToString() & "," & _
																												NumeroChiamata.ToString() & "," & _
																												TimeToSQLString(DataOraOdierna) & "," & _
																												"'" & Guid.NewGuid.ToString & "'," & _
																												"@TestoWorkinfo," & _
																												SwPublic.ToSqlByte.ToString() & "," & _
																												BinaryToSQLString(BSIDOrganizzazione) & ")"

																									Comando = New SqlCommand(Comando1, Cnt)

																									' The work note is passed as an NVarChar(max)
																									' parameter (size -1), not built into the text.
																									Comando.Parameters.Add("@TestoWorkinfo", SqlDbType.NVarChar, -1).Value = TestoWorkinfo.ToString()

																									Comando.Transaction = Trn

																									I1 = 10

																									Try
																										Comando.ExecuteNonQuery()
																									Catch ex As Exception
																										Errore = True
																										StringaErrore = "[" & TipoProcedura.ToString() & " - " & Right("0000" & I1.ToString(), 4) & "] - " & ex.Message
																										MyPipe.Send(StringaErrore.ToString)
																									End Try

																								End If

																								' A failed work-note insert skips the logs and the
																								' mail, and the Else below rolls back with -1.
																								If Errore = False Then

																									' With logging off, no status or modification rows
																									' are written, the counters keep the values set in
																									' step 8, and control goes straight to the mail.
																									If AttivaLogChiamate Then

																										' With logging on, only the server named in
																										' TicketServerModifica writes the logs. On any other
																										' server the result is -94, and the check at the end
																										' rolls everything back.
																										If TicketServerModifica.Trim.ToUpper() = SPRichiedente.Trim.ToUpper() Then

																											' Before each status-log row,
																											' UltimoProgressivoLogStatoEAssegnazioni is set to
																											' that row's number, so the stored counter ends
																											' equal to the highest Progressivo written: +1 for
																											' the first row, +2 for the row after the reopen.
																											' Example: a counter of 7 gives rows 8 and 9 and a
																											' final counter of 9.
																											Comando1 = "update StoricoChiamate" & _
																														" set UltimoProgressivoLogStatoEAssegnazioni = " & _
																														(UltimoProgressivoLogStatoEAssegnazioni + 1).ToString() & _
																														" where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'" & _
																														"   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString() & "'" & _
																														"   and AnnoRiferimento = " & AnnoRiferimento.ToString() & _
																														"   and NumeroChiamata = " & NumeroChiamata.ToString()

																											Comando = New SqlCommand(Comando1, Cnt)

																											Comando.Transaction = Trn

																											' Step 11 stores the counter for the first
																											' status-log row before that row is inserted, so the
																											' two stay equal when both succeed.
																											I1 = 11

																											Try

																												Comando.ExecuteNonQuery()

																											Catch ex As Exception

																												Errore = True

																												StringaErrore = "[" & TipoProcedura.ToString() & " - " & Right("0000" & I1.ToString(), 4) & "] - " & ex.Message
																												MyPipe.Send(StringaErrore.ToString)

																											End Try

																											If Errore = False Then

																												' This first status-log row describes the ticket as
																												' it was when closed, numbered one above the stored
																												' counter.
																												Comando1 = "insert into StoricoChiamateLogStatoEAssegnazioni" & _
																															"   (SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, Progressivo," & _
																															"   StatoChiamata, SIDTipoGruppoSupporto1," & _
																															"   SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDOperatoreAssegnato," & _
																															"   DataModifica, SIDOperatoreModifica)" & _
																															" values('" & SIDOrganizzazione.ToString() & "'," & _
																															"'" & SIDTipoChiamata.ToString() & "'," & _
																															AnnoRiferimento.ToString() & "," & _
																															NumeroChiamata.ToString() & "," & _
																															(UltimoProgressivoLogStatoEAssegnazioni + 1).ToString() & ","

																												' With no current assignment date, the row gets
																												' state code 10 and no operator. Otherwise it gets
																												' code 11, with the assigned operator as both
																												' assignee and modifier. Either way the row is dated
																												' at DataChiusura, not now.
																												If DataAssegnazioneCorrente = DATA_DUMMY Then

																													' The closed-state row keeps the support groups as
																													' read, before the reopen.
																													Comando1 += CByte(10).ToString() & "," & _
																													"'" & SIDTipoGruppoSupporto1.ToString() & "'," & _
																													"'" & SIDTipoGruppoSupporto2.ToString() & "'," & _
																													"'" & SIDGruppoSupporto.ToString() & "'," & _
																													"null," & _
																													TimeToSQLString(DataChiusura) & "," & _
																													BinaryToSQLString(BSIDOrganizzazione) & ")"

																												Else

																													Comando1 += CByte(11).ToString() & "," & _
																													"'" & SIDTipoGruppoSupporto1.ToString() & "'," & _
																													"'" & SIDTipoGruppoSupporto2.ToString() & "'," & _
																													"'" & SIDGruppoSupporto.ToString() & "'," & _
																													BinaryToSQLString(SIDOperatoreAssegnato) & "," & _
																													TimeToSQLString(DataChiusura) & "," & _
																													BinaryToSQLString(SIDOperatoreAssegnato) & ")"

																												End If

																												Comando = New SqlCommand(Comando1, Cnt)

																												Comando.Transaction = Trn

																												' A failure here sets Ritorno to -1 directly, as
																												' steps 14 and 15 also do.
																												I1 = 12

																												Try

																													Comando.ExecuteNonQuery()

																												Catch ex As Exception

																													Errore = True

																													Ritorno = -1

																													StringaErrore = "[" & TipoProcedura.ToString() & " - " & Right("0000" & I1.ToString(), 4) & "] - " & ex.Message
																													MyPipe.Send(StringaErrore.ToString)

																												End Try

																											Else

																												Ritorno = -1

																											End If

																											' Read after the update inside the same transaction,
																											' so the cleared closure fields are visible. It is
																											' compared with StatusChiamata, read before the
																											' update, to decide whether a second log row and a
																											' status field change are written. It runs even
																											' after an error, but its value is used only when
																											' Errore is False.
																											StatusChiamataAttuale = AAA_Funzioni_Visual_Basic_con_transazione.Tran_LeggiStatoChiamata(Cnt, Trn, SIDOrganizzazione.Value, SIDTipoChiamata.Value, AnnoRiferimento.Value, NumeroChiamata.Value)

																											If Errore = False Then

																												' When FNTicketStatus reports the same status after
																												' the update, no second row is written, and the
																												' stored counter stays at the +1 set in step 11.
																												If StatusChiamata <> StatusChiamataAttuale Then

																													Comando1 = "update StoricoChiamate" & _
																																" set UltimoProgressivoLogStatoEAssegnazioni = " & _
																																(UltimoProgressivoLogStatoEAssegnazioni + 2).ToString() & _
																																" where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'" & _
																																"   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString() & "'" & _
																																"   and AnnoRiferimento = " & AnnoRiferimento.ToString() & _
																																"   and NumeroChiamata = " & NumeroChiamata.ToString()

																													Comando = New SqlCommand(Comando1, Cnt)

																													Comando.Transaction = Trn

																													' Step 13 raises the stored counter to the number of
																													' the second row before inserting it.
																													I1 = 13

																													Try

																														Comando.ExecuteNonQuery()

																													Catch ex As Exception

																														Errore = True

																														StringaErrore = "[" & TipoProcedura.ToString() & " - " & Right("0000" & I1.ToString(), 4) & "] - " & ex.Message
																														MyPipe.Send(StringaErrore.ToString)

																													End Try

																													If Errore = False Then

																														' The new state is computed by FNTicketStatus inside
																														' the insert and dated now.
																														Comando1 = "insert into StoricoChiamateLogStatoEAssegnazioni" & _
																																	"   (SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, Progressivo," & _
																																	"   StatoChiamata, SIDTipoGruppoSupporto1," & _
																																	"   SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDOperatoreAssegnato," & _
																																	"   DataModifica, SIDOperatoreModifica)" & _
																																	" values('" & SIDOrganizzazione.ToString() & "'," & _
																																	"'" & SIDTipoChiamata.ToString() & "'," & _
																																	AnnoRiferimento.ToString() & "," & _
																																	NumeroChiamata.ToString() & "," & _
																																	(UltimoProgressivoLogStatoEAssegnazioni + 2).ToString() & "," & _
																																	"dbo.FNTicketStatus('" & SIDOrganizzazione.ToString() & "'," & _
																																	"'" & SIDTipoChiamata.ToString() & "'," & _
																																	AnnoRiferimento.ToString() & "," & _
																																	NumeroChiamata.ToString() & ")," & _
																																	"'" & SIDTipoGruppoSupporto1.ToString() & "'," & _
																																	"'" & SIDTipoGruppoSupporto2.ToString() & "'," & _
																																	"'" & SIDGruppoSupporto.ToString() & "'," & _
																																	BinaryToSQLString(SIDOperatoreAssegnato) & "," & _
																																	TimeToSQLString(DataOraOdierna) & "," & _
																																	BinaryToSQLString(BSIDOrganizzazione) & ")"

																														Comando = New SqlCommand(Comando1, Cnt)

																														Comando.Transaction = Trn

																														I1 = 14

																														Try

																															Comando.ExecuteNonQuery()

																														Catch ex As Exception

																															Errore = True

																															Ritorno = -1

																															StringaErrore = "[" & TipoProcedura.ToString() & " - " & Right("0000" & I1.ToString(), 4) & "] - " & ex.Message
																															MyPipe.Send(StringaErrore.ToString)

																														End Try

																													Else

																														Ritorno = -1

																													End If

																												End If

																											Else

																												Ritorno = -1

																											End If

																											' This block runs only when steps 11 to 14 all
																											' succeeded. Otherwise the Else further down sets
																											' Errore and -1.
																											If Errore = False Then

																												' The header row of the modification log goes first,
																												' with UltimoProgressivoModifica. Every field-change
																												' row below uses the same number.
																												Comando1 = "insert into StoricoChiamateLogModifiche" & _
																															"   (SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, ProgressivoModifica," & _
																															"   DataModifica, SIDOperatoreModifica)" & _
																															" values('" & SIDOrganizzazione.ToString() & "'," & _
																															"'" & SIDTipoChiamata.ToString() & "'," & _
																															AnnoRiferimento.ToString() & ", " & _
																															NumeroChiamata.ToString() & ", " & _
																															UltimoProgressivoModifica & "," & _
																															TimeToSQLString(DataOraOdierna) & "," & _
																															BinaryToSQLString(BSIDOrganizzazione) & ")"

																												Comando = New SqlCommand(Comando1, Cnt)

																												Comando.Transaction = Trn

																												I1 = 15

																												Try

																													Comando.ExecuteNonQuery()

																												Catch ex As Exception

																													Errore = True

																													Ritorno = -1

																													StringaErrore = "[" & TipoProcedura.ToString() & " - " & Right("0000" & I1.ToString(), 4) & "] - " & ex.Message
																													MyPipe.Send(StringaErrore.ToString)

																												End Try

																												' The status field change is logged only when the
																												' reopen changed the computed status.
																												If Errore = False AndAlso StatusChiamata <> StatusChiamataAttuale Then

																													' The status codes are written as byte values, old
																													' first and new second, under the same
																													' ProgressivoModifica as the header row.
																													Comando1 = FunzioniLogModifiche.StringaModificaChiamataTesto(SIDOrganizzazione, SIDTipoChiamata, _
																																AnnoRiferimento, NumeroChiamata, UltimoProgressivoModifica, _
																																CodiceCampoModificatoInChiamata.CampoStatusChiamata, _
																																CByte(StatusChiamata).ToString(), CByte(StatusChiamataAttuale).ToString())

																													Comando = New SqlCommand(Comando1, Cnt)

																													Comando.Transaction = Trn

																													I1 = 16

																													Try
																														Comando.ExecuteNonQuery()
																													Catch ex As Exception
																														Errore = True
																														StringaErrore = "[" & TipoProcedura.ToString() & " - " & Right("0000" & I1.ToString(), 4) & "] - " & ex.Message
																														MyPipe.Send(StringaErrore.ToString)
																													End Try

																												End If

																												If Errore = False Then

																													' Logged as 100 old and 95 new, matching the
																													' completion the update set.
																													Comando1 = FunzioniLogModifiche.StringaModificaChiamataTesto(SIDOrganizzazione, SIDTipoChiamata, _
																																AnnoRiferimento, NumeroChiamata, UltimoProgressivoModifica, _
																																CodiceCampoModificatoInChiamata.CampoPercentualeCompletamento, _
																																CStr(100), CStr(95))

																													Comando = New SqlCommand(Comando1, Cnt)

																													Comando.Transaction = Trn

																													I1 = 17

																													Try
																														Comando.ExecuteNonQuery()
																													Catch ex As Exception
																														Errore = True
																														StringaErrore = "[" & TipoProcedura.ToString() & " - " & Right("0000" & I1.ToString(), 4) & "] - " & ex.Message
																														MyPipe.Send(StringaErrore.ToString)
																													End Try

																												End If

																												If Errore = False Then

																													' The three solution types, the closing date and the
																													' closing operator are logged on every reopen that
																													' gets this far, even when the stored value was
																													' already empty.
																													Comando1 = FunzioniLogModifiche.StringaModificaChiamataTesto(SIDOrganizzazione, SIDTipoChiamata, _
																																AnnoRiferimento, NumeroChiamata, UltimoProgressivoModifica, _
																																CodiceCampoModificatoInChiamata.CampoSIDTipoSoluzione1, _
																																SIDTipoSoluzione1.ToString(), GUID_NULLO.ToString())

																													Comando = New SqlCommand(Comando1, Cnt)

																													Comando.Transaction = Trn

																													I1 = 18

																													Try
																														Comando.ExecuteNonQuery()
																													Catch ex As Exception
																														Errore = True
																														StringaErrore = "[" & TipoProcedura.ToString() & " - " & Right("0000" & I1.ToString(), 4) & "] - " & ex.Message
																														MyPipe.Send(StringaErrore.ToString)
																													End Try

																												End If

																												If Errore = False Then

																													Comando1 = FunzioniLogModifiche.StringaModificaChiamataTesto(SIDOrganizzazione, SIDTipoChiamata, _
																																AnnoRiferimento, NumeroChiamata, UltimoProgressivoModifica, _
																																CodiceCampoModificatoInChiamata.CampoSIDTipoSoluzione2, _
																																SIDTipoSoluzione2.ToString(), GUID_NULLO.ToString())

																													Comando = New SqlCommand(Comando1, Cnt)

																													Comando.Transaction = Trn

																													I1 = 19

																													Try
																														Comando.ExecuteNonQuery()
																													Catch ex As Exception
																														Errore = True
																														StringaErrore = "[" & TipoProcedura.ToString() & " - " & Right("0000" & I1.ToString(), 4) & "] - " & ex.Message
																														MyPipe.Send(StringaErrore.ToString)
																													End Try

																												End If

																												If Errore = False Then

																													Comando1 = FunzioniLogModifiche.StringaModificaChiamataTesto(SIDOrganizzazione, SIDTipoChiamata, _
																																AnnoRiferimento, NumeroChiamata, UltimoProgressivoModifica, _
																																CodiceCampoModificatoInChiamata.CampoSIDTipoSoluzione3, _
																																SIDTipoSoluzione3.ToString(), GUID_NULLO.ToString())

																													Comando = New SqlCommand(Comando1, Cnt)

																													Comando.Transaction = Trn

																													I1 = 20

																													Try
																														Comando.ExecuteNonQuery()
																													Catch ex As Exception
																														Errore = True
																														StringaErrore = "[" & TipoProcedura.ToString() & " - " & Right("0000" & I1.ToString(), 4) & "] - " & ex.Message
																														MyPipe.Send(StringaErrore.ToString)
																													End Try

																												End If

																												If Errore = False Then

																													' DATA_DUMMY as the new value stands for the cleared
																													' closing date.
																													Comando1 = FunzioniLogModifiche.StringaModificaChiamataData(SIDOrganizzazione, SIDTipoChiamata, _
																																AnnoRiferimento, NumeroChiamata, UltimoProgressivoModifica, _
																																CodiceCampoModificatoInChiamata.CampoDataChiusura, _
																																DataChiusura, DATA_DUMMY)

																													Comando = New SqlCommand(Comando1, Cnt)

																													Comando.Transaction = Trn

																													I1 = 21

																													Try
																														Comando.ExecuteNonQuery()
																													Catch ex As Exception
																														Errore = True
																														StringaErrore = "[" & TipoProcedura.ToString() & " - " & Right("0000" & I1.ToString(), 4) & "] - " & ex.Message
																														MyPipe.Send(StringaErrore.ToString)
																													End Try

																												End If

																												If Errore = False Then

																													' Nothing as the new value stands for the cleared
																													' closing operator.
																													Comando1 = FunzioniLogModifiche.StringaModificaChiamataSID(SIDOrganizzazione, SIDTipoChiamata, _
																																AnnoRiferimento, NumeroChiamata, UltimoProgressivoModifica, _
																																CodiceCampoModificatoInChiamata.CampoSIDOperatoreChiusura, _
																																SIDOperatoreChiusura, Nothing)

																													Comando = New SqlCommand(Comando1, Cnt)

																													Comando.Transaction = Trn

																													I1 = 22

																													Try
																														Comando.ExecuteNonQuery()
																													Catch ex As Exception
																														Errore = True
																														StringaErrore = "[" & TipoProcedura.ToString() & " - " & Right("0000" & I1.ToString(), 4) & "] - " & ex.Message
																														MyPipe.Send(StringaErrore.ToString)
																													End Try

																												End If

																												' Solution notes are logged only when there was text
																												' to clear.
																												If Errore = False AndAlso NoteSoluzione.Trim() <> "" Then

																													Comando1 = FunzioniLogModifiche.StringaModificaChiamataTesto(SIDOrganizzazione, SIDTipoChiamata, _
																																AnnoRiferimento, NumeroChiamata, UltimoProgressivoModifica, _
																																CodiceCampoModificatoInChiamata.CampoNoteSoluzione, _
																																NoteSoluzione, "")

																													Comando = New SqlCommand(Comando1, Cnt)

																													Comando.Transaction = Trn

																													I1 = 23

																													Try
																														Comando.ExecuteNonQuery()
																													Catch ex As Exception
																														Errore = True
																														StringaErrore = "[" & TipoProcedura.ToString() & " - " & Right("0000" & I1.ToString(), 4) & "] - " & ex.Message
																														MyPipe.Send(StringaErrore.ToString)
																													End Try

																												End If

																												' The valuation date, operator and mark are logged
																												' only when a valuation existed.
																												If Errore = False AndAlso DataValutazione <> DATA_DUMMY Then

																													Comando1 = FunzioniLogModifiche.StringaModificaChiamataData(SIDOrganizzazione, SIDTipoChiamata, _
																																AnnoRiferimento, NumeroChiamata, UltimoProgressivoModifica, _
																																CodiceCampoModificatoInChiamata.CampoDataValutazione, _
																																DataValutazione, DATA_DUMMY)

																													Comando = New SqlCommand(Comando1, Cnt)

																													Comando.Transaction = Trn

																													I1 = 24

																													Try
																														Comando.ExecuteNonQuery()
																													Catch ex As Exception
																														Errore = True
																														StringaErrore = "[" & TipoProcedura.ToString() & " - " & Right("0000" & I1.ToString(), 4) & "] - " & ex.Message
																														MyPipe.Send(StringaErrore.ToString)
																													End Try

																												End If

																												If Errore = False AndAlso DataValutazione <> DATA_DUMMY Then

																													Comando1 = FunzioniLogModifiche.StringaModificaChiamataSID(SIDOrganizzazione, SIDTipoChiamata, _
																																AnnoRiferimento, NumeroChiamata, UltimoProgressivoModifica, _
																																CodiceCampoModificatoInChiamata.CampoSIDOperatoreValutazione, _
																																SIDOperatoreValutazione, Nothing)

																													Comando = New SqlCommand(Comando1, Cnt)

																													Comando.Transaction = Trn

																													I1 = 25

																													Try
																														Comando.ExecuteNonQuery()
																													Catch ex As Exception
																														Errore = True
																														StringaErrore = "[" & TipoProcedura.ToString() & " - " & Right("0000" & I1.ToString(), 4) & "] - " & ex.Message
																														MyPipe.Send(StringaErrore.ToString)
																													End Try

																												End If

																												If Errore = False AndAlso DataValutazione <> DATA_DUMMY Then

																													' The old mark is logged with an empty new value,
																													' since the update set Valutazione to NULL.
																													Comando1 = FunzioniLogModifiche.StringaModificaChiamataTesto(SIDOrganizzazione, SIDTipoChiamata, _
																																AnnoRiferimento, NumeroChiamata, UltimoProgressivoModifica, _
																																CodiceCampoModificatoInChiamata.CampoValutazione, _
																																Valutazione.ToString(), "")

																													Comando = New SqlCommand(Comando1, Cnt)

																													Comando.Transaction = Trn

																													I1 = 26

																													Try
																														Comando.ExecuteNonQuery()
																													Catch ex As Exception
																														Errore = True
																														StringaErrore = "[" & TipoProcedura.ToString() & " - " & Right("0000" & I1.ToString(), 4) & "] - " & ex.Message
																														MyPipe.Send(StringaErrore.ToString)
																													End Try

																												End If

																												If Errore = False Then

																													' Valuation notes are logged only when non-blank.
																													If NoteValutazione.Trim <> "" Then

																														Comando1 = FunzioniLogModifiche.StringaModificaChiamataTesto(SIDOrganizzazione, SIDTipoChiamata, _
																																	AnnoRiferimento, NumeroChiamata, UltimoProgressivoModifica, _
																																	CodiceCampoModificatoInChiamata.CampoNoteValutazione, _
																																	NoteValutazione.ToString(), "")

																														Comando = New SqlCommand(Comando1, Cnt)

																														Comando.Transaction = Trn

																														I1 = 27

																														Try
																															Comando.ExecuteNonQuery()
																														Catch ex As Exception
																															Errore = True
																															StringaErrore = "[" & TipoProcedura.ToString() & " - " & Right("0000" & I1.ToString(), 4) & "] - " & ex.Message
																															MyPipe.Send(StringaErrore.ToString)
																														End Try

																													End If

																												End If

																											Else

																												' This branch is reached when a step from 11 to 14
																												' failed. Ritorno already holds -1 from there, and
																												' the Errore test below then rolls back.
																												Errore = True

																												Ritorno = -1

																											End If

																										Else

																											Errore = True

																											Ritorno = -94

																										End If

																									End If

																									' This point is reached after the logs, or directly
																									' when logging is off. Errore here means a logging
																									' step failed or the -94 server test refused.
																									If Errore = False Then

																										EsitoInvioMail = False

																										' The mail object uses the same connection and
																										' transaction and runs before the commit. It gets
																										' the status, solution, closing and valuation data
																										' captured before they were cleared.
																										Msg = New OggettoMail(Cnt, Trn, SIDOrganizzazione)

																										' The returned Boolean only selects the result code.
																										' An exception thrown from the mail object reaches
																										' the outer Catch, which rolls back and returns -1.
																										EsitoInvioMail = Msg.InviaMessaggi_TicketRiapertura(SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, _
																															StatusChiamata, SIDTipoSoluzione1, SIDTipoSoluzione2, SIDTipoSoluzione3, _
																															NoteSoluzione, DataChiusura, NomeOperatoreChiusura, _
																															Valutazione, NoteValutazione, DataValutazione, NomeOperatoreValutazione, _
																															TestoWorkinfo, SwPublic)

																										' A failed send does not roll back. It only turns
																										' the result 2 into 20.
																										If EsitoInvioMail Then

																											Ritorno = 2

																										Else

																											Ritorno = 20

																										End If

																										' Both 2 and 20 commit the reopen.
																										Trn.Commit()

																									Else

																										' The rollback undoes the ticket update, the
																										' suspension period, the work note and any log rows
																										' already inserted. Ritorno is left as the branch
																										' above left it.
																										Trn.Rollback()

																									End If

																								Else

																									' This Else and those below close the checks in
																									' reverse order: work-note insert (-1), suspension
																									' insert (-1), suspension server (-129), ticket
																									' update (-1), time window (-348), DataModifica
																									' (-96), reopen flags (-345 or -346), contract read
																									' (-1), closed status (-363), assigned operator
																									' (-101) and ticket row (-86).
																									Trn.Rollback()

																									Ritorno = -1

																								End If

																							Else

																								Trn.Rollback()

																								Ritorno = -1

																							End If

																						Else

																							Trn.Rollback()

																							Ritorno = -129

																						End If

																					Else

																						Trn.Rollback()

																						Ritorno = -1

																					End If

																				Else

																					Trn.Rollback()

																					Ritorno = -348

																				End If

																			Else

																				Trn.Rollback()

																				Ritorno = -96

																			End If

																		Else

																			Trn.Rollback()

																			' The code tells which flag refused the reopen: the
																			' organisation's (-345) or the contract's (-346).
																			If SIDFornitoreSupporto = GUID_NULLO Then

																				Ritorno = -345

																			Else

																				Ritorno = -346

																			End If

																		End If

																	Else

																		Trn.Rollback()

																		Ritorno = -1

																	End If

																Else

																	Trn.Rollback()

																	Ritorno = -363

																End If

															Else

																Trn.Rollback()

																Ritorno = -101

															End If

														Else

															Trn.Rollback()

															Ritorno = -86

														End If

													Else

														' From here outwards, each Else closes one check in
														' reverse order: ticket read (-1), home server (-6),
														' organisation row (-5), organisation read (-1),
														' work note (-387), maintenance (-4), Configurazione
														' read (-1), key check (-3), LX001 run (-1), LX001
														' command (-1) and the identity select (-1).
														Trn.Rollback()

														Ritorno = -1

													End If

												Else

													Trn.Rollback()

													Ritorno = -6

												End If

											Else

												Trn.Rollback()

												Ritorno = -5

											End If

										Else

											Trn.Rollback()

											Ritorno = -1

										End If

									Else

										Trn.Rollback()

										Ritorno = -387

									End If

								Else

									Trn.Rollback()

									Ritorno = -4

								End If

							Else

								Trn.Rollback()

								Ritorno = -1

							End If

						Else

							Trn.Rollback()

							Ritorno = -3

						End If

					Else

						Trn.Rollback()

						Ritorno = -1

					End If

				Else

					Trn.Rollback()

					Ritorno = -1

				End If

			Else

				Trn.Rollback()

				Ritorno = -1

			End If

		Catch ex As Exception

			' The outer handler marks the message with "0000 - LP:" and the last step number
			' reached. It rolls back only if a transaction was begun.
			StringaErrore = "[" & TipoProcedura.ToString() & " - 0000 - LP: " & Right("0000" & I1.ToString(), 4) & "] - " & ex.Message

			' The message goes out through the pipe as well as back in StringaErrore.
			MyPipe.Send(StringaErrore.ToString)

			If Not Trn Is Nothing Then

				' An exception can leave a reader open, for example in the middle of a column
				' read, so it is closed before Rollback runs on the same connection.
				If Not Reader Is Nothing AndAlso Not Reader.IsClosed Then Reader.Close()
				Trn.Rollback()

			End If

			' Every exception caught here ends with -1, whichever step raised it.
			Ritorno = -1

		Finally
			' Dispose runs whether the procedure committed, rolled back or failed, after the
			' branches above have finished with the connection.
			If Not Cnt Is Nothing Then Cnt.Dispose()
		End Try

	End Sub
End Class
