' Shows a service-level (SLA) summary in an MDI child grid, fed by a SQL query that the caller
' passes in. The caller first calls ShowNoDialogConDati, which stores the connection details and
' the query, runs a count query to size the shared progress bar, and shows the form.
' CaricaTabellaSLAAsincrona then runs the main query asynchronously, pumping Windows messages
' while it waits. It turns each result row into a grid row through the Campo fields and
' AggiungiRigaTabellaSLA. The inherited loading flag blocks a second load while one is running.
' The closing flag set in EseguiClosing makes the wait and read loops stop early.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures

Public Class FormElencoSLAEreditato
    Inherits FormMDIChildGenerico

    '-- Proprietà
    Private SwControlloInizializzato_internal As Boolean = False
    Private LogiXSP_internal As SP
    Private ModuliComuni_internal As ModuliComuni.ModuliComuni
    Private TitoloFinestra_internal As String = ""
    Private SottoTitoloFinestra_internal As String = ""
    Private IntervalloDiTempo_internal As String = ""
    Private TipoOggettoSLA_internal As TipoOggettoSLA
    ''' <summary>
    ''' Query text whose first column, on its first row, becomes the progress bar maximum;
    ''' ShowNoDialogConDati sets it to a fixed text.
    ''' </summary>
    Private StringaCountSQL_internal As String
    ''' <summary>
    ''' Chart window opened from this grid; it stays Nothing until AttivaGrafico first creates it,
    ''' and ApriGrafico relies on that to choose between creating and reshowing it.
    ''' </summary>
    Private FinestraGraficoSLA_internal As FormGraficoBarreSLAEreditato
    Private StringaQuerySQL_internal As String = ""
    ''' <summary>
    ''' Column objects are kept as fields and added again on every load, after
    ''' AggiungiTestataTabellaSLA clears the grid's column collection.
    ''' </summary>
    Private ColonnaIntervalloDiTempo_internal As New DataGridViewTextBoxColumn
    Private ColonnaChiamateTutte_internal As New DataGridViewTextBoxColumn
    Private ColonnaChiamateInTempoMinime_internal As New DataGridViewTextBoxColumn
    Private ColonnaChiamateInTempo_internal As New DataGridViewTextBoxColumn
    Private ColonnaChiamateFuoriTempo_internal As New DataGridViewTextBoxColumn
    Private ColonnaChiamateSospese_internal As New DataGridViewTextBoxColumn
    ''' <summary>
    ''' Per-row scratch values: CaricaTabellaSLAAsincrona fills them from the reader and
    ''' AggiungiRigaTabellaSLA reads them, so the two must run in that order for each row.
    ''' </summary>
    Private CampoChiamateTutte_internal As Integer
    Private CampoChiamateInTempo_internal As Integer
    Private CampoChiamateFuoriTempo_internal As Integer
    Private CampoChiamateSospese_internal As Integer
    ''' <summary>
    ''' Progress bar owned by the caller and received ByRef; this form changes its Maximum, Value
    ''' and Visible while loading and when closing.
    ''' </summary>
    Private ProgressBarCaricamentoDati_internal As ProgressBar
    ''' <summary>
    ''' Maximum from the count query, kept so the read loop can apply it again on each row.
    ''' </summary>
    Private ProgressBarMaximumSalvato_internal As Integer = 0
    ''' <summary>
    ''' Percentage applied to the non-suspended calls to give the minimum number expected on time;
    ''' it is replaced by the caller's value in ShowNoDialogConDati.
    ''' </summary>
    Private PercentualeMinima_internal As Single = 90.0
    ''' <summary>
    ''' Set once the form starts closing; the wait and read loops in CaricaTabellaSLAAsincrona test
    ''' it after each DoEvents so they stop touching the form.
    ''' </summary>
    Private SwRichiestaChiusuraForm_internal As Boolean = False

    '--- Nomi delle colonne della GrigliaDatiVB
    Const NOME_COLONNA_INTERVALLO_DI_TEMPO As String = "IntervalloDiTempo"
    Const NOME_COLONNA_TUTTE_LE_CHIAMATE As String = "Chiamate"
    Const NOME_COLONNA_SLA_MINIMO As String = "SLAMinimo"
    Const NOME_COLONNA_CHIAMATE_IN_TEMPO As String = "ChiamateInTempo"
    Const NOME_COLONNA_CHIAMATE_FUORI_TEMPO As String = "ChiamateFuoriTempo"
    Const NOME_COLONNA_CHIAMATE_SOSPESE As String = "ChiamateSospese"

    '-- Metodi

    Private Sub InizializzaControllo(ByVal NomeServer As String,
                                     ByVal NomeDatabase As String,
                                     ByVal ConnectionTimeOut As Short)
        '-- Corpo della funzione
        If SwControlloInizializzato_internal = False Then
            ' The flag is set before anything else, so a later call with a different server or
            ' database changes nothing.
            SwControlloInizializzato_internal = True
            '-- Salvo gli elementi
            NomeServer_internal = NomeServer
            NomeDataBase_internal = NomeDatabase
            h = ConnectionTimeOut

            '-- Creo gli elementi interni
            LogiXSP_internal = New LanleRix.StoredProcedures.SP(ConnectionTimeOut)
            ModuliComuni_internal = New ModuliComuni.ModuliComuni(ConnectionTimeOut)
        End If
    End Sub

    ''' <summary>
    ''' Prepares the form for a load and shows it without filling the grid; it returns True only if
    ''' the connection, the count query and its reader all succeeded. It refuses, and returns False,
    ''' while a load is already running in this form.
    ''' </summary>
    Public Overloads Function ShowNoDialogConDati(ByVal NomeServer As String,
                                                  ByVal NomeDataBase As String,
                                                  ByVal ConnectionTimeOut As Short,
                                                  ByVal StringaQuerySQL As String,
                                                  ByRef ProgressBarCaricamento As ProgressBar,
                                                  ByVal TitoloFinestra As String,
                                                  ByVal SottoTitoloFinestra As String,
                                                  ByVal IntervalloDiTempo As String,
                                                  ByVal PercentualeMinima As Single,
                                                  ByVal TipoOggettoSLA As TipoOggettoSLA) As Boolean
        ' DoEvents in the load loop lets the user call this again during a load, so the inherited
        ' flag prevents the stored query and progress bar from being swapped halfway.
        If SwCaricamentoGrigliaDatiInEsecuzione_internal = False Then
            '-- Salvo gli elementi
            InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut)
            PercentualeMinima_internal = PercentualeMinima
            TipoOggettoSLA_internal = TipoOggettoSLA
            ' The count query is separate from the main query; only its first column feeds the
            ' progress bar maximum.
            StringaCountSQL_internal = "Select 1"
            StringaQuerySQL_internal = StringaQuerySQL
            ProgressBarCaricamentoDati_internal = ProgressBarCaricamento

            '-- Salvo elementi
            TitoloFinestra_internal = ModuliComuni_internal.StringaNormalizzata(TitoloFinestra)
            ' Only the title and subtitle go through StringaNormalizzata; the time interval is
            ' stored exactly as given and shown unchanged in every grid row.
            SottoTitoloFinestra_internal = ModuliComuni_internal.StringaNormalizzata(SottoTitoloFinestra)
            IntervalloDiTempo_internal = IntervalloDiTempo

            '--- Stabilisco la connessione
            Dim MessaggioErrore As String
            Dim RecordEsiste As SqlDataReader
            Dim ConnessioneRiuscita As Boolean = False
            '-- Apro la connessione
            Dim Connessione As New SqlConnection(LogiXSP_internal.StringaConnessioneAsincrona(NomeServer_internal, NomeDataBase_internal))
            Try
                Connessione.Open()
            Catch ex As Exception
                ' Despite its name, ConnessioneRiuscita is set True on failure; every later step
                ' continues only while it is still False.
                ConnessioneRiuscita = True
                MessaggioErrore = ex.Message
            End Try

            '--- Continuo se ho aperto con successo la connessione
            If ConnessioneRiuscita = False Then
                '-- Conto il numero di record restituiti dalla query di caricamento della tabella
                Dim ComandoSQL As New SqlCommand(StringaCountSQL_internal, Connessione)
                Dim risCountAsinc As IAsyncResult
                Try
                    ' The count runs asynchronously so the message loop below can keep the
                    ' interface responsive while the server works.
                    risCountAsinc = ComandoSQL.BeginExecuteReader
                Catch exGENERALE As Exception
                    ConnessioneRiuscita = True
                    MsgBox(exGENERALE.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try

                '-- Continuo se ho ottenuto i dati in modo corretto
                If ConnessioneRiuscita = False Then
                    '-- Attendo 
                    While Not risCountAsinc.IsCompleted
                        ' Busy-waits while pumping messages until the count finishes; there is no
                        ' timeout or cancel check here.
                        Application.DoEvents()
                    End While

                    '--- Eseguo la query
                    Try
                        ' EndExecuteReader is where errors raised by the server during the count
                        ' come back, so it has its own Try.
                        RecordEsiste = ComandoSQL.EndExecuteReader(risCountAsinc)
                    Catch exGENERALE As Exception
                        ConnessioneRiuscita = True
                        MessaggioErrore = exGENERALE.Message
                    End Try

                    '-- Continuo se ho ottenuto i dati in modo corretto
                    If ConnessioneRiuscita = False Then
                        '--- Controllo se ho record
                        With RecordEsiste
                            ' An empty count result gives a maximum of 0; otherwise the first
                            ' row's Int32 is used, e.g. a count of 250 makes the bar range 0 to
                            ' 250.
                            If .HasRows Then
                                .Read() 'mi sposto sul primo record
                                Dim CountQuery As Integer = .GetInt32(0)
                                ProgressBarCaricamentoDati_internal.Maximum = CountQuery
                                ProgressBarMaximumSalvato_internal = CountQuery
                            Else
                                ProgressBarCaricamentoDati_internal.Maximum = 0
                                ProgressBarMaximumSalvato_internal = 0
                            End If

                            '--- Chiudo il DataReader (il contatore dei record restituiti)
                            .Close()
                        End With
                    End If
                End If

                '-- Chiudo la connessione
                Connessione.Close()
            End If

            ' A failure at any step leads to the message box; the form is shown only when every
            ' step succeeded.
            If ConnessioneRiuscita = False Then
                '-- Visualizzo la finestra
                Me.Show()

                Return True

            Else
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                Return False
            End If

        Else
            ' Reached when the inherited loading flag is set, i.e. while CaricaTabellaSLAAsincrona
            ' is still running in this form.
            MsgBox(My.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form,
                   MsgBoxStyle.Critical,
                   My.Resources.Attenzione)
            Return False
        End If
    End Function

    ''' <summary>
    ''' Runs the base load first, then tags the form as an SLA list and empties the grid; the
    ''' columns are added only when a load starts.
    ''' </summary>
    Public Overrides Sub EseguiLoad()
        MyBase.EseguiLoad()

        '--- Comportamento di default del form
        Me.Tag = TipoMDIChild.ELENCO_SLA

        '--- Setto le dimensioni iniziali della finestra
        CalcolaDimensioniInizialiFinestra()

        '--- Setto lo stile base della GrigliaDatiVB
        GrigliaDatiVB.Visible = True
        ' Column reordering is turned off because AggiungiRigaTabellaSLA writes cells by column
        ' name.
        GrigliaDatiVB.AllowUserToOrderColumns = False
        GrigliaDatiVB.Rows.Clear()
    End Sub

    ''' <summary>
    ''' Opens the bar chart for the current grid rows, or shows a warning if the grid is empty. An
    ''' inherited flag decides whether the existing chart window is filled again or a new one is
    ''' created under the main MDI window.
    ''' </summary>
    Public Overrides Sub AttivaGrafico()
        If GrigliaDatiVB.Rows.Count > 0 Then
            '-- Attivo il grafico
            If SwGraficoCollegato_internal Then
                ' The existing chart window is given the grid again, so it reflects the rows
                ' loaded now.
                FinestraGraficoSLA_internal.ShowNoDialogConDati(GrigliaDatiVB, Me, TitoloFinestra_internal, SottoTitoloFinestra_internal, TipoOggettoSLA_internal)
            Else
                ' A new chart window is created here, replacing any earlier reference held in the
                ' field.
                FinestraGraficoSLA_internal = New FormGraficoBarreSLAEreditato
                FinestraGraficoSLA_internal.MdiParent = FinestraMDIMain_global
                FinestraGraficoSLA_internal.ShowNoDialogConDati(GrigliaDatiVB, Me, TitoloFinestra_internal, SottoTitoloFinestra_internal, TipoOggettoSLA_internal)
            End If

            FinestraGraficoSLA_internal.Show()
            FinestraGraficoSLA_internal.Focus()
        Else
            MsgBox(My.Resources.Non_ci_sono_valori_da_visualizzare, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
        End If
    End Sub

    ''' <summary>
    ''' Runs the base closing logic, then raises the closing flag so any load in progress stops its
    ''' loops at the next check, and resets and hides the caller's shared progress bar.
    ''' </summary>
    Public Overrides Sub EseguiClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        MyBase.EseguiClosing(sender, e)

        '-- Segnalo che il form è in chiusura
        SwRichiestaChiusuraForm_internal = True

        ' The bar belongs to the caller, so it is cleared here so it does not show a stale value
        ' after this form closes.
        ProgressBarCaricamentoDati_internal.Value = 0
        ProgressBarCaricamentoDati_internal.Visible = False
    End Sub

    ''' <summary>
    ''' Opens the chart only on the first request; later requests just bring the existing window
    ''' forward, without reloading the grid into it.
    ''' </summary>
    Public Sub ApriGrafico()
        If FinestraGraficoSLA_internal Is Nothing Then
            AttivaGrafico()
        Else
            FinestraGraficoSLA_internal.Show()
            FinestraGraficoSLA_internal.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the six columns from the field column objects, always in the same order: interval,
    ''' total calls, SLA minimum, on time, out of time, suspended. Each column gets right alignment,
    ''' no sorting and a name taken from the constants.
    ''' </summary>
    Public Sub AggiungiTestataTabellaSLA()
        '-- Cancello le colonne esistenti
        GrigliaDatiVB.Columns.Clear()

        '----------------------------------------- Creo colonna per IntervalloDiTempo -------------------------------------------------
        '-- Crea tipo colonna
        ColonnaIntervalloDiTempo_internal.ValueType = GetType(String)

        '-- Setto il font base della colonna
        ColonnaIntervalloDiTempo_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ' Combining the grid's font style with FontStyle.Regular, whose value is 0, leaves the
        ' style unchanged, so each column uses the grid's own font.
        ColonnaIntervalloDiTempo_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

        '-- Setto le proprietà della colonna
        ColonnaIntervalloDiTempo_internal.HeaderText = My.Resources.Intervallo_di_tempo
        ' The column name, not its header text, is the key AggiungiRigaTabellaSLA uses to find the
        ' cell, so headers can be translated freely.
        ColonnaIntervalloDiTempo_internal.Name = NOME_COLONNA_INTERVALLO_DI_TEMPO
        ColonnaIntervalloDiTempo_internal.Visible = True
        ColonnaIntervalloDiTempo_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaIntervalloDiTempo_internal.SortMode = DataGridViewColumnSortMode.NotSortable

        '-- Aggiungo la colonna alla GrigliaDatiVB
        GrigliaDatiVB.Columns.Add(ColonnaIntervalloDiTempo_internal)

        '----------------------------------------- Creo colonna per TotaleChiamate -------------------------------------------------
        '-- Crea tipo colonna
        ColonnaChiamateTutte_internal.ValueType = GetType(Integer)

        '-- Setto il font base della colonna
        ColonnaChiamateTutte_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaChiamateTutte_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

        '-- Setto le proprietà della colonna
        ColonnaChiamateTutte_internal.HeaderText = My.Resources.Tickets
        ' Every column is marked not sortable, which keeps rows in the order the query returns
        ' them.
        ColonnaChiamateTutte_internal.Name = NOME_COLONNA_TUTTE_LE_CHIAMATE
        ColonnaChiamateTutte_internal.Visible = True
        ColonnaChiamateTutte_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaChiamateTutte_internal.SortMode = DataGridViewColumnSortMode.NotSortable

        '-- Aggiungo la colonna alla GrigliaDatiVB
        GrigliaDatiVB.Columns.Add(ColonnaChiamateTutte_internal)

        '----------------------------------------- Creo colonna per ChiamateInTempoMinime -------------------------------------------------
        '-- Crea tipo colonna
        ColonnaChiamateInTempoMinime_internal.ValueType = GetType(Integer)

        '-- Setto il font base della colonna
        ColonnaChiamateInTempoMinime_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaChiamateInTempoMinime_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

        '-- Setto le proprietà della colonna
        ColonnaChiamateInTempoMinime_internal.HeaderText = My.Resources.SLA_minimo
        ' This column holds a value worked out in AggiungiRigaTabellaSLA and does not come from
        ' the query.
        ColonnaChiamateInTempoMinime_internal.Name = NOME_COLONNA_SLA_MINIMO
        ColonnaChiamateInTempoMinime_internal.Visible = True
        ColonnaChiamateInTempoMinime_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaChiamateInTempoMinime_internal.SortMode = DataGridViewColumnSortMode.NotSortable

        '-- Aggiungo la colonna alla GrigliaDatiVB
        GrigliaDatiVB.Columns.Add(ColonnaChiamateInTempoMinime_internal)

        '----------------------------------------- Creo colonna per ChiamateInTempo ------------------------------------------------
        '-- Crea tipo colonna
        ColonnaChiamateInTempo_internal.ValueType = GetType(Integer)

        '-- Setto il font base della colonna
        ColonnaChiamateInTempo_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaChiamateInTempo_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

        '-- Setto le proprietà della colonna
        ColonnaChiamateInTempo_internal.HeaderText = My.Resources.In_tempo
        ColonnaChiamateInTempo_internal.Name = NOME_COLONNA_CHIAMATE_IN_TEMPO
        ColonnaChiamateInTempo_internal.Visible = True
        ColonnaChiamateInTempo_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaChiamateInTempo_internal.SortMode = DataGridViewColumnSortMode.NotSortable

        '-- Aggiungo la colonna alla GrigliaDatiVB
        GrigliaDatiVB.Columns.Add(ColonnaChiamateInTempo_internal)

        '----------------------------------------- Creo colonna per ChiamateFuoriTempo -------------------------------------------------
        '-- Crea tipo colonna
        ColonnaChiamateFuoriTempo_internal.ValueType = GetType(Integer)

        '-- Setto il font base della colonna
        ColonnaChiamateFuoriTempo_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaChiamateFuoriTempo_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

        '-- Setto le proprietà della colonna
        ColonnaChiamateFuoriTempo_internal.HeaderText = My.Resources.Fuori_tempo
        ColonnaChiamateFuoriTempo_internal.Name = NOME_COLONNA_CHIAMATE_FUORI_TEMPO
        ColonnaChiamateFuoriTempo_internal.Visible = True
        ColonnaChiamateFuoriTempo_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaChiamateFuoriTempo_internal.SortMode = DataGridViewColumnSortMode.NotSortable

        '-- Aggiungo la colonna alla GrigliaDatiVB
        GrigliaDatiVB.Columns.Add(ColonnaChiamateFuoriTempo_internal)

        '----------------------------------------- Creo colonna per ChiamateSospese -------------------------------------------------
        '-- Crea tipo colonna
        ColonnaChiamateSospese_internal.ValueType = GetType(Integer)

        '-- Setto il font base della colonna
        ColonnaChiamateSospese_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaChiamateSospese_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

        '-- Setto le proprietà della colonna
        ColonnaChiamateSospese_internal.HeaderText = My.Resources.Sospesi
        ColonnaChiamateSospese_internal.Name = NOME_COLONNA_CHIAMATE_SOSPESE
        ColonnaChiamateSospese_internal.Visible = True
        ColonnaChiamateSospese_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaChiamateSospese_internal.SortMode = DataGridViewColumnSortMode.NotSortable

        '-- Aggiungo la colonna alla GrigliaDatiVB
        GrigliaDatiVB.Columns.Add(ColonnaChiamateSospese_internal)
    End Sub

    ''' <summary>
    ''' Appends one grid row from the Campo fields and the stored interval, and works out the SLA
    ''' minimum from them. It resizes the columns only while the new row is within the visible area.
    ''' </summary>
    Public Sub AggiungiRigaTabellaSLA()
        '-- Aggiungo la riga
        Dim NumeroRiga As Integer = GrigliaDatiVB.Rows.Add

        '-- Scrivo il contenuto della riga
        GrigliaDatiVB.Item(GrigliaDatiVB.Columns.Item(NOME_COLONNA_INTERVALLO_DI_TEMPO).Index, NumeroRiga).Value = IntervalloDiTempo_internal
        GrigliaDatiVB.Item(GrigliaDatiVB.Columns.Item(NOME_COLONNA_TUTTE_LE_CHIAMATE).Index, NumeroRiga).Value = CampoChiamateTutte_internal
        ' SLA minimum = (total - suspended) * percentage / 100, converted to Integer with banker's
        ' rounding, e.g. (200 - 5) * 90 / 100 = 175.5, which gives 176.
        GrigliaDatiVB.Item(GrigliaDatiVB.Columns.Item(NOME_COLONNA_SLA_MINIMO).Index, NumeroRiga).Value = CType((CampoChiamateTutte_internal - CampoChiamateSospese_internal) * PercentualeMinima_internal / 100.0F, Integer)
        GrigliaDatiVB.Item(GrigliaDatiVB.Columns.Item(NOME_COLONNA_CHIAMATE_IN_TEMPO).Index, NumeroRiga).Value = CampoChiamateInTempo_internal
        GrigliaDatiVB.Item(GrigliaDatiVB.Columns.Item(NOME_COLONNA_CHIAMATE_FUORI_TEMPO).Index, NumeroRiga).Value = CampoChiamateFuoriTempo_internal
        GrigliaDatiVB.Item(GrigliaDatiVB.Columns.Item(NOME_COLONNA_CHIAMATE_SOSPESE).Index, NumeroRiga).Value = CampoChiamateSospese_internal

        '-- Ricalcolo la larghezza delle colonne solo per le righe visibili
        If NumeroRiga <= GrigliaDatiVB.FirstDisplayedScrollingRowIndex + GrigliaDatiVB.DisplayedRowCount(False) Then
            ' Resizing every column on each row would be costly for long results, so it happens
            ' only for rows up to the last visible one, e.g. first shown row 0 with 20 rows
            ' visible covers rows 0 to 20; the load resizes once more at the end.
            GrigliaDatiVB.AutoResizeColumns()
        End If
    End Sub

    ''' <summary>
    ''' Runs the stored query asynchronously and fills the grid. It keeps the form responsive with
    ''' DoEvents, shows elapsed time in the title, and moves the caller's progress bar. Each result
    ''' row must give total, on-time, out-of-time and suspended calls as Int32 in columns 0 to 3.
    ''' </summary>
    Public Sub CaricaTabellaSLAAsincrona()
        '-- Predispongo il timer
        Dim swTimer As Stopwatch = New Stopwatch
        Dim TempoTrascritto As String = ""

        ' Reentry guard: a second call during DoEvents shows a message instead of starting a
        ' second reader on the same grid.
        If Not SwCaricamentoGrigliaDatiInEsecuzione_internal Then
            ' The flag is cleared at the end whether the load succeeds or fails, since failures
            ' only change ConnessioneRiuscita and do not leave the method early.
            SwCaricamentoGrigliaDatiInEsecuzione_internal = True

            '-- Cancello tutte le righe della GrigliaDatiVB
            GrigliaDatiVB.Rows.Clear()

            '-- Aggiungo le colonne
            AggiungiTestataTabellaSLA()

            '-- Aprire una connessione al database
            Dim Connessione As New SqlConnection(LogiXSP_internal.StringaConnessioneAsincrona(
                NomeServer_internal, NomeDataBase_internal))

            '-- Setto la variabile mantenendo l'errore di connessione
            Dim ConnessioneRiuscita As Boolean = False
            Dim MessaggioErrore As String
            Try
                Connessione.Open()
            Catch ex As Exception
                ConnessioneRiuscita = True
                MessaggioErrore = ex.Message
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            If ConnessioneRiuscita = False Then
                '--- Eseguo la query
                Dim RecordEsiste As SqlDataReader
                Dim ComandoSQL As SqlCommand
                Dim risCountAsinc As IAsyncResult

                '-- Interrogo la tabella passando i dati in una nuova riga
                ComandoSQL = New SqlCommand(StringaQuerySQL_internal, Connessione)
                ' A CommandTimeout of 0 means no time limit, so long SLA queries are never cut off
                ' by the client; closing the form is the only way to stop waiting.
                ComandoSQL.CommandTimeout = 0

                Try
                    ' As in ShowNoDialogConDati, a True ConnessioneRiuscita means failure, and
                    ' each later block runs only while it is False.
                    risCountAsinc = ComandoSQL.BeginExecuteReader
                Catch exGENERALE As Exception
                    ConnessioneRiuscita = True
                    MsgBox(exGENERALE.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try

                If Not ConnessioneRiuscita Then
                    '-- Lavoro in pseudo-background
                    Application.DoEvents()

                    '-- Modifico il titolo del form
                    Me.Text = My.Resources.Service_Level_Agreement_SLA & " - " & My.Resources.Caricamento_in_corso

                    '-- Avvio il timer
                    swTimer.Start()
                    ' The wait ends when the server answers or the form starts closing; in the
                    ' second case EndExecuteReader is skipped and only the connection is closed.
                    While Not risCountAsinc.IsCompleted And Not SwRichiestaChiusuraForm_internal
                        ' The title is updated and messages pumped only on passes where the
                        ' elapsed milliseconds are an exact multiple of 500, e.g. at 65000 ms the
                        ' title shows 01:05.
                        If swTimer.ElapsedMilliseconds Mod 500 = 0 Then
                            TempoTrascritto = Strings.Right("00" & swTimer.Elapsed.Minutes, 2)
                            TempoTrascritto = TempoTrascritto & ":" & Strings.Right("00" & swTimer.Elapsed.Seconds, 2)
                            Me.Text = My.Resources.Service_Level_Agreement_SLA & " - " & My.Resources.Caricamento_in_corso & " (" & TempoTrascritto & ")"
                            Application.DoEvents()
                        End If
                    End While

                    '--- Eseguo la query
                    If Not SwRichiestaChiusuraForm_internal Then
                        Try
                            ' Errors raised by the server while running the main query come back
                            ' here and are reported to the user.
                            RecordEsiste = ComandoSQL.EndExecuteReader(risCountAsinc)
                        Catch exGENERALE As Exception
                            ConnessioneRiuscita = True
                            MessaggioErrore = exGENERALE.Message
                            MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End Try

                        '--- Controllo se ho record
                        If Not ConnessioneRiuscita Then
                            With RecordEsiste
                                If .HasRows Then
                                    '-- Ciclo interno
                                    Dim NumeroColonna As Integer
                                    Dim NumeroToScroll As Integer
                                    NumeroToScroll = 0
                                    ' The bar restarts at 0 before the first row is read.
                                    ProgressBarCaricamentoDati_internal.Visible = True
                                    ProgressBarCaricamentoDati_internal.Value = NumeroToScroll
                                    Try
                                        While .Read
                                            ' Messages are pumped every 30 rows, e.g. before rows
                                            ' 0, 30 and 60, so the interface stays responsive
                                            ' without slowing every read.
                                            If NumeroToScroll Mod 30 = 0 Then
                                                Application.DoEvents()
                                            End If

                                            If Not SwRichiestaChiusuraForm_internal Then
                                                ' The saved maximum is applied again on each row, as
                                                ' long as the form is not closing.
                                                ProgressBarCaricamentoDati_internal.Maximum = ProgressBarMaximumSalvato_internal
                                                ProgressBarCaricamentoDati_internal.Visible = True
                                            End If

                                            '-- Leggo il record

                                            '-- Totale chiamate
                                            NumeroColonna = 0
                                            ' Any error reading a column, such as a DBNull value,
                                            ' gives 0 for that field instead of dropping the row.
                                            Try
                                                CampoChiamateTutte_internal = .GetInt32(NumeroColonna)
                                            Catch exDBNULL As Exception
                                                CampoChiamateTutte_internal = 0
                                            End Try

                                            '-- Chiamate in tempo
                                            NumeroColonna = NumeroColonna + 1
                                            Try
                                                CampoChiamateInTempo_internal = .GetInt32(NumeroColonna)
                                            Catch exDBNULL As Exception
                                                CampoChiamateInTempo_internal = 0
                                            End Try

                                            '-- Chiamate fuori tempo
                                            NumeroColonna = NumeroColonna + 1
                                            Try
                                                CampoChiamateFuoriTempo_internal = .GetInt32(NumeroColonna)
                                            Catch exDBNULL As Exception
                                                CampoChiamateFuoriTempo_internal = 0
                                            End Try

                                            '-- Chiamate sospese
                                            NumeroColonna = NumeroColonna + 1
                                            Try
                                                CampoChiamateSospese_internal = .GetInt32(NumeroColonna)
                                            Catch exDBNULL As Exception
                                                CampoChiamateSospese_internal = 0
                                            End Try

                                            '-- Aggiungo la riga alla GrigliaDatiVB
                                            If CampoChiamateTutte_internal > 0 Then
                                                ' Rows whose total is 0 add nothing to the grid,
                                                ' though they still move the progress count.
                                                AggiungiRigaTabellaSLA()
                                            End If

                                            '-- Aggiorno il ProgressBar
                                            NumeroToScroll = NumeroToScroll + 1
                                            If Not SwRichiestaChiusuraForm_internal Then
                                                ' The bar value moves only while the row count is
                                                ' within the saved maximum; rows beyond it do not
                                                ' move the bar or change the title.
                                                If NumeroToScroll <= ProgressBarCaricamentoDati_internal.Maximum Then
                                                    ProgressBarCaricamentoDati_internal.Value = NumeroToScroll

                                                    '-- Aggiorno il titolo del form
                                                    TempoTrascritto = Strings.Right("00" & swTimer.Elapsed.Minutes, 2)
                                                    TempoTrascritto = TempoTrascritto & ":" & Strings.Right("00" & swTimer.Elapsed.Seconds, 2)
                                                    Me.Text = My.Resources.Service_Level_Agreement_SLA & " - " & My.Resources.Caricamento_in_corso & " (" & TempoTrascritto & ")"
                                                End If
                                            End If
                                        End While

                                    Catch ex As Exception
                                        MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                    End Try

                                    ' Hidden once reading stops, whether it finished, failed or
                                    ' stopped because the form is closing.
                                    ProgressBarCaricamentoDati_internal.Visible = False
                                End If

                                '--- Chiudo il DataReader
                                .Close()
                            End With
                        End If
                    End If
                End If

                '-- Chiudo la connessione
                Connessione.Close()

                '-- Sistemo la finestra (se il form è ancora aperto)
                If Not SwRichiestaChiusuraForm_internal Then
                    '-- Correggo la larghezza delle colonne
                    GrigliaDatiVB.AutoResizeColumns()

                    '-- Sistemo il testo della finestra
                    Me.Text = TitoloFinestra_internal

                    '-- Rimetto a false il progress
                    ProgressBarCaricamentoDati_internal.Visible = False
                End If

                '-- Blocco timer
                swTimer.Stop()
            End If

            '--- Sblocco la gestione del caricamento della GrigliaDatiVB
            SwCaricamentoGrigliaDatiInEsecuzione_internal = False
        Else
            MsgBox(My.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If
    End Sub

    ''' <summary>
    ''' Sets the localized window title as soon as the form loads, before any data load changes it.
    ''' </summary>
    Private Sub FormElencoSLAEreditato_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        GlobalizzaControlli()
    End Sub

    ''' <summary>
    ''' Builds the title from resource strings, so it follows the current UI culture;
    ''' CaricaTabellaSLAAsincrona later replaces it with the stored window title.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        Me.Text = My.Resources.Livello_del_servizio & " (" & My.Resources.SLA & ")"
    End Sub
End Class
