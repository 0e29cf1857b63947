Imports LanleRix.ModuliComuni
Imports LanleRix.MetodiRemoti
Imports <xmlns:opn="http://connector.example/LanleRix/Connector/Opn">
Imports DormeNix.RemoteMethods
Imports LanleRix.StoredProcedures

Partial Public Class OLD_WizardApriChiamata350
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Moves the wizard forward by one panel. Every case follows the same order. First it checks
    ''' that the panel being left allows moving on. Then it sets Back from the back-check of the
    ''' panel being left, which becomes the previous one. It shows the next panel, and last it sets
    ''' Next from the advance-check of the panel just shown.
    ''' </summary>
    Public Sub PremutoAvanti()

        ' PANEL10 has no case here, so pressing Next on the last panel changes nothing. Any value
        ' not listed is ignored the same way.
        Select Case PanelCorrente_internal

            ' If the advance check fails, the current panel stays and neither button is touched,
            ' so both keep their earlier states.
            Case WizardApriChiamata350PanelVisualizzato.PANEL01_POSTAZIONE_CONTATTO

                'Non visualizzo il panel successivo e non ricalcolo il successivo anch'esso
                'se non regge il check per avanzare della seconda schermata
                If ControlloNullaOstaPerAvanzareAlPannello02_GrigliaOggettiCompleta() = True Then

                    ' Panel 01 is being left. Its back-check decides whether Back can be used once
                    ' panel 02 is shown.
                    If Me.ControlloNullaOstaPerArretrareAlPannello01_InformazioniContatto() = True Then
                        RaiseEvent AttivaBottoneIndietro()
                    Else
                        RaiseEvent DisattivaBottoneIndietro()
                    End If

                    'Visualizzo il panel successivo dopo aver effettuato tutti gli aggiornamenti di sua
                    'competenza
                    Me.VisualizzaPanel(WizardApriChiamata350PanelVisualizzato.PANEL02_GRIGLIA_OGGETTI_COMPLETA)

                    'Al termine decido lo stato dei bottoni avanti e indietro
                    'ed eventualmente la visualizzazione a tutto schermo del pannello
                    If Me.ControlloNullaOstaPerAvanzareAlPannello03_SelezioneTipoProblema = True Then
                        ' Next is decided only after VisualizzaPanel, so it reflects the
                        ' advance-check of panel 02, which is now the shown panel.
                        RaiseEvent AttivaBottoneAvanti()
                    Else
                        RaiseEvent DisattivaBottoneAvanti()
                    End If

                End If

            ' Same pattern as the case above, shifted by one panel: leave 02, show 03, and set
            ' Next from the check for advancing past 03.
            Case WizardApriChiamata350PanelVisualizzato.PANEL02_GRIGLIA_OGGETTI_COMPLETA

                If Me.ControlloNullaOstaPerAvanzareAlPannello03_SelezioneTipoProblema = True Then

                    If Me.ControlloNullaOstaPerArretrareAlPannello02_GrigliaOggettiCompleta = True Then
                        RaiseEvent AttivaBottoneIndietro()
                    Else
                        RaiseEvent DisattivaBottoneIndietro()
                    End If

                    'Visualizzo il panel successivo dopo aver effettuato tutti gli aggiornamenti di sua
                    'competenza
                    Me.VisualizzaPanel(WizardApriChiamata350PanelVisualizzato.PANEL03_SELEZIONE_TIPO_PROBLEMA)

                    'Al termine decido lo stato dei bottoni avanti e indietro
                    'ed eventualmente la visualizzazione a tutto schermo del pannello
                    If Me.ControlloNullaOstaPerAvanzareAlPannello04_NoteProblema = True Then
                        RaiseEvent AttivaBottoneAvanti()
                    Else
                        RaiseEvent DisattivaBottoneAvanti()
                    End If

                End If

            Case WizardApriChiamata350PanelVisualizzato.PANEL03_SELEZIONE_TIPO_PROBLEMA

                If Me.ControlloNullaOstaPerAvanzareAlPannello04_NoteProblema = True Then

                    If Me.ControlloNullaOstaPerArretrareAlPannello03_SelezioneTipoProblema = True Then
                        RaiseEvent AttivaBottoneIndietro()
                    Else
                        RaiseEvent DisattivaBottoneIndietro()
                    End If

                    'Visualizzo il panel successivo dopo aver effettuato tutti gli aggiornamenti di sua
                    'competenza
                    Me.VisualizzaPanel(WizardApriChiamata350PanelVisualizzato.PANEL04_NOTE_PROBLEMA)

                    'Al termine decido lo stato dei bottoni avanti e indietro
                    'ed eventualmente la visualizzazione a tutto schermo del pannello
                    If Me.ControlloNullaOstaPerAvanzareAlPannello05_GrigliaOggettiCompatibiliConTipoProblemaSelezionato = True Then
                        RaiseEvent AttivaBottoneAvanti()
                    Else
                        RaiseEvent DisattivaBottoneAvanti()
                    End If

                End If

            Case WizardApriChiamata350PanelVisualizzato.PANEL04_NOTE_PROBLEMA

                If Me.ControlloNullaOstaPerAvanzareAlPannello05_GrigliaOggettiCompatibiliConTipoProblemaSelezionato = True Then

                    If Me.ControlloNullaOstaPerArretrareAlPannello04_NoteProblema = True Then
                        RaiseEvent AttivaBottoneIndietro()
                    Else
                        RaiseEvent DisattivaBottoneIndietro()
                    End If

                    'Visualizzo il panel successivo dopo aver effettuato tutti gli aggiornamenti di sua
                    'competenza
                    Me.VisualizzaPanel(WizardApriChiamata350PanelVisualizzato.PANEL05_GRIGLIA_OGGETTI_COMPATIBILI_CON_TIPO_PROBLEMA)

                    'Al termine decido lo stato dei bottoni avanti e indietro
                    'ed eventualmente la visualizzazione a tutto schermo del pannello
                    If Me.ControlloNullaOstaPerAvanzareAlPannello06_SupportoEsterno = True Then
                        RaiseEvent AttivaBottoneAvanti()
                    Else
                        RaiseEvent DisattivaBottoneAvanti()
                    End If

                End If

            Case WizardApriChiamata350PanelVisualizzato.PANEL05_GRIGLIA_OGGETTI_COMPATIBILI_CON_TIPO_PROBLEMA

                If Me.ControlloNullaOstaPerAvanzareAlPannello06_SupportoEsterno = True Then

                    If Me.ControlloNullaOstaPerArretrareAlPannello05_GrigliaOggettiCompatibiliConTipoProblemaSelezionato = True Then
                        RaiseEvent AttivaBottoneIndietro()
                    Else
                        RaiseEvent DisattivaBottoneIndietro()
                    End If

                    'Visualizzo il panel successivo dopo aver effettuato tutti gli aggiornamenti di sua
                    'competenza
                    Me.VisualizzaPanel(WizardApriChiamata350PanelVisualizzato.PANEL06_SUPPORTO_ESTERNO)

                    'Al termine decido lo stato dei bottoni avanti e indietro
                    'ed eventualmente la visualizzazione a tutto schermo del pannello
                    If Me.ControlloNullaOstaPerAvanzareAlPannello07_SupportoInterno = True Then
                        RaiseEvent AttivaBottoneAvanti()
                    Else
                        RaiseEvent DisattivaBottoneAvanti()
                    End If

                End If

            Case WizardApriChiamata350PanelVisualizzato.PANEL06_SUPPORTO_ESTERNO

                If ControlloNullaOstaPerAvanzareAlPannello07_SupportoInterno() = True Then

                    If Me.ControlloNullaOstaPerArretrareAlPannello06_SupportoEsterno = True Then
                        RaiseEvent AttivaBottoneIndietro()
                    Else
                        RaiseEvent DisattivaBottoneIndietro()
                    End If

                    'Visualizzo il panel successivo dopo aver effettuato tutti gli aggiornamenti di sua
                    'competenza
                    Me.VisualizzaPanel(WizardApriChiamata350PanelVisualizzato.PANEL07_SUPPORTO_INTERNO)

                    'Al termine decido lo stato dei bottoni avanti e indietro
                    'ed eventualmente la visualizzazione a tutto schermo del pannello
                    If Me.ControlloNullaOstaPerAvanzareAlPannello08_Flag = True Then
                        RaiseEvent AttivaBottoneAvanti()
                    Else
                        RaiseEvent DisattivaBottoneAvanti()
                    End If

                End If

            ' Same pattern for leaving panel 07. The back-check used here is the
            ' _SelezioneGruppoSupporto member, not a _SupportoInterno one.
            Case WizardApriChiamata350PanelVisualizzato.PANEL07_SUPPORTO_INTERNO

                If Me.ControlloNullaOstaPerAvanzareAlPannello08_Flag = True Then

                    ' PremutoIndietro uses this same back-check when returning to panel 07, so
                    ' Back behaves the same whichever direction panel 08 is reached from.
                    If Me.ControlloNullaOstaPerArretrareAlPannello07_SelezioneGruppoSupporto = True Then
                        RaiseEvent AttivaBottoneIndietro()
                    Else
                        RaiseEvent DisattivaBottoneIndietro()
                    End If

                    'Visualizzo il panel successivo dopo aver effettuato tutti gli aggiornamenti di sua
                    Me.VisualizzaPanel(WizardApriChiamata350PanelVisualizzato.PANEL08_FLAG)

                    'Al termine decido lo stato dei bottoni avanti e indietro
                    'ed eventualmente la visualizzazione a tutto schermo del pannello
                    If Me.ControlloNullaOstaPerAvanzareAlPannello09_InserimentoAllegati = True Then
                        RaiseEvent AttivaBottoneAvanti()
                    Else
                        RaiseEvent DisattivaBottoneAvanti()
                    End If

                End If

            Case WizardApriChiamata350PanelVisualizzato.PANEL08_FLAG

                If Me.ControlloNullaOstaPerAvanzareAlPannello09_InserimentoAllegati = True Then

                    If Me.ControlloNullaOstaPerArretrareAlPannello08_Flag = True Then
                        RaiseEvent AttivaBottoneIndietro()
                    Else
                        RaiseEvent DisattivaBottoneIndietro()
                    End If

                    'Visualizzo il panel successivo dopo aver effettuato tutti gli aggiornamenti di sua
                    'competenza
                    Me.VisualizzaPanel(WizardApriChiamata350PanelVisualizzato.PANEL09_INSERIMENTO_ALLEGATI)

                    'Al termine decido lo stato dei bottoni avanti e indietro
                    'ed eventualmente la visualizzazione a tutto schermo del pannello
                    If Me.ControlloNullaOstaPerAvanzareAlPannello10_InserimentoAutorizzazioni = True Then
                        RaiseEvent AttivaBottoneAvanti()
                    Else
                        RaiseEvent DisattivaBottoneAvanti()
                    End If

                End If

            ' Leaving panel 09 leads to the last panel, so the Run button is set here instead of
            ' Next. It uses the same check that PremutoEsegui repeats when run.
            Case WizardApriChiamata350PanelVisualizzato.PANEL09_INSERIMENTO_ALLEGATI

                If Me.ControlloNullaOstaPerAvanzareAlPannello10_InserimentoAutorizzazioni = True Then

                    If Me.ControlloNullaOstaPerArretrareAlPannello09_InserimentoAllegati = True Then
                        RaiseEvent AttivaBottoneIndietro()
                    Else
                        RaiseEvent DisattivaBottoneIndietro()
                    End If

                    'Visualizzo il panel successivo dopo aver effettuato tutti gli aggiornamenti di sua
                    'competenza
                    Me.VisualizzaPanel(WizardApriChiamata350PanelVisualizzato.PANEL10_INSERIMENTO_AUTORIZZAZIONI)

                    'Al termine decido lo stato dei bottoni avanti e indietro
                    'ed eventualmente la visualizzazione a tutto schermo del pannello
                    If Me.ControlloNullaOstaPerEsecuzioneWizard = True Then
                        ' Only the Run button is set in this case; the Next button keeps whatever
                        ' state it had before.
                        RaiseEvent AttivaBottoneEsegui()
                    Else
                        RaiseEvent DisattivaBottoneEsegui()
                    End If

                End If

        End Select

    End Sub

    ''' <summary>
    ''' Moves the wizard back by one panel, mirroring PremutoAvanti. The back-check for the
    ''' destination panel gates the move. Back is then set from the back-check of the panel before
    ''' the destination, and Next from the advance-check of the destination.
    ''' </summary>
    Public Sub PremutoIndietro()

        ' PANEL01 has no case here, so pressing Back on the first panel changes nothing.
        Select Case PanelCorrente_internal

            Case WizardApriChiamata350PanelVisualizzato.PANEL02_GRIGLIA_OGGETTI_COMPLETA

                If Me.ControlloNullaOstaPerArretrareAlPannello01_InformazioniContatto = True Then
                    ' Panel 01 has no previous panel, so Back is always disabled on arrival there
                    ' and no check is made.
                    RaiseEvent DisattivaBottoneIndietro()

                    'Visualizzo il panel successivo dopo aver effettuato tutti gli aggiornamenti di sua
                    'competenza
                    Me.VisualizzaPanel(WizardApriChiamata350PanelVisualizzato.PANEL01_POSTAZIONE_CONTATTO)

                    'Al termine decido lo stato dei bottoni avanti e indietro
                    'ed eventualmente la visualizzazione a tutto schermo del pannello
                    If Me.ControlloNullaOstaPerAvanzareAlPannello02_GrigliaOggettiCompleta Then
                        ' Next on panel 01 is set from the same check PremutoAvanti uses to leave
                        ' panel 01, so returning here never enables a move that PremutoAvanti
                        ' would refuse.
                        RaiseEvent AttivaBottoneAvanti()
                    Else
                        RaiseEvent DisattivaBottoneAvanti()
                    End If

                End If

            ' When returning to panel 02, the back-check for panel 01 decides Back, because panel
            ' 01 becomes the previous panel again.
            Case WizardApriChiamata350PanelVisualizzato.PANEL03_SELEZIONE_TIPO_PROBLEMA

                If Me.ControlloNullaOstaPerArretrareAlPannello02_GrigliaOggettiCompleta = True Then
                    If Me.ControlloNullaOstaPerArretrareAlPannello01_InformazioniContatto = True Then
                        RaiseEvent AttivaBottoneIndietro()
                    Else
                        RaiseEvent DisattivaBottoneIndietro()
                    End If

                    'Visualizzo il panel successivo dopo aver effettuato tutti gli aggiornamenti di sua
                    'competenza
                    Me.VisualizzaPanel(WizardApriChiamata350PanelVisualizzato.PANEL02_GRIGLIA_OGGETTI_COMPLETA)

                    'Al termine decido lo stato dei bottoni avanti e indietro
                    'ed eventualmente la visualizzazione a tutto schermo del pannello
                    If Me.ControlloNullaOstaPerAvanzareAlPannello03_SelezioneTipoProblema = True Then
                        RaiseEvent AttivaBottoneAvanti()
                    Else
                        RaiseEvent DisattivaBottoneAvanti()
                    End If

                End If


            Case WizardApriChiamata350PanelVisualizzato.PANEL04_NOTE_PROBLEMA

                If Me.ControlloNullaOstaPerArretrareAlPannello03_SelezioneTipoProblema = True Then

                    If Me.ControlloNullaOstaPerArretrareAlPannello02_GrigliaOggettiCompleta = True Then
                        RaiseEvent AttivaBottoneIndietro()
                    Else
                        RaiseEvent DisattivaBottoneIndietro()
                    End If

                    'Visualizzo il panel successivo dopo aver effettuato tutti gli aggiornamenti di sua
                    'competenza
                    Me.VisualizzaPanel(WizardApriChiamata350PanelVisualizzato.PANEL03_SELEZIONE_TIPO_PROBLEMA)

                    'Al termine decido lo stato dei bottoni avanti e indietro
                    'ed eventualmente la visualizzazione a tutto schermo del pannello
                    If Me.ControlloNullaOstaPerAvanzareAlPannello04_NoteProblema = True Then
                        RaiseEvent AttivaBottoneAvanti()
                    Else
                        RaiseEvent DisattivaBottoneAvanti()
                    End If

                End If

            Case WizardApriChiamata350PanelVisualizzato.PANEL05_GRIGLIA_OGGETTI_COMPATIBILI_CON_TIPO_PROBLEMA

                If ControlloNullaOstaPerArretrareAlPannello04_NoteProblema() = True Then

                    If Me.ControlloNullaOstaPerArretrareAlPannello03_SelezioneTipoProblema = True Then
                        RaiseEvent AttivaBottoneIndietro()
                    Else
                        RaiseEvent DisattivaBottoneIndietro()
                    End If
                    'Visualizzo il panel successivo dopo aver effettuato tutti gli aggiornamenti di sua
                    'competenza
                    Me.VisualizzaPanel(WizardApriChiamata350PanelVisualizzato.PANEL04_NOTE_PROBLEMA)

                    'Al termine decido lo stato dei bottoni avanti e indietro
                    'ed eventualmente la visualizzazione a tutto schermo del pannello
                    If Me.ControlloNullaOstaPerAvanzareAlPannello05_GrigliaOggettiCompatibiliConTipoProblemaSelezionato = True Then
                        RaiseEvent AttivaBottoneAvanti()
                    Else
                        RaiseEvent DisattivaBottoneAvanti()
                    End If

                End If

            Case WizardApriChiamata350PanelVisualizzato.PANEL06_SUPPORTO_ESTERNO

                If Me.ControlloNullaOstaPerArretrareAlPannello05_GrigliaOggettiCompatibiliConTipoProblemaSelezionato = True Then

                    If Me.ControlloNullaOstaPerArretrareAlPannello04_NoteProblema = True Then
                        RaiseEvent AttivaBottoneIndietro()
                    Else
                        RaiseEvent DisattivaBottoneIndietro()
                    End If

                    'Visualizzo il panel successivo dopo aver effettuato tutti gli aggiornamenti di sua
                    'competenza
                    Me.VisualizzaPanel(WizardApriChiamata350PanelVisualizzato.PANEL05_GRIGLIA_OGGETTI_COMPATIBILI_CON_TIPO_PROBLEMA)

                    'Al termine decido lo stato dei bottoni avanti e indietro
                    'ed eventualmente la visualizzazione a tutto schermo del pannello
                    If Me.ControlloNullaOstaPerAvanzareAlPannello06_SupportoEsterno = True Then
                        RaiseEvent AttivaBottoneAvanti()
                    Else
                        RaiseEvent DisattivaBottoneAvanti()
                    End If

                End If

            Case WizardApriChiamata350PanelVisualizzato.PANEL07_SUPPORTO_INTERNO

                If Me.ControlloNullaOstaPerArretrareAlPannello06_SupportoEsterno = True Then

                    If Me.ControlloNullaOstaPerArretrareAlPannello05_GrigliaOggettiCompatibiliConTipoProblemaSelezionato = True Then
                        RaiseEvent AttivaBottoneIndietro()
                    Else
                        RaiseEvent DisattivaBottoneIndietro()
                    End If

                    'Visualizzo il panel successivo dopo aver effettuato tutti gli aggiornamenti di sua
                    'competenza
                    Me.VisualizzaPanel(WizardApriChiamata350PanelVisualizzato.PANEL06_SUPPORTO_ESTERNO)

                    'Al termine decido lo stato dei bottoni avanti e indietro
                    'ed eventualmente la visualizzazione a tutto schermo del pannello
                    If Me.ControlloNullaOstaPerAvanzareAlPannello07_SupportoInterno = True Then
                        RaiseEvent AttivaBottoneAvanti()
                    Else
                        RaiseEvent DisattivaBottoneAvanti()
                    End If

                End If

            ' Returning to panel 07 is gated by the _SelezioneGruppoSupporto back-check, the same
            ' member PremutoAvanti uses for panel 07.
            Case WizardApriChiamata350PanelVisualizzato.PANEL08_FLAG

                If Me.ControlloNullaOstaPerArretrareAlPannello07_SelezioneGruppoSupporto = True Then

                    If Me.ControlloNullaOstaPerArretrareAlPannello06_SupportoEsterno = True Then
                        RaiseEvent AttivaBottoneIndietro()
                    Else
                        RaiseEvent DisattivaBottoneIndietro()
                    End If

                    'Visualizzo il panel successivo dopo aver effettuato tutti gli aggiornamenti di sua
                    'competenza
                    Me.VisualizzaPanel(WizardApriChiamata350PanelVisualizzato.PANEL07_SUPPORTO_INTERNO)

                    'Al termine decido lo stato dei bottoni avanti e indietro
                    'ed eventualmente la visualizzazione a tutto schermo del pannello
                    If Me.ControlloNullaOstaPerAvanzareAlPannello08_Flag = True Then
                        RaiseEvent AttivaBottoneAvanti()
                    Else
                        RaiseEvent DisattivaBottoneAvanti()
                    End If

                End If

            Case WizardApriChiamata350PanelVisualizzato.PANEL09_INSERIMENTO_ALLEGATI

                If Me.ControlloNullaOstaPerArretrareAlPannello08_Flag = True Then

                    If Me.ControlloNullaOstaPerArretrareAlPannello07_SelezioneGruppoSupporto = True Then
                        RaiseEvent AttivaBottoneIndietro()
                    Else
                        RaiseEvent DisattivaBottoneIndietro()
                    End If

                    'Visualizzo il panel successivo dopo aver effettuato tutti gli aggiornamenti di sua
                    'competenza
                    Me.VisualizzaPanel(WizardApriChiamata350PanelVisualizzato.PANEL08_FLAG)

                    'Al termine decido lo stato dei bottoni avanti e indietro
                    'ed eventualmente la visualizzazione a tutto schermo del pannello
                    If Me.ControlloNullaOstaPerAvanzareAlPannello09_InserimentoAllegati = True Then
                        RaiseEvent AttivaBottoneAvanti()
                    Else
                        RaiseEvent DisattivaBottoneAvanti()
                    End If

                End If

            ' Only Back and Next are set when leaving panel 10; the Run button is not touched
            ' here.
            Case WizardApriChiamata350PanelVisualizzato.PANEL10_INSERIMENTO_AUTORIZZAZIONI

                If Me.ControlloNullaOstaPerArretrareAlPannello09_InserimentoAllegati = True Then

                    If Me.ControlloNullaOstaPerArretrareAlPannello08_Flag = True Then
                        RaiseEvent AttivaBottoneIndietro()
                    Else
                        RaiseEvent DisattivaBottoneIndietro()
                    End If

                    'Visualizzo il panel successivo dopo aver effettuato tutti gli aggiornamenti di sua
                    'competenza
                    Me.VisualizzaPanel(WizardApriChiamata350PanelVisualizzato.PANEL09_INSERIMENTO_ALLEGATI)

                    'Al termine decido lo stato dei bottoni avanti e indietro
                    'ed eventualmente la visualizzazione a tutto schermo del pannello
                    If Me.ControlloNullaOstaPerAvanzareAlPannello10_InserimentoAutorizzazioni = True Then
                        RaiseEvent AttivaBottoneAvanti()
                    Else
                        RaiseEvent DisattivaBottoneAvanti()
                    End If

                End If

        End Select

    End Sub

    ''' <summary>
    ''' Hands everything collected across the ten panels to the multi-call dialog. Returns True when
    ''' the dialog was shown and False when the final check fails. The result does not say how many
    ''' calls were opened or whether the user completed the dialog. This method only passes
    ''' ListaChiamateAperte on and never reads it.
    ''' </summary>
    Public Function PremutoEsegui(ByRef ListaChiamateAperte As List(Of OggettoChiamata350)) As Boolean

        Dim Esito As Boolean = False

        ' The check runs again here whatever state the Run button is in. Button states are
        ' refreshed only on Next and Back, so they can be out of date when Run is pressed.
        If Me.ControlloNullaOstaPerEsecuzioneWizard = True Then

            ' A new dialog instance is created on every run.
            Using Wizard350 As New FormNuovaChiamataMultiplaLog350

            ' The arguments are positional, so their order must match the parameters of
            ' ShowDialogConDati. The five alternative-contact text boxes, the title and notes, and
            ' the flag notes are all strings. Swapping two of them would still compile, and the
            ' values would go to the wrong fields.
            Wizard350.ShowDialogConDati(NomeServer_internal, _
                                        NomeDatabase_internal, _
                                        ConnectionTimeOut_internal, _
                                        SIDOrganizzazione_internal, _
                                        SIDTipoChiamata_internal, _
                                        TipoOggetti_internal, _
                                        ListaSIDOggetti_internal, _
                                        SIDPostazioneContatto_internal, _
                                        TextBoxNomeContattoAlternativo.Text, _
                                        TextBoxTelefonoContattoAlternativo.Text, _
                                        TextBoxEMailContattoAlternativo.Text, _
                                        TextBoxIndirizzoContattoAlternativo.Text, _
                                        TextBoxNoteContattoAlternativo.Text, _
                                        ControlloSelezioneTipoProblema.SIDTipoProblema1Selezionato, _
                                        ControlloSelezioneTipoProblema.SIDTipoProblema2Selezionato, _
                                        ControlloSelezioneTipoProblema.SIDTipoProblema3Selezionato, _
                                        TextBoxTitoloProblema.Text, _
                                        TextBoxNoteProblema.Text, _
                                        RadioButtonSupportoEsternoNessunFornitoreEContratto.Checked, _
                                        RadioButtonSupportoEsternoUsaFornitoreEContrattoPredefinitiOggetto.Checked, _
                                        ControlloSelezioneFornitoreEContratto.SIDFornitoreSupportoSelezionato, _
                                        ControlloSelezioneFornitoreEContratto.SIDContrattoSelezionato, _
                                        ControlloSelezioneFornitoreEContratto.SIDCoperturaSelezionato, _
                                        ControlloSelezioneFornitoreEContratto.SIDPrioritàSelezionato, _
                                        ControlloCalendarioDataScadenzaAttività.Valore, _
                                        TextBoxCodiceChiamataEsterna.Text, _
                                        RadioButtonSupportoInternoUsaGruppoSupportoPredefinitoOggetto.Checked, _
                                        ControlloSelezioneGruppoSupporto.SIDTipoGruppoSupporto1Selezionato, _
                                        ControlloSelezioneGruppoSupporto.SIDTipoGruppoSupporto2Selezionato, _
                                        ControlloSelezioneGruppoSupporto.SIDGruppoSupportoSelezionato, _
                                        ControlloSelezioneFlag.SIDFlag1Selezionato, _
                                        ControlloSelezioneFlag.NoteFlag1, _
                                        ControlloSelezioneFlag.SIDFlag2Selezionato, _
                                        ControlloSelezioneFlag.NoteFlag2, _
                                        ControlloSelezioneFlag.SIDFlag3Selezionato, _
                                        ControlloSelezioneFlag.NoteFlag3, _
                                        GrigliaDocumentiAllegati.CacheDocumentiXML, _
                                        GrigliaAutorizzazioniChiamata.CacheCondivisioniXML, _
                                        Me.ProgressBarAperturaChiamate_internal, _
                                        ListaChiamateAperte)
            End Using

            ' Set as soon as ShowDialogConDati returns, whatever happened inside the dialog.
            Esito = True

        Else

            ' When the check fails, no dialog is opened and ListaChiamateAperte is left as the
            ' caller passed it.
            Esito = False
            ' The user sees a critical message box. The caller gets False and nothing else to tell
            ' which panel failed its check.
            MsgBox(My.Resources.Non_è_possibile_eseguire_l_attività_richiesta_a_causa_di_uno_o_più_problemi_con_la_configurazione_dei_passi_della_procedura_guidata, _
                   MsgBoxStyle.Critical, _
                   My.Resources.Attenzione)

        End If

        Return Esito

    End Function


End Class
