' Copies the machine inventory from a RALBETO SQL Server database into LanleRix, one machine at a
' time, using the update routine that matches the LanleRix schema version.
' EseguiAggiornamentoRALBETO50 first settles on an incremental or a total run from the stored
' last-run time, then stores its own start time as the new last run. One connection counts the
' machines and then keeps the ordered machine list open for the whole loop. For each machine, a
' second connection runs 26 detail queries that fill an OggettoHardware, which is then handed
' whole to LanleRix. Every query runs as BeginExecuteReader, then ScriviRitardoQuery, then
' EndExecuteReader, and a failure is logged and kept within its own block. The method shares
' VersioneDataBase, PercentualeEsecuzioneServizioAggiornamento and StatoServizioAggiornamento with
' the rest of the class, and an interrupted run writes back the previous last-run time before it
' returns.
Imports LanleRix.StoredProcedures
Imports LanleRix.Registry

Partial Public Class Metodi
    Inherits MarshalByRefObject

#Region "Gestione remota della comunicazione con LanleRix - Esecuzione degli aggiornamenti con RALBETO 5.0"

    ''' <summary>
    ''' Copies machines from the RALBETO database into LanleRix: all of them in a total run, or only those
    ''' scanned after the stored last run in an incremental run. ConnessioneRALBETO runs the count query
    ''' and keeps the machine list reader open for the whole loop. ConnessioneRALBETO2 is opened per
    ''' machine for the detail queries. A failed detail query is logged and leaves its fields at
    ''' their fallback values, and the machine is still sent to LanleRix as long as the second
    ''' connection is open. The return value is set to SERVIZIO_INTERROTTO_INASPETTATAMENTE on a
    ''' connection failure, a failure of the count or list query, or an unexpected error.
    ''' </summary>
    Public Function EseguiAggiornamentoRALBETO50(ByVal NomeServerLanleRix As String, ByVal NomeDataBaseLanleRix As String, ByVal ConnectionTimeOut As Short, ByVal AsyncQueryTimeOut As Short, ByVal SleepThreadTimeOut As Short, ByVal NomeServerRALBETO As String, ByVal NomeDataBaseRALBETO As String, ByVal TipoEsecuzioneAggiornamento As EsecuzioneTipoAggiornamento, ByVal TipoAggiornamento As TipoAggiornamento, ByVal SIDOrganizzazioneLimite As System.Guid, ByVal SwCreaMacchineNuoveInCarico As Boolean, ByVal LimiteMacchineNuoveInCarico As Integer, ByVal DominioWorkGroupLimite As String, ByVal FORMATO_DATA_ORA_LUNGA As String) As ReturnGestioneEsecuzioneServizio

        '-----------------------------------------------------------------------------------------------'
        ' Questa procedura esegue l'aggiornamento dal server RALBETO 5.0                                    '
        '                                                                                               '
        ' INPUT:                                                                                        '
        '   - NomeServerLanleRix: nome del server relativo al database LanleRix                               '
        '   - NomeDataBaseLanleRix: nome del database LanleRix                                                '
        '   - ConnectionTimeOut: tempo massimo (in secondi) di attesa per l'instaurazione della         '
        '     connessione al database                                                                   '
        '   - AsyncQueryTimeOut: tempo massimo (in secondi) di attesa per il completamento delle        '
        '     query in modalità asincrona                                                               '
        '   - SleepThreadTimeOut: tempo (in millisecondi) per la sospensione dell'esecuzione dell'app   '
        '   - NomeServerRALBETO: nome del server su cui gira SQL Server relativo al database RALBETO            '
        '   - NomeDataBaseRALBETO: nome del database RALBETO                                                    '
        '   - TipoEsecuzioneAggiornamento: indica se eseguire un aggiornamento incrementale o totale.   '
        '     L'aggiornamento incrementale usa la data di ultimo aggiornamento riuscito                 '
        '   - TipoAggiornamento: definisce quale parametro univoco utilizzare per riconoscere un        '
        '     oggetto già presente in LanleRix                                                             '
        '   - SIDOrganizzazioneLimite, SwCreaMacchineNuoveInCarico, LimiteMacchineNuoveInCarico,        '
        '     DominioWorkGroupLimite, FORMATO_DATA_ORA_LUNGA: parametri passati alle procedure per      '
        '     l'aggiornamento di LanleRix                                                                  '
        '                                                                                               '
        ' OUTPUT:                                                                                       '
        '   - ReturnGestioneEsecuzioneServizio: SERVIZIO_INTERROTTO_INASPETTATAMENTE in caso di errore  '
        '     di connessione o di interrogazione del database RALBETO                                       '
        '-----------------------------------------------------------------------------------------------'

        Dim UltimaEsecuzione As DateTime                ' Contiene la data dell'ultima esecuzione dell'aggiornamento
        ' This stays empty in a total run and is concatenated into the SQL only in incremental
        ' mode.
        Dim DataUltimaEsecuzioneSQL As String = ""      ' Data dell'ultima esecuzione nel formato di SQL Server
        ' Filled from the resource strings only once the mode is final, after any switch to a
        ' total update. The end-of-run summary lines therefore name the mode that actually ran,
        ' not the one the caller asked for.
        Dim DescrizioneEsecuzione As String = ""        ' Definisce se l'esecuzione è incrementale o totale

        ' LastHWScan of the current list row. It is rewritten for every machine, and the Catch
        ' always assigns it too, so a machine with no scan date never inherits the date of the
        ' machine before it.
        Dim DataRilevazione As DateTime

        ' The list connection. It carries the count query first and then the machine list. It
        ' stays open for the whole loop because the list reader is advanced one row per machine.
        Dim ConnessioneRALBETO As SqlClient.SqlConnection
        ' Two commands are created on this variable in turn, the count and then the list. Each new
        ' SqlCommand starts with its own default timeout, which is why CommandTimeout is set again
        ' after each New.
        Dim ComandoRALBETO As SqlClient.SqlCommand
        ' Starts as Nothing. It first holds the one-row count result and later the machine list.
        ' The count reader is closed before the list reader is requested on the same connection.
        Dim ReaderRALBETO As SqlClient.SqlDataReader = Nothing
        ' Set only by the Catch around Open. A True value skips the count, the list and the final
        ' Close of ConnessioneRALBETO, so control goes straight to the restore step after the
        ' outer Try.
        Dim ErroreConnessioneRALBETO As Boolean
        ' Shared by the count and list steps and never reset between them. The list is reached
        ' only when the count left it False, so a True value always means the step in progress
        ' failed.
        Dim ErroreQueryRALBETO As Boolean
        ' Holds the count query text and then the list query text. Each version is also handed to
        ' ScriviRitardoQuery, so that call always receives the query of the step in progress.
        Dim QueryDataTable As String = ""               ' Query da eseguire sul database RALBETO
        ' One IAsyncResult is shared by every asynchronous query in the method. Each Begin call
        ' overwrites it, so EndExecuteReader must always receive the result of the command that
        ' was just begun.
        Dim LoopQuery As IAsyncResult

        ' The per-machine detail connection. A new instance is built for every list row and closed
        ' after that machine's LanleRix update, so no detail reader outlives its machine.
        Dim ConnessioneRALBETO2 As SqlClient.SqlConnection
        ' Rebuilt for each detail block on the same per-machine connection, so no command carries
        ' text from the block before it.
        Dim ComandoRALBETO2 As SqlClient.SqlCommand
        ' Holds one detail result at a time. Every block closes it before the next command is
        ' built on ConnessioneRALBETO2.
        Dim ReaderRALBETO2 As SqlClient.SqlDataReader = Nothing
        ' True only when Open failed on the current machine's connection. It is cleared before
        ' each Open, so a failure on one machine does not skip the next one.
        Dim ErroreConnessioneRALBETO2 As Boolean
        ' Per-block error flag for ConnessioneRALBETO2. It is cleared at the top of every block
        ' and, in the interface block, at the start of every row.
        Dim ErroreQueryRALBETO2 As Boolean
        ' Text of the detail query now being run. The loop's Catch logs it as the last point
        ' reached, and it is passed to ScriviRitardoQuery together with the object label.
        Dim QueryDataTable2 As String = ""              ' Query da eseguire sul database RALBETO

        ' SP is built with ConnectionTimeOut. It reads the LanleRix database version and supplies the
        ' connection strings for both RALBETO connections.
        Dim SP As New SP(ConnectionTimeOut)
        ' Separator between hour, minute and seconds in the timestamp text. It is a fixed colon
        ' rather than the regional time separator, because the ODBC timestamp escape expects
        ' colons.
        Dim SeparatoreOra As String = ":"

        ' Taken once, just before the mode description is set, and written as the last successful
        ' run. The value is not used again after that write.
        Dim DataEsecuzioneInizio As DateTime
        ' Scratch buffer for every log message. Each use overwrites it completely before the
        ' ScriviRigaLog call that follows.
        Dim Info_Aux As String = ""

        ' Machine count from the count query. It stays 0 when the count returns no row, and 0
        ' selects the branch that runs no list query.
        Dim RecordTotali As Long
        ' Machines that LanleRix reported as created or updated. It is compared with RecordTotali
        ' to choose between the final success message and the error message.
        Dim RecordAggiornati As Long
        ' Rows of the machine list read so far. It is the numerator of the progress value and goes
        ' up before the machine's own work starts.
        Dim RecordLetti As Long

        ' The machine being built for the current list row. A new instance per row collects the
        ' fields, services, software, hardware and interfaces, and is passed whole to the LanleRix
        ' update routine.
        Dim OggettoHardware As OggettoHardware
        ' One service row. A new instance is made per row and passed to AggiungiServizio only when
        ' its name is not blank.
        Dim OggettoHardwareServizioDemone As OggettoHardwareServizioDemone
        ' One installed-program row from either the 32-bit table or the 64-bit table.
        ' SoftwareProvider tells the two apart.
        Dim OggettoHardwareComponenteSoftware As OggettoHardwareComponenteSoftware
        ' One hardware component row. DriverClass is set before the description is read, and the
        ' component is added only when that read succeeds.
        Dim OggettoHardwareComponenteHardware As OggettoHardwareComponenteHardware
        ' Status returned by the version-specific LanleRix update. Only the created and updated
        ' values increase RecordAggiornati.
        Dim ReturnAggiornamento As ReturnGestioneAggiornamento

        ' Label for the current machine in log lines and in ScriviRitardoQuery calls. It is
        ' [DOMAIN\NAME] in NetBIOS mode and [MAC:NAME] otherwise, and in MAC mode it is rebuilt
        ' once the MAC block has run.
        Dim DescrizioneOggetto As String = ""
        ' These flags are reset for each machine just before its address reader is read.
        Dim PrimoIPv4 As Boolean = True
        Dim PrimoIPv6 As Boolean = True

        ' Trimmed text of one address row. An empty string, from a NULL or blank row, is skipped
        ' and takes neither the IPv4 slot nor the IPv6 slot.
        Dim IP As String = ""

        ' These are Short counters. CPU counts processor rows, while Core and LogicalCPU add up
        ' the per-row values read into CoreProcessore and LogicalCPUProcessore.
        Dim CPU As Short
        ' Becomes NumeroCore only when LogicalCPU ends up nonzero. Otherwise NumeroCore is set to
        ' 0, whatever Core holds.
        Dim Core As Short
        ' Core count of the current processor row, or 0 when it is NULL or unreadable. It is added
        ' to Core and then overwritten by the next row.
        Dim CoreProcessore As Short
        Dim LogicalCPU As Short
        ' Logical-processor count of the current row, or 0 when it is missing, so such a row adds
        ' nothing to LogicalCPU.
        Dim LogicalCPUProcessore As Short

        ' These are reused on every interface row and overwritten before each use.
        Dim INTERFACCIA_NOME As String = ""
        ' Trimmed MAC of the current interface row, or empty on NULL. It is passed to the
        ' interface as read, without the colon removal that IndirizzoMAC gets.
        Dim INTERFACCIA_MAC As String = ""
        ' Trimmed IP of the current interface row, or empty on NULL. An empty IP does not stop the
        ' interface from being added.
        Dim INTERFACCIA_IP As String = ""

        ' Inizializzazioni di default da RALBETO
        PercentualeEsecuzioneServizioAggiornamento = 0

        ' TracciaDebug is printed, padded to four digits, by the outer error handler.
        Dim TracciaDebug As Integer = 0

        ' Effettua l'operazione di aggiornamento
        Try

            ' Controlla la versione del database LanleRix
            ' ----------------------------------------
            VersioneDataBase = SP.VersioneRidottaDatabase(NomeServerLanleRix, NomeDataBaseLanleRix)

            ' Legge l'ultima data di esecuzione di un processo
            ' ------------------------------------------------
            If TipoEsecuzioneAggiornamento = EsecuzioneTipoAggiornamento.AGGIORNAMENTO_INCREMENTALE Then

                ' Any result other than LETTURA_ULTIMA_ESECUZIONE_ESEGUITA goes to the Else below
                ' and forces a total update. TipoEsecuzioneAggiornamento is changed in place, and
                ' every later decision in the method uses the changed value.
                If LeggiUltimaEsecuzioneProcesso(UltimaEsecuzione) = ReturnGestionePianificazione.LETTURA_ULTIMA_ESECUZIONE_ESEGUITA Then

                    ' #1/1/1800# is the value this method takes as "no previous run". Like a
                    ' failed read, it turns the incremental request into a total update. So no
                    ' incremental query is ever built without a threshold.
                    If UltimaEsecuzione = DATA_DUMMY Then

                        ' Switching to total here leaves DataUltimaEsecuzioneSQL empty. Neither
                        ' the count nor the list then gets a WHERE clause, and an interrupted run
                        ' writes the no-run value back.
                        TipoEsecuzioneAggiornamento = EsecuzioneTipoAggiornamento.AGGIORNAMENTO_TOTALE

                    Else

                        ' Si sottrae un minuto alla data dell'ultima esecuzione per recuperare anche
                        ' i computer rilevati da RALBETO a cavallo dell'esecuzione precedente di LanleRix
                        UltimaEsecuzione = DateAdd(DateInterval.Minute, -1, UltimaEsecuzione)

                        ' RALBETO mantiene le date dell'ultimo aggiornamento con i secondi impostati a 0
                        DataUltimaEsecuzioneSQL = "{ ts '" & Right("0000" & UltimaEsecuzione.Year, 4)
                        ' The text is an ODBC timestamp escape of the form { ts 'yyyy-mm-dd
                        ' hh:mm:00' }. It is built from the numeric parts of the date, so it does
                        ' not depend on the regional date format of the machine running the
                        ' service. Each part is zero-padded with Right. A month of 3 gives
                        ' Right("003", 2) = "03", and a year of 987 gives "0987". The result holds
                        ' only digits, dashes, a space, colons and the escape braces.
                        DataUltimaEsecuzioneSQL = DataUltimaEsecuzioneSQL & "-"
                        ' The month is 1 to 12, so the padding matters only for January to
                        ' September. Example: 9 gives "09", and 12 stays "12".
                        DataUltimaEsecuzioneSQL = DataUltimaEsecuzioneSQL & Right("00" & UltimaEsecuzione.Month, 2)
                        DataUltimaEsecuzioneSQL = DataUltimaEsecuzioneSQL & "-"
                        ' The day is padded the same way. Example: 5 gives "05".
                        DataUltimaEsecuzioneSQL = DataUltimaEsecuzioneSQL & Right("00" & UltimaEsecuzione.Day, 2)
                        DataUltimaEsecuzioneSQL = DataUltimaEsecuzioneSQL & " "
                        ' DateTime.Hour runs from 0 to 23, so an afternoon time gives 15 rather
                        ' than 03, and no AM/PM marker is needed.
                        DataUltimaEsecuzioneSQL = DataUltimaEsecuzioneSQL & Right("00" & UltimaEsecuzione.Hour, 2)
                        DataUltimaEsecuzioneSQL = DataUltimaEsecuzioneSQL & SeparatoreOra
                        ' This is the minute of the time already shifted back. Example: a stored
                        ' 10:00:30 became 09:59:30 above, so the hour written is 09 and the minute
                        ' is 59.
                        DataUltimaEsecuzioneSQL = DataUltimaEsecuzioneSQL & Right("00" & UltimaEsecuzione.Minute, 2)
                        ' The seconds are always written as 00. Together with the minute taken off
                        ' above, the threshold falls 60 to 119 seconds before the stored run time.
                        ' Example: a run stored at 10:15:42 gives a threshold of 10:14:00, which
                        ' is 102 seconds earlier. DateAdd handles a change of hour or day when the
                        ' minute is 0.
                        DataUltimaEsecuzioneSQL = DataUltimaEsecuzioneSQL & SeparatoreOra & "00' }"

                    End If

                Else

                    ' With the threshold text left empty, UltimaEsecuzione is not used again, and
                    ' an interrupted run writes back the no-run value instead of a date.
                    TipoEsecuzioneAggiornamento = EsecuzioneTipoAggiornamento.AGGIORNAMENTO_TOTALE

                End If

            End If

            ' Scrive la sentinella per l'ultima esecuzione del processo corrente con successo
            ' -------------------------------------------------------------------------------
            DataEsecuzioneInizio = Date.Now
            ' Only the two known modes set a description. Any other value leaves it empty, and the
            ' summary lines then show no mode word.
            Select Case TipoEsecuzioneAggiornamento
                Case EsecuzioneTipoAggiornamento.AGGIORNAMENTO_TOTALE
                    ' Chosen also when an incremental request was switched to total above.
                    DescrizioneEsecuzione = My.Resources.completo
                Case EsecuzioneTipoAggiornamento.AGGIORNAMENTO_INCREMENTALE
                    ' Reached only when a previous run date was read and the threshold text was
                    ' built from it.
                    DescrizioneEsecuzione = My.Resources.incrementale
            End Select

            ' The start time is stored as the last successful run before any RALBETO data is read. The
            ' next incremental run therefore compares LastHWScan against this moment; a run that is
            ' interrupted puts the earlier time back at the end. Taking Date.Now before the
            ' queries means a machine scanned while this run is working gets a LastHWScan after
            ' the stored value and is read again next time. If the write fails, the problem is
            ' only logged as critical and the update carries on.
            If ScriviUltimaEsecuzioneProcesso(DataEsecuzioneInizio) <> ReturnGestionePianificazione.SCRITTURA_ULTIMA_ESECUZIONE_ESEGUITA Then

                Info_Aux = My.Resources.Impossibile_scrivere_il_valore_UltimaEsecuzioneProcesso_Il_prossimo_aggiornamento_incrementale_potrebbe_non_essere_affidabile
                LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, Info_Aux, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

            End If

            ' Crea la connessione con il database RALBETO
            ' ---------------------------------------
            ConnessioneRALBETO = New SqlClient.SqlConnection(SP.StringaConnessioneAsincrona(NomeServerRALBETO, NomeDataBaseRALBETO))
            ' Open runs synchronously. A failure here is the only thing that sets
            ' ErroreConnessioneRALBETO to True.
            Try
                ConnessioneRALBETO.Open()
            Catch Eccezione As Exception
                ErroreConnessioneRALBETO = True
                ' The message names the target as server\database, followed by the exception text.
                Info_Aux = My.Resources.Impossibile_stabilire_una_connessione_con_il_server & " '" & NomeServerRALBETO & "\" & NomeDataBaseRALBETO & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & Eccezione.Message & "."
                LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, Info_Aux, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                ' Execution continues after the Catch. The rest of the work is guarded by
                ' ErroreConnessioneRALBETO, so nothing else runs against the RALBETO server.
                EseguiAggiornamentoRALBETO50 = ReturnGestioneEsecuzioneServizio.SERVIZIO_INTERROTTO_INASPETTATAMENTE
            End Try

            ' Recupera l'elenco delle macchine da aggiornare
            ' ----------------------------------------------
            If Not ErroreConnessioneRALBETO Then

                ' In RALBETO le celle relative al nome computer sono le seguenti:
                ' System_DATA (Name0, Domain0, MachineID)

                ' Definisce la stringa di interrogazione per recuperare il numero totale dei records da aggiornare
                QueryDataTable = "Select count(*) from System_DATA"
                ' This count must use the same join and the same where clause as the list query
                ' built below. RecordTotali from here is the divisor of the progress value and the
                ' reference for the final "some errors" check. If the two queries differ, both of
                ' those become misleading.
                QueryDataTable = QueryDataTable & " inner join WorkstationStatus_DATA"
                ' With an inner join, a machine in System_DATA that has no WorkstationStatus_DATA
                ' row is neither counted nor listed.
                QueryDataTable = QueryDataTable & "   on System_DATA.MachineID = WorkstationStatus_DATA.MachineID"
                ' The comparison is strict. A machine whose LastHWScan equals the threshold
                ' exactly is left out, which the one-minute step back above allows for.
                ' Incremental mode reaches this point only with DataUltimaEsecuzioneSQL filled,
                ' because every path that leaves it empty switches to a total update.
                If TipoEsecuzioneAggiornamento = EsecuzioneTipoAggiornamento.AGGIORNAMENTO_INCREMENTALE Then
                    QueryDataTable = QueryDataTable & " where WorkstationStatus_DATA.LastHWScan > " & DataUltimaEsecuzioneSQL
                End If

                ' Built on the open list connection. The count runs before any list reader exists,
                ' so the connection is free for it.
                ComandoRALBETO = New SqlClient.SqlCommand(QueryDataTable, ConnessioneRALBETO)
                ' AsyncQueryTimeOut applies only to the count command and the list command on
                ' ConnessioneRALBETO. The per-machine commands below set no CommandTimeout, so they
                ' use the SqlCommand default of 30 seconds.
                ComandoRALBETO.CommandTimeout = AsyncQueryTimeOut

                ' Start failures are caught here. The exception is logged and the method carries
                ' on to the restore step.
                Try
                    ' On .NET Framework, BeginExecuteReader needs a connection opened with
                    ' asynchronous processing enabled. Both connections in this method are built
                    ' from StringaConnessioneAsincrona. Server errors and timeouts raised while
                    ' the query runs surface at EndExecuteReader, not here. This Catch sees
                    ' failures to start the command.
                    LoopQuery = ComandoRALBETO.BeginExecuteReader
                Catch Eccezione As Exception
                    ' Marks the count as failed, which skips ScriviRitardoQuery, EndExecuteReader
                    ' and the whole list step.
                    ErroreQueryRALBETO = True
                    Info_Aux = My.Resources.BeginExecuteReader_fallito_durante_il_recupero_del_numero_dei_computer_da_aggiornare & ". " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & Eccezione.Message & "."
                    LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, Info_Aux, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                    ' With this value set, the step after the outer Try writes back the previous
                    ' last-run time.
                    EseguiAggiornamentoRALBETO50 = ReturnGestioneEsecuzioneServizio.SERVIZIO_INTERROTTO_INASPETTATAMENTE
                End Try

                ' ScriviRitardoQuery and EndExecuteReader both need a command that has started, so
                ' they run only after a successful Begin.
                If Not ErroreQueryRALBETO Then

                    ' Scrive il ritardo della query
                    '-------------------------------------
                    ScriviRitardoQuery(LoopQuery, SleepThreadTimeOut, QueryDataTable, "")

                    ' EndExecuteReader waits for the count to finish if it has not finished by the
                    ' time ScriviRitardoQuery returns.
                    Try
                        ' A timeout or SQL error of the count query surfaces here, not at
                        ' BeginExecuteReader.
                        ReaderRALBETO = ComandoRALBETO.EndExecuteReader(LoopQuery)
                    Catch Eccezione As Exception
                        ' A failed count leaves RecordTotali at 0. The list step is gated by this
                        ' flag rather than by the count, so neither a success message nor an error
                        ' summary is logged.
                        ErroreQueryRALBETO = True
                        Info_Aux = My.Resources.EndExecuteReader_fallito & ". " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & Eccezione.Message & "."
                        LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, Info_Aux, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                        EseguiAggiornamentoRALBETO50 = ReturnGestioneEsecuzioneServizio.SERVIZIO_INTERROTTO_INASPETTATAMENTE
                    End Try

                    ' Reached only with an open count reader in ReaderRALBETO.
                    If Not ErroreQueryRALBETO Then

                        With ReaderRALBETO

                            ' count(*) without GROUP BY returns exactly one row even when nothing
                            ' matches, with the value 0 in that case. This branch is therefore
                            ' taken on every successful count, and the zero case is decided by
                            ' RecordTotali below.
                            If .HasRows Then

                                ' Legge la tabella System_DATA
                                ' ----------------------------
                                .Read()

                                ' count(*) returns an int, so GetInt32 matches its type. A count
                                ' above Int32.MaxValue would need count_big and GetInt64.
                                RecordTotali = .GetInt32(0)

                                ' Logged before any machine is read, so the log shows the expected
                                ' total even when the loop is cut short.
                                Info_Aux = My.Resources.Il_sito_RALBETO_contiene & " " & RecordTotali & " " & My.Resources.oggetti_da_copiare & "."
                                LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_INFO, Info_Aux, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

                            Else

                                ' Reached only if the count result has no row at all. RecordTotali
                                ' then stays 0.
                                Info_Aux = My.Resources.Il_sito_RALBETO_non_contiene_oggetti_da_copiare
                                LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_WARNING, Info_Aux, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

                            End If

                            ' The reader is closed before ConnessioneRALBETO runs the list query. A
                            ' connection without multiple active result sets accepts only one open
                            ' reader at a time.
                            .Close()

                        End With

                        ' Legge i dati sugli oggetti
                        ' --------------------------
                        If RecordTotali > 0 Then

                            ' An exception raised anywhere in the list step or while processing a
                            ' machine lands in this Try's Catch, which stops the loop. The outer
                            ' Catch sees only errors outside this block.
                            Try

                                ' The counter starts at zero for this run and goes up only on a
                                ' successful create or update in LanleRix.
                                RecordAggiornati = 0
                                ' In RALBETO le celle relative al nome computer sono le seguenti:
                                ' System_DATA (Name0, Domain0, MachineID)

                                ' Definisce la stringa di interrogazione
                                ' --------------------------------------
                                QueryDataTable = "Select System_DATA.MachineID, System_DATA.Name0,"
                                ' Positions 0 to 3 of each list row are MachineID, Name0, Domain0
                                ' and LastHWScan. The loop reads them by position, so the column
                                ' order here must stay as it is.
                                QueryDataTable = QueryDataTable & " System_DATA.Domain0, WorkstationStatus_DATA.LastHWScan"
                                QueryDataTable = QueryDataTable & " from System_DATA"
                                QueryDataTable = QueryDataTable & " inner join WorkstationStatus_DATA"
                                ' Same inner join as the count, so both queries see the same set
                                ' of machines.
                                QueryDataTable = QueryDataTable & "   on System_DATA.MachineID = WorkstationStatus_DATA.MachineID"
                                ' Same incremental filter as the count, with the same threshold
                                ' text.
                                If TipoEsecuzioneAggiornamento = EsecuzioneTipoAggiornamento.AGGIORNAMENTO_INCREMENTALE Then
                                    QueryDataTable = QueryDataTable & " where WorkstationStatus_DATA.LastHWScan > " & DataUltimaEsecuzioneSQL
                                End If
                                ' The machines are processed, and appear in the log, in order of
                                ' name.
                                QueryDataTable = QueryDataTable & " order by System_DATA.Name0"

                                ' A new command for the list. The earlier count command is no
                                ' longer referenced.
                                ComandoRALBETO = New SqlClient.SqlCommand(QueryDataTable, ConnessioneRALBETO)
                                ' Set again because the new command does not take on the count
                                ' command's timeout.
                                ComandoRALBETO.CommandTimeout = AsyncQueryTimeOut

                                Try
                                    ' Starts the list query on ConnessioneRALBETO, whose count
                                    ' reader is already closed.
                                    LoopQuery = ComandoRALBETO.BeginExecuteReader
                                Catch Eccezione As Exception
                                    ' A failure to start the list also skips the summary lines,
                                    ' because they sit inside the same test of this flag.
                                    ErroreQueryRALBETO = True
                                    Info_Aux = My.Resources.BeginExecuteReader_fallito_durante_il_recupero_dell_elenco_dei_computer_da_aggiornare & ". " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & Eccezione.Message & "."
                                    LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, Info_Aux, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                    EseguiAggiornamentoRALBETO50 = ReturnGestioneEsecuzioneServizio.SERVIZIO_INTERROTTO_INASPETTATAMENTE
                                End Try

                                ' Skipped entirely when the list could not be started. The summary
                                ' lines further down are inside this test as well.
                                If Not ErroreQueryRALBETO Then

                                    ' Scrive il ritardo della query
                                    '-------------------------------------
                                    ScriviRitardoQuery(LoopQuery, SleepThreadTimeOut, QueryDataTable, "")

                                    Try
                                        ' Waits for the list query's results if they are not
                                        ' ready. A failure here is logged and the machine loop is
                                        ' skipped.
                                        ReaderRALBETO = ComandoRALBETO.EndExecuteReader(LoopQuery)
                                    Catch Eccezione As Exception
                                        ' With the list unread, RecordAggiornati stays 0. The
                                        ' summary below still runs and reports errors against
                                        ' RecordTotali.
                                        ErroreQueryRALBETO = True
                                        Info_Aux = My.Resources.EndExecuteReader_fallito & ". " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & Eccezione.Message & "."
                                        LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, Info_Aux, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                        EseguiAggiornamentoRALBETO50 = ReturnGestioneEsecuzioneServizio.SERVIZIO_INTERROTTO_INASPETTATAMENTE
                                    End Try

                                    If Not ErroreQueryRALBETO Then

                                        ' Reset just before the loop and changed nowhere else
                                        ' except the increment inside it.
                                        RecordLetti = 0

                                        ' ReaderRALBETO stays open on ConnessioneRALBETO for the whole
                                        ' loop and is closed only after the last machine. So every
                                        ' per-machine query has to run on a second connection,
                                        ' ConnessioneRALBETO2.
                                        With ReaderRALBETO
                                            ' If the list comes back empty even though the count
                                            ' was above zero, no machine is processed. The summary
                                            ' then reports 0 of RecordTotali and the run ends with
                                            ' errors.
                                            If .HasRows Then
                                                ' Each pass handles one machine completely,
                                                ' including its LanleRix update, before Read moves
                                                ' on. The list reader stays on this row the whole
                                                ' time.
                                                While .Read

                                                    ' Counted before the work starts, so the progress
                                                    ' value includes the machine being processed.
                                                    RecordLetti = RecordLetti + 1
                                                    ' Progress is a whole percent, truncated by Int.
                                                    ' Example: 37 machines read out of 250 gives 14.8,
                                                    ' stored as 14. RecordTotali is above zero on this
                                                    ' path, so there is no division by zero. The count
                                                    ' and the list come from two separate queries, so a
                                                    ' machine scanned between them can push RecordLetti
                                                    ' past RecordTotali and the value above 100.
                                                    PercentualeEsecuzioneServizioAggiornamento = Int(RecordLetti / RecordTotali * 100)

                                                    ' Legge le informazioni
                                                    ' ----------------------
                                                    OggettoHardware = New OggettoHardware

                                                    ' Each row gets a new object, so no value read for
                                                    ' one machine carries into the next. Each column is
                                                    ' read in its own Try because GetString, GetInt32
                                                    ' and GetDateTime throw on a NULL column. NULL
                                                    ' values and type mismatches therefore both end in
                                                    ' the fallback value set in the Catch.
                                                    Try
                                                        OggettoHardware.RALBETOMachineID = .GetInt32(0)
                                                    Catch Eccezione As Exception
                                                        ' With a MachineID of 0 the machine is still
                                                        ' processed, and every detail query below filters on
                                                        ' MachineID = 0.
                                                        OggettoHardware.RALBETOMachineID = 0
                                                    End Try
                                                    Try
                                                        ' Name and domain are trimmed and upper-cased here,
                                                        ' so the domain\name shown in the log is always in
                                                        ' upper case.
                                                        OggettoHardware.NomeNetBIOS = UCase(Trim(.GetString(1)))
                                                    Catch Eccezione As Exception
                                                        ' A machine with an empty name still goes through
                                                        ' every query and into LanleRix. Only its label
                                                        ' shows the empty name.
                                                        OggettoHardware.NomeNetBIOS = ""
                                                    End Try
                                                    Try
                                                        ' Trimmed and upper-cased like the name. A NULL
                                                        ' domain becomes empty here and then "N/A" below.
                                                        OggettoHardware.DominioWorkgroup = UCase(Trim(.GetString(2)))
                                                    Catch Eccezione As Exception
                                                        OggettoHardware.DominioWorkgroup = ""
                                                    End Try
                                                    Try
                                                        ' Column 3 must hold a datetime. A text column also
                                                        ' ends in the fallback.
                                                        DataRilevazione = .GetDateTime(3)
                                                    Catch Eccezione As Exception
                                                        ' #1/1/1800# is the fallback for a missing scan
                                                        ' date. It then lands in the year, month and day
                                                        ' fields below.
                                                        DataRilevazione = DATA_DUMMY
                                                    End Try

                                                    ' An empty domain becomes "N/A", so the description
                                                    ' in the log reads [N/A\NAME] instead of [\NAME].
                                                    If Trim(OggettoHardware.DominioWorkgroup) = "" Then
                                                        OggettoHardware.DominioWorkgroup = "N/A"
                                                    End If

                                                    ' Only the date part of LastHWScan is kept. The time
                                                    ' of the scan is dropped.
                                                    OggettoHardware.AnnoRilevazione = DataRilevazione.Year
                                                    OggettoHardware.MeseRilevazione = DataRilevazione.Month
                                                    ' With the fallback date these fields become year
                                                    ' 1800, month 1 and day 1.
                                                    OggettoHardware.GiornoRilevazione = DataRilevazione.Day

                                                    ' In NetBIOS mode the label is [DOMAIN\NAME].
                                                    ' Otherwise it uses IndirizzoMAC, which no query has
                                                    ' set yet on this new object, and the label is
                                                    ' rebuilt when the MAC block reads the address.
                                                    If TipoAggiornamento = TipoAggiornamento.AGGIORNA_NET_BIOS Then
                                                        DescrizioneOggetto = "[" & OggettoHardware.DominioWorkgroup & "\" & OggettoHardware.NomeNetBIOS & "]"
                                                    Else
                                                        DescrizioneOggetto = "[" & OggettoHardware.IndirizzoMAC & ":" & OggettoHardware.NomeNetBIOS & "]"
                                                    End If
                                                    ' Logged at the start of each machine, so a stall or
                                                    ' an exception can be traced to a machine from the
                                                    ' log.
                                                    Info_Aux = My.Resources.Inizio_aggiornamento_oggetto & " " & DescrizioneOggetto & "."
                                                    LogEventi.ScriviRigaLog(2, TipoRigaLog.TIPO_INFO, Info_Aux, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

                                                    ' The scan date is compared with the local clock of
                                                    ' this service. A date in the future is only logged
                                                    ' as a warning, and the machine is still copied.
                                                    If DataRilevazione > Date.Now Then
                                                        ' The date is shown in the caller's
                                                        ' FORMATO_DATA_ORA_LUNGA format.
                                                        Info_Aux = My.Resources.Attenzione_L_oggetto & " " & DescrizioneOggetto & " " & My.Resources.è_stato_rilevato_da_RALBETO_SCCM_in_una_data_futura & " (" & Format(DataRilevazione, FORMATO_DATA_ORA_LUNGA) & "). " & My.Resources.Potrebbero_esserci_errori_nella_rilevazione_di_RALBETO_SCCM
                                                        LogEventi.ScriviRigaLog(2, TipoRigaLog.TIPO_WARNING, Info_Aux, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                    End If

                                                    ' -------------------  APRE UNA SECONDA CONNESSIONE CON SQL SERVER PER I DATI DELL'OGGETTO CORRENTE
                                                    ErroreConnessioneRALBETO2 = False
                                                    ' A new connection is opened for each machine and
                                                    ' closed only after its LanleRix update. If Open fails,
                                                    ' the connection stays Closed. The operating-system
                                                    ' block (which checks the flag) and every later
                                                    ' block (which checks State = Open) are then
                                                    ' skipped, and the machine ends in the "not updated"
                                                    ' branch at the bottom of the loop.
                                                    ConnessioneRALBETO2 = New SqlClient.SqlConnection(SP.StringaConnessioneAsincrona(NomeServerRALBETO, NomeDataBaseRALBETO))
                                                    Try
                                                        ' Opened synchronously, once for every row of the
                                                        ' list.
                                                        ConnessioneRALBETO2.Open()
                                                    Catch Eccezione As Exception
                                                        ErroreConnessioneRALBETO2 = True
                                                        ' The message carries DescrizioneOggetto, so it
                                                        ' names the machine in the form used by the current
                                                        ' mode.
                                                        Info_Aux = My.Resources.Errori_durante_l_apertura_della_seconda_connessione_con_il_server_SCCM_per_i_dati_dell_oggetto & " " & DescrizioneOggetto & ". " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & Eccezione.Message & "."
                                                        LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, Info_Aux, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                    End Try

                                                    ' Legge il sistema operativo dell'hardware corrente
                                                    ' ------------------------------------------------------------------
                                                    If Not ErroreConnessioneRALBETO2 Then

                                                        ' The flag is reset for each block, so a failed
                                                        ' query on one table does not stop the following
                                                        ' tables from being read.
                                                        ErroreQueryRALBETO2 = False

                                                        ' Caption, version, service pack and language code,
                                                        ' at positions 0 to 3. The reads below depend on
                                                        ' that order.
                                                        QueryDataTable2 = "Select Caption00, Version00, CSDVersion00, OSLanguage00"
                                                        QueryDataTable2 = QueryDataTable2 & " from Operating_System_DATA"
                                                        ' RALBETOMachineID comes from GetInt32 or the fallback
                                                        ' 0, so the filter concatenated here is made only of
                                                        ' digits and, for a negative value, a minus sign.
                                                        QueryDataTable2 = QueryDataTable2 & " where MachineID = " & OggettoHardware.RALBETOMachineID
                                                        ' The command runs on ConnessioneRALBETO2, which has no
                                                        ' other open reader at this point, because every
                                                        ' block closes its reader before the next one
                                                        ' starts.
                                                        ComandoRALBETO2 = New SqlClient.SqlCommand(QueryDataTable2, ConnessioneRALBETO2)
                                                        Try
                                                            ' This is the first command run on the fresh
                                                            ' per-machine connection.
                                                            LoopQuery = ComandoRALBETO2.BeginExecuteReader
                                                        Catch Eccezione As Exception
                                                            ' A start failure sets the flag and skips the delay
                                                            ' call, EndExecuteReader and the row reads of this
                                                            ' block only. The next block tests State, not this
                                                            ' flag.
                                                            ErroreQueryRALBETO2 = True
                                                            Info_Aux = My.Resources.BeginExecuteReader_fallito_durante_il_recupero_dei_dati_del_sistema_operativo_per_il_computer & " '" & OggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & Eccezione.Message & "."
                                                            LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, Info_Aux, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                        End Try

                                                        If Not ErroreQueryRALBETO2 Then

                                                            ' Scrive il ritardo della query
                                                            '-------------------------------------
                                                            ScriviRitardoQuery(LoopQuery, SleepThreadTimeOut, QueryDataTable2, DescrizioneOggetto)

                                                            Try
                                                                ' A SQL error or timeout of this query surfaces
                                                                ' here. The block is then skipped and the
                                                                ' operating-system fields keep the values the object
                                                                ' started with.
                                                                ReaderRALBETO2 = ComandoRALBETO2.EndExecuteReader(LoopQuery)
                                                            Catch Eccezione As Exception
                                                                ErroreQueryRALBETO2 = True
                                                                Info_Aux = My.Resources.EndExecuteReader_fallito_durante_il_recupero_dei_dati_del_sistema_operativo_per_il_computer & " '" & OggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & Eccezione.Message & "."
                                                                LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, Info_Aux, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                            End Try

                                                            If Not ErroreQueryRALBETO2 Then

                                                                With ReaderRALBETO2
                                                                    If .HasRows Then
                                                                        ' When more than one row comes back, each row
                                                                        ' overwrites the same fields, so the last row
                                                                        ' returned wins. The query has no ORDER BY, so which
                                                                        ' row is last is up to the server. The same holds
                                                                        ' for the single-value blocks below: computer
                                                                        ' system, enclosure, UUID, BIOS, MAC, memory, and
                                                                        ' processor speed and type.
                                                                        While .Read

                                                                            Try
                                                                                ' Trimmed before the MICROSOFT test, so leading
                                                                                ' spaces cannot hide the prefix.
                                                                                OggettoHardware.NomeSistemaOperativo = Trim(.GetString(0))
                                                                            Catch Eccezione As Exception
                                                                                ' An empty caption passes the prefix test unchanged.
                                                                                OggettoHardware.NomeSistemaOperativo = ""
                                                                            End Try
                                                                            ' This is a case-insensitive strip of the 9
                                                                            ' characters of "MICROSOFT", followed by a Trim.
                                                                            ' "Microsoft Windows Server" becomes "Windows
                                                                            ' Server". Left on a shorter string returns the
                                                                            ' whole string, so empty and short names pass
                                                                            ' through unchanged.
                                                                            If UCase(Left(OggettoHardware.NomeSistemaOperativo, 9)) = "MICROSOFT" Then
                                                                                ' Example: "Microsoft Windows 10 Pro" is 24
                                                                                ' characters long. Right with 24 - 9 = 15 gives "
                                                                                ' Windows 10 Pro", and Trim leaves "Windows 10 Pro".
                                                                                OggettoHardware.NomeSistemaOperativo = Trim(Right(OggettoHardware.NomeSistemaOperativo, Len(OggettoHardware.NomeSistemaOperativo) - 9))
                                                                            End If
                                                                            Try
                                                                                ' System.Version accepts two to four numeric parts
                                                                                ' separated by dots, for example "1.2.3". An empty,
                                                                                ' NULL or non-numeric value throws, and 1.0.0 is
                                                                                ' stored in its place.
                                                                                OggettoHardware.RALBETOVersion = New Version(Trim(.GetString(1)))
                                                                            Catch Eccezione As Exception
                                                                                ' The fallback 1.0.0 is a valid Version, so every
                                                                                ' row that is read leaves a usable value in
                                                                                ' RALBETOVersion.
                                                                                OggettoHardware.RALBETOVersion = New Version("1.0.0")
                                                                            End Try
                                                                            Try
                                                                                ' Service-pack text is kept as read apart from Trim.
                                                                                ' NULL becomes empty.
                                                                                OggettoHardware.ServicePackSistemaOperativo = Trim(.GetString(2))
                                                                            Catch Eccezione As Exception
                                                                                OggettoHardware.ServicePackSistemaOperativo = ""
                                                                            End Try
                                                                            Try
                                                                                ' OSLanguage is read as an int, and 0 stands for a
                                                                                ' missing or unreadable value.
                                                                                OggettoHardware.CodiceNumericoLinguaSistemaOperativo = .GetInt32(3)
                                                                            Catch Eccezione As Exception
                                                                                OggettoHardware.CodiceNumericoLinguaSistemaOperativo = 0
                                                                            End Try
                                                                        End While
                                                                    End If
                                                                    ' Closing the reader frees ConnessioneRALBETO2 for the
                                                                    ' command of the next block.
                                                                    .Close()
                                                                End With

                                                            End If

                                                        End If

                                                    End If

                                                    ' Legge i servizi attivi nella macchina corrente
                                                    ' ----------------------------------------------
                                                    If ConnessioneRALBETO2.State = ConnectionState.Open Then

                                                        ErroreQueryRALBETO2 = False

                                                        ' Services are read with the same rules as the other
                                                        ' blocks. Each row becomes a separate service of the
                                                        ' machine.
                                                        QueryDataTable2 = "Select Name00, DisplayName00, StartMode00, StartName00"
                                                        ' One row per service. Unlike the single-value
                                                        ' blocks, every row that passes the name test is
                                                        ' kept.
                                                        QueryDataTable2 = QueryDataTable2 & " from Services_DATA"
                                                        QueryDataTable2 = QueryDataTable2 & " where MachineID = " & OggettoHardware.RALBETOMachineID
                                                        ComandoRALBETO2 = New SqlClient.SqlCommand(QueryDataTable2, ConnessioneRALBETO2)
                                                        Try
                                                            LoopQuery = ComandoRALBETO2.BeginExecuteReader
                                                        Catch Eccezione As Exception
                                                            ErroreQueryRALBETO2 = True
                                                            Info_Aux = My.Resources.BeginExecuteReader_fallito_durante_il_recupero_dell_elenco_dei_servizi_per_il_computer & " '" & OggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & Eccezione.Message & "."
                                                            LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, Info_Aux, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                        End Try

                                                        If Not ErroreQueryRALBETO2 Then

                                                            ' Scrive il ritardo della query
                                                            '-------------------------------------
                                                            ScriviRitardoQuery(LoopQuery, SleepThreadTimeOut, QueryDataTable2, DescrizioneOggetto)

                                                            Try
                                                                ReaderRALBETO2 = ComandoRALBETO2.EndExecuteReader(LoopQuery)
                                                            Catch Eccezione As Exception
                                                                ' When this query fails, no services from RALBETO
                                                                ' are added for this machine, because services are
                                                                ' added only inside the row loop.
                                                                ErroreQueryRALBETO2 = True
                                                                Info_Aux = My.Resources.EndExecuteReader_fallito_durante_il_recupero_dell_elenco_dei_servizi_per_il_computer & " '" & OggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & Eccezione.Message & "."
                                                                LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, Info_Aux, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                            End Try

                                                            If Not ErroreQueryRALBETO2 Then

                                                                With ReaderRALBETO2
                                                                    If .HasRows Then
                                                                        ' Services are added in the order the server returns
                                                                        ' them, since the query has no ORDER BY.
                                                                        While .Read
                                                                            ' Each row gets a new service object, so values from
                                                                            ' one row do not carry into the next.
                                                                            OggettoHardwareServizioDemone = New OggettoHardwareServizioDemone
                                                                            Try
                                                                                ' Service fields are stored exactly as read, without
                                                                                ' Trim, unlike most other text fields here. Only the
                                                                                ' name test below trims.
                                                                                OggettoHardwareServizioDemone.ServiceName = .GetString(0)
                                                                            Catch Eccezione As Exception
                                                                                ' A NULL name gives an empty string, which the test
                                                                                ' below rejects.
                                                                                OggettoHardwareServizioDemone.ServiceName = ""
                                                                            End Try
                                                                            Try
                                                                                OggettoHardwareServizioDemone.DisplayName = .GetString(1)
                                                                            Catch Eccezione As Exception
                                                                                OggettoHardwareServizioDemone.DisplayName = ""
                                                                            End Try
                                                                            Try
                                                                                OggettoHardwareServizioDemone.StartMode = .GetString(2)
                                                                            Catch Eccezione As Exception
                                                                                OggettoHardwareServizioDemone.StartMode = ""
                                                                            End Try
                                                                            Try
                                                                                ' Position 3. A NULL value becomes empty, and the
                                                                                ' service is still kept.
                                                                                OggettoHardwareServizioDemone.StartName = .GetString(3)
                                                                            Catch Eccezione As Exception
                                                                                OggettoHardwareServizioDemone.StartName = ""
                                                                            End Try
                                                                            ' A service with an empty or blank name is dropped.
                                                                            ' The other three fields may be empty.
                                                                            If Trim(OggettoHardwareServizioDemone.ServiceName) <> "" Then
                                                                                ' Added through AggiungiServizio. Nothing in this
                                                                                ' loop checks for duplicate names.
                                                                                OggettoHardware.AggiungiServizio(OggettoHardwareServizioDemone)
                                                                            End If
                                                                        End While
                                                                    End If
                                                                    ' Closed whether or not rows were read, which frees
                                                                    ' the connection for the 32-bit program block.
                                                                    .Close()
                                                                End With

                                                            End If

                                                        End If

                                                    End If

                                                    ' Legge le applicazioni x32 attive nella macchina corrente
                                                    ' --------------------------------------------------------
                                                    If ConnessioneRALBETO2.State = ConnectionState.Open Then

                                                        ErroreQueryRALBETO2 = False

                                                        ' These are the 32-bit uninstall entries. The 64-bit
                                                        ' block below reads the same columns from
                                                        ' Add_Remove_Programs_64_DATA.
                                                        QueryDataTable2 = "Select DisplayName00, InstallDate00, Publisher00, Version00, ProdID00"
                                                        ' One row per uninstall entry of the machine. Every
                                                        ' row with a display name or a product ID is kept.
                                                        QueryDataTable2 = QueryDataTable2 & " from Add_Remove_Programs_DATA"
                                                        QueryDataTable2 = QueryDataTable2 & " where MachineID = " & OggettoHardware.RALBETOMachineID
                                                        ComandoRALBETO2 = New SqlClient.SqlCommand(QueryDataTable2, ConnessioneRALBETO2)
                                                        Try
                                                            LoopQuery = ComandoRALBETO2.BeginExecuteReader
                                                        Catch Eccezione As Exception
                                                            ErroreQueryRALBETO2 = True
                                                            Info_Aux = My.Resources.BeginExecuteReader_fallito_durante_il_recupero_dell_elenco_applicazioni_x32_per_il_computer & " '" & OggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & Eccezione.Message & "."
                                                            LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, Info_Aux, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                        End Try

                                                        If Not ErroreQueryRALBETO2 Then

                                                            ' Scrive il ritardo della query
                                                            '-------------------------------------
                                                            ScriviRitardoQuery(LoopQuery, SleepThreadTimeOut, QueryDataTable2, DescrizioneOggetto)

                                                            Try
                                                                ReaderRALBETO2 = ComandoRALBETO2.EndExecuteReader(LoopQuery)
                                                            Catch Eccezione As Exception
                                                                ' When this query fails, no WIN32 entries are added
                                                                ' for this machine, and the 64-bit block still runs.
                                                                ErroreQueryRALBETO2 = True
                                                                Info_Aux = My.Resources.EndExecuteReader_fallito_durante_il_recupero_dell_elenco_applicazioni_x32_per_il_computer & " '" & OggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & Eccezione.Message & "."
                                                                LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, Info_Aux, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                            End Try

                                                            If Not ErroreQueryRALBETO2 Then

                                                                With ReaderRALBETO2
                                                                    If .HasRows Then
                                                                        While .Read
                                                                            ' A new object per row, so a field that falls back
                                                                            ' to empty never shows the previous program's value.
                                                                            OggettoHardwareComponenteSoftware = New OggettoHardwareComponenteSoftware
                                                                            ' The provider tag is the only field that tells
                                                                            ' WIN32 and WIN64 entries apart once both lists have
                                                                            ' been merged into OggettoHardware.
                                                                            OggettoHardwareComponenteSoftware.SoftwareProvider = "WIN32"
                                                                            Try
                                                                                ' Display name, trimmed. If it is empty, it is
                                                                                ' replaced by the product ID below.
                                                                                OggettoHardwareComponenteSoftware.Descrizione = Trim(.GetString(0))
                                                                            Catch Eccezione As Exception
                                                                                OggettoHardwareComponenteSoftware.Descrizione = ""
                                                                            End Try
                                                                            Try
                                                                                ' The install date is kept as text. No date parsing
                                                                                ' happens here, so whatever format RALBETO stores
                                                                                ' passes through.
                                                                                OggettoHardwareComponenteSoftware.InstallDateStringa = Trim(.GetString(1))
                                                                            Catch Eccezione As Exception
                                                                                OggettoHardwareComponenteSoftware.InstallDateStringa = ""
                                                                            End Try
                                                                            Try
                                                                                ' Publisher, trimmed. NULL becomes empty, and the
                                                                                ' entry is still kept.
                                                                                OggettoHardwareComponenteSoftware.Publisher = Trim(.GetString(2))
                                                                            Catch Eccezione As Exception
                                                                                OggettoHardwareComponenteSoftware.Publisher = ""
                                                                            End Try
                                                                            Try
                                                                                ' The version stays a string. It is not parsed into
                                                                                ' a Version the way the operating-system version is.
                                                                                OggettoHardwareComponenteSoftware.DisplayVersion = Trim(.GetString(3))
                                                                            Catch Eccezione As Exception
                                                                                OggettoHardwareComponenteSoftware.DisplayVersion = ""
                                                                            End Try
                                                                            Try
                                                                                ' Product ID, trimmed. It doubles as the fallback
                                                                                ' name below.
                                                                                OggettoHardwareComponenteSoftware.ProductID = Trim(.GetString(4))
                                                                            Catch Eccezione As Exception
                                                                                OggettoHardwareComponenteSoftware.ProductID = ""
                                                                            End Try
                                                                            ' An entry with no display name falls back to its
                                                                            ' product ID. When both are empty it is not added.
                                                                            If Trim(OggettoHardwareComponenteSoftware.Descrizione) = "" Then OggettoHardwareComponenteSoftware.Descrizione = OggettoHardwareComponenteSoftware.ProductID
                                                                            ' Example: a row with an empty name and product ID
                                                                            ' "P1" is added with the description "P1", while a
                                                                            ' row with both empty is dropped.
                                                                            If Trim(OggettoHardwareComponenteSoftware.Descrizione) <> "" Then
                                                                                ' WIN32 and WIN64 entries both go into the same
                                                                                ' collection through AggiungiComponenteSoftware.
                                                                                OggettoHardware.AggiungiComponenteSoftware(OggettoHardwareComponenteSoftware)
                                                                            End If
                                                                        End While
                                                                    End If
                                                                    .Close()
                                                                End With

                                                            End If

                                                        End If

                                                    End If

                                                    ' Legge le applicazioni x64 attive nella macchina corrente
                                                    ' --------------------------------------------------------
                                                    If ConnessioneRALBETO2.State = ConnectionState.Open Then

                                                        ErroreQueryRALBETO2 = False

                                                        ' Same five columns in the same order as the 32-bit
                                                        ' query, so the reads by position below match.
                                                        QueryDataTable2 = "Select DisplayName00, InstallDate00, Publisher00, Version00, ProdID00"
                                                        QueryDataTable2 = QueryDataTable2 & " from Add_Remove_Programs_64_DATA"
                                                        QueryDataTable2 = QueryDataTable2 & " where MachineID = " & OggettoHardware.RALBETOMachineID
                                                        ComandoRALBETO2 = New SqlClient.SqlCommand(QueryDataTable2, ConnessioneRALBETO2)
                                                        Try
                                                            LoopQuery = ComandoRALBETO2.BeginExecuteReader
                                                        Catch Eccezione As Exception
                                                            ErroreQueryRALBETO2 = True
                                                            Info_Aux = My.Resources.BeginExecuteReader_fallito_durante_il_recupero_dell_elenco_applicazioni_x64_per_il_computer & " '" & OggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & Eccezione.Message & "."
                                                            LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, Info_Aux, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                        End Try

                                                        If Not ErroreQueryRALBETO2 Then

                                                            ' Scrive il ritardo della query
                                                            '-------------------------------------
                                                            ScriviRitardoQuery(LoopQuery, SleepThreadTimeOut, QueryDataTable2, DescrizioneOggetto)

                                                            Try
                                                                ReaderRALBETO2 = ComandoRALBETO2.EndExecuteReader(LoopQuery)
                                                            Catch Eccezione As Exception
                                                                ' When this query fails, no WIN64 entries are added,
                                                                ' and the WIN32 entries already added stay in place.
                                                                ErroreQueryRALBETO2 = True
                                                                Info_Aux = My.Resources.EndExecuteReader_fallito_durante_il_recupero_dell_elenco_applicazioni_x64_per_il_computer & " '" & OggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & Eccezione.Message & "."
                                                                LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, Info_Aux, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                            End Try

                                                            If Not ErroreQueryRALBETO2 Then

                                                                With ReaderRALBETO2
                                                                    If .HasRows Then
                                                                        While .Read
                                                                            OggettoHardwareComponenteSoftware = New OggettoHardwareComponenteSoftware
                                                                            ' The same fallback and skip rules as the 32-bit
                                                                            ' block apply, with the WIN64 tag.
                                                                            OggettoHardwareComponenteSoftware.SoftwareProvider = "WIN64"
                                                                            Try
                                                                                OggettoHardwareComponenteSoftware.Descrizione = Trim(.GetString(0))
                                                                            Catch Eccezione As Exception
                                                                                OggettoHardwareComponenteSoftware.Descrizione = ""
                                                                            End Try
                                                                            Try
                                                                                OggettoHardwareComponenteSoftware.InstallDateStringa = Trim(.GetString(1))
                                                                            Catch Eccezione As Exception
                                                                                OggettoHardwareComponenteSoftware.InstallDateStringa = ""
                                                                            End Try
                                                                            Try
                                                                                OggettoHardwareComponenteSoftware.Publisher = Trim(.GetString(2))
                                                                            Catch Eccezione As Exception
                                                                                OggettoHardwareComponenteSoftware.Publisher = ""
                                                                            End Try
                                                                            Try
                                                                                OggettoHardwareComponenteSoftware.DisplayVersion = Trim(.GetString(3))
                                                                            Catch Eccezione As Exception
                                                                                OggettoHardwareComponenteSoftware.DisplayVersion = ""
                                                                            End Try
                                                                            Try
                                                                                OggettoHardwareComponenteSoftware.ProductID = Trim(.GetString(4))
                                                                            Catch Eccezione As Exception
                                                                                OggettoHardwareComponenteSoftware.ProductID = ""
                                                                            End Try
                                                                            If Trim(OggettoHardwareComponenteSoftware.Descrizione) = "" Then OggettoHardwareComponenteSoftware.Descrizione = OggettoHardwareComponenteSoftware.ProductID
                                                                            If Trim(OggettoHardwareComponenteSoftware.Descrizione) <> "" Then
                                                                                OggettoHardware.AggiungiComponenteSoftware(OggettoHardwareComponenteSoftware)
                                                                            End If
                                                                        End While
                                                                    End If
                                                                    .Close()
                                                                End With

                                                            End If

                                                        End If

                                                    End If

                                                    ' Legge i componenti hardware CD-ROM
                                                    ' ----------------------------------
                                                    If ConnessioneRALBETO2.State = ConnectionState.Open Then

                                                        ErroreQueryRALBETO2 = False

                                                        ' CD-ROM units are stored as hardware components of
                                                        ' class CDROM, one per row.
                                                        QueryDataTable2 = "Select Description00"
                                                        ' Description00, at position 0, is the only column
                                                        ' read.
                                                        QueryDataTable2 = QueryDataTable2 & " from CD_ROM_DATA"
                                                        QueryDataTable2 = QueryDataTable2 & " where MachineID = " & OggettoHardware.RALBETOMachineID
                                                        ComandoRALBETO2 = New SqlClient.SqlCommand(QueryDataTable2, ConnessioneRALBETO2)
                                                        Try
                                                            LoopQuery = ComandoRALBETO2.BeginExecuteReader
                                                        Catch Eccezione As Exception
                                                            ErroreQueryRALBETO2 = True
                                                            Info_Aux = My.Resources.BeginExecuteReader_fallito_durante_il_recupero_dei_dati_per_le_unità_CD_ROM_per_il_computer & " '" & OggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & Eccezione.Message & "."
                                                            LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, Info_Aux, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                        End Try

                                                        If Not ErroreQueryRALBETO2 Then

                                                            ' Scrive il ritardo della query
                                                            '-------------------------------------
                                                            ScriviRitardoQuery(LoopQuery, SleepThreadTimeOut, QueryDataTable2, DescrizioneOggetto)

                                                            Try
                                                                ReaderRALBETO2 = ComandoRALBETO2.EndExecuteReader(LoopQuery)
                                                            Catch Eccezione As Exception
                                                                ' When this query fails, no CDROM components are
                                                                ' added for this machine.
                                                                ErroreQueryRALBETO2 = True
                                                                Info_Aux = My.Resources.EndExecuteReader_fallito_durante_il_recupero_dei_dati_per_le_unità_CD_ROM_per_il_computer & " '" & OggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & Eccezione.Message & "."
                                                                LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, Info_Aux, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                            End Try

                                                            If Not ErroreQueryRALBETO2 Then
                                                                With ReaderRALBETO2
                                                                    If .HasRows Then
                                                                        While .Read
                                                                            OggettoHardwareComponenteHardware = New OggettoHardwareComponenteHardware
                                                                            OggettoHardwareComponenteHardware.DriverClass = "CDROM"
                                                                            ' Here the Add sits inside the Try. When
                                                                            ' Description00 is NULL, GetString throws and the
                                                                            ' component is skipped altogether, rather than added
                                                                            ' with an empty description. Every hardware
                                                                            ' component block below (disk, video, volume,
                                                                            ' keyboard, sound, mouse, network, ports, IDE, SCSI,
                                                                            ' USB, tape) follows this rule.
                                                                            Try
                                                                                OggettoHardwareComponenteHardware.Descrizione = Trim(.GetString(0))
                                                                                OggettoHardware.AggiungiComponenteHardware(OggettoHardwareComponenteHardware)
                                                                            Catch Eccezione As Exception
                                                                            End Try
                                                                        End While
                                                                    End If
                                                                    .Close()
                                                                End With

                                                            End If

                                                        End If

                                                    End If

                                                    ' Legge i dati del login utente con l'ausilio delle altre notizie hardware sul processore
                                                    ' ----------------------------------------------------------------------------------------
                                                    If ConnessioneRALBETO2.State = ConnectionState.Open Then

                                                        ErroreQueryRALBETO2 = False

                                                        ' Computer_System_DATA gives the logged-in user, the
                                                        ' processor count, the domain role, the description,
                                                        ' the manufacturer, the model and TimeKey in a
                                                        ' single query.
                                                        QueryDataTable2 = "Select UserName00, NumberOfProcessors00, DomainRole00,"
                                                        ' Positions: 0 user, 1 processor count, 2 domain
                                                        ' role, 3 description, 4 manufacturer, 5 model, 6
                                                        ' TimeKey.
                                                        QueryDataTable2 = QueryDataTable2 & " Description00, Manufacturer00, Model00, TimeKey"
                                                        QueryDataTable2 = QueryDataTable2 & " from Computer_System_DATA"
                                                        QueryDataTable2 = QueryDataTable2 & " where MachineID = " & OggettoHardware.RALBETOMachineID
                                                        ComandoRALBETO2 = New SqlClient.SqlCommand(QueryDataTable2, ConnessioneRALBETO2)
                                                        Try
                                                            LoopQuery = ComandoRALBETO2.BeginExecuteReader
                                                        Catch Eccezione As Exception
                                                            ErroreQueryRALBETO2 = True
                                                            Info_Aux = My.Resources.BeginExecuteReader_fallito_durante_il_recupero_del_login_utente_o_del_numero_di_cpu_per_il_computer & " '" & OggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & Eccezione.Message & "."
                                                            LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, Info_Aux, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                        End Try

                                                        If Not ErroreQueryRALBETO2 Then

                                                            ' Scrive il ritardo della query
                                                            '-------------------------------------
                                                            ScriviRitardoQuery(LoopQuery, SleepThreadTimeOut, QueryDataTable2, DescrizioneOggetto)

                                                            Try
                                                                ReaderRALBETO2 = ComandoRALBETO2.EndExecuteReader(LoopQuery)
                                                            Catch Eccezione As Exception
                                                                ' When this query fails, the login, the processor
                                                                ' count, the domain role, the manufacturer, the
                                                                ' model and the last-login date keep the new
                                                                ' object's starting values.
                                                                ErroreQueryRALBETO2 = True
                                                                Info_Aux = My.Resources.EndExecuteReader_fallito_durante_il_recupero_del_login_utente_o_del_numero_di_cpu_per_il_computer & " '" & OggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & Eccezione.Message & "."
                                                                LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, Info_Aux, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                            End Try

                                                            If Not ErroreQueryRALBETO2 Then

                                                                With ReaderRALBETO2
                                                                    If .HasRows Then
                                                                        While .Read
                                                                            Try
                                                                                ' The value is trimmed before EliminaDominio. A NULL
                                                                                ' user gives "".
                                                                                OggettoHardware.LoginUtente = EliminaDominio(Trim(.GetString(0)))
                                                                            Catch Eccezione As Exception
                                                                                ' An empty login also forces DataUltimaLogin to
                                                                                ' DATA_DUMMY further down in the same row.
                                                                                OggettoHardware.LoginUtente = ""
                                                                            End Try
                                                                            Try
                                                                                ' NumberOfProcessors gives only a first value for
                                                                                ' NumeroVCPU. The processor block below overwrites
                                                                                ' it whenever its query succeeds, even when that
                                                                                ' query returns no rows.
                                                                                OggettoHardware.NumeroVCPU = .GetInt32(1)
                                                                            Catch Eccezione As Exception
                                                                                ' 0 when the value is NULL or not an int. The
                                                                                ' processor block may replace it.
                                                                                OggettoHardware.NumeroVCPU = 0
                                                                            End Try
                                                                            Try
                                                                                OggettoHardware.RALBETODomainRole = .GetInt32(2)
                                                                            Catch Eccezione As Exception
                                                                                ' -1 marks a missing or unreadable domain role, so
                                                                                ' it stays distinct from a real role of 0.
                                                                                OggettoHardware.RALBETODomainRole = -1
                                                                            End Try
                                                                            OggettoHardwareComponenteHardware = New OggettoHardwareComponenteHardware
                                                                            ' A new COMPUTER component is made on every row, so
                                                                            ' several Computer_System rows for one machine add
                                                                            ' several COMPUTER components.
                                                                            OggettoHardwareComponenteHardware.DriverClass = "COMPUTER"
                                                                            ' The description of the computer system is added as
                                                                            ' a COMPUTER component. When it is NULL no component
                                                                            ' is added, while the other fields of the row are
                                                                            ' still read.
                                                                            Try
                                                                                OggettoHardwareComponenteHardware.Descrizione = Trim(.GetString(3))
                                                                                OggettoHardware.AggiungiComponenteHardware(OggettoHardwareComponenteHardware)
                                                                            Catch Eccezione As Exception
                                                                            End Try
                                                                            Try
                                                                                OggettoHardware.DescrizioneProduttore = Trim(.GetString(4))
                                                                            Catch Eccezione As Exception
                                                                                OggettoHardware.DescrizioneProduttore = ""
                                                                            End Try
                                                                            Try
                                                                                OggettoHardware.DescrizioneModello = Trim(.GetString(5))
                                                                            Catch Eccezione As Exception
                                                                                OggettoHardware.DescrizioneModello = ""
                                                                            End Try
                                                                            Try
                                                                                ' The TimeKey of this row is taken as the last login
                                                                                ' date only when a user name is present. No user, or
                                                                                ' a NULL or non-date TimeKey, gives DATA_DUMMY.
                                                                                If Trim(OggettoHardware.LoginUtente) <> "" Then
                                                                                    OggettoHardware.DataUltimaLogin = .GetDateTime(6)
                                                                                Else
                                                                                    OggettoHardware.DataUltimaLogin = DATA_DUMMY
                                                                                End If
                                                                            Catch Eccezione As Exception
                                                                                OggettoHardware.DataUltimaLogin = DATA_DUMMY
                                                                            End Try
                                                                        End While
                                                                    End If
                                                                    .Close()
                                                                End With

                                                            End If

                                                        End If

                                                    End If

                                                    ' Legge i serial number dall'hardware corrente
                                                    ' --------------------------------------------
                                                    If ConnessioneRALBETO2.State = ConnectionState.Open Then

                                                        ErroreQueryRALBETO2 = False

                                                        ' SMBIOSAssetTag00 is stored as Matricola. Both
                                                        ' fields fall back to "" on NULL.
                                                        QueryDataTable2 = "Select SerialNumber00, SMBIOSAssetTag00"
                                                        ' Serial number at position 0 and asset tag at
                                                        ' position 1.
                                                        QueryDataTable2 = QueryDataTable2 & " from System_Enclosure_DATA"
                                                        QueryDataTable2 = QueryDataTable2 & " where MachineID = " & OggettoHardware.RALBETOMachineID
                                                        ComandoRALBETO2 = New SqlClient.SqlCommand(QueryDataTable2, ConnessioneRALBETO2)
                                                        Try
                                                            LoopQuery = ComandoRALBETO2.BeginExecuteReader
                                                        Catch Eccezione As Exception
                                                            ErroreQueryRALBETO2 = True
                                                            Info_Aux = My.Resources.BeginExecuteReader_fallito_durante_il_recupero_di_serial_number_e_asset_tag_per_il_computer & " '" & OggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & Eccezione.Message & "."
                                                            LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, Info_Aux, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                        End Try

                                                        If Not ErroreQueryRALBETO2 Then

                                                            ' Scrive il ritardo della query
                                                            '-------------------------------------
                                                            ScriviRitardoQuery(LoopQuery, SleepThreadTimeOut, QueryDataTable2, DescrizioneOggetto)

                                                            Try
                                                                ReaderRALBETO2 = ComandoRALBETO2.EndExecuteReader(LoopQuery)
                                                            Catch Eccezione As Exception
                                                                ' When this query fails, SerialNumber and Matricola
                                                                ' keep their starting values, and the empty-string
                                                                ' fallbacks are not applied.
                                                                ErroreQueryRALBETO2 = True
                                                                Info_Aux = My.Resources.EndExecuteReader_fallito_durante_il_recupero_di_serial_number_e_asset_tag_per_il_computer & " '" & OggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & Eccezione.Message & "."
                                                                LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, Info_Aux, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                            End Try

                                                            If Not ErroreQueryRALBETO2 Then

                                                                With ReaderRALBETO2
                                                                    If .HasRows Then
                                                                        While .Read
                                                                            Try
                                                                                ' Serial number, trimmed. NULL gives an empty
                                                                                ' string.
                                                                                OggettoHardware.SerialNumber = Trim(.GetString(0))
                                                                            Catch Eccezione As Exception
                                                                                OggettoHardware.SerialNumber = ""
                                                                            End Try
                                                                            Try
                                                                                OggettoHardware.Matricola = Trim(.GetString(1))
                                                                            Catch Eccezione As Exception
                                                                                OggettoHardware.Matricola = ""
                                                                            End Try
                                                                        End While
                                                                    End If
                                                                    .Close()
                                                                End With

                                                            End If

                                                        End If

                                                    End If

                                                    ' Legge l'UUID della macchina corrente
                                                    ' ------------------------------------
                                                    If ConnessioneRALBETO2.State = ConnectionState.Open Then

                                                        ErroreQueryRALBETO2 = False

                                                        ' Single column SMBIOS_GUID0, which is parsed into a
                                                        ' Guid below.
                                                        QueryDataTable2 = "Select SMBIOS_GUID0"
                                                        QueryDataTable2 = QueryDataTable2 & " from System_AUX_Info"
                                                        ' System_AUX_Info is keyed by ItemKey, not
                                                        ' MachineID. The MachineID read from System_DATA is
                                                        ' used as that key. The IP and MAC queries below use
                                                        ' ItemKey in the same way.
                                                        QueryDataTable2 = QueryDataTable2 & " where ItemKey = " & OggettoHardware.RALBETOMachineID
                                                        ComandoRALBETO2 = New SqlClient.SqlCommand(QueryDataTable2, ConnessioneRALBETO2)
                                                        Try
                                                            LoopQuery = ComandoRALBETO2.BeginExecuteReader
                                                        Catch Eccezione As Exception
                                                            ErroreQueryRALBETO2 = True
                                                            Info_Aux = My.Resources.BeginExecuteReader_fallito_durante_il_recupero_del_valore_UUID_per_il_computer & " '" & OggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & Eccezione.Message & "."
                                                            LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, Info_Aux, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                        End Try

                                                        If Not ErroreQueryRALBETO2 Then

                                                            ' Scrive il ritardo della query
                                                            '-------------------------------------
                                                            ScriviRitardoQuery(LoopQuery, SleepThreadTimeOut, QueryDataTable2, DescrizioneOggetto)

                                                            Try
                                                                ReaderRALBETO2 = ComandoRALBETO2.EndExecuteReader(LoopQuery)
                                                            Catch Eccezione As Exception
                                                                ' When this query fails, UUID keeps the new object's
                                                                ' starting value, and the GUID_NULLO fallback is not
                                                                ' applied.
                                                                ErroreQueryRALBETO2 = True
                                                                Info_Aux = My.Resources.EndExecuteReader_fallito_durante_il_recupero_del_valore_UUID_per_il_computer & " '" & OggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & Eccezione.Message & "."
                                                                LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, Info_Aux, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                            End Try

                                                            If Not ErroreQueryRALBETO2 Then

                                                                With ReaderRALBETO2
                                                                    If .HasRows Then
                                                                        While .Read
                                                                            Try
                                                                                ' The text must be a valid GUID. A NULL or malformed
                                                                                ' value gives GUID_NULLO.
                                                                                OggettoHardware.UUID = New System.Guid(Trim(.GetString(0)))
                                                                            Catch Eccezione As Exception
                                                                                ' With several rows, a malformed later row sets an
                                                                                ' earlier good UUID back to GUID_NULLO, because each
                                                                                ' row overwrites the field.
                                                                                OggettoHardware.UUID = GUID_NULLO
                                                                            End Try
                                                                        End While
                                                                    End If
                                                                    .Close()
                                                                End With

                                                            End If

                                                        End If

                                                    End If

                                                    ' Legge i componenti hardware DISCO FISICO
                                                    ' ----------------------------------------
                                                    If ConnessioneRALBETO2.State = ConnectionState.Open Then

                                                        ErroreQueryRALBETO2 = False

                                                        ' Physical disks are stored as DISKDRIVE components,
                                                        ' one per row.
                                                        QueryDataTable2 = "Select Description00"
                                                        QueryDataTable2 = QueryDataTable2 & " from Disk_DATA"
                                                        QueryDataTable2 = QueryDataTable2 & " where MachineID = " & OggettoHardware.RALBETOMachineID
                                                        ComandoRALBETO2 = New SqlClient.SqlCommand(QueryDataTable2, ConnessioneRALBETO2)
                                                        Try
                                                            LoopQuery = ComandoRALBETO2.BeginExecuteReader
                                                        Catch Eccezione As Exception
                                                            ErroreQueryRALBETO2 = True
                                                            Info_Aux = My.Resources.BeginExecuteReader_fallito_durante_il_recupero_dei_dati_per_i_dischi_fisici_per_il_computer & " '" & OggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & Eccezione.Message & "."
                                                            LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, Info_Aux, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                        End Try

                                                        If Not ErroreQueryRALBETO2 Then

                                                            ' Scrive il ritardo della query
                                                            '-------------------------------------
                                                            ScriviRitardoQuery(LoopQuery, SleepThreadTimeOut, QueryDataTable2, DescrizioneOggetto)

                                                            Try
                                                                ReaderRALBETO2 = ComandoRALBETO2.EndExecuteReader(LoopQuery)
                                                            Catch Eccezione As Exception
                                                                ' When this query fails, no DISKDRIVE components are
                                                                ' added for this machine.
                                                                ErroreQueryRALBETO2 = True
                                                                Info_Aux = My.Resources.EndExecuteReader_fallito_durante_il_recupero_dei_dati_per_i_dischi_fisici_per_il_computer & " '" & OggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & Eccezione.Message & "."
                                                                LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, Info_Aux, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                            End Try

                                                            If Not ErroreQueryRALBETO2 Then

                                                                With ReaderRALBETO2
                                                                    If .HasRows Then
                                                                        While .Read
                                                                            OggettoHardwareComponenteHardware = New OggettoHardwareComponenteHardware
                                                                            OggettoHardwareComponenteHardware.DriverClass = "DISKDRIVE"
                                                                            Try
                                                                                OggettoHardwareComponenteHardware.Descrizione = Trim(.GetString(0))
                                                                                OggettoHardware.AggiungiComponenteHardware(OggettoHardwareComponenteHardware)
                                                                            Catch Eccezione As Exception
                                                                            End Try
                                                                        End While
                                                                    End If
                                                                    .Close()
                                                                End With

                                                            End If

                                                        End If

                                                    End If

                                                    ' Legge i componenti hardware VIDEO
                                                    ' ---------------------------------
                                                    If ConnessioneRALBETO2.State = ConnectionState.Open Then

                                                        ErroreQueryRALBETO2 = False

                                                        ' Video controllers are stored as DISPLAY
                                                        ' components, one per row.
                                                        QueryDataTable2 = "Select Description00"
                                                        QueryDataTable2 = QueryDataTable2 & " from Video_Controller_DATA"
                                                        QueryDataTable2 = QueryDataTable2 & " where MachineID = " & OggettoHardware.RALBETOMachineID
                                                        ComandoRALBETO2 = New SqlClient.SqlCommand(QueryDataTable2, ConnessioneRALBETO2)
                                                        Try
                                                            LoopQuery = ComandoRALBETO2.BeginExecuteReader
                                                        Catch Eccezione As Exception
                                                            ErroreQueryRALBETO2 = True
                                                            Info_Aux = My.Resources.BeginExecuteReader_fallito_durante_il_recupero_dei_dati_per_le_schede_video_per_il_computer & " '" & OggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & Eccezione.Message & "."
                                                            LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, Info_Aux, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                        End Try

                                                        If Not ErroreQueryRALBETO2 Then

                                                            ' Scrive il ritardo della query
                                                            '-------------------------------------
                                                            ScriviRitardoQuery(LoopQuery, SleepThreadTimeOut, QueryDataTable2, DescrizioneOggetto)

                                                            Try
                                                                ReaderRALBETO2 = ComandoRALBETO2.EndExecuteReader(LoopQuery)
                                                            Catch Eccezione As Exception
                                                                ' When this query fails, no DISPLAY components are
                                                                ' added for this machine.
                                                                ErroreQueryRALBETO2 = True
                                                                Info_Aux = My.Resources.EndExecuteReader_fallito_durante_il_recupero_dei_dati_per_le_schede_video_per_il_computer & " '" & OggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & Eccezione.Message & "."
                                                                LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, Info_Aux, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                            End Try

                                                            If Not ErroreQueryRALBETO2 Then

                                                                With ReaderRALBETO2
                                                                    If .HasRows Then
                                                                        While .Read
                                                                            OggettoHardwareComponenteHardware = New OggettoHardwareComponenteHardware
                                                                            OggettoHardwareComponenteHardware.DriverClass = "DISPLAY"
                                                                            Try
                                                                                OggettoHardwareComponenteHardware.Descrizione = Trim(.GetString(0))
                                                                                OggettoHardware.AggiungiComponenteHardware(OggettoHardwareComponenteHardware)
                                                                            Catch Eccezione As Exception
                                                                            End Try
                                                                        End While
                                                                    End If
                                                                    .Close()
                                                                End With

                                                            End If

                                                        End If

                                                    End If

                                                    ' Legge i componenti hardware DISCO LOGICO
                                                    ' ----------------------------------------
                                                    If ConnessioneRALBETO2.State = ConnectionState.Open Then

                                                        ErroreQueryRALBETO2 = False

                                                        ' DeviceID00 is at position 0 and Description00 at
                                                        ' position 1. The description below reads position 1
                                                        ' first and position 0 second.
                                                        QueryDataTable2 = "Select DeviceID00, Description00"
                                                        QueryDataTable2 = QueryDataTable2 & " from Logical_Disk_DATA"
                                                        QueryDataTable2 = QueryDataTable2 & " where MachineID = " & OggettoHardware.RALBETOMachineID
                                                        ComandoRALBETO2 = New SqlClient.SqlCommand(QueryDataTable2, ConnessioneRALBETO2)
                                                        Try
                                                            LoopQuery = ComandoRALBETO2.BeginExecuteReader
                                                        Catch Eccezione As Exception
                                                            ErroreQueryRALBETO2 = True
                                                            Info_Aux = My.Resources.BeginExecuteReader_fallito_durante_il_recupero_dei_dati_per_i_dischi_logici_per_il_computer & " '" & OggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & Eccezione.Message & "."
                                                            LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, Info_Aux, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                        End Try

                                                        If Not ErroreQueryRALBETO2 Then

                                                            ' Scrive il ritardo della query
                                                            '-------------------------------------
                                                            ScriviRitardoQuery(LoopQuery, SleepThreadTimeOut, QueryDataTable2, DescrizioneOggetto)

                                                            Try
                                                                ReaderRALBETO2 = ComandoRALBETO2.EndExecuteReader(LoopQuery)
                                                            Catch Eccezione As Exception
                                                                ' When this query fails, no VOLUME components are
                                                                ' added for this machine.
                                                                ErroreQueryRALBETO2 = True
                                                                Info_Aux = My.Resources.EndExecuteReader_fallito_durante_il_recupero_dei_dati_per_i_dischi_logici_per_il_computer & " '" & OggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & Eccezione.Message & "."
                                                                LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, Info_Aux, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                            End Try

                                                            If Not ErroreQueryRALBETO2 Then

                                                                With ReaderRALBETO2
                                                                    If .HasRows Then
                                                                        While .Read
                                                                            OggettoHardwareComponenteHardware = New OggettoHardwareComponenteHardware
                                                                            ' One VOLUME component per logical-disk row.
                                                                            OggettoHardwareComponenteHardware.DriverClass = "VOLUME"
                                                                            Try
                                                                                ' The description is built as the volume description
                                                                                ' followed by the device ID in parentheses, for
                                                                                ' example "Local Fixed Disk (C:)". If either column
                                                                                ' is NULL, GetString throws and the volume is not
                                                                                ' added.
                                                                                OggettoHardwareComponenteHardware.Descrizione = Trim(.GetString(1)) & " (" & Trim(.GetString(0)) & ")"
                                                                                OggettoHardware.AggiungiComponenteHardware(OggettoHardwareComponenteHardware)
                                                                            Catch Eccezione As Exception
                                                                            End Try
                                                                        End While
                                                                    End If
                                                                    .Close()
                                                                End With

                                                            End If

                                                        End If

                                                    End If

                                                    ' Legge i componenti hardware KEYBOARD
                                                    ' ------------------------------------
                                                    If ConnessioneRALBETO2.State = ConnectionState.Open Then

                                                        ErroreQueryRALBETO2 = False

                                                        ' Keyboards are stored as KEYBOARD components, one
                                                        ' per row.
                                                        QueryDataTable2 = "Select Description00"
                                                        QueryDataTable2 = QueryDataTable2 & " from Keyboard_DATA"
                                                        QueryDataTable2 = QueryDataTable2 & " where MachineID = " & OggettoHardware.RALBETOMachineID
                                                        ComandoRALBETO2 = New SqlClient.SqlCommand(QueryDataTable2, ConnessioneRALBETO2)
                                                        Try
                                                            LoopQuery = ComandoRALBETO2.BeginExecuteReader
                                                        Catch Eccezione As Exception
                                                            ErroreQueryRALBETO2 = True
                                                            Info_Aux = My.Resources.BeginExecuteReader_fallito_durante_il_recupero_dei_dati_per_le_tastiere_per_il_computer & " '" & OggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & Eccezione.Message & "."
                                                            LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, Info_Aux, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                        End Try

                                                        If Not ErroreQueryRALBETO2 Then

                                                            ' Scrive il ritardo della query
                                                            '-------------------------------------
                                                            ScriviRitardoQuery(LoopQuery, SleepThreadTimeOut, QueryDataTable2, DescrizioneOggetto)

                                                            Try
                                                                ReaderRALBETO2 = ComandoRALBETO2.EndExecuteReader(LoopQuery)
                                                            Catch Eccezione As Exception
                                                                ErroreQueryRALBETO2 = True
                                                                ' When this query fails, no KEYBOARD components are
                                                                ' added for this machine.
                                                                Info_Aux = My.Resources.EndExecuteReader_fallito_durante_il_recupero_dei_dati_per_le_tastiere_per_il_computer & " '" & OggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & Eccezione.Message & "."
                                                                LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, Info_Aux, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                            End Try

                                                            If Not ErroreQueryRALBETO2 Then

                                                                With ReaderRALBETO2
                                                                    If .HasRows Then
                                                                        While .Read
                                                                            OggettoHardwareComponenteHardware = New OggettoHardwareComponenteHardware
                                                                            OggettoHardwareComponenteHardware.DriverClass = "KEYBOARD"
                                                                            Try
                                                                                OggettoHardwareComponenteHardware.Descrizione = Trim(.GetString(0))
                                                                                OggettoHardware.AggiungiComponenteHardware(OggettoHardwareComponenteHardware)
                                                                            Catch Eccezione As Exception
                                                                            End Try
                                                                        End While
                                                                    End If
                                                                    .Close()
                                                                End With

                                                            End If

                                                        End If

                                                    End If

                                                    ' Legge i componenti hardware SOUND DEVICE
                                                    ' ----------------------------------------
                                                    If ConnessioneRALBETO2.State = ConnectionState.Open Then

                                                        ErroreQueryRALBETO2 = False

                                                        ' Sound devices are stored as MEDIA components, one
                                                        ' per row.
                                                        QueryDataTable2 = "Select Description00"
                                                        QueryDataTable2 = QueryDataTable2 & " from Sound_Devices_DATA"
                                                        QueryDataTable2 = QueryDataTable2 & " where MachineID = " & OggettoHardware.RALBETOMachineID
                                                        ComandoRALBETO2 = New SqlClient.SqlCommand(QueryDataTable2, ConnessioneRALBETO2)
                                                        Try
                                                            LoopQuery = ComandoRALBETO2.BeginExecuteReader
                                                        Catch Eccezione As Exception
                                                            ErroreQueryRALBETO2 = True
                                                            Info_Aux = My.Resources.BeginExecuteReader_fallito_durante_il_recupero_dei_dati_per_le_schede_audio_per_il_computer & " '" & OggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & Eccezione.Message & "."
                                                            LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, Info_Aux, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                        End Try

                                                        If Not ErroreQueryRALBETO2 Then

                                                            ' Scrive il ritardo della query
                                                            '-------------------------------------
                                                            ScriviRitardoQuery(LoopQuery, SleepThreadTimeOut, QueryDataTable2, DescrizioneOggetto)

                                                            Try
                                                                ReaderRALBETO2 = ComandoRALBETO2.EndExecuteReader(LoopQuery)
                                                            Catch Eccezione As Exception
                                                                ErroreQueryRALBETO2 = True
                                                                ' When this query fails, no MEDIA components are
                                                                ' added for this machine.
                                                                Info_Aux = My.Resources.EndExecuteReader_fallito_durante_il_recupero_dei_dati_per_le_schede_audio_per_il_computer & " '" & OggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & Eccezione.Message & "."
                                                                LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, Info_Aux, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                            End Try

                                                            If Not ErroreQueryRALBETO2 Then

                                                                With ReaderRALBETO2
                                                                    If .HasRows Then
                                                                        While .Read
                                                                            OggettoHardwareComponenteHardware = New OggettoHardwareComponenteHardware
                                                                            OggettoHardwareComponenteHardware.DriverClass = "MEDIA"
                                                                            Try
                                                                                OggettoHardwareComponenteHardware.Descrizione = Trim(.GetString(0))
                                                                                OggettoHardware.AggiungiComponenteHardware(OggettoHardwareComponenteHardware)
                                                                            Catch Eccezione As Exception
                                                                            End Try
                                                                        End While
                                                                    End If
                                                                    .Close()
                                                                End With

                                                            End If

                                                        End If

                                                    End If

                                                    ' Legge i componenti hardware MOUSE
                                                    ' ---------------------------------
                                                    If ConnessioneRALBETO2.State = ConnectionState.Open Then

                                                        ErroreQueryRALBETO2 = False

                                                        ' Mice are read by Name00, not Description00, and
                                                        ' stored as MOUSE components.
                                                        QueryDataTable2 = "Select Name00"
                                                        QueryDataTable2 = QueryDataTable2 & " from Mouse_DATA"
                                                        QueryDataTable2 = QueryDataTable2 & " where MachineID = " & OggettoHardware.RALBETOMachineID
                                                        ComandoRALBETO2 = New SqlClient.SqlCommand(QueryDataTable2, ConnessioneRALBETO2)
                                                        Try
                                                            LoopQuery = ComandoRALBETO2.BeginExecuteReader
                                                        Catch Eccezione As Exception
                                                            ErroreQueryRALBETO2 = True
                                                            Info_Aux = My.Resources.BeginExecuteReader_fallito_durante_il_recupero_dei_dati_per_i_mouse_per_il_computer & " '" & OggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & Eccezione.Message & "."
                                                            LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, Info_Aux, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                        End Try

                                                        If Not ErroreQueryRALBETO2 Then

                                                            ' Scrive il ritardo della query
                                                            '-------------------------------------
                                                            ScriviRitardoQuery(LoopQuery, SleepThreadTimeOut, QueryDataTable2, DescrizioneOggetto)

                                                            Try
                                                                ReaderRALBETO2 = ComandoRALBETO2.EndExecuteReader(LoopQuery)
                                                            Catch Eccezione As Exception
                                                                ErroreQueryRALBETO2 = True
                                                                ' When this query fails, no MOUSE components are
                                                                ' added for this machine.
                                                                Info_Aux = My.Resources.EndExecuteReader_fallito_durante_il_recupero_dei_dati_per_i_mouse_per_il_computer & " '" & OggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & Eccezione.Message & "."
                                                                LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, Info_Aux, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                            End Try

                                                            If Not ErroreQueryRALBETO2 Then

                                                                With ReaderRALBETO2
                                                                    If .HasRows Then
                                                                        While .Read
                                                                            OggettoHardwareComponenteHardware = New OggettoHardwareComponenteHardware
                                                                            OggettoHardwareComponenteHardware.DriverClass = "MOUSE"
                                                                            Try
                                                                                OggettoHardwareComponenteHardware.Descrizione = Trim(.GetString(0))
                                                                                OggettoHardware.AggiungiComponenteHardware(OggettoHardwareComponenteHardware)
                                                                            Catch Eccezione As Exception
                                                                            End Try
                                                                        End While
                                                                    End If
                                                                    .Close()
                                                                End With

                                                            End If

                                                        End If

                                                    End If

                                                    ' Legge i componenti hardware NET
                                                    ' -------------------------------
                                                    If ConnessioneRALBETO2.State = ConnectionState.Open Then

                                                        ErroreQueryRALBETO2 = False

                                                        ' Network cards are stored here as NET components by
                                                        ' description. Their pairing with addresses is read
                                                        ' separately at the end of the machine.
                                                        QueryDataTable2 = "Select Description00"
                                                        QueryDataTable2 = QueryDataTable2 & " from Netcard_DATA"
                                                        QueryDataTable2 = QueryDataTable2 & " where MachineID = " & OggettoHardware.RALBETOMachineID
                                                        ComandoRALBETO2 = New SqlClient.SqlCommand(QueryDataTable2, ConnessioneRALBETO2)
                                                        Try
                                                            LoopQuery = ComandoRALBETO2.BeginExecuteReader
                                                        Catch Eccezione As Exception
                                                            ErroreQueryRALBETO2 = True
                                                            Info_Aux = My.Resources.BeginExecuteReader_fallito_durante_il_recupero_dei_dati_per_le_schede_di_rete_per_il_computer & " '" & OggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & Eccezione.Message & "."
                                                            LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, Info_Aux, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                        End Try

                                                        If Not ErroreQueryRALBETO2 Then

                                                            ' Scrive il ritardo della query
                                                            '-------------------------------------
                                                            ScriviRitardoQuery(LoopQuery, SleepThreadTimeOut, QueryDataTable2, DescrizioneOggetto)

                                                            Try
                                                                ReaderRALBETO2 = ComandoRALBETO2.EndExecuteReader(LoopQuery)
                                                            Catch Eccezione As Exception
                                                                ErroreQueryRALBETO2 = True
                                                                ' When this query fails, no NET components are
                                                                ' added. The interface block further down runs its
                                                                ' own query and is not affected.
                                                                Info_Aux = My.Resources.EndExecuteReader_fallito_durante_il_recupero_dei_dati_per_le_schede_di_rete_per_il_computer & " '" & OggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & Eccezione.Message & "."
                                                                LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, Info_Aux, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                            End Try

                                                            If Not ErroreQueryRALBETO2 Then

                                                                With ReaderRALBETO2
                                                                    If .HasRows Then
                                                                        While .Read
                                                                            OggettoHardwareComponenteHardware = New OggettoHardwareComponenteHardware
                                                                            OggettoHardwareComponenteHardware.DriverClass = "NET"
                                                                            Try
                                                                                OggettoHardwareComponenteHardware.Descrizione = Trim(.GetString(0))
                                                                                OggettoHardware.AggiungiComponenteHardware(OggettoHardwareComponenteHardware)
                                                                            Catch Eccezione As Exception
                                                                            End Try
                                                                        End While
                                                                    End If
                                                                    .Close()
                                                                End With

                                                            End If

                                                        End If

                                                    End If

                                                    ' Legge i componenti hardware PORTE PARALLELE
                                                    ' -------------------------------------------
                                                    If ConnessioneRALBETO2.State = ConnectionState.Open Then

                                                        ErroreQueryRALBETO2 = False

                                                        ' Parallel ports are read by Name00 and stored as
                                                        ' PORTS components.
                                                        QueryDataTable2 = "Select Name00"
                                                        QueryDataTable2 = QueryDataTable2 & " from Parallel_Port_DATA"
                                                        QueryDataTable2 = QueryDataTable2 & " where MachineID = " & OggettoHardware.RALBETOMachineID
                                                        ComandoRALBETO2 = New SqlClient.SqlCommand(QueryDataTable2, ConnessioneRALBETO2)
                                                        Try
                                                            LoopQuery = ComandoRALBETO2.BeginExecuteReader
                                                        Catch Eccezione As Exception
                                                            ErroreQueryRALBETO2 = True
                                                            Info_Aux = My.Resources.BeginExecuteReader_fallito_durante_il_recupero_dei_dati_per_le_schede_parallele_per_il_computer & " '" & OggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & Eccezione.Message & "."
                                                            LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, Info_Aux, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                        End Try

                                                        If Not ErroreQueryRALBETO2 Then

                                                            ' Scrive il ritardo della query
                                                            '-------------------------------------
                                                            ScriviRitardoQuery(LoopQuery, SleepThreadTimeOut, QueryDataTable2, DescrizioneOggetto)

                                                            Try
                                                                ReaderRALBETO2 = ComandoRALBETO2.EndExecuteReader(LoopQuery)
                                                            Catch Eccezione As Exception
                                                                ErroreQueryRALBETO2 = True
                                                                ' When this query fails, no PORTS components are
                                                                ' added for this machine.
                                                                Info_Aux = My.Resources.EndExecuteReader_fallito_durante_il_recupero_dei_dati_per_le_schede_parallele_per_il_computer & " '" & OggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & Eccezione.Message & "."
                                                                LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, Info_Aux, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                            End Try

                                                            If Not ErroreQueryRALBETO2 Then

                                                                With ReaderRALBETO2
                                                                    If .HasRows Then
                                                                        While .Read
                                                                            OggettoHardwareComponenteHardware = New OggettoHardwareComponenteHardware
                                                                            OggettoHardwareComponenteHardware.DriverClass = "PORTS"
                                                                            Try
                                                                                OggettoHardwareComponenteHardware.Descrizione = Trim(.GetString(0))
                                                                                OggettoHardware.AggiungiComponenteHardware(OggettoHardwareComponenteHardware)
                                                                            Catch Eccezione As Exception
                                                                            End Try
                                                                        End While
                                                                    End If
                                                                    .Close()
                                                                End With

                                                            End If

                                                        End If

                                                    End If

                                                    ' Legge i componenti hardware CONTROLLER ATAPI
                                                    ' --------------------------------------------
                                                    If ConnessioneRALBETO2.State = ConnectionState.Open Then

                                                        ErroreQueryRALBETO2 = False

                                                        ' IDE controllers are read by Name00 and stored as
                                                        ' HDC components.
                                                        QueryDataTable2 = "Select Name00"
                                                        QueryDataTable2 = QueryDataTable2 & " from IDE_Controller_DATA"
                                                        QueryDataTable2 = QueryDataTable2 & " where MachineID = " & OggettoHardware.RALBETOMachineID
                                                        ComandoRALBETO2 = New SqlClient.SqlCommand(QueryDataTable2, ConnessioneRALBETO2)
                                                        Try
                                                            LoopQuery = ComandoRALBETO2.BeginExecuteReader
                                                        Catch Eccezione As Exception
                                                            ErroreQueryRALBETO2 = True
                                                            Info_Aux = My.Resources.BeginExecuteReader_fallito_durante_il_recupero_dei_dati_per_i_controller_IDE_per_il_computer & " '" & OggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & Eccezione.Message & "."
                                                            LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, Info_Aux, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                        End Try

                                                        If Not ErroreQueryRALBETO2 Then

                                                            ' Scrive il ritardo della query
                                                            '-------------------------------------
                                                            ScriviRitardoQuery(LoopQuery, SleepThreadTimeOut, QueryDataTable2, DescrizioneOggetto)

                                                            Try
                                                                ReaderRALBETO2 = ComandoRALBETO2.EndExecuteReader(LoopQuery)
                                                            Catch Eccezione As Exception
                                                                ErroreQueryRALBETO2 = True
                                                                ' When this query fails, no HDC components are added
                                                                ' for this machine.
                                                                Info_Aux = My.Resources.EndExecuteReader_fallito_durante_il_recupero_dei_dati_per_i_controller_IDE_per_il_computer & " '" & OggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & Eccezione.Message & "."
                                                                LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, Info_Aux, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                            End Try

                                                            If Not ErroreQueryRALBETO2 Then

                                                                With ReaderRALBETO2
                                                                    If .HasRows Then
                                                                        While .Read
                                                                            OggettoHardwareComponenteHardware = New OggettoHardwareComponenteHardware
                                                                            OggettoHardwareComponenteHardware.DriverClass = "HDC"
                                                                            Try
                                                                                OggettoHardwareComponenteHardware.Descrizione = Trim(.GetString(0))
                                                                                OggettoHardware.AggiungiComponenteHardware(OggettoHardwareComponenteHardware)
                                                                            Catch Eccezione As Exception
                                                                            End Try
                                                                        End While
                                                                    End If
                                                                    .Close()
                                                                End With

                                                            End If

                                                        End If

                                                    End If

                                                    ' Legge i componenti hardware SCSI CONTROLLER
                                                    ' -------------------------------------------
                                                    If ConnessioneRALBETO2.State = ConnectionState.Open Then

                                                        ErroreQueryRALBETO2 = False

                                                        ' SCSI controllers are read by Name00 and stored as
                                                        ' SCSIADAPTER components.
                                                        QueryDataTable2 = "Select Name00"
                                                        QueryDataTable2 = QueryDataTable2 & " from SCSI_Controller_DATA"
                                                        QueryDataTable2 = QueryDataTable2 & " where MachineID = " & OggettoHardware.RALBETOMachineID
                                                        ComandoRALBETO2 = New SqlClient.SqlCommand(QueryDataTable2, ConnessioneRALBETO2)
                                                        Try
                                                            LoopQuery = ComandoRALBETO2.BeginExecuteReader
                                                        Catch Eccezione As Exception
                                                            ErroreQueryRALBETO2 = True
                                                            Info_Aux = My.Resources.BeginExecuteReader_fallito_durante_il_recupero_dei_dati_per_i_controller_SCSI_per_il_computer & " '" & OggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & Eccezione.Message & "."
                                                            LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, Info_Aux, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                        End Try

                                                        If Not ErroreQueryRALBETO2 Then

                                                            ' Scrive il ritardo della query
                                                            '-------------------------------------
                                                            ScriviRitardoQuery(LoopQuery, SleepThreadTimeOut, QueryDataTable2, DescrizioneOggetto)

                                                            Try
                                                                ReaderRALBETO2 = ComandoRALBETO2.EndExecuteReader(LoopQuery)
                                                            Catch Eccezione As Exception
                                                                ErroreQueryRALBETO2 = True
                                                                ' When this query fails, no SCSIADAPTER components
                                                                ' are added for this machine.
                                                                Info_Aux = My.Resources.EndExecuteReader_fallito_durante_il_recupero_dei_dati_per_i_controller_SCSI_per_il_computer & " '" & OggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & Eccezione.Message & "."
                                                                LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, Info_Aux, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                            End Try

                                                            If Not ErroreQueryRALBETO2 Then

                                                                With ReaderRALBETO2
                                                                    If .HasRows Then
                                                                        While .Read
                                                                            OggettoHardwareComponenteHardware = New OggettoHardwareComponenteHardware
                                                                            OggettoHardwareComponenteHardware.DriverClass = "SCSIADAPTER"
                                                                            Try
                                                                                OggettoHardwareComponenteHardware.Descrizione = Trim(.GetString(0))
                                                                                OggettoHardware.AggiungiComponenteHardware(OggettoHardwareComponenteHardware)
                                                                            Catch Eccezione As Exception
                                                                            End Try
                                                                        End While
                                                                    End If
                                                                    .Close()
                                                                End With

                                                            End If

                                                        End If

                                                    End If

                                                    ' Legge i componenti USB CONTROLLER
                                                    ' ---------------------------------
                                                    If ConnessioneRALBETO2.State = ConnectionState.Open Then

                                                        ErroreQueryRALBETO2 = False

                                                        ' USB controllers are stored as USB components, one
                                                        ' per row.
                                                        QueryDataTable2 = "Select Description00"
                                                        QueryDataTable2 = QueryDataTable2 & " from USB_Controller_DATA"
                                                        QueryDataTable2 = QueryDataTable2 & " where MachineID = " & OggettoHardware.RALBETOMachineID
                                                        ComandoRALBETO2 = New SqlClient.SqlCommand(QueryDataTable2, ConnessioneRALBETO2)
                                                        Try
                                                            LoopQuery = ComandoRALBETO2.BeginExecuteReader
                                                        Catch Eccezione As Exception
                                                            ErroreQueryRALBETO2 = True
                                                            Info_Aux = My.Resources.BeginExecuteReader_fallito_durante_il_recupero_dei_dati_per_i_controller_USB_per_il_computer & " '" & OggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & Eccezione.Message & "."
                                                            LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, Info_Aux, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                        End Try

                                                        If Not ErroreQueryRALBETO2 Then

                                                            ' Scrive il ritardo della query
                                                            '-------------------------------------
                                                            ScriviRitardoQuery(LoopQuery, SleepThreadTimeOut, QueryDataTable2, DescrizioneOggetto)

                                                            Try
                                                                ReaderRALBETO2 = ComandoRALBETO2.EndExecuteReader(LoopQuery)
                                                            Catch Eccezione As Exception
                                                                ErroreQueryRALBETO2 = True
                                                                ' When this query fails, no USB components are added
                                                                ' for this machine.
                                                                Info_Aux = My.Resources.EndExecuteReader_fallito_durante_il_recupero_dei_dati_per_i_controller_USB_per_il_computer & " '" & OggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & Eccezione.Message & "."
                                                                LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, Info_Aux, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                            End Try

                                                            If Not ErroreQueryRALBETO2 Then

                                                                With ReaderRALBETO2
                                                                    If .HasRows Then
                                                                        While .Read
                                                                            OggettoHardwareComponenteHardware = New OggettoHardwareComponenteHardware
                                                                            OggettoHardwareComponenteHardware.DriverClass = "USB"
                                                                            Try
                                                                                OggettoHardwareComponenteHardware.Descrizione = Trim(.GetString(0))
                                                                                OggettoHardware.AggiungiComponenteHardware(OggettoHardwareComponenteHardware)
                                                                            Catch Eccezione As Exception
                                                                            End Try
                                                                        End While
                                                                    End If
                                                                    .Close()
                                                                End With

                                                            End If

                                                        End If

                                                    End If

                                                    ' Legge i componenti hardware TAPE DRIVE
                                                    ' --------------------------------------
                                                    If ConnessioneRALBETO2.State = ConnectionState.Open Then

                                                        ErroreQueryRALBETO2 = False

                                                        ' Tape drives are stored as TAPEDRIVE components,
                                                        ' one per row.
                                                        QueryDataTable2 = "Select Description00"
                                                        QueryDataTable2 = QueryDataTable2 & " from Tape_Drive_DATA"
                                                        QueryDataTable2 = QueryDataTable2 & " where MachineID = " & OggettoHardware.RALBETOMachineID
                                                        ComandoRALBETO2 = New SqlClient.SqlCommand(QueryDataTable2, ConnessioneRALBETO2)
                                                        Try
                                                            LoopQuery = ComandoRALBETO2.BeginExecuteReader
                                                        Catch Eccezione As Exception
                                                            ErroreQueryRALBETO2 = True
                                                            Info_Aux = My.Resources.BeginExecuteReader_fallito_durante_il_recupero_dei_dati_per_i_tape_drive_per_il_computer & " '" & OggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & Eccezione.Message & "."
                                                            LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, Info_Aux, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                        End Try

                                                        If Not ErroreQueryRALBETO2 Then

                                                            ' Scrive il ritardo della query
                                                            '-------------------------------------
                                                            ScriviRitardoQuery(LoopQuery, SleepThreadTimeOut, QueryDataTable2, DescrizioneOggetto)

                                                            Try
                                                                ReaderRALBETO2 = ComandoRALBETO2.EndExecuteReader(LoopQuery)
                                                            Catch Eccezione As Exception
                                                                ErroreQueryRALBETO2 = True
                                                                ' When this query fails, no TAPEDRIVE components are
                                                                ' added for this machine.
                                                                Info_Aux = My.Resources.EndExecuteReader_fallito_durante_il_recupero_dei_dati_per_i_tape_drive_per_il_computer & " '" & OggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & Eccezione.Message & "."
                                                                LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, Info_Aux, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                            End Try

                                                            If Not ErroreQueryRALBETO2 Then

                                                                With ReaderRALBETO2
                                                                    If .HasRows Then
                                                                        While .Read
                                                                            OggettoHardwareComponenteHardware = New OggettoHardwareComponenteHardware
                                                                            OggettoHardwareComponenteHardware.DriverClass = "TAPEDRIVE"
                                                                            Try
                                                                                OggettoHardwareComponenteHardware.Descrizione = Trim(.GetString(0))
                                                                                OggettoHardware.AggiungiComponenteHardware(OggettoHardwareComponenteHardware)
                                                                            Catch Eccezione As Exception
                                                                            End Try
                                                                        End While
                                                                    End If
                                                                    .Close()
                                                                End With

                                                            End If

                                                        End If

                                                    End If

                                                    ' Legge il BIOS dell'hardware corrente
                                                    ' ------------------------------------
                                                    If ConnessioneRALBETO2.State = ConnectionState.Open Then

                                                        ErroreQueryRALBETO2 = False

                                                        ' Version00 is at position 0 and ReleaseDate00 at
                                                        ' position 1. The date is read with GetDateTime, so
                                                        ' a text column also gives the fallback.
                                                        QueryDataTable2 = "Select Version00, ReleaseDate00"
                                                        QueryDataTable2 = QueryDataTable2 & " from PC_BIOS_DATA"
                                                        QueryDataTable2 = QueryDataTable2 & " where MachineID = " & OggettoHardware.RALBETOMachineID
                                                        ComandoRALBETO2 = New SqlClient.SqlCommand(QueryDataTable2, ConnessioneRALBETO2)
                                                        Try
                                                            LoopQuery = ComandoRALBETO2.BeginExecuteReader
                                                        Catch Eccezione As Exception
                                                            ErroreQueryRALBETO2 = True
                                                            Info_Aux = My.Resources.BeginExecuteReader_fallito_durante_il_recupero_dei_dati_del_BIOS_per_il_computer & " '" & OggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & Eccezione.Message & "."
                                                            LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, Info_Aux, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                        End Try

                                                        If Not ErroreQueryRALBETO2 Then

                                                            ' Scrive il ritardo della query
                                                            '-------------------------------------
                                                            ScriviRitardoQuery(LoopQuery, SleepThreadTimeOut, QueryDataTable2, DescrizioneOggetto)

                                                            Try
                                                                ReaderRALBETO2 = ComandoRALBETO2.EndExecuteReader(LoopQuery)
                                                            Catch Eccezione As Exception
                                                                ' When this query fails, VersioneBIOS and DataBIOS
                                                                ' keep their starting values, and the DATA_DUMMY
                                                                ' fallback is not applied.
                                                                ErroreQueryRALBETO2 = True
                                                                Info_Aux = My.Resources.EndExecuteReader_fallito_durante_il_recupero_dei_dati_del_BIOS_per_il_computer & " '" & OggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & Eccezione.Message & "."
                                                                LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, Info_Aux, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                            End Try

                                                            If Not ErroreQueryRALBETO2 Then

                                                                With ReaderRALBETO2
                                                                    If .HasRows Then
                                                                        While .Read
                                                                            Try
                                                                                ' BIOS version text, trimmed, or empty on NULL.
                                                                                OggettoHardware.VersioneBIOS = Trim(.GetString(0))
                                                                            Catch Eccezione As Exception
                                                                                OggettoHardware.VersioneBIOS = ""
                                                                            End Try
                                                                            Try
                                                                                ' A NULL or non-date release date gives #1/1/1800#,
                                                                                ' the same "no date" value used for the scan date.
                                                                                OggettoHardware.DataBIOS = .GetDateTime(1)
                                                                            Catch Eccezione As Exception
                                                                                OggettoHardware.DataBIOS = DATA_DUMMY
                                                                            End Try
                                                                        End While
                                                                    End If
                                                                    .Close()
                                                                End With

                                                            End If

                                                        End If

                                                    End If

                                                    ' Legge gli indirizzi IP dell'hardware corrente
                                                    ' ---------------------------------------------
                                                    If ConnessioneRALBETO2.State = ConnectionState.Open Then

                                                        ErroreQueryRALBETO2 = False

                                                        ' One column per row, read as text and sorted into
                                                        ' IPv4 or other below.
                                                        QueryDataTable2 = "Select IP_Addresses0"
                                                        QueryDataTable2 = QueryDataTable2 & " from System_IP_Address_ARR"
                                                        ' System_IP_Address_ARR returns one row per address
                                                        ' of the machine.
                                                        QueryDataTable2 = QueryDataTable2 & " where ItemKey = " & OggettoHardware.RALBETOMachineID
                                                        ComandoRALBETO2 = New SqlClient.SqlCommand(QueryDataTable2, ConnessioneRALBETO2)
                                                        Try
                                                            LoopQuery = ComandoRALBETO2.BeginExecuteReader
                                                        Catch Eccezione As Exception
                                                            ErroreQueryRALBETO2 = True
                                                            Info_Aux = My.Resources.BeginExecuteReader_fallito_durante_il_recupero_dell_indirizzo_IP_per_il_computer & " '" & OggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & Eccezione.Message & "."
                                                            LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, Info_Aux, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                        End Try

                                                        If Not ErroreQueryRALBETO2 Then

                                                            ' Scrive il ritardo della query
                                                            '-------------------------------------
                                                            ScriviRitardoQuery(LoopQuery, SleepThreadTimeOut, QueryDataTable2, DescrizioneOggetto)

                                                            Try
                                                                ReaderRALBETO2 = ComandoRALBETO2.EndExecuteReader(LoopQuery)
                                                            Catch Eccezione As Exception
                                                                ErroreQueryRALBETO2 = True
                                                                Info_Aux = My.Resources.EndExecuteReader_fallito_durante_il_recupero_dell_indirizzo_IP_per_il_computer & " '" & OggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & Eccezione.Message & "."
                                                                LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, Info_Aux, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                            End Try

                                                            ' The flags are reset per machine before the reader
                                                            ' check. Without this, a machine whose address query
                                                            ' fails or returns nothing would not stop the next
                                                            ' machine from taking its first addresses.
                                                            PrimoIPv4 = True
                                                            PrimoIPv6 = True

                                                            If Not ErroreQueryRALBETO2 Then

                                                                With ReaderRALBETO2
                                                                    If .HasRows Then
                                                                        While .Read
                                                                            Try
                                                                                IP = Trim(.GetString(0))
                                                                            Catch Eccezione As Exception
                                                                                IP = ""
                                                                            End Try
                                                                            If IP <> "" Then
                                                                                ' Only the first non-empty IPv4 address and the
                                                                                ' first non-empty other address are kept, in the
                                                                                ' order the server returns them. The query has no
                                                                                ' ORDER BY, so which address counts as first is not
                                                                                ' fixed. Any string IsIPv4 rejects is stored as the
                                                                                ' IPv6 address, whatever its form.
                                                                                If IsIPv4(IP) Then
                                                                                    If PrimoIPv4 Then
                                                                                        PrimoIPv4 = False
                                                                                        ' Once the flag is False, later IPv4 rows are still
                                                                                        ' read but ignored.
                                                                                        OggettoHardware.IndirizzoIPv4 = IP
                                                                                    End If
                                                                                Else
                                                                                    If PrimoIPv6 Then
                                                                                        PrimoIPv6 = False
                                                                                        ' In the same way, only the first non-empty row that
                                                                                        ' IsIPv4 rejects is stored.
                                                                                        OggettoHardware.IndirizzoIPv6 = IP
                                                                                    End If
                                                                                End If
                                                                            End If
                                                                        End While
                                                                    End If
                                                                    .Close()
                                                                End With

                                                            End If

                                                        End If

                                                    End If

                                                    ' Legge gli indirizzi MAC dell'hardware corrente
                                                    ' ----------------------------------------------
                                                    If ConnessioneRALBETO2.State = ConnectionState.Open Then

                                                        ErroreQueryRALBETO2 = False

                                                        ' One column of MAC text per row.
                                                        QueryDataTable2 = "Select MAC_Addresses0"
                                                        QueryDataTable2 = QueryDataTable2 & " from System_MAC_Addres_ARR"
                                                        QueryDataTable2 = QueryDataTable2 & " where ItemKey = " & OggettoHardware.RALBETOMachineID
                                                        ComandoRALBETO2 = New SqlClient.SqlCommand(QueryDataTable2, ConnessioneRALBETO2)
                                                        Try
                                                            LoopQuery = ComandoRALBETO2.BeginExecuteReader
                                                        Catch Eccezione As Exception
                                                            ErroreQueryRALBETO2 = True
                                                            Info_Aux = My.Resources.BeginExecuteReader_fallito_durante_il_recupero_dell_indirizzo_MAC_per_il_computer & " '" & OggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & Eccezione.Message & "."
                                                            LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, Info_Aux, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                        End Try

                                                        If Not ErroreQueryRALBETO2 Then

                                                            ' Scrive il ritardo della query
                                                            '-------------------------------------
                                                            ScriviRitardoQuery(LoopQuery, SleepThreadTimeOut, QueryDataTable2, DescrizioneOggetto)

                                                            Try
                                                                ReaderRALBETO2 = ComandoRALBETO2.EndExecuteReader(LoopQuery)
                                                            Catch Eccezione As Exception
                                                                ' When this query fails, IndirizzoMAC is not set
                                                                ' from RALBETO, and in MAC mode the label keeps the
                                                                ' form it was given at the start of the machine.
                                                                ErroreQueryRALBETO2 = True
                                                                Info_Aux = My.Resources.EndExecuteReader_fallito_durante_il_recupero_dell_indirizzo_MAC_per_il_computer & " '" & OggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & Eccezione.Message & "."
                                                                LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, Info_Aux, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                            End Try

                                                            If Not ErroreQueryRALBETO2 Then

                                                                With ReaderRALBETO2
                                                                    If .HasRows Then
                                                                        While .Read
                                                                            Try
                                                                                OggettoHardware.IndirizzoMAC = Trim(.GetString(0))
                                                                            Catch Eccezione As Exception
                                                                                OggettoHardware.IndirizzoMAC = ""
                                                                            End Try
                                                                            ' The stored MAC is that of the last row returned,
                                                                            ' passed through EliminaCarattere with ":". A NULL
                                                                            ' value is passed in as "".
                                                                            OggettoHardware.IndirizzoMAC = EliminaCarattere(OggettoHardware.IndirizzoMAC, ":")
                                                                            If TipoAggiornamento <> TipoAggiornamento.AGGIORNA_NET_BIOS Then
                                                                                ' In MAC mode the label is rebuilt on every row, so
                                                                                ' it ends with the same last MAC that IndirizzoMAC
                                                                                ' holds. The remaining blocks and log lines for this
                                                                                ' machine use this label.
                                                                                DescrizioneOggetto = "[" & OggettoHardware.IndirizzoMAC & ":" & OggettoHardware.NomeNetBIOS & "]"
                                                                            End If
                                                                        End While
                                                                    End If
                                                                    .Close()
                                                                End With

                                                            End If

                                                        End If

                                                    End If

                                                    ' Legge la quantità di memoria RAM dell'hardware corrente
                                                    ' -------------------------------------------------------
                                                    If ConnessioneRALBETO2.State = ConnectionState.Open Then

                                                        ErroreQueryRALBETO2 = False

                                                        ' A single column. Its integer type decides which of
                                                        ' the two reads below succeeds.
                                                        QueryDataTable2 = "Select TotalPhysicalMemory00"
                                                        QueryDataTable2 = QueryDataTable2 & " from PC_Memory_DATA"
                                                        QueryDataTable2 = QueryDataTable2 & " where MachineID = " & OggettoHardware.RALBETOMachineID
                                                        ComandoRALBETO2 = New SqlClient.SqlCommand(QueryDataTable2, ConnessioneRALBETO2)
                                                        Try
                                                            LoopQuery = ComandoRALBETO2.BeginExecuteReader
                                                        Catch Eccezione As Exception
                                                            ErroreQueryRALBETO2 = True
                                                            Info_Aux = My.Resources.BeginExecuteReader_fallito_durante_il_recupero_della_quantità_di_memoria_RAM_per_il_computer & " '" & OggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & Eccezione.Message & "."
                                                            LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, Info_Aux, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                        End Try

                                                        If Not ErroreQueryRALBETO2 Then

                                                            ' Scrive il ritardo della query
                                                            '-------------------------------------
                                                            ScriviRitardoQuery(LoopQuery, SleepThreadTimeOut, QueryDataTable2, DescrizioneOggetto)

                                                            Try
                                                                ReaderRALBETO2 = ComandoRALBETO2.EndExecuteReader(LoopQuery)
                                                            Catch Eccezione As Exception
                                                                ' When this query fails, RAM keeps its starting
                                                                ' value and is not multiplied.
                                                                ErroreQueryRALBETO2 = True
                                                                Info_Aux = My.Resources.EndExecuteReader_fallito_durante_il_recupero_della_quantità_di_memoria_RAM_per_il_computer & " '" & OggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & Eccezione.Message & "."
                                                                LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, Info_Aux, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                            End Try

                                                            If Not ErroreQueryRALBETO2 Then

                                                                With ReaderRALBETO2
                                                                    If .HasRows Then
                                                                        While .Read
                                                                            Try
                                                                                ' GetInt32 throws InvalidCastException when the
                                                                                ' column is bigint, so the Catch gives 0 and the
                                                                                ' Int64 read below is tried. A stored value of 0
                                                                                ' also triggers that second read. On an int column
                                                                                ' the second read throws too, and the result ends as
                                                                                ' 0.
                                                                                OggettoHardware.RAM = .GetInt32(0)
                                                                            Catch Eccezione As Exception
                                                                                OggettoHardware.RAM = 0
                                                                            End Try
                                                                            If OggettoHardware.RAM = 0 Then
                                                                                Try
                                                                                    OggettoHardware.RAM = .GetInt64(0)
                                                                                Catch Eccezione As Exception
                                                                                    OggettoHardware.RAM = 0
                                                                                End Try
                                                                            End If
                                                                            ' The value read is multiplied by 1024 before it is
                                                                            ' stored. Example: 8388608 becomes 8589934592. This
                                                                            ' runs on every row, so with several memory rows the
                                                                            ' last one decides. With no rows the RAM field keeps
                                                                            ' the value the new object started with.
                                                                            OggettoHardware.RAM = OggettoHardware.RAM * 1024
                                                                        End While
                                                                    End If
                                                                    .Close()
                                                                End With

                                                            End If

                                                        End If

                                                    End If

                                                    ' Legge la velocità della CPU dell'hardware corrente.
                                                    ' Per velocità e tipo si tiene l'ultima CPU letta (come per il login utente),
                                                    ' mentre core e processori logici vengono sommati su tutte le CPU
                                                    ' ----------------------------------------------------------
                                                    If ConnessioneRALBETO2.State = ConnectionState.Open Then

                                                        ErroreQueryRALBETO2 = False

                                                        ' Positions: 0 speed, 1 name, 2 cores, 3 logical
                                                        ' processors.
                                                        QueryDataTable2 = "Select NormSpeed00, Name00, NumberOfCores00, NumberOfLogicalProcessors00"
                                                        QueryDataTable2 = QueryDataTable2 & " from Processor_DATA"
                                                        QueryDataTable2 = QueryDataTable2 & " where MachineID = " & OggettoHardware.RALBETOMachineID
                                                        ComandoRALBETO2 = New SqlClient.SqlCommand(QueryDataTable2, ConnessioneRALBETO2)
                                                        Try
                                                            LoopQuery = ComandoRALBETO2.BeginExecuteReader
                                                        Catch Eccezione As Exception
                                                            ErroreQueryRALBETO2 = True
                                                            Info_Aux = My.Resources.BeginExecuteReader_fallito_durante_il_recupero_dei_dati_del_processore_per_il_computer & " '" & OggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & Eccezione.Message & "."
                                                            LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, Info_Aux, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                        End Try

                                                        If Not ErroreQueryRALBETO2 Then

                                                            ' Scrive il ritardo della query
                                                            '-------------------------------------
                                                            ScriviRitardoQuery(LoopQuery, SleepThreadTimeOut, QueryDataTable2, DescrizioneOggetto)

                                                            Try
                                                                ReaderRALBETO2 = ComandoRALBETO2.EndExecuteReader(LoopQuery)
                                                            Catch Eccezione As Exception
                                                                ErroreQueryRALBETO2 = True
                                                                Info_Aux = My.Resources.EndExecuteReader_fallito_durante_il_recupero_dei_dati_del_processore_per_il_computer & " '" & OggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & Eccezione.Message & "."
                                                                LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, Info_Aux, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                            End Try

                                                            ' The CPU figures are set only when the processor
                                                            ' query returned a reader. After a failed query,
                                                            ' NumeroCPU and NumeroCore keep their earlier
                                                            ' values, and NumeroVCPU keeps the value taken from
                                                            ' Computer_System_DATA.
                                                            If Not ErroreQueryRALBETO2 Then

                                                                ' The counters are reset for each machine before the
                                                                ' processor rows are read.
                                                                CPU = 0
                                                                Core = 0
                                                                LogicalCPU = 0

                                                                With ReaderRALBETO2
                                                                    If .HasRows Then

                                                                        While .Read

                                                                            ' Every row counts as one CPU, even when its other
                                                                            ' columns are NULL.
                                                                            CPU = CPU + 1

                                                                            Try
                                                                                ' Speed and type are overwritten on every row, so
                                                                                ' the last processor returned decides them.
                                                                                OggettoHardware.VelocitàCPU = .GetInt32(0)
                                                                            Catch Eccezione As Exception
                                                                                OggettoHardware.VelocitàCPU = 0
                                                                            End Try

                                                                            Try
                                                                                ' Processor name, trimmed. The name of the last row
                                                                                ' returned is the one kept.
                                                                                OggettoHardware.TipoCPU = Trim(.GetString(1))
                                                                            Catch Eccezione As Exception
                                                                                OggettoHardware.TipoCPU = ""
                                                                            End Try

                                                                            ' A NULL or unreadable count adds 0 to the totals.
                                                                            Try
                                                                                CoreProcessore = .GetInt32(2)
                                                                            Catch Eccezione As Exception
                                                                                CoreProcessore = 0
                                                                            End Try

                                                                            Try
                                                                                LogicalCPUProcessore = .GetInt32(3)
                                                                            Catch Eccezione As Exception
                                                                                LogicalCPUProcessore = 0
                                                                            End Try

                                                                            ' Example: two rows with 4 cores and a NULL core
                                                                            ' count give Core = 4 + 0 = 4.
                                                                            Core = Core + CoreProcessore
                                                                            LogicalCPU = LogicalCPU + LogicalCPUProcessore

                                                                        End While

                                                                    End If
                                                                    ' Closed before the CPU figures are stored. Those
                                                                    ' use only the counters, not the reader.
                                                                    .Close()
                                                                End With

                                                                ' LogicalCPU is a Short used as a condition, so any
                                                                ' nonzero sum counts as True. Example: two processor
                                                                ' rows, each with 4 cores and 8 logical processors,
                                                                ' give NumeroCPU 2, NumeroCore 8 and NumeroVCPU 16.
                                                                ' If no row reports logical processors, NumeroCPU
                                                                ' and NumeroCore are set to 0 and NumeroVCPU is the
                                                                ' row count. With no rows at all, all three become
                                                                ' 0, which replaces the NumberOfProcessors value
                                                                ' read from Computer_System_DATA.
                                                                If LogicalCPU Then

                                                                    ' The number of processor rows, not the
                                                                    ' NumberOfProcessors value from
                                                                    ' Computer_System_DATA.
                                                                    OggettoHardware.NumeroCPU = CPU
                                                                    OggettoHardware.NumeroCore = Core
                                                                    OggettoHardware.NumeroVCPU = LogicalCPU

                                                                Else

                                                                    OggettoHardware.NumeroCPU = 0
                                                                    OggettoHardware.NumeroCore = 0
                                                                    OggettoHardware.NumeroVCPU = CPU

                                                                End If

                                                            End If

                                                        End If

                                                    End If

                                                    ' Legge la lista delle interfacce e abbina l'ip all'MAC Address
                                                    ' -------------------------------------------------------
                                                    If ConnessioneRALBETO2.State = ConnectionState.Open Then

                                                        ErroreQueryRALBETO2 = False

                                                        ' The join pairs each card with the Network_DATA
                                                        ' rows of the same machine and the same MAC. A card
                                                        ' with no matching Network_DATA row gives no
                                                        ' interface. A card with several matching rows gives
                                                        ' one interface per row, each with the same name and
                                                        ' MAC.
                                                        QueryDataTable2 = "Select Netcard_DATA.Name00, Netcard_DATA.MACAddress00, Network_DATA.IPAddress00"
                                                        QueryDataTable2 = QueryDataTable2 & " from Netcard_DATA"
                                                        QueryDataTable2 = QueryDataTable2 & " inner join Network_DATA"
                                                        ' Both conditions must match, so a Network_DATA row
                                                        ' of another machine with the same MAC is not paired
                                                        ' with this machine's card.
                                                        QueryDataTable2 = QueryDataTable2 & "   on Netcard_DATA.MachineID = Network_DATA.MachineID and Netcard_DATA.MACAddress00 = Network_DATA.MACAddress00"
                                                        ' Filtered on the card side. The join condition
                                                        ' already ties Network_DATA to the same machine.
                                                        QueryDataTable2 = QueryDataTable2 & " where Netcard_DATA.MachineID = " & OggettoHardware.RALBETOMachineID
                                                        ComandoRALBETO2 = New SqlClient.SqlCommand(QueryDataTable2, ConnessioneRALBETO2)
                                                        Try
                                                            LoopQuery = ComandoRALBETO2.BeginExecuteReader
                                                        Catch Eccezione As Exception
                                                            ErroreQueryRALBETO2 = True
                                                            Info_Aux = My.Resources.BeginExecuteReader_fallito_durante_il_recupero_della_lista_delle_interfacce_per_il_computer & " '" & OggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & Eccezione.Message & "."
                                                            LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, Info_Aux, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                        End Try

                                                        If Not ErroreQueryRALBETO2 Then

                                                            ' Scrive il ritardo della query
                                                            '-------------------------------------
                                                            ScriviRitardoQuery(LoopQuery, SleepThreadTimeOut, QueryDataTable2, DescrizioneOggetto)

                                                            Try
                                                                ReaderRALBETO2 = ComandoRALBETO2.EndExecuteReader(LoopQuery)
                                                            Catch Eccezione As Exception
                                                                ErroreQueryRALBETO2 = True
                                                                Info_Aux = My.Resources.BeginExecuteReader_fallito_durante_il_recupero_della_lista_delle_interfacce_per_il_computer & " '" & OggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & Eccezione.Message & "."
                                                                LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, Info_Aux, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                            End Try

                                                            If Not ErroreQueryRALBETO2 Then

                                                                With ReaderRALBETO2

                                                                    If .HasRows Then
                                                                        While .Read

                                                                            ' A NULL or unreadable card name sets
                                                                            ' ErroreQueryRALBETO2 for its own row only: the flag is
                                                                            ' reset for every row. MAC and IP read errors do not
                                                                            ' touch the flag and just give empty strings.
                                                                            ErroreQueryRALBETO2 = False
                                                                            Try
                                                                                INTERFACCIA_NOME = Trim(.GetString(0))
                                                                            Catch Eccezione As Exception
                                                                                ErroreQueryRALBETO2 = True
                                                                                INTERFACCIA_NOME = ""
                                                                                Info_Aux = My.Resources.BeginExecuteReader_fallito_durante_il_recupero_della_lista_delle_interfacce_per_il_computer & " '" & OggettoHardware.NomeNetBIOS & "'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & Eccezione.Message & "."
                                                                                LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, Info_Aux, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                            End Try

                                                                            Try
                                                                                ' Trimmed only. The colon removal applied to
                                                                                ' IndirizzoMAC is not done here, so the two MAC
                                                                                ' values can differ in form.
                                                                                INTERFACCIA_MAC = Trim(.GetString(1))
                                                                            Catch Eccezione As Exception
                                                                                INTERFACCIA_MAC = ""
                                                                            End Try

                                                                            Try
                                                                                INTERFACCIA_IP = Trim(.GetString(2))
                                                                            Catch Eccezione As Exception
                                                                                INTERFACCIA_IP = ""
                                                                            End Try

                                                                            ' A row with an unreadable card name is logged and
                                                                            ' skipped, and the loop carries on with the next
                                                                            ' row.
                                                                            If Not ErroreQueryRALBETO2 Then
                                                                                ' The interface is declared inside the loop, so each
                                                                                ' row gets its own instance. The shared INTERFACCIA_
                                                                                ' variables are overwritten on every row before this
                                                                                ' point.
                                                                                Dim Interfaccia As New OggettoHardwareInterfaccia(INTERFACCIA_NOME, INTERFACCIA_MAC, INTERFACCIA_IP)
                                                                                ' Added through AggiungiInterfaccia. The interface
                                                                                ' list is built only from this joined query, not
                                                                                ' from the separate IP and MAC blocks.
                                                                                OggettoHardware.AggiungiInterfaccia(Interfaccia)
                                                                            End If

                                                                        End While
                                                                    End If
                                                                    .Close()

                                                                End With

                                                            End If

                                                        End If

                                                    End If

                                                    ' Aggiorna le informazioni nel database LanleRix
                                                    ' -------------------------------------------
                                                    If ConnessioneRALBETO2.State = ConnectionState.Open Then

                                                        ' VersioneDataBase was read once before any RALBETO
                                                        ' work, so every machine of the run goes to the same
                                                        ' variant. The cases are tried in order. Example:
                                                        ' 3.0.5 is neither below 3.0.0 nor between 3.0.0 and
                                                        ' 3.0.2, so it matches the third case and uses the
                                                        ' 303 variant.
                                                        Select Case VersioneDataBase

                                                            ' Any version below 3.0.0 uses the 250 variant.
                                                            Case Is < New Version(3, 0, 0)

                                                                ' Every variant receives the same LanleRix server,
                                                                ' database, timeout and machine object, so only the
                                                                ' schema version changes which routine runs.
                                                                ReturnAggiornamento = AggiornaInformazioniNelDatabase250(NomeServerLanleRix, NomeDataBaseLanleRix, ConnectionTimeOut, OggettoHardware, TipoAggiornamento, SIDOrganizzazioneLimite, SwCreaMacchineNuoveInCarico, LimiteMacchineNuoveInCarico, DominioWorkGroupLimite)
                                                                ' Only created or updated counts as success. Any
                                                                ' other status from the LanleRix procedure leaves
                                                                ' RecordAggiornati unchanged and makes the final
                                                                ' summary report errors.
                                                                If ReturnAggiornamento = ReturnGestioneAggiornamento.OGGETTO_CREATO_CORRETTAMENTE Or ReturnAggiornamento = ReturnGestioneAggiornamento.OGGETTO_AGGIORNATO_CORRETTAMENTE Then
                                                                    RecordAggiornati = RecordAggiornati + 1
                                                                End If

                                                            ' To includes both ends of the range, so 3.0.2
                                                            ' itself goes to the 300 variant.
                                                            Case New Version(3, 0, 0) To New Version(3, 0, 2)

                                                                ReturnAggiornamento = AggiornaInformazioniNelDatabase300(NomeServerLanleRix, NomeDataBaseLanleRix, ConnectionTimeOut, OggettoHardware, TipoAggiornamento, SIDOrganizzazioneLimite, SwCreaMacchineNuoveInCarico, LimiteMacchineNuoveInCarico, DominioWorkGroupLimite)
                                                                If ReturnAggiornamento = ReturnGestioneAggiornamento.OGGETTO_CREATO_CORRETTAMENTE Or ReturnAggiornamento = ReturnGestioneAggiornamento.OGGETTO_AGGIORNATO_CORRETTAMENTE Then
                                                                    RecordAggiornati = RecordAggiornati + 1
                                                                End If

                                                            Case Is < New Version(3, 5, 0)

                                                                ReturnAggiornamento = AggiornaInformazioniNelDatabase303(NomeServerLanleRix, NomeDataBaseLanleRix, ConnectionTimeOut, OggettoHardware, TipoAggiornamento, SIDOrganizzazioneLimite, SwCreaMacchineNuoveInCarico, LimiteMacchineNuoveInCarico, DominioWorkGroupLimite)
                                                                If ReturnAggiornamento = ReturnGestioneAggiornamento.OGGETTO_CREATO_CORRETTAMENTE Or ReturnAggiornamento = ReturnGestioneAggiornamento.OGGETTO_AGGIORNATO_CORRETTAMENTE Then
                                                                    RecordAggiornati = RecordAggiornati + 1
                                                                End If

                                                            ' 3.5.0 and every later version.
                                                            Case Else

                                                                ' The 350 variant is not passed TipoAggiornamento,
                                                                ' unlike the three older ones.
                                                                ReturnAggiornamento = AggiornaInformazioniNelDatabase350(NomeServerLanleRix, NomeDataBaseLanleRix, ConnectionTimeOut, OggettoHardware, SIDOrganizzazioneLimite, SwCreaMacchineNuoveInCarico, LimiteMacchineNuoveInCarico, DominioWorkGroupLimite)
                                                                If ReturnAggiornamento = ReturnGestioneAggiornamento.OGGETTO_CREATO_CORRETTAMENTE Or ReturnAggiornamento = ReturnGestioneAggiornamento.OGGETTO_AGGIORNATO_CORRETTAMENTE Then
                                                                    RecordAggiornati = RecordAggiornati + 1
                                                                End If

                                                        End Select

                                                        ' Chiude la connessione
                                                        ConnessioneRALBETO2.Close()

                                                    Else

                                                        ' This is reached when the second connection did not
                                                        ' open or dropped during the detail reads. The
                                                        ' machine is not sent to LanleRix and is not counted as
                                                        ' updated.
                                                        If TipoAggiornamento = TipoAggiornamento.AGGIORNA_NET_BIOS Then
                                                            ' NetBIOS mode names the machine by domain and name.
                                                            Info_Aux = My.Resources.Chiusura_inattesa_della_connessione_a_RALBETO_SCCM_L_oggetto & " [" & OggettoHardware.DominioWorkgroup & "\" & OggettoHardware.NomeNetBIOS & "] " & My.Resources.non_verrà_aggiornato_in_LanleRix
                                                        Else
                                                            ' Other modes name the machine by MAC, which still
                                                            ' holds the new object's starting value if the
                                                            ' connection was lost before the MAC block ran.
                                                            Info_Aux = My.Resources.Chiusura_inattesa_della_connessione_a_RALBETO_SCCM_L_oggetto_con_indirizzo_MAC & " [" & OggettoHardware.IndirizzoMAC & "] " & My.Resources.non_verrà_aggiornato_in_LanleRix
                                                        End If
                                                        LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, Info_Aux, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

                                                    End If

                                                End While
                                            End If
                                            ' Closed once the loop ends, before the summary and
                                            ' before ConnessioneRALBETO is closed.
                                            .Close()
                                        End With

                                    End If

                                    ' The summary compares machines created or updated with the
                                    ' count read at the start, not with the rows actually read.
                                    Info_Aux = My.Resources.Sono_stati_creati_o_aggiornati & " " & RecordAggiornati & " " & My.Resources.oggetti_su & " " & RecordTotali & "."
                                    LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_INFO, Info_Aux, TipoOggettoRigaLog.NESSUN_OGGETTO, "", True)

                                    ' Every machine not counted as created or updated makes the
                                    ' run end with errors. That includes a machine whose second
                                    ' connection did not open, and a list shorter than the earlier
                                    ' count.
                                    If RecordAggiornati < RecordTotali Then
                                        ' Example: 250 machines counted and 248 created or updated
                                        ' gives this message.
                                        Info_Aux = My.Resources.Il_processo_di_aggiornamento & " " & DescrizioneEsecuzione & " " & My.Resources.è_terminato_registrando_alcuni_errori
                                        LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, Info_Aux, TipoOggettoRigaLog.NESSUN_OGGETTO, "", True)
                                    Else
                                        ' Also reached when more machines were updated than were
                                        ' counted, since only "fewer than" counts as an error.
                                        ' That can happen when the list holds more machines than
                                        ' the earlier count.
                                        Info_Aux = My.Resources.Il_processo_di_aggiornamento & " " & DescrizioneEsecuzione & " " & My.Resources.è_terminato_senza_registrare_errori
                                        LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_INFO, Info_Aux, TipoOggettoRigaLog.NESSUN_OGGETTO, "", True)
                                    End If

                                End If

                            Catch Eccezione As Exception
                                ' An exception that reaches here ends the whole machine loop, so
                                ' the machines after it are not processed in this run. The
                                ' last-run time has already been stored, so the next incremental
                                ' run will not go back to them unless they are scanned again.
                                Info_Aux = My.Resources.Si_è_riscontrato_un_errore_inatteso_e_l_esecuzione_dell_aggiornamento_è_stata_interrotta_Il_sistema_ha_risposto_con_il_messaggio & ": " & Eccezione.Message & "."
                                LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, Info_Aux, TipoOggettoRigaLog.NESSUN_OGGETTO, "", True)
                                ' QueryDataTable2 holds the last per-machine query built before
                                ' the exception. It shows which machine and block were reached,
                                ' but the step that failed may be the LanleRix update that follows
                                ' that query.
                                Info_Aux = "Stop at: " & QueryDataTable2
                                LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, Info_Aux, TipoOggettoRigaLog.NESSUN_OGGETTO, "", True)
                                ' Closing the per-machine connection also closes any reader still open on it.
                                If ConnessioneRALBETO2 IsNot Nothing Then ConnessioneRALBETO2.Close()
                                ' Setting this value triggers the restore of the previous last-run
                                ' time after the outer Try.
                                EseguiAggiornamentoRALBETO50 = ReturnGestioneEsecuzioneServizio.SERVIZIO_INTERROTTO_INASPETTATAMENTE
                            End Try

                        Else

                            ' This is the zero-count path. No list query runs, and the run is
                            ' logged as ended without errors.
                            Info_Aux = My.Resources.Non_sono_stati_trovati_oggetti_da_creare_o_aggiornare
                            LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_INFO, Info_Aux, TipoOggettoRigaLog.NESSUN_OGGETTO, "", True)

                            ' The zero-count path reports success without calling LanleRix at all.
                            Info_Aux = My.Resources.Il_processo_di_aggiornamento & " " & DescrizioneEsecuzione & " " & My.Resources.è_terminato_senza_registrare_errori
                            LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_INFO, Info_Aux, TipoOggettoRigaLog.NESSUN_OGGETTO, "", True)

                        End If

                    End If

                End If

                ' ConnessioneRALBETO is closed here, after the count and list have been handled. This
                ' is reached also when one of those queries failed.
                ConnessioneRALBETO.Close()

            End If

        Catch Eccezione As Exception
            ' TracciaDebug is padded to four digits, so 7 would print as "0007".
            Info_Aux = My.Resources.Il_processo_di_aggiornamento_è_terminato_inaspettatamente_durante_la_procedura_EseguiAggiornamentoRALBETO50_con_l_errore & ": " & Eccezione.Message & ". (DEBUG: " & Right("0000" & TracciaDebug.ToString(), 4) & ")"
            LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, Info_Aux, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
            ' This handler records the interruption in StatoServizioAggiornamento.
            StatoServizioAggiornamento = ReturnGestioneEsecuzioneServizio.SERVIZIO_INTERROTTO_INASPETTATAMENTE
            ' The restore after this Try adds back the minute taken off earlier. Example: a stored
            ' 10:15:42, shifted to 10:14:42 for the query, is written back as 10:15:42.
            EseguiAggiornamentoRALBETO50 = ReturnGestioneEsecuzioneServizio.SERVIZIO_INTERROTTO_INASPETTATAMENTE
        End Try

        ' An interrupted run puts back the last-run time it read, or with none the no-run value
        ' (so the next incremental run is a complete one), and what it did not copy is read again.
        If EseguiAggiornamentoRALBETO50 = ReturnGestioneEsecuzioneServizio.SERVIZIO_INTERROTTO_INASPETTATAMENTE Then ScriviUltimaEsecuzioneProcesso(If(DataUltimaEsecuzioneSQL <> "", DateAdd(DateInterval.Minute, 1, UltimaEsecuzione), DATA_DUMMY))

        ' This sits after the Try, so the progress value goes back to 0 on every way out of the
        ' method, including after an exception.
        PercentualeEsecuzioneServizioAggiornamento = 0

    End Function

#End Region

End Class
