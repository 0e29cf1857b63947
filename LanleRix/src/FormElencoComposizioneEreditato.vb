' Loads a composition list (a text description and an integer quantity per row) from SQL Server
' into this MDI child form's grid, and can show that grid as a pie chart. ShowNoDialogConDati must
' run first. It stores the server, the database, both queries and the caller's progress bar, runs
' the count query to size that bar, and then shows the form. CaricaTabellaComposizioneAsincrona
' then runs the data query asynchronously, pumping Windows messages both while it waits and while
' it reads. It fills the grid one row at a time through the shared Campo fields. The loading flag
' blocks a second load, and the closing flag set by EseguiClosing ends the wait and read loops
' early.
Imports System.Data.SqlClient

Public Class FormElencoComposizioneEreditato

    Inherits FormMDIChildGenerico

    Private TitoloFinestra_internal As String = ""
    Private StringaCountSQL_internal As String
    Private StringaQuerySQL_internal As String = ""
    Private FinestraGraficoTorta_internal As FormGraficoTortaEreditato
    Private ConnectionTimeOut_internal As Short
    ''' <summary>
    ''' These column objects are kept for the form's lifetime and re-added on each load, after the
    ''' grid's columns are cleared.
    ''' </summary>
    Private ColonnaDescrizione_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn
    Private ColonnaQuantità_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn
    ''' <summary>
    ''' Values of the row being read, written by the read loop just before
    ''' AggiungiRigaTabellaComposizione copies them into a new grid row; after a load they hold the
    ''' last row read.
    ''' </summary>
    Private CampoDescrizione_internal As String = ""
    Private CampoQuantità_internal As Integer
    Private ProgressBarCaricamentoDati_internal As ProgressBar
    ''' <summary>
    ''' Row count returned by the count query, kept so it can be written back to the bar's Maximum
    ''' for every row read.
    ''' </summary>
    Private ProgressBarMaximumSalvato_internal As Integer = 0
    Private SottoTitoloFinestra_internal As String = ""
    ''' <summary>
    ''' Set by EseguiClosing and never cleared in this class; the wait loop, the read loop and the
    ''' final UI updates all test it, so closing mid-load stops further work on the form.
    ''' </summary>
    Private SwRichiestaChiusuraForm_internal As Boolean = False
    Private LogiXSP_internal As Storedprocedures.SP

    Public Sub New()
        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Returns True only when the connection opens and the count query completes and is read
    ''' without an exception; otherwise it shows the error text and returns False without showing
    ''' the form.
    ''' </summary>
    Public Function ShowNoDialogConDati(NomeServer As String, NomeDataBase As String, ConnectionTimeOut As Short, StringaCountSQL As String, StringaQuerySQL As String, ByRef ProgressBarCaricamentoDati As ProgressBar, TitoloFinestra As String, SottoTitoloFinestra As String) As Boolean

        Dim SQLDdatRead As SqlDataReader
        Dim SwErrore As Boolean = False
        Dim ErrMessaggio As String
        Dim SwRowCount As Long
        Dim SQLCasConnB As SqlConnection
        Dim SQLCmdCount As SqlCommand
        Dim IAResult As IAsyncResult
        Dim SwErroreCount As Boolean = False

        ' Refused while a load runs, because it overwrites the queries, connection data and
        ' progress bar that the running load reads.
        If Not SwCaricamentoGrigliaDatiInEsecuzione_internal Then
            NomeServer_internal = NomeServer
            NomeDataBase_internal = NomeDataBase
            ConnectionTimeOut_internal = ConnectionTimeOut
            ' CaricaTabellaComposizioneAsincrona uses this object to build its connection string,
            ' so calling it before this method leaves the object as Nothing.
            LogiXSP_internal = New Storedprocedures.SP(ConnectionTimeOut_internal)
            StringaCountSQL_internal = StringaCountSQL
            StringaQuerySQL_internal = StringaQuerySQL
            ProgressBarCaricamentoDati_internal = ProgressBarCaricamentoDati
            TitoloFinestra_internal = TitoloFinestra
            SottoTitoloFinestra_internal = SottoTitoloFinestra
            SQLCasConnB = New SqlConnection(LogiXSP_internal.StringaConnessioneAsincrona(NomeServer_internal, NomeDataBase_internal))
            Try
                SQLCasConnB.Open()
            Catch ex As Exception
                SwErroreCount = True
                ErrMessaggio = ex.Message
            End Try
            If Not SwErroreCount Then
                'Eseguo la query che determina il numero di Records da caricare per abilitare correttamente la ProgressBar
                SQLCmdCount = New SqlCommand(StringaCountSQL_internal, SQLCasConnB)
                Try
                    ' The count query runs asynchronously; the loop below spins on IsCompleted and
                    ' calls DoEvents, so the form stays responsive but other event handlers can
                    ' run in the meantime.
                    IAResult = SQLCmdCount.BeginExecuteReader()
                Catch ex As Exception
                    SwErroreCount = True
                    ErrMessaggio = ex.Message
                End Try
                If Not SwErroreCount Then
                    While Not IAResult.IsCompleted
                        Application.DoEvents()
                    End While
                    Try
                        SQLDdatRead = SQLCmdCount.EndExecuteReader(IAResult)
                    Catch ex As Exception
                        SwErrore = True
                        ErrMessaggio = ex.Message
                    End Try
                    If Not SwErrore Then
                        With SQLDdatRead
                            If .HasRows Then
                                .Read()
                                ' The count query must return an Int32 in its first column of its
                                ' first row; for example, COUNT(*) giving 250 sets the bar's
                                ' Maximum to 250. An empty result leaves Maximum at 0.
                                SwRowCount = .GetInt32(0)
                                ProgressBarCaricamentoDati_internal.Maximum = CInt(SwRowCount)
                                ProgressBarMaximumSalvato_internal = CInt(SwRowCount)
                            Else
                                ProgressBarCaricamentoDati_internal.Maximum = 0
                                ProgressBarMaximumSalvato_internal = 0
                            End If
                            .Close()
                        End With
                    End If
                End If
                ' Closed on both success and reader failure, because each load opens its own
                ' connection.
                SQLCasConnB.Close()
            End If
            If Not SwErrore And Not SwErroreCount Then
                Show()
                Return (True)
            Else
                MsgBox(ErrMessaggio, MsgBoxStyle.Critical, My.Resources.Attenzione)
                Return (False)
            End If
        Else
            MsgBox(My.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Return False
        End If

    End Function

    ''' <summary>
    ''' Sets the MDI child type tag and starts with an empty grid; the columns are created later by
    ''' AggiungiTestataTabellaComposizione when a load starts.
    ''' </summary>
    Public Overrides Sub EseguiLoad()
        MyBase.EseguiLoad()
        Tag = TipoMDIChild.ELENCO_COMPOSIZIONE
        CalcolaDimensioniInizialiFinestra()
        GrigliaDatiVB.Visible = True
        GrigliaDatiVB.AllowUserToOrderColumns = False
        GrigliaDatiVB.Rows.Clear()
        GrigliaDatiVB.Columns.Clear()
    End Sub

    ''' <summary>
    ''' The chart form is given this grid and form and reads its data from them. A linked chart is
    ''' refreshed in place; otherwise a new chart form is created under the main MDI window. With no
    ''' rows, only a warning is shown.
    ''' </summary>
    Public Overrides Sub AttivaGrafico()
        If GrigliaDatiVB.Rows.Count > 0 Then
            If SwGraficoCollegato_internal Then
                FinestraGraficoTorta_internal.ShowNoDialogConDati(GrigliaDatiVB, Me, TitoloFinestra_internal, SottoTitoloFinestra_internal)
            Else
                FinestraGraficoTorta_internal = New FormGraficoTortaEreditato
                FinestraGraficoTorta_internal.MdiParent = FinestraMDIMain_global
                FinestraGraficoTorta_internal.ShowNoDialogConDati(GrigliaDatiVB, Me, TitoloFinestra_internal, SottoTitoloFinestra_internal)
            End If
            FinestraGraficoTorta_internal.Show()
            FinestraGraficoTorta_internal.Focus()
        Else
            MsgBox(My.Resources.Non_ci_sono_valori_da_visualizzare, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
        End If
    End Sub

    ''' <summary>
    ''' Setting the flag lets a load that is inside DoEvents notice the close and stop. The caller's
    ''' progress bar is reset and hidden because it belongs to the caller, not to this form.
    ''' </summary>
    Public Overrides Sub EseguiClosing(sender As Object, e As FormClosingEventArgs)
        MyBase.EseguiClosing(sender, e)
        SwRichiestaChiusuraForm_internal = True

        ProgressBarCaricamentoDati_internal.Value = 0
        ProgressBarCaricamentoDati_internal.Visible = False
    End Sub

    ''' <summary>
    ''' Only brings an existing chart to the front; it does nothing if AttivaGrafico has never
    ''' created one.
    ''' </summary>
    Public Sub ApriGrafico()
        If FinestraGraficoTorta_internal IsNot Nothing Then
            FinestraGraficoTorta_internal.Show()
            FinestraGraficoTorta_internal.Focus()
        End If
    End Sub

    Public Sub AggiungiTestataTabellaComposizione()

        ' Clearing first lets the same two column instances be re-added on every load, because a
        ' column already in a grid cannot be added to it again.
        GrigliaDatiVB.Columns.Clear()

        ColonnaDescrizione_internal.ValueType = (New String("")).GetType
        ColonnaDescrizione_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaDescrizione_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaDescrizione_internal.HeaderText = My.Resources.Descrizione
        ColonnaDescrizione_internal.Name = "Descrizione"
        ColonnaDescrizione_internal.Visible = True
        ColonnaDescrizione_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaDescrizione_internal.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaDescrizione_internal)

        ' Declared as Long although the read loop stores an Integer, so values sort numerically
        ' rather than as text.
        ColonnaQuantità_internal.ValueType = GetType(Long)
        ColonnaQuantità_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaQuantità_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        ColonnaQuantità_internal.HeaderText = My.Resources.Quantità
        ColonnaQuantità_internal.Name = "Quantità"
        ColonnaQuantità_internal.Visible = True
        ColonnaQuantità_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaQuantità_internal.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaQuantità_internal)

    End Sub

    ''' <summary>
    ''' Takes its values from CampoDescrizione_internal and CampoQuantità_internal, so the caller
    ''' must set both first.
    ''' </summary>
    Public Sub AggiungiRigaTabellaComposizione()

        Dim RigaAppenaAggiunta As Integer

        RigaAppenaAggiunta = GrigliaDatiVB.Rows.Add()

        GrigliaDatiVB(GrigliaDatiVB.Columns.Item("Descrizione").Index, RigaAppenaAggiunta).Value = CampoDescrizione_internal
        GrigliaDatiVB(GrigliaDatiVB.Columns.Item("Quantità").Index, RigaAppenaAggiunta).Value = CampoQuantità_internal

        ' Columns are resized only while new rows land in or just below the visible area. For
        ' example, with row 0 first and 20 rows displayed, rows 0 to 20 trigger a resize and row
        ' 21 onward do not.
        If RigaAppenaAggiunta <= GrigliaDatiVB.FirstDisplayedScrollingRowIndex + GrigliaDatiVB.DisplayedRowCount(False) Then GrigliaDatiVB.AutoResizeColumns()

    End Sub

    Public Sub CaricaTabellaComposizioneAsincrona()

        Dim SQLDdatRead As SqlDataReader
        Dim SwErrore As Boolean = False
        Dim Riga As Long = 0
        Dim SwLetti As Long
        Dim Cron As New Stopwatch()
        Dim Tempo As String = ""
        Dim ErrMessaggio As String
        Dim SQLCasConnA As SqlConnection
        Dim SQLCmd As SqlCommand
        Dim IAResult As IAsyncResult
        Dim SwErroreIAResult As Boolean = False

        If Not SwCaricamentoGrigliaDatiInEsecuzione_internal Then

            ' The flag is set before any work and cleared at the end on every path, error or not,
            ' so ShowNoDialogConDati and a second load are refused in between.
            SwCaricamentoGrigliaDatiInEsecuzione_internal = True

            GrigliaDatiVB.Rows.Clear()
            AggiungiTestataTabellaComposizione()

            SQLCasConnA = New SqlConnection(LogiXSP_internal.StringaConnessioneAsincrona(NomeServer_internal, NomeDataBase_internal))
            Try
                SQLCasConnA.Open()
            Catch ex As Exception
                SwErroreIAResult = True
                ErrMessaggio = ex.Message
            End Try

            If Not SwErroreIAResult Then

                SQLCmd = New SqlCommand(StringaQuerySQL_internal, SQLCasConnA)
                ' 0 removes the command timeout, so a long query is ended only by the user closing
                ' the form.
                SQLCmd.CommandTimeout = 0

                Try
                    IAResult = SQLCmd.BeginExecuteReader()
                Catch ex As Exception
                    SwErroreIAResult = True
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try

                If Not SwErroreIAResult Then
                    Application.DoEvents()

                    Text = My.Resources.Composizione & " - " & My.Resources.Caricamento_in_corso
                    Cron.Start()
                    ' Spins until the query completes or a close is requested. The title and
                    ' DoEvents run only on iterations where the elapsed milliseconds are an exact
                    ' multiple of 500, such as 1500 but not 1501.
                    While Not IAResult.IsCompleted And Not SwRichiestaChiusuraForm_internal
                        If Cron.ElapsedMilliseconds Mod 500 = 0 Then
                            Tempo = Microsoft.VisualBasic.Right("00" & CStr(Cron.Elapsed.Minutes), 2)
                            Tempo = Tempo & ":" & Microsoft.VisualBasic.Right("00" & CStr(Cron.Elapsed.Seconds), 2)
                            Text = My.Resources.Composizione & " - " & My.Resources.Caricamento_in_corso & " (" & Tempo & ")"
                            Application.DoEvents()
                        End If
                    End While

                    ' After a close request EndExecuteReader is skipped and the connection is
                    ' simply closed below.
                    If SwRichiestaChiusuraForm_internal = False Then
                        Try
                            SQLDdatRead = SQLCmd.EndExecuteReader(IAResult)
                        Catch ex As Exception
                            SwErrore = True
                            ErrMessaggio = ex.Message
                        End Try
                        If Not SwErrore Then
                            With SQLDdatRead
                                If .HasRows Then
                                    Riga = 0
                                    ProgressBarCaricamentoDati_internal.Visible = True
                                    ProgressBarCaricamentoDati_internal.Value = CInt(Riga)
                                    Try
                                        While .Read
                                            If SwRichiestaChiusuraForm_internal = False Then
                                                ' Messages are pumped once every 30 rows, at Riga 0,
                                                ' 30, 60 and so on, which balances responsiveness
                                                ' against load speed.
                                                If Riga Mod 30 = 0 Then Application.DoEvents()

                                                If SwRichiestaChiusuraForm_internal = False Then
                                                    ' The saved count is written back to Maximum on each
                                                    ' row, so whatever changed the bar while events were
                                                    ' pumped, it reflects this query's total before its
                                                    ' value is set.
                                                    ProgressBarCaricamentoDati_internal.Maximum = ProgressBarMaximumSalvato_internal
                                                    ProgressBarCaricamentoDati_internal.Visible = True
                                                End If

                                                ' Column 0 must be a string and column 1 an Int32; a
                                                ' DBNull in either makes the Get call throw, which
                                                ' the Catch below reports, and reading stops at that
                                                ' row.
                                                CampoDescrizione_internal = Trim(.GetString(0))
                                                CampoQuantità_internal = CInt(Trim(CStr(.GetInt32(1))))

                                                SwLetti = SwLetti + CampoQuantità_internal

                                                AggiungiRigaTabellaComposizione()

                                                Riga = Riga + 1
                                                If SwRichiestaChiusuraForm_internal = False Then
                                                    ' If the data query returns more rows than the count
                                                    ' query predicted, the value stops at Maximum; for
                                                    ' example, with Maximum 100, row 101 leaves the bar
                                                    ' and title unchanged.
                                                    If Riga <= ProgressBarCaricamentoDati_internal.Maximum Then
                                                        ProgressBarCaricamentoDati_internal.Value = CInt(Riga)
                                                        Tempo = Microsoft.VisualBasic.Right("00" & CStr(Cron.Elapsed.Minutes), 2)
                                                        Tempo = Tempo & ":" & Microsoft.VisualBasic.Right("00" & CStr(Cron.Elapsed.Seconds), 2)
                                                        Text = My.Resources.Composizione & " - " & My.Resources.Caricamento_in_corso & " (" & Tempo & ")"
                                                    Else
                                                        'Resto in attesa finché termina la ProgressBar
                                                    End If
                                                End If
                                            End If
                                        End While
                                    Catch ex As Exception
                                        MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                    End Try
                                End If
                                .Close()
                            End With

                        End If
                    End If
                End If
                SQLCasConnA.Close()

                ' The grid, title and bar are touched only if the form is not closing.
                If SwRichiestaChiusuraForm_internal = False Then
                    GrigliaDatiVB.AutoResizeColumns()
                    Text = TitoloFinestra_internal
                    ProgressBarCaricamentoDati_internal.Visible = False
                End If

                Cron.Stop()

            End If


            ' A chart already linked to this form is refreshed with the rows just loaded.
            If SwGraficoCollegato_internal Then
                AttivaGrafico()
            End If

            SwCaricamentoGrigliaDatiInEsecuzione_internal = False

        Else
            MsgBox(My.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

    End Sub

    Private Sub FormElencoComposizioneEreditato_Load(sender As Object, e As EventArgs) Handles Me.Load

        GlobalizzaControlli()

    End Sub

    ''' <summary>
    ''' Sets the title from the localized resources; the load routine overwrites it with the
    ''' progress text and then with the caller's title.
    ''' </summary>
    Public Sub GlobalizzaControlli()

        Text = My.Resources.Composizione

    End Sub

End Class
