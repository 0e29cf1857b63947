' Shows a list of workstations in a non-modal grid form, using SQL fragments supplied by the
' caller. ShowNoDialogConDati first calls InizializzaControllo. On its first run only, that method
' builds the stored-procedure, icon and common-module helpers and reads the database version and
' the application configuration. Then, unless a grid load is running, ShowNoDialogConDati resets
' the workstation table, stores the query fragments, title, asset and the caller's progress bar,
' and shows the form. EseguiLoad adds grid settings on top of the base load, and EseguiClosing
' marks the form as closing and clears the progress bar stored by that earlier call.
Imports LanleRix.DBM
Imports LanleRix.ModuliComuni
Imports LanleRix.StoredProcedures
Imports LanleRix.Struttura
Imports LanleRix.IconeHardware

Partial Public Class FormElencoPostazioniEreditato350
    Inherits FormElencoPostazioniEreditatoGenerico

#Region "Dichiarazioni Controlli"

#End Region

    'Richiesto da Progettazione Windows Form

#Region "Dichiarazioni"

    ''' <summary>
    ''' Guards InizializzaControllo. Once it is True, nothing here sets it back, so it stays True
    ''' for the life of the form.
    ''' </summary>
    Private SwControlloInizializzato_internal As Boolean
    ''' <summary>
    ''' Created once in InizializzaControllo with the first call's timeout, and used there to read
    ''' the database version and the configuration.
    ''' </summary>
    Private LogiXSP_internal As SP
    Private Icone_internal As Icone
    Private ModuliComuni_internal As ModuliComuni.ModuliComuni
    Private ConfigurazioneLanleRix_internal As ConfigurazioneLanleRix
    Private TitoloFinestra_internal As String
    ''' <summary>
    ''' The three SQL fragments are overwritten together, and only on a call accepted while no grid
    ''' load is running.
    ''' </summary>
    Private StringaFromSQL_internal As String
    Private StringaJoinSQL_internal As String
    Private StringaWhereSQL_internal As String
    ''' <summary>
    ''' Stored in the same step as the SQL fragments, so the switch and the fragments always come
    ''' from the same call.
    ''' </summary>
    Private SwSelectWithDistinct_internal As Boolean
    Private PuntatoreAsset_internal As Asset
    ''' <summary>
    ''' ProgressBar is a reference type, so this field and the caller's variable point to one
    ''' control. Changes made on closing are therefore seen by the caller.
    ''' </summary>
    Private ProgressBarCaricamentoDati_internal As ProgressBar
    ''' <summary>
    ''' Copied from SwMostraSchedaAutomaticamenteSeUnicaRiga on each accepted call.
    ''' </summary>
    Private SwMostraSchedaAutomatica_internal As Boolean
    ''' <summary>
    ''' Set to True by EseguiClosing; nothing in this class sets it back to False.
    ''' </summary>
    Private SwRichiestaChiusuraForm_internal As Boolean
    ''' <summary>
    ''' Replaced with a new, empty table on each accepted call, so rows found for an earlier query
    ''' do not carry over to the next one.
    ''' </summary>
    Private TabellaPostazioni_internal As TabellaPostazioni

#End Region

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormElencoPostazioniEreditato350))
        Me.ContextMenuStripPostazioni = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MenuStripPostazioniProprietà = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripPostazioniTrova = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripPostazioniEstrai = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripPostazioniEsporta = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripPostazioniEsportaPostazione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripPostazioniEsportaPostazioneSalva = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripPostazioniEsportaPostazioneInviaA = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripPostazioniEsportaQuery = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripPostazioniEsportaQuerySalva = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripPostazioniEsportaQueryInviaA = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripPostazioniFiller1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuStripPostazioniAggiorna = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripPostazioniColonne = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripPostazioniColonneGestisci = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuStripPostazioniColonneLayout = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripPostazioniColonneLayoutSalva = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuStripPostazioniColonneLayoutApplica = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripPostazioniColonneLayoutElimina = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripPostazioniFiller2 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuStripPostazioniTrasferisci = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripPostazioniUscita = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripPostazioniFiller3 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuStripPostazioniApriChiamata = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripPostazioniFiller4 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuStripPostazioniElimina = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripPostazioniUnisciCon = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ContextMenuStripPostazioni.SuspendLayout()
        Me.SuspendLayout()
        '
        'ContextMenuStripPostazioni
        '
        Me.ContextMenuStripPostazioni.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripPostazioniProprietà, Me.MenuStripPostazioniTrova, Me.MenuStripPostazioniEsporta, Me.ToolStripMenuItem3, Me.MenuStripPostazioniEstrai, Me.MenuStripPostazioniUnisciCon, Me.MenuStripPostazioniFiller1, Me.MenuStripPostazioniAggiorna, Me.MenuStripPostazioniColonne, Me.MenuStripPostazioniFiller2, Me.MenuStripPostazioniTrasferisci, Me.MenuStripPostazioniUscita, Me.MenuStripPostazioniFiller3, Me.MenuStripPostazioniApriChiamata, Me.MenuStripPostazioniFiller4, Me.MenuStripPostazioniElimina})
        Me.ContextMenuStripPostazioni.Name = "ContextMenuStripPostazioni"
        resources.ApplyResources(Me.ContextMenuStripPostazioni, "ContextMenuStripPostazioni")
        '
        'MenuStripPostazioniProprietà
        '
        resources.ApplyResources(Me.MenuStripPostazioniProprietà, "MenuStripPostazioniProprietà")
        Me.MenuStripPostazioniProprietà.Image = Global.LanleRix.My.Resources.Resources.ICONA_PROPRIETA
        Me.MenuStripPostazioniProprietà.Name = "MenuStripPostazioniProprietà"
        '
        'MenuStripPostazioniTrova
        '
        Me.MenuStripPostazioniTrova.Image = Global.LanleRix.My.Resources.Resources.ICONA_TROVA
        Me.MenuStripPostazioniTrova.Name = "MenuStripPostazioniTrova"
        resources.ApplyResources(Me.MenuStripPostazioniTrova, "MenuStripPostazioniTrova")
        '
        'MenuStripPostazioniEstrai
        '
        Me.MenuStripPostazioniEstrai.Name = "MenuStripPostazioniEstrai"
        resources.ApplyResources(Me.MenuStripPostazioniEstrai, "MenuStripPostazioniEstrai")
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
        Me.MenuStripPostazioniEsportaPostazioneSalva.Image = Global.LanleRix.My.Resources.Resources.ICONA_SALVA
        Me.MenuStripPostazioniEsportaPostazioneSalva.Name = "MenuStripPostazioniEsportaPostazioneSalva"
        resources.ApplyResources(Me.MenuStripPostazioniEsportaPostazioneSalva, "MenuStripPostazioniEsportaPostazioneSalva")
        '
        'MenuStripPostazioniEsportaPostazioneInviaA
        '
        Me.MenuStripPostazioniEsportaPostazioneInviaA.Image = Global.LanleRix.My.Resources.Resources.ICONA_ALLEGA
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
        Me.MenuStripPostazioniEsportaQuerySalva.Image = Global.LanleRix.My.Resources.Resources.ICONA_SALVA
        Me.MenuStripPostazioniEsportaQuerySalva.Name = "MenuStripPostazioniEsportaQuerySalva"
        resources.ApplyResources(Me.MenuStripPostazioniEsportaQuerySalva, "MenuStripPostazioniEsportaQuerySalva")
        '
        'MenuStripPostazioniEsportaQueryInviaA
        '
        Me.MenuStripPostazioniEsportaQueryInviaA.Image = Global.LanleRix.My.Resources.Resources.ICONA_ALLEGA
        Me.MenuStripPostazioniEsportaQueryInviaA.Name = "MenuStripPostazioniEsportaQueryInviaA"
        resources.ApplyResources(Me.MenuStripPostazioniEsportaQueryInviaA, "MenuStripPostazioniEsportaQueryInviaA")
        '
        'MenuStripPostazioniFiller1
        '
        Me.MenuStripPostazioniFiller1.Name = "MenuStripPostazioniFiller1"
        resources.ApplyResources(Me.MenuStripPostazioniFiller1, "MenuStripPostazioniFiller1")
        '
        'MenuStripPostazioniAggiorna
        '
        Me.MenuStripPostazioniAggiorna.Image = Global.LanleRix.My.Resources.Resources.ICONA_AGGIORNA
        Me.MenuStripPostazioniAggiorna.Name = "MenuStripPostazioniAggiorna"
        resources.ApplyResources(Me.MenuStripPostazioniAggiorna, "MenuStripPostazioniAggiorna")
        '
        'MenuStripPostazioniColonne
        '
        Me.MenuStripPostazioniColonne.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripPostazioniColonneGestisci, Me.ToolStripMenuItem2, Me.MenuStripPostazioniColonneLayout})
        Me.MenuStripPostazioniColonne.Image = Global.LanleRix.My.Resources.Resources.ICONA_COLONNE
        Me.MenuStripPostazioniColonne.Name = "MenuStripPostazioniColonne"
        resources.ApplyResources(Me.MenuStripPostazioniColonne, "MenuStripPostazioniColonne")
        '
        'MenuStripPostazioniColonneGestisci
        '
        Me.MenuStripPostazioniColonneGestisci.Image = Global.LanleRix.My.Resources.Resources.ICONA_COLONNE_MOSTRA
        Me.MenuStripPostazioniColonneGestisci.Name = "MenuStripPostazioniColonneGestisci"
        resources.ApplyResources(Me.MenuStripPostazioniColonneGestisci, "MenuStripPostazioniColonneGestisci")
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        resources.ApplyResources(Me.ToolStripMenuItem2, "ToolStripMenuItem2")
        '
        'MenuStripPostazioniColonneLayout
        '
        Me.MenuStripPostazioniColonneLayout.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripPostazioniColonneLayoutSalva, Me.ToolStripMenuItem1, Me.MenuStripPostazioniColonneLayoutApplica, Me.MenuStripPostazioniColonneLayoutElimina})
        Me.MenuStripPostazioniColonneLayout.Name = "MenuStripPostazioniColonneLayout"
        resources.ApplyResources(Me.MenuStripPostazioniColonneLayout, "MenuStripPostazioniColonneLayout")
        '
        'MenuStripPostazioniColonneLayoutSalva
        '
        Me.MenuStripPostazioniColonneLayoutSalva.Image = Global.LanleRix.My.Resources.Resources.ICONA_SALVA
        Me.MenuStripPostazioniColonneLayoutSalva.Name = "MenuStripPostazioniColonneLayoutSalva"
        resources.ApplyResources(Me.MenuStripPostazioniColonneLayoutSalva, "MenuStripPostazioniColonneLayoutSalva")
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        resources.ApplyResources(Me.ToolStripMenuItem1, "ToolStripMenuItem1")
        '
        'MenuStripPostazioniColonneLayoutApplica
        '
        Me.MenuStripPostazioniColonneLayoutApplica.Name = "MenuStripPostazioniColonneLayoutApplica"
        resources.ApplyResources(Me.MenuStripPostazioniColonneLayoutApplica, "MenuStripPostazioniColonneLayoutApplica")
        '
        'MenuStripPostazioniColonneLayoutElimina
        '
        Me.MenuStripPostazioniColonneLayoutElimina.Name = "MenuStripPostazioniColonneLayoutElimina"
        resources.ApplyResources(Me.MenuStripPostazioniColonneLayoutElimina, "MenuStripPostazioniColonneLayoutElimina")
        '
        'MenuStripPostazioniFiller2
        '
        Me.MenuStripPostazioniFiller2.Name = "MenuStripPostazioniFiller2"
        resources.ApplyResources(Me.MenuStripPostazioniFiller2, "MenuStripPostazioniFiller2")
        '
        'MenuStripPostazioniTrasferisci
        '
        Me.MenuStripPostazioniTrasferisci.Name = "MenuStripPostazioniTrasferisci"
        resources.ApplyResources(Me.MenuStripPostazioniTrasferisci, "MenuStripPostazioniTrasferisci")
        '
        'MenuStripPostazioniUscita
        '
        Me.MenuStripPostazioniUscita.Image = Global.LanleRix.My.Resources.Resources.ICONA_USCITA
        Me.MenuStripPostazioniUscita.Name = "MenuStripPostazioniUscita"
        resources.ApplyResources(Me.MenuStripPostazioniUscita, "MenuStripPostazioniUscita")
        '
        'MenuStripPostazioniFiller3
        '
        Me.MenuStripPostazioniFiller3.Name = "MenuStripPostazioniFiller3"
        resources.ApplyResources(Me.MenuStripPostazioniFiller3, "MenuStripPostazioniFiller3")
        '
        'MenuStripPostazioniApriChiamata
        '
        Me.MenuStripPostazioniApriChiamata.Name = "MenuStripPostazioniApriChiamata"
        resources.ApplyResources(Me.MenuStripPostazioniApriChiamata, "MenuStripPostazioniApriChiamata")
        '
        'MenuStripPostazioniFiller4
        '
        Me.MenuStripPostazioniFiller4.Name = "MenuStripPostazioniFiller4"
        resources.ApplyResources(Me.MenuStripPostazioniFiller4, "MenuStripPostazioniFiller4")
        '
        'MenuStripPostazioniElimina
        '
        Me.MenuStripPostazioniElimina.Image = Global.LanleRix.My.Resources.Resources.ICONA_ELIMINA
        Me.MenuStripPostazioniElimina.Name = "MenuStripPostazioniElimina"
        resources.ApplyResources(Me.MenuStripPostazioniElimina, "MenuStripPostazioniElimina")
        '
        'MenuStripPostazioniUnisciCon
        '
        Me.MenuStripPostazioniUnisciCon.Name = "MenuStripPostazioniUnisciCon"
        resources.ApplyResources(Me.MenuStripPostazioniUnisciCon, "MenuStripPostazioniUnisciCon")
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        resources.ApplyResources(Me.ToolStripMenuItem3, "ToolStripMenuItem3")
        '
        'FormElencoPostazioniEreditato350
        '
        resources.ApplyResources(Me, "$this")
        Me.Name = "FormElencoPostazioniEreditato350"
        Me.ContextMenuStripPostazioni.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    ''' <summary>
    ''' Runs only once per form. Later calls keep the first server, database and timeout, even when
    ''' they pass different values.
    ''' </summary>
    Private Sub InizializzaControllo(NomeServer As String, NomeDatabase As String, ConnectionTimeOut As Short)
        If Not SwControlloInizializzato_internal Then
            SwControlloInizializzato_internal = True
            ' Set together with the connection values, so later calls through this method leave
            ' the query kind unchanged.
            TipoQuerySQL_internal = TipoQuerySQL.ELENCO_POSTAZIONI
            NomeServer_internal = NomeServer
            NomeDataBase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut
            LogiXSP_internal = New SP(ConnectionTimeOut)
            Icone_internal = New Icone
            ' All three helpers built here get the first call's timeout, so a different timeout
            ' passed later does not reach them.
            ModuliComuni_internal = New ModuliComuni.ModuliComuni(ConnectionTimeOut)
            ' The database version and the application configuration are read here, once, from the
            ' server and database passed on the first call.
            VersioneDataBase_internal = LogiXSP_internal.VersioneRidottaDatabase(NomeServer, NomeDatabase)
            ConfigurazioneLanleRix_internal = LogiXSP_internal.LX002_DatabaseLeggiConfigurazioneApplicazioneVirtuale(NomeServer, NomeDatabase)
        End If

    End Sub

    ''' <summary>
    ''' Returns True once the form has been shown with the new query. Returns False after a message
    ''' box, with the stored values unchanged, while a grid load is still running.
    ''' </summary>
    Public Function ShowNoDialogConDati(Server As String,
                                        DataBase As String,
                                        ConnTimeOut As Short,
                                        SwSelectWithDistinct As Boolean,
                                        StringaFromSQL As String,
                                        StringaJoinSQL As String,
                                        StringaWhereSQL As String,
                                        ByRef ProgressBarCaricamentoDati As ProgressBar,
                                        Titolo As String,
                                        ByRef PuntaAsset As Asset,
                                        SwMostraSchedaAutomaticamenteSeUnicaRiga As Boolean) As Boolean


        'vengono inizializzati gli oggetti
        InizializzaControllo(Server, DataBase, ConnTimeOut)

        ' While a load is running, nothing is overwritten. This keeps the running query and its
        ' progress bar consistent until the form is closed.
        If Not SwCaricamentoGrigliaDatiInEsecuzione_internal Then

            'svuota la tabella delle postazioni trovate
            TabellaPostazioni_internal = New TabellaPostazioni

            'abilita / disabilita il controllo
            SwMostraSchedaAutomatica_internal = SwMostraSchedaAutomaticamenteSeUnicaRiga
            ' The FROM, JOIN and WHERE fragments are stored exactly as the caller passes them.
            ' They are not checked or combined here.
            SwSelectWithDistinct_internal = SwSelectWithDistinct
            StringaFromSQL_internal = StringaFromSQL
            StringaJoinSQL_internal = StringaJoinSQL
            StringaWhereSQL_internal = StringaWhereSQL
            ' Set to True on every accepted call; nothing in this class sets it back to False.
            SwQuerySQLCollegata_internal = True
            ' The bar belongs to the caller. Only the reference is kept, so closing this form
            ' resets and hides the caller's bar.
            ProgressBarCaricamentoDati_internal = ProgressBarCaricamentoDati
            TitoloFinestra_internal = Titolo
            ' Only the object referenced at this moment is kept. Assigning a new Asset to the
            ' caller's variable afterwards does not reach this form.
            PuntatoreAsset_internal = PuntaAsset

            'visualizza il controllo
            MyBase.Show()

            'ritorna che è andato a buon fine il caricamento
            Return True

        Else
            'messaggio di stop e ritorno errore
            MsgBox(My.Resources.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            ' MsgBox is modal, so the caller receives False only after the user has closed the
            ' message.
            Return False
        End If

    End Function

    ''' <summary>
    ''' The base load runs first, and the grid settings below are applied on top of it.
    ''' </summary>
    Public Overrides Sub EseguiLoad()
        MyBase.EseguiLoad()

        'imposta il tipo di maschera
        Me.Tag = TipoMDIChild.ELENCO_POSTAZIONI
        'ripristina dimensioni della finestra
        CalcolaDimensioniInizialiFinestra()

        ' The grid gets this form's context menu. Rows are selected whole and several at a time,
        ' so menu actions can act on a multi-row selection.
        With GrigliaDatiVB
            .Visible = True
            .ContextMenuStrip = ContextMenuStripPostazioni
            .AllowUserToOrderColumns = True
            .MultiSelect = True
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            ' The grid starts empty, and rows appear only when the query is loaded.
            .Rows.Clear()
        End With

    End Sub

    ''' <summary>
    ''' Expects ShowNoDialogConDati to have stored a progress bar, because the reset below uses it.
    ''' </summary>
    Public Overrides Sub EseguiClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        ' The base handler runs first, so it sees the form before the closing flag is raised and
        ' while the bar still shows its last value.
        MyBase.EseguiClosing(sender, e)

        'viene chiuso il form rimuovendolo totalmente dalla memoria
        SwRichiestaChiusuraForm_internal = True

        'la barra di caricamento dato viene resettata
        ProgressBarCaricamentoDati_internal.Value = 0
        ' Hiding the bar after zeroing it leaves the caller's bar cleared for the next load.
        ProgressBarCaricamentoDati_internal.Visible = False

    End Sub

End Class
