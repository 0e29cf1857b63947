Imports System.Data.SqlClient
''' <summary>
''' This MDI child window lists, for a time interval, how many calls got each rating from 0 to 10.
''' The query runs asynchronously while the UI thread polls and pumps messages.
''' </summary>
Public Class FormElencoValutazioneEreditato '<< Cambio intestazione

    
    #Region "-- Stringhe di connessione et similia --"

    'Parametri stringa di connessione
    Private SwControlloInizializzato_internal As Boolean = False

    'Istanza della classe delle Stored Procedures
    Private LogiXSP_internal As LanleRix.StoredProcedures.SP

    'Istanza della classe dei moduli comuni a tutti i Windows Form del programma
    Private ModuliComuni_internal As LanleRix.ModuliComuni.ModuliComuni

    #End Region

    #Region "-- Oggetti del Windows Form --"

    'Stringa del titolo della finestra
    Private TitoloFinestra_internal As String = ""

    'Stringa del sottotitolo della finestra
    Private SottoTitoloFinestra_internal As String = ""

    'Intervallo di tempo per il campionamento del servizio (DEVE essere coerente con l'intervallo di tempo usato in "FunzioneTableValuedSLA"
    Private IntervalloDiTempo_internal As String = ""

    'Espressione count select per contare il numero dei tempi di risposta
    Private StringaCountSQL_internal As String

    'Form di visualizzazione del grafico del SLA
    Private FinestraGraficoValutazione_internal As FormGraficoBarreValutazioneEreditato

    'Espressione select per recuperare il numero dei tempi di risposta
    Private StringaQuerySQL_internal As String = ""

    'Colonne del datagridview
    Private ColonnaIntervalloDiTempo_internal As New DataGridViewTextBoxColumn
    ''' <summary>
    ''' There is one column per rating from 0 to 10. They are created once and reattached on each
    ''' load.
    ''' </summary>
    Private ColonnaChiamateVoto00_internal As New DataGridViewTextBoxColumn
    Private ColonnaChiamateVoto01_internal As New DataGridViewTextBoxColumn
    Private ColonnaChiamateVoto02_internal As New DataGridViewTextBoxColumn
    Private ColonnaChiamateVoto03_internal As New DataGridViewTextBoxColumn
    Private ColonnaChiamateVoto04_internal As New DataGridViewTextBoxColumn
    Private ColonnaChiamateVoto05_internal As New DataGridViewTextBoxColumn
    Private ColonnaChiamateVoto06_internal As New DataGridViewTextBoxColumn
    Private ColonnaChiamateVoto07_internal As New DataGridViewTextBoxColumn
    Private ColonnaChiamateVoto08_internal As New DataGridViewTextBoxColumn
    Private ColonnaChiamateVoto09_internal As New DataGridViewTextBoxColumn
    Private ColonnaChiamateVoto10_internal As New DataGridViewTextBoxColumn

    'Campi dati di lavoro
    Private CampoChiamateVoto00_internal As Integer
    ''' <summary>
    ''' These fields hold the counts of the row currently being read. AggiungiRigaTabellaSLA copies
    ''' them into the grid.
    ''' </summary>
    Private CampoChiamateVoto01_internal As Integer
    Private CampoChiamateVoto02_internal As Integer
    Private CampoChiamateVoto03_internal As Integer
    Private CampoChiamateVoto04_internal As Integer
    Private CampoChiamateVoto05_internal As Integer
    Private CampoChiamateVoto06_internal As Integer
    Private CampoChiamateVoto07_internal As Integer
    Private CampoChiamateVoto08_internal As Integer
    Private CampoChiamateVoto09_internal As Integer
    Private CampoChiamateVoto10_internal As Integer

    'Progressbar del caricamento dati
    Private ProgressBarCaricamentoDati_internal As ProgressBar

    'Memorizza il valore della progressbar per facilitare l'eventuale ripristino successivo
    Private ProgressBarMaximumSalvato_internal As Integer = 0

    'Flag di richiesta chiusura del Windows Form
    Private SwRichiestaChiusuraForm_internal As Boolean = False

    #End Region

    #Region "-- Costanti --"

    'Nomi delle colonne del datagridview
    Private Const NOME_COLONNA_INTERVALLO_DI_TEMPO As String = "IntervalloDiTempo"
    ''' <summary>
    ''' These names are the keys AggiungiRigaTabellaSLA uses to find each cell. A change here must
    ''' match the Name set in AggiungiTestataTabellaSLA.
    ''' </summary>
    Private Const NOME_COLONNA_VOTO_00 As String = "Voto_00"
    Private Const NOME_COLONNA_VOTO_01 As String = "Voto_01"
    Private Const NOME_COLONNA_VOTO_02 As String = "Voto_02"
    Private Const NOME_COLONNA_VOTO_03 As String = "Voto_03"
    Private Const NOME_COLONNA_VOTO_04 As String = "Voto_04"
    Private Const NOME_COLONNA_VOTO_05 As String = "Voto_05"
    Private Const NOME_COLONNA_VOTO_06 As String = "Voto_06"
    Private Const NOME_COLONNA_VOTO_07 As String = "Voto_07"
    Private Const NOME_COLONNA_VOTO_08 As String = "Voto_08"
    Private Const NOME_COLONNA_VOTO_09 As String = "Voto_09"
    Private Const NOME_COLONNA_VOTO_10 As String = "Voto_10"

    #End Region

    Public Sub New()
        ' Chiamata richiesta dalla finestra di progettazione.
        InitializeComponent()

    End Sub

    #Region "-- Proprietà --"

    #End Region

    #Region "-- Metodi --"

    ' Segue l'elenco delle procedure globali al Windows Form (INIZIO));

    'Inizializza il controllo
    Private Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Int16)
        ' Initialisation happens only once. Later calls with a different server, database or
        ' timeout leave the first values and the first SP and ModuliComuni instances in place.
        If SwControlloInizializzato_internal = False Then
            'Imposta il switch 
            SwControlloInizializzato_internal = True

            NomeServer_internal = NomeServer
            NomeDataBase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut

            'Crea una nuova istanza della classe delle Stored Procedures
            LogiXSP_internal = New LanleRix.StoredProcedures.SP(ConnectionTimeOut)

            'Crea una nuova istanza della classe dei moduli comuni a tutti i Windows Form
            ModuliComuni_internal = New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut)
        End If

    End Sub

    ''' <summary>
    ''' This prepares the window for one query. It stores connection data, the query, the caller's
    ''' progress bar, titles and the interval, reads a count to size the progress bar, and shows the
    ''' form. It returns False if a load is running or the count step fails.
    ''' </summary>
    Public Function ShowNoDialogConDati(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Int16, ByVal StringaQuerySQL As String, ByRef ProgressBarCaricamento As ProgressBar, ByVal TitoloFinestra As String, ByVal SottoTitoloFinestra As String, ByVal IntervalloDiTempo As String) As Boolean
        ' A window that is still loading refuses new data. The caller gets False and the user is
        ' told to close the form first.
        If SwCaricamentoGrigliaDatiInEsecuzione_internal = False Then
            'Inizializza il controllo
            InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut)

            'Memorizza l'espressione della select dei dati
            StringaCountSQL_internal = "Select 1"
            ' The query text is stored as given and runs only when
            ' CaricaTabellaValutazioneAsincrona is called. It must return the eleven rating counts
            ' described there.
            StringaQuerySQL_internal = StringaQuerySQL

            'Memorizza la progressbar da utilizzare per indicare lo stato di caricamento dei dati
            ProgressBarCaricamentoDati_internal = ProgressBarCaricamento

            'Memorizza il titolo ed il sottotitolo del form e dell'intervallo di tempo usato per il campionamento
            TitoloFinestra_internal = ModuliComuni_internal.StringaNormalizzata(TitoloFinestra)
            SottoTitoloFinestra_internal = ModuliComuni_internal.StringaNormalizzata(SottoTitoloFinestra)
            ' This single value fills the interval column of every row added to the grid.
            IntervalloDiTempo_internal = IntervalloDiTempo

            Dim SwErrore As Boolean
            Dim StringaErrore As String


            'Crea una nuova connessione sql e apre la connessione
            Dim Connessione As New Data.SqlClient.SqlConnection(LogiXSP_internal.StringaConnessioneAsincrona(NomeServer_internal, NomeDataBase_internal))
            Try
                Connessione.Open()
            Catch ex As Exception
                SwErrore = True
                StringaErrore = ex.Message
            End Try

            'Controlla se si è verificato un errore
            If SwErrore = False Then
                'Non si è verificato alcun errore

                'Crea un nuovo oggetto comando per conteggiare il numero di tempi di risposta
                Dim Comando As New Data.SqlClient.SqlCommand(StringaCountSQL_internal, Connessione)

                Dim Conteggio As Integer

                Dim AsyncResult As IAsyncResult
                Dim Lettore As SqlDataReader

                'Esegue l'oggetto comando e crea un lettore di dati per l'elaborazione dei risultati
                Try
                    ' A failure to start the command is reported right away with its own message
                    ' box.
                    AsyncResult = Comando.BeginExecuteReader()
                Catch ex As Exception
                    SwErrore = True
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try

                If SwErrore = False Then
                    ' This waits on the UI thread by polling and pumping messages. Unlike the wait
                    ' in CaricaTabellaValutazioneAsincrona, it does not check the close flag.
                    While AsyncResult.IsCompleted = False
                        System.Windows.Forms.Application.DoEvents()
                    End While

                    Try
                        ' EndExecuteReader is where a failure of the query itself is raised. The
                        ' message is kept for the single error box shown at the end.
                        Lettore = Comando.EndExecuteReader(AsyncResult)
                    Catch ex As Exception
                        SwErrore = True
                        StringaErrore = ex.Message
                    End Try

                    'Controlla se si è verificato un errore
                    If SwErrore = False Then
                        'Non si è verificato alcun errore

                        With Lettore
                            'Controlla che il datafeader non sia vuoto
                            If .HasRows Then
                                'Il datareader contiene dati

                                'Legge il numero dei tempi di risposta
                                .Read()
                                ' The first column of the count query must be an Int32. With
                                ' "Select 1" the count read is 1, so the progress maximum becomes
                                ' 1.
                                Conteggio = .GetInt32(0)

                                'Assegna il numero dei tempi di risposta alla progressbar
                                ProgressBarCaricamentoDati_internal.Maximum = Conteggio
                                ' The saved maximum is applied again to the bar on every row read,
                                ' because the bar belongs to the caller and may be shared or reset
                                ' elsewhere.
                                ProgressBarMaximumSalvato_internal = Conteggio
                            Else
                                'Il datareader NON contiene dati

                                'Azzera la progressbar
                                ProgressBarCaricamentoDati_internal.Maximum = 0
                                ProgressBarMaximumSalvato_internal = 0
                            End If

                            'Esegue la close del lettore di dati
                            .Close()
                        End With

                    End If
                End If

                ' The reader is always closed before this point, so closing the connection here
                ' releases everything the count step used.
                Connessione.Close()
            End If

            'Controlla se si è verificato un errore
            If SwErrore = False Then
                ' Success only shows the form; the grid is filled later by
                ' CaricaTabellaValutazioneAsincrona.
                Me.Show()
                Return True
            Else
                ' This is reached when opening the connection or running the count query fails.
                ' The form is not shown and the caller gets False.
                MsgBox(StringaErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                Return False
            End If
        Else
            MsgBox(My.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Return False
        End If

    End Function

    ''' <summary>
    ''' The grid starts empty and column reordering is disabled. The columns themselves are rebuilt
    ''' at each load.
    ''' </summary>
    Public Overrides Sub EseguiLoad()
        MyBase.EseguiLoad()

        'Memorizza l'attributo della finestra
        Tag = TipoMDIChild.ELENCO_VALUTAZIONE

        'Inizializza le dimensioni della finestra MDI Child
        CalcolaDimensioniInizialiFinestra()

        GrigliaDatiVB.Visible = True

        'Disabilita la funzionalità che consente all'utente di riordinare la griglia
        GrigliaDatiVB.AllowUserToOrderColumns = False

        'Elimina tutte le righe della griglia 
        GrigliaDatiVB.Rows.Clear()
    End Sub

    ''' <summary>
    ''' The chart is given the grid itself, so it shows whatever rows the grid holds when this runs.
    ''' An empty grid opens no chart.
    ''' </summary>
    Public Overrides Sub AttivaGrafico()
        'Controlla se ci sono tempi da visualizzare
        If GrigliaDatiVB.Rows.Count > 0 Then
            'Ci sono dati da visualizzare

            If SwGraficoCollegato_internal = True Then
                ' An already linked chart window is reused and refilled from the current grid
                ' instead of opening a second one.
                FinestraGraficoValutazione_internal.ShowNoDialogConDati(GrigliaDatiVB, Me, TitoloFinestra_internal, SottoTitoloFinestra_internal)
            Else
                FinestraGraficoValutazione_internal = New FormGraficoBarreValutazioneEreditato
                ' The new chart opens as a child of the main MDI window, not of this form.
                FinestraGraficoValutazione_internal.MdiParent = FinestraMDIMain_global

                'Cre il form del grafico e lo visualizza
                FinestraGraficoValutazione_internal.ShowNoDialogConDati(GrigliaDatiVB, Me, TitoloFinestra_internal, SottoTitoloFinestra_internal)
            End If

            ' Show and Focus run on both paths, so a reused chart is also brought forward.
            FinestraGraficoValutazione_internal.Show()
            FinestraGraficoValutazione_internal.Focus()
        Else
            'Non ci sono dati da visualizzare
            MsgBox(My.Resources.Non_ci_sono_valori_da_visualizzare, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
        End If
    End Sub

    ''' <summary>
    ''' Setting this flag is what the load loops watch to stop waiting and to stop touching the
    ''' progress bar. The bar is reset and hidden here because it belongs to the caller and stays
    ''' visible after this form has gone.
    ''' </summary>
    Public Overrides Sub EseguiClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        MyBase.EseguiClosing(sender, e)

        'Imposta il flag di richiesta chisusra del Windows Form
        SwRichiestaChiusuraForm_internal = True

        'Azzera la progressbar del caricamento
        ProgressBarCaricamentoDati_internal.Value = 0

        'Nasconde la progressbar di caricamento
        ProgressBarCaricamentoDati_internal.Visible = False
    End Sub

    Public Sub ApriGrafico()
        'Apre il grafico del livello di servizio
        If FinestraGraficoValutazione_internal Is Nothing = True Then
            AttivaGrafico()
        Else
            FinestraGraficoValutazione_internal.Show()
            FinestraGraficoValutazione_internal.Focus()
        End If
    End Sub

    ''' <summary>
    ''' The column objects are fields reused on every load. Columns.Clear detaches them and they are
    ''' added again, so the order of the Add calls below sets the display order: interval first,
    ''' then ratings 0 to 10.
    ''' </summary>
    Public Sub AggiungiTestataTabellaSLA()
        'Questa routin ricrea il template delle colonne della griglia dati che contine le informazioni da utilizzare nel grafico

        'Elimina tutte le colonne del datagridview
        GrigliaDatiVB.Columns.Clear()

        'Aggiunge la colonna con l'intervallo di tempo
        ColonnaIntervalloDiTempo_internal.ValueType = New String("").GetType
        ' FontStyle.Regular is zero, so the Or leaves the grid's own font style unchanged. A new
        ' Font object is created on every load.
        ColonnaIntervalloDiTempo_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaIntervalloDiTempo_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        ColonnaIntervalloDiTempo_internal.HeaderText = My.Resources.Intervallo_di_tempo
        ColonnaIntervalloDiTempo_internal.Name = NOME_COLONNA_INTERVALLO_DI_TEMPO
        ColonnaIntervalloDiTempo_internal.Visible = True
        ColonnaIntervalloDiTempo_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaIntervalloDiTempo_internal.SortMode = DataGridViewColumnSortMode.NotSortable
        GrigliaDatiVB.Columns.Add(ColonnaIntervalloDiTempo_internal)

        'Aggiunge le colonne relative alle chiamate con risposta maggiore del limite minimo impostato
        ColonnaChiamateVoto00_internal.ValueType = New Integer().GetType
        ColonnaChiamateVoto00_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaChiamateVoto00_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        ColonnaChiamateVoto00_internal.HeaderText = My.Resources.Voto & " 0"
        ColonnaChiamateVoto00_internal.Name = NOME_COLONNA_VOTO_00
        ColonnaChiamateVoto00_internal.Visible = True
        ColonnaChiamateVoto00_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaChiamateVoto00_internal.SortMode = DataGridViewColumnSortMode.NotSortable
        GrigliaDatiVB.Columns.Add(ColonnaChiamateVoto00_internal)

        ColonnaChiamateVoto01_internal.ValueType = New Integer().GetType
        ColonnaChiamateVoto01_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaChiamateVoto01_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        ColonnaChiamateVoto01_internal.HeaderText = My.Resources.Voto & " 1"
        ColonnaChiamateVoto01_internal.Name = NOME_COLONNA_VOTO_01
        ColonnaChiamateVoto01_internal.Visible = True
        ColonnaChiamateVoto01_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaChiamateVoto01_internal.SortMode = DataGridViewColumnSortMode.NotSortable
        GrigliaDatiVB.Columns.Add(ColonnaChiamateVoto01_internal)

        ColonnaChiamateVoto02_internal.ValueType = New Integer().GetType
        ColonnaChiamateVoto02_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaChiamateVoto02_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        ColonnaChiamateVoto02_internal.HeaderText = My.Resources.Voto & " 2"
        ColonnaChiamateVoto02_internal.Name = NOME_COLONNA_VOTO_02
        ColonnaChiamateVoto02_internal.Visible = True
        ColonnaChiamateVoto02_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaChiamateVoto02_internal.SortMode = DataGridViewColumnSortMode.NotSortable
        GrigliaDatiVB.Columns.Add(ColonnaChiamateVoto02_internal)

        ColonnaChiamateVoto03_internal.ValueType = New Integer().GetType
        ColonnaChiamateVoto03_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaChiamateVoto03_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        ColonnaChiamateVoto03_internal.HeaderText = My.Resources.Voto & " 3"
        ColonnaChiamateVoto03_internal.Name = NOME_COLONNA_VOTO_03
        ColonnaChiamateVoto03_internal.Visible = True
        ColonnaChiamateVoto03_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaChiamateVoto03_internal.SortMode = DataGridViewColumnSortMode.NotSortable
        GrigliaDatiVB.Columns.Add(ColonnaChiamateVoto03_internal)

        ColonnaChiamateVoto04_internal.ValueType = New Integer().GetType
        ColonnaChiamateVoto04_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaChiamateVoto04_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        ColonnaChiamateVoto04_internal.HeaderText = My.Resources.Voto & " 4"
        ColonnaChiamateVoto04_internal.Name = NOME_COLONNA_VOTO_04
        ColonnaChiamateVoto04_internal.Visible = True
        ColonnaChiamateVoto04_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaChiamateVoto04_internal.SortMode = DataGridViewColumnSortMode.NotSortable
        GrigliaDatiVB.Columns.Add(ColonnaChiamateVoto04_internal)

        ColonnaChiamateVoto05_internal.ValueType = New Integer().GetType
        ColonnaChiamateVoto05_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaChiamateVoto05_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        ColonnaChiamateVoto05_internal.HeaderText = My.Resources.Voto & " 5"
        ColonnaChiamateVoto05_internal.Name = NOME_COLONNA_VOTO_05
        ColonnaChiamateVoto05_internal.Visible = True
        ColonnaChiamateVoto05_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaChiamateVoto05_internal.SortMode = DataGridViewColumnSortMode.NotSortable
        GrigliaDatiVB.Columns.Add(ColonnaChiamateVoto05_internal)

        ColonnaChiamateVoto06_internal.ValueType = New Integer().GetType
        ColonnaChiamateVoto06_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaChiamateVoto06_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        ColonnaChiamateVoto06_internal.HeaderText = My.Resources.Voto & " 6"
        ColonnaChiamateVoto06_internal.Name = NOME_COLONNA_VOTO_06
        ColonnaChiamateVoto06_internal.Visible = True
        ColonnaChiamateVoto06_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaChiamateVoto06_internal.SortMode = DataGridViewColumnSortMode.NotSortable
        GrigliaDatiVB.Columns.Add(ColonnaChiamateVoto06_internal)

        ColonnaChiamateVoto07_internal.ValueType = New Integer().GetType
        ColonnaChiamateVoto07_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaChiamateVoto07_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        ColonnaChiamateVoto07_internal.HeaderText = My.Resources.Voto & " 7"
        ColonnaChiamateVoto07_internal.Name = NOME_COLONNA_VOTO_07
        ColonnaChiamateVoto07_internal.Visible = True
        ColonnaChiamateVoto07_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaChiamateVoto07_internal.SortMode = DataGridViewColumnSortMode.NotSortable
        GrigliaDatiVB.Columns.Add(ColonnaChiamateVoto07_internal)

        ColonnaChiamateVoto08_internal.ValueType = New Integer().GetType
        ColonnaChiamateVoto08_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaChiamateVoto08_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        ColonnaChiamateVoto08_internal.HeaderText = My.Resources.Voto & " 8"
        ColonnaChiamateVoto08_internal.Name = NOME_COLONNA_VOTO_08
        ColonnaChiamateVoto08_internal.Visible = True
        ColonnaChiamateVoto08_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaChiamateVoto08_internal.SortMode = DataGridViewColumnSortMode.NotSortable
        GrigliaDatiVB.Columns.Add(ColonnaChiamateVoto08_internal)

        ColonnaChiamateVoto09_internal.ValueType = New Integer().GetType
        ColonnaChiamateVoto09_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaChiamateVoto09_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        ColonnaChiamateVoto09_internal.HeaderText = My.Resources.Voto & " 9"
        ColonnaChiamateVoto09_internal.Name = NOME_COLONNA_VOTO_09
        ColonnaChiamateVoto09_internal.Visible = True
        ColonnaChiamateVoto09_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaChiamateVoto09_internal.SortMode = DataGridViewColumnSortMode.NotSortable
        GrigliaDatiVB.Columns.Add(ColonnaChiamateVoto09_internal)

        ColonnaChiamateVoto10_internal.ValueType = New Integer().GetType
        ColonnaChiamateVoto10_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaChiamateVoto10_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        ColonnaChiamateVoto10_internal.HeaderText = My.Resources.Voto & " 10"
        ColonnaChiamateVoto10_internal.Name = NOME_COLONNA_VOTO_10
        ColonnaChiamateVoto10_internal.Visible = True
        ColonnaChiamateVoto10_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaChiamateVoto10_internal.SortMode = DataGridViewColumnSortMode.NotSortable
        GrigliaDatiVB.Columns.Add(ColonnaChiamateVoto10_internal)
    End Sub

    ''' <summary>
    ''' This writes the current values of the eleven Campo fields, so the caller must set all of
    ''' them before calling. The interval column always gets IntervalloDiTempo_internal. Cells are
    ''' located by column name, so this depends on AggiungiTestataTabellaSLA having created the
    ''' columns.
    ''' </summary>
    Public Sub AggiungiRigaTabellaSLA()
        'Questa routin aggiunge una riga al datagridview e riempie i campi da visualizzare con i dati concernenti la chiamata. Con successive chiamate della routine è possibile 
        'aggiungere delle chiamate che rispettano dei requisiti specifici (ad esempio: risposta inferiore ad un dato tempo, risposta superiore ad un dato tempo, etc...)

        Dim NuovaRiga As Integer

        'Aggiunge la riga al datagridview
        NuovaRiga = GrigliaDatiVB.Rows.Add

        'Inserice nella riga i dati
        GrigliaDatiVB.Item(GrigliaDatiVB.Columns(NOME_COLONNA_INTERVALLO_DI_TEMPO).Index, NuovaRiga).Value = IntervalloDiTempo_internal
        GrigliaDatiVB.Item(GrigliaDatiVB.Columns(NOME_COLONNA_VOTO_00).Index, NuovaRiga).Value = CampoChiamateVoto00_internal
        GrigliaDatiVB.Item(GrigliaDatiVB.Columns(NOME_COLONNA_VOTO_01).Index, NuovaRiga).Value = CampoChiamateVoto01_internal
        GrigliaDatiVB.Item(GrigliaDatiVB.Columns(NOME_COLONNA_VOTO_02).Index, NuovaRiga).Value = CampoChiamateVoto02_internal
        GrigliaDatiVB.Item(GrigliaDatiVB.Columns(NOME_COLONNA_VOTO_03).Index, NuovaRiga).Value = CampoChiamateVoto03_internal
        GrigliaDatiVB.Item(GrigliaDatiVB.Columns(NOME_COLONNA_VOTO_04).Index, NuovaRiga).Value = CampoChiamateVoto04_internal
        GrigliaDatiVB.Item(GrigliaDatiVB.Columns(NOME_COLONNA_VOTO_05).Index, NuovaRiga).Value = CampoChiamateVoto05_internal
        GrigliaDatiVB.Item(GrigliaDatiVB.Columns(NOME_COLONNA_VOTO_06).Index, NuovaRiga).Value = CampoChiamateVoto06_internal
        GrigliaDatiVB.Item(GrigliaDatiVB.Columns(NOME_COLONNA_VOTO_07).Index, NuovaRiga).Value = CampoChiamateVoto07_internal
        GrigliaDatiVB.Item(GrigliaDatiVB.Columns(NOME_COLONNA_VOTO_08).Index, NuovaRiga).Value = CampoChiamateVoto08_internal
        GrigliaDatiVB.Item(GrigliaDatiVB.Columns(NOME_COLONNA_VOTO_09).Index, NuovaRiga).Value = CampoChiamateVoto09_internal
        GrigliaDatiVB.Item(GrigliaDatiVB.Columns(NOME_COLONNA_VOTO_10).Index, NuovaRiga).Value = CampoChiamateVoto10_internal

        'Adatta la larghezza delle colonne del datagridview
        If NuovaRiga <= GrigliaDatiVB.FirstDisplayedScrollingRowIndex + GrigliaDatiVB.DisplayedRowCount(False) Then
            GrigliaDatiVB.AutoResizeColumns()
        End If
    End Sub

    Public Sub CaricaTabellaValutazioneAsincrona()
        Dim TempoAttesa As New Stopwatch
        Dim TestoTimer As String = ""

        ' Loading runs on the UI thread and pumps messages with DoEvents, so this method and
        ' ShowNoDialogConDati can be re-entered while a load is running. This flag rejects the
        ' second call, and it is cleared at the end whether or not an error occurred.
        If SwCaricamentoGrigliaDatiInEsecuzione_internal = False Then
            'Imposta il flag di caricamento della griglia dei dati
            SwCaricamentoGrigliaDatiInEsecuzione_internal = True

            'Cancella tutte le righe della griglia
            GrigliaDatiVB.Rows.Clear()

            'Ricrea le colonne della tabella di visualizzazione
            AggiungiTestataTabellaSLA()

            Dim SwErrore As Boolean
            Dim StringaErrore As String

            'Crea una nuova connessione sql e apre la connessione
            Dim Connessione As New Data.SqlClient.SqlConnection(LogiXSP_internal.StringaConnessioneAsincrona(NomeServer_internal, NomeDataBase_internal))
            Try
                Connessione.Open()
            Catch ex As Exception
                SwErrore = True
                StringaErrore = ex.Message
                MsgBox(StringaErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            'Controlla se si è verificato un errore
            If SwErrore = False Then
                'Non si è verificato alcun errore

                'Crea un nuovo oggetto comando per recuperare i tempi di risposta
                Dim Comando As New Data.SqlClient.SqlCommand(StringaQuerySQL_internal, Connessione)
                ' A CommandTimeout of 0 means no limit. The wait below ends only when the query
                ' completes or the form is closing.
                Comando.CommandTimeout = 0

                Dim AsyncResult As IAsyncResult
                Dim Lettore As SqlDataReader

                'Esegue l'oggetto comando e crea un lettore di dati per l'elaborazione dei risultati
                Try
                    AsyncResult = Comando.BeginExecuteReader()
                Catch ex As Exception
                    SwErrore = True
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try

                If SwErrore = False Then
                    ' Messages are pumped once before the first title update, so the window
                    ' repaints before the wait begins.
                    System.Windows.Forms.Application.DoEvents()
                    Me.Text = My.Resources.Service_Level_Agreement_SLA & " - " & My.Resources.Caricamento_in_corso

                    'Avvia il conteggio del tempo trascorso
                    TempoAttesa.Start()

                    'Attende il completamento dell'esecuzione della query
                    While AsyncResult.IsCompleted = False And SwRichiestaChiusuraForm_internal = False
                        ' The title and the message pump are refreshed only on iterations where
                        ' the elapsed milliseconds are an exact multiple of 500. Every other
                        ' iteration spins without yielding. Elapsed.Minutes drops the hours, so 1
                        ' h 2 min 5 s shows as "02:05".
                        If TempoAttesa.ElapsedMilliseconds Mod 500 = 0 Then
                            'Aggiorna il titolo del form con il tempo di attesa

                            'Imposta il numero dei minuti trascorsi
                            TestoTimer = Strings.Right("00" & TempoAttesa.Elapsed.Minutes.ToString, 2)

                            'Aggiunge il numero dei secondi trascorsi
                            TestoTimer = TestoTimer & ":" & Strings.Right("00" & TempoAttesa.Elapsed.Seconds.ToString, 2)

                            Me.Text = My.Resources.Service_Level_Agreement_SLA & " - " & My.Resources.Caricamento_in_corso & " (" & TestoTimer & ")"

                            'Rilascia il thread ad altre applicazioni
                            System.Windows.Forms.Application.DoEvents()
                        End If

                    End While

                    ' If closing was requested during the wait, EndExecuteReader is never called.
                    ' The reader is skipped and the connection is closed further down.
                    If SwRichiestaChiusuraForm_internal = False Then
                        'Il thread è ancora valido e la chiusura non è ancora stata chiamata

                        Try
                            ' Errors raised by the query on the server surface here and not at
                            ' BeginExecuteReader.
                            Lettore = Comando.EndExecuteReader(AsyncResult)
                        Catch ex As Exception
                            SwErrore = True
                            StringaErrore = ex.Message
                            MsgBox(StringaErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End Try

                        'Controlla se si è verificato un errore
                        If SwErrore = False Then
                            'Non si è verificato alcun errore

                            With Lettore
                                'Controlla che il datareader non sia vuoto
                                If .HasRows Then
                                    'Il datareader contiene dati

                                    Dim PassoDiLettura As Integer
                                    Dim NumeroCampoLetto As Integer

                                    'Azzera il puntatore della progressbar
                                    PassoDiLettura = 0

                                    'Visualizza la barra della proressbar
                                    ProgressBarCaricamentoDati_internal.Visible = True

                                    'Esegue il setup della progressbar
                                    ProgressBarCaricamentoDati_internal.Value = PassoDiLettura

                                    Try
                                        ' The close flag does not end this loop: rows keep being
                                        ' read and added until the reader is exhausted. After a
                                        ' close request only the progress bar and title updates
                                        ' are skipped.
                                        Do While .Read()
                                            ' Messages are pumped on rows 0, 30, 60 and so on,
                                            ' counted before the increment. This keeps the window
                                            ' responsive and lets a close request reach
                                            ' EseguiClosing.
                                            If PassoDiLettura Mod 30 = 0 Then
                                                System.Windows.Forms.Application.DoEvents()
                                            End If

                                            ' These updates are skipped once closing starts,
                                            ' because EseguiClosing has already reset and hidden
                                            ' the bar.
                                            If SwRichiestaChiusuraForm_internal = False Then
                                                'Imposta il valore massimo della progressbar
                                                ProgressBarCaricamentoDati_internal.Maximum = ProgressBarMaximumSalvato_internal

                                                'Visualizza la barra della proressbar
                                                ProgressBarCaricamentoDati_internal.Visible = True
                                            End If

                                            'Azzera l'indice del campo da leggere
                                            NumeroCampoLetto = 0

                                            ' Ordinals 0 to 10 of each row map to ratings 0 to 10,
                                            ' so the query must return the eleven counts first and
                                            ' in this order. A NULL, a non-integer value or a
                                            ' missing column throws in GetInt32 and is stored as
                                            ' 0.
                                            Try
                                                CampoChiamateVoto00_internal = .GetInt32(NumeroCampoLetto)
                                            Catch
                                                'Il campo non è stato letto correttamente, imposta la condizione a zero
                                                CampoChiamateVoto00_internal = 0
                                            End Try

                                            'Incrementa il puntatore di posizione
                                            NumeroCampoLetto += 1

                                            Try
                                                CampoChiamateVoto01_internal = .GetInt32(NumeroCampoLetto)
                                            Catch
                                                'Il campo non è stato letto correttamente, imposta la condizione  a zero
                                                CampoChiamateVoto01_internal = 0
                                            End Try

                                            'Incrementa il puntatore di posizione
                                            NumeroCampoLetto += 1

                                            Try
                                                CampoChiamateVoto02_internal = .GetInt32(NumeroCampoLetto)
                                            Catch
                                                'Il campo non è stato letto correttamente, imposta la condizione  a zero
                                                CampoChiamateVoto02_internal = 0
                                            End Try

                                            'Incrementa il puntatore di posizione
                                            NumeroCampoLetto += 1

                                            Try
                                                CampoChiamateVoto03_internal = .GetInt32(NumeroCampoLetto)
                                            Catch
                                                'Il campo non è stato letto correttamente, imposta la condizione  a zero
                                                CampoChiamateVoto03_internal = 0
                                            End Try

                                            'Incrementa il puntatore di posizione
                                            NumeroCampoLetto += 1

                                            Try
                                                CampoChiamateVoto04_internal = .GetInt32(NumeroCampoLetto)
                                            Catch
                                                'Il campo non è stato letto correttamente, imposta la condizione  a zero
                                                CampoChiamateVoto04_internal = 0
                                            End Try

                                            'Incrementa il puntatore di posizione
                                            NumeroCampoLetto += 1

                                            Try
                                                CampoChiamateVoto05_internal = .GetInt32(NumeroCampoLetto)
                                            Catch
                                                'Il campo non è stato letto correttamente, imposta la condizione  a zero
                                                CampoChiamateVoto05_internal = 0
                                            End Try

                                            'Incrementa il puntatore di posizione
                                            NumeroCampoLetto += 1

                                            Try
                                                CampoChiamateVoto06_internal = .GetInt32(NumeroCampoLetto)
                                            Catch
                                                'Il campo non è stato letto correttamente, imposta la condizione  a zero
                                                CampoChiamateVoto06_internal = 0
                                            End Try

                                            'Incrementa il puntatore di posizione
                                            NumeroCampoLetto += 1

                                            Try
                                                CampoChiamateVoto07_internal = .GetInt32(NumeroCampoLetto)
                                            Catch
                                                'Il campo non è stato letto correttamente, imposta la condizione  a zero
                                                CampoChiamateVoto07_internal = 0
                                            End Try

                                            'Incrementa il puntatore di posizione
                                            NumeroCampoLetto += 1

                                            Try
                                                CampoChiamateVoto08_internal = .GetInt32(NumeroCampoLetto)
                                            Catch
                                                'Il campo non è stato letto correttamente, imposta la condizione  a zero
                                                CampoChiamateVoto08_internal = 0
                                            End Try

                                            'Incrementa il puntatore di posizione
                                            NumeroCampoLetto += 1

                                            Try
                                                CampoChiamateVoto09_internal = .GetInt32(NumeroCampoLetto)
                                            Catch
                                                'Il campo non è stato letto correttamente, imposta la condizione  a zero
                                                CampoChiamateVoto09_internal = 0
                                            End Try

                                            'Incrementa il puntatore di posizione
                                            NumeroCampoLetto += 1

                                            Try
                                                CampoChiamateVoto10_internal = .GetInt32(NumeroCampoLetto)
                                            Catch
                                                'Il campo non è stato letto correttamente, imposta la condizione  a zero
                                                CampoChiamateVoto10_internal = 0
                                            End Try

                                            'Controlla se la chiamata è degna di essere visualizzata
                                            If CampoChiamateVoto00_internal <> 0 Or CampoChiamateVoto01_internal <> 0 Or CampoChiamateVoto02_internal <> 0 Or CampoChiamateVoto03_internal <> 0 Or CampoChiamateVoto04_internal <> 0 Or CampoChiamateVoto05_internal <> 0 Or CampoChiamateVoto06_internal <> 0 Or CampoChiamateVoto07_internal <> 0 Or CampoChiamateVoto08_internal <> 0 Or CampoChiamateVoto09_internal <> 0 Or CampoChiamateVoto10_internal <> 0 Then
                                                'La chiamata è degna di essere visualizzata

                                                'Aggiunge una riga alla tabella delle chiamate visualizzate nella tabella di campionameto del livello di servizio
                                                AggiungiRigaTabellaSLA()
                                            End If

                                            'Incrementa il passo della progress bar
                                            PassoDiLettura += 1

                                            If SwRichiestaChiusuraForm_internal = False Then
                                                'Incrementa il valore della progressbar di progresso del caricamento solo se è ancora nei limiti del valore massimo
                                                If PassoDiLettura <= ProgressBarCaricamentoDati_internal.Maximum Then
                                                    'Incrementa il valore della progressbar di progresso del caricamento solo se è ancora nei limiti del valore massimo

                                                    ProgressBarCaricamentoDati_internal.Value = PassoDiLettura

                                                    'Imposta il numero dei minuti trascorsi
                                                    TestoTimer = Strings.Right("00" & TempoAttesa.Elapsed.Minutes.ToString, 2)

                                                    'Aggiunge il numero dei secondi trascorsi
                                                    TestoTimer = TestoTimer & ":" & Strings.Right("00" & TempoAttesa.Elapsed.Seconds.ToString, 2)

                                                    Me.Text = My.Resources.Service_Level_Agreement_SLA & " - " & My.Resources.Caricamento_in_corso & " (" & TestoTimer & ")"
                                                End If
                                            End If
                                        Loop
                                    Catch ex As Exception
                                        MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                    End Try

                                    'Nasconde la progressbar di caricamento
                                    ProgressBarCaricamentoDati_internal.Visible = False
                                Else
                                    'Non ci sono dati da visualizzare

                                End If

                                'Esegue la close del lettore di dati
                                .Close()
                            End With

                        End If
                    End If


                End If

                ' The connection is closed on every path once it was opened, including an early
                ' stop on close.
                Connessione.Close()

                ' The title and progress bar are restored only when the form is not closing. A
                ' closing form leaves them as EseguiClosing set them.
                If SwRichiestaChiusuraForm_internal = False Then
                    'Adatta le colonne della griglia al testo in essa contenuto
                    GrigliaDatiVB.AutoResizeColumns()

                    'Imposta il titolo originale del form
                    Me.Text = TitoloFinestra_internal

                    'Nasconde la progressbar di caricamento
                    ProgressBarCaricamentoDati_internal.Visible = False
                End If

                ' The stopwatch covers both the server wait and the row reading, which is why the
                ' row loop reads the same elapsed time.
                TempoAttesa.Stop()
            End If

            'Rilascia il flag di caricamento della griglia dei dati
            SwCaricamentoGrigliaDatiInEsecuzione_internal = False
        Else
            MsgBox(My.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If
    End Sub

    ' Segue l'elenco delle procedure globali al Windows Form (FINE));

    Private Sub FormElencoSLAEreditato_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' This load-time title is replaced during loading and by TitoloFinestra_internal when a
        ' load completes.
        GlobalizzaControlli()
    End Sub

#Region "-- GLOBALIZZAZIONE -- "
    '--------------------------------------------------------------------------------------------------------------------------------------
    '-- GLOBALIZZAZIONE 
    '--------------------------------------------------------------------------------------------------------------------------------------

    Public Sub GlobalizzaControlli()
        Me.Text = My.Resources.Valutazione   '<<< aggiunto SLA SPLIT Ereditato
    End Sub
#End Region

    #End Region

End Class
