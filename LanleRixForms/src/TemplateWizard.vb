Public Class TemplateWizard
    Public Event ValoriModificati()  'Evento lanciato al cambiamento di un valore nel wizard

    Public Event DisattivaBottoneAvanti()
    Public Event AttivaBottoneAvanti()
    Public Event DisattivaBottoneIndietro()
    Public Event AttivaBottoneIndietro()
    Public Event DisattivaBottoneEsegui()
    Public Event AttivaBottoneEsegui()
    Public Event DisattivaBottoneAnnulla()
    Public Event AttivaBottoneAnnulla()

    ''' <summary>
    ''' Shows the introduction step and triggers the first round of button events for the host.
    ''' </summary>
    Public Sub CaricaDati(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Int16)
        VisualizzaPanel(PanelVisualizzatoTemplateWizard.PANEL1_INTRODUZIONE) 'Imposto il primo panel di default
    End Sub

    ''' <summary>
    ''' Load does not hide any panel. Until VisualizzaPanel runs, through CaricaDati or a navigation
    ''' call, all six panels are visible and stacked on each other at the same spot.
    ''' </summary>
    Private Sub TemplateWizard_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Titles are set when the control loads, replacing designer texts such as "Panel 1
        ' introduzione".
        GlobalizzaControlli()

        'Imposso i pannelli correttamente in modo tale da poter effettuare lo switch da pannello a pannello correttamente
        Panel1_Introduzione.Left = 0
        Panel1_Introduzione.Top = 0

        ' Every panel goes to 0,0 because the designer staggers them, from (8,280) for the first
        ' to (240,48) for the last. Sharing one area lets showing one and hiding the rest look
        ' like a page change.
        Panel2_DatiVari.Left = 0
        Panel2_DatiVari.Top = 0

        Panel3_DatiVari.Left = 0
        Panel3_DatiVari.Top = 0

        Panel4_RiepilogoPrimaDiEsegui.Left = 0
        Panel4_RiepilogoPrimaDiEsegui.Top = 0

        Panel5_EsecuzioneComando.Left = 0
        Panel5_EsecuzioneComando.Top = 0

        Panel6_Conclusione.Left = 0
        Panel6_Conclusione.Top = 0

        ' Renumbers TabIndex 0 to 5 in step order, replacing the designer values 6, 8, 10, 11, 12
        ' and 13, so the tab order between panels follows the wizard sequence.
        Dim NRO_PANNELLO As Integer = 0

        Panel1_Introduzione.TabIndex = NRO_PANNELLO
        NRO_PANNELLO += 1
        Panel2_DatiVari.TabIndex = NRO_PANNELLO
        NRO_PANNELLO += 1
        Panel3_DatiVari.TabIndex = NRO_PANNELLO
        NRO_PANNELLO += 1
        Panel4_RiepilogoPrimaDiEsegui.TabIndex = NRO_PANNELLO
        NRO_PANNELLO += 1
        Panel5_EsecuzioneComando.TabIndex = NRO_PANNELLO
        NRO_PANNELLO += 1
        Panel6_Conclusione.TabIndex = NRO_PANNELLO


    End Sub
    ''' <summary>
    ''' Public, so the host can apply the titles again; it overwrites any title text set before.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        Me.LabelPanel1TitoloIntroduzione.Text = "Introduzione"
        Me.LabelPanel2TitoloDatiVari.Text = "Dati vari 1"
        Me.LabelPanel3TitoloDatiVari.Text = "Dati vari 2"
        Me.LabelPanel4TitoloRiepilogoPrimaDiEsegui.Text = "Riepilogo"
        Me.LabelPanel5TitoloEsecuzioneComando.Text = "Esecuzione comando"
        Me.LabelPanel6TitoloConclusione.Text = "Conclusione"
    End Sub

#Region "Variabili globali e pubbliche"
    Private SwErroreProcedura_internal As Boolean = False  'Uso questa variabile per discriminare se ci sono ancora errori (anche non bloccanti) con cui informare l'utente al termine della procedura.
    Private StringaDescrizioneErrore_internal As String = ""
    ''' <summary>
    ''' Navigation calls made before CaricaDati act as if the introduction were the step shown.
    ''' </summary>
    Private PanelCorrente_internal As PanelVisualizzatoTemplateWizard = PanelVisualizzatoTemplateWizard.PANEL1_INTRODUZIONE

    'Dichiarazione delle proprietà a gestione dei controlli caricati e impostazione del primo focus da settare nel controllo 
    Private Panel1_SwControlliCaricati_internal As Boolean = False  'Controlla se i controlli interni al pannello sono già stati caricati
    ''' <summary>
    ''' These flags turn True on the first visit to each panel, and nothing in this class sets them
    ''' back to False, so they mark whether a panel has ever been loaded.
    ''' </summary>
    Private Panel2_SwControlliCaricati_internal As Boolean = False  'Controlla se i controlli interni al pannello sono già stati caricati
    Private Panel3_SwControlliCaricati_internal As Boolean = False  'Controlla se i controlli interni al pannello sono già stati caricati
    Private Panel4_SwControlliCaricati_internal As Boolean = False  'Controlla se i controlli interni al pannello sono già stati caricati
    Private Panel5_SwControlliCaricati_internal As Boolean = False  'Controlla se i controlli interni al pannello sono già stati caricati
    Private Panel6_SwControlliCaricati_internal As Boolean = False  'Controlla se i controlli interni al pannello sono già stati caricati
    Private Panel7_SwControlliCaricati_internal As Boolean = False  'Controlla se i controlli interni al pannello sono già stati caricati

    ''' <summary>
    ''' First-focus flags start True and each PanelN_CaricaContenuto clears its own.
    ''' AttivaPrimoFocus sets all six again and AnnullaPrimoFocus clears all six.
    ''' </summary>
    Private Panel1_SwPrimoFocusDaSettare_internal As Boolean = True  'Controllo per effettuare il primo focus con tutti i controlli caricati in tutti i pannelli
    Private Panel2_SwPrimoFocusDaSettare_internal As Boolean = True  'Controllo per effettuare il primo focus con tutti i controlli caricati in tutti i pannelli
    Private Panel3_SwPrimoFocusDaSettare_internal As Boolean = True  'Controllo per effettuare il primo focus con tutti i controlli caricati in tutti i pannelli
    Private Panel4_SwPrimoFocusDaSettare_internal As Boolean = True  'Controllo per effettuare il primo focus con tutti i controlli caricati in tutti i pannelli
    Private Panel5_SwPrimoFocusDaSettare_internal As Boolean = True  'Controllo per effettuare il primo focus con tutti i controlli caricati in tutti i pannelli
    Private Panel6_SwPrimoFocusDaSettare_internal As Boolean = True  'Controllo per effettuare il primo focus con tutti i controlli caricati in tutti i pannelli

    ''' <summary>
    ''' Despite the comments, VisualizzaPanel sets these on every visit to the panel, not only the
    ''' first, and nothing here clears them.
    ''' </summary>
    Private Panel1_SwVisualizzato_internal As Boolean = False  'Imposto il pannello a visualizzato solo al suo primo caricamento verificando il suo primo caricamento con la proprietà Panel_SwControlliCaricati 
    Private Panel2_SwVisualizzato_internal As Boolean = False  'Imposto il pannello a visualizzato solo al suo primo caricamento verificando il suo primo caricamento con la proprietà Panel_SwControlliCaricati 
    Private Panel3_SwVisualizzato_internal As Boolean = False  'Imposto il pannello a visualizzato solo al suo primo caricamento verificando il suo primo caricamento con la proprietà Panel_SwControlliCaricati 
    Private Panel4_SwVisualizzato_internal As Boolean = False  'Imposto il pannello a visualizzato solo al suo primo caricamento verificando il suo primo caricamento con la proprietà Panel_SwControlliCaricati 
    Private Panel5_SwVisualizzato_internal As Boolean = False  'Imposto il pannello a visualizzato solo al suo primo caricamento verificando il suo primo caricamento con la proprietà Panel_SwControlliCaricati 
    Private Panel6_SwVisualizzato_internal As Boolean = False  'Imposto il pannello a visualizzato solo al suo primo caricamento verificando il suo primo caricamento con la proprietà Panel_SwControlliCaricati 

#End Region

#Region "Proprietà Pubbliche dell'oggetto"
    ''' <summary>
    ''' Read-only, so only this class can change the error state the host reads at the end of the
    ''' procedure.
    ''' </summary>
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
#End Region

#Region "Gestione Switch tra i Paneli e i controlli non più visibili"
    'Gestione del click dei tasti AVANTI e INDIETRO del wizard
    Public Sub PremutoAvanti()
        ' Every forward move is gated by the check for the target step. When that check returns
        ' False the call does nothing and no event is raised.
        Select Case PanelCorrente_internal
            Case PanelVisualizzatoTemplateWizard.PANEL1_INTRODUZIONE
                ' After VisualizzaPanel the Avanti event is raised again with the same check
                ' ImpostaBottoni has just used, so the host can get the same Avanti event twice
                ' for one click and must accept repeats.
                If ControlloNullaOstaPerAvanzareAlPannello2() Then
                    'Controllo di validazione per il primo panel
                    VisualizzaPanel(PanelVisualizzatoTemplateWizard.PANEL2_PERCORSOFILE)

                    'Spengo o accendo il bottone Avanti se ci sono controlli in grado di fermare lo switch al secondo panel
                    If ControlloNullaOstaPerAvanzareAlPannello3() Then RaiseEvent AttivaBottoneAvanti() Else RaiseEvent DisattivaBottoneAvanti()
                End If

            Case PanelVisualizzatoTemplateWizard.PANEL2_PERCORSOFILE
                'Controllo di validazione per il secondo panel
                If ControlloNullaOstaPerAvanzareAlPannello3() Then
                    VisualizzaPanel(PanelVisualizzatoTemplateWizard.PANEL3_TIPOCARICAMENTO)

                    'Spengo o accendo il bottone Avanti se ci sono controlli in grado di fermare lo switch al terzo panel
                    If ControlloNullaOstaPerAvanzareAlPannello4() Then RaiseEvent AttivaBottoneAvanti() Else RaiseEvent DisattivaBottoneAvanti()
                End If

            Case PanelVisualizzatoTemplateWizard.PANEL3_TIPOCARICAMENTO
                'Controllo di validazione per il terzo panel
                If ControlloNullaOstaPerAvanzareAlPannello4() Then
                    VisualizzaPanel(PanelVisualizzatoTemplateWizard.PANEL4_RIEPILOGOPRIMADIESEGUI)

                    'Spengo o accendo il bottone Avanti se ci sono controlli in grado di fermare lo switch al terzo panel
                    If ControlloNullaOstaPerAvanzareAlPannello5() Then RaiseEvent AttivaBottoneAvanti() Else RaiseEvent DisattivaBottoneAvanti()
                End If

            Case PanelVisualizzatoTemplateWizard.PANEL4_RIEPILOGOPRIMADIESEGUI
                'Non avanza solo dopo aver premuto il tasto di esecuzione del comando nella progress bar (LA Conferma è fatta tramite 
                '   a tale tasto)

                'Controllo di validazione per il quarto panel
                If ControlloNullaOstaPerAvanzareAlPannello5() Then
                    VisualizzaPanel(PanelVisualizzatoTemplateWizard.PANEL5_PROGRESSBAR)

                    'Spengo o accendo il bottone Avanti se ci sono controlli in grado di fermare lo switch al terzo panel
                    If ControlloNullaOstaPerAvanzareAlPannello6() Then RaiseEvent AttivaBottoneAvanti() Else RaiseEvent DisattivaBottoneAvanti()
                End If

            ' No extra Avanti event follows here, because ImpostaBottoni always disables Avanti on
            ' the conclusion step.
            Case PanelVisualizzatoTemplateWizard.PANEL5_PROGRESSBAR
                'Controllo di validazione per il quinto panel
                If ControlloNullaOstaPerAvanzareAlPannello6() Then
                    VisualizzaPanel(PanelVisualizzatoTemplateWizard.PANEL6_CONCLUSIONE)
                End If

        End Select
    End Sub
    Public Sub PremutoIndietro()
        ' There is no case for the introduction, so Indietro there does nothing. ImpostaBottoni
        ' always disables that button on the first step.
        Select Case PanelCorrente_internal
            ' Going back to the introduction needs no extra event, since ImpostaBottoni disables
            ' Indietro on step one.
            Case PanelVisualizzatoTemplateWizard.PANEL2_PERCORSOFILE
                If ControlloNullaOstaPerArretrareAlPannello1() Then
                    VisualizzaPanel(PanelVisualizzatoTemplateWizard.PANEL1_INTRODUZIONE)
                End If

            Case PanelVisualizzatoTemplateWizard.PANEL3_TIPOCARICAMENTO
                If ControlloNullaOstaPerArretrareAlPannello2() Then
                    VisualizzaPanel(PanelVisualizzatoTemplateWizard.PANEL2_PERCORSOFILE)

                    'Attivo o disattivo il bottone Indietro a seconda di come sono messi i controlli nel primo panel
                    If ControlloNullaOstaPerArretrareAlPannello1() Then
                        RaiseEvent AttivaBottoneIndietro()
                    Else
                        RaiseEvent DisattivaBottoneIndietro()
                    End If
                End If

            Case PanelVisualizzatoTemplateWizard.PANEL4_RIEPILOGOPRIMADIESEGUI
                If ControlloNullaOstaPerArretrareAlPannello3() Then
                    VisualizzaPanel(PanelVisualizzatoTemplateWizard.PANEL3_TIPOCARICAMENTO)
                    'Attivo o disattivo il bottone Indietro a seconda di come sono messi i controlli nel primo panel
                    If ControlloNullaOstaPerArretrareAlPannello2() Then
                        RaiseEvent AttivaBottoneIndietro()
                    Else
                        RaiseEvent DisattivaBottoneIndietro()
                    End If
                End If

            Case PanelVisualizzatoTemplateWizard.PANEL5_PROGRESSBAR
                If ControlloNullaOstaPerArretrareAlPannello4() Then
                    VisualizzaPanel(PanelVisualizzatoTemplateWizard.PANEL4_RIEPILOGOPRIMADIESEGUI)
                    'Attivo o disattivo il bottone Indietro a seconda di come sono messi i controlli nel primo panel
                    If ControlloNullaOstaPerArretrareAlPannello3() Then
                        RaiseEvent AttivaBottoneIndietro()
                    Else
                        RaiseEvent DisattivaBottoneIndietro()
                    End If
                End If

            Case PanelVisualizzatoTemplateWizard.PANEL6_CONCLUSIONE
                If ControlloNullaOstaPerArretrareAlPannello5() Then
                    VisualizzaPanel(PanelVisualizzatoTemplateWizard.PANEL5_PROGRESSBAR)

                    'Attivo o disattivo il bottone Indietro a seconda di come sono messi i controlli nel primo panel
                    If ControlloNullaOstaPerArretrareAlPannello4() Then
                        RaiseEvent AttivaBottoneIndietro()
                    Else
                        RaiseEvent DisattivaBottoneIndietro()
                    End If
                End If

        End Select
    End Sub
    ''' <summary>
    ''' Hides all six panels before showing the requested one, so exactly one step is visible
    ''' afterwards whatever was shown before. The enum names differ from the panel names:
    ''' PANEL2_PERCORSOFILE shows Panel2_DatiVari and PANEL3_TIPOCARICAMENTO shows Panel3_DatiVari.
    ''' </summary>
    Private Sub VisualizzaPanel(ByVal PanelDaVisualizzare As PanelVisualizzatoTemplateWizard)
        'Questa cosa la facccio per ottimizzare la velocità di caricamento dei contenuti a seconda della tipologia di controllo che ho scelto
        '   Sempre da questa PREMESSA deduco che l'idea di mettere tutto il caricamento del contenuto di un secondo pannello nell'evento click di
        '   esclusione ed inclusione dei controlli non è una buona idea
        'Spengo tutto
        Panel1_Introduzione.Visible = False
        Panel2_DatiVari.Visible = False
        Panel3_DatiVari.Visible = False
        Panel4_RiepilogoPrimaDiEsegui.Visible = False
        Panel5_EsecuzioneComando.Visible = False
        Panel6_Conclusione.Visible = False

        Select Case PanelDaVisualizzare
            Case PanelVisualizzatoTemplateWizard.PANEL1_INTRODUZIONE
                Panel1_SwVisualizzato_internal = True
                Panel1_Introduzione.Visible = True
                Panel1_CaricaContenuto()

            Case PanelVisualizzatoTemplateWizard.PANEL2_PERCORSOFILE
                Panel2_SwVisualizzato_internal = True
                Panel2_DatiVari.Visible = True
                Panel2_CaricaContenuto()

            Case PanelVisualizzatoTemplateWizard.PANEL3_TIPOCARICAMENTO
                Panel3_SwVisualizzato_internal = True
                Panel3_DatiVari.Visible = True
                Panel3_CaricaContenuto()

            Case PanelVisualizzatoTemplateWizard.PANEL4_RIEPILOGOPRIMADIESEGUI
                Panel4_SwVisualizzato_internal = True
                Panel4_RiepilogoPrimaDiEsegui.Visible = True
                Panel4_CaricaContenuto()

            Case PanelVisualizzatoTemplateWizard.PANEL5_PROGRESSBAR
                Panel5_SwVisualizzato_internal = True
                Panel5_EsecuzioneComando.Visible = True
                Panel5_CaricaContenuto()

            Case PanelVisualizzatoTemplateWizard.PANEL6_CONCLUSIONE
                Panel6_SwVisualizzato_internal = True
                Panel6_Conclusione.Visible = True
                Panel6_CaricaContenuto()

        End Select
        ' The current step must be stored before ImpostaBottoni runs, because ImpostaBottoni picks
        ' its button rules from PanelCorrente_internal. Swapping these two lines would set the
        ' buttons for the step just left.
        PanelCorrente_internal = PanelDaVisualizzare
        ' Every panel change ends here, so the host gets a fresh Indietro, Avanti and Esegui state
        ' after each move, including the first one made by CaricaDati.
        ImpostaBottoni()
    End Sub
#End Region

#Region "Gestione del Primo Focus - Funzioni che verranno utilizzate da inserire nel gestionale nella logica di gestione del cambio del contenuto di panel senza ricaricare il controllo (Pannello_XContenuto)"
    ''' <summary>
    ''' Sets the first-focus flag of all six panels again, so the next CaricaContenuto of each panel
    ''' treats it as a first focus. This is for when the host changes panel content without
    ''' reloading the control.
    ''' </summary>
    Public Sub AttivaPrimoFocus()
        Panel1_SwPrimoFocusDaSettare_internal = True
        Panel2_SwPrimoFocusDaSettare_internal = True
        Panel3_SwPrimoFocusDaSettare_internal = True
        Panel4_SwPrimoFocusDaSettare_internal = True
        Panel5_SwPrimoFocusDaSettare_internal = True
        Panel6_SwPrimoFocusDaSettare_internal = True
    End Sub
    Public Sub AnnullaPrimoFocus()
        Panel1_SwPrimoFocusDaSettare_internal = False
        Panel2_SwPrimoFocusDaSettare_internal = False
        Panel3_SwPrimoFocusDaSettare_internal = False
        Panel4_SwPrimoFocusDaSettare_internal = False
        Panel5_SwPrimoFocusDaSettare_internal = False
        Panel6_SwPrimoFocusDaSettare_internal = False
    End Sub
    ''' <summary>
    ''' Runs on every visit to panel 1, not just the first. SwControlliCaricati stays True after the
    ''' first visit, and the first-focus flag is cleared on each call.
    ''' </summary>
    Public Sub Panel1_CaricaContenuto()
        If Not Panel1_SwControlliCaricati_internal Then Panel1_SwControlliCaricati_internal = True
        If Panel1_SwPrimoFocusDaSettare_internal Then Panel1_SwPrimoFocusDaSettare_internal = False  'Una volta settato il primo focus lo nego
    End Sub
    Public Sub Panel2_CaricaContenuto()
        If Not Panel2_SwControlliCaricati_internal Then Panel2_SwControlliCaricati_internal = True
        If Panel2_SwPrimoFocusDaSettare_internal Then Panel2_SwPrimoFocusDaSettare_internal = False  'Una volta settato il primo focus lo nego

    End Sub
    Public Sub Panel3_CaricaContenuto()
        If Not Panel3_SwControlliCaricati_internal Then Panel3_SwControlliCaricati_internal = True
        If Panel3_SwPrimoFocusDaSettare_internal Then Panel3_SwPrimoFocusDaSettare_internal = False  'Una volta settato il primo focus lo nego

    End Sub
    Public Sub Panel4_CaricaContenuto()
        If Not Panel4_SwControlliCaricati_internal Then Panel4_SwControlliCaricati_internal = True
        If Panel4_SwPrimoFocusDaSettare_internal Then Panel4_SwPrimoFocusDaSettare_internal = False  'Una volta settato il primo focus lo nego
    End Sub
    Public Sub Panel5_CaricaContenuto()
        If Not Panel5_SwControlliCaricati_internal Then Panel5_SwControlliCaricati_internal = True
        If Panel5_SwPrimoFocusDaSettare_internal Then Panel5_SwPrimoFocusDaSettare_internal = False  'Una volta settato il primo focus lo nego
    End Sub
    Public Sub Panel6_CaricaContenuto()
        If Not Panel6_SwControlliCaricati_internal Then Panel6_SwControlliCaricati_internal = True
        If Panel6_SwPrimoFocusDaSettare_internal Then Panel6_SwPrimoFocusDaSettare_internal = False  'Una volta settato il primo focus lo nego
    End Sub
#End Region

#Region "Impostazione dei parametri del WIZARD"
    ''' <summary>
    ''' Raises one event each for Indietro and Avanti on every step, except Avanti on the
    ''' introduction when its check fails, then always one for Esegui.
    ''' </summary>
    Private Sub ImpostaBottoni()
        Select Case PanelCorrente_internal
            ' On the introduction Avanti is only ever enabled, never disabled, so if the host
            ' disabled it earlier it stays disabled whenever this check returns False.
            Case PanelVisualizzatoTemplateWizard.PANEL1_INTRODUZIONE
                'Non ci si deve poter spostare al panel precedente al primo
                RaiseEvent DisattivaBottoneIndietro()

                'Se finalmente ci sono i controlli giusti attivo anche il bottone avanti
                If ControlloNullaOstaPerAvanzareAlPannello2() Then RaiseEvent AttivaBottoneAvanti()

            Case PanelVisualizzatoTemplateWizard.PANEL2_PERCORSOFILE
                'Attivo o disattivo il bottone Indietro a seconda di come sono messi i controlli nel primo panel
                If ControlloNullaOstaPerArretrareAlPannello1() Then RaiseEvent AttivaBottoneIndietro() Else RaiseEvent DisattivaBottoneIndietro()

                'Attivo o disattivo il bottone Avanti a seconda di come sono messi i controlli nel primo panel
                If ControlloNullaOstaPerAvanzareAlPannello3() Then RaiseEvent AttivaBottoneAvanti() Else RaiseEvent DisattivaBottoneAvanti()

            Case PanelVisualizzatoTemplateWizard.PANEL3_TIPOCARICAMENTO
                'Attivo o disattivo il bottone Indietro a seconda di come sono messi i controlli nel primo panel
                If ControlloNullaOstaPerArretrareAlPannello2() Then RaiseEvent AttivaBottoneIndietro() Else RaiseEvent DisattivaBottoneIndietro()

                'Attivo o disattivo il bottone Avanti a seconda di come sono messi i controlli nel primo panel
                If ControlloNullaOstaPerAvanzareAlPannello4() Then RaiseEvent AttivaBottoneAvanti() Else RaiseEvent DisattivaBottoneAvanti()

            Case PanelVisualizzatoTemplateWizard.PANEL4_RIEPILOGOPRIMADIESEGUI
                'Attivo o disattivo il bottone Indietro a seconda di come sono messi i controlli nel primo panel
                If ControlloNullaOstaPerArretrareAlPannello3() Then RaiseEvent AttivaBottoneIndietro() Else RaiseEvent DisattivaBottoneIndietro()

                'Attivo o disattivo il bottone Avanti a seconda di come sono messi i controlli nel primo panel
                If ControlloNullaOstaPerAvanzareAlPannello5() Then RaiseEvent AttivaBottoneAvanti() Else RaiseEvent DisattivaBottoneAvanti()

            Case PanelVisualizzatoTemplateWizard.PANEL5_PROGRESSBAR
                'Attivo o disattivo il bottone Indietro a seconda di come sono messi i controlli nel primo panel
                If ControlloNullaOstaPerArretrareAlPannello4() Then RaiseEvent AttivaBottoneIndietro() Else RaiseEvent DisattivaBottoneIndietro()

                'Attivo o disattivo il bottone Avanti a seconda di come sono messi i controlli nel primo panel
                If ControlloNullaOstaPerAvanzareAlPannello6() Then RaiseEvent AttivaBottoneAvanti() Else RaiseEvent DisattivaBottoneAvanti()

            ' On the last step Avanti is always disabled; only Indietro and Esegui depend on
            ' checks.
            Case PanelVisualizzatoTemplateWizard.PANEL6_CONCLUSIONE
                'Attivo o disattivo il bottone Indietro a seconda di come sono messi i controlli nel primo panel
                If ControlloNullaOstaPerArretrareAlPannello5() Then RaiseEvent AttivaBottoneIndietro() Else RaiseEvent DisattivaBottoneIndietro()

                'Disattivo il bottone Avanti perchè siamo sull'ultimo pannello
                RaiseEvent DisattivaBottoneAvanti()
        End Select

        'Attivo o disattivo il bottone Esegui se ci sono tutti i controlli giusti e tutti i dati giusti
        If ControlloNullaOstaPerEsecuzioneWizard() Then RaiseEvent AttivaBottoneEsegui() Else RaiseEvent DisattivaBottoneEsegui()
    End Sub

#Region "Controllo se è possibile avanzare/arretrare a seconda dei dati messi nei controlli e nei vari panel concatenati"
    ''' <summary>
    ''' These checks are the points where the template is filled in. Each returns True here, so
    ''' every step can be left in both directions. PremutoAvanti, PremutoIndietro and ImpostaBottoni
    ''' all call them, so changing one changes both navigation and button events. They run on every
    ''' panel change, sometimes twice for one click.
    ''' </summary>
    Public Function ControlloNullaOstaPerArretrareAlPannello1() As Boolean
        Return True
    End Function
    Public Function ControlloNullaOstaPerAvanzareAlPannello2() As Boolean
        Return True
    End Function
    Public Function ControlloNullaOstaPerArretrareAlPannello2() As Boolean
        Return True
    End Function
    Public Function ControlloNullaOstaPerAvanzareAlPannello3() As Boolean
        Return True
    End Function
    Public Function ControlloNullaOstaPerArretrareAlPannello3() As Boolean
        Return True
    End Function
    Public Function ControlloNullaOstaPerAvanzareAlPannello4() As Boolean
        Return True
    End Function


    Public Function ControlloNullaOstaPerArretrareAlPannello4() As Boolean
        Return True
    End Function
    Public Function ControlloNullaOstaPerAvanzareAlPannello5() As Boolean
        Return True
    End Function
    Public Function ControlloNullaOstaPerArretrareAlPannello5() As Boolean
        Return True
    End Function

    Public Function ControlloNullaOstaPerAvanzareAlPannello6() As Boolean
        Return True
    End Function
    Public Function ControlloNullaOstaPerArretrareAlPannello6() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Esegui depends only on the forward checks into steps 2 to 6, and the backward checks play no
    ''' part. And does not short-circuit, so all five checks run even after one returns False.
    ''' </summary>
    Public Function ControlloNullaOstaPerEsecuzioneWizard() As Boolean
        ' Assigning to the function name sets the return value, which stays False unless all five
        ' checks pass.
        ControlloNullaOstaPerEsecuzioneWizard = False

        'Significa che tutti i pannelli sono corretti quindi do il consenso ad eseguire l'importazione degli articoli
        If ControlloNullaOstaPerAvanzareAlPannello2() And ControlloNullaOstaPerAvanzareAlPannello3() And ControlloNullaOstaPerAvanzareAlPannello4() And ControlloNullaOstaPerAvanzareAlPannello5() And ControlloNullaOstaPerAvanzareAlPannello6() Then
            ControlloNullaOstaPerEsecuzioneWizard = True
        End If
    End Function
#End Region
#End Region
End Class
