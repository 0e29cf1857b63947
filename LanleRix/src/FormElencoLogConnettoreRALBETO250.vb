' Shows a connector's log rows from SQL Server in a grid inside an MDI child, and keeps the UI
' responsive while loading by polling asynchronous commands with DoEvents. ShowNoDialogConDati
' stores the server, the two queries and the caller's progress bar. It then asks the connector
' over .NET Remoting which logging type it uses, counts the rows and shows the form.
' CaricaTabellaLogAsincrona runs the main query and passes each row to AggiungiRigaTabellaLog
' through form fields. The refresh and clear menu handlers repeat the same count-then-load
' sequence. A busy flag blocks overlapping loads, and a close flag set in EseguiClosing stops the
' loading loop.
Imports System.Data.SqlClient
Imports LanleRix.ImageControls
Imports LanleRix.ModuloInizio
Imports BrariDex.MetodiRemoti
Imports LanleRix.StoredProcedures
Imports LanleRix.IconeHardware
''' <summary>
''' MDI child window listing the RALBETO connector log. It shares the progress bar it is given and
''' offers refresh and clear from the grid's context menu.
''' </summary>
Public Class FormElencoLogConnettoreRALBETO250
    Inherits FormMDIChildGenerico

    ''' <summary>
    ''' Base window caption; the load code appends a progress suffix or the final row count to it.
    ''' </summary>
    Private TitoloFinestra_internal As String = ""

    ''' <summary>
    ''' Count query run by CalcolaNumeroRecord; its first column in the first row is read with
    ''' GetInt32, so it must return a 32-bit integer.
    ''' </summary>
    Private StringaCountSQL_internal As String

    ''' <summary>
    ''' Main log query; CaricaTabellaLogAsincrona reads columns 0 to 4 by position as bigint,
    ''' datetime, tinyint, string, string, so their order and types must match.
    ''' </summary>
    Private StringaQuerySQL_internal As String = ""

    Private NomeServerConnettore As String

    Private NomeServizioNT As String

    ''' <summary>
    ''' Result of the last count, or -1 when the count failed.
    ''' </summary>
    Private NumeroRecord As Long

    ''' <summary>
    ''' Values of the current row, written by the read loop in CaricaTabellaLogAsincrona just before
    ''' AggiungiRigaTabellaLog reads them, so the two must run in that order for each row.
    ''' </summary>
    Private NumeroRiga As Long
    Private DataRiga As DateTime
    Private CodiceRiga As TipoRigaLog
    Private RigaLog As String
    Private LoginOperatore As String
    ''' <summary>
    ''' Passed to the remote LeggiTipoLogging call together with TipoLogging.
    ''' </summary>
    Private GiorniCancellazioneLog As Integer


    ''' <summary>
    ''' Column objects are created once per form and re-added after every Columns.Clear in
    ''' AggiungiTestataTabellaLog, so each reload reuses the same instances.
    ''' </summary>
    Private ColonnaData As New DataGridViewTextBoxColumn
    Private ColonnaTipoMessaggio As New DataGridViewImageAndTextColumn
    Private ColonnaRigaLog As New DataGridViewTextBoxColumn
    Private ColonnaOperatore As New DataGridViewImageAndTextColumn

    ''' <summary>
    ''' Filled by reference by LeggiTipoLogging; only the values 0, 3 and 6 trigger the warning
    ''' below.
    ''' </summary>
    Private TipoLogging As TipoLogging
    Private ValoreRitornoLetturaTipoLogging As ReturnGestioneTipoLogging

    ''' <summary>
    ''' Holds the bar passed in by the caller, so this form drives a control it does not own.
    ''' </summary>
    Private ProgressBarCaricamentoDati As ProgressBar
    ''' <summary>
    ''' Row count that the load loop reapplies as Maximum on each row, because the shared bar's
    ''' Maximum can be altered while DoEvents runs.
    ''' </summary>
    Private ProgressBarMaximumSalvato As Integer = 0

    ''' <summary>
    ''' Set once the form starts closing; every loop that pumps messages during the load checks it
    ''' so work stops on a closing form.
    ''' </summary>
    Private SwRichiestaChiusuraForm As Boolean = False



    ''' <summary>
    ''' Created in EseguiLoad; AggiungiRigaTabellaLog takes its images from here, so rows must not
    ''' be added before EseguiLoad has run.
    ''' </summary>
    Private Icone_internal As Icone

    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere tutte le istruzioni di inizializzazione dopo la chiamata a InitializeComponent().

    End Sub

    ''' <summary>
    ''' Returns True only when the row count succeeded and the form was shown. It returns False if a
    ''' load is already running or the count failed. It does not fill the grid; that is done by
    ''' CaricaTabellaLogAsincrona.
    ''' </summary>
    Public Function ShowNoDialogConDati(ByVal ServerSQL As String, _
                                        ByVal DataBase As String, _
                                        ByVal ConnTimeOut As Short, _
                                        ByVal ServerConnettore As String, _
                                        ByVal ServizioNT As String, _
                                        ByVal StringaCount As String, _
                                        ByVal StringaQuery As String, _
                                        ByRef ProgressBarCaricamento As ProgressBar, _
                                        ByVal Titolo As String) As Boolean

        Dim SP As New SP(ConnTimeOut)

        ' Re-entry guard: DoEvents during a running load could let a second call reach here and
        ' overwrite the connection settings mid-load.
        If SwCaricamentoGrigliaDatiInEsecuzione_internal = False Then
            NomeServer_internal = ServerSQL
            NomeDataBase_internal = DataBase
            ConnectionTimeOut_internal = ConnTimeOut
            ' SP is built with the timeout only here, and the version is read before the other
            ' fields are stored.
            VersioneDataBase_internal = SP.VersioneRidottaDatabase(NomeServer_internal, NomeDataBase_internal)
            NomeServerConnettore = ServerConnettore
            NomeServizioNT = ServizioNT
            StringaCountSQL_internal = StringaCount
            StringaQuerySQL_internal = StringaQuery
            ProgressBarCaricamentoDati = ProgressBarCaricamento
            TitoloFinestra_internal = Titolo

            Me.Text = TitoloFinestra_internal & " - " & My.Resources.Caricamento_in_corso

            ' NomeServerConnettore is set above because LeggiTipoLogging builds the remote URL
            ' from that field, not from its parameter.
            ValoreRitornoLetturaTipoLogging = LeggiTipoLogging(TipoLogging, NomeServer_internal, NomeDataBase_internal, NomeServerConnettore, NomeServizioNT)

            If ValoreRitornoLetturaTipoLogging = ReturnGestioneTipoLogging.LETTURA_TIPO_LOGGING_ESEGUITA Then
                ' Cases 0, 3 and 6 each show the same warning; any other value goes on silently. A
                ' failed read still lets the count and show proceed.
                Select Case TipoLogging
                    Case 0 'Salva solo nel log di sistema
                        MsgBox(My.Resources.Il_tipo_di_controllo_è_impostato_per_non_usare_il_server_SQL_ma_solo_il_log_di_sistema_del_server_che_gestisce_il_connettore_Il_log_potrebbe_non_contenere_le_informazioni_richieste_Per_leggere_le_informazioni_del_log_utilizzare_la_console_Gestione_computer_del_server_che_gestisce_il_connettore, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                    Case 3 'Salva solo sul log di sistema
                        MsgBox(My.Resources.Il_tipo_di_controllo_è_impostato_per_non_usare_il_server_SQL_ma_solo_il_log_di_sistema_del_server_che_gestisce_il_connettore_Il_log_potrebbe_non_contenere_le_informazioni_richieste_Per_leggere_le_informazioni_del_log_utilizzare_la_console_Gestione_computer_del_server_che_gestisce_il_connettore, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                    Case 6 'Salva solo sul log di sistema
                        MsgBox(My.Resources.Il_tipo_di_controllo_è_impostato_per_non_usare_il_server_SQL_ma_solo_il_log_di_sistema_del_server_che_gestisce_il_connettore_Il_log_potrebbe_non_contenere_le_informazioni_richieste_Per_leggere_le_informazioni_del_log_utilizzare_la_console_Gestione_computer_del_server_che_gestisce_il_connettore, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                    Case Else
                End Select
            Else
                MsgBox(My.Resources.Impossibile_leggere_il_tipo_di_controllo_utilizzato_dal_connettore_Impossibile_determinare_se_venga_utilizzato_il_log_di_sistema_o_sql_server_o_entrambi_per_la_registrazione_delle_operazioni_del_connettore, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
            End If

            ' Counting before showing gives the progress bar its Maximum; a failed count (-1)
            ' leaves the form hidden.
            NumeroRecord = CalcolaNumeroRecord()

            If NumeroRecord <> -1 Then
                ' Example: 250 counted rows set Maximum to 250, and the load later moves Value
                ' from 0 to 250.
                ProgressBarCaricamentoDati.Maximum = NumeroRecord
                ProgressBarMaximumSalvato = NumeroRecord

                Me.Show()
                ShowNoDialogConDati = True
            Else
                ShowNoDialogConDati = False
            End If
        Else
            MsgBox(My.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
            ShowNoDialogConDati = False
        End If

    End Function

    ''' <summary>
    ''' One-time setup when the form loads: it tags the child with its kind for the MDI host, sizes
    ''' the window, creates the icon set and attaches the context menu. It also empties the grid,
    ''' since AggiungiTestataTabellaLog builds the columns on each load.
    ''' </summary>
    Public Overrides Sub EseguiLoad()
        MyBase.EseguiLoad()

        Me.Tag = TipoMDIChild.CONNETTORI_LANLERIX_LOG

        CalcolaDimensioniInizialiFinestra()

        Icone_internal = New Icone()


        GrigliaDatiVB.ContextMenuStrip = ContextMenuStripBrariDex

        ' Column reordering is off, which keeps the columns in the order AggiungiTestataTabellaLog
        ' adds them.
        GrigliaDatiVB.AllowUserToOrderColumns = False

        GrigliaDatiVB.Rows.Clear()
        GrigliaDatiVB.Columns.Clear()

        GrigliaDatiVB.Visible = True
    End Sub


    ''' <summary>
    ''' Raising the flag lets any loop still pumping messages in CaricaTabellaLogAsincrona exit. The
    ''' shared bar is reset and hidden so it does not keep showing this form's progress after it
    ''' closes.
    ''' </summary>
    Public Overrides Sub EseguiClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        MyBase.EseguiClosing(sender, e)

        SwRichiestaChiusuraForm = True

        ProgressBarCaricamentoDati.Value = 0
        ProgressBarCaricamentoDati.Visible = False

    End Sub

    ''' <summary>
    ''' Returns the integer in the first column of the count query's first row, 0 when it returns no
    ''' rows, or -1 when opening the connection, starting or finishing the command fails. Each error
    ''' is shown in a message box.
    ''' </summary>
    Private Function CalcolaNumeroRecord() As Long
        'Carica in memoria il numero di records che la query SQL da eseguire restituirà

        Dim Conn As SqlConnection
        Dim CMD As SqlCommand
        Dim RS As SqlDataReader = Nothing
        Dim Errore As Boolean
        Dim ErroreOccorso As Boolean
        Dim DescrizioneErrore As String
        Dim Risultato As Long

        Dim SP As New SP(ConnectionTimeOut_internal)

        ' A connection string built by SP.StringaConnessioneAsincrona is used here because
        ' BeginExecuteReader is called on this connection.
        Conn = New SqlConnection(SP.StringaConnessioneAsincrona(NomeServer_internal, NomeDataBase_internal))

        Try
            Conn.Open()
        Catch ex As Exception
            Errore = True
            ErroreOccorso = True
            DescrizioneErrore = ex.Message
            MsgBox(DescrizioneErrore, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End Try

        If Errore = False Then
            CMD = New SqlCommand(StringaCountSQL_internal, Conn)

            Dim AsyncResult As IAsyncResult

            Try
                AsyncResult = CMD.BeginExecuteReader

            Catch ex As Exception
                Errore = True
                ErroreOccorso = True
                MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
            End Try

            If Errore = False Then
                ' Polls completion while pumping messages so the UI stays live during the count;
                ' this loop does not look at the close flag.
                While AsyncResult.IsCompleted = False
                    System.Windows.Forms.Application.DoEvents()
                End While


                Try
                    RS = CMD.EndExecuteReader(AsyncResult)

                Catch ex As Exception
                    ErroreOccorso = True
                    DescrizioneErrore = ex.Message
                    MsgBox(DescrizioneErrore, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                End Try

                If ErroreOccorso = False Then
                    With RS
                        If .HasRows Then
                            .Read()
                            ' Example: a count query returning 1234 sets Risultato to 1234; a
                            ' bigint result would make GetInt32 throw.
                            Risultato = .GetInt32(0)
                        Else
                            Risultato = 0
                        End If

                        .Close()
                    End With
                End If
            End If
            Conn.Close()
        End If

        ' -1 is the failure marker that every caller tests before using the count.
        If ErroreOccorso = True Then
            CalcolaNumeroRecord = -1
        Else
            CalcolaNumeroRecord = Risultato
        End If

    End Function


    ''' <summary>
    ''' Clears and rebuilds the grid from the main query. It does nothing but warn if another load
    ''' is running. While the query executes it shows elapsed mm:ss in the caption; while rows are
    ''' read it advances the shared progress bar and adds each row. It gives up quietly once the
    ''' close flag is raised.
    ''' </summary>
    Public Sub CaricaTabellaLogAsincrona()
        Dim Conn As SqlConnection
        Dim CMD As SqlCommand
        Dim RS As SqlDataReader = Nothing
        Dim Errore As Boolean
        Dim ErroreOccorso As Boolean
        Dim DescrizioneErrore As String = ""
        Dim NumeroElementi As Long

        Dim SP As New SP(ConnectionTimeOut_internal)

        Dim T As New Stopwatch

        Dim TempoTrascorso As String = ""

        If SwCaricamentoGrigliaDatiInEsecuzione_internal = False Then
            ' Set here and cleared at the end of the method, so both load paths and
            ' ShowNoDialogConDati refuse to start while rows are streaming in.
            SwCaricamentoGrigliaDatiInEsecuzione_internal = True


            GrigliaDatiVB.Rows.Clear()

            ' Columns are rebuilt before the query runs, so the grid has its column names ready
            ' for AggiungiRigaTabellaLog.
            AggiungiTestataTabellaLog()

            Conn = New SqlConnection(SP.StringaConnessioneAsincrona(NomeServer_internal, NomeDataBase_internal))

            Try
                Conn.Open()
            Catch ex As Exception
                Errore = True
                ErroreOccorso = True
                DescrizioneErrore = ex.Message
                MsgBox(DescrizioneErrore, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
            End Try

            If Errore = False Then

                CMD = New SqlCommand(StringaQuerySQL_internal, Conn)
                ' A CommandTimeout of 0 means the command has no time limit, so a long log query
                ' is never cut off by the timeout.
                CMD.CommandTimeout = 0
                Dim AsyncResult As IAsyncResult

                Try
                    AsyncResult = CMD.BeginExecuteReader
                Catch ex As Exception
                    Errore = True
                    MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                End Try

                If Errore = False Then
                    ' Pumps messages once so the caption change below is painted.
                    System.Windows.Forms.Application.DoEvents() 'Altrimenti non aggiorna il titolo della finestra in cui è indicato il tempo di elaborazione trascorso

                    Me.Text = TitoloFinestra_internal & " - " & My.Resources.Caricamento_in_corso
                    T.Start()

                    ' Waits for the query while updating the caption, and stops waiting if the
                    ' form starts closing.
                    While AsyncResult.IsCompleted = False And SwRichiestaChiusuraForm = False
                        ' The caption is redrawn only on loop passes where elapsed milliseconds
                        ' fall exactly on a multiple of 500.
                        If T.ElapsedMilliseconds Mod 500 = 0 Then
                            ' Right("00" & value, 2) pads to two digits: 65 s elapsed gives
                            ' Minutes 1 and Seconds 5, so "01:05". TimeSpan.Minutes wraps at 60,
                            ' so hours are not shown.
                            TempoTrascorso = Strings.Right("00" & T.Elapsed.Minutes, 2)
                            TempoTrascorso = TempoTrascorso & ":" & Strings.Right("00" & T.Elapsed.Seconds, 2)

                            Me.Text = TitoloFinestra_internal & " - " & My.Resources.Caricamento_in_corso & " (" & TempoTrascorso & ")"
                            System.Windows.Forms.Application.DoEvents()
                        End If
                    End While


                    ' If closing was requested, the reader is never fetched and control goes
                    ' straight on to close the connection.
                    If SwRichiestaChiusuraForm = False Then

                        Try
                            RS = CMD.EndExecuteReader(AsyncResult)

                        Catch ex As Exception
                            Errore = True
                            ErroreOccorso = True
                            DescrizioneErrore = ex.Message
                        End Try

                        If Errore = False Then
                            With RS
                                If .HasRows Then
                                    NumeroElementi = 0

                                    ' The bar starts at 0 and shows only when the query returned
                                    ' rows; an empty result leaves the grid with headers only.
                                    ProgressBarCaricamentoDati.Value = NumeroElementi
                                    ProgressBarCaricamentoDati.Visible = True

                                    Try
                                        ' An exception while reading ends the loop with a message
                                        ' box, and the rows already added stay in the grid.
                                        While .Read()

                                            If SwRichiestaChiusuraForm = False Then
                                                ' DoEvents runs before rows 0, 30, 60 and so on,
                                                ' which trades UI responsiveness against the cost of
                                                ' pumping messages for every row.
                                                If NumeroElementi Mod 30 = 0 Then
                                                    System.Windows.Forms.Application.DoEvents()
                                                End If

                                                If SwRichiestaChiusuraForm = False Then
                                                    ' Maximum is restored from the saved count each row
                                                    ' because this form does not own the bar and
                                                    ' DoEvents may have let it be changed.
                                                    ProgressBarCaricamentoDati.Maximum = ProgressBarMaximumSalvato
                                                    ProgressBarCaricamentoDati.Visible = True
                                                End If


                                                NumeroRiga = .GetInt64(0)
                                                DataRiga = .GetDateTime(1)
                                                ' The tinyint code becomes a TipoRigaLog value;
                                                ' codes outside the three handled cases leave the
                                                ' type cell blank.
                                                CodiceRiga = .GetByte(2)
                                                RigaLog = .GetString(3)

                                                ' A column 4 value that GetString cannot read, such
                                                ' as a NULL, is shown with the placeholder
                                                ' "---\---".
                                                Try
                                                    LoginOperatore = .GetString(4)
                                                Catch ex As Exception
                                                    LoginOperatore = "---\---"
                                                End Try


                                                AggiungiRigaTabellaLog()

                                                NumeroElementi += 1

                                                If SwRichiestaChiusuraForm = False Then
                                                    ' Value must not exceed Maximum. If the log grew
                                                    ' between count and query, say 100 counted and 103
                                                    ' read, the bar stays at 100 while all 103 rows are
                                                    ' still added.
                                                    If NumeroElementi <= ProgressBarCaricamentoDati.Maximum Then
                                                        ProgressBarCaricamentoDati.Value = NumeroElementi
                                                        TempoTrascorso = Strings.Right("00" & T.Elapsed.Minutes, 2)
                                                        TempoTrascorso = TempoTrascorso & ":" & Strings.Right("00" & T.Elapsed.Seconds, 2)
                                                        Me.Text = TitoloFinestra_internal & " - " & My.Resources.Caricamento_in_corso & " (" & TempoTrascorso & ")"
                                                    End If
                                                End If
                                            End If
                                        End While
                                    Catch ex As Exception
                                        MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                                    End Try

                                End If

                                .Close()
                            End With

                        Else
                            MsgBox(DescrizioneErrore, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                        End If

                    End If

                End If

            End If

            ' Runs on every path that created the connection, including failure and close
            ' requests.
            Conn.Close()

            ' On a closing form the grid, caption and bar are left alone.
            If SwRichiestaChiusuraForm = False Then
                GrigliaDatiVB.AutoResizeColumns()
                ' The final caption replaces the timer with the number of rows read.
                Me.Text = TitoloFinestra_internal & " (" & NumeroElementi & " " & My.Resources.Elementi.ToLower & ")"
                ProgressBarCaricamentoDati.Visible = False
            End If

            T.Stop()

            SwCaricamentoGrigliaDatiInEsecuzione_internal = False
        Else
            MsgBox(My.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If

    End Sub


    ''' <summary>
    ''' Rebuilds the four grid columns. Their Name values are the keys AggiungiRigaTabellaLog uses
    ''' to locate cells, so renaming one here breaks row filling.
    ''' </summary>
    Public Sub AggiungiTestataTabellaLog()
        GrigliaDatiVB.Columns.Clear()

        ColonnaData.ValueType = GetType(DateTime)
        ' FontStyle.Regular is 0, so the OR keeps the grid's own style; for example, a bold grid
        ' font stays bold.
        ColonnaData.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ' Dates follow the short date-time format stored in ChiaviRegistro_public.
        ColonnaData.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
        ColonnaData.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        ColonnaData.HeaderText = My.Resources.Data
        ColonnaData.Name = "Data"
        ColonnaData.Visible = True
        ColonnaData.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaData.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaData)

        ColonnaTipoMessaggio.ValueType = GetType(String)
        ColonnaTipoMessaggio.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaTipoMessaggio.DefaultCellStyle.Format = ""
        ColonnaTipoMessaggio.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaTipoMessaggio.HeaderText = My.Resources.Tipo
        ColonnaTipoMessaggio.Name = "TipoMessaggio"
        ColonnaTipoMessaggio.Visible = True
        ColonnaTipoMessaggio.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaTipoMessaggio.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaTipoMessaggio)

        ColonnaRigaLog.ValueType = GetType(String)
        ColonnaRigaLog.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaRigaLog.DefaultCellStyle.Format = ""
        ColonnaRigaLog.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaRigaLog.HeaderText = My.Resources.Messaggio
        ColonnaRigaLog.Name = "RigaLog"
        ColonnaRigaLog.Visible = True
        ColonnaRigaLog.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaRigaLog.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaRigaLog)

        ColonnaOperatore.ValueType = GetType(String)
        ColonnaOperatore.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaOperatore.DefaultCellStyle.Format = ""
        ColonnaOperatore.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaOperatore.HeaderText = My.Resources.Operatore
        ColonnaOperatore.Name = "LoginOperatore"
        ColonnaOperatore.Visible = True
        ColonnaOperatore.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ' The operator column is the only one left unsortable.
        ColonnaOperatore.SortMode = DataGridViewColumnSortMode.NotSortable
        GrigliaDatiVB.Columns.Add(ColonnaOperatore)

    End Sub

    ''' <summary>
    ''' Appends one grid row from the current-row fields set by the read loop. It fills the date and
    ''' message as plain values, and sets the type and operator columns' image-and-text cells
    ''' through Immagine and Testo. It does nothing once the form is closing.
    ''' </summary>
    Public Sub AggiungiRigaTabellaLog()
        Dim C As DataGridViewImageAndTextCell
        Dim Le As DataGridViewImageAndTextCell
        Dim NI As Integer
        Dim NuovaRiga As DataGridViewRow

        If SwRichiestaChiusuraForm = False Then
            ' Rows.Add returns the new row's index, which then addresses each cell.
            NI = GrigliaDatiVB.Rows.Add
            NuovaRiga = GrigliaDatiVB.Rows(NI)

            GrigliaDatiVB(GrigliaDatiVB.Columns("Data").Index, NI).Value = DataRiga

            'Colonna Tipo
            C = CType(GrigliaDatiVB(GrigliaDatiVB.Columns("TipoMessaggio").Index, NI), DataGridViewImageAndTextCell)
            ' Each known code picks its icon from Icone_internal and a fixed English label; no
            ' Else branch exists, so other codes leave the cell empty.
            Select Case CodiceRiga
                Case TipoRigaLog.RIGA_INFO
                    C.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_LOG_INFO)
                    C.Testo = "Info"
                Case TipoRigaLog.RIGA_WARNING
                    C.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_LOG_WARNING)
                    C.Testo = "Warning"
                Case TipoRigaLog.RIGA_ERRORE
                    C.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_LOG_ERRORE)
                    C.Testo = "Critical"
            End Select

            GrigliaDatiVB(GrigliaDatiVB.Columns("RigaLog").Index, NI).Value = RigaLog

            ' Every row gets the same operator icon beside the login text.
            Le = CType(GrigliaDatiVB(GrigliaDatiVB.Columns("LoginOperatore").Index, NI), DataGridViewImageAndTextCell)
            Le.Testo = LoginOperatore
            Le.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_OPERATORE)


            '=============== ADEGUAMENTO LARGHEZZA COLONNE VISIBILI AL VOLO ==============. 30/09/2008
            'Se l'indice della riga corrente è inferiore o uguale al numero di righe visualizzabili 
            't + la posizione dello scrolling allora posso ricalcolare le larghezze colonne perchè 
            'la riga corrente è visibile

            If NI <= GrigliaDatiVB.FirstDisplayedScrollingRowIndex + GrigliaDatiVB.DisplayedRowCount(False) Then
                ' Resizing only while the new row falls inside the visible area avoids resizing
                ' for off-screen rows. For example, with row 10 first shown and 20 rows visible,
                ' rows up to index 30 trigger it. The full resize at the end of the load covers
                ' the rest.
                GrigliaDatiVB.AutoResizeColumns()
            End If
            '=============== FINE ADEGUAMENTO LARGHEZZA COLONNE VISIBILI AL VOLO ==============. 30/09/2008

        End If
    End Sub

    Public Overrides Sub EseguiGrigliaDatiVBCellMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)
        MyBase.EseguiGrigliaDatiVBCellMouseDoubleClick(sender, e)

        Dim RigaCorrente As Integer = e.RowIndex

    End Sub

    ''' <summary>
    ''' Activates this MDI child, selects the clicked row if any, and enables refresh and clear; the
    ''' same menu state is set for row and header clicks alike.
    ''' </summary>
    Public Overrides Sub EseguiGrigliaDatiVBCellMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)
        MyBase.EseguiGrigliaDatiVBCellMouseDown(sender, e)

        Me.Select()

        If e.RowIndex >= 0 Then
            GrigliaDatiVB.Rows(e.RowIndex).Selected = True

            MenuStripBrariDexAggiorna.Enabled = True
            MenuStripBrariDexFiller1.Enabled = False
            MenuStripBrariDexCancellaLog.Enabled = True
        Else
            MenuStripBrariDexAggiorna.Enabled = True
            MenuStripBrariDexFiller1.Enabled = False
            MenuStripBrariDexCancellaLog.Enabled = True
        End If

    End Sub

    Public Overrides Sub EseguiGrigliaDatiVBMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        MyBase.EseguiGrigliaDatiVBMouseDown(sender, e)

        Dim P As Point

        P.X = e.X
        P.Y = e.Y

        ' GetChildAtPoint looks for a child control of the grid under the pointer; when none is
        ' found the same menu state as a cell click is applied.
        If GrigliaDatiVB.GetChildAtPoint(P) Is Nothing Then 'Se nessuna cella
            MenuStripBrariDexAggiorna.Enabled = True
            MenuStripBrariDexFiller1.Enabled = False
            MenuStripBrariDexCancellaLog.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Reads the connector's logging type through .NET Remoting and writes it into TipoLogging. It
    ''' returns LETTURA_TIPO_LOGGING_FALLITA when the port cannot be read, no proxy is obtained or
    ''' the remote call throws.
    ''' </summary>
    Public Function LeggiTipoLogging(ByRef TipoLogging As TipoLogging, ByVal ServerSQL As String, ByVal DataBase As String, ByVal ServerConnettore As String, ByVal ServizioNT As String) As ReturnGestioneTipoLogging
        'Ritorna il tipo di logging impostato per il connettore
        Dim M As New Metodi(True)
        Dim ServerConnessioneMetodiRemoti As String
        Dim PortaTcpMetodiRemotiConnettore As Integer

        ' -1 from this call means the connector's TCP port could not be read from the
        ' configuration.
        PortaTcpMetodiRemotiConnettore = LanleRix.Forms.ModuloFunzioni.LeggiConfigurazionePortaDelConnettore250(ServerSQL, DataBase, ConnectionTimeOut_internal, ServerConnettore, ServizioNT)


        If PortaTcpMetodiRemotiConnettore <> -1 Then

            ServerConnessioneMetodiRemoti = "tcp://" & NomeServerConnettore & ":" & PortaTcpMetodiRemotiConnettore & "/Metodi"

            ' The local Metodi instance only supplies the type; Activator.GetObject returns a
            ' proxy for the object published at that URL, which replaces it.
            M = CType(Activator.GetObject(M.GetType(), ServerConnessioneMetodiRemoti), BrariDex.MetodiRemoti.Metodi)


            If M Is Nothing Then
                'Errore nel recupero dell'application object
                LeggiTipoLogging = ReturnGestioneTipoLogging.LETTURA_TIPO_LOGGING_FALLITA
            Else
                ' Network and remoting failures surface as exceptions on the first real call, so
                ' they are caught here and turned into the failure value.
                Try
                    LeggiTipoLogging = M.LeggiTipoLogging(TipoLogging, GiorniCancellazioneLog)
                Catch ex As Exception
                    LeggiTipoLogging = ReturnGestioneTipoLogging.LETTURA_TIPO_LOGGING_FALLITA
                End Try
            End If
        Else
            LeggiTipoLogging = ReturnGestioneTipoLogging.LETTURA_TIPO_LOGGING_FALLITA
        End If

    End Function

    ''' <summary>
    ''' Refresh: it repeats the logging-type check and warnings from ShowNoDialogConDati, then
    ''' recounts and reloads. A failed count leaves the grid as it was.
    ''' </summary>
    Private Sub MenuStripBrariDexAggiorna_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripBrariDexAggiorna.Click

        ValoreRitornoLetturaTipoLogging = LeggiTipoLogging(TipoLogging, NomeServer_internal, NomeDataBase_internal, NomeServerConnettore, NomeServizioNT)

        If ValoreRitornoLetturaTipoLogging = ReturnGestioneTipoLogging.LETTURA_TIPO_LOGGING_ESEGUITA Then
            Select Case TipoLogging
                Case 0 'Salva solo nel log di sistema
                    MsgBox(My.Resources.Il_tipo_di_controllo_è_impostato_per_non_usare_il_server_SQL_ma_solo_il_log_di_sistema_del_server_che_gestisce_il_connettore_Il_log_potrebbe_non_contenere_le_informazioni_richieste_Per_leggere_le_informazioni_del_log_utilizzare_la_console_Gestione_computer_del_server_che_gestisce_il_connettore, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                Case 3 'Salva solo sul log di sistema
                    MsgBox(My.Resources.Il_tipo_di_controllo_è_impostato_per_non_usare_il_server_SQL_ma_solo_il_log_di_sistema_del_server_che_gestisce_il_connettore_Il_log_potrebbe_non_contenere_le_informazioni_richieste_Per_leggere_le_informazioni_del_log_utilizzare_la_console_Gestione_computer_del_server_che_gestisce_il_connettore, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                Case 6 'Salva solo sul log di sistema
                    MsgBox(My.Resources.Il_tipo_di_controllo_è_impostato_per_non_usare_il_server_SQL_ma_solo_il_log_di_sistema_del_server_che_gestisce_il_connettore_Il_log_potrebbe_non_contenere_le_informazioni_richieste_Per_leggere_le_informazioni_del_log_utilizzare_la_console_Gestione_computer_del_server_che_gestisce_il_connettore, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                Case Else
            End Select
        Else
            MsgBox(My.Resources.Impossibile_leggere_il_tipo_di_controllo_utilizzato_dal_connettore_Impossibile_determinare_se_venga_utilizzato_il_log_di_sistema_o_sql_server_o_entrambi_per_la_registrazione_delle_operazioni_del_connettore, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If

        NumeroRecord = CalcolaNumeroRecord()

        If NumeroRecord <> -1 Then
            ' Only the saved maximum is updated; the load loop applies it to the bar as it reads
            ' rows.
            ProgressBarMaximumSalvato = NumeroRecord
            CaricaTabellaLogAsincrona()
        End If
    End Sub

    ''' <summary>
    ''' Clear: after a Yes confirmation it calls SP.SPConnettoreEliminaLog with this connector's
    ''' server, database, service name and host, reports the outcome, then recounts and reloads the
    ''' grid.
    ''' </summary>
    Private Sub MenuStripBrariDexCancellaLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripBrariDexCancellaLog.Click
        Dim SP As New SP(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal)
        Dim R As Integer

        R = MsgBox(My.Resources.Confermi_l_eliminazione_di_tutte_le_righe_del_log, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione)

        If R = vbYes Then
            ' The wait cursor goes on the main MDI window, since the call blocks until it returns.
            FinestraMDIMain_global.Cursor = Cursors.WaitCursor

            SP.SPConnettoreEliminaLog( _
            NomeServer_internal, _
            NomeDataBase_internal, _
            False, _
            SP.GUID_BRARIDEX, _
            NomeServizioNT, _
            NomeServerConnettore, _
            0, _
            My.Resources.Il_log_è_stato_cancellato)

            FinestraMDIMain_global.Cursor = Cursors.Default

            ' Success or failure is read from SP.ErroreProcedura and SP.DescrizioneErrore after
            ' the call.
            If SP.ErroreProcedura = True Then
                MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
            Else
                MsgBox(My.Resources.Il_log_del_connettore_è_stato_cancellato_correttamente, MsgBoxStyle.Information + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
            End If

            ' The grid is reloaded whether or not the deletion succeeded, so it always shows what
            ' is currently in the table.
            NumeroRecord = CalcolaNumeroRecord()

            If NumeroRecord <> -1 Then
                ProgressBarMaximumSalvato = NumeroRecord
                CaricaTabellaLogAsincrona()
            End If
        End If
    End Sub

    Private Sub FormElencoLogConnettoreRALBETO_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GlobalizzaControlli()
    End Sub

    ''' <summary>
    ''' Menu captions come from the resource file, so they follow the UI culture the resources
    ''' resolve to.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        MenuStripBrariDexAggiorna.Text = My.Resources.Aggiorna
        MenuStripBrariDexCancellaLog.Text = My.Resources.Cancella_tutto
    End Sub
End Class
