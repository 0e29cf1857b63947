' Holds the step-by-step navigation and caption setup of a ten-panel wizard user control that
' collects the data for opening a call. GlobalizzaControlli fills every panel header, label, check
' box and radio button from My.Resources, and each header title joins the Tipo resource with
' DescrizioneEstesaTipoChiamata_internal. PremutoAvanti reads PanelCorrente_internal, runs the
' check that gates the next panel, and only if it passes raises the events that set the Indietro
' button, shows that panel through VisualizzaPanel, then raises the events for the Avanti button,
' or Esegui on the last step. ErroreProcedura and DescrizioneErrore give callers read-only access
' to the error state kept in the class fields.
Partial Public Class WizardApriChiamata350
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Captions are read once, at call time. A later change to
    ''' DescrizioneEstesaTipoChiamata_internal or to the resource culture does not show on screen
    ''' until this method runs again.
    ''' </summary>
    Public Sub GlobalizzaControlli()

        ' Each header title has the form "<Tipo>: <description>". With Tipo resolving to T and the
        ' call-type description D, the title reads "T: D". The same concatenation is repeated for
        ' panels 02 to 10, so all ten headers show the same call type.
        Panel01_PanelIntestazione_LabelTitoloIntestazione.Text = My.Resources.Tipo & ": " & DescrizioneEstesaTipoChiamata_internal
        ' Only the subtitle changes from panel to panel and names the step. Here it is the contact
        ' step.
        Panel01_PanelIntestazione_LabelSottotitoloIntestazione.Text = My.Resources.Informazioni_del_contatto

        ' The contact step has two tabs. The first lets a workstation act as the contact, with a
        ' button to change it. The second takes a free-form alternative contact that is not a
        ' workstation in the organization.
        CheckBoxContattoSpecificaPostazione.Text = My.Resources.Impostare_una_postazione_come_contatto_per_il_ticket
        ButtonSfogliaPostazioneContatto.Text = My.Resources.Cambia_postazione
        TabPageContatto.Text = My.Resources.Contatto
        TabPageContattoAlternativo.Text = My.Resources.Contatto_alternativo
        CheckBoxContattoSpecificaContattoAlternativo.Text = My.Resources.Impostare_un_contatto_alternativo_non_presente_come_postazione_nell_organizzazione
        ' The five descriptive labels match the alternative contact's fields: name, phone, e-mail,
        ' address and notes.
        LabelDescrizioneNomeContattoAlternativo.Text = My.Resources.Nome_contatto_alternativo
        LabelDescrizioneTelefonoContattoAlternativo.Text = My.Resources.Telefono_contatto_alternativo
        LabelDescrizioneEMailContattoAlternativo.Text = My.Resources.eMail_contatto_alternativo
        LabelDescrizioneIndirizzoContattoAlternativo.Text = My.Resources.Indirizzo_contatto_alternativo
        LabelDescrizioneNoteContattoAlternativo.Text = My.Resources.Note_contatto_alternativo

        ' Panel 02 shows the complete object list.
        Panel02_PanelIntestazione_LabelTitoloIntestazione.Text = My.Resources.Tipo & ": " &
                DescrizioneEstesaTipoChiamata_internal
        Panel02_PanelIntestazione_LabelSottotitoloIntestazione.Text = My.Resources.Lista_oggetti

        ' This label reuses the resource of the panel 02 subtitle, so both show the same text.
        LabelDescrizioneListaOggettiCompleta.Text = My.Resources.Lista_oggetti

        Panel03_PanelIntestazione_LabelTitoloIntestazione.Text = My.Resources.Tipo & ": " &
                DescrizioneEstesaTipoChiamata_internal
        Panel03_PanelIntestazione_LabelSottotitoloIntestazione.Text = My.Resources.Selezione_tipo_problema

        Panel04_PanelIntestazione_LabelTitoloIntestazione.Text = My.Resources.Tipo & ": " &
                DescrizioneEstesaTipoChiamata_internal
        Panel04_PanelIntestazione_LabelSottotitoloIntestazione.Text = My.Resources.Descrizione_del_problema

        ' Panel 04 collects the problem title and the free-text notes.
        LabelDescrizioneTitoloProblema.Text = My.Resources.Titolo_problema
        LabelDescrizioneNoteProblema.Text = My.Resources.Note_problema

        Panel05_PanelIntestazione_LabelTitoloIntestazione.Text = My.Resources.Tipo & ": " &
                DescrizioneEstesaTipoChiamata_internal
        Panel05_PanelIntestazione_LabelSottotitoloIntestazione.Text = My.Resources.Lista_degli_oggetti_compatibili_con_il_tipo_di_problema

        ' This label again reuses the subtitle resource of panel 05, the list of objects
        ' compatible with the chosen problem type.
        LabelDescrizioneListaOggettiCompatibiliConTipoProblema.Text = My.Resources.Lista_degli_oggetti_compatibili_con_il_tipo_di_problema

        Panel06_PanelIntestazione_LabelTitoloIntestazione.Text = My.Resources.Tipo & ": " &
                DescrizioneEstesaTipoChiamata_internal
        Panel06_PanelIntestazione_LabelSottotitoloIntestazione.Text = My.Resources.Selezione_del_fornitore_e_del_contratto

        ' Panel 06 offers three mutually exclusive external-support choices: no supplier or
        ' contract, the object's default supplier and contract, or a specific pair.
        RadioButtonSupportoEsternoNessunFornitoreEContratto.Text = My.Resources.Nessun_fornitore_o_contratto_di_supporto
        RadioButtonSupportoEsternoUsaFornitoreEContrattoPredefinitiOggetto.Text = My.Resources.Seleziona_il_fornitore_e_il_contratto_di_supporto_predefiniti_per_l_oggetto
        RadioButtonSupportoEsternoSpecificaUnFornitoreEUnContratto.Text = My.Resources.Seleziona_un_fornitore_e_un_contratto_di_supporto_specifici

        ' These labels cover the activity due date and the supplier's own ticket code on the
        ' external-support panel.
        LabelDescrizioneDataScadenzaAttività.Text = My.Resources.Data_scadenza_attività
        LabelDescrizioneCodiceChiamataEsterna.Text = My.Resources.Codice_ticket_del_fornitore

        Panel07_PanelIntestazione_LabelTitoloIntestazione.Text = My.Resources.Tipo & ": " &
                DescrizioneEstesaTipoChiamata_internal
        Panel07_PanelIntestazione_LabelSottotitoloIntestazione.Text = My.Resources.Selezione_del_gruppo_di_supporto

        ' Internal support has only two options, the object's default group or a specific group.
        ' Unlike panel 06, it has no "none" choice.
        RadioButtonSupportoInternoUsaGruppoSupportoPredefinitoOggetto.Text = My.Resources.Seleziona_il_gruppo_di_supporto_predefinito_per_l_oggetto
        RadioButtonSupportoInternoSpecificaUnGruppoSupporto.Text = My.Resources.Seleziona_un_gruppo_di_supporto_specifico

        Panel08_PanelIntestazione_LabelTitoloIntestazione.Text = My.Resources.Tipo & ": " &
                DescrizioneEstesaTipoChiamata_internal
        ' For panel 08 only the header is localized here. It has no other captions in this method.
        Panel08_PanelIntestazione_LabelSottotitoloIntestazione.Text = My.Resources.Flag

        Panel09_PanelIntestazione_LabelTitoloIntestazione.Text = My.Resources.Tipo & ": " &
                DescrizioneEstesaTipoChiamata_internal
        Panel09_PanelIntestazione_LabelSottotitoloIntestazione.Text = My.Resources.Lista_dei_documenti_allegati

        LabelDescrizioneListaDocumentiAllegati.Text = My.Resources.Lista_dei_documenti_allegati

        Panel10_PanelIntestazione_LabelTitoloIntestazione.Text = My.Resources.Tipo & ": " &
                DescrizioneEstesaTipoChiamata_internal
        Panel10_PanelIntestazione_LabelSottotitoloIntestazione.Text = My.Resources.Permessi_di_lettura

        ' Panel 10 lists the users granted read permission. Its label text differs from its
        ' subtitle resource.
        LabelDescrizioneListaDirittiDiLettura.Text = My.Resources.Lista_degli_utenti_con_diritto_di_lettura

    End Sub

    ''' <summary>
    ''' Returns SwErroreProcedura_internal without a setter, so callers can test the flag but cannot
    ''' clear it.
    ''' </summary>
    Public ReadOnly Property ErroreProcedura As Boolean
        Get
            Return SwErroreProcedura_internal
        End Get
    End Property

    ''' <summary>
    ''' Gives the text paired with ErroreProcedura, returned as stored in
    ''' StringaDescrizioneErrore_internal.
    ''' </summary>
    Public ReadOnly Property DescrizioneErrore As String
        Get
            Return StringaDescrizioneErrore_internal
        End Get
    End Property

    ''' <summary>
    ''' Advances the wizard by exactly one panel. Each Case first asks whether the next panel may be
    ''' entered. If that check returns False, nothing happens: the panel stays and no event is
    ''' raised. If it returns True, the steps run in a fixed order: the Indietro button is set from
    ''' the retreat check tied to the panel being left, the next panel is shown, and the Avanti
    ''' button is set from the advance check of the panel after that. There is no Case for PANEL10
    ''' and no Case Else, so a forward press on the last panel does nothing here.
    ''' </summary>
    Public Sub PremutoAvanti()

        Select Case PanelCorrente_internal

            ' Worked trace: the current panel is 01. The check for entering 02 passes. Indietro
            ' follows the retreat-to-01 check. Panel 02 becomes visible. Avanti is enabled only if
            ' entering 03 would pass.
            Case WizardApriChiamata350PanelVisualizzato.PANEL01_POSTAZIONE_CONTATTO

                ' This gate decides whether the press has any effect. Both button updates below
                ' depend on it.
                If ControlloNullaOstaPerAvanzareAlPannello02_GrigliaOggettiCompleta() = True Then

                    ' The back button is computed before the switch. It reflects whether the panel
                    ' now being left can be returned to from the panel about to show.
                    If ControlloNullaOstaPerArretrareAlPannello01_InformazioniContatto() = True Then

                        RaiseEvent AttivaBottoneIndietro()

                    Else

                        RaiseEvent DisattivaBottoneIndietro()

                    End If

                    ' VisualizzaPanel runs between the two button updates. The checks after it
                    ' therefore see any state the panel switch sets up.
                    VisualizzaPanel(WizardApriChiamata350PanelVisualizzato.PANEL02_GRIGLIA_OGGETTI_COMPLETA)

                    ' Avanti is re-evaluated right away. The user cannot press forward again until
                    ' panel 03's precondition holds, or until other code raises
                    ' AttivaBottoneAvanti.
                    If ControlloNullaOstaPerAvanzareAlPannello03_SelezioneTipoProblema() = True Then

                        RaiseEvent AttivaBottoneAvanti()

                    Else

                        RaiseEvent DisattivaBottoneAvanti()

                    End If

                End If


            ' Same three-step pattern, moving from panel 02 to 03. Each later Case shifts the
            ' panel indexes by one.
            Case WizardApriChiamata350PanelVisualizzato.PANEL02_GRIGLIA_OGGETTI_COMPLETA

                If ControlloNullaOstaPerAvanzareAlPannello03_SelezioneTipoProblema() = True Then

                    If ControlloNullaOstaPerArretrareAlPannello02_GrigliaOggettiCompleta() = True Then

                        RaiseEvent AttivaBottoneIndietro()

                    Else

                        RaiseEvent DisattivaBottoneIndietro()

                    End If

                    VisualizzaPanel(WizardApriChiamata350PanelVisualizzato.PANEL03_SELEZIONE_TIPO_PROBLEMA)

                    If ControlloNullaOstaPerAvanzareAlPannello04_NoteProblema() = True Then

                        RaiseEvent AttivaBottoneAvanti()

                    Else

                        RaiseEvent DisattivaBottoneAvanti()

                    End If

                End If

            ' Panel 03 to 04. Avanti on panel 04 depends on whether the compatible-object grid of
            ' panel 05 may be entered.
            Case WizardApriChiamata350PanelVisualizzato.PANEL03_SELEZIONE_TIPO_PROBLEMA

                If ControlloNullaOstaPerAvanzareAlPannello04_NoteProblema() = True Then

                    If ControlloNullaOstaPerArretrareAlPannello03_SelezioneTipoProblema() = True Then

                        RaiseEvent AttivaBottoneIndietro()

                    Else

                        RaiseEvent DisattivaBottoneIndietro()

                    End If

                    VisualizzaPanel(WizardApriChiamata350PanelVisualizzato.PANEL04_NOTE_PROBLEMA)

                    If ControlloNullaOstaPerAvanzareAlPannello05_GrigliaOggettiCompatibiliConTipoProblemaSelezionato() = True Then

                        RaiseEvent AttivaBottoneAvanti()

                    Else

                        RaiseEvent DisattivaBottoneAvanti()

                    End If

                End If

            ' Panel 04 to 05. The gate uses the same check that set Avanti when panel 04 was
            ' shown, so the two normally agree unless the data changed in between.
            Case WizardApriChiamata350PanelVisualizzato.PANEL04_NOTE_PROBLEMA

                If ControlloNullaOstaPerAvanzareAlPannello05_GrigliaOggettiCompatibiliConTipoProblemaSelezionato() = True Then

                    If ControlloNullaOstaPerArretrareAlPannello04_NoteProblema() = True Then

                        RaiseEvent AttivaBottoneIndietro()

                    Else

                        RaiseEvent DisattivaBottoneIndietro()

                    End If

                    VisualizzaPanel(WizardApriChiamata350PanelVisualizzato.PANEL05_GRIGLIA_OGGETTI_COMPATIBILI_CON_TIPO_PROBLEMA)

                    If ControlloNullaOstaPerAvanzareAlPannello06_SupportoEsterno() = True Then

                        RaiseEvent AttivaBottoneAvanti()

                    Else

                        RaiseEvent DisattivaBottoneAvanti()

                    End If

                End If

            ' Panel 05 to 06. The check split across lines is the same comparison with True,
            ' continued with the underscore.
            Case WizardApriChiamata350PanelVisualizzato.PANEL05_GRIGLIA_OGGETTI_COMPATIBILI_CON_TIPO_PROBLEMA

                If ControlloNullaOstaPerAvanzareAlPannello06_SupportoEsterno() _
                        = True Then

                    If ControlloNullaOstaPerArretrareAlPannello05_GrigliaOggettiCompatibiliConTipoProblemaSelezionato() _
                            = True Then

                        RaiseEvent AttivaBottoneIndietro()

                    Else

                        RaiseEvent DisattivaBottoneIndietro()

                    End If

                    VisualizzaPanel(WizardApriChiamata350PanelVisualizzato.PANEL06_SUPPORTO_ESTERNO)

                    If ControlloNullaOstaPerAvanzareAlPannello07_SupportoInterno() _
                            = True Then

                        RaiseEvent AttivaBottoneAvanti()

                    Else

                        RaiseEvent DisattivaBottoneAvanti()

                    End If

                End If

            ' Panel 06 to 07. Avanti on panel 07 depends on the check for entering the flag panel.
            Case WizardApriChiamata350PanelVisualizzato.PANEL06_SUPPORTO_ESTERNO

                If ControlloNullaOstaPerAvanzareAlPannello07_SupportoInterno() = True Then

                    If ControlloNullaOstaPerArretrareAlPannello06_SupportoEsterno() = True Then

                        RaiseEvent AttivaBottoneIndietro()

                    Else

                        RaiseEvent DisattivaBottoneIndietro()

                    End If

                    VisualizzaPanel(WizardApriChiamata350PanelVisualizzato.PANEL07_SUPPORTO_INTERNO)

                    If ControlloNullaOstaPerAvanzareAlPannello08_Flag() = True Then

                        RaiseEvent AttivaBottoneAvanti()

                    Else

                        RaiseEvent DisattivaBottoneAvanti()

                    End If

                End If

            ' Panel 07 to 08. The retreat check used here is the one named for panel 07's
            ' support-group selection.
            Case WizardApriChiamata350PanelVisualizzato.PANEL07_SUPPORTO_INTERNO

                If ControlloNullaOstaPerAvanzareAlPannello08_Flag() = True Then

                    If ControlloNullaOstaPerArretrareAlPannello07_SelezioneGruppoSupporto() = True Then

                        RaiseEvent AttivaBottoneIndietro()

                    Else

                        RaiseEvent DisattivaBottoneIndietro()

                    End If

                    VisualizzaPanel(WizardApriChiamata350PanelVisualizzato.PANEL08_FLAG)

                    If ControlloNullaOstaPerAvanzareAlPannello09_InserimentoAllegati() = True Then

                        RaiseEvent AttivaBottoneAvanti()

                    Else

                        RaiseEvent DisattivaBottoneAvanti()

                    End If

                End If

            ' Panel 08 to 09, the attachments step.
            Case WizardApriChiamata350PanelVisualizzato.PANEL08_FLAG

                If ControlloNullaOstaPerAvanzareAlPannello09_InserimentoAllegati() = True Then

                    If ControlloNullaOstaPerArretrareAlPannello08_Flag() = True Then

                        RaiseEvent AttivaBottoneIndietro()

                    Else

                        RaiseEvent DisattivaBottoneIndietro()

                    End If

                    VisualizzaPanel(WizardApriChiamata350PanelVisualizzato.PANEL09_INSERIMENTO_ALLEGATI)

                    If ControlloNullaOstaPerAvanzareAlPannello10_InserimentoAutorizzazioni() = True Then

                        RaiseEvent AttivaBottoneAvanti()

                    Else

                        RaiseEvent DisattivaBottoneAvanti()

                    End If

                End If

            ' The last transition goes from panel 09 to 10. Because panel 10 has no following
            ' panel, this Case drives the Esegui button instead of Avanti.
            Case WizardApriChiamata350PanelVisualizzato.PANEL09_INSERIMENTO_ALLEGATI

                If ControlloNullaOstaPerAvanzareAlPannello10_InserimentoAutorizzazioni() = True Then

                    If ControlloNullaOstaPerArretrareAlPannello09_InserimentoAllegati() = True Then

                        RaiseEvent AttivaBottoneIndietro()

                    Else

                        RaiseEvent DisattivaBottoneIndietro()

                    End If

                    VisualizzaPanel(WizardApriChiamata350PanelVisualizzato.PANEL10_INSERIMENTO_AUTORIZZAZIONI)

                    ' Esegui is enabled only if the whole wizard passes its final check. The
                    ' Avanti button's state is not changed by this Case.
                    If ControlloNullaOstaPerEsecuzioneWizard() = True Then

                        RaiseEvent AttivaBottoneEsegui()

                    Else

                        RaiseEvent DisattivaBottoneEsegui()

                    End If

                End If

        End Select

    End Sub

End Class
