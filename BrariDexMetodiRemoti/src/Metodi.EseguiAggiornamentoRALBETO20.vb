' Copies machine inventory from a RALBETO SQL Server database into LanleRix, all inside one
' function of the Metodi partial class. It first caches the LanleRix schema version in
' VersioneDataBase, settles the run type from the previous run time, and records the new start
' time. It then runs a count query and a list query on one connection and walks the list row by
' row. For each machine it opens a second connection, runs a fixed series of detail queries, and
' fills a fresh OggettoHardware before passing it to a LanleRix writer. Progress is published
' through the shared PercentualeEsecuzioneServizioAggiornamento field, and every outcome goes to
' LogEventi.
Imports LanleRix.StoredProcedures 'Libreria con le stored procedures per agire sul database
Imports LanleRix.Registry 'Libreria con i metodi per agire sul Registro di sistema
Imports System.Data.SqlClient 'Libreria MicroSoft per la connessione ad un database SQLServer

Partial Public Class Metodi
    Inherits MarshalByRefObject

    ''' <summary>
    ''' Imports every RALBETO machine, or only those rescanned since the last recorded run, into the
    ''' LanleRix database. For each machine it runs one detail query per inventory table on a second
    ''' connection, then hands the collected object to the writer that matches the LanleRix schema
    ''' version. The incremental mode silently becomes a full import when no usable previous run
    ''' time can be read. FORMATO_DATA_ORA_LUNGA is used only to format the future scan date in a
    ''' warning. ConnectionTimeOut goes to the stored-procedure helper and to the LanleRix writers.
    ''' AsyncQueryTimeOut is applied only to the two main RALBETO queries. SleepThreadTimeOut is passed
    ''' to ScriviRitardoQuery for every query.
    ''' </summary>
    Public Function EseguiAggiornamentoRALBETO20(ByVal NomeServerLanleRix As String, ByVal NomeDataBaseLanleRix As String,
	ByVal ConnectionTimeOut As Int16, ByVal AsyncQueryTimeOut As Int16, ByVal SleepThreadTimeOut As Int16, ByVal NomeServerRALBETO As String, ByVal NomeDataBaseRALBETO As String,
	ByVal TipoEsecuzioneAggiornamento As EsecuzioneTipoAggiornamento, ByVal TipoAggiornamento As TipoAggiornamento, ByVal SIDOrganizzazioneLimite As Guid,
	ByVal SwCreaMacchineNuoveInCarico As Boolean, ByVal LimiteMacchineNuoveInCarico As Integer, ByVal DominioWorkGroupLimite As String,
	ByVal FORMATO_DATA_ORA_LUNGA As String) As ReturnGestioneEsecuzioneServizio

        'Identifica lo stato del servizio di esecuzione dell'aggiornamento
        Dim StatoServizioEsecuzioneAggiornamento As ReturnGestioneEsecuzioneServizio

        'Definizione delle variabili
        Dim UltimaEsecuzioneProcesso As DateTime 'Identifica l'ultima esecuzione di un processo di aggiornamento
        ' SwErrore covers only opening the main RALBETO connection. SwRALBETOErrore covers the count and
        ' list queries and, once set, is never cleared within a run.
        Dim SwErrore, SwRALBETOErrore As Boolean 'Indica se la procedura ha riscontrato un errore
        ' One IAsyncResult serves every query. Each BeginExecuteReader is matched by its
        ' EndExecuteReader before the next Begin runs, so the variable never has two pending
        ' queries.
        Dim ChiaveRALBETO As IAsyncResult 'Risultato dell'esecuzione asincrona delle query
        ' SwConnessioneDettaglioErrore and SwDettaglioErrore are reset for each machine and for
        ' each detail block respectively, so an error never carries over from one machine to the
        ' next.
        Dim SwConnessioneDettaglioErrore, SwDettaglioErrore As Boolean 'Errori sui dati di dettaglio del singolo oggetto
        ' This is a Long even though the count is read as a 32-bit value, so the progress division
        ' and the final comparison use Long arithmetic.
        Dim CountOggettiDaCopiare As Long
        ' Filled only in the incremental branch. It is appended to the count and list queries only
        ' when the run is still incremental after the fallback checks, so in a full import this
        ' text never reaches either query. It holds a complete ODBC timestamp escape, braces
        ' included, and follows a bare ">" with no quoting of its own.
        Dim FiltroDataUltimaEsecuzioneSQL As String = ""
        ' Set by the Select Case on the final run type and later placed between two resource
        ' strings in the closing summary lines. It is chosen after the incremental fallback, so it
        ' reflects the kind of import actually performed. If the run type held a value outside
        ' both cases, it would stay empty and the summary would show two adjacent spaces.
        Dim DescrizioneTipoAggiornamento As String = ""
        ' Scan time of the current machine row. It is declared once for the whole loop, but each
        ' row assigns it in either the Try or the Catch of its read. A value from the previous
        ' machine therefore never reaches the next machine's date fields or its future-date check.
        Dim DataRilevamentoRALBETO As DateTime
        ' Main connection to the RALBETO source. It carries the count query first and then the
        ' machine list reader, which stays open until every machine has been processed. The Close
        ' near the end of the procedure runs whether or not the count and list queries succeeded,
        ' provided the connection opened.
        Dim SQLConnRALBETO As SqlConnection
        ' Reassigned when the list query is built, so the count command object is dropped once its
        ' reader has been closed. No detail query ever goes through this variable, which keeps the
        ' list command and its reader untouched while the loop reads rows.
        Dim SQLCommandRALBETO As SqlCommand
        ' Used first for the count and then for the machine list; the count reader is closed
        ' before the list query runs.
        Dim SQLDataReaderRALBETO As SqlDataReader = Nothing
        ' Holds the SQL text of whichever main query is current. The same string goes to
        ' SqlCommand and to ScriviRitardoQuery, so the text passed for delay logging is exactly
        ' the text that was executed. It is rebuilt from scratch with a plain assignment before
        ' the list query.
        Dim SQLSelectRALBETO As String = ""
        ' Starts as Nothing so that the catch around the machine loop can test it before calling
        ' Close. Each machine assigns a new SqlConnection here after the previous machine's
        ' connection has been closed. At most one detail connection is therefore open at a time,
        ' and after the loop the reference points to the last machine's connection.
        Dim SQLConnRALBETODettaglio As SqlConnection = Nothing
        ' Recreated for every detail block with that block's text and the current detail
        ' connection. None of these commands sets CommandTimeout, so each detail query runs with
        ' the SqlCommand default of 30 seconds.
        Dim SQLCommandRALBETODettaglio As SqlCommand
        ' Reused by every detail block; each block closes it before the next block runs.
        Dim SQLDataReaderRALBETODettaglio As SqlDataReader = Nothing
        ' Rebuilt at the top of every detail block with a plain assignment, so no fragment of the
        ' previous block's SQL remains, and then extended with its FROM and WHERE parts. The text
        ' for a block is complete before its BeginExecuteReader runs and before it is passed to
        ' ScriviRitardoQuery.
        Dim SQLSelectRALBETODettaglio As String = ""

        'Istanzia le classi di accesso al database
        Dim SP As New LanleRix.StoredProcedures.SP(ConnectionTimeOut)
        Dim CR As New LanleRix.Registry.ChiaviRegistro

        ' The ODBC timestamp literal requires ":" between hour, minute and second, whatever the
        ' culture of either server.
        Dim SeparatoreDatiOra As String = ":"
        ' Holds every log text, including informational lines, not only error messages.
        Dim MessaggioErrore As String = ""

        'Variabili specifiche dell'aggiornamento dei singoli oggetti
        Dim CountOggettiCopiati, CountOggettiLetti As Long
        ' A new object is created for every machine row, so no hardware, service or interface data
        ' carries over from the previous machine.
        Dim ObjMacchinaComputer As OggettoHardware
        ' Created anew for every Services_DATA row before its fields are read. Each service handed
        ' to AggiungiServizio is therefore a distinct object, and a NULL column never inherits the
        ' previous service's value.
        Dim ServizioDemone As OggettoHardwareServizioDemone
        ' Created anew for every row of each component block. Its DriverClass is set before the
        ' description is read, and the object is added to the machine only when that read
        ' succeeds.
        Dim ObjComponenteHardware As OggettoHardwareComponenteHardware
        ' Result of the writer chosen by schema version for the current machine. Only
        ' OGGETTO_CREATO_CORRETTAMENTE and OGGETTO_AGGIORNATO_CORRETTAMENTE are acted on; the
        ' value is not logged here and is overwritten by the next machine.
        Dim ReturnCodeAggiornamento As ReturnGestioneAggiornamento
        ' Recomputed for each machine, and also passed to ScriviRitardoQuery for every detail
        ' query of that machine.
        Dim DescrizioneMacchina As String = "" 'Descrizione della macchina che si sta aggiornando
        ' Name, MAC and IP of one interface row, declared once and reassigned for each row of the
        ' interface query. They are passed to the OggettoHardwareInterfaccia constructor in that
        ' order, and only a failed name read decides that a row is dropped.
        Dim NomeInterfacciaRete As String = ""
        ' Filled from the Netcard_DATA MAC column of the interface join. It is trimmed but keeps
        ' its separators as read, unlike ObjMacchinaComputer.IndirizzoMAC, from which colons are
        ' removed.
        Dim IndirizzoMAC As String = ""
        ' Filled from the Network_DATA IP column of the join, one value per interface. It is
        ' separate from ObjMacchinaComputer.IndirizzoIPv4, which comes from the array table and
        ' keeps a single address per machine.
        Dim IndirizzoIP As String = ""

        'Inizializzazione delle variabili
        'Inizializza la percentuale che esprime l'avanzamento sull'esecuzione dell'aggiornamento
        'al valore zero
        PercentualeEsecuzioneServizioAggiornamento = 0

        'Codice della procedura
        Try

            'Recupera le informazioni sulla versione del database LanleRix e le mantiene in cache allo scopo
            'di migliorare le performance del sistema
            VersioneDataBase = SP.VersioneRidottaDatabase(NomeServerLanleRix, NomeDataBaseLanleRix)

            'Verifica se il tipo di esecuzione dell'aggiornamento è incrementale o totale
            If TipoEsecuzioneAggiornamento = EsecuzioneTipoAggiornamento.AGGIORNAMENTO_INCREMENTALE Then

                'Recupera l'ultima esecuzione del processo
                If LeggiUltimaEsecuzioneProcesso(UltimaEsecuzioneProcesso) = ReturnGestionePianificazione.LETTURA_ULTIMA_ESECUZIONE_ESEGUITA Then

                    'Il dato è stato letto correttamente ed è possibile applicare un filtro
                    'di data ed ora sulla query da impostare

                    'Verifica se il valore recuperato è il valore di default impostato a 01/01/1800
                    If UltimaEsecuzioneProcesso <> DATA_DUMMY Then

                        'E' stato definito un valore dell'ultima esecuzione, è possibile estrarre le macchine
                        'modificate a partire dall'ultima esecuzione, tenendo conto che potrebbe esserci un
                        'problema di sincronizzazione fra gli orologi dei vari server coinvolti
                        'Applica un offset di un minuto per tenere conto della sincronizzazione degli orologi
                        UltimaEsecuzioneProcesso = DateAdd(DateInterval.Minute, -1, UltimaEsecuzioneProcesso)

                        ' Builds an ODBC timestamp escape of the form { ts 'yyyy-mm-dd hh:mi:ss' }
                        ' from the numeric parts of the date. Because the text never goes through
                        ' a culture-dependent date format, the literal reads the same whatever the
                        ' regional settings of either server. Right("0000" & n, 4) pads to a fixed
                        ' width: year 7 becomes "0007", and month 3 becomes "03" in the next line.
                        FiltroDataUltimaEsecuzioneSQL = "{ ts '" & Right("0000" & UltimaEsecuzioneProcesso.Year, 4) & "-"
                        ' Appends the month and a dash. Month is at most 12 and Right keeps the
                        ' last two characters of the padded text, so the result is always the two
                        ' digits the yyyy-mm-dd part of the literal expects.
                        FiltroDataUltimaEsecuzioneSQL = FiltroDataUltimaEsecuzioneSQL & Right("00" & UltimaEsecuzioneProcesso.Month, 2) & "-"
                        ' Appends the day, 1 to 31, padded to two digits, followed by the single
                        ' space that the ODBC timestamp form puts between its date part and its
                        ' time part.
                        FiltroDataUltimaEsecuzioneSQL = FiltroDataUltimaEsecuzioneSQL & Right("00" & UltimaEsecuzioneProcesso.Day, 2) & " "
                        ' DateTime.Hour uses the 24-hour clock, 0 to 23, so an afternoon hour 15
                        ' stays "15" and no AM/PM marker is ever needed, while a morning hour 7 is
                        ' padded to "07".
                        FiltroDataUltimaEsecuzioneSQL = FiltroDataUltimaEsecuzioneSQL & Right("00" & UltimaEsecuzioneProcesso.Hour, 2) & SeparatoreDatiOra
                        ' Appends the minute, 0 to 59, padded the same way and followed by the
                        ' second separator. After this line the text ends with "hh:mi:" and only
                        ' the fixed seconds are missing.
                        FiltroDataUltimaEsecuzioneSQL = FiltroDataUltimaEsecuzioneSQL & Right("00" & UltimaEsecuzioneProcesso.Minute, 2) & SeparatoreDatiOra
                        ' Seconds are always written as "00", so the filter starts at the
                        ' beginning of the minute. Together with the one-minute offset above, the
                        ' window opens 60 to 119 seconds before the stored start time. For
                        ' example, a stored time of 10:15:42 becomes 10:14:42 after the offset and
                        ' is written as 10:14:00, which is 102 seconds earlier. Machines scanned
                        ' inside that overlap are imported a second time, never skipped.
                        FiltroDataUltimaEsecuzioneSQL = FiltroDataUltimaEsecuzioneSQL & "00' }"
                    Else

                        'Il valore non è stato definito ed è necessario eseguire un ripopolamento totale
                        TipoEsecuzioneAggiornamento = EsecuzioneTipoAggiornamento.AGGIORNAMENTO_TOTALE
                    End If
                Else

                    'Il processo non è stato ancora eseguito, è necessario eseguire un ripopolamento totale
                    TipoEsecuzioneAggiornamento = EsecuzioneTipoAggiornamento.AGGIORNAMENTO_TOTALE
                End If
            End If

            'Prende nota della data ed ora corrente, in modo tale da poterla utilizzare
            'come data ed ora dell'ultima esecuzione
            UltimaEsecuzioneProcesso = Date.Now

            'Identifica e memorizza la descrizione del servizio avviato in base al tipo
            Select Case TipoEsecuzioneAggiornamento
                ' The description is used only in log messages. An incremental request that fell
                ' back to a full import is logged as a complete run.
                Case EsecuzioneTipoAggiornamento.AGGIORNAMENTO_TOTALE
                    DescrizioneTipoAggiornamento = My.Resources.Resources.completo
                ' This case is reached only when a usable previous time was read and
                ' FiltroDataUltimaEsecuzioneSQL has been built, because every other path has
                ' already switched the run to AGGIORNAMENTO_TOTALE.
                Case EsecuzioneTipoAggiornamento.AGGIORNAMENTO_INCREMENTALE
                    DescrizioneTipoAggiornamento = My.Resources.Resources.incrementale
            End Select

            'Aggiorna l'ora di inizio processo di aggiornamento
            If ScriviUltimaEsecuzioneProcesso(UltimaEsecuzioneProcesso) <> ReturnGestionePianificazione.SCRITTURA_ULTIMA_ESECUZIONE_ESEGUITA Then

                'Se il sistema non riesce a scrivere la data ed ora di esecuzione il prossimo
                'aggiornamento incrementale potrebbe non essere affidabile
                'Inserisce tale notifica nel file di log
                MessaggioErrore = My.Resources.Resources.Impossibile_scrivere_il_valore_UltimaEsecuzioneProcesso_Il_prossimo_aggiornamento_incrementale_potrebbe_non_essere_affidabile
                ' The time stored here is the start of this run, taken before any RALBETO row is read.
                ' Machines scanned while the import is running therefore fall inside the next
                ' incremental window. If the run later stops on a connection or query error, the
                ' no-run value is written at the end instead. A failed write does not stop the run;
                ' only this log line records it.
                Me.LogEventi.ScriviRigaLog(BrariDex.Trace.TipoTrace.TRACE_NO, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
            End If

            'Memorizza la connessione al database RALBETO
            SQLConnRALBETO = New SqlConnection(SP.StringaConnessioneAsincrona(NomeServerRALBETO, NomeDataBaseRALBETO))

            'Crea la connessione al database RALBETO
            Try
                ' If this connection cannot be opened, no RALBETO query runs, but the run start time
                ' has already been stored.
                SQLConnRALBETO.Open()
            Catch ExcSQL As Exception
                ' Marks the main connection as unusable. Everything from the count query onward,
                ' including the final Close of SQLConnRALBETO, lies inside If Not (SwErrore), so
                ' none of it runs after a failed Open.
                SwErrore = True
                ' Both the server name and the database name go into the message, so the log shows
                ' which source could not be reached.
                MessaggioErrore = My.Resources.Resources.Impossibile_stabilire_una_connessione_con_il_server & " '" & NomeServerRALBETO & "\" & NomeDataBaseRALBETO & "'. "
                ' Appends the exception text from the failed Open after a resource prefix. Every
                ' error message in the method follows this pattern of resource prefix, colon and
                ' ExcSQL.Message, so each log line ends with the provider's own wording.
                MessaggioErrore &= My.Resources.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ExcSQL.Message & "."
                ' Logged at TIPO_CRITICAL with TRACE_NO. As in every log call in this method, the
                ' object type is NESSUN_OGGETTO, the object name is empty and the last argument is
                ' False.
                Me.LogEventi.ScriviRigaLog(BrariDex.Trace.TipoTrace.TRACE_NO, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                ' This is one of the few places where the returned state is set.
                StatoServizioEsecuzioneAggiornamento = ReturnGestioneEsecuzioneServizio.SERVIZIO_INTERROTTO_INASPETTATAMENTE
            End Try

            'Prosegue solo se la connessione al database RALBETO ha dato esito positivo
            If Not (SwErrore) Then

                'Definisce la query di conteggio degli oggetti da copiare
                SQLSelectRALBETO = "Select count(*) from System_DATA"
                ' The inner join means a machine with no WorkstationStatus_DATA row is neither
                ' counted nor imported, even in a full import.
                SQLSelectRALBETO = SQLSelectRALBETO & " inner join WorkstationStatus_DATA"
                ' The join is on MachineID alone. A machine with several WorkstationStatus_DATA
                ' rows would be counted once per matching status row, and the list query repeats
                ' the same join, so it would also return that machine once per row.
                SQLSelectRALBETO = SQLSelectRALBETO & "   on System_DATA.MachineID = WorkstationStatus_DATA.MachineID"

                'Verifica se si tratta di un aggiornamento totale o incrementale
                If TipoEsecuzioneAggiornamento = EsecuzioneTipoAggiornamento.AGGIORNAMENTO_INCREMENTALE Then
                    ' A strict ">" comparison on the scan time, using the same literal as the list
                    ' query below. Both queries must keep an identical FROM, JOIN and WHERE part.
                    ' Otherwise the count used for progress and for the final comparison no longer
                    ' matches the rows that are actually read.
                    SQLSelectRALBETO = SQLSelectRALBETO & " where WorkstationStatus_DATA.LastHWScan > " & FiltroDataUltimaEsecuzioneSQL
                End If

                'Crea il comando di conteggio
                SQLCommandRALBETO = New SqlCommand(SQLSelectRALBETO, SQLConnRALBETO)

                'The programm sets the specified timeout for the SqlCommand operation
                SQLCommandRALBETO.CommandTimeout = CInt(AsyncQueryTimeOut)

                'Execute the command in asyncronous mode
                Try
                    ' If BeginExecuteReader fails, no machine is processed, and the only other
                    ' step that still runs is closing the main connection.
                    ChiaveRALBETO = SQLCommandRALBETO.BeginExecuteReader
                Catch ExcSQL As Exception
                    ' Blocks the EndExecuteReader step and everything after it. ChiaveRALBETO has
                    ' not been assigned on this path, so skipping the End call is required.
                    SwRALBETOErrore = True
                    ' This resource text names the count step, which separates this failure in the
                    ' log from a list-query start failure further down, logged under a different
                    ' resource key.
                    MessaggioErrore = My.Resources.Resources.BeginExecuteReader_fallito_durante_il_recupero_del_numero_dei_computer_da_aggiornare & ". "
                    MessaggioErrore &= My.Resources.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ExcSQL.Message & "."
                    Me.LogEventi.ScriviRigaLog(BrariDex.Trace.TipoTrace.TRACE_NO, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                    ' Marks the run as interrupted. After the outer Try, the code checks this
                    ' status, not SwRALBETOErrore.
                    StatoServizioEsecuzioneAggiornamento = ReturnGestioneEsecuzioneServizio.SERVIZIO_INTERROTTO_INASPETTATAMENTE
                End Try

                ' Entered only when BeginExecuteReader returned a handle. ScriviRitardoQuery
                ' receives that handle between the Begin and End calls, and its empty last
                ' argument means no machine is involved.
                If Not (SwRALBETOErrore) Then

                    'Write down the query delay on the log
                    ScriviRitardoQuery(ChiaveRALBETO, SleepThreadTimeOut, SQLSelectRALBETO, "")

                    'Cattura il contatore degli oggetti da copiare
                    Try
                        ' EndExecuteReader waits for the query to finish. Errors raised by the
                        ' server during the query surface here, not at BeginExecuteReader.
                        SQLDataReaderRALBETO = SQLCommandRALBETO.EndExecuteReader(ChiaveRALBETO)
                    Catch ExcSQL As Exception
                        ' An EndExecuteReader failure uses the same flag as a failed start, so the
                        ' count block and the list query are skipped in exactly the same way.
                        SwRALBETOErrore = True
                        ' Uses the generic EndExecuteReader resource text, which does not name the
                        ' query. The list query below uses the same text, so the two failures are
                        ' told apart only by where they appear in the log.
                        MessaggioErrore = My.Resources.Resources.EndExecuteReader_fallito & ". "
                        MessaggioErrore &= My.Resources.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ExcSQL.Message & "."
                        Me.LogEventi.ScriviRigaLog(BrariDex.Trace.TipoTrace.TRACE_NO, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                        StatoServizioEsecuzioneAggiornamento = ReturnGestioneEsecuzioneServizio.SERVIZIO_INTERROTTO_INASPETTATAMENTE
                    End Try

                    ' Reached only with an open count reader. The With block closes it on both
                    ' HasRows branches, and that must happen before the list command runs on the
                    ' same connection.
                    If Not (SwRALBETOErrore) Then

                        'Inserisce il valore del contatore degli oggetti da copiare
                        With SQLDataReaderRALBETO
                            ' HasRows is checked before Read, so GetInt32 is never called on a
                            ' reader still positioned before its first row.
                            If .HasRows Then
                                ' Moves to the single result row. Its return value is not checked,
                                ' because HasRows has already established that a row exists.
                                .Read()
                                ' A count(*) without GROUP BY always returns exactly one row, so
                                ' HasRows is true even when the count is 0. A count of zero is
                                ' handled by the CountOggettiDaCopiare > 0 test below. COUNT
                                ' returns a SQL int, which is why GetInt32 is used here.
                                CountOggettiDaCopiare = .GetInt32(0)

                                'E' stato trovato almeno una macchina da aggiornare
                                MessaggioErrore = My.Resources.Resources.Il_sito_RALBETO_contiene & " " & CountOggettiDaCopiare & " " & My.Resources.Resources.oggetti_da_copiare & "."
                                ' The count is logged even when it is 0, because HasRows is true
                                ' for a count query.
                                Me.LogEventi.ScriviRigaLog(BrariDex.Trace.TipoTrace.TRACE_NO, TipoRigaLog.TIPO_INFO, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                            Else

                                'Non è stata trovata alcuna macchina da aggiornare
                                MessaggioErrore = My.Resources.Resources.Il_sito_RALBETO_non_contiene_oggetti_da_copiare
                                ' On this branch CountOggettiDaCopiare keeps its default of 0, so
                                ' the test below sends the run to the no-objects path and the list
                                ' query is never built.
                                Me.LogEventi.ScriviRigaLog(BrariDex.Trace.TipoTrace.TRACE_NO, TipoRigaLog.TIPO_WARNING, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                            End If

                            'Chiude il datareader con i dati degli oggetti da copiare
                            .Close()
                        End With

                        'Prosegue solo se il database RALBETO contiene almeno un oggetto da aggiornare
                        If CountOggettiDaCopiare > 0 Then

                            'Esegue l'aggiornamento delle singole macchine
                            Try

                                'Inizializza il contatore degli oggetti aggiornati
                                CountOggettiCopiati = 0

                                'Definisce la query di estrazione delle macchine da aggiornare
                                SQLSelectRALBETO = "Select System_DATA.MachineID, System_DATA.Name0,"
                                ' The list repeats the count query's join, and ORDER BY Name0
                                ' makes machines arrive in name order. The columns are read by
                                ' position: id 0, name 1, domain 2, scan time 3.
                                SQLSelectRALBETO = SQLSelectRALBETO & " System_DATA.Domain0, WorkstationStatus_DATA.LastHWScan"
                                ' System_DATA is the driving table. The status table supplies only
                                ' the scan time column and the join row.
                                SQLSelectRALBETO = SQLSelectRALBETO & " from System_DATA"
                                SQLSelectRALBETO = SQLSelectRALBETO & " inner join WorkstationStatus_DATA"
                                SQLSelectRALBETO = SQLSelectRALBETO & "   on System_DATA.MachineID = WorkstationStatus_DATA.MachineID"

                                'Verifica se si tratta di un aggiornamento totale o incrementale
                                If TipoEsecuzioneAggiornamento = EsecuzioneTipoAggiornamento.AGGIORNAMENTO_INCREMENTALE Then
                                    ' The filter must stay identical to the one in the count query
                                    ' above, because CountOggettiDaCopiare from that query is used
                                    ' both as the progress denominator and for the final error
                                    ' check.
                                    SQLSelectRALBETO = SQLSelectRALBETO & " where WorkstationStatus_DATA.LastHWScan > " & FiltroDataUltimaEsecuzioneSQL
                                End If

                                'Ordina l'elenco dei computer in base al nome
                                SQLSelectRALBETO = SQLSelectRALBETO & " order by System_DATA.Name0"

                                'Crea il comando SQL di select dei computer da aggiornare presenti sul database di RALBETO
                                SQLCommandRALBETO = New SqlCommand(SQLSelectRALBETO, SQLConnRALBETO)

                                'The programm sets the specified timeout for the SqlCommand operation
                                SQLCommandRALBETO.CommandTimeout = CInt(AsyncQueryTimeOut)

                                'Execute the command in asyncronous mode
                                Try
                                    ' The count reader was closed above before this query runs on
                                    ' the same connection, which carries one open reader at a
                                    ' time.
                                    ChiaveRALBETO = SQLCommandRALBETO.BeginExecuteReader
                                Catch ExcSQL As Exception
                                    ' Flags the list query as failed. The row loop and both
                                    ' summary lines sit under If Not (SwRALBETOErrore), so after a
                                    ' failure here nothing is logged about copied objects.
                                    SwRALBETOErrore = True
                                    ' This resource key names the list step, which separates it in
                                    ' the log from the count failure above.
                                    MessaggioErrore = My.Resources.Resources.BeginExecuteReader_fallito_durante_il_recupero_dell_elenco_dei_computer_da_aggiornare & ". "
                                    MessaggioErrore &= My.Resources.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ExcSQL.Message & "."
                                    Me.LogEventi.ScriviRigaLog(BrariDex.Trace.TipoTrace.TRACE_NO, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                    StatoServizioEsecuzioneAggiornamento = ReturnGestioneEsecuzioneServizio.SERVIZIO_INTERROTTO_INASPETTATAMENTE
                                End Try

                                ' Covers the delay logging, the whole row loop and the closing
                                ' summary. From here on, a failure of the list query itself leaves
                                ' CountOggettiCopiati at 0, and no summary line is written.
                                If Not (SwRALBETOErrore) Then

                                    'Write down the query delay on the log
                                    ScriviRitardoQuery(ChiaveRALBETO, SleepThreadTimeOut, SQLSelectRALBETO, "")

                                    'Cattura l'elenco dei computer da aggiornare
                                    Try
                                        SQLDataReaderRALBETO = SQLCommandRALBETO.EndExecuteReader(ChiaveRALBETO)
                                    Catch ExcSQL As Exception
                                        ' An End failure on the list query gets the same text as
                                        ' one on the count query, so the two are told apart only
                                        ' by their order in the log.
                                        SwRALBETOErrore = True
                                        MessaggioErrore = My.Resources.Resources.EndExecuteReader_fallito & ". "
                                        MessaggioErrore &= My.Resources.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ExcSQL.Message & "."
                                        Me.LogEventi.ScriviRigaLog(BrariDex.Trace.TipoTrace.TRACE_NO, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                        StatoServizioEsecuzioneAggiornamento = ReturnGestioneEsecuzioneServizio.SERVIZIO_INTERROTTO_INASPETTATAMENTE
                                    End Try

                                    ' Entered with a reader over the machine list.
                                    ' CountOggettiLetti starts again at 0 and is used only for
                                    ' progress. The final check instead compares the writers'
                                    ' successes with the count query's result.
                                    If Not (SwRALBETOErrore) Then

                                        'Inizializza il contatore degli oggetti letti
                                        CountOggettiLetti = 0

                                        ' After the loop this reader is closed by the With block.
                                        ' On the path through the loop's catch, the Close of
                                        ' SQLConnRALBETO further down ends the connection together
                                        ' with the reader still open on it.
                                        With SQLDataReaderRALBETO
                                            ' When the list is empty, the loop is skipped and the
                                            ' summary reports 0 of the counted objects. Because
                                            ' the count was greater than zero, the comparison
                                            ' below then treats the run as having errors.
                                            If .HasRows Then
                                                ' One iteration per machine row, in Name0 order.
                                                ' Every per-machine failure is handled inside the
                                                ' iteration, so the loop ends early only when an
                                                ' exception reaches the catch around it.
                                                While .Read()

                                                    'Aggiorna la percentuale di avanzamento
                                                    CountOggettiLetti += 1
                                                    ' Progress is the share of rows read so far, floored
                                                    ' rather than rounded. For example, 2 rows read out
                                                    ' of 3 counted gives 2 / 3 * 100 = 66.67, and Int
                                                    ' turns that into 66. The "/" operator on two Long
                                                    ' values yields a Double, so there is no integer
                                                    ' truncation before the multiplication. Division by
                                                    ' zero cannot happen because this loop is only
                                                    ' entered when CountOggettiDaCopiare is greater than
                                                    ' zero. The count and the list come from two
                                                    ' separate queries, so the list can return more rows
                                                    ' than were counted. In that case the value goes
                                                    ' past 100: for example, 152 rows read against 150
                                                    ' counted gives 101.
                                                    PercentualeEsecuzioneServizioAggiornamento = CInt(Int(CountOggettiLetti / CountOggettiDaCopiare * 100))

                                                    'Legge i dati principali della macchina
                                                    ObjMacchinaComputer = New OggettoHardware
                                                    ' The four main columns are read in column order. A
                                                    ' failed read gives a fallback value, and the
                                                    ' iteration continues with the next column.
                                                    Try
                                                        ' Every column is read inside its own Try. A NULL,
                                                        ' for which SqlDataReader.GetString and GetInt32
                                                        ' throw, gives a default value instead of dropping
                                                        ' the machine. If the id cannot be read it becomes
                                                        ' 0, and every detail query of this machine then
                                                        ' looks up MachineID 0.
                                                        ObjMacchinaComputer.RALBETOMachineID = .GetInt32(0)
                                                    Catch ExcSQL As Exception
                                                        ' With id 0, every detail WHERE clause becomes
                                                        ' MachineID = 0 or ItemKey = 0, so the machine is
                                                        ' filled only from rows stored under that id, if
                                                        ' there are any.
                                                        ObjMacchinaComputer.RALBETOMachineID = 0
                                                    End Try
                                                    Try
                                                        ' The trimmed NetBIOS name is also the name that
                                                        ' appears in every detail error message for this
                                                        ' machine.
                                                        ObjMacchinaComputer.NomeNetBIOS = Trim(.GetString(1))
                                                    Catch ExcSQL As Exception
                                                        ' An empty NetBIOS name does not stop the machine:
                                                        ' it still goes through every detail block and
                                                        ' reaches the writer, and the detail error messages
                                                        ' quote it as ''.
                                                        ObjMacchinaComputer.NomeNetBIOS = ""
                                                    End Try
                                                    Try
                                                        ' An empty domain still forms a description,
                                                        ' "[\name]", in NetBIOS mode.
                                                        ObjMacchinaComputer.DominioWorkgroup = Trim(.GetString(2))
                                                    Catch ExcSQL As Exception
                                                        ' An empty domain is passed unchanged to the writer,
                                                        ' which also receives DominioWorkGroupLimite.
                                                        ObjMacchinaComputer.DominioWorkgroup = ""
                                                    End Try
                                                    Try
                                                        ' GetDateTime returns the stored value with
                                                        ' DateTimeKind.Unspecified and no conversion. The
                                                        ' future-date check below therefore compares it
                                                        ' directly with this server's local clock.
                                                        DataRilevamentoRALBETO = .GetDateTime(3)
                                                    Catch ExcSQL As Exception
                                                        ' When the scan date cannot be read, it falls back
                                                        ' to the sentinel. The year, month and day below are
                                                        ' then taken from that sentinel, and the machine is
                                                        ' still imported.
                                                        DataRilevamentoRALBETO = DATA_DUMMY
                                                    End Try
                                                    ' The year is stored as read, without the narrowing
                                                    ' applied to month and day below.
                                                    ObjMacchinaComputer.AnnoRilevazione = DataRilevamentoRALBETO.Year
                                                    ' Month is 1 to 12 and Day is 1 to 31, so CByte
                                                    ' never overflows here.
                                                    ObjMacchinaComputer.MeseRilevazione = CByte(DataRilevamentoRALBETO.Month)
                                                    ' Only year, month and day are copied to the object;
                                                    ' the hours and minutes of the scan time are used
                                                    ' only for the future-date check and the warning
                                                    ' text.
                                                    ObjMacchinaComputer.GiornoRilevazione = CByte(DataRilevamentoRALBETO.Day)

                                                    'Definisce la descrizione della macchina in base al tipo di aggiornamento
                                                    If TipoAggiornamento = TipoAggiornamento.AGGIORNA_NET_BIOS Then
                                                        ' In MAC mode the MAC query has not run yet for this
                                                        ' machine. The text therefore holds the MAC value
                                                        ' the new OggettoHardware starts with; it is built
                                                        ' again once the MAC query has read the address.
                                                        ' This text is passed to ScriviRitardoQuery for
                                                        ' every detail query of the machine.
                                                        DescrizioneMacchina = "[" & ObjMacchinaComputer.DominioWorkgroup & "\" & ObjMacchinaComputer.NomeNetBIOS & "]"
                                                    Else
                                                        ' In any mode other than AGGIORNA_NET_BIOS, the
                                                        ' description joins MAC and name with a colon, for
                                                        ' example "[AABBCCDDEEFF:PC01]" after the MAC block.
                                                        ' NetBIOS mode joins domain and name with a
                                                        ' backslash, as in "[WORKGROUP\PC01]".
                                                        DescrizioneMacchina = "[" & ObjMacchinaComputer.IndirizzoMAC & ":" & ObjMacchinaComputer.NomeNetBIOS & "]"
                                                    End If
                                                    ' Starts the per-machine log entries. This line and
                                                    ' the future-date warning are the only ones here
                                                    ' logged with TRACE_INFO; failures use TRACE_NO.
                                                    MessaggioErrore = My.Resources.Resources.Inizio_aggiornamento_oggetto & " " & DescrizioneMacchina & "."
                                                    Me.LogEventi.ScriviRigaLog(BrariDex.Trace.TipoTrace.TRACE_INFO, TipoRigaLog.TIPO_INFO, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

                                                    'Verifica se la data di rilevazione è nel futuro
                                                    If DataRilevamentoRALBETO > Date.Now Then
                                                        ' The scan time from RALBETO is compared with this
                                                        ' server's clock. A future date only causes a
                                                        ' warning; the machine is still imported with that
                                                        ' date.
                                                        MessaggioErrore = My.Resources.Resources.Attenzione_L_oggetto & " " & DescrizioneMacchina & " " & My.Resources.Resources.è_stato_rilevato_da_RALBETO_SCCM_in_una_data_futura & " (" & Format(DataRilevamentoRALBETO, FORMATO_DATA_ORA_LUNGA) & "). " & My.Resources.Resources.Potrebbero_esserci_errori_nella_rilevazione_di_RALBETO_SCCM
                                                        ' Logged as TIPO_WARNING rather than critical. The
                                                        ' warning affects neither the returned status nor
                                                        ' the copied count.
                                                        Me.LogEventi.ScriviRigaLog(BrariDex.Trace.TipoTrace.TRACE_INFO, TipoRigaLog.TIPO_WARNING, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                    End If

                                                    'Apre la seconda connessione al database RALBETO per i dati di dettaglio
                                                    SwConnessioneDettaglioErrore = False
                                                    ' The machine list reader stays open on SQLConnRALBETO
                                                    ' for the whole loop. A connection carries one open
                                                    ' reader at a time, so the detail queries need a
                                                    ' connection of their own. That connection is opened
                                                    ' and closed once per machine. If it cannot be
                                                    ' opened, the machine is skipped completely: no
                                                    ' detail is read, nothing is written to LanleRix, and
                                                    ' it is not counted as copied, which makes the final
                                                    ' summary report errors.
                                                    SQLConnRALBETODettaglio = New SqlConnection(SP.StringaConnessioneAsincrona(NomeServerRALBETO, NomeDataBaseRALBETO))
                                                    ' Open failures are caught here for each machine. A
                                                    ' detail connection problem for one machine
                                                    ' therefore never reaches the outer catch, and the
                                                    ' loop moves on to the next row.
                                                    Try
                                                        ' Each machine opens its own connection from the
                                                        ' same asynchronous connection string as the main
                                                        ' one.
                                                        SQLConnRALBETODettaglio.Open()
                                                    Catch ExcSQL As Exception
                                                        ' Keeps the whole detail section for this machine
                                                        ' from running, including the Close of the detail
                                                        ' connection, which was never opened.
                                                        SwConnessioneDettaglioErrore = True
                                                        ' The message names the machine by its description,
                                                        ' while the per-query messages below quote only the
                                                        ' NetBIOS name.
                                                        MessaggioErrore = My.Resources.Resources.Errori_durante_l_apertura_della_seconda_connessione_con_il_server_RALBETO_per_i_dati_dell_oggetto & " " & DescrizioneMacchina & ". "
                                                        MessaggioErrore &= My.Resources.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ExcSQL.Message & "."
                                                        Me.LogEventi.ScriviRigaLog(BrariDex.Trace.TipoTrace.TRACE_NO, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                    End Try

                                                    ' Every detail block and the final write are nested
                                                    ' inside this check, so all of them run against the
                                                    ' connection opened just above.
                                                    If Not (SwConnessioneDettaglioErrore) Then

                                                        'Recupera i dati del sistema operativo
                                                        SwDettaglioErrore = False
                                                        ' Four columns are read by position from the
                                                        ' operating system table: caption 0, version 1,
                                                        ' service pack 2, language code 3. Reordering the
                                                        ' SELECT list means changing the ordinal reads
                                                        ' below.
                                                        SQLSelectRALBETODettaglio = "Select Caption0, Version0, CSDVersion0, OSLanguage00"
                                                        SQLSelectRALBETODettaglio &= " from Operating_System_DATA"
                                                        ' RALBETOMachineID is an integer, so it goes into the
                                                        ' SQL text as plain digits with no quoting.
                                                        SQLSelectRALBETODettaglio = SQLSelectRALBETODettaglio & " where MachineID = " & ObjMacchinaComputer.RALBETOMachineID
                                                        SQLCommandRALBETODettaglio = New SqlCommand(SQLSelectRALBETODettaglio, SQLConnRALBETODettaglio)
                                                        Try
                                                            ChiaveRALBETO = SQLCommandRALBETODettaglio.BeginExecuteReader
                                                        Catch ExcSQL As Exception
                                                            ' A failed start leaves the object's OS fields at
                                                            ' their initial values. This first block is not
                                                            ' guarded by a connection-state test, because the
                                                            ' connection has just been opened.
                                                            SwDettaglioErrore = True
                                                            ' Quotes the NetBIOS name in single quotes after the
                                                            ' resource text. Every later block builds its
                                                            ' messages the same way, each with its own resource
                                                            ' key.
                                                            MessaggioErrore = My.Resources.Resources.BeginExecuteReader_fallito_durante_il_recupero_dei_dati_del_sistema_operativo_per_il_computer & " '" & ObjMacchinaComputer.NomeNetBIOS & "'. "
                                                            MessaggioErrore &= My.Resources.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ExcSQL.Message & "."
                                                            Me.LogEventi.ScriviRigaLog(BrariDex.Trace.TipoTrace.TRACE_NO, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                        End Try
                                                        If Not (SwDettaglioErrore) Then
                                                            ' Detail queries pass the machine description to
                                                            ' ScriviRitardoQuery; the two main queries pass an
                                                            ' empty string.
                                                            ScriviRitardoQuery(ChiaveRALBETO, SleepThreadTimeOut, SQLSelectRALBETODettaglio, DescrizioneMacchina)
                                                            Try
                                                                SQLDataReaderRALBETODettaglio = SQLCommandRALBETODettaglio.EndExecuteReader(ChiaveRALBETO)
                                                            Catch ExcSQL As Exception
                                                                ' When EndExecuteReader fails, no reader was
                                                                ' obtained, so the With block that would close it is
                                                                ' skipped and this path leaves no detail reader
                                                                ' open.
                                                                SwDettaglioErrore = True
                                                                MessaggioErrore = My.Resources.Resources.EndExecuteReader_fallito_durante_il_recupero_dei_dati_del_sistema_operativo_per_il_computer & " '" & ObjMacchinaComputer.NomeNetBIOS & "'. "
                                                                MessaggioErrore &= My.Resources.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ExcSQL.Message & "."
                                                                Me.LogEventi.ScriviRigaLog(BrariDex.Trace.TipoTrace.TRACE_NO, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                            End Try
                                                            If Not (SwDettaglioErrore) Then
                                                                With SQLDataReaderRALBETODettaglio
                                                                    ' A machine with no OS row keeps the name, version,
                                                                    ' service pack and language that a new
                                                                    ' OggettoHardware starts with, because none of them
                                                                    ' is reset here.
                                                                    If .HasRows Then
                                                                        ' Every field is overwritten for each row, so if a
                                                                        ' machine has several OS rows, the last one returned
                                                                        ' wins. The query has no ORDER BY, so which row that
                                                                        ' is depends on the server.
                                                                        While .Read()
                                                                            Try
                                                                                ' The caption is trimmed before the vendor-prefix
                                                                                ' test below, so leading spaces do not stop the
                                                                                ' prefix from being found.
                                                                                ObjMacchinaComputer.NomeSistemaOperativo = Trim(.GetString(0))
                                                                            Catch ExcSQL As Exception
                                                                                ' An empty caption fails the prefix test below,
                                                                                ' because Left of an empty string is empty, so the
                                                                                ' Right call is never reached with a negative
                                                                                ' length.
                                                                                ObjMacchinaComputer.NomeSistemaOperativo = ""
                                                                            End Try
                                                                            'Elimina il prefisso del produttore dal nome del sistema operativo
                                                                            If UCase(Left(ObjMacchinaComputer.NomeSistemaOperativo, 9)) = "MICROSOFT" Then
                                                                                ' Removes a leading "Microsoft" in any letter case,
                                                                                ' then trims. For example, "Microsoft Windows
                                                                                ' Server" becomes "Windows Server". A name of 9
                                                                                ' characters or fewer that is not that word is left
                                                                                ' unchanged.
                                                                                ObjMacchinaComputer.NomeSistemaOperativo = Trim(Right(ObjMacchinaComputer.NomeSistemaOperativo, Len(ObjMacchinaComputer.NomeSistemaOperativo) - 9))
                                                                            End If
                                                                            Try
                                                                                ' System.Version needs two to four numeric parts
                                                                                ' separated by dots. For example, "6.1.7601" parses,
                                                                                ' but a NULL or non-numeric text falls back to
                                                                                ' 1.0.0.
                                                                                ObjMacchinaComputer.RALBETOVersion = New Version(Trim(.GetString(1)))
                                                                            Catch ExcSQL As Exception
                                                                                ' The fallback 1.0.0 keeps RALBETOVersion non-empty for
                                                                                ' the LanleRix writers.
                                                                                ObjMacchinaComputer.RALBETOVersion = New Version("1.0.0")
                                                                            End Try
                                                                            Try
                                                                                ' The service pack text is trimmed before it is
                                                                                ' stored; a NULL column becomes an empty string.
                                                                                ObjMacchinaComputer.ServicePackSistemaOperativo = Trim(.GetString(2))
                                                                            Catch ExcSQL As Exception
                                                                                ObjMacchinaComputer.ServicePackSistemaOperativo = ""
                                                                            End Try
                                                                            Try
                                                                                ' GetInt32 does not convert: a NULL or a column that
                                                                                ' is not a SQL int throws, and the catch stores 0.
                                                                                ObjMacchinaComputer.CodiceNumericoLinguaSistemaOperativo = .GetInt32(3)
                                                                            Catch ExcSQL As Exception
                                                                                ObjMacchinaComputer.CodiceNumericoLinguaSistemaOperativo = 0
                                                                            End Try
                                                                        End While
                                                                    End If
                                                                    ' Each detail reader must be closed before the next
                                                                    ' SqlCommand runs on the same connection. With a
                                                                    ' reader still open, the next BeginExecuteReader
                                                                    ' fails because the connection already has an active
                                                                    ' DataReader.
                                                                    .Close()
                                                                End With
                                                            End If
                                                        End If

                                                        'Recupera l'elenco dei servizi
                                                        If SQLConnRALBETODettaglio.State = ConnectionState.Open Then
                                                            ' Every detail block after the first checks the
                                                            ' connection state, not the error flag. A failed
                                                            ' query in one block does not stop the later blocks,
                                                            ' but some server errors close the connection, and
                                                            ' then all remaining blocks and the final write are
                                                            ' skipped for this machine. SwDettaglioErrore is
                                                            ' reset at the start of each block, so it only ever
                                                            ' describes the current block.
                                                            SwDettaglioErrore = False
                                                            ' Four service columns are read by position: name 0,
                                                            ' display name 1, start mode 2, account 3.
                                                            SQLSelectRALBETODettaglio = "Select Name0, DisplayName0, StartMode0, StartName0"
                                                            SQLSelectRALBETODettaglio &= " from Services_DATA"
                                                            SQLSelectRALBETODettaglio = SQLSelectRALBETODettaglio & " where MachineID = " & ObjMacchinaComputer.RALBETOMachineID
                                                            SQLCommandRALBETODettaglio = New SqlCommand(SQLSelectRALBETODettaglio, SQLConnRALBETODettaglio)
                                                            Try
                                                                ChiaveRALBETO = SQLCommandRALBETODettaglio.BeginExecuteReader
                                                            Catch ExcSQL As Exception
                                                                SwDettaglioErrore = True
                                                                MessaggioErrore = My.Resources.Resources.BeginExecuteReader_fallito_durante_il_recupero_dell_elenco_dei_servizi_per_il_computer & " '" & ObjMacchinaComputer.NomeNetBIOS & "'. "
                                                                MessaggioErrore &= My.Resources.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ExcSQL.Message & "."
                                                                Me.LogEventi.ScriviRigaLog(BrariDex.Trace.TipoTrace.TRACE_NO, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                            End Try
                                                            If Not (SwDettaglioErrore) Then
                                                                ScriviRitardoQuery(ChiaveRALBETO, SleepThreadTimeOut, SQLSelectRALBETODettaglio, DescrizioneMacchina)
                                                                Try
                                                                    SQLDataReaderRALBETODettaglio = SQLCommandRALBETODettaglio.EndExecuteReader(ChiaveRALBETO)
                                                                Catch ExcSQL As Exception
                                                                    SwDettaglioErrore = True
                                                                    MessaggioErrore = My.Resources.Resources.EndExecuteReader_fallito_durante_il_recupero_dell_elenco_dei_servizi_per_il_computer & " '" & ObjMacchinaComputer.NomeNetBIOS & "'. "
                                                                    MessaggioErrore &= My.Resources.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ExcSQL.Message & "."
                                                                    Me.LogEventi.ScriviRigaLog(BrariDex.Trace.TipoTrace.TRACE_NO, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                End Try
                                                                If Not (SwDettaglioErrore) Then
                                                                    With SQLDataReaderRALBETODettaglio
                                                                        If .HasRows Then
                                                                            While .Read()
                                                                                ' Unlike the OS block, services accumulate. Every
                                                                                ' row becomes its own object and is appended, so a
                                                                                ' machine can carry any number of services.
                                                                                ServizioDemone = New OggettoHardwareServizioDemone
                                                                                Try
                                                                                    ServizioDemone.ServiceName = .GetString(0)
                                                                                Catch ExcSQL As Exception
                                                                                    ServizioDemone.ServiceName = ""
                                                                                End Try
                                                                                Try
                                                                                    ' The display name, start mode and account are also
                                                                                    ' stored untrimmed, and none of them decides whether
                                                                                    ' the service is kept.
                                                                                    ServizioDemone.DisplayName = .GetString(1)
                                                                                Catch ExcSQL As Exception
                                                                                    ServizioDemone.DisplayName = ""
                                                                                End Try
                                                                                Try
                                                                                    ServizioDemone.StartMode = .GetString(2)
                                                                                Catch ExcSQL As Exception
                                                                                    ServizioDemone.StartMode = ""
                                                                                End Try
                                                                                Try
                                                                                    ServizioDemone.StartName = .GetString(3)
                                                                                Catch ExcSQL As Exception
                                                                                    ServizioDemone.StartName = ""
                                                                                End Try
                                                                                ' The service name is checked after trimming but
                                                                                ' stored as read. A service with a NULL or blank
                                                                                ' name is left out, while its other NULL fields only
                                                                                ' become empty strings.
                                                                                If Trim(ServizioDemone.ServiceName) <> "" Then
                                                                                    ' AggiungiServizio is called once for each accepted
                                                                                    ' row. Nothing here checks whether a service with
                                                                                    ' the same name was already added.
                                                                                    ObjMacchinaComputer.AggiungiServizio(ServizioDemone)
                                                                                End If
                                                                            End While
                                                                        End If
                                                                        .Close()
                                                                    End With
                                                                End If
                                                            End If
                                                        End If

                                                        'Recupera le unità CD-ROM
                                                        If SQLConnRALBETODettaglio.State = ConnectionState.Open Then
                                                            SwDettaglioErrore = False
                                                            ' Each component block names the single column its
                                                            ' own query selects. This one reads Description00,
                                                            ' while the disk and network card blocks read
                                                            ' Description0.
                                                            SQLSelectRALBETODettaglio = "Select Description00"
                                                            SQLSelectRALBETODettaglio &= " from CD_ROM_DATA"
                                                            SQLSelectRALBETODettaglio = SQLSelectRALBETODettaglio & " where MachineID = " & ObjMacchinaComputer.RALBETOMachineID
                                                            SQLCommandRALBETODettaglio = New SqlCommand(SQLSelectRALBETODettaglio, SQLConnRALBETODettaglio)
                                                            Try
                                                                ChiaveRALBETO = SQLCommandRALBETODettaglio.BeginExecuteReader
                                                            Catch ExcSQL As Exception
                                                                SwDettaglioErrore = True
                                                                MessaggioErrore = My.Resources.Resources.BeginExecuteReader_fallito_durante_il_recupero_dei_dati_per_le_unità_CD_ROM_per_il_computer & " '" & ObjMacchinaComputer.NomeNetBIOS & "'. "
                                                                MessaggioErrore &= My.Resources.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ExcSQL.Message & "."
                                                                Me.LogEventi.ScriviRigaLog(BrariDex.Trace.TipoTrace.TRACE_NO, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                            End Try
                                                            If Not (SwDettaglioErrore) Then
                                                                ScriviRitardoQuery(ChiaveRALBETO, SleepThreadTimeOut, SQLSelectRALBETODettaglio, DescrizioneMacchina)
                                                                Try
                                                                    SQLDataReaderRALBETODettaglio = SQLCommandRALBETODettaglio.EndExecuteReader(ChiaveRALBETO)
                                                                Catch ExcSQL As Exception
                                                                    SwDettaglioErrore = True
                                                                    MessaggioErrore = My.Resources.Resources.EndExecuteReader_fallito_durante_il_recupero_dei_dati_per_le_unità_CD_ROM_per_il_computer & " '" & ObjMacchinaComputer.NomeNetBIOS & "'. "
                                                                    MessaggioErrore &= My.Resources.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ExcSQL.Message & "."
                                                                    Me.LogEventi.ScriviRigaLog(BrariDex.Trace.TipoTrace.TRACE_NO, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                End Try
                                                                If Not (SwDettaglioErrore) Then
                                                                    With SQLDataReaderRALBETODettaglio
                                                                        If .HasRows Then
                                                                            While .Read()
                                                                                ObjComponenteHardware = New OggettoHardwareComponenteHardware
                                                                                ' Each block tags its components with its own fixed
                                                                                ' DriverClass text. The same description under a
                                                                                ' different tag is a different component.
                                                                                ObjComponenteHardware.DriverClass = "CDROM"
                                                                                Try
                                                                                    ' GetString and AggiungiComponenteHardware are in
                                                                                    ' the same Try. A NULL description therefore drops
                                                                                    ' the component instead of adding it with an empty
                                                                                    ' text. The same rule holds for every component
                                                                                    ' block below.
                                                                                    ObjComponenteHardware.Descrizione = Trim(.GetString(0))
                                                                                    ' Components from every block go through the same
                                                                                    ' AggiungiComponenteHardware call, and only their
                                                                                    ' DriverClass tag tells them apart.
                                                                                    ObjMacchinaComputer.AggiungiComponenteHardware(ObjComponenteHardware)
                                                                                Catch ExcSQL As Exception
                                                                                End Try
                                                                            End While
                                                                        End If
                                                                        .Close()
                                                                    End With
                                                                End If
                                                            End If
                                                        End If

                                                        'Recupera il login utente e la descrizione del computer
                                                        If SQLConnRALBETODettaglio.State = ConnectionState.Open Then
                                                            SwDettaglioErrore = False
                                                            ' User name and description come from the same row.
                                                            ' The user fills a machine field, and the
                                                            ' description becomes a component.
                                                            SQLSelectRALBETODettaglio = "Select UserName0, Description0"
                                                            SQLSelectRALBETODettaglio &= " from Computer_System_DATA"
                                                            SQLSelectRALBETODettaglio = SQLSelectRALBETODettaglio & " where MachineID = " & ObjMacchinaComputer.RALBETOMachineID
                                                            SQLCommandRALBETODettaglio = New SqlCommand(SQLSelectRALBETODettaglio, SQLConnRALBETODettaglio)
                                                            Try
                                                                ChiaveRALBETO = SQLCommandRALBETODettaglio.BeginExecuteReader
                                                            Catch ExcSQL As Exception
                                                                SwDettaglioErrore = True
                                                                MessaggioErrore = My.Resources.Resources.BeginExecuteReader_fallito_durante_il_recupero_del_login_utente_per_il_computer & " '" & ObjMacchinaComputer.NomeNetBIOS & "'. "
                                                                MessaggioErrore &= My.Resources.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ExcSQL.Message & "."
                                                                Me.LogEventi.ScriviRigaLog(BrariDex.Trace.TipoTrace.TRACE_NO, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                            End Try
                                                            If Not (SwDettaglioErrore) Then
                                                                ScriviRitardoQuery(ChiaveRALBETO, SleepThreadTimeOut, SQLSelectRALBETODettaglio, DescrizioneMacchina)
                                                                Try
                                                                    SQLDataReaderRALBETODettaglio = SQLCommandRALBETODettaglio.EndExecuteReader(ChiaveRALBETO)
                                                                Catch ExcSQL As Exception
                                                                    SwDettaglioErrore = True
                                                                    MessaggioErrore = My.Resources.Resources.EndExecuteReader_fallito_durante_il_recupero_del_login_utente_per_il_computer & " '" & ObjMacchinaComputer.NomeNetBIOS & "'. "
                                                                    MessaggioErrore &= My.Resources.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ExcSQL.Message & "."
                                                                    Me.LogEventi.ScriviRigaLog(BrariDex.Trace.TipoTrace.TRACE_NO, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                End Try
                                                                If Not (SwDettaglioErrore) Then
                                                                    With SQLDataReaderRALBETODettaglio
                                                                        If .HasRows Then
                                                                            ' With several rows, the login and the four fixed
                                                                            ' values are overwritten each time. A COMPUTER
                                                                            ' component is added for every row whose description
                                                                            ' can be read.
                                                                            While .Read()
                                                                                Try
                                                                                    ' The login is trimmed before EliminaDominio is
                                                                                    ' applied. A NULL user becomes an empty string, and
                                                                                    ' the row still adds its COMPUTER component.
                                                                                    ObjMacchinaComputer.LoginUtente = EliminaDominio(Trim(.GetString(0)))
                                                                                Catch ExcSQL As Exception
                                                                                    ' An empty login replaces any value read from an
                                                                                    ' earlier row of this table.
                                                                                    ObjMacchinaComputer.LoginUtente = ""
                                                                                End Try
                                                                                ObjComponenteHardware = New OggettoHardwareComponenteHardware
                                                                                ' The description column of Computer_System_DATA is
                                                                                ' stored as a component with this tag, not in a
                                                                                ' machine field.
                                                                                ObjComponenteHardware.DriverClass = "COMPUTER"
                                                                                Try
                                                                                    ObjComponenteHardware.Descrizione = Trim(.GetString(1))
                                                                                    ObjMacchinaComputer.AggiungiComponenteHardware(ObjComponenteHardware)
                                                                                Catch ExcSQL As Exception
                                                                                End Try
                                                                                ' These four fixed values are set only when a
                                                                                ' Computer_System_DATA row exists. A machine with no
                                                                                ' such row keeps whatever values a new
                                                                                ' OggettoHardware starts with.
                                                                                ObjMacchinaComputer.NumeroVCPU = 1
                                                                                ' Set to -1 for every row of this table; no RALBETO
                                                                                ' column supplies the domain role in this method.
                                                                                ObjMacchinaComputer.RALBETODomainRole = -1
                                                                                ObjMacchinaComputer.DescrizioneProduttore = ""
                                                                                ' Producer and model are cleared here and are not
                                                                                ' read from any RALBETO table in this method.
                                                                                ObjMacchinaComputer.DescrizioneModello = ""
                                                                            End While
                                                                        End If
                                                                        .Close()
                                                                    End With
                                                                End If
                                                            End If
                                                        End If

                                                        'Recupera i dischi fisici
                                                        If SQLConnRALBETODettaglio.State = ConnectionState.Open Then
                                                            SwDettaglioErrore = False
                                                            ' Only Description0 is selected, so each physical
                                                            ' disk becomes a DISKDRIVE component that carries
                                                            ' just that text.
                                                            SQLSelectRALBETODettaglio = "Select Description0"
                                                            SQLSelectRALBETODettaglio &= " from Disk_DATA"
                                                            SQLSelectRALBETODettaglio = SQLSelectRALBETODettaglio & " where MachineID = " & ObjMacchinaComputer.RALBETOMachineID
                                                            SQLCommandRALBETODettaglio = New SqlCommand(SQLSelectRALBETODettaglio, SQLConnRALBETODettaglio)
                                                            Try
                                                                ChiaveRALBETO = SQLCommandRALBETODettaglio.BeginExecuteReader
                                                            Catch ExcSQL As Exception
                                                                SwDettaglioErrore = True
                                                                MessaggioErrore = My.Resources.Resources.BeginExecuteReader_fallito_durante_il_recupero_dei_dati_per_i_dischi_fisici_per_il_computer & " '" & ObjMacchinaComputer.NomeNetBIOS & "'. "
                                                                MessaggioErrore &= My.Resources.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ExcSQL.Message & "."
                                                                Me.LogEventi.ScriviRigaLog(BrariDex.Trace.TipoTrace.TRACE_NO, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                            End Try
                                                            If Not (SwDettaglioErrore) Then
                                                                ScriviRitardoQuery(ChiaveRALBETO, SleepThreadTimeOut, SQLSelectRALBETODettaglio, DescrizioneMacchina)
                                                                Try
                                                                    SQLDataReaderRALBETODettaglio = SQLCommandRALBETODettaglio.EndExecuteReader(ChiaveRALBETO)
                                                                Catch ExcSQL As Exception
                                                                    SwDettaglioErrore = True
                                                                    MessaggioErrore = My.Resources.Resources.EndExecuteReader_fallito_durante_il_recupero_dei_dati_per_i_dischi_fisici_per_il_computer & " '" & ObjMacchinaComputer.NomeNetBIOS & "'. "
                                                                    MessaggioErrore &= My.Resources.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ExcSQL.Message & "."
                                                                    Me.LogEventi.ScriviRigaLog(BrariDex.Trace.TipoTrace.TRACE_NO, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                End Try
                                                                If Not (SwDettaglioErrore) Then
                                                                    With SQLDataReaderRALBETODettaglio
                                                                        If .HasRows Then
                                                                            While .Read()
                                                                                ObjComponenteHardware = New OggettoHardwareComponenteHardware
                                                                                ObjComponenteHardware.DriverClass = "DISKDRIVE"
                                                                                Try
                                                                                    ObjComponenteHardware.Descrizione = Trim(.GetString(0))
                                                                                    ObjMacchinaComputer.AggiungiComponenteHardware(ObjComponenteHardware)
                                                                                Catch ExcSQL As Exception
                                                                                End Try
                                                                            End While
                                                                        End If
                                                                        .Close()
                                                                    End With
                                                                End If
                                                            End If
                                                        End If

                                                        'Recupera le schede video
                                                        If SQLConnRALBETODettaglio.State = ConnectionState.Open Then
                                                            SwDettaglioErrore = False
                                                            ' Video controllers are read from their Name00
                                                            ' column rather than a description, so the DISPLAY
                                                            ' component text is the controller name.
                                                            SQLSelectRALBETODettaglio = "Select Name00"
                                                            SQLSelectRALBETODettaglio &= " from Video_Controller_DATA"
                                                            SQLSelectRALBETODettaglio = SQLSelectRALBETODettaglio & " where MachineID = " & ObjMacchinaComputer.RALBETOMachineID
                                                            SQLCommandRALBETODettaglio = New SqlCommand(SQLSelectRALBETODettaglio, SQLConnRALBETODettaglio)
                                                            Try
                                                                ChiaveRALBETO = SQLCommandRALBETODettaglio.BeginExecuteReader
                                                            Catch ExcSQL As Exception
                                                                SwDettaglioErrore = True
                                                                MessaggioErrore = My.Resources.Resources.BeginExecuteReader_fallito_durante_il_recupero_dei_dati_per_le_schede_video_per_il_computer & " '" & ObjMacchinaComputer.NomeNetBIOS & "'. "
                                                                MessaggioErrore &= My.Resources.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ExcSQL.Message & "."
                                                                Me.LogEventi.ScriviRigaLog(BrariDex.Trace.TipoTrace.TRACE_NO, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                            End Try
                                                            If Not (SwDettaglioErrore) Then
                                                                ScriviRitardoQuery(ChiaveRALBETO, SleepThreadTimeOut, SQLSelectRALBETODettaglio, DescrizioneMacchina)
                                                                Try
                                                                    SQLDataReaderRALBETODettaglio = SQLCommandRALBETODettaglio.EndExecuteReader(ChiaveRALBETO)
                                                                Catch ExcSQL As Exception
                                                                    SwDettaglioErrore = True
                                                                    MessaggioErrore = My.Resources.Resources.EndExecuteReader_fallito_durante_il_recupero_dei_dati_per_le_schede_video_per_il_computer & " '" & ObjMacchinaComputer.NomeNetBIOS & "'. "
                                                                    MessaggioErrore &= My.Resources.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ExcSQL.Message & "."
                                                                    Me.LogEventi.ScriviRigaLog(BrariDex.Trace.TipoTrace.TRACE_NO, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                End Try
                                                                If Not (SwDettaglioErrore) Then
                                                                    With SQLDataReaderRALBETODettaglio
                                                                        If .HasRows Then
                                                                            While .Read()
                                                                                ObjComponenteHardware = New OggettoHardwareComponenteHardware
                                                                                ObjComponenteHardware.DriverClass = "DISPLAY"
                                                                                Try
                                                                                    ObjComponenteHardware.Descrizione = Trim(.GetString(0))
                                                                                    ObjMacchinaComputer.AggiungiComponenteHardware(ObjComponenteHardware)
                                                                                Catch ExcSQL As Exception
                                                                                End Try
                                                                            End While
                                                                        End If
                                                                        .Close()
                                                                    End With
                                                                End If
                                                            End If
                                                        End If

                                                        'Recupera i dischi logici
                                                        If SQLConnRALBETODettaglio.State = ConnectionState.Open Then
                                                            SwDettaglioErrore = False
                                                            ' DeviceID is selected first but used second: the
                                                            ' ordinal reads below take the description from
                                                            ' position 1 and the device id from position 0.
                                                            SQLSelectRALBETODettaglio = "Select DeviceID0, Description0"
                                                            SQLSelectRALBETODettaglio &= " from Logical_Disk_DATA"
                                                            SQLSelectRALBETODettaglio = SQLSelectRALBETODettaglio & " where MachineID = " & ObjMacchinaComputer.RALBETOMachineID
                                                            SQLCommandRALBETODettaglio = New SqlCommand(SQLSelectRALBETODettaglio, SQLConnRALBETODettaglio)
                                                            Try
                                                                ChiaveRALBETO = SQLCommandRALBETODettaglio.BeginExecuteReader
                                                            Catch ExcSQL As Exception
                                                                SwDettaglioErrore = True
                                                                MessaggioErrore = My.Resources.Resources.BeginExecuteReader_fallito_durante_il_recupero_dei_dati_per_i_dischi_logici_per_il_computer & " '" & ObjMacchinaComputer.NomeNetBIOS & "'. "
                                                                MessaggioErrore &= My.Resources.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ExcSQL.Message & "."
                                                                Me.LogEventi.ScriviRigaLog(BrariDex.Trace.TipoTrace.TRACE_NO, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                            End Try
                                                            If Not (SwDettaglioErrore) Then
                                                                ScriviRitardoQuery(ChiaveRALBETO, SleepThreadTimeOut, SQLSelectRALBETODettaglio, DescrizioneMacchina)
                                                                Try
                                                                    SQLDataReaderRALBETODettaglio = SQLCommandRALBETODettaglio.EndExecuteReader(ChiaveRALBETO)
                                                                Catch ExcSQL As Exception
                                                                    SwDettaglioErrore = True
                                                                    MessaggioErrore = My.Resources.Resources.EndExecuteReader_fallito_durante_il_recupero_dei_dati_per_i_dischi_logici_per_il_computer & " '" & ObjMacchinaComputer.NomeNetBIOS & "'. "
                                                                    MessaggioErrore &= My.Resources.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ExcSQL.Message & "."
                                                                    Me.LogEventi.ScriviRigaLog(BrariDex.Trace.TipoTrace.TRACE_NO, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                End Try
                                                                If Not (SwDettaglioErrore) Then
                                                                    With SQLDataReaderRALBETODettaglio
                                                                        If .HasRows Then
                                                                            While .Read()
                                                                                ObjComponenteHardware = New OggettoHardwareComponenteHardware
                                                                                ObjComponenteHardware.DriverClass = "VOLUME"
                                                                                Try
                                                                                    ' Description and DeviceID are combined as
                                                                                    ' "Description (DeviceID)"; for example, "Local
                                                                                    ' Fixed Disk" and "C:" give "Local Fixed Disk (C:)".
                                                                                    ' A NULL in either column drops the volume.
                                                                                    ObjComponenteHardware.Descrizione = Trim(.GetString(1)) & " (" & Trim(.GetString(0)) & ")"
                                                                                    ObjMacchinaComputer.AggiungiComponenteHardware(ObjComponenteHardware)
                                                                                Catch ExcSQL As Exception
                                                                                End Try
                                                                            End While
                                                                        End If
                                                                        .Close()
                                                                    End With
                                                                End If
                                                            End If
                                                        End If

                                                        'Recupera le tastiere
                                                        If SQLConnRALBETODettaglio.State = ConnectionState.Open Then
                                                            SwDettaglioErrore = False
                                                            ' Keyboards are read from Description00, the same
                                                            ' column name the CD-ROM block uses.
                                                            SQLSelectRALBETODettaglio = "Select Description00"
                                                            SQLSelectRALBETODettaglio &= " from Keyboard_DATA"
                                                            SQLSelectRALBETODettaglio = SQLSelectRALBETODettaglio & " where MachineID = " & ObjMacchinaComputer.RALBETOMachineID
                                                            SQLCommandRALBETODettaglio = New SqlCommand(SQLSelectRALBETODettaglio, SQLConnRALBETODettaglio)
                                                            Try
                                                                ChiaveRALBETO = SQLCommandRALBETODettaglio.BeginExecuteReader
                                                            Catch ExcSQL As Exception
                                                                SwDettaglioErrore = True
                                                                MessaggioErrore = My.Resources.Resources.BeginExecuteReader_fallito_durante_il_recupero_dei_dati_per_le_tastiere_per_il_computer & " '" & ObjMacchinaComputer.NomeNetBIOS & "'. "
                                                                MessaggioErrore &= My.Resources.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ExcSQL.Message & "."
                                                                Me.LogEventi.ScriviRigaLog(BrariDex.Trace.TipoTrace.TRACE_NO, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                            End Try
                                                            If Not (SwDettaglioErrore) Then
                                                                ScriviRitardoQuery(ChiaveRALBETO, SleepThreadTimeOut, SQLSelectRALBETODettaglio, DescrizioneMacchina)
                                                                Try
                                                                    SQLDataReaderRALBETODettaglio = SQLCommandRALBETODettaglio.EndExecuteReader(ChiaveRALBETO)
                                                                Catch ExcSQL As Exception
                                                                    SwDettaglioErrore = True
                                                                    MessaggioErrore = My.Resources.Resources.EndExecuteReader_fallito_durante_il_recupero_dei_dati_per_le_tastiere_per_il_computer & " '" & ObjMacchinaComputer.NomeNetBIOS & "'. "
                                                                    MessaggioErrore &= My.Resources.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ExcSQL.Message & "."
                                                                    Me.LogEventi.ScriviRigaLog(BrariDex.Trace.TipoTrace.TRACE_NO, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                End Try
                                                                If Not (SwDettaglioErrore) Then
                                                                    With SQLDataReaderRALBETODettaglio
                                                                        If .HasRows Then
                                                                            While .Read()
                                                                                ObjComponenteHardware = New OggettoHardwareComponenteHardware
                                                                                ObjComponenteHardware.DriverClass = "KEYBOARD"
                                                                                Try
                                                                                    ObjComponenteHardware.Descrizione = Trim(.GetString(0))
                                                                                    ObjMacchinaComputer.AggiungiComponenteHardware(ObjComponenteHardware)
                                                                                Catch ExcSQL As Exception
                                                                                End Try
                                                                            End While
                                                                        End If
                                                                        .Close()
                                                                    End With
                                                                End If
                                                            End If
                                                        End If

                                                        'Recupera i mouse
                                                        If SQLConnRALBETODettaglio.State = ConnectionState.Open Then
                                                            SwDettaglioErrore = False
                                                            ' Mice are described by their Name0 column, and each
                                                            ' row becomes a MOUSE component.
                                                            SQLSelectRALBETODettaglio = "Select Name0"
                                                            SQLSelectRALBETODettaglio &= " from Mouse_DATA"
                                                            SQLSelectRALBETODettaglio = SQLSelectRALBETODettaglio & " where MachineID = " & ObjMacchinaComputer.RALBETOMachineID
                                                            SQLCommandRALBETODettaglio = New SqlCommand(SQLSelectRALBETODettaglio, SQLConnRALBETODettaglio)
                                                            Try
                                                                ChiaveRALBETO = SQLCommandRALBETODettaglio.BeginExecuteReader
                                                            Catch ExcSQL As Exception
                                                                SwDettaglioErrore = True
                                                                MessaggioErrore = My.Resources.Resources.BeginExecuteReader_fallito_durante_il_recupero_dei_dati_per_i_mouse_per_il_computer & " '" & ObjMacchinaComputer.NomeNetBIOS & "'. "
                                                                MessaggioErrore &= My.Resources.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ExcSQL.Message & "."
                                                                Me.LogEventi.ScriviRigaLog(BrariDex.Trace.TipoTrace.TRACE_NO, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                            End Try
                                                            If Not (SwDettaglioErrore) Then
                                                                ScriviRitardoQuery(ChiaveRALBETO, SleepThreadTimeOut, SQLSelectRALBETODettaglio, DescrizioneMacchina)
                                                                Try
                                                                    SQLDataReaderRALBETODettaglio = SQLCommandRALBETODettaglio.EndExecuteReader(ChiaveRALBETO)
                                                                Catch ExcSQL As Exception
                                                                    SwDettaglioErrore = True
                                                                    MessaggioErrore = My.Resources.Resources.EndExecuteReader_fallito_durante_il_recupero_dei_dati_per_i_mouse_per_il_computer & " '" & ObjMacchinaComputer.NomeNetBIOS & "'. "
                                                                    MessaggioErrore &= My.Resources.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ExcSQL.Message & "."
                                                                    Me.LogEventi.ScriviRigaLog(BrariDex.Trace.TipoTrace.TRACE_NO, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                End Try
                                                                If Not (SwDettaglioErrore) Then
                                                                    With SQLDataReaderRALBETODettaglio
                                                                        If .HasRows Then
                                                                            While .Read()
                                                                                ObjComponenteHardware = New OggettoHardwareComponenteHardware
                                                                                ObjComponenteHardware.DriverClass = "MOUSE"
                                                                                Try
                                                                                    ObjComponenteHardware.Descrizione = Trim(.GetString(0))
                                                                                    ObjMacchinaComputer.AggiungiComponenteHardware(ObjComponenteHardware)
                                                                                Catch ExcSQL As Exception
                                                                                End Try
                                                                            End While
                                                                        End If
                                                                        .Close()
                                                                    End With
                                                                End If
                                                            End If
                                                        End If

                                                        'Recupera le schede di rete
                                                        If SQLConnRALBETODettaglio.State = ConnectionState.Open Then
                                                            SwDettaglioErrore = False
                                                            ' Adds one NET component per network card row. The
                                                            ' interface block near the end reads the same
                                                            ' Netcard_DATA table again for names and MACs,
                                                            ' joined with Network_DATA.
                                                            SQLSelectRALBETODettaglio = "Select Description0"
                                                            SQLSelectRALBETODettaglio &= " from Netcard_DATA"
                                                            SQLSelectRALBETODettaglio = SQLSelectRALBETODettaglio & " where MachineID = " & ObjMacchinaComputer.RALBETOMachineID
                                                            SQLCommandRALBETODettaglio = New SqlCommand(SQLSelectRALBETODettaglio, SQLConnRALBETODettaglio)
                                                            Try
                                                                ChiaveRALBETO = SQLCommandRALBETODettaglio.BeginExecuteReader
                                                            Catch ExcSQL As Exception
                                                                SwDettaglioErrore = True
                                                                MessaggioErrore = My.Resources.Resources.BeginExecuteReader_fallito_durante_il_recupero_dei_dati_per_le_schede_di_rete_per_il_computer & " '" & ObjMacchinaComputer.NomeNetBIOS & "'. "
                                                                MessaggioErrore &= My.Resources.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ExcSQL.Message & "."
                                                                Me.LogEventi.ScriviRigaLog(BrariDex.Trace.TipoTrace.TRACE_NO, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                            End Try
                                                            If Not (SwDettaglioErrore) Then
                                                                ScriviRitardoQuery(ChiaveRALBETO, SleepThreadTimeOut, SQLSelectRALBETODettaglio, DescrizioneMacchina)
                                                                Try
                                                                    SQLDataReaderRALBETODettaglio = SQLCommandRALBETODettaglio.EndExecuteReader(ChiaveRALBETO)
                                                                Catch ExcSQL As Exception
                                                                    SwDettaglioErrore = True
                                                                    MessaggioErrore = My.Resources.Resources.EndExecuteReader_fallito_durante_il_recupero_dei_dati_per_le_schede_di_rete_per_il_computer & " '" & ObjMacchinaComputer.NomeNetBIOS & "'. "
                                                                    MessaggioErrore &= My.Resources.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ExcSQL.Message & "."
                                                                    Me.LogEventi.ScriviRigaLog(BrariDex.Trace.TipoTrace.TRACE_NO, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                End Try
                                                                If Not (SwDettaglioErrore) Then
                                                                    With SQLDataReaderRALBETODettaglio
                                                                        If .HasRows Then
                                                                            While .Read()
                                                                                ObjComponenteHardware = New OggettoHardwareComponenteHardware
                                                                                ObjComponenteHardware.DriverClass = "NET"
                                                                                Try
                                                                                    ObjComponenteHardware.Descrizione = Trim(.GetString(0))
                                                                                    ObjMacchinaComputer.AggiungiComponenteHardware(ObjComponenteHardware)
                                                                                Catch ExcSQL As Exception
                                                                                End Try
                                                                            End While
                                                                        End If
                                                                        .Close()
                                                                    End With
                                                                End If
                                                            End If
                                                        End If

                                                        'Recupera le porte parallele
                                                        If SQLConnRALBETODettaglio.State = ConnectionState.Open Then
                                                            SwDettaglioErrore = False
                                                            ' Parallel ports are described by their Name0
                                                            ' column, and each row becomes a PORTS component.
                                                            SQLSelectRALBETODettaglio = "Select Name0"
                                                            SQLSelectRALBETODettaglio &= " from Parallel_Port_DATA"
                                                            SQLSelectRALBETODettaglio = SQLSelectRALBETODettaglio & " where MachineID = " & ObjMacchinaComputer.RALBETOMachineID
                                                            SQLCommandRALBETODettaglio = New SqlCommand(SQLSelectRALBETODettaglio, SQLConnRALBETODettaglio)
                                                            Try
                                                                ChiaveRALBETO = SQLCommandRALBETODettaglio.BeginExecuteReader
                                                            Catch ExcSQL As Exception
                                                                SwDettaglioErrore = True
                                                                MessaggioErrore = My.Resources.Resources.BeginExecuteReader_fallito_durante_il_recupero_dei_dati_per_le_schede_parallele_per_il_computer & " '" & ObjMacchinaComputer.NomeNetBIOS & "'. "
                                                                MessaggioErrore &= My.Resources.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ExcSQL.Message & "."
                                                                Me.LogEventi.ScriviRigaLog(BrariDex.Trace.TipoTrace.TRACE_NO, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                            End Try
                                                            If Not (SwDettaglioErrore) Then
                                                                ScriviRitardoQuery(ChiaveRALBETO, SleepThreadTimeOut, SQLSelectRALBETODettaglio, DescrizioneMacchina)
                                                                Try
                                                                    SQLDataReaderRALBETODettaglio = SQLCommandRALBETODettaglio.EndExecuteReader(ChiaveRALBETO)
                                                                Catch ExcSQL As Exception
                                                                    SwDettaglioErrore = True
                                                                    MessaggioErrore = My.Resources.Resources.EndExecuteReader_fallito_durante_il_recupero_dei_dati_per_le_schede_parallele_per_il_computer & " '" & ObjMacchinaComputer.NomeNetBIOS & "'. "
                                                                    MessaggioErrore &= My.Resources.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ExcSQL.Message & "."
                                                                    Me.LogEventi.ScriviRigaLog(BrariDex.Trace.TipoTrace.TRACE_NO, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                End Try
                                                                If Not (SwDettaglioErrore) Then
                                                                    With SQLDataReaderRALBETODettaglio
                                                                        If .HasRows Then
                                                                            While .Read()
                                                                                ObjComponenteHardware = New OggettoHardwareComponenteHardware
                                                                                ObjComponenteHardware.DriverClass = "PORTS"
                                                                                Try
                                                                                    ObjComponenteHardware.Descrizione = Trim(.GetString(0))
                                                                                    ObjMacchinaComputer.AggiungiComponenteHardware(ObjComponenteHardware)
                                                                                Catch ExcSQL As Exception
                                                                                End Try
                                                                            End While
                                                                        End If
                                                                        .Close()
                                                                    End With
                                                                End If
                                                            End If
                                                        End If

                                                        'Recupera i controller SCSI
                                                        If SQLConnRALBETODettaglio.State = ConnectionState.Open Then
                                                            SwDettaglioErrore = False
                                                            ' SCSI controllers are described by their Name0
                                                            ' column and tagged SCSIADAPTER below.
                                                            SQLSelectRALBETODettaglio = "Select Name0"
                                                            SQLSelectRALBETODettaglio &= " from SCSI_Controller_DATA"
                                                            SQLSelectRALBETODettaglio = SQLSelectRALBETODettaglio & " where MachineID = " & ObjMacchinaComputer.RALBETOMachineID
                                                            SQLCommandRALBETODettaglio = New SqlCommand(SQLSelectRALBETODettaglio, SQLConnRALBETODettaglio)
                                                            Try
                                                                ChiaveRALBETO = SQLCommandRALBETODettaglio.BeginExecuteReader
                                                            Catch ExcSQL As Exception
                                                                SwDettaglioErrore = True
                                                                MessaggioErrore = My.Resources.Resources.BeginExecuteReader_fallito_durante_il_recupero_dei_dati_per_i_controller_SCSI_per_il_computer & " '" & ObjMacchinaComputer.NomeNetBIOS & "'. "
                                                                MessaggioErrore &= My.Resources.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ExcSQL.Message & "."
                                                                Me.LogEventi.ScriviRigaLog(BrariDex.Trace.TipoTrace.TRACE_NO, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                            End Try
                                                            If Not (SwDettaglioErrore) Then
                                                                ScriviRitardoQuery(ChiaveRALBETO, SleepThreadTimeOut, SQLSelectRALBETODettaglio, DescrizioneMacchina)
                                                                Try
                                                                    SQLDataReaderRALBETODettaglio = SQLCommandRALBETODettaglio.EndExecuteReader(ChiaveRALBETO)
                                                                Catch ExcSQL As Exception
                                                                    SwDettaglioErrore = True
                                                                    MessaggioErrore = My.Resources.Resources.EndExecuteReader_fallito_durante_il_recupero_dei_dati_per_i_controller_SCSI_per_il_computer & " '" & ObjMacchinaComputer.NomeNetBIOS & "'. "
                                                                    MessaggioErrore &= My.Resources.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ExcSQL.Message & "."
                                                                    Me.LogEventi.ScriviRigaLog(BrariDex.Trace.TipoTrace.TRACE_NO, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                End Try
                                                                If Not (SwDettaglioErrore) Then
                                                                    With SQLDataReaderRALBETODettaglio
                                                                        If .HasRows Then
                                                                            While .Read()
                                                                                ObjComponenteHardware = New OggettoHardwareComponenteHardware
                                                                                ObjComponenteHardware.DriverClass = "SCSIADAPTER"
                                                                                Try
                                                                                    ObjComponenteHardware.Descrizione = Trim(.GetString(0))
                                                                                    ObjMacchinaComputer.AggiungiComponenteHardware(ObjComponenteHardware)
                                                                                Catch ExcSQL As Exception
                                                                                End Try
                                                                            End While
                                                                        End If
                                                                        .Close()
                                                                    End With
                                                                End If
                                                            End If
                                                        End If

                                                        'Recupera i tape drive
                                                        If SQLConnRALBETODettaglio.State = ConnectionState.Open Then
                                                            SwDettaglioErrore = False
                                                            ' Tape drives are described by their Description0
                                                            ' column and tagged TAPEDRIVE below.
                                                            SQLSelectRALBETODettaglio = "Select Description0"
                                                            SQLSelectRALBETODettaglio &= " from Tape_Drive_DATA"
                                                            SQLSelectRALBETODettaglio = SQLSelectRALBETODettaglio & " where MachineID = " & ObjMacchinaComputer.RALBETOMachineID
                                                            SQLCommandRALBETODettaglio = New SqlCommand(SQLSelectRALBETODettaglio, SQLConnRALBETODettaglio)
                                                            Try
                                                                ChiaveRALBETO = SQLCommandRALBETODettaglio.BeginExecuteReader
                                                            Catch ExcSQL As Exception
                                                                SwDettaglioErrore = True
                                                                MessaggioErrore = My.Resources.Resources.BeginExecuteReader_fallito_durante_il_recupero_dei_dati_per_i_tape_drive_per_il_computer & " '" & ObjMacchinaComputer.NomeNetBIOS & "'. "
                                                                MessaggioErrore &= My.Resources.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ExcSQL.Message & "."
                                                                Me.LogEventi.ScriviRigaLog(BrariDex.Trace.TipoTrace.TRACE_NO, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                            End Try
                                                            If Not (SwDettaglioErrore) Then
                                                                ScriviRitardoQuery(ChiaveRALBETO, SleepThreadTimeOut, SQLSelectRALBETODettaglio, DescrizioneMacchina)
                                                                Try
                                                                    SQLDataReaderRALBETODettaglio = SQLCommandRALBETODettaglio.EndExecuteReader(ChiaveRALBETO)
                                                                Catch ExcSQL As Exception
                                                                    SwDettaglioErrore = True
                                                                    MessaggioErrore = My.Resources.Resources.EndExecuteReader_fallito_durante_il_recupero_dei_dati_per_i_tape_drive_per_il_computer & " '" & ObjMacchinaComputer.NomeNetBIOS & "'. "
                                                                    MessaggioErrore &= My.Resources.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ExcSQL.Message & "."
                                                                    Me.LogEventi.ScriviRigaLog(BrariDex.Trace.TipoTrace.TRACE_NO, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                End Try
                                                                If Not (SwDettaglioErrore) Then
                                                                    With SQLDataReaderRALBETODettaglio
                                                                        If .HasRows Then
                                                                            While .Read()
                                                                                ObjComponenteHardware = New OggettoHardwareComponenteHardware
                                                                                ObjComponenteHardware.DriverClass = "TAPEDRIVE"
                                                                                Try
                                                                                    ObjComponenteHardware.Descrizione = Trim(.GetString(0))
                                                                                    ObjMacchinaComputer.AggiungiComponenteHardware(ObjComponenteHardware)
                                                                                Catch ExcSQL As Exception
                                                                                End Try
                                                                            End While
                                                                        End If
                                                                        .Close()
                                                                    End With
                                                                End If
                                                            End If
                                                        End If

                                                        'Recupera i dati del BIOS
                                                        If SQLConnRALBETODettaglio.State = ConnectionState.Open Then
                                                            SwDettaglioErrore = False
                                                            ' BIOS version and release date are selected in this
                                                            ' order and read as columns 0 and 1.
                                                            SQLSelectRALBETODettaglio = "Select Version0, ReleaseDate0"
                                                            SQLSelectRALBETODettaglio &= " from PC_BIOS_DATA"
                                                            SQLSelectRALBETODettaglio = SQLSelectRALBETODettaglio & " where MachineID = " & ObjMacchinaComputer.RALBETOMachineID
                                                            SQLCommandRALBETODettaglio = New SqlCommand(SQLSelectRALBETODettaglio, SQLConnRALBETODettaglio)
                                                            Try
                                                                ChiaveRALBETO = SQLCommandRALBETODettaglio.BeginExecuteReader
                                                            Catch ExcSQL As Exception
                                                                SwDettaglioErrore = True
                                                                MessaggioErrore = My.Resources.Resources.BeginExecuteReader_fallito_durante_il_recupero_dei_dati_del_BIOS_per_il_computer & " '" & ObjMacchinaComputer.NomeNetBIOS & "'. "
                                                                MessaggioErrore &= My.Resources.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ExcSQL.Message & "."
                                                                Me.LogEventi.ScriviRigaLog(BrariDex.Trace.TipoTrace.TRACE_NO, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                            End Try
                                                            If Not (SwDettaglioErrore) Then
                                                                ScriviRitardoQuery(ChiaveRALBETO, SleepThreadTimeOut, SQLSelectRALBETODettaglio, DescrizioneMacchina)
                                                                Try
                                                                    SQLDataReaderRALBETODettaglio = SQLCommandRALBETODettaglio.EndExecuteReader(ChiaveRALBETO)
                                                                Catch ExcSQL As Exception
                                                                    SwDettaglioErrore = True
                                                                    MessaggioErrore = My.Resources.Resources.EndExecuteReader_fallito_durante_il_recupero_dei_dati_del_BIOS_per_il_computer & " '" & ObjMacchinaComputer.NomeNetBIOS & "'. "
                                                                    MessaggioErrore &= My.Resources.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ExcSQL.Message & "."
                                                                    Me.LogEventi.ScriviRigaLog(BrariDex.Trace.TipoTrace.TRACE_NO, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                End Try
                                                                If Not (SwDettaglioErrore) Then
                                                                    With SQLDataReaderRALBETODettaglio
                                                                        If .HasRows Then
                                                                            While .Read()
                                                                                Try
                                                                                    ' The version text is trimmed; a NULL sets it to an
                                                                                    ' empty string, which also replaces a value from an
                                                                                    ' earlier BIOS row.
                                                                                    ObjMacchinaComputer.VersioneBIOS = Trim(.GetString(0))
                                                                                Catch ExcSQL As Exception
                                                                                    ObjMacchinaComputer.VersioneBIOS = ""
                                                                                End Try
                                                                                Try
                                                                                    ' A NULL or unreadable BIOS date becomes the same
                                                                                    ' sentinel used for a missing scan date. If there
                                                                                    ' are several BIOS rows, the last one wins.
                                                                                    ObjMacchinaComputer.DataBIOS = .GetDateTime(1)
                                                                                Catch ExcSQL As Exception
                                                                                    ObjMacchinaComputer.DataBIOS = DATA_DUMMY
                                                                                End Try
                                                                            End While
                                                                        End If
                                                                        .Close()
                                                                    End With
                                                                End If
                                                            End If
                                                        End If

                                                        'Recupera l'indirizzo IP
                                                        If SQLConnRALBETODettaglio.State = ConnectionState.Open Then
                                                            SwDettaglioErrore = False
                                                            ' Only IP_Addresses0 is selected. The value is
                                                            ' stored as a single text, without being split or
                                                            ' checked as an IPv4 address here.
                                                            SQLSelectRALBETODettaglio = "Select IP_Addresses0"
                                                            SQLSelectRALBETODettaglio &= " from System_IP_Address_ARR"
                                                            ' The array tables are keyed by ItemKey rather than
                                                            ' MachineID; the same RALBETO id is used as the key.
                                                            SQLSelectRALBETODettaglio = SQLSelectRALBETODettaglio & " where ItemKey = " & ObjMacchinaComputer.RALBETOMachineID
                                                            SQLCommandRALBETODettaglio = New SqlCommand(SQLSelectRALBETODettaglio, SQLConnRALBETODettaglio)
                                                            Try
                                                                ChiaveRALBETO = SQLCommandRALBETODettaglio.BeginExecuteReader
                                                            Catch ExcSQL As Exception
                                                                SwDettaglioErrore = True
                                                                MessaggioErrore = My.Resources.Resources.BeginExecuteReader_fallito_durante_il_recupero_dell_indirizzo_IP_per_il_computer & " '" & ObjMacchinaComputer.NomeNetBIOS & "'. "
                                                                MessaggioErrore &= My.Resources.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ExcSQL.Message & "."
                                                                Me.LogEventi.ScriviRigaLog(BrariDex.Trace.TipoTrace.TRACE_NO, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                            End Try
                                                            If Not (SwDettaglioErrore) Then
                                                                ScriviRitardoQuery(ChiaveRALBETO, SleepThreadTimeOut, SQLSelectRALBETODettaglio, DescrizioneMacchina)
                                                                Try
                                                                    SQLDataReaderRALBETODettaglio = SQLCommandRALBETODettaglio.EndExecuteReader(ChiaveRALBETO)
                                                                Catch ExcSQL As Exception
                                                                    SwDettaglioErrore = True
                                                                    MessaggioErrore = My.Resources.Resources.EndExecuteReader_fallito_durante_il_recupero_dell_indirizzo_IP_per_il_computer & " '" & ObjMacchinaComputer.NomeNetBIOS & "'. "
                                                                    MessaggioErrore &= My.Resources.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ExcSQL.Message & "."
                                                                    Me.LogEventi.ScriviRigaLog(BrariDex.Trace.TipoTrace.TRACE_NO, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                End Try
                                                                ' Nothing is changed when the array table has no row
                                                                ' for this machine.
                                                                If Not (SwDettaglioErrore) Then
                                                                    With SQLDataReaderRALBETODettaglio
                                                                        If .HasRows Then
                                                                            While .Read()
                                                                                Try
                                                                                    ' Each row overwrites the previous one, so a machine
                                                                                    ' with several addresses keeps only one of them.
                                                                                    ' Without ORDER BY, which address that is depends on
                                                                                    ' the server.
                                                                                    ObjMacchinaComputer.IndirizzoIPv4 = Trim(.GetString(0))
                                                                                Catch ExcSQL As Exception
                                                                                    ' A NULL row clears any address set by an earlier
                                                                                    ' row, so a NULL returned last leaves the field
                                                                                    ' empty.
                                                                                    ObjMacchinaComputer.IndirizzoIPv4 = ""
                                                                                End Try
                                                                            End While
                                                                        End If
                                                                        .Close()
                                                                    End With
                                                                End If
                                                            End If
                                                        End If

                                                        'Recupera l'indirizzo MAC
                                                        If SQLConnRALBETODettaglio.State = ConnectionState.Open Then
                                                            SwDettaglioErrore = False
                                                            ' The table name is used exactly as the RALBETO schema
                                                            ' spells it.
                                                            SQLSelectRALBETODettaglio = "Select MAC_Addresses0"
                                                            SQLSelectRALBETODettaglio &= " from System_MAC_Addres_ARR"
                                                            SQLSelectRALBETODettaglio = SQLSelectRALBETODettaglio & " where ItemKey = " & ObjMacchinaComputer.RALBETOMachineID
                                                            SQLCommandRALBETODettaglio = New SqlCommand(SQLSelectRALBETODettaglio, SQLConnRALBETODettaglio)
                                                            Try
                                                                ChiaveRALBETO = SQLCommandRALBETODettaglio.BeginExecuteReader
                                                            Catch ExcSQL As Exception
                                                                SwDettaglioErrore = True
                                                                MessaggioErrore = My.Resources.Resources.BeginExecuteReader_fallito_durante_il_recupero_dell_indirizzo_MAC_per_il_computer & " '" & ObjMacchinaComputer.NomeNetBIOS & "'. "
                                                                MessaggioErrore &= My.Resources.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ExcSQL.Message & "."
                                                                Me.LogEventi.ScriviRigaLog(BrariDex.Trace.TipoTrace.TRACE_NO, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                            End Try
                                                            If Not (SwDettaglioErrore) Then
                                                                ScriviRitardoQuery(ChiaveRALBETO, SleepThreadTimeOut, SQLSelectRALBETODettaglio, DescrizioneMacchina)
                                                                Try
                                                                    SQLDataReaderRALBETODettaglio = SQLCommandRALBETODettaglio.EndExecuteReader(ChiaveRALBETO)
                                                                Catch ExcSQL As Exception
                                                                    SwDettaglioErrore = True
                                                                    MessaggioErrore = My.Resources.Resources.EndExecuteReader_fallito_durante_il_recupero_dell_indirizzo_MAC_per_il_computer & " '" & ObjMacchinaComputer.NomeNetBIOS & "'. "
                                                                    MessaggioErrore &= My.Resources.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ExcSQL.Message & "."
                                                                    Me.LogEventi.ScriviRigaLog(BrariDex.Trace.TipoTrace.TRACE_NO, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                End Try
                                                                If Not (SwDettaglioErrore) Then
                                                                    With SQLDataReaderRALBETODettaglio
                                                                        If .HasRows Then
                                                                            While .Read()
                                                                                Try
                                                                                    ' The MAC is trimmed before colon removal, so no
                                                                                    ' surrounding spaces reach the stored value.
                                                                                    ObjMacchinaComputer.IndirizzoMAC = Trim(.GetString(0))
                                                                                Catch ExcSQL As Exception
                                                                                    ' A NULL MAC is set to empty before EliminaCarattere
                                                                                    ' runs. In MAC mode, the description is then rebuilt
                                                                                    ' from whatever that call returns.
                                                                                    ObjMacchinaComputer.IndirizzoMAC = ""
                                                                                End Try
                                                                                ' Colons are removed from the stored MAC; for
                                                                                ' example, "AA:BB:CC:DD:EE:FF" becomes
                                                                                ' "AABBCCDDEEFF". As with the IP address, only the
                                                                                ' last row read is kept.
                                                                                ObjMacchinaComputer.IndirizzoMAC = EliminaCarattere(ObjMacchinaComputer.IndirizzoMAC, ":")
                                                                                ' Rebuilt inside the row loop, so the later detail
                                                                                ' queries and their ScriviRitardoQuery calls carry
                                                                                ' the last MAC read. In NetBIOS mode the description
                                                                                ' keeps its domain form.
                                                                                If TipoAggiornamento <> TipoAggiornamento.AGGIORNA_NET_BIOS Then
                                                                                    DescrizioneMacchina = "[" & ObjMacchinaComputer.IndirizzoMAC & ":" & ObjMacchinaComputer.NomeNetBIOS & "]"
                                                                                End If
                                                                            End While
                                                                        End If
                                                                        .Close()
                                                                    End With
                                                                End If
                                                            End If
                                                        End If

                                                        'Recupera la quantità di memoria RAM
                                                        If SQLConnRALBETODettaglio.State = ConnectionState.Open Then
                                                            SwDettaglioErrore = False
                                                            ' Selects the total physical memory column, which is
                                                            ' read below as a 32-bit integer.
                                                            SQLSelectRALBETODettaglio = "Select TotalPhysicalMemory0"
                                                            SQLSelectRALBETODettaglio &= " from PC_Memory_DATA"
                                                            SQLSelectRALBETODettaglio = SQLSelectRALBETODettaglio & " where MachineID = " & ObjMacchinaComputer.RALBETOMachineID
                                                            SQLCommandRALBETODettaglio = New SqlCommand(SQLSelectRALBETODettaglio, SQLConnRALBETODettaglio)
                                                            Try
                                                                ChiaveRALBETO = SQLCommandRALBETODettaglio.BeginExecuteReader
                                                            Catch ExcSQL As Exception
                                                                SwDettaglioErrore = True
                                                                MessaggioErrore = My.Resources.Resources.BeginExecuteReader_fallito_durante_il_recupero_della_quantità_di_memoria_RAM_per_il_computer & " '" & ObjMacchinaComputer.NomeNetBIOS & "'. "
                                                                MessaggioErrore &= My.Resources.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ExcSQL.Message & "."
                                                                Me.LogEventi.ScriviRigaLog(BrariDex.Trace.TipoTrace.TRACE_NO, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                            End Try
                                                            If Not (SwDettaglioErrore) Then
                                                                ScriviRitardoQuery(ChiaveRALBETO, SleepThreadTimeOut, SQLSelectRALBETODettaglio, DescrizioneMacchina)
                                                                Try
                                                                    SQLDataReaderRALBETODettaglio = SQLCommandRALBETODettaglio.EndExecuteReader(ChiaveRALBETO)
                                                                Catch ExcSQL As Exception
                                                                    SwDettaglioErrore = True
                                                                    MessaggioErrore = My.Resources.Resources.EndExecuteReader_fallito_durante_il_recupero_della_quantità_di_memoria_RAM_per_il_computer & " '" & ObjMacchinaComputer.NomeNetBIOS & "'. "
                                                                    MessaggioErrore &= My.Resources.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ExcSQL.Message & "."
                                                                    Me.LogEventi.ScriviRigaLog(BrariDex.Trace.TipoTrace.TRACE_NO, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                End Try
                                                                If Not (SwDettaglioErrore) Then
                                                                    With SQLDataReaderRALBETODettaglio
                                                                        If .HasRows Then
                                                                            While .Read()
                                                                                Try
                                                                                    ' The value is multiplied by 1024 before it is
                                                                                    ' stored; for example, 4096 becomes 4194304. When
                                                                                    ' the read fails, RAM is set to 0 and an error is
                                                                                    ' logged, but only this block is affected. Later
                                                                                    ' blocks reset the flag, and the machine is still
                                                                                    ' written, with RAM 0.
                                                                                    ObjMacchinaComputer.RAM = .GetInt32(0)
                                                                                    ' The read and the scaling share one Try, so an
                                                                                    ' exception from either step leads to the fallback
                                                                                    ' below.
                                                                                    ObjMacchinaComputer.RAM = ObjMacchinaComputer.RAM * 1024
                                                                                Catch ExcSQL As Exception
                                                                                    ' Only a read failure on this row sets RAM to 0; a
                                                                                    ' missing PC_Memory_DATA row leaves whatever value
                                                                                    ' the new object starts with.
                                                                                    ObjMacchinaComputer.RAM = 0
                                                                                    ' Sets the block flag inside the row loop. The flag
                                                                                    ' is not checked again before the reader closes, so
                                                                                    ' later rows of the same table still run and can
                                                                                    ' overwrite RAM.
                                                                                    SwDettaglioErrore = True
                                                                                    MessaggioErrore = My.Resources.Resources.BeginExecuteReader_fallito_durante_il_recupero_della_quantità_di_memoria_RAM_per_il_computer & " '" & ObjMacchinaComputer.NomeNetBIOS & "'. "
                                                                                    MessaggioErrore &= My.Resources.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ExcSQL.Message & "."
                                                                                    Me.LogEventi.ScriviRigaLog(BrariDex.Trace.TipoTrace.TRACE_NO, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                                End Try
                                                                            End While
                                                                        End If
                                                                        .Close()
                                                                    End With
                                                                End If
                                                            End If
                                                        End If

                                                        'Recupera i dati del processore
                                                        If SQLConnRALBETODettaglio.State = ConnectionState.Open Then
                                                            SwDettaglioErrore = False
                                                            ' Speed and name come from the same row; with
                                                            ' several processor rows, the last one wins for
                                                            ' both.
                                                            SQLSelectRALBETODettaglio = "Select CurrentClockSpeed0, Name0"
                                                            SQLSelectRALBETODettaglio &= " from Processor_DATA"
                                                            SQLSelectRALBETODettaglio = SQLSelectRALBETODettaglio & " where MachineID = " & ObjMacchinaComputer.RALBETOMachineID
                                                            SQLCommandRALBETODettaglio = New SqlCommand(SQLSelectRALBETODettaglio, SQLConnRALBETODettaglio)
                                                            Try
                                                                ChiaveRALBETO = SQLCommandRALBETODettaglio.BeginExecuteReader
                                                            Catch ExcSQL As Exception
                                                                SwDettaglioErrore = True
                                                                MessaggioErrore = My.Resources.Resources.BeginExecuteReader_fallito_durante_il_recupero_dei_dati_del_processore_per_il_computer & " '" & ObjMacchinaComputer.NomeNetBIOS & "'. "
                                                                MessaggioErrore &= My.Resources.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ExcSQL.Message & "."
                                                                Me.LogEventi.ScriviRigaLog(BrariDex.Trace.TipoTrace.TRACE_NO, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                            End Try
                                                            If Not (SwDettaglioErrore) Then
                                                                ScriviRitardoQuery(ChiaveRALBETO, SleepThreadTimeOut, SQLSelectRALBETODettaglio, DescrizioneMacchina)
                                                                Try
                                                                    SQLDataReaderRALBETODettaglio = SQLCommandRALBETODettaglio.EndExecuteReader(ChiaveRALBETO)
                                                                Catch ExcSQL As Exception
                                                                    SwDettaglioErrore = True
                                                                    MessaggioErrore = My.Resources.Resources.EndExecuteReader_fallito_durante_il_recupero_dei_dati_del_processore_per_il_computer & " '" & ObjMacchinaComputer.NomeNetBIOS & "'. "
                                                                    MessaggioErrore &= My.Resources.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ExcSQL.Message & "."
                                                                    Me.LogEventi.ScriviRigaLog(BrariDex.Trace.TipoTrace.TRACE_NO, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                End Try
                                                                If Not (SwDettaglioErrore) Then
                                                                    With SQLDataReaderRALBETODettaglio
                                                                        If .HasRows Then
                                                                            While .Read()
                                                                                Try
                                                                                    ' CShort accepts 0 to 32767 for a speed value. A
                                                                                    ' larger value throws OverflowException, which is
                                                                                    ' caught here and stored as 0 instead of losing the
                                                                                    ' machine.
                                                                                    ObjMacchinaComputer.VelocitàCPU = CShort(.GetInt32(0))
                                                                                Catch ExcSQL As Exception
                                                                                    ObjMacchinaComputer.VelocitàCPU = 0
                                                                                End Try
                                                                                Try
                                                                                    ObjMacchinaComputer.TipoCPU = Trim(.GetString(1))
                                                                                Catch ExcSQL As Exception
                                                                                    ObjMacchinaComputer.TipoCPU = ""
                                                                                End Try
                                                                            End While
                                                                        End If
                                                                        .Close()
                                                                    End With
                                                                End If
                                                            End If
                                                        End If

                                                        'Recupera la lista delle interfacce di rete
                                                        If SQLConnRALBETODettaglio.State = ConnectionState.Open Then
                                                            SwDettaglioErrore = False
                                                            ' The inner join lists only cards that have a
                                                            ' matching Network_DATA row for the same machine and
                                                            ' MAC. A card with no such row gets no interface
                                                            ' entry, although it is still added as a NET
                                                            ' component by the earlier Netcard_DATA block.
                                                            SQLSelectRALBETODettaglio = "Select Netcard_DATA.Name0, Netcard_DATA.MACAddress0, Network_DATA.IPAddress0"
                                                            SQLSelectRALBETODettaglio &= " from Netcard_DATA"
                                                            SQLSelectRALBETODettaglio &= " inner join Network_DATA"
                                                            ' Rows match on both machine and MAC text, so a card
                                                            ' is listed only when the two tables hold the same
                                                            ' MAC text. A card with a NULL MAC never matches,
                                                            ' because NULL is not equal to NULL in a join
                                                            ' condition.
                                                            SQLSelectRALBETODettaglio &= "   on Netcard_DATA.MachineID = Network_DATA.MachineID and Netcard_DATA.MACAddress0 = Network_DATA.MACAddress0"
                                                            ' The filter is on the Netcard_DATA side of the
                                                            ' join, which the ON clause ties to the same
                                                            ' MachineID on the Network_DATA side.
                                                            SQLSelectRALBETODettaglio = SQLSelectRALBETODettaglio & " where Netcard_DATA.MachineID = " & ObjMacchinaComputer.RALBETOMachineID
                                                            SQLCommandRALBETODettaglio = New SqlCommand(SQLSelectRALBETODettaglio, SQLConnRALBETODettaglio)
                                                            Try
                                                                ChiaveRALBETO = SQLCommandRALBETODettaglio.BeginExecuteReader
                                                            Catch ExcSQL As Exception
                                                                SwDettaglioErrore = True
                                                                MessaggioErrore = My.Resources.Resources.BeginExecuteReader_fallito_durante_il_recupero_della_lista_delle_interfacce_per_il_computer & " '" & ObjMacchinaComputer.NomeNetBIOS & "'. "
                                                                MessaggioErrore &= My.Resources.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ExcSQL.Message & "."
                                                                Me.LogEventi.ScriviRigaLog(BrariDex.Trace.TipoTrace.TRACE_NO, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                            End Try
                                                            If Not (SwDettaglioErrore) Then
                                                                ScriviRitardoQuery(ChiaveRALBETO, SleepThreadTimeOut, SQLSelectRALBETODettaglio, DescrizioneMacchina)
                                                                Try
                                                                    SQLDataReaderRALBETODettaglio = SQLCommandRALBETODettaglio.EndExecuteReader(ChiaveRALBETO)
                                                                Catch ExcSQL As Exception
                                                                    SwDettaglioErrore = True
                                                                    MessaggioErrore = My.Resources.Resources.BeginExecuteReader_fallito_durante_il_recupero_della_lista_delle_interfacce_per_il_computer & " '" & ObjMacchinaComputer.NomeNetBIOS & "'. "
                                                                    MessaggioErrore &= My.Resources.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ExcSQL.Message & "."
                                                                    Me.LogEventi.ScriviRigaLog(BrariDex.Trace.TipoTrace.TRACE_NO, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                End Try
                                                                If Not (SwDettaglioErrore) Then
                                                                    With SQLDataReaderRALBETODettaglio
                                                                        If .HasRows Then
                                                                            While .Read()
                                                                                ' Reset for each row, so a NULL name on one card
                                                                                ' does not block the cards read after it.
                                                                                SwDettaglioErrore = False
                                                                                Try
                                                                                    ' A NULL card name sets the error flag and the row
                                                                                    ' is not added as an interface. A NULL MAC or IP
                                                                                    ' only gives an empty string and the row is still
                                                                                    ' added.
                                                                                    NomeInterfacciaRete = Trim(.GetString(0))
                                                                                Catch ExcSQL As Exception
                                                                                    ' Unlike the other NULL fallbacks in this method, a
                                                                                    ' missing interface name is logged as critical, once
                                                                                    ' for each affected row.
                                                                                    SwDettaglioErrore = True
                                                                                    NomeInterfacciaRete = ""
                                                                                    MessaggioErrore = My.Resources.Resources.BeginExecuteReader_fallito_durante_il_recupero_della_lista_delle_interfacce_per_il_computer & " '" & ObjMacchinaComputer.NomeNetBIOS & "'. "
                                                                                    MessaggioErrore &= My.Resources.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ExcSQL.Message & "."
                                                                                    Me.LogEventi.ScriviRigaLog(BrariDex.Trace.TipoTrace.TRACE_NO, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                                End Try
                                                                                Try
                                                                                    IndirizzoMAC = Trim(.GetString(1))
                                                                                Catch ExcSQL As Exception
                                                                                    IndirizzoMAC = ""
                                                                                End Try
                                                                                Try
                                                                                    IndirizzoIP = Trim(.GetString(2))
                                                                                Catch ExcSQL As Exception
                                                                                    IndirizzoIP = ""
                                                                                End Try
                                                                                If Not (SwDettaglioErrore) Then
                                                                                    ' A new interface object is created for each row.
                                                                                    ' NomeInterfacciaRete, IndirizzoMAC and IndirizzoIP
                                                                                    ' are declared outside the loop but are reassigned
                                                                                    ' for every row before they are used here.
                                                                                    Dim Interfaccia As New OggettoHardwareInterfaccia(NomeInterfacciaRete, IndirizzoMAC, IndirizzoIP)
                                                                                    ' Interfaces are appended in the order the server
                                                                                    ' returns the joined rows.
                                                                                    ObjMacchinaComputer.AggiungiInterfaccia(Interfaccia)
                                                                                End If
                                                                            End While
                                                                        End If
                                                                        .Close()
                                                                    End With
                                                                End If
                                                            End If
                                                        End If

                                                        'Aggiorna l'oggetto nel database LanleRix in base alla versione del database
                                                        If SQLConnRALBETODettaglio.State = ConnectionState.Open Then
                                                            ' The version cached at the start of the run picks
                                                            ' the writer for every machine, because
                                                            ' VersioneDataBase is not read again during the
                                                            ' loop. For example, 2.5.0 goes to the 250 writer,
                                                            ' 3.0.1 to 300, 3.2.0 to 303, and 3.5.0 or any later
                                                            ' version to 350.
                                                            Select Case VersioneDataBase
                                                                ' Case clauses are tested in order, so the later Is
                                                                ' < 3.5.0 case receives only versions above 3.0.2.
                                                                Case Is < New Version(3, 0, 0)
                                                                    ' Every writer receives the LanleRix server and
                                                                    ' database, ConnectionTimeOut, the filled object,
                                                                    ' and the organization, new-machine and domain
                                                                    ' limits.
                                                                    ReturnCodeAggiornamento = AggiornaInformazioniNelDatabase250(NomeServerLanleRix, NomeDataBaseLanleRix, ConnectionTimeOut, ObjMacchinaComputer, TipoAggiornamento, SIDOrganizzazioneLimite, SwCreaMacchineNuoveInCarico, LimiteMacchineNuoveInCarico, DominioWorkGroupLimite)
                                                                    ' VB's Or evaluates both comparisons. Here that
                                                                    ' gives the same result as OrElse, because each side
                                                                    ' only compares an enum value.
                                                                    If ReturnCodeAggiornamento = ReturnGestioneAggiornamento.OGGETTO_CREATO_CORRETTAMENTE Or ReturnCodeAggiornamento = ReturnGestioneAggiornamento.OGGETTO_AGGIORNATO_CORRETTAMENTE Then
                                                                        ' Only created or updated results count toward
                                                                        ' CountOggettiCopiati; every other return code
                                                                        ' leaves the machine uncounted.
                                                                        CountOggettiCopiati += 1
                                                                    End If
                                                                Case New Version(3, 0, 0) To New Version(3, 0, 2)
                                                                    ReturnCodeAggiornamento = AggiornaInformazioniNelDatabase300(NomeServerLanleRix, NomeDataBaseLanleRix, ConnectionTimeOut, ObjMacchinaComputer, TipoAggiornamento, SIDOrganizzazioneLimite, SwCreaMacchineNuoveInCarico, LimiteMacchineNuoveInCarico, DominioWorkGroupLimite)
                                                                    If ReturnCodeAggiornamento = ReturnGestioneAggiornamento.OGGETTO_CREATO_CORRETTAMENTE Or ReturnCodeAggiornamento = ReturnGestioneAggiornamento.OGGETTO_AGGIORNATO_CORRETTAMENTE Then
                                                                        CountOggettiCopiati += 1
                                                                    End If
                                                                ' Covers versions above 3.0.2 and below 3.5.0, for
                                                                ' example 3.0.3 or 3.4.9.
                                                                Case Is < New Version(3, 5, 0)
                                                                    ReturnCodeAggiornamento = AggiornaInformazioniNelDatabase303(NomeServerLanleRix, NomeDataBaseLanleRix, ConnectionTimeOut, ObjMacchinaComputer, TipoAggiornamento, SIDOrganizzazioneLimite, SwCreaMacchineNuoveInCarico, LimiteMacchineNuoveInCarico, DominioWorkGroupLimite)
                                                                    If ReturnCodeAggiornamento = ReturnGestioneAggiornamento.OGGETTO_CREATO_CORRETTAMENTE Or ReturnCodeAggiornamento = ReturnGestioneAggiornamento.OGGETTO_AGGIORNATO_CORRETTAMENTE Then
                                                                        CountOggettiCopiati += 1
                                                                    End If
                                                                ' Any version from 3.5.0 upward, with no upper
                                                                ' bound.
                                                                Case Else
                                                                    ' Unlike the older writers, this one is not given
                                                                    ' TipoAggiornamento.
                                                                    ReturnCodeAggiornamento = AggiornaInformazioniNelDatabase350(NomeServerLanleRix, NomeDataBaseLanleRix, ConnectionTimeOut, ObjMacchinaComputer, SIDOrganizzazioneLimite, SwCreaMacchineNuoveInCarico, LimiteMacchineNuoveInCarico, DominioWorkGroupLimite)
                                                                    If ReturnCodeAggiornamento = ReturnGestioneAggiornamento.OGGETTO_CREATO_CORRETTAMENTE Or ReturnCodeAggiornamento = ReturnGestioneAggiornamento.OGGETTO_AGGIORNATO_CORRETTAMENTE Then
                                                                        CountOggettiCopiati += 1
                                                                    End If
                                                            End Select
                                                        Else

                                                            'La connessione al database RALBETO è stata chiusa inaspettatamente
                                                            If TipoAggiornamento = TipoAggiornamento.AGGIORNA_NET_BIOS Then
                                                                ' Reached when the detail connection closed during
                                                                ' the detail blocks. The machine is not written and
                                                                ' not counted, so the final summary reports errors.
                                                                MessaggioErrore = My.Resources.Resources.Chiusura_inattesa_della_connessione_a_RALBETO_SCCM_L_oggetto & " [" & ObjMacchinaComputer.DominioWorkgroup & "\" & ObjMacchinaComputer.NomeNetBIOS & "] " & My.Resources.Resources.non_verrà_aggiornato_in_LanleRix
                                                            Else
                                                                ' Unlike the earlier description, this message is
                                                                ' built after the MAC query, so it shows the MAC
                                                                ' actually read, with its colons already removed.
                                                                MessaggioErrore = My.Resources.Resources.Chiusura_inattesa_della_connessione_a_RALBETO_SCCM_L_oggetto_con_indirizzo_MAC & " [" & ObjMacchinaComputer.IndirizzoMAC & "] " & My.Resources.Resources.non_verrà_aggiornato_in_LanleRix
                                                            End If
                                                            ' Logged once for each affected machine. The detail
                                                            ' connection is still closed right after this,
                                                            ' whatever state it is in.
                                                            Me.LogEventi.ScriviRigaLog(BrariDex.Trace.TipoTrace.TRACE_NO, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                        End If

                                                        'Chiude la seconda connessione al database RALBETO
                                                        SQLConnRALBETODettaglio.Close()
                                                    End If
                                                End While
                                            End If

                                            'Chiude il datareader relativo ai dati sulle macchine da aggiornare
                                            .Close()
                                        End With
                                    End If

                                    'Scrive sul file di log il numero di oggetti creati o aggiornati
                                    MessaggioErrore = My.Resources.Resources.Sono_stati_creati_o_aggiornati & " " & CountOggettiCopiati & " " & My.Resources.Resources.oggetti_su & " " & CountOggettiDaCopiare & "."
                                    ' Both numbers are logged so that a difference between written
                                    ' and counted machines is visible even without the next line.
                                    Me.LogEventi.ScriviRigaLog(BrariDex.Trace.TipoTrace.TRACE_NO, TipoRigaLog.TIPO_INFO, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

                                    'Scrive sul file di log la natura dell'aggiornamento che si è concluso
                                    If CountOggettiCopiati < CountOggettiDaCopiare Then
                                        ' Reached when at least one counted machine was skipped,
                                        ' got a writer code other than created or updated, or was
                                        ' not returned by the list query. This line gives no
                                        ' per-machine cause.
                                        MessaggioErrore = My.Resources.Resources.Il_processo_di_aggiornamento & " " & DescrizioneTipoAggiornamento & " " & My.Resources.Resources.è_terminato_registrando_alcuni_errori
                                        Me.LogEventi.ScriviRigaLog(BrariDex.Trace.TipoTrace.TRACE_NO, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                    Else
                                        ' Also reached when the list returned more rows than the
                                        ' count and at least as many machines as counted were
                                        ' written, because the test is strictly less-than.
                                        MessaggioErrore = My.Resources.Resources.Il_processo_di_aggiornamento & " " & DescrizioneTipoAggiornamento & " " & My.Resources.Resources.è_terminato_senza_registrare_errori
                                        Me.LogEventi.ScriviRigaLog(BrariDex.Trace.TipoTrace.TRACE_NO, TipoRigaLog.TIPO_INFO, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                    End If
                                End If
                            Catch ExcAggiornamento As Exception
                                ' Any exception that escapes the per-machine handling ends the
                                ' loop here, and the machines after the current one are not
                                ' processed.
                                MessaggioErrore = My.Resources.Resources.Si_è_riscontrato_un_errore_inatteso_e_l_esecuzione_dell_aggiornamento_è_stata_interrotta_Il_sistema_ha_risposto_con_il_messaggio & ": " & ExcAggiornamento.Message & "."
                                Me.LogEventi.ScriviRigaLog(BrariDex.Trace.TipoTrace.TRACE_NO, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                ' Logs the last detail query text that was built, to show where
                                ' the loop stopped. If the exception came from the LanleRix writer,
                                ' the text belongs to the last detail block that ran. If the
                                ' exception came before the first detail query, the text is empty.
                                MessaggioErrore = "Stop at: " & SQLSelectRALBETODettaglio
                                Me.LogEventi.ScriviRigaLog(BrariDex.Trace.TipoTrace.TRACE_NO, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                'Chiude la seconda connessione al database RALBETO
                                If SQLConnRALBETODettaglio IsNot Nothing Then SQLConnRALBETODettaglio.Close()
                                ' After this catch, control continues past the loop to the Close
                                ' of SQLConnRALBETO, so the main connection is still closed on
                                ' this path.
                                StatoServizioEsecuzioneAggiornamento = ReturnGestioneEsecuzioneServizio.SERVIZIO_INTERROTTO_INASPETTATAMENTE
                            End Try
                        Else

                            'Non è stata trovata alcuna macchina da aggiornare
                            MessaggioErrore = My.Resources.Resources.Non_sono_stati_trovati_oggetti_da_creare_o_aggiornare
                            ' An empty source, whether in a full import or because nothing was
                            ' rescanned, is logged as a run that completed without errors.
                            Me.LogEventi.ScriviRigaLog(BrariDex.Trace.TipoTrace.TRACE_NO, TipoRigaLog.TIPO_INFO, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

                            'Scrive sul file di log la natura dell'aggiornamento che si è concluso
                            MessaggioErrore = My.Resources.Resources.Il_processo_di_aggiornamento & " " & DescrizioneTipoAggiornamento
                            ' Built in two steps with &=, it gives the same sentence as the
                            ' no-error summary of a non-empty run.
                            MessaggioErrore &= " " & My.Resources.Resources.è_terminato_senza_registrare_errori
                            Me.LogEventi.ScriviRigaLog(BrariDex.Trace.TipoTrace.TRACE_NO, TipoRigaLog.TIPO_INFO, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                        End If
                    End If
                End If

                'Chiude la connessione al database RALBETO
                SQLConnRALBETO.Close()
            End If
        Catch ExcGenerale As Exception
            ' Catches anything thrown outside the inner handlers, for example an exception from
            ' reading the schema version or the previous run time, before any RALBETO connection
            ' exists.
            MessaggioErrore = My.Resources.Resources.Il_processo_di_aggiornamento_è_terminato_inaspettatamente_durante_la_procedura_EseguiAggiornamentoRALBETO20_con_l_errore & ": " & ExcGenerale.Message & "."
            ' This is the only log line in the method that uses TRACE_SEMPRE.
            Me.LogEventi.ScriviRigaLog(BrariDex.Trace.TipoTrace.TRACE_SEMPRE, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
            StatoServizioEsecuzioneAggiornamento = ReturnGestioneEsecuzioneServizio.SERVIZIO_INTERROTTO_INASPETTATAMENTE
        End Try

        ' An interrupted run stores the no-run value, so the next incremental run is a complete one
        ' and what this run did not copy is read again.
        If StatoServizioEsecuzioneAggiornamento = ReturnGestioneEsecuzioneServizio.SERVIZIO_INTERROTTO_INASPETTATAMENTE Then ScriviUltimaEsecuzioneProcesso(DATA_DUMMY)

        'Azzera la percentuale di avanzamento
        PercentualeEsecuzioneServizioAggiornamento = 0
        ' StatoServizioEsecuzioneAggiornamento is assigned only in the catch blocks for the main
        ' RALBETO connection, for the count and list queries, and for an unexpected error in the
        ' machine loop or in the whole procedure. When none of these fails, the
        ' function returns the zero value of ReturnGestioneEsecuzioneServizio, whatever the number
        ' of per-machine errors.
        Return StatoServizioEsecuzioneAggiornamento

    End Function

End Class
