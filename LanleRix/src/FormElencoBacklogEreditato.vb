' Shows, in an MDI child window, a grid of per-date ticket counts (opened, closed) with a running
' backlog, and can open a linked trend chart of that grid. ShowNoDialogConDati runs first: it sets
' up the helper objects once, stores the three SQL strings, the caller's progress bar and the
' titles, and uses a count query and an optional sum query to size the bar and seed the starting
' backlog. CaricaTabellaBacklogAsincrona must come after it, because it relies on that setup. It
' runs the main query asynchronously, pumps messages while waiting, and adds rows while
' accumulating the backlog. Two flags coordinate the work:
' SwCaricamentoGrigliaDatiInEsecuzione_internal blocks overlapping loads, and
' SwRichiestaChiusuraForm_internal, set on closing, stops the polling loops.
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni
Imports LanleRix.Registry
Imports System.Data.SqlClient

Partial Public Class FormElencoBacklogEreditato

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub FormElencoBacklogEreditato_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        GlobalizzaControlli()
    End Sub


    ''' <summary>
    ''' Sets the localized window title; CaricaTabellaBacklogAsincrona later replaces it with the
    ''' caller's title once loading finishes.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        Me.Text = My.Resources.Backlog
    End Sub
#Region " Variabili e costanti per la gestione della chiusura della form "
    ''' <summary>
    ''' Makes InizializzaControllo run its setup only once per form instance.
    ''' </summary>
    Private SwControlloInizializzato_internal As Boolean = False
    ''' <summary>
    ''' Provides the connection string used by both query methods; it is created in
    ''' InizializzaControllo, so it is Nothing until ShowNoDialogConDati has run.
    ''' </summary>
    Private LogiXSP_internal As SP
    Private ModuliComuni_internal As ModuliComuni.ModuliComuni

    ''' <summary>
    ''' Supplies the short date format for the Data column, so the header can only be built after
    ''' InizializzaControllo.
    ''' </summary>
    Private ChiaviRegistro_internal As ChiaviRegistro

    Private TitoloFinestra_internal As String = ""   'serve a salvare il titolo dalla form per poterla modificare nel back ground.

    ''' <summary>
    ''' Chart window, created lazily by AttivaGrafico; ApriGrafico only reuses it once it exists.
    ''' </summary>
    Private FinestraGraficoBacklog_internal As FormGraficoTrendEreditato

#End Region
#Region " Variabili e costanti per la gestione dello stato avanzamento del caricamento dei dati "

    ''' <summary>
    ''' Three queries are used: the count query sizes the progress bar, the optional sum query gives
    ''' the backlog before the first row, and the main query returns the date, opened and closed
    ''' rows.
    ''' </summary>
    Private StringaCountSQL_internal As String
    Private StringaQuerySQL_internal As String
    Private StringaSumSQL_internal As String

    ''' <summary>
    ''' Column objects are created once and re-added after every Columns.Clear, so each reload
    ''' reuses the same instances.
    ''' </summary>
    Private ColonnaData_internal As New DataGridViewTextBoxColumn
    Private ColonnaChiamateAperte_internal As New DataGridViewTextBoxColumn
    Private ColonnaChiamateChiuse_internal As New DataGridViewTextBoxColumn
    Private ColonnaBacklog_internal As New DataGridViewTextBoxColumn


    ''' <summary>
    ''' Column names used by AggiungiRigaTabellaBacklog to find each cell by name instead of by
    ''' position.
    ''' </summary>
    Private Const NOME_COLONNA_DATA As String = "Data"
    Private Const NOME_COLONNA_CHIAMATE_APERTE As String = "ChiamateAperte"
    Private Const NOME_COLONNA_CHIAMATE_CHIUSE As String = "ChiamateChiuse"
    Private Const NOME_COLONNA_BACKLOG As String = "Backlog"

    ''' <summary>
    ''' The Campo fields stage one row's values before AggiungiRigaTabellaBacklog copies them into
    ''' the grid; their types also set the column ValueType.
    ''' </summary>
    Private CampoData_internal As Date

    Private CampoChiamateAperte_internal As Integer
    Private CampoChiamateChiuse_internal As Integer

    ''' <summary>
    ''' Running backlog; each row adds its opened count and subtracts its closed count from the
    ''' previous total.
    ''' </summary>
    Private CampoBacklog_internal As Integer

    ''' <summary>
    ''' Progress bar owned by the caller, stored here and updated during the row loop.
    ''' </summary>
    Private ProgressBarCaricamentoDati_internal As ProgressBar
    ''' <summary>
    ''' Total row count from the count query, kept so the load loop can reapply it as the bar's
    ''' Maximum before each update.
    ''' </summary>
    Private ProgressBarMaximumSalvato_internal As Integer = 0

#End Region
#Region " Variabili e costanti per la gestione della finestra in MDI "
    Private SottoTitoloFinestra_internal As String = "" 'serve a salvare il sottotitolo dalla form contenente i dati di filtro della query.
    ''' <summary>
    ''' Set by EseguiClosing and polled by the load loops so they stop waiting and stop adding rows
    ''' once the form is closing.
    ''' </summary>
    Private SwRichiestaChiusuraForm_internal As Boolean = False
#End Region
#Region " Creazione e inizializzazione dei controlli che possono richiedere interazione con l'utente "


    ''' <summary>
    ''' One-time setup of connection data and helpers. A second call with a different server or
    ''' timeout keeps the first values, because the guard skips the body.
    ''' </summary>
    Private Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, _
                          ByVal ConnectionTimeOut As Short)
        If (SwControlloInizializzato_internal = False) Then
            SwControlloInizializzato_internal = True

            NomeServer_internal = NomeServer
            NomeDataBase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut

            ' Both helpers get the same timeout passed by the caller.
            LogiXSP_internal = New SP(ConnectionTimeOut)

            ModuliComuni_internal = New ModuliComuni.ModuliComuni(ConnectionTimeOut)

            ChiaviRegistro_internal = New ChiaviRegistro()

        End If
    End Sub
#End Region
#Region " Show no dialog "
    ''' <summary>
    ''' Prepares the form for a load and shows it; returns True only when the connection, count
    ''' query and optional sum query all succeed. No grid rows are loaded here.
    ''' </summary>
    Public Function ShowNoDialogConDati(ByVal NomeServer As String, ByVal NomeDataBase As String, _
                                        ByVal ConnectionTimeOut As Short, _
                                        ByVal StringaSumSQL As String, ByVal StringaCountSQL As String, _
                                        ByVal StringaQuerySQL As String, _
                                        ByRef ProgressBarCaricamento As ProgressBar, _
                                        ByVal TitoloFinestra As String, _
                                        ByVal SottoTitoloFinestra As String) As Boolean


        ' Refused while CaricaTabellaBacklogAsincrona is filling the grid, since that load reads
        ' the fields assigned below.
        If (SwCaricamentoGrigliaDatiInEsecuzione_internal = False) Then

            InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut)

            StringaSumSQL_internal = StringaSumSQL
            StringaCountSQL_internal = StringaCountSQL
            StringaQuerySQL_internal = StringaQuerySQL
            ProgressBarCaricamentoDati_internal = ProgressBarCaricamento
            TitoloFinestra_internal = TitoloFinestra
            SottoTitoloFinestra_internal = SottoTitoloFinestra

            ' Reset so that, when the sum query is blank or returns no rows, the running backlog
            ' starts from zero.
            CampoBacklog_internal = 0

            Dim sqlConn As SqlConnection = Nothing
            Dim sqlCmd As SqlCommand = Nothing
            Dim sqlDtr As SqlDataReader = Nothing

            Dim Errore As Boolean
            Dim MessaggioErrore As String = ""
            Dim NumeroRecord As Long

            Dim sqlasyncResult As System.IAsyncResult

            'imposto la connessione sql
            sqlConn = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessioneAsincrona(NomeServer_internal, _
                                                                                        NomeDataBase_internal))
            'provo ad aprire la connessione sql
            Try
                'Apro la connessione
                sqlConn.Open()

            Catch ex As Exception

                ' The message is kept and shown once at the end, where the method returns False.
                Errore = True
                MessaggioErrore = ex.Message

            End Try

            If (Errore = False) Then

                'appena aperta la connessione la prima cosa che faccio è prendere il conto del numero record
                sqlCmd = New SqlClient.SqlCommand(StringaCountSQL_internal, sqlConn)

                'provo ad eseguire la query di count
                Try

                    'Eseguo la query in modo asincrono
                    sqlasyncResult = sqlCmd.BeginExecuteReader()

                Catch ex As Exception
                    ' This failure is reported at once, and the flag blocks every later step.
                    Errore = True
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try

                If (Errore = False) Then

                    ' Keeps the UI responsive while the count query runs; unlike the load loop,
                    ' this wait does not check for a close request.
                    Do Until (sqlasyncResult.IsCompleted = True)
                        Application.DoEvents()

                    Loop

                    'Se la query funziona allora devo eseguirla
                    Try
                        sqlDtr = sqlCmd.EndExecuteReader(sqlasyncResult)

                    Catch ex As Exception
                        Errore = True
                        MessaggioErrore = ex.Message
                    End Try

                    If (Errore = False) Then

                        'e prenderne il risultato ...
                        With sqlDtr
                            If (.HasRows = True) Then
                                .Read()

                                ' The count query's first column must be a SQL int, as COUNT(*)
                                ' returns; GetInt32 does not convert other types.
                                NumeroRecord = .GetInt32(0)

                                ' The value is also saved because the load loop reapplies it to
                                ' the caller's bar before each update.
                                ProgressBarCaricamentoDati_internal.Maximum = NumeroRecord
                                ProgressBarMaximumSalvato_internal = NumeroRecord

                            Else
                                ' With no count row both values are zero, so the load loop never
                                ' moves the bar: the first row already makes the count 1, which is
                                ' above Maximum.
                                ProgressBarCaricamentoDati_internal.Maximum = 0
                                ProgressBarMaximumSalvato_internal = NumeroRecord

                            End If

                            ' The reader must be closed before the sum command runs, because the
                            ' same connection is reused.
                            .Close()
                        End With
                        sqlDtr = Nothing

                    End If

                    'appena eseguita la query prendo le somme delle 2 colonne di interesse ...
                    If (Errore = False) Then
                        ' The sum query is optional; a blank or whitespace-only string skips it
                        ' and leaves the starting backlog at zero.
                        If (StringaSumSQL_internal.Trim() <> "") Then

                            ' Runs synchronously, since it is expected to return a single row.
                            sqlCmd = New SqlClient.SqlCommand(StringaSumSQL_internal, sqlConn)

                            Try
                                'Eseguo la query
                                sqlDtr = sqlCmd.ExecuteReader()

                            Catch ex As Exception
                                Errore = True
                                MessaggioErrore = ex.Message
                            End Try

                            If (Errore = False) Then

                                'e prenderne il risultato ...
                                With sqlDtr
                                    If (.HasRows = True) Then
                                        .Read()

                                        ' A NULL sum makes GetInt32 throw, for example when SUM
                                        ' runs over no rows; each column falls back to zero on its
                                        ' own.
                                        Try
                                            CampoChiamateAperte_internal = .GetInt32(0)
                                        Catch ex As Exception
                                            CampoChiamateAperte_internal = 0
                                        End Try

                                        Try
                                            CampoChiamateChiuse_internal = .GetInt32(1)
                                        Catch ex As Exception
                                            CampoChiamateChiuse_internal = 0
                                        End Try

                                        'prendo il backlog precedente (prima che parte la query)
                                        CampoBacklog_internal = CampoChiamateAperte_internal - CampoChiamateChiuse_internal

                                    End If
                                    .Close()

                                End With
                                sqlDtr = Nothing
                            End If
                        End If
                    End If

                End If

                'al termine, chiudo la connessione sql
                sqlConn.Close()
                ' The connection is closed here only on the path where Open succeeded.
                sqlConn = Nothing

            End If

            If (Errore = False) Then
                ' Shown without a modal loop; the caller keeps control and can start the row load
                ' afterwards.
                Me.Show()
                Return True
            Else
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                Return False
            End If

        Else
            ' Same refusal text as the load method, because the form can run only one query at a
            ' time.
            MsgBox(My.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Return False

        End If

    End Function
#End Region
#Region " Funzioni per la personalizzazione della form in MDI "

    ''' <summary>
    ''' MDI setup run by the base class's load handling: base behavior first, then the settings
    ''' specific to this form.
    ''' </summary>
    Public Overrides Sub EseguiLoad()
        MyBase.EseguiLoad()

        'Personalizzo il TAG.
        Me.Tag = TipoMDIChild.ELENCO_BACKLOG

        'personalizzo le dimensioni
        MyBase.CalcolaDimensioniInizialiFinestra()

        GrigliaDatiVB.Visible = True
        GrigliaDatiVB.AllowUserToOrderColumns = False

        ' Starts empty; rows come only from CaricaTabellaBacklogAsincrona.
        GrigliaDatiVB.Rows.Clear()

    End Sub

    ''' <summary>
    ''' Passes the current grid, this form and both titles to the chart window and brings it to the
    ''' front; it needs at least one row.
    ''' </summary>
    Public Overrides Sub AttivaGrafico()

        If (GrigliaDatiVB.Rows.Count > 0) Then

            ' When the chart is already linked, the existing window is refreshed with the current
            ' grid data.
            If (SwGraficoCollegato_internal = True) Then

                FinestraGraficoBacklog_internal.ShowNoDialogConDati(GrigliaDatiVB, Me, TitoloFinestra_internal, _
                                                               SottoTitoloFinestra_internal)


            Else

                ' Otherwise a new chart window is created as a child of the main MDI window,
                ' replacing any reference held before.
                FinestraGraficoBacklog_internal = New FormGraficoTrendEreditato()
                FinestraGraficoBacklog_internal.MdiParent = ModuloInizio.FinestraMDIMain_global

                FinestraGraficoBacklog_internal.ShowNoDialogConDati(GrigliaDatiVB, Me, TitoloFinestra_internal, _
                                                               SottoTitoloFinestra_internal)
            End If

            FinestraGraficoBacklog_internal.Show()
            FinestraGraficoBacklog_internal.Focus()

        Else
            ' An empty grid has nothing to plot, so only a warning is shown.
            MsgBox(My.Resources.Non_ci_sono_valori_da_visualizzare, MsgBoxStyle.Exclamation, My.Resources.Attenzione)

        End If

    End Sub

    ''' <summary>
    ''' Runs on form closing after the base handling and signals any running load to stop.
    ''' </summary>
    Public Overrides Sub EseguiClosing(sender As Object, e As FormClosingEventArgs)
        MyBase.EseguiClosing(sender, e)

        ' The load loops check this flag between polls and between rows, so closing interrupts
        ' both the wait and the row loop.
        SwRichiestaChiusuraForm_internal = True

        ' The bar belongs to the caller, so it is reset and hidden here instead of being left
        ' showing this form's progress.
        ProgressBarCaricamentoDati_internal.Value = 0
        ProgressBarCaricamentoDati_internal.Visible = False

    End Sub

    ''' <summary>
    ''' Opens the chart on demand: the first time it goes through AttivaGrafico, with its row check;
    ''' afterwards it only re-shows the existing window without reloading data.
    ''' </summary>
    Public Sub ApriGrafico()

        If (FinestraGraficoBacklog_internal Is Nothing = True) Then
            AttivaGrafico()

        Else
            FinestraGraficoBacklog_internal.Show()
            FinestraGraficoBacklog_internal.Focus()

        End If

    End Sub


#End Region
#Region " Creazione della tabella backlog "

    ''' <summary>
    ''' Rebuilds the four grid columns in fixed order: date, opened, closed, backlog. It reads
    ''' ChiaviRegistro_internal, so InizializzaControllo must have run.
    ''' </summary>
    Public Sub AggiungiTestataTabellaBacklog()

        'Creo la tabella per il Backlog.
        GrigliaDatiVB.Columns.Clear()

        '/**************************************************************************************************

        'Aggiungo la colonna Data.

        Me.ColonnaData_internal.ValueType = CampoData_internal.GetType()
        ' Or-ing FontStyle.Regular, whose value is zero, keeps the grid's own style, so the column
        ' simply copies the grid font.
        Me.ColonnaData_internal.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ' Dates are shown in the short format read from the registry helper.
        Me.ColonnaData_internal.DefaultCellStyle.Format = Me.ChiaviRegistro_internal.FormatoDataBreve
        Me.ColonnaData_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        Me.ColonnaData_internal.HeaderText = My.Resources.Data
        Me.ColonnaData_internal.Name = NOME_COLONNA_DATA
        Me.ColonnaData_internal.Visible = True
        Me.ColonnaData_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ' Sorting is disabled because the backlog column is cumulative and only makes sense in the
        ' order the rows were loaded.
        Me.ColonnaData_internal.SortMode = DataGridViewColumnSortMode.NotSortable
        'Aggiungo la colonna.
        GrigliaDatiVB.Columns.Add(Me.ColonnaData_internal)


        'Aggiungo la colonna.
        Me.ColonnaChiamateAperte_internal.ValueType = CampoChiamateAperte_internal.GetType()
        ' The three numeric columns are set up like the date column but without a format string,
        ' and are right-aligned.
        Me.ColonnaChiamateAperte_internal.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        Me.ColonnaChiamateAperte_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        Me.ColonnaChiamateAperte_internal.HeaderText = My.Resources.Ticket_aperti
        Me.ColonnaChiamateAperte_internal.Name = NOME_COLONNA_CHIAMATE_APERTE
        Me.ColonnaChiamateAperte_internal.Visible = True
        Me.ColonnaChiamateAperte_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        Me.ColonnaChiamateAperte_internal.SortMode = DataGridViewColumnSortMode.NotSortable
        GrigliaDatiVB.Columns.Add(Me.ColonnaChiamateAperte_internal)


        'Aggiungo la colonna.
        Me.ColonnaChiamateChiuse_internal.ValueType = CampoChiamateChiuse_internal.GetType()
        Me.ColonnaChiamateChiuse_internal.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        Me.ColonnaChiamateChiuse_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        Me.ColonnaChiamateChiuse_internal.HeaderText = My.Resources.Ticket_chiusi
        Me.ColonnaChiamateChiuse_internal.Name = NOME_COLONNA_CHIAMATE_CHIUSE
        Me.ColonnaChiamateChiuse_internal.Visible = True
        Me.ColonnaChiamateChiuse_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        Me.ColonnaChiamateChiuse_internal.SortMode = DataGridViewColumnSortMode.NotSortable
        GrigliaDatiVB.Columns.Add(Me.ColonnaChiamateChiuse_internal)

        'Aggiungo la colonna.
        Me.ColonnaBacklog_internal.ValueType = CampoBacklog_internal.GetType()
        Me.ColonnaBacklog_internal.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        Me.ColonnaBacklog_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        Me.ColonnaBacklog_internal.HeaderText = My.Resources.Backlog
        Me.ColonnaBacklog_internal.Name = NOME_COLONNA_BACKLOG
        Me.ColonnaBacklog_internal.Visible = True
        Me.ColonnaBacklog_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        Me.ColonnaBacklog_internal.SortMode = DataGridViewColumnSortMode.NotSortable
        GrigliaDatiVB.Columns.Add(Me.ColonnaBacklog_internal)

    End Sub


    ''' <summary>
    ''' Appends one grid row from the current Campo field values, looking up each cell's column by
    ''' name.
    ''' </summary>
    Public Sub AggiungiRigaTabellaBacklog()

        Dim IndiceRigaCorrente As Integer

        'Aggiungo la riga.
        IndiceRigaCorrente = GrigliaDatiVB.Rows.Add()


        'Valorizzo le 4 colonne.
        GrigliaDatiVB.Item(GrigliaDatiVB.Columns.Item(NOME_COLONNA_DATA).Index, IndiceRigaCorrente).Value = CampoData_internal
        GrigliaDatiVB.Item(GrigliaDatiVB.Columns.Item(NOME_COLONNA_CHIAMATE_APERTE).Index, IndiceRigaCorrente).Value = CampoChiamateAperte_internal
        GrigliaDatiVB.Item(GrigliaDatiVB.Columns.Item(NOME_COLONNA_CHIAMATE_CHIUSE).Index, IndiceRigaCorrente).Value = CampoChiamateChiuse_internal
        GrigliaDatiVB.Item(GrigliaDatiVB.Columns.Item(NOME_COLONNA_BACKLOG).Index, IndiceRigaCorrente).Value = CampoBacklog_internal

        ' Columns are resized only while the new row is within or just below the visible area.
        ' Example: first shown row 0 and 20 rows visible, so rows 0 to 20 resize and later rows do
        ' not; the load method resizes once more at the end.
        If (IndiceRigaCorrente <= (GrigliaDatiVB.FirstDisplayedScrollingRowIndex + GrigliaDatiVB.DisplayedRowCount(False))) Then

            'Approfitto per ricomporre le colonne.
            GrigliaDatiVB.AutoResizeColumns()
        End If

    End Sub

    ''' <summary>
    ''' Fills the grid from the main query. It expects ShowNoDialogConDati to have stored the SQL
    ''' strings, the progress bar and the seeded backlog, and it clears the busy flag when it
    ''' finishes.
    ''' </summary>
    Public Sub CaricaTabellaBacklogAsincrona()
        If (SwCaricamentoGrigliaDatiInEsecuzione_internal = False) Then

            ' Set before any work so that both this method and ShowNoDialogConDati refuse to start
            ' while rows are loading.
            SwCaricamentoGrigliaDatiInEsecuzione_internal = True
            GrigliaDatiVB.Rows.Clear()


            '/************************************************************************************
            'Costruisco le colonne.
            AggiungiTestataTabellaBacklog()

            Dim sqlConn As SqlConnection
            Dim sqlCmd As SqlCommand
            Dim sqlDtr As SqlDataReader

            Dim CicloErrore As Boolean
            Dim MessaggioErrore As String
            Dim NumeroRecord As Long
            Dim NumeroRecordEffettivo As Long
            Dim NumeroRecordAperti As Long
            Dim NumeroRecordChiusi As Long

            Dim sw As New Stopwatch()
            Dim TempoCaricamento As String = ""


            Dim sqlasyncResult As System.IAsyncResult

            sqlConn = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessioneAsincrona(NomeServer_internal, _
                                                                                          NomeDataBase_internal))

            'Provo a connettermi.
            Try
                'Apro la connessione.
                sqlConn.Open()

            Catch ex As Exception
                ' The message is shown here; the rest of the load is skipped, but the chart
                ' refresh and the busy-flag reset below still run.
                CicloErrore = True
                MessaggioErrore = ex.Message
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)

            End Try

            If (CicloErrore = False) Then
                'seconda query
                sqlCmd = New SqlClient.SqlCommand(StringaQuerySQL_internal, sqlConn)
                ' A CommandTimeout of zero lets the main query run with no time limit; the wait
                ' can only be ended by completion or by closing the form.
                sqlCmd.CommandTimeout = 0

                'recupero i dati effettivi
                Try

                    'Eseguo la query in modo asincrono
                    sqlasyncResult = sqlCmd.BeginExecuteReader()

                Catch ex As Exception
                    CicloErrore = True

                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)

                End Try

                If (CicloErrore = False) Then
                    ' Pumps messages once so the loading title appears before the wait starts.
                    Application.DoEvents()
                    Me.Text = My.Resources.Backlog & " - " & My.Resources.Caricamento_in_corso

                    'avvio il contatore del tempo
                    sw.Start()

                    ' Polls until the query completes or the form is closing, whichever comes
                    ' first.
                    Do Until ((sqlasyncResult.IsCompleted = True) Or (SwRichiestaChiusuraForm_internal = True))

                        ' The title and message pump refresh only on iterations where the elapsed
                        ' milliseconds are an exact multiple of 500, such as 1000 or 1500.
                        If (sw.ElapsedMilliseconds Mod 500) = 0 Then
                            ' Pads to two digits with Right: 7 seconds gives "07", 12 minutes
                            ' gives "0012" and then "12". Only the Minutes component is used, so a
                            ' 1h05m run shows 05.
                            TempoCaricamento = Strings.Right("00" & sw.Elapsed.Minutes, 2)
                            TempoCaricamento = TempoCaricamento & ":" & Strings.Right("00" & sw.Elapsed.Seconds, 2)

                            Me.Text = My.Resources.Backlog & " - " & My.Resources.Caricamento_in_corso & " (" & TempoCaricamento & ")"
                            Application.DoEvents()


                        End If

                    Loop

                    ' When the form is closing, the reader is never taken, and the code goes
                    ' straight to closing the connection.
                    If (SwRichiestaChiusuraForm_internal = False) Then

                        Try
                            sqlDtr = sqlCmd.EndExecuteReader(sqlasyncResult)

                        Catch ex As Exception
                            CicloErrore = True
                            MessaggioErrore = ex.Message
                            MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End Try

                        If (CicloErrore = False) Then
                            'e prenderne il risultato ...
                            With sqlDtr
                                If (.HasRows = True) Then
                                    NumeroRecordEffettivo = 0
                                    ProgressBarCaricamentoDati_internal.Visible = True
                                    ProgressBarCaricamentoDati_internal.Value = NumeroRecordEffettivo

                                    Try
                                        ' Reads every row in query order, which the running
                                        ' backlog depends on.
                                        Do While (.Read() = True)

                                            ' After a close request the remaining rows are still
                                            ' read, but they are neither added to the grid nor
                                            ' reported on the bar.
                                            If (SwRichiestaChiusuraForm_internal = False) Then

                                                ' Pumps messages every 30 rows, at row counts 0, 30,
                                                ' 60 and so on, to balance responsiveness against
                                                ' load speed.
                                                If ((NumeroRecordEffettivo Mod 30) = 0) Then
                                                    Application.DoEvents()

                                                End If

                                                If (SwRichiestaChiusuraForm_internal = False) Then
                                                    ' The bar belongs to the caller and DoEvents lets
                                                    ' other handlers run, so the saved maximum and
                                                    ' visibility are reapplied before the update.
                                                    ProgressBarCaricamentoDati_internal.Maximum = ProgressBarMaximumSalvato_internal
                                                    ProgressBarCaricamentoDati_internal.Visible = True
                                                End If


                                                'inserisco nella riga i valori
                                                CampoData_internal = .GetDateTime(0)
                                                CampoChiamateAperte_internal = .GetInt32(1)
                                                CampoChiamateChiuse_internal = .GetInt32(2)

                                                ' Example: a previous backlog of 25 and a row with 8
                                                ' opened and 3 closed gives 30 for this row.
                                                CampoBacklog_internal = CampoBacklog_internal + CampoChiamateAperte_internal - CampoChiamateChiuse_internal

                                                'ed aggiungo la riga alla tabella
                                                AggiungiRigaTabellaBacklog()

                                                'incremento il numero di record effettivi
                                                NumeroRecordEffettivo = NumeroRecordEffettivo + 1

                                                '/*******************************************************************************************************************************
                                                'Se non sto chiudendo la form visualizzo sulla progress bar l'avanzamento del caricamento dei dati.
                                                If (SwRichiestaChiusuraForm_internal = False) Then
                                                    ' The bar and elapsed-time title advance only while
                                                    ' the row count stays within the count query's
                                                    ' total, so that Value never goes above Maximum.
                                                    If (NumeroRecordEffettivo <= ProgressBarCaricamentoDati_internal.Maximum) Then
                                                        ProgressBarCaricamentoDati_internal.Value = NumeroRecordEffettivo

                                                        TempoCaricamento = Strings.Right("00" & sw.Elapsed.Minutes, 2)
                                                        TempoCaricamento = TempoCaricamento & ":" & Strings.Right("00" & sw.Elapsed.Seconds, 2)
                                                        Me.Text = My.Resources.Backlog & " - " & My.Resources.Caricamento_in_corso & " (" & TempoCaricamento & ")"


                                                    End If
                                                End If


                                            End If

                                        Loop

                                    Catch ex As Exception

                                        MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)

                                    End Try

                                End If
                                .Close()

                            End With
                            sqlDtr = Nothing
                        End If 'NON ci sono stati problemi con il motore e la query

                    End If  'NON ho chiuso la form

                End If 'NON ci sono stati problemi della query

                ' Reached whether the query failed, finished or was interrupted, once the
                ' connection has opened.
                sqlConn.Close()
                sqlConn = Nothing


                ' Final resize and title restore are skipped when closing, since the form is going
                ' away.
                If (SwRichiestaChiusuraForm_internal = False) Then
                    'Approfitto per ricomporre le colonne.
                    GrigliaDatiVB.AutoResizeColumns()

                    Me.Text = TitoloFinestra_internal
                    ProgressBarCaricamentoDati_internal.Visible = False

                End If
                sw.Stop()

            End If 'NON ci sono stati problemi con la prima query

            ' When a chart is linked, it is refreshed with the newly loaded grid even if the load
            ' stopped early.
            If (SwGraficoCollegato_internal = True) Then
                AttivaGrafico()
            End If

            ' Cleared on every path that set it, so a later load or ShowNoDialogConDati call is
            ' accepted again.
            SwCaricamentoGrigliaDatiInEsecuzione_internal = False


        Else
            ' A second load request during a running one is refused with a message instead of
            ' being queued.
            MsgBox(My.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, MsgBoxStyle.Critical, My.Resources.Attenzione)

        End If

    End Sub

#End Region

End Class
