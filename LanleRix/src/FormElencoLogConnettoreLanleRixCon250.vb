Imports System.Data.SqlClient
Imports LanleRix.Registry
Imports LanleRix.Forms
Imports LanleRix.Forms.FormElencoLog
Imports LanleRix.IconeHardware

''' <summary>
''' MDI child that lists the connector log rows from SQL Server. It counts them first to size the
''' shared progress bar, then fills the grid while keeping the UI responsive with DoEvents.
''' </summary>
Public Class FormElencoLogConnettoreLanleRixCon250

    Inherits LanleRix.FormMDIChildGenerico

    Private TitoloFinestra As String = ""
    Private StringaCountSQL As String
    Private StringaQuerySQL As String = ""
    Private NomeServerConnettore As String
    Private NomeServizioNT As String
    ''' <summary>
    ''' Holds the result of the count query, or -1 when it failed.
    ''' </summary>
    Private NumeroRecord As Long
    ''' <summary>
    ''' These fields carry one log row from the reader to AggiungiRigaTabellaLog.
    ''' </summary>
    Private NumeroRiga As Long
    Private DataRiga As Date
    Private CodiceRiga As LanleRixCon.MetodiRemoti.TipoRigaLog
    Private RigaLog As String
    Private TipoOggetto As LanleRixCon.MetodiRemoti.TipoOggettoRigaLog
    Private NomeOggetto As String
    Private LoginOperatore As String
    Private GiorniCancellazioneLog As Integer
    Private ColonnaData As New System.Windows.Forms.DataGridViewTextBoxColumn()
    Private ColonnaTipoMessaggio As New LanleRix.ImageControls.DataGridViewImageAndTextColumn()
    Private ColonnaRigaLog As New System.Windows.Forms.DataGridViewTextBoxColumn()
    Private ColonnaOggetto As New LanleRix.ImageControls.DataGridViewImageAndTextColumn()
    Private ColonnaOperatore As New LanleRix.ImageControls.DataGridViewImageAndTextColumn()
    Private TipoLogging As LanleRixCon.MetodiRemoti.TipoLogging
    Private ValoreRitornoLetturaTipoLogging As LanleRixCon.MetodiRemoti.ReturnGestioneTipoLogging
    Private ProgressBarCaricamentoDati As ProgressBar
    ''' <summary>
    ''' Copy of the progress bar maximum, reapplied on every row of the load loop.
    ''' </summary>
    Private ProgressBarMaximumSalvato As Integer = 0
    ''' <summary>
    ''' Set by EseguiClosing and polled by every loop that calls DoEvents.
    ''' </summary>
    Private SwRichiestaChiusuraForm As Boolean = False
    Private Icone As LanleRix.IconeHardware.Icone

    Public Function ShowNoDialogConDati(ByVal ServerSQL As String, ByVal DataBase As String, ByVal ConnTimeOut As Short, _
                                        ByVal ServerConnettore As String, ByVal ServizioNT As String, _
                                        ByVal StringaCount As String, ByVal StringaQuery As String, _
                                        ByRef ProgressBarCaricamento As ProgressBar, _
                                        ByVal Titolo As String) As Boolean

        Dim Sp As New LanleRix.StoredProcedures.SP(ConnTimeOut)

        ' A second call while a load is running is refused, because the fields below are shared by
        ' the running load.
        If Not Me.SwCaricamentoGrigliaDatiInEsecuzione_internal Then

            Me.NomeServer_internal = ServerSQL
            Me.NomeDataBase_internal = DataBase
            Me.ConnectionTimeOut_internal = ConnTimeOut
            Me.VersioneDataBase_internal = Sp.VersioneRidottaDatabase(Me.NomeServer, Me.NomeDataBase)
            Me.NomeServerConnettore = ServerConnettore
            Me.NomeServizioNT = ServizioNT
            Me.StringaCountSQL = StringaCount
            Me.StringaQuerySQL = StringaQuery
            Me.ProgressBarCaricamentoDati = ProgressBarCaricamento
            Me.TitoloFinestra = Titolo

            Me.Text = My.Resources.Log_eventi_di_LanleRix_Connector & " - " & My.Resources.Caricamento_in_corso

            ' The logging type is read from the connector through remoting. Loading continues
            ' whatever the outcome, and the result only decides which warning is shown.
            Me.ValoreRitornoLetturaTipoLogging = Me.LeggiTipoLoggingConnettoreLanleRix(Me.TipoLogging, Me.NomeServer, Me.NomeDataBase, Me.NomeServerConnettore, Me.NomeServizioNT)

            ' TipoLogging values not listed in the Select show no message.
            If Me.ValoreRitornoLetturaTipoLogging = LanleRixCon.MetodiRemoti.ReturnGestioneTipoLogging.LETTURA_TIPO_LOGGING_ESEGUITA Then
                'Il tipo di logging è stato letto correttamente
                Select Case Me.TipoLogging

                    Case LanleRixCon.MetodiRemoti.TipoLogging.TIPO_CRITICAL_SYSTEM
                        MsgBox(My.Resources.Il_tipo_di_controllo_è_impostato_per_non_usare_il_server_SQL_ma_solo_il_log_di_sistema_del_server_che_gestisce_il_connettore_Il_log_potrebbe_non_contenere_le_informazioni_richieste_Per_leggere_le_informazioni_del_log_utilizzare_la_console_Gestione_computer_del_server_che_gestisce_il_connettore, MsgBoxStyle.Exclamation, My.Resources.Attenzione)

                    Case LanleRixCon.MetodiRemoti.TipoLogging.TIPO_WARNING_CRITICAL_SYSTEM
                        MsgBox(My.Resources.Il_tipo_di_controllo_è_impostato_per_non_usare_il_server_SQL_ma_solo_il_log_di_sistema_del_server_che_gestisce_il_connettore_Il_log_potrebbe_non_contenere_le_informazioni_richieste_Per_leggere_le_informazioni_del_log_utilizzare_la_console_Gestione_computer_del_server_che_gestisce_il_connettore, MsgBoxStyle.Exclamation, My.Resources.Attenzione)

                    Case LanleRixCon.MetodiRemoti.TipoLogging.TIPO_INFO_WARNING_CRITICAL_SYSTEM

                        MsgBox(My.Resources.Il_tipo_di_controllo_è_impostato_per_non_usare_il_server_SQL_ma_solo_il_log_di_sistema_del_server_che_gestisce_il_connettore_Il_log_potrebbe_non_contenere_le_informazioni_richieste_Per_leggere_le_informazioni_del_log_utilizzare_la_console_Gestione_computer_del_server_che_gestisce_il_connettore, MsgBoxStyle.Exclamation, My.Resources.Attenzione)

                End Select

            Else
                'Il tipo di logging non è stato letto correttamente
                MsgBox(My.Resources.Impossibile_leggere_il_tipo_di_controllo_utilizzato_dal_connettore_Impossibile_determinare_se_venga_utilizzato_il_log_di_sistema_o_sql_server_o_entrambi_per_la_registrazione_delle_operazioni_del_connettore, MsgBoxStyle.Exclamation, My.Resources.Attenzione)

            End If

            ' -1 means the count query failed. In that case the form is not shown and the caller
            ' gets False.
            Me.NumeroRecord = Me.CalcolaNumeroRecord()

            If Me.NumeroRecord <> -1 Then
                ' NumeroRecord comes from GetInt32, so it always fits the Integer Maximum. The
                ' same value is saved so that the load loop can restore it.
                Me.ProgressBarCaricamentoDati.Maximum = NumeroRecord
                Me.ProgressBarMaximumSalvato = NumeroRecord
                ' Show raises Load the first time, and GlobalizzaControlli then replaces the
                ' loading title set above with the plain Log_eventi text.
                MyBase.Show()
                Return True

            Else
                Return False

            End If

        Else
            MsgBox(My.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Return False

        End If

    End Function

    Public Overrides Sub EseguiLoad()

        MyBase.EseguiLoad()
        Me.Tag = TipoMDIChild.CONNETTORI_LANLERIX_LOG

        Me.CalcolaDimensioniInizialiFinestra()

        Me.Icone = New LanleRix.IconeHardware.Icone()

        GrigliaDatiVB.ContextMenuStrip = Me.ContextMenuStripLanleRixCon

        ' Users cannot drag columns into a different order.
        GrigliaDatiVB.AllowUserToOrderColumns = False

        ' The grid starts empty. Its columns are rebuilt by AggiungiTestataTabellaLog on every
        ' load.
        GrigliaDatiVB.Rows.Clear()
        GrigliaDatiVB.Columns.Clear()

        GrigliaDatiVB.Visible = True

    End Sub

    Public Overrides Sub EseguiClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)

        MyBase.EseguiClosing(sender, e)

        'Se sto chiedendo questo evento, significa che sto chiudendo la form
        'oppure l'applicazione
        Me.SwRichiestaChiusuraForm = True

        'Non sto aspettando che vengano letti tutti i record
        'quindi non sono in esecuzione, azzero la ProgressBar
        Me.ProgressBarCaricamentoDati.Value = 0
        Me.ProgressBarCaricamentoDati.Visible = False

    End Sub

    'Resetta, inizializza e calcola il numero di record
    Private Function CalcolaNumeroRecord() As Long

        Dim SPStoredProcedure As New LanleRix.StoredProcedures.SP(Me.ConnectionTimeOut_internal)
        ' The connection string comes from StringaConnessioneAsincrona because the command below
        ' runs with BeginExecuteReader.
        Dim ConnessioneSQL As New SqlConnection(SPStoredProcedure.StringaConnessioneAsincrona(Me.NomeServer, Me.NomeDataBase))
        Dim ComandoSQL As SqlCommand

        Dim RichiestaAsincrona As IAsyncResult

        Dim ReaderSQL As SqlDataReader = Nothing
        Dim SwErroreConnessione As Boolean, SwErroreRecord As Boolean
        Dim DescrizioneErrore As String
        Dim NumeroRec As Long

        Try
            'Tento una connessione al DB
            ConnessioneSQL.Open()

        Catch ex As Exception
            SwErroreConnessione = True
            SwErroreRecord = True
            DescrizioneErrore = ex.Message
            MsgBox(DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)

        End Try

        'Se non ci sono stati errori durante la connessione
        'allora comincio a caricare
        If SwErroreConnessione = False Then

            ComandoSQL = New SqlCommand(Me.StringaCountSQL, ConnessioneSQL)

            '****************************************************
            'INIZIO PARTE ASINCRONA
            'Eseguo asincronamente la chiamata e chiedo un ritono di tipo IasysResult
            Try
                RichiestaAsincrona = ComandoSQL.BeginExecuteReader()

            Catch ex As Exception
                SwErroreConnessione = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)

            End Try

            'FINE PARTE ASINCRONA
            'In attesa di ricezione dei dati, rinfresco la UI per
            'far vedere all'utente che il programma è vivo
            If SwErroreConnessione = False Then

                ' The UI thread polls until the count completes. Messages keep being pumped
                ' meanwhile, so user input can run inside this wait.
                While Not RichiestaAsincrona.IsCompleted
                    Application.DoEvents()

                End While

                Try
                    'Richiedo alla query di ottenere le informazioni (esecuzione)
                    ReaderSQL = ComandoSQL.EndExecuteReader(RichiestaAsincrona)

                Catch ex As Exception
                    SwErroreRecord = True
                    DescrizioneErrore = ex.Message
                    MsgBox(DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)

                End Try

                If SwErroreRecord = False Then

                    With ReaderSQL

                        If .HasRows() Then
                            'Prendo il valore della prima riga prima colonna
                            'e lo assegno alla variabile
                            .Read()
                            ' The count query must return an int in the first column of its first
                            ' row. A bigint there would make GetInt32 throw. An empty result
                            ' counts as 0.
                            NumeroRec = .GetInt32(0)

                        Else
                            NumeroRec = 0

                        End If

                        ' The reader is closed before the connection, because the connection
                        ' cannot be reused while a reader is open on it.
                        .Close()

                    End With

                End If

            End If

            ConnessioneSQL.Close()

        End If

        ' A failure in Open or EndExecuteReader yields -1. When BeginExecuteReader fails, the
        ' function returns the default 0 instead.
        If SwErroreRecord = False Then
            Return NumeroRec

        Else
            Return -1

        End If

    End Function

    ''' <summary>
    ''' Runs StringaQuerySQL and adds one grid row per record. It stops early when the form is
    ''' closing, and always clears SwCaricamentoGrigliaDatiInEsecuzione when done.
    ''' </summary>
    Public Sub CaricaTabellaLogAsincrona()

        Dim ConnessioneSQL As SqlConnection = Nothing
        Dim ComandoSQL As SqlCommand = Nothing
        Dim ReaderSQL As SqlDataReader = Nothing
        Dim SwErroreConnessione As Boolean, SwErroreRecord As Boolean
        Dim DescrizioneErrore As String = ""
        Dim NumeroRecLetto As Long
        Dim SPStoredProcedure As New LanleRix.StoredProcedures.SP(Me.ConnectionTimeOut_internal)
        Dim Cronometro As New System.Diagnostics.Stopwatch()
        Dim RichiestaAsincrona As IAsyncResult
        Dim DescrizioneTempoTrascorso As String = ""

        If Not Me.SwCaricamentoGrigliaDatiInEsecuzione_internal Then
            'Setto il semaforo che sto caricando la griglia
            'dati, cosi non posso ricercare le operazioni
            Me.SwCaricamentoGrigliaDatiInEsecuzione_internal = True

            ' Old rows are removed before the header rebuild, which clears the columns.
            Me.GrigliaDatiVB.Rows.Clear()

            'Aggiungo la riga testata della tabella
            Me.AggiungiTestataTabellaLog()

            'Definisco la connessione SQL
            ConnessioneSQL = New SqlConnection(SPStoredProcedure.StringaConnessioneAsincrona(Me.NomeServer, Me.NomeDataBase))

            Try
                'Tento una connessione al DB
                ConnessioneSQL.Open()

            Catch ex As Exception
                SwErroreConnessione = True
                DescrizioneErrore = ex.Message
                MsgBox(DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)

            End Try

            'Definisco il comando SQL
            If SwErroreConnessione = False Then

                ComandoSQL = New SqlCommand(Me.StringaQuerySQL, ConnessioneSQL)

                'Imposto il TimeOut della connessione in modo infinito
                'ho creato una connesisone asincrona, quindi non ha 
                'senso avere un timeout
                ComandoSQL.CommandTimeout = 0

                '****************************************************
                'INIZIO PARTE ASINCRONA
                'Eseguo asincronamente la chiamata e chiedo un ritono di tipo IsyaResult
                Try
                    RichiestaAsincrona = ComandoSQL.BeginExecuteReader()

                Catch ex As Exception
                    SwErroreConnessione = True
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)

                End Try

                'FINE PARTE ASINCRONA
                'In attesa di ricezione dei dati, rinfresco la UI per
                'far vedere all'utente che il programma è vivo
                If SwErroreConnessione = False Then

                    Application.DoEvents()
                    Me.Text = My.Resources.Log_eventi_di_LanleRix_Connector + " - " + My.Resources.Caricamento_in_corso

                    ' The stopwatch starts after the query is sent, so the time shown covers both
                    ' the wait and the reading.
                    Cronometro.Start()

                    'Non esco dal loop finchè SQL Server ha finito di restituire le righe
                    'oppure se l'utente interrompe il caricamento
                    'Nel loop stampo sulla narrativa il messaggio che sta caricando
                    'dati e il tempo che è trascorso dall'inizio del caricamento
                    While Not RichiestaAsincrona.IsCompleted And Not Me.SwRichiestaChiusuraForm
                        ' The title refreshes, and DoEvents runs, only when the elapsed
                        ' milliseconds are an exact multiple of 500. For example, the check passes
                        ' at 1000 ms but not at 1001 ms. Between those ticks the loop spins
                        ' without pumping messages.
                        If Cronometro.ElapsedMilliseconds Mod 500 = 0 Then
                            'Per rendere meno pesante l'overhead dovuto al refresh della
                            'form (ogni 500 millisecondi) rinfresco conta minuti/secondi
                            'passati dall'inizio
                            DescrizioneTempoTrascorso = Microsoft.VisualBasic.Right("00" & Cronometro.Elapsed.Minutes, 2)
                            DescrizioneTempoTrascorso &= ":"
                            DescrizioneTempoTrascorso &= Microsoft.VisualBasic.Right("00" & Cronometro.Elapsed.Seconds, 2)

                            Me.Text = My.Resources.Log_eventi_di_LanleRix_Connector + " - " + My.Resources.Caricamento_in_corso + " (" & DescrizioneTempoTrascorso & ")"
                            'In attesa di ricezione dei dati, rinfresco la UI per
                            'far vedere all'utente che il programma è vivo
                            Application.DoEvents()

                        End If

                    End While

                    'L'utente non ha richiesto la chiusura della form
                    'e non faccio altre richieste al DB
                    If Me.SwRichiestaChiusuraForm = False Then
                        'Richiedo alla query di ottenere le informazioni (esecuzione)

                        Try
                            ReaderSQL = ComandoSQL.EndExecuteReader(RichiestaAsincrona)

                        Catch ex As Exception
                            SwErroreRecord = True
                            DescrizioneErrore = ex.Message

                        End Try

                        If SwErroreRecord = False Then

                            With ReaderSQL

                                If .HasRows() Then
                                    'Inizializzo contatore
                                    NumeroRecLetto = 0
                                    'Resetto l'elemento della progressbar
                                    Me.ProgressBarCaricamentoDati.Value = NumeroRecLetto
                                    'Visualizzo la progressbar
                                    Me.ProgressBarCaricamentoDati.Visible = True
                                    ' Any error while reading ends the loop with a message. The
                                    ' rows already added stay in the grid, and the reader is still
                                    ' closed below.
                                    Try
                                        'Finchè il reader punta su un record fai
                                        While .Read() And Not Me.SwRichiestaChiusuraForm
                                            'Controllo che l'utente non abbia richiesto la chiusura
                                            'della form
                                            If Not Me.SwRichiestaChiusuraForm Then
                                                'Ogni 30 record faccio passare eventi
                                                If NumeroRecLetto Mod 30 = 0 Then
                                                    Application.DoEvents()

                                                End If

                                                If Not Me.SwRichiestaChiusuraForm Then

                                                    'Ogni iterazione devo rivalorizzare il massimo della ProgressBar perchè se
                                                    'l'utente effettua due volte il caricamento della tabella è necessario

                                                    'Richiamo, perchè essendo un processo asincrono mentre chiudevo la griglia dicendo non siamo più in carico
                                                    'e immettevo il max della progress dell'altra qualcun'altro reimmetteva il max attuale causando una 
                                                    'exception di invalidoperation su progresbar max minore del valore
                                                    Me.ProgressBarCaricamentoDati.Maximum = Me.ProgressBarMaximumSalvato
                                                    Me.ProgressBarCaricamentoDati.Visible = True

                                                End If

                                                ' The query must return columns in this order and
                                                ' type: 0 bigint, 1 datetime, 2 tinyint, 3 string, 4
                                                ' tinyint, 5 string. A NULL in any of them throws
                                                ' and is caught by the outer Try, which ends the
                                                ' load after the rows already added.
                                                Me.NumeroRiga = .GetInt64(0)
                                                Me.DataRiga = .GetDateTime(1)
                                                Me.CodiceRiga = .GetByte(2)
                                                Me.RigaLog = .GetString(3)
                                                Me.TipoOggetto = .GetByte(4)
                                                Me.NomeOggetto = .GetString(5)

                                                Try
                                                    'La prima volta che XCon attiva un operatore che non esiste,
                                                    'puo' essere che non sia ancora stato registrato sul
                                                    'database di configurazione e quindi puo' capitare che il
                                                    'OID dell'operatore (riga del log) non sia presente nella
                                                    'tabella di controllo LanleRixCon.Operatori 
                                                    Me.LoginOperatore = .GetString(6)

                                                Catch ex As Exception
                                                    Me.LoginOperatore = "---" & ChrW(92) & "---"

                                                End Try

                                                ' AggiungiRigaTabellaLog reads the fields just
                                                ' assigned above, so they must all be set before
                                                ' this call.
                                                Me.AggiungiRigaTabellaLog()

                                                NumeroRecLetto = NumeroRecLetto + 1
                                                'Controllo che l'utente non abbia richiesto la chiusura
                                                'della form e poi rinfresco la ProgressBar (MODALITA' ASINCRONA)
                                                If Not Me.SwRichiestaChiusuraForm AndAlso NumeroRecLetto <= Me.ProgressBarCaricamentoDati.Maximum Then

                                                    Me.ProgressBarCaricamentoDati.Value = NumeroRecLetto

                                                    'Rinfresco la narrativa della form (minuti e secondi
                                                    'dall'inizio del caricamento)
                                                    DescrizioneTempoTrascorso = Microsoft.VisualBasic.Right("00" & Cronometro.Elapsed.Minutes, 2)
                                                    DescrizioneTempoTrascorso &= ":"
                                                    DescrizioneTempoTrascorso &= Microsoft.VisualBasic.Right("00" & Cronometro.Elapsed.Seconds, 2)

                                                    Me.Text = My.Resources.Log_eventi_di_LanleRix_Connector + " - " + My.Resources.Caricamento_in_corso + " (" & DescrizioneTempoTrascorso & ")"

                                                End If

                                            End If

                                        End While

                                    Catch ex As Exception
                                        MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)

                                    End Try

                                End If

                                .Close()

                            End With

                        Else
                            MsgBox(DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)

                        End If

                    End If

                End If

                'Chiudo la connessione
                ConnessioneSQL.Close()

                'Lancio una richiesta di resize delle colonne
                'solo se l'utente non ha chiuso la form
                If Me.SwRichiestaChiusuraForm = False Then
                    ' The grid is not touched when a close was requested, because the form is
                    ' being torn down.
                    Me.GrigliaDatiVB.AutoResizeColumns()

                    ' The count shown is the number of rows actually read. It can differ from
                    ' NumeroRecord if the table changed between the two queries.
                    Me.Text = My.Resources.Log_eventi_di_LanleRix_Connector & " (" & NumeroRecLetto & " " & My.Resources.Elementi.ToLower() & ")"

                    'Rendo invisibile la progress bar
                    Me.ProgressBarCaricamentoDati.Visible = False

                End If

                Cronometro.Stop()

            End If

            ' The flag is cleared even after a connection or query failure, so a later refresh can
            ' start.
            Me.SwCaricamentoGrigliaDatiInEsecuzione_internal = False

        Else
            MsgBox(My.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, MsgBoxStyle.Critical, My.Resources.Attenzione)

        End If

    End Sub

    ''' <summary>
    ''' The five column objects are fields reused on every load. A column cannot be added while it
    ''' still belongs to a grid, so Columns.Clear must run before the Add calls.
    ''' </summary>
    Public Sub AggiungiTestataTabellaLog()

        'Creo le colonne della griglia
        Me.GrigliaDatiVB.Columns.Clear()

        '-----------------------------------
        'Creo la colonna DATA e la aggiungo alla collection
        Me.ColonnaData.ValueType = Date.Now.GetType()
        ' FontStyle.Regular is 0, so the Or leaves the grid's style unchanged. For example, Bold
        ' Or Regular is still Bold.
        Me.ColonnaData.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        Me.ColonnaData.DefaultCellStyle.Format = ModuloInizio.ChiaviRegistro_public.FormatoDataOraBreve
        Me.ColonnaData.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        Me.ColonnaData.HeaderText = My.Resources.Data
        ' These names are the keys that AggiungiRigaTabellaLog uses in GrigliaDatiVB.Item, so
        ' renaming one breaks the row filling.
        Me.ColonnaData.Name = "Data"
        Me.ColonnaData.Visible = True
        Me.ColonnaData.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        Me.ColonnaData.SortMode = DataGridViewColumnSortMode.Automatic

        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaData)

        '-----------------------------------------------
        'Creo la colonna TIPO e la aggiungo alla collection
        Me.ColonnaTipoMessaggio.ValueType = "".GetType()
        Me.ColonnaTipoMessaggio.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        Me.ColonnaTipoMessaggio.DefaultCellStyle.Format = ""
        Me.ColonnaTipoMessaggio.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        Me.ColonnaTipoMessaggio.HeaderText = My.Resources.Tipo
        Me.ColonnaTipoMessaggio.Name = "TipoMessaggio"
        Me.ColonnaTipoMessaggio.Visible = True
        'Setto AutoSizeMode su Notset
        Me.ColonnaTipoMessaggio.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        Me.ColonnaTipoMessaggio.SortMode = DataGridViewColumnSortMode.Automatic

        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaTipoMessaggio)

        '-----------------------------------------------
        'Creo la colonna MESSAGGIO e la aggiungo alla collection
        Me.ColonnaRigaLog.ValueType = "".GetType()
        Me.ColonnaRigaLog.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        Me.ColonnaRigaLog.DefaultCellStyle.Format = ""
        Me.ColonnaRigaLog.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        Me.ColonnaRigaLog.HeaderText = My.Resources.Messaggio
        Me.ColonnaRigaLog.Name = "RigaLog"
        Me.ColonnaRigaLog.Visible = True
        'Setto AutoSizeMode su Notset
        Me.ColonnaRigaLog.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        Me.ColonnaRigaLog.SortMode = DataGridViewColumnSortMode.Automatic

        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaRigaLog)

        '-----------------------------------------------
        'Creo la colonna OGGETTO e la aggiungo alla collection
        Me.ColonnaOggetto.ValueType = "".GetType()
        Me.ColonnaOggetto.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        Me.ColonnaOggetto.DefaultCellStyle.Format = ""
        Me.ColonnaOggetto.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        Me.ColonnaOggetto.HeaderText = My.Resources.Oggetto
        Me.ColonnaOggetto.Name = "Oggetto"
        Me.ColonnaOggetto.Visible = True
        'Setto AutoSizeMode su Notset
        Me.ColonnaOggetto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ' The image-and-text columns are not sortable. Sorting the other columns moves the whole
        ' row, and its Tag travels with it.
        Me.ColonnaOggetto.SortMode = DataGridViewColumnSortMode.NotSortable

        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaOggetto)

        '-----------------------------------------------
        'Creo la colonna LOGIN OPERATORE e la aggiungo alla collection
        Me.ColonnaOperatore.ValueType = "".GetType()
        Me.ColonnaOperatore.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        Me.ColonnaOperatore.DefaultCellStyle.Format = ""
        Me.ColonnaOperatore.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        Me.ColonnaOperatore.HeaderText = My.Resources.Operatore
        Me.ColonnaOperatore.Name = "LoginOperatore"
        Me.ColonnaOperatore.Visible = True
        'Setto AutoSizeMode su Notset
        Me.ColonnaOperatore.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        Me.ColonnaOperatore.SortMode = DataGridViewColumnSortMode.NotSortable

        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaOperatore)

    End Sub

    ''' <summary>
    ''' Uses the row fields set by the caller just before the call, and does nothing once a close
    ''' has been requested.
    ''' </summary>
    Public Sub AggiungiRigaTabellaLog()
        ' ---------------------------------------------------------
        ' Aggiunge una riga alla tabella dei log dei connettori
        ' ed aggiunge sulla riga gli oggetti ImageAndText all'interno
        ' ---------------------------------------------------------

        Dim ImmagineAndTextTipoMessaggio As ImageControls.DataGridViewImageAndTextCell
        Dim IndiceRiga As Integer

        If Not Me.SwRichiestaChiusuraForm Then

            'Aggiungo una riga alla griglia e ne leggo l'indice
            IndiceRiga = Me.GrigliaDatiVB.Rows.Add()

            'Prendo la riga appena creata utilizzando l'indice
            With Me.GrigliaDatiVB.Rows(IndiceRiga)
                'Creo la variabile da associare come proprietà Tag
                Dim OggettoRiga As LanleRix.OggettoRigaLogLanleRixCon = New LanleRix.OggettoRigaLogLanleRixCon(Me.NumeroRiga, Me.TipoOggetto, Me.NomeOggetto)

                'Valorizzo la proprietà tag della riga
                .Tag = OggettoRiga

            End With

            'Data
            Me.GrigliaDatiVB.Item("Data", IndiceRiga).Value = Me.DataRiga

            'Colonna immagine
            ImmagineAndTextTipoMessaggio = Me.GrigliaDatiVB.Item("TipoMessaggio", IndiceRiga)

            ' A CodiceRiga value outside these three cases leaves the cell without image or text.
            Select Case Me.CodiceRiga
                Case LanleRixCon.MetodiRemoti.TipoRigaLog.TIPO_INFO
                    ImmagineAndTextTipoMessaggio.Immagine = Me.Icone.ImageListDinamica.Images(Me.Icone.IMMAGINE_LOG_INFO)
                    ImmagineAndTextTipoMessaggio.Testo = My.Resources.Info

                Case LanleRixCon.MetodiRemoti.TipoRigaLog.TIPO_WARNING
                    ImmagineAndTextTipoMessaggio.Immagine = Me.Icone.ImageListDinamica.Images(Me.Icone.IMMAGINE_LOG_WARNING)
                    ImmagineAndTextTipoMessaggio.Testo = My.Resources.Avviso

                Case LanleRixCon.MetodiRemoti.TipoRigaLog.TIPO_CRITICAL
                    ImmagineAndTextTipoMessaggio.Immagine = Me.Icone.ImageListDinamica.Images(Me.Icone.IMMAGINE_LOG_ERRORE)
                    ImmagineAndTextTipoMessaggio.Testo = My.Resources.Critico

            End Select

            'Riga log
            Me.GrigliaDatiVB.Item("RigaLog", IndiceRiga).Value = Me.RigaLog

            'Colonna immagine + testo
            ImmagineAndTextTipoMessaggio = Me.GrigliaDatiVB.Item("Oggetto", IndiceRiga)
            ImmagineAndTextTipoMessaggio.Testo = Me.NomeOggetto

            Select Case Me.TipoOggetto
                ' Rows with no related object show the name only, without an icon.
                Case LanleRixCon.MetodiRemoti.TipoOggettoRigaLog.NESSUN_OGGETTO

                Case LanleRixCon.MetodiRemoti.TipoOggettoRigaLog.OGGETTO_DIRECTORY
                    ImmagineAndTextTipoMessaggio.Immagine = Me.Icone.ImageListDinamica.Images(Me.Icone.IMMAGINE_CARTELLA_CONDIVISA_CHIUSA)

                Case LanleRixCon.MetodiRemoti.TipoOggettoRigaLog.OGGETTO_FILE
                    ImmagineAndTextTipoMessaggio.Immagine = Me.Icone.ImageListDinamica.Images(Me.Icone.IMMAGINE_CONTRATTO)

            End Select

            'Colonna immagine + testo
            ImmagineAndTextTipoMessaggio = Me.GrigliaDatiVB.Item("LoginOperatore", IndiceRiga)
            ImmagineAndTextTipoMessaggio.Testo = Me.LoginOperatore
            ImmagineAndTextTipoMessaggio.Immagine = Me.Icone.ImageListDinamica.Images(Me.Icone.IMMAGINE_OPERATORE)

            ' Columns resize only while the new row falls inside the visible window. For example,
            ' with the first shown row at 0 and 20 rows displayed, rows 0 to 20 trigger a resize
            ' and later rows do not.
            If IndiceRiga <= Me.GrigliaDatiVB.FirstDisplayedScrollingRowIndex + Me.GrigliaDatiVB.DisplayedRowCount(False) Then
                'Eseguo l'autoresize delle colonne solo se sono impegnato
                'nella visualizzazione delle prima righe, poi non eseguirlo
                'per diminuire l'overhead su framework dotnet
                Me.GrigliaDatiVB.AutoResizeColumns()

            End If

        End If 'If Not Me.SwRichiestaChiusuraForm Then

    End Sub

    Public Overrides Sub EseguiGrigliaDatiVBCellMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)

        MyBase.EseguiGrigliaDatiVBCellMouseDoubleClick(sender, e)

        ' A header click has RowIndex -1 and opens nothing.
        If e.RowIndex >= 0 Then
            'Doppio click sulla riga, in dipendenza della colonna
            'cliccata eseguo le azioni
            Dim OggettoRiga As LanleRix.OggettoRigaLogLanleRixCon = Me.GrigliaDatiVB.SelectedRows(0).Tag

            Select Case OggettoRiga.TipoOggetto
                Case LanleRixCon.MetodiRemoti.TipoOggettoRigaLog.OGGETTO_DIRECTORY
                    Try
                        ' Process.Start opens a folder path in the shell's file browser. A file
                        ' path opens in the program associated with its type.
                        Process.Start(OggettoRiga.NomeOggetto)

                    Catch ex As Exception
                        MsgBox(My.Resources.Errori_durante_l_apertura_della_cartella_La_cartella_potrebbe_essere_stata_rimossa_o_non_essere_più_accessibile, MsgBoxStyle.Critical, My.Resources.Attenzione)

                    End Try

                Case LanleRixCon.MetodiRemoti.TipoOggettoRigaLog.OGGETTO_FILE
                    Try
                        Process.Start(OggettoRiga.NomeOggetto)

                    Catch ex As Exception
                        MsgBox(My.Resources.Errori_durante_l_apertura_del_file_Il_file_potrebbe_essere_stato_rimosso_o_non_essere_più_accessibile, MsgBoxStyle.Critical, My.Resources.Attenzione)

                    End Try

            End Select

        End If

    End Sub

    'Sovrascritto per gestire il tasto destro in griglia e la gestione del
    'Menu contestuale
    Public Overrides Sub EseguiGrigliaDatiVBCellMouseDown(sender As Object, e As DataGridViewCellMouseEventArgs)

        MyBase.EseguiGrigliaDatiVBCellMouseDown(sender, e)

        ' Activates this MDI child before the grid handles the click.
        Me.Select()

        If e.RowIndex >= 0 Then

            'Abilito il menu perchè ho cliccato su una cella della griglia
            Me.GrigliaDatiVB.Rows(e.RowIndex).Selected = True
            Dim OggettoRiga As LanleRix.OggettoRigaLogLanleRixCon = Me.GrigliaDatiVB.Rows(e.RowIndex).Tag

            Me.MenuStripLanleRixConApriOggetto.Visible = True

            ' Apri oggetto stays visible but is disabled when the row has no folder or file to
            ' open.
            If OggettoRiga.TipoOggetto = LanleRixCon.MetodiRemoti.TipoOggettoRigaLog.NESSUN_OGGETTO Then
                Me.MenuStripLanleRixConApriOggetto.Enabled = False

            Else
                Me.MenuStripLanleRixConApriOggetto.Enabled = True
            End If

            Me.MenuStripLanleRixConAggiorna.Enabled = True
            Me.MenuStripLanleRixConFiller1.Enabled = True
            Me.MenuStripLanleRixConCancellaLog.Enabled = True

        Else
            'Disabilito il menu perchè ho cliccato su una cella
            'al di fuori delle righe caricate
            Me.MenuStripLanleRixConApriOggetto.Enabled = False
            ' Aggiorna and Cancella tutto work on the whole log, so they stay enabled even outside
            ' the rows.
            Me.MenuStripLanleRixConAggiorna.Enabled = True
            Me.MenuStripLanleRixConFiller1.Enabled = False
            Me.MenuStripLanleRixConCancellaLog.Enabled = True

        End If

    End Sub

    'Intercetto l'evento di click sul datagrid in bianco personalizzando
    'il menu contestuale
    Public Overrides Sub EseguiGrigliaDatiVBMouseDown(sender As Object, e As MouseEventArgs)

        MyBase.EseguiGrigliaDatiVBMouseDown(sender, e)

        Dim Punto As Point

        ' MouseEventArgs coordinates are client coordinates of the grid, which is what
        ' GetChildAtPoint expects.
        Punto.X = e.X
        Punto.Y = e.Y

        'Verifica se ci sono elementi in corrispondenza del punto
        If Me.GrigliaDatiVB.GetChildAtPoint(Punto) Is Nothing Then
            'Disabilito il menu perchè ho cliccato su uno spazio bianco
            Me.MenuStripLanleRixConApriOggetto.Enabled = False
            Me.MenuStripLanleRixConAggiorna.Enabled = True
            Me.MenuStripLanleRixConFiller1.Enabled = False
            Me.MenuStripLanleRixConCancellaLog.Enabled = True

        End If

    End Sub

    Public Function LeggiTipoLoggingConnettoreLanleRix(ByRef TipoLogging As LanleRixCon.MetodiRemoti.TipoLogging, ByVal ServerSQL As String, ByVal DataBase As String, ByVal ServerConnettore As String, ByVal ServizioNT As String) As LanleRixCon.MetodiRemoti.ReturnGestioneTipoLogging

        ' This local instance only supplies the type for Activator.GetObject. It is replaced by
        ' the remote proxy below.
        Dim ElencoOggettiRemoto As LanleRixCon.MetodiRemoti.Metodi = New LanleRixCon.MetodiRemoti.Metodi()
        Dim RitornoLeggiTipoLogging As LanleRixCon.MetodiRemoti.ReturnGestioneTipoLogging
        Dim Porta As Integer
        Dim StringaRemoting As String = ""

        ' A port of -1 means the connector configuration could not be read, and no remote call is
        ' attempted.
        Porta = LanleRix.Forms.ModuloFunzioni.LeggiConfigurazionePortaDelConnettore250(ServerSQL, DataBase, ConnectionTimeOut_internal, ServerConnettore, ServizioNT)

        If Porta <> -1 Then
            StringaRemoting = "tcp://" & Me.NomeServerConnettore & ":" & Porta & "/Metodi"
            ' GetObject builds a proxy without contacting the server. An unreachable connector
            ' surfaces only on the first call, inside the Try below.
            ElencoOggettiRemoto = CType(Activator.GetObject(ElencoOggettiRemoto.GetType(), StringaRemoting), LanleRixCon.MetodiRemoti.Metodi)

            If ElencoOggettiRemoto Is Nothing Then
                'Questo caso si verifica solo se non riesco
                'a fare il remoting
                Return LanleRixCon.MetodiRemoti.ReturnGestioneTipoLogging.LETTURA_CHIAVE_CONNETTORE_FALLITA

            End If

            Try
                ' Any exception from the remote call, including a connector that cannot be
                ' reached, maps to ERRORE_SCONOSCIUTO.
                RitornoLeggiTipoLogging = ElencoOggettiRemoto.LeggiTipoLogging(TipoLogging, Me.GiorniCancellazioneLog)

            Catch ex As Exception
                RitornoLeggiTipoLogging = LanleRixCon.MetodiRemoti.ReturnGestioneTipoLogging.LETTURA_TIPO_LOGGING_FALLITA
            End Try

        Else
            RitornoLeggiTipoLogging = LanleRixCon.MetodiRemoti.ReturnGestioneTipoLogging.LETTURA_TIPO_LOGGING_FALLITA

        End If

        Return RitornoLeggiTipoLogging

    End Function

    Private Sub MenuStripLanleRixConApriOggetto_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStripLanleRixConApriOggetto.Click

        ' The menu item is enabled only after the mouse-down handler has selected a row whose type
        ' is not NESSUNO.
        Dim OggettoRiga As LanleRix.OggettoRigaLogLanleRixCon = Me.GrigliaDatiVB.SelectedRows(0).Tag

        Select Case OggettoRiga.TipoOggetto
            Case LanleRixCon.MetodiRemoti.TipoOggettoRigaLog.OGGETTO_DIRECTORY
                Try
                    Process.Start(OggettoRiga.NomeOggetto)

                Catch ex As Exception
                    MsgBox(My.Resources.Errori_durante_l_apertura_della_cartella_La_cartella_potrebbe_essere_stata_rimossa_o_non_essere_più_accessibile, MsgBoxStyle.Critical, My.Resources.Attenzione)

                End Try

            Case LanleRixCon.MetodiRemoti.TipoOggettoRigaLog.OGGETTO_FILE
                Try
                    Process.Start(OggettoRiga.NomeOggetto)

                Catch ex As Exception
                    MsgBox(My.Resources.Errori_durante_l_apertura_del_file_Il_file_potrebbe_essere_stato_rimosso_o_non_essere_più_accessibile, MsgBoxStyle.Critical, My.Resources.Attenzione)

                End Try

        End Select

    End Sub

    Private Sub MenuStripLanleRixConAggiorna_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStripLanleRixConAggiorna.Click

        Me.ValoreRitornoLetturaTipoLogging = Me.LeggiTipoLoggingConnettoreLanleRix(Me.TipoLogging, Me.NomeServer, Me.NomeDataBase, Me.NomeServerConnettore, Me.NomeServizioNT)

        If Me.ValoreRitornoLetturaTipoLogging = LanleRixCon.MetodiRemoti.ReturnGestioneTipoLogging.LETTURA_TIPO_LOGGING_ESEGUITA Then
            'Il tipo di logging è stato letto correttamente
            Select Case Me.TipoLogging

                Case LanleRixCon.MetodiRemoti.TipoLogging.TIPO_CRITICAL_SYSTEM
                    MsgBox(My.Resources.Il_tipo_di_controllo_è_impostato_per_non_usare_il_server_SQL_ma_solo_il_log_di_sistema_del_server_che_gestisce_il_connettore_Il_log_potrebbe_non_contenere_le_informazioni_richieste_Per_leggere_le_informazioni_del_log_utilizzare_la_console_Gestione_computer_del_server_che_gestisce_il_connettore, MsgBoxStyle.Exclamation, My.Resources.Attenzione)

                Case LanleRixCon.MetodiRemoti.TipoLogging.TIPO_WARNING_CRITICAL_SYSTEM
                    MsgBox(My.Resources.Il_tipo_di_controllo_è_impostato_per_non_usare_il_server_SQL_ma_solo_il_log_di_sistema_del_server_che_gestisce_il_connettore_Il_log_potrebbe_non_contenere_le_informazioni_richieste_Per_leggere_le_informazioni_del_log_utilizzare_la_console_Gestione_computer_del_server_che_gestisce_il_connettore, MsgBoxStyle.Exclamation, My.Resources.Attenzione)

                Case LanleRixCon.MetodiRemoti.TipoLogging.TIPO_INFO_WARNING_CRITICAL_SYSTEM
                    MsgBox(My.Resources.Il_tipo_di_controllo_è_impostato_per_non_usare_il_server_SQL_ma_solo_il_log_di_sistema_del_server_che_gestisce_il_connettore_Il_log_potrebbe_non_contenere_le_informazioni_richieste_Per_leggere_le_informazioni_del_log_utilizzare_la_console_Gestione_computer_del_server_che_gestisce_il_connettore, MsgBoxStyle.Exclamation, My.Resources.Attenzione)

            End Select

        Else
            'Il tipo di logging non è stato letto correttamente
            MsgBox(My.Resources.Impossibile_leggere_il_tipo_di_controllo_utilizzato_dal_connettore_Impossibile_determinare_se_venga_utilizzato_il_log_di_sistema_o_sql_server_o_entrambi_per_la_registrazione_delle_operazioni_del_connettore, MsgBoxStyle.Exclamation, My.Resources.Attenzione)

        End If

        ' The log is reloaded only when the count succeeds. A failed count leaves the current rows
        ' on screen.
        Me.NumeroRecord = Me.CalcolaNumeroRecord()

        If Me.NumeroRecord <> -1 Then
            Me.ProgressBarCaricamentoDati.Maximum = NumeroRecord
            Me.ProgressBarMaximumSalvato = NumeroRecord
            Me.CaricaTabellaLogAsincrona()

        End If

    End Sub

    Private Sub MenuStripLanleRixConCancellaLog_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStripLanleRixConCancellaLog.Click

        Dim SPStoredProcedure As New LanleRix.StoredProcedures.SP(Me.NomeServer, Me.NomeDataBase, Me.ConnectionTimeOut_internal)

        If MsgBox(My.Resources.Confermi_l_eliminazione_di_tutte_le_righe_del_log, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
            ' The wait cursor is set on the main MDI window, not on this form.
            FinestraMDIMain_global.Cursor = Cursors.WaitCursor

            ' The outcome is read back from ErroreProcedura below rather than from a return value.
            SPStoredProcedure.SPConnettoreEliminaLog(Me.NomeServer, Me.NomeDataBase, False, SPStoredProcedure.GUID_LOGIXCON, Me.NomeServizioNT, Me.NomeServerConnettore, 0, My.Resources.Il_log_è_stato_cancellato)

            FinestraMDIMain_global.Cursor = Cursors.Default

            If SPStoredProcedure.ErroreProcedura = True Then
                MsgBox(SPStoredProcedure.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)

            Else
                MsgBox(My.Resources.Il_log_del_connettore_è_stato_cancellato_correttamente, MsgBoxStyle.Information, My.Resources.Attenzione)

            End If

            ' The list is reloaded after both success and failure, so the grid shows what is
            ' actually left in the table.
            Me.NumeroRecord = Me.CalcolaNumeroRecord()

            If Me.NumeroRecord <> -1 Then
                Me.ProgressBarCaricamentoDati.Maximum = NumeroRecord
                Me.ProgressBarMaximumSalvato = NumeroRecord
                Me.CaricaTabellaLogAsincrona()

            End If

        End If

    End Sub

    Private Sub FormElencoLogConnettoreLanleRix_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        Me.GlobalizzaControlli()

    End Sub

    ''' <summary>
    ''' Runs from the Load event and overwrites the title with the localized text.
    ''' </summary>
    Public Sub GlobalizzaControlli()

        Me.Text = My.Resources.Log_eventi
        Me.MenuStripLanleRixConApriOggetto.Text = My.Resources.Apri_oggetto
        Me.MenuStripLanleRixConAggiorna.Text = My.Resources.Aggiorna
        Me.MenuStripLanleRixConCancellaLog.Text = My.Resources.Cancella_tutto

    End Sub


End Class
