' Copies hardware and software inventory from a RALBETO site database into a LanleRix database in
' one long call, reporting through members of this class as well as through the return value. The
' steps run in a fixed order. First the LanleRix version is read into VersioneDataBase, the saved
' last-run time sets the scan-time filter and the new start time is saved. Then a count query and
' a list query run on one RALBETO connection, and each listed computer is filled from a second
' connection before one version-specific write. PercentualeEsecuzioneServizioAggiornamento tracks
' progress and is zeroed at both ends, while LogEventi receives every message.
Partial Public Class Metodi
    Inherits System.MarshalByRefObject
#Region " Costruttore "

#End Region
#Region " Funzioni e subroutine private e condivise "

#End Region
#Region " Funzioni e subroutine pubbliche "

    ''' <summary>
    ''' Copies the computers listed in the RALBETO site database into the LanleRix database one at a time,
    ''' picking the write routine from the LanleRix database version. An incremental request copies
    ''' only computers whose LastHWScan is later than the saved start of the previous run minus one
    ''' minute, and it turns into a full copy when no usable saved time exists. For each computer a
    ''' second RALBETO connection is opened and about two dozen inventory tables are read into one
    ''' OggettoHardware, which is then written to LanleRix. A failed read of one table skips only that
    ''' table. A failed open of the per-computer connection skips that computer. Failures on the
    ''' site connection or on the count or list query end the run.
    ''' </summary>
    Public Function EseguiAggiornamentoRALBETO25(ByVal NomeServerLanleRix As String, ByVal NomeDataBaseLanleRix As String, ByVal ConnectionTimeOut As Short, ByVal AsyncQueryTimeOut As Short, ByVal SleepThreadTimeOut As Short, ByVal NomeServerRALBETO As String, ByVal NomeDataBaseRALBETO As String, ByVal TipoEsecuzioneAggiornamento As EsecuzioneTipoAggiornamento, ByVal TipoAggiornamento As TipoAggiornamento, ByVal SIDOrganizzazioneLimite As Guid, ByVal SwCreaMacchineNuoveInCarico As Boolean, ByVal LimiteMacchineNuoveInCarico As Integer, ByVal DominioWorkGroupLimite As String, ByVal FORMATO_DATA_ORA_LUNGA As String) As ReturnGestioneEsecuzioneServizio
        ' UltimaStringaQuery is filled only when an incremental window is built from a saved
        ' last-run time; in every other case it stays empty. The count filter, the list filter and
        ' the restore step at the end of the method all depend on it. An empty value means a full
        ' read now and, if the run is interrupted, writing back the no-run value rather than a
        ' time. DescrizioneAggiornamento receives the run-type word that is placed inside the
        ' closing log sentences.
        Dim UltimaStringaQuery As String = "", DescrizioneAggiornamento As String = ""
        ' Holds the saved last-run time and, once the window is built, that time minus one minute.
        ' The restore step at the end adds the minute back, so a saved 08:32:20 becomes 08:31:20
        ' here and 08:32:20 again on restore. The seconds survive the round trip because only the
        ' query text, never this variable, drops them.
        Dim UltimaDataAggiornamento As DateTime
        ' Site-level RALBETO connection. It runs the count query and then the computer list, whose
        ' reader stays open for the entire per-computer loop. It therefore cannot carry any other
        ' command until that loop ends, and it is closed once after all the work on it, or not at
        ' all if it never opened.
        Dim Connessione1 As SqlClient.SqlConnection
        ' Comando1 is replaced by a new command for the list query instead of being reused, which
        ' is why its CommandTimeout has to be set a second time for the list.
        Dim Comando1 As SqlClient.SqlCommand
        ' Holds the text of the most recent per-computer query. Besides being executed, it is what
        ' the unexpected-error handler prints after its prefix. Every block assigns it before
        ' building its command, so the logged text always belongs to the latest block started.
        Dim StringaQuery2 As String = ""
        ' Per-computer RALBETO connection, recreated for every listed computer. Each data block
        ' after the first checks its State before running, so once the server drops it partway
        ' through a computer, the remaining blocks and the write for that computer are skipped.
        Dim Connessione2 As SqlClient.SqlConnection
        ' A new command is built for each table on Connessione2. Unlike Comando1, these commands
        ' never have CommandTimeout set, so they keep the SqlCommand default instead of
        ' AsyncQueryTimeOut.
        Dim Comando2 As SqlClient.SqlCommand
        ' One instance per listed computer, created fresh inside the loop, so no field or list
        ' entry from the previous computer carries over. Scalar fields are overwritten by the
        ' block that reads them and list entries are appended. The finished object is handed whole
        ' to exactly one write routine, chosen by database version.
        Dim OggettoRecord As LanleRix.StoredProcedures.OggettoHardware
        ' Service, software and hardware component objects are created once per reader row and
        ' then appended to OggettoRecord. Each appended entry is therefore a distinct instance
        ' even though these variables are reused across rows and across computers.
        Dim OggettoServizioDemone As LanleRix.StoredProcedures.OggettoHardwareServizioDemone
        Dim OggettoComponenteSW As LanleRix.StoredProcedures.OggettoHardwareComponenteSoftware
        ' The same hardware component type serves every device table. Only the DriverClass text
        ' set in each block, such as CDROM, DISKDRIVE, DISPLAY or VOLUME, tells the device kinds
        ' apart in the object handed to LanleRix.
        Dim OggettoComponenteHW As LanleRix.StoredProcedures.OggettoHardwareComponenteHardware
        ' Constructed with ConnectionTimeOut. Here it is used only to read the reduced LanleRix
        ' version and to build the RALBETO connection strings for Connessione1 and for every
        ' Connessione2.
        Dim SerratorePrincipale As New LanleRix.StoredProcedures.SP(ConnectionTimeOut)
        ' Record1 serves the count query and then the list query; Record2 is reassigned for every
        ' per-computer table. Each reader is closed before its connection runs another command,
        ' because a SqlConnection allows only one open reader at a time unless the connection
        ' string enables multiple active result sets.
        Dim Record1 As SqlClient.SqlDataReader = Nothing, Record2 As SqlClient.SqlDataReader = Nothing
        ' Holds the result of the write routine. Only the created and updated outcomes count as
        ' success; any other value leaves IndiceEsecuzione unchanged, and the closing comparison
        ' then reports the run as ending with errors.
        Dim Risultato1 As ReturnGestioneAggiornamento
        ' NomeScheda, IndirizzoMAC and IndirizzoIP are method-level values that are overwritten
        ' for every row of the interface query. Each failed read sets its value to an empty
        ' string, so no value from an earlier row or computer can leak into a new interface.
        Dim NomeScheda As String = ""
        Dim IndirizzoMAC As String = ""
        Dim IndirizzoIP As String = ""
        ' Bracketed label that names the current computer in per-computer log lines and is passed
        ' to ScriviRitardoQuery. It is set once from the list row. Outside AGGIORNA_NET_BIOS mode
        ' it is rebuilt when the MAC block reads an address, so lines written by later blocks of
        ' the same computer show the newer label.
        Dim DescrizioneIntervento As String = ""
        ' MessaggioLog carries per-computer lines. FineSegnalazioneErrori carries run-level lines:
        ' connection and query failures on the site connection, the closing summary and the
        ' lost-connection notice.
        Dim MessaggioLog As String = ""
        Dim FineSegnalazioneErrori As String = ""
        ' Fixed ':' used as the time separator inside the timestamp literal, so the query text
        ' never follows the current culture's time separator.
        Dim SmboloOrario As String = ":"
        ' Handles returned by BeginExecuteReader and later passed to ScriviRitardoQuery and to
        ' EndExecuteReader. ResultAsync1 belongs to Comando1 and ResultAsync2 to Comando2; a
        ' handle must go back to the command that produced it.
        Dim ResultAsync1 As IAsyncResult = Nothing
        Dim ResultAsync2 As IAsyncResult = Nothing

        ' Reused for two values. First it holds this run's start time, which is saved before any
        ' RALBETO work. Then, inside the loop, it holds each computer's LastHWScan. The save must
        ' stay ahead of the loop, or a scan time would be stored as the run start.
        Dim ora As Date

        ' Return value of the method. The restore step at the end runs only when it equals
        ' SERVIZIO_INTERROTTO_INASPETTATAMENTE.
        Dim Risultato As ReturnGestioneEsecuzioneServizio
        ' Counts computers whose write routine reported created or updated. Computers skipped
        ' after a failed or dropped per-computer connection are not counted, and neither are
        ' writes that returned any other result.
        Dim IndiceEsecuzione As Long
        ' Count from the first query. It is the divisor for progress and the reference for the
        ' closing errors test, even though the list is read later by a separate query.
        Dim ComputerDaAggiornare As Long
        ' Rows read from the list so far. It is raised before any work on the row, so the first
        ' computer reports progress for 1, not 0.
        Dim IndiceComputerAggiornamento As Long

        ' errore gates both the site connection and, inside the loop, each per-computer
        ' connection; it is set back to False whenever a per-computer open succeeds.
        ' ErroreRecuperoDati is reset at the start of every data block, so one failed table never
        ' stops the next. ErroreRecuperoListaComputer covers only the list query.
        Dim errore As Boolean, ErroreRecuperoDati As Boolean, ErroreRecuperoListaComputer As Boolean
        ' Holds the count query and later the list query for Connessione1; the per-computer query
        ' texts use StringaQuery2 instead.
        Dim StringaQuery As String = ""

        ' Progress starts from 0 on every call, so during this run the property never shows the
        ' final value of an earlier run.
        Me.PercentualeEsecuzioneServizioAggiornamento = 0

        ' Ottiene i dati relativi all'ultima esecuzione e la memorizza nel database per iniziare a tener conto
        '  del tempo di esecuzione dell'attuale processo di aggiornamento (evita problemi in coda)
        Try
            ' Ottiene la versione sintetica del database a cui Ë stata effettuata la connessione
            Me.VersioneDataBase = SerratorePrincipale.VersioneRidottaDatabase(NomeServerLanleRix, NomeDataBaseLanleRix)

            ' Verifica che se deve eseguire un aggiornamento incrementale, deve recuperare la data dell'ultima
            '  esecuzione terminata. In assenza di questa restituisce come ultima data la data zero (01/01/1800 00:00:00)
            '  quindi esegue un aggiornamento completo
            If TipoEsecuzioneAggiornamento = EsecuzioneTipoAggiornamento.AGGIORNAMENTO_INCREMENTALE Then
                ' A failed read turns the request into a full copy below. A successful read that
                ' yields the no-run value does the same. The value tested afterwards is whatever
                ' this call left in UltimaDataAggiornamento.
                If Me.LeggiUltimaEsecuzioneProcesso(UltimaDataAggiornamento) = ReturnGestionePianificazione.LETTURA_ULTIMA_ESECUZIONE_ESEGUITA Then
                    ' Imposta la data a cui partire per verificare le variazioni avvenute nei dati di RALBETO
                    '  toglie un minuto alla data letta, perchË se il dato Ë stato scritto alle 8.32.20
                    '  la query esegue un controllo maggiore di 8.32.00 escludendo l'update delle 8.32! Quindi
                    '  se recuperiamo l'ora dell'ultima procedura, togliamo un minuto a questo orario
                    '  per essere certi di non escludere dei record potenzialmente aggiornati nella parte
                    '  ultima dell'orario dell'aggiornamento precedente
                    If UltimaDataAggiornamento <> New DateTime(1800, 1, 1) Then
                        ' DateAdd moves the time back by exactly one minute and keeps the seconds;
                        ' the seconds are dropped only when the literal is written below.
                        UltimaDataAggiornamento = DateAdd(DateInterval.Minute, -1, UltimaDataAggiornamento)
                        ' Builds an ODBC timestamp escape, which SQL Server accepts in query text.
                        ' Every part comes from a numeric field and is zero-padded by taking its
                        ' rightmost characters: Right("00" & 3, 2) gives "03", and the year keeps
                        ' four digits. The text therefore does not depend on the language or date
                        ' settings of the client or the server.
                        UltimaStringaQuery = "{ ts '" & Right("0000" & UltimaDataAggiornamento.Year, 4)
                        UltimaStringaQuery &= "-"
                        UltimaStringaQuery &= Right("00" & UltimaDataAggiornamento.Month, 2)
                        UltimaStringaQuery &= "-"
                        UltimaStringaQuery &= Right("00" & UltimaDataAggiornamento.Day, 2)
                        UltimaStringaQuery &= " "
                        UltimaStringaQuery &= Right("00" & UltimaDataAggiornamento.Hour, 2)
                        UltimaStringaQuery &= SmboloOrario
                        UltimaStringaQuery &= Right("00" & UltimaDataAggiornamento.Minute, 2)
                        ' Seconds are always written as 00, which truncates the window start to
                        ' the minute. For example, a saved 08:32:20 becomes 08:31:20 after the
                        ' subtraction and 08:31:00 in the literal, so the filter starts 80 seconds
                        ' before the saved run start.
                        UltimaStringaQuery &= SmboloOrario & "00' }"
                    Else
                        ' in questo caso ha letto la data iniziale e quindi, poichË non esiste alcuna data
                        '  di ultimo aggiornamento forza l'aggiornamento totale
                        TipoEsecuzioneAggiornamento = EsecuzioneTipoAggiornamento.AGGIORNAMENTO_TOTALE
                    End If
                Else
                    ' in questo caso non c'Ë il valore di ultimo aggiornamento perchË non presente un valore 
                    '  o perchË non Ë presente la chiave di registro, forza un aggiornamento totale
                    TipoEsecuzioneAggiornamento = EsecuzioneTipoAggiornamento.AGGIORNAMENTO_TOTALE
                End If
            End If

            ' Salva l'ora corrente per verificare l'ora dell'ultima esecuzione
            ora = Date.Now

            ' Chooses the word for the closing messages after any fall-back to a full copy.
            ' TIPO_SCONOSCIUTO leaves the word empty. That type also gets no LastHWScan filter,
            ' because both queries add the filter only for AGGIORNAMENTO_INCREMENTALE, so it reads
            ' every computer just as a full copy does.
            Select Case TipoEsecuzioneAggiornamento
                Case EsecuzioneTipoAggiornamento.TIPO_SCONOSCIUTO
                Case EsecuzioneTipoAggiornamento.AGGIORNAMENTO_TOTALE
                    ' A request that fell back to a full copy above reaches this branch, so its
                    ' closing lines describe the run as complete rather than incremental.
                    DescrizioneAggiornamento = My.Resources.completo
                Case EsecuzioneTipoAggiornamento.AGGIORNAMENTO_INCREMENTALE
                    DescrizioneAggiornamento = My.Resources.incrementale
            End Select

            ' Scrive il valore di ultima esecuzione prima di partire
            If Me.ScriviUltimaEsecuzioneProcesso(ora) <> ReturnGestionePianificazione.SCRITTURA_ULTIMA_ESECUZIONE_ESEGUITA Then
                ' Se non riesce a scrivere il valore a DB registra un errore nel log
                FineSegnalazioneErrori = My.Resources.Impossibile_scrivere_il_valore_UltimaEsecuzioneProcesso_Il_prossimo_aggiornamento_incrementale_potrebbe_non_essere_affidabile
                ' A failed save is logged as critical, but the run goes on. The closing summary
                ' lines pass True as the last argument, where this line and the other progress
                ' lines pass False.
                Me.LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, FineSegnalazioneErrori, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
            End If

            ' The last-run time has already been written before this point. When that write
            ' succeeded, a failure here or anywhere later still moves the next incremental window
            ' forward to this run's start. Computers not copied in this run are then selected
            ' again only if RALBETO records a later scan for them.
            Connessione1 = New SqlClient.SqlConnection(SerratorePrincipale.StringaConnessioneAsincrona(NomeServerRALBETO, NomeDataBaseRALBETO))
            Try
                ' Open is synchronous, so an unreachable server or a wrong database name fails
                ' here rather than on the first query.
                Connessione1.Open()
            Catch ex As Exception
                ' With errore set, all RALBETO work is skipped, including the final Close of
                ' Connessione1, which never opened.
                errore = True
                FineSegnalazioneErrori = My.Resources.Impossibile_stabilire_una_connessione_con_il_server & " '" & NomeServerRALBETO & "\" & NomeDataBaseRALBETO & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                Me.LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, FineSegnalazioneErrori, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                ' Marking the run as interrupted makes the restore step at the end write back the
                ' time read at the start, which undoes the save of this run's start time.
                Risultato = ReturnGestioneEsecuzioneServizio.SERVIZIO_INTERROTTO_INASPETTATAMENTE
            End Try

            ' Se si è connesso correttamente, procede con l'aggiornamento dei dati
            If Not errore Then
                ' Prima di leggere i dati, verifica quanti record contiene e li memorizza
                '  all'interno della variabile di controllo in modo tale da mantenere
                '  un processo di ripristino e recupero
                StringaQuery = "Select count(*) from System_DATA"
                ' The inner join with WorkstationStatus_DATA counts only computers that have a
                ' status row. This is the same set the list query reads, so the count and the list
                ' agree as long as the data does not change between the two queries.
                StringaQuery &= " inner join WorkstationStatus_DATA"
                StringaQuery &= "   on System_DATA.MachineID = WorkstationStatus_DATA.MachineID"
                If TipoEsecuzioneAggiornamento = EsecuzioneTipoAggiornamento.AGGIORNAMENTO_INCREMENTALE Then
                    ' Incremental runs append the timestamp literal. A computer is picked only if
                    ' its LastHWScan is strictly later than the truncated window start: with a
                    ' window of 08:31:00, a scan at exactly 08:31:00 is excluded and one at
                    ' 08:31:01 is included.
                    StringaQuery &= " where WorkstationStatus_DATA.LastHWScan > " & UltimaStringaQuery
                End If
                Comando1 = New SqlClient.SqlCommand(StringaQuery, Connessione1)
                ' AsyncQueryTimeOut is a Short number of seconds applied to the count command; the
                ' list command receives the same value again because it is a new SqlCommand.
                Comando1.CommandTimeout = AsyncQueryTimeOut

                ' Esegue la query all'interno dell'apposita classe che interrooper¿ l'esecuzione nel caso in cui
                '  questa risulti lunga
                Try
                    ' BeginExecuteReader only starts the query. A failure here means the command
                    ' could not be started; errors raised by the server while the query runs are
                    ' collected later by EndExecuteReader.
                    ResultAsync1 = Comando1.BeginExecuteReader
                Catch ex As Exception
                    ' Failing to start the count ends the run as interrupted. The flag skips
                    ' everything that follows, while Connessione1, which did open, is still closed
                    ' at the end of the connected branch.
                    ErroreRecuperoDati = True
                    FineSegnalazioneErrori = My.Resources.BeginExecuteReader_fallito_durante_il_recupero_del_numero_dei_computer_da_aggiornare & ". " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                    Me.LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, FineSegnalazioneErrori, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                    Risultato = ReturnGestioneEsecuzioneServizio.SERVIZIO_INTERROTTO_INASPETTATAMENTE
                End Try

                If Not ErroreRecuperoDati Then
                    ' Receives the pending handle, SleepThreadTimeOut and the query text before
                    ' EndExecuteReader collects the result. The empty last argument marks a
                    ' run-level query; per-computer calls pass DescrizioneIntervento there
                    ' instead.
                    Me.ScriviRitardoQuery(ResultAsync1, SleepThreadTimeOut, StringaQuery, "")
                    Try
                        ' EndExecuteReader waits until the query has finished, if it has not
                        ' already, and throws any error the server returned. This Try, rather than
                        ' the Begin one, therefore catches failures of the query itself.
                        Record1 = Comando1.EndExecuteReader(ResultAsync1)
                    Catch ex As Exception
                        ' As with the start failure, a failed count ends the run as interrupted,
                        ' and the restore step at the end rewrites the previous last-run time.
                        ErroreRecuperoDati = True
                        FineSegnalazioneErrori = My.Resources.EndExecuteReader_fallito & ". " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                        Me.LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, FineSegnalazioneErrori, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                        Risultato = ReturnGestioneEsecuzioneServizio.SERVIZIO_INTERROTTO_INASPETTATAMENTE
                    End Try

                    If Not ErroreRecuperoDati Then
                        ' ha recuperato con successo le quantità di record e si predispone per eseguire le
                        '  query successive per recuperare ed aggiornare i dati nel database
                        With Record1
                            ' count(*) without GROUP BY returns one row even when nothing matches,
                            ' holding 0. In that case the info line reports 0 objects, and the
                            ' zero test further down routes to the messages that say nothing was
                            ' found.
                            If .HasRows Then
                                .Read()
                                ' SQL Server returns count(*) as int, so GetInt32 reads it
                                ' directly and the value widens into the Long counter.
                                ComputerDaAggiornare = .GetInt32(0)
                                ' The logged number is the count taken now; the list read
                                ' afterwards may hold a different number of rows if RALBETO
                                ' changes in between.
                                FineSegnalazioneErrori = My.Resources.Il_sito_RALBETO_contiene & " " & ComputerDaAggiornare & " " & My.Resources.oggetti_da_copiare & "."
                                Me.LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_INFO, FineSegnalazioneErrori, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                            Else
                                ' In questo caso non ha computer da aggiornare
                                FineSegnalazioneErrori = My.Resources.Il_sito_RALBETO_non_contiene_oggetti_da_copiare
                                Me.LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_WARNING, FineSegnalazioneErrori, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                            End If
                            ' The count reader must be closed before the list command can run on
                            ' the same Connessione1.
                            .Close()
                        End With

                        ' With zero computers the list query never runs, and the run ends with the
                        ' lines saying nothing was created or updated and that the run ended
                        ' without errors.
                        If ComputerDaAggiornare > 0 Then

                            ' This Try wraps the list query, the whole per-computer loop and the
                            ' closing summary. Any exception not caught by an inner Try, including
                            ' one thrown by a write routine, lands in its handler and stops the
                            ' loop for every remaining computer.
                            Try
                                ' Avendo individuato dei computer da aggiornare attiva la query di selezione che
                                '  elenca i record da aggiornare e predispone la variabile che memorizzerà i record letti
                                '  successivamente
                                IndiceEsecuzione = 0

                                ' Columns are read by position in the loop: 0 MachineID, 1 Name0,
                                ' 2 Domain0 and 3 LastHWScan. Changing their order here needs the
                                ' same change in the reads there.
                                StringaQuery = "Select System_DATA.MachineID, System_DATA.Name0,"
                                StringaQuery &= " System_DATA.Domain0, WorkstationStatus_DATA.LastHWScan"
                                StringaQuery &= " from System_DATA"
                                StringaQuery &= " inner join WorkstationStatus_DATA"
                                StringaQuery &= "   on System_DATA.MachineID = WorkstationStatus_DATA.MachineID"
                                If TipoEsecuzioneAggiornamento = EsecuzioneTipoAggiornamento.AGGIORNAMENTO_INCREMENTALE Then
                                    ' The list uses the same join and filter text as the count, so
                                    ' both queries select the same computers when RALBETO does not
                                    ' change between them.
                                    StringaQuery &= " where WorkstationStatus_DATA.LastHWScan > " & UltimaStringaQuery
                                End If
                                ' Ordering by Name0 makes computers run, and appear in the log, in
                                ' alphabetical order of name; the count query needs no ordering.
                                StringaQuery &= " order by System_DATA.Name0"
                                ' Connessione1 can be reused here only because the count reader
                                ' was closed above.
                                Comando1 = New SqlClient.SqlCommand(StringaQuery, Connessione1)
                                Comando1.CommandTimeout = AsyncQueryTimeOut
                                ' Esegue la query all'interno dell'apposita classe che interrooper¿ l'esecuzione nel caso in cui
                                '  questa risulti lunga
                                Try
                                    ' Same start pattern as the count query. A failure here sets
                                    ' the list flag, logs a critical line and ends the run as
                                    ' interrupted.
                                    ResultAsync1 = Comando1.BeginExecuteReader
                                Catch ex As Exception
                                    ErroreRecuperoListaComputer = True
                                    FineSegnalazioneErrori = My.Resources.BeginExecuteReader_fallito_durante_il_recupero_dell_elenco_dei_computer_da_aggiornare & ". " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                    Me.LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, FineSegnalazioneErrori, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                    Risultato = ReturnGestioneEsecuzioneServizio.SERVIZIO_INTERROTTO_INASPETTATAMENTE
                                End Try

                                If Not ErroreRecuperoListaComputer Then
                                    ' Like the count, the list passes an empty label, since no
                                    ' computer is being worked on yet.
                                    Me.ScriviRitardoQuery(ResultAsync1, SleepThreadTimeOut, StringaQuery, "")
                                    Try
                                        ' The reader obtained here stays open on Connessione1
                                        ' until the loop has read every row.
                                        Record1 = Comando1.EndExecuteReader(ResultAsync1)
                                    Catch ex As Exception
                                        ErroreRecuperoListaComputer = True
                                        FineSegnalazioneErrori = My.Resources.EndExecuteReader_fallito & ". " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                        Me.LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, FineSegnalazioneErrori, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                        Risultato = ReturnGestioneEsecuzioneServizio.SERVIZIO_INTERROTTO_INASPETTATAMENTE
                                    End Try

                                    ' Se ha recuperato i record cicla tra di essi
                                    If Not ErroreRecuperoListaComputer Then
                                        ' The progress counter restarts here, so the percentage
                                        ' refers only to this list.
                                        IndiceComputerAggiornamento = 0
                                        With Record1
                                            ' An empty list, which can happen if rows disappeared
                                            ' after the count, skips the loop. The summary then
                                            ' reports 0 of the counted total and the run is logged
                                            ' as ending with errors.
                                            If .HasRows Then
                                                Do While .Read
                                                    IndiceComputerAggiornamento += 1
                                                    ' VB '/' divides as floating point and Int
                                                    ' truncates: computer 3 of 8 gives 3/8*100 = 37.5,
                                                    ' stored as 37, and the last of 8 gives 100. The
                                                    ' divisor is the earlier count, so the value ends at
                                                    ' 100 only when the list returned as many rows as
                                                    ' were counted.
                                                    PercentualeEsecuzioneServizioAggiornamento = Int(IndiceComputerAggiornamento / ComputerDaAggiornare * 100)

                                                    ' A fresh object per computer means every field not
                                                    ' set by a block keeps the object's initial value
                                                    ' rather than a value from the previous computer.
                                                    OggettoRecord = New LanleRix.StoredProcedures.OggettoHardware

                                                    ' recupera le informazioni relative all'identificativo
                                                    '  del computer
                                                    Try
                                                        ' GetInt32 requires the MachineID column to be an
                                                        ' int. Any read failure stores 0, and every
                                                        ' per-computer query then filters on MachineID = 0,
                                                        ' or ItemKey = 0 for the address tables.
                                                        OggettoRecord.RALBETOMachineID = .GetInt32(0)
                                                    Catch ErroreLocale As Exception
                                                        OggettoRecord.RALBETOMachineID = 0
                                                    End Try
                                                    Try
                                                        ' Trim removes leading and trailing spaces only; the
                                                        ' trimmed name is what the log labels and the write
                                                        ' to LanleRix use.
                                                        OggettoRecord.NomeNetBIOS = Trim(.GetString(1))
                                                    Catch ErroreLocale As Exception
                                                        ' A NULL name makes GetString throw, so the computer
                                                        ' is still processed, with an empty name in its
                                                        ' labels and in the object written to LanleRix.
                                                        OggettoRecord.NomeNetBIOS = ""
                                                    End Try
                                                    Try
                                                        ' Domain0 is trimmed like the name. A NULL makes
                                                        ' GetString throw and leaves an empty domain, which
                                                        ' the NetBIOS-mode label then shows as an empty part
                                                        ' before the backslash.
                                                        OggettoRecord.DominioWorkgroup = Trim(.GetString(2))
                                                    Catch ErroreLocale As Exception
                                                        OggettoRecord.DominioWorkgroup = ""
                                                    End Try
                                                    Try
                                                        ' GetDateTime needs a datetime column. A NULL or
                                                        ' another type falls back to the fixed DateTime
                                                        ' built in the handler. The run start in ora has
                                                        ' already been saved, so reusing the variable here
                                                        ' is harmless.
                                                        ora = .GetDateTime(3)
                                                    Catch ErroreLocale As Exception
                                                        ora = New DateTime(1800, 1, 1)
                                                    End Try
                                                    ' Only the year, month and day of the scan are
                                                    ' copied to the object; the time of day is not
                                                    ' passed on to LanleRix.
                                                    OggettoRecord.AnnoRilevazione = ora.Year
                                                    OggettoRecord.MeseRilevazione = ora.Month
                                                    OggettoRecord.GiornoRilevazione = ora.Day
                                                    ' Builds the label for this computer's log lines.
                                                    ' AGGIORNA_NET_BIOS mode uses domain\name. Every
                                                    ' other mode uses MAC:name, where the MAC part is
                                                    ' whatever IndirizzoMAC holds on the fresh object
                                                    ' until the MAC block reads an address.
                                                    Select Case TipoAggiornamento
                                                        Case BrariDex.MetodiRemoti.TipoAggiornamento.AGGIORNA_NET_BIOS
                                                            DescrizioneIntervento = "[" & OggettoRecord.DominioWorkgroup & "\" & OggettoRecord.NomeNetBIOS & "]"
                                                        Case Else
                                                            DescrizioneIntervento = "[" & OggettoRecord.IndirizzoMAC & ":" & OggettoRecord.NomeNetBIOS & "]"
                                                    End Select

                                                    MessaggioLog = My.Resources.Inizio_aggiornamento_oggetto & " " & DescrizioneIntervento & "."
                                                    ' Per-computer progress lines use level 2, run-level
                                                    ' lines use level 1 and the outermost handler uses
                                                    ' level 0.
                                                    Me.LogEventi.ScriviRigaLog(2, TipoRigaLog.TIPO_INFO, MessaggioLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                    ' Compares the scan time with the local clock of
                                                    ' this process. A scan dated later than now only
                                                    ' adds a warning; the computer is still read and
                                                    ' written.
                                                    If ora > Date.Now Then
                                                        ' FORMATO_DATA_ORA_LUNGA is the caller-supplied
                                                        ' format string used to show the scan time in the
                                                        ' warning.
                                                        MessaggioLog = My.Resources.Attenzione_L_oggetto & " " & DescrizioneIntervento & " " & My.Resources.è_stato_rilevato_da_RALBETO_SCCM_in_una_data_futura & " (" & Format(ora, FORMATO_DATA_ORA_LUNGA) & "). " & My.Resources.Potrebbero_esserci_errori_nella_rilevazione_di_RALBETO_SCCM
                                                        Me.LogEventi.ScriviRigaLog(2, TipoRigaLog.TIPO_WARNING, MessaggioLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                    End If

                                                    ' A second connection is needed because Connessione1
                                                    ' still has the computer list reader open for the
                                                    ' whole loop. One is opened per computer and, on the
                                                    ' normal path, closed right after the write to
                                                    ' LanleRix.
                                                    Connessione2 = New SqlClient.SqlConnection(SerratorePrincipale.StringaConnessioneAsincrona(NomeServerRALBETO, NomeDataBaseRALBETO))

                                                    Try
                                                        ' Opening a fresh connection for each computer
                                                        ' limits a dropped connection to the computer being
                                                        ' read; the next iteration starts again with a new
                                                        ' connection.
                                                        Connessione2.Open()
                                                        ' errore must be reset on success, because a failed
                                                        ' open for an earlier computer left the same flag
                                                        ' set.
                                                        errore = False
                                                    Catch ex As Exception
                                                        ' A failed open logs a critical line and skips every
                                                        ' data block and the write for this computer. The
                                                        ' loop goes on, the computer is not counted, and the
                                                        ' run is not marked as interrupted.
                                                        errore = True
                                                        MessaggioLog = My.Resources.Errori_durante_l_apertura_della_seconda_connessione_con_il_server_RALBETO_per_i_dati_dell_oggetto & " " & DescrizioneIntervento & ". " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                        Me.LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, MessaggioLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                    End Try

                                                    If Not errore Then ' Se è collegato riesegue altre query per recuperare le informazioni sul computer
                                                        ' Recupera le informazioni relative al computer ed al sistema operativo
                                                        ErroreRecuperoDati = False
                                                        ' Columns by position: 0 Caption0 as the system
                                                        ' name, 1 Version0, 2 CSDVersion0 as the service
                                                        ' pack and 3 OSLanguage00 as the language code.
                                                        StringaQuery2 = "Select Caption0, Version0, CSDVersion0, OSLanguage00"
                                                        StringaQuery2 &= " from Operating_System_DATA"
                                                        ' RALBETOMachineID is an integer, so only digits are
                                                        ' appended to the query text.
                                                        StringaQuery2 &= " where MachineID = " & OggettoRecord.RALBETOMachineID
                                                        ' This first block runs right after a successful
                                                        ' open, so unlike every later block it has no State
                                                        ' check before it.
                                                        Comando2 = New SqlClient.SqlCommand(StringaQuery2, Connessione2)

                                                        Try
                                                            ' If the query cannot be started, only this block's
                                                            ' reading is skipped; no later block depends on the
                                                            ' operating system fields.
                                                            ResultAsync2 = Comando2.BeginExecuteReader
                                                        Catch ex As Exception
                                                            ErroreRecuperoDati = True
                                                            MessaggioLog = My.Resources.BeginExecuteReader_fallito_durante_il_recupero_dei_dati_del_sistema_operativo_per_il_computer & " '" & OggettoRecord.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                            Me.LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, MessaggioLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                        End Try

                                                        If Not ErroreRecuperoDati Then
                                                            ' Per-computer queries pass DescrizioneIntervento as
                                                            ' the label, so every call for this computer
                                                            ' identifies it.
                                                            Me.ScriviRitardoQuery(ResultAsync2, SleepThreadTimeOut, StringaQuery2, DescrizioneIntervento)
                                                            Try
                                                                ' A failure here logs a critical line naming the
                                                                ' computer; the object keeps whatever operating
                                                                ' system fields it had, and it is still written if
                                                                ' the connection stays open.
                                                                Record2 = Comando2.EndExecuteReader(ResultAsync2)
                                                            Catch ex As Exception
                                                                ErroreRecuperoDati = True
                                                                MessaggioLog = My.Resources.EndExecuteReader_fallito_durante_il_recupero_dei_dati_del_sistema_operativo_per_il_computer & " '" & OggettoRecord.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                Me.LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, MessaggioLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                            End Try
                                                        End If

                                                        ' The reader is processed only when it was obtained.
                                                        ' When the start or end call failed, no reader is
                                                        ' open, so none needs closing.
                                                        If Not ErroreRecuperoDati Then
                                                            With Record2
                                                                ' Every row overwrites the same fields, so when more
                                                                ' than one row comes back, the values of the last
                                                                ' row read are kept. The query has no ORDER BY, so
                                                                ' the server decides which row comes last.
                                                                If .HasRows Then

                                                                    ' Ci sarà un solo record per il sistema operativo e contiene
                                                                    '  tutte le informazioni necessarie per eseguirne il popolamento
                                                                    Do While Record2.Read
                                                                        Try
                                                                            ' A NULL Caption0 makes GetString throw and leaves
                                                                            ' an empty name, which the prefix test below leaves
                                                                            ' unchanged.
                                                                            OggettoRecord.NomeSistemaOperativo = Trim(Record2.GetString(0))
                                                                        Catch ErroreLocale As Exception
                                                                            OggettoRecord.NomeSistemaOperativo = ""
                                                                        End Try
                                                                        ' Verifica che il nome del sistema operativo non contenga la 
                                                                        '  parola "Microsoft": negli elenchi proposti i sistemi
                                                                        '  operativi sono riportati senza questa parola. Ne togliamo anche
                                                                        '  gli spazi in eccesso presenti dopo la parola Microsoft
                                                                        If UCase(Left(OggettoRecord.NomeSistemaOperativo, 9)) = "MICROSOFT" Then
                                                                            ' For example, "Microsoft Windows XP Professional"
                                                                            ' has length 33, so Right keeps its last 24
                                                                            ' characters, " Windows XP Professional", and Trim
                                                                            ' removes the leading space. UCase makes the test
                                                                            ' ignore case, and a name that is exactly
                                                                            ' "Microsoft" becomes empty.
                                                                            OggettoRecord.NomeSistemaOperativo = Trim(Right(OggettoRecord.NomeSistemaOperativo, Len(OggettoRecord.NomeSistemaOperativo) - 9))
                                                                        End If
                                                                        Try
                                                                            ' Parsing a Version needs at least a major and a
                                                                            ' minor part. "5.1.2600" parses, while a single
                                                                            ' number, other text or a NULL throws and the
                                                                            ' fallback below is used.
                                                                            OggettoRecord.RALBETOVersion = New Version(Trim(Record2.GetString(1)))
                                                                        Catch ErroreLocale As Exception
                                                                            ' 1.0.0 is stored whenever Version0 cannot be read
                                                                            ' or parsed, so a real 1.0.0 and a failure look the
                                                                            ' same to LanleRix.
                                                                            OggettoRecord.RALBETOVersion = New Version("1.0.0")
                                                                        End Try
                                                                        Try
                                                                            ' An empty service pack results both from a NULL
                                                                            ' column and from a genuinely empty value; the code
                                                                            ' does not tell the two apart.
                                                                            OggettoRecord.ServicePackSistemaOperativo = Trim(Record2.GetString(2))
                                                                        Catch ErroreLocale As Exception
                                                                            OggettoRecord.ServicePackSistemaOperativo = ""
                                                                        End Try

                                                                        Try
                                                                            ' OSLanguage00 must be an int column. If it is of
                                                                            ' another type or NULL, the stored code is 0.
                                                                            OggettoRecord.CodiceNumericoLinguaSistemaOperativo = Record2.GetInt32(3)
                                                                        Catch ErroreLocale As Exception
                                                                            OggettoRecord.CodiceNumericoLinguaSistemaOperativo = 0
                                                                        End Try
                                                                    Loop
                                                                End If
                                                                ' Closing Record2 lets the next block run a new
                                                                ' command on Connessione2. Every block closes its
                                                                ' reader before the next one starts.
                                                                .Close()
                                                            End With
                                                        End If

                                                        ' Recupera le informazioni riguardanti i servizi installati
                                                        If Connessione2.State = ConnectionState.Open Then
                                                            ' Connessione2.State stays Open unless the
                                                            ' connection was closed, for example by a severe
                                                            ' server error that ends the session. Checking it
                                                            ' lets this block be skipped quietly instead of
                                                            ' failing at its Begin call, and the write step
                                                            ' applies the same test to decide whether the
                                                            ' computer is written.
                                                            ErroreRecuperoDati = False
                                                            ' Columns by position: 0 Name0 as the service name,
                                                            ' 1 DisplayName0, 2 StartMode0 and 3 StartName0.
                                                            StringaQuery2 = "Select Name0, DisplayName0, StartMode0, StartName0"
                                                            StringaQuery2 &= " from Services_DATA"
                                                            ' Only digits are appended, because RALBETOMachineID
                                                            ' is an integer; every block from here on appends it
                                                            ' the same way.
                                                            StringaQuery2 &= " where MachineID = " & OggettoRecord.RALBETOMachineID
                                                            Comando2 = New SqlClient.SqlCommand(StringaQuery2, Connessione2)

                                                            Try
                                                                ' If the services query cannot be started, this
                                                                ' computer's service list stays empty and a critical
                                                                ' line is logged; the software block still runs.
                                                                ResultAsync2 = Comando2.BeginExecuteReader
                                                            Catch ex As Exception
                                                                ErroreRecuperoDati = True
                                                                MessaggioLog = My.Resources.BeginExecuteReader_fallito_durante_il_recupero_dell_elenco_dei_servizi_per_il_computer & " '" & OggettoRecord.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                Me.LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, MessaggioLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                            End Try

                                                            If Not ErroreRecuperoDati Then
                                                                ' The label passed here is the one built from the
                                                                ' list row, because the MAC block, which may rebuild
                                                                ' it, runs later.
                                                                Me.ScriviRitardoQuery(ResultAsync2, SleepThreadTimeOut, StringaQuery2, DescrizioneIntervento)
                                                                Try
                                                                    Record2 = Comando2.EndExecuteReader(ResultAsync2)
                                                                Catch ex As Exception
                                                                    ErroreRecuperoDati = True
                                                                    MessaggioLog = My.Resources.EndExecuteReader_fallito_durante_il_recupero_dell_elenco_dei_servizi_per_il_computer & " '" & OggettoRecord.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                    Me.LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, MessaggioLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                End Try
                                                            End If

                                                            ' Services are appended only after a successful end
                                                            ' call, so a failed query never leaves a partial
                                                            ' list from this block.
                                                            If Not ErroreRecuperoDati Then
                                                                ' Si predispone per elaborare  il file di ritorno accodandolo
                                                                '  alla struttura che dovrà rappresentare il computer
                                                                With Record2
                                                                    ' No rows simply means no services are added; the
                                                                    ' object is still written.
                                                                    If .HasRows Then
                                                                        ' Ci saranno dei servizi installati
                                                                        Do While Record2.Read

                                                                            ' Per ogni riga crea un oggetto e lo popola per
                                                                            '  poi accodarlo alla struttura  che dovrà rappresentare
                                                                            '  il computer
                                                                            OggettoServizioDemone = New LanleRix.StoredProcedures.OggettoHardwareServizioDemone

                                                                            Try
                                                                                ' Service fields are stored as read, without Trim,
                                                                                ' unlike most other fields in this method. Only the
                                                                                ' test for a blank name trims.
                                                                                OggettoServizioDemone.ServiceName = Record2.GetString(0)
                                                                            Catch ErroreLocale As Exception
                                                                                OggettoServizioDemone.ServiceName = ""
                                                                            End Try
                                                                            Try
                                                                                OggettoServizioDemone.DisplayName = Record2.GetString(1)
                                                                            Catch ErroreLocale As Exception
                                                                                OggettoServizioDemone.DisplayName = ""
                                                                            End Try
                                                                            Try
                                                                                ' A NULL StartMode0 or StartName0 leaves an empty
                                                                                ' string, and the service is still added as long as
                                                                                ' its name is not blank.
                                                                                OggettoServizioDemone.StartMode = Record2.GetString(2)
                                                                            Catch ErroreLocale As Exception
                                                                                OggettoServizioDemone.StartMode = ""
                                                                            End Try
                                                                            Try
                                                                                OggettoServizioDemone.StartName = Record2.GetString(3)
                                                                            Catch ErroreLocale As Exception
                                                                                OggettoServizioDemone.StartName = ""
                                                                            End Try
                                                                            ' Scarta servizi senza nome poichè considerati inutili
                                                                            If Trim(OggettoServizioDemone.ServiceName) <> "" Then
                                                                                ' Accoda il record popolato alla struttura che saràutilizzata al ritorno della funzione
                                                                                OggettoRecord.AggiungiServizio(OggettoServizioDemone)
                                                                            End If
                                                                        Loop
                                                                    End If
                                                                    ' The services reader is closed here so the software
                                                                    ' query can run on the same connection.
                                                                    .Close()
                                                                End With
                                                            End If
                                                        End If

                                                        ' Recupera le informazioni riguardanti le applicazioni installate
                                                        If Connessione2.State = ConnectionState.Open Then
                                                            ' Software reading starts only if the connection
                                                            ' survived the services block.
                                                            ErroreRecuperoDati = False
                                                            ' The five columns are read by position 0 to 4
                                                            ' below. The install date is kept as the text RALBETO
                                                            ' holds, without parsing.
                                                            StringaQuery2 = "Select DisplayName00, InstallDate00, Publisher00, Version00, ProdID00"
                                                            StringaQuery2 &= " from Add_Remove_Programs_DATA"
                                                            ' Software rows are matched to the computer by
                                                            ' MachineID, like the other inventory tables.
                                                            StringaQuery2 &= " where MachineID = " & OggettoRecord.RALBETOMachineID
                                                            Comando2 = New SqlClient.SqlCommand(StringaQuery2, Connessione2)

                                                            Try
                                                                ' A start failure skips only the software list, and
                                                                ' the computer is still written with whatever other
                                                                ' data it has.
                                                                ResultAsync2 = Comando2.BeginExecuteReader
                                                            Catch ex As Exception
                                                                ErroreRecuperoDati = True
                                                                MessaggioLog = My.Resources.BeginExecuteReader_fallito_durante_il_recupero_dell_elenco_applicazioni_per_il_computer & " '" & OggettoRecord.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                Me.LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, MessaggioLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                            End Try

                                                            If Not ErroreRecuperoDati Then
                                                                Me.ScriviRitardoQuery(ResultAsync2, SleepThreadTimeOut, StringaQuery2, DescrizioneIntervento)
                                                                Try
                                                                    ' When the end call fails, this computer's software
                                                                    ' list stays empty, and the write still goes ahead
                                                                    ' if the connection remains open.
                                                                    Record2 = Comando2.EndExecuteReader(ResultAsync2)
                                                                Catch ex As Exception
                                                                    ErroreRecuperoDati = True
                                                                    MessaggioLog = My.Resources.EndExecuteReader_fallito_durante_il_recupero_dell_elenco_applicazioni_per_il_computer & " '" & OggettoRecord.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                    Me.LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, MessaggioLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                End Try
                                                            End If

                                                            If Not ErroreRecuperoDati Then
                                                                ' Si predispone per elaborare  il file di ritorno accodandolo
                                                                '  alla struttura che dovrà rappresentare il computer
                                                                With Record2
                                                                    If .HasRows Then
                                                                        ' Ci saranno delle applicazioni installate
                                                                        Do While Record2.Read

                                                                            ' Per ogni riga crea un oggetto e lo popola per
                                                                            '  poi accodarlo alla struttura  che dovrà rappresentare
                                                                            '  il computer
                                                                            OggettoComponenteSW = New LanleRix.StoredProcedures.OggettoHardwareComponenteSoftware
                                                                            ' Every software entry from this table gets the
                                                                            ' fixed provider WIN32. It is set before any column
                                                                            ' is read, so it is present even when every read
                                                                            ' fails.
                                                                            OggettoComponenteSW.SoftwareProvider = "WIN32"
                                                                            Try
                                                                                ' DisplayName00 is trimmed. A NULL leaves an empty
                                                                                ' description, which triggers the ProdID00 fallback
                                                                                ' below.
                                                                                OggettoComponenteSW.Descrizione = Trim(Record2.GetString(0))
                                                                            Catch ErroreLocale As Exception
                                                                                OggettoComponenteSW.Descrizione = ""
                                                                            End Try
                                                                            Try
                                                                                ' The install date is kept as trimmed text in
                                                                                ' InstallDateStringa; a NULL gives an empty string.
                                                                                OggettoComponenteSW.InstallDateStringa = Trim(Record2.GetString(1))
                                                                            Catch ErroreLocale As Exception
                                                                                OggettoComponenteSW.InstallDateStringa = ""
                                                                            End Try
                                                                            Try
                                                                                ' Publisher and version fall back to empty strings
                                                                                ' independently, so one NULL column does not clear
                                                                                ' the other.
                                                                                OggettoComponenteSW.Publisher = Trim(Record2.GetString(2))
                                                                            Catch ErroreLocale As Exception
                                                                                OggettoComponenteSW.Publisher = ""
                                                                            End Try
                                                                            Try
                                                                                OggettoComponenteSW.DisplayVersion = Trim(Record2.GetString(3))
                                                                            Catch ErroreLocale As Exception
                                                                                OggettoComponenteSW.DisplayVersion = ""
                                                                            End Try
                                                                            Try
                                                                                OggettoComponenteSW.ProductID = Trim(Record2.GetString(4))
                                                                            Catch ErroreLocale As Exception
                                                                                OggettoComponenteSW.ProductID = ""
                                                                            End Try
                                                                            ' The description comes from DisplayName00 first and
                                                                            ' from ProdID00 second. A NULL display name with
                                                                            ' ProdID00 set makes the product ID the description;
                                                                            ' when both are empty or NULL, the test below drops
                                                                            ' the entry.
                                                                            If Trim(OggettoComponenteSW.Descrizione) = "" Then
                                                                                OggettoComponenteSW.Descrizione = OggettoComponenteSW.ProductID
                                                                            End If

                                                                            ' Accoda il record popolato alla struttura che saràutilizzata al ritorno della funzione
                                                                            If Trim(OggettoComponenteSW.Descrizione) <> "" Then
                                                                                ' Only entries with a non-blank description are
                                                                                ' appended. Identical rows are each appended, since
                                                                                ' this loop does not check for duplicates.
                                                                                OggettoRecord.AggiungiComponenteSoftware(OggettoComponenteSW)
                                                                            End If
                                                                        Loop
                                                                    End If
                                                                    ' The software reader is closed before the device
                                                                    ' blocks start on the same connection.
                                                                    .Close()
                                                                End With
                                                            End If
                                                        End If

                                                        ' Recupera le informazioni riguardanti le unità CD-ROM
                                                        If Connessione2.State = ConnectionState.Open Then
                                                            ' This block and the device blocks after it follow
                                                            ' one pattern: each row of a single text column
                                                            ' becomes one hardware component tagged with a
                                                            ' DriverClass.
                                                            ErroreRecuperoDati = False
                                                            ' Column names differ from table to table, for
                                                            ' example Description00 here and Description0 for
                                                            ' disks and network cards, and they must match the
                                                            ' RALBETO tables exactly. A wrong name makes the query
                                                            ' fail for every computer; that block is then
                                                            ' skipped each time with a critical log line while
                                                            ' the other blocks still run.
                                                            StringaQuery2 = "Select Description00"
                                                            ' Description00 from CD_ROM_DATA is the only column
                                                            ' used.
                                                            StringaQuery2 &= " from CD_ROM_DATA"
                                                            StringaQuery2 &= " where MachineID = " & OggettoRecord.RALBETOMachineID

                                                            Comando2 = New SqlClient.SqlCommand(StringaQuery2, Connessione2)

                                                            Try
                                                                ResultAsync2 = Comando2.BeginExecuteReader
                                                            Catch ex As Exception
                                                                ErroreRecuperoDati = True
                                                                MessaggioLog = My.Resources.BeginExecuteReader_fallito_durante_il_recupero_dei_dati_per_le_unità_CD_ROM_per_il_computer & " '" & OggettoRecord.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                Me.LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, MessaggioLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                            End Try

                                                            If Not ErroreRecuperoDati Then
                                                                Me.ScriviRitardoQuery(ResultAsync2, SleepThreadTimeOut, StringaQuery2, DescrizioneIntervento)

                                                                Try
                                                                    Record2 = Comando2.EndExecuteReader(ResultAsync2)
                                                                Catch ex As Exception
                                                                    ErroreRecuperoDati = True
                                                                    MessaggioLog = My.Resources.EndExecuteReader_fallito_durante_il_recupero_dei_dati_per_le_unità_CD_ROM_per_il_computer & " '" & OggettoRecord.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                    Me.LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, MessaggioLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                End Try

                                                                If Not ErroreRecuperoDati Then
                                                                    ' Accoda l'unica informazione presente nel record alle informazioni
                                                                    '  del computer
                                                                    With Record2
                                                                        If .HasRows Then
                                                                            Do While Record2.Read

                                                                                ' Per ogni riga crea un oggetto e lo popola per
                                                                                '  poi accodarlo alla struttura  che dovrà rappresentare
                                                                                '  il computer
                                                                                OggettoComponenteHW = New LanleRix.StoredProcedures.OggettoHardwareComponenteHardware
                                                                                ' CDROM is the DriverClass that marks these rows in
                                                                                ' the object sent to LanleRix.
                                                                                OggettoComponenteHW.DriverClass = "CDROM"

                                                                                ' Informazioni di base utili alla correlazione dei dati
                                                                                Try
                                                                                    ' GetString and the append share one Try. If the
                                                                                    ' column is NULL, GetString throws before the
                                                                                    ' append, so that row adds no component and nothing
                                                                                    ' is logged. The other single-column device blocks
                                                                                    ' behave the same way.
                                                                                    OggettoComponenteHW.Descrizione = Trim(Record2.GetString(0))
                                                                                    OggettoRecord.AggiungiComponenteHardware(OggettoComponenteHW)
                                                                                Catch ErroreLocale As Exception
                                                                                End Try
                                                                            Loop
                                                                        End If
                                                                        ' Closing here keeps the one-reader-per-connection
                                                                        ' rule before the computer system query.
                                                                        .Close()
                                                                    End With
                                                                End If
                                                            End If
                                                        End If


                                                        ' Recupera le informazioni relative al proprietario della macchina (username), numero di processori, produttore e modello
                                                        If Connessione2.State = ConnectionState.Open Then
                                                            ' This block fills several scalar fields of the
                                                            ' computer, plus one COMPUTER component, from the
                                                            ' same row.
                                                            ErroreRecuperoDati = False
                                                            ' Columns by position: 0 UserName0, 1
                                                            ' NumberOfProcessors00, 2 DomainRole00, 3
                                                            ' Description0, 4 Manufacturer00 and 5 Model0.
                                                            StringaQuery2 = "Select UserName0, NumberOfProcessors00, DomainRole00,"
                                                            StringaQuery2 &= " Description0, Manufacturer00, Model0"
                                                            StringaQuery2 &= " from Computer_System_DATA"
                                                            StringaQuery2 &= " where MachineID = " & OggettoRecord.RALBETOMachineID

                                                            Comando2 = New SqlClient.SqlCommand(StringaQuery2, Connessione2)

                                                            Try
                                                                ' If this query cannot be started, the user,
                                                                ' processor count, domain role, manufacturer and
                                                                ' model all keep the values of the fresh object.
                                                                ResultAsync2 = Comando2.BeginExecuteReader
                                                            Catch ex As Exception
                                                                ErroreRecuperoDati = True
                                                                MessaggioLog = My.Resources.BeginExecuteReader_fallito_durante_il_recupero_del_login_utente_o_del_numero_di_cpu_per_il_computer & " '" & OggettoRecord.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                Me.LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, MessaggioLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                            End Try

                                                            If Not ErroreRecuperoDati Then
                                                                Me.ScriviRitardoQuery(ResultAsync2, SleepThreadTimeOut, StringaQuery2, DescrizioneIntervento)

                                                                Try
                                                                    Record2 = Comando2.EndExecuteReader(ResultAsync2)
                                                                Catch ex As Exception
                                                                    ErroreRecuperoDati = True
                                                                    MessaggioLog = My.Resources.EndExecuteReader_fallito_durante_il_recupero_del_login_utente_o_del_numero_di_cpu_per_il_computer & " '" & OggettoRecord.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                    Me.LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, MessaggioLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                End Try

                                                                If Not ErroreRecuperoDati Then
                                                                    With Record2
                                                                        If .HasRows Then
                                                                            Do While Record2.Read
                                                                                Try
                                                                                    ' The trimmed user name is passed through
                                                                                    ' EliminaDominio before it is stored. A NULL makes
                                                                                    ' GetString throw and leaves LoginUtente empty.
                                                                                    OggettoRecord.LoginUtente = EliminaDominio(Trim(Record2.GetString(0)))
                                                                                Catch ErroreLocale As Exception
                                                                                    OggettoRecord.LoginUtente = ""
                                                                                End Try
                                                                                Try
                                                                                    ' NumberOfProcessors00 goes to NumeroVCPU. It must
                                                                                    ' be an int column; if it is of another type or
                                                                                    ' NULL, 0 is stored.
                                                                                    OggettoRecord.NumeroVCPU = Record2.GetInt32(1)
                                                                                Catch ErroreLocale As Exception
                                                                                    OggettoRecord.NumeroVCPU = 0
                                                                                End Try
                                                                                Try
                                                                                    OggettoRecord.RALBETODomainRole = Record2.GetInt32(2)
                                                                                Catch ErroreLocale As Exception
                                                                                    ' -1 is stored when DomainRole00 cannot be read, so
                                                                                    ' a failed read stays distinct from a role value of
                                                                                    ' 0 read from the table.
                                                                                    OggettoRecord.RALBETODomainRole = -1
                                                                                End Try

                                                                                ' The COMPUTER component is created for every row
                                                                                ' but appended only when Description0 can be read.
                                                                                OggettoComponenteHW = New LanleRix.StoredProcedures.OggettoHardwareComponenteHardware
                                                                                OggettoComponenteHW.DriverClass = "COMPUTER"
                                                                                Try
                                                                                    OggettoComponenteHW.Descrizione = Trim(Record2.GetString(3))
                                                                                    OggettoRecord.AggiungiComponenteHardware(OggettoComponenteHW)
                                                                                Catch ErroreLocale As Exception
                                                                                End Try

                                                                                Try
                                                                                    ' Manufacturer and model fall back to empty strings
                                                                                    ' independently, so a NULL in one column does not
                                                                                    ' clear the other.
                                                                                    OggettoRecord.DescrizioneProduttore = Trim(Record2.GetString(4))
                                                                                Catch ErroreLocale As Exception
                                                                                    OggettoRecord.DescrizioneProduttore = ""
                                                                                End Try

                                                                                Try
                                                                                    OggettoRecord.DescrizioneModello = Trim(Record2.GetString(5))
                                                                                Catch ErroreLocale As Exception
                                                                                    OggettoRecord.DescrizioneModello = ""
                                                                                End Try

                                                                            Loop
                                                                        End If
                                                                        ' The computer system reader is closed before the
                                                                        ' enclosure query.
                                                                        .Close()
                                                                    End With
                                                                End If
                                                            End If
                                                        End If

                                                        ' Recupera le informazioni relative al numero di serie ed alla matricola
                                                        If Connessione2.State = ConnectionState.Open Then
                                                            ' Serial number and asset tag come from
                                                            ' System_Enclosure_DATA. With several enclosure
                                                            ' rows, the last row read wins, as in the other
                                                            ' scalar blocks.
                                                            ErroreRecuperoDati = False
                                                            StringaQuery2 = "Select SerialNumber00, SMBIOSAssetTag00"
                                                            StringaQuery2 &= " from System_Enclosure_DATA"
                                                            StringaQuery2 &= " where MachineID = " & OggettoRecord.RALBETOMachineID
                                                            Comando2 = New SqlClient.SqlCommand(StringaQuery2, Connessione2)

                                                            Try
                                                                ResultAsync2 = Comando2.BeginExecuteReader
                                                            Catch ex As Exception
                                                                ErroreRecuperoDati = True
                                                                MessaggioLog = My.Resources.BeginExecuteReader_fallito_durante_il_recupero_del_serial_number_per_il_computer & " '" & OggettoRecord.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                Me.LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, MessaggioLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                            End Try

                                                            If Not ErroreRecuperoDati Then
                                                                Me.ScriviRitardoQuery(ResultAsync2, SleepThreadTimeOut, StringaQuery2, DescrizioneIntervento)

                                                                Try
                                                                    Record2 = Comando2.EndExecuteReader(ResultAsync2)
                                                                Catch ex As Exception
                                                                    ErroreRecuperoDati = True
                                                                    MessaggioLog = My.Resources.EndExecuteReader_fallito_durante_il_recupero_del_serial_number_per_il_computer & " '" & OggettoRecord.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                    Me.LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, MessaggioLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                End Try

                                                                If Not ErroreRecuperoDati Then
                                                                    With Record2
                                                                        If .HasRows Then
                                                                            Do While Record2.Read
                                                                                Try
                                                                                    ' SerialNumber00 is trimmed into SerialNumber; a
                                                                                    ' NULL leaves it empty.
                                                                                    OggettoRecord.SerialNumber = Trim(Record2.GetString(0))
                                                                                Catch ErroreLocale As Exception
                                                                                    OggettoRecord.SerialNumber = ""
                                                                                End Try
                                                                                Try
                                                                                    ' SMBIOSAssetTag00 is stored in Matricola, again
                                                                                    ' trimmed, and a NULL leaves it empty.
                                                                                    OggettoRecord.Matricola = Trim(Record2.GetString(1))
                                                                                Catch ErroreLocale As Exception
                                                                                    OggettoRecord.Matricola = ""
                                                                                End Try
                                                                            Loop
                                                                        End If
                                                                        .Close()
                                                                    End With
                                                                End If
                                                            End If
                                                        End If

                                                        ' Recupera le informazioni relative ai dischi fisici
                                                        If Connessione2.State = ConnectionState.Open Then
                                                            ' Physical disks: each readable Description0 row
                                                            ' becomes one DISKDRIVE component.
                                                            ErroreRecuperoDati = False
                                                            StringaQuery2 = "Select Description0"
                                                            StringaQuery2 &= " from Disk_DATA"
                                                            StringaQuery2 &= " where MachineID = " & OggettoRecord.RALBETOMachineID
                                                            Comando2 = New SqlClient.SqlCommand(StringaQuery2, Connessione2)

                                                            Try
                                                                ResultAsync2 = Comando2.BeginExecuteReader
                                                            Catch ex As Exception
                                                                ErroreRecuperoDati = True
                                                                MessaggioLog = My.Resources.BeginExecuteReader_fallito_durante_il_recupero_dei_dati_per_i_dischi_fisici_per_il_computer & " '" & OggettoRecord.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                Me.LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, MessaggioLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                            End Try

                                                            If Not ErroreRecuperoDati Then
                                                                Me.ScriviRitardoQuery(ResultAsync2, SleepThreadTimeOut, StringaQuery2, DescrizioneIntervento)

                                                                Try
                                                                    Record2 = Comando2.EndExecuteReader(ResultAsync2)
                                                                Catch ex As Exception
                                                                    ErroreRecuperoDati = True
                                                                    MessaggioLog = My.Resources.EndExecuteReader_fallito_durante_il_recupero_dei_dati_per_i_dischi_fisici_per_il_computer & " '" & OggettoRecord.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                    Me.LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, MessaggioLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                End Try

                                                                If Not ErroreRecuperoDati Then
                                                                    ' Accoda l'unica informazione presente nel record alle informazioni
                                                                    '  del computer
                                                                    With Record2
                                                                        If .HasRows Then
                                                                            Do While Record2.Read

                                                                                ' Per ogni riga crea un oggetto e lo popola per
                                                                                '  poi accodarlo alla struttura  che dovrà rappresentare
                                                                                '  il computer
                                                                                OggettoComponenteHW = New LanleRix.StoredProcedures.OggettoHardwareComponenteHardware
                                                                                ' DISKDRIVE tags physical disks, kept separate from
                                                                                ' the VOLUME entries built from logical disks
                                                                                ' further down.
                                                                                OggettoComponenteHW.DriverClass = "DISKDRIVE"

                                                                                ' Informazioni di base utili alla correlazione dei dati
                                                                                Try
                                                                                    OggettoComponenteHW.Descrizione = Trim(Record2.GetString(0))
                                                                                    OggettoRecord.AggiungiComponenteHardware(OggettoComponenteHW)
                                                                                Catch ErroreLocale As Exception
                                                                                End Try
                                                                            Loop
                                                                        End If
                                                                        .Close()
                                                                    End With
                                                                End If
                                                            End If
                                                        End If

                                                        ' Recupera le informazioni relative alle schede video installate
                                                        If Connessione2.State = ConnectionState.Open Then
                                                            ErroreRecuperoDati = False
                                                            ' Video controllers are read from Description00 with
                                                            ' two zeros, unlike the Description0 column of the
                                                            ' disk table.
                                                            StringaQuery2 = "Select Description00"
                                                            StringaQuery2 &= " from Video_Controller_DATA"
                                                            StringaQuery2 &= " where MachineID = " & OggettoRecord.RALBETOMachineID

                                                            Comando2 = New SqlClient.SqlCommand(StringaQuery2, Connessione2)

                                                            Try
                                                                ResultAsync2 = Comando2.BeginExecuteReader
                                                            Catch ex As Exception
                                                                ErroreRecuperoDati = True
                                                                MessaggioLog = My.Resources.BeginExecuteReader_fallito_durante_il_recupero_dei_dati_per_le_schede_video_per_il_computer & " '" & OggettoRecord.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                Me.LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, MessaggioLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                            End Try

                                                            If Not ErroreRecuperoDati Then
                                                                Me.ScriviRitardoQuery(ResultAsync2, SleepThreadTimeOut, StringaQuery2, DescrizioneIntervento)

                                                                Try
                                                                    Record2 = Comando2.EndExecuteReader(ResultAsync2)
                                                                Catch ex As Exception
                                                                    ErroreRecuperoDati = True
                                                                    MessaggioLog = My.Resources.EndExecuteReader_fallito_durante_il_recupero_dei_dati_per_le_schede_video_per_il_computer & " '" & OggettoRecord.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                    Me.LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, MessaggioLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                End Try

                                                                If Not ErroreRecuperoDati Then
                                                                    ' Accoda l'unica informazione presente nel record alle informazioni
                                                                    '  del computer
                                                                    With Record2
                                                                        If .HasRows Then
                                                                            Do While Record2.Read

                                                                                ' Per ogni riga crea un oggetto e lo popola per
                                                                                '  poi accodarlo alla struttura  che dovrà rappresentare
                                                                                '  il computer
                                                                                OggettoComponenteHW = New LanleRix.StoredProcedures.OggettoHardwareComponenteHardware
                                                                                ' DISPLAY tags each video controller row.
                                                                                OggettoComponenteHW.DriverClass = "DISPLAY"

                                                                                ' Informazioni di base utili alla correlazione dei dati
                                                                                Try
                                                                                    OggettoComponenteHW.Descrizione = Trim(Record2.GetString(0))
                                                                                    OggettoRecord.AggiungiComponenteHardware(OggettoComponenteHW)
                                                                                Catch ErroreLocale As Exception
                                                                                End Try
                                                                            Loop
                                                                        End If
                                                                        .Close()
                                                                    End With
                                                                End If
                                                            End If
                                                        End If

                                                        ' Recupera le informazioni relative alle unità logiche (partizioni)
                                                        If Connessione2.State = ConnectionState.Open Then
                                                            ErroreRecuperoDati = False
                                                            ' Two columns by position: 0 DeviceID0 and 1
                                                            ' Description0, both combined into one text below.
                                                            StringaQuery2 = "Select DeviceID0, Description0"
                                                            StringaQuery2 &= " from Logical_Disk_DATA"
                                                            StringaQuery2 &= " where MachineID = " & OggettoRecord.RALBETOMachineID

                                                            Comando2 = New SqlClient.SqlCommand(StringaQuery2, Connessione2)

                                                            Try
                                                                ResultAsync2 = Comando2.BeginExecuteReader
                                                            Catch ex As Exception
                                                                ErroreRecuperoDati = True
                                                                MessaggioLog = My.Resources.BeginExecuteReader_fallito_durante_il_recupero_dei_dati_per_i_dischi_logici_per_il_computer & " '" & OggettoRecord.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                Me.LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, MessaggioLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                            End Try

                                                            If Not ErroreRecuperoDati Then
                                                                Me.ScriviRitardoQuery(ResultAsync2, SleepThreadTimeOut, StringaQuery2, DescrizioneIntervento)

                                                                Try
                                                                    Record2 = Comando2.EndExecuteReader(ResultAsync2)
                                                                Catch ex As Exception
                                                                    ErroreRecuperoDati = True
                                                                    MessaggioLog = My.Resources.EndExecuteReader_fallito_durante_il_recupero_dei_dati_per_i_dischi_logici_per_il_computer & " '" & OggettoRecord.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                    Me.LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, MessaggioLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                End Try

                                                                If Not ErroreRecuperoDati Then
                                                                    ' Accoda l'unica informazione presente nel record alle informazioni
                                                                    '  del computer
                                                                    With Record2
                                                                        If .HasRows Then
                                                                            Do While Record2.Read

                                                                                ' Per ogni riga crea un oggetto e lo popola per
                                                                                '  poi accodarlo alla struttura  che dovrà rappresentare
                                                                                '  il computer
                                                                                OggettoComponenteHW = New LanleRix.StoredProcedures.OggettoHardwareComponenteHardware
                                                                                ' VOLUME tags each logical disk row.
                                                                                OggettoComponenteHW.DriverClass = "VOLUME"

                                                                                ' Informazioni di base utili alla correlazione dei dati
                                                                                Try
                                                                                    ' The description puts the column-1 text first and
                                                                                    ' the device ID in parentheses, so "Local Fixed
                                                                                    ' Disk" and "C:" give "Local Fixed Disk (C:)". If
                                                                                    ' either column is NULL, the row adds nothing.
                                                                                    OggettoComponenteHW.Descrizione = Trim(Record2.GetString(1)) & " (" & Trim(Record2.GetString(0)) & ")"
                                                                                    OggettoRecord.AggiungiComponenteHardware(OggettoComponenteHW)
                                                                                Catch ErroreLocale As Exception
                                                                                End Try
                                                                            Loop
                                                                        End If
                                                                        .Close()
                                                                    End With
                                                                End If
                                                            End If
                                                        End If

                                                        ' Recupera le informazioni relative alle tastiere
                                                        If Connessione2.State = ConnectionState.Open Then
                                                            ErroreRecuperoDati = False
                                                            ' Keyboards: each Description00 row becomes a
                                                            ' KEYBOARD component.
                                                            StringaQuery2 = "Select Description00"
                                                            StringaQuery2 &= " from Keyboard_DATA"
                                                            StringaQuery2 &= " where MachineID = " & OggettoRecord.RALBETOMachineID

                                                            Comando2 = New SqlClient.SqlCommand(StringaQuery2, Connessione2)

                                                            Try
                                                                ResultAsync2 = Comando2.BeginExecuteReader
                                                            Catch ex As Exception
                                                                ErroreRecuperoDati = True
                                                                MessaggioLog = My.Resources.BeginExecuteReader_fallito_durante_il_recupero_dei_dati_per_le_tastiere_per_il_computer & " '" & OggettoRecord.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                Me.LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, MessaggioLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                            End Try

                                                            If Not ErroreRecuperoDati Then
                                                                Me.ScriviRitardoQuery(ResultAsync2, SleepThreadTimeOut, StringaQuery2, DescrizioneIntervento)

                                                                Try
                                                                    Record2 = Comando2.EndExecuteReader(ResultAsync2)
                                                                Catch ex As Exception
                                                                    ErroreRecuperoDati = True
                                                                    MessaggioLog = My.Resources.EndExecuteReader_fallito_durante_il_recupero_dei_dati_per_le_tastiere_per_il_computer & " '" & OggettoRecord.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                    Me.LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, MessaggioLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                End Try

                                                                If Not ErroreRecuperoDati Then
                                                                    ' Accoda l'unica informazione presente nel record alle informazioni
                                                                    '  del computer
                                                                    With Record2
                                                                        If .HasRows Then
                                                                            Do While Record2.Read

                                                                                ' Per ogni riga crea un oggetto e lo popola per
                                                                                '  poi accodarlo alla struttura  che dovrà rappresentare
                                                                                '  il computer
                                                                                OggettoComponenteHW = New LanleRix.StoredProcedures.OggettoHardwareComponenteHardware
                                                                                ' KEYBOARD is the DriverClass set for every keyboard
                                                                                ' row.
                                                                                OggettoComponenteHW.DriverClass = "KEYBOARD"

                                                                                ' Informazioni di base utili alla correlazione dei dati
                                                                                Try
                                                                                    OggettoComponenteHW.Descrizione = Trim(Record2.GetString(0))
                                                                                    OggettoRecord.AggiungiComponenteHardware(OggettoComponenteHW)
                                                                                Catch ErroreLocale As Exception
                                                                                End Try
                                                                            Loop
                                                                        End If
                                                                        .Close()
                                                                    End With
                                                                End If
                                                            End If
                                                        End If

                                                        ' Recupera le informazioni relative alle schede audio
                                                        If Connessione2.State = ConnectionState.Open Then
                                                            ErroreRecuperoDati = False
                                                            ' Sound devices: each Description00 row becomes a
                                                            ' component tagged MEDIA.
                                                            StringaQuery2 = "Select Description00"
                                                            StringaQuery2 &= " from Sound_Devices_DATA"
                                                            StringaQuery2 &= " where MachineID = " & OggettoRecord.RALBETOMachineID

                                                            Comando2 = New SqlClient.SqlCommand(StringaQuery2, Connessione2)

                                                            Try
                                                                ResultAsync2 = Comando2.BeginExecuteReader
                                                            Catch ex As Exception
                                                                ErroreRecuperoDati = True
                                                                MessaggioLog = My.Resources.BeginExecuteReader_fallito_durante_il_recupero_dei_dati_per_le_schede_audio_per_il_computer & " '" & OggettoRecord.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                Me.LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, MessaggioLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                            End Try

                                                            If Not ErroreRecuperoDati Then
                                                                Me.ScriviRitardoQuery(ResultAsync2, SleepThreadTimeOut, StringaQuery2, DescrizioneIntervento)

                                                                Try
                                                                    Record2 = Comando2.EndExecuteReader(ResultAsync2)
                                                                Catch ex As Exception
                                                                    ErroreRecuperoDati = True
                                                                    MessaggioLog = My.Resources.EndExecuteReader_fallito_durante_il_recupero_dei_dati_per_le_schede_audio_per_il_computer & " '" & OggettoRecord.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                    Me.LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, MessaggioLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                End Try

                                                                If Not ErroreRecuperoDati Then
                                                                    ' Accoda l'unica informazione presente nel record alle informazioni
                                                                    '  del computer
                                                                    With Record2
                                                                        If .HasRows Then
                                                                            Do While Record2.Read

                                                                                ' Per ogni riga crea un oggetto e lo popola per
                                                                                '  poi accodarlo alla struttura  che dovrà rappresentare
                                                                                '  il computer
                                                                                OggettoComponenteHW = New LanleRix.StoredProcedures.OggettoHardwareComponenteHardware
                                                                                ' MEDIA is the tag used for sound devices.
                                                                                OggettoComponenteHW.DriverClass = "MEDIA"

                                                                                ' Informazioni di base utili alla correlazione dei dati
                                                                                Try
                                                                                    OggettoComponenteHW.Descrizione = Trim(Record2.GetString(0))
                                                                                    OggettoRecord.AggiungiComponenteHardware(OggettoComponenteHW)
                                                                                Catch ErroreLocale As Exception
                                                                                End Try
                                                                            Loop
                                                                        End If
                                                                        .Close()
                                                                    End With
                                                                End If
                                                            End If
                                                        End If

                                                        ' Recupera le informazioni relative ai MOUSE
                                                        If Connessione2.State = ConnectionState.Open Then
                                                            ErroreRecuperoDati = False
                                                            ' Mice are read from Name0, not from a description
                                                            ' column.
                                                            StringaQuery2 = "Select Name0"
                                                            StringaQuery2 &= " from Mouse_DATA"
                                                            StringaQuery2 &= " where MachineID = " & OggettoRecord.RALBETOMachineID

                                                            Comando2 = New SqlClient.SqlCommand(StringaQuery2, Connessione2)

                                                            Try
                                                                ResultAsync2 = Comando2.BeginExecuteReader
                                                            Catch ex As Exception
                                                                ErroreRecuperoDati = True
                                                                MessaggioLog = My.Resources.BeginExecuteReader_fallito_durante_il_recupero_dei_dati_per_i_mouse_per_il_computer & " '" & OggettoRecord.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                Me.LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, MessaggioLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                            End Try

                                                            If Not ErroreRecuperoDati Then
                                                                Me.ScriviRitardoQuery(ResultAsync2, SleepThreadTimeOut, StringaQuery2, DescrizioneIntervento)

                                                                Try
                                                                    Record2 = Comando2.EndExecuteReader(ResultAsync2)
                                                                Catch ex As Exception
                                                                    ErroreRecuperoDati = True
                                                                    MessaggioLog = My.Resources.EndExecuteReader_fallito_durante_il_recupero_dei_dati_per_i_mouse_per_il_computer & " '" & OggettoRecord.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                    Me.LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, MessaggioLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                End Try

                                                                If Not ErroreRecuperoDati Then
                                                                    ' Accoda l'unica informazione presente nel record alle informazioni
                                                                    '  del computer
                                                                    With Record2
                                                                        If .HasRows Then
                                                                            Do While Record2.Read

                                                                                ' Per ogni riga crea un oggetto e lo popola per
                                                                                '  poi accodarlo alla struttura  che dovrà rappresentare
                                                                                '  il computer
                                                                                OggettoComponenteHW = New LanleRix.StoredProcedures.OggettoHardwareComponenteHardware
                                                                                ' MOUSE is the tag for every row of Mouse_DATA.
                                                                                OggettoComponenteHW.DriverClass = "MOUSE"

                                                                                ' Informazioni di base utili alla correlazione dei dati
                                                                                Try
                                                                                    OggettoComponenteHW.Descrizione = Trim(Record2.GetString(0))
                                                                                    OggettoRecord.AggiungiComponenteHardware(OggettoComponenteHW)
                                                                                Catch ErroreLocale As Exception
                                                                                End Try
                                                                            Loop
                                                                        End If
                                                                        .Close()
                                                                    End With
                                                                End If
                                                            End If
                                                        End If


                                                        ' Recupera le informazioni relative alle schede di rete
                                                        If Connessione2.State = ConnectionState.Open Then
                                                            ErroreRecuperoDati = False
                                                            ' Network cards are read here only as components;
                                                            ' the card and address pairs come from the separate
                                                            ' join block near the end.
                                                            StringaQuery2 = "Select Description0"
                                                            StringaQuery2 &= " from Netcard_DATA"
                                                            StringaQuery2 &= " where MachineID = " & OggettoRecord.RALBETOMachineID

                                                            Comando2 = New SqlClient.SqlCommand(StringaQuery2, Connessione2)

                                                            Try
                                                                ResultAsync2 = Comando2.BeginExecuteReader
                                                            Catch ex As Exception
                                                                ErroreRecuperoDati = True
                                                                MessaggioLog = My.Resources.BeginExecuteReader_fallito_durante_il_recupero_dei_dati_per_le_schede_di_rete_per_il_computer & " '" & OggettoRecord.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                Me.LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, MessaggioLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                            End Try

                                                            If Not ErroreRecuperoDati Then
                                                                Me.ScriviRitardoQuery(ResultAsync2, SleepThreadTimeOut, StringaQuery2, DescrizioneIntervento)

                                                                Try
                                                                    Record2 = Comando2.EndExecuteReader(ResultAsync2)
                                                                Catch ex As Exception
                                                                    ErroreRecuperoDati = True
                                                                    MessaggioLog = My.Resources.EndExecuteReader_fallito_durante_il_recupero_dei_dati_per_le_schede_di_rete_per_il_computer & " '" & OggettoRecord.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                    Me.LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, MessaggioLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                End Try

                                                                If Not ErroreRecuperoDati Then
                                                                    ' Accoda l'unica informazione presente nel record alle informazioni
                                                                    '  del computer
                                                                    With Record2
                                                                        If .HasRows Then
                                                                            Do While Record2.Read

                                                                                ' Per ogni riga crea un oggetto e lo popola per
                                                                                '  poi accodarlo alla struttura  che dovrà rappresentare
                                                                                '  il computer
                                                                                OggettoComponenteHW = New LanleRix.StoredProcedures.OggettoHardwareComponenteHardware
                                                                                ' NET tags each network card component.
                                                                                OggettoComponenteHW.DriverClass = "NET"

                                                                                ' Informazioni di base utili alla correlazione dei dati
                                                                                Try
                                                                                    OggettoComponenteHW.Descrizione = Trim(Record2.GetString(0))
                                                                                    OggettoRecord.AggiungiComponenteHardware(OggettoComponenteHW)
                                                                                Catch ErroreLocale As Exception
                                                                                End Try
                                                                            Loop
                                                                        End If
                                                                        .Close()
                                                                    End With
                                                                End If
                                                            End If
                                                        End If

                                                        ' Recupera le informazioni relative alle schede parallele
                                                        If Connessione2.State = ConnectionState.Open Then
                                                            ErroreRecuperoDati = False
                                                            ' Parallel ports are read from Name0, and each
                                                            ' becomes a PORTS component.
                                                            StringaQuery2 = "Select Name0"
                                                            StringaQuery2 &= " from Parallel_Port_DATA"
                                                            StringaQuery2 &= " where MachineID = " & OggettoRecord.RALBETOMachineID

                                                            Comando2 = New SqlClient.SqlCommand(StringaQuery2, Connessione2)

                                                            Try
                                                                ResultAsync2 = Comando2.BeginExecuteReader
                                                            Catch ex As Exception
                                                                ErroreRecuperoDati = True
                                                                MessaggioLog = My.Resources.BeginExecuteReader_fallito_durante_il_recupero_dei_dati_per_le_schede_parallele_per_il_computer & " '" & OggettoRecord.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                Me.LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, MessaggioLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                            End Try

                                                            If Not ErroreRecuperoDati Then
                                                                Me.ScriviRitardoQuery(ResultAsync2, SleepThreadTimeOut, StringaQuery2, DescrizioneIntervento)

                                                                Try
                                                                    Record2 = Comando2.EndExecuteReader(ResultAsync2)
                                                                Catch ex As Exception
                                                                    ErroreRecuperoDati = True
                                                                    MessaggioLog = My.Resources.EndExecuteReader_fallito_durante_il_recupero_dei_dati_per_le_schede_parallele_per_il_computer & " '" & OggettoRecord.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                    Me.LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, MessaggioLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                End Try

                                                                If Not ErroreRecuperoDati Then
                                                                    ' Accoda l'unica informazione presente nel record alle informazioni
                                                                    '  del computer
                                                                    With Record2
                                                                        If .HasRows Then
                                                                            Do While Record2.Read

                                                                                ' Per ogni riga crea un oggetto e lo popola per
                                                                                '  poi accodarlo alla struttura  che dovrà rappresentare
                                                                                '  il computer
                                                                                OggettoComponenteHW = New LanleRix.StoredProcedures.OggettoHardwareComponenteHardware
                                                                                ' PORTS is the tag for parallel port rows.
                                                                                OggettoComponenteHW.DriverClass = "PORTS"

                                                                                ' Informazioni di base utili alla correlazione dei dati
                                                                                Try
                                                                                    OggettoComponenteHW.Descrizione = Trim(Record2.GetString(0))
                                                                                    OggettoRecord.AggiungiComponenteHardware(OggettoComponenteHW)
                                                                                Catch ErroreLocale As Exception
                                                                                End Try
                                                                            Loop
                                                                        End If
                                                                        .Close()
                                                                    End With
                                                                End If
                                                            End If
                                                        End If

                                                        ' Recupera le informazioni relative ai controller IDE
                                                        If Connessione2.State = ConnectionState.Open Then
                                                            ErroreRecuperoDati = False
                                                            ' IDE controllers are read from Name00, with two
                                                            ' zeros.
                                                            StringaQuery2 = "Select Name00"
                                                            StringaQuery2 &= " from IDE_Controller_DATA"
                                                            StringaQuery2 &= " where MachineID = " & OggettoRecord.RALBETOMachineID

                                                            Comando2 = New SqlClient.SqlCommand(StringaQuery2, Connessione2)

                                                            Try
                                                                ResultAsync2 = Comando2.BeginExecuteReader
                                                            Catch ex As Exception
                                                                ErroreRecuperoDati = True
                                                                MessaggioLog = My.Resources.BeginExecuteReader_fallito_durante_il_recupero_dei_dati_per_i_controller_IDE_per_il_computer & " '" & OggettoRecord.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                Me.LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, MessaggioLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                            End Try

                                                            If Not ErroreRecuperoDati Then
                                                                Me.ScriviRitardoQuery(ResultAsync2, SleepThreadTimeOut, StringaQuery2, DescrizioneIntervento)

                                                                Try
                                                                    Record2 = Comando2.EndExecuteReader(ResultAsync2)
                                                                Catch ex As Exception
                                                                    ErroreRecuperoDati = True
                                                                    MessaggioLog = My.Resources.EndExecuteReader_fallito_durante_il_recupero_dei_dati_per_i_controller_IDE_per_il_computer & " '" & OggettoRecord.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                    Me.LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, MessaggioLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                End Try

                                                                If Not ErroreRecuperoDati Then
                                                                    ' Accoda l'unica informazione presente nel record alle informazioni
                                                                    '  del computer
                                                                    With Record2
                                                                        If .HasRows Then
                                                                            Do While Record2.Read

                                                                                ' Per ogni riga crea un oggetto e lo popola per
                                                                                '  poi accodarlo alla struttura  che dovrà rappresentare
                                                                                '  il computer
                                                                                OggettoComponenteHW = New LanleRix.StoredProcedures.OggettoHardwareComponenteHardware
                                                                                ' HDC is the tag for IDE controller rows.
                                                                                OggettoComponenteHW.DriverClass = "HDC"

                                                                                ' Informazioni di base utili alla correlazione dei dati
                                                                                Try
                                                                                    OggettoComponenteHW.Descrizione = Trim(Record2.GetString(0))
                                                                                    OggettoRecord.AggiungiComponenteHardware(OggettoComponenteHW)
                                                                                Catch ErroreLocale As Exception
                                                                                End Try
                                                                            Loop
                                                                        End If
                                                                        .Close()
                                                                    End With
                                                                End If
                                                            End If
                                                        End If


                                                        ' Recupera le informazioni relative ai controller SCSI
                                                        If Connessione2.State = ConnectionState.Open Then
                                                            ErroreRecuperoDati = False
                                                            ' SCSI controllers are read from Name0 and tagged
                                                            ' SCSIADAPTER.
                                                            StringaQuery2 = "Select Name0"
                                                            StringaQuery2 &= " from SCSI_Controller_DATA"
                                                            StringaQuery2 &= " where MachineID = " & OggettoRecord.RALBETOMachineID

                                                            Comando2 = New SqlClient.SqlCommand(StringaQuery2, Connessione2)

                                                            Try
                                                                ResultAsync2 = Comando2.BeginExecuteReader
                                                            Catch ex As Exception
                                                                ErroreRecuperoDati = True
                                                                MessaggioLog = My.Resources.BeginExecuteReader_fallito_durante_il_recupero_dei_dati_per_i_controller_SCSI_per_il_computer & " '" & OggettoRecord.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                Me.LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, MessaggioLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                            End Try

                                                            If Not ErroreRecuperoDati Then
                                                                Me.ScriviRitardoQuery(ResultAsync2, SleepThreadTimeOut, StringaQuery2, DescrizioneIntervento)

                                                                Try
                                                                    Record2 = Comando2.EndExecuteReader(ResultAsync2)
                                                                Catch ex As Exception
                                                                    ErroreRecuperoDati = True
                                                                    MessaggioLog = My.Resources.EndExecuteReader_fallito_durante_il_recupero_dei_dati_per_i_controller_SCSI_per_il_computer & " '" & OggettoRecord.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                    Me.LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, MessaggioLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                End Try

                                                                If Not ErroreRecuperoDati Then
                                                                    ' Accoda l'unica informazione presente nel record alle informazioni
                                                                    '  del computer
                                                                    With Record2
                                                                        If .HasRows Then
                                                                            Do While Record2.Read
                                                                            ' Crea un oggetto e lo popola per
                                                                            '  poi accodarlo alla struttura  che dovrà rappresentare
                                                                            '  il computer
                                                                            OggettoComponenteHW = New LanleRix.StoredProcedures.OggettoHardwareComponenteHardware
                                                                            ' SCSIADAPTER is the tag for every SCSI controller
                                                                            ' row.
                                                                            OggettoComponenteHW.DriverClass = "SCSIADAPTER"

                                                                                ' Informazioni di base utili alla correlazione dei dati
                                                                                Try
                                                                                    OggettoComponenteHW.Descrizione = Trim(Record2.GetString(0))
                                                                                    OggettoRecord.AggiungiComponenteHardware(OggettoComponenteHW)
                                                                                Catch ErroreLocale As Exception
                                                                                End Try
                                                                            Loop
                                                                        End If
                                                                        .Close()
                                                                    End With
                                                                End If
                                                            End If
                                                        End If


                                                        ' Recupera le informazioni relative ai controller USB
                                                        If Connessione2.State = ConnectionState.Open Then
                                                            ErroreRecuperoDati = False
                                                            ' USB controllers are read from Description00.
                                                            StringaQuery2 = "Select Description00"
                                                            StringaQuery2 &= " from USB_Controller_DATA"
                                                            StringaQuery2 &= " where MachineID = " & OggettoRecord.RALBETOMachineID

                                                            Comando2 = New SqlClient.SqlCommand(StringaQuery2, Connessione2)

                                                            Try
                                                                ResultAsync2 = Comando2.BeginExecuteReader
                                                            Catch ex As Exception
                                                                ErroreRecuperoDati = True
                                                                MessaggioLog = My.Resources.BeginExecuteReader_fallito_durante_il_recupero_dei_dati_per_i_controller_USB_per_il_computer & " '" & OggettoRecord.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                Me.LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, MessaggioLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                            End Try

                                                            If Not ErroreRecuperoDati Then
                                                                Me.ScriviRitardoQuery(ResultAsync2, SleepThreadTimeOut, StringaQuery2, DescrizioneIntervento)

                                                                Try
                                                                    Record2 = Comando2.EndExecuteReader(ResultAsync2)
                                                                Catch ex As Exception
                                                                    ErroreRecuperoDati = True
                                                                    MessaggioLog = My.Resources.EndExecuteReader_fallito_durante_il_recupero_dei_dati_per_i_controller_USB_per_il_computer & " '" & OggettoRecord.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                    Me.LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, MessaggioLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                End Try

                                                                If Not ErroreRecuperoDati Then
                                                                    ' Accoda l'unica informazione presente nel record alle informazioni
                                                                    '  del computer
                                                                    With Record2
                                                                        If .HasRows Then
                                                                            Do While Record2.Read

                                                                                ' Per ogni riga crea un oggetto e lo popola per
                                                                                '  poi accodarlo alla struttura  che dovrà rappresentare
                                                                                '  il computer
                                                                                OggettoComponenteHW = New LanleRix.StoredProcedures.OggettoHardwareComponenteHardware
                                                                                ' USB is the tag for USB controller rows.
                                                                                OggettoComponenteHW.DriverClass = "USB"

                                                                                ' Informazioni di base utili alla correlazione dei dati
                                                                                Try
                                                                                    OggettoComponenteHW.Descrizione = Trim(Record2.GetString(0))
                                                                                    OggettoRecord.AggiungiComponenteHardware(OggettoComponenteHW)
                                                                                Catch ErroreLocale As Exception
                                                                                End Try
                                                                            Loop
                                                                        End If
                                                                        .Close()
                                                                    End With
                                                                End If
                                                            End If
                                                        End If


                                                        ' Recupera le informazioni relative ai tape drive
                                                        If Connessione2.State = ConnectionState.Open Then
                                                            ErroreRecuperoDati = False
                                                            ' Tape drives are read from Description0 and tagged
                                                            ' TAPEDRIVE.
                                                            StringaQuery2 = "Select Description0"
                                                            StringaQuery2 &= " from Tape_Drive_DATA"
                                                            StringaQuery2 &= " where MachineID = " & OggettoRecord.RALBETOMachineID

                                                            Comando2 = New SqlClient.SqlCommand(StringaQuery2, Connessione2)

                                                            Try
                                                                ResultAsync2 = Comando2.BeginExecuteReader
                                                            Catch ex As Exception
                                                                ErroreRecuperoDati = True
                                                                MessaggioLog = My.Resources.BeginExecuteReader_fallito_durante_il_recupero_dei_dati_per_i_tape_drive_per_il_computer & " '" & OggettoRecord.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                Me.LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, MessaggioLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                            End Try

                                                            If Not ErroreRecuperoDati Then
                                                                Me.ScriviRitardoQuery(ResultAsync2, SleepThreadTimeOut, StringaQuery2, DescrizioneIntervento)

                                                                Try
                                                                    Record2 = Comando2.EndExecuteReader(ResultAsync2)
                                                                Catch ex As Exception
                                                                    ErroreRecuperoDati = True
                                                                    MessaggioLog = My.Resources.EndExecuteReader_fallito_durante_il_recupero_dei_dati_per_i_tape_drive_per_il_computer & " '" & OggettoRecord.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                    Me.LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, MessaggioLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                End Try

                                                                If Not ErroreRecuperoDati Then
                                                                    ' Accoda l'unica informazione presente nel record alle informazioni
                                                                    '  del computer
                                                                    With Record2
                                                                        If .HasRows Then
                                                                            Do While Record2.Read

                                                                                ' Per ogni riga crea un oggetto e lo popola per
                                                                                '  poi accodarlo alla struttura  che dovrà rappresentare
                                                                                '  il computer
                                                                                OggettoComponenteHW = New LanleRix.StoredProcedures.OggettoHardwareComponenteHardware
                                                                                ' TAPEDRIVE is the tag for tape drive rows.
                                                                                OggettoComponenteHW.DriverClass = "TAPEDRIVE"

                                                                                ' Informazioni di base utili alla correlazione dei dati
                                                                                Try
                                                                                    OggettoComponenteHW.Descrizione = Trim(Record2.GetString(0))
                                                                                    OggettoRecord.AggiungiComponenteHardware(OggettoComponenteHW)
                                                                                Catch ErroreLocale As Exception
                                                                                End Try
                                                                            Loop
                                                                        End If
                                                                        .Close()
                                                                    End With
                                                                End If
                                                            End If
                                                        End If


                                                        ' Recupera le informazioni relative al BIOS
                                                        If Connessione2.State = ConnectionState.Open Then
                                                            ErroreRecuperoDati = False
                                                            ' Columns: 0 Version0 as text and 1 ReleaseDate0 as
                                                            ' a date. As in the other scalar blocks, the last
                                                            ' row read wins.
                                                            StringaQuery2 = "Select Version0, ReleaseDate0"
                                                            StringaQuery2 &= " from PC_BIOS_DATA"
                                                            StringaQuery2 &= " where MachineID = " & OggettoRecord.RALBETOMachineID

                                                            Comando2 = New SqlClient.SqlCommand(StringaQuery2, Connessione2)

                                                            Try
                                                                ResultAsync2 = Comando2.BeginExecuteReader
                                                            Catch ex As Exception
                                                                ErroreRecuperoDati = True
                                                                MessaggioLog = My.Resources.BeginExecuteReader_fallito_durante_il_recupero_dei_dati_del_BIOS_per_il_computer & " '" & OggettoRecord.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                Me.LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, MessaggioLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                            End Try

                                                            If Not ErroreRecuperoDati Then
                                                                Me.ScriviRitardoQuery(ResultAsync2, SleepThreadTimeOut, StringaQuery2, DescrizioneIntervento)

                                                                Try
                                                                    Record2 = Comando2.EndExecuteReader(ResultAsync2)
                                                                Catch ex As Exception
                                                                    ErroreRecuperoDati = True
                                                                    MessaggioLog = My.Resources.EndExecuteReader_fallito_durante_il_recupero_dei_dati_del_BIOS_per_il_computer & " '" & OggettoRecord.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                    Me.LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, MessaggioLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                End Try

                                                                If Not ErroreRecuperoDati Then
                                                                    ' Accoda l'unica informazione presente nel record alle informazioni
                                                                    '  del computer
                                                                    With Record2
                                                                        If .HasRows Then
                                                                            Do While Record2.Read
                                                                                Try
                                                                                    ' The BIOS version is stored as trimmed text; a NULL
                                                                                    ' leaves it empty.
                                                                                    OggettoRecord.VersioneBIOS = Trim(Record2.GetString(0))
                                                                                Catch ErroreLocale As Exception
                                                                                    OggettoRecord.VersioneBIOS = ""
                                                                                End Try
                                                                                Try
                                                                                    ' GetDateTime needs a datetime column. If
                                                                                    ' ReleaseDate0 is NULL or held as text, the fallback
                                                                                    ' below is used.
                                                                                    OggettoRecord.DataBIOS = Record2.GetDateTime(1)
                                                                                Catch ErroreLocale As Exception
                                                                                    ' This is the same fixed fallback DateTime that the
                                                                                    ' list loop uses for an unreadable LastHWScan.
                                                                                    OggettoRecord.DataBIOS = New DateTime(1800, 1, 1)
                                                                                End Try
                                                                            Loop
                                                                        End If
                                                                        .Close()
                                                                    End With
                                                                End If
                                                            End If
                                                        End If

                                                        ' Recupera le informazioni relative all'indirizzo IP
                                                        If Connessione2.State = ConnectionState.Open Then
                                                            ErroreRecuperoDati = False
                                                            ' Reads IP_Addresses0. A computer with several rows
                                                            ' keeps only the last one read as IndirizzoIPv4,
                                                            ' since each row overwrites the field.
                                                            StringaQuery2 = "Select IP_Addresses0"
                                                            StringaQuery2 &= " from System_IP_Address_ARR"
                                                            ' The address tables are keyed by ItemKey rather
                                                            ' than MachineID; the same RALBETOMachineID value is
                                                            ' used as the key for both.
                                                            StringaQuery2 &= " where ItemKey = " & OggettoRecord.RALBETOMachineID

                                                            Comando2 = New SqlClient.SqlCommand(StringaQuery2, Connessione2)

                                                            Try
                                                                ResultAsync2 = Comando2.BeginExecuteReader
                                                            Catch ex As Exception
                                                                ErroreRecuperoDati = True
                                                                MessaggioLog = My.Resources.BeginExecuteReader_fallito_durante_il_recupero_dell_indirizzo_IP_per_il_computer & " '" & OggettoRecord.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                Me.LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, MessaggioLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                            End Try

                                                            If Not ErroreRecuperoDati Then
                                                                Me.ScriviRitardoQuery(ResultAsync2, SleepThreadTimeOut, StringaQuery2, DescrizioneIntervento)

                                                                Try
                                                                    Record2 = Comando2.EndExecuteReader(ResultAsync2)
                                                                Catch ex As Exception
                                                                    ErroreRecuperoDati = True
                                                                    MessaggioLog = My.Resources.EndExecuteReader_fallito_durante_il_recupero_dell_indirizzo_IP_per_il_computer & " '" & OggettoRecord.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                    Me.LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, MessaggioLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                End Try

                                                                If Not ErroreRecuperoDati Then
                                                                    ' Accoda l'unica informazione presente nel record alle informazioni
                                                                    '  del computer
                                                                    With Record2
                                                                        If .HasRows Then
                                                                            Do While Record2.Read
                                                                                Try
                                                                                    ' Stored trimmed. A NULL row sets the field back to
                                                                                    ' empty, even if an earlier row had an address.
                                                                                    OggettoRecord.IndirizzoIPv4 = Trim(Record2.GetString(0))
                                                                                Catch ErroreLocale As Exception
                                                                                    OggettoRecord.IndirizzoIPv4 = ""
                                                                                End Try
                                                                            Loop
                                                                        End If
                                                                        .Close()
                                                                    End With
                                                                End If
                                                            End If
                                                        End If

                                                        ' Recupera le informazioni relative al MAC Address
                                                        If Connessione2.State = ConnectionState.Open Then
                                                            ErroreRecuperoDati = False
                                                            ' MAC addresses come from System_MAC_Addres_ARR and
                                                            ' are keyed by ItemKey, like the IP table.
                                                            StringaQuery2 = "Select MAC_Addresses0"
                                                            StringaQuery2 &= " from System_MAC_Addres_ARR"
                                                            StringaQuery2 &= " where ItemKey = " & OggettoRecord.RALBETOMachineID

                                                            Comando2 = New SqlClient.SqlCommand(StringaQuery2, Connessione2)

                                                            Try
                                                                ResultAsync2 = Comando2.BeginExecuteReader
                                                            Catch ex As Exception
                                                                ErroreRecuperoDati = True
                                                                MessaggioLog = My.Resources.BeginExecuteReader_fallito_durante_il_recupero_dell_indirizzo_MAC_per_il_computer & " '" & OggettoRecord.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                Me.LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, MessaggioLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                            End Try

                                                            If Not ErroreRecuperoDati Then
                                                                Me.ScriviRitardoQuery(ResultAsync2, SleepThreadTimeOut, StringaQuery2, DescrizioneIntervento)

                                                                Try
                                                                    Record2 = Comando2.EndExecuteReader(ResultAsync2)
                                                                Catch ex As Exception
                                                                    ErroreRecuperoDati = True
                                                                    MessaggioLog = My.Resources.EndExecuteReader_fallito_durante_il_recupero_dell_indirizzo_MAC_per_il_computer & " '" & OggettoRecord.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                    Me.LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, MessaggioLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                End Try

                                                                If Not ErroreRecuperoDati Then
                                                                    ' Accoda l'unica informazione presente nel record alle informazioni
                                                                    '  del computer
                                                                    With Record2
                                                                        If .HasRows Then
                                                                            Do While Record2.Read
                                                                                Try
                                                                                    ' As with the IP, each row overwrites IndirizzoMAC,
                                                                                    ' so the last row read is the one stored and written
                                                                                    ' to LanleRix.
                                                                                    OggettoRecord.IndirizzoMAC = Trim(Record2.GetString(0))
                                                                                Catch ErroreLocale As Exception
                                                                                    OggettoRecord.IndirizzoMAC = ""
                                                                                End Try
                                                                                ' Anche se il dato è un valore esadecimale, elimina i carattreri ":"
                                                                                OggettoRecord.IndirizzoMAC = EliminaCarattere(OggettoRecord.IndirizzoMAC, ":")
                                                                                ' Outside NetBIOS mode, the label is rebuilt with
                                                                                ' the address just read, so later log lines for this
                                                                                ' computer show it. In NetBIOS mode, the domain\name
                                                                                ' label set earlier stays.
                                                                                If TipoAggiornamento <> BrariDex.MetodiRemoti.TipoAggiornamento.AGGIORNA_NET_BIOS Then
                                                                                    DescrizioneIntervento = "[" & OggettoRecord.IndirizzoMAC & ":" & OggettoRecord.NomeNetBIOS & "]"
                                                                                End If
                                                                            Loop
                                                                        End If
                                                                        .Close()
                                                                    End With
                                                                End If
                                                            End If
                                                        End If

                                                        ' Recupera le informazioni relative all'ammontare della ram
                                                        If Connessione2.State = ConnectionState.Open Then
                                                            ErroreRecuperoDati = False
                                                            ' TotalPhysicalMemory0 is read as an int and scaled
                                                            ' by 1024 before it is stored.
                                                            StringaQuery2 = "Select TotalPhysicalMemory0"
                                                            StringaQuery2 &= " from PC_Memory_DATA"
                                                            StringaQuery2 &= " where MachineID = " & OggettoRecord.RALBETOMachineID

                                                            Comando2 = New SqlClient.SqlCommand(StringaQuery2, Connessione2)

                                                            Try
                                                                ResultAsync2 = Comando2.BeginExecuteReader
                                                            Catch ex As Exception
                                                                ErroreRecuperoDati = True
                                                                MessaggioLog = My.Resources.BeginExecuteReader_fallito_durante_il_recupero_della_quantità_di_memoria_RAM_per_il_computer & " '" & OggettoRecord.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                Me.LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, MessaggioLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                            End Try

                                                            If Not ErroreRecuperoDati Then
                                                                Me.ScriviRitardoQuery(ResultAsync2, SleepThreadTimeOut, StringaQuery2, DescrizioneIntervento)

                                                                Try
                                                                    Record2 = Comando2.EndExecuteReader(ResultAsync2)
                                                                Catch ex As Exception
                                                                    ErroreRecuperoDati = True
                                                                    MessaggioLog = My.Resources.EndExecuteReader_fallito_durante_il_recupero_della_quantità_di_memoria_RAM_per_il_computer & " '" & OggettoRecord.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                    Me.LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, MessaggioLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                End Try

                                                                If Not ErroreRecuperoDati Then
                                                                    ' Accoda l'unica informazione presente nel record alle informazioni
                                                                    '  del computer
                                                                    With Record2
                                                                        If .HasRows Then
                                                                            Do While Record2.Read
                                                                                Try
                                                                                    OggettoRecord.RAM = Record2.GetInt32(0)
                                                                                    ' For example, a stored 524288 becomes 536870912 in
                                                                                    ' RAM. The multiplication is inside the Try, so any
                                                                                    ' exception it raises is handled the same way as a
                                                                                    ' failed read.
                                                                                    OggettoRecord.RAM *= 1024
                                                                                Catch ErroreLocale As Exception
                                                                                    ' An unreadable value leaves RAM at 0, sets this
                                                                                    ' block's flag and logs a critical line. The flag
                                                                                    ' has no further effect, because the next block
                                                                                    ' resets it.
                                                                                    OggettoRecord.RAM = 0
                                                                                    ErroreRecuperoDati = True
                                                                                    MessaggioLog = My.Resources.BeginExecuteReader_fallito_durante_il_recupero_della_quantità_di_memoria_RAM_per_il_computer & " '" & OggettoRecord.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ErroreLocale.Message & "."
                                                                                    Me.LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, MessaggioLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                                End Try
                                                                            Loop
                                                                        End If
                                                                        .Close()
                                                                    End With
                                                                End If
                                                            End If
                                                        End If

                                                        ' Recupera le informazioni relative al processore
                                                        If Connessione2.State = ConnectionState.Open Then
                                                            ErroreRecuperoDati = False
                                                            ' Columns: 0 MaxClockSpeed0 as an int and 1 Name0 as
                                                            ' text.
                                                            StringaQuery2 = "Select MaxClockSpeed0, Name0"
                                                            StringaQuery2 &= " from Processor_DATA"
                                                            StringaQuery2 &= " where MachineID = " & OggettoRecord.RALBETOMachineID

                                                            Comando2 = New SqlClient.SqlCommand(StringaQuery2, Connessione2)

                                                            Try
                                                                ResultAsync2 = Comando2.BeginExecuteReader
                                                            Catch ex As Exception
                                                                ErroreRecuperoDati = True
                                                                MessaggioLog = My.Resources.BeginExecuteReader_fallito_durante_il_recupero_dei_dati_del_processore_per_il_computer & " '" & OggettoRecord.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                Me.LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, MessaggioLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                            End Try

                                                            If Not ErroreRecuperoDati Then
                                                                Me.ScriviRitardoQuery(ResultAsync2, SleepThreadTimeOut, StringaQuery2, DescrizioneIntervento)

                                                                Try
                                                                    Record2 = Comando2.EndExecuteReader(ResultAsync2)
                                                                Catch ex As Exception
                                                                    ErroreRecuperoDati = True
                                                                    MessaggioLog = My.Resources.EndExecuteReader_fallito_durante_il_recupero_dei_dati_del_processore_per_il_computer & " '" & OggettoRecord.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                    Me.LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, MessaggioLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                End Try

                                                                If Not ErroreRecuperoDati Then
                                                                    ' Accoda l'unica informazione presente nel record alle informazioni
                                                                    '  del computer
                                                                    With Record2
                                                                        If .HasRows Then
                                                                            Do While Record2.Read
                                                                                Try
                                                                                    ' On computers with several processor rows, the
                                                                                    ' speed and the type both come from the last row
                                                                                    ' read.
                                                                                    OggettoRecord.VelocitàCPU = Record2.GetInt32(0)
                                                                                Catch ErroreLocale As Exception
                                                                                    OggettoRecord.VelocitàCPU = 0
                                                                                End Try
                                                                                Try
                                                                                    ' The processor name is trimmed into TipoCPU; a NULL
                                                                                    ' leaves it empty.
                                                                                    OggettoRecord.TipoCPU = Trim(Record2.GetString(1))
                                                                                Catch ErroreLocale As Exception
                                                                                    OggettoRecord.TipoCPU = ""
                                                                                End Try
                                                                            Loop
                                                                        End If
                                                                        .Close()
                                                                    End With
                                                                End If
                                                            End If
                                                        End If

                                                        ' Recupera le informazioni relative alle schede di rete e alle interfacce corrispondenti
                                                        If Connessione2.State = ConnectionState.Open Then
                                                            ErroreRecuperoDati = False
                                                            ' Returns one row per pairing of a card with a
                                                            ' network row of the same computer and the same MAC.
                                                            ' Columns by position: 0 card name, 1 MAC and 2 IP
                                                            ' address.
                                                            StringaQuery2 = "Select Netcard_DATA.Name0, Netcard_DATA.MACAddress0, Network_DATA.IPAddress0"
                                                            StringaQuery2 &= " from Netcard_DATA"
                                                            StringaQuery2 &= " inner join Network_DATA"
                                                            ' Joining on both MachineID and MACAddress0 pairs
                                                            ' each card with its own network row. A card with no
                                                            ' matching network row yields no interface, and a
                                                            ' card matching two network rows yields two.
                                                            StringaQuery2 &= "   on Netcard_DATA.MachineID = Network_DATA.MachineID and Netcard_DATA.MACAddress0 = Network_DATA.MACAddress0"
                                                            ' The where clause names Netcard_DATA.MachineID
                                                            ' because both joined tables have a MachineID
                                                            ' column.
                                                            StringaQuery2 &= " where Netcard_DATA.MachineID = " & OggettoRecord.RALBETOMachineID

                                                            Comando2 = New SqlClient.SqlCommand(StringaQuery2, Connessione2)

                                                            Try
                                                                ResultAsync2 = Comando2.BeginExecuteReader
                                                            Catch ex As Exception
                                                                ErroreRecuperoDati = True
                                                                MessaggioLog = My.Resources.BeginExecuteReader_fallito_durante_il_recupero_della_lista_delle_interfacce_per_il_computer & " '" & OggettoRecord.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                Me.LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, MessaggioLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                            End Try


                                                            If Not ErroreRecuperoDati Then
                                                                Me.ScriviRitardoQuery(ResultAsync2, SleepThreadTimeOut, StringaQuery2, DescrizioneIntervento)

                                                                Try
                                                                    Record2 = Comando2.EndExecuteReader(ResultAsync2)
                                                                Catch ex As Exception
                                                                    ErroreRecuperoDati = True
                                                                    MessaggioLog = My.Resources.BeginExecuteReader_fallito_durante_il_recupero_della_lista_delle_interfacce_per_il_computer & " '" & OggettoRecord.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                    Me.LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, MessaggioLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                End Try

                                                                If Not ErroreRecuperoDati Then
                                                                    With Record2
                                                                        If .HasRows Then
                                                                            ' Per ogni record letto inserisce una scheda di rete e la
                                                                            '  interfaccia di rete
                                                                            Do While Record2.Read
                                                                                ' Reset for every row, so a card name that cannot be
                                                                                ' read excludes only its own row from the interface
                                                                                ' list.
                                                                                ErroreRecuperoDati = False
                                                                                Try
                                                                                    ' A card name that cannot be read sets the block's
                                                                                    ' error flag for its own row and logs a critical line. MAC and IP
                                                                                    ' failures below fall back to empty strings without
                                                                                    ' logging.
                                                                                    NomeScheda = Trim(Record2.GetString(0))
                                                                                Catch ErroreLocale As Exception
                                                                                    ErroreRecuperoDati = True
                                                                                    NomeScheda = ""
                                                                                    MessaggioLog = My.Resources.BeginExecuteReader_fallito_durante_il_recupero_della_lista_delle_interfacce_per_il_computer & " '" & OggettoRecord.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ErroreLocale.Message & "."
                                                                                    Me.LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, MessaggioLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                                End Try
                                                                                Try
                                                                                    ' An unreadable MAC or IP still lets the interface
                                                                                    ' be added, with an empty value for that part.
                                                                                    IndirizzoMAC = Trim(Record2.GetString(1))
                                                                                Catch ErroreLocale As Exception
                                                                                    IndirizzoMAC = ""
                                                                                End Try
                                                                                Try
                                                                                    IndirizzoIP = Trim(Record2.GetString(2))
                                                                                Catch ErroreLocale As Exception
                                                                                    IndirizzoIP = ""
                                                                                End Try
                                                                                If Not ErroreRecuperoDati Then
                                                                                    ' The interface is built with name, MAC and IP in
                                                                                    ' that order and appended to the computer. A card
                                                                                    ' name that is empty after Trim is still added,
                                                                                    ' since only a failed read blocks it.
                                                                                    Dim _OggettoInterfacciaTMP As New LanleRix.StoredProcedures.OggettoHardwareInterfaccia(NomeScheda, IndirizzoMAC, IndirizzoIP)
                                                                                    OggettoRecord.AggiungiInterfaccia(_OggettoInterfacciaTMP)
                                                                                End If
                                                                            Loop
                                                                        End If
                                                                        ' The last reader of the computer is closed before
                                                                        ' the write, leaving Connessione2 free and open for
                                                                        ' the State test that follows.
                                                                        .Close()
                                                                    End With
                                                                End If
                                                            End If
                                                        End If

                                                        ' ===============================================================================
                                                        '  Una volta recuperati tutti i dati dall'RALBETO mappandoli nell'oggetto hardware
                                                        '  li invia al database LanleRix con la procedura di aggiornamento corrispondente
                                                        '  alla versione del database, poichè le vecchie versioni non possiedono
                                                        '  alcuni campi nuovi rispetto alla versione corrente
                                                        ' ===============================================================================

                                                        ' Se la connessione con RALBETO è ancora attiva esegue l'aggiornamento
                                                        '  delle informazioni nel database
                                                        If Connessione2.State = ConnectionState.Open Then
                                                            ' Cases are tested top to bottom and the first match
                                                            ' wins, using the comparison operators of
                                                            ' System.Version. So 2.9.0 goes to the 250 routine,
                                                            ' 3.0.0 to 3.0.2 go to the 300 routine, 3.0.3 up to
                                                            ' just below 3.5.0 goes to the 303 routine, and
                                                            ' 3.5.0 or later goes to the 350 routine.
                                                            Select Case Me.VersioneDataBase
                                                                Case Is < New Version(3, 0, 0)
                                                                    ' Every routine receives the LanleRix server,
                                                                    ' database, timeout, the filled object and the
                                                                    ' caller's organisation, new-machine and domain
                                                                    ' limits unchanged.
                                                                    Risultato1 = AggiornaInformazioniNelDatabase250(NomeServerLanleRix, NomeDataBaseLanleRix, ConnectionTimeOut, OggettoRecord, TipoAggiornamento, SIDOrganizzazioneLimite, SwCreaMacchineNuoveInCarico, LimiteMacchineNuoveInCarico, DominioWorkGroupLimite)
                                                                    ' Only created or updated results count toward
                                                                    ' IndiceEsecuzione. Any other result is silent here
                                                                    ' and shows only in the final comparison.
                                                                    If Risultato1 = ReturnGestioneAggiornamento.OGGETTO_CREATO_CORRETTAMENTE Or Risultato1 = ReturnGestioneAggiornamento.OGGETTO_AGGIORNATO_CORRETTAMENTE Then
                                                                        IndiceEsecuzione += 1
                                                                    End If
                                                                Case New Version(3, 0, 0) To New Version(3, 0, 2)
                                                                    Risultato1 = AggiornaInformazioniNelDatabase300(NomeServerLanleRix, NomeDataBaseLanleRix, ConnectionTimeOut, OggettoRecord, TipoAggiornamento, SIDOrganizzazioneLimite, SwCreaMacchineNuoveInCarico, LimiteMacchineNuoveInCarico, DominioWorkGroupLimite)
                                                                    If Risultato1 = ReturnGestioneAggiornamento.OGGETTO_CREATO_CORRETTAMENTE Or Risultato1 = ReturnGestioneAggiornamento.OGGETTO_AGGIORNATO_CORRETTAMENTE Then
                                                                        IndiceEsecuzione += 1
                                                                    End If
                                                                Case Is < New Version(3, 5, 0)
                                                                    Risultato1 = AggiornaInformazioniNelDatabase303(NomeServerLanleRix, NomeDataBaseLanleRix, ConnectionTimeOut, OggettoRecord, TipoAggiornamento, SIDOrganizzazioneLimite, SwCreaMacchineNuoveInCarico, LimiteMacchineNuoveInCarico, DominioWorkGroupLimite)
                                                                    If Risultato1 = ReturnGestioneAggiornamento.OGGETTO_CREATO_CORRETTAMENTE Or Risultato1 = ReturnGestioneAggiornamento.OGGETTO_AGGIORNATO_CORRETTAMENTE Then
                                                                        IndiceEsecuzione += 1
                                                                    End If
                                                                Case Else
                                                                    ' The 350 routine is the only one called without
                                                                    ' TipoAggiornamento; the other three receive it.
                                                                    ' After any branch, Connessione2 is closed here
                                                                    ' before the next computer.
                                                                    Risultato1 = AggiornaInformazioniNelDatabase350(NomeServerLanleRix, NomeDataBaseLanleRix, ConnectionTimeOut, OggettoRecord, SIDOrganizzazioneLimite, SwCreaMacchineNuoveInCarico, LimiteMacchineNuoveInCarico, DominioWorkGroupLimite)
                                                                    If Risultato1 = ReturnGestioneAggiornamento.OGGETTO_CREATO_CORRETTAMENTE Or Risultato1 = ReturnGestioneAggiornamento.OGGETTO_AGGIORNATO_CORRETTAMENTE Then
                                                                        IndiceEsecuzione += 1
                                                                    End If
                                                            End Select

                                                            ' Chiude la connessione di aggiornamento
                                                            Connessione2.Close()
                                                        Else
                                                            ' Qui si ha la chiusura inattesa della connessione durante il ciclo di lettura
                                                            '  all'interno del ciclo, quindi segnala un errore e prosegue
                                                            '  con l'esecuzione di un nuovo computer
                                                            Select Case TipoAggiornamento
                                                                Case BrariDex.MetodiRemoti.TipoAggiornamento.AGGIORNA_NET_BIOS
                                                                    ' The RALBETO connection dropped during the blocks
                                                                    ' above. Nothing is written to LanleRix for this
                                                                    ' computer, it is not counted, and the loop moves on
                                                                    ' to the next one.
                                                                    FineSegnalazioneErrori = My.Resources.Chiusura_inattesa_della_connessione_a_RALBETO_SCCM_L_oggetto & " [" & OggettoRecord.DominioWorkgroup & "\" & OggettoRecord.NomeNetBIOS & "] " & My.Resources.non_verrà_aggiornato_in_LanleRix
                                                                Case Else
                                                                    ' This form of the notice shows
                                                                    ' OggettoRecord.IndirizzoMAC, which holds an address
                                                                    ' only if the MAC block read one before the
                                                                    ' connection dropped.
                                                                    FineSegnalazioneErrori = My.Resources.Chiusura_inattesa_della_connessione_a_RALBETO_SCCM_L_oggetto_con_indirizzo_MAC & " [" & OggettoRecord.IndirizzoMAC & "] " & My.Resources.non_verrà_aggiornato_in_LanleRix
                                                            End Select
                                                            ' Logged as critical, yet the run is not marked as
                                                            ' interrupted. The lower IndiceEsecuzione is what
                                                            ' reports the loss in the closing lines.
                                                            Me.LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, FineSegnalazioneErrori, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                        End If
                                                    End If
                                                Loop
                                            End If
                                            ' Closes the list reader once the loop has read every
                                            ' row.
                                            .Close()
                                        End With
                                    End If

                                    ' Summary line, for example 47 written out of 50 counted. Its
                                    ' last argument is True, like the other closing lines.
                                    FineSegnalazioneErrori = My.Resources.Sono_stati_creati_o_aggiornati & " " & IndiceEsecuzione & " " & My.Resources.oggetti_su & " " & ComputerDaAggiornare & "."
                                    Me.LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_INFO, FineSegnalazioneErrori, TipoOggettoRigaLog.NESSUN_OGGETTO, "", True)

                                    ' Fewer successes than counted computers logs a critical line
                                    ' saying the run ended with some errors. An equal number, or a
                                    ' larger one when the list returned extra rows, logs that it
                                    ' ended without errors. Neither branch changes Risultato.
                                    If IndiceEsecuzione < ComputerDaAggiornare Then
                                        FineSegnalazioneErrori = My.Resources.Il_processo_di_aggiornamento & " " & DescrizioneAggiornamento & " " & My.Resources.è_terminato_registrando_alcuni_errori
                                        Me.LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, FineSegnalazioneErrori, TipoOggettoRigaLog.NESSUN_OGGETTO, "", True)
                                    Else
                                        FineSegnalazioneErrori = My.Resources.Il_processo_di_aggiornamento & " " & DescrizioneAggiornamento & " " & My.Resources.è_terminato_senza_registrare_errori
                                        Me.LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_INFO, FineSegnalazioneErrori, TipoOggettoRigaLog.NESSUN_OGGETTO, "", True)
                                    End If
                                End If
                            Catch ex As Exception
                                ' This handler ends the whole loop, so any later computers are not
                                ' read in this run.
                                FineSegnalazioneErrori = My.Resources.Si_è_riscontrato_un_errore_inatteso_e_l_esecuzione_dell_aggiornamento_è_stata_interrotta_Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                Me.LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, FineSegnalazioneErrori, TipoOggettoRigaLog.NESSUN_OGGETTO, "", True)
                                ' The text after "Stop at:" is StringaQuery2, the last
                                ' per-computer RALBETO query built, not necessarily the step that
                                ' failed. An exception raised by a write routine still shows that
                                ' computer's last RALBETO query. If no per-computer query has been
                                ' built yet, only the prefix is logged.
                                FineSegnalazioneErrori = "Stop at: " & StringaQuery2
                                Me.LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, FineSegnalazioneErrori, TipoOggettoRigaLog.NESSUN_OGGETTO, "", True)
                                ' Connessione2 is Nothing only if the failure came before the
                                ' first computer's connection was created. Calling Close on a
                                ' connection that is already closed does nothing.
                                If Connessione2 IsNot Nothing Then Connessione2.Close()
                                ' Setting the run as interrupted here triggers the restore step at
                                ' the end, so the next run reads again what this one did not copy.
                                Risultato = ReturnGestioneEsecuzioneServizio.SERVIZIO_INTERROTTO_INASPETTATAMENTE
                            End Try
                        Else
                            ' Se non ha computer da aggiornare registra il termine del processo
                            '  senza errori
                            FineSegnalazioneErrori = My.Resources.Non_sono_stati_trovati_oggetti_da_creare_o_aggiornare
                            ' With zero counted computers, two info lines are written and the run
                            ' is not marked as interrupted.
                            Me.LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_INFO, FineSegnalazioneErrori, TipoOggettoRigaLog.NESSUN_OGGETTO, "", True)

                            FineSegnalazioneErrori = My.Resources.Il_processo_di_aggiornamento & " " & DescrizioneAggiornamento & " " & My.Resources.è_terminato_senza_registrare_errori
                            Me.LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_INFO, FineSegnalazioneErrori, TipoOggettoRigaLog.NESSUN_OGGETTO, "", True)
                        End If
                    End If
                End If
                ' Reached after the copy whether or not the inner handler ran, because that
                ' handler does not rethrow. It is skipped only when Connessione1 failed to open.
                Connessione1.Close()
            End If
        Catch ex As Exception
            ' Catches failures outside the inner handlers, such as the version read, the last-run
            ' read or save, or an error while building the window. It logs at level 0, where the
            ' other lines use 1 or 2.
            FineSegnalazioneErrori = My.Resources.Il_processo_di_aggiornamento_è_terminato_inaspettatamente_durante_la_procedura_EseguiAggiornamentoRALBETO25_con_l_errore & ": " & ex.Message & "."
            Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, FineSegnalazioneErrori, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
            ' Only this handler also sets StatoServizioAggiornamento; the other interrupted paths
            ' set Risultato alone.
            Me.StatoServizioAggiornamento = ReturnGestioneEsecuzioneServizio.SERVIZIO_INTERROTTO_INASPETTATAMENTE
            Risultato = ReturnGestioneEsecuzioneServizio.SERVIZIO_INTERROTTO_INASPETTATAMENTE
        End Try

        ' An interrupted run puts back the last-run time it read, or with none the no-run value
        ' (so the next incremental run is a complete one), and what it did not copy is read again.
        If Risultato = ReturnGestioneEsecuzioneServizio.SERVIZIO_INTERROTTO_INASPETTATAMENTE Then Me.ScriviUltimaEsecuzioneProcesso(If(UltimaStringaQuery <> "", DateAdd(DateInterval.Minute, 1, UltimaDataAggiornamento), DATA_DUMMY))

        ' Progress returns to 0 at the end of every run, successful or not, so reading it after
        ' the call gives 0 rather than 100.
        Me.PercentualeEsecuzioneServizioAggiornamento = 0

        ' Risultato is assigned only on the run-ending failure branches and in the handlers. Every
        ' other path returns the default value of ReturnGestioneEsecuzioneServizio.
        Return Risultato
    End Function
#End Region
#Region " Eventi "

#End Region
End Class
