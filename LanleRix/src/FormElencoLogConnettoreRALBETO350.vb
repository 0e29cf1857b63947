' Shows a connector's log rows from SQL Server in an MDI child grid, reading them with
' asynchronous SqlCommand readers while Application.DoEvents keeps the window responsive.
' ShowNoDialogConDati must run first. It stores the server, database, timeout and the two queries,
' and asks the connector host for its logging mode over a remoting call. It then counts the
' records to size the caller's progress bar and shows the form. CaricaTabellaLogAsincrona then
' fills the grid, copying each record into shared row fields that AggiungiRigaTabellaLog turns
' into a grid row. SwCaricamentoGrigliaDatiInEsecuzione_internal blocks overlapping loads, and
' SwRichiestaChiusuraForm, set on closing, stops the wait and read loops. The context menu reloads
' or deletes the log, and both actions recount and reload.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures
Imports LanleRix.ImageControls
Imports LanleRix.ModuliComuni.Variabili
Imports BrariDex.MetodiRemoti
Imports LanleRix.Forms.Generico
Imports LanleRix.IconeHardware

''' <summary>
''' Builds on FormMDIChildGenerico and overrides its EseguiLoad, EseguiClosing and grid mouse hooks,
''' each of which calls the base version before doing its own work.
''' </summary>
Public Class FormElencoLogConnettoreRALBETO350
    Inherits FormMDIChildGenerico

#Region "dichiarazioni variabili"
    ' *************************************************************************************
    ' DICHIARAZIONE VARIABILI LOCALI AL FORM
    ' *************************************************************************************
    '
    Dim TitoloFinestra_internal As String = ""
    '
    Dim StringaCountSQL_internal As String
    ''' <summary>
    ''' Both queries come from the caller. The count query must return an Int32 in its first column.
    ''' The select query must return, in order, an Int64, a DateTime, a Byte log code, the message
    ''' text and an optional login string, because the read loop fetches them by ordinal 0 to 4.
    ''' </summary>
    Dim StringaQuerySQL_internal As String = ""
    '
    Dim GUIDConnettoreInterno As Guid
    ''' <summary>
    ''' Host name of the machine running the connector, used to build the tcp URL in
    ''' LeggiTipoLogging. It is distinct from NomeServer_internal, which is the SQL server.
    ''' </summary>
    Dim NomeServerConnettore As String
    ''' <summary>
    ''' Last result of CalcolaNumeroRecord, where -1 means the count failed and no load should
    ''' follow.
    ''' </summary>
    Dim NumeroRecord As Long
    '
    Dim NumeroRiga As Long
    ''' <summary>
    ''' DataRiga, CodiceRiga, RigaLog and LoginOperatore act as a one-row buffer: the read loop
    ''' fills them for each record just before calling AggiungiRigaTabellaLog, which reads them
    ''' without parameters.
    ''' </summary>
    Dim DataRiga As Date
    Dim CodiceRiga As TipoRigaLog
    Dim RigaLog As String
    Dim LoginOperatore As String
    Dim GiorniCancellazioneLog As Integer
    '
    Dim ColonnaData As New DataGridViewTextBoxColumn
    ''' <summary>
    ''' Image-and-text columns let the type and operator cells show an icon beside their text.
    ''' </summary>
    Dim ColonnaTipoMessaggio As New DataGridViewImageAndTextColumn
    Dim ColonnaRigaLog As New DataGridViewTextBoxColumn
    Dim ColonnaOperatore As New DataGridViewImageAndTextColumn
    '
    Dim TipoLogging As TipoLogging
    ''' <summary>
    ''' Only LETTURA_TIPO_LOGGING_ESEGUITA means TipoLogging was actually filled by the remote call;
    ''' on any other value TipoLogging keeps whatever it held before.
    ''' </summary>
    Dim ValoreRitornoLetturaTipoLogging As ReturnGestioneTipoLogging
    '
    Dim ProgressBarCaricamentoDati As ProgressBar
    '
    Dim ProgressBarMaximumSalvato As Integer = 0
    '
    Dim SwRichiestaChiusuraForm As Boolean = False
    '
    Dim Icone_internal As Icone
    '
#End Region


    '
    Public Function ShowNoDialogConDati(ByVal GUIDConnettore As Guid,
                                        ByVal ServerSQL As String,
                                        ByVal DataBase As String,
                                        ByVal ConnTimeOut As Short,
                                        ByVal ServerConnettore As String,
                                        ByVal StringaCount As String,
                                        ByVal StringaQuery As String,
                                        ByRef ProgressBarCaricamento As ProgressBar,
                                        ByVal Titolo As String) As Boolean
        '
        Dim SP As New SP(ConnTimeOut)
        '
        If SwCaricamentoGrigliaDatiInEsecuzione_internal = False Then
            '
            GUIDConnettoreInterno = GUIDConnettore
            '
            NomeServer_internal = ServerSQL
            ' These base-class fields are read later by CalcolaNumeroRecord,
            ' CaricaTabellaLogAsincrona and the menu handlers to open connections, so they must be
            ' set before any of those run.
            NomeDataBase_internal = DataBase
            '
            ConnectionTimeOut_internal = ConnTimeOut
            '
            VersioneDataBase_internal = SP.VersioneRidottaDatabase(NomeServer_internal, NomeDataBase_internal)
            '
            NomeServerConnettore = ServerConnettore
            '
            StringaCountSQL_internal = StringaCount
            ' The count query is run right below by CalcolaNumeroRecord; the select query waits
            ' until CaricaTabellaLogAsincrona.
            StringaQuerySQL_internal = StringaQuery
            '
            ProgressBarCaricamentoDati = ProgressBarCaricamento
            '
            TitoloFinestra_internal = Titolo
            '
            Me.Text = TitoloFinestra_internal & " - " & My.Resources.Caricamento_in_corso
            '
            '
            ' VERIFICO SE IL SERVER DI SERVIZIO È COLLEGATO
            ' *************************************************************************
            ValoreRitornoLetturaTipoLogging = Me.LeggiTipoLogging(TipoLogging, GUIDConnettoreInterno, NomeServer_internal, NomeDataBase_internal, NomeServerConnettore)
            '
            If ValoreRitornoLetturaTipoLogging = ReturnGestioneTipoLogging.LETTURA_TIPO_LOGGING_ESEGUITA Then
                '
                Select Case TipoLogging
                    ' Values 0, 6 and 3 each show the same exclamation message, and any other
                    ' value shows nothing. In every case the method goes on to count records, so
                    ' the warning never stops the form from opening.
                    Case 0
                        MsgBox(My.Resources.Il_tipo_di_controllo_è_impostato_per_non_usare_il_server_SQL_ma_solo_il_log_di_sistema_del_server_che_gestisce_il_connettore_Il_log_potrebbe_non_contenere_le_informazioni_richieste_Per_leggere_le_informazioni_del_log_utilizzare_la_console_Gestione_computer_del_server_che_gestisce_il_connettore, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                    Case 6
                        MsgBox(My.Resources.Il_tipo_di_controllo_è_impostato_per_non_usare_il_server_SQL_ma_solo_il_log_di_sistema_del_server_che_gestisce_il_connettore_Il_log_potrebbe_non_contenere_le_informazioni_richieste_Per_leggere_le_informazioni_del_log_utilizzare_la_console_Gestione_computer_del_server_che_gestisce_il_connettore, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                    Case 3
                        MsgBox(My.Resources.Il_tipo_di_controllo_è_impostato_per_non_usare_il_server_SQL_ma_solo_il_log_di_sistema_del_server_che_gestisce_il_connettore_Il_log_potrebbe_non_contenere_le_informazioni_richieste_Per_leggere_le_informazioni_del_log_utilizzare_la_console_Gestione_computer_del_server_che_gestisce_il_connettore, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                End Select
                '
            Else
                '
                MsgBox(My.Resources.Impossibile_leggere_il_tipo_di_controllo_utilizzato_dal_connettore_Impossibile_determinare_se_venga_utilizzato_il_log_di_sistema_o_sql_server_o_entrambi_per_la_registrazione_delle_operazioni_del_connettore, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                '
            End If
            '
            NumeroRecord = CalcolaNumeroRecord()
            '
            If NumeroRecord <> -1 Then
                '
                ProgressBarCaricamentoDati.Maximum = NumeroRecord
                ' The count is kept separately because the read loop reassigns Maximum from
                ' ProgressBarMaximumSalvato on every row. For example, a count of 1200 sets
                ' Maximum to 1200, shows the form and returns True; a failed count (-1) leaves the
                ' form hidden and returns False.
                ProgressBarMaximumSalvato = NumeroRecord
                '
                Me.Show()
                '
                Return True
                '
            Else
                '
                Return False
                '
            End If
            '
        Else
            '
            MsgBox(My.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, MsgBoxStyle.Critical, My.Resources.Attenzione)
            '
            Return False
            '
        End If
        '
    End Function
    '
    Public Overrides Sub EseguiLoad()
        '
        MyBase.EseguiLoad()
        '
        Me.Tag = TipoMDIChild.CONNETTORI_LANLERIX_LOG
        '
        Call CalcolaDimensioniInizialiFinestra()
        '
        Icone_internal = New Icone
        '
        GrigliaDatiVB.ContextMenuStrip = ContextMenuStripBrariDex
        ' Column reordering by the user is turned off. Cells are still located by column Name, so
        ' the data layout does not depend on position.
        GrigliaDatiVB.AllowUserToOrderColumns = False
        '
        GrigliaDatiVB.Rows.Clear()
        ' The grid starts empty; AggiungiTestataTabellaLog builds the columns when a load begins.
        GrigliaDatiVB.Columns.Clear()
        '
        GrigliaDatiVB.Visible = True
        '
    End Sub
    '
    Public Overrides Sub EseguiClosing(ByVal sender As System.Object, _
                             ByVal e As System.Windows.Forms.FormClosingEventArgs)
        ' Raising this flag is what ends loading early: the wait loop and the read loop in
        ' CaricaTabellaLogAsincrona test it after each DoEvents, and AggiungiRigaTabellaLog stops
        ' adding rows once it is set.
        MyBase.EseguiClosing(sender, e)
        '
        SwRichiestaChiusuraForm = True
        '
        ProgressBarCaricamentoDati.Value = 0
        ' The progress bar was handed in by the caller, so it is reset and hidden here; otherwise
        ' it would keep showing partial progress after this form is gone.
        ProgressBarCaricamentoDati.Visible = False
        '
    End Sub
    '
    Private Function CalcolaNumeroRecord() As Long
        '
        Dim SP As New SP(ConnectionTimeOut_internal)
        Dim connessione As New SqlConnection(SP.StringaConnessioneAsincrona(NomeServer_internal, _
                                                                            NomeDataBase_internal))
        '
        Dim Com As SqlCommand
        Dim Rec As SqlDataReader
        Dim Errore As Boolean
        Dim MessaggioErrore As String
        ' This local shadows the field of the same name; the caller assigns the returned value to
        ' the field.
        Dim NumeroRecord As Long
        Dim ErroreImpostazioneComando As Boolean = False
        '
        Try
            ' If the connection cannot be opened, the message is shown and the flag makes the
            ' method return -1 without running the query.
            connessione.Open()
        Catch ex As Exception
            ErroreImpostazioneComando = True
            MessaggioErrore = ex.Message
            MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
        '
        Dim ar As IAsyncResult
        '
        If ErroreImpostazioneComando = False Then
            '
            ' CALCOLO IL NUMERO DI RECORD
            ' **************************************************************
            Com = New SqlCommand(StringaCountSQL_internal, connessione)
            '
            Try
                ' The reader is started asynchronously so that the loop below can keep pumping
                ' window messages while the count runs.
                ar = Com.BeginExecuteReader()
            Catch ex As Exception
                ErroreImpostazioneComando = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
            '
            If ErroreImpostazioneComando = False Then
                '
                While ar.IsCompleted = False
                    ' Busy-waits with DoEvents until the query completes. Unlike the main load,
                    ' this loop does not check SwRichiestaChiusuraForm.
                    Application.DoEvents()
                End While
                '
                Try
                    ' Query errors raised by the server surface here. They are recorded but not
                    ' shown to the user; the caller only sees -1.
                    Rec = Com.EndExecuteReader(ar)
                Catch ex As Exception
                    Errore = True
                    MessaggioErrore = ex.Message
                End Try
                '
                If Errore = False Then
                    '
                    With Rec
                        If .HasRows = True Then
                            .Read()
                            ' Reads the first column of the first row as Int32. For example, a
                            ' count query returning 1200 yields 1200.
                            NumeroRecord = .GetInt32(0)
                        Else
                            ' A count query that returns no rows is treated as zero records rather
                            ' than as a failure.
                            NumeroRecord = 0
                        End If
                        .Close()
                    End With
                    '
                End If
                '
            End If
            '
            connessione.Close()
            '
        End If
        '
        If Errore = True Or ErroreImpostazioneComando = True Then
            ' The value -1 is the failure sentinel that every caller tests before loading.
            Return -1
        Else
            Return NumeroRecord
        End If
        '
    End Function
    '
    Public Sub CaricaTabellaLogAsincrona()
        '
        Dim SP As New SP(ConnectionTimeOut_internal)
        Dim connessione As SqlConnection
        Dim Com As SqlCommand
        '
        Dim Rec As SqlDataReader
        Dim Errore As Boolean = False
        Dim MessaggioErrore As String = ""
        ' Counts the rows actually read in this load. It shadows the field and feeds both the
        ' progress bar and the final window title.
        Dim NumeroRecord As Long
        '
        Dim ClockLogGriglia As New Stopwatch
        ' Holds elapsed time as mm:ss for the title while the query runs and while rows load.
        Dim TestoTempoLogGriglia As String = ""
        '
        If SwCaricamentoGrigliaDatiInEsecuzione_internal = False Then
            '
            SwCaricamentoGrigliaDatiInEsecuzione_internal = True
            '
            GrigliaDatiVB.Rows.Clear()
            '
            ' IMPOSTO LA TESTATA DELLA GRIGLIA
            ' **************************************************************
            Call AggiungiTestataTabellaLog()
            '
            connessione = New SqlConnection(SP.StringaConnessioneAsincrona(NomeServer_internal, _
                                                                           NomeDataBase_internal))
            '
            Try
                ' An open failure skips the query entirely; the else branch at the end shows the
                ' message and restores the plain title.
                connessione.Open()
            Catch ex As Exception
                Errore = True
                MessaggioErrore = ex.Message
            End Try
            '
            '********************
            If Errore = False Then
                '
                Com = New SqlCommand(StringaQuerySQL_internal, connessione)
                Dim ar As IAsyncResult
                Dim ErroreImpostazioneComando As Boolean = False
                '
                With Com
                    .CommandTimeout = 0 '  TimeOutComandi  ALTRIMENTI QUANDO IL DATABASE SI INGRANDISCE IL COMANDO VA IN TIMEOUT E NON FUNZIONA PIù
                    '
                    Try
                        ar = .BeginExecuteReader()
                    Catch ex As Exception
                        ErroreImpostazioneComando = True
                        ' When the query cannot start, nothing is read, but the connection is
                        ' still closed below and the busy flag is still cleared.
                        MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End Try
                    '
                End With
                '
                If ErroreImpostazioneComando = False Then
                    '
                    ' PERMETTO IL REFRESH DELLA FINESTRA
                    ' RIMANENDO IN ATTESA DELLA FINE DEL COMANDO
                    ' *******************************************************
                    Application.DoEvents()
                    '
                    Me.Text = TitoloFinestra_internal & " - " & My.Resources.Caricamento_in_corso
                    '
                    ClockLogGriglia.Start()
                    '
                    While ar.IsCompleted = False And SwRichiestaChiusuraForm = False
                        ' The title is refreshed only when ElapsedMilliseconds is an exact
                        ' multiple of 500, which a spinning loop hits only on some passes; at 1500
                        ' ms, for example, the title ends with "(00:01)". Window messages,
                        ' including a close request, are processed only on those passes.
                        If ClockLogGriglia.ElapsedMilliseconds Mod 500 = 0 Then
                            ' Strings.Right pads to two digits: minutes 7 gives "007", whose last
                            ' two characters are "07", and 12 gives "0012", whose last two
                            ' characters are "12". Elapsed.Minutes wraps after 59.
                            TestoTempoLogGriglia = Strings.Right("00" & ClockLogGriglia.Elapsed.Minutes, 2)
                            TestoTempoLogGriglia &= ":" & Strings.Right("00" & ClockLogGriglia.Elapsed.Seconds, 2)
                            Me.Text = TitoloFinestra_internal & " - " & My.Resources.Caricamento_in_corso & " (" & TestoTempoLogGriglia & ")"
                            Application.DoEvents()
                        End If
                    End While
                    '
                    If SwRichiestaChiusuraForm = False Then
                        '
                        Try
                            ' Reached only when no close was requested. Errors from the query
                            ' itself are raised here and reported by the else branch further down.
                            Rec = Com.EndExecuteReader(ar)
                        Catch ex As Exception
                            Errore = True
                            MessaggioErrore = ex.Message
                        End Try
                        '
                        If Errore = False Then
                            '
                            '******************************************************************
                            With Rec
                                '******************************
                                ' AZZERO IL CONTATORE DELLE RIGHE LETTE
                                ' *******************************************************
                                If .HasRows = True Then
                                    ' The counter is reset only when there are rows; with an empty
                                    ' result it stays at its default of zero for the final title.
                                    NumeroRecord = 0
                                    '
                                    ' IMPOSTO LA PROGRESS BAR A ZERO
                                    ' *************************************************************
                                    ProgressBarCaricamentoDati.Value = 0
                                    ' The bar goes back to zero and is made visible, since
                                    ' EseguiClosing or a previous load may have hidden it.
                                    ProgressBarCaricamentoDati.Visible = True
                                    '
                                    ' CICLO PER CARICARE TUTTI I RECORD IN TABELLA DI LOG
                                    ' ************************************************************
                                    Try
                                        '
                                        While .Read()
                                            '
                                            ' INTERSECO L'USCITA VOLONTARIA DALLA FINESTRA
                                            ' CHIUSURA
                                            ' *********************************************
                                            If SwRichiestaChiusuraForm = False Then
                                                '
                                                If NumeroRecord Mod 30 = 0 Then
                                                    ' DoEvents runs on rows 0, 30, 60 and so on, trading
                                                    ' some responsiveness for loading speed. Once a
                                                    ' close is requested, the outer test fails for every
                                                    ' remaining row, so the loop just drains the reader
                                                    ' without touching the grid.
                                                    Application.DoEvents()
                                                End If
                                                '
                                                ' ALTRO CONTROLLO DA EFFETTUARE DOPO IL DOAPPLICATION
                                                ' POTREBBE AVERE PREMUTO IL TASTO X DI CHIUSURA
                                                ' *****************************************************
                                                If SwRichiestaChiusuraForm = False Then
                                                    '
                                                    ProgressBarCaricamentoDati.Maximum = ProgressBarMaximumSalvato
                                                    ' Maximum is restored from the saved count on each
                                                    ' row, so a later comparison against Maximum uses
                                                    ' this load's count.
                                                    ProgressBarCaricamentoDati.Visible = True
                                                End If
                                                '
                                                ' LEGGO I CAMPI DAL RECORD
                                                ' *****************************************************
                                                NumeroRiga = .GetInt64(0)
                                                DataRiga = .GetDateTime(1)
                                                ' The byte is converted to TipoRigaLog;
                                                ' AggiungiRigaTabellaLog picks the icon and label
                                                ' from it.
                                                CodiceRiga = .GetByte(2)
                                                RigaLog = .GetString(3)
                                                '
                                                ' PER LA LOGIN DELL OPERATORE NON VADO IN ERRORE PER VALORI NULL
                                                ' DOVREBBE ESSERE SEMPRE VALORIZZATO MA IN CASO CONTRARIO ALMENO
                                                ' L'APPLICATIVO NON VA IN ERRORE E LO IMPOSTO MANUALMENTE
                                                ' *******************************************************************
                                                Try
                                                    ' GetString throws on a database NULL, so a missing
                                                    ' login becomes the placeholder "---\---" instead of
                                                    ' aborting the load.
                                                    LoginOperatore = .GetString(4)
                                                Catch ex As Exception
                                                    LoginOperatore = "---\---"
                                                End Try
                                                '
                                                ' SCRIVO NELLA GRIGLIA DI VISUALIZZAZIONE DEL LOG
                                                ' ***********************************************************
                                                Call AggiungiRigaTabellaLog()

                                                NumeroRecord += 1
                                                ' Value is set only up to Maximum, because
                                                ' ProgressBar rejects a Value above Maximum. For
                                                ' example, with a count of 1200 and 1205 rows
                                                ' returned, the bar stays at 1200 for the last five
                                                ' rows.
                                                If SwRichiestaChiusuraForm = False AndAlso NumeroRecord <= ProgressBarCaricamentoDati.Maximum Then
                                                    Me.ProgressBarCaricamentoDati.Value = NumeroRecord
                                                    TestoTempoLogGriglia = Strings.Right("00" & ClockLogGriglia.Elapsed.Minutes, 2)
                                                    TestoTempoLogGriglia &= ":" & Strings.Right("00" & ClockLogGriglia.Elapsed.Seconds, 2)
                                                    Me.Text = TitoloFinestra_internal & " - " & My.Resources.Caricamento_in_corso & " (" & TestoTempoLogGriglia & ")"

                                                End If
                                                '
                                            End If
                                            '
                                        End While
                                        '
                                        '
                                    Catch ex As Exception
                                        ' Any failure inside the read loop, such as a column type
                                        ' mismatch, ends the load with a message; rows already
                                        ' added stay in the grid.
                                        MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                    End Try
                                    '
                                End If
                                '
                                .Close()
                                '
                            End With
                            ' fine With Rec
                        Else
                            ' Reports the error captured from EndExecuteReader.
                            MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End If
                        '
                        '******************************************************************
                    End If
                    '
                End If
                '
                ' FINALMENTE POSSO CHIUDERE LA CONNESSIONE
                ' *****************************************************
                connessione.Close()
                '
                If SwRichiestaChiusuraForm = False Then
                    ' A final resize covers all rows, since AggiungiRigaTabellaLog resizes only
                    ' while new rows fall inside the visible area. The title then shows the loaded
                    ' row count.
                    GrigliaDatiVB.AutoResizeColumns()
                    '
                    Me.Text = TitoloFinestra_internal & " (" & NumeroRecord & " " & My.Resources.Elementi.ToLower & ")"
                    '
                    ProgressBarCaricamentoDati.Visible = False
                End If
                '
                ClockLogGriglia.Stop()
                '
            Else
                '
                Me.Text = TitoloFinestra_internal
                ' Connection-open failures from the start of this method are reported here, after
                ' the title loses its loading suffix.
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                '
            End If
            ' FINE TEST DI CONNESSIONE AL DATABASE
            ' *********************************************************
            '****************************************************************
            SwCaricamentoGrigliaDatiInEsecuzione_internal = False
            '
        Else
            '
            MsgBox(My.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, MsgBoxStyle.Critical, My.Resources.Attenzione)
            '
        End If
        '
    End Sub
    '
    Public Sub AggiungiTestataTabellaLog()
        '
        '
        GrigliaDatiVB.Columns.Clear()
        '
        ' IMPOSTO LA COLONNA DELLA DATA
        ' **********************************************************
        ColonnaData.ValueType = GetType(Date)
        ' Each column copies the grid's font style; combining it with Regular adds nothing, so the
        ' grid's own style is kept.
        ColonnaData.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ' Dates use the short date-time format held in ModuloInizio.ChiaviRegistro_public.
        ColonnaData.DefaultCellStyle.Format = ModuloInizio.ChiaviRegistro_public.FormatoDataOraBreve
        ColonnaData.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        ColonnaData.HeaderText = My.Resources.Data
        ' The names "Data", "TipoMessaggio", "RigaLog" and "LoginOperatore" are looked up by
        ' AggiungiRigaTabellaLog; renaming a column here breaks row insertion.
        ColonnaData.Name = "Data"
        ColonnaData.Visible = True
        ColonnaData.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ' The date, type and message columns sort automatically when the header is clicked.
        ColonnaData.SortMode = DataGridViewColumnSortMode.Automatic
        '
        GrigliaDatiVB.Columns.Add(ColonnaData)
        '
        ' IMPOSTO LA COLONNA DEL TIPO MESSAGGIO
        ' **********************************************************
        ColonnaTipoMessaggio.ValueType = "".GetType
        ColonnaTipoMessaggio.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaTipoMessaggio.DefaultCellStyle.Format = ""
        ColonnaTipoMessaggio.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaTipoMessaggio.HeaderText = My.Resources.Tipo
        ' Its cells are cast to DataGridViewImageAndTextCell when rows are added, so this column
        ' must stay an image-and-text column.
        ColonnaTipoMessaggio.Name = "TipoMessaggio"
        ColonnaTipoMessaggio.Visible = True
        ColonnaTipoMessaggio.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaTipoMessaggio.SortMode = DataGridViewColumnSortMode.Automatic
        '
        GrigliaDatiVB.Columns.Add(ColonnaTipoMessaggio)
        '
        ' IMPOSTO LA COLONNA DELLA RIGA DI MESSAGGIO LOG
        ' **********************************************************
        ColonnaRigaLog.ValueType = "".GetType
        ColonnaRigaLog.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaRigaLog.DefaultCellStyle.Format = ""
        ColonnaRigaLog.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaRigaLog.HeaderText = My.Resources.Messaggio
        ColonnaRigaLog.Name = "RigaLog"
        ColonnaRigaLog.Visible = True
        ColonnaRigaLog.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaRigaLog.SortMode = DataGridViewColumnSortMode.Automatic
        '
        GrigliaDatiVB.Columns.Add(ColonnaRigaLog)
        '
        ' IMPOSTO LA COLONNA DEL LOGIN DELL'OPERATORE CHE AVEVA EFFETTUATO L'OPERAZIONE
        ' **********************************************************
        ColonnaOperatore.ValueType = "".GetType
        ColonnaOperatore.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaOperatore.DefaultCellStyle.Format = ""
        ColonnaOperatore.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaOperatore.HeaderText = My.Resources.Operatore
        ' Like the type column, this one must stay an image-and-text column because its cells are
        ' cast to DataGridViewImageAndTextCell.
        ColonnaOperatore.Name = "LoginOperatore"
        ColonnaOperatore.Visible = True
        ColonnaOperatore.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ' The operator column is the only one left out of header sorting.
        ColonnaOperatore.SortMode = DataGridViewColumnSortMode.NotSortable
        '
        GrigliaDatiVB.Columns.Add(ColonnaOperatore)
        '
    End Sub
    '
    Public Sub AggiungiRigaTabellaLog()
        '
        If SwRichiestaChiusuraForm = False Then
            '
            Dim Cella As DataGridViewImageAndTextCell
            Dim RigaNuova As Integer
            Dim GrigliaRiga As DataGridViewRow
            '
            ' INSERISCO UNA NUOVA RIGA NELLA GRIGLIA
            ' ******************************************************
            RigaNuova = GrigliaDatiVB.Rows.Add()
            ' Rows.Add returns the index of the new row, which is then used to address its cells.
            GrigliaRiga = GrigliaDatiVB.Rows(RigaNuova)
            '
            ' IMPOSTO I DATI
            ' *******************************************************
            GrigliaDatiVB.Item(GrigliaDatiVB.Columns("Data").Index, RigaNuova).Value = DataRiga
            '
            Cella = CType(GrigliaDatiVB.Item(GrigliaDatiVB.Columns("TipoMessaggio").Index, RigaNuova), DataGridViewImageAndTextCell)
            '
            Select Case CodiceRiga
                ' Each known code sets an icon from Icone_internal and a fixed English label. Any
                ' other code leaves the type cell without icon or text.
                Case TipoRigaLog.RIGA_INFO
                    Cella.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_LOG_INFO)
                    Cella.Testo = "Info"
                Case TipoRigaLog.RIGA_WARNING
                    Cella.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_LOG_WARNING)
                    Cella.Testo = "Warning"
                Case TipoRigaLog.RIGA_ERRORE
                    Cella.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_LOG_ERRORE)
                    Cella.Testo = "Critical"
            End Select
            '
            GrigliaDatiVB.Item(GrigliaDatiVB.Columns("RigaLog").Index, RigaNuova).Value = RigaLog
            '
            Cella = CType(GrigliaDatiVB.Item(GrigliaDatiVB.Columns("LoginOperatore").Index, RigaNuova), DataGridViewImageAndTextCell)
            ' Every operator cell gets the same operator icon next to the login or its
            ' placeholder.
            Cella.Testo = LoginOperatore
            Cella.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_OPERATORE)
            '
            If RigaNuova <= GrigliaDatiVB.FirstDisplayedScrollingRowIndex + GrigliaDatiVB.DisplayedRowCount(False) Then
                ' Columns are resized only while the new row lies within or just after the visible
                ' window. For example, with the first displayed row 0 and 25 rows visible, rows 0
                ' to 25 trigger a resize and later ones skip it, which keeps long loads fast.
                GrigliaDatiVB.AutoResizeColumns()
            End If
            '
        End If
        '
    End Sub
    '
    Public Overrides Sub EseguiGrigliaDatiVBCellMouseDoubleClick(ByVal sender As System.Object, _
                                   ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)
        ' No behaviour is added beyond the base handler.
        MyBase.EseguiGrigliaDatiVBCellMouseDoubleClick(sender, e)
        '
    End Sub
    '
    Public Overrides Sub EseguiGrigliaDatiVBCellMouseDown(ByVal sender As System.Object, _
                               ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)
        ' Activating this MDI child first makes the context menu act on this form.
        MyBase.EseguiGrigliaDatiVBCellMouseDown(sender, e)
        '
        Me.Select()

        ' A row index of -1 means the header was clicked, and in that case no row is selected.
        ' Both branches leave the menu items in the same state.
        If e.RowIndex >= 0 Then
            '
            GrigliaDatiVB.Rows(e.RowIndex).Selected = True
            '
            MenuStripBrariDexAggiorna.Enabled = True
            ' The filler item stays disabled; only Aggiorna and CancellaLog are usable.
            MenuStripBrariDexFiller1.Enabled = False
            MenuStripBrariDexCancellaLog.Enabled = True
            '
        Else
            '
            MenuStripBrariDexAggiorna.Enabled = True
            MenuStripBrariDexFiller1.Enabled = False
            MenuStripBrariDexCancellaLog.Enabled = True
        End If
        '
    End Sub
    '
    Public Overrides Sub EseguiGrigliaDatiVBMouseDown(ByVal sender As System.Object, _
                               ByVal e As System.Windows.Forms.MouseEventArgs)
        MyBase.EseguiGrigliaDatiVBMouseDown(sender, e)
        '
        Dim Posizione As Point
        Posizione.X = e.X
        Posizione.Y = e.Y
        ' When no child control, such as a scroll bar, lies under the pointer, the same menu state
        ' is applied as for a cell click.
        If GrigliaDatiVB.GetChildAtPoint(Posizione) Is Nothing Then
            MenuStripBrariDexAggiorna.Enabled = True
            MenuStripBrariDexFiller1.Enabled = False
            MenuStripBrariDexCancellaLog.Enabled = True
        End If
    End Sub
    '
    Public Function LeggiTipoLogging(ByRef TipoLogging As TipoLogging, _
                                     ByVal GUIDConnettore As Guid, _
                                     ByVal ServerSQL As String, _
                                     ByVal DataBase As String, _
                                     ByVal ServerConnettore As String) As ReturnGestioneTipoLogging
        '
        Dim Metodi As New Metodi(True)
        ' This instance is used only to supply its type to Activator.GetObject below, which
        ' replaces it.
        Dim Porta As Integer
        Dim strUrl As String
        '
        ' via di servizio per leggere aggiornato il tipo di logging
        ' usato dal connettore
        ' *************************************************************
        Porta = LanleRix.Forms.ModuloFunzioni.LeggiConfigurazionePortaDelConnettore350(GUIDConnettore, ServerSQL, DataBase, ConnectionTimeOut_internal, ServerConnettore)
        '
        If Porta = -1 Then
            ' A port of -1 from the configuration read ends the method without any network call.
            ' The URL below uses the field NomeServerConnettore rather than the ServerConnettore
            ' parameter, so that field must already be set.
            Return ReturnGestioneTipoLogging.LETTURA_TIPO_LOGGING_FALLITA
            '
        Else
            '
            strUrl = "tcp://" & NomeServerConnettore & ":" & Porta & "/Metodi"
            '
            Metodi = Activator.GetObject(Metodi.GetType, strUrl)
            '
            If Metodi Is Nothing Then
                ' Activator.GetObject returns a remoting proxy for the tcp URL built above;
                ' connection problems usually appear only on the first call, which is caught
                ' below.
                Return ReturnGestioneTipoLogging.LETTURA_TIPO_LOGGING_FALLITA
            Else
                '
                Try
                    ' TipoLogging is passed ByRef and is filled by the remote call; any remoting
                    ' or remote-side exception becomes LETTURA_TIPO_LOGGING_FALLITA.
                    Return Metodi.LeggiTipoLogging(TipoLogging, GiorniCancellazioneLog)
                Catch ex As Exception
                    Return ReturnGestioneTipoLogging.LETTURA_TIPO_LOGGING_FALLITA
                End Try
                '
            End If
            '
        End If
        '
    End Function
    '
    Private Sub MenuStripBrariDexAggiorna_Click(ByVal sender As System.Object, _
                                                ByVal e As System.EventArgs) Handles MenuStripBrariDexAggiorna.Click
        '
        ' RICARICO DA ZERO LA GRIGLIA DI LOG
        ' *********************************************************
        ValoreRitornoLetturaTipoLogging = Me.LeggiTipoLogging(TipoLogging, GUIDConnettoreInterno, NomeServer_internal, NomeDataBase_internal, NomeServerConnettore)
        '
        If ValoreRitornoLetturaTipoLogging = ReturnGestioneTipoLogging.LETTURA_TIPO_LOGGING_ESEGUITA Then
            '
            Select Case TipoLogging
                ' Same checks and warnings as in ShowNoDialogConDati; the reload goes ahead
                ' whatever the logging mode.
                Case 0
                    MsgBox(My.Resources.Il_tipo_di_controllo_è_impostato_per_non_usare_il_server_SQL_ma_solo_il_log_di_sistema_del_server_che_gestisce_il_connettore_Il_log_potrebbe_non_contenere_le_informazioni_richieste_Per_leggere_le_informazioni_del_log_utilizzare_la_console_Gestione_computer_del_server_che_gestisce_il_connettore, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                Case 6
                    MsgBox(My.Resources.Il_tipo_di_controllo_è_impostato_per_non_usare_il_server_SQL_ma_solo_il_log_di_sistema_del_server_che_gestisce_il_connettore_Il_log_potrebbe_non_contenere_le_informazioni_richieste_Per_leggere_le_informazioni_del_log_utilizzare_la_console_Gestione_computer_del_server_che_gestisce_il_connettore, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                Case 3
                    MsgBox(My.Resources.Il_tipo_di_controllo_è_impostato_per_non_usare_il_server_SQL_ma_solo_il_log_di_sistema_del_server_che_gestisce_il_connettore_Il_log_potrebbe_non_contenere_le_informazioni_richieste_Per_leggere_le_informazioni_del_log_utilizzare_la_console_Gestione_computer_del_server_che_gestisce_il_connettore, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
            End Select
            '
        Else
            '
            MsgBox(My.Resources.Impossibile_leggere_il_tipo_di_controllo_utilizzato_dal_connettore_Impossibile_determinare_se_venga_utilizzato_il_log_di_sistema_o_sql_server_o_entrambi_per_la_registrazione_delle_operazioni_del_connettore, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
            '
        End If
        '
        NumeroRecord = CalcolaNumeroRecord()
        '
        If NumeroRecord <> -1 Then
            '
            ProgressBarMaximumSalvato = NumeroRecord
            ' Only the saved maximum is updated here; the read loop copies it into the progress
            ' bar on each row.
            CaricaTabellaLogAsincrona()
            '
        End If
        '
    End Sub
    '
    Private Sub MenuStripBrariDexCancellaLog_Click(ByVal sender As System.Object, _
                                                   ByVal e As System.EventArgs) Handles MenuStripBrariDexCancellaLog.Click
        '
        Dim SP As New SP(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal)
        '
        ' CONFERMO L CANCELLAZIONE DEL LOG
        ' *******************************************************
        If MsgBox(My.Resources.Confermi_l_eliminazione_di_tutte_le_righe_del_log, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.Yes Then
            '
            ModuloInizio.FinestraMDIMain_global.Cursor = Cursors.WaitCursor
            '
            Dim Descrizione As String = My.Resources.Il_log_è_stato_cancellato
            '
            SP.SPConnettoreEliminaLog(NomeServer_internal, NomeDataBase_internal, False, SP.GUID_BRARIDEX, "", NomeServerConnettore, 0, Descrizione)
            '
            ModuloInizio.FinestraMDIMain_global.Cursor = Cursors.Default
            '
            If SP.ErroreProcedura = True Then
                ' The deletion result is read from SP.ErroreProcedura after the call; either way
                ' the grid is recounted and reloaded below.
                MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Else
                MsgBox(My.Resources.Il_log_del_connettore_è_stato_cancellato_correttamente, MsgBoxStyle.Information, My.Resources.Attenzione)
            End If
            '
            NumeroRecord = CalcolaNumeroRecord()
            '
            If NumeroRecord <> -1 Then
                '
                ProgressBarMaximumSalvato = NumeroRecord
                ' Reloads so the grid reflects the log after deletion, normally an empty grid when
                ' the delete succeeded.
                CaricaTabellaLogAsincrona()
                '
            End If
            '
        End If
        '
    End Sub
    '
    Private Sub FormElencoLogConnettoreRALBETO_Load(ByVal sender As System.Object, _
                                          ByVal e As System.EventArgs) Handles MyBase.Load

        ' Menu captions are set from localized resources when the form loads.
        GlobalizzaControlli()

    End Sub
    '
    Public Sub GlobalizzaControlli()
        '
        ' ContextMenuStrip1
        ' ***************************************
        MenuStripBrariDexAggiorna.Text = My.Resources.Aggiorna
        ' The delete item is labelled with the resource for clearing everything; the command asks
        ' for confirmation before deleting.
        MenuStripBrariDexCancellaLog.Text = My.Resources.Cancella_tutto
        '

    End Sub


End Class
