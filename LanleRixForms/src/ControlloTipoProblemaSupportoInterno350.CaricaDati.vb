' Runs a control for editing a support problem type at level 1, 2 or 3, in either create or modify
' mode. CaricaDati takes the action type, the connection data, the problem-type keys and the
' inherited and own permission flags. From these it sets four permission checkboxes, three trees
' of authorized support groups, and the initial-assignment group box with its group selector.
' ControllaStatoCheckbox turns the stored inherited flags and the current checkbox values into
' enabled and checked states, and CaricaDati calls it after each round of programmatic changes.
' Creation fills the trees with placeholder nodes at once, while modification leaves tree loading
' to RenderizzaControllo, which proceeds a single time once data is marked loaded.
' SwControlloInCaricamento_internal is raised while controls are changed from code and lowered as
' each step ends.
Imports LanleRix.StoredProcedures

Partial Class ControlloTipoProblemaSupportoInterno350
    Inherits LanleRix.Forms._ControlloTipoProblemaGenerico350

#Region "Metodi pubblici"

    ''' <summary>
    ''' Must run before rendering can show anything: until it sets SwDatiCaricati,
    ''' RenderizzaControllo only shows the not-initialized label. Each Sw...Ereditato flag decides
    ''' whether the matching own flag can be edited at this level. The own flags are applied only in
    ''' modify mode, and the three default-group keys are used only at level 3.
    ''' </summary>
    Public Sub CaricaDati(ByVal TipoAzione As TipoAzioneControllo, ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As Guid, _
                                    ByVal SIDTipoProblema1 As Guid, ByVal SIDTipoProblema2 As Guid, ByVal SIDTipoProblema3 As Guid, _
                                    ByVal SwAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazioneEreditato As Boolean, ByVal SwAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione As Boolean, _
                                    ByVal SwAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusuraEreditato As Boolean, ByVal SwAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura As Boolean, _
                                    ByVal SwIlTicketRichiedeApprovazioneEsplicitaEreditato As Boolean, ByVal SwIlTicketRichiedeApprovazioneEsplicita As Boolean, _
                                    ByVal SwAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazioneEreditato As Boolean, ByVal SwAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazione As Boolean, _
                                    ByVal SwSelezionaGruppoSupportoPredefinitoSuOggettoPerAperturaChiamata As Boolean, ByVal SIDTipoGruppoSupporto1PredefinitoAperturaChiamata As Guid, _
                                    ByVal SIDTipoGruppoSupporto2PredefinitoAperturaChiamata As Guid, ByVal SIDGruppoSupportoPredefinitoAperturaChiamata As Guid)

        ' Inizializzo il controllo
        InizializzaControllo(TipoAzione, NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3)

        ' Segno i dati come caricati
        SwDatiCaricati = True

        ' The inherited flags are kept in fields because ControllaStatoCheckbox reads them instead
        ' of taking parameters, so they must be stored before its first call below.
        Me.SwIlTicketRichiedeApprovazioneEsplicitaEreditato_internal = SwIlTicketRichiedeApprovazioneEsplicitaEreditato
        Me.SwAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazioneEreditato_internal = SwAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazioneEreditato
        Me.SwAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusuraEreditato_internal = SwAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusuraEreditato
        Me.SwAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazioneEreditato_internal = SwAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazioneEreditato

        ' Distinguo la modalità:
        ' - crea nuovo
        ' - modifica

        Me.SwControlloInCaricamento_internal = True
        ' Branches on the control's TipoAzioneControllo property, not on the TipoAzione parameter;
        ' creation applies fixed defaults, modification applies the caller's saved values.
        Select Case Me.TipoAzioneControllo

            Case TipoAzioneControllo.CREA_LIVELLO_1, _
                 TipoAzioneControllo.CREA_LIVELLO_2, _
                 TipoAzioneControllo.CREA_LIVELLO_3

                ' A new problem type starts with approval not required, the default group allowed
                ' to be assigned and to close, and not allowed to approve. ControllaStatoCheckbox
                ' then checks these against the inherited flags. Example with all inherited flags
                ' True: closure stays enabled because assignment is enabled and checked, while
                ' approval by the default group stays disabled because the approval-required box
                ' is unchecked.
                Me.CheckBoxIlTicketRichiedeApprovazioneEsplicita.Enabled = True
                Me.CheckBoxIlTicketRichiedeApprovazioneEsplicita.Checked = False

                Me.CheckBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione.Enabled = True
                Me.CheckBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione.Checked = True

                Me.CheckBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura.Enabled = True
                Me.CheckBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura.Checked = True

                Me.CheckBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazione.Enabled = False
                Me.CheckBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazione.Checked = False

                ' L'utente sta creando un nuovo tipo problema
                ' Controllo dei checkbox
                ControllaStatoCheckbox()

                ' Inserisco i nodi iniziali vuoti
                InserisciNodiInizialiVuotiPerCreazioneNuovoTipoProblema()

            Case TipoAzioneControllo.MODIFICA_LIVELLO_1, _
                 TipoAzioneControllo.MODIFICA_LIVELLO_2, _
                 TipoAzioneControllo.MODIFICA_LIVELLO_3

                ' The group trees become editable only when modifying; in creation the placeholder
                ' builder disables them.
                Me.TreeViewGruppiSupportoAutorizzatiAssegnazione.Enabled = True
                Me.TreeViewGruppiSupportoAutorizzatiChiusura.Enabled = True
                Me.TreeViewGruppiSupportoAutorizzatiApprovazione.Enabled = True

                ' Saved values are written first and may still be overridden. With
                ' SwIlTicketRichiedeApprovazioneEsplicitaEreditato False and
                ' SwIlTicketRichiedeApprovazioneEsplicita True, this line checks the box, and
                ' ControllaStatoCheckbox then disables and unchecks it.
                Me.CheckBoxIlTicketRichiedeApprovazioneEsplicita.Checked = SwIlTicketRichiedeApprovazioneEsplicita

                Me.CheckBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione.Checked = SwAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione
                Me.CheckBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura.Checked = SwAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura
                Me.CheckBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazione.Checked = SwAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazione

                ' L'utente sta modificando un tipo problema esistente
                ' Controllo dei checkbox
                ControllaStatoCheckbox()

        End Select

        ' Only level 3 problem types carry an initial assignment group. Every other level gets the
        ' selector loaded in DISABLED state with empty server and database names, a zero timeout
        ' and null keys.
        If Me.TipoAzioneControllo = Forms.TipoAzioneControllo.CREA_LIVELLO_3 Or Me.TipoAzioneControllo = Forms.TipoAzioneControllo.MODIFICA_LIVELLO_3 Then

            ' Raised again because ControllaStatoCheckbox lowered it at the end of the Select
            ' branch above.
            Me.SwControlloInCaricamento_internal = True
            ' The radio choice is set before ControllaStatoCheckbox runs, because its group-box
            ' logic reads which radio button is checked and enables the selector from that.
            If SwSelezionaGruppoSupportoPredefinitoSuOggettoPerAperturaChiamata Then

                Me.RadioButtonUsaGruppoSupportoPredefinitoSuOggettoPerAperturaChiamata.Checked = True

            Else

                Me.RadioButtonUsaGruppoSupportoSelezionatoPerAperturaChiamata.Checked = True

            End If
            ' Re-evaluates with the radio set. If the default group may not be assigned, the
            ' default-group radio is disabled and unchecked, and the selected-group radio, when
            ' enabled, is checked instead. So a saved True for
            ' SwSelezionaGruppoSupportoPredefinitoSuOggettoPerAperturaChiamata is not shown in
            ' that case.
            Me.ControllaStatoCheckbox()

            ' The selector gets the real connection data and the saved default choice (two
            ' group-type keys and the group key) for assignment authorization. It is rendered
            ' right away rather than through RenderizzaControllo.
            Me.ControlloSelezioneGruppoSupportoPredefinito.CaricaDatiConTipoProblema(TipoConfigurazioneControllo.ENABLED, False, True, True, False, NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, SIDTipoGruppoSupporto1PredefinitoAperturaChiamata, SIDTipoGruppoSupporto2PredefinitoAperturaChiamata, SIDGruppoSupportoPredefinitoAperturaChiamata, TipoAutorizzazioneGruppoSupporto.ASSEGNAZIONE)
            Me.ControlloSelezioneGruppoSupportoPredefinito.Renderizza()

        Else

            ' Unlike the level 3 branch, no Renderizza call follows for the disabled selector.
            Me.ControlloSelezioneGruppoSupportoPredefinito.CaricaDatiConTipoProblema(TipoConfigurazioneControllo.DISABLED, False, False, False, False, String.Empty, String.Empty, 0, ModuloFunzioni.GUID_NULLO, ModuloFunzioni.GUID_NULLO, ModuloFunzioni.GUID_NULLO, ModuloFunzioni.GUID_NULLO, ModuloFunzioni.GUID_NULLO, ModuloFunzioni.GUID_NULLO, ModuloFunzioni.GUID_NULLO, TipoAutorizzazioneGruppoSupporto.ASSEGNAZIONE)

        End If

        ' Renderizzo il controllo
        If SwControlloDaRenderizzare Then

            ' When SwControlloDaRenderizzare is False, this method leaves the modify-mode trees
            ' unloaded; a later RenderizzaControllo call will find SwDatiCaricati already True.
            RenderizzaControllo()

        End If

    End Sub

#End Region

#Region "Metodi privati"

    ''' <summary>
    ''' Sets captions, tab titles and context-menu texts from My.Resources, so they follow the
    ''' resource set chosen for the current UI culture; the Load handler calls it.
    ''' </summary>
    Private Sub GlobalizzaControlli()

        Me.CheckBoxIlTicketRichiedeApprovazioneEsplicita.Text = My.Resources.Il_ticket_richiede_l_approvazione
        Me.CheckBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione.Text = My.Resources.Autorizza_il_gruppo_di_supporto_definito_sull_elemento_ad_essere_assegnato_al_ticket
        Me.CheckBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura.Text = My.Resources.Autorizza_il_gruppo_di_supporto_definito_sull_elemento_a_chiudere_il_ticket
        Me.CheckBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazione.Text = My.Resources.Autorizza_il_gruppo_di_supporto_definito_sull_elemento_ad_approvare_il_ticket

        Me.TabPageGruppiSupportoAutorizzatiAssegnazione.Text = My.Resources.Autorizzati_all_assegnazione
        Me.LabelGruppiSupportoAutorizzatiAssegnazione.Text = My.Resources.Elenco_dei_gruppi_di_supporto_autorizzati_ad_essere_assegnati_al_ticket
        Me.ContextMenuStripGruppiSupportoAutorizzatiAssegnazioneAggiungi.Text = My.Resources.Aggiungi
        Me.ContextMenuStripGruppiSupportoAutorizzatiAssegnazioneRimuovi.Text = My.Resources.Rimuovi
        Me.ContextMenuStripGruppiSupportoAutorizzatiAssegnazioneAggiorna.Text = My.Resources.Aggiorna

        Me.TabPageGruppiSupportoAutorizzatiChiusura.Text = My.Resources.Autorizzati_alla_chiusura
        Me.LabelGruppiSupportoAutorizzatiChiusura.Text = My.Resources.Elenco_dei_gruppi_di_supporto_autorizzati_alla_chiusura_delle_richieste_di_assistenza
        Me.ContextMenuStripGruppiSupportoAutorizzatiChiusuraAggiungi.Text = My.Resources.Aggiungi
        Me.ContextMenuStripGruppiSupportoAutorizzatiChiusuraRimuovi.Text = My.Resources.Rimuovi
        Me.ContextMenuStripGruppiSupportoAutorizzatiChiusuraAggiorna.Text = My.Resources.Aggiorna

        Me.TabPageGruppiSupportoAutorizzatiApprovazione.Text = My.Resources.Autorizzati_all_approvazione
        Me.LabelGruppiSupportoAutorizzatiApprovazione.Text = My.Resources.Elenco_dei_gruppi_di_supporto_autorizzati_all_approvazione_delle_richieste_di_assistenza

        Me.GroupBoxAssegnazioneIniziale.Text = My.Resources.Assegnazione_iniziale_del_ticket
        Me.RadioButtonUsaGruppoSupportoPredefinitoSuOggettoPerAperturaChiamata.Text = My.Resources.Usa_il_gruppo_di_supporto_predefinito_per_l_oggetto_all_apertura_del_ticket
        Me.RadioButtonUsaGruppoSupportoSelezionatoPerAperturaChiamata.Text = My.Resources.Usa_il_gruppo_di_supporto_seguente_all_apertura_del_ticket

        Me.ContextMenuStripGruppiSupportoAutorizzatiApprovazioneAggiungi.Text = My.Resources.Aggiungi
        Me.ContextMenuStripGruppiSupportoAutorizzatiApprovazioneRimuovi.Text = My.Resources.Rimuovi
        Me.ContextMenuStripGruppiSupportoAutorizzatiApprovazioneAggiorna.Text = My.Resources.Aggiorna

    End Sub

    ''' <summary>
    ''' Renders at most once per instance. Until CaricaDati has set SwDatiCaricati it only shows the
    ''' not-initialized label. After the first full run it returns at once, because
    ''' SwControlloRenderizzato stays True. Each of its three exits lowers
    ''' SwControlloInCaricamento_internal again.
    ''' </summary>
    Public Overrides Sub RenderizzaControllo()

        ' Carico i dati se non sono già caricati
        MyBase.RenderizzaControllo()

        SwControlloInCaricamento_internal = True

        ' Controllo che siano caricati
        If SwDatiCaricati = False Then

            ' Dati non caricati

            LabelControlloNonInizializzato.Visible = True

            ' Lowered before the early exit so the control is not left marked as loading.
            SwControlloInCaricamento_internal = False

            Exit Sub

        End If

        ' Hidden once data is present, so a render after CaricaDati clears the message left by an
        ' earlier render that ran too soon.
        LabelControlloNonInizializzato.Visible = False

        ' Se è già visualizzato, esco
        If SwControlloRenderizzato = True Then

            ' Already rendered: nothing is reloaded, so the trees keep the nodes from the first
            ' render.
            SwControlloInCaricamento_internal = False

            Exit Sub

        End If

        ' Segno il controllo come renderizzato
        SwControlloRenderizzato = True

        ' Debug aid: a message box naming the control appears each time a render actually
        ' proceeds.
        If SwDebug Then

            MsgBox("Render! " & Me.Name)

        End If

        ' Only the modify modes load tree content here, using one loader per tree (assignment,
        ' closure, approval) for the problem-type level. The creation modes match no case, since
        ' their placeholder nodes were added by CaricaDati.
        Select Case Me.TipoAzioneControllo

            Case TipoAzioneControllo.MODIFICA_LIVELLO_1

                ' Operatore switch
                CaricaTipiProblema1GruppiSupportoAutorizzatiAssegnazione_NodoRadice()
                CaricaTipiProblema1GruppiSupportoAutorizzatiChiusura_NodoRadice()
                CaricaTipiProblema1GruppiSupportoAutorizzatiApprovazione_NodoRadice()

            Case TipoAzioneControllo.MODIFICA_LIVELLO_2

                ' Operatore switch
                CaricaTipiProblema2GruppiSupportoAutorizzatiAssegnazione_NodoRadice()
                CaricaTipiProblema2GruppiSupportoAutorizzatiChiusura_NodoRadice()
                CaricaTipiProblema2GruppiSupportoAutorizzatiApprovazione_NodoRadice()

            Case TipoAzioneControllo.MODIFICA_LIVELLO_3

                ' Operatore switch
                CaricaTipiProblema3GruppiSupportoAutorizzatiAssegnazione_NodoRadice()
                CaricaTipiProblema3GruppiSupportoAutorizzatiChiusura_NodoRadice()
                CaricaTipiProblema3GruppiSupportoAutorizzatiApprovazione_NodoRadice()

        End Select

        SwControlloInCaricamento_internal = False

    End Sub

    ''' <summary>
    ''' Recomputes states in dependency order: approval required, assignment, closure (needs
    ''' assignment), approval by the default group (needs approval required and closure), then the
    ''' initial-assignment group box. The order matters because each later check reads the Enabled
    ''' and Checked values written by earlier ones. CaricaDati calls it after setting either
    ''' defaults or saved values.
    ''' </summary>
    Private Sub ControllaStatoCheckbox()

        SwControlloInCaricamento_internal = True

        ' Controllo lo stato del checkbox che controlla se il ticket richiede l'approvazione
        If SwIlTicketRichiedeApprovazioneEsplicitaEreditato_internal = False Then

            ' Non è ereditato

            PictureBoxIlTicketRichiedeApprovazioneNonEreditato.Visible = True

            ' A flag that is not inherited forces its checkbox off and locked and shows the marker
            ' picture. When the flag is inherited, the checkbox is unlocked but keeps whatever
            ' Checked value it already had.
            Me.CheckBoxIlTicketRichiedeApprovazioneEsplicita.Enabled = False
            Me.CheckBoxIlTicketRichiedeApprovazioneEsplicita.Checked = False

        Else

            PictureBoxIlTicketRichiedeApprovazioneNonEreditato.Visible = False

            Me.CheckBoxIlTicketRichiedeApprovazioneEsplicita.Enabled = True

        End If

        ' Controllo lo stato del checkbox che controlla se il gruppo di supporto può assegnarsi il ticket
        If SwAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazioneEreditato_internal = False Then

            ' Non è ereditato

            PictureBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazioneNonEreditato.Visible = True

            Me.CheckBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione.Enabled = False
            Me.CheckBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione.Checked = False

        Else

            PictureBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazioneNonEreditato.Visible = False

            Me.CheckBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione.Enabled = True

        End If

        ' Controllo lo stato del checkbox che controlla se il gruppo di supporto può chiudere il ticket
        If SwAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusuraEreditato_internal = False Then

            ' Non è ereditato

            PictureBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusuraNonEreditato.Visible = True

            Me.CheckBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura.Enabled = False
            Me.CheckBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura.Checked = False

        Else

            PictureBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusuraNonEreditato.Visible = False

            ' Si solo se anche il gruppo è abilitato ad assegnarsi il ticket
            If Me.CheckBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione.Enabled = True And Me.CheckBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione.Checked = True Then

                ' Closure is editable only while the assignment box is both enabled and checked.
                ' Otherwise the closure box is disabled, but its Checked value is left unchanged.
                Me.CheckBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura.Enabled = True

            Else

                Me.CheckBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura.Enabled = False

            End If

        End If

        ' Controllo lo stato del checkbox che controlla se il gruppo di supporto può approvare il ticket
        If SwAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazioneEreditato_internal = False Then

            ' Non è ereditato

            PictureBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazioneNonEreditato.Visible = True

            ' When this flag is not inherited, approval by the default group is forced off,
            ' whatever the approval-required and closure states are.
            Me.CheckBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazione.Enabled = False
            Me.CheckBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazione.Checked = False

        Else

            PictureBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazioneNonEreditato.Visible = False

            ' Sì solo se il ticket richiede l'approvazione e il gruppo è abilitato a chiudere il ticket
            If Me.CheckBoxIlTicketRichiedeApprovazioneEsplicita.Enabled = True And Me.CheckBoxIlTicketRichiedeApprovazioneEsplicita.Checked = True And Me.CheckBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura.Enabled = True And Me.CheckBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura.Checked = True Then

                ' Example: approval required checked plus closure enabled and checked gives an
                ' editable box. If approval required is unchecked on a later call, the box is
                ' disabled without being cleared.
                Me.CheckBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazione.Enabled = True

            Else

                Me.CheckBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazione.Enabled = False

            End If

        End If

        ' Controllo lo stato del controllo della selezione del gruppo di supporto predefinito

        Select Case Me.TipoAzioneControllo

            ' Creation at levels 1 and 2 never offers an initial assignment group.
            Case TipoAzioneControllo.CREA_LIVELLO_1, TipoAzioneControllo.CREA_LIVELLO_2

                ' Disabilito il controllo
                Me.GroupBoxAssegnazioneIniziale.Enabled = False

            ' Level 3 creation: the default-group radio is offered only when the default group may
            ' be assigned. Otherwise it is cleared and the selected-group radio takes over, which
            ' in turn enables the group selector.
            Case TipoAzioneControllo.CREA_LIVELLO_3

                ' Abilito il controllo
                Me.GroupBoxAssegnazioneIniziale.Enabled = True

                ' Controllo radiobuttonUsaGruppoSupportoPredefinitoSuOggettoPerAperturaChiamata
                If Me.CheckBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione.Enabled = True And Me.CheckBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione.Checked = True Then

                    Me.RadioButtonUsaGruppoSupportoPredefinitoSuOggettoPerAperturaChiamata.Enabled = True

                Else

                    ' Clearing Checked here matters, because the selected-group logic below checks
                    ' its own radio whenever the default-group radio is unchecked.
                    Me.RadioButtonUsaGruppoSupportoPredefinitoSuOggettoPerAperturaChiamata.Enabled = False
                    Me.RadioButtonUsaGruppoSupportoPredefinitoSuOggettoPerAperturaChiamata.Checked = False

                End If

                ' Controllo il radiobuttonUsaGruppoSupportoSelezionatoPerAperturaChiamata
                If Me.RadioButtonUsaGruppoSupportoSelezionatoPerAperturaChiamata.Enabled = False Then

                    Me.RadioButtonUsaGruppoSupportoSelezionatoPerAperturaChiamata.Checked = False

                Else

                    ' If the selected-group radio is enabled and the default-group radio is
                    ' unchecked, the selected-group radio is checked. So when both radios are
                    ' enabled, one of them always ends up chosen.
                    If Me.RadioButtonUsaGruppoSupportoPredefinitoSuOggettoPerAperturaChiamata.Checked = False Then

                        Me.RadioButtonUsaGruppoSupportoSelezionatoPerAperturaChiamata.Checked = True

                    End If

                End If

                ' Se nessuno dei due radiobutton abilitati è selezionato, seleziono radiobuttonUsaGruppoSupportoSelezionatoPerAperturaChiamata
                If Me.RadioButtonUsaGruppoSupportoPredefinitoSuOggettoPerAperturaChiamata.Enabled = True And Me.RadioButtonUsaGruppoSupportoPredefinitoSuOggettoPerAperturaChiamata.Checked = False And Me.RadioButtonUsaGruppoSupportoSelezionatoPerAperturaChiamata.Enabled = True And Me.RadioButtonUsaGruppoSupportoSelezionatoPerAperturaChiamata.Checked = False Then

                    Me.RadioButtonUsaGruppoSupportoSelezionatoPerAperturaChiamata.Checked = True

                End If

                ' Controllo il controllo "ControlloSelezioneGruppoSupportoPredefinito"
                If Me.RadioButtonUsaGruppoSupportoSelezionatoPerAperturaChiamata.Checked Then

                    ' The explicit group selector is usable only while the selected-group radio is
                    ' checked.
                    Me.ControlloSelezioneGruppoSupportoPredefinito.Enabled = True

                Else

                    Me.ControlloSelezioneGruppoSupportoPredefinito.Enabled = False

                End If

            ' Modify modes: with SIDTipoProblema3 equal to the null GUID, the group box is
            ' disabled and the selector's Enabled is left as it was. Otherwise the same radio
            ' rules as level 3 creation apply.
            Case Else

                Me.TreeViewGruppiSupportoAutorizzatiAssegnazione.Enabled = True
                Me.TreeViewGruppiSupportoAutorizzatiChiusura.Enabled = True
                Me.TreeViewGruppiSupportoAutorizzatiApprovazione.Enabled = True

                ' Questo dipende dall'elemento selezionato
                If SIDTipoProblema3 = ModuloFunzioni.GUID_NULLO Then

                    ' Disabilito il controllo
                    Me.GroupBoxAssegnazioneIniziale.Enabled = False

                Else

                    ' Abilito il controllo
                    Me.GroupBoxAssegnazioneIniziale.Enabled = True

                    ' Controllo radiobuttonUsaGruppoSupportoPredefinitoSuOggettoPerAperturaChiamata
                    If Me.CheckBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione.Enabled = True And Me.CheckBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione.Checked = True Then

                        ' Same rule as in creation: the default-group radio needs the assignment
                        ' box enabled and checked.
                        Me.RadioButtonUsaGruppoSupportoPredefinitoSuOggettoPerAperturaChiamata.Enabled = True

                    Else

                        Me.RadioButtonUsaGruppoSupportoPredefinitoSuOggettoPerAperturaChiamata.Enabled = False
                        Me.RadioButtonUsaGruppoSupportoPredefinitoSuOggettoPerAperturaChiamata.Checked = False

                    End If

                    ' Controllo il radiobuttonUsaGruppoSupportoSelezionatoPerAperturaChiamata
                    If Me.RadioButtonUsaGruppoSupportoSelezionatoPerAperturaChiamata.Enabled = False Then

                        Me.RadioButtonUsaGruppoSupportoSelezionatoPerAperturaChiamata.Checked = False

                    Else

                        If Me.RadioButtonUsaGruppoSupportoPredefinitoSuOggettoPerAperturaChiamata.Checked = False Then

                            Me.RadioButtonUsaGruppoSupportoSelezionatoPerAperturaChiamata.Checked = True

                        End If

                    End If

                    ' Se nessuno dei due radiobutton abilitati è selezionato, seleziono radiobuttonUsaGruppoSupportoSelezionatoPerAperturaChiamata
                    If Me.RadioButtonUsaGruppoSupportoPredefinitoSuOggettoPerAperturaChiamata.Enabled = True And Me.RadioButtonUsaGruppoSupportoPredefinitoSuOggettoPerAperturaChiamata.Checked = False And Me.RadioButtonUsaGruppoSupportoSelezionatoPerAperturaChiamata.Enabled = True And Me.RadioButtonUsaGruppoSupportoSelezionatoPerAperturaChiamata.Checked = False Then

                        Me.RadioButtonUsaGruppoSupportoSelezionatoPerAperturaChiamata.Checked = True

                    End If

                    ' Controllo il controllo "ControlloSelezioneGruppoSupportoPredefinito"
                    If Me.RadioButtonUsaGruppoSupportoSelezionatoPerAperturaChiamata.Checked Then

                        Me.ControlloSelezioneGruppoSupportoPredefinito.Enabled = True

                    Else

                        Me.ControlloSelezioneGruppoSupportoPredefinito.Enabled = False

                    End If

                End If

        End Select

        ' Lowered on exit. Callers that change controls afterwards, as CaricaDati does at level 3,
        ' must raise it again themselves.
        SwControlloInCaricamento_internal = False

    End Sub

    ''' <summary>
    ''' Builds placeholder content for the three trees when creating. Each tree gets a root labelled
    ''' with the Radice resource, showing the icon for the problem-type level, plus one child tagged
    ''' as an empty entry. CaricaDati calls it from its creation branch, where TipoAzioneControllo
    ''' is one of the three values the Select handles. For any other value, the string locals would
    ''' stay Nothing.
    ''' </summary>
    Private Sub InserisciNodiInizialiVuotiPerCreazioneNuovoTipoProblema()

        Dim StringaNodoRadice As String
        Dim StringaNodoNuovoGruppoSupportoAutorizzato1 As String
        Dim StringaNodoNuovoGruppoSupportoAutorizzato2 As String
        ' Holds an image key, not a number; IndexOfKey turns it into an index, giving -1 if the
        ' key is not in the list.
        Dim IndiceIconaTipoProblema As String

        Select Case Me.TipoAzioneControllo

            ' Each level chooses its root icon and child texts. Levels 2 and 3 use one resource
            ' string for all three children, so they differ only in the icon.
            Case TipoAzioneControllo.CREA_LIVELLO_1

                IndiceIconaTipoProblema = Me.Icone.IMMAGINE_TIPO_PROBLEMA1
                StringaNodoRadice = My.Resources.TUTTI_I_GRUPPI_DI_SUPPORTO
                StringaNodoNuovoGruppoSupportoAutorizzato1 = My.Resources.TUTTI_I_GRUPPI_AUTORIZZATI_ALL_ASSEGNAZIONE
                StringaNodoNuovoGruppoSupportoAutorizzato2 = My.Resources.TUTTI_I_GRUPPI_AUTORIZZATI_ALLA_CHIUSURA

            Case TipoAzioneControllo.CREA_LIVELLO_2

                IndiceIconaTipoProblema = Me.Icone.IMMAGINE_TIPO_PROBLEMA2
                StringaNodoRadice = My.Resources.TUTTI_GLI_ELEMENTI_AUTORIZZATI_PER_L_OGGETTO_GENITORE
                StringaNodoNuovoGruppoSupportoAutorizzato1 = My.Resources.TUTTI_GLI_ELEMENTI_AUTORIZZATI_PER_L_OGGETTO_GENITORE
                StringaNodoNuovoGruppoSupportoAutorizzato2 = My.Resources.TUTTI_GLI_ELEMENTI_AUTORIZZATI_PER_L_OGGETTO_GENITORE

            Case TipoAzioneControllo.CREA_LIVELLO_3

                IndiceIconaTipoProblema = Me.Icone.IMMAGINE_TIPO_PROBLEMA3
                StringaNodoRadice = My.Resources.TUTTI_GLI_ELEMENTI_AUTORIZZATI_PER_L_OGGETTO_GENITORE
                StringaNodoNuovoGruppoSupportoAutorizzato1 = My.Resources.TUTTI_GLI_ELEMENTI_AUTORIZZATI_PER_L_OGGETTO_GENITORE
                StringaNodoNuovoGruppoSupportoAutorizzato2 = My.Resources.TUTTI_GLI_ELEMENTI_AUTORIZZATI_PER_L_OGGETTO_GENITORE

        End Select

        Dim NodoGruppiSupportoAutorizzatiAssegnazione As TreeNode
        Dim NodoGruppiSupportoAutorizzati1Assegnazione As TreeNode

        ' Root and child get the same ImageIndex and SelectedImageIndex, so their icons do not
        ' change when the node is selected.
        NodoGruppiSupportoAutorizzatiAssegnazione = TreeViewGruppiSupportoAutorizzatiAssegnazione.Nodes.Add(My.Resources.Radice)
        NodoGruppiSupportoAutorizzatiAssegnazione.Tag = New TipoNodo(TipoNodoAlberoStruttura.ROOT_TIPO_PROBLEMA_GRUPPI_SUPPORTO_AUTORIZZATI_ASSEGNAZIONE)
        NodoGruppiSupportoAutorizzatiAssegnazione.ImageIndex = Me.Icone.ImageListDinamica.Images.IndexOfKey(IndiceIconaTipoProblema)
        NodoGruppiSupportoAutorizzatiAssegnazione.SelectedImageIndex = Me.Icone.ImageListDinamica.Images.IndexOfKey(IndiceIconaTipoProblema)

        NodoGruppiSupportoAutorizzati1Assegnazione = NodoGruppiSupportoAutorizzatiAssegnazione.Nodes.Add(StringaNodoRadice)
        NodoGruppiSupportoAutorizzati1Assegnazione.Tag = New TipoNodo(TipoNodoAlberoStruttura.GRUPPO_SUPPORTO_AUTORIZZATO_ASSEGNAZIONE_VUOTO)
        NodoGruppiSupportoAutorizzati1Assegnazione.ImageIndex = Me.Icone.ImageListDinamica.Images.IndexOfKey(Me.Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
        NodoGruppiSupportoAutorizzati1Assegnazione.SelectedImageIndex = Me.Icone.ImageListDinamica.Images.IndexOfKey(Me.Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO1)

        ' Expanded so the placeholder child is visible, then the tree is disabled while creating.
        ' The modify branch of CaricaDati is where the trees are enabled.
        NodoGruppiSupportoAutorizzatiAssegnazione.Expand()

        Me.TreeViewGruppiSupportoAutorizzatiAssegnazione.Enabled = False


        Dim NodoGruppiSupportoAutorizzatiChiusura As TreeNode
        Dim NodoGruppiSupportoAutorizzati1Chiusura As TreeNode

        NodoGruppiSupportoAutorizzatiChiusura = TreeViewGruppiSupportoAutorizzatiChiusura.Nodes.Add(My.Resources.Radice)
        NodoGruppiSupportoAutorizzatiChiusura.Tag = New TipoNodo(TipoNodoAlberoStruttura.ROOT_TIPO_PROBLEMA_GRUPPI_SUPPORTO_AUTORIZZATI_ASSEGNAZIONE)
        NodoGruppiSupportoAutorizzatiChiusura.ImageIndex = Me.Icone.ImageListDinamica.Images.IndexOfKey(IndiceIconaTipoProblema)
        NodoGruppiSupportoAutorizzatiChiusura.SelectedImageIndex = Me.Icone.ImageListDinamica.Images.IndexOfKey(IndiceIconaTipoProblema)

        ' The closure tree's child takes the second string and the approval tree's child the
        ' third; at levels 2 and 3 all three texts are equal.
        NodoGruppiSupportoAutorizzati1Chiusura = NodoGruppiSupportoAutorizzatiChiusura.Nodes.Add(StringaNodoNuovoGruppoSupportoAutorizzato1)
        NodoGruppiSupportoAutorizzati1Chiusura.Tag = New TipoNodo(TipoNodoAlberoStruttura.GRUPPO_SUPPORTO_AUTORIZZATO_ASSEGNAZIONE_VUOTO)
        NodoGruppiSupportoAutorizzati1Chiusura.ImageIndex = Me.Icone.ImageListDinamica.Images.IndexOfKey(Me.Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
        NodoGruppiSupportoAutorizzati1Chiusura.SelectedImageIndex = Me.Icone.ImageListDinamica.Images.IndexOfKey(Me.Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO1)

        NodoGruppiSupportoAutorizzatiChiusura.Expand()

        Me.TreeViewGruppiSupportoAutorizzatiChiusura.Enabled = False


        Dim NodoGruppiSupportoAutorizzatiApprovazione As TreeNode
        Dim NodoGruppiSupportoAutorizzati1Approvazione As TreeNode

        NodoGruppiSupportoAutorizzatiApprovazione = TreeViewGruppiSupportoAutorizzatiApprovazione.Nodes.Add(My.Resources.Radice)
        NodoGruppiSupportoAutorizzatiApprovazione.Tag = New TipoNodo(TipoNodoAlberoStruttura.ROOT_TIPO_PROBLEMA_GRUPPI_SUPPORTO_AUTORIZZATI_ASSEGNAZIONE)
        NodoGruppiSupportoAutorizzatiApprovazione.ImageIndex = Me.Icone.ImageListDinamica.Images.IndexOfKey(IndiceIconaTipoProblema)
        NodoGruppiSupportoAutorizzatiApprovazione.SelectedImageIndex = Me.Icone.ImageListDinamica.Images.IndexOfKey(IndiceIconaTipoProblema)

        NodoGruppiSupportoAutorizzati1Approvazione = NodoGruppiSupportoAutorizzatiApprovazione.Nodes.Add(StringaNodoNuovoGruppoSupportoAutorizzato2)
        NodoGruppiSupportoAutorizzati1Approvazione.Tag = New TipoNodo(TipoNodoAlberoStruttura.GRUPPO_SUPPORTO_AUTORIZZATO_ASSEGNAZIONE_VUOTO)
        NodoGruppiSupportoAutorizzati1Approvazione.ImageIndex = Me.Icone.ImageListDinamica.Images.IndexOfKey(Me.Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
        NodoGruppiSupportoAutorizzati1Approvazione.SelectedImageIndex = Me.Icone.ImageListDinamica.Images.IndexOfKey(Me.Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO1)

        NodoGruppiSupportoAutorizzatiApprovazione.Expand()

        Me.TreeViewGruppiSupportoAutorizzatiApprovazione.Enabled = False

    End Sub

    ''' <summary>
    ''' Runs when the control loads. It sets the localized texts, and Transparent backgrounds so the
    ''' checkboxes and labels show their parent's background. It gives the three trees the shared
    ''' image list and fixes the tab order.
    ''' </summary>
    Private Sub ControlloTipoProblemaSupportoInterno350_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Globalizzo i controlli
        GlobalizzaControlli()

        Me.CheckBoxIlTicketRichiedeApprovazioneEsplicita.BackColor = System.Drawing.Color.Transparent
        Me.CheckBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione.BackColor = System.Drawing.Color.Transparent
        Me.CheckBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura.BackColor = System.Drawing.Color.Transparent
        Me.CheckBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazione.BackColor = System.Drawing.Color.Transparent

        Me.LabelGruppiSupportoAutorizzatiAssegnazione.BackColor = System.Drawing.Color.Transparent
        Me.LabelGruppiSupportoAutorizzatiChiusura.BackColor = System.Drawing.Color.Transparent
        Me.LabelGruppiSupportoAutorizzatiApprovazione.BackColor = System.Drawing.Color.Transparent

        ' Guarded because Icone may be Nothing; in that case the trees have no image list, and the
        ' ImageIndex values set on their nodes show no icon.
        If Icone IsNot Nothing Then

            Me.TreeViewGruppiSupportoAutorizzatiAssegnazione.ImageList = Icone.ImageListDinamica

            Me.TreeViewGruppiSupportoAutorizzatiChiusura.ImageList = Icone.ImageListDinamica

            Me.TreeViewGruppiSupportoAutorizzatiApprovazione.ImageList = Icone.ImageListDinamica

        End If

        ' As an Integer local it starts at 0, so the first control gets tab index 1 and the
        ' sequence runs 1 to 12. Checkboxes take 1-4, the tab control 5, the trees 6-8, the group
        ' box 9, the radio buttons 10-11 and the group selector 12. Tab indexes order siblings
        ' within one container, so the numbers only compare among controls with the same parent.
        Dim IndiceTabIndex As Integer

        ' CONTROLLO 1
        IndiceTabIndex = IndiceTabIndex + 1
        CheckBoxIlTicketRichiedeApprovazioneEsplicita.TabIndex = IndiceTabIndex

        ' CONTROLLO 2
        IndiceTabIndex = IndiceTabIndex + 1
        CheckBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione.TabIndex = IndiceTabIndex

        ' CONTROLLO 3
        IndiceTabIndex = IndiceTabIndex + 1
        CheckBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura.TabIndex = IndiceTabIndex

        ' CONTROLLO 4
        IndiceTabIndex = IndiceTabIndex + 1
        CheckBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazione.TabIndex = IndiceTabIndex

        ' CONTROLLO 5
        IndiceTabIndex = IndiceTabIndex + 1
        TabControlGruppiSupportoAutorizzati.TabIndex = IndiceTabIndex

        ' CONTROLLO 5.1
        IndiceTabIndex = IndiceTabIndex + 1
        TreeViewGruppiSupportoAutorizzatiAssegnazione.TabIndex = IndiceTabIndex

        ' CONTROLLO 5.2
        IndiceTabIndex = IndiceTabIndex + 1
        TreeViewGruppiSupportoAutorizzatiChiusura.TabIndex = IndiceTabIndex

        ' CONTROLLO 5.3
        IndiceTabIndex = IndiceTabIndex + 1
        TreeViewGruppiSupportoAutorizzatiApprovazione.TabIndex = IndiceTabIndex

        ' CONTROLLO 6
        IndiceTabIndex = IndiceTabIndex + 1
        GroupBoxAssegnazioneIniziale.TabIndex = IndiceTabIndex

        ' CONTROLLO 6.1
        IndiceTabIndex = IndiceTabIndex + 1
        RadioButtonUsaGruppoSupportoPredefinitoSuOggettoPerAperturaChiamata.TabIndex = IndiceTabIndex

        ' CONTROLLO 6.2
        IndiceTabIndex = IndiceTabIndex + 1
        RadioButtonUsaGruppoSupportoSelezionatoPerAperturaChiamata.TabIndex = IndiceTabIndex

        ' CONTROLLO 6.3
        IndiceTabIndex = IndiceTabIndex + 1
        ' The selector comes last, after both radio buttons that decide whether it is enabled.
        ControlloSelezioneGruppoSupportoPredefinito.TabIndex = IndiceTabIndex

    End Sub


    Private Sub TreeViewGruppiSupportoAutorizzatiAssegnazione_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeViewGruppiSupportoAutorizzatiAssegnazione.AfterSelect


    End Sub

#End Region

End Class
