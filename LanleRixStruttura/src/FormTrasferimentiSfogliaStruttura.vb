''' <summary>
''' Hosts the structure browser used to choose a transfer destination. Picking a room moves a
''' workstation, and picking a workstation moves hardware.
''' </summary>
Public Class FormTrasferimentiSfogliaStruttura

#Region "variabili private"
    ''' <summary>
    ''' Only the first call to ShowDialogConDati stores server, database and timeout. Later calls
    ''' pass their own values to the browser only, while transfers keep using the stored ones.
    ''' </summary>
    Private SwControlloInizializzato_internal As Boolean = False
    Private NomeServer_internal As String = ""
    Private NomeDataBase_internal As String = ""
    Private ConnectionTimeOut_internal As Int16

    Private SIDOrganizzazione As Guid
    Private SIDAreaDa As Guid
    Private SIDSitoDa As Guid
    Private SIDBuildingDa As Guid
    Private SIDPianoDa As Guid
    Private SIDRoomDa As Guid
    Private SIDPostazioneDa As Guid
    Private SIDOggettoDaSpostareInterno As Guid

    ''' <summary>
    ''' Window whose selected tree node is the object being moved. It is refreshed after a
    ''' successful transfer.
    ''' </summary>
    Private FinestraAsset_internal As Asset
    Private TipoRicercaCorrente_internal As LanleRix.Forms.TipoRicerca
    Private ChiaviRegistro_internal As LanleRix.Registry.ChiaviRegistro
    ''' <summary>
    ''' Built with the timeout only; it runs the direct workstation move for older databases.
    ''' </summary>
    Private LogiXSP_internal As LanleRix.StoredProcedures.SP
#End Region

#Region "Metodi pubblici"
    ''' <summary>
    ''' Inizializzazione del controllo
    ''' </summary>
    ''' <param name="NomeServer">Nome del server sul quale è installato LanleRix</param>
    ''' <param name="NomeDatabase">Nome del database di LanleRix</param>
    ''' <param name="ConnectionTimeOut">Timeout della connessione con SQL Server</param>
    Public Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Int16)
        ' Calling this directly does not set the initialization flag, so ShowDialogConDati will
        ' run it again.
        Me.ChiaviRegistro_internal = New LanleRix.Registry.ChiaviRegistro
        Me.LogiXSP_internal = New LanleRix.StoredProcedures.SP(ConnectionTimeOut)

        Me.NomeServer_internal = NomeServer
        Me.NomeDataBase_internal = NomeDatabase
        Me.ConnectionTimeOut_internal = ConnectionTimeOut
    End Sub

    ''' <summary>
    ''' Mostra il form con all'interno lo sfoglia struttura
    ''' </summary>
    ''' <param name="NomeServer">Nome del server sul quale è installato LanleRix</param>
    ''' <param name="NomeDataBase">Nome del database di LanleRix</param>
    ''' <param name="ConnectionTimeOut">Timeout della connessione con SQL Server</param>
    ''' <param name="SIDOrganizzazioneDaSfogliare">SID dell'organizzazione da sfogliare</param>
    ''' <param name="TipoRicerca">Se iniziare da unarea qualsiasi o da area preselezionata</param>
    ''' <param name="AreaDa">SID dell'area dalla quale si effettua il trasferimento se data preselezionata. Se sfoglia senza preselezione contiene null</param>
    ''' <param name="SitoDa">SID del sito dal quale si effettua il trasferimento se data preselezionata. Se sfoglia senza preselezione contiene null</param>
    ''' <param name="BuildingDa">SID del building dal quale si effettua il trasferimento se data preselezionata. Se sfoglia senza preselezione contiene null</param>
    ''' <param name="PianoDa">SID del piano dal quale si effettua il trasferimento se data preselezionata. Se sfoglia senza preselezione contiene null</param>
    ''' <param name="RoomDa">SID della room dal quale si effettua il trasferimento se data preselezionata. Se sfoglia senza preselezione contiene null</param>
    ''' <param name="PostazioneDa">SID della postazione dal quale si effettua il trasferimento se data preselezionata. Se sfoglia senza preselezione contiene null</param>
    ''' <param name="SIDObjectToMove">SID dell'oggetto da spostare</param>
    Public Sub ShowDialogConDati(ByVal FinestraAssetOrigine As Asset, _
                                 ByVal NomeServer As String, _
                                 ByVal NomeDataBase As String, _
                                 ByVal ConnectionTimeOut As Int16, _
                                 ByVal SIDOrganizzazioneDaSfogliare As Guid, _
                                 ByVal TipoRicerca As LanleRix.Forms.TipoRicerca, _
                                 ByVal AreaDa As Guid, _
                                 ByVal SitoDa As Guid, _
                                 ByVal BuildingDa As Guid, _
                                 ByVal PianoDa As Guid, _
                                 ByVal RoomDa As Guid, _
                                 ByVal PostazioneDa As Guid, _
                                 ByVal SIDObjectToMove As Guid)
        If SwControlloInizializzato_internal = False Then
            SwControlloInizializzato_internal = True
            Call Me.InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut)
        End If

        ' Size is restored from the registry and saved back in FormClosing.
        Me.Width = Me.ChiaviRegistro_internal.FinestraSfogliaStruttura_Width
        Me.Height = Me.ChiaviRegistro_internal.FinestraSfogliaStruttura_Height

        'passa i dati ricevuti al controllo
        Me.FinestraAsset_internal = FinestraAssetOrigine
        Me.SIDOrganizzazione = SIDOrganizzazioneDaSfogliare
        Me.TipoRicercaCorrente_internal = TipoRicerca
        ' Guid is a value type, so an origin passed as Nothing arrives here as Guid.Empty.
        Me.SIDAreaDa = AreaDa
        Me.SIDSitoDa = SitoDa
        Me.SIDBuildingDa = BuildingDa
        Me.SIDPianoDa = PianoDa
        Me.SIDRoomDa = RoomDa
        Me.SIDPostazioneDa = PostazioneDa
        ' Passed unchanged to whichever transfer runs: a workstation for a room destination,
        ' hardware for a workstation destination.
        Me.SIDOggettoDaSpostareInterno = SIDObjectToMove

        'riempie lo sfoglia
        Me.OggettoSfogliaStruttura.ImpostaRicerca(TipoRicerca, NomeServer, NomeDataBase, ConnectionTimeOut, Me.SIDOrganizzazione)

        ' Modal. It returns when a transfer succeeds and closes the form, or when the user
        ' cancels.
        Me.ShowDialog()
    End Sub
#End Region

#Region "Form e controlli"
    '**************************************************************************************************************
    '*** Form.Load
    '**************************************************************************************************************
    ''' <summary>
    ''' Inizializza le variabili e gli oggetti sul form
    ''' </summary>
    ''' <param name="sender">Parametro standard degli oggetti VB</param>
    ''' <param name="e">Parametro standard degli oggetti VB</param>
    Private Sub FormTrasferimentiHardwareMultipliSfogliaStruttura_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        '******************************************************
        'Inserisce le stringhe nelle lingue supportate
        '******************************************************
        Call Me.GlobalizzaControlli()

        ' Enter and Esc are routed to the buttons of the embedded browser control, which must
        ' expose them.
        Me.AcceptButton = Me.OggettoSfogliaStruttura.ButtonOK
        Me.CancelButton = Me.OggettoSfogliaStruttura.ButtonAnnulla
    End Sub

    '''<summary>
    ''' Globalize pubblica i controlli del form secondo la lingua del Sistema Operativo
    ''' </summary>
    Public Sub GlobalizzaControlli()
        'Assegna titolo a form
        Me.Text = My.Resources.Cerca_destinazione

    End Sub

    '**************************************************************************************************************
    '*** Form.FormClosing
    '**************************************************************************************************************
    Private Sub FormTrasferimentiHardwareMultipliSfogliaStruttura_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Saved on every close, including cancel.
        Me.ChiaviRegistro_internal.FinestraSfogliaStruttura_Width = Me.Width
        Me.ChiaviRegistro_internal.FinestraSfogliaStruttura_Height = Me.Height
    End Sub

    '**************************************************************************************************************
    '*** sfoglia struttura load
    '**************************************************************************************************************
    Private Sub OggettoSfogliaStruttura_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles OggettoSfogliaStruttura.Load

    End Sub

    '**************************************************************************************************************
    '*** evento hardware selezionato
    '**************************************************************************************************************
    Private Sub OggettoSfogliaStruttura_Evento_OggettoHardwareSelezionato(ByVal SIDArea As System.Guid, ByVal SIDSito As System.Guid, ByVal SIDBuilding As System.Guid, ByVal SIDPiano As System.Guid, ByVal SIDRoom As System.Guid, ByVal SIDPostazione As System.Guid, ByVal SIDHardware As System.Guid) Handles OggettoSfogliaStruttura.Evento_OggettoHardwareSelezionato

    End Sub

    '**************************************************************************************************************
    '*** evento Postazione Selezionata
    '**************************************************************************************************************
    Private Sub OggettoSfogliaStruttura_Evento_PostazioneSelezionata(ByVal SIDAreaA As System.Guid, ByVal SIDSitoA As System.Guid, ByVal SIDBuildingA As System.Guid, ByVal SIDPianoA As System.Guid, ByVal SIDRoomA As System.Guid, ByVal SIDPostazioneA As System.Guid) Handles OggettoSfogliaStruttura.Evento_PostazioneSelezionata
        '******************************************************
        'se è stata indicata la postazione di arrivo
        '******************************************************
        'trasferisce l'hardware su cui è stato premuto il pulsante
        'apre il form contenente le causali
        Dim FormTrasferisci As New FormTrasferisciHardwareCausale
        ' The node is read when the destination is chosen, so it is whatever is selected in the
        ' Asset window at that moment.
        Dim NodoSelezionato As TreeNode = Me.FinestraAsset_internal.SelectedNode
        Dim DialogResult As DialogResult
        ' The local variable hides the form's DialogResult property. DialogResult.OK on the next
        ' line still resolves to the enum member through it.
        DialogResult = FormTrasferisci.ShowDialogConDati(Me.NomeServer_internal, Me.NomeDataBase_internal, Me.ConnectionTimeOut_internal, NodoSelezionato, Me.SIDOrganizzazione, Me.SIDAreaDa, Me.SIDSitoDa, Me.SIDBuildingDa, Me.SIDPianoDa, Me.SIDRoomDa, Me.SIDPostazioneDa, SIDAreaA, SIDSitoA, SIDBuildingA, SIDPianoA, SIDRoomA, SIDPostazioneA, Me.SIDOggettoDaSpostareInterno)
        ' On anything but OK the browser stays open so another destination can be picked.
        If DialogResult = DialogResult.OK Then
            'se l'utente ha cliccato  OK, aggiorna la form Asset
            Me.FinestraAsset_internal.MostraHardware(Me.NomeServer_internal, Me.NomeDataBase_internal, Me.SIDOrganizzazione, SIDAreaA, SIDSitoA, SIDBuildingA, SIDPianoA, SIDRoomA, SIDPostazioneA, Me.SIDOggettoDaSpostareInterno)
            Me.Close()
        End If
    End Sub

    '**************************************************************************************************************
    '*** evento Room Selezionata
    '**************************************************************************************************************
    Private Sub OggettoSfogliaStruttura_Evento_RoomSelezionata(ByVal SIDAreaA As System.Guid, ByVal SIDSitoA As System.Guid, ByVal SIDBuildingA As System.Guid, ByVal SIDPianoA As System.Guid, ByVal SIDRoomA As System.Guid) Handles OggettoSfogliaStruttura.Evento_RoomSelezionata
        '******************************************************
        'Prima di effettuare il trasferimento chiede conferma
        '******************************************************
        Dim Risposta As MsgBoxResult
        ' Replaced by the Asset window's selected node when the user confirms; otherwise unused.
        Dim NodoSelezionato As New TreeNode


        ' Answering No leaves the browser open with nothing moved.
        Risposta = MsgBox(My.Resources.Confermi_il_trasferimento_della_postazione, vbYesNo Or vbQuestion, My.Resources.Attenzione)
        If Risposta = vbYes Then
            'recupera il nodo selezionato dell'albero
            NodoSelezionato = Me.FinestraAsset_internal.SelectedNode
            ' Tag is read late-bound and must expose VersioneDataBase as a Version. From 3.5.0 on,
            ' the move goes through the reason dialog; earlier databases are moved directly.
            If NodoSelezionato.Tag.VersioneDataBase >= New Version(3, 5, 0) Then
                '******************************************************
                'crea il form che contiene la selezione della causale
                '******************************************************
                Dim FormCausale As New FormTrasferisciPostazioneCausale
                Dim DialogResult As System.Windows.Forms.DialogResult
                ' No workstation destination is passed: the selected workstation itself is what
                ' moves into the room.
                DialogResult = FormCausale.ShowDialogConDati(Me.NomeServer_internal, Me.NomeDataBase_internal, Me.ConnectionTimeOut_internal, NodoSelezionato, Me.SIDOrganizzazione, Me.SIDAreaDa, Me.SIDSitoDa, Me.SIDBuildingDa, Me.SIDPianoDa, Me.SIDRoomDa, SIDAreaA, SIDSitoA, SIDBuildingA, SIDPianoA, SIDRoomA, Me.SIDOggettoDaSpostareInterno)
                If DialogResult = DialogResult.OK Then
                    'se l'utente ha cliccato  OK, aggiorna la form Asset
                    Me.FinestraAsset_internal.MostraPostazione(Me.NomeServer_internal, Me.NomeDataBase_internal, Me.SIDOrganizzazione, SIDAreaA, SIDSitoA, SIDBuildingA, SIDPianoA, SIDRoomA, Me.SIDOggettoDaSpostareInterno)
                    Me.Close()
                End If
            Else
                '******************************************************
                'esegue il trasferimento della postazione 
                '******************************************************
                'invoca la stored procedure che esegue il retrieve dell’entità da spostare
                Call LogiXSP_internal.SPPostazioneSposta(Me.NomeServer_internal, Me.NomeDataBase_internal, False, Me.SIDOrganizzazione, Me.SIDAreaDa, Me.SIDSitoDa, Me.SIDBuildingDa, Me.SIDPianoDa, Me.SIDRoomDa, SIDAreaA, SIDSitoA, SIDBuildingA, SIDPianoA, SIDRoomA, Me.SIDOggettoDaSpostareInterno, "")
                If Not LogiXSP_internal.ErroreProcedura Then
                    ' The moved node is taken out of the tree before the Asset window is refreshed
                    ' at the destination.
                    NodoSelezionato.Remove()
                    'se l'utente ha cliccato  OK, aggiorna la form Asset
                    Me.FinestraAsset_internal.MostraPostazione(Me.NomeServer_internal, Me.NomeDataBase_internal, Me.SIDOrganizzazione, SIDAreaA, SIDSitoA, SIDBuildingA, SIDPianoA, SIDRoomA, Me.SIDOggettoDaSpostareInterno)
                    Me.Close()
                Else
                    ' On failure nothing is removed and the browser stays open.
                    MsgBox(Me.LogiXSP_internal.DescrizioneErrore, vbCritical, My.Resources.Attenzione)
                End If
            End If 'versione database
        End If 'conferma utente
    End Sub

    '**************************************************************************************************************
    '*** Form.Resize
    '**************************************************************************************************************
    Private Sub FormTrasferimentiSfogliaStruttura_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Me.OggettoSfogliaStruttura.Dock = DockStyle.Fill
    End Sub

#End Region

End Class
