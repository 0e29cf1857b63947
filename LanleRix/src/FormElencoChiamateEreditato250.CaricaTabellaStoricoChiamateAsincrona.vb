' Fills the ticket grid from SQL Server by starting a query asynchronously, then polling for
' completion on the UI thread while it pumps messages and shows the elapsed time in the title bar.
' If ending the main query fails, a first-level and then a second-level fallback query are tried
' on the same connection, and the last error is shown if all of them fail. Each row is read by
' fixed column position into the form's ticket members, then passed to the row-adding method for
' the current list type. A running flag blocks re-entry while DoEvents lets the user act, and a
' close request stops waiting and reading early. When automatic opening is requested and exactly
' one ticket comes back, it is opened in the edit form.
Imports System.Text
Imports System.Windows.Forms

Imports LanleRix.ModuloInizio

Imports LanleRix.DBM

Partial Public Class FormElencoChiamateEreditato250
    Inherits LanleRix.FormElencoChiamateEreditatoGenerico

    ''' <summary>
    ''' Three flags from the form steer this method: SwCaricamentoGrigliaDatiInEsecuzione_internal
    ''' blocks a second load while this one runs, SwRichiestaChiusuraForm ends the waits and the
    ''' read loop early, and SwMostraSchedaAutomatica opens the single resulting ticket at the end.
    ''' </summary>
    Public Overrides Sub CaricaTabellaStoricoChiamateAsincrona()

        'Indica se si è verificato un errore nell'apertura della connessione con il DB oppure se la query potrebbe essere popolata con dati senza struttura corretta (tabelle cancellate o attributi coinvolti rinominati o cancellati)
        Dim SwErroreInCaricamento As Boolean
        ' Counts the rows added to the grid. It drives the progress bar, the DoEvents pacing and
        ' the count in the final title. It stays 0 when nothing is read.
        Dim Contatore As Long

        Dim Connessione As SqlClient.SqlConnection
        Dim ComandoQuery As SqlClient.SqlCommand
        Dim AsynchResult As IAsyncResult
        Dim DataReader As SqlClient.SqlDataReader = Nothing
        Dim MessaggioErrore As String = ""
        Dim IndexCampi As Int32
        ' Used here only to build the connection string from the server and database names.
        Dim StoredProcedureWebLanleRix As New StoredProcedures.SP(ConnectionTimeOut_internal)
        Dim PuntatoreOggettoTicketModello As StoredProcedures.PuntatoreOggettoTicket

        ' Created up front but shown only in the automatic-opening case near the end.
        Dim FormModificaChiamata250 As FormModificaChiamata250 = New FormModificaChiamata250

        ' One stopwatch is shared by all three query waits and by the row loop. Calling Start on a
        ' Stopwatch that is already running has no effect, so the time shown adds up from the
        ' first query onward.
        Dim Cronometro As New System.Diagnostics.Stopwatch
        Dim TempoTrascorso As String = ""

        ' DoEvents is called throughout the load, so the user can trigger another load while one
        ' is running. This flag turns that second call into a message instead of a second query on
        ' the same grid.
        If Not SwCaricamentoGrigliaDatiInEsecuzione_internal Then

            SwCaricamentoGrigliaDatiInEsecuzione_internal = True

            ' Rows are cleared before the header is rebuilt for the list type. A value other than
            ' the two handled cases adds no header here and no rows later.
            GrigliaDatiVB.Rows.Clear()

            Select Case TipoElencoCorrente_internal
                Case TipoElencoChiamate.CHIAMATE_APERTE
                    AggiungiTestataTabellaChiamateAperte()
                Case TipoElencoChiamate.CHIAMATE_CHIUSE
                    AggiungiTestataTabellaChiamateChiuse()
            End Select

            Connessione = New SqlClient.SqlConnection(StoredProcedureWebLanleRix.StringaConnessioneAsincrona(NomeServer_internal, NomeDataBase_internal))

            Try
                ' If opening fails, the error is shown at once and the whole query and grid
                ' section below is skipped. In that case no connection close and no automatic
                ' opening take place.
                Connessione.Open()

            Catch Eccezzione As Exception
                SwErroreInCaricamento = True
                MessaggioErrore = Eccezzione.Message
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            If Not SwErroreInCaricamento Then
                ComandoQuery = New SqlClient.SqlCommand(StringaQuerySQL_internal, Connessione)

                ' A CommandTimeout of 0 lets the main query wait with no time limit. The fallback
                ' commands created later keep the default SqlCommand timeout.
                ComandoQuery.CommandTimeout = 0

                Try
                    ' Errors in starting the main query are shown here, and no fallback is tried.
                    ' Only failures from EndExecuteReader lead to the fallback queries.
                    AsynchResult = ComandoQuery.BeginExecuteReader
                Catch Eccezzione As Exception
                    SwErroreInCaricamento = True
                    MsgBox(Eccezzione.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try

                If Not SwErroreInCaricamento Then

                    Application.DoEvents()
                    Me.Text = My.Resources.Elenco_ticket & " - " & My.Resources.Caricamento_in_corso
                    Cronometro.Start()
                    ' Busy-wait on the UI thread. The title and the message pump are refreshed
                    ' only on iterations where the elapsed milliseconds are an exact multiple of
                    ' 500, so 1500 counts but 1501 does not.
                    Do Until AsynchResult.IsCompleted = True Or SwRichiestaChiusuraForm = True

                        If Cronometro.ElapsedMilliseconds Mod 500 = 0 Then
                            ' Left-pads the minutes and seconds components to two digits. For 3
                            ' min 7 s the title shows "03:07". Hours are not shown, so 1 h 5 min 7
                            ' s also shows "05:07".
                            TempoTrascorso = Microsoft.VisualBasic.Right("00" & Cronometro.Elapsed.Minutes, 2)
                            TempoTrascorso &= ":" & Microsoft.VisualBasic.Right("00" & Cronometro.Elapsed.Seconds, 2)

                            Me.Text = My.Resources.Elenco_ticket & " - " & My.Resources.Caricamento_in_corso & " (" & TempoTrascorso & ")"


                            Application.DoEvents()
                        End If

                    Loop

                    'Blocco IF inserito al fine di evitare che dopo l'exit do del ciclo precedente vengano eseguite le istruzioni al di sotto di esso se lo Stato del Form  = Chiusura
                    '(serve al fine di migliorare la velocità di risposta della funzionalità di chiusura forme in corso di esecuzione)
                    If SwRichiestaChiusuraForm = False Then

                        Try
                            ' Errors raised while the query runs, such as a missing table or
                            ' column, surface here rather than at BeginExecuteReader. The message
                            ' is kept for display in case every fallback also fails.
                            DataReader = ComandoQuery.EndExecuteReader(AsynchResult)
                        Catch Eccezzione As Exception
                            SwErroreInCaricamento = True
                            MessaggioErrore = Eccezzione.Message
                        End Try


                        ' The flag is cleared before the fallback so that its own outcome alone
                        ' decides what happens next. The fallback reuses the connection that is
                        ' already open.
                        If SwErroreInCaricamento = True Then
                            'Tenta un primo fall back

                            SwErroreInCaricamento = False
                            ComandoQuery = New SqlClient.SqlCommand(StringaQuerySQLFallBackPrimoLivello_internal, Connessione)

                            Try
                                ' If starting the fallback fails, the flag stays set. Its
                                ' EndExecuteReader is then skipped, and the stored message is
                                ' shown after the fallback chain.
                                AsynchResult = ComandoQuery.BeginExecuteReader
                            Catch Eccezzione As Exception
                                SwErroreInCaricamento = True
                                MessaggioErrore = Eccezzione.Message
                            End Try

                            Application.DoEvents()
                            Me.Text = My.Resources.Elenco_ticket & " - " & My.Resources.Caricamento_in_corso
                            Cronometro.Start()

                            ' Same polling wait as for the main query, with the stopwatch still
                            ' counting from the first start.
                            Do Until AsynchResult.IsCompleted = True Or SwRichiestaChiusuraForm = True

                                If Cronometro.ElapsedMilliseconds Mod 500 = 0 Then
                                    TempoTrascorso = Microsoft.VisualBasic.Right("00" & Cronometro.Elapsed.Minutes, 2)
                                    TempoTrascorso &= ":" & Microsoft.VisualBasic.Right("00" & Cronometro.Elapsed.Seconds, 2)

                                    Me.Text = My.Resources.Elenco_ticket & " - " & My.Resources.Caricamento_in_corso & " (" & TempoTrascorso & ")"

                                    Application.DoEvents()
                                End If

                            Loop

                            'Blocco IF inserito al fine di evitare che dopo l'exit do del ciclo precedente vengano eseguite le istruzioni al di sotto di esso se lo Stato del Form  = Chiusura
                            '(serve al fine di migliorare la velocità di risposta della funzionalità di chiusura forme in corso di esecuzione)
                            If SwErroreInCaricamento = False And SwRichiestaChiusuraForm = False Then

                                Try
                                    ' Only a failure here leads on to the second-level fallback. A
                                    ' successful end leaves DataReader ready for the row loop
                                    ' below.
                                    DataReader = ComandoQuery.EndExecuteReader(AsynchResult)
                                Catch Eccezzione As Exception
                                    SwErroreInCaricamento = True
                                    MessaggioErrore = Eccezzione.Message
                                End Try


                                If SwErroreInCaricamento = True Then
                                    'Tenta un secondo fall back - Fallback molto approssimativo, senza nemmeno un inner join con le tabelle correlate


                                    SwErroreInCaricamento = False
                                    ' Last attempt. If this one fails too, SwErroreInCaricamento
                                    ' stays True and the message from this last failure is the one
                                    ' shown.
                                    ComandoQuery = New SqlClient.SqlCommand(StringaQuerySQLFallBackSecondoLivello_internal, Connessione)

                                    Try
                                        AsynchResult = ComandoQuery.BeginExecuteReader
                                    Catch Eccezzione As Exception
                                        SwErroreInCaricamento = True
                                        MessaggioErrore = Eccezzione.Message
                                    End Try


                                    Application.DoEvents()
                                    Me.Text = My.Resources.Elenco_ticket & " - " & My.Resources.Caricamento_in_corso
                                    Cronometro.Start()

                                    Do Until AsynchResult.IsCompleted = True Or SwRichiestaChiusuraForm = True

                                        If Cronometro.ElapsedMilliseconds Mod 500 = 0 Then
                                            TempoTrascorso = Microsoft.VisualBasic.Right("00" & Cronometro.Elapsed.Minutes, 2)
                                            TempoTrascorso &= ":" & Microsoft.VisualBasic.Right("00" & Cronometro.Elapsed.Seconds, 2)

                                            Me.Text = My.Resources.Elenco_ticket & " - " & My.Resources.Caricamento_in_corso & " (" & TempoTrascorso & ")"

                                            Application.DoEvents()
                                        End If

                                    Loop

                                    'Blocco IF inserito al fine di evitare che dopo l'exit do del ciclo precedente vengano eseguite le istruzioni al di sotto di esso se lo Stato del Form  = Chiusura
                                    '(serve al fine di migliorare la velocità di risposta della funzionalità di chiusura forme in corso di esecuzione)
                                    If SwErroreInCaricamento = False And SwRichiestaChiusuraForm = False Then

                                        Try
                                            DataReader = ComandoQuery.EndExecuteReader(AsynchResult)
                                        Catch Eccezzione As Exception
                                            SwErroreInCaricamento = True
                                            MessaggioErrore = Eccezzione.Message
                                        End Try
                                    End If
                                End If
                            End If
                        End If

                        ' Reached with a reader from whichever query succeeded, so all three
                        ' queries must return the same column layout in the same order, because
                        ' the reads below use fixed positions.
                        If Not SwErroreInCaricamento Then
                            With DataReader

                                ' When the reader has no rows, the progress bar is never made
                                ' visible and the grid keeps only its header.
                                If .HasRows Then

                                    Contatore = 0

                                    ProgressBarCaricamentoDati.Visible = True

                                    ProgressBarCaricamentoDati.Value = Contatore

                                    Try

                                        ' The loop ends when the rows run out or a close is
                                        ' requested. Any exception inside it, such as a null in a
                                        ' column read without its own Try, ends the loading with a
                                        ' message, and the rows already added stay in the grid.
                                        Do While .Read = True And SwRichiestaChiusuraForm = False

                                            ' Messages are pumped before rows 0, 30, 60 and so on,
                                            ' which keeps the form responsive without paying for
                                            ' DoEvents on every row.
                                            If Contatore Mod 30 = 0 Then
                                                Application.DoEvents()
                                            End If

                                            'Riimposta la massima posizione della barra di caricamento, che era stata modificata a 65356 per risolvere un problema legato alla lunghezza della query.
                                            'Qualora tale problema dovesse ripresentarsi, allora occorrerà aumentare ulteriormente il valore 65356
                                            If SwRichiestaChiusuraForm = False Then
                                                ProgressBarCaricamentoDati.Maximum = ProgressBarMaximumSalvato
                                                ProgressBarCaricamentoDati.Visible = True
                                            End If

                                            'Estrae i dati letti dal datareader
                                            IndexCampi = 0

                                            ' Columns 0 to 35 are read in a fixed order into the
                                            ' form's members, which are left set before the
                                            ' row-adding method is called. A GUID, an Int16 year
                                            ' and an Int32 number lead the row, and together they
                                            ' make up the ticket key used later for automatic
                                            ' opening.
                                            SIDOrganizzazione = DataReader.GetGuid(IndexCampi)
                                            IndexCampi += 1

                                            AnnoRiferimento = DataReader.GetInt16(IndexCampi)
                                            IndexCampi += 1

                                            NumeroChiamata = DataReader.GetInt32(IndexCampi)
                                            IndexCampi += 1

                                            SIDHardware = DataReader.GetGuid(IndexCampi)
                                            IndexCampi += 1

                                            ' Text columns are trimmed of spaces. GetString throws
                                            ' on a null column, so columns read without a Try here
                                            ' must never be null.
                                            NomeContatto = Trim(.GetString(IndexCampi))
                                            IndexCampi += 1

                                            TelefonoContatto = Trim(.GetString(IndexCampi))
                                            IndexCampi += 1

                                            EMailContatto = Trim(.GetString(IndexCampi))
                                            IndexCampi += 1

                                            SIDContratto = .GetGuid(IndexCampi)
                                            IndexCampi += 1

                                            SIDPriorità = .GetGuid(IndexCampi)
                                            IndexCampi += 1

                                            SIDCopertura = .GetGuid(IndexCampi)
                                            IndexCampi += 1

                                            DataApertura = .GetDateTime(IndexCampi)
                                            IndexCampi += 1

                                            Try
                                                ' A null or unreadable opening login is shown as
                                                ' "---\---" instead of ending the load.
                                                LoginOperatoreApertura = Trim(.GetString(IndexCampi))
                                            Catch EccezioneStringaVuota As Exception
                                                LoginOperatoreApertura = "---\---"
                                            End Try
                                            IndexCampi += 1

                                            SIDGuasto = .GetGuid(IndexCampi)
                                            IndexCampi += 1

                                            NoteGuasto = Trim(.GetString(IndexCampi))
                                            IndexCampi += 1

                                            SIDGruppoSupporto = .GetGuid(IndexCampi)
                                            IndexCampi += 1

                                            Try
                                                ' A null assignment date makes GetDateTime throw.
                                                ' DATA_DUMMY then stands for "not assigned" and
                                                ' chooses the branch below.
                                                DataAssegnazione = .GetDateTime(IndexCampi)
                                            Catch EccezioneDataNulla As Exception
                                                DataAssegnazione = DATA_DUMMY
                                            End Try


                                            ' Both branches advance IndexCampi by two, so the
                                            ' reader stays aligned whatever the date. Index 15
                                            ' holds the assignment date, 16 and 17 the two logins,
                                            ' and 18 is always the suspension date.
                                            If DataAssegnazione <> DATA_DUMMY Then 'Se il Ticket è stato assegnato

                                                IndexCampi += 1

                                                Try
                                                    LoginOperatoreAssegnazione = Trim(.GetString(IndexCampi))
                                                Catch EccezioneCampoNull As Exception
                                                    LoginOperatoreAssegnazione = "---\---"
                                                End Try

                                                IndexCampi += 1

                                                Try
                                                    LoginOperatoreAssegnato = Trim(.GetString(IndexCampi))
                                                Catch EccezioneCampoNull As Exception
                                                    LoginOperatoreAssegnato = "---\---"
                                                End Try

                                            Else

                                                ' The login columns are skipped unread, and the
                                                ' logins are set to empty strings so the row shows
                                                ' nothing instead of keeping values from the
                                                ' previous row.
                                                IndexCampi += 1
                                                LoginOperatoreAssegnazione = ""
                                                IndexCampi += 1
                                                LoginOperatoreAssegnato = ""

                                            End If

                                            IndexCampi += 1

                                            Try
                                                DataSospensione = .GetDateTime(IndexCampi)
                                            Catch EccezioneDataNulla As Exception
                                                DataSospensione = DATA_DUMMY
                                            End Try

                                            ' A suspended ticket reads login, reason SID and notes
                                            ' from columns 19 to 21. Otherwise those columns are
                                            ' skipped, and GUID_SISTEMA with empty text is used.
                                            ' Both paths end on index 21.
                                            If DataSospensione <> DATA_DUMMY Then 'Se il Ticket è stato sospeso

                                                IndexCampi += 1
                                                Try
                                                    LoginOperatoreSospensione = Trim(.GetString(IndexCampi))
                                                Catch EccezioneCampoNull As Exception
                                                    LoginOperatoreSospensione = "---\---"
                                                End Try
                                                IndexCampi += 1
                                                SIDSospensione = .GetGuid(IndexCampi)
                                                IndexCampi += 1
                                                NoteSospensione = Trim(.GetString(IndexCampi))

                                            Else

                                                IndexCampi += 1
                                                LoginOperatoreSospensione = ""
                                                IndexCampi += 1
                                                ' GUID_SISTEMA is the placeholder SID for a ticket
                                                ' with no suspension. It replaces the value left
                                                ' from the previous row.
                                                SIDSospensione = GUID_SISTEMA
                                                IndexCampi += 1
                                                NoteSospensione = ""

                                            End If

                                            IndexCampi += 1

                                            Try
                                                DataChiusura = .GetDateTime(IndexCampi)
                                            Catch EccezioneDataNulla As Exception
                                                DataChiusura = DATA_DUMMY
                                            End Try


                                            ' Same pattern for closure: the date is at 22, and
                                            ' login, repair SID and notes are at 23 to 25, read
                                            ' only when the ticket is closed. Both paths end on
                                            ' 25, so flag 1 starts at 26.
                                            If DataChiusura <> DATA_DUMMY Then 'Se il Ticket è stato chiuso

                                                IndexCampi += 1
                                                Try
                                                    LoginOperatoreChiusura = Trim(.GetString(IndexCampi))
                                                Catch EccezioneCampoNull As Exception
                                                    LoginOperatoreChiusura = "---\---"
                                                End Try
                                                IndexCampi += 1
                                                SIDRiparazione = .GetGuid(IndexCampi)
                                                IndexCampi += 1
                                                NoteRiparazione = Trim(.GetString(IndexCampi))

                                            Else

                                                IndexCampi += 1
                                                LoginOperatoreChiusura = ""
                                                IndexCampi += 1
                                                SIDRiparazione = GUID_SISTEMA
                                                IndexCampi += 1
                                                NoteRiparazione = ""

                                            End If

                                            IndexCampi += 1
                                            ' Each of the three flags is a SID followed by notes,
                                            ' at positions 26 to 31. None of them has a Try, so a
                                            ' null there ends the load through the outer handler.
                                            SIDFlag1 = .GetGuid(IndexCampi)
                                            IndexCampi += 1
                                            NoteFlag1 = Trim(.GetString(IndexCampi))

                                            IndexCampi += 1
                                            SIDFlag2 = .GetGuid(IndexCampi)
                                            IndexCampi += 1
                                            NoteFlag2 = Trim(.GetString(IndexCampi))

                                            IndexCampi += 1
                                            SIDFlag3 = .GetGuid(IndexCampi)
                                            IndexCampi += 1
                                            NoteFlag3 = Trim(.GetString(IndexCampi))


                                            IndexCampi += 1
                                            Try
                                                ' The last-change login at 32 falls back to
                                                ' "---\---". The change date, response deadline and
                                                ' fix deadline at 33 to 35 must not be null.
                                                LoginOperatoreModifica = Trim(.GetString(IndexCampi))
                                            Catch EccezioneCampoNull As Exception
                                                LoginOperatoreModifica = "---\---"
                                            End Try
                                            IndexCampi += 1
                                            DataModifica = .GetDateTime(IndexCampi)

                                            IndexCampi += 1
                                            DataResponseLimite = .GetDateTime(IndexCampi)

                                            IndexCampi += 1
                                            DataFixLimite = .GetDateTime(IndexCampi)


                                            ' The row is added by the method that matches the
                                            ' header built at the start. The counter below still
                                            ' advances for any other list type.
                                            Select Case TipoElencoCorrente_internal
                                                Case TipoElencoChiamate.CHIAMATE_APERTE
                                                    AggiungiRigaTabellaChiamateAperte()
                                                Case TipoElencoChiamate.CHIAMATE_CHIUSE
                                                    AggiungiRigaTabellaChiamateChiuse()
                                            End Select

                                            Contatore += 1

                                            If SwRichiestaChiusuraForm = False Then

                                                ' Setting ProgressBar.Value above Maximum throws, so
                                                ' the bar and the title are updated only while the
                                                ' count is within the restored maximum.
                                                If Contatore <= ProgressBarCaricamentoDati.Maximum Then
                                                    ProgressBarCaricamentoDati.Value = Contatore

                                                    TempoTrascorso = Microsoft.VisualBasic.Right("00" & Cronometro.Elapsed.Minutes, 2)
                                                    TempoTrascorso &= ":" & Microsoft.VisualBasic.Right("00" & Cronometro.Elapsed.Seconds, 2)

                                                    Me.Text = My.Resources.Elenco_ticket & " - " & My.Resources.Caricamento_in_corso & " (" & TempoTrascorso & ")"

                                                End If

                                            End If


                                        Loop

                                    Catch EccezionePopolata As Exception
                                        MsgBox(EccezionePopolata.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                    End Try

                                End If

                                Try
                                    ' Errors from closing the reader are ignored, so the
                                    ' connection close and the final title update still run.
                                    .Close()
                                Catch Eccezzione As Exception

                                End Try

                            End With
                        Else
                            ' Shows the message from the last query that failed, after every
                            ' applicable fallback has been tried.
                            MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End If
                    End If
                End If

                ' Closed only in the path where the connection was opened.
                Connessione.Close()

                ' After a close request the title and the progress bar are left alone, because the
                ' form is going away.
                If SwRichiestaChiusuraForm = False Then
                    GrigliaDatiVB.AutoResizeColumns()
                    ' The final title gives the number of rows read, for example "(12 elementi)"
                    ' when the resource text is that word.
                    Me.Text = TitoloFinestra_internal & " (" & Contatore & " " & My.Resources.Elementi.ToLower & ")"

                    ProgressBarCaricamentoDati.Visible = False
                End If

                Cronometro.Stop()

                If SwMostraSchedaAutomatica = True Then

                    ' Automatic opening needs exactly one row. Zero rows or several rows close
                    ' this form and report that the ticket does not exist or cannot be seen.
                    If GrigliaDatiVB.Rows.Count = 1 Then
                        Application.DoEvents()

                        ' The ticket key is read back from the Tag of the selected row and copied
                        ' into the members passed to the edit form. This relies on the row-adding
                        ' method having tagged the row.
                        PuntatoreOggettoTicketModello = GrigliaDatiVB.SelectedRows.Item(0).Tag

                        SIDOrganizzazione = PuntatoreOggettoTicketModello.SIDOrganizzazione
                        AnnoRiferimento = PuntatoreOggettoTicketModello.AnnoRiferimento
                        NumeroChiamata = PuntatoreOggettoTicketModello.NumeroChiamata

                        FormModificaChiamata250.ShowDialogConDati(Me.NomeServer_internal, Me.NomeDataBase_internal, ConnectionTimeOut_internal, _
                                                        SIDOrganizzazione, AnnoRiferimento, NumeroChiamata, _
                                                        GrigliaDatiVB, _
                                                        Me, ProgressBarCaricamentoDati)

                    Else
                        ' The form is closed before the message box, so the user sees the message
                        ' without the empty list.
                        Me.Close()
                        MsgBox(My.Resources.La_chiamata_di_assistenza_specificata_non_esiste_o_non_si_possiedono_sufficienti_diritti_per_visualizzarla, MsgBoxStyle.Exclamation, My.Resources.Attenzione)

                    End If

                    ' Cleared so that later reloads of this form fill the grid without opening a
                    ' ticket automatically.
                    SwMostraSchedaAutomatica = False

                End If

            End If

            ' Cleared on every path that entered the load, including a failed connection, so that
            ' the next request is accepted.
            SwCaricamentoGrigliaDatiInEsecuzione_internal = False

        Else
            ' Shown when a load is requested while another one is still running, for example from
            ' a click processed during DoEvents.
            MsgBox(My.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If


    End Sub
End Class
