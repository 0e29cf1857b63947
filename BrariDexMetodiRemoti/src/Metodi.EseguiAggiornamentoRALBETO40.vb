' Copies inventory data for machines found in a RALBETO SQL Server database into LanleRix, either
' for every machine or only for those scanned after the stored last-run time. The method first
' settles the run type and records its own start time, then counts and lists the machines over one
' connection. For each listed machine it opens a second connection and runs a chain of per-table
' queries that fill one OggettoHardware. Each query goes through BeginExecuteReader,
' ScriviRitardoQuery and EndExecuteReader in that order. The filled object goes to the
' AggiornaInformazioniNelDatabase routine that matches the LanleRix version, while progress, the
' database version and the service state live in class-level members of Metodi.
Imports LanleRix.StoredProcedures
Imports System.Data.SqlClient

Partial Public Class Metodi
    Inherits MarshalByRefObject

    ''' <summary>
    '''     Ricerca le modifiche sulle macchine RALBETO (o tutte se di tipo completo) dalla data di ultima esecuzione e le riporta su LanleRix.
    '''     NB: Qusta e' la versione che accede alle macchine in modo asincrono.
    ''' </summary>
    ''' <param name="NomeServerLanleRix">Nome del server LanleRix</param>
    ''' <param name="NomeDataBaseLanleRix">Nome del database LanleRix</param>
    ''' <param name="ConnectionTimeOut">Time out di apertura della connessione</param>
    ''' <param name="AsyncQueryTimeOut">Listener timeout</param>
    ''' <param name="SleepThreadTimeOut">Per quanto tempo lo Sleep del Thread rimane attivo [in millisecondi]</param>
    ''' <param name="NomeServerRALBETO">Nome del server RALBETO</param>
    ''' <param name="NomeDataBaseRALBETO">Nome del database RALBETO</param>
    ''' <param name="TipoEsecuzioneAggiornamento">Tipo di esecuzione (incrementale o completo)</param>
    ''' <param name="TipoAggiornamento">Tipo di aggiornamento (RALBETO, solo attivi, etc)</param>
    ''' <param name="SIDOrganizzazioneLimite">SID dell'organizzazione limite</param>
    ''' <param name="SwCreaMacchineNuoveInCarico">Crea macchine nuove in carico</param>
    ''' <param name="LimiteMacchineNuoveInCarico">Limite macchine nuove in carico</param>
    ''' <param name="DominioWorkGroupLimite">DO\WG limite (non gestito)</param>
    ''' <param name="FORMATO_DATA_ORA_LUNGA">Formato data dataora</param>
    ''' <returns>E\O</returns>
    Public Function EseguiAggiornamentoRALBETO40(NomeServerLanleRix As String, NomeDataBaseLanleRix As String, ConnectionTimeOut As Short, AsyncQueryTimeOut As Short, SleepThreadTimeOut As Short, NomeServerRALBETO As String, NomeDataBaseRALBETO As String, TipoEsecuzioneAggiornamento As EsecuzioneTipoAggiornamento, TipoAggiornamento As TipoAggiornamento, SIDOrganizzazioneLimite As Guid, SwCreaMacchineNuoveInCarico As Boolean, LimiteMacchineNuoveInCarico As Integer, DominioWorkGroupLimite As String, FORMATO_DATA_ORA_LUNGA As String) As ReturnGestioneEsecuzioneServizio
        'Lasciamo il return alla vecchia maniera perchè il cambiamento richiederebbe troppo lavoro.
        Dim UltimaEsecuzioneProcesso As DateTime
        ' Once erroreConnessioneRALBETO or ciSonoStatiErroriBloccanti is True, it stays True for the
        ' rest of the call and blocks every later stage of the run.
        Dim erroreConnessioneRALBETO As Boolean
        ' Stays empty unless a usable last-run time was read and formatted. The restore step after
        ' the outer Try tests it against "" to choose between writing back the time it read and
        ' writing DATA_DUMMY. When a time was read, that step adds the subtracted minute back, so
        ' a stored 10:00:30 that became 09:59:30 here is restored as 10:00:30.
        Dim strDataUltimaEsecuzione As String = ""
        ' Holds the localized run-type label, used only in the closing log lines. The Select below
        ' sets it for just two enum values, so any other value would leave it empty and the
        ' closing messages would show a blank label.
        Dim TipoEsecuzione As String = ""
        ' Scan time of the machine being processed, taken from column 3 of the list row. It is
        ' assigned at the top of every iteration, either from the column or from DATA_DUMMY, so it
        ' never keeps a date from the previous machine.
        Dim RALBETODateAggiornamento As DateTime
        ' Carries the count query and then the machine list. It stays open, with the list reader
        ' still on it, until every machine has been handled, and it is closed only once, near the
        ' end of the RALBETO block.
        Dim ConnessioneRALBETO As SqlConnection
        ' Reused for both queries on ConnessioneRALBETO: first the count, then the list. Only
        ' these two commands get CommandTimeout from AsyncQueryTimeOut. The per-machine commands
        ' are built on SQLCommand2 instead.
        Dim SQLCommand As SqlCommand
        ' Holds the one-row count result first and then the machine list. Each is closed
        ' explicitly. The list reader is closed only after the last machine has been processed.
        Dim SQLDataReader As SqlDataReader = Nothing
        ' Holds the text of the count query and then of the list query. The same text is handed to
        ' ScriviRitardoQuery along with the matching handle.
        Dim strSQL As String = ""
        ' Per-machine connection, replaced by a new SqlConnection for every listed machine. It is
        ' still Nothing when an exception strikes before the first machine is reached, which is
        ' why the inner handler checks IsNot Nothing before closing it.
        Dim ConnessioneBrariDex As SqlConnection
        ' Command for the current per-machine section. A new one is built for every section on
        ' ConnessioneBrariDex, and none of them sets CommandTimeout.
        Dim SQLCommand2 As SqlCommand
        ' Reader for the current per-machine section. Every section closes it before the next
        ' section starts a command on ConnessioneBrariDex. A reader left open would make the next
        ' BeginExecuteReader throw on that connection, and that section would then be logged as
        ' failed and skipped.
        Dim SQLDataReader2 As SqlDataReader = Nothing
        ' Starts empty and is assigned only inside the per-machine sections. The count and list
        ' queries therefore never appear in it, and a failure before the first machine logs "Stop
        ' at: " with nothing after it.
        Dim ultimaQueryEseguita As String = ""
        ' SP is created with the connection timeout, and it supplies both the database version
        ' lookup and the connection strings used in this method.
        Dim SP As SP = New SP(ConnectionTimeOut)
        ' The separator is used only inside the timestamp literal, between hours, minutes and
        ' seconds.
        Dim separatorech As String = ":" 'Separatore carattere in WMI e nelle date
        ' Local clock time taken once from Date.Now. In this method its only use is as the new
        ' last-run time handed to ScriviUltimaEsecuzioneProcesso.
        Dim DataEsecuzione As DateTime
        ' Scratch text for every log line. Each message is fully rebuilt before it is written, so
        ' no text from an earlier message carries into a later one.
        Dim ErrorMessage As String = ""
        ' Set only by failures of the count query and of the list query. Per-machine failures use
        ' ciSonoStatiErroriOggetto instead and never stop the run.
        Dim ciSonoStatiErroriBloccanti As Boolean
        ' Cleared before every machine's connection attempt, so one machine whose connection
        ' failed does not block the machines after it.
        Dim erroreConnessioneOggetto As Boolean
        ' Besides gating each section's own steps, it is also reset per row in the interface
        ' section and decides whether that row's interface is added. In the RAM section a read
        ' failure sets it from inside the row loop.
        Dim ciSonoStatiErroriOggetto As Boolean
        ' The counters are Int64. "/" turns them into a Double when the percentage is computed, so
        ' the fraction survives before truncation.
        Dim NumeroComputerAggiornati As Int64
        ' Rows read from the machine list so far. It is the numerator of the progress percentage
        ' and is reset just before the loop starts.
        Dim NumeroOggettiElaborati As Int64
        ' Taken from the count query. It stays 0 if the count reader has no rows, and a 0 sends
        ' the run into the no-machines branch instead of the loop.
        Dim NumeroOggettiDaAggiornare As Int64
        ' A fresh instance per machine collects every section's results. It is then passed whole
        ' to one of the write routines.
        Dim objOggettoHardware As OggettoHardware
        ' One instance per service row. It is added to objOggettoHardware only when its trimmed
        ' name is not blank.
        Dim objOggettoHardwareServizioDemone As OggettoHardwareServizioDemone
        ' One instance per application row, from both the 32-bit and the 64-bit tables.
        ' SoftwareProvider records which table the row came from.
        Dim objOggettoHardwareComponenteSoftware As OggettoHardwareComponenteSoftware
        ' One instance per hardware row. Its DriverClass string names the kind of device, and its
        ' Descrizione carries the text read from the table.
        Dim objOggettoHardwareComponenteHardware As OggettoHardwareComponenteHardware
        ' Result of the write routine for the current machine. Only the two success codes increase
        ' NumeroComputerAggiornati.
        Dim rArg As ReturnGestioneAggiornamento
        ' Bracketed label for the current machine, used in log lines and passed to
        ' ScriviRitardoQuery. It is rebuilt at the start of every iteration and, in MAC mode,
        ' again in the MAC section.
        Dim RALBETOUniqueID As String = ""
        ' Interface name from the current interface row. It is reassigned on every interface row,
        ' together with DescrizioneMAC and IndirizzoIP, before the interface object is built from
        ' them.
        Dim DescrizioneNome As String = ""
        ' MAC address of the current interface row, kept as the table stores it and not passed
        ' through the separator removal used for IndirizzoMAC.
        Dim DescrizioneMAC As String = ""
        ' IP address of the current interface row, taken from the joined Network_DATA column and
        ' kept as text.
        Dim IndirizzoIP As String = ""

        'Inizializza gli oggetti statistici
        PercentualeEsecuzioneServizioAggiornamento = 0

        ' Outer guard for the whole run. The inner handlers deal with connection and query errors.
        ' Whatever escapes them is logged at level 0 and marks both the service state and the
        ' function result as interrupted.
        Try
            'Determina la versione del database
            VersioneDataBase = SP.VersioneRidottaDatabase(NomeServerLanleRix, NomeDataBaseLanleRix)
            ' Only an incremental run reads the last-run time. A complete run ignores it, although
            ' it still writes its own start time further down.
            If TipoEsecuzioneAggiornamento = EsecuzioneTipoAggiornamento.AGGIORNAMENTO_INCREMENTALE Then
                ' Nothing else in this method assigns UltimaEsecuzioneProcesso before it is read,
                ' so this call is what supplies the value tested below.
                Select Case LeggiUltimaEsecuzioneProcesso(UltimaEsecuzioneProcesso)
                    ' Only a successful read goes on to test the value. Every other outcome lands
                    ' in Case Else and makes the run a complete one.
                    Case ReturnGestionePianificazione.LETTURA_ULTIMA_ESECUZIONE_ESEGUITA
                        ' #1/1/1800# is the value the code uses to mean that no incremental run
                        ' has been recorded. In that case no time window exists, so the run is
                        ' switched to a complete one instead of filtering on a meaningless date.
                        If UltimaEsecuzioneProcesso <> DATA_DUMMY Then
                            'Toglie 1 minuto dalla data dell'ultima esecuzione incrementale
                            UltimaEsecuzioneProcesso = DateAdd(DateInterval.Minute, -1, UltimaEsecuzioneProcesso)

                            ' Builds an ODBC timestamp escape of the form { ts 'YYYY-MM-DD
                            ' hh:mm:00' }. Right("0000" & n, 4) and Right("00" & n, 2) left-pad
                            ' each part with zeros, and DateTime.Hour is already on the 24-hour
                            ' clock. The seconds are always written as 00. For example, a last run
                            ' stored at 09:05:37 first loses one minute and is then written as
                            ' '09:04:00'. The filter below uses a strict ">", so the minute taken
                            ' off and the dropped seconds together make this run overlap the end
                            ' of the previous one by one to two minutes. Machines whose scan
                            ' landed right at the boundary are therefore read again rather than
                            ' missed. The literal is placed straight into the SQL text, so any
                            ' change to this format has to remain a valid timestamp for the RALBETO
                            ' server.
                            strDataUltimaEsecuzione = "{ ts '" & Right("0000" & UltimaEsecuzioneProcesso.Year, 4)
                            ' Pads the year to four digits, so 987 would become 0987 while any
                            ' four-digit year passes through unchanged.
                            strDataUltimaEsecuzione = strDataUltimaEsecuzione & "-"
                            ' Pads the month to two digits, so 3 becomes 03 and 11 stays 11.
                            strDataUltimaEsecuzione = strDataUltimaEsecuzione & Right("00" & UltimaEsecuzioneProcesso.Month, 2)
                            ' Plain hyphen for the date part. separatorech is used only in the
                            ' time part.
                            strDataUltimaEsecuzione = strDataUltimaEsecuzione & "-"
                            ' Pads the day to two digits in the same way as the month.
                            strDataUltimaEsecuzione = strDataUltimaEsecuzione & Right("00" & UltimaEsecuzioneProcesso.Day, 2)
                            ' A single space separates the date from the time inside the literal,
                            ' as the ODBC timestamp form expects.
                            strDataUltimaEsecuzione = strDataUltimaEsecuzione & " "
                            ' Pads the hour to two digits, so a run stored at nine in the evening
                            ' is written as 21.
                            strDataUltimaEsecuzione = strDataUltimaEsecuzione & Right("00" & UltimaEsecuzioneProcesso.Hour, 2)
                            ' separatorech supplies the ':' between hours and minutes.
                            strDataUltimaEsecuzione = strDataUltimaEsecuzione & separatorech
                            ' Minutes come from the value after the one-minute subtraction, so the
                            ' hour can change too. A stored 10:00:30 becomes 09:59:30, and this
                            ' step writes hour 09 and minute 59.
                            strDataUltimaEsecuzione = strDataUltimaEsecuzione & Right("00" & UltimaEsecuzioneProcesso.Minute, 2)
                            ' Closes the literal with seconds fixed at 00. Continuing the same
                            ' example, the text ends in 09:59:00' } and the query then selects
                            ' scans strictly later than 09:59:00.
                            strDataUltimaEsecuzione = strDataUltimaEsecuzione & separatorech & "00' }"
                        Else 'Ultima esecuzione incrementale = 01/01/1800 00:00:00 - Cambia l'esecuzione in totale 
                            ' The switch to a complete run happens before the label and the
                            ' queries are chosen, so every later step treats this run as complete.
                            TipoEsecuzioneAggiornamento = EsecuzioneTipoAggiornamento.AGGIORNAMENTO_TOTALE
                        End If
                    Case Else
                        ' Every outcome of LeggiUltimaEsecuzioneProcesso other than a successful
                        ' read also switches the run to complete. A requested incremental run
                        ' therefore never goes ahead without a valid start time.
                        TipoEsecuzioneAggiornamento = EsecuzioneTipoAggiornamento.AGGIORNAMENTO_TOTALE
                End Select
            End If

            'Setta la data di esecuzione della procedura (la utilizzerà anche dopo tutte via via, salvandola sul DB)
            DataEsecuzione = Date.Now

            ' The label is chosen after the possible fallback above, so when an incremental run
            ' was requested but had to be switched, the log lines report it as complete.
            Select Case TipoEsecuzioneAggiornamento
                ' Only these two values are handled. Any other value leaves TipoEsecuzione empty
                ' for the closing messages.
                Case EsecuzioneTipoAggiornamento.AGGIORNAMENTO_TOTALE
                    TipoEsecuzione = My.Resources.completo
                Case EsecuzioneTipoAggiornamento.AGGIORNAMENTO_INCREMENTALE
                    TipoEsecuzione = My.Resources.incrementale
            End Select


            'Memorizza la data dell'ultima esecuzione del processo
            Select Case ScriviUltimaEsecuzioneProcesso(DataEsecuzione)
                ' DataEsecuzione was captured before either RALBETO query runs, and it is stored
                ' before any machine is copied. The next incremental run therefore starts from the
                ' moment this run began, so scans that arrive while this run is in progress are
                ' picked up next time. An interrupted run puts the earlier time back at the end.
                Case ReturnGestionePianificazione.SCRITTURA_ULTIMA_ESECUZIONE_ESEGUITA
                    'Tutto OK
                Case Else
                    'La scrittura dell'ultima esecuzione fallisce
                    ErrorMessage = My.Resources.Impossibile_scrivere_il_valore_UltimaEsecuzioneProcesso_Il_prossimo_aggiornamento_incrementale_potrebbe_non_essere_affidabile
                    ' A failed write of the last-run time is logged as critical, but the copy
                    ' still goes ahead. Only the starting point of the next incremental run is
                    ' affected.
                    LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, ErrorMessage, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
            End Select

            'Connessione al server RALBETO
            ConnessioneRALBETO = New SqlConnection(SP.StringaConnessioneAsincrona(NomeServerRALBETO, NomeDataBaseRALBETO))

            ' A failed open is caught here so the server and database can be logged. The run still
            ' reaches the restore step and the progress reset after the outer Try.
            Try
                ' Open blocks until the connection is made or until the timeout set in the
                ' connection string expires.
                ConnessioneRALBETO.Open()
            Catch ex As Exception
                ' Read only by the If just below. No other code in the method looks at this flag.
                erroreConnessioneRALBETO = True
                ' The message includes the server and database, so a failed connection can be
                ' traced without knowing the configuration.
                ErrorMessage = My.Resources.Impossibile_stabilire_una_connessione_con_il_server & " '" & NomeServerRALBETO & "\" & NomeDataBaseRALBETO & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, ErrorMessage, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                ' Setting the function result does not leave the method. The flag above makes
                ' everything that follows skip, and the method still reaches the progress reset at
                ' the end. A run that completes normally never assigns the result, so it returns
                ' the default value of ReturnGestioneEsecuzioneServizio.
                EseguiAggiornamentoRALBETO40 = ReturnGestioneEsecuzioneServizio.SERVIZIO_INTERROTTO_INASPETTATAMENTE
            End Try

            ' Everything that touches RALBETO, including the close of ConnessioneRALBETO, sits
            ' inside this block.
            If Not erroreConnessioneRALBETO Then

                'Cerca quante macchine RALBETO in tutto contengono informazioni da aggiornare
                strSQL = "Select count(*) from System_DATA"
                ' The inner join counts only machines that have a WorkstationStatus_DATA row. A
                ' machine without one is neither counted here nor copied by the list query.
                strSQL = strSQL & " inner join WorkstationStatus_DATA"
                ' MachineID links the two tables. It is also the value every per-machine query
                ' later filters on, as MachineID or as ItemKey.
                strSQL = strSQL & "   on System_DATA.MachineID = WorkstationStatus_DATA.MachineID"

                ' The count query and the list query below must use the same join and the same
                ' LastHWScan filter. The count is the denominator of
                ' PercentualeEsecuzioneServizioAggiornamento and the target in the final summary,
                ' so changing one query without the other skews both. The two queries run one
                ' after the other, so a machine whose scan changes between them can appear in the
                ' list without having been counted.
                If TipoEsecuzioneAggiornamento = EsecuzioneTipoAggiornamento.AGGIORNAMENTO_INCREMENTALE Then
                    ' strDataUltimaEsecuzione is never empty here, because the run stays
                    ' incremental only on the path that built the literal.
                    strSQL = strSQL & " where WorkstationStatus_DATA.LastHWScan > " & strDataUltimaEsecuzione
                End If

                ' Bound to ConnessioneRALBETO, which is known to be open at this point.
                SQLCommand = New SqlCommand(strSQL, ConnessioneRALBETO)
                ' AsyncQueryTimeOut is read as seconds and widened from Short. A value of 0 lets
                ' the command wait without limit. A negative value makes this setter throw, and
                ' because the line sits outside the Begin Try, that exception goes to the outer
                ' handler.
                SQLCommand.CommandTimeout = AsyncQueryTimeOut

                ' One handle is shared by every asynchronous command. Each Begin call overwrites
                ' it, and the matching End call follows straight after, so no two commands are
                ' ever in progress at the same time.
                Dim QueryHandleAttesa As IAsyncResult

                Try
                    ' Starts the count query without waiting for it. The handle is then passed to
                    ' ScriviRitardoQuery and to EndExecuteReader.
                    QueryHandleAttesa = SQLCommand.BeginExecuteReader()
                Catch ex As Exception
                    ' From here on, nothing else in the run executes. The reader is never opened,
                    ' and the progress reset at the end is still reached.
                    ciSonoStatiErroriBloccanti = True
                    ' Combines a fixed resource text with the exception text, so the log shows
                    ' both the stage and the cause.
                    ErrorMessage = My.Resources.BeginExecuteReader_fallito_durante_il_recupero_del_numero_dei_computer_da_aggiornare & ". " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                    LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, ErrorMessage, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                    ' Marks the result as interrupted, so the restore step after the outer Try
                    ' puts back the earlier last-run time.
                    EseguiAggiornamentoRALBETO40 = ReturnGestioneEsecuzioneServizio.SERVIZIO_INTERROTTO_INASPETTATAMENTE
                End Try

                ' When the count query could not start, nothing else in the run happens. The
                ' connection is still closed below.
                If Not ciSonoStatiErroriBloccanti Then

                    ' EndExecuteReader below blocks until the command has finished, whatever this
                    ' call does with the handle. The empty last argument is passed because no
                    ' machine is being processed yet, while per-machine calls pass RALBETOUniqueID.
                    ScriviRitardoQuery(QueryHandleAttesa, SleepThreadTimeOut, strSQL, "")

                    Try
                        ' EndExecuteReader has to receive the handle from the BeginExecuteReader
                        ' of this same command, and it returns the reader for the count.
                        SQLDataReader = SQLCommand.EndExecuteReader(QueryHandleAttesa)
                    Catch ex As Exception
                        ' EndExecuteReader raises any error produced by the query itself, so a
                        ' failure in the SQL text shows up here rather than at BeginExecuteReader.
                        ciSonoStatiErroriBloccanti = True
                        ErrorMessage = My.Resources.EndExecuteReader_fallito & ". " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                        LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, ErrorMessage, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                        ' Gives the same result as the other blocking failures, so the earlier
                        ' last-run time is restored after the outer Try.
                        EseguiAggiornamentoRALBETO40 = ReturnGestioneEsecuzioneServizio.SERVIZIO_INTERROTTO_INASPETTATAMENTE
                    End Try

                    ' Reached only when the count reader was obtained.
                    If Not ciSonoStatiErroriBloccanti Then

                        ' Scopes every call in this block to the count reader.
                        With SQLDataReader
                            ' count(*) without GROUP BY always returns one row, even when nothing
                            ' matches. A zero count arrives through this branch as 0 and is then
                            ' handled by the test on NumeroOggettiDaAggiornare.
                            If .HasRows Then
                                ' Moves the reader onto the single count row. Without this call,
                                ' GetInt32 would throw because the reader would not yet be on a
                                ' row.
                                .Read()
                                ' In SQL Server, count(*) returns an int, so GetInt32 matches the
                                ' column type. The value is widened into the Int64 counter.
                                NumeroOggettiDaAggiornare = .GetInt32(0)
                                ' The number of machines is announced before any of them is
                                ' processed.
                                ErrorMessage = My.Resources.Il_sito_RALBETO_contiene & " " & NumeroOggettiDaAggiornare & " " & My.Resources.oggetti_da_copiare & "."
                                LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_INFO, ErrorMessage, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                            Else
                                'Non ci sono oggetti da aggiornare
                                ErrorMessage = My.Resources.Il_sito_RALBETO_non_contiene_oggetti_da_copiare
                                ' Logged as a warning. NumeroOggettiDaAggiornare stays 0, so the
                                ' no-machines branch follows.
                                LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_WARNING, ErrorMessage, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                            End If
                            ' The reader has to be closed before the next command runs on
                            ' ConnessioneRALBETO, because the connection carries only one open reader
                            ' at a time unless MARS is enabled.
                            .Close()
                        End With

                        'Se ci sono macchine da aggiornare...
                        If NumeroOggettiDaAggiornare > 0 Then

                            ' An exception anywhere in the loop abandons the remaining machines
                            ' and logs the last query. Execution then continues past this block,
                            ' so the close of ConnessioneRALBETO further down is still reached.
                            Try

                                ' Starts the tally of created or updated machines at zero for the
                                ' summary.
                                NumeroComputerAggiornati = 0

                                ' Column positions matter: 0 MachineID, 1 Name0, 2 Domain0 and 3
                                ' LastHWScan, matching the reads at the top of the machine loop.
                                strSQL = "Select System_DATA.MachineID, System_DATA.Name0,"
                                strSQL = strSQL & " System_DATA.Domain0, WorkstationStatus_DATA.LastHWScan"
                                strSQL = strSQL & " from System_DATA"
                                strSQL = strSQL & " inner join WorkstationStatus_DATA"
                                strSQL = strSQL & "   on System_DATA.MachineID = WorkstationStatus_DATA.MachineID"

                                'Se è aggiornamento incremetale, prende solo i computer che sono stati modificati 
                                'da dopo la data dell'ultima esecuzione
                                If TipoEsecuzioneAggiornamento = EsecuzioneTipoAggiornamento.AGGIORNAMENTO_INCREMENTALE Then
                                    ' Uses the same literal as the count query, so both queries
                                    ' select over the same time window.
                                    strSQL = strSQL & " where WorkstationStatus_DATA.LastHWScan > " & strDataUltimaEsecuzione
                                End If

                                ' The ordering only fixes the sequence in which machines are
                                ' processed and logged. Each machine's data is read by MachineID,
                                ' not by name.
                                strSQL = strSQL & " order by System_DATA.Name0"

                                ' A new command on the same connection, which is free again
                                ' because the count reader was closed.
                                SQLCommand = New SqlCommand(strSQL, ConnessioneRALBETO)
                                ' The list query gets the same timeout as the count query.
                                SQLCommand.CommandTimeout = AsyncQueryTimeOut

                                Try
                                    ' Starts the list query. Its reader stays open for the whole
                                    ' machine loop.
                                    QueryHandleAttesa = SQLCommand.BeginExecuteReader()
                                Catch ex As Exception
                                    ciSonoStatiErroriBloccanti = True
                                    ErrorMessage = My.Resources.BeginExecuteReader_fallito_durante_il_recupero_dell_elenco_dei_computer_da_aggiornare & ". " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                    LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, ErrorMessage, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                    ' Sets the interrupted result. The summary lines below are
                                    ' skipped as well, because they sit inside the next If.
                                    EseguiAggiornamentoRALBETO40 = ReturnGestioneEsecuzioneServizio.SERVIZIO_INTERROTTO_INASPETTATAMENTE
                                End Try

                                ' When the list query could not start, neither the loop nor the
                                ' summary lines run.
                                If Not ciSonoStatiErroriBloccanti Then

                                    ' Called between Begin and End for the list query, in the same
                                    ' order used for every query in this method.
                                    ScriviRitardoQuery(QueryHandleAttesa, SleepThreadTimeOut, strSQL, "")

                                    Try
                                        ' On success, this reader drives the machine loop below.
                                        SQLDataReader = SQLCommand.EndExecuteReader(QueryHandleAttesa)
                                    Catch ex As Exception
                                        ciSonoStatiErroriBloccanti = True
                                        ErrorMessage = My.Resources.EndExecuteReader_fallito & ". " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                        LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, ErrorMessage, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                        ' Sets the interrupted result, but unlike a failed Begin,
                                        ' this path still reaches the summary lines, which then
                                        ' report 0 of the counted machines and end with the errors
                                        ' message.
                                        EseguiAggiornamentoRALBETO40 = ReturnGestioneEsecuzioneServizio.SERVIZIO_INTERROTTO_INASPETTATAMENTE
                                    End Try

                                    ' Guards only the loop and the close of the list reader. The
                                    ' summary lines after this block run whether or not
                                    ' EndExecuteReader succeeded.
                                    If Not ciSonoStatiErroriBloccanti Then

                                        ' The counter is reset just before the loop, so progress
                                        ' always starts from the first row of this list.
                                        NumeroOggettiElaborati = 0

                                        'Aggiorna ogni macchina
                                        With SQLDataReader
                                            ' Each machine's queries run on a separate connection
                                            ' while this reader stays open on ConnessioneRALBETO. This
                                            ' reader is not closed until every machine has been
                                            ' processed.
                                            If .HasRows Then

                                                ' Each row is one machine. All of its queries and
                                                ' its write happen inside one iteration, before the
                                                ' next Read.
                                                While .Read()

                                                    ' Incremented before the percentage is computed.
                                                    ' With 4 machines, the first one already shows 25
                                                    ' while it is being processed, and the last one
                                                    ' shows 100 before its write has finished.
                                                    NumeroOggettiElaborati = NumeroOggettiElaborati + 1
                                                    ' Progress is a whole percentage, truncated. For
                                                    ' example, the 37th of 150 machines gives Int(24.67)
                                                    ' = 24. "/" on two Int64 values yields a Double in
                                                    ' Visual Basic, so the fraction is not lost before
                                                    ' Int. The divisor cannot be zero here, because this
                                                    ' loop runs only when the count was above 0. If the
                                                    ' list holds more rows than were counted, the value
                                                    ' can go past 100.
                                                    PercentualeEsecuzioneServizioAggiornamento = Int(NumeroOggettiElaborati / NumeroOggettiDaAggiornare * 100)

                                                    ' A new object is created for each machine, so no
                                                    ' values carry over from the previous one. Any field
                                                    ' that a section fails to read keeps the object's
                                                    ' initial value, while the locals DescrizioneNome,
                                                    ' DescrizioneMAC and IndirizzoIP are reused from row
                                                    ' to row.
                                                    objOggettoHardware = New OggettoHardware()

                                                    Try
                                                        ' A MachineID that cannot be read becomes 0. Every
                                                        ' per-machine query then filters on MachineID = 0 or
                                                        ' ItemKey = 0.
                                                        objOggettoHardware.RALBETOMachineID = .GetInt32(0)
                                                    Catch ex As Exception
                                                        objOggettoHardware.RALBETOMachineID = 0
                                                    End Try

                                                    Try
                                                        ' A NULL name throws in GetString and becomes "".
                                                        ' The dominio\nome unique key then ends in "\]".
                                                        objOggettoHardware.NomeNetBIOS = Trim(.GetString(1))
                                                    Catch ex As Exception
                                                        objOggettoHardware.NomeNetBIOS = ""
                                                    End Try

                                                    Try
                                                        ' Domain0 is trimmed. A NULL domain becomes "", and
                                                        ' the dominio\nome label then starts with "[\".
                                                        objOggettoHardware.DominioWorkgroup = Trim(.GetString(2))
                                                    Catch ex As Exception
                                                        objOggettoHardware.DominioWorkgroup = ""
                                                    End Try


                                                    Try
                                                        ' GetDateTime does no conversion, so LastHWScan has
                                                        ' to come back as a date and time value for this
                                                        ' read to succeed.
                                                        RALBETODateAggiornamento = .GetDateTime(3)
                                                    Catch ex As Exception
                                                        ' A missing scan date is replaced by the same 1800
                                                        ' value used elsewhere for "unknown". This makes
                                                        ' AnnoRilevazione 1800 with month 1 and day 1, and
                                                        ' the future-date check below never fires for it.
                                                        RALBETODateAggiornamento = DATA_DUMMY
                                                    End Try

                                                    ' Only the calendar date of the scan is passed on.
                                                    ' The time of day is dropped.
                                                    objOggettoHardware.AnnoRilevazione = RALBETODateAggiornamento.Year
                                                    ' Month and day are taken straight from the
                                                    ' DateTime, so they are always in the ranges 1 to 12
                                                    ' and 1 to 31.
                                                    objOggettoHardware.MeseRilevazione = RALBETODateAggiornamento.Month
                                                    objOggettoHardware.GiornoRilevazione = RALBETODateAggiornamento.Day

                                                    'Messaggio di inizio aggiornamento oggetto

                                                    If TipoAggiornamento = TipoAggiornamento.AGGIORNA_NET_BIOS Then
                                                        'L'univoco è il dominio/workgroup\nome
                                                        RALBETOUniqueID = "[" & objOggettoHardware.DominioWorkgroup & "\" & objOggettoHardware.NomeNetBIOS & "]"
                                                    Else
                                                        'L'univoco è l'indirizzoMAC:NomeNetBios
                                                        RALBETOUniqueID = "[" & objOggettoHardware.IndirizzoMAC & ":" & objOggettoHardware.NomeNetBIOS & "]"
                                                    End If


                                                    ' Per-machine progress lines are written at level 2,
                                                    ' while failures use level 1.
                                                    ErrorMessage = My.Resources.Inizio_aggiornamento_oggetto & " " & RALBETOUniqueID & "."
                                                    ' In MAC mode the MAC section has not run yet, so
                                                    ' the label written here carries whatever
                                                    ' IndirizzoMAC holds on a new object. The MAC
                                                    ' section rebuilds the label later, and later log
                                                    ' lines show the new form.
                                                    LogEventi.ScriviRigaLog(2, TipoRigaLog.TIPO_INFO, ErrorMessage, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

                                                    'Warning se la data di rilevazione RALBETO è nel futuro
                                                    If RALBETODateAggiornamento > Date.Now Then
                                                        ' A scan date in the future only produces a warning.
                                                        ' The machine is still read and written with that
                                                        ' date.
                                                        ErrorMessage = My.Resources.Attenzione_L_oggetto & " " & RALBETOUniqueID & " " & My.Resources.è_stato_rilevato_da_RALBETO_SCCM_in_una_data_futura &
                                                                       " (" & Format(RALBETODateAggiornamento, FORMATO_DATA_ORA_LUNGA) & "). " &
                                                                       My.Resources.Potrebbero_esserci_errori_nella_rilevazione_di_RALBETO_SCCM
                                                        ' Although it is a warning, it is written at level 2
                                                        ' like the start-of-update line, not at level 1 like
                                                        ' the failures.
                                                        LogEventi.ScriviRigaLog(2, TipoRigaLog.TIPO_WARNING, ErrorMessage, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                    End If

                                                    ' A second connection is needed because the machine
                                                    ' list reader on ConnessioneRALBETO stays open for the
                                                    ' whole loop. A SqlConnection without MARS allows
                                                    ' only one open reader at a time. This connection is
                                                    ' built from the RALBETO server and database, not the
                                                    ' LanleRix ones, with the same routine used for
                                                    ' ConnessioneRALBETO. A new one is created for every
                                                    ' machine and closed after that machine has been
                                                    ' written.
                                                    ConnessioneBrariDex = New SqlConnection(SP.StringaConnessioneAsincrona(NomeServerRALBETO, NomeDataBaseRALBETO))

                                                    ' Reset for every machine, because the same flag is
                                                    ' reused across iterations.
                                                    erroreConnessioneOggetto = False
                                                    Try
                                                        ' A separate connection is opened for each machine.
                                                        ' If it fails, this machine gets no queries and no
                                                        ' write, and the loop moves on.
                                                        ConnessioneBrariDex.Open()
                                                    Catch ex As Exception
                                                        ' With this flag set, nothing below runs for the
                                                        ' machine, including the write, so it is not counted
                                                        ' as updated.
                                                        erroreConnessioneOggetto = True
                                                        ErrorMessage = My.Resources.Errori_durante_l_apertura_della_seconda_connessione_con_il_server_SCCM_per_i_dati_dell_oggetto & " " & RALBETOUniqueID & ". " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                        ' The failure is logged with the machine's label,
                                                        ' which is the only way to tell which machine was
                                                        ' skipped.
                                                        LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, ErrorMessage, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                    End Try

                                                    ' All of the per-machine queries and the final write
                                                    ' sit inside this If. From here on, every section
                                                    ' checks only that ConnessioneBrariDex is still
                                                    ' open. A query that fails in one section is logged
                                                    ' and skips just that section.
                                                    If Not erroreConnessioneOggetto Then

                                                        'Cerca informazioni sul sistema operativo
                                                        ciSonoStatiErroriOggetto = False
                                                        ' The query text is kept in ultimaQueryEseguita
                                                        ' rather than in a local variable, so the handler at
                                                        ' the end can report the last query that was built.
                                                        ultimaQueryEseguita = "Select Caption0, Version0, CSDVersion0, OSLanguage00"
                                                        ultimaQueryEseguita = ultimaQueryEseguita & " from Operating_System_DATA"
                                                        ' MachineID is written straight into the SQL text as
                                                        ' a number. The same text lands in the "Stop at"
                                                        ' line if the run is interrupted.
                                                        ultimaQueryEseguita = ultimaQueryEseguita & " where MachineID = " & objOggettoHardware.RALBETOMachineID

                                                        ' Per-machine commands set no CommandTimeout, so
                                                        ' they use the SqlCommand default of 30 seconds
                                                        ' rather than AsyncQueryTimeOut.
                                                        SQLCommand2 = New SqlCommand(ultimaQueryEseguita, ConnessioneBrariDex)

                                                        Try
                                                            ' Starts the operating-system query. A failure here
                                                            ' skips only this section.
                                                            QueryHandleAttesa = SQLCommand2.BeginExecuteReader()
                                                        Catch ex As Exception
                                                            ciSonoStatiErroriOggetto = True
                                                            ErrorMessage = My.Resources.BeginExecuteReader_fallito_durante_il_recupero_dei_dati_del_sistema_operativo_per_il_computer & " '" & objOggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                            ' Operating-system failures are logged as critical,
                                                            ' but the machine's other sections still run and the
                                                            ' machine can still be written.
                                                            LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, ErrorMessage, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                        End Try


                                                        If Not ciSonoStatiErroriOggetto Then

                                                            ' Per-machine calls pass RALBETOUniqueID, so anything
                                                            ' ScriviRitardoQuery logs can be traced back to the
                                                            ' machine.
                                                            ScriviRitardoQuery(QueryHandleAttesa, SleepThreadTimeOut, ultimaQueryEseguita, RALBETOUniqueID)

                                                            Try
                                                                ' Errors raised by the query itself surface here and
                                                                ' are confined to this section.
                                                                SQLDataReader2 = SQLCommand2.EndExecuteReader(QueryHandleAttesa)
                                                            Catch ex As Exception
                                                                ciSonoStatiErroriOggetto = True
                                                                ErrorMessage = My.Resources.EndExecuteReader_fallito_durante_il_recupero_dei_dati_del_sistema_operativo_per_il_computer & " '" & objOggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, ErrorMessage, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                            End Try

                                                            If Not ciSonoStatiErroriOggetto Then

                                                                With SQLDataReader2
                                                                    ' When the query returns no rows, the OS fields keep
                                                                    ' the object's initial values rather than the
                                                                    ' fallbacks set in the handlers below.
                                                                    If .HasRows Then
                                                                        ' When a query returns several rows, each row
                                                                        ' overwrites the same fields, so the last row read
                                                                        ' is the one kept. Without an ORDER BY, which row
                                                                        ' comes last is not defined. The same rule applies
                                                                        ' to the BIOS, serial number, UUID, IP, MAC, RAM,
                                                                        ' CPU and computer-system sections below.
                                                                        While .Read
                                                                            'Nome del sistema operativo (togliendo la parola Microsoft all'inizio... se la trova)
                                                                            Try
                                                                                ' Column 0 is Caption0, the OS name, trimmed before
                                                                                ' the prefix test that follows.
                                                                                objOggettoHardware.NomeSistemaOperativo = Trim(.GetString(0))
                                                                            Catch ex As Exception
                                                                                objOggettoHardware.NomeSistemaOperativo = ""
                                                                            End Try
                                                                            ' The compare uses UCase, so any casing of the
                                                                            ' prefix is matched, and a name shorter than nine
                                                                            ' characters simply fails it. Everything after the
                                                                            ' first nine characters is kept and then trimmed:
                                                                            ' "Microsoft Windows Server" becomes "Windows
                                                                            ' Server". A name that is exactly "Microsoft"
                                                                            ' becomes "".
                                                                            If UCase(Left(objOggettoHardware.NomeSistemaOperativo, 9)) = "MICROSOFT" Then
                                                                                objOggettoHardware.NomeSistemaOperativo = Trim(Right(objOggettoHardware.NomeSistemaOperativo, Len(objOggettoHardware.NomeSistemaOperativo) - 9))
                                                                            End If

                                                                            'Versione del sistema operativo
                                                                            Try
                                                                                ' New Version accepts only two to four dot-separated
                                                                                ' non-negative integers. A NULL column, a single
                                                                                ' number, or any text in the string throws here. All
                                                                                ' of these cases end up as version 1.0.0, which
                                                                                ' cannot be told apart from a real 1.0.0.
                                                                                objOggettoHardware.RALBETOVersion = New Version(Trim(.GetString(1)))    'Microsoft usa STRING per representare la versione anche 
                                                                            Catch ex As Exception                                                                       'sulle macchine a 64 bit del sistema RALBETO
                                                                                objOggettoHardware.RALBETOVersion = New Version("1.0.0")
                                                                            End Try

                                                                            Try
                                                                                ' Column 2, CSDVersion0, holds the service-pack
                                                                                ' text. A NULL becomes "".
                                                                                objOggettoHardware.ServicePackSistemaOperativo = Trim(.GetString(2))
                                                                            Catch ex As Exception
                                                                                objOggettoHardware.ServicePackSistemaOperativo = ""
                                                                            End Try

                                                                            Try
                                                                                ' GetInt32 does no type conversion. A NULL value, or
                                                                                ' a column stored in a type other than int, throws
                                                                                ' and leaves 0, so 0 here means the language code is
                                                                                ' unknown. NumberOfProcessors00, DomainRole00,
                                                                                ' NormSpeed00 and TotalPhysicalMemory0 are read the
                                                                                ' same way below.
                                                                                objOggettoHardware.CodiceNumericoLinguaSistemaOperativo = .GetInt32(3)
                                                                            Catch ex As Exception
                                                                                objOggettoHardware.CodiceNumericoLinguaSistemaOperativo = 0
                                                                            End Try

                                                                        End While
                                                                    End If
                                                                    ' Closed after the row loop, also when there were no
                                                                    ' rows, which frees ConnessioneBrariDex for the next
                                                                    ' section.
                                                                    .Close()
                                                                End With

                                                            End If

                                                        End If

                                                        'Cerca informazioni sui servizi/demoni
                                                        If (ConnessioneBrariDex.State = ConnectionState.Open) Then

                                                            ' The flag is cleared at the start of each section.
                                                            ' An error in an earlier section therefore never
                                                            ' prevents a later one from running, as long as the
                                                            ' connection is still open.
                                                            ciSonoStatiErroriOggetto = False

                                                            ' Service rows are read on the per-machine
                                                            ' connection. Only rows whose name is not blank are
                                                            ' kept.
                                                            ultimaQueryEseguita = "Select Name0, DisplayName0, StartMode0, StartName0"
                                                            ultimaQueryEseguita = ultimaQueryEseguita & " from Services_DATA"
                                                            ' Column positions: 0 Name0, 1 DisplayName0, 2
                                                            ' StartMode0 and 3 StartName0, matching the reads
                                                            ' below.
                                                            ultimaQueryEseguita = ultimaQueryEseguita & " where MachineID = " & objOggettoHardware.RALBETOMachineID

                                                            SQLCommand2 = New SqlCommand(ultimaQueryEseguita, ConnessioneBrariDex)

                                                            Try
                                                                QueryHandleAttesa = SQLCommand2.BeginExecuteReader()
                                                            Catch ex As Exception
                                                                ciSonoStatiErroriOggetto = True
                                                                ErrorMessage = My.Resources.BeginExecuteReader_fallito_durante_il_recupero_dell_elenco_dei_servizi_per_il_computer & " '" & objOggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, ErrorMessage, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                            End Try

                                                            If Not ciSonoStatiErroriOggetto Then

                                                                ' Same wait step as every other query, with the
                                                                ' machine label as last argument.
                                                                ScriviRitardoQuery(QueryHandleAttesa, SleepThreadTimeOut, ultimaQueryEseguita, RALBETOUniqueID)

                                                                Try
                                                                    ' A failure here logs the services message and
                                                                    ' leaves the machine with no services from this run.
                                                                    SQLDataReader2 = SQLCommand2.EndExecuteReader(QueryHandleAttesa)
                                                                Catch ex As Exception
                                                                    ciSonoStatiErroriOggetto = True
                                                                    ErrorMessage = My.Resources.EndExecuteReader_fallito_durante_il_recupero_dell_elenco_dei_servizi_per_il_computer & " '" & objOggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                    LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, ErrorMessage, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                End Try


                                                                If Not ciSonoStatiErroriOggetto Then

                                                                    With SQLDataReader2
                                                                        If .HasRows Then
                                                                            ' Every service row produces its own object. The
                                                                            ' single-value sections work differently, because
                                                                            ' there later rows overwrite earlier ones.
                                                                            While .read()
                                                                                ' A fresh object per row, so no field carries over
                                                                                ' from the previous service.
                                                                                objOggettoHardwareServizioDemone = New OggettoHardwareServizioDemone()

                                                                                'Nome servizio/demone
                                                                                Try
                                                                                    ' Service fields are kept exactly as stored, without
                                                                                    ' Trim, unlike most other values in this method.
                                                                                    objOggettoHardwareServizioDemone.ServiceName = .GetString(0)
                                                                                Catch ex As Exception
                                                                                    objOggettoHardwareServizioDemone.ServiceName = ""
                                                                                End Try

                                                                                'Descrizione servizio/demone
                                                                                Try
                                                                                    ' DisplayName0 is kept untrimmed, like the other
                                                                                    ' service fields.
                                                                                    objOggettoHardwareServizioDemone.DisplayName = .GetString(1)
                                                                                Catch ex As Exception
                                                                                    objOggettoHardwareServizioDemone.DisplayName = ""
                                                                                End Try

                                                                                'Modo di Esecuzione: Automatic, Manual, Disabled, Boot, System
                                                                                Try
                                                                                    objOggettoHardwareServizioDemone.StartMode = .GetString(2)
                                                                                Catch ex As Exception
                                                                                    objOggettoHardwareServizioDemone.StartMode = ""
                                                                                End Try

                                                                                'Account di Esecuzione
                                                                                Try
                                                                                    ' StartName0 is the account the service runs under.
                                                                                    ' A NULL becomes "".
                                                                                    objOggettoHardwareServizioDemone.StartName = .GetString(3)
                                                                                Catch ex As Exception
                                                                                    objOggettoHardwareServizioDemone.StartName = ""
                                                                                End Try

                                                                                'Se è valido, lo aggiunge al gruppo dei servizi/demoni
                                                                                If Trim(objOggettoHardwareServizioDemone.ServiceName) <> "" Then
                                                                                    ' Only the trimmed name is tested. The name itself
                                                                                    ' is stored untrimmed, with any surrounding spaces
                                                                                    ' it had in the table.
                                                                                    objOggettoHardware.AggiungiServizio(objOggettoHardwareServizioDemone)
                                                                                End If
                                                                            End While
                                                                        End If
                                                                        ' Closing here frees the connection before the
                                                                        ' 32-bit application query starts.
                                                                        .Close()
                                                                    End With

                                                                End If

                                                            End If

                                                        End If

                                                        'Cerca informazioni sulle applicazioni x32
                                                        If (ConnessioneBrariDex.State = ConnectionState.Open) Then

                                                            ciSonoStatiErroriOggetto = False

                                                            ' The 32-bit and 64-bit application queries read the
                                                            ' same five columns in the same order. The read code
                                                            ' indexes them by position, so the column order must
                                                            ' not change.
                                                            ultimaQueryEseguita = "Select DisplayName00, InstallDate00, Publisher00, Version00, ProdID00"
                                                            ' Add_Remove_Programs_DATA holds the 32-bit list.
                                                            ' The next section reads Add_Remove_Programs_64_DATA
                                                            ' with the same columns.
                                                            ultimaQueryEseguita = ultimaQueryEseguita & " from Add_Remove_Programs_DATA"
                                                            ultimaQueryEseguita = ultimaQueryEseguita & " where MachineID = " & objOggettoHardware.RALBETOMachineID

                                                            SQLCommand2 = New SqlCommand(ultimaQueryEseguita, ConnessioneBrariDex)

                                                            Try
                                                                ' A failure here skips only the 32-bit list. The
                                                                ' 64-bit section still runs if the connection is
                                                                ' open.
                                                                QueryHandleAttesa = SQLCommand2.BeginExecuteReader()
                                                            Catch ex As Exception
                                                                ciSonoStatiErroriOggetto = True
                                                                ErrorMessage = My.Resources.BeginExecuteReader_fallito_durante_il_recupero_dell_elenco_applicazioni_x32_per_il_computer & " '" & objOggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, ErrorMessage, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                            End Try


                                                            If Not ciSonoStatiErroriOggetto Then

                                                                ScriviRitardoQuery(QueryHandleAttesa, SleepThreadTimeOut, ultimaQueryEseguita, RALBETOUniqueID)

                                                                Try
                                                                    SQLDataReader2 = SQLCommand2.EndExecuteReader(QueryHandleAttesa)
                                                                Catch ex As Exception
                                                                    ciSonoStatiErroriOggetto = True
                                                                    ErrorMessage = My.Resources.EndExecuteReader_fallito_durante_il_recupero_dell_elenco_applicazioni_x32_per_il_computer & " '" & objOggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                    LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, ErrorMessage, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                End Try


                                                                If Not ciSonoStatiErroriOggetto Then

                                                                    With SQLDataReader2
                                                                        If .HasRows Then
                                                                            While .read()
                                                                                ' A new object per application row, tagged before
                                                                                ' any column is read.
                                                                                objOggettoHardwareComponenteSoftware = New OggettoHardwareComponenteSoftware()

                                                                                ' This tag is all that separates entries from
                                                                                ' Add_Remove_Programs_DATA from those of
                                                                                ' Add_Remove_Programs_64_DATA. The column mapping
                                                                                ' that follows must stay identical to the one in the
                                                                                ' 64-bit section.
                                                                                objOggettoHardwareComponenteSoftware.SoftwareProvider = "WIN32"

                                                                                'Nome applicazione
                                                                                Try
                                                                                    ' DisplayName00 becomes Descrizione, the field that
                                                                                    ' both blank checks below test.
                                                                                    objOggettoHardwareComponenteSoftware.Descrizione = Trim(.GetString(0))
                                                                                Catch ex As Exception
                                                                                    objOggettoHardwareComponenteSoftware.Descrizione = ""
                                                                                End Try

                                                                                'Data installazione 
                                                                                Try
                                                                                    ' The install date is kept as the text stored by RALBETO
                                                                                    ' and is not parsed here, so whatever that text
                                                                                    ' looks like is passed on unchanged.
                                                                                    objOggettoHardwareComponenteSoftware.InstallDateStringa = Trim(.GetString(1))
                                                                                Catch ex As Exception
                                                                                    objOggettoHardwareComponenteSoftware.InstallDateStringa = ""
                                                                                End Try

                                                                                'Produttore
                                                                                Try
                                                                                    ' Column 2, Publisher00, trimmed. A NULL becomes "".
                                                                                    objOggettoHardwareComponenteSoftware.Publisher = Trim(.GetString(2))
                                                                                Catch ex As Exception
                                                                                    objOggettoHardwareComponenteSoftware.Publisher = ""
                                                                                End Try

                                                                                'Versione applicazione 
                                                                                Try
                                                                                    ' Version00 is kept as text in DisplayVersion and is
                                                                                    ' not parsed into a Version, unlike the OS version.
                                                                                    objOggettoHardwareComponenteSoftware.DisplayVersion = Trim(.GetString(3))
                                                                                Catch ex As Exception
                                                                                    objOggettoHardwareComponenteSoftware.DisplayVersion = ""
                                                                                End Try

                                                                                'Product ID 
                                                                                Try
                                                                                    ' ProdID00 is read before the blank test because it
                                                                                    ' may replace the name.
                                                                                    objOggettoHardwareComponenteSoftware.ProductID = Trim(.GetString(4))
                                                                                Catch ex As Exception
                                                                                    objOggettoHardwareComponenteSoftware.ProductID = ""
                                                                                End Try

                                                                                'Aggiunge il Product ID come descrizione solo se la Dipslay Name è risultata vuota
                                                                                If Trim(objOggettoHardwareComponenteSoftware.Descrizione) = "" Then
                                                                                    ' When DisplayName is missing or blank, ProductID
                                                                                    ' takes its place, so entries known only by their
                                                                                    ' product code are still copied. The blank check
                                                                                    ' below applies to whichever of the two values ended
                                                                                    ' up in Descrizione.
                                                                                    objOggettoHardwareComponenteSoftware.Descrizione = objOggettoHardwareComponenteSoftware.ProductID
                                                                                End If

                                                                                'Se è valido, lo aggiunge al gruppo dei componenti software
                                                                                If Trim(objOggettoHardwareComponenteSoftware.Descrizione) <> "" Then
                                                                                    ' An application with neither a name nor a ProductID
                                                                                    ' is dropped.
                                                                                    objOggettoHardware.AggiungiComponenteSoftware(objOggettoHardwareComponenteSoftware)
                                                                                End If
                                                                            End While
                                                                        End If
                                                                        ' Closed before the 64-bit query runs on the same
                                                                        ' connection.
                                                                        .Close()
                                                                    End With

                                                                End If

                                                            End If

                                                        End If

                                                        'Cerca informazioni sulle applicazioni x64
                                                        If (ConnessioneBrariDex.State = ConnectionState.Open) Then

                                                            ciSonoStatiErroriOggetto = False

                                                            ' Same select list as the 32-bit section. Only the
                                                            ' table differs, so the reads below use the same
                                                            ' positions.
                                                            ultimaQueryEseguita = "Select DisplayName00, InstallDate00, Publisher00, Version00, ProdID00"
                                                            ultimaQueryEseguita = ultimaQueryEseguita & " from Add_Remove_Programs_64_DATA"
                                                            ultimaQueryEseguita = ultimaQueryEseguita & " where MachineID = " & objOggettoHardware.RALBETOMachineID

                                                            SQLCommand2 = New SqlCommand(ultimaQueryEseguita, ConnessioneBrariDex)

                                                            Try
                                                                QueryHandleAttesa = SQLCommand2.BeginExecuteReader()
                                                            Catch ex As Exception
                                                                ciSonoStatiErroriOggetto = True
                                                                ErrorMessage = My.Resources.BeginExecuteReader_fallito_durante_il_recupero_dell_elenco_applicazioni_x64_per_il_computer & " '" & objOggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, ErrorMessage, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                            End Try


                                                            If Not ciSonoStatiErroriOggetto Then

                                                                ScriviRitardoQuery(QueryHandleAttesa, SleepThreadTimeOut, ultimaQueryEseguita, RALBETOUniqueID)

                                                                Try
                                                                    SQLDataReader2 = SQLCommand2.EndExecuteReader(QueryHandleAttesa)
                                                                Catch ex As Exception
                                                                    ciSonoStatiErroriOggetto = True
                                                                    ErrorMessage = My.Resources.EndExecuteReader_fallito_durante_il_recupero_dell_elenco_applicazioni_x64_per_il_computer & " '" & objOggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                    LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, ErrorMessage, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                End Try


                                                                If Not ciSonoStatiErroriOggetto Then

                                                                    With SQLDataReader2
                                                                        If .HasRows Then
                                                                            While .read()
                                                                                ' A new object per row, tagged WIN64 on the next
                                                                                ' statement.
                                                                                objOggettoHardwareComponenteSoftware = New OggettoHardwareComponenteSoftware()

                                                                                ' The tag marks rows coming from
                                                                                ' Add_Remove_Programs_64_DATA. The column mapping
                                                                                ' that follows mirrors the one in the 32-bit
                                                                                ' section.
                                                                                objOggettoHardwareComponenteSoftware.SoftwareProvider = "WIN64"

                                                                                'Nome applicazione
                                                                                Try
                                                                                    ' From here on, the column handling repeats the
                                                                                    ' 32-bit section field by field.
                                                                                    objOggettoHardwareComponenteSoftware.Descrizione = Trim(.GetString(0))
                                                                                Catch ex As Exception
                                                                                    objOggettoHardwareComponenteSoftware.Descrizione = ""
                                                                                End Try

                                                                                'Data installazione 
                                                                                Try
                                                                                    objOggettoHardwareComponenteSoftware.InstallDateStringa = Trim(.GetString(1))
                                                                                Catch ex As Exception
                                                                                    objOggettoHardwareComponenteSoftware.InstallDateStringa = ""
                                                                                End Try

                                                                                'Produttore
                                                                                Try
                                                                                    objOggettoHardwareComponenteSoftware.Publisher = Trim(.GetString(2))
                                                                                Catch ex As Exception
                                                                                    objOggettoHardwareComponenteSoftware.Publisher = ""
                                                                                End Try


                                                                                'Versione applicazione 
                                                                                Try
                                                                                    objOggettoHardwareComponenteSoftware.DisplayVersion = Trim(.GetString(3))
                                                                                Catch ex As Exception
                                                                                    objOggettoHardwareComponenteSoftware.DisplayVersion = ""
                                                                                End Try

                                                                                'Product ID 
                                                                                Try
                                                                                    objOggettoHardwareComponenteSoftware.ProductID = Trim(.GetString(4))
                                                                                Catch ex As Exception
                                                                                    objOggettoHardwareComponenteSoftware.ProductID = ""
                                                                                End Try

                                                                                'Aggiunge il Product ID come descrizione solo se la Dipslay Name è risultata vuota
                                                                                If Trim(objOggettoHardwareComponenteSoftware.Descrizione) = "" Then
                                                                                    ' Same fallback as in the 32-bit section: a row with
                                                                                    ' a blank name and a non-blank ProdID00 is stored
                                                                                    ' under its product ID.
                                                                                    objOggettoHardwareComponenteSoftware.Descrizione = objOggettoHardwareComponenteSoftware.ProductID
                                                                                End If

                                                                                'Se è valido, lo aggiunge al gruppo dei componenti software
                                                                                If Trim(objOggettoHardwareComponenteSoftware.Descrizione) <> "" Then
                                                                                    ' Nothing in this method compares the 32-bit and
                                                                                    ' 64-bit lists, so an application present in both
                                                                                    ' tables is handed to AggiungiComponenteSoftware
                                                                                    ' once for each.
                                                                                    objOggettoHardware.AggiungiComponenteSoftware(objOggettoHardwareComponenteSoftware)
                                                                                End If
                                                                            End While
                                                                        End If
                                                                        ' Closed before the CD-ROM query runs on the same
                                                                        ' connection.
                                                                        .Close()
                                                                    End With

                                                                End If

                                                            End If

                                                        End If

                                                        'Cerca le informazioni sulle unità CD-ROM
                                                        If (ConnessioneBrariDex.State = ConnectionState.Open) Then

                                                            ciSonoStatiErroriOggetto = False

                                                            ' Description00 is the only column read for drives.
                                                            ultimaQueryEseguita = "Select Description00"
                                                            ultimaQueryEseguita = ultimaQueryEseguita & " from CD_ROM_DATA"
                                                            ultimaQueryEseguita = ultimaQueryEseguita & " where MachineID = " & objOggettoHardware.RALBETOMachineID

                                                            SQLCommand2 = New SqlCommand(ultimaQueryEseguita, ConnessioneBrariDex)

                                                            Try
                                                                QueryHandleAttesa = SQLCommand2.BeginExecuteReader()
                                                            Catch ex As Exception
                                                                ciSonoStatiErroriOggetto = True
                                                                ErrorMessage = My.Resources.BeginExecuteReader_fallito_durante_il_recupero_dei_dati_per_le_unità_CD_ROM_per_il_computer & " '" & objOggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, ErrorMessage, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                            End Try

                                                            If Not ciSonoStatiErroriOggetto Then

                                                                ScriviRitardoQuery(QueryHandleAttesa, SleepThreadTimeOut, ultimaQueryEseguita, RALBETOUniqueID)

                                                                Try
                                                                    SQLDataReader2 = SQLCommand2.EndExecuteReader(QueryHandleAttesa)
                                                                Catch ex As Exception
                                                                    ciSonoStatiErroriOggetto = True
                                                                    ErrorMessage = My.Resources.EndExecuteReader_fallito_durante_il_recupero_dei_dati_per_le_unità_CD_ROM_per_il_computer & " '" & objOggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                    LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, ErrorMessage, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                End Try

                                                                If Not ciSonoStatiErroriOggetto Then

                                                                    With SQLDataReader2
                                                                        If .HasRows Then
                                                                            While .read()
                                                                                ' A new object per drive row, with DriverClass set
                                                                                ' before the description is read.
                                                                                objOggettoHardwareComponenteHardware = New OggettoHardwareComponenteHardware()
                                                                                ' Each hardware section tags its rows with a fixed
                                                                                ' class string: CDROM, COMPUTER, DISKDRIVE, DISPLAY,
                                                                                ' VOLUME, KEYBOARD, MEDIA, MOUSE, NET, PORTS, HDC,
                                                                                ' SCSIADAPTER, USB and TAPEDRIVE. Apart from
                                                                                ' Descrizione, this is the only thing that tells the
                                                                                ' components apart, so the strings must stay exactly
                                                                                ' as written.
                                                                                objOggettoHardwareComponenteHardware.DriverClass = "CDROM"
                                                                                Try
                                                                                    ' A NULL description throws in GetString, and the
                                                                                    ' Add on the next line is then skipped. An empty
                                                                                    ' description, by contrast, is added as it is. The
                                                                                    ' same pattern is used for every hardware class
                                                                                    ' below, unlike the software sections, which check
                                                                                    ' for blank names.
                                                                                    objOggettoHardwareComponenteHardware.Descrizione = Trim(.GetString(0))
                                                                                    'Se è valido, lo aggiunge al gruppo dei componenti Hardware. Altrimenti lascia perdere.
                                                                                    objOggettoHardware.AggiungiComponenteHardware(objOggettoHardwareComponenteHardware)
                                                                                Catch
                                                                                    'Lascia perdere
                                                                                End Try
                                                                            End While
                                                                        End If
                                                                        ' Closed after all drive rows, freeing the
                                                                        ' connection for the computer-system query.
                                                                        .Close()
                                                                    End With

                                                                End If

                                                            End If

                                                        End If

                                                        'Cerca informazioni sulla login name utente, numero vcpu and ultima login utente
                                                        If (ConnessioneBrariDex.State = ConnectionState.Open) Then

                                                            ciSonoStatiErroriOggetto = False

                                                            ' Columns are read by position: 0 login, 1 processor
                                                            ' count, 2 domain role, 3 description, 4
                                                            ' manufacturer, 5 model, 6 TimeKey. Any change to
                                                            ' this select list must be matched in the reads
                                                            ' below.
                                                            ultimaQueryEseguita = "Select UserName0, NumberOfProcessors00, DomainRole00,"
                                                            ' TimeKey is the seventh column, index 6, and it is
                                                            ' read only as the last login time.
                                                            ultimaQueryEseguita = ultimaQueryEseguita & " Description0, Manufacturer00, Model0, TimeKey"
                                                            ultimaQueryEseguita = ultimaQueryEseguita & " from Computer_System_DATA"
                                                            ultimaQueryEseguita = ultimaQueryEseguita & " where MachineID = " & objOggettoHardware.RALBETOMachineID

                                                            SQLCommand2 = New SqlCommand(ultimaQueryEseguita, ConnessioneBrariDex)

                                                            Try
                                                                QueryHandleAttesa = SQLCommand2.BeginExecuteReader()
                                                            Catch ex As Exception
                                                                ciSonoStatiErroriOggetto = True
                                                                ErrorMessage = My.Resources.BeginExecuteReader_fallito_durante_il_recupero_del_login_utente_o_del_numero_di_cpu_per_il_computer & " '" & objOggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, ErrorMessage, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                            End Try

                                                            If Not ciSonoStatiErroriOggetto Then

                                                                ScriviRitardoQuery(QueryHandleAttesa, SleepThreadTimeOut, ultimaQueryEseguita, RALBETOUniqueID)

                                                                Try
                                                                    SQLDataReader2 = SQLCommand2.EndExecuteReader(QueryHandleAttesa)
                                                                Catch ex As Exception
                                                                    ciSonoStatiErroriOggetto = True
                                                                    ErrorMessage = My.Resources.EndExecuteReader_fallito_durante_il_recupero_del_login_utente_o_del_numero_di_cpu_per_il_computer & " '" & objOggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                    LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, ErrorMessage, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                End Try

                                                                If Not ciSonoStatiErroriOggetto Then

                                                                    With SQLDataReader2
                                                                        If .HasRows Then
                                                                            ' Every row overwrites login, processor count, role,
                                                                            ' manufacturer and model. Each row with a non-NULL
                                                                            ' description also adds its own COMPUTER component.
                                                                            While .read()
                                                                                'Login utente 
                                                                                Try
                                                                                    'Se il dato è in formato DOMINIO\UTENTE, toglie il DOMINIO
                                                                                    objOggettoHardware.LoginUtente = EliminaDominio(Trim(.GetString(0)))
                                                                                Catch ex As Exception
                                                                                    'Dato non risolto
                                                                                    objOggettoHardware.LoginUtente = ""
                                                                                End Try

                                                                                'Numero VCPU
                                                                                Try
                                                                                    ' A processor count that is NULL or stored in a type
                                                                                    ' other than int is recorded as 0.
                                                                                    objOggettoHardware.NumeroVCPU = .GetInt32(1)
                                                                                Catch ex As Exception
                                                                                    objOggettoHardware.NumeroVCPU = 0
                                                                                End Try

                                                                                'Livello promozione server per Server 2008 ed infore 
                                                                                'Dato nullo o < 0 significa: Computer standalone, workstation NT o Windows 2000 Professional
                                                                                Try
                                                                                    ' DomainRole00 is read as a 32-bit integer. The
                                                                                    ' fallback of -1 keeps an unreadable value apart
                                                                                    ' from a stored 0.
                                                                                    objOggettoHardware.RALBETODomainRole = .GetInt32(2)
                                                                                Catch ex As Exception
                                                                                    objOggettoHardware.RALBETODomainRole = -1
                                                                                End Try

                                                                                'Descrizione 
                                                                                objOggettoHardwareComponenteHardware = New OggettoHardwareComponenteHardware()
                                                                                ' The computer description is not stored as a
                                                                                ' property of the machine. It is added as a hardware
                                                                                ' component of class COMPUTER, and only when the
                                                                                ' column is not NULL.
                                                                                objOggettoHardwareComponenteHardware.DriverClass = "COMPUTER"
                                                                                Try
                                                                                    ' Column 3, Description0, trimmed. An empty but
                                                                                    ' non-NULL description is still added as a
                                                                                    ' component.
                                                                                    objOggettoHardwareComponenteHardware.Descrizione = Trim(.GetString(3))
                                                                                    'Se è valido, lo aggiunge al gruppo dei componenti Hardware. Altrimenti lascia perdere.
                                                                                    objOggettoHardware.AggiungiComponenteHardware(objOggettoHardwareComponenteHardware)
                                                                                Catch
                                                                                    'Lascia perdere
                                                                                End Try

                                                                                'Produttore
                                                                                Try
                                                                                    ' Manufacturer00 goes to DescrizioneProduttore on
                                                                                    ' the machine itself, not to a component.
                                                                                    objOggettoHardware.DescrizioneProduttore = Trim(.GetString(4))
                                                                                Catch ex As Exception
                                                                                    objOggettoHardware.DescrizioneProduttore = ""
                                                                                End Try


                                                                                'Modello
                                                                                Try
                                                                                    ' Model0 goes to DescrizioneModello on the machine
                                                                                    ' itself, and a NULL becomes "".
                                                                                    objOggettoHardware.DescrizioneModello = Trim(.GetString(5))
                                                                                Catch ex As Exception
                                                                                    objOggettoHardware.DescrizioneModello = ""
                                                                                End Try

                                                                                'Data ultimo login utente
                                                                                Try
                                                                                    ' LoginUtente has already been set from column 0 of
                                                                                    ' this same row. TimeKey is read as the last login
                                                                                    ' time only when a user name is present, and
                                                                                    ' otherwise DATA_DUMMY is stored, so this block must
                                                                                    ' stay after the login read. A NULL or non-date
                                                                                    ' TimeKey also gives DATA_DUMMY.
                                                                                    If Trim(objOggettoHardware.LoginUtente) <> "" Then
                                                                                        ' Column 6 is TimeKey, following the column order in
                                                                                        ' the select list above.
                                                                                        objOggettoHardware.DataUltimaLogin = .GetDateTime(6)
                                                                                    Else
                                                                                        objOggettoHardware.DataUltimaLogin = DATA_DUMMY
                                                                                    End If
                                                                                Catch ex As Exception
                                                                                    objOggettoHardware.DataUltimaLogin = DATA_DUMMY
                                                                                End Try

                                                                            End While
                                                                        End If
                                                                        ' Closed before the enclosure query starts on the
                                                                        ' same connection.
                                                                        .Close()
                                                                    End With

                                                                End If

                                                            End If

                                                        End If

                                                        'Cerca informazioni sull'SM BIOS
                                                        If (ConnessioneBrariDex.State = ConnectionState.Open) Then

                                                            ciSonoStatiErroriOggetto = False

                                                            ' Column 0 is the serial number and column 1 the
                                                            ' SMBIOS asset tag.
                                                            ultimaQueryEseguita = "Select SerialNumber00, SMBIOSAssetTag00"
                                                            ultimaQueryEseguita = ultimaQueryEseguita & " from System_Enclosure_DATA"
                                                            ultimaQueryEseguita = ultimaQueryEseguita & " where MachineID = " & objOggettoHardware.RALBETOMachineID

                                                            SQLCommand2 = New SqlCommand(ultimaQueryEseguita, ConnessioneBrariDex)

                                                            Try
                                                                QueryHandleAttesa = SQLCommand2.BeginExecuteReader()
                                                            Catch ex As Exception
                                                                ciSonoStatiErroriOggetto = True
                                                                ErrorMessage = My.Resources.BeginExecuteReader_fallito_durante_il_recupero_del_serial_number_per_il_computer & " '" & objOggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, ErrorMessage, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                            End Try


                                                            If Not ciSonoStatiErroriOggetto Then

                                                                ScriviRitardoQuery(QueryHandleAttesa, SleepThreadTimeOut, ultimaQueryEseguita, RALBETOUniqueID)

                                                                Try
                                                                    SQLDataReader2 = SQLCommand2.EndExecuteReader(QueryHandleAttesa)
                                                                Catch ex As Exception
                                                                    ciSonoStatiErroriOggetto = True
                                                                    ErrorMessage = My.Resources.EndExecuteReader_fallito_durante_il_recupero_del_serial_number_per_il_computer & " '" & objOggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                    LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, ErrorMessage, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                End Try

                                                                If Not ciSonoStatiErroriOggetto Then

                                                                    With SQLDataReader2
                                                                        If .HasRows Then
                                                                            While .read()
                                                                                Try
                                                                                    ' The serial number and the Matricola value both
                                                                                    ' come from the same System_Enclosure_DATA row. When
                                                                                    ' a machine has several enclosure rows, the last row
                                                                                    ' read provides both.
                                                                                    objOggettoHardware.SerialNumber = Trim(.GetString(0))
                                                                                Catch ex As Exception
                                                                                    objOggettoHardware.SerialNumber = ""
                                                                                End Try

                                                                                Try
                                                                                    ' SMBIOSAssetTag00 is stored as Matricola, trimmed.
                                                                                    ' A NULL becomes "".
                                                                                    objOggettoHardware.Matricola = Trim(.GetString(1))
                                                                                Catch ex As Exception
                                                                                    objOggettoHardware.Matricola = ""
                                                                                End Try

                                                                            End While
                                                                        End If
                                                                        ' Closed before the UUID query starts.
                                                                        .Close()
                                                                    End With

                                                                End If

                                                            End If

                                                        End If

                                                        'Cerca informazioni sullo UUID sull'M BIOS UUID
                                                        If (ConnessioneBrariDex.State = ConnectionState.Open) Then

                                                            ciSonoStatiErroriOggetto = False

                                                            ' SMBIOS_GUID0 is text that is parsed into a Guid
                                                            ' below.
                                                            ultimaQueryEseguita = "Select SMBIOS_GUID0"
                                                            ' Unlike most tables read here, System_AUX_Info has
                                                            ' no _DATA suffix.
                                                            ultimaQueryEseguita = ultimaQueryEseguita & " from System_AUX_Info"
                                                            ' System_AUX_Info is keyed by ItemKey instead of
                                                            ' MachineID, and the same RALBETOMachineID value is used
                                                            ' for it. The IP and MAC array tables below follow
                                                            ' the same rule.
                                                            ultimaQueryEseguita = ultimaQueryEseguita & " where ItemKey = " & objOggettoHardware.RALBETOMachineID

                                                            SQLCommand2 = New SqlCommand(ultimaQueryEseguita, ConnessioneBrariDex)

                                                            Try
                                                                QueryHandleAttesa = SQLCommand2.BeginExecuteReader()
                                                            Catch ex As Exception
                                                                ciSonoStatiErroriOggetto = True
                                                                ErrorMessage = My.Resources.BeginExecuteReader_fallito_durante_il_recupero_del_valore_UUID_per_il_computer & " '" & objOggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, ErrorMessage, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                            End Try


                                                            If Not ciSonoStatiErroriOggetto Then

                                                                ScriviRitardoQuery(QueryHandleAttesa, SleepThreadTimeOut, ultimaQueryEseguita, RALBETOUniqueID)

                                                                Try
                                                                    SQLDataReader2 = SQLCommand2.EndExecuteReader(QueryHandleAttesa)
                                                                Catch ex As Exception
                                                                    ciSonoStatiErroriOggetto = True
                                                                    ErrorMessage = My.Resources.EndExecuteReader_fallito_durante_il_recupero_del_valore_UUID_per_il_computer & " '" & objOggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                    LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, ErrorMessage, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                End Try

                                                                If Not ciSonoStatiErroriOggetto Then

                                                                    With SQLDataReader2
                                                                        If .HasRows Then
                                                                            While .read()
                                                                                Try
                                                                                    ' The Guid constructor accepts several textual
                                                                                    ' layouts and throws on anything else, including
                                                                                    ' NULL. Such a value becomes GUID_NULLO.
                                                                                    objOggettoHardware.UUID = New Guid(Trim(.GetString(0)))
                                                                                Catch ex As Exception
                                                                                    ' GUID_NULLO is the fallback for a value that cannot
                                                                                    ' be parsed. A machine with no row in this table
                                                                                    ' keeps the object's initial UUID instead.
                                                                                    objOggettoHardware.UUID = GUID_NULLO
                                                                                End Try
                                                                            End While
                                                                        End If
                                                                        ' Closed before the physical-disk query starts.
                                                                        .Close()
                                                                    End With

                                                                End If

                                                            End If

                                                        End If

                                                        'Cerca le informazioni sui dischi fisici
                                                        If (ConnessioneBrariDex.State = ConnectionState.Open) Then

                                                            ciSonoStatiErroriOggetto = False

                                                            ' Reads Description0, with a single 0, while
                                                            ' CD_ROM_DATA is read through Description00.
                                                            ultimaQueryEseguita = "Select Description0"
                                                            ultimaQueryEseguita = ultimaQueryEseguita & " from Disk_DATA"
                                                            ultimaQueryEseguita = ultimaQueryEseguita & " where MachineID = " & objOggettoHardware.RALBETOMachineID

                                                            SQLCommand2 = New SqlCommand(ultimaQueryEseguita, ConnessioneBrariDex)

                                                            Try
                                                                QueryHandleAttesa = SQLCommand2.BeginExecuteReader()
                                                            Catch ex As Exception
                                                                ciSonoStatiErroriOggetto = True
                                                                ErrorMessage = My.Resources.BeginExecuteReader_fallito_durante_il_recupero_dei_dati_per_i_dischi_fisici_per_il_computer & " '" & objOggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, ErrorMessage, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                            End Try

                                                            If Not ciSonoStatiErroriOggetto Then

                                                                ScriviRitardoQuery(QueryHandleAttesa, SleepThreadTimeOut, ultimaQueryEseguita, RALBETOUniqueID)

                                                                Try
                                                                    SQLDataReader2 = SQLCommand2.EndExecuteReader(QueryHandleAttesa)
                                                                Catch ex As Exception
                                                                    ciSonoStatiErroriOggetto = True
                                                                    ErrorMessage = My.Resources.EndExecuteReader_fallito_durante_il_recupero_dei_dati_per_i_dischi_fisici_per_il_computer & " '" & objOggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                    LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, ErrorMessage, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                End Try

                                                                If Not ciSonoStatiErroriOggetto Then

                                                                    With SQLDataReader2
                                                                        If .HasRows Then
                                                                            While .read()
                                                                                objOggettoHardwareComponenteHardware = New OggettoHardwareComponenteHardware()
                                                                                ' DISKDRIVE marks physical disks. Logical volumes
                                                                                ' are tagged VOLUME in a later section.
                                                                                objOggettoHardwareComponenteHardware.DriverClass = "DISKDRIVE"
                                                                                Try
                                                                                    objOggettoHardwareComponenteHardware.Descrizione = Trim(.GetString(0))
                                                                                    'Se è valido, lo aggiunge al gruppo dei componenti Hardware. Altrimenti lascia perdere.
                                                                                    objOggettoHardware.AggiungiComponenteHardware(objOggettoHardwareComponenteHardware)
                                                                                Catch
                                                                                    'Lascia perdere
                                                                                End Try
                                                                            End While
                                                                        End If
                                                                        ' Closed before the video query starts.
                                                                        .Close()
                                                                    End With

                                                                End If

                                                            End If

                                                        End If

                                                        'Cerca le informazioni sugli schermi
                                                        If (ConnessioneBrariDex.State = ConnectionState.Open) Then

                                                            ciSonoStatiErroriOggetto = False

                                                            ultimaQueryEseguita = "Select Description00"
                                                            ' Each Video_Controller_DATA row becomes one DISPLAY
                                                            ' component.
                                                            ultimaQueryEseguita = ultimaQueryEseguita & " from Video_Controller_DATA"
                                                            ultimaQueryEseguita = ultimaQueryEseguita & " where MachineID = " & objOggettoHardware.RALBETOMachineID

                                                            SQLCommand2 = New SqlCommand(ultimaQueryEseguita, ConnessioneBrariDex)

                                                            Try
                                                                QueryHandleAttesa = SQLCommand2.BeginExecuteReader()
                                                            Catch ex As Exception
                                                                ciSonoStatiErroriOggetto = True
                                                                ErrorMessage = My.Resources.BeginExecuteReader_fallito_durante_il_recupero_dei_dati_per_le_schede_video_per_il_computer & " '" & objOggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, ErrorMessage, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                            End Try

                                                            If Not ciSonoStatiErroriOggetto Then

                                                                ScriviRitardoQuery(QueryHandleAttesa, SleepThreadTimeOut, ultimaQueryEseguita, RALBETOUniqueID)

                                                                Try
                                                                    SQLDataReader2 = SQLCommand2.EndExecuteReader(QueryHandleAttesa)
                                                                Catch ex As Exception
                                                                    ciSonoStatiErroriOggetto = True
                                                                    ErrorMessage = My.Resources.EndExecuteReader_fallito_durante_il_recupero_dei_dati_per_le_schede_video_per_il_computer & " '" & objOggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                    LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, ErrorMessage, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                End Try

                                                                If Not ciSonoStatiErroriOggetto Then

                                                                    With SQLDataReader2
                                                                        If .HasRows Then
                                                                            While .read()
                                                                                objOggettoHardwareComponenteHardware = New OggettoHardwareComponenteHardware()
                                                                                objOggettoHardwareComponenteHardware.DriverClass = "DISPLAY"
                                                                                Try
                                                                                    objOggettoHardwareComponenteHardware.Descrizione = Trim(.GetString(0))
                                                                                    'Se è valido, lo aggiunge al gruppo dei componenti Hardware. Altrimenti lascia perdere.
                                                                                    objOggettoHardware.AggiungiComponenteHardware(objOggettoHardwareComponenteHardware)
                                                                                Catch
                                                                                    'Lascia perdere
                                                                                End Try
                                                                            End While
                                                                        End If
                                                                        ' Closed before the logical-disk query starts.
                                                                        .Close()
                                                                    End With

                                                                End If

                                                            End If

                                                        End If

                                                        'Cerca informazioni sulle partizioni
                                                        If (ConnessioneBrariDex.State = ConnectionState.Open) Then

                                                            ciSonoStatiErroriOggetto = False

                                                            ' Column 0 is DeviceID0 and column 1 is
                                                            ' Description0. The built text puts the description
                                                            ' first, although it is the second column.
                                                            ultimaQueryEseguita = "Select DeviceID0, Description0"
                                                            ultimaQueryEseguita = ultimaQueryEseguita & " from Logical_Disk_DATA"
                                                            ultimaQueryEseguita = ultimaQueryEseguita & " where MachineID = " & objOggettoHardware.RALBETOMachineID

                                                            SQLCommand2 = New SqlCommand(ultimaQueryEseguita, ConnessioneBrariDex)

                                                            Try
                                                                QueryHandleAttesa = SQLCommand2.BeginExecuteReader()
                                                            Catch ex As Exception
                                                                ciSonoStatiErroriOggetto = True
                                                                ErrorMessage = My.Resources.BeginExecuteReader_fallito_durante_il_recupero_dei_dati_per_i_dischi_logici_per_il_computer & " '" & objOggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, ErrorMessage, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                            End Try

                                                            If Not ciSonoStatiErroriOggetto Then

                                                                ScriviRitardoQuery(QueryHandleAttesa, SleepThreadTimeOut, ultimaQueryEseguita, RALBETOUniqueID)

                                                                Try
                                                                    SQLDataReader2 = SQLCommand2.EndExecuteReader(QueryHandleAttesa)
                                                                Catch ex As Exception
                                                                    ciSonoStatiErroriOggetto = True
                                                                    ErrorMessage = My.Resources.EndExecuteReader_fallito_durante_il_recupero_dei_dati_per_i_dischi_logici_per_il_computer & " '" & objOggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                    LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, ErrorMessage, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                End Try

                                                                If Not ciSonoStatiErroriOggetto Then

                                                                    With SQLDataReader2
                                                                        If .HasRows Then
                                                                            While .read()
                                                                                objOggettoHardwareComponenteHardware = New OggettoHardwareComponenteHardware()
                                                                                objOggettoHardwareComponenteHardware.DriverClass = "VOLUME"
                                                                                Try
                                                                                    ' Builds "Description (DeviceID)", for example
                                                                                    ' "Local Fixed Disk" with "C:" gives "Local Fixed
                                                                                    ' Disk (C:)". If either column is NULL, the whole
                                                                                    ' volume is skipped.
                                                                                    objOggettoHardwareComponenteHardware.Descrizione = Trim(.GetString(1)) & " (" & Trim(.GetString(0)) & ")"
                                                                                    'Se è valido, lo aggiunge al gruppo dei componenti Hardware. Altrimenti lascia perdere.
                                                                                    objOggettoHardware.AggiungiComponenteHardware(objOggettoHardwareComponenteHardware)
                                                                                Catch
                                                                                    'Lascia perdere
                                                                                End Try
                                                                            End While
                                                                        End If
                                                                        ' Closed before the keyboard query starts.
                                                                        .Close()
                                                                    End With

                                                                End If

                                                            End If

                                                        End If

                                                        'Cerca informazioni sulle tastiere
                                                        If (ConnessioneBrariDex.State = ConnectionState.Open) Then

                                                            ciSonoStatiErroriOggetto = False

                                                            ultimaQueryEseguita = "Select Description00"
                                                            ' Each Keyboard_DATA row becomes one KEYBOARD
                                                            ' component.
                                                            ultimaQueryEseguita = ultimaQueryEseguita & " from Keyboard_DATA"
                                                            ultimaQueryEseguita = ultimaQueryEseguita & " where MachineID = " & objOggettoHardware.RALBETOMachineID

                                                            SQLCommand2 = New SqlCommand(ultimaQueryEseguita, ConnessioneBrariDex)

                                                            Try
                                                                QueryHandleAttesa = SQLCommand2.BeginExecuteReader()
                                                            Catch ex As Exception
                                                                ciSonoStatiErroriOggetto = True
                                                                ErrorMessage = My.Resources.BeginExecuteReader_fallito_durante_il_recupero_dei_dati_per_le_tastiere_per_il_computer & " '" & objOggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, ErrorMessage, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                            End Try

                                                            If Not ciSonoStatiErroriOggetto Then

                                                                ScriviRitardoQuery(QueryHandleAttesa, SleepThreadTimeOut, ultimaQueryEseguita, RALBETOUniqueID)

                                                                Try
                                                                    SQLDataReader2 = SQLCommand2.EndExecuteReader(QueryHandleAttesa)
                                                                Catch ex As Exception
                                                                    ciSonoStatiErroriOggetto = True
                                                                    ErrorMessage = My.Resources.EndExecuteReader_fallito_durante_il_recupero_dei_dati_per_le_tastiere_per_il_computer & " '" & objOggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                    LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, ErrorMessage, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                End Try

                                                                If Not ciSonoStatiErroriOggetto Then

                                                                    With SQLDataReader2
                                                                        If .HasRows Then
                                                                            While .read()
                                                                                objOggettoHardwareComponenteHardware = New OggettoHardwareComponenteHardware()
                                                                                objOggettoHardwareComponenteHardware.DriverClass = "KEYBOARD"
                                                                                Try
                                                                                    objOggettoHardwareComponenteHardware.Descrizione = Trim(.GetString(0))
                                                                                    'Se è valido, lo aggiunge al gruppo dei componenti Hardware. Altrimenti lascia perdere.
                                                                                    objOggettoHardware.AggiungiComponenteHardware(objOggettoHardwareComponenteHardware)
                                                                                Catch
                                                                                    'Lascia perdere
                                                                                End Try
                                                                            End While
                                                                        End If
                                                                        ' Closed before the sound-device query starts.
                                                                        .Close()
                                                                    End With

                                                                End If

                                                            End If

                                                        End If

                                                        'Cerca informazioni sulle schede audio
                                                        If (ConnessioneBrariDex.State = ConnectionState.Open) Then

                                                            ciSonoStatiErroriOggetto = False

                                                            ultimaQueryEseguita = "Select Description00"
                                                            ' Sound_Devices_DATA rows are tagged MEDIA, so the
                                                            ' class name differs from the table name.
                                                            ultimaQueryEseguita = ultimaQueryEseguita & " from Sound_Devices_DATA"
                                                            ultimaQueryEseguita = ultimaQueryEseguita & " where MachineID = " & objOggettoHardware.RALBETOMachineID

                                                            SQLCommand2 = New SqlCommand(ultimaQueryEseguita, ConnessioneBrariDex)

                                                            Try
                                                                QueryHandleAttesa = SQLCommand2.BeginExecuteReader()
                                                            Catch ex As Exception
                                                                ciSonoStatiErroriOggetto = True
                                                                ErrorMessage = My.Resources.BeginExecuteReader_fallito_durante_il_recupero_dei_dati_per_le_schede_audio_per_il_computer & " '" & objOggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, ErrorMessage, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                            End Try

                                                            If Not ciSonoStatiErroriOggetto Then

                                                                ScriviRitardoQuery(QueryHandleAttesa, SleepThreadTimeOut, ultimaQueryEseguita, RALBETOUniqueID)

                                                                Try
                                                                    SQLDataReader2 = SQLCommand2.EndExecuteReader(QueryHandleAttesa)
                                                                Catch ex As Exception
                                                                    ciSonoStatiErroriOggetto = True
                                                                    ErrorMessage = My.Resources.EndExecuteReader_fallito_durante_il_recupero_dei_dati_per_le_schede_audio_per_il_computer & " '" & objOggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                    LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, ErrorMessage, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                End Try

                                                                If Not ciSonoStatiErroriOggetto Then

                                                                    With SQLDataReader2
                                                                        If .HasRows Then
                                                                            While .read()
                                                                                objOggettoHardwareComponenteHardware = New OggettoHardwareComponenteHardware()
                                                                                objOggettoHardwareComponenteHardware.DriverClass = "MEDIA"
                                                                                Try
                                                                                    objOggettoHardwareComponenteHardware.Descrizione = Trim(.GetString(0))
                                                                                    'Se è valido, lo aggiunge al gruppo dei componenti Hardware. Altrimenti lascia perdere.
                                                                                    objOggettoHardware.AggiungiComponenteHardware(objOggettoHardwareComponenteHardware)
                                                                                Catch
                                                                                    'Lascia perdere
                                                                                End Try
                                                                            End While
                                                                        End If
                                                                        ' Closed before the mouse query starts.
                                                                        .Close()
                                                                    End With

                                                                End If

                                                            End If

                                                        End If

                                                        'Cerca informazioni sui mouse
                                                        If (ConnessioneBrariDex.State = ConnectionState.Open) Then

                                                            ciSonoStatiErroriOggetto = False

                                                            ' Mouse_DATA is read through Name0 rather than a
                                                            ' description column. The name becomes the
                                                            ' component's Descrizione.
                                                            ultimaQueryEseguita = "Select Name0"
                                                            ultimaQueryEseguita = ultimaQueryEseguita & " from Mouse_DATA"
                                                            ultimaQueryEseguita = ultimaQueryEseguita & " where MachineID = " & objOggettoHardware.RALBETOMachineID

                                                            SQLCommand2 = New SqlCommand(ultimaQueryEseguita, ConnessioneBrariDex)

                                                            Try
                                                                QueryHandleAttesa = SQLCommand2.BeginExecuteReader()
                                                            Catch ex As Exception
                                                                ciSonoStatiErroriOggetto = True
                                                                ErrorMessage = My.Resources.BeginExecuteReader_fallito_durante_il_recupero_dei_dati_per_i_mouse_per_il_computer & " '" & objOggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, ErrorMessage, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                            End Try

                                                            If Not ciSonoStatiErroriOggetto Then

                                                                ScriviRitardoQuery(QueryHandleAttesa, SleepThreadTimeOut, ultimaQueryEseguita, RALBETOUniqueID)

                                                                Try
                                                                    SQLDataReader2 = SQLCommand2.EndExecuteReader(QueryHandleAttesa)
                                                                Catch ex As Exception
                                                                    ciSonoStatiErroriOggetto = True
                                                                    ErrorMessage = My.Resources.EndExecuteReader_fallito_durante_il_recupero_dei_dati_per_i_mouse_per_il_computer & " '" & objOggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                    LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, ErrorMessage, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                End Try

                                                                If Not ciSonoStatiErroriOggetto Then

                                                                    With SQLDataReader2
                                                                        If .HasRows Then
                                                                            While .read()
                                                                                objOggettoHardwareComponenteHardware = New OggettoHardwareComponenteHardware()
                                                                                objOggettoHardwareComponenteHardware.DriverClass = "MOUSE"
                                                                                Try
                                                                                    objOggettoHardwareComponenteHardware.Descrizione = Trim(.GetString(0))
                                                                                    'Se è valido, lo aggiunge al gruppo dei componenti Hardware. Altrimenti lascia perdere.
                                                                                    objOggettoHardware.AggiungiComponenteHardware(objOggettoHardwareComponenteHardware)
                                                                                Catch
                                                                                    'Lascia perdere
                                                                                End Try
                                                                            End While
                                                                        End If
                                                                        ' Closed before the network-card query starts.
                                                                        .Close()
                                                                    End With

                                                                End If

                                                            End If

                                                        End If

                                                        'Cerca informazioni sulle schede di rete
                                                        If (ConnessioneBrariDex.State = ConnectionState.Open) Then

                                                            ciSonoStatiErroriOggetto = False

                                                            ultimaQueryEseguita = "Select Description0"
                                                            ' Netcard_DATA rows become NET components here. The
                                                            ' same table is joined again in the interface
                                                            ' section to read name, MAC and IP.
                                                            ultimaQueryEseguita = ultimaQueryEseguita & " from Netcard_DATA"
                                                            ultimaQueryEseguita = ultimaQueryEseguita & " where MachineID = " & objOggettoHardware.RALBETOMachineID

                                                            SQLCommand2 = New SqlCommand(ultimaQueryEseguita, ConnessioneBrariDex)

                                                            Try
                                                                QueryHandleAttesa = SQLCommand2.BeginExecuteReader()
                                                            Catch ex As Exception
                                                                ciSonoStatiErroriOggetto = True
                                                                ErrorMessage = My.Resources.BeginExecuteReader_fallito_durante_il_recupero_dei_dati_per_le_schede_di_rete_per_il_computer & " '" & objOggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, ErrorMessage, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                            End Try

                                                            If Not ciSonoStatiErroriOggetto Then

                                                                ScriviRitardoQuery(QueryHandleAttesa, SleepThreadTimeOut, ultimaQueryEseguita, RALBETOUniqueID)

                                                                Try
                                                                    SQLDataReader2 = SQLCommand2.EndExecuteReader(QueryHandleAttesa)
                                                                Catch ex As Exception
                                                                    ciSonoStatiErroriOggetto = True
                                                                    ErrorMessage = My.Resources.EndExecuteReader_fallito_durante_il_recupero_dei_dati_per_le_schede_di_rete_per_il_computer & " '" & objOggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                    LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, ErrorMessage, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                End Try

                                                                If Not ciSonoStatiErroriOggetto Then

                                                                    With SQLDataReader2
                                                                        If .HasRows Then
                                                                            While .read()
                                                                                objOggettoHardwareComponenteHardware = New OggettoHardwareComponenteHardware()
                                                                                objOggettoHardwareComponenteHardware.DriverClass = "NET"
                                                                                Try
                                                                                    objOggettoHardwareComponenteHardware.Descrizione = Trim(.GetString(0))
                                                                                    'Se è valido, lo aggiunge al gruppo dei componenti Hardware. Altrimenti lascia perdere.
                                                                                    objOggettoHardware.AggiungiComponenteHardware(objOggettoHardwareComponenteHardware)
                                                                                Catch
                                                                                    'Lascia perdere
                                                                                End Try
                                                                            End While
                                                                        End If
                                                                        ' Closed before the parallel-port query starts.
                                                                        .Close()
                                                                    End With

                                                                End If

                                                            End If

                                                        End If

                                                        'Cerca informazioni sulle porte parallele
                                                        If (ConnessioneBrariDex.State = ConnectionState.Open) Then

                                                            ciSonoStatiErroriOggetto = False

                                                            ultimaQueryEseguita = "Select Name0"
                                                            ' Parallel_Port_DATA is read through Name0, and its
                                                            ' rows are tagged PORTS.
                                                            ultimaQueryEseguita = ultimaQueryEseguita & " from Parallel_Port_DATA"
                                                            ultimaQueryEseguita = ultimaQueryEseguita & " where MachineID = " & objOggettoHardware.RALBETOMachineID

                                                            SQLCommand2 = New SqlCommand(ultimaQueryEseguita, ConnessioneBrariDex)

                                                            Try
                                                                QueryHandleAttesa = SQLCommand2.BeginExecuteReader()
                                                            Catch ex As Exception
                                                                ciSonoStatiErroriOggetto = True
                                                                ErrorMessage = My.Resources.BeginExecuteReader_fallito_durante_il_recupero_dei_dati_per_le_schede_parallele_per_il_computer & " '" & objOggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, ErrorMessage, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                            End Try

                                                            If Not ciSonoStatiErroriOggetto Then

                                                                ScriviRitardoQuery(QueryHandleAttesa, SleepThreadTimeOut, ultimaQueryEseguita, RALBETOUniqueID)

                                                                Try
                                                                    SQLDataReader2 = SQLCommand2.EndExecuteReader(QueryHandleAttesa)
                                                                Catch ex As Exception
                                                                    ciSonoStatiErroriOggetto = True
                                                                    ErrorMessage = My.Resources.EndExecuteReader_fallito_durante_il_recupero_dei_dati_per_le_schede_parallele_per_il_computer & " '" & objOggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                    LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, ErrorMessage, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                End Try

                                                                If Not ciSonoStatiErroriOggetto Then

                                                                    With SQLDataReader2
                                                                        If .HasRows Then
                                                                            While .read()
                                                                                objOggettoHardwareComponenteHardware = New OggettoHardwareComponenteHardware()
                                                                                objOggettoHardwareComponenteHardware.DriverClass = "PORTS"
                                                                                Try
                                                                                    objOggettoHardwareComponenteHardware.Descrizione = Trim(.GetString(0))
                                                                                    'Se è valido, lo aggiunge al gruppo dei componenti Hardware. Altrimenti lascia perdere.
                                                                                    objOggettoHardware.AggiungiComponenteHardware(objOggettoHardwareComponenteHardware)
                                                                                Catch
                                                                                    'Lascia perdere
                                                                                End Try
                                                                            End While
                                                                        End If
                                                                        ' Closed before the IDE controller query starts.
                                                                        .Close()
                                                                    End With

                                                                End If

                                                            End If

                                                        End If

                                                        'Cerca informazioni sui controller IDE
                                                        If (ConnessioneBrariDex.State = ConnectionState.Open) Then

                                                            ciSonoStatiErroriOggetto = False

                                                            ' Column suffixes differ from table to table and
                                                            ' must match the RALBETO schema exactly. For example,
                                                            ' IDE_Controller_DATA is read through Name00, while
                                                            ' SCSI_Controller_DATA uses Name0.
                                                            ultimaQueryEseguita = "Select Name00"
                                                            ultimaQueryEseguita = ultimaQueryEseguita & " from IDE_Controller_DATA"
                                                            ultimaQueryEseguita = ultimaQueryEseguita & " where MachineID = " & objOggettoHardware.RALBETOMachineID

                                                            SQLCommand2 = New SqlCommand(ultimaQueryEseguita, ConnessioneBrariDex)

                                                            Try
                                                                QueryHandleAttesa = SQLCommand2.BeginExecuteReader()
                                                            Catch ex As Exception
                                                                ciSonoStatiErroriOggetto = True
                                                                ErrorMessage = My.Resources.BeginExecuteReader_fallito_durante_il_recupero_dei_dati_per_i_controller_IDE_per_il_computer & " '" & objOggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, ErrorMessage, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                            End Try

                                                            If Not ciSonoStatiErroriOggetto Then

                                                                ScriviRitardoQuery(QueryHandleAttesa, SleepThreadTimeOut, ultimaQueryEseguita, RALBETOUniqueID)

                                                                Try
                                                                    SQLDataReader2 = SQLCommand2.EndExecuteReader(QueryHandleAttesa)
                                                                Catch ex As Exception
                                                                    ciSonoStatiErroriOggetto = True
                                                                    ErrorMessage = My.Resources.EndExecuteReader_fallito_durante_il_recupero_dei_dati_per_i_controller_IDE_per_il_computer & " '" & objOggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                    LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, ErrorMessage, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                End Try

                                                                If Not ciSonoStatiErroriOggetto Then

                                                                    With SQLDataReader2
                                                                        If .HasRows Then
                                                                            While .read()
                                                                                objOggettoHardwareComponenteHardware = New OggettoHardwareComponenteHardware()
                                                                                ' IDE controller rows are tagged HDC.
                                                                                objOggettoHardwareComponenteHardware.DriverClass = "HDC"
                                                                                Try
                                                                                    objOggettoHardwareComponenteHardware.Descrizione = Trim(.GetString(0))
                                                                                    'Se è valido, lo aggiunge al gruppo dei componenti Hardware. Altrimenti lascia perdere.
                                                                                    objOggettoHardware.AggiungiComponenteHardware(objOggettoHardwareComponenteHardware)
                                                                                Catch
                                                                                    'Lascia perdere
                                                                                End Try
                                                                            End While
                                                                        End If
                                                                        ' Closed before the SCSI controller query starts.
                                                                        .Close()
                                                                    End With

                                                                End If

                                                            End If

                                                        End If

                                                        'Cerca informazioni sui controller SCSI
                                                        If (ConnessioneBrariDex.State = ConnectionState.Open) Then

                                                            ciSonoStatiErroriOggetto = False

                                                            ultimaQueryEseguita = "Select Name0"
                                                            ultimaQueryEseguita = ultimaQueryEseguita & " from SCSI_Controller_DATA"
                                                            ultimaQueryEseguita = ultimaQueryEseguita & " where MachineID = " & objOggettoHardware.RALBETOMachineID

                                                            SQLCommand2 = New SqlCommand(ultimaQueryEseguita, ConnessioneBrariDex)

                                                            Try
                                                                QueryHandleAttesa = SQLCommand2.BeginExecuteReader()
                                                            Catch ex As Exception
                                                                ciSonoStatiErroriOggetto = True
                                                                ErrorMessage = My.Resources.BeginExecuteReader_fallito_durante_il_recupero_dei_dati_per_i_controller_SCSI_per_il_computer & " '" & objOggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, ErrorMessage, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                            End Try

                                                            If Not ciSonoStatiErroriOggetto Then

                                                                ScriviRitardoQuery(QueryHandleAttesa, SleepThreadTimeOut, ultimaQueryEseguita, RALBETOUniqueID)

                                                                Try
                                                                    SQLDataReader2 = SQLCommand2.EndExecuteReader(QueryHandleAttesa)
                                                                Catch ex As Exception
                                                                    ciSonoStatiErroriOggetto = True
                                                                    ErrorMessage = My.Resources.EndExecuteReader_fallito_durante_il_recupero_dei_dati_per_i_controller_SCSI_per_il_computer & " '" & objOggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                    LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, ErrorMessage, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                End Try

                                                                If Not ciSonoStatiErroriOggetto Then

                                                                    With SQLDataReader2
                                                                        If .HasRows Then
                                                                            While .read()
                                                                                objOggettoHardwareComponenteHardware = New OggettoHardwareComponenteHardware()
                                                                                ' SCSI controller rows are tagged SCSIADAPTER.
                                                                                objOggettoHardwareComponenteHardware.DriverClass = "SCSIADAPTER"
                                                                                Try
                                                                                    objOggettoHardwareComponenteHardware.Descrizione = Trim(.GetString(0))
                                                                                    'Se è valido, lo aggiunge al gruppo dei componenti Hardware. Altrimenti lascia perdere.
                                                                                    objOggettoHardware.AggiungiComponenteHardware(objOggettoHardwareComponenteHardware)
                                                                                Catch
                                                                                    'Lascia perdere
                                                                                End Try
                                                                            End While
                                                                        End If
                                                                        ' Closed before the USB controller query starts.
                                                                        .Close()
                                                                    End With

                                                                End If

                                                            End If

                                                        End If

                                                        'Cerca informazioni sui controller USB
                                                        If (ConnessioneBrariDex.State = ConnectionState.Open) Then

                                                            ciSonoStatiErroriOggetto = False

                                                            ' USB_Controller_DATA is read through Description00,
                                                            ' and its rows are tagged USB.
                                                            ultimaQueryEseguita = "Select Description00"
                                                            ultimaQueryEseguita = ultimaQueryEseguita & " from USB_Controller_DATA"
                                                            ultimaQueryEseguita = ultimaQueryEseguita & " where MachineID = " & objOggettoHardware.RALBETOMachineID

                                                            SQLCommand2 = New SqlCommand(ultimaQueryEseguita, ConnessioneBrariDex)

                                                            Try
                                                                QueryHandleAttesa = SQLCommand2.BeginExecuteReader()
                                                            Catch ex As Exception
                                                                ciSonoStatiErroriOggetto = True
                                                                ErrorMessage = My.Resources.BeginExecuteReader_fallito_durante_il_recupero_dei_dati_per_i_controller_USB_per_il_computer & " '" & objOggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, ErrorMessage, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                            End Try

                                                            If Not ciSonoStatiErroriOggetto Then

                                                                ScriviRitardoQuery(QueryHandleAttesa, SleepThreadTimeOut, ultimaQueryEseguita, RALBETOUniqueID)

                                                                Try
                                                                    SQLDataReader2 = SQLCommand2.EndExecuteReader(QueryHandleAttesa)
                                                                Catch ex As Exception
                                                                    ciSonoStatiErroriOggetto = True
                                                                    ErrorMessage = My.Resources.EndExecuteReader_fallito_durante_il_recupero_dei_dati_per_i_controller_USB_per_il_computer & " '" & objOggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                    LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, ErrorMessage, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                End Try

                                                                If Not ciSonoStatiErroriOggetto Then

                                                                    With SQLDataReader2
                                                                        If .HasRows Then
                                                                            While .read()
                                                                                objOggettoHardwareComponenteHardware = New OggettoHardwareComponenteHardware()
                                                                                objOggettoHardwareComponenteHardware.DriverClass = "USB"
                                                                                Try
                                                                                    objOggettoHardwareComponenteHardware.Descrizione = Trim(.GetString(0))
                                                                                    'Se è valido, lo aggiunge al gruppo dei componenti Hardware. Altrimenti lascia perdere.
                                                                                    objOggettoHardware.AggiungiComponenteHardware(objOggettoHardwareComponenteHardware)
                                                                                Catch
                                                                                    'Lascia perdere
                                                                                End Try
                                                                            End While
                                                                        End If
                                                                        ' Closed before the tape drive query starts.
                                                                        .Close()
                                                                    End With

                                                                End If

                                                            End If

                                                        End If

                                                        'Cerca informazioni sui tape drive
                                                        If (ConnessioneBrariDex.State = ConnectionState.Open) Then

                                                            ciSonoStatiErroriOggetto = False

                                                            ' Tape_Drive_DATA rows are tagged TAPEDRIVE. Of the
                                                            ' sections that add hardware components, this is the
                                                            ' last one to run.
                                                            ultimaQueryEseguita = "Select Description0"
                                                            ultimaQueryEseguita = ultimaQueryEseguita & " from Tape_Drive_DATA"
                                                            ultimaQueryEseguita = ultimaQueryEseguita & " where MachineID = " & objOggettoHardware.RALBETOMachineID

                                                            SQLCommand2 = New SqlCommand(ultimaQueryEseguita, ConnessioneBrariDex)

                                                            Try
                                                                QueryHandleAttesa = SQLCommand2.BeginExecuteReader()
                                                            Catch ex As Exception
                                                                ciSonoStatiErroriOggetto = True
                                                                ErrorMessage = My.Resources.BeginExecuteReader_fallito_durante_il_recupero_dei_dati_per_i_tape_drive_per_il_computer & " '" & objOggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, ErrorMessage, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                            End Try

                                                            If Not ciSonoStatiErroriOggetto Then

                                                                ScriviRitardoQuery(QueryHandleAttesa, SleepThreadTimeOut, ultimaQueryEseguita, RALBETOUniqueID)

                                                                Try
                                                                    SQLDataReader2 = SQLCommand2.EndExecuteReader(QueryHandleAttesa)
                                                                Catch ex As Exception
                                                                    ciSonoStatiErroriOggetto = True
                                                                    ErrorMessage = My.Resources.EndExecuteReader_fallito_durante_il_recupero_dei_dati_per_i_tape_drive_per_il_computer & " '" & objOggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                    LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, ErrorMessage, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                End Try

                                                                If Not ciSonoStatiErroriOggetto Then

                                                                    With SQLDataReader2
                                                                        If .HasRows Then
                                                                            While .read()
                                                                                objOggettoHardwareComponenteHardware = New OggettoHardwareComponenteHardware()
                                                                                objOggettoHardwareComponenteHardware.DriverClass = "TAPEDRIVE"
                                                                                Try
                                                                                    objOggettoHardwareComponenteHardware.Descrizione = Trim(.GetString(0))
                                                                                    'Se è valido, lo aggiunge al gruppo dei componenti Hardware. Altrimenti lascia perdere.
                                                                                    objOggettoHardware.AggiungiComponenteHardware(objOggettoHardwareComponenteHardware)
                                                                                Catch
                                                                                    'Lascia perdere
                                                                                End Try
                                                                            End While
                                                                        End If
                                                                        ' Closed before the BIOS query starts.
                                                                        .Close()
                                                                    End With

                                                                End If

                                                            End If

                                                        End If


                                                        'Cerca informazioni sul BIOS
                                                        If (ConnessioneBrariDex.State = ConnectionState.Open) Then

                                                            ciSonoStatiErroriOggetto = False

                                                            ' Columns are read by position: 0 BIOS version, 1
                                                            ' release date.
                                                            ultimaQueryEseguita = "Select Version0, ReleaseDate0"
                                                            ultimaQueryEseguita = ultimaQueryEseguita & " from PC_BIOS_DATA"
                                                            ultimaQueryEseguita = ultimaQueryEseguita & " where MachineID = " & objOggettoHardware.RALBETOMachineID

                                                            SQLCommand2 = New SqlCommand(ultimaQueryEseguita, ConnessioneBrariDex)

                                                            Try
                                                                QueryHandleAttesa = SQLCommand2.BeginExecuteReader()
                                                            Catch ex As Exception
                                                                ciSonoStatiErroriOggetto = True
                                                                ErrorMessage = My.Resources.BeginExecuteReader_fallito_durante_il_recupero_dei_dati_del_BIOS_per_il_computer & " '" & objOggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, ErrorMessage, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                            End Try

                                                            If Not ciSonoStatiErroriOggetto Then

                                                                ScriviRitardoQuery(QueryHandleAttesa, SleepThreadTimeOut, ultimaQueryEseguita, RALBETOUniqueID)

                                                                Try
                                                                    SQLDataReader2 = SQLCommand2.EndExecuteReader(QueryHandleAttesa)
                                                                Catch ex As Exception
                                                                    ciSonoStatiErroriOggetto = True
                                                                    ErrorMessage = My.Resources.EndExecuteReader_fallito_durante_il_recupero_dei_dati_del_BIOS_per_il_computer & " '" & objOggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                    LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, ErrorMessage, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                End Try

                                                                If Not ciSonoStatiErroriOggetto Then

                                                                    With SQLDataReader2
                                                                        If .HasRows Then
                                                                            While .read()

                                                                                Try
                                                                                    ' Version0 is kept as trimmed text in VersioneBIOS.
                                                                                    ' A NULL becomes "".
                                                                                    objOggettoHardware.VersioneBIOS = Trim(.GetString(0))
                                                                                Catch ex As Exception
                                                                                    objOggettoHardware.VersioneBIOS = ""
                                                                                End Try

                                                                                Try
                                                                                    ' A NULL or non-date release date throws in
                                                                                    ' GetDateTime and falls through to the handler.
                                                                                    objOggettoHardware.DataBIOS = .GetDateTime(1)
                                                                                Catch ex As Exception
                                                                                    ' A BIOS date that cannot be read is stored as the
                                                                                    ' same 1800 value used for other unknown dates.
                                                                                    objOggettoHardware.DataBIOS = DATA_DUMMY
                                                                                End Try

                                                                            End While
                                                                        End If
                                                                        ' Closed before the IP address query starts.
                                                                        .Close()
                                                                    End With

                                                                End If

                                                            End If

                                                        End If


                                                        'Cerca informazioni sugli indirizzi IP
                                                        If (ConnessioneBrariDex.State = ConnectionState.Open) Then

                                                            ciSonoStatiErroriOggetto = False

                                                            ' Only IP_Addresses0 is read from this array table.
                                                            ultimaQueryEseguita = "Select IP_Addresses0"
                                                            ultimaQueryEseguita = ultimaQueryEseguita & " from System_IP_Address_ARR"
                                                            ' System_IP_Address_ARR can hold several addresses
                                                            ' per machine. Only the last row read is stored in
                                                            ' IndirizzoIPv4, and the interface list further down
                                                            ' is the place where a machine's several addresses
                                                            ' are kept.
                                                            ultimaQueryEseguita = ultimaQueryEseguita & " where ItemKey = " & objOggettoHardware.RALBETOMachineID

                                                            SQLCommand2 = New SqlCommand(ultimaQueryEseguita, ConnessioneBrariDex)

                                                            Try
                                                                QueryHandleAttesa = SQLCommand2.BeginExecuteReader()
                                                            Catch ex As Exception
                                                                ciSonoStatiErroriOggetto = True
                                                                ErrorMessage = My.Resources.BeginExecuteReader_fallito_durante_il_recupero_dell_indirizzo_IP_per_il_computer & " '" & objOggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, ErrorMessage, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                            End Try

                                                            If Not ciSonoStatiErroriOggetto Then

                                                                ScriviRitardoQuery(QueryHandleAttesa, SleepThreadTimeOut, ultimaQueryEseguita, RALBETOUniqueID)

                                                                Try
                                                                    SQLDataReader2 = SQLCommand2.EndExecuteReader(QueryHandleAttesa)
                                                                Catch ex As Exception
                                                                    ciSonoStatiErroriOggetto = True
                                                                    ErrorMessage = My.Resources.EndExecuteReader_fallito_durante_il_recupero_dell_indirizzo_IP_per_il_computer & " '" & objOggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                    LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, ErrorMessage, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                End Try

                                                                If Not ciSonoStatiErroriOggetto Then

                                                                    With SQLDataReader2
                                                                        If .HasRows Then
                                                                            While .read()

                                                                                Try
                                                                                    ' Only the last row read survives, and a NULL
                                                                                    ' address turns the stored value back into "".
                                                                                    objOggettoHardware.IndirizzoIPv4 = Trim(.GetString(0))
                                                                                Catch ex As Exception
                                                                                    objOggettoHardware.IndirizzoIPv4 = ""
                                                                                End Try

                                                                            End While
                                                                        End If
                                                                        ' Closed before the MAC address query starts.
                                                                        .Close()
                                                                    End With

                                                                End If

                                                            End If

                                                        End If

                                                        'Cerca informazioni sugli indirizzi MAC
                                                        If (ConnessioneBrariDex.State = ConnectionState.Open) Then

                                                            ciSonoStatiErroriOggetto = False

                                                            ultimaQueryEseguita = "Select MAC_Addresses0"
                                                            ultimaQueryEseguita = ultimaQueryEseguita & " from System_MAC_Addres_ARR"
                                                            ' Keyed by ItemKey, like the IP table, with the same
                                                            ' RALBETOMachineID value.
                                                            ultimaQueryEseguita = ultimaQueryEseguita & " where ItemKey = " & objOggettoHardware.RALBETOMachineID

                                                            SQLCommand2 = New SqlCommand(ultimaQueryEseguita, ConnessioneBrariDex)


                                                            Try
                                                                QueryHandleAttesa = SQLCommand2.BeginExecuteReader()
                                                            Catch ex As Exception
                                                                ciSonoStatiErroriOggetto = True
                                                                ErrorMessage = My.Resources.BeginExecuteReader_fallito_durante_il_recupero_dell_indirizzo_MAC_per_il_computer & " '" & objOggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, ErrorMessage, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                            End Try

                                                            If Not ciSonoStatiErroriOggetto Then

                                                                ScriviRitardoQuery(QueryHandleAttesa, SleepThreadTimeOut, ultimaQueryEseguita, RALBETOUniqueID)

                                                                Try
                                                                    SQLDataReader2 = SQLCommand2.EndExecuteReader(QueryHandleAttesa)
                                                                Catch ex As Exception
                                                                    ciSonoStatiErroriOggetto = True
                                                                    ErrorMessage = My.Resources.EndExecuteReader_fallito_durante_il_recupero_dell_indirizzo_MAC_per_il_computer & " '" & objOggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                    LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, ErrorMessage, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                End Try

                                                                If Not ciSonoStatiErroriOggetto Then

                                                                    With SQLDataReader2
                                                                        If .HasRows Then
                                                                            While .read()

                                                                                Try
                                                                                    ' A NULL MAC address becomes "" before the ':'
                                                                                    ' removal.
                                                                                    objOggettoHardware.IndirizzoMAC = Trim(.GetString(0))
                                                                                Catch ex As Exception
                                                                                    objOggettoHardware.IndirizzoMAC = ""
                                                                                End Try

                                                                                ' The ':' separator is removed after every row,
                                                                                ' including the fallback "". The stored MAC and the
                                                                                ' MAC-based unique ID therefore rely on this form,
                                                                                ' not on the one in the table.
                                                                                objOggettoHardware.IndirizzoMAC = EliminaCarattere(objOggettoHardware.IndirizzoMAC, ":")
                                                                                If TipoAggiornamento <> TipoAggiornamento.AGGIORNA_NET_BIOS Then
                                                                                    ' The rebuilt label replaces the one built at the
                                                                                    ' start of the iteration. The later RAM, processor
                                                                                    ' and interface sections then log with the MAC taken
                                                                                    ' from this row.
                                                                                    RALBETOUniqueID = "[" & objOggettoHardware.IndirizzoMAC & ":" & objOggettoHardware.NomeNetBIOS & "]"
                                                                                End If

                                                                            End While
                                                                        End If
                                                                        ' Closed before the RAM query starts.
                                                                        .Close()
                                                                    End With

                                                                End If

                                                            End If

                                                        End If


                                                        'Cerca informazioni sulla memoria RAM
                                                        If (ConnessioneBrariDex.State = ConnectionState.Open) Then

                                                            ciSonoStatiErroriOggetto = False

                                                            ultimaQueryEseguita = "Select TotalPhysicalMemory0"
                                                            ultimaQueryEseguita = ultimaQueryEseguita & " from PC_Memory_DATA"
                                                            ultimaQueryEseguita = ultimaQueryEseguita & " where MachineID = " & objOggettoHardware.RALBETOMachineID

                                                            SQLCommand2 = New SqlCommand(ultimaQueryEseguita, ConnessioneBrariDex)

                                                            Try
                                                                QueryHandleAttesa = SQLCommand2.BeginExecuteReader()
                                                            Catch ex As Exception
                                                                ciSonoStatiErroriOggetto = True
                                                                ErrorMessage = My.Resources.BeginExecuteReader_fallito_durante_il_recupero_della_quantità_di_memoria_RAM_per_il_computer & " '" & objOggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, ErrorMessage, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                            End Try

                                                            If Not ciSonoStatiErroriOggetto Then

                                                                ScriviRitardoQuery(QueryHandleAttesa, SleepThreadTimeOut, ultimaQueryEseguita, RALBETOUniqueID)

                                                                Try
                                                                    SQLDataReader2 = SQLCommand2.EndExecuteReader(QueryHandleAttesa)
                                                                Catch ex As Exception
                                                                    ciSonoStatiErroriOggetto = True
                                                                    ErrorMessage = My.Resources.EndExecuteReader_fallito_durante_il_recupero_della_quantità_di_memoria_RAM_per_il_computer & " '" & objOggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                    LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, ErrorMessage, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                End Try

                                                                If Not ciSonoStatiErroriOggetto Then

                                                                    With SQLDataReader2
                                                                        If .HasRows Then
                                                                            While .read()
                                                                                Try
                                                                                    ' TotalPhysicalMemory0 must be stored as an int,
                                                                                    ' because GetInt32 does not convert. Any other type
                                                                                    ' ends up in the handler with RAM set to 0.
                                                                                    objOggettoHardware.RAM = .GetInt32(0)
                                                                                    ' The stored figure is multiplied by 1024: 8388608
                                                                                    ' becomes 8589934592. With the default integer
                                                                                    ' overflow checks, a product that does not fit RAM's
                                                                                    ' type raises an exception. That exception lands in
                                                                                    ' the handler below, which sets RAM to 0 and logs a
                                                                                    ' critical line for this machine.
                                                                                    objOggettoHardware.RAM = objOggettoHardware.RAM * 1024
                                                                                Catch ex As Exception
                                                                                    objOggettoHardware.RAM = 0
                                                                                    ' Unlike the other value reads, a failure here marks
                                                                                    ' the section as having errors and writes a critical
                                                                                    ' line. RAM stays 0 for this row.
                                                                                    ciSonoStatiErroriOggetto = True
                                                                                    ErrorMessage = My.Resources.BeginExecuteReader_fallito_durante_il_recupero_della_quantità_di_memoria_RAM_per_il_computer & " '" & objOggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                                    LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, ErrorMessage, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                                    'Se si verifica un errore non l'aggiorna
                                                                                End Try
                                                                            End While
                                                                        End If
                                                                        ' Closed before the processor query starts.
                                                                        .Close()
                                                                    End With

                                                                End If

                                                            End If

                                                        End If


                                                        'Cerca informazioni sui processori
                                                        If (ConnessioneBrariDex.State = ConnectionState.Open) Then

                                                            ciSonoStatiErroriOggetto = False

                                                            ' Columns are read by position: 0 speed, 1 name.
                                                            ultimaQueryEseguita = "Select NormSpeed00, Name0"
                                                            ' Processor_DATA is filtered by MachineID like the
                                                            ' other _DATA tables.
                                                            ultimaQueryEseguita = ultimaQueryEseguita & " from Processor_DATA"
                                                            ultimaQueryEseguita = ultimaQueryEseguita & " where MachineID = " & objOggettoHardware.RALBETOMachineID

                                                            SQLCommand2 = New SqlCommand(ultimaQueryEseguita, ConnessioneBrariDex)

                                                            Try
                                                                QueryHandleAttesa = SQLCommand2.BeginExecuteReader()
                                                            Catch ex As Exception
                                                                ciSonoStatiErroriOggetto = True
                                                                ErrorMessage = My.Resources.BeginExecuteReader_fallito_durante_il_recupero_dei_dati_del_processore_per_il_computer & " '" & objOggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, ErrorMessage, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                            End Try

                                                            If Not ciSonoStatiErroriOggetto Then

                                                                ScriviRitardoQuery(QueryHandleAttesa, SleepThreadTimeOut, ultimaQueryEseguita, RALBETOUniqueID)

                                                                Try
                                                                    SQLDataReader2 = SQLCommand2.EndExecuteReader(QueryHandleAttesa)
                                                                Catch ex As Exception
                                                                    ciSonoStatiErroriOggetto = True
                                                                    ErrorMessage = My.Resources.EndExecuteReader_fallito_durante_il_recupero_dei_dati_del_processore_per_il_computer & " '" & objOggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                    LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, ErrorMessage, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                End Try

                                                                If Not ciSonoStatiErroriOggetto Then

                                                                    With SQLDataReader2
                                                                        If .HasRows Then
                                                                            While .read()
                                                                                Try
                                                                                    ' Speed and type come from the same processor row.
                                                                                    ' On a machine with several processors, the last row
                                                                                    ' read provides both values.
                                                                                    objOggettoHardware.VelocitàCPU = .GetInt32(0)
                                                                                Catch ex As Exception
                                                                                    objOggettoHardware.VelocitàCPU = 0
                                                                                End Try

                                                                                Try
                                                                                    ' Name0 is the processor name, stored trimmed as
                                                                                    ' TipoCPU.
                                                                                    objOggettoHardware.TipoCPU = Trim(.GetString(1))
                                                                                Catch ex As Exception
                                                                                    objOggettoHardware.TipoCPU = ""
                                                                                End Try
                                                                            End While
                                                                        End If
                                                                        ' Closed before the interface query starts.
                                                                        .Close()
                                                                    End With

                                                                End If

                                                            End If

                                                        End If

                                                        'Cerca intercfacce
                                                        If (ConnessioneBrariDex.State = ConnectionState.Open) Then

                                                            ciSonoStatiErroriOggetto = False

                                                            ' The join pairs each network card with its network
                                                            ' configuration row through MachineID and
                                                            ' InstanceKey. Cards that have no matching
                                                            ' Network_DATA row drop out because of the inner
                                                            ' join, and a card with several matching rows
                                                            ' produces several interfaces.
                                                            ultimaQueryEseguita = "Select Netcard_DATA.Name0, Netcard_DATA.MACAddress0, Network_DATA.IPAddress0"
                                                            ultimaQueryEseguita = ultimaQueryEseguita & " from Netcard_DATA"
                                                            ultimaQueryEseguita = ultimaQueryEseguita & " inner join Network_DATA"
                                                            ultimaQueryEseguita = ultimaQueryEseguita & "   on Netcard_DATA.MachineID = Network_DATA.MachineID and Netcard_DATA.InstanceKey = Network_DATA.InstanceKey"
                                                            ' The filter names Netcard_DATA.MachineID, because
                                                            ' both joined tables have a MachineID column.
                                                            ultimaQueryEseguita = ultimaQueryEseguita & " where Netcard_DATA.MachineID = " & objOggettoHardware.RALBETOMachineID

                                                            SQLCommand2 = New SqlCommand(ultimaQueryEseguita, ConnessioneBrariDex)

                                                            Try
                                                                QueryHandleAttesa = SQLCommand2.BeginExecuteReader()
                                                            Catch ex As Exception
                                                                ciSonoStatiErroriOggetto = True
                                                                ErrorMessage = My.Resources.BeginExecuteReader_fallito_durante_il_recupero_della_lista_delle_interfacce_per_il_computer & " '" & objOggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, ErrorMessage, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                            End Try

                                                            If Not ciSonoStatiErroriOggetto Then

                                                                ScriviRitardoQuery(QueryHandleAttesa, SleepThreadTimeOut, ultimaQueryEseguita, RALBETOUniqueID)

                                                                Try
                                                                    SQLDataReader2 = SQLCommand2.EndExecuteReader(QueryHandleAttesa)
                                                                Catch ex As Exception
                                                                    ciSonoStatiErroriOggetto = True
                                                                    ErrorMessage = My.Resources.BeginExecuteReader_fallito_durante_il_recupero_della_lista_delle_interfacce_per_il_computer & " '" & objOggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                    LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, ErrorMessage, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                End Try

                                                                If Not ciSonoStatiErroriOggetto Then

                                                                    With SQLDataReader2
                                                                        If .HasRows Then
                                                                            ' Unlike the single-value sections, every row that
                                                                            ' passes the check below is kept as its own
                                                                            ' interface.
                                                                            While .read()

                                                                                ciSonoStatiErroriOggetto = False
                                                                                Try
                                                                                    ' Column 0 is the card name, which becomes the
                                                                                    ' interface description.
                                                                                    DescrizioneNome = Trim(.GetString(0))
                                                                                Catch ex As Exception
                                                                                    ' A NULL interface name sets the section's error
                                                                                    ' flag for its own row only: the flag is reset for
                                                                                    ' every row.
                                                                                    ciSonoStatiErroriOggetto = True
                                                                                    DescrizioneNome = ""
                                                                                    ErrorMessage = My.Resources.BeginExecuteReader_fallito_durante_il_recupero_della_lista_delle_interfacce_per_il_computer & " '" & objOggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                                    LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, ErrorMessage, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                                End Try

                                                                                Try
                                                                                    ' A NULL MAC is stored as "", and the interface is
                                                                                    ' still added.
                                                                                    DescrizioneMAC = Trim(.GetString(1))
                                                                                Catch ex As Exception
                                                                                    DescrizioneMAC = ""
                                                                                End Try

                                                                                Try
                                                                                    ' Column 2 is Network_DATA.IPAddress0, kept as
                                                                                    ' stored. A NULL becomes "" and the interface is
                                                                                    ' still added.
                                                                                    IndirizzoIP = Trim(.GetString(2))
                                                                                Catch ex As Exception
                                                                                    IndirizzoIP = ""
                                                                                End Try

                                                                                ' An interface is added only while the section has
                                                                                ' no errors. Its MAC and IP may be empty strings.
                                                                                ' The MAC comes in as stored and is not passed
                                                                                ' through the ':' removal applied to IndirizzoMAC.
                                                                                If Not ciSonoStatiErroriOggetto Then
                                                                                    ' Name, MAC and IP are passed to the constructor in
                                                                                    ' that order.
                                                                                    Dim objOggettoHardwareInterfaccia As OggettoHardwareInterfaccia = New OggettoHardwareInterfaccia(DescrizioneNome, DescrizioneMAC, IndirizzoIP)
                                                                                    objOggettoHardware.AggiungiInterfaccia(objOggettoHardwareInterfaccia)
                                                                                End If

                                                                            End While
                                                                        End If
                                                                        ' The last per-machine reader is closed here, before
                                                                        ' the connection is used for the version choice and
                                                                        ' then closed.
                                                                        .Close()
                                                                    End With

                                                                End If

                                                            End If

                                                        End If

                                                        'Fa le seguenti cose solo se è la connessione a RALBETO è ancora aperta

                                                        If (ConnessioneBrariDex.State = ConnectionState.Open) Then
                                                            ' VersioneDataBase is read once at the start of the
                                                            ' run. Every machine in this run therefore goes
                                                            ' through the same write routine, even if the target
                                                            ' database changes version while the run is still
                                                            ' going. It is copied into a local variable so that
                                                            ' the Select Case below compares one fixed value.
                                                            Dim versioneDatabaseAttiva As Version = VersioneDataBase

                                                            Select Case versioneDatabaseAttiva
                                                                ' Catches versions below 3.0.0, for example 2.5.0. A
                                                                ' two-part version such as 3.0 has Build -1, so it
                                                                ' sorts below 3.0.0 and also lands here.
                                                                Case Is < New Version(3, 0, 0) 'Nessuna particolarità: tabella LanleRixData250
                                                                    'Aggiorna la macchina nel database
                                                                    rArg = AggiornaInformazioniNelDatabase250(NomeServerLanleRix, NomeDataBaseLanleRix, ConnectionTimeOut, objOggettoHardware, TipoAggiornamento, SIDOrganizzazioneLimite, SwCreaMacchineNuoveInCarico, LimiteMacchineNuoveInCarico, DominioWorkGroupLimite)
                                                                    ' A machine counts as updated only when the write
                                                                    ' routine reports that it created or updated the
                                                                    ' object. Any other return code, including ones that
                                                                    ' report a deliberate skip, leaves
                                                                    ' NumeroComputerAggiornati unchanged. The final
                                                                    ' summary then reports that the run ended with
                                                                    ' errors.
                                                                    If rArg = ReturnGestioneAggiornamento.OGGETTO_CREATO_CORRETTAMENTE Or rArg = ReturnGestioneAggiornamento.OGGETTO_AGGIORNATO_CORRETTAMENTE Then
                                                                        NumeroComputerAggiornati += 1
                                                                    End If
                                                                Case New Version(3, 0, 0) To New Version(3, 0, 2) '3.0.0 > N < 3.0.3: Modifiche a LanleRixData300
                                                                    'Aggiorna la macchina nel database
                                                                    rArg = AggiornaInformazioniNelDatabase300(NomeServerLanleRix, NomeDataBaseLanleRix, ConnectionTimeOut, objOggettoHardware, TipoAggiornamento, SIDOrganizzazioneLimite, SwCreaMacchineNuoveInCarico, LimiteMacchineNuoveInCarico, DominioWorkGroupLimite)
                                                                    If rArg = ReturnGestioneAggiornamento.OGGETTO_CREATO_CORRETTAMENTE Or rArg = ReturnGestioneAggiornamento.OGGETTO_AGGIORNATO_CORRETTAMENTE Then
                                                                        NumeroComputerAggiornati += 1
                                                                    End If
                                                                ' Cases are tried in order, so this one only sees
                                                                ' versions above 3.0.2 and below 3.5.0, for example
                                                                ' 3.4.9.
                                                                Case Is < New Version(3, 5, 0) '3.0.3 < N > 3.5.0: Modifiche a LanleRixData303
                                                                    'Aggiorna la macchina nel database
                                                                    rArg = AggiornaInformazioniNelDatabase303(NomeServerLanleRix, NomeDataBaseLanleRix, ConnectionTimeOut, objOggettoHardware, TipoAggiornamento, SIDOrganizzazioneLimite, SwCreaMacchineNuoveInCarico, LimiteMacchineNuoveInCarico, DominioWorkGroupLimite)
                                                                    If rArg = ReturnGestioneAggiornamento.OGGETTO_CREATO_CORRETTAMENTE Or rArg = ReturnGestioneAggiornamento.OGGETTO_AGGIORNATO_CORRETTAMENTE Then
                                                                        NumeroComputerAggiornati += 1
                                                                    End If
                                                                ' Every version from 3.5.0 upward lands here,
                                                                ' including any version above the highest one this
                                                                ' file knows about.
                                                                ' AggiornaInformazioniNelDatabase350 takes no
                                                                ' TipoAggiornamento argument, unlike the three
                                                                ' routines above, so the choice between the
                                                                ' dominio\nome key and the MAC key is not passed
                                                                ' into this write.
                                                                Case Else 'Qualsiasi altro: Tabella LanleRixData350
                                                                    'Aggiorna la macchina nel database
                                                                    rArg = AggiornaInformazioniNelDatabase350(NomeServerLanleRix, NomeDataBaseLanleRix, ConnectionTimeOut, objOggettoHardware, SIDOrganizzazioneLimite, SwCreaMacchineNuoveInCarico, LimiteMacchineNuoveInCarico, DominioWorkGroupLimite)
                                                                    If rArg = ReturnGestioneAggiornamento.OGGETTO_CREATO_CORRETTAMENTE Or rArg = ReturnGestioneAggiornamento.OGGETTO_AGGIORNATO_CORRETTAMENTE Then
                                                                        NumeroComputerAggiornati += 1
                                                                    End If
                                                            End Select
                                                            ' This close is reached only on the path where the
                                                            ' connection stayed open. On the other path it is
                                                            ' already not open.
                                                            ConnessioneBrariDex.Close()
                                                        Else 'Qualche evento particolare ha terminato la connessione al database non attesa

                                                            ' The machine is named with the same kind of key
                                                            ' chosen for the start-of-update message, either
                                                            ' dominio\nome or the MAC address.
                                                            If TipoAggiornamento = TipoAggiornamento.AGGIORNA_NET_BIOS Then

                                                                'Se è la query è andata in time-out segnala quale macchina non è stata aggiornata
                                                                ErrorMessage = My.Resources.Chiusura_inattesa_della_connessione_a_RALBETO_SCCM_L_oggetto & " [" &
                                                                                        objOggettoHardware.DominioWorkgroup & "\" & objOggettoHardware.NomeNetBIOS & "] " & My.Resources.non_verrà_aggiornato_in_LanleRix
                                                            Else

                                                                'Se è la query è andata in time-out segnala quale macchina non è stata aggiornata
                                                                ErrorMessage = My.Resources.Chiusura_inattesa_della_connessione_a_RALBETO_SCCM_L_oggetto_con_indirizzo_MAC &
                                                                                        " [" & objOggettoHardware.IndirizzoMAC & "] " & My.Resources.non_verrà_aggiornato_in_LanleRix

                                                            End If

                                                            ' The machine is logged and skipped. It is not
                                                            ' counted as updated, so the final summary reports
                                                            ' errors for the run.
                                                            LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, ErrorMessage, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                        End If
                                                    End If
                                                End While
                                            End If
                                            ' Closes the machine-list reader after the last row.
                                            ' If the loop throws, this line is skipped, and the
                                            ' reader is left until ConnessioneRALBETO is closed
                                            ' further down.
                                            .Close()
                                        End With

                                    End If

                                    'Segnala che l'esecuzione è terminata (con successo o insuccesso)
                                    ErrorMessage = My.Resources.Sono_stati_creati_o_aggiornati & " " & NumeroComputerAggiornati & " " & My.Resources.oggetti_su & " " & NumeroOggettiDaAggiornare & "."
                                    ' The summary counts created and updated machines against the
                                    ' number announced by the count query, not against the number
                                    ' actually read from the list.
                                    LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_INFO, ErrorMessage, TipoOggettoRigaLog.NESSUN_OGGETTO, "", True)

                                    ' Any machine that was not created or updated makes this
                                    ' comparison true, whatever the reason: a connection failure,
                                    ' a closed connection, or a write result other than success.
                                    ' If the list returned more rows than the count, the same
                                    ' number of failures may not show up here.
                                    If NumeroComputerAggiornati < NumeroOggettiDaAggiornare Then
                                        ' TipoEsecuzione puts the run type into the closing
                                        ' message, naming the run as incremental or complete.
                                        ErrorMessage = My.Resources.Il_processo_di_aggiornamento & " " & TipoEsecuzione & " " & My.Resources.è_terminato_registrando_alcuni_errori
                                        ' The summaries and the inner handler's lines pass True as
                                        ' the last argument. Every other call in this method, the
                                        ' outer handler's included, passes False.
                                        LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, ErrorMessage, TipoOggettoRigaLog.NESSUN_OGGETTO, "", True)
                                    Else
                                        ErrorMessage = My.Resources.Il_processo_di_aggiornamento & " " & TipoEsecuzione & " " & My.Resources.è_terminato_senza_registrare_errori
                                        LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_INFO, ErrorMessage, TipoOggettoRigaLog.NESSUN_OGGETTO, "", True)
                                    End If
                                End If

                            Catch ex As Exception
                                ' Reached when something in the loop throws outside the per-field
                                ' and per-query handlers, for example a write routine or a Read
                                ' call.
                                ErrorMessage = My.Resources.Si_è_riscontrato_un_errore_inatteso_e_l_esecuzione_dell_aggiornamento_è_stata_interrotta_Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, ErrorMessage, TipoOggettoRigaLog.NESSUN_OGGETTO, "", True)

                                ' ultimaQueryEseguita holds the last per-machine query, and its
                                ' WHERE clause carries the MachineID, so this line shows which
                                ' machine the loop stopped on. It is empty when the failure
                                ' happened before the first per-machine query.
                                ErrorMessage = "Stop at: " & ultimaQueryEseguita
                                LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, ErrorMessage, TipoOggettoRigaLog.NESSUN_OGGETTO, "", True)

                                ' Closing the per-machine connection also closes any reader still open on it.
                                If ConnessioneBrariDex IsNot Nothing Then ConnessioneBrariDex.Close()
                                ' Marks the run as interrupted. Unlike the outer handler, this
                                ' handler leaves StatoServizioAggiornamento as it was.
                                EseguiAggiornamentoRALBETO40 = ReturnGestioneEsecuzioneServizio.SERVIZIO_INTERROTTO_INASPETTATAMENTE

                            End Try

                        Else 'NONE DA AGGIORNARE (NON CI SONO OGGETTI DA AGGIORNARE)

                            ' When there are no machines to copy, the run is reported as ended
                            ' without errors. The last-run time has already been written, so the
                            ' next incremental run starts from this run's start time.
                            ErrorMessage = My.Resources.Non_sono_stati_trovati_oggetti_da_creare_o_aggiornare
                            ' Logged at level 1 with True, like the other end-of-run lines.
                            LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_INFO, ErrorMessage, TipoOggettoRigaLog.NESSUN_OGGETTO, "", True)
                            ' This message is the same one a run with no failed machines ends
                            ' with, so both cases look alike in the log.
                            ErrorMessage = My.Resources.Il_processo_di_aggiornamento & " " & TipoEsecuzione & " " & My.Resources.è_terminato_senza_registrare_errori
                            LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_INFO, ErrorMessage, TipoOggettoRigaLog.NESSUN_OGGETTO, "", True)

                        End If

                    End If
                End If

                ' Reached after a normal run, after a blocking query error and after the inner
                ' handler has caught an exception. A failure to open the connection skips the
                ' whole block, so this line is never reached in that case.
                ConnessioneRALBETO.Close()

            End If

        Catch ex As Exception
            ' Only exceptions that escape the inner handlers get here, for example from
            ' VersioneRidottaDatabase or from the code that reads and writes the last-run time.
            ErrorMessage = My.Resources.Il_processo_di_aggiornamento_è_terminato_inaspettatamente_durante_la_procedura_EseguiAggiornamentoRALBETO40_con_l_errore & ": " & ex.Message & "."
            ' Level 0 is used only here, for failures that escaped every inner handler.
            LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, ErrorMessage, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
            ' This handler records the failure in StatoServizioAggiornamento and in the
            ' function result.
            StatoServizioAggiornamento = ReturnGestioneEsecuzioneServizio.SERVIZIO_INTERROTTO_INASPETTATAMENTE
            EseguiAggiornamentoRALBETO40 = ReturnGestioneEsecuzioneServizio.SERVIZIO_INTERROTTO_INASPETTATAMENTE
        End Try

        ' An interrupted run puts back the last-run time it read, or with none the no-run value
        ' (so the next incremental run is a complete one), and what it did not copy is read again.
        If EseguiAggiornamentoRALBETO40 = ReturnGestioneEsecuzioneServizio.SERVIZIO_INTERROTTO_INASPETTATAMENTE Then ScriviUltimaEsecuzioneProcesso(If(strDataUltimaEsecuzione <> "", DateAdd(DateInterval.Minute, 1, UltimaEsecuzioneProcesso), DATA_DUMMY))

        ' The progress value is reset on every exit path that reaches this line. It reads 0 both
        ' before a run starts and after it ends, and never keeps the last value.
        PercentualeEsecuzioneServizioAggiornamento = 0

    End Function


End Class
