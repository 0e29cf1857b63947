Imports LanleRix.Forms
Imports System.Drawing.Printing
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni
Imports LanleRix.Struttura
Imports LanleRix.Registry
Imports LanleRix.ModuliStampa
Imports System.Windows.Forms.DataVisualization
Imports System.Data.SqlClient
Imports System.ServiceProcess
Imports LanleRix.IconeHardware

Partial Public Class FormElencoPostazioniEreditato302
    Inherits FormElencoPostazioniEreditatoGenerico

    'Dichiarazione degli oggetti rentador
    Private SwControlloInizializzato_internal As Boolean
    Private LogiXSP_internal As LanleRix.StoredProcedures.SP
    Private Icone_internal As Icone
    Private ModuliComuni_internal As ModuliComuni.ModuliComuni
    Private ConfigurazioneLanleRix_internal As ConfigurazioneLanleRix
    Private TitoloFinestra_internal As String
    Private StringaCountSQL_internal As String 'Contiene la stringa SQL per la query che conta le postazioni da proporre all'utente
    Private StringaQuerySQL_internal As String 'Contiene la stringa SQL per la query che carica le postazioni da proporre all'utente

    'Dichiarazione degli oggetti specifici

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormElencoPostazioniEreditato302))
        Me.ContextMenuStripPostazioni = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MenuStripPostazioniProprietà = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripPostazioniTrova = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripPostazioniEsporta = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripPostazioniEsportaPostazione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripPostazioniEsportaPostazioneSalva = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripPostazioniEsportaPostazioneInviaA = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripPostazioniEsportaQuery = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripPostazioniEsportaQuerySalva = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripPostazioniEsportaQueryInviaA = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripPostazioniTrasferisci = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripPostazioniFiller1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuStripPostazioniAggiorna = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripPostazioniColonne = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripPostazioniColonneGestisci = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuStripPostazioniLayout = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripPostazioniLayoutSalva = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuStripPostazioniLayoutApplica = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripPostazioniLayoutElimina = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripPostazioniFiller2 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuStripPostazioniElimina = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStripPostazioni.SuspendLayout()
        Me.SuspendLayout()
        '
        'ContextMenuStripPostazioni
        '
        Me.ContextMenuStripPostazioni.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripPostazioniProprietà, Me.MenuStripPostazioniTrova, Me.MenuStripPostazioniEsporta, Me.MenuStripPostazioniTrasferisci, Me.MenuStripPostazioniFiller1, Me.MenuStripPostazioniAggiorna, Me.MenuStripPostazioniColonne, Me.MenuStripPostazioniFiller2, Me.MenuStripPostazioniElimina})
        Me.ContextMenuStripPostazioni.Name = "ContextMenuStripPostazioni"
        resources.ApplyResources(Me.ContextMenuStripPostazioni, "ContextMenuStripPostazioni")
        '
        'MenuStripPostazioniProprietà
        '
        resources.ApplyResources(Me.MenuStripPostazioniProprietà, "MenuStripPostazioniProprietà")
        Me.MenuStripPostazioniProprietà.Image = My.Resources.ICONA_PROPRIETA
        Me.MenuStripPostazioniProprietà.Name = "MenuStripPostazioniProprietà"
        '
        'MenuStripPostazioniTrova
        '
        Me.MenuStripPostazioniTrova.Image = My.Resources.ICONA_TROVA
        Me.MenuStripPostazioniTrova.Name = "MenuStripPostazioniTrova"
        resources.ApplyResources(Me.MenuStripPostazioniTrova, "MenuStripPostazioniTrova")
        '
        'MenuStripPostazioniEsporta
        '
        Me.MenuStripPostazioniEsporta.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripPostazioniEsportaPostazione, Me.MenuStripPostazioniEsportaQuery})
        Me.MenuStripPostazioniEsporta.Name = "MenuStripPostazioniEsporta"
        resources.ApplyResources(Me.MenuStripPostazioniEsporta, "MenuStripPostazioniEsporta")
        '
        'MenuStripPostazioniEsportaPostazione
        '
        Me.MenuStripPostazioniEsportaPostazione.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripPostazioniEsportaPostazioneSalva, Me.MenuStripPostazioniEsportaPostazioneInviaA})
        Me.MenuStripPostazioniEsportaPostazione.Name = "MenuStripPostazioniEsportaPostazione"
        resources.ApplyResources(Me.MenuStripPostazioniEsportaPostazione, "MenuStripPostazioniEsportaPostazione")
        '
        'MenuStripPostazioniEsportaPostazioneSalva
        '
        Me.MenuStripPostazioniEsportaPostazioneSalva.Image = My.Resources.ICONA_SALVA
        Me.MenuStripPostazioniEsportaPostazioneSalva.Name = "MenuStripPostazioniEsportaPostazioneSalva"
        resources.ApplyResources(Me.MenuStripPostazioniEsportaPostazioneSalva, "MenuStripPostazioniEsportaPostazioneSalva")
        '
        'MenuStripPostazioniEsportaPostazioneInviaA
        '
        Me.MenuStripPostazioniEsportaPostazioneInviaA.Image = My.Resources.ICONA_ALLEGA
        Me.MenuStripPostazioniEsportaPostazioneInviaA.Name = "MenuStripPostazioniEsportaPostazioneInviaA"
        resources.ApplyResources(Me.MenuStripPostazioniEsportaPostazioneInviaA, "MenuStripPostazioniEsportaPostazioneInviaA")
        '
        'MenuStripPostazioniEsportaQuery
        '
        Me.MenuStripPostazioniEsportaQuery.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripPostazioniEsportaQuerySalva, Me.MenuStripPostazioniEsportaQueryInviaA})
        Me.MenuStripPostazioniEsportaQuery.Name = "MenuStripPostazioniEsportaQuery"
        resources.ApplyResources(Me.MenuStripPostazioniEsportaQuery, "MenuStripPostazioniEsportaQuery")
        '
        'MenuStripPostazioniEsportaQuerySalva
        '
        Me.MenuStripPostazioniEsportaQuerySalva.Image = My.Resources.ICONA_SALVA
        Me.MenuStripPostazioniEsportaQuerySalva.Name = "MenuStripPostazioniEsportaQuerySalva"
        resources.ApplyResources(Me.MenuStripPostazioniEsportaQuerySalva, "MenuStripPostazioniEsportaQuerySalva")
        '
        'MenuStripPostazioniEsportaQueryInviaA
        '
        Me.MenuStripPostazioniEsportaQueryInviaA.Image = My.Resources.ICONA_ALLEGA
        Me.MenuStripPostazioniEsportaQueryInviaA.Name = "MenuStripPostazioniEsportaQueryInviaA"
        resources.ApplyResources(Me.MenuStripPostazioniEsportaQueryInviaA, "MenuStripPostazioniEsportaQueryInviaA")
        '
        'MenuStripPostazioniTrasferisci
        '
        Me.MenuStripPostazioniTrasferisci.Name = "MenuStripPostazioniTrasferisci"
        resources.ApplyResources(Me.MenuStripPostazioniTrasferisci, "MenuStripPostazioniTrasferisci")
        '
        'MenuStripPostazioniFiller1
        '
        Me.MenuStripPostazioniFiller1.Name = "MenuStripPostazioniFiller1"
        resources.ApplyResources(Me.MenuStripPostazioniFiller1, "MenuStripPostazioniFiller1")
        '
        'MenuStripPostazioniAggiorna
        '
        Me.MenuStripPostazioniAggiorna.Image = My.Resources.ICONA_AGGIORNA
        Me.MenuStripPostazioniAggiorna.Name = "MenuStripPostazioniAggiorna"
        resources.ApplyResources(Me.MenuStripPostazioniAggiorna, "MenuStripPostazioniAggiorna")
        '
        'MenuStripPostazioniColonne
        '
        Me.MenuStripPostazioniColonne.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripPostazioniColonneGestisci, Me.ToolStripMenuItem2, Me.MenuStripPostazioniLayout})
        Me.MenuStripPostazioniColonne.Image = My.Resources.ICONA_COLONNE
        Me.MenuStripPostazioniColonne.Name = "MenuStripPostazioniColonne"
        resources.ApplyResources(Me.MenuStripPostazioniColonne, "MenuStripPostazioniColonne")
        '
        'MenuStripPostazioniColonneGestisci
        '
        Me.MenuStripPostazioniColonneGestisci.Image = My.Resources.ICONA_COLONNE_MOSTRA
        Me.MenuStripPostazioniColonneGestisci.Name = "MenuStripPostazioniColonneGestisci"
        resources.ApplyResources(Me.MenuStripPostazioniColonneGestisci, "MenuStripPostazioniColonneGestisci")
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        resources.ApplyResources(Me.ToolStripMenuItem2, "ToolStripMenuItem2")
        '
        'MenuStripPostazioniLayout
        '
        Me.MenuStripPostazioniLayout.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripPostazioniLayoutSalva, Me.ToolStripMenuItem1, Me.MenuStripPostazioniLayoutApplica, Me.MenuStripPostazioniLayoutElimina})
        Me.MenuStripPostazioniLayout.Name = "MenuStripPostazioniLayout"
        resources.ApplyResources(Me.MenuStripPostazioniLayout, "MenuStripPostazioniLayout")
        '
        'MenuStripPostazioniLayoutSalva
        '
        Me.MenuStripPostazioniLayoutSalva.Image = My.Resources.ICONA_SALVA
        Me.MenuStripPostazioniLayoutSalva.Name = "MenuStripPostazioniLayoutSalva"
        resources.ApplyResources(Me.MenuStripPostazioniLayoutSalva, "MenuStripPostazioniLayoutSalva")
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        resources.ApplyResources(Me.ToolStripMenuItem1, "ToolStripMenuItem1")
        '
        'MenuStripPostazioniLayoutApplica
        '
        Me.MenuStripPostazioniLayoutApplica.Name = "MenuStripPostazioniLayoutApplica"
        resources.ApplyResources(Me.MenuStripPostazioniLayoutApplica, "MenuStripPostazioniLayoutApplica")
        '
        'MenuStripPostazioniLayoutElimina
        '
        Me.MenuStripPostazioniLayoutElimina.Name = "MenuStripPostazioniLayoutElimina"
        resources.ApplyResources(Me.MenuStripPostazioniLayoutElimina, "MenuStripPostazioniLayoutElimina")
        '
        'MenuStripPostazioniFiller2
        '
        Me.MenuStripPostazioniFiller2.Name = "MenuStripPostazioniFiller2"
        resources.ApplyResources(Me.MenuStripPostazioniFiller2, "MenuStripPostazioniFiller2")
        '
        'MenuStripPostazioniElimina
        '
        Me.MenuStripPostazioniElimina.Image = My.Resources.ICONA_ELIMINA
        Me.MenuStripPostazioniElimina.Name = "MenuStripPostazioniElimina"
        resources.ApplyResources(Me.MenuStripPostazioniElimina, "MenuStripPostazioniElimina")
        '
        'FormElencoPostazioniEreditato302
        '
        resources.ApplyResources(Me, "$this")
        Me.Name = "FormElencoPostazioniEreditato302"
        Me.ContextMenuStripPostazioni.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    ''' <summary>
    ''' Creates the shared helper objects once per form instance; later calls leave them unchanged.
    ''' </summary>
    Private Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short)
        'Inizializzo la variabile SWControlloInizializzato in modo da verificare che le altre funzioni non tentino di creare oggetti che sono già stati creati
        If Not SwControlloInizializzato_internal Then
            ' Set first so that repeated calls skip the block. The configuration and the helper
            ' objects keep the server, database and timeout of the first call, even though
            ' ShowNoDialogConDati overwrites the names afterwards.
            SwControlloInizializzato_internal = True

            'Inizializzo gli oggetti condivisi
            TipoQuerySQL_internal = TipoQuerySQL.ELENCO_POSTAZIONI
            Me.NomeServer_internal = NomeServer
            Me.NomeDataBase_internal = NomeDatabase
            Me.ConnectionTimeOut_internal = ConnectionTimeOut
            LogiXSP_internal = New StoredProcedures.SP(ConnectionTimeOut)
            Icone_internal = New Icone
            ModuliComuni_internal = New ModuliComuni.ModuliComuni(ConnectionTimeOut)
            ConfigurazioneLanleRix_internal = LogiXSP_internal.LX002_DatabaseLeggiConfigurazioneApplicazioneVirtuale(NomeServer, NomeDatabase)
        End If
    End Sub

    ''' <summary>
    ''' Runs only the count query, pumping messages while it waits, then sets the progress bar
    ''' maximum and shows the form non-modally. The rows themselves are loaded later by
    ''' CaricaTabellaPostazioniAsincrona. Returns False when a load is already running or when the
    ''' count result cannot be read.
    ''' </summary>
    Public Function ShowNoDialogConDati(ByVal Server As String, ByVal DataBase As String, ByVal ConnTimeOut As Short, ByVal StringaCount As String, ByVal StringaQuery As String, ByRef ProgressBarCaricamento As ProgressBar, ByVal Titolo As String, ByRef PuntaAsset As LanleRix.Struttura.Asset, ByVal SwMostraSchedaAutomaticamenteSeUnicaRiga As Boolean) As Boolean
        'Gestisce l'invocazione del form
        Dim NewConnAsync As SqlConnection 'Oggetto connessione (asincrona)
        Dim NewCmndConnAsync As SqlCommand 'Oggetto comando (asincrono)
        Dim NewQueryAsync As SqlDataReader 'Questo conterrà i dati letti dalla chiamata asincrona
        Dim SwErroreCaricamentoDati As Boolean 'Variabile sentinella
        Dim SwErroreLetturaDati As Boolean 'Variabile sentinella
        Dim StringaErrore As String = "" 'Variabile inizializzata
        Dim RisCount As Long 'Risultato della query che conta le postazioni da aggiungere

        'Per prima cosa, inizializza il form
        InizializzaControllo(Server, DataBase, ConnTimeOut)

        'Fissata la query, crea il dataset e aggiorna la griglia
        If Not SwCaricamentoGrigliaDatiInEsecuzione_internal Then
            'Inizializzo gli oggetti della classe
            Me.NomeServer_internal = Server
            Me.NomeDataBase_internal = DataBase
            Me.ConnectionTimeOut_internal = ConnTimeOut
            SwMostraSchedaAutomatica = SwMostraSchedaAutomaticamenteSeUnicaRiga

            'Inserisce nei eldedex la versione del database
            Dim ObjSP As New StoredProcedures.SP(Me.ConnectionTimeOut_internal) 'Stored Procedure
            ' The database version is read with its own call before the count query starts.
            VersioneDataBase_internal = ObjSP.VersioneRidottaDatabase(Me.NomeServer_internal, Me.NomeDataBase_internal)

            'Creo l'oggetto tabella postazioni e imposto la tabella interna
            TabellaPostazioniInterno = New TabellaPostazioni

            'Fisso le query e imposto lo swicth
            StringaCountSQL_internal = StringaCount
            ' The query is only stored here. CaricaTabellaPostazioniAsincrona executes it, and it
            ' must return the columns read there in that exact order.
            StringaQuerySQL_internal = StringaQuery 'Conterrà l'SQL definitivo
            SwQuerySQLCollegata_internal = True

            'Aggiorno gli oggetti condivisi
            ProgressBarCaricamentoDati = ProgressBarCaricamento
            TitoloFinestra_internal = Titolo
            PuntatoreAsset = PuntaAsset

            'INIZIO MODIFICHE - Uso chiamate asincrone per eseguire il count in parallelo

            'Creo l'oggetto connessione
            NewConnAsync = New SqlConnection(ObjSP.StringaConnessioneAsincrona(NomeServer_internal, NomeDataBase_internal))

            'Apro la connessione
            Try
                NewConnAsync.Open()
            Catch ex As Exception
                SwErroreCaricamentoDati = True
                StringaErrore = ex.Message
            End Try

            If SwErroreCaricamentoDati = False Then
                'Creo il comando per la query di conteggio da proporre all'utente
                NewCmndConnAsync = New SqlCommand(StringaCountSQL_internal, NewConnAsync)

                Dim AsyncRes As IAsyncResult

                'Creo la query e la carico
                Try
                    AsyncRes = NewCmndConnAsync.BeginExecuteReader()
                Catch ex As Exception
                    SwErroreCaricamentoDati = True
                    StringaErrore = ex.Message
                End Try

                If SwErroreCaricamentoDati = False Then
                    ' DoEvents keeps the window responsive while the command runs on the server.
                    ' Other events, including clicks on this form's menus, can run inside this
                    ' loop.
                    Application.DoEvents()

                    While AsyncRes.IsCompleted = False

                        'Do events (passa il controllo al sistema operativo, lasciandolo libero di svolgere eventuali altre funzioni (gestione OS))

                        Application.DoEvents()

                    End While

                    'Quando si esce dal While, l'operazione di lettura dei dati dalla tabella è stata completata

                    'Attendo di ricevere la lettura dei dati
                    Try
                        ' Errors raised by the server while running the count query can surface
                        ' here rather than at BeginExecuteReader.
                        NewQueryAsync = NewCmndConnAsync.EndExecuteReader(AsyncRes)
                    Catch ex As Exception
                        SwErroreLetturaDati = True
                        StringaErrore = ex.Message
                    End Try

                    If SwErroreLetturaDati = False Then
                        'Prendo il risultato del count
                        With NewQueryAsync
                            If .HasRows Then
                                .Read()
                                ' The count query must return an SQL int in its first column;
                                ' GetInt32 does not convert bigint or decimal values.
                                RisCount = .GetInt32(0)

                                'Setto il progressbar
                                ProgressBarCaricamentoDati.Maximum = CType(RisCount, Integer)
                                ProgressBarMaximumSalvato = CType(RisCount, Integer)

                            Else
                                ' With no rows, both the bar maximum and the saved maximum are 0,
                                ' since RisCount keeps its default value.
                                ProgressBarCaricamentoDati.Maximum = 0
                                ProgressBarMaximumSalvato = CType(RisCount, Integer)
                            End If

                            'Chiudo il reader
                            .Close()

                        End With
                    End If

                End If

                'Chiudo la connessione principale
                NewConnAsync.Close()

            End If

            'FINE MODIFICHE

            'Mostra il form in modalità NOT DIALOG
            If SwErroreCaricamentoDati = False And SwErroreLetturaDati = False Then
                Me.Show()
                Return True
            Else
                MsgBox(StringaErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                Return False
            End If

        Else
            MsgBox(My.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Return False
        End If

    End Function

    ''' <summary>
    ''' Prepares the grid for this list: full-row multi-selection, user column reordering and the
    ''' workstation context menu.
    ''' </summary>
    Public Overrides Sub EseguiLoad()

        'Inizializzo le variabili condivise nella funzione evento Form.Load
        MyBase.EseguiLoad()

        'Costruisce il form
        Me.Tag = TipoMDIChild.ELENCO_POSTAZIONI

        CalcolaDimensioniInizialiFinestra()

        'Gestisce la griglia:formattazione celle
        GrigliaDatiVB.Visible = True
        GrigliaDatiVB.ContextMenuStrip = ContextMenuStripPostazioni 'Attacca il menu contestuale dedicato a questo tipo di elenco
        GrigliaDatiVB.AllowUserToOrderColumns = True
        GrigliaDatiVB.MultiSelect = True
        GrigliaDatiVB.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        GrigliaDatiVB.Rows.Clear()

    End Sub

    ''' <summary>
    ''' Runs on every close. It also signals a running load to stop, and resets the progress bar
    ''' passed in by the caller.
    ''' </summary>
    Public Overrides Sub EseguiClosing(sender As Object, e As FormClosingEventArgs)

        'Richiama l'evento nella classe genitore
        MyBase.EseguiClosing(sender, e)

        'Imposta gli switch in modo da interrompere la routine di caricamento
        SwRichiestaChiusuraForm = True

        'Duplicazione per il fix permanente della progress bar
        ProgressBarCaricamentoDati.Value = 0
        ' Hidden here as well, because the load skips hiding the bar when it stops on a close
        ' request.
        ProgressBarCaricamentoDati.Visible = False

    End Sub

    ''' <summary>
    ''' Loads every row of the stored query into the grid, updating the bar and the elapsed time in
    ''' the title, and stops between rows on a close request. It needs the query, connection data
    ''' and progress bar set by ShowNoDialogConDati first.
    ''' </summary>
    Public Overrides Sub CaricaTabellaPostazioniAsincrona()
        'Gestisce il caricamento della tabella
        Dim ObjSP = New StoredProcedures.SP(ConnectionTimeOut_internal) 'Stored Procedure
        Dim NewConnAsync As SqlConnection 'Oggetto connessione (asincrona)
        Dim NewCmndConnAsync As SqlCommand 'Oggetto comando (asincrono)
        Dim NewQueryAsync As SqlDataReader 'Questo conterrà i dati letti dalla chiamata asincrona
        Dim SwErroreCaricamentoDati As Boolean 'Variabile sentinella
        Dim SwErroreLetturaDati As Boolean 'Variabile sentinella
        Dim StringaErrore As String = "" 'Variabile inizializzata

        'VARIABILI LOCALI
        Dim Postazione As OggettoPostazione302

        'VARIABILI PER LA GESTIONE DELLA PROGRESS BAR
        Dim ContatoreTotale As Long
        Dim Ordinale As Integer
        Dim Orologio As New Stopwatch
        Dim StringaTimer As String = ""

        'FINE VARIABILI PER LA GESTIONE DELLA PROGRESS BAR

        'Per prima cosa, resetta (se necessario) la finestra
        If Not SwCaricamentoGrigliaDatiInEsecuzione_internal Then

            'Imposta lo switch che impedisce di iniziare una nuova lettura prima della completa terminazione della
            'lettura corrente
            SwCaricamentoGrigliaDatiInEsecuzione_internal = True

            'Svuota la griglia
            Icone_internal = New Icone
            ' Each load gets a new Icone, and the grid is emptied before the header row is
            ' rebuilt.
            GrigliaDatiVB.Rows.Clear()

            'Aggiungo la testata
            AggiungiTestataTabellaPostazioni()

            'INIZIO MODIFICHE - Uso chiamate asincrone per eseguire query SELECT in parallelo

            'Creo l'oggetto connessione
            NewConnAsync = New SqlConnection(ObjSP.StringaConnessioneAsincrona(NomeServer_internal, NomeDataBase_internal))

            'Apro la connessione
            Try
                NewConnAsync.Open()
            Catch ex As Exception
                SwErroreCaricamentoDati = True
                StringaErrore = ex.Message
                MsgBox(StringaErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            If SwErroreCaricamentoDati = False Then

                'Creo il comando
                NewCmndConnAsync = New SqlCommand(StringaQuerySQL_internal, NewConnAsync)
                ' 0 removes the time limit for the load query only. The count command in
                ' ShowNoDialogConDati keeps the SqlCommand default of 30 seconds.
                NewCmndConnAsync.CommandTimeout = 0

                Dim AsyncRes As IAsyncResult

                'Creo la query e la carico
                Try
                    AsyncRes = NewCmndConnAsync.BeginExecuteReader()
                Catch ex As Exception
                    SwErroreCaricamentoDati = True
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try

                If SwErroreCaricamentoDati = False Then

                    Application.DoEvents()

                    'Inizia il caricamento della progress bar

                    'Fisso il titolo iniziale della form
                    Me.Text = My.Resources.Elenco_postazioni & " - " & My.Resources.Caricamento_in_corso

                    'Gestisco il titolo in maniera da rendere visivamente percepibile l'avanzamento della query,
                    'utile in particolare quando la progress bar è a zero
                    Orologio.Start() 'Starto l'orologio

                    ' On a close request the loop exits without calling EndExecuteReader; the
                    ' connection is still closed further down.
                    While AsyncRes.IsCompleted = False And SwRichiestaChiusuraForm = False

                        ' The title and the DoEvents call run only on polls that land exactly on a
                        ' multiple of 500 ms, for example at 1500 ms but not at 1501 ms. Between
                        ' those polls the loop spins without pumping messages.
                        If Orologio.ElapsedMilliseconds Mod 500 = 0 Then

                            'Ogni mezzo secondo, aggiorno il titolo
                            StringaTimer = Microsoft.VisualBasic.Right("00" & (Orologio.Elapsed.Minutes).ToString, 2)
                            StringaTimer = StringaTimer & ":" & Microsoft.VisualBasic.Right("00" & (Orologio.Elapsed.Seconds).ToString, 2)

                            Me.Text = My.Resources.Elenco_postazioni & " - " & My.Resources.Caricamento_in_corso & " (" & StringaTimer & ")"

                            'Libero risorse
                            Application.DoEvents()

                        End If

                    End While

                    'Quando si esce dal While, l'operazione di lettura dei dati dalla tabella è stata completata o
                    'interrotta dalla richiesta di chiusura del form

                    If SwRichiestaChiusuraForm = False Then

                        'Attendo di ricevere la lettura dei dati
                        Try
                            NewQueryAsync = NewCmndConnAsync.EndExecuteReader(AsyncRes)
                        Catch ex As Exception
                            SwErroreLetturaDati = True
                            StringaErrore = ex.Message
                        End Try

                        If SwErroreLetturaDati = False Then

                            'Setta il cursore in attesa
                            Me.Cursor = Cursors.WaitCursor

                            'FINE MODIFICHE

                            With NewQueryAsync
                                If .HasRows Then
                                    ContatoreTotale = 0

                                    ProgressBarCaricamentoDati.Visible = True
                                    ' The bar is shown starting from 0, and only when the query
                                    ' returned rows.
                                    ProgressBarCaricamentoDati.Value = CType(ContatoreTotale, Integer)

                                    Try

                                        ' And does not short-circuit in Visual Basic, so Read runs
                                        ' on every pass, including the pass after a close request;
                                        ' that last row is fetched but never added to the grid.
                                        While .Read And SwRichiestaChiusuraForm = False

                                            'Libera temporaneamente le risorse del processore intanto che il caricamento della progress bar (inetrnamente ottimizzata
                                            'per gestire fino a 1000 oggetti per volta) continua
                                            If ContatoreTotale Mod 30 = 0 Then
                                                ' ContatoreTotale still holds the count before this
                                                ' row, so messages are pumped on the 1st, 31st, 61st
                                                ' row and so on.
                                                Application.DoEvents()
                                            End If

                                            'Aggiorna la griglia / progress bar
                                            If Not SwRichiestaChiusuraForm Then
                                                ' The maximum is reapplied from the saved count on
                                                ' every row because the bar is passed in by the
                                                ' caller rather than owned by this form.
                                                ProgressBarCaricamentoDati.Maximum = ProgressBarMaximumSalvato
                                                ProgressBarCaricamentoDati.Visible = True

                                            End If

                                            'Carica gli Sid
                                            'NB Occorre tenere conto del Collate del database: SOLO se il SID è inserito come stringa
                                            'all'interno del dataset occorre effettuare il relativo UCase altrimenti il controllo del valore
                                            'degli SID non va a buon fine quando si seleziona un campo all'interno di una griglia
                                            Ordinale = 0
                                            ' The load query must return at least 29 columns in
                                            ' exactly this order: 0 to 6 are GUIDs, 7 is the
                                            ' container flag, 8 to 19 are text and date fields,
                                            ' and 20 to 28 are the SIDCentro and flag fields. A
                                            ' NULL in any typed getter throws.
                                            Postazione.SIDOrganizzazione = .GetGuid(Ordinale)
                                            Ordinale += 1
                                            Postazione.SIDArea = .GetGuid(Ordinale)
                                            Ordinale += 1
                                            Postazione.SIDSito = .GetGuid(Ordinale)
                                            Ordinale += 1
                                            Postazione.SIDBuilding = .GetGuid(Ordinale)
                                            Ordinale += 1
                                            Postazione.SIDPiano = .GetGuid(Ordinale)
                                            Ordinale += 1
                                            Postazione.SIDRoom = .GetGuid(Ordinale)
                                            Ordinale += 1
                                            Postazione.SIDPostazione = .GetGuid(Ordinale)
                                            Ordinale += 1
                                            Postazione.SwContenitore = .GetBoolean(Ordinale)
                                            If Postazione.SwContenitore = False Then
                                                Postazione.TipoPostazione = TipoPostazioneLegacy.Postazione
                                            Else
                                                Postazione.TipoPostazione = TipoPostazioneLegacy.POSTAZIONE_CONTENITORE
                                            End If
                                            Ordinale += 1
                                            Postazione.DescrizionePostazione = Trim(.GetString(Ordinale))

                                            Ordinale += 1
                                            ' LoginOperatoreModifica and UtenteDominioAssociato
                                            ' are the only columns with their own fallback. A
                                            ' failure in any other column, such as a NULL, jumps
                                            ' to the outer Catch, which ends the loop and keeps
                                            ' the rows already added.
                                            Try
                                                Postazione.LoginOperatoreModifica = Trim(.GetString(Ordinale))
                                            Catch ex As Exception
                                                Postazione.LoginOperatoreModifica = "---\---"
                                            End Try

                                            Ordinale += 1
                                            Postazione.DataModifica = .GetDateTime(Ordinale)

                                            Ordinale += 1
                                            Try
                                                Postazione.UtenteDominioAssociato = Trim(.GetString(Ordinale))
                                            Catch ex As Exception
                                                Postazione.UtenteDominioAssociato = ""
                                            End Try

                                            Ordinale += 1
                                            Postazione.EMail = Trim(.GetString(Ordinale))

                                            Ordinale += 1
                                            Postazione.Telefono = Trim(.GetString(Ordinale))

                                            Ordinale += 1
                                            Postazione.Telefono2 = Trim(.GetString(Ordinale))

                                            Ordinale += 1
                                            Postazione.TelefonoMobile = Trim(.GetString(Ordinale))

                                            Ordinale += 1
                                            Postazione.TelefonoFax = Trim(.GetString(Ordinale))

                                            Ordinale += 1
                                            Postazione.TelefonoAbitazione = Trim(.GetString(Ordinale))

                                            Ordinale += 1
                                            Postazione.TelefonoAbitazione2 = Trim(.GetString(Ordinale))

                                            Ordinale += 1
                                            Postazione.NotePostazione = Trim(.GetString(Ordinale))

                                            'ATTENZIONE: la logica è IDENTICA a quella utilizzata per caricare le variabili all'interno di Blocco 24b. Qualsiasi
                                            'modifica negli ordinali deve essere verificata contemporaneamente sia al caricamento dell'elenco
                                            'postazioni, sia al momento in cui i dati vengono letti da blocco 24b.
                                            '-----------------------------------------------------------------------------------------------------------------------

                                            'VERSIONE DIFFERENZIATA: campi Custom non ottenuti tramite lista flag a predefiniti,
                                            'a partire dalla versione 302

                                            Ordinale += 1
                                            Postazione.SIDCentroCosto = .GetGuid(Ordinale)

                                            Ordinale += 1
                                            Postazione.SIDCentroSubCosto = .GetGuid(Ordinale)

                                            Ordinale += 1
                                            Postazione.SIDCentroSubSubCosto = .GetGuid(Ordinale)

                                            Ordinale += 1
                                            Postazione.SIDFlag1Postazione = .GetGuid(Ordinale)

                                            Ordinale += 1
                                            Postazione.NoteFlag1Postazione = Trim(.GetString(Ordinale))

                                            Ordinale += 1
                                            Postazione.SIDFlag2Postazione = .GetGuid(Ordinale)

                                            Ordinale += 1
                                            Postazione.NoteFlag2Postazione = Trim(.GetString(Ordinale))

                                            Ordinale += 1
                                            Postazione.SIDFlag3Postazione = .GetGuid(Ordinale)

                                            Ordinale += 1
                                            Postazione.NoteFlag3Postazione = Trim(.GetString(Ordinale))

                                            'Aggiunge la riga alla tabella
                                            AggiungiRigaTabellaPostazioni(Postazione)

                                            ContatoreTotale += 1

                                            If SwRichiestaChiusuraForm = False Then
                                                ' Rows beyond the count taken when the form was
                                                ' shown leave the bar at its maximum, because
                                                ' setting Value above Maximum would throw
                                                ' ArgumentOutOfRangeException. For example, with a
                                                ' count of 100 and 103 rows read, the bar stays at
                                                ' 100.
                                                If ContatoreTotale <= ProgressBarCaricamentoDati.Maximum Then
                                                    ProgressBarCaricamentoDati.Value = CType(ContatoreTotale, Integer)

                                                    'Incrementa il titolo in contemporanea all'incremento della progress bar
                                                    StringaTimer = Microsoft.VisualBasic.Right("00" & (Orologio.Elapsed.Minutes).ToString, 2)
                                                    StringaTimer = StringaTimer & ":" & Microsoft.VisualBasic.Right("00" & (Orologio.Elapsed.Seconds).ToString, 2)

                                                    Me.Text = My.Resources.Elenco_postazioni & " - " & My.Resources.Caricamento_in_corso & " (" & StringaTimer & ")"

                                                End If

                                            End If

                                        End While

                                    Catch ex As Exception
                                        MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                    End Try

                                End If

                                .Close()

                            End With

                            'Ripristina il cursore standard
                            Me.Cursor = Cursors.Default

                        Else
                            MsgBox(StringaErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End If

                    End If

                End If

                'Chiudo la connessione principale
                NewConnAsync.Close()

                'NB questa funzione non viene eseguita in caso di interruzione anticipata per richiesta chiusura della form
                If Not SwRichiestaChiusuraForm Then
                    'Ridimensiona le colonne alla massima dimensione
                    GrigliaDatiVB.AutoResizeColumns()

                    ' ContatoreTotale counts the rows actually added, not the result of the count
                    ' query. For example, 42 rows give the stored title followed by " (42 " and
                    ' the lower-cased Elementi text.
                    Me.Text = TitoloFinestra_internal & " (" & ContatoreTotale & " " & My.Resources.Elementi.ToLower & ")"

                    'Chiude la progress bar
                    ProgressBarCaricamentoDati.Visible = False

                End If

                'Ferma l'orologio
                Orologio.Stop()

                If SwMostraSchedaAutomatica = True Then

                    ' Relies on the only row being selected and on its Tag holding a
                    ' PuntatoreOggettoPostazione.
                    If GrigliaDatiVB.Rows.Count = 1 Then

                        Application.DoEvents() 'Resetta i processi in background ed i puntatori associati

                        Dim SelezionePostazione As PuntatoreOggettoPostazione = GrigliaDatiVB.SelectedRows(0).Tag

                        Call MostraOggettoPostazione(SelezionePostazione)

                    Else

                        'NB: LA MODIFICA QUI SOTTO PUO' COMPORTARE LA NECESSITA' DI CHIUDERE
                        'NEL SERVER FIGLIO NELLO STESSO MODO OVE TALE MECCANISMO SIA PREVISTO DAL
                        'SERVER PADRE (ES. ELENCO CLASSI)
                        Me.Close()

                        MsgBox(My.Resources.La_postazione_selezionata_non_esiste, MsgBoxStyle.Exclamation, My.Resources.Attenzione)

                    End If

                    'Resetta lo switch che attiva l'apertura immediata della scheda del cespite
                    SwMostraSchedaAutomatica = False

                End If

            End If

            'Resetto lo switch che indica che il comando di caricamento è in esecuzione
            SwCaricamentoGrigliaDatiInEsecuzione_internal = False

        Else
            MsgBox(My.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

    End Sub

End Class
