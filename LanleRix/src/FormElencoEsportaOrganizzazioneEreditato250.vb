' Loads hardware records from a caller-supplied SQL query into GrigliaDatiVB, showing progress on
' a ProgressBar the caller owns. ShowNoDialogConDati runs the count query, sizes that bar, keeps
' the server, database, timeout and export query in fields, and shows the form.
' CaricaTabellaEsportazioneAsincrona then reads those fields to run the export, build the 47
' columns and add one row per record. Each record is read by position into per-row fields, which
' AggiungiRigaTabellaEsportazione turns into cells found by column name. Both SQL waits pump
' messages on the UI thread, so SwCaricamentoGrigliaDatiInEsecuzione_internal refuses a second
' load and SwRichiestaChiusuraForm, set by EseguiClosing, stops the loading loops.
Imports Microsoft.VisualBasic.Strings
Imports System.Data.SqlClient
Imports System.Windows.Forms.DataVisualization
Imports System.Windows.Forms.DataVisualization.Charting
Imports LanleRix.ModuliComuni

''' <summary>
''' MDI child that lists hardware items for export. ShowNoDialogConDati counts the records and shows
''' the form, and CaricaTabellaEsportazioneAsincrona loads the rows into GrigliaDatiVB.
''' </summary>
Public Class FormElencoEsportaOrganizzazioneEreditato250
    Inherits FormMDIChildGenerico

    ''' <summary>
    ''' Holds the caller's title, and every later title is built from it. It starts empty so that
    ''' GlobalizzaControlli, run from the Load handler, can tell whether a caller title exists. With
    ''' Titolo "Hardware", the Load keeps the "(... reading)" text set by ShowNoDialogConDati. With
    ''' Titolo "", that text is replaced by the Export_organizzazione resource.
    ''' </summary>
    Private TitoloFinestra_internal As String = ""
    ''' <summary>
    ''' The count and export queries are kept from ShowNoDialogConDati so that
    ''' CaricaTabellaEsportazioneAsincrona can run the export later.
    ''' </summary>
    Private StringaCountSQL_internal As String
    ''' <summary>
    ''' Assigned only by ShowNoDialogConDati and run unchanged by
    ''' CaricaTabellaEsportazioneAsincrona. The reader loop there expects this query to return 56
    ''' columns in a fixed order, each with a fixed SQL type.
    ''' </summary>
    Private StringaQuerySQL_internal As String = ""
    Private SIDOrganizzazione As Guid
    ''' <summary>
    ''' Per-row buffer fields. The reader loop overwrites them for each record, and
    ''' AggiungiRigaTabellaEsportazione reads them. They hold only the current row.
    ''' </summary>
    Private DescrizioneOrganizzazione As String
    ''' <summary>
    ''' Compared with GUID_SISTEMA to decide whether the six location cells of a row show their
    ''' descriptions or the blank or Scarico marking.
    ''' </summary>
    Private SIDArea As Guid
    Private DescrizioneArea As String
    Private DescrizioneSito As String
    Private DescrizioneBuilding As String
    Private DescrizionePiano As String
    Private DescrizioneRoom As String
    ''' <summary>
    ''' Consulted only when SIDArea equals GUID_SISTEMA. A match with GUID_POSTAZIONE_CARICO leaves
    ''' the location cells blank in green, and any other value shows Scarico in red.
    ''' </summary>
    Private SIDPostazione As Guid
    Private DescrizionePostazione As String
    ''' <summary>
    ''' Telefono and EMail are written to the columns named PostazioneTelefono and PostazioneEMail,
    ''' so the field names and grid names differ.
    ''' </summary>
    Private Telefono As String
    Private EMail As String
    Private DescrizioneTipoHardware As String
    Private DescrizioneProduttore As String
    Private DescrizioneModello As String
    Private DescrizioneCentroCosto As String
    Private DescrizioneCentroSubCosto As String
    Private DescrizioneCentroSubSubCosto As String
    Private DescrizioneContratto As String
    Private DescrizionePriorità As String
    Private DescrizioneCopertura As String
    Private DescrizioneFornitore As String
    Private DescrizioneGruppoSupporto As String
    ''' <summary>
    ''' Gates three cells at once. When it equals GUID_SISTEMA, type, producer and model are written
    ''' as empty strings, whatever their descriptions hold.
    ''' </summary>
    Private SIDTipoHardware As Guid
    ''' <summary>
    ''' Gates the cost centre cell and both of its sub-level cells together.
    ''' </summary>
    Private SIDCentroCosto As Guid
    ''' <summary>
    ''' SIDContratto, SIDPriorità, SIDCopertura, SIDFornitore and SIDGruppoSupporto each gate only
    ''' the single description cell that has the matching name.
    ''' </summary>
    Private SIDContratto As Guid
    Private SIDPriorità As Guid
    Private SIDCopertura As Guid
    Private SIDFornitore As Guid
    Private SIDGruppoSupporto As Guid
    Private NumeroBolla As String
    Private DataBolla As Date
    Private DataDecorrenzaGaranzia As Date
    ''' <summary>
    ''' Filled by GetByte, so it holds 0 to 255. It is written into a grid column whose value type
    ''' is Integer.
    ''' </summary>
    Private DurataGaranziaMesi As Byte
    Private DescrizioneHardware As String
    Private DataUltimoAggiornamentoAutomatico As Date
    Private AttivaAggiornamentoAutomatico As Boolean
    Private AttivaAssistenzaHardware As Boolean
    Private NomeNetBIOS As String
    Private DataUltimaLogin As Date
    Private LoginUtente As String
    Private NomeUtente As String
    Private DominioWorkgroup As String
    Private NomeSistemaOperativo As String
    Private VersioneSistemaOperativo As String
    Private ServicePackSistemaOperativo As String
    Private LinguaSistemaOperativo As String
    ''' <summary>
    ''' A byte count read with GetInt64 and written unscaled. For example, a machine with 8 GiB
    ''' shows 8589934592 in the grid.
    ''' </summary>
    Private RAM As Long
    Private TipoCPU As String
    ''' <summary>
    ''' Read from a tinyint column, so the value is limited to 0 to 255 processors.
    ''' </summary>
    Private NumeroCPU As Byte
    Private VelocitàCPU As Integer
    Private IndirizzoMAC As String
    Private IndirizzoIP As String
    Private Matricola As String
    Private SerialNumber As String
    Private VersioneBIOS As String
    Private DataBIOS As Date
    Private PasswordBIOS As String
    Private LoginOperatoreModifica As String
    Private DataModifica As Date
    ''' <summary>
    ''' The last value read for each record, at index 55. It also fills the last grid column.
    ''' </summary>
    Private Note As String

    ''' <summary>
    ''' Holds a reference to the caller's control, assigned in ShowNoDialogConDati; the form never
    ''' creates a bar of its own. Changes made here to Maximum, Value and Visible therefore appear
    ''' on the caller's bar, which other code may also change between loads.
    ''' </summary>
    Private ProgressBarCaricamentoDati As ProgressBar
    ''' <summary>
    ''' The count from ShowNoDialogConDati, kept so the maximum can be restored on the shared
    ''' progress bar during loading.
    ''' </summary>
    Private ProgressBarMaximumSalvato As Integer = 0

    ''' <summary>
    ''' Set from the first column of the count query. When the count returns no rows it is not reset
    ''' and keeps any earlier value, while the progress bar maximum becomes 0.
    ''' </summary>
    Private NumeroRecord As Long
    ''' <summary>
    ''' Set once the form starts closing. It never returns to False, so a closed form cannot resume
    ''' loading.
    ''' </summary>
    Private SwRichiestaChiusuraForm As Boolean = False

    ''' <summary>
    ''' Runs the count query synchronously while pumping messages, sizes the shared progress bar
    ''' from the result, stores the export query for CaricaTabellaEsportazioneAsincrona and shows
    ''' the form. Returns False when a load is already running or when reading the count fails. The
    ''' rows themselves are not loaded here.
    ''' </summary>
    Public Function ShowNoDialogConDati(
            ByVal Server As String,
            ByVal DataBase As String,
            ByVal ConnTimeOut As Short,
            ByVal StringaCount As String,
            ByVal StringaQuery As String,
            ByRef ProgressBarCaricamento As System.Windows.Forms.ProgressBar,
            ByVal Titolo As String
        ) As Boolean

        ' Only one query per form. A second request is refused while the flag set by
        ' CaricaTabellaEsportazioneAsincrona is on.
        If SwCaricamentoGrigliaDatiInEsecuzione_internal Then
            ' Reached before any field is touched, so the load already running keeps its server,
            ' database, query and progress bar unchanged.
            MsgBox(My.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form,
                MsgBoxStyle.Critical, My.Resources.Attenzione)
            Return False
        Else
            ' The server, database and timeout are kept in fields because
            ' CaricaTabellaEsportazioneAsincrona later opens its own connection from the same
            ' values.
            NomeServer_internal = Server
            NomeDataBase_internal = DataBase
            ConnectionTimeOut_internal = ConnTimeOut
            ' ConnectionTimeOut_internal has just been assigned, so this object is built with the
            ' caller's timeout.
            Dim SP As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)

            ' Both SQL strings are executed exactly as given, so the caller is responsible for
            ' their content and for the column order expected when rows are read.
            StringaCountSQL_internal = StringaCount
            ' The export query is only stored here. It runs when
            ' CaricaTabellaEsportazioneAsincrona is called.
            StringaQuerySQL_internal = StringaQuery
            ' Only the reference is stored, so this form and the caller work on the same
            ' ProgressBar object rather than a copy.
            ProgressBarCaricamentoDati = ProgressBarCaricamento

            ' Stored so that the pending title, the final title and the error titles can all be
            ' built from it later, including in CaricaTabellaEsportazioneAsincrona.
            TitoloFinestra_internal = Titolo

            ' These locals are assigned only on the paths that use them. For example,
            ' SqlReaderCount exists only once EndExecuteReader has succeeded.
            Dim SqlConnessioneDB As SqlConnection
            Dim SqlCommandQuery As SqlCommand
            Dim SqlReaderCount As SqlDataReader
            Dim AsyncResult As IAsyncResult
            ' SwErrore stops the later database steps after a failed Open or BeginExecuteReader.
            ' SwErroreCount marks any failure and alone decides the return value. A failed
            ' EndExecuteReader sets only SwErroreCount, so the connection still reaches the Close
            ' further down.
            Dim SwErrore As Boolean = False
            Dim SwErroreCount As Boolean = False
            ' Holds the text of whichever exception occurred. It is read only when SwErroreCount
            ' is True, and every path that sets that flag sets this text too.
            Dim Messaggio As String

            ' This connection is used with BeginExecuteReader and EndExecuteReader, so it is built
            ' from the asynchronous connection string of SP.
            SqlConnessioneDB = New SqlConnection(SP.StringaConnessioneAsincrona(NomeServer_internal, NomeDataBase_internal))
            Try
                ' Open is synchronous, so the UI waits here until the connection succeeds or its
                ' timeout runs out. Only the query itself is awaited with message pumping.
                SqlConnessioneDB.Open()
            Catch ex As Exception
                ' An Open failure skips everything below, including the Close, because no open
                ' connection exists to close.
                SwErrore = True
                SwErroreCount = True
                Messaggio = ex.Message
            End Try

            If Not SwErrore Then
                ' The count command keeps the default SqlCommand timeout of 30 seconds, unlike the
                ' main query, which is given no limit.
                SqlCommandQuery = New SqlCommand(StringaCountSQL_internal, SqlConnessioneDB)
                Try
                    ' BeginExecuteReader returns at once while the query keeps running on the
                    ' server. The loop below polls AsyncResult until it finishes.
                    AsyncResult = SqlCommandQuery.BeginExecuteReader
                Catch ex As Exception
                    ' A failure to start the query sets both flags. The reader steps are skipped,
                    ' but the connection is still closed further down.
                    SwErrore = True
                    SwErroreCount = True
                    Messaggio = ex.Message
                End Try
                If Not SwErrore Then
                    ' One pump before polling lets pending paint and input messages run, even when
                    ' the count completes at once.
                    System.Windows.Forms.Application.DoEvents()
                    ' Polling with DoEvents keeps the window responsive while the count runs.
                    ' While it pumps, other UI events can run on this thread.
                    Do While Not AsyncResult.IsCompleted
                        ' The loop tests only IsCompleted, with no pause and no close flag. It
                        ' keeps running until the count query finishes or fails, whatever the
                        ' pumped events do.
                        System.Windows.Forms.Application.DoEvents()
                    Loop

                    Try
                        ' EndExecuteReader returns the reader or throws the error the query
                        ' raised, such as bad syntax in StringaCount. That text becomes the
                        ' message shown further down.
                        SqlReaderCount = SqlCommandQuery.EndExecuteReader(AsyncResult)
                    Catch ex As Exception
                        ' Only SwErroreCount is set here. SwErrore stays False, so the connection
                        ' is still closed further down.
                        SwErroreCount = True
                        Messaggio = ex.Message
                    End Try
                    ' Reached only after a successful EndExecuteReader. A read failure goes
                    ' straight to closing the connection and then to the error message.
                    If Not SwErroreCount Then
                        With SqlReaderCount
                            ' An empty count result sets the maximum to 0. The bar then shows no
                            ' progress, and the guard on Value during loading never assigns it.
                            If .HasRows Then
                                ' HasRows is True, so Read moves onto the first row. Any further
                                ' rows or columns of the count result are ignored.
                                .Read()
                                ' Only the first column of the first row is read, and it must be
                                ' an int. The value becomes both the progress bar maximum and the
                                ' saved maximum that is restored while rows load.
                                NumeroRecord = .GetInt32(0)
                                ' For example, a count of 1200 sets both the bar's Maximum and
                                ' ProgressBarMaximumSalvato to 1200. GetInt32 already keeps the
                                ' value within the Integer range that Maximum accepts.
                                ProgressBarCaricamentoDati.Maximum = NumeroRecord
                                ProgressBarMaximumSalvato = NumeroRecord
                            Else
                                ProgressBarCaricamentoDati.Maximum = 0
                                ProgressBarMaximumSalvato = 0
                            End If
                            ' The reader is closed before its connection is closed.
                            .Close()
                        End With

                    End If
                End If

                ' Reached on every path where Open succeeded, whether the count was read or
                ' failed.
                SqlConnessioneDB.Close()

            End If

            ' Only SwErroreCount is tested, because every failure above sets it, including the
            ' ones that also set SwErrore.
            If SwErroreCount Then
                ' The raw exception text is shown as is, with the localized caption.
                MsgBox(Messaggio, MsgBoxStyle.Critical, My.Resources.Attenzione)
                ' The form is not shown. The server, database, query, progress bar and title
                ' fields already hold the new values.
                Return False
            Else
                ' The title marks that reading is still pending. It is replaced once
                ' CaricaTabellaEsportazioneAsincrona starts.
                Text = TitoloFinestra_internal & " (... " & My.Resources.lettura_dei_dati_in_corso & ")"
                ' Show returns at once and leaves the form open with no rows. On the first show,
                ' the Load handler runs GlobalizzaControlli. Rows appear only once
                ' CaricaTabellaEsportazioneAsincrona is called, and that method relies on the
                ' fields set above.
                Show()
                ' True means the count was read, the progress bar is sized and the form is
                ' showing.
                Return True
            End If
        End If
    End Function

    ''' <summary>
    ''' Prepares the empty grid. Tag records the kind of MDI child, and column reordering is turned
    ''' off so the grid keeps the order built by AggiungiTestataTabellaEsportazione.
    ''' </summary>
    Public Overrides Sub EseguiLoad()
        ' The base class steps run first. This form then sets Tag and prepares its own grid.
        MyBase.EseguiLoad()
        ' Tag holds the ELENCO_ESPORTA_ORGANIZZAZIONE value on the form itself.
        Tag = TipoMDIChild.ELENCO_ESPORTA_ORGANIZZAZIONE

        CalcolaDimensioniInizialiFinestra()

        With GrigliaDatiVB
            .Visible = True
            .AllowUserToOrderColumns = False
            ' Only rows are cleared here. Columns are added by AggiungiTestataTabellaEsportazione
            ' when a load starts.
            .Rows.Clear()
        End With

    End Sub

    ''' <summary>
    ''' Closing does not wait for a running load. It only sets the flag that the load loops check.
    ''' </summary>
    Public Overrides Sub EseguiClosing(
            ByVal sender As Object,
            ByVal e As System.Windows.Forms.FormClosingEventArgs
        )

        ' The base closing steps run before the flag is set and the progress bar is reset.
        MyBase.EseguiClosing(sender, e)

        ' The load loops check this flag after every DoEvents. Once it is set, no further rows are
        ' added and no final resize or completion message happens.
        SwRichiestaChiusuraForm = True

        ' Assumes ShowNoDialogConDati has already assigned the progress bar. The bar is reset
        ' before it is hidden because it belongs to the caller and may be used again.
        ProgressBarCaricamentoDati.Value = 0
        ' Hiding the bar here also covers an interrupted load, because the loading code skips its
        ' own hiding step once closing has been requested.
        ProgressBarCaricamentoDati.Visible = False

    End Sub

    ''' <summary>
    ''' Runs the stored export query without blocking the UI and fills the grid one row at a time.
    ''' It updates the shared progress bar and the elapsed time shown in the title, and stops early
    ''' when the form is closing. The running flag is set for the whole load and cleared at the end
    ''' of this method.
    ''' </summary>
    Public Sub CaricaTabellaEsportazioneAsincrona()
        Dim SP As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)
        ' The stopwatch starts only after BeginExecuteReader succeeds, so the elapsed time
        ' excludes opening the connection.
        Dim Tempo As New Stopwatch
        ' Reused for the mm:ss text of the elapsed time in the title.
        Dim StringaAppoggio As String = ""
        ' Starts at 0 by VB default. This is the count shown in the final title, so an empty
        ' result shows 0 elements.
        Dim ContatoreRecord As Long
        ' While a load is pumping messages, a second call can arrive from a processed UI event. It
        ' is refused here and leaves the flag alone, because that flag belongs to the first load.
        If SwCaricamentoGrigliaDatiInEsecuzione_internal Then
            MsgBox(My.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form,
                MsgBoxStyle.Critical, My.Resources.Attenzione)
        Else
            ' Set before the first DoEvents, so any reentrant call made during this load finds it
            ' on.
            SwCaricamentoGrigliaDatiInEsecuzione_internal = True
            ' Old rows are removed before the header step runs. That step also clears rows before
            ' it adds columns.
            GrigliaDatiVB.Rows.Clear()
            AggiungiTestataTabellaEsportazione()
            ' ContatoreRecord is still 0 here, so this DoEvents always runs, letting the cleared
            ' grid and its new headers paint before the connection opens.
            If ContatoreRecord Mod 30 = 0 Then
                System.Windows.Forms.Application.DoEvents()
            End If

            Dim SqlConnessioneDB As SqlConnection
            Dim SqlCommandQuery As SqlCommand
            Dim SqlReaderQuery As SqlDataReader
            Dim AsyncResult As IAsyncResult
            ' Open and start failures show their message at once and restore the caller's title.
            ' SwErroreQuery instead holds back the EndExecuteReader message until after the column
            ' resize.
            Dim SwErrore As Boolean = False
            Dim SwErroreQuery As Boolean = False
            Dim Messaggio As String

            ' The connection is built from the server and database stored by ShowNoDialogConDati.
            SqlConnessioneDB = New SqlConnection(SP.StringaConnessioneAsincrona(NomeServer_internal, NomeDataBase_internal))
            Try
                ' Open is synchronous, so the UI is blocked until it connects or times out.
                SqlConnessioneDB.Open()
            Catch ex As Exception
                SwErrore = True
                Messaggio = ex.Message
                ' The caller's title replaces the pending-reading text before the message appears.
                ' Execution then falls through to the end, where the running flag is cleared.
                Text = TitoloFinestra_internal
                MsgBox(Messaggio, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            ' Everything below needs the open connection. After an Open failure, only the flag
            ' reset and Tempo.Stop at the end run.
            If Not SwErrore Then

                ' The command runs StringaQuerySQL_internal exactly as stored, on the connection
                ' just opened.
                SqlCommandQuery = New SqlCommand(StringaQuerySQL_internal, SqlConnessioneDB)
                ' A CommandTimeout of 0 lets the export query run with no time limit. Closing the
                ' form, which ends the wait loop below, is the only way out of a long run.
                SqlCommandQuery.CommandTimeout = 0
                Try
                    ' BeginExecuteReader returns at once. The query runs while the wait loop below
                    ' keeps the UI responsive.
                    AsyncResult = SqlCommandQuery.BeginExecuteReader
                Catch ex As Exception
                    SwErrore = True
                    Text = TitoloFinestra_internal
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    ' The connection is closed here because the later Close calls lie only on
                    ' paths where the query started.
                    SqlConnessioneDB.Close()
                End Try
                If Not SwErrore Then

                    ' Lets the form repaint once before the title changes and the wait begins.
                    System.Windows.Forms.Application.DoEvents()

                    ' During loading the title is built from fixed resource texts instead of the
                    ' caller's title. The caller's title comes back at the end.
                    Text = My.Resources.Elenco_hardware_per_esportazione & " - " & My.Resources.Caricamento_in_corso

                    ' The stopwatch keeps running while rows are read, so the time shown in the
                    ' title covers both the query wait and the reading.
                    Tempo.Start()
                    ' Time of the last title refresh. Because it starts at 0, the first refresh
                    ' comes once 500 ms have passed. For example, passes at 510 ms and 1015 ms
                    ' both refresh the title, and a pass at 700 ms does not.
                    Dim UltimoAggiornamentoTitolo As Long = 0
                    ' The loop ends either when the query completes or when closing is requested.
                    Do While Not AsyncResult.IsCompleted And Not SwRichiestaChiusuraForm
                        ' The title is updated every 500 ms and messages are pumped on every
                        ' pass. The loop checks IsCompleted and the close flag on every pass, so
                        ' closing the form still ends the wait.
                        If Tempo.ElapsedMilliseconds - UltimoAggiornamentoTitolo >= 500 Then
                            ' Recording the time of this refresh puts the next one at least 500 ms
                            ' later.
                            UltimoAggiornamentoTitolo = Tempo.ElapsedMilliseconds
                            ' Stopwatch.Elapsed.Minutes is only the minutes part, from 0 to 59,
                            ' and hours are not shown. For example, 125 s gives "02:05" and 3 725
                            ' s (1 h 2 min 5 s) also gives "02:05". Right("00" & n, 2) pads to two
                            ' digits: 5 becomes "05".
                            StringaAppoggio = Strings.Right("00" & Tempo.Elapsed.Minutes, 2)
                            ' The seconds part, 0 to 59, is padded the same way. For example, 65 s
                            ' gives "01:05".
                            StringaAppoggio = StringaAppoggio & ":" & Strings.Right("00" & Tempo.Elapsed.Seconds, 2)
                            ' The title is the two resource texts followed by the elapsed time.
                            ' For example, after 65 s it ends with " (01:05)".
                            Text = My.Resources.Elenco_hardware_per_esportazione & " - " & My.Resources.Caricamento_in_corso & " (" & StringaAppoggio & ")"
                        End If
                        ' Pumping on every pass lets the user close the form. Closing sets
                        ' SwRichiestaChiusuraForm, which ends this loop on its next check.
                        System.Windows.Forms.Application.DoEvents()
                        ' The 10 ms pause limits the loop to about 100 passes a second, so waiting
                        ' does not keep a processor core fully busy.
                        System.Threading.Thread.Sleep(10)

                    Loop

                    ' When the form is closing, the result is not read and the grid is left as it
                    ' is.
                    If Not SwRichiestaChiusuraForm Then

                        ' Position of the next column to read. It is reset to 0 before each
                        ' record.
                        Dim IndiceColonna As Integer
                        Try
                            ' Reached only once IsCompleted is True, because the close flag is
                            ' False here. It therefore returns the reader at once or throws the
                            ' query's error.
                            SqlReaderQuery = SqlCommandQuery.EndExecuteReader(AsyncResult)
                        Catch ex As Exception
                            ' The error is kept rather than shown. The reader part is skipped and
                            ' the connection closes, and the message appears after the resize
                            ' step, under the caller's title.
                            SwErroreQuery = True
                            Messaggio = ex.Message
                        End Try
                        ' Skipped after an EndExecuteReader error, because no reader exists to
                        ' read or close.
                        If Not SwErroreQuery Then
                            With SqlReaderQuery
                                ' With no rows, the loop is skipped and the reader is closed. The
                                ' final title then shows 0 elements, followed by the completion
                                ' message.
                                If .HasRows Then
                                    ' The counter drives both the progress bar value and the
                                    ' message pump rate, so it starts again from 0 for each load.
                                    ContatoreRecord = 0
                                    ' The bar is shown and set to 0 before the first row. Its
                                    ' Maximum is restored inside the loop.
                                    ProgressBarCaricamentoDati.Visible = True
                                    ProgressBarCaricamentoDati.Value = ContatoreRecord
                                    ' The Try wraps the whole loop, so one unreadable value ends
                                    ' reading for all remaining rows, not just the failing one.
                                    Try
                                        ' AndAlso tests the close flag first, so once closing is
                                        ' requested Read is not called again.
                                        Do While Not SwRichiestaChiusuraForm AndAlso .Read
                                            If Not SwRichiestaChiusuraForm Then

                                                ' Messages are pumped on records 0, 30, 60 and so
                                                ' on, trading responsiveness for loading speed.
                                                If ContatoreRecord Mod 30 = 0 Then
                                                    ' Records 0, 30, 60 and so on pump messages. For
                                                    ' 1000 records that is 34 pumps.
                                                    System.Windows.Forms.Application.DoEvents()
                                                End If

                                                ' The close flag is checked again because DoEvents
                                                ' may have processed a close request.
                                                If Not SwRichiestaChiusuraForm Then
                                                    ' The progress bar is supplied by the caller and is
                                                    ' not owned by this form. After each DoEvents the
                                                    ' saved count is applied again, so the bar's range
                                                    ' keeps matching this query.
                                                    ProgressBarCaricamentoDati.Maximum = ProgressBarMaximumSalvato
                                                    ' Visible is set again on each row for the same
                                                    ' reason as Maximum.
                                                    ProgressBarCaricamentoDati.Visible = True
                                                End If

                                                ' The reads for each record start again from column
                                                ' 0.
                                                IndiceColonna = 0

                                                ' Columns are read strictly by position, so the
                                                ' query's select list must match this order exactly:
                                                ' 56 columns, indexes 0 to 55. Inserting, removing
                                                ' or reordering one column shifts every read after
                                                ' it and will fail on a type mismatch or show data
                                                ' in the wrong field.
                                                DescrizioneOrganizzazione = Trim(.GetString(IndiceColonna)) : IndiceColonna = IndiceColonna + 1
                                                ' The typed getters of SqlDataReader do not convert.
                                                ' Each column must already have the matching SQL
                                                ' type: uniqueidentifier for GetGuid, a character
                                                ' type for GetString, datetime for GetDateTime,
                                                ' tinyint for GetByte, bit for GetBoolean and bigint
                                                ' for GetInt64. A NULL in any column throws, so the
                                                ' query must supply a value for every column.
                                                SIDArea = .GetGuid(IndiceColonna) : IndiceColonna = IndiceColonna + 1
                                                ' Trim removes leading and trailing spaces. For
                                                ' example, the char(8) value "Nord    " is stored as
                                                ' "Nord".
                                                DescrizioneArea = Trim(.GetString(IndiceColonna)) : IndiceColonna = IndiceColonna + 1
                                                DescrizioneSito = Trim(.GetString(IndiceColonna)) : IndiceColonna = IndiceColonna + 1
                                                DescrizioneBuilding = Trim(.GetString(IndiceColonna)) : IndiceColonna = IndiceColonna + 1
                                                DescrizionePiano = Trim(.GetString(IndiceColonna)) : IndiceColonna = IndiceColonna + 1
                                                DescrizioneRoom = Trim(.GetString(IndiceColonna)) : IndiceColonna = IndiceColonna + 1
                                                ' Index 7 holds the workstation Guid, which decides
                                                ' between blank and Scarico for location cells whose
                                                ' area is GUID_SISTEMA.
                                                SIDPostazione = .GetGuid(IndiceColonna) : IndiceColonna = IndiceColonna + 1
                                                DescrizionePostazione = Trim(.GetString(IndiceColonna)) : IndiceColonna = IndiceColonna + 1
                                                Telefono = Trim(.GetString(IndiceColonna)) : IndiceColonna = IndiceColonna + 1
                                                EMail = Trim(.GetString(IndiceColonna)) : IndiceColonna = IndiceColonna + 1
                                                ' Indexes 11 to 13 hold type, producer and model.
                                                ' All three are later blanked together according to
                                                ' SIDTipoHardware.
                                                DescrizioneTipoHardware = Trim(.GetString(IndiceColonna)) : IndiceColonna = IndiceColonna + 1
                                                DescrizioneProduttore = Trim(.GetString(IndiceColonna)) : IndiceColonna = IndiceColonna + 1
                                                DescrizioneModello = Trim(.GetString(IndiceColonna)) : IndiceColonna = IndiceColonna + 1
                                                ' Indexes 14 to 16 hold the cost centre and its two
                                                ' sub-levels, all gated by SIDCentroCosto.
                                                DescrizioneCentroCosto = Trim(.GetString(IndiceColonna)) : IndiceColonna = IndiceColonna + 1
                                                DescrizioneCentroSubCosto = Trim(.GetString(IndiceColonna)) : IndiceColonna = IndiceColonna + 1
                                                DescrizioneCentroSubSubCosto = Trim(.GetString(IndiceColonna)) : IndiceColonna = IndiceColonna + 1
                                                DescrizioneContratto = Trim(.GetString(IndiceColonna)) : IndiceColonna = IndiceColonna + 1
                                                DescrizionePriorità = Trim(.GetString(IndiceColonna)) : IndiceColonna = IndiceColonna + 1
                                                DescrizioneCopertura = Trim(.GetString(IndiceColonna)) : IndiceColonna = IndiceColonna + 1
                                                DescrizioneFornitore = Trim(.GetString(IndiceColonna)) : IndiceColonna = IndiceColonna + 1
                                                DescrizioneGruppoSupporto = Trim(.GetString(IndiceColonna)) : IndiceColonna = IndiceColonna + 1

                                                ' Indexes 22 to 28 hold the seven reference Guids,
                                                ' in the same order as the description groups they
                                                ' gate: type (11 to 13), cost centre (14 to 16),
                                                ' then contract, priority, coverage, supplier and
                                                ' support group (17 to 21).
                                                SIDTipoHardware = .GetGuid(IndiceColonna) : IndiceColonna = IndiceColonna + 1
                                                SIDCentroCosto = .GetGuid(IndiceColonna) : IndiceColonna = IndiceColonna + 1
                                                SIDContratto = .GetGuid(IndiceColonna) : IndiceColonna = IndiceColonna + 1
                                                SIDPriorità = .GetGuid(IndiceColonna) : IndiceColonna = IndiceColonna + 1
                                                SIDCopertura = .GetGuid(IndiceColonna) : IndiceColonna = IndiceColonna + 1
                                                SIDFornitore = .GetGuid(IndiceColonna) : IndiceColonna = IndiceColonna + 1
                                                SIDGruppoSupporto = .GetGuid(IndiceColonna) : IndiceColonna = IndiceColonna + 1

                                                ' Index 29. The two dates follow at indexes 30 and
                                                ' 31.
                                                NumeroBolla = Trim(.GetString(IndiceColonna)) : IndiceColonna = IndiceColonna + 1
                                                ' GetDateTime cannot return an empty date.
                                                ' AggiungiRigaTabellaEsportazione treats DATA_DUMMY
                                                ' as no date and leaves the cell blank for it.
                                                DataBolla = .GetDateTime(IndiceColonna) : IndiceColonna = IndiceColonna + 1
                                                DataDecorrenzaGaranzia = .GetDateTime(IndiceColonna) : IndiceColonna = IndiceColonna + 1
                                                ' The column must be tinyint, so the warranty length
                                                ' is limited to 0 to 255 months.
                                                DurataGaranziaMesi = .GetByte(IndiceColonna) : IndiceColonna = IndiceColonna + 1
                                                ' Index 33. Two bit columns follow, assistance at 34
                                                ' and automatic update at 35.
                                                DescrizioneHardware = Trim(.GetString(IndiceColonna)) : IndiceColonna = IndiceColonna + 1
                                                AttivaAssistenzaHardware = .GetBoolean(IndiceColonna) : IndiceColonna = IndiceColonna + 1
                                                AttivaAggiornamentoAutomatico = .GetBoolean(IndiceColonna) : IndiceColonna = IndiceColonna + 1
                                                ' Indexes 36 to 43 are text: NetBIOS name, login,
                                                ' user name, domain and the four operating system
                                                ' fields.
                                                NomeNetBIOS = Trim(.GetString(IndiceColonna)) : IndiceColonna = IndiceColonna + 1
                                                LoginUtente = Trim(.GetString(IndiceColonna)) : IndiceColonna = IndiceColonna + 1
                                                NomeUtente = Trim(.GetString(IndiceColonna)) : IndiceColonna = IndiceColonna + 1
                                                DominioWorkgroup = Trim(.GetString(IndiceColonna)) : IndiceColonna = IndiceColonna + 1
                                                NomeSistemaOperativo = Trim(.GetString(IndiceColonna)) : IndiceColonna = IndiceColonna + 1
                                                VersioneSistemaOperativo = Trim(.GetString(IndiceColonna)) : IndiceColonna = IndiceColonna + 1
                                                ServicePackSistemaOperativo = Trim(.GetString(IndiceColonna)) : IndiceColonna = IndiceColonna + 1
                                                LinguaSistemaOperativo = Trim(.GetString(IndiceColonna)) : IndiceColonna = IndiceColonna + 1
                                                ' Index 44, a bigint byte count.
                                                RAM = .GetInt64(IndiceColonna) : IndiceColonna = IndiceColonna + 1
                                                TipoCPU = Trim(.GetString(IndiceColonna)) : IndiceColonna = IndiceColonna + 1
                                                ' Index 46. Index 45, read just above, is the CPU
                                                ' type text.
                                                NumeroCPU = .GetByte(IndiceColonna) : IndiceColonna = IndiceColonna + 1
                                                ' The source column must be smallint, because
                                                ' GetInt16 reads it. The value is widened to Integer
                                                ' to match the Integer column type declared for
                                                ' VelocitàCPU in the grid.
                                                VelocitàCPU = CInt(.GetInt16(IndiceColonna)) : IndiceColonna = IndiceColonna + 1
                                                ' Indexes 48 to 52 are text. The query gives
                                                ' Matricola (50) before SerialNumber (51), and the
                                                ' grid shows them the other way round.
                                                IndirizzoMAC = Trim(.GetString(IndiceColonna)) : IndiceColonna = IndiceColonna + 1
                                                IndirizzoIP = Trim(.GetString(IndiceColonna)) : IndiceColonna = IndiceColonna + 1
                                                Matricola = Trim(.GetString(IndiceColonna)) : IndiceColonna = IndiceColonna + 1
                                                SerialNumber = Trim(.GetString(IndiceColonna)) : IndiceColonna = IndiceColonna + 1
                                                VersioneBIOS = Trim(.GetString(IndiceColonna)) : IndiceColonna = IndiceColonna + 1
                                                ' Index 53. A DATA_DUMMY value here leaves the
                                                ' DataBIOS cell empty.
                                                DataBIOS = .GetDateTime(IndiceColonna) : IndiceColonna = IndiceColonna + 1
                                                PasswordBIOS = Trim(.GetString(IndiceColonna)) : IndiceColonna = IndiceColonna + 1
                                                ' Index 55 is the last column, so the index is not
                                                ' advanced.
                                                Note = Trim(.GetString(IndiceColonna))

                                                ' Called only after all 56 reads for this record
                                                ' succeeded. If one read throws, no row is added for
                                                ' that record.
                                                AggiungiRigaTabellaEsportazione()

                                                ' Counts complete records read. If an error stops
                                                ' the loop, the count stays at the last complete
                                                ' record.
                                                ContatoreRecord = ContatoreRecord + 1
                                                If Not SwRichiestaChiusuraForm Then
                                                    ' This guard keeps Value within the range of the
                                                    ' progress bar. If the query returns more rows than
                                                    ' the earlier count reported, the bar stops at its
                                                    ' maximum instead of throwing, and the title timer
                                                    ' also stops updating from then on. With a count of
                                                    ' 0, Value is never set.
                                                    If ContatoreRecord <= ProgressBarCaricamentoDati.Maximum Then
                                                        ProgressBarCaricamentoDati.Value = ContatoreRecord
                                                        ' Here the elapsed time is refreshed on every
                                                        ' counted row, not every 500 ms as in the wait loop.
                                                        StringaAppoggio = Strings.Right("00" & Tempo.Elapsed.Minutes, 2)
                                                        StringaAppoggio = StringaAppoggio & ":" & Strings.Right("00" & Tempo.Elapsed.Seconds, 2)
                                                        Text = My.Resources.Elenco_hardware_per_esportazione & " - " & My.Resources.Caricamento_in_corso & " (" & StringaAppoggio & ")"
                                                    End If
                                                End If

                                            End If

                                        Loop
                                    Catch ex As Exception
                                        ' A read error ends the loop but keeps the rows already
                                        ' added. The reader is still closed, and the completion
                                        ' message still follows.
                                        MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                    End Try
                                End If
                                ' SqlCommand.Cancel comes before the reader's Close because
                                ' closing a reader with unread rows first reads through the rest
                                ' of the results. Cancelling lets an interrupted load close
                                ' without draining them.
                                If SwRichiestaChiusuraForm Then SqlCommandQuery.Cancel()
                                ' The reader is closed whether reading completed, failed part way
                                ' or was interrupted.
                                .Close()
                            End With
                        End If

                        ' The connection is closed after its reader, on every path that reaches
                        ' this point.
                        SqlConnessioneDB.Close()

                        ' The title is updated and painted before AutoResizeColumns, which
                        ' measures every row and can take a while on large results.
                        Text = TitoloFinestra_internal & " (...... " & My.Resources.Impostazione_colonne & ")"
                        ' One pump lets the new title paint before the resize, which can take a
                        ' while.
                        System.Windows.Forms.Application.DoEvents()

                        ' After a close request, the resize, hiding the bar, the final title and
                        ' the message are all skipped.
                        If Not SwRichiestaChiusuraForm Then
                            ' This resize covers every row, including those that
                            ' AggiungiRigaTabellaEsportazione did not resize for because they lay
                            ' outside the visible area.
                            GrigliaDatiVB.AutoResizeColumns()
                            ' The bar is hidden, but its Value stays at the last count.
                            ProgressBarCaricamentoDati.Visible = False
                            ' The final title is the caller's title followed by the count of rows
                            ' actually added. For example, 1200 rows give "(1200 " plus the
                            ' lowercased Elementi text and ")".
                            If SwErroreQuery Then
                                ' On a query error the title goes back to the caller's title with
                                ' no count, and the grid holds only its headers.
                                Text = TitoloFinestra_internal
                                MsgBox(Messaggio, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            Else
                                ' ContatoreRecord counts records read. After a read error part way
                                ' through, the title reports the partial count and the completion
                                ' message still appears.
                                Text = TitoloFinestra_internal & " (" & ContatoreRecord & " " & My.Resources.Elementi.ToLower & ")"
                                ' Shown for both full and empty results. It is skipped only after
                                ' a query error or a close request.
                                MsgBox(My.Resources.Il_processo_di_esportazione_dei_dati_è_terminato, MsgBoxStyle.Information, My.Resources.Attenzione)
                            End If
                        End If

                    Else
                        Try
                            ' On the close path the operation is still pending, and Cancel asks
                            ' the server to stop it.
                            SqlCommandQuery.Cancel()
                            ' EndExecuteReader completes the operation started by
                            ' BeginExecuteReader, and the reader it may return is closed at once.
                            ' Any exception from the cancelled operation is discarded, so closing
                            ' goes on to close the connection.
                            SqlCommandQuery.EndExecuteReader(AsyncResult).Close()
                        Catch ex As Exception
                        End Try
                        ' Closes the connection on the close path, after the pending operation has
                        ' been ended.
                        SqlConnessioneDB.Close()
                    End If
                End If
            End If

            ' The flag is cleared on every path that reaches the end of this method, so a new load
            ' can start afterwards.
            SwCaricamentoGrigliaDatiInEsecuzione_internal = False
            Tempo.Stop()
        End If

    End Sub

    ''' <summary>
    ''' Builds the 47 grid columns. Each Name is the key AggiungiRigaTabellaEsportazione uses to
    ''' place values, and ValueType decides how sorting and formatting treat the cells.
    ''' </summary>
    Private Sub AggiungiTestataTabellaEsportazione()
        ' One column object per grid column, 47 in all. The query has 56 columns because its 9
        ' Guids are used only for the blanking rules and get no grid column.
        Dim ColonnaGriglia1 As New DataGridViewTextBoxColumn
        Dim ColonnaGriglia2 As New DataGridViewTextBoxColumn
        Dim ColonnaGriglia3 As New DataGridViewTextBoxColumn
        Dim ColonnaGriglia4 As New DataGridViewTextBoxColumn
        Dim ColonnaGriglia5 As New DataGridViewTextBoxColumn
        Dim ColonnaGriglia6 As New DataGridViewTextBoxColumn
        Dim ColonnaGriglia7 As New DataGridViewTextBoxColumn
        Dim ColonnaGriglia8 As New DataGridViewTextBoxColumn
        Dim ColonnaGriglia9 As New DataGridViewTextBoxColumn
        Dim ColonnaGriglia10 As New DataGridViewTextBoxColumn
        Dim ColonnaGriglia11 As New DataGridViewTextBoxColumn
        Dim ColonnaGriglia12 As New DataGridViewTextBoxColumn
        Dim ColonnaGriglia13 As New DataGridViewTextBoxColumn
        Dim ColonnaGriglia14 As New DataGridViewTextBoxColumn
        Dim ColonnaGriglia15 As New DataGridViewTextBoxColumn
        Dim ColonnaGriglia16 As New DataGridViewTextBoxColumn
        Dim ColonnaGriglia17 As New DataGridViewTextBoxColumn
        Dim ColonnaGriglia18 As New DataGridViewTextBoxColumn
        Dim ColonnaGriglia19 As New DataGridViewTextBoxColumn
        Dim ColonnaGriglia20 As New DataGridViewTextBoxColumn
        Dim ColonnaGriglia21 As New DataGridViewTextBoxColumn
        Dim ColonnaGriglia22 As New DataGridViewTextBoxColumn
        Dim ColonnaGriglia23 As New DataGridViewTextBoxColumn
        Dim ColonnaGriglia24 As New DataGridViewTextBoxColumn
        Dim ColonnaGriglia25 As New DataGridViewTextBoxColumn
        Dim ColonnaGriglia26 As New DataGridViewTextBoxColumn
        Dim ColonnaGriglia27 As New DataGridViewTextBoxColumn
        Dim ColonnaGriglia28 As New DataGridViewTextBoxColumn
        Dim ColonnaGriglia29 As New DataGridViewTextBoxColumn
        Dim ColonnaGriglia30 As New DataGridViewTextBoxColumn
        Dim ColonnaGriglia31 As New DataGridViewTextBoxColumn
        Dim ColonnaGriglia32 As New DataGridViewTextBoxColumn
        Dim ColonnaGriglia33 As New DataGridViewTextBoxColumn
        Dim ColonnaGriglia34 As New DataGridViewTextBoxColumn
        Dim ColonnaGriglia35 As New DataGridViewTextBoxColumn
        Dim ColonnaGriglia36 As New DataGridViewTextBoxColumn
        Dim ColonnaGriglia37 As New DataGridViewTextBoxColumn
        Dim ColonnaGriglia38 As New DataGridViewTextBoxColumn
        Dim ColonnaGriglia39 As New DataGridViewTextBoxColumn
        Dim ColonnaGriglia40 As New DataGridViewTextBoxColumn
        Dim ColonnaGriglia41 As New DataGridViewTextBoxColumn
        Dim ColonnaGriglia42 As New DataGridViewTextBoxColumn
        Dim ColonnaGriglia43 As New DataGridViewTextBoxColumn
        Dim ColonnaGriglia44 As New DataGridViewTextBoxColumn
        Dim ColonnaGriglia45 As New DataGridViewTextBoxColumn
        Dim ColonnaGriglia46 As New DataGridViewTextBoxColumn
        Dim ColonnaGriglia47 As New DataGridViewTextBoxColumn
        ' Rows are cleared before columns are added, so no existing row receives cells for the new
        ' columns.
        GrigliaDatiVB.Rows.Clear()
        With ColonnaGriglia1
            ' The String value type matches the trimmed text that AggiungiRigaTabellaEsportazione
            ' puts into this column.
            .ValueType = New String("").GetType
            ' FontStyle.Regular is 0, so the Or leaves the grid's own style unchanged and the cell
            ' font matches the grid font.
            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ' An empty Format applies no format string to the value.
            .DefaultCellStyle.Format = ""
            ' Every column, including the numeric and date ones, is aligned middle left.
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .HeaderText = My.Resources.Organizzazione
            ' Name must match the string that AggiungiRigaTabellaEsportazione passes to Columns.
            ' HeaderText is only the localized caption.
            .Name = "DescrizioneOrganizzazione"
            .Visible = True
            ' NotSet makes the column follow the grid's AutoSizeColumnsMode.
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ' Automatic lets a click on the header sort the rows by this column.
            .SortMode = DataGridViewColumnSortMode.Automatic
        End With
        ' The order of the Add calls is the display order, because users cannot reorder columns on
        ' this grid.
        GrigliaDatiVB.Columns.Add(ColonnaGriglia1)

        With ColonnaGriglia2
            .ValueType = New String("").GetType
            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            .DefaultCellStyle.Format = ""
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .HeaderText = My.Resources.Area
            .Name = "DescrizioneArea"
            .Visible = True
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            .SortMode = DataGridViewColumnSortMode.Automatic
        End With
        GrigliaDatiVB.Columns.Add(ColonnaGriglia2)

        With ColonnaGriglia3
            .ValueType = New String("").GetType
            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            .DefaultCellStyle.Format = ""
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .HeaderText = My.Resources.Sito
            .Name = "DescrizioneSito"
            .Visible = True
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            .SortMode = DataGridViewColumnSortMode.Automatic
        End With
        GrigliaDatiVB.Columns.Add(ColonnaGriglia3)

        With ColonnaGriglia4
            .ValueType = New String("").GetType
            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            .DefaultCellStyle.Format = ""
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .HeaderText = My.Resources.Building
            .Name = "DescrizioneBuilding"
            .Visible = True
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            .SortMode = DataGridViewColumnSortMode.Automatic
        End With
        GrigliaDatiVB.Columns.Add(ColonnaGriglia4)

        With ColonnaGriglia5
            .ValueType = New String("").GetType
            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            .DefaultCellStyle.Format = ""
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .HeaderText = My.Resources.Piano
            .Name = "DescrizionePiano"
            .Visible = True
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            .SortMode = DataGridViewColumnSortMode.Automatic
        End With
        GrigliaDatiVB.Columns.Add(ColonnaGriglia5)

        With ColonnaGriglia6
            .ValueType = New String("").GetType
            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            .DefaultCellStyle.Format = ""
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .HeaderText = My.Resources.Room
            .Name = "DescrizioneRoom"
            .Visible = True
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            .SortMode = DataGridViewColumnSortMode.Automatic
        End With
        GrigliaDatiVB.Columns.Add(ColonnaGriglia6)

        With ColonnaGriglia7
            .ValueType = New String("").GetType
            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            .DefaultCellStyle.Format = ""
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .HeaderText = My.Resources.Postazione
            .Name = "DescrizionePostazione"
            .Visible = True
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            .SortMode = DataGridViewColumnSortMode.Automatic
        End With
        GrigliaDatiVB.Columns.Add(ColonnaGriglia7)

        With ColonnaGriglia8
            .ValueType = New String("").GetType
            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            .DefaultCellStyle.Format = ""
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .HeaderText = My.Resources.Telefono
            ' This name differs from the field Telefono. AggiungiRigaTabellaEsportazione looks the
            ' cell up by this name.
            .Name = "PostazioneTelefono"
            .Visible = True
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            .SortMode = DataGridViewColumnSortMode.Automatic
        End With
        GrigliaDatiVB.Columns.Add(ColonnaGriglia8)

        With ColonnaGriglia9
            .ValueType = New String("").GetType
            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            .DefaultCellStyle.Format = ""
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .HeaderText = My.Resources.eMail
            ' This name differs from the field EMail. AggiungiRigaTabellaEsportazione looks the
            ' cell up by this name.
            .Name = "PostazioneEMail"
            .Visible = True
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            .SortMode = DataGridViewColumnSortMode.Automatic
        End With
        GrigliaDatiVB.Columns.Add(ColonnaGriglia9)

        With ColonnaGriglia10
            .ValueType = New String("").GetType
            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            .DefaultCellStyle.Format = ""
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .HeaderText = My.Resources.Tipo
            .Name = "DescrizioneTipoHardware"
            .Visible = True
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            .SortMode = DataGridViewColumnSortMode.Automatic
        End With
        GrigliaDatiVB.Columns.Add(ColonnaGriglia10)

        With ColonnaGriglia11
            .ValueType = New String("").GetType
            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            .DefaultCellStyle.Format = ""
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .HeaderText = My.Resources.Produttore
            .Name = "DescrizioneProduttore"
            .Visible = True
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            .SortMode = DataGridViewColumnSortMode.Automatic
        End With
        GrigliaDatiVB.Columns.Add(ColonnaGriglia11)

        With ColonnaGriglia12
            .ValueType = New String("").GetType
            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            .DefaultCellStyle.Format = ""
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .HeaderText = My.Resources.Modello
            .Name = "DescrizioneModello"
            .Visible = True
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            .SortMode = DataGridViewColumnSortMode.Automatic
        End With
        GrigliaDatiVB.Columns.Add(ColonnaGriglia12)

        With ColonnaGriglia13
            .ValueType = New String("").GetType
            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            .DefaultCellStyle.Format = ""
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .HeaderText = My.Resources.Centro_costo
            .Name = "DescrizioneCentroCosto"
            .Visible = True
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            .SortMode = DataGridViewColumnSortMode.Automatic
        End With
        GrigliaDatiVB.Columns.Add(ColonnaGriglia13)

        With ColonnaGriglia14
            .ValueType = New String("").GetType
            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            .DefaultCellStyle.Format = ""
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .HeaderText = My.Resources.Sub_costo
            .Name = "DescrizioneCentroSubCosto"
            .Visible = True
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            .SortMode = DataGridViewColumnSortMode.Automatic
        End With
        GrigliaDatiVB.Columns.Add(ColonnaGriglia14)

        With ColonnaGriglia15
            .ValueType = New String("").GetType
            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            .DefaultCellStyle.Format = ""
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .HeaderText = My.Resources.Sub_sub_costo
            .Name = "DescrizioneCentroSubSubCosto"
            .Visible = True
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            .SortMode = DataGridViewColumnSortMode.Automatic
        End With
        GrigliaDatiVB.Columns.Add(ColonnaGriglia15)

        With ColonnaGriglia16
            .ValueType = New String("").GetType
            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            .DefaultCellStyle.Format = ""
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .HeaderText = My.Resources.Contratto
            .Name = "DescrizioneContratto"
            .Visible = True
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            .SortMode = DataGridViewColumnSortMode.Automatic
        End With
        GrigliaDatiVB.Columns.Add(ColonnaGriglia16)

        With ColonnaGriglia17
            .ValueType = New String("").GetType
            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            .DefaultCellStyle.Format = ""
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .HeaderText = My.Resources.Priorità
            .Name = "DescrizionePriorità"
            .Visible = True
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            .SortMode = DataGridViewColumnSortMode.Automatic
        End With
        GrigliaDatiVB.Columns.Add(ColonnaGriglia17)

        With ColonnaGriglia18
            .ValueType = New String("").GetType
            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            .DefaultCellStyle.Format = ""
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .HeaderText = My.Resources.Copertura
            .Name = "DescrizioneCopertura"
            .Visible = True
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            .SortMode = DataGridViewColumnSortMode.Automatic
        End With
        GrigliaDatiVB.Columns.Add(ColonnaGriglia18)

        With ColonnaGriglia19
            .ValueType = New String("").GetType
            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            .DefaultCellStyle.Format = ""
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .HeaderText = My.Resources.Fornitore
            .Name = "DescrizioneFornitore"
            .Visible = True
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            .SortMode = DataGridViewColumnSortMode.Automatic
        End With
        GrigliaDatiVB.Columns.Add(ColonnaGriglia19)

        With ColonnaGriglia20
            .ValueType = New String("").GetType
            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            .DefaultCellStyle.Format = ""
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .HeaderText = My.Resources.Gruppo_supporto
            .Name = "DescrizioneGruppoSupporto"
            .Visible = True
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            .SortMode = DataGridViewColumnSortMode.Automatic
        End With
        GrigliaDatiVB.Columns.Add(ColonnaGriglia20)

        With ColonnaGriglia21
            .ValueType = New String("").GetType
            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            .DefaultCellStyle.Format = ""
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .HeaderText = My.Resources.Documento_contabile
            ' The caption is Documento_contabile, while the name NumeroBolla is the key used when
            ' rows are filled.
            .Name = "NumeroBolla"
            .Visible = True
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            .SortMode = DataGridViewColumnSortMode.Automatic
        End With
        GrigliaDatiVB.Columns.Add(ColonnaGriglia21)

        With ColonnaGriglia22
            ' A Date value type, so the cells hold Date values formatted with the dd/MM/yyyy
            ' string set below.
            .ValueType = (New Date).GetType
            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ' The date is shown day first with a four-digit year, for example 07/03/2024.
            .DefaultCellStyle.Format = "dd/MM/yyyy"
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .HeaderText = My.Resources.Data_documento
            .Name = "DataBolla"
            .Visible = True
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            .SortMode = DataGridViewColumnSortMode.Automatic
        End With
        GrigliaDatiVB.Columns.Add(ColonnaGriglia22)

        With ColonnaGriglia23
            .ValueType = New String("").GetType
            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            .DefaultCellStyle.Format = "dd/MM/yyyy"
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .HeaderText = My.Resources.Decorrenza_garanzia
            .Name = "DataDecorrenzaGaranzia"
            .Visible = True
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            .SortMode = DataGridViewColumnSortMode.Automatic
        End With
        GrigliaDatiVB.Columns.Add(ColonnaGriglia23)

        With ColonnaGriglia24
            .ValueType = (New Integer).GetType
            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            .DefaultCellStyle.Format = ""
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .HeaderText = My.Resources.Durata_mesi
            .Name = "DurataGaranziaMesi"
            .Visible = True
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            .SortMode = DataGridViewColumnSortMode.Automatic
        End With
        GrigliaDatiVB.Columns.Add(ColonnaGriglia24)

        With ColonnaGriglia25
            .ValueType = New String("").GetType
            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            .DefaultCellStyle.Format = ""
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .HeaderText = My.Resources.Descrizione_hardware
            .Name = "DescrizioneHardware"
            .Visible = True
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            .SortMode = DataGridViewColumnSortMode.Automatic
        End With
        GrigliaDatiVB.Columns.Add(ColonnaGriglia25)

        With ColonnaGriglia26
            .ValueType = (New Boolean).GetType
            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            .DefaultCellStyle.Format = ""
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .HeaderText = My.Resources.Assistenza
            .Name = "AttivaAssistenzaHardware"
            .Visible = True
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            .SortMode = DataGridViewColumnSortMode.Automatic
        End With
        GrigliaDatiVB.Columns.Add(ColonnaGriglia26)

        With ColonnaGriglia27
            .ValueType = (New Boolean).GetType
            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            .DefaultCellStyle.Format = ""
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .HeaderText = My.Resources.Aggiornamento
            .Name = "AttivaAggiornamentoAutomatico"
            .Visible = True
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            .SortMode = DataGridViewColumnSortMode.Automatic
        End With
        GrigliaDatiVB.Columns.Add(ColonnaGriglia27)

        With ColonnaGriglia28
            .ValueType = New String("").GetType
            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            .DefaultCellStyle.Format = ""
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .HeaderText = My.Resources.Nome_NetBIOS
            .Name = "NomeNetBIOS"
            .Visible = True
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            .SortMode = DataGridViewColumnSortMode.Automatic
        End With
        GrigliaDatiVB.Columns.Add(ColonnaGriglia28)

        With ColonnaGriglia29
            .ValueType = New String("").GetType
            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            .DefaultCellStyle.Format = ""
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .HeaderText = My.Resources.Login_utente
            .Name = "LoginUtente"
            .Visible = True
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            .SortMode = DataGridViewColumnSortMode.Automatic
        End With
        GrigliaDatiVB.Columns.Add(ColonnaGriglia29)

        With ColonnaGriglia30
            .ValueType = New String("").GetType
            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            .DefaultCellStyle.Format = ""
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .HeaderText = My.Resources.Descrizione_utente
            .Name = "NomeUtente"
            .Visible = True
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            .SortMode = DataGridViewColumnSortMode.Automatic
        End With
        GrigliaDatiVB.Columns.Add(ColonnaGriglia30)

        With ColonnaGriglia31
            .ValueType = New String("").GetType
            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            .DefaultCellStyle.Format = ""
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .HeaderText = My.Resources.Dominio_Workgroup
            .Name = "DominioWorkgroup"
            .Visible = True
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            .SortMode = DataGridViewColumnSortMode.Automatic
        End With
        GrigliaDatiVB.Columns.Add(ColonnaGriglia31)

        With ColonnaGriglia32
            .ValueType = New String("").GetType
            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            .DefaultCellStyle.Format = ""
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .HeaderText = My.Resources.Sistema_operativo
            .Name = "NomeSistemaOperativo"
            .Visible = True
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            .SortMode = DataGridViewColumnSortMode.Automatic
        End With
        GrigliaDatiVB.Columns.Add(ColonnaGriglia32)

        With ColonnaGriglia33
            .ValueType = New String("").GetType
            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            .DefaultCellStyle.Format = ""
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .HeaderText = My.Resources.Versione
            .Name = "VersioneSistemaOperativo"
            .Visible = True
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            .SortMode = DataGridViewColumnSortMode.Automatic
        End With
        GrigliaDatiVB.Columns.Add(ColonnaGriglia33)

        With ColonnaGriglia34
            .ValueType = New String("").GetType
            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            .DefaultCellStyle.Format = ""
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .HeaderText = My.Resources.Service_Pack
            .Name = "ServicePackSistemaOperativo"
            .Visible = True
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            .SortMode = DataGridViewColumnSortMode.Automatic
        End With
        GrigliaDatiVB.Columns.Add(ColonnaGriglia34)

        With ColonnaGriglia35
            .ValueType = New String("").GetType
            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            .DefaultCellStyle.Format = ""
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .HeaderText = My.Resources.Lingua
            .Name = "LinguaSistemaOperativo"
            .Visible = True
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            .SortMode = DataGridViewColumnSortMode.Automatic
        End With
        GrigliaDatiVB.Columns.Add(ColonnaGriglia35)

        With ColonnaGriglia36
            .ValueType = (New Long).GetType
            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            .DefaultCellStyle.Format = ""
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ' RAM is read as a bigint byte count and shown unscaled, which is why the unit is
            ' added to the header.
            .HeaderText = My.Resources.Memoria + " (bytes)"
            ' The name is RAM while the caption is localized. The cells show the raw byte count.
            .Name = "RAM"
            .Visible = True
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            .SortMode = DataGridViewColumnSortMode.Automatic
        End With
        GrigliaDatiVB.Columns.Add(ColonnaGriglia36)

        With ColonnaGriglia37
            .ValueType = New String("").GetType
            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            .DefaultCellStyle.Format = ""
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .HeaderText = My.Resources.Tipo_CPU
            .Name = "TipoCPU"
            .Visible = True
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            .SortMode = DataGridViewColumnSortMode.Automatic
        End With
        GrigliaDatiVB.Columns.Add(ColonnaGriglia37)

        With ColonnaGriglia38
            .ValueType = (New Byte).GetType
            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            .DefaultCellStyle.Format = ""
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .HeaderText = My.Resources.Numero_CPU
            .Name = "NumeroCPU"
            .Visible = True
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            .SortMode = DataGridViewColumnSortMode.Automatic
        End With
        GrigliaDatiVB.Columns.Add(ColonnaGriglia38)

        With ColonnaGriglia39
            .ValueType = (New Integer).GetType
            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            .DefaultCellStyle.Format = ""
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ' The speed is shown as stored, and the header carries the unit.
            .HeaderText = My.Resources.Velocità + " (mhz)"
            ' The name contains the accented à, and AggiungiRigaTabellaEsportazione must use the
            ' same spelling.
            .Name = "VelocitàCPU"
            .Visible = True
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            .SortMode = DataGridViewColumnSortMode.Automatic
        End With
        GrigliaDatiVB.Columns.Add(ColonnaGriglia39)

        With ColonnaGriglia40
            .ValueType = New String("").GetType
            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            .DefaultCellStyle.Format = ""
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .HeaderText = My.Resources.Indirizzo_MAC
            .Name = "IndirizzoMAC"
            .Visible = True
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            .SortMode = DataGridViewColumnSortMode.Automatic
        End With
        GrigliaDatiVB.Columns.Add(ColonnaGriglia40)

        With ColonnaGriglia41
            .ValueType = New String("").GetType
            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            .DefaultCellStyle.Format = ""
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .HeaderText = My.Resources.Indirizzo_IP
            .Name = "IndirizzoIP"
            .Visible = True
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            .SortMode = DataGridViewColumnSortMode.Automatic
        End With
        GrigliaDatiVB.Columns.Add(ColonnaGriglia41)

        With ColonnaGriglia42
            .ValueType = New String("").GetType
            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            .DefaultCellStyle.Format = ""
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .HeaderText = My.Resources.Serial_number
            ' SerialNumber is placed before Matricola here, the reverse of the query order. Cells
            ' are matched by name, so the order difference has no effect.
            .Name = "SerialNumber"
            .Visible = True
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            .SortMode = DataGridViewColumnSortMode.Automatic
        End With
        GrigliaDatiVB.Columns.Add(ColonnaGriglia42)

        With ColonnaGriglia43
            .ValueType = New String("").GetType
            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            .DefaultCellStyle.Format = ""
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .HeaderText = My.Resources.Matricola
            .Name = "Matricola"
            .Visible = True
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            .SortMode = DataGridViewColumnSortMode.Automatic
        End With
        GrigliaDatiVB.Columns.Add(ColonnaGriglia43)

        With ColonnaGriglia44
            .ValueType = New String("").GetType
            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            .DefaultCellStyle.Format = ""
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .HeaderText = My.Resources.Versione_BIOS
            .Name = "VersioneBIOS"
            .Visible = True
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            .SortMode = DataGridViewColumnSortMode.Automatic
        End With
        GrigliaDatiVB.Columns.Add(ColonnaGriglia44)

        With ColonnaGriglia45
            .ValueType = (New Date).GetType
            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            .DefaultCellStyle.Format = "dd/MM/yyyy"
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .HeaderText = My.Resources.Data_BIOS
            ' The third date column, using the same dd/MM/yyyy format as DataBolla.
            .Name = "DataBIOS"
            .Visible = True
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            .SortMode = DataGridViewColumnSortMode.Automatic
        End With
        GrigliaDatiVB.Columns.Add(ColonnaGriglia45)

        With ColonnaGriglia46
            .ValueType = New String("").GetType
            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            .DefaultCellStyle.Format = ""
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .HeaderText = My.Resources.Password_BIOS
            .Name = "PasswordBIOS"
            .Visible = True
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            .SortMode = DataGridViewColumnSortMode.Automatic
        End With
        GrigliaDatiVB.Columns.Add(ColonnaGriglia46)

        With ColonnaGriglia47
            .ValueType = New String("").GetType
            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            .DefaultCellStyle.Format = ""
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .HeaderText = My.Resources.Note
            ' Note is the 47th and last column.
            .Name = "Note"
            .Visible = True
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            .SortMode = DataGridViewColumnSortMode.Automatic
        End With
        GrigliaDatiVB.Columns.Add(ColonnaGriglia47)
    End Sub

    ''' <summary>
    ''' Adds one grid row from the per-row fields filled by the reader loop. It must run after all
    ''' of them are assigned for the current record.
    ''' </summary>
    Private Sub AggiungiRigaTabellaEsportazione()
        ' No row is added once closing has been requested, even if the reader loop is still
        ' running.
        If Not SwRichiestaChiusuraForm Then
            ' Index of the row added for this record. Every cell lookup below uses it.
            Dim IndiceRigaInserita As Integer
            ' Reused for each cell in turn. After the last assignment it refers to the Note cell
            ' of the new row.
            Dim CellaGriglia As DataGridViewCell

            ' Rows.Add returns the index of the new row, and that index is used for every cell
            ' below.
            IndiceRigaInserita = GrigliaDatiVB.Rows.Add

            ' Cells are found by column Name, as set in AggiungiTestataTabellaEsportazione. If a
            ' name here does not match a column there, Columns returns Nothing and the lookup of
            ' Index fails.
            CellaGriglia = GrigliaDatiVB.Item(GrigliaDatiVB.Columns("DescrizioneOrganizzazione").Index, IndiceRigaInserita)
            ' The organisation is written as read, with no GUID_SISTEMA rule.
            CellaGriglia.Value = DescrizioneOrganizzazione

            CellaGriglia = GrigliaDatiVB.Item(GrigliaDatiVB.Columns("DescrizioneArea").Index, IndiceRigaInserita)
            ' The six location cells share one rule. When SIDArea is GUID_SISTEMA, the real
            ' location text is replaced. The cell is left blank in bold green when the workstation
            ' is GUID_POSTAZIONE_CARICO, and shows the Scarico text in bold red otherwise. The
            ' string comparison gives the same result as comparing the Guid values directly.
            If SIDArea.ToString <> GUID_SISTEMA.ToString Then
                CellaGriglia.Value = DescrizioneArea
                ' FontCella is called with the style for this cell. Regular style with black text
                ' is the look used for real descriptions.
                CellaGriglia.Style.Font = FontCella(FontStyle.Regular)
                ' Font and colour are set explicitly on every row, so each row's style depends
                ' only on its own data and not on any earlier row.
                CellaGriglia.Style.ForeColor = Color.Black
            Else
                If SIDPostazione.ToString = GUID_POSTAZIONE_CARICO.ToString Then
                    CellaGriglia.Value = ""
                    CellaGriglia.Style.Font = FontCella(FontStyle.Bold)
                    CellaGriglia.Style.ForeColor = Color.Green
                Else
                    CellaGriglia.Value = My.Resources.Scarico
                    CellaGriglia.Style.Font = FontCella(FontStyle.Bold)
                    CellaGriglia.Style.ForeColor = Color.Red
                End If
            End If

            ' SIDArea and SIDPostazione do not change during one call, so all six location cells
            ' of a row take the same branch as the Area cell.
            CellaGriglia = GrigliaDatiVB.Item(GrigliaDatiVB.Columns("DescrizioneSito").Index, IndiceRigaInserita)
            If SIDArea.ToString <> GUID_SISTEMA.ToString Then
                CellaGriglia.Value = DescrizioneSito
                CellaGriglia.Style.Font = FontCella(FontStyle.Regular)
                CellaGriglia.Style.ForeColor = Color.Black
            Else
                If SIDPostazione.ToString = GUID_POSTAZIONE_CARICO.ToString Then
                    CellaGriglia.Value = ""
                    CellaGriglia.Style.Font = FontCella(FontStyle.Bold)
                    CellaGriglia.Style.ForeColor = Color.Green
                Else
                    CellaGriglia.Value = My.Resources.Scarico
                    CellaGriglia.Style.Font = FontCella(FontStyle.Bold)
                    CellaGriglia.Style.ForeColor = Color.Red
                End If
            End If

            CellaGriglia = GrigliaDatiVB.Item(GrigliaDatiVB.Columns("DescrizioneBuilding").Index, IndiceRigaInserita)
            If SIDArea.ToString <> GUID_SISTEMA.ToString Then
                CellaGriglia.Value = DescrizioneBuilding
                CellaGriglia.Style.Font = FontCella(FontStyle.Regular)
                CellaGriglia.Style.ForeColor = Color.Black
            Else
                If SIDPostazione.ToString = GUID_POSTAZIONE_CARICO.ToString Then
                    CellaGriglia.Value = ""
                    CellaGriglia.Style.Font = FontCella(FontStyle.Bold)
                    CellaGriglia.Style.ForeColor = Color.Green
                Else
                    CellaGriglia.Value = My.Resources.Scarico
                    CellaGriglia.Style.Font = FontCella(FontStyle.Bold)
                    CellaGriglia.Style.ForeColor = Color.Red
                End If
            End If

            CellaGriglia = GrigliaDatiVB.Item(GrigliaDatiVB.Columns("DescrizionePiano").Index, IndiceRigaInserita)
            If SIDArea.ToString <> GUID_SISTEMA.ToString Then
                CellaGriglia.Value = DescrizionePiano
                CellaGriglia.Style.Font = FontCella(FontStyle.Regular)
                CellaGriglia.Style.ForeColor = Color.Black
            Else
                If SIDPostazione.ToString = GUID_POSTAZIONE_CARICO.ToString Then
                    CellaGriglia.Value = ""
                    CellaGriglia.Style.Font = FontCella(FontStyle.Bold)
                    CellaGriglia.Style.ForeColor = Color.Green
                Else
                    CellaGriglia.Value = My.Resources.Scarico
                    CellaGriglia.Style.Font = FontCella(FontStyle.Bold)
                    CellaGriglia.Style.ForeColor = Color.Red
                End If
            End If

            CellaGriglia = GrigliaDatiVB.Item(GrigliaDatiVB.Columns("DescrizioneRoom").Index, IndiceRigaInserita)
            If SIDArea.ToString <> GUID_SISTEMA.ToString Then
                CellaGriglia.Value = DescrizioneRoom
                CellaGriglia.Style.Font = FontCella(FontStyle.Regular)
                CellaGriglia.Style.ForeColor = Color.Black
            Else
                If SIDPostazione.ToString = GUID_POSTAZIONE_CARICO.ToString Then
                    CellaGriglia.Value = ""
                    CellaGriglia.Style.Font = FontCella(FontStyle.Bold)
                    CellaGriglia.Style.ForeColor = Color.Green
                Else
                    CellaGriglia.Value = My.Resources.Scarico
                    CellaGriglia.Style.Font = FontCella(FontStyle.Bold)
                    CellaGriglia.Style.ForeColor = Color.Red
                End If
            End If

            CellaGriglia = GrigliaDatiVB.Item(GrigliaDatiVB.Columns("DescrizionePostazione").Index, IndiceRigaInserita)
            If SIDArea.ToString <> GUID_SISTEMA.ToString Then
                CellaGriglia.Value = DescrizionePostazione
                CellaGriglia.Style.Font = FontCella(FontStyle.Regular)
                CellaGriglia.Style.ForeColor = Color.Black
            Else
                If SIDPostazione.ToString = GUID_POSTAZIONE_CARICO.ToString Then
                    CellaGriglia.Value = ""
                    CellaGriglia.Style.Font = FontCella(FontStyle.Bold)
                    CellaGriglia.Style.ForeColor = Color.Green
                Else
                    CellaGriglia.Value = My.Resources.Scarico
                    CellaGriglia.Style.Font = FontCella(FontStyle.Bold)
                    CellaGriglia.Style.ForeColor = Color.Red
                End If
            End If

            CellaGriglia = GrigliaDatiVB.Item(GrigliaDatiVB.Columns("PostazioneTelefono").Index, IndiceRigaInserita)
            ' Phone and e-mail have no Guid rule and are written as read.
            CellaGriglia.Value = Telefono

            CellaGriglia = GrigliaDatiVB.Item(GrigliaDatiVB.Columns("PostazioneEMail").Index, IndiceRigaInserita)
            CellaGriglia.Value = EMail

            CellaGriglia = GrigliaDatiVB.Item(GrigliaDatiVB.Columns("DescrizioneTipoHardware").Index, IndiceRigaInserita)
            ' Type, producer and model all depend on SIDTipoHardware. A GUID_SISTEMA reference
            ' leaves all three blank, and the cell keeps the column's default style.
            If SIDTipoHardware <> GUID_SISTEMA Then
                CellaGriglia.Value = DescrizioneTipoHardware
                CellaGriglia.Style.Font = FontCella(FontStyle.Regular)
                CellaGriglia.Style.ForeColor = Color.Black
            Else
                CellaGriglia.Value = ""
            End If

            CellaGriglia = GrigliaDatiVB.Item(GrigliaDatiVB.Columns("DescrizioneProduttore").Index, IndiceRigaInserita)
            If SIDTipoHardware <> GUID_SISTEMA Then
                CellaGriglia.Value = DescrizioneProduttore
                CellaGriglia.Style.Font = FontCella(FontStyle.Regular)
                CellaGriglia.Style.ForeColor = Color.Black
            Else
                CellaGriglia.Value = ""
            End If

            CellaGriglia = GrigliaDatiVB.Item(GrigliaDatiVB.Columns("DescrizioneModello").Index, IndiceRigaInserita)
            If SIDTipoHardware <> GUID_SISTEMA Then
                CellaGriglia.Value = DescrizioneModello
                CellaGriglia.Style.Font = FontCella(FontStyle.Regular)
                CellaGriglia.Style.ForeColor = Color.Black
            Else
                CellaGriglia.Value = ""
            End If

            CellaGriglia = GrigliaDatiVB.Item(GrigliaDatiVB.Columns("DescrizioneCentroCosto").Index, IndiceRigaInserita)
            ' The cost centre and both sub-levels depend only on SIDCentroCosto. A GUID_SISTEMA
            ' cost centre blanks all three, whatever the sub-level descriptions hold.
            If SIDCentroCosto <> GUID_SISTEMA Then
                CellaGriglia.Value = DescrizioneCentroCosto
                CellaGriglia.Style.Font = FontCella(FontStyle.Regular)
                CellaGriglia.Style.ForeColor = Color.Black
            Else
                CellaGriglia.Value = ""
            End If

            CellaGriglia = GrigliaDatiVB.Item(GrigliaDatiVB.Columns("DescrizioneCentroSubCosto").Index, IndiceRigaInserita)
            If SIDCentroCosto <> GUID_SISTEMA Then
                CellaGriglia.Value = DescrizioneCentroSubCosto
                CellaGriglia.Style.Font = FontCella(FontStyle.Regular)
                CellaGriglia.Style.ForeColor = Color.Black
            Else
                CellaGriglia.Value = ""
            End If

            CellaGriglia = GrigliaDatiVB.Item(GrigliaDatiVB.Columns("DescrizioneCentroSubSubCosto").Index, IndiceRigaInserita)
            If SIDCentroCosto <> GUID_SISTEMA Then
                CellaGriglia.Value = DescrizioneCentroSubSubCosto
                CellaGriglia.Style.Font = FontCella(FontStyle.Regular)
                CellaGriglia.Style.ForeColor = Color.Black
            Else
                CellaGriglia.Value = ""
            End If

            CellaGriglia = GrigliaDatiVB.Item(GrigliaDatiVB.Columns("DescrizioneContratto").Index, IndiceRigaInserita)
            ' From here on each description has its own Guid. For example, a GUID_SISTEMA contract
            ' blanks only the contract cell.
            If SIDContratto <> GUID_SISTEMA Then
                CellaGriglia.Value = DescrizioneContratto
                CellaGriglia.Style.Font = FontCella(FontStyle.Regular)
                CellaGriglia.Style.ForeColor = Color.Black
            Else
                CellaGriglia.Value = ""
            End If

            CellaGriglia = GrigliaDatiVB.Item(GrigliaDatiVB.Columns("DescrizionePriorità").Index, IndiceRigaInserita)
            If SIDPriorità <> GUID_SISTEMA Then
                CellaGriglia.Value = DescrizionePriorità
                CellaGriglia.Style.Font = FontCella(FontStyle.Regular)
                CellaGriglia.Style.ForeColor = Color.Black
            Else
                CellaGriglia.Value = ""
            End If

            CellaGriglia = GrigliaDatiVB.Item(GrigliaDatiVB.Columns("DescrizioneCopertura").Index, IndiceRigaInserita)
            If SIDCopertura <> GUID_SISTEMA Then
                CellaGriglia.Value = DescrizioneCopertura
                CellaGriglia.Style.Font = FontCella(FontStyle.Regular)
                CellaGriglia.Style.ForeColor = Color.Black
            Else
                CellaGriglia.Value = ""
            End If

            CellaGriglia = GrigliaDatiVB.Item(GrigliaDatiVB.Columns("DescrizioneFornitore").Index, IndiceRigaInserita)
            If SIDFornitore <> GUID_SISTEMA Then
                CellaGriglia.Value = DescrizioneFornitore
                CellaGriglia.Style.Font = FontCella(FontStyle.Regular)
                CellaGriglia.Style.ForeColor = Color.Black
            Else
                CellaGriglia.Value = ""
            End If

            CellaGriglia = GrigliaDatiVB.Item(GrigliaDatiVB.Columns("DescrizioneGruppoSupporto").Index, IndiceRigaInserita)
            If SIDGruppoSupporto <> GUID_SISTEMA Then
                CellaGriglia.Value = DescrizioneGruppoSupporto
                CellaGriglia.Style.Font = FontCella(FontStyle.Regular)
                CellaGriglia.Style.ForeColor = Color.Black
            Else
                CellaGriglia.Value = ""
            End If

            CellaGriglia = GrigliaDatiVB.Item(GrigliaDatiVB.Columns("NumeroBolla").Index, IndiceRigaInserita)
            ' The document number is written as read, whether or not it is empty.
            CellaGriglia.Value = NumeroBolla

            ' A DATA_DUMMY date leaves the cell unassigned, so the grid shows an empty cell
            ' instead of the marker date.
            If Not DataBolla = DATA_DUMMY Then
                CellaGriglia = GrigliaDatiVB.Item(GrigliaDatiVB.Columns("DataBolla").Index, IndiceRigaInserita)
                CellaGriglia.Value = DataBolla
            End If

            ' The same rule applies to the warranty start date. DurataGaranziaMesi below is
            ' written even when this date is absent, so a row can show a duration with no start
            ' date.
            If Not DataDecorrenzaGaranzia = DATA_DUMMY Then
                CellaGriglia = GrigliaDatiVB.Item(GrigliaDatiVB.Columns("DataDecorrenzaGaranzia").Index, IndiceRigaInserita)
                CellaGriglia.Value = DataDecorrenzaGaranzia
            End If

            CellaGriglia = GrigliaDatiVB.Item(GrigliaDatiVB.Columns("DurataGaranziaMesi").Index, IndiceRigaInserita)
            ' The Byte value goes into a column whose value type is Integer.
            CellaGriglia.Value = DurataGaranziaMesi

            CellaGriglia = GrigliaDatiVB.Item(GrigliaDatiVB.Columns("DescrizioneHardware").Index, IndiceRigaInserita)
            CellaGriglia.Value = DescrizioneHardware

            ' The flags are stored as 1 or 0 in columns whose value type is Boolean.
            CellaGriglia = GrigliaDatiVB.Item(GrigliaDatiVB.Columns("AttivaAggiornamentoAutomatico").Index, IndiceRigaInserita)
            If AttivaAggiornamentoAutomatico Then
                CellaGriglia.Value = 1
            Else
                CellaGriglia.Value = 0
            End If

            CellaGriglia = GrigliaDatiVB.Item(GrigliaDatiVB.Columns("AttivaAssistenzaHardware").Index, IndiceRigaInserita)
            If AttivaAssistenzaHardware Then
                CellaGriglia.Value = 1
            Else
                CellaGriglia.Value = 0
            End If

            CellaGriglia = GrigliaDatiVB.Item(GrigliaDatiVB.Columns("NomeNetBIOS").Index, IndiceRigaInserita)
            CellaGriglia.Value = NomeNetBIOS

            CellaGriglia = GrigliaDatiVB.Item(GrigliaDatiVB.Columns("LoginUtente").Index, IndiceRigaInserita)
            CellaGriglia.Value = LoginUtente

            CellaGriglia = GrigliaDatiVB.Item(GrigliaDatiVB.Columns("NomeUtente").Index, IndiceRigaInserita)
            CellaGriglia.Value = NomeUtente

            CellaGriglia = GrigliaDatiVB.Item(GrigliaDatiVB.Columns("DominioWorkgroup").Index, IndiceRigaInserita)
            CellaGriglia.Value = DominioWorkgroup

            CellaGriglia = GrigliaDatiVB.Item(GrigliaDatiVB.Columns("NomeSistemaOperativo").Index, IndiceRigaInserita)
            CellaGriglia.Value = NomeSistemaOperativo

            CellaGriglia = GrigliaDatiVB.Item(GrigliaDatiVB.Columns("VersioneSistemaOperativo").Index, IndiceRigaInserita)
            CellaGriglia.Value = VersioneSistemaOperativo

            CellaGriglia = GrigliaDatiVB.Item(GrigliaDatiVB.Columns("ServicePackSistemaOperativo").Index, IndiceRigaInserita)
            CellaGriglia.Value = ServicePackSistemaOperativo

            CellaGriglia = GrigliaDatiVB.Item(GrigliaDatiVB.Columns("LinguaSistemaOperativo").Index, IndiceRigaInserita)
            CellaGriglia.Value = LinguaSistemaOperativo

            ' The Long byte count is written unchanged.
            CellaGriglia = GrigliaDatiVB.Item(GrigliaDatiVB.Columns("RAM").Index, IndiceRigaInserita)
            CellaGriglia.Value = RAM

            CellaGriglia = GrigliaDatiVB.Item(GrigliaDatiVB.Columns("TipoCPU").Index, IndiceRigaInserita)
            CellaGriglia.Value = TipoCPU

            CellaGriglia = GrigliaDatiVB.Item(GrigliaDatiVB.Columns("NumeroCPU").Index, IndiceRigaInserita)
            CellaGriglia.Value = NumeroCPU

            CellaGriglia = GrigliaDatiVB.Item(GrigliaDatiVB.Columns("VelocitàCPU").Index, IndiceRigaInserita)
            CellaGriglia.Value = VelocitàCPU

            CellaGriglia = GrigliaDatiVB.Item(GrigliaDatiVB.Columns("IndirizzoMAC").Index, IndiceRigaInserita)
            CellaGriglia.Value = IndirizzoMAC

            CellaGriglia = GrigliaDatiVB.Item(GrigliaDatiVB.Columns("IndirizzoIP").Index, IndiceRigaInserita)
            CellaGriglia.Value = IndirizzoIP

            CellaGriglia = GrigliaDatiVB.Item(GrigliaDatiVB.Columns("Matricola").Index, IndiceRigaInserita)
            CellaGriglia.Value = Matricola

            CellaGriglia = GrigliaDatiVB.Item(GrigliaDatiVB.Columns("SerialNumber").Index, IndiceRigaInserita)
            CellaGriglia.Value = SerialNumber

            CellaGriglia = GrigliaDatiVB.Item(GrigliaDatiVB.Columns("VersioneBIOS").Index, IndiceRigaInserita)
            CellaGriglia.Value = VersioneBIOS

            ' DataBIOS follows the same DATA_DUMMY rule as the other two dates.
            If Not DataBIOS = DATA_DUMMY Then
                CellaGriglia = GrigliaDatiVB.Item(GrigliaDatiVB.Columns("DataBIOS").Index, IndiceRigaInserita)
                CellaGriglia.Value = DataBIOS
            End If
            CellaGriglia = GrigliaDatiVB.Item(GrigliaDatiVB.Columns("PasswordBIOS").Index, IndiceRigaInserita)
            CellaGriglia.Value = PasswordBIOS

            CellaGriglia = GrigliaDatiVB.Item(GrigliaDatiVB.Columns("Note").Index, IndiceRigaInserita)
            ' After this line CellaGriglia is the Note cell of the new row, so its OwningRow.Index
            ' below equals IndiceRigaInserita.
            CellaGriglia.Value = Note

            ' Columns are resized only while the new row falls inside the visible area. For
            ' example, with the first displayed row at 0 and 20 rows visible, rows 0 to 20 trigger
            ' a resize and later rows do not. This avoids a full resize for every row; the final
            ' resize happens once after loading ends.
            If CellaGriglia.OwningRow.Index <= GrigliaDatiVB.FirstDisplayedScrollingRowIndex + GrigliaDatiVB.DisplayedRowCount(False) Then
                ' While the first screenful is filling, each new row triggers a resize. The
                ' columns therefore fit the rows the user can see before loading ends.
                GrigliaDatiVB.AutoResizeColumns()
            End If

        End If

    End Sub

    ''' <summary>
    ''' Handles the form's Load event, which runs the first time the form is shown.
    ''' </summary>
    Private Sub FormElencoEsportaOrganizzazioneEreditato250_Load(
            ByVal sender As System.Object,
            ByVal e As System.EventArgs
        ) Handles MyBase.Load

        ' When ShowNoDialogConDati first shows the form, this runs after Text has already been set
        ' from the caller's title.
        GlobalizzaControlli()

    End Sub

    ''' <summary>
    ''' Sets the window title from the localized resources.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        ' If the caller's title is empty, or ShowNoDialogConDati was never called,
        ' TitoloFinestra_internal is empty and the resource title is used.
        If TitoloFinestra_internal = "" Then
            ' This replaces the pending-reading text set before Show. The loading titles replace
            ' it again later.
            Text = My.Resources.Export_organizzazione
        End If
    End Sub

End Class
