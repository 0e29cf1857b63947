' Shows a connector's log in a grid inside an MDI child form, reading rows from SQL Server through
' count and select queries supplied by the caller. ShowNoDialogConDati stores the connection
' details and queries, runs the count query to size the shared progress bar, and shows the form.
' CaricaTabellaLogAsincrona, which the refresh and delete menu actions also call, runs the select
' query asynchronously and pumps the message loop while it waits. It then stages each row in
' fields and appends it through AggiungiRigaTabellaLog. SwRichiestaChiusuraForm_internal, set on
' closing, lets the wait and read loops stop early, and
' SwCaricamentoGrigliaDatiInEsecuzione_internal blocks a second load while one is running.
Imports System.ServiceProcess
Imports System.Runtime.InteropServices
Imports System.Threading
Imports LanleRix.LibModComuni

Imports LanleRix.LibStruttura
Imports LanleRix.ImageControls
Imports LanleRix.IconeHardware
Imports LanleRix.LibForms
Imports LanleRix.LibForms.Opzioni
Imports LanleRix.LibForms.Forms

''' <summary>
''' MDI child listing connector log rows; the values of the row being read are held in fields until
''' AggiungiRigaTabellaLog copies them into a new grid row.
''' </summary>
Public Class FormElencoLogConnettoreOpen
    Inherits FormMDIChildGenerico
    Private TitoloFinestra_internal As String = ""
    ''' <summary>
    ''' Count query text; the first column of its first row is read as an Int32 to size the progress
    ''' bar.
    ''' </summary>
    Private StringaCountSQL_internal As String
    ''' <summary>
    ''' Select query text; its columns are read by position: 0 as Int64, 1 as DateTime, 2 as a Byte
    ''' type code, 3 as the message string and 4 as an optional operator login string.
    ''' </summary>
    Private StringaQuerySQL_internal As String = ""
    Public Sub New()

        ' chiamata richiesta dalla finestra di progettazione.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Identifies the connector whose whole log the delete action removes.
    ''' </summary>
    Private GUIDConnettore_internal As Guid
    Private NomeServerConnettore_internal As String
    ''' <summary>
    ''' Row count from the last count query, or -1 after a failed count.
    ''' </summary>
    Private NumeroRecord_internal As Long
    ''' <summary>
    ''' Staging fields for the row currently being read, filled in CaricaTabellaLogAsincrona and
    ''' consumed by AggiungiRigaTabellaLog.
    ''' </summary>
    Private DataRiga_internal As DateTime
    Private CodiceRiga_internal As LanleRixCon.MetodiRemoti.TipoRigaLog
    Private RigaLog_internal As String
    Private TipoOggetto_internal As LanleRixCon.MetodiRemoti.TipoOggettoRigaLog
    Private NomeOggetto_internal As String
    Private LoginOperatore_internal As String

    ''' <summary>
    ''' Column objects are created once and added back to the grid by AggiungiTestataTabellaLog on
    ''' each load.
    ''' </summary>
    Private ColonnaData_internal As New DataGridViewTextBoxColumn
    Private ColonnaTipoMessaggio_internal As New DataGridViewImageAndTextColumn
    Private ColonnaRigaLog_internal As New DataGridViewTextBoxColumn
    Private ColonnaOperatore_internal As New DataGridViewImageAndTextColumn

    ''' <summary>
    ''' Progress bar supplied by the caller; this form only sets its range, value and visibility.
    ''' </summary>
    Private ProgressBarCaricamentoDati_internal As ProgressBar
    ''' <summary>
    ''' Count saved before a load; it is written back to the bar's Maximum for every row read,
    ''' because the bar is shared with the caller.
    ''' </summary>
    Private ProgressBarMaximumSalvato_internal As Integer = 0
    ''' <summary>
    ''' Set only in EseguiClosing and never reset; the wait loop, the read loop and
    ''' AggiungiRigaTabellaLog check it to stop.
    ''' </summary>
    Private SwRichiestaChiusuraForm_internal As Boolean = False
    ''' <summary>
    ''' Created in EseguiLoad; AggiungiRigaTabellaLog takes every row icon from it.
    ''' </summary>
    Private Icone_internal As Icone

    ''' <summary>
    ''' Prepares and shows the form for one connector log. It returns False without showing the form
    ''' when a load is already running or the count query fails. The count sets the bar's range,
    ''' e.g. 250 log rows give Maximum 250. The rows themselves are not loaded here.
    ''' </summary>
    Public Function ShowNoDialogConDati(ByVal GUIDConnettore As Guid,
                                        ByVal ServerSQL As String, ByVal DataBase As String, ByVal ConnTimeOut As Short,
                                        ByVal ServerConnettore As String,
                                        ByVal StringaCount As String, ByVal StringaQuery As String,
                                        ByRef ProgressBarCaricamento As ProgressBar, ByVal Titolo As String) As Boolean
        ' This SP instance is built with the timeout only to read the database version.
        Dim SP As New LanleRix.StoredProcedures.SP(ConnTimeOut)

        'Eseguo il codice solo se non ci sono elenchi in caricamento
        If Not SwCaricamentoGrigliaDatiInEsecuzione_internal Then
            GUIDConnettore_internal = GUIDConnettore
            NomeServer_internal = ServerSQL
            NomeDataBase_internal = DataBase
            ConnectionTimeOut_internal = ConnTimeOut
            ' The version is read using the server and database fields assigned just above, so the
            ' order of these assignments matters.
            VersioneDataBase_internal = SP.VersioneRidottaDatabase(NomeServer_internal, NomeDataBase_internal)
            NomeServerConnettore_internal = ServerConnettore
            StringaCountSQL_internal = StringaCount
            StringaQuerySQL_internal = StringaQuery
            ProgressBarCaricamentoDati_internal = ProgressBarCaricamento
            TitoloFinestra_internal = Titolo
            Me.Text = TitoloFinestra_internal & " - " & My.Resources.Resources.Caricamento_in_corso

            ' The count runs before the form is shown, and CalcolaNumeroRecord pumps messages
            ' while it waits so the UI stays live.
            NumeroRecord_internal = CalcolaNumeroRecord()

            If NumeroRecord_internal <> -1 Then
                'Imposto il valore massimo della progress bar al numero di record
                ProgressBarCaricamentoDati_internal.Maximum = NumeroRecord_internal
                ProgressBarMaximumSalvato_internal = NumeroRecord_internal

                'Disegno il form
                Me.Show()

                Return True
            Else
                Return False
            End If

        Else
            ' Refused while a load is running, because the fields above are shared with that load.
            MsgBox(My.Resources.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form,
                   MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly,
                   My.Resources.Resources.Attenzione)
            Return False
        End If

    End Function

    ''' <summary>
    ''' Runs after the base load. It tags the form as the connector log kind, sizes it, creates the
    ''' icon set and leaves the grid empty with no columns; AggiungiTestataTabellaLog adds the
    ''' columns later.
    ''' </summary>
    Public Overrides Sub EseguiLoad()
        MyBase.EseguiLoad()

        Me.Tag = TipoMDIChild.CONNETTORI_LANLERIX_LOG

        CalcolaDimensioniInizialiFinestra()

        Icone_internal = New Icone

        GrigliaDatiVB.ContextMenuStrip = ContextMenuStripLanleRixOpen
        GrigliaDatiVB.AllowUserToOrderColumns = False
        GrigliaDatiVB.Rows.Clear()
        GrigliaDatiVB.Columns.Clear()
        GrigliaDatiVB.Visible = True

    End Sub

    ''' <summary>
    ''' Localizes the context menu texts once the form has loaded.
    ''' </summary>
    Private Sub FormElencoLogConnettoreLanleRix_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GlobalizzaControlli()
    End Sub

    Public Sub GlobalizzaControlli()
        Me.MenuStripLanleRixOpenAggiorna.Text = My.Resources.Aggiorna
        Me.MenuStripLanleRixOpenCancellaLog.Text = My.Resources.Cancella_tutto
    End Sub

    ''' <summary>
    ''' Setting the flag lets a running CaricaTabellaLogAsincrona leave its wait and read loops
    ''' after the next DoEvents returns. The shared bar is reset and hidden because this form will
    ''' no longer drive it.
    ''' </summary>
    Public Overrides Sub EseguiClosing(sender As Object, e As FormClosingEventArgs)
        MyBase.EseguiClosing(sender, e)
        SwRichiestaChiusuraForm_internal = True
        ProgressBarCaricamentoDati_internal.Value = 0
        ProgressBarCaricamentoDati_internal.Visible = False
    End Sub
    ''' <summary>
    ''' Runs the count query asynchronously and polls until it completes. It returns the Int32 in
    ''' the first column of the first row, 0 when the result has no rows, or -1 on any failure.
    ''' </summary>
    Private Function CalcolaNumeroRecord() As Long

        Dim SP As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)

        Dim Comando As SqlClient.SqlCommand
        Dim Reader As SqlClient.SqlDataReader
        Dim SwErrore As Boolean
        Dim DescrizioneErrore As String
        Dim NumeroRighe As Long

        'Calcolo del numero di record presenti 
        Dim Connessione As New SqlClient.SqlConnection(SP.StringaConnessioneAsincrona(NomeServer_internal,
                                                                                      NomeDataBase_internal))
        Try
            Connessione.Open()
        Catch E As Exception
            SwErrore = True
            DescrizioneErrore = E.Message
            MsgBox(DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
        End Try

        If Not SwErrore Then
            Comando = New SqlClient.SqlCommand(StringaCountSQL_internal, Connessione)
            Dim Risultato As IAsyncResult
            Try
                ' BeginExecuteReader starts the query without blocking; the loop below polls
                ' IsCompleted.
                Risultato = Comando.BeginExecuteReader()
            Catch E As Exception
                SwErrore = True
                MsgBox(E.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            End Try

            If Not SwErrore Then
                'Se non ci sono stati errori nella stored procedure
                'attendo il completamento della query asincrona
                While Not Risultato.IsCompleted
                    ' DoEvents lets the window repaint and handle input while polling. Unlike the
                    ' wait in CaricaTabellaLogAsincrona, this loop ends only when the count query
                    ' completes.
                    Application.DoEvents()
                End While

                ' EndExecuteReader raises here any error the query hit on the server; this failure
                ' leads to -1 without a message box.
                Try
                    'La query è terminata prelevo il numero risultante
                    Reader = Comando.EndExecuteReader(Risultato)
                Catch E As Exception
                    SwErrore = True
                    DescrizioneErrore = E.Message
                End Try

                If Not SwErrore Then
                    With Reader
                        If .HasRows Then
                            .Read()
                            ' The count query's first column must be a 32-bit integer for GetInt32
                            ' to read it.
                            NumeroRighe = .GetInt32(0)
                        Else
                            NumeroRighe = 0
                        End If
                        .Close()
                    End With
                End If
            End If
            ' Reached whenever the open succeeded, including after a failed command start, so the
            ' connection is closed on those paths.
            Connessione.Close()
        End If

        If Not SwErrore Then
            Return NumeroRighe
        Else
            ' -1 means the connection, the command start or the result fetch failed. Callers treat
            ' -1 as "do not load". A failed open or command start shows a message.
            Return -1
        End If

    End Function

    ''' <summary>
    ''' Loads the log rows. It rebuilds the columns and runs StringaQuerySQL_internal
    ''' asynchronously, showing the elapsed time in the title while it waits. It then reads each row
    ''' into the staging fields and appends it through AggiungiRigaTabellaLog. A close request stops
    ''' it at the next check of the flag; otherwise the title ends with the row count and the
    ''' lower-cased Elementi resource.
    ''' </summary>
    Public Sub CaricaTabellaLogAsincrona()

        Dim SP As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)

        'Dichiaro la connessione SQL
        Dim Connessione As SqlClient.SqlConnection
        Dim Comando As SqlClient.SqlCommand
        Dim Reader As SqlClient.SqlDataReader
        Dim SwErrore As Boolean
        Dim DescrizioneErrore As String
        Dim i As Long

        Dim ElapsedMSecs As New Stopwatch
        Dim TempoTrascorso As String = ""

        ' Guards against re-entry: the DoEvents calls below can run a menu click that calls this
        ' method again while a load is active.
        If Not SwCaricamentoGrigliaDatiInEsecuzione_internal Then

            SwCaricamentoGrigliaDatiInEsecuzione_internal = True

            ' Rows are cleared before AggiungiTestataTabellaLog clears and re-adds the columns.
            GrigliaDatiVB.Rows.Clear()

            AggiungiTestataTabellaLog()

            'Stabilisco la connessione SQL
            Connessione = New SqlClient.SqlConnection(SP.StringaConnessioneAsincrona(NomeServer_internal,
                                                                                      NomeDataBase_internal))

            Try
                Connessione.Open()
            Catch E As Exception
                SwErrore = True
                DescrizioneErrore = E.Message
                MsgBox(DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            End Try

            If Not SwErrore Then
                'Instanzio il comando
                Comando = New SqlClient.SqlCommand(StringaQuerySQL_internal, Connessione)

                'Imposto il timeout della query a zero
                Comando.CommandTimeout = 0

                'Eseguo la query
                Dim Risultato As IAsyncResult
                Try
                    ' The query has no command timeout, so the wait below can last as long as the
                    ' server runs it, or until the form is closed.
                    Risultato = Comando.BeginExecuteReader()
                Catch E As Exception
                    SwErrore = True
                    MsgBox(E.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                End Try

                If Not SwErrore Then
                    ' One DoEvents right after the start lets pending messages, such as the title
                    ' change, be handled before the wait.
                    Application.DoEvents()

                    'La query è operativa sono in attesa del completamento
                    Me.Text = TitoloFinestra_internal & " - " & My.Resources.Resources.Caricamento_in_corso

                    'Inizio il conteggio del tempo
                    ElapsedMSecs.Start()

                    'Esco dal ciclo solo se la query asincrona ha completato l'esecuzione o se è richiesta la chiusura
                    'effettiva del form
                    While Not Risultato.IsCompleted And Not SwRichiestaChiusuraForm_internal
                        'Aggiorno il tempo trascorso sulla barra del titolo
                        If ElapsedMSecs.ElapsedMilliseconds Mod 500 = 0 Then
                            ' Minutes and seconds are zero-padded to two digits, e.g. 65 seconds
                            ' gives 01:05. Elapsed.Minutes is only the minutes component, so after
                            ' an hour the display restarts from 00.
                            TempoTrascorso = Microsoft.VisualBasic.Right("00" & ElapsedMSecs.Elapsed.Minutes, 2)
                            TempoTrascorso = TempoTrascorso & ":" & Microsoft.VisualBasic.Right("00" & ElapsedMSecs.Elapsed.Seconds, 2)
                            Me.Text = TitoloFinestra_internal & " - " & My.Resources.Resources.Caricamento_in_corso & " (" & TempoTrascorso & ")"
                            Application.DoEvents()
                        End If
                    End While

                    'La query è terminata prelevo il risultato
                    If Not SwRichiestaChiusuraForm_internal Then

                        ' Reached only when no close was requested. After a close the reader is
                        ' never fetched and flow goes straight to closing the connection.
                        Try
                            Reader = Comando.EndExecuteReader(Risultato)
                        Catch E As Exception
                            SwErrore = True
                            DescrizioneErrore = E.Message
                        End Try

                        If Not SwErrore Then
                            With Reader
                                If .HasRows Then
                                    ' i drives the progress bar and the final count in the title;
                                    ' it stays 0 when the result has no rows.
                                    i = 0
                                    ProgressBarCaricamentoDati_internal.Value = i
                                    ProgressBarCaricamentoDati_internal.Visible = True
                                    Try
                                        ' VB's And does not short-circuit, so Read runs on each
                                        ' pass even after the flag is set, and the loop ends on
                                        ' the check after it.
                                        While .Read And Not SwRichiestaChiusuraForm_internal

                                            If Not SwRichiestaChiusuraForm_internal Then

                                                ' Messages are pumped every 30 rows (i = 0, 30, 60,
                                                ' ...), so repaints and a close request can happen
                                                ' during a long read without pumping after every
                                                ' row.
                                                If (i Mod 30) = 0 Then
                                                    Application.DoEvents()
                                                End If

                                                If Not SwRichiestaChiusuraForm_internal Then
                                                    ' The saved count is written back on each row, which
                                                    ' restores the range if the shared bar was changed
                                                    ' during DoEvents.
                                                    ProgressBarCaricamentoDati_internal.Maximum = ProgressBarMaximumSalvato_internal
                                                    ProgressBarCaricamentoDati_internal.Visible = True
                                                End If

                                                .GetInt64(0)
                                                DataRiga_internal = .GetDateTime(1)
                                                ' The byte code is converted to the TipoRigaLog enum
                                                ' tested by the Select Case in
                                                ' AggiungiRigaTabellaLog.
                                                CodiceRiga_internal = .GetByte(2)
                                                RigaLog_internal = .GetString(3)
                                                ' Column 4 may be null or absent; on any read error
                                                ' the fixed placeholder login is used instead.
                                                Try
                                                    LoginOperatore_internal = .GetString(4)
                                                Catch ex As Exception
                                                    'Nessuna azione in caso di eccezione
                                                    LoginOperatore_internal = "---\---"
                                                End Try

                                                'POPOLAMENTO DELLE CELLE

                                                AggiungiRigaTabellaLog()

                                                i += 1
                                                If Not SwRichiestaChiusuraForm_internal Then
                                                    ' The bar's value is set only while i is within
                                                    ' Maximum, so rows added after the count do not push
                                                    ' Value past the range. For example, a count of 100
                                                    ' and 103 rows leaves the bar at 100 while the title
                                                    ' later shows 103.
                                                    If i <= ProgressBarCaricamentoDati_internal.Maximum Then
                                                        ProgressBarCaricamentoDati_internal.Value = i
                                                        TempoTrascorso = Microsoft.VisualBasic.Right("00" & ElapsedMSecs.Elapsed.Minutes, 2)
                                                        TempoTrascorso = TempoTrascorso & ":" & Microsoft.VisualBasic.Right("00" & ElapsedMSecs.Elapsed.Seconds, 2)
                                                        Me.Text = TitoloFinestra_internal & " - " & My.Resources.Resources.Caricamento_in_corso & " (" & TempoTrascorso & ")"
                                                    End If
                                                End If

                                            End If

                                        End While
                                    Catch e As Exception
                                        ' An error while reading ends the loop; rows already added
                                        ' stay in the grid.
                                        MsgBox(e.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                                    End Try
                                End If
                                ' The reader is closed whether or not it had rows.
                                .Close()
                            End With
                        Else
                            ' Shows the error raised by EndExecuteReader.
                            MsgBox(DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                        End If
                    End If

                End If
                ' The connection closes whether the load finished, failed or was interrupted by a
                ' close request.
                Connessione.Close()

                ' After a close request the grid, title and bar are left alone; EseguiClosing has
                ' already hidden the bar.
                If Not SwRichiestaChiusuraForm_internal Then
                    GrigliaDatiVB.AutoResizeColumns()
                    ' i counts only the rows actually appended, e.g. 103 when the count query had
                    ' returned 100.
                    Me.Text = TitoloFinestra_internal & " (" & i & " " & My.Resources.Resources.Elementi.ToLower & ")"
                    ProgressBarCaricamentoDati_internal.Visible = False
                End If

                ' The stopwatch is stopped here, after the final title, so only the title shows
                ' the elapsed time.
                ElapsedMSecs.Stop()

            End If

            ' Cleared on every path that set it, so later refreshes and ShowNoDialogConDati can
            ' load again.
            SwCaricamentoGrigliaDatiInEsecuzione_internal = False

        Else
            MsgBox(My.Resources.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form,
                   MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly,
                   My.Resources.Resources.Attenzione)
        End If

    End Sub

    ''' <summary>
    ''' Clears the columns and re-adds the four reused column objects. Their Name values, Data,
    ''' TipoMessaggio, RigaLog and LoginOperatore, are the keys AggiungiRigaTabellaLog uses to find
    ''' cells.
    ''' </summary>
    Public Sub AggiungiTestataTabellaLog()

        GrigliaDatiVB.Columns.Clear()

        With ColonnaData_internal
            ' ValueType comes from the DateTime field, so automatic sorting compares dates rather
            ' than text. The display format is the short date-time format held in
            ' ChiaviRegistro_public.
            .ValueType = DataRiga_internal.GetType
            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            .DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .HeaderText = My.Resources.Data
            .Name = "Data"
            .Visible = True
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            .SortMode = DataGridViewColumnSortMode.Automatic
            GrigliaDatiVB.Columns.Add(ColonnaData_internal)
        End With

        ' Image-and-text column; the value type is set to String, while image and text are set on
        ' each cell in AggiungiRigaTabellaLog.
        With ColonnaTipoMessaggio_internal
            .ValueType = GetType(String)
            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            .DefaultCellStyle.Format = ""
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .HeaderText = My.Resources.Tipo
            .Name = "TipoMessaggio"
            .Visible = True
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            .SortMode = DataGridViewColumnSortMode.Automatic
            GrigliaDatiVB.Columns.Add(ColonnaTipoMessaggio_internal)
        End With

        With ColonnaRigaLog_internal
            .ValueType = GetType(String)
            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            .DefaultCellStyle.Format = ""
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .HeaderText = My.Resources.Messaggio
            .Name = "RigaLog"
            .Visible = True
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            .SortMode = DataGridViewColumnSortMode.Automatic
            GrigliaDatiVB.Columns.Add(ColonnaRigaLog_internal)
        End With

        With ColonnaOperatore_internal
            .ValueType = GetType(String)
            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            .DefaultCellStyle.Format = ""
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .HeaderText = My.Resources.Operatore
            .Name = "LoginOperatore"
            .Visible = True
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ' The operator column is the only one of the four that cannot be sorted.
            .SortMode = DataGridViewColumnSortMode.NotSortable
            GrigliaDatiVB.Columns.Add(ColonnaOperatore_internal)
        End With

    End Sub

    ''' <summary>
    ''' Appends one grid row from the staging fields, so it must be called right after those fields
    ''' are filled for a row. It does nothing once closing has been requested.
    ''' </summary>
    Public Sub AggiungiRigaTabellaLog()

        If Not SwRichiestaChiusuraForm_internal Then

            'Aggiungo una nuova riga
            Dim RigaCorrente As Integer = GrigliaDatiVB.Rows.Add
            With GrigliaDatiVB.Rows(RigaCorrente)
                'Data
                GrigliaDatiVB.Item(GrigliaDatiVB.Columns("Data").Index, RigaCorrente).Value = DataRiga_internal

                'TipoMessaggio
                Dim CellaTipoMessaggio As DataGridViewImageAndTextCell
                ' Cells of the image-and-text columns are treated as the custom cell type so their
                ' image and text can be set separately. A type code outside the three cases below
                ' leaves both unset.
                CellaTipoMessaggio = GrigliaDatiVB.Item(GrigliaDatiVB.Columns("TipoMessaggio").Index, RigaCorrente)
                'Determino l'icona e il testo in base al tipo di messaggio
                Select Case CodiceRiga_internal
                    Case LanleRixCon.MetodiRemoti.TipoRigaLog.TIPO_INFO
                        CellaTipoMessaggio.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_LOG_INFO)
                        CellaTipoMessaggio.Testo = My.Resources.Info
                    Case LanleRixCon.MetodiRemoti.TipoRigaLog.TIPO_WARNING
                        CellaTipoMessaggio.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_LOG_WARNING)
                        CellaTipoMessaggio.Testo = My.Resources.Avviso
                    Case LanleRixCon.MetodiRemoti.TipoRigaLog.TIPO_CRITICAL
                        CellaTipoMessaggio.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_LOG_ERRORE)
                        CellaTipoMessaggio.Testo = My.Resources.Critico
                End Select

                'RigaLog
                GrigliaDatiVB.Item(GrigliaDatiVB.Columns("RigaLog").Index, RigaCorrente).Value = RigaLog_internal

                'Operatore
                Dim CellaOperatore As DataGridViewImageAndTextCell
                ' Every operator cell gets the same operator icon next to its login text.
                CellaOperatore = GrigliaDatiVB.Item(GrigliaDatiVB.Columns("LoginOperatore").Index, RigaCorrente)
                CellaOperatore.Testo = LoginOperatore_internal
                CellaOperatore.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_OPERATORE)


            End With

            'Esegue il ridimensionamento automatico solo se parte della riga è visibile
            If RigaCorrente <= GrigliaDatiVB.FirstDisplayedScrollingRowIndex + GrigliaDatiVB.DisplayedRowCount(False) Then
                ' Columns are resized only while the new row's index is at most the first
                ' displayed row plus the number of displayed rows. For example, with row 0 first
                ' and 20 shown, rows 0 to 20 trigger a resize and rows further down skip that
                ' cost.
                GrigliaDatiVB.AutoResizeColumns()
            End If

        End If

    End Sub

    Public Overrides Sub EseguiGrigliaDatiVBCellMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)
        MyBase.EseguiGrigliaDatiVBCellMouseDoubleClick(sender, e)
    End Sub

    ''' <summary>
    ''' A press on a data row selects that row. Refresh and delete stay enabled either way, while
    ''' the filler item is enabled only over a data row.
    ''' </summary>
    Public Overrides Sub EseguiGrigliaDatiVBCellMouseDown(sender As Object, e As DataGridViewCellMouseEventArgs)
        MyBase.EseguiGrigliaDatiVBCellMouseDown(sender, e)

        ' The form is selected first so it becomes the active form before the row and menu state
        ' change.
        Me.Select()

        If e.RowIndex >= 0 Then
            GrigliaDatiVB.Rows(e.RowIndex).Selected = True
            Me.MenuStripLanleRixOpenAggiorna.Enabled = True
            Me.MenuStripLanleRixConFiller1.Enabled = True
            Me.MenuStripLanleRixOpenCancellaLog.Enabled = True
        Else
            Me.MenuStripLanleRixOpenAggiorna.Enabled = True
            Me.MenuStripLanleRixConFiller1.Enabled = False
            Me.MenuStripLanleRixOpenCancellaLog.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' A press where no child control of the grid lies disables the filler item, matching the
    ''' header-press case in the cell handler.
    ''' </summary>
    Public Overrides Sub EseguiGrigliaDatiVBMouseDown(sender As Object, e As MouseEventArgs)
        MyBase.EseguiGrigliaDatiVBMouseDown(sender, e)

        Dim pt As Point

        pt.X = e.X
        pt.Y = e.Y

        If GrigliaDatiVB.GetChildAtPoint(pt) Is Nothing Then
            Me.MenuStripLanleRixOpenAggiorna.Enabled = True
            Me.MenuStripLanleRixConFiller1.Enabled = False
            Me.MenuStripLanleRixOpenCancellaLog.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Recounts before reloading so the bar's range matches the current log; a failed count skips
    ''' the reload.
    ''' </summary>
    Private Sub MenuStripLanleRixOpenAggiorna_Click(sender As Object, e As EventArgs) Handles MenuStripLanleRixOpenAggiorna.Click
        NumeroRecord_internal = CalcolaNumeroRecord()

        If NumeroRecord_internal <> -1 Then
            ' Only the saved maximum is updated here; the load writes it back to the bar's Maximum
            ' for each row it reads.
            ProgressBarMaximumSalvato_internal = NumeroRecord_internal
            CaricaTabellaLogAsincrona()
        End If
    End Sub

    ''' <summary>
    ''' Asks for confirmation, then deletes the connector's whole log through SPConnettoreEliminaLog
    ''' using the connector GUID and server name. It reports the outcome, then recounts and reloads.
    ''' </summary>
    Private Sub MenuStripLanleRixOpenCancellaLog_Click(sender As Object, e As EventArgs) Handles MenuStripLanleRixOpenCancellaLog.Click
        Dim SP As New LanleRix.StoredProcedures.SP(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal)

        Dim RispostaCancellazione As MsgBoxResult = MsgBox(My.Resources.Resources.Confermi_l_eliminazione_di_tutte_le_righe_del_log,
                                                           MsgBoxStyle.YesNo Or MsgBoxStyle.Question,
                                                           My.Resources.Resources.Attenzione)

        If RispostaCancellazione = MsgBoxResult.Yes Then

            ' The main window shows a wait cursor during the delete, which runs synchronously.
            FinestraMDIMain_global.Cursor = Cursors.WaitCursor

            SP.SPConnettoreEliminaLog(NomeServer_internal, NomeDataBase_internal, False, GUIDConnettore_internal, "",
                                      NomeServerConnettore_internal, 0, My.Resources.Resources.Il_log_è_stato_cancellato)

            FinestraMDIMain_global.Cursor = Cursors.Default

            ' The outcome is read from the SP instance's error state after the call returns.
            If SP.ErroreProcedura Then
                MsgBox(SP.DescrizioneErrore,
                       MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly,
                       My.Resources.Resources.Attenzione)
            Else
                MsgBox(My.Resources.Resources.Il_log_del_connettore_è_stato_cancellato_correttamente,
                       MsgBoxStyle.Information Or MsgBoxStyle.OkOnly,
                       My.Resources.Resources.Attenzione)
            End If

            'Ricarica le righe
            NumeroRecord_internal = CalcolaNumeroRecord()

            ' The reload runs even when the delete reported an error, so the grid shows whatever
            ' rows remain.
            If NumeroRecord_internal <> -1 Then
                ProgressBarMaximumSalvato_internal = NumeroRecord_internal
                CaricaTabellaLogAsincrona()
            End If

        End If
    End Sub

End Class
