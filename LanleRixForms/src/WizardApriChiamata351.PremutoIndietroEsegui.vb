' Drives backward navigation and the final run of a ten-step wizard that collects the data needed
' to open calls on a set of objects. PremutoIndietro reads the current step from
' PanelCorrente_internal and asks the ControlloNullaOsta checks whether the step behind may be
' shown again. It then raises events telling the host to enable or disable its Back and Forward
' buttons. VisualizzaPanel does the switch itself: it hides the neighbouring panel, shows the
' target, loads its content and records the new current step. PremutoEsegui runs the final check
' and, if it passes, hands every value gathered by the steps to a modal dialog along with the
' caller's list.
#Region " Imports "

Imports LanleRix.StoredProcedures

#End Region

Partial Public Class WizardApriChiamata351

    Inherits System.Windows.Forms.UserControl

#Region " Variabili Private "

#End Region

#Region " Controlli "

#End Region

#Region " Eventi "

#End Region

#Region " Metodi Pubblici "

    '***    Gestione Eventi
    Public Sub PremutoIndietro()

        ' Each case moves exactly one step back. The first step has no case, so on PANEL01 or any
        ' unlisted value the call does nothing and raises no events. Every case keeps the same
        ' order: check that the target step may be re-entered, set Back from the step before the
        ' target, switch panels, then set Forward from the step just left.
        Select Case Me.PanelCorrente_internal

            ' From step 2 the target is step 1, which has nothing behind it, so Back is always
            ' disabled here instead of being decided by a check.
            Case WizardApriChiamata350PanelVisualizzato.PANEL02_GRIGLIA_OGGETTI_COMPLETA

                ' If this check refuses, nothing changes: the panel stays where it is and no
                ' button event is raised.
                If Me.ControlloNullaOstaPerArretrareAlPannello01_InformazioniContatto = True Then
                    '***    Disattiva bottone indietro
                    RaiseEvent DisattivaBottoneIndietro()
                    '***    Visualizza Panel corrispondente
                    Me.VisualizzaPanel(WizardApriChiamata350PanelVisualizzato.PANEL01_POSTAZIONE_CONTATTO)
                    '***    Tento attivazione/dis bottoni
                    If Me.ControlloNullaOstaPerAvanzareAlPannello02_GrigliaOggettiCompleta = True Then
                        ' Forward is enabled only if step 2, the step just left, could be reached
                        ' again from step 1, so the user can undo the Back press. These events are
                        ' raised after VisualizzaPanel returns, and VisualizzaPanel ends by
                        ' calling ImpostaBottoni, so they come after whatever ImpostaBottoni sets.
                        RaiseEvent AttivaBottoneAvanti()
                    Else
                        RaiseEvent DisattivaBottoneAvanti()
                    End If
                End If

            ' Worked trace from step 3: if step 2 may be re-entered, Back follows the re-entry
            ' check for step 1, panel 2 is shown, and Forward follows the advance check for step
            ' 3. The same pattern repeats up to step 10.
            Case WizardApriChiamata350PanelVisualizzato.PANEL03_SELEZIONE_TIPO_PROBLEMA

                If Me.ControlloNullaOstaPerArretrareAlPannello02_GrigliaOggettiCompleta = True Then
                    '***    Disattiva bottone indietro
                    If Me.ControlloNullaOstaPerArretrareAlPannello01_InformazioniContatto = True Then
                        ' Back stays usable only when the target step itself has somewhere to go
                        ' back to, here step 1.
                        RaiseEvent AttivaBottoneIndietro()
                    Else
                        RaiseEvent DisattivaBottoneIndietro()
                    End If
                    '***    Visualizza Panel corrispondente
                    Me.VisualizzaPanel(WizardApriChiamata350PanelVisualizzato.PANEL02_GRIGLIA_OGGETTI_COMPLETA)
                    '***    Tento attivazione/dis bottoni
                    If Me.ControlloNullaOstaPerAvanzareAlPannello03_SelezioneTipoProblema = True Then
                        RaiseEvent AttivaBottoneAvanti()
                    Else
                        RaiseEvent DisattivaBottoneAvanti()
                    End If
                End If

            ' Example from step 4: the re-entry check for step 3 decides whether anything happens,
            ' the re-entry check for step 2 decides Back, and the advance check for step 4 decides
            ' Forward.
            Case WizardApriChiamata350PanelVisualizzato.PANEL04_NOTE_PROBLEMA

                If Me.ControlloNullaOstaPerArretrareAlPannello03_SelezioneTipoProblema = True Then
                    '***    Disattiva bottone indietro
                    If Me.ControlloNullaOstaPerArretrareAlPannello02_GrigliaOggettiCompleta = True Then
                        RaiseEvent AttivaBottoneIndietro()
                    Else
                        RaiseEvent DisattivaBottoneIndietro()
                    End If
                    '***    Visualizza Panel corrispondente
                    Me.VisualizzaPanel(WizardApriChiamata350PanelVisualizzato.PANEL03_SELEZIONE_TIPO_PROBLEMA)
                    '***    Tento attivazione/dis bottoni
                    If Me.ControlloNullaOstaPerAvanzareAlPannello04_NoteProblema = True Then
                        RaiseEvent AttivaBottoneAvanti()
                    Else
                        RaiseEvent DisattivaBottoneAvanti()
                    End If
                End If

            ' Going back from step 5 lands on step 4.
            ' SwAvvisoModificaTipoProblemaVisualizzato_internal is reset in VisualizzaPanel only
            ' when step 5 is shown, not when it is left.
            Case WizardApriChiamata350PanelVisualizzato.PANEL05_GRIGLIA_OGGETTI_COMPATIBILI_CON_TIPO_PROBLEMA

                If Me.ControlloNullaOstaPerArretrareAlPannello04_NoteProblema = True Then
                    '***    Disattiva bottone indietro
                    If Me.ControlloNullaOstaPerArretrareAlPannello03_SelezioneTipoProblema = True Then
                        RaiseEvent AttivaBottoneIndietro()
                    Else
                        RaiseEvent DisattivaBottoneIndietro()
                    End If
                    '***    Visualizza Panel corrispondente
                    Me.VisualizzaPanel(WizardApriChiamata350PanelVisualizzato.PANEL04_NOTE_PROBLEMA)
                    '***    Tento attivazione/dis bottoni
                    If Me.ControlloNullaOstaPerAvanzareAlPannello05_GrigliaOggettiCompatibiliConTipoProblemaSelezionato = True Then
                        RaiseEvent AttivaBottoneAvanti()
                    Else
                        RaiseEvent DisattivaBottoneAvanti()
                    End If
                End If

            ' Returning to step 5 reloads its object grid, because VisualizzaPanel runs the loader
            ' of the target step on every switch.
            Case WizardApriChiamata350PanelVisualizzato.PANEL06_SUPPORTO_ESTERNO

                If Me.ControlloNullaOstaPerArretrareAlPannello05_GrigliaOggettiCompatibiliConTipoProblemaSelezionato = True Then
                    '***    Disattiva bottone indietro
                    If Me.ControlloNullaOstaPerArretrareAlPannello04_NoteProblema = True Then
                        RaiseEvent AttivaBottoneIndietro()
                    Else
                        RaiseEvent DisattivaBottoneIndietro()
                    End If
                    '***    Visualizza Panel corrispondente
                    Me.VisualizzaPanel(WizardApriChiamata350PanelVisualizzato.PANEL05_GRIGLIA_OGGETTI_COMPATIBILI_CON_TIPO_PROBLEMA)
                    '***    Tento attivazione/dis bottoni
                    If Me.ControlloNullaOstaPerAvanzareAlPannello06_SupportoEsterno = True Then
                        RaiseEvent AttivaBottoneAvanti()
                    Else
                        RaiseEvent DisattivaBottoneAvanti()
                    End If
                End If

            ' Going back from step 7 lands on the external-support step, and Forward is then
            ' decided by whether step 7 could be reached again.
            Case WizardApriChiamata350PanelVisualizzato.PANEL07_SUPPORTO_INTERNO

                If Me.ControlloNullaOstaPerArretrareAlPannello06_SupportoEsterno = True Then
                    '***    Disattiva bottone indietro
                    If Me.ControlloNullaOstaPerArretrareAlPannello05_GrigliaOggettiCompatibiliConTipoProblemaSelezionato = True Then
                        RaiseEvent AttivaBottoneIndietro()
                    Else
                        RaiseEvent DisattivaBottoneIndietro()
                    End If
                    '***    Visualizza Panel corrispondente
                    Me.VisualizzaPanel(WizardApriChiamata350PanelVisualizzato.PANEL06_SUPPORTO_ESTERNO)
                    '***    Tento attivazione/dis bottoni
                    If Me.ControlloNullaOstaPerAvanzareAlPannello07_SupportoInterno = True Then
                        RaiseEvent AttivaBottoneAvanti()
                    Else
                        RaiseEvent DisattivaBottoneAvanti()
                    End If
                End If

            ' The re-entry check used for step 7 here is the one named for support-group
            ' selection. The same check decides Back when leaving step 9 below.
            Case WizardApriChiamata350PanelVisualizzato.PANEL08_FLAG

                If Me.ControlloNullaOstaPerArretrareAlPannello07_SelezioneGruppoSupporto = True Then
                    '***    Disattiva bottone indietro
                    If Me.ControlloNullaOstaPerArretrareAlPannello06_SupportoEsterno = True Then
                        RaiseEvent AttivaBottoneIndietro()
                    Else
                        RaiseEvent DisattivaBottoneIndietro()
                    End If
                    '***    Visualizza Panel corrispondente
                    Me.VisualizzaPanel(WizardApriChiamata350PanelVisualizzato.PANEL07_SUPPORTO_INTERNO)
                    '***    Tento attivazione/dis bottoni
                    If Me.ControlloNullaOstaPerAvanzareAlPannello08_Flag = True Then
                        RaiseEvent AttivaBottoneAvanti()
                    Else
                        RaiseEvent DisattivaBottoneAvanti()
                    End If
                End If

            ' Going back from step 9 shows the flag step; Back stays usable only if step 7 passes
            ' its re-entry check.
            Case WizardApriChiamata350PanelVisualizzato.PANEL09_INSERIMENTO_ALLEGATI

                If Me.ControlloNullaOstaPerArretrareAlPannello08_Flag = True Then
                    '***    Disattiva bottone indietro
                    If Me.ControlloNullaOstaPerArretrareAlPannello07_SelezioneGruppoSupporto = True Then
                        RaiseEvent AttivaBottoneIndietro()
                    Else
                        RaiseEvent DisattivaBottoneIndietro()
                    End If
                    '***    Visualizza Panel corrispondente
                    Me.VisualizzaPanel(WizardApriChiamata350PanelVisualizzato.PANEL08_FLAG)
                    '***    Tento attivazione/dis bottoni
                    If Me.ControlloNullaOstaPerAvanzareAlPannello09_InserimentoAllegati = True Then
                        RaiseEvent AttivaBottoneAvanti()
                    Else
                        RaiseEvent DisattivaBottoneAvanti()
                    End If
                End If

            ' Step 10 is the last step. Going back from it shows the attachments step, and Forward
            ' is re-enabled only if step 10 would pass its advance check again.
            Case WizardApriChiamata350PanelVisualizzato.PANEL10_INSERIMENTO_AUTORIZZAZIONI

                If Me.ControlloNullaOstaPerArretrareAlPannello09_InserimentoAllegati = True Then
                    '***    Disattiva bottone indietro
                    If Me.ControlloNullaOstaPerArretrareAlPannello08_Flag = True Then
                        RaiseEvent AttivaBottoneIndietro()
                    Else
                        RaiseEvent DisattivaBottoneIndietro()
                    End If
                    '***    Visualizza Panel corrispondente
                    Me.VisualizzaPanel(WizardApriChiamata350PanelVisualizzato.PANEL09_INSERIMENTO_ALLEGATI)
                    '***    Tento attivazione/dis bottoni
                    If Me.ControlloNullaOstaPerAvanzareAlPannello10_InserimentoAutorizzazioni = True Then
                        RaiseEvent AttivaBottoneAvanti()
                    Else
                        RaiseEvent DisattivaBottoneAvanti()
                    End If
                End If

        End Select

    End Sub

    ''' <summary>
    ''' Returns True once the dialog has been shown and closed, without looking at anything the
    ''' dialog did. Returns False only when the pre-run check fails. This method does not touch the
    ''' caller's list itself; it only passes it to the dialog.
    ''' </summary>
    Public Function PremutoEsegui(ByRef ListaChiamateAperte As List(Of OggettoChiamata350)) As Boolean

        Dim blnEseguitoConSuccesso As Boolean = False

        '***    verifica messaggi di allerta per la compatibilità
        If ControlloNullaOstaPerEsecuzioneWizard() = True Then

            ' Using disposes the dialog form as soon as ShowDialogConDati returns, so nothing can
            ' be read from it after End Using.
            Using frmFinestraAperturaChiamata As New LanleRix.Forms.FormNuovaChiamataMultiplaLog350
            ' Every value is read from the step controls at the moment of the call, not from a
            ' saved snapshot. Whatever those controls hold now is what gets sent. CShort throws an
            ' OverflowException before the dialog opens if the timeout is outside the Short range
            ' of -32768 to 32767.
            frmFinestraAperturaChiamata.ShowDialogConDati(Me.NomeServer_internal,
                                                          Me.NomeDatabase_internal,
                                                          CShort(Me.ConnectionTimeOut_internal),
                                                          Me.SIDOrganizzazione_internal,
                                                          Me.SIDTipoChiamata_internal,
                                                          Me.TipoOggetti_internal,
                                                          Me.ListaSIDOggetti_internal,
                                                          Me.SIDPostazioneContatto_internal,
                                                          Me.TextBoxNomeContattoAlternativo.Text,
                                                          Me.TextBoxTelefonoContattoAlternativo.Text,
                                                          Me.TextBoxEMailContattoAlternativo.Text,
                                                          Me.TextBoxIndirizzoContattoAlternativo.Text,
                                                          Me.TextBoxNoteContattoAlternativo.Text,
                                                          Me.ControlloSelezioneTipoProblema.SIDTipoProblema1Selezionato,
                                                          Me.ControlloSelezioneTipoProblema.SIDTipoProblema2Selezionato,
                                                          Me.ControlloSelezioneTipoProblema.SIDTipoProblema3Selezionato,
                                                          Me.TextBoxTitoloProblema.Text,
                                                          Me.TextBoxNoteProblema.Text,
                                                          Me.RadioButtonSupportoEsternoNessunFornitoreEContratto.Checked,
                                                          Me.RadioButtonSupportoEsternoUsaFornitoreEContrattoPredefinitiOggetto.Checked,
                                                          Me.ControlloSelezioneFornitoreEContratto.SIDFornitoreSupportoSelezionato,
                                                          Me.ControlloSelezioneFornitoreEContratto.SIDContrattoSelezionato,
                                                          Me.ControlloSelezioneFornitoreEContratto.SIDCoperturaSelezionato,
                                                          Me.ControlloSelezioneFornitoreEContratto.SIDPrioritàSelezionato,
                                                          Me.ControlloCalendarioDataScadenzaAttività.Valore,
                                                          Me.TextBoxCodiceChiamataEsterna.Text,
                                                          Me.RadioButtonSupportoInternoUsaGruppoSupportoPredefinitoOggetto.Checked,
                                                          Me.ControlloSelezioneGruppoSupporto.SIDTipoGruppoSupporto1Selezionato,
                                                          Me.ControlloSelezioneGruppoSupporto.SIDTipoGruppoSupporto2Selezionato,
                                                          Me.ControlloSelezioneGruppoSupporto.SIDGruppoSupportoSelezionato,
                                                          Me.ControlloSelezioneFlag.SIDFlag1Selezionato,
                                                          Me.ControlloSelezioneFlag.NoteFlag1,
                                                          Me.ControlloSelezioneFlag.SIDFlag2Selezionato,
                                                          Me.ControlloSelezioneFlag.NoteFlag2,
                                                          Me.ControlloSelezioneFlag.SIDFlag3Selezionato,
                                                          Me.ControlloSelezioneFlag.NoteFlag3,
                                                          Me.GrigliaDocumentiAllegati.CacheDocumentiXML,
                                                          Me.GrigliaAutorizzazioniChiamata.CacheCondivisioniXML,
                                                          Me.ProgressBarAperturaChiamate_internal,
                                                          ListaChiamateAperte)
            End Using

            ' Success here only means the dialog ran. No outcome of opening the calls is checked.
            blnEseguitoConSuccesso = True

        Else

            '***    Messaggio
            blnEseguitoConSuccesso = False

            ' The check returns only a Boolean, so the user gets one generic critical message,
            ' with its text and caption taken from the resources.
            MsgBox(My.Resources.Non_è_possibile_eseguire_l_attività_richiesta_a_causa_di_uno_o_più_problemi_con_la_configurazione_dei_passi_della_procedura_guidata, MsgBoxStyle.Critical, My.Resources.Attenzione)

        End If

        Return blnEseguitoConSuccesso

    End Function

#End Region

#Region " Metodi Privati "

    ''' <summary>
    ''' Switches the wizard to one step: hides the neighbouring panel the user came from, shows the
    ''' target, runs the target's content loader, then stores the step in PanelCorrente_internal and
    ''' refreshes the buttons. It assumes navigation moves one step at a time, because for each
    ''' middle step only the two adjacent panels are considered for hiding.
    ''' </summary>
    Private Sub VisualizzaPanel(ByVal PanelDaVisualizzare As WizardApriChiamata350PanelVisualizzato)

        ' Each PanelNN_SwVisualizzato_internal flag mirrors the Visible state of its panel and is
        ' updated with it in every branch. The flags, not Visible, decide which neighbour gets
        ' hidden.
        Select Case PanelDaVisualizzare

            ' Step 1 has only a forward neighbour, so panel 2 is hidden and its flag cleared
            ' without a test, even when it was not showing.
            Case WizardApriChiamata350PanelVisualizzato.PANEL01_POSTAZIONE_CONTATTO

                Me.Panel01_SwVisualizzato_internal = True
                Me.Panel01_InformazioniContatto.Visible = True

                Me.Panel02_SwVisualizzato_internal = False
                Me.Panel02_ListaOggetti.Visible = False

                ' The loader runs after the panel is made visible and on every visit, so coming
                ' back to a step reloads its content.
                Me.Panel01_CaricaContenuto_InformazioniContatto()

            Case WizardApriChiamata350PanelVisualizzato.PANEL02_GRIGLIA_OGGETTI_COMPLETA

                ' Coming forward from step 1, the step-1 flag is set and panel 1 is hidden. Coming
                ' back from step 3, that flag is False, so panel 3 is hidden instead. The lower
                ' neighbour is tested first, so if both flags were ever set, only the lower panel
                ' would be hidden.
                If Me.Panel01_SwVisualizzato_internal = True Then
                    Me.Panel01_SwVisualizzato_internal = False
                    Me.Panel01_InformazioniContatto.Visible = False
                Else
                    Me.Panel03_SwVisualizzato_internal = False
                    Me.Panel03_SelezioneTipoProblema.Visible = False
                End If

                Me.Panel02_SwVisualizzato_internal = True
                Me.Panel02_ListaOggetti.Visible = True

                Me.Panel02_CaricaContenuto_GrigliaOggettiCompleta()

            ' Same two-neighbour rule: forward from step 2 hides panel 2, back from step 4 hides
            ' panel 4.
            Case WizardApriChiamata350PanelVisualizzato.PANEL03_SELEZIONE_TIPO_PROBLEMA

                If Me.Panel02_SwVisualizzato_internal = True Then
                    Me.Panel02_SwVisualizzato_internal = False
                    Me.Panel02_ListaOggetti.Visible = False
                Else
                    Me.Panel04_SwVisualizzato_internal = False
                    Me.Panel04_NoteProblema.Visible = False
                End If

                Me.Panel03_SwVisualizzato_internal = True
                Me.Panel03_SelezioneTipoProblema.Visible = True

                Me.Panel03_CaricaContenuto_ControlloTipiProblema()

            ' Example: forward from step 3 finds the step-3 flag set and hides panel 3; back from
            ' step 5 finds it False and hides panel 5.
            Case WizardApriChiamata350PanelVisualizzato.PANEL04_NOTE_PROBLEMA

                If Me.Panel03_SwVisualizzato_internal = True Then
                    Me.Panel03_SwVisualizzato_internal = False
                    Me.Panel03_SelezioneTipoProblema.Visible = False
                Else
                    Me.Panel05_SwVisualizzato_internal = False
                    Me.Panel05_GrigliaOggettiCompatibiliConTipoProblema.Visible = False
                End If

                Me.Panel04_SwVisualizzato_internal = True
                Me.Panel04_NoteProblema.Visible = True

                Me.Panel04_CaricaContenuto_NoteProblema()

            Case WizardApriChiamata350PanelVisualizzato.PANEL05_GRIGLIA_OGGETTI_COMPATIBILI_CON_TIPO_PROBLEMA

                If Me.Panel04_SwVisualizzato_internal = True Then
                    Me.Panel04_SwVisualizzato_internal = False
                    Me.Panel04_NoteProblema.Visible = False
                Else
                    Me.Panel06_SwVisualizzato_internal = False
                    Me.Panel06_SupportoEsterno.Visible = False
                End If

                Me.Panel05_SwVisualizzato_internal = True
                Me.Panel05_GrigliaOggettiCompatibiliConTipoProblema.Visible = True

                ' The grid is reloaded before the warning flag is cleared, so any read of that
                ' flag inside the loader sees its value from before this visit. The flag is
                ' cleared on every display of step 5.
                Me.Panel05_CaricaContenuto_GrigliaOggettiCompatibiliConTipoProblemaSelezionato()
                Me.SwAvvisoModificaTipoProblemaVisualizzato_internal = False

            Case WizardApriChiamata350PanelVisualizzato.PANEL06_SUPPORTO_ESTERNO

                If Me.Panel05_SwVisualizzato_internal = True Then
                    Me.Panel05_SwVisualizzato_internal = False
                    Me.Panel05_GrigliaOggettiCompatibiliConTipoProblema.Visible = False
                Else
                    Me.Panel07_SwVisualizzato_internal = False
                    Me.Panel07_SelezioneGruppoSupporto.Visible = False
                End If

                Me.Panel06_SwVisualizzato_internal = True
                Me.Panel06_SupportoEsterno.Visible = True

                Me.Panel06_CaricaContenuto_SupportoEsterno()

            ' Step 7 is reached either from step 6 going forward or from step 8 going back.
            Case WizardApriChiamata350PanelVisualizzato.PANEL07_SUPPORTO_INTERNO

                If Me.Panel06_SwVisualizzato_internal = True Then
                    Me.Panel06_SwVisualizzato_internal = False
                    Me.Panel06_SupportoEsterno.Visible = False
                Else
                    Me.Panel08_SwVisualizzato_internal = False
                    Me.Panel08_Flag.Visible = False
                End If

                Me.Panel07_SwVisualizzato_internal = True
                Me.Panel07_SelezioneGruppoSupporto.Visible = True

                Me.Panel07_CaricaContenuto_SupportoInterno()

            Case WizardApriChiamata350PanelVisualizzato.PANEL08_FLAG

                If Me.Panel07_SwVisualizzato_internal = True Then
                    Me.Panel07_SwVisualizzato_internal = False
                    Me.Panel07_SelezioneGruppoSupporto.Visible = False
                Else
                    Me.Panel09_SwVisualizzato_internal = False
                    Me.Panel09_InserimentoAllegati.Visible = False
                End If

                Me.Panel08_SwVisualizzato_internal = True
                Me.Panel08_Flag.Visible = True

                Me.Panel08_CaricaContenuto_Flag()

            ' Step 9 is reached either from step 8 going forward or from step 10 going back.
            Case WizardApriChiamata350PanelVisualizzato.PANEL09_INSERIMENTO_ALLEGATI

                If Me.Panel08_SwVisualizzato_internal = True Then
                    Me.Panel08_SwVisualizzato_internal = False
                    Me.Panel08_Flag.Visible = False
                Else
                    Me.Panel10_SwVisualizzato_internal = False
                    Me.Panel10_InserimentoAutorizzazioni.Visible = False
                End If

                Me.Panel09_SwVisualizzato_internal = True
                Me.Panel09_InserimentoAllegati.Visible = True

                Me.Panel09_CaricaContenuto_ElencoDocumenti()

            ' Step 10 is the last step, so panel 9 is its only neighbour and is hidden without
            ' testing its flag.
            Case WizardApriChiamata350PanelVisualizzato.PANEL10_INSERIMENTO_AUTORIZZAZIONI

                Me.Panel09_SwVisualizzato_internal = False
                Me.Panel09_InserimentoAllegati.Visible = False

                Me.Panel10_SwVisualizzato_internal = True
                Me.Panel10_InserimentoAutorizzazioni.Visible = True

                Me.Panel10_CaricaContenuto_ElencoAutorizzazioni()

        End Select

        ' The step is stored after the switch and the loader, so the next PremutoIndietro call
        ' branches on the panel just shown.
        Me.PanelCorrente_internal = PanelDaVisualizzare
        ' ImpostaBottoni runs last, once the new step is recorded. PremutoIndietro raises its
        ' Forward events only after this returns.
        Me.ImpostaBottoni()

    End Sub

#End Region

End Class
