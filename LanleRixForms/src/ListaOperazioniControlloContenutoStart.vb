''' <summary>
''' Represents the start entry of an operation plan, whose list of operations to run at startup is
''' held both in an internal map of GoTo links and in a tree control. Adding, unlinking, renumbering
''' and recoding call the map first and the tree second, so the two keep the same links. Renaming
''' changes only the tree. Links added from the button go through a wizard. Removal requests raised
''' by the tree are passed up as a base-class event.
''' </summary>
Public Class ListaOperazioniControlloContenutoStart

    ''' <summary>
    ''' The base constructor receives OPERAZIONE_NESSUNA. The type becomes OPERAZIONE_START only
    ''' after InitializeComponent, so anything the base does during construction sees the "none"
    ''' type.
    ''' </summary>
    Public Sub New(ByVal IndiceOggetto As Integer, ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Int16, ByVal SIDOrganizzazione As Guid)

        ' Chiamata richiesta dalla finestra di progettazione.
        MyBase.New(IndiceOggetto, TipoOperazionePianoOperativo.OPERAZIONE_NESSUNA, NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione)
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().

        TipoOperazione_internal = TipoOperazionePianoOperativo.OPERAZIONE_START
        TitoloOperazione_internal = My.Resources.AVVIO
        NoteOperazione_internal = ""

        TitoloOperazione_internal = My.Resources.AVVIO
        NoteOperazione_internal = ""
        LabelDescrizioneTipoOperazione.Text = My.Resources.AVVIO
        ' The tree receives this control and the start caption. It must be loaded before any link
        ' can be added to it through the methods below.
        ControlloAlberoOperazioniGoTo.CaricaDati(Me, My.Resources.Lista_delle_operazioni_da_eseguire_all_avvio_del_Piano_Operativo)

    End Sub

    Private Sub ListaOperazioniControlloContenutoStart_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The start entry hides its operation-code label when the control loads.
        Me.LabelCodiceOperazione.Visible = False
    End Sub

    ''' <summary>
    ''' The three GUIDs start at GUID_NULLO, the code at 0 and the title empty, and all are passed
    ''' to the wizard with the ticket operation type. Only when the wizard returns True does the
    ''' tree get those values. This handler does not touch the map.
    ''' </summary>
    Private Sub ButtonAggiungiOperazioneGoTo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAggiungiOperazioneGoTo.Click

        Dim SIDTipoSoluzione1 As Guid = ModuloFunzioni.GUID_NULLO
        Dim SIDTipoSoluzione2 As Guid = ModuloFunzioni.GUID_NULLO
        Dim SIDTipoSoluzione3 As Guid = ModuloFunzioni.GUID_NULLO
        Dim CodiceOperazione As Integer = 0
        Dim TitoloOperazione As String = ""
        If AggiungiOperazioneGoToConWizard(TipoOperazionePianoOperativo.OPERAZIONE_TICKET_IT, SIDTipoSoluzione1, SIDTipoSoluzione2, SIDTipoSoluzione3, CodiceOperazione, TitoloOperazione) Then
            ControlloAlberoOperazioniGoTo.AggiungiOperazioneGoTo(SIDTipoSoluzione1, SIDTipoSoluzione2, SIDTipoSoluzione3, CodiceOperazione, TitoloOperazione)
        End If

    End Sub

    ''' <summary>
    ''' The tree entry and the notification event follow only when the map accepts the link. A
    ''' rejected link therefore returns False and leaves both the view and the owner unchanged.
    ''' </summary>
    Public Overrides Function AggiungiOperazioneGoToSenzaWizard(ByVal SIDTipoSoluzione1 As Guid, ByVal SIDTipoSoluzione2 As Guid, ByVal SIDTipoSoluzione3 As Guid, ByVal CodiceOperazioneGoTo As Integer, ByVal TitoloOperazioneGoTo As String) As Boolean

        Dim RisultatoOperazione As Boolean = False

        'Se non esiste nella lista nessuna operazione con i tre identificativi TipoSoluzione esatti
        If MappaOperazioniControlloVirtuale_internal.AggiungiOperazioneGoTo(SIDTipoSoluzione1, SIDTipoSoluzione2, SIDTipoSoluzione3, CodiceOperazioneGoTo) Then

            'Aggiunta ottenuta con successo

            RisultatoOperazione = True

            'viene aggiunta la voce in gerarchia
            ControlloAlberoOperazioniGoTo.AggiungiOperazioneGoTo(SIDTipoSoluzione1, SIDTipoSoluzione2, SIDTipoSoluzione3, CodiceOperazioneGoTo, TitoloOperazioneGoTo)

            'Viene lanciato un evento, che notifica al form la necessita di settare l'icona GOTO nella chiave di lancio corrispondente alla TipoOperazione = TICKET_IT e al CodiceOperazioneGoTo

            LanciaEventoClasseBase_AggiungiOperazioneEsistente(SIDTipoSoluzione1, SIDTipoSoluzione2, SIDTipoSoluzione3, CodiceOperazioneGoTo)


        Else
            RisultatoOperazione = False
        End If


        Return RisultatoOperazione

    End Function

    Public Overrides Sub RimuoviCollegamentoOperazioneGoToSenzaRenumber(ByVal SIDTipoSoluzione1 As Guid, ByVal SIDTipoSoluzione2 As Guid, ByVal SIDTipoSoluzione3 As Guid, ByVal CodiceOperazioneGoTo As Integer)
        ' No renumbering happens here: only the entry with this exact code and GUID triple is
        ' dropped, first from the map and then from the tree.
        MappaOperazioniControlloVirtuale_internal.EliminaOperazioneGoToSenzaRenumber(SIDTipoSoluzione1, SIDTipoSoluzione2, SIDTipoSoluzione3, CodiceOperazioneGoTo)

        ControlloAlberoOperazioniGoTo.RimuoviCollegamentoOperazioneGoToSenzaRenumber(SIDTipoSoluzione1, SIDTipoSoluzione2, SIDTipoSoluzione3, CodiceOperazioneGoTo)

    End Sub

    Public Overrides Sub EseguiRinominaOperazioneNeiControlliFromEGoTo(ByVal CodiceOperazione As Integer, ByVal NuovoTitoloOperazione As String)
        ControlloAlberoOperazioniGoTo.EseguiRinominaOperazione(CodiceOperazione, NuovoTitoloOperazione)
    End Sub

    Public Overrides Sub RimuoviCollegamentiOperazioneEliminataConRenumber(ByVal CodiceOperazioneEliminata As Integer)
        ' The map and the tree both remove links to the deleted code and shift higher codes down
        ' by one. Doing both keeps their numbering aligned.
        MappaOperazioniControlloVirtuale_internal.RimuoviCollegamentiOperazioneEliminataConRenumber(CodiceOperazioneEliminata)
        ControlloAlberoOperazioniGoTo.RimuoviCollegamentiOperazioneEliminataConRenumber(CodiceOperazioneEliminata)
    End Sub
    Public Overrides Sub ModificaCodiceOperazione(ByVal CodiceOperazioneCorrente As Integer, ByVal NuovoCodiceOperazione As Integer)
        ' The base class updates first, then the map and the tree rewrite every link that carries
        ' the current code.
        MyBase.ModificaCodiceOperazione(CodiceOperazioneCorrente, NuovoCodiceOperazione)

        MappaOperazioniControlloVirtuale_internal.ModificaCodiceOperazione(CodiceOperazioneCorrente, NuovoCodiceOperazione)

        ControlloAlberoOperazioniGoTo.ModificaCodiceOperazione(CodiceOperazioneCorrente, NuovoCodiceOperazione)


    End Sub

    ''' <summary>
    ''' The handler does not change the map or the tree itself; it only re-raises the request
    ''' through the base class together with the source operation's data.
    ''' </summary>
    Private Sub ControlloAlberoOperazioniGoTo_RichiestaRimozioneCollegamentoOperazioneSenzaRenumber(ByVal CodiceOperazioneFrom As Integer, ByVal SIDTipoSoluzione1OperazioneFrom As System.Guid, ByVal SIDTipoSoluzione2OperazioneFrom As System.Guid, ByVal SIDTipoSoluzione3OperazioneFrom As System.Guid, ByVal CodiceOperazioneGoTo As Integer) Handles ControlloAlberoOperazioniGoTo.RichiestaRimozioneCollegamentoOperazioneSenzaRenumber

        'In questo caso, la richiesta di rimozione del collegamento via-GoTo deve essere
        'propagata verso la classe madre del form che sta gestento il piano operativo corrispondente
        LanciaEventoClasseBase_RichiediRimozioneCollegamentoOperazioneSenzaRenumber(CodiceOperazioneFrom, SIDTipoSoluzione1OperazioneFrom, SIDTipoSoluzione2OperazioneFrom, SIDTipoSoluzione3OperazioneFrom, CodiceOperazioneGoTo)

    End Sub

End Class
