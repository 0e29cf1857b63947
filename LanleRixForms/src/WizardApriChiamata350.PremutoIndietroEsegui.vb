' Handles the backward step, the final run and the panel switching of a multi-step wizard control
' for opening calls. PremutoIndietro reads PanelCorrente_internal and checks the guard for going
' back one step. It then raises events that enable or disable the Back and Forward buttons, and
' calls VisualizzaPanel for the previous panel. VisualizzaPanel hides the adjacent panel, shows
' the target panel, loads its content, records it as current and calls ImpostaBottoni. The
' per-panel SwVisualizzato flags and PanelCorrente_internal are shared state and must stay in step
' with which panel is visible. PremutoEsegui runs a global guard and then opens a modal form that
' receives the connection settings, the context and every panel's inputs.
Imports LanleRix.StoredProcedures

Partial Public Class WizardApriChiamata350
    Inherits System.Windows.Forms.UserControl

    'Parametri Connessione


    'Informazioni di Contesto per i pannelli

    'Visibilità Panel

    'Progressbar

    'Eventi


    'Navigazione
    Public Sub PremutoIndietro()
        ' Each case moves back exactly one panel. Panel 01 has no case, so pressing Back while it
        ' is current does nothing.
        Select Case PanelCorrente_internal

            ' Going back from panel 02 lands on the first panel, so Back is disabled without any
            ' further check. If the guard for returning to panel 01 fails, nothing changes and
            ' panel 02 stays visible.
            Case WizardApriChiamata350PanelVisualizzato.PANEL02_GRIGLIA_OGGETTI_COMPLETA
                If ControlloNullaOstaPerArretrareAlPannello01_InformazioniContatto() Then
                    'Disattivo Bottone Indietro
                    RaiseEvent DisattivaBottoneIndietro()
                    'Visualizzo Pannello 01
                    VisualizzaPanel(WizardApriChiamata350PanelVisualizzato.PANEL01_POSTAZIONE_CONTATTO)
                    'Se Pannello Precedente
                    If ControlloNullaOstaPerAvanzareAlPannello02_GrigliaOggettiCompleta() Then
                        ' Forward is checked again against the panel just left, so it stays
                        ' enabled only if the data entered so far still allows advancing to panel
                        ' 02.
                        RaiseEvent AttivaBottoneAvanti()
                    Else
                        RaiseEvent DisattivaBottoneAvanti()
                    End If
                End If


            ' Each case from here on has two checks. The outer guard allows the move to the
            ' previous panel. The inner guard decides whether Back remains usable there, by
            ' checking one step further back. Example: leaving panel 03, if the guard for
            ' returning to panel 01 fails, panel 02 appears with Back disabled.
            Case WizardApriChiamata350PanelVisualizzato.PANEL03_SELEZIONE_TIPO_PROBLEMA
                If ControlloNullaOstaPerArretrareAlPannello02_GrigliaOggettiCompleta() Then
                    If ControlloNullaOstaPerArretrareAlPannello01_InformazioniContatto() Then
                        ' The button events are raised before VisualizzaPanel, and VisualizzaPanel
                        ' ends by calling ImpostaBottoni, so that call runs after these events.
                        RaiseEvent AttivaBottoneIndietro()
                    Else
                        RaiseEvent DisattivaBottoneIndietro()
                    End If
                    'Visualizzo Pannello 02
                    VisualizzaPanel(WizardApriChiamata350PanelVisualizzato.PANEL02_GRIGLIA_OGGETTI_COMPLETA)
                    'Se Pannello Precedente
                    If ControlloNullaOstaPerAvanzareAlPannello03_SelezioneTipoProblema() Then
                        RaiseEvent AttivaBottoneAvanti()
                    Else
                        RaiseEvent DisattivaBottoneAvanti()
                    End If
                End If

            ' Same pattern for panel 04 back to 03. The inner check looks at returning to 02, and
            ' Forward depends on whether panel 04 can be reached again.
            Case WizardApriChiamata350PanelVisualizzato.PANEL04_NOTE_PROBLEMA
                If ControlloNullaOstaPerArretrareAlPannello03_SelezioneTipoProblema() Then
                    If ControlloNullaOstaPerArretrareAlPannello02_GrigliaOggettiCompleta() Then
                        RaiseEvent AttivaBottoneIndietro()
                    Else
                        RaiseEvent DisattivaBottoneIndietro()
                    End If
                    'Visualizzo Pannello 03
                    VisualizzaPanel(WizardApriChiamata350PanelVisualizzato.PANEL03_SELEZIONE_TIPO_PROBLEMA)
                    'Se Pannello Precedente
                    If ControlloNullaOstaPerAvanzareAlPannello04_NoteProblema() Then
                        RaiseEvent AttivaBottoneAvanti()
                    Else
                        RaiseEvent DisattivaBottoneAvanti()
                    End If
                End If


            ' Panel 05 back to 04. Showing panel 04 from here hides panel 05, because panel 04's
            ' flag is False at that point.
            Case WizardApriChiamata350PanelVisualizzato.PANEL05_GRIGLIA_OGGETTI_COMPATIBILI_CON_TIPO_PROBLEMA
                If ControlloNullaOstaPerArretrareAlPannello04_NoteProblema() Then
                    If ControlloNullaOstaPerArretrareAlPannello03_SelezioneTipoProblema() Then
                        RaiseEvent AttivaBottoneIndietro()
                    Else
                        RaiseEvent DisattivaBottoneIndietro()
                    End If
                    'Visualizzo Pannello 04
                    VisualizzaPanel(WizardApriChiamata350PanelVisualizzato.PANEL04_NOTE_PROBLEMA)
                    'Se Pannello Precedente
                    If ControlloNullaOstaPerAvanzareAlPannello05_GrigliaOggettiCompatibiliConTipoProblemaSelezionato() Then
                        RaiseEvent AttivaBottoneAvanti()
                    Else
                        RaiseEvent DisattivaBottoneAvanti()
                    End If
                End If


            ' Panel 06 back to 05. The inner check on returning to panel 04 sets the Back button
            ' shown on panel 05.
            Case WizardApriChiamata350PanelVisualizzato.PANEL06_SUPPORTO_ESTERNO
                If ControlloNullaOstaPerArretrareAlPannello05_GrigliaOggettiCompatibiliConTipoProblemaSelezionato() Then
                    If ControlloNullaOstaPerArretrareAlPannello04_NoteProblema() Then
                        RaiseEvent AttivaBottoneIndietro()
                    Else
                        RaiseEvent DisattivaBottoneIndietro()
                    End If
                    'Visualizzo Pannello 05
                    VisualizzaPanel(WizardApriChiamata350PanelVisualizzato.PANEL05_GRIGLIA_OGGETTI_COMPATIBILI_CON_TIPO_PROBLEMA)
                    'Se Pannello Precedente
                    If ControlloNullaOstaPerAvanzareAlPannello06_SupportoEsterno() Then
                        RaiseEvent AttivaBottoneAvanti()
                    Else
                        RaiseEvent DisattivaBottoneAvanti()
                    End If
                End If


            ' Panel 07 back to 06. Forward on panel 06 depends on the guard for advancing to panel
            ' 07.
            Case WizardApriChiamata350PanelVisualizzato.PANEL07_SUPPORTO_INTERNO
                If ControlloNullaOstaPerArretrareAlPannello06_SupportoEsterno() Then
                    If ControlloNullaOstaPerArretrareAlPannello05_GrigliaOggettiCompatibiliConTipoProblemaSelezionato() Then
                        RaiseEvent AttivaBottoneIndietro()
                    Else
                        RaiseEvent DisattivaBottoneIndietro()
                    End If
                    'Visualizzo Pannello 06
                    VisualizzaPanel(WizardApriChiamata350PanelVisualizzato.PANEL06_SUPPORTO_ESTERNO)
                    'Se Pannello Precedente
                    If ControlloNullaOstaPerAvanzareAlPannello07_SupportoInterno() Then
                        RaiseEvent AttivaBottoneAvanti()
                    Else
                        RaiseEvent DisattivaBottoneAvanti()
                    End If
                End If

            ' For panel 07, going back uses the guard named for group selection, while advancing
            ' uses the one named for internal support. Both names refer to the same
            ' PANEL07_SUPPORTO_INTERNO step.
            Case WizardApriChiamata350PanelVisualizzato.PANEL08_FLAG
                If ControlloNullaOstaPerArretrareAlPannello07_SelezioneGruppoSupporto() Then
                    If ControlloNullaOstaPerArretrareAlPannello06_SupportoEsterno() Then
                        RaiseEvent AttivaBottoneIndietro()
                    Else
                        RaiseEvent DisattivaBottoneIndietro()
                    End If
                    'Visualizzo Pannello 07
                    VisualizzaPanel(WizardApriChiamata350PanelVisualizzato.PANEL07_SUPPORTO_INTERNO)
                    'Se Pannello Precedente
                    If ControlloNullaOstaPerAvanzareAlPannello08_Flag() Then
                        RaiseEvent AttivaBottoneAvanti()
                    Else
                        RaiseEvent DisattivaBottoneAvanti()
                    End If
                End If

            ' Panel 09 back to 08. The inner check on returning to panel 07 sets Back on panel 08.
            Case WizardApriChiamata350PanelVisualizzato.PANEL09_INSERIMENTO_ALLEGATI
                If ControlloNullaOstaPerArretrareAlPannello08_Flag() Then
                    If ControlloNullaOstaPerArretrareAlPannello07_SelezioneGruppoSupporto() Then
                        RaiseEvent AttivaBottoneIndietro()
                    Else
                        RaiseEvent DisattivaBottoneIndietro()
                    End If
                    'Visualizzo Pannello 08
                    VisualizzaPanel(WizardApriChiamata350PanelVisualizzato.PANEL08_FLAG)
                    'Se Pannello Precedente
                    If ControlloNullaOstaPerAvanzareAlPannello09_InserimentoAllegati() Then
                        RaiseEvent AttivaBottoneAvanti()
                    Else
                        RaiseEvent DisattivaBottoneAvanti()
                    End If
                End If

            ' Panel 10 is the last panel. Leaving it goes to panel 09, and Forward there depends
            ' on whether panel 10 can be reached again.
            Case WizardApriChiamata350PanelVisualizzato.PANEL10_INSERIMENTO_AUTORIZZAZIONI
                If ControlloNullaOstaPerArretrareAlPannello09_InserimentoAllegati() Then
                    If ControlloNullaOstaPerArretrareAlPannello08_Flag() Then
                        RaiseEvent AttivaBottoneIndietro()
                    Else
                        RaiseEvent DisattivaBottoneIndietro()
                    End If
                    'Visualizzo Pannello 09
                    VisualizzaPanel(WizardApriChiamata350PanelVisualizzato.PANEL09_INSERIMENTO_ALLEGATI)
                    'Se Pannello Precedente
                    If ControlloNullaOstaPerAvanzareAlPannello10_InserimentoAutorizzazioni() Then
                        RaiseEvent AttivaBottoneAvanti()
                    Else
                        RaiseEvent DisattivaBottoneAvanti()
                    End If
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Returns True only when the global guard passes and the dialog has been shown. The caller's
    ''' list is passed on to the dialog by reference, together with the wizard's progress bar.
    ''' </summary>
    Public Function PremutoEsegui(ByRef ListaChiamateAperte As List(Of OggettoChiamata350)) As Boolean
        ' This default only matters if the code ends without reaching either explicit Return
        ' below.
        PremutoEsegui = False

        ' The guard covers the wizard as a whole, not just the current panel. If it fails, no
        ' dialog opens and the method returns False.
        If ControlloNullaOstaPerEsecuzioneWizard() Then

            ' The Using block disposes of the form once ShowDialogConDati returns, or if it
            ' throws.
            Using ApriChiamateMultiple As New FormNuovaChiamataMultiplaLog350

            ' The arguments are matched by position, so their order must follow the parameter list
            ' of ShowDialogConDati. Every value is read from the panel controls at this moment,
            ' including panels that are hidden. The radio buttons pass the chosen support modes as
            ' Booleans. The two grids pass their cached documents and shares as XML.
            Call ApriChiamateMultiple.ShowDialogConDati(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal,
                                                        SIDOrganizzazione_internal, SIDTipoChiamata_internal, TipoOggetti_internal, ListaSIDOggetti_internal,
                                                        SIDPostazioneContatto_internal, TextBoxNomeContattoAlternativo.Text, TextBoxTelefonoContattoAlternativo.Text,
                                                        TextBoxEMailContattoAlternativo.Text, TextBoxIndirizzoContattoAlternativo.Text, TextBoxNoteContattoAlternativo.Text,
                                                        ControlloSelezioneTipoProblema.SIDTipoProblema1Selezionato, ControlloSelezioneTipoProblema.SIDTipoProblema2Selezionato, ControlloSelezioneTipoProblema.SIDTipoProblema3Selezionato,
                                                        TextBoxTitoloProblema.Text, TextBoxNoteProblema.Text, RadioButtonSupportoEsternoNessunFornitoreEContratto.Checked, RadioButtonSupportoEsternoUsaFornitoreEContrattoPredefinitiOggetto.Checked,
                                                        ControlloSelezioneFornitoreEContratto.SIDFornitoreSupportoSelezionato, ControlloSelezioneFornitoreEContratto.SIDContrattoSelezionato, ControlloSelezioneFornitoreEContratto.SIDCoperturaSelezionato,
                                                        ControlloSelezioneFornitoreEContratto.SIDPrioritàSelezionato, ControlloCalendarioDataScadenzaAttività.Valore, TextBoxCodiceChiamataEsterna.Text,
                                                        RadioButtonSupportoInternoUsaGruppoSupportoPredefinitoOggetto.Checked, ControlloSelezioneGruppoSupporto.SIDTipoGruppoSupporto1Selezionato, ControlloSelezioneGruppoSupporto.SIDTipoGruppoSupporto2Selezionato,
                                                        ControlloSelezioneGruppoSupporto.SIDGruppoSupportoSelezionato, ControlloSelezioneFlag.SIDFlag1Selezionato, ControlloSelezioneFlag.NoteFlag1, ControlloSelezioneFlag.SIDFlag2Selezionato,
                                                        ControlloSelezioneFlag.NoteFlag2, ControlloSelezioneFlag.SIDFlag3Selezionato, ControlloSelezioneFlag.NoteFlag3,
                                                        GrigliaDocumentiAllegati.CacheDocumentiXML, GrigliaAutorizzazioniChiamata.CacheCondivisioniXML,
                                                        ProgressBarAperturaChiamate_internal, ListaChiamateAperte)
            End Using

            ' Reaching this line means the dialog ran. It does not say how many calls were
            ' actually opened.
            Return True
        Else
            ' The message text and the title both come from the project resources. The style marks
            ' the box as critical.
            MsgBox(My.Resources.Non_è_possibile_eseguire_l_attività_richiesta_a_causa_di_uno_o_più_problemi_con_la_configurazione_dei_passi_della_procedura_guidata, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Return False
        End If
    End Function

    'Visibilità Panel
    Private Sub VisualizzaPanel(ByVal PanelDaVisualizzare As WizardApriChiamata350PanelVisualizzato)

        ' Each case assumes a move of one step. The case hides only one neighbour, picked by that
        ' neighbour's flag. Example: when showing panel 03, if panel 02's flag is True the user
        ' came forward, so panel 02 is hidden. Otherwise the user came back from panel 04, so
        ' panel 04 is hidden.
        Select Case PanelDaVisualizzare

            ' Panel 01 has no predecessor, so showing it always hides panel 02.
            Case WizardApriChiamata350PanelVisualizzato.PANEL01_POSTAZIONE_CONTATTO
                Panel01_SwVisualizzato_internal = True
                Panel01_InformazioniContatto.Visible = True

                Panel02_SwVisualizzato_internal = False
                Panel02_ListaOggetti.Visible = False

                ' The content is loaded after the panel becomes visible, and it is loaded again on
                ' every visit, not only the first time.
                Panel01_CaricaContenuto_InformazioniContatto()


            ' Panel 02 can be entered from panel 01 going forward or from panel 03 going back. The
            ' flag for panel 01 tells the two cases apart.
            Case WizardApriChiamata350PanelVisualizzato.PANEL02_GRIGLIA_OGGETTI_COMPLETA
                If Panel01_SwVisualizzato_internal Then
                    Panel01_SwVisualizzato_internal = False
                    Panel01_InformazioniContatto.Visible = False
                Else
                    Panel03_SwVisualizzato_internal = False
                    Panel03_SelezioneTipoProblema.Visible = False
                End If
                Panel02_SwVisualizzato_internal = True
                Panel02_ListaOggetti.Visible = True

                ' This runs after the flags are updated, so the loader sees panel 02 marked as
                ' shown and its neighbour marked as hidden.
                Panel02_CaricaContenuto_GrigliaOggettiCompleta()


            ' Same swap for panel 03, between panel 02 and panel 04.
            Case WizardApriChiamata350PanelVisualizzato.PANEL03_SELEZIONE_TIPO_PROBLEMA
                If Panel02_SwVisualizzato_internal Then
                    Panel02_SwVisualizzato_internal = False
                    Panel02_ListaOggetti.Visible = False
                Else
                    Panel04_SwVisualizzato_internal = False
                    Panel04_NoteProblema.Visible = False
                End If
                Panel03_SwVisualizzato_internal = True
                Panel03_SelezioneTipoProblema.Visible = True

                Panel03_CaricaContenuto_ControlloTipiProblema()


            ' Same swap for panel 04, between panel 03 and panel 05.
            Case WizardApriChiamata350PanelVisualizzato.PANEL04_NOTE_PROBLEMA
                If Panel03_SwVisualizzato_internal Then
                    Panel03_SwVisualizzato_internal = False
                    Panel03_SelezioneTipoProblema.Visible = False
                Else
                    Panel05_SwVisualizzato_internal = False
                    Panel05_GrigliaOggettiCompatibiliConTipoProblema.Visible = False
                End If
                Panel04_SwVisualizzato_internal = True
                Panel04_NoteProblema.Visible = True

                Panel04_CaricaContenuto_NoteProblema()


            ' Same swap for panel 05, between panel 04 and panel 06.
            Case WizardApriChiamata350PanelVisualizzato.PANEL05_GRIGLIA_OGGETTI_COMPATIBILI_CON_TIPO_PROBLEMA
                If Panel04_SwVisualizzato_internal Then
                    Panel04_SwVisualizzato_internal = False
                    Panel04_NoteProblema.Visible = False
                Else
                    Panel06_SwVisualizzato_internal = False
                    Panel06_SupportoEsterno.Visible = False
                End If
                Panel05_SwVisualizzato_internal = True
                Panel05_GrigliaOggettiCompatibiliConTipoProblema.Visible = True

                ' The warning flag is reset after loading, every time panel 05 is shown from
                ' either direction.
                Panel05_CaricaContenuto_GrigliaOggettiCompatibiliConTipoProblemaSelezionato()
                'salvataggio per futuro aggiornamento tipo problema generico
                SwAvvisoModificaTipoProblemaVisualizzato_internal = False


            ' Same swap for panel 06, between panel 05 and panel 07.
            Case WizardApriChiamata350PanelVisualizzato.PANEL06_SUPPORTO_ESTERNO
                If Panel05_SwVisualizzato_internal Then
                    Panel05_SwVisualizzato_internal = False
                    Panel05_GrigliaOggettiCompatibiliConTipoProblema.Visible = False
                Else
                    Panel07_SwVisualizzato_internal = False
                    Panel07_SelezioneGruppoSupporto.Visible = False
                End If
                Panel06_SwVisualizzato_internal = True
                Panel06_SupportoEsterno.Visible = True

                Panel06_CaricaContenuto_SupportoEsterno()


            ' Same swap for panel 07, between panel 06 and panel 08.
            Case WizardApriChiamata350PanelVisualizzato.PANEL07_SUPPORTO_INTERNO
                If Panel06_SwVisualizzato_internal Then
                    Panel06_SwVisualizzato_internal = False
                    Panel06_SupportoEsterno.Visible = False
                Else
                    Panel08_SwVisualizzato_internal = False
                    Panel08_Flag.Visible = False
                End If
                Panel07_SwVisualizzato_internal = True
                Panel07_SelezioneGruppoSupporto.Visible = True

                Panel07_CaricaContenuto_SupportoInterno()


            ' Same swap for panel 08, between panel 07 and panel 09.
            Case WizardApriChiamata350PanelVisualizzato.PANEL08_FLAG

                If Panel07_SwVisualizzato_internal Then
                    Panel07_SwVisualizzato_internal = False
                    Panel07_SelezioneGruppoSupporto.Visible = False
                Else
                    Panel09_SwVisualizzato_internal = False
                    Panel09_InserimentoAllegati.Visible = False
                End If
                Panel08_SwVisualizzato_internal = True
                Panel08_Flag.Visible = True


                Panel08_CaricaContenuto_Flag()


            ' Same swap for panel 09, between panel 08 and panel 10.
            Case WizardApriChiamata350PanelVisualizzato.PANEL09_INSERIMENTO_ALLEGATI
                If Panel08_SwVisualizzato_internal Then
                    Panel08_SwVisualizzato_internal = False
                    Panel08_Flag.Visible = False
                Else
                    Panel10_SwVisualizzato_internal = False
                    Panel10_InserimentoAutorizzazioni.Visible = False
                End If
                Panel09_SwVisualizzato_internal = True
                Panel09_InserimentoAllegati.Visible = True

                Panel09_CaricaContenuto_ElencoDocumenti()


            ' Panel 10 is the last panel and can only be entered from panel 09, so panel 09 is
            ' hidden without a check.
            Case WizardApriChiamata350PanelVisualizzato.PANEL10_INSERIMENTO_AUTORIZZAZIONI
                Panel09_SwVisualizzato_internal = False
                Panel09_InserimentoAllegati.Visible = False
                Panel10_SwVisualizzato_internal = True
                Panel10_InserimentoAutorizzazioni.Visible = True

                Panel10_CaricaContenuto_ElencoAutorizzazioni()
        End Select

        ' The current panel is recorded only after the swap and the load. While a CaricaContenuto
        ' routine runs, PanelCorrente_internal still holds the panel being left.
        PanelCorrente_internal = PanelDaVisualizzare

        ' ImpostaBottoni runs with PanelCorrente_internal already set to the new panel, and after
        ' any button events raised by PremutoIndietro.
        ImpostaBottoni()

    End Sub 'VisualizzaPanel


End Class
