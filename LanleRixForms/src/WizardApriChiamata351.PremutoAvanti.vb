' Sets the localized texts of a ten-panel wizard's controls and moves the wizard forward one panel
' at a time. GlobalizzaControlli fills every panel header with the same type title plus a
' panel-specific subtitle, along with the labels, radio buttons and tabs. PremutoAvanti reads
' PanelCorrente_internal and runs the forward check for the current panel. If that check passes,
' it sets the Back button, shows the next panel, and then sets the Next or Execute button by
' raising events, so the host can update its own buttons. ErroreProcedura and DescrizioneErrore
' expose read-only copies of two internal fields.
Partial Public Class WizardApriChiamata351
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Every header title is built from DescrizioneEstesaTipoChiamata_internal at the moment of the
    ''' call, so this must run after that field is set, and again if it changes, or the titles keep
    ''' the old text.
    ''' </summary>
    Public Sub GlobalizzaControlli()

        ' The title is the Tipo resource, then ": ", then the extended description. For a
        ' description D, the label reads the resource text followed by ": D". The same expression
        ' repeats on all ten panel headers.
        Panel01_PanelIntestazione_LabelTitoloIntestazione.Text = My.Resources.Tipo + ": " + DescrizioneEstesaTipoChiamata_internal
        Panel01_PanelIntestazione_LabelSottotitoloIntestazione.Text = My.Resources.Informazioni_del_contatto

        ' The panel 01 contact controls are the check box that turns a workstation into the ticket
        ' contact and the button that changes the chosen workstation.
        CheckBoxContattoSpecificaPostazione.Text = My.Resources.Impostare_una_postazione_come_contatto_per_il_ticket
        ButtonSfogliaPostazioneContatto.Text = My.Resources.Cambia_postazione

        ' The two tab pages split the main contact from the alternative contact.
        TabPageContatto.Text = My.Resources.Contatto
        TabPageContattoAlternativo.Text = My.Resources.Contatto_alternativo

        ' The alternative-contact check box and its five field labels (name, phone, e-mail,
        ' address, notes) are all set from resources, so no Italian text is hard-coded here.
        CheckBoxContattoSpecificaContattoAlternativo.Text = My.Resources.Impostare_un_contatto_alternativo_non_presente_come_postazione_nell_organizzazione
        LabelDescrizioneNomeContattoAlternativo.Text = My.Resources.Nome_contatto_alternativo
        LabelDescrizioneTelefonoContattoAlternativo.Text = My.Resources.Telefono_contatto_alternativo
        LabelDescrizioneEMailContattoAlternativo.Text = My.Resources.eMail_contatto_alternativo
        LabelDescrizioneIndirizzoContattoAlternativo.Text = My.Resources.Indirizzo_contatto_alternativo
        LabelDescrizioneNoteContattoAlternativo.Text = My.Resources.Note_contatto_alternativo

        Panel02_PanelIntestazione_LabelTitoloIntestazione.Text = My.Resources.Tipo + ": " + DescrizioneEstesaTipoChiamata_internal
        ' Panel 02 uses the same Lista_oggetti resource for its subtitle and for the label above
        ' the full object list.
        Panel02_PanelIntestazione_LabelSottotitoloIntestazione.Text = My.Resources.Lista_oggetti
        LabelDescrizioneListaOggettiCompleta.Text = My.Resources.Lista_oggetti

        Panel03_PanelIntestazione_LabelTitoloIntestazione.Text = My.Resources.Tipo + ": " + DescrizioneEstesaTipoChiamata_internal
        Panel03_PanelIntestazione_LabelSottotitoloIntestazione.Text = My.Resources.Selezione_tipo_problema

        Panel04_PanelIntestazione_LabelTitoloIntestazione.Text = My.Resources.Tipo + ": " + DescrizioneEstesaTipoChiamata_internal
        Panel04_PanelIntestazione_LabelSottotitoloIntestazione.Text = My.Resources.Descrizione_del_problema

        LabelDescrizioneTitoloProblema.Text = My.Resources.Titolo_problema
        LabelDescrizioneNoteProblema.Text = My.Resources.Note_problema

        Panel05_PanelIntestazione_LabelTitoloIntestazione.Text = My.Resources.Tipo + ": " + DescrizioneEstesaTipoChiamata_internal
        ' The subtitle and the list label on panel 05 share one resource, which describes objects
        ' compatible with the selected problem type.
        Panel05_PanelIntestazione_LabelSottotitoloIntestazione.Text = My.Resources.Lista_degli_oggetti_compatibili_con_il_tipo_di_problema
        LabelDescrizioneListaOggettiCompatibiliConTipoProblema.Text = My.Resources.Lista_degli_oggetti_compatibili_con_il_tipo_di_problema

        Panel06_PanelIntestazione_LabelTitoloIntestazione.Text = My.Resources.Tipo + ": " + DescrizioneEstesaTipoChiamata_internal
        Panel06_PanelIntestazione_LabelSottotitoloIntestazione.Text = My.Resources.Selezione_del_fornitore_e_del_contratto
        ' The three radio buttons on panel 06 offer three choices: no supplier or contract, the
        ' object's default supplier and contract, or a specific supplier and contract.
        RadioButtonSupportoEsternoNessunFornitoreEContratto.Text = My.Resources.Nessun_fornitore_o_contratto_di_supporto
        RadioButtonSupportoEsternoUsaFornitoreEContrattoPredefinitiOggetto.Text = My.Resources.Seleziona_il_fornitore_e_il_contratto_di_supporto_predefiniti_per_l_oggetto
        RadioButtonSupportoEsternoSpecificaUnFornitoreEUnContratto.Text = My.Resources.Seleziona_un_fornitore_e_un_contratto_di_supporto_specifici
        ' The due-date label and the supplier ticket code label also belong to the
        ' external-support panel.
        LabelDescrizioneDataScadenzaAttività.Text = My.Resources.Data_scadenza_attività
        LabelDescrizioneCodiceChiamataEsterna.Text = My.Resources.Codice_ticket_del_fornitore

        Panel07_PanelIntestazione_LabelTitoloIntestazione.Text = My.Resources.Tipo + ": " + DescrizioneEstesaTipoChiamata_internal
        Panel07_PanelIntestazione_LabelSottotitoloIntestazione.Text = My.Resources.Selezione_del_gruppo_di_supporto
        ' Panel 07 has two choices: the object's default support group or a specific group.
        RadioButtonSupportoInternoUsaGruppoSupportoPredefinitoOggetto.Text = My.Resources.Seleziona_il_gruppo_di_supporto_predefinito_per_l_oggetto
        RadioButtonSupportoInternoSpecificaUnGruppoSupporto.Text = My.Resources.Seleziona_un_gruppo_di_supporto_specifico

        Panel08_PanelIntestazione_LabelTitoloIntestazione.Text = My.Resources.Tipo + ": " + DescrizioneEstesaTipoChiamata_internal
        ' Panel 08 gets only its header texts here; no other control on it is relabelled.
        Panel08_PanelIntestazione_LabelSottotitoloIntestazione.Text = My.Resources.Flag

        Panel09_PanelIntestazione_LabelTitoloIntestazione.Text = My.Resources.Tipo + ": " + DescrizioneEstesaTipoChiamata_internal
        Panel09_PanelIntestazione_LabelSottotitoloIntestazione.Text = My.Resources.Lista_dei_documenti_allegati
        LabelDescrizioneListaDocumentiAllegati.Text = My.Resources.Lista_dei_documenti_allegati

        Panel10_PanelIntestazione_LabelTitoloIntestazione.Text = My.Resources.Tipo + ": " + DescrizioneEstesaTipoChiamata_internal
        Panel10_PanelIntestazione_LabelSottotitoloIntestazione.Text = My.Resources.Permessi_di_lettura
        ' Unlike panels 02, 05 and 09, panel 10's list label uses a different resource from its
        ' subtitle.
        LabelDescrizioneListaDirittiDiLettura.Text = My.Resources.Lista_degli_utenti_con_diritto_di_lettura

    End Sub

    ''' <summary>
    ''' Returns SwErroreProcedura_internal unchanged; nothing in this member computes or resets it.
    ''' </summary>
    Public ReadOnly Property ErroreProcedura As Boolean
        Get
            Return SwErroreProcedura_internal
        End Get
    End Property

    ''' <summary>
    ''' Returns StringaDescrizioneErrore_internal as it stands; it is read together with
    ''' ErroreProcedura.
    ''' </summary>
    Public ReadOnly Property DescrizioneErrore As String
        Get
            Return StringaDescrizioneErrore_internal
        End Get
    End Property

    ''' <summary>
    ''' Advances the wizard by one panel, and only when the current panel's forward check returns
    ''' True. When the check fails, no event is raised and the visible panel stays the same, so the
    ''' host's buttons keep their previous state.
    ''' </summary>
    Public Sub PremutoAvanti()
        ' PANEL10_INSERIMENTO_AUTORIZZAZIONI has no Case, so calling this while the last panel is
        ' shown does nothing.
        Select Case PanelCorrente_internal
            ' Each Case follows the same steps. It checks that the next panel may be reached, sets
            ' Back from the check for returning to the panel being left, shows the next panel, and
            ' then sets Next from the following panel's forward check.
            Case WizardApriChiamata350PanelVisualizzato.PANEL01_POSTAZIONE_CONTATTO
                'Controlli sul pannello corrente
                If ControlloNullaOstaPerAvanzareAlPannello02_GrigliaOggettiCompleta() Then
                    'Visualizzazione nuovo pannello
                    If ControlloNullaOstaPerArretrareAlPannello01_InformazioniContatto() Then

                        ' Back is enabled here because, once panel 02 is shown, pressing Back
                        ' would return to panel 01, so this is panel 01's return check.
                        RaiseEvent AttivaBottoneIndietro()

                    Else
                        RaiseEvent DisattivaBottoneIndietro()
                    End If

                    ' The Back decision is taken before the switch and the Next decision after it,
                    ' so both events describe the newly shown panel.
                    VisualizzaPanel(WizardApriChiamata350PanelVisualizzato.PANEL02_GRIGLIA_OGGETTI_COMPLETA)


                    ' This is the same gate the PANEL02 Case checks on the next press. The Next
                    ' button's state on arrival therefore matches what pressing it will do.
                    If ControlloNullaOstaPerAvanzareAlPannello03_SelezioneTipoProblema() Then

                        RaiseEvent AttivaBottoneAvanti()

                    Else
                        RaiseEvent DisattivaBottoneAvanti()
                    End If
                End If

            ' From panel 02 the wizard moves to problem-type selection. Back depends on whether
            ' returning to the full object grid is allowed.
            Case WizardApriChiamata350PanelVisualizzato.PANEL02_GRIGLIA_OGGETTI_COMPLETA
                'Controlli sul pannello corrente
                If ControlloNullaOstaPerAvanzareAlPannello03_SelezioneTipoProblema() Then
                    'Visualizzazione nuovo pannello

                    If ControlloNullaOstaPerArretrareAlPannello02_GrigliaOggettiCompleta() Then

                        RaiseEvent AttivaBottoneIndietro()

                    Else
                        RaiseEvent DisattivaBottoneIndietro()
                    End If

                    VisualizzaPanel(WizardApriChiamata350PanelVisualizzato.PANEL03_SELEZIONE_TIPO_PROBLEMA)


                    ' The forward check for the notes panel decides whether Next is usable on the
                    ' problem-type panel just shown.
                    If ControlloNullaOstaPerAvanzareAlPannello04_NoteProblema() Then

                        RaiseEvent AttivaBottoneAvanti()

                    Else
                        RaiseEvent DisattivaBottoneAvanti()
                    End If
                End If

            ' From problem-type selection the wizard moves to the problem notes panel.
            Case WizardApriChiamata350PanelVisualizzato.PANEL03_SELEZIONE_TIPO_PROBLEMA
                'Controlli sul pannello corrente
                If ControlloNullaOstaPerAvanzareAlPannello04_NoteProblema() Then
                    'Visualizzazione nuovo pannello
                    If ControlloNullaOstaPerArretrareAlPannello03_SelezioneTipoProblema() Then

                        RaiseEvent AttivaBottoneIndietro()

                    Else
                        RaiseEvent DisattivaBottoneIndietro()
                    End If

                    VisualizzaPanel(WizardApriChiamata350PanelVisualizzato.PANEL04_NOTE_PROBLEMA)

                    ' The check for reaching panel 05 depends on this being evaluated after panel
                    ' 04 is shown, so Next reflects the notes panel's state.
                    If ControlloNullaOstaPerAvanzareAlPannello05_GrigliaOggettiCompatibiliConTipoProblemaSelezionato() Then

                        RaiseEvent AttivaBottoneAvanti()

                    Else
                        RaiseEvent DisattivaBottoneAvanti()
                    End If
                End If


            ' From the notes panel the wizard moves to the grid of objects compatible with the
            ' selected problem type.
            Case WizardApriChiamata350PanelVisualizzato.PANEL04_NOTE_PROBLEMA
                'Controlli sul pannello corrente
                If ControlloNullaOstaPerAvanzareAlPannello05_GrigliaOggettiCompatibiliConTipoProblemaSelezionato() Then
                    'Visualizzazione nuovo pannello
                    If ControlloNullaOstaPerArretrareAlPannello04_NoteProblema() Then

                        RaiseEvent AttivaBottoneIndietro()

                    Else
                        RaiseEvent DisattivaBottoneIndietro()
                    End If

                    VisualizzaPanel(WizardApriChiamata350PanelVisualizzato.PANEL05_GRIGLIA_OGGETTI_COMPATIBILI_CON_TIPO_PROBLEMA)

                    If ControlloNullaOstaPerAvanzareAlPannello06_SupportoEsterno() Then

                        RaiseEvent AttivaBottoneAvanti()

                    Else
                        RaiseEvent DisattivaBottoneAvanti()
                    End If
                End If

            ' From the compatible-object grid the wizard moves to external support selection.
            Case WizardApriChiamata350PanelVisualizzato.PANEL05_GRIGLIA_OGGETTI_COMPATIBILI_CON_TIPO_PROBLEMA
                'Controlli sul pannello corrente
                If ControlloNullaOstaPerAvanzareAlPannello06_SupportoEsterno() Then
                    'Visualizzazione nuovo pannello

                    If ControlloNullaOstaPerArretrareAlPannello05_GrigliaOggettiCompatibiliConTipoProblemaSelezionato() Then

                        RaiseEvent AttivaBottoneIndietro()

                    Else
                        RaiseEvent DisattivaBottoneIndietro()
                    End If


                    VisualizzaPanel(WizardApriChiamata350PanelVisualizzato.PANEL06_SUPPORTO_ESTERNO)


                    ' Next on the external-support panel follows the forward check for internal
                    ' support.
                    If ControlloNullaOstaPerAvanzareAlPannello07_SupportoInterno() Then

                        RaiseEvent AttivaBottoneAvanti()
                    Else
                        RaiseEvent DisattivaBottoneAvanti()
                    End If
                End If

            ' From external support the wizard moves to internal support group selection.
            Case WizardApriChiamata350PanelVisualizzato.PANEL06_SUPPORTO_ESTERNO
                'Controlli sul pannello corrente
                If ControlloNullaOstaPerAvanzareAlPannello07_SupportoInterno() Then
                    'Visualizzazione nuovo pannello
                    If ControlloNullaOstaPerArretrareAlPannello06_SupportoEsterno() Then

                        RaiseEvent AttivaBottoneIndietro()

                    Else
                        RaiseEvent DisattivaBottoneIndietro()
                    End If


                    VisualizzaPanel(WizardApriChiamata350PanelVisualizzato.PANEL07_SUPPORTO_INTERNO)


                    If ControlloNullaOstaPerAvanzareAlPannello08_Flag() Then

                        RaiseEvent AttivaBottoneAvanti()
                    Else
                        RaiseEvent DisattivaBottoneAvanti()
                    End If
                End If

            ' Here the Back check for panel 07 is
            ' ControlloNullaOstaPerArretrareAlPannello07_SelezioneGruppoSupporto, not a method
            ' named after PANEL07_SUPPORTO_INTERNO.
            Case WizardApriChiamata350PanelVisualizzato.PANEL07_SUPPORTO_INTERNO
                'Controlli sul pannello corrente
                If ControlloNullaOstaPerAvanzareAlPannello08_Flag() Then
                    'Visualizzazione nuovo pannello
                    If ControlloNullaOstaPerArretrareAlPannello07_SelezioneGruppoSupporto() Then

                        RaiseEvent AttivaBottoneIndietro()

                    Else
                        RaiseEvent DisattivaBottoneIndietro()
                    End If


                    VisualizzaPanel(WizardApriChiamata350PanelVisualizzato.PANEL08_FLAG)


                    If ControlloNullaOstaPerAvanzareAlPannello09_InserimentoAllegati() Then

                        RaiseEvent AttivaBottoneAvanti()
                    Else
                        RaiseEvent DisattivaBottoneAvanti()
                    End If
                End If

            ' From the flag panel the wizard moves to the attachments panel.
            Case WizardApriChiamata350PanelVisualizzato.PANEL08_FLAG
                'Controlli sul pannello corrente
                If ControlloNullaOstaPerAvanzareAlPannello09_InserimentoAllegati() Then
                    'Visualizzazione nuovo pannello
                    If ControlloNullaOstaPerArretrareAlPannello08_Flag() Then

                        RaiseEvent AttivaBottoneIndietro()

                    Else
                        RaiseEvent DisattivaBottoneIndietro()
                    End If


                    VisualizzaPanel(WizardApriChiamata350PanelVisualizzato.PANEL09_INSERIMENTO_ALLEGATI)


                    If ControlloNullaOstaPerAvanzareAlPannello10_InserimentoAutorizzazioni() Then

                        RaiseEvent AttivaBottoneAvanti()
                    Else
                        RaiseEvent DisattivaBottoneAvanti()
                    End If
                End If

            ' This is the last forward step: from attachments to the read-permissions panel.
            Case WizardApriChiamata350PanelVisualizzato.PANEL09_INSERIMENTO_ALLEGATI
                'Controlli sul pannello corrente
                If ControlloNullaOstaPerAvanzareAlPannello10_InserimentoAutorizzazioni() Then
                    'Visualizzazione nuovo pannello
                    If ControlloNullaOstaPerArretrareAlPannello09_InserimentoAllegati() Then

                        RaiseEvent AttivaBottoneIndietro()

                    Else
                        RaiseEvent DisattivaBottoneIndietro()
                    End If


                    VisualizzaPanel(WizardApriChiamata350PanelVisualizzato.PANEL10_INSERIMENTO_AUTORIZZAZIONI)


                    ' On the last panel the Execute button, not Next, is set from
                    ' ControlloNullaOstaPerEsecuzioneWizard. No Next event is raised in this step.
                    If ControlloNullaOstaPerEsecuzioneWizard() Then

                        RaiseEvent AttivaBottoneEsegui()
                    Else
                        RaiseEvent DisattivaBottoneEsegui()
                    End If
                End If
        End Select
    End Sub
End Class
