''' <summary>
''' Hosts a two-step wizard page that creates or modifies a mail message template. Step one picks
''' the event, send type, object and organization, supplier and contract through
''' ControlloSelezioneEventoMail. Step two edits the recipients, subject, body, formats and options.
''' A host wizard frame calls CaricaDati first, then PremutoAvanti, PremutoIndietro and
''' PremutoEsegui, and listens to the button and Crea/Modifica events raised here to keep its own
''' buttons in step. Each existence check through TemplateMailEsistente sets
''' SwTemplateGiàEsistente_internal, which decides the button label and the success message after
''' PremutoEsegui saves through the SP object built at initialization.
''' </summary>
Public Class WizardCreaNuovoModelloMail
    ''' <summary>
    ''' Guards InizializzaControllo so the SP object, configuration read and icon load run once per
    ''' instance; later CaricaDati calls reuse the server, database and timeout stored the first
    ''' time.
    ''' </summary>
    Private SwControlloInizializzato_internal As Boolean = False

    ''' <summary>
    ''' Works with the first-load flag below to gate the question about loading an existing template
    ''' in ControlloNullaOstaPerAvanzareAlPannello2; while True, the question is treated as answered
    ''' and is not asked.
    ''' </summary>
    Private SwControlloModelloEsistenteGiàRisposto_internal As Boolean = True
    Private SwControlloInCaricamento_internal As Boolean = True
    ''' <summary>
    ''' CaricaDati sets this again on every call, so reloading the wizard restores the silent first
    ''' check.
    ''' </summary>
    Private SwPrimoCaricamentoFormNonEseguireControlloModelloEsistente_internal As Boolean = True
    ''' <summary>
    ''' Holds the outcome of the latest existence check; PremutoEsegui reads it to choose between
    ''' the modified and created confirmations.
    ''' </summary>
    Private SwTemplateGiàEsistente_internal As Boolean = False

    Private NomeServer_internal As String
    Private NomeDatabase_internal As String
    ''' <summary>
    ''' Stored as text and converted back with CType to Short at each existence check, so a timeout
    ''' of 30 is kept as "30" and passed on as 30.
    ''' </summary>
    Private ConnectionTimeOut_internal As String
    Private LogiXSP_internal As LanleRix.StoredProcedures.SP
    Private Icone_internal As LanleRix.IconeHardware.Icone
    Private TipoConfigurazioneReale_internal As LanleRix.StoredProcedures.ConfigurazioneLanleRix
    Private TipoConfigurazioneEmulata_internal As LanleRix.StoredProcedures.ConfigurazioneLanleRix
    Private SwErroreProcedura_internal As Boolean = False
    Private StringaDescrizioneErrore_internal As String = ""

    ''' <summary>
    ''' Tells which of the two overlaid panels is showing; ImpostaBottoni and the Premuto methods
    ''' branch on it, and only VisualizzaPanel changes it.
    ''' </summary>
    Private PanelCorrente_internal As WizardCreaNuovoModelloMail_PanelVisualizzato = WizardCreaNuovoModelloMail_PanelVisualizzato.PANEL1_FILTRO
    Private Panel1_SwControlliCaricati_internal As Boolean = False
    Private Panel2_SwControlliCaricati_internal As Boolean = False
    ''' <summary>
    ''' Set by AttivaPrimoFocus and cleared the first time the matching panel's CaricaContenuto runs
    ''' after that.
    ''' </summary>
    Private Panel1_SwPrimoFocusDaSettare_internal As Boolean = True
    Private Panel2_SwPrimoFocusDaSettare_internal As Boolean = True
    Private Panel1_SwVisualizzato_internal As Boolean = False
    Private Panel2_SwVisualizzato_internal As Boolean = False

    ''' <summary>
    ''' Relayed unchanged from both child controls, both format text boxes and both option
    ''' checkboxes, so the host receives one signal for any edit.
    ''' </summary>
    Public Event ValoriModificati()

    'Gestione Semafori Comandi Esterni Wizard
    Public Event DisattivaBottoneAvanti()
    ''' <summary>
    ''' Raised toward the host, which owns the actual Avanti, Indietro, Esegui and Annulla buttons;
    ''' this class only signals when each should be enabled.
    ''' </summary>
    Public Event AttivaBottoneAvanti()
    Public Event DisattivaBottoneIndietro()
    Public Event AttivaBottoneIndietro()
    Public Event DisattivaBottoneEsegui()
    Public Event AttivaBottoneEsegui()
    Public Event DisattivaBottoneAnnulla()
    Public Event AttivaBottoneAnnulla()

    ''' <summary>
    ''' Tell the host to label Esegui as create or modify; every existence check raises one of the
    ''' two according to its result.
    ''' </summary>
    Public Event TrasformaBottoneEseguiInCrea()
    Public Event TrasformaBottoneEseguiInModifica()

    Private SwNullaOstaPerAvanzareAlPannello2_internal As Boolean = True

    ''' <summary>
    ''' Runs its body only on the first call. It stores the connection data, builds the SP object
    ''' with the timeout, reads the customer configuration into the two configuration fields, and
    ''' creates the icon set. It then resets the mail body control and both format boxes to empty
    ''' values so step two starts blank.
    ''' </summary>
    Private Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short)
        If SwControlloInizializzato_internal = False Then
            SwControlloInizializzato_internal = True
            NomeServer_internal = NomeServer
            NomeDatabase_internal = NomeDatabase
            ConnectionTimeOut_internal = CType(ConnectionTimeOut, String)
            LogiXSP_internal = New StoredProcedures.SP(ConnectionTimeOut)

            'Leggo il tipo di configurazione cliente
            LogiXSP_internal.SPLeggiConfigurazione(NomeServer, NomeDatabase, TipoConfigurazioneReale_internal, TipoConfigurazioneEmulata_internal)

            ' subito dopo leggo le icone
            Icone_internal = New LanleRix.IconeHardware.Icone()
            ControlloCorpoMail.CaricaDatiIniziali(LanleRix.StoredProcedures.MailTipoEvento.INVIO_DI_TEST, LanleRix.StoredProcedures.TipoOggettoChiamata.OGGETTO_PREDEFINITO_O_NESSUNO, LanleRix.StoredProcedures.MailTipoInvio.ZZZ_PRIMO_VALORE, "", "", "", "", "", False, False)

            ' resetto le textbox
            TextBoxFormatoData.Text = ""
            TextBoxFormatoNumerico.Text = ""

        End If
    End Sub

    ''' <summary>
    ''' The host calls this before showing the wizard and again to reuse it. It initializes once,
    ''' resets the prompt and template flags, then reloads both child controls with the test-send
    ''' defaults and the system GUID as organization, supplier and contract.
    ''' </summary>
    Public Sub CaricaDati(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short)
        InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut)

        ' Marking the question as answered during loading keeps the existence checks triggered by
        ' VisualizzaPanel below from asking; the flag is released at the end.
        SwControlloModelloEsistenteGiàRisposto_internal = True
        SwPrimoCaricamentoFormNonEseguireControlloModelloEsistente_internal = True
        SwTemplateGiàEsistente_internal = False
        SwControlloInCaricamento_internal = True

        ControlloSelezioneEventoMail.CaricaDatiIniziali(NomeServer_internal, NomeDataBase, ConnectionTimeOut, LanleRix.StoredProcedures.MailTipoEvento.INVIO_DI_TEST, LanleRix.StoredProcedures.MailTipoInvio.ZZZ_PRIMO_VALORE, LanleRix.StoredProcedures.TipoOggettoChiamata.OGGETTO_PREDEFINITO_O_NESSUNO, ModuloFunzioni.GUID_SISTEMA, ModuloFunzioni.GUID_SISTEMA, ModuloFunzioni.GUID_SISTEMA)
        ControlloCorpoMail.CaricaDatiIniziali(LanleRix.StoredProcedures.MailTipoEvento.INVIO_DI_TEST, LanleRix.StoredProcedures.TipoOggettoChiamata.OGGETTO_PREDEFINITO_O_NESSUNO, LanleRix.StoredProcedures.MailTipoInvio.ZZZ_PRIMO_VALORE, "", "", "", "", "", False, False)

        VisualizzaPanel(WizardCreaNuovoModelloMail_PanelVisualizzato.PANEL1_FILTRO)
        ' ImpostaBottoni inside VisualizzaPanel may have enabled Esegui, because its check passes
        ' on step one, so Esegui is forced off here until step two.
        RaiseEvent DisattivaBottoneEsegui()

        ' Trace for an existing template after this point: Avanti on step one runs a check that
        ' only clears the first-load flag. VisualizzaPanel(PANEL2) then calls ImpostaBottoni, and
        ' the check made through ControlloNullaOstaPerEsecuzioneWizard is the one that asks.
        SwControlloModelloEsistenteGiàRisposto_internal = False
        SwControlloInCaricamento_internal = False
    End Sub

    ''' <summary>
    ''' Places both panels at the origin so VisualizzaPanel can switch steps by visibility alone. It
    ''' then applies the localized texts and assigns a tab order from 0 for step one up to 7 for the
    ''' last checkbox.
    ''' </summary>
    Private Sub TemplateWizard_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Panel1_Filtro.Left = 0
        Me.Panel1_Filtro.Top = 0

        Me.Panel2_Messaggio.Left = 0
        Me.Panel2_Messaggio.Top = 0

        GlobalizzaControlli()

        Dim IndiceTabControlli As Integer = 0

        Me.Panel1_Filtro.TabIndex = IndiceTabControlli
        IndiceTabControlli += 1
        Me.ControlloSelezioneEventoMail.TabIndex = IndiceTabControlli

        ' Transparent backgrounds let the panel behind these labels and checkboxes show through.
        Me.CheckBoxOpzioniSwNonInviare.BackColor = Color.Transparent
        Me.CheckBoxOpzioniSwSovrascriviInferiori.BackColor = Color.Transparent
        Me.LabelFormatoData.BackColor = Color.Transparent
        Me.LabelFormatoNumerico.BackColor = Color.Transparent

        IndiceTabControlli += 1
        Me.Panel2_Messaggio.TabIndex = IndiceTabControlli
        IndiceTabControlli += 1
        Me.ControlloCorpoMail.TabIndex = IndiceTabControlli

        IndiceTabControlli += 1
        Me.TextBoxFormatoData.TabIndex = IndiceTabControlli
        IndiceTabControlli += 1
        Me.TextBoxFormatoNumerico.TabIndex = IndiceTabControlli
        IndiceTabControlli += 1
        Me.CheckBoxOpzioniSwNonInviare.TabIndex = IndiceTabControlli
        IndiceTabControlli += 1
        Me.CheckBoxOpzioniSwSovrascriviInferiori.TabIndex = IndiceTabControlli

    End Sub

    ''' <summary>
    ''' Copies localized titles, labels and checkbox captions from the resources; being public, it
    ''' can also be called outside Load.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        LabelPanel1TitoloFiltro.Text = My.Resources.Resources.Tipo_di_modello

        LabelPanel2TitoloMessaggio.Text = My.Resources.Resources.Messaggio

        LabelFormatoData.Text = My.Resources.Resources.Formato_data
        LabelFormatoNumerico.Text = My.Resources.Resources.Formato_numerico
        CheckBoxOpzioniSwSovrascriviInferiori.Text = My.Resources.Resources.Questo_modello_ha_la_precedenza
        CheckBoxOpzioniSwNonInviare.Text = My.Resources.Resources.Non_inviare_messaggi

    End Sub

    Public ReadOnly Property ErroreProcedura() As Boolean
        Get
            Return SwErroreProcedura_internal
        End Get
    End Property

    Public ReadOnly Property DescrizioneErrore() As String
        Get
            Return StringaDescrizioneErrore_internal
        End Get
    End Property

    ''' <summary>
    ''' On step one, it advances only when the existence check agrees, and that check also prepares
    ''' the body control, either blank or loaded from the existing template. On step two there is no
    ''' further panel, so it only enables Esegui.
    ''' </summary>
    Public Sub PremutoAvanti()
        Select Case PanelCorrente_internal
            Case WizardCreaNuovoModelloMail_PanelVisualizzato.PANEL1_FILTRO
                If ControlloNullaOstaPerAvanzareAlPannello2() = True Then

                    VisualizzaPanel(WizardCreaNuovoModelloMail_PanelVisualizzato.PANEL2_MESSAGGIO)
                    RaiseEvent AttivaBottoneIndietro()
                    RaiseEvent DisattivaBottoneAvanti()

                End If

            Case WizardCreaNuovoModelloMail_PanelVisualizzato.PANEL2_MESSAGGIO
                RaiseEvent AttivaBottoneEsegui()
        End Select

    End Sub

    ''' <summary>
    ''' Only step two can go back, and its check always agrees; showing step one again reruns the
    ''' existence checks through ImpostaBottoni.
    ''' </summary>
    Public Sub PremutoIndietro()
        Select Case PanelCorrente_internal
            Case WizardCreaNuovoModelloMail_PanelVisualizzato.PANEL2_MESSAGGIO
                If ControlloNullaOstaPerArretrareAlPannello1() = True Then

                    VisualizzaPanel(WizardCreaNuovoModelloMail_PanelVisualizzato.PANEL1_FILTRO)

                End If
        End Select

    End Sub
    ''' <summary>
    ''' Sends the step-one selection, both option checkboxes, the body control contents and the two
    ''' format strings to SPMailModelloMessaggioCreaOModifica. It reports success or the procedure's
    ''' error text in a message box, then returns True on success and False on error.
    ''' </summary>
    Public Function PremutoEsegui() As Boolean

        LogiXSP_internal.SPMailModelloMessaggioCreaOModifica(NomeServer_internal, NomeDatabase_internal, False, _
                                                                ControlloSelezioneEventoMail.TipoEventoSelezionato, ControlloSelezioneEventoMail.TipoInvioSelezionato, ControlloSelezioneEventoMail.TipoOggettoSelezionato, _
                                                                ControlloSelezioneEventoMail.SIDOrganizzazioneSelezionato, ControlloSelezioneEventoMail.SIDFornitoreSelezionato, ControlloSelezioneEventoMail.SIDContrattoSelezionato, _
                                                                False, Me.CheckBoxOpzioniSwSovrascriviInferiori.Checked, Me.CheckBoxOpzioniSwNonInviare.Checked, _
                                                                ControlloCorpoMail.InviaComeHTML, ControlloCorpoMail.IndirizzoTO, ControlloCorpoMail.IndirizzoCC, ControlloCorpoMail.IndirizzoCCN, _
                                                                 ControlloCorpoMail.OggettoMessaggioAssoluto, ControlloCorpoMail.CorpoMessaggioAssoluto, Me.TextBoxFormatoNumerico.Text, Me.TextBoxFormatoData.Text)

        ' The error flag the SP object set during the call is the only failure signal checked
        ' here.
        Dim SwErroreSP As Boolean = LogiXSP_internal.ErroreProcedura

        If SwErroreSP = False Then
            ' The same procedure call serves both create and modify; only the message shown
            ' depends on the last existence check.
            If SwTemplateGiàEsistente_internal = True Then
                MsgBox(My.Resources.Resources.Il_modello_è_stato_modificato_correttamente, MsgBoxStyle.Information, My.Resources.Resources.Attenzione)
            Else
                MsgBox(My.Resources.Resources.Il_modello_è_stato_creato_correttamente, MsgBoxStyle.Information, My.Resources.Resources.Attenzione)
            End If
        Else
            'si è verificato un errore: l'errore deve essere gestito dal programma chiamante
            MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
        End If

        Return Not SwErroreSP

    End Function

    ''' <summary>
    ''' Hides both panels so that exactly one is visible afterwards, then shows the requested one.
    ''' PanelCorrente_internal is recorded before ImpostaBottoni runs, because ImpostaBottoni
    ''' switches on it and would otherwise set the buttons for the previous step.
    ''' </summary>
    Private Sub VisualizzaPanel(ByVal PanelDaVisualizzare As WizardCreaNuovoModelloMail_PanelVisualizzato)

        Me.Panel1_Filtro.Visible = False
        Me.Panel2_Messaggio.Visible = False

        Select Case PanelDaVisualizzare
            Case WizardCreaNuovoModelloMail_PanelVisualizzato.PANEL1_FILTRO
                ' Provisional Esegui state; ImpostaBottoni below settles it from
                ' ControlloNullaOstaPerEsecuzioneWizard.
                RaiseEvent DisattivaBottoneEsegui()
                Panel1_SwVisualizzato_internal = True
                Me.Panel1_Filtro.Visible = True

                Panel1_CaricaContenuto()
            Case WizardCreaNuovoModelloMail_PanelVisualizzato.PANEL2_MESSAGGIO
                RaiseEvent AttivaBottoneEsegui()
                Panel2_SwVisualizzato_internal = True
                Me.Panel2_Messaggio.Visible = True

                Panel2_CaricaContenuto()
        End Select

        PanelCorrente_internal = PanelDaVisualizzare

        ImpostaBottoni()

    End Sub

    ''' <summary>
    ''' Rearms the first-focus flags of both panels so that the next display of each clears them
    ''' again in its CaricaContenuto.
    ''' </summary>
    Public Sub AttivaPrimoFocus()
        Panel1_SwPrimoFocusDaSettare_internal = True
        Panel2_SwPrimoFocusDaSettare_internal = True
    End Sub

    Public Sub AnnullaPrimoFocus()
        Panel1_SwPrimoFocusDaSettare_internal = False
        Panel2_SwPrimoFocusDaSettare_internal = False
    End Sub

    ''' <summary>
    ''' Marks the panel's controls as loaded and consumes a pending first-focus request; it does
    ''' nothing else.
    ''' </summary>
    Public Sub Panel1_CaricaContenuto()

        If Panel1_SwControlliCaricati_internal = False Then
            Panel1_SwControlliCaricati_internal = True

        End If
        If Panel1_SwPrimoFocusDaSettare_internal Then
            Panel1_SwPrimoFocusDaSettare_internal = False

        End If

    End Sub

    Public Sub Panel2_CaricaContenuto()

        If Panel2_SwControlliCaricati_internal = False Then
            Panel2_SwControlliCaricati_internal = True
        End If

        If Panel2_SwPrimoFocusDaSettare_internal Then
            Panel2_SwPrimoFocusDaSettare_internal = False
        End If

    End Sub

    ''' <summary>
    ''' On step one, Indietro is disabled and Avanti is enabled when the existence check agrees. On
    ''' step two, Indietro follows its own check and Avanti is disabled. In both cases Esegui
    ''' follows ControlloNullaOstaPerEsecuzioneWizard, so on step one the existence check runs twice
    ''' per call.
    ''' </summary>
    Private Sub ImpostaBottoni()

        Select Case PanelCorrente_internal
            Case WizardCreaNuovoModelloMail_PanelVisualizzato.PANEL1_FILTRO
                RaiseEvent DisattivaBottoneIndietro()
                If ControlloNullaOstaPerAvanzareAlPannello2() = True Then
                    RaiseEvent AttivaBottoneAvanti()
                End If
            Case WizardCreaNuovoModelloMail_PanelVisualizzato.PANEL2_MESSAGGIO
                If ControlloNullaOstaPerArretrareAlPannello1() = True Then
                    RaiseEvent AttivaBottoneIndietro()
                Else
                    RaiseEvent DisattivaBottoneIndietro()
                End If
                RaiseEvent DisattivaBottoneAvanti()
        End Select

        If ControlloNullaOstaPerEsecuzioneWizard() = True Then
            RaiseEvent AttivaBottoneEsegui()
        Else
            RaiseEvent DisattivaBottoneEsegui()
        End If

    End Sub

    ''' <summary>
    ''' Going back to step one has no condition, so this returns True.
    ''' </summary>
    Public Function ControlloNullaOstaPerArretrareAlPannello1() As Boolean
        Dim SwRisposta As Boolean

        SwRisposta = True

        Return SwRisposta
    End Function

    ''' <summary>
    ''' Asks TemplateMailEsistente about the current step-one selection. If no template exists, it
    ''' blanks the body control for that selection and switches Esegui to create; otherwise it
    ''' switches to modify and may offer to load the template. SwRisposta starts True and is only
    ''' set to True, so the result is True on every path; what varies is the side effects.
    ''' </summary>
    Public Function ControlloNullaOstaPerAvanzareAlPannello2() As Boolean

        Dim SwRisposta As Boolean = True
        Dim RispostasSelezionata As DialogResult


        ' Output buffers filled by LeggiValoriTemplate; they are read only after it returns True.
        Dim SwNonInviare As Boolean
        Dim SwCreaRelazioni As Boolean
        Dim SwOverride As Boolean
        Dim SwDisabled As Boolean

        Dim InviaComeHTML As Boolean
        Dim IndirizzoTO As String
        Dim IndirizzoCC As String
        Dim IndirizzoCCN As String
        Dim OggettoMessaggio As String
        Dim CorpoMessaggio As String
        Dim FormatoValuta As String
        Dim FormatoData As String

        ' Every call, including those made from ImpostaBottoni, calls TemplateMailEsistente again
        ' with the timeout converted back to Short.
        If TemplateMailEsistente(NomeServer_internal, NomeDatabase_internal, CType(ConnectionTimeOut_internal, Short), _
                                       ControlloSelezioneEventoMail.TipoEventoSelezionato, _
                                       ControlloSelezioneEventoMail.TipoInvioSelezionato, _
                                       ControlloSelezioneEventoMail.TipoOggettoSelezionato, _
                                       ControlloSelezioneEventoMail.SIDOrganizzazioneSelezionato, _
                                       ControlloSelezioneEventoMail.SIDFornitoreSelezionato, _
                                       ControlloSelezioneEventoMail.SIDContrattoSelezionato) = False Then
            'caso template non esistente
            SwTemplateGiàEsistente_internal = False
            ' With no template to load, this counts as a yes for the final check below.
            RispostasSelezionata = Windows.Forms.DialogResult.Yes

            ' Any text already in the body control is replaced with empty fields each time this
            ' branch runs, including the checks made while a panel is being shown.
            ControlloCorpoMail.CaricaDatiIniziali(ControlloSelezioneEventoMail.TipoEventoSelezionato, ControlloSelezioneEventoMail.TipoOggettoSelezionato, ControlloSelezioneEventoMail.TipoInvioSelezionato, "", "", "", "", "", False, False)
            RaiseEvent TrasformaBottoneEseguiInCrea()
        Else
            'caso template già esistente
            SwTemplateGiàEsistente_internal = True

            RaiseEvent TrasformaBottoneEseguiInModifica()

            ' The prompt is shown only when the answered flag is False and the first-load flag has
            ' already been cleared; the first-load check only clears that flag, so the next check
            ' asks. CaricaDati sets both flags to suppress it again.
            If SwControlloModelloEsistenteGiàRisposto_internal = False Then
                If SwPrimoCaricamentoFormNonEseguireControlloModelloEsistente_internal = True Then
                    'è il primo caricamento e non devo eseguire il controllo
                    SwPrimoCaricamentoFormNonEseguireControlloModelloEsistente_internal = False
                Else
                    ' The flag is marked answered before asking, so later checks in the same
                    ' button update do not ask again, whatever the reply.
                    SwControlloModelloEsistenteGiàRisposto_internal = True
                    'non è il primo caricamento e si deve eseguire il controllo
                    RispostasSelezionata = MsgBox(My.Resources.Resources.Il_template_esiste_già + ". " + My.Resources.Resources.Vuoi_caricarlo, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Resources.Attenzione)
                    If RispostasSelezionata = Windows.Forms.DialogResult.Yes Then
                        'l'utente vuole caricare i valori esistenti

                        If LeggiValoriTemplate(NomeServer_internal, NomeDatabase_internal, CType(ConnectionTimeOut_internal, Short), _
                                                  ControlloSelezioneEventoMail.TipoEventoSelezionato, _
                                                  ControlloSelezioneEventoMail.TipoInvioSelezionato, _
                                                  ControlloSelezioneEventoMail.TipoOggettoSelezionato, _
                                                  ControlloSelezioneEventoMail.SIDOrganizzazioneSelezionato, _
                                                  ControlloSelezioneEventoMail.SIDFornitoreSelezionato, _
                                                  ControlloSelezioneEventoMail.SIDContrattoSelezionato, SwNonInviare, SwDisabled, SwOverride, SwCreaRelazioni, InviaComeHTML, IndirizzoTO, IndirizzoCC, IndirizzoCCN, OggettoMessaggio, CorpoMessaggio, FormatoValuta, FormatoData) Then


                            ' Values are applied only when LeggiValoriTemplate returns True; a
                            ' disabled template is still loaded, after a warning that a
                            ' higher-level template takes precedence.
                            If SwDisabled = True Then
                                MsgBox(My.Resources.Resources.Questo_modello_sarà_sovrascritto_da_un_modello_di_livello_superiore, MsgBoxStyle.Exclamation, My.Resources.Resources.Attenzione)
                            End If

                            Me.CheckBoxOpzioniSwNonInviare.Checked = SwNonInviare
                            Me.CheckBoxOpzioniSwSovrascriviInferiori.Checked = SwOverride
                            Me.CheckBoxOpzioniSwNonInviare.Checked = SwCreaRelazioni
                            ' The body control receives the stored recipients, subject, body and
                            ' HTML flag for the selected event, object and send type.
                            ControlloCorpoMail.CaricaDatiIniziali(ControlloSelezioneEventoMail.TipoEventoSelezionato, ControlloSelezioneEventoMail.TipoOggettoSelezionato, ControlloSelezioneEventoMail.TipoInvioSelezionato, IndirizzoTO, IndirizzoCC, IndirizzoCCN, OggettoMessaggio, CorpoMessaggio, InviaComeHTML, False)
                            ' The stored currency format fills the numeric format box, which
                            ' PremutoEsegui sends back as the numeric format.
                            Me.TextBoxFormatoNumerico.Text = FormatoValuta
                            Me.TextBoxFormatoData.Text = FormatoData

                        End If

                    End If

                End If

            End If

        End If

        If RispostasSelezionata = Windows.Forms.DialogResult.Yes Then
            SwRisposta = True
        End If

        Return SwRisposta

    End Function

    Public Function ControlloNullaOstaPerArretrareAlPannello2() As Boolean
        Dim SwRisposta As Boolean

        SwRisposta = True

        Return SwRisposta
    End Function

    ''' <summary>
    ''' Execution is allowed exactly when advancing to step two is, so this shares that check and
    ''' its side effects, the question included.
    ''' </summary>
    Public Function ControlloNullaOstaPerEsecuzioneWizard() As Boolean
        Dim SwRisposta As Boolean = False

        If ControlloNullaOstaPerAvanzareAlPannello2() = True Then
            SwRisposta = True
        End If

        Return SwRisposta

    End Function

    Private Sub ControlloSelezioneEventoMail_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ControlloSelezioneEventoMail.Load

    End Sub

    ''' <summary>
    ''' Forwards the selection control's change notification as this class's own ValoriModificati.
    ''' </summary>
    Private Sub ControlloSelezioneEventoMail_ValoriModificati() Handles ControlloSelezioneEventoMail.ValoriModificati
        RaiseEvent ValoriModificati()
    End Sub

    Private Sub ControlloCorpoMail_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ControlloCorpoMail.Load

    End Sub
    ''' <summary>
    ''' Forwards the body control's change notification the same way.
    ''' </summary>
    Private Sub ControlloCorpoMail_ValoriModificati() Handles ControlloCorpoMail.ValoriModificati
        RaiseEvent ValoriModificati()
    End Sub

    ''' <summary>
    ''' TextChanged fires on each keystroke and also when initialization or a template load sets the
    ''' text, so loading counts as a change too.
    ''' </summary>
    Private Sub TextBoxFormatoData_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxFormatoData.TextChanged
        RaiseEvent ValoriModificati()
    End Sub

    Private Sub TextBoxFormatoNumerico_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxFormatoNumerico.TextChanged
        RaiseEvent ValoriModificati()
    End Sub

    ''' <summary>
    ''' Like every other edit handler, this raises the parameterless ValoriModificati, so the host
    ''' learns that something changed but not which field.
    ''' </summary>
    Private Sub CheckBoxOpzioniIsDisabled_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxOpzioniSwNonInviare.CheckedChanged
        RaiseEvent ValoriModificati()
    End Sub

    ''' <summary>
    ''' CheckedChanged fires only when the value actually flips, so loading a template whose option
    ''' matches the current state raises nothing.
    ''' </summary>
    Private Sub CheckBoxOpzioniOverride_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxOpzioniSwSovrascriviInferiori.CheckedChanged
        RaiseEvent ValoriModificati()
    End Sub

End Class
