' Drives a six-panel wizard for a plan operation and decides which navigation buttons the host may
' use. VisualizzaPanel hides every panel, shows the requested one, marks it as visited and gives
' its first control focus once. It then records it as the current panel and calls ImpostaBottoni.
' ImpostaBottoni raises enable or disable events for Back, Next and Execute, based on the
' ControlloNullaOsta functions. Those functions only read state: the PanelN visited flags, which
' radio buttons and combos are enabled or checked, and the selected object identifiers. The
' first-focus flags are armed together by AttivaPrimoFocus and consumed one panel at a time by the
' PanelN_SettaPrimoFocus methods, while two loaders fill the solution-type and GoTo operation
' combos.
Imports LanleRix.ModuliComuni
Imports LanleRix.StoredProcedures
Imports DormeNix.Metadata
Imports DormeNix.RemoteMethods
Imports LanleRix.IconeHardware
Imports LanleRix.ImageControls

Partial Public Class WizardOperazionePianoOperativo
    Inherits System.Windows.Forms.UserControl

#Region "Eventi e richieste di variazione proprietà"

#End Region

#Region "Controlli"

#End Region

#Region "Dichiarazione Variabili"

#End Region

#Region "Implementazione Metodi Privati"

    ''' <summary>
    ''' Hiding all six panels first means at most one panel is visible afterwards. A value that
    ''' matches no Case leaves every panel hidden, but it is still stored as current and the buttons
    ''' are still recomputed.
    ''' </summary>
    Private Sub VisualizzaPanel(ByVal PanelDaVisualizzare As PanelVisualizzatoOperazionePianoOperativo)

        Me.Panel1_SceltaTipoSoluzione.Visible = False

        Me.Panel2_SceltaOperazioneEsistenteONuova.Visible = False

        Me.Panel3_SceltaTipoProblema.Visible = False

        Me.Panel4_SceltaOggetto.Visible = False

        Me.Panel5_SceltaContratto.Visible = False

        Me.Panel6_SceltaGruppoSupporto.Visible = False

        Select Case PanelDaVisualizzare

            Case PanelVisualizzatoOperazionePianoOperativo.PANEL1_SCELTA_TIPO_SOLUZIONE

                ' The visited flag must be set before ImpostaBottoni runs, because the Next checks
                ' read it. For example, showing panel 1 sets Panel1_SwVisualizzato_internal, so
                ' ControlloNullaOstaPerAvanzareAlPannello2 returns True and Next is enabled
                ' straight away. Nothing in this file sets these flags back to False.
                Me.Panel1_SwVisualizzato_internal = True

                Me.Panel1_SceltaTipoSoluzione.Visible = True

                Me.Panel1_SettaPrimoFocus()

            Case PanelVisualizzatoOperazionePianoOperativo.PANEL2_SCELTA_OPERAZIONE_ESISTENTE_O_NUOVA

                Me.Panel2_SwVisualizzato_internal = True

                Me.Panel2_SceltaOperazioneEsistenteONuova.Visible = True

                Me.Panel2_SettaPrimoFocus()

            Case PanelVisualizzatoOperazionePianoOperativo.PANEL3_OPERAZIONE_NUOVA_SCELTA_TIPO_PROBLEMA

                Me.Panel3_SwVisualizzato_internal = True

                Me.Panel3_SceltaTipoProblema.Visible = True

                Me.Panel3_SettaPrimoFocus()

            Case PanelVisualizzatoOperazionePianoOperativo.PANEL4_OPERAZIONE_NUOVA_SCELTA_OGGETTO

                Me.Panel4_SwVisualizzato_internal = True

                ' Each time panel 4 is displayed, this flag starts again from False, whatever
                ' earlier panels left in it.
                Me.SwAvvisoModificaTipoProblemaVisualizzato_internal = False

                Me.Panel4_SceltaOggetto.Visible = True

                Me.Panel4_SettaPrimoFocus()

            Case PanelVisualizzatoOperazionePianoOperativo.PANEL5_OPERAZIONE_NUOVA_SCELTA_CONTRATTO

                Me.Panel5_SwVisualizzato_internal = True

                Me.Panel5_SceltaContratto.Visible = True

                Me.Panel5_SettaPrimoFocus()

            Case PanelVisualizzatoOperazionePianoOperativo.PANEL6_OPERAZIONE_NUOVA_SCELTA_GRUPPO_SUPPORTO

                Me.Panel6_SwVisualizzato_internal = True

                Me.Panel6_SceltaGruppoSupporto.Visible = True

                Me.Panel6_SettaPrimoFocus()

        End Select

        ' The current panel must be stored before ImpostaBottoni, which switches on
        ' PanelCorrente_internal to choose the Back and Next rules.
        Me.PanelCorrente_internal = PanelDaVisualizzare
        Me.ImpostaBottoni()

    End Sub

    ''' <summary>
    ''' Arms every panel so that the next time each one is shown through VisualizzaPanel, its first
    ''' control receives focus exactly once.
    ''' </summary>
    Public Sub AttivaPrimoFocus()

        Me.Panel1_SwPrimoFocusDaSettare_internal = True
        Me.Panel2_SwPrimoFocusDaSettare_internal = True
        Me.Panel3_SwPrimoFocusDaSettare_internal = True
        Me.Panel4_SwPrimoFocusDaSettare_internal = True
        Me.Panel5_SwPrimoFocusDaSettare_internal = True
        Me.Panel6_SwPrimoFocusDaSettare_internal = True

    End Sub

    ''' <summary>
    ''' Disarms every panel, so later calls to VisualizzaPanel change visibility and buttons but
    ''' leave keyboard focus where it is.
    ''' </summary>
    Public Sub AnnullaPrimoFocus()

        Me.Panel1_SwPrimoFocusDaSettare_internal = False
        Me.Panel2_SwPrimoFocusDaSettare_internal = False
        Me.Panel3_SwPrimoFocusDaSettare_internal = False
        Me.Panel4_SwPrimoFocusDaSettare_internal = False
        Me.Panel5_SwPrimoFocusDaSettare_internal = False
        Me.Panel6_SwPrimoFocusDaSettare_internal = False

    End Sub

    Public Sub Panel1_SettaPrimoFocus()

        ' The flag is cleared before Focus is called, so a second display of the same panel does
        ' not move focus again until AttivaPrimoFocus re-arms it.
        If Me.Panel1_SwPrimoFocusDaSettare_internal Then

            Me.Panel1_SwPrimoFocusDaSettare_internal = False

            Me.ImageComboTipiSoluzione1.Focus()

        End If

    End Sub

    Public Sub Panel2_SettaPrimoFocus()

        If Me.Panel2_SwPrimoFocusDaSettare_internal Then

            Me.Panel2_SwPrimoFocusDaSettare_internal = False

            Me.RadioButtonSceltaOperazioneOperazioneNuova.Focus()

        End If

    End Sub

    Public Sub Panel3_SettaPrimoFocus()

        If Me.Panel3_SwPrimoFocusDaSettare_internal Then

            Me.Panel3_SwPrimoFocusDaSettare_internal = False

            Me.TextBoxTitoloOperazione.Focus()

        End If

    End Sub

    Public Sub Panel4_SettaPrimoFocus()

        If Me.Panel4_SwPrimoFocusDaSettare_internal Then

            Me.Panel4_SwPrimoFocusDaSettare_internal = False

            ' Focus goes to the first enabled choice in a fixed order: predefined object,
            ' enterprise service, workstation. The hardware radio is the fallback and is focused
            ' without testing its Enabled state.
            If Me.RadioButtonSceltaOggettoOggettoPredefinito.Enabled Then

                Me.RadioButtonSceltaOggettoOggettoPredefinito.Focus()

            ElseIf Me.RadioButtonSceltaOggettoServizioEnterprise.Enabled Then

                Me.RadioButtonSceltaOggettoServizioEnterprise.Focus()

            ElseIf Me.RadioButtonSceltaOggettoPostazione.Enabled Then

                Me.RadioButtonSceltaOggettoPostazione.Focus()

            Else

                Me.RadioButtonSceltaOggettoOggettoHardware.Focus()

            End If

        End If

    End Sub

    Public Sub Panel5_SettaPrimoFocus()

        If Me.Panel5_SwPrimoFocusDaSettare_internal Then

            Me.Panel5_SwPrimoFocusDaSettare_internal = False

            ' The same first-enabled order applies here: no contract, then the object's default
            ' contract. The specify-a-contract radio is the fallback.
            If Me.RadioButtonSceltaContrattoNessunContratto.Enabled Then

                Me.RadioButtonSceltaContrattoNessunContratto.Focus()

            ElseIf Me.RadioButtonSceltaContrattoUsaContrattoPredefinitoOggetto.Enabled Then

                Me.RadioButtonSceltaContrattoUsaContrattoPredefinitoOggetto.Focus()

            Else

                Me.RadioButtonSceltaContrattoSpecificaUnContratto.Focus()

            End If

        End If

    End Sub

    Public Sub Panel6_SettaPrimoFocus()

        If Me.Panel6_SwPrimoFocusDaSettare_internal Then

            Me.Panel6_SwPrimoFocusDaSettare_internal = False

            ' The object's default support group is preferred when enabled; otherwise focus goes
            ' to the specify-a-group radio.
            If Me.RadioButtonSceltaGruppoSupportoUsaGruppoSupportoPredefinitoOggetto.Enabled Then

                Me.RadioButtonSceltaGruppoSupportoUsaGruppoSupportoPredefinitoOggetto.Focus()

            Else

                Me.RadioButtonSceltaGruppoSupportoSpecificaUnGruppoSupporto.Focus()

            End If

        End If

    End Sub

    ''' <summary>
    ''' The buttons themselves are not touched here; the host reacts to the raised events. Back and
    ''' Next depend only on the current panel, while Execute is recomputed afterwards for every
    ''' panel.
    ''' </summary>
    Private Sub ImpostaBottoni()

        Select Case Me.PanelCorrente_internal

            Case PanelVisualizzatoOperazionePianoOperativo.PANEL1_SCELTA_TIPO_SOLUZIONE

                ' Panel 1 is the first step, so Back is always disabled there. Next is only ever
                ' enabled in this branch, never explicitly disabled.
                RaiseEvent DisattivaBottoneIndietro()

                If Me.ControlloNullaOstaPerAvanzareAlPannello2_SceltaOperazioneEsistenteONuova Then

                    RaiseEvent AttivaBottoneAvanti()

                End If

            Case PanelVisualizzatoOperazionePianoOperativo.PANEL2_SCELTA_OPERAZIONE_ESISTENTE_O_NUOVA

                ' Returning to panel 1 is allowed only when TipoOperazioneFrom_internal is
                ' non-zero.
                If Not Me.ControlloNullaOstaPerArretrareAlPannello1_SceltaTipoSoluzione Then

                    RaiseEvent DisattivaBottoneIndietro()

                Else

                    RaiseEvent AttivaBottoneIndietro()

                End If

                If Me.ControlloNullaOstaPerAvanzareAlPannello3_SceltaTipoProblema Then

                    RaiseEvent AttivaBottoneAvanti()

                Else

                    RaiseEvent DisattivaBottoneAvanti()

                End If

            Case PanelVisualizzatoOperazionePianoOperativo.PANEL3_OPERAZIONE_NUOVA_SCELTA_TIPO_PROBLEMA

                ' Back from panel 3 depends on TipoAzioneWizard_internal being 0. Any other value,
                ' including MODIFICA_LIVELLO_1, disables it.
                If Not Me.ControlloNullaOstaPerArretrareAlPannello2_SceltaOperazioneEsistenteONuova Then

                    RaiseEvent DisattivaBottoneIndietro()

                Else

                    RaiseEvent AttivaBottoneIndietro()

                End If

                If Me.ControlloNullaOstaPerAvanzareAlPannello4_SceltaOggetto Then

                    RaiseEvent AttivaBottoneAvanti()

                Else

                    RaiseEvent DisattivaBottoneAvanti()

                End If

            Case PanelVisualizzatoOperazionePianoOperativo.PANEL4_OPERAZIONE_NUOVA_SCELTA_OGGETTO

                If Not Me.ControlloNullaOstaPerArretrareAlPannello3_SceltaTipoProblema Then

                    RaiseEvent DisattivaBottoneIndietro()

                Else

                    RaiseEvent AttivaBottoneIndietro()

                End If

                If Me.ControlloNullaOstaPerAvanzareAlPannello5_SceltaContratto Then

                    RaiseEvent AttivaBottoneAvanti()

                Else

                    RaiseEvent DisattivaBottoneAvanti()

                End If

            Case PanelVisualizzatoOperazionePianoOperativo.PANEL5_OPERAZIONE_NUOVA_SCELTA_CONTRATTO

                If Not Me.ControlloNullaOstaPerArretrareAlPannello4_SceltaOggetto Then

                    RaiseEvent DisattivaBottoneIndietro()

                Else

                    RaiseEvent AttivaBottoneIndietro()

                End If

                If Me.ControlloNullaOstaPerAvanzareAlPannello6_SceltaGruppoSupporto Then

                    RaiseEvent AttivaBottoneAvanti()

                Else

                    RaiseEvent DisattivaBottoneAvanti()

                End If

            Case PanelVisualizzatoOperazionePianoOperativo.PANEL6_OPERAZIONE_NUOVA_SCELTA_GRUPPO_SUPPORTO

                If Not Me.ControlloNullaOstaPerArretrareAlPannello5_SceltaContratto Then

                    RaiseEvent DisattivaBottoneIndietro()

                Else

                    RaiseEvent AttivaBottoneIndietro()

                End If

                ' Panel 6 is the last step, so Next is always disabled there and only Execute can
                ' move the wizard on.
                RaiseEvent DisattivaBottoneAvanti()

        End Select

        ' Execute is evaluated whichever panel is current, so it can become active before panel 6
        ' is reached, for example when an existing operation is chosen.
        If Me.ControlloNullaOstaPerEsecuzioneWizard Then

            RaiseEvent AttivaBottoneEsegui()

        Else

            RaiseEvent DisattivaBottoneEsegui()

        End If

    End Sub

#End Region

#Region "Controlli di flusso"

    ''' <summary>
    ''' Boolean initialised from 0 starts as False. The result is simply whether
    ''' TipoOperazioneFrom_internal differs from 0.
    ''' </summary>
    Public Function ControlloNullaOstaPerArretrareAlPannello1_SceltaTipoSoluzione() As Boolean

        Dim SwControllo As Boolean = 0

        If Me.TipoOperazioneFrom_internal = 0 Then

            SwControllo = False

        Else

            SwControllo = True

        End If

        Return SwControllo

    End Function

    ''' <summary>
    ''' True as soon as panel 1 has been shown once, with no check on what was chosen in it.
    ''' </summary>
    Public Function ControlloNullaOstaPerAvanzareAlPannello2_SceltaOperazioneEsistenteONuova() As Boolean

        Dim SwControllo As Boolean = 0

        If Me.Panel1_SwVisualizzato_internal Then

            SwControllo = True

        End If

        Return SwControllo

    End Function

    Public Function ControlloNullaOstaPerArretrareAlPannello2_SceltaOperazioneEsistenteONuova() As Boolean

        Dim SwControllo As Boolean = 0

        If Me.TipoAzioneWizard_internal = 0 Then

            SwControllo = True

        End If

        Return SwControllo

    End Function

    ''' <summary>
    ''' In MODIFICA_LIVELLO_1 panel 2 is not required and Next is allowed unconditionally. In every
    ''' other action type, panel 2 must have been visited and the new-operation radio must be
    ''' checked; choosing an existing operation gives False.
    ''' </summary>
    Public Function ControlloNullaOstaPerAvanzareAlPannello3_SceltaTipoProblema() As Boolean

        Dim SwControllo As Boolean = 0

        If Me.TipoAzioneWizard_internal = TipoAzioneControllo.MODIFICA_LIVELLO_1 Then

            SwControllo = True

        ElseIf Me.Panel2_SwVisualizzato_internal Then

            If Me.RadioButtonSceltaOperazioneOperazioneNuova.Checked Then

                SwControllo = True

            Else

                SwControllo = False

            End If

        Else

            SwControllo = False

        End If

        Return SwControllo

    End Function

    ''' <summary>
    ''' This check, and the similar ones for panels 4, 5 and 6, always return True, so Back is
    ''' always enabled on panels 4, 5 and 6.
    ''' </summary>
    Public Function ControlloNullaOstaPerArretrareAlPannello3_SceltaTipoProblema() As Boolean

        Dim SwControllo As Boolean = 0

        SwControllo = True

        Return SwControllo

    End Function

    Public Function ControlloNullaOstaPerAvanzareAlPannello4_SceltaOggetto() As Boolean

        Dim SwControllo As Boolean = 0

        ' All three problem-type combos must be enabled and no solution type may be flagged as
        ' forbidden. If panel 3 was visited but any combo is disabled, the result stays at its
        ' initial False.
        If Me.Panel3_SwVisualizzato_internal Then

            If Me.ImageComboTipiProblema1.Enabled And
                Me.ImageComboTipiProblema2.Enabled And
                Me.ImageComboTipiProblema3.Enabled Then

                If Not Me.SwAlmenoUnTipoSoluzioneVietato_internal Then

                    SwControllo = True

                End If

            End If

        Else

            SwControllo = False

        End If

        Return SwControllo

    End Function

    Public Function ControlloNullaOstaPerArretrareAlPannello4_SceltaOggetto() As Boolean

        Dim SwControllo As Boolean = 0

        SwControllo = True

        Return SwControllo

    End Function

    Public Function ControlloNullaOstaPerAvanzareAlPannello5_SceltaContratto() As Boolean

        Dim SwControllo As Boolean = 0

        ' The predefined object needs only to be enabled and checked. The other three choices also
        ' require the GoTo selection to match both the radio's object type and the identifier of
        ' that kind of object. For example, with Postazione checked, if
        ' SIDOggettoSelezionatoOperazioneGoTo_internal differs from
        ' SIDPostazioneSelezionato_internal the result is False. And on Booleans evaluates every
        ' operand.
        If Me.Panel4_SwVisualizzato_internal Then

            If Me.RadioButtonSceltaOggettoOggettoPredefinito.Enabled And
            Me.RadioButtonSceltaOggettoOggettoPredefinito.Checked Then

                SwControllo = True

            ElseIf Me.RadioButtonSceltaOggettoServizioEnterprise.Enabled And
                  Me.RadioButtonSceltaOggettoServizioEnterprise.Checked And
                  Me.TipoOggettoSelezionatoOperazioneGoTo_internal = TipoOggettoOperazionePianoOperativo.SERVIZIO_ENTERPRISE And
                  Me.SIDOggettoSelezionatoOperazioneGoTo_internal = Me.SIDServizioEnterpriseSelezionato_internal Then

                SwControllo = True

            ElseIf Me.RadioButtonSceltaOggettoPostazione.Enabled And
                  Me.RadioButtonSceltaOggettoPostazione.Checked And
                  Me.TipoOggettoSelezionatoOperazioneGoTo_internal = TipoOggettoOperazionePianoOperativo.POSTAZIONE And
                  Me.SIDOggettoSelezionatoOperazioneGoTo_internal = Me.SIDPostazioneSelezionato_internal Then

                SwControllo = True

            ElseIf Me.RadioButtonSceltaOggettoOggettoHardware.Enabled And
                  Me.RadioButtonSceltaOggettoOggettoHardware.Checked And
                  Me.TipoOggettoSelezionatoOperazioneGoTo_internal = TipoOggettoOperazionePianoOperativo.OGGETTO_HARDWARE And
                  Me.SIDOggettoSelezionatoOperazioneGoTo_internal = Me.SIDHardwareSelezionato_internal Then

                SwControllo = True

            End If

        Else

            SwControllo = False

        End If

        Return SwControllo

    End Function

    Public Function ControlloNullaOstaPerArretrareAlPannello5_SceltaContratto() As Boolean

        Dim SwControllo As Boolean = 0

        SwControllo = True

        Return SwControllo

    End Function

    Public Function ControlloNullaOstaPerAvanzareAlPannello6_SceltaGruppoSupporto() As Boolean

        Dim SwControllo As Boolean = 0

        ' No contract or the object's default contract passes when enabled and checked. Specifying
        ' a contract also needs at least one authorised contract and the contract, priority and
        ' coverage combos all enabled.
        If Me.Panel5_SwVisualizzato_internal Then

            If Me.RadioButtonSceltaContrattoNessunContratto.Enabled And
            Me.RadioButtonSceltaContrattoNessunContratto.Checked Then

                SwControllo = True

            ElseIf Me.RadioButtonSceltaContrattoUsaContrattoPredefinitoOggetto.Enabled And
                Me.RadioButtonSceltaContrattoUsaContrattoPredefinitoOggetto.Checked Then

                SwControllo = True

            ElseIf Me.RadioButtonSceltaContrattoSpecificaUnContratto.Enabled And
                Me.RadioButtonSceltaContrattoSpecificaUnContratto.Checked And
                     Me.SwAlmenoUnContrattoAutorizzato_internal And
                Me.ImageComboContratti.Enabled And
                Me.ImageComboTipiPriorità.Enabled And
                Me.ImageComboTipiCopertura.Enabled Then

                SwControllo = True

            End If

        Else

            SwControllo = False

        End If

        Return SwControllo

    End Function

    Public Function ControlloNullaOstaPerArretrareAlPannello6_SceltaGruppoSupporto() As Boolean

        Dim SwControllo As Boolean = 0

        SwControllo = True

        Return SwControllo

    End Function

    Public Function ControlloNullaOstaPerAvanzareAlPannello7_EsecuzioneWizard() As Boolean

        Dim SwControllo As Boolean = 0

        ' Using the object's default support group passes when enabled and checked. Specifying a
        ' group also needs at least one authorised first-level group type and the two type combos
        ' and the group combo all enabled.
        If Me.Panel6_SwVisualizzato_internal Then

            If Me.RadioButtonSceltaGruppoSupportoUsaGruppoSupportoPredefinitoOggetto.Enabled And
            Me.RadioButtonSceltaGruppoSupportoUsaGruppoSupportoPredefinitoOggetto.Checked Then

                SwControllo = True

            ElseIf Me.RadioButtonSceltaGruppoSupportoSpecificaUnGruppoSupporto.Enabled And
                   Me.RadioButtonSceltaGruppoSupportoSpecificaUnGruppoSupporto.Checked And
                   Me.SwAlmenoUnTipoGruppoSupporto1Autorizzato_internal And
                   Me.ImageComboTipiGruppoSupporto1.Enabled And
                   Me.ImageComboTipiGruppoSupporto2.Enabled And
                   Me.ImageComboGruppiSupporto.Enabled Then

                SwControllo = True

            End If

        Else

            SwControllo = False

        End If

        Return SwControllo

    End Function

    Public Function ControlloNullaOstaPerEsecuzioneWizard() As Boolean

        Dim SwEsecuzioneConsentita As Boolean = 0

        'Metto in moto tutti i controlli dei pannelli per poi determinare l'abilitazione del bottone "Esegui"

        ' 1 - Panel2_SceltaOperazioneEsistenteONuova
        Me.ControlloNullaOstaPerAvanzareAlPannello2_SceltaOperazioneEsistenteONuova()

        ' 2 - Panel3_SceltaTipoProblema
        Me.ControlloNullaOstaPerAvanzareAlPannello3_SceltaTipoProblema()

        ' 3 - Panel4_SceltaOggetto
        Me.ControlloNullaOstaPerAvanzareAlPannello4_SceltaOggetto()

        ' 4 - Panel5_SceltaContratto
        Me.ControlloNullaOstaPerAvanzareAlPannello5_SceltaContratto()

        ' 5 - Panel6_SceltaGruppoSupporto
        Me.ControlloNullaOstaPerAvanzareAlPannello6_SceltaGruppoSupporto()

        ' 6 - Panel7_EsecuzioneWizard
        Me.ControlloNullaOstaPerAvanzareAlPannello7_EsecuzioneWizard()

        ' Only CREA_LIVELLO_1 and MODIFICA_LIVELLO_1 can enable Execute; any other action type
        ' leaves SwEsecuzioneConsentita False.
        Select Case Me.TipoAzioneWizard_internal
            '###############################################################################
            '###############################################################################
            '###############################################################################
            Case TipoAzioneControllo.CREA_LIVELLO_1

                ' Creation allows two paths. The first is the new-operation path, which needs
                ' every panel check passing and the new-operation flag set. The second is the
                ' existing-operation path, which needs only panel 1 visited, the new-operation
                ' choice unset and a selected code above 0. For example, after panel 1 is shown
                ' and operation 12 is picked, Execute is enabled without visiting panels 3 to 6.
                If (
                        (
                            Me.ControlloNullaOstaPerAvanzareAlPannello2_SceltaOperazioneEsistenteONuova And
                            Me.SwSceltaOperazioneOperazioneGoToNuova_internal And
                            Me.ControlloNullaOstaPerAvanzareAlPannello3_SceltaTipoProblema And
                            Me.ControlloNullaOstaPerAvanzareAlPannello4_SceltaOggetto And
                            Me.ControlloNullaOstaPerAvanzareAlPannello5_SceltaContratto And
                            Me.ControlloNullaOstaPerAvanzareAlPannello6_SceltaGruppoSupporto And
                            Me.ControlloNullaOstaPerAvanzareAlPannello7_EsecuzioneWizard
                        ) Or
                        (
                            Me.ControlloNullaOstaPerAvanzareAlPannello2_SceltaOperazioneEsistenteONuova And
                            Not Me.SwSceltaOperazioneOperazioneGoToNuova And
                            Me.CodiceOperazioneGoToSelezionato_internal > 0
                        )
                    ) Then

                    SwEsecuzioneConsentita = True

                End If
                '###############################################################################
                '###############################################################################
                '###############################################################################
            Case TipoAzioneControllo.MODIFICA_LIVELLO_1
                ' --> ControlloNullaOstaPerAvanzareAlPannello2_SceltaOperazioneEsistenteONuova
                ' --> ControlloNullaOstaPerAvanzareAlPannello3_SceltaTipoProblema
                ' --> ControlloNullaOstaPerAvanzareAlPannello4_SceltaOggetto
                ' --> ControlloNullaOstaPerAvanzareAlPannello5_SceltaContratto
                ' --> ControlloNullaOstaPerAvanzareAlPannello6_SceltaGruppoSupporto
                ' --> ControlloNullaOstaPerAvanzareAlPannello7_EsecuzioneWizard
                If (
                        Me.ControlloNullaOstaPerAvanzareAlPannello2_SceltaOperazioneEsistenteONuova And
                        Me.ControlloNullaOstaPerAvanzareAlPannello3_SceltaTipoProblema And
                        Me.ControlloNullaOstaPerAvanzareAlPannello4_SceltaOggetto And
                        Me.ControlloNullaOstaPerAvanzareAlPannello5_SceltaContratto And
                        Me.ControlloNullaOstaPerAvanzareAlPannello6_SceltaGruppoSupporto And
                        Me.ControlloNullaOstaPerAvanzareAlPannello7_EsecuzioneWizard
                    ) Then

                    SwEsecuzioneConsentita = True

                End If

        End Select

        Return SwEsecuzioneConsentita

    End Function

#End Region

#Region "Caricamento campi"

    Public Sub UscitaOperazioneFrom_CaricaTipiSoluzioneTutteLeSoluzioni()

        Dim OggettoTipoSoluzione1Comune As OggettoTipoSoluzione
        Dim ImageControlItem_Comune As ImageControlItem

        ' The single "all solution types" entry uses GUID_NULLO for all three identifiers and the
        ' same resource text for all three descriptions.
        OggettoTipoSoluzione1Comune = New OggettoTipoSoluzione(ModuloFunzioni.GUID_NULLO, ModuloFunzioni.GUID_NULLO, ModuloFunzioni.GUID_NULLO, My.Resources.TUTTI_I_TIPI_DI_SOLUZIONE, My.Resources.TUTTI_I_TIPI_DI_SOLUZIONE, My.Resources.TUTTI_I_TIPI_DI_SOLUZIONE, "", "", "")

        ImageControlItem_Comune = New ImageControlItem
        ImageControlItem_Comune.Image = Me.Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_SOLUZIONE1)
        ImageControlItem_Comune.Text = OggettoTipoSoluzione1Comune.DescrizioneTipoSoluzione1
        ' The whole OggettoTipoSoluzione is kept in Tag, so code handling the selection can read
        ' its identifiers from the item rather than from the text.
        ImageControlItem_Comune.Tag = OggettoTipoSoluzione1Comune

        Me.ImageComboTipiSoluzione1.AddItem(ImageControlItem_Comune)

        ' Index 0 is selected, which is this entry only if the combo held no items before the
        ' call.
        Me.ImageComboTipiSoluzione1.SelectedIndex = 0

    End Sub

    Public Sub CaricaListaOperazioniGoToPotenziali()

        Dim ICBI_ToSet As ComboBoxItem
        Dim i As Integer

        ' Each potential GoTo operation becomes one item whose Value holds the whole list element
        ' and whose text is code and title. For example, code 42 with title Rete shows as "42 -
        ' Rete".
        If Me.ListaCodiciOperazioniGoToPotenziali_internal.Count > 0 Then

            For i = 0 To (Me.ListaCodiciOperazioniGoToPotenziali_internal.Count - 1)

                ICBI_ToSet = New ComboBoxItem
                ICBI_ToSet.Value = Me.ListaCodiciOperazioniGoToPotenziali_internal(i)
                ICBI_ToSet.Text = Me.ListaCodiciOperazioniGoToPotenziali_internal(i).CodiceOperazione & " - " & Me.ListaCodiciOperazioniGoToPotenziali_internal(i).TitoloOperazione
                Me.ComboBoxCodiceOperazioneGoTo.Items.Add(ICBI_ToSet)

            Next

        Else

            ' With no potential operations, a "-" placeholder without a Value is added. The combo
            ' and the existing-operation radio are disabled, and the new-operation radio is
            ' checked, so only the new-operation path in ControlloNullaOstaPerAvanzareAlPannello3
            ' can pass.
            ICBI_ToSet = New ComboBoxItem
            ICBI_ToSet.Text = "-"
            Me.ComboBoxCodiceOperazioneGoTo.Items.Add(ICBI_ToSet)
            Me.ComboBoxCodiceOperazioneGoTo.Enabled = False
            Me.RadioButtonSceltaOperazioneOperazioneEsistente.Checked = False
            Me.RadioButtonSceltaOperazioneOperazioneEsistente.Enabled = False
            Me.RadioButtonSceltaOperazioneOperazioneNuova.Checked = True

        End If

        ' Both branches add at least one item, so index 0 always exists here.
        Me.ComboBoxCodiceOperazioneGoTo.SelectedIndex = 0

    End Sub

#End Region

End Class
