' Shows, as an MDI child window, the hardware components returned by a caller-supplied query:
' quantity, driver class with a dynamic icon, description, and whether the component was recorded
' automatically or manually. The caller first calls ShowNoDialogConDati, which stores the
' connection, the query strings and the filter flags, runs the count query to size a shared
' progress bar, and shows the form. The caller then calls
' CaricaTabellaComponentiHardwareAsincrona, which starts the main query asynchronously, polls it
' with DoEvents, and fills the grid row by row through AggiungiTestataTabellaComponentiHardware
' and AggiungiRigaTabellaComponentiHardware, passing each row through instance fields. The context
' menu builds and opens a list of systems holding the selected component, adds or removes a
' component on the current system, and saves or mails the query. Closing the form sets
' SwRichiestaChiusuraForm, which every polling loop checks so that it can stop early.
Imports System.Data.SqlClient 'importazione classi per SQL Server
Imports LanleRix.StoredProcedures
Imports LanleRix.IconeHardware
Imports LanleRix.ModuliComuni

''' <summary>
''' The class uses the grid GrigliaDatiVB, the context menu items and connection fields such as
''' NomeServer_internal, VersioneDataBase_internal and SwCaricamentoGrigliaDatiInEsecuzione_internal
''' by name without declaring them, and it overrides EseguiLoad, EseguiClosing and
''' EseguiGrigliaDatiVBMouseDown from FormMDIChildGenerico. It calls MyBase in each override before
''' doing its own work.
''' </summary>
Public Class FormHardwareElencoComponentiEreditato250
Inherits FormMDIChildGenerico

#Region "Variabili"
    

    ''' <summary>
    ''' Guard for InizializzaControllo, so the SP, Icone and ModuliComuni objects and the
    ''' configuration are created only on the first call. Later calls to ShowNoDialogConDati still
    ''' overwrite the server, database and timeout fields directly, so those fields follow the
    ''' latest call while the configuration keeps the values read the first time.
    ''' </summary>
    Private SwControlloInizializzato_internal As Boolean = False 'se è true significa che il costruttore è stato inizializzato
    ''' <summary>
    ''' Created once in InizializzaControllo and used there to read the application configuration.
    ''' The other methods build their own local SP instances with the current timeout instead of
    ''' reusing this one.
    ''' </summary>
    Private LogiXSP_internal As SP 'Variabile di tipo LanleRixStoredProcedure che conterrà tutte le istanze delle stored procedure
    ''' <summary>
    ''' Recreated at the start of every grid load, so the dynamic image list used for driver class
    ''' icons starts fresh on each reload. AggiungiRigaTabellaComponentiHardware indexes its
    ''' ImageListDinamica.
    ''' </summary>
    Private Icone_internal As Icone 'Icone legate all'hardware
    Private ModuliComuni_internal As ModuliComuni.ModuliComuni
    ''' <summary>
    ''' Starts at 0 and receives the configuration returned by
    ''' LX002_DatabaseLeggiConfigurazioneApplicazioneVirtuale the first time the control is
    ''' initialized.
    ''' </summary>
    Private ConfigurazioneLanleRix_internal As ConfigurazioneLanleRix = 0
    ''' <summary>
    ''' Serves both as the base of the final caption, which gets the row count appended after a
    ''' load, and as the title passed to the save and mail routines.
    ''' </summary>
    Private TitoloFinestra_internal As String = "" 'Contiene il titolo della finestra corrente (e quindi descrive la query corrente)
    ''' <summary>
    ''' Executed by ShowNoDialogConDati to get the row total for the progress bar. Its first column
    ''' must be an integer, because it is read with GetInt32. It is also forwarded to the save and
    ''' mail routines.
    ''' </summary>
    Private StringaCountSQL_internal As String = "" 'Contiene la stringa Count da passare al FormMDIChildGenerico per creare il file CSV
    ''' <summary>
    ''' Forwarded unchanged, together with the second-level strings, to SalvaQueryXMLConDialog250
    ''' and SalvaQueryXMLConDialog300 in the positions those routines reserve for fallback queries.
    ''' </summary>
    Private StringaCountSQLFallBackPrimoLivello_internal As String = "" 'Contiene la stringa Count da passare al FormMDIChildGenerico per creare il file CSV
    Private StringaCountSQLFallBackSecondoLivello_internal As String = "" 'Contiene la stringa Count da passare al FormMDIChildGenerico per creare il file CSV
    ''' <summary>
    ''' Executed by CaricaTabellaComponentiHardwareAsincrona. The result must have, in this order,
    ''' an integer quantity, then driver class, description and update type as strings, because the
    ''' reader uses column ordinals 0 to 3 with typed getters.
    ''' </summary>
    Private StringaQuerySQL_internal As String = "" 'Contiene la stringa Query da passare al FormMDIChildGenerico per creare il file CSV
    Private StringaQuerySQLFallBackPrimoLivello_internal As String = "" 'Contiene la stringa Query da passare al FormMDIChildGenerico per creare il file CSV
    Private StringaQuerySQLFallBackSecondoLivello_internal As String = "" 'Contiene la stringa Query da passare al FormMDIChildGenerico per creare il file CSV

    'Variabili per la query degli elementi
    Private NumeroRecord As Long
    ''' <summary>
    ''' Row buffer: the loading loop fills these fields for each record and then calls
    ''' AggiungiRigaTabellaComponentiHardware, which reads them. They act as hidden parameters, so
    ''' they must be set immediately before each call. The menu handlers reuse
    ''' DescrizioneComponenteHardware to hold the description of the selected row.
    ''' </summary>
    Private QuantitàComponenteHardware As Long
    ''' <summary>
    ''' Filled only by the delete handler with the GUID found for the selected description on the
    ''' current system. It is then passed to the delete stored procedure.
    ''' </summary>
    Private SIDComponenteHardware As Guid
    Private DriverClass As String
    Private DescrizioneComponenteHardware As String
    ''' <summary>
    ''' Stored trimmed and upper-cased, so "a " from the database becomes "A".
    ''' AggiungiRigaTabellaComponentiHardware recognizes only "A" and "M".
    ''' </summary>
    Private TipoAggiornamento As String


    'Controlli per la gestione del datagridview
    Private ColonnaQuantitàComponenteHardware As New DataGridViewTextBoxColumn
    ''' <summary>
    ''' Image-and-text column. Cells in it are cast to DataGridViewImageAndTextCell when a row is
    ''' added. All four column objects are instance fields that are reused: each header rebuild
    ''' clears the grid's columns and adds the same objects again.
    ''' </summary>
    Private ColonnaDriverClass As New ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneComponenteHardware As New DataGridViewTextBoxColumn
    Private ColonnaTipoAggiornamento As New DataGridViewTextBoxColumn
    ''' <summary>
    ''' Set by reference from the caller, so it is a bar owned outside this form. Mostra elementi
    ''' also passes it on to the forms it opens. ShowNoDialogConDati must assign it before loading
    ''' or closing touch it.
    ''' </summary>
    Private ProgressBarCaricamentoDati As ProgressBar 'Progress Bar usata per gestire il caricamento dei dati in modalità asincrona
    ''' <summary>
    ''' Total from the count query. The loading loop writes it back to the bar's Maximum on each
    ''' row, so whatever Maximum the shared bar holds after a DoEvents call, this load measures its
    ''' progress against its own count.
    ''' </summary>
    Private ProgressBarMaximumSalvato As Integer = 0
    ''' <summary>
    ''' Appended verbatim after the component condition when Mostra elementi builds its where
    ''' clause. It must therefore be empty or start with a connector such as " and ...", or the
    ''' resulting SQL is malformed.
    ''' </summary>
    Private StringaWhereSQLMostraElementiCorrente As String 'Stringa che contiene i parametri della prima query
    ''' <summary>
    ''' When False, Mostra elementi adds a condition that drops systems whose postazione equals
    ''' GUID_POSTAZIONE_SCARICO_250.
    ''' </summary>
    Private SwIncludiScarico As Boolean 'Indica se visualizzare i sistemi a scarico o meno
    ''' <summary>
    ''' Decides whether the add and remove component menu items can be enabled on a right click.
    ''' </summary>
    Private SwIsHardware As Boolean
    ''' <summary>
    ''' With SIDHardwareCorrente, identifies the system whose components the add dialog and the
    ''' delete lookup work on.
    ''' </summary>
    Private SIDOrganizzazioneCorrente As Guid 'SID dell'organizzazione relativa al form corrente
    Private SIDHardwareCorrente As Guid 'SID del sistema relativo al form corrente
    ''' <summary>
    ''' Set in EseguiClosing and never cleared. The async wait loop, the row loop and
    ''' AggiungiRigaTabellaComponentiHardware all test it so that work stops once the window is
    ''' closing.
    ''' </summary>
    Private SwRichiestaChiusuraForm As Boolean = False 'Indica se è stata richiesta la chiusura del form
    ''' <summary>
    ''' Chooses between the standard joins and the enterprise service joins in Mostra elementi, and
    ''' chooses the query type code used when saving or mailing.
    ''' </summary>
    Private TipoQueryCorrente As TipoQueryHardwareSoftwareServizi

#End Region

#Region "Inizializzazioni"


    ''' <summary>
    ''' One-time setup. Besides storing the connection data it marks the query kind as
    ''' ELENCO_COMPONENTI_HARDWARE and reads the configuration from the given server and database.
    ''' Because of the guard, a second call with a different server leaves the configuration from
    ''' the first call in place.
    ''' </summary>
    Private Sub InizializzaControllo( _
      ByVal NomeServer As String, _
      ByVal NomeDatabase As String, _
      ByVal ConnectionTimeOut As Int16 _
      )

        'Inizializza il gestore degli errori, crea il log di collegamento al server e al database e inizializza le stored procedure
        'Legge anche le configurazioni provenienti dal database
        If Not SwControlloInizializzato_internal Then
            SwControlloInizializzato_internal = True 'Indica che il controllo è stato inizializzato

            TipoQuerySQL_internal = TipoQuerySQL.ELENCO_COMPONENTI_HARDWARE
            NomeServer_internal = NomeServer
            NomeDataBase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut
            LogiXSP_internal = New SP(ConnectionTimeOut)
            Icone_internal = New Icone
            ModuliComuni_internal = New ModuliComuni.ModuliComuni(ConnectionTimeOut)
            ' The configuration is read from the server and database passed in, not from the
            ' fields, although both hold the same values at this point.
            ConfigurazioneLanleRix_internal = LogiXSP_internal.LX002_DatabaseLeggiConfigurazioneApplicazioneVirtuale(NomeServer, NomeDatabase)
        End If


    End Sub


#End Region

#Region "Override Metodi Classe Padre"

    ''' <summary>
    ''' Entry point for a caller. It refuses with a message and returns False while a grid load is
    ''' running. Otherwise it stores every parameter, reads the database version, runs the count
    ''' query asynchronously to size the progress bar, then shows the form and returns True. Only an
    ''' error from EndExecuteReader makes it return False. When opening the connection or starting
    ''' the command fails, the form is still shown and the method returns True, and NumeroRecord and
    ''' the bar maximum keep their previous values.
    ''' </summary>
    Public Function ShowNoDialogConDati( _
      ByVal TipoQuery As TipoQueryHardwareSoftwareServizi, _
      ByVal Server As String, _
      ByVal DataBase As String, _
      ByVal ConnTimeOut As Short, _
      ByVal StringaCount As String, _
      ByVal StringaQuery As String, _
      ByRef ProgressBarCaricamento As ProgressBar, _
      ByVal Titolo As String, _
      ByVal IncludiScarico As Boolean, _
      ByVal IsHardware As Boolean, _
      ByVal StringaWhereSQLMostraElementi As String, _
      ByVal OrganizzazioneCorrente As Guid, _
      ByVal HardwareCorrente As Guid _
    ) As Boolean
        'Aggiunge la barra di avanzamento per il caricamento dei dati
        'e la stringa Count

        'Inizializza il controllo
        InizializzaControllo(Server, DataBase, ConnTimeOut)

        ' Changing the stored query strings or the progress bar in the middle of a load would mix
        ' two queries in one grid, so the whole setup is skipped while the loading flag is set.
        If Not SwCaricamentoGrigliaDatiInEsecuzione_internal Then


            ' Repeats the assignments made by InizializzaControllo because that method writes only
            ' on its first call, and a later call may target another server or database.
            TipoQueryCorrente = TipoQuery

            NomeServer_internal = Server
            NomeDataBase_internal = DataBase
            ConnectionTimeOut_internal = ConnTimeOut

            Dim TempLogiXSP As New SP(ConnectionTimeOut_internal)

            ' The reduced database version read here later picks the branch in Mostra elementi
            ' (below 3.0.0, 3.0.0 to 3.0.1, or later) and the 250 or 300 variants of the save and
            ' mail routines.
            VersioneDataBase_internal = TempLogiXSP.VersioneRidottaDatabase(NomeServer_internal, NomeDataBase_internal) 'Legge la versione del database

            StringaCountSQL_internal = StringaCount 'Aggiunge la stringa Count per la creazione del file CSV
            StringaQuerySQL_internal = StringaQuery 'Aggiunge la stringa Query per la creazione del file CSV
            SwQuerySQLCollegata_internal = False
            SwIncludiScarico = IncludiScarico 'Aggiunge la variabile booleana che indica se inserire o meno il parco a scarico
            SwIsHardware = IsHardware
            SIDOrganizzazioneCorrente = OrganizzazioneCorrente
            SIDHardwareCorrente = HardwareCorrente
            StringaWhereSQLMostraElementiCorrente = StringaWhereSQLMostraElementi 'Stringa che mi permette di visualizzare i dati relativi all'hardware corrente
            ' The reference is stored, not a copy, so every value written to the bar here is seen
            ' by the form's owner and by any other form given the same bar.
            ProgressBarCaricamentoDati = ProgressBarCaricamento 'Aggiunge la variabile progress bar per aggiornare le prestazioni del caricamento della griglia
            TitoloFinestra_internal = Titolo 'Assegna la variabile titolo finestra
            'QUERY PER CALCOLARE IL NUMERO DEGLI ELEMENTI DELLA GRIGLIA
            'Con questa query determino il numero di hardware da visualizzare
            Dim TempSqlConnection As New SqlConnection(TempLogiXSP.StringaConnessioneAsincrona(NomeServer_internal, NomeDataBase_internal))
            ' Records a failure to open the connection. The message is kept but not shown at this
            ' stage.
            Dim TempMadreCheSqlException As Boolean = False
            Dim TempMessaggioErroreMadre As String
            Try
                TempSqlConnection.Open()
            Catch exc As Exception
                TempMadreCheSqlException = True
                TempMessaggioErroreMadre = exc.Message
            End Try

            ' Defaults to False and becomes True only when EndExecuteReader throws. It is the only
            ' condition that stops the form from being shown.
            Dim TempErroreLetturaReader As Boolean
            If Not TempMadreCheSqlException Then 'La madre non ha generato errori
                Dim TempSqlCommand As New SqlCommand(StringaCountSQL_internal, TempSqlConnection)
                Dim TempSqlDataReader As Data.SqlClient.SqlDataReader
                Dim TempRisultatoAsynch As IAsyncResult
                Try
                    ' Starts the count query without blocking. The connection string comes from
                    ' StringaConnessioneAsincrona, the same variant used wherever this class
                    ' starts a command with BeginExecuteReader.
                    TempRisultatoAsynch = TempSqlCommand.BeginExecuteReader()
                Catch exc As Exception
                    TempMadreCheSqlException = True
                    MsgBox(exc.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try

                If Not TempMadreCheSqlException Then 'Il thread creato con la BeginExecuteReader non ha generato eccezioni

                    ' Keeps the interface responsive while the count runs by pumping messages on
                    ' every iteration until the asynchronous result reports completion.
                    Do Until TempRisultatoAsynch.IsCompleted
                        Application.DoEvents()
                    Loop
                    Try
                        TempSqlDataReader = TempSqlCommand.EndExecuteReader(TempRisultatoAsynch)
                    Catch exc As Exception
                        TempErroreLetturaReader = True
                        TempMessaggioErroreMadre = exc.Message
                    End Try
                    If Not TempErroreLetturaReader Then
                        With TempSqlDataReader
                            ' The count comes from the first column of the first row. For example,
                            ' a count of 1250 sets both the bar Maximum and
                            ' ProgressBarMaximumSalvato to 1250. With no rows, both become 0.
                            If .HasRows Then
                                .Read()
                                NumeroRecord = .GetInt32(0)
                                ProgressBarCaricamentoDati.Maximum = NumeroRecord
                                ProgressBarMaximumSalvato = NumeroRecord
                            Else
                                NumeroRecord = 0
                                ProgressBarCaricamentoDati.Maximum = 0
                                ProgressBarMaximumSalvato = 0
                            End If
                            ' The reader is closed before the connection, which is closed just
                            ' below on every path that opened it.
                            .Close()
                        End With
                    End If
                End If

                TempSqlConnection.Close()
            End If
            ' Only a read failure is reported here. Open and start failures have already been
            ' handled above, either silently or with their own message box.
            If TempErroreLetturaReader Then  'Non eseguo la Show se sono andato in errore
                MsgBox(TempMessaggioErroreMadre, MsgBoxStyle.Critical, My.Resources.Attenzione)
                Return (False)
            Else
                ' Showing the form triggers EseguiLoad, which clears the grid. The caller is
                ' expected to call CaricaTabellaComponentiHardwareAsincrona afterwards to fill it.
                Me.Show()
                Return (True)
            End If
        Else
            MsgBox(My.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Return False
        End If
    End Function


    ''' <summary>
    ''' After the base load it tags the window, sizes it, attaches the component context menu and
    ''' clears rows and columns, so the grid stays empty until a load rebuilds the header.
    ''' AllowUserToOrderColumns only controls dragging columns into a new order; clicking headers to
    ''' sort rows is still governed by each column's SortMode.
    ''' </summary>
    Public Overrides Sub EseguiLoad()
        'Viene modificata la proprietà AllowUserToOrderColumns impostandola a false
        'perchè questo stile di ordinamento non è appropriato
        'Dopo aver modificato la proprietà viene eseguito l'overrides della classe base
        'per eseguire il caricamento del form
        'Ai dataGridView viene associato il proprio ContextMenuStrip

        MyBase.EseguiLoad()

        ' Marks this window with the TipoMDIChild value for component lists.
        Me.Tag = TipoMDIChild.ELENCO_HARDWARE_COMPONENTI

        'Calcola le dimensioni iniziali del form
        CalcolaDimensioniInizialiFinestra()

        'Associa il contextmenustrip al datagridview
        GrigliaDatiVB.ContextMenuStrip = ContextMenuStripComponenti

        'Impedisce all'utente di ordinare le colonne
        GrigliaDatiVB.AllowUserToOrderColumns = False

        'Pulizia della griglia e modifica delle proprietà visive del datagridview
        GrigliaDatiVB.Rows.Clear()
        GrigliaDatiVB.Columns.Clear()
        GrigliaDatiVB.Visible = True

    End Sub


    ''' <summary>
    ''' Runs the base closing logic first, then raises the close flag that the polling loops check,
    ''' and resets and hides the shared progress bar so the next form using it starts at zero.
    ''' </summary>
    Public Overrides Sub EseguiClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        'Richiama la procedura del form padre per liberare la memoria
        MyBase.EseguiClosing(sender, e)
        'Gestisce l'evento della chiusura del Form
        SwRichiestaChiusuraForm = True
        'Inizializzazione della progressbar
        ProgressBarCaricamentoDati.Value = 0
        ProgressBarCaricamentoDati.Visible = False

    End Sub

#End Region

#Region "Caricamento griglia"

    ''' <summary>
    ''' Loads the grid without freezing the interface. It sets the loading flag, rebuilds the
    ''' header, opens a connection, starts StringaQuerySQL_internal with BeginExecuteReader and
    ''' polls until it finishes or the form closes. It then reads each record into the row buffer
    ''' and adds a row, updating the progress bar and the elapsed time in the caption. At the end it
    ''' resizes the columns, shows the final count in the caption and clears the loading flag. A
    ''' second call during a load is refused with a message.
    ''' </summary>
    Public Sub CaricaTabellaComponentiHardwareAsincrona()
        'Carica la griglia dati dell'hardware in modo ASINCRONO.
        'L'interfaccia al programma rimane comunque attivata

        'Connesso al database
        Dim TempLogiXSP As New SP(ConnectionTimeOut_internal)
        Dim TempSqlConnection As SqlConnection
        Dim TempContatoreElementi As Long 'Contatore di elementi in caricamento

        'Perfomance monitoring variabile per elencare le prestazioni del caricamento query
        Dim TempStopWatch As New Stopwatch
        Dim TempStringaElapsed As String = ""

        If Not SwCaricamentoGrigliaDatiInEsecuzione_internal Then
            ' The flag is cleared again after the connection block on both the success and the
            ' connection-failure paths. It also makes ShowNoDialogConDati refuse to run while this
            ' load is in progress.
            SwCaricamentoGrigliaDatiInEsecuzione_internal = True

            'Inizializza le icone
            Icone_internal = New Icone

            'Pulizia del datagridview
            GrigliaDatiVB.Rows.Clear()
            'Aggiunge i nomi delle colonne
            AggiungiTestataTabellaComponentiHardware()


            'Connessione al database
            TempSqlConnection = New SqlConnection(TempLogiXSP.StringaConnessioneAsincrona(NomeServer_internal, NomeDataBase_internal))

            'Apre la connessione
            Dim TempMadreCheSqlException As Boolean = False
            ' The open error is shown immediately here. After that the method skips straight to
            ' clearing the loading flag.
            Dim TempMessaggioErroreMadre As String = ""
            Try
                TempSqlConnection.Open()
            Catch exc As Exception
                TempMadreCheSqlException = True
                TempMessaggioErroreMadre = exc.Message
                MsgBox(TempMessaggioErroreMadre, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            If Not TempMadreCheSqlException Then 'La madre non ha generato errori
                'Crea il comando
                Dim TempSqlCommand As New SqlCommand(StringaQuerySQL_internal, TempSqlConnection)
                Dim TempSqlDataReader As Data.SqlClient.SqlDataReader
                Dim TempRisultatoAsynch As IAsyncResult
                Dim TempErroreLetturaReader As Boolean
                ' A CommandTimeout of 0 lets the query run without a time limit. The only way to
                ' stop waiting early is to close the form, which ends the polling loop.
                TempSqlCommand.CommandTimeout = 0
                Try
                    TempRisultatoAsynch = TempSqlCommand.BeginExecuteReader()
                Catch exc As Exception
                    TempMadreCheSqlException = True
                    MsgBox(exc.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try

                If Not TempMadreCheSqlException Then 'Il thread creato con la BeginExecuteReader non ha generato eccezioni
                    ' One pump before the caption changes, so the window can repaint before the
                    ' long wait begins.
                    Application.DoEvents()
                    Text = My.Resources.Elenco_componenti_hardware & " - " & My.Resources.Caricamento_in_corso

                    'Inizia a calcolare il periodo trascorso dall'inizio del caricamento query
                    TempStopWatch.Start()

                    ' Exits when the query finishes or the form is closing. The caption and the
                    ' DoEvents call sit inside the 500-millisecond test, so they run only on
                    ' iterations where the elapsed time is an exact multiple of 500 ms. At 65,000
                    ' ms the minutes give "00"&1 = "001", trimmed to "01", and the seconds give
                    ' "05", so the caption shows (01:05).
                    Do Until TempRisultatoAsynch.IsCompleted Or SwRichiestaChiusuraForm
                        If TempStopWatch.ElapsedMilliseconds Mod 500 = 0 Then 'E' passato un multiplo di 500 millisecondi
                            TempStringaElapsed = Strings.Right("00" & TempStopWatch.Elapsed.Minutes, 2)
                            TempStringaElapsed &= ":" & Strings.Right("00" & TempStopWatch.Elapsed.Seconds, 2)
                            Text = My.Resources.Elenco_componenti_hardware & " - " & My.Resources.Caricamento_in_corso & " (" & TempStringaElapsed & ")"
                            Application.DoEvents()
                        End If
                    Loop
                    ' When closing was requested, EndExecuteReader is skipped and no reader is
                    ' opened. The connection is still closed below.
                    If Not SwRichiestaChiusuraForm Then
                        Try
                            TempSqlDataReader = TempSqlCommand.EndExecuteReader(TempRisultatoAsynch)
                        Catch exc As Exception
                            TempErroreLetturaReader = True
                            TempMessaggioErroreMadre = exc.Message
                        End Try
                        If Not TempErroreLetturaReader Then
                            With TempSqlDataReader
                                ' With no rows the bar stays as it was and the caption later shows
                                ' 0 elements.
                                If .HasRows Then
                                    TempContatoreElementi = 0
                                    ProgressBarCaricamentoDati.Value = TempContatoreElementi
                                    ProgressBarCaricamentoDati.Visible = True
                                    Try
                                        Do While .Read
                                            If Not SwRichiestaChiusuraForm Then
                                                ' The counter starts at 0, so messages are pumped on
                                                ' the first record and then every 30 records (0, 30,
                                                ' 60, ...). This keeps the window responsive without
                                                ' paying for DoEvents on every row.
                                                If TempContatoreElementi Mod 30 = 0 Then 'Ogni multiplo di 30 record processa gli eventi
                                                    Application.DoEvents()
                                                End If
                                                If Not SwRichiestaChiusuraForm Then
                                                    ' Restores this load's total on each row, in case
                                                    ' the shared bar's Maximum was changed while
                                                    ' messages were pumped.
                                                    ProgressBarCaricamentoDati.Maximum = ProgressBarMaximumSalvato
                                                    ProgressBarCaricamentoDati.Visible = True
                                                End If
                                                'Legge i dati dal SQLDataReader e li inserisce in un datagridview
                                                QuantitàComponenteHardware = .GetInt32(0)
                                                DriverClass = Trim(.GetString(1))
                                                DescrizioneComponenteHardware = Trim(.GetString(2))
                                                TipoAggiornamento = UCase(Trim(.GetString(3)))
                                                AggiungiRigaTabellaComponentiHardware()
                                                TempContatoreElementi += 1
                                                If Not SwRichiestaChiusuraForm Then
                                                    ' ProgressBar.Value may not exceed Maximum without
                                                    ' an ArgumentOutOfRangeException. If the query
                                                    ' returns more rows than the count, say 105 against
                                                    ' 100, the bar stops at 100 while rows keep being
                                                    ' added.
                                                    If TempContatoreElementi <= ProgressBarCaricamentoDati.Maximum Then
                                                        ProgressBarCaricamentoDati.Value = TempContatoreElementi
                                                        TempStringaElapsed = Strings.Right("00" & TempStopWatch.Elapsed.Minutes, 2)
                                                        TempStringaElapsed &= ":" & Strings.Right("00" & TempStopWatch.Elapsed.Seconds, 2)
                                                        Text = My.Resources.Elenco_componenti_hardware & " - " & My.Resources.Caricamento_in_corso & " (" & TempStringaElapsed & ")"
                                                    End If
                                                End If
                                            End If
                                        Loop
                                    Catch exc As Exception
                                        ' Any error while reading ends the loop. The rows added so
                                        ' far stay in the grid, and the reader and connection are
                                        ' still closed afterwards.
                                        MsgBox(exc.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                    End Try
                                End If
                                .Close()
                            End With
                        End If
                    End If
                End If

                ' Closed on every path that opened it, including when closing interrupted the
                ' wait.
                TempSqlConnection.Close()
                ' Skipped when the form is closing, so a disposed window is not resized or
                ' retitled. Otherwise the caption becomes TitoloFinestra_internal followed by the
                ' row count and the lower-cased Elementi resource in parentheses.
                If Not SwRichiestaChiusuraForm Then
                    'Visualizza tutte le larghezze delle colonne
                    GrigliaDatiVB.AutoResizeColumns()
                    'Visualizza il numero degli elementi nella barra del titolo
                    Text = TitoloFinestra_internal & " (" & TempContatoreElementi & " " & My.Resources.Elementi.ToLower & ")"
                    'Nasconde la barra di caricamento
                    ProgressBarCaricamentoDati.Visible = False
                End If 'Se non è stata richiesta la chiusura del form

                TempStopWatch.Stop()

            End If 'La madre non ha generato errori
            ' Reached after success, after a read error and after a failed open, so the form can
            ' be refreshed again later.
            SwCaricamentoGrigliaDatiInEsecuzione_internal = False
        Else
            MsgBox(My.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If 'Se sono già in caricamento

    End Sub


    ''' <summary>
    ''' Rebuilds the four columns from the reused column fields. The Name values "Quantità",
    ''' "DriverClass", "DescrizioneComponente" and "TipoAggiornamento" are the keys that
    ''' AggiungiRigaTabellaComponentiHardware uses to find cells, so renaming one here breaks row
    ''' filling.
    ''' </summary>
    Public Sub AggiungiTestataTabellaComponentiHardware()

        'Viene eseguita la pulizia delle colonne
        GrigliaDatiVB.Columns.Clear()

        'Crea la colonna della quantità del componente hardware
        ColonnaQuantitàComponenteHardware.ValueType = New Int32().GetType()
        ' FontStyle.Regular is zero, so Or-ing it leaves the grid font's style unchanged. The
        ' column gets a copy of the grid font with the same style.
        ColonnaQuantitàComponenteHardware.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ' Shows group separators without decimals. For example, 1234 displays as 1,234 or 1.234
        ' depending on the current culture's group separator.
        ColonnaQuantitàComponenteHardware.DefaultCellStyle.Format = "#,##0"
        ColonnaQuantitàComponenteHardware.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        ColonnaQuantitàComponenteHardware.HeaderText = My.Resources.Quantità
        ColonnaQuantitàComponenteHardware.Name = "Quantità"
        ColonnaQuantitàComponenteHardware.Visible = True
        ColonnaQuantitàComponenteHardware.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ' Automatic sort lets header clicks sort rows. Row identity survives sorting because each
        ' row carries its description in its Tag.
        ColonnaQuantitàComponenteHardware.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaQuantitàComponenteHardware)

        'Crea la colonna della driver class
        ColonnaDriverClass.ValueType = New [String](New Char(-1) {}).GetType()
        ColonnaDriverClass.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaDriverClass.DefaultCellStyle.Format = ""
        ColonnaDriverClass.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaDriverClass.HeaderText = My.Resources.Driver_class
        ColonnaDriverClass.Name = "DriverClass"
        ColonnaDriverClass.Visible = True
        ColonnaDriverClass.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaDriverClass.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaDriverClass)

        'Crea la colonna della descrizione
        ColonnaDescrizioneComponenteHardware.ValueType = New [String](New Char(-1) {}).GetType()
        ColonnaDescrizioneComponenteHardware.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaDescrizioneComponenteHardware.DefaultCellStyle.Format = ""
        ColonnaDescrizioneComponenteHardware.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaDescrizioneComponenteHardware.HeaderText = My.Resources.Descrizione_componente
        ColonnaDescrizioneComponenteHardware.Name = "DescrizioneComponente"
        ColonnaDescrizioneComponenteHardware.Visible = True
        ColonnaDescrizioneComponenteHardware.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaDescrizioneComponenteHardware.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneComponenteHardware)


        'Crea la colonna del Tipo aggiornamento
        ColonnaTipoAggiornamento.ValueType = New [String](New Char(-1) {}).GetType()
        ColonnaTipoAggiornamento.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaTipoAggiornamento.DefaultCellStyle.Format = ""
        ColonnaTipoAggiornamento.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaTipoAggiornamento.HeaderText = My.Resources.Aggiornamento
        ColonnaTipoAggiornamento.Name = "TipoAggiornamento"
        ColonnaTipoAggiornamento.Visible = True
        ColonnaTipoAggiornamento.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaTipoAggiornamento.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaTipoAggiornamento)


    End Sub

    ''' <summary>
    ''' Adds one grid row from the row buffer fields. It does nothing once closing has been
    ''' requested, so records read after the close flag is set are not added.
    ''' </summary>
    Public Sub AggiungiRigaTabellaComponentiHardware()

        If Not SwRichiestaChiusuraForm Then
            Dim TempCelle As DataGridViewCell
            Dim TempIndice As Integer

            'Aggiunge una nuova riga alla griglia dati
            TempIndice = GrigliaDatiVB.Rows.Add

            ' The selected row's Tag is what the Mostra elementi and delete handlers read. Keeping
            ' the description there links the row to its component even after sorting.
            GrigliaDatiVB.Rows.Item(TempIndice).Tag = DescrizioneComponenteHardware 'Aggiunge la descrizione del componente
            TempCelle = GrigliaDatiVB(GrigliaDatiVB.Columns("Quantità").Index, TempIndice) 'Quantità del componente hardware del sistema
            TempCelle.Value = QuantitàComponenteHardware

            'Aggiunge la driver class con immagine
            Dim TempCellaImageAndText As ImageControls.DataGridViewImageAndTextCell = GrigliaDatiVB(GrigliaDatiVB.Columns("DriverClass").Index, TempIndice)
            TempCellaImageAndText.Testo = DriverClass
            ' The icon index comes from CodiceIconaDinamicaDriverClass for the current server,
            ' database and driver class, and is used to pick an image from the same Icone
            ' instance's ImageListDinamica.
            TempCellaImageAndText.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.CodiceIconaDinamicaDriverClass(NomeServer_internal, NomeDataBase_internal, DriverClass))

            TempCelle = GrigliaDatiVB(GrigliaDatiVB.Columns("DescrizioneComponente").Index, TempIndice)
            TempCelle.Value = DescrizioneComponenteHardware

            TempCelle = GrigliaDatiVB(GrigliaDatiVB.Columns("TipoAggiornamento").Index, TempIndice)
            ' "A" shows the Automatico text in the regular font and "M" shows Manuale in bold. Any
            ' other code leaves the cell empty with the column's default style.
            Select Case TipoAggiornamento
                Case "A"
                    TempCelle.Value = My.Resources.Automatico
                    TempCelle.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                Case "M"
                    TempCelle.Value = My.Resources.Manuale
                    TempCelle.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
            End Select

            ' Resizes columns only while the new row lies inside, or one row past, the visible
            ' block. For example, with the first displayed row at 0 and 20 rows visible, rows 0 to
            ' 20 trigger a resize and later rows do not. This limits the cost of AutoResizeColumns
            ' during large loads; a full resize runs at the end of the load.
            If TempIndice <= GrigliaDatiVB.FirstDisplayedScrollingRowIndex + GrigliaDatiVB.DisplayedRowCount(False) Then
                GrigliaDatiVB.AutoResizeColumns()
            End If 'Aggiorna le dimensioni delle colonne se il controllo è visualizzato
        End If

    End Sub

#End Region

#Region "Menu contestuale"

    ''' <summary>
    ''' Handles the mouse on the grid. A hit on a row makes it the only selected row, and its
    ''' current cell when a column was hit, so the menu handlers can read SelectedRows(0). It then
    ''' sets which menu items are enabled. Mostra elementi needs a row. Adding a component needs
    ''' SwIsHardware. Removing one needs both a row and SwIsHardware.
    ''' </summary>
    Public Overrides Sub EseguiGrigliaDatiVBMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        'Invia un messaggio al menu contestuale per arrivare da scegliere

        'La sub eviene iscritta agli eventi Forms.MouseDown e Forms.MouseUp

        MyBase.EseguiGrigliaDatiVBMouseDown(sender, e)

        Dim TempHitTestInfo As DataGridView.HitTestInfo

        'Effettua l'hittest per determinare le coordinate cliccate
        TempHitTestInfo = GrigliaDatiVB.HitTest(e.X, e.Y)

        ' Activates this MDI child so the click works on its own grid and menu.
        Me.Select()

        'Se sopra il mouse ho trovato un elemento, lo seleziono
        If TempHitTestInfo.RowIndex >= 0 Then
            'Se il comando HitTest mi dà un valore positivo di riga, seleziono quella riga altrimenti non imposto il menu contestuale

            'Selezione dell'elemento
            GrigliaDatiVB.ClearSelection()
            GrigliaDatiVB.Rows(TempHitTestInfo.RowIndex).Selected = True
            ' ColumnIndex is negative when the click lands on the row header. In that case the row
            ' is selected but the current cell is left as it was.
            If TempHitTestInfo.ColumnIndex >= 0 Then
                GrigliaDatiVB.CurrentCell = GrigliaDatiVB(TempHitTestInfo.ColumnIndex, TempHitTestInfo.RowIndex)
            End If

            MenuStripComponentiMostraElementi.Enabled = True
            If SwIsHardware Then
                MenuStripComponentiAggiungiComponente.Enabled = True
                MenuStripComponentiEliminaComponente.Enabled = True
            Else
                MenuStripComponentiAggiungiComponente.Enabled = False
                MenuStripComponentiEliminaComponente.Enabled = False
            End If

        Else
            ' On empty grid space nothing is selected. Only adding a component stays possible, and
            ' only for hardware.
            MenuStripComponentiMostraElementi.Enabled = False
            If SwIsHardware Then
                MenuStripComponentiAggiungiComponente.Enabled = True
                MenuStripComponentiEliminaComponente.Enabled = False
            Else
                MenuStripComponentiAggiungiComponente.Enabled = False
                MenuStripComponentiEliminaComponente.Enabled = False
            End If
        End If


    End Sub

    ''' <summary>
    ''' Builds a select query and a count query for the systems that contain the selected component,
    ''' asks the user to confirm, opens a hardware list form of the class matching the database
    ''' version and query type, and starts its asynchronous load. The standard query is split by
    ''' version because each version range selects a different set of Hardware columns and uses a
    ''' different list form class. The enterprise query is not split by version.
    ''' </summary>
    Private Sub MenuStripComponentiMostraElementi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripComponentiMostraElementi.Click

        'Visualizza gli elementi dell'organizzazione scelta

        'Definisce le stringhe SQL da usare come filtro
        Dim TempStringaSelect As String = ""
        Dim TempStringaCount As String = ""
        Dim TempStringaWhere As String = ""
        Dim TempStringaOrderBy As String = ""
        Dim TempTitolo As String = ""

        'Inizializza le stored procedure
        Dim TempLogiXSP As New SP(ConnectionTimeOut_internal)

        ' Works on the first selected row, which the mouse-down handler has set as the only
        ' selection.
        If GrigliaDatiVB.SelectedRows(0).Index >= 0 Then
            ' The description comes from the row Tag set when the row was added, not from the
            ' displayed cell.
            DescrizioneComponenteHardware = GrigliaDatiVB.SelectedRows(0).Tag

            'Chiede un'ulteriore conferma all'utente
            If MsgBox(My.Resources.Questa_è_una_lista_che_può_richiedere_molto_tempo_per_essere_elaborata_Vuoi_procedere, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then

                Select Case TipoQueryCorrente

                    Case TipoQueryHardwareSoftwareServizi.QueryStandard
                        Select Case VersioneDataBase_internal

                            ' A version such as 2.5.0 takes this branch. It selects the single
                            ' IndirizzoIP column and opens FormElencoHardwareEreditato250.
                            Case Is < New Version(3, 0, 0) 'Versione stantia

                                'Stringa di query
                                'Stringa Select
                                TempStringaSelect = "Select distinct Hardware.SIDOrganizzazione, Organizzazioni.DescrizioneOrganizzazione, "
                                TempStringaSelect = TempStringaSelect & " Postazioni.SIDArea, Postazioni.SIDSito,"
                                TempStringaSelect = TempStringaSelect & " Postazioni.SIDBuilding, Postazioni.SIDPiano, Postazioni.SIDRoom,"
                                TempStringaSelect = TempStringaSelect & " Hardware.SIDPostazione, Hardware.SIDHardware,"
                                TempStringaSelect = TempStringaSelect & " Hardware.SIDTipoHardware, Hardware.SIDProduttoreHardware, Hardware.SIDModelloHardware,"
                                TempStringaSelect = TempStringaSelect & " Hardware.SIDCentroCosto, Hardware.SIDCentroSubCosto, Hardware.SIDCentroSubSubCosto,"
                                TempStringaSelect = TempStringaSelect & " Hardware.SIDContratto, Hardware.SIDPriorità, Hardware.SIDCopertura,"
                                TempStringaSelect = TempStringaSelect & " Hardware.SIDFornitore, Hardware.SIDGruppoSupporto,"
                                TempStringaSelect = TempStringaSelect & " Hardware.NumeroBolla, Hardware.DataBolla, Hardware.DataDecorrenzaGaranzia,"
                                TempStringaSelect = TempStringaSelect & " Hardware.DurataGaranziaMesi, Hardware.DescrizioneHardware, "
                                TempStringaSelect = TempStringaSelect & " Hardware.DataUltimoAggiornamentoAutomatico, "
                                TempStringaSelect = TempStringaSelect & " Hardware.AttivaAggiornamentoAutomatico, Hardware.AttivaAssistenzaHardware,"
                                TempStringaSelect = TempStringaSelect & " Hardware.NomeNetBIOS, Hardware.DataUltimaLogin, Hardware.LoginUtente,"
                                TempStringaSelect = TempStringaSelect & " Hardware.NomeUtente, Hardware.DominioWorkgroup, Hardware.NomeSistemaOperativo,"
                                TempStringaSelect = TempStringaSelect & " Hardware.VersioneSistemaOperativo, Hardware.ServicePackSistemaOperativo,"
                                TempStringaSelect = TempStringaSelect & " Hardware.LinguaSistemaOperativo, Hardware.RAM, Hardware.TipoCPU,"
                                TempStringaSelect = TempStringaSelect & " Hardware.NumeroCPU, Hardware.VelocitàCPU, Hardware.IndirizzoMAC, Hardware.IndirizzoIP,"
                                TempStringaSelect = TempStringaSelect & " Hardware.Matricola, Hardware.SerialNumber, Hardware.VersioneBIOS, Hardware.DataBIOS, Hardware.PasswordBIOS,"
                                TempStringaSelect = TempStringaSelect & " Hardware.Note,"
                                TempStringaSelect = TempStringaSelect & " suser_sname(Hardware.SIDOperatoreModifica) as LoginOperatoreModifica, "
                                ' Only this branch aliases the operator and warranty expressions.
                                ' The later branches leave some computed columns without names.
                                TempStringaSelect = TempStringaSelect & " Hardware.DataModifica, dbo.FNWarrantyExpiration(Hardware.SIDOrganizzazione, Hardware.SIDHardware) as DataScadenzaGaranzia"
                                TempStringaSelect = TempStringaSelect & " from Hardware"
                                TempStringaSelect = TempStringaSelect & " inner join Organizzazioni"
                                TempStringaSelect = TempStringaSelect & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                                TempStringaSelect = TempStringaSelect & " inner join Postazioni"
                                TempStringaSelect = TempStringaSelect & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                                TempStringaSelect = TempStringaSelect & "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                                TempStringaSelect = TempStringaSelect & " inner join HardwareComponentiHardware"
                                TempStringaSelect = TempStringaSelect & "   on (Hardware.SIDOrganizzazione = HardwareComponentiHardware.SIDOrganizzazione"
                                TempStringaSelect = TempStringaSelect & "   and Hardware.SIDHardware = HardwareComponentiHardware.SIDHardware)"

                                'Stringa Count
                                TempStringaCount = "Select count(*) as NumeroRecord"
                                TempStringaCount = TempStringaCount & " from Hardware"
                                TempStringaCount = TempStringaCount & " inner join Postazioni"
                                TempStringaCount = TempStringaCount & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                                TempStringaCount = TempStringaCount & "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                                TempStringaCount = TempStringaCount & " inner join HardwareComponentiHardware"
                                TempStringaCount = TempStringaCount & "   on (Hardware.SIDOrganizzazione = HardwareComponentiHardware.SIDOrganizzazione"
                                TempStringaCount = TempStringaCount & "   and Hardware.SIDHardware = HardwareComponentiHardware.SIDHardware)"

                                'Stringa Where
                                TempStringaWhere = " where HardwareComponentiHardware.DescrizioneComponenteHardware = '" & TempLogiXSP.FormattaStringaPerQuerySQL(DescrizioneComponenteHardware) & "'"

                                ' Without the include flag, systems sitting in the postazione
                                ' identified by GUID_POSTAZIONE_SCARICO_250 are left out.
                                If Not SwIncludiScarico Then 'Se non è stato richiesto di includere il parco a scarico
                                    TempStringaWhere = TempStringaWhere & "   and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                                End If

                                'Inserisce la stringa di where relativa ai parametri fissi della query (dinamica e quella statica)
                                TempStringaWhere = TempStringaWhere & StringaWhereSQLMostraElementiCorrente

                                'Stringa Order By 
                                TempStringaOrderBy = TempStringaOrderBy & " order by Organizzazioni.DescrizioneOrganizzazione"

                                'Creazione della stringa consolidata
                                TempStringaSelect = TempStringaSelect & TempStringaWhere & TempStringaOrderBy
                                TempStringaCount = TempStringaCount & TempStringaWhere

                                'Crea una nuova maschera
                                'Attende le query con attivazione dell'hourglass che viene poi disattivata all'ingresso della funzione
                                Application.DoEvents() 'Attende che l'hourglass sia visuaizzato
                                FinestraMDIMain_global.Cursor = Cursors.WaitCursor
                                ' The new list is an MDI child of the main window, next to this
                                ' form.
                                Dim TempFormElencoHardware As New FormElencoHardwareEreditato250

                                TempFormElencoHardware.MdiParent = FinestraMDIMain_global

                                TempTitolo = My.Resources.Elenco_sistemi_per_componente_hardware & " " & DescrizioneComponenteHardware
                                'Se il caricamento della griglia è andato a buon fine, mostra la maschera
                                'Visualizza l'elenco hardware attraverso il portale dell'hardware
                                'Che viene aperto in modo asincrono
                                If TempFormElencoHardware.ShowNoDialogConDati(NomeServer_internal, _
                                  NomeDataBase_internal, _
                                  ConnectionTimeOut_internal, _
                                  VersioneDataBase_internal, _
                                  TempStringaCount, _
                                  TempStringaSelect, _
                                  ProgressBarCaricamentoDati, _
                                  TempTitolo, _
                                  FinestraMDIMain_global.Asset1, _
                                  False _
                                ) Then


                                    Application.DoEvents() 'Attende che l'hourglass sia visuaizzato
                                    FinestraMDIMain_global.Cursor = Cursors.WaitCursor

                                    'Carica la lista in modo Asincrono
                                    TempFormElencoHardware.Focus()
                                    TempFormElencoHardware.CaricaTabellaHardwareAsincrona()

                                    FinestraMDIMain_global.Cursor = Cursors.Default
                                End If
                                ' The cursor is reset here as well, so it returns to normal
                                ' whether or not the child form opened.
                                FinestraMDIMain_global.Cursor = Cursors.Default
                            ' Version ranges compare with Version's ordering, so 3.0.0 and 3.0.1
                            ' both land here. This branch adds IPv4/IPv6, UUID, detected-value and
                            ' creation columns and opens FormElencoHardwareEreditato300.
                            Case New Version(3, 0, 0) To New Version(3, 0, 1)
                                'Stringa di query
                                'Stringa Select
                                TempStringaSelect = "Select distinct Hardware.SIDOrganizzazione, Organizzazioni.DescrizioneOrganizzazione, "
                                TempStringaSelect = TempStringaSelect & " Postazioni.SIDArea, Postazioni.SIDSito,"
                                TempStringaSelect = TempStringaSelect & " Postazioni.SIDBuilding, Postazioni.SIDPiano, Postazioni.SIDRoom,"
                                TempStringaSelect = TempStringaSelect & " Hardware.SIDPostazione, Hardware.SIDHardware,"
                                TempStringaSelect = TempStringaSelect & " Hardware.SIDTipoHardware, Hardware.SIDProduttoreHardware, Hardware.SIDModelloHardware,"
                                TempStringaSelect = TempStringaSelect & " Hardware.SIDCentroCosto, Hardware.SIDCentroSubCosto, Hardware.SIDCentroSubSubCosto,"
                                TempStringaSelect = TempStringaSelect & " Hardware.SIDContratto, Hardware.SIDPriorità, Hardware.SIDCopertura,"
                                TempStringaSelect = TempStringaSelect & " Hardware.SIDFornitore, Hardware.SIDGruppoSupporto,"
                                TempStringaSelect = TempStringaSelect & " Hardware.NumeroBolla, Hardware.DataBolla, Hardware.DataDecorrenzaGaranzia,"
                                TempStringaSelect = TempStringaSelect & " Hardware.DurataGaranziaMesi, Hardware.DescrizioneHardware, "
                                TempStringaSelect = TempStringaSelect & " Hardware.DataUltimoAggiornamentoAutomatico, "
                                TempStringaSelect = TempStringaSelect & " Hardware.AttivaAggiornamentoAutomatico, Hardware.AttivaAssistenzaHardware,"
                                TempStringaSelect = TempStringaSelect & " Hardware.NomeNetBIOS, Hardware.DataUltimaLogin, Hardware.LoginUtente,"
                                TempStringaSelect = TempStringaSelect & " Hardware.NomeUtente, Hardware.DominioWorkgroup, Hardware.NomeSistemaOperativo,"
                                TempStringaSelect = TempStringaSelect & " Hardware.VersioneSistemaOperativo, Hardware.ServicePackSistemaOperativo,"
                                TempStringaSelect = TempStringaSelect & " Hardware.LinguaSistemaOperativo, Hardware.RAM, Hardware.TipoCPU,"
                                TempStringaSelect = TempStringaSelect & " Hardware.NumeroCPU, Hardware.VelocitàCPU, Hardware.IndirizzoMAC, Hardware.IndirizzoIPv4, Hardware.IndirizzoIPv6,"
                                TempStringaSelect = TempStringaSelect & " Hardware.Matricola, Hardware.SerialNumber,"
                                TempStringaSelect = TempStringaSelect & " Hardware.VersioneBIOS, Hardware.DataBIOS, Hardware.PasswordBIOS, Hardware.Note,"
                                TempStringaSelect = TempStringaSelect & " suser_sname(Hardware.SIDOperatoreModifica), Hardware.DataModifica,"
                                TempStringaSelect = TempStringaSelect & " dbo.FNWarrantyExpiration(Hardware.SIDOrganizzazione, Hardware.SIDHardware) as DataScadenzaGaranzia,"
                                TempStringaSelect = TempStringaSelect & " Hardware.UUID, Hardware.MatricolaRilevata, Hardware.SerialNumberRilevato, Hardware.UUIDRilevato,"
                                TempStringaSelect = TempStringaSelect & " suser_sname(Hardware.SIDOperatoreCreazione), Hardware.DataCreazione,"
                                TempStringaSelect = TempStringaSelect & " Hardware.DescrizioneProduttoreRilevata, Hardware.DescrizioneModelloRilevata"
                                TempStringaSelect = TempStringaSelect & " from Hardware"
                                TempStringaSelect = TempStringaSelect & " inner join Organizzazioni"
                                TempStringaSelect = TempStringaSelect & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                                TempStringaSelect = TempStringaSelect & " inner join Postazioni"
                                TempStringaSelect = TempStringaSelect & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                                TempStringaSelect = TempStringaSelect & "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                                TempStringaSelect = TempStringaSelect & " inner join HardwareComponentiHardware"
                                TempStringaSelect = TempStringaSelect & "   on (Hardware.SIDOrganizzazione = HardwareComponentiHardware.SIDOrganizzazione"
                                TempStringaSelect = TempStringaSelect & "   and Hardware.SIDHardware = HardwareComponentiHardware.SIDHardware)"

                                'Stringa Count
                                TempStringaCount = "Select count(*) as NumeroRecord"
                                TempStringaCount = TempStringaCount & " from Hardware"
                                TempStringaCount = TempStringaCount & " inner join Postazioni"
                                TempStringaCount = TempStringaCount & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                                TempStringaCount = TempStringaCount & "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                                TempStringaCount = TempStringaCount & " inner join HardwareComponentiHardware"
                                TempStringaCount = TempStringaCount & "   on (Hardware.SIDOrganizzazione = HardwareComponentiHardware.SIDOrganizzazione"
                                TempStringaCount = TempStringaCount & "   and Hardware.SIDHardware = HardwareComponentiHardware.SIDHardware)"

                                'Stringa Where
                                TempStringaWhere = " where HardwareComponentiHardware.DescrizioneComponenteHardware = '" & TempLogiXSP.FormattaStringaPerQuerySQL(DescrizioneComponenteHardware) & "'"

                                If Not SwIncludiScarico Then 'Se non è stato richiesto di includere il parco a scarico
                                    TempStringaWhere = TempStringaWhere & "   and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                                End If

                                'Inserisce la stringa di where relativa ai parametri fissi della query (dinamica e quella statica)
                                TempStringaWhere = TempStringaWhere & StringaWhereSQLMostraElementiCorrente

                                'Stringa Order By 
                                TempStringaOrderBy = TempStringaOrderBy & " order by Organizzazioni.DescrizioneOrganizzazione"

                                'Creazione della stringa consolidata
                                TempStringaSelect = TempStringaSelect & TempStringaWhere & TempStringaOrderBy
                                TempStringaCount = TempStringaCount & TempStringaWhere

                                'Crea una nuova maschera
                                'Attende le query con attivazione dell'hourglass che viene poi disattivata all'ingresso della funzione
                                Application.DoEvents() 'Attende che l'hourglass sia visuaizzato
                                FinestraMDIMain_global.Cursor = Cursors.WaitCursor
                                Dim TempFormElencoHardware As New FormElencoHardwareEreditato300

                                TempFormElencoHardware.MdiParent = FinestraMDIMain_global

                                TempTitolo = My.Resources.Elenco_sistemi_per_componente_hardware & " " & DescrizioneComponenteHardware
                                'Se il caricamento della griglia è andato a buon fine, mostra la maschera
                                'Visualizza l'elenco hardware attraverso il portale dell'hardware
                                'Che viene aperto in modo asincrono
                                If TempFormElencoHardware.ShowNoDialogConDati(NomeServer_internal, _
                                  NomeDataBase_internal, _
                                  ConnectionTimeOut_internal, _
                                  VersioneDataBase_internal, _
                                  TempStringaCount, _
                                  TempStringaSelect, _
                                  ProgressBarCaricamentoDati, _
                                  TempTitolo, _
                                  FinestraMDIMain_global.Asset1, _
                                  False _
                                ) Then


                                    Application.DoEvents() 'Attende che l'hourglass sia visuaizzato
                                    FinestraMDIMain_global.Cursor = Cursors.WaitCursor

                                    'Carica la lista in modo Asincrono
                                    TempFormElencoHardware.Focus()
                                    TempFormElencoHardware.CaricaTabellaHardwareAsincrona()

                                    FinestraMDIMain_global.Cursor = Cursors.Default
                                End If
                                FinestraMDIMain_global.Cursor = Cursors.Default
                            ' Any other version, such as 3.0.2, selects the full column set,
                            ' including the ownership inheritance columns, core and virtual CPU
                            ' counts, IMEI/PUK/MSISDN and the three flags, and opens
                            ' FormElencoHardwareEreditato302.
                            Case Else

                                'Stringa di query
                                'Stringa Select
                                TempStringaSelect = "Select distinct Hardware.SIDOrganizzazione, Organizzazioni.DescrizioneOrganizzazione, "
                                TempStringaSelect = TempStringaSelect & " Postazioni.SIDArea, Postazioni.SIDSito,"
                                TempStringaSelect = TempStringaSelect & " Postazioni.SIDBuilding, Postazioni.SIDPiano, Postazioni.SIDRoom,"
                                TempStringaSelect = TempStringaSelect & " Hardware.SIDPostazione, Hardware.SIDHardware,"
                                TempStringaSelect = TempStringaSelect & " Hardware.SIDTipoHardware, Hardware.SIDProduttoreHardware, Hardware.SIDModelloHardware,"
                                TempStringaSelect = TempStringaSelect & " Hardware.EreditaProprietarioDaPostazione, Hardware.EreditaCentriCostoDaProprietario, Hardware.SIDPostazioneProprietario,"
                                TempStringaSelect = TempStringaSelect & " Hardware.SIDCentroCosto, Hardware.SIDCentroSubCosto, Hardware.SIDCentroSubSubCosto,"
                                TempStringaSelect = TempStringaSelect & " Hardware.SIDContratto, Hardware.SIDPriorità, Hardware.SIDCopertura,"
                                TempStringaSelect = TempStringaSelect & " Hardware.SIDFornitore, Hardware.SIDGruppoSupporto,"
                                TempStringaSelect = TempStringaSelect & " Hardware.NumeroBolla, Hardware.DataBolla, Hardware.DataDecorrenzaGaranzia,"
                                TempStringaSelect = TempStringaSelect & " Hardware.DurataGaranziaMesi, Hardware.DescrizioneHardware, "
                                TempStringaSelect = TempStringaSelect & " Hardware.DataUltimoAggiornamentoAutomatico, "
                                TempStringaSelect = TempStringaSelect & " Hardware.AttivaAggiornamentoAutomatico, Hardware.AttivaAssistenzaHardware,"
                                TempStringaSelect = TempStringaSelect & " Hardware.NomeNetBIOS, Hardware.DataUltimaLogin, Hardware.LoginUtente,"
                                TempStringaSelect = TempStringaSelect & " Hardware.NomeUtente, Hardware.DominioWorkgroup, Hardware.NomeSistemaOperativo,"
                                TempStringaSelect = TempStringaSelect & " Hardware.VersioneSistemaOperativo, Hardware.ServicePackSistemaOperativo,"
                                TempStringaSelect = TempStringaSelect & " Hardware.LinguaSistemaOperativo, Hardware.RAM, Hardware.TipoCPU,"
                                TempStringaSelect = TempStringaSelect & " Hardware.NumeroCPU, Hardware.NumeroCore, Hardware.NumeroVCPU,"
                                TempStringaSelect = TempStringaSelect & " Hardware.VelocitàCPU, Hardware.IndirizzoMAC, Hardware.IndirizzoIPv4, Hardware.IndirizzoIPv6,"
                                TempStringaSelect = TempStringaSelect & " Hardware.Matricola, Hardware.SerialNumber,"
                                TempStringaSelect = TempStringaSelect & " Hardware.VersioneBIOS, Hardware.DataBIOS, Hardware.PasswordBIOS, Hardware.Note,"
                                TempStringaSelect = TempStringaSelect & " suser_sname(Hardware.SIDOperatoreModifica), Hardware.DataModifica,"
                                TempStringaSelect = TempStringaSelect & " dbo.FNWarrantyExpiration(Hardware.SIDOrganizzazione, Hardware.SIDHardware),"
                                TempStringaSelect = TempStringaSelect & " Hardware.UUID, Hardware.MatricolaRilevata, Hardware.SerialNumberRilevato, Hardware.UUIDRilevato,"
                                TempStringaSelect = TempStringaSelect & " suser_sname(Hardware.SIDOperatoreCreazione), Hardware.DataCreazione,"
                                TempStringaSelect = TempStringaSelect & " Hardware.DescrizioneProduttoreRilevata, Hardware.DescrizioneModelloRilevata,"
                                TempStringaSelect = TempStringaSelect & " Hardware.IMEI, Hardware.PUK, Hardware.MSISDN,"
                                TempStringaSelect = TempStringaSelect & " Hardware.SIDFlag1Hardware, Hardware.NoteFlag1Hardware,"
                                TempStringaSelect = TempStringaSelect & " Hardware.SIDFlag2Hardware, Hardware.NoteFlag2Hardware,"
                                TempStringaSelect = TempStringaSelect & " Hardware.SIDFlag3Hardware, Hardware.NoteFlag3Hardware"
                                TempStringaSelect = TempStringaSelect & " from Hardware"
                                TempStringaSelect = TempStringaSelect & " inner join Organizzazioni"
                                TempStringaSelect = TempStringaSelect & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                                TempStringaSelect = TempStringaSelect & " inner join Postazioni"
                                TempStringaSelect = TempStringaSelect & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                                TempStringaSelect = TempStringaSelect & "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                                TempStringaSelect = TempStringaSelect & " inner join HardwareComponentiHardware"
                                TempStringaSelect = TempStringaSelect & "   on (Hardware.SIDOrganizzazione = HardwareComponentiHardware.SIDOrganizzazione"
                                TempStringaSelect = TempStringaSelect & "   and Hardware.SIDHardware = HardwareComponentiHardware.SIDHardware)"

                                'Stringa Count
                                TempStringaCount = "Select count(*) as NumeroRecord"
                                TempStringaCount = TempStringaCount & " from Hardware"
                                TempStringaCount = TempStringaCount & " inner join Postazioni"
                                TempStringaCount = TempStringaCount & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                                TempStringaCount = TempStringaCount & "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                                TempStringaCount = TempStringaCount & " inner join HardwareComponentiHardware"
                                TempStringaCount = TempStringaCount & "   on (Hardware.SIDOrganizzazione = HardwareComponentiHardware.SIDOrganizzazione"
                                TempStringaCount = TempStringaCount & "   and Hardware.SIDHardware = HardwareComponentiHardware.SIDHardware)"

                                'Stringa Where
                                TempStringaWhere = " where HardwareComponentiHardware.DescrizioneComponenteHardware = '" & TempLogiXSP.FormattaStringaPerQuerySQL(DescrizioneComponenteHardware) & "'"

                                If Not SwIncludiScarico Then 'Se non è stato richiesto di includere il parco a scarico
                                    TempStringaWhere = TempStringaWhere & "   and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                                End If

                                'Inserisce la stringa di where relativa ai parametri fissi della query (dinamica e quella statica)
                                TempStringaWhere = TempStringaWhere & StringaWhereSQLMostraElementiCorrente

                                'Stringa Order By 
                                TempStringaOrderBy = TempStringaOrderBy & " order by Organizzazioni.DescrizioneOrganizzazione"

                                'Creazione della stringa consolidata
                                TempStringaSelect = TempStringaSelect & TempStringaWhere & TempStringaOrderBy
                                TempStringaCount = TempStringaCount & TempStringaWhere

                                'Crea una nuova maschera
                                'Attende le query con attivazione dell'hourglass che viene poi disattivata all'ingresso della funzione
                                Application.DoEvents() 'Attende che l'hourglass sia visuaizzato
                                FinestraMDIMain_global.Cursor = Cursors.WaitCursor
                                Dim TempFormElencoComponentiHardware As New FormElencoHardwareEreditato302

                                TempFormElencoComponentiHardware.MdiParent = FinestraMDIMain_global

                                TempTitolo = My.Resources.Elenco_sistemi_per_componente_hardware & " " & DescrizioneComponenteHardware
                                'Se il caricamento della griglia è andato a buon fine, mostra la maschera
                                'Visualizza l'elenco hardware attraverso il portale dell'hardware
                                'Che viene aperto in modo asincrono
                                If TempFormElencoComponentiHardware.ShowNoDialogConDati(NomeServer_internal, _
                                  NomeDataBase_internal, _
                                  ConnectionTimeOut_internal, _
                                  VersioneDataBase_internal, _
                                  TempStringaCount, _
                                  TempStringaSelect, _
                                  ProgressBarCaricamentoDati, _
                                  TempTitolo, _
                                  FinestraMDIMain_global.Asset1, _
                                  False _
                                ) Then

                                    ' Unlike the earlier branches, this one does not set the wait
                                    ' cursor again before loading. The cursor is reset once, after
                                    ' the If block.
                                    Application.DoEvents() 'Attende che l'hourglass sia visuaizzato
                                    'Carica la lista in modo Asincrono
                                    TempFormElencoComponentiHardware.Focus()
                                    TempFormElencoComponentiHardware.CaricaTabellaHardwareAsincrona()

                                End If
                                FinestraMDIMain_global.Cursor = Cursors.Default
                        End Select

                    ' Enterprise service lists add an inner join with
                    ' SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware to both the
                    ' select and the count, so only systems linked there are included. This case
                    ' always uses the newest column set and FormElencoHardwareEreditato302,
                    ' whatever the database version.
                    Case TipoQueryHardwareSoftwareServizi.QueryServiziEnterprise

                        'Stringa di query
                        'Stringa Select
                        TempStringaSelect = "Select distinct Hardware.SIDOrganizzazione, Organizzazioni.DescrizioneOrganizzazione, "
                        TempStringaSelect = TempStringaSelect & " Postazioni.SIDArea, Postazioni.SIDSito,"
                        TempStringaSelect = TempStringaSelect & " Postazioni.SIDBuilding, Postazioni.SIDPiano, Postazioni.SIDRoom,"
                        TempStringaSelect = TempStringaSelect & " Hardware.SIDPostazione, Hardware.SIDHardware,"
                        TempStringaSelect = TempStringaSelect & " Hardware.SIDTipoHardware, Hardware.SIDProduttoreHardware, Hardware.SIDModelloHardware,"
                        TempStringaSelect = TempStringaSelect & " Hardware.EreditaProprietarioDaPostazione, Hardware.EreditaCentriCostoDaProprietario, Hardware.SIDPostazioneProprietario,"
                        TempStringaSelect = TempStringaSelect & " Hardware.SIDCentroCosto, Hardware.SIDCentroSubCosto, Hardware.SIDCentroSubSubCosto,"
                        TempStringaSelect = TempStringaSelect & " Hardware.SIDContratto, Hardware.SIDPriorità, Hardware.SIDCopertura,"
                        TempStringaSelect = TempStringaSelect & " Hardware.SIDFornitore, Hardware.SIDGruppoSupporto,"
                        TempStringaSelect = TempStringaSelect & " Hardware.NumeroBolla, Hardware.DataBolla, Hardware.DataDecorrenzaGaranzia,"
                        TempStringaSelect = TempStringaSelect & " Hardware.DurataGaranziaMesi, Hardware.DescrizioneHardware, "
                        TempStringaSelect = TempStringaSelect & " Hardware.DataUltimoAggiornamentoAutomatico, "
                        TempStringaSelect = TempStringaSelect & " Hardware.AttivaAggiornamentoAutomatico, Hardware.AttivaAssistenzaHardware,"
                        TempStringaSelect = TempStringaSelect & " Hardware.NomeNetBIOS, Hardware.DataUltimaLogin, Hardware.LoginUtente,"
                        TempStringaSelect = TempStringaSelect & " Hardware.NomeUtente, Hardware.DominioWorkgroup, Hardware.NomeSistemaOperativo,"
                        TempStringaSelect = TempStringaSelect & " Hardware.VersioneSistemaOperativo, Hardware.ServicePackSistemaOperativo,"
                        TempStringaSelect = TempStringaSelect & " Hardware.LinguaSistemaOperativo, Hardware.RAM, Hardware.TipoCPU,"
                        TempStringaSelect = TempStringaSelect & " Hardware.NumeroCPU, Hardware.NumeroCore, Hardware.NumeroVCPU,"
                        TempStringaSelect = TempStringaSelect & " Hardware.VelocitàCPU, Hardware.IndirizzoMAC, Hardware.IndirizzoIPv4, Hardware.IndirizzoIPv6,"
                        TempStringaSelect = TempStringaSelect & " Hardware.Matricola, Hardware.SerialNumber,"
                        TempStringaSelect = TempStringaSelect & " Hardware.VersioneBIOS, Hardware.DataBIOS, Hardware.PasswordBIOS, Hardware.Note,"
                        TempStringaSelect = TempStringaSelect & " suser_sname(Hardware.SIDOperatoreModifica), Hardware.DataModifica,"
                        TempStringaSelect = TempStringaSelect & " dbo.FNWarrantyExpiration(Hardware.SIDOrganizzazione, Hardware.SIDHardware),"
                        TempStringaSelect = TempStringaSelect & " Hardware.UUID, Hardware.MatricolaRilevata, Hardware.SerialNumberRilevato, Hardware.UUIDRilevato,"
                        TempStringaSelect = TempStringaSelect & " suser_sname(Hardware.SIDOperatoreCreazione), Hardware.DataCreazione,"
                        TempStringaSelect = TempStringaSelect & " Hardware.DescrizioneProduttoreRilevata, Hardware.DescrizioneModelloRilevata,"
                        TempStringaSelect = TempStringaSelect & " Hardware.IMEI, Hardware.PUK, Hardware.MSISDN,"
                        TempStringaSelect = TempStringaSelect & " Hardware.SIDFlag1Hardware, Hardware.NoteFlag1Hardware,"
                        TempStringaSelect = TempStringaSelect & " Hardware.SIDFlag2Hardware, Hardware.NoteFlag2Hardware,"
                        TempStringaSelect = TempStringaSelect & " Hardware.SIDFlag3Hardware, Hardware.NoteFlag3Hardware"
                        TempStringaSelect = TempStringaSelect & " from Hardware"
                        TempStringaSelect = TempStringaSelect & " inner join Organizzazioni"
                        TempStringaSelect = TempStringaSelect & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                        TempStringaSelect = TempStringaSelect & " inner join Postazioni"
                        TempStringaSelect = TempStringaSelect & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                        TempStringaSelect = TempStringaSelect & "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                        TempStringaSelect = TempStringaSelect & " inner join SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware"
                        TempStringaSelect = TempStringaSelect & "   on (Hardware.SIDOrganizzazione = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione"
                        TempStringaSelect = TempStringaSelect & "   and Hardware.SIDHardware = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDHardware)"
                        TempStringaSelect = TempStringaSelect & " inner join HardwareComponentiHardware"
                        TempStringaSelect = TempStringaSelect & "   on (Hardware.SIDOrganizzazione = HardwareComponentiHardware.SIDOrganizzazione"
                        TempStringaSelect = TempStringaSelect & "   and Hardware.SIDHardware = HardwareComponentiHardware.SIDHardware)"

                        'Stringa Count
                        TempStringaCount = "Select count(*) as NumeroRecord"
                        TempStringaCount = TempStringaCount & " from Hardware"
                        TempStringaCount = TempStringaCount & " inner join Postazioni"
                        TempStringaCount = TempStringaCount & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                        TempStringaCount = TempStringaCount & "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                        TempStringaCount = TempStringaCount & " inner join SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware"
                        TempStringaCount = TempStringaCount & "   on (Hardware.SIDOrganizzazione = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione"
                        TempStringaCount = TempStringaCount & "   and Hardware.SIDHardware = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDHardware)"
                        TempStringaCount = TempStringaCount & " inner join HardwareComponentiHardware"
                        TempStringaCount = TempStringaCount & "   on (Hardware.SIDOrganizzazione = HardwareComponentiHardware.SIDOrganizzazione"
                        TempStringaCount = TempStringaCount & "   and Hardware.SIDHardware = HardwareComponentiHardware.SIDHardware)"

                        'Stringa Where
                        TempStringaWhere = " where HardwareComponentiHardware.DescrizioneComponenteHardware = '" & TempLogiXSP.FormattaStringaPerQuerySQL(DescrizioneComponenteHardware) & "'"

                        If Not SwIncludiScarico Then 'Se non è stato richiesto di includere il parco a scarico
                            TempStringaWhere = TempStringaWhere & "   and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                        End If

                        'Inserisce la stringa di where relativa ai parametri fissi della query (dinamica e quella statica)
                        TempStringaWhere = TempStringaWhere & StringaWhereSQLMostraElementiCorrente

                        'Stringa Order By 
                        TempStringaOrderBy = TempStringaOrderBy & " order by Organizzazioni.DescrizioneOrganizzazione"

                        'Creazione della stringa consolidata
                        TempStringaSelect = TempStringaSelect & TempStringaWhere & TempStringaOrderBy
                        TempStringaCount = TempStringaCount & TempStringaWhere

                        'Crea una nuova maschera
                        'Attende le query con attivazione dell'hourglass che viene poi disattivata all'ingresso della funzione
                        Application.DoEvents() 'Attende che l'hourglass sia visuaizzato
                        FinestraMDIMain_global.Cursor = Cursors.WaitCursor
                        Dim TempFormElencoComponentiHardware As New FormElencoHardwareEreditato302

                        TempFormElencoComponentiHardware.MdiParent = FinestraMDIMain_global

                        TempTitolo = My.Resources.Elenco_sistemi_per_componente_hardware & " " & DescrizioneComponenteHardware
                        'Se il caricamento della griglia è andato a buon fine, mostra la maschera
                        'Visualizza l'elenco hardware attraverso il portale dell'hardware
                        'Che viene aperto in modo asincrono
                        If TempFormElencoComponentiHardware.ShowNoDialogConDati(NomeServer_internal, _
                          NomeDataBase_internal, _
                          ConnectionTimeOut_internal, _
                          VersioneDataBase_internal, _
                          TempStringaCount, _
                          TempStringaSelect, _
                          ProgressBarCaricamentoDati, _
                          TempTitolo, _
                          FinestraMDIMain_global.Asset1, _
                          False _
                        ) Then

                            Application.DoEvents() 'Attende che l'hourglass sia visuaizzato
                            'Carica la lista in modo Asincrono
                            TempFormElencoComponentiHardware.Focus()
                            TempFormElencoComponentiHardware.CaricaTabellaHardwareAsincrona()

                        End If
                        FinestraMDIMain_global.Cursor = Cursors.Default
                End Select

            End If
        End If

    End Sub

    ''' <summary>
    ''' Reloads the grid with the stored query. The loading flag refuses the request when a load is
    ''' already running.
    ''' </summary>
    Private Sub MenuStripComponentiAggiorna_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripComponentiAggiorna.Click
        CaricaTabellaComponentiHardwareAsincrona()
    End Sub

    ''' <summary>
    ''' Opens the add-component dialog modally for the current organization and system, and reloads
    ''' the grid only when the dialog returns True.
    ''' </summary>
    Private Sub MenuStripComponentiAggiungiComponente_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripComponentiAggiungiComponente.Click
        'Crea la maschera
        Dim TempFormComponenteHardware As New FormHardwareAggiungiComponente
        If TempFormComponenteHardware.ShowDialogConDati( _
          NomeServer_internal, _
          NomeDataBase_internal, _
          ConnectionTimeOut_internal, _
          SIDOrganizzazioneCorrente, _
          SIDHardwareCorrente _
       ) Then
            'Renderizza la Griglia
            CaricaTabellaComponentiHardwareAsincrona()
        End If
    End Sub


    ''' <summary>
    ''' Removes the selected component from the current system. It looks up the component GUID by
    ''' organization, system and description, calls the delete stored procedure, and reloads the
    ''' grid on success. It reports failures from opening the connection, running the lookup or
    ''' running the procedure, and it reports when no matching component is found.
    ''' </summary>
    Private Sub MenuStripComponentiEliminaComponente_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripComponentiEliminaComponente.Click
        'Elimina il componente hardware associato al sistema
        Dim TempLogiXSP As New SP(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal)
        Dim TempSqlConnection As SqlConnection
        Dim TempSqlCommand As SqlClient.SqlCommand
        Dim TempSqlDataReader As Data.SqlClient.SqlDataReader
        Dim TempMadreCheSqlException As Boolean
        Dim TempMessaggioErroreMadre As String
        Dim TempStringaSQL As String

        If GrigliaDatiVB.SelectedRows(0).Index >= 0 Then

            DescrizioneComponenteHardware = GrigliaDatiVB.SelectedRows(0).Tag
            If MsgBox(My.Resources.Confermi_l_eliminazione_di_questo_componente_hardware, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Eliminazione_componente_hardware) = MsgBoxResult.Yes Then
                'Recupera l'SID del componente associato con il sistema altrimenti
                TempSqlConnection = New SqlConnection(TempLogiXSP.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
                Try
                    TempSqlConnection.Open() 'Apre la connessione
                Catch exc As Exception
                    TempMadreCheSqlException = True
                    TempMessaggioErroreMadre = exc.Message
                    MsgBox(TempMessaggioErroreMadre, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try

                If Not TempMadreCheSqlException Then 'La madre non ha generato errori
                    ' The lookup uses SQL parameters instead of concatenated text, so the
                    ' description is matched exactly as stored.
                    TempStringaSQL = "Select SIDComponenteHardware"
                    TempStringaSQL = TempStringaSQL & " from HardwareComponentiHardware"
                    TempStringaSQL = TempStringaSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
                    TempStringaSQL = TempStringaSQL & "   and SIDHardware = @SIDHardware"
                    TempStringaSQL = TempStringaSQL & "   and DescrizioneComponenteHardware = @DescrizioneComponenteHardware"
                    TempSqlCommand = New SqlClient.SqlCommand(TempStringaSQL, TempSqlConnection)
                    TempSqlCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazioneCorrente)
                    TempSqlCommand.Parameters.AddWithValue("@SIDHardware", SIDHardwareCorrente)
                    ' If() with two arguments substitutes "" when the description is Nothing, so
                    ' the parameter always has a value.
                    TempSqlCommand.Parameters.AddWithValue("@DescrizioneComponenteHardware", If(DescrizioneComponenteHardware, ""))

                    Dim TempMadreCheSqlException3 As Boolean = False
                    Dim TempMessaggioErroreMadre3 As String
                    Try
                        TempSqlDataReader = TempSqlCommand.ExecuteReader()
                    Catch exc As Exception
                        TempMadreCheSqlException3 = True
                        TempMessaggioErroreMadre3 = exc.Message
                    End Try

                    If Not TempMadreCheSqlException3 Then 'La madre non ha generato errori
                        With TempSqlDataReader
                            ' Only the first matching row is read. If several components on this
                            ' system share the description, one GUID is removed per confirmed
                            ' delete.
                            If .HasRows Then
                                .Read()
                                'Recupera l'SID del componente e ne esegue la rimozione
                                SIDComponenteHardware = .GetGuid(0)

                                'Eseguo la cancellazione dell'associazione del componente con il sistema
                                TempLogiXSP.SPHardwareComponenteHardwareElimina(NomeServer_internal, _
                                  NomeDataBase_internal, _
                                  False, _
                                  SIDOrganizzazioneCorrente, _
                                  SIDHardwareCorrente, _
                                  SIDComponenteHardware)

                                ' Errors from the stored procedure come back through
                                ' ErroreProcedura and DescrizioneErrore instead of exceptions. The
                                ' grid is reloaded only on success.
                                If Not TempLogiXSP.ErroreProcedura Then
                                    MsgBox(My.Resources.Il_componente_è_stato_eliminato, MsgBoxStyle.Exclamation, My.Resources.Eliminazione_componente_hardware)
                                    'Renderizza la Griglia
                                    CaricaTabellaComponentiHardwareAsincrona()
                                Else
                                    MsgBox(TempLogiXSP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                End If
                            Else
                                ' Shown when the selected description no longer exists for this
                                ' system, for example after another user already removed it.
                                MsgBox(My.Resources.Non_ci_sono_componenti_da_eliminare, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                            End If
                            .Close()
                        End With
                    Else
                        MsgBox(TempMessaggioErroreMadre3, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If 'Se la madre non ha generato errori

                    ' The reader has already been closed inside the With block when the lookup
                    ' succeeded.
                    TempSqlConnection.Close() 'Chiude la connessione

                End If 'Se la madre non ha generato errori

            End If
        End If
    End Sub

    ''' <summary>
    ''' Saves the current query with a dialog. Databases below 3.0.0 always use the 250 routine with
    ''' the plain component list type. Newer databases use the 300 routine, with the type code
    ''' chosen by TipoQueryCorrente, and save nothing for any other query type.
    ''' </summary>
    Private Sub MenuStripSalvaQuery_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripSalvaQuery.Click
        'Salva una query predefinita
        Dim TempModuliComuni As New ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)
        If VersioneDataBase_internal < New Version(3, 0, 0) Then
            TempModuliComuni.SalvaQueryXMLConDialog250(NomeServer_internal, _
              NomeDataBase_internal, _
              VersioneDataBase_internal, _
              ModuliComuni.TipoQuerySQL.ELENCO_COMPONENTI_HARDWARE, _
              StringaQuerySQL_internal, _
              StringaCountSQL_internal, _
              StringaQuerySQLFallBackPrimoLivello_internal, _
              StringaCountSQLFallBackPrimoLivello_internal, _
              StringaQuerySQLFallBackSecondoLivello_internal, _
              StringaCountSQLFallBackSecondoLivello_internal, _
              StringaWhereSQLMostraElementiCorrente, _
              SwIsHardware, _
              SwIncludiScarico, _
              SIDOrganizzazioneCorrente, _
              SIDHardwareCorrente, _
              TitoloFinestra_internal, _
              TitoloFinestra_internal _
          )
        Else
            Select Case TipoQueryCorrente

                Case TipoQueryHardwareSoftwareServizi.QueryStandard
                    TempModuliComuni.SalvaQueryXMLConDialog300(NomeServer_internal, _
                      NomeDataBase_internal, _
                      VersioneDataBase_internal, _
                      ModuliComuni.TipoQuerySQL.ELENCO_COMPONENTI_HARDWARE, _
                      StringaQuerySQL_internal, _
                      StringaCountSQL_internal, _
                      StringaQuerySQLFallBackPrimoLivello_internal, _
                      StringaCountSQLFallBackPrimoLivello_internal, _
                      StringaQuerySQLFallBackSecondoLivello_internal, _
                      StringaCountSQLFallBackSecondoLivello_internal, _
                      StringaWhereSQLMostraElementiCorrente, _
                      SwIsHardware, _
                      SwIncludiScarico, _
                      SIDOrganizzazioneCorrente, _
                      SIDHardwareCorrente, _
                      TitoloFinestra_internal, _
                      TitoloFinestra_internal _
                  )
                Case TipoQueryHardwareSoftwareServizi.QueryServiziEnterprise
                    TempModuliComuni.SalvaQueryXMLConDialog300(NomeServer_internal, _
                      NomeDataBase_internal, _
                      VersioneDataBase_internal, _
                      ModuliComuni.TipoQuerySQL.ELENCO_COMPONENTI_HARDWARE_PER_SERVIZI_ENTERPRISE, _
                      StringaQuerySQL_internal, _
                      StringaCountSQL_internal, _
                      StringaQuerySQLFallBackPrimoLivello_internal, _
                      StringaCountSQLFallBackPrimoLivello_internal, _
                      StringaQuerySQLFallBackSecondoLivello_internal, _
                      StringaCountSQLFallBackSecondoLivello_internal, _
                      StringaWhereSQLMostraElementiCorrente, _
                      SwIsHardware, _
                      SwIncludiScarico, _
                      SIDOrganizzazioneCorrente, _
                      SIDHardwareCorrente, _
                      TitoloFinestra_internal, _
                      TitoloFinestra_internal _
                  )
            End Select
        End If


    End Sub

    ''' <summary>
    ''' Refuses to run when the console runs elevated. Otherwise it exports the query to a file
    ''' through the 250 or 300 mail routine, chosen the same way as when saving, then creates an
    ''' Outlook message through late-bound COM with that file attached and opens it for the user
    ''' without sending it.
    ''' </summary>
    Private Sub MenuStripInviaQueryA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripInviaQueryA.Click
        'Salva una query predefinita
        Dim TempModuliComuni As New ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)
        Dim TempFilePDF As String = ""

        ' Checked before any export, so nothing is written when the console is running with
        ' administrative privileges.
        If TempModuliComuni.IsAdministrator Then
            MsgBox(My.Resources.Impossibile_aprire_Outlook_quando_LanleRix_Console_è_in_esecuzione_con_privilegi_amministrativi, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
            Exit Sub
        End If

        If VersioneDataBase_internal < New Version(3, 0, 0) Then
            TempFilePDF = TempModuliComuni.SalvaQueryXMLPerAllegatoMail250(NomeServer_internal, _
              NomeDataBase_internal, _
              VersioneDataBase_internal, _
              ModuliComuni.TipoQuerySQL.ELENCO_COMPONENTI_HARDWARE, _
              StringaQuerySQL_internal, _
              StringaCountSQL_internal, _
              StringaWhereSQLMostraElementiCorrente, _
              SwIsHardware, _
              SwIncludiScarico, _
              SIDOrganizzazioneCorrente, _
              SIDHardwareCorrente, _
              TitoloFinestra_internal, _
              TitoloFinestra_internal _
          )
        Else
            Select Case TipoQueryCorrente

                Case TipoQueryHardwareSoftwareServizi.QueryStandard
                    TempFilePDF = TempModuliComuni.SalvaQueryXMLPerAllegatoMail300(NomeServer_internal, _
                      NomeDataBase_internal, _
                      VersioneDataBase_internal, _
                      ModuliComuni.TipoQuerySQL.ELENCO_COMPONENTI_HARDWARE, _
                      StringaQuerySQL_internal, _
                      StringaCountSQL_internal, _
                      StringaWhereSQLMostraElementiCorrente, _
                      SwIsHardware, _
                      SwIncludiScarico, _
                      SIDOrganizzazioneCorrente, _
                      SIDHardwareCorrente, _
                      TitoloFinestra_internal, _
                      TitoloFinestra_internal _
                  )

                Case TipoQueryHardwareSoftwareServizi.QueryServiziEnterprise
                    TempFilePDF = TempModuliComuni.SalvaQueryXMLPerAllegatoMail300(NomeServer_internal, _
                      NomeDataBase_internal, _
                      VersioneDataBase_internal, _
                      ModuliComuni.TipoQuerySQL.ELENCO_COMPONENTI_HARDWARE_PER_SERVIZI_ENTERPRISE, _
                      StringaQuerySQL_internal, _
                      StringaCountSQL_internal, _
                      StringaWhereSQLMostraElementiCorrente, _
                      SwIsHardware, _
                      SwIncludiScarico, _
                      SIDOrganizzazioneCorrente, _
                      SIDHardwareCorrente, _
                      TitoloFinestra_internal, _
                      TitoloFinestra_internal _
                  )
            End Select
        End If

        'Richiama Outlook
        Dim TempAppOutlook, TempMsgOutlook As Object
        Dim TempVersioneOutlook As Short

        'Crea un nuovo oggetto Outlook
        Try
            ' Late binding via CreateObject. Every member call below is resolved at run time, so a
            ' missing or failing Outlook install surfaces as an exception in the Catch block.
            TempAppOutlook = CreateObject("Outlook.application")

            'Determina la versione di Outlook che approva il metodo CreateItem
            TempVersioneOutlook = Val(TempAppOutlook.GetNameSpace("MAPI").Application.Version)

            'Crea una nuova e-mail
            TempMsgOutlook = TempAppOutlook.createitem(0) 'Crea un messaggio e definisce il codice che inizia l'invio

            'Compila il corpo del messaggio
            TempMsgOutlook.Subject = My.Resources.Invio_query & ": " & TitoloFinestra_internal

            'Allega il PDF e lo visualizza
            TempMsgOutlook.Attachments.Add(TempFilePDF, 1)
            TempMsgOutlook.Display
        Catch exc As Exception
            MsgBox(My.Resources.Impossibile_spedire_l_allegato_per_posta_Il_sistema_ha_risposto_con_il_messaggio & " " & exc.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

    End Sub
#End Region

#Region "Procedure del form"


    ''' <summary>
    ''' Sets the localized texts as soon as the form loads, before any data load changes the
    ''' caption.
    ''' </summary>
    Private Sub FormHardwareElencoComponentiEreditato_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Gestisce l'evento del caricamento del programma
        GlobalizzaControlli()

    End Sub
    ''' <summary>
    ''' Puts the localized resource texts into the caption and the context menu items. The caption
    ''' set here is later replaced during a load and by the final count.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        Me.Text = My.Resources.Elenco_componenti_hardware
        MenuStripComponentiMostraElementi.Text = My.Resources.Mostra_elementi
        MenuStripEsportaQuery.Text = My.Resources.Esporta_query
        MenuStripSalvaQuery.Text = My.Resources.Salva_come & " ..."
        MenuStripInviaQueryA.Text = My.Resources.Invia_a & " ..."
        MenuStripComponentiAggiorna.Text = My.Resources.Aggiorna
        MenuStripComponentiAggiungiComponente.Text = My.Resources.Aggiungi_componente
        MenuStripComponentiEliminaComponente.Text = My.Resources.Rimuovi_componente
    End Sub
#End Region


End Class
