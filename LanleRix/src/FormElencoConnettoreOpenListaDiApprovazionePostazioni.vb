' Lists, in an MDI child window, the postazioni seen by one connector along with their approval
' state. From that list the user can approve or disapprove them, delete the unapproved ones, find
' one in the structure tree, or open its properties. The caller passes connection data, a COUNT
' query and the main query to ShowNoDialogConDati, and the count sizes a progress bar owned by the
' caller. CaricaTabellaApprovazioniAsincrona then runs the main query asynchronously and fills the
' grid one row at a time through AggiungiRigaTabellaLog, pumping Windows messages so the UI stays
' responsive. SwCaricamentoGrigliaDatiInEsecuzione_internal rejects a second load while one is
' running, and SwRichiestaChiusuraForm, once closing starts, makes every loop stop early. Each
' grid row keeps its object GUID in Tag; the menu handlers read it from the selected rows before
' calling dialogs or lookup queries and then reloading or refreshing the row.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures
Imports LanleRix.IconeHardware
Imports LanleRix.Struttura

''' <summary>
''' The grid, the context menu and the shared connection fields (server, database, timeout) come
''' from FormMDIChildGenerico. This class overrides its load, closing and grid mouse hooks.
''' </summary>
Public Class FormElencoConnettoreOpenListaDiApprovazionePostazioni
    Inherits FormMDIChildGenerico

#Region " Dichiarazione oggetti principali e variabili interne "
    ''' <summary>
    ''' Base caption for the window. Every status caption ("loading (mm:ss)", "(n elements)") is
    ''' built by appending to this value.
    ''' </summary>
    Private TitoloFinestra_internal As String = ""
    ''' <summary>
    ''' COUNT query supplied by the caller and run verbatim by CalcolaNumeroRecord. Its first column
    ''' must be readable as a 32-bit integer.
    ''' </summary>
    Private StringaCountSQL_internal As String
    ''' <summary>
    ''' Main query supplied by the caller and run verbatim. CaricaTabellaApprovazioniAsincrona
    ''' expects its columns in this order: GUID, last-contact date, three strings, then an approval
    ''' date that may be null.
    ''' </summary>
    Private StringaQuerySQL_internal As String = ""

    'Dichiarazione variabili connessione corrente
    Private GUIDConnettoreInterno As Guid
    Private NomeServerConnettore As String
    Private NumeroRecord As Long
    ''' <summary>
    ''' Structure view received from the caller. The find handler uses its tree and MostraPostazione
    ''' to bring the selected postazione into view.
    ''' </summary>
    Private PuntatoreAsset_interno As Asset
    Private GiorniCancellazioneLog As Integer

    'Colonne griglia dati
    Private NOME_COLONNA_DATA_ULTIMO_CONTATTO As String = "DataUltimoContatto"
    ''' <summary>
    ''' These names are assigned to the columns in AggiungiTestataTabellaApprovazioni and are also
    ''' used to look cells up by name in AggiungiRigaTabellaLog and MostraProprietàPostazione, so a
    ''' column can be renamed here alone.
    ''' </summary>
    Private NOME_COLONNA_STATO_APPROVAZIONE As String = "StatoApprovazione"
    Private NOME_COLONNA_NOME_UTENTE As String = "NomeUtente"
    Private NOME_COLONNA_DOMINIO_WORKGROUP As String = "DominioWorkgroup"
    Private NOME_COLONNA_DESCRIZIONE_POSTAZIONE As String = "DescrizionePostazione"
    ''' <summary>
    ''' The column objects are created once and reused on every reload.
    ''' AggiungiTestataTabellaApprovazioni clears the grid's columns before adding them back, so
    ''' each one belongs to the grid only once.
    ''' </summary>
    Private ColonnaDataOraUltimoContatto As New DataGridViewTextBoxColumn
    Private ColonnaStatoApprovazione As New DataGridViewTextBoxColumn
    Private ColonnaNomeUtente As New DataGridViewTextBoxColumn
    Private ColonnaDominioWorkgroup As New DataGridViewTextBoxColumn
    Private ColonnaDescrizionePostazione As New DataGridViewTextBoxColumn

    'Variabili di servizio per la barra di stato
    Private TipoLogging As LanleRixCon.MetodiRemoti.TipoLogging
    ''' <summary>
    ''' Progress bar owned by the caller and shared with it. This form sets its maximum, value and
    ''' visibility, and hides it again when the form closes.
    ''' </summary>
    Private ProgressBarCaricamentoDati As ProgressBar
    ''' <summary>
    ''' Last record count from CalcolaNumeroRecord. The loading loop puts it back as the bar's
    ''' maximum on every row, and reloads started from the approve or disapprove menus reuse it
    ''' without counting again.
    ''' </summary>
    Private ProgressBarMaximumSalvato As Integer = 0

    'Variabile per bloccare il caricamento dei dati in caso di richiesta di chiusura del form;
    'in casi di caricamento enormi la procedura di caricamento dei dati potrebbe impegantre la CPU per troppo tempo
    'e rendere il prodotto inservibile (il caricamento si potrebbe anche chiudere, ma perché sprecare risorse di sistema?)
    Private SwRichiestaChiusuraForm As Boolean = False

#End Region

#Region " Form ed Inizializzazione oggetti "

    ''' <summary>
    ''' Stores the connection data and queries, runs the COUNT query, and shows the window only if
    ''' the count succeeded. Returns True when the window is shown. Returns False if a load is
    ''' already running (after a warning) or if the count failed; in that case CalcolaNumeroRecord
    ''' has already shown the error. The grid itself is filled later by
    ''' CaricaTabellaApprovazioniAsincrona.
    ''' </summary>
    Public Function ShowNoDialogConDati(ByVal GUIDConnettore As Guid,
                                        ByVal ServerSQL As String,
                                        ByVal DataBase As String,
                                        ByVal ConnTimeOut As Short,
                                        ByVal ServerConnettore As String,
                                        ByVal StringaCount As String,
                                        ByVal StringaQuery As String,
                                        ByRef ProgressBarCaricamento As ProgressBar,
                                        ByVal Titolo As String,
                                        ByRef PuntatoreAsset As Asset) As Boolean

        ' This instance is used only to read the database version just below; every other method
        ' creates its own SP.
        Dim sp = New StoredProcedures.SP(ConnTimeOut)

        'Se il form non è ancora impegnato in un ulteriore caricamento di dati...
        If SwCaricamentoGrigliaDatiInEsecuzione_internal = False Then

            'Variabili interne alla form
            GrigliaDatiVB.MultiSelect = True
            ' These assignments must come before CalcolaNumeroRecord and the version query,
            ' because both build their connection from the fields set here.
            GUIDConnettoreInterno = GUIDConnettore
            NomeServer_internal = ServerSQL
            NomeDataBase_internal = DataBase
            ConnectionTimeOut_internal = ConnTimeOut
            ' Reads the database version right after the server and database names are stored,
            ' since the query needs both.
            VersioneDataBase_internal = sp.VersioneRidottaDatabase(NomeServer_internal, NomeDataBase_internal)

            NomeServerConnettore = ServerConnettore
            StringaCountSQL_internal = StringaCount
            StringaQuerySQL_internal = StringaQuery
            ProgressBarCaricamentoDati = ProgressBarCaricamento
            TitoloFinestra_internal = Titolo
            PuntatoreAsset_interno = PuntatoreAsset

            'Titolo iniziale della finestra
            Me.Text = TitoloFinestra_internal & " - " & My.Resources.Caricamento_in_corso
            ' Counting first means a bad COUNT query or an unreachable server leaves the window
            ' hidden and returns False to the caller.
            Me.NumeroRecord = CalcolaNumeroRecord()

            If Me.NumeroRecord <> -1 Then
                ' The maximum is set on the caller's bar and also saved, because the loading loop
                ' restores it from ProgressBarMaximumSalvato.
                ProgressBarCaricamentoDati.Maximum = NumeroRecord
                ProgressBarMaximumSalvato = NumeroRecord

                ' Show raises the form's Load event, which translates the menu captions through
                ' GlobalizzaControlli.
                Me.Show()

                ShowNoDialogConDati = True
            Else
                ShowNoDialogConDati = False
            End If

        Else
            ' Reached only while a load is running on this form; the message tells the user to
            ' close the form to stop it.
            MsgBox(My.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form,
                   MsgBoxStyle.Critical,
                   My.Resources.Attenzione)

            ShowNoDialogConDati = False
        End If

    End Function

    ''' <summary>
    ''' Prepares the empty grid: it tags the window with its MDI child type, sets the initial size,
    ''' attaches the context menu and clears rows and columns. The columns are added again at the
    ''' start of every load.
    ''' </summary>
    Public Overrides Sub EseguiLoad()

        MyBase.EseguiLoad()
        ' The Tag identifies the kind of MDI child (a connector approval list).
        Me.Tag = TipoMDIChild.CONNETTORI_LISTA_APPROVAZIONI

        'Dimensioni finestra
        Me.CalcolaDimensioniInizialiFinestra()
        ' Attaches the menu whose items the mouse-down overrides enable or disable. Column
        ' reordering is turned off so the columns stay in the order set by
        ' AggiungiTestataTabellaApprovazioni.
        GrigliaDatiVB.ContextMenuStrip = ContextMenuStripLanleRixOpen
        GrigliaDatiVB.AllowUserToOrderColumns = False

        'Pulizia iniziale della griglia
        GrigliaDatiVB.Rows.Clear()
        ' Columns must be cleared here as well, because AggiungiTestataTabellaApprovazioni re-adds
        ' the same column objects on each load.
        GrigliaDatiVB.Columns.Clear()

        GrigliaDatiVB.Visible = True

    End Sub

    ''' <summary>
    ''' The Load event only translates the context menu captions; the grid is prepared in
    ''' EseguiLoad.
    ''' </summary>
    Private Sub FormElencoLogConnettoreLanleRix_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        GlobalizzaControlli()

    End Sub

    ''' <summary>
    ''' Sets every context menu caption from the resource strings, so the captions follow the
    ''' current UI language.
    ''' </summary>
    Public Sub GlobalizzaControlli()

        'STRINGHE INVARIANTI   
        MenuStripLanleRixOpenApprovaOggetto.Text = My.Resources.Approva
        MenuStripLanleRixOpenDisapprovaOggetto.Text = My.Resources.Disapprova
        MenuStripLanleRixOpenCancellaOggettiNonApprovati.Text = My.Resources.Elimina_gli_elementi_non_approvati
        MenuStripLanleRixOpenAggiorna.Text = My.Resources.Aggiorna
        MenuStripLanleRixOpenTrovaOggetto.Text = My.Resources.Trova_elemento
        MenuStripLanleRixOpenProprietàOggetto.Text = My.Resources.Proprietà

    End Sub

    ''' <summary>
    ''' Closing raises SwRichiestaChiusuraForm so that any loading loop still running inside
    ''' DoEvents stops, and it clears and hides the shared progress bar the caller will see again.
    ''' </summary>
    Public Overrides Sub EseguiClosing(sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)

        MyBase.EseguiClosing(sender, e)

        ' Nothing in this class ever sets this flag back to False, so once closing has started no
        ' further rows are added to the grid.
        SwRichiestaChiusuraForm = True

        ' The bar belongs to the caller, so it is reset here; otherwise it would keep showing the
        ' progress of a form that no longer exists.
        ProgressBarCaricamentoDati.Value = 0
        ProgressBarCaricamentoDati.Visible = False

    End Sub

    ''' <summary>
    ''' Runs StringaCountSQL_internal and returns the first column of the first row. It returns 0
    ''' when there are no rows and -1 on any failure, after showing its message.
    ''' </summary>
    Private Function CalcolaNumeroRecord() As Long

        ' The whole method is a chain of error flags: each failed step shows its message and skips
        ' the remaining steps. The connection is still closed whenever it was opened.
        Dim sp = New StoredProcedures.SP(ConnectionTimeOut_internal)
        ' The asynchronous connection string goes with BeginExecuteReader, which on .NET Framework
        ' needs asynchronous processing enabled on the connection.
        Dim ConnessioneDB As SqlConnection = New SqlConnection(sp.StringaConnessioneAsincrona(NomeServer_internal, NomeDataBase_internal))
        Dim DataReader As SqlDataReader
        Dim ErroreConnessione As Boolean
        Dim DescrizioneErrore As String
        Dim Numero As Long

        Try
            ' A failed open shows the exception text and makes the method return -1.
            ConnessioneDB.Open()
            ErroreConnessione = False
        Catch ExCC As Exception
            ErroreConnessione = True
            DescrizioneErrore = ExCC.Message
            MsgBox(DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        If ErroreConnessione = False Then

            'Formazione della stringa SQL COUNT(*)
            Dim StringaSql As String
            ' The COUNT query is used exactly as the caller wrote it; nothing is added or
            ' parameterised here.
            StringaSql = StringaCountSQL_internal

            Dim ComandoSql As New SqlCommand(StringaSql, ConnessioneDB)
            Dim SqlIAsyncResult As IAsyncResult
            SqlIAsyncResult = Nothing

            Try
                ' The query starts asynchronously so the wait below can keep pumping window
                ' messages.
                SqlIAsyncResult = ComandoSql.BeginExecuteReader
            Catch ExCC As Exception
                ErroreConnessione = True
                MsgBox(ExCC.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            If ErroreConnessione = False Then

                'Questa line aspetta che il DataReader sia popolato
                Do Until SqlIAsyncResult.IsCompleted
                    ' Busy-waits until the query completes, processing messages on every pass.
                    ' Unlike the main load, this wait does not check SwRichiestaChiusuraForm.
                    Application.DoEvents()
                Loop

                Try
                    'Lettura dei valori
                    DataReader = ComandoSql.EndExecuteReader(SqlIAsyncResult)
                Catch ExCC As Exception
                    ' EndExecuteReader rethrows any SQL error from the query; it is shown here and
                    ' turns the result into -1.
                    ErroreConnessione = True
                    DescrizioneErrore = ExCC.Message
                    MsgBox(DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try

                If (ErroreConnessione = False) Then
                    With DataReader
                        If .HasRows = True Then
                            'Ciclo di lettura del datareader
                            .Read()
                            ' Only the first column of the first row is read. The value must be an
                            ' Int32 and is widened to Long, so for example a COUNT(*) of 1234
                            ' gives 1234.
                            Numero = .GetInt32(0)
                        Else
                            ' A query that returns no rows counts as zero rather than as an error.
                            Numero = 0  'tabella vuota
                        End If

                        'Chiusura del datareader
                        .Close()
                    End With
                End If

            End If
            ' Runs both when the command succeeded and when it failed to start, so the connection
            ' opened above is always closed.
            ConnessioneDB.Close()

        End If

        ' Any error along the way yields -1, which ShowNoDialogConDati and the refresh handlers
        ' treat as "do not load".
        If Not ErroreConnessione Then
            CalcolaNumeroRecord = Numero
        Else
            CalcolaNumeroRecord = -1
        End If

    End Function

    ''' <summary>
    ''' Clears the grid, rebuilds the columns, and runs the main query asynchronously while the
    ''' window caption shows elapsed time. It then reads each row into the grid, updating the shared
    ''' progress bar. The busy flag rejects re-entry, which DoEvents makes possible because a menu
    ''' click can arrive in the middle of a load. Closing the form stops the wait and the read loop
    ''' early. Errors are shown in message boxes, and the flag is cleared at the end in every path.
    ''' </summary>
    Public Sub CaricaTabellaApprovazioniAsincrona()

        Dim sp = New StoredProcedures.SP(ConnectionTimeOut_internal)
        Dim ConnessioneDB As SqlConnection
        Dim DataReader As SqlDataReader
        Dim ComandoSql As SqlCommand
        Dim ErroreConnessione As Boolean
        Dim ErroreDescrizione As String = ""
        ' Number of rows added so far. It drives the progress bar, the every-30-rows message
        ' pumping and the final "(n elements)" caption.
        Dim Conta As Long

        Dim GUIDOggetto As System.Guid
        Dim DataUltimoContatto As Date
        Dim NomeUtente As String
        Dim DominioWorkgroup As String
        Dim DescrizionePostazione As String

        Dim DataOraApprovazione As Date

        'Timer per tracciare lo stato di avanzamento del caricamento
        Dim TimerCaricamento As New System.Diagnostics.Stopwatch
        ' Elapsed time formatted as mm:ss for the caption.
        Dim StringaTempo = ""

        'Evita che due thread differenti possano eseguire questo codice concorrentemente
        If SwCaricamentoGrigliaDatiInEsecuzione_internal = False Then

            'Inizio caricamento dei dati
            SwCaricamentoGrigliaDatiInEsecuzione_internal = True

            'Pulizia iniziale della griglia
            GrigliaDatiVB.Rows.Clear()
            ' Columns are rebuilt on every load so their formats and header texts are current
            ' before any row is added.
            AggiungiTestataTabellaApprovazioni()

            ' Asynchronous connection string, needed by the BeginExecuteReader call below.
            ConnessioneDB = New SqlConnection(sp.StringaConnessioneAsincrona(NomeServer_internal, NomeDataBase_internal))

            Try
                ConnessioneDB.Open()
                ErroreConnessione = False
            Catch ExCC As Exception

                ErroreDescrizione = ExCC.Message
                ErroreConnessione = True

            End Try

            If ErroreConnessione = False Then
                ComandoSql = New SqlCommand(StringaQuerySQL_internal, ConnessioneDB)
                ' A timeout of zero lets the main query run with no time limit; only closing the
                ' form ends the wait early.
                ComandoSql.CommandTimeout = 0
                Dim SqlIAsyncResult As IAsyncResult
                SqlIAsyncResult = Nothing

                Try

                    ' If the query cannot even start, the error is shown here. The connection is
                    ' still closed further down and the busy flag is still cleared.
                    SqlIAsyncResult = ComandoSql.BeginExecuteReader

                Catch ExCC As Exception

                    ErroreConnessione = True
                    MsgBox(ExCC.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)

                End Try

                If ErroreConnessione = False Then

                    'Questa line aspetta che il DataReader sia popolato
                    Application.DoEvents()

                    ' Sets the loading caption before the wait starts, so it shows even if the
                    ' query finishes immediately.
                    Text = TitoloFinestra_internal & " - " & My.Resources.Caricamento_in_corso
                    ' The stopwatch runs from query start to the end of loading, so the caption
                    ' time covers both the wait and the grid filling.
                    TimerCaricamento.Start()

                    ' Spins until the query completes or the form starts closing. Closing only
                    ' interrupts the wait; the query itself is not cancelled.
                    Do While Not SqlIAsyncResult.IsCompleted And Not SwRichiestaChiusuraForm
                        ' The caption and message pumping run only on passes where the elapsed
                        ' milliseconds are exactly a multiple of 500. For example, at 1500 ms the
                        ' caption reads "00:01".
                        If TimerCaricamento.ElapsedMilliseconds Mod 500 = 0 Then
                            ' Right-padding to two digits: 75 s elapsed gives Minutes 1 and
                            ' Seconds 15, so "00"&1 becomes "01" and "00"&15 becomes "15", and the
                            ' caption shows "01:15". Minutes beyond the hour wrap because
                            ' Elapsed.Minutes covers 0–59.
                            StringaTempo = Strings.Right("00" & TimerCaricamento.Elapsed.Minutes, 2)
                            StringaTempo = StringaTempo & ":" & Strings.Right("00" & TimerCaricamento.Elapsed.Seconds, 2)

                            Text = TitoloFinestra_internal & " - " & My.Resources.Caricamento_in_corso & " (" & StringaTempo & ")"
                            Application.DoEvents()
                        End If

                    Loop

                    ' When the form is closing, the reader is never taken and the code goes
                    ' straight to closing the connection.
                    If SwRichiestaChiusuraForm = False Then

                        Try
                            'Lettura dei valori
                            DataReader = ComandoSql.EndExecuteReader(SqlIAsyncResult)
                        Catch ExCC As Exception
                            ' A query error is saved here and shown once below, in the branch that
                            ' handles a failed read.
                            ErroreDescrizione = ExCC.Message
                            ErroreConnessione = True
                        End Try

                        If Not ErroreConnessione Then

                            With DataReader

                                ' An empty result skips the progress bar and goes straight to
                                ' closing the reader, so the caption ends with "(0 elements)".
                                If .HasRows = True Then

                                    Conta = 0
                                    ' The bar starts at zero and is made visible only once there
                                    ' are rows to show.
                                    ProgressBarCaricamentoDati.Value = Conta
                                    ProgressBarCaricamentoDati.Visible = True

                                    'Ciclo di lettura del dataReader
                                    Try

                                        ' The loop keeps reading after the form starts closing,
                                        ' but the flag check inside it stops rows from being
                                        ' added.
                                        Do While .Read() = True

                                            If SwRichiestaChiusuraForm = False Then

                                                ' Messages are pumped on rows 0, 30, 60 and so on,
                                                ' balancing UI responsiveness against load speed.
                                                ' This is also where a close request or a second
                                                ' load attempt can arrive.
                                                If Conta Mod 30 = 0 Then
                                                    Application.DoEvents()
                                                End If

                                                If SwRichiestaChiusuraForm = False Then
                                                    ' The maximum is put back on each row from the saved
                                                    ' count, because the shared bar may have been
                                                    ' changed while messages were being processed.
                                                    ProgressBarCaricamentoDati.Maximum = ProgressBarMaximumSalvato
                                                    ProgressBarCaricamentoDati.Visible = True
                                                End If

                                                ' Columns are read by position, so the main query
                                                ' must return them in this order: 0 GUID, 1 last
                                                ' contact, 2 user name, 3 domain or workgroup, 4
                                                ' description, 5 approval date.
                                                Dim i As Long = 0
                                                GUIDOggetto = .GetGuid(i)
                                                i = i + 1
                                                DataUltimoContatto = .GetDateTime(i)
                                                i = i + 1
                                                NomeUtente = Trim(.GetString(i))
                                                i = i + 1
                                                DominioWorkgroup = Trim(.GetString(i))
                                                i = i + 1
                                                DescrizionePostazione = Trim(.GetString(i))
                                                i = i + 1
                                                Try
                                                    ' A null approval date throws on GetDateTime, and
                                                    ' the catch turns it into DATA_DUMMY, which
                                                    ' AggiungiRigaTabellaLog shows as awaiting approval.
                                                    DataOraApprovazione = .GetDateTime(i)
                                                Catch ExDA As Exception
                                                    ' Any failure to read column 5 counts as "not
                                                    ' approved", not as an error for the whole load.
                                                    DataOraApprovazione = DATA_DUMMY
                                                End Try

                                                ' AggiungiRigaTabellaLog checks the close flag again
                                                ' itself, so it adds no row if closing started
                                                ' during the DoEvents above.
                                                AggiungiRigaTabellaLog(GUIDOggetto, DataUltimoContatto, DataOraApprovazione, NomeUtente, DominioWorkgroup, DescrizionePostazione)

                                                Conta = Conta + 1

                                                If SwRichiestaChiusuraForm = False Then
                                                    ' Keeps the bar's value within range. If the main
                                                    ' query returns more rows than the count, the bar
                                                    ' stays full and the caption stops updating for the
                                                    ' extra rows.
                                                    If Conta <= ProgressBarCaricamentoDati.Maximum Then
                                                        ProgressBarCaricamentoDati.Value = Conta
                                                        StringaTempo = Strings.Right("00" & TimerCaricamento.Elapsed.Minutes, 2)
                                                        StringaTempo = StringaTempo & ":" & Strings.Right("00" & TimerCaricamento.Elapsed.Seconds, 2)
                                                        Text = TitoloFinestra_internal & " - " & My.Resources.Caricamento_in_corso & " (" & StringaTempo & ")"
                                                    End If
                                                End If

                                            End If

                                        Loop

                                    Catch ExCC As Exception

                                        ' An error while reading stops the loop but keeps the rows
                                        ' already added. The caption still shows the count
                                        ' reached.
                                        MsgBox(ExCC.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)

                                    End Try

                                End If

                                ' The reader is closed in both the empty and non-empty cases
                                ' before the connection is closed.
                                .Close()

                            End With
                        Else
                            ' Shows the error saved when EndExecuteReader failed.
                            MsgBox(ErroreDescrizione, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End If

                    End If
                End If

                ' The connection is closed whether the load succeeded, failed or was interrupted
                ' by closing.
                ConnessioneDB.Close()

                ' The final sizing and caption are skipped when closing, since the window is going
                ' away.
                If SwRichiestaChiusuraForm = False Then
                    'Autodimensionamento delle colonne e fine caricamento
                    GrigliaDatiVB.AutoResizeColumns()
                    ' For example, 42 rows with the title "Postazioni" give the caption
                    ' "Postazioni (42 elementi)", with the resource word in lower case.
                    Text = TitoloFinestra_internal & " (" & Conta & " " & My.Resources.Elementi.ToLower & ")"
                    ProgressBarCaricamentoDati.Visible = False
                End If

                TimerCaricamento.Stop()
            Else
                ' When the connection cannot be opened, the caption goes back to the plain title
                ' and the saved error is shown.
                Text = TitoloFinestra_internal
                MsgBox(ErroreDescrizione, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If

            'Fine caricamento dei dati
            SwCaricamentoGrigliaDatiInEsecuzione_internal = False

        Else
            ' Reached when a load is already running, for example a menu-triggered reload arriving
            ' through DoEvents during a load.
            MsgBox(My.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form,
                   MsgBoxStyle.Critical,
                   My.Resources.Attenzione)
        End If
    End Sub

#End Region

#Region " Gestione Griglia Log "

    ''' <summary>
    ''' Clears the columns and adds the five display columns in fixed order: last contact, approval
    ''' state, user name, domain or workgroup, description. Each gets a type, font, format,
    ''' alignment, localized header and automatic sorting. The GUID is not a column; it lives in
    ''' each row's Tag.
    ''' </summary>
    Public Sub AggiungiTestataTabellaApprovazioni()

        ' Clearing first lets the same column objects be added again on every reload.
        GrigliaDatiVB.Columns.Clear()

        ColonnaDataOraUltimoContatto.ValueType = GetType(System.DateTime)
        ' A regular-style copy of the grid font. Approval-state cells override it later with bold
        ' or italic.
        ColonnaDataOraUltimoContatto.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ' Dates are shown in the short date-time format stored in the registry settings. The
        ' DateTime value type makes sorting chronological rather than textual.
        ColonnaDataOraUltimoContatto.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
        ColonnaDataOraUltimoContatto.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        ColonnaDataOraUltimoContatto.HeaderText = My.Resources.Ultimo_accesso
        ColonnaDataOraUltimoContatto.Name = NOME_COLONNA_DATA_ULTIMO_CONTATTO
        ColonnaDataOraUltimoContatto.Visible = True
        ColonnaDataOraUltimoContatto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaDataOraUltimoContatto.SortMode = DataGridViewColumnSortMode.Automatic

        ' The order of these Add calls sets the on-screen column order, which users cannot change
        ' because column reordering is off.
        GrigliaDatiVB.Columns.Add(ColonnaDataOraUltimoContatto)

        ColonnaStatoApprovazione.ValueType = GetType(String)
        ColonnaStatoApprovazione.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaStatoApprovazione.DefaultCellStyle.Format = ""
        ColonnaStatoApprovazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaStatoApprovazione.HeaderText = My.Resources.Stato_approvazione
        ColonnaStatoApprovazione.Name = NOME_COLONNA_STATO_APPROVAZIONE
        ColonnaStatoApprovazione.Visible = True
        ColonnaStatoApprovazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaStatoApprovazione.SortMode = DataGridViewColumnSortMode.Automatic

        GrigliaDatiVB.Columns.Add(ColonnaStatoApprovazione)

        ColonnaNomeUtente.ValueType = GetType(String)
        ColonnaNomeUtente.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaNomeUtente.DefaultCellStyle.Format = ""
        ColonnaNomeUtente.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaNomeUtente.HeaderText = My.Resources.Nome_utente
        ColonnaNomeUtente.Name = NOME_COLONNA_NOME_UTENTE
        ColonnaNomeUtente.Visible = True
        ColonnaNomeUtente.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaNomeUtente.SortMode = DataGridViewColumnSortMode.Automatic

        GrigliaDatiVB.Columns.Add(ColonnaNomeUtente)

        ColonnaDominioWorkgroup.ValueType = GetType(String)
        ColonnaDominioWorkgroup.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaDominioWorkgroup.DefaultCellStyle.Format = ""
        ColonnaDominioWorkgroup.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaDominioWorkgroup.HeaderText = My.Resources.Dominio
        ColonnaDominioWorkgroup.Name = NOME_COLONNA_DOMINIO_WORKGROUP
        ColonnaDominioWorkgroup.Visible = True
        ColonnaDominioWorkgroup.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaDominioWorkgroup.SortMode = DataGridViewColumnSortMode.Automatic

        GrigliaDatiVB.Columns.Add(ColonnaDominioWorkgroup)

        ColonnaDescrizionePostazione.ValueType = GetType(String)
        ColonnaDescrizionePostazione.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaDescrizionePostazione.DefaultCellStyle.Format = ""
        ColonnaDescrizionePostazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaDescrizionePostazione.HeaderText = My.Resources.Descrizione_postazione
        ColonnaDescrizionePostazione.Name = NOME_COLONNA_DESCRIZIONE_POSTAZIONE
        ColonnaDescrizionePostazione.Visible = True
        ColonnaDescrizionePostazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaDescrizionePostazione.SortMode = DataGridViewColumnSortMode.Automatic

        GrigliaDatiVB.Columns.Add(ColonnaDescrizionePostazione)

    End Sub

    ''' <summary>
    ''' Adds one grid row for a record, unless the form is closing. The GUID goes into the row's
    ''' Tag, and each cell is found by column name. DATA_DUMMY as the approval date selects the
    ''' italic "awaiting approval" text; any other date gives the bold "approved" text. The columns
    ''' are auto-sized only while the new row still falls inside the visible area.
    ''' </summary>
    Public Sub AggiungiRigaTabellaLog(ByVal GUIDOggetto As System.Guid,
                                      ByVal DataOraUltimoContatto As Date,
                                      ByVal DataOraApprovazione As Date,
                                      ByVal NomeUtente As String,
                                      ByVal DominioWorkgroup As String,
                                      ByVal DescrizionePostazione As String)

        Dim Icone As New Icone
        Dim Indice As Integer

        'Se richiesta la chiusura del form interrompe il caricamento della griglia dati
        If SwRichiestaChiusuraForm = False Then

            ' Rows.Add returns the new row's index, which is used as the row coordinate for every
            ' cell assignment below.
            Indice = GrigliaDatiVB.Rows.Add()

            'Valorizzazione tag
            GrigliaDatiVB.Rows.Item(Indice).Tag = GUIDOggetto

            'Valorizzazione colonna DATA ULTIMO CONTATTO
            GrigliaDatiVB(GrigliaDatiVB.Columns(NOME_COLONNA_DATA_ULTIMO_CONTATTO).Index, Indice).Value = DataOraUltimoContatto

            'Valorizzazione colonna STATO APPROVAZIONE
            If DataOraApprovazione <> DATA_DUMMY Then
                ' A real approval date marks the row as approved, shown in bold.
                With GrigliaDatiVB(GrigliaDatiVB.Columns(NOME_COLONNA_STATO_APPROVAZIONE).Index, Indice)
                    .Value = My.Resources.APPROVATO
                    .Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                End With
            Else
                ' DATA_DUMMY, set by the reader when the approval date is null, marks the row as
                ' pending, shown in italic.
                With GrigliaDatiVB(GrigliaDatiVB.Columns(NOME_COLONNA_STATO_APPROVAZIONE).Index, Indice)
                    .Value = My.Resources.In_attesa_di_approvazione
                    .Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Italic)
                End With
            End If

            'Valorizzazione colonna NOME UTENTE
            GrigliaDatiVB(GrigliaDatiVB.Columns(NOME_COLONNA_NOME_UTENTE).Index, Indice).Value = NomeUtente

            'Valorizzazione colonna DOMINIO WORKGROUP
            GrigliaDatiVB(GrigliaDatiVB.Columns(NOME_COLONNA_DOMINIO_WORKGROUP).Index, Indice).Value = DominioWorkgroup

            'Valorizzazione colonna DESCRIZIONE POSTAZIONE
            GrigliaDatiVB(GrigliaDatiVB.Columns(NOME_COLONNA_DESCRIZIONE_POSTAZIONE).Index, Indice).Value = DescrizionePostazione

            'Per velocizzare il caricamento della griglia evita di eseguire l'autodimensionamento
            'delle colonne per le prime N righe della tabella; a partire dalla N+1-esima aggiorna la larghezza
            If Indice <= GrigliaDatiVB.FirstDisplayedScrollingRowIndex + GrigliaDatiVB.DisplayedRowCount(False) Then
                ' The condition compares the new row's index with the first visible row plus the
                ' number of fully visible rows. For example, with the first visible row at 0 and
                ' 20 rows fully visible, rows 0 to 20 trigger a resize and later rows do not. One
                ' resize runs again at the end of the load.
                GrigliaDatiVB.AutoResizeColumns()
            End If

        End If

    End Sub

#End Region

#Region "Proprietà tipologiche della Form"

    ''' <summary>
    ''' Double-clicking a data row opens the properties of the first selected row. The header (row
    ''' index -1) is ignored.
    ''' </summary>
    Public Overrides Sub EseguiGrigliaDatiVBCellMouseDoubleClick(sender As Object, e As DataGridViewCellMouseEventArgs)

        MyBase.EseguiGrigliaDatiVBCellMouseDoubleClick(sender, e)

        If e.RowIndex >= 0 Then

            ' The GUID is taken from the first selected row, not from the clicked row index.
            ' MostraProprietàPostazione then refreshes that same selected row.
            Dim GUIDPostazione As Guid = GrigliaDatiVB.SelectedRows.Item(0).Tag
            MostraProprietàPostazione(GUIDPostazione)

        End If

    End Sub

    ''' <summary>
    ''' Right-clicking a row first makes sure that row is selected, adding it to the selection when
    ''' Ctrl is held. The handler then enables the menu items that fit the selection: all of them
    ''' for one row, no find or properties for several rows, and only delete and refresh on the
    ''' header.
    ''' </summary>
    Public Overrides Sub EseguiGrigliaDatiVBCellMouseDown(sender As Object, e As DataGridViewCellMouseEventArgs)

        MyBase.EseguiGrigliaDatiVBCellMouseDown(sender, e)

        If e.RowIndex >= 0 Then

            ' Only the right button changes the selection here; left clicks are left to the grid's
            ' normal selection handling.
            If e.Button = Windows.Forms.MouseButtons.Right Then
                'Viene selezionata la riga sotto al cursore
                If GrigliaDatiVB.Rows(e.RowIndex).Selected = False Then

                    ' Only Ctrl held on its own keeps the existing selection. Ctrl+Shift, for
                    ' example, does not equal Keys.Control and still clears the other rows.
                    If Control.ModifierKeys <> Keys.Control Then
                        For Indice = 0 To GrigliaDatiVB.Rows.Count - 1
                            GrigliaDatiVB.Rows(Indice).Selected = False
                        Next
                    End If

                End If

                ' The row under the cursor always ends up selected, so the menu acts on it even if
                ' it was not selected before.
                GrigliaDatiVB.Rows(e.RowIndex).Selected = True
            End If

            ' Find and properties read only SelectedRows(0), so they are enabled only when exactly
            ' one row is selected.
            If GrigliaDatiVB.SelectedRows.Count = 1 Then
                MenuStripLanleRixOpenApprovaOggetto.Enabled = True
                MenuStripLanleRixOpenDisapprovaOggetto.Enabled = True
                MenuStripLanleRixOpenCancellaOggettiNonApprovati.Enabled = True
                MenuStripLanleRixOpenAggiorna.Enabled = True
                MenuStripLanleRixOpenTrovaOggetto.Enabled = True
                MenuStripLanleRixOpenProprietàOggetto.Enabled = True
            Else
                MenuStripLanleRixOpenApprovaOggetto.Enabled = True
                MenuStripLanleRixOpenDisapprovaOggetto.Enabled = True
                MenuStripLanleRixOpenCancellaOggettiNonApprovati.Enabled = True
                MenuStripLanleRixOpenAggiorna.Enabled = True
                MenuStripLanleRixOpenTrovaOggetto.Enabled = False
                MenuStripLanleRixOpenProprietàOggetto.Enabled = False
            End If
        Else
            ' A click on a header (row index -1) leaves only the actions that do not depend on a
            ' row: deleting unapproved items and refreshing.
            MenuStripLanleRixOpenApprovaOggetto.Enabled = False
            MenuStripLanleRixOpenDisapprovaOggetto.Enabled = False
            MenuStripLanleRixOpenCancellaOggettiNonApprovati.Enabled = True
            MenuStripLanleRixOpenAggiorna.Enabled = True
            MenuStripLanleRixOpenTrovaOggetto.Enabled = False
            MenuStripLanleRixOpenProprietàOggetto.Enabled = False

        End If

    End Sub

    ''' <summary>
    ''' When the point under the mouse is not over a child control of the grid, the menu is reset to
    ''' the no-row state, keeping only delete and refresh.
    ''' </summary>
    Public Overrides Sub EseguiGrigliaDatiVBMouseDown(sender As Object, e As MouseEventArgs)

        Dim cur As Point

        MyBase.EseguiGrigliaDatiVBMouseDown(sender, e)

        cur.X = e.X
        cur.Y = e.Y
        ' GetChildAtPoint uses grid client coordinates, which is what e.X and e.Y already are.
        If GrigliaDatiVB.GetChildAtPoint(cur) Is Nothing Then
            MenuStripLanleRixOpenApprovaOggetto.Enabled = False
            MenuStripLanleRixOpenDisapprovaOggetto.Enabled = False
            MenuStripLanleRixOpenCancellaOggettiNonApprovati.Enabled = True
            MenuStripLanleRixOpenAggiorna.Enabled = True
            MenuStripLanleRixOpenTrovaOggetto.Enabled = False
            MenuStripLanleRixOpenProprietàOggetto.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' After the reason dialog confirms, collects the GUIDs of all selected rows and passes them,
    ''' with the reason text, to the multi-approval dialog with APPROVA_POSTAZIONI. It then reloads
    ''' the grid. Cancelling the reason dialog changes nothing.
    ''' </summary>
    Private Sub MenuStripLanleRixOpenApprovaOggetto_Click(sender As Object, e As EventArgs) Handles MenuStripLanleRixOpenApprovaOggetto.Click

        Dim LFormConfermaAperto As New FormElencoConnettoreOpenListaDiApprovazioneCausaleApprovazione
        Dim StoredProcedure As SP = New StoredProcedures.SP(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal)
        Dim TuttiGliOggettiSelezionati As System.Collections.SortedList = New System.Collections.SortedList
        Dim IndiceSelezione As Integer
        Dim TestoMotivazioneApprovazione As String = ""

        ' Nothing happens unless the reason dialog returns True.
        If LFormConfermaAperto.ShowDialogConDati(TestoMotivazioneApprovazione) = True Then

            'Bisogna tenere traccia dei singoli oggetti selezionati prima del loro aggiornamento 
            'ad approvati, in quanto essi potrebbero cambiare percorso fisico grafico in base ai diversi
            'autogenerati logici fra cui sono eventualmente compresi; inoltre tengo traccia del numero
            'di record selezionati perché potrebbero aumentare (nel caso vengano approvati degli 
            'autogenerati logici)
            Dim NumeroRecordSelezionati = GrigliaDatiVB.SelectedRows.Count

            'Viene prima creata la collezione contenente i GUID degli oggetti da approvare e poi si esegue l'effettivo 
            'aggiornamento dei connettori
            TuttiGliOggettiSelezionati.Clear()
            ' The selected count is read once before the loop, so the collection holds exactly the
            ' rows selected when the menu was clicked.
            For IndiceSelezione = 0 To NumeroRecordSelezionati - 1
                ' Keys are index strings in a SortedList, which orders them as text. With 12 rows
                ' the order is "0","1","10","11","2",…,"9", not selection order.
                TuttiGliOggettiSelezionati.Add(IndiceSelezione.ToString, GrigliaDatiVB.SelectedRows(IndiceSelezione).Tag)
            Next

            Dim LformApprovazioneMultipla As New FormElencoConnettoreOpenListaDiApprovazioneApprovazioneMultipla
            ' The multi-approval dialog receives the connector GUID and the collected object
            ' GUIDs, and carries out the approval in the database.
            LformApprovazioneMultipla.ShowDialogConDati(NomeServer_internal, _
                                                        NomeDataBase_internal, _
                                                        ConnectionTimeOut_internal, _
                                                        GUIDConnettoreInterno, _
                                                        TipoApprovazioneElementi.APPROVA_POSTAZIONI, _
                                                        TuttiGliOggettiSelezionati, _
                                                        TestoMotivazioneApprovazione)

            ' The reload reuses the saved maximum from the last count, so the progress bar is not
            ' resized for a changed number of rows.
            CaricaTabellaApprovazioniAsincrona()

        End If

    End Sub

    ''' <summary>
    ''' Same flow as approval, but passes DISAPPROVA_POSTAZIONI to the multi-approval dialog.
    ''' </summary>
    Private Sub MenuStripLanleRixOpenDisapprovaOggetto_Click(sender As Object, e As EventArgs) Handles MenuStripLanleRixOpenDisapprovaOggetto.Click

        Dim LFormConfermaAperto As New FormElencoConnettoreOpenListaDiApprovazioneCausaleApprovazione
        Dim StoredProcedure As SP = New StoredProcedures.SP(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal)
        Dim TuttiGliOggettiSelezionati As System.Collections.SortedList = New System.Collections.SortedList
        Dim IndiceSelezione As Integer
        Dim TestoMotivazioneApprovazione As String = ""

        If LFormConfermaAperto.ShowDialogConDati(TestoMotivazioneApprovazione) = True Then

            'Bisogna tenere traccia dei singoli oggetti selezionati prima del loro aggiornamento 
            'ad approvati, in quanto essi potrebbero cambiare percorso fisico grafico in base ai diversi
            'autogenerati logici fra cui sono eventualmente compresi; inoltre tengo traccia del numero
            'di record selezionati perché potrebbero aumentare (nel caso vengano approvati degli 
            'autogenerati logici)
            Dim NumeroRecordSelezionati = GrigliaDatiVB.SelectedRows.Count

            'Viene prima creata la collezione contenente i GUID degli oggetti da approvare e poi si esegue l'effettivo 
            'aggiornamento dei connettori
            TuttiGliOggettiSelezionati.Clear()
            ' Collects the Tag GUID of each selected row, keyed by its index string, exactly as in
            ' the approve handler.
            For IndiceSelezione = 0 To NumeroRecordSelezionati - 1
                TuttiGliOggettiSelezionati.Add(IndiceSelezione.ToString, GrigliaDatiVB.SelectedRows(IndiceSelezione).Tag)
            Next

            'Esegue l'aggiornamento dei connettori con le differenze selezionate e approvate
            Dim LformApprovazioneMultipla As New FormElencoConnettoreOpenListaDiApprovazioneApprovazioneMultipla
            ' The multi-approval dialog applies the disapproval to every collected GUID for this
            ' connector.
            LformApprovazioneMultipla.ShowDialogConDati(NomeServer_internal, _
                                                        NomeDataBase_internal, _
                                                        ConnectionTimeOut_internal, _
                                                        GUIDConnettoreInterno, _
                                                        TipoApprovazioneElementi.DISAPPROVA_POSTAZIONI, _
                                                        TuttiGliOggettiSelezionati, _
                                                        TestoMotivazioneApprovazione)

            'Ricarica la tabella con le differenze; 
            CaricaTabellaApprovazioniAsincrona()

        End If

    End Sub

    ''' <summary>
    ''' After a Yes confirmation, calls the stored procedure that deletes this connector's
    ''' approval-list postazioni, shows its outcome, then counts again and reloads. The recount and
    ''' reload run even if the procedure reported an error.
    ''' </summary>
    Private Sub MenuStripLanleRixOpenCancellaLog_Click(sender As Object, e As EventArgs) Handles MenuStripLanleRixOpenCancellaOggettiNonApprovati.Click

        Dim StoredProcedure As SP = New StoredProcedures.SP(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal)

        ' Any answer other than Yes leaves the data untouched.
        If MsgBox(My.Resources.Confermi_l_eliminazione_di_tutte_le_righe_del_log, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = _
           MsgBoxResult.Yes Then
            ModuloInizio.FinestraMDIMain_global.Cursor = Cursors.WaitCursor
            ' The wait cursor is shown on the main MDI window while the call runs and is restored
            ' right after it, before any message box appears.
            StoredProcedure.SPConnettoreEliminaListaApprovazionePostazioni(NomeServer_internal, NomeDataBase_internal, False, GUIDConnettoreInterno, 0)

            ModuloInizio.FinestraMDIMain_global.Cursor = Cursors.Default

            ' The SP object reports errors through its ErroreProcedura and DescrizioneErrore
            ' properties instead of throwing.
            If StoredProcedure.ErroreProcedura = True Then
                MsgBox(StoredProcedure.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Else
                MsgBox(My.Resources.Gli_elementi_in_attesa_di_approvazione_sono_stati_eliminati_correttamente, MsgBoxStyle.Information, My.Resources.Attenzione)
            End If

            'Ricalcolo del numero dei record
            NumeroRecord = CalcolaNumeroRecord()

            ' A fresh count updates the saved maximum before reloading. A count of -1 (error)
            ' skips the reload, and the old rows stay on screen.
            If Not NumeroRecord = -1 Then
                ProgressBarMaximumSalvato = NumeroRecord
                CaricaTabellaApprovazioniAsincrona()
            End If

        End If

    End Sub

    ''' <summary>
    ''' Refresh runs the COUNT query again, then reloads with the new maximum. If the count fails,
    ''' its error has already been shown and the grid is left as it is.
    ''' </summary>
    Private Sub MenuStripLanleRixOpenAggiorna_Click(sender As Object, e As EventArgs) Handles MenuStripLanleRixOpenAggiorna.Click

        'Ricalcolo del numero dei record
        NumeroRecord = CalcolaNumeroRecord()

        If Not NumeroRecord = -1 Then
            ProgressBarMaximumSalvato = NumeroRecord
            CaricaTabellaApprovazioniAsincrona()
        End If

    End Sub

    ''' <summary>
    ''' Finds the first selected postazione's hierarchy (organization, area, site, building, floor,
    ''' room, and its own SID) through the approved-hardware link. It then opens the structure panel
    ''' and asks the asset view to show that postazione, but only if a tree root matches this form's
    ''' server and database.
    ''' </summary>
    Private Sub MenuStripLanleRixOpenTrovaOggetto_Click(sender As Object, e As EventArgs) Handles MenuStripLanleRixOpenTrovaOggetto.Click

        Dim NodoSeek As System.Windows.Forms.TreeNode
        Dim TrovatoNodoDeviceAttivo As Boolean = False
        Dim RiferimentoGUIDOggettoFisico As Guid
        Dim RiferimentoGUIDOrganizzazione, RiferimentoGUIDArea, RiferimentoGUIDSito, RiferimentoGUIDBuilding As Guid
        Dim RiferimentoGUIDPiano, RiferimentoGUIDRoom As Guid

        'Lettura coordinate gerarchiche della postazione
        If LeggiCoordinatePostazione(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal,
                                     GUIDConnettoreInterno, CType(GrigliaDatiVB.SelectedRows.Item(0).Tag, Guid),
                                     RiferimentoGUIDOrganizzazione,
                                     RiferimentoGUIDArea,
                                     RiferimentoGUIDSito,
                                     RiferimentoGUIDBuilding,
                                     RiferimentoGUIDPiano,
                                     RiferimentoGUIDRoom,
                                     RiferimentoGUIDOggettoFisico) = True Then

            Try
                ' The first root node only tests whether the tree has any connection at all. If
                ' there is none, the index throws and NodoSeek becomes Nothing.
                NodoSeek = PuntatoreAsset_interno.Albero.Nodes(0)
            Catch ex As Exception
                NodoSeek = Nothing
            End Try

            ' The structure panel is opened before focusing the tree, so the highlighted node is
            ' visible.
            If ModuloInizio.FinestraMDIMain_global.ToolStripButtonStruttura.Checked = False Then
                ModuloInizio.FinestraMDIMain_global.MostraStrutturaRichiestaDaFinestraMDIClient()
            End If

            ' Focus is given to the asset view even when no connection is found and an error is
            ' shown below.
            PuntatoreAsset_interno.Focus()

            If NodoSeek Is Nothing Then
                MsgBox(My.Resources.Nessuna_connessione_presente, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Else

                ' Scans every root node. A match anywhere sets the flag, so the order of the roots
                ' does not matter.
                For Each NodoSeek In PuntatoreAsset_interno.Albero.Nodes
                    ' Compares server and database names without regard to case through UCase. Tag
                    ' is late-bound and must expose NomeServer and NomeDatabase.
                    If UCase(NodoSeek.Tag.NomeServer) = UCase(NomeServer_internal) And UCase(NodoSeek.Tag.NomeDatabase) = UCase(NomeDataBase_internal) Then
                        TrovatoNodoDeviceAttivo = True
                    End If
                Next

                If TrovatoNodoDeviceAttivo = True Then
                    ' The cursor is set on the MDI parent, so the wait cursor covers the whole
                    ' application during the tree search.
                    Me.MdiParent.Cursor = Cursors.WaitCursor
                    PuntatoreAsset_interno.MostraPostazione(NomeServer_internal, NomeDataBase_internal,
                                                            RiferimentoGUIDOrganizzazione,
                                                            RiferimentoGUIDArea,
                                                            RiferimentoGUIDSito,
                                                            RiferimentoGUIDBuilding,
                                                            RiferimentoGUIDPiano,
                                                            RiferimentoGUIDRoom,
                                                            RiferimentoGUIDOggettoFisico)
                    Me.MdiParent.Cursor = Cursors.Default
                Else
                    ' No tree root matches this form's server and database, so the postazione
                    ' cannot be shown.
                    MsgBox(My.Resources.Nessuna_connessione_al_server + " [" + NomeServer_internal + "] " +
                       My.Resources.e_al_database + " [" + NomeDataBase_internal + "] " +
                       My.Resources.è_stata_trovata_Impossibile_completare_l_operazione, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If

            End If

        Else
            ' Reached when no approved-hardware link or no postazione record exists for the
            ' selected row.
            MsgBox(My.Resources.L_oggetto_non_è_stato_ancora_aggiornato_nel_database_di_LanleRix,
                   MsgBoxStyle.Exclamation, My.Resources.Attenzione)
        End If

    End Sub

    ''' <summary>
    ''' Opens the properties of the first selected row. Single selection is enforced by disabling
    ''' this menu item when several rows are selected.
    ''' </summary>
    Private Sub MenuStripLanleRixOpenProprietàOggetto_Click(sender As Object, e As EventArgs) Handles MenuStripLanleRixOpenProprietàOggetto.Click

        Dim GUIDPostazione As Guid = GrigliaDatiVB.SelectedRows.Item(0).Tag
        MostraProprietàPostazione(GUIDPostazione)

    End Sub

    ''' <summary>
    ''' Shows the properties dialog as a modal window for the given GUID. Afterwards it asks the
    ''' database again whether the object is approved and rewrites the first selected row's state
    ''' cell. That row is the one the GUID came from in both callers.
    ''' </summary>
    Public Sub MostraProprietàPostazione(ByVal GUIDOggetto As System.Guid)

        Dim LFormProprietàPostazione As New FormElencoConnettoreOpenListaDiApprovazioneProprietàPostazione
        ' Modal call, so the refresh below sees any approval change made inside the dialog.
        LFormProprietàPostazione.ShowDialogConDati(NomeServer_internal,
                                                   NomeDataBase_internal,
                                                   ConnectionTimeOut_internal,
                                                   GUIDConnettoreInterno,
                                                   GUIDOggetto)

        ' IsApproved queries the database directly, so the cell reflects the state left by the
        ' dialog without reloading the whole grid.
        If IsApproved(GUIDOggetto) Then
            GrigliaDatiVB.SelectedRows(0).Cells(ColonnaStatoApprovazione.Name).Value = My.Resources.APPROVATO

            GrigliaDatiVB.SelectedRows(0).Cells(ColonnaStatoApprovazione.Name).Style.Font = New Font(GrigliaDatiVB.Font,
                                                                                                     GrigliaDatiVB.Font.Style Or FontStyle.Bold)
        Else
            GrigliaDatiVB.SelectedRows(0).Cells(ColonnaStatoApprovazione.Name).Value = My.Resources.In_attesa_di_approvazione
            GrigliaDatiVB.SelectedRows(0).Cells(ColonnaStatoApprovazione.Name).Style.Font = New Font(GrigliaDatiVB.Font,
                                                                                                     GrigliaDatiVB.Font.Style Or FontStyle.Italic)
        End If

    End Sub

#End Region

#Region " Metodi DB Open "

    ''' <summary>
    ''' Two-step lookup. The object GUID is mapped to a paired postazione SID through the
    ''' approved-hardware table, and the postazione's six hierarchy SIDs are then read. Returns True
    ''' only if both steps find a row. Otherwise it returns the default False, and the output
    ''' arguments hold whatever the failed step left in them.
    ''' </summary>
    Public Function LeggiCoordinatePostazione(ByVal NomeServer As String,
                                              ByVal NomeDataBase As String,
                                              ByVal ConnectionTimeOut As Short,
                                              ByVal GUIDConnettore As Guid,
                                              ByVal GUIDOggettoDaTrovare As Guid,
                                              ByRef SIDOrganizzazione As Guid,
                                              ByRef SIDArea As Guid,
                                              ByRef SIDSito As Guid,
                                              ByRef SIDBuilding As Guid,
                                              ByRef SIDPiano As Guid,
                                              ByRef SIDRoom As Guid,
                                              ByRef SIDPostazione As Guid) As Boolean

        ' The connection is built from the form's stored server, database and timeout fields.
        If LeggiSIDPostazioneAccoppiato(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal,
                                        GUIDConnettore,
                                        GUIDOggettoDaTrovare,
                                        SIDPostazione) = True Then

            ' Calls the nine-argument overload with the SID just found; its result becomes this
            ' function's result.
            LeggiCoordinatePostazione = LeggiCoordinatePostazione(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal,
                                                                  SIDOrganizzazione,
                                                                  SIDArea,
                                                                  SIDSito,
                                                                  SIDBuilding,
                                                                  SIDPiano,
                                                                  SIDRoom,
                                                                  SIDPostazione)
        End If

    End Function

    ''' <summary>
    ''' Looks up the SIDHardware paired with an object of this connector in
    ''' AggiornamentoConnettoriOggettiHardwareApprovati. Returns True when a row exists, even if its
    ''' SID cannot be read (SIDHardwareTrovato is then GUID_NULLO). Returns the default False on no
    ''' row or on a connection or query error, after showing the error.
    ''' </summary>
    Public Function LeggiSIDPostazioneAccoppiato(ByVal NomeServer As String,
                                                 ByVal NomeDataBase As String,
                                                 ByVal ConnectionTimeOut As Short,
                                                 ByVal GUIDConnettore As Guid,
                                                 ByVal GUIDOggettoDaTrovare As Guid,
                                                 ByRef SIDHardwareTrovato As Guid) As Boolean

        Dim ConnessioneDB As SqlConnection
        Dim DataReader As SqlDataReader = Nothing
        Dim ComandoSql As SqlCommand
        Dim StringaSql As String
        Dim ErroreConnessione As Boolean

        Dim SP As SP = New StoredProcedures.SP(ConnectionTimeOut_internal)

        ' Synchronous connection string, since this lookup uses the blocking ExecuteReader.
        ConnessioneDB = New SqlConnection(SP.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

        Try
            ConnessioneDB.Open()
            ErroreConnessione = False
        Catch ExCC As Exception
            ErroreConnessione = True
            MsgBox(ExCC.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        If Not ErroreConnessione Then
            ' Parameters keep the GUIDs out of the SQL text; both are sent as their string form.
            StringaSql = "Select SIDHardware"
            StringaSql = StringaSql + " from AggiornamentoConnettoriOggettiHardwareApprovati"
            StringaSql = StringaSql + " where GUIDConnettore = @GUIDConnettore"
            StringaSql = StringaSql + "   and GUIDOggetto = @GUIDOggetto"

            ComandoSql = New SqlCommand(StringaSql, ConnessioneDB)
            ' GUIDs are sent as strings and left to SQL Server to convert when comparing.
            ComandoSql.Parameters.AddWithValue("@GUIDConnettore", GUIDConnettore.ToString)
            ComandoSql.Parameters.AddWithValue("@GUIDOggetto", GUIDOggettoDaTrovare.ToString)

            Try
                DataReader = ComandoSql.ExecuteReader()
            Catch ExCC As Exception
                ErroreConnessione = True
                MsgBox(ExCC.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            If Not ErroreConnessione Then
                With DataReader
                    ' Only the first matching row is used; any further matches are ignored.
                    If .HasRows = True Then
                        .Read()
                        LeggiSIDPostazioneAccoppiato = True
                        Try
                            ' A null or non-GUID SIDHardware throws here and becomes GUID_NULLO,
                            ' while the function still reports True.
                            SIDHardwareTrovato = .GetGuid(0)
                        Catch ex As Exception
                            SIDHardwareTrovato = GUID_NULLO
                        End Try
                    Else
                        'dataReader vuoto; non fa nulla
                    End If
                    .Close()
                End With
            End If

            ConnessioneDB.Close()
            Exit Function
        End If

    End Function

    ''' <summary>
    ''' Reads the six hierarchy SIDs of one postazione from Postazioni by SIDPostazione. Returns
    ''' True and fills the ByRef outputs when a row exists. Returns the default False otherwise,
    ''' showing any connection or query error.
    ''' </summary>
    Public Function LeggiCoordinatePostazione(ByVal NomeServer As String,
                                              ByVal NomeDataBase As String,
                                              ByVal ConnectionTimeOut As Short,
                                              ByRef SIDOrganizzazione As Guid,
                                              ByRef SIDArea As Guid,
                                              ByRef SIDSito As Guid,
                                              ByRef SIDBuilding As Guid,
                                              ByRef SIDPiano As Guid,
                                              ByRef SIDRoom As Guid,
                                              ByVal SIDPostazione As Guid) As Boolean

        Dim ConnessioneDB As SqlConnection
        Dim DataReader As SqlDataReader = Nothing
        Dim ComandoSql As SqlCommand
        Dim StringaSql As String
        Dim ErroreConnessione As Boolean

        Dim SP As SP = New StoredProcedures.SP(ConnectionTimeOut_internal)

        ' Built from the form's fields, like the other lookups in this region.
        ConnessioneDB = New SqlConnection(SP.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

        Try
            ConnessioneDB.Open()
            ErroreConnessione = False
        Catch ExCC As Exception
            ErroreConnessione = True
            MsgBox(ExCC.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        If Not ErroreConnessione Then
            ' Column positions 0–5 map to organization, area, site, building, floor and room, in
            ' the order the GetGuid calls below expect.
            StringaSql = "Select SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom"
            StringaSql = StringaSql + " from Postazioni"
            StringaSql = StringaSql + " where SIDPostazione = @SIDPostazione"

            ComandoSql = New SqlCommand(StringaSql, ConnessioneDB)
            ComandoSql.Parameters.AddWithValue("@SIDPostazione", SIDPostazione.ToString)

            Try
                DataReader = ComandoSql.ExecuteReader()
            Catch ExCC As Exception
                ErroreConnessione = True
                MsgBox(ExCC.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            If Not ErroreConnessione Then
                With DataReader
                    ' Only the first row is read. A null in any of the six columns throws from
                    ' GetGuid, because there is no catch around these reads.
                    If .HasRows = True Then
                        .Read()
                        LeggiCoordinatePostazione = True
                        SIDOrganizzazione = .GetGuid(0)
                        SIDArea = .GetGuid(1)
                        SIDSito = .GetGuid(2)
                        SIDBuilding = .GetGuid(3)
                        SIDPiano = .GetGuid(4)
                        SIDRoom = .GetGuid(5)
                    Else
                        'dataReader vuoto; non fa nulla
                        SIDPostazione = GUID_NULLO
                        SIDArea = GUID_NULLO
                        SIDSito = GUID_NULLO
                        SIDBuilding = GUID_NULLO
                        SIDPiano = GUID_NULLO
                        SIDRoom = GUID_NULLO
                    End If
                    .Close()
                End With
            End If

            ConnessioneDB.Close()
            Exit Function
        End If

    End Function

    ''' <summary>
    ''' Returns True only when this connector has an AggiornamentoConnettoriPostazioniApprovate row
    ''' for the object and its DataOraApprovazione reads as a date. A null date, no row, or any
    ''' connection or query error (shown to the user) gives False.
    ''' </summary>
    Public Function IsApproved(ByVal GUIDOggetto As System.Guid) As Boolean

        Dim ConnessioneDB As SqlConnection
        Dim DataReader As SqlDataReader = Nothing
        Dim ComandoSql As SqlCommand
        Dim StringaSql As String
        Dim ErroreConnessione As Boolean

        ' Starting from False makes every failure path and the no-row case report "not approved".
        IsApproved = False

        Dim sp = New StoredProcedures.SP(ConnectionTimeOut_internal)

        ConnessioneDB = New SqlConnection(sp.StringaConnessione(NomeServer_internal, NomeDataBase_internal))


        Try
            ConnessioneDB.Open()
            ErroreConnessione = False
        Catch ExCC As Exception
            ErroreConnessione = True
            MsgBox(ExCC.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        If ErroreConnessione = False Then
            ' Uses the connector GUID stored by ShowNoDialogConDati, so the check is always for
            ' this form's connector.
            StringaSql = "Select DataOraApprovazione"
            StringaSql = StringaSql + " from AggiornamentoConnettoriPostazioniApprovate"
            StringaSql = StringaSql + " where GUIDConnettore = @GUIDConnettore"
            StringaSql = StringaSql + "   and GUIDOggetto = @GUIDOggetto"

            ComandoSql = New SqlCommand(StringaSql, ConnessioneDB)
            ComandoSql.Parameters.AddWithValue("@GUIDConnettore", GUIDConnettoreInterno.ToString)
            ComandoSql.Parameters.AddWithValue("@GUIDOggetto", GUIDOggetto.ToString)

            Try
                DataReader = ComandoSql.ExecuteReader()
            Catch ExCC As Exception
                ErroreConnessione = True
                MsgBox(ExCC.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            If Not ErroreConnessione Then
                With DataReader
                    If .HasRows Then
                        .Read()
                        Try
                            ' The value is read only to test it. A null approval date throws here,
                            ' and the catch turns that into False.
                            Dim l As Date = .GetDateTime(0)
                            IsApproved = True
                        Catch ex As Exception
                            IsApproved = False
                        End Try
                    Else
                        'dataReader vuoto; non fa nulla
                    End If
                    .Close()
                End With
            End If

            ConnessioneDB.Close()
            Exit Function
        End If

    End Function

#End Region

End Class
