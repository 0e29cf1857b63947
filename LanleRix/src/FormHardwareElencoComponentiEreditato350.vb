Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni

Public Class FormHardwareElencoComponentiEreditato350
    Inherits FormMDIChildGenerico

#Region "Variabili locali all'oggetto"
    ' ***********************************************************************************
    '   Variabili locali all'oggetto
    ' ***********************************************************************************

    'Questa variabile deve essere attivata per inizializzare le variabili e gli oggetti locali nel programma
    'che invoca questo oggetto
    Private SwControlloInizializzato As Boolean = False

    'Classe per le Stored Procedures di gestione del database
    Private LogiXSP As SP

    'Oggetto per la gestione delle icone
    Private Icone As IconeHardware.Icone

    'Oggetto per i moduli comuni
    Private ModuliComuni As ModuliComuni.ModuliComuni

    'Variabili per memorizzare la configurazione del database
    Private ConfigurazioneLanleRix As ConfigurazioneLanleRix = ConfigurazioneLanleRix.DEMO
    Private TitoloFinestra As String = ""


    'Costanti per il nome delle colonne della griglia
    Const NOME_COLONNA_QUANTITA As String = "Quantità"
    Const NOME_COLONNA_DRIVER_CLASS As String = "DriverClass"
    Const NOME_COLONNA_DESCRIZIONE_COMPONENTE_HARDWARE As String = "Descrizione"
    Const NOME_COLONNA_TIPO_AGGIORNAMENTO As String = "TipoAggiornamento"

    Private ColonnaQuantitàComponenteHardware As New DataGridViewTextBoxColumn
    Private ColonnaDriverClass As New ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneComponenteHardware As New DataGridViewTextBoxColumn
    Private ColonnaTipoAggiornamento As New DataGridViewTextBoxColumn


    'Variabili per le query della griglia dei componenti
    Private SwSelectWithDistinct As Boolean = False
    Private StringaCountSQL As String = ""
    Private StringaQuerySQL As String = ""
    Private StringaFromSQL As String = ""
    Private StringaJoinSQL As String = ""
    Private StringaWhereSQL As String = ""
    Private StringaGroupBySQL As String = ""
    Private StringaOrderSQL As String = ""
    Private StringaFromSQLMostraElementi As String = ""
    Private StringaJoinSQLMostraElementi As String = ""
    Private StringaWhereSQLMostraElementi As String = ""

    'Oggetto per la visualizzazione dell'avanzamento
    Private ProgressBarCaricamentoDati As ProgressBar
    Private ProgressBarMaximumSalvato As Integer = 0

    'Variabile per l'inclusione della postazione di scarico nella ricerca
    Private SwIncludiScarico_internal As Boolean

    'Variabili della chiamata
    Private SwIsHardware_internal As Boolean
    Private SIDOrganizzazioneCorrente As Guid
    Private SIDHardwareCorrente As Guid

    'Variabile per l'acquisizione della richiesta di chiusura form
    Private SwRichiestaChiusuraForm As Boolean = False

    'Variabile con la query corrente sulla griglia
    Private TipoQueryCorrente As TipoQueryHardwareSoftwareServizi


#End Region

#Region "Controllo coerenza database"
    ' ***********************************************************************************
    ' Controllo coerenza database
    ' ***********************************************************************************

    'Procedura di inizializzazione degli oggetti del form
    Private Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short)

        'Inizializza le classi del controllo
        If (SwControlloInizializzato = False) Then

            'Pone a True la variabile che segnala che il controllo è già stato inizializzato
            SwControlloInizializzato = True
            'Imposta il tipo delle query per il controllo di compatibilità con il database
            'Anche nella finestra MDI
            TipoQuerySQL_internal = TipoQuerySQL.ELENCO_COMPONENTI_HARDWARE
            'Memorizza le variabili di accesso al database
            MyBase.NomeServer_internal = NomeServer
            MyBase.NomeDataBase_internal = NomeDatabase
            MyBase.ConnectionTimeOut_internal = ConnectionTimeOut

            'Inizializza l'oggetto per la gestione delle stored procedures
            LogiXSP = New SP(ConnectionTimeOut)

            'Oggetto per la gestione delle icone
            Icone = New IconeHardware.Icone

            'Oggetto per i moduli comuni
            ModuliComuni = New ModuliComuni.ModuliComuni(ConnectionTimeOut)

            'Legge la configurazione LanleRix corrente
            ConfigurazioneLanleRix = LogiXSP.LX002_DatabaseLeggiConfigurazioneApplicazioneVirtuale(NomeServer, NomeDatabase)

        End If

        'Fine della procedura di inizializzazione della classe
    End Sub
#End Region

#Region "Procedura di inizializzazione per la visualizzazione senza dialog di dati"
    ' ***********************************************************************************
    ' Procedura di inizializzazione per la visualizzazione senza dialog di dati
    ' ***********************************************************************************

    Public Function ShowNoDialogConDati(ByVal TipoQuery As TipoQueryHardwareSoftwareServizi, ByVal Server As String, ByVal DataBase As String, ByVal ConnTimeOut As Short, ByVal SwSelectWithDistinct As Boolean, _
                                        ByVal StringaFrom As String, ByVal StringaJoin As String, ByVal StringaWhere As String, ByRef ProgressBarCaricamento As ProgressBar, _
                                        ByVal Titolo As String, ByVal IncludiScarico As Boolean, ByVal IsHardware As Boolean, _
                                        ByVal StringaFromSQLMostraElementi As String, ByVal StringaJoinSQLMostraElementi As String, ByVal StringaWhereSQLMostraElementi As String, _
                                        ByVal OrganizzazioneCorrente As Guid, ByVal HardwareCorrente As Guid) As Boolean

        'Inizializza il controllo
        InizializzaControllo(Server, DataBase, ConnTimeOut)

        'Controlla che il form non sia impegnato con la query corrente
        If (Not SwCaricamentoGrigliaDatiInEsecuzione_internal) Then


            'Memorizza il tipo di query corrente
            TipoQueryCorrente = TipoQuery
            'Memorizza le variabili di accesso al database
            MyBase.NomeServer_internal = Server
            MyBase.NomeDataBase_internal = DataBase
            MyBase.ConnectionTimeOut_internal = ConnTimeOut
            Dim MySP As New SP(ConnectionTimeOut_internal)
            MyBase.VersioneDataBase_internal = MySP.VersioneRidottaDatabase(MyBase.NomeServer_internal, MyBase.NomeDataBase_internal)

            'Memorizza le variabili della query da caricare
            Me.SwSelectWithDistinct = SwSelectWithDistinct
            StringaFromSQL = StringaFrom
            StringaJoinSQL = StringaJoin
            StringaWhereSQL = StringaWhere
            SwQuerySQLCollegata_internal = True
            SwIncludiScarico_internal = IncludiScarico

            'Memorizza la variabile per hardware / software
            SwIsHardware_internal = IsHardware

            'Memorizza le variabili di chiamata in modo da utilizzarle nelle altre query figlie
            SIDOrganizzazioneCorrente = OrganizzazioneCorrente
            SIDHardwareCorrente = HardwareCorrente

            'Memorizza le variabili per mostrare il dettaglio degli elementi selezionati nella query padre
            Me.StringaFromSQLMostraElementi = StringaFromSQLMostraElementi
            Me.StringaJoinSQLMostraElementi = StringaJoinSQLMostraElementi
            Me.StringaWhereSQLMostraElementi = StringaWhereSQLMostraElementi

            'Memorizza la progressbar e il titolo
            Me.ProgressBarCaricamentoDati = ProgressBarCaricamento
            TitoloFinestra = Titolo

            'Visualizza il form
            MyBase.Show()
            ShowNoDialogConDati = True

        Else
            'Il form era impegnato e quindi visualizza un messaggio in merito
            MsgBox(My.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, MsgBoxStyle.Critical, My.Resources.Attenzione)
            ShowNoDialogConDati = False
        End If

        'Fine della funzione di visualizzazione senza dialog
    End Function

    Public Function OLD_ShowNoDialogConDati(ByVal TipoQuery As TipoQueryHardwareSoftwareServizi, ByVal Server As String, ByVal DataBase As String, _
                                            ByVal ConnTimeOut As Short, ByVal StringaCount As String, ByVal StringaQuery As String, ByRef ProgressBarCaricamento As ProgressBar, _
                                            ByVal Titolo As String, ByVal IncludiScarico As Boolean, ByVal IsHardware As Boolean, ByVal StringaWhereSQLMostraElementi As String, _
                                            ByVal OrganizzazioneCorrente As Guid, ByVal HardwareCorrente As Guid) As Boolean

        'Variabili per la lettura del database
        Dim SwErroreLetturaDB As Boolean
        Dim StringaErrore As String = ""

        'Controlla che il form non sia impegnato con la query corrente
        If (Not SwCaricamentoGrigliaDatiInEsecuzione_internal) Then

            'Memorizza il tipo di query corrente
            TipoQueryCorrente = TipoQuery
            'Memorizza le variabili di accesso al database
            MyBase.NomeServer_internal = Server
            MyBase.NomeDataBase_internal = DataBase
            MyBase.ConnectionTimeOut_internal = ConnTimeOut
            Dim MySP As New SP(ConnectionTimeOut_internal)
            MyBase.VersioneDataBase_internal = MySP.VersioneRidottaDatabase(MyBase.NomeServer_internal, MyBase.NomeDataBase_internal)
            'Memorizza le variabili della query da caricare
            StringaCountSQL = StringaCount
            StringaQuerySQL = StringaQuery
            SwQuerySQLCollegata_internal = False
            SwIncludiScarico_internal = IncludiScarico

            'Memorizza la variabile per hardware / software
            SwIsHardware_internal = IsHardware

            'Memorizza le variabili di chiamata in modo da utilizzarle nelle altre query figlie
            SIDOrganizzazioneCorrente = OrganizzazioneCorrente
            SIDHardwareCorrente = HardwareCorrente

            'Memorizza le variabili per mostrare il dettaglio degli elementi selezionati nella query padre
            Me.StringaWhereSQLMostraElementi = StringaWhereSQLMostraElementi

            'Memorizza la progressbar e il titolo
            Me.ProgressBarCaricamentoDati = ProgressBarCaricamento
            TitoloFinestra = Titolo

            'Viene aperta la connessione al database
            Dim ConnectionSQL As New System.Data.SqlClient.SqlConnection(MySP.StringaConnessioneAsincrona(Me.NomeServer_internal, Me.NomeDataBase_internal))
            Try
                ConnectionSQL.Open()
            Catch ex As Exception
                SwErroreLetturaDB = True
                StringaErrore = ex.Message
            End Try

            'Prepara l'oggetto comando
            If (Not SwErroreLetturaDB) Then
                Dim CommandSQL As New SqlCommand(StringaCountSQL, ConnectionSQL)

                'Attende il risultato della query corrente
                Dim DataReaderQuery As SqlDataReader = Nothing
                Dim ResultCommand As IAsyncResult = Nothing
                Try
                    ResultCommand = CommandSQL.BeginExecuteReader()
                Catch ex As Exception
                    SwErroreLetturaDB = True
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try

                If (Not SwErroreLetturaDB) Then

                    'Acquisisce il risultato della query
                    While Not ResultCommand.IsCompleted
                        Application.DoEvents()
                    End While

                    'Acquisisce il data reader
                    Try
                        DataReaderQuery = CommandSQL.EndExecuteReader(ResultCommand)
                    Catch ex As Exception
                        SwErroreLetturaDB = True
                        StringaErrore = ex.Message
                    End Try

                    If (Not SwErroreLetturaDB) Then

                        'Legge il reader per la query corrente
                        With DataReaderQuery
                            Dim CountRows As Integer = 0
                            If (.HasRows) Then
                                .Read()
                                CountRows = .GetInt32(0)
                                ProgressBarCaricamentoDati.Maximum = CountRows
                                ProgressBarMaximumSalvato = CountRows
                            Else
                                CountRows = 0
                                ProgressBarCaricamentoDati.Maximum = 0
                                ProgressBarMaximumSalvato = 0
                            End If
                            .Close()
                        End With

                    End If

                End If

                'Chiude la connessione al database
                ConnectionSQL.Close()

            End If

            'Visualizza il form
            If (Not SwErroreLetturaDB) Then
                MyBase.Show()
                OLD_ShowNoDialogConDati = True
            Else
                'Visualizza il messaggio di errore
                MsgBox(StringaErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                OLD_ShowNoDialogConDati = False
            End If

        Else
            'Il form era impegnato e quindi visualizza un messaggio in merito
            MsgBox(My.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, MsgBoxStyle.Critical, My.Resources.Attenzione)
            OLD_ShowNoDialogConDati = False
        End If

        'Fine della procedura di input dei dati
    End Function
#End Region

#Region "Eventi del form"
    ' ***********************************************************************************
    ' Eventi del form
    ' ***********************************************************************************

    'Gestione dell'evento di load del form
    Public Overrides Sub EseguiLoad()
        MyBase.EseguiLoad()

        Me.Tag = TipoMDIChild.ELENCO_HARDWARE_COMPONENTI

        'Eseguo il dimensionamento automatico della finestra
        CalcolaDimensioniInizialiFinestra()

        'Associa il menù contestuale alla griglia
        GrigliaDatiVB.ContextMenuStrip = ContextMenuStripComponenti

        'Sistema la proprietà di accettazione per ordinamento
        GrigliaDatiVB.AllowUserToOrderColumns = False

        'Svuota la griglia dati del form
        GrigliaDatiVB.Rows.Clear()
        'Elimina le precedenti colonne
        GrigliaDatiVB.Columns.Clear()

        'Visualizza la griglia dati
        GrigliaDatiVB.Visible = True


    End Sub


#End Region

#Region "Caricamento delle righe per la tabella aziende"
    ' ***********************************************************************************
    ' Caricamento delle righe per la tabella
    ' ***********************************************************************************

    'Evento di chiusura del form
    Public Overrides Sub EseguiClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        MyBase.EseguiClosing(sender, e)

        'Imposta la richiesta di chiusura del form
        SwRichiestaChiusuraForm = True

        'Svuota la progressbar
        ProgressBarCaricamentoDati.Value = 0
        ProgressBarCaricamentoDati.Visible = False

    End Sub

    Public Sub CaricaStringaSQLTabellaComponentiHardware()
        Select Case TipoQueryCorrente
            Case TipoQueryHardwareSoftwareServizi.QueryStandard
                'Costruisce le variabili di query per le query report
                StringaCountSQL = "select count(distinct HardwareComponentiHardware.DescrizioneComponenteHardware) as QuantitàComponenteHardware"
                StringaQuerySQL = "select count(*) as QuantitàComponenteHardware,"
                StringaQuerySQL += " HardwareComponentiHardware.DriverClass as DriverClass,"
                StringaQuerySQL += " HardwareComponentiHardware.DescrizioneComponenteHardware as DescrizioneComponenteHardware,"
                StringaQuerySQL += " HardwareComponentiHardware.AggiornamentoAutomatico as AggiornamentoAutomatico"
                StringaGroupBySQL = " group by HardwareComponentiHardware.DriverClass,"
                StringaGroupBySQL += "   HardwareComponentiHardware.DescrizioneComponenteHardware,"
                StringaGroupBySQL += "   HardwareComponentiHardware.AggiornamentoAutomatico"
                StringaOrderSQL = " order by HardwareComponentiHardware.DriverClass,"
                StringaOrderSQL += "   HardwareComponentiHardware.DescrizioneComponenteHardware"
            Case TipoQueryHardwareSoftwareServizi.QueryServiziEnterprise
                'Costruisce le variabili di query per le query report
                StringaCountSQL = "select count(*) as QuantitàComponenteHardware"
                StringaQuerySQL = "select count(*), DriverClass, DescrizioneComponenteHardware, AggiornamentoAutomatico"
                StringaGroupBySQL = " group by QueryMediana.DriverClass, QueryMediana.DescrizioneComponenteHardware, QueryMediana.AggiornamentoAutomatico"
                StringaOrderSQL = " order by QueryMediana.DriverClass, QueryMediana.DescrizioneComponenteHardware"
        End Select
    End Sub

    Public Sub CaricaTabellaComponentiHardwareAsincrona()
        'Variabili per la lettura del database
        Dim SwErroreLetturaDB As Boolean
        Dim StringaErrore As String
        Dim DataReaderQuery As SqlDataReader = Nothing
        Dim ResultCommand As IAsyncResult = Nothing
        Dim i As Integer

        'Utilizza la classe per la gestione delle stored procedures
        Dim MySP As New SP(ConnectionTimeOut_internal)
        Dim MyWatch As New Stopwatch

        'Chiama la procedura di esecuzione della query
        'Controlla che il form non sia impegnato con la query corrente
        If (Not SwCaricamentoGrigliaDatiInEsecuzione_internal) Then
            SwCaricamentoGrigliaDatiInEsecuzione_internal = True

            Icone = New IconeHardware.Icone

            'Svuota la griglia dati del form
            GrigliaDatiVB.Rows.Clear()

            'Costruisce le variabili di query per le query report
            CaricaStringaSQLTabellaComponentiHardware()

            'Inserisce la testata della tabella
            AggiungiTestataTabellaComponentiHardware()

            StringaCountSQL += StringaFromSQL + StringaJoinSQL + StringaWhereSQL
            StringaQuerySQL += StringaFromSQL + StringaJoinSQL + StringaWhereSQL + StringaGroupBySQL + StringaOrderSQL

            'Viene aperta la connessione al database
            Dim ConnectionSQL As New System.Data.SqlClient.SqlConnection(MySP.StringaConnessioneAsincrona(NomeServer_internal, NomeDataBase_internal))
            Try
                ConnectionSQL.Open()
            Catch ex As Exception
                SwErroreLetturaDB = True
                StringaErrore = ex.Message
            End Try

            'Prepara l'oggetto comando
            If (Not SwErroreLetturaDB) Then
                Dim CommandSQL As New SqlCommand(StringaCountSQL, ConnectionSQL)

                'Attende il risultato della query corrente
                Try
                    ResultCommand = CommandSQL.BeginExecuteReader()
                Catch ex As Exception
                    SwErroreLetturaDB = True
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try

                If (Not SwErroreLetturaDB) Then

                    'Acquisisce il risultato della query
                    While Not ResultCommand.IsCompleted
                        Application.DoEvents()
                    End While

                    'Acquisisce il data reader
                    Try
                        DataReaderQuery = CommandSQL.EndExecuteReader(ResultCommand)
                    Catch ex As Exception
                        SwErroreLetturaDB = True
                        StringaErrore = ex.Message
                    End Try

                    If (Not SwErroreLetturaDB) Then

                        'Legge il reader per la query corrente
                        With DataReaderQuery
                            Dim CountRows As Integer = 0
                            If (.HasRows) Then
                                .Read()
                                CountRows = .GetInt32(0)
                                ProgressBarCaricamentoDati.Maximum = CountRows
                                ProgressBarMaximumSalvato = CountRows
                            Else
                                SwErroreLetturaDB = True
                                CountRows = 0
                                ProgressBarCaricamentoDati.Maximum = 0
                                ProgressBarMaximumSalvato = 0
                            End If
                            .Close()
                        End With

                        If (Not SwErroreLetturaDB) Then

                            'Prepara l'oggetto comando
                            CommandSQL = New SqlCommand(StringaQuerySQL, ConnectionSQL)
                            CommandSQL.CommandTimeout = 0
                            'Attende il risultato della query corrente
                            Try
                                ResultCommand = CommandSQL.BeginExecuteReader()
                            Catch ex As Exception
                                SwErroreLetturaDB = True
                                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            End Try

                            If (Not SwErroreLetturaDB) Then

                                'Acquisisce il risultato della query
                                Application.DoEvents()
                                Me.Text = My.Resources.Elenco_componenti_hardware & " - " & My.Resources.Caricamento_in_corso
                                MyWatch.Start()
                                While Not ResultCommand.IsCompleted And Not SwRichiestaChiusuraForm
                                    If ((MyWatch.ElapsedMilliseconds Mod 500) = 0) Then
                                        Dim TempoFormattato As String = Strings.Right("00" & MyWatch.Elapsed.Minutes, 2)
                                        TempoFormattato += ":" & Strings.Right("00" & MyWatch.Elapsed.Seconds, 2)
                                        Me.Text = My.Resources.Elenco_componenti_hardware & " - " & My.Resources.Caricamento_in_corso & " (" & TempoFormattato & ")"
                                        Application.DoEvents()
                                    End If
                                End While

                                'Se è stata richiesta la chiusura ferma il caricamento dei dati
                                If (Not SwRichiestaChiusuraForm) Then

                                    'Acquisisce il data reader
                                    Try
                                        DataReaderQuery = CommandSQL.EndExecuteReader(ResultCommand)
                                    Catch ex As Exception
                                        SwErroreLetturaDB = True
                                        StringaErrore = ex.Message
                                    End Try

                                    If (Not SwErroreLetturaDB) Then

                                        'Legge il reader per la query corrente
                                        With DataReaderQuery
                                            If (.HasRows) Then
                                                Dim MyInt32 As Integer
                                                Dim MyStringDriverClass As String = ""
                                                Dim MyStringDescrizione As String = ""
                                                Dim MyBool As Boolean = False

                                                'Svuota la progressbar
                                                i = 0
                                                ProgressBarCaricamentoDati.Value = i
                                                ProgressBarCaricamentoDati.Visible = True

                                                Try
                                                    Dim Posizione As Integer
                                                    While (.Read())

                                                        'Se è stata richiesta la chiusura ferma il caricamento dei dati
                                                        If (Not SwRichiestaChiusuraForm) Then

                                                            'Ridisegna la finestra
                                                            If ((i Mod 30) = 0) Then
                                                                Application.DoEvents()
                                                            End If

                                                            'Visualizza la progressbar
                                                            If (Not SwRichiestaChiusuraForm) Then

                                                                'Visualizza la progressbar
                                                                ProgressBarCaricamentoDati.Maximum = ProgressBarMaximumSalvato
                                                                ProgressBarCaricamentoDati.Visible = True

                                                            End If

                                                            'Estrae dalla lettura i singoli campi
                                                            'Semper partendo da 0
                                                            Posizione = 0

                                                            'Estrae il valore dei campi quantità, driver class, descrizione componente e tipo di aggiornamento
                                                            MyInt32 = .GetInt32(Posizione)
                                                            Posizione += 1
                                                            MyStringDriverClass = Trim(.GetString(Posizione))
                                                            Posizione += 1
                                                            MyStringDescrizione = Trim(.GetString(Posizione))
                                                            Posizione += 1
                                                            MyBool = .GetBoolean(Posizione)

                                                            'Aggiunge la riga letta
                                                            AggiungiRigaTabellaComponentiHardware(MyInt32, MyStringDriverClass, MyStringDescrizione, MyBool)

                                                            i += 1

                                                            'Avanza la progressbar
                                                            If (Not SwRichiestaChiusuraForm AndAlso (i <= ProgressBarCaricamentoDati.Maximum)) Then
                                                                ProgressBarCaricamentoDati.Value = i

                                                                'Visualizza l'orario corrente nel form
                                                                Dim TempoFormattato As String = Strings.Right("00" & MyWatch.Elapsed.Minutes, 2)
                                                                TempoFormattato += ":" & Strings.Right("00" & MyWatch.Elapsed.Seconds, 2)
                                                                Me.Text = My.Resources.Elenco_componenti_hardware & " - " & My.Resources.Caricamento_in_corso & " (" & TempoFormattato & ")"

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

                        End If

                    End If
                End If

                'Chiude la connessione al database
                ConnectionSQL.Close()

                If (Not SwRichiestaChiusuraForm) Then

                    'Dimensiona la griglia
                    GrigliaDatiVB.AutoResizeColumns()

                    'Visualizza il contenuto dell'oggetto
                    Me.Text = TitoloFinestra & " (" & i & " " & My.Resources.Elementi.ToLower & ")"
                    ProgressBarCaricamentoDati.Visible = False

                End If

                'Ferma il cronometro del caricamento
                MyWatch.Stop()
            End If

            'Visualizza l'eventuale messaggio di errore
            If (SwErroreLetturaDB AndAlso Not String.IsNullOrEmpty(StringaErrore)) Then
                MsgBox(StringaErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If

            'Fine della procedura di caricamento ed impostazione della procedura a non impegnata
            SwCaricamentoGrigliaDatiInEsecuzione_internal = False


            'Fine del controllo per la bloccatura del form
        Else
            'Il form era impegnato e quindi visualizza un messaggio in merito
            MsgBox(My.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

        'Fine della procedura di caricamento della griglia dati
    End Sub

#End Region

#Region "Visualizza e modifica la griglia con la tabella ditte secondo la selezione dell'utente"
    ' ***********************************************************************************
    ' Visualizza e modifica la griglia secondo la struttura di tabella ditte
    ' ***********************************************************************************


    Public Sub AggiungiTestataTabellaComponentiHardware()
        'Elimina le precedenti colonne
        GrigliaDatiVB.Columns.Clear()

        'Aggiunge la colonna che contiene la quantità
        Dim MyInt32 As Integer
        ColonnaQuantitàComponenteHardware.ValueType = MyInt32.GetType
        ColonnaQuantitàComponenteHardware.DefaultCellStyle.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaQuantitàComponenteHardware.DefaultCellStyle.Format = "#,##0"
        ColonnaQuantitàComponenteHardware.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        ColonnaQuantitàComponenteHardware.HeaderText = My.Resources.Quantità
        ColonnaQuantitàComponenteHardware.Name = NOME_COLONNA_QUANTITA
        ColonnaQuantitàComponenteHardware.Visible = True
        ColonnaQuantitàComponenteHardware.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaQuantitàComponenteHardware.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaQuantitàComponenteHardware)

        'Aggiunge la colonna che contiene l'oggetto Driver Class 
        ColonnaDriverClass.ValueType = New String("").GetType
        ColonnaDriverClass.DefaultCellStyle.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaDriverClass.DefaultCellStyle.Format = ""
        ColonnaDriverClass.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaDriverClass.HeaderText = My.Resources.Driver_class
        ColonnaDriverClass.Name = NOME_COLONNA_DRIVER_CLASS
        ColonnaDriverClass.Visible = True
        ColonnaDriverClass.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaDriverClass.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaDriverClass)

        'Aggiunge la colonna che contiene l'oggetto Descrizione    
        ColonnaDescrizioneComponenteHardware.ValueType = New String("").GetType
        ColonnaDescrizioneComponenteHardware.DefaultCellStyle.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaDescrizioneComponenteHardware.DefaultCellStyle.Format = ""
        ColonnaDescrizioneComponenteHardware.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaDescrizioneComponenteHardware.HeaderText = My.Resources.Descrizione_componente
        ColonnaDescrizioneComponenteHardware.Name = NOME_COLONNA_DESCRIZIONE_COMPONENTE_HARDWARE
        ColonnaDescrizioneComponenteHardware.Visible = True
        ColonnaDescrizioneComponenteHardware.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaDescrizioneComponenteHardware.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneComponenteHardware)

        'Aggiunge la colonna che contiene il tipo di aggiornamento
        ColonnaTipoAggiornamento.ValueType = New String("").GetType
        ColonnaTipoAggiornamento.DefaultCellStyle.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaTipoAggiornamento.DefaultCellStyle.Format = ""
        ColonnaTipoAggiornamento.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaTipoAggiornamento.HeaderText = My.Resources.Aggiornamento
        ColonnaTipoAggiornamento.Name = NOME_COLONNA_TIPO_AGGIORNAMENTO
        ColonnaTipoAggiornamento.Visible = True
        ColonnaTipoAggiornamento.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaTipoAggiornamento.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaTipoAggiornamento)

    End Sub


    Public Sub AggiungiRigaTabellaComponentiHardware(ByVal QuantitàComponenteHardware As Integer, ByVal DriverClass As String, ByVal DescrizioneComponenteHardware As String, ByVal AggiornamentoAutomatico As Boolean)

        'Controlla che non ci sia una richiesta di chiusura form
        If (Not SwRichiestaChiusuraForm) Then

            'Aggiunge una nuova riga alla griglia
            Dim NewRowIndex As Integer = GrigliaDatiVB.Rows.Add
            With GrigliaDatiVB.Rows(NewRowIndex)

                'Crea il nuovo tag per l'identificazione degli oggetti per la riga corrente
                Dim MyComponenteHardware As New OggettoComponenteHardware(SIDOrganizzazioneCorrente, SIDHardwareCorrente, DriverClass, DescrizioneComponenteHardware)
                .Tag = MyComponenteHardware

                'Aggiunge la cella che mostra la quantità di componenti con la stessa organizzazione e descrizione
                Dim MyCell As DataGridViewCell
                MyCell = GrigliaDatiVB(GrigliaDatiVB.Columns(NOME_COLONNA_QUANTITA).Index, NewRowIndex)
                MyCell.Value = QuantitàComponenteHardware

                'Aggiunge la cella che mostra la driver class del componente selezionato
                Dim MyCellDataGridViewImageAndTextCell As ImageControls.DataGridViewImageAndTextCell
                MyCellDataGridViewImageAndTextCell = CType(GrigliaDatiVB(GrigliaDatiVB.Columns(NOME_COLONNA_DRIVER_CLASS).Index, NewRowIndex), ImageControls.DataGridViewImageAndTextCell)
                MyCellDataGridViewImageAndTextCell.Testo = DriverClass
                MyCellDataGridViewImageAndTextCell.Immagine = Icone.ImageListDinamica.Images(Icone.CodiceIconaDinamicaDriverClass(NomeServer_internal, NomeDataBase_internal, DriverClass))

                'Aggiunge la cella che visualizza la descrizione dell'hardware
                MyCell = GrigliaDatiVB(GrigliaDatiVB.Columns(NOME_COLONNA_DESCRIZIONE_COMPONENTE_HARDWARE).Index, NewRowIndex)
                MyCell.Value = DescrizioneComponenteHardware

                'Aggiunge la cella che visualizza il tipo di aggiornamento selezionato
                MyCell = GrigliaDatiVB(GrigliaDatiVB.Columns(NOME_COLONNA_TIPO_AGGIORNAMENTO).Index, NewRowIndex)
                Select Case AggiornamentoAutomatico
                    Case True
                        MyCell.Value = My.Resources.Automatico
                        MyCell.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Case Else
                        MyCell.Value = My.Resources.Manuale
                        MyCell.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                End Select

                'Se la riga aggiunta è visibile dimensiona automaticamente le colonne
                If NewRowIndex <= (GrigliaDatiVB.FirstDisplayedScrollingRowIndex + GrigliaDatiVB.DisplayedRowCount(False)) Then
                    GrigliaDatiVB.AutoResizeColumns()
                End If

            End With
        End If

    End Sub

#End Region

#Region "Gestione della visualizzazione del menù contestuale nella visualizzazione sintetica"
    ' ***********************************************************************************
    '   Gestione della visualizzazione del menù contestuale elenco ditta
    ' ***********************************************************************************

    Public Overrides Sub EseguiGrigliaDatiVBMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        'Chiama la procedura base di acquisizione degli eventi della griglia
        MyBase.EseguiGrigliaDatiVBMouseDown(sender, e)

        'Acquisisce il risultato del clic in griglia
        Dim MyDataGridResults As DataGridView.HitTestInfo = GrigliaDatiVB.HitTest(e.X, e.Y)
        'Attiva il form corrente nel caso questo non sia attivo
        Me.Select()

        'Se esiste una riga attiva mostra il menù contestuale completo
        If (MyDataGridResults.RowIndex >= 0) Then

            'Deseleziona le altre linee in griglia dato
            GrigliaDatiVB.ClearSelection()
            'Seleziona la linea corrente
            GrigliaDatiVB(Math.Max(MyDataGridResults.ColumnIndex, 0), MyDataGridResults.RowIndex).OwningRow.Selected = True
            'Posiziona la riga corrente sulla nuova riga attivata
            GrigliaDatiVB.CurrentCell = GrigliaDatiVB(Math.Max(MyDataGridResults.ColumnIndex, 0), MyDataGridResults.RowIndex)

            MenuStripComponentiMostraElementi.Enabled = True
            If (SwIsHardware_internal) Then
                MenuStripComponentiAggiungiComponente.Enabled = True
                MenuStripComponentiEliminaComponente.Enabled = True
            Else
                MenuStripComponentiAggiungiComponente.Enabled = False
                MenuStripComponentiEliminaComponente.Enabled = False
            End If
        Else
            'Mostra il contesto di riga vuota
            MenuStripComponentiMostraElementi.Enabled = False
            If (SwIsHardware_internal) Then
                MenuStripComponentiAggiungiComponente.Enabled = True
                MenuStripComponentiEliminaComponente.Enabled = False
            Else
                MenuStripComponentiAggiungiComponente.Enabled = False
                MenuStripComponentiEliminaComponente.Enabled = False
            End If
        End If

        'Fine gestione evento mouse
    End Sub

#End Region

#Region "Mostra Elementi riga corrente della griglia componenti hardware"
    ' ***********************************************************************************
    ' Mostra Elementi riga corrente della griglia componenti hardware
    ' ***********************************************************************************

    Private Sub MenuStripComponentiMostraElementi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripComponentiMostraElementi.Click

        'Variabili per la costruzione della query di dettaglio
        Dim SwQuerySQLCollegata As Boolean = False
        Dim MyStringaFromSQL As String = ""
        Dim MyStringaJoinSQL As String = ""
        Dim MyStringaWhereSQL As String = ""
        Dim MySearchString As String = ""

        'Oggetto componente hardware della riga selezionata
        Dim MyOggettoComponente As OggettoComponenteHardware

        'Utilizza la classe per la gestione delle stored procedures
        Dim MySP As New SP(ConnectionTimeOut_internal)

        If (GrigliaDatiVB.SelectedRows(0).Index >= 0) Then

            'Estrae l'oggetto componente hardware
            MyOggettoComponente = CType(GrigliaDatiVB.SelectedRows(0).Tag, OggettoComponenteHardware)

            'Costruisce il form sulla base di un controllo su richiesta
            If (MsgBox(My.Resources.Questa_è_una_lista_che_può_richiedere_molto_tempo_per_essere_elaborata_Vuoi_procedere, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.Yes) Then

                'Costruisce la condizione di query sulla hardware di selezione
                Select Case TipoQueryCorrente
                    Case TipoQueryHardwareSoftwareServizi.QueryStandard
                        SwQuerySQLCollegata = True
                        'Costruisce le stringhe From e Where
                        MyStringaFromSQL = " from Hardware"
                        MyStringaJoinSQL = " inner join Organizzazioni"
                        MyStringaJoinSQL += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                        MyStringaJoinSQL += " inner join Postazioni"
                        MyStringaJoinSQL += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                        MyStringaJoinSQL += "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                        MyStringaJoinSQL += " inner join HardwareComponentiHardware"
                        MyStringaJoinSQL += "   on (Hardware.SIDOrganizzazione = HardwareComponentiHardware.SIDOrganizzazione"
                        MyStringaJoinSQL += "   and Hardware.SIDHardware = HardwareComponentiHardware.SIDHardware)"
                        MyStringaWhereSQL = " where upper(ltrim(rtrim(HardwareComponentiHardware.DriverClass))) = '" & UCase(Trim(MySP.FormattaStringaPerQuerySQL(MyOggettoComponente.DriverClass))) & "'"
                        MyStringaWhereSQL += "   and upper(ltrim(rtrim(HardwareComponentiHardware.DescrizioneComponenteHardware))) = '" & UCase(Trim(MySP.FormattaStringaPerQuerySQL(MyOggettoComponente.DescrizioneComponenteHardware))) & "'"
                        If (Not SwIncludiScarico_internal) Then
                            MyStringaWhereSQL += "   and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                        End If
                        MyStringaWhereSQL += StringaWhereSQLMostraElementi

                        'Attiva il form
                        Application.DoEvents()
                        FinestraMDIMain_global.Cursor = Cursors.WaitCursor
                        Dim MyForm As New FormElencoHardwareEreditato350
                        MyForm.MdiParent = FinestraMDIMain_global
                        MySearchString = My.Resources.Elenco_sistemi_per_componente_hardware & " " & MyOggettoComponente.DescrizioneComponenteHardware

                        'Visualizza il form
                        If (MyForm.ShowNoDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, VersioneDataBase_internal, _
                                                       SwQuerySQLCollegata, _
                                                       MyStringaFromSQL, _
                                                       MyStringaJoinSQL, MyStringaWhereSQL, _
                                                       ProgressBarCaricamentoDati, MySearchString, _
                                                       FinestraMDIMain_global.Asset1, _
                                                       False)) Then
                            Application.DoEvents()
                            MyForm.Focus()
                            MyForm.CaricaTabellaHardwareAsincrona()
                        End If
                        FinestraMDIMain_global.Cursor = Cursors.Default

                    Case TipoQueryHardwareSoftwareServizi.QueryServiziEnterprise
                        'Costruisce le stringhe From e Where
                        SwQuerySQLCollegata = True
                        'Costruisce le stringhe From e Where
                        MyStringaFromSQL = " from Hardware"
                        MyStringaJoinSQL = " inner join Organizzazioni"
                        MyStringaJoinSQL += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                        MyStringaJoinSQL += " inner join Postazioni"
                        MyStringaJoinSQL += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                        MyStringaJoinSQL += "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                        MyStringaJoinSQL += " inner join SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware"
                        MyStringaJoinSQL += "   on (Hardware.SIDOrganizzazione = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione"
                        MyStringaJoinSQL += "   and Hardware.SIDHardware = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDHardware)"
                        MyStringaJoinSQL += " inner join HardwareComponentiHardware"
                        MyStringaJoinSQL += "   on (Hardware.SIDOrganizzazione = HardwareComponentiHardware.SIDOrganizzazione"
                        MyStringaJoinSQL += "   and Hardware.SIDHardware = HardwareComponentiHardware.SIDHardware)"
                        MyStringaWhereSQL = " where upper(ltrim(rtrim(HardwareComponentiHardware.DriverClass))) = '" & UCase(Trim(MySP.FormattaStringaPerQuerySQL(MyOggettoComponente.DriverClass))) & "'"
                        MyStringaWhereSQL += "   and upper(ltrim(rtrim(HardwareComponentiHardware.DescrizioneComponenteHardware))) = '" & UCase(Trim(MySP.FormattaStringaPerQuerySQL(MyOggettoComponente.DescrizioneComponenteHardware))) & "'"
                        If (Not SwIncludiScarico_internal) Then
                            MyStringaWhereSQL += "   and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                        End If
                        MyStringaWhereSQL += StringaWhereSQLMostraElementi

                        'Attiva il form
                        Application.DoEvents()
                        FinestraMDIMain_global.Cursor = Cursors.WaitCursor
                        Dim MyForm As New FormElencoHardwareEreditato350
                        MyForm.MdiParent = FinestraMDIMain_global
                        MySearchString = My.Resources.Elenco_sistemi_per_componente_hardware & " " & MyOggettoComponente.DescrizioneComponenteHardware

                        'Visualizza il form
                        If (MyForm.ShowNoDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, VersioneDataBase_internal, _
                                                       SwQuerySQLCollegata, _
                                                       MyStringaFromSQL, _
                                                       MyStringaJoinSQL, MyStringaWhereSQL, _
                                                       ProgressBarCaricamentoDati, MySearchString, _
                                                       FinestraMDIMain_global.Asset1, _
                                                       False)) Then
                            Application.DoEvents()
                            MyForm.Focus()
                            MyForm.CaricaTabellaHardwareAsincrona()
                        End If
                        FinestraMDIMain_global.Cursor = Cursors.Default
                End Select
            End If
        End If

    End Sub
#End Region

#Region "Aggiorna la griglia dettaglio componenti hardware"
    ' ***********************************************************************************
    ' Aggiorna la griglia dettaglio componenti hardware
    ' ***********************************************************************************

    Private Sub MenuStripComponentiAggiorna_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripComponentiAggiorna.Click
        'Ricarica la griglia dei componenti
        Me.CaricaTabellaComponentiHardwareAsincrona()
    End Sub

#End Region

#Region "Aggiungi un componente hardware alla lista corrente"
    ' ***********************************************************************************
    ' Aggiungi un componente hardware alla lista corrente
    ' ***********************************************************************************

    Private Sub MenuStripComponentiAggiungiComponente_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripComponentiAggiungiComponente.Click
        'Crea il form, non lo mostra
        Dim MyForm As New FormHardwareAggiungiComponente

        'Visualizza il form e se richiesto aggiorna la tabella della form sottostante
        If (MyForm.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazioneCorrente, SIDHardwareCorrente)) Then
            Me.CaricaTabellaComponentiHardwareAsincrona()
        End If
    End Sub

#End Region

#Region "Elimina il componente hardware selezionato"
    ' ***********************************************************************************
    ' Elimina il componente hardware selezionato
    ' ***********************************************************************************

    Private Sub MenuStripComponentiEliminaComponente_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripComponentiEliminaComponente.Click
        'Legge l'identificatore del componente selezionato
        Dim MyStoredProcedures As New SP(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal)

        Dim ConnectionSQL As System.Data.SqlClient.SqlConnection
        Dim CommandSQL As SqlClient.SqlCommand
        Dim DataReaderQuery As SqlClient.SqlDataReader = Nothing

        Dim SwErrore As Boolean = False
        Dim StringaErrore As String = ""
        Dim StringaQuery As String = ""

        'Controlla che ci sia una riga selezionata
        If (GrigliaDatiVB.SelectedRows(0).Index >= 0) Then
            'Estrae l'oggetto componente hardware
            Dim MyComponenteHardware As OggettoComponenteHardware = CType(GrigliaDatiVB.SelectedRows(0).Tag, OggettoComponenteHardware)

            'Costruisce il form sulla base di un controllo su richiesta
            If (MsgBox(My.Resources.Confermi_l_eliminazione_di_questo_componente_hardware, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Eliminazione_componente_hardware) = MsgBoxResult.Yes) Then

                'Viene aperta la connessione al database
                ConnectionSQL = New System.Data.SqlClient.SqlConnection(MyStoredProcedures.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
                Try
                    ConnectionSQL.Open()
                Catch ex As Exception
                    SwErrore = True
                    StringaErrore = ex.Message
                End Try

                If Not SwErrore Then
                    'Costruisce la stringa di query che permette di estrarre il componente hardware oggetto dell'eliminazione
                    StringaQuery = "Select SIDComponenteHardware"
                    StringaQuery += " from HardwareComponentiHardware"
                    StringaQuery += " where SIDOrganizzazione = '" & SIDOrganizzazioneCorrente.ToString & "'"
                    StringaQuery += "   and SIDHardware = '" & SIDHardwareCorrente.ToString & "'"
                    StringaQuery += "   and ltrim(rtrim(upper(DriverClass))) = @DriverClass"
                    StringaQuery += "   and ltrim(rtrim(upper(DescrizioneComponenteHardware))) = @DescrizioneComponenteHardware"

                    'Prepara l'oggetto comando
                    CommandSQL = New SqlClient.SqlCommand(StringaQuery, ConnectionSQL)
                    CommandSQL.Parameters.AddWithValue("@DriverClass", UCase(Trim(MyComponenteHardware.DriverClass)))
                    CommandSQL.Parameters.AddWithValue("@DescrizioneComponenteHardware", UCase(Trim(MyComponenteHardware.DescrizioneComponenteHardware)))
                    Try
                        DataReaderQuery = CommandSQL.ExecuteReader
                    Catch ex As Exception
                        SwErrore = True
                        StringaErrore = ex.Message
                    End Try

                    'Legge il risultato
                    If Not SwErrore Then
                        With DataReaderQuery
                            If .HasRows Then
                                'Legge il risultato della query
                                .Read()

                                'Richiama la stored procedures per l'eliminazione del componente hardware
                                MyStoredProcedures.SPHardwareComponenteHardwareElimina(NomeServer_internal, NomeDataBase_internal, False, SIDOrganizzazioneCorrente, SIDHardwareCorrente, .GetGuid(0))

                                'Esegue la cancellazione del record
                                If (Not MyStoredProcedures.ErroreProcedura) Then

                                    'Informa l'utente sull'avvenuta cancellazione
                                    MsgBox(My.Resources.Il_componente_è_stato_eliminato, MsgBoxStyle.Exclamation, My.Resources.Eliminazione_componente_hardware)

                                    'Richiama l'aggiornamento della griglia
                                    Call Me.CaricaTabellaComponentiHardwareAsincrona()

                                Else
                                    'Errore nella cancellazione del record
                                    MsgBox(MyStoredProcedures.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)

                                End If
                            Else
                                MsgBox(My.Resources.Non_ci_sono_componenti_da_eliminare, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                            End If

                            .Close()

                        End With

                    Else
                        'Mostra l'errore
                        MsgBox(StringaErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If

                    'Chiude le connessione al database
                    ConnectionSQL.Close()

                End If

            End If
        End If

    End Sub

#End Region

#Region "Salva Query in barra menù"
    ' ***********************************************************************************
    ' Salva Query in barra menù
    ' ***********************************************************************************

    Private Sub MenuStripSalvaQuery_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripSalvaQuery.Click
        Dim ModuliComuni As New ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)

        Select Case TipoQueryCorrente
            Case TipoQueryHardwareSoftwareServizi.QueryStandard
                ModuliComuni.SalvaQueryXMLConDialog350(NomeServer_internal, NomeDataBase_internal, VersioneDataBase_internal, TipoQuerySQL.ELENCO_COMPONENTI_HARDWARE, SwSelectWithDistinct, StringaFromSQL, StringaJoinSQL, StringaWhereSQL, "", "", "", "", "", "", StringaFromSQLMostraElementi, StringaJoinSQLMostraElementi, StringaWhereSQLMostraElementi, SwIsHardware_internal, SwIncludiScarico_internal, SIDOrganizzazioneCorrente, SIDHardwareCorrente, TitoloFinestra, TitoloFinestra)
            Case TipoQueryHardwareSoftwareServizi.QueryServiziEnterprise
                ModuliComuni.SalvaQueryXMLConDialog350(NomeServer_internal, NomeDataBase_internal, VersioneDataBase_internal, TipoQuerySQL.ELENCO_COMPONENTI_HARDWARE_PER_SERVIZI_ENTERPRISE, SwSelectWithDistinct, StringaFromSQL, StringaJoinSQL, StringaWhereSQL, "", "", "", "", "", "", StringaFromSQLMostraElementi, StringaJoinSQLMostraElementi, StringaWhereSQLMostraElementi, SwIsHardware_internal, SwIncludiScarico_internal, SIDOrganizzazioneCorrente, SIDHardwareCorrente, TitoloFinestra, TitoloFinestra)
        End Select
    End Sub

#End Region

#Region "Invia Query per posta elettronica in barra menù"
    ' ***********************************************************************************
    ' Invia Query a in barra menù
    ' ***********************************************************************************

    Private Sub MenuStripInviaQueryA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripInviaQueryA.Click

        Dim ModuliComuni As New ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)

        Dim olApp, NewMail
        Dim NomeFileAllegato As String = ""

        'Controlla che l'applicazione non sia in esecuzione con privilegi amministrativi
        If ModuliComuni.IsAdministrator() Then
            MsgBox(My.Resources.Impossibile_aprire_Outlook_quando_LanleRix_Console_è_in_esecuzione_con_privilegi_amministrativi, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
            Exit Sub
        End If

        'Salva il file dell'allegato
        Select Case TipoQueryCorrente
            Case TipoQueryHardwareSoftwareServizi.QueryStandard
                NomeFileAllegato = ModuliComuni.SalvaQueryXMLPerAllegatoMail350(NomeServer_internal, NomeDataBase_internal, VersioneDataBase_internal, TipoQuerySQL.ELENCO_COMPONENTI_HARDWARE, SwSelectWithDistinct, StringaFromSQL, StringaJoinSQL, StringaWhereSQL, "", "", "", "", "", "", StringaFromSQLMostraElementi, StringaJoinSQLMostraElementi, StringaWhereSQLMostraElementi, SwIsHardware_internal, SwIncludiScarico_internal, SIDOrganizzazioneCorrente, SIDHardwareCorrente, TitoloFinestra, TitoloFinestra)
            Case TipoQueryHardwareSoftwareServizi.QueryServiziEnterprise
                NomeFileAllegato = ModuliComuni.SalvaQueryXMLPerAllegatoMail350(NomeServer_internal, NomeDataBase_internal, VersioneDataBase_internal, TipoQuerySQL.ELENCO_COMPONENTI_HARDWARE_PER_SERVIZI_ENTERPRISE, SwSelectWithDistinct, StringaFromSQL, StringaJoinSQL, StringaWhereSQL, "", "", "", "", "", "", StringaFromSQLMostraElementi, StringaJoinSQLMostraElementi, StringaWhereSQLMostraElementi, SwIsHardware_internal, SwIncludiScarico_internal, SIDOrganizzazioneCorrente, SIDHardwareCorrente, TitoloFinestra, TitoloFinestra)
        End Select

        'Aggiunge il file di allegato in Outlook
        Try
            'Avvia una nuova voce in Outlook
            olApp = CreateObject("Outlook.application")

            'Legge la versione di Outlook
            Dim OutlookVersion As Short = Val(olApp.GetNameSpace("MAPI").Application.Version)

            NewMail = olApp.createitem(0)
            NewMail.Subject = My.Resources.Invio_query & ": " & TitoloFinestra

            NewMail.Attachments.Add(NomeFileAllegato, 1)

            'Visualizza il messaggio di posta
            NewMail.Display()

        Catch ex As Exception
            MsgBox(My.Resources.Impossibile_spedire_l_allegato_per_posta_Il_sistema_ha_risposto_con_il_messaggio & " " & ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Exit Sub
        End Try

    End Sub

#End Region

    Private Sub FormHardwareElencoComponentiEreditato_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'Globalizzazione dei controlli
        GlobalizzaControlli()

    End Sub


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

End Class
