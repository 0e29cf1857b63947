Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni.ModuloFunzioni
Imports DormeNix.RemoteMethods
Imports DormeNix.Metadata

Partial Public Class WizardApriChiamata351
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Sets back, next and run buttons for the current panel by raising events. The back and next
    ''' buttons depend only on the current panel. The run button is evaluated on every call,
    ''' whatever the panel.
    ''' </summary>
    Private Sub ImpostaBottoni()

        ' Configura lo stato del pulsante di avanzamento in base alla validazione dell'elemento e gestisce l'evento "AttivaBottoneAvanti" quando la validazione è positiva o "DisattivaBottoneAvanti" quando la validazione fallisce.

        Select Case PanelCorrente_internal

            ' On the object grid, only the next button is touched, and only when the check passes.
            ' Otherwise the back and next buttons keep whatever state they already had. No case
            ' exists for panel 01, so there only the run button changes.
            Case WizardApriChiamata350PanelVisualizzato.PANEL02_GRIGLIA_OGGETTI_COMPLETA
                If ControlloNullaOstaPerAvanzareAlPannello03_SelezioneTipoProblema() = True Then
                    RaiseEvent AttivaBottoneAvanti()
                End If

            Case WizardApriChiamata350PanelVisualizzato.PANEL03_SELEZIONE_TIPO_PROBLEMA
                ' Every backward check except the one for panel 05 returns True unconditionally.
                ' For those panels the back button ends up enabled every time.
                If ControlloNullaOstaPerArretrareAlPannello02_GrigliaOggettiCompleta() = True Then
                    RaiseEvent AttivaBottoneIndietro()
                Else
                    RaiseEvent DisattivaBottoneIndietro()
                End If
                ' Next out of panel 03 needs all three problem-type levels selected.
                If ControlloNullaOstaPerAvanzareAlPannello04_NoteProblema() = True Then
                    RaiseEvent AttivaBottoneAvanti()
                Else
                    RaiseEvent DisattivaBottoneAvanti()
                End If

            Case WizardApriChiamata350PanelVisualizzato.PANEL04_NOTE_PROBLEMA
                If ControlloNullaOstaPerArretrareAlPannello03_SelezioneTipoProblema() = True Then
                    RaiseEvent AttivaBottoneIndietro()
                Else
                    RaiseEvent DisattivaBottoneIndietro()
                End If
                ' Next out of panel 04 needs non-blank problem notes.
                If Me.ControlloNullaOstaPerAvanzareAlPannello05_GrigliaOggettiCompatibiliConTipoProblemaSelezionato = True Then
                    RaiseEvent AttivaBottoneAvanti()
                Else
                    RaiseEvent DisattivaBottoneAvanti()
                End If

            Case WizardApriChiamata350PanelVisualizzato.PANEL05_GRIGLIA_OGGETTI_COMPATIBILI_CON_TIPO_PROBLEMA
                If ControlloNullaOstaPerArretrareAlPannello04_NoteProblema() = True Then
                    RaiseEvent AttivaBottoneIndietro()
                Else
                    RaiseEvent DisattivaBottoneIndietro()
                End If
                ' Next out of panel 05 needs at least one compatible object.
                If ControlloNullaOstaPerAvanzareAlPannello06_SupportoEsterno() = True Then
                    RaiseEvent AttivaBottoneAvanti()
                Else
                    RaiseEvent DisattivaBottoneAvanti()
                End If

            Case WizardApriChiamata350PanelVisualizzato.PANEL06_SUPPORTO_ESTERNO
                ' This is the only back check with a real condition. Back from panel 06 stays
                ' disabled unless all three problem-type levels are still set.
                If ControlloNullaOstaPerArretrareAlPannello05_GrigliaOggettiCompatibiliConTipoProblemaSelezionato() = True Then
                    RaiseEvent AttivaBottoneIndietro()
                Else
                    RaiseEvent DisattivaBottoneIndietro()
                End If
                If ControlloNullaOstaPerAvanzareAlPannello07_SupportoInterno() = True Then
                    RaiseEvent AttivaBottoneAvanti()
                Else
                    RaiseEvent DisattivaBottoneAvanti()
                End If

            Case WizardApriChiamata350PanelVisualizzato.PANEL07_SUPPORTO_INTERNO
                If ControlloNullaOstaPerArretrareAlPannello06_SupportoEsterno() = True Then
                    RaiseEvent AttivaBottoneIndietro()
                Else
                    RaiseEvent DisattivaBottoneIndietro()
                End If
                If ControlloNullaOstaPerAvanzareAlPannello08_Flag() = True Then
                    RaiseEvent AttivaBottoneAvanti()
                Else
                    RaiseEvent DisattivaBottoneAvanti()
                End If

            Case WizardApriChiamata350PanelVisualizzato.PANEL08_FLAG
                ' Back from the flags panel uses the check named for support group selection,
                ' which always returns True.
                If ControlloNullaOstaPerArretrareAlPannello07_SelezioneGruppoSupporto() = True Then
                    RaiseEvent AttivaBottoneIndietro()
                Else
                    RaiseEvent DisattivaBottoneIndietro()
                End If
                If ControlloNullaOstaPerAvanzareAlPannello09_InserimentoAllegati() = True Then
                    RaiseEvent AttivaBottoneAvanti()
                Else
                    RaiseEvent DisattivaBottoneAvanti()
                End If

            Case WizardApriChiamata350PanelVisualizzato.PANEL09_INSERIMENTO_ALLEGATI
                If ControlloNullaOstaPerArretrareAlPannello08_Flag() = True Then
                    RaiseEvent AttivaBottoneIndietro()
                Else
                    RaiseEvent DisattivaBottoneIndietro()
                End If
                ' Next is always disabled on the attachments panel. No forward check is consulted
                ' here.
                RaiseEvent DisattivaBottoneAvanti()

            Case WizardApriChiamata350PanelVisualizzato.PANEL10_INSERIMENTO_AUTORIZZAZIONI
                If ControlloNullaOstaPerArretrareAlPannello09_InserimentoAllegati() = True Then
                    RaiseEvent AttivaBottoneIndietro()
                Else
                    RaiseEvent DisattivaBottoneIndietro()
                End If
                ' Panel 10 is the last panel, so next is always disabled.
                RaiseEvent DisattivaBottoneAvanti()

        End Select

        ' Run is enabled only when every forward check from panel 03 to panel 10 passes, whichever
        ' panel is shown.
        If ControlloNullaOstaPerEsecuzioneWizard() = True Then
            RaiseEvent AttivaBottoneEsegui()
        Else
            RaiseEvent DisattivaBottoneEsegui()
        End If

    End Sub

    ''' <summary>
    ''' Verifica se è possibile arretrare al pannello 01 - Informazioni Contatto.
    ''' </summary>
    ''' <returns>True se il controllo è positivo, False altrimenti.</returns>
    ''' <remarks></remarks>
    Public Function ControlloNullaOstaPerArretrareAlPannello01_InformazioniContatto() As Boolean

        Return True

    End Function ' ControlloNullaOstaPerArretrareAlPannello01_InformazioniContatto

    ''' <summary>
    ''' Verifica se è possibile arretrare al pannello 02 - Griglia Oggetti Completa.
    ''' </summary>
    ''' <returns>True se il controllo è positivo, False altrimenti.</returns>
    ''' <remarks></remarks>
    Public Function ControlloNullaOstaPerArretrareAlPannello02_GrigliaOggettiCompleta() As Boolean

        Return True

    End Function ' ControlloNullaOstaPerArretrareAlPannello02_GrigliaOggettiCompleta

    ''' <summary>
    ''' Verifica se è possibile arretrare al pannello 03 - Selezione Tipo Problema.
    ''' </summary>
    ''' <returns>True se il controllo è positivo, False altrimenti.</returns>
    ''' <remarks></remarks>
    Public Function ControlloNullaOstaPerArretrareAlPannello03_SelezioneTipoProblema() As Boolean

        Return True

    End Function ' ControlloNullaOstaPerArretrareAlPannello03_SelezioneTipoProblema

    ''' <summary>
    ''' Verifica se è possibile arretrare al pannello 04 - Note del Problema.
    ''' </summary>
    ''' <returns>True se il controllo è positivo, False altrimenti.</returns>
    ''' <remarks></remarks>
    Public Function ControlloNullaOstaPerArretrareAlPannello04_NoteProblema() As Boolean

        Return True

    End Function ' ControlloNullaOstaPerArretrareAlPannello04_NoteProblema

    ''' <summary>
    ''' Verifica se è possibile arretrare al pannello 05 - Griglia Oggetti compatibili con Tipo Problema selezionato.
    ''' </summary>
    ''' <returns>True se il controllo è positivo, False altrimenti.</returns>
    ''' <remarks></remarks>
    Public Function ControlloNullaOstaPerArretrareAlPannello05_GrigliaOggettiCompatibiliConTipoProblemaSelezionato() As Boolean

        Dim Risultato As Boolean = True

        ' Back is refused if any one of the three problem-type levels is still the null GUID. For
        ' example, levels 1 and 2 set and level 3 null gives False.
        If ControlloSelezioneTipoProblema.SIDTipoProblema1Selezionato = GUID_NULLO Or _
           ControlloSelezioneTipoProblema.SIDTipoProblema2Selezionato = GUID_NULLO Or _
           ControlloSelezioneTipoProblema.SIDTipoProblema3Selezionato = GUID_NULLO Then
            Risultato = False
        End If

        ' Assigning to the function name sets its return value. The effect is the same as Return
        ' Risultato.
        ControlloNullaOstaPerArretrareAlPannello05_GrigliaOggettiCompatibiliConTipoProblemaSelezionato = Risultato

    End Function ' ControlloNullaOstaPerArretrareAlPannello05_GrigliaOggettiCompatibiliConTipoProblemaSelezionato

    ''' <summary>
    ''' Verifica se è possibile arretrare al pannello 6 - SupportoEsterno
    ''' </summary>
    ''' <returns>True se il controllo è positivo, False altrimenti.</returns>
    ''' <remarks></remarks>
    Public Function ControlloNullaOstaPerArretrareAlPannello06_SupportoEsterno() As Boolean

        Return True

    End Function ' ControlloNullaOstaPerArretrareAlPannello06_SupportoEsterno

    ''' <summary>
    ''' Verifica se è possibile arretrare al pannello 07 - Selezione Gruppo Supporto
    ''' </summary>
    ''' <returns>True se il controllo è positivo, False altrimenti.</returns>
    ''' <remarks></remarks>
    Public Function ControlloNullaOstaPerArretrareAlPannello07_SelezioneGruppoSupporto() As Boolean

        Return True

    End Function ' ControlloNullaOstaPerArretrareAlPannello07_SelezioneGruppoSupporto

    ''' <summary>
    ''' Verifica se è possibile arretrare al pannello 08 - Flag
    ''' </summary>
    ''' <returns>True se il controllo è positivo, False altrimenti.</returns>
    ''' <remarks></remarks>
    Public Function ControlloNullaOstaPerArretrareAlPannello08_Flag() As Boolean

        Return True

    End Function ' ControlloNullaOstaPerArretrareAlPannello08_Flag

    ''' <summary>
    ''' Verifica se è possibile arretrare al pannello 09 - Inserimento Allegati
    ''' </summary>
    ''' <returns>True se il controllo è positivo, False altrimenti.</returns>
    ''' <remarks></remarks>
    Public Function ControlloNullaOstaPerArretrareAlPannello09_InserimentoAllegati() As Boolean

        Return True

    End Function ' ControlloNullaOstaPerArretrareAlPannello09_InserimentoAllegati

    ''' <summary>
    ''' Verifica se è possibile avanzare al pannello 02 - Griglia Oggetti Completa.
    ''' </summary>
    ''' <returns>True se il controllo è positivo, False altrimenti.</returns>
    ''' <remarks></remarks>
    Public Function ControlloNullaOstaPerAvanzareAlPannello02_GrigliaOggettiCompleta() As Boolean

        ' Besides returning the result, this check shows or hides the two error labels. Calling it
        ' therefore updates the panel.
        Dim Risultato As Boolean = True

        ' Controllo Postazione
        If Me.CheckBoxContattoSpecificaPostazione.Checked = True Then
            ' In VB And binds tighter than Or. The test fails when the description is blank, or
            ' when every contact field (eMail, SIP and all the phones) is blank. For example, a
            ' filled description with only Telefono filled passes.
            If ControlloSelezionePostazione.DescrizionePostazione.Trim = "" Or _
           ControlloSelezionePostazione.eMail.Trim = "" And _
           ControlloSelezionePostazione.SIP.Trim = "" And _
           ControlloSelezionePostazione.Telefono.Trim = "" And _
           ControlloSelezionePostazione.Telefono2.Trim = "" And _
           ControlloSelezionePostazione.TelefonoMobile.Trim = "" And _
           ControlloSelezionePostazione.TelefonoFax.Trim = "" And _
           ControlloSelezionePostazione.TelefonoAbitazione.Trim = "" And _
           ControlloSelezionePostazione.TelefonoAbitazione2.Trim = "" Then

                Risultato = False
                ' The label is shown before its text is set. Both happen before the function
                ' returns, so the user sees the final text.
                LabelErrorePostazioneSelezionata.Visible = True
                LabelErrorePostazioneSelezionata.Text = My.Resources.Resources.La_postazione_selezionata_non_ha_recapiti_utilizzabili
            Else
                LabelErrorePostazioneSelezionata.Visible = False
            End If
        Else
            ' With the station option unchecked, any earlier station error is hidden so it does
            ' not linger.
            LabelErrorePostazioneSelezionata.Visible = False
        End If

        ' Controllo Contatto non Postazione
        If Me.CheckBoxContattoSpecificaContattoAlternativo.Checked = True Then
            ' And binds tighter than Or here too. The test fails when the name is blank, or when
            ' both phone and e-mail are blank. For example, name and e-mail filled with no phone
            ' passes.
            If TextBoxNomeContattoAlternativo.Text.Trim = "" Or _
           TextBoxTelefonoContattoAlternativo.Text.Trim = "" And _
           TextBoxEMailContattoAlternativo.Text.Trim = "" Then
                Risultato = False
                LabelErroreContattoAlternativoSelezionato.Visible = True
                LabelErroreContattoAlternativoSelezionato.Text = My.Resources.Resources.I_dati_del_contatto_alternativo_non_sono_completi_oppure_non_sono_utilizzabili
            Else
                LabelErroreContattoAlternativoSelezionato.Visible = False
            End If
        Else
            ' With the alternative-contact option unchecked, its error label is hidden. The text
            ' fields are not validated at all.
            LabelErroreContattoAlternativoSelezionato.Visible = False
        End If

        ControlloNullaOstaPerAvanzareAlPannello02_GrigliaOggettiCompleta = Risultato

    End Function ' ControlloNullaOstaPerAvanzareAlPannello02_GrigliaOggettiCompleta

    ''' <summary>
    ''' Verifica se è possibile avanzare al pannello 03 - Selezione Tipo Problema
    ''' </summary>
    ''' <returns>True se il controllo è positivo, False altrimenti.</returns>
    ''' <remarks></remarks>
    Public Function ControlloNullaOstaPerAvanzareAlPannello03_SelezioneTipoProblema() As Boolean

        '' Nessun controllo da effettuare
        Return True

    End Function ' ControlloNullaOstaPerAvanzareAlPannello03_SelezioneTipoProblema

    ''' <summary>
    ''' Verifica se è possibile avanzare al pannello 04 - Note Problema
    ''' </summary>
    ''' <returns>True se il controllo è positivo, False altrimenti.</returns>
    ''' <remarks></remarks>
    Public Function ControlloNullaOstaPerAvanzareAlPannello04_NoteProblema() As Boolean

        Dim Risultato As Boolean = True

        ' All three problem-type levels must be selected. Any single null GUID blocks the step.
        If ControlloSelezioneTipoProblema.SIDTipoProblema1Selezionato = GUID_NULLO Or _
           ControlloSelezioneTipoProblema.SIDTipoProblema2Selezionato = GUID_NULLO Or _
           ControlloSelezioneTipoProblema.SIDTipoProblema3Selezionato = GUID_NULLO Then
            Risultato = False
        End If

        Return Risultato

    End Function ' ControlloNullaOstaPerAvanzareAlPannello04_NoteProblema

    ''' <summary>
    ''' Verifica se è possibile avanzare al pannello 05 - Griglia Oggetti Compatibili
    ''' </summary>
    ''' <returns>True se il controllo è positivo, False altrimenti.</returns>
    ''' <remarks></remarks>
    Public Function ControlloNullaOstaPerAvanzareAlPannello05_GrigliaOggettiCompatibiliConTipoProblemaSelezionato() As Boolean

        Dim Risultato As Boolean = True

        ' Controllo Note Problema
        If Trim(TextBoxNoteProblema.Text) = "" Then
            Risultato = False
        End If

        Return Risultato

    End Function ' ControlloNullaOstaPerAvanzareAlPannello05_GrigliaOggettiCompatibiliConTipoProblemaSelezionato

    ''' <summary>
    ''' Verifica se è possibile avanzare al pannello 06 - Supporto Esterno
    ''' </summary>
    ''' <returns>True se il controllo è positivo, False altrimenti.</returns>
    ''' <remarks></remarks>
    Public Function ControlloNullaOstaPerAvanzareAlPannello06_SupportoEsterno() As Boolean

        Dim Risultato As Boolean = True

        ' The count comes from NumeroOggettiCompatibiliConTipoProblema_internal. Zero or negative
        ' blocks the step.
        If NumeroOggettiCompatibiliConTipoProblema_internal <= 0 Then
            Risultato = False
        End If

        Return Risultato

    End Function ' ControlloNullaOstaPerAvanzareAlPannello06_SupportoEsterno

    ''' <summary>
    ''' Verifica se è possibile avanzare al pannello 07 - Supporto Interno
    ''' </summary>
    ''' <returns>True se il controllo è positivo, False altrimenti.</returns>
    ''' <remarks></remarks>
    Public Function ControlloNullaOstaPerAvanzareAlPannello07_SupportoInterno() As Boolean

        Dim Risultato As Boolean = True

        ' An option counts only if its radio button is both enabled and checked. A checked but
        ' disabled option does not pass. The third option also needs supplier, contract, priority
        ' and coverage all non-null. VB And/Or do not short-circuit, so every property here is
        ' read on each call.
        If (RadioButtonSupportoEsternoNessunFornitoreEContratto.Enabled = True And RadioButtonSupportoEsternoNessunFornitoreEContratto.Checked = True) Or _
           (RadioButtonSupportoEsternoUsaFornitoreEContrattoPredefinitiOggetto.Enabled = True And RadioButtonSupportoEsternoUsaFornitoreEContrattoPredefinitiOggetto.Checked = True) Or _
           (RadioButtonSupportoEsternoSpecificaUnFornitoreEUnContratto.Enabled = True And RadioButtonSupportoEsternoSpecificaUnFornitoreEUnContratto.Checked = True And _
            ControlloSelezioneFornitoreEContratto.SIDFornitoreSupportoSelezionato <> GUID_NULLO And ControlloSelezioneFornitoreEContratto.SIDContrattoSelezionato <> GUID_NULLO And _
            ControlloSelezioneFornitoreEContratto.SIDPrioritàSelezionato <> GUID_NULLO And ControlloSelezioneFornitoreEContratto.SIDCoperturaSelezionato <> GUID_NULLO) Then
            Risultato = True
        Else
            Risultato = False
        End If

        Return Risultato

    End Function ' ControlloNullaOstaPerAvanzareAlPannello07_SupportoInterno

    ''' <summary>
    ''' Verifica se è possibile avanzare al pannello 08 - Flag
    ''' </summary>
    ''' <returns>True se il controllo è positivo, False altrimenti.</returns>
    ''' <remarks></remarks>
    Public Function ControlloNullaOstaPerAvanzareAlPannello08_Flag() As Boolean

        Dim Risultato As Boolean = True

        ' Passes with the object's default group, or with a specific group whose two group-type
        ' levels and group SID are all non-null. Both radio buttons also need to be enabled.
        If (RadioButtonSupportoInternoUsaGruppoSupportoPredefinitoOggetto.Enabled = True And RadioButtonSupportoInternoUsaGruppoSupportoPredefinitoOggetto.Checked = True) Or _
           (RadioButtonSupportoInternoSpecificaUnGruppoSupporto.Enabled = True And RadioButtonSupportoInternoSpecificaUnGruppoSupporto.Checked = True And _
            ControlloSelezioneGruppoSupporto.SIDTipoGruppoSupporto1Selezionato <> GUID_NULLO And ControlloSelezioneGruppoSupporto.SIDTipoGruppoSupporto2Selezionato <> GUID_NULLO And _
            ControlloSelezioneGruppoSupporto.SIDGruppoSupportoSelezionato <> GUID_NULLO) Then
            Risultato = True
        Else
            Risultato = False
        End If

        Return Risultato

    End Function ' ControlloNullaOstaPerAvanzareAlPannello08_Flag

    ''' <summary>
    ''' Verifica se è possibile avanzare al pannello 09 - Inserimento Allegati
    ''' </summary>
    ''' <returns>True se il controllo è positivo, False altrimenti.</returns>
    ''' <remarks></remarks>
    Public Function ControlloNullaOstaPerAvanzareAlPannello09_InserimentoAllegati() As Boolean

        ' Nessun controllo da effettuare.
        Return True

    End Function ' ControlloNullaOstaPerAvanzareAlPannello09_InserimentoAllegati

    ''' <summary>
    ''' Verifica se è possibile avanzare al pannello 10 - Inserimento Autorizzazioni
    ''' </summary>
    ''' <returns>True se il controllo è positivo, False altrimenti.</returns>
    ''' <remarks></remarks>
    Public Function ControlloNullaOstaPerAvanzareAlPannello10_InserimentoAutorizzazioni() As Boolean

        ' Nessun controllo da effettuare.
        Return True

    End Function ' ControlloNullaOstaPerAvanzareAlPannello10_InserimentoAutorizzazioni

    ''' <summary>
    ''' Verifica se è possibile eseguire il wizard.
    ''' </summary>
    ''' <returns>True se il controllo è positivo, False altrimenti.</returns>
    ''' <remarks></remarks>
    Public Function ControlloNullaOstaPerEsecuzioneWizard() As Boolean

        ' Starts False, so only a full pass of the checks below sets True.
        Dim Risultato As Boolean = False

        ' Plain And does not short-circuit, so all eight checks run every time. The contact check
        ' for panel 02, with its error labels, is not part of this condition.
        If ControlloNullaOstaPerAvanzareAlPannello03_SelezioneTipoProblema() = True And _
           ControlloNullaOstaPerAvanzareAlPannello04_NoteProblema() = True And _
           ControlloNullaOstaPerAvanzareAlPannello05_GrigliaOggettiCompatibiliConTipoProblemaSelezionato() = True And _
           ControlloNullaOstaPerAvanzareAlPannello06_SupportoEsterno() = True And _
           ControlloNullaOstaPerAvanzareAlPannello07_SupportoInterno() = True And _
           ControlloNullaOstaPerAvanzareAlPannello08_Flag() = True And _
           ControlloNullaOstaPerAvanzareAlPannello09_InserimentoAllegati() = True And _
           ControlloNullaOstaPerAvanzareAlPannello10_InserimentoAutorizzazioni() = True Then
            Risultato = True
        End If

        Return Risultato

    End Function ' ControlloNullaOstaPerEsecuzioneWizard

    ''' <summary>
    ''' Setta tutte le variabili che permettono al primo gotfocus dei controlli del panel di 
    ''' settare il focus effettivo oppure no. Se vengono attivate tali variabili, il controllo
    ''' che riceverà il primo gotfocus, sarà da considerare il controllo di ingresso del wizard,
    ''' quello impostato quindi come setfocus nella procedura di caricamento dello stesso wizard.
    ''' Successivamente al primo gotfocus esse vengono nuovamente disattivate (cioè impostate a 
    ''' False).
    ''' </summary>
    Public Sub AttivaPrimoFocus()

        ' Re-arms the one-time focus for every panel. Each panel loader clears its own flag the
        ' first time it runs. After this call, the next visit to each panel sets focus again.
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

    End Sub ' AttivaPrimoFocus

#Region " Metodi Caricamento Contenuti "

    ''' <summary>
    ''' Loads the contact panel once, and may set the initial focus once per AttivaPrimoFocus.
    ''' </summary>
    Public Sub Panel01_CaricaContenuto_InformazioniContatto()

        ' Carica il controllo Postazione e tutti quelli che contengono le informazioni del contatto.
        If Panel01_SwControlliCaricati_internal = False Then

            ' Indica che non sarà più necessario caricare il contenuto di questo panel.
            Panel01_SwControlliCaricati_internal = True

            CaricaDatiControlloPostazioneContatto()

            With ControlloSelezionePostazione
                ' ConnectionTimeOut_internal is converted with CShort. Values above 32767 raise an
                ' OverflowException. The same conversion is used by every loader below.
                .CaricaDati( _
                    NomeServer_internal, _
                    NomeDatabase_internal, _
                    CShort(ConnectionTimeOut_internal), _
                    SIDOrganizzazione_internal, _
                    SwAttivaAggiornamentoAutomatico_internal, _
                    SwPublic_internal, _
                    SIDTipoPostazione_internal, _
                    Prefisso_internal, _
                    DescrizionePostazione_internal, _
                    Ruolo_internal, _
                    MatricolaAziendale_internal, _
                    SwPostazionePredefinita_internal, _
                    LoginUtenteDominioAssociato_internal, _
                    DataScadenzaElemento_internal, _
                    ArrayImmagineUtente_internal, _
                    eMail_internal, _
                    SIP_internal, _
                    Telefono_internal, _
                    Telefono2_internal, _
                    TelefonoMobile_internal, _
                    TelefonoFax_internal, _
                    TelefonoAbitazione_internal, _
                    TelefonoAbitazione2_internal, _
                    Dipartimento_internal)
                .RenderizzaControllo()
            End With

            ' The alternative-contact fields are cleared only on the first load. Later visits keep
            ' what the user typed.
            TextBoxNomeContattoAlternativo.Text = ""
            TextBoxTelefonoContattoAlternativo.Text = ""
            TextBoxEMailContattoAlternativo.Text = ""

            ' A contact station that is null or equals one of the two special station GUIDs cannot
            ' serve as the contact. The user is warned and switched to the alternative contact.
            If SIDPostazioneContatto_internal = GUID_NULLO Or SIDPostazioneContatto_internal = GUID_POSTAZIONE_CARICO Or SIDPostazioneContatto_internal = GUID_POSTAZIONE_SCARICO_250 Then
                MsgBox(My.Resources.Resources.È_necessario_inserire_le_informazioni_della_persona_di_contatto + ". " + _
                        My.Resources.Resources.È_possibile_selezionare_una_postazione_oppure_specificare_un_contatto_non_presente_nell_organizzazione, _
                        MsgBoxStyle.Exclamation, _
                        My.Resources.Resources.Attenzione)
                ' Both check boxes are set explicitly, so the station option does not stay checked
                ' alongside the alternative one.
                CheckBoxContattoSpecificaContattoAlternativo.Checked = True
                CheckBoxContattoSpecificaPostazione.Checked = False
            End If

        End If ' Panel01_CaricaContenuto_InformazioniContatto

        ' Runs on every call, independent of the load block. It acts only while the first-focus
        ' flag is armed.
        If Panel01_SwPrimoFocusDaSettare_internal = True Then

            ' Indica che solo la prima volta il controllo sarà attivato il focus secondario.
            Panel01_SwPrimoFocusDaSettare_internal = False

            ' Focus moves only when the alternative contact is checked. Otherwise focus is left
            ' where it was.
            If CheckBoxContattoSpecificaContattoAlternativo.Checked = True Then
                TextBoxNomeContattoAlternativo.Focus()
            End If

        End If ' Panel01_SwPrimoFocusDaSettare_internal

    End Sub ' Panel01_CaricaContenuto_InformazioniContatto

    ''' <summary>
    ''' Fills the full object grid once, according to the call's object type.
    ''' </summary>
    Public Sub Panel02_CaricaContenuto_GrigliaOggettiCompleta()

        ' Carica la griglia completa degli oggetti in base al tipo di oggetto della chiamata.
        If Panel02_SwControlliCaricati_internal = False Then

            ' Indica che non sarà più necessario caricare il contenuto di questo panel.
            Panel02_SwControlliCaricati_internal = True

            ' A type outside these three cases loads nothing, yet the panel is still marked
            ' loaded.
            Select Case TipoOggetti_internal
                Case TipoOggettoChiamata.OGGETTO_HARDWARE
                    Panel02_CaricaListaOggettiHardwareCompleta()

                Case TipoOggettoChiamata.POSTAZIONE
                    Panel02_CaricaListaPostazioniCompleta()

                Case TipoOggettoChiamata.SERVIZIO_ENTERPRISE
                    Panel02_CaricaListaServiziEnterpriseCompleta()

            End Select

        End If ' Panel02_CaricaContenuto_GrigliaOggettiCompleta

        If Panel02_SwPrimoFocusDaSettare_internal = True Then

            ' Indica che solo la prima volta il controllo sarà attivato il focus secondario.
            Panel02_SwPrimoFocusDaSettare_internal = False

        End If ' Panel02_SwPrimoFocusDaSettare_internal

    End Sub ' Panel02_CaricaContenuto_GrigliaOggettiCompleta

    ''' <summary>
    ''' Loads the problem-type selector once, for the call type held in SIDTipoChiamata_internal.
    ''' </summary>
    Public Sub Panel03_CaricaContenuto_ControlloTipiProblema()

        ' Carica il controllo di selezione del tipo problema.
        If Panel03_SwControlliCaricati_internal = False Then

            ' Indica che non sarà più necessario caricare il contenuto di questo panel.
            Panel03_SwControlliCaricati_internal = True

            ' The selector is loaded only on the first visit. A later change to
            ' SIDTipoChiamata_internal is not reflected.
            ControlloSelezioneTipoProblema.CaricaDatiConTipoChiamata( _
                        TipoConfigurazioneControllo.ENABLED, _
                        False, True, True, False, _
                        NomeServer_internal, _
                        NomeDatabase_internal, _
                        CShort(ConnectionTimeOut_internal), _
                        SIDOrganizzazione_internal, _
                        SIDTipoChiamata_internal, _
                        GUID_SISTEMA, _
                        GUID_SISTEMA, _
                        GUID_SISTEMA)
            ControlloSelezioneTipoProblema.Renderizza()

        End If ' Panel03_CaricaContenuto_ControlloTipiProblema

        If Panel03_SwPrimoFocusDaSettare_internal = True Then

            ' Indica che solo la prima volta il controllo sarà attivato il focus secondario.
            Panel03_SwPrimoFocusDaSettare_internal = False

            ' Initial focus inside the selector is delegated to the control itself.
            ControlloSelezioneTipoProblema.SetFocusIniziale()

        End If ' Panel03_SwPrimoFocusDaSettare_internal

    End Sub ' Panel03_CaricaContenuto_ControlloTipiProblema

    Public Sub Panel04_CaricaContenuto_NoteProblema()

        ' Carica il contenuto del panel delle note del problema.
        If Panel04_SwControlliCaricati_internal = False Then

            ' Indica che non sarà più necessario caricare il contenuto di questo panel.
            Panel04_SwControlliCaricati_internal = True


        End If ' Panel04_CaricaContenuto_NoteProblema

        ' Focus goes to the title box, although the forward check reads only the notes box.
        If Panel04_SwPrimoFocusDaSettare_internal = True Then

            ' Indica che solo la prima volta il controllo sarà attivato il focus secondario.
            Panel04_SwPrimoFocusDaSettare_internal = False

            TextBoxTitoloProblema.Focus()

        End If ' Panel04_SwPrimoFocusDaSettare_internal

    End Sub ' Panel04_CaricaContenuto_NoteProblema

    ''' <summary>
    ''' Fills the compatible-object grid once, according to the call's object type.
    ''' </summary>
    Public Sub Panel05_CaricaContenuto_GrigliaOggettiCompatibiliConTipoProblemaSelezionato()

        ' Carica la griglia degli oggetti compatibili con il tipo problema selezionato.
        If Panel05_SwControlliCaricati_internal = False Then

            ' Indica che non sarà più necessario caricare il contenuto di questo panel.
            Panel05_SwControlliCaricati_internal = True

            ' The grid is filled only on the first visit. If the problem type is changed on panel
            ' 03 afterwards, this grid is not rebuilt.
            Select Case TipoOggetti_internal
                Case TipoOggettoChiamata.OGGETTO_HARDWARE
                    Panel05_CaricaListaOggettiHardwareCompatibiliConTipoProblemaSelezionato()

                Case TipoOggettoChiamata.POSTAZIONE
                    Panel05_CaricaListaPostazioniCompatibiliConTipoProblemaSelezionato()

                Case TipoOggettoChiamata.SERVIZIO_ENTERPRISE
                    Panel05_CaricaListaServiziEnterpriseCompatibiliConTipoProblemaSelezionato()

            End Select

        End If ' Panel05_CaricaContenuto_GrigliaOggettiCompatibiliConTipoProblemaSelezionato

        If Panel05_SwPrimoFocusDaSettare_internal = True Then

            ' Indica che solo la prima volta il controllo sarà attivato il focus secondario.
            Panel05_SwPrimoFocusDaSettare_internal = False

        End If ' Panel05_SwPrimoFocusDaSettare_internal

    End Sub ' Panel05_CaricaContenuto_GrigliaOggettiCompatibiliConTipoProblemaSelezionato

    ''' <summary>
    ''' Loads external-support authorizations and the supplier/contract selector once.
    ''' </summary>
    Public Sub Panel06_CaricaContenuto_SupportoEsterno()

        ' Carica il controllo Supporto Esterno
        If Panel06_SwControlliCaricati_internal = False Then

            ' Indica che non sarà più necessario caricare il contenuto di questo panel.
            Panel06_SwControlliCaricati_internal = True

            Panel06_CaricaAutorizzazioniSupportoEsterno()

            With ControlloSelezioneFornitoreEContratto
                ' The selector is filtered by the three problem-type levels as they are on the
                ' first visit to this panel. Later changes on panel 03 do not reload it.
                .CaricaDatiConTipoProblema( _
                    TipoConfigurazioneControllo.ENABLED, _
                    True, True, True, False, _
                    NomeServer_internal, _
                    NomeDatabase_internal, _
                    CShort(ConnectionTimeOut_internal), _
                    SIDOrganizzazione_internal, _
                    ControlloSelezioneTipoProblema.SIDTipoProblema1Selezionato, _
                    ControlloSelezioneTipoProblema.SIDTipoProblema2Selezionato, _
                    ControlloSelezioneTipoProblema.SIDTipoProblema3Selezionato, _
                    GUID_NULLO, _
                    GUID_NULLO, _
                    GUID_NULLO, _
                    GUID_NULLO)
                .Renderizza()
            End With

        End If ' Panel06_SwControlliCaricati_internal

        If Panel06_SwPrimoFocusDaSettare_internal = True Then

            ' Indica che solo la prima volta il controllo sarà attivato il focus secondario.
            Panel06_SwPrimoFocusDaSettare_internal = False

            ' Focus goes to the "use the object's default supplier and contract" option.
            RadioButtonSupportoEsternoUsaFornitoreEContrattoPredefinitiOggetto.Focus()

        End If ' Panel06_SwPrimoFocusDaSettare_internal

    End Sub ' Panel06_CaricaContenuto_SupportoEsterno

    ''' <summary>
    ''' Loads internal-support authorizations and the support-group selector once.
    ''' </summary>
    Public Sub Panel07_CaricaContenuto_SupportoInterno()

        ' Carica il controllo Supporto Interno
        If Panel07_SwControlliCaricati_internal = False Then

            ' Indica che non sarà più necessario caricare il contenuto di questo panel.
            Panel07_SwControlliCaricati_internal = True

            Panel07_CaricaAutorizzazioniSupportoInterno()

            With ControlloSelezioneGruppoSupporto
                ' As with panel 06, the selector is filtered by the problem type current at the
                ' first visit only. The last argument limits groups to assignment authorization.
                .CaricaDatiConTipoProblema( _
                    TipoConfigurazioneControllo.ENABLED, _
                    True, False, False, False, _
                    NomeServer_internal, _
                    NomeDatabase_internal, _
                    CShort(ConnectionTimeOut_internal), _
                    SIDOrganizzazione_internal, _
                    ControlloSelezioneTipoProblema.SIDTipoProblema1Selezionato, _
                    ControlloSelezioneTipoProblema.SIDTipoProblema2Selezionato, _
                    ControlloSelezioneTipoProblema.SIDTipoProblema3Selezionato, _
                    GUID_NULLO, _
                    GUID_NULLO, _
                    GUID_NULLO, _
                    TipoAutorizzazioneGruppoSupporto.ASSEGNAZIONE)
                .Renderizza()
            End With

        End If ' Panel07_SwControlliCaricati_internal

        If Panel07_SwPrimoFocusDaSettare_internal = True Then

            ' Indica che solo la prima volta il controllo sarà attivato il focus secondario.
            Panel07_SwPrimoFocusDaSettare_internal = False

            ' Focus goes to the "use the object's default support group" option.
            RadioButtonSupportoInternoUsaGruppoSupportoPredefinitoOggetto.Focus()

        End If ' Panel07_SwPrimoFocusDaSettare_internal

    End Sub ' Panel07_CaricaContenuto_SupportoInterno

    Public Sub Panel08_CaricaContenuto_Flag()

        ' Carica il controllo Elenco Flag
        If Panel08_SwControlliCaricati_internal = False Then

            ' Indica che non sarà più necessario caricare il contenuto di questo panel.
            Panel08_SwControlliCaricati_internal = True

            ' The flag list is loaded once, with no preselected flags.
            ControlloSelezioneFlag.CaricaDati( _
                True, _
                NomeServer_internal, _
                NomeDatabase_internal, _
                CShort(ConnectionTimeOut_internal), _
                SIDOrganizzazione_internal, _
                GUID_NULLO, "", _
                GUID_NULLO, "", _
                GUID_NULLO, "")

        End If ' Panel08_CaricaContenuto_Flag

        If Panel08_SwPrimoFocusDaSettare_internal = True Then

            ' Indica che solo la prima volta il controllo sarà attivato il focus secondario.
            Panel08_SwPrimoFocusDaSettare_internal = False

            ' Initial focus inside the flag list is delegated to the control itself.
            ControlloSelezioneFlag.SetFocusIniziale()

        End If ' Panel08_SwPrimoFocusDaSettare_internal

    End Sub ' Panel08_CaricaContenuto_Flag

    Public Sub Panel09_CaricaContenuto_ElencoDocumenti()

        ' Carica il controllo Elenco Documenti
        If Panel09_SwControlliCaricati_internal = False Then

            ' Indica che non sarà più necessario caricare il contenuto di questo panel.
            Panel09_SwControlliCaricati_internal = True

        End If ' Panel09_CaricaContenuto_ElencoDocumenti

        If Panel09_SwPrimoFocusDaSettare_internal = True Then

            ' Indica che solo la prima volta il controllo sarà attivato il focus secondario.
            Panel09_SwPrimoFocusDaSettare_internal = False

            ' The attachments panel loads nothing itself and only sets first focus on the
            ' add-document button.
            ButtonAggiungiDocumentoAChiamata.Focus()

        End If ' Panel09_SwPrimoFocusDaSettare_internal

    End Sub ' Panel09_CaricaContenuto_ElencoDocumenti

    Public Sub Panel10_CaricaContenuto_ElencoAutorizzazioni()

        ' Carica il controllo Elenco Autorizzazioni
        If Panel10_SwControlliCaricati_internal = False Then

            ' Indica che non sarà più necessario caricare il contenuto di questo panel.
            Panel10_SwControlliCaricati_internal = True

        End If ' Panel10_CaricaContenuto_ElencoAutorizzazioni

        If Panel10_SwPrimoFocusDaSettare_internal = True Then

            ' Indica che solo la prima volta il controllo sarà attivato il focus secondario.
            Panel10_SwPrimoFocusDaSettare_internal = False

            ' The permissions panel loads nothing itself and only sets first focus on the
            ' add-share button.
            ButtonAggiungiCondivisioneAChiamata.Focus()

        End If ' Panel10_SwPrimoFocusDaSettare_internal

    End Sub ' Panel10_CaricaContenuto_ElencoAutorizzazioni

#End Region

#Region " Metodi Caricamento Grigliati "

    ''' <summary>
    ''' The header is added first, then one row per SID in ListaSIDOggetti_internal order. An empty
    ''' list leaves only the header.
    ''' </summary>
    Public Sub Panel02_CaricaListaOggettiHardwareCompleta()

        Panel02_AggiungiTestataTabellaOggettiCompleta()

        For Each SIDOggetto As Guid In ListaSIDOggetti_internal
            Panel02_AggiungiRigaTabellaOggettiHardwareCompleta(SIDOggetto)
        Next

    End Sub

    ''' <summary>
    ''' Same layout as the hardware grid, with station rows.
    ''' </summary>
    Public Sub Panel02_CaricaListaPostazioniCompleta()

        Panel02_AggiungiTestataTabellaOggettiCompleta()

        For Each SIDOggetto As Guid In ListaSIDOggetti_internal
            Panel02_AggiungiRigaTabellaPostazioniCompleta(SIDOggetto)
        Next

    End Sub

    ''' <summary>
    ''' Same layout as the hardware grid, with enterprise-service rows.
    ''' </summary>
    Public Sub Panel02_CaricaListaServiziEnterpriseCompleta()

        Panel02_AggiungiTestataTabellaOggettiCompleta()

        For Each SIDOggetto As Guid In ListaSIDOggetti_internal
            Panel02_AggiungiRigaTabellaServiziEnterpriseCompleta(SIDOggetto)
        Next


    End Sub

#End Region

End Class ' WizardApriChiamata351
