' Shows the objects found by a connector that are waiting for approval, in an MDI child window,
' and lets the user approve them, disapprove them, delete the unapproved ones, refresh, find an
' object in the asset tree or open its properties. ShowNoDialogConDati stores the connection data
' and both SQL strings, then runs the count query through CalcolaNumeroRecord to size the progress
' bar, then shows the form. CaricaTabellaApprovazioniAsincrona rebuilds the columns and adds one
' row per record, keeping the object GUID in each row's Tag. Both queries run with
' BeginExecuteReader while Application.DoEvents keeps the UI alive, so the inherited loading flag
' refuses overlapping loads, and SwRichiestaChiusuraForm, set on closing, stops the wait and read
' loops. The menu handlers read the selected rows' Tag GUIDs and pass them to dialogs, to a stored
' procedure, or to the lookup functions at the end, which chain three queries to find where a
' piece of hardware is placed.
Option Explicit On

Imports System.Data.SqlClient


''' <summary>
''' Inherits the grid, the context menu, the connection fields and the loading flag from
''' FormMDIChildGenerico, and overrides its load, closing and mouse hooks. The instance state is
''' filled by ShowNoDialogConDati and reused by every later reload and menu action.
''' </summary>
Public Class FormElencoConnettoreOpenListaDiApprovazioneOggetti
    Inherits FormMDIChildGenerico

    'Titolo della finestra
    Private TitoloFinestra_internal As String = ""

    'Query sql con l'elenco dei record
    Private StringaCountSQL_internal As String
    ''' <summary>
    ''' The query must return its columns in the fixed order read by
    ''' CaricaTabellaApprovazioniAsincrona: object GUID, last contact date, NetBIOS name, domain or
    ''' workgroup, UUID, serial number, Matricola, IMEI, MSISDN, then the approval date, which may
    ''' be null. The count string declared just above must return an int in the first column of its
    ''' first row, because CalcolaNumeroRecord reads it with GetInt32.
    ''' </summary>
    Private StringaQuerySQL_internal As String = ""
    ''' <summary>
    ''' Identifies the connector whose list is shown. It goes to the multiple-approval dialog, the
    ''' delete stored procedure, the properties dialog and the approval and coupling lookups.
    ''' </summary>
    Private GUIDConnettoreInterno As Guid
    Private NomeServerConnettore As String
    ''' <summary>
    ''' Last result of CalcolaNumeroRecord: the row count from the count query, or -1 when opening,
    ''' starting or ending that query failed. A value of -1 blocks both the first show and every
    ''' reload.
    ''' </summary>
    Private NumeroRecord As Long
    ''' <summary>
    ''' Asset view passed in by the caller. The find handler reads the root nodes of its tree, gives
    ''' it focus and asks it to show the hardware it located.
    ''' </summary>
    Private PuntatoreAsset_interno As Struttura.Asset
    Private GiorniCancellazioneLog As Integer

    ''' <summary>
    ''' These names are assigned as the Name of each column in AggiungiTestataTabellaApprovazioni
    ''' and used again as lookup keys in AggiungiRigaTabellaLog. Renaming one side without the other
    ''' makes the cell lookup fail.
    ''' </summary>
    Private NOME_COLONNA_DATA_ULTIMO_CONTATTO As String = "DataUltimoContatto"
    Private NOME_COLONNA_STATO_APPROVAZIONE As String = "StatoApprovazione"
    Private NOME_COLONNA_NOME_NET_BIOS As String = "NomeNetBIOS"
    Private NOME_COLONNA_DOMINIO_WORKGROUP As String = "DominioWorkgroup"
    Private NOME_COLONNA_UUID As String = "UUID"
    Private NOME_COLONNA_SERIAL_NUMBER As String = "SerialNumber"
    Private NOME_COLONNA_MATRICOLA As String = "Matricola"
    Private NOME_COLONNA_IMEI As String = "IMEI"
    Private NOME_COLONNA_MSISDN As String = "MSISDN"

    ''' <summary>
    ''' Each column object is created once per form instance. It is re-added after every
    ''' Columns.Clear, so each reload reuses the same objects with their settings applied again.
    ''' </summary>
    Private ColonnaDataOraUltimoContatto As New DataGridViewTextBoxColumn
    Private ColonnaStatoApprovazione As New DataGridViewTextBoxColumn
    Private ColonnaNomeNetBIOS As New DataGridViewTextBoxColumn
    Private ColonnaDominioWorkgroup As New DataGridViewTextBoxColumn
    Private ColonnaUUID As New DataGridViewTextBoxColumn
    Private ColonnaSerialNumber As New DataGridViewTextBoxColumn
    Private ColonnaMatricola As New DataGridViewTextBoxColumn
    Private ColonnaIMEI As New DataGridViewTextBoxColumn
    Private ColonnaMSISDN As New DataGridViewTextBoxColumn

    Private TipoLogging As LanleRixCon.MetodiRemoti.TipoLogging                      'Se stampare gli errori su file o su gridview
    ''' <summary>
    ''' The bar comes from the caller of ShowNoDialogConDati rather than from this form's own
    ''' controls. Closing resets it and hides it.
    ''' </summary>
    Private ProgressBarCaricamentoDati As ProgressBar

    ''' <summary>
    ''' Maximum taken from the last successful count. It is reapplied on every row read, and is
    ''' refreshed only by ShowNoDialogConDati, the refresh handler and the delete handler; approving
    ''' or disapproving reloads without changing it.
    ''' </summary>
    Private ProgressBarMaximumSalvato As Int32 = 0
    ''' <summary>
    ''' Set when the form starts closing and never cleared afterwards. An ongoing load then stops
    ''' waiting, stops adding rows and leaves the final title and bar updates alone.
    ''' </summary>
    Private SwRichiestaChiusuraForm As Boolean = False


    ''' <summary>
    ''' Costruttore
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Carica gli oggetti scoperti del connettore sulla Griglia dati
    ''' </summary>
    ''' <param name="ServerSQL">Nome del Server di SQL</param>
    ''' <param name="DataBase">Nome del DataBase</param>
    ''' <param name="ConnTimeOut">Timeout della connessione in secondi</param>
    ''' <param name="StringaCount">Stringa SQL di count dei record</param>
    ''' <param name="StringaQuery">Stringa SQL di interrogazione che riporta i dati</param>
    ''' <param name="Titolo">Titolo della finestra</param>
    ''' <param name="ProgressBarCaricamento">Progress bar per indicare l'avanzamento del caricamento</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ShowNoDialogConDati(ByVal GUIDConnettore As Guid, ByVal ServerSQL As String, ByVal DataBase As String, ByVal ConnTimeOut As Short, ByVal ServerConnettore As String, ByVal StringaCount As String, ByVal StringaQuery As String _
                                        , ByRef ProgressBarCaricamento As ProgressBar, ByVal Titolo As String, ByRef PuntatoreAsset As Struttura.Asset) As Boolean

        ' This helper is built with the timeout only and is used just to read the reduced database
        ' version once the server and database have been stored.
        Dim SPLocale As New StoredProcedures.SP(ConnTimeOut)

        'Carica la tabella solo se il caricamento che sta avvenendo è terminato
        If Me.SwCaricamentoGrigliaDatiInEsecuzione_internal = False Then

            'Imposta il datagridview in modo da supportare la selezione multipla
            GrigliaDatiVB.MultiSelect = True

            GUIDConnettoreInterno = GUIDConnettore
            Me.NomeServer_internal = ServerSQL
            Me.NomeDataBase_internal = DataBase
            Me.ConnectionTimeOut_internal = ConnTimeOut
            ' VersioneRidottaDatabase reads the server and database fields, so it has to come
            ' after the two assignments above it.
            Me.VersioneDataBase_internal = SPLocale.VersioneRidottaDatabase(Me.NomeServer_internal, Me.NomeDataBase_internal)
            NomeServerConnettore = ServerConnettore
            StringaCountSQL_internal = StringaCount
            StringaQuerySQL_internal = StringaQuery
            ' The bar reference is stored so that this method can set its range from the count and
            ' the loader can move it row by row.
            ProgressBarCaricamentoDati = ProgressBarCaricamento
            TitoloFinestra_internal = Titolo
            PuntatoreAsset_interno = PuntatoreAsset

            ' The title shows the loading state before counting because the count query pumps
            ' messages while it waits, and the window stays hidden until it returns.
            Text = TitoloFinestra_internal & " - " & My.Resources.Caricamento_in_corso

            ' The count runs before the form is shown. A result of -1 means the error was already
            ' displayed in a message box.
            NumeroRecord = CalcolaNumeroRecord()

            If NumeroRecord <> -1 Then
                'Carica la progress bar e lo mostra a video
                ProgressBarCaricamentoDati.Maximum = CInt(NumeroRecord)
                ProgressBarMaximumSalvato = CInt(NumeroRecord)
                ' Show returns at once because the form is modeless. The rows are filled by
                ' CaricaTabellaApprovazioniAsincrona, which this method does not call.
                Me.Show()
                Return True

            Else
                ' A failed count returns False without showing the form. The fields assigned above
                ' keep their new values.
                Return False

            End If
        Else
            'Di questo form se ne può aprire uno solo per volta
            MsgBox(My.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, My.Resources.Attenzione)
            ' Nothing is stored on this path, so the load already running keeps its own server,
            ' queries and bar.
            Return False
        End If

    End Function

    ''' <summary>
    ''' Esegue il caricamento del FormMDIChildGenerico
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub EseguiLoad()

        ' The base implementation runs first, so the grid settings below override any it applies
        ' to the same properties.
        MyBase.EseguiLoad()

        'Imposta il tipo della finestra
        Me.Tag = TipoMDIChild.CONNETTORI_LISTA_APPROVAZIONI

        'Redimensiona la dimensione iniziale della finestra
        CalcolaDimensioniInizialiFinestra()

        'Imposta il menù contestuale
        Me.GrigliaDatiVB.ContextMenuStrip = Me.ContextMenuStripLanleRixOpen

        ' Dragging columns to reorder them is disabled, so the columns stay in the order built by
        ' AggiungiTestataTabellaApprovazioni.
        Me.GrigliaDatiVB.AllowUserToOrderColumns = False

        'Svuota le righe del GrigliaDatiVB
        Me.GrigliaDatiVB.Rows.Clear()
        ' Columns are cleared along with the rows. They come back only when
        ' CaricaTabellaApprovazioniAsincrona calls AggiungiTestataTabellaApprovazioni, so rows
        ' cannot be added before a load because their named columns would be missing.
        Me.GrigliaDatiVB.Columns.Clear()

        Me.GrigliaDatiVB.Visible = True

    End Sub


    ''' <summary>
    ''' Cattura l'evento di caricamento del form
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub FormElencoLogConnettoreLanleRix_Load(sender As Object, e As EventArgs) Handles Me.Load

        ' Menu captions are set from the resources when the form loads, so they follow the UI
        ' culture in effect at that moment.
        GlobalizzaControlli()

    End Sub

    ''' <summary>
    ''' Imposta il testo dei controlli in base alla lingua 
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub GlobalizzaControlli()
        ' Only the captions are set here. The mouse handlers manage the enabled state of each item
        ' based on the current selection.
        Me.MenuStripLanleRixOpenApprovaOggetto.Text = My.Resources.Approva
        Me.MenuStripLanleRixOpenDisapprovaOggetto.Text = My.Resources.Disapprova
        Me.MenuStripLanleRixOpenCancellaOggettiNonApprovati.Text = My.Resources.Elimina_gli_elementi_non_approvati
        Me.MenuStripLanleRixOpenAggiorna.Text = My.Resources.Aggiorna
        Me.MenuStripLanleRixOpenTrovaOggetto.Text = My.Resources.Trova_elemento
        Me.MenuStripLanleRixOpenProprietàOggetto.Text = My.Resources.Proprietà
    End Sub


    ''' <summary>
    ''' Intercetta la chiusura del form
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub EseguiClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)

        ' The base closing logic runs first. Setting the flag makes the wait loop, the read loop
        ' and AggiungiRigaTabellaLog stop at their next check.
        MyBase.EseguiClosing(sender, e)

        SwRichiestaChiusuraForm = True
        ' The bar is reset and hidden here because, once the flag is set, the loader skips its own
        ' final hide.
        Me.ProgressBarCaricamentoDati.Value = 0
        Me.ProgressBarCaricamentoDati.Visible = False

    End Sub

    ''' <summary>
    ''' Calcola il numero di record che verrà ritornato dalla query di caricamento dati
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CalcolaNumeroRecord() As Long

        ' Runs StringaCountSQL_internal asynchronously. It returns the Int32 found in column 0 of
        ' the first row, 0 when no row comes back, or -1 after a message box for a failure in
        ' Open, BeginExecuteReader or EndExecuteReader.
        Dim Connessione As SqlConnection
        Dim SPLocale As New StoredProcedures.SP(ConnectionTimeOut_internal)
        Dim Comando As SqlCommand
        Dim DataReader As SqlDataReader = Nothing
        Dim MsgErrore As String
        Dim RecCount As Long
        Dim SwErrore As Boolean

        'Apre la connessione al database
        Connessione = New SqlConnection(SPLocale.StringaConnessioneAsincrona(NomeServer_internal, NomeDataBase_internal))
        ' The asynchronous connection string is used because the count runs through
        ' BeginExecuteReader. The synchronous lookups further down use StringaConnessione instead.
        Try
            Connessione.Open()
        Catch Exc As Exception
            SwErrore = True
            MsgErrore = Exc.Message
            MsgBox(MsgErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        If SwErrore = False Then

            ' This command keeps the default command timeout, while the main load query sets its
            ' own timeout to 0.
            Comando = New SqlCommand(StringaCountSQL_internal, Connessione)
            Dim ArIAsync As IAsyncResult

            'Avvia l'query asincrona
            Try
                ArIAsync = Comando.BeginExecuteReader()
            Catch Exc As Exception
                'si è inserito un cattivo modello o il metodo era già stato eseguito
                SwErrore = True
                MsgBox(Exc.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            If SwErrore = False Then

                'In questo punto si può lavorare mentre la query è in esecuzione
                While (ArIAsync.IsCompleted = False)
                    ' This wait ends only when the query completes; the close flag is not checked
                    ' here. Each DoEvents lets the UI repaint and handle input in the meantime.
                    Application.DoEvents()
                End While

                'Scatta una volta che la query ha ritornato dati
                Try
                    ' EndExecuteReader raises any error from the query on the server, such as bad
                    ' SQL, and that error is caught here.
                    DataReader = Comando.EndExecuteReader(ArIAsync)
                Catch Exc As Exception
                    SwErrore = True
                    MsgErrore = Exc.Message
                    MsgBox(MsgErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try

                If SwErrore = False Then

                    With DataReader

                        ' An empty result counts as 0. Otherwise only the first column of the
                        ' first row is read, and GetInt32 requires that column to be an int.
                        If .HasRows Then
                            .Read()

                            RecCount = .GetInt32(0)
                        Else

                            RecCount = 0
                        End If

                        'Chiude il datareader
                        .Close()

                    End With
                End If

            End If

            ' The connection is closed whenever it was opened, including when BeginExecuteReader
            ' or EndExecuteReader failed.
            Connessione.Close()

        End If

        'Memorizza il numero assoluto di record di questa tabella
        If SwErrore = False Then
            ' Callers check for -1 before touching the progress bar or starting a reload.
            Return RecCount
        Else
            Return -1
        End If

    End Function

    ''' <summary>
    ''' Carica la tabella delle approvazioni del connettore in modo asincrono
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub CaricaTabellaApprovazioniAsincrona()

        ' Refills the grid in four steps. It clears the rows and rebuilds the columns, starts
        ' StringaQuerySQL_internal asynchronously, and waits while showing an mm:ss timer in the
        ' title. It then reads every row into AggiungiRigaTabellaLog and advances the bar. Errors
        ' appear in message boxes and leave in place the rows already added.
        Dim ConnessioneValue As SqlConnection
        Dim SPLocale As New StoredProcedures.SP(Me.ConnectionTimeOut_internal)
        Dim ComandoValue As SqlCommand
        Dim DataReader As SqlDataReader = Nothing
        Dim SwErrore As Boolean
        Dim MsgErrore As String = ""
        ' Serves both as the bar position and as the count of rows read, which ends up in the
        ' final title.
        Dim ProgressBarValue As Int64 = 0
        Dim MyStopWatch As New Diagnostics.Stopwatch()

        'Carica la tabella solo se il caricamento che sta avvenendo è terminato
        If SwCaricamentoGrigliaDatiInEsecuzione_internal = False Then

            ' The flag is raised before any message pumping, so a second call that arrives through
            ' DoEvents hits the guard. It is cleared at the end of the method whether the load
            ' succeeded, failed or was stopped by a close request.
            SwCaricamentoGrigliaDatiInEsecuzione_internal = True

            'Svuota le righe del GrigliaDatiVB
            Me.GrigliaDatiVB.Rows.Clear()

            ' The columns are rebuilt on every load. This also restores the named columns that
            ' EseguiLoad cleared before the first load.
            AggiungiTestataTabellaApprovazioni()

            'Apre la connessione al database
            ConnessioneValue = New SqlConnection(SPLocale.StringaConnessioneAsincrona(Me.NomeServer_internal, Me.NomeDataBase_internal))
            Try
                ConnessioneValue.Open()
            Catch Exc As Exception
                SwErrore = True
                MsgErrore = Exc.Message
                MsgBox(MsgErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            If SwErrore = False Then

                ComandoValue = New SqlCommand(StringaQuerySQL_internal, ConnessioneValue)
                ' A CommandTimeout of 0 lets the query run with no time limit. While it runs, only
                ' the close flag can end the wait.
                ComandoValue.CommandTimeout = 0
                Dim ArIAsync As IAsyncResult
                'Avvia l'query asincrona
                Try
                    ArIAsync = ComandoValue.BeginExecuteReader()
                Catch Exc As Exception
                    'si è inserito un cattivo modello o il metodo era già stato eseguito

                    SwErrore = True
                    MsgBox(Exc.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try

                If SwErrore = False Then

                    'In questo punto si può lavorare mentre la query è in esecuzione, per esempio aggiornare un gif animato
                    Application.DoEvents()
                    ' The title goes back to the plain loading text before the wait loop starts
                    ' adding its elapsed-time suffix.
                    Text = TitoloFinestra_internal & " - " & My.Resources.Caricamento_in_corso

                    ' The stopwatch starts after the query is sent, so it measures the wait plus
                    ' the reading. The title uses Elapsed.Minutes and Elapsed.Seconds only, so 75
                    ' seconds show as 01:15, and 61 minutes show as 01:00 because Minutes wraps at
                    ' 60.
                    MyStopWatch.Start()

                    'Attende che il caricamento sia completato o che venga chiesta la chiusura del form
                    While (ArIAsync.IsCompleted = False And SwRichiestaChiusuraForm = False)

                        'Se sono passati 500 millisecondi aggiorna la visualizzazione a dove è arrivato
                        If MyStopWatch.ElapsedMilliseconds Mod 500 = 0 Then
                            ' The title refresh and the DoEvents run only on a loop pass where the
                            ' elapsed milliseconds are an exact multiple of 500, for example at
                            ' 1500 but not at 1501. Right with two characters pads to two digits:
                            ' 7 seconds gives "007", which becomes "07".
                            Dim MyElapsedTime As String = Strings.Right("00" & MyStopWatch.Elapsed.Minutes, 2)
                            MyElapsedTime &= ":" & Strings.Right("00" & MyStopWatch.Elapsed.Seconds, 2)
                            Text = TitoloFinestra_internal & " - " & My.Resources.Caricamento_in_corso & " (" & MyElapsedTime & ")"
                            Application.DoEvents()
                        End If
                    End While


                    'Se è richiesta la chiusura del form allora...
                    If Me.SwRichiestaChiusuraForm = True Then
                    Else
                        ' On a close request this block is skipped and the method goes straight to
                        ' closing the connection. Otherwise EndExecuteReader collects the results,
                        ' and its error text is kept in MsgErrore and shown after the reading
                        ' block.
                        Try
                            DataReader = ComandoValue.EndExecuteReader(ArIAsync)
                        Catch Exc As Exception
                            SwErrore = True
                            MsgErrore = Exc.Message
                        End Try

                        If SwErrore = False Then

                            With DataReader

                                If .HasRows Then

                                    ' The bar restarts from zero and becomes visible only when the
                                    ' result has rows. An empty result leaves the bar untouched
                                    ' and adds no rows.
                                    ProgressBarValue = 0
                                    ProgressBarCaricamentoDati.Value = CInt(ProgressBarValue)
                                    ProgressBarCaricamentoDati.Visible = True

                                    ' Any exception while reading ends the whole loop with a
                                    ' single message. Examples are GetString on a null text column
                                    ' or GetGuid on a column that is not a Guid. The rows added
                                    ' before the failure stay in the grid.
                                    Try
                                        'Carica tutti i dati sulla griglia dati corrente
                                        Dim IndiceInizialeCaratteri As Long = 0

                                        Dim GUIDOggetto As Guid
                                        Dim DataOraUltimoContatto As Date
                                        Dim NomeNetBIOS As String
                                        Dim DominioWorkgroup As String
                                        Dim UUID As Guid
                                        Dim SerialNumber As String
                                        Dim Matricola As String
                                        Dim IMEI As String
                                        Dim MSISDN As String
                                        Dim DataOraApprovazione As Date

                                        ' Rows keep being read after a close request, but the
                                        ' check below skips each of them, so the reader is drained
                                        ' without touching the grid.
                                        While .Read()

                                            If Me.SwRichiestaChiusuraForm = False Then

                                                'ogni 30 elementi esegue un DoEvents per prendere gli altri messaggi
                                                If ProgressBarValue Mod 30 = 0 Then
                                                    ' ProgressBarValue Mod 30 = 0 holds before rows 1,
                                                    ' 31, 61 and so on, so messages are pumped on the
                                                    ' first row and then every 30 rows. A close request
                                                    ' made during this pump is checked again just below
                                                    ' and inside AggiungiRigaTabellaLog.
                                                    Application.DoEvents()
                                                End If

                                                If Me.SwRichiestaChiusuraForm = False Then
                                                    'Aggiorno il valore della progress bar in base all'avanzamento delle righe
                                                    ProgressBarCaricamentoDati.Maximum = ProgressBarMaximumSalvato
                                                    ProgressBarCaricamentoDati.Visible = True
                                                End If

                                                ' The column index restarts at 0 for each row and
                                                ' goes up by one per field. The query's columns must
                                                ' therefore follow exactly this order. Trim removes
                                                ' padding from the text fields before display.
                                                IndiceInizialeCaratteri = 0
                                                GUIDOggetto = .GetGuid(CInt(IndiceInizialeCaratteri))
                                                IndiceInizialeCaratteri += 1
                                                DataOraUltimoContatto = .GetDateTime(CInt(IndiceInizialeCaratteri))
                                                IndiceInizialeCaratteri += 1
                                                NomeNetBIOS = Trim(.GetString(CInt(IndiceInizialeCaratteri)))
                                                IndiceInizialeCaratteri += 1
                                                DominioWorkgroup = Trim(.GetString(CInt(IndiceInizialeCaratteri)))
                                                IndiceInizialeCaratteri += 1
                                                UUID = .GetGuid(CInt(IndiceInizialeCaratteri))
                                                IndiceInizialeCaratteri += 1
                                                SerialNumber = Trim(.GetString(CInt(IndiceInizialeCaratteri)))
                                                IndiceInizialeCaratteri += 1
                                                Matricola = Trim(.GetString(CInt(IndiceInizialeCaratteri)))
                                                IndiceInizialeCaratteri += 1
                                                IMEI = Trim(.GetString(CInt(IndiceInizialeCaratteri)))
                                                IndiceInizialeCaratteri += 1
                                                MSISDN = Trim(.GetString(CInt(IndiceInizialeCaratteri)))
                                                IndiceInizialeCaratteri += 1

                                                Try
                                                    ' A failed read of the tenth column, such as a null
                                                    ' approval date, becomes DATA_DUMMY.
                                                    ' AggiungiRigaTabellaLog shows that value as
                                                    ' awaiting approval and any other date as approved.
                                                    DataOraApprovazione = .GetDateTime(CInt(IndiceInizialeCaratteri))
                                                Catch ex As Exception
                                                    DataOraApprovazione = DATA_DUMMY
                                                End Try

                                                'Aggiunge una riga sulla griglia dati
                                                AggiungiRigaTabellaLog(GUIDOggetto, DataOraUltimoContatto, DataOraApprovazione, NomeNetBIOS, DominioWorkgroup, UUID, SerialNumber, Matricola, IMEI, MSISDN)

                                                ' Counts the rows actually read, including the ones
                                                ' whose cells were filled. This number drives the
                                                ' bar and the total shown in the final title.
                                                ProgressBarValue += 1

                                                'Aggiorno il valore della progress bar in base all'avanzamento delle righe
                                                If Me.SwRichiestaChiusuraForm = False AndAlso ProgressBarValue <= ProgressBarCaricamentoDati.Maximum Then
                                                    ' The bound check keeps Value within Maximum. With a
                                                    ' count of 100 and 103 rows returned, the bar stops
                                                    ' at 100 while ProgressBarValue reaches 103; setting
                                                    ' Value above Maximum would throw.
                                                    ProgressBarCaricamentoDati.Value = CInt(ProgressBarValue)
                                                    Dim MyElapsedTime As String = Strings.Right("00" & MyStopWatch.Elapsed.Minutes, 2)
                                                    MyElapsedTime &= ":" & Strings.Right("00" & MyStopWatch.Elapsed.Seconds, 2)
                                                    Text = TitoloFinestra_internal & " - " & My.Resources.Caricamento_in_corso & " (" & MyElapsedTime & ")"
                                                End If

                                            End If
                                        End While

                                    Catch ex As Exception
                                        ' The message appears once, and reading stops at the
                                        ' failing row.
                                        MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                    End Try

                                    'Fine caricamento
                                    '******************************************************************************

                                End If

                                ' The reader is closed whether or not rows existed, so it is
                                ' released before the connection is closed.
                                .Close()

                            End With
                        Else

                            ' Shows the error caught around EndExecuteReader. No rows are added in
                            ' this case.
                            MsgBox(MsgErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End If
                    End If

                End If       'End if che verifica se ci sono stati errori nella connessione
                ' This is also reached after a close request, so the connection is closed even
                ' when EndExecuteReader was skipped.
                ConnessioneValue.Close()

                If Me.SwRichiestaChiusuraForm = False Then

                    ' This final resize covers the rows that AggiungiRigaTabellaLog added outside
                    ' the visible area, where it skipped resizing. The title then shows the rows
                    ' read, for example the title followed by "(42 elementi)" using the lowercase
                    ' resource word.
                    GrigliaDatiVB.AutoResizeColumns()
                    Text = TitoloFinestra_internal & " (" & ProgressBarValue & " " & My.Resources.Elementi.ToLower & ")"

                    Me.ProgressBarCaricamentoDati.Visible = False

                End If

                ' Once the closing flag is set, the title and bar are left untouched and only the
                ' stopwatch is stopped.
                MyStopWatch.Stop()

            End If

            ' Cleared so the next refresh, approval, disapproval or delete can start a new load.
            SwCaricamentoGrigliaDatiInEsecuzione_internal = False
        Else
            'Di questo form se ne può aprire uno solo per volta
            MsgBox(My.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

    End Sub

    ''' <summary>
    ''' Aggiunge la testata della tabella delle approvazioni del connettore
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub AggiungiTestataTabellaApprovazioni()

        'Azzera le colonne del gridview corrente
        GrigliaDatiVB.Columns.Clear()

        '1
        '******************************************************************************
        ColonnaDataOraUltimoContatto.ValueType = GetType(Date)
        ' Adding FontStyle.Regular changes nothing because Regular is 0, so every column uses the
        ' grid's own font style. Bold and italic are applied to single status cells later.
        ColonnaDataOraUltimoContatto.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ' The column is typed as Date and formatted with FormatoDataOraBreve, so automatic sorting
        ' orders rows by date value rather than by text.
        ColonnaDataOraUltimoContatto.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
        ColonnaDataOraUltimoContatto.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        ColonnaDataOraUltimoContatto.HeaderText = My.Resources.Ultimo_accesso
        ColonnaDataOraUltimoContatto.Name = NOME_COLONNA_DATA_ULTIMO_CONTATTO
        ColonnaDataOraUltimoContatto.Visible = True
        ColonnaDataOraUltimoContatto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaDataOraUltimoContatto.SortMode = DataGridViewColumnSortMode.Automatic
        ' The display order is last contact, approval status, host, domain, UUID, serial number,
        ' Matricola, IMEI, MSISDN. The object GUID has no column and lives in the row Tag.
        GrigliaDatiVB.Columns.Add(ColonnaDataOraUltimoContatto)
        '******************************************************************************

        '2
        '******************************************************************************
        ColonnaStatoApprovazione.ValueType = "".GetType
        ColonnaStatoApprovazione.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaStatoApprovazione.DefaultCellStyle.Format = ""
        ColonnaStatoApprovazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' The status column holds one of two resource strings written by AggiungiRigaTabellaLog
        ' and MostraProprietàOggetto.
        ColonnaStatoApprovazione.HeaderText = My.Resources.Stato_approvazione
        ColonnaStatoApprovazione.Name = NOME_COLONNA_STATO_APPROVAZIONE
        ColonnaStatoApprovazione.Visible = True
        ColonnaStatoApprovazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaStatoApprovazione.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaStatoApprovazione)
        '******************************************************************************

        '3
        '******************************************************************************
        ColonnaNomeNetBIOS.ValueType = "".GetType
        ColonnaNomeNetBIOS.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaNomeNetBIOS.DefaultCellStyle.Format = ""
        ColonnaNomeNetBIOS.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaNomeNetBIOS.HeaderText = My.Resources.Host
        ColonnaNomeNetBIOS.Name = NOME_COLONNA_NOME_NET_BIOS
        ColonnaNomeNetBIOS.Visible = True
        ColonnaNomeNetBIOS.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaNomeNetBIOS.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaNomeNetBIOS)
        '******************************************************************************

        '4
        '******************************************************************************
        ColonnaDominioWorkgroup.ValueType = "".GetType
        ColonnaDominioWorkgroup.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaDominioWorkgroup.DefaultCellStyle.Format = ""
        ColonnaDominioWorkgroup.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaDominioWorkgroup.HeaderText = My.Resources.Dominio
        ColonnaDominioWorkgroup.Name = NOME_COLONNA_DOMINIO_WORKGROUP
        ColonnaDominioWorkgroup.Visible = True
        ColonnaDominioWorkgroup.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaDominioWorkgroup.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaDominioWorkgroup)
        '******************************************************************************

        '5
        '******************************************************************************
        ColonnaUUID.ValueType = "".GetType
        ColonnaUUID.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaUUID.DefaultCellStyle.Format = ""
        ColonnaUUID.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' The UUID column holds the Guid as text, or an empty string for GUID_NULLO, so it sorts
        ' as a string.
        ColonnaUUID.HeaderText = "UUID"
        ColonnaUUID.Name = NOME_COLONNA_UUID
        ColonnaUUID.Visible = True
        ColonnaUUID.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaUUID.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaUUID)
        '******************************************************************************

        '6
        '******************************************************************************
        ColonnaSerialNumber.ValueType = "".GetType
        ColonnaSerialNumber.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaSerialNumber.DefaultCellStyle.Format = ""
        ColonnaSerialNumber.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaSerialNumber.HeaderText = My.Resources.Serial_number
        ColonnaSerialNumber.Name = NOME_COLONNA_SERIAL_NUMBER
        ColonnaSerialNumber.Visible = True
        ColonnaSerialNumber.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaSerialNumber.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaSerialNumber)
        '******************************************************************************

        '7
        '******************************************************************************
        ColonnaMatricola.ValueType = "".GetType
        ColonnaMatricola.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaMatricola.DefaultCellStyle.Format = ""
        ColonnaMatricola.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaMatricola.HeaderText = My.Resources.Matricola
        ColonnaMatricola.Name = NOME_COLONNA_MATRICOLA
        ColonnaMatricola.Visible = True
        ColonnaMatricola.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaMatricola.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaMatricola)
        '******************************************************************************

        '8
        '******************************************************************************
        ColonnaIMEI.ValueType = "".GetType
        ColonnaIMEI.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaIMEI.DefaultCellStyle.Format = ""
        ColonnaIMEI.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaIMEI.HeaderText = "IMEI"
        ColonnaIMEI.Name = NOME_COLONNA_IMEI
        ColonnaIMEI.Visible = True
        ColonnaIMEI.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaIMEI.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaIMEI)
        '******************************************************************************

        '9
        '******************************************************************************
        ColonnaMSISDN.ValueType = "".GetType
        ColonnaMSISDN.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaMSISDN.DefaultCellStyle.Format = ""
        ColonnaMSISDN.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaMSISDN.HeaderText = "MSISDN"
        ColonnaMSISDN.Name = NOME_COLONNA_MSISDN
        ColonnaMSISDN.Visible = True
        ColonnaMSISDN.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaMSISDN.SortMode = DataGridViewColumnSortMode.Automatic
        ' Every column uses SortMode Automatic, so a header click reorders rows in the grid only.
        ' The Tag GUIDs move with their rows, so the menu actions still find the right objects
        ' after sorting.
        GrigliaDatiVB.Columns.Add(ColonnaMSISDN)
        '******************************************************************************

    End Sub


    ''' <summary>
    ''' Aggiunge una riga nella tabella delle approvazioni del connettore
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub AggiungiRigaTabellaLog(ByVal GUIDOggetto As Guid _
                                      , ByVal DataOraUltimoContatto As Date _
                                      , ByVal DataOraApprovazione As Date _
                                      , ByVal NomeNetBIOS As String _
                                      , ByVal DominioWorkgroup As String _
                                      , ByVal UUID As Guid _
                                      , ByVal SerialNumber As String _
                                      , ByVal Matricola As String _
                                      , ByVal IMEI As String _
                                      , ByVal MSISDN As String)

        Dim Icona As New IconeHardware.Icone

        ' Adds nothing once closing has started. The loader checks the flag too, but this check
        ' also covers a close that arrives during the DoEvents pump between rows.
        If Me.SwRichiestaChiusuraForm = False Then

            ' Rows.Add returns the index of the new row, which is used for every cell lookup
            ' below. Cells are found by column name, so the lookups do not depend on column
            ' positions.
            Dim CorrenteRowIndex As Integer = Me.GrigliaDatiVB.Rows.Add
            Dim CellaCorrente As DataGridViewCell

            'Memorizza il GUID del record nelle tag della riga
            Me.GrigliaDatiVB.Rows(CorrenteRowIndex).Tag = GUIDOggetto

            '1
            '********************************************************
            CellaCorrente = Me.GrigliaDatiVB.Item(Me.GrigliaDatiVB.Columns(NOME_COLONNA_DATA_ULTIMO_CONTATTO).Index, CorrenteRowIndex)
            CellaCorrente.Value = DataOraUltimoContatto
            '********************************************************

            '2
            '********************************************************
            If DataOraApprovazione <> DATA_DUMMY Then
                ' DATA_DUMMY is the marker the loader sets when the approval date could not be
                ' read. Any other date counts as approved and is shown in bold, while pending rows
                ' are shown in italic.
                CellaCorrente = Me.GrigliaDatiVB.Item(Me.GrigliaDatiVB.Columns(NOME_COLONNA_STATO_APPROVAZIONE).Index, CorrenteRowIndex)
                CellaCorrente.Value = My.Resources.APPROVATO
                CellaCorrente.Style.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
            Else
                CellaCorrente = Me.GrigliaDatiVB.Item(Me.GrigliaDatiVB.Columns(NOME_COLONNA_STATO_APPROVAZIONE).Index, CorrenteRowIndex)
                CellaCorrente.Value = My.Resources.In_attesa_di_approvazione
                CellaCorrente.Style.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Italic)
            End If
            '********************************************************

            '3
            '********************************************************
            CellaCorrente = Me.GrigliaDatiVB.Item(Me.GrigliaDatiVB.Columns(NOME_COLONNA_NOME_NET_BIOS).Index, CorrenteRowIndex)
            CellaCorrente.Value = NomeNetBIOS
            '********************************************************

            '4
            '********************************************************
            CellaCorrente = Me.GrigliaDatiVB.Item(Me.GrigliaDatiVB.Columns(NOME_COLONNA_DOMINIO_WORKGROUP).Index, CorrenteRowIndex)
            CellaCorrente.Value = DominioWorkgroup
            '********************************************************

            '5
            '********************************************************
            CellaCorrente = Me.GrigliaDatiVB.Item(Me.GrigliaDatiVB.Columns(NOME_COLONNA_UUID).Index, CorrenteRowIndex)
            ' GUID_NULLO marks a missing UUID and is shown as an empty cell instead of Guid text.
            If UUID <> GUID_NULLO Then
                CellaCorrente.Value = UUID.ToString
            Else
                CellaCorrente.Value = ""
            End If
            '********************************************************

            '6
            '********************************************************
            CellaCorrente = Me.GrigliaDatiVB.Item(Me.GrigliaDatiVB.Columns(NOME_COLONNA_SERIAL_NUMBER).Index, CorrenteRowIndex)
            CellaCorrente.Value = SerialNumber
            '********************************************************

            '7
            '********************************************************
            CellaCorrente = Me.GrigliaDatiVB.Item(Me.GrigliaDatiVB.Columns(NOME_COLONNA_MATRICOLA).Index, CorrenteRowIndex)
            CellaCorrente.Value = Matricola
            '********************************************************

            '8
            '********************************************************
            CellaCorrente = Me.GrigliaDatiVB.Item(Me.GrigliaDatiVB.Columns(NOME_COLONNA_IMEI).Index, CorrenteRowIndex)
            CellaCorrente.Value = IMEI
            '********************************************************

            '9
            '********************************************************
            CellaCorrente = Me.GrigliaDatiVB.Item(Me.GrigliaDatiVB.Columns(NOME_COLONNA_MSISDN).Index, CorrenteRowIndex)
            ' After the last cell, the columns are resized only while the new row index is within
            ' the displayed range. With the first displayed row at 0 and 20 rows visible, rows 0
            ' to 20 trigger AutoResizeColumns and later rows do not, so large loads avoid resizing
            ' on every row.
            CellaCorrente.Value = MSISDN
            '********************************************************

            'Ridimensiona le colonne solo se la riga attuale rientra in quelle  previste nell'area visibile della tabella
            If CorrenteRowIndex <= GrigliaDatiVB.FirstDisplayedScrollingRowIndex + GrigliaDatiVB.DisplayedRowCount(False) Then GrigliaDatiVB.AutoResizeColumns()

        End If

    End Sub

    ''' <summary>
    ''' Esegue un doppio click sulla griglia dati
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Overrides Sub EseguiGrigliaDatiVBCellMouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)

        ' The base handling runs first. Double-clicks on a header (RowIndex -1) are ignored.
        MyBase.EseguiGrigliaDatiVBCellMouseDoubleClick(sender, e)

        If e.RowIndex >= 0 Then

            ' The GUID comes from the first entry of SelectedRows, not from the row at e.RowIndex.
            ' The Tag was set by AggiungiRigaTabellaLog.
            Dim GUIDOggetto As Guid = CType(GrigliaDatiVB.SelectedRows(0).Tag, Guid)

            MostraProprietàOggetto(GUIDOggetto)
        End If

    End Sub


    ''' <summary>
    ''' Intercetta l'evento click del mouse
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub EseguiGrigliaDatiVBCellMouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)

        ' The base handling runs before the selection and menu states are adjusted.
        MyBase.EseguiGrigliaDatiVBCellMouseDown(sender, e)

        If e.RowIndex >= 0 Then

            ' A right-click on an unselected row without Ctrl replaces the selection with that
            ' row; with Ctrl held, the row is added to the selection. Ctrl together with Shift
            ' does not equal Keys.Control, so that case also clears the selection. On a row that
            ' is already selected, the existing selection stays, so the context menu acts on all
            ' selected rows.
            If e.Button = Windows.Forms.MouseButtons.Right Then
                If Me.GrigliaDatiVB.Rows(e.RowIndex).Selected = False Then
                    If Control.ModifierKeys <> Keys.Control Then
                        'De-seleziona tutte le righe tranne quella correntemente cliccata
                        For I As Integer = 0 To Me.GrigliaDatiVB.Rows.Count - 1
                            Me.GrigliaDatiVB.Rows(I).Selected = False
                        Next
                    End If
                End If
                Me.GrigliaDatiVB.Rows(e.RowIndex).Selected = True
            End If

            ' With exactly one selected row, every item is enabled. With any other count, Find and
            ' Properties are disabled because both read only SelectedRows(0), while approve,
            ' disapprove, delete and refresh stay available.
            If Me.GrigliaDatiVB.SelectedRows.Count = 1 Then
                Me.MenuStripLanleRixOpenApprovaOggetto.Enabled = True
                Me.MenuStripLanleRixOpenDisapprovaOggetto.Enabled = True
                Me.MenuStripLanleRixOpenCancellaOggettiNonApprovati.Enabled = True
                Me.MenuStripLanleRixOpenAggiorna.Enabled = True
                Me.MenuStripLanleRixOpenTrovaOggetto.Enabled = True
                Me.MenuStripLanleRixOpenProprietàOggetto.Enabled = True
            Else
                Me.MenuStripLanleRixOpenApprovaOggetto.Enabled = True
                Me.MenuStripLanleRixOpenDisapprovaOggetto.Enabled = True
                Me.MenuStripLanleRixOpenCancellaOggettiNonApprovati.Enabled = True
                Me.MenuStripLanleRixOpenAggiorna.Enabled = True
                Me.MenuStripLanleRixOpenTrovaOggetto.Enabled = False
                Me.MenuStripLanleRixOpenProprietàOggetto.Enabled = False
            End If

        Else

            ' A RowIndex below zero, such as a header click, leaves only delete-unapproved and
            ' refresh enabled, since neither needs a selected row.
            Me.MenuStripLanleRixOpenApprovaOggetto.Enabled = False
            Me.MenuStripLanleRixOpenDisapprovaOggetto.Enabled = False
            Me.MenuStripLanleRixOpenCancellaOggettiNonApprovati.Enabled = True
            Me.MenuStripLanleRixOpenAggiorna.Enabled = True
            Me.MenuStripLanleRixOpenTrovaOggetto.Enabled = False
            Me.MenuStripLanleRixOpenProprietàOggetto.Enabled = False

        End If

    End Sub

    ''' <summary>
    ''' Intercetta il MouseDown sulla Griglia dati
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Overrides Sub EseguiGrigliaDatiVBMouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        ' The base handling runs before the menu state is adjusted.
        MyBase.EseguiGrigliaDatiVBMouseDown(sender, e)

        Dim Punto As New Point

        Punto.X = e.X
        Punto.Y = e.Y

        ' GetChildAtPoint returns Nothing where no child control of the grid is under the pointer.
        ' The menu then falls back to the same state as a click outside any row.
        If GrigliaDatiVB.GetChildAtPoint(Punto) Is Nothing Then

            Me.MenuStripLanleRixOpenApprovaOggetto.Enabled = False
            Me.MenuStripLanleRixOpenDisapprovaOggetto.Enabled = False
            Me.MenuStripLanleRixOpenCancellaOggettiNonApprovati.Enabled = True
            Me.MenuStripLanleRixOpenAggiorna.Enabled = True
            Me.MenuStripLanleRixOpenTrovaOggetto.Enabled = False
            Me.MenuStripLanleRixOpenProprietàOggetto.Enabled = False

        End If

    End Sub


    ''' <summary>
    ''' Approva gli elementi selezionati della lista
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub MenuStripLanleRixOpenApprovaOggetto_Click(sender As Object, e As EventArgs) Handles MenuStripLanleRixOpenApprovaOggetto.Click

        'Seleziona la causale della approvazione/disapprovazione degli oggetti da inserire
        Dim FormSceltaCausaleApprovazione As New FormElencoConnettoreOpenListaDiApprovazioneCausaleApprovazione
        Dim SPLocale As New StoredProcedures.SP(Me.NomeServer_internal, Me.NomeDataBase_internal, Me.ConnectionTimeOut_internal)
        Dim SLElenco As New SortedList
        Dim I As Integer
        Dim Causale As String = ""

        ' When the causale dialog returns False, nothing is approved and the grid is not reloaded.
        ' Otherwise Causale holds the text the dialog wrote back through ByRef.
        If FormSceltaCausaleApprovazione.ShowDialogConDati(Causale) Then

            Dim Righe As Integer
            Righe = GrigliaDatiVB.SelectedRows.Count

            SLElenco.Clear()

            'Riempie la struttura dati con l'elenco degli oggetti selezionati
            For I = 0 To Righe - 1
                ' The keys are the selection positions written as strings. SortedList orders them
                ' as text, so with 12 rows the order is "0","1","10","11","2" and so on, not the
                ' selection order. Each value is that row's GUID Tag.
                SLElenco.Add(I.ToString, GrigliaDatiVB.SelectedRows(I).Tag)
            Next

            Dim FormApprovazioneMultipla As New FormElencoConnettoreOpenListaDiApprovazioneApprovazioneMultipla
            ' The dialog receives the connector GUID, the approve type, the GUID list and the
            ' causale. The reload that follows skips CalcolaNumeroRecord, so the progress maximum
            ' stays at the previous count.
            FormApprovazioneMultipla.ShowDialogConDati(Me.NomeServer_internal, Me.NomeDataBase_internal, Me.ConnectionTimeOut_internal, Me.GUIDConnettoreInterno, TipoApprovazioneElementi.APPROVA_OGGETTI_HARDWARE, SLElenco, Causale)

            'Aggiorna la tabella
            CaricaTabellaApprovazioniAsincrona()

        End If

    End Sub

    ''' <summary>
    ''' Toglie le approvazioni agli oggetti selezionati nella Griglia dati
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub MenuStripLanleRixOpenDisapprovaOggetto_Click(sender As Object, e As EventArgs) Handles MenuStripLanleRixOpenDisapprovaOggetto.Click

        'Seleziona la causale della approvazione/disapprovazione degli oggetti
        Dim FormSceltaCausaleApprovazione As New FormElencoConnettoreOpenListaDiApprovazioneCausaleApprovazione
        Dim SPLocale As New StoredProcedures.SP(Me.NomeServer_internal, Me.NomeDataBase_internal, Me.ConnectionTimeOut_internal)
        Dim SLElenco As New SortedList
        Dim I As Integer
        Dim Causale As String = ""

        ' Same flow as the approve handler, including the text-ordered key list and the reload
        ' that keeps the old progress maximum. Only the approval type differs.
        If FormSceltaCausaleApprovazione.ShowDialogConDati(Causale) Then

            Dim Righe As Integer
            Righe = GrigliaDatiVB.SelectedRows.Count

            SLElenco.Clear()

            'Riempie la struttura dati con l'elenco degli oggetti selezionati
            For I = 0 To Righe - 1
                SLElenco.Add(I.ToString, GrigliaDatiVB.SelectedRows(I).Tag)
            Next

            Dim FormApprovazioneMultipla As New FormElencoConnettoreOpenListaDiApprovazioneApprovazioneMultipla
            ' DISAPPROVA_OGGETTI_HARDWARE tells the same multiple-approval dialog to remove
            ' approvals for the listed GUIDs.
            FormApprovazioneMultipla.ShowDialogConDati(Me.NomeServer_internal, Me.NomeDataBase_internal, Me.ConnectionTimeOut_internal, Me.GUIDConnettoreInterno, TipoApprovazioneElementi.DISAPPROVA_OGGETTI_HARDWARE, SLElenco, Causale)

            'Aggiorna la tabella
            CaricaTabellaApprovazioniAsincrona()

        End If

    End Sub

    ''' <summary>
    ''' Esegue la cancellazione di tutte le righe non approvate della lista degli elementi in attesa di approvazione
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub MenuStripLanleRixOpenCancellaLog_Click(sender As Object, e As EventArgs) Handles MenuStripLanleRixOpenCancellaOggettiNonApprovati.Click

        Dim SPLocale As New StoredProcedures.SP(Me.NomeServer_internal, Me.NomeDataBase_internal, Me.ConnectionTimeOut_internal)

        ' Nothing happens unless the user answers Yes.
        If MsgBox(My.Resources.Confermi_l_eliminazione_di_tutte_le_righe_del_log, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then

            ' The wait cursor on the main MDI window covers the stored procedure call and is
            ' restored before any result message is shown.
            FinestraMDIMain_global.Cursor = Cursors.WaitCursor

            ' The call is scoped to this connector's GUID. Its outcome is read afterwards from
            ' ErroreProcedura and DescrizioneErrore.
            SPLocale.SPConnettoreEliminaListaApprovazioneOggettiHardware(Me.NomeServer_internal, Me.NomeDataBase_internal, False, GUIDConnettoreInterno, 0)

            FinestraMDIMain_global.Cursor = Cursors.Default

            If SPLocale.ErroreProcedura = True Then
                MsgBox(SPLocale.DescrizioneErrore, MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, My.Resources.Attenzione)
            Else
                MsgBox(My.Resources.Gli_elementi_in_attesa_di_approvazione_sono_stati_eliminati_correttamente, MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, My.Resources.Attenzione)
            End If

            ' The recount and reload also run when the procedure reported an error, so the grid
            ' matches the database after the attempt. A failed count (-1) skips the reload and
            ' leaves the current rows.
            NumeroRecord = CalcolaNumeroRecord()
            If NumeroRecord <> -1 Then
                ProgressBarMaximumSalvato = CInt(NumeroRecord)
                CaricaTabellaApprovazioniAsincrona()
            End If

        End If

    End Sub

    ''' <summary>
    ''' Aggiorna la griglia dati
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub MenuStripLanleRixOpenAggiorna_Click(sender As Object, e As EventArgs) Handles MenuStripLanleRixOpenAggiorna.Click

        ' The new count becomes the progress maximum restored during the load.
        NumeroRecord = CalcolaNumeroRecord()

        ' A result of -1 means the count failed and was already reported, so the current rows
        ' stay. A refresh asked for while a load is running is refused by the loader's guard.
        If NumeroRecord <> -1 Then
            ProgressBarMaximumSalvato = CInt(NumeroRecord)
            CaricaTabellaApprovazioniAsincrona()
        End If
    End Sub

    ''' <summary>
    ''' Cerca l'oggetto nella struttura LanleRix
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub MenuStripLanleRixOpenTrovaOggetto_Click(sender As Object, e As EventArgs) Handles MenuStripLanleRixOpenTrovaOggetto.Click

        Dim NodoAlbero As TreeNode
        Dim Risposta As Boolean = False
        Dim SID_organizzazione As Guid            'Identificativo informatico dell'oggetto
        Dim SID_area As Guid
        Dim SID_sito As Guid
        Dim SID_building As Guid
        Dim SID_piano As Guid
        Dim SID_room As Guid
        Dim SID_postazione As Guid
        Dim SID_hardware As Guid
        ' Uses the first selected row. The mouse handlers enable this item only when exactly one
        ' row is selected.
        Dim GUIDDaTrovare As Guid = CType(GrigliaDatiVB.SelectedRows(0).Tag, Guid)

        ' False from the lookup chain means one of three things: no coupled hardware, no
        ' organization for it, or no matching location rows. All three are reported as an object
        ' not yet updated in the database.
        If LeggiCoordinateOggettoHardware(Me.NomeServer_internal, Me.NomeDataBase_internal, Me.ConnectionTimeOut_internal, GUIDConnettoreInterno, GUIDDaTrovare _
                                          , SID_organizzazione, SID_area, SID_sito _
                                          , SID_building, SID_piano, SID_room, SID_postazione, SID_hardware) = True Then

            'Verifica che alla radice della struttura ci sia una connessione LanleRix aperta e del database indicato
            Try
                ' Reading Nodes(0) throws when the tree has no root nodes. That case becomes
                ' Nothing and later shows the no-connection message.
                NodoAlbero = PuntatoreAsset_interno.Albero.Nodes(0)
            Catch ex As Exception
                NodoAlbero = Nothing
            End Try

            ' The structure pane is shown and the asset view focused before the connection check,
            ' so this happens even when no matching connection is found.
            If FinestraMDIMain_global.ToolStripButtonStruttura.Checked = False Then
                'Se la struttura non è visualizzata la attiva
                FinestraMDIMain_global.MostraStrutturaRichiestaDaFinestraMDIClient()
            End If

            PuntatoreAsset_interno.Focus()

            If NodoAlbero Is Nothing Then

                MsgBox(My.Resources.Nessuna_connessione_presente, MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, My.Resources.Attenzione)
            Else

                'Verifica che il nodo di partenza sia di tipo database
                For Each NodoAlbero In PuntatoreAsset_interno.Albero.Nodes
                    ' Tag is read late bound for NomeServer and NomeDatabase. UCase on both sides
                    ' makes the match ignore case, so "SERVER" matches "server". Any matching root
                    ' node sets Risposta, and the loop reuses NodoAlbero as its variable.
                    If UCase(NodoAlbero.Tag.NomeServer) = UCase(Me.NomeServer_internal) And UCase(NodoAlbero.Tag.NomeDatabase) = UCase(Me.NomeDataBase_internal) Then
                        Risposta = True
                    End If
                Next


                If Risposta = True Then

                    ' The wait cursor is set on the MDI parent while MostraHardware runs; it
                    ' receives the server, the database and all eight coordinates.
                    Me.MdiParent.Cursor = Cursors.WaitCursor
                    PuntatoreAsset_interno.MostraHardware(Me.NomeServer_internal, Me.NomeDataBase_internal, SID_organizzazione, SID_area, SID_sito, SID_building, SID_piano, SID_room, SID_postazione, SID_hardware)
                    Me.MdiParent.Cursor = Cursors.Default
                Else

                    MsgBox(My.Resources.Nessuna_connessione_al_server & " [" & Me.NomeServer_internal & "] " & My.Resources.e_al_database & " [" & Me.NomeDataBase_internal & "] " & My.Resources.è_stata_trovata_Impossibile_completare_l_operazione, MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, My.Resources.Attenzione)

                End If

            End If
        Else
            ' The message appears on this path without changing the tree or the focus.
            MsgBox(My.Resources.L_oggetto_non_è_stato_ancora_aggiornato_nel_database_di_LanleRix, MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, My.Resources.Attenzione)
        End If


    End Sub


    ''' <summary>
    ''' Andare a vedere le proprietà dell'oggetto sull'inventario del LanleRixCon, sezione corrispondente
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub MenuStripLanleRixOpenProprietàOggetto_Click(sender As Object, e As EventArgs) Handles MenuStripLanleRixOpenProprietàOggetto.Click

        ' Takes the GUID of the first selected row. This item is enabled only when a single row is
        ' selected.
        Dim GUIDOggetto As Guid = CType(GrigliaDatiVB.SelectedRows(0).Tag, Guid)

        MostraProprietàOggetto(GUIDOggetto)

    End Sub

    ''' <summary>
    ''' Mostra le proprietà dell'oggetto della lista di approvazione
    ''' </summary>
    ''' <param name="GUIDOggetto"></param>
    ''' <remarks></remarks>
    Public Sub MostraProprietàOggetto(ByVal GUIDOggetto As Guid)

        ' The properties dialog is modal, so the status is read again only after it closes.
        Dim FormPropritàOggettoSuListaApprovazione As New FormElencoConnettoreOpenListaDiApprovazioneProprietàOggetto
        FormPropritàOggettoSuListaApprovazione.ShowDialogConDati(Me.NomeServer_internal, Me.NomeDataBase_internal, Me.ConnectionTimeOut_internal, Me.GUIDConnettoreInterno, GUIDOggetto)

        ' IsApproved queries the database again. Its result is written to the first selected row,
        ' the same row both callers took the GUID from, so that changes made in the dialog show
        ' without a reload.
        If IsApproved(GUIDOggetto) = True Then
            GrigliaDatiVB.SelectedRows(0).Cells(ColonnaStatoApprovazione.Name).Value = My.Resources.APPROVATO
            GrigliaDatiVB.SelectedRows(0).Cells(ColonnaStatoApprovazione.Name).Style.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
        Else
            GrigliaDatiVB.SelectedRows(0).Cells(ColonnaStatoApprovazione.Name).Value = My.Resources.In_attesa_di_approvazione
            GrigliaDatiVB.SelectedRows(0).Cells(ColonnaStatoApprovazione.Name).Style.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Italic)
        End If

    End Sub

    ''' <summary>
    ''' Restituisce le coordinate di un oggetto hardware dato il suo GUID di riferimento attuale
    ''' </summary>
    ''' <param name="NomeServer"></param>
    ''' <param name="NomeDataBase"></param>
    ''' <param name="ConnectionTimeOut"></param>
    ''' <param name="GUIDOggettoDaTrovare"></param>
    ''' <param name="SIDOrganizzazione"></param>
    ''' <param name="SIDArea"></param>
    ''' <param name="SIDSito"></param>
    ''' <param name="SIDBuilding"></param>
    ''' <param name="SIDPiano"></param>
    ''' <param name="SIDRoom"></param>
    ''' <param name="SIDPostazione"></param>
    ''' <param name="SIDHardware"></param>
    ''' <returns>True se l'hardware è stato trovato, altrimenti false</returns>
    ''' <remarks></remarks>
    Public Function LeggiCoordinateOggettoHardware(ByVal NomeServer As String _
                                         , ByVal NomeDataBase As String _
                                         , ByVal ConnectionTimeOut As Short _
                                         , ByVal GUIDConnettore As Guid _
                                         , ByVal GUIDOggettoDaTrovare As Guid _
                                         , ByRef SIDOrganizzazione As Guid _
                                         , ByRef SIDArea As Guid _
                                         , ByRef SIDSito As Guid _
                                         , ByRef SIDBuilding As Guid _
                                         , ByRef SIDPiano As Guid _
                                         , ByRef SIDRoom As Guid _
                                         , ByRef SIDPostazione As Guid _
                                         , ByRef SIDHardware As Guid) As Boolean

        Dim SwHardwareTrovato As Boolean

        ' Runs three lookups in order, each only if the previous one returned True: the coupled
        ' SIDHardware, then its organization, then the location coordinates. The first False is
        ' returned, and the later ByRef arguments keep whatever values they already had.
        SwHardwareTrovato = LeggiSIDHardwareAccoppiato(Me.NomeServer_internal, Me.NomeDataBase_internal, Me.ConnectionTimeOut_internal, GUIDConnettore, GUIDOggettoDaTrovare, SIDHardware)

        If SwHardwareTrovato = True Then

            ' This step runs with the SIDHardware just found, which can be GUID_NULLO when the
            ' coupled value could not be read.
            SwHardwareTrovato = LeggiSIDOrganizzazione(Me.NomeServer_internal, Me.NomeDataBase_internal, Me.ConnectionTimeOut_internal, SIDOrganizzazione, SIDHardware)

            If SwHardwareTrovato = True Then

                ' The last step fills area, site, building, floor, room and postazione from the
                ' workstation that holds the hardware.
                SwHardwareTrovato = LeggiCoordinateRimanenti(Me.NomeServer_internal, Me.NomeDataBase_internal, Me.ConnectionTimeOut_internal, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione, SIDHardware)

            End If
        End If

        Return SwHardwareTrovato

    End Function

    ''' <summary>
    ''' Legge il SIID dell'hardware trovato analizzando la tabella dei suggerimenti
    ''' </summary>
    ''' <param name="NomeServer"></param>
    ''' <param name="NomeDataBase"></param>
    ''' <param name="ConnectionTimeOut"></param>
    ''' <param name="GUIDOggettoDaTrovare"></param>
    ''' <param name="SIDHardwareTrovato"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function LeggiSIDHardwareAccoppiato(ByVal NomeServer As String _
                                     , ByVal NomeDataBase As String _
                                     , ByVal ConnectionTimeOut As Short _
                                     , ByVal GUIDConnettore As Guid _
                                     , ByVal GUIDOggettoDaTrovare As Guid _
                                     , ByRef SIDHardwareTrovato As Guid) As Boolean

        Dim CommandSQL As SqlCommand
        Dim ConnessioneSQL As SqlConnection
        Dim StringaSQL As String
        ' Reads the SIDHardware coupled to the connector's object from
        ' AggiornamentoConnettoriOggettiHardwareApprovati. Connection or query errors show a
        ' message and return False.
        Dim SPLocale As New StoredProcedures.SP(Me.ConnectionTimeOut_internal)
        Dim DataReader As SqlDataReader = Nothing
        Dim Errore As Boolean
        Dim Risposta As Boolean = False

        'Apre la connessione al database
        ConnessioneSQL = New SqlConnection(SPLocale.StringaConnessione(Me.NomeServer_internal, Me.NomeDataBase_internal))
        Try
            ConnessioneSQL.Open()
        Catch Exc As Exception
            Errore = True
            MsgBox(Exc.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        If Errore = False Then

            StringaSQL = "Select SIDHardware"
            StringaSQL &= " from AggiornamentoConnettoriOggettiHardwareApprovati"
            StringaSQL &= " where GUIDConnettore = @GUIDConnettore"
            StringaSQL &= "   and GUIDOggetto = @GUIDOggetto"

            'Legge i security GUID dall'elenco degli Hardware accoppiati
            CommandSQL = New SqlCommand(StringaSQL, ConnessioneSQL)
            ' Both GUIDs are sent in their string form through AddWithValue. Only the first
            ' matching row is read.
            CommandSQL.Parameters.AddWithValue("@GUIDConnettore", GUIDConnettore.ToString)
            CommandSQL.Parameters.AddWithValue("@GUIDOggetto", GUIDOggettoDaTrovare.ToString)
            Try
                DataReader = CommandSQL.ExecuteReader()
            Catch Exc As Exception
                Errore = True
                MsgBox(Exc.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            If Errore = False Then

                With DataReader

                    If .HasRows Then
                        .Read()
                        ' Risposta becomes True as soon as a row exists, before the value is read.
                        ' A value that cannot be read as a Guid then gives GUID_NULLO while the
                        ' result stays True.
                        Risposta = True
                        Try
                            SIDHardwareTrovato = .GetGuid(0)
                        Catch ex As Exception
                            SIDHardwareTrovato = GUID_NULLO
                        End Try

                    End If

                    'Chiude il datareader
                    .Close()

                End With

            End If

            ConnessioneSQL.Close()
        End If

        Return Risposta

    End Function

    ''' <summary>
    ''' Legge il SIDOrganizzazione dell'hardware trovato 
    ''' </summary>
    ''' <param name="NomeServer"></param>
    ''' <param name="NomeDataBase"></param>
    ''' <param name="ConnectionTimeOut"></param>
    ''' <param name="SIDOrganizzazione"></param>
    ''' <param name="SIDHardware"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function LeggiSIDOrganizzazione(ByVal NomeServer As String _
                                 , ByVal NomeDataBase As String _
                                 , ByVal ConnectionTimeOut As Short _
                                 , ByRef SIDOrganizzazione As Guid _
                                 , ByVal SIDHardware As Guid) As Boolean

        Dim CommandSQL As SqlCommand
        Dim ConnessioneSQL As SqlConnection
        Dim StringaSQL As String
        ' Looks up the organization of SIDHardware in the Hardware table and returns True when any
        ' row exists. It writes GUID_NULLO when the value cannot be read as a Guid, and returns
        ' False with a message on connection or query errors.
        Dim SPLocale As New StoredProcedures.SP(Me.ConnectionTimeOut_internal)
        Dim DataReader As SqlDataReader = Nothing
        Dim Errore As Boolean
        Dim Risposta As Boolean = False

        'Apre la connessione al database
        ConnessioneSQL = New SqlConnection(SPLocale.StringaConnessione(Me.NomeServer_internal, Me.NomeDataBase_internal))
        Try
            ConnessioneSQL.Open()
        Catch Exc As Exception
            Errore = True
            MsgBox(Exc.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try


        If Errore = False Then

            StringaSQL = "Select SIDOrganizzazione"
            StringaSQL &= " from Hardware"
            StringaSQL &= " where SIDHardware = @SIDHardware"

            'Legge l'organizzazione dell'hardware
            CommandSQL = New SqlCommand(StringaSQL, ConnessioneSQL)
            ' The GUID is sent in its string form. Only the first matching row is read.
            CommandSQL.Parameters.AddWithValue("@SIDHardware", SIDHardware.ToString)
            Try
                DataReader = CommandSQL.ExecuteReader()
            Catch Exc As Exception
                Errore = True
                MsgBox(Exc.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            If Errore = False Then

                With DataReader

                    If .HasRows Then
                        .Read()
                        Risposta = True
                        Try
                            SIDOrganizzazione = .GetGuid(0)

                        Catch ex As Exception
                            SIDOrganizzazione = GUID_NULLO
                        End Try
                    End If

                    'Chiude il datareader
                    .Close()

                End With

            End If

            ConnessioneSQL.Close()
        End If

        Return Risposta

    End Function

    ''' <summary>
    ''' Legge gli altri SIID partendo dall'organizzazione e dal SIDHardware
    ''' </summary>
    ''' <param name="NomeServer"></param>
    ''' <param name="NomeDataBase"></param>
    ''' <param name="ConnectionTimeOut"></param>
    ''' <param name="SIDOrganizzazione"></param>
    ''' <param name="SIDArea"></param>
    ''' <param name="SIDSito"></param>
    ''' <param name="SIDBuilding"></param>
    ''' <param name="SIDPiano"></param>
    ''' <param name="SIDRoom"></param>
    ''' <param name="SIDPostazione"></param>
    ''' <param name="SIDHardware"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function LeggiCoordinateRimanenti(ByVal NomeServer As String _
                                   , ByVal NomeDataBase As String _
                                   , ByVal ConnectionTimeOut As Short _
                                   , ByVal SIDOrganizzazione As Guid _
                                   , ByRef SIDArea As Guid _
                                   , ByRef SIDSito As Guid _
                                   , ByRef SIDBuilding As Guid _
                                   , ByRef SIDPiano As Guid _
                                   , ByRef SIDRoom As Guid _
                                   , ByRef SIDPostazione As Guid _
                                   , ByVal SIDHardware As Guid) As Boolean

        Dim CommandSQL As SqlCommand
        Dim ConnessioneSQL As SqlConnection
        Dim StringaSQL As String
        ' Joins Postazioni to Hardware on organization and postazione to read the six location
        ' GUIDs of the workstation that holds the hardware. When no row matches, all six are set
        ' to GUID_NULLO and False is returned.
        Dim SPLocale As New StoredProcedures.SP(Me.ConnectionTimeOut_internal)
        Dim DataReader As SqlDataReader = Nothing
        Dim Errore As Boolean
        Dim Risposta As Boolean = False

        'Apre la connessione al database
        ConnessioneSQL = New SqlConnection(SPLocale.StringaConnessione(Me.NomeServer_internal, Me.NomeDataBase_internal))
        Try
            ConnessioneSQL.Open()
        Catch Exc As Exception
            Errore = True
            MsgBox(Exc.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        If Errore = False Then

            StringaSQL = "Select Postazioni.SIDArea, Postazioni.SIDSito, Postazioni.SIDBuilding, Postazioni.SIDPiano, Postazioni.SIDRoom, Postazioni.SIDPostazione"
            StringaSQL &= " from Postazioni"
            StringaSQL &= " inner join Hardware"
            StringaSQL &= "   on Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
            StringaSQL &= "   and Hardware.SIDPostazione = Postazioni.SIDPostazione"
            StringaSQL &= " where Hardware.SIDOrganizzazione = @SIDOrganizzazione"
            StringaSQL &= "  and Hardware.SIDHardware = @SIDHardware"

            'Legge le coordinate della postazione dell'hardware
            CommandSQL = New SqlCommand(StringaSQL, ConnessioneSQL)
            ' Both keys are sent in their string form. Only the first row of the join is read.
            CommandSQL.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione.ToString)
            CommandSQL.Parameters.AddWithValue("@SIDHardware", SIDHardware.ToString)
            Try
                DataReader = CommandSQL.ExecuteReader()
            Catch Exc As Exception
                Errore = True
                MsgBox(Exc.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            If Errore = False Then

                With DataReader

                    If .HasRows Then
                        .Read()
                        Risposta = True
                        ' Columns 0 to 5 follow the select list order: area, sito, building,
                        ' piano, room, postazione.
                        SIDArea = .GetGuid(0)
                        SIDSito = .GetGuid(1)
                        SIDBuilding = .GetGuid(2)
                        SIDPiano = .GetGuid(3)
                        SIDRoom = .GetGuid(4)
                        SIDPostazione = .GetGuid(5)
                    Else
                        SIDArea = GUID_NULLO
                        SIDSito = GUID_NULLO
                        SIDBuilding = GUID_NULLO
                        SIDPiano = GUID_NULLO
                        SIDRoom = GUID_NULLO
                        SIDPostazione = GUID_NULLO
                    End If

                    'Chiude il datareader
                    .Close()

                End With

            End If

            ConnessioneSQL.Close()
        End If

        Return Risposta

    End Function

    ''' <summary>
    ''' Verifica se un oggetto in attesa di approvazione della lista è stato approvato
    ''' </summary>
    ''' <param name="GUIDOggetto"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function IsApproved(ByVal GUIDOggetto As Guid) As Boolean

        Dim CommandSQL As SqlCommand
        Dim ConnessioneSQL As SqlConnection
        Dim StringaSQL As String
        ' An object counts as approved when a row exists for this connector and object and its
        ' DataOraApprovazione reads as a date. A null date makes GetDateTime throw, which gives
        ' False. No row, or any connection or query error, also gives False.
        Dim SPLocale As New StoredProcedures.SP(Me.ConnectionTimeOut_internal)
        Dim DataReader As SqlDataReader = Nothing
        Dim Errore As Boolean
        Dim Risposta As Boolean = False

        'Apre la connessione al database
        ConnessioneSQL = New SqlConnection(SPLocale.StringaConnessione(Me.NomeServer_internal, Me.NomeDataBase_internal))
        Try
            ConnessioneSQL.Open()
        Catch Exc As Exception
            Errore = True
            MsgBox(Exc.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try


        If Errore = False Then

            StringaSQL = "Select DataOraApprovazione"
            StringaSQL &= " from AggiornamentoConnettoriOggettiHardwareApprovati"
            StringaSQL &= " where GUIDConnettore = @GUIDConnettore"
            StringaSQL &= "   and GUIDOggetto = @GUIDOggetto"

            'Legge la data di approvazione dell'oggetto
            CommandSQL = New SqlCommand(StringaSQL, ConnessioneSQL)
            ' Uses the form's own connector GUID rather than a parameter, so the result applies to
            ' the connector this window was opened for.
            CommandSQL.Parameters.AddWithValue("@GUIDConnettore", GUIDConnettoreInterno.ToString)
            CommandSQL.Parameters.AddWithValue("@GUIDOggetto", GUIDOggetto.ToString)
            Try
                DataReader = CommandSQL.ExecuteReader()
            Catch Exc As Exception
                Errore = True
                MsgBox(Exc.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            If Errore = False Then

                With DataReader

                    If .HasRows Then
                        .Read()
                        Try
                            Dim DataOraApprovazione As Date = .GetDateTime(0)
                            'Se arriva a questo punto allora l'oggetto è stato appprovato
                            Risposta = True
                        Catch ex As Exception
                            'In questo caso vuol dire che l'oggetto non è stato approvato
                            Risposta = False
                        End Try
                    End If

                    'Chiude il datareader
                    .Close()

                End With


            End If

            ' Closed whenever it was opened, so each call to IsApproved uses and releases its own
            ' connection.
            ConnessioneSQL.Close()

        End If

        Return Risposta

    End Function


End Class
