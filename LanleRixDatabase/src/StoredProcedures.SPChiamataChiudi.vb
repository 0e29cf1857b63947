Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports Microsoft.SqlServer.Server

Partial Public Class StoredProcedures
   ''' <summary>
   ''' Closes a ticket, or replaces the solution of one that is already closed, inside one
   ''' transaction on the context connection. Ritorno values: 23 when only execution rights are
   ''' tested; 25 when the ticket was closed and notified; 20 when it was closed or updated but the
   ''' notification failed; 2 when an already closed ticket was updated and notified; 11 when an
   ''' already closed ticket was updated with history logging off. -1 means a statement failed or an
   ''' unexpected exception occurred. The other negative values mean a check refused the request and
   ''' are listed at the rollbacks below. StringaErrore is set only in the rights test and when
   ''' something fails.
   ''' </summary>
   <Microsoft.SqlServer.Server.SqlProcedure()> _
   Public Shared Sub SPChiamataChiudi(ByRef Ritorno As SqlInt32, _
         ByRef StringaErrore As SqlString, _
         ByVal SwTestaDirittiEsecuzione As SqlBoolean, _
         ByVal SIDOrganizzazione As SqlGuid, _
         ByVal SIDTipoChiamata As SqlGuid, _
         ByVal AnnoRiferimento As SqlInt16, _
         ByVal NumeroChiamata As SqlInt32, _
         ByVal SIDTipoSoluzione1 As SqlGuid, _
         ByVal SIDTipoSoluzione2 As SqlGuid, _
         ByVal SIDTipoSoluzione3 As SqlGuid, _
         <SqlFacet(MaxSize:=-1)> ByVal NoteSoluzione As SqlString)

      ' The member name returned by ToString opens every error text this procedure builds, both in
      ' the step handlers and in the outer handler, so the messages follow whatever this member is
      ' called.
      Dim TipoProceduraCorrente As TipoProcedura = TipoProcedura.SPChiamataChiudi

      ' cmd is rebuilt for every statement rather than reused, so each statement starts with an
      ' empty parameter collection; only the LX001 and SPChiamataSospendi calls add parameters.
      Dim cmd As SqlCommand
      ' conn starts as Nothing so that the Finally block can tell whether a connection was ever
      ' created; on the rights-test path it never is.
      Dim conn As SqlConnection = Nothing
      ' tran is the one transaction shared by every command and by the helpers that receive conn
      ' and tran. Left unassigned it is Nothing, which the outer handler tests before calling
      ' Rollback.
      Dim tran As SqlTransaction
      ' DataCorrente is taken once. The closure date, the modification date, the end of the work
      ' period and all log rows of this call therefore carry the same timestamp.
      Dim DataCorrente As DateTime
      ' DataModifica holds the ticket's last modification time as read from the row. The request
      ' is refused with -96 unless that time is earlier than DataCorrente, so a row whose
      ' DataModifica equals or follows the current time cannot be changed until the clock passes
      ' it.
      Dim DataModifica As DateTime
      ' DataChiusura selects the branch once the authorization checks pass: DateTime.MinValue
      ' leads to the full closure, and any other value leads to the solution-only update.
      Dim DataChiusura As DateTime

      ' StringaSelect carries the text of every statement, updates and inserts included, and is
      ' overwritten before each command is built; the statement strings returned by
      ' FunzioniLogModifiche are also placed here.
      Dim StringaSelect As String
      ' NomeParametro is used only while the four LX001 parameters are added.
      Dim NomeParametro As String

      ' Contatore is the ordinal passed to the reader's Get methods; it is reset to 0 at the start
      ' of each row read, so each block counts columns from the first item of its own select list.
      Dim Contatore As Integer

      ' These two input parameters carry the transformed day and month computed from DataCorrente.
      Dim ParametroGiornoRiferimento As SqlParameter
      Dim ParametroMeseRiferimento As SqlParameter
      ' ParametroOut is added with Input direction and carries TipoProceduraCorrente to @I_P03.
      Dim ParametroOut As SqlParameter
      ' ParametroAnno is the only output of LX001; it is read after the call to get the value
      ' compared with the transformed current year.
      Dim ParametroAnno As SqlParameter
      ' ParametroRitorno and the parameters below are rebuilt for each dependent, so the values
      ' read after a call always belong to that call and never to an earlier dependent.
      Dim ParametroRitorno As SqlParameter
      ' ParametroSursor receives @StringaErrore of SPChiamataSospendi; its text replaces
      ' StringaErrore after each call that completes.
      Dim ParametroSursor As SqlParameter
      ' ParametroBit is reused for every remaining input of SPChiamataSospendi, whatever its SQL
      ' type. Each Add returns a fresh parameter, so reassigning the variable leaves the
      ' parameters already added with their values.
      Dim ParametroBit As SqlParameter

      ' The day and month sent to LX001 and the year compared with its answer are all derived from
      ' the one DataCorrente value, so they cannot come from two different moments.
      Dim GiornoRiferimento As Integer
      Dim MeseRiferimento As Integer
      ' AnnoRiferimentoCorrente receives the LX001 output and is unrelated to the AnnoRiferimento
      ' argument that identifies the ticket.
      Dim AnnoRiferimentoCorrente As Integer

      ' These five locals hold the current row of the dependent-ticket query and are overwritten
      ' on each Read; only the copies placed in ListaChiamate outlive the loop.
      Dim SIDTipoChiamataDipendente As Guid
      Dim AnnoRiferimentoDipendente As Int16
      Dim NumeroChiamataDipendente As Int32
      Dim StatoTickeyY As StatusChiamata
      Dim NumeroDipendenzaAttive As Int32

      ' OggettoMail1 is created only after all writes succeeded: on the closing path, and on the
      ' already-closed path when logging is active.
      Dim OggettoMail1 As OggettoMail
      ' OggettoChiamata1 is the loop variable of the suspension loop and takes each collected
      ' dependent in turn.
      Dim OggettoChiamata1 As OggettoChiamata

      ' ProcessID holds the number of the step about to run, from 0 before the first step up to
      ' 31. Right keeps four characters, so 7 prints as 0007 and 31 as 0031.
      Dim ProcessID As Int16
      ' SwInAggiornamento starts True so that the procedure goes on only when Configurazione
      ' explicitly returns False.
      Dim SwInAggiornamento As Boolean
      Dim SwVerificaOperatore As Boolean = False
      ' NessunErrore starts True and is only ever set to False. Once a step fails, every later If
      ' NessunErrore test falls to its Else branch.
      Dim NessunErrore As Boolean = True

      ' SwAttivaLogChiamate comes from the organization row. It decides whether the modification
      ' counter is raised, whether history rows are written, and whether this server must be the
      ' modification server.
      Dim SwAttivaLogChiamate As Boolean
      Dim SwModificaSoluzione As Boolean

      ' NomeServer and the organization's server names are trimmed and upper-cased when read, so
      ' the server comparisons below ignore case and surrounding blanks.
      Dim NomeServer As String
      Dim ServerHome As String
      ' ServerModifica gates every history write when logging is on; a mismatch gives -94 on both
      ' the closing branch and the already-closed branch.
      Dim ServerModifica As String
      ' ServerLavorazione must equal NomeServer for an open work period to be ended; otherwise the
      ' closure is refused with -302.
      Dim ServerLavorazione As String
      Dim ServerSospensione As String

      Dim SIDOrganizzazionePassSQL As Guid
      ' GUID_NULLO marks an identifier that is not set. It is also the value the lookups leave
      ' behind when no row is found.
      Dim SIDTipoProblema1 As Guid = AAA_Funzioni_Visual_Basic.GUID_NULLO
      Dim SIDTipoProblema2 As Guid = AAA_Funzioni_Visual_Basic.GUID_NULLO
      Dim SIDTipoProblema3 As Guid = AAA_Funzioni_Visual_Basic.GUID_NULLO
      ' The support groups read from the ticket are not changed by this procedure; they are copied
      ' as they stand into the state-log row.
      Dim SIDTipoGruppoSupportoOriginale1 As Guid = AAA_Funzioni_Visual_Basic.GUID_NULLO
      Dim SIDTipoGruppoSupportoOriginale2 As Guid = AAA_Funzioni_Visual_Basic.GUID_NULLO
      Dim SIDGruppoSupportoOriginale As Guid = AAA_Funzioni_Visual_Basic.GUID_NULLO
      ' (85) declares 86 bytes, indices 0 to 85. The array is replaced, not filled, by the value
      ' read from the ticket.
      Dim SIDOperatoreNTOriginale(85) As Byte

      ' StatoChiamataOrigine receives the status returned by Tran_LeggiStatoChiamata, which is
      ' called with conn and tran after the closure update and before the commit.
      Dim StatoChiamataOrigine As StatusChiamata
      Dim SwChiamataDipendente As Boolean = False
      ' DATA_DUMMY marks a date that is not set. The dates read below are compared against it
      ' rather than against NULL.
      Dim DataPrimaLavorazione As DateTime = CType(AAA_Funzioni_Visual_Basic.DATA_DUMMY, DateTime)
      ' DataPrimaAssegnazione is held as SqlDateTime while the other dates are DateTime; the value
      ' returned by GetDateTime is converted on assignment and then compared with DATA_DUMMY.
      Dim DataPrimaAssegnazione As SqlDateTime = AAA_Funzioni_Visual_Basic.DATA_DUMMY

      ' LetturaDati is reused for every query. When an exception leaves it open, the outer handler
      ' closes it before rolling back.
      Dim LetturaDati As SqlDataReader
      Dim DataAssegnazioneCorrete As SqlDateTime
      Dim DataLavorazione As DateTime
      ' The stored solution values and the stored completion are compared with the new arguments
      ' to choose which detail log entries to write, and they are also the values handed to the
      ' mail object.
      Dim NoteSoluzioneOriginale As String
      Dim PercentualeCompletamentoOriginale As Byte
      Dim SIDTipoSoluzione1Originale As Guid
      Dim SIDTipoSoluzione2Originale As Guid
      Dim SIDTipoSoluzione3Originale As Guid
      Dim StatoAttuale As StatusChiamata = StatusChiamata.INDEFINITO

      ' UltimoProgressivoLavorazione selects the work-period row to end; it is used as read and
      ' never incremented here.
      Dim UltimoProgressivoLavorazione As Integer
      Dim UltimoProgressivoLogStatoEAssegnazioni As Integer
      ' UltimoProgressivoModifica is the only counter changed in memory, and only when logging is
      ' active.
      Dim UltimoProgressivoModifica As Integer
      Dim UltimoProgressivoSospensione As Integer

      Dim SwCambioCodificaFase2 As Boolean
      ' SwErroreLavorazione is set when ending the work period fails or is not allowed on this
      ' server, and it keeps the dependent handling and the history writes from running.
      Dim SwErroreLavorazione As Boolean
      ' SwTipoSoluzioneAutorizzato stays False unless
      ' FNTipoProblemaTipoSoluzioneAutorizzatoChiusura returns true.
      Dim SwTipoSoluzioneAutorizzato As Boolean

      ' UtentePassSQLAgg holds the caller's SID. Like SIDOperatoreNTOriginale, the declared array
      ' is normally replaced by the value read at step 1 or by the fixed fallback.
      Dim UtentePassSQLAgg(85) As Byte

      ' These resets give the values read from the ticket their fallbacks before any read. With no
      ' ticket row they stay as set here, but the -97 check then stops the procedure before they
      ' are used.
      DataLavorazione = CType(AAA_Funzioni_Visual_Basic.DATA_DUMMY, DateTime)
      DataAssegnazioneCorrete = AAA_Funzioni_Visual_Basic.DATA_DUMMY
      SIDTipoSoluzione1Originale = AAA_Funzioni_Visual_Basic.GUID_NULLO
      SIDTipoSoluzione2Originale = AAA_Funzioni_Visual_Basic.GUID_NULLO
      SIDTipoSoluzione3Originale = AAA_Funzioni_Visual_Basic.GUID_NULLO
      NoteSoluzioneOriginale = ""
      PercentualeCompletamentoOriginale = 0
      ' The server names start empty. An empty ServerHome passes the home-server check, while an
      ' empty ServerLavorazione or ServerModifica matches only an empty NomeServer.
      ServerHome = ""
      UltimoProgressivoLogStatoEAssegnazioni = 0
      ServerSospensione = ""
      SwCambioCodificaFase2 = False
      UltimoProgressivoSospensione = 0
      ServerLavorazione = ""
      SwErroreLavorazione = False
      UltimoProgressivoLavorazione = 0
      ServerModifica = ""
      UltimoProgressivoModifica = 0
      NomeServer = ""
      SwTipoSoluzioneAutorizzato = False

      ' SqlContext.Pipe is the channel back to the calling client; every error text is sent
      ' through it as a message, in addition to being stored in StringaErrore.
      Dim PipeSql As SqlPipe = SqlContext.Pipe
      ' cmd and LetturaDati start as Nothing, so the outer handler can test the reader before
      ' closing it even when no query ran.
      cmd = Nothing
      LetturaDati = Nothing
      ' Holds the dependents to suspend. It is filled while the reader is open and processed only
      ' after the reader is closed.
      Dim ListaChiamate As List(Of OggettoChiamata) = New List(Of OggettoChiamata)
      ' Progressivo receives the summed group authorizations; it is reset again just before that
      ' query.
      Dim Progressivo As Integer = 0

      ' Imposto il codice errore iniziale.
      ProcessID = 0
      SwInAggiornamento = True

      Try
         If SwTestaDirittiEsecuzione = True Then
            ' Test sui diritti di esecuzione
            ' --------------------------------------------------------------
            StringaErrore = "" ' Nessun errore com campo stringa
            ' With the flag set nothing is opened or written; the code 23 only tells the caller
            ' that the procedure could be executed. A NULL flag counts as false and runs the
            ' normal path.
            Ritorno = 23   ' Esegue solo test diritti e ritorna un codice relativo alla presenza o meno dei diritti

         Else
            ' Normale esecuzione della stored
            ' -------------------------------------------------------
            Ritorno = 0

            ' Preparazione dei parametri
            ' -------------------------------------------------------
            DataCorrente = Date.Now
            ' Day and month are not sent as they are. Each is multiplied by MOLTIPLICATORE and
            ' reduced modulo its own divisor before going to LX001.
            GiornoRiferimento = (DatePart(DateInterval.Day, DataCorrente) * MOLTIPLICATORE) Mod DIVISORE1
            ' The month uses DIVISORE2 while the day uses DIVISORE1, and the later year comparison
            ' uses DIVISORECORRETTO; all three share MOLTIPLICATORE.
            MeseRiferimento = (DatePart(DateInterval.Month, DataCorrente) * MOLTIPLICATORE) Mod DIVISORE2

            ' SqlString.ToString on a NULL value returns the text Null. Without this assignment
            ' that word would be compared with the stored notes and written into NoteSoluzione.
            If NoteSoluzione.IsNull Then NoteSoluzione = ""

            ' Apertura della connessione locale
            conn = New SqlConnection("context connection=true")
            ' The context connection runs in the caller's session. Every command created on it
            ' must be given tran, because SqlClient refuses to run a command on a connection with
            ' a pending local transaction unless that transaction is assigned to it.
            conn.Open()

            ' Apertura della transazione
            tran = conn.BeginTransaction()

            ' original_login() is the login that opened the session and is unaffected by
            ' impersonation. Its SID is written as the closing and modifying operator and is used
            ' to look up the operator's support groups. @@servername is upper-cased and trimmed so
            ' it can be compared with the organization's home, work and modification servers.
            StringaSelect = "select @@servername, suser_sid(original_login())"
            ' The query reads no table and returns exactly one row, holding the server name and
            ' the SID of the session's original login.
            cmd = New SqlCommand(StringaSelect, conn)
            cmd.Transaction = tran
            ' ProcessID marks the step now running. It is used only to build the error messages,
            ' both in the step handlers and in the outer handler.
            ProcessID = 1

            Try
               LetturaDati = cmd.ExecuteReader()
            Catch ExCmd As Exception
               NessunErrore = False
               ' Each step records its failure as the procedure name, the step number padded to
               ' four digits and the exception text, for example "[SPChiamataChiudi - 0001] - "
               ' followed by the message. The text is sent to the client through the pipe.
               ' NessunErrore stays False from here on, so the nested Else branches roll back.
               StringaErrore = "[" & TipoProceduraCorrente.ToString & " - " & Right("0000" & ProcessID.ToString, 4) & "] - " & ExCmd.Message
               PipeSql.Send(StringaErrore.ToString)
            End Try

            ' **************************************************************************************
            ' Viene letto il nome server e l'SID della login
            ' **************************************************************************************
            If NessunErrore Then

               ' The With block runs only when ExecuteReader succeeded. After a failure
               ' LetturaDati is still Nothing, and the code falls to the final -1 branch.
               With LetturaDati
                  ' If no row came back, NomeServer stays empty and UtentePassSQLAgg keeps its
                  ' declared array.
                  If .HasRows Then
                     ' Esecuzione della lettura
                     .Read()

                     ' Lettura del nome del server
                     ' -----------------------------------------------
                     NomeServer = .GetString(0).Trim().ToUpper

                     ' Legge dall'SQL l'SID della login
                     ' ----------------------------------
                     Try
                        ' The SID comes back as varbinary. If it cannot be cast to a byte array, a
                        ' fixed SID is used instead, so the statements below still have an
                        ' operator value to write.
                        UtentePassSQLAgg = CType(.GetValue(1), Byte())
                     Catch ex As Exception
                        UtentePassSQLAgg = Funzioni_di_conversione.StringToBinary("0x010100000000000512000000")
                     End Try

                  End If
                  ' The reader must be closed before cmd is replaced and the next command runs,
                  ' because the connection cannot run a new command while a reader is open. Every
                  ' read block below closes its reader for the same reason, also when no row came
                  ' back.
                  .Close()
               End With


               ' Apertura della connessione per alimentare i parametri comuni
               ' -------------------------------------------------------
               ProcessID = 2

               Try
                  ' LX001 is executed as a stored procedure on the same connection and inside
                  ' tran, like every other statement here.
                  cmd = New SqlCommand("LX001", conn)
                  cmd.CommandType = CommandType.StoredProcedure
                  cmd.Transaction = tran
               Catch ExCmd As Exception
                  NessunErrore = False
                  StringaErrore = "[" & TipoProceduraCorrente.ToString & " - " & Right("0000" & ProcessID.ToString, 4) & "] - " & ExCmd.Message
                  PipeSql.Send(StringaErrore.ToString)
               End Try

               If NessunErrore Then
                  NomeParametro = "@I_P01"
                  ' Parameters.Add returns the new SqlParameter, so its value and direction are
                  ' set through the returned reference.
                  ParametroGiornoRiferimento = cmd.Parameters.Add(NomeParametro, SqlDbType.Int)
                  ParametroGiornoRiferimento.Value = GiornoRiferimento
                  ParametroGiornoRiferimento.Direction = ParameterDirection.Input

                  NomeParametro = "@I_P02"
                  ParametroMeseRiferimento = cmd.Parameters.Add(NomeParametro, SqlDbType.Int)
                  ParametroMeseRiferimento.Value = MeseRiferimento
                  ParametroMeseRiferimento.Direction = ParameterDirection.Input

                  ' Parameters by application
                  ' -----------------------------------
                  ' Parameters parametrizzati sulla base dell'applicazione chiamante
                  NomeParametro = "@I_P03"
                  ParametroOut = cmd.Parameters.Add(NomeParametro, SqlDbType.Int)
                  ' TipoProceduraCorrente is passed as its integer value to tell LX001 which
                  ' procedure is calling.
                  ParametroOut.Value = TipoProceduraCorrente  ' Identificativo della provenienza
                  ParametroOut.Direction = ParameterDirection.Input

                  NomeParametro = "@O_P04"
                  ParametroAnno = cmd.Parameters.Add(NomeParametro, SqlDbType.Int)
                  ' An output parameter sends no value. LX001 fills it, and the value can be read
                  ' only after ExecuteNonQuery returns.
                  ParametroAnno.Direction = ParameterDirection.Output

                  ProcessID = 3

                  Try
                     ' An error raised inside LX001 surfaces here as an exception and stops the
                     ' procedure with -1 through the Else near the end.
                     cmd.ExecuteNonQuery()
                  Catch ExCmd As Exception
                     NessunErrore = False
                     StringaErrore = "[" & TipoProceduraCorrente.ToString & " - " & Right("0000" & ProcessID.ToString, 4) & "] - " & ExCmd.Message
                     PipeSql.Send(StringaErrore.ToString)
                  End Try

                  If NessunErrore Then
                     ' A NULL output value makes CInt throw, which lands in the outer handler with
                     ' -1.
                     AnnoRiferimentoCorrente = CInt(ParametroAnno.Value)

                     ' The year returned by LX001 through @O_P04 must match the current year
                     ' transformed the same way with DIVISORECORRETTO. Any other value stops the
                     ' procedure with -3 before anything is read from the ticket tables.
                     If AnnoRiferimentoCorrente = (DatePart(DateInterval.Year, DataCorrente) * MOLTIPLICATORE) Mod DIVISORECORRETTO Then
                        StringaSelect = "select InAggiornamento from Configurazione"
                        cmd = New SqlCommand(StringaSelect, conn)
                        cmd.Transaction = tran
                        ProcessID = 4

                        Try
                           LetturaDati = cmd.ExecuteReader()
                        Catch ExCmd As Exception
                           NessunErrore = False
                           StringaErrore = "[" & TipoProceduraCorrente.ToString & " - " & Right("0000" & ProcessID.ToString, 4) & "] - " & ExCmd.Message
                           PipeSql.Send(StringaErrore.ToString)
                        End Try

                        If NessunErrore Then
                           With LetturaDati

                              If .HasRows Then
                                 .Read()
                                 ' Only the first row of Configurazione is read. When the table is
                                 ' empty the procedure behaves as if an update were in progress
                                 ' and returns -4.
                                 SwInAggiornamento = .GetBoolean(0)
                              Else
                                 SwInAggiornamento = True

                              End If

                              .Close()
                           End With

                           If Not SwInAggiornamento Then
                              ' SIDOrganizzazionePassSQL is cleared before each lookup and set
                              ' only from a row that was found. Comparing it with
                              ' SIDOrganizzazione afterwards therefore tells whether the row
                              ' exists. The same reset, read and compare pattern is used for the
                              ' ticket and for the three solution type tables.
                              SIDOrganizzazionePassSQL = AAA_Funzioni_Visual_Basic.GUID_NULLO

                              ' The organization's flags and server names are read together;
                              ' AttivaLogChiamate and the three Ticket server columns drive branch
                              ' choices made much later, after the ticket checks.
                              StringaSelect = "select SIDOrganizzazione, HomeServer, TicketServerModifica, AttivaLogChiamate, TicketServerLavorazione, TicketServerSospensione"
                              StringaSelect &= " from Organizzazioni"
                              ' SIDOrganizzazione is put into the text as its string form between
                              ' quotes, and SQL Server converts that text to uniqueidentifier for
                              ' the comparison.
                              StringaSelect &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"

                              cmd = New SqlCommand(StringaSelect, conn)
                              cmd.Transaction = tran
                              ProcessID = 5

                              Try
                                 LetturaDati = cmd.ExecuteReader()
                              Catch ExCmd As Exception
                                 NessunErrore = False
                                 StringaErrore = "[" & TipoProceduraCorrente.ToString & " - " & Right("0000" & ProcessID.ToString, 4) & "] - " & ExCmd.Message
                                 PipeSql.Send(StringaErrore.ToString)
                              End Try

                              If NessunErrore Then
                                 With LetturaDati
                                    If .HasRows Then
                                       ' Esecuzione della lettura
                                       .Read()

                                       ' Campo: SIDOrganizzazione
                                       Contatore = 0
                                       ' Columns are read by position, so this block must follow
                                       ' the order of the select list above. A NULL in any of
                                       ' these columns makes the Get call throw and ends in the
                                       ' outer handler with -1.
                                       SIDOrganizzazionePassSQL = .GetGuid(Contatore)

                                       ' Campo HomeServer
                                       Contatore += 1
                                       ' Index 1 is written as a literal, but Contatore also
                                       ' equals 1 at this point, so both forms address HomeServer.
                                       ServerHome = .GetString(1).Trim().ToUpper

                                       ' Campo TicketServerModifica
                                       Contatore += 1
                                       ServerModifica = .GetString(Contatore).Trim().ToUpper

                                       ' Campo: AttivaLogChiamate
                                       Contatore += 1
                                       ' GetBoolean needs a bit column, and the flag is read with
                                       ' no fallback.
                                       SwAttivaLogChiamate = .GetBoolean(Contatore)

                                       ' Campo: TicketServerLavorazione
                                       Contatore += 1
                                       ServerLavorazione = .GetString(Contatore).Trim().ToUpper

                                       ' Campo: TicketServerSospensione
                                       Contatore += 1
                                       ServerSospensione = .GetString(Contatore).Trim().ToUpper

                                    End If
                                    ' The reader is closed on both the found and the not-found
                                    ' paths before the sentinel is compared.
                                    .Close()
                                 End With

                                 ' Lettura dei dati realtivi alla chiamata da chiudere.
                                 ' ------------------------------------------------------
                                 If SIDOrganizzazionePassSQL = SIDOrganizzazione Then

                                    ' Se i server sono corregtamente valorizzati posso aggiornare la chiamata
                                    ' -------------------------------------------------------------------------------
                                    If ServerHome = NomeServer Or ServerHome.Trim = "" Then
                                       ' The sentinel is reset so that a missing ticket row leaves
                                       ' it unmatched and ends with -97.
                                       SIDOrganizzazionePassSQL = AAA_Funzioni_Visual_Basic.GUID_NULLO
                                       ' The ticket row is read in full once, before any check.
                                       ' Every later test works on these in-memory copies; only
                                       ' the status is read again after the update.
                                       StringaSelect = "select SIDOrganizzazione, DataModifica, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3,"
                                       StringaSelect &= "   DataPrimaAssegnazione, DataAssegnazioneCorrente, DataPrimaLavorazione, DataLavorazioneCorrente,"
                                       StringaSelect &= "   SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDOperatoreAssegnato, DataChiusura,"
                                       StringaSelect &= "   SIDTipoSoluzione1, SIDTipoSoluzione2, SIDTipoSoluzione3, NoteSoluzione, PercentualeCompletamento,"
                                       ' The four counters supply the next numbers for the log
                                       ' tables and select the work-period row to end.
                                       StringaSelect &= "   UltimoProgressivoModifica, UltimoProgressivoLogStatoEAssegnazioni, UltimoProgressivoSospensione, UltimoProgressivoLavorazione,"
                                       ' FNTicketStatus and FNIsTicketActivelyDepending are
                                       ' evaluated in the same query, so status and dependency are
                                       ' read together with the rest of the row inside the
                                       ' transaction.
                                       StringaSelect &= "   dbo.FNTicketStatus(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata),"
                                       StringaSelect &= "   dbo.FNIsTicketActivelyDepending(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata)"
                                       StringaSelect &= "   from StoricoChiamate"
                                       StringaSelect &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                       StringaSelect &= "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
                                       ' AnnoRiferimento and NumeroChiamata go into the text
                                       ' unquoted because they are numeric, while the two
                                       ' identifiers are quoted.
                                       StringaSelect &= "   and AnnoRiferimento = " & AnnoRiferimento.ToString
                                       StringaSelect &= "   and NumeroChiamata = " & NumeroChiamata.ToString

                                       cmd = New SqlCommand(StringaSelect, conn)
                                       cmd.Transaction = tran
                                       ProcessID = 6

                                       Try
                                          LetturaDati = cmd.ExecuteReader()
                                       Catch ExCmd As Exception
                                          NessunErrore = False
                                          StringaErrore = "[" & TipoProceduraCorrente.ToString & " - " & Right("0000" & ProcessID.ToString, 4) & "] - " & ExCmd.Message
                                          PipeSql.Send(StringaErrore.ToString)
                                       End Try

                                       If NessunErrore Then
                                          With LetturaDati
                                             ' With no matching ticket the variables keep their
                                             ' initial values and StatoAttuale stays INDEFINITO.
                                             ' The sentinel check below then returns -97.
                                             If .HasRows Then
                                                ' Esecuzione della lettura
                                                .Read()

                                                ' ******************************************************************************
                                                ' Copertura dell'oggetto da trattare.
                                                ' ******************************************************************************
                                                ' --------------------------------------------------------------
                                                ' Lettura delle variabili comuni dell'operazione
                                                ' --------------------------------------------------------------
                                                Contatore = 0

                                                ' Campo SIDOrganizzazione
                                                ' ----------------------------------
                                                SIDOrganizzazionePassSQL = .GetGuid(Contatore)
                                                ' Contatore moves one column forward after each
                                                ' field, so the reads below must keep the order of
                                                ' the select list. There are 25 columns, from
                                                ' SIDOrganizzazione at 0 to the dependency flag at
                                                ' 24.
                                                Contatore += 1

                                                ' Campo DataModifica
                                                ' ----------------------------------
                                                Try
                                                   ' GetDateTime throws on a NULL column, and the catch
                                                   ' turns that into the fallback; every date in this
                                                   ' block is read this way.
                                                   DataModifica = .GetDateTime(Contatore)
                                                Catch ex As Exception
                                                   ' A NULL DataModifica becomes DateTime.MinValue,
                                                   ' which always passes the check that DataModifica is
                                                   ' earlier than the current time.
                                                   DataModifica = Nothing
                                                End Try

                                                Contatore += 1

                                                ' Campo SIDTipoProblema1
                                                ' ----------------------------------
                                                Try
                                                   ' A NULL problem type becomes GUID_NULLO. For the
                                                   ' second and third type this makes the check before
                                                   ' the writes fail with -98.
                                                   SIDTipoProblema1 = .GetGuid(Contatore)
                                                Catch ex As Exception
                                                   SIDTipoProblema1 = AAA_Funzioni_Visual_Basic.GUID_NULLO
                                                End Try

                                                Contatore += 1

                                                ' Campo SIDTipoProblema2
                                                ' ----------------------------------
                                                Try
                                                   SIDTipoProblema2 = .GetGuid(Contatore)
                                                Catch ex As Exception
                                                   SIDTipoProblema2 = AAA_Funzioni_Visual_Basic.GUID_NULLO
                                                End Try

                                                Contatore += 1

                                                ' Campo SIDTipoProblema3
                                                ' ----------------------------------
                                                Try
                                                   SIDTipoProblema3 = .GetGuid(Contatore)
                                                Catch ex As Exception
                                                   SIDTipoProblema3 = AAA_Funzioni_Visual_Basic.GUID_NULLO
                                                End Try

                                                Contatore += 1

                                                ' Campo DataPrimaAssegnazione
                                                ' ----------------------------------
                                                Try
                                                   ' A NULL first assignment date becomes DATA_DUMMY,
                                                   ' the marker that later refuses the closure with
                                                   ' -366.
                                                   DataPrimaAssegnazione = .GetDateTime(Contatore)
                                                Catch ex As Exception
                                                   DataPrimaAssegnazione = AAA_Funzioni_Visual_Basic.DATA_DUMMY
                                                End Try

                                                Contatore += 1

                                                ' Campo DataAssegnazioneCorrente
                                                ' ----------------------------------
                                                Try
                                                   DataAssegnazioneCorrete = .GetDateTime(Contatore)
                                                Catch ex As Exception
                                                   DataAssegnazioneCorrete = AAA_Funzioni_Visual_Basic.DATA_DUMMY
                                                End Try

                                                Contatore += 1

                                                ' Campo DataPrimaLavorazione
                                                ' ----------------------------------
                                                Try
                                                   ' A NULL first work date becomes DATA_DUMMY, which
                                                   ' later refuses the closure with -367.
                                                   DataPrimaLavorazione = .GetDateTime(Contatore)
                                                Catch ex As Exception
                                                   DataPrimaLavorazione = CType(AAA_Funzioni_Visual_Basic.DATA_DUMMY, DateTime)
                                                End Try

                                                Contatore += 1

                                                ' Campo DataLavorazioneCorrente
                                                ' ----------------------------------
                                                Try
                                                   ' DATA_DUMMY here means no work period is open. The
                                                   ' period close, the clearing of
                                                   ' DataLavorazioneCorrente and its log entry are then
                                                   ' all skipped.
                                                   DataLavorazione = .GetDateTime(Contatore)
                                                Catch ex As Exception
                                                   DataLavorazione = CType(AAA_Funzioni_Visual_Basic.DATA_DUMMY, DateTime)
                                                End Try

                                                Contatore += 1

                                                ' Campo SIDTipoGruppoSupportoOriginale1
                                                ' ----------------------------------
                                                SIDTipoGruppoSupportoOriginale1 = .GetGuid(Contatore)
                                                ' The support group column just read has no
                                                ' fallback. A NULL makes GetGuid throw, and the
                                                ' outer handler ends the call with -1, unlike the
                                                ' problem and solution type columns, which default
                                                ' to GUID_NULLO.
                                                Contatore += 1

                                                ' Campo SIDTipoGruppoSupportoOriginale2
                                                ' ----------------------------------
                                                SIDTipoGruppoSupportoOriginale2 = .GetGuid(Contatore)
                                                Contatore += 1

                                                ' Campo SIDGruppoSupportoOriginale
                                                ' ----------------------------------
                                                SIDGruppoSupportoOriginale = .GetGuid(Contatore)
                                                Contatore += 1

                                                ' Campo SIDOperatoreAssegnato
                                                ' ----------------------------------
                                                Try
                                                   ' A NULL assigned operator leaves the array as
                                                   ' Nothing. It is passed that way to
                                                   ' BinaryToSQLString when the state log is written.
                                                   SIDOperatoreNTOriginale = CType(.GetValue(Contatore), Byte())
                                                Catch ex As Exception
                                                   SIDOperatoreNTOriginale = Nothing
                                                End Try
                                                Contatore += 1

                                                ' Campo DataChiusura
                                                ' ----------------------------------
                                                Try
                                                   DataChiusura = .GetDateTime(Contatore)
                                                Catch ex As Exception
                                                   ' A NULL DataChiusura becomes DateTime.MinValue, the
                                                   ' marker used below to tell a ticket still to be
                                                   ' closed from one already closed.
                                                   DataChiusura = Nothing
                                                End Try

                                                Contatore += 1

                                                ' Campo SIDTipoSoluzione1Originale
                                                ' ----------------------------------
                                                Try
                                                   ' A NULL stored solution type becomes GUID_NULLO, so
                                                   ' any other requested type counts as a change and
                                                   ' gets a detail log entry.
                                                   SIDTipoSoluzione1Originale = .GetGuid(Contatore)
                                                Catch ex As Exception
                                                   SIDTipoSoluzione1Originale = AAA_Funzioni_Visual_Basic.GUID_NULLO
                                                End Try

                                                Contatore += 1

                                                ' Campo SIDTipoSoluzione2Originale
                                                ' ----------------------------------
                                                Try
                                                   SIDTipoSoluzione2Originale = .GetGuid(Contatore)
                                                Catch ex As Exception
                                                   SIDTipoSoluzione2Originale = AAA_Funzioni_Visual_Basic.GUID_NULLO
                                                End Try

                                                Contatore += 1

                                                ' Campo SIDTipoSoluzione3Originale
                                                ' ----------------------------------
                                                Try
                                                   SIDTipoSoluzione3Originale = .GetGuid(Contatore)
                                                Catch ex As Exception
                                                   SIDTipoSoluzione3Originale = AAA_Funzioni_Visual_Basic.GUID_NULLO
                                                End Try

                                                Contatore += 1

                                                ' Campo NoteSoluzioneOriginale
                                                ' ----------------------------------
                                                Try
                                                   ' A NULL note is treated as an empty string, so the
                                                   ' change check compares the new notes with "".
                                                   NoteSoluzioneOriginale = .GetString(Contatore).Trim
                                                Catch ex As Exception
                                                   NoteSoluzioneOriginale = ""
                                                End Try

                                                Contatore += 1

                                                ' Campo PercentualeCompletamentoOriginale
                                                ' ----------------------------------
                                                PercentualeCompletamentoOriginale = .GetByte(Contatore)
                                                ' GetByte requires a tinyint column; a NULL
                                                ' completion has no fallback and ends in the outer
                                                ' handler.
                                                Contatore += 1

                                                ' Campo UltimoProgressivoModifica
                                                ' ----------------------------------
                                                UltimoProgressivoModifica = .GetInt32(Contatore)
                                                ' The four counters are read with GetInt32 and no
                                                ' fallback, so each must be a non-NULL int.
                                                Contatore += 1

                                                ' Campo UltimoProgressivoLogStatoEAssegnazioni
                                                ' ----------------------------------
                                                UltimoProgressivoLogStatoEAssegnazioni = .GetInt32(Contatore)
                                                Contatore += 1

                                                ' Campo UltimoProgressivoSospensione
                                                ' ----------------------------------
                                                UltimoProgressivoSospensione = .GetInt32(Contatore)
                                                Contatore += 1

                                                ' Campo UltimoProgressivoLavorazione
                                                ' ----------------------------------
                                                UltimoProgressivoLavorazione = .GetInt32(Contatore)
                                                Contatore += 1

                                                ' Campo dbo.FNTicketStatus
                                                ' ----------------------------------
                                                StatoAttuale = CType(.GetByte(Contatore), StatusChiamata)
                                                ' FNTicketStatus must return a tinyint for GetByte.
                                                ' The byte is cast to StatusChiamata as it stands,
                                                ' and a value that is not a member fails the status
                                                ' list below with -363.
                                                Contatore += 1

                                                ' Campo dbo.FNIsTicketActivelyDepending
                                                ' ----------------------------------
                                                SwChiamataDipendente = .GetBoolean(Contatore)

                                             End If
                                             .Close()
                                          End With

                                          ' **************************************************************
                                          ' Inizio delle scritture
                                          ' **************************************************************
                                          If SIDOrganizzazionePassSQL = SIDOrganizzazione Then

                                             ' Both open and closed states are accepted. Any other
                                             ' status, including INDEFINITO, is refused with -363.
                                             ' Which branch runs later depends on DataChiusura,
                                             ' not on which of these states the ticket is in.
                                             If StatoAttuale = StatusChiamata.APERTA Or _
                                                   StatoAttuale = StatusChiamata.APERTA_APPROVATA Or _
                                                   StatoAttuale = StatusChiamata.APERTA_ASSEGNATA Or _
                                                   StatoAttuale = StatusChiamata.APERTA_APPROVATA_ASSEGNATA Or _
                                                   StatoAttuale = StatusChiamata.APERTA_ASSEGNATA_IN_LAVORAZIONE Or _
                                                   StatoAttuale = StatusChiamata.APERTA_APPROVATA_ASSEGNATA_IN_LAVORAZIONE Or _
                                                   StatoAttuale = StatusChiamata.CHIUSA Or _
                                                   StatoAttuale = StatusChiamata.CHIUSA_IN_ATTESA_DI_VALUTAZIONE Or _
                                                   StatoAttuale = StatusChiamata.CHIUSA_APPROVATA Or _
                                                   StatoAttuale = StatusChiamata.CHIUSA_APPROVATA_IN_ATTESA_DI_VALUTAZIONE Then

                                                ' A ticket that still actively depends on another
                                                ' one cannot be closed; -120.
                                                If Not SwChiamataDipendente Then

                                                   ' The first problem type must not be GUID_SISTEMA,
                                                   ' and the second and third must be set; otherwise
                                                   ' -98.
                                                   If SIDTipoProblema1 <> AAA_Funzioni_Visual_Basic.GUID_SISTEMA And SIDTipoProblema2 <> AAA_Funzioni_Visual_Basic.GUID_NULLO And SIDTipoProblema3 <> AAA_Funzioni_Visual_Basic.GUID_NULLO Then

                                                      If SwAttivaLogChiamate Then
                                                         ' The modification counter is raised only when
                                                         ' logging is active. The same value is written back
                                                         ' into StoricoChiamate and used as
                                                         ' ProgressivoModifica for the header row and for
                                                         ' every detail row of this call. For example, a
                                                         ' stored 7 gives log entries numbered 8 and leaves 8
                                                         ' on the ticket. With logging off, the stored 7 is
                                                         ' written back unchanged.
                                                         UltimoProgressivoModifica += 1
                                                      End If

                                                      ' Verifica delle modifiche alla soluzione
                                                      ' --------------------------------------------------
                                                      SwModificaSoluzione = False

                                                      If NoteSoluzioneOriginale.Trim() <> NoteSoluzione.ToString.Trim Then
                                                         SwModificaSoluzione = True

                                                      ElseIf SIDTipoSoluzione1Originale <> SIDTipoSoluzione1 Then
                                                         SwModificaSoluzione = True

                                                      ElseIf SIDTipoSoluzione2Originale <> SIDTipoSoluzione2 Then
                                                         SwModificaSoluzione = True

                                                      ElseIf SIDTipoSoluzione3Originale <> SIDTipoSoluzione3 Then
                                                         SwModificaSoluzione = True

                                                      End If

                                                      ' Controllo della data di modifica.
                                                      ' --------------------------------------------
                                                      If DataModifica < DataCorrente Then

                                                         ' Ultima serie di controlli applicativi in SQL Server
                                                         ' ---------------------------------------------------------------
                                                         If SIDTipoSoluzione1 <> AAA_Funzioni_Visual_Basic.GUID_SISTEMA And SIDTipoSoluzione2 <> AAA_Funzioni_Visual_Basic.GUID_SISTEMA And SIDTipoSoluzione3 <> AAA_Funzioni_Visual_Basic.GUID_SISTEMA Then
                                                            ' The sentinel is reset before the first of three
                                                            ' lookups that check that the requested solution
                                                            ' types form a valid chain. The first type must
                                                            ' exist (-248 if not), the second must belong to the
                                                            ' first (-249), and the third must belong to both
                                                            ' (-250).
                                                            SIDOrganizzazionePassSQL = AAA_Funzioni_Visual_Basic.GUID_NULLO

                                                            ' Controllo della tabella delle gerarchie dei tipi soluzione 1
                                                            StringaSelect = "select SIDOrganizzazione"
                                                            ' Solution type 1 is looked up by organization and
                                                            ' type. The row only has to exist, and its
                                                            ' SIDOrganizzazione is what sets the sentinel.
                                                            StringaSelect &= " from TipiSoluzione1"
                                                            StringaSelect &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                            StringaSelect &= "   and SIDTipoSoluzione1 = '" & SIDTipoSoluzione1.ToString & "'"

                                                            cmd = New SqlCommand(StringaSelect, conn)
                                                            cmd.Transaction = tran
                                                            ' Steps 7 to 11 are the read-only checks between the
                                                            ' ticket read and the first write.
                                                            ProcessID = 7

                                                            Try
                                                               LetturaDati = cmd.ExecuteReader()
                                                            Catch ExCmd As Exception
                                                               NessunErrore = False
                                                               StringaErrore = "[" & TipoProceduraCorrente.ToString & " - " & Right("0000" & ProcessID.ToString, 4) & "] - " & ExCmd.Message
                                                               PipeSql.Send(StringaErrore.ToString)
                                                            End Try

                                                            If NessunErrore Then
                                                               With LetturaDati
                                                                  If .HasRows Then
                                                                     ' Esecuzione della lettura
                                                                     .Read()

                                                                     ' Lettura della chiave primaria
                                                                     SIDOrganizzazionePassSQL = .GetGuid(0)

                                                                  End If

                                                                  .Close()
                                                               End With

                                                               ' Verifico l'avvenuta lettura
                                                               If SIDOrganizzazionePassSQL = SIDOrganizzazione Then
                                                                  ' The sentinel is reset so that a second type not
                                                                  ' registered under the first ends with -249.
                                                                  SIDOrganizzazionePassSQL = AAA_Funzioni_Visual_Basic.GUID_NULLO

                                                                  ' Esecuzione della select per controllare la gerarchia dei TS1 -> TS2
                                                                  StringaSelect = "select SIDOrganizzazione"
                                                                  StringaSelect &= " from TipiSoluzione2"
                                                                  StringaSelect &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                  StringaSelect &= "   and SIDTipoSoluzione1 = '" & SIDTipoSoluzione1.ToString & "'"
                                                                  StringaSelect &= "   and SIDTipoSoluzione2 = '" & SIDTipoSoluzione2.ToString & "'"

                                                                  cmd = New SqlCommand(StringaSelect, conn)
                                                                  cmd.Transaction = tran
                                                                  ProcessID = 8

                                                                  Try
                                                                     LetturaDati = cmd.ExecuteReader()
                                                                  Catch ExCmd As Exception
                                                                     NessunErrore = False
                                                                     StringaErrore = "[" & TipoProceduraCorrente.ToString & " - " & Right("0000" & ProcessID.ToString, 4) & "] - " & ExCmd.Message
                                                                     PipeSql.Send(StringaErrore.ToString)
                                                                  End Try

                                                                  If NessunErrore Then
                                                                     With LetturaDati
                                                                        If .HasRows Then
                                                                           ' Esecuzione della lettura
                                                                           .Read()

                                                                           ' Lettura della chiave primaria
                                                                           SIDOrganizzazionePassSQL = .GetGuid(0)
                                                                        End If

                                                                        .Close()
                                                                     End With

                                                                     ' Verifico se la gerarchia esiste tra i due oggetti studiati
                                                                     If SIDOrganizzazionePassSQL = SIDOrganizzazione Then
                                                                        ' The sentinel is reset so that a third type not
                                                                        ' registered under the first two ends with -250.
                                                                        SIDOrganizzazionePassSQL = AAA_Funzioni_Visual_Basic.GUID_NULLO

                                                                        StringaSelect = "select SIDOrganizzazione"
                                                                        StringaSelect &= " from TipiSoluzione3"
                                                                        StringaSelect &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                        StringaSelect &= "   and SIDTipoSoluzione1 = '" & SIDTipoSoluzione1.ToString & "'"
                                                                        StringaSelect &= "   and SIDTipoSoluzione2 = '" & SIDTipoSoluzione2.ToString & "'"
                                                                        StringaSelect &= "   and SIDTipoSoluzione3 = '" & SIDTipoSoluzione3.ToString & "'"

                                                                        cmd = New SqlCommand(StringaSelect, conn)
                                                                        cmd.Transaction = tran
                                                                        ProcessID = 9

                                                                        Try
                                                                           LetturaDati = cmd.ExecuteReader()
                                                                        Catch ExCmd As Exception
                                                                           NessunErrore = False
                                                                           StringaErrore = "[" & TipoProceduraCorrente.ToString & " - " & Right("0000" & ProcessID.ToString, 4) & "] - " & ExCmd.Message
                                                                           PipeSql.Send(StringaErrore.ToString)
                                                                        End Try

                                                                        If NessunErrore Then
                                                                           With LetturaDati
                                                                              If .HasRows Then
                                                                                 .Read()
                                                                                 SIDOrganizzazionePassSQL = .GetGuid(0)
                                                                              End If

                                                                              .Close()
                                                                           End With

                                                                           ' Past this check the three requested types form a
                                                                           ' chain registered for the organization.
                                                                           If SIDOrganizzazionePassSQL = SIDOrganizzazione Then

                                                                              ' *********************************************************
                                                                              ' Controllo dei tipi problema chiusura
                                                                              ' *********************************************************
                                                                              If Not SwVerificaOperatore Or SwVerificaOperatore And Funzioni_di_conversione.BinaryToSQLString(SIDOperatoreNTOriginale) = Funzioni_di_conversione.BinaryToSQLString(UtentePassSQLAgg) Then
                                                                                 ' Progressivo is reset so that an operator with no
                                                                                 ' group in this organization counts as 0 and ends
                                                                                 ' with -384.
                                                                                 Progressivo = 0

                                                                                 ' FNTipoProblemaGruppoSupportoAutorizzatoChiusura is
                                                                                 ' evaluated once for each support group the operator
                                                                                 ' belongs to, and the results are summed. The cast
                                                                                 ' to int is needed because SUM does not accept bit.
                                                                                 ' A total above zero means at least one of the
                                                                                 ' operator's groups may close this problem type. For
                                                                                 ' example, an operator in three groups with one
                                                                                 ' authorized gives 1, and the procedure continues.
                                                                                 StringaSelect = "select sum(cast(dbo.FNTipoProblemaGruppoSupportoAutorizzatoChiusura('" & SIDOrganizzazione.ToString & "',"
                                                                                 StringaSelect &= "'" & SIDTipoProblema1.ToString & "',"
                                                                                 StringaSelect &= "'" & SIDTipoProblema2.ToString & "',"
                                                                                 StringaSelect &= "'" & SIDTipoProblema3.ToString & "',"
                                                                                 ' SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2 and
                                                                                 ' SIDGruppoSupporto are unquoted column names of
                                                                                 ' GruppiSupportoOperatori, so each row passes its
                                                                                 ' own group to the function together with the
                                                                                 ' ticket's quoted problem types.
                                                                                 StringaSelect &= " SIDTipoGruppoSupporto1,"
                                                                                 StringaSelect &= " SIDTipoGruppoSupporto2,"
                                                                                 StringaSelect &= " SIDGruppoSupporto) as int))"
                                                                                 StringaSelect &= " from GruppiSupportoOperatori"
                                                                                 StringaSelect &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                 ' The caller is matched by SID, the same
                                                                                 ' UtentePassSQLAgg value later written as the
                                                                                 ' closing operator; with the fallback SID, only
                                                                                 ' groups registered for that SID count.
                                                                                 StringaSelect &= "   and SIDOperatoreNT = " & Funzioni_di_conversione.BinaryToSQLString(UtentePassSQLAgg)

                                                                                 cmd = New SqlCommand(StringaSelect, conn)
                                                                                 cmd.Transaction = tran
                                                                                 ProcessID = 10

                                                                                 Try
                                                                                    LetturaDati = cmd.ExecuteReader()
                                                                                 Catch ExCmd As Exception
                                                                                    NessunErrore = False
                                                                                    StringaErrore = "[" & TipoProceduraCorrente.ToString & " - " & Right("0000" & ProcessID.ToString, 4) & "] - " & ExCmd.Message
                                                                                    PipeSql.Send(StringaErrore.ToString)
                                                                                 End Try

                                                                                 If NessunErrore Then
                                                                                    With LetturaDati
                                                                                       ' An aggregate without GROUP BY always returns
                                                                                       ' exactly one row, so HasRows is true even when the
                                                                                       ' operator has no groups; that case shows up as the
                                                                                       ' NULL handled below.
                                                                                       If .HasRows Then
                                                                                          .Read()

                                                                                          Try
                                                                                             ' SUM over no rows returns NULL. GetInt32 then
                                                                                             ' throws and the value is taken as 0.
                                                                                             Progressivo = .GetInt32(0)
                                                                                          Catch exN As Exception
                                                                                             Progressivo = 0
                                                                                          End Try

                                                                                       End If
                                                                                       .Close()
                                                                                    End With

                                                                                    ' Progressivo is a sum, so any positive value
                                                                                    ' passes, whether one group or several authorize the
                                                                                    ' problem types.
                                                                                    If Progressivo > 0 Then
                                                                                       ' *********************************************************
                                                                                       ' Controllo del tipo soluzioni
                                                                                       ' *********************************************************
                                                                                       If DataChiusura = DateTime.MinValue Then
                                                                                          ' A ticket that was never assigned cannot be closed:
                                                                                          ' -366.
                                                                                          If DataPrimaAssegnazione <> AAA_Funzioni_Visual_Basic.DATA_DUMMY Then
                                                                                             ' A ticket that was never worked on cannot be
                                                                                             ' closed: -367.
                                                                                             If DataPrimaLavorazione <> AAA_Funzioni_Visual_Basic.DATA_DUMMY Then
                                                                                                ' The requested solution types must be allowed for
                                                                                                ' the ticket's problem types. A false result, or no
                                                                                                ' row, gives -391.
                                                                                                StringaSelect = "select dbo.FNTipoProblemaTipoSoluzioneAutorizzatoChiusura('" & SIDOrganizzazione.ToString & "',"
                                                                                                ' The function is called once with the ticket's
                                                                                                ' three problem types and the three requested
                                                                                                ' solution types; the query reads no table of its
                                                                                                ' own.
                                                                                                StringaSelect &= "'" & SIDTipoProblema1.ToString & "',"
                                                                                                StringaSelect &= "'" & SIDTipoProblema2.ToString & "',"
                                                                                                StringaSelect &= "'" & SIDTipoProblema3.ToString & "',"
                                                                                                StringaSelect &= "'" & SIDTipoSoluzione1.ToString & "',"
                                                                                                StringaSelect &= "'" & SIDTipoSoluzione2.ToString & "',"
                                                                                                StringaSelect &= "'" & SIDTipoSoluzione3.ToString & "')"

                                                                                                cmd = New SqlCommand(StringaSelect, conn)
                                                                                                cmd.Transaction = tran
                                                                                                ProcessID = 11

                                                                                                Try
                                                                                                   LetturaDati = cmd.ExecuteReader()
                                                                                                Catch ExCmd As Exception
                                                                                                   NessunErrore = False
                                                                                                   StringaErrore = "[" & TipoProceduraCorrente.ToString & " - " & Right("0000" & ProcessID.ToString, 4) & "] - " & ExCmd.Message
                                                                                                   PipeSql.Send(StringaErrore.ToString)
                                                                                                End Try

                                                                                                If NessunErrore Then
                                                                                                   With LetturaDati
                                                                                                      ' The scalar query returns one row. A NULL result
                                                                                                      ' makes GetBoolean throw and ends in the outer
                                                                                                      ' handler with -1.
                                                                                                      If .HasRows Then
                                                                                                         ' Esecuzione della lettura
                                                                                                         .Read()

                                                                                                         ' Lettura del risultato
                                                                                                         SwTipoSoluzioneAutorizzato = .GetBoolean(0)
                                                                                                      End If

                                                                                                      .Close()
                                                                                                   End With

                                                                                                   ' Quando ci sono tutte le condizioni è possibile scrivere la chiusura della chiamata.
                                                                                                   ' -----------------------------------------------------------------------------------------------
                                                                                                   If SwTipoSoluzioneAutorizzato Then
                                                                                                      ' Closing sets the closure date and operator, the
                                                                                                      ' three solution types, the notes and 100 percent
                                                                                                      ' completion, and clears any reopening data.
                                                                                                      ' DataModifica and the modifying operator take the
                                                                                                      ' same DataCorrente and SID.
                                                                                                      StringaSelect = "update StoricoChiamate"
                                                                                                      ' TimeToSQLString renders DataCorrente as a literal
                                                                                                      ' for the statement; the same call is used for every
                                                                                                      ' timestamp in the statements built here.
                                                                                                      StringaSelect &= " set DataChiusura = " & Funzioni_di_conversione.TimeToSQLString(DataCorrente) & ","
                                                                                                      ' The closing operator is the caller's SID rendered
                                                                                                      ' by BinaryToSQLString and placed unquoted; the
                                                                                                      ' modifying operator below uses the same rendering.
                                                                                                      StringaSelect &= "   SIDOperatoreChiusura = " & Funzioni_di_conversione.BinaryToSQLString(UtentePassSQLAgg) & ","
                                                                                                      StringaSelect &= "   SIDTipoSoluzione1 = '" & SIDTipoSoluzione1.ToString & "',"
                                                                                                      StringaSelect &= "   SIDTipoSoluzione2 = '" & SIDTipoSoluzione2.ToString & "',"
                                                                                                      StringaSelect &= "   SIDTipoSoluzione3 = '" & SIDTipoSoluzione3.ToString & "',"
                                                                                                      ' Completion is forced to 100 whatever was stored.
                                                                                                      StringaSelect &= "   PercentualeCompletamento = 100,"
                                                                                                      ' The notes are the only free text in this
                                                                                                      ' statement; they go through
                                                                                                      ' FormattaStringaPerQuerySQL before being placed
                                                                                                      ' between quotes.
                                                                                                      StringaSelect &= "   NoteSoluzione = '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(NoteSoluzione.ToString) & "',"
                                                                                                      ' Clearing the reopening date and operator means a
                                                                                                      ' ticket that had been reopened ends with no
                                                                                                      ' reopening data.
                                                                                                      StringaSelect &= "   DataRiapertura = null,"
                                                                                                      StringaSelect &= "   SIDOperatoreRiapertura = null,"
                                                                                                      StringaSelect &= "   DataModifica = " & Funzioni_di_conversione.TimeToSQLString(DataCorrente) & ","
                                                                                                      StringaSelect &= "   SIDOperatoreModifica = " & Funzioni_di_conversione.BinaryToSQLString(UtentePassSQLAgg) & ","

                                                                                                      ' DataLavorazioneCorrente is cleared only when a
                                                                                                      ' work period is open. The trailing comma is
                                                                                                      ' required because the UltimoProgressivoModifica
                                                                                                      ' assignment always follows as the last item.
                                                                                                      If DataLavorazione <> AAA_Funzioni_Visual_Basic.DATA_DUMMY Then StringaSelect &= " DataLavorazioneCorrente = NULL,"

                                                                                                      ' This is the last item of the set list, so it has
                                                                                                      ' no comma; any column added after it needs one
                                                                                                      ' here.
                                                                                                      StringaSelect &= "   UltimoProgressivoModifica = " & CStr(UltimoProgressivoModifica)
                                                                                                      ' The where clause repeats the key used to read the
                                                                                                      ' row, so the row checked above is the one updated.
                                                                                                      StringaSelect &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                                      StringaSelect &= "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
                                                                                                      StringaSelect &= "   and AnnoRiferimento = " & AnnoRiferimento.ToString
                                                                                                      StringaSelect &= "   and NumeroChiamata = " & NumeroChiamata.ToString

                                                                                                      cmd = New SqlCommand(StringaSelect, conn)
                                                                                                      cmd.Transaction = tran
                                                                                                      ' ProcessID 12 starts the closing writes. Numbers 12
                                                                                                      ' to 25 are used only on this branch, and 26 to 31
                                                                                                      ' only on the already-closed branch.
                                                                                                      ProcessID = 12

                                                                                                      Try
                                                                                                         cmd.ExecuteNonQuery()
                                                                                                      Catch ExCmd As Exception
                                                                                                         NessunErrore = False
                                                                                                         StringaErrore = "[" & TipoProceduraCorrente.ToString & " - " & Right("0000" & ProcessID.ToString, 4) & "] - " & ExCmd.Message
                                                                                                         PipeSql.Send(StringaErrore.ToString)
                                                                                                      End Try

                                                                                                      ' From here on the ticket row holds the closure
                                                                                                      ' inside the transaction, so every failure below
                                                                                                      ' must roll back to undo it, and each Else does.
                                                                                                      If NessunErrore Then
                                                                                                         ' SwErroreLavorazione is reset right before the
                                                                                                         ' work-period step, so only that step decides its
                                                                                                         ' value.
                                                                                                         SwErroreLavorazione = False

                                                                                                         ' Chiusura del periodo di lavorazione.
                                                                                                         If DataLavorazione <> AAA_Funzioni_Visual_Basic.DATA_DUMMY Then
                                                                                                            ' Il periodo di lavorazione si chiude solo sul server di lavorazione
                                                                                                            ' -------------------------------------------------------------------------
                                                                                                            If ServerLavorazione.Trim.ToUpper = NomeServer.Trim.ToUpper Then
                                                                                                               StringaSelect = "update StoricoChiamatePeriodiLavorazione"
                                                                                                               StringaSelect &= " set DataFineLavorazione = " & Funzioni_di_conversione.TimeToSQLString(DataCorrente)
                                                                                                               StringaSelect &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                                               StringaSelect &= "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
                                                                                                               StringaSelect &= "   and AnnoRiferimento = " & AnnoRiferimento.ToString
                                                                                                               StringaSelect &= "   and NumeroChiamata = " & NumeroChiamata.ToString
                                                                                                               ' UltimoProgressivoLavorazione identifies the latest
                                                                                                               ' period, the only one whose end date is set here.
                                                                                                               StringaSelect &= "   and ProgressivoLavorazione = " & CStr(UltimoProgressivoLavorazione)

                                                                                                               cmd = New SqlCommand(StringaSelect, conn)
                                                                                                               cmd.Transaction = tran
                                                                                                               ProcessID = 13

                                                                                                               Try
                                                                                                                  cmd.ExecuteNonQuery()
                                                                                                               Catch ExCmd As Exception
                                                                                                                  NessunErrore = False
                                                                                                                  StringaErrore = "[" & TipoProceduraCorrente.ToString & " - " & Right("0000" & ProcessID.ToString, 4) & "] - " & ExCmd.Message
                                                                                                                  PipeSql.Send(StringaErrore.ToString)
                                                                                                               End Try

                                                                                                               ' A failed period update makes the check below roll
                                                                                                               ' back, with -1 left in Ritorno.
                                                                                                               If Not NessunErrore Then
                                                                                                                  SwErroreLavorazione = True
                                                                                                                  Ritorno = -1
                                                                                                               End If

                                                                                                            Else
                                                                                                               ' -302 stays set; the rollback is done by the Else
                                                                                                               ' of the check below.
                                                                                                               SwErroreLavorazione = True
                                                                                                               Ritorno = -302
                                                                                                            End If
                                                                                                         End If

                                                                                                         If Not SwErroreLavorazione Then
                                                                                                            SwCambioCodificaFase2 = False

                                                                                                            ' Verifica della presenza di chiamate dipendenti
                                                                                                            ' ==========================================================================================
                                                                                                            If Not SwCambioCodificaFase2 Then
                                                                                                               ' Each dependent is read with its status and the
                                                                                                               ' count of its own active dependencies. Both are
                                                                                                               ' computed for the dependent ticket, not for the one
                                                                                                               ' being closed.
                                                                                                               StringaSelect = "select SIDTipoChiamataChiamataDipendente, AnnoRiferimentoChiamataDipendente, NumeroChiamataChiamataDipendente,"
                                                                                                               StringaSelect &= "   dbo.FNTicketStatus(SIDOrganizzazione, SIDTipoChiamataChiamataDipendente, AnnoRiferimentoChiamataDipendente, NumeroChiamataChiamataDipendente),"
                                                                                                               StringaSelect &= "   dbo.FNTicketEnumerateActiveDependencies(SIDOrganizzazione, SIDTipoChiamataChiamataDipendente, AnnoRiferimentoChiamataDipendente, NumeroChiamataChiamataDipendente)"
                                                                                                               StringaSelect &= " from StoricoChiamateChiamateDipendenti"
                                                                                                               StringaSelect &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                                               StringaSelect &= "  and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
                                                                                                               StringaSelect &= "  and AnnoRiferimento = " & AnnoRiferimento.ToString
                                                                                                               StringaSelect &= "  and NumeroChiamata = " & NumeroChiamata.ToString

                                                                                                               cmd = New SqlCommand(StringaSelect, conn)
                                                                                                               cmd.Transaction = tran
                                                                                                               ProcessID = 14

                                                                                                               Try
                                                                                                                  LetturaDati = cmd.ExecuteReader()
                                                                                                               Catch ExCmd As Exception
                                                                                                                  NessunErrore = False
                                                                                                                  StringaErrore = "[" & TipoProceduraCorrente.ToString & " - " & Right("0000" & ProcessID.ToString, 4) & "] - " & ExCmd.Message
                                                                                                                  PipeSql.Send(StringaErrore.ToString)
                                                                                                               End Try

                                                                                                               ' The result of the dependent query decides which
                                                                                                               ' tickets are suspended; if the query fails, the
                                                                                                               ' closure already written is rolled back.
                                                                                                               If NessunErrore Then
                                                                                                                  With LetturaDati
                                                                                                                     If .HasRows Then
                                                                                                                        ' The HasRows test and the While loop together read
                                                                                                                        ' every dependent row; an empty result leaves
                                                                                                                        ' ListaChiamate empty.
                                                                                                                        While .Read
                                                                                                                           ' Campo: SIDTipoChiamataChiamataDipendente
                                                                                                                           Contatore = 0
                                                                                                                           SIDTipoChiamataDipendente = .GetGuid(Contatore)
                                                                                                                           Contatore += 1

                                                                                                                           ' Campo: AnnoRiferimentoChiamataDipendente
                                                                                                                           AnnoRiferimentoDipendente = .GetInt16(Contatore)
                                                                                                                           ' GetInt16 requires a smallint column, matching the
                                                                                                                           ' SmallInt parameter used later for the nested call.
                                                                                                                           Contatore += 1

                                                                                                                           ' Campo: NumeroChiamataChiamataDipendente
                                                                                                                           NumeroChiamataDipendente = .GetInt32(Contatore)
                                                                                                                           Contatore += 1

                                                                                                                           ' Campo: Status
                                                                                                                           StatoTickeyY = CType(.GetByte(Contatore), StatusChiamata)
                                                                                                                           Contatore += 1

                                                                                                                           ' Campo: numero delle dipendenze attive
                                                                                                                           NumeroDipendenzaAttive = .GetInt32(Contatore)

                                                                                                                           ' Controllo dello status della chiamata
                                                                                                                           If NumeroDipendenzaAttive = 0 Then
                                                                                                                              ' Only dependents with no active dependencies of
                                                                                                                              ' their own reach this test. Among them, only status
                                                                                                                              ' values 10 and 11 are collected, and every other
                                                                                                                              ' status is left untouched.
                                                                                                                              Select Case StatoTickeyY
                                                                                                                                 Case CType(10, StatusChiamata), CType(11, StatusChiamata)
                                                                                                                                    ' Dependents are only collected here and are
                                                                                                                                    ' suspended after the reader is closed.
                                                                                                                                    ' SPChiamataSospendi runs on this same connection,
                                                                                                                                    ' and no command can run on it while this reader is
                                                                                                                                    ' open.
                                                                                                                                    ListaChiamate.Add(New OggettoChiamata(CType(SIDOrganizzazione, Guid),
                                                                                                                                                                          SIDTipoChiamataDipendente,
                                                                                                                                                                          AnnoRiferimentoDipendente,
                                                                                                                                                                          NumeroChiamataDipendente))
                                                                                                                              End Select
                                                                                                                           End If

                                                                                                                        End While
                                                                                                                     End If

                                                                                                                     .Close()
                                                                                                                  End With

                                                                                                                  ' Each collected dependent is suspended through
                                                                                                                  ' SPChiamataSospendi inside the same transaction. A
                                                                                                                  ' failure on any one of them therefore rolls back
                                                                                                                  ' the closure and every suspension already done in
                                                                                                                  ' this loop. An empty list skips straight to the
                                                                                                                  ' history logging.
                                                                                                                  For Each OggettoChiamata1 In ListaChiamate
                                                                                                                     ' Each dependent gets a fresh command and parameter
                                                                                                                     ' set. The nested procedure runs on conn inside
                                                                                                                     ' tran, so a later rollback here also undoes its
                                                                                                                     ' work.
                                                                                                                     cmd = New SqlCommand("SPChiamataSospendi", conn)
                                                                                                                     cmd.CommandType = CommandType.StoredProcedure
                                                                                                                     cmd.Transaction = tran

                                                                                                                     ' The return code is InputOutput and starts at 0. A
                                                                                                                     ' nested procedure that never sets it is therefore
                                                                                                                     ' taken as a failure.
                                                                                                                     ParametroRitorno = cmd.Parameters.Add("@Ritorno", SqlDbType.Int)
                                                                                                                     ParametroRitorno.Value = 0
                                                                                                                     ParametroRitorno.Direction = ParameterDirection.InputOutput

                                                                                                                     ' The nested error text comes back through this
                                                                                                                     ' 2000-character output parameter and is copied into
                                                                                                                     ' StringaErrore after the call.
                                                                                                                     ParametroSursor = cmd.Parameters.Add("@StringaErrore", SqlDbType.VarChar)
                                                                                                                     ParametroSursor.Size = 2000
                                                                                                                     ParametroSursor.Direction = ParameterDirection.InputOutput
                                                                                                                     ParametroSursor.Value = ""

                                                                                                                     ParametroBit = cmd.Parameters.Add("@SwTestaDirittiEsecuzione", SqlDbType.Bit)
                                                                                                                     ' The nested procedure receives the same rights-test
                                                                                                                     ' flag this procedure checks first, set to False,
                                                                                                                     ' the value that in this procedure selects the
                                                                                                                     ' normal path.
                                                                                                                     ParametroBit.Value = False

                                                                                                                     ' SIDOrganizzazione
                                                                                                                     ParametroBit = cmd.Parameters.Add("@SIDOrganizzazione", SqlDbType.UniqueIdentifier)
                                                                                                                     ' The organization comes from the collected object,
                                                                                                                     ' built from the same SIDOrganizzazione as the
                                                                                                                     ' closing ticket.
                                                                                                                     ParametroBit.Value = OggettoChiamata1.SIDOrganizzazione

                                                                                                                     ' SIDTipoChiamata
                                                                                                                     ParametroBit = cmd.Parameters.Add("@SIDTipoChiamata", SqlDbType.UniqueIdentifier)
                                                                                                                     ParametroBit.Value = OggettoChiamata1.SIDTipoChiamata

                                                                                                                     ' AnnoRiferimento
                                                                                                                     ParametroBit = cmd.Parameters.Add("@AnnoRiferimento", SqlDbType.SmallInt)
                                                                                                                     ' AnnoRiferimento is sent as SmallInt, the same type
                                                                                                                     ' it was read with from the dependent row.
                                                                                                                     ParametroBit.Value = OggettoChiamata1.AnnoRiferimento

                                                                                                                     ' NumeroChiamata
                                                                                                                     ParametroBit = cmd.Parameters.Add("@NumeroChiamata", SqlDbType.Int)
                                                                                                                     ParametroBit.Value = OggettoChiamata1.NumeroChiamata

                                                                                                                     ' SIDSospensione
                                                                                                                     ParametroBit = cmd.Parameters.Add("@SIDSospensione", SqlDbType.UniqueIdentifier)
                                                                                                                     ' No suspension reason, work-info text or public
                                                                                                                     ' flag is given, so dependents are suspended with
                                                                                                                     ' these empty defaults.
                                                                                                                     ParametroBit.Value = AAA_Funzioni_Visual_Basic.GUID_NULLO

                                                                                                                     ' TestoWorkinfo
                                                                                                                     ParametroBit = cmd.Parameters.Add("@TestoWorkinfo", SqlDbType.NVarChar)
                                                                                                                     ParametroBit.Value = ""

                                                                                                                     ' SwPubblicazione
                                                                                                                     ParametroBit = cmd.Parameters.Add("@SwPublic", SqlDbType.Bit)
                                                                                                                     ParametroBit.Value = False

                                                                                                                     ' ProcessID stays 15 for every dependent, so the
                                                                                                                     ' error text does not tell which dependent failed.
                                                                                                                     ProcessID = 15

                                                                                                                     Try
                                                                                                                        cmd.ExecuteNonQuery()
                                                                                                                     Catch ExCmd As Exception
                                                                                                                        NessunErrore = False
                                                                                                                        ' Ritorno is set here because the rollback after the
                                                                                                                        ' loop leaves Ritorno as it is.
                                                                                                                        Ritorno = -1
                                                                                                                        StringaErrore = "[" & TipoProceduraCorrente.ToString & " - " & Right("0000" & ProcessID.ToString, 4) & "] - " & ExCmd.Message
                                                                                                                        PipeSql.Send(StringaErrore.ToString)
                                                                                                                     End Try

                                                                                                                     ' The outputs are read only when the call completed
                                                                                                                     ' without an exception, and they come from this
                                                                                                                     ' dependent's own command.
                                                                                                                     If NessunErrore Then
                                                                                                                        Try
                                                                                                                           ' A NULL or non-numeric return value becomes 0,
                                                                                                                           ' which the check below treats as a failure.
                                                                                                                           Ritorno = CInt(ParametroRitorno.Value)
                                                                                                                        Catch ex As Exception
                                                                                                                           Ritorno = 0
                                                                                                                        End Try

                                                                                                                        Try
                                                                                                                           ' StringaErrore takes the nested procedure's text on
                                                                                                                           ' every completed call, successful or not.
                                                                                                                           StringaErrore = CStr(ParametroSursor.Value)
                                                                                                                        Catch ex As Exception
                                                                                                                           StringaErrore = ""
                                                                                                                        End Try

                                                                                                                        ' The nested procedure reports success with a
                                                                                                                        ' positive code, so zero or a negative code stops
                                                                                                                        ' the loop. Ritorno and StringaErrore keep the
                                                                                                                        ' nested procedure's code and message, and the
                                                                                                                        ' rollback further down leaves them unchanged. The
                                                                                                                        ' caller therefore sees why the dependent could not
                                                                                                                        ' be suspended, not a code of this procedure.
                                                                                                                        If Ritorno < 1 Then
                                                                                                                           ' Esco dalla procedura.
                                                                                                                           NessunErrore = False
                                                                                                                           ' Exit For skips the remaining dependents in the
                                                                                                                           ' list.
                                                                                                                           Exit For
                                                                                                                        End If
                                                                                                                     End If
                                                                                                                  Next

                                                                                                                  ' With no suspension failure the procedure moves on
                                                                                                                  ' to the history writes, still before any commit.
                                                                                                                  If NessunErrore Then
                                                                                                                     ' With logging active, history may be written only
                                                                                                                     ' on the organization's modification server. On any
                                                                                                                     ' other server the closure is refused with -94. With
                                                                                                                     ' logging off, no history rows are written at all.
                                                                                                                     If SwAttivaLogChiamate Then

                                                                                                                        If ServerModifica.Trim.ToUpper = NomeServer.Trim.ToUpper Then
                                                                                                                           ' Estrazione dello stato attuale della chiamata.
                                                                                                                           StatoChiamataOrigine = AAA_Funzioni_Visual_Basic_con_transazione.Tran_LeggiStatoChiamata(conn, tran, CType(SIDOrganizzazione, Guid), CType(SIDTipoChiamata, Guid), CType(AnnoRiferimento, Short), CType(NumeroChiamata, Integer))

                                                                                                                           ' When the closure leaves the status unchanged,
                                                                                                                           ' neither the state-log counter nor a state-log row
                                                                                                                           ' is written, and no status detail entry is logged
                                                                                                                           ' further down.
                                                                                                                           If StatoAttuale <> StatoChiamataOrigine Then
                                                                                                                              ' Aggiornamento del progressivo all'interno della chiamata
                                                                                                                              '=============================================================================================================
                                                                                                                              StringaSelect = "update StoricoChiamate"
                                                                                                                              ' The ticket counter and the Progressivo of the
                                                                                                                              ' state-log row inserted next must get the same
                                                                                                                              ' number, computed from the value read at the start.
                                                                                                                              ' A stored 4 becomes 5 in both places. The local
                                                                                                                              ' variable itself is not incremented, so both
                                                                                                                              ' statements must keep adding 1.
                                                                                                                              StringaSelect &= " set UltimoProgressivoLogStatoEAssegnazioni = " & (UltimoProgressivoLogStatoEAssegnazioni + 1).ToString
                                                                                                                              StringaSelect &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                                                              StringaSelect &= "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
                                                                                                                              StringaSelect &= "   and AnnoRiferimento = " & AnnoRiferimento.ToString
                                                                                                                              StringaSelect &= "   and NumeroChiamata = " & NumeroChiamata.ToString

                                                                                                                              cmd = New SqlCommand(StringaSelect, conn)
                                                                                                                              cmd.Transaction = tran
                                                                                                                              ProcessID = 16

                                                                                                                              Try
                                                                                                                                 cmd.ExecuteNonQuery()
                                                                                                                              Catch ExCmd As Exception
                                                                                                                                 NessunErrore = False
                                                                                                                                 StringaErrore = "[" & TipoProceduraCorrente.ToString & " - " & Right("0000" & ProcessID.ToString, 4) & "] - " & ExCmd.Message
                                                                                                                                 PipeSql.Send(StringaErrore.ToString)
                                                                                                                              End Try

                                                                                                                              ' The state-log row is inserted only after its
                                                                                                                              ' counter update succeeded, so the counter on the
                                                                                                                              ' ticket and the highest logged Progressivo move
                                                                                                                              ' together.
                                                                                                                              If NessunErrore Then
                                                                                                                                 StringaSelect = "insert into StoricoChiamateLogStatoEAssegnazioni"
                                                                                                                                 StringaSelect &= "   (SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, Progressivo,"
                                                                                                                                 StringaSelect &= "   StatoChiamata, SIDTipoGruppoSupporto1,"
                                                                                                                                 StringaSelect &= "   SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDOperatoreAssegnato,"
                                                                                                                                 StringaSelect &= "   DataModifica, SIDOperatoreModifica)"
                                                                                                                                 StringaSelect &= " values('" & SIDOrganizzazione.ToString & "',"
                                                                                                                                 StringaSelect &= "'" & SIDTipoChiamata.ToString & "',"
                                                                                                                                 StringaSelect &= AnnoRiferimento.ToString & ","
                                                                                                                                 StringaSelect &= NumeroChiamata.ToString & ","
                                                                                                                                 StringaSelect &= (UltimoProgressivoLogStatoEAssegnazioni + 1).ToString & ","
                                                                                                                                 ' The status in the log row is computed by
                                                                                                                                 ' FNTicketStatus inside the insert. It is therefore
                                                                                                                                 ' the status after the closure update, the same
                                                                                                                                 ' value held in StatoChiamataOrigine.
                                                                                                                                 StringaSelect &= "dbo.FNTicketStatus('" & SIDOrganizzazione.ToString & "',"
                                                                                                                                 StringaSelect &= "'" & SIDTipoChiamata.ToString & "',"
                                                                                                                                 StringaSelect &= AnnoRiferimento.ToString & ","
                                                                                                                                 StringaSelect &= NumeroChiamata.ToString & "),"
                                                                                                                                 ' The support groups and assigned operator logged
                                                                                                                                 ' here are the ones read before the update; this
                                                                                                                                 ' procedure does not change them.
                                                                                                                                 StringaSelect &= "'" & SIDTipoGruppoSupportoOriginale1.ToString & "',"
                                                                                                                                 ' The support group identifiers are quoted GUID
                                                                                                                                 ' texts, while the assigned operator goes through
                                                                                                                                 ' BinaryToSQLString unquoted, as every SID in these
                                                                                                                                 ' statements does.
                                                                                                                                 StringaSelect &= "'" & SIDTipoGruppoSupportoOriginale2.ToString & "',"
                                                                                                                                 StringaSelect &= "'" & SIDGruppoSupportoOriginale.ToString & "',"
                                                                                                                                 StringaSelect &= Funzioni_di_conversione.BinaryToSQLString(SIDOperatoreNTOriginale) & ","
                                                                                                                                 StringaSelect &= Funzioni_di_conversione.TimeToSQLString(DataCorrente) & ","
                                                                                                                                 StringaSelect &= Funzioni_di_conversione.BinaryToSQLString(UtentePassSQLAgg) & ")"

                                                                                                                                 cmd = New SqlCommand(StringaSelect, conn)
                                                                                                                                 cmd.Transaction = tran
                                                                                                                                 ProcessID = 17

                                                                                                                                 Try
                                                                                                                                    cmd.ExecuteNonQuery()
                                                                                                                                 Catch exCmd As Exception
                                                                                                                                    NessunErrore = False
                                                                                                                                    Ritorno = -1
                                                                                                                                    StringaErrore = "[" & TipoProceduraCorrente.ToString & " - " & Right("0000" & ProcessID.ToString, 4) & "] - " & exCmd.Message
                                                                                                                                    PipeSql.Send(StringaErrore.ToString)
                                                                                                                                 End Try
                                                                                                                              Else
                                                                                                                                 ' The counter update failed. NessunErrore is already
                                                                                                                                 ' False, and -1 is kept for the rollback below.
                                                                                                                                 Ritorno = -1

                                                                                                                              End If

                                                                                                                           End If

                                                                                                                           ' The header row is written whether or not the
                                                                                                                           ' status changed, and it is written before any
                                                                                                                           ' detail entry that shares its ProgressivoModifica.
                                                                                                                           If NessunErrore Then
                                                                                                                              ' This is the header row of this modification. The
                                                                                                                              ' detail entries below are keyed with the same
                                                                                                                              ' ProgressivoModifica.
                                                                                                                              StringaSelect = "insert into StoricoChiamateLogModifiche"
                                                                                                                              StringaSelect &= " (SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, ProgressivoModifica,"
                                                                                                                              StringaSelect &= " DataModifica, SIDOperatoreModifica)"
                                                                                                                              StringaSelect &= " values('" & SIDOrganizzazione.ToString & "',"
                                                                                                                              StringaSelect &= "'" & SIDTipoChiamata.ToString & "',"
                                                                                                                              StringaSelect &= AnnoRiferimento.ToString & ", " & NumeroChiamata.ToString & ", "
                                                                                                                              ' UltimoProgressivoModifica here is already the
                                                                                                                              ' raised value, the same number the closing update
                                                                                                                              ' wrote on the ticket.
                                                                                                                              StringaSelect &= CStr(UltimoProgressivoModifica) & ","
                                                                                                                              StringaSelect &= Funzioni_di_conversione.TimeToSQLString(DataCorrente) & ","
                                                                                                                              StringaSelect &= Funzioni_di_conversione.BinaryToSQLString(UtentePassSQLAgg) & ")"

                                                                                                                              cmd = New SqlCommand(StringaSelect, conn)
                                                                                                                              cmd.Transaction = tran
                                                                                                                              ProcessID = 18

                                                                                                                              Try
                                                                                                                                 cmd.ExecuteNonQuery()
                                                                                                                              Catch exCmd As Exception
                                                                                                                                 NessunErrore = False
                                                                                                                                 Ritorno = -1
                                                                                                                                 StringaErrore = "[" & TipoProceduraCorrente.ToString & " - " & Right("0000" & ProcessID.ToString, 4) & "] - " & exCmd.Message
                                                                                                                                 PipeSql.Send(StringaErrore.ToString)
                                                                                                                              End Try
                                                                                                                           End If

                                                                                                                           If NessunErrore AndAlso StatoAttuale <> StatoChiamataOrigine Then
                                                                                                                              ' StatoAttuale holds the status read before the
                                                                                                                              ' update and StatoChiamataOrigine the status read
                                                                                                                              ' again after it. They are passed old first, new
                                                                                                                              ' second, in the same order as the solution entries
                                                                                                                              ' below. This entry is written only when the closure
                                                                                                                              ' actually changed the status.
                                                                                                                              StringaSelect = FunzioniLogModifiche.StringaModificaChiamataTesto(SIDOrganizzazione,
                                                                                                                                                                                                SIDTipoChiamata,
                                                                                                                                                                                                AnnoRiferimento,
                                                                                                                                                                                                NumeroChiamata,
                                                                                                                                                                                                UltimoProgressivoModifica,
                                                                                                                                                                                                CType(1, CodiceCampoModificatoInChiamata),
                                                                                                                                                                                                CByte(StatoAttuale).ToString,
                                                                                                                                                                                                CByte(StatoChiamataOrigine).ToString)
                                                                                                                              cmd = New SqlCommand(StringaSelect, conn)
                                                                                                                              cmd.Transaction = tran
                                                                                                                              ProcessID = 19

                                                                                                                              Try
                                                                                                                                 cmd.ExecuteNonQuery()
                                                                                                                              Catch exCmd As Exception
                                                                                                                                 NessunErrore = False
                                                                                                                                 Ritorno = -1
                                                                                                                                 StringaErrore = "[" & TipoProceduraCorrente.ToString & " - " & Right("0000" & ProcessID.ToString, 4) & "] - " & exCmd.Message
                                                                                                                                 PipeSql.Send(StringaErrore.ToString)
                                                                                                                              End Try
                                                                                                                           End If

                                                                                                                           ' One detail entry is written per changed field,
                                                                                                                           ' each with the old value first and the new value
                                                                                                                           ' second.
                                                                                                                           If NessunErrore AndAlso SIDTipoSoluzione1Originale <> SIDTipoSoluzione1 Then
                                                                                                                              ' StringaModificaChiamataTesto returns the statement
                                                                                                                              ' text for one detail entry, which is then executed
                                                                                                                              ' like the statements built by hand, on conn inside
                                                                                                                              ' tran.
                                                                                                                              StringaSelect = FunzioniLogModifiche.StringaModificaChiamataTesto(SIDOrganizzazione,
                                                                                                                                                                                                SIDTipoChiamata,
                                                                                                                                                                                                AnnoRiferimento,
                                                                                                                                                                                                NumeroChiamata,
                                                                                                                                                                                                UltimoProgressivoModifica,
                                                                                                                                                                                                CodiceCampoModificatoInChiamata.CampoSIDTipoSoluzione1,
                                                                                                                                                                                                SIDTipoSoluzione1Originale.ToString,
                                                                                                                                                                                                SIDTipoSoluzione1.ToString)
                                                                                                                              cmd = New SqlCommand(StringaSelect, conn)
                                                                                                                              cmd.Transaction = tran
                                                                                                                              ProcessID = 20

                                                                                                                              Try
                                                                                                                                 cmd.ExecuteNonQuery()
                                                                                                                              Catch exCmd As Exception
                                                                                                                                 NessunErrore = False
                                                                                                                                 Ritorno = -1
                                                                                                                                 StringaErrore = "[" & TipoProceduraCorrente.ToString & " - " & Right("0000" & ProcessID.ToString, 4) & "] - " & exCmd.Message
                                                                                                                                 PipeSql.Send(StringaErrore.ToString)
                                                                                                                              End Try
                                                                                                                           End If

                                                                                                                           If NessunErrore AndAlso SIDTipoSoluzione2Originale <> SIDTipoSoluzione2 Then
                                                                                                                              StringaSelect = FunzioniLogModifiche.StringaModificaChiamataTesto(SIDOrganizzazione,
                                                                                                                                                                                                SIDTipoChiamata,
                                                                                                                                                                                                AnnoRiferimento,
                                                                                                                                                                                                NumeroChiamata,
                                                                                                                                                                                                UltimoProgressivoModifica,
                                                                                                                                                                                                CodiceCampoModificatoInChiamata.CampoSIDTipoSoluzione2,
                                                                                                                                                                                                SIDTipoSoluzione2Originale.ToString,
                                                                                                                                                                                                SIDTipoSoluzione2.ToString)
                                                                                                                              cmd = New SqlCommand(StringaSelect, conn)
                                                                                                                              cmd.Transaction = tran
                                                                                                                              ProcessID = 21

                                                                                                                              Try
                                                                                                                                 cmd.ExecuteNonQuery()
                                                                                                                              Catch exCmd As Exception
                                                                                                                                 NessunErrore = False
                                                                                                                                 Ritorno = -1
                                                                                                                                 StringaErrore = "[" & TipoProceduraCorrente.ToString & " - " & Right("0000" & ProcessID.ToString, 4) & "] - " & exCmd.Message
                                                                                                                                 PipeSql.Send(StringaErrore.ToString)
                                                                                                                              End Try
                                                                                                                           End If

                                                                                                                           If NessunErrore AndAlso SIDTipoSoluzione3Originale <> SIDTipoSoluzione3 Then
                                                                                                                              StringaSelect = FunzioniLogModifiche.StringaModificaChiamataTesto(SIDOrganizzazione,
                                                                                                                                                                                                SIDTipoChiamata,
                                                                                                                                                                                                AnnoRiferimento,
                                                                                                                                                                                                NumeroChiamata,
                                                                                                                                                                                                UltimoProgressivoModifica,
                                                                                                                                                                                                CodiceCampoModificatoInChiamata.CampoSIDTipoSoluzione3,
                                                                                                                                                                                                SIDTipoSoluzione3Originale.ToString,
                                                                                                                                                                                                SIDTipoSoluzione3.ToString)
                                                                                                                              cmd = New SqlCommand(StringaSelect, conn)
                                                                                                                              cmd.Transaction = tran
                                                                                                                              ProcessID = 22

                                                                                                                              Try
                                                                                                                                 cmd.ExecuteNonQuery()
                                                                                                                              Catch exCmd As Exception
                                                                                                                                 NessunErrore = False
                                                                                                                                 Ritorno = -1
                                                                                                                                 StringaErrore = "[" & TipoProceduraCorrente.ToString & " - " & Right("0000" & ProcessID.ToString, 4) & "] - " & exCmd.Message
                                                                                                                                 PipeSql.Send(StringaErrore.ToString)
                                                                                                                              End Try
                                                                                                                           End If

                                                                                                                           ' The comparison ignores leading and trailing
                                                                                                                           ' blanks, so notes that differ only in spacing are
                                                                                                                           ' not logged as changed. The new text is still
                                                                                                                           ' stored exactly as given.
                                                                                                                           If NessunErrore AndAlso NoteSoluzioneOriginale.Trim <> NoteSoluzione.ToString.Trim Then
                                                                                                                              ' The new notes are logged as given, untrimmed,
                                                                                                                              ' through CStr on the SqlString.
                                                                                                                              StringaSelect = FunzioniLogModifiche.StringaModificaChiamataTesto(SIDOrganizzazione,
                                                                                                                                                                                                SIDTipoChiamata,
                                                                                                                                                                                                AnnoRiferimento,
                                                                                                                                                                                                NumeroChiamata,
                                                                                                                                                                                                UltimoProgressivoModifica,
                                                                                                                                                                                                CodiceCampoModificatoInChiamata.CampoNoteSoluzione,
                                                                                                                                                                                                NoteSoluzioneOriginale,
                                                                                                                                                                                                CStr(NoteSoluzione))
                                                                                                                              cmd = New SqlCommand(StringaSelect, conn)
                                                                                                                              cmd.Transaction = tran
                                                                                                                              ProcessID = 23

                                                                                                                              Try
                                                                                                                                 cmd.ExecuteNonQuery()
                                                                                                                              Catch exCmd As Exception
                                                                                                                                 NessunErrore = False
                                                                                                                                 Ritorno = -1
                                                                                                                                 StringaErrore = "[" & TipoProceduraCorrente.ToString & " - " & Right("0000" & ProcessID.ToString, 4) & "] - " & exCmd.Message
                                                                                                                                 PipeSql.Send(StringaErrore.ToString)
                                                                                                                              End Try
                                                                                                                           End If

                                                                                                                           ' The close of the work period is logged as
                                                                                                                           ' DataLavorazioneCorrente going from the stored date
                                                                                                                           ' to DATA_DUMMY.
                                                                                                                           If NessunErrore AndAlso DataLavorazione <> AAA_Funzioni_Visual_Basic.DATA_DUMMY Then
                                                                                                                              ' StringaModificaChiamataData receives the two
                                                                                                                              ' DateTime values directly, leaving their formatting
                                                                                                                              ' to that helper.
                                                                                                                              StringaSelect = FunzioniLogModifiche.StringaModificaChiamataData(SIDOrganizzazione,
                                                                                                                                                                                               SIDTipoChiamata,
                                                                                                                                                                                               AnnoRiferimento,
                                                                                                                                                                                               NumeroChiamata,
                                                                                                                                                                                               UltimoProgressivoModifica,
                                                                                                                                                                                               CodiceCampoModificatoInChiamata.CampoDataLavorazioneCorrente,
                                                                                                                                                                                               DataLavorazione,
                                                                                                                                                                                               CType(AAA_Funzioni_Visual_Basic.DATA_DUMMY, DateTime))
                                                                                                                              cmd = New SqlCommand(StringaSelect, conn)
                                                                                                                              cmd.Transaction = tran
                                                                                                                              ProcessID = 24

                                                                                                                              Try
                                                                                                                                 cmd.ExecuteNonQuery()
                                                                                                                              Catch exCmd As Exception
                                                                                                                                 NessunErrore = False
                                                                                                                                 Ritorno = -1
                                                                                                                                 StringaErrore = "[" & TipoProceduraCorrente.ToString & " - " & Right("0000" & ProcessID.ToString, 4) & "] - " & exCmd.Message
                                                                                                                                 PipeSql.Send(StringaErrore.ToString)
                                                                                                                              End Try
                                                                                                                           End If

                                                                                                                           If NessunErrore Then
                                                                                                                              ' Completion was set to 100 by the update above. The
                                                                                                                              ' change is logged only when it was not already 100.
                                                                                                                              If PercentualeCompletamentoOriginale <> 100 Then
                                                                                                                                 ' Aggiornamento della percentuale di completamento
                                                                                                                                 ' --------------------------------------------------
                                                                                                                                 StringaSelect = FunzioniLogModifiche.StringaModificaChiamataTesto(SIDOrganizzazione,
                                                                                                                                                                                                   SIDTipoChiamata,
                                                                                                                                                                                                   AnnoRiferimento,
                                                                                                                                                                                                   NumeroChiamata,
                                                                                                                                                                                                   UltimoProgressivoModifica,
                                                                                                                                                                                                   CodiceCampoModificatoInChiamata.CampoPercentualeCompletamento,
                                                                                                                                                                                                   PercentualeCompletamentoOriginale.ToString,
                                                                                                                                                                                                   CStr(100))

                                                                                                                                 cmd = New SqlCommand(StringaSelect, conn)
                                                                                                                                 cmd.Transaction = tran
                                                                                                                                 ProcessID = 25

                                                                                                                                 Try
                                                                                                                                    cmd.ExecuteNonQuery()
                                                                                                                                 Catch exCmd As Exception
                                                                                                                                    NessunErrore = False
                                                                                                                                    Ritorno = -1
                                                                                                                                    StringaErrore = "[" & TipoProceduraCorrente.ToString & " - " & Right("0000" & ProcessID.ToString, 4) & "] - " & exCmd.Message
                                                                                                                                    PipeSql.Send(StringaErrore.ToString)
                                                                                                                                 End Try
                                                                                                                              End If

                                                                                                                           End If
                                                                                                                        Else
                                                                                                                           ' Logging is active but this is not the modification
                                                                                                                           ' server, so nothing may be written here.
                                                                                                                           NessunErrore = False
                                                                                                                           Ritorno = -94

                                                                                                                        End If
                                                                                                                     End If

                                                                                                                     ' NessunErrore still True here means the update, the
                                                                                                                     ' work period, every suspension and, with logging
                                                                                                                     ' on, every history row succeeded. The mail call
                                                                                                                     ' that follows receives StatoAttuale, the status
                                                                                                                     ' read before the closure.
                                                                                                                     If NessunErrore Then
                                                                                                                        ' 25 means the ticket was closed and the
                                                                                                                        ' notifications were sent; a failed notification
                                                                                                                        ' lowers it to 20 below.
                                                                                                                        Ritorno = 25

                                                                                                                        ' The mail object is given the same connection and
                                                                                                                        ' transaction, so it runs before the commit and
                                                                                                                        ' inside the closure's transaction.
                                                                                                                        OggettoMail1 = New OggettoMail(conn, tran, SIDOrganizzazione)

                                                                                                                        ' A failed notification does not undo the closure.
                                                                                                                        ' Ritorno becomes 20 instead of 25 and the
                                                                                                                        ' transaction is still committed. The solution
                                                                                                                        ' values passed are the ones read before the update,
                                                                                                                        ' not the new ones.
                                                                                                                        If Not OggettoMail1.InviaMessaggi_TicketChiusura(SIDTipoChiamata,
                                                                                                                               AnnoRiferimento,
                                                                                                                               NumeroChiamata,
                                                                                                                               StatoAttuale,
                                                                                                                               SIDTipoSoluzione1Originale,
                                                                                                                               SIDTipoSoluzione2Originale,
                                                                                                                               SIDTipoSoluzione3Originale,
                                                                                                                               NoteSoluzioneOriginale,
                                                                                                                               PercentualeCompletamentoOriginale) Then
                                                                                                                           Ritorno = 20
                                                                                                                        End If

                                                                                                                        ' This is the only commit on the closing path. Every
                                                                                                                        ' earlier failure ends in one of the rollbacks
                                                                                                                        ' below, each leaving its own Ritorno.
                                                                                                                        tran.Commit()
                                                                                                                     Else
                                                                                                                        ' Rolled back with the code left by the failing
                                                                                                                        ' step. That is -1 for a failed log write, -94 for
                                                                                                                        ' the wrong modification server, or the dependent's
                                                                                                                        ' own code from SPChiamataSospendi.
                                                                                                                        tran.Rollback()
                                                                                                                     End If

                                                                                                                  Else
                                                                                                                     ' Reached when a suspension failed. Ritorno holds -1
                                                                                                                     ' if the call itself threw, or the code the nested
                                                                                                                     ' procedure returned.
                                                                                                                     tran.Rollback()
                                                                                                                  End If
                                                                                                               Else
                                                                                                                  ' Rolled back after a failure in the dependent
                                                                                                                  ' handling.
                                                                                                                  tran.Rollback()
                                                                                                                  ' Ritorno is set to -1 here because the failed
                                                                                                                  ' dependent query set only NessunErrore and
                                                                                                                  ' StringaErrore.
                                                                                                                  Ritorno = -1
                                                                                                               End If
                                                                                                            Else
                                                                                                               tran.Rollback()
                                                                                                            End If
                                                                                                         Else
                                                                                                            ' SwErroreLavorazione led here. Ritorno already
                                                                                                            ' holds -1 from the failed period update or -302
                                                                                                            ' from the server check, and only the rollback is
                                                                                                            ' left.
                                                                                                            tran.Rollback()
                                                                                                         End If

                                                                                                      Else
                                                                                                         tran.Rollback()
                                                                                                         ' The update of StoricoChiamate failed.
                                                                                                         Ritorno = -1
                                                                                                      End If

                                                                                                   Else
                                                                                                      tran.Rollback()
                                                                                                      ' The requested solution types are not allowed for
                                                                                                      ' this problem type, or the check returned no row.
                                                                                                      Ritorno = -391
                                                                                                   End If
                                                                                                Else
                                                                                                   ' The solution authorization query failed; its
                                                                                                   ' handler already stored and sent the message.
                                                                                                   tran.Rollback()
                                                                                                   Ritorno = -1
                                                                                                End If
                                                                                             Else
                                                                                                tran.Rollback()
                                                                                                Ritorno = -367
                                                                                             End If
                                                                                          Else
                                                                                             tran.Rollback()
                                                                                             Ritorno = -366
                                                                                          End If

                                                                                       Else
                                                                                          ' Chiamata già chiusa: aggiornamento dei soli dati della soluzione
                                                                                          ' ------------------------------------------------------------------
                                                                                          StringaSelect = "update StoricoChiamate"
                                                                                          ' For an already closed ticket, only the solution,
                                                                                          ' the notes, the closing operator and the
                                                                                          ' modification data are replaced. DataChiusura and
                                                                                          ' the completion are left as stored. No state log is
                                                                                          ' written, since the status does not change here.
                                                                                          StringaSelect &= " set SIDOperatoreChiusura = " & Funzioni_di_conversione.BinaryToSQLString(UtentePassSQLAgg) & ","
                                                                                          ' The first-assignment, first-work and
                                                                                          ' solution-authorization checks of the closing path
                                                                                          ' are not applied to an already closed ticket. The
                                                                                          ' work period is not ended and no dependent is
                                                                                          ' suspended on this branch.
                                                                                          StringaSelect &= "   SIDTipoSoluzione1 = '" & SIDTipoSoluzione1.ToString & "',"
                                                                                          StringaSelect &= "   SIDTipoSoluzione2 = '" & SIDTipoSoluzione2.ToString & "',"
                                                                                          StringaSelect &= "   SIDTipoSoluzione3 = '" & SIDTipoSoluzione3.ToString & "',"
                                                                                          StringaSelect &= "   Notesoluzione = '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(NoteSoluzione.ToString) & "',"
                                                                                          StringaSelect &= "   DataModifica = " & Funzioni_di_conversione.TimeToSQLString(DataCorrente) & ","
                                                                                          StringaSelect &= "   SIDOperatoreModifica = " & Funzioni_di_conversione.BinaryToSQLString(UtentePassSQLAgg) & ","
                                                                                          StringaSelect &= "   UltimoProgressivoModifica = " & CStr(UltimoProgressivoModifica)
                                                                                          StringaSelect &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                          StringaSelect &= "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
                                                                                          StringaSelect &= "   and AnnoRiferimento = " & AnnoRiferimento.ToString
                                                                                          StringaSelect &= "   and NumeroChiamata = " & NumeroChiamata.ToString

                                                                                          cmd = New SqlCommand(StringaSelect, conn)
                                                                                          cmd.Transaction = tran
                                                                                          ' ProcessID 26 is the first step of the
                                                                                          ' already-closed branch.
                                                                                          ProcessID = 26

                                                                                          Try
                                                                                             cmd.ExecuteNonQuery()
                                                                                          Catch ExCmd As Exception
                                                                                             NessunErrore = False
                                                                                             StringaErrore = "[" & TipoProceduraCorrente.ToString & " - " & Right("0000" & ProcessID.ToString, 4) & "] - " & ExCmd.Message
                                                                                             PipeSql.Send(StringaErrore.ToString)
                                                                                          End Try

                                                                                          If NessunErrore Then
                                                                                             ' With logging off, the update is committed at once
                                                                                             ' with 11 and no notification is sent.
                                                                                             If SwAttivaLogChiamate Then
                                                                                                ' The same rule as on the closing path: history only
                                                                                                ' on the modification server, otherwise -94.
                                                                                                If ServerModifica.Trim.ToUpper = NomeServer.Trim.ToUpper Then
                                                                                                   ' The header insert matches the one on the closing
                                                                                                   ' path; on this branch it is written even when no
                                                                                                   ' solution field actually changed.
                                                                                                   StringaSelect = "insert into StoricoChiamateLogModifiche"
                                                                                                   StringaSelect &= " (SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,"
                                                                                                   StringaSelect &= " ProgressivoModifica, DataModifica, SIDOperatoreModifica)"
                                                                                                   StringaSelect &= " values('" & SIDOrganizzazione.ToString & "',"
                                                                                                   StringaSelect &= "'" & SIDTipoChiamata.ToString & "',"
                                                                                                   StringaSelect &= AnnoRiferimento.ToString & ", " & NumeroChiamata.ToString & ", "
                                                                                                   StringaSelect &= CStr(UltimoProgressivoModifica) & ","
                                                                                                   StringaSelect &= Funzioni_di_conversione.TimeToSQLString(DataCorrente) & ","
                                                                                                   StringaSelect &= Funzioni_di_conversione.BinaryToSQLString(UtentePassSQLAgg) & ")"

                                                                                                   cmd = New SqlCommand(StringaSelect, conn)
                                                                                                   cmd.Transaction = tran
                                                                                                   ProcessID = 27

                                                                                                   Try
                                                                                                      cmd.ExecuteNonQuery()
                                                                                                   Catch ExCmd As Exception
                                                                                                      NessunErrore = False
                                                                                                      StringaErrore = "[" & TipoProceduraCorrente.ToString & " - " & Right("0000" & ProcessID.ToString, 4) & "] - " & ExCmd.Message
                                                                                                      PipeSql.Send(StringaErrore.ToString)
                                                                                                   End Try

                                                                                                   If NessunErrore Then
                                                                                                      ' Only the solution types and the notes can change
                                                                                                      ' in this branch, so these are the only detail
                                                                                                      ' entries written.
                                                                                                      If SIDTipoSoluzione1Originale <> SIDTipoSoluzione1 Then
                                                                                                         StringaSelect = FunzioniLogModifiche.StringaModificaChiamataTesto(SIDOrganizzazione,
                                                                                                                                                                           SIDTipoChiamata,
                                                                                                                                                                           AnnoRiferimento,
                                                                                                                                                                           NumeroChiamata,
                                                                                                                                                                           UltimoProgressivoModifica,
                                                                                                                                                                           CodiceCampoModificatoInChiamata.CampoSIDTipoSoluzione1,
                                                                                                                                                                           SIDTipoSoluzione1Originale.ToString,
                                                                                                                                                                           SIDTipoSoluzione1.ToString)
                                                                                                         cmd = New SqlCommand(StringaSelect, conn)
                                                                                                         cmd.Transaction = tran
                                                                                                         ProcessID = 28

                                                                                                         Try
                                                                                                            cmd.ExecuteNonQuery()
                                                                                                         Catch exCmd As Exception
                                                                                                            NessunErrore = False
                                                                                                            Ritorno = -1
                                                                                                            StringaErrore = "[" & TipoProceduraCorrente.ToString & " - " & Right("0000" & ProcessID.ToString, 4) & "] - " & exCmd.Message
                                                                                                            PipeSql.Send(StringaErrore.ToString)
                                                                                                         End Try
                                                                                                      End If

                                                                                                      If NessunErrore AndAlso SIDTipoSoluzione2Originale <> SIDTipoSoluzione2 Then
                                                                                                         StringaSelect = FunzioniLogModifiche.StringaModificaChiamataTesto(SIDOrganizzazione,
                                                                                                                                                                           SIDTipoChiamata,
                                                                                                                                                                           AnnoRiferimento,
                                                                                                                                                                           NumeroChiamata,
                                                                                                                                                                           UltimoProgressivoModifica,
                                                                                                                                                                           CodiceCampoModificatoInChiamata.CampoSIDTipoSoluzione2,
                                                                                                                                                                           SIDTipoSoluzione2Originale.ToString,
                                                                                                                                                                           SIDTipoSoluzione2.ToString)
                                                                                                         cmd = New SqlCommand(StringaSelect, conn)
                                                                                                         cmd.Transaction = tran
                                                                                                         ProcessID = 29

                                                                                                         Try
                                                                                                            cmd.ExecuteNonQuery()
                                                                                                         Catch exCmd As Exception
                                                                                                            NessunErrore = False
                                                                                                            Ritorno = -1
                                                                                                            StringaErrore = "[" & TipoProceduraCorrente.ToString & " - " & Right("0000" & ProcessID.ToString, 4) & "] - " & exCmd.Message
                                                                                                            PipeSql.Send(StringaErrore.ToString)
                                                                                                         End Try
                                                                                                      End If

                                                                                                      If NessunErrore AndAlso SIDTipoSoluzione3Originale <> SIDTipoSoluzione3 Then
                                                                                                         StringaSelect = FunzioniLogModifiche.StringaModificaChiamataTesto(SIDOrganizzazione,
                                                                                                                                                                           SIDTipoChiamata,
                                                                                                                                                                           AnnoRiferimento,
                                                                                                                                                                           NumeroChiamata,
                                                                                                                                                                           UltimoProgressivoModifica,
                                                                                                                                                                           CodiceCampoModificatoInChiamata.CampoSIDTipoSoluzione3,
                                                                                                                                                                           SIDTipoSoluzione3Originale.ToString,
                                                                                                                                                                           SIDTipoSoluzione3.ToString)
                                                                                                         cmd = New SqlCommand(StringaSelect, conn)
                                                                                                         cmd.Transaction = tran
                                                                                                         ProcessID = 30

                                                                                                         Try
                                                                                                            cmd.ExecuteNonQuery()
                                                                                                         Catch exCmd As Exception
                                                                                                            NessunErrore = False
                                                                                                            Ritorno = -1
                                                                                                            StringaErrore = "[" & TipoProceduraCorrente.ToString & " - " & Right("0000" & ProcessID.ToString, 4) & "] - " & exCmd.Message
                                                                                                            PipeSql.Send(StringaErrore.ToString)
                                                                                                         End Try
                                                                                                      End If

                                                                                                      If NessunErrore AndAlso NoteSoluzioneOriginale.Trim <> NoteSoluzione.ToString.Trim Then
                                                                                                         StringaSelect = FunzioniLogModifiche.StringaModificaChiamataTesto(SIDOrganizzazione,
                                                                                                                                                                           SIDTipoChiamata,
                                                                                                                                                                           AnnoRiferimento,
                                                                                                                                                                           NumeroChiamata,
                                                                                                                                                                           UltimoProgressivoModifica,
                                                                                                                                                                           CodiceCampoModificatoInChiamata.CampoNoteSoluzione,
                                                                                                                                                                           NoteSoluzioneOriginale,
                                                                                                                                                                           NoteSoluzione.ToString())
                                                                                                         cmd = New SqlCommand(StringaSelect, conn)
                                                                                                         cmd.Transaction = tran
                                                                                                         ProcessID = 31

                                                                                                         Try
                                                                                                            cmd.ExecuteNonQuery()
                                                                                                         Catch exCmd As Exception
                                                                                                            NessunErrore = False
                                                                                                            Ritorno = -1
                                                                                                            StringaErrore = "[" & TipoProceduraCorrente.ToString & " - " & Right("0000" & ProcessID.ToString, 4) & "] - " & exCmd.Message
                                                                                                            PipeSql.Send(StringaErrore.ToString)
                                                                                                         End Try
                                                                                                      End If

                                                                                                      If NessunErrore Then
                                                                                                         ' The mail object receives conn and tran here too
                                                                                                         ' and runs before the commit below.
                                                                                                         OggettoMail1 = New OggettoMail(conn, tran, SIDOrganizzazione)

                                                                                                         ' Here a sent notification gives 2 and a failed one
                                                                                                         ' gives 20; both are committed.
                                                                                                         If OggettoMail1.InviaMessaggi_TicketChiusura(SIDTipoChiamata,
                                                                                                                AnnoRiferimento,
                                                                                                                NumeroChiamata,
                                                                                                                StatoAttuale,
                                                                                                                SIDTipoSoluzione1Originale,
                                                                                                                SIDTipoSoluzione2Originale,
                                                                                                                SIDTipoSoluzione3Originale,
                                                                                                                NoteSoluzioneOriginale,
                                                                                                                PercentualeCompletamentoOriginale) Then
                                                                                                            Ritorno = 2
                                                                                                         Else
                                                                                                            Ritorno = 20
                                                                                                         End If

                                                                                                         tran.Commit()
                                                                                                      Else
                                                                                                         ' A failed detail entry has already set -1; the
                                                                                                         ' value is set again here together with the
                                                                                                         ' rollback.
                                                                                                         tran.Rollback()
                                                                                                         Ritorno = -1
                                                                                                      End If
                                                                                                   Else
                                                                                                      ' The header insert failed, and its handler does not
                                                                                                      ' set Ritorno, so -1 is set here.
                                                                                                      tran.Rollback()
                                                                                                      Ritorno = -1
                                                                                                   End If
                                                                                                Else
                                                                                                   tran.Rollback()
                                                                                                   ' Logging is active but this is not the modification
                                                                                                   ' server.
                                                                                                   Ritorno = -94
                                                                                                End If
                                                                                             Else
                                                                                                tran.Commit()
                                                                                                Ritorno = 11
                                                                                             End If
                                                                                          Else
                                                                                             tran.Rollback()
                                                                                             Ritorno = -1
                                                                                          End If
                                                                                       End If
                                                                                    Else
                                                                                       tran.Rollback()
                                                                                       ' None of the operator's support groups may close
                                                                                       ' tickets of this problem type.
                                                                                       Ritorno = -384
                                                                                    End If
                                                                                 Else
                                                                                    ' The group authorization query failed; its handler
                                                                                    ' sent the message and -1 is set here.
                                                                                    tran.Rollback()
                                                                                    Ritorno = -1
                                                                                 End If

                                                                              Else
                                                                                 ' The operator check before the group query refused
                                                                                 ' the request.
                                                                                 tran.Rollback()
                                                                                 Ritorno = -101
                                                                              End If
                                                                           Else
                                                                              tran.Rollback()
                                                                              ' The third solution type is not registered under
                                                                              ' the first two.
                                                                              Ritorno = -250
                                                                           End If
                                                                        Else
                                                                           tran.Rollback()
                                                                           Ritorno = -1
                                                                        End If
                                                                     Else
                                                                        tran.Rollback()
                                                                        ' The second solution type is not registered under
                                                                        ' the first.
                                                                        Ritorno = -249
                                                                     End If
                                                                  Else
                                                                     tran.Rollback()
                                                                     Ritorno = -1
                                                                  End If
                                                               Else
                                                                  tran.Rollback()
                                                                  ' The first solution type does not exist for this
                                                                  ' organization.
                                                                  Ritorno = -248
                                                               End If
                                                            Else
                                                               tran.Rollback()
                                                               Ritorno = -1
                                                            End If
                                                         Else
                                                            tran.Rollback()
                                                            ' One of the requested solution types is
                                                            ' GUID_SISTEMA.
                                                            Ritorno = -99
                                                         End If
                                                      Else
                                                         tran.Rollback()
                                                         ' DataModifica is not earlier than the current time.
                                                         Ritorno = -96
                                                      End If
                                                   Else
                                                      tran.Rollback()
                                                      ' The first problem type is GUID_SISTEMA, or the
                                                      ' second or third is not set.
                                                      Ritorno = -98
                                                   End If
                                                Else
                                                   tran.Rollback()
                                                   ' The ticket still actively depends on another
                                                   ' ticket.
                                                   Ritorno = -120
                                                End If
                                             Else
                                                tran.Rollback()
                                                ' The ticket's status is neither one of the open
                                                ' states nor one of the closed states accepted
                                                ' above.
                                                Ritorno = -363
                                             End If
                                          Else
                                             tran.Rollback()
                                             ' No ticket matched the given organization, type,
                                             ' year and number.
                                             Ritorno = -97
                                          End If
                                       Else
                                          ' The ticket query failed to execute; its message was
                                          ' already sent.
                                          tran.Rollback()
                                          Ritorno = -1
                                       End If
                                    Else
                                       tran.Rollback()
                                       ' This server is not the organization's home server.
                                       Ritorno = -6
                                    End If
                                 Else
                                    tran.Rollback()
                                    ' The organization does not exist.
                                    Ritorno = -5
                                 End If
                              Else
                                 tran.Rollback()
                                 Ritorno = -1
                              End If
                           Else
                              tran.Rollback()
                              ' Configurazione reports an update in progress, or the table is
                              ' empty.
                              Ritorno = -4
                           End If
                        Else
                           tran.Rollback()
                           Ritorno = -1
                        End If
                     Else
                        tran.Rollback()
                        ' The year returned by LX001 does not match the transformed current year.
                        Ritorno = -3
                     End If
                  Else
                     ' LX001 itself raised an error.
                     tran.Rollback()
                     Ritorno = -1
                  End If
               Else
                  ' The LX001 command could not be prepared.
                  tran.Rollback()
                  Ritorno = -1
               End If
            Else
               ' The first query, for the server name and the SID, failed. Like every -1 branch of
               ' this kind, it follows a handler that already filled StringaErrore and sent it.
               tran.Rollback()
               Ritorno = -1
            End If

            ' --------------------------------------------------------------
            ' Fine della stored
            ' **************************************************************

         End If

      Catch ex As Exception
         ' This handler catches anything a step did not catch, such as a NULL in a column read
         ' without a Try, or a failed cast. The message carries the last ProcessID reached. A
         ' failure after step 12, for example, gives "[SPChiamataChiudi - 0000 - LP: 0012] - "
         ' followed by the exception text.
         StringaErrore = "[" & TipoProceduraCorrente.ToString & " - 0000 - LP: " & Right("0000" & ProcessID.ToString, 4) & "] - " & ex.Message
         PipeSql.Send(StringaErrore.ToString)
         ' The reader is closed before Rollback because the connection cannot run another request
         ' while a reader is open.
         If Not LetturaDati Is Nothing AndAlso Not LetturaDati.IsClosed Then LetturaDati.Close()
         ' tran is still Nothing when the failure happened before BeginTransaction, for instance
         ' while opening the connection.
         If Not tran Is Nothing Then
            ' An exception thrown by a helper such as the mail object or Tran_LeggiStatoChiamata
            ' also ends here, before any commit, so the closure is rolled back and -1 is returned.
            tran.Rollback()

         End If
         ' Any exception reaching this handler ends with -1, whatever code had been set before.
         Ritorno = -1

      Finally
         ' Dispose closes the context connection on every exit; it is skipped on the rights-test
         ' path, where no connection was created.
         If Not conn Is Nothing Then conn.Dispose()
      End Try
   End Sub
End Class
