' Fills the form's ticket grid with open or closed calls, chosen by TipoElencoCorrente_internal. A
' count query sizes the progress bar, then the data query is read row by row, both through
' BeginExecuteReader/EndExecuteReader on one SqlConnection while Application.DoEvents keeps the
' window responsive. Each query falls back to a first-level and then a second-level variant when
' the previous one fails. The header and SQL-builder calls must run first, since the row loop
' reads reader columns by position in the order of the visible grid columns. Shared form flags
' block re-entry, stop work when the form closes, and may open a single result.
Imports LanleRix.StoredProcedures
Imports LanleRix.DBM
Imports System.Data.SqlClient
Imports System.IO.IsolatedStorage
Imports LanleRix.IconeHardware
Imports LanleRix.ConfigurazioneConnettore
Imports LanleRix.ModuliComuni

Partial Public Class FormElencoChiamateEreditato350
    Inherits FormElencoChiamateEreditatoGenerico

#Region " Metodi per il caricamento dei Dati"

    ''' <summary>
    ''' Overrides the base-class loader and returns nothing. Problems reach the user only through
    ''' message boxes, so callers see the outcome in GrigliaDatiVB, the window title and the
    ''' progress bar. Because the method pumps messages many times, user actions such as closing the
    ''' form can run in the middle of it. That is why SwRichiestaChiusuraForm_internal is checked
    ''' again at the data wait loops and for every row.
    ''' </summary>
    Public Overrides Sub CaricaTabellaStoricoChiamateAsincrona()
        ' One connection carries both the count and the data command; it is opened once and closed
        ' once near the end, on the success path only.
        Dim Sqlcnn As SqlConnection
        ' Count command; a new instance replaces it at each fallback level, all on the same
        ' connection.
        Dim SqlCmdCount As SqlCommand
        ' Data command, likewise replaced per fallback level. Only the main one gets the unlimited
        ' timeout set further down.
        Dim SqlCmd As SqlCommand
        ' Starts as Nothing and is reassigned by each successful EndExecuteReader. The same
        ' variable holds first the count reader and then the data reader, and the count reader is
        ' closed before the data command starts.
        Dim SqlDtr As SqlDataReader = Nothing
        ' Error flag threaded through the whole method: each step below runs only while it is
        ' False. Each fallback level clears it before retrying, so after a fallback ladder it
        ' reflects only the outcome of the last attempt.
        Dim SwErrore As Boolean
        ' Text shown to the user on failure. The count ladder appends each new failure after ' -
        ' ', while the data-query ladder overwrites it with the latest exception message.
        Dim StringaErrore As String
        ' Handle of the pending asynchronous command. When a fallback BeginExecuteReader throws,
        ' this variable still points at the previous, already completed operation, so the wait
        ' loop that follows ends at once.
        Dim AsyncResult As IAsyncResult
        ' Row total from the count query. It is read as Int32 and then given to the progress bar
        ' Maximum and to the saved copy of that maximum.
        Dim ContaChiamate As Int64 = 0
        ' Counts the rows handed to the grid. It drives the progress bar value, the DoEvents
        ' cadence inside the read loop and the item count in the final title, and stays 0 when no
        ' data row is read.
        Dim ProgressivoChiamataCorrente As Long
        ' Loop variable over grid column positions. The outer Catch of the read loop also reads
        ' it, to report the grid column being handled when a read failed.
        Dim IndiceColonnaVB As Integer
        ' Per-row buffer filled from the reader and passed to the grid. It is never cleared
        ' between rows, so a field whose grid column is hidden keeps whatever an earlier row, or
        ' the declaration, left in it.
        Dim Chiamata As OggettoChiamata350

        ' Measures the loading time shown as the 'mm:ss' suffix of the title. It is started when
        ' the data query is sent and stopped after the grid has been filled.
        Dim OraStart As New Stopwatch
        ' Latest 'mm:ss' string built from the stopwatch, reused by every title update.
        Dim OraCaricamento As String = ""

        ' Reader column cursor. Each optional read increments it first and then reads, so after
        ' the five fixed leading columns, at positions 0 to 4, the first optional column is read
        ' at position 5.
        Dim IndiceColonna As Integer = 0

        ' Row Tag of the single result, used only by the automatic ticket display at the end of
        ' the method.
        Dim PuntatoreElenco As LanleRix.StoredProcedures.PuntatoreOggettoTicket

        ' One flag per group of grid columns that share reader columns. Each flag is set back to
        ' True at the start of every row and cleared when its group is read, so a group is taken
        ' from the reader only once per row even when several of its grid columns are visible.
        Dim SwAggiungiType, SwAggiungiDataApertura _
        , SwAggiungiDataChiusura, SwAggiungiDataSospensione _
        , SwAggiungiDataAnnullamento _
        , SwAggiungiDataLavorazioneCorrente, SwAggiungiDataValutazione _
        , SwAggiungiDataModifica, SwAggiungiDataPrimaAssegnazione _
        , SwAggiungiContratto, SwAggiungiStatoPostazione, SwAggiungiTipoProblema _
        , SwAggiungiTipoSoluzione As Boolean


        'Variabile da usare per verificare che un metodo non sia chiamato due volte o che non si tenti di inviare più commandi all'SQLDataReader mentre è già in esecuzione ShowDialog
        If SwCaricamentoGrigliaDatiInEsecuzione_internal = True Then
            ' The method pumps messages through Application.DoEvents, so a click or another event
            ' handler can call it again while a reader is still open on the connection. This guard
            ' refuses the second call instead of starting a parallel load.
            MsgBox(My.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, MsgBoxStyle.Critical, My.Resources.Attenzione)
            ' Leaves without touching the running flag, so the load already in progress keeps
            ' ownership of it and clears it itself when it finishes.
            Exit Sub
        End If

        ' Marks the load as running. It is cleared only at the very end, after the connection is
        ' closed and the optional automatic opening has run.
        SwCaricamentoGrigliaDatiInEsecuzione_internal = True

        ' A fresh Icone instance is created for every load and stored in Icone_internal, so any
        ' row-building code that uses it starts from a new object each time.
        Icone_internal = New LanleRix.IconeHardware.Icone
        ' Empties the grid first, so a reload replaces the previous result instead of appending to
        ' it. The row-count test of the automatic opening at the end depends on this.
        GrigliaDatiVB.Rows.Clear()
        ' Only the two list types below set up headers and SQL. Any other value leaves the grid
        ' columns and the Stringa..._internal fragments exactly as they were before this call.
        Select Case TipoElencoCorrente_internal
            Case TipoElencoChiamate.CHIAMATE_APERTE
                ' i commenti sui campi non utilizzati sono eliminati nella sub per mantenere più leggibile il codice
                Me.AggiungiTestataTabellaChiamateAperte()
                ' Must follow the header call. The row loop below reads reader columns in the
                ' order of the visible grid columns, so the SQL fragments left in the
                ' Stringa..._internal fields have to select those columns in that same order.
                Me.CaricaStringheSQLTabellaChiamateAperte()

            Case TipoElencoChiamate.CHIAMATE_CHIUSE
                ' come sopra
                Me.AggiungiTestataTabellaChiamateChiuse()
                ' Same order requirement as for open calls: headers first, then SQL fragments that
                ' select the visible closed-call columns in grid order.
                Me.CaricaStringheSQLTabellaChiamateChiuse()

        End Select
        ' le operazioni del caricamento possono essere delegate alle funzioni header+footer, che a loro volta possono prelevare informazioni delle colonne per crearsi le proprie query
        ' ad esempio le stringhe SQL per contare e caricare le chiamate sono composte da Header+Footer:

        StringaCountSQL_internal = StringaCountSQL_internal & StringaFromSQL_internal & StringaJoinSQL_internal & StringaWhereSQL_internal
        ' Each of these statements appends FROM, JOIN and WHERE to the count header already held
        ' in the variable, so the builder call above must have put a fresh header there. If the
        ' variable kept its previous value, a second load would repeat the clauses. The
        ' first-level fallback uses its own FROM/JOIN/WHERE set rather than the main one.
        StringaCountSQLFallBackPrimoLivello_internal = StringaCountSQLFallBackPrimoLivello_internal & StringaFromSQLFallBackPrimoLivello_internal & StringaJoinSQLFallBackPrimoLivello_internal & StringaWhereSQLFallBackPrimoLivello_internal
        ' Second-level count fallback, composed the same way from its own fragments. It is tried
        ' only if both the main and the first-level count queries fail.
        StringaCountSQLFallBackSecondoLivello_internal = StringaCountSQLFallBackSecondoLivello_internal & StringaFromSQLFallBackSecondoLivello_internal & StringaJoinSQLFallBackSecondoLivello_internal & StringaWhereSQLFallBackSecondoLivello_internal

        ' Data query text: the same FROM/JOIN/WHERE as the count plus the ORDER fragment. Row
        ' order matters only here, because the count returns a single value.
        StringaQuerySQL_internal = StringaQuerySQL_internal & StringaFromSQL_internal & StringaJoinSQL_internal & StringaWhereSQL_internal & StringaOrderSQL_internal
        ' First-level data fallback, built like the main query from its own fragment set,
        ' including its own ORDER clause.
        StringaQuerySQLFallBackPrimoLivello_internal = StringaQuerySQLFallBackPrimoLivello_internal & StringaFromSQLFallBackPrimoLivello_internal & StringaJoinSQLFallBackPrimoLivello_internal & StringaWhereSQLFallBackPrimoLivello_internal & StringaOrderSQLFallBackPrimoLivello_internal
        ' Second-level data fallback. The count ladder and the data ladder step down
        ' independently, so a load can count with the main text and still read its rows with a
        ' fallback text.
        StringaQuerySQLFallBackSecondoLivello_internal = StringaQuerySQLFallBackSecondoLivello_internal & StringaFromSQLFallBackSecondoLivello_internal & StringaJoinSQLFallBackSecondoLivello_internal & StringaWhereSQLFallBackSecondoLivello_internal & StringaOrderSQLFallBackSecondoLivello_internal

        ' One connection is opened for both queries. Commands on it run one at a time, which is
        ' why the count reader is closed before the data command starts.
        Sqlcnn = New SqlConnection(LogiXSP_internal.StringaConnessioneAsincrona(NomeServer, NomeDataBase))

        Try

            ' Open is synchronous and can hold the UI while the server is reached. Only the
            ' queries themselves run asynchronously.
            Sqlcnn.Open()

        Catch ex As Exception

            ' On failure the whole load is skipped. The Close call near the end sits inside the
            ' success branch, so it is not reached here, while the running flag is still cleared
            ' at the end.
            SwErrore = True
            StringaErrore = ex.Message
            ' Shown at once, because no fallback exists for the connection itself.
            MsgBox(StringaErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)

        End Try

        If SwErrore = False Then

            ' This count command keeps the SqlCommand default CommandTimeout of 30 seconds, unlike
            ' the main data command, which gets no limit.
            SqlCmdCount = New SqlCommand(StringaCountSQL_internal, Sqlcnn)

            Try

                ' Returns at once with an IAsyncResult. Server-side errors in the statement
                ' normally surface only at EndExecuteReader, so this Catch mainly sees failures to
                ' start the command.
                AsyncResult = SqlCmdCount.BeginExecuteReader()

            Catch ex As Exception

                ' A start failure of the main count command is reported immediately and skips
                ' everything else, including the count fallbacks and the data query.
                SwErrore = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)

            End Try

            If Not SwErrore Then

                ' Lets pending window messages run right after the command is sent, so the form
                ' can repaint before the wait begins.
                Application.DoEvents()

                ' Busy wait that pumps messages until the count query completes. It does not look
                ' at SwRichiestaChiusuraForm_internal, so closing the form does not end this
                ' particular wait.
                While Not AsyncResult.IsCompleted

                    Application.DoEvents()

                End While

                Try

                    ' Collects the count reader. An SQL error in the count text is raised here and
                    ' sends the method down the fallback ladder instead of showing a message.
                    SqlDtr = SqlCmdCount.EndExecuteReader(AsyncResult)

                Catch ex As Exception

                    ' Recorded without a message box, because the fallbacks get a chance first;
                    ' the text is kept so later failures can be appended to it.
                    SwErrore = True
                    StringaErrore = ex.Message

                End Try

                ' Count fallback ladder: on failure the flag is cleared and the first-level text
                ' is tried, then the second-level one. Error texts accumulate, for example three
                ' failures give 'err1 - err2 - err3' in StringaErrore.
                If SwErrore = True Then

                    SwErrore = False

                    ' Reuses the same open connection. The failed attempt never produced a reader,
                    ' so nothing has to be closed before the new command is created.
                    SqlCmdCount = New SqlCommand(StringaCountSQLFallBackPrimoLivello_internal, Sqlcnn)
                    Try
                        AsyncResult = SqlCmdCount.BeginExecuteReader()
                    Catch ex As Exception
                        SwErrore = True
                        ' Start failures are appended as well, so the accumulated text lists every
                        ' failed attempt of the count ladder in order.
                        StringaErrore = StringaErrore & " - " & ex.Message
                    End Try
                    ' If BeginExecuteReader threw just above, AsyncResult still refers to the
                    ' completed earlier attempt. The loop below then falls straight through, and
                    ' the check after it skips EndExecuteReader.
                    Application.DoEvents()
                    While Not AsyncResult.IsCompleted

                        Application.DoEvents()

                    End While

                    ' EndExecuteReader is called only for a command that this level actually
                    ' started, never with the handle left over from an earlier command.
                    If SwErrore = False Then
                    Try

                        SqlDtr = SqlCmdCount.EndExecuteReader(AsyncResult)

                    Catch ex As Exception

                        SwErrore = True
                        StringaErrore = StringaErrore & " - " & ex.Message

                    End Try
                    End If

                    ' Second and last count fallback. If it fails too, SwErrore stays True and the
                    ' block that would read the count and run the data query is skipped entirely,
                    ' so the grid remains empty.
                    If SwErrore = True Then

                        SwErrore = False

                        ' Built from the second-level count text assembled at the top of the
                        ' method, on the same connection.
                        SqlCmdCount = New SqlCommand(StringaCountSQLFallBackSecondoLivello_internal, Sqlcnn)
                        Try
                            AsyncResult = SqlCmdCount.BeginExecuteReader()
                        Catch ex As Exception
                            SwErrore = True
                            StringaErrore = StringaErrore & " - " & ex.Message
                        End Try
                        ' Same immediate fall-through as in the first fallback when the start of
                        ' this command threw.
                        Application.DoEvents()
                        While Not AsyncResult.IsCompleted

                            Application.DoEvents()

                        End While

                        ' Same guard as in the first fallback: EndExecuteReader is skipped when
                        ' this command never started.
                        If SwErrore = False Then
                        Try

                            SqlDtr = SqlCmdCount.EndExecuteReader(AsyncResult)

                        Catch ex As Exception

                            SwErrore = True
                            StringaErrore = StringaErrore & " - " & ex.Message

                        End Try
                        End If

                    End If

                End If

                ' Reached only when one of the three count queries produced a reader. The progress
                ' bar is sized from it before the data query is sent.
                If SwErrore = False Then

                    With SqlDtr

                        ' The count query is expected to return one row with the total in its
                        ' first column. With no row the maximum becomes 0, and the Maximum check
                        ' in the read loop then skips every per-row progress update.
                        If .HasRows = True Then

                            .Read()
                            ' GetInt32 requires the first column to be an SQL int, as COUNT(*)
                            ' returns. There is no Catch around this read.
                            ContaChiamate = .GetInt32(0)
                            ' A count of 1500 gives a bar running from 0 to 1500, advanced by one
                            ' for each row read.
                            ProgressBarCaricamentoDati_internal.Maximum = ContaChiamate
                            ' Saved copy of the maximum. The read loop writes it back into the bar
                            ' before every row.
                            ProgressBarMaximumSalvato_internal = ContaChiamate

                        Else

                            ProgressBarCaricamentoDati_internal.Maximum = 0
                            ProgressBarMaximumSalvato_internal = 0

                        End If

                        ' Closes the count reader before the data command runs. An open reader on
                        ' the same connection would make the next command on it fail, so this
                        ' Close must stay ahead of the new SqlCommand.
                        .Close()

                    End With

                    ' Main data query. On success its reader feeds the row loop; otherwise the two
                    ' fallback texts are tried in order.
                    SqlCmd = New SqlCommand(StringaQuerySQL_internal, Sqlcnn)
                    ' 0 means no time limit, so a slow list query is never cut off by the client.
                    ' The fallback commands created later do not set this and keep the 30-second
                    ' default.
                    SqlCmd.CommandTimeout = 0

                    Try

                        ' Only a failure to start is caught here, and it is shown at once.
                        ' Execution errors appear at EndExecuteReader and lead to the fallbacks.
                        AsyncResult = SqlCmd.BeginExecuteReader()

                    Catch ex As Exception

                        ' As with the count, a start failure of the main data command skips its
                        ' fallbacks and reports the error immediately.
                        SwErrore = True
                        MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)

                    End Try

                    If SwErrore = False Then

                        Application.DoEvents()

                        ' Title announces that loading is in progress; the elapsed time is
                        ' appended once the wait loop ticks.
                        Me.Text = My.Resources.Elenco_ticket & " - " & My.Resources.Caricamento_in_corso

                        ' Started only now, so the time shown covers the data query and the row
                        ' loading, not the count query.
                        OraStart.Start()

                        ' Also stops when the form asks to close. In that case EndExecuteReader is
                        ' never called, no row is read and the method goes straight on to close
                        ' the connection.
                        While Not AsyncResult.IsCompleted And SwRichiestaChiusuraForm_internal = False
                            'Ogni 500 msec circa ho un match col resto
                            If (OraStart.ElapsedMilliseconds Mod 500) = 0 Then

                                ' Builds 'mm:ss' by prefixing '00' and keeping the last two
                                ' characters: 3 minutes and 7 seconds give '03:07'.
                                ' Elapsed.Minutes is only the minutes component, 0 to 59, so 75
                                ' minutes show as '15'.
                                OraCaricamento = Strings.Right("00" & OraStart.Elapsed.Minutes, 2)
                                OraCaricamento = OraCaricamento & ":" & Strings.Right("00" & OraStart.Elapsed.Seconds, 2)
                                ' Title becomes the list label, the loading text and the '(mm:ss)'
                                ' suffix.
                                Me.Text = My.Resources.Elenco_ticket & " - " & My.Resources.Caricamento_in_corso & " (" & OraCaricamento & ")"

                                ' This DoEvents is the only message pumping inside the wait loop.
                                ' The window therefore responds only on passes where the
                                ' exact-multiple test matches, such as 1000 ms; on a pass at 1001
                                ' ms the loop spins without processing input.
                                Application.DoEvents()

                            End If

                        End While

                        ' Skips reading entirely when the form is closing. The pending command is
                        ' abandoned, and the connection is closed further down.
                        If SwRichiestaChiusuraForm_internal = False Then

                            Try

                                ' Server-side errors of the main data query surface here and start
                                ' the first fallback.
                                SqlDtr = SqlCmd.EndExecuteReader(AsyncResult)

                            Catch ex As Exception

                                SwErrore = True
                                StringaErrore = ex.Message

                            End Try

                            ' Data fallback ladder. Unlike the count ladder, StringaErrore is
                            ' replaced at each failure, so the message shown at the end holds only
                            ' the last error.
                            If SwErrore = True Then

                                SwErrore = False

                                ' New command on the same connection with the first-level text;
                                ' CommandTimeout is left at its default here.
                                SqlCmd = New SqlCommand(StringaQuerySQLFallBackPrimoLivello_internal, Sqlcnn)
                                Try
                                    AsyncResult = SqlCmd.BeginExecuteReader()
                                Catch ex As Exception
                                    SwErrore = True
                                    StringaErrore = ex.Message
                                End Try
                                ' If starting the command threw, AsyncResult is still the
                                ' completed main-query handle. The wait loop below then ends
                                ' immediately and the EndExecuteReader guard skips this level.
                                Application.DoEvents()
                                Me.Text = My.Resources.Elenco_ticket & " - " & My.Resources.Caricamento_in_corso

                                ' Start on a running Stopwatch has no effect, so the elapsed time
                                ' keeps counting from the main query instead of restarting for the
                                ' fallback.
                                OraStart.Start()

                                ' Same wait as for the main query, again left early if the form is
                                ' closing.
                                While Not AsyncResult.IsCompleted And SwRichiestaChiusuraForm_internal = False

                                    If (OraStart.ElapsedMilliseconds Mod 500) = 0 Then

                                        OraCaricamento = Strings.Right("00" & OraStart.Elapsed.Minutes, 2)
                                        OraCaricamento = OraCaricamento & ":" & Strings.Right("00" & OraStart.Elapsed.Seconds, 2)
                                        Me.Text = My.Resources.Elenco_ticket & " - " & My.Resources.Caricamento_in_corso & " (" & OraCaricamento & ")"

                                        Application.DoEvents()

                                    End If

                                End While

                                ' When the form closes during the fallback wait, the rest of the
                                ' ladder is skipped and no reader is taken.
                                If SwRichiestaChiusuraForm_internal = False Then

                                    ' Guard so that EndExecuteReader is called only for the
                                    ' command this level actually started.
                                    If SwErrore = False Then
                                    Try

                                        SqlDtr = SqlCmd.EndExecuteReader(AsyncResult)

                                    Catch ex As Exception

                                        SwErrore = True
                                        StringaErrore = ex.Message

                                    End Try
                                    End If

                                    ' Second and last data fallback, tried when the first-level
                                    ' query failed either to start or to execute.
                                    If SwErrore = True Then

                                        SwErrore = False

                                        ' Built from the second-level query string assembled at
                                        ' the start of the method; like the first fallback it
                                        ' keeps the default timeout.
                                        SqlCmd = New SqlCommand(StringaQuerySQLFallBackSecondoLivello_internal, Sqlcnn)
                                        Try
                                            AsyncResult = SqlCmd.BeginExecuteReader()
                                        Catch ex As Exception
                                            SwErrore = True
                                            StringaErrore = ex.Message
                                        End Try
                                        Application.DoEvents()
                                        Me.Text = My.Resources.Elenco_ticket & " - " & My.Resources.Caricamento_in_corso

                                        ' No effect on the already running stopwatch; the title
                                        ' keeps showing the total time since the main data query
                                        ' was sent.
                                        OraStart.Start()

                                        While Not AsyncResult.IsCompleted And SwRichiestaChiusuraForm_internal = False

                                            If (OraStart.ElapsedMilliseconds Mod 500) = 0 Then

                                                OraCaricamento = Strings.Right("00" & OraStart.Elapsed.Minutes, 2)
                                                OraCaricamento = OraCaricamento & ":" & Strings.Right("00" & OraStart.Elapsed.Seconds, 2)
                                                Me.Text = My.Resources.Elenco_ticket & " - " & My.Resources.Caricamento_in_corso & " (" & OraCaricamento & ")"

                                                Application.DoEvents()

                                            End If

                                        End While

                                        ' EndExecuteReader runs here only when this command
                                        ' started and the form is not closing.
                                        If SwErrore = False And SwRichiestaChiusuraForm_internal = False Then

                                            Try

                                                SqlDtr = SqlCmd.EndExecuteReader(AsyncResult)

                                            Catch ex As Exception

                                                SwErrore = True
                                                StringaErrore = ex.Message

                                            End Try

                                        End If

                                    End If

                                End If

                            End If

                            ' Reached when one of the three data queries returned a reader. If all
                            ' three failed, the last error text is shown instead.
                            If SwErrore = False Then

                                With SqlDtr

                                    ' An empty result skips the loop, so the grid stays empty and
                                    ' the final title shows 0 items; the reader is still closed
                                    ' below.
                                    If .HasRows = True Then

                                        ' Reset before the loop; it grows by one per row, after
                                        ' the row has been added to the grid.
                                        ProgressivoChiamataCorrente = 0

                                        ' Shown when reading starts and hidden again after the
                                        ' grid is complete, unless the form is closing.
                                        ProgressBarCaricamentoDati_internal.Visible = True
                                        ProgressBarCaricamentoDati_internal.Value = ProgressivoChiamataCorrente

                                        ' One Try wraps the whole read loop. Any read error, for
                                        ' example a NULL in a column read without its own Try,
                                        ' ends loading at that row and keeps the rows already
                                        ' added.
                                        Try

                                            ' The closing flag is checked for every row. VB And
                                            ' evaluates both sides, so Read() still moves forward
                                            ' on the pass where the flag ends the loop.
                                            While .Read() And SwRichiestaChiusuraForm_internal = False

                                                ' le variabili SwAggiungi... identificano colonne il cui dato va caricato UNA volta sola, questo perchè un dato viene spesso espanso su più colonne in tabella
                                                SwAggiungiType = True
                                                ' Reset for every row. Without this, only the first
                                                ' row would read these groups; later rows would skip
                                                ' them, the cursor would not advance past their
                                                ' reader columns, and every read after them would
                                                ' use the wrong position.
                                                SwAggiungiDataApertura = True
                                                SwAggiungiDataPrimaAssegnazione = True
                                                SwAggiungiDataSospensione = True
                                                SwAggiungiDataChiusura = True
                                                SwAggiungiDataAnnullamento = True
                                                SwAggiungiDataLavorazioneCorrente = True
                                                SwAggiungiDataValutazione = True
                                                SwAggiungiDataModifica = True
                                                SwAggiungiContratto = True
                                                SwAggiungiStatoPostazione = True
                                                SwAggiungiTipoProblema = True
                                                SwAggiungiTipoSoluzione = True

                                                ' Pumps messages on rows 0, 30, 60 and so on,
                                                ' keeping the form responsive without the cost of
                                                ' DoEvents on every row.
                                                If ProgressivoChiamataCorrente Mod 30 = 0 Then

                                                    Application.DoEvents()

                                                End If

                                                ' Writes the saved count back into Maximum before
                                                ' each row, so any change made to the bar during the
                                                ' message pumping above is undone. This is skipped
                                                ' once the form is closing.
                                                If SwRichiestaChiusuraForm_internal = False Then

                                                    ProgressBarCaricamentoDati_internal.Maximum = ProgressBarMaximumSalvato_internal
                                                    ProgressBarCaricamentoDati_internal.Visible = True

                                                End If

                                                ' acquisizione dati
                                                IndiceColonna = 0
                                                ' The first five reader columns are read for every
                                                ' row, visible or not: DescrizioneOrganizzazione at
                                                ' 0, SIDOrganizzazione at 1, SIDTipoChiamata at 2,
                                                ' AnnoRiferimento as smallint at 3 and
                                                ' NumeroChiamata as int at 4. A NULL in any of them
                                                ' raises and ends the load.
                                                Chiamata.DescrizioneOrganizzazione = .GetString(IndiceColonna).Trim()
                                                IndiceColonna = IndiceColonna + 1
                                                Chiamata.SIDOrganizzazione = .GetGuid(IndiceColonna)
                                                IndiceColonna = IndiceColonna + 1
                                                Chiamata.SIDTipoChiamata = .GetGuid(IndiceColonna)
                                                IndiceColonna = IndiceColonna + 1
                                                Chiamata.AnnoRiferimento = .GetInt16(IndiceColonna)
                                                IndiceColonna = IndiceColonna + 1
                                                ' After this read the cursor sits at 4. Each
                                                ' optional column below increments it before
                                                ' reading, so the first visible one is read at
                                                ' position 5.
                                                Chiamata.NumeroChiamata = .GetInt32(IndiceColonna)

                                                ' il caricamento dei dati avviene a seconda delle colonna attualmente visibili su tabella, per compatibilità con la griglia
                                                ' si possono anceh usare cicli come for, foreach, ma occorre incrementare manualment il campo IndiceColonna per odni colonna da caricare

                                                Select Case TipoElencoCorrente_internal

                                                    ' Open-calls branch: walks the grid columns from
                                                    ' PRIMA_COLONNA to ULTIMA_COLONNA in display order
                                                    ' and reads only those the operator has made
                                                    ' visible.
                                                    Case TipoElencoChiamate.CHIAMATE_APERTE

                                                        ' caricamento solo delle colonne da parte dell'operatore corrente
                                                        For IndiceColonnaVB = TabellaChiamateAperte_internal.PRIMA_COLONNA To CInt(TabellaChiamateAperte_internal.ULTIMA_COLONNA)

                                                            ' Empty slots and hidden columns consume no reader
                                                            ' column, so the query must leave them out as well.
                                                            ' A visible column missing from the SELECT, or an
                                                            ' extra one, shifts every read that follows it.
                                                            If Not (TabellaChiamateAperte_internal.ColonnaPerOrdine(IndiceColonnaVB) Is Nothing) AndAlso TabellaChiamateAperte_internal.ColonnaPerOrdine(IndiceColonnaVB).SwMostraColonna = True Then

                                                                ' Dispatches on the logical column identity, not on
                                                                ' its position, so a given identity always consumes
                                                                ' the same number of reader columns wherever the
                                                                ' operator placed it.
                                                                Select Case TabellaChiamateAperte_internal.ColonnaPerOrdine(IndiceColonnaVB).IndiceColonna

                                                                    ' Identities served by the fixed leading reader
                                                                    ' columns consume nothing here and leave the cursor
                                                                    ' where it is.
                                                                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_ORGANIZZAZIONE

                                                                    Case IndiceColonnaTabellaChiamate.CODICE_TIPO_CHIAMATA

                                                                    Case IndiceColonnaTabellaChiamate.ANNO_RIFERIMENTO

                                                                    Case IndiceColonnaTabellaChiamate.NUMERO_CHIAMATA

                                                                    ' The DEPRECATO_ identities also consume no reader
                                                                    ' column; when visible they do not move the cursor.
                                                                    Case IndiceColonnaTabellaChiamate.DEPRECATO_DESCRIZIONE_HARDWARE

                                                                    Case IndiceColonnaTabellaChiamate.DEPRECATO_NOME_CONTATTO

                                                                    Case IndiceColonnaTabellaChiamate.DEPRECATO_TELEFONO_CONTATTO

                                                                    Case IndiceColonnaTabellaChiamate.DEPRECATO_EMAIL_CONTATTO

                                                                    ' Either grid column triggers reading both reader
                                                                    ' columns, date first and login second. Example:
                                                                    ' with the visible order STATO_CHIAMATA,
                                                                    ' LOGIN_OPERATORE_APERTURA, DATA_APERTURA, the state
                                                                    ' is read at 5, the date at 6 and the login at 7,
                                                                    ' and DATA_APERTURA then reads nothing because its
                                                                    ' flag is already cleared.
                                                                    Case IndiceColonnaTabellaChiamate.DATA_APERTURA, IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_APERTURA

                                                                        If SwAggiungiDataApertura = True Then

                                                                            SwAggiungiDataApertura = False
                                                                            ' Two cursor steps for this group, so the next
                                                                            ' visible column reads two positions further on.
                                                                            IndiceColonna = IndiceColonna + 1
                                                                            Try
                                                                                Chiamata.DataApertura = .GetDateTime(IndiceColonna)

                                                                            Catch ex As Exception
                                                                                ' GetDateTime throws on a NULL value, so a missing
                                                                                ' date is stored as DATA_DUMMY, which the login
                                                                                ' fallback below compares against.
                                                                                Chiamata.DataApertura = DATA_DUMMY
                                                                            End Try

                                                                            IndiceColonna = IndiceColonna + 1
                                                                            Try

                                                                                Chiamata.LoginOperatoreApertura = .GetString(IndiceColonna).Trim

                                                                            Catch ex As Exception

                                                                                ' A missing login next to a real date shows the
                                                                                ' placeholder '---\---'. A missing login with no
                                                                                ' date shows an empty string, so an event that never
                                                                                ' happened stays blank.
                                                                                If Chiamata.DataApertura <> DATA_DUMMY Then

                                                                                    Chiamata.LoginOperatoreApertura = "---\---"

                                                                                Else

                                                                                    Chiamata.LoginOperatoreApertura = ""

                                                                                End If

                                                                            End Try

                                                                        End If

                                                                    ' Read without a Try: a NULL value raises and,
                                                                    ' through the outer Catch, stops loading at this
                                                                    ' row.
                                                                    Case IndiceColonnaTabellaChiamate.PROSSIMA_SCADENZA
                                                                        IndiceColonna = IndiceColonna + 1
                                                                        Chiamata.DataProssimaScadenza = .GetDateTime(IndiceColonna)

                                                                    Case IndiceColonnaTabellaChiamate.STATO_CHIAMATA
                                                                        IndiceColonna = IndiceColonna + 1
                                                                        ' The byte is cast straight to StatusChiamata. CType
                                                                        ' does not check that the value is a defined member,
                                                                        ' so an unknown code is kept as a plain numeric enum
                                                                        ' value.
                                                                        Chiamata.StatoChiamata = CType(.GetByte(IndiceColonna), StoredProcedures.StatusChiamata)

                                                                    ' Three grid columns share three reader columns,
                                                                    ' read in this fixed order: SIDTipoGruppoSupporto1,
                                                                    ' SIDTipoGruppoSupporto2, then SIDGruppoSupporto,
                                                                    ' which is not the order of the case labels. There
                                                                    ' is no Try, so a NULL GUID ends the load.
                                                                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_GRUPPO_SUPPORTO, IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO1, IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO2
                                                                        If SwAggiungiStatoPostazione = True Then

                                                                            SwAggiungiStatoPostazione = False
                                                                            IndiceColonna = IndiceColonna + 1
                                                                            Chiamata.SIDTipoGruppoSupporto1 = .GetGuid(IndiceColonna)
                                                                            IndiceColonna = IndiceColonna + 1
                                                                            Chiamata.SIDTipoGruppoSupporto2 = .GetGuid(IndiceColonna)
                                                                            IndiceColonna = IndiceColonna + 1
                                                                            Chiamata.SIDGruppoSupporto = .GetGuid(IndiceColonna)

                                                                        End If

                                                                    ' Four grid columns share four reader columns:
                                                                    ' DataPrimaAssegnazione, DataAssegnazioneCorrente,
                                                                    ' LoginOperatoreAssegnazione,
                                                                    ' LoginOperatoreAssegnato. Both login fallbacks test
                                                                    ' DataAssegnazioneCorrente, not
                                                                    ' DataPrimaAssegnazione, to choose between '---\---'
                                                                    ' and an empty string.
                                                                    Case IndiceColonnaTabellaChiamate.DATA_PRIMA_ASSEGNAZIONE, IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ASSEGNAZIONE, IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ASSEGNATO, IndiceColonnaTabellaChiamate.DATA_ASSEGNAZIONE_CORRENTE
                                                                        If SwAggiungiDataPrimaAssegnazione = True Then

                                                                            SwAggiungiDataPrimaAssegnazione = False
                                                                            IndiceColonna = IndiceColonna + 1
                                                                            Try

                                                                                Chiamata.DataPrimaAssegnazione = .GetDateTime(IndiceColonna)

                                                                            Catch ex As Exception

                                                                                Chiamata.DataPrimaAssegnazione = DATA_DUMMY

                                                                            End Try
                                                                            IndiceColonna = IndiceColonna + 1

                                                                            Try

                                                                                Chiamata.DataAssegnazioneCorrente = .GetDateTime(IndiceColonna)

                                                                            Catch ex As Exception

                                                                                Chiamata.DataAssegnazioneCorrente = DATA_DUMMY

                                                                            End Try

                                                                            ' Third of the four steps; the cursor now points at
                                                                            ' the login of the operator who made the assignment.
                                                                            IndiceColonna = IndiceColonna + 1
                                                                            Try

                                                                                Chiamata.LoginOperatoreAssegnazione = .GetString(IndiceColonna).Trim

                                                                            Catch ex As Exception

                                                                                If Chiamata.DataAssegnazioneCorrente <> DATA_DUMMY Then

                                                                                    Chiamata.LoginOperatoreAssegnazione = "---\---"

                                                                                Else

                                                                                    Chiamata.LoginOperatoreAssegnazione = ""

                                                                                End If

                                                                            End Try

                                                                            ' Fourth step; the whole group advances the cursor
                                                                            ' by four in total.
                                                                            IndiceColonna = IndiceColonna + 1
                                                                            Try

                                                                                Chiamata.LoginOperatoreAssegnato = .GetString(IndiceColonna).Trim

                                                                            Catch ex As Exception

                                                                                If Chiamata.DataAssegnazioneCorrente <> DATA_DUMMY Then

                                                                                    Chiamata.LoginOperatoreAssegnato = "---\---"

                                                                                Else

                                                                                    Chiamata.LoginOperatoreAssegnato = ""

                                                                                End If

                                                                            End Try

                                                                        End If

                                                                    ' Date then login, with the same DATA_DUMMY and
                                                                    ' '---\---' fallbacks as the opening pair.
                                                                    Case IndiceColonnaTabellaChiamate.DATA_SOSPENSIONE, IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_SOSPENSIONE
                                                                        If SwAggiungiDataSospensione = True Then

                                                                            SwAggiungiDataSospensione = False
                                                                            IndiceColonna = IndiceColonna + 1

                                                                            Try

                                                                                Chiamata.DataSospensione = .GetDateTime(IndiceColonna)

                                                                            Catch ex As Exception

                                                                                Chiamata.DataSospensione = DATA_DUMMY

                                                                            End Try
                                                                            IndiceColonna = IndiceColonna + 1
                                                                            Try

                                                                                Chiamata.LoginOperatoreSospensione = .GetString(IndiceColonna).Trim

                                                                            Catch ex As Exception

                                                                                If Chiamata.DataSospensione <> DATA_DUMMY Then

                                                                                    Chiamata.LoginOperatoreSospensione = "---\---"

                                                                                Else

                                                                                    Chiamata.LoginOperatoreSospensione = ""

                                                                                End If

                                                                            End Try

                                                                        End If

                                                                    ' A NULL suspension reference becomes GUID_NULLO
                                                                    ' instead of ending the load.
                                                                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_SOSPENSIONE
                                                                        IndiceColonna = IndiceColonna + 1
                                                                        Try

                                                                            Chiamata.SIDSospensione = .GetGuid(IndiceColonna)

                                                                        Catch ex As Exception

                                                                            Chiamata.SIDSospensione = GUID_NULLO

                                                                        End Try

                                                                    ' Closing date and login pair, read once per row
                                                                    ' with the usual date and login fallbacks.
                                                                    Case IndiceColonnaTabellaChiamate.DATA_CHIUSURA, IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_CHIUSURA
                                                                        If SwAggiungiDataChiusura = True Then

                                                                            SwAggiungiDataChiusura = False
                                                                            IndiceColonna = IndiceColonna + 1
                                                                            Try

                                                                                Chiamata.DataChiusura = .GetDateTime(IndiceColonna)

                                                                            Catch ex As Exception

                                                                                Chiamata.DataChiusura = DATA_DUMMY

                                                                            End Try
                                                                            IndiceColonna = IndiceColonna + 1
                                                                            Try

                                                                                Chiamata.LoginOperatoreChiusura = .GetString(IndiceColonna).Trim

                                                                            Catch ex As Exception

                                                                                If Chiamata.DataChiusura <> DATA_DUMMY Then

                                                                                    Chiamata.LoginOperatoreChiusura = "---\---"

                                                                                Else

                                                                                    Chiamata.LoginOperatoreChiusura = ""

                                                                                End If

                                                                            End Try

                                                                        End If

                                                                    ' Four grid columns share four GUID reader columns
                                                                    ' read as SIDFornitoreSupporto, SIDContratto,
                                                                    ' SIDPriorità, SIDCopertura, in that order whichever
                                                                    ' label triggered them. None has a fallback, so a
                                                                    ' NULL ends the load.
                                                                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_CONTRATTO, IndiceColonnaTabellaChiamate.DESCRIZIONE_PRIORITA, IndiceColonnaTabellaChiamate.DESCRIZIONE_COPERTURA, IndiceColonnaTabellaChiamate.DESCRIZIONE_FORNITORE_SUPPORTO
                                                                        If SwAggiungiContratto = True Then
                                                                            SwAggiungiContratto = False

                                                                            IndiceColonna = IndiceColonna + 1
                                                                            Chiamata.SIDFornitoreSupporto = .GetGuid(IndiceColonna)
                                                                            IndiceColonna = IndiceColonna + 1
                                                                            Chiamata.SIDContratto = .GetGuid(IndiceColonna)
                                                                            IndiceColonna = IndiceColonna + 1
                                                                            Chiamata.SIDPriorità = .GetGuid(IndiceColonna)
                                                                            IndiceColonna = IndiceColonna + 1
                                                                            Chiamata.SIDCopertura = .GetGuid(IndiceColonna)

                                                                        End If

                                                                    ' Each flag has a GUID column without fallback and a
                                                                    ' separate notes column that falls back to an empty
                                                                    ' string. The two are independent, so showing only
                                                                    ' the notes consumes a single reader column.
                                                                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG1
                                                                        IndiceColonna = IndiceColonna + 1
                                                                        Chiamata.SIDFlag1 = .GetGuid(IndiceColonna)

                                                                    Case IndiceColonnaTabellaChiamate.NOTE_FLAG1
                                                                        IndiceColonna = IndiceColonna + 1
                                                                        Try

                                                                            Chiamata.NoteFlag1 = .GetString(IndiceColonna).Trim

                                                                        Catch ex As Exception

                                                                            Chiamata.NoteFlag1 = ""

                                                                        End Try

                                                                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG2
                                                                        IndiceColonna = IndiceColonna + 1
                                                                        Chiamata.SIDFlag2 = .GetGuid(IndiceColonna)

                                                                    Case IndiceColonnaTabellaChiamate.NOTE_FLAG2
                                                                        IndiceColonna = IndiceColonna + 1
                                                                        Try

                                                                            Chiamata.NoteFlag2 = .GetString(IndiceColonna).Trim

                                                                        Catch ex As Exception

                                                                            Chiamata.NoteFlag2 = ""

                                                                        End Try

                                                                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG3
                                                                        IndiceColonna = IndiceColonna + 1
                                                                        Chiamata.SIDFlag3 = .GetGuid(IndiceColonna)

                                                                    Case IndiceColonnaTabellaChiamate.NOTE_FLAG3
                                                                        IndiceColonna = IndiceColonna + 1
                                                                        Try

                                                                            Chiamata.NoteFlag3 = .GetString(IndiceColonna).Trim

                                                                        Catch ex As Exception

                                                                            Chiamata.NoteFlag3 = ""

                                                                        End Try

                                                                    ' Total suspension seconds, read as int without
                                                                    ' fallback.
                                                                    Case IndiceColonnaTabellaChiamate.DURATA_SOSPENSIONE

                                                                        IndiceColonna = IndiceColonna + 1
                                                                        Chiamata.SecondiSospensioneTotali = .GetInt32(IndiceColonna)


                                                                    ' Both grid columns share two reader columns: a byte
                                                                    ' cast to TipoOggettoChiamata, then SIDOggetto. The
                                                                    ' cast is unchecked, as for the status.
                                                                    Case IndiceColonnaTabellaChiamate.TIPO_OGGETTO, IndiceColonnaTabellaChiamate.DESCRIZIONE_OGGETTO
                                                                        ' vanno caricate le informazioni relative la tipo ed ID dell'oggetto del ticket
                                                                        If SwAggiungiType = True Then
                                                                            SwAggiungiType = False
                                                                            IndiceColonna = IndiceColonna + 1
                                                                            Chiamata.TipoOggetto = CType(.GetByte(IndiceColonna), StoredProcedures.TipoOggettoChiamata)
                                                                            IndiceColonna = IndiceColonna + 1
                                                                            Chiamata.SIDOggetto = .GetGuid(IndiceColonna)
                                                                        End If

                                                                    ' Single GUID read without fallback.
                                                                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_POSTAZIONE_CONTATTO
                                                                        IndiceColonna = IndiceColonna + 1
                                                                        Chiamata.SIDPostazioneContatto = .GetGuid(IndiceColonna)

                                                                    ' The ...ContattoAlternativo text fields are each
                                                                    ' read with GetString and no Try, so a NULL in any
                                                                    ' of them ends the load; empty strings are fine.
                                                                    Case IndiceColonnaTabellaChiamate.NOME_CONTATTO_ALTERNATIVO
                                                                        IndiceColonna = IndiceColonna + 1
                                                                        Chiamata.NomeContattoAlternativo = .GetString(IndiceColonna).Trim

                                                                    Case IndiceColonnaTabellaChiamate.TELEFONO_CONTATTO_ALTERNATIVO
                                                                        IndiceColonna = IndiceColonna + 1
                                                                        Chiamata.TelefonoContattoAlternativo = .GetString(IndiceColonna).Trim

                                                                    Case IndiceColonnaTabellaChiamate.EMAIL_CONTATTO_ALTERNATIVO
                                                                        IndiceColonna = IndiceColonna + 1
                                                                        Chiamata.EMailContattoAlternativo = .GetString(IndiceColonna).Trim

                                                                    Case IndiceColonnaTabellaChiamate.INDIRIZZO_CONTATTO_ALTERNATIVO
                                                                        IndiceColonna = IndiceColonna + 1
                                                                        Chiamata.IndirizzoContattoAlternativo = .GetString(IndiceColonna).Trim

                                                                    Case IndiceColonnaTabellaChiamate.NOTE_CONTATTO_ALTERNATIVO
                                                                        IndiceColonna = IndiceColonna + 1
                                                                        Chiamata.NoteContattoAlternativo = .GetString(IndiceColonna).Trim

                                                                    ' Three problem-type GUIDs, read in order 1, 2, 3
                                                                    ' whichever of the three grid columns comes first in
                                                                    ' the display order.
                                                                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_PROBLEMA1, IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_PROBLEMA2, IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_PROBLEMA3
                                                                        If SwAggiungiTipoProblema = True Then

                                                                            SwAggiungiTipoProblema = False
                                                                            IndiceColonna = IndiceColonna + 1
                                                                            Chiamata.SIDTipoProblema1 = .GetGuid(IndiceColonna)
                                                                            IndiceColonna = IndiceColonna + 1
                                                                            Chiamata.SIDTipoProblema2 = .GetGuid(IndiceColonna)
                                                                            IndiceColonna = IndiceColonna + 1
                                                                            Chiamata.SIDTipoProblema3 = .GetGuid(IndiceColonna)

                                                                        End If

                                                                    ' TitoloProblema and NoteProblema have no fallback
                                                                    ' either; a NULL value raises.
                                                                    Case IndiceColonnaTabellaChiamate.TITOLO_PROBLEMA
                                                                        IndiceColonna = IndiceColonna + 1
                                                                        Chiamata.TitoloProblema = .GetString(IndiceColonna).Trim

                                                                    Case IndiceColonnaTabellaChiamate.NOTE_PROBLEMA
                                                                        IndiceColonna = IndiceColonna + 1
                                                                        Chiamata.NoteProblema = .GetString(IndiceColonna).Trim

                                                                    ' Cancellation date and login pair, with the same
                                                                    ' fallbacks as the other date and login pairs.
                                                                    Case IndiceColonnaTabellaChiamate.DATA_ANNULLAMENTO, IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ANNULLAMENTO
                                                                        If SwAggiungiDataAnnullamento = True Then

                                                                            SwAggiungiDataAnnullamento = False
                                                                            IndiceColonna = IndiceColonna + 1
                                                                            Try

                                                                                Chiamata.DataAnnullamento = .GetDateTime(IndiceColonna)

                                                                            Catch ex As Exception

                                                                                Chiamata.DataAnnullamento = DATA_DUMMY

                                                                            End Try
                                                                            IndiceColonna = IndiceColonna + 1
                                                                            Try

                                                                                Chiamata.LoginOperatoreAnnullamento = .GetString(IndiceColonna).Trim

                                                                            Catch ex As Exception

                                                                                If Chiamata.DataAnnullamento <> DATA_DUMMY Then

                                                                                    Chiamata.LoginOperatoreAnnullamento = "---\---"

                                                                                Else

                                                                                    Chiamata.LoginOperatoreAnnullamento = ""

                                                                                End If

                                                                            End Try

                                                                        End If

                                                                    ' A single date column, so no once-only flag is
                                                                    ' needed; a NULL becomes DATA_DUMMY.
                                                                    Case IndiceColonnaTabellaChiamate.DATA_PRIMA_LAVORAZIONE
                                                                        IndiceColonna = IndiceColonna + 1
                                                                        Try

                                                                            Chiamata.DataPrimaLavorazione = .GetDateTime(IndiceColonna)

                                                                        Catch ex As Exception

                                                                            Chiamata.DataPrimaLavorazione = DATA_DUMMY

                                                                        End Try

                                                                    ' Guarded by its own once-only flag although only
                                                                    ' one grid identity maps to it.
                                                                    Case IndiceColonnaTabellaChiamate.DATA_LAVORAZIONE_CORRENTE
                                                                        If SwAggiungiDataLavorazioneCorrente = True Then

                                                                            SwAggiungiDataLavorazioneCorrente = False
                                                                            IndiceColonna = IndiceColonna + 1
                                                                            Try

                                                                                Chiamata.DataLavorazioneCorrente = .GetDateTime(IndiceColonna)

                                                                            Catch ex As Exception

                                                                                Chiamata.DataLavorazioneCorrente = DATA_DUMMY

                                                                            End Try

                                                                        End If

                                                                    ' Total working seconds, read as int without
                                                                    ' fallback.
                                                                    Case IndiceColonnaTabellaChiamate.DURATA_LAVORAZIONE
                                                                        IndiceColonna = IndiceColonna + 1
                                                                        Chiamata.SecondiLavorazioneTotali = .GetInt32(IndiceColonna)

                                                                    ' In the open-calls list each solution-type GUID
                                                                    ' falls back to GUID_NULLO on its own, so a partly
                                                                    ' classified call still loads. The three reader
                                                                    ' columns are always consumed together.
                                                                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_SOLUZIONE1, IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_SOLUZIONE2, IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_SOLUZIONE3
                                                                        If SwAggiungiTipoSoluzione = True Then

                                                                            SwAggiungiTipoSoluzione = False
                                                                            IndiceColonna = IndiceColonna + 1
                                                                            Try

                                                                                Chiamata.SIDTipoSoluzione1 = .GetGuid(IndiceColonna)

                                                                            Catch ex As Exception

                                                                                Chiamata.SIDTipoSoluzione1 = GUID_NULLO

                                                                            End Try
                                                                            IndiceColonna = IndiceColonna + 1
                                                                            Try

                                                                                Chiamata.SIDTipoSoluzione2 = .GetGuid(IndiceColonna)

                                                                            Catch ex As Exception

                                                                                Chiamata.SIDTipoSoluzione2 = GUID_NULLO

                                                                            End Try
                                                                            IndiceColonna = IndiceColonna + 1
                                                                            Try

                                                                                Chiamata.SIDTipoSoluzione3 = .GetGuid(IndiceColonna)

                                                                            Catch ex As Exception

                                                                                Chiamata.SIDTipoSoluzione3 = GUID_NULLO

                                                                            End Try

                                                                        End If

                                                                    ' Solution notes fall back to an empty string when
                                                                    ' NULL.
                                                                    Case IndiceColonnaTabellaChiamate.NOTE_SOLUZIONE
                                                                        IndiceColonna = IndiceColonna + 1
                                                                        Try

                                                                            Chiamata.NoteSoluzione = .GetString(IndiceColonna).Trim

                                                                        Catch ex As Exception

                                                                            Chiamata.NoteSoluzione = ""

                                                                        End Try

                                                                    ' Evaluation date and login pair, with the usual
                                                                    ' fallbacks.
                                                                    Case IndiceColonnaTabellaChiamate.DATA_VALUTAZIONE, IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_VALUTAZIONE
                                                                        If SwAggiungiDataValutazione = True Then

                                                                            SwAggiungiDataValutazione = False
                                                                            IndiceColonna = IndiceColonna + 1
                                                                            Try

                                                                                Chiamata.DataValutazione = .GetDateTime(IndiceColonna)

                                                                            Catch ex As Exception

                                                                                Chiamata.DataValutazione = DATA_DUMMY

                                                                            End Try
                                                                            IndiceColonna = IndiceColonna + 1
                                                                            Try

                                                                                Chiamata.LoginOperatoreValutazione = .GetString(IndiceColonna).Trim

                                                                            Catch ex As Exception

                                                                                If Chiamata.DataValutazione <> DATA_DUMMY Then

                                                                                    Chiamata.LoginOperatoreValutazione = "---\---"

                                                                                Else

                                                                                    Chiamata.LoginOperatoreValutazione = ""

                                                                                End If

                                                                            End Try

                                                                        End If

                                                                    ' A NULL rating is stored as 0.
                                                                    Case IndiceColonnaTabellaChiamate.VALUTAZIONE
                                                                        IndiceColonna = IndiceColonna + 1
                                                                        Try

                                                                            Chiamata.Valutazione = .GetByte(IndiceColonna)

                                                                        Catch ex As Exception

                                                                            Chiamata.Valutazione = 0

                                                                        End Try

                                                                    ' A NULL external call code becomes an empty string.
                                                                    Case IndiceColonnaTabellaChiamate.CODICE_CHIAMATA_ESTERNA
                                                                        IndiceColonna = IndiceColonna + 1
                                                                        Try

                                                                            Chiamata.CodiceChiamataEsterna = .GetString(IndiceColonna).Trim

                                                                        Catch ex As Exception

                                                                            Chiamata.CodiceChiamataEsterna = ""

                                                                        End Try

                                                                    ' A NULL activity deadline becomes DATA_DUMMY.
                                                                    Case IndiceColonnaTabellaChiamate.DATA_SCADENZA_ATTIVITA
                                                                        IndiceColonna = IndiceColonna + 1
                                                                        Try

                                                                            Chiamata.DataScadenzaAttività = .GetDateTime(IndiceColonna)

                                                                        Catch ex As Exception

                                                                            Chiamata.DataScadenzaAttività = DATA_DUMMY

                                                                        End Try

                                                                    ' Read as a byte without fallback, so the column
                                                                    ' must be tinyint and not NULL.
                                                                    Case IndiceColonnaTabellaChiamate.PERCENTUALE_COMPLETAMENTO
                                                                        IndiceColonna = IndiceColonna + 1
                                                                        Chiamata.PercentualeCompletamento = .GetByte(IndiceColonna)

                                                                    ' Modification date and login pair, with the usual
                                                                    ' fallbacks.
                                                                    Case IndiceColonnaTabellaChiamate.DATA_MODIFICA, IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_MODIFICA
                                                                        If SwAggiungiDataModifica = True Then
                                                                            SwAggiungiDataModifica = False
                                                                            IndiceColonna = IndiceColonna + 1
                                                                            Try

                                                                                Chiamata.DataModifica = .GetDateTime(IndiceColonna)

                                                                            Catch ex As Exception

                                                                                Chiamata.DataModifica = DATA_DUMMY

                                                                            End Try
                                                                            IndiceColonna = IndiceColonna + 1
                                                                            Try

                                                                                Chiamata.LoginOperatoreModifica = .GetString(IndiceColonna).Trim

                                                                            Catch ex As Exception

                                                                                If Chiamata.DataModifica <> DATA_DUMMY Then

                                                                                    Chiamata.LoginOperatoreModifica = "---\---"

                                                                                Else

                                                                                    Chiamata.LoginOperatoreModifica = ""

                                                                                End If

                                                                            End Try

                                                                        End If

                                                                    ' DataResponseLimite, DataStartProcessingLimite and
                                                                    ' DataFixLimite each take one reader column and fall
                                                                    ' back to DATA_DUMMY when NULL.
                                                                    Case IndiceColonnaTabellaChiamate.DATA_RESPONSE_LIMITE
                                                                        IndiceColonna = IndiceColonna + 1
                                                                        Try

                                                                            Chiamata.DataResponseLimite = .GetDateTime(IndiceColonna)

                                                                        Catch ex As Exception

                                                                            Chiamata.DataResponseLimite = DATA_DUMMY

                                                                        End Try

                                                                    Case IndiceColonnaTabellaChiamate.DATA_START_PROCESSING_LIMITE
                                                                        IndiceColonna = IndiceColonna + 1
                                                                        Try

                                                                            Chiamata.DataStartProcessingLimite = .GetDateTime(IndiceColonna)

                                                                        Catch ex As Exception

                                                                            Chiamata.DataStartProcessingLimite = DATA_DUMMY

                                                                        End Try

                                                                    Case IndiceColonnaTabellaChiamate.DATA_FIX_LIMITE
                                                                        IndiceColonna = IndiceColonna + 1
                                                                        Try

                                                                            Chiamata.DataFixLimite = .GetDateTime(IndiceColonna)

                                                                        Catch ex As Exception

                                                                            Chiamata.DataFixLimite = DATA_DUMMY

                                                                        End Try

                                                                End Select

                                                            End If

                                                        Next

                                                    ' Closed-calls branch: same walk and same reader
                                                    ' layout as the open branch, driven by
                                                    ' TabellaChiamateChiuse_internal. The only
                                                    ' difference is that the three solution types are
                                                    ' read without per-field fallback.
                                                    Case TipoElencoChiamate.CHIAMATE_CHIUSE

                                                        ' come nel caso sopra, caricamento colonne visibili da parte dell'opertore corrente
                                                        For IndiceColonnaVB = TabellaChiamateChiuse_internal.PRIMA_COLONNA To CInt(TabellaChiamateChiuse_internal.ULTIMA_COLONNA)

                                                            ' As above, hidden or empty slots are skipped
                                                            ' without moving the cursor, so the closed-calls
                                                            ' query must select exactly the visible columns in
                                                            ' this order.
                                                            If Not (TabellaChiamateChiuse_internal.ColonnaPerOrdine(IndiceColonnaVB) Is Nothing) AndAlso TabellaChiamateChiuse_internal.ColonnaPerOrdine(IndiceColonnaVB).SwMostraColonna = True Then

                                                                ' Same dispatch table as the open branch. A change
                                                                ' to a column's reader layout has to be made in both
                                                                ' branches to keep the two lists aligned with their
                                                                ' queries.
                                                                Select Case TabellaChiamateChiuse_internal.ColonnaPerOrdine(IndiceColonnaVB).IndiceColonna

                                                                    ' No reader column for these identities here either.
                                                                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_ORGANIZZAZIONE

                                                                    Case IndiceColonnaTabellaChiamate.CODICE_TIPO_CHIAMATA

                                                                    Case IndiceColonnaTabellaChiamate.ANNO_RIFERIMENTO

                                                                    Case IndiceColonnaTabellaChiamate.NUMERO_CHIAMATA

                                                                    Case IndiceColonnaTabellaChiamate.DEPRECATO_DESCRIZIONE_HARDWARE

                                                                    Case IndiceColonnaTabellaChiamate.DEPRECATO_NOME_CONTATTO

                                                                    Case IndiceColonnaTabellaChiamate.DEPRECATO_TELEFONO_CONTATTO

                                                                    Case IndiceColonnaTabellaChiamate.DEPRECATO_EMAIL_CONTATTO

                                                                    ' Example for the closed list: if DATA_APERTURA is
                                                                    ' the first visible optional column, the date is
                                                                    ' read at 5 and the login at 6, and a later
                                                                    ' LOGIN_OPERATORE_APERTURA reads nothing.
                                                                    Case IndiceColonnaTabellaChiamate.DATA_APERTURA, IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_APERTURA
                                                                        If SwAggiungiDataApertura = True Then

                                                                            SwAggiungiDataApertura = False
                                                                            IndiceColonna = IndiceColonna + 1
                                                                            Try

                                                                                Chiamata.DataApertura = .GetDateTime(IndiceColonna)

                                                                            Catch ex As Exception

                                                                                Chiamata.DataApertura = DATA_DUMMY

                                                                            End Try
                                                                            IndiceColonna = IndiceColonna + 1
                                                                            Try

                                                                                Chiamata.LoginOperatoreApertura = .GetString(IndiceColonna).Trim

                                                                            Catch ex As Exception

                                                                                ' Same placeholder rule: '---\---' when only the
                                                                                ' login is missing, an empty string when the date is
                                                                                ' missing too.
                                                                                If Chiamata.DataApertura <> DATA_DUMMY Then

                                                                                    Chiamata.LoginOperatoreApertura = "---\---"

                                                                                Else

                                                                                    Chiamata.LoginOperatoreApertura = ""

                                                                                End If

                                                                            End Try

                                                                        End If

                                                                    ' No Try: a NULL here stops the closed-calls load as
                                                                    ' well.
                                                                    Case IndiceColonnaTabellaChiamate.PROSSIMA_SCADENZA
                                                                        IndiceColonna = IndiceColonna + 1
                                                                        Chiamata.DataProssimaScadenza = .GetDateTime(IndiceColonna)

                                                                    Case IndiceColonnaTabellaChiamate.STATO_CHIAMATA
                                                                        IndiceColonna = IndiceColonna + 1
                                                                        ' Unchecked byte-to-enum cast, as in the open
                                                                        ' branch.
                                                                        Chiamata.StatoChiamata = CType(.GetByte(IndiceColonna), StoredProcedures.StatusChiamata)

                                                                    ' Same three-GUID support group layout and order as
                                                                    ' in the open branch.
                                                                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_GRUPPO_SUPPORTO, IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO1, IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO2
                                                                        If SwAggiungiStatoPostazione = True Then

                                                                            SwAggiungiStatoPostazione = False
                                                                            IndiceColonna = IndiceColonna + 1
                                                                            Chiamata.SIDTipoGruppoSupporto1 = .GetGuid(IndiceColonna)
                                                                            IndiceColonna = IndiceColonna + 1
                                                                            Chiamata.SIDTipoGruppoSupporto2 = .GetGuid(IndiceColonna)
                                                                            IndiceColonna = IndiceColonna + 1
                                                                            Chiamata.SIDGruppoSupporto = .GetGuid(IndiceColonna)

                                                                        End If

                                                                    ' Four reader columns for the assignment group, in
                                                                    ' the same order as the open branch; the login
                                                                    ' fallbacks test the current assignment date.
                                                                    Case IndiceColonnaTabellaChiamate.DATA_PRIMA_ASSEGNAZIONE, IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ASSEGNAZIONE, IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ASSEGNATO, IndiceColonnaTabellaChiamate.DATA_ASSEGNAZIONE_CORRENTE
                                                                        If SwAggiungiDataPrimaAssegnazione = True Then

                                                                            SwAggiungiDataPrimaAssegnazione = False
                                                                            IndiceColonna = IndiceColonna + 1
                                                                            Try

                                                                                Chiamata.DataPrimaAssegnazione = .GetDateTime(IndiceColonna)

                                                                            Catch ex As Exception

                                                                                Chiamata.DataPrimaAssegnazione = DATA_DUMMY

                                                                            End Try
                                                                            IndiceColonna = IndiceColonna + 1
                                                                            Try

                                                                                Chiamata.DataAssegnazioneCorrente = .GetDateTime(IndiceColonna)

                                                                            Catch ex As Exception

                                                                                Chiamata.DataAssegnazioneCorrente = DATA_DUMMY

                                                                            End Try
                                                                            IndiceColonna = IndiceColonna + 1
                                                                            Try

                                                                                Chiamata.LoginOperatoreAssegnazione = .GetString(IndiceColonna).Trim

                                                                            Catch ex As Exception

                                                                                If Chiamata.DataAssegnazioneCorrente <> DATA_DUMMY Then

                                                                                    Chiamata.LoginOperatoreAssegnazione = "---\---"

                                                                                Else

                                                                                    Chiamata.LoginOperatoreAssegnazione = ""

                                                                                End If

                                                                            End Try

                                                                            IndiceColonna = IndiceColonna + 1
                                                                            Try

                                                                                Chiamata.LoginOperatoreAssegnato = .GetString(IndiceColonna).Trim

                                                                            Catch ex As Exception

                                                                                If Chiamata.DataAssegnazioneCorrente <> DATA_DUMMY Then

                                                                                    Chiamata.LoginOperatoreAssegnato = "---\---"

                                                                                Else

                                                                                    Chiamata.LoginOperatoreAssegnato = ""

                                                                                End If

                                                                            End Try

                                                                        End If

                                                                    ' Suspension date and login, read once per row.
                                                                    Case IndiceColonnaTabellaChiamate.DATA_SOSPENSIONE, IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_SOSPENSIONE
                                                                        If SwAggiungiDataSospensione = True Then

                                                                            SwAggiungiDataSospensione = False
                                                                            IndiceColonna = IndiceColonna + 1
                                                                            Try

                                                                                Chiamata.DataSospensione = .GetDateTime(IndiceColonna)

                                                                            Catch ex As Exception

                                                                                Chiamata.DataSospensione = DATA_DUMMY

                                                                            End Try
                                                                            IndiceColonna = IndiceColonna + 1
                                                                            Try

                                                                                Chiamata.LoginOperatoreSospensione = .GetString(IndiceColonna).Trim

                                                                            Catch ex As Exception

                                                                                If Chiamata.DataSospensione <> DATA_DUMMY Then

                                                                                    Chiamata.LoginOperatoreSospensione = "---\---"

                                                                                Else

                                                                                    Chiamata.LoginOperatoreSospensione = ""

                                                                                End If

                                                                            End Try


                                                                        End If

                                                                    ' GUID_NULLO when the suspension reference is NULL.
                                                                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_SOSPENSIONE
                                                                        IndiceColonna = IndiceColonna + 1
                                                                        Try

                                                                            Chiamata.SIDSospensione = .GetGuid(IndiceColonna)

                                                                        Catch ex As Exception

                                                                            Chiamata.SIDSospensione = GUID_NULLO

                                                                        End Try

                                                                    ' Closing date and login. A NULL date still falls
                                                                    ' back to DATA_DUMMY, and the login then becomes an
                                                                    ' empty string.
                                                                    Case IndiceColonnaTabellaChiamate.DATA_CHIUSURA, IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_CHIUSURA
                                                                        If SwAggiungiDataChiusura = True Then
                                                                            SwAggiungiDataChiusura = False
                                                                            IndiceColonna = IndiceColonna + 1
                                                                            Try

                                                                                Chiamata.DataChiusura = .GetDateTime(IndiceColonna)

                                                                            Catch ex As Exception

                                                                                Chiamata.DataChiusura = DATA_DUMMY

                                                                            End Try
                                                                            IndiceColonna = IndiceColonna + 1
                                                                            Try

                                                                                Chiamata.LoginOperatoreChiusura = .GetString(IndiceColonna).Trim

                                                                            Catch ex As Exception

                                                                                If Chiamata.DataChiusura <> DATA_DUMMY Then

                                                                                    Chiamata.LoginOperatoreChiusura = "---\---"

                                                                                Else

                                                                                    Chiamata.LoginOperatoreChiusura = ""

                                                                                End If

                                                                            End Try

                                                                        End If

                                                                    ' Reads SIDFornitoreSupporto, SIDContratto,
                                                                    ' SIDPriorità, SIDCopertura in that order, once per
                                                                    ' row, without fallback.
                                                                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_CONTRATTO, IndiceColonnaTabellaChiamate.DESCRIZIONE_PRIORITA, IndiceColonnaTabellaChiamate.DESCRIZIONE_COPERTURA, IndiceColonnaTabellaChiamate.DESCRIZIONE_FORNITORE_SUPPORTO
                                                                        If SwAggiungiContratto = True Then
                                                                            SwAggiungiContratto = False
                                                                            IndiceColonna = IndiceColonna + 1
                                                                            Chiamata.SIDFornitoreSupporto = .GetGuid(IndiceColonna)
                                                                            IndiceColonna = IndiceColonna + 1
                                                                            Chiamata.SIDContratto = .GetGuid(IndiceColonna)
                                                                            IndiceColonna = IndiceColonna + 1
                                                                            Chiamata.SIDPriorità = .GetGuid(IndiceColonna)
                                                                            IndiceColonna = IndiceColonna + 1
                                                                            Chiamata.SIDCopertura = .GetGuid(IndiceColonna)

                                                                        End If

                                                                    ' Flag GUIDs without fallback, flag notes with an
                                                                    ' empty-string fallback, as in the open branch.
                                                                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG1
                                                                        IndiceColonna = IndiceColonna + 1
                                                                        Chiamata.SIDFlag1 = .GetGuid(IndiceColonna)

                                                                    Case IndiceColonnaTabellaChiamate.NOTE_FLAG1
                                                                        IndiceColonna = IndiceColonna + 1
                                                                        Try

                                                                            Chiamata.NoteFlag1 = .GetString(IndiceColonna).Trim

                                                                        Catch ex As Exception

                                                                            Chiamata.NoteFlag1 = ""

                                                                        End Try

                                                                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG2
                                                                        IndiceColonna = IndiceColonna + 1
                                                                        Chiamata.SIDFlag2 = .GetGuid(IndiceColonna)

                                                                    Case IndiceColonnaTabellaChiamate.NOTE_FLAG2
                                                                        IndiceColonna = IndiceColonna + 1
                                                                        Try

                                                                            Chiamata.NoteFlag2 = .GetString(IndiceColonna).Trim

                                                                        Catch ex As Exception

                                                                            Chiamata.NoteFlag2 = ""

                                                                        End Try

                                                                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG3
                                                                        IndiceColonna = IndiceColonna + 1
                                                                        Chiamata.SIDFlag3 = .GetGuid(IndiceColonna)

                                                                    Case IndiceColonnaTabellaChiamate.NOTE_FLAG3
                                                                        IndiceColonna = IndiceColonna + 1
                                                                        Try

                                                                            Chiamata.NoteFlag3 = .GetString(IndiceColonna).Trim

                                                                        Catch ex As Exception

                                                                            Chiamata.NoteFlag3 = ""

                                                                        End Try

                                                                    ' Int read without fallback, as in the open list.
                                                                    Case IndiceColonnaTabellaChiamate.DURATA_SOSPENSIONE

                                                                        IndiceColonna = IndiceColonna + 1
                                                                        Chiamata.SecondiSospensioneTotali = .GetInt32(IndiceColonna)



                                                                    ' Object type byte and SID, once per row.
                                                                    Case IndiceColonnaTabellaChiamate.TIPO_OGGETTO, IndiceColonnaTabellaChiamate.DESCRIZIONE_OGGETTO

                                                                        If SwAggiungiType = True Then
                                                                            SwAggiungiType = False
                                                                            IndiceColonna = IndiceColonna + 1
                                                                            Chiamata.TipoOggetto = CType(.GetByte(IndiceColonna), StoredProcedures.TipoOggettoChiamata)
                                                                            IndiceColonna = IndiceColonna + 1
                                                                            Chiamata.SIDOggetto = .GetGuid(IndiceColonna)
                                                                        End If

                                                                    ' Single GUID without fallback.
                                                                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_POSTAZIONE_CONTATTO
                                                                        IndiceColonna = IndiceColonna + 1
                                                                        Chiamata.SIDPostazioneContatto = .GetGuid(IndiceColonna)

                                                                    ' Contact text fields without fallback; a NULL ends
                                                                    ' the closed-calls load.
                                                                    Case IndiceColonnaTabellaChiamate.NOME_CONTATTO_ALTERNATIVO
                                                                        IndiceColonna = IndiceColonna + 1
                                                                        Chiamata.NomeContattoAlternativo = .GetString(IndiceColonna).Trim

                                                                    Case IndiceColonnaTabellaChiamate.TELEFONO_CONTATTO_ALTERNATIVO
                                                                        IndiceColonna = IndiceColonna + 1
                                                                        Chiamata.TelefonoContattoAlternativo = .GetString(IndiceColonna).Trim

                                                                    Case IndiceColonnaTabellaChiamate.EMAIL_CONTATTO_ALTERNATIVO
                                                                        IndiceColonna = IndiceColonna + 1
                                                                        Chiamata.EMailContattoAlternativo = .GetString(IndiceColonna).Trim

                                                                    Case IndiceColonnaTabellaChiamate.INDIRIZZO_CONTATTO_ALTERNATIVO
                                                                        IndiceColonna = IndiceColonna + 1
                                                                        Chiamata.IndirizzoContattoAlternativo = .GetString(IndiceColonna).Trim

                                                                    Case IndiceColonnaTabellaChiamate.NOTE_CONTATTO_ALTERNATIVO
                                                                        IndiceColonna = IndiceColonna + 1
                                                                        Chiamata.NoteContattoAlternativo = .GetString(IndiceColonna).Trim

                                                                    ' Three problem-type GUIDs, consumed together.
                                                                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_PROBLEMA1, IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_PROBLEMA2, IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_PROBLEMA3
                                                                        If SwAggiungiTipoProblema = True Then

                                                                            SwAggiungiTipoProblema = False
                                                                            IndiceColonna = IndiceColonna + 1
                                                                            Chiamata.SIDTipoProblema1 = .GetGuid(IndiceColonna)
                                                                            IndiceColonna = IndiceColonna + 1
                                                                            Chiamata.SIDTipoProblema2 = .GetGuid(IndiceColonna)
                                                                            IndiceColonna = IndiceColonna + 1
                                                                            Chiamata.SIDTipoProblema3 = .GetGuid(IndiceColonna)

                                                                        End If

                                                                    Case IndiceColonnaTabellaChiamate.TITOLO_PROBLEMA
                                                                        IndiceColonna = IndiceColonna + 1
                                                                        Chiamata.TitoloProblema = .GetString(IndiceColonna).Trim

                                                                    Case IndiceColonnaTabellaChiamate.NOTE_PROBLEMA
                                                                        IndiceColonna = IndiceColonna + 1
                                                                        Chiamata.NoteProblema = .GetString(IndiceColonna).Trim

                                                                    ' Cancellation date and login pair.
                                                                    Case IndiceColonnaTabellaChiamate.DATA_ANNULLAMENTO, IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ANNULLAMENTO
                                                                        If SwAggiungiDataAnnullamento = True Then

                                                                            SwAggiungiDataAnnullamento = False
                                                                            IndiceColonna = IndiceColonna + 1
                                                                            Try

                                                                                Chiamata.DataAnnullamento = .GetDateTime(IndiceColonna)

                                                                            Catch ex As Exception

                                                                                Chiamata.DataAnnullamento = DATA_DUMMY

                                                                            End Try
                                                                            IndiceColonna = IndiceColonna + 1
                                                                            Try

                                                                                Chiamata.LoginOperatoreAnnullamento = .GetString(IndiceColonna).Trim

                                                                            Catch ex As Exception

                                                                                If Chiamata.DataAnnullamento <> DATA_DUMMY Then

                                                                                    Chiamata.LoginOperatoreAnnullamento = "---\---"

                                                                                Else

                                                                                    Chiamata.LoginOperatoreAnnullamento = ""

                                                                                End If

                                                                            End Try

                                                                        End If

                                                                    ' DATA_DUMMY on a NULL first-working date.
                                                                    Case IndiceColonnaTabellaChiamate.DATA_PRIMA_LAVORAZIONE
                                                                        IndiceColonna = IndiceColonna + 1
                                                                        Try

                                                                            Chiamata.DataPrimaLavorazione = .GetDateTime(IndiceColonna)

                                                                        Catch ex As Exception

                                                                            Chiamata.DataPrimaLavorazione = DATA_DUMMY

                                                                        End Try

                                                                    ' Flag-guarded single date, as in the open list.
                                                                    Case IndiceColonnaTabellaChiamate.DATA_LAVORAZIONE_CORRENTE
                                                                        If SwAggiungiDataLavorazioneCorrente = True Then

                                                                            SwAggiungiDataLavorazioneCorrente = False
                                                                            IndiceColonna = IndiceColonna + 1
                                                                            Try

                                                                                Chiamata.DataLavorazioneCorrente = .GetDateTime(IndiceColonna)

                                                                            Catch ex As Exception

                                                                                Chiamata.DataLavorazioneCorrente = DATA_DUMMY

                                                                            End Try

                                                                        End If

                                                                    Case IndiceColonnaTabellaChiamate.DURATA_LAVORAZIONE
                                                                        IndiceColonna = IndiceColonna + 1
                                                                        Chiamata.SecondiLavorazioneTotali = .GetInt32(IndiceColonna)

                                                                    ' Here the three solution GUIDs have no per-field
                                                                    ' Try. A NULL in any of them raises, reaches the
                                                                    ' outer Catch and ends loading of the closed list at
                                                                    ' this row, whereas the open branch stores
                                                                    ' GUID_NULLO.
                                                                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_SOLUZIONE1, IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_SOLUZIONE2, IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_SOLUZIONE3
                                                                        If SwAggiungiTipoSoluzione = True Then

                                                                            SwAggiungiTipoSoluzione = False
                                                                            IndiceColonna = IndiceColonna + 1
                                                                            Chiamata.SIDTipoSoluzione1 = .GetGuid(IndiceColonna)
                                                                            IndiceColonna = IndiceColonna + 1
                                                                            Chiamata.SIDTipoSoluzione2 = .GetGuid(IndiceColonna)
                                                                            IndiceColonna = IndiceColonna + 1
                                                                            Chiamata.SIDTipoSoluzione3 = .GetGuid(IndiceColonna)

                                                                        End If

                                                                    Case IndiceColonnaTabellaChiamate.NOTE_SOLUZIONE
                                                                        IndiceColonna = IndiceColonna + 1
                                                                        Try

                                                                            Chiamata.NoteSoluzione = .GetString(IndiceColonna).Trim

                                                                        Catch ex As Exception

                                                                            Chiamata.NoteSoluzione = ""

                                                                        End Try

                                                                    ' Evaluation date and login pair.
                                                                    Case IndiceColonnaTabellaChiamate.DATA_VALUTAZIONE, IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_VALUTAZIONE
                                                                        If SwAggiungiDataValutazione = True Then

                                                                            SwAggiungiDataValutazione = False
                                                                            IndiceColonna = IndiceColonna + 1
                                                                            Try

                                                                                Chiamata.DataValutazione = .GetDateTime(IndiceColonna)

                                                                            Catch ex As Exception

                                                                                Chiamata.DataValutazione = DATA_DUMMY

                                                                            End Try
                                                                            IndiceColonna = IndiceColonna + 1
                                                                            Try

                                                                                Chiamata.LoginOperatoreValutazione = .GetString(IndiceColonna).Trim

                                                                            Catch ex As Exception

                                                                                If Chiamata.DataValutazione <> DATA_DUMMY Then

                                                                                    Chiamata.LoginOperatoreValutazione = "---\---"

                                                                                Else

                                                                                    Chiamata.LoginOperatoreValutazione = ""

                                                                                End If

                                                                            End Try

                                                                        End If

                                                                    ' A NULL rating becomes 0.
                                                                    Case IndiceColonnaTabellaChiamate.VALUTAZIONE
                                                                        IndiceColonna = IndiceColonna + 1
                                                                        Try

                                                                            Chiamata.Valutazione = .GetByte(IndiceColonna)

                                                                        Catch ex As Exception

                                                                            Chiamata.Valutazione = 0

                                                                        End Try

                                                                    Case IndiceColonnaTabellaChiamate.CODICE_CHIAMATA_ESTERNA
                                                                        IndiceColonna = IndiceColonna + 1
                                                                        Try

                                                                            Chiamata.CodiceChiamataEsterna = .GetString(IndiceColonna).Trim

                                                                        Catch ex As Exception

                                                                            Chiamata.CodiceChiamataEsterna = ""

                                                                        End Try

                                                                    Case IndiceColonnaTabellaChiamate.DATA_SCADENZA_ATTIVITA
                                                                        IndiceColonna = IndiceColonna + 1
                                                                        Try

                                                                            Chiamata.DataScadenzaAttività = .GetDateTime(IndiceColonna)

                                                                        Catch ex As Exception

                                                                            Chiamata.DataScadenzaAttività = DATA_DUMMY

                                                                        End Try

                                                                    ' Byte read without fallback, so the column must be
                                                                    ' a non-NULL tinyint here too.
                                                                    Case IndiceColonnaTabellaChiamate.PERCENTUALE_COMPLETAMENTO
                                                                        IndiceColonna = IndiceColonna + 1
                                                                        Chiamata.PercentualeCompletamento = .GetByte(IndiceColonna)

                                                                    ' Modification date and login pair.
                                                                    Case IndiceColonnaTabellaChiamate.DATA_MODIFICA, IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_MODIFICA
                                                                        If SwAggiungiDataModifica = True Then

                                                                            SwAggiungiDataModifica = False
                                                                            IndiceColonna = IndiceColonna + 1
                                                                            Try

                                                                                Chiamata.DataModifica = .GetDateTime(IndiceColonna)

                                                                            Catch ex As Exception

                                                                                Chiamata.DataModifica = DATA_DUMMY

                                                                            End Try
                                                                            IndiceColonna = IndiceColonna + 1
                                                                            Try

                                                                                Chiamata.LoginOperatoreModifica = .GetString(IndiceColonna).Trim

                                                                            Catch ex As Exception

                                                                                If Chiamata.DataModifica <> DATA_DUMMY Then

                                                                                    Chiamata.LoginOperatoreModifica = "---\---"

                                                                                Else

                                                                                    Chiamata.LoginOperatoreModifica = ""

                                                                                End If

                                                                            End Try

                                                                        End If

                                                                    ' DataResponseLimite, DataStartProcessingLimite and
                                                                    ' DataFixLimite: one reader column each, DATA_DUMMY
                                                                    ' on NULL.
                                                                    Case IndiceColonnaTabellaChiamate.DATA_RESPONSE_LIMITE
                                                                        IndiceColonna = IndiceColonna + 1
                                                                        Try

                                                                            Chiamata.DataResponseLimite = .GetDateTime(IndiceColonna)

                                                                        Catch ex As Exception

                                                                            Chiamata.DataResponseLimite = DATA_DUMMY

                                                                        End Try

                                                                    Case IndiceColonnaTabellaChiamate.DATA_START_PROCESSING_LIMITE
                                                                        IndiceColonna = IndiceColonna + 1
                                                                        Try

                                                                            Chiamata.DataStartProcessingLimite = .GetDateTime(IndiceColonna)

                                                                        Catch ex As Exception

                                                                            Chiamata.DataStartProcessingLimite = DATA_DUMMY

                                                                        End Try

                                                                    Case IndiceColonnaTabellaChiamate.DATA_FIX_LIMITE
                                                                        IndiceColonna = IndiceColonna + 1
                                                                        Try

                                                                            Chiamata.DataFixLimite = .GetDateTime(IndiceColonna)

                                                                        Catch ex As Exception

                                                                            Chiamata.DataFixLimite = DATA_DUMMY

                                                                        End Try

                                                                End Select

                                                            End If

                                                        Next

                                                End Select

                                                ' Hands the filled row to the grid. The open list
                                                ' passes True and the closed list False as third
                                                ' argument; the first argument is -1 for every row.
                                                Select Case TipoElencoCorrente_internal

                                                    Case TipoElencoChiamate.CHIAMATE_APERTE

                                                        AggiungiOModificaRigaTabellaChiamata(-1, Chiamata, True)

                                                    Case TipoElencoChiamate.CHIAMATE_CHIUSE

                                                        AggiungiOModificaRigaTabellaChiamata(-1, Chiamata, False)

                                                End Select

                                                ' Counted after the row is added, so the value
                                                ' equals the number of rows placed in the grid so
                                                ' far.
                                                ProgressivoChiamataCorrente = ProgressivoChiamataCorrente + 1
                                                ' Fix di errore in trasformazione da 32 a 64 bit
                                                If Not (SwRichiestaChiusuraForm_internal = True) AndAlso Not (ProgressivoChiamataCorrente > ProgressBarCaricamentoDati_internal.Maximum) Then
                                                    ' ProgressBar.Value above Maximum throws
                                                    ' ArgumentOutOfRangeException. The check above
                                                    ' avoids that when more rows arrive than the count
                                                    ' reported, for example a 101st row after a count of
                                                    ' 100; the bar then stays full while loading
                                                    ' continues.
                                                    ProgressBarCaricamentoDati_internal.Value = ProgressivoChiamataCorrente
                                                    ' The title timer is also refreshed on every row,
                                                    ' not only during the wait, using the same 'mm:ss'
                                                    ' format.
                                                    OraCaricamento = Strings.Right("00" & OraStart.Elapsed.Minutes, 2)
                                                    OraCaricamento = OraCaricamento & ":" & Strings.Right("00" & OraStart.Elapsed.Seconds, 2)
                                                    Me.Text = My.Resources.Elenco_ticket & " - " & My.Resources.Caricamento_in_corso & " (" & OraCaricamento & ")"

                                                End If

                                            End While

                                        Catch ex As Exception
                                            ' Debug catch eccezioni
                                            Try
                                            ' Reports the exception together with the list type
                                            ' and the logical identity of the grid column being
                                            ' handled, which points to the reader layout entry
                                            ' that failed. The loop is not resumed, so later rows
                                            ' are not loaded.
                                            If TipoElencoCorrente_internal = TipoElencoChiamate.CHIAMATE_APERTE Then
                                                MsgBox(ex.Message & " - " & TipoElencoCorrente_internal.ToString() & " - " & TabellaChiamateAperte_internal.ColonnaPerOrdine(IndiceColonnaVB).IndiceColonna.ToString(), MsgBoxStyle.Critical, My.Resources.Attenzione)
                                            Else
                                                MsgBox(ex.Message & " - " & TipoElencoCorrente_internal.ToString() & " - " & TabellaChiamateChiuse_internal.ColonnaPerOrdine(IndiceColonnaVB).IndiceColonna.ToString(), MsgBoxStyle.Critical, My.Resources.Attenzione)
                                            End If
                                            Catch
                                                ' IndiceColonnaVB is past the last column or on an
                                                ' empty slot: only the error and the list type.
                                                MsgBox(ex.Message & " - " & TipoElencoCorrente_internal.ToString(), MsgBoxStyle.Critical, My.Resources.Attenzione)
                                            End Try
                                        End Try

                                    End If

                                    ' The reader is closed whether the loop ended normally, on a
                                    ' close request or by an exception; errors from Close are
                                    ' ignored.
                                    Try

                                        .Close()

                                    Catch ex As Exception

                                    End Try

                                End With

                            Else

                                ' All three data queries failed: only the last error message is
                                ' shown, because the data ladder overwrites StringaErrore.
                                MsgBox(StringaErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)

                            End If

                        End If

                    End If

                End If

            End If

            ' Closed on every path that opened it, including when the form asked to close
            ' mid-load.
            Sqlcnn.Close()

            ' The UI updates below are skipped when the form is closing, so the controls of a
            ' closing form are left as they are.
            If SwRichiestaChiusuraForm_internal = False Then
                ' Column widths are fitted to the loaded content only when the form stays open.
                GrigliaDatiVB.AutoResizeColumns()
                ' Final title is the window title plus the row count; for example 42 rows give
                ' TitoloFinestra_internal followed by '(42 ' and the lower-cased Elementi resource
                ' text.
                Me.Text = TitoloFinestra_internal & " (" & ProgressivoChiamataCorrente & " " & My.Resources.Elementi.ToLower() & ")"
                ProgressBarCaricamentoDati_internal.Visible = False
            End If

            ' Stops the timer; if the data query never started, it was never running and this has
            ' no effect.
            OraStart.Stop()

            ' When automatic display was requested, the result decides between opening the ticket
            ' and closing the form.
            If SwMostraSchedaAutomatica_internal = True Then

                ' The test uses GrigliaDatiVB.Rows.Count after the load, so both zero rows and two
                ' or more rows take the closing branch.
                If GrigliaDatiVB.Rows.Count = 1 Then
                    ' visualizzazione diretta della scheda della chiamata

                    Application.DoEvents()
                    ' Relies on the single row being selected and carrying a
                    ' PuntatoreOggettoTicket in its Tag. SelectedRows(0) throws when no row is
                    ' selected, and DirectCast throws for any other Tag type.
                    PuntatoreElenco = DirectCast(GrigliaDatiVB.SelectedRows(0).Tag, LanleRix.StoredProcedures.PuntatoreOggettoTicket)
                    MostraOggettoTicket(PuntatoreElenco)

                Else
                    ' chiusura forzata del form in quanto il ticket richiesto non è visibile o non esiste
                    Me.Close()

                    ' The form is closed before the message box, so the message appears after the
                    ' window is gone.
                    MsgBox(My.Resources.La_chiamata_di_assistenza_specificata_non_esiste_o_non_si_possiedono_sufficienti_diritti_per_visualizzarla, MsgBoxStyle.Exclamation, My.Resources.Attenzione)

                End If

                ' Cleared so that later reloads of the same form fill the grid without opening or
                ' closing anything.
                SwMostraSchedaAutomatica_internal = False

            End If

        End If

        ' Releases the re-entry guard set at the start. It is reached on every path that does not
        ' throw, including a failed connection and a cancelled load.
        SwCaricamentoGrigliaDatiInEsecuzione_internal = False


    End Sub


#End Region

End Class
