' Shows an MDI child grid in which each row holds a quantity plus six hardware attributes: CPU
' count, cores, virtual CPUs, processor type, speed and RAM. From any row the user can open the
' full list of matching machines. ShowNoDialogConDati must run first: it stores the server, query
' strings and shared progress bar in fields, runs the count query to size the bar, and shows the
' window. CaricaTabellaSistemiHardwareAsincrona then runs the stored query asynchronously, pumping
' events with Application.DoEvents, and adds each row through AggiungiRigaTabellaSistemiHardware,
' which reads per-row fields set just before the call. The inherited flag
' SwCaricamentoGrigliaDatiInEsecuzione_internal refuses a second load while one runs, and
' SwRichiestaChiusuraForm, set on closing, makes the loops stop touching the window.
Imports System.Data.SqlClient
Imports System.Data
Imports Microsoft.VisualBasic.ControlChars

Public Class FormHardwareElencoSistemiEreditato302
    Inherits FormMDIChildGenerico

    ''' <summary>
    ''' Title passed to ShowNoDialogConDati; the loader writes it back at the end with the row count
    ''' appended, replacing the temporary "loading" title.
    ''' </summary>
    Private TitoloFinestra_internal As String = ""
    ''' <summary>
    ''' SQL that must return one row whose first column is an Int32 count; ShowNoDialogConDati reads
    ''' it to set the progress bar maximum.
    ''' </summary>
    Private StringaCountSQL_internal As String
    ''' <summary>
    ''' SQL that CaricaTabellaSistemiHardwareAsincrona runs; each result row must supply the seven
    ''' columns read there, in that order and with those types.
    ''' </summary>
    Private StringaQuerySQL_internal As String = ""
    ''' <summary>
    ''' Organization passed in by the caller; it goes into every OggettoSistemaHardware stored in a
    ''' row's Tag, and from there into the drill-down WHERE clause.
    ''' </summary>
    Private SIDOrganizzazione As System.Guid
    ''' <summary>
    ''' The fields from here to RAM hold the current reader row. The loader fills them and
    ''' AggiungiRigaTabellaSistemiHardware copies them into the grid, so they are only meaningful
    ''' between those two calls.
    ''' </summary>
    Private CampoQuantità As Long
    Private NumeroCPU As Short
    Private NumeroCore As Short
    Private NumeroVCPU As Short
    Private TipoCPU As String
    Private VelocitàCPU As Integer
    Private RAM As Long
    ''' <summary>
    ''' Extra WHERE text supplied by the caller, appended verbatim to the drill-down query; it must
    ''' be empty or begin with its own " and ...".
    ''' </summary>
    Private StringaWhereSQLMostraElementiCorrente As String
    ''' <summary>
    ''' Column objects live for the whole form and are re-added by
    ''' AggiungiTestataTabellaSistemiHardware after each Columns.Clear, so every reload reuses the
    ''' same instances and settings.
    ''' </summary>
    Dim ColonnaQuantità As New System.Windows.Forms.DataGridViewTextBoxColumn
    Dim ColonnaNumeroCPU As New System.Windows.Forms.DataGridViewTextBoxColumn
    Dim ColonnaNumeroCore As New System.Windows.Forms.DataGridViewTextBoxColumn
    Dim ColonnaNumeroVCPU As New System.Windows.Forms.DataGridViewTextBoxColumn
    Dim ColonnaTipoCPU As New System.Windows.Forms.DataGridViewTextBoxColumn
    Dim ColonnaVelocitàCPU As New System.Windows.Forms.DataGridViewTextBoxColumn
    Dim ColonnaRAM As New System.Windows.Forms.DataGridViewTextBoxColumn
    ''' <summary>
    ''' Progress bar owned by the caller and shared: this form also passes it to the windows it
    ''' opens, so several forms may write to the same control.
    ''' </summary>
    Private ProgressBarCaricamentoDati As ProgressBar
    ''' <summary>
    ''' Count from the count query, kept apart from the bar's Maximum so the loader can put this
    ''' form's total back on the shared bar for every row.
    ''' </summary>
    Private ProgressBarMaximumSalvato As Integer = 0
    ''' <summary>
    ''' When False, the drill-down query excludes the workstation identified by
    ''' GUID_POSTAZIONE_SCARICO_250.
    ''' </summary>
    Private SwIncludiScarico As Boolean
    ''' <summary>
    ''' Set by EseguiClosing. Every load loop checks it after pumping events, so a close that
    ''' arrives during DoEvents stops further grid and title updates.
    ''' </summary>
    Private SwRichiestaChiusuraForm As Boolean = False

    ''' <summary>
    ''' Decides which drill-down query the context menu builds; values other than the two handled
    ''' cases make the menu do nothing.
    ''' </summary>
    Private TipoQueryCorrente As LanleRix.StoredProcedures.TipoQueryHardwareSoftwareServizi

    ''' <summary>
    ''' Prepares and shows the form without loading rows. It saves all settings in fields, reads the
    ''' database version, runs the count query to size the progress bar, then calls Show and returns
    ''' True. The caller must then call CaricaTabellaSistemiHardwareAsincrona to fill the grid. It
    ''' returns False, without showing the form, when a load is already running on this form or when
    ''' opening the connection or reading the count fails.
    ''' </summary>
    Public Function ShowNoDialogConDati(ByVal TipoQuery As LanleRix.StoredProcedures.TipoQueryHardwareSoftwareServizi,
                                        ByVal Server As String,
                                        ByVal DataBase As String,
                                        ByVal ConnTimeOut As Short,
                                        ByVal Organizzazione As System.Guid,
                                        ByVal StringaCount As String,
                                        ByVal StringaQuery As String,
                                        ByRef ProgressBarCaricamento As ProgressBar,
                                        ByVal Titolo As String,
                                        ByVal ScaricoSiNo As Boolean,
                                        ByVal StringaWhereSQLMostraElementi As String) As Boolean

        Dim Connessione As SqlConnection
        Dim SQLCmd As SqlCommand
        Dim SQLDR As SqlDataReader
        Dim SwErrore, SwErrore2 As Boolean
        Dim MessaggiosqlServer As String = ""

        ' Re-entry guard: while this form is loading a grid, its settings must not be replaced
        ' under the running loop.
        If SwCaricamentoGrigliaDatiInEsecuzione_internal = False Then

            TipoQueryCorrente = TipoQuery

            NomeServer_internal = Server
            NomeDataBase_internal = DataBase
            ConnectionTimeOut_internal = ConnTimeOut

            Dim SP As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)
            ' The version read here gates the drill-down: the menu builds a query only when it is
            ' at least 3.0.2.
            VersioneDataBase_internal = SP.VersioneRidottaDatabase(NomeServer_internal, NomeDataBase_internal)

            SIDOrganizzazione = Organizzazione
            StringaCountSQL_internal = StringaCount
            StringaQuerySQL_internal = StringaQuery

            StringaWhereSQLMostraElementiCorrente = StringaWhereSQLMostraElementi

            ProgressBarCaricamentoDati = ProgressBarCaricamento

            'Titolo della finestra
            TitoloFinestra_internal = Titolo

            SwIncludiScarico = ScaricoSiNo

            'Apertura connessione
            Connessione = New SqlConnection(SP.StringaConnessioneAsincrona(NomeServer_internal, NomeDataBase_internal))
            ' A failed Open sets both flags, so the count step is skipped and the stored message
            ' is shown at the end, where the form stays hidden.
            Try
                Connessione.Open()
            Catch ex As Exception
                SwErrore = True
                SwErrore2 = True
                MessaggiosqlServer = ex.Message
            End Try

            If Not SwErrore Then

                ' The count command keeps the default command timeout, unlike the main query,
                ' which removes the limit.
                SQLCmd = New SqlCommand(StringaCountSQL_internal, Connessione)
                Dim Risultato As IAsyncResult
                Try
                    ' A failure here already shows its own message and only sets SwErrore, so the
                    ' count is skipped and the bar keeps its previous maximum.
                    Risultato = SQLCmd.BeginExecuteReader
                Catch ex As Exception
                    SwErrore = True
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try

                If Not SwErrore Then

                    ' Busy-waits on the asynchronous call while pumping window messages, so the UI
                    ' stays responsive while the count runs on the server.
                    While Not Risultato.IsCompleted
                        Application.DoEvents()
                    End While

                    Try
                        SQLDR = SQLCmd.EndExecuteReader(Risultato)
                    Catch ex As Exception
                        SwErrore2 = True
                        MessaggiosqlServer = ex.Message
                    End Try

                    If Not SwErrore2 Then

                        With SQLDR
                            Dim Contatore As Long

                            ' With no row, Contatore is still at its default of zero, so both the
                            ' bar maximum and the saved maximum become zero.
                            If .HasRows Then

                                .Read()
                                ' GetInt32 requires the count to come back as a SQL int, such as
                                ' count(*); a bigint would make the cast fail and end up in the
                                ' failure message.
                                Contatore = .GetInt32(0)

                                ' Contatore is a Long assigned to an Integer property; for
                                ' example, a count of 1500 gives a bar running from 0 to 1500.
                                ProgressBarCaricamentoDati.Maximum = Contatore
                                ProgressBarMaximumSalvato = Contatore

                            Else
                                ProgressBarCaricamentoDati.Maximum = 0
                                ProgressBarMaximumSalvato = Contatore

                            End If
                            'Chiusura cursore
                            .Close()

                        End With

                    End If
                End If

                'Chiusura connessione
                Connessione.Close()

            End If

            ' A failure at Open or in EndExecuteReader keeps the form hidden and returns False. A
            ' failure at BeginExecuteReader sets SwErrore only.
            If Not SwErrore2 Then

                ' The first Show raises Load, so GlobalizzaControlli sets the default localized
                ' title before any load overwrites it.
                MyBase.Show()
                Return True

            Else
                MsgBox(MessaggiosqlServer, MsgBoxStyle.Critical, My.Resources.Attenzione)
                Return False

            End If

        Else

            ' Same refusal message the loader uses; the caller gets False and nothing in the form
            ' is changed.
            MsgBox(My.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Return False

        End If

    End Function

    ''' <summary>
    ''' Runs the base load, then marks the form kind in Tag and attaches the context menu. It leaves
    ''' the grid empty and without columns; the header is added by the loader.
    ''' </summary>
    Public Overrides Sub EseguiLoad()

        MyBase.EseguiLoad()

        Me.Tag = TipoMDIChild.ELENCO_HARDWARE_SISTEMI_HARDWARE

        CalcolaDimensioniInizialiFinestra()

        'Assegna menù contestuale a griglialogs

        GrigliaDatiVB.ContextMenuStrip = ContextMenuStripSistemiHardware

        'Disabilita riordinamento griglia
        GrigliaDatiVB.AllowUserToOrderColumns = False

        'Pulisce prima la griglia...
        GrigliaDatiVB.Rows.Clear()
        GrigliaDatiVB.Columns.Clear()

        GrigliaDatiVB.Visible = True

    End Sub

    ''' <summary>
    ''' Closing does not cancel the SQL command. It only raises SwRichiestaChiusuraForm, which the
    ''' loops read after DoEvents, and resets and hides the shared progress bar.
    ''' </summary>
    Public Overrides Sub EseguiClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)

        MyBase.EseguiClosing(sender, e)

        SwRichiestaChiusuraForm = True
        ProgressBarCaricamentoDati.Value = 0
        ProgressBarCaricamentoDati.Visible = False

    End Sub

    ''' <summary>
    ''' Runs the stored query asynchronously and fills the grid. It clears rows, rebuilds the
    ''' header, waits for the reader while showing elapsed time in the title, then reads each row
    ''' into the fields and calls AggiungiRigaTabellaSistemiHardware. Whatever the outcome, it
    ''' releases the loading flag at the end. A close request makes it stop updating the window but
    ''' still closes the reader and connection.
    ''' </summary>
    Public Sub CaricaTabellaSistemiHardwareAsincrona()

        Dim Connessione As SqlConnection
        Dim SQLCmd As SqlCommand
        Dim SQLDR As SqlDataReader
        Dim SwErrore, SwErrore2 As Boolean
        Dim Messaggiosql As String
        Dim Contatore As Long

        Dim SP As LanleRix.StoredProcedures.SP = New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)

        Dim TempoTrascorso As Stopwatch = New Stopwatch
        Dim TempoTrascorsoTestoFinestra As String = ""


        ' Only one load at a time per form; a second call, for example from the Aggiorna menu
        ' during a load, just shows a message.
        If SwCaricamentoGrigliaDatiInEsecuzione_internal = False Then

            SwCaricamentoGrigliaDatiInEsecuzione_internal = True

            'Pulisce prima la griglia...
            GrigliaDatiVB.Rows.Clear()

            'Aggiunta testata tabella hardware
            AggiungiTestataTabellaSistemiHardware()

            'Apertura connessione
            Connessione = New SqlConnection(SP.StringaConnessioneAsincrona(NomeServer_internal, NomeDataBase_internal))
            ' A failed Open shows the message at once and skips everything else, including title
            ' and progress-bar changes.
            Try
                Connessione.Open()

            Catch ex As Exception
                SwErrore = True
                Messaggiosql = ex.Message
                MsgBox(Messaggiosql, MsgBoxStyle.Critical, My.Resources.Attenzione)

            End Try

            If Not SwErrore Then

                SQLCmd = New SqlCommand(StringaQuerySQL_internal, Connessione)
                ' A CommandTimeout of zero removes the time limit, so a long-running list query is
                ' never cut off by the client.
                SQLCmd.CommandTimeout = 0
                Dim Risultato As IAsyncResult
                Try
                    Risultato = SQLCmd.BeginExecuteReader

                Catch ex As Exception
                    SwErrore = True
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try


                If Not SwErrore Then

                    'Riesegue gli eventi del Form
                    Application.DoEvents()
                    ' Pumping events before changing the title lets the cleared grid and new
                    ' header paint first.
                    Me.Text = My.Resources.Elenco_sistemi_hardware & " - " & My.Resources.Caricamento_in_corso

                    TempoTrascorso.Start()

                    ' Exits either when the query finishes or when the form starts closing; in the
                    ' second case EndExecuteReader is never called.
                    While Not Risultato.IsCompleted And Not SwRichiestaChiusuraForm

                        ' The title is refreshed, and events pumped, only on iterations where the
                        ' elapsed milliseconds are an exact multiple of 500.
                        If TempoTrascorso.ElapsedMilliseconds Mod 500 = 0 Then

                            ' Prefixing two zeros and keeping the rightmost two characters pads to
                            ' two digits: 3 minutes 7 seconds gives "03:07".
                            TempoTrascorsoTestoFinestra = Microsoft.VisualBasic.Right(Chr(48) & Chr(48) & TempoTrascorso.Elapsed.Minutes, 2)
                            TempoTrascorsoTestoFinestra = TempoTrascorsoTestoFinestra & Chr(58)
                            TempoTrascorsoTestoFinestra = TempoTrascorsoTestoFinestra & Microsoft.VisualBasic.Right(Chr(48) & Chr(48) & TempoTrascorso.Elapsed.Seconds, 2)

                            Me.Text = My.Resources.Elenco_sistemi_hardware & " - " & My.Resources.Caricamento_in_corso & " (" & TempoTrascorsoTestoFinestra & Chr(41)
                            Application.DoEvents()
                        End If

                    End While

                    ' Skipped on close, so the reader is never opened; the connection is still
                    ' closed further down.
                    If Not SwRichiestaChiusuraForm Then

                        Try
                            SQLDR = SQLCmd.EndExecuteReader(Risultato)

                        Catch ex As Exception
                            SwErrore2 = True
                            Messaggiosql = ex.Message
                            MsgBox(Messaggiosql, MsgBoxStyle.Critical, My.Resources.Attenzione)

                        End Try

                        If Not SwErrore2 Then

                            With SQLDR


                                ' An empty result leaves Contatore at zero, so the final title
                                ' shows zero items and the bar stays hidden.
                                If .HasRows Then

                                    Contatore = 0

                                    ProgressBarCaricamentoDati.Visible = True
                                    ProgressBarCaricamentoDati.Value = Contatore

                                    ' A failure while reading, such as a column of an unexpected
                                    ' type, shows a message and ends the loop; rows already added
                                    ' stay in the grid.
                                    Try

                                        While .Read

                                            ' After a close request the loop still reads the
                                            ' remaining rows but adds nothing and touches no
                                            ' control.
                                            If Not SwRichiestaChiusuraForm Then
                                                'EVENTI
                                                If Contatore Mod 30 = 0 Then
                                                    Application.DoEvents()
                                                End If

                                                ' Checked again because the DoEvents just above may
                                                ' have processed the close.
                                                If Not SwRichiestaChiusuraForm Then

                                                    ' The bar is shared with other forms, so each row
                                                    ' puts this form's saved total back before the value
                                                    ' is set.
                                                    ProgressBarCaricamentoDati.Maximum = ProgressBarMaximumSalvato
                                                    ProgressBarCaricamentoDati.Visible = True

                                                End If

                                                ' Column order and SQL types are fixed: int
                                                ' quantity, three smallints, a string, a smallint
                                                ' speed and a bigint RAM. A mismatch throws and
                                                ' lands in the catch below.
                                                CampoQuantità = .GetInt32(0)

                                                NumeroCPU = .GetInt16(1)
                                                NumeroCore = .GetInt16(2)
                                                NumeroVCPU = .GetInt16(3)
                                                TipoCPU = Trim(.GetString(4))
                                                ' The smallint speed is widened into the Integer
                                                ' field VelocitàCPU.
                                                VelocitàCPU = .GetInt16(5)
                                                RAM = .GetInt64(6)

                                                ' Must come after all seven fields are set, because
                                                ' the row method reads them rather than taking
                                                ' parameters.
                                                AggiungiRigaTabellaSistemiHardware()

                                                Contatore += 1

                                                If Not SwRichiestaChiusuraForm Then

                                                    ' Setting Value above Maximum would throw, so if the
                                                    ' count said 100 but 105 rows arrive, rows 101 to
                                                    ' 105 leave both the bar and the title unchanged.
                                                    If Contatore <= ProgressBarCaricamentoDati.Maximum Then

                                                        ProgressBarCaricamentoDati.Value = Contatore

                                                        'In "mm:ss"

                                                        TempoTrascorsoTestoFinestra = Microsoft.VisualBasic.Right(Chr(48) & Chr(48) & TempoTrascorso.Elapsed.Minutes, 2)
                                                        TempoTrascorsoTestoFinestra = TempoTrascorsoTestoFinestra & Chr(58)
                                                        TempoTrascorsoTestoFinestra = TempoTrascorsoTestoFinestra & Microsoft.VisualBasic.Right(Chr(48) & Chr(48) & TempoTrascorso.Elapsed.Seconds, 2)

                                                        Me.Text = My.Resources.Elenco_sistemi_hardware & " - " & My.Resources.Caricamento_in_corso & " (" & TempoTrascorsoTestoFinestra & Chr(41)

                                                    End If

                                                End If


                                            End If


                                        End While

                                    Catch ex As Exception
                                        MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                    End Try


                                End If

                                'Chiusura cursore
                                .Close()

                            End With

                        End If


                    End If

                End If

                'Chiusura connessione
                Connessione.Close()

                ' After a close request the final title, column sizing and bar hiding are skipped,
                ' since the form is going away.
                If Not SwRichiestaChiusuraForm Then


                    GrigliaDatiVB.AutoResizeColumns()
                    ' Final title: the stored title, then the row count and the lowercased
                    ' Elementi resource in parentheses, for example 42 rows gives "(42 ...)" after
                    ' the title.
                    Me.Text = TitoloFinestra_internal & " (" & Contatore & " " & My.Resources.Elementi.ToLower & Chr(41)
                    'proper Italian stylistic convention: don't capitalise Items, even in titles!

                    ProgressBarCaricamentoDati.Visible = False

                End If

                ' The stopwatch is only stopped, never reset, but it is a local, so each load
                ' starts timing from zero.
                TempoTrascorso.Stop()

            End If

            'Se errore o meno il caricamento viene sbloccato (SwCaricamentoGrigliaDatiInEsecuzione = False)
            SwCaricamentoGrigliaDatiInEsecuzione_internal = False

        Else

            ' Reached when a load is already running on this form; no state changes.
            MsgBox(My.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, MsgBoxStyle.Critical, My.Resources.Attenzione)

        End If


    End Sub

    ''' <summary>
    ''' Clears all columns and re-adds the seven field-held columns in display order, each with its
    ''' type, font, format, alignment, localized header and the Name that
    ''' AggiungiRigaTabellaSistemiHardware uses to find it.
    ''' </summary>
    Public Sub AggiungiTestataTabellaSistemiHardware()

        GrigliaDatiVB.Columns.Clear()

        ColonnaQuantità.ValueType = (GetType(Integer))
        ' FontStyle.Regular is zero, so the Or keeps the grid's own style; each column still gets
        ' its own Font instance on every rebuild.
        ColonnaQuantità.DefaultCellStyle.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)

        ' "#,##0" shows whole numbers with digit grouping in the current culture, for example 1234
        ' as "1,234" in English.
        ColonnaQuantità.DefaultCellStyle.Format = "#,##0"
        ColonnaQuantità.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        ColonnaQuantità.HeaderText = My.Resources.Quantità
        ' Cell lookups go by this name, so renaming it here without changing
        ' AggiungiRigaTabellaSistemiHardware breaks every row insert.
        ColonnaQuantità.Name = "Quantità"
        ColonnaQuantità.Visible = True
        ColonnaQuantità.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.NotSet
        ColonnaQuantità.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaQuantità)

        ColonnaNumeroCPU.ValueType = (GetType(Byte))
        ColonnaNumeroCPU.DefaultCellStyle.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)

        ColonnaNumeroCPU.DefaultCellStyle.Format = "#,##0"
        ColonnaNumeroCPU.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        ColonnaNumeroCPU.HeaderText = My.Resources.Numero_CPU
        ColonnaNumeroCPU.Name = "NumeroCPU"
        ColonnaNumeroCPU.Visible = True
        ColonnaNumeroCPU.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.NotSet
        ColonnaNumeroCPU.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaNumeroCPU)

        ColonnaNumeroCore.ValueType = (GetType(Byte))
        ColonnaNumeroCore.DefaultCellStyle.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)

        ColonnaNumeroCore.DefaultCellStyle.Format = "#,##0"
        ColonnaNumeroCore.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        ColonnaNumeroCore.HeaderText = My.Resources.Numero_core
        ColonnaNumeroCore.Name = "NumeroCore"
        ColonnaNumeroCore.Visible = True
        ColonnaNumeroCore.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.NotSet
        ColonnaNumeroCore.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaNumeroCore)

        ColonnaNumeroVCPU.ValueType = (GetType(Byte))
        ColonnaNumeroVCPU.DefaultCellStyle.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)

        ColonnaNumeroVCPU.DefaultCellStyle.Format = "#,##0"
        ColonnaNumeroVCPU.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        ColonnaNumeroVCPU.HeaderText = My.Resources.Numero_VCPU
        ColonnaNumeroVCPU.Name = "NumeroVCPU"
        ColonnaNumeroVCPU.Visible = True
        ColonnaNumeroVCPU.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.NotSet
        ColonnaNumeroVCPU.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaNumeroVCPU)

        ColonnaTipoCPU.ValueType = (GetType(String))
        ColonnaTipoCPU.DefaultCellStyle.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)

        ' Empty format: processor text is shown as read, already trimmed by the loader.
        ColonnaTipoCPU.DefaultCellStyle.Format = ""
        ColonnaTipoCPU.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        ColonnaTipoCPU.HeaderText = My.Resources.Processore
        ColonnaTipoCPU.Name = "TipoCPU"
        ColonnaTipoCPU.Visible = True
        ColonnaTipoCPU.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.NotSet
        ColonnaTipoCPU.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaTipoCPU)

        ColonnaVelocitàCPU.ValueType = (GetType(Short))
        ColonnaVelocitàCPU.DefaultCellStyle.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)

        ColonnaVelocitàCPU.DefaultCellStyle.Format = "#,##0"
        ColonnaVelocitàCPU.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        ' The unit is appended as a literal after the localized header text.
        ColonnaVelocitàCPU.HeaderText = My.Resources.Velocità & " (mhz)"
        ColonnaVelocitàCPU.Name = "VelocitàCPU"
        ColonnaVelocitàCPU.Visible = True
        ColonnaVelocitàCPU.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.NotSet
        ColonnaVelocitàCPU.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaVelocitàCPU)

        ColonnaRAM.ValueType = (GetType(Long))
        ColonnaRAM.DefaultCellStyle.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)

        ColonnaRAM.DefaultCellStyle.Format = "#,##0"
        ColonnaRAM.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        ' RAM is shown in bytes with grouping, for example 8589934592 as "8,589,934,592" in
        ' English.
        ColonnaRAM.HeaderText = My.Resources.Memoria & " (bytes)"
        ColonnaRAM.Name = "RAM"
        ColonnaRAM.Visible = True
        ColonnaRAM.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.NotSet
        ColonnaRAM.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaRAM)

    End Sub

    ''' <summary>
    ''' Appends one grid row from the current-row fields. It tags the row with an
    ''' OggettoSistemaHardware holding the organization and six attributes, which the drill-down
    ''' menu later reads. It does nothing once the form is closing.
    ''' </summary>
    Public Sub AggiungiRigaTabellaSistemiHardware()

        If Not SwRichiestaChiusuraForm Then

            Dim NuovaRiga As Integer


            NuovaRiga = GrigliaDatiVB.Rows.Add

            Dim DatiRiga As OggettoSistemaHardware
            ' The quantity is not part of the tagged object; only the attributes needed to filter
            ' the drill-down query are stored.
            DatiRiga = New OggettoSistemaHardware(SIDOrganizzazione, NumeroCPU, NumeroCore, NumeroVCPU, TipoCPU, VelocitàCPU, RAM)

            GrigliaDatiVB.Rows(NuovaRiga).Tag = DatiRiga

            ' Cells are addressed by column Name, so this code does not depend on the column order
            ' set in the header method.
            GrigliaDatiVB.Item(GrigliaDatiVB.Columns("Quantità").Index, NuovaRiga).Value = CampoQuantità

            GrigliaDatiVB.Item(GrigliaDatiVB.Columns("NumeroCPU").Index, NuovaRiga).Value = NumeroCPU
            GrigliaDatiVB.Item(GrigliaDatiVB.Columns("NumeroCore").Index, NuovaRiga).Value = NumeroCore
            GrigliaDatiVB.Item(GrigliaDatiVB.Columns("NumeroVCPU").Index, NuovaRiga).Value = NumeroVCPU
            GrigliaDatiVB.Item(GrigliaDatiVB.Columns("TipoCPU").Index, NuovaRiga).Value = TipoCPU
            GrigliaDatiVB.Item(GrigliaDatiVB.Columns("VelocitàCPU").Index, NuovaRiga).Value = VelocitàCPU
            GrigliaDatiVB.Item(GrigliaDatiVB.Columns("RAM").Index, NuovaRiga).Value = RAM

            ' Columns are resized only while new rows fall within the visible window. For example,
            ' with row 0 at the top and 20 rows shown, rows 0 to 20 trigger a resize and later
            ' rows do not, which keeps large loads from resizing on every insert.
            If NuovaRiga <= GrigliaDatiVB.FirstDisplayedScrollingRowIndex + GrigliaDatiVB.DisplayedRowCount(False) Then
                GrigliaDatiVB.AutoResizeColumns()
            End If

        End If

    End Sub

    ''' <summary>
    ''' On any mouse press over the grid, it selects the row under the pointer and makes it current.
    ''' It enables "Mostra elementi" only when the press hit a data row, so the context menu's
    ''' handler can rely on SelectedRows(0) being that row.
    ''' </summary>
    Public Overrides Sub EseguiGrigliaDatiVBMouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)

        MyBase.EseguiGrigliaDatiVBMouseDown(sender, e)

        'Calcola su che cella è avvenuto il click
        Dim Cella As DataGridView.HitTestInfo

        ' HitTest returns a RowIndex of -1 for headers and empty space, which is the case that
        ' disables the menu item.
        Cella = GrigliaDatiVB.HitTest(e.X, e.Y)

        'Garantisce il focus al form in cui è posto la griglia
        MyBase.Select()

        'Determina lo stato dei menù contestuali

        If Cella.RowIndex >= 0 Then
            GrigliaDatiVB.ClearSelection()

            ' Whole-row selection plus CurrentCell ensures SelectedRows(0) in the menu handler is
            ' the clicked row, even if the grid is in cell-selection mode.
            GrigliaDatiVB.Item(Cella.ColumnIndex, Cella.RowIndex).OwningRow.Selected = True
            GrigliaDatiVB.CurrentCell = GrigliaDatiVB.Item(Cella.ColumnIndex, Cella.RowIndex)

            MenuStripSistemiHardwareMostraElementi.Enabled = True

        Else

            MenuStripSistemiHardwareMostraElementi.Enabled = False

        End If

    End Sub

    ''' <summary>
    ''' Builds a query listing every Hardware record that matches the selected row's organization
    ''' and six attributes, plus its count query, after the user confirms. It opens them in a new
    ''' FormElencoHardwareEreditato302 and starts that window's load. The two query kinds differ
    ''' only in an extra join that keeps hardware linked in the SEGruppi... table. Databases older
    ''' than 3.0.2 get no window.
    ''' </summary>
    Private Sub MenuStripSistemiHardwareMostraElementi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripSistemiHardwareMostraElementi.Click

        Dim TitoloFinestra As String = ""
        Dim StringaSQL As String
        Dim StringaSQLSelect As String
        Dim StringaSQLCountCorrente As String
        Dim StringaSQLJoin As String
        Dim StringaSQLWhere As String
        Dim StringaSQLOrderBy As String
        Dim OggettoCorrente As OggettoSistemaHardware
        Dim SP As LanleRix.StoredProcedures.SP = New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)

        If GrigliaDatiVB.SelectedRows(0).Index >= 0 Then

            ' The row Tag was set by AggiungiRigaTabellaSistemiHardware, so it always holds an
            ' OggettoSistemaHardware for rows this form added.
            OggettoCorrente = GrigliaDatiVB.SelectedRows(0).Tag

            If MsgBox(My.Resources.Questa_è_una_lista_che_può_richiedere_molto_tempo_per_essere_elaborata_Vuoi_procedere, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then


                Select Case TipoQueryCorrente

                    Case LanleRix.StoredProcedures.TipoQueryHardwareSoftwareServizi.QueryStandard

                        ' Version comparison by components: 3.0.1 is below 3.0.2, so on that
                        ' database the handler returns after the confirmation without any message.
                        If VersioneDataBase_internal >= New Version(3, 0, 2) Then

                            StringaSQLSelect = "select distinct Hardware.SIDOrganizzazione, Organizzazioni.DescrizioneOrganizzazione,"
                            StringaSQLSelect = StringaSQLSelect & " Postazioni.SIDArea, Postazioni.SIDSito,"
                            StringaSQLSelect = StringaSQLSelect & " Postazioni.SIDBuilding, Postazioni.SIDPiano, Postazioni.SIDRoom,"
                            StringaSQLSelect = StringaSQLSelect & " Hardware.SIDPostazione, Hardware.SIDHardware,"
                            StringaSQLSelect = StringaSQLSelect & " Hardware.SIDTipoHardware, Hardware.SIDProduttoreHardware, Hardware.SIDModelloHardware,"
                            StringaSQLSelect = StringaSQLSelect & " Hardware.EreditaProprietarioDaPostazione, Hardware.EreditaCentriCostoDaProprietario, Hardware.SIDPostazioneProprietario,"
                            StringaSQLSelect = StringaSQLSelect & " Hardware.SIDCentroCosto, Hardware.SIDCentroSubCosto, Hardware.SIDCentroSubSubCosto,"
                            StringaSQLSelect = StringaSQLSelect & " Hardware.SIDContratto, Hardware.SIDPriorità, Hardware.SIDCopertura,"
                            StringaSQLSelect = StringaSQLSelect & " Hardware.SIDFornitore, Hardware.SIDGruppoSupporto,"
                            StringaSQLSelect = StringaSQLSelect & " Hardware.NumeroBolla, Hardware.DataBolla, Hardware.DataDecorrenzaGaranzia,"
                            StringaSQLSelect = StringaSQLSelect & " Hardware.DurataGaranziaMesi, Hardware.DescrizioneHardware, "
                            StringaSQLSelect = StringaSQLSelect & " Hardware.DataUltimoAggiornamentoAutomatico, "
                            StringaSQLSelect = StringaSQLSelect & " Hardware.AttivaAggiornamentoAutomatico, Hardware.AttivaAssistenzaHardware,"
                            StringaSQLSelect = StringaSQLSelect & " Hardware.NomeNetBIOS, Hardware.DataUltimaLogin, Hardware.LoginUtente,"
                            StringaSQLSelect = StringaSQLSelect & " Hardware.NomeUtente, Hardware.DominioWorkgroup, Hardware.NomeSistemaOperativo,"
                            StringaSQLSelect = StringaSQLSelect & " Hardware.VersioneSistemaOperativo, Hardware.ServicePackSistemaOperativo,"
                            StringaSQLSelect = StringaSQLSelect & " Hardware.LinguaSistemaOperativo, Hardware.RAM, Hardware.TipoCPU,"
                            StringaSQLSelect = StringaSQLSelect & " Hardware.NumeroCPU, Hardware.NumeroCore, Hardware.NumeroVCPU,"
                            StringaSQLSelect = StringaSQLSelect & " Hardware.VelocitàCPU, Hardware.IndirizzoMAC, Hardware.IndirizzoIPv4, Hardware.IndirizzoIPv6,"
                            StringaSQLSelect = StringaSQLSelect & " Hardware.Matricola, Hardware.SerialNumber,"
                            StringaSQLSelect = StringaSQLSelect & " Hardware.VersioneBIOS, Hardware.DataBIOS, Hardware.PasswordBIOS, Hardware.Note,"
                            StringaSQLSelect = StringaSQLSelect & " suser_sname(Hardware.SIDOperatoreModifica), Hardware.DataModifica,"
                            StringaSQLSelect = StringaSQLSelect & " dbo.FNWarrantyExpiration(Hardware.SIDOrganizzazione, Hardware.SIDHardware),"
                            StringaSQLSelect = StringaSQLSelect & " Hardware.UUID, Hardware.MatricolaRilevata, Hardware.SerialNumberRilevato, Hardware.UUIDRilevato,"
                            StringaSQLSelect = StringaSQLSelect & " suser_sname(Hardware.SIDOperatoreCreazione), Hardware.DataCreazione,"
                            StringaSQLSelect = StringaSQLSelect & " Hardware.DescrizioneProduttoreRilevata, Hardware.DescrizioneModelloRilevata,"
                            StringaSQLSelect = StringaSQLSelect & " Hardware.IMEI, Hardware.PUK, Hardware.MSISDN,"
                            StringaSQLSelect = StringaSQLSelect & " Hardware.SIDFlag1Hardware, Hardware.NoteFlag1Hardware,"
                            StringaSQLSelect = StringaSQLSelect & " Hardware.SIDFlag2Hardware, Hardware.NoteFlag2Hardware,"
                            StringaSQLSelect = StringaSQLSelect & " Hardware.SIDFlag3Hardware, Hardware.NoteFlag3Hardware"
                            StringaSQLSelect = StringaSQLSelect & " from Hardware"

                            ' The count query shares the join and WHERE text built below but has
                            ' no select list or order by, so the new window can size its progress
                            ' bar before loading.
                            StringaSQLCountCorrente = "Select count(*) as NumeroRecord"
                            StringaSQLCountCorrente = StringaSQLCountCorrente & " from Hardware"

                            ' Joining Postazioni is needed both for its location columns and for
                            ' the download-workstation filter below.
                            StringaSQLJoin = " inner join Organizzazioni"
                            StringaSQLJoin = StringaSQLJoin & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            StringaSQLJoin = StringaSQLJoin & " inner join Postazioni"
                            StringaSQLJoin = StringaSQLJoin & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                            StringaSQLJoin = StringaSQLJoin & "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                            ' Every attribute must match exactly. A row with 2 CPUs, 4 cores, 0
                            ' vCPU and speed 2400 yields "... NumeroCPU = 2 and NumeroCore = 4 and
                            ' NumeroVCPU = 0 ... VelocitàCPU = 2400", with numbers turned into
                            ' text by string concatenation.
                            StringaSQLWhere = " where Hardware.SIDOrganizzazione = '" & OggettoCorrente.SIDOrganizzazione.ToString & "'"
                            StringaSQLWhere = StringaSQLWhere & "   and Hardware.NumeroCPU = " & OggettoCorrente.NumeroCPU
                            StringaSQLWhere = StringaSQLWhere & "   and Hardware.NumeroCore = " & OggettoCorrente.NumeroCore
                            StringaSQLWhere = StringaSQLWhere & "   and Hardware.NumeroVCPU = " & OggettoCorrente.NumeroVCPU
                            StringaSQLWhere = StringaSQLWhere & "   and Hardware.RAM = " & OggettoCorrente.RAM
                            ' Only the processor type is text, so it alone is quoted, after
                            ' passing through SP.FormattaStringaPerQuerySQL.
                            StringaSQLWhere = StringaSQLWhere & "   and Hardware.TipoCPU = '" & SP.FormattaStringaPerQuerySQL(OggettoCorrente.TipoCPU) & "'"
                            StringaSQLWhere = StringaSQLWhere & "   and Hardware.VelocitàCPU = " & OggettoCorrente.VelocitàCPU

                            'Include/esclude postazione di scarico
                            If Not SwIncludiScarico Then

                                ' With SwIncludiScarico False, hardware on the workstation
                                ' identified by GUID_POSTAZIONE_SCARICO_250 is left out of both
                                ' queries.
                                StringaSQLWhere = StringaSQLWhere & "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"

                            End If

                            'Istruzione "Mostra elementi" aggiuntiva
                            StringaSQLWhere = StringaSQLWhere & StringaWhereSQLMostraElementiCorrente

                            ' Ordering applies only to the list query; the count query is built
                            ' without it.
                            StringaSQLOrderBy = " order by Organizzazioni.DescrizioneOrganizzazione"

                            StringaSQL = StringaSQLSelect & StringaSQLJoin & StringaSQLWhere & StringaSQLOrderBy
                            StringaSQLCountCorrente = StringaSQLCountCorrente & StringaSQLJoin & StringaSQLWhere

                            'Riesegue gli eventi del Form
                            Application.DoEvents()

                            ' Wait cursor on the main MDI window for the whole handoff; it is
                            ' restored below whether or not the new window opened.
                            FinestraMDIMain_global.Cursor = Cursors.WaitCursor

                            Dim SottoFinestra As FormElencoHardwareEreditato302
                            SottoFinestra = New FormElencoHardwareEreditato302
                            SottoFinestra.MdiParent = FinestraMDIMain_global

                            ' Title made from the localized prefix, processor type and speed: type
                            ' "ABC" at 2400 gives "<prefix> ABC (2400 mhz)".
                            TitoloFinestra = My.Resources.Elenco_sistemi_per_processore & Chr(32) & OggettoCorrente.TipoCPU & Chr(32) & Chr(40) & OggettoCorrente.VelocitàCPU & Chr(32) & "mhz" & Chr(41)

                            ' The new window receives this form's shared progress bar. It loads
                            ' only if its ShowNoDialogConDati returns True, which mirrors the
                            ' show-then-load order this form requires.
                            If SottoFinestra.ShowNoDialogConDati(NomeServer_internal,
                                                      NomeDataBase_internal,
                                                      ConnectionTimeOut_internal,
                                                      VersioneDataBase_internal,
                                                      StringaSQLCountCorrente,
                                                      StringaSQL,
                                                      ProgressBarCaricamentoDati,
                                                      TitoloFinestra,
                                                      FinestraMDIMain_global.Asset1,
                                                      False) Then

                                'Riesegue gli eventi del Form
                                Application.DoEvents()
                                SottoFinestra.Focus()
                                SottoFinestra.CaricaTabellaHardwareAsincrona()

                            End If

                            FinestraMDIMain_global.Cursor = Cursors.Default

                        End If

                    ' Same steps as the standard case, with one extra join that restricts results
                    ' to hardware present in the SEGruppi... link table.
                    Case LanleRix.StoredProcedures.TipoQueryHardwareSoftwareServizi.QueryServiziEnterprise

                        If VersioneDataBase_internal >= New Version(3, 0, 2) Then

                            StringaSQLSelect = "select distinct Hardware.SIDOrganizzazione, Organizzazioni.DescrizioneOrganizzazione,"
                            StringaSQLSelect = StringaSQLSelect & " Postazioni.SIDArea, Postazioni.SIDSito,"
                            StringaSQLSelect = StringaSQLSelect & " Postazioni.SIDBuilding, Postazioni.SIDPiano, Postazioni.SIDRoom,"
                            StringaSQLSelect = StringaSQLSelect & " Hardware.SIDPostazione, Hardware.SIDHardware,"
                            StringaSQLSelect = StringaSQLSelect & " Hardware.SIDTipoHardware, Hardware.SIDProduttoreHardware, Hardware.SIDModelloHardware,"
                            StringaSQLSelect = StringaSQLSelect & " Hardware.EreditaProprietarioDaPostazione, Hardware.EreditaCentriCostoDaProprietario, Hardware.SIDPostazioneProprietario,"
                            StringaSQLSelect = StringaSQLSelect & " Hardware.SIDCentroCosto, Hardware.SIDCentroSubCosto, Hardware.SIDCentroSubSubCosto,"
                            StringaSQLSelect = StringaSQLSelect & " Hardware.SIDContratto, Hardware.SIDPriorità, Hardware.SIDCopertura,"
                            StringaSQLSelect = StringaSQLSelect & " Hardware.SIDFornitore, Hardware.SIDGruppoSupporto,"
                            StringaSQLSelect = StringaSQLSelect & " Hardware.NumeroBolla, Hardware.DataBolla, Hardware.DataDecorrenzaGaranzia,"
                            StringaSQLSelect = StringaSQLSelect & " Hardware.DurataGaranziaMesi, Hardware.DescrizioneHardware, "
                            StringaSQLSelect = StringaSQLSelect & " Hardware.DataUltimoAggiornamentoAutomatico, "
                            StringaSQLSelect = StringaSQLSelect & " Hardware.AttivaAggiornamentoAutomatico, Hardware.AttivaAssistenzaHardware,"
                            StringaSQLSelect = StringaSQLSelect & " Hardware.NomeNetBIOS, Hardware.DataUltimaLogin, Hardware.LoginUtente,"
                            StringaSQLSelect = StringaSQLSelect & " Hardware.NomeUtente, Hardware.DominioWorkgroup, Hardware.NomeSistemaOperativo,"
                            StringaSQLSelect = StringaSQLSelect & " Hardware.VersioneSistemaOperativo, Hardware.ServicePackSistemaOperativo,"
                            StringaSQLSelect = StringaSQLSelect & " Hardware.LinguaSistemaOperativo, Hardware.RAM, Hardware.TipoCPU,"
                            StringaSQLSelect = StringaSQLSelect & " Hardware.NumeroCPU, Hardware.NumeroCore, Hardware.NumeroVCPU,"
                            StringaSQLSelect = StringaSQLSelect & " Hardware.VelocitàCPU, Hardware.IndirizzoMAC, Hardware.IndirizzoIPv4, Hardware.IndirizzoIPv6,"
                            StringaSQLSelect = StringaSQLSelect & " Hardware.Matricola, Hardware.SerialNumber,"
                            StringaSQLSelect = StringaSQLSelect & " Hardware.VersioneBIOS, Hardware.DataBIOS, Hardware.PasswordBIOS, Hardware.Note,"
                            StringaSQLSelect = StringaSQLSelect & " suser_sname(Hardware.SIDOperatoreModifica), Hardware.DataModifica,"
                            StringaSQLSelect = StringaSQLSelect & " dbo.FNWarrantyExpiration(Hardware.SIDOrganizzazione, Hardware.SIDHardware),"
                            StringaSQLSelect = StringaSQLSelect & " Hardware.UUID, Hardware.MatricolaRilevata, Hardware.SerialNumberRilevato, Hardware.UUIDRilevato,"
                            StringaSQLSelect = StringaSQLSelect & " suser_sname(Hardware.SIDOperatoreCreazione), Hardware.DataCreazione,"
                            StringaSQLSelect = StringaSQLSelect & " Hardware.DescrizioneProduttoreRilevata, Hardware.DescrizioneModelloRilevata,"
                            StringaSQLSelect = StringaSQLSelect & " Hardware.IMEI, Hardware.PUK, Hardware.MSISDN,"
                            StringaSQLSelect = StringaSQLSelect & " Hardware.SIDFlag1Hardware, Hardware.NoteFlag1Hardware,"
                            StringaSQLSelect = StringaSQLSelect & " Hardware.SIDFlag2Hardware, Hardware.NoteFlag2Hardware,"
                            StringaSQLSelect = StringaSQLSelect & " Hardware.SIDFlag3Hardware, Hardware.NoteFlag3Hardware"
                            StringaSQLSelect = StringaSQLSelect & " from Hardware"

                            StringaSQLCountCorrente = "Select count(*) as NumeroRecord"
                            StringaSQLCountCorrente = StringaSQLCountCorrente & " from Hardware"

                            StringaSQLJoin = " inner join Organizzazioni"
                            StringaSQLJoin = StringaSQLJoin & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            StringaSQLJoin = StringaSQLJoin & " inner join Postazioni"
                            StringaSQLJoin = StringaSQLJoin & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                            StringaSQLJoin = StringaSQLJoin & "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                            ' The join matches both organization and hardware id, so hardware in
                            ' another organization with the same id is not pulled in.
                            StringaSQLJoin = StringaSQLJoin & " inner join SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware"
                            StringaSQLJoin = StringaSQLJoin & "   on (Hardware.SIDOrganizzazione = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione"
                            StringaSQLJoin = StringaSQLJoin & "   and Hardware.SIDHardware = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDHardware)"

                            StringaSQLWhere = " where Hardware.SIDOrganizzazione = '" & OggettoCorrente.SIDOrganizzazione.ToString & "'"
                            StringaSQLWhere = StringaSQLWhere & "   and Hardware.NumeroCPU = " & OggettoCorrente.NumeroCPU
                            StringaSQLWhere = StringaSQLWhere & "   and Hardware.NumeroCore = " & OggettoCorrente.NumeroCore
                            StringaSQLWhere = StringaSQLWhere & "   and Hardware.NumeroVCPU = " & OggettoCorrente.NumeroVCPU
                            StringaSQLWhere = StringaSQLWhere & "   and Hardware.RAM = " & OggettoCorrente.RAM
                            ' Text filter quoted the same way as in the standard case.
                            StringaSQLWhere = StringaSQLWhere & "   and Hardware.TipoCPU = '" & SP.FormattaStringaPerQuerySQL(OggettoCorrente.TipoCPU) & "'"
                            StringaSQLWhere = StringaSQLWhere & "   and Hardware.VelocitàCPU = " & OggettoCorrente.VelocitàCPU

                            'Include/esclude postazione di scarico
                            If Not SwIncludiScarico Then

                                ' Same download-workstation exclusion as in the standard case.
                                StringaSQLWhere = StringaSQLWhere & "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"

                            End If

                            'Istruzione "Mostra elementi" aggiuntiva
                            StringaSQLWhere = StringaSQLWhere & StringaWhereSQLMostraElementiCorrente

                            StringaSQLOrderBy = " order by Organizzazioni.DescrizioneOrganizzazione"

                            StringaSQL = StringaSQLSelect & StringaSQLJoin & StringaSQLWhere & StringaSQLOrderBy
                            StringaSQLCountCorrente = StringaSQLCountCorrente & StringaSQLJoin & StringaSQLWhere

                            'Riesegue gli eventi del Form
                            Application.DoEvents()

                            ' Cursor handling matches the standard case.
                            FinestraMDIMain_global.Cursor = Cursors.WaitCursor

                            Dim SottoFinestra As FormElencoHardwareEreditato302
                            SottoFinestra = New FormElencoHardwareEreditato302
                            SottoFinestra.MdiParent = FinestraMDIMain_global

                            ' Title built the same way as in the standard case.
                            TitoloFinestra = My.Resources.Elenco_sistemi_per_processore & Chr(32) & OggettoCorrente.TipoCPU & Chr(32) & Chr(40) & OggettoCorrente.VelocitàCPU & Chr(32) & "mhz" & Chr(41)

                            ' Same handoff as the standard case: the new window loads only after
                            ' it has shown successfully.
                            If SottoFinestra.ShowNoDialogConDati(NomeServer_internal,
                                      NomeDataBase_internal,
                                      ConnectionTimeOut_internal,
                                      VersioneDataBase_internal,
                                      StringaSQLCountCorrente,
                                      StringaSQL,
                                      ProgressBarCaricamentoDati,
                                      TitoloFinestra,
                                      FinestraMDIMain_global.Asset1,
                                      False) Then

                                'Riesegue gli eventi del Form
                                Application.DoEvents()
                                SottoFinestra.Focus()
                                SottoFinestra.CaricaTabellaHardwareAsincrona()

                            End If

                            FinestraMDIMain_global.Cursor = Cursors.Default

                        End If

                End Select


            End If

        End If

    End Sub

    ''' <summary>
    ''' Reloads the grid from the stored query and settings; if a load is already running, the
    ''' loader's guard shows a message instead.
    ''' </summary>
    Private Sub MenuStripSistemiHardwareAggiorna_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripSistemiHardwareAggiorna.Click

        CaricaTabellaSistemiHardwareAsincrona()

    End Sub


    ''' <summary>
    ''' Synchronous loader with the same guard and flow as the asynchronous one, but it blocks on
    ''' ExecuteReader and pumps events only inside the read loop. It expects a five-column row
    ''' layout (quantity, CPU count as a byte, type, speed, RAM), unlike the seven-column layout
    ''' read by CaricaTabellaSistemiHardwareAsincrona.
    ''' </summary>
    Public Sub OLDCaricaTabellaSistemiHardware()

        Dim Connessione As SqlConnection
        Dim SQLCmd As SqlCommand
        Dim SQLDR As SqlDataReader
        Dim SwErrore, SwErrore2 As Boolean
        Dim Messaggiosql As String
        Dim Contatore As Long

        Dim SP As LanleRix.StoredProcedures.SP = New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)

        If SwCaricamentoGrigliaDatiInEsecuzione_internal = False Then

            SwCaricamentoGrigliaDatiInEsecuzione_internal = True

            'Pulisce prima la griglia...
            GrigliaDatiVB.Rows.Clear()

            'Aggiunta testata tabella hardware
            AggiungiTestataTabellaSistemiHardware()

            'Apertura connessione
            Connessione = New SqlConnection(SP.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            ' Here failures at Open or ExecuteReader only set the flags and record the message; no
            ' message box is shown.
            Try
                Connessione.Open()

            Catch ex As Exception
                SwErrore = True
                Messaggiosql = ex.Message

            End Try

            If Not SwErrore Then

                SQLCmd = New SqlCommand(StringaQuerySQL_internal, Connessione)
                SQLCmd.CommandTimeout = 0
                Try
                    SQLDR = SQLCmd.ExecuteReader

                Catch ex As Exception
                    SwErrore2 = True
                    Messaggiosql = ex.Message

                End Try

                If Not SwErrore2 Then

                    With SQLDR

                        If .HasRows Then

                            Contatore = 0
                            ProgressBarCaricamentoDati.Visible = True
                            ProgressBarCaricamentoDati.Value = Contatore

                            While .Read

                                If Not SwRichiestaChiusuraForm Then
                                    'EVENTI
                                    If Contatore Mod 30 = 0 Then
                                        Application.DoEvents()
                                    End If

                                    ' Puts this form's saved total back on the shared bar for each
                                    ' row, as the asynchronous loader does.
                                    ProgressBarCaricamentoDati.Maximum = ProgressBarMaximumSalvato
                                    ProgressBarCaricamentoDati.Visible = True

                                    CampoQuantità = .GetInt32(0)

                                    NumeroCPU = .GetByte(1)
                                    TipoCPU = Trim(.GetString(2))
                                    VelocitàCPU = .GetInt16(3)
                                    RAM = .GetInt64(4)

                                    AggiungiRigaTabellaSistemiHardware()

                                    Contatore += 1

                                    ' Guards against setting Value above Maximum when more rows
                                    ' arrive than the count reported.
                                    If Contatore <= ProgressBarCaricamentoDati.Maximum Then
                                        ProgressBarCaricamentoDati.Value = Contatore
                                    End If

                                End If

                            End While

                        End If

                        'Chiusura cursore
                        .Close()

                    End With

                End If

                'Chiusura connessione
                Connessione.Close()

                If Not SwRichiestaChiusuraForm Then

                    GrigliaDatiVB.AutoResizeColumns()
                    Me.Text = TitoloFinestra_internal & " (" & Contatore & " " & My.Resources.Elementi.ToLower & Chr(41)
                    'proper Italian stylistic convention: don't capitalise Items, even in titles!

                End If

                ' Unlike the asynchronous loader, the bar is hidden even after a close request.
                ProgressBarCaricamentoDati.Visible = False

            End If

            'Se errore o meno il caricamento viene sbloccato (SwCaricamentoGrigliaDatiInEsecuzione = False)
            SwCaricamentoGrigliaDatiInEsecuzione_internal = False

        End If

    End Sub

    ''' <summary>
    ''' The first Show raises Load, so these localized texts are set before any load changes the
    ''' title.
    ''' </summary>
    Private Sub FormHardwareElencoSistemiEreditato302_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        GlobalizzaControlli()
    End Sub

    ''' <summary>
    ''' Sets the window title and the two context-menu captions from resources; the loaders later
    ''' overwrite the title with progress and count text.
    ''' </summary>
    Sub GlobalizzaControlli()

        Me.Text = My.Resources.Elenco_sistemi_hardware

        MenuStripSistemiHardwareMostraElementi.Text = My.Resources.Mostra_elementi
        MenuStripSistemiHardwareAggiorna.Text = My.Resources.Aggiorna

    End Sub

End Class
