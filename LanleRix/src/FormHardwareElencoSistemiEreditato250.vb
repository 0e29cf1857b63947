' Shows a grid of hardware systems grouped by CPU count, processor type, CPU speed and RAM, with a
' quantity per group. A caller first calls ShowNoDialogConDati, which stores the connection data,
' the count and list queries and a shared progress bar, runs the count query to size that bar, and
' shows the form. The caller then calls CaricaTabellaSistemiHardwareAsincrona, which runs the list
' query, keeps the UI alive with Application.DoEvents, and fills the grid row by row through field
' values read from the current record. A right click selects a group, and "show elements" builds a
' filtered detail query for it and opens it in a new MDI child list form.
Imports System.Data.SqlClient

Public Class FormHardwareElencoSistemiEreditato250
	Inherits FormMDIChildGenerico


    ''' <summary>
    ''' Title given by the caller; after a completed load it becomes the window text, followed by
    ''' the number of loaded rows.
    ''' </summary>
    Private TitoloFinestra_internal As String = ""
    ''' <summary>
    ''' Query that must return the expected row count in its first column as a 32-bit integer; it is
    ''' used only to size the progress bar.
    ''' </summary>
    Private StringaCountSQL_internal As String
    ''' <summary>
    ''' List query read by CaricaTabellaSistemiHardwareAsincrona; its first five columns must be, in
    ''' order, an Int32 quantity, a Byte CPU count, a string CPU type, an Int16 speed and an Int64
    ''' RAM size.
    ''' </summary>
    Private StringaQuerySQL_internal As String = ""

    Private SIDOrganizzazione As Guid
    ''' <summary>
    ''' The fields down to RAM hold the values of the record being read, written by the reader loop
    ''' and read by AggiungiRigaTabellaSistemiHardware, so the two must run in that order for each
    ''' record.
    ''' </summary>
    Private CampoQuantità As Long
    Private NumeroCPU As Byte
    Private TipoCPU As String
    Private VelocitàCPU As Integer
    Private RAM As Long

    ''' <summary>
    ''' Extra SQL condition from the caller, appended verbatim to the WHERE of the drill-down
    ''' queries; it must be empty or start with a space and a connective such as " and ...".
    ''' </summary>
    Private StringaWhereSQLMostraElementiCorrente As String

    ''' <summary>
    ''' The column objects are created once per form and re-added each time the header is rebuilt;
    ''' Columns.Clear runs first, so each object belongs to the grid only once.
    ''' </summary>
    Private ColonnaQuantità As New DataGridViewTextBoxColumn
    Private ColonnaNumeroCPU As New DataGridViewTextBoxColumn
    Private ColonnaTipoCPU As New DataGridViewTextBoxColumn
    Private ColonnaVelocitàCPU As New DataGridViewTextBoxColumn
    Private ColonnaRAM As New DataGridViewTextBoxColumn

    ''' <summary>
    ''' Progress bar passed in by the caller rather than owned by this form; it is also handed on to
    ''' the detail forms opened from here, so several forms drive the same control.
    ''' </summary>
    Private ProgressBarCaricamentoDati As ProgressBar
    ''' <summary>
    ''' Row count from the count query; it is written back to the bar's Maximum before each row,
    ''' because another form sharing the bar may have changed that Maximum in between.
    ''' </summary>
    Private ProgressBarMaximumSalvato As Integer = 0

    ''' <summary>
    ''' When False, the drill-down queries leave out hardware placed at the station identified by
    ''' GUID_POSTAZIONE_SCARICO_250.
    ''' </summary>
    Private SwIncludiScarico As Boolean

    ''' <summary>
    ''' Set by EseguiClosing and checked by the wait and read loops, so a load that is still running
    ''' inside Application.DoEvents stops touching the grid and the bar once the form is closing.
    ''' </summary>
    Private SwRichiestaChiusuraForm As Boolean = False



    ''' <summary>
    ''' Returns True when the form was shown. It returns False, showing a message box, when a load
    ''' is already running or when opening the connection or ending the count reader fails. A
    ''' failure in BeginExecuteReader shows its own message but does not set SwErroreCount, so the
    ''' form is still shown and True is returned.
    ''' </summary>
    Public Function ShowNoDialogConDati( _
                               ByVal Server As String, _
                               ByVal DataBase As String, _
                               ByVal ConnTimeOut As Short, _
                               ByVal Organizzazione As Guid, _
                               ByVal StringaCount As String, _
                               ByVal StringaQuery As String, _
                               ByRef ProgressBarCaricamento As ProgressBar, _
                               ByVal Titolo As String, _
                               ByVal ScaricoSiNo As Boolean, _
                               ByVal StringaWhereSQLMostraElementi As String _
                               ) As Boolean

        Dim Sqlconnessione As SqlConnection
        Dim SqlCommando As SqlCommand
        Dim SqlConteggio As SqlDataReader

        Dim SwErrore As Boolean
        Dim SwErroreCount As Boolean

        Dim MessaggioErrore As String

        Dim NumeroRecordDaCaricare As Long

        Dim Stored As StoredProcedures.SP

        ' The flag is set only while CaricaTabellaSistemiHardwareAsincrona runs; during that load
        ' the Application.DoEvents calls could re-enter this method, and this check blocks that.
        If SwCaricamentoGrigliaDatiInEsecuzione_internal = False Then

            'salvataggio dei parametri localmente al form
            NomeServer_internal = Server
            ' These inherited fields are read again later by the loading method and by the
            ' drill-down handler, so they must be stored here before either of those runs.
            NomeDataBase_internal = DataBase
            ConnectionTimeOut_internal = ConnTimeOut

            'SQLMIGRATION
            Stored = New StoredProcedures.SP(ConnectionTimeOut_internal)
            'SQLMIGRATION
            VersioneDataBase_internal = Stored.VersioneRidottaDatabase(NomeServer_internal, NomeDataBase_internal)
            'SQLMIGRATION

            Me.SIDOrganizzazione = Organizzazione

            ' Both queries are stored as given and run unchanged; nothing here checks their
            ' columns.
            Me.StringaCountSQL_internal = StringaCount
            Me.StringaQuerySQL_internal = StringaQuery

            Me.StringaWhereSQLMostraElementiCorrente = StringaWhereSQLMostraElementi

            Me.ProgressBarCaricamentoDati = ProgressBarCaricamento

            Me.TitoloFinestra_internal = Titolo

            Me.SwIncludiScarico = ScaricoSiNo

            ' SwErrore ends the remaining steps early, while SwErroreCount alone decides the
            ' result and the message shown at the end.
            SwErrore = False
            SwErroreCount = False

            'SQLMIGRATION
            Sqlconnessione = New SqlConnection(Stored.StringaConnessioneAsincrona(NomeServer_internal, NomeDataBase_internal))
            'SQLMIGRATION

            'apertura connessione
            Try
                ' If Open throws, the message is kept for the final message box and no count is
                ' run; the connection was never opened, so it is also not closed.
                Sqlconnessione.Open()
            Catch ExceptionSQL As Exception
                SwErrore = True
                SwErroreCount = True
                MessaggioErrore = ExceptionSQL.Message
            End Try
            If SwErrore = False Then

                'conteggio elementi da caricare
                'creazione comando
                SqlCommando = New SqlCommand(StringaCountSQL_internal, Sqlconnessione)

                'avvio asincrono del comando per l'allineamento della finestra
                Dim IAsyncOperationCount As IAsyncResult

                Try
                    ' The count runs asynchronously so the loop below can pump window messages
                    ' while the server works, instead of freezing the MDI window.
                    IAsyncOperationCount = SqlCommando.BeginExecuteReader()
                Catch ExceptionSQL As Exception
                    SwErrore = True
                    MsgBox(ExceptionSQL.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try

                'caricamento dati in attesa (loop ad attesa attiva)
                If SwErrore = False Then

                    ' Busy-wait that hands control to the message loop on every pass until the
                    ' server answers; it has no timeout or cancel of its own.
                    Do Until IAsyncOperationCount.IsCompleted
                        Application.DoEvents()
                    Loop

                    Try
                        'SQLMIGRATION
                        SqlConteggio = SqlCommando.EndExecuteReader(IAsyncOperationCount)
                        'SQLMIGRATION
                    Catch ExceptionSQL As Exception
                        SwErrore = True
                        SwErroreCount = True
                        MessaggioErrore = ExceptionSQL.Message
                    End Try
                    If SwErroreCount = False Then
                        'elemento per variabili readonly
                        With SqlConteggio
                            If .HasRows Then
                                .Read()
                                ' Only the first column of the first row is read. For example, a
                                ' count of 1250 sets both the bar's Maximum and the saved maximum
                                ' to 1250, and the load later advances the bar once per row up to
                                ' that value.
                                NumeroRecordDaCaricare = .GetInt32(0)
                                'SQLMIGRATION
                                ProgressBarCaricamentoDati.Maximum = CType(NumeroRecordDaCaricare, Integer)
                                ProgressBarMaximumSalvato = CType(NumeroRecordDaCaricare, Integer)
                                'SQLMIGRATION
                            Else
                                ' With no rows NumeroRecordDaCaricare keeps its default of 0, so
                                ' the saved maximum below is 0 as well.
                                ProgressBarCaricamentoDati.Maximum = 0
                                'SQLMIGRATION
                                ProgressBarMaximumSalvato = CType(NumeroRecordDaCaricare, Integer)
                                'SQLMIGRATION
                            End If
                            ' Closing the reader before closing the connection frees the
                            ' connection for the Close call that follows.
                            .Close()
                            'SQLMIGRATION (non serve)
                            'SQLMIGRATION
                        End With
                    End If

                End If
                ' Reached only after Open succeeded, whether or not the count itself failed.
                Sqlconnessione.Close()
            End If
            If SwErroreCount = False Then
                ' Show is not modal, so the caller gets control back and is expected to start the
                ' load next.
                Me.Show()
                ShowNoDialogConDati = True
            Else
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                ShowNoDialogConDati = False
            End If
        Else
            ' A load is already running in this form, so the stored queries and parameters are
            ' left unchanged.
            MsgBox(My.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, MsgBoxStyle.Critical, My.Resources.Attenzione)
            ShowNoDialogConDati = False
        End If

    End Function

    ''' <summary>
    ''' Prepares an empty grid; the columns are added only when a load starts, in
    ''' AggiungiTestataTabellaSistemiHardware.
    ''' </summary>
    Public Overrides Sub EseguiLoad()
        MyBase.EseguiLoad()

        'carica il TAG (TIPO) del MDI Child
        Me.Tag = TipoMDIChild.ELENCO_HARDWARE_SISTEMI_HARDWARE

        'Ridimensionamento della finestra
        CalcolaDimensioniInizialiFinestra()

        'inizializzazione della griglia (il resto delle prop della griglia è fatto in designer nella procedura InitializeComponent
        Me.GrigliaDatiVB.ContextMenuStrip = Me.ContextMenuStripSistemiHardware
        ' Columns are found again by name when rows are filled, so lookups do not depend on
        ' position; user reordering is turned off anyway.
        Me.GrigliaDatiVB.AllowUserToOrderColumns = False

        'pulizia della griglia
        With Me.GrigliaDatiVB
            ' Rows are removed before columns, leaving the grid blank until the first load builds
            ' the header.
            .Rows.Clear()
            .Columns.Clear()

            .Visible = True

        End With

    End Sub

    ''' <summary>
    ''' The form can close while a load is still inside Application.DoEvents; the flag lets that
    ''' load stop safely, and resetting the shared bar clears the progress it showed.
    ''' </summary>
    Public Overrides Sub EseguiClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        MyBase.EseguiClosing(sender, e)

        'impostazione della variabile di richiesta chiusura forma (utile per l'interruzione dei metodi che scorrono le righe)
        Me.SwRichiestaChiusuraForm = True

        ' The bar is shared with other forms, so it is reset and hidden here instead of being left
        ' at this form's last value.
        Me.ProgressBarCaricamentoDati.Value = 0
        Me.ProgressBarCaricamentoDati.Visible = False
    End Sub

    ''' <summary>
    ''' Full load cycle: guard flag, grid reset, asynchronous query, timer shown in the title while
    ''' waiting, row-by-row read with progress, then final title and column sizing. The flag is
    ''' reset at the end on every path that got past the guard.
    ''' </summary>
    Public Sub CaricaTabellaSistemiHardwareAsincrona()
        Dim SqlConnessione As SqlConnection
        Dim SQLcommando As SqlCommand
        Dim PuntatoreADO As SqlDataReader
        Dim SwErrore As Boolean
        Dim SwErroreConteggio As Boolean
        Dim CounterElementi As Long
        ' Created here so the connection string can be built from the values stored by
        ' ShowNoDialogConDati; without that call the server and database names are unset.
        Dim Stored As New StoredProcedures.SP(ConnectionTimeOut_internal)

        Dim Cronometro As New Stopwatch

        Dim StringaCronometro As String = ""

        If SwCaricamentoGrigliaDatiInEsecuzione_internal = False Then

            ' Set before any Application.DoEvents call, so a second request (for example the
            ' refresh menu item) gets a message instead of a second load on top of this one.
            SwCaricamentoGrigliaDatiInEsecuzione_internal = True

            'pulizia della griglia dati
            Me.GrigliaDatiVB.Rows.Clear()
            ' Rebuilding the header also clears the columns, so each load starts from the same
            ' five columns.
            AggiungiTestataTabellaSistemiHardware()

            'SQLMIGRATION
            SqlConnessione = New SqlConnection(Stored.StringaConnessioneAsincrona(NomeServer_internal, NomeDataBase_internal))
            'SQLMIGRATION
            SwErrore = False

            ' Any failure to open the connection ends the load after a message box; the flag is
            ' still reset further down.
            Try
                'SQLMIGRATION
                SqlConnessione.Open()
                'SQLMIGRATION
            Catch ExceptionSQL As Exception
                SwErrore = True
                Dim MessaggioErroreSQL As String = ExceptionSQL.Message
                MsgBox(MessaggioErroreSQL, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            If SwErrore = False Then

                'creazione comando
                SQLcommando = New SqlCommand(StringaQuerySQL_internal, SqlConnessione)
                ' A CommandTimeout of 0 lets the list query run with no time limit; waiting ends
                ' only when it completes or when the form starts closing.
                SQLcommando.CommandTimeout = 0

                'avvio asincrono del comando
                Dim IAsyncOperation As IAsyncResult
                Try
                    ' A failure here skips the reading part; the connection is still closed below.
                    IAsyncOperation = SQLcommando.BeginExecuteReader()
                Catch ExceptionSQL As Exception
                    SwErrore = True
                    MsgBox(ExceptionSQL.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)

                End Try

                If SwErrore = False Then

                    'caricamento dati in attesa (loop ad attesa attiva)

                    'uso sistema più automatico anche se meno efficiente
                    'utilizzo dello stopwatch per emulare il contatore presente nella versione con BeginExecuteReader
                    'di  .NET framework 2.0 (o più)
                    Application.DoEvents()
                    Me.Text = My.Resources.Elenco_sistemi_hardware & " - " & My.Resources.Caricamento_in_corso
                    Cronometro.Start()
                    ' Ends either when the server answers or when EseguiClosing sets the flag; in
                    ' the second case the reader is never ended and the loop simply stops.
                    Do Until IAsyncOperation.IsCompleted = True Or Me.SwRichiestaChiusuraForm = True

                        'emulazione contatore della versione con IAsyncPesult
                        If Cronometro.ElapsedMilliseconds Mod 500 = 0 Then
                            ' Padding with "00" and keeping the last two characters gives two
                            ' digits; after 65 seconds Minutes is 1 and Seconds is 5, giving
                            ' "01:05". Only the minute component is used, so after an hour the
                            ' minutes start again from 00.
                            StringaCronometro = Strings.Right("00" + CStr(Cronometro.Elapsed.Minutes), 2)
                            StringaCronometro = StringaCronometro + ":" + Strings.Right("00" + CStr(Cronometro.Elapsed.Seconds), 2)
                            Me.Text = My.Resources.Elenco_sistemi_hardware & " - " & My.Resources.Caricamento_in_corso & " (" & StringaCronometro & ")"
                            Application.DoEvents()
                        End If


                    Loop

                    ' When closing was requested the reader is not ended and no rows are read; the
                    ' shared bar is handled by EseguiClosing.
                    If Me.SwRichiestaChiusuraForm = False Then

                        Try
                            'SQLMIGRATION
                            PuntatoreADO = SQLcommando.EndExecuteReader(IAsyncOperation)
                            'SQLMIGRATION
                        Catch ExceptionSQL As Exception
                            ' An error from the query itself shows up here; it skips reading but
                            ' still lets the connection close below.
                            SwErroreConteggio = True
                            Dim MessaggioErroreSQL As String = ExceptionSQL.Message
                            MsgBox(MessaggioErroreSQL, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End Try

                        If SwErroreConteggio = False Then

                            With PuntatoreADO
                                ' With no rows the bar is not shown, the grid keeps just its
                                ' header, and the final title reports 0 elements.
                                If .HasRows Then
                                    ''barra di progressione la metto qui per evitare sfarfallamenti nella lista finale
                                    CounterElementi = 0
                                    Me.ProgressBarCaricamentoDati.Visible = True

                                    'SQLMIGRATION
                                    ProgressBarCaricamentoDati.Value = CType(CounterElementi, Integer)
                                    'SQLMIGRATION

                                    'elaborazione record della query
                                    Try 'iniziato gestore eccezione per bloccare ExecuteReader quando cerco di passare indici non esistenti

                                        ' An error while reading, such as a column of an
                                        ' unexpected type, ends the loop through the Catch below;
                                        ' rows added before it stay in the grid.
                                        Do Until .Read() = False
                                            If Me.SwRichiestaChiusuraForm = False Then

                                                'sospensione momentanea dello scheduler e gestione della risposta del programma alle sollecitazioni dell'utente (mouse ecc..)
                                                If CounterElementi Mod 30 = 0 Then
                                                    Application.DoEvents()
                                                End If
                                                'controllo se non è stato premuto il pulsante ESCAPE e proseguimaneto dell'emulazione della ProgressBar suglo stopwatch
                                                'in aggiornamento alla barra di progressione se si è deciso di stampare i dati
                                                If Me.SwRichiestaChiusuraForm = False Then
                                                    ' The saved maximum is written back before each row
                                                    ' because other forms using the same bar may have
                                                    ' changed its Maximum during Application.DoEvents.
                                                    ProgressBarCaricamentoDati.Maximum = Me.ProgressBarMaximumSalvato
                                                    Me.ProgressBarCaricamentoDati.Visible = True
                                                End If

                                                ' The typed getters require the exact SQL types:
                                                ' GetInt32, GetByte, GetInt16 and GetInt64 throw on
                                                ' any other type, and GetString throws on a NULL
                                                ' processor type.
                                                Me.CampoQuantità = .GetInt32(0)

                                                NumeroCPU = .GetByte(1)
                                                ' Trimming removes padding from the processor type,
                                                ' so the grid and the drill-down filter built from
                                                ' the row Tag both use the trimmed text.
                                                TipoCPU = Trim(.GetString(2))
                                                VelocitàCPU = .GetInt16(3)
                                                RAM = .GetInt64(4)

                                                ' Uses the five fields just set; it does nothing
                                                ' once closing has been requested.
                                                AggiungiRigaTabellaSistemiHardware()
                                                CounterElementi = CounterElementi + 1
                                                If Me.SwRichiestaChiusuraForm = False Then
                                                    ' Setting Value above Maximum would throw, so rows
                                                    ' beyond the counted total stop moving the bar; with
                                                    ' a count of 100 and 105 rows, rows 101 to 105 leave
                                                    ' it at 100.
                                                    If CounterElementi <= ProgressBarCaricamentoDati.Maximum Then
                                                        'SQLMIGRATION
                                                        ProgressBarCaricamentoDati.Value = CType(CounterElementi, Integer)
                                                        'SQLMIGRATION
                                                        StringaCronometro = Strings.Right("00" + CStr(Cronometro.Elapsed.Minutes), 2)
                                                        StringaCronometro = StringaCronometro + ":" + Strings.Right("00" + CStr(Cronometro.Elapsed.Seconds), 2)
                                                        Me.Text = My.Resources.Elenco_sistemi_hardware & " - " & My.Resources.Caricamento_in_corso & " (" & StringaCronometro & ")"
                                                    End If
                                                End If
                                            End If
                                        Loop
                                    Catch ExceptionSQL As Exception
                                        MsgBox(ExceptionSQL.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                    End Try
                                End If
                                ' The reader is closed whether or not any rows were read.
                                .Close()
                                'SQLMIGRATION (non serve)
                                'SQLMIGRATION
                            End With
                        End If
                    End If
                End If
                'avendo eseguito un EndExecuteReader chiudo la connessione in modo sincrono
                SqlConnessione.Close()
                ' When the form is closing, the final title, the column sizing and the hiding of
                ' the bar are skipped, since EseguiClosing has already reset the bar.
                If Me.SwRichiestaChiusuraForm = False Then
                    'autoridimensiona le colonne della DataGridView
                    GrigliaDatiVB.AutoResizeColumns()
                    ' For example, 42 loaded rows give the stored title followed by " (42 " and
                    ' the lowercase Elementi resource text and ")".
                    Me.Text = TitoloFinestra_internal + " (" + CStr(CounterElementi) + " " + My.Resources.Elementi.ToLower + ")"
                    ProgressBarCaricamentoDati.Visible = False
                End If
                Cronometro.Stop()

            End If

            ' Cleared only after the connection is closed, so a new load cannot begin while this
            ' one still holds it.
            SwCaricamentoGrigliaDatiInEsecuzione_internal = False

        Else
            MsgBox(My.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the five columns. Their Name values are the keys that
    ''' AggiungiRigaTabellaSistemiHardware uses to find cells, so renaming a column here breaks row
    ''' filling.
    ''' </summary>
    Public Sub AggiungiTestataTabellaSistemiHardware()

        Me.GrigliaDatiVB.Columns.Clear()

        With ColonnaQuantità
            ' The ValueType makes automatic sorting compare numbers instead of text; each type
            ' here matches the getter used for that column in the reader loop.
            .ValueType = New [Int32]().GetType
            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ' The format groups thousands; with a culture that uses commas, a quantity of 12345
            ' appears as "12,345".
            .DefaultCellStyle.Format = "#,##0"
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .HeaderText = My.Resources.Quantità
            .Name = "Quantità"
            .Visible = True
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            .SortMode = DataGridViewColumnSortMode.Automatic

        End With
        ' Columns are added in the order quantity, CPU count, processor type, speed and RAM, which
        ' is also the order of the query's first five columns.
        GrigliaDatiVB.Columns.Add(ColonnaQuantità)

        With ColonnaNumeroCPU
            .ValueType = New [Byte]().GetType
            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            .DefaultCellStyle.Format = "#,##0"
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .HeaderText = My.Resources.CPUs
            .Name = "NumeroCPU"
            .Visible = True
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            .SortMode = DataGridViewColumnSortMode.Automatic

        End With
        GrigliaDatiVB.Columns.Add(ColonnaNumeroCPU)

        With ColonnaTipoCPU
            ' Processor type is plain text, so it has no number format and is aligned left.
            .ValueType = "".GetType
            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            .DefaultCellStyle.Format = ""
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .HeaderText = My.Resources.Processore
            .Name = "TipoCPU"
            .Visible = True
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            .SortMode = DataGridViewColumnSortMode.Automatic
        End With
        GrigliaDatiVB.Columns.Add(ColonnaTipoCPU)

        With ColonnaVelocitàCPU
            .ValueType = New [Int16]().GetType
            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            .DefaultCellStyle.Format = "#,##0"
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ' The speed values are shown as stored and only labelled in megahertz; no conversion
            ' is done.
            .HeaderText = My.Resources.Velocità & " (mhz)"
            .Name = "VelocitàCPU"
            .Visible = True
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            .SortMode = DataGridViewColumnSortMode.Automatic
        End With
        GrigliaDatiVB.Columns.Add(ColonnaVelocitàCPU)

        With ColonnaRAM
            .ValueType = New [Int64]().GetType
            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            .DefaultCellStyle.Format = "#,##0"
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ' RAM is shown in bytes, so the grouping separators matter; for example 4294967296
            ' appears as "4,294,967,296".
            .HeaderText = My.Resources.Memoria & " (bytes)"
            .Name = "RAM"
            .Visible = True
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            .SortMode = DataGridViewColumnSortMode.Automatic
        End With
        GrigliaDatiVB.Columns.Add(ColonnaRAM)

    End Sub

    ''' <summary>
    ''' Adds one grid row from the current record fields and stores in its Tag the object that the
    ''' drill-down handler later reads to build its filter.
    ''' </summary>
    Public Sub AggiungiRigaTabellaSistemiHardware()
        Dim CounterDiComodo As Integer

        ' Once closing has started, no row is added, so nothing touches a grid that is being
        ' disposed.
        If Me.SwRichiestaChiusuraForm = False Then

            ' Rows.Add returns the new row's index, which is used to address all of its cells.
            CounterDiComodo = GrigliaDatiVB.Rows.Add()

            ' The Tag object receives the organisation and the CPU, speed and RAM values of this
            ' group; the two zero arguments are passed as given.
            GrigliaDatiVB.Rows(CounterDiComodo).Tag = New OggettoSistemaHardware(SIDOrganizzazione, NumeroCPU, 0, 0, TipoCPU, VelocitàCPU, RAM)

            ' Cells are found by column name, so this works whatever the column positions are.
            GrigliaDatiVB(GrigliaDatiVB.Columns("Quantità").Index, CounterDiComodo).Value = CampoQuantità

            GrigliaDatiVB(GrigliaDatiVB.Columns("NumeroCPU").Index, CounterDiComodo).Value = NumeroCPU
            GrigliaDatiVB(GrigliaDatiVB.Columns("TipoCPU").Index, CounterDiComodo).Value = TipoCPU
            GrigliaDatiVB(GrigliaDatiVB.Columns("VelocitàCPU").Index, CounterDiComodo).Value = VelocitàCPU
            GrigliaDatiVB(GrigliaDatiVB.Columns("RAM").Index, CounterDiComodo).Value = RAM

            ' Columns are resized only when the new row falls within the visible rows; with row 0
            ' first and 20 rows shown, rows 0 to 20 trigger a resize and later rows do not, which
            ' avoids a full resize on every row.
            If CounterDiComodo <= Me.GrigliaDatiVB.FirstDisplayedScrollingRowIndex + Me.GrigliaDatiVB.DisplayedRowCount(False) Then
                'autoridimensiona le colonne della DataGridView
                Me.GrigliaDatiVB.AutoResizeColumns()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Makes a right or left click select the row under the pointer, so the context menu acts on
    ''' that row, and enables "show elements" only over a data row.
    ''' </summary>
    Public Overrides Sub EseguiGrigliaDatiVBMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        MyBase.EseguiGrigliaDatiVBMouseDown(sender, e)

        ' HitTest gives -1 indexes for headers and empty areas, which the checks below rely on.
        Dim PuntoPiùInformazioni As DataGridView.HitTestInfo = Me.GrigliaDatiVB.HitTest(e.X, e.Y)

        'altrimenti carica il context menu presso la cella cliccata
        Me.Select()

        ' A click on the column header or below the last row gives index -1, which disables the
        ' drill-down item so the handler never reads a missing selection.
        If PuntoPiùInformazioni.RowIndex >= 0 Then
            GrigliaDatiVB.ClearSelection()
            GrigliaDatiVB.Rows(PuntoPiùInformazioni.RowIndex).Selected = True
            ' A click on the row header gives ColumnIndex -1; the row is selected but the current
            ' cell is not moved.
            If PuntoPiùInformazioni.ColumnIndex >= 0 Then
                GrigliaDatiVB.CurrentCell = GrigliaDatiVB(PuntoPiùInformazioni.ColumnIndex, PuntoPiùInformazioni.RowIndex)
            End If
            MenuStripSistemiHardwareMostraElementi.Enabled = True
        Else
            MenuStripSistemiHardwareMostraElementi.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Opens a detail list of the hardware in the clicked group. It rebuilds a count and a list
    ''' query from the row Tag values, picks the detail form that matches the database version,
    ''' shows it, and loads it synchronously before returning.
    ''' </summary>
    Private Sub MenuStripSistemiHardwareMostraElementi_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStripSistemiHardwareMostraElementi.Click
        Dim StringaSELECT As String
        Dim StringaCOUNT As String
        Dim StringaFROM As String
        Dim StringaWHERE As String
        Dim StringaORDERBY As String
        Dim TitoloElenco As String = ""
        Dim SottoListaSelezionata As OggettoSistemaHardware

        ' Used here only to escape the processor type before it is placed inside the SQL string
        ' literal.
        Dim Stored As New StoredProcedures.SP(ConnectionTimeOut_internal)

        'cattura del gruppo selezionato
        If GrigliaDatiVB.SelectedRows(0).Index >= 0 Then
            ' una riga e' stata selezionata correttamente
            'lettura del Tag associato
            SottoListaSelezionata = GrigliaDatiVB.SelectedRows(0).Tag

            ' Only a Yes answer builds the queries and opens the detail form; No leaves everything
            ' unchanged.
            If MsgBox(My.Resources.Questa_è_una_lista_che_può_richiedere_molto_tempo_per_essere_elaborata_Vuoi_procedere, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then

                'gestione dell'interrogazione SQL sulla base della versione del database
                If Me.VersioneDataBase_internal < New System.Version(3, 0, 0) Then
                    'VERSIONE DATABASE ANTECEDENTE ALLA 3.0 COMPRESA
                    'composizione stringa SQL di accesso al database
                    StringaSELECT = "Select distinct Hardware.SIDOrganizzazione, Organizzazioni.DescrizioneOrganizzazione, "
                    StringaSELECT = StringaSELECT + " Postazioni.SIDArea, Postazioni.SIDSito,"
                    StringaSELECT = StringaSELECT + " Postazioni.SIDBuilding, Postazioni.SIDPiano, Postazioni.SIDRoom,"
                    StringaSELECT = StringaSELECT + " Hardware.SIDPostazione, Hardware.SIDHardware,"
                    StringaSELECT = StringaSELECT + " Hardware.SIDTipoHardware, Hardware.SIDProduttoreHardware, Hardware.SIDModelloHardware,"
                    StringaSELECT = StringaSELECT + " Hardware.SIDCentroCosto, Hardware.SIDCentroSubCosto, Hardware.SIDCentroSubSubCosto,"
                    StringaSELECT = StringaSELECT + " Hardware.SIDContratto, Hardware.SIDPriorità, Hardware.SIDCopertura,"
                    StringaSELECT = StringaSELECT + " Hardware.SIDFornitore, Hardware.SIDGruppoSupporto,"
                    StringaSELECT = StringaSELECT + " Hardware.NumeroBolla, Hardware.DataBolla, Hardware.DataDecorrenzaGaranzia,"
                    StringaSELECT = StringaSELECT + " Hardware.DurataGaranziaMesi, Hardware.DescrizioneHardware, "
                    StringaSELECT = StringaSELECT + " Hardware.DataUltimoAggiornamentoAutomatico, "
                    StringaSELECT = StringaSELECT + " Hardware.AttivaAggiornamentoAutomatico, Hardware.AttivaAssistenzaHardware,"
                    StringaSELECT = StringaSELECT + " Hardware.NomeNetBIOS, Hardware.DataUltimaLogin, Hardware.LoginUtente,"
                    StringaSELECT = StringaSELECT + " Hardware.NomeUtente, Hardware.DominioWorkgroup, Hardware.NomeSistemaOperativo,"
                    StringaSELECT = StringaSELECT + " Hardware.VersioneSistemaOperativo, Hardware.ServicePackSistemaOperativo,"
                    StringaSELECT = StringaSELECT + " Hardware.LinguaSistemaOperativo, Hardware.RAM, Hardware.TipoCPU,"
                    StringaSELECT = StringaSELECT + " Hardware.NumeroCPU, Hardware.VelocitàCPU, Hardware.IndirizzoMAC, Hardware.IndirizzoIP,"
                    StringaSELECT = StringaSELECT + " Hardware.Matricola, Hardware.SerialNumber, Hardware.VersioneBIOS, Hardware.DataBIOS, Hardware.PasswordBIOS,"
                    StringaSELECT = StringaSELECT + " Hardware.Note,"
                    StringaSELECT = StringaSELECT + " suser_sname(Hardware.SIDOperatoreModifica) as LoginOperatoreModifica, "
                    StringaSELECT = StringaSELECT + " Hardware.DataModifica, dbo.FNWarrantyExpiration(Hardware.SIDOrganizzazione, Hardware.SIDHardware) as DataScadenzaGaranzia"
                    StringaSELECT = StringaSELECT + " from Hardware"


                    ' The count uses the same FROM and WHERE as the list, so the detail form sizes
                    ' its progress bar to exactly the rows its list returns.
                    StringaCOUNT = "Select count(*) as NumeroRecord"
                    StringaCOUNT = StringaCOUNT + " from Hardware"

                    ' Both joins are inner, so hardware with no matching organisation or
                    ' workstation is left out of both the count and the list.
                    StringaFROM = " inner join Organizzazioni"
                    StringaFROM = StringaFROM + "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    StringaFROM = StringaFROM + " inner join Postazioni"
                    StringaFROM = StringaFROM + "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    StringaFROM = StringaFROM + "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                    'restrizione alla sola organizzazione selezionata
                    StringaWHERE = " where Hardware.SIDOrganizzazione = '" + SottoListaSelezionata.SIDOrganizzazione.ToString + "'"

                    'aggiunta limiterò sul numero di CPU
                    StringaWHERE = StringaWHERE + "   and Hardware.NumeroCPU = " + CStr(SottoListaSelezionata.NumeroCPU)

                    'aggiunta limitatore sulla quantità memoria
                    StringaWHERE = StringaWHERE + "   and Hardware.RAM = " + CStr(SottoListaSelezionata.RAM)

                    'aggiunta limitatore sulla tipologia di processore
                    StringaWHERE = StringaWHERE + "   and Hardware.TipoCPU = '" + Stored.FormattaStringaPerQuerySQL(SottoListaSelezionata.TipoCPU) + "'"

                    'aggiunta limiterò sulla velocità del processore
                    StringaWHERE = StringaWHERE + "   and Hardware.VelocitàCPU = " + CStr(SottoListaSelezionata.VelocitàCPU)

                    'mod. 22/11/2011
                    If Me.SwIncludiScarico = False Then
                        ' Adds a condition that excludes hardware at the station identified by
                        ' GUID_POSTAZIONE_SCARICO_250.
                        StringaWHERE = StringaWHERE + "   and Postazioni.SIDPostazione <> '" + GUID_POSTAZIONE_SCARICO_250.ToString + "'"
                    End If
                    'mod. 22/11/2011

                    StringaWHERE = StringaWHERE + Me.StringaWhereSQLMostraElementiCorrente

                    ' Ordering is added only to the list query; the count query does not need it.
                    StringaORDERBY = " order by Organizzazioni.DescrizioneOrganizzazione"

                    'assemblaggio stringa SQL di accesso al database
                    StringaSELECT = StringaSELECT + StringaFROM + StringaWHERE + StringaORDERBY
                    ' For a group with 2 CPUs and a speed of 2400, the WHERE holds the
                    ' organisation, "NumeroCPU = 2", the RAM value, the escaped type and
                    ' "VelocitàCPU = 2400", followed by the optional exclusion and the caller's
                    ' extra condition.
                    StringaCOUNT = StringaCOUNT + StringaFROM + StringaWHERE

                    'attivazione clessidra
                    Application.DoEvents()
                    ' The wait cursor is set on the main MDI window, which hosts every child list.
                    FinestraMDIMain_global.Cursor = Cursors.WaitCursor

                    'visualizzazione dei gruppi contenuti all'interno del gruppo selezionato
                    Dim ElencoHardware As New FormElencoHardwareEreditato250()
                    ' Setting MdiParent before the form is shown opens the detail list inside the
                    ' main window.
                    ElencoHardware.MdiParent = FinestraMDIMain_global
                    'caricamento dati in modalità asincrona NON blocca l'avvio della procedura Load del form, lasciando gestire la modalità asincrona tramile eventi
                    TitoloElenco = My.Resources.Elenco_sistemi_per_processore + " " + SottoListaSelezionata.TipoCPU + " (" + CStr(SottoListaSelezionata.VelocitàCPU) + " mhz)"

                    ' The same shared progress bar is passed on, so the detail load drives the bar
                    ' this form also uses.
                    If ElencoHardware.ShowNoDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, VersioneDataBase_internal, StringaCOUNT, StringaSELECT, Me.ProgressBarCaricamentoDati, TitoloElenco, FinestraMDIMain_global.Asset1, False) = True Then
                        'lancia il caricamento effettivo dei dati
                        'attivazione clessidra
                        Application.DoEvents()
                        FinestraMDIMain_global.Cursor = Cursors.WaitCursor
                        ElencoHardware.Focus()
                        ' Runs inside this click handler and returns when the detail load ends, so
                        ' the cursor resets below follow the whole load.
                        ElencoHardware.CaricaTabellaHardwareAsincrona()
                        FinestraMDIMain_global.Cursor = Cursors.Default
                    End If
                    'disattivazione clessidra
                    FinestraMDIMain_global.Cursor = Cursors.Default
                Else


                    'VERSIONE DATABASE SUCCESSIVA ALLA 3.0
                    'composizione stringa SQL di accesso al database
                    StringaSELECT = "Select distinct Hardware.SIDOrganizzazione, Organizzazioni.DescrizioneOrganizzazione, "
                    StringaSELECT = StringaSELECT + " Postazioni.SIDArea, Postazioni.SIDSito,"
                    StringaSELECT = StringaSELECT + " Postazioni.SIDBuilding, Postazioni.SIDPiano, Postazioni.SIDRoom,"
                    StringaSELECT = StringaSELECT + " Hardware.SIDPostazione, Hardware.SIDHardware,"
                    StringaSELECT = StringaSELECT + " Hardware.SIDTipoHardware, Hardware.SIDProduttoreHardware, Hardware.SIDModelloHardware,"
                    StringaSELECT = StringaSELECT + " Hardware.SIDCentroCosto, Hardware.SIDCentroSubCosto, Hardware.SIDCentroSubSubCosto,"
                    StringaSELECT = StringaSELECT + " Hardware.SIDContratto, Hardware.SIDPriorità, Hardware.SIDCopertura,"
                    StringaSELECT = StringaSELECT + " Hardware.SIDFornitore, Hardware.SIDGruppoSupporto,"
                    StringaSELECT = StringaSELECT + " Hardware.NumeroBolla, Hardware.DataBolla, Hardware.DataDecorrenzaGaranzia,"
                    StringaSELECT = StringaSELECT + " Hardware.DurataGaranziaMesi, Hardware.DescrizioneHardware, "
                    StringaSELECT = StringaSELECT + " Hardware.DataUltimoAggiornamentoAutomatico, "
                    StringaSELECT = StringaSELECT + " Hardware.AttivaAggiornamentoAutomatico, Hardware.AttivaAssistenzaHardware,"
                    StringaSELECT = StringaSELECT + " Hardware.NomeNetBIOS, Hardware.DataUltimaLogin, Hardware.LoginUtente,"
                    StringaSELECT = StringaSELECT + " Hardware.NomeUtente, Hardware.DominioWorkgroup, Hardware.NomeSistemaOperativo,"
                    StringaSELECT = StringaSELECT + " Hardware.VersioneSistemaOperativo, Hardware.ServicePackSistemaOperativo,"
                    StringaSELECT = StringaSELECT + " Hardware.LinguaSistemaOperativo, Hardware.RAM, Hardware.TipoCPU,"
                    StringaSELECT = StringaSELECT + " Hardware.NumeroCPU, Hardware.VelocitàCPU, Hardware.IndirizzoMAC, Hardware.IndirizzoIPv4, Hardware.IndirizzoIPv6,"
                    StringaSELECT = StringaSELECT + " Hardware.Matricola, Hardware.SerialNumber,"
                    StringaSELECT = StringaSELECT + " Hardware.VersioneBIOS, Hardware.DataBIOS, Hardware.PasswordBIOS, Hardware.Note,"
                    StringaSELECT = StringaSELECT + " suser_sname(Hardware.SIDOperatoreModifica), Hardware.DataModifica,"
                    StringaSELECT = StringaSELECT + " dbo.FNWarrantyExpiration(Hardware.SIDOrganizzazione, Hardware.SIDHardware) as DataScadenzaGaranzia,"
                    StringaSELECT = StringaSELECT + " Hardware.UUID, Hardware.MatricolaRilevata, Hardware.SerialNumberRilevato, Hardware.UUIDRilevato,"
                    StringaSELECT = StringaSELECT + " suser_sname(Hardware.SIDOperatoreCreazione), Hardware.DataCreazione,"
                    StringaSELECT = StringaSELECT + " Hardware.DescrizioneProduttoreRilevata, Hardware.DescrizioneModelloRilevata"
                    StringaSELECT = StringaSELECT + " from Hardware"

                    ' From here on the queries are built the same way as in the first branch; only
                    ' the SELECT list and the target form differ.
                    StringaCOUNT = "Select count(*) as NumeroRecord"
                    StringaCOUNT = StringaCOUNT + " from Hardware"

                    StringaFROM = " inner join Organizzazioni"
                    StringaFROM = StringaFROM + "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    StringaFROM = StringaFROM + " inner join Postazioni"
                    StringaFROM = StringaFROM + "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    StringaFROM = StringaFROM + "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                    'restrizione alla sola organizzazione selezionata
                    StringaWHERE = " where Hardware.SIDOrganizzazione = '" + SottoListaSelezionata.SIDOrganizzazione.ToString + "'"

                    'aggiunta limiterò sul numero di CPU
                    StringaWHERE = StringaWHERE + "   and Hardware.NumeroCPU = " + CStr(SottoListaSelezionata.NumeroCPU)

                    'aggiunta limitatore sulla quantità memoria
                    StringaWHERE = StringaWHERE + "   and Hardware.RAM = " + CStr(SottoListaSelezionata.RAM)

                    'aggiunta limitatore sulla tipologia di processore
                    StringaWHERE = StringaWHERE + "   and Hardware.TipoCPU = '" + Stored.FormattaStringaPerQuerySQL(SottoListaSelezionata.TipoCPU) + "'"

                    'aggiunta limiterò sulla velocità del processore
                    StringaWHERE = StringaWHERE + "   and Hardware.VelocitàCPU = " + CStr(SottoListaSelezionata.VelocitàCPU)

                    'mod. 22/11/2011
                    If Me.SwIncludiScarico = False Then
                        ' The same exclusion as in the first branch, controlled by
                        ' SwIncludiScarico.
                        StringaWHERE = StringaWHERE + "   and Postazioni.SIDPostazione <> '" + GUID_POSTAZIONE_SCARICO_250.ToString + "'"
                    End If
                    'mod. 22/11/2011
                    StringaWHERE = StringaWHERE + Me.StringaWhereSQLMostraElementiCorrente

                    StringaORDERBY = " order by Organizzazioni.DescrizioneOrganizzazione"

                    'assemblaggio stringa SQL di accesso al database
                    StringaSELECT = StringaSELECT + StringaFROM + StringaWHERE + StringaORDERBY
                    StringaCOUNT = StringaCOUNT + StringaFROM + StringaWHERE

                    'attivazione clessidra
                    Application.DoEvents()
                    FinestraMDIMain_global.Cursor = Cursors.WaitCursor

                    'visualizzazione dei gruppi contenuti all'interno del gruppo selezionato
                    Dim ElencoHardware As New FormElencoHardwareEreditato300()
                    ElencoHardware.MdiParent = FinestraMDIMain_global
                    'caricamento dati in modalità asincrona NON blocca l'avvio della procedura Load del form, lasciando gestire la modalità asincrona tramile eventi
                    TitoloElenco = My.Resources.Elenco_sistemi_per_processore + " " + SottoListaSelezionata.TipoCPU + " (" + CStr(SottoListaSelezionata.VelocitàCPU) + " mhz)"

                    If ElencoHardware.ShowNoDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, VersioneDataBase_internal, StringaCOUNT, StringaSELECT, Me.ProgressBarCaricamentoDati, TitoloElenco, FinestraMDIMain_global.Asset1, False) = True Then
                        'lancia il caricamento effettivo dei dati
                        'attivazione clessidra
                        Application.DoEvents()
                        FinestraMDIMain_global.Cursor = Cursors.WaitCursor
                        ElencoHardware.Focus()
                        ' As in the first branch, this load runs synchronously before the cursor
                        ' is reset.
                        ElencoHardware.CaricaTabellaHardwareAsincrona()
                        FinestraMDIMain_global.Cursor = Cursors.Default
                    End If
                    'disattivazione clessidra
                    FinestraMDIMain_global.Cursor = Cursors.Default


                End If


            End If

        End If
    End Sub

    ''' <summary>
    ''' Reloads the grid with the stored query; while a load is running, the method's guard shows a
    ''' message instead of starting again.
    ''' </summary>
    Private Sub MenuStripSistemiHardwareAggiorna_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStripSistemiHardwareAggiorna.Click
        CaricaTabellaSistemiHardwareAsincrona()
    End Sub

    ''' <summary>
    ''' Sets the localised texts when the form loads; a later data load replaces the window title.
    ''' </summary>
    Private Sub FormHardwareElencoSistemiEreditato250_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GlobalizzaControlli()
    End Sub

    ''' <summary>
    ''' Applies resource texts to the title and the two context menu items, so the displayed
    ''' language follows the resources in use.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        Me.Text = My.Resources.Elenco_sistemi_hardware
        Me.MenuStripSistemiHardwareMostraElementi.Text = My.Resources.Mostra_elementi
        Me.MenuStripSistemiHardwareAggiorna.Text = My.Resources.Aggiorna

    End Sub

End Class
