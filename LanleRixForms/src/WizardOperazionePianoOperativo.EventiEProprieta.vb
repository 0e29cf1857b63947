' Event handlers and read-only properties for a wizard user control that builds the target
' ("GoTo") step of a plan operation. The user picks a problem type, a target object, a contract
' with its priority and coverage, and a support group. Every handler copies the control's state
' into private _internal fields, raises ValoriModificati so the host can react, and then calls
' ImpostaBottoni to refresh the buttons. Selections cascade through reload calls: the problem type
' reloads the authorized flags, contracts and first-level support group types; a contract reloads
' its priorities and coverages; and each support group level reloads the next. The properties only
' read those fields, so the host sees whatever the last handler stored.
Imports LanleRix.Moduli.ModuloFunzioni
Imports LanleRix.StoredProcedures

Partial Public Class WizardOperazionePianoOperativo
    Inherits System.Windows.Forms.UserControl

#Region "EVENTI"

    ''' <summary>
    ''' Uses a flag-guarded revert. If the user declines the warning, the handler sets the previous
    ''' item back in code, which raises this same event again. The flag makes that nested call only
    ''' clear the flag and return, so nothing is reloaded and no second warning appears.
    ''' </summary>
    Private Sub ImageComboTipiProblema3_SelectedIndexChanged(sender As Object, e As EventArgs) _
        Handles ImageComboTipiProblema3.SelectedIndexChanged
        Dim TipoProblema3Oggetto As OggettoTipoProblema
        ' Defaults to Yes so the branch below proceeds without a prompt once the warning has been
        ' confirmed a first time.
        Dim sceltaAvviso As DialogResult = System.Windows.Forms.DialogResult.Yes
        Dim IndiceComboTipoProblema3 As Integer = 0

        ' True only during the programmatic reselection made in the Else branch further down. In
        ' that case the whole body is skipped and only the flag is reset.
        If SwModificaComboBoxTipoProblema3InAnnullamento_internal = False Then
            ' The confirmation is asked at most once. After the first Yes, the flag set below
            ' makes every later change of problem type proceed silently.
            If SwAvvisoModificaTipoProblemaVisualizzato_internal = False Then
                sceltaAvviso = MsgBox(My.Resources.La_modifica_del_tipo_di_problema_comporta_il_ripristino_di_tutti_i_valori_al_livello_predefinito + ". " + My.Resources.Vuoi_proseguire, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione)
            Else
                sceltaAvviso = System.Windows.Forms.DialogResult.Yes
            End If

            If sceltaAvviso = System.Windows.Forms.DialogResult.Yes Then
                AttivaPrimoFocus()

                ' Records that the warning has already been accepted. The two "already shown"
                ' flags are cleared so they start fresh for the problem type about to be loaded.
                SwAvvisoModificaTipoProblemaVisualizzato_internal = True
                SwAvvisoNessunContrattoUtilizzabileGiàVisualizzato_internal = False
                SwAvvisoNessunGruppoSupportoUtilizzabileGiàVisualizzato_internal = False

                ' Each combo item carries its OggettoTipoProblema in Tag. The code expects a
                ' selected item here, because with no selection SelectedItem is Nothing and
                ' reading Tag throws.
                TipoProblema3Oggetto = ImageComboTipiProblema3.SelectedItem.Tag
                TextBoxNoteTipoProblema3.Text = TipoProblema3Oggetto.NoteTipoProblema3

                ' These three SIDs become the current problem type. They also serve as the
                ' "previous value" the Else branch searches for on a later refusal, and they are
                ' passed as filters to every browse dialog in this file.
                SIDTipoProblema1OperazioneGoTo_internal = TipoProblema3Oggetto.SIDTipoProblema1
                SIDTipoProblema2OperazioneGoTo_internal = TipoProblema3Oggetto.SIDTipoProblema2
                SIDTipoProblema3OperazioneGoTo_internal = TipoProblema3Oggetto.SIDTipoProblema3

                ' The reload calls take no arguments and run after the SIDs above are stored, so
                ' they work on the newly chosen problem type. Contracts and support group types
                ' are repopulated in this order after the flags.
                Call CaricaDatiAutorizzatiPerTipoProblema_Flags()
                Call CaricaDatiAutorizzatiPerTipoProblema_Contratti()
                Call CaricaDatiAutorizzatiPerTipoProblema_TipiGruppoSupporto1()

                ' A False result only produces a critical message. The new problem type stays
                ' selected even when existing solution types are no longer authorized for it.
                If CaricaDatiAutorizzatiPerTipoProblema_ControlloCompatibilitàTipiSoluzioneGiàInseriti() = False Then
                    MsgBox(My.Resources.Almeno_un_tipo_di_soluzione_fra_quelli_già_inseriti_per_l_operazione_corrente_non_è_autorizzato_per_questo_tipo_di_problema, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If

                RaiseEvent ValoriModificati()

                ImpostaBottoni()
            Else
                ' Searches the items for the one whose third-level SID equals the still-stored
                ' previous value and reselects it. For example, if the stored SID matches the item
                ' at index 2, the flag is set and SelectedIndex becomes 2. If no item matches, the
                ' loop ends without changing the selection or the stored SIDs.
                For IndiceComboTipoProblema3 = 0 To ImageComboTipiProblema3.Items.Count - 1
                    TipoProblema3Oggetto = ImageComboTipiProblema3.Items(IndiceComboTipoProblema3).Tag
                    If SIDTipoProblema3OperazioneGoTo_internal = TipoProblema3Oggetto.SIDTipoProblema3 Then
                        ' Ripristina il valore configurato prima che fosse modificato
                        SwModificaComboBoxTipoProblema3InAnnullamento_internal = True
                        ImageComboTipiProblema3.SelectedIndex = IndiceComboTipoProblema3
                        Exit For
                    End If
                Next
            End If
        Else
            ' Consumes the revert flag so the next user change is handled normally.
            SwModificaComboBoxTipoProblema3InAnnullamento_internal = False
        End If
    End Sub

    ''' <summary>
    ''' CheckedChanged fires both when this button becomes checked and when it becomes unchecked.
    ''' The four Sw flags are therefore re-read from all radio buttons rather than from the sender,
    ''' so they match the group state in either case.
    ''' </summary>
    Private Sub RadioButtonOggettoPredefinito_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonSceltaOggettoOggettoPredefinito.CheckedChanged
        PanelOggettoPredefinito.Visible = True
        PanelServizioEnterprise.Visible = False
        ButtonSfogliaServizioEnterprise.Visible = False
        ' The icon and description depend on the object type of the plan's default object group,
        ' not on any object selected in this control. A value outside the four cases leaves the
        ' previous image and text in place.
        Select Case TipoOggettoGruppoOggettiPianoOperativo_internal
            Case TipoOggettoOperazionePianoOperativo.OGGETTO_PREDEFINITO_O_NESSUN_OGGETTO
                PictureBoxIconaOggettoPredefinito.Image = PictureBoxIconaVuota.Image
                LabelDescrizioneTipoOggettoPredefinito.Text = My.Resources.Il_Piano_Operativo_non_prevede_oggetti_predefiniti
            Case TipoOggettoOperazionePianoOperativo.SERVIZIO_ENTERPRISE
                PictureBoxIconaOggettoPredefinito.Image = PictureBoxTipoIconaServizioEnterprise.Image
                LabelDescrizioneTipoOggettoPredefinito.Text = My.Resources.Seleziona_un_Servizio_Enterprise_nel_gruppo_degli_oggetti_predefiniti_di_questo_Piano_Operativo
            Case TipoOggettoOperazionePianoOperativo.POSTAZIONE
                PictureBoxIconaOggettoPredefinito.Image = PictureBoxTipoIconaPostazioneGenerica.Image
                LabelDescrizioneTipoOggettoPredefinito.Text = My.Resources.Seleziona_una_postazione_nel_gruppo_degli_oggetti_predefiniti_di_questo_Piano_Operativo
            Case TipoOggettoOperazionePianoOperativo.OGGETTO_HARDWARE
                PictureBoxIconaOggettoPredefinito.Image = PictureBoxTipoIconaOggettoHardwareGenerico.Image
                LabelDescrizioneTipoOggettoPredefinito.Text = My.Resources.Seleziona_un_oggetto_hardware_nel_gruppo_degli_oggetti_predefiniti_di_questo_Piano_Operativo
        End Select
        PanelPostazione.Visible = False
        ButtonSfogliaPostazione.Visible = False
        PanelOggettoHardware.Visible = False
        ButtonSfogliaOggettoHardware.Visible = False

        SwSceltaOggettoOggettoPredefinito_internal = RadioButtonSceltaOggettoOggettoPredefinito.Checked
        SwSceltaOggettoServizioEnterprise_internal = RadioButtonSceltaOggettoServizioEnterprise.Checked
        SwSceltaOggettoPostazione_internal = RadioButtonSceltaOggettoPostazione.Checked
        SwSceltaOggettoOggettoHardware_internal = RadioButtonSceltaOggettoOggettoHardware.Checked

        ' Only this option resets the selected object: its type becomes "predefined or none" and
        ' its SID becomes GUID_NULLO. The other object options leave both fields unchanged until a
        ' browse dialog returns True.
        If SwSceltaOggettoOggettoPredefinito_internal = True Then
            TipoOggettoSelezionatoOperazioneGoTo_internal = TipoOggettoOperazionePianoOperativo.OGGETTO_PREDEFINITO_O_NESSUN_OGGETTO
            SIDOggettoSelezionatoOperazioneGoTo_internal = GUID_NULLO
        End If

        RaiseEvent ValoriModificati()

        ImpostaBottoni()
    End Sub

    ''' <summary>
    ''' Clears the icon and description so a previously browsed enterprise service is not shown
    ''' before the user browses again. The selected object fields are not touched here.
    ''' </summary>
    Private Sub RadioButtonServizioEnterpriseSpecifico_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonSceltaOggettoServizioEnterprise.CheckedChanged
        PictureBoxIconaServizioEnterprise.Image = PictureBoxIconaVuota.Image
        LabelDescrizioneServizioEnterprise.Text = ""
        PanelOggettoPredefinito.Visible = False
        PanelServizioEnterprise.Visible = True
        ButtonSfogliaServizioEnterprise.Visible = True
        PanelPostazione.Visible = False
        ButtonSfogliaPostazione.Visible = False
        PanelOggettoHardware.Visible = False
        ButtonSfogliaOggettoHardware.Visible = False

        SwSceltaOggettoOggettoPredefinito_internal = RadioButtonSceltaOggettoOggettoPredefinito.Checked
        SwSceltaOggettoServizioEnterprise_internal = RadioButtonSceltaOggettoServizioEnterprise.Checked
        SwSceltaOggettoPostazione_internal = RadioButtonSceltaOggettoPostazione.Checked
        SwSceltaOggettoOggettoHardware_internal = RadioButtonSceltaOggettoOggettoHardware.Checked

        RaiseEvent ValoriModificati()

        ImpostaBottoni()
    End Sub

    Private Sub ButtonSfogliaServizioEnterprise_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSfogliaServizioEnterprise.Click
        ' The dialog is disposed at End Using whether or not the user confirms. The ModuliComuni
        ' instance is only used to read the description after a successful browse.
        Using FormSfoglia As New FormSfogliaOggettoOperazione
        Dim ModuloComune As New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)
        ' Searches for enterprise services filtered by organization and by the current three
        ' problem type SIDs. On True, the code treats SIDServizioEnterpriseSelezionato_internal,
        ' passed as the last argument, as the chosen item and derives everything below from it.
        If FormSfoglia.ShowDialogConDati(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, TipoRicerca.CERCA_SERVIZIO_ENTERPRISE, SIDOrganizzazione_internal, SIDTipoProblema1OperazioneGoTo_internal, SIDTipoProblema2OperazioneGoTo_internal, SIDTipoProblema3OperazioneGoTo_internal, False, Nothing, "", "", "", "", SIDServizioEnterpriseSelezionato_internal) Then
            PictureBoxIconaServizioEnterprise.Image = PictureBoxTipoIconaServizioEnterprise.Image
            LabelDescrizioneServizioEnterprise.Text = ModuloComune.LeggiDescrizioneServizioEnterprise(NomeServer_internal, NomeDatabase_internal, SIDOrganizzazione_internal, SIDServizioEnterpriseSelezionato_internal)

            ' Only a confirmed browse sets the operation's target object type and SID. Checking
            ' the radio button alone never does.
            TipoOggettoSelezionatoOperazioneGoTo_internal = TipoOggettoOperazionePianoOperativo.SERVIZIO_ENTERPRISE
            SIDOggettoSelezionatoOperazioneGoTo_internal = SIDServizioEnterpriseSelezionato_internal

            RaiseEvent ValoriModificati()

            ImpostaBottoni()
        End If
        End Using
    End Sub

    ''' <summary>
    ''' Clears the workstation icon and description when this option changes; the selected object
    ''' fields are set only by the browse button.
    ''' </summary>
    Private Sub RadioButtonPostazioneSpecifica_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonSceltaOggettoPostazione.CheckedChanged
        PictureBoxIconaTipoPostazione.Image = PictureBoxIconaVuota.Image
        LabelDescrizionePostazione.Text = ""
        PanelOggettoPredefinito.Visible = False
        PanelServizioEnterprise.Visible = False
        ButtonSfogliaServizioEnterprise.Visible = False
        PanelPostazione.Visible = True
        ButtonSfogliaPostazione.Visible = True
        PanelOggettoHardware.Visible = False
        ButtonSfogliaOggettoHardware.Visible = False

        SwSceltaOggettoOggettoPredefinito_internal = RadioButtonSceltaOggettoOggettoPredefinito.Checked
        SwSceltaOggettoServizioEnterprise_internal = RadioButtonSceltaOggettoServizioEnterprise.Checked
        SwSceltaOggettoPostazione_internal = RadioButtonSceltaOggettoPostazione.Checked
        SwSceltaOggettoOggettoHardware_internal = RadioButtonSceltaOggettoOggettoHardware.Checked

        RaiseEvent ValoriModificati()

        ImpostaBottoni()
    End Sub

    ''' <summary>
    ''' Same flow as the enterprise service browse but with the workstation search type. Here the
    ''' icon is read from the database for the selected workstation instead of using a fixed image.
    ''' </summary>
    Private Sub ButtonSfogliaPostazione_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSfogliaPostazione.Click
        Using FormSfoglia As New FormSfogliaOggettoOperazione
        Dim ModuloComune As New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)
        If FormSfoglia.ShowDialogConDati(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, TipoRicerca.CERCA_POSTAZIONE, SIDOrganizzazione_internal, SIDTipoProblema1OperazioneGoTo_internal, SIDTipoProblema2OperazioneGoTo_internal, SIDTipoProblema3OperazioneGoTo_internal, False, Nothing, "", "", "", "", SIDPostazioneSelezionato_internal) Then
            ' Icon and description are both looked up by organization and the SID filled in by the
            ' dialog, so they always describe the item just chosen.
            PictureBoxIconaTipoPostazione.Image = ModuloComune.IconaTipoPostazione(NomeServer_internal, NomeDatabase_internal, SIDOrganizzazione_internal, SIDPostazioneSelezionato_internal)
            LabelDescrizionePostazione.Text = ModuloComune.LeggiDescrizionePostazione(NomeServer_internal, NomeDatabase_internal, SIDOrganizzazione_internal, SIDPostazioneSelezionato_internal)

            TipoOggettoSelezionatoOperazioneGoTo_internal = TipoOggettoOperazionePianoOperativo.POSTAZIONE
            SIDOggettoSelezionatoOperazioneGoTo_internal = SIDPostazioneSelezionato_internal

            RaiseEvent ValoriModificati()

            ImpostaBottoni()
        End If
        End Using
    End Sub

    ''' <summary>
    ''' Clears the hardware icon and description when this option changes; the selected object
    ''' fields are set only by the browse button.
    ''' </summary>
    Private Sub RadioButtonOggettoHardwareSpecifico_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonSceltaOggettoOggettoHardware.CheckedChanged
        PictureBoxIconaTipoHardware.Image = PictureBoxIconaVuota.Image
        LabelDescrizioneOggettoHardware.Text = ""
        PanelOggettoPredefinito.Visible = False
        PanelServizioEnterprise.Visible = False
        ButtonSfogliaServizioEnterprise.Visible = False
        PanelPostazione.Visible = False
        ButtonSfogliaPostazione.Visible = False
        PanelOggettoHardware.Visible = True
        ButtonSfogliaOggettoHardware.Visible = True

        SwSceltaOggettoOggettoPredefinito_internal = RadioButtonSceltaOggettoOggettoPredefinito.Checked
        SwSceltaOggettoServizioEnterprise_internal = RadioButtonSceltaOggettoServizioEnterprise.Checked
        SwSceltaOggettoPostazione_internal = RadioButtonSceltaOggettoPostazione.Checked
        SwSceltaOggettoOggettoHardware_internal = RadioButtonSceltaOggettoOggettoHardware.Checked

        RaiseEvent ValoriModificati()

        ImpostaBottoni()
    End Sub

    ''' <summary>
    ''' Same flow as the other browse buttons with the hardware search type. The label uses the
    ''' extended hardware description string.
    ''' </summary>
    Private Sub ButtonSfogliaOggettoHardware_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSfogliaOggettoHardware.Click
        Using FormSfoglia As New FormSfogliaOggettoOperazione
        Dim ModuloComune As New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)
        If FormSfoglia.ShowDialogConDati(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, TipoRicerca.CERCA_HARDWARE, SIDOrganizzazione_internal, SIDTipoProblema1OperazioneGoTo_internal, SIDTipoProblema2OperazioneGoTo_internal, SIDTipoProblema3OperazioneGoTo_internal, False, Nothing, "", "", "", "", SIDHardwareSelezionato_internal) Then
            PictureBoxIconaTipoHardware.Image = ModuloComune.IconaTipoHardware(NomeServer_internal, NomeDatabase_internal, SIDOrganizzazione_internal, SIDHardwareSelezionato_internal)
            LabelDescrizioneOggettoHardware.Text = ModuloComune.StringaDescrizioneHardwareEstesa(NomeServer_internal, NomeDatabase_internal, SIDOrganizzazione_internal, SIDHardwareSelezionato_internal)

            TipoOggettoSelezionatoOperazioneGoTo_internal = TipoOggettoOperazionePianoOperativo.OGGETTO_HARDWARE
            SIDOggettoSelezionatoOperazioneGoTo_internal = SIDHardwareSelezionato_internal

            RaiseEvent ValoriModificati()

            ImpostaBottoni()
        End If
        End Using
    End Sub

    ''' <summary>
    ''' Each contract option keeps its own flag. Because the three radio buttons are separate
    ''' handlers, each flag is updated on both checking and unchecking.
    ''' </summary>
    Private Sub RadioButtonSceltaContrattoNessunContratto_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles RadioButtonSceltaContrattoNessunContratto.CheckedChanged
        SwSceltaContrattoNessunContratto_internal = RadioButtonSceltaContrattoNessunContratto.Checked

        RaiseEvent ValoriModificati()

        ImpostaBottoni()
    End Sub

    Private Sub RadioButtonSceltaContrattoUsaContrattoPredefinitoOggetto_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles RadioButtonSceltaContrattoUsaContrattoPredefinitoOggetto.CheckedChanged
        SwSceltaContrattoUsaContrattoPredefinitoOggetto_internal = RadioButtonSceltaContrattoUsaContrattoPredefinitoOggetto.Checked

        RaiseEvent ValoriModificati()

        ImpostaBottoni()
    End Sub

    ''' <summary>
    ''' The specific contract panel appears only when this option is checked and at least one
    ''' contract is authorized. Otherwise a "not available" panel replaces it.
    ''' SwAlmenoUnContrattoAutorizzato_internal is not computed here, so it must already reflect the
    ''' current problem type when this event fires.
    ''' </summary>
    Private Sub RadioButtonSceltaContrattoSpecificaUnContratto_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles RadioButtonSceltaContrattoSpecificaUnContratto.CheckedChanged
        If RadioButtonSceltaContrattoSpecificaUnContratto.Checked = True Then
            If SwAlmenoUnContrattoAutorizzato_internal = True Then
                PanelContenitoreContrattoSpecifico.Visible = True
                PanelContenitoreContrattoSpecificoNonDisponibile.Visible = False
            Else
                PanelContenitoreContrattoSpecifico.Visible = False
                PanelContenitoreContrattoSpecificoNonDisponibile.Visible = True
            End If
        Else
            PanelContenitoreContrattoSpecifico.Visible = False
            PanelContenitoreContrattoSpecificoNonDisponibile.Visible = False
        End If

        SwSceltaContrattoSpecificaUnContratto_internal = RadioButtonSceltaContrattoSpecificaUnContratto.Checked

        RaiseEvent ValoriModificati()

        ImpostaBottoni()
    End Sub

    Private Sub ImageComboContratti_Load(sender As System.Object, e As System.EventArgs) Handles ImageComboContratti.Load

    End Sub

    ''' <summary>
    ''' Shows the contract's values and then reloads priority and coverage types for that contract,
    ''' so those two combos always belong to the contract selected here. The contract SID is stored
    ''' after the reloads. The code expects a selected item, since reading Tag of Nothing throws.
    ''' </summary>
    Private Sub ImageComboContratti_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ImageComboContratti.SelectedIndexChanged
        Dim ContrattoOggetto As OggettoContratto350 = ImageComboContratti.SelectedItem.Tag

        VisualizzaValoriContratto(ContrattoOggetto.SIDContratto)

        CaricaDatiAutorizzatiPerTipoProblema_ContrattiTipiPriorità(ContrattoOggetto.SIDContratto)
        CaricaDatiAutorizzatiPerTipoProblema_ContrattiTipiCopertura(ContrattoOggetto.SIDContratto)

        SIDContrattoSelezionatoOperazioneGoTo_internal = ContrattoOggetto.SIDContratto

        RaiseEvent ValoriModificati()

        ImpostaBottoni()
    End Sub

    Private Sub ImageComboTipiPriorità_Load(sender As System.Object, e As System.EventArgs) Handles ImageComboTipiPriorità.Load

    End Sub

    Private Sub ImageComboTipiPriorità_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ImageComboTipiPriorità.SelectedIndexChanged
        ' Each priority item carries both its contract SID and its priority SID. Storing both
        ' keeps the selected contract consistent with the chosen priority.
        Dim TipoPrioritàOggetto As OggettoContrattoTipoPriorità250 = ImageComboTipiPriorità.SelectedItem.Tag

        VisualizzaValoriTipoPriorità(TipoPrioritàOggetto.SIDContratto, TipoPrioritàOggetto.SIDPriorità)

        SIDContrattoSelezionatoOperazioneGoTo_internal = TipoPrioritàOggetto.SIDContratto
        SIDPrioritàSelezionatoOperazioneGoTo_internal = TipoPrioritàOggetto.SIDPriorità

        RaiseEvent ValoriModificati()

        ImpostaBottoni()
    End Sub

    Private Sub ImageComboTipiCopertura_Load(sender As System.Object, e As System.EventArgs) Handles ImageComboTipiCopertura.Load

    End Sub

    Private Sub ImageComboTipiCopertura_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ImageComboTipiCopertura.SelectedIndexChanged
        ' Like the priority combo, the coverage item also overwrites the selected contract SID
        ' with the one it carries.
        Dim TipoCoperturaOggetto As OggettoContrattoTipoCopertura250 = ImageComboTipiCopertura.SelectedItem.Tag

        VisualizzaValoriTipoCopertura(TipoCoperturaOggetto.SIDContratto, TipoCoperturaOggetto.SIDCopertura)

        SIDContrattoSelezionatoOperazioneGoTo_internal = TipoCoperturaOggetto.SIDContratto
        SIDCoperturaSelezionatoOperazioneGoTo_internal = TipoCoperturaOggetto.SIDCopertura

        RaiseEvent ValoriModificati()

        ImpostaBottoni()
    End Sub

    ''' <summary>
    ''' Only records the flag; choosing the object's default support group needs no further data.
    ''' </summary>
    Private Sub RadioButtonSceltaGruppoSupportoUsaGruppoSupportoPredefinitoOggetto_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButtonSceltaGruppoSupportoUsaGruppoSupportoPredefinitoOggetto.CheckedChanged
        SwSceltaGruppoSupportoUsaGruppoSupportoPredefinitoOggetto_internal = RadioButtonSceltaGruppoSupportoUsaGruppoSupportoPredefinitoOggetto.Checked

        RaiseEvent ValoriModificati()

        ImpostaBottoni()
    End Sub

    ''' <summary>
    ''' Same visibility rule as the specific contract option, driven by whether at least one
    ''' first-level support group type is authorized for the current problem type.
    ''' </summary>
    Private Sub RadioButtonSceltaGruppoSupportoSpecificaUnGruppoSupporto_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButtonSceltaGruppoSupportoSpecificaUnGruppoSupporto.CheckedChanged
        If RadioButtonSceltaGruppoSupportoSpecificaUnGruppoSupporto.Checked = True Then
            If SwAlmenoUnTipoGruppoSupporto1Autorizzato_internal = True Then
                PanelContenitoreGruppoSupportoSpecifico.Visible = True
                PanelContenitoreGruppoSupportoSpecificoNonDisponibile.Visible = False
            Else
                PanelContenitoreGruppoSupportoSpecifico.Visible = False
                PanelContenitoreGruppoSupportoSpecificoNonDisponibile.Visible = True
            End If
        Else
            PanelContenitoreGruppoSupportoSpecifico.Visible = False
            PanelContenitoreGruppoSupportoSpecificoNonDisponibile.Visible = False
        End If

        SwSceltaGruppoSupportoSpecificaUnGruppoSupporto_internal = RadioButtonSceltaGruppoSupportoSpecificaUnGruppoSupporto.Checked

        RaiseEvent ValoriModificati()

        ImpostaBottoni()
    End Sub

    Private Sub ImageComboTipiGruppoSupporto1_Load(sender As Object, e As EventArgs) Handles ImageComboTipiGruppoSupporto1.Load

    End Sub

    ''' <summary>
    ''' First level of a three-level chain. Choosing a type here reloads the second-level types for
    ''' it, and the second level in turn reloads the groups.
    ''' </summary>
    Private Sub ImageComboTipiGruppoSupporto1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ImageComboTipiGruppoSupporto1.SelectedIndexChanged
        Dim TipoGruppoSupportoOggetto As OggettoGruppoSupporto = ImageComboTipiGruppoSupporto1.SelectedItem.Tag

        ' Values are shown before the second level is reloaded, and the selected SID is stored
        ' after both.
        VisualizzaValoriTipoGruppoSupporto1(TipoGruppoSupportoOggetto.SIDTipoGruppoSupporto1)

        CaricaDatiAutorizzatiPerTipoProblema_TipiGruppoSupporto2(TipoGruppoSupportoOggetto.SIDTipoGruppoSupporto1)

        SIDTipoGruppoSupporto1SelezionatoOperazioneGoTo_internal = TipoGruppoSupportoOggetto.SIDTipoGruppoSupporto1

        RaiseEvent ValoriModificati()

        ImpostaBottoni()
    End Sub

    Private Sub ImageComboTipiGruppoSupporto2_Load(sender As Object, e As EventArgs) Handles ImageComboTipiGruppoSupporto2.Load

    End Sub

    Private Sub ImageComboTipiGruppoSupporto2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ImageComboTipiGruppoSupporto2.SelectedIndexChanged
        ' The item carries its parent first-level SID, which is passed to the display, used to
        ' reload the groups and stored again, so both levels stay paired.
        Dim TipoGruppoSupportoOggetto As OggettoGruppoSupporto = ImageComboTipiGruppoSupporto2.SelectedItem.Tag

        VisualizzaValoriTipoGruppoSupporto2(TipoGruppoSupportoOggetto.SIDTipoGruppoSupporto1, TipoGruppoSupportoOggetto.SIDTipoGruppoSupporto2)

        CaricaDatiAutorizzatiPerTipoProblema_GruppiSupporto(TipoGruppoSupportoOggetto.SIDTipoGruppoSupporto1, TipoGruppoSupportoOggetto.SIDTipoGruppoSupporto2)

        SIDTipoGruppoSupporto1SelezionatoOperazioneGoTo_internal = TipoGruppoSupportoOggetto.SIDTipoGruppoSupporto1
        SIDTipoGruppoSupporto2SelezionatoOperazioneGoTo_internal = TipoGruppoSupportoOggetto.SIDTipoGruppoSupporto2

        RaiseEvent ValoriModificati()

        ImpostaBottoni()
    End Sub

    Private Sub ImageComboGruppiSupporto_Load(sender As System.Object, e As System.EventArgs) Handles ImageComboGruppiSupporto.Load

    End Sub

    Private Sub ImageComboGruppiSupporto_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ImageComboGruppiSupporto.SelectedIndexChanged
        ' The deepest level. Its item carries all three SIDs, and all three selection fields are
        ' overwritten from it, so the stored path always matches the chosen group.
        Dim GruppoSupportoOggetto As OggettoGruppoSupporto = ImageComboGruppiSupporto.SelectedItem.Tag

        VisualizzaValoriGruppoSupporto(GruppoSupportoOggetto.SIDTipoGruppoSupporto1, GruppoSupportoOggetto.SIDTipoGruppoSupporto2, GruppoSupportoOggetto.SIDGruppoSupporto)

        SIDTipoGruppoSupporto1SelezionatoOperazioneGoTo_internal = GruppoSupportoOggetto.SIDTipoGruppoSupporto1
        SIDTipoGruppoSupporto2SelezionatoOperazioneGoTo_internal = GruppoSupportoOggetto.SIDTipoGruppoSupporto2
        SIDGruppoSupportoSelezionatoOperazioneGoTo_internal = GruppoSupportoOggetto.SIDGruppoSupporto

        RaiseEvent ValoriModificati()

        ImpostaBottoni()
    End Sub

#End Region

#Region "PROPERTIES"

    ''' <summary>
    ''' The six "From" properties expose the problem and solution types of the operation the wizard
    ''' starts from. They are not assigned anywhere in this file.
    ''' </summary>
    Public ReadOnly Property SIDTipoProblema1OperazioneFrom As Guid
        Get
            Return SIDTipoProblema1OperazioneFrom_internal
        End Get
    End Property

    Public ReadOnly Property SIDTipoProblema2OperazioneFrom As Guid
        Get
            Return SIDTipoProblema2OperazioneFrom_internal
        End Get
    End Property

    Public ReadOnly Property SIDTipoProblema3OperazioneFrom As Guid
        Get
            Return SIDTipoProblema3OperazioneFrom_internal
        End Get
    End Property

    Public ReadOnly Property SIDTipoSoluzione1OperazioneFrom As Guid
        Get
            Return SIDTipoSoluzione1OperazioneFrom_internal
        End Get
    End Property

    Public ReadOnly Property SIDTipoSoluzione2OperazioneFrom As Guid
        Get
            Return SIDTipoSoluzione2OperazioneFrom_internal
        End Get
    End Property

    Public ReadOnly Property SIDTipoSoluzione3OperazioneFrom As Guid
        Get
            Return SIDTipoSoluzione3OperazioneFrom_internal
        End Get
    End Property

    ''' <summary>
    ''' The new/existing GoTo choice and the selected operation code are read-only views of state
    ''' set outside this file.
    ''' </summary>
    Public ReadOnly Property SwSceltaOperazioneOperazioneGoToNuova As Boolean
        Get
            Return SwSceltaOperazioneOperazioneGoToNuova_internal
        End Get
    End Property

    Public ReadOnly Property SwSceltaOperazioneOperazioneGoToEsistente As Boolean
        Get
            Return SwSceltaOperazioneOperazioneGoToEsistente_internal
        End Get
    End Property

    Public ReadOnly Property CodiceOperazioneGoToSelezionato As Integer
        Get
            Return CodiceOperazioneGoToSelezionato_internal
        End Get
    End Property

    ''' <summary>
    ''' With an existing GoTo operation, the title comes from the Value of the code combo's selected
    ''' item through a late-bound member access, and the text box is ignored. Otherwise it is the
    ''' text box content, which may be empty.
    ''' </summary>
    Public ReadOnly Property TitoloOperazione As String
        Get
            Dim TitoloOperazioneTemp As String = ""

            If SwSceltaOperazioneOperazioneGoToEsistente_internal = False Then
                TitoloOperazioneTemp = TextBoxTitoloOperazione.Text
            Else
                Return ComboBoxCodiceOperazioneGoTo.SelectedItem.value.TitoloOperazione
            End If
            Return TitoloOperazioneTemp
        End Get
    End Property

    Public ReadOnly Property NoteOperazione As String
        Get
            Return TextBoxNoteOperazione.Text
        End Get
    End Property

    ''' <summary>
    ''' These return the problem type as last confirmed in the problem type combo handler. After a
    ''' refused change they still hold the previous type.
    ''' </summary>
    Public ReadOnly Property SIDTipoProblema1OperazioneGoTo As Guid
        Get
            Return SIDTipoProblema1OperazioneGoTo_internal
        End Get
    End Property

    Public ReadOnly Property SIDTipoProblema2OperazioneGoTo As Guid
        Get
            Return SIDTipoProblema2OperazioneGoTo_internal
        End Get
    End Property

    Public ReadOnly Property SIDTipoProblema3OperazioneGoTo As Guid
        Get
            Return SIDTipoProblema3OperazioneGoTo_internal
        End Get
    End Property

    Public ReadOnly Property SwSceltaOggettoOggettoPredefinito As Boolean
        Get
            Return SwSceltaOggettoOggettoPredefinito_internal
        End Get
    End Property

    ''' <summary>
    ''' The four "Compatibile" properties read the authorization flags, presumably filled when the
    ''' problem type's authorized data are loaded, so the public name and the field name differ.
    ''' </summary>
    Public ReadOnly Property SwCompatibileConServiziEnterprise As Boolean
        Get
            Return SwAutorizzatoPerServiziEnterprise_internal
        End Get
    End Property

    Public ReadOnly Property SwCompatibileConPostazioni As Boolean
        Get
            Return SwAutorizzatoPerPostazioni_internal
        End Get
    End Property

    Public ReadOnly Property SwCompatibileConPostazioniOggettiHardwareContenuti As Boolean
        Get
            Return SwAutorizzatoPerPostazioniOggettiHardwareContenuti_internal
        End Get
    End Property

    Public ReadOnly Property SwCompatibileConOggettiHardware As Boolean
        Get
            Return SwAutorizzatoPerOggettiHardware_internal
        End Get
    End Property

    Public ReadOnly Property SwSceltaOggettoServizioEnterprise As Boolean
        Get
            Return SwSceltaOggettoServizioEnterprise_internal
        End Get
    End Property

    Public ReadOnly Property SwSceltaOggettoPostazione As Boolean
        Get
            Return SwSceltaOggettoPostazione_internal
        End Get
    End Property

    Public ReadOnly Property SwSceltaOggettoOggettoHardware As Boolean
        Get
            Return SwSceltaOggettoOggettoHardware_internal
        End Get
    End Property

    ''' <summary>
    ''' Holds the predefined/none value after the predefined option is checked, or the type set by
    ''' the last successful browse.
    ''' </summary>
    Public ReadOnly Property TipoOggettoSelezionatoOperazioneGoto As TipoOggettoOperazionePianoOperativo
        Get
            Return TipoOggettoSelezionatoOperazioneGoTo_internal
        End Get
    End Property

    ''' <summary>
    ''' GUID_NULLO when the predefined option was checked last. Otherwise it is the SID from the
    ''' last successful browse of any object kind.
    ''' </summary>
    Public ReadOnly Property SIDOggettoSelezionatoOperazioneGoTo As Guid
        Get
            Return SIDOggettoSelezionatoOperazioneGoTo_internal
        End Get
    End Property

    ''' <summary>
    ''' Each kind keeps its own last browsed SID, so these can differ from
    ''' SIDOggettoSelezionatoOperazioneGoTo after the user switches kinds.
    ''' </summary>
    Public ReadOnly Property SIDServizioEnterpriseSelezionato As Guid
        Get
            Return SIDServizioEnterpriseSelezionato_internal
        End Get
    End Property

    Public ReadOnly Property SIDPostazioneSelezionato As Guid
        Get
            Return SIDPostazioneSelezionato_internal
        End Get
    End Property

    Public ReadOnly Property SIDHardwareSelezionato As Guid
        Get
            Return SIDHardwareSelezionato_internal
        End Get
    End Property

    Public ReadOnly Property SwSceltaContrattoNessunContratto As Boolean
        Get
            Return SwSceltaContrattoNessunContratto_internal
        End Get
    End Property

    Public ReadOnly Property SwSceltaContrattoUsaContrattoPredefinitoOggetto As Boolean
        Get
            Return SwSceltaContrattoUsaContrattoPredefinitoOggetto_internal
        End Get
    End Property

    Public ReadOnly Property SwSceltaContrattoSpecificaUnContratto As Boolean
        Get
            Return SwSceltaContrattoSpecificaUnContratto_internal
        End Get
    End Property

    ''' <summary>
    ''' Set by the contract, priority and coverage combos, whichever changed last.
    ''' </summary>
    Public ReadOnly Property SIDContrattoSelezionatoOperazioneGoTo As Guid
        Get
            Return SIDContrattoSelezionatoOperazioneGoTo_internal
        End Get
    End Property

    ''' <summary>
    ''' Priority and coverage SIDs are set only by their own combos and are not cleared when a
    ''' different contract is chosen.
    ''' </summary>
    Public ReadOnly Property SIDPrioritàSelezionatoOperazioneGoTo As Guid
        Get
            Return SIDPrioritàSelezionatoOperazioneGoTo_internal
        End Get
    End Property

    Public ReadOnly Property SIDCoperturaSelezionatoOperazioneGoTo As Guid
        Get
            Return SIDCoperturaSelezionatoOperazioneGoTo_internal
        End Get
    End Property

#End Region

End Class
