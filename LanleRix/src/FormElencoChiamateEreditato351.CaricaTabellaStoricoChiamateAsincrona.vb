Imports LanleRix.StoredProcedures
Imports LanleRix.IconeHardware
Imports System.Text
Imports LanleRix.ModuliComuni
Imports System.Data.SqlClient

Partial Public Class FormElencoChiamateEreditato351
    Inherits FormElencoChiamateEreditatoGenerico

#Region "CARICAMENTO DELLE QUERY"

    ''' <summary>
    ''' Fills the grid with the open or closed ticket list. The work runs in this order: pick the
    ''' SQL pieces for the list type, count the rows, read the data rows, then size the columns and
    ''' set the title. The count and the data query each try up to three SQL variants in turn: main,
    ''' fallback level one, fallback level two. All three data variants must return the same
    ''' columns, in the same order and of the same types, because one read loop serves them all.
    ''' Waiting is done by polling the asynchronous result and pumping messages, so the window stays
    ''' usable.
    ''' </summary>
    Public Overrides Sub CaricaTabellaStoricoChiamateAsincrona()

        'questo sub carica da database la tabella corretta per quello che è l'elenco o lo storico delle chiamate

        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        ' Starts as Nothing so that it is definitely assigned before the first With block.
        Dim Risultato As SqlDataReader = Nothing
        Dim SwErroreCaricamento As Boolean
        Dim MsgErrore As String
        Dim AsyncResult As IAsyncResult
        ' Only assigned from GetInt32, so it never exceeds the Integer range taken by CInt below.
        Dim NumeroChiamate As Long = 0
        ' Rows actually added to the grid. It drives the bar and the final title, and stays 0 when
        ' no data row is read.
        Dim NumeroChiamateCaricate As Long
        ' The display-order position in the column loop. The Catch after the read loop also uses
        ' it to name the failing column.
        Dim i As Integer
        Dim OggettoChiamataCorrente As OggettoChiamata350
        ' Runs only during the data phase, across all data attempts.
        Dim TempoCorrente As New Stopwatch
        Dim StringaTempoScorso As String = ""
        ' The result-set column cursor. It is set back to 0 at the start of every row.
        Dim j As Integer = 0

        'le query di fallback hanno le colonne nello stesso ordine e dello stesso tipo della query principale, quindi qui posso
        'riciclare il codice

        'variabili che hanno la funzione di dire se dobbiamo leggere o meno il valore della colonna dal risultato della query
        'il fatto che siano Dim e MUST comporta che facilmente possano essere soggetti a "warning" del compilatore, il che rende opportuno
        'inizializzarli ad un valore certo come in questo caso, anche se sappiamo che poi il valore corretto gli verrà assegnato nel loop
        'successivo all'inizializzazione
        Dim SwLeggiValoreColonnaOggettoTicket As Boolean = True
        Dim SwLeggiValoreColonnaDataApertura As Boolean = True
        Dim SwLeggiValoreColonnaDataPrimaAssegnazione As Boolean = True
        Dim SwLeggiValoreColonnaDataSospensione As Boolean = True
        Dim SwLeggiValoreColonnaDataChiusura As Boolean = True
        Dim SwLeggiValoreColonnaDataAnnullamento As Boolean = True
        Dim SwLeggiValoreColonnaDataLavorazioneCorrente As Boolean = True
        Dim SwLeggiValoreColonnaDataValutazione As Boolean = True
        Dim SwLeggiValoreColonnaDataModifica As Boolean = True
        Dim SwLeggiValoreColonnaSIDFornitore As Boolean = True
        Dim SwLeggiValoreColonnaGruppoSupporto As Boolean = True
        Dim SwLeggiValoreColonnaTipoProblema As Boolean = True
        Dim SwLeggiValoreColonnaSoluzione As Boolean = True

        'se è già in esecuzione un caricamento sullo stesso form esco subito con un messaggio di errore
        If SwCaricamentoGrigliaDatiInEsecuzione_internal = True Then
            ' Every DoEvents in this method lets other UI events run, and one of them can call
            ' this method again. This guard rejects the second call and leaves the running load
            ' untouched.
            MsgBox(My.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Exit Sub
        Else
            ' The flag is set before the first DoEvents. It is cleared only at the normal end of
            ' the method, after the connection is closed.
            SwCaricamentoGrigliaDatiInEsecuzione_internal = True
        End If

        'inizializzo la collezione delle icone
        Icone_internal = New Icone

        'aggiungo la testata della tabella
        GrigliaDatiVB.Rows.Clear()

        ' The Carica... calls set the SELECT, FROM, JOIN, WHERE and ORDER pieces for all three
        ' levels. The statements below append the other pieces to the SELECT head with &, so they
        ' rely on the head strings holding only the head when these calls return. The count
        ' strings get no ORDER part.
        Select Case TipoElencoCorrente_internal
            Case TipoElencoChiamate.CHIAMATE_APERTE
                AggiungiTestataTabellaChiamateAperte()
                CaricaStringheSQLTabellaChiamateAperte()
            Case TipoElencoChiamate.CHIAMATE_CHIUSE
                AggiungiTestataTabellaChiamateChiuse()
                CaricaStringheSQLTabellaChiamateChiuse()
        End Select

        'creo prima la stringa di conteggio normale
        StringaCountSQL_internal = StringaCountSQL_internal & StringaFromSQL_internal & StringaJoinSQL_internal & StringaWhereSQL_internal
        'creo anche la stringa di conteggio fallback a primo livello
        StringaCountSQLFallBackPrimoLivello_internal = StringaCountSQLFallBackPrimoLivello_internal & StringaFromSQLFallBackPrimoLivello_internal & StringaJoinSQLFallBackPrimoLivello_internal & StringaWhereSQLFallBackPrimoLivello_internal
        'creo anche la stringa di conteggio fallback a secondo livello
        StringaCountSQLFallBackSecondoLivello_internal = StringaCountSQLFallBackSecondoLivello_internal & StringaFromSQLFallBackSecondoLivello_internal & StringaJoinSQLFallBackSecondoLivello_internal & StringaWhereSQLFallBackSecondoLivello_internal

        'creo la stringa di esecuzione della query
        StringaQuerySQL_internal = StringaQuerySQL_internal & StringaFromSQL_internal & StringaJoinSQL_internal & StringaWhereSQL_internal & StringaOrderSQL_internal
        'creo la stringa di esecuzione della query a primo livello
        StringaQuerySQLFallBackPrimoLivello_internal = StringaQuerySQLFallBackPrimoLivello_internal & StringaFromSQLFallBackPrimoLivello_internal & StringaJoinSQLFallBackPrimoLivello_internal & StringaWhereSQLFallBackPrimoLivello_internal & StringaOrderSQLFallBackPrimoLivello_internal
        'creo la stringa di esecuzione della query a secondo livello
        StringaQuerySQLFallBackSecondoLivello_internal = StringaQuerySQLFallBackSecondoLivello_internal & StringaFromSQLFallBackSecondoLivello_internal & StringaJoinSQLFallBackSecondoLivello_internal & StringaWhereSQLFallBackSecondoLivello_internal & StringaOrderSQLFallBackSecondoLivello_internal

        'apro la connessione al database
        Connessione = New SqlConnection(LogiXSP_internal.StringaConnessioneAsincrona(NomeServer_internal, NomeDataBase_internal))

        'apro la connessione
        Try
            ' If the connection cannot be opened, no query runs and the method goes straight to
            ' clearing the running flag. The connection is only closed on the path where Open
            ' succeeded.
            Connessione.Open()
        Catch Errore As Exception
            SwErroreCaricamento = True
            MsgErrore = Errore.Message
            MsgBox(MsgErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        ' Count phase. Its result only sizes the progress bar; the grid is filled from the data
        ' query, whatever the count says.
        If SwErroreCaricamento = False Then

            'istanzio l'oggetto comando per ottenere il numero di record della query
            Comando = New SqlCommand(StringaCountSQL_internal, Connessione)
            'eseguo la query in modalità asincrona
            Try
                ' Only errors raised while starting the command are caught here. Errors from
                ' running the query surface at EndExecuteReader.
                AsyncResult = Comando.BeginExecuteReader()
            Catch Errore As Exception
                SwErroreCaricamento = True
                MsgBox(Errore.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            'se è andato tutto bene leggo il risultato
            If SwErroreCaricamento = False Then

                'faccio girare gli eventi ed aspetto il completamento della query
                Application.DoEvents()
                ' Busy-wait on the asynchronous count, pumping messages so the window repaints and
                ' accepts input. This wait does not check the close flag, so the count always runs
                ' to completion.
                While AsyncResult.IsCompleted = False
                    Application.DoEvents()
                End While

                'aspetto che venga eseguita la query
                Try
                    ' An error raised by the server while running the count query, such as a
                    ' timeout or a SQL error, is rethrown by EndExecuteReader. That is why the
                    ' fallback decision is taken after this call and not after BeginExecuteReader.
                    Risultato = Comando.EndExecuteReader(AsyncResult)
                Catch Errore As Exception
                    SwErroreCaricamento = True
                    ' The first count error starts MsgErrore. Each failed fallback count appends
                    ' its own message after " - ".
                    MsgErrore = Errore.Message
                End Try

                'EVENTUALE SECONDO TENTATIVO
                'SE LA CHIAMATA ALLA QUERY SOTTOSTANTE HA DATO ERRORE tento una seconda volta a rete ridotta
                'se proprio hanno sia primo che secondo tentativo falliti, vuol dire che sia al livello esatto che in quello cumulativo c'era
                'un numero troppo alto di record
                If SwErroreCaricamento = True Then

                    'setto la variabile di errore a false in modo da dare una seconda possibilità
                    SwErroreCaricamento = False

                    'istanzio l'oggetto comando per ottenere il numero di record della query
                    Comando = New SqlCommand(StringaCountSQLFallBackPrimoLivello_internal, Connessione)

                    'eseguo la query in modalità asincrona
                    Try
                        AsyncResult = Comando.BeginExecuteReader()
                    Catch Errore As Exception
                        SwErroreCaricamento = True
                        MsgErrore = MsgErrore & " - " & Errore.Message
                    End Try

                    'faccio girare gli eventi ed aspetto il completamento della query
                    Application.DoEvents()
                    ' Same polling wait as the first count attempt, this time on the level-one
                    ' count.
                    While AsyncResult.IsCompleted = False
                        Application.DoEvents()
                    End While

                    'aspetto che venga eseguita la query
                    If SwErroreCaricamento = False Then
                    Try
                        ' A failure here leaves the flag set, which is what starts the level-two
                        ' attempt below.
                        Risultato = Comando.EndExecuteReader(AsyncResult)
                    Catch Errore As Exception
                        SwErroreCaricamento = True
                        ' Example: two failures give "first message - second message", and a third
                        ' failure adds one more " - " part.
                        MsgErrore = MsgErrore & " - " & Errore.Message
                    End Try
                    End If

                End If

                'EVENTUALE TERZO TENTATIVO
                'SE LA CHIAMATA ALLA QUERY SOTTOSTANTE HA DATO ERRORE tento una terza volta con solo il togliamo solo il joint con LearningDocument
                'siccome è stato l'ultimo av aggiungerlo nel tempo possiamo provvedere a togliere solo l'ultimo joint
                'se proprio hanno sia primo che secondo tentativo falliti, vuol dire che sia al livello esatto che in quello cumulativo c'era
                'un numero troppo alto di record
                If SwErroreCaricamento = True Then

                    'setto la variabile di errore a false in modo da dare una seconda possibilità
                    SwErroreCaricamento = False

                    'istanzio l'oggetto comando per ottenere il numero di record della query
                    Comando = New SqlCommand(StringaCountSQLFallBackSecondoLivello_internal, Connessione)

                    'eseguo la query in modalità asincrona
                    Try
                        AsyncResult = Comando.BeginExecuteReader()
                    Catch Errore As Exception
                        SwErroreCaricamento = True
                        MsgErrore = MsgErrore & " - " & Errore.Message
                    End Try

                    'faccio girare gli eventi ed aspetto il completamento della query
                    Application.DoEvents()
                    ' Same polling wait, on the level-two count.
                    While AsyncResult.IsCompleted = False
                        Application.DoEvents()
                    End While

                    'aspetto che venga eseguita la query
                    If SwErroreCaricamento = False Then
                    Try
                        ' If this last count also fails, the flag stays set and the whole data
                        ' phase is skipped.
                        Risultato = Comando.EndExecuteReader(AsyncResult)
                    Catch Errore As Exception
                        SwErroreCaricamento = True
                        MsgErrore = MsgErrore & " - " & Errore.Message
                    End Try
                    End If

                End If

                'se non ci sono errori leggo il numero dei record e continuo
                If SwErroreCaricamento = False Then

                    ' The count reader must be closed before the data command runs on the same
                    ' connection. Without multiple active result sets a connection serves one open
                    ' reader at a time. The Close at the end of this With does that.
                    With Risultato
                        If Not .HasRows Then
                            ' An empty count result leaves the bar at a maximum of 0. The data
                            ' query still runs afterwards, and the per-row check below keeps Value
                            ' at 0.
                            ProgressBarCaricamentoDati_internal.Maximum = 0
                            ProgressBarMaximumSalvato_internal = 0
                        Else
                            .Read()
                            ' GetInt32 matches COUNT(*), which returns int. A count returned as
                            ' bigint, for example by COUNT_BIG, would throw InvalidCastException
                            ' here.
                            NumeroChiamate = .GetInt32(0)
                            ' The count is saved as well, so that it can be reapplied as Maximum
                            ' on every row of the data loop.
                            ProgressBarCaricamentoDati_internal.Maximum = CInt(NumeroChiamate)
                            ProgressBarMaximumSalvato_internal = CInt(NumeroChiamate)
                        End If
                        'chiudo il result set
                        .Close()
                    End With

                    'metto il TimeOut del comando ad indefinito, il caricamento potrebbe richiedere un lungo periodo
                    'ed il comando asicrono è dotato di un suo timeout che va in conflitto con quello normale
                    Comando = New SqlCommand(StringaQuerySQL_internal, Connessione)
                    ' 0 removes the limit for this main data command only. The count commands and
                    ' the two fallback data commands are new SqlCommand objects and keep the
                    ' default CommandTimeout of 30 seconds.
                    Comando.CommandTimeout = 0

                    'eseguo la query di caricamento dati in modalità asincrona
                    Try
                        ' The data phase starts only after a count variant succeeded. Which count
                        ' level worked does not decide which data level is tried first: the data
                        ' query always starts from the main query.
                        AsyncResult = Comando.BeginExecuteReader()
                    Catch Errore As Exception
                        SwErroreCaricamento = True
                        MsgBox(Errore.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End Try

                    'se è andato tutto bene leggo il risultato
                    If SwErroreCaricamento = False Then

                        'faccio girare gli eventi ed aspetto il completamento della query
                        Application.DoEvents()

                        ' The title shows the loading text without a time until the first 500 ms
                        ' hit of the loop below.
                        Me.Text = My.Resources.Elenco_ticket & " - " & My.Resources.Caricamento_in_corso
                        ' The stopwatch starts here, once. Starting an already running Stopwatch
                        ' has no effect, so the later Start calls keep counting from this first
                        ' data attempt.
                        TempoCorrente.Start()
                        ' The wait ends either when the query completes or when the form has been
                        ' asked to close. And evaluates both conditions on every pass.
                        While AsyncResult.IsCompleted = False And SwRichiestaChiusuraForm_internal = False
                            ' The title and the message pump run only when a poll lands exactly on
                            ' a multiple of 500 milliseconds. A poll at 1000 ms updates; a poll at
                            ' 1001 ms does not. Between two such hits the loop only re-checks
                            ' IsCompleted and the close flag.
                            If TempoCorrente.ElapsedMilliseconds Mod 500 = 0 Then
                                ' Minutes and seconds are padded to two digits: 2 minutes 7
                                ' seconds gives "02:07". Elapsed.Minutes is only the 0 to 59
                                ' minute part, so 65 minutes show as "05".
                                StringaTempoScorso = Strings.Right("00" & TempoCorrente.Elapsed.Minutes, 2)
                                StringaTempoScorso = StringaTempoScorso & ":" & Strings.Right("00" & TempoCorrente.Elapsed.Seconds, 2)
                                Me.Text = My.Resources.Elenco_ticket & " - " & My.Resources.Caricamento_in_corso & " (" & StringaTempoScorso & ")"
                                Application.DoEvents()
                            End If
                        End While

                        ' After a close request the reader is never ended, no fallback is tried
                        ' and the grid is not filled. Execution continues with closing the
                        ' connection.
                        If SwRichiestaChiusuraForm_internal = False Then

                            'aspetto che venga eseguita la query
                            Try
                                ' Errors of the main data query surface here and lead to the
                                ' level-one fallback.
                                Risultato = Comando.EndExecuteReader(AsyncResult)
                            Catch Errore As Exception
                                SwErroreCaricamento = True
                                ' Each data attempt overwrites MsgErrore, so the message shown
                                ' when all data attempts fail is the last one only.
                                MsgErrore = Errore.Message
                            End Try

                            'EVENTUALE SECONDO TENTATIVO
                            'SE LA CHIAMATA ALLA QUERY SOTTOSTANTE HA DATO ERRORE tento una seconda volta a rete ridotta
                            'se proprio hanno sia primo che secondo tentativo falliti, vuol dire che sia al livello esatto che in quello cumulativo c'era
                            'un numero troppo alto di record
                            If SwErroreCaricamento = True Then

                                'setto la variabile di errore a false in modo da dare una seconda possibilità
                                SwErroreCaricamento = False

                                'eseguo la query di caricamento dati in modalità asincrona
                                Comando = New SqlCommand(StringaQuerySQLFallBackPrimoLivello_internal, Connessione)
                                ' The level-one query must give the same column layout as the main
                                ' query, because the same read loop follows.
                                Try
                                    AsyncResult = Comando.BeginExecuteReader()
                                Catch Errore As Exception
                                    SwErroreCaricamento = True
                                    MsgErrore = Errore.Message
                                End Try

                                'faccio girare gli eventi ed aspetto il completamento della query
                                Application.DoEvents()

                                ' The title is reset to the loading text without a time. The
                                ' stopwatch keeps its earlier total.
                                Me.Text = My.Resources.Elenco_ticket & " - " & My.Resources.Caricamento_in_corso
                                TempoCorrente.Start()
                                ' Same wait as the main data query: it ends when the query
                                ' completes or when a close is requested.
                                While AsyncResult.IsCompleted = False And SwRichiestaChiusuraForm_internal = False
                                    If TempoCorrente.ElapsedMilliseconds Mod 500 = 0 Then
                                        StringaTempoScorso = Strings.Right("00" & TempoCorrente.Elapsed.Minutes, 2)
                                        StringaTempoScorso = StringaTempoScorso & ":" & Strings.Right("00" & TempoCorrente.Elapsed.Seconds, 2)
                                        Me.Text = My.Resources.Elenco_ticket & " - " & My.Resources.Caricamento_in_corso & " (" & StringaTempoScorso & ")"
                                        Application.DoEvents()
                                    End If
                                End While

                                ' If the command could not be started, or a close was requested
                                ' during this wait, the level-one reader is not ended.
                                If SwErroreCaricamento = False And SwRichiestaChiusuraForm_internal = False Then

                                    'aspetto che venga eseguita la query
                                    Try
                                        ' A failure here leaves the flag set, which is what starts
                                        ' the level-two attempt below.
                                        Risultato = Comando.EndExecuteReader(AsyncResult)
                                    Catch Errore As Exception
                                        SwErroreCaricamento = True
                                        MsgErrore = Errore.Message
                                    End Try
                                End If

                            End If

                            'EVENTUALE TERZO TENTATIVO
                            'SE LA CHIAMATA ALLA QUERY SOTTOSTANTE HA DATO ERRORE tento una terza volta con solo il togliamo solo il joint con LearningDocument
                            'siccome è stato l'ultimo av aggiungerlo nel tempo possiamo provvedere a togliere solo l'ultimo joint
                            'se proprio hanno sia primo che secondo tentativo falliti, vuol dire che sia al livello esatto che in quello cumulativo c'era
                            'un numero troppo alto di record
                            If SwErroreCaricamento = True Then

                                'setto la variabile di errore a false in modo da dare una seconda possibilità
                                SwErroreCaricamento = False

                                'eseguo la query di caricamento dati in modalità asincrona
                                Comando = New SqlCommand(StringaQuerySQLFallBackSecondoLivello_internal, Connessione)
                                ' The level-two query must also keep the main query's column
                                ' layout and types.
                                Try
                                    AsyncResult = Comando.BeginExecuteReader()
                                Catch Errore As Exception
                                    SwErroreCaricamento = True
                                    MsgErrore = Errore.Message
                                End Try

                                'faccio girare gli eventi ed aspetto il completamento della query
                                Application.DoEvents()

                                ' The title is reset again, while the elapsed time still counts
                                ' from the first data attempt.
                                Me.Text = My.Resources.Elenco_ticket & " - " & My.Resources.Caricamento_in_corso
                                TempoCorrente.Start()
                                ' Same wait as the other data attempts.
                                While AsyncResult.IsCompleted = False And SwRichiestaChiusuraForm_internal = False
                                    If TempoCorrente.ElapsedMilliseconds Mod 500 = 0 Then
                                        StringaTempoScorso = Strings.Right("00" & TempoCorrente.Elapsed.Minutes, 2)
                                        StringaTempoScorso = StringaTempoScorso & ":" & Strings.Right("00" & TempoCorrente.Elapsed.Seconds, 2)
                                        Me.Text = My.Resources.Elenco_ticket & " - " & My.Resources.Caricamento_in_corso & " (" & StringaTempoScorso & ")"
                                        Application.DoEvents()
                                    End If
                                End While

                                ' If the command could not be started, or a close was requested
                                ' during this wait, the level-two reader is not ended.
                                If SwErroreCaricamento = False And SwRichiestaChiusuraForm_internal = False Then

                                    'aspetto che venga eseguita la query
                                    Try
                                        ' If this last attempt fails, the Else branch below shows
                                        ' the message.
                                        Risultato = Comando.EndExecuteReader(AsyncResult)
                                    Catch Errore As Exception
                                        SwErroreCaricamento = True
                                        MsgErrore = Errore.Message
                                    End Try
                                End If

                            End If

                            'INIZIO LA FASE DI CARICAMENTO DELLA TABELLA
                            If SwErroreCaricamento = False Then
                                'se non ci sono state chiamate lascio vuoto il datatable, altrimenti carico i dati
                                With Risultato
                                    ' With no rows, the grid keeps only its header and the final
                                    ' title reports 0 items.
                                    If .HasRows Then

                                        'carimento dati
                                        NumeroChiamateCaricate = 0

                                        'lavoro col maximum in quanto voglio poter misurare la correttezza del fatto che il comando count fornisca il
                                        'numero corretto di righe
                                        ProgressBarCaricamentoDati_internal.Visible = True
                                        ' The bar starts at 0 and is shown before the first row.
                                        ' Its maximum is the value saved from the count.
                                        ProgressBarCaricamentoDati_internal.Value = CInt(NumeroChiamateCaricate)

                                        'ciclo sui record e scrittura sulla griglia
                                        Try

                                            'scorro i record del resultset
                                            While .Read And SwRichiestaChiusuraForm_internal = False

                                                'inizializzo i flag di controllo che definiscono se quell'aggregato è già stato caricato o meno
                                                SwLeggiValoreColonnaOggettoTicket = True
                                                ' These flags are reset on every row because several
                                                ' grid columns share one block of result-set
                                                ' columns. The first visible member of a group reads
                                                ' the whole block and clears its flag. Later members
                                                ' of the same group in this row read nothing. If a
                                                ' flag stayed False from the previous row, its block
                                                ' would be skipped and every later column would
                                                ' shift by the block width. For the opening date and
                                                ' login that is two positions.
                                                SwLeggiValoreColonnaDataApertura = True
                                                SwLeggiValoreColonnaDataPrimaAssegnazione = True
                                                SwLeggiValoreColonnaDataSospensione = True
                                                SwLeggiValoreColonnaDataChiusura = True
                                                SwLeggiValoreColonnaDataAnnullamento = True
                                                SwLeggiValoreColonnaDataLavorazioneCorrente = True
                                                SwLeggiValoreColonnaDataValutazione = True
                                                SwLeggiValoreColonnaDataModifica = True
                                                SwLeggiValoreColonnaSIDFornitore = True
                                                SwLeggiValoreColonnaGruppoSupporto = True
                                                SwLeggiValoreColonnaTipoProblema = True
                                                SwLeggiValoreColonnaSoluzione = True

                                                'sistemo la rotella del mouse per l'attesa se il numero di iterazioni è multiplo di x
                                                If NumeroChiamateCaricate Mod 30 = 0 Then
                                                    ' The check runs before the counter is increased, so
                                                    ' messages are pumped on rows 0, 30, 60 and so on. A
                                                    ' close request made in between takes effect at the
                                                    ' next Read check of the While.
                                                    Application.DoEvents()
                                                End If

                                                'qui è sufficiente modificare il valore massimo, se il valore è inferiore il nuovo al precedente si avrà
                                                'direttamente il reset della progress bar
                                                If Not SwRichiestaChiusuraForm_internal Then
                                                    ' The saved maximum is reapplied on every row. Once
                                                    ' a close has been requested, the bar is no longer
                                                    ' touched.
                                                    ProgressBarCaricamentoDati_internal.Maximum = ProgressBarMaximumSalvato_internal
                                                    ProgressBarCaricamentoDati_internal.Visible = True
                                                End If

                                                'inizializzo il contatore delle colonne che indica la colonna del result set che verrà letta
                                                j = 0

                                                'leggo le colonne in ordine senza saltarle, il codice è il medesimo anche sulla query fallback
                                                With OggettoChiamataCorrente

                                                    'inizializzo gli oggetti necessari e popolo la griglia dati con le colonne dell'elenco
                                                    .DescrizioneOrganizzazione = Risultato.GetString(j).Trim : j += 1

                                                    'ID organizzazione
                                                    .SIDOrganizzazione = Risultato.GetGuid(j) : j += 1

                                                    'ID tipo della chiamata
                                                    .SIDTipoChiamata = Risultato.GetGuid(j) : j += 1

                                                    'anno della chiamata
                                                    .AnnoRiferimento = Risultato.GetInt16(j) : j += 1

                                                    'numero progressivo dell'anno della chiamata
                                                    .NumeroChiamata = Risultato.GetInt32(j)

                                                    ' After the five fixed reads, j is left at 4, the
                                                    ' index of the last column read. Every case below
                                                    ' advances j before it reads, so j always points at
                                                    ' the column just consumed. The loop walks the grid
                                                    ' columns in display order (ColonnaPerOrdine) and
                                                    ' reads only the visible ones. After index 4, the
                                                    ' SELECT list must therefore hold exactly the
                                                    ' columns of the visible grid columns, in that same
                                                    ' order. Each grouped block appears once, at the
                                                    ' position of its first visible member. Example:
                                                    ' visible DATA_APERTURA, STATO_CHIAMATA,
                                                    ' LOGIN_OPERATORE_APERTURA reads the opening date at
                                                    ' 5, the opening login at 6 and the state at 7. The
                                                    ' login grid column then reads nothing, because its
                                                    ' block was already consumed.
                                                    Select Case TipoElencoCorrente_internal
                                                        ' SqlDataReader typed getters do not convert between
                                                        ' SQL types. GetInt16 needs smallint, GetInt32 needs
                                                        ' int, GetByte needs tinyint, GetGuid needs
                                                        ' uniqueidentifier, GetDateTime needs a date/time
                                                        ' type and GetString needs a character type. A
                                                        ' column of another type throws
                                                        ' InvalidCastException, and a NULL throws, unless
                                                        ' the read sits inside its own Try.
                                                        Case TipoElencoChiamate.CHIAMATE_APERTE
                                                            ' The range covers every display position. A
                                                            ' position with no column (Nothing) or a hidden
                                                            ' column consumes no result-set column, so the query
                                                            ' built for this list must leave those out too.
                                                            For i = TabellaChiamateAperte_internal.PRIMA_COLONNA To TabellaChiamateAperte_internal.ULTIMA_COLONNA
                                                                If TabellaChiamateAperte_internal.ColonnaPerOrdine(i) IsNot Nothing Then
                                                                    If TabellaChiamateAperte_internal.ColonnaPerOrdine(i).SwMostraColonna Then
                                                                        Select Case TabellaChiamateAperte_internal.ColonnaPerOrdine(i).IndiceColonna
                                                                            ' The four identification columns are covered by the
                                                                            ' fixed reads at indices 0 to 4 above. They consume
                                                                            ' nothing here, even when visible, whatever their
                                                                            ' place in the display order. The deprecated columns
                                                                            ' that follow also consume nothing, so a visible
                                                                            ' deprecated column must have no counterpart in the
                                                                            ' SELECT list.
                                                                            Case IndiceColonnaTabellaChiamate.DESCRIZIONE_ORGANIZZAZIONE
                                                                                'qui qualche giri prima
                                                                            Case IndiceColonnaTabellaChiamate.CODICE_TIPO_CHIAMATA
                                                                                'qui qualche giri prima
                                                                            Case IndiceColonnaTabellaChiamate.ANNO_RIFERIMENTO
                                                                                'qui qualche giri prima
                                                                            Case IndiceColonnaTabellaChiamate.NUMERO_CHIAMATA
                                                                                'qui qualche giri prima
                                                                            Case IndiceColonnaTabellaChiamate.DEPRECATO_DESCRIZIONE_HARDWARE
                                                                                'non c'è più niente
                                                                            Case IndiceColonnaTabellaChiamate.DEPRECATO_NOME_CONTATTO
                                                                                'non c'è più niente
                                                                            Case IndiceColonnaTabellaChiamate.DEPRECATO_TELEFONO_CONTATTO
                                                                                'non c'è più niente
                                                                            Case IndiceColonnaTabellaChiamate.DEPRECATO_EMAIL_CONTATTO
                                                                                'non c'è più niente
                                                                            Case IndiceColonnaTabellaChiamate.DATA_APERTURA, IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_APERTURA
                                                                                'carico dal database solo se non già fatto in precedenza
                                                                                If SwLeggiValoreColonnaDataApertura Then

                                                                                    'forzo la lettura da database di questi campi, nonostante non abbiano nelle vB delle proprietà
                                                                                    'dedicate, siamo costretti a farlo perché queste informazioni sono ereditate dagli aggregati associati
                                                                                    'attenzione che comunque anche facendo così viene caricato per la chiamata, anche se non rientrasse in questo
                                                                                    'aggregato. In aggiunta sul form 2101 abbiamo perso la possibilità di forzare la lettura dal database delle
                                                                                    'informazioni univoche dalla singola chiamata e tutte queste informazioni sono diventate anch'esse ereditate da relazioni 0..1
                                                                                    '(tipologie gruppo 3)
                                                                                    SwLeggiValoreColonnaDataApertura = False

                                                                                    ' The opening block is two columns: the date first,
                                                                                    ' then the login. GetDateTime throws on a NULL
                                                                                    ' value, so the Try turns a missing date into
                                                                                    ' DATA_DUMMY instead of ending the load.
                                                                                    j += 1
                                                                                    'data e ora apertura
                                                                                    Try
                                                                                        .DataApertura = Risultato.GetDateTime(j)
                                                                                    Catch Errore As Exception
                                                                                        ' A NULL date, or any other read failure, is stored
                                                                                        ' as DATA_DUMMY. The login fallback just below
                                                                                        ' relies on that value, and DATA_DUMMY must stay
                                                                                        ' distinct from any real date for the test to work.
                                                                                        .DataApertura = DATA_DUMMY
                                                                                    End Try

                                                                                    j += 1
                                                                                    'login operatore che ha aperto la chiamata
                                                                                    Try
                                                                                        ' Trim drops leading and trailing spaces from the
                                                                                        ' login. A NULL login throws here and falls into the
                                                                                        ' Catch.
                                                                                        .LoginOperatoreApertura = Risultato.GetString(j).Trim
                                                                                    Catch Errore As Exception
                                                                                        ' A NULL login with a real date becomes "---\---",
                                                                                        ' meaning the event happened but its operator is
                                                                                        ' unknown. A NULL login with no date stays empty,
                                                                                        ' meaning the event never happened. Because the
                                                                                        ' login is read after the date, DataApertura already
                                                                                        ' holds either the read value or DATA_DUMMY here.
                                                                                        If .DataApertura <> DATA_DUMMY Then
                                                                                            .LoginOperatoreApertura = "---\---"
                                                                                        Else
                                                                                            .LoginOperatoreApertura = ""
                                                                                        End If
                                                                                    End Try

                                                                                End If
                                                                            ' There is no Try here. A NULL next deadline reaches
                                                                            ' the outer Catch and ends loading at this row.
                                                                            Case IndiceColonnaTabellaChiamate.PROSSIMA_SCADENZA
                                                                                j += 1
                                                                                'prossima scadenza programmata
                                                                                .DataProssimaScadenza = Risultato.GetDateTime(j)
                                                                            ' The state needs a tinyint column. The byte is cast
                                                                            ' to StatusChiamata without a range check, so a
                                                                            ' value with no matching member stays as its bare
                                                                            ' number.
                                                                            Case IndiceColonnaTabellaChiamate.STATO_CHIAMATA
                                                                                j += 1
                                                                                'stato generale
                                                                                .StatoChiamata = CType(Risultato.GetByte(j), StatusChiamata)
                                                                            ' The support group block is three GUIDs in this
                                                                            ' order: group type 1, group type 2, support group.
                                                                            ' The order is the same whichever of the three grid
                                                                            ' columns comes first in display order. A NULL in
                                                                            ' any of them is not caught here and ends loading at
                                                                            ' this row.
                                                                            Case IndiceColonnaTabellaChiamate.DESCRIZIONE_GRUPPO_SUPPORTO, IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO1, IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO2
                                                                                ' This flag stops the block from being read a second
                                                                                ' time when more than one support group column is
                                                                                ' visible.
                                                                                If SwLeggiValoreColonnaGruppoSupporto Then
                                                                                    'forzo la lettura da database di questi campi, nonostante non abbiano nelle vB delle proprietà
                                                                                    'dedicate, siamo costretti a farlo perché queste informazioni sono ereditate dagli aggregati associati
                                                                                    'attenzione che comunque anche facendo così viene caricato per la chiamata, anche se non rientrasse in questo
                                                                                    'aggregato. In aggiunta sul form 2101 abbiamo perso la possibilità di forzare la lettura dal database delle
                                                                                    'informazioni univoche dalla singola chiamata e tutte queste informazioni sono diventate anch'esse ereditate da relazioni 0..1
                                                                                    '(tipologie gruppo 3)
                                                                                    SwLeggiValoreColonnaGruppoSupporto = False

                                                                                    j += 1
                                                                                    'sid tipo tipo gruppo supporto 1
                                                                                    .SIDTipoGruppoSupporto1 = Risultato.GetGuid(j)

                                                                                    j += 1
                                                                                    'sid tipo tipo gruppo supporto 2
                                                                                    .SIDTipoGruppoSupporto2 = Risultato.GetGuid(j)

                                                                                    j += 1
                                                                                    'descrizione del gruppo di supporto
                                                                                    .SIDGruppoSupporto = Risultato.GetGuid(j)
                                                                                End If
                                                                            ' The assignment block is four columns in this
                                                                            ' order: first assignment date, current assignment
                                                                            ' date, login of the operator who assigned, login of
                                                                            ' the assigned operator. Showing any one of the four
                                                                            ' grid columns consumes all four.
                                                                            Case IndiceColonnaTabellaChiamate.DATA_PRIMA_ASSEGNAZIONE, IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ASSEGNAZIONE, IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ASSEGNATO, IndiceColonnaTabellaChiamate.DATA_ASSEGNAZIONE_CORRENTE
                                                                                'carico dal database solo se non già fatto in precedenza
                                                                                If SwLeggiValoreColonnaDataPrimaAssegnazione Then

                                                                                    'forzo la lettura da database di questi campi, nonostante non abbiano nelle vB delle proprietà
                                                                                    'dedicate, siamo costretti a farlo perché queste informazioni sono ereditate dagli aggregati associati
                                                                                    'attenzione che comunque anche facendo così viene caricato per la chiamata, anche se non rientrasse in questo
                                                                                    'aggregato. In aggiunta sul form 2101 abbiamo perso la possibilità di forzare la lettura dal database delle
                                                                                    'informazioni univoche dalla singola chiamata e tutte queste informazioni sono diventate anch'esse ereditate da relazioni 0..1
                                                                                    '(tipologie gruppo 3)
                                                                                    SwLeggiValoreColonnaDataPrimaAssegnazione = False

                                                                                    'data e ora della prima assegnazione
                                                                                    j += 1
                                                                                    ' A NULL first assignment date becomes DATA_DUMMY.
                                                                                    Try
                                                                                        .DataPrimaAssegnazione = Risultato.GetDateTime(j)
                                                                                    Catch Errore As Exception
                                                                                        .DataPrimaAssegnazione = DATA_DUMMY
                                                                                    End Try

                                                                                    'data e ora dell'asssegnazione correntel' operatore che ha assegnato col chiamata, attenzione che in alcuni cas alla
                                                                                    j += 1
                                                                                    ' A NULL current assignment date becomes DATA_DUMMY,
                                                                                    ' and that decides the two login fallbacks that
                                                                                    ' follow.
                                                                                    Try
                                                                                        .DataAssegnazioneCorrente = Risultato.GetDateTime(j)
                                                                                    Catch Errore As Exception
                                                                                        .DataAssegnazioneCorrente = DATA_DUMMY
                                                                                    End Try

                                                                                    'login dell'operatore che ha proceduto all'assegnazione corrente
                                                                                    j += 1
                                                                                    Try
                                                                                        .LoginOperatoreAssegnazione = Risultato.GetString(j).Trim
                                                                                    Catch Errore As Exception
                                                                                        ' Both login fallbacks in this block test the
                                                                                        ' current assignment date, not the first assignment
                                                                                        ' date. A missing login next to a present current
                                                                                        ' date shows the placeholder; with no current date
                                                                                        ' it shows as empty.
                                                                                        If .DataAssegnazioneCorrente <> DATA_DUMMY Then
                                                                                            .LoginOperatoreAssegnazione = "---\---"
                                                                                        Else
                                                                                            .LoginOperatoreAssegnazione = ""
                                                                                        End If
                                                                                    End Try

                                                                                    'login dell'operatore assegnato
                                                                                    j += 1
                                                                                    ' Same fallback as the assigning login, tested on
                                                                                    ' the same current assignment date.
                                                                                    Try
                                                                                        .LoginOperatoreAssegnato = Risultato.GetString(j).Trim
                                                                                    Catch Errore As Exception
                                                                                        If .DataAssegnazioneCorrente <> DATA_DUMMY Then
                                                                                            .LoginOperatoreAssegnato = "---\---"
                                                                                        Else
                                                                                            .LoginOperatoreAssegnato = ""
                                                                                        End If
                                                                                    End Try

                                                                                End If
                                                                            ' The suspension block is two columns: the date,
                                                                            ' then the login of the operator who suspended the
                                                                            ' ticket.
                                                                            Case IndiceColonnaTabellaChiamate.DATA_SOSPENSIONE, IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_SOSPENSIONE
                                                                                'carico dal database solo se non già fatto in precedenza
                                                                                If SwLeggiValoreColonnaDataSospensione Then

                                                                                    'forzo la lettura da database di questi campi, nonostante non abbiano nelle vB delle proprietà
                                                                                    'dedicate, siamo costretti a farlo perché queste informazioni sono ereditate dagli aggregati associati
                                                                                    'attenzione che comunque anche facendo così viene caricato per la chiamata, anche se non rientrasse in questo
                                                                                    'aggregato. In aggiunta sul form 2101 abbiamo perso la possibilità di forzare la lettura dal database delle
                                                                                    'informazioni univoche dalla singola chiamata e tutte queste informazioni sono diventate anch'esse ereditate da relazioni 0..1
                                                                                    '(tipologie gruppo 3)
                                                                                    SwLeggiValoreColonnaDataSospensione = False

                                                                                    'data e ora sospensione
                                                                                    j += 1
                                                                                    Try
                                                                                        .DataSospensione = Risultato.GetDateTime(j)
                                                                                    Catch Errore As Exception
                                                                                        .DataSospensione = DATA_DUMMY
                                                                                    End Try

                                                                                    'login dell'operatore  chef ha disposto la sospensione
                                                                                    j += 1
                                                                                    Try
                                                                                        .LoginOperatoreSospensione = Risultato.GetString(j).Trim
                                                                                    Catch Errore As Exception
                                                                                        ' A missing login with a real suspension date shows
                                                                                        ' the placeholder. With no suspension date it stays
                                                                                        ' empty.
                                                                                        If .DataSospensione <> DATA_DUMMY Then
                                                                                            .LoginOperatoreSospensione = "---\---"
                                                                                        Else
                                                                                            .LoginOperatoreSospensione = ""
                                                                                        End If
                                                                                    End Try

                                                                                End If
                                                                            ' The suspension type is a single column of its own,
                                                                            ' not part of the suspension date block. A NULL
                                                                            ' becomes GUID_NULLO.
                                                                            Case IndiceColonnaTabellaChiamate.DESCRIZIONE_SOSPENSIONE
                                                                                'qui qualche giro prima
                                                                                j += 1
                                                                                'tipo della sospensione
                                                                                Try
                                                                                    .SIDSospensione = Risultato.GetGuid(j)
                                                                                Catch Errore As Exception
                                                                                    .SIDSospensione = GUID_NULLO
                                                                                End Try
                                                                            ' The closing block is two columns: the date, then
                                                                            ' the login of the closing operator.
                                                                            Case IndiceColonnaTabellaChiamate.DATA_CHIUSURA, IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_CHIUSURA
                                                                                'carico dal database solo se non già fatto in precedenza
                                                                                If SwLeggiValoreColonnaDataChiusura Then

                                                                                    'forzo la lettura da database di questi campi, nonostante non abbiano nelle vB delle proprietà
                                                                                    'dedicate, siamo costretti a farlo perché queste informazioni sono ereditate dagli aggregati associati
                                                                                    'attenzione che comunque anche facendo così viene caricato per la chiamata, anche se non rientrasse in questo
                                                                                    'aggregato. In aggiunta sul form 2101 abbiamo perso la possibilità di forzare la lettura dal database delle
                                                                                    'informazioni univoche dalla singola chiamata e tutte queste informazioni sono diventate anch'esse ereditate da relazioni 0..1
                                                                                    '(tipologie gruppo 3)
                                                                                    SwLeggiValoreColonnaDataChiusura = False

                                                                                    'data e ora chiusura
                                                                                    j += 1
                                                                                    Try
                                                                                        .DataChiusura = Risultato.GetDateTime(j)
                                                                                    Catch Errore As Exception
                                                                                        .DataChiusura = DATA_DUMMY
                                                                                    End Try

                                                                                    'login dell'operatore che ha chiuso la chiamata
                                                                                    j += 1
                                                                                    Try
                                                                                        .LoginOperatoreChiusura = Risultato.GetString(j).Trim
                                                                                    Catch Errore As Exception
                                                                                        ' A missing closing login shows the placeholder only
                                                                                        ' when a closing date was read.
                                                                                        If .DataChiusura <> DATA_DUMMY Then
                                                                                            .LoginOperatoreChiusura = "---\---"
                                                                                        Else
                                                                                            .LoginOperatoreChiusura = ""
                                                                                        End If
                                                                                    End Try

                                                                                End If
                                                                            ' The block is always four GUIDs in this order:
                                                                            ' supplier, contract, priority, coverage. That is
                                                                            ' not the order of the Case list, and it does not
                                                                            ' depend on which of the four grid columns is
                                                                            ' visible first. There is no Try here, so a NULL in
                                                                            ' any of the four ends loading at this row through
                                                                            ' the outer Catch.
                                                                            Case IndiceColonnaTabellaChiamate.DESCRIZIONE_CONTRATTO, IndiceColonnaTabellaChiamate.DESCRIZIONE_PRIORITA, IndiceColonnaTabellaChiamate.DESCRIZIONE_COPERTURA, IndiceColonnaTabellaChiamate.DESCRIZIONE_FORNITORE_SUPPORTO
                                                                                'carico dal database solo se non già fatto in precedenza
                                                                                If SwLeggiValoreColonnaSIDFornitore Then

                                                                                    'forzo la lettura da database di questi campi, nonostante non abbiano nelle vB delle proprietà
                                                                                    'dedicate, siamo costretti a farlo perché queste informazioni sono ereditate dagli aggregati associati
                                                                                    'attenzione che comunque anche facendo così viene caricato per la chiamata, anche se non rientrasse in questo
                                                                                    'aggregato. In aggiunta sul form 2101 abbiamo perso la possibilità di forzare la lettura dal database delle
                                                                                    'informazioni univoche dalla singola chiamata e tutte queste informazioni sono diventate anch'esse ereditate da relazioni 0..1
                                                                                    '(tipologie gruppo 3)
                                                                                    SwLeggiValoreColonnaSIDFornitore = False

                                                                                    j += 1
                                                                                    'sid del fornitore del supporto
                                                                                    .SIDFornitoreSupporto = Risultato.GetGuid(j)
                                                                                    'sid del contratto
                                                                                    j += 1
                                                                                    .SIDContratto = Risultato.GetGuid(j)
                                                                                    'sid della prioritàù
                                                                                    j += 1
                                                                                    .SIDPriorità = Risultato.GetGuid(j)
                                                                                    'sid della copertura
                                                                                    j += 1
                                                                                    .SIDCopertura = Risultato.GetGuid(j)
                                                                                End If
                                                                            ' Flag descriptions read a GUID with no Try, so a
                                                                            ' NULL ends loading at this row. The matching note
                                                                            ' columns below turn a NULL into an empty string.
                                                                            Case IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG1
                                                                                j += 1
                                                                                .SIDFlag1 = Risultato.GetGuid(j)
                                                                            Case IndiceColonnaTabellaChiamate.NOTE_FLAG1
                                                                                j += 1
                                                                                'note sul flag 1
                                                                                Try
                                                                                    ' A NULL note is stored as an empty string. Notes
                                                                                    ' are single columns, so there is no flag.
                                                                                    .NoteFlag1 = Risultato.GetString(j).Trim
                                                                                Catch Errore As Exception
                                                                                    .NoteFlag1 = ""
                                                                                End Try
                                                                            Case IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG2
                                                                                j += 1
                                                                                ' Same rule as flag 1: a NULL GUID is not caught
                                                                                ' locally.
                                                                                .SIDFlag2 = Risultato.GetGuid(j)
                                                                            Case IndiceColonnaTabellaChiamate.NOTE_FLAG2
                                                                                j += 1
                                                                                'note sul flag 2
                                                                                Try
                                                                                    .NoteFlag2 = Risultato.GetString(j).Trim
                                                                                Catch Errore As Exception
                                                                                    .NoteFlag2 = ""
                                                                                End Try
                                                                            Case IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG3
                                                                                j += 1
                                                                                ' Same rule as flag 1: a NULL GUID is not caught
                                                                                ' locally.
                                                                                .SIDFlag3 = Risultato.GetGuid(j)
                                                                            Case IndiceColonnaTabellaChiamate.NOTE_FLAG3
                                                                                j += 1
                                                                                'note sul flag 3
                                                                                Try
                                                                                    .NoteFlag3 = Risultato.GetString(j).Trim
                                                                                Catch Errore As Exception
                                                                                    .NoteFlag3 = ""
                                                                                End Try
                                                                            ' The duration in seconds needs an int column. There
                                                                            ' is no Try, so a NULL ends loading at this row.
                                                                            Case IndiceColonnaTabellaChiamate.DURATA_SOSPENSIONE
                                                                                j += 1
                                                                                'durata della sospensione
                                                                                .SecondiSospensioneTotali = Risultato.GetInt32(j)
                                                                            ' The object block is two columns: a tinyint cast to
                                                                            ' TipoOggettoChiamata, then the object GUID.
                                                                            Case IndiceColonnaTabellaChiamate.TIPO_OGGETTO, IndiceColonnaTabellaChiamate.DESCRIZIONE_OGGETTO
                                                                                'carico dal database solo se non già fatto in precedenza
                                                                                If SwLeggiValoreColonnaOggettoTicket Then

                                                                                    'forzo la lettura da database di questi campi, nonostante non abbiano nelle vB delle proprietà
                                                                                    'dedicate, siamo costretti a farlo perché queste informazioni sono ereditate dagli aggregati associati
                                                                                    'attenzione che comunque anche facendo così viene caricato per la chiamata, anche se non rientrasse in questo
                                                                                    'aggregato. In aggiunta sul form 2101 abbiamo perso la possibilità di forzare la lettura dal database delle
                                                                                    'informazioni univoche dalla singola chiamata e tutte queste informazioni sono diventate anch'esse ereditate da relazioni 0..1
                                                                                    '(tipologie gruppo 3)
                                                                                    SwLeggiValoreColonnaOggettoTicket = False

                                                                                    'tipo dell'oggetto a cui si riferisce la chiamata
                                                                                    'nel caso dell'hardware, per il caricamento rapido abbiamo assolutamente bisogno di questa tabella gruppo
                                                                                    j += 1
                                                                                    ' The byte is cast without a range check, like the
                                                                                    ' ticket state.
                                                                                    .TipoOggetto = CType(Risultato.GetByte(j), TipoOggettoChiamata)
                                                                                    'SID dell'oggetto a cui si riferisce la chiamata
                                                                                    j += 1
                                                                                    .SIDOggetto = Risultato.GetGuid(j)
                                                                                End If
                                                                            ' The contact workstation is one GUID with no Try,
                                                                            ' so a NULL ends loading at this row.
                                                                            Case IndiceColonnaTabellaChiamate.DESCRIZIONE_POSTAZIONE_CONTATTO
                                                                                j += 1
                                                                                .SIDPostazioneContatto = Risultato.GetGuid(j)
                                                                            ' The alternative contact fields are single string
                                                                            ' columns read with no Try. A NULL in any of them
                                                                            ' ends loading at this row.
                                                                            Case IndiceColonnaTabellaChiamate.NOME_CONTATTO_ALTERNATIVO
                                                                                j += 1
                                                                                .NomeContattoAlternativo = Risultato.GetString(j).Trim
                                                                            Case IndiceColonnaTabellaChiamate.TELEFONO_CONTATTO_ALTERNATIVO
                                                                                j += 1
                                                                                .TelefonoContattoAlternativo = Risultato.GetString(j).Trim
                                                                            Case IndiceColonnaTabellaChiamate.EMAIL_CONTATTO_ALTERNATIVO
                                                                                j += 1
                                                                                .EMailContattoAlternativo = Risultato.GetString(j).Trim
                                                                            Case IndiceColonnaTabellaChiamate.INDIRIZZO_CONTATTO_ALTERNATIVO
                                                                                j += 1
                                                                                .IndirizzoContattoAlternativo = Risultato.GetString(j).Trim
                                                                            Case IndiceColonnaTabellaChiamate.NOTE_CONTATTO_ALTERNATIVO
                                                                                j += 1
                                                                                .NoteContattoAlternativo = Risultato.GetString(j).Trim
                                                                            ' The problem type block is three GUIDs in the order
                                                                            ' 1, 2, 3. There is no Try, so a NULL in any of them
                                                                            ' ends loading at this row.
                                                                            Case IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_PROBLEMA1, IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_PROBLEMA2, IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_PROBLEMA3
                                                                                'carico dal database solo se non già fatto in precedenza
                                                                                If SwLeggiValoreColonnaTipoProblema Then

                                                                                    'forzo la lettura da database di questi campi, nonostante non abbiano nelle vB delle proprietà
                                                                                    'dedicate, siamo costretti a farlo perché queste informazioni sono ereditate dagli aggregati associati
                                                                                    'attenzione che comunque anche facendo così viene caricato per la chiamata, anche se non rientrasse in questo
                                                                                    'aggregato. In aggiunta sul form 2101 abbiamo perso la possibilità di forzare la lettura dal database delle
                                                                                    'informazioni univoche dalla singola chiamata e tutte queste informazioni sono diventate anch'esse ereditate da relazioni 0..1
                                                                                    '(tipologie gruppo 3)
                                                                                    SwLeggiValoreColonnaTipoProblema = False

                                                                                    'tipo di problema da cercare di nuovo nell'elenco completo
                                                                                    j += 1
                                                                                    .SIDTipoProblema1 = Risultato.GetGuid(j)

                                                                                    j += 1
                                                                                    .SIDTipoProblema2 = Risultato.GetGuid(j)

                                                                                    j += 1
                                                                                    .SIDTipoProblema3 = Risultato.GetGuid(j)

                                                                                End If
                                                                            ' The problem title is read with no Try, so a NULL
                                                                            ' ends loading at this row.
                                                                            Case IndiceColonnaTabellaChiamate.TITOLO_PROBLEMA
                                                                                j += 1
                                                                                .TitoloProblema = Risultato.GetString(j).Trim
                                                                            ' The problem notes are read with no Try, unlike the
                                                                            ' solution and flag notes.
                                                                            Case IndiceColonnaTabellaChiamate.NOTE_PROBLEMA
                                                                                j += 1
                                                                                'note aggiuntive sulla chiamata
                                                                                .NoteProblema = Risultato.GetString(j).Trim
                                                                            ' The cancellation block is two columns: the date,
                                                                            ' then the login of the operator who cancelled.
                                                                            Case IndiceColonnaTabellaChiamate.DATA_ANNULLAMENTO, IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ANNULLAMENTO
                                                                                'carico dal database solo se non già fatto in precedenza
                                                                                If SwLeggiValoreColonnaDataAnnullamento Then

                                                                                    'forzo la lettura da database di questi campi, nonostante non abbiano nelle vB delle proprietà
                                                                                    'dedicate, siamo costretti a farlo perché queste informazioni sono ereditate dagli aggregati associati
                                                                                    'attenzione che comunque anche facendo così viene caricato per la chiamata, anche se non rientrasse in questo
                                                                                    'aggregato. In aggiunta sul form 2101 abbiamo perso la possibilità di forzare la lettura dal database delle
                                                                                    'informazioni univoche dalla singola chiamata e tutte queste informazioni sono diventate anch'esse ereditate da relazioni 0..1
                                                                                    '(tipologie gruppo 3)
                                                                                    SwLeggiValoreColonnaDataAnnullamento = False

                                                                                    j += 1
                                                                                    'data e ora annullamento
                                                                                    Try
                                                                                        .DataAnnullamento = Risultato.GetDateTime(j)
                                                                                    Catch Errore As Exception
                                                                                        .DataAnnullamento = DATA_DUMMY
                                                                                    End Try


                                                                                    j += 1
                                                                                    'login dell'operatore che ha eseguito l'annullamento
                                                                                    Try
                                                                                        .LoginOperatoreAnnullamento = Risultato.GetString(j).Trim
                                                                                    Catch Errore As Exception
                                                                                        ' A missing cancellation login shows the placeholder
                                                                                        ' only when a cancellation date was read.
                                                                                        If .DataAnnullamento <> DATA_DUMMY Then
                                                                                            .LoginOperatoreAnnullamento = "---\---"
                                                                                        Else
                                                                                            .LoginOperatoreAnnullamento = ""
                                                                                        End If
                                                                                    End Try

                                                                                End If
                                                                            ' The first processing date is a single column with
                                                                            ' no group flag. A NULL becomes DATA_DUMMY.
                                                                            Case IndiceColonnaTabellaChiamate.DATA_PRIMA_LAVORAZIONE
                                                                                j += 1
                                                                                'data e ora prima lavorazione
                                                                                Try
                                                                                    .DataPrimaLavorazione = Risultato.GetDateTime(j)
                                                                                Catch Errore As Exception
                                                                                    .DataPrimaLavorazione = DATA_DUMMY
                                                                                End Try
                                                                            ' This group has one member. Its flag only stops a
                                                                            ' second read if the same column index appears twice
                                                                            ' in the display order.
                                                                            Case IndiceColonnaTabellaChiamate.DATA_LAVORAZIONE_CORRENTE
                                                                                'carico dal database solo se non già fatto in precedenza
                                                                                If SwLeggiValoreColonnaDataLavorazioneCorrente Then

                                                                                    'forzo la lettura da database di questi campi, nonostante non abbiano nelle vB delle proprietà
                                                                                    'dedicate, siamo costretti a farlo perché queste informazioni sono ereditate dagli aggregati associati
                                                                                    'attenzione che comunque anche facendo così viene caricato per la chiamata, anche se non rientrasse in questo
                                                                                    'aggregato. In aggiunta sul form 2101 abbiamo perso la possibilità di forzare la lettura dal database delle
                                                                                    'informazioni univoche dalla singola chiamata e tutte queste informazioni sono diventate anch'esse ereditate da relazioni 0..1
                                                                                    '(tipologie gruppo 3)
                                                                                    SwLeggiValoreColonnaDataLavorazioneCorrente = False

                                                                                    j += 1
                                                                                    'data e ora ultima lavorazione
                                                                                    Try
                                                                                        .DataLavorazioneCorrente = Risultato.GetDateTime(j)
                                                                                    Catch Errore As Exception
                                                                                        .DataLavorazioneCorrente = DATA_DUMMY
                                                                                    End Try

                                                                                End If
                                                                            ' The processing duration in seconds needs an int
                                                                            ' column, read with no Try.
                                                                            Case IndiceColonnaTabellaChiamate.DURATA_LAVORAZIONE
                                                                                j += 1
                                                                                'durata della lavorazione
                                                                                .SecondiLavorazioneTotali = Risultato.GetInt32(j)
                                                                            ' The solution block is three GUIDs in the order 1,
                                                                            ' 2, 3. In this open-list branch each NULL becomes
                                                                            ' GUID_NULLO on its own, so one missing type does
                                                                            ' not affect the other two.
                                                                            Case IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_SOLUZIONE1, IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_SOLUZIONE2, IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_SOLUZIONE3
                                                                                'carico dal database solo se non già fatto in precedenza
                                                                                If SwLeggiValoreColonnaSoluzione Then

                                                                                    'forzo la lettura da database di questi campi, nonostante non abbiano nelle vB delle proprietà
                                                                                    'dedicate, siamo costretti a farlo perché queste informazioni sono ereditate dagli aggregati associati
                                                                                    'attenzione che comunque anche facendo così viene caricato per la chiamata, anche se non rientrasse in questo
                                                                                    'aggregato. In aggiunta sul form 2101 abbiamo perso la possibilità di forzare la lettura dal database delle
                                                                                    'informazioni univoche dalla singola chiamata e tutte queste informazioni sono diventate anch'esse ereditate da relazioni 0..1
                                                                                    '(tipologie gruppo 3)
                                                                                    SwLeggiValoreColonnaSoluzione = False

                                                                                    j += 1
                                                                                    'tipo della soluzione utilizzata
                                                                                    Try
                                                                                        .SIDTipoSoluzione1 = Risultato.GetGuid(j)
                                                                                    Catch Errore As Exception
                                                                                        .SIDTipoSoluzione1 = GUID_NULLO
                                                                                    End Try

                                                                                    j += 1
                                                                                    Try
                                                                                        .SIDTipoSoluzione2 = Risultato.GetGuid(j)
                                                                                    Catch Errore As Exception
                                                                                        .SIDTipoSoluzione2 = GUID_NULLO
                                                                                    End Try

                                                                                    j += 1
                                                                                    Try
                                                                                        .SIDTipoSoluzione3 = Risultato.GetGuid(j)
                                                                                    Catch Errore As Exception
                                                                                        .SIDTipoSoluzione3 = GUID_NULLO
                                                                                    End Try

                                                                                End If
                                                                            Case IndiceColonnaTabellaChiamate.NOTE_SOLUZIONE
                                                                                j += 1
                                                                                'note sulla soluzione utilizzata
                                                                                Try
                                                                                    ' A NULL solution note becomes an empty string.
                                                                                    .NoteSoluzione = Risultato.GetString(j).Trim
                                                                                Catch errore As Exception
                                                                                    .NoteSoluzione = ""
                                                                                End Try
                                                                            ' The evaluation block is two columns: the date,
                                                                            ' then the login of the operator who recorded it.
                                                                            Case IndiceColonnaTabellaChiamate.DATA_VALUTAZIONE, IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_VALUTAZIONE
                                                                                'carico dal database solo se non già fatto in precedenza
                                                                                If SwLeggiValoreColonnaDataValutazione Then

                                                                                    'forzo la lettura da database di questi campi, nonostante non abbiano nelle vB delle proprietà
                                                                                    'dedicate, siamo costretti a farlo perché queste informazioni sono ereditate dagli aggregati associati
                                                                                    'attenzione che comunque anche facendo così viene caricato per la chiamata, anche se non rientrasse in questo
                                                                                    'aggregato. In aggiunta sul form 2101 abbiamo perso la possibilità di forzare la lettura dal database delle
                                                                                    'informazioni univoche dalla singola chiamata e tutte queste informazioni sono diventate anch'esse ereditate da relazioni 0..1
                                                                                    '(tipologie gruppo 3)
                                                                                    SwLeggiValoreColonnaDataValutazione = False

                                                                                    j += 1
                                                                                    'data e ora in cui i chiamante ha effettuato la valutazione
                                                                                    Try
                                                                                        .DataValutazione = Risultato.GetDateTime(j)
                                                                                    Catch Errore As Exception
                                                                                        .DataValutazione = DATA_DUMMY
                                                                                    End Try

                                                                                    j += 1
                                                                                    'login dell'operatore che ha proceduto alla valutazione
                                                                                    Try
                                                                                        .LoginOperatoreValutazione = Risultato.GetString(j).Trim
                                                                                    Catch Errore As Exception
                                                                                        ' A missing evaluation login shows the placeholder
                                                                                        ' only when an evaluation date was read.
                                                                                        If .DataValutazione <> DATA_DUMMY Then
                                                                                            .LoginOperatoreValutazione = "---\---"
                                                                                        Else
                                                                                            .LoginOperatoreValutazione = ""
                                                                                        End If
                                                                                    End Try

                                                                                End If
                                                                            ' A NULL evaluation is stored as 0, so no evaluation
                                                                            ' and a real score of 0 look the same after loading.
                                                                            Case IndiceColonnaTabellaChiamate.VALUTAZIONE
                                                                                j += 1
                                                                                'valutazione da 0 a 100 lasciataa dal chiamante
                                                                                Try
                                                                                    .Valutazione = Risultato.GetByte(j)
                                                                                Catch Errore As Exception
                                                                                    .Valutazione = 0
                                                                                End Try
                                                                            ' A NULL external code becomes an empty string.
                                                                            Case IndiceColonnaTabellaChiamate.CODICE_CHIAMATA_ESTERNA
                                                                                j += 1
                                                                                'codice della chiamata esterna
                                                                                Try
                                                                                    .CodiceChiamataEsterna = Risultato.GetString(j).Trim
                                                                                Catch Errore As Exception
                                                                                    .CodiceChiamataEsterna = ""
                                                                                End Try
                                                                            ' A NULL activity deadline becomes DATA_DUMMY.
                                                                            Case IndiceColonnaTabellaChiamate.DATA_SCADENZA_ATTIVITA
                                                                                j += 1
                                                                                'data di scadenza dell'attività
                                                                                Try
                                                                                    .DataScadenzaAttività = Risultato.GetDateTime(j)
                                                                                Catch Errore As Exception
                                                                                    .DataScadenzaAttività = DATA_DUMMY
                                                                                End Try
                                                                            ' The completion percentage needs a tinyint column
                                                                            ' and is read with no Try, so a NULL ends loading at
                                                                            ' this row.
                                                                            Case IndiceColonnaTabellaChiamate.PERCENTUALE_COMPLETAMENTO
                                                                                j += 1
                                                                                'percentuale di completamento della chiamata insierita dall'operatore
                                                                                .PercentualeCompletamento = Risultato.GetByte(j)
                                                                            ' The modification block is two columns: the date,
                                                                            ' then the login of the operator who modified the
                                                                            ' ticket.
                                                                            Case IndiceColonnaTabellaChiamate.DATA_MODIFICA, IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_MODIFICA
                                                                                'carico dal database solo se non già fatto in precedenza
                                                                                If SwLeggiValoreColonnaDataModifica Then

                                                                                    'forzo la lettura da database di questi campi, nonostante non abbiano nelle vB delle proprietà
                                                                                    'dedicate, siamo costretti a farlo perché queste informazioni sono ereditate dagli aggregati associati
                                                                                    'attenzione che comunque anche facendo così viene caricato per la chiamata, anche se non rientrasse in questo
                                                                                    'aggregato. In aggiunta sul form 2101 abbiamo perso la possibilità di forzare la lettura dal database delle
                                                                                    'informazioni univoche dalla singola chiamata e tutte queste informazioni sono diventate anch'esse ereditate da relazioni 0..1
                                                                                    '(tipologie gruppo 3)
                                                                                    SwLeggiValoreColonnaDataModifica = False

                                                                                    j += 1
                                                                                    'data e ora in cui è stato modificato lìaggregato
                                                                                    Try
                                                                                        .DataModifica = Risultato.GetDateTime(j)
                                                                                    Catch Errore As Exception
                                                                                        .DataModifica = DATA_DUMMY
                                                                                    End Try

                                                                                    j += 1
                                                                                    'login dell'operarore che ha proceduto alla modifica
                                                                                    Try
                                                                                        .LoginOperatoreModifica = Risultato.GetString(j).Trim
                                                                                    Catch Errore As Exception
                                                                                        ' A missing modification login shows the placeholder
                                                                                        ' only when a modification date was read.
                                                                                        If .DataModifica <> DATA_DUMMY Then
                                                                                            .LoginOperatoreModifica = "---\---"
                                                                                        Else
                                                                                            .LoginOperatoreModifica = ""
                                                                                        End If
                                                                                    End Try

                                                                                End If
                                                                            ' The three limit dates below are single columns.
                                                                            ' Each NULL becomes DATA_DUMMY.
                                                                            Case IndiceColonnaTabellaChiamate.DATA_RESPONSE_LIMITE
                                                                                j += 1
                                                                                'data e ora della presa in carico limite
                                                                                Try
                                                                                    .DataResponseLimite = Risultato.GetDateTime(j)
                                                                                Catch Errore As Exception
                                                                                    .DataResponseLimite = DATA_DUMMY
                                                                                End Try
                                                                            Case IndiceColonnaTabellaChiamate.DATA_START_PROCESSING_LIMITE
                                                                                j += 1
                                                                                'data e ora limite di inizio lavorazione
                                                                                Try
                                                                                    .DataStartProcessingLimite = Risultato.GetDateTime(j)
                                                                                Catch Errore As Exception
                                                                                    .DataStartProcessingLimite = DATA_DUMMY
                                                                                End Try
                                                                            Case IndiceColonnaTabellaChiamate.DATA_FIX_LIMITE
                                                                                j += 1
                                                                                'data e ora limite di fix
                                                                                Try
                                                                                    .DataFixLimite = Risultato.GetDateTime(j)
                                                                                Catch Errore As Exception
                                                                                    .DataFixLimite = DATA_DUMMY
                                                                                End Try
                                                                        End Select
                                                                    End If
                                                                End If
                                                            Next

                                                        ' The closed list follows the same layout rules and
                                                        ' block orders as the open list, writing to the same
                                                        ' object by its full name. The upper bound is cast
                                                        ' to IndiceColonnaTabellaChiamate, which keeps its
                                                        ' value for the loop.
                                                        Case TipoElencoChiamate.CHIAMATE_CHIUSE
                                                            For i = TabellaChiamateChiuse_internal.PRIMA_COLONNA To CType(TabellaChiamateChiuse_internal.ULTIMA_COLONNA, IndiceColonnaTabellaChiamate)
                                                                ' Empty positions in the display order consume no
                                                                ' column, as in the open list.
                                                                If TabellaChiamateChiuse_internal.ColonnaPerOrdine(i) IsNot Nothing Then
                                                                    ' Hidden columns consume no column, so the
                                                                    ' closed-list query must leave them out as well.
                                                                    If TabellaChiamateChiuse_internal.ColonnaPerOrdine(i).SwMostraColonna Then
                                                                        Select Case TabellaChiamateChiuse_internal.ColonnaPerOrdine(i).IndiceColonna
                                                                            ' The identification and deprecated columns consume
                                                                            ' nothing here, as in the open list.
                                                                            Case IndiceColonnaTabellaChiamate.DESCRIZIONE_ORGANIZZAZIONE
                                                                                'qui qualche giri prima
                                                                            Case IndiceColonnaTabellaChiamate.CODICE_TIPO_CHIAMATA
                                                                                'qui qualche giri prima
                                                                            Case IndiceColonnaTabellaChiamate.ANNO_RIFERIMENTO
                                                                                'qui qualche giri prima
                                                                            Case IndiceColonnaTabellaChiamate.NUMERO_CHIAMATA
                                                                                'qui qualche giri prima
                                                                            Case IndiceColonnaTabellaChiamate.DEPRECATO_DESCRIZIONE_HARDWARE
                                                                                'non c'è più niente
                                                                            Case IndiceColonnaTabellaChiamate.DEPRECATO_NOME_CONTATTO
                                                                                'non c'è più niente
                                                                            Case IndiceColonnaTabellaChiamate.DEPRECATO_TELEFONO_CONTATTO
                                                                                'non c'è più niente
                                                                            Case IndiceColonnaTabellaChiamate.DEPRECATO_EMAIL_CONTATTO
                                                                                'non c'è più niente
                                                                            Case IndiceColonnaTabellaChiamate.DATA_APERTURA, IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_APERTURA
                                                                                'carico dal database solo se non già fatto in precedenza
                                                                                If SwLeggiValoreColonnaDataApertura Then

                                                                                    'forzo la lettura da database di questi campi, nonostante non abbiano nelle vB delle proprietà
                                                                                    'dedicate, siamo costretti a farlo perché queste informazioni sono ereditate dagli aggregati associati
                                                                                    'attenzione che comunque anche facendo così viene caricato per la chiamata, anche se non rientrasse in questo
                                                                                    'aggregato. In aggiunta sul form 2101 abbiamo perso la possibilità di forzare la lettura dal database delle
                                                                                    'informazioni univoche dalla singola chiamata e tutte queste informazioni sono diventate anch'esse ereditate da relazioni 0..1
                                                                                    '(tipologie gruppo 3)
                                                                                    SwLeggiValoreColonnaDataApertura = False

                                                                                    ' Opening block: date, then login. A NULL date
                                                                                    ' becomes DATA_DUMMY.
                                                                                    j += 1
                                                                                    'data e ora apertura
                                                                                    Try
                                                                                        OggettoChiamataCorrente.DataApertura = Risultato.GetDateTime(j)
                                                                                    Catch Errore As Exception
                                                                                        OggettoChiamataCorrente.DataApertura = DATA_DUMMY
                                                                                    End Try

                                                                                    j += 1
                                                                                    'login operatore che ha aperto la chiamata
                                                                                    Try
                                                                                        OggettoChiamataCorrente.LoginOperatoreApertura = Risultato.GetString(j).Trim
                                                                                    Catch Errore As Exception
                                                                                        ' Placeholder for a missing login only when an
                                                                                        ' opening date was read. Otherwise the login stays
                                                                                        ' empty.
                                                                                        If OggettoChiamataCorrente.DataApertura <> DATA_DUMMY Then
                                                                                            OggettoChiamataCorrente.LoginOperatoreApertura = "---\---"
                                                                                        Else
                                                                                            OggettoChiamataCorrente.LoginOperatoreApertura = ""
                                                                                        End If
                                                                                    End Try

                                                                                End If
                                                                            ' There is no Try here, so a NULL next deadline ends
                                                                            ' loading at this row.
                                                                            Case IndiceColonnaTabellaChiamate.PROSSIMA_SCADENZA
                                                                                j += 1
                                                                                'prossima scadenza programmata
                                                                                OggettoChiamataCorrente.DataProssimaScadenza = Risultato.GetDateTime(j)
                                                                            ' tinyint cast to StatusChiamata without a range
                                                                            ' check.
                                                                            Case IndiceColonnaTabellaChiamate.STATO_CHIAMATA
                                                                                j += 1
                                                                                'stato generale
                                                                                OggettoChiamataCorrente.StatoChiamata = CType(Risultato.GetByte(j), StatusChiamata)
                                                                            ' Three GUIDs in the order: group type 1, group type
                                                                            ' 2, support group. No Try.
                                                                            Case IndiceColonnaTabellaChiamate.DESCRIZIONE_GRUPPO_SUPPORTO, IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO1, IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO2
                                                                                If SwLeggiValoreColonnaGruppoSupporto Then
                                                                                    'forzo la lettura da database di questi campi, nonostante non abbiano nelle vB delle proprietà
                                                                                    'dedicate, siamo costretti a farlo perché queste informazioni sono ereditate dagli aggregati associati
                                                                                    'attenzione che comunque anche facendo così viene caricato per la chiamata, anche se non rientrasse in questo
                                                                                    'aggregato. In aggiunta sul form 2101 abbiamo perso la possibilità di forzare la lettura dal database delle
                                                                                    'informazioni univoche dalla singola chiamata e tutte queste informazioni sono diventate anch'esse ereditate da relazioni 0..1
                                                                                    '(tipologie gruppo 3)
                                                                                    SwLeggiValoreColonnaGruppoSupporto = False

                                                                                    j += 1
                                                                                    'sid tipo tipo gruppo supporto 1
                                                                                    OggettoChiamataCorrente.SIDTipoGruppoSupporto1 = Risultato.GetGuid(j)

                                                                                    j += 1
                                                                                    'sid tipo tipo gruppo supporto 2
                                                                                    OggettoChiamataCorrente.SIDTipoGruppoSupporto2 = Risultato.GetGuid(j)

                                                                                    j += 1
                                                                                    'descrizione del gruppo di supporto
                                                                                    OggettoChiamataCorrente.SIDGruppoSupporto = Risultato.GetGuid(j)
                                                                                End If
                                                                            ' Four columns: first assignment date, current
                                                                            ' assignment date, assigning login, assigned login.
                                                                            Case IndiceColonnaTabellaChiamate.DATA_PRIMA_ASSEGNAZIONE, IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ASSEGNAZIONE, IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ASSEGNATO, IndiceColonnaTabellaChiamate.DATA_ASSEGNAZIONE_CORRENTE
                                                                                'carico dal database solo se non già fatto in precedenza
                                                                                If SwLeggiValoreColonnaDataPrimaAssegnazione Then

                                                                                    'forzo la lettura da database di questi campi, nonostante non abbiano nelle vB delle proprietà
                                                                                    'dedicate, siamo costretti a farlo perché queste informazioni sono ereditate dagli aggregati associati
                                                                                    'attenzione che comunque anche facendo così viene caricato per la chiamata, anche se non rientrasse in questo
                                                                                    'aggregato. In aggiunta sul form 2101 abbiamo perso la possibilità di forzare la lettura dal database delle
                                                                                    'informazioni univoche dalla singola chiamata e tutte queste informazioni sono diventate anch'esse ereditate da relazioni 0..1
                                                                                    '(tipologie gruppo 3)
                                                                                    SwLeggiValoreColonnaDataPrimaAssegnazione = False

                                                                                    'data e ora della prima assegnazione
                                                                                    j += 1
                                                                                    Try
                                                                                        OggettoChiamataCorrente.DataPrimaAssegnazione = Risultato.GetDateTime(j)
                                                                                    Catch Errore As Exception
                                                                                        OggettoChiamataCorrente.DataPrimaAssegnazione = DATA_DUMMY
                                                                                    End Try

                                                                                    'data e ora dell'asssegnazione correntel' operatore che ha assegnato col chiamata
                                                                                    j += 1
                                                                                    Try
                                                                                        OggettoChiamataCorrente.DataAssegnazioneCorrente = Risultato.GetDateTime(j)
                                                                                    Catch Errore As Exception
                                                                                        OggettoChiamataCorrente.DataAssegnazioneCorrente = DATA_DUMMY
                                                                                    End Try

                                                                                    'login dell'operatore che ha proceduto all'assegnazione corrente
                                                                                    j += 1
                                                                                    Try
                                                                                        OggettoChiamataCorrente.LoginOperatoreAssegnazione = Risultato.GetString(j).Trim
                                                                                    Catch Errore As Exception
                                                                                        ' Both login fallbacks test the current assignment
                                                                                        ' date.
                                                                                        If OggettoChiamataCorrente.DataAssegnazioneCorrente <> DATA_DUMMY Then
                                                                                            OggettoChiamataCorrente.LoginOperatoreAssegnazione = "---\---"
                                                                                        Else
                                                                                            OggettoChiamataCorrente.LoginOperatoreAssegnazione = ""
                                                                                        End If
                                                                                    End Try

                                                                                    'login dell'operatore assegnato
                                                                                    j += 1
                                                                                    Try
                                                                                        OggettoChiamataCorrente.LoginOperatoreAssegnato = Risultato.GetString(j).Trim
                                                                                    Catch Errore As Exception
                                                                                        If OggettoChiamataCorrente.DataAssegnazioneCorrente <> DATA_DUMMY Then
                                                                                            OggettoChiamataCorrente.LoginOperatoreAssegnato = "---\---"
                                                                                        Else
                                                                                            OggettoChiamataCorrente.LoginOperatoreAssegnato = ""
                                                                                        End If
                                                                                    End Try

                                                                                End If
                                                                            ' Two columns: suspension date, then the login of
                                                                            ' the operator who suspended.
                                                                            Case IndiceColonnaTabellaChiamate.DATA_SOSPENSIONE, IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_SOSPENSIONE
                                                                                'carico dal database solo se non già fatto in precedenza
                                                                                If SwLeggiValoreColonnaDataSospensione Then

                                                                                    'forzo la lettura da database di questi campi, nonostante non abbiano nelle vB delle proprietà
                                                                                    'dedicate, siamo costretti a farlo perché queste informazioni sono ereditate dagli aggregati associati
                                                                                    'attenzione che comunque anche facendo così viene caricato per la chiamata, anche se non rientrasse in questo
                                                                                    'aggregato. In aggiunta sul form 2101 abbiamo perso la possibilità di forzare la lettura dal database delle
                                                                                    'informazioni univoche dalla singola chiamata e tutte queste informazioni sono diventate anch'esse ereditate da relazioni 0..1
                                                                                    '(tipologie gruppo 3)
                                                                                    SwLeggiValoreColonnaDataSospensione = False

                                                                                    'data e ora sospensione
                                                                                    j += 1
                                                                                    Try
                                                                                        OggettoChiamataCorrente.DataSospensione = Risultato.GetDateTime(j)
                                                                                    Catch Errore As Exception
                                                                                        OggettoChiamataCorrente.DataSospensione = DATA_DUMMY
                                                                                    End Try

                                                                                    'login dell'operatore  chef ha disposto la sospensione
                                                                                    j += 1
                                                                                    Try
                                                                                        OggettoChiamataCorrente.LoginOperatoreSospensione = Risultato.GetString(j).Trim
                                                                                    Catch Errore As Exception
                                                                                        If OggettoChiamataCorrente.DataSospensione <> DATA_DUMMY Then
                                                                                            OggettoChiamataCorrente.LoginOperatoreSospensione = "---\---"
                                                                                        Else
                                                                                            OggettoChiamataCorrente.LoginOperatoreSospensione = ""
                                                                                        End If
                                                                                    End Try

                                                                                End If
                                                                            ' A single column of its own. A NULL becomes
                                                                            ' GUID_NULLO.
                                                                            Case IndiceColonnaTabellaChiamate.DESCRIZIONE_SOSPENSIONE
                                                                                'qui qualche giro prima
                                                                                j += 1
                                                                                'tipo della sospensione
                                                                                Try
                                                                                    OggettoChiamataCorrente.SIDSospensione = Risultato.GetGuid(j)
                                                                                Catch Errore As Exception
                                                                                    OggettoChiamataCorrente.SIDSospensione = GUID_NULLO
                                                                                End Try
                                                                            ' Two columns: closing date, then closing login.
                                                                            Case IndiceColonnaTabellaChiamate.DATA_CHIUSURA, IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_CHIUSURA
                                                                                'carico dal database solo se non già fatto in precedenza
                                                                                If SwLeggiValoreColonnaDataChiusura Then

                                                                                    'forzo la lettura da database di questi campi, nonostante non abbiano nelle vB delle proprietà
                                                                                    'dedicate, siamo costretti a farlo perché queste informazioni sono ereditate dagli aggregati associati
                                                                                    'attenzione che comunque anche facendo così viene caricato per la chiamata, anche se non rientrasse in questo
                                                                                    'aggregato. In aggiunta sul form 2101 abbiamo perso la possibilità di forzare la lettura dal database delle
                                                                                    'informazioni univoche dalla singola chiamata e tutte queste informazioni sono diventate anch'esse ereditate da relazioni 0..1
                                                                                    '(tipologie gruppo 3)
                                                                                    SwLeggiValoreColonnaDataChiusura = False

                                                                                    'data e ora chiusura
                                                                                    j += 1
                                                                                    Try
                                                                                        OggettoChiamataCorrente.DataChiusura = Risultato.GetDateTime(j)
                                                                                    Catch Errore As Exception
                                                                                        OggettoChiamataCorrente.DataChiusura = DATA_DUMMY
                                                                                    End Try

                                                                                    'login dell'operatore che ha chiuso la chiamata
                                                                                    j += 1
                                                                                    Try
                                                                                        OggettoChiamataCorrente.LoginOperatoreChiusura = Risultato.GetString(j).Trim
                                                                                    Catch Errore As Exception
                                                                                        If OggettoChiamataCorrente.DataChiusura <> DATA_DUMMY Then
                                                                                            OggettoChiamataCorrente.LoginOperatoreChiusura = "---\---"
                                                                                        Else
                                                                                            OggettoChiamataCorrente.LoginOperatoreChiusura = ""
                                                                                        End If
                                                                                    End Try

                                                                                End If
                                                                            ' Four GUIDs in the order: supplier, contract,
                                                                            ' priority, coverage. No Try.
                                                                            Case IndiceColonnaTabellaChiamate.DESCRIZIONE_CONTRATTO, IndiceColonnaTabellaChiamate.DESCRIZIONE_PRIORITA, IndiceColonnaTabellaChiamate.DESCRIZIONE_COPERTURA, IndiceColonnaTabellaChiamate.DESCRIZIONE_FORNITORE_SUPPORTO
                                                                                'carico dal database solo se non già fatto in precedenza
                                                                                If SwLeggiValoreColonnaSIDFornitore Then

                                                                                    'forzo la lettura da database di questi campi, nonostante non abbiano nelle vB delle proprietà
                                                                                    'dedicate, siamo costretti a farlo perché queste informazioni sono ereditate dagli aggregati associati
                                                                                    'attenzione che comunque anche facendo così viene caricato per la chiamata, anche se non rientrasse in questo
                                                                                    'aggregato. In aggiunta sul form 2101 abbiamo perso la possibilità di forzare la lettura dal database delle
                                                                                    'informazioni univoche dalla singola chiamata e tutte queste informazioni sono diventate anch'esse ereditate da relazioni 0..1
                                                                                    '(tipologie gruppo 3)
                                                                                    SwLeggiValoreColonnaSIDFornitore = False

                                                                                    j += 1
                                                                                    'sid del fornitore del supporto
                                                                                    OggettoChiamataCorrente.SIDFornitoreSupporto = Risultato.GetGuid(j)
                                                                                    'sid del contratto
                                                                                    j += 1
                                                                                    OggettoChiamataCorrente.SIDContratto = Risultato.GetGuid(j)
                                                                                    'sid della prioritàù
                                                                                    j += 1
                                                                                    OggettoChiamataCorrente.SIDPriorità = Risultato.GetGuid(j)
                                                                                    'sid della copertura
                                                                                    j += 1
                                                                                    OggettoChiamataCorrente.SIDCopertura = Risultato.GetGuid(j)
                                                                                End If
                                                                            ' The flag GUIDs have no Try. Their notes turn a
                                                                            ' NULL into an empty string.
                                                                            Case IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG1
                                                                                j += 1
                                                                                OggettoChiamataCorrente.SIDFlag1 = Risultato.GetGuid(j)
                                                                            Case IndiceColonnaTabellaChiamate.NOTE_FLAG1
                                                                                j += 1
                                                                                'note sul flag 1
                                                                                Try
                                                                                    OggettoChiamataCorrente.NoteFlag1 = Risultato.GetString(j).Trim
                                                                                Catch Errore As Exception
                                                                                    OggettoChiamataCorrente.NoteFlag1 = ""
                                                                                End Try
                                                                            Case IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG2
                                                                                j += 1
                                                                                OggettoChiamataCorrente.SIDFlag2 = Risultato.GetGuid(j)
                                                                            Case IndiceColonnaTabellaChiamate.NOTE_FLAG2
                                                                                j += 1
                                                                                'note sul flag 2
                                                                                Try
                                                                                    OggettoChiamataCorrente.NoteFlag2 = Risultato.GetString(j).Trim
                                                                                Catch Errore As Exception
                                                                                    OggettoChiamataCorrente.NoteFlag2 = ""
                                                                                End Try
                                                                            Case IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG3
                                                                                j += 1
                                                                                OggettoChiamataCorrente.SIDFlag3 = Risultato.GetGuid(j)
                                                                            Case IndiceColonnaTabellaChiamate.NOTE_FLAG3
                                                                                j += 1
                                                                                'note sul flag 3
                                                                                Try
                                                                                    OggettoChiamataCorrente.NoteFlag3 = Risultato.GetString(j).Trim
                                                                                Catch Errore As Exception
                                                                                    OggettoChiamataCorrente.NoteFlag3 = ""
                                                                                End Try
                                                                            ' int seconds, read with no Try.
                                                                            Case IndiceColonnaTabellaChiamate.DURATA_SOSPENSIONE
                                                                                j += 1
                                                                                'durata della sospensione
                                                                                OggettoChiamataCorrente.SecondiSospensioneTotali = Risultato.GetInt32(j)
                                                                            ' Two columns: a tinyint object type, then the
                                                                            ' object GUID.
                                                                            Case IndiceColonnaTabellaChiamate.TIPO_OGGETTO, IndiceColonnaTabellaChiamate.DESCRIZIONE_OGGETTO
                                                                                'carico dal database solo se non già fatto in precedenza
                                                                                If SwLeggiValoreColonnaOggettoTicket Then

                                                                                    'forzo la lettura da database di questi campi, nonostante non abbiano nelle vB delle proprietà
                                                                                    'dedicate, siamo costretti a farlo perché queste informazioni sono ereditate dagli aggregati associati
                                                                                    'attenzione che comunque anche facendo così viene caricato per la chiamata, anche se non rientrasse in questo
                                                                                    'aggregato. In aggiunta sul form 2101 abbiamo perso la possibilità di forzare la lettura dal database delle
                                                                                    'informazioni univoche dalla singola chiamata e tutte queste informazioni sono diventate anch'esse ereditate da relazioni 0..1
                                                                                    '(tipologie gruppo 3)
                                                                                    SwLeggiValoreColonnaOggettoTicket = False

                                                                                    'tipo dell'oggetto a cui si riferisce la chiamata
                                                                                    'nel caso dell'hardware, per il caricamento rapido abbiamo assolutamente bisogno di questa tabella gruppo
                                                                                    j += 1
                                                                                    OggettoChiamataCorrente.TipoOggetto = CType(Risultato.GetByte(j), TipoOggettoChiamata)
                                                                                    'SID dell'oggetto a cui si riferisce la chiamata
                                                                                    j += 1
                                                                                    OggettoChiamataCorrente.SIDOggetto = Risultato.GetGuid(j)
                                                                                End If
                                                                            ' The workstation and alternative contact columns
                                                                            ' have no Try, so a NULL in any of them ends loading
                                                                            ' at this row.
                                                                            Case IndiceColonnaTabellaChiamate.DESCRIZIONE_POSTAZIONE_CONTATTO
                                                                                j += 1
                                                                                OggettoChiamataCorrente.SIDPostazioneContatto = Risultato.GetGuid(j)
                                                                            Case IndiceColonnaTabellaChiamate.NOME_CONTATTO_ALTERNATIVO
                                                                                j += 1
                                                                                OggettoChiamataCorrente.NomeContattoAlternativo = Risultato.GetString(j).Trim
                                                                            Case IndiceColonnaTabellaChiamate.TELEFONO_CONTATTO_ALTERNATIVO
                                                                                j += 1
                                                                                OggettoChiamataCorrente.TelefonoContattoAlternativo = Risultato.GetString(j).Trim
                                                                            Case IndiceColonnaTabellaChiamate.EMAIL_CONTATTO_ALTERNATIVO
                                                                                j += 1
                                                                                OggettoChiamataCorrente.EMailContattoAlternativo = Risultato.GetString(j).Trim
                                                                            Case IndiceColonnaTabellaChiamate.INDIRIZZO_CONTATTO_ALTERNATIVO
                                                                                j += 1
                                                                                OggettoChiamataCorrente.IndirizzoContattoAlternativo = Risultato.GetString(j).Trim
                                                                            Case IndiceColonnaTabellaChiamate.NOTE_CONTATTO_ALTERNATIVO
                                                                                j += 1
                                                                                OggettoChiamataCorrente.NoteContattoAlternativo = Risultato.GetString(j).Trim
                                                                            ' Three problem type GUIDs, read with no Try.
                                                                            Case IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_PROBLEMA1, IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_PROBLEMA2, IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_PROBLEMA3
                                                                                'carico dal database solo se non già fatto in precedenza
                                                                                If SwLeggiValoreColonnaTipoProblema Then

                                                                                    'forzo la lettura da database di questi campi, nonostante non abbiano nelle vB delle proprietà
                                                                                    'dedicate, siamo costretti a farlo perché queste informazioni sono ereditate dagli aggregati associati
                                                                                    'attenzione che comunque anche facendo così viene caricato per la chiamata, anche se non rientrasse in questo
                                                                                    'aggregato. In aggiunta sul form 2101 abbiamo perso la possibilità di forzare la lettura dal database delle
                                                                                    'informazioni univoche dalla singola chiamata e tutte queste informazioni sono diventate anch'esse ereditate da relazioni 0..1
                                                                                    '(tipologie gruppo 3)
                                                                                    SwLeggiValoreColonnaTipoProblema = False

                                                                                    'tipo di problema da cercare di nuovo nell'elenco completo
                                                                                    j += 1
                                                                                    OggettoChiamataCorrente.SIDTipoProblema1 = Risultato.GetGuid(j)

                                                                                    j += 1
                                                                                    OggettoChiamataCorrente.SIDTipoProblema2 = Risultato.GetGuid(j)

                                                                                    j += 1
                                                                                    OggettoChiamataCorrente.SIDTipoProblema3 = Risultato.GetGuid(j)

                                                                                End If
                                                                            ' The title and notes have no Try.
                                                                            Case IndiceColonnaTabellaChiamate.TITOLO_PROBLEMA
                                                                                j += 1
                                                                                OggettoChiamataCorrente.TitoloProblema = Risultato.GetString(j).Trim
                                                                            Case IndiceColonnaTabellaChiamate.NOTE_PROBLEMA
                                                                                j += 1
                                                                                'note aggiuntive sulla chiamata
                                                                                OggettoChiamataCorrente.NoteProblema = Risultato.GetString(j).Trim
                                                                            ' Two columns: cancellation date, then login.
                                                                            Case IndiceColonnaTabellaChiamate.DATA_ANNULLAMENTO, IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ANNULLAMENTO
                                                                                'carico dal database solo se non già fatto in precedenza
                                                                                If SwLeggiValoreColonnaDataAnnullamento Then

                                                                                    'forzo la lettura da database di questi campi, nonostante non abbiano nelle vB delle proprietà
                                                                                    'dedicate, siamo costretti a farlo perché queste informazioni sono ereditate dagli aggregati associati
                                                                                    'attenzione che comunque anche facendo così viene caricato per la chiamata, anche se non rientrasse in questo
                                                                                    'aggregato. In aggiunta sul form 2101 abbiamo perso la possibilità di forzare la lettura dal database delle
                                                                                    'informazioni univoche dalla singola chiamata e tutte queste informazioni sono diventate anch'esse ereditate da relazioni 0..1
                                                                                    '(tipologie gruppo 3)
                                                                                    SwLeggiValoreColonnaDataAnnullamento = False

                                                                                    j += 1
                                                                                    'data e ora annullamento
                                                                                    Try
                                                                                        OggettoChiamataCorrente.DataAnnullamento = Risultato.GetDateTime(j)
                                                                                    Catch Errore As Exception
                                                                                        OggettoChiamataCorrente.DataAnnullamento = DATA_DUMMY
                                                                                    End Try


                                                                                    j += 1
                                                                                    'login dell'operatore che ha eseguito l'annullamento
                                                                                    Try
                                                                                        OggettoChiamataCorrente.LoginOperatoreAnnullamento = Risultato.GetString(j).Trim
                                                                                    Catch Errore As Exception
                                                                                        If OggettoChiamataCorrente.DataAnnullamento <> DATA_DUMMY Then
                                                                                            OggettoChiamataCorrente.LoginOperatoreAnnullamento = "---\---"
                                                                                        Else
                                                                                            OggettoChiamataCorrente.LoginOperatoreAnnullamento = ""
                                                                                        End If
                                                                                    End Try

                                                                                End If
                                                                            ' A single column. A NULL becomes DATA_DUMMY.
                                                                            Case IndiceColonnaTabellaChiamate.DATA_PRIMA_LAVORAZIONE
                                                                                j += 1
                                                                                'data e ora prima lavorazione
                                                                                Try
                                                                                    OggettoChiamataCorrente.DataPrimaLavorazione = Risultato.GetDateTime(j)
                                                                                Catch Errore As Exception
                                                                                    OggettoChiamataCorrente.DataPrimaLavorazione = DATA_DUMMY
                                                                                End Try
                                                                            ' A single-member group, as in the open list.
                                                                            Case IndiceColonnaTabellaChiamate.DATA_LAVORAZIONE_CORRENTE
                                                                                'carico dal database solo se non già fatto in precedenza
                                                                                If SwLeggiValoreColonnaDataLavorazioneCorrente Then

                                                                                    'forzo la lettura da database di questi campi, nonostante non abbiano nelle vB delle proprietà
                                                                                    'dedicate, siamo costretti a farlo perché queste informazioni sono ereditate dagli aggregati associati
                                                                                    'attenzione che comunque anche facendo così viene caricato per la chiamata, anche se non rientrasse in questo
                                                                                    'aggregato. In aggiunta sul form 2101 abbiamo perso la possibilità di forzare la lettura dal database delle
                                                                                    'informazioni univoche dalla singola chiamata e tutte queste informazioni sono diventate anch'esse ereditate da relazioni 0..1
                                                                                    '(tipologie gruppo 3)
                                                                                    SwLeggiValoreColonnaDataLavorazioneCorrente = False

                                                                                    j += 1
                                                                                    'data e ora ultima lavorazione
                                                                                    Try
                                                                                        OggettoChiamataCorrente.DataLavorazioneCorrente = Risultato.GetDateTime(j)
                                                                                    Catch Errore As Exception
                                                                                        OggettoChiamataCorrente.DataLavorazioneCorrente = DATA_DUMMY
                                                                                    End Try

                                                                                End If
                                                                            ' int seconds, read with no Try.
                                                                            Case IndiceColonnaTabellaChiamate.DURATA_LAVORAZIONE
                                                                                j += 1
                                                                                'durata della lavorazione
                                                                                OggettoChiamataCorrente.SecondiLavorazioneTotali = Risultato.GetInt32(j)
                                                                            ' In this closed-list branch the three solution
                                                                            ' GUIDs are read with no Try. A NULL in any of them
                                                                            ' ends loading at this row through the outer Catch,
                                                                            ' where the open list stores GUID_NULLO instead.
                                                                            Case IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_SOLUZIONE1, IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_SOLUZIONE2, IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_SOLUZIONE3
                                                                                'carico dal database solo se non già fatto in precedenza
                                                                                If SwLeggiValoreColonnaSoluzione Then

                                                                                    'forzo la lettura da database di questi campi, nonostante non abbiano nelle vB delle proprietà
                                                                                    'dedicate, siamo costretti a farlo perché queste informazioni sono ereditate dagli aggregati associati
                                                                                    'attenzione che comunque anche facendo così viene caricato per la chiamata, anche se non rientrasse in questo
                                                                                    'aggregato. In aggiunta sul form 2101 abbiamo perso la possibilità di forzare la lettura dal database delle
                                                                                    'informazioni univoche dalla singola chiamata e tutte queste informazioni sono diventate anch'esse ereditate da relazioni 0..1
                                                                                    '(tipologie gruppo 3)
                                                                                    SwLeggiValoreColonnaSoluzione = False

                                                                                    j += 1
                                                                                    'tipo della soluzione utilizzata
                                                                                    OggettoChiamataCorrente.SIDTipoSoluzione1 = Risultato.GetGuid(j)

                                                                                    j += 1
                                                                                    OggettoChiamataCorrente.SIDTipoSoluzione2 = Risultato.GetGuid(j)

                                                                                    j += 1
                                                                                    OggettoChiamataCorrente.SIDTipoSoluzione3 = Risultato.GetGuid(j)

                                                                                End If
                                                                            ' A NULL solution note becomes an empty string.
                                                                            Case IndiceColonnaTabellaChiamate.NOTE_SOLUZIONE
                                                                                j += 1
                                                                                'note sulla soluzione utilizzata
                                                                                Try
                                                                                    OggettoChiamataCorrente.NoteSoluzione = Risultato.GetString(j).Trim
                                                                                Catch errore As Exception
                                                                                    OggettoChiamataCorrente.NoteSoluzione = ""
                                                                                End Try
                                                                            ' Two columns: evaluation date, then login.
                                                                            Case IndiceColonnaTabellaChiamate.DATA_VALUTAZIONE, IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_VALUTAZIONE
                                                                                'carico dal database solo se non già fatto in precedenza
                                                                                If SwLeggiValoreColonnaDataValutazione Then

                                                                                    'forzo la lettura da database di questi campi, nonostante non abbiano nelle vB delle proprietà
                                                                                    'dedicate, siamo costretti a farlo perché queste informazioni sono ereditate dagli aggregati associati
                                                                                    'attenzione che comunque anche facendo così viene caricato per la chiamata, anche se non rientrasse in questo
                                                                                    'aggregato. In aggiunta sul form 2101 abbiamo perso la possibilità di forzare la lettura dal database delle
                                                                                    'informazioni univoche dalla singola chiamata e tutte queste informazioni sono diventate anch'esse ereditate da relazioni 0..1
                                                                                    '(tipologie gruppo 3)
                                                                                    SwLeggiValoreColonnaDataValutazione = False

                                                                                    j += 1
                                                                                    'data e ora in cui i chiamante ha effettuato la valutazione
                                                                                    Try
                                                                                        OggettoChiamataCorrente.DataValutazione = Risultato.GetDateTime(j)
                                                                                    Catch Errore As Exception
                                                                                        OggettoChiamataCorrente.DataValutazione = DATA_DUMMY
                                                                                    End Try

                                                                                    j += 1
                                                                                    'login dell'operatore che ha proceduto alla valutazione
                                                                                    Try
                                                                                        OggettoChiamataCorrente.LoginOperatoreValutazione = Risultato.GetString(j).Trim
                                                                                    Catch Errore As Exception
                                                                                        If OggettoChiamataCorrente.DataValutazione <> DATA_DUMMY Then
                                                                                            OggettoChiamataCorrente.LoginOperatoreValutazione = "---\---"
                                                                                        Else
                                                                                            OggettoChiamataCorrente.LoginOperatoreValutazione = ""
                                                                                        End If
                                                                                    End Try
                                                                                End If
                                                                            ' A NULL evaluation is stored as 0.
                                                                            Case IndiceColonnaTabellaChiamate.VALUTAZIONE
                                                                                j += 1
                                                                                'valutazione da 0 a 100 lasciataa dal chiamante
                                                                                Try
                                                                                    OggettoChiamataCorrente.Valutazione = Risultato.GetByte(j)
                                                                                Catch Errore As Exception
                                                                                    OggettoChiamataCorrente.Valutazione = 0
                                                                                End Try
                                                                            ' A NULL external code becomes an empty string.
                                                                            Case IndiceColonnaTabellaChiamate.CODICE_CHIAMATA_ESTERNA
                                                                                j += 1
                                                                                'codice della chiamata esterna
                                                                                Try
                                                                                    OggettoChiamataCorrente.CodiceChiamataEsterna = Risultato.GetString(j).Trim
                                                                                Catch Errore As Exception
                                                                                    OggettoChiamataCorrente.CodiceChiamataEsterna = ""
                                                                                End Try
                                                                            ' A NULL activity deadline becomes DATA_DUMMY.
                                                                            Case IndiceColonnaTabellaChiamate.DATA_SCADENZA_ATTIVITA
                                                                                j += 1
                                                                                'data di scadenza dell'attività
                                                                                Try
                                                                                    OggettoChiamataCorrente.DataScadenzaAttività = Risultato.GetDateTime(j)
                                                                                Catch Errore As Exception
                                                                                    OggettoChiamataCorrente.DataScadenzaAttività = DATA_DUMMY
                                                                                End Try
                                                                            ' tinyint read with no Try.
                                                                            Case IndiceColonnaTabellaChiamate.PERCENTUALE_COMPLETAMENTO
                                                                                j += 1
                                                                                'percentuale di completamento della chiamata insierita dall'operatore
                                                                                OggettoChiamataCorrente.PercentualeCompletamento = Risultato.GetByte(j)
                                                                            ' Two columns: modification date, then login.
                                                                            Case IndiceColonnaTabellaChiamate.DATA_MODIFICA, IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_MODIFICA
                                                                                'carico dal database solo se non già fatto in precedenza
                                                                                If SwLeggiValoreColonnaDataModifica Then

                                                                                    'forzo la lettura da database di questi campi, nonostante non abbiano nelle vB delle proprietà
                                                                                    'dedicate, siamo costretti a farlo perché queste informazioni sono ereditate dagli aggregati associati
                                                                                    'attenzione che comunque anche facendo così viene caricato per la chiamata, anche se non rientrasse in questo
                                                                                    'aggregato. In aggiunta sul form 2101 abbiamo perso la possibilità di forzare la lettura dal database delle
                                                                                    'informazioni univoche dalla singola chiamata e tutte queste informazioni sono diventate anch'esse ereditate da relazioni 0..1
                                                                                    '(tipologie gruppo 3)
                                                                                    SwLeggiValoreColonnaDataModifica = False

                                                                                    j += 1
                                                                                    'data e ora in cui è stato modificato lìaggregato
                                                                                    Try
                                                                                        OggettoChiamataCorrente.DataModifica = Risultato.GetDateTime(j)
                                                                                    Catch Errore As Exception
                                                                                        OggettoChiamataCorrente.DataModifica = DATA_DUMMY
                                                                                    End Try

                                                                                    j += 1
                                                                                    'login dell'operarore che ha proceduto alla modifica
                                                                                    Try
                                                                                        OggettoChiamataCorrente.LoginOperatoreModifica = Risultato.GetString(j).Trim
                                                                                    Catch Errore As Exception
                                                                                        If OggettoChiamataCorrente.DataModifica <> DATA_DUMMY Then
                                                                                            OggettoChiamataCorrente.LoginOperatoreModifica = "---\---"
                                                                                        Else
                                                                                            OggettoChiamataCorrente.LoginOperatoreModifica = ""
                                                                                        End If
                                                                                    End Try
                                                                                End If
                                                                            ' The three limit dates turn a NULL into DATA_DUMMY.
                                                                            Case IndiceColonnaTabellaChiamate.DATA_RESPONSE_LIMITE
                                                                                j += 1
                                                                                'data e ora della presa in carico limite
                                                                                Try
                                                                                    OggettoChiamataCorrente.DataResponseLimite = Risultato.GetDateTime(j)
                                                                                Catch Errore As Exception
                                                                                    OggettoChiamataCorrente.DataResponseLimite = DATA_DUMMY
                                                                                End Try
                                                                            Case IndiceColonnaTabellaChiamate.DATA_START_PROCESSING_LIMITE
                                                                                j += 1
                                                                                'data e ora limite di inizio lavorazione
                                                                                Try
                                                                                    OggettoChiamataCorrente.DataStartProcessingLimite = Risultato.GetDateTime(j)
                                                                                Catch Errore As Exception
                                                                                    OggettoChiamataCorrente.DataStartProcessingLimite = DATA_DUMMY
                                                                                End Try
                                                                            Case IndiceColonnaTabellaChiamate.DATA_FIX_LIMITE
                                                                                j += 1
                                                                                'data e ora limite di fix
                                                                                Try
                                                                                    OggettoChiamataCorrente.DataFixLimite = Risultato.GetDateTime(j)
                                                                                Catch Errore As Exception
                                                                                    OggettoChiamataCorrente.DataFixLimite = DATA_DUMMY
                                                                                End Try

                                                                        End Select
                                                                    End If
                                                                End If
                                                            Next
                                                    End Select

                                                    'ALLA FINE AGGIUNGO IL RECORD ALLA TABELLA
                                                    Select Case TipoElencoCorrente_internal
                                                        ' Each row goes into the grid as soon as it is read,
                                                        ' so rows appear while loading continues. They
                                                        ' remain if a later row fails. The two lists differ
                                                        ' only in the last argument.
                                                        Case TipoElencoChiamate.CHIAMATE_APERTE
                                                            'qui nasce l'oggetto grafico e lo inserisce nella griglia
                                                            AggiungiOModificaRigaTabellaChiamata(-1, OggettoChiamataCorrente, True)
                                                        Case TipoElencoChiamate.CHIAMATE_CHIUSE
                                                            'qui nasce l'oggetto grafico e lo inserisce nella griglia
                                                            AggiungiOModificaRigaTabellaChiamata(-1, OggettoChiamataCorrente, False)
                                                    End Select

                                                    'incremento del progress bar
                                                    NumeroChiamateCaricate += 1

                                                    ' After a close request, neither the bar nor the
                                                    ' title is updated for the rows still being read.
                                                    If SwRichiestaChiusuraForm_internal = False Then
                                                        ' Setting ProgressBar.Value above Maximum throws
                                                        ' ArgumentOutOfRangeException, so the bar is moved
                                                        ' only while the loaded count is within the counted
                                                        ' total. If the count query returns fewer rows than
                                                        ' the data query, loading still goes on. Example:
                                                        ' count 100, data 103 rows. Rows 101 to 103 are
                                                        ' added, the bar stays at 100, and the elapsed time
                                                        ' in the title stops updating from row 101 on.
                                                        If NumeroChiamateCaricate <= ProgressBarCaricamentoDati_internal.Maximum Then

                                                            'incremento del progress bar
                                                            ProgressBarCaricamentoDati_internal.Value = CInt(NumeroChiamateCaricate)
                                                            ' The title shows the elapsed time of the whole data
                                                            ' phase in mm:ss.
                                                            StringaTempoScorso = Strings.Right("00" & TempoCorrente.Elapsed.Minutes, 2)
                                                            StringaTempoScorso = StringaTempoScorso & ":" & Strings.Right("00" & TempoCorrente.Elapsed.Seconds, 2)
                                                            Me.Text = My.Resources.Elenco_ticket & " - " & My.Resources.Caricamento_in_corso & " (" & StringaTempoScorso & ")"
                                                        End If
                                                    End If

                                                End With

                                            End While

                                        Catch Errore As Exception
                                            ' When i points at a column of the display order, the
                                            ' message names that grid column; otherwise only the
                                            ' error and the list type are shown. The exception ends
                                            ' the While loop at the current row. Rows already
                                            ' passed to AggiungiOModificaRigaTabellaChiamata stay
                                            ' in the grid, and the reader is still closed below.
                                            Try
                                                If TipoElencoCorrente_internal = TipoElencoChiamate.CHIAMATE_APERTE Then
                                                    MsgBox(Errore.Message & " - " & TipoElencoCorrente_internal.ToString & " - " & TabellaChiamateAperte_internal.ColonnaPerOrdine(i).IndiceColonna.ToString, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                                Else
                                                    ' The closed list reports the failing grid column
                                                    ' the same way, through its own column table.
                                                    MsgBox(Errore.Message & " - " & TipoElencoCorrente_internal.ToString & " - " & TabellaChiamateChiuse_internal.ColonnaPerOrdine(i).IndiceColonna.ToString, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                                End If
                                            Catch
                                                MsgBox(Errore.Message & " - " & TipoElencoCorrente_internal.ToString, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                            End Try
                                        End Try

                                    End If
                                    'CHIUSURA DEL RESULTSET
                                    Try
                                        ' Errors while closing the reader are ignored, so the
                                        ' connection close and the final steps below still run.
                                        .Close()
                                    Catch Errore As Exception
                                    End Try
                                End With
                            Else
                                ' Shown only when all three data attempts failed, with the last
                                ' attempt's message.
                                MsgBox(MsgErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            End If

                        End If

                    End If

                End If

            End If

            'chiusura della connessione
            'ricordarsi di deallocare la classe comando, spesso causa gli altri errori se ci sono già più connessioni aperte su un DB
            Connessione.Close()

            'se siamo ancora in elaborazione procediamo con la sistemazione delle colonne nel valore di default iniziale
            'altrimenti essendo form chiuso bisogna solo fermare il timer
            If SwRichiestaChiusuraForm_internal = False Then

                'ora che ho caricato forzo le colonne nella loro grandezza iniziale ed automatica
                GrigliaDatiVB.AutoResizeColumns()

                ' The final title reports the rows actually added to the grid, not the value
                ' returned by the count query.
                Me.Text = TitoloFinestra_internal & " (" & NumeroChiamateCaricate & " " & My.Resources.Elementi.ToLower & ")"
                ' The bar is hidden only when the form is staying open.
                ProgressBarCaricamentoDati_internal.Visible = False
            End If

            ' The stopwatch is stopped whether or not a close was requested.
            TempoCorrente.Stop()

            'se ho provenienza da ricerche standard in tempo reale, qui basta controllare quante chiamate ho per valutare se chiudere direttamente
            'il form e posizionare il focus sulla stessa chiamata in altro modo
            If SwMostraSchedaAutomatica_internal = True Then
                ' Only a search that finds exactly one ticket opens it directly. Zero rows, or
                ' more than one, close the list and show the not-found message. The ticket is
                ' taken from SelectedRows(0), so this relies on the single row being selected, and
                ' on its Tag holding a PuntatoreOggettoTicket.
                If GrigliaDatiVB.Rows.Count = 1 Then
                    ' Pending messages are processed before the ticket is opened.
                    Application.DoEvents()
                    MostraOggettoTicket(CType(GrigliaDatiVB.SelectedRows.Item(0).Tag, PuntatoreOggettoTicket))
                Else
                    ' The list closes before the message box, so the message appears with the list
                    ' already gone.
                    Me.Close()
                    MsgBox(My.Resources.La_chiamata_di_assistenza_specificata_non_esiste_o_non_si_possiedono_sufficienti_diritti_per_visualizzarla, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                End If
                ' The flag is cleared so that a later reload of this form neither opens a ticket
                ' nor closes the form on its own.
                SwMostraSchedaAutomatica_internal = False
            End If

        End If

        'fine esecuzione del caricamento
        SwCaricamentoGrigliaDatiInEsecuzione_internal = False

    End Sub

#End Region

End Class
