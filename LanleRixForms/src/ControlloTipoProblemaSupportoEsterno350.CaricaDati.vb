Imports LanleRix.ModuliComuni
Imports LanleRix.StoredProcedures
Partial Public Class ControlloTipoProblemaSupportoEsterno350
Inherits _ControlloTipoProblemaGenerico350

    Public Sub CaricaDati(ByVal TipoAzione As TipoAzioneControllo, ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoProblema1 As Guid, ByVal SIDTipoProblema2 As Guid, ByVal SIDTipoProblema3 As Guid,
                                    ByVal SwUtilizzabileSenzaFornitoreEContrattoEreditato As Boolean, ByVal SwUtilizzabileSenzaFornitoreEContratto As Boolean, ByVal SwUtilizzabileConFornitoreEContrattoEreditato As Boolean, ByVal SwUtilizzabileConFornitoreEContratto As Boolean,
                                    ByVal SwAutorizzaFornitoreEContrattoPredefinitiSuOggettoEreditato As Boolean, ByVal SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto As Boolean, ByVal SwSelezionaFornitoreEContrattoPredefinitiSuOggettoPerAperturaChiamata As Boolean,
                                    ByVal SIDFornitoreSupportoPredefinitoAperturaChiamata As Guid, ByVal SIDContrattoPredefinitoAperturaChiamata As Guid, ByVal SIDPrioritàPredefinitoAperturaChiamata As Guid, ByVal SIDCoperturaPredefinitoAperturaChiamata As Guid)

        ' The branches below test TipoAzioneControllo_inherited and, through
        ' ControllaStatoCheckbox, SIDTipoProblema3_inherited, rather than the arguments, so this
        ' call stays first.
        Call InizializzaControllo(TipoAzione, NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3)

        'Dati caricati
        SwDatiCaricati_inherited = True

        'Memorizzo i dati relativi ai valori ereditati
        Me.SwUtilizzabileSenzaFornitoreEContrattoEreditato = SwUtilizzabileSenzaFornitoreEContrattoEreditato
        ' ControllaStatoCheckbox reads these _internal copies, so they must be stored before it
        ' runs.
        Me.SwUtilizzabileConFornitoreEContrattoEreditato = SwUtilizzabileConFornitoreEContrattoEreditato
        Me.SwAutorizzaFornitoreEContrattoPredefinitiSuOggettoEreditato = SwAutorizzaFornitoreEContrattoPredefinitiSuOggettoEreditato

        SwControlloInCaricamento_internal = True
        Select Case TipoAzioneControllo_inherited
            Case TipoAzioneControllo.CREA_LIVELLO_1, TipoAzioneControllo.CREA_LIVELLO_2, TipoAzioneControllo.CREA_LIVELLO_3
                'Pagina di creazione di un nuovo tipo di problema
                'Imposto "utilizzabile senza fornitore e contratto" a true (valore predefinito) e abilito la modifica del valore da parte dell'utente.
                Me.CheckBoxUtilizzabileSenzaFornitoreEContratto.Enabled = True
                ' The creation defaults are provisional. ControllaStatoCheckbox later unchecks and
                ' disables any box whose inherited value is False.
                Me.CheckBoxUtilizzabileSenzaFornitoreEContratto.Checked = True
                'Imposto "utilizzabile con fornitore e contratto" a true (valore predefinito) e abilito la modifica del valore da parte dell'utente.
                Me.CheckBoxUtilizzabileConFornitoreEContratto.Enabled = True
                Me.CheckBoxUtilizzabileConFornitoreEContratto.Checked = True
                'Imposto "autorizza fornitore e contratto predefiniti su oggetto di IT" a true (valore predefinito) e abilito la modifica del valore da parte dell'utente.
                Me.CheckBoxAutorizzaFornitoreEContrattoPredefinitiSuOggetto.Enabled = True
                Me.CheckBoxAutorizzaFornitoreEContrattoPredefinitiSuOggetto.Checked = True
                '
                ' Inserisco i soli nodi radice vuoti.
                '
                Call InserisciNodiInizialiVuotiPerCreazioneNuovoTipoProblema()
            ' Modify mode takes the stored flags as passed, and the same inherited override
            ' applies afterwards. The tree is enabled here, whereas creation leaves it disabled.
            Case TipoAzioneControllo.MODIFICA_LIVELLO_1, TipoAzioneControllo.MODIFICA_LIVELLO_2, TipoAzioneControllo.MODIFICA_LIVELLO_3
                'Pagina di modifica di un tipo di problema esistente
                'Abilito "fornitori e contratti autorizzati"
                Me.TreeViewFornitoriContrattiAutorizzati.Enabled = True
                'Metto i valori predefiniti
                Me.CheckBoxUtilizzabileSenzaFornitoreEContratto.Checked = SwUtilizzabileSenzaFornitoreEContratto
                Me.CheckBoxUtilizzabileConFornitoreEContratto.Checked = SwUtilizzabileConFornitoreEContratto
                Me.CheckBoxAutorizzaFornitoreEContrattoPredefinitiSuOggetto.Checked = SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto

        End Select

        ' Only level 3, in create or modify, gets a working default-assignment selector. Levels 1
        ' and 2 load it DISABLED, with an empty server and database, a zero timeout and GUID_NULLO
        ' for every identifier.
        If TipoAzioneControllo_inherited = TipoAzioneControllo.CREA_LIVELLO_3 Or TipoAzioneControllo_inherited = TipoAzioneControllo.MODIFICA_LIVELLO_3 Then
            ' The stored flag picks the automatic radio when True and the manual one when False.
            ' ControllaStatoCheckbox may still uncheck the automatic radio if the authorize
            ' checkbox ends up disabled or unchecked.
            If SwSelezionaFornitoreEContrattoPredefinitiSuOggettoPerAperturaChiamata = True Then
                Me.RadioButtonUsaFornitoreEContrattoPredefinitiSuOggettoPerAperturaChiamata.Checked = True
            Else
                Me.RadioButtonUsaFornitoreEContrattoSelezionatiPerAperturaChiamata.Checked = True
            End If
            'abilito il controllo per la scelta del fornitore e contratto di supporto in assegnazione iniziale, caricando anche i dati
            Me.ControlloSelezioneFornitoreEContrattoPredefiniti.CaricaDatiConTipoProblema(TipoConfigurazioneControllo.ENABLED, True, True, True,
                                                                                          False, NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3,
                                                                                          SIDFornitoreSupportoPredefinitoAperturaChiamata, SIDContrattoPredefinitoAperturaChiamata, SIDPrioritàPredefinitoAperturaChiamata, SIDCoperturaPredefinitoAperturaChiamata)
            'renderizzo subito il controllo 
            Me.ControlloSelezioneFornitoreEContrattoPredefiniti.Renderizza()
        Else
            'disabilito il controllo per la scelta del fornitore e contratto di supporto in assegnazione iniziale, lasciandolo svuotato
            Me.ControlloSelezioneFornitoreEContrattoPredefiniti.CaricaDatiConTipoProblema(TipoConfigurazioneControllo.DISABLED, False, True, True,
                                                                                           False, "", "", 0, ModuloFunzioni.GUID_NULLO, ModuloFunzioni.GUID_NULLO, ModuloFunzioni.GUID_NULLO, ModuloFunzioni.GUID_NULLO,
                                                                                           ModuloFunzioni.GUID_NULLO, ModuloFunzioni.GUID_NULLO, ModuloFunzioni.GUID_NULLO, ModuloFunzioni.GUID_NULLO)
        End If

        ' This must run after every Checked value above is set. A False inherited value overrides
        ' both the creation defaults and the passed values by unchecking and disabling the box. It
        ' also sets Enabled on ControlloSelezioneFornitoreEContrattoPredefiniti, which is loaded
        ' just before.
        Call ControllaStatoCheckbox()

        'Renderizzo il controllo se necessario
        If SwControlloDaRenderizzare_inherited = True Then
            ' Rendering waits unless SwControlloDaRenderizzare_inherited is set.
            ' RenderizzaControllo can also be called later, and it loads the tree only once.
            Call RenderizzaControllo()
        End If


    End Sub

    ''' <summary>
    ''' The texts come from My.Resources, so they follow the current UI culture.
    ''' </summary>
    Private Sub GlobalizzaControlli()
        CheckBoxUtilizzabileSenzaFornitoreEContratto.Text = My.Resources.Utilizzabile_senza_fornitore_e_contratto
        CheckBoxUtilizzabileConFornitoreEContratto.Text = My.Resources.Utilizzabile_con_fornitore_e_contratto
        CheckBoxAutorizzaFornitoreEContrattoPredefinitiSuOggetto.Text = My.Resources.Autorizza_il_fornitore_ed_il_contratto_definiti_sull_oggetto
        LabelFornitoriEContrattiAutorizzati.Text = My.Resources.Elenco_dei_fornitori_e_dei_contratti_autorizzati
        GroupBoxAssegnazioneIniziale.Text = My.Resources.Assegnazione_iniziale_del_ticket
        RadioButtonUsaFornitoreEContrattoPredefinitiSuOggettoPerAperturaChiamata.Text = My.Resources.Usa_il_fornitore_di_supporto_e_il_contratto_predefiniti_per_l_oggetto_all_apertura_del_ticket
        RadioButtonUsaFornitoreEContrattoSelezionatiPerAperturaChiamata.Text = My.Resources.Usa_il_fornitore_di_supporto_e_il_contratto_seguenti_all_apertura_del_ticket
        ContextMenuStripFornitoriContrattiAggiungi.Text = My.Resources.Aggiungi
        ContextMenuStripFornitoriContrattiRimuovi.Text = My.Resources.Rimuovi
        ContextMenuStripFornitoriContrattiAggiorna.Text = My.Resources.Aggiorna
    End Sub

    ''' <summary>
    ''' This can be called more than once. The tree is loaded only on the first call after
    ''' CaricaDati, guarded by SwControlloRenderizzato_inherited. Before CaricaDati it only shows
    ''' LabelControlloNonInizializzato.
    ''' </summary>
    Public Overrides Sub RenderizzaControllo()

        'Effettuo il rendering base del controllo
        Call MyBase.RenderizzaControllo()

        ' This is raised after the base rendering and lowered at the end, so it covers only the
        ' tree load below.
        SwControlloInCaricamento_internal = True

        'Controllo se i dati sono stati caricati
        If SwDatiCaricati_inherited = False Then
            'Dati non caricati, visualizzo messaggio
            Me.LabelControlloNonInizializzato.Visible = True
        Else
            'Dati caricati, procedo con il rendering completo del controllo
            Me.LabelControlloNonInizializzato.Visible = False

            'Renderizzo il controllo solamente se esso non è già renderizzato
            If SwControlloRenderizzato_inherited = False Then
                'Setto la variabile che indica il rendering del controllo
                SwControlloRenderizzato_inherited = True
                'Messaggio di debug
                If SwDebug = True Then MsgBox("Render! " + Me.Name, MsgBoxStyle.OkOnly)

                'Effettuo il caricameno dei dati, a seconda del tipo di problema
                Select Case TipoAzioneControllo_inherited
                    ' Only the modify modes read authorized suppliers here. The creation modes
                    ' already hold the empty root nodes built by
                    ' InserisciNodiInizialiVuotiPerCreazioneNuovoTipoProblema in CaricaDati.
                    Case TipoAzioneControllo.MODIFICA_LIVELLO_1 : Call CaricaTipiProblema1FornitoriAutorizzati_NodoRadice()
                    Case TipoAzioneControllo.MODIFICA_LIVELLO_2 : Call CaricaTipiProblema2FornitoriAutorizzati_NodoRadice()
                    Case TipoAzioneControllo.MODIFICA_LIVELLO_3 : Call CaricaTipiProblema3FornitoriAutorizzati_NodoRadice()
                End Select

            End If

        End If

        SwControlloInCaricamento_internal = False

    End Sub

    ''' <summary>
    ''' This brings the checkbox, tree, radio and selector states into line with the inherited
    ''' flags. A flag whose inherited value is False is forced False and locked, and its "not
    ''' inherited" icon is shown. The authorize checkbox is editable only while "usable with
    ''' supplier and contract" is both enabled and checked.
    ''' </summary>
    Private Sub ControllaStatoCheckbox()

        ' This stays raised for the whole method, so every Checked and Enabled change below
        ' happens while it is True.
        SwControlloInCaricamento_internal = True

        ' modifico lo stato dei checkbox in base ai valori eraditati 

        If Me.SwUtilizzabileSenzaFornitoreEContrattoEreditato = False Then
            'Visualizzo l'icona che indica che il valore è stato ereditato/non ereditato
            Me.PictureBoxUtilizzabileSenzaFornitoreNonEreditato.Visible = True
            'Disabilito la modifica del controllo
            Me.CheckBoxUtilizzabileSenzaFornitoreEContratto.Enabled = False
            Me.CheckBoxUtilizzabileSenzaFornitoreEContratto.Checked = False
        Else
            'Visualizzo l'icona che indica che il valore è stato ereditato/non ereditato
            Me.PictureBoxUtilizzabileSenzaFornitoreNonEreditato.Visible = False
            'Abilito la modifica del controllo
            Me.CheckBoxUtilizzabileSenzaFornitoreEContratto.Enabled = True
        End If

        ' Locking this box to False also locks the authorize checkbox further down, because that
        ' one needs this box enabled and checked.
        If Me.SwUtilizzabileConFornitoreEContrattoEreditato = False Then
            'Visualizzo l'icona che indica che il valore è stato ereditato/non ereditato
            Me.PictureBoxUtilizzabileConFornitoreNonEreditato.Visible = True
            'Disabilito la modifica del controllo
            Me.CheckBoxUtilizzabileConFornitoreEContratto.Enabled = False
            Me.CheckBoxUtilizzabileConFornitoreEContratto.Checked = False
        Else
            'Visualizzo l'icona che indica che il valore è stato ereditato/non ereditato
            Me.PictureBoxUtilizzabileConFornitoreNonEreditato.Visible = False
            'Abilito la modifica del controllo
            Me.CheckBoxUtilizzabileConFornitoreEContratto.Enabled = True
        End If

        'verifico il valore ereditato di Autorizza Fornitore e Contratto predefiniti su Oggetto 
        If Me.SwAutorizzaFornitoreEContrattoPredefinitiSuOggettoEreditato = False Then
            'Visualizzo l'icona che indica che il valore è stato ereditato/non ereditato
            Me.PictureBoxAutorizzaFornitorePredefinitoSuOggettoNonEreditato.Visible = True
            'Disabilito la modifica del controllo
            Me.CheckBoxAutorizzaFornitoreEContrattoPredefinitiSuOggetto.Enabled = False
            ' This is the only place in the method where the authorize box is forced unchecked.
            ' The Else branch below only disables it and leaves Checked as it was, so a locked box
            ' can stay checked. That is why the radio rules further down test Enabled together
            ' with Checked.
            Me.CheckBoxAutorizzaFornitoreEContrattoPredefinitiSuOggetto.Checked = False
        Else
            'Visualizzo l'icona che indica che il valore è stato ereditato/non ereditato
            Me.PictureBoxAutorizzaFornitorePredefinitoSuOggettoNonEreditato.Visible = False
            'Setto il checkbox "autorizza fornitore e contratto predefiniti su oggetto di IT" in base al valore della checkbox "utilizzabile con questo fornitore e contratto"
            If Me.CheckBoxUtilizzabileConFornitoreEContratto.Enabled And Me.CheckBoxUtilizzabileConFornitoreEContratto.Checked Then
                'Abilito la modifica del controllo
                Me.CheckBoxAutorizzaFornitoreEContrattoPredefinitiSuOggetto.Enabled = True
            Else
                'Disabilito la modifica del controllo. il valore non viene settato 
                '(questo perchè se "utilizzabile con questo fornitore e contratto" è false, il valore è false obbligatoriamente. se il valore è true posso decidere di autorizzare il fornitore e contratto su oggetto. se è false... non è possibile)
                Me.CheckBoxAutorizzaFornitoreEContrattoPredefinitiSuOggetto.Enabled = False
            End If

        End If

        ' The rest of this method sets up the initial assignment area from the checkbox states
        ' fixed above, so it must stay after them. Creation at levels 1 and 2 only disables the
        ' group box. Creation at level 3 and the Else branch, which covers the MODIFICA values,
        ' follow the same rules. With "usable with supplier and contract" unchecked, the authorize
        ' checkbox, the tree and the group box are all disabled. Otherwise the automatic radio is
        ' enabled only while the authorize checkbox is both enabled and checked, and is unchecked
        ' when it is not. The manual radio is checked whenever it is enabled and the automatic one
        ' is not checked. The selection control is enabled only while the manual radio is checked.
        ' The Else branch also disables the whole group box when SIDTipoProblema3_inherited is
        ' GUID_NULLO, before it looks at any checkbox.
        If TipoAzioneControllo_inherited = TipoAzioneControllo.CREA_LIVELLO_1 Or TipoAzioneControllo_inherited = TipoAzioneControllo.CREA_LIVELLO_2 Then
            'disabilito il gruppo box assegnazione iniziale ticket
            Me.GroupBoxAssegnazioneIniziale.Enabled = False
        ElseIf TipoAzioneControllo_inherited = TipoAzioneControllo.CREA_LIVELLO_3 Then
            'se sto creando il nuovo tipo problema 3, se "utilizzabile con fornitore e contratto" è false, devo disabilitare tutto
            If Me.CheckBoxUtilizzabileConFornitoreEContratto.Checked = False Then
                'disabilito la modifica del controllo valore ereditato pocihé le condizioni per abilitarlo non sono verificate
                Me.CheckBoxAutorizzaFornitoreEContrattoPredefinitiSuOggetto.Enabled = False
                'disabilito il nodo radice poiché non possono essere aggiunti fornitori autorizzati 
                Me.TreeViewFornitoriContrattiAutorizzati.Enabled = False
                'disabilito il gruppo box assegnazione iniziale ticket
                Me.GroupBoxAssegnazioneIniziale.Enabled = False
            Else 'utilizzabile con fornitore e contratto è true 
                'abilito il gruppo box assegnazione iniziale ticket
                Me.GroupBoxAssegnazioneIniziale.Enabled = True
                'se posso modificare il valore ereditato e questo è selezionato allora auto abilito l'utente all'asseganzione diretta su tutte le richieste create
                If Me.CheckBoxAutorizzaFornitoreEContrattoPredefinitiSuOggetto.Enabled And Me.CheckBoxAutorizzaFornitoreEContrattoPredefinitiSuOggetto.Checked Then
                    'abilito la radio
                    Me.RadioButtonUsaFornitoreEContrattoPredefinitiSuOggettoPerAperturaChiamata.Enabled = True
                Else
                    'disabilito la radio poiché non sono verificate le condizioni per assegnare fornitore e contratto predeninti su tutte le richieste
                    Me.RadioButtonUsaFornitoreEContrattoPredefinitiSuOggettoPerAperturaChiamata.Enabled = False
                    'deseleziono la radio
                    Me.RadioButtonUsaFornitoreEContrattoPredefinitiSuOggettoPerAperturaChiamata.Checked = False
                End If
                'verifico se la radio per l'assegnazione manuale è disabilitata
                If Me.RadioButtonUsaFornitoreEContrattoSelezionatiPerAperturaChiamata.Enabled = False Then
                    'deseleziono la radio
                    Me.RadioButtonUsaFornitoreEContrattoSelezionatiPerAperturaChiamata.Checked = False
                Else 'la radio per l'assegnazione manuale è abilitata
                    'controllo che la radio per l'assegnazione automatica non sia visibile checkata e che assegnazione manuale non sia checkata allora checko assegnazione manuale 
                    If Me.RadioButtonUsaFornitoreEContrattoPredefinitiSuOggettoPerAperturaChiamata.Checked = False Then Me.RadioButtonUsaFornitoreEContrattoSelezionatiPerAperturaChiamata.Checked = True
                End If
                'controllo che la radio per l'assegnazione manuale e automatica siano abilitate e contemporaneamente non checkate
                If RadioButtonUsaFornitoreEContrattoPredefinitiSuOggettoPerAperturaChiamata.Enabled = True And RadioButtonUsaFornitoreEContrattoPredefinitiSuOggettoPerAperturaChiamata.Checked = False And RadioButtonUsaFornitoreEContrattoSelezionatiPerAperturaChiamata.Enabled = True And RadioButtonUsaFornitoreEContrattoSelezionatiPerAperturaChiamata.Checked = False Then
                    'allora checko la radio manuale
                    Me.RadioButtonUsaFornitoreEContrattoSelezionatiPerAperturaChiamata.Checked = True
                End If
                'controllo se la radio assegnazione manuale è checkata perchè devo su quella
                If Me.RadioButtonUsaFornitoreEContrattoSelezionatiPerAperturaChiamata.Checked = True Then
                    'abilito il cotrollo per la seconda assegnazione
                    Me.ControlloSelezioneFornitoreEContrattoPredefiniti.Enabled = True
                Else
                    'se non è checkata vuol dire che l'assegnazione è automatica e non devo abilitare la seconda
                    Me.ControlloSelezioneFornitoreEContrattoPredefiniti.Enabled = False
                End If
            End If 'utilizzabile con fornitore e contratto è true e check 
        Else
            'negli altri casi abilito i controlli base
            'Abilito la gestione dei fornitori e dei contratti autorizzati
            Me.TreeViewFornitoriContrattiAutorizzati.Enabled = True
            'controllo il valore di autorizza fornitore e contratto predefiniti su oggetto
            If SIDTipoProblema3_inherited = ModuloFunzioni.GUID_NULLO Then
                'se il guid del tipo problema è nullo allora non posso selezionare il fornitore terzo predefinito poiché non posso cliccare il contratto sull'albero (è come non avere nulla)
                Me.GroupBoxAssegnazioneIniziale.Enabled = False
            Else 'tipo problema 3 non è nullo
                'abilito la scelta del fornitore predefinito
                'controllo che utilizzabile con fornitore e contratto sia anche checkato altrimenti non ha su senso
                If Me.CheckBoxUtilizzabileConFornitoreEContratto.Checked = False Then
                    'disabilito la modifica del controllo valore ereditato pocihé le condizioni per abilitarlo non sono verificate
                    Me.CheckBoxAutorizzaFornitoreEContrattoPredefinitiSuOggetto.Enabled = False
                    'disabilito il nodo radice poiché non possono essere aggiunti fornitori autorizzati 
                    Me.TreeViewFornitoriContrattiAutorizzati.Enabled = False
                    'disabilito il gruppo box assegnazione iniziale ticket
                    Me.GroupBoxAssegnazioneIniziale.Enabled = False
                Else
                    'abilito il gruppo box assegnazione iniziale ticket
                    Me.GroupBoxAssegnazioneIniziale.Enabled = True
                    'se posso modificare il valore ereditato e questo è selezionato allora auto abilito l'utente all'asseganzione diretta su tutte le richieste create
                    If Me.CheckBoxAutorizzaFornitoreEContrattoPredefinitiSuOggetto.Enabled = True And Me.CheckBoxAutorizzaFornitoreEContrattoPredefinitiSuOggetto.Checked = True Then
                        'abilito la radio
                        Me.RadioButtonUsaFornitoreEContrattoPredefinitiSuOggettoPerAperturaChiamata.Enabled = True
                    Else
                        'disabilito la radio poiché non sono verificate le condizioni per assegnare fornitore e contratto predeninti su tutte le richieste
                        Me.RadioButtonUsaFornitoreEContrattoPredefinitiSuOggettoPerAperturaChiamata.Enabled = False
                        'deseleziono la radio
                        Me.RadioButtonUsaFornitoreEContrattoPredefinitiSuOggettoPerAperturaChiamata.Checked = False
                    End If
                    'verifico se la radio per l'assegnazione manuale è disabilitata
                    If Me.RadioButtonUsaFornitoreEContrattoSelezionatiPerAperturaChiamata.Enabled = False Then
                        'deseleziono la radio
                        Me.RadioButtonUsaFornitoreEContrattoSelezionatiPerAperturaChiamata.Checked = False
                    Else 'la radio per l'assegnazione manuale è abilitata
                        'controllo che la radio per l'assegnazione automatica non sia visibile checkata e che assegnazione manuale non sia checkata allora checko assegnazione manuale 
                        If Me.RadioButtonUsaFornitoreEContrattoPredefinitiSuOggettoPerAperturaChiamata.Checked = False Then Me.RadioButtonUsaFornitoreEContrattoSelezionatiPerAperturaChiamata.Checked = True
                    End If
                    'controllo che la radio per l'assegnazione manuale e automatica siano abilitate e contemporaneamente non checkate
                    If RadioButtonUsaFornitoreEContrattoPredefinitiSuOggettoPerAperturaChiamata.Enabled = True And RadioButtonUsaFornitoreEContrattoPredefinitiSuOggettoPerAperturaChiamata.Checked = False And RadioButtonUsaFornitoreEContrattoSelezionatiPerAperturaChiamata.Enabled = True And RadioButtonUsaFornitoreEContrattoSelezionatiPerAperturaChiamata.Checked = False Then
                        'allora checko la radio automatica
                        Me.RadioButtonUsaFornitoreEContrattoPredefinitiSuOggettoPerAperturaChiamata.Checked = True
                    End If
                    'controllo se la radio assegnazione manuale è checkata perchè devo su quella
                    If Me.RadioButtonUsaFornitoreEContrattoSelezionatiPerAperturaChiamata.Checked = True Then
                        'abilito il cotrollo per la seconda assegnazione
                        Me.ControlloSelezioneFornitoreEContrattoPredefiniti.Enabled = True
                    Else
                        'se non è checkata vuol dire che l'assegnazione è automatica e non devo abilitare la seconda
                        Me.ControlloSelezioneFornitoreEContrattoPredefiniti.Enabled = False
                    End If
                End If 'utilizzabile con fornitore e contratto è true e check (indipendentemente da check o meno reimposto i controlli di assegnazione e fornitore predefinito) 
            End If 'tipo problema 3 non è nullo (SIDTipoProblema3_inherited <> ModuloFunzioni.GUID_NULLO)
        End If


        SwControlloInCaricamento_internal = False

    End Sub

    ''' <summary>
    ''' This builds the fixed skeleton used when a new type is created: Radice, then suppliers, then
    ''' contracts. The contract node holds a Priorità folder with all priorities and a Coperture
    ''' folder with all coverages. Every node is expanded and the tree is disabled at the end. In
    ''' the creation modes ControllaStatoCheckbox never enables it again.
    ''' </summary>
    Private Sub InserisciNodiInizialiVuotiPerCreazioneNuovoTipoProblema()

        'Variabili
        Dim Testo As String
        Dim TestoCartella As String
        Dim TestoCartella2 As String
        Dim TestoCartella3 As String
        Dim IconaCorrente As String

        ' Only CREA_LIVELLO_1, 2 and 3 set the texts and the icon; for any other action they stay
        ' Nothing. CaricaDati calls this only from its creation branch. Level 1 uses plain "all"
        ' labels, while levels 2 and 3 use "authorized for the parent" labels.
        Select Case TipoAzioneControllo_inherited
            Case TipoAzioneControllo.CREA_LIVELLO_1
                IconaCorrente = Icone_inherited.IMMAGINE_TIPO_PROBLEMA1
                Testo = My.Resources.TUTTI_I_FORNITORI
                TestoCartella = My.Resources.TUTTI_I_CONTRATTI
                TestoCartella2 = My.Resources.TUTTI_I_TIPI_DI_PRIORITÀ
                TestoCartella3 = My.Resources.TUTTI_I_TIPI_DI_COPERTURA
            Case TipoAzioneControllo.CREA_LIVELLO_2
                IconaCorrente = Icone_inherited.IMMAGINE_TIPO_PROBLEMA2
                Testo = My.Resources.TUTTI_I_FORNITORI_AUTORIZZATI_PER_L_ELEMENTO_GENITORE
                TestoCartella = My.Resources.TUTTI_I_CONTRATTI_AUTORIZZATI_PER_IL_FORNITORE
                TestoCartella2 = My.Resources.TUTTI_I_TIPI_DI_PRIORITÀ_AUTORIZZATI_PER_IL_CONTRATTO
                TestoCartella3 = My.Resources.TUTTI_I_TIPI_DI_COPERTURA_AUTORIZZATI_PER_IL_CONTRATTO
            Case TipoAzioneControllo.CREA_LIVELLO_3
                IconaCorrente = Icone_inherited.IMMAGINE_TIPO_PROBLEMA3
                Testo = My.Resources.TUTTI_I_FORNITORI_AUTORIZZATI_PER_L_ELEMENTO_GENITORE
                TestoCartella = My.Resources.TUTTI_I_CONTRATTI_AUTORIZZATI_PER_IL_FORNITORE
                TestoCartella2 = My.Resources.TUTTI_I_TIPI_DI_PRIORITÀ_AUTORIZZATI_PER_IL_CONTRATTO
                TestoCartella3 = My.Resources.TUTTI_I_TIPI_DI_COPERTURA_AUTORIZZATI_PER_IL_CONTRATTO
        End Select

        Dim NodoRadice As System.Windows.Forms.TreeNode 'Nodo radice
        Dim NodoRadice1 As System.Windows.Forms.TreeNode 'Nodi dell'albero di alimentazione
        Dim NodoRadice2 As System.Windows.Forms.TreeNode 'Nodi dell'albero di alimentazione
        Dim NodoRadice3 As System.Windows.Forms.TreeNode 'Nodi dell'albero di alimentazione
        Dim NodoRadice4 As System.Windows.Forms.TreeNode 'Nodi dell'albero di alimentazione
        Dim NodoRadice5 As System.Windows.Forms.TreeNode 'Nodi dell'albero di alimentazione
        Dim NodoRadice6 As System.Windows.Forms.TreeNode 'Nodi dell'albero di alimentazione

        ' Nodes.Add appends to whatever the tree already holds, and nothing clears it first.
        ' Calling CaricaDati again in a creation mode therefore adds a second Radice.
        NodoRadice = Me.TreeViewFornitoriContrattiAutorizzati.Nodes.Add(My.Resources.Radice)
        ' Each node records its role as a TipoNodo in Tag, because the display texts come from
        ' resources and differ between levels.
        NodoRadice.Tag = New TipoNodo(TipoNodoAlberoStruttura.TIPO_PROBLEMA)
        ' IndexOfKey returns -1 when the key is not in ImageListDinamica.
        NodoRadice.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(IconaCorrente)
        NodoRadice.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(IconaCorrente)
        '
        'Creo i nodi radice indicati con le varie icone (fornitore, contratto, cartella priorità, cartella coperture, ...)
        '
        'Nodo Fornitore
        NodoRadice1 = NodoRadice.Nodes.Add(Testo)
        NodoRadice1.Tag = New TipoNodo(TipoNodoAlberoStruttura.TUTTI_I_FORNITORI)
        NodoRadice1.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_FORNITORE)
        NodoRadice1.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_FORNITORE)
        'Nodo Contratto
        NodoRadice2 = NodoRadice1.Nodes.Add(TestoCartella)
        NodoRadice2.Tag = New TipoNodo(TipoNodoAlberoStruttura.TUTTI_I_CONTRATTI)
        NodoRadice2.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_CONTRATTO)
        NodoRadice2.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_CONTRATTO)
        'Nodo Cartella priorità
        NodoRadice3 = NodoRadice2.Nodes.Add(My.Resources.Priorità)
        NodoRadice3.Tag = New TipoNodo(TipoNodoAlberoStruttura.CARTELLA_LISTA_PRIORITÀ)
        NodoRadice3.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_CARTELLA_CHIUSA)
        ' SelectedImageIndex follows selection, not expansion, so the open-folder image appears
        ' when the folder is selected.
        NodoRadice3.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_CARTELLA_APERTA)
        'Nodo Sottocartella priorità
        NodoRadice4 = NodoRadice3.Nodes.Add(TestoCartella2)
        NodoRadice4.Tag = New TipoNodo(TipoNodoAlberoStruttura.TUTTI_I_TIPI_DI_PRIORITÀ)
        NodoRadice4.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_PRIORITA)
        NodoRadice4.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_PRIORITA)
        'Nodo cartella coperture 
        NodoRadice5 = NodoRadice2.Nodes.Add(My.Resources.Coperture)
        NodoRadice5.Tag = New TipoNodo(TipoNodoAlberoStruttura.CARTELLA_LISTA_COPERTURE)
        NodoRadice5.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_CARTELLA_CHIUSA)
        NodoRadice5.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_CARTELLA_APERTA)
        'Nodo Sottocartella coperture 
        NodoRadice6 = NodoRadice5.Nodes.Add(TestoCartella3)
        NodoRadice6.Tag = New TipoNodo(TipoNodoAlberoStruttura.TUTTI_I_TIPI_DI_COPERTURA)
        NodoRadice6.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_COPERTURA)
        NodoRadice6.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_COPERTURA)
        '
        'Espando i nodi radice
        '
        'Root
        NodoRadice.Expand()
        'Fornitore
        NodoRadice1.Expand()
        'Contratto
        NodoRadice2.Expand()
        'Cartella priorità
        NodoRadice3.Expand()
        'Sottocartella priorità
        NodoRadice4.Expand()
        'Cartella coperture 
        NodoRadice5.Expand()
        'Sottocartella coperture 
        NodoRadice6.Expand()
        'disabilito il nodo radice poiché non possono essere aggiunti fornitori autorizzati 
        Me.TreeViewFornitoriContrattiAutorizzati.Enabled = False

    End Sub

End Class
