' Shows the log rows a connector wrote to SQL Server in a grid inside an MDI child window.
' ShowNoDialogConDati stores the connection settings, the count query and the row query, asks the
' connector over remoting how it logs, counts the rows with CalcolaNumeroRecord and shows the
' form. CaricaTabellaLogAsincrona then runs the row query asynchronously and adds the rows one at
' a time through AggiungiRigaTabellaLog, which takes its values from fields the loader sets just
' before each call. The caller's progress bar is sized from the count and advanced per row. A busy
' flag stops a second load from starting while one runs, and a close-request flag set in
' EseguiClosing makes the loading loops stop early; context-menu handlers reload, clear the log,
' or open the file or folder a row names.
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures.SP
Imports LanleRix.ModuloInizio

Public Class FormElencoLogConnettoreLanleRixCon350

    Private TitoloFinestra_internal As String = ""
    ''' <summary>
    ''' Count query kept from ShowNoDialogConDati and rerun by CalcolaNumeroRecord at opening, on
    ''' every refresh and after the log is cleared.
    ''' </summary>
    Private StringaCountSQL_internal As String
    ''' <summary>
    ''' Row query whose columns are read by position in CaricaTabellaLogAsincrona, so its column
    ''' order and types must match those reads: Int64, DateTime, Byte, String, Byte, String, String.
    ''' </summary>
    Private StringaQuerySQL_internal As String = ""

    Private GUIDConnettoreInterno As Guid
    Private NomeServerConnettore As String
    Private NumeroRecord As Long

    ''' <summary>
    ''' The fields from here to LoginOperatore hold the current row read by
    ''' CaricaTabellaLogAsincrona; AggiungiRigaTabellaLog takes no parameters and reads them, so
    ''' they must all be set before each call.
    ''' </summary>
    Private NumeroRiga As Long
    Private DataRiga As Date
    Private CodiceRiga As LanleRixCon.MetodiRemoti.TipoRigaLog
    Private RigaLog As String
    Private TipoOggetto As LanleRixCon.MetodiRemoti.TipoOggettoRigaLog
    Private NomeOggetto As String
    Private LoginOperatore As String
    ''' <summary>
    ''' Receives a value by reference from the remote LeggiTipoLogging call, alongside TipoLogging.
    ''' </summary>
    Private GiorniCancellazioneLog As Integer

    ''' <summary>
    ''' Each column object is created once per form and added to the grid again on every load, after
    ''' AggiungiTestataTabellaLog has cleared the columns.
    ''' </summary>
    Private ColonnaData As New System.Windows.Forms.DataGridViewTextBoxColumn
    ''' <summary>
    ''' Cells of the image-and-text columns are cast to DataGridViewImageAndTextCell in
    ''' AggiungiRigaTabellaLog, so these columns must keep that type.
    ''' </summary>
    Private ColonnaTipoMessaggio As New LanleRix.ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaRigaLog As New System.Windows.Forms.DataGridViewTextBoxColumn
    Private ColonnaOggetto As New LanleRix.ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaOperatore As New LanleRix.ImageControls.DataGridViewImageAndTextColumn

    ''' <summary>
    ''' Logging mode and the outcome of the last remote read; both are refreshed at opening and on
    ''' each Aggiorna.
    ''' </summary>
    Private TipoLogging As LanleRixCon.MetodiRemoti.TipoLogging
    Private ValoreRitornoLetturaTipoLogging As LanleRixCon.MetodiRemoti.ReturnGestioneTipoLogging

    ''' <summary>
    ''' Progress bar owned by the caller and passed in; this form sets its Maximum, Value and
    ''' Visible but never creates it.
    ''' </summary>
    Private ProgressBarCaricamentoDati As ProgressBar
    ''' <summary>
    ''' Count from the last successful CalcolaNumeroRecord, applied again to the bar's Maximum while
    ''' rows are being read.
    ''' </summary>
    Private ProgressBarMaximumSalvato As Integer = 0

    ''' <summary>
    ''' Set to True only by EseguiClosing and never reset; the loading loops and
    ''' AggiungiRigaTabellaLog check it so that a load in progress winds down once the user closes
    ''' the form.
    ''' </summary>
    Private SwRichiestaChiusuraForm As Boolean = False

    ''' <summary>
    ''' Source of the cell images; created in EseguiLoad, so rows can be added only after that has
    ''' run.
    ''' </summary>
    Private Icone_internal As LanleRix.IconeHardware.Icone

    Public Sub New()
        MyBase.New()

        'Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

    End Sub

#Region "Metodi"

    ''' <summary>
    ''' Prepares and shows the form without loading any rows, and returns True only when the count
    ''' query succeeded and the form was shown. While a load is running it shows a message and
    ''' returns False without changing any setting. The rows are loaded by
    ''' CaricaTabellaLogAsincrona, which this method does not call.
    ''' </summary>
    Public Function ShowNoDialogConDati(GUIDConnettore As Guid, ServerSQL As String, DataBase As string, ConnTimeOut As Short, ServerConnettore As String, StringaCount As String, StringaQuery As String, ByRef ProgressBarCaricamento As System.Windows.Forms.ProgressBar, Titolo As String) As Boolean
        Dim CaricamentoOk As Boolean
        Dim SPlocale As New LanleRix.StoredProcedures.SP(ConnTimeOut)

       If Not(SwCaricamentoGrigliaDatiInEsecuzione_internal) then
            GUIDConnettoreInterno = GUIDConnettore
            NomeServer_internal = ServerSQL
            NomeDataBase_internal = DataBase
            ConnectionTimeOut_internal = ConnTimeOut
            ' The version is read with the server and database assigned just above, so this step
            ' has to come after them.
            VersioneDataBase_internal = SPlocale.VersioneRidottaDatabase(NomeServer_internal, NomeDataBase_internal)
            NomeServerConnettore = ServerConnettore
            StringaCountSQL_internal = StringaCount
            StringaQuerySQL_internal = StringaQuery
			ProgressBarCaricamentoDati = ProgressBarCaricamento
            TitoloFinestra_internal = Titolo
            ' The title shows the loading text until CaricaTabellaLogAsincrona replaces it with
            ' the row count.
            Me.Text = TitoloFinestra_internal & " - " & My.Resources.Resources.Caricamento_in_corso

            ' Carica variabili globali
            ValoreRitornoLetturaTipoLogging = LeggiTipoLoggingConnettoreLanleRix(TipoLogging, GUIDConnettoreInterno, NomeServer_internal, NomeDataBase_internal, NomeServerConnettore)

            ' A failed read only warns; opening goes on either way, and the rows still come from
            ' the SQL query.
            If ValoreRitornoLetturaTipoLogging = LanleRixCon.MetodiRemoti.ReturnGestioneTipoLogging.LETTURA_TIPO_LOGGING_ESEGUITA Then
                Select Case TipoLogging
                    ' SQL-only mode shows no warning; each of the three modes below that involve
                    ' the system log shows the same warning.
                    Case LanleRixCon.MetodiRemoti.TipoLogging.TIPO_CRITICAL_SQL
                    Case LanleRixCon.MetodiRemoti.TipoLogging.TIPO_CRITICAL_SYSTEM
                        MsgBox(My.Resources.Resources.Il_tipo_di_controllo_è_impostato_per_non_usare_il_server_SQL_ma_solo_il_log_di_sistema_del_server_che_gestisce_il_connettore_Il_log_potrebbe_non_contenere_le_informazioni_richieste_Per_leggere_le_informazioni_del_log_utilizzare_la_console_Gestione_computer_del_server_che_gestisce_il_connettore, MsgBoxStyle.Exclamation, My.Resources.Resources.Attenzione)
                    Case LanleRixCon.MetodiRemoti.TipoLogging.TIPO_CRITICAL_SQL_SYSTEM
                        MsgBox(My.Resources.Resources.Il_tipo_di_controllo_è_impostato_per_non_usare_il_server_SQL_ma_solo_il_log_di_sistema_del_server_che_gestisce_il_connettore_Il_log_potrebbe_non_contenere_le_informazioni_richieste_Per_leggere_le_informazioni_del_log_utilizzare_la_console_Gestione_computer_del_server_che_gestisce_il_connettore, MsgBoxStyle.Exclamation, My.Resources.Resources.Attenzione)
                    Case LanleRixCon.MetodiRemoti.TipoLogging.TIPO_INFO_WARNING_CRITICAL_SYSTEM
                        MsgBox(My.Resources.Resources.Il_tipo_di_controllo_è_impostato_per_non_usare_il_server_SQL_ma_solo_il_log_di_sistema_del_server_che_gestisce_il_connettore_Il_log_potrebbe_non_contenere_le_informazioni_richieste_Per_leggere_le_informazioni_del_log_utilizzare_la_console_Gestione_computer_del_server_che_gestisce_il_connettore, MsgBoxStyle.Exclamation, My.Resources.Resources.Attenzione)
                End Select
            Else
                MsgBox(My.Resources.Resources.Impossibile_leggere_il_tipo_di_controllo_utilizzato_dal_connettore_Impossibile_determinare_se_venga_utilizzato_il_log_di_sistema_o_sql_server_o_entrambi_per_la_registrazione_delle_operazioni_del_connettore, MsgBoxStyle.Exclamation, My.Resources.Resources.Attenzione)
            End If

            ' Legge numero record presenti
            NumeroRecord = CalcolaNumeroRecord()
            ' -1 means the connection or the count read failed, and the form is then not shown; a
            ' count of 0 still shows it. Example: a count of 250 sets both the bar's Maximum and
            ' the saved maximum to 250.
            If NumeroRecord <> -1 Then
                ProgressBarCaricamentoDati.Maximum = NumeroRecord
                ProgressBarMaximumSalvato = NumeroRecord
                Me.Show()
                CaricamentoOk = True
            Else
                CaricamentoOk = False
            End If
        Else
            ' A second call during a load is refused here, so the stored queries and settings of
            ' the running load stay unchanged.
            MsgBox(My.Resources.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            CaricamentoOk = False
        End If

        Return CaricamentoOk
    End Function

    ''' <summary>
    ''' Runs after the base EseguiLoad: it tags the window as the connector-log MDI child, sizes it,
    ''' creates the icon set and empties the grid. The columns are added later, by
    ''' AggiungiTestataTabellaLog at the start of each load.
    ''' </summary>
    Public Overrides Sub EseguiLoad()
        MyBase.EseguiLoad()
        Me.Tag = TipoMDIChild.CONNETTORI_LANLERIX_LOG

        CalcolaDimensioniInizialiFinestra()         ' Calcola e imposta la dimensione iniziale della finestra
        Icone_internal = New LanleRix.IconeHardware.Icone

        ' GRIGLIA DATI ---------------------------------------------------------------------------------------------
        GrigliaDatiVB.ContextMenuStrip = ContextMenuStripLanleRixCon
        GrigliaDatiVB.AllowUserToOrderColumns = False
        GrigliaDatiVB.Rows.Clear()
        GrigliaDatiVB.Columns.Clear()
		GrigliaDatiVB.Visible = True
	End Sub

    ''' <summary>
    ''' Sets the stop flag and hides the caller's bar; a load still running sees the flag at its
    ''' next check and exits without touching the title, the column sizes or the bar.
    ''' </summary>
    Public Overrides Sub EseguiClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs)
        MyBase.EseguiClosing(Sender, e)

        SwRichiestaChiusuraForm = True

        ' The bar belongs to the caller, so it is reset and hidden here rather than being left at
        ' the last loading value.
        ProgressBarCaricamentoDati.Value = 0
        ProgressBarCaricamentoDati.Visible = False
    End Sub

    ''' <summary>
    ''' Returns -1 when Open or EndExecuteReader throws. A failed BeginExecuteReader returns 0,
    ''' and an empty result also returns 0. The count query must return an Int32 in its first
    ''' column.
    ''' </summary>
    Private Function CalcolaNumeroRecord() As Long
        Dim SPlocale As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)
        Dim Connessione As SqlConnection
        Dim ComandoSQL As SqlCommand
        Dim Reader As SqlDataReader = Nothing
        Dim Errore, ErroreReader As Boolean
        Dim DescrizioneErrore As String
        Dim NumeroRecord As Long

        ' The connection string comes from StringaConnessioneAsincrona and is used with
        ' BeginExecuteReader below.
        Connessione = New SqlConnection(SPlocale.StringaConnessioneAsincrona(NomeServer_internal, NomeDataBase_internal))

        Try
            Connessione.Open()
        Catch exc As Exception
            Errore = True
            ' Both flags are set when opening fails, so the function returns -1; a
            ' BeginExecuteReader failure sets only Errore, which is why that case returns 0.
            ErroreReader = True
            DescrizioneErrore = exc.Message
            MsgBox(DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
        End Try

        If Not (Errore) Then
            ComandoSQL = New SqlCommand(StringaCountSQL_internal, Connessione)

            Dim IAsyncResultComando As IAsyncResult

            Try
                IAsyncResultComando = ComandoSQL.BeginExecuteReader
            Catch exc As Exception
                Errore = True
                MsgBox(exc.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            End Try

            If Not (Errore) Then
                ' Busy-waits while pumping window messages so the window stays responsive; unlike
                ' the row load, this wait does not check the close-request flag.
                While Not IAsyncResultComando.IsCompleted
                    Application.DoEvents()
                End While

                Try
                    Reader = ComandoSQL.EndExecuteReader(IAsyncResultComando)
                Catch exc As Exception
                    ErroreReader = True
                    DescrizioneErrore = exc.Message
                    MsgBox(DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                End Try

                If Not (ErroreReader) Then
                    With Reader
                        ' Only the first column of the first row is read; any further rows or
                        ' columns are ignored.
                        If .HasRows Then
                            .Read()
                            NumeroRecord = .GetInt32(0)
                        Else
                            NumeroRecord = 0
                        End If
                        .Close()
                    End With
                End If
            End If
            ' Reached whenever the open succeeded, so the connection is closed even when the
            ' command or the reader failed.
            Connessione.Close()
        End If

        If Not (ErroreReader) Then
            Return NumeroRecord
        Else
            Return -1
        End If
    End Function

    ''' <summary>
    ''' Runs the row query and fills the grid, keeping the window alive by pumping messages while
    ''' the query runs and every 30 rows while reading. The busy flag makes a reentrant call, such
    ''' as a refresh clicked during a pumped event, show a message instead of nesting. The title
    ''' ends with the loaded count unless closing was requested, in which case the title, column
    ''' sizes and bar are left as they are.
    ''' </summary>
    Public Sub CaricaTabellaLogAsincrona()
        Dim SPlocale As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)
        Dim IAsyncResultComando As IAsyncResult
        Dim Connessione As SqlConnection
        Dim ComandoSQL As SqlCommand
        Dim Reader As SqlDataReader = Nothing
        Dim RecordCorrente As Long
        Dim Errore, ErroreReader As Boolean
        Dim DescrizioneErrore As String

        Dim ValoreStopWatchAppoggio As String = ""
        Dim Stopwatch As New Stopwatch()

        If Not(SwCaricamentoGrigliaDatiInEsecuzione_internal) then
            ' Set before any work and cleared at the end of this branch, so the guard covers the
            ' whole load.
            SwCaricamentoGrigliaDatiInEsecuzione_internal = True

            'Pulisci tabella
            GrigliaDatiVB.Rows.Clear()
            ' Columns are rebuilt on every load; the rows cleared just above would otherwise stay
            ' under the old columns.
            AggiungiTestataTabellaLog()

            ' Apri connessione
            Connessione = New SqlConnection(SPlocale.StringaConnessioneAsincrona(NomeServer_internal, NomeDataBase_internal))
            Try
                Connessione.Open()
            Catch exc As Exception
                Errore = True
                DescrizioneErrore = exc.Message
                MsgBox(DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            End Try

            If Not (Errore) Then
                ' Prepara query
                ComandoSQL = New SqlCommand(StringaQuerySQL_internal, Connessione)
                ' CommandTimeout 0 lets the row query run with no time limit, so the wait below
                ' ends only when the query completes or the form is closed.
                ComandoSQL.CommandTimeout = 0

                ' Esegue query ---------------------------------------------------------------------------------------------
                Try
                    IAsyncResultComando = ComandoSQL.BeginExecuteReader
                Catch exc As Exception
                    Errore = True
                    MsgBox(exc.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                End Try

                If Not (Errore) Then

                    Application.DoEvents()
                    Me.Text = TitoloFinestra_internal & " - " & My.Resources.Resources.Caricamento_in_corso

                    Stopwatch.Start()
                    ' Attende il completamento della query	
                    While Not IAsyncResultComando.IsCompleted And Not (SwRichiestaChiusuraForm)
                        ' Title refresh and message pumping happen only on passes where the
                        ' elapsed milliseconds are an exact multiple of 500; at 65000 ms the title
                        ' shows (01:05). Minutes wrap at 60, since only Elapsed.Minutes is used.
                        If Stopwatch.ElapsedMilliseconds Mod 500 = 0 Then
                            ' Right of "00" plus the number keeps two digits: 5 becomes "005" and
                            ' then "05", 42 becomes "0042" and then "42".
                            ValoreStopWatchAppoggio = Strings.Right("00" & Stopwatch.Elapsed.Minutes, 2)
                            ValoreStopWatchAppoggio = ValoreStopWatchAppoggio & ":" & Strings.Right("00" & Stopwatch.Elapsed.Seconds, 2)

                            Me.Text = TitoloFinestra_internal & " - " & My.Resources.Resources.Caricamento_in_corso & " (" & ValoreStopWatchAppoggio & ")"
                            Application.DoEvents()
                        End If
                    End While

                    If Not (SwRichiestaChiusuraForm) Then
                        ' Chiude lettura query -----------------------------------------------------------------------------
                        Try
                            ' An error here is shown after the With block, in the Else branch
                            ' below.
                            Reader = ComandoSQL.EndExecuteReader(IAsyncResultComando)
                        Catch exc As Exception
                            ErroreReader = True
                            DescrizioneErrore = exc.Message
                        End Try

                        If Not (ErroreReader) Then

                            With Reader
                                ' With no rows the bar stays hidden and the title still ends with
                                ' a count of 0.
                                If .HasRows Then

                                    RecordCorrente = 0
                                    ProgressBarCaricamentoDati.Value = RecordCorrente
                                    ProgressBarCaricamentoDati.Visible = True
									
									Try
                                        ' Scorre le righe e inserisce dati nella griglia dati
                                        While .Read() And Not (SwRichiestaChiusuraForm)

                                            If Not (SwRichiestaChiusuraForm) Then

                                                ' Messages are pumped on every 30th row counting
                                                ' from row 0, so on rows 0, 30, 60 and so on; a
                                                ' close click can set the flag only during these
                                                ' pumps.
                                                If RecordCorrente Mod 30 = 0 Then
                                                    Application.DoEvents()      ' fa dei refresh solo una volta ogni 30 giri così riesce a chiudere anche con un caricamento in corso
                                                End If

                                                If Not (SwRichiestaChiusuraForm) Then
                                                    ' The Maximum is set again from the saved count on
                                                    ' each row, before Value is advanced below.
                                                    ProgressBarCaricamentoDati.Maximum = ProgressBarMaximumSalvato
                                                    ProgressBarCaricamentoDati.Visible = True
                                                End If

                                                ' A NULL or a value of the wrong type in any of
                                                ' these columns throws and ends the load through the
                                                ' Catch below, keeping the rows already added.
                                                NumeroRiga = .GetInt64(0)
                                                DataRiga = .GetDateTime(1)
												CodiceRiga = CType(.GetByte(2), LanleRixCon.MetodiRemoti.TipoRigaLog)
                                                RigaLog = .GetString(3)
                                                TipoOggetto = CType(.GetByte(4), LanleRixCon.MetodiRemoti.TipoOggettoRigaLog)
                                                NomeOggetto = .GetString(5)
                                                ' Column 6 is the only one read inside its own Try,
                                                ' so a NULL login does not end the load.
                                                Try
                                                    LoginOperatore = .GetString(6)
                                                Catch exc As Exception
                                                    'In caso di errore si imposta un valore non specificato e si continua
                                                    LoginOperatore = "---\---"
                                                End Try

                                                ' The row values reach the grid through the fields
                                                ' set above, not as arguments.
                                                AggiungiRigaTabellaLog()

                                                RecordCorrente = RecordCorrente + 1
                                                If Not (SwRichiestaChiusuraForm) Then ' a sto giro ne esce prima e non mi mette un altro valore sicuramente sbagliato.
                                                    ' Keeps Value within range when more rows come back
                                                    ' than were counted: with 250 counted and 260 read,
                                                    ' the bar stops at 250 and the timer in the title
                                                    ' stops updating.
                                                    If RecordCorrente <= ProgressBarCaricamentoDati.Maximum Then
                                                        ProgressBarCaricamentoDati.Value = RecordCorrente
                                                        ValoreStopWatchAppoggio = Strings.Right("00" & Stopwatch.Elapsed.Minutes, 2)
                                                        ValoreStopWatchAppoggio = ValoreStopWatchAppoggio & ":" & Strings.Right("00" & Stopwatch.Elapsed.Seconds, 2)
                                                        Me.Text = TitoloFinestra_internal & " - " & My.Resources.Resources.Caricamento_in_corso & " (" & ValoreStopWatchAppoggio & ")"
                                                    End If
                                                End If
                                            End If
                                        End While
                                    Catch exc As Exception
                                        ' A read or conversion failure shows its message and keeps
                                        ' the rows already in the grid; the reader is still closed
                                        ' below.
                                        MsgBox(exc.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                                    End Try
                                End If

                                .Close()
                            End With
                        Else
                            MsgBox(DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                        End If
                    End If
                End If

                ' Chiude connessione
                Connessione.Close()

                ' After a close request the title, column sizes and bar are left untouched.
                If Not (SwRichiestaChiusuraForm) Then
                    GrigliaDatiVB.AutoResizeColumns()
                    ' RecordCorrente counts the rows added; with 250 rows the title becomes the
                    ' window title followed by 250 and the lowercased Elementi text in brackets.
                    Me.Text = TitoloFinestra_internal & " (" & RecordCorrente & " " & My.Resources.Resources.Elementi.ToLower & ")"
                    ProgressBarCaricamentoDati.Visible = False
                End If

                Stopwatch.Stop()
            End If

            SwCaricamentoGrigliaDatiInEsecuzione_internal = False
        Else
            MsgBox(My.Resources.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
        End If
    End Sub

    'Inserisce le colonne nella tabella
    Public Sub AggiungiTestataTabellaLog()
        ' The same column objects are reused on each load, and adding one that already belongs to
        ' the grid would throw, so the columns are cleared first.
        GrigliaDatiVB.Columns.Clear()

        ' - DATA_RIGA
        ColonnaData.ValueType = GetType(Date)
        ' The font is built from the grid's font; ORing with Regular, which is zero, keeps the
        ' grid's style unchanged.
        ColonnaData.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ' The date format comes from a global setting, so a change to it shows on the next load.
        ColonnaData.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
        ColonnaData.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        ColonnaData.HeaderText = My.Resources.Resources.Data
        ' The names set on these columns are the keys AggiungiRigaTabellaLog uses to find cells;
        ' renaming one means changing both places.
        ColonnaData.Name = "Data"
        ColonnaData.Visible = True
        ColonnaData.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ' Date, type and message columns sort when the header is clicked; the object and operator
        ' columns cannot be sorted.
        ColonnaData.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaData)

        ' - TIPO_RIGA_LOG
        ColonnaTipoMessaggio.ValueType = GetType(String)
        ColonnaTipoMessaggio.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaTipoMessaggio.DefaultCellStyle.Format = ""
        ColonnaTipoMessaggio.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaTipoMessaggio.HeaderText = My.Resources.Resources.Tipo
        ColonnaTipoMessaggio.Name = "TipoMessaggio"
        ColonnaTipoMessaggio.Visible = True
        ColonnaTipoMessaggio.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaTipoMessaggio.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaTipoMessaggio)

        ' - RIGA_LOG
        ColonnaRigaLog.ValueType = GetType(String)
        ColonnaRigaLog.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaRigaLog.DefaultCellStyle.Format = ""
        ColonnaRigaLog.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaRigaLog.HeaderText = My.Resources.Resources.Messaggio
        ColonnaRigaLog.Name = "RigaLog"
        ColonnaRigaLog.Visible = True
        ColonnaRigaLog.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaRigaLog.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaRigaLog)


        ' - TIPO_OGGETTO / NOME_OGGETTO
        ColonnaOggetto.ValueType = GetType(String)
        ColonnaOggetto.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaOggetto.DefaultCellStyle.Format = ""
        ColonnaOggetto.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaOggetto.HeaderText = My.Resources.Resources.Oggetto
        ColonnaOggetto.Name = "Oggetto"
        ColonnaOggetto.Visible = True
        ColonnaOggetto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaOggetto.SortMode = DataGridViewColumnSortMode.NotSortable
        GrigliaDatiVB.Columns.Add(ColonnaOggetto)

        ' - LOGIN_OPERATORE
        ColonnaOperatore.ValueType = GetType(String)
        ColonnaOperatore.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaOperatore.DefaultCellStyle.Format = ""
        ColonnaOperatore.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaOperatore.HeaderText = My.Resources.Resources.Operatore
        ColonnaOperatore.Name = "LoginOperatore"
        ColonnaOperatore.Visible = True
        ColonnaOperatore.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaOperatore.SortMode = DataGridViewColumnSortMode.NotSortable
        GrigliaDatiVB.Columns.Add(ColonnaOperatore)
    End Sub

    'Inserisce una riga nella tabella
    Public Sub AggiungiRigaTabellaLog()
            ' Adds one row from the current-row fields and does nothing once closing has been
            ' requested. It needs the columns from AggiungiTestataTabellaLog and the icons created
            ' in EseguiLoad.
            If Not (SwRichiestaChiusuraForm) Then

                Dim IndiceRiga As Integer = GrigliaDatiVB.Rows.Add

                Dim RigaGridva As System.Windows.Forms.DataGridViewRow
                RigaGridva = GrigliaDatiVB.Rows(IndiceRiga)

                ' The Tag keeps the row number, object type and name so the menu and double-click
                ' handlers can act on a row without reading its cells.
                Dim OggettoRiga As New OggettoRigaLogLanleRixCon(NumeroRiga, TipoOggetto, NomeOggetto)
                RigaGridva.Tag = OggettoRiga

                Dim Cella As DataGridViewCell

                Cella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns("Data").Index, IndiceRiga)
                Cella.Value = DataRiga

                Cella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns("TipoMessaggio").Index, IndiceRiga)
                Dim CellaTipo As LanleRix.ImageControls.DataGridViewImageAndTextCell = CType(Cella, LanleRix.ImageControls.DataGridViewImageAndTextCell)
                ' A row code outside these three cases leaves the cell with no image and no text.
                Select Case CodiceRiga
                    Case LanleRixCon.MetodiRemoti.TipoRigaLog.TIPO_INFO
                        CellaTipo.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_LOG_INFO)
                        CellaTipo.Testo = My.Resources.Resources.Info
                    Case LanleRixCon.MetodiRemoti.TipoRigaLog.TIPO_WARNING
                        CellaTipo.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_LOG_WARNING)
                        CellaTipo.Testo = My.Resources.Resources.Avviso
                    Case LanleRixCon.MetodiRemoti.TipoRigaLog.TIPO_CRITICAL
                        CellaTipo.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_LOG_ERRORE)
                        CellaTipo.Testo = My.Resources.Resources.Critico
                End Select


                Cella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns("RigaLog").Index, IndiceRiga)
                Cella.Value = RigaLog

                Cella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns("Oggetto").Index, IndiceRiga)
                Dim CellaOggetto As LanleRix.ImageControls.DataGridViewImageAndTextCell = CType(Cella, LanleRix.ImageControls.DataGridViewImageAndTextCell)
                CellaOggetto.Testo = NomeOggetto
                ' Only directories and files get an icon; other object types show just the name.
                Select Case TipoOggetto
                    Case LanleRixCon.MetodiRemoti.TipoOggettoRigaLog.OGGETTO_DIRECTORY
                        CellaOggetto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARTELLA_CONDIVISA_CHIUSA)
                    Case LanleRixCon.MetodiRemoti.TipoOggettoRigaLog.OGGETTO_FILE
                        CellaOggetto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CONTRATTO)
                End Select

                Cella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns("LoginOperatore").Index, IndiceRiga)
                Dim CellaLoginLavoratore As LanleRix.ImageControls.DataGridViewImageAndTextCell = CType(Cella, LanleRix.ImageControls.DataGridViewImageAndTextCell)
                CellaLoginLavoratore.Testo = LoginOperatore
                CellaLoginLavoratore.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_OPERATORE)

                ' Esegue resize 
                If IndiceRiga <= GrigliaDatiVB.FirstDisplayedScrollingRowIndex + GrigliaDatiVB.DisplayedRowCount(False) Then
                    GrigliaDatiVB.AutoResizeColumns()
                End If
            End If
    End Sub

#Region "GrigliaDati"

    ''' <summary>
    ''' Opens the object of the selected row with the shell, with separate error text for folders
    ''' and files. It reads SelectedRows(0), so a row must already be selected, as
    ''' EseguiGrigliaDatiVBCellMouseDown does on click.
    ''' </summary>
    Public Overrides Sub EseguiGrigliaDatiVBCellMouseDoubleClick(sender As Object, e As DataGridViewCellMouseEventArgs)
        MyBase.EseguiGrigliaDatiVBCellMouseDoubleClick(sender, e)

        If e.RowIndex >= 0 Then
            Dim Oggetto As OggettoRigaLogLanleRixCon = CType(GrigliaDatiVB.SelectedRows(0).Tag, OggettoRigaLogLanleRixCon)
            Select Case Oggetto.TipoOggetto
                Case LanleRixCon.MetodiRemoti.TipoOggettoRigaLog.OGGETTO_DIRECTORY
                    Try
                        Process.Start(Oggetto.NomeOggetto)
                    Catch Exc As Exception
                        MsgBox(My.Resources.Resources.Errori_durante_l_apertura_della_cartella_La_cartella_potrebbe_essere_stata_rimossa_o_non_essere_più_accessibile, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                    End Try
                Case LanleRixCon.MetodiRemoti.TipoOggettoRigaLog.OGGETTO_FILE
                    Try
                        Process.Start(Oggetto.NomeOggetto)
                    Catch Exc As Exception
                        MsgBox(My.Resources.Resources.Errori_durante_l_apertura_del_file_Il_file_potrebbe_essere_stato_rimosso_o_non_essere_più_accessibile, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                    End Try
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Selects the clicked row and sets the menu to match; opening is disabled for rows with no
    ''' object. A click on the header row, index -1, leaves only refresh and clear-all enabled.
    ''' </summary>
    Public Overrides Sub EseguiGrigliaDatiVBCellMouseDown(sender As Object, e As DataGridViewCellMouseEventArgs)
        MyBase.EseguiGrigliaDatiVBCellMouseDown(sender, e)

        Me.Select()

        If e.RowIndex >= 0 Then
            GrigliaDatiVB.Rows(e.RowIndex).Selected = True
            Dim Oggetto As OggettoRigaLogLanleRixCon = CType(GrigliaDatiVB.Rows(e.RowIndex).Tag, OggettoRigaLogLanleRixCon)
            MenuStripLanleRixConApriOggetto.Visible = True
            If Oggetto.TipoOggetto = LanleRixCon.MetodiRemoti.TipoOggettoRigaLog.NESSUN_OGGETTO Then
                MenuStripLanleRixConApriOggetto.Enabled = False
            Else
                MenuStripLanleRixConApriOggetto.Enabled = True
            End If
            MenuStripLanleRixConAggiorna.Enabled = True
            MenuStripLanleRixConFiller1.Enabled = True
            MenuStripLanleRixConCancellaLog.Enabled = True
        Else
            MenuStripLanleRixConApriOggetto.Enabled = False
            MenuStripLanleRixConAggiorna.Enabled = True
            MenuStripLanleRixConFiller1.Enabled = False
            MenuStripLanleRixConCancellaLog.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' GetChildAtPoint looks for a child control, such as a scroll bar, at the clicked point; when
    ''' there is none the menu is set as for a click outside the rows.
    ''' </summary>
    Public Overrides Sub EseguiGrigliaDatiVBMouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs)
        MyBase.EseguiGrigliaDatiVBMouseDown(sender, e)

        'Trovo il punto in cui ho cliccato
        Dim P As Point
        P.X = e.X
        P.Y = e.Y

        'Prelevo il controllo nel punto cliccato
        Dim Hti As Control = GrigliaDatiVB.GetChildAtPoint(P)

        If Hti Is Nothing Then
            MenuStripLanleRixConApriOggetto.Enabled = False
            MenuStripLanleRixConAggiorna.Enabled = True
            MenuStripLanleRixConFiller1.Enabled = False
            MenuStripLanleRixConCancellaLog.Enabled = True
        End If

    End Sub

    Public Function LeggiTipoLoggingConnettoreLanleRix(ByRef TipoLogging As LanleRixCon.MetodiRemoti.TipoLogging, GUIDConnettore As Guid, ServerSQL As String, DataBase As String, ServerConnettore As String) As LanleRixCon.MetodiRemoti.ReturnGestioneTipoLogging
        ' This local instance only supplies its type to Activator.GetObject; the variable is then
        ' replaced by the remote proxy.
        Dim LanleRixConMetodiRemoti As New LanleRixCon.MetodiRemoti.Metodi()
        Dim UrlTerzaStringa As String
        Dim Porta As Integer

        Porta = LanleRix.Forms.ModuloFunzioni.LeggiConfigurazionePortaDelConnettore350(GUIDConnettore, ServerSQL, DataBase, ConnectionTimeOut_internal, ServerConnettore)
        ' A port of -1 returns LETTURA_TIPO_LOGGING_FALLITA without contacting the connector.
        If Porta <> -1 Then
            UrlTerzaStringa = "tcp://" + NomeServerConnettore + ":" + CStr(Porta) + "/Metodi"
            LanleRixConMetodiRemoti = DirectCast(Activator.GetObject(LanleRixConMetodiRemoti.GetType(), UrlTerzaStringa), LanleRixCon.MetodiRemoti.Metodi)
            If LanleRixConMetodiRemoti Is Nothing Then
                Return LanleRixCon.MetodiRemoti.ReturnGestioneTipoLogging.LETTURA_CHIAVE_CONNETTORE_FALLITA
            Else
                Try
                    ' GetObject only builds a proxy, so an unreachable host or a remoting error
                    ' shows up on this first call and is mapped to LETTURA_TIPO_LOGGING_FALLITA.
                    Return LanleRixConMetodiRemoti.LeggiTipoLogging(TipoLogging, GiorniCancellazioneLog)
                Catch e As Exception
                    Return LanleRixCon.MetodiRemoti.ReturnGestioneTipoLogging.LETTURA_TIPO_LOGGING_FALLITA
                End Try
            End If
        Else
            Return LanleRixCon.MetodiRemoti.ReturnGestioneTipoLogging.LETTURA_TIPO_LOGGING_FALLITA
        End If
    End Function

    ''' <summary>
    ''' Same action as a double-click, from the context menu; the item is enabled only when the
    ''' clicked row has an object.
    ''' </summary>
    Private Sub MenuStripLanleRixConApriOggetto_Click(sender As System.Object, e As System.EventArgs) Handles MenuStripLanleRixConApriOggetto.Click
        Dim Oggetto As OggettoRigaLogLanleRixCon = CType(GrigliaDatiVB.SelectedRows(0).Tag, OggettoRigaLogLanleRixCon)
        Select Case Oggetto.TipoOggetto
            Case LanleRixCon.MetodiRemoti.TipoOggettoRigaLog.OGGETTO_DIRECTORY
                Try
                    Process.Start(Oggetto.NomeOggetto)
                Catch Exc As Exception
                    MsgBox(My.Resources.Resources.Errori_durante_l_apertura_della_cartella_La_cartella_potrebbe_essere_stata_rimossa_o_non_essere_più_accessibile, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                End Try
            Case LanleRixCon.MetodiRemoti.TipoOggettoRigaLog.OGGETTO_FILE
                Try
                    Process.Start(Oggetto.NomeOggetto)
                Catch Exc As Exception
                    MsgBox(My.Resources.Resources.Errori_durante_l_apertura_del_file_Il_file_potrebbe_essere_stato_rimosso_o_non_essere_più_accessibile, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                End Try
        End Select
    End Sub

    Private Sub MenuStripLanleRixConAggiorna_Click(sender As System.Object, e As System.EventArgs) Handles MenuStripLanleRixConAggiorna.Click
        ' The new count also becomes the saved range of the bar before reloading.
        ValoreRitornoLetturaTipoLogging = LeggiTipoLoggingConnettoreLanleRix(TipoLogging, GUIDConnettoreInterno, NomeServer_internal, NomeDataBase_internal, NomeServerConnettore)

        ' Repeats the logging-mode check from ShowNoDialogConDati, so a mode changed on the
        ' connector since opening is reported again.
        If ValoreRitornoLetturaTipoLogging = LanleRixCon.MetodiRemoti.ReturnGestioneTipoLogging.LETTURA_TIPO_LOGGING_ESEGUITA Then
            Select Case TipoLogging
                Case LanleRixCon.MetodiRemoti.TipoLogging.TIPO_CRITICAL_SQL
                Case LanleRixCon.MetodiRemoti.TipoLogging.TIPO_CRITICAL_SYSTEM
                    MsgBox(My.Resources.Resources.Il_tipo_di_controllo_è_impostato_per_non_usare_il_server_SQL_ma_solo_il_log_di_sistema_del_server_che_gestisce_il_connettore_Il_log_potrebbe_non_contenere_le_informazioni_richieste_Per_leggere_le_informazioni_del_log_utilizzare_la_console_Gestione_computer_del_server_che_gestisce_il_connettore, MsgBoxStyle.Exclamation, My.Resources.Resources.Attenzione)
                Case LanleRixCon.MetodiRemoti.TipoLogging.TIPO_CRITICAL_SQL_SYSTEM
                    MsgBox(My.Resources.Resources.Il_tipo_di_controllo_è_impostato_per_non_usare_il_server_SQL_ma_solo_il_log_di_sistema_del_server_che_gestisce_il_connettore_Il_log_potrebbe_non_contenere_le_informazioni_richieste_Per_leggere_le_informazioni_del_log_utilizzare_la_console_Gestione_computer_del_server_che_gestisce_il_connettore, MsgBoxStyle.Exclamation, My.Resources.Resources.Attenzione)
                Case LanleRixCon.MetodiRemoti.TipoLogging.TIPO_INFO_WARNING_CRITICAL_SYSTEM
                    MsgBox(My.Resources.Resources.Il_tipo_di_controllo_è_impostato_per_non_usare_il_server_SQL_ma_solo_il_log_di_sistema_del_server_che_gestisce_il_connettore_Il_log_potrebbe_non_contenere_le_informazioni_richieste_Per_leggere_le_informazioni_del_log_utilizzare_la_console_Gestione_computer_del_server_che_gestisce_il_connettore, MsgBoxStyle.Exclamation, My.Resources.Resources.Attenzione)
            End Select
        Else
            MsgBox(My.Resources.Resources.Impossibile_leggere_il_tipo_di_controllo_utilizzato_dal_connettore_Impossibile_determinare_se_venga_utilizzato_il_log_di_sistema_o_sql_server_o_entrambi_per_la_registrazione_delle_operazioni_del_connettore, MsgBoxStyle.Exclamation, My.Resources.Resources.Attenzione)
        End If

        ' Legge numero record presenti
        NumeroRecord = CalcolaNumeroRecord()
        ' When the count fails the grid keeps its current rows and no reload starts.
        If NumeroRecord <> -1 Then
            ProgressBarCaricamentoDati.Maximum = NumeroRecord
            ProgressBarMaximumSalvato = NumeroRecord
            CaricaTabellaLogAsincrona()
        End If
    End Sub

    ''' <summary>
    ''' Asks for confirmation, deletes all log rows through the stored-procedure wrapper, reports
    ''' the outcome, then recounts and reloads the grid.
    ''' </summary>
    Private Sub MenuStripLanleRixConCancellaLog_Click(sender As System.Object, e As System.EventArgs) Handles MenuStripLanleRixConCancellaLog.Click
        Dim SPlocale As New LanleRix.StoredProcedures.SP(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal)
        ' Cancella tutti i log

        If MsgBox(My.Resources.Resources.Confermi_l_eliminazione_di_tutte_le_righe_del_log, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Resources.Attenzione) = MsgBoxResult.Yes Then
            ' The wait cursor on the main MDI window covers the synchronous delete and is restored
            ' before any message box.
            FinestraMDIMain_global.Cursor = Cursors.WaitCursor

            SPlocale.SPConnettoreEliminaLog(NomeServer_internal, NomeDataBase_internal, False, SPlocale.GUID_LOGIXCON, "", NomeServerConnettore, 0, My.Resources.Resources.Il_log_è_stato_cancellato)

            FinestraMDIMain_global.Cursor = Cursors.Default

            ' The recount and reload below run whether or not the delete succeeded.
            If SPlocale.ErroreProcedura Then
                MsgBox(SPlocale.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            Else
                MsgBox(My.Resources.Resources.Il_log_del_connettore_è_stato_cancellato_correttamente, MsgBoxStyle.Information, My.Resources.Resources.Attenzione)
            End If

            ' Legge numero record presenti
            NumeroRecord = CalcolaNumeroRecord()
            If NumeroRecord <> -1 Then
                ProgressBarCaricamentoDati.Maximum = NumeroRecord
                ProgressBarMaximumSalvato = NumeroRecord
                CaricaTabellaLogAsincrona()
            End If
        End If
    End Sub
#End Region

#End Region

    Private Sub FormElencoLogConnettoreLanleRix_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        GlobalizzaControlli()
    End Sub

    ''' <summary>
    ''' Sets the context-menu captions from the resources; the filler item gets no caption here.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        'menu context
        MenuStripLanleRixConApriOggetto.Text = My.Resources.Resources.Apri_oggetto
        MenuStripLanleRixConAggiorna.Text = My.Resources.Resources.Aggiorna
        MenuStripLanleRixConCancellaLog.Text = My.Resources.Resources.Cancella_tutto

    End Sub

End Class
