' Drives page navigation for a ten-panel wizard control. VisualizzaPanel hides the panel the user
' is leaving, shows the target panel, loads its content and records it as current. ImpostaBottoni
' then raises events telling the host which Back, Next and Execute buttons to enable. Those
' choices come from the ControlloNullaOsta predicates, many of which simply return True. The real
' checks cover the contact data, the three problem-type levels, the problem notes, the count of
' compatible objects and the external and internal support choices. Loader flags make each panel's
' data load only once, and focus flags, raised by AttivaPrimoFocus, set the initial focus once per
' raise.
#Region " Imports "

Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures
Imports System.Windows.Forms.ToolBarButton
Imports Microsoft.Msagl.GraphViewerGdi
Imports LanleRix.Forms.ModuloFunzioni.LowLevel

#End Region ' /Imports

Partial Public Class OLD_WizardApriChiamata350
    Inherits UserControl

#Region " Metodi Privati " ' ==========================================================

    ''' <summary>
    ''' Assumes the user moves only one step at a time. For each target panel it hides only one
    ''' neighbour. If the previous panel's visibility flag is still True, the user came forward and
    ''' that panel is hidden. Otherwise the user came back, so the following panel is hidden. After
    ''' the switch the current panel is recorded and the button states are recomputed.
    ''' </summary>
    Private Sub VisualizzaPanel(ByVal PanelDaVisualizzare As WizardApriChiamata350PanelVisualizzato)

        Select Case PanelDaVisualizzare
            ' Panel 01 has no earlier neighbour, so panel 02 is hidden without any flag test.
            Case WizardApriChiamata350PanelVisualizzato.PANEL01_POSTAZIONE_CONTATTO
                Panel01_SwVisualizzato_internal = True
                Panel01_InformazioniContatto.Visible = True
                Panel02_SwVisualizzato_internal = False
                Panel02_ListaOggetti.Visible = False
                Panel01_CaricaContenuto_InformazioniContatto()
            ' Coming forward from panel 01, Panel01_SwVisualizzato_internal is True and panel 01
            ' is hidden. Coming back from panel 03, that flag was already cleared when panel 02
            ' was first left, so panel 03 is hidden instead.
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
                Panel02_CaricaContenuto_GrigliaOggettiCompleta()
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
                ' The loader runs only on the first visit, so later visits just show the grid
                ' built then.
                Panel05_CaricaContenuto_GrigliaOggettiCompatibiliConTipoProblemaSelezionato()
                ' This flag is cleared every time panel 05 is shown, after its content loader has
                ' run.
                SwAvvisoModificaTipoProblemaVisualizzato_internal = False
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
            ' Panel 10 is the last panel, so only panel 09 can be the one being left and no flag
            ' test is needed.
            Case WizardApriChiamata350PanelVisualizzato.PANEL10_INSERIMENTO_AUTORIZZAZIONI
                Panel09_SwVisualizzato_internal = False
                Panel09_InserimentoAllegati.Visible = False
                Panel10_SwVisualizzato_internal = True
                Panel10_InserimentoAutorizzazioni.Visible = True
                Panel10_CaricaContenuto_ElencoAutorizzazioni()
        End Select
        ' Must be assigned before ImpostaBottoni, because ImpostaBottoni decides the buttons by
        ' reading PanelCorrente_internal.
        PanelCorrente_internal = PanelDaVisualizzare
        ImpostaBottoni()


    End Sub

    ''' <summary>
    ''' Each case raises an enable or disable event for Back and Next, based on the predicates for
    ''' the neighbouring panels. Panel 01 has no case, so its Back and Next keep whatever state the
    ''' host last had. The Execute button is re-evaluated afterwards for every panel, whichever case
    ''' ran.
    ''' </summary>
    Private Sub ImpostaBottoni()

        Select Case PanelCorrente_internal
            ' On panel 02 only an enable event can be raised, never a disable. Back is not touched
            ' here. ControlloNullaOstaPerAvanzareAlPannello03_SelezioneTipoProblema always returns
            ' True, so Next is always enabled.
            Case WizardApriChiamata350PanelVisualizzato.PANEL02_GRIGLIA_OGGETTI_COMPLETA
                If ControlloNullaOstaPerAvanzareAlPannello03_SelezioneTipoProblema() Then
                    RaiseEvent AttivaBottoneAvanti()
                End If
            ' Back returns True unconditionally. Next depends on all three problem-type levels
            ' being selected in ControlloSelezioneTipoProblema.
            Case WizardApriChiamata350PanelVisualizzato.PANEL03_SELEZIONE_TIPO_PROBLEMA
                If ControlloNullaOstaPerArretrareAlPannello02_GrigliaOggettiCompleta() Then
                    RaiseEvent AttivaBottoneIndietro()
                Else
                    RaiseEvent DisattivaBottoneIndietro()
                End If
                If ControlloNullaOstaPerAvanzareAlPannello04_NoteProblema() Then
                    RaiseEvent AttivaBottoneAvanti()
                Else
                    RaiseEvent DisattivaBottoneAvanti()
                End If
            ' Next from the notes panel requires non-blank problem notes. Back is always allowed.
            Case WizardApriChiamata350PanelVisualizzato.PANEL04_NOTE_PROBLEMA
                If ControlloNullaOstaPerArretrareAlPannello03_SelezioneTipoProblema() Then
                    RaiseEvent AttivaBottoneIndietro()
                Else
                    RaiseEvent DisattivaBottoneIndietro()
                End If
                If ControlloNullaOstaPerAvanzareAlPannello05_GrigliaOggettiCompatibiliConTipoProblemaSelezionato() Then
                    RaiseEvent AttivaBottoneAvanti()
                Else
                    RaiseEvent DisattivaBottoneAvanti()
                End If
            ' Back to panel 04 is always allowed. Next needs at least one compatible object, as
            ' counted in NumeroOggettiCompatibiliConTipoProblema_internal.
            Case WizardApriChiamata350PanelVisualizzato.PANEL05_GRIGLIA_OGGETTI_COMPATIBILI_CON_TIPO_PROBLEMA
                If ControlloNullaOstaPerArretrareAlPannello04_NoteProblema() Then
                    RaiseEvent AttivaBottoneIndietro()
                Else
                    RaiseEvent DisattivaBottoneIndietro()
                End If
                If ControlloNullaOstaPerAvanzareAlPannello06_SupportoEsterno() Then
                    RaiseEvent AttivaBottoneAvanti()
                Else
                    RaiseEvent DisattivaBottoneAvanti()
                End If
            ' Back to panel 05 repeats the three-level problem-type check. Next needs a valid
            ' external support choice.
            Case WizardApriChiamata350PanelVisualizzato.PANEL06_SUPPORTO_ESTERNO
                If ControlloNullaOstaPerArretrareAlPannello05_GrigliaOggettiCompatibiliConTipoProblemaSelezionato() Then
                    RaiseEvent AttivaBottoneIndietro()
                Else
                    RaiseEvent DisattivaBottoneIndietro()
                End If
                If ControlloNullaOstaPerAvanzareAlPannello07_SupportoInterno() Then
                    RaiseEvent AttivaBottoneAvanti()
                Else
                    RaiseEvent DisattivaBottoneAvanti()
                End If
            ' Next from panel 07 is governed by the internal support group choice made on this
            ' panel.
            Case WizardApriChiamata350PanelVisualizzato.PANEL07_SUPPORTO_INTERNO
                If ControlloNullaOstaPerArretrareAlPannello06_SupportoEsterno() Then
                    RaiseEvent AttivaBottoneIndietro()
                Else
                    RaiseEvent DisattivaBottoneIndietro()
                End If
                If ControlloNullaOstaPerAvanzareAlPannello08_Flag() Then
                    RaiseEvent AttivaBottoneAvanti()
                Else
                    RaiseEvent DisattivaBottoneAvanti()
                End If
            Case WizardApriChiamata350PanelVisualizzato.PANEL08_FLAG
                ' Both this predicate and ..._SupportoInterno concern panel 07. They are used for
                ' the backward and forward directions respectively.
                If ControlloNullaOstaPerArretrareAlPannello07_SelezioneGruppoSupporto() Then
                    RaiseEvent AttivaBottoneIndietro()
                Else
                    RaiseEvent DisattivaBottoneIndietro()
                End If
                If ControlloNullaOstaPerAvanzareAlPannello09_InserimentoAllegati() Then
                    RaiseEvent AttivaBottoneAvanti()
                Else
                    RaiseEvent DisattivaBottoneAvanti()
                End If
            ' Next is disabled on panel 09 whatever
            ' ControlloNullaOstaPerAvanzareAlPannello10_InserimentoAutorizzazioni returns.
            Case WizardApriChiamata350PanelVisualizzato.PANEL09_INSERIMENTO_ALLEGATI
                If ControlloNullaOstaPerArretrareAlPannello08_Flag() Then
                    RaiseEvent AttivaBottoneIndietro()
                Else
                    RaiseEvent DisattivaBottoneIndietro()
                End If
                ' A disable event is raised on every call here, so Next cannot be enabled from
                ' panel 09 by ImpostaBottoni.
                RaiseEvent DisattivaBottoneAvanti()
            Case WizardApriChiamata350PanelVisualizzato.PANEL10_INSERIMENTO_AUTORIZZAZIONI
                If ControlloNullaOstaPerArretrareAlPannello09_InserimentoAllegati() Then
                    RaiseEvent AttivaBottoneIndietro()
                Else
                    RaiseEvent DisattivaBottoneIndietro()
                End If
                ' Panel 10 is the last step, so Next is always disabled.
                RaiseEvent DisattivaBottoneAvanti()
        End Select

        ' Execute depends only on the overall check, not on which panel is shown. It can therefore
        ' become enabled before panel 10 is reached.
        If ControlloNullaOstaPerEsecuzioneWizard() Then
            RaiseEvent AttivaBottoneEsegui()
        Else
            RaiseEvent DisattivaBottoneEsegui()
        End If

    End Sub

    ''' <summary>
    ''' Going back to panel 01 has no precondition. This predicate returns True unconditionally.
    ''' </summary>
    Public Function ControlloNullaOstaPerArretrareAlPannello01_InformazioniContatto() As Boolean

        Return True

    End Function 'ControlloNullaOstaPerArretrareAlPannello01_InformazioniContatto

    ''' <summary>
    ''' Returns True unconditionally. ImpostaBottoni therefore always enables Back on panel 03.
    ''' </summary>
    Public Function ControlloNullaOstaPerArretrareAlPannello02_GrigliaOggettiCompleta() As Boolean


        Return True

    End Function 'ControlloNullaOstaPerArretrareAlPannello02_GrigliaOggettiCompleta

    ''' <summary>
    ''' Returns True unconditionally, so Back is always enabled on panel 04.
    ''' </summary>
    Public Function ControlloNullaOstaPerArretrareAlPannello03_SelezioneTipoProblema() As Boolean


        Return True

    End Function 'ControlloNullaOstaPerArretrareAlPannello03_SelezioneTipoProblema

    ''' <summary>
    ''' Returns True unconditionally, so Back is always enabled on panel 05.
    ''' </summary>
    Public Function ControlloNullaOstaPerArretrareAlPannello04_NoteProblema() As Boolean


        Return True

    End Function 'ControlloNullaOstaPerArretrareAlPannello04_NoteProblema

    ''' <summary>
    ''' Uses the same test as the forward check into panel 04. Each of the three levels must differ
    ''' from GUID_NULLO. Or does not short-circuit, so all three properties are read on every call.
    ''' For example, levels one and two selected with level three still GUID_NULLO gives False.
    ''' </summary>
    Public Function ControlloNullaOstaPerArretrareAlPannello05_GrigliaOggettiCompatibiliConTipoProblemaSelezionato() As Boolean

        Dim ControlloOk As Boolean = True
        If (ControlloSelezioneTipoProblema.SIDTipoProblema1Selezionato = GUID_NULLO) Or (ControlloSelezioneTipoProblema.SIDTipoProblema2Selezionato = GUID_NULLO) Or (ControlloSelezioneTipoProblema.SIDTipoProblema3Selezionato = GUID_NULLO) Then
            ControlloOk = False
        End If

        Return ControlloOk

    End Function 'ControlloNullaOstaPerArretrareAlPannello05_GrigliaOggettiCompatibiliConTipoProblemaSelezionato

    ''' <summary>
    ''' Returns True unconditionally, so Back is always enabled on panel 07.
    ''' </summary>
    Public Function ControlloNullaOstaPerArretrareAlPannello06_SupportoEsterno() As Boolean

        Return True

    End Function 'ControlloNullaOstaPerArretrareAlPannello06_SupportoEsterno

    ''' <summary>
    ''' Returns True unconditionally, so Back is always enabled on panel 08.
    ''' </summary>
    Public Function ControlloNullaOstaPerArretrareAlPannello07_SelezioneGruppoSupporto() As Boolean


        Return True

    End Function 'ControlloNullaOstaPerArretrareAlPannello07_SelezioneGruppoSupporto

    ''' <summary>
    ''' Returns True unconditionally, so Back is always enabled on panel 09.
    ''' </summary>
    Public Function ControlloNullaOstaPerArretrareAlPannello08_Flag() As Boolean

        Return True

    End Function 'ControlloNullaOstaPerArretrareAlPannello08_Flag

    ''' <summary>
    ''' Returns True unconditionally, so Back is always enabled on panel 10.
    ''' </summary>
    Public Function ControlloNullaOstaPerArretrareAlPannello09_InserimentoAllegati() As Boolean

        Return True

    End Function 'ControlloNullaOstaPerArretrareAlPannello09_InserimentoAllegati

    ''' <summary>
    ''' Has side effects besides its result. Both blocks always run, so a single call updates both
    ''' error labels even when the first block has already failed. The result is built through the
    ''' function-name variable, which starts at True and can only be lowered to False.
    ''' </summary>
    Public Function ControlloNullaOstaPerAvanzareAlPannello02_GrigliaOggettiCompleta() As Boolean

        'Controllo sulla correttezza dell'inserimento delle informazioni di contatto: almeno un numero deve essere indicato!!!!!
        ControlloNullaOstaPerAvanzareAlPannello02_GrigliaOggettiCompleta = True
        ' A workstation contact is unusable if its description is blank, or if all seven contact
        ' fields are blank after trimming. For example, description "Desk 4" with only
        ' TelefonoMobile filled passes. The same description with every field blank fails and
        ' shows the error label.
        If CheckBoxContattoSpecificaPostazione.Checked Then
            If ((ControlloSelezionePostazione.DescrizionePostazione.Trim = "") Or _
                ((ControlloSelezionePostazione.eMail.Trim = "") And _
                (ControlloSelezionePostazione.Telefono.Trim = "") And _
                (ControlloSelezionePostazione.Telefono2.Trim = "") And _
                (ControlloSelezionePostazione.TelefonoMobile.Trim = "") And _
                (ControlloSelezionePostazione.TelefonoFax.Trim = "") And _
                (ControlloSelezionePostazione.TelefonoAbitazione.Trim = "") And _
                (ControlloSelezionePostazione.TelefonoAbitazione2.Trim = ""))) Then
                ControlloNullaOstaPerAvanzareAlPannello02_GrigliaOggettiCompleta = False
                LabelErrorePostazioneSelezionata.Visible = True
                LabelErrorePostazioneSelezionata.Text = My.Resources.La_postazione_selezionata_non_ha_recapiti_utilizzabili
            Else
                LabelErrorePostazioneSelezionata.Visible = False
            End If
        Else
            ' When no workstation contact is requested, any earlier error label is hidden so a
            ' stale message does not remain.
            LabelErrorePostazioneSelezionata.Visible = False
        End If
        ' An alternative contact needs a non-blank name plus at least a phone or an e-mail. For
        ' example, name "Rossi" with only an e-mail passes. A name with neither phone nor e-mail
        ' fails, as does a phone number with no name.
        If CheckBoxContattoSpecificaContattoAlternativo.Checked Then
            If ((TextBoxNomeContattoAlternativo.Text.Trim = "") Or _
                ((TextBoxTelefonoContattoAlternativo.Text.Trim = "") And _
                (TextBoxEMailContattoAlternativo.Text.Trim = ""))) Then
                ControlloNullaOstaPerAvanzareAlPannello02_GrigliaOggettiCompleta = False
                LabelErroreContattoAlternativoSelezionato.Visible = True
                LabelErroreContattoAlternativoSelezionato.Text = My.Resources.I_dati_del_contatto_alternativo_non_sono_completi_oppure_non_sono_utilizzabili
            Else
                LabelErroreContattoAlternativoSelezionato.Visible = False
            End If
        Else
            LabelErroreContattoAlternativoSelezionato.Visible = False
        End If

    End Function 'ControlloNullaOstaPerAvanzareAlPannello02_GrigliaOggettiCompleta

    ''' <summary>
    ''' Always True. This is why ImpostaBottoni always enables Next on panel 02.
    ''' </summary>
    Public Function ControlloNullaOstaPerAvanzareAlPannello03_SelezioneTipoProblema() As Boolean

        Return True

    End Function 'ControlloNullaOstaPerAvanzareAlPannello03_SelezioneTipoProblema

    ''' <summary>
    ''' All three problem-type levels must be chosen, meaning none may still equal GUID_NULLO. One
    ''' missing level is enough to disable Next on panel 03 and to block execution.
    ''' </summary>
    Public Function ControlloNullaOstaPerAvanzareAlPannello04_NoteProblema() As Boolean

        Dim ControlloOk As Boolean = True
        If (ControlloSelezioneTipoProblema.SIDTipoProblema1Selezionato = GUID_NULLO) Or (ControlloSelezioneTipoProblema.SIDTipoProblema2Selezionato = GUID_NULLO) Or (ControlloSelezioneTipoProblema.SIDTipoProblema3Selezionato = GUID_NULLO) Then
            ControlloOk = False
        End If

        Return ControlloOk

    End Function 'ControlloNullaOstaPerAvanzareAlPannello04_NoteProblema

    ''' <summary>
    ''' Notes made only of spaces count as empty because the text is trimmed first. The title box is
    ''' not examined here.
    ''' </summary>
    Public Function ControlloNullaOstaPerAvanzareAlPannello05_GrigliaOggettiCompatibiliConTipoProblemaSelezionato() As Boolean

        Dim ControlloOk As Boolean = True
        If Trim(TextBoxNoteProblema.Text) = "" Then
            ControlloOk = False
        End If

        Return ControlloOk

    End Function 'ControlloNullaOstaPerAvanzareAlPannello05_GrigliaOggettiCompatibiliConTipoProblemaSelezionato

    ''' <summary>
    ''' Zero or a negative count blocks the step. The count is read from the field as it stands and
    ''' is not recomputed here.
    ''' </summary>
    Public Function ControlloNullaOstaPerAvanzareAlPannello06_SupportoEsterno() As Boolean

        Dim ControlloOk As Boolean = True
        If NumeroOggettiCompatibiliConTipoProblema_internal <= 0 Then
            ControlloOk = False
        End If

        Return ControlloOk

    End Function 'ControlloNullaOstaPerAvanzareAlPannello06_SupportoEsterno

    ''' <summary>
    ''' A radio option counts only when it is both Enabled and Checked, so a checked but disabled
    ''' option fails. The first two options need nothing else. The third also needs supplier,
    ''' contract, priority and coverage all different from GUID_NULLO. For example, choosing the
    ''' third option with coverage still unset gives False.
    ''' </summary>
    Public Function ControlloNullaOstaPerAvanzareAlPannello07_SupportoInterno() As Boolean

        Dim ControlloOk As Boolean = True

        ' The If(..., True, False) only turns the combined Boolean expression into the result. The
        ' And/Or operators evaluate every operand, so all of the selection control's properties
        ' are read on each call.
        ControlloOk = If( _
            (RadioButtonSupportoEsternoNessunFornitoreEContratto.Enabled And RadioButtonSupportoEsternoNessunFornitoreEContratto.Checked) Or _
            (RadioButtonSupportoEsternoUsaFornitoreEContrattoPredefinitiOggetto.Enabled And RadioButtonSupportoEsternoUsaFornitoreEContrattoPredefinitiOggetto.Checked) Or _
            (RadioButtonSupportoEsternoSpecificaUnFornitoreEUnContratto.Enabled And RadioButtonSupportoEsternoSpecificaUnFornitoreEUnContratto.Checked And ControlloSelezioneFornitoreEContratto.SIDFornitoreSupportoSelezionato <> GUID_NULLO And ControlloSelezioneFornitoreEContratto.SIDContrattoSelezionato <> GUID_NULLO And ControlloSelezioneFornitoreEContratto.SIDPrioritàSelezionato <> GUID_NULLO And ControlloSelezioneFornitoreEContratto.SIDCoperturaSelezionato <> GUID_NULLO) _
        , True, False)

        Return ControlloOk

    End Function 'ControlloNullaOstaPerAvanzareAlPannello07_SupportoInterno

    ''' <summary>
    ''' Follows the same pattern as the external support check, with two options. Using the object's
    ''' default group needs only Enabled and Checked. Choosing a group explicitly also needs both
    ''' group-type levels and the group itself to differ from GUID_NULLO.
    ''' </summary>
    Public Function ControlloNullaOstaPerAvanzareAlPannello08_Flag() As Boolean

        Dim ControlloOk As Boolean = True

        ControlloOk = If( _
            (RadioButtonSupportoInternoUsaGruppoSupportoPredefinitoOggetto.Enabled And RadioButtonSupportoInternoUsaGruppoSupportoPredefinitoOggetto.Checked) Or _
            (RadioButtonSupportoInternoSpecificaUnGruppoSupporto.Enabled And RadioButtonSupportoInternoSpecificaUnGruppoSupporto.Checked And ControlloSelezioneGruppoSupporto.SIDTipoGruppoSupporto1Selezionato <> GUID_NULLO And ControlloSelezioneGruppoSupporto.SIDTipoGruppoSupporto2Selezionato <> GUID_NULLO And ControlloSelezioneGruppoSupporto.SIDGruppoSupportoSelezionato <> GUID_NULLO) _
        , True, False)

        Return ControlloOk

    End Function 'ControlloNullaOstaPerAvanzareAlPannello08_Flag

    ''' <summary>
    ''' Returns True unconditionally. ImpostaBottoni still disables Next on panel 09 regardless.
    ''' </summary>
    Public Function ControlloNullaOstaPerAvanzareAlPannello09_InserimentoAllegati() As Boolean

        Return True

    End Function 'ControlloNullaOstaPerAvanzareAlPannello09_InserimentoAllegati

    ''' <summary>
    ''' Returns True unconditionally. It only contributes to the execution check.
    ''' </summary>
    Public Function ControlloNullaOstaPerAvanzareAlPannello10_InserimentoAutorizzazioni() As Boolean

        Return True

    End Function 'ControlloNullaOstaPerAvanzareAlPannello10_InserimentoAutorizzazioni

    ''' <summary>
    ''' Combines the forward checks from panel 03 through panel 10. The panel 02 contact check is
    ''' not part of it, so the contact data does not affect the Execute button. For example, three
    ''' problem levels set, notes "Printer jams", three compatible objects, and the enabled default
    ''' supplier and default group options checked give True.
    ''' </summary>
    Public Function ControlloNullaOstaPerEsecuzioneWizard() As Boolean

        ControlloNullaOstaPerEsecuzioneWizard = False
        ' And does not short-circuit, so all eight predicates run on every call. None of them
        ' changes the UI; they only read values.
        If ControlloNullaOstaPerAvanzareAlPannello03_SelezioneTipoProblema() And _
           ControlloNullaOstaPerAvanzareAlPannello04_NoteProblema() And _
           ControlloNullaOstaPerAvanzareAlPannello05_GrigliaOggettiCompatibiliConTipoProblemaSelezionato() And _
           ControlloNullaOstaPerAvanzareAlPannello06_SupportoEsterno() And _
           ControlloNullaOstaPerAvanzareAlPannello07_SupportoInterno() And _
           ControlloNullaOstaPerAvanzareAlPannello08_Flag() And _
           ControlloNullaOstaPerAvanzareAlPannello09_InserimentoAllegati() And _
           ControlloNullaOstaPerAvanzareAlPannello10_InserimentoAutorizzazioni() Then
            ControlloNullaOstaPerEsecuzioneWizard = True
        End If

    End Function 'ControlloNullaOstaPerEsecuzioneWizard

    ''' <summary>
    ''' Raises every panel's first-focus flag. The next load of each panel then sets its initial
    ''' focus once and clears the flag. Panels 02 and 05 only clear the flag and set no focus.
    ''' </summary>
    Public Sub AttivaPrimoFocus()

        Panel01_SwPrimoFocusDaSettare_internal = True 'Pannello01_InformazioniContatto
        Panel02_SwPrimoFocusDaSettare_internal = True 'Pannello02_GrigliaOggettiComplete
        Panel03_SwPrimoFocusDaSettare_internal = True 'Pannello03_SelezioneTipoProblema
        Panel04_SwPrimoFocusDaSettare_internal = True 'Pannello04_NoteProblema
        Panel05_SwPrimoFocusDaSettare_internal = True 'Pannello05_GrigliaOggettiCompatibiliConTipoProblemaSelezionato
        Panel06_SwPrimoFocusDaSettare_internal = True 'Pannello06_SupportoEsterno
        Panel07_SwPrimoFocusDaSettare_internal = True 'Pannello07_SupportoInterno
        Panel08_SwPrimoFocusDaSettare_internal = True 'Pannello08_Flag
        Panel09_SwPrimoFocusDaSettare_internal = True 'Pannello09_InserimentoAllegati
        Panel10_SwPrimoFocusDaSettare_internal = True 'Pannello10_InserimentoAutorizzazioni

    End Sub


#Region " Wizard Old Code "

    ''' <summary>
    ''' Metodo utilizzato per il caricamento del pannello 
    ''' Contatto, il quale necessita di inizializzazione all'
    ''' apprtura del panel corrispondente e non al caricamento
    ''' della form standard.
    ''' </summary>
    ''' <remarks>Non ho utilizzato un custom pattern per consistenza con il codice in essere</remarks>
    Public Sub Panel01_CaricaContenuto_InformazioniContatto()

        ' The loaded flag is set before the loading call, so this block runs at most once per
        ' instance however often panel 01 is shown.
        If Not Panel01_SwControlliCaricati_internal Then
            Panel01_SwControlliCaricati_internal = True
            ' The selection control receives the checkbox state, the connection settings with the
            ' timeout narrowed to Short, the organisation and the starting contact workstation.
            ControlloSelezionePostazione.CaricaDatiIniziali(CheckBoxContattoSpecificaPostazione.Checked, NomeServer_internal, NomeDatabase_internal, CShort(ConnectionTimeOut_internal), SIDOrganizzazione_internal, SIDPostazioneContatto_internal)
            TextBoxNomeContattoAlternativo.Text = ""
            TextBoxTelefonoContattoAlternativo.Text = ""
            TextBoxEMailContattoAlternativo.Text = ""
            ' If the starting workstation is unset, or equals either of the two special
            ' workstation constants, the user is warned. The checkboxes are then switched so that
            ' an alternative contact must be entered.
            If (SIDPostazioneContatto_internal = GUID_NULLO) Or (SIDPostazioneContatto_internal = GUID_POSTAZIONE_CARICO) Or (SIDPostazioneContatto_internal = GUID_POSTAZIONE_SCARICO_250) Then
                MsgBox(My.Resources.È_necessario_inserire_le_informazioni_della_persona_di_contatto + ". " + My.Resources.È_possibile_selezionare_una_postazione_oppure_specificare_un_contatto_non_presente_nell_organizzazione, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                CheckBoxContattoSpecificaContattoAlternativo.Checked = True
                CheckBoxContattoSpecificaPostazione.Checked = False
            End If
        End If

        If Panel01_SwPrimoFocusDaSettare_internal Then
            Panel01_SwPrimoFocusDaSettare_internal = False
            ' Focus goes to the alternative contact's name only when that option is active, which
            ' includes the case just forced above.
            If CheckBoxContattoSpecificaContattoAlternativo.Checked Then
                TextBoxNomeContattoAlternativo.Focus()
            End If
        End If

    End Sub 'Panel01_CaricaContenuto_InformazioniContatto

    ''' <summary>
    ''' Metodo utilizzato per il caricamento del pannello 
    ''' GrigliaOggettiCompleta, il quale necessita di inizializzazione all'
    ''' apprtura del panel corrispondente e non al caricamento
    ''' della form standard.
    ''' </summary>
    ''' <remarks>Non ho utilizzato un custom pattern per consistenza con il codice in essere</remarks>
    Public Sub Panel02_CaricaContenuto_GrigliaOggettiCompleta()

        If Not Panel02_SwControlliCaricati_internal Then
            Panel02_SwControlliCaricati_internal = True
            ' Only the three listed object types have a loader. Any other value loads nothing, but
            ' the loaded flag is already set, so no later visit retries.
            Select Case TipoOggetti_internal
                Case TipoOggettoChiamata.OGGETTO_HARDWARE
                    Panel02_CaricaListaOggettiHardwareCompleta()
                Case TipoOggettoChiamata.POSTAZIONE
                    Panel02_CaricaListaPostazioniCompleta()
                Case TipoOggettoChiamata.SERVIZIO_ENTERPRISE
                    Panel02_CaricaListaServiziEnterpriseCompleta()
            End Select
        End If

        ' The flag is cleared without moving the focus.
        If Panel02_SwPrimoFocusDaSettare_internal Then
            Panel02_SwPrimoFocusDaSettare_internal = False
        End If

    End Sub

    ''' <summary>
    ''' Metodo utilizzato per il caricamento del pannello 
    ''' di Controllo del l'inserimento dei dati relativi al 
    ''' tipo di problema. Non ha necessita' del particolare
    ''' caricamento custom. 
    ''' </summary>
    ''' <remarks>Non ho utilizzato un custom pattern per consistenza con il codice in essere</remarks>
    Public Sub Panel03_CaricaContenuto_ControlloTipiProblema()

        If Not Panel03_SwControlliCaricati_internal Then
            Panel03_SwControlliCaricati_internal = True
            ' Loads the problem-type tree filtered by the call type SIDTipoChiamata_internal. It
            ' must be followed by Renderizza to display the loaded data.
            ControlloSelezioneTipoProblema.CaricaDatiConTipoChiamata(TipoConfigurazioneControllo.ENABLED, False, True, True, False, NomeServer_internal, NomeDatabase_internal, CShort(ConnectionTimeOut_internal), SIDOrganizzazione_internal, SIDTipoChiamata_internal, GUID_SISTEMA, GUID_SISTEMA, GUID_SISTEMA)
            ControlloSelezioneTipoProblema.Renderizza()
        End If

        If Panel03_SwPrimoFocusDaSettare_internal Then
            Panel03_SwPrimoFocusDaSettare_internal = False
            ' The selection control sets its own starting focus once per AttivaPrimoFocus.
            ControlloSelezioneTipoProblema.SetFocusIniziale()
        End If

    End Sub

    ''' <summary>
    ''' Metodo utilizzato per il caricamento del pannello 
    ''' di inserimento delle note del problema. Non ha 
    ''' necessita' del particolare caricamento custom.
    ''' </summary>
    ''' <remarks>Non ho utilizzato un custom pattern per consistenza con il codice in essere</remarks>
    Public Sub Panel04_CaricaContenuto_NoteProblema()

        ' Nothing needs loading here. The flag is kept only so this panel follows the same pattern
        ' as the others.
        If Not Panel04_SwControlliCaricati_internal Then
            Panel04_SwControlliCaricati_internal = True
        End If

        If Panel04_SwPrimoFocusDaSettare_internal Then
            Panel04_SwPrimoFocusDaSettare_internal = False
            ' Focus goes to the title box, not to the notes box whose content the forward check
            ' examines.
            TextBoxTitoloProblema.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Metodo utilizzato per il caricamento del pannello 
    ''' GrigliaOggettiCompatibiliConTipoProblemaSelezionato, 
    ''' il quale necessita di inizializzazione all'
    ''' apprtura del panel corrispondente e non al caricamento
    ''' della form standard.
    ''' </summary>
    ''' <remarks>Non ho utilizzato un custom pattern per consistenza con il codice in essere</remarks>
    Public Sub Panel05_CaricaContenuto_GrigliaOggettiCompatibiliConTipoProblemaSelezionato()

        ' The grid is built once, from the problem types chosen at the first visit. A later change
        ' of problem type in panel 03 does not rebuild it through this method.
        If Not Panel05_SwControlliCaricati_internal Then
            Panel05_SwControlliCaricati_internal = True
            Select Case TipoOggetti_internal
                Case TipoOggettoChiamata.OGGETTO_HARDWARE
                    Panel05_CaricaListaOggettiHardwareCompatibiliConTipoProblemaSelezionato()
                Case TipoOggettoChiamata.POSTAZIONE
                    Panel05_CaricaListaPostazioniCompatibiliConTipoProblemaSelezionato()
                Case TipoOggettoChiamata.SERVIZIO_ENTERPRISE
                    Panel05_CaricaListaServiziEnterpriseCompatibiliConTipoProblemaSelezionato()
            End Select
        End If

        ' The flag is cleared without moving the focus.
        If Panel05_SwPrimoFocusDaSettare_internal Then
            Panel05_SwPrimoFocusDaSettare_internal = False
        End If

    End Sub

    ''' <summary>
    ''' Metodo utilizzato per il caricamento del pannello 
    ''' SupportoEsterno, il quale necessita di inizializzazione all'
    ''' apprtura del panel corrispondente e non al caricamento
    ''' della form standard.
    ''' </summary>
    ''' <remarks>Non ho utilizzato un custom pattern per consistenza con il codice in essere</remarks>
    Public Sub Panel06_CaricaContenuto_SupportoEsterno()

        If Not Panel06_SwControlliCaricati_internal Then
            Panel06_SwControlliCaricati_internal = True
            ' Authorisations are loaded before the supplier and contract control, and both happen
            ' only on the first visit to panel 06.
            Panel06_CaricaAutorizzazioniSupportoEsterno()
            ' The supplier and contract lists are filtered by the three problem-type levels
            ' currently selected in panel 03. The remaining selection arguments are passed as
            ' GUID_NULLO.
            ControlloSelezioneFornitoreEContratto.CaricaDatiConTipoProblema(TipoConfigurazioneControllo.ENABLED, True, True, True, False, NomeServer_internal, NomeDatabase_internal, CShort(ConnectionTimeOut_internal), SIDOrganizzazione_internal, ControlloSelezioneTipoProblema.SIDTipoProblema1Selezionato, ControlloSelezioneTipoProblema.SIDTipoProblema2Selezionato, ControlloSelezioneTipoProblema.SIDTipoProblema3Selezionato, GUID_NULLO, GUID_NULLO, GUID_NULLO, GUID_NULLO)
            ' Renderizza must follow the data load for the loaded lists to appear.
            ControlloSelezioneFornitoreEContratto.Renderizza()
        End If

        If Panel06_SwPrimoFocusDaSettare_internal Then
            Panel06_SwPrimoFocusDaSettare_internal = False
            ' The initial focus goes to the option that uses the object's default supplier and
            ' contract.
            RadioButtonSupportoEsternoUsaFornitoreEContrattoPredefinitiOggetto.Focus()
        End If

    End Sub

#End Region ' /Wizard Old Code

#End Region ' /Metodi Privati

#Region " Membri di Interfaccia " ' ===============================================

#End Region ' /Membri di Interfaccia

End Class
