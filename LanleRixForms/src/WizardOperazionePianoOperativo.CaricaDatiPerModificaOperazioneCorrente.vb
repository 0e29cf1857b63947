' Loads an existing plan operation into the wizard user control for editing and drives the
' control's six-panel navigation. CaricaDatiPerModificaOperazioneCorrente copies the caller's
' selections into the control's _internal fields. It then fills the ticket panels from those
' fields and the database, restores the radio-button choices, jumps to the problem-type panel and
' raises ValoriSalvati. The Load handler stacks the panels at one origin, sets localized texts
' through GlobalizzaControlli and assigns a single tab order across all panels. PremutoAvanti and
' PremutoIndietro move one panel at a time, gate each move with a ControlloNullaOsta check, and
' raise events that tell the host whether its next or previous button should be enabled.
#Region "Imports"

Imports LanleRix.ModuliComuni
Imports LanleRix.Registry

#End Region

Partial Public Class WizardOperazionePianoOperativo
    Inherits System.Windows.Forms.UserControl

#Region "Proprietà di caricamento"

    ''' <summary>
    ''' Puts the wizard into edit mode for an operation the caller already has. Every argument is
    ''' first stored in an _internal field, because the load routines and the later navigation
    ''' checks read those fields rather than the parameters. The controls are filled only when the
    ''' operation type is OPERAZIONE_TICKET_IT. The method always ends by clearing the loading flag
    ''' and raising ValoriSalvati, whichever type was passed.
    ''' </summary>
    Public Sub CaricaDatiPerModificaOperazioneCorrente(ByVal TipoOperazioneCorrente As TipoOperazionePianoOperativo, _
                                                 ByVal NomeServer As String, _
                                                 ByVal NomeDataBase As String, _
                                                 ByVal ConnectionTimeOut As Int16, _
                                                 ByVal SIDOrganizzazione As System.Guid, _
                                                 ByVal TitoloOperazione As String, _
                                                 ByVal NoteOperazione As String, _
                                                 ByVal SIDTipoProblema1Selezionato As System.Guid, _
                                                 ByVal SIDTipoProblema2Selezionato As System.Guid, _
                                                 ByVal SIDTipoProblema3Selezionato As System.Guid, _
                                                 ByVal TipoOggettoSelezionato As TipoOggettoOperazionePianoOperativo, _
                                                 ByVal SIDOggettoSelezionato As System.Guid, _
                                                 ByVal SwContrattoNessunContrattoSelezionato As Boolean, _
                                                 ByVal SwContrattoUsaContrattoPredefinitoOggettoSelezionato As Boolean, _
                                                 ByVal SwContrattoSpecificaUnContrattoSelezionato As Boolean, _
                                                 ByVal SIDContrattoSelezionato As System.Guid, _
                                                 ByVal SIDPrioritàSelezionato As System.Guid, _
                                                 ByVal SIDCoperturaSelezionato As System.Guid, _
                                                 ByVal SwGruppoSupportoUsaGruppoSupportoPredefinitoOggettoSelezionato As Boolean, _
                                                 ByVal SwGruppoSupportoSpecificaUnGruppoSupportoSelezionato As Boolean, _
                                                 ByVal SIDTipoGruppoSupporto1Selezionato As System.Guid, _
                                                 ByVal SIDTipoGruppoSupporto2Selezionato As System.Guid, _
                                                 ByVal SIDGruppoSupportoSelezionato As System.Guid, _
                                                 ByVal ListaOperazioniGoToGiàInserite As List(Of OperazioneGoTo), _
                                                 ByVal TipoOggettoGruppoOggettiPianoOperativo As TipoOggettoOperazionePianoOperativo)


        ' A local helper, built with the caller's timeout, used below only for the icon and
        ' description lookups of the selected object; it is discarded when the method returns.
        Dim ModuloComuniNET As New ModuliComuni.ModuliComuni(ConnectionTimeOut)
        ' Only the long date-time format is taken from the registry keys. It is stored for the
        ' rest of the control to use.
        Dim ChiaviRegistro As New ChiaviRegistro


        ' Marks the wizard as editing rather than creating, so code that branches on
        ' TipoAzioneWizard_internal sees the edit case from here on.
        TipoAzioneWizard_internal = TipoAzioneControllo.MODIFICA_LIVELLO_1
        FormatoDataLunga_internal = ChiaviRegistro.FormatoDataOraLunga
        ' Stays True for the whole load and is cleared just before ValoriSalvati is raised, so
        ' anything reacting to that event sees loading as finished.
        SwControlloInCaricamento_internal = True
        NomeServer_internal = NomeServer
        NomeDatabase_internal = NomeDataBase
        ConnectionTimeOut_internal = ConnectionTimeOut
        SIDOrganizzazione_internal = SIDOrganizzazione

        ' The three previous-operation solution types are not passed in for an edit. They are
        ' reset to GUID_NULLO so that no value left by an earlier use of this control instance
        ' survives.
        SIDTipoSoluzione1OperazioneFrom_internal = ModuloFunzioni.GUID_NULLO
        SIDTipoSoluzione2OperazioneFrom_internal = ModuloFunzioni.GUID_NULLO
        SIDTipoSoluzione3OperazioneFrom_internal = ModuloFunzioni.GUID_NULLO
        SIDTipoProblema1Selezionato_internal = SIDTipoProblema1Selezionato
        SIDTipoProblema2Selezionato_internal = SIDTipoProblema2Selezionato
        SIDTipoProblema3Selezionato_internal = SIDTipoProblema3Selezionato

        ' The object type and SID are kept in the generic GoTo fields. The Select Case further
        ' down copies the SID into the field for that specific object type.
        TipoOggettoSelezionatoOperazioneGoTo_internal = TipoOggettoSelezionato
        SIDOggettoSelezionatoOperazioneGoTo_internal = SIDOggettoSelezionato
        SIDContrattoSelezionato_internal = SIDContrattoSelezionato
        SIDPrioritàSelezionato_internal = SIDPrioritàSelezionato
        SIDCoperturaSelezionato_internal = SIDCoperturaSelezionato
        SIDTipoGruppoSupporto1Selezionato_internal = SIDTipoGruppoSupporto1Selezionato
        SIDTipoGruppoSupporto2Selezionato_internal = SIDTipoGruppoSupporto2Selezionato
        SIDGruppoSupportoSelezionato_internal = SIDGruppoSupportoSelezionato
        ' The list is stored by reference, so items the caller later adds to or removes from it
        ' are visible to the control.
        ListaOperazioniGoToGiàInserite_internal = ListaOperazioniGoToGiàInserite
        TipoOggettoGruppoOggettiPianoOperativo_internal = TipoOggettoGruppoOggettiPianoOperativo

            ' Only OPERAZIONE_TICKET_IT fills the controls. Any other value leaves the panels
            ' untouched but still reaches the flag reset and the ValoriSalvati event below.
            Select Case TipoOperazioneCorrente
                Case TipoOperazionePianoOperativo.OPERAZIONE_TICKET_IT

                    ' Panels 1 to 3 are flagged as already shown, because an edit starts past the
                    ' earlier wizard steps instead of walking through them.
                    Panel1_SwVisualizzato_internal = True
                    Panel2_SwVisualizzato_internal = True
                    Panel3_SwVisualizzato_internal = True
                    TextBoxTitoloOperazione.Text = TitoloOperazione
                    TextBoxNoteOperazione.Text = NoteOperazione

                    ' Problem types are loaded first, then the flags, contracts and first-level
                    ' support group types that depend on them. The radio buttons are restored only
                    ' after these calls, and each restore is skipped if its button is not Enabled
                    ' at that point.
                    CaricaTipiProblema1NuovaOperazioneGoTo()
                    CaricaDatiAutorizzatiPerTipoProblema_Flags()
                    CaricaDatiAutorizzatiPerTipoProblema_Contratti()
                    CaricaDatiAutorizzatiPerTipoProblema_TipiGruppoSupporto1()

                    AnnullaPrimoFocus()

                    ' The three contract flags are applied one after another, not as alternatives.
                    ' A flag that is True for a disabled button changes nothing. If more than one
                    ' applies, the later assignments run last.
                    If SwContrattoNessunContrattoSelezionato = True And _
                       RadioButtonSceltaContrattoNessunContratto.Enabled = True Then
                        RadioButtonSceltaContrattoNessunContratto.Checked = True
                    End If
                    If SwContrattoUsaContrattoPredefinitoOggettoSelezionato = True And _
                       RadioButtonSceltaContrattoUsaContrattoPredefinitoOggetto.Enabled = True Then
                        RadioButtonSceltaContrattoUsaContrattoPredefinitoOggetto.Checked = True
                    End If
                    If SwContrattoSpecificaUnContrattoSelezionato = True And _
                       RadioButtonSceltaContrattoSpecificaUnContratto.Enabled = True Then
                        RadioButtonSceltaContrattoSpecificaUnContratto.Checked = True
                    End If
                    ' Support groups have only two choices here, the object's default group or a
                    ' specific one; there is no "none" flag as there is for contracts.
                    If SwGruppoSupportoUsaGruppoSupportoPredefinitoOggettoSelezionato = True And _
                       RadioButtonSceltaGruppoSupportoUsaGruppoSupportoPredefinitoOggetto.Enabled = True Then
                        RadioButtonSceltaGruppoSupportoUsaGruppoSupportoPredefinitoOggetto.Checked = True
                    End If
                    If SwGruppoSupportoSpecificaUnGruppoSupportoSelezionato = True And _
                       RadioButtonSceltaGruppoSupportoSpecificaUnGruppoSupporto.Enabled = True Then
                        RadioButtonSceltaGruppoSupportoSpecificaUnGruppoSupporto.Checked = True
                    End If

                    ' Restores the object choice from the stored type. For the specific object
                    ' kinds the stored SID is also copied into that kind's own field before the
                    ' icon and description are fetched. A disabled radio button skips the whole
                    ' branch, so no lookup is made.
                    Select Case TipoOggettoSelezionatoOperazioneGoTo_internal
                        Case TipoOggettoOperazionePianoOperativo.OGGETTO_PREDEFINITO_O_NESSUN_OGGETTO
                            If RadioButtonSceltaOggettoOggettoPredefinito.Enabled = True Then
                                RadioButtonSceltaOggettoOggettoPredefinito.Checked = True

                            End If

                        ' Enterprise service branch: the SID copy must come before the description
                        ' lookup, because the lookup reads
                        ' SIDServizioEnterpriseSelezionato_internal rather than the generic field.
                        Case TipoOggettoOperazionePianoOperativo.SERVIZIO_ENTERPRISE
                            If RadioButtonSceltaOggettoServizioEnterprise.Enabled = True Then
                                RadioButtonSceltaOggettoServizioEnterprise.Checked = True
                                SIDServizioEnterpriseSelezionato_internal = SIDOggettoSelezionatoOperazioneGoTo_internal

                                ' Enterprise services take their icon from the template picture
                                ' box instead of a database lookup, so every service shows the
                                ' same image.
                                PictureBoxIconaServizioEnterprise.Image = PictureBoxTipoIconaServizioEnterprise.Image
                                LabelDescrizioneServizioEnterprise.Text _
                                = ModuloComuniNET.LeggiDescrizioneServizioEnterprise(NomeServer_internal, _
                                                                                     NomeDatabase_internal, _
                                                                                     SIDOrganizzazione_internal, _
                                                                                     SIDServizioEnterpriseSelezionato_internal)

                            End If

                        ' Workstation branch: both the type icon and the description are read from
                        ' the database through the helper, using the server, database and
                        ' organization stored above.
                        Case TipoOggettoOperazionePianoOperativo.POSTAZIONE
                            If RadioButtonSceltaOggettoPostazione.Enabled = True Then
                                RadioButtonSceltaOggettoPostazione.Checked = True
                                SIDPostazioneSelezionato_internal = SIDOggettoSelezionatoOperazioneGoTo_internal

                                ' The icon is chosen from the workstation's type, so two
                                ' workstations of the same type show the same image.
                                PictureBoxIconaTipoPostazione.Image _
                                = ModuloComuniNET.IconaTipoPostazione _
                                (NomeServer_internal, _
                                 NomeDatabase_internal, _
                                 SIDOrganizzazione_internal, _
                                 SIDPostazioneSelezionato_internal)

                                LabelDescrizionePostazione.Text _
                                = ModuloComuniNET.LeggiDescrizionePostazione(NomeServer_internal, _
                                                                             NomeDatabase_internal, _
                                                                             SIDOrganizzazione_internal, _
                                                                             SIDPostazioneSelezionato_internal)
                            End If

                        ' Hardware branch: the label assignment below sits inside the same If as
                        ' the icon, despite its indentation, so neither runs when the hardware
                        ' radio button is disabled.
                        Case TipoOggettoOperazionePianoOperativo.OGGETTO_HARDWARE
                            If RadioButtonSceltaOggettoOggettoHardware.Enabled = True Then
                                RadioButtonSceltaOggettoOggettoHardware.Checked = True
                                SIDHardwareSelezionato_internal = SIDOggettoSelezionatoOperazioneGoTo_internal

                                PictureBoxIconaTipoHardware.Image _
                                = ModuloComuniNET.IconaTipoHardware(NomeServer_internal, _
                                                                    NomeDatabase_internal, _
                                                                    SIDOrganizzazione_internal, _
                                                                    SIDHardwareSelezionato_internal)

                            ' Uses the extended hardware description, unlike the single
                            ' descriptions read for workstations and enterprise services.
                            LabelDescrizioneOggettoHardware.Text _
                            = ModuloComuniNET.StringaDescrizioneHardwareEstesa(NomeServer_internal, _
                                                                               NomeDatabase_internal, _
                                                                               SIDOrganizzazione_internal, _
                                                                               SIDHardwareSelezionato_internal)
                        End If
                    End Select

                    ' An edit opens directly on the problem-type panel, skipping the solution-type
                    ' and existing-or-new panels that only apply when an operation is added.
                    VisualizzaPanel(PanelVisualizzatoOperazionePianoOperativo.PANEL3_OPERAZIONE_NUOVA_SCELTA_TIPO_PROBLEMA)
            End Select

        ' Cleared only after every control has been set, so handlers fired by the assignments
        ' above see the control as still loading.
        SwControlloInCaricamento_internal = False

        ' Raised for every operation type, including those with no branch in the Select Case
        ' above.
        RaiseEvent ValoriSalvati()

    End Sub

#End Region

    ''' <summary>
    ''' Lays out the wizard when the control first loads: localized texts first, then panel
    ''' positions, label backgrounds and the tab order.
    ''' </summary>
    Private Sub TemplateWizard_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Texts are set before anything else so that the labels and radio buttons carry their
        ' localized captions when the panels are first shown.
        GlobalizzaControlli()

        ' All six panels are placed at the same origin, one on top of another, so whichever panel
        ' is shown fills the same area of the control.
        Panel1_SceltaTipoSoluzione.Left = 0
        Panel1_SceltaTipoSoluzione.Top = 0

        Panel2_SceltaOperazioneEsistenteONuova.Left = 0
        Panel2_SceltaOperazioneEsistenteONuova.Top = 0

        Panel3_SceltaTipoProblema.Left = 0
        Panel3_SceltaTipoProblema.Top = 0

        Panel4_SceltaOggetto.Left = 0
        Panel4_SceltaOggetto.Top = 0

        Panel5_SceltaContratto.Left = 0
        Panel5_SceltaContratto.Top = 0

        Panel6_SceltaGruppoSupporto.Left = 0
        Panel6_SceltaGruppoSupporto.Top = 0

        ' Transparent label backgrounds let the parent's background show through behind the
        ' descriptions.
        LabelDescrizioneTipoSoluzione1.BackColor = System.Drawing.Color.Transparent
        LabelDescrizioneTipoSoluzione2.BackColor = System.Drawing.Color.Transparent
        LabelDescrizioneTipoSoluzione3.BackColor = System.Drawing.Color.Transparent
        LabelNumeroOperazione.BackColor = System.Drawing.Color.Transparent
        LabelTitoloOperazione.BackColor = System.Drawing.Color.Transparent
        LabelNoteOperazione.BackColor = System.Drawing.Color.Transparent
        LabelDescrizioneTipoProblema1.BackColor = System.Drawing.Color.Transparent
        LabelDescrizioneTipoProblema2.BackColor = System.Drawing.Color.Transparent
        LabelDescrizioneTipoProblema3.BackColor = System.Drawing.Color.Transparent
        LabelContratti.BackColor = System.Drawing.Color.Transparent
        LabelTipiPriorità.BackColor = System.Drawing.Color.Transparent
        LabelTipiCopertura.BackColor = System.Drawing.Color.Transparent
        LabelDescrizioneMinutiResponse.BackColor = System.Drawing.Color.Transparent
        LabelDescrizioneMinutiStartProcessing.BackColor = System.Drawing.Color.Transparent
        LabelDescrizioneMinutiFix.BackColor = System.Drawing.Color.Transparent
        LabelDescrizioneTipiGruppoSupporto1.BackColor = System.Drawing.Color.Transparent
        LabelDescrizioneTipiGruppoSupporto2.BackColor = System.Drawing.Color.Transparent
        LabelDescrizioneGruppiSupporto.BackColor = System.Drawing.Color.Transparent

        ' A running counter gives each panel and its controls consecutive tab indexes, in the
        ' order the wizard walks them. Traced: panel 1 gets 0 and its six controls 1 to 6. Panel 2
        ' gets 7 (controls 8 to 12), panel 3 gets 13 (14 to 19) and panel 4 gets 20 (21 to 27).
        ' Panel 5 gets 28 (29 to 34) and panel 6 gets 35 (36 to 41).
        Dim IdTabIndex As Integer


        IdTabIndex = 0
        Panel1_SceltaTipoSoluzione.TabIndex = IdTabIndex
        IdTabIndex += 1
        ImageComboTipiSoluzione1.TabIndex = IdTabIndex
        IdTabIndex += 1
        TextBoxNoteTipoSoluzione1.TabIndex = IdTabIndex
        IdTabIndex += 1
        ImageComboTipiSoluzione2.TabIndex = IdTabIndex
        IdTabIndex += 1
        TextBoxNoteTipoSoluzione2.TabIndex = IdTabIndex
        IdTabIndex += 1
        ImageComboTipiSoluzione3.TabIndex = IdTabIndex
        IdTabIndex += 1
        TextBoxNoteTipoSoluzione3.TabIndex = IdTabIndex

        ' Panel 2 starts at 7. The radio button for a new operation comes before the one for an
        ' existing operation in the tab order, even though its caption is set after it in
        ' GlobalizzaControlli.
        IdTabIndex += 1
        Panel2_SceltaOperazioneEsistenteONuova.TabIndex = IdTabIndex
        IdTabIndex += 1
        RadioButtonSceltaOperazioneOperazioneNuova.TabIndex = IdTabIndex
        IdTabIndex += 1
        RadioButtonSceltaOperazioneOperazioneEsistente.TabIndex = IdTabIndex
        IdTabIndex += 1
        ComboBoxCodiceOperazioneGoTo.TabIndex = IdTabIndex
        IdTabIndex += 1
        TextBoxTitoloOperazione.TabIndex = IdTabIndex
        IdTabIndex += 1
        TextBoxNoteOperazione.TabIndex = IdTabIndex

        IdTabIndex += 1
        Panel3_SceltaTipoProblema.TabIndex = IdTabIndex
        IdTabIndex += 1
        ImageComboTipiProblema1.TabIndex = IdTabIndex
        IdTabIndex += 1
        TextBoxNoteTipoProblema1.TabIndex = IdTabIndex
        IdTabIndex += 1
        ImageComboTipiProblema2.TabIndex = IdTabIndex
        IdTabIndex += 1
        TextBoxNoteTipoProblema2.TabIndex = IdTabIndex
        IdTabIndex += 1
        ImageComboTipiProblema3.TabIndex = IdTabIndex
        IdTabIndex += 1
        TextBoxNoteTipoProblema3.TabIndex = IdTabIndex

        ' Each browse button directly follows its own radio button, so tabbing goes from a choice
        ' to its browse button before the next choice.
        IdTabIndex += 1
        Panel4_SceltaOggetto.TabIndex = IdTabIndex
        IdTabIndex += 1
        RadioButtonSceltaOggettoOggettoPredefinito.TabIndex = IdTabIndex
        IdTabIndex += 1
        RadioButtonSceltaOggettoServizioEnterprise.TabIndex = IdTabIndex
        IdTabIndex += 1
        ButtonSfogliaServizioEnterprise.TabIndex = IdTabIndex
        IdTabIndex += 1
        RadioButtonSceltaOggettoPostazione.TabIndex = IdTabIndex
        IdTabIndex += 1
        ButtonSfogliaPostazione.TabIndex = IdTabIndex
        IdTabIndex += 1
        RadioButtonSceltaOggettoOggettoHardware.TabIndex = IdTabIndex
        IdTabIndex += 1
        ButtonSfogliaOggettoHardware.TabIndex = IdTabIndex

        ' The contract combo follows the three contract radio buttons and comes before priority
        ' and coverage, giving panel 5 the indexes 28 to 34.
        IdTabIndex += 1
        Panel5_SceltaContratto.TabIndex = IdTabIndex
        IdTabIndex += 1
        RadioButtonSceltaContrattoNessunContratto.TabIndex = IdTabIndex
        IdTabIndex += 1
        RadioButtonSceltaContrattoUsaContrattoPredefinitoOggetto.TabIndex = IdTabIndex
        IdTabIndex += 1
        RadioButtonSceltaContrattoSpecificaUnContratto.TabIndex = IdTabIndex
        IdTabIndex += 1
        ImageComboContratti.TabIndex = IdTabIndex
        IdTabIndex += 1
        ImageComboTipiPriorità.TabIndex = IdTabIndex
        IdTabIndex += 1
        ImageComboTipiCopertura.TabIndex = IdTabIndex

        ' Panel 6 closes the sequence at 35 to 41. A control added anywhere earlier needs the
        ' counter steps after it to stay consecutive.
        IdTabIndex += 1
        Panel6_SceltaGruppoSupporto.TabIndex = IdTabIndex
        IdTabIndex += 1
        ImageComboTipiGruppoSupporto1.TabIndex = IdTabIndex
        IdTabIndex += 1
        TextBoxNoteTipoGruppoSupporto1.TabIndex = IdTabIndex
        IdTabIndex += 1
        ImageComboTipiGruppoSupporto2.TabIndex = IdTabIndex
        IdTabIndex += 1
        TextBoxNoteTipoGruppoSupporto2.TabIndex = IdTabIndex
        IdTabIndex += 1
        ImageComboGruppiSupporto.TabIndex = IdTabIndex
        IdTabIndex += 1
        TextBoxNoteGruppoSupporto.TabIndex = IdTabIndex

    End Sub

    ''' <summary>
    ''' Sets every panel title, label and radio caption from My.Resources, which resolves strings
    ''' for the current UI culture. It is public, so it can be called again after Load to refresh
    ''' the texts.
    ''' </summary>
    Public Sub GlobalizzaControlli()

        LabelTitoloPanel1_TipoSoluzione.Text = My.Resources.Resources.Tipo_di_soluzione_dell_operazione_precedente

        LabelDescrizioneTipoSoluzione1.Text = My.Resources.Resources.Tipo_di_soluzione_di_primo_livello
        LabelDescrizioneTipoSoluzione2.Text = My.Resources.Resources.Tipo_di_soluzione_di_secondo_livello
        LabelDescrizioneTipoSoluzione3.Text = My.Resources.Resources.Tipo_di_soluzione_di_terzo_livello

        LabelTitoloPanel2_SceltaOperazioneEsistenteONuova.Text = My.Resources.Resources.Tipo_di_operazione_da_aggiungere
        RadioButtonSceltaOperazioneOperazioneEsistente.Text = My.Resources.Resources.Seleziona_una_operazione_esistente
        RadioButtonSceltaOperazioneOperazioneNuova.Text = My.Resources.Resources.Crea_una_operazione_nuova
        LabelNumeroOperazione.Text = My.Resources.Resources.Numero_operazione
        LabelTitoloOperazione.Text = My.Resources.Resources.Titolo
        LabelNoteOperazione.Text = My.Resources.Resources.Note

        LabelTitoloPanel3_TipoProblema.Text = My.Resources.Resources.Tipo_di_problema_della_nuova_operazione
        LabelDescrizioneTipoProblema1.Text = My.Resources.Resources.Tipo_di_problema_di_primo_livello
        LabelDescrizioneTipoProblema2.Text = My.Resources.Resources.Tipo_di_problema_di_secondo_livello
        LabelDescrizioneTipoProblema3.Text = My.Resources.Resources.Tipo_di_problema_di_terzo_livello

        LabelTitoloPanel4_SceltaOggetto.Text = My.Resources.Resources.Oggetto_della_nuova_operazione
        RadioButtonSceltaOggettoOggettoPredefinito.Text = My.Resources.Resources.Seleziona_uno_degli_oggetti_predefiniti_per_l_operazione
        RadioButtonSceltaOggettoServizioEnterprise.Text = My.Resources.Resources.Seleziona_un_Servizio_Enterprise_specifico
        RadioButtonSceltaOggettoPostazione.Text = My.Resources.Resources.Seleziona_una_postazione_specifica
        RadioButtonSceltaOggettoOggettoHardware.Text = My.Resources.Resources.Seleziona_un_oggetto_hardware_specifico

        LabelTitoloPanel5_Contratto.Text = My.Resources.Resources.Contratto_di_supporto_della_nuova_operazione
        ' The "no usable contracts" label text is set here even though this method does not decide
        ' when that label is visible.
        LabelContrattoSpecificoNonDisponibile.Text = My.Resources.Resources.Il_tipo_di_problema_selezionato_non_ha_contratti_utilizzabili
        RadioButtonSceltaContrattoNessunContratto.Text = My.Resources.Resources.Nessun_contratto_di_supporto
        RadioButtonSceltaContrattoUsaContrattoPredefinitoOggetto.Text = My.Resources.Resources.Usa_il_contratto_di_supporto_specificato_per_l_oggetto
        RadioButtonSceltaContrattoSpecificaUnContratto.Text = My.Resources.Resources.Seleziona_un_contratto_di_supporto_specifico
        LabelContratti.Text = My.Resources.Resources.Contratto
        LabelTipiPriorità.Text = My.Resources.Resources.Priorità
        LabelDescrizioneMinutiResponse.Text = My.Resources.Resources.Risposta
        LabelDescrizioneMinutiStartProcessing.Text = My.Resources.Resources.Lavorazione
        LabelDescrizioneMinutiFix.Text = My.Resources.Resources.Chiusura
        LabelTipiCopertura.Text = My.Resources.Resources.Copertura

        LabelTitoloPanel6_GruppoSupporto.Text = My.Resources.Resources.Gruppo_di_supporto_della_nuova_operazione
        LabelDescrizioneTipiGruppoSupporto1.Text = My.Resources.Resources.Tipo_di_gruppo_di_supporto_di_primo_livello
        LabelDescrizioneTipiGruppoSupporto2.Text = My.Resources.Resources.Tipo_di_gruppo_di_supporto_di_secondo_livello
        LabelDescrizioneGruppiSupporto.Text = My.Resources.Resources.Gruppo_di_supporto
    End Sub

    ''' <summary>
    ''' Exposes the internal error flag read-only; this file reads SwErroreProceduraInterno but
    ''' never sets it.
    ''' </summary>
    Public ReadOnly Property ErroreProcedura() As Boolean
        Get
            Return SwErroreProceduraInterno
        End Get
    End Property

    ''' <summary>
    ''' Returns the error text paired with ErroreProcedura, as held in
    ''' StringaDescrizioneErroreInterno; like the flag, it is not assigned in this file.
    ''' </summary>
    Public ReadOnly Property DescrizioneErrore() As String
        Get
            Return StringaDescrizioneErroreInterno
        End Get
    End Property

    ''' <summary>
    ''' Advances one panel from the one now shown. The move happens only if the check for the target
    ''' panel passes. After a move, the check for the panel beyond decides whether
    ''' AttivaBottoneAvanti or DisattivaBottoneAvanti is raised. If the check fails, nothing changes
    ''' and no event is raised.
    ''' </summary>
    Public Sub PremutoAvanti()


        ' There is no case for panel 6, so pressing next on the last panel does nothing.
        Select Case PanelCorrente_internal


            ' Panel 1 to panel 2. For example, if the panel 2 check passes and the panel 3 check
            ' fails, panel 2 is shown and DisattivaBottoneAvanti is raised.
            Case PanelVisualizzatoOperazionePianoOperativo.PANEL1_SCELTA_TIPO_SOLUZIONE
                If ControlloNullaOstaPerAvanzareAlPannello2_SceltaOperazioneEsistenteONuova() = True Then
                    VisualizzaPanel(PanelVisualizzatoOperazionePianoOperativo.PANEL2_SCELTA_OPERAZIONE_ESISTENTE_O_NUOVA)

                    If ControlloNullaOstaPerAvanzareAlPannello3_SceltaTipoProblema() = True Then
                        RaiseEvent AttivaBottoneAvanti()
                    Else
                        RaiseEvent DisattivaBottoneAvanti()
                    End If
                End If

            ' The existing comment's numbering names the target panel. Panel 3 is shown only if
            ' its check passes, and the panel 4 check then sets the next button.
            Case PanelVisualizzatoOperazionePianoOperativo.PANEL2_SCELTA_OPERAZIONE_ESISTENTE_O_NUOVA
                '3) Panel 3
                If ControlloNullaOstaPerAvanzareAlPannello3_SceltaTipoProblema() = True Then
                    VisualizzaPanel(PanelVisualizzatoOperazionePianoOperativo.PANEL3_OPERAZIONE_NUOVA_SCELTA_TIPO_PROBLEMA)

                    If ControlloNullaOstaPerAvanzareAlPannello4_SceltaOggetto() = True Then
                        RaiseEvent AttivaBottoneAvanti()
                    Else
                        RaiseEvent DisattivaBottoneAvanti()
                    End If
                End If

            Case PanelVisualizzatoOperazionePianoOperativo.PANEL3_OPERAZIONE_NUOVA_SCELTA_TIPO_PROBLEMA
                '4) Panel 4
                If ControlloNullaOstaPerAvanzareAlPannello4_SceltaOggetto() = True Then
                    VisualizzaPanel(PanelVisualizzatoOperazionePianoOperativo.PANEL4_OPERAZIONE_NUOVA_SCELTA_OGGETTO)
                    If ControlloNullaOstaPerAvanzareAlPannello5_SceltaContratto() = True Then
                        RaiseEvent AttivaBottoneAvanti()
                    Else
                        RaiseEvent DisattivaBottoneAvanti()
                    End If
                End If

            ' Panel 4 to panel 5, with the panel 6 check deciding whether the next button stays
            ' enabled.
            Case PanelVisualizzatoOperazionePianoOperativo.PANEL4_OPERAZIONE_NUOVA_SCELTA_OGGETTO

                '5) Panel 5
                If ControlloNullaOstaPerAvanzareAlPannello5_SceltaContratto() = True Then
                    VisualizzaPanel(PanelVisualizzatoOperazionePianoOperativo.PANEL5_OPERAZIONE_NUOVA_SCELTA_CONTRATTO)
                    If ControlloNullaOstaPerAvanzareAlPannello6_SceltaGruppoSupporto() = True Then
                        RaiseEvent AttivaBottoneAvanti()
                    Else
                        RaiseEvent DisattivaBottoneAvanti()
                    End If
                End If

            ' The last forward move raises no button event, because no panel beyond 6 needs to be
            ' checked; the host's next button keeps whatever state the previous move left.
            Case PanelVisualizzatoOperazionePianoOperativo.PANEL5_OPERAZIONE_NUOVA_SCELTA_CONTRATTO
                '6) Panel 6
                If ControlloNullaOstaPerAvanzareAlPannello6_SceltaGruppoSupporto() = True Then
                    VisualizzaPanel(PanelVisualizzatoOperazionePianoOperativo.PANEL6_OPERAZIONE_NUOVA_SCELTA_GRUPPO_SUPPORTO)
                End If


        End Select


    End Sub

    ''' <summary>
    ''' Mirror of PremutoAvanti. A ControlloNullaOstaPerArretrare check must pass before the
    ''' previous panel is shown, and the check for the panel before that one decides whether
    ''' AttivaBottoneIndietro or DisattivaBottoneIndietro is raised.
    ''' </summary>
    Public Sub PremutoIndietro()

        ' Panel 1 has no case, so pressing back on the first panel does nothing.
        Select Case PanelCorrente_internal

            ' Moving back to panel 1 raises no button event, because there is no earlier panel to
            ' check.
            Case PanelVisualizzatoOperazionePianoOperativo.PANEL2_SCELTA_OPERAZIONE_ESISTENTE_O_NUOVA

                If ControlloNullaOstaPerArretrareAlPannello1_SceltaTipoSoluzione() = True Then
                    VisualizzaPanel(PanelVisualizzatoOperazionePianoOperativo.PANEL1_SCELTA_TIPO_SOLUZIONE)

                End If

            ' Panel 3 to panel 2. For example, if the panel 2 check passes and the panel 1 check
            ' fails, panel 2 is shown and DisattivaBottoneIndietro is raised, so the host's back
            ' button stops at panel 2.
            Case PanelVisualizzatoOperazionePianoOperativo.PANEL3_OPERAZIONE_NUOVA_SCELTA_TIPO_PROBLEMA

                If ControlloNullaOstaPerArretrareAlPannello2_SceltaOperazioneEsistenteONuova() = True Then
                    VisualizzaPanel(PanelVisualizzatoOperazionePianoOperativo.PANEL2_SCELTA_OPERAZIONE_ESISTENTE_O_NUOVA)

                    If ControlloNullaOstaPerArretrareAlPannello1_SceltaTipoSoluzione() = True Then
                        RaiseEvent AttivaBottoneIndietro()
                    Else
                        RaiseEvent DisattivaBottoneIndietro()
                    End If

                End If

            ' Panel 4 to panel 3, with the panel 2 check setting the back button afterwards.
            Case PanelVisualizzatoOperazionePianoOperativo.PANEL4_OPERAZIONE_NUOVA_SCELTA_OGGETTO

                If ControlloNullaOstaPerArretrareAlPannello3_SceltaTipoProblema() = True Then
                    VisualizzaPanel(PanelVisualizzatoOperazionePianoOperativo.PANEL3_OPERAZIONE_NUOVA_SCELTA_TIPO_PROBLEMA)

                    If ControlloNullaOstaPerArretrareAlPannello2_SceltaOperazioneEsistenteONuova() = True Then
                        RaiseEvent AttivaBottoneIndietro()
                    Else
                        RaiseEvent DisattivaBottoneIndietro()
                    End If
                End If

            ' Panel 5 to panel 4, with the panel 3 check setting the back button afterwards.
            Case PanelVisualizzatoOperazionePianoOperativo.PANEL5_OPERAZIONE_NUOVA_SCELTA_CONTRATTO

                If ControlloNullaOstaPerArretrareAlPannello4_SceltaOggetto() = True Then
                    VisualizzaPanel(PanelVisualizzatoOperazionePianoOperativo.PANEL4_OPERAZIONE_NUOVA_SCELTA_OGGETTO)

                    If ControlloNullaOstaPerArretrareAlPannello3_SceltaTipoProblema() = True Then
                        RaiseEvent AttivaBottoneIndietro()
                    Else
                        RaiseEvent DisattivaBottoneIndietro()
                    End If
                End If

            ' Panel 6 to panel 5, with the panel 4 check setting the back button. A failed panel 5
            ' check leaves panel 6 shown and raises nothing.
            Case PanelVisualizzatoOperazionePianoOperativo.PANEL6_OPERAZIONE_NUOVA_SCELTA_GRUPPO_SUPPORTO

                If ControlloNullaOstaPerArretrareAlPannello5_SceltaContratto() = True Then
                    VisualizzaPanel(PanelVisualizzatoOperazionePianoOperativo.PANEL5_OPERAZIONE_NUOVA_SCELTA_CONTRATTO)

                    If ControlloNullaOstaPerArretrareAlPannello4_SceltaOggetto() = True Then
                        RaiseEvent AttivaBottoneIndietro()
                    Else
                        RaiseEvent DisattivaBottoneIndietro()
                    End If
                End If
        End Select

    End Sub

End Class
