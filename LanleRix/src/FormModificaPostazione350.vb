Imports System.IO
Imports LanleRix.ModuliComuni
Imports LanleRix.Forms
Imports LanleRix.StoredProcedures
Imports LanleRix.DBM
Imports LanleRix.My.Resources
Imports LanleRix.ConfigurazioneConnettore

''' <summary>
''' This modal dialog edits one existing workstation. Moving to the previous or next workstation is
''' possible only when the caller passes its list window.
''' </summary>
Public Class FormModificaPostazione350
    ' *******************************************************************************
    ' Finestra di modifica delle postazioni nel database di LanleRix effettuata tramite
    ' l'utilizzo del controllo ControlloPostazione350 utilizzato anche per l'inserimento.
    ' Funzionamento modale e sola modifica di postazioni pre-esistenti.
    ' *******************************************************************************

    ' Oggetti e variabili di classe che devono essere localizzate
    Private ValoreRitorno_internal As Boolean = False            ' Valore ritornato da questa maschera
    Private SwControlloInizializzato_internal As Boolean = False ' Variabile di controllo interna
    Private NomeServer_internal As String = ""                   ' Nome del server SQL
    Private NomeDataBase_internal As String = ""                 ' Nome del database LanleRix in uso
    Private ConnectionTimeOut_internal As Short = 0              ' Global connection time-out
    Private LogiXSP_internal As SP                               ' Stored Procedure interfaces
    Private ModuliComuni_internal As ModuliComuni.ModuliComuni   ' Routine utili e comuni da utilizzare
    Private SIDOrganizzazione_internal As Guid                   ' SID dell'organizzazione
    Private SIDArea_internal As Guid                             ' SID dell'area in cui è contenuta la postazione
    Private SIDSito_internal As Guid                             ' SID del sito in cui è contenuta la postazione
    Private SIDBuilding_internal As Guid                         ' SID del building in cui è contenuta la postazione
    Private SIDPiano_internal As Guid                            ' SID del piano in cui è contenuta la postazione
    Private SIDRoom_internal As Guid                             ' SID della stanza in cui è contenuta la postazione
    Private SIDPostazione_internal As Guid                       ' SID della postazione
    Private GrigliaPostazioni_internal As DataGridView           ' Riferimento alla griglia che contiene l'elenco dei postazioni
    Private FinestraElencoPostazioni350_internal As FormElencoPostazioniEreditato350     ' Riferimento alla finestra che aveva richiamato questa maschera
    Private SwValoriModificati_internal As Boolean = False       ' Segnala all'utente che qualche valore del controllo è stato modificato

    Private PuntatoreAsset_internal As LanleRix.Struttura.Asset        ' Riferimento al puntatore postazione nella struttura

    ' Funzione che prepara il controllo ControlloPostazione350 alla successiva chiamata
    Private Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short)

        ' Only the first call takes effect. Later calls with a different server, database or
        ' time-out leave the earlier values, SP and ModuliComuni in place.
        If SwControlloInizializzato_internal = True Then
            Exit Sub
        End If
        SwControlloInizializzato_internal = True
        NomeServer_internal = NomeServer
        NomeDataBase_internal = NomeDatabase
        ConnectionTimeOut_internal = ConnectionTimeOut
        LogiXSP_internal = New SP(ConnectionTimeOut)
        ModuliComuni_internal = New ModuliComuni.ModuliComuni(ConnectionTimeOut) ' Inizializza l'oggetto con Global Time Out
    End Sub
    ' Funzione che visualizza la maschera e nel frattempo carica i dati
    Friend Function ShowDialogConDati(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As Guid, ByVal SIDPostazione As Guid, ByRef Griglia As DataGridView, ByRef PuntatoreAsset As Struttura.Asset, ByRef FinestraChiamante As FormElencoPostazioniEreditato350) As Boolean
        Dim Errore As String = ""

        ' Setup iniziale delle proprietà del controllo
        Call InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut)

        SIDOrganizzazione_internal = SIDOrganizzazione
        SIDPostazione_internal = SIDPostazione

        GrigliaPostazioni_internal = Griglia    ' Riferimento alla griglia che gestisce l'elenco delle postazioni
        PuntatoreAsset_internal = PuntatoreAsset
        ' Without a caller window, the move buttons are hidden. Griglia must still have a selected
        ' row, because AbilitaDisabilitaBottoniSpostamento and ButtonOK read SelectedRows(0)
        ' either way.
        If FinestraChiamante Is Nothing = False Then    ' Se c'è la tabella posso gestire i passaggi da una postazione all'altra
            FinestraElencoPostazioni350_internal = FinestraChiamante
        Else
            ButtonIndietro.Visible = False
            ButtonAvanti.Visible = False
        End If

        ' Qui si conosce solo l'organizzazione e la postazione (direi anche sicuramente la postazione)
        If ModuliComuni_internal.LeggiPosizionePostazione(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, SIDPostazione_internal, SIDArea_internal, SIDSito_internal, SIDBuilding_internal, SIDPiano_internal, SIDRoom_internal, Errore) = True Then

            ' Carica dati sul controllo e dice quale vista mostare iniziarlmente
            OggettoProprietàPostazione350.CaricaDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, SIDArea_internal, SIDSito_internal, SIDBuilding_internal, SIDPiano_internal, SIDRoom_internal, SIDPostazione_internal)
            ' Visualizza la maschera di modifica a questo punto scarica le viste e quindi resetta tutto
            AbilitaDisabilitaBottoniSpostamento()
            ' The flag is cleared after CaricaDati, so any ValoriModificati raised while loading
            ' is discarded and the dialog opens with no pending changes.
            SwValoriModificati_internal = False
            Me.ShowDialog()
        Else
            ' If the position lookup fails, the dialog is never shown.
            MsgBox(Errore, MsgBoxStyle.Critical, Attenzione)
        End If
        ' This is True if any save succeeded while the dialog was open, including Applica followed
        ' by Annulla. It is False when the position lookup failed and the dialog was never shown.
        Return ValoreRitorno_internal
    End Function

    ' Funzione che verifica se ci sono valori in attesa di essere salvati
    Private Sub FormModificaPostazione350_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim RispostaDialog As MsgBoxResult

        ' Every close path passes through here, including ButtonOK after a save and ButtonAnnulla.
        ' The prompt appears only while the flag is set; ValoriSalvati and a confirmed move clear
        ' it.
        If SwValoriModificati_internal = True Then
            RispostaDialog = MsgBox(Alcuni_valori_sono_stati_modificati_Procedendo_le_modifiche_andranno_perdute_Vuoi_proseguire, MsgBoxStyle.YesNo + MsgBoxStyle.Exclamation, Attenzione)
            If RispostaDialog = MsgBoxResult.Yes Then
                ' Richiesta di chiusura confermata
                e.Cancel = False
            Else
                ' Richiesta di chiusura rifiutata
                e.Cancel = True
            End If
        Else
            ' Se non ci sono valori non salvati lascia proseguire tranquillamente
            e.Cancel = False
        End If
    End Sub

    ' Setup iniziale delle proprietà del controllo
    Private Sub FormProprietàPostazione350_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The tab order runs from the property control, then the action buttons, then navigation,
        ' then OK and Annulla. ButtonApplica keeps the index set in the designer resources.
        Dim ProssimoTabIndex As Integer = 0

        ' Globalizza i controlli della maschera
        Call GlobalizzaControlli()

        ' Rende così prezioso il controllo da essere "silent"
        OggettoProprietàPostazione350.TabIndex = ProssimoTabIndex
        ProssimoTabIndex = ProssimoTabIndex + 1
        ButtonHelp.TabIndex = ProssimoTabIndex
        ProssimoTabIndex = ProssimoTabIndex + 1
        ButtonSalva.TabIndex = ProssimoTabIndex
        ProssimoTabIndex = ProssimoTabIndex + 1
        ButtonInviaA.TabIndex = ProssimoTabIndex
        ProssimoTabIndex = ProssimoTabIndex + 1
        ButtonStampa.TabIndex = ProssimoTabIndex
        ProssimoTabIndex = ProssimoTabIndex + 1
        ButtonLogModifiche.TabIndex = ProssimoTabIndex
        ProssimoTabIndex = ProssimoTabIndex + 1
        ButtonTrova.TabIndex = ProssimoTabIndex
        ProssimoTabIndex = ProssimoTabIndex + 1
        ButtonIndietro.TabIndex = ProssimoTabIndex
        ProssimoTabIndex = ProssimoTabIndex + 1
        ButtonAvanti.TabIndex = ProssimoTabIndex
        ProssimoTabIndex = ProssimoTabIndex + 1
        ButtonOK.TabIndex = ProssimoTabIndex
        ProssimoTabIndex = ProssimoTabIndex + 1
        ButtonAnnulla.TabIndex = ProssimoTabIndex

        ' Trova il focus iniziale all'interno del controllo
        OggettoProprietàPostazione350.Focus()
    End Sub

    ' Routine che viene chiamata una volta che la maschera è finita si setup iniziale. Si occupa di 
    ' caricare i dati all'interno del controllo
    Private Sub FormSchedaPostazione350_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Shown runs after Load, whose GlobalizzaControlli set the bare title. The description is
        ' available because CaricaDati ran before ShowDialog.
        Me.Text = Proprietà_postazione & " " & OggettoProprietàPostazione350.DescrizionePostazione
        OggettoProprietàPostazione350.SetFocusIniziale()
    End Sub

    ' Routine che globalizza le label della maschera
    Public Sub GlobalizzaControlli()

        Me.Text = Proprietà_postazione
        ButtonOK.Text = OK
        ButtonAnnulla.Text = Annulla
        ButtonApplica.Text = Applica
    End Sub

    ' Routine che attiva l'help on-line da file .chm
    Private Sub ButtonHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click
        Dim GestioneHelp As New Help35
        ' The topic shown is the workstation properties page of the help file given by Help35.
        Call ModuliComuni_internal.ShowHelp(Me, GestioneHelp.HelpFile, HelpNavigator.Topic, GestioneHelp.TPAssetSchedePostazioneProprietà)
    End Sub

    ' Routine che permette di salvare il contenuto del controllo su un file XML
    Private Sub ButtonSalva_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonSalva.Click

        ' The export uses the SIDs held by the control, so it follows the workstation currently
        ' shown after navigation.
        ModuliComuni_internal.SalvaOggettoPostazioneXML(NomeServer_internal, NomeDataBase_internal, OggettoProprietàPostazione350.SIDOrganizzazione, OggettoProprietàPostazione350.SIDPostazione)
    End Sub

    ' Routine che invia il contenuto della postazione come allegato di posta 
    Private Sub ButtonInviaA_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonInviaA.Click
        Dim OutApp As Object
        Dim OutMail As Object
        Dim NomeFile As String = ""

        ' This check runs before the attachment file is written, so nothing is produced on disk
        ' when running elevated.
        If ModuliComuni_internal.IsAdministrator() = True Then
            MsgBox(Impossibile_aprire_Outlook_quando_LanleRix_Console_è_in_esecuzione_con_privilegi_amministrativi, MsgBoxStyle.Exclamation, Attenzione)
            Exit Sub
        End If

        ' Prepara il file da allegare con il nome della postazione obligatoriamente tradotto in stringa
        NomeFile = ModuliComuni_internal.SalvaOggettoPostazioneXMLPerAllegatoMail(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione_internal, SIDPostazione_internal, OggettoProprietàPostazione350.DescrizionePostazione)

        ' Prova a lanciare Outlook
        Try
            ' Outlook is reached by late-bound COM. If it is missing or fails to start, the error
            ' lands in the Catch below.
            OutApp = CreateObject("Outlook.application")
            Dim outlookVersion As Short = CShort(Val(OutApp.GetNameSpace("MAPI").Application.Version))
            ' 0 is the Outlook mail item type.
            OutMail = OutApp.createitem(0)

            OutMail.Subject = Invio_postazione & ": " & OggettoProprietàPostazione350.DescrizionePostazione

            ' The 1 is for olByValue
            OutMail.Attachments.Add(NomeFile, 1)

            ' Display opens the message for the user to review and send; nothing is sent from
            ' here.
            OutMail.Display()
        Catch ex As Exception
            MsgBox(Impossibile_spedire_l_allegato_per_posta_Il_sistema_ha_risposto_con_il_messaggio & " " & ex.Message, MsgBoxStyle.Critical, Attenzione)
        End Try
    End Sub

    ' Routine che permette di stampare il contenuto del controllo su carta
    Private Sub ButtonStampa_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonStampa.Click
        OggettoProprietàPostazione350.StampaSchedaPostazione()
    End Sub

    ' Routine che mostra l'elenco delle modifiche per l'asset corrente selezionato
    Private Sub ButtonLogModifiche_Click(sender As Object, e As EventArgs) Handles ButtonLogModifiche.Click

        ' The wait cursor covers the loading of the change list.
        Me.Cursor = Cursors.WaitCursor
        OggettoProprietàPostazione350.MostraElencoModifiche()
        Me.Cursor = Cursors.Default
    End Sub

    ' Routine che richiama l'SP per trovare un particolare asset nello schema ad albero. Per 
    ' funzionare deve essere già stato aperto lo schema 
    Private Sub ButtonTrova_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonTrova.Click
        Dim Nodo As TreeNode
        Dim Trovata As Boolean = False
        Dim EccezioneNodo As Exception

        ' Nodes(0) throws when the tree has no nodes. The exception is the test for "no connection
        ' open", which leaves Nodo as Nothing.
        Try
            Nodo = PuntatoreAsset_internal.Albero.Nodes(0)
        Catch EccezioneNodo
            Nodo = Nothing
        End Try

        ' Prima di cercare nella struttura mostra se non è già mostrata
        If ModuloInizio.FinestraMDIMain_global.ToolStripButtonStruttura.Checked = False Then
            ModuloInizio.FinestraMDIMain_global.MostraStrutturaRichiestaDaFinestraMDIClient()
        End If
        PuntatoreAsset_internal.Focus()
        If Nodo Is Nothing = True Then
            MsgBox(Nessuna_connessione_presente, MsgBoxStyle.Critical, Attenzione)
            Exit Sub
        End If
        ' The match on server and database ignores case. Nodo is reused as the loop variable, and
        ' Tag is read late-bound, so every root node's Tag must expose NomeServer and
        ' NomeDataBase.
        For Each Nodo In PuntatoreAsset_internal.Albero.Nodes
            If UCase(Nodo.Tag.NomeServer) = UCase(NomeServer_internal) And UCase(Nodo.Tag.NomeDataBase) = UCase(NomeDataBase_internal) Then
                Trovata = True
            End If
        Next
        If Trovata = True Then
            With OggettoProprietàPostazione350
                ' The SIDs come from the control rather than the form fields, so this finds
                ' whichever workstation is currently loaded.
                PuntatoreAsset_internal.MostraPostazione(NomeServer_internal, NomeDataBase_internal, .SIDOrganizzazione, .SIDArea, .SIDSito, .SIDBuilding, .SIDPiano, .SIDRoom, .SIDPostazione)
            End With
        Else
            MsgBox(Nessuna_connessione_al_server & " [" & NomeServer_internal & "] " & e_al_database & " [" & NomeDataBase_internal & "] " & è_stata_trovata_Impossibile_completare_l_operazione, MsgBoxStyle.Critical, Attenzione)
        End If
    End Sub

    ' Annulla la modalità di inserimento
    Private Sub ButtonAnnulla_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click
        Me.Close()
    End Sub

    ' Sposta l'esplorazione della tabella in avanti
    Private Sub ButtonAvanti_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonAvanti.Click
        Dim Confermato As Boolean
        Dim IndiceRigaCorrente As Integer
        Dim Errore As String = ""

        IndiceRigaCorrente = GrigliaPostazioni_internal.SelectedRows(0).Index

        ' The last row has index Rows.Count - 1. With 5 rows, index 4 allows no forward move, and
        ' the method ends up only refreshing the buttons.
        If IndiceRigaCorrente < (GrigliaPostazioni_internal.Rows.Count - 1) Then ' non siamo alla fine della griglia

            If SwValoriModificati_internal = True Then
                If MsgBox(Alcuni_valori_sono_stati_modificati_Procedendo_le_modifiche_andranno_perdute_Vuoi_proseguire, MsgBoxStyle.YesNo + MsgBoxStyle.Exclamation, Attenzione) = MsgBoxResult.Yes Then
                    Confermato = True
                    SwValoriModificati_internal = False
                    ' The pending changes were discarded, so there is nothing left for Applica to
                    ' save.
                    ButtonApplica.Enabled = False
                Else
                    Confermato = False
                End If
            Else
                Confermato = True
            End If

            ' Qui se l'utente ha modificato qualcosa già verificato se vuole proseguire
            If Confermato = True Then
                ' The new row is selected before the old one is cleared, so the grid never has
                ' zero selected rows in between. SelectedRows(0) here and in
                ' AbilitaDisabilitaBottoniSpostamento relies on a selected row existing.
                GrigliaPostazioni_internal.Rows(IndiceRigaCorrente + 1).Selected = True ' Seleziona la riga attuale
                GrigliaPostazioni_internal.Rows(IndiceRigaCorrente).Selected = False
                ' Every grid row's Tag must hold a PuntatoreOggettoPostazione. Any other type
                ' makes CType throw, and a Nothing Tag throws when gg is read.
                Dim gg As PuntatoreOggettoPostazione = CType(GrigliaPostazioni_internal.Rows(IndiceRigaCorrente + 1).Tag, PuntatoreOggettoPostazione)
                SIDOrganizzazione_internal = gg.SIDOrganizzazione
                SIDPostazione_internal = gg.SIDPostazione

                ' Qui si conosce già l'organizzazione e la postazione (direi anche sicuramente la postazione)
                If ModuliComuni_internal.LeggiPosizionePostazione(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, SIDPostazione_internal, SIDArea_internal, SIDSito_internal, SIDBuilding_internal, SIDPiano_internal, SIDRoom_internal, Errore) = True Then
                    ' Carica dati sul controllo
                    OggettoProprietàPostazione350.CaricaDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, SIDArea_internal, SIDSito_internal, SIDBuilding_internal, SIDPiano_internal, SIDRoom_internal, SIDPostazione_internal)
                    ' Shown runs only once, so the title is refreshed here for each newly loaded
                    ' workstation.
                    Me.Text = Proprietà_postazione & " " & OggettoProprietàPostazione350.DescrizionePostazione
                Else
                    ' Torna alla postazione ancora mostrata dal controllo
                    GrigliaPostazioni_internal.Rows(IndiceRigaCorrente).Selected = True
                    GrigliaPostazioni_internal.Rows(IndiceRigaCorrente + 1).Selected = False
                    RipristinaSIDDaControllo()
                    MsgBox(Errore, MsgBoxStyle.Critical, Attenzione)
                End If
            End If
        End If
        ' This runs even when the move was refused or impossible, so the button state always
        ' matches the selected row.
        AbilitaDisabilitaBottoniSpostamento()
    End Sub

    ' Sposta l'esplorazione della tabella indietro
    Private Sub ButtonIndietro_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonIndietro.Click
        Dim Confermato As Boolean
        Dim IndiceRigaCorrente As Integer
        Dim Errore As String = ""

        IndiceRigaCorrente = GrigliaPostazioni_internal.SelectedRows(0).Index

        ' Row 0 is the first row, so there is nothing before it.
        If IndiceRigaCorrente > 0 Then ' non siamo all'inizio della griglia

            If SwValoriModificati_internal = True Then
                If MsgBox(Alcuni_valori_sono_stati_modificati_Procedendo_le_modifiche_andranno_perdute_Vuoi_proseguire, MsgBoxStyle.YesNo + MsgBoxStyle.Exclamation, Attenzione) = MsgBoxResult.Yes Then
                    Confermato = True
                    SwValoriModificati_internal = False
                    ButtonApplica.Enabled = False
                Else
                    Confermato = False
                End If
            Else
                Confermato = True
            End If

            ' Qui se l'utente ha modificato qualcosa già verificato se vuole proseguire
            If Confermato = True Then
                GrigliaPostazioni_internal.Rows(IndiceRigaCorrente - 1).Selected = True ' Seleziona la riga attuale
                GrigliaPostazioni_internal.Rows(IndiceRigaCorrente).Selected = False
                Dim gg As PuntatoreOggettoPostazione = CType(GrigliaPostazioni_internal.Rows(IndiceRigaCorrente - 1).Tag, PuntatoreOggettoPostazione)
                SIDOrganizzazione_internal = gg.SIDOrganizzazione
                SIDPostazione_internal = gg.SIDPostazione

                ' Qui si conosce già l'organizzazion e la postazione (direi anche sicuramente la postazione)
                If ModuliComuni_internal.LeggiPosizionePostazione(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, SIDPostazione_internal, SIDArea_internal, SIDSito_internal, SIDBuilding_internal, SIDPiano_internal, SIDRoom_internal, Errore) = True Then

                    ' Carica dati sul controllo e dice quale vista mostare iniziarlmente
                    OggettoProprietàPostazione350.CaricaDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, SIDArea_internal, SIDSito_internal, SIDBuilding_internal, SIDPiano_internal, SIDRoom_internal, SIDPostazione_internal)
                    Me.Text = Proprietà_postazione & " " & OggettoProprietàPostazione350.DescrizionePostazione
                Else
                    ' Torna alla postazione ancora mostrata dal controllo
                    GrigliaPostazioni_internal.Rows(IndiceRigaCorrente).Selected = True
                    GrigliaPostazioni_internal.Rows(IndiceRigaCorrente - 1).Selected = False
                    RipristinaSIDDaControllo()
                    MsgBox(Errore, MsgBoxStyle.Critical, Attenzione)
                End If
            End If
        End If
        AbilitaDisabilitaBottoniSpostamento()
    End Sub

    ' Riallinea i SID della maschera a quelli della postazione caricata nel controllo
    Private Sub RipristinaSIDDaControllo()
        With OggettoProprietàPostazione350
            SIDOrganizzazione_internal = .SIDOrganizzazione
            SIDPostazione_internal = .SIDPostazione
            SIDArea_internal = .SIDArea
            SIDSito_internal = .SIDSito
            SIDBuilding_internal = .SIDBuilding
            SIDPiano_internal = .SIDPiano
            SIDRoom_internal = .SIDRoom
        End With
    End Sub

    ' Disabilita i bottoni per lo spostamento
    Private Sub DisabilitaBottoniSpostamento()

        ButtonAvanti.Enabled = False
        ButtonIndietro.Enabled = False
    End Sub

    ' Abilita i bottoni per lo spostamento o li disabilita a seconda della posizione nella 
    ' griglia
    Private Sub AbilitaDisabilitaBottoniSpostamento()
        ' Back is disabled on row 0 and forward on the last row. With a single row, both are
        ' disabled.
        Dim IndiceRecordCorrente As Integer = GrigliaPostazioni_internal.SelectedRows(0).Index
        ' Prima di attivare o meno il tasto back assicurati che non si sia al primo record
        If IndiceRecordCorrente <= 0 Then ' riga uno non mi posso spostare indietro
            ButtonIndietro.Enabled = False
        Else ' mi posso spostare indietro
            ButtonIndietro.Enabled = True
        End If

        If IndiceRecordCorrente >= (GrigliaPostazioni_internal.Rows.Count - 1) Then
            ButtonAvanti.Enabled = False
        Else
            ButtonAvanti.Enabled = True
        End If
    End Sub

    ' Routine che richiama la Stored Procedure che effettua l'inserimento se è stata fatta dopo che 
    ' il controllo ha segnalato che don ci sono errori nei valori inseriti sulla maschera
    Private Sub ButtonOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonOK.Click

        ' The dialog closes only when the control reports a successful save. On failure it stays
        ' open with the values intact.
        If OggettoProprietàPostazione350.SPPostazioneCreaOModifica() = True Then
            ValoreRitorno_internal = True
            If FinestraElencoPostazioni350_internal Is Nothing = False Then
                ' After navigation, the selected row is the workstation just saved, so this
                ' refreshes its row in the caller's list.
                FinestraElencoPostazioni350_internal.LeggiRigaTabellaPostazioni(GrigliaPostazioni_internal.SelectedRows(0).Index)
            End If
            Me.Close()
        End If
    End Sub

    ' Routine che salva i dati senza uscire dalla maschera
    Private Sub ButtonApplica_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonApplica.Click
        ' Saves without closing. ButtonApplica stays enabled on failure, so the user can retry.
        If OggettoProprietàPostazione350.SPPostazioneCreaOModifica() = True Then

            ' Ok inserimento resiuto positivo
            ValoreRitorno_internal = True
            ButtonApplica.Enabled = False
            If FinestraElencoPostazioni350_internal Is Nothing = False Then ' Se c'è la griglia posso gestire il passaggio da una postazione all'altra
                FinestraElencoPostazioni350_internal.LeggiRigaTabellaPostazioni(GrigliaPostazioni_internal.SelectedRows(0).Index)
            End If

        End If
    End Sub

    Private Sub OggettoProprietàPostazione350_Load(sender As Object, e As EventArgs)

    End Sub

    ''' <summary>
    ''' This locates the workstation whose SID the control raised, which can differ from the one
    ''' being edited. Its position is looked up under the current organization before it is shown in
    ''' the tree.
    ''' </summary>
    Private Sub OggettoProprietàPostazione350_RichiestaModificaPuntatorePostazione(SIDPostazione As Guid) Handles OggettoProprietàPostazione350.RichiestaModificaPuntatorePostazione
        Dim Nodo As TreeNode
        Dim Trovata As Boolean = False
        Dim SIDArea As New Guid
        Dim SIDSito As New Guid
        Dim SIDBuilding As New Guid
        Dim SIDPiano As New Guid
        Dim SIDRoom As New Guid
        Dim Errore As String = ""
        Dim EccezioneNodo As Exception

        Try
            Nodo = PuntatoreAsset_internal.Albero.Nodes(0)
        Catch EccezioneNodo
            Nodo = Nothing
        End Try

        ' Prima di cercare nella struttura mostra se non è già mostrata
        If ModuloInizio.FinestraMDIMain_global.ToolStripButtonStruttura.Checked = False Then
            ModuloInizio.FinestraMDIMain_global.MostraStrutturaRichiestaDaFinestraMDIClient()
        End If
        PuntatoreAsset_internal.Focus()
        If Nodo Is Nothing = True Then
            MsgBox(Nessuna_connessione_presente, MsgBoxStyle.Critical, Attenzione)
            Exit Sub
        End If
        For Each Nodo In PuntatoreAsset_internal.Albero.Nodes
            If UCase(Nodo.Tag.NomeServer) = UCase(NomeServer_internal) And UCase(Nodo.Tag.NomeDataBase) = UCase(NomeDataBase_internal) Then
                Trovata = True
            End If
        Next
        If Trovata = True Then
            If ModuliComuni_internal.LeggiPosizionePostazione(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, SIDPostazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, Errore) = True Then
                PuntatoreAsset_internal.MostraPostazione(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione_internal, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione)
            Else
                MsgBox(Errore, MsgBoxStyle.Critical, Attenzione)
            End If
        Else
            MsgBox(Nessuna_connessione_al_server & " [" & NomeServer_internal & "] " & e_al_database & " [" & NomeDataBase_internal & "] " & è_stata_trovata_Impossibile_completare_l_operazione, MsgBoxStyle.Critical, Attenzione)
        End If
    End Sub

    ''' <summary>
    ''' The title is refreshed because the save may have changed the description.
    ''' </summary>
    Private Sub OggettoProprietàPostazione350_ValoriSalvati() Handles OggettoProprietàPostazione350.ValoriSalvati
        SwValoriModificati_internal = False
        ButtonApplica.Enabled = False
        Me.Text = Proprietà_postazione & " " & OggettoProprietàPostazione350.DescrizionePostazione
    End Sub

    ''' <summary>
    ''' Any change enables Applica and arms the warning on close and on moving to another row.
    ''' </summary>
    Private Sub OggettoProprietàPostazione350_ValoriModificati() Handles OggettoProprietàPostazione350.ValoriModificati
        SwValoriModificati_internal = True
        ButtonApplica.Enabled = True
    End Sub

    Private Sub OggettoProprietàPostazione350_Load_1(sender As Object, e As EventArgs) Handles OggettoProprietàPostazione350.Load

    End Sub

End Class
