' Lists hardware transfers for a workstation in a grid, with a context menu for object properties,
' filtering, searching, refreshing and column layouts. ShowNoDialogConDati first runs
' InizializzaControllo, which sets up the stored-procedure helper, icons and configuration only
' once. It then stores the connection data, query strings and the caller's progress bar, and runs
' the count query asynchronously while pumping UI events. The count becomes the progress bar
' maximum before the form is shown without blocking. EseguiLoad prepares the grid, and
' EseguiClosing flags the close and hides the shared progress bar.
Imports LanleRix.ModuliComuni
Imports System.Data
Imports System.Data.SqlClient
Imports LanleRix.Struttura

Partial Public Class FormElencoTrasferimentiHardwarePerPostazioneEreditato
    Inherits LanleRix.FormElencoTrasferimentiHardwarePerPostazioneEreditatoGenerico

    'Richiesto da Progettazione Windows Form

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As ComponentModel.ComponentResourceManager = New ComponentModel.ComponentResourceManager(GetType(FormElencoTrasferimentiHardwarePerPostazioneEreditato))
        Me.ContextMenuStripTrasferimentiHardwarePerPostazione = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MenuStripTrasferimentiHardwarePerPostazioneProprietàOggetto = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripTrasferimentiHardwarePerPostazioneTrasferimentiOggetto = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripTrasferimentiHardwarePerPostazioneFiltra = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripTrasferimentiHardwarePerPostazioneRimuoviFiltro = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripTrasferimentiPostazioneFiller1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuStripTrasferimentiHardwarePerPostazioneTrova = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripTrasferimentiHardwarePerPostazioneTrovaPostazioneProvenienza = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripTrasferimentiHardwarePerPostazioneTrovaPostazioneDestinazione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripTrasferimentiHardwarePerPostazioneTrovaOggettoHardware = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripTrasferimentiPostazioneFiller2 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuStripTrasferimentiHardwarePerPostazioneAggiorna = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripTrasferimentiHardwarePerPostazioneColonne = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripTrasferimentiHardwarePerPostazioneColonneGestisci = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuStripTrasferimentiHardwarePerPostazioneLayout = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripTrasferimentiHardwarePerPostazioneLayoutSalva = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuStripTrasferimentiHardwarePerPostazioneLayoutApplica = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripTrasferimentiHardwarePerPostazioneLayoutElimina = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStripTrasferimentiHardwarePerPostazione.SuspendLayout()
        Me.SuspendLayout()
        '
        'ContextMenuStripTrasferimentiHardwarePerPostazione
        '
        Me.ContextMenuStripTrasferimentiHardwarePerPostazione.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripTrasferimentiHardwarePerPostazioneProprietàOggetto, Me.MenuStripTrasferimentiHardwarePerPostazioneTrasferimentiOggetto, Me.MenuStripTrasferimentiHardwarePerPostazioneFiltra, Me.MenuStripTrasferimentiHardwarePerPostazioneRimuoviFiltro, Me.MenuStripTrasferimentiPostazioneFiller1, Me.MenuStripTrasferimentiHardwarePerPostazioneTrova, Me.MenuStripTrasferimentiPostazioneFiller2, Me.MenuStripTrasferimentiHardwarePerPostazioneAggiorna, Me.MenuStripTrasferimentiHardwarePerPostazioneColonne})
        Me.ContextMenuStripTrasferimentiHardwarePerPostazione.Name = "ContextMenuStripHardware"
        resources.ApplyResources(Me.ContextMenuStripTrasferimentiHardwarePerPostazione, "ContextMenuStripTrasferimentiHardwarePerPostazione")
        '
        'MenuStripTrasferimentiHardwarePerPostazioneProprietàOggetto
        '
        resources.ApplyResources(Me.MenuStripTrasferimentiHardwarePerPostazioneProprietàOggetto, "MenuStripTrasferimentiHardwarePerPostazioneProprietàOggetto")
        Me.MenuStripTrasferimentiHardwarePerPostazioneProprietàOggetto.Image = Global.LanleRix.My.Resources.Resources.ICONA_PROPRIETA
        Me.MenuStripTrasferimentiHardwarePerPostazioneProprietàOggetto.Name = "MenuStripTrasferimentiHardwarePerPostazioneProprietàOggetto"
        '
        'MenuStripTrasferimentiHardwarePerPostazioneTrasferimentiOggetto
        '
        Me.MenuStripTrasferimentiHardwarePerPostazioneTrasferimentiOggetto.Name = "MenuStripTrasferimentiHardwarePerPostazioneTrasferimentiOggetto"
        resources.ApplyResources(Me.MenuStripTrasferimentiHardwarePerPostazioneTrasferimentiOggetto, "MenuStripTrasferimentiHardwarePerPostazioneTrasferimentiOggetto")
        '
        'MenuStripTrasferimentiHardwarePerPostazioneFiltra
        '
        Me.MenuStripTrasferimentiHardwarePerPostazioneFiltra.Image = Global.LanleRix.My.Resources.Resources.ICONA_FILTRO_APPLICA
        resources.ApplyResources(Me.MenuStripTrasferimentiHardwarePerPostazioneFiltra, "MenuStripTrasferimentiHardwarePerPostazioneFiltra")
        Me.MenuStripTrasferimentiHardwarePerPostazioneFiltra.Name = "MenuStripTrasferimentiHardwarePerPostazioneFiltra"
        '
        'MenuStripTrasferimentiHardwarePerPostazioneRimuoviFiltro
        '
        Me.MenuStripTrasferimentiHardwarePerPostazioneRimuoviFiltro.Image = Global.LanleRix.My.Resources.Resources.ICONA_FILTRO_RIMUOVI
        resources.ApplyResources(Me.MenuStripTrasferimentiHardwarePerPostazioneRimuoviFiltro, "MenuStripTrasferimentiHardwarePerPostazioneRimuoviFiltro")
        Me.MenuStripTrasferimentiHardwarePerPostazioneRimuoviFiltro.Name = "MenuStripTrasferimentiHardwarePerPostazioneRimuoviFiltro"
        '
        'MenuStripTrasferimentiPostazioneFiller1
        '
        Me.MenuStripTrasferimentiPostazioneFiller1.Name = "MenuStripTrasferimentiPostazioneFiller1"
        resources.ApplyResources(Me.MenuStripTrasferimentiPostazioneFiller1, "MenuStripTrasferimentiPostazioneFiller1")
        '
        'MenuStripTrasferimentiHardwarePerPostazioneTrova
        '
        Me.MenuStripTrasferimentiHardwarePerPostazioneTrova.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripTrasferimentiHardwarePerPostazioneTrovaPostazioneProvenienza, Me.MenuStripTrasferimentiHardwarePerPostazioneTrovaPostazioneDestinazione, Me.MenuStripTrasferimentiHardwarePerPostazioneTrovaOggettoHardware})
        Me.MenuStripTrasferimentiHardwarePerPostazioneTrova.Image = Global.LanleRix.My.Resources.Resources.ICONA_TROVA
        resources.ApplyResources(Me.MenuStripTrasferimentiHardwarePerPostazioneTrova, "MenuStripTrasferimentiHardwarePerPostazioneTrova")
        Me.MenuStripTrasferimentiHardwarePerPostazioneTrova.Name = "MenuStripTrasferimentiHardwarePerPostazioneTrova"
        '
        'MenuStripTrasferimentiHardwarePerPostazioneTrovaPostazioneProvenienza
        '
        Me.MenuStripTrasferimentiHardwarePerPostazioneTrovaPostazioneProvenienza.Image = Global.LanleRix.My.Resources.Resources.ICONA_POSTAZIONE_PROVENIENZA
        Me.MenuStripTrasferimentiHardwarePerPostazioneTrovaPostazioneProvenienza.Name = "MenuStripTrasferimentiHardwarePerPostazioneTrovaPostazioneProvenienza"
        resources.ApplyResources(Me.MenuStripTrasferimentiHardwarePerPostazioneTrovaPostazioneProvenienza, "MenuStripTrasferimentiHardwarePerPostazioneTrovaPostazioneProvenienza")
        '
        'MenuStripTrasferimentiHardwarePerPostazioneTrovaPostazioneDestinazione
        '
        Me.MenuStripTrasferimentiHardwarePerPostazioneTrovaPostazioneDestinazione.Image = Global.LanleRix.My.Resources.Resources.ICONA_POSTAZIONE_DESTINAZIONE
        Me.MenuStripTrasferimentiHardwarePerPostazioneTrovaPostazioneDestinazione.Name = "MenuStripTrasferimentiHardwarePerPostazioneTrovaPostazioneDestinazione"
        resources.ApplyResources(Me.MenuStripTrasferimentiHardwarePerPostazioneTrovaPostazioneDestinazione, "MenuStripTrasferimentiHardwarePerPostazioneTrovaPostazioneDestinazione")
        '
        'MenuStripTrasferimentiHardwarePerPostazioneTrovaOggettoHardware
        '
        Me.MenuStripTrasferimentiHardwarePerPostazioneTrovaOggettoHardware.Image = Global.LanleRix.My.Resources.Resources.ICONA_OGGETTO_HARDWARE
        Me.MenuStripTrasferimentiHardwarePerPostazioneTrovaOggettoHardware.Name = "MenuStripTrasferimentiHardwarePerPostazioneTrovaOggettoHardware"
        resources.ApplyResources(Me.MenuStripTrasferimentiHardwarePerPostazioneTrovaOggettoHardware, "MenuStripTrasferimentiHardwarePerPostazioneTrovaOggettoHardware")
        '
        'MenuStripTrasferimentiPostazioneFiller2
        '
        Me.MenuStripTrasferimentiPostazioneFiller2.Name = "MenuStripTrasferimentiPostazioneFiller2"
        resources.ApplyResources(Me.MenuStripTrasferimentiPostazioneFiller2, "MenuStripTrasferimentiPostazioneFiller2")
        '
        'MenuStripTrasferimentiHardwarePerPostazioneAggiorna
        '
        Me.MenuStripTrasferimentiHardwarePerPostazioneAggiorna.Image = Global.LanleRix.My.Resources.Resources.ICONA_AGGIORNA
        resources.ApplyResources(Me.MenuStripTrasferimentiHardwarePerPostazioneAggiorna, "MenuStripTrasferimentiHardwarePerPostazioneAggiorna")
        Me.MenuStripTrasferimentiHardwarePerPostazioneAggiorna.Name = "MenuStripTrasferimentiHardwarePerPostazioneAggiorna"
        '
        'MenuStripTrasferimentiHardwarePerPostazioneColonne
        '
        Me.MenuStripTrasferimentiHardwarePerPostazioneColonne.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripTrasferimentiHardwarePerPostazioneColonneGestisci, Me.ToolStripMenuItem1, Me.MenuStripTrasferimentiHardwarePerPostazioneLayout})
        Me.MenuStripTrasferimentiHardwarePerPostazioneColonne.Image = Global.LanleRix.My.Resources.Resources.ICONA_COLONNE
        resources.ApplyResources(Me.MenuStripTrasferimentiHardwarePerPostazioneColonne, "MenuStripTrasferimentiHardwarePerPostazioneColonne")
        Me.MenuStripTrasferimentiHardwarePerPostazioneColonne.Name = "MenuStripTrasferimentiHardwarePerPostazioneColonne"
        '
        'MenuStripTrasferimentiHardwarePerPostazioneColonneGestisci
        '
        Me.MenuStripTrasferimentiHardwarePerPostazioneColonneGestisci.Image = Global.LanleRix.My.Resources.Resources.ICONA_COLONNE_MOSTRA
        resources.ApplyResources(Me.MenuStripTrasferimentiHardwarePerPostazioneColonneGestisci, "MenuStripTrasferimentiHardwarePerPostazioneColonneGestisci")
        Me.MenuStripTrasferimentiHardwarePerPostazioneColonneGestisci.Name = "MenuStripTrasferimentiHardwarePerPostazioneColonneGestisci"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        resources.ApplyResources(Me.ToolStripMenuItem1, "ToolStripMenuItem1")
        '
        'MenuStripTrasferimentiHardwarePerPostazioneLayout
        '
        Me.MenuStripTrasferimentiHardwarePerPostazioneLayout.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripTrasferimentiHardwarePerPostazioneLayoutSalva, Me.ToolStripSeparator1, Me.MenuStripTrasferimentiHardwarePerPostazioneLayoutApplica, Me.MenuStripTrasferimentiHardwarePerPostazioneLayoutElimina})
        Me.MenuStripTrasferimentiHardwarePerPostazioneLayout.Name = "MenuStripTrasferimentiHardwarePerPostazioneLayout"
        resources.ApplyResources(Me.MenuStripTrasferimentiHardwarePerPostazioneLayout, "MenuStripTrasferimentiHardwarePerPostazioneLayout")
        '
        'MenuStripTrasferimentiHardwarePerPostazioneLayoutSalva
        '
        Me.MenuStripTrasferimentiHardwarePerPostazioneLayoutSalva.Image = Global.LanleRix.My.Resources.Resources.ICONA_SALVA
        resources.ApplyResources(Me.MenuStripTrasferimentiHardwarePerPostazioneLayoutSalva, "MenuStripTrasferimentiHardwarePerPostazioneLayoutSalva")
        Me.MenuStripTrasferimentiHardwarePerPostazioneLayoutSalva.Name = "MenuStripTrasferimentiHardwarePerPostazioneLayoutSalva"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'MenuStripTrasferimentiHardwarePerPostazioneLayoutApplica
        '
        Me.MenuStripTrasferimentiHardwarePerPostazioneLayoutApplica.Name = "MenuStripTrasferimentiHardwarePerPostazioneLayoutApplica"
        resources.ApplyResources(Me.MenuStripTrasferimentiHardwarePerPostazioneLayoutApplica, "MenuStripTrasferimentiHardwarePerPostazioneLayoutApplica")
        '
        'MenuStripTrasferimentiHardwarePerPostazioneLayoutElimina
        '
        Me.MenuStripTrasferimentiHardwarePerPostazioneLayoutElimina.Name = "MenuStripTrasferimentiHardwarePerPostazioneLayoutElimina"
        resources.ApplyResources(Me.MenuStripTrasferimentiHardwarePerPostazioneLayoutElimina, "MenuStripTrasferimentiHardwarePerPostazioneLayoutElimina")
        '
        'FormElencoTrasferimentiHardwarePerPostazioneEreditato
        '
        resources.ApplyResources(Me, "$this")
        Me.Name = "FormElencoTrasferimentiHardwarePerPostazioneEreditato"
        Me.ContextMenuStripTrasferimentiHardwarePerPostazione.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#Region "Funzioni"

    'Procedura di inizializzazione del comando.
    Private Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short)
        'Si controlla se era stato precedentemente eseguito un'inizializzazione del controllo.
        If Not (SwControlloInizializzato_internal) Then
            ' The flag is set only after the rest of the block runs, so if a step throws, the
            ' setup is attempted again on the next call.

            'Assegnazione del tipo di query gestita dal Controllo.
            Me.TipoQuerySQL_internal = TipoQuerySQL.ELENCO_TRASFERIMENTI_OGGETTO_HARDWARE_PER_POSTAZIONE

            'Trasferimento dei dati sul connettore.
            Me.NomeServer_internal = NomeServer
            Me.NomeDataBase_internal = NomeDatabase
            Me.h = ConnectionTimeOut
            Me.ConnectionTimeOut_internal = ConnectionTimeOut

            'Inizializza il puntatore agli Stored Procedures.
            Me.LogiXSP_internal = New StoredProcedures.SP(ConnectionTimeOut)

            'Carica le immagini necessarie all'utilizzo del controllo.
            Me.Icone_internal = New IconeHardware.Icone
            ' This uses LogiXSP_internal, so the helper must be created on the line above before
            ' the configuration is read for this server and database.
            Me.ConfigurazioneLanleRix_internal = LogiXSP_internal.LX002_DatabaseLeggiConfigurazioneApplicazioneVirtuale(NomeServer, NomeDatabase)

            SwControlloInizializzato_internal = True 'Abilita l'utilizzo del Controllo.
        End If
    End Sub

    Public Function ShowNoDialogConDati(ByVal Server As String, ByVal DataBase As String, ByVal Versione As Version,
                                        ByVal ConnTimeOut As Short, ByVal PostazioneCorrente As Guid,
                                        ByVal StringaCount As String, ByVal StringaQuery As String,
                                        ByRef ProgressBarCaricamento As ProgressBar, ByRef PuntaAsset As Struttura.Asset,
                                        ByVal Titolo As String) As Boolean


        Dim MessaggioErroreCaricamentoQuery As String = ""
        Dim SwErroreCaricamentoQuey As Boolean = False

        Dim MyConnection As SqlConnection
        Dim MyCommand As SqlCommand
        Dim MyReader As SqlDataReader
        Dim NumeroTupleTrovate As Long
        Dim StoredProcedures As StoredProcedures.SP 'Puntatore all'oggetto StoredProcedures
        Dim EventoAsincronoQueryCount As IAsyncResult

        ' InizializzaControllo runs its body only on the first call, so later calls with other
        ' arguments change nothing there; the assignments below apply the new values each time.
        InizializzaControllo(Server, DataBase, ConnTimeOut)

        ' While a load is in progress, a second query is refused: the else branch shows a message
        ' and returns False without touching any state.
        If Not (Me.SwCaricamentoGrigliaDatiInEsecuzione_internal) Then

            Me.NomeServer_internal = Server
            Me.NomeDataBase_internal = DataBase
            Me.VersioneDataBase_internal = Versione
            Me.h = ConnTimeOut
            Me.ConnectionTimeOut_internal = ConnTimeOut
            SIDPostazioneCorrente_internal = PostazioneCorrente
            PuntatoreAsset_internal = PuntaAsset

            ' A fresh table is built on every call, using the database version stored just above.
            TabellaTrasferimentiHardwarePerPostazioneInterno_internal = New TabellaTrasferimentiHardwarePerPostazione(Me.VersioneDataBase_internal)

            ' This local helper gets the same timeout as ConnTimeOut, because it was assigned to h
            ' at 219.
            StoredProcedures = New StoredProcedures.SP(Me.h) 'Inizializza il puntatore dell'oggetto StoredProcedures con il Timeout di connessione scelto.

            StringaCountSQL_internal = StringaCount
            StringaQuerySQL_internal = StringaQuery
            ProgressBarCaricamentoDati_internal = ProgressBarCaricamento
            TitoloFinestra_internal = Titolo

            ' The asynchronous variant of the connection string is used because the count runs
            ' through BeginExecuteReader.
            MyConnection = New SqlConnection(StoredProcedures.StringaConnessioneAsincrona(Me.NomeServer_internal, Me.NomeDataBase_internal))
            'Si apre la connessione asincrona al database.
            Try
                MyConnection.Open()


            Catch ex As Exception
                ' Each step records the first failure in SwErroreCaricamentoQuey and its text.
                ' Every later step checks that flag and is skipped, so one message box at 307
                ' reports the error.
                SwErroreCaricamentoQuey = True
                MessaggioErroreCaricamentoQuery = ex.Message
            End Try

            If Not (SwErroreCaricamentoQuey) Then

                'Inizializza i Command Object utilizzati nell'applicazione.
                MyCommand = New SqlCommand(StringaCountSQL_internal, MyConnection)

                'Calcola le tuple totali che soddisfano all'interrogazione.
                Try
                    EventoAsincronoQueryCount = MyCommand.BeginExecuteReader
                Catch ex As Exception
                    SwErroreCaricamentoQuey = True
                    MessaggioErroreCaricamentoQuery = ex.Message

                End Try

                If Not (SwErroreCaricamentoQuey) Then
                    ' The message loop is pumped while the count runs, so the UI stays responsive;
                    ' other UI events can run during this wait.
                    System.Windows.Forms.Application.DoEvents() 'Si cede il controllo alla generica.

                    ' This polls IsCompleted instead of blocking on the wait handle;
                    ' EndExecuteReader is called only once the operation has finished.
                    Do While EventoAsincronoQueryCount.IsCompleted = False
                        System.Windows.Forms.Application.DoEvents()
                    Loop

                    'Controlla che gli oggetti Connection e Command siano a posto.
                    Try
                        ' Errors raised by the server while running the count query surface here,
                        ' not at BeginExecuteReader.
                        MyReader = MyCommand.EndExecuteReader(EventoAsincronoQueryCount)
                    Catch ex As Exception
                        SwErroreCaricamentoQuey = True
                        MessaggioErroreCaricamentoQuery = ex.Message
                    End Try

                    If Not (SwErroreCaricamentoQuey) Then 'Se non ci sono stati errori.


                        With MyReader
                            If .HasRows Then 'Controlla che il Command object riesca a fare la query corretta.


                                .Read()
                                ' The first column of the first row must be an integer count. For
                                ' example, a count of 1500 sets both the bar maximum and the saved
                                ' maximum to 1500.
                                NumeroTupleTrovate = .GetInt32(0) 'Memorizza il numero di tuple che dovranno essere inserite nella griglia.
                                ProgressBarCaricamentoDati_internal.Maximum = NumeroTupleTrovate
                                ProgressBarMaximumSalvato_internal = NumeroTupleTrovate

                            Else

                                'Nessuna tupla verrà caricata nella griglia dei risultati.
                                ProgressBarCaricamentoDati_internal.Maximum = 0
                                ' An empty result is treated as zero rows, so the bar maximum
                                ' becomes 0 and no error is reported.
                                ProgressBarMaximumSalvato_internal = 0

                            End If

                            'Chiude l'oggetto MyReader.
                            .Close()

                        End With
                    End If
                End If

                'Chiude l'oggetto MyConnection.
                MyConnection.Close()
            End If
            If Not (SwErroreCaricamentoQuey) Then
                ' Show is non-modal, so it returns at once and True only means the count step
                ' succeeded.
                Show()
                Return True
            Else
                MsgBox(MessaggioErroreCaricamentoQuery, vbCritical, My.Resources.Attenzione)
                Return False
            End If

        Else
            MsgBox(My.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, vbCritical, My.Resources.Attenzione)
            Return False
        End If



    End Function

#End Region

#Region "Gestione degli Eventi"

    Public Overrides Sub EseguiLoad()
        MyBase.EseguiLoad()

        ' The Tag marks which kind of MDI child this form is.
        Me.Tag = TipoMDIChild.ELENCO_TRASFERIMENTI_HARDWARE_PER_POSTAZIONE
        CalcolaDimensioniInizialiFinestra()
        ' The context menu built in InitializeComponent is attached to the grid here, and any
        ' leftover rows are cleared.
        GrigliaDatiVB.ContextMenuStrip = ContextMenuStripTrasferimentiHardwarePerPostazione
        Me.GrigliaDatiVB.Visible = True
        Me.GrigliaDatiVB.AllowUserToOrderColumns = True
        Me.GrigliaDatiVB.Rows.Clear()

    End Sub

    Public Overrides Sub EseguiClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        MyBase.EseguiClosing(sender, e)

        ' The base closing logic runs first. The flag then records the close request, and the
        ' progress bar supplied by the caller is reset and hidden, because it belongs to the
        ' caller rather than to this form.
        SwRichiestaChiusuraForm_internal = True
        Me.ProgressBarCaricamentoDati_internal.Value = 0
        Me.ProgressBarCaricamentoDati_internal.Visible = False


    End Sub

#End Region

End Class
