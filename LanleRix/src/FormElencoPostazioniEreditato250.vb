' Lists postazione records in a grid, filled by a count query and a row query that the caller
' supplies; both run asynchronously while the message loop keeps pumping. ShowNoDialogConDati must
' run first: it stores the connection data and the query strings, creates a fresh
' TabellaPostazioni and sizes the shared progress bar. CaricaTabellaPostazioniAsincrona then
' builds the header from that table and streams rows through current-record fields that
' AggiungiRigaTabellaPostazioni reads. LeggiRigaTabellaPostazioni refreshes one row from its Tag,
' and most menu handlers call it first so those fields hold the selected row's full location path.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni
Imports LanleRix.IconeHardware
Imports LanleRix.Struttura
Imports LanleRix.ImageControls

''' <summary>
''' Overrides the hooks of FormElencoPostazioniEreditatoGenerico (load, closing, grid mouse events,
''' table loading, header building and the layout submenu). It relies on fields inherited from that
''' base, such as NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal,
''' VersioneDataBase_internal and SwCaricamentoGrigliaDatiInEsecuzione_internal, which are not
''' declared here.
''' </summary>
Public Class FormElencoPostazioniEreditato250
    Inherits FormElencoPostazioniEreditatoGenerico

#Region " Variabili interne standard "

    ''' <summary>
    ''' Set on the first InizializzaControllo call so that the helper objects and the configuration
    ''' are built once per form instance. Later calls with another server or database leave those
    ''' objects as they were first created.
    ''' </summary>
    Private SwControlloInizializzato_internal As Boolean = False

    ''' <summary>
    ''' Created in InizializzaControllo with the connection timeout. Its only use in this form is
    ''' reading ConfigurazioneLanleRix_internal.
    ''' </summary>
    Private LogiXSP_internal As SP
    Private Icone_internal As Icone
    Private ModuliComuni_internal As LanleRix.ModuliComuni.ModuliComuni

    ''' <summary>
    ''' Starts as DEMO and is replaced by the value read in InizializzaControllo.
    ''' FormElencoGestioneColonne receives it when the user manages columns.
    ''' </summary>
    Private ConfigurazioneLanleRix_internal As ConfigurazioneLanleRix = ConfigurazioneLanleRix.DEMO

    Private TitoloFinestra_internal As String = ""

    ''' <summary>
    ''' The count and row query texts arrive from ShowNoDialogConDati and are executed exactly as
    ''' given. The query export passes them on together with the two fallback pairs.
    ''' </summary>
    Private StringaCountSQL_internal As String = ""
    Private StringaCountSQLFallBackPrimoLivello_internal As String = ""
    Private StringaCountSQLFallBackSecondoLivello_internal As String = ""

    Private StringaQuerySQL_internal As String = ""
    Private StringaQuerySQLFallBackPrimoLivello_internal As String = ""
    Private StringaQuerySQLFallBackSecondoLivello_internal As String = ""

#End Region

#Region " Variabili per lo sfruttamento interno della classe"

    ''' <summary>
    ''' The structure view supplied by the caller. Trova, Trasferisci and Elimina use its tree and
    ''' its methods to locate, move or delete the selected postazione.
    ''' </summary>
    Private PuntatoreAsset As Asset

    ''' <summary>
    ''' Current-record fields. The load loop and LeggiRigaTabellaPostazioni write them, while
    ''' AggiungiRigaTabellaPostazioni and the menu handlers read them. They therefore hold whichever
    ''' row was read last, which is not necessarily the selected row, so handlers re-read the
    ''' selected row before using them.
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
    ''' Holds "---\---" when the login column cannot be read as a string, for example when it is
    ''' NULL.
    ''' </summary>
    Private LoginOperatoreModifica As String
    Private DataModifica As Date
    Private EMail As String
    Private Telefono As String

    ''' <summary>
    ''' These first instances are replaced in AggiungiTestataTabellaPostazioni before each header
    ''' rebuild, so settings made on them here do not survive a load.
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
    Private ColonnaTelefono As New DataGridViewTextBoxColumn
    Private ColonnaEMail As New DataGridViewTextBoxColumn

    ''' <summary>
    ''' Row count read from the first column of the count query. It sets the range of the progress
    ''' bar.
    ''' </summary>
    Private NumeroRecord As Long

    Private ProgressBarCaricamentoDati As ProgressBar
    ''' <summary>
    ''' Kept apart from the bar, which belongs to the caller and is also handed to the
    ''' multiple-transfer log form. The load loop writes this value back into the bar's Maximum on
    ''' each row.
    ''' </summary>
    Private ProgressBarMaximumSalvato As Integer = 0

#End Region

#Region "Variabili interne"

    ''' <summary>
    ''' Set by EseguiClosing. The wait loop and the read loop in CaricaTabellaPostazioniAsincrona
    ''' test it, so closing the form stops the load at the next check instead of waiting for every
    ''' row.
    ''' </summary>
    Private SwRichiestaChiusuraForm As Boolean = False
    ''' <summary>
    ''' Copied from the argument of ShowNoDialogConDati and cleared after the next load. As a
    ''' result, only that first load can open the edit form automatically; reloads started from the
    ''' menus do not.
    ''' </summary>
    Private SwMostraSchedaAutomatica As Boolean = False
    ''' <summary>
    ''' Result of the last LeggiRigaTabellaPostazioni call. Trova, Trasferisci and Elimina stop when
    ''' it is True, so they never act on fields left over from another row.
    ''' </summary>
    Private SwErroreLetturaRiga As Boolean = False

    ''' <summary>
    ''' Column metadata: order, visibility, names and headers. Each ShowNoDialogConDati creates it
    ''' anew. The header code and the row code dereference it, so it must exist before any load or
    ''' row refresh.
    ''' </summary>
    Private TabellaPostazioniInterno As TabellaPostazioni

#End Region

#Region " Funzioni di overloading delle procedure Event Handled del Form "

    ''' <summary>
    ''' Runs its body only on the first call. It stores the connection data, creates the SP, Icone
    ''' and ModuliComuni helpers with the timeout, and reads the application configuration from that
    ''' first server and database.
    ''' </summary>
    Private Sub InizializzaControllo(ByVal NomeServer As String, _
                                     ByVal NomeDatabase As String, _
                                     ByVal ConnectionTimeOut As Int16)

        If SwControlloInizializzato_internal = False Then

            SwControlloInizializzato_internal = True

            ' Marks the query kind as ELENCO_POSTAZIONI. The column-management dialog receives
            ' this value.
            TipoQuerySQL_internal = TipoQuerySQL.ELENCO_POSTAZIONI

            NomeServer_internal = NomeServer
            NomeDataBase_internal = NomeDatabase

            ConnectionTimeOut_internal = ConnectionTimeOut

            LogiXSP_internal = New SP(ConnectionTimeOut)

            Icone_internal = New Icone

            ModuliComuni_internal = New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut)

            ' Read only once, so a later call aimed at another database keeps the configuration of
            ' the first one.
            ConfigurazioneLanleRix_internal = LogiXSP_internal.LX002_DatabaseLeggiConfigurazioneApplicazioneVirtuale(NomeServer, NomeDatabase)

        End If

    End Sub

    ''' <summary>
    ''' Prepares the form for a list and shows it modelessly. It returns True after the count query
    ''' succeeds. It returns False, with a message, when the connection fails, when the count query
    ''' fails, or when a load is already running. Rows are not read here:
    ''' CaricaTabellaPostazioniAsincrona reads them later using the stored query text. PuntaAsset
    ''' and ProgressBarCaricamento are only stored, so the caller keeps ownership of both objects.
    ''' </summary>
    Public Overloads Function ShowNoDialogConDati(ByVal Server As String, _
                                                  ByVal DataBase As String, _
                                                  ByVal ConnTimeOut As Int16, _
                                                  ByVal StringaCount As String, _
                                                  ByVal StringaQuery As String, _
                                                  ByRef ProgressBarCaricamento As ProgressBar, _
                                                  ByVal Titolo As String, _
                                                  ByRef PuntaAsset As Asset, _
                                                  ByVal SwMostraSchedaAutomaticamenteSeUnicaRiga As Boolean) As Boolean

        'Connessione al database
        Dim ConnessioneADatabase As SqlConnection
        Dim Comando As SqlCommand
        Dim LetturaComando As SqlDataReader
        Dim IsExecutionError As Boolean
        Dim IsExecutionCountError As Boolean
        Dim MessaggioErrore As String = ""

        ' Runs before the busy check. On a second call it changes nothing, which is why the
        ' server, database and timeout of this call are assigned again below.
        Me.InizializzaControllo(Server, DataBase, ConnTimeOut)

        'Esegue il caricamento se non è già impegnato in un altra query di caricamento
        If Me.SwCaricamentoGrigliaDatiInEsecuzione_internal = False Then

            ' Overwrites the values InizializzaControllo kept from its first call, so every call
            ' targets the server and database passed to it.
            Me.NomeServer_internal = Server
            Me.NomeDataBase_internal = DataBase
            Me.ConnectionTimeOut_internal = ConnTimeOut

            Me.SwMostraSchedaAutomatica = SwMostraSchedaAutomaticamenteSeUnicaRiga

            'Creazione connessione al server SQL per l'esecuzione della stored procedure
            Dim ConnessioneSQLServer As New SP(Me.ConnectionTimeOut_internal)

            'Ricerca versione database
            Me.VersioneDataBase_internal = ConnessioneSQLServer.VersioneRidottaDatabase(Me.NomeServer_internal, Me.NomeDataBase_internal)

            'Inizializzazione nuova tabella
            Me.TabellaPostazioniInterno = New TabellaPostazioni()

            'Assegna strighe internamente
            Me.StringaCountSQL_internal = StringaCount

            Me.StringaQuerySQL_internal = StringaQuery

            ' The flag lives in the base form and marks this instance as bound to a stored query.
            Me.SwQuerySQLCollegata_internal = True

            Me.ProgressBarCaricamentoDati = ProgressBarCaricamento

            Me.TitoloFinestra_internal = Titolo
            Me.PuntatoreAsset = PuntaAsset

            'Query già completa! Pronta ad essere direttamente interpretata
            'Non è utilizzata nessuna funzione di preparazione ed aggiunta stringhe
            '--------------------------------------------------------------------
            'Stringa query correntemente eseguita senza aggiunte da parte dei form
            '--------------------------------------------------------------------

            'Connessione al database
            ConnessioneADatabase = New SqlConnection(ConnessioneSQLServer.StringaConnessioneAsincrona(Me.NomeServer_internal, Me.NomeDataBase_internal))

            ' Failures at open, at BeginExecuteReader and at EndExecuteReader only set a flag and
            ' keep the message text. The single MsgBox at the end then reports whichever step
            ' failed.
            Try
                ConnessioneADatabase.Open()
            Catch exc As Exception
                IsExecutionError = True
                MessaggioErrore = exc.Message
            End Try

            If IsExecutionError = False Then

                ' The count text runs exactly as the caller built it. The first column of its
                ' first row must be an int value readable by GetInt32, as COUNT(*) produces.
                Comando = New SqlCommand(Me.StringaCountSQL_internal, ConnessioneADatabase)

                Dim RisultatoAsync As IAsyncResult

                Try
                    ' The Begin/End reader pair is used with the connection string from
                    ' StringaConnessioneAsincrona. The single-row read in
                    ' LeggiRigaTabellaPostazioni instead uses StringaConnessione with a plain
                    ' ExecuteReader.
                    RisultatoAsync = Comando.BeginExecuteReader()
                Catch exc As Exception
                    IsExecutionError = True
                    MessaggioErrore = exc.Message
                End Try

                If IsExecutionError = False Then

                    Application.DoEvents()

                    ' Polls IsCompleted and pumps messages on each pass, so the form stays
                    ' responsive. Any handler, a close included, can run during this wait.
                    Do While Not RisultatoAsync.IsCompleted
                        Application.DoEvents()
                    Loop

                    Try
                        LetturaComando = Comando.EndExecuteReader(RisultatoAsync)
                    Catch exc As Exception
                        IsExecutionCountError = True
                        MessaggioErrore = exc.Message
                    End Try

                    If IsExecutionCountError = False Then

                        With LetturaComando
                            ' With a row present, Maximum and the saved copy both take the count.
                            ' For example, a count of 250 gives a bar running from 0 to 250.
                            If .HasRows Then

                                .Read()

                                NumeroRecord = .GetInt32(0)
                                ProgressBarCaricamentoDati.Maximum = NumeroRecord
                                ProgressBarMaximumSalvato = NumeroRecord

                            Else

                                ProgressBarCaricamentoDati.Maximum = 0
                                ProgressBarMaximumSalvato = NumeroRecord

                            End If

                            ' The reader is closed before the connection, which is closed a few
                            ' lines below.
                            .Close()

                        End With

                    End If

                End If

                ' Closes the connection whether or not the count step succeeded; it was opened
                ' only for the count.
                ConnessioneADatabase.Close()

            End If

            ' The form is shown only when every step succeeded. On failure it stays hidden and the
            ' False result tells the caller.
            If IsExecutionError = False AndAlso IsExecutionCountError = False Then
                Me.Show()
                Return True
            Else
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                Return False
            End If

        Else

            ' Reached when a load is running on this instance. Nothing is changed, and the running
            ' load continues.
            MsgBox(My.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Return False

        End If

    End Function

    ''' <summary>
    ''' Runs the base load first. It then tags the form so the stored settings for this list can be
    ''' found, sizes the window, and sets up the grid for full-row multiple selection with the
    ''' postazioni context menu.
    ''' </summary>
    Public Overrides Sub EseguiLoad()

        MyBase.EseguiLoad()

        'Marchia il tag per la ricerca interna dello stesso tag all'interno dello standard interno
        'per il caricamento delle impostazioni degli oggetti nei form
        Me.Tag = TipoMDIChild.ELENCO_POSTAZIONI

        'Calcola dimensioni iniziali form
        Me.CalcolaDimensioniInizialiFinestra()

        Me.GrigliaDatiVB.ContextMenuStrip = Me.ContextMenuStripPostazioni
        Me.GrigliaDatiVB.AllowUserToOrderColumns = True
        Me.GrigliaDatiVB.Visible = True
        Me.GrigliaDatiVB.MultiSelect = True
        Me.GrigliaDatiVB.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        ' The grid starts with no rows. Columns are built later by
        ' AggiungiTestataTabellaPostazioni, when the table data is loaded.
        Me.GrigliaDatiVB.Rows.Clear()

    End Sub

    ''' <summary>
    ''' Sets the stop flag that CaricaTabellaPostazioniAsincrona polls. It then zeroes and hides the
    ''' caller's progress bar, so the bar does not keep showing this form's progress after the form
    ''' closes.
    ''' </summary>
    Public Overrides Sub EseguiClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)

        MyBase.EseguiClosing(sender, e)

        Me.SwRichiestaChiusuraForm = True

        Me.ProgressBarCaricamentoDati.Value = 0
        Me.ProgressBarCaricamentoDati.Visible = False

    End Sub

#End Region

    ''' <summary>
    ''' Rebuilds the header, runs the stored row query and adds one grid row per record. While it
    ''' runs it updates the window title with the elapsed minutes and seconds, and advances the
    ''' progress bar. Messages are pumped during the wait and on every 30th record, so the UI stays
    ''' live. For that reason the busy flag blocks a second start, and SwRichiestaChiusuraForm
    ''' aborts the load. Errors are shown in message boxes, and the busy flag is cleared at the end
    ''' even after connection or query errors.
    ''' </summary>
    Public Overrides Sub CaricaTabellaPostazioniAsincrona()

        'Connessione al database
        Dim ConnessioneADatabase As SqlConnection
        Dim Comando As SqlCommand
        Dim LetturaComando As SqlDataReader
        Dim IsExecutionError As Boolean
        Dim IsReadError As Boolean
        Dim ErrorMessage As String

        'Inizializzazione form
        Dim FormModificaPostazione As New FormModificaPostazione250
        Dim PuntatoreOggetto As PuntatoreOggettoPostazione
        Dim Stopwatch As New Stopwatch

        Dim NrRecord As Long

        'Connessione al server SQL per la lettura della configurazione
        Dim ConnessioneSQLServer As New SP(Me.ConnectionTimeOut_internal)

        Dim Timer As String = ""

        If Me.SwCaricamentoGrigliaDatiInEsecuzione_internal = False Then

            'Susseguentemente l'esecuzione del caricamento dei dati non ci saranno interruzioni
            'da parte dell'operatore corrente
            Me.SwCaricamentoGrigliaDatiInEsecuzione_internal = True

            'Svuota griglia
            Me.GrigliaDatiVB.Rows.Clear()

            ' The header is rebuilt from TabellaPostazioniInterno on every load, so visibility or
            ' order changes made since the last load take effect here.
            Me.AggiungiTestataTabellaPostazioni()

            'Connessione al database
            ConnessioneADatabase = New SqlConnection(ConnessioneSQLServer.StringaConnessioneAsincrona(Me.NomeServer_internal, Me.NomeDataBase_internal))

            ' A failed open shows its message at once and skips straight to clearing the busy
            ' flag. No connection close is needed in that case.
            Try

                ConnessioneADatabase.Open()

            Catch exc As Exception

                IsExecutionError = True
                ErrorMessage = exc.Message
                MsgBox(ErrorMessage, MsgBoxStyle.Critical, My.Resources.Attenzione)

            End Try

            If IsExecutionError = False Then

                'Query già completa! Pronta ad essere direttamente interpretata
                'Non è utilizzata nessuna funzione di preparazione ed aggiunta stringhe
                '--------------------------------------------------------------------
                'Stringa query correntemente eseguita senza aggiunte da parte dei form
                '--------------------------------------------------------------------

                Comando = New SqlCommand(Me.StringaQuerySQL_internal, ConnessioneADatabase)
                ' A CommandTimeout of 0 removes the time limit, so a long query is bounded only by
                ' the user closing the form.
                Comando.CommandTimeout = 0

                Dim RisultatoAsync As IAsyncResult

                Try
                    RisultatoAsync = Comando.BeginExecuteReader()
                Catch exc As Exception
                    IsExecutionError = True
                    MsgBox(exc.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try

                If IsExecutionError = False Then

                    Application.DoEvents()

                    Me.Text = My.Resources.Elenco_postazioni & " - " & My.Resources.Caricamento_in_corso

                    Stopwatch.Start()

                    ' Waits until the query completes or a close is requested. After a close
                    ' request the reader is never ended, and the code goes straight to closing the
                    ' connection.
                    Do While RisultatoAsync.IsCompleted = False And Me.SwRichiestaChiusuraForm = False

                        If Stopwatch.ElapsedMilliseconds Mod 500 = 0 Then

                            ' Builds an mm:ss string with two-digit padding: 65 seconds elapsed
                            ' gives "01:05". Only the minutes component is used, so hours are not
                            ' shown.
                            Timer = Microsoft.VisualBasic.Right("00" & Stopwatch.Elapsed.Minutes, 2)
                            Timer = Timer & ":" & Microsoft.VisualBasic.Right("00" & Stopwatch.Elapsed.Seconds, 2)

                            Me.Text = My.Resources.Elenco_postazioni & " - " & My.Resources.Caricamento_in_corso & " (" & Timer & ")"

                            Application.DoEvents()

                        End If

                    Loop

                    If Me.SwRichiestaChiusuraForm = False Then

                        Try
                            ' An error here is kept and shown in the Else branch below, after the
                            ' reader section is skipped.
                            LetturaComando = Comando.EndExecuteReader(RisultatoAsync)
                        Catch exc As Exception
                            IsReadError = True
                            ErrorMessage = exc.Message
                        End Try

                        If IsReadError = False Then

                            With LetturaComando

                                ' With no rows the grid keeps only its header, and the final title
                                ' reports 0 elements.
                                If .HasRows Then

                                    NrRecord = 0
                                    Me.ProgressBarCaricamentoDati.Visible = True
                                    Me.ProgressBarCaricamentoDati.Value = NrRecord

                                    Try

                                        ' Uses And rather than AndAlso, so Read still advances
                                        ' once more when a close has been requested; the loop then
                                        ' ends.
                                        Do While .Read() And Me.SwRichiestaChiusuraForm = False

                                            ' Messages are pumped only on records 0, 30, 60 and so
                                            ' on, which limits the cost of DoEvents on large
                                            ' lists.
                                            If NrRecord Mod 30 = 0 Then
                                                Application.DoEvents()
                                            End If

                                            If Me.SwRichiestaChiusuraForm = False Then
                                                Me.ProgressBarCaricamentoDati.Maximum = Me.ProgressBarMaximumSalvato
                                                Me.ProgressBarCaricamentoDati.Visible = True
                                            End If

                                            ' Ordinals 0 to 11 must match the column order of the
                                            ' query in LeggiRigaTabellaPostazioni: six hierarchy
                                            ' SIDs, the postazione SID, its description, the
                                            ' login, the modification date, the e-mail and the
                                            ' telephone. A NULL in any column except the login
                                            ' throws. The outer Try catches it, shows the message
                                            ' and stops reading further rows.
                                            Me.SIDOrganizzazione = .GetGuid(0)
                                            Me.SIDArea = .GetGuid(1)
                                            Me.SIDSito = .GetGuid(2)
                                            Me.SIDBuilding = .GetGuid(3)
                                            Me.SIDPiano = .GetGuid(4)
                                            Me.SIDRoom = .GetGuid(5)
                                            Me.SIDPostazione = .GetGuid(6)
                                            Me.DescrizionePostazione = Trim(.GetString(7))

                                            ' A NULL login, such as suser_sname returns when it
                                            ' cannot resolve the stored SID, makes GetString
                                            ' throw, and the placeholder is shown instead.
                                            Try
                                                Me.LoginOperatoreModifica = Trim(.GetString(8))
                                            Catch exc As Exception
                                                Me.LoginOperatoreModifica = "---\---"
                                            End Try

                                            Me.DataModifica = .GetDateTime(9)
                                            Me.EMail = Trim(.GetString(10))
                                            Me.Telefono = Trim(.GetString(11))

                                            ' Reads the fields just assigned above, so it must
                                            ' stay after those assignments.
                                            Me.AggiungiRigaTabellaPostazioni()

                                            NrRecord += 1

                                            ' Value must not exceed Maximum, or the assignment
                                            ' would throw. With a count of 100, the 101st record
                                            ' leaves the bar at 100 and also skips the title
                                            ' update.
                                            If Me.SwRichiestaChiusuraForm = False AndAlso NrRecord <= ProgressBarCaricamentoDati.Maximum Then

                                                ProgressBarCaricamentoDati.Value = NrRecord

                                                Timer = Microsoft.VisualBasic.Right("00" & Stopwatch.Elapsed.Minutes, 2)
                                                Timer = Timer & ":" & Microsoft.VisualBasic.Right("00" & Stopwatch.Elapsed.Seconds, 2)

                                                Me.Text = My.Resources.Elenco_postazioni & " - " & My.Resources.Caricamento_in_corso & " (" & Timer & ")"

                                            End If

                                        Loop

                                    Catch exc As Exception

                                        MsgBox(exc.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)

                                    End Try

                                End If

                                .Close()

                            End With

                        Else

                            MsgBox(ErrorMessage, MsgBoxStyle.Critical, My.Resources.Attenzione)

                        End If

                    End If

                End If

                ' Reached after both successful and failed queries, so the connection opened above
                ' is closed in either case.
                ConnessioneADatabase.Close()

                ' After a close request the controls are left alone, because the form is going
                ' away.
                If Me.SwRichiestaChiusuraForm = False Then
                    GrigliaDatiVB.AutoResizeColumns()
                    ' The title becomes TitoloFinestra_internal followed, in brackets, by the row
                    ' count and the lowercased Elementi resource.
                    Me.Text = TitoloFinestra_internal & " (" & NrRecord & " " & My.Resources.Elementi.ToLower & ")"
                    ProgressBarCaricamentoDati.Visible = False
                End If

                Stopwatch.Stop()

                ' Only the case of exactly one row opens the edit form for that row. Zero rows or
                ' several rows close the list and show the not-exists message. The flag is cleared
                ' afterwards, so reloads from the menus do not repeat this.
                If Me.SwMostraSchedaAutomatica Then
                    If Me.GrigliaDatiVB.Rows.Count = 1 Then

                        Application.DoEvents()

                        ' The single row's Tag carries the two SIDs the edit form needs. The grid
                        ' and this form are passed along with them.
                        PuntatoreOggetto = Me.GrigliaDatiVB.SelectedRows(0).Tag
                        FormModificaPostazione.ShowDialogConDati(Me.NomeServer_internal, Me.NomeDataBase_internal, Me.ConnectionTimeOut_internal, PuntatoreOggetto.SIDOrganizzazione, PuntatoreOggetto.SIDPostazione, Me.GrigliaDatiVB, Me)

                    Else

                        Me.Close()
                        MsgBox(My.Resources.La_postazione_selezionata_non_esiste, MsgBoxStyle.Exclamation, My.Resources.Attenzione)

                    End If

                    Me.SwMostraSchedaAutomatica = False

                End If

            End If

            'Ripristina la possibilità a poter svolgere nuove interrogazioni
            Me.SwCaricamentoGrigliaDatiInEsecuzione_internal = False

        Else

            ' A load is already running on this instance. The running load is left untouched, and
            ' only the message is shown.
            MsgBox(My.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, MsgBoxStyle.Critical, My.Resources.Attenzione)

        End If

    End Sub

    ''' <summary>
    ''' Clears the grid's columns, then adds one column for each position from PRIMA_COLONNA to
    ''' ULTIMA_COLONNA, following the table's stored order and skipping positions with no column.
    ''' Every column is added, hidden ones with Visible set to False. Each column's Name is the
    ''' uppercased NomeColonna, which the row code uses to find cells. Hierarchy and postazione
    ''' descriptions use image-and-text columns; the other fields use text columns.
    ''' </summary>
    Public Overrides Sub AggiungiTestataTabellaPostazioni()

        ' Fresh instances on each rebuild, so nothing set on the previous header's columns carries
        ' over.
        ColonnaDescrizioneOrganizzazione = New DataGridViewImageAndTextColumn
        ColonnaDescrizioneArea = New DataGridViewImageAndTextColumn
        ColonnaDescrizioneSito = New DataGridViewImageAndTextColumn
        ColonnaDescrizioneBuilding = New DataGridViewImageAndTextColumn
        ColonnaDescrizionePiano = New DataGridViewImageAndTextColumn
        ColonnaDescrizioneRoom = New DataGridViewImageAndTextColumn
        ColonnaDescrizionePostazione = New DataGridViewImageAndTextColumn
        ColonnaLoginOperatoreModifica = New DataGridViewTextBoxColumn
        ColonnaDataModifica = New DataGridViewTextBoxColumn
        ColonnaEMail = New DataGridViewTextBoxColumn
        ColonnaTelefono = New DataGridViewTextBoxColumn

        'Genera testata griglia
        Me.GrigliaDatiVB.Columns.Clear()

        Dim IndiceColonna As IndiceColonnaTabellaPostazioni

        ' IndiceColonna walks the display positions. ColonnaPerOrdine maps each position to the
        ' column descriptor placed there, or to Nothing.
        For IndiceColonna = Me.TabellaPostazioniInterno.PRIMA_COLONNA To Me.TabellaPostazioniInterno.ULTIMA_COLONNA

            If Not Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna) Is Nothing Then

                ' The descriptor's own index selects which column object is configured. Each
                ' branch sets the same properties on a different column.
                Select Case Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna

                    Case Is = IndiceColonnaTabellaPostazioni.DESCRIZIONE_ORGANIZZAZIONE

                        ' Tag keeps the enum index. The font combines the grid font's style with
                        ' Regular, which is zero, so the style stays the same as the grid's.
                        Me.ColonnaDescrizioneOrganizzazione.Tag = Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        Me.ColonnaDescrizioneOrganizzazione.ValueType = "".GetType
                        Me.ColonnaDescrizioneOrganizzazione.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        Me.ColonnaDescrizioneOrganizzazione.DefaultCellStyle.Format = ""
                        Me.ColonnaDescrizioneOrganizzazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaDescrizioneOrganizzazione.HeaderText = Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        ' UCase of NomeColonna is the key that AggiungiRigaTabellaPostazioni and
                        ' LeggiRigaTabellaPostazioni use to find this column.
                        Me.ColonnaDescrizioneOrganizzazione.Name = UCase(Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        ' Hidden columns are still added; the row code skips filling them.
                        Me.ColonnaDescrizioneOrganizzazione.Visible = Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
                        Me.ColonnaDescrizioneOrganizzazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ' Automatic sorting lets a header click sort the grid by this column's
                        ' cell values.
                        Me.ColonnaDescrizioneOrganizzazione.SortMode = DataGridViewColumnSortMode.Automatic
                        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizioneOrganizzazione)

                    Case Is = IndiceColonnaTabellaPostazioni.DESCRIZIONE_AREA

                        Me.ColonnaDescrizioneArea.Tag = Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        Me.ColonnaDescrizioneArea.ValueType = "".GetType
                        Me.ColonnaDescrizioneArea.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        Me.ColonnaDescrizioneArea.DefaultCellStyle.Format = ""
                        Me.ColonnaDescrizioneArea.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaDescrizioneArea.HeaderText = Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        Me.ColonnaDescrizioneArea.Name = UCase(Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        Me.ColonnaDescrizioneArea.Visible = Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
                        Me.ColonnaDescrizioneArea.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaDescrizioneArea.SortMode = DataGridViewColumnSortMode.Automatic
                        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizioneArea)

                    Case Is = IndiceColonnaTabellaPostazioni.DESCRIZIONE_SITO

                        Me.ColonnaDescrizioneSito.Tag = Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        Me.ColonnaDescrizioneSito.ValueType = "".GetType
                        Me.ColonnaDescrizioneSito.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        Me.ColonnaDescrizioneSito.DefaultCellStyle.Format = ""
                        Me.ColonnaDescrizioneSito.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaDescrizioneSito.HeaderText = Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        Me.ColonnaDescrizioneSito.Name = UCase(Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        Me.ColonnaDescrizioneSito.Visible = Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
                        Me.ColonnaDescrizioneSito.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaDescrizioneSito.SortMode = DataGridViewColumnSortMode.Automatic
                        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizioneSito)

                    Case Is = IndiceColonnaTabellaPostazioni.DESCRIZIONE_BUILDING

                        Me.ColonnaDescrizioneBuilding.Tag = Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        Me.ColonnaDescrizioneBuilding.ValueType = "".GetType
                        Me.ColonnaDescrizioneBuilding.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        Me.ColonnaDescrizioneBuilding.DefaultCellStyle.Format = ""
                        Me.ColonnaDescrizioneBuilding.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaDescrizioneBuilding.HeaderText = Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        Me.ColonnaDescrizioneBuilding.Name = UCase(Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        Me.ColonnaDescrizioneBuilding.Visible = Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
                        Me.ColonnaDescrizioneBuilding.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaDescrizioneBuilding.SortMode = DataGridViewColumnSortMode.Automatic
                        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizioneBuilding)

                    Case Is = IndiceColonnaTabellaPostazioni.DESCRIZIONE_PIANO

                        Me.ColonnaDescrizionePiano.Tag = Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        Me.ColonnaDescrizionePiano.ValueType = "".GetType
                        Me.ColonnaDescrizionePiano.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        Me.ColonnaDescrizionePiano.DefaultCellStyle.Format = ""
                        Me.ColonnaDescrizionePiano.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaDescrizionePiano.HeaderText = Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        Me.ColonnaDescrizionePiano.Name = UCase(Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        Me.ColonnaDescrizionePiano.Visible = Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
                        Me.ColonnaDescrizionePiano.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaDescrizionePiano.SortMode = DataGridViewColumnSortMode.Automatic
                        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizionePiano)

                    Case Is = IndiceColonnaTabellaPostazioni.DESCRIZIONE_ROOM

                        Me.ColonnaDescrizioneRoom.Tag = Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        Me.ColonnaDescrizioneRoom.ValueType = "".GetType
                        Me.ColonnaDescrizioneRoom.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        Me.ColonnaDescrizioneRoom.DefaultCellStyle.Format = ""
                        Me.ColonnaDescrizioneRoom.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaDescrizioneRoom.HeaderText = Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        Me.ColonnaDescrizioneRoom.Name = UCase(Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        Me.ColonnaDescrizioneRoom.Visible = Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
                        Me.ColonnaDescrizioneRoom.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaDescrizioneRoom.SortMode = DataGridViewColumnSortMode.Automatic
                        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizioneRoom)

                    Case Is = IndiceColonnaTabellaPostazioni.DESCRIZIONE_POSTAZIONE

                        Me.ColonnaDescrizionePostazione.Tag = Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        Me.ColonnaDescrizionePostazione.ValueType = "".GetType
                        Me.ColonnaDescrizionePostazione.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        Me.ColonnaDescrizionePostazione.DefaultCellStyle.Format = ""
                        Me.ColonnaDescrizionePostazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaDescrizionePostazione.HeaderText = Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        Me.ColonnaDescrizionePostazione.Name = UCase(Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        Me.ColonnaDescrizionePostazione.Visible = Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
                        Me.ColonnaDescrizionePostazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaDescrizionePostazione.SortMode = DataGridViewColumnSortMode.Automatic
                        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizionePostazione)

                    Case Is = IndiceColonnaTabellaPostazioni.LOGIN_OPERATORE_MODIFICA

                        Me.ColonnaLoginOperatoreModifica.Tag = Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        Me.ColonnaLoginOperatoreModifica.ValueType = "".GetType
                        Me.ColonnaLoginOperatoreModifica.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        Me.ColonnaLoginOperatoreModifica.DefaultCellStyle.Format = ""
                        Me.ColonnaLoginOperatoreModifica.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaLoginOperatoreModifica.HeaderText = Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        Me.ColonnaLoginOperatoreModifica.Name = UCase(Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        Me.ColonnaLoginOperatoreModifica.Visible = Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
                        Me.ColonnaLoginOperatoreModifica.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaLoginOperatoreModifica.SortMode = DataGridViewColumnSortMode.Automatic
                        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaLoginOperatoreModifica)

                    Case Is = IndiceColonnaTabellaPostazioni.DATA_MODIFICA

                        Me.ColonnaDataModifica.Tag = Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        Me.ColonnaDataModifica.ValueType = "".GetType
                        Me.ColonnaDataModifica.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        Me.ColonnaDataModifica.DefaultCellStyle.Format = ""
                        Me.ColonnaDataModifica.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaDataModifica.HeaderText = Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        Me.ColonnaDataModifica.Name = UCase(Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        Me.ColonnaDataModifica.Visible = Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
                        Me.ColonnaDataModifica.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaDataModifica.SortMode = DataGridViewColumnSortMode.Automatic
                        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDataModifica)

                    Case Is = IndiceColonnaTabellaPostazioni.TELEFONO

                        Me.ColonnaTelefono.Tag = Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        Me.ColonnaTelefono.ValueType = "".GetType
                        Me.ColonnaTelefono.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        Me.ColonnaTelefono.DefaultCellStyle.Format = ""
                        Me.ColonnaTelefono.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaTelefono.HeaderText = Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        Me.ColonnaTelefono.Name = UCase(Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        Me.ColonnaTelefono.Visible = Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
                        Me.ColonnaTelefono.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaTelefono.SortMode = DataGridViewColumnSortMode.Automatic
                        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaTelefono)

                    Case Is = IndiceColonnaTabellaPostazioni.EMAIL

                        Me.ColonnaEMail.Tag = Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        Me.ColonnaEMail.ValueType = "".GetType
                        Me.ColonnaEMail.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        Me.ColonnaEMail.DefaultCellStyle.Format = ""
                        Me.ColonnaEMail.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaEMail.HeaderText = Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        Me.ColonnaEMail.Name = UCase(Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        Me.ColonnaEMail.Visible = Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
                        Me.ColonnaEMail.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaEMail.SortMode = DataGridViewColumnSortMode.Automatic
                        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaEMail)

                End Select

            End If

        Next

    End Sub

    ''' <summary>
    ''' Appends a grid row for the current-record fields the load loop has just set, and fills only
    ''' the visible columns. Each visible hierarchy description is fetched with the SIDs from the
    ''' organization down to that level, one helper call per visible column per row. A successful
    ''' read gives black text and the normal icon; a failed read gives red text and the VIETATA
    ''' icon. When SIDArea equals GUID_SISTEMA, the hierarchy and postazione columns instead show
    ''' Carico in bold green for GUID_POSTAZIONE_CARICO, and Scarico in bold red otherwise.
    ''' </summary>
    Private Sub AggiungiRigaTabellaPostazioni()

        Dim ImageCell As DataGridViewImageAndTextCell
        Dim IndiceRiga As Integer

        Dim Testo As String = ""

        'Aggiunge riga nella griglia dati
        IndiceRiga = Me.GrigliaDatiVB.Rows.Add

        ' The Tag holds the organization and postazione SIDs. This is the key that every later
        ' action, and LeggiRigaTabellaPostazioni, reads back from the row.
        Me.GrigliaDatiVB.Rows(IndiceRiga).Tag = New PuntatoreOggettoPostazione(Me.SIDOrganizzazione, Me.SIDPostazione)

        'Popolamento griglia dati
        If Me.TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_ORGANIZZAZIONE).SwMostraColonna Then

            Testo = ""
            ImageCell = Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(UCase(Me.TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_ORGANIZZAZIONE).NomeColonna)).Index, IndiceRiga)

            ' The cell text is Testo as it stands after the call, whether the helper reported
            ' success or failure.
            If LeggiDescrizioneOrganizzazione(Me.NomeServer_internal, Me.NomeDataBase_internal, Me.ConnectionTimeOut_internal, Testo, Me.SIDOrganizzazione) Then
                ImageCell.Style.ForeColor = Color.Black
                ImageCell.Immagine = Me.Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ORGANIZZAZIONE)
            Else
                ImageCell.Style.ForeColor = Color.Red
                ImageCell.Immagine = Me.Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ORGANIZZAZIONE_VIETATA)
            End If

            ImageCell.Testo = Testo

            ImageCell.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)

        End If

        If Me.TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_AREA).SwMostraColonna Then

            Testo = ""
            ImageCell = Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(UCase(Me.TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_AREA).NomeColonna)).Index, IndiceRiga)

            ' Compared as Guid here and as strings in the later columns; both forms give the same
            ' result.
            If Me.SIDArea <> GUID_SISTEMA Then

                If LeggiDescrizioneArea(Me.NomeServer_internal, Me.NomeDataBase_internal, Me.ConnectionTimeOut_internal, Testo, Me.SIDOrganizzazione, Me.SIDArea) Then
                    ImageCell.Style.ForeColor = Color.Black
                    ImageCell.Immagine = Me.Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_AREA)
                Else
                    ImageCell.Style.ForeColor = Color.Red
                    ImageCell.Immagine = Me.Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_AREA_VIETATA)
                End If

                ImageCell.Testo = Testo

                ImageCell.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)

            Else

                If Me.SIDPostazione = GUID_POSTAZIONE_CARICO Then
                    ImageCell.Immagine = Me.Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARICO)
                    ImageCell.Testo = My.Resources.Carico
                    ImageCell.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                    ImageCell.Style.ForeColor = Color.Green
                Else
                    ImageCell.Immagine = Me.Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SCARICO)
                    ImageCell.Testo = My.Resources.Scarico
                    ImageCell.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                    ImageCell.Style.ForeColor = Color.Red
                End If

            End If

        End If

        If Me.TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_SITO).SwMostraColonna Then

            Testo = ""
            ImageCell = Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(UCase(Me.TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_SITO).NomeColonna)).Index, IndiceRiga)

            ' Example: a row whose SIDArea is GUID_SISTEMA and whose SIDPostazione is not
            ' GUID_POSTAZIONE_CARICO shows Scarico in this column and in every other visible
            ' hierarchy and postazione column.
            If Me.SIDArea.ToString <> GUID_SISTEMA.ToString Then

                If LeggiDescrizioneSito(Me.NomeServer_internal, Me.NomeDataBase_internal, Me.ConnectionTimeOut_internal, Testo, Me.SIDOrganizzazione, Me.SIDArea, Me.SIDSito) Then
                    ImageCell.Style.ForeColor = Color.Black
                    ImageCell.Immagine = Me.Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SITO)
                Else
                    ImageCell.Style.ForeColor = Color.Red
                    ImageCell.Immagine = Me.Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SITO_VIETATO)
                End If

                ImageCell.Testo = Testo

                ImageCell.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)

            Else

                If Me.SIDPostazione = GUID_POSTAZIONE_CARICO Then
                    ImageCell.Immagine = Me.Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARICO)
                    ImageCell.Testo = My.Resources.Carico
                    ImageCell.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                    ImageCell.Style.ForeColor = Color.Green
                Else
                    ImageCell.Immagine = Me.Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SCARICO)
                    ImageCell.Testo = My.Resources.Scarico
                    ImageCell.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                    ImageCell.Style.ForeColor = Color.Red
                End If

            End If

        End If

        If Me.TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_BUILDING).SwMostraColonna Then

            Testo = ""
            ImageCell = Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(UCase(Me.TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_BUILDING).NomeColonna)).Index, IndiceRiga)

            If Me.SIDArea.ToString <> GUID_SISTEMA.ToString Then

                If LeggiDescrizioneBuilding(Me.NomeServer_internal, Me.NomeDataBase_internal, Me.ConnectionTimeOut_internal, Testo, Me.SIDOrganizzazione, Me.SIDArea, Me.SIDSito, Me.SIDBuilding) Then
                    ImageCell.Style.ForeColor = Color.Black
                    ImageCell.Immagine = Me.Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_BUILDING)
                Else
                    ImageCell.Style.ForeColor = Color.Red
                    ImageCell.Immagine = Me.Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_BUILDING_VIETATO)
                End If

                ImageCell.Testo = Testo

                ImageCell.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)

            Else

                If Me.SIDPostazione = GUID_POSTAZIONE_CARICO Then
                    ImageCell.Immagine = Me.Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARICO)
                    ImageCell.Testo = My.Resources.Carico
                    ImageCell.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                    ImageCell.Style.ForeColor = Color.Green
                Else
                    ImageCell.Immagine = Me.Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SCARICO)
                    ImageCell.Testo = My.Resources.Scarico
                    ImageCell.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                    ImageCell.Style.ForeColor = Color.Red
                End If

            End If

        End If

        If Me.TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_PIANO).SwMostraColonna Then

            Testo = ""
            ImageCell = Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(UCase(Me.TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_PIANO).NomeColonna)).Index, IndiceRiga)

            If Me.SIDArea.ToString <> GUID_SISTEMA.ToString Then

                If LeggiDescrizionePiano(Me.NomeServer_internal, Me.NomeDataBase_internal, Me.ConnectionTimeOut_internal, Testo, Me.SIDOrganizzazione, Me.SIDArea, Me.SIDSito, Me.SIDBuilding, Me.SIDPiano) Then
                    ImageCell.Style.ForeColor = Color.Black
                    ImageCell.Immagine = Me.Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PIANO)
                Else
                    ImageCell.Style.ForeColor = Color.Red
                    ImageCell.Immagine = Me.Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PIANO_VIETATO)
                End If

                ImageCell.Testo = Testo

                ImageCell.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)

            Else

                If Me.SIDPostazione = GUID_POSTAZIONE_CARICO Then
                    ImageCell.Immagine = Me.Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARICO)
                    ImageCell.Testo = My.Resources.Carico
                    ImageCell.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                    ImageCell.Style.ForeColor = Color.Green
                Else
                    ImageCell.Immagine = Me.Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SCARICO)
                    ImageCell.Testo = My.Resources.Scarico
                    ImageCell.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                    ImageCell.Style.ForeColor = Color.Red
                End If

            End If

        End If

        If Me.TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_ROOM).SwMostraColonna Then

            Testo = ""
            ImageCell = Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(UCase(Me.TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_ROOM).NomeColonna)).Index, IndiceRiga)

            If Me.SIDArea.ToString <> GUID_SISTEMA.ToString Then

                If LeggiDescrizioneRoom(Me.NomeServer_internal, Me.NomeDataBase_internal, Me.ConnectionTimeOut_internal, Testo, Me.SIDOrganizzazione, Me.SIDArea, Me.SIDSito, Me.SIDBuilding, Me.SIDPiano, Me.SIDRoom) Then
                    ImageCell.Style.ForeColor = Color.Black
                    ImageCell.Immagine = Me.Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ROOM)
                Else
                    ImageCell.Style.ForeColor = Color.Red
                    ImageCell.Immagine = Me.Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ROOM_VIETATA)
                End If

                ImageCell.Testo = Testo

                ImageCell.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)

            Else

                If Me.SIDPostazione = GUID_POSTAZIONE_CARICO Then
                    ImageCell.Immagine = Me.Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARICO)
                    ImageCell.Testo = My.Resources.Carico
                    ImageCell.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                    ImageCell.Style.ForeColor = Color.Green
                Else
                    ImageCell.Immagine = Me.Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SCARICO)
                    ImageCell.Testo = My.Resources.Scarico
                    ImageCell.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                    ImageCell.Style.ForeColor = Color.Red
                End If

            End If

        End If

        If Me.TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_POSTAZIONE).SwMostraColonna Then

            Testo = ""
            ImageCell = Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(UCase(Me.TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_POSTAZIONE).NomeColonna)).Index, IndiceRiga)

            ' The postazione description comes straight from the row, with no lookup.
            If Me.SIDArea.ToString <> GUID_SISTEMA.ToString Then

                ImageCell.Immagine = Me.Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_POSTAZIONE)
                ImageCell.Testo = Me.DescrizionePostazione
                ImageCell.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                ImageCell.Style.ForeColor = Color.Black

            Else

                If Me.SIDPostazione = GUID_POSTAZIONE_CARICO Then
                    ImageCell.Immagine = Me.Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARICO)
                    ImageCell.Testo = My.Resources.Carico
                    ImageCell.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                    ImageCell.Style.ForeColor = Color.Green
                Else
                    ImageCell.Immagine = Me.Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SCARICO)
                    ImageCell.Testo = My.Resources.Scarico
                    ImageCell.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                    ImageCell.Style.ForeColor = Color.Red
                End If

            End If

        End If

        If Me.TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.LOGIN_OPERATORE_MODIFICA).SwMostraColonna Then
            Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(UCase(Me.TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.LOGIN_OPERATORE_MODIFICA).NomeColonna)).Index, IndiceRiga).Value = Me.LoginOperatoreModifica
        End If

        If Me.TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DATA_MODIFICA).SwMostraColonna Then
            ' A DataModifica equal to DATA_DUMMY leaves the date cell empty.
            If Me.DataModifica <> DATA_DUMMY Then
                Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(UCase(Me.TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DATA_MODIFICA).NomeColonna)).Index, IndiceRiga).Value = Me.DataModifica
            End If
        End If

        If Me.TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.TELEFONO).SwMostraColonna Then
            Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(UCase(Me.TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.TELEFONO).NomeColonna)).Index, IndiceRiga).Value = Me.Telefono
        End If

        If Me.TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.EMAIL).SwMostraColonna Then
            Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(Me.TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.EMAIL).NomeColonna).Index, IndiceRiga).Value = Me.EMail
        End If

        'Automatic column size resizing
        If IndiceRiga <= Me.GrigliaDatiVB.FirstDisplayedScrollingRowIndex + Me.GrigliaDatiVB.DisplayedRowCount(False) Then
            Me.GrigliaDatiVB.AutoResizeColumns()
        End If

    End Sub

    ''' <summary>
    ''' Re-reads one postazione from the Postazioni table using the SIDs in the row's Tag, and
    ''' overwrites the current-record fields. It then repaints that row's visible cells with the
    ''' same rules as AggiungiRigaTabellaPostazioni. Callers use it to load the full location path
    ''' before acting, and to refresh a row after a change. A negative row index only pumps
    ''' messages. On a connection or query error, SwErroreLetturaRiga becomes True and a message is
    ''' shown.
    ''' </summary>
    Public Sub LeggiRigaTabellaPostazioni(ByVal NumeroRiga As Integer)

        'Connessione al database SQL
        Dim ConnessioneADatabase As SqlConnection
        Dim Comando As SqlCommand
        Dim LetturaComando As SqlDataReader
        Dim IsExecutionError As Boolean
        Dim IsReadError As Boolean
        Dim MessaggioErrore As String

        'Stringa di interrogazione interna propria della form corrente
        Dim StringaSQL As String

        'Connessione al server SQL per la lettura della configurazione
        Dim ConnessioneSQLServer As New SP(Me.ConnectionTimeOut_internal)

        Dim ImageCell As DataGridViewImageAndTextCell

        Dim DescrizioneOrganizzazione As String = ""
        Dim DescrizioneArea As String = ""
        Dim DescrizioneSito As String = ""
        Dim DescrizioneBuilding As String = ""
        Dim DescrizionePiano As String = ""
        Dim DescrizioneRoom As String = ""

        ' Reset first, so callers see only the result of this call.
        Me.SwErroreLetturaRiga = False

        If NumeroRiga >= 0 Then

            ' Late-bound Tag access. The Tag must be the PuntatoreOggettoPostazione set when the
            ' row was added.
            Me.SIDOrganizzazione = Me.GrigliaDatiVB.Rows(NumeroRiga).Tag.SIDOrganizzazione
            Me.SIDPostazione = Me.GrigliaDatiVB.Rows(NumeroRiga).Tag.SIDPostazione

            'Connessione al database
            ConnessioneADatabase = New SqlConnection(ConnessioneSQLServer.StringaConnessione(Me.NomeServer_internal, Me.NomeDataBase_internal))

            Try

                ConnessioneADatabase.Open()

            Catch exc As Exception

                IsReadError = True
                MessaggioErrore = exc.Message

            End Try

            If IsReadError = False Then

                ' Same column order as the ordinals the load loop reads. suser_sname turns the
                ' stored operator SID into a login name and returns NULL when it cannot resolve
                ' it.
                StringaSQL = "Select SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding,"
                StringaSQL = StringaSQL & " SIDPiano, SIDRoom, SIDPostazione, DescrizionePostazione,"
                StringaSQL = StringaSQL & " suser_sname(SIDOperatoreModifica) as LoginOperatoreModifica,"
                StringaSQL = StringaSQL & " DataModifica, EMail, Telefono"
                StringaSQL = StringaSQL & " from Postazioni"
                StringaSQL = StringaSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
                StringaSQL = StringaSQL & "   and SIDPostazione = @SIDPostazione"

                Comando = New SqlCommand(StringaSQL, ConnessioneADatabase)
                ' Both keys are sent as parameters rather than spliced into the text, and
                ' AddWithValue types them from the Guid values.
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", Me.SIDOrganizzazione)
                Comando.Parameters.AddWithValue("@SIDPostazione", Me.SIDPostazione)

                Try
                    LetturaComando = Comando.ExecuteReader()
                Catch exc As Exception
                    IsExecutionError = True
                    MessaggioErrore = exc.Message
                End Try

                If IsExecutionError = False Then

                    With LetturaComando

                        If .HasRows Then

                            .Read()

                            Me.SIDOrganizzazione = .GetGuid(0)
                            Me.SIDArea = .GetGuid(1)
                            Me.SIDSito = .GetGuid(2)
                            Me.SIDBuilding = .GetGuid(3)
                            Me.SIDPiano = .GetGuid(4)
                            Me.SIDRoom = .GetGuid(5)
                            Me.SIDPostazione = .GetGuid(6)
                            Me.DescrizionePostazione = Trim(.GetString(7))

                            Try
                                Me.LoginOperatoreModifica = Trim(.GetString(8))
                            Catch exc As Exception
                                Me.LoginOperatoreModifica = "---\---"
                            End Try

                            Me.DataModifica = .GetDateTime(9)
                            Me.EMail = Trim(.GetString(10))
                            Me.Telefono = Trim(.GetString(11))

                        End If

                        .Close()

                    End With

                End If

                ConnessioneADatabase.Close()

            End If

            ' Either failure sets the flag and returns before any cell of the grid is touched.
            If IsReadError Or IsExecutionError Then
                Me.SwErroreLetturaRiga = True
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                Exit Sub
            End If

            ' From here on, the row's cells are repainted from the freshly read values. The local
            ' Descrizione variables shadow the class fields of the same names.
            If Me.TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_ORGANIZZAZIONE).SwMostraColonna Then

                DescrizioneOrganizzazione = ""
                ImageCell = Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(UCase(Me.TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_ORGANIZZAZIONE).NomeColonna)).Index, NumeroRiga)

                If LeggiDescrizioneOrganizzazione(Me.NomeServer_internal, Me.NomeDataBase_internal, Me.ConnectionTimeOut_internal, DescrizioneOrganizzazione, Me.SIDOrganizzazione) Then
                    ImageCell.Style.ForeColor = Color.Black
                    ImageCell.Immagine = Me.Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ORGANIZZAZIONE)
                Else
                    ImageCell.Style.ForeColor = Color.Red
                    ImageCell.Immagine = Me.Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ORGANIZZAZIONE_VIETATA)
                End If

                ImageCell.Testo = DescrizioneOrganizzazione

                ImageCell.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)

            End If

            If Me.TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_AREA).SwMostraColonna Then

                DescrizioneArea = ""
                ImageCell = Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(UCase(Me.TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_AREA).NomeColonna)).Index, NumeroRiga)

                ' Same GUID_SISTEMA rule as in AggiungiRigaTabellaPostazioni: such rows show
                ' Carico or Scarico instead of a looked-up description.
                If Me.SIDArea.ToString <> GUID_SISTEMA.ToString Then

                    If LeggiDescrizioneArea(Me.NomeServer_internal, Me.NomeDataBase_internal, Me.ConnectionTimeOut_internal, DescrizioneArea, Me.SIDOrganizzazione, Me.SIDArea) Then
                        ImageCell.Style.ForeColor = Color.Black
                        ImageCell.Immagine = Me.Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_AREA)
                    Else
                        ImageCell.Style.ForeColor = Color.Red
                        ImageCell.Immagine = Me.Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_AREA_VIETATA)
                    End If

                    ImageCell.Testo = DescrizioneArea

                    ImageCell.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)

                Else

                    If Me.SIDPostazione = GUID_POSTAZIONE_CARICO Then
                        ImageCell.Immagine = Me.Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARICO)
                        ImageCell.Testo = My.Resources.Carico
                        ImageCell.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        ImageCell.Style.ForeColor = Color.Green
                    Else
                        ImageCell.Immagine = Me.Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SCARICO)
                        ImageCell.Testo = My.Resources.Scarico
                        ImageCell.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        ImageCell.Style.ForeColor = Color.Red
                    End If

                End If

            End If

            If Me.TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_SITO).SwMostraColonna Then

                DescrizioneSito = ""
                ImageCell = Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(UCase(Me.TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_SITO).NomeColonna)).Index, NumeroRiga)

                If Me.SIDArea.ToString <> GUID_SISTEMA.ToString Then

                    If LeggiDescrizioneSito(Me.NomeServer_internal, Me.NomeDataBase_internal, Me.ConnectionTimeOut_internal, DescrizioneSito, Me.SIDOrganizzazione, Me.SIDArea, Me.SIDSito) Then
                        ImageCell.Style.ForeColor = Color.Black
                        ImageCell.Immagine = Me.Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SITO)
                    Else
                        ImageCell.Style.ForeColor = Color.Red
                        ImageCell.Immagine = Me.Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SITO_VIETATO)
                    End If

                    ImageCell.Testo = DescrizioneSito

                    ImageCell.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)

                Else

                    If Me.SIDPostazione = GUID_POSTAZIONE_CARICO Then
                        ImageCell.Immagine = Me.Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARICO)
                        ImageCell.Testo = My.Resources.Carico
                        ImageCell.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        ImageCell.Style.ForeColor = Color.Green
                    Else
                        ImageCell.Immagine = Me.Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SCARICO)
                        ImageCell.Testo = My.Resources.Scarico
                        ImageCell.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        ImageCell.Style.ForeColor = Color.Red
                    End If

                End If

            End If

            If Me.TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_BUILDING).SwMostraColonna Then

                DescrizioneSito = ""
                ImageCell = Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(UCase(Me.TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_BUILDING).NomeColonna)).Index, NumeroRiga)

                If Me.SIDArea.ToString <> GUID_SISTEMA.ToString Then

                    If LeggiDescrizioneBuilding(Me.NomeServer_internal, Me.NomeDataBase_internal, Me.ConnectionTimeOut_internal, DescrizioneBuilding, Me.SIDOrganizzazione, Me.SIDArea, Me.SIDSito, Me.SIDBuilding) Then
                        ImageCell.Style.ForeColor = Color.Black
                        ImageCell.Immagine = Me.Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_BUILDING)
                    Else
                        ImageCell.Style.ForeColor = Color.Red
                        ImageCell.Immagine = Me.Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_BUILDING_VIETATO)
                    End If

                    ImageCell.Testo = DescrizioneBuilding

                    ImageCell.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)

                Else

                    If Me.SIDPostazione = GUID_POSTAZIONE_CARICO Then
                        ImageCell.Immagine = Me.Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARICO)
                        ImageCell.Testo = My.Resources.Carico
                        ImageCell.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        ImageCell.Style.ForeColor = Color.Green
                    Else
                        ImageCell.Immagine = Me.Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SCARICO)
                        ImageCell.Testo = My.Resources.Scarico
                        ImageCell.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        ImageCell.Style.ForeColor = Color.Red
                    End If

                End If

            End If

            If Me.TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_PIANO).SwMostraColonna Then

                DescrizioneSito = ""
                ImageCell = Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(UCase(Me.TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_PIANO).NomeColonna)).Index, NumeroRiga)

                If Me.SIDArea.ToString <> GUID_SISTEMA.ToString Then

                    If LeggiDescrizionePiano(Me.NomeServer_internal, Me.NomeDataBase_internal, Me.ConnectionTimeOut_internal, DescrizionePiano, Me.SIDOrganizzazione, Me.SIDArea, Me.SIDSito, Me.SIDBuilding, Me.SIDPiano) Then
                        ImageCell.Style.ForeColor = Color.Black
                        ImageCell.Immagine = Me.Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PIANO)
                    Else
                        ImageCell.Style.ForeColor = Color.Red
                        ImageCell.Immagine = Me.Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PIANO_VIETATO)
                    End If

                    ImageCell.Testo = DescrizionePiano

                    ImageCell.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)

                Else

                    If Me.SIDPostazione = GUID_POSTAZIONE_CARICO Then
                        ImageCell.Immagine = Me.Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARICO)
                        ImageCell.Testo = My.Resources.Carico
                        ImageCell.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        ImageCell.Style.ForeColor = Color.Green
                    Else
                        ImageCell.Immagine = Me.Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SCARICO)
                        ImageCell.Testo = My.Resources.Scarico
                        ImageCell.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        ImageCell.Style.ForeColor = Color.Red
                    End If

                End If

            End If

            If Me.TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_ROOM).SwMostraColonna Then

                DescrizioneRoom = ""
                ImageCell = Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(UCase(Me.TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_ROOM).NomeColonna)).Index, NumeroRiga)

                If Me.SIDArea.ToString <> GUID_SISTEMA.ToString Then

                    If LeggiDescrizioneRoom(Me.NomeServer_internal, Me.NomeDataBase_internal, Me.ConnectionTimeOut_internal, DescrizioneRoom, Me.SIDOrganizzazione, Me.SIDArea, Me.SIDSito, Me.SIDBuilding, Me.SIDPiano, Me.SIDRoom) Then
                        ImageCell.Style.ForeColor = Color.Black
                        ImageCell.Immagine = Me.Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ROOM)
                    Else
                        ImageCell.Style.ForeColor = Color.Red
                        ImageCell.Immagine = Me.Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ROOM_VIETATA)
                    End If

                    ImageCell.Testo = DescrizioneRoom

                    ImageCell.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)

                Else

                    If Me.SIDPostazione = GUID_POSTAZIONE_CARICO Then
                        ImageCell.Immagine = Me.Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARICO)
                        ImageCell.Testo = My.Resources.Carico
                        ImageCell.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        ImageCell.Style.ForeColor = Color.Green
                    Else
                        ImageCell.Immagine = Me.Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SCARICO)
                        ImageCell.Testo = My.Resources.Scarico
                        ImageCell.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        ImageCell.Style.ForeColor = Color.Red
                    End If

                End If

            End If

            If Me.TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_POSTAZIONE).SwMostraColonna Then

                DescrizioneRoom = ""
                ImageCell = Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(UCase(Me.TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_POSTAZIONE).NomeColonna)).Index, NumeroRiga)

                If Me.SIDArea.ToString <> GUID_SISTEMA.ToString Then

                    ImageCell.Immagine = Me.Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_POSTAZIONE)
                    ImageCell.Testo = Me.DescrizionePostazione

                    ImageCell.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    ImageCell.Style.ForeColor = Color.Black

                Else

                    If Me.SIDPostazione = GUID_POSTAZIONE_CARICO Then
                        ImageCell.Immagine = Me.Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARICO)
                        ImageCell.Testo = My.Resources.Carico
                        ImageCell.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        ImageCell.Style.ForeColor = Color.Green
                    Else
                        ImageCell.Immagine = Me.Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SCARICO)
                        ImageCell.Testo = My.Resources.Scarico
                        ImageCell.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        ImageCell.Style.ForeColor = Color.Red
                    End If

                End If

            End If

            If Me.TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.LOGIN_OPERATORE_MODIFICA).SwMostraColonna Then
                Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(UCase(Me.TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.LOGIN_OPERATORE_MODIFICA).NomeColonna)).Index, NumeroRiga).Value = Me.LoginOperatoreModifica
            End If

            If Me.TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DATA_MODIFICA).SwMostraColonna Then
                If Me.DataModifica <> DATA_DUMMY Then
                    Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(UCase(Me.TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DATA_MODIFICA).NomeColonna)).Index, NumeroRiga).Value = Me.DataModifica
                End If
            End If

            If Me.TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.TELEFONO).SwMostraColonna Then
                Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(UCase(Me.TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.TELEFONO).NomeColonna)).Index, NumeroRiga).Value = Me.Telefono
            End If

            If Me.TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.EMAIL).SwMostraColonna Then
                Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(Me.TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.EMAIL).NomeColonna).Index, NumeroRiga).Value = Me.EMail
            End If

        End If

        ' Lets the grid repaint before the caller continues, and also runs when the row index was
        ' negative.
        Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Double-clicking a data row opens the edit form for the first entry of SelectedRows, passing
    ''' the grid and this form along. The header row is ignored.
    ''' </summary>
    Public Overrides Sub EseguiGrigliaDatiVBCellMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)

        MyBase.EseguiGrigliaDatiVBCellMouseDoubleClick(sender, e)

        Dim FormScelta As New FormModificaPostazione250
        Dim PuntatoreOggetto As PuntatoreOggettoPostazione

        ' The header has RowIndex -1, so double-clicks on it open nothing.
        If e.RowIndex >= 0 Then

            PuntatoreOggetto = Me.GrigliaDatiVB.SelectedRows(0).Tag
            FormScelta.ShowDialogConDati(Me.NomeServer_internal, Me.NomeDataBase_internal, Me.ConnectionTimeOut_internal, PuntatoreOggetto.SIDOrganizzazione, PuntatoreOggetto.SIDPostazione, Me.GrigliaDatiVB, Me)

        End If

    End Sub

    ''' <summary>
    ''' Resets the context-menu items when the press lands where the grid has no child control.
    ''' </summary>
    Public Overrides Sub EseguiGrigliaDatiVBMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        MyBase.EseguiGrigliaDatiVBMouseDown(sender, e)

        Dim arg As Point

        arg.X = e.X
        arg.Y = e.Y

        ' GetChildAtPoint finds a child control of the grid at the mouse point, such as a scroll
        ' bar or an editing control. When none is there, the row actions and the move item are
        ' disabled, while refresh, columns and layouts stay enabled.
        If Me.GrigliaDatiVB.GetChildAtPoint(arg) Is Nothing Then 'check for empty cell

            Me.MenuStripPostazioniProprietà.Enabled = False
            Me.MenuStripPostazioniTrova.Enabled = False

            Me.MenuStripPostazioniEsporta.Enabled = False
            Me.MenuStripPostazioniEsportaPostazione.Enabled = False
            Me.MenuStripPostazioniEsportaPostazioneSalva.Enabled = False
            Me.MenuStripPostazioniEsportaPostazioneInviaA.Enabled = False
            Me.MenuStripPostazioniEsportaQuery.Enabled = False
            Me.MenuStripPostazioniEsportaQuerySalva.Enabled = False
            Me.MenuStripPostazioniEsportaQueryInviaA.Enabled = False

            Me.MenuStripPostazioniTrasferisci.Enabled = False
            Me.MenuStripPostazioniAggiorna.Enabled = True

            Me.MenuStripPostazioniColonne.Enabled = True
            Me.MenuStripPostazioniLayout.Enabled = True
            Me.MenuStripPostazioniLayoutSalva.Enabled = True
            Me.MenuStripPostazioniLayoutApplica.Enabled = True
            Me.MenuStripPostazioniLayoutElimina.Enabled = True

            Me.MenuStripPostazioniElimina.Enabled = False

        End If

    End Sub

    ''' <summary>
    ''' Sets the context-menu items from the selection. Exactly one selected row enables every item.
    ''' Several rows keep move, refresh, columns and layouts enabled but disable the single-row
    ''' actions. A click outside the data rows also disables move.
    ''' </summary>
    Public Overrides Sub EseguiGrigliaDatiVBCellMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)

        MyBase.EseguiGrigliaDatiVBCellMouseDown(sender, e)

        If e.RowIndex >= 0 Then

            ' A right click on an unselected row without Ctrl drops the other selections, so the
            ' menu acts on the clicked row. With Ctrl held, or on a row that is already selected,
            ' the other selections are kept. Ctrl must be the only modifier: Ctrl+Shift compares
            ' unequal and clears as well.
            If e.Button = Windows.Forms.MouseButtons.Right Then

                ' Deselect the other rows if the clicked row is not already selected
                If Me.GrigliaDatiVB.Rows(e.RowIndex).Selected = False AndAlso _
                   Control.ModifierKeys <> Keys.Control Then

                    Dim CicloRighe As Integer
                    For CicloRighe = 0 To Me.GrigliaDatiVB.Rows.Count - 1
                        Me.GrigliaDatiVB.Rows(CicloRighe).Selected = False
                    Next

                End If

                Me.GrigliaDatiVB.Rows(e.RowIndex).Selected = True

            End If

            ' Example: three selected rows fall into the Else branch, where move stays enabled but
            ' properties, find, export and delete do not.
            If Me.GrigliaDatiVB.SelectedRows.Count = 1 Then

                Me.MenuStripPostazioniProprietà.Enabled = True
                Me.MenuStripPostazioniTrova.Enabled = True

                Me.MenuStripPostazioniEsporta.Enabled = True
                Me.MenuStripPostazioniEsportaPostazione.Enabled = True
                Me.MenuStripPostazioniEsportaPostazioneSalva.Enabled = True
                Me.MenuStripPostazioniEsportaPostazioneInviaA.Enabled = True
                Me.MenuStripPostazioniEsportaQuery.Enabled = True
                Me.MenuStripPostazioniEsportaQuerySalva.Enabled = True
                Me.MenuStripPostazioniEsportaQueryInviaA.Enabled = True

                Me.MenuStripPostazioniTrasferisci.Enabled = True
                Me.MenuStripPostazioniAggiorna.Enabled = True

                Me.MenuStripPostazioniColonne.Enabled = True
                Me.MenuStripPostazioniLayout.Enabled = True
                Me.MenuStripPostazioniLayoutSalva.Enabled = True
                Me.MenuStripPostazioniLayoutApplica.Enabled = True
                Me.MenuStripPostazioniLayoutElimina.Enabled = True

                Me.MenuStripPostazioniElimina.Enabled = True

            Else

                Me.MenuStripPostazioniProprietà.Enabled = False
                Me.MenuStripPostazioniTrova.Enabled = False

                Me.MenuStripPostazioniEsporta.Enabled = False
                Me.MenuStripPostazioniEsportaPostazione.Enabled = False
                Me.MenuStripPostazioniEsportaPostazioneSalva.Enabled = False
                Me.MenuStripPostazioniEsportaPostazioneInviaA.Enabled = False
                Me.MenuStripPostazioniEsportaQuery.Enabled = False
                Me.MenuStripPostazioniEsportaQuerySalva.Enabled = False
                Me.MenuStripPostazioniEsportaQueryInviaA.Enabled = False

                Me.MenuStripPostazioniTrasferisci.Enabled = True
                Me.MenuStripPostazioniAggiorna.Enabled = True

                Me.MenuStripPostazioniColonne.Enabled = True
                Me.MenuStripPostazioniLayout.Enabled = True
                Me.MenuStripPostazioniLayoutSalva.Enabled = True
                Me.MenuStripPostazioniLayoutApplica.Enabled = True
                Me.MenuStripPostazioniLayoutElimina.Enabled = True

                Me.MenuStripPostazioniElimina.Enabled = False

            End If

        Else

            Me.MenuStripPostazioniProprietà.Enabled = False
            Me.MenuStripPostazioniTrova.Enabled = False

            Me.MenuStripPostazioniEsporta.Enabled = False
            Me.MenuStripPostazioniEsportaPostazione.Enabled = False
            Me.MenuStripPostazioniEsportaPostazioneSalva.Enabled = False
            Me.MenuStripPostazioniEsportaPostazioneInviaA.Enabled = False
            Me.MenuStripPostazioniEsportaQuery.Enabled = False
            Me.MenuStripPostazioniEsportaQuerySalva.Enabled = False
            Me.MenuStripPostazioniEsportaQueryInviaA.Enabled = False

            Me.MenuStripPostazioniTrasferisci.Enabled = False
            Me.MenuStripPostazioniAggiorna.Enabled = True

            Me.MenuStripPostazioniColonne.Enabled = True
            Me.MenuStripPostazioniLayout.Enabled = True
            Me.MenuStripPostazioniLayoutSalva.Enabled = True
            Me.MenuStripPostazioniLayoutApplica.Enabled = True
            Me.MenuStripPostazioniLayoutElimina.Enabled = True

            Me.MenuStripPostazioniElimina.Enabled = False

        End If

    End Sub

    ''' <summary>
    ''' After a column is dragged, copies every column's DisplayIndex into the table by column name.
    ''' The new order is then written, so the next header rebuild uses it.
    ''' </summary>
    Public Overrides Sub EseguiGrigliaDatiVBColumnDisplayIndexChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs)

        MyBase.EseguiGrigliaDatiVBColumnDisplayIndexChanged(sender, e)

        Dim IndiceColonna As Integer
        For IndiceColonna = 0 To Me.GrigliaDatiVB.Columns.Count - 1
            Me.TabellaPostazioniInterno.ImpostaOrdineColonnaPerNome(Me.GrigliaDatiVB.Columns.Item(IndiceColonna).Name, Me.GrigliaDatiVB.Columns.Item(IndiceColonna).DisplayIndex)
        Next

        ' Uses the same write that the layout save uses with a name.
        Me.TabellaPostazioniInterno.ScriviChiaveOrdineColonne("")

    End Sub

    ''' <summary>
    ''' Before the menu shows, rewrites the move item's text to include the selection count, then
    ''' reloads the layout submenus. With no rows or no selection, the move text keeps its last
    ''' value.
    ''' </summary>
    Private Sub ContextMenuStripPostazioni_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStripPostazioni.Opening

        If Me.GrigliaDatiVB.RowCount > 0 Then
            If Me.GrigliaDatiVB.SelectedRows.Count > 0 Then

                Me.MenuStripPostazioniTrasferisci.Text = My.Resources.Sposta
                ' Example: three selected rows give Sposta, then " 3 ", then the lowercased
                ' Postazioni resource; one row uses Postazione instead.
                Me.MenuStripPostazioniTrasferisci.Text += " " + CStr(Me.GrigliaDatiVB.SelectedRows.Count) + " "
                If Me.GrigliaDatiVB.SelectedRows.Count > 1 Then
                    Me.MenuStripPostazioniTrasferisci.Text += My.Resources.Postazioni.ToLower()
                Else
                    Me.MenuStripPostazioniTrasferisci.Text += My.Resources.Postazione.ToLower()
                End If

            End If

        End If

        Me.CaricaSottomenuLayouts()

    End Sub

    ''' <summary>
    ''' Each subkey under the layouts key in the current user's registry is one saved layout. The
    ''' Applica and Elimina submenus are both refilled with one item per subkey name. Both are
    ''' disabled when the key is missing or has no subkeys.
    ''' </summary>
    Public Overrides Sub CaricaSottomenuLayouts()

        Dim PercorsoBaseLayouts As String

        Dim NomeLayout As String

        ' Must be the same path MenuLayoutElimina_Click opens; OpenSubKey returns Nothing when the
        ' key does not exist, which is handled below.
        PercorsoBaseLayouts = "Software\GarbeVo\Tabelle\TabellaPostazioni\Layouts"

        'registry: lettura layout attivo master
        Dim ChiaveLayouts = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(PercorsoBaseLayouts, True)

        'Leggi tutti i layouts
        If ChiaveLayouts IsNot Nothing Then

            ' Subkey names are the layout names shown in the menus and read back from the clicked
            ' item's text.
            Dim Layouts = ChiaveLayouts.GetSubKeyNames

            If Layouts.Length > 0 Then

                Me.MenuStripPostazioniLayoutApplica.Enabled = True
                Me.MenuStripPostazioniLayoutElimina.Enabled = True

                ' Clearing before adding keeps the submenus from growing on every opening. Only
                ' the new items get Click handlers.
                Me.MenuStripPostazioniLayoutApplica.DropDownItems.Clear()

                For Each NomeLayout In Layouts
                    AddHandler CType(Me.MenuStripPostazioniLayoutApplica.DropDownItems.Add(NomeLayout), ToolStripMenuItem).Click, AddressOf Me.MenuLayoutApplica_Click
                Next

                Me.MenuStripPostazioniLayoutElimina.DropDownItems.Clear()

                For Each NomeLayout In Layouts
                    AddHandler CType(Me.MenuStripPostazioniLayoutElimina.DropDownItems.Add(NomeLayout), ToolStripMenuItem).Click, AddressOf Me.MenuLayoutElimina_Click
                Next

            Else

                Me.MenuStripPostazioniLayoutApplica.Enabled = False
                Me.MenuStripPostazioniLayoutElimina.Enabled = False

            End If

            ChiaveLayouts.Close()

        Else

            Me.MenuStripPostazioniLayoutApplica.Enabled = False
            Me.MenuStripPostazioniLayoutElimina.Enabled = False

        End If

    End Sub

    ''' <summary>
    ''' Asks for a layout name, asks for confirmation when LayoutGiàPresente reports the name
    ''' already exists, then writes the current column visibility and order under that name.
    ''' </summary>
    Private Sub MenuStripPostazioniLayoutSalva_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStripPostazioniLayoutSalva.Click

        Dim FormNomeLayout As New FormInserimentoNomeLayout
        Dim NomeLayout As String = ""
        Dim RisultatoDialog As DialogResult

        ' The name checked and written below is whatever NomeLayout holds after the dialog returns
        ' OK.
        If FormNomeLayout.ShowDialogConDati(NomeLayout) = DialogResult.OK Then

            If Me.TabellaPostazioniInterno.LayoutGiàPresente(NomeLayout) Then

                RisultatoDialog = MsgBox(My.Resources.Il_layout_specificato_esiste_già_Vuoi_sovrascriverlo, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Attenzione)

            Else

                ' A name that is not taken counts as consent, so both paths meet at a single
                ' check.
                RisultatoDialog = DialogResult.Yes

            End If

            'Se non è già presente o accetta la sovrascrittura
            If RisultatoDialog = Windows.Forms.DialogResult.Yes Then
                ' Writes visibility and order separately; applying a layout later reads them back
                ' with the two matching read calls.
                Me.TabellaPostazioniInterno.ScriviChiaveMostraColonne(NomeLayout)
                Me.TabellaPostazioniInterno.ScriviChiaveOrdineColonne(NomeLayout)
                MsgBox(My.Resources.Il_layout_specificato_è_stato_salvato, MsgBoxStyle.Information, My.Resources.Attenzione)
            End If

        End If

    End Sub

    Private Sub MenuLayoutApplica_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        ' The layout name is the clicked item's text, which CaricaSottomenuLayouts took from the
        ' registry subkey name.
        Dim NomeLayout As String = sender.text

        If MsgBox(My.Resources.Confermi_l_applicazione_di_questo_layout_come_predefinito, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then

            ' The named layout's visibility and order are read, the header is rebuilt and the rows
            ' are reloaded, because rows fill only visible columns. While a load is running the
            ' columns stay, and the load refuses the reload with its message.
            If Me.SwCaricamentoGrigliaDatiInEsecuzione_internal = False Then
                Me.TabellaPostazioniInterno.LeggiChiaveMostraColonne(NomeLayout)
                Me.TabellaPostazioniInterno.LeggiChiaveOrdineColonne(NomeLayout)
                Me.AggiungiTestataTabellaPostazioni()
            End If
            Me.CaricaTabellaPostazioniAsincrona()

        End If

    End Sub

    ''' <summary>
    ''' Deletes the layout's subkey tree after confirmation, then refreshes both submenus.
    ''' </summary>
    Public Sub MenuLayoutElimina_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim NomeLayout As String = sender.text
        Dim ChiaveLayouts As Microsoft.Win32.RegistryKey
        Dim IsExecutionError As Boolean = False

        If MsgBox(My.Resources.Confermi_l_eliminazione_di_questo_layout, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then

            ' Same base key that CaricaSottomenuLayouts lists, opened writable so a subkey can be
            ' deleted.
            ChiaveLayouts = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo\Tabelle\TabellaPostazioni\Layouts", True)
            If ChiaveLayouts IsNot Nothing Then
                Try
                    ' DeleteSubKeyTree removes the layout together with any subkeys. A name that
                    ' no longer exists throws, and the error is shown instead of the success
                    ' message.
                    ChiaveLayouts.DeleteSubKeyTree(NomeLayout)
                Catch exc As Exception
                    IsExecutionError = True
                    MsgBox(exc.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try
                ChiaveLayouts.Close()
            End If

            ' The success message and the menu refresh happen only when no exception was caught.
            If IsExecutionError = False Then
                MsgBox(My.Resources.Il_layout_è_stato_correttamente_eliminato, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                Me.CaricaSottomenuLayouts()
            End If

        End If

    End Sub

    ''' <summary>
    ''' Opens the edit form for the first entry of SelectedRows. The cell mouse-down handler enables
    ''' this item only when exactly one row is selected.
    ''' </summary>
    Private Sub MenuStripPostazioniProprietà_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStripPostazioniProprietà.Click

        Dim FormScelta As New FormModificaPostazione250
        Dim PuntatoreOggetto As PuntatoreOggettoPostazione

        PuntatoreOggetto = Me.GrigliaDatiVB.SelectedRows(0).Tag
        FormScelta.ShowDialogConDati(Me.NomeServer_internal, Me.NomeDataBase_internal, Me.ConnectionTimeOut_internal, PuntatoreOggetto.SIDOrganizzazione, PuntatoreOggetto.SIDPostazione, Me.GrigliaDatiVB, Me)

    End Sub

    ''' <summary>
    ''' Reloads the selected row to get its full SID path, and makes the structure panel visible. It
    ''' then checks that a root node of the structure tree has this server and database, compared
    ''' case-insensitively, and asks the structure view to show the postazione.
    ''' </summary>
    Private Sub MenuStripPostazioniTrova_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStripPostazioniTrova.Click

        Dim Nodo As TreeNode

        Dim SwTrovato As Boolean = False

        Me.LeggiRigaTabellaPostazioni(Me.GrigliaDatiVB.SelectedRows(0).Index)
        If Me.SwErroreLetturaRiga Then Exit Sub

        If FinestraMDIMain_global.ToolStripButtonStruttura.Checked = False Then
            FinestraMDIMain_global.MostraStrutturaRichiestaDaFinestraMDIClient()
        End If

        Try
            ' An empty tree makes Nodes(0) throw. That is turned into Nothing and reported as
            ' having no connection.
            Nodo = Me.PuntatoreAsset.Albero.Nodes(0)
        Catch exc As Exception
            Nodo = Nothing
        End Try

        Me.PuntatoreAsset.Focus()

        If Nodo Is Nothing Then
            MsgBox(My.Resources.Nessuna_connessione_presente, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Exit Sub
        End If

        ' Scans every root node without stopping at the first match; only whether any node matched
        ' is used afterwards. Example: roots SRV1/DB1 and srv1/db2 match server "Srv1" with
        ' database "DB2" through the second node.
        For Each Nodo In Me.PuntatoreAsset.Albero.Nodes

            If UCase(Nodo.Tag.NomeServer) = UCase(Me.NomeServer_internal) And UCase(Nodo.Tag.NomeDatabase) = UCase(Me.NomeDataBase_internal) Then

                SwTrovato = True

            End If

        Next

        If SwTrovato = True Then

            ' The wait cursor is set on the MDI parent, because the search runs in the structure
            ' view.
            Me.MdiParent.Cursor = Cursors.WaitCursor

            Me.PuntatoreAsset.MostraPostazione(Me.NomeServer_internal, Me.NomeDataBase_internal, Me.SIDOrganizzazione, Me.SIDArea, Me.SIDSito, Me.SIDBuilding, Me.SIDPiano, Me.SIDRoom, Me.SIDPostazione)

            Me.MdiParent.Cursor = Cursors.Default

        Else

            MsgBox(My.Resources.Nessuna_connessione_al_server & " [" & Me.NomeServer_internal & "] " & My.Resources.e_al_database & " [" & Me.NomeDataBase_internal & "] " & My.Resources.è_stata_trovata_Impossibile_completare_l_operazione, MsgBoxStyle.Critical, My.Resources.Attenzione)

        End If

    End Sub

    ''' <summary>
    ''' Reloads the row so the SID fields belong to the selected postazione, then exports it to XML
    ''' through ModuliComuni.
    ''' </summary>
    Private Sub MenuStripPostazioniSalvaPostazione_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuStripPostazioniEsportaPostazioneSalva.Click

        Me.LeggiRigaTabellaPostazioni(Me.GrigliaDatiVB.SelectedRows(0).Index)

        Me.ModuliComuni_internal.SalvaOggettoPostazioneXML(Me.NomeServer_internal, Me.NomeDataBase_internal, Me.SIDOrganizzazione, Me.SIDPostazione)

    End Sub

    ''' <summary>
    ''' Refuses when IsAdministrator is True. Otherwise it saves the postazione as an XML file and
    ''' opens a new mail item through late-bound COM with that file attached. The item is displayed
    ''' for the user to finish and send. Any COM failure is shown with its message.
    ''' </summary>
    Private Sub MenuStripPostazioneInviaPostazioneA_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuStripPostazioniEsportaPostazioneInviaA.Click

        Dim PercorsoFile As String = ""
        Dim OutlookApplication
        Dim OutLookMailMessage

        ' The refusal happens before any row read or file export, so nothing is written.
        If Me.ModuliComuni_internal.IsAdministrator = True Then

            MsgBox(My.Resources.Impossibile_aprire_Outlook_quando_LanleRix_Console_è_in_esecuzione_con_privilegi_amministrativi, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
            Return

        End If

        Me.LeggiRigaTabellaPostazioni(Me.GrigliaDatiVB.SelectedRows(0).Index)

        ' The export returns the path of the saved file, which becomes the attachment below.
        PercorsoFile = Me.ModuliComuni_internal.SalvaOggettoPostazioneXMLPerAllegatoMail(Me.NomeServer_internal, Me.NomeDataBase_internal, Me.SIDOrganizzazione, Me.SIDPostazione, Me.DescrizionePostazione)

        Try

            ' CreateObject resolves the ProgID at run time, so the mail application needs no
            ' build-time reference. A missing registration lands in the Catch below.
            OutlookApplication = CreateObject("Outlook.application")
            Dim appVersion As Short = CShort(Val(OutlookApplication.GetNameSpace("MAPI").Application.Version))

            ' Display opens the message for the user instead of sending it, so nothing leaves the
            ' machine without the user acting.
            OutLookMailMessage = OutlookApplication.createitem(0)
            OutLookMailMessage.Subject = My.Resources.Invio_postazione & ": " + Me.DescrizionePostazione
            With OutLookMailMessage
                .Attachments.Add(PercorsoFile, 1)
            End With
            OutLookMailMessage.Display()

        Catch exc As Exception

            MsgBox(My.Resources.Impossibile_spedire_l_allegato_per_posta_Il_sistema_ha_risposto_con_il_messaggio & " " & exc.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)

        End Try

    End Sub

    ''' <summary>
    ''' Exports the stored query and count texts, together with the database version and this form's
    ''' title, as a query file chosen through a save dialog.
    ''' </summary>
    Private Sub MenuStripPostazioniSalvaQuery_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuStripPostazioniEsportaQuerySalva.Click

        Me.LeggiRigaTabellaPostazioni(Me.GrigliaDatiVB.SelectedRows(0).Index)

        Me.ModuliComuni_internal.SalvaQueryXMLConDialog250(Me.NomeServer_internal, Me.NomeDataBase_internal, Me.VersioneDataBase_internal, TipoQuerySQL.ELENCO_POSTAZIONI, Me.StringaQuerySQL_internal, Me.StringaCountSQL_internal, Me.StringaQuerySQLFallBackPrimoLivello_internal, Me.StringaCountSQLFallBackPrimoLivello_internal, Me.StringaQuerySQLFallBackSecondoLivello_internal, Me.StringaCountSQLFallBackSecondoLivello_internal, "", False, False, GUID_NULLO, GUID_NULLO, Me.TitoloFinestra_internal, Me.TitoloFinestra_internal)

    End Sub

    ''' <summary>
    ''' Same flow as sending a postazione, but the attachment is the query export and the subject
    ''' ends with the window title.
    ''' </summary>
    Private Sub MenuStripPostazioneInviaQueryA_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuStripPostazioniEsportaQueryInviaA.Click

        Dim PercorsoFile As String = ""
        Dim OutlookApplication
        Dim OutLookMailMessage

        If Me.ModuliComuni_internal.IsAdministrator = True Then

            MsgBox(My.Resources.Impossibile_aprire_Outlook_quando_LanleRix_Console_è_in_esecuzione_con_privilegi_amministrativi, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
            Return

        End If

        Me.LeggiRigaTabellaPostazioni(Me.GrigliaDatiVB.SelectedRows(0).Index)

        PercorsoFile = Me.ModuliComuni_internal.SalvaQueryXMLPerAllegatoMail250(Me.NomeServer_internal, Me.NomeDataBase_internal, Me.VersioneDataBase_internal, TipoQuerySQL.ELENCO_POSTAZIONI, Me.StringaQuerySQL_internal, Me.StringaCountSQL_internal, "", False, False, GUID_NULLO, GUID_NULLO, Me.TitoloFinestra_internal, Me.TitoloFinestra_internal)

        Try

            OutlookApplication = CreateObject("Outlook.application")
            Dim appVersion As Short = CShort(Val(OutlookApplication.GetNameSpace("MAPI").Application.Version))

            OutLookMailMessage = OutlookApplication.createitem(0)
            OutLookMailMessage.Subject = My.Resources.Invio_query & ": " + Me.TitoloFinestra_internal
            With OutLookMailMessage
                .Attachments.Add(PercorsoFile, 1)
            End With
            OutLookMailMessage.Display()

        Catch exc As Exception

            MsgBox(My.Resources.Impossibile_spedire_l_allegato_per_posta_Il_sistema_ha_risposto_con_il_messaggio & " " & exc.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)

        End Try

    End Sub

    ''' <summary>
    ''' With one selected row, it reloads the row for its full SID path, starts the structure view's
    ''' single transfer, then re-reads the row to show where it ended up. With several rows, all of
    ''' them must belong to the first row's organization. A destination is then picked in
    ''' FormTrasferimentiPostazioniMultipleSfogliaStruttura, and after confirmation the log form
    ''' moves the rows and the list is reloaded.
    ''' </summary>
    Private Sub MenuStripPostazioniTrasferisci_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStripPostazioniTrasferisci.Click

        Dim PuntatoreOggettoPostazione As PuntatoreOggettoPostazione

        Dim SwPresenteOrganizzazioniDiffereniTraLePostazioni As Boolean = False

        'Inizializzazione form per trasferimento di postazioni semplice ad una sola postazione da muovere
        Dim FormSfogliaStruttura As New FormTrasferimentiPostazioniMultipleSfogliaStruttura

        'Inizializzazione form per trasferimento di postazioni multiplo
        Dim FormTrasferisciPostazioniMultipleLog As New FormTrasferimentiPostazioniMultipleLog250

        Dim SIDOrganizzazioneDestinazione As Guid
        Dim SIDAreaDestinazione As Guid
        Dim SIDSitoDestinazione As Guid
        Dim SIDBuildingDestinazione As Guid
        Dim SIDPianoDestinazione As Guid

        Dim ElencoPostazioniOrdinato As New SortedList
        Dim NrPostazioni As Integer
        Dim IndicePostazioni As Integer

        NrPostazioni = Me.GrigliaDatiVB.SelectedRows.Count

        ElencoPostazioniOrdinato.Clear()

        ' Keys are the selection positions as strings. SortedList compares them as strings, so
        ' with eleven rows "10" sorts before "2". The loops below fetch entries by key and so
        ' follow selection order.
        For IndicePostazioni = 0 To NrPostazioni - 1
            ElencoPostazioniOrdinato.Add(IndicePostazioni.ToString, Me.GrigliaDatiVB.SelectedRows.Item(IndicePostazioni).Tag)
        Next

        ' The single-row path uses the structure view's own transfer; only several rows go through
        ' the destination dialog and the log form.
        If NrPostazioni = 1 Then

            Me.LeggiRigaTabellaPostazioni(Me.GrigliaDatiVB.SelectedRows(0).Index)
            If Me.SwErroreLetturaRiga Then Exit Sub

            Application.DoEvents()

            If FinestraMDIMain_global.ToolStripButtonStruttura.Checked = False Then
                FinestraMDIMain_global.MostraStrutturaRichiestaDaFinestraMDIClient()
            End If

            FinestraMDIMain_global.Cursor = Cursors.WaitCursor
            Me.PuntatoreAsset.LanciaTrasferimentoPostazione(Me.NomeServer_internal, Me.NomeDataBase_internal, Me.SIDOrganizzazione, Me.SIDArea, Me.SIDSito, Me.SIDBuilding, Me.SIDPiano, Me.SIDRoom, Me.SIDPostazione)
            Me.PuntatoreAsset.Focus()
            FinestraMDIMain_global.Cursor = Cursors.Default

            ' Re-read after the transfer so the row shows the postazione's new location. It uses
            ' SelectedRows(0) again, so the selection must still be on that row.
            Me.LeggiRigaTabellaPostazioni(Me.GrigliaDatiVB.SelectedRows(0).Index)

        Else
            'Ciclo preparazione trasferimento multiplo di postazioni

            'Controlla se tutte le postazioni provengono dalla stesso organizzazione
            PuntatoreOggettoPostazione = ElencoPostazioniOrdinato.Item("0")
            ' Example: three rows from organizations A, A and B set the mixed flag and stop before
            ' the destination dialog opens.
            Dim SIDOrganizzazionePrimaPostazione As Guid = PuntatoreOggettoPostazione.SIDOrganizzazione

            For IndicePostazioni = 0 To ElencoPostazioniOrdinato.Count - 1
                PuntatoreOggettoPostazione = ElencoPostazioniOrdinato.Item(IndicePostazioni.ToString)
                If SIDOrganizzazionePrimaPostazione <> PuntatoreOggettoPostazione.SIDOrganizzazione Then
                    SwPresenteOrganizzazioniDiffereniTraLePostazioni = True
                End If
            Next

            If SwPresenteOrganizzazioniDiffereniTraLePostazioni = True Then
                MsgBox(My.Resources.Non_è_possibile_eseguire_trasferimenti_multipli_per_postazioni_di_più_organizzazioni_contemporaneamente_Selezionare_postazioni_di_un_unica_organizzazione_e_ripetere_l_operazione, MsgBoxStyle.Critical, My.Resources.Attenzione)
                Exit Sub
            End If

            'Trasferimento multipla

            'Assegna la destinzione dei trasferimenti delle postazioni
            FormSfogliaStruttura.ShowDialogConDati(Me.NomeServer_internal, Me.NomeDataBase_internal, Me.ConnectionTimeOut_internal, SIDOrganizzazionePrimaPostazione, SIDOrganizzazioneDestinazione, SIDAreaDestinazione, SIDSitoDestinazione, SIDBuildingDestinazione, SIDPianoDestinazione)

            'Esegue il programma in sequenza delle postazioni
            If SIDPianoDestinazione <> GUID_NULLO Then
                ' Runs only when the browse dialog leaves a destination piano different from
                ' GUID_NULLO. Otherwise nothing happens and no message is shown.
                If MsgBox(My.Resources.Confermi_il_trasferimento_delle_postazioni, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                    ' The caller's progress bar is handed to the log form, and the list is
                    ' reloaded afterwards so the moved rows show their new locations.
                    FormTrasferisciPostazioniMultipleLog.ShowDialogConDati(Me.NomeServer_internal, Me.NomeDataBase_internal, Me.ConnectionTimeOut_internal, Me.VersioneDataBase_internal, ElencoPostazioniOrdinato, SIDOrganizzazionePrimaPostazione, SIDOrganizzazioneDestinazione, SIDAreaDestinazione, SIDSitoDestinazione, SIDBuildingDestinazione, SIDPianoDestinazione, Me.ProgressBarCaricamentoDati)
                    Me.CaricaTabellaPostazioniAsincrona()
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Reloads with the stored query. If a load is already running, the load itself shows the busy
    ''' message.
    ''' </summary>
    Private Sub MenuStripPostazioniAggiorna_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStripPostazioniAggiorna.Click

        Me.CaricaTabellaPostazioniAsincrona()

    End Sub

    ''' <summary>
    ''' Reloads the row for its SID path and asks the structure view to delete the postazione. The
    ''' grid row is removed only when that call returns True, so a refused or failed delete leaves
    ''' the list untouched.
    ''' </summary>
    Private Sub MenuStripPostazioniElimina_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStripPostazioniElimina.Click

        Dim SwEseguita As Boolean = False

        Me.LeggiRigaTabellaPostazioni(Me.GrigliaDatiVB.SelectedRows(0).Index)
        If Me.SwErroreLetturaRiga Then Exit Sub

        If FinestraMDIMain_global.ToolStripButtonStruttura.Checked = False Then
            FinestraMDIMain_global.MostraStrutturaRichiestaDaFinestraMDIClient()
        End If

        Application.DoEvents()

        FinestraMDIMain_global.Cursor = Cursors.WaitCursor
        SwEseguita = Me.PuntatoreAsset.LanciaEliminaPostazione(Me.NomeServer_internal, Me.NomeDataBase_internal, Me.SIDOrganizzazione, Me.SIDArea, Me.SIDSito, Me.SIDBuilding, Me.SIDPiano, Me.SIDRoom, Me.SIDPostazione)
        Me.PuntatoreAsset.Focus()
        FinestraMDIMain_global.Cursor = Cursors.Default

        ' Removes the selected row directly instead of reloading the whole list.
        If SwEseguita = True Then
            Me.GrigliaDatiVB.Rows.Remove(Me.GrigliaDatiVB.SelectedRows(0))
        End If

    End Sub

    ''' <summary>
    ''' The dialog edits the grid's column visibility directly. On True, each column's Visible value
    ''' is copied into the table by name, written with ScriviChiaveMostraColonne, and the list is
    ''' reloaded, because rows fill only visible columns.
    ''' </summary>
    Private Sub MenuStripPostazioniColonneGestisci_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStripPostazioniColonneGestisci.Click

        Dim FormScelta As New FormElencoGestioneColonne
        Dim Parametro As Boolean
        Dim ConfigurazioneOriginale As ConfigurazioneLanleRix = Me.ConfigurazioneLanleRix_internal
        Dim TipoQueryReale As TipoQuerySQL = Me.TipoQuerySQL_internal
        Dim DatagridviewProprietaVuota As DataGridView
        Dim DatagridviewProprieta As DataGridView

        DatagridviewProprieta = Me.GrigliaDatiVB
        ' The grid itself is passed, so the dialog's changes are already on the columns when it
        ' returns.
        Parametro = FormScelta.ShowDialogConDati(Me.ConfigurazioneLanleRix_internal, Me.TipoQuerySQL_internal, Me.GrigliaDatiVB)

        If Parametro = True Then

            Dim IndiceColonna As Integer
            For IndiceColonna = 0 To Me.GrigliaDatiVB.Columns.Count - 1
                ' ColonnaPerNome looks columns up by the grid column Name, the uppercased
                ' NomeColonna assigned when the header was built.
                Me.TabellaPostazioniInterno.ColonnaPerNome(Me.GrigliaDatiVB.Columns.Item(IndiceColonna).Name).SwMostraColonna = Me.GrigliaDatiVB.Columns.Item(IndiceColonna).Visible
            Next

            Me.TabellaPostazioniInterno.ScriviChiaveMostraColonne("")

            Me.CaricaTabellaPostazioniAsincrona()

        End If

    End Sub

    ''' <summary>
    ''' Applies the localized texts when the form loads.
    ''' </summary>
    Private Sub FormElencoPostazioniEreditato250_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.GlobalizzaControlli()
    End Sub

    ''' <summary>
    ''' Sets the title and every context-menu label from resources. The move item's text is
    ''' rewritten with a count each time the menu opens.
    ''' </summary>
    Public Sub GlobalizzaControlli()

        Me.Text = My.Resources.Elenco_postazioni
        Me.MenuStripPostazioniProprietà.Text = My.Resources.Proprietà
        Me.MenuStripPostazioniTrova.Text = My.Resources.Trova

        Me.MenuStripPostazioniEsporta.Text = My.Resources.Esporta
        Me.MenuStripPostazioniEsportaPostazione.Text = My.Resources.Postazione
        Me.MenuStripPostazioniEsportaPostazioneSalva.Text = My.Resources.Salva_come & " ..."
        Me.MenuStripPostazioniEsportaPostazioneInviaA.Text = My.Resources.Invia_a & " ..."
        Me.MenuStripPostazioniEsportaQuery.Text = My.Resources.Query
        Me.MenuStripPostazioniEsportaQuerySalva.Text = My.Resources.Salva_come & " ..."
        Me.MenuStripPostazioniEsportaQueryInviaA.Text = My.Resources.Invia_a & " ..."

        Me.MenuStripPostazioniTrasferisci.Text = My.Resources.Sposta
        Me.MenuStripPostazioniAggiorna.Text = My.Resources.Aggiorna

        Me.MenuStripPostazioniColonne.Text = My.Resources.Colonne
        Me.MenuStripPostazioniColonneGestisci.Text = My.Resources.Gestisci

        Me.MenuStripPostazioniLayout.Text = My.Resources.Layout
        Me.MenuStripPostazioniLayoutSalva.Text = My.Resources.Salva_come & " ..."
        Me.MenuStripPostazioniLayoutApplica.Text = My.Resources.Applica_layout
        Me.MenuStripPostazioniLayoutElimina.Text = My.Resources.Elimina_layout

        Me.MenuStripPostazioniElimina.Text = My.Resources.Elimina

    End Sub

End Class
