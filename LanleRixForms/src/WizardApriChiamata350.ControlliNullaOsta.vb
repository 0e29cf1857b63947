' Checks the "nulla osta" conditions that control movement between the ten panels of the
' call-opening wizard, and loads each panel's content when it is first needed. ImpostaBottoni
' looks at the panel being shown, runs the matching back and forward checks, and raises events to
' enable or disable the Indietro, Avanti and Esegui buttons. The Esegui decision combines the
' forward checks for panels 03 through 10. Each PanelNN_CaricaContenuto method keeps two flags per
' panel: one so its data loads only once, and one so its initial focus is set once until
' AttivaPrimoFocus rearms all ten. Panels 06 and 07 build their selectors from the problem types
' chosen in panel 03's selector, reading them at the moment they first load.
Imports System.Windows.Forms
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni
Imports LanleRix.ModuliStampa
Imports LanleRix.ImageControls

Partial Public Class WizardApriChiamata350
    Inherits UserControl

#Region "Logica Navigazione - Step Attuale"
    ''' <summary>
    ''' Recomputes button state for the current panel by raising events instead of touching the
    ''' buttons directly. Each call re-evaluates every relevant check against the current values of
    ''' the controls.
    ''' </summary>
    Private Sub ImpostaBottoni()
        ' Only panels 02 to 10 have a case. When panel 01 or any other value is current, no back
        ' or forward event is raised, and only the Esegui check after the Select runs.
        Select Case PanelCorrente_internal
            ' Panel 02 has no back handling. The forward event is raised only when the check
            ' passes, and a failing check raises no disable event. The check used is the panel 03
            ' forward check, which always returns True, so on panel 02 AttivaBottoneAvanti is
            ' raised on every call.
            Case WizardApriChiamata350PanelVisualizzato.PANEL02_GRIGLIA_OGGETTI_COMPLETA
                'Se possibile attivo il bottone avanti
                If ControlloNullaOstaPerAvanzareAlPannello03_SelezioneTipoProblema() = True Then
                    RaiseEvent AttivaBottoneAvanti()
                End If
            ' From here on, each case pairs the back check for the previous panel with the forward
            ' check for the next one, and raises either the Attiva or the Disattiva event for
            ' each, so both buttons get an explicit state. On panel 03 the back check always
            ' passes, while Avanti needs all three problem-type levels selected in
            ' ControlloSelezioneTipoProblema.
            Case WizardApriChiamata350PanelVisualizzato.PANEL03_SELEZIONE_TIPO_PROBLEMA
                'Se possibile attivo il bottone indietro
                If ControlloNullaOstaPerArretrareAlPannello02_GrigliaOggettiCompleta() = True Then
                    RaiseEvent AttivaBottoneIndietro()
                Else
                    RaiseEvent DisattivaBottoneIndietro()
                End If
                'Se necessario ed è possibile attivo il bottone avanti
                If ControlloNullaOstaPerAvanzareAlPannello04_NoteProblema() = True Then
                    RaiseEvent AttivaBottoneAvanti()
                Else
                    RaiseEvent DisattivaBottoneAvanti()
                End If
            ' On panel 04 the back check always passes. Avanti depends only on the notes box being
            ' non-blank after trimming, so notes made of spaces alone keep it disabled.
            Case WizardApriChiamata350PanelVisualizzato.PANEL04_NOTE_PROBLEMA
                'Se possibile attivo il bottone indietro
                If ControlloNullaOstaPerArretrareAlPannello03_SelezioneTipoProblema() = True Then
                    RaiseEvent AttivaBottoneIndietro()
                Else
                    RaiseEvent DisattivaBottoneIndietro()
                End If
                'Se necessario ed è possibile attivo il bottone avanti
                If ControlloNullaOstaPerAvanzareAlPannello05_GrigliaOggettiCompatibiliConTipoProblemaSelezionato() = True Then
                    RaiseEvent AttivaBottoneAvanti()
                Else
                    RaiseEvent DisattivaBottoneAvanti()
                End If
            ' On panel 05 the back check always passes. Avanti needs
            ' NumeroOggettiCompatibiliConTipoProblema_internal to be at least 1.
            Case WizardApriChiamata350PanelVisualizzato.PANEL05_GRIGLIA_OGGETTI_COMPATIBILI_CON_TIPO_PROBLEMA
                'Se possibile attivo il bottone indietro
                If ControlloNullaOstaPerArretrareAlPannello04_NoteProblema() = True Then
                    RaiseEvent AttivaBottoneIndietro()
                Else
                    RaiseEvent DisattivaBottoneIndietro()
                End If
                'Se necessario ed è possibile attivo il bottone avanti
                If ControlloNullaOstaPerAvanzareAlPannello06_SupportoEsterno() = True Then
                    RaiseEvent AttivaBottoneAvanti()
                Else
                    RaiseEvent DisattivaBottoneAvanti()
                End If
            ' On panel 06 the back check is the only one that is not constant: it fails unless all
            ' three problem-type levels are still selected. Avanti needs one valid
            ' external-support option.
            Case WizardApriChiamata350PanelVisualizzato.PANEL06_SUPPORTO_ESTERNO
                'Se possibile attivo il bottone indietro
                If ControlloNullaOstaPerArretrareAlPannello05_GrigliaOggettiCompatibiliConTipoProblemaSelezionato() = True Then
                    RaiseEvent AttivaBottoneIndietro()
                Else
                    RaiseEvent DisattivaBottoneIndietro()
                End If
                'Se necessario ed è possibile attivo il bottone avanti
                If ControlloNullaOstaPerAvanzareAlPannello07_SupportoInterno() = True Then
                    RaiseEvent AttivaBottoneAvanti()
                Else
                    RaiseEvent DisattivaBottoneAvanti()
                End If
            ' On panel 07 the back check always passes. Avanti needs one valid internal-support
            ' option (predefined group, or an explicitly chosen group).
            Case WizardApriChiamata350PanelVisualizzato.PANEL07_SUPPORTO_INTERNO
                'Se possibile attivo il bottone indietro
                If ControlloNullaOstaPerArretrareAlPannello06_SupportoEsterno() = True Then
                    RaiseEvent AttivaBottoneIndietro()
                Else
                    RaiseEvent DisattivaBottoneIndietro()
                End If
                'Se necessario ed è possibile attivo il bottone avanti
                If ControlloNullaOstaPerAvanzareAlPannello08_Flag() = True Then
                    RaiseEvent AttivaBottoneAvanti()
                Else
                    RaiseEvent DisattivaBottoneAvanti()
                End If
            ' On panel 08 both checks always return True, so both buttons are always activated
            ' here.
            Case WizardApriChiamata350PanelVisualizzato.PANEL08_FLAG
                'Se possibile attivo il bottone indietro
                If ControlloNullaOstaPerArretrareAlPannello07_SelezioneGruppoSupporto() = True Then
                    RaiseEvent AttivaBottoneIndietro()
                Else
                    RaiseEvent DisattivaBottoneIndietro()
                End If
                'Se possibile attivo il bottone avanti
                If ControlloNullaOstaPerAvanzareAlPannello09_InserimentoAllegati() = True Then
                    RaiseEvent AttivaBottoneAvanti()
                Else
                    RaiseEvent DisattivaBottoneAvanti()
                End If
            ' On panel 09 Avanti is always disabled, whatever the state, and the panel 10 forward
            ' check is not consulted.
            Case WizardApriChiamata350PanelVisualizzato.PANEL09_INSERIMENTO_ALLEGATI
                'Il bottone avanti non è visualizzato finché l'elenco degli allegati non verrà definito in modo totalmente server side
                'Se possibile attivo il bottone indietro
                If ControlloNullaOstaPerArretrareAlPannello08_Flag() = True Then
                    RaiseEvent AttivaBottoneIndietro()
                Else
                    RaiseEvent DisattivaBottoneIndietro()
                End If
                'Il bottone avanti non è visualizzato finché le opzioni di gestione chiamata non verranno definite in modo totalmente server side
                RaiseEvent DisattivaBottoneAvanti()
            ' Panel 10 is the last panel: Indietro follows the panel 09 back check (always True),
            ' and Avanti is always disabled.
            Case WizardApriChiamata350PanelVisualizzato.PANEL10_INSERIMENTO_AUTORIZZAZIONI
                'Se possibile attivo il bottone indietro
                If ControlloNullaOstaPerArretrareAlPannello09_InserimentoAllegati() = True Then
                    RaiseEvent AttivaBottoneIndietro()
                Else
                    RaiseEvent DisattivaBottoneIndietro()
                End If
                'Il bottone avanti non è visualizzato finché l'elenco delle condivisioni non verrà definito in modo totalmente server side
                RaiseEvent DisattivaBottoneAvanti()
        End Select
        'AttivazioneBottoneEsegue/Prenota
        'Se possibile attivo il bottone Esegui/Prenota
        If ControlloNullaOstaPerEsecuzioneWizard() = True Then
            ' This runs after the Select on every call, whichever panel is shown. Esegui is
            ' therefore enabled from any panel once all forward checks from 03 to 10 pass.
            RaiseEvent AttivaBottoneEsegui()
        Else
            RaiseEvent DisattivaBottoneEsegui()
        End If
    End Sub

    'Controlli nulla osta per arretrare 
    Public Function ControlloNullaOstaPerArretrareAlPannello01_InformazioniContatto() As Boolean
        ' Of the back checks, only the one for panel 05 inspects state. Those for panels 01, 02,
        ' 03, 04, 06, 07, 08 and 09 return True unconditionally.
        Return True
    End Function
    Public Function ControlloNullaOstaPerArretrareAlPannello02_GrigliaOggettiCompleta() As Boolean
        Return True
    End Function
    Public Function ControlloNullaOstaPerArretrareAlPannello03_SelezioneTipoProblema() As Boolean
        Return True
    End Function
    Public Function ControlloNullaOstaPerArretrareAlPannello04_NoteProblema() As Boolean
        Return True
    End Function
    Public Function ControlloNullaOstaPerArretrareAlPannello05_GrigliaOggettiCompatibiliConTipoProblemaSelezionato() As Boolean
        ' Returning to panel 05 requires all three problem-type levels. If any of
        ' SIDTipoProblema1/2/3Selezionato equals GUID_NULLO, the result is False. The VB Or does
        ' not short-circuit, so all three properties are read on every call.
        Dim SwOk As Boolean = True
        'Controllo che siano impostati i tipi problema
        If ControlloSelezioneTipoProblema.SIDTipoProblema1Selezionato = GUID_NULLO _
            Or ControlloSelezioneTipoProblema.SIDTipoProblema2Selezionato = GUID_NULLO _
            Or ControlloSelezioneTipoProblema.SIDTipoProblema3Selezionato = GUID_NULLO _
            Then SwOk = False
        Return SwOk
    End Function
    Public Function ControlloNullaOstaPerArretrareAlPannello06_SupportoEsterno() As Boolean
        Return True
    End Function
    Public Function ControlloNullaOstaPerArretrareAlPannello07_SelezioneGruppoSupporto() As Boolean
        Return True
    End Function
    Public Function ControlloNullaOstaPerArretrareAlPannello08_Flag() As Boolean
        Return True
    End Function
    Public Function ControlloNullaOstaPerArretrareAlPannello09_InserimentoAllegati() As Boolean
        Return True
    End Function

    'Controlli nulla osta per avanzare 
    Public Function ControlloNullaOstaPerAvanzareAlPannello02_GrigliaOggettiCompleta() As Boolean
        ' Validates the contact panel and, as a side effect, shows or hides two error labels. Each
        ' block updates only its own label, so both messages can be visible at once, and SwOk ends
        ' False if either block fails. Neither ImpostaBottoni nor
        ' ControlloNullaOstaPerEsecuzioneWizard calls this check.
        Dim SwOk As Boolean = True
        If CheckBoxContattoSpecificaPostazione.Checked = True Then
            'Se è stata selezionata la postazione limitatrice, solo ad essa verranno inviate eventuali mail
            If ControlloSelezionePostazione.DescrizionePostazione.Trim = "" _
                Or ControlloSelezionePostazione.eMail.Trim = "" And ControlloSelezionePostazione.Telefono.Trim = "" And ControlloSelezionePostazione.Telefono2.Trim = "" _
                And ControlloSelezionePostazione.TelefonoMobile.Trim = "" And ControlloSelezionePostazione.TelefonoFax.Trim = "" And ControlloSelezionePostazione.TelefonoAbitazione.Trim = "" _
                And ControlloSelezionePostazione.TelefonoAbitazione2.Trim = "" Then
                ' In VB, And binds tighter than Or, so this fails when the description is blank,
                ' or when all seven contact channels are blank. For example, a description plus
                ' only TelefonoMobile passes, while a description with every channel empty fails.
                SwOk = False
                LabelErrorePostazioneSelezionata.Visible = True
                LabelErrorePostazioneSelezionata.Text = My.Resources.Resources.La_postazione_selezionata_non_ha_recapiti_utilizzabili
            Else
                LabelErrorePostazioneSelezionata.Visible = False
            End If
        Else
            ' With the postazione option unchecked, the label is hidden without validating, so an
            ' error left from an earlier check disappears.
            LabelErrorePostazioneSelezionata.Visible = False
        End If
        If CheckBoxContattoSpecificaContattoAlternativo.Checked = True Then
            'Se è stato selezionato il contatto alternativo, esso può non avere recapiti specifici nel caso in cui nell'organizzazione venga addebitata la chiamata al referente del cliente limitatore
            If TextBoxNomeContattoAlternativo.Text.Trim = "" Or TextBoxTelefonoContattoAlternativo.Text.Trim = "" _
                And TextBoxEMailContattoAlternativo.Text.Trim = "" Then
                ' Same precedence as above: this fails when the name is blank, or when both phone
                ' and e-mail are blank. A name with only an e-mail passes, while phone and e-mail
                ' with an empty name fails.
                SwOk = False
                LabelErroreContattoAlternativoSelezionato.Visible = True
                LabelErroreContattoAlternativoSelezionato.Text = My.Resources.Resources.I_dati_del_contatto_alternativo_non_sono_completi_oppure_non_sono_utilizzabili
            Else
                LabelErroreContattoAlternativoSelezionato.Visible = False
            End If
        Else
            ' With the alternative contact unchecked, its label is simply hidden, whatever the
            ' text boxes contain.
            LabelErroreContattoAlternativoSelezionato.Visible = False
        End If
        Return SwOk
    End Function
    Public Function ControlloNullaOstaPerAvanzareAlPannello03_SelezioneTipoProblema() As Boolean
        ' Always True, so it never blocks Avanti on panel 02 and never blocks execution.
        Return True
    End Function
    Public Function ControlloNullaOstaPerAvanzareAlPannello04_NoteProblema() As Boolean
        ' Same three-level condition as the back check to panel 05: any problem-type SID equal to
        ' GUID_NULLO gives False.
        Dim SwOk As Boolean = True
        'Controllo che siano impostati i tipi problema
        If ControlloSelezioneTipoProblema.SIDTipoProblema1Selezionato = GUID_NULLO _
            Or ControlloSelezioneTipoProblema.SIDTipoProblema2Selezionato = GUID_NULLO _
            Or ControlloSelezioneTipoProblema.SIDTipoProblema3Selezionato = GUID_NULLO _
            Then SwOk = False
        Return SwOk
    End Function
    Public Function ControlloNullaOstaPerAvanzareAlPannello05_GrigliaOggettiCompatibiliConTipoProblemaSelezionato() As Boolean
        Dim SwOk As Boolean = True
        ' Only TextBoxNoteProblema is tested. TextBoxTitoloProblema, which gets the focus on panel
        ' 04, is not part of this check.
        If Trim(TextBoxNoteProblema.Text) = "" Then SwOk = False
        Return SwOk
    End Function
    Public Function ControlloNullaOstaPerAvanzareAlPannello06_SupportoEsterno() As Boolean
        Dim SwOk As Boolean = True
        ' A count of zero or below blocks progress. The count is read from the class field, not
        ' recomputed here.
        If NumeroOggettiCompatibiliConTipoProblema_internal <= 0 Then SwOk = False
        Return SwOk
    End Function
    Public Function ControlloNullaOstaPerAvanzareAlPannello07_SupportoInterno() As Boolean
        Dim SwOk As Boolean = True
        ' Accepts exactly three configurations, and each one needs its radio button to be both
        ' Enabled and Checked, so a checked but disabled option does not count. The "specify"
        ' option also needs supplier, contract, priority and coverage SIDs all different from
        ' GUID_NULLO. For example, supplier and contract chosen but priority still GUID_NULLO
        ' gives False. Because And/Or do not short-circuit, every property is read on each call.
        If (RadioButtonSupportoEsternoNessunFornitoreEContratto.Enabled = True And RadioButtonSupportoEsternoNessunFornitoreEContratto.Checked = True) _
            Or (RadioButtonSupportoEsternoUsaFornitoreEContrattoPredefinitiOggetto.Enabled = True And RadioButtonSupportoEsternoUsaFornitoreEContrattoPredefinitiOggetto.Checked = True) _
            Or (RadioButtonSupportoEsternoSpecificaUnFornitoreEUnContratto.Enabled = True And RadioButtonSupportoEsternoSpecificaUnFornitoreEUnContratto.Checked = True _
            And ControlloSelezioneFornitoreEContratto.SIDFornitoreSupportoSelezionato <> GUID_NULLO And ControlloSelezioneFornitoreEContratto.SIDContrattoSelezionato <> GUID_NULLO _
            And ControlloSelezioneFornitoreEContratto.SIDPrioritàSelezionato <> GUID_NULLO And ControlloSelezioneFornitoreEContratto.SIDCoperturaSelezionato <> GUID_NULLO) Then
            ' Both branches assign SwOk, so its initial True never reaches the Return.
            SwOk = True
        Else
            SwOk = False
        End If
        Return SwOk
    End Function
    Public Function ControlloNullaOstaPerAvanzareAlPannello08_Flag() As Boolean
        Dim SwOk As Boolean = True
        ' Accepts the enabled and checked predefined-group option, or the enabled and checked
        ' "specify" option with both group-type levels and the group itself all different from
        ' GUID_NULLO.
        If (RadioButtonSupportoInternoUsaGruppoSupportoPredefinitoOggetto.Enabled = True And RadioButtonSupportoInternoUsaGruppoSupportoPredefinitoOggetto.Checked = True) _
            Or (RadioButtonSupportoInternoSpecificaUnGruppoSupporto.Enabled = True And RadioButtonSupportoInternoSpecificaUnGruppoSupporto.Checked = True _
            And ControlloSelezioneGruppoSupporto.SIDTipoGruppoSupporto1Selezionato <> GUID_NULLO And ControlloSelezioneGruppoSupporto.SIDTipoGruppoSupporto2Selezionato <> GUID_NULLO _
            And ControlloSelezioneGruppoSupporto.SIDGruppoSupportoSelezionato <> GUID_NULLO) Then
            SwOk = True
        Else
            SwOk = False
        End If
        Return SwOk
    End Function
    Public Function ControlloNullaOstaPerAvanzareAlPannello09_InserimentoAllegati() As Boolean
        ' The forward checks for panels 09 and 10 always return True, so they never block Esegui.
        Return True
    End Function
    Public Function ControlloNullaOstaPerAvanzareAlPannello10_InserimentoAutorizzazioni() As Boolean
        Return True
    End Function
    Public Function ControlloNullaOstaPerEsecuzioneWizard() As Boolean
        ' Starts False and becomes True only when all eight forward checks pass. And does not
        ' short-circuit, so every check runs on each call. None of them changes the UI, and the
        ' panel 02 contact check, which does, is not included.
        Dim SwOk As Boolean = False
        If ControlloNullaOstaPerAvanzareAlPannello03_SelezioneTipoProblema() = True _
            And ControlloNullaOstaPerAvanzareAlPannello04_NoteProblema() = True _
            And ControlloNullaOstaPerAvanzareAlPannello05_GrigliaOggettiCompatibiliConTipoProblemaSelezionato() = True _
            And ControlloNullaOstaPerAvanzareAlPannello06_SupportoEsterno() = True _
            And ControlloNullaOstaPerAvanzareAlPannello07_SupportoInterno() = True _
            And ControlloNullaOstaPerAvanzareAlPannello08_Flag() = True _
            And ControlloNullaOstaPerAvanzareAlPannello09_InserimentoAllegati() = True _
            And ControlloNullaOstaPerAvanzareAlPannello10_InserimentoAutorizzazioni() = True Then
            SwOk = True
        End If
        Return SwOk
    End Function

#End Region

#Region "Controlli - Attivazione Primo Focus"
    Public Sub AttivaPrimoFocus()
        ' Rearms only the focus flags. The SwControlliCaricati flags are left alone, so the next
        ' CaricaContenuto call for each panel sets focus again without reloading data.
        Panel01_SwPrimoFocusDaSettare_internal = True
        Panel02_SwPrimoFocusDaSettare_internal = True
        Panel03_SwPrimoFocusDaSettare_internal = True
        Panel04_SwPrimoFocusDaSettare_internal = True
        Panel05_SwPrimoFocusDaSettare_internal = True
        Panel06_SwPrimoFocusDaSettare_internal = True
        Panel07_SwPrimoFocusDaSettare_internal = True
        Panel08_SwPrimoFocusDaSettare_internal = True
        Panel09_SwPrimoFocusDaSettare_internal = True
        Panel10_SwPrimoFocusDaSettare_internal = True
    End Sub
#End Region

#Region "Panel Methods"

    Public Sub Panel01_CaricaContenuto_InformazioniContatto()
        ' The flag is set before loading, so a repeated or nested call skips the load. If a load
        ' step throws, the flag stays True and this method will not try again.
        If Panel01_SwControlliCaricati_internal = False Then 'Carica i dati nei controlli
            Panel01_SwControlliCaricati_internal = True
            'Carica Dati
            CaricaDatiControlloPostazioneContatto()
            ' The postazione selector gets the connection settings and every contact field held in
            ' the _internal fields, and is then rendered. The alternative-contact text boxes are
            ' cleared only on this first load.
            ControlloSelezionePostazione.CaricaDati(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal,
                                                    SIDOrganizzazione_internal, SwAttivaAggiornamentoAutomatico_internal, SwPublic_internal, SIDTipoPostazione_internal, Prefisso_internal,
                                                     DescrizionePostazione_internal, Ruolo_internal, MatricolaAziendale_internal, LoginUtenteDominioAssociato_internal, ArrayImmagineUtente_internal,
                                                     eMail_internal, Telefono_internal, Telefono2_internal, TelefonoMobile_internal, TelefonoFax_internal, TelefonoAbitazione_internal,
                                                     TelefonoAbitazione2_internal, Dipartimento_internal)
            ControlloSelezionePostazione.RenderizzaControllo()
            TextBoxNomeContattoAlternativo.Text = ""
            TextBoxTelefonoContattoAlternativo.Text = ""
            TextBoxEMailContattoAlternativo.Text = ""
            'Se non è stato impostato un contatto specifico o il contatto è il logged user, viene segnalato che è necessario specificare un contatto inserendolo nell'organizzazione o indicando un contatto alternativo
            If SIDPostazioneContatto_internal = GUID_NULLO Or SIDPostazioneContatto_internal = GUID_POSTAZIONE_CARICO Or SIDPostazioneContatto_internal = GUID_POSTAZIONE_SCARICO_250 Then
                MsgBox(
                    My.Resources.Resources.È_necessario_inserire_le_informazioni_della_persona_di_contatto & ". " &
                    My.Resources.Resources.È_possibile_selezionare_una_postazione_oppure_specificare_un_contatto_non_presente_nell_organizzazione,
                    MsgBoxStyle.Exclamation, My.Resources.Resources.Attenzione
                )
                'Forza il contatto alternativo attivo
                CheckBoxContattoSpecificaContattoAlternativo.Checked = True
                ' Both checkboxes are set explicitly. With the postazione box unchecked,
                ' ControlloNullaOstaPerAvanzareAlPannello02_GrigliaOggettiCompleta skips the
                ' postazione contact check and validates only the alternative-contact fields.
                CheckBoxContattoSpecificaPostazione.Checked = False
            End If
        End If
        If Panel01_SwPrimoFocusDaSettare_internal = True Then 'Setta i dati che scateno eventi di impostaGuiControlli
            Panel01_SwPrimoFocusDaSettare_internal = False
            ' The alternative contact name gets the focus only when the alternative contact is the active
            ' option. Otherwise no focus is set.
            If CheckBoxContattoSpecificaContattoAlternativo.Checked = True Then
                TextBoxNomeContattoAlternativo.Focus()
            End If
        End If
    End Sub

    Public Sub Panel02_CaricaContenuto_GrigliaOggettiCompleta()
        ' The loader is chosen by TipoOggetti_internal. A value outside the three cases loads
        ' nothing, but the flag is still set, so this method will not try again.
        If Panel02_SwControlliCaricati_internal = False Then 'Carica i dati nei controlli
            Panel02_SwControlliCaricati_internal = True
            'Carica Dati
            Select Case TipoOggetti_internal
                Case TipoOggettoChiamata.OGGETTO_HARDWARE
                    Panel02_CaricaListaOggettiHardwareCompleta()
                Case TipoOggettoChiamata.POSTAZIONE
                    Panel02_CaricaListaPostazioniCompleta()
                Case TipoOggettoChiamata.SERVIZIO_ENTERPRISE
                    Panel02_CaricaListaServiziEnterpriseCompleta()
            End Select
        End If
        If Panel02_SwPrimoFocusDaSettare_internal = True Then 'Setta i dati che scateno eventi di impostaGuiControlli
            ' Panel 02 only clears its focus flag. No control receives focus here.
            Panel02_SwPrimoFocusDaSettare_internal = False
        End If
    End Sub

    Public Sub Panel03_CaricaContenuto_ControlloTipiProblema()
        ' The problem-type selector is loaded for SIDTipoChiamata_internal and then rendered, both
        ' inside the once-only block. Its three selected SIDs are what the panel 04, 05, 06 and 07
        ' logic reads later.
        If Panel03_SwControlliCaricati_internal = False Then 'Carica i dati nei controlli
            Panel03_SwControlliCaricati_internal = True
            'Carica Dati
            ControlloSelezioneTipoProblema.CaricaDatiConTipoChiamata(
                TipoConfigurazioneControllo.ENABLED, False, True, True, False,
                NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal,
                SIDOrganizzazione_internal, SIDTipoChiamata_internal,
                 GUID_SISTEMA, GUID_SISTEMA, GUID_SISTEMA
            )
            ControlloSelezioneTipoProblema.Renderizza()
        End If
        If Panel03_SwPrimoFocusDaSettare_internal = True Then 'Setta i dati che scateno eventi di impostaGuiControlli
            Panel03_SwPrimoFocusDaSettare_internal = False
            'Setta il focus iniziale
            ControlloSelezioneTipoProblema.SetFocusIniziale()
        End If
    End Sub

    Public Sub Panel04_CaricaContenuto_NoteProblema()
        ' Panel 04 has no data to load. Only the flag is set, and the focus step puts the cursor
        ' in the title box.
        If Panel04_SwControlliCaricati_internal = False Then 'Carica i dati nei controlli
            Panel04_SwControlliCaricati_internal = True
        End If
        If Panel04_SwPrimoFocusDaSettare_internal = True Then 'Setta i dati che scateno eventi di impostaGuiControlli
            Panel04_SwPrimoFocusDaSettare_internal = False
            'Setta il focus iniziale
            TextBoxTitoloProblema.Focus()
        End If
    End Sub

    Public Sub Panel05_CaricaContenuto_GrigliaOggettiCompatibiliConTipoProblemaSelezionato()
        ' Same dispatch as panel 02, but it uses the lists of objects compatible with the selected
        ' problem type. An unrecognised type loads nothing and still sets the flag.
        If Panel05_SwControlliCaricati_internal = False Then 'Carica i dati nei controlli
            Panel05_SwControlliCaricati_internal = True
            'Carica Dati
            Select Case TipoOggetti_internal
                Case TipoOggettoChiamata.OGGETTO_HARDWARE
                    Panel05_CaricaListaOggettiHardwareCompatibiliConTipoProblemaSelezionato()
                Case TipoOggettoChiamata.POSTAZIONE
                    Panel05_CaricaListaPostazioniCompatibiliConTipoProblemaSelezionato()
                Case TipoOggettoChiamata.SERVIZIO_ENTERPRISE
                    Panel05_CaricaListaServiziEnterpriseCompatibiliConTipoProblemaSelezionato()
            End Select
        End If
        If Panel05_SwPrimoFocusDaSettare_internal = True Then 'Setta i dati che scateno eventi di impostaGuiControlli
            Panel05_SwPrimoFocusDaSettare_internal = False
        End If
    End Sub

    Public Sub Panel06_CaricaContenuto_SupportoEsterno()
        If Panel06_SwControlliCaricati_internal = False Then 'Carica i dati nei controlli
            ' Authorisations load first. Then the supplier-and-contract selector is filtered by
            ' the three problem-type SIDs, read from panel 03's selector at this moment, followed
            ' by four GUID_NULLO arguments. Because this block runs once, those SIDs are the ones
            ' present at the first load.
            Panel06_SwControlliCaricati_internal = True
            'Carica i dati delle autorizzazioni ad essere inviati a supporto esterno
            Panel06_CaricaAutorizzazioniSupportoEsterno()
            'Carica Dati
            ControlloSelezioneFornitoreEContratto.CaricaDatiConTipoProblema(TipoConfigurazioneControllo.ENABLED, True, True, True, False,
                NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal,
                                                                         SIDOrganizzazione_internal,
                                                                         ControlloSelezioneTipoProblema.SIDTipoProblema1Selezionato,
                                                                         ControlloSelezioneTipoProblema.SIDTipoProblema2Selezionato,
                                                                         ControlloSelezioneTipoProblema.SIDTipoProblema3Selezionato,
                                                                         GUID_NULLO, GUID_NULLO, GUID_NULLO, GUID_NULLO
                                                                         )
            ControlloSelezioneFornitoreEContratto.Renderizza()
        End If
        If Panel06_SwPrimoFocusDaSettare_internal = True Then 'Setta i dati che scateno eventi di impostaGuiControlli
            Panel06_SwPrimoFocusDaSettare_internal = False
            'Setta il focus iniziale
            RadioButtonSupportoEsternoUsaFornitoreEContrattoPredefinitiOggetto.Focus()
        End If
    End Sub

    Public Sub Panel07_CaricaContenuto_SupportoInterno()
        If Panel07_SwControlliCaricati_internal = False Then 'Carica i dati nei controlli
            ' Same sequence as panel 06, for the support-group selector. It also reads the
            ' problem-type SIDs at first load and passes
            ' TipoAutorizzazioneGruppoSupporto.ASSEGNAZIONE as the last argument.
            Panel07_SwControlliCaricati_internal = True
            'Carica i dati delle autorizzazioni ad essere inviati a supporto interno
            Panel07_CaricaAutorizzazioniSupportoInterno()
            'Carica Dati
            ControlloSelezioneGruppoSupporto.CaricaDatiConTipoProblema(TipoConfigurazioneControllo.ENABLED, True, False, False, False,
                NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal,
                                                                         SIDOrganizzazione_internal,
                                                                         ControlloSelezioneTipoProblema.SIDTipoProblema1Selezionato,
                                                                         ControlloSelezioneTipoProblema.SIDTipoProblema2Selezionato,
                                                                         ControlloSelezioneTipoProblema.SIDTipoProblema3Selezionato,
                                                                         GUID_NULLO, GUID_NULLO, GUID_NULLO, TipoAutorizzazioneGruppoSupporto.ASSEGNAZIONE
                                                                         )
            ControlloSelezioneGruppoSupporto.Renderizza()
        End If
        If Panel07_SwPrimoFocusDaSettare_internal = True Then 'Setta i dati che scateno eventi di impostaGuiControlli
            Panel07_SwPrimoFocusDaSettare_internal = False
            'Setta il focus iniziale
            RadioButtonSupportoInternoUsaGruppoSupportoPredefinitoOggetto.Focus()
        End If
    End Sub

    Public Sub Panel08_CaricaContenuto_Flag()
        If Panel08_SwControlliCaricati_internal = False Then 'Carica i dati nei controlli
            ' The flag selector is loaded with GUID_NULLO and "" pairs. Unlike panels 03, 06 and
            ' 07, no separate Renderizza call follows here.
            Panel08_SwControlliCaricati_internal = True
            'Carica Dati
            ControlloSelezioneFlag.CaricaDati(True,
                                          NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal,
                                          SIDOrganizzazione_internal,
                                          GUID_NULLO, "", GUID_NULLO, "", GUID_NULLO, "")
        End If
        If Panel08_SwPrimoFocusDaSettare_internal = True Then 'Setta i dati che scateno eventi di impostaGuiControlli
            Panel08_SwPrimoFocusDaSettare_internal = False
            'Setta il focus iniziale
            ControlloSelezioneFlag.SetFocusIniziale()
        End If
    End Sub

    Public Sub Panel09_CaricaContenuto_ElencoDocumenti()
        If Panel09_SwControlliCaricati_internal = False Then 'Carica i dati nei controlli
            ' Panels 09 and 10 load nothing. Their first visit only moves the focus to the
            ' matching "add" button.
            Panel09_SwControlliCaricati_internal = True
        End If
        If Panel09_SwPrimoFocusDaSettare_internal = True Then 'Setta i dati che scateno eventi di impostaGuiControlli
            Panel09_SwPrimoFocusDaSettare_internal = False
            'Setta il focus iniziale
            ButtonAggiungiDocumentoAChiamata.Focus()
        End If
    End Sub

    Public Sub Panel10_CaricaContenuto_ElencoAutorizzazioni()
        If Panel10_SwControlliCaricati_internal = False Then 'Carica i dati nei controlli
            Panel10_SwControlliCaricati_internal = True
        End If
        If Panel10_SwPrimoFocusDaSettare_internal = True Then 'Setta i dati che scateno eventi di impostaGuiControlli
            Panel10_SwPrimoFocusDaSettare_internal = False
            'Setta il focus iniziale
            ButtonAggiungiCondivisioneAChiamata.Focus()
        End If
    End Sub

#End Region

#Region "Oggetti - Funzioni CaricaLista"

    ''' <summary>
    ''' The header is always added first, then one row per SID in list order. An empty
    ''' ListaSIDOggetti_internal produces a header alone, and a SID listed twice produces two rows.
    ''' </summary>
    Public Sub Panel02_CaricaListaOggettiHardwareCompleta()
        Panel02_AggiungiTestataTabellaOggettiCompleta()
        For Each SIDOggettoElemento As Guid In ListaSIDOggetti_internal
            Panel02_AggiungiRigaTabellaOggettiHardwareCompleta(SIDOggettoElemento)
        Next
    End Sub
    ''' <summary>
    ''' Same header-then-rows pattern as the hardware list, with postazione rows built from the same
    ''' ListaSIDOggetti_internal.
    ''' </summary>
    Public Sub Panel02_CaricaListaPostazioniCompleta()
        Panel02_AggiungiTestataTabellaOggettiCompleta()
        For Each SIDOggettoElemento As Guid In ListaSIDOggetti_internal
            Panel02_AggiungiRigaTabellaPostazioniCompleta(SIDOggettoElemento)
        Next
    End Sub
    ''' <summary>
    ''' Same pattern again for enterprise services. Only the row builder differs between the three
    ''' loaders.
    ''' </summary>
    Public Sub Panel02_CaricaListaServiziEnterpriseCompleta()
        Panel02_AggiungiTestataTabellaOggettiCompleta()
        For Each SIDOggettoElemento As Guid In ListaSIDOggetti_internal
            Panel02_AggiungiRigaTabellaServiziEnterpriseCompleta(SIDOggettoElemento)
        Next
    End Sub

#End Region

End Class
