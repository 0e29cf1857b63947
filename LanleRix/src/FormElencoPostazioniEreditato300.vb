' Lists workstation records in a grid inside a child window. The rows come from a count query and
' a row query that the caller supplies. ShowNoDialogConDati stores the connection data, the two
' queries and the caller's progress bar. It runs the count query to size that bar, then shows the
' window. CaricaTabellaPostazioniAsincrona rebuilds the columns from the TabellaPostazioni layout,
' runs the row query asynchronously while pumping window messages, and adds one grid row per
' record. Each record passes through the shared per-row fields (SIDOrganizzazione through
' NotePostazione), which the rendering code and the context-menu actions all read. Those actions
' therefore call LeggiRigaTabellaPostazioni first, to reload the selected row into the fields.
' Column visibility and order are persisted through TabellaPostazioni, and named layouts are kept
' as registry subkeys under the current user.
Imports LanleRix.ModuliComuni
Imports LanleRix.VariabiliGlobali
Imports LanleRix.Forms.FormGenerico
Imports LanleRix.FunzioniTabelle
Imports LanleRix.IconeHardware
Imports LanleRix.ModuloFunzioniStringa
Imports LanleRix.StoredProcedures.SP
Imports LanleRix.StoredProcedures.TipiDato
Imports LanleRix.ImageControls
Imports LanleRix.Struttura
Imports System.String
Imports System.Windows.Forms.Form
Imports System.Windows.Forms.DataGridView
Imports System.Data.SqlClient
Imports System.Version
Imports LanleRix.StoredProcedures
Imports LanleRix.StoredProcedures.ConfigurazioneLanleRix
Imports Microsoft.Win32
Imports LanleRix.LayoutTabelle310.TabellaPostazioni
Imports LanleRix.ModuloInizio
Imports LanleRix.Forms


Partial Public Class FormElencoPostazioniEreditato300

#Region " Parametri "


    ''' <summary>
    ''' Guard for InizializzaControllo. The first call sets it to True, so the helper objects and
    ''' the configuration are built once per form instance, and later calls with other arguments
    ''' leave them as they are.
    ''' </summary>
    Private SwControlloInizializzato_internal As Boolean = False

    ''' <summary>
    ''' Helper objects created by InizializzaControllo with the connection timeout.
    ''' ModuliComuni_internal does the XML exports and the administrator check. Icone_internal
    ''' supplies the images for the image-and-text cells.
    ''' </summary>
    Private LogiXSP_internal As SP
    Private Icone_internal As Icone
    Private ModuliComuni_internal As ModuliComuni.ModuliComuni
    ''' <summary>
    ''' Configuration read once from the database in InizializzaControllo. It is used only to open
    ''' the column management dialog.
    ''' </summary>
    Private ConfigurazioneLanleRix_internal As ConfigurazioneLanleRix = Nothing

    ''' <summary>
    ''' Title passed to ShowNoDialogConDati. After a load it becomes the window text, with the row
    ''' count appended. It is also the name used when the query is saved or mailed.
    ''' </summary>
    Private TitoloFinestra_internal As String = ""

    ''' <summary>
    ''' Count and row queries as passed to ShowNoDialogConDati. The fallback strings are never
    ''' assigned in this class, so they stay empty and are only forwarded when the query is saved to
    ''' XML.
    ''' </summary>
    Private StringaCountSQL_internal As String = ""
    Private StringaCountSQLFallBackPrimoLivello_internal As String = ""
    Private StringaCountSQLFallBackSecondoLivello_internal As String = ""
    Private StringaQuerySQL_internal As String = ""
    Private StringaQuerySQLFallBackPrimoLivello_internal As String = ""
    Private StringaQuerySQLFallBackSecondoLivello_internal As String = ""


    ''' <summary>
    ''' Structure-tree window handed in by the caller. The find, move and delete actions use it to
    ''' show the workstation in the tree, or to start the transfer or deletion there.
    ''' </summary>
    Private PuntatoreAsset As Asset

    ''' <summary>
    ''' Shared per-row buffer. The row read loop or LeggiRigaTabellaPostazioni fills it;
    ''' AggiungiRigaTabellaPostazioni and the menu handlers consume it. The values always describe
    ''' the last record read, so any code that acts on the selected row must reload that row first,
    ''' otherwise it works on whichever record was read last.
    ''' </summary>
    Private SIDOrganizzazione As Guid
    Private DescrizioneOrganizzazione As String

    Private SIDArea As Guid
    Private DescrizioneArea As String

    Private SIDSito As Guid
    Private DescrizioneSito As String

    Private SIDBuilding As Guid
    Private DescrizioneBuilding As String

    Private SIDPiano As Guid
    Private DescrizionePiano As String

    Private SIDRoom As Guid
    Private DescrizioneRoom As String

    Private SIDPostazione As Guid
    Private DescrizionePostazione As String

    ''' <summary>
    ''' Falls back to "---\---" when column 8 of the query cannot be read as a string, for example
    ''' when the login lookup yields NULL.
    ''' </summary>
    Private LoginOperatoreModifica As String
    Private DataModifica As Date

    Private UtenteDominioAssociato As String

    Private EMail As String
    Private Telefono As String
    Private NotePostazione As String

    ''' <summary>
    ''' Column objects for the grid header. AggiungiTestataTabellaPostazioni replaces all of them
    ''' with new instances each time it runs, so these initial instances are only placeholders until
    ''' the first header build.
    ''' </summary>
    Private ColonnaDescrizioneOrganizzazione As New DataGridViewImageAndTextColumn

    Private ColonnaDescrizioneArea As New DataGridViewImageAndTextColumn

    Private ColonnaDescrizioneSito As New DataGridViewImageAndTextColumn

    Private ColonnaDescrizioneBuilding As New DataGridViewImageAndTextColumn

    Private ColonnaDescrizionePiano As New DataGridViewImageAndTextColumn

    Private ColonnaDescrizioneRoom As New DataGridViewImageAndTextColumn

    Private ColonnaDescrizionePostazione As New DataGridViewImageAndTextColumn

    Private ColonnaLoginOperatoreModifica As New DataGridViewTextBoxColumn

    Private ColonnaDataModifica As New DataGridViewTextBoxColumn

    Private ColonnaUtenteDominio As New DataGridViewTextBoxColumn

    Private ColonnaTelefono As New DataGridViewTextBoxColumn

    Private ColonnaEMail As New DataGridViewTextBoxColumn

    Private ColonnaNotePostazione As New DataGridViewTextBoxColumn

    ''' <summary>
    ''' Progress bar owned by the caller and received ByRef. Loading, closing and the multi-row
    ''' transfer dialog all write to it, so other code can change its state between calls.
    ''' </summary>
    Private ProgressBarCaricamentoDati As ProgressBar

    ''' <summary>
    ''' Row total from the count query. The read loop reapplies it to the shared bar on every row,
    ''' so the bar's maximum matches this form's count while rows arrive. It stays 0 when the count
    ''' query returns no row.
    ''' </summary>
    Private ProgressBarMaximumSalvato As Integer = 0

    ''' <summary>
    ''' When True, a load that ends with exactly one row opens that row's detail form; any other row
    ''' count closes this window. CaricaTabellaPostazioniAsincrona clears it after its first use, so
    ''' refreshes and layout reloads don't repeat this.
    ''' </summary>
    Private SwMostraSchedaAutomatica As Boolean = False

    ''' <summary>
    ''' Set by EseguiClosing. The wait loop and the row loop test it so they stop pumping messages
    ''' and stop reading once the user closes the window.
    ''' </summary>
    Private SwRichiestaChiusuraForm As Boolean = False
    ''' <summary>
    ''' Set by LeggiRigaTabellaPostazioni when the connection or the query fails. Callers test it
    ''' right after the call and abandon the action, because the shared row fields then hold stale
    ''' values.
    ''' </summary>
    Private SwErroreLetturaRiga As Boolean = False

    ''' <summary>
    ''' Column layout model: order, header text, name and visibility per column. ShowNoDialogConDati
    ''' recreates it. The header builder, the row renderers and the column and layout handlers all
    ''' read it or write it back.
    ''' </summary>
    Private TabellaPostazioniInterno As TabellaPostazioni

#End Region




#Region " Metodi per la gestione della finestra 'ElencoPostazioni' "

    ''' <summary>
    ''' Builds the per-instance helpers on the first call only. It records the query type, server,
    ''' database and timeout, and reads the application configuration from the database.
    ''' ShowNoDialogConDati calls it and then overwrites server, database and timeout anyway, so a
    ''' reused form still points at the latest arguments.
    ''' </summary>
    Private Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short)

        If (Not SwControlloInizializzato_internal) Then

            SwControlloInizializzato_internal = True

            TipoQuerySQL_internal = TipoQuerySQL.ELENCO_POSTAZIONI

            NomeServer_internal = NomeServer
            NomeDataBase_internal = NomeDatabase

            ' Keeps the connection timeout in h. Every SP instance, every description lookup and
            ' every detail form opened here receives h.
            h = ConnectionTimeOut

            LogiXSP_internal = New SP(ConnectionTimeOut)
            Icone_internal = New Icone
            ModuliComuni_internal = New ModuliComuni.ModuliComuni(ConnectionTimeOut)
            ' This configuration read is a synchronous database call made on the first
            ' initialisation. Its result is kept only for the column management dialog.
            ConfigurazioneLanleRix_internal = LogiXSP_internal.LX002_DatabaseLeggiConfigurazioneApplicazioneVirtuale(NomeServer, NomeDatabase)
        End If
    End Sub


    ''' <summary>
    ''' Prepares the form and shows it without reading the rows; CaricaTabellaPostazioniAsincrona
    ''' fills the grid. Returns True when the count query ran and the window was shown. Returns
    ''' False after showing a message when opening the connection, starting the count or ending it
    ''' fails, or when a row load is already running on this form.
    ''' </summary>
    Public Function ShowNoDialogConDati(ByVal Server As String, ByVal DataBase As String, ByVal ConnTimeOut As Short, ByVal StringaCount As String, ByVal StringaQuery As String, ByRef ProgressBarCaricamento As ProgressBar, ByVal Titolo As String, ByRef PuntaAsset As Asset, ByVal SwMostraSchedaAutomaticamenteSeUnicaRiga As Boolean) As Boolean

        InizializzaControllo(Server, DataBase, ConnTimeOut)

        ' Refuses while CaricaTabellaPostazioniAsincrona holds the loading flag, because
        ' reassigning the queries and the layout model mid-load would change what the running loop
        ' renders.
        If (Not SwCaricamentoGrigliaDatiInEsecuzione_internal) Then

            Dim MessaggioErroreAsincrono As String = ""
            Dim SwErroreAsincrono As Boolean = False

            ' Starts False by default. It is set only when EndExecuteReader of the count query
            ' fails, and it stops the reader from being used.
            Dim SwErroreConValoreCount As Boolean


            ' Overwritten on every call, even though InizializzaControllo may already have stored
            ' other values, so the latest server and database always win.
            NomeServer_internal = Server
            NomeDataBase_internal = DataBase
            h = ConnTimeOut

            SwMostraSchedaAutomatica = SwMostraSchedaAutomaticamenteSeUnicaRiga

            Dim SPLocale As New SP(h)

            ' Reduced database version. It is passed on to the detail form, to the transfer log
            ' form and to the query export routines.
            VersioneDatabase_internal = SPLocale.VersioneRidottaDatabase(NomeServer_internal, NomeDataBase_internal)

            ' A new layout model on each call. The next header build reads column order and
            ' visibility from this instance.
            TabellaPostazioniInterno = New TabellaPostazioni

            StringaCountSQL_internal = StringaCount
            StringaQuerySQL_internal = StringaQuery
            SwQuerySQLCollegata_internal = True

            ' Only the reference is kept. Loading, closing and the transfer dialog later write to
            ' the same bar the caller owns.
            ProgressBarCaricamentoDati = ProgressBarCaricamento
            TitoloFinestra_internal = Titolo

            PuntatoreAsset = PuntaAsset

            ' Uses the asynchronous connection string because the count command below runs with
            ' BeginExecuteReader on this connection.
            Dim connessione As New SqlConnection(SPLocale.StringaConnessioneAsincrona(NomeServer_internal, NomeDataBase_internal))

            Try

                connessione.Open()

            Catch ex As Exception

                SwErroreAsincrono = True
                MessaggioErroreAsincrono = ex.Message

            End Try

            If (Not SwErroreAsincrono) Then

                ' The count command keeps the default SqlCommand timeout, unlike the row command,
                ' which sets no timeout at all.
                Dim comando As SqlCommand = New SqlCommand(StringaCountSQL_internal, connessione)

                Dim risultatoAsincrono As IAsyncResult

                Try

                    risultatoAsincrono = comando.BeginExecuteReader

                Catch ex As Exception

                    SwErroreAsincrono = True

                    MessaggioErroreAsincrono = ex.Message

                End Try

                If (Not SwErroreAsincrono) Then

                    ' Busy-waits for the count query while DoEvents keeps the window responsive.
                    ' User input is processed during the wait, and the loading flag is not set yet
                    ' at this point.
                    Application.DoEvents()

                    Do While (Not risultatoAsincrono.IsCompleted)
                        Application.DoEvents()
                    Loop

                    Dim DataReaderAsincrono As SqlDataReader

                    Try

                        ' EndExecuteReader is where a server-side error in the count query
                        ' surfaces. It is recorded in its own flag so the reader is never touched
                        ' after a failure.
                        DataReaderAsincrono = comando.EndExecuteReader(risultatoAsincrono)

                    Catch ex As Exception

                        SwErroreConValoreCount = True
                        MessaggioErroreAsincrono = ex.Message

                    End Try

                    If (Not SwErroreConValoreCount) Then

                        With DataReaderAsincrono

                            Dim ValoreCount As Long

                            If (.HasRows) Then

                                .Read()

                                ' The count query's first column must be a SQL int, because
                                ' GetInt32 does not convert other types. For example, a count of
                                ' 250 sets the bar maximum and the saved maximum to 250.
                                ValoreCount = .GetInt32(0)

                                ProgressBarCaricamentoDati.Maximum = ValoreCount
                                ProgressBarMaximumSalvato = ValoreCount

                            Else

                                ' With no row returned, the bar maximum becomes 0 and ValoreCount,
                                ' still at its default of 0, is saved. In the read loop the
                                ' condition NumeroPostazione <= 0 is then never met, so the bar
                                ' value and the elapsed time in the title are not updated while
                                ' rows are read.
                                ProgressBarCaricamentoDati.Maximum = 0
                                ProgressBarMaximumSalvato = ValoreCount

                            End If

                            ' The reader is closed before the connection below, because a
                            ' connection with an open reader cannot run further commands.
                            .Close()

                        End With

                    End If

                End If

                connessione.Close()

            End If

            ' A failed open, BeginExecuteReader or EndExecuteReader makes this call return False
            ' and show the stored message.
            If (Not SwErroreAsincrono) And (Not SwErroreConValoreCount) Then

                ' Non-modal Show, so the caller continues right after this returns and the row
                ' load runs separately.
                Show()

                Return True

            Else

                MsgBox(MessaggioErroreAsincrono, MsgBoxStyle.Critical, My.Resources.Attenzione)

                Return False

            End If

        Else

            MsgBox(My.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, MsgBoxStyle.Critical, My.Resources.Attenzione)

            Return False

        End If
    End Function

    ''' <summary>
    ''' Runs the base load logic, then marks the window with its MDI child type through Tag. It
    ''' sizes the window and turns on full-row multi-selection and user column reordering on the
    ''' grid. Full-row selection matters because the menu handlers work through SelectedRows.
    ''' </summary>
    Public Overrides Sub EseguiLoad()

        MyBase.EseguiLoad()

        Tag = TipoMDIChild.ELENCO_POSTAZIONI

        CalcolaDimensioniInizialiFinestra()

        ' Abilita la visibilità della griglia postazioni.

        GrigliaDatiVB.Visible = True

        ' Dimensionamento della griglia dei dati

        With GrigliaDatiVB
            ' The context menu holds every row and layout action. Its Opening handler relabels the
            ' move item and reloads the layout submenus each time it opens.
            .ContextMenuStrip = ContextMenuStripPostazioni

            .AllowUserToOrderColumns = True

            ' Abilita la multiselezione sulla griglia
            .MultiSelect = True
            ' Abilita la selezione mediante evidenziazione dell'intera riga
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect

            ' Inizializzazione del numero righe della tabella postazioni

            .Rows.Clear()
        End With
    End Sub

    ''' <summary>
    ''' Raises SwRichiestaChiusuraForm so the wait loop and the row loop in
    ''' CaricaTabellaPostazioniAsincrona stop at their next check. It also resets and hides the
    ''' shared progress bar, which the load would otherwise leave visible in the caller's window.
    ''' </summary>
    Public Overrides Sub EseguiClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)

        MyBase.EseguiClosing(sender, e)

        SwRichiestaChiusuraForm = True

        ProgressBarCaricamentoDati.Value = 0
        ProgressBarCaricamentoDati.Visible = False

    End Sub


    ''' <summary>
    ''' Full reload of the grid. It clears rows, rebuilds the header from the layout model, runs the
    ''' row query asynchronously and renders each record through AggiungiRigaTabellaPostazioni. At
    ''' the end it resizes the columns and sets the window title with the count. Refresh, column
    ''' management, layout apply and multi-row transfer all call it again. A second call while one
    ''' is running only shows the busy message.
    ''' </summary>
    Public Overrides Sub CaricaTabellaPostazioniAsincrona()

        ' Created up front, but used only when the auto-open flag is set and the load ends with a
        ' single row.
        Dim PostazioneDetail As New FormModificaPostazione300

        Dim PuntaOggPostazione As StoredProcedures.PuntatoreOggettoPostazione
        Dim NumeroPostazione As Long

        Dim SPLocale As New SP(h)
        Dim Tempo As New Stopwatch

        Dim TempoCaricamentoGridView As String = ""

        If (Not SwCaricamentoGrigliaDatiInEsecuzione_internal) Then

            Dim MessaggioErroreAsincrono As String = ""
            Dim SwErroreAsincrono As Boolean = False

            Dim SwErroreConValoreCount As Boolean

            ' Held for the whole load, including waits where DoEvents lets the user trigger
            ' refresh or layout actions. Those re-entrant calls then see the flag and refuse. It
            ' is cleared at the end whatever the outcome, because every error path below still
            ' reaches that line.
            SwCaricamentoGrigliaDatiInEsecuzione_internal = True


            ' Pulitura della griglia

            GrigliaDatiVB.Rows.Clear()


            ' Generazione della testata

            AggiungiTestataTabellaPostazioni()


            ' Query al database

            Dim DataReaderAsincrono As SqlDataReader

            ' A fresh asynchronous connection per load, closed after the rows are read or after an
            ' error in starting the command.
            Dim connessioneAsincrona As SqlConnection = New SqlConnection(SPLocale.StringaConnessioneAsincrona(NomeServer_internal, NomeDataBase_internal))

            Try

                connessioneAsincrona.Open()

            Catch ex As Exception

                SwErroreAsincrono = True
                MessaggioErroreAsincrono = ex.Message
                ' Unlike ShowNoDialogConDati, the open error is shown at once here, and the method
                ' then skips straight to clearing the loading flag.
                MsgBox(MessaggioErroreAsincrono, MsgBoxStyle.Critical, My.Resources.Attenzione)

            End Try

            If (Not SwErroreAsincrono) Then

                Dim comandoAsincrono As SqlCommand = New SqlCommand(StringaQuerySQL_internal, connessioneAsincrona)

                ' A CommandTimeout of 0 means no timeout, so a slow query is waited for
                ' indefinitely. Closing the window ends the wait loop and closes the connection,
                ' but the command is not cancelled explicitly.
                comandoAsincrono.CommandTimeout = 0

                Dim risultatoAsincrono As IAsyncResult

                Try

                    risultatoAsincrono = comandoAsincrono.BeginExecuteReader

                Catch ex As Exception

                    SwErroreAsincrono = True

                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)

                End Try

                If (Not SwErroreAsincrono) Then

                    Application.DoEvents()

                    Text = My.Resources.Elenco_postazioni & " - " & My.Resources.Caricamento_in_corso

                    ' One stopwatch times both the wait for the query and the row reading, so the
                    ' elapsed time in the title keeps counting across both phases.
                    Tempo.Start()

                    ' Waits until the query completes or the user closes the window. DoEvents is
                    ' called only inside the branch below, so between those ticks the loop spins
                    ' without processing messages.
                    Do While (Not risultatoAsincrono.IsCompleted And Not SwRichiestaChiusuraForm)

                        ' The title and message pump run only when ElapsedMilliseconds is an exact
                        ' multiple of 500 at the moment of the test. For example, at 1500 ms the
                        ' title shows 00:01. If the loop never samples exactly 500, 1000 and so
                        ' on, no update happens, and several passes within the same millisecond
                        ' repeat it.
                        If Tempo.ElapsedMilliseconds Mod 500 = 0 Then
                            ' Right("00" & n, 2) pads to two digits: 7 gives "007" and then "07",
                            ' while 12 gives "0012" and then "12". Elapsed.Minutes is only the
                            ' minutes part, 0 to 59, so after one hour 1 h 05 min displays as
                            ' 05:xx.
                            TempoCaricamentoGridView = Microsoft.VisualBasic.Right("00" & Tempo.Elapsed.Minutes, 2)
                            TempoCaricamentoGridView &= ":" & Microsoft.VisualBasic.Right("00" & Tempo.Elapsed.Seconds, 2)
                            Text = My.Resources.Elenco_postazioni & " - " & My.Resources.Caricamento_in_corso & " (" & TempoCaricamentoGridView & ")"
                            Application.DoEvents()
                        End If

                    Loop

                    ' If the window was closed during the wait, EndExecuteReader is skipped and
                    ' the method goes straight to closing the connection.
                    If Not SwRichiestaChiusuraForm Then

                        Try

                            ' Query errors that arise on the server show up here and are kept in
                            ' the flag reused from the count path, then reported at the Else
                            ' below.
                            DataReaderAsincrono = comandoAsincrono.EndExecuteReader(risultatoAsincrono)

                        Catch ex As Exception

                            SwErroreConValoreCount = True
                            MessaggioErroreAsincrono = ex.Message

                        End Try

                        If (Not SwErroreConValoreCount) Then

                            With DataReaderAsincrono

                                ' With an empty result the grid keeps only its header, the row
                                ' count stays 0, and the title ends with a count of 0.
                                If (.HasRows) Then

                                    NumeroPostazione = 0
                                    ProgressBarCaricamentoDati.Visible = True
                                    ProgressBarCaricamentoDati.Value = NumeroPostazione

                                    Try
                                        ' And, not AndAlso, so Read is evaluated on every pass
                                        ' even once a close is requested. The flag only stops the
                                        ' loop after that extra Read. An exception from any reader
                                        ' call or from rendering jumps to the Catch, which keeps
                                        ' the rows already added and shows the message.
                                        Do While .Read() And Not SwRichiestaChiusuraForm

                                            ' Pumps messages on rows 0, 30, 60 and so on, so the
                                            ' window repaints and can receive the close request
                                            ' without paying for DoEvents on every row.
                                            If NumeroPostazione Mod 30 = 0 Then Application.DoEvents()

                                            If Not SwRichiestaChiusuraForm Then

                                                ' The saved count is written back to the shared bar
                                                ' on each row, so its maximum matches this load even
                                                ' if another user of the bar changed it during the
                                                ' DoEvents above.
                                                ProgressBarCaricamentoDati.Maximum = ProgressBarMaximumSalvato

                                                ProgressBarCaricamentoDati.Visible = True

                                            End If

                                            ' The row query must return fourteen columns in this
                                            ' order: six location GUIDs, the workstation GUID,
                                            ' description, modifier login, modification date,
                                            ' domain user, e-mail, phone and notes. This is the
                                            ' same order as the SELECT in
                                            ' LeggiRigaTabellaPostazioni. GetGuid, GetString and
                                            ' GetDateTime throw on NULL; only the login and the
                                            ' domain user have fallbacks.
                                            SIDOrganizzazione = .GetGuid(0)
                                            SIDArea = .GetGuid(1)
                                            SIDSito = .GetGuid(2)
                                            SIDBuilding = .GetGuid(3)
                                            SIDPiano = .GetGuid(4)
                                            SIDRoom = .GetGuid(5)
                                            SIDPostazione = .GetGuid(6)
                                            DescrizionePostazione = Strings.Trim(.GetString(7))

                                            Try
                                                LoginOperatoreModifica = Strings.Trim(.GetString(8))
                                            Catch ex As Exception
                                                LoginOperatoreModifica = "---\---"
                                            End Try
                                            DataModifica = .GetDateTime(9)
                                            Try
                                                UtenteDominioAssociato = Strings.Trim(.GetString(10))
                                            Catch ex As Exception
                                                UtenteDominioAssociato = ""
                                            End Try
                                            EMail = Strings.Trim(.GetString(11))
                                            Telefono = Strings.Trim(.GetString(12))
                                            NotePostazione = Strings.Trim(.GetString(13))

                                            ' Renders the fields just read into a new grid row.
                                            ' The row's Tag keeps the two GUIDs that later
                                            ' identify the row.
                                            AggiungiRigaTabellaPostazioni()

                                            NumeroPostazione += 1

                                            ' The bar is advanced only while the counter has not
                                            ' passed the count. For example, if the count said 100
                                            ' and 105 rows arrive, rows 101 to 105 leave the bar
                                            ' at 100 and the title time unchanged until the final
                                            ' title is set.
                                            If Not SwRichiestaChiusuraForm AndAlso NumeroPostazione <= ProgressBarCaricamentoDati.Maximum Then

                                                ProgressBarCaricamentoDati.Value = NumeroPostazione

                                                TempoCaricamentoGridView = Microsoft.VisualBasic.Right("00" & Tempo.Elapsed.Minutes, 2)
                                                TempoCaricamentoGridView &= ":" & Microsoft.VisualBasic.Right("00" & Tempo.Elapsed.Seconds, 2)

                                                Text = My.Resources.Elenco_postazioni & " - " & My.Resources.Caricamento_in_corso & " (" & TempoCaricamentoGridView & ")"

                                            End If

                                        Loop

                                    Catch ex As Exception

                                        MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)

                                    End Try

                                End If

                                ' The reader is closed even after a rendering error, because the
                                ' Catch above ends inside the With block.
                                .Close()

                            End With

                        Else

                            MsgBox(MessaggioErroreAsincrono, MsgBoxStyle.Critical, My.Resources.Attenzione)

                        End If

                    End If

                End If

                ' Runs on every path that opened the connection, including a close request or a
                ' failed EndExecuteReader.
                connessioneAsincrona.Close()

                If Not SwRichiestaChiusuraForm Then

                    ' A final resize over all rows, since AggiungiRigaTabellaPostazioni resizes
                    ' only while new rows fall inside the visible area.
                    GrigliaDatiVB.AutoResizeColumns()

                    ' The final title is the caller's title plus the row count, for example Title
                    ' (42 elements), using the lowercased resource word. It is skipped when the
                    ' window is closing.
                    Text = TitoloFinestra_internal & " (" & NumeroPostazione & " " & My.Resources.Elementi.ToLower & ")"

                    ProgressBarCaricamentoDati.Visible = False

                End If

                Tempo.Stop()

                ' The single-row case opens the detail form for the first selected row. Zero or
                ' several rows close this window and then show the not-found message. The flag is
                ' cleared right after, so later reloads never repeat this branch.
                If SwMostraSchedaAutomatica Then

                    ' Caricamento scheda postazione

                    If GrigliaDatiVB.Rows.Count = 1 Then

                        Application.DoEvents()

                        PuntaOggPostazione = GrigliaDatiVB.SelectedRows(0).Tag

                        PostazioneDetail.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, h, VersioneDatabase_internal, PuntaOggPostazione.SIDOrganizzazione, PuntaOggPostazione.SIDPostazione, GrigliaDatiVB, Me)

                    Else

                        Close()
                        MsgBox(My.Resources.La_postazione_selezionata_non_esiste, MsgBoxStyle.Exclamation, My.Resources.Attenzione)

                    End If

                    SwMostraSchedaAutomatica = False

                End If

            End If

            ' Released here on every path that set it, so a later refresh or layout apply can
            ' start a new load.
            SwCaricamentoGrigliaDatiInEsecuzione_internal = False

        Else

            MsgBox(My.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, MsgBoxStyle.Critical, My.Resources.Attenzione)

        End If
    End Sub


    ''' <summary>
    ''' Rebuilds all grid columns from the layout model. It walks the positions PRIMA_COLONNA to
    ''' ULTIMA_COLONNA and adds the column found at each position, so the grid order equals the
    ''' saved order. Hidden columns are still added, only with Visible False. Positions without a
    ''' column are skipped. Each column's Tag gets its column index and its Name the uppercased
    ''' column name.
    ''' </summary>
    Public Overrides Sub AggiungiTestataTabellaPostazioni()

        ColonnaDescrizioneOrganizzazione = New DataGridViewImageAndTextColumn
        ColonnaDescrizioneArea = New DataGridViewImageAndTextColumn
        ColonnaDescrizioneSito = New DataGridViewImageAndTextColumn
        ColonnaDescrizioneBuilding = New DataGridViewImageAndTextColumn
        ColonnaDescrizionePiano = New DataGridViewImageAndTextColumn
        ColonnaDescrizioneRoom = New DataGridViewImageAndTextColumn
        ColonnaDescrizionePostazione = New DataGridViewImageAndTextColumn
        ColonnaLoginOperatoreModifica = New DataGridViewTextBoxColumn
        ColonnaDataModifica = New DataGridViewTextBoxColumn
        ColonnaUtenteDominio = New DataGridViewTextBoxColumn
        ColonnaTelefono = New DataGridViewTextBoxColumn
        ColonnaEMail = New DataGridViewTextBoxColumn
        ColonnaNotePostazione = New DataGridViewTextBoxColumn
        ' The old columns are cleared after the new objects are created. Any rows present lose
        ' their cells, which is why every caller reloads the rows afterwards.
        GrigliaDatiVB.Columns.Clear()

        With TabellaPostazioniInterno

            Dim NumeroColonne As Integer

            For NumeroColonne = .PRIMA_COLONNA To .ULTIMA_COLONNA

                ' A position may have no column assigned, for example when the stored order leaves
                ' gaps, and such positions add nothing.
                If Not .ColonnaPerOrdine(NumeroColonne) Is Nothing Then

                    Select Case .ColonnaPerOrdine(NumeroColonne).IndiceColonna

                        Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_ORGANIZZAZIONE

                            ' The Tag carries the column's enum index. The Name, uppercased below,
                            ' is the key that the row renderers and ColonnaPerNome use to find the
                            ' column again.
                            ColonnaDescrizioneOrganizzazione.Tag = .ColonnaPerOrdine(NumeroColonne).IndiceColonna
                            ColonnaDescrizioneOrganizzazione.ValueType = "".GetType
                            ColonnaDescrizioneOrganizzazione.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaDescrizioneOrganizzazione.DefaultCellStyle.Format = ""
                            ColonnaDescrizioneOrganizzazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaDescrizioneOrganizzazione.HeaderText = .ColonnaPerOrdine(NumeroColonne).IntestazioneColonna
                            ' Uppercased so that the lookups in AggiungiRigaTabellaPostazioni and
                            ' LeggiRigaTabellaPostazioni, which also apply UCase to NomeColonna,
                            ' find the same column.
                            ColonnaDescrizioneOrganizzazione.Name = UCase(.ColonnaPerOrdine(NumeroColonne).NomeColonna)
                            ColonnaDescrizioneOrganizzazione.Visible = .ColonnaPerOrdine(NumeroColonne).SwMostraColonna
                            ' NotSet leaves sizing to the grid, and Automatic sort lets a header
                            ' click sort the rows, which also reorders which row SelectedRows(0)
                            ' refers to.
                            ColonnaDescrizioneOrganizzazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaDescrizioneOrganizzazione.SortMode = DataGridViewColumnSortMode.Automatic

                            ' Columns are added in layout order. DisplayIndex therefore starts
                            ' equal to that order, and
                            ' EseguiGrigliaDatiVBColumnDisplayIndexChanged writes any later drag
                            ' back to the model.
                            GrigliaDatiVB.Columns.Add(ColonnaDescrizioneOrganizzazione)

                        Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_AREA

                            ColonnaDescrizioneArea.Tag = .ColonnaPerOrdine(NumeroColonne).IndiceColonna
                            ColonnaDescrizioneArea.ValueType = "".GetType
                            ColonnaDescrizioneArea.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaDescrizioneArea.DefaultCellStyle.Format = ""
                            ColonnaDescrizioneArea.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaDescrizioneArea.HeaderText = .ColonnaPerOrdine(NumeroColonne).IntestazioneColonna
                            ColonnaDescrizioneArea.Name = UCase(.ColonnaPerOrdine(NumeroColonne).NomeColonna)
                            ColonnaDescrizioneArea.Visible = .ColonnaPerOrdine(NumeroColonne).SwMostraColonna
                            ColonnaDescrizioneArea.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaDescrizioneArea.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaDescrizioneArea)

                        Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_SITO

                            ColonnaDescrizioneSito.Tag = .ColonnaPerOrdine(NumeroColonne).IndiceColonna
                            ColonnaDescrizioneSito.ValueType = "".GetType
                            ColonnaDescrizioneSito.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaDescrizioneSito.DefaultCellStyle.Format = ""
                            ColonnaDescrizioneSito.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaDescrizioneSito.HeaderText = .ColonnaPerOrdine(NumeroColonne).IntestazioneColonna
                            ColonnaDescrizioneSito.Name = UCase(.ColonnaPerOrdine(NumeroColonne).NomeColonna)
                            ColonnaDescrizioneSito.Visible = .ColonnaPerOrdine(NumeroColonne).SwMostraColonna
                            ColonnaDescrizioneSito.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaDescrizioneSito.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaDescrizioneSito)

                        Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_BUILDING

                            ColonnaDescrizioneBuilding.Tag = .ColonnaPerOrdine(NumeroColonne).IndiceColonna
                            ColonnaDescrizioneBuilding.ValueType = "".GetType
                            ColonnaDescrizioneBuilding.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaDescrizioneBuilding.DefaultCellStyle.Format = ""
                            ColonnaDescrizioneBuilding.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaDescrizioneBuilding.HeaderText = .ColonnaPerOrdine(NumeroColonne).IntestazioneColonna
                            ColonnaDescrizioneBuilding.Name = UCase(.ColonnaPerOrdine(NumeroColonne).NomeColonna)
                            ColonnaDescrizioneBuilding.Visible = .ColonnaPerOrdine(NumeroColonne).SwMostraColonna
                            ColonnaDescrizioneBuilding.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaDescrizioneBuilding.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaDescrizioneBuilding)

                        Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_PIANO

                            ColonnaDescrizionePiano.Tag = .ColonnaPerOrdine(NumeroColonne).IndiceColonna
                            ColonnaDescrizionePiano.ValueType = "".GetType
                            ColonnaDescrizionePiano.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaDescrizionePiano.DefaultCellStyle.Format = ""
                            ColonnaDescrizionePiano.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaDescrizionePiano.HeaderText = .ColonnaPerOrdine(NumeroColonne).IntestazioneColonna
                            ColonnaDescrizionePiano.Name = UCase(.ColonnaPerOrdine(NumeroColonne).NomeColonna)
                            ColonnaDescrizionePiano.Visible = .ColonnaPerOrdine(NumeroColonne).SwMostraColonna
                            ColonnaDescrizionePiano.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaDescrizionePiano.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaDescrizionePiano)

                        Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_ROOM

                            ColonnaDescrizioneRoom.Tag = .ColonnaPerOrdine(NumeroColonne).IndiceColonna
                            ColonnaDescrizioneRoom.ValueType = "".GetType
                            ColonnaDescrizioneRoom.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaDescrizioneRoom.DefaultCellStyle.Format = ""
                            ColonnaDescrizioneRoom.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaDescrizioneRoom.HeaderText = .ColonnaPerOrdine(NumeroColonne).IntestazioneColonna
                            ColonnaDescrizioneRoom.Name = UCase(.ColonnaPerOrdine(NumeroColonne).NomeColonna)
                            ColonnaDescrizioneRoom.Visible = .ColonnaPerOrdine(NumeroColonne).SwMostraColonna
                            ColonnaDescrizioneRoom.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaDescrizioneRoom.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaDescrizioneRoom)

                        Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_POSTAZIONE

                            ColonnaDescrizionePostazione.Tag = .ColonnaPerOrdine(NumeroColonne).IndiceColonna
                            ColonnaDescrizionePostazione.ValueType = "".GetType
                            ColonnaDescrizionePostazione.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaDescrizionePostazione.DefaultCellStyle.Format = ""
                            ColonnaDescrizionePostazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaDescrizionePostazione.HeaderText = .ColonnaPerOrdine(NumeroColonne).IntestazioneColonna
                            ColonnaDescrizionePostazione.Name = UCase(.ColonnaPerOrdine(NumeroColonne).NomeColonna)
                            ColonnaDescrizionePostazione.Visible = .ColonnaPerOrdine(NumeroColonne).SwMostraColonna
                            ColonnaDescrizionePostazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaDescrizionePostazione.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaDescrizionePostazione)

                        ' From here on the columns are plain text columns. The renderers put raw
                        ' field values in them instead of image-and-text content.
                        Case IndiceColonnaTabellaPostazioni.LOGIN_OPERATORE_MODIFICA

                            ColonnaLoginOperatoreModifica.Tag = .ColonnaPerOrdine(NumeroColonne).IndiceColonna
                            ColonnaLoginOperatoreModifica.ValueType = "".GetType
                            ColonnaLoginOperatoreModifica.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaLoginOperatoreModifica.DefaultCellStyle.Format = ""
                            ColonnaLoginOperatoreModifica.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaLoginOperatoreModifica.HeaderText = .ColonnaPerOrdine(NumeroColonne).IntestazioneColonna
                            ColonnaLoginOperatoreModifica.Name = UCase(.ColonnaPerOrdine(NumeroColonne).NomeColonna)
                            ColonnaLoginOperatoreModifica.Visible = .ColonnaPerOrdine(NumeroColonne).SwMostraColonna
                            ColonnaLoginOperatoreModifica.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaLoginOperatoreModifica.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaLoginOperatoreModifica)

                        Case IndiceColonnaTabellaPostazioni.DATA_MODIFICA

                            ' Set up like the text columns; the row renderers store a Date value
                            ' in its cells, or leave the cell empty for the sentinel date.
                            ColonnaDataModifica.Tag = .ColonnaPerOrdine(NumeroColonne).IndiceColonna
                            ColonnaDataModifica.ValueType = "".GetType
                            ColonnaDataModifica.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaDataModifica.DefaultCellStyle.Format = ""
                            ColonnaDataModifica.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaDataModifica.HeaderText = .ColonnaPerOrdine(NumeroColonne).IntestazioneColonna
                            ColonnaDataModifica.Name = UCase(.ColonnaPerOrdine(NumeroColonne).NomeColonna)
                            ColonnaDataModifica.Visible = .ColonnaPerOrdine(NumeroColonne).SwMostraColonna
                            ColonnaDataModifica.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaDataModifica.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaDataModifica)

                        Case IndiceColonnaTabellaPostazioni.TELEFONO

                            ColonnaTelefono.Tag = .ColonnaPerOrdine(NumeroColonne).IndiceColonna
                            ColonnaTelefono.ValueType = "".GetType
                            ColonnaTelefono.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaTelefono.DefaultCellStyle.Format = ""
                            ColonnaTelefono.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaTelefono.HeaderText = .ColonnaPerOrdine(NumeroColonne).IntestazioneColonna
                            ColonnaTelefono.Name = UCase(.ColonnaPerOrdine(NumeroColonne).NomeColonna)
                            ColonnaTelefono.Visible = .ColonnaPerOrdine(NumeroColonne).SwMostraColonna
                            ColonnaTelefono.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaTelefono.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaTelefono)

                        Case IndiceColonnaTabellaPostazioni.EMAIL

                            ColonnaEMail.Tag = .ColonnaPerOrdine(NumeroColonne).IndiceColonna
                            ColonnaEMail.ValueType = "".GetType
                            ColonnaEMail.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaEMail.DefaultCellStyle.Format = ""
                            ColonnaEMail.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaEMail.HeaderText = .ColonnaPerOrdine(NumeroColonne).IntestazioneColonna
                            ColonnaEMail.Name = UCase(.ColonnaPerOrdine(NumeroColonne).NomeColonna)
                            ColonnaEMail.Visible = .ColonnaPerOrdine(NumeroColonne).SwMostraColonna
                            ColonnaEMail.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaEMail.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaEMail)

                        Case IndiceColonnaTabellaPostazioni.UTENTE_DOMINIO

                            ColonnaUtenteDominio.Tag = .ColonnaPerOrdine(NumeroColonne).IndiceColonna
                            ColonnaUtenteDominio.ValueType = "".GetType
                            ColonnaUtenteDominio.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaUtenteDominio.DefaultCellStyle.Format = ""
                            ColonnaUtenteDominio.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaUtenteDominio.HeaderText = .ColonnaPerOrdine(NumeroColonne).IntestazioneColonna
                            ColonnaUtenteDominio.Name = UCase(.ColonnaPerOrdine(NumeroColonne).NomeColonna)
                            ColonnaUtenteDominio.Visible = .ColonnaPerOrdine(NumeroColonne).SwMostraColonna
                            ColonnaUtenteDominio.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaUtenteDominio.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaUtenteDominio)

                        Case IndiceColonnaTabellaPostazioni.NOTE_POSTAZIONE

                            ColonnaNotePostazione.Tag = .ColonnaPerOrdine(NumeroColonne).IndiceColonna
                            ColonnaNotePostazione.ValueType = "".GetType
                            ColonnaNotePostazione.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ColonnaNotePostazione.DefaultCellStyle.Format = ""
                            ColonnaNotePostazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ColonnaNotePostazione.HeaderText = .ColonnaPerOrdine(NumeroColonne).IntestazioneColonna
                            ColonnaNotePostazione.Name = UCase(.ColonnaPerOrdine(NumeroColonne).NomeColonna)
                            ColonnaNotePostazione.Visible = .ColonnaPerOrdine(NumeroColonne).SwMostraColonna
                            ColonnaNotePostazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ColonnaNotePostazione.SortMode = DataGridViewColumnSortMode.Automatic

                            GrigliaDatiVB.Columns.Add(ColonnaNotePostazione)

                    End Select

                End If

            Next

        End With

    End Sub


    ''' <summary>
    ''' Adds one grid row from the shared per-row fields. Only cells whose column is marked visible
    ''' are filled, so hidden columns keep empty cells. That is why changing visibility is always
    ''' followed by a full reload. The location columns get icon, colour and text through a per-row
    ''' description lookup against the current server and database.
    ''' </summary>
    Private Sub AggiungiRigaTabellaPostazioni()

        Dim Cella As DataGridViewCell
        Dim CellaImageText As DataGridViewImageAndTextCell
        Dim NumeroRiga As Integer
        Dim Valore As String = ""

        ' Rows.Add returns the new row's index, which all the cell lookups below use.
        NumeroRiga = GrigliaDatiVB.Rows.Add()

        ' The row's Tag keeps the organisation and workstation GUIDs. Double-click, the menu
        ' actions, the transfer collection and LeggiRigaTabellaPostazioni use them to find the
        ' record again.
        GrigliaDatiVB.Rows(NumeroRiga).Tag = New StoredProcedures.PuntatoreOggettoPostazione(SIDOrganizzazione, SIDPostazione)

        With TabellaPostazioniInterno

            If .ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_ORGANIZZAZIONE).SwMostraColonna Then

                Valore = ""

                CellaImageText = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_ORGANIZZAZIONE).NomeColonna)).Index, NumeroRiga)

                ' The lookup writes the description into Valore. True gives black text with the
                ' normal icon; False gives red text with the forbidden variant. In both cases the
                ' text is whatever Valore holds afterwards, which stays empty if the lookup did
                ' not write it.
                If FunzioniTabelle.LeggiDescrizioneOrganizzazione(NomeServer_internal, NomeDataBase_internal, Me.h, Valore, SIDOrganizzazione) Then

                    CellaImageText.Style.ForeColor = Color.Black
                    CellaImageText.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ORGANIZZAZIONE)

                Else

                    CellaImageText.Style.ForeColor = Color.Red
                    CellaImageText.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ORGANIZZAZIONE_VIETATA)

                End If

                CellaImageText.Testo = Valore
                CellaImageText.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)

            End If

            If .ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_AREA).SwMostraColonna Then

                Valore = ""

                CellaImageText = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_AREA).NomeColonna)).Index, NumeroRiga)

                ' Three cases, repeated for the site, building, floor, room and workstation
                ' columns. A SIDArea other than GUID_SISTEMA is a real location: look up its
                ' description. A system area on the GUID_POSTAZIONE_CARICO workstation shows the
                ' load label in green bold. Any other system-area row shows the unload label in
                ' red bold. GUIDs are compared through their string forms.
                If SIDArea.ToString <> ModuloInizio.GUID_SISTEMA.ToString Then

                    If FunzioniTabelle.LeggiDescrizioneArea(NomeServer_internal, NomeDataBase_internal, Me.h, Valore, SIDOrganizzazione, SIDArea) Then

                        CellaImageText.Style.ForeColor = Color.Black
                        CellaImageText.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_AREA)

                    Else

                        CellaImageText.Style.ForeColor = Color.Red
                        CellaImageText.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_AREA_VIETATA)

                    End If

                    CellaImageText.Testo = Valore
                    CellaImageText.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)

                ElseIf SIDPostazione.ToString = ModuloInizio.GUID_POSTAZIONE_CARICO.ToString Then

                    CellaImageText.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARICO)
                    CellaImageText.Testo = My.Resources.Carico
                    CellaImageText.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                    CellaImageText.Style.ForeColor = Color.Green

                Else

                    CellaImageText.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SCARICO)
                    CellaImageText.Testo = My.Resources.Scarico
                    CellaImageText.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                    CellaImageText.Style.ForeColor = Color.Red

                End If

            End If

            If .ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_SITO).SwMostraColonna Then

                Valore = ""

                CellaImageText = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_SITO).NomeColonna)).Index, NumeroRiga)

                ' The site, building, floor and room columns decide on SIDArea alone, so a row
                ' with a system area never reaches the lookups for the lower levels.
                If SIDArea.ToString <> ModuloInizio.GUID_SISTEMA.ToString Then

                    ' The lookups take the whole chain of parent GUIDs down to the level being
                    ' described, so each level is resolved within its own organisation and
                    ' parents.
                    If FunzioniTabelle.LeggiDescrizioneSito(NomeServer_internal, NomeDataBase_internal, Me.h, Valore, SIDOrganizzazione, SIDArea, SIDSito) Then

                        CellaImageText.Style.ForeColor = Color.Black
                        CellaImageText.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SITO)

                    Else

                        CellaImageText.Style.ForeColor = Color.Red
                        CellaImageText.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SITO_VIETATO)

                    End If

                    CellaImageText.Testo = Valore
                    CellaImageText.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)

                ElseIf SIDPostazione.ToString = ModuloInizio.GUID_POSTAZIONE_CARICO.ToString Then

                    CellaImageText.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARICO)
                    CellaImageText.Testo = My.Resources.Carico
                    CellaImageText.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                    CellaImageText.Style.ForeColor = Color.Green

                Else

                    CellaImageText.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SCARICO)
                    CellaImageText.Testo = My.Resources.Scarico
                    CellaImageText.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                    CellaImageText.Style.ForeColor = Color.Red

                End If

            End If

            If .ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_BUILDING).SwMostraColonna Then

                Valore = ""

                CellaImageText = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_BUILDING).NomeColonna)).Index, NumeroRiga)

                If SIDArea.ToString <> ModuloInizio.GUID_SISTEMA.ToString Then

                    If FunzioniTabelle.LeggiDescrizioneBuilding(NomeServer_internal, NomeDataBase_internal, Me.h, Valore, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding) Then

                        CellaImageText.Style.ForeColor = Color.Black
                        CellaImageText.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_BUILDING)

                    Else

                        CellaImageText.Style.ForeColor = Color.Red
                        CellaImageText.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_BUILDING_VIETATO)

                    End If

                    CellaImageText.Testo = Valore
                    CellaImageText.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)

                ElseIf SIDPostazione.ToString = ModuloInizio.GUID_POSTAZIONE_CARICO.ToString Then

                    CellaImageText.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARICO)
                    CellaImageText.Testo = My.Resources.Carico
                    CellaImageText.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                    CellaImageText.Style.ForeColor = Color.Green

                Else

                    CellaImageText.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SCARICO)
                    CellaImageText.Testo = My.Resources.Scarico
                    CellaImageText.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                    CellaImageText.Style.ForeColor = Color.Red

                End If

            End If

            If .ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_PIANO).SwMostraColonna Then

                Valore = ""

                CellaImageText = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_PIANO).NomeColonna)).Index, NumeroRiga)

                If SIDArea.ToString <> ModuloInizio.GUID_SISTEMA.ToString Then

                    If FunzioniTabelle.LeggiDescrizionePiano(NomeServer_internal, NomeDataBase_internal, Me.h, Valore, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano) Then

                        CellaImageText.Style.ForeColor = Color.Black
                        CellaImageText.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PIANO)

                    Else

                        CellaImageText.Style.ForeColor = Color.Red
                        CellaImageText.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PIANO_VIETATO)

                    End If

                    CellaImageText.Testo = Valore
                    CellaImageText.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)

                ElseIf SIDPostazione.ToString = ModuloInizio.GUID_POSTAZIONE_CARICO.ToString Then

                    CellaImageText.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARICO)
                    CellaImageText.Testo = My.Resources.Carico
                    CellaImageText.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                    CellaImageText.Style.ForeColor = Color.Green

                Else

                    CellaImageText.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SCARICO)
                    CellaImageText.Testo = My.Resources.Scarico
                    CellaImageText.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                    CellaImageText.Style.ForeColor = Color.Red

                End If

            End If

            If .ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_ROOM).SwMostraColonna Then

                Valore = ""

                CellaImageText = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_ROOM).NomeColonna)).Index, NumeroRiga)

                If SIDArea.ToString <> ModuloInizio.GUID_SISTEMA.ToString Then

                    If FunzioniTabelle.LeggiDescrizioneRoom(NomeServer_internal, NomeDataBase_internal, Me.h, Valore, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom) Then

                        CellaImageText.Style.ForeColor = Color.Black
                        CellaImageText.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ROOM)

                    Else

                        CellaImageText.Style.ForeColor = Color.Red
                        CellaImageText.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ROOM_VIETATA)

                    End If

                    CellaImageText.Testo = Valore
                    CellaImageText.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)

                ElseIf SIDPostazione.ToString = ModuloInizio.GUID_POSTAZIONE_CARICO.ToString Then

                    CellaImageText.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARICO)
                    CellaImageText.Testo = My.Resources.Carico
                    CellaImageText.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                    CellaImageText.Style.ForeColor = Color.Green

                Else

                    CellaImageText.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SCARICO)
                    CellaImageText.Testo = My.Resources.Scarico
                    CellaImageText.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                    CellaImageText.Style.ForeColor = Color.Red

                End If

            End If

            If .ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_POSTAZIONE).SwMostraColonna Then

                Valore = ""

                CellaImageText = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_POSTAZIONE).NomeColonna)).Index, NumeroRiga)

                ' The workstation column shows DescrizionePostazione from the query directly, with
                ' no database lookup and therefore no forbidden icon.
                If SIDArea.ToString <> ModuloInizio.GUID_SISTEMA.ToString Then

                    CellaImageText.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_POSTAZIONE)
                    CellaImageText.Testo = DescrizionePostazione
                    CellaImageText.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    CellaImageText.Style.ForeColor = Color.Black

                ElseIf SIDPostazione.ToString = ModuloInizio.GUID_POSTAZIONE_CARICO.ToString Then

                    CellaImageText.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARICO)
                    CellaImageText.Testo = My.Resources.Carico
                    CellaImageText.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                    CellaImageText.Style.ForeColor = Color.Green

                Else

                    CellaImageText.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SCARICO)
                    CellaImageText.Testo = My.Resources.Scarico
                    CellaImageText.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                    CellaImageText.Style.ForeColor = Color.Red

                End If

            End If

            If .ColonnaPerIndice(IndiceColonnaTabellaPostazioni.LOGIN_OPERATORE_MODIFICA).SwMostraColonna Then

                Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.LOGIN_OPERATORE_MODIFICA).NomeColonna)).Index, NumeroRiga)

                Cella.Value = LoginOperatoreModifica

            End If

            If .ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DATA_MODIFICA).SwMostraColonna Then

                ' DATA_DUMMY works as a "no date" sentinel: when the date equals it, the cell is
                ' left empty rather than showing that value.
                If DataModifica <> ModuloInizio.DATA_DUMMY Then

                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DATA_MODIFICA).NomeColonna)).Index, NumeroRiga)

                    Cella.Value = DataModifica

                End If

            End If

            If .ColonnaPerIndice(IndiceColonnaTabellaPostazioni.TELEFONO).SwMostraColonna Then

                Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.TELEFONO).NomeColonna)).Index, NumeroRiga)

                Cella.Value = Telefono

            End If

            If .ColonnaPerIndice(IndiceColonnaTabellaPostazioni.EMAIL).SwMostraColonna Then

                Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.EMAIL).NomeColonna).Index, NumeroRiga)

                Cella.Value = EMail

            End If

            If .ColonnaPerIndice(IndiceColonnaTabellaPostazioni.UTENTE_DOMINIO).SwMostraColonna Then

                Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.UTENTE_DOMINIO).NomeColonna)).Index, NumeroRiga)

                Cella.Value = UtenteDominioAssociato

            End If

            If .ColonnaPerIndice(IndiceColonnaTabellaPostazioni.NOTE_POSTAZIONE).SwMostraColonna Then

                Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.NOTE_POSTAZIONE).NomeColonna)).Index, NumeroRiga)

                ' Shows the normalised form of the notes. When that differs from the stored text,
                ' the full notes become the cell tooltip, so the original remains visible on
                ' hover. Otherwise the tooltip is cleared, which matters when an existing row is
                ' re-rendered.
                Cella.Value = NormalizzaCampoFreeText(NotePostazione)

                If Cella.Value <> NotePostazione Then
                    Cella.ToolTipText = NotePostazione
                Else
                    Cella.ToolTipText = ""
                End If

            End If

            ' Resizes only while the new row is within the visible area, to keep long loads fast.
            ' For example, with the first displayed row 0 and 20 rows visible, rows 0 to 20
            ' trigger a resize and later rows don't. CaricaTabellaPostazioniAsincrona resizes once
            ' more at the end.
            If NumeroRiga <= GrigliaDatiVB.FirstDisplayedScrollingRowIndex + GrigliaDatiVB.DisplayedRowCount(False) Then
                GrigliaDatiVB.AutoResizeColumns()
            End If

        End With

    End Sub

    ''' <summary>
    ''' Reloads one row from the database by the GUIDs in its Tag and rewrites its visible cells in
    ''' place. The shared fields are left holding that row's data for the caller. A negative index
    ''' does nothing but pump messages. On a database error it raises SwErroreLetturaRiga, shows the
    ''' message and leaves the grid untouched.
    ''' </summary>
    Public Sub LeggiRigaTabellaPostazioni(ByVal NumeroRiga As Integer)

        Dim connessione As SqlConnection
        Dim comando As SqlCommand

        Dim DataReader As SqlDataReader

        Dim MessaggioErrore As String
        Dim ErrorePresente As Boolean

        Dim SPLocale As New SP(h)

        Dim Valore As String
        Dim Cella As DataGridViewCell
        Dim CellaImageText As DataGridViewImageAndTextCell

        SwErroreLetturaRiga = False

        If NumeroRiga >= 0 Then

            With GrigliaDatiVB.Rows(NumeroRiga)

                ' The Tag is read late-bound. It must hold an object with SIDOrganizzazione and
                ' SIDPostazione members, which AggiungiRigaTabellaPostazioni stores.
                SIDOrganizzazione = .Tag.SIDOrganizzazione
                SIDPostazione = .Tag.SIDPostazione

            End With

            ' A plain, synchronous connection, because this single-row read is short and blocks
            ' the window until it finishes.
            connessione = New SqlConnection(SPLocale.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

            Try

                connessione.Open()

            Catch ex As Exception

                ErrorePresente = True
                MessaggioErrore = ex.Message

            End Try

            If Not ErrorePresente Then

                Dim Query As String

                ' Same column order as the main row query, so the reading code below matches the
                ' one in CaricaTabellaPostazioniAsincrona. suser_sname turns stored security
                ' identifiers into login names and gives NULL for unknown ones; that is what the
                ' fallbacks for columns 8 and 10 cover.
                Query = "Select SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding,"
                Query &= " SIDPiano, SIDRoom, SIDPostazione, DescrizionePostazione,"
                Query &= " suser_sname(SIDOperatoreModifica) as LoginOperatoreModifica,"
                Query &= " DataModifica, suser_sname(SIDUtenteDominioAssociato), EMail, Telefono, NotePostazione"
                Query &= " from Postazioni"
                Query &= " where SIDOrganizzazione = @SIDOrganizzazione"
                Query &= "   and SIDPostazione = @SIDPostazione"

                ' The two identifiers are sent as parameters, not concatenated into the text.
                comando = New SqlCommand(Query, connessione)
                comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                comando.Parameters.AddWithValue("@SIDPostazione", SIDPostazione)

                Try

                    DataReader = comando.ExecuteReader

                Catch ex As Exception

                    ErrorePresente = True
                    MessaggioErrore = ex.Message

                End Try

                If Not ErrorePresente Then

                    With DataReader

                        ' When no record matches, for example because it was removed elsewhere,
                        ' only the two identifiers taken from the Tag are current. The grid update
                        ' below still runs with the other fields as they stand.
                        If .HasRows Then

                            .Read()

                            SIDOrganizzazione = .GetGuid(0)
                            SIDArea = .GetGuid(1)
                            SIDSito = .GetGuid(2)
                            SIDBuilding = .GetGuid(3)
                            SIDPiano = .GetGuid(4)
                            SIDRoom = .GetGuid(5)
                            SIDPostazione = .GetGuid(6)
                            DescrizionePostazione = Strings.Trim(.GetString(7))
                            Try
                                LoginOperatoreModifica = Strings.Trim(.GetString(8))
                            Catch ex As Exception
                                LoginOperatoreModifica = "---\---"
                            End Try
                            DataModifica = .GetDateTime(9)
                            Try
                                UtenteDominioAssociato = Strings.Trim(.GetString(10))
                            Catch ex As Exception
                                UtenteDominioAssociato = ""
                            End Try
                            EMail = Strings.Trim(.GetString(11))
                            Telefono = Strings.Trim(.GetString(12))
                            NotePostazione = Strings.Trim(.GetString(13))

                        End If

                        .Close()

                    End With

                End If

                ' Runs whenever the open succeeded, including when ExecuteReader failed, so the
                ' connection is not left open on that error.
                connessione.Close()

            End If

            ' Stops before touching the grid, so a failed read leaves the row as displayed and
            ' callers that test SwErroreLetturaRiga abandon their action.
            If ErrorePresente Then
                SwErroreLetturaRiga = True
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                Exit Sub
            End If

            ' Same rendering rules as AggiungiRigaTabellaPostazioni, applied to an existing row.
            ' The three-way area rule, the sentinel date and the notes tooltip behave identically,
            ' but no column resize is done here.
            With TabellaPostazioniInterno

                If .ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_ORGANIZZAZIONE).SwMostraColonna Then

                    Valore = ""

                    CellaImageText = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_ORGANIZZAZIONE).NomeColonna)).Index, NumeroRiga)

                    If FunzioniTabelle.LeggiDescrizioneOrganizzazione(NomeServer_internal, NomeDataBase_internal, Me.h, Valore, SIDOrganizzazione) Then

                        CellaImageText.Style.ForeColor = Color.Black
                        CellaImageText.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ORGANIZZAZIONE)

                    Else

                        CellaImageText.Style.ForeColor = Color.Red
                        CellaImageText.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ORGANIZZAZIONE_VIETATA)

                    End If

                    CellaImageText.Testo = Valore
                    CellaImageText.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)

                End If

                If .ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_AREA).SwMostraColonna Then

                    Valore = ""

                    CellaImageText = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_AREA).NomeColonna)).Index, NumeroRiga)

                    If SIDArea.ToString <> ModuloInizio.GUID_SISTEMA.ToString Then

                        If FunzioniTabelle.LeggiDescrizioneArea(NomeServer_internal, NomeDataBase_internal, Me.h, Valore, SIDOrganizzazione, SIDArea) Then

                            CellaImageText.Style.ForeColor = Color.Black
                            CellaImageText.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_AREA)

                        Else

                            CellaImageText.Style.ForeColor = Color.Red
                            CellaImageText.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_AREA_VIETATA)

                        End If

                        CellaImageText.Testo = Valore
                        CellaImageText.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)

                    ElseIf SIDPostazione.ToString = ModuloInizio.GUID_POSTAZIONE_CARICO.ToString Then

                        CellaImageText.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARICO)
                        CellaImageText.Testo = My.Resources.Carico
                        CellaImageText.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaImageText.Style.ForeColor = Color.Green

                    Else

                        CellaImageText.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SCARICO)
                        CellaImageText.Testo = My.Resources.Scarico
                        CellaImageText.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaImageText.Style.ForeColor = Color.Red

                    End If

                End If

                If .ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_SITO).SwMostraColonna Then

                    Valore = ""

                    CellaImageText = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_SITO).NomeColonna)).Index, NumeroRiga)

                    If SIDArea.ToString <> ModuloInizio.GUID_SISTEMA.ToString Then

                        If FunzioniTabelle.LeggiDescrizioneSito(NomeServer_internal, NomeDataBase_internal, Me.h, Valore, SIDOrganizzazione, SIDArea, SIDSito) Then

                            CellaImageText.Style.ForeColor = Color.Black
                            CellaImageText.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SITO)

                        Else

                            CellaImageText.Style.ForeColor = Color.Red
                            CellaImageText.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SITO_VIETATO)

                        End If

                        CellaImageText.Testo = Valore
                        CellaImageText.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)

                    ElseIf SIDPostazione.ToString = ModuloInizio.GUID_POSTAZIONE_CARICO.ToString Then

                        CellaImageText.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARICO)
                        CellaImageText.Testo = My.Resources.Carico
                        CellaImageText.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaImageText.Style.ForeColor = Color.Green

                    Else

                        CellaImageText.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SCARICO)
                        CellaImageText.Testo = My.Resources.Scarico
                        CellaImageText.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaImageText.Style.ForeColor = Color.Red

                    End If

                End If

                If .ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_BUILDING).SwMostraColonna Then

                    Valore = ""

                    CellaImageText = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_BUILDING).NomeColonna)).Index, NumeroRiga)

                    If SIDArea.ToString <> ModuloInizio.GUID_SISTEMA.ToString Then

                        If FunzioniTabelle.LeggiDescrizioneBuilding(NomeServer_internal, NomeDataBase_internal, Me.h, Valore, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding) Then

                            CellaImageText.Style.ForeColor = Color.Black
                            CellaImageText.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_BUILDING)

                        Else

                            CellaImageText.Style.ForeColor = Color.Red
                            CellaImageText.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_BUILDING_VIETATO)

                        End If

                        CellaImageText.Testo = Valore
                        CellaImageText.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)

                    ElseIf SIDPostazione.ToString = ModuloInizio.GUID_POSTAZIONE_CARICO.ToString Then

                        CellaImageText.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARICO)
                        CellaImageText.Testo = My.Resources.Carico
                        CellaImageText.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaImageText.Style.ForeColor = Color.Green

                    Else

                        CellaImageText.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SCARICO)
                        CellaImageText.Testo = My.Resources.Scarico
                        CellaImageText.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaImageText.Style.ForeColor = Color.Red

                    End If

                End If

                If .ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_PIANO).SwMostraColonna Then

                    Valore = ""

                    CellaImageText = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_PIANO).NomeColonna)).Index, NumeroRiga)

                    If SIDArea.ToString <> ModuloInizio.GUID_SISTEMA.ToString Then

                        If FunzioniTabelle.LeggiDescrizionePiano(NomeServer_internal, NomeDataBase_internal, Me.h, Valore, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano) Then

                            CellaImageText.Style.ForeColor = Color.Black
                            CellaImageText.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PIANO)

                        Else

                            CellaImageText.Style.ForeColor = Color.Red
                            CellaImageText.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PIANO_VIETATO)

                        End If

                        CellaImageText.Testo = Valore
                        CellaImageText.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)

                    ElseIf SIDPostazione.ToString = ModuloInizio.GUID_POSTAZIONE_CARICO.ToString Then

                        CellaImageText.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARICO)
                        CellaImageText.Testo = My.Resources.Carico
                        CellaImageText.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaImageText.Style.ForeColor = Color.Green

                    Else

                        CellaImageText.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SCARICO)
                        CellaImageText.Testo = My.Resources.Scarico
                        CellaImageText.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaImageText.Style.ForeColor = Color.Red

                    End If

                End If

                If .ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_ROOM).SwMostraColonna Then

                    Valore = ""

                    CellaImageText = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_ROOM).NomeColonna)).Index, NumeroRiga)

                    If SIDArea.ToString <> ModuloInizio.GUID_SISTEMA.ToString Then

                        If FunzioniTabelle.LeggiDescrizioneRoom(NomeServer_internal, NomeDataBase_internal, Me.h, Valore, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom) Then

                            CellaImageText.Style.ForeColor = Color.Black
                            CellaImageText.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ROOM)

                        Else

                            CellaImageText.Style.ForeColor = Color.Red
                            CellaImageText.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ROOM_VIETATA)

                        End If

                        CellaImageText.Testo = Valore
                        CellaImageText.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)

                    ElseIf SIDPostazione.ToString = ModuloInizio.GUID_POSTAZIONE_CARICO.ToString Then

                        CellaImageText.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARICO)
                        CellaImageText.Testo = My.Resources.Carico
                        CellaImageText.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaImageText.Style.ForeColor = Color.Green

                    Else

                        CellaImageText.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SCARICO)
                        CellaImageText.Testo = My.Resources.Scarico
                        CellaImageText.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaImageText.Style.ForeColor = Color.Red

                    End If

                End If

                If .ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_POSTAZIONE).SwMostraColonna Then

                    Valore = ""

                    CellaImageText = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_POSTAZIONE).NomeColonna)).Index, NumeroRiga)

                    If SIDArea.ToString <> ModuloInizio.GUID_SISTEMA.ToString Then

                        CellaImageText.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_POSTAZIONE)
                        CellaImageText.Testo = DescrizionePostazione
                        CellaImageText.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        CellaImageText.Style.ForeColor = Color.Black

                    ElseIf SIDPostazione.ToString = ModuloInizio.GUID_POSTAZIONE_CARICO.ToString Then

                        CellaImageText.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARICO)
                        CellaImageText.Testo = My.Resources.Carico
                        CellaImageText.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaImageText.Style.ForeColor = Color.Green

                    Else

                        CellaImageText.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SCARICO)
                        CellaImageText.Testo = My.Resources.Scarico
                        CellaImageText.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaImageText.Style.ForeColor = Color.Red

                    End If

                End If

                If .ColonnaPerIndice(IndiceColonnaTabellaPostazioni.LOGIN_OPERATORE_MODIFICA).SwMostraColonna Then

                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.LOGIN_OPERATORE_MODIFICA).NomeColonna)).Index, NumeroRiga)

                    Cella.Value = LoginOperatoreModifica

                End If

                If .ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DATA_MODIFICA).SwMostraColonna Then

                    If DataModifica <> ModuloInizio.DATA_DUMMY Then

                        Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DATA_MODIFICA).NomeColonna)).Index, NumeroRiga)

                        Cella.Value = DataModifica

                    End If

                End If

                If .ColonnaPerIndice(IndiceColonnaTabellaPostazioni.TELEFONO).SwMostraColonna Then

                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.TELEFONO).NomeColonna)).Index, NumeroRiga)

                    Cella.Value = Telefono

                End If

                If .ColonnaPerIndice(IndiceColonnaTabellaPostazioni.EMAIL).SwMostraColonna Then

                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.EMAIL).NomeColonna).Index, NumeroRiga)

                    Cella.Value = EMail

                End If

                If .ColonnaPerIndice(IndiceColonnaTabellaPostazioni.UTENTE_DOMINIO).SwMostraColonna Then

                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.UTENTE_DOMINIO).NomeColonna)).Index, NumeroRiga)

                    Cella.Value = UtenteDominioAssociato

                End If

                If .ColonnaPerIndice(IndiceColonnaTabellaPostazioni.NOTE_POSTAZIONE).SwMostraColonna Then

                    Cella = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.NOTE_POSTAZIONE).NomeColonna)).Index, NumeroRiga)

                    Cella.Value = NormalizzaCampoFreeText(NotePostazione)

                    If Cella.Value <> NotePostazione Then
                        Cella.ToolTipText = NotePostazione
                    Else
                        Cella.ToolTipText = ""
                    End If

                End If

            End With

        End If

        ' Runs on every path that returns normally, including a negative index, so the rewritten
        ' cells repaint before the caller goes on.
        Application.DoEvents()

    End Sub


    ''' <summary>
    ''' A double-click on a data row opens the detail form for SelectedRows(0), not for e.RowIndex.
    ''' The header row, index -1, is ignored. The grid and this form are handed to the detail form.
    ''' </summary>
    Public Overrides Sub EseguiGrigliaDatiVBCellMouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)

        MyBase.EseguiGrigliaDatiVBCellMouseDoubleClick(sender, e)

        Dim PostazioneDetail As New FormModificaPostazione300

        Dim PuntaOggPostazione As StoredProcedures.PuntatoreOggettoPostazione

        If e.RowIndex >= 0 Then

            PuntaOggPostazione = GrigliaDatiVB.SelectedRows(0).Tag

            PostazioneDetail.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, Me.h, VersioneDatabase_internal, PuntaOggPostazione.SIDOrganizzazione, PuntaOggPostazione.SIDPostazione, GrigliaDatiVB, Me)

        End If

    End Sub


    ''' <summary>
    ''' For a press that falls on no child control of the grid, the actions that need a selected row
    ''' are disabled. Refresh, columns and layout commands stay enabled. The cell handler sets its
    ''' own states for presses on cells.
    ''' </summary>
    Public Overrides Sub EseguiGrigliaDatiVBMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        MyBase.EseguiGrigliaDatiVBMouseDown(sender, e)

        Dim PuntoRispettoAllaGriglia As Point

        PuntoRispettoAllaGriglia.X = e.X
        PuntoRispettoAllaGriglia.Y = e.Y

        If GrigliaDatiVB.GetChildAtPoint(PuntoRispettoAllaGriglia) Is Nothing Then

            MenuStripPostazioniProprietà.Enabled = False
            MenuStripPostazioniTrova.Enabled = False
            MenuStripPostazioniEsporta.Enabled = False
            MenuStripPostazioniEsportaPostazione.Enabled = False
            MenuStripPostazioniEsportaPostazioneSalva.Enabled = False
            MenuStripPostazioniEsportaPostazioneInviaA.Enabled = False
            MenuStripPostazioniEsportaQuery.Enabled = False
            MenuStripPostazioniEsportaQuerySalva.Enabled = False
            MenuStripPostazioniEsportaQueryInviaA.Enabled = False
            MenuStripPostazioniTrasferisci.Enabled = False
            MenuStripPostazioniAggiorna.Enabled = True
            MenuStripPostazioniColonne.Enabled = True
            MenuStripPostazioniLayout.Enabled = True
            MenuStripPostazioniLayoutSalva.Enabled = True
            MenuStripPostazioniLayoutApplica.Enabled = True
            MenuStripPostazioniLayoutElimina.Enabled = True
            MenuStripPostazioniElimina.Enabled = False

        End If

    End Sub


    ''' <summary>
    ''' A right-click on a row that is not selected clears the selection first, unless Control alone
    ''' is held (Control with Shift still clears). Then it selects the clicked row. Menu items
    ''' follow the selection: exactly one row enables everything, several rows enable move but not
    ''' properties or delete, and a header press behaves like empty space.
    ''' </summary>
    Public Overrides Sub EseguiGrigliaDatiVBCellMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)

        MyBase.EseguiGrigliaDatiVBCellMouseDown(sender, e)

        If e.RowIndex >= 0 Then

            If e.Button = Windows.Forms.MouseButtons.Right Then

                If Not GrigliaDatiVB.Rows(e.RowIndex).Selected Then

                    ' ModifierKeys must equal Keys.Control exactly, so Control combined with
                    ' another modifier does not keep the existing selection.
                    If Control.ModifierKeys <> Keys.Control Then

                        Dim NumeroRiga As Integer

                        For NumeroRiga = 0 To GrigliaDatiVB.Rows.Count - 1

                            GrigliaDatiVB.Rows(NumeroRiga).Selected = False

                        Next

                    End If

                End If

                GrigliaDatiVB.Rows(e.RowIndex).Selected = True

            End If

            ' Example: with three rows selected, move stays enabled for a multi-row transfer,
            ' while properties, find, export and delete are disabled because they act on
            ' SelectedRows(0) alone.
            If GrigliaDatiVB.SelectedRows.Count = 1 Then

                MenuStripPostazioniProprietà.Enabled = True
                MenuStripPostazioniTrova.Enabled = True
                MenuStripPostazioniEsporta.Enabled = True
                MenuStripPostazioniEsportaPostazione.Enabled = True
                MenuStripPostazioniEsportaPostazioneSalva.Enabled = True
                MenuStripPostazioniEsportaPostazioneInviaA.Enabled = True
                MenuStripPostazioniEsportaQuery.Enabled = True
                MenuStripPostazioniEsportaQuerySalva.Enabled = True
                MenuStripPostazioniEsportaQueryInviaA.Enabled = True
                MenuStripPostazioniTrasferisci.Enabled = True
                MenuStripPostazioniAggiorna.Enabled = True
                MenuStripPostazioniColonne.Enabled = True
                MenuStripPostazioniLayout.Enabled = True
                MenuStripPostazioniLayoutSalva.Enabled = True
                MenuStripPostazioniLayoutApplica.Enabled = True
                MenuStripPostazioniLayoutElimina.Enabled = True
                MenuStripPostazioniElimina.Enabled = True

            Else

                MenuStripPostazioniProprietà.Enabled = False
                MenuStripPostazioniTrova.Enabled = False
                MenuStripPostazioniEsporta.Enabled = False
                MenuStripPostazioniEsportaPostazione.Enabled = False
                MenuStripPostazioniEsportaPostazioneSalva.Enabled = False
                MenuStripPostazioniEsportaPostazioneInviaA.Enabled = False
                MenuStripPostazioniEsportaQuery.Enabled = False
                MenuStripPostazioniEsportaQuerySalva.Enabled = False
                MenuStripPostazioniEsportaQueryInviaA.Enabled = False
                MenuStripPostazioniTrasferisci.Enabled = True
                MenuStripPostazioniAggiorna.Enabled = True
                MenuStripPostazioniColonne.Enabled = True
                MenuStripPostazioniLayout.Enabled = True
                MenuStripPostazioniLayoutSalva.Enabled = True
                MenuStripPostazioniLayoutApplica.Enabled = True
                MenuStripPostazioniLayoutElimina.Enabled = True
                MenuStripPostazioniElimina.Enabled = False

            End If

        Else

            MenuStripPostazioniProprietà.Enabled = False
            MenuStripPostazioniTrova.Enabled = False
            MenuStripPostazioniEsporta.Enabled = False
            MenuStripPostazioniEsportaPostazione.Enabled = False
            MenuStripPostazioniEsportaPostazioneSalva.Enabled = False
            MenuStripPostazioniEsportaPostazioneInviaA.Enabled = False
            MenuStripPostazioniEsportaQuery.Enabled = False
            MenuStripPostazioniEsportaQuerySalva.Enabled = False
            MenuStripPostazioniEsportaQueryInviaA.Enabled = False
            MenuStripPostazioniTrasferisci.Enabled = False
            MenuStripPostazioniAggiorna.Enabled = True
            MenuStripPostazioniColonne.Enabled = True
            MenuStripPostazioniLayout.Enabled = True
            MenuStripPostazioniLayoutSalva.Enabled = True
            MenuStripPostazioniLayoutApplica.Enabled = True
            MenuStripPostazioniLayoutElimina.Enabled = True
            MenuStripPostazioniElimina.Enabled = False

        End If
    End Sub

    ''' <summary>
    ''' After a column drag, records every column's current DisplayIndex in the layout model by its
    ''' name. It then writes the order under the empty layout name, the key used when no named
    ''' layout is given, so the next header build keeps the dragged order.
    ''' </summary>
    Public Overrides Sub EseguiGrigliaDatiVBColumnDisplayIndexChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs)

        MyBase.EseguiGrigliaDatiVBColumnDisplayIndexChanged(sender, e)

        Dim NumeroColonna As Integer

        For NumeroColonna = 0 To GrigliaDatiVB.Columns.Count - 1
            TabellaPostazioniInterno.ImpostaOrdineColonnaPerNome(GrigliaDatiVB.Columns(NumeroColonna).Name, GrigliaDatiVB.Columns(NumeroColonna).DisplayIndex)
        Next

        TabellaPostazioniInterno.ScriviChiaveOrdineColonne("")

    End Sub


    ''' <summary>
    ''' Before the menu shows, the move item is relabelled with the selection size. For example,
    ''' three selected rows give the move word, then " 3 ", then the lowercased plural resource; one
    ''' row uses the singular. The layout submenus are then rebuilt.
    ''' </summary>
    Private Sub ContextMenuStripPostazioni_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStripPostazioni.Opening


        If GrigliaDatiVB.RowCount > 0 Then

            If GrigliaDatiVB.SelectedRows.Count > 0 Then

                MenuStripPostazioniTrasferisci.Text = My.Resources.Sposta
                MenuStripPostazioniTrasferisci.Text &= " " & GrigliaDatiVB.SelectedRows.Count & " "
                If GrigliaDatiVB.SelectedRows.Count > 1 Then
                    MenuStripPostazioniTrasferisci.Text &= My.Resources.Postazioni.ToLower
                Else
                    MenuStripPostazioniTrasferisci.Text &= My.Resources.Postazione.ToLower
                End If

            End If
        End If

        CaricaSottomenuLayouts()

    End Sub

    ''' <summary>
    ''' Rebuilds the apply and delete layout submenus from the subkey names under the current user's
    ''' layouts registry key. Each name becomes one item whose click handler receives the name as
    ''' the item text. When the key is missing or has no subkeys, both submenus are disabled.
    ''' </summary>
    Public Overrides Sub CaricaSottomenuLayouts()

        ' Caricamento layout esistenti

        Dim CurrentUserKey As RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo\Tabelle\TabellaPostazioni\Layouts", True)

        If Not CurrentUserKey Is Nothing Then

            Dim NomiLayout() As String = CurrentUserKey.GetSubKeyNames

            If NomiLayout.Length > 0 Then

                MenuStripPostazioniLayoutApplica.Enabled = True
                MenuStripPostazioniLayoutElimina.Enabled = True

                ' Clearing first removes the previous items together with their handlers, so
                ' repeated openings neither duplicate entries nor attach handlers twice to the
                ' same item.
                MenuStripPostazioniLayoutApplica.DropDownItems.Clear()

                For Each NomeLayout In NomiLayout

                    AddHandler CType(MenuStripPostazioniLayoutApplica.DropDownItems.Add(NomeLayout), ToolStripMenuItem).Click, AddressOf MenuLayoutApplica_Click

                Next

                MenuStripPostazioniLayoutElimina.DropDownItems.Clear()

                For Each NomeLayout In NomiLayout

                    AddHandler CType(MenuStripPostazioniLayoutElimina.DropDownItems.Add(NomeLayout), ToolStripMenuItem).Click, AddressOf MenuLayoutElimina_Click

                Next

            Else

                MenuStripPostazioniLayoutApplica.Enabled = False
                MenuStripPostazioniLayoutElimina.Enabled = False

            End If

            CurrentUserKey.Close()

        Else

            MenuStripPostazioniLayoutApplica.Enabled = False
            MenuStripPostazioniLayoutElimina.Enabled = False

        End If

    End Sub

    ''' <summary>
    ''' Asks for a layout name. If a layout with that name already exists, asks for confirmation to
    ''' overwrite it. Then it writes the model's current visibility and column order under that
    ''' name.
    ''' </summary>
    Private Sub MenuStripPostazioniLayoutSalva_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStripPostazioniLayoutSalva.Click

        Dim NomeLayout As String = ""

        Dim SalvaNomeLayout As New FormInserimentoNomeLayout

        If SalvaNomeLayout.ShowDialogConDati(NomeLayout) = DialogResult.OK Then

            Dim MessaggioScrittura As DialogResult

            If TabellaPostazioniInterno.LayoutGiàPresente(NomeLayout) Then

                MessaggioScrittura = MsgBox(My.Resources.Il_layout_specificato_esiste_già_Vuoi_sovrascriverlo, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Attenzione)

            Else

                ' A new name needs no confirmation, so the result is set to Yes and the write
                ' below runs directly.
                MessaggioScrittura = DialogResult.Yes

            End If

            If MessaggioScrittura = Windows.Forms.DialogResult.Yes Then

                TabellaPostazioniInterno.ScriviChiaveMostraColonne(NomeLayout)
                TabellaPostazioniInterno.ScriviChiaveOrdineColonne(NomeLayout)

                MsgBox(My.Resources.Il_layout_specificato_è_stato_salvato, MsgBoxStyle.Information, My.Resources.Attenzione)

            End If

        End If

    End Sub

    Public Sub MenuLayoutApplica_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        ' Late-bound read of the clicked menu item's text, which CaricaSottomenuLayouts set to the
        ' registry subkey name of the layout.
        Dim NomeLayout As String = sender.text

        If MsgBox(My.Resources.Confermi_l_applicazione_di_questo_layout_come_predefinito, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.Yes Then

            ' The grid cells must be refilled for the new columns, so the rows are reloaded. The
            ' load rebuilds the header again before filling. While a load is running the columns
            ' stay, and the load refuses the reload with its message.
            If Not SwCaricamentoGrigliaDatiInEsecuzione_internal Then
                TabellaPostazioniInterno.LeggiChiaveMostraColonne(NomeLayout)
                TabellaPostazioniInterno.LeggiChiaveOrdineColonne(NomeLayout)
                AggiungiTestataTabellaPostazioni()
            End If

            CaricaTabellaPostazioniAsincrona()

        End If

    End Sub

    ''' <summary>
    ''' After confirmation, deletes the named layout's registry subkey and everything below it, then
    ''' rebuilds the submenus so the deleted name disappears. A failure to delete shows the
    ''' exception message and skips the success message and the rebuild.
    ''' </summary>
    Public Sub MenuLayoutElimina_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim NomeLayout As String = sender.text

        Dim LayoutChiave As RegistryKey
        Dim SwErrore As Boolean = False

        If MsgBox(My.Resources.Confermi_l_eliminazione_di_questo_layout, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.Yes Then

            LayoutChiave = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo\Tabelle\TabellaPostazioni\Layouts", True)

            If Not LayoutChiave Is Nothing Then

                Try
                    LayoutChiave.DeleteSubKeyTree(NomeLayout)

                Catch ex As Exception

                    SwErrore = True
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)

                End Try

                LayoutChiave.Close()

            End If

            If Not SwErrore Then

                MsgBox(My.Resources.Il_layout_è_stato_correttamente_eliminato, MsgBoxStyle.Exclamation, My.Resources.Attenzione)

                CaricaSottomenuLayouts()

            End If

        End If

    End Sub


    ''' <summary>
    ''' Opens the detail form for the first selected row. The item is enabled only when exactly one
    ''' row is selected.
    ''' </summary>
    Private Sub MenuStripPostazioniProprietà_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStripPostazioniProprietà.Click

        Dim PostazioneDetail As New FormModificaPostazione300

        Dim PuntaOggPostazione As StoredProcedures.PuntatoreOggettoPostazione
        PuntaOggPostazione = GrigliaDatiVB.SelectedRows(0).Tag

        PostazioneDetail.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, h, VersioneDatabase_internal, PuntaOggPostazione.SIDOrganizzazione, PuntaOggPostazione.SIDPostazione, GrigliaDatiVB, Me)

    End Sub

    ''' <summary>
    ''' Shows the selected workstation in the structure tree. It first reloads the row so the shared
    ''' fields hold its full location chain, opens the structure pane if it is hidden, and checks
    ''' that some root node matches this server and database, ignoring case. Only then does it ask
    ''' the tree window to show the workstation.
    ''' </summary>
    Private Sub MenuStripPostazioniTrova_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStripPostazioniTrova.Click

        Dim PuntoSito As TreeNode

        Dim SwPresente As Boolean = False

        LeggiRigaTabellaPostazioni(GrigliaDatiVB.SelectedRows(0).Index)
        If SwErroreLetturaRiga Then Exit Sub

        Try

            ' Errore se non ci sono rami nell'albero

            PuntoSito = PuntatoreAsset.Albero.Nodes(0)

        Catch ex As Exception

            PuntoSito = Nothing

        End Try

        If Not ModuloInizio.FinestraMDIMain_global.ToolStripButtonStruttura.Checked Then
            ModuloInizio.FinestraMDIMain_global.MostraStrutturaRichiestaDaFinestraMDIClient()
        End If

        PuntatoreAsset.Focus()

        If PuntoSito Is Nothing Then
            MsgBox(My.Resources.Nessuna_connessione_presente, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Exit Sub
        End If

        For Each PuntoSito In PuntatoreAsset.Albero.Nodes
            ' Node Tags are read late-bound for NomeServer and NomeDatabase. Every root node is
            ' checked, and any single match is enough.
            If (UCase(PuntoSito.Tag.NomeServer) = UCase(NomeServer_internal)) And (UCase(PuntoSito.Tag.NomeDatabase) = UCase(NomeDataBase_internal)) Then SwPresente = True
        Next
        If SwPresente Then

            MdiParent.Cursor = Cursors.WaitCursor

            PuntatoreAsset.MostraPostazione(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione)

            MdiParent.Cursor = Cursors.Default

        Else

            MsgBox(My.Resources.Nessuna_connessione_al_server & " [" & NomeServer_internal & "]" & " " & My.Resources.e_al_database & " [" & NomeDataBase_internal & "] " & My.Resources.è_stata_trovata_Impossibile_completare_l_operazione, MsgBoxStyle.Critical, My.Resources.Attenzione)

        End If

    End Sub

    ''' <summary>
    ''' Reloads the row so the shared identifiers are current, then exports that workstation to XML
    ''' through ModuliComuni using its organisation and workstation GUIDs. A failed reload is not
    ''' tested here.
    ''' </summary>
    Private Sub MenuStripPostazioniSalvaPostazione_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStripPostazioniEsportaPostazioneSalva.Click

        LeggiRigaTabellaPostazioni(GrigliaDatiVB.SelectedRows(0).Index)

        ModuliComuni_internal.SalvaOggettoPostazioneXML(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione, SIDPostazione)

    End Sub

    ''' <summary>
    ''' Refused while the process runs with administrator rights, as the message states. Otherwise
    ''' it reloads the row, writes the workstation XML to a file and opens a mail draft with that
    ''' file attached, using COM automation through CreateObject. The draft is displayed, not sent.
    ''' Any COM failure, such as the mail application being absent, is shown with its message.
    ''' </summary>
    Private Sub MenuStripPostazioneInviaPostazioneA_Click(sender As System.Object, e As System.EventArgs) Handles MenuStripPostazioniEsportaPostazioneInviaA.Click

        Dim OggettoOutlook, NuovaMail As Object
        Dim NomeFileAllegato As String = ""
        Dim VersioneOutlook As Short

        If ModuliComuni_internal.IsAdministrator Then

            MsgBox(My.Resources.Impossibile_aprire_Outlook_quando_LanleRix_Console_è_in_esecuzione_con_privilegi_amministrativi, MsgBoxStyle.Exclamation, My.Resources.Attenzione)

            Exit Sub

        End If

        LeggiRigaTabellaPostazioni(GrigliaDatiVB.SelectedRows(0).Index)

        NomeFileAllegato = ModuliComuni_internal.SalvaOggettoPostazioneXMLPerAllegatoMail(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione, SIDPostazione, DescrizionePostazione)

        Try
            ' Apre la sessione di outlook in memoria

            OggettoOutlook = CreateObject("Outlook.application")

            ' versione di outlook

            VersioneOutlook = Val(OggettoOutlook.GetNameSpace("MAPI").Application.Version)

            ' create a new email object

            NuovaMail = OggettoOutlook.createitem(0) 'olMailItem = 0 the type of item to create (mail=0)

            NuovaMail.Subject = My.Resources.Invio_postazione & ": " & DescrizionePostazione

            NuovaMail.Attachments.Add(NomeFileAllegato, 1) 'olByValue = 1 Inserts the attachment in the message body. 

            'sostituire 1 con 5 per mettere fuori del body del messaggio

            NuovaMail.Display

        Catch ex As Exception

            MsgBox(My.Resources.Impossibile_spedire_l_allegato_per_posta_Il_sistema_ha_risposto_con_il_messaggio & " " & ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)

        End Try

    End Sub

    ''' <summary>
    ''' Saves the count and row queries with this form's title through a save dialog. The fallback
    ''' queries are passed empty, and GUID_NULLO fills both identifier arguments.
    ''' </summary>
    Private Sub MenuStripPostazioniSalvaQuery_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStripPostazioniEsportaQuerySalva.Click

        LeggiRigaTabellaPostazioni(GrigliaDatiVB.SelectedRows(0).Index)

        ModuliComuni_internal.SalvaQueryXMLConDialog300(NomeServer_internal, NomeDataBase_internal, VersioneDatabase_internal, TipoQuerySQL.ELENCO_POSTAZIONI, StringaQuerySQL_internal, StringaCountSQL_internal, StringaQuerySQLFallBackPrimoLivello_internal, StringaCountSQLFallBackPrimoLivello_internal, StringaQuerySQLFallBackSecondoLivello_internal, StringaCountSQLFallBackSecondoLivello_internal, "", False, False, ModuloInizio.GUID_NULLO, ModuloInizio.GUID_NULLO, TitoloFinestra_internal, TitoloFinestra_internal)

    End Sub

    ''' <summary>
    ''' Mails the current query as an XML attachment. It runs the same administrator check and the
    ''' same draft creation as the workstation mailing, with the title in the subject.
    ''' </summary>
    Private Sub MenuStripPostazioneInviaQueryA_Click(sender As System.Object, e As System.EventArgs) Handles MenuStripPostazioniEsportaQueryInviaA.Click

        Dim OggettoOutlook, NuovaMail As Object
        Dim NomeFileAllegato As String = ""
        Dim VersioneOutlook As Short

        If ModuliComuni_internal.IsAdministrator Then

            MsgBox(My.Resources.Impossibile_aprire_Outlook_quando_LanleRix_Console_è_in_esecuzione_con_privilegi_amministrativi, MsgBoxStyle.Exclamation, My.Resources.Attenzione)

            Exit Sub

        End If

        LeggiRigaTabellaPostazioni(GrigliaDatiVB.SelectedRows(0).Index)

        NomeFileAllegato = ModuliComuni_internal.SalvaQueryXMLPerAllegatoMail300(NomeServer_internal, NomeDataBase_internal, VersioneDatabase_internal, TipoQuerySQL.ELENCO_POSTAZIONI, StringaQuerySQL_internal, StringaCountSQL_internal, "", False, False, ModuloInizio.GUID_NULLO, ModuloInizio.GUID_NULLO, TitoloFinestra_internal, TitoloFinestra_internal)

        Try
            ' Apre la sessione di outlook in memoria

            OggettoOutlook = CreateObject("Outlook.application")

            ' versione di outlook

            VersioneOutlook = Val(OggettoOutlook.GetNameSpace("MAPI").Application.Version)

            ' create a new email object

            NuovaMail = OggettoOutlook.createitem(0) 'olMailItem = 0 the type of item to create (mail=0)

            NuovaMail.Subject = My.Resources.Invio_query & ": " & TitoloFinestra_internal

            NuovaMail.Attachments.Add(NomeFileAllegato, 1) 'olByValue = 1 Inserts the attachment in the message body. 

            'sostituire 1 con 5 per mettere fuori del body del messaggio

            NuovaMail.Display

        Catch ex As Exception

            MsgBox(My.Resources.Impossibile_spedire_l_allegato_per_posta_Il_sistema_ha_risposto_con_il_messaggio & " " & ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)

        End Try


    End Sub

    ''' <summary>
    ''' Moves the selected workstations. The Tags of the selected rows are collected into a
    ''' SortedList keyed "0", "1" and so on. Note that string keys sort lexically, so "10" comes
    ''' before "2" when the list is enumerated. One row goes through the tree window's transfer.
    ''' Several rows must share one organisation, then get a target chosen in a dialog and are moved
    ''' by the log form.
    ''' </summary>
    Private Sub MenuStripPostazioniTrasferisci_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStripPostazioniTrasferisci.Click

        Dim SwOrganizzazioneMultipla As Boolean = False

        Dim ElencoOrganizzazioni As New FormTrasferimentiPostazioniMultipleSfogliaStruttura
        Dim ElencoPostazioniOrganizzazione As New FormTrasferimentiPostazioniMultipleLog250

        Dim SIDNuovaOrganizzazione, SIDNuovaArea, SIDNuovaSiteLabel, SIDNuovaBuilding, SIDNuovoPiano, SIDNuovoRoom As Guid
        Dim NumeroRiga As Integer
        Dim NumeroPostazioniTrasferibili As Integer
        Dim GruppoPostazioni As Collections.SortedList

        Dim PunPostazione As StoredProcedures.PuntatoreOggettoPostazione

        GruppoPostazioni = New Collections.SortedList

        NumeroPostazioniTrasferibili = GrigliaDatiVB.SelectedRows.Count

        GruppoPostazioni.Clear()

        For NumeroRiga = 0 To NumeroPostazioniTrasferibili - 1

            GruppoPostazioni.Add(NumeroRiga.ToString, GrigliaDatiVB.SelectedRows(NumeroRiga).Tag)

        Next

        ' For a single row, the move runs through the tree window with the full current location
        ' chain. The row is then reloaded, so its cells show the new location without a full
        ' reload.
        If NumeroPostazioniTrasferibili = 1 Then

            LeggiRigaTabellaPostazioni(GrigliaDatiVB.SelectedRows(0).Index)
            If SwErroreLetturaRiga Then Exit Sub

            Application.DoEvents()

            If Not ModuloInizio.FinestraMDIMain_global.ToolStripButtonStruttura.Checked Then
                ModuloInizio.FinestraMDIMain_global.MostraStrutturaRichiestaDaFinestraMDIClient()
            End If

            ModuloInizio.FinestraMDIMain_global.Cursor = Cursors.WaitCursor

            PuntatoreAsset.LanciaTrasferimentoPostazione(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione)

            PuntatoreAsset.Focus()

            ModuloInizio.FinestraMDIMain_global.Cursor = Cursors.Default

            LeggiRigaTabellaPostazioni(GrigliaDatiVB.SelectedRows(0).Index)

        Else

            ' The first collected row sets the organisation that every other selected row must
            ' match. A mismatch only shows the message, because multi-row moves are limited to one
            ' organisation.
            PunPostazione = GruppoPostazioni("0")

            SIDNuovaOrganizzazione = PunPostazione.SIDOrganizzazione

            For NumeroRiga = 0 To GruppoPostazioni.Count - 1

                PunPostazione = GruppoPostazioni(NumeroRiga.ToString)

                If SIDNuovaOrganizzazione <> PunPostazione.SIDOrganizzazione Then

                    SwOrganizzazioneMultipla = True

                End If

            Next

            If SwOrganizzazioneMultipla Then

                MsgBox(My.Resources.Non_è_possibile_eseguire_trasferimenti_multipli_per_postazioni_di_più_organizzazioni_contemporaneamente_Selezionare_postazioni_di_un_unica_organizzazione_e_ripetere_l_operazione, MsgBoxStyle.Critical, My.Resources.Attenzione)

            Else

                ' The dialog returns the target chain ByRef. The move goes ahead only when it has
                ' set SIDNuovoRoom to something other than GUID_NULLO and the user confirms. After
                ' the log form finishes, the whole grid is reloaded.
                ElencoOrganizzazioni.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, h, SIDNuovaOrganizzazione, SIDNuovaArea, SIDNuovaSiteLabel, SIDNuovaBuilding, SIDNuovoPiano, SIDNuovoRoom)

                If SIDNuovoRoom <> ModuloInizio.GUID_NULLO Then

                    If MsgBox(My.Resources.Confermi_il_trasferimento_delle_postazioni, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then

                        ElencoPostazioniOrganizzazione.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, h, VersioneDatabase_internal, GruppoPostazioni, SIDNuovaOrganizzazione, SIDNuovaArea, SIDNuovaSiteLabel, SIDNuovaBuilding, SIDNuovoPiano, SIDNuovoRoom, ProgressBarCaricamentoDati)

                        CaricaTabellaPostazioniAsincrona()

                    End If

                End If

            End If

        End If

    End Sub


    Private Sub MenuStripPostazioniAggiorna_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStripPostazioniAggiorna.Click

        CaricaTabellaPostazioniAsincrona()

    End Sub

    ''' <summary>
    ''' Reloads the selected row and shows the structure pane. It asks the tree window to delete the
    ''' workstation using the full location chain. Only when that reports success is the row removed
    ''' from the grid, with no reload. The item is enabled only with exactly one selected row.
    ''' </summary>
    Private Sub MenuStripPostazioniElimina_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStripPostazioniElimina.Click


        LeggiRigaTabellaPostazioni(GrigliaDatiVB.SelectedRows(0).Index)
        If SwErroreLetturaRiga Then Exit Sub

        Application.DoEvents()

        If Not ModuloInizio.FinestraMDIMain_global.ToolStripButtonStruttura.Checked Then
            ModuloInizio.FinestraMDIMain_global.MostraStrutturaRichiestaDaFinestraMDIClient()
        End If

        ModuloInizio.FinestraMDIMain_global.Cursor = Cursors.WaitCursor

        Dim SwEliminazioneEseguita As Boolean

        SwEliminazioneEseguita = PuntatoreAsset.LanciaEliminaPostazione(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione)

        PuntatoreAsset.Focus()

        ModuloInizio.FinestraMDIMain_global.Cursor = Cursors.Default

        If SwEliminazioneEseguita Then

            GrigliaDatiVB.Rows.Remove(GrigliaDatiVB.SelectedRows(0))

        End If

    End Sub


    ''' <summary>
    ''' Opens the column dialog on the live grid. When it returns True, each column's Visible state
    ''' is copied into the model by column name and saved under the empty layout name. Then the grid
    ''' is reloaded, because cells of newly shown columns were never filled.
    ''' </summary>
    Private Sub MenuStripPostazioniColonneGestisci_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStripPostazioniColonneGestisci.Click

        Dim ElencoColonne As New FormElencoGestioneColonne
        Dim NumeroColonna As Integer

        If ElencoColonne.ShowDialogConDati(ConfigurazioneLanleRix_internal, TipoQuerySQL_internal, GrigliaDatiVB) Then

            For NumeroColonna = 0 To GrigliaDatiVB.Columns.Count - 1

                TabellaPostazioniInterno.ColonnaPerNome(GrigliaDatiVB.Columns(NumeroColonna).Name).SwMostraColonna = GrigliaDatiVB.Columns(NumeroColonna).Visible

            Next

            TabellaPostazioniInterno.ScriviChiaveMostraColonne("")

            CaricaTabellaPostazioniAsincrona()

        End If

    End Sub

#End Region

    ''' <summary>
    ''' Sets the localised window and menu texts when the form loads.
    ''' </summary>
    Private Sub FormElencoPostazioniEreditato300_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        GlobalizzaControlli()
    End Sub


    Public Sub GlobalizzaControlli()

        ' The title set here is replaced during loading and again by the final title with the row
        ' count. The move item's text is rebuilt each time the context menu opens.
        Text = My.Resources.Elenco_postazioni

        MenuStripPostazioniProprietà.Text = My.Resources.Proprietà
        MenuStripPostazioniTrova.Text = My.Resources.Trova
        MenuStripPostazioniEsporta.Text = My.Resources.Esporta
        MenuStripPostazioniEsportaPostazione.Text = My.Resources.Postazione
        MenuStripPostazioniEsportaPostazioneSalva.Text = My.Resources.Salva_come & " ..."
        MenuStripPostazioniEsportaPostazioneInviaA.Text = My.Resources.Invia_a & " ..."
        MenuStripPostazioniEsportaQuery.Text = My.Resources.Query
        MenuStripPostazioniEsportaQuerySalva.Text = My.Resources.Salva_come & " ..."
        MenuStripPostazioniEsportaQueryInviaA.Text = My.Resources.Invia_a & " ..."
        MenuStripPostazioniTrasferisci.Text = My.Resources.Sposta
        MenuStripPostazioniAggiorna.Text = My.Resources.Aggiorna
        MenuStripPostazioniColonne.Text = My.Resources.Colonne
        MenuStripPostazioniColonneGestisci.Text = My.Resources.Gestisci
        MenuStripPostazioniLayout.Text = My.Resources.Layout
        MenuStripPostazioniLayoutSalva.Text = My.Resources.Salva_come & " ..."
        MenuStripPostazioniLayoutApplica.Text = My.Resources.Applica_layout
        MenuStripPostazioniLayoutElimina.Text = My.Resources.Elimina_layout
        MenuStripPostazioniElimina.Text = My.Resources.Elimina

    End Sub

End Class
