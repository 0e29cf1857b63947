' Shows, in a grid, the software applications returned by a caller-supplied SQL query, and drills
' down to the hardware that has a chosen application. Callers first run ShowNoDialogConDati, which
' stores connection settings, query strings and a shared ProgressBar, sizes the bar from the count
' query and shows the form. They then run CaricaTabellaSoftwareAsincrona, which runs the main
' query and adds one grid row per record read. Both poll asynchronous ADO.NET calls under
' Application.DoEvents, so a busy flag blocks re-entrant loads and SwRichiestaChiusuraForm, set on
' closing, makes the loops stop updating the form. Menu handlers build version-specific hardware
' queries, add or delete applications, and save or mail the query.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures
Imports LanleRix.IconeHardware
Imports LanleRix.ImageControls
Imports LanleRix.ModuliComuni

''' <summary>
''' Overrides the EseguiLoad, EseguiClosing and EseguiGrigliaDatiVBMouseDown hooks of
''' FormMDIChildGenerico. ShowNoDialogConDati and InizializzaControllo fill the connection settings,
''' database version, query type and flags, and the menu handlers read them back later.
''' </summary>
Public Class FormSoftwareElencoApplicazioniEreditato250
    Inherits FormMDIChildGenerico

    ''' <summary>
    ''' Guards InizializzaControllo so its helpers and configuration are created once per form
    ''' instance. Later calls with other server or database names do not repeat that setup.
    ''' </summary>
    Private SwControlloInizializzato_internal As Boolean = False

    ''' <summary>
    ''' Stored-procedure helper built once in InizializzaControllo. The other methods create their
    ''' own local SP instances instead.
    ''' </summary>
    Private LogiXSP_internal As SP
    ''' <summary>
    ''' Icon source for the description column. CaricaTabellaSoftwareAsincrona replaces it with a
    ''' fresh instance at the start of each load, and AggiungiRigaTabellaSoftware takes the
    ''' installation image from it.
    ''' </summary>
    Private Icone_internal As Icone
    Private ModuliComuni_internal As ModuliComuni.ModuliComuni
    ''' <summary>
    ''' Filled in InizializzaControllo by LX002_DatabaseLeggiConfigurazioneApplicazioneVirtuale for
    ''' the server and database of the first call.
    ''' </summary>
    Private ConfigurazioneLanleRix_internal As ConfigurazioneLanleRix = CType(0, ConfigurazioneLanleRix)
    ''' <summary>
    ''' Title passed to ShowNoDialogConDati. CaricaTabellaSoftwareAsincrona restores it, together
    ''' with the row count, after a load, and the save and mail handlers pass it on as the query
    ''' title.
    ''' </summary>
    Private TitoloFinestra_internal As String = ""

    ''' <summary>
    ''' Row count read from the count query in ShowNoDialogConDati. It is also copied into
    ''' ProgressBarMaximumSalvato, which is the value the load loop actually uses.
    ''' </summary>
    Private NumeroRecord As Long

    ''' <summary>
    ''' Count and main queries for the application list, set from the ShowNoDialogConDati arguments.
    ''' The fallback pairs below are passed unchanged to the save routines.
    ''' </summary>
    Private StringaCountSQL_internal As String = ""
    Private StringaCountSQLFallBackPrimoLivello_internal As String = ""
    Private StringaCountSQLFallBackSecondoLivello_internal As String = ""
    Private StringaQuerySQL_internal As String = ""
    Private StringaQuerySQLFallBackPrimoLivello_internal As String = ""
    Private StringaQuerySQLFallBackSecondoLivello_internal As String = ""
    ''' <summary>
    ''' Per-record buffer. CaricaTabellaSoftwareAsincrona fills this field and the two description
    ''' fields below from the current reader row, and AggiungiRigaTabellaSoftware reads them, so all
    ''' three must be set before each row is added.
    ''' </summary>
    Private QuantitàSoftware As Long
    Private SIDComponenteSoftware As Guid
    ''' <summary>
    ''' Also reused by the Mostra elementi and Elimina handlers, which overwrite it with the Tag of
    ''' the selected row before building their query or deletion call.
    ''' </summary>
    Private DescrizioneComponenteSoftware As String = ""
    Private TipoAggiornamento As String = ""

    ''' <summary>
    ''' These column objects live as long as the form. AggiungiTestataTabellaSoftware re-adds them
    ''' after each Columns.Clear, so their settings are re-applied on every load.
    ''' </summary>
    Dim ColonnaQuantitàSoftware As New DataGridViewTextBoxColumn
    Dim ColonnaDescrizioneSoftware As New DataGridViewImageAndTextColumn
    Dim ColonnaTipoAggiornamento As New DataGridViewTextBoxColumn

    ''' <summary>
    ''' ProgressBar owned by the caller and also handed to the hardware forms opened from this one.
    ''' EseguiClosing and the load loop dereference it, so ShowNoDialogConDati must have set it
    ''' first.
    ''' </summary>
    Private ProgressBarCaricamentoDati As ProgressBar

    ''' <summary>
    ''' The maximum this form wants on the shared bar. It is kept separately because the same bar is
    ''' given to other forms, and the load loop writes it back before every row.
    ''' </summary>
    Private ProgressBarMaximumSalvato As Integer = 0

    ''' <summary>
    ''' Extra filter text appended verbatim after the where conditions built in Mostra elementi. It
    ''' therefore has to be empty or start with a connector such as ' and ...'.
    ''' </summary>
    Private StringaWhereSQLMostraElementiCorrente As String = ""
    ''' <summary>
    ''' When False, Mostra elementi adds a condition that excludes hardware whose SIDPostazione
    ''' equals GUID_POSTAZIONE_SCARICO_250.
    ''' </summary>
    Private SwIncludiScarico As Boolean
    ''' <summary>
    ''' True when the list belongs to a single hardware item. Only then are the add and remove menu
    ''' entries enabled.
    ''' </summary>
    Private SwIsHardware As Boolean
    ''' <summary>
    ''' Organisation and hardware identifiers passed to the add dialog, the delete procedure and the
    ''' saved or mailed query.
    ''' </summary>
    Private SIDOrganizzazioneCorrente As Guid
    Private SIDHardwareCorrente As Guid

    ''' <summary>
    ''' Set by EseguiClosing and never cleared. The wait and read loops check it after DoEvents,
    ''' because the close can be processed while a load is still on the call stack.
    ''' </summary>
    Private SwRichiestaChiusuraForm As Boolean = False
    ''' <summary>
    ''' Chooses between the standard and the enterprise-service query shapes in Mostra elementi,
    ''' save and mail. Values that match neither case take no branch there.
    ''' </summary>
    Private TipoQueryCorrente As TipoQueryHardwareSoftwareServizi

    ''' <summary>
    ''' Designer constructor. Data setup happens later, in InizializzaControllo and
    ''' ShowNoDialogConDati.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        'Aggiungere qualsiasi inizializzazione dopo la chiamata a InitializeComponent().
    End Sub

    ''' <summary>
    ''' Creates the helpers and reads the application configuration for the first server and
    ''' database only, guarded by SwControlloInizializzato_internal. It also fixes the query type to
    ''' the software application list.
    ''' </summary>
    Private Sub InizializzaControllo(NomeServer As String, NomeDatabase As String, ConnectionTimeOut As Short)

        If SwControlloInizializzato_internal = False Then
            SwControlloInizializzato_internal = True
            TipoQuerySQL_internal = TipoQuerySQL.ELENCO_APPLICAZIONI_SOFTWARE
            NomeServer_internal = NomeServer
            NomeDataBase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut
            ' The SP, Icone and ModuliComuni helpers all share the timeout of the first call.
            LogiXSP_internal = New SP(ConnectionTimeOut)
            Icone_internal = New Icone
            ModuliComuni_internal = New ModuliComuni.ModuliComuni(ConnectionTimeOut)
            ' Uses the SP built a few lines above, so the two steps cannot be swapped.
            ConfigurazioneLanleRix_internal = LogiXSP_internal.LX002_DatabaseLeggiConfigurazioneApplicazioneVirtuale(NomeServer, NomeDatabase)
        End If

    End Sub

    ''' <summary>
    ''' Prepares the form for a new query without loading its rows. It stores the connection
    ''' settings, query strings, flags and the shared ProgressBar, reads the database version, runs
    ''' StringaCount to size the bar and shows the form. It returns True only when the connection,
    ''' the command start and the count read all succeed; otherwise it shows the error and returns
    ''' False without showing the form. On True the caller still has to call
    ''' CaricaTabellaSoftwareAsincrona to fill the grid from what was stored here.
    ''' </summary>
    Public Function ShowNoDialogConDati(TipoQuery As TipoQueryHardwareSoftwareServizi, Server As String, DataBase As String, ConnTimeOut As Short, StringaCount As String, StringaQuery As String, ByRef ProgressBarCaricamento As ProgressBar, Titolo As String, IncludiScarico As Boolean, IsHardware As Boolean, StringaWhereSQLMostraElementi As String, OrganizzazioneCorrente As Guid, HardwareCorrente As Guid) As Boolean
        Dim LogiXSPLocal As SP
        Dim ConnessioneDataBaseLocal As SqlConnection
        Dim ComandoDataReaderLocal As SqlCommand
        Dim DataReaderLocal As SqlDataReader
        Dim ResultLocal As IAsyncResult
        Dim SwErrore As Boolean
        Dim SwErroreCount As Boolean
        Dim ErrMessage As String = ""

        'inizializzazione controllo
        InizializzaControllo(Server, DataBase, ConnTimeOut)

        ' Refuses a new query while a load on this form is running, so the stored queries and bar
        ' are not replaced under it.
        If Not SwCaricamentoGrigliaDatiInEsecuzione_internal Then

            ' Everything below is overwritten on each accepted call, so the values of the last
            ' call drive reloads, drill-downs, saves and mails.
            TipoQueryCorrente = TipoQuery

            NomeServer_internal = Server
            NomeDataBase_internal = DataBase
            ConnectionTimeOut_internal = ConnTimeOut
            ' A fresh SP with the new timeout serves this call only: it provides the version
            ' lookup and the asynchronous connection string.
            LogiXSPLocal = New SP(ConnectionTimeOut_internal)
            ' The version decides which query shape and hardware form Mostra elementi uses and
            ' which save or mail routine is called. It is read again on each call.
            VersioneDataBase_internal = LogiXSPLocal.VersioneRidottaDatabase(NomeServer_internal, NomeDataBase_internal)
            StringaCountSQL_internal = StringaCount
            StringaQuerySQL_internal = StringaQuery
            SwQuerySQLCollegata_internal = True
            ' These flags and identifiers feed the drill-down filter, the add and delete actions
            ' and the saved query.
            SwIncludiScarico = IncludiScarico
            SwIsHardware = IsHardware
            SIDOrganizzazioneCorrente = OrganizzazioneCorrente
            SIDHardwareCorrente = HardwareCorrente
            StringaWhereSQLMostraElementiCorrente = StringaWhereSQLMostraElementi

            ' Holds a reference to the caller's bar, so later loads and EseguiClosing update that
            ' bar directly.
            ProgressBarCaricamentoDati = ProgressBarCaricamento

            ' Not applied to the window yet. CaricaTabellaSoftwareAsincrona uses it once the rows
            ' are loaded.
            TitoloFinestra_internal = Titolo

            'Apertura connessione asincrona
            ConnessioneDataBaseLocal = New SqlConnection(LogiXSPLocal.StringaConnessioneAsincrona(NomeServer_internal, NomeDataBase_internal))
            ' Open failures are captured in SwErrore and reported once at the end rather than
            ' rethrown.
            Try
                ConnessioneDataBaseLocal.Open()
            Catch excp As System.Exception
                SwErrore = True
                ErrMessage = excp.Message
            End Try

            ' Only the count query runs here; the main query is left to
            ' CaricaTabellaSoftwareAsincrona.
            If Not SwErrore Then
                'Creazione procedura Command associata alla connessione asincrona 
                ComandoDataReaderLocal = New SqlCommand(StringaCountSQL_internal, ConnessioneDataBaseLocal)
                'Avvio asincrono
                Try
                    ' If the start fails, SwErrore skips the wait loop and the reader, but the
                    ' connection opened above is still closed below.
                    ResultLocal = ComandoDataReaderLocal.BeginExecuteReader()
                Catch excp As System.Exception
                    SwErrore = True
                    ErrMessage = excp.Message
                End Try

                If Not SwErrore Then
                    'Ciclo di attesa
                    While Not ResultLocal.IsCompleted
                        Application.DoEvents()
                    End While

                    Try
                        'Fine esecuzione
                        DataReaderLocal = ComandoDataReaderLocal.EndExecuteReader(ResultLocal)
                    Catch excp As System.Exception
                        ' Recorded separately from SwErrore. Either flag makes the method report
                        ' the message and return False.
                        SwErroreCount = True
                        ErrMessage = excp.Message
                    End Try

                    ' The reader exists only when EndExecuteReader succeeded, so reading is gated
                    ' on this flag.
                    If Not SwErroreCount Then
                        'Lettura dati
                        With DataReaderLocal
                            ' An empty result leaves the count and the bar maximum at 0. With a
                            ' count of 250, both the bar maximum and ProgressBarMaximumSalvato
                            ' become 250, and the load loop later advances the bar one step per
                            ' row.
                            If .HasRows Then
                                .Read()
                                ' Column 0 of the count query is read as an Int32.
                                NumeroRecord = .GetInt32(0)
                                ' Only the caller's bar maximum changes here; its Value is set
                                ' later by the load.
                                ProgressBarCaricamento.Maximum = NumeroRecord
                                ProgressBarMaximumSalvato = NumeroRecord
                            Else
                                NumeroRecord = 0
                                ProgressBarCaricamento.Maximum = 0
                                ProgressBarMaximumSalvato = 0
                            End If

                            'chiude reader
                            .Close()
                        End With
                    End If
                End If

                'chiude connessione
                ConnessioneDataBaseLocal.Close()
            End If



            ' The form becomes visible only after a successful count, so a failed call opens no
            ' window. The grid is still empty at this point.
            If Not SwErrore AndAlso Not SwErroreCount Then

                Me.Show()

                Return True
            Else
                ' Shows the message captured from whichever step failed.
                MsgBox(ErrMessage, MsgBoxStyle.Critical, My.Resources.Attenzione)
                Return False
            End If

        Else
            MsgBox(My.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Return False
        End If

    End Function

    ''' <summary>
    ''' Runs on the base load hook. It tags the form type, sizes the window, attaches the
    ''' applications context menu, and clears rows and columns, so the grid stays empty until a load
    ''' adds the columns back.
    ''' </summary>
    Public Overrides Sub EseguiLoad()
        MyBase.EseguiLoad()

        'Attributo identificativo del tipo di form per individuare la presenza di form aperti del tipo corrente 
        Me.Tag = TipoMDIChild.ELENCO_SOFTWARE_APPLICAZIONI

        'Calcolo dimensioni iniziali finestra
        CalcolaDimensioniInizialiFinestra()

        ' The applications menu opens on right-click in the grid. EseguiGrigliaDatiVBMouseDown
        ' enables or disables its entries.
        GrigliaDatiVB.ContextMenuStrip = ContextMenuStripApplicazioni

        ' Column order stays fixed, although row cells are located by column name, not by
        ' position.
        GrigliaDatiVB.AllowUserToOrderColumns = False

        'Reset griglia
        GrigliaDatiVB.Rows.Clear()
        GrigliaDatiVB.Columns.Clear()
        GrigliaDatiVB.Visible = True

    End Sub

    ''' <summary>
    ''' Closing only raises SwRichiestaChiusuraForm and hides the shared bar. A load running further
    ''' down the stack sees the flag after its next DoEvents, stops waiting or adding rows, and
    ''' closes its own connection.
    ''' </summary>
    Public Overrides Sub EseguiClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs)
        MyBase.EseguiClosing(sender, e)

        SwRichiestaChiusuraForm = True
        ' The bar belongs to the caller and may be reused, so it is reset to 0 instead of being
        ' left at this form's progress.
        ProgressBarCaricamentoDati.Value = 0
        ProgressBarCaricamentoDati.Visible = False

    End Sub

    ''' <summary>
    ''' Runs StringaQuerySQL_internal and rebuilds the grid from it. It clears the rows, re-adds the
    ''' columns and starts the reader asynchronously, showing the elapsed mm:ss in the title while
    ''' waiting. It then reads each record into the buffer fields and calls
    ''' AggiungiRigaTabellaSoftware. Expected columns: 0 quantity as Int32, 1 description and 2
    ''' update type as strings. The busy flag is set for the whole run and cleared at the end even
    ''' after errors, and each error is shown at once in a message box.
    ''' </summary>
    Public Sub CaricaTabellaSoftwareAsincrona()
        Dim LogiXSPLocal As SP
        Dim ConnessioneDataBaseLocal As SqlConnection
        Dim ComandoDataReaderLocal As SqlCommand
        Dim DataReaderLocal As SqlDataReader
        Dim Result As IAsyncResult
        Dim SwErrore As Boolean
        Dim SwErroreEnd As Boolean
        Dim IndiceRecord As Long
        Dim ErrMessage As String = ""

        LogiXSPLocal = New SP(ConnectionTimeOut_internal)
        Dim StopWatchQuery As New System.Diagnostics.Stopwatch
        Dim StringaTempoQuery As String = ""

        ' Message pumping inside this method can deliver the Aggiorna click or another request.
        ' This flag turns such nested calls into a message instead of a second reader on the same
        ' grid.
        If Not SwCaricamentoGrigliaDatiInEsecuzione_internal Then

            ' Set before anything else touches the grid, so the DoEvents calls below cannot start
            ' a second load.
            SwCaricamentoGrigliaDatiInEsecuzione_internal = True

            Icone_internal = New Icone

            'Pulisce griglia
            GrigliaDatiVB.Rows.Clear()

            'Aggiunge intestazione
            AggiungiTestataTabellaSoftware()

            'Apertura connessione asincrona
            ConnessioneDataBaseLocal = New SqlConnection(LogiXSPLocal.StringaConnessioneAsincrona(NomeServer_internal, NomeDataBase_internal))
            Try
                ConnessioneDataBaseLocal.Open()
            Catch excp As System.Exception
                ' On an open failure the message shows at once, everything else is skipped, and
                ' the busy flag is still cleared at the end.
                SwErrore = True
                ErrMessage = excp.Message
                MsgBox(ErrMessage, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            If Not SwErrore Then
                'Creazione procedura Command associata alla connessione asincrona 
                ComandoDataReaderLocal = New SqlCommand(StringaQuerySQL_internal, ConnessioneDataBaseLocal)
                ComandoDataReaderLocal.CommandTimeout = 0
                'Avvio asincrono
                Try
                    Result = ComandoDataReaderLocal.BeginExecuteReader()
                Catch excp As System.Exception
                    SwErrore = True
                    MsgBox(excp.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try

                ' A start failure has already been shown, so the code goes straight to closing the
                ' connection.
                If Not SwErrore Then
                    'Ciclo di attesa
                    Application.DoEvents()
                    Me.Text = My.Resources.Elenco_applicazioni + " - " + My.Resources.Caricamento_in_corso
                    ' Started only after the command is launched, so the mm:ss shown measures the
                    ' wait and read time, not the connection opening.
                    StopWatchQuery.Start()
                    ' Waits until the query completes or EseguiClosing sets the close flag. On
                    ' close the reader is never ended, and execution goes straight to closing the
                    ' connection.
                    While Not Result.IsCompleted And SwRichiestaChiusuraForm = False
                        ' The title and the message pump run only when the elapsed time is an
                        ' exact multiple of 500 ms, for example at 1000 ms but not at 1001 ms. On
                        ' every other iteration the loop spins without pumping.
                        If StopWatchQuery.ElapsedMilliseconds Mod 500 = 0 Then
                            ' Right("00" + n, 2) pads to two digits. For 3 minutes and 7 seconds,
                            ' "003" and "007" are trimmed to "03:07".
                            StringaTempoQuery = Strings.Right("00" + CType(StopWatchQuery.Elapsed.Minutes, String), 2)
                            StringaTempoQuery += ":" + Strings.Right("00" + CType(StopWatchQuery.Elapsed.Seconds, String), 2)
                            Me.Text = My.Resources.Elenco_applicazioni + " - " + My.Resources.Caricamento_in_corso + " (" + StringaTempoQuery + ")"
                            Application.DoEvents()
                        End If
                    End While

                    If Not SwRichiestaChiusuraForm Then

                        Try
                            'Fine esecuzione
                            DataReaderLocal = ComandoDataReaderLocal.EndExecuteReader(Result)
                        Catch excp As System.Exception
                            ' An end failure is reported immediately and skips the reading block,
                            ' because no reader was obtained.
                            SwErroreEnd = True
                            ErrMessage = excp.Message
                            MsgBox(ErrMessage, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End Try

                        If Not SwErroreEnd Then
                            'Lettura dati
                            With DataReaderLocal
                                ' An empty result leaves the grid with headers only. The title
                                ' afterwards still shows the count 0.
                                If .HasRows Then
                                    IndiceRecord = 0
                                    ' Starts the shared bar at 0 and shows it while the rows are
                                    ' read.
                                    ProgressBarCaricamentoDati.Value = IndiceRecord
                                    ProgressBarCaricamentoDati.Visible = True
                                    Try
                                        ' After a close request Read keeps consuming rows, but the
                                        ' body is skipped, so the reader is read to its end
                                        ' without touching the form.
                                        While .Read
                                            If Not SwRichiestaChiusuraForm Then
                                                ' Pumps messages on rows 0, 30, 60 and so on. This
                                                ' keeps the UI and the close button responsive
                                                ' without calling DoEvents on every row.
                                                If IndiceRecord Mod 30 = 0 Then
                                                    Application.DoEvents()
                                                End If
                                                ' Rechecked because the DoEvents above may have
                                                ' processed a close. The maximum is written back
                                                ' each time since other forms given the same bar may
                                                ' have changed it.
                                                If Not SwRichiestaChiusuraForm Then
                                                    ProgressBarCaricamentoDati.Maximum = ProgressBarMaximumSalvato
                                                    ProgressBarCaricamentoDati.Visible = True
                                                End If

                                                ' Trim removes padding, and UCase makes the update
                                                ' type match the 'A' and 'M' cases in
                                                ' AggiungiRigaTabellaSoftware, so ' m ' becomes 'M'.
                                                QuantitàSoftware = .GetInt32(0)
                                                DescrizioneComponenteSoftware = Trim(.GetString(1))
                                                TipoAggiornamento = UCase(Trim(.GetString(2)))

                                                ' Reads the three buffer fields just set, and checks
                                                ' the close flag again itself.
                                                AggiungiRigaTabellaSoftware()

                                                ' Counts rows actually added; this is the number
                                                ' later shown in the title.
                                                IndiceRecord += 1
                                                If Not SwRichiestaChiusuraForm Then
                                                    ' ProgressBar.Value must not exceed Maximum. If the
                                                    ' query returns more rows than the earlier count,
                                                    ' say 105 against 100, the bar and title stop
                                                    ' advancing after row 100 while rows are still
                                                    ' added.
                                                    If IndiceRecord <= ProgressBarCaricamentoDati.Maximum Then
                                                        ProgressBarCaricamentoDati.Value = IndiceRecord
                                                        StringaTempoQuery = Strings.Right("00" + CType(StopWatchQuery.Elapsed.Minutes, String), 2)
                                                        StringaTempoQuery += ":" + Strings.Right("00" + CType(StopWatchQuery.Elapsed.Seconds, String), 2)
                                                        Me.Text = My.Resources.Elenco_applicazioni + " - " + My.Resources.Caricamento_in_corso + " (" + StringaTempoQuery + ")"
                                                    End If
                                                End If
                                            End If

                                        End While

                                    Catch excp As System.Exception

                                        ' A read failure shows the message and keeps the rows
                                        ' already added. The reader and connection are still
                                        ' closed below.
                                        MsgBox(excp.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)

                                    End Try

                                End If

                                'chiude reader
                                .Close()
                            End With
                        End If

                    End If
                End If
                'chiude connessione
                ConnessioneDataBaseLocal.Close()

                ' After a close request the grid, title and bar are left alone. Otherwise columns
                ' are sized once to all loaded rows, and the title becomes the stored title plus
                ' the count: 42 rows give the title followed by "(42 ", the lower-cased Elementi
                ' resource and ")".
                If Not SwRichiestaChiusuraForm Then
                    'autodimensiono la larghezza delle colonne
                    GrigliaDatiVB.AutoResizeColumns()
                    Me.Text = TitoloFinestra_internal + " (" + CType(IndiceRecord, String) + " " + My.Resources.Elementi.ToLower + ")"
                    ' The shared bar is hidden when a load ends normally; after a close request
                    ' EseguiClosing has already hidden it.
                    ProgressBarCaricamentoDati.Visible = False
                End If
                StopWatchQuery.Stop()

            End If

            ' Cleared on every path, including a failed connection open, so the next Aggiorna or
            ' ShowNoDialogConDati is accepted.
            SwCaricamentoGrigliaDatiInEsecuzione_internal = False

        Else

            ' Reached when Aggiorna, the add or delete handlers, or a nested call arrive during a
            ' load.
            MsgBox(My.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, MsgBoxStyle.Critical, My.Resources.Attenzione)

        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the three columns in a fixed order: quantity, description with icon, update type.
    ''' The Name values are the keys AggiungiRigaTabellaSoftware uses to find cells, so renaming one
    ''' here means changing the lookup there too.
    ''' </summary>
    Public Sub AggiungiTestataTabellaSoftware()

        'Aggiunge colonne a griglia
        GrigliaDatiVB.Columns.Clear()

        With ColonnaQuantitàSoftware
            .ValueType = GetType(Integer)
            ' FontStyle.Regular has the value 0, so or-ing it keeps the grid font's own style; the
            ' new Font just gives the column its own instance.
            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ' Thousands grouping with no decimals: 1234 shows as 1,234 when the group separator is
            ' a comma, since the separator follows the current culture.
            .DefaultCellStyle.Format = "#,##0"
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .HeaderText = My.Resources.Quantità
            .Name = "QuantitàSoftware"
            .Visible = True
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            .SortMode = DataGridViewColumnSortMode.Automatic
        End With
        ' Re-adding the same column instance works because Columns.Clear above removed it from the
        ' grid first.
        GrigliaDatiVB.Columns.Add(ColonnaQuantitàSoftware)

        With ColonnaDescrizioneSoftware
            .ValueType = "".GetType
            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            .DefaultCellStyle.Format = ""
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .HeaderText = My.Resources.Descrizione_software
            .Name = "DescrizioneSoftware"
            .Visible = True
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            .SortMode = DataGridViewColumnSortMode.Automatic
        End With
        ' Its cells are DataGridViewImageAndTextCell, whose Testo and Immagine properties
        ' AggiungiRigaTabellaSoftware sets per row.
        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneSoftware)

        With ColonnaTipoAggiornamento
            .ValueType = "".GetType
            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            .DefaultCellStyle.Format = ""
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .HeaderText = My.Resources.Aggiornamento
            .Name = "TipoAggiornamento"
            .Visible = True
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            .SortMode = DataGridViewColumnSortMode.Automatic
        End With
        GrigliaDatiVB.Columns.Add(ColonnaTipoAggiornamento)

    End Sub

    ''' <summary>
    ''' Appends one row from the buffer fields QuantitàSoftware, DescrizioneComponenteSoftware and
    ''' TipoAggiornamento, so the caller must set all three first. Does nothing once the form is
    ''' closing.
    ''' </summary>
    Public Sub AggiungiRigaTabellaSoftware()
        If Not SwRichiestaChiusuraForm Then
            Dim RigaFonte As Integer
            Dim CellaGriglia As DataGridViewCell
            Dim ImageCellAndText As DataGridViewImageAndTextCell

            ' Rows.Add returns the new row's index, which every cell lookup below uses. The Tag
            ' set next holds the same description that the Mostra elementi and Elimina handlers
            ' read from the selected row.
            RigaFonte = GrigliaDatiVB.Rows.Add()

            'salvo in Tag della riga la descrizione della postazione
            GrigliaDatiVB.Rows.Item(RigaFonte).Tag = DescrizioneComponenteSoftware

            ' Cells are found by column Name, which must match the names given in
            ' AggiungiTestataTabellaSoftware.
            CellaGriglia = GrigliaDatiVB.Item(GrigliaDatiVB.Columns("QuantitàSoftware").Index, RigaFonte)
            CellaGriglia.Value = QuantitàSoftware

            ' The cast relies on the description column being the DataGridViewImageAndTextColumn
            ' added by AggiungiTestataTabellaSoftware.
            ImageCellAndText = GrigliaDatiVB.Item(GrigliaDatiVB.Columns("DescrizioneSoftware").Index, RigaFonte)
            ImageCellAndText.Testo = DescrizioneComponenteSoftware

            ' Every row gets the same installation icon from the dynamic image list.
            ImageCellAndText.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ICONA_INSTALLAZIONE)

            CellaGriglia = GrigliaDatiVB.Item(GrigliaDatiVB.Columns("TipoAggiornamento").Index, RigaFonte)
            ' Only 'A' and 'M' are handled, with 'M' shown in bold. Any other code leaves the cell
            ' empty with the default style.
            Select Case TipoAggiornamento
                Case "A"        'Automatico
                    ' Texts come from resources, so the displayed words follow the UI language
                    ' while the stored codes stay 'A' and 'M'.
                    CellaGriglia.Value = My.Resources.Automatico
                    CellaGriglia.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                Case "M"        'Manuale
                    CellaGriglia.Value = My.Resources.Manuale
                    CellaGriglia.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
            End Select

            ' Resizes columns only while the new row is within the visible area. With the first
            ' displayed row at 0 and 20 rows displayed, rows 0 to 20 trigger a resize and later
            ' rows do not; the final resize happens after the load.
            If RigaFonte <= (GrigliaDatiVB.FirstDisplayedScrollingRowIndex + GrigliaDatiVB.DisplayedRowCount(False)) Then
                'autodimensiona colonne
                GrigliaDatiVB.AutoResizeColumns()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Selects the whole row under the pointer and sets the context-menu entries. This handler runs
    ''' on mouse down, before the menu opens on a right click.
    ''' </summary>
    Public Overrides Sub EseguiGrigliaDatiVBMouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs)
        MyBase.EseguiGrigliaDatiVBMouseDown(sender, e)

        Dim hti As DataGridView.HitTestInfo = GrigliaDatiVB.HitTest(e.X, e.Y)

        ' Activates this form so the click also brings it forward among the MDI children.
        Me.Select()

        ' RowIndex is -1 over headers or empty space. Then nothing is selected, and only actions
        ' that need no row stay available.
        If hti.RowIndex >= 0 Then

            ' Clears any earlier selection so only the clicked row ends up selected.
            GrigliaDatiVB.ClearSelection()
            ' Selecting the owning row is what the Mostra elementi and Elimina handlers read back
            ' through SelectedRows(0).
            GrigliaDatiVB.Item(hti.ColumnIndex, hti.RowIndex).OwningRow.Selected = True
            GrigliaDatiVB.CurrentCell = GrigliaDatiVB(hti.ColumnIndex, hti.RowIndex)

            ' On a row, showing hardware is enabled. Add and remove are enabled only when the list
            ' belongs to a single hardware item (SwIsHardware).
            MenuStripApplicazioniMostraElementi.Enabled = True
            If SwIsHardware Then
                MenuStripApplicazioniAggiungiApplicazione.Enabled = True
                MenuStripApplicazioniEliminaApplicazione.Enabled = True
            Else
                MenuStripApplicazioniAggiungiApplicazione.Enabled = False
                MenuStripApplicazioniEliminaApplicazione.Enabled = False
            End If

        Else
            ' Off a row, adding stays enabled for a hardware list, while removing is disabled
            ' because there is no row to remove.
            MenuStripApplicazioniMostraElementi.Enabled = False
            If SwIsHardware Then
                MenuStripApplicazioniAggiungiApplicazione.Enabled = True
                MenuStripApplicazioniEliminaApplicazione.Enabled = False
            Else
                MenuStripApplicazioniAggiungiApplicazione.Enabled = False
                MenuStripApplicazioniEliminaApplicazione.Enabled = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' Builds a hardware list for the selected application and opens it in a new MDI child. The
    ''' where clause filters on the description in the row Tag, optionally excludes hardware at
    ''' GUID_POSTAZIONE_SCARICO_250, then appends StringaWhereSQLMostraElementiCorrente; select and
    ''' count share it. Standard queries below 3.0.0 use FormElencoHardwareEreditato250, 3.0.0 to
    ''' 3.0.1 the 300 form, and later versions the 302 form. Enterprise-service queries add a join
    ''' and always use the 302 form.
    ''' </summary>
    Private Sub MenuStripApplicazioniMostraElementi_Click(sender As System.Object, e As System.EventArgs) Handles MenuStripApplicazioniMostraElementi.Click

        Dim StringaSelect As String = ""
        Dim StringaCount As String = ""
        Dim StringaWhere As String = ""
        Dim StringaOrder As String = ""
        Dim Titolo As String = ""

        Dim LogiXSPLocal As SP
        ' Local SP used only for FormattaStringaPerQuerySQL while building the where clause.
        LogiXSPLocal = New SP(ConnectionTimeOut_internal)

        If GrigliaDatiVB.SelectedRows(0).Index >= 0 Then

            ' The Tag holds the description written by AggiungiRigaTabellaSoftware, not the
            ' displayed cell text.
            DescrizioneComponenteSoftware = CType(GrigliaDatiVB.SelectedRows(0).Tag, String)

            ' Nothing is built unless the user confirms the potentially long query with Yes.
            If MsgBox(My.Resources.Questa_è_una_lista_che_può_richiedere_molto_tempo_per_essere_elaborata_Vuoi_procedere, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then

                ' Every case ends with Exit Sub, so at most one hardware form opens per click.
                Select Case TipoQueryCorrente

                    Case TipoQueryHardwareSoftwareServizi.QueryStandard
                        ' Example: version 2.5.0 takes this branch, 3.0.1 takes the next one, and
                        ' 3.0.2 falls through to the query after the If.
                        If VersioneDataBase_internal < New Version(3, 0, 0) Then
                            'Stringa di selezione (get)
                            StringaSelect = "Select distinct Hardware.SIDOrganizzazione, Organizzazioni.DescrizioneOrganizzazione,"
                            StringaSelect += " Postazioni.SIDArea, Postazioni.SIDSito,"
                            StringaSelect += " Postazioni.SIDBuilding, Postazioni.SIDPiano, Postazioni.SIDRoom,"
                            StringaSelect += " Hardware.SIDPostazione, Hardware.SIDHardware,"
                            StringaSelect += " Hardware.SIDTipoHardware, Hardware.SIDProduttoreHardware, Hardware.SIDModelloHardware,"
                            StringaSelect += " Hardware.SIDCentroCosto, Hardware.SIDCentroSubCosto, Hardware.SIDCentroSubSubCosto,"
                            StringaSelect += " Hardware.SIDContratto, Hardware.SIDPriorità, Hardware.SIDCopertura,"
                            StringaSelect += " Hardware.SIDFornitore, Hardware.SIDGruppoSupporto,"
                            StringaSelect += " Hardware.NumeroBolla, Hardware.DataBolla, Hardware.DataDecorrenzaGaranzia,"
                            StringaSelect += " Hardware.DurataGaranziaMesi, Hardware.DescrizioneHardware, "
                            StringaSelect += " Hardware.DataUltimoAggiornamentoAutomatico, "
                            StringaSelect += " Hardware.AttivaAggiornamentoAutomatico, Hardware.AttivaAssistenzaHardware,"
                            StringaSelect += " Hardware.NomeNetBIOS, Hardware.DataUltimaLogin, Hardware.LoginUtente,"
                            StringaSelect += " Hardware.NomeUtente, Hardware.DominioWorkgroup, Hardware.NomeSistemaOperativo,"
                            StringaSelect += " Hardware.VersioneSistemaOperativo, Hardware.ServicePackSistemaOperativo,"
                            StringaSelect += " Hardware.LinguaSistemaOperativo, Hardware.RAM, Hardware.TipoCPU,"
                            StringaSelect += " Hardware.NumeroCPU, Hardware.VelocitàCPU, Hardware.IndirizzoMAC, Hardware.IndirizzoIP,"
                            StringaSelect += " Hardware.Matricola, Hardware.SerialNumber, Hardware.VersioneBIOS, Hardware.DataBIOS, Hardware.PasswordBIOS,"
                            StringaSelect += " Hardware.Note,"
                            StringaSelect += " suser_sname(Hardware.SIDOperatoreModifica) as LoginOperatoreModifica, "
                            StringaSelect += " Hardware.DataModifica, dbo.FNWarrantyExpiration(Hardware.SIDOrganizzazione, Hardware.SIDHardware) as DataScadenzaGaranzia"
                            StringaSelect += " from Hardware"
                            StringaSelect += " inner join Organizzazioni"
                            StringaSelect += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            StringaSelect += " inner join Postazioni"
                            StringaSelect += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                            StringaSelect += "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                            StringaSelect += " inner join HardwareComponentiSoftware"
                            StringaSelect += "   on (Hardware.SIDOrganizzazione = HardwareComponentiSoftware.SIDOrganizzazione"
                            StringaSelect += "   and Hardware.SIDHardware = HardwareComponentiSoftware.SIDHardware)"
                            'identica per il count
                            StringaCount = "Select count(*) as NumeroRecord"
                            StringaCount += " from Hardware"
                            StringaCount += " inner join Postazioni"
                            StringaCount += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                            StringaCount += "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                            StringaCount += " inner join HardwareComponentiSoftware"
                            StringaCount += "   on (Hardware.SIDOrganizzazione = HardwareComponentiSoftware.SIDOrganizzazione"
                            StringaCount += "   and Hardware.SIDHardware = HardwareComponentiSoftware.SIDHardware)"
                            'clausola where per ultima operazione di filtro
                            StringaWhere = " where HardwareComponentiSoftware.DescrizioneComponenteSoftware = '" + LogiXSPLocal.FormattaStringaPerQuerySQL(DescrizioneComponenteSoftware) + "'"
                            If SwIncludiScarico = False Then
                                StringaWhere += "   and Hardware.SIDPostazione <> '" + GUID_POSTAZIONE_SCARICO_250.ToString + "'"
                            End If
                            ' Appended as is, after the description and optional postazione
                            ' conditions.
                            StringaWhere += StringaWhereSQLMostraElementiCorrente
                            'campi su cui eseguire l'ultimo ordinamento (prioritario)
                            StringaOrder += " order by Organizzazioni.DescrizioneOrganizzazione"
                            'assemblo
                            'select (get)
                            StringaSelect = StringaSelect + StringaWhere + StringaOrder
                            'select (count)
                            StringaCount = StringaCount + StringaWhere

                            'mostra cursore di attesa
                            Application.DoEvents()
                            ' The wait cursor is set on the MDI main window and reset to Default
                            ' when this branch ends, whether or not the child form opened.
                            FinestraMDIMain_global.Cursor = Cursors.WaitCursor

                            'Preparo il form
                            Dim FormElencoHardwarePerApplicazione250 As New FormElencoHardwareEreditato250
                            ' The child becomes an MDI child of the main window and receives the
                            ' same connection settings, version and shared progress bar.
                            FormElencoHardwarePerApplicazione250.MdiParent = FinestraMDIMain_global
                            Titolo = My.Resources.Elenco_sistemi_per_applicazione + " " + DescrizioneComponenteSoftware
                            ' Follows the same two-step pattern as this form: ShowNoDialogConDati
                            ' must return True before CaricaTabellaHardwareAsincrona loads the
                            ' child's rows.
                            If FormElencoHardwarePerApplicazione250.ShowNoDialogConDati(NomeServer_internal,
                                                    NomeDataBase_internal,
                                                    ConnectionTimeOut_internal,
                                                    VersioneDataBase_internal,
                                                    StringaCount,
                                                    StringaSelect,
                                                    ProgressBarCaricamentoDati,
                                                    Titolo,
                                                    FinestraMDIMain_global.Asset1,
                                                    False) Then

                                Application.DoEvents()
                                FinestraMDIMain_global.Cursor = Cursors.WaitCursor
                                FormElencoHardwarePerApplicazione250.Focus()
                                FormElencoHardwarePerApplicazione250.CaricaTabellaHardwareAsincrona()
                                FinestraMDIMain_global.Cursor = Cursors.Default
                            End If
                            FinestraMDIMain_global.Cursor = Cursors.Default

                            Exit Sub

                        ElseIf VersioneDataBase_internal >= New Version(3, 0, 0) AndAlso VersioneDataBase_internal <= New Version(3, 0, 1) Then
                            'Stringa di selezione (get)
                            StringaSelect = "Select distinct Hardware.SIDOrganizzazione, Organizzazioni.DescrizioneOrganizzazione,"
                            StringaSelect += " Postazioni.SIDArea, Postazioni.SIDSito,"
                            StringaSelect += " Postazioni.SIDBuilding, Postazioni.SIDPiano, Postazioni.SIDRoom,"
                            StringaSelect += " Hardware.SIDPostazione, Hardware.SIDHardware,"
                            StringaSelect += " Hardware.SIDTipoHardware, Hardware.SIDProduttoreHardware, Hardware.SIDModelloHardware,"
                            StringaSelect += " Hardware.SIDCentroCosto, Hardware.SIDCentroSubCosto, Hardware.SIDCentroSubSubCosto,"
                            StringaSelect += " Hardware.SIDContratto, Hardware.SIDPriorità, Hardware.SIDCopertura,"
                            StringaSelect += " Hardware.SIDFornitore, Hardware.SIDGruppoSupporto,"
                            StringaSelect += " Hardware.NumeroBolla, Hardware.DataBolla, Hardware.DataDecorrenzaGaranzia,"
                            StringaSelect += " Hardware.DurataGaranziaMesi, Hardware.DescrizioneHardware, "
                            StringaSelect += " Hardware.DataUltimoAggiornamentoAutomatico, "
                            StringaSelect += " Hardware.AttivaAggiornamentoAutomatico, Hardware.AttivaAssistenzaHardware,"
                            StringaSelect += " Hardware.NomeNetBIOS, Hardware.DataUltimaLogin, Hardware.LoginUtente,"
                            StringaSelect += " Hardware.NomeUtente, Hardware.DominioWorkgroup, Hardware.NomeSistemaOperativo,"
                            StringaSelect += " Hardware.VersioneSistemaOperativo, Hardware.ServicePackSistemaOperativo,"
                            StringaSelect += " Hardware.LinguaSistemaOperativo, Hardware.RAM, Hardware.TipoCPU,"
                            ' From 3.0.0 the single IndirizzoIP column is replaced by
                            ' IndirizzoIPv4 and IndirizzoIPv6. UUID, detected-value and creation
                            ' audit columns follow further down.
                            StringaSelect += " Hardware.NumeroCPU, Hardware.VelocitàCPU, Hardware.IndirizzoMAC, Hardware.IndirizzoIPv4, Hardware.IndirizzoIPv6,"
                            StringaSelect += " Hardware.Matricola, Hardware.SerialNumber,"
                            StringaSelect += " Hardware.VersioneBIOS, Hardware.DataBIOS, Hardware.PasswordBIOS, Hardware.Note,"
                            StringaSelect += " suser_sname(Hardware.SIDOperatoreModifica), Hardware.DataModifica,"
                            StringaSelect += " dbo.FNWarrantyExpiration(Hardware.SIDOrganizzazione, Hardware.SIDHardware) as DataScadenzaGaranzia,"
                            StringaSelect += " Hardware.UUID, Hardware.MatricolaRilevata, Hardware.SerialNumberRilevato, Hardware.UUIDRilevato,"
                            StringaSelect += " suser_sname(Hardware.SIDOperatoreCreazione), Hardware.DataCreazione,"
                            StringaSelect += " Hardware.DescrizioneProduttoreRilevata, Hardware.DescrizioneModelloRilevata"
                            StringaSelect += " from Hardware"
                            StringaSelect += " inner join Organizzazioni"
                            StringaSelect += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            StringaSelect += " inner join Postazioni"
                            StringaSelect += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                            StringaSelect += "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                            StringaSelect += " inner join HardwareComponentiSoftware"
                            StringaSelect += "   on (Hardware.SIDOrganizzazione = HardwareComponentiSoftware.SIDOrganizzazione"
                            StringaSelect += "   and Hardware.SIDHardware = HardwareComponentiSoftware.SIDHardware)"
                            'identica per il count
                            StringaCount = "Select count(*) as NumeroRecord"
                            StringaCount += " from Hardware"
                            StringaCount += " inner join Postazioni"
                            StringaCount += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                            StringaCount += "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                            StringaCount += " inner join HardwareComponentiSoftware"
                            StringaCount += "   on (Hardware.SIDOrganizzazione = HardwareComponentiSoftware.SIDOrganizzazione"
                            StringaCount += "   and Hardware.SIDHardware = HardwareComponentiSoftware.SIDHardware)"
                            'clausola where per ultima operazione di filtro
                            StringaWhere = " where HardwareComponentiSoftware.DescrizioneComponenteSoftware = '" + LogiXSPLocal.FormattaStringaPerQuerySQL(DescrizioneComponenteSoftware) + "'"
                            If SwIncludiScarico = False Then
                                StringaWhere += "   and Hardware.SIDPostazione <> '" + GUID_POSTAZIONE_SCARICO_250.ToString + "'"
                            End If
                            StringaWhere += StringaWhereSQLMostraElementiCorrente
                            'campi su cui eseguire l'ultimo ordinamento (prioritario)
                            StringaOrder += " order by Organizzazioni.DescrizioneOrganizzazione"
                            'assemblo
                            'select (get)
                            StringaSelect = StringaSelect + StringaWhere + StringaOrder
                            'select (count)
                            StringaCount = StringaCount + StringaWhere

                            'mostra cursore di attesa
                            Application.DoEvents()
                            FinestraMDIMain_global.Cursor = Cursors.WaitCursor

                            'Preparo il form
                            Dim FormElencoHardwarePerApplicazione300 As New FormElencoHardwareEreditato300
                            ' Same call pattern as the branch below 3.0.0, but with
                            ' FormElencoHardwareEreditato300 for this column list.
                            FormElencoHardwarePerApplicazione300.MdiParent = FinestraMDIMain_global
                            Titolo = My.Resources.Elenco_sistemi_per_applicazione + " " + DescrizioneComponenteSoftware
                            If FormElencoHardwarePerApplicazione300.ShowNoDialogConDati(NomeServer_internal,
                                                    NomeDataBase_internal,
                                                    ConnectionTimeOut_internal,
                                                    VersioneDataBase_internal,
                                                    StringaCount,
                                                    StringaSelect,
                                                    ProgressBarCaricamentoDati,
                                                    Titolo,
                                                    FinestraMDIMain_global.Asset1,
                                                    False) Then

                                Application.DoEvents()
                                FinestraMDIMain_global.Cursor = Cursors.WaitCursor
                                FormElencoHardwarePerApplicazione300.Focus()
                                FormElencoHardwarePerApplicazione300.CaricaTabellaHardwareAsincrona()
                                FinestraMDIMain_global.Cursor = Cursors.Default
                            End If
                            FinestraMDIMain_global.Cursor = Cursors.Default

                            Exit Sub
                        End If

                        'query utilizzata a partire dalla versione 3.0.2 del Database

                        'Stringa di selezione (get)
                        StringaSelect = "Select distinct Hardware.SIDOrganizzazione, Organizzazioni.DescrizioneOrganizzazione,"
                        StringaSelect += " Postazioni.SIDArea, Postazioni.SIDSito,"
                        StringaSelect += " Postazioni.SIDBuilding, Postazioni.SIDPiano, Postazioni.SIDRoom,"
                        StringaSelect += " Hardware.SIDPostazione, Hardware.SIDHardware,"
                        StringaSelect += " Hardware.SIDTipoHardware, Hardware.SIDProduttoreHardware, Hardware.SIDModelloHardware,"
                        ' From 3.0.2 the list adds ownership inheritance, core and vCPU counts,
                        ' mobile identifiers and three flag/note pairs. The enterprise-service
                        ' query below uses the same column list.
                        StringaSelect += " Hardware.EreditaProprietarioDaPostazione, Hardware.EreditaCentriCostoDaProprietario, Hardware.SIDPostazioneProprietario,"
                        StringaSelect += " Hardware.SIDCentroCosto, Hardware.SIDCentroSubCosto, Hardware.SIDCentroSubSubCosto,"
                        StringaSelect += " Hardware.SIDContratto, Hardware.SIDPriorità, Hardware.SIDCopertura,"
                        StringaSelect += " Hardware.SIDFornitore, Hardware.SIDGruppoSupporto,"
                        StringaSelect += " Hardware.NumeroBolla, Hardware.DataBolla, Hardware.DataDecorrenzaGaranzia,"
                        StringaSelect += " Hardware.DurataGaranziaMesi, Hardware.DescrizioneHardware, "
                        StringaSelect += " Hardware.DataUltimoAggiornamentoAutomatico,"
                        StringaSelect += " Hardware.AttivaAggiornamentoAutomatico, Hardware.AttivaAssistenzaHardware,"
                        StringaSelect += " Hardware.NomeNetBIOS, Hardware.DataUltimaLogin, Hardware.LoginUtente,"
                        StringaSelect += " Hardware.NomeUtente, Hardware.DominioWorkgroup, Hardware.NomeSistemaOperativo,"
                        StringaSelect += " Hardware.VersioneSistemaOperativo, Hardware.ServicePackSistemaOperativo,"
                        StringaSelect += " Hardware.LinguaSistemaOperativo, Hardware.RAM, Hardware.TipoCPU,"
                        StringaSelect += " Hardware.NumeroCPU, Hardware.NumeroCore, Hardware.NumeroVCPU,"
                        StringaSelect += " Hardware.VelocitàCPU, Hardware.IndirizzoMAC, Hardware.IndirizzoIPv4, Hardware.IndirizzoIPv6,"
                        StringaSelect += " Hardware.Matricola, Hardware.SerialNumber,"
                        StringaSelect += " Hardware.VersioneBIOS, Hardware.DataBIOS, Hardware.PasswordBIOS, Hardware.Note,"
                        StringaSelect += " suser_sname(Hardware.SIDOperatoreModifica), Hardware.DataModifica,"
                        StringaSelect += " dbo.FNWarrantyExpiration(Hardware.SIDOrganizzazione, Hardware.SIDHardware),"
                        StringaSelect += " Hardware.UUID, Hardware.MatricolaRilevata, Hardware.SerialNumberRilevato, Hardware.UUIDRilevato,"
                        StringaSelect += " suser_sname(Hardware.SIDOperatoreCreazione), Hardware.DataCreazione,"
                        StringaSelect += " Hardware.DescrizioneProduttoreRilevata, Hardware.DescrizioneModelloRilevata,"
                        StringaSelect += " Hardware.IMEI, Hardware.PUK, Hardware.MSISDN,"
                        StringaSelect += " Hardware.SIDFlag1Hardware, Hardware.NoteFlag1Hardware,"
                        StringaSelect += " Hardware.SIDFlag2Hardware, Hardware.NoteFlag2Hardware,"
                        StringaSelect += " Hardware.SIDFlag3Hardware, Hardware.NoteFlag3Hardware"
                        StringaSelect += " from Hardware"
                        StringaSelect += " inner join Organizzazioni"
                        StringaSelect += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                        StringaSelect += " inner join Postazioni"
                        StringaSelect += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                        StringaSelect += "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                        StringaSelect += " inner join HardwareComponentiSoftware"
                        StringaSelect += "   on (Hardware.SIDOrganizzazione = HardwareComponentiSoftware.SIDOrganizzazione"
                        StringaSelect += "   and Hardware.SIDHardware = HardwareComponentiSoftware.SIDHardware)"
                        'identica per il count
                        StringaCount = "Select count(*) as NumeroRecord"
                        StringaCount += " from Hardware"
                        StringaCount += " inner join Postazioni"
                        StringaCount += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                        StringaCount += "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                        StringaCount += " inner join HardwareComponentiSoftware"
                        StringaCount += "   on (Hardware.SIDOrganizzazione = HardwareComponentiSoftware.SIDOrganizzazione"
                        StringaCount += "   and Hardware.SIDHardware = HardwareComponentiSoftware.SIDHardware)"
                        'clausola where per ultima operazione di filtro
                        StringaWhere = " where HardwareComponentiSoftware.DescrizioneComponenteSoftware = '" + LogiXSPLocal.FormattaStringaPerQuerySQL(DescrizioneComponenteSoftware) + "'"
                        If SwIncludiScarico = False Then
                            StringaWhere += "   and Hardware.SIDPostazione <> '" + GUID_POSTAZIONE_SCARICO_250.ToString + "'"
                        End If
                        StringaWhere += StringaWhereSQLMostraElementiCorrente
                        'campi su cui eseguire l'ultimo ordinamento (prioritario)
                        StringaOrder += " order by Organizzazioni.DescrizioneOrganizzazione"
                        'assemblo
                        'select (get)
                        StringaSelect = StringaSelect + StringaWhere + StringaOrder
                        'select (count)
                        StringaCount = StringaCount + StringaWhere

                        'mostra cursore di attesa
                        Application.DoEvents()
                        FinestraMDIMain_global.Cursor = Cursors.WaitCursor

                        'Preparo il form
                        Dim FormElencoHardwarePerApplicazione As New FormElencoHardwareEreditato302
                        ' Unlike the two older branches, the cursor is not set again before
                        ' loading; it is reset to Default once after the call.
                        FormElencoHardwarePerApplicazione.MdiParent = FinestraMDIMain_global
                        Titolo = My.Resources.Elenco_sistemi_per_applicazione + " " + DescrizioneComponenteSoftware
                        If FormElencoHardwarePerApplicazione.ShowNoDialogConDati(NomeServer_internal,
                                                NomeDataBase_internal,
                                                ConnectionTimeOut_internal,
                                                VersioneDataBase_internal,
                                                StringaCount,
                                                StringaSelect,
                                                ProgressBarCaricamentoDati,
                                                Titolo,
                                                FinestraMDIMain_global.Asset1,
                                                False) Then

                            Application.DoEvents()
                            FormElencoHardwarePerApplicazione.Focus()
                            FormElencoHardwarePerApplicazione.CaricaTabellaHardwareAsincrona()
                        End If
                        FinestraMDIMain_global.Cursor = Cursors.Default

                        Exit Sub

                    ' Enterprise-service queries do not branch on the database version. They
                    ' always use the 3.0.2 column list and FormElencoHardwareEreditato302.
                    Case TipoQueryHardwareSoftwareServizi.QueryServiziEnterprise
                        'Stringa di selezione (get)
                        StringaSelect = "Select distinct Hardware.SIDOrganizzazione, Organizzazioni.DescrizioneOrganizzazione,"
                        StringaSelect += " Postazioni.SIDArea, Postazioni.SIDSito,"
                        StringaSelect += " Postazioni.SIDBuilding, Postazioni.SIDPiano, Postazioni.SIDRoom,"
                        StringaSelect += " Hardware.SIDPostazione, Hardware.SIDHardware,"
                        StringaSelect += " Hardware.SIDTipoHardware, Hardware.SIDProduttoreHardware, Hardware.SIDModelloHardware,"
                        StringaSelect += " Hardware.EreditaProprietarioDaPostazione, Hardware.EreditaCentriCostoDaProprietario, Hardware.SIDPostazioneProprietario,"
                        StringaSelect += " Hardware.SIDCentroCosto, Hardware.SIDCentroSubCosto, Hardware.SIDCentroSubSubCosto,"
                        StringaSelect += " Hardware.SIDContratto, Hardware.SIDPriorità, Hardware.SIDCopertura,"
                        StringaSelect += " Hardware.SIDFornitore, Hardware.SIDGruppoSupporto,"
                        StringaSelect += " Hardware.NumeroBolla, Hardware.DataBolla, Hardware.DataDecorrenzaGaranzia,"
                        StringaSelect += " Hardware.DurataGaranziaMesi, Hardware.DescrizioneHardware, "
                        StringaSelect += " Hardware.DataUltimoAggiornamentoAutomatico,"
                        StringaSelect += " Hardware.AttivaAggiornamentoAutomatico, Hardware.AttivaAssistenzaHardware,"
                        StringaSelect += " Hardware.NomeNetBIOS, Hardware.DataUltimaLogin, Hardware.LoginUtente,"
                        StringaSelect += " Hardware.NomeUtente, Hardware.DominioWorkgroup, Hardware.NomeSistemaOperativo,"
                        StringaSelect += " Hardware.VersioneSistemaOperativo, Hardware.ServicePackSistemaOperativo,"
                        StringaSelect += " Hardware.LinguaSistemaOperativo, Hardware.RAM, Hardware.TipoCPU,"
                        StringaSelect += " Hardware.NumeroCPU, Hardware.NumeroCore, Hardware.NumeroVCPU,"
                        StringaSelect += " Hardware.VelocitàCPU, Hardware.IndirizzoMAC, Hardware.IndirizzoIPv4, Hardware.IndirizzoIPv6,"
                        StringaSelect += " Hardware.Matricola, Hardware.SerialNumber,"
                        StringaSelect += " Hardware.VersioneBIOS, Hardware.DataBIOS, Hardware.PasswordBIOS, Hardware.Note,"
                        StringaSelect += " suser_sname(Hardware.SIDOperatoreModifica), Hardware.DataModifica,"
                        StringaSelect += " dbo.FNWarrantyExpiration(Hardware.SIDOrganizzazione, Hardware.SIDHardware),"
                        StringaSelect += " Hardware.UUID, Hardware.MatricolaRilevata, Hardware.SerialNumberRilevato, Hardware.UUIDRilevato,"
                        StringaSelect += " suser_sname(Hardware.SIDOperatoreCreazione), Hardware.DataCreazione,"
                        StringaSelect += " Hardware.DescrizioneProduttoreRilevata, Hardware.DescrizioneModelloRilevata,"
                        StringaSelect += " Hardware.IMEI, Hardware.PUK, Hardware.MSISDN,"
                        StringaSelect += " Hardware.SIDFlag1Hardware, Hardware.NoteFlag1Hardware,"
                        StringaSelect += " Hardware.SIDFlag2Hardware, Hardware.NoteFlag2Hardware,"
                        StringaSelect += " Hardware.SIDFlag3Hardware, Hardware.NoteFlag3Hardware"
                        StringaSelect += " from Hardware"
                        StringaSelect += " inner join Organizzazioni"
                        StringaSelect += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                        StringaSelect += " inner join Postazioni"
                        StringaSelect += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                        StringaSelect += "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                        'secondo inner join per SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware
                        StringaSelect += " inner join SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware"
                        ' The extra inner join limits the result to hardware that has a row in
                        ' SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware for the
                        ' same organisation and hardware.
                        StringaSelect += "   on (Hardware.SIDOrganizzazione = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione"
                        StringaSelect += "   and Hardware.SIDHardware = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDHardware)"
                        'terzo inner join per Comp. Software
                        StringaSelect += " inner join HardwareComponentiSoftware"
                        StringaSelect += "   on (Hardware.SIDOrganizzazione = HardwareComponentiSoftware.SIDOrganizzazione"
                        StringaSelect += "   and Hardware.SIDHardware = HardwareComponentiSoftware.SIDHardware)"
                        'identica per il count
                        StringaCount = "Select count(*) as NumeroRecord"
                        StringaCount += " from Hardware"
                        StringaCount += " inner join Postazioni"
                        StringaCount += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                        StringaCount += "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                        'secondo inner join per SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware
                        StringaCount += " inner join SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware"
                        ' The count uses the same extra join, so both queries share the
                        ' enterprise-service restriction.
                        StringaCount += "   on (Hardware.SIDOrganizzazione = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione"
                        StringaCount += "   and Hardware.SIDHardware = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDHardware)"
                        'terzo inner join per Comp. Software
                        StringaCount += " inner join HardwareComponentiSoftware"
                        StringaCount += "   on (Hardware.SIDOrganizzazione = HardwareComponentiSoftware.SIDOrganizzazione"
                        StringaCount += "   and Hardware.SIDHardware = HardwareComponentiSoftware.SIDHardware)"
                        'clausola where per ultima operazione di filtro
                        StringaWhere = " where HardwareComponentiSoftware.DescrizioneComponenteSoftware = '" + LogiXSPLocal.FormattaStringaPerQuerySQL(DescrizioneComponenteSoftware) + "'"
                        If SwIncludiScarico = False Then
                            StringaWhere += "   and Hardware.SIDPostazione <> '" + GUID_POSTAZIONE_SCARICO_250.ToString + "'"
                        End If
                        StringaWhere += StringaWhereSQLMostraElementiCorrente
                        'campi su cui eseguire l'ultimo ordinamento (prioritario)
                        StringaOrder += " order by Organizzazioni.DescrizioneOrganizzazione"
                        'assemblo
                        'select (get)
                        StringaSelect = StringaSelect + StringaWhere + StringaOrder
                        'select (count)
                        StringaCount = StringaCount + StringaWhere

                        'mostra cursore di attesa
                        Application.DoEvents()
                        FinestraMDIMain_global.Cursor = Cursors.WaitCursor

                        'Preparo il form
                        Dim FormElencoHardwarePerApplicazione As New FormElencoHardwareEreditato302
                        FormElencoHardwarePerApplicazione.MdiParent = FinestraMDIMain_global
                        Titolo = My.Resources.Elenco_sistemi_per_applicazione + " " + DescrizioneComponenteSoftware
                        If FormElencoHardwarePerApplicazione.ShowNoDialogConDati(NomeServer_internal,
                                                NomeDataBase_internal,
                                                ConnectionTimeOut_internal,
                                                VersioneDataBase_internal,
                                                StringaCount,
                                                StringaSelect,
                                                ProgressBarCaricamentoDati,
                                                Titolo,
                                                FinestraMDIMain_global.Asset1,
                                                False) Then

                            Application.DoEvents()
                            FormElencoHardwarePerApplicazione.Focus()
                            FormElencoHardwarePerApplicazione.CaricaTabellaHardwareAsincrona()
                        End If
                        FinestraMDIMain_global.Cursor = Cursors.Default

                        Exit Sub

                End Select
            End If
        End If

    End Sub

    ''' <summary>
    ''' Reloads with the stored query. While a load is running, the reload is refused with a
    ''' message.
    ''' </summary>
    Private Sub MenuStripApplicazioniAggiorna_Click(sender As System.Object, e As System.EventArgs) Handles MenuStripApplicazioniAggiorna.Click
        CaricaTabellaSoftwareAsincrona()
    End Sub

    ''' <summary>
    ''' Opens the add dialog for the current organisation and hardware. The grid is reloaded only
    ''' when the dialog returns True.
    ''' </summary>
    Private Sub MenuStripApplicazioniAggiungiApplicazione_Click(sender As System.Object, e As System.EventArgs) Handles MenuStripApplicazioniAggiungiApplicazione.Click
        'istanzio form
        Dim FormAggiungiApplicazione As New FormSoftwareAggiungiApplicazione250

        'mostro dialogo
        If FormAggiungiApplicazione.ShowDialogConDati(NomeServer_internal,
                                                               NomeDataBase_internal,
                                                               ConnectionTimeOut_internal,
                                                               SIDOrganizzazioneCorrente,
                                                               SIDHardwareCorrente) Then
            'se ha restituito true allora posso ricaricare i dati
            CaricaTabellaSoftwareAsincrona()

        End If

    End Sub

    ''' <summary>
    ''' After confirmation, deletes the selected application from the current hardware, identifying
    ''' it by the description in the row Tag. It then reloads the list on success or shows the
    ''' procedure's error text.
    ''' </summary>
    Private Sub MenuStripApplicazioniEliminaApplicazione_Click(sender As System.Object, e As System.EventArgs) Handles MenuStripApplicazioniEliminaApplicazione.Click

        Dim LogiXSPLocal As SP
        ' This SP overload also takes the server and database names, unlike the timeout-only one
        ' used elsewhere in the form.
        LogiXSPLocal = New SP(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal)

        If GrigliaDatiVB.SelectedRows(0).Index >= 0 Then

            ' Taken from the row Tag rather than the cell text, so it is the same string
            ' AggiungiRigaTabellaSoftware received.
            DescrizioneComponenteSoftware = CType(GrigliaDatiVB.SelectedRows(0).Tag, String)

            If MsgBox(My.Resources.Confermi_l_eliminazione_di_questa_applicazione, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Eliminazione_applicazione) = MsgBoxResult.Yes Then
                ' Removes the component by description for SIDOrganizzazioneCorrente and
                ' SIDHardwareCorrente.
                LogiXSPLocal.SPHardwareComponenteSoftwareElimina(NomeServer_internal,
                                                                 NomeDataBase_internal,
                                                                 False,
                                                                 SIDOrganizzazioneCorrente,
                                                                 SIDHardwareCorrente,
                                                                 "",
                                                                 DescrizioneComponenteSoftware)
                ' ErroreProcedura and DescrizioneErrore report the outcome of the call above
                ' instead of an exception.
                If Not LogiXSPLocal.ErroreProcedura Then

                    MsgBox(My.Resources.L_applicazione_è_stata_eliminata, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, My.Resources.Eliminazione_applicazione)

                    ' Reloading rebuilds the grid so the deleted row disappears. If a load is
                    ' already running, the reload is refused with a message.
                    CaricaTabellaSoftwareAsincrona()

                Else
                    MsgBox(LogiXSPLocal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Saves the current query through a ModuliComuni dialog. Databases below 3.0.0 use the 250
    ''' routine with the plain application-list query type, whatever TipoQueryCorrente is. Newer
    ''' ones use the 300 routine, with the enterprise-service query type when TipoQueryCorrente
    ''' selects it.
    ''' </summary>
    Private Sub MenuStripSalvaQuery_Click(sender As System.Object, e As System.EventArgs) Handles MenuStripSalvaQuery.Click

        Dim ModuliComuniModuloCorrente As ModuliComuni.ModuliComuni
        ' A new ModuliComuni with the stored timeout handles the save, separate from the one built
        ' in InizializzaControllo.
        ModuliComuniModuloCorrente = New ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)

        If VersioneDataBase_internal < New Version(3, 0, 0) Then

            ModuliComuniModuloCorrente.SalvaQueryXMLConDialog250(NomeServer_internal,
                                                   NomeDataBase_internal,
                                                   VersioneDataBase_internal,
                                                   TipoQuerySQL.ELENCO_APPLICAZIONI_SOFTWARE,
                                                   StringaQuerySQL_internal,
                                                   StringaCountSQL_internal,
                                                   StringaQuerySQLFallBackPrimoLivello_internal,
                                                   StringaCountSQLFallBackPrimoLivello_internal,
                                                   StringaQuerySQLFallBackSecondoLivello_internal,
                                                   StringaCountSQLFallBackSecondoLivello_internal,
                                                   StringaWhereSQLMostraElementiCorrente,
                                                   SwIsHardware,
                                                   SwIncludiScarico,
                                                   SIDOrganizzazioneCorrente,
                                                   SIDHardwareCorrente,
                                                   TitoloFinestra_internal,
                                                   TitoloFinestra_internal)

        Else
            ' From 3.0.0 on, a TipoQueryCorrente that matches neither case saves nothing.
            Select Case TipoQueryCorrente

                Case TipoQueryHardwareSoftwareServizi.QueryStandard
                    ModuliComuniModuloCorrente.SalvaQueryXMLConDialog300(NomeServer_internal,
                                                           NomeDataBase_internal,
                                                           VersioneDataBase_internal,
                                                           TipoQuerySQL.ELENCO_APPLICAZIONI_SOFTWARE,
                                                           StringaQuerySQL_internal,
                                                           StringaCountSQL_internal,
                                                           StringaQuerySQLFallBackPrimoLivello_internal,
                                                           StringaCountSQLFallBackPrimoLivello_internal,
                                                           StringaQuerySQLFallBackSecondoLivello_internal,
                                                           StringaCountSQLFallBackSecondoLivello_internal,
                                                           StringaWhereSQLMostraElementiCorrente,
                                                           SwIsHardware,
                                                           SwIncludiScarico,
                                                           SIDOrganizzazioneCorrente,
                                                           SIDHardwareCorrente,
                                                           TitoloFinestra_internal,
                                                           TitoloFinestra_internal)
                    Exit Sub


                Case TipoQueryHardwareSoftwareServizi.QueryServiziEnterprise
                    ModuliComuniModuloCorrente.SalvaQueryXMLConDialog300(NomeServer_internal,
                                                           NomeDataBase_internal,
                                                           VersioneDataBase_internal,
                                                           TipoQuerySQL.ELENCO_APPLICAZIONI_SOFTWARE_PER_SERVIZI_ENTERPRISE,
                                                           StringaQuerySQL_internal,
                                                           StringaCountSQL_internal,
                                                           StringaQuerySQLFallBackPrimoLivello_internal,
                                                           StringaCountSQLFallBackPrimoLivello_internal,
                                                           StringaQuerySQLFallBackSecondoLivello_internal,
                                                           StringaCountSQLFallBackSecondoLivello_internal,
                                                           StringaWhereSQLMostraElementiCorrente,
                                                           SwIsHardware,
                                                           SwIncludiScarico,
                                                           SIDOrganizzazioneCorrente,
                                                           SIDHardwareCorrente,
                                                           TitoloFinestra_internal,
                                                           TitoloFinestra_internal)
                    Exit Sub

            End Select
        End If
    End Sub

    ''' <summary>
    ''' Writes the current query to an attachment file through ModuliComuni, then opens a new mail
    ''' item with that attachment for the user to send. Version and query type choose the save
    ''' routine as in MenuStripSalvaQuery_Click. When running with administrative rights nothing is
    ''' written, and a message is shown instead.
    ''' </summary>
    Private Sub MenuStripInviaQueryA_Click(sender As System.Object, e As System.EventArgs) Handles MenuStripInviaQueryA.Click

        Dim ModuliComuniModuloCorrente As ModuliComuni.ModuliComuni
        ModuliComuniModuloCorrente = New ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)

        Dim oOutlookRif, newMail As Object
        Dim StringaComandoInterrogazioneSQL As String = ""
        Dim versioneOutlook As Short

        If ModuliComuniModuloCorrente.IsAdministrator = False Then
            If VersioneDataBase_internal < New Version(3, 0, 0) Then

                StringaComandoInterrogazioneSQL = ModuliComuniModuloCorrente.SalvaQueryXMLPerAllegatoMail250(NomeServer_internal,
                                                       NomeDataBase_internal,
                                                       VersioneDataBase_internal,
                                                       TipoQuerySQL.ELENCO_APPLICAZIONI_SOFTWARE,
                                                       StringaQuerySQL_internal,
                                                       StringaCountSQL_internal,
                                                       StringaWhereSQLMostraElementiCorrente,
                                                       SwIsHardware,
                                                       SwIncludiScarico,
                                                       SIDOrganizzazioneCorrente,
                                                       SIDHardwareCorrente,
                                                       TitoloFinestra_internal,
                                                       TitoloFinestra_internal)
            Else
                ' Unlike the save handler, an unmatched TipoQueryCorrente here still goes on to
                ' create the mail, with an empty attachment path.
                Select Case TipoQueryCorrente

                    Case TipoQueryHardwareSoftwareServizi.QueryStandard
                        StringaComandoInterrogazioneSQL = ModuliComuniModuloCorrente.SalvaQueryXMLPerAllegatoMail300(NomeServer_internal,
                                                       NomeDataBase_internal,
                                                       VersioneDataBase_internal,
                                                       TipoQuerySQL.ELENCO_APPLICAZIONI_SOFTWARE,
                                                       StringaQuerySQL_internal,
                                                       StringaCountSQL_internal,
                                                       StringaWhereSQLMostraElementiCorrente,
                                                       SwIsHardware,
                                                       SwIncludiScarico,
                                                       SIDOrganizzazioneCorrente,
                                                       SIDHardwareCorrente,
                                                       TitoloFinestra_internal,
                                                       TitoloFinestra_internal)
                        Exit Select

                    Case TipoQueryHardwareSoftwareServizi.QueryServiziEnterprise
                        StringaComandoInterrogazioneSQL = ModuliComuniModuloCorrente.SalvaQueryXMLPerAllegatoMail300(NomeServer_internal,
                                                       NomeDataBase_internal,
                                                       VersioneDataBase_internal,
                                                       TipoQuerySQL.ELENCO_APPLICAZIONI_SOFTWARE_PER_SERVIZI_ENTERPRISE,
                                                       StringaQuerySQL_internal,
                                                       StringaCountSQL_internal,
                                                       StringaWhereSQLMostraElementiCorrente,
                                                       SwIsHardware,
                                                       SwIncludiScarico,
                                                       SIDOrganizzazioneCorrente,
                                                       SIDHardwareCorrente,
                                                       TitoloFinestra_internal,
                                                       TitoloFinestra_internal)
                        Exit Select

                End Select
            End If

            ' The mail objects are late-bound COM objects from CreateObject, so any failure,
            ' including a mail client that cannot be created, surfaces as an exception caught
            ' below.
            Try

                oOutlookRif = CreateObject("Outlook.application")
                versioneOutlook = Val(oOutlookRif.GetNameSpace("MAPI").Application.Version)
                newMail = oOutlookRif.createitem(0)
                newMail.Subject = My.Resources.Invio_query + ": " + TitoloFinestra_internal

                ' The string returned by the save routine is used as the attachment's file path.
                newMail.Attachments.Add(StringaComandoInterrogazioneSQL, 1)

                ' Display opens the message for the user; the code sends nothing itself.
                newMail.Display

            Catch ex As System.Exception

                ' The system's message is appended after the resource text, so the user sees why
                ' the mail could not be prepared.
                MsgBox(My.Resources.Impossibile_spedire_l_allegato_per_posta_Il_sistema_ha_risposto_con_il_messaggio + " " + ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)

            End Try
        Else
            ' The resource text tells the user that the mail client cannot be opened while the
            ' console runs with administrative privileges.
            MsgBox(My.Resources.Impossibile_aprire_Outlook_quando_LanleRix_Console_è_in_esecuzione_con_privilegi_amministrativi, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
        End If
    End Sub

    ''' <summary>
    ''' Localises the texts when the form loads.
    ''' </summary>
    Private Sub FormSoftwareElencoApplicazioniEreditato_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        GlobalizzaControlli()
    End Sub

    ''' <summary>
    ''' Sets the title and menu texts from resources. The title is later replaced by the loading
    ''' progress and then by the final count.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        Me.Text = My.Resources.Elenco_applicazioni
        Me.MenuStripApplicazioniMostraElementi.Text = My.Resources.Mostra_elementi
        MenuStripEsportaQuery.Text = My.Resources.Esporta_query
        MenuStripSalvaQuery.Text = My.Resources.Salva_come + " ..."
        MenuStripInviaQueryA.Text = My.Resources.Invia_a + " ..."
        Me.MenuStripApplicazioniAggiorna.Text = My.Resources.Aggiorna
        Me.MenuStripApplicazioniAggiungiApplicazione.Text = My.Resources.Aggiungi_applicazione
        Me.MenuStripApplicazioniEliminaApplicazione.Text = My.Resources.Rimuovi_applicazione
    End Sub


End Class
