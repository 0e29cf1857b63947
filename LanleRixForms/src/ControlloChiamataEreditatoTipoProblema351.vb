' Shows and edits the problem section of a call: a three-level problem-type selector, the control
' for the call's object, the opening date and operator, and the title and notes boxes. CaricaDati
' stores the call's identifiers and status, loads both child controls, fills the fields, then
' renders. Rendering does the child work only when the control is visible, initialized and marked
' for update, and then makes the fields read-only or editable according to the call status. While
' the loading flag is set, changes are not passed on; otherwise every user edit raises the base
' change event. A problem-type change also reloads the object list.
Imports System.ComponentModel
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliStampa
Public Class ControlloChiamataEreditatoTipoProblema351

    'IMPOSTAZIONE CONTROLLO *************************************************************************
#Region "Impostazione Controllo"

    'CARICAMENTO DATI CONTROLLO ****************************************************** 
    Public Overloads Sub CaricaDati(ByVal NomeServer As String, ByVal NomeDatabase As String, _
                                    ByVal ConnectionTimeOut As Int16, ByVal SIDOrganizzazione As System.Guid, _
                                    ByVal SIDTipoChiamata As System.Guid, ByVal AnnoRiferimento As Int16, ByVal NumeroChiamata As Int32, _
                                    ByVal StatusChiamata As StatusChiamata, _
                                    ByVal DataApertura As DateTime, ByVal LoginOperatoreApertura As String, ByVal TipoOggettoChiamata As TipoOggettoChiamata, ByVal SIDOggetto As System.Guid, _
                                    ByVal SIDTipoProblema1 As System.Guid, ByVal SIDTipoProblema2 As System.Guid, ByVal SIDTipoProblema3 As System.Guid, _
                                    ByVal TitoloProblema As String, ByVal NoteProblema As String)

        Me.SwControlloInCaricamento_inherited = True

        'Inizializzazione controllo
        Call Me.InizializzaControllo(NomeServer, NomeDatabase, ConnectionTimeOut)
        ' The setter also marks ControlloOggettoChiamata. This makes the RenderizzaControllo call
        ' at the end run the child renders and the status-based configuration.
        Me.SwControlloDaAggiornare = True
        Me.SIDOrganizzazione_inherited = SIDOrganizzazione
        Me.SIDTipoChiamata_inherited = SIDTipoChiamata
        Me.AnnoRiferimento_inherited = AnnoRiferimento
        Me.NumeroChiamata_inherited = NumeroChiamata
        ' StatusChiamata_inherited is what ConfiguraControlloSelezioneTipoProblema and
        ' ConfiguraTextBox test. It must be set before rendering.
        Me.StatusChiamata_inherited = StatusChiamata

        'Impostazione parametri indipendenti
        Call Me.ControlloOggettoChiamata.CaricaDati(NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, StatusChiamata, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, TipoOggettoChiamata, SIDOggetto)
        ' The ENABLED passed here is only provisional. The render that follows replaces it through
        ' ConfiguraControlloSelezioneTipoProblema.
        Call Me.ControlloSelezioneTipoProblema.CaricaDatiConTipoChiamata(TipoConfigurazioneControllo.ENABLED, True, True, True, False, NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDTipoChiamata, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3)

        ' Uses the format string held by the base class, so the date's appearance is set there and
        ' not in this control.
        Me.LabelDataApertura.Text = Format(DataApertura, MyBase.FormatoDataOraLunga_inherited)
        Me.LabelLoginOperatoreApertura.Text = LoginOperatoreApertura
        Me.TextBoxTitoloProblema.Text = TitoloProblema
        Me.TextBoxNoteProblema.Text = NoteProblema

        'Renderizzazione dei dati
        Call Me.RenderizzaControllo()

        Me.SwControlloInCaricamento_inherited = False

    End Sub

#End Region

    'RENDER *************************************************************************
#Region "Render del controllo"

    ''' <summary>
    ''' Rendering is gated in steps: base render, visibility, initialization, then the
    ''' pending-update flag. Calling it again with no new data does nothing visible beyond the base
    ''' render.
    ''' </summary>
    Public Overrides Sub RenderizzaControllo()

        MyBase.RenderizzaControllo()

        ' When hidden, nothing is consumed. SwControlloDaAggiornare stays True, so the pending
        ' work runs on a later call once the control is visible.
        If Me.SwControlloVisibile Then

            Me.SwControlloInCaricamento_inherited = True

            ' An uninitialized control only shows the warning label. The update flag is left set
            ' for a later render.
            If Me.SwControlloInizializzato_inherited = False Then

                Me.LabelControlloNonInizializzato.Visible = True

            Else

                Me.LabelControlloNonInizializzato.Visible = False

                'Operazioni solo se i dati sono stati aggiornati
                If Me.SwControlloDaAggiornare = True Then

                    ' Shows a message box on every real render, but only when the base debug
                    ' switch is on.
                    If Me.SwDebug_inherited Then MsgBox("Render! " & Me.Name)

                    ' Children render first. The flag is then cleared so later calls skip this
                    ' block until SwControlloDaAggiornare is set again. Configuration comes last
                    ' so the status-based setting wins over whatever the children set.
                    Me.ControlloSelezioneTipoProblema.Renderizza()
                    Me.ControlloOggettoChiamata.RenderizzaControllo()
                    Me.SwControlloDaAggiornare = False

                    'Configurazione del controllo di selezione del tipo di problema (configurazione parziale)
                    Call Me.ConfiguraControlloSelezioneTipoProblema()

                    'Configurazione delle textBox
                    Call Me.ConfiguraTextBox()

                End If

            End If

            Me.SwControlloInCaricamento_inherited = False

        End If

    End Sub

#End Region

    'PROPERTIES *************************************************************************
#Region "Properties"

    'SwControlloVisibile (proprietà nascosta)
    'Propaga la visibilità al controllo dell'oggetto della chiamata
    Public Overrides Property SwControlloVisibile() As Boolean
        Get
            ' Visibility is stored in the base. The setter mirrors it to the object control so
            ' that control's own render gating follows this one.
            Return MyBase.SwControlloVisibile
        End Get
        Set(ByVal value As Boolean)

            MyBase.SwControlloVisibile = value
            Me.ControlloOggettoChiamata.SwControlloVisibile = value

        End Set
    End Property

    'SwControlloDaAggiornare (proprietà nascosta)
    'Indica ai controlli contenuti se devono aggiornarsi...
    Public Overrides Property SwControlloDaAggiornare() As Boolean
        Get
            Return MyBase.SwControlloDaAggiornare
        End Get
        Set(ByVal value As Boolean)
            ' Kept in step with the object control, so a single assignment schedules an update for
            ' both.
            MyBase.SwControlloDaAggiornare = value
            Me.ControlloOggettoChiamata.SwControlloDaAggiornare = value
        End Set
    End Property

#End Region

    'CONFIGURAZIONE COMBO E CONTROLLI IN BASE ALLO STATUS CHIAMATA *************************************************************************
#Region "Configurazione in base allo status chiamata"

    ''' <summary>
    ''' Statuses APERTA, APERTA_ASSEGNATA, INDEFINITO, CHIUSA, ANNULLATA and APERTA_SOSPESA all give
    ''' READ_ONLY. Only a status named in none of the cases reaches Case Else and gives ENABLED.
    ''' </summary>
    Private Sub ConfiguraControlloSelezioneTipoProblema()

        ' Example: CHIUSA matches the second case and the selector becomes READ_ONLY. A status
        ' value not listed in any case falls to Case Else and becomes ENABLED.
        Select Case Me.StatusChiamata_inherited

            Case Is = StatusChiamata.APERTA, StatusChiamata.APERTA_ASSEGNATA, StatusChiamata.INDEFINITO, StatusChiamata.INDEFINITO, StatusChiamata.INDEFINITO
                Me.ControlloSelezioneTipoProblema.TipoConfigurazione = TipoConfigurazioneControllo.[READ_ONLY]

            Case Is = StatusChiamata.CHIUSA, StatusChiamata.ANNULLATA, StatusChiamata.APERTA_SOSPESA
                Me.ControlloSelezioneTipoProblema.TipoConfigurazione = TipoConfigurazioneControllo.[READ_ONLY]

            Case Is = StatusChiamata.INDEFINITO, StatusChiamata.INDEFINITO, StatusChiamata.INDEFINITO, StatusChiamata.INDEFINITO, StatusChiamata.INDEFINITO
                Me.ControlloSelezioneTipoProblema.TipoConfigurazione = TipoConfigurazioneControllo.[READ_ONLY]

            Case Else
                Me.ControlloSelezioneTipoProblema.TipoConfigurazione = TipoConfigurazioneControllo.[ENABLED]

        End Select

    End Sub

    ''' <summary>
    ''' Follows the same status mapping as the selector, so the title and notes are editable exactly
    ''' when the selector is ENABLED.
    ''' </summary>
    Private Sub ConfiguraTextBox()

        Select Case Me.StatusChiamata_inherited

            Case Is = StatusChiamata.APERTA, StatusChiamata.APERTA_ASSEGNATA, StatusChiamata.INDEFINITO, StatusChiamata.INDEFINITO, StatusChiamata.INDEFINITO
                Me.TextBoxTitoloProblema.ReadOnly = True
                Me.TextBoxNoteProblema.ReadOnly = True

            Case Is = StatusChiamata.CHIUSA, StatusChiamata.ANNULLATA, StatusChiamata.APERTA_SOSPESA
                Me.TextBoxTitoloProblema.ReadOnly = True
                Me.TextBoxNoteProblema.ReadOnly = True

            Case Is = StatusChiamata.INDEFINITO, StatusChiamata.INDEFINITO, StatusChiamata.INDEFINITO, StatusChiamata.INDEFINITO, StatusChiamata.INDEFINITO
                Me.TextBoxTitoloProblema.ReadOnly = True
                Me.TextBoxNoteProblema.ReadOnly = True

            Case Else
                Me.TextBoxTitoloProblema.ReadOnly = False
                Me.TextBoxNoteProblema.ReadOnly = False

        End Select

    End Sub

#End Region

    'EVENTI CONTROLLO *************************************************************************
#Region "Eventi controllo"

    'GESTIONE EVENTI LOAD  ******************************************************************************************************
#Region "Gestione evento Load del controllo"

    ''' <summary>
    ''' Runs on Load: labels first get their localized text, then transparent backgrounds, then a
    ''' fixed tab order.
    ''' </summary>
    Private Sub ControlloChiamataEreditatoTipoProblema350_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The counter gives a tab order of selector 0, object control 1, title 2 and notes 3.
        ' Inserting a control means bumping the counter at the right point.
        Dim ContatoreTabIndex As Int32 = 0

        'Globalizzazione dei controlli all'interno del controllo..
        Call Me.GlobalizzaControlli()

        '******************************************************************
        'Sistemazione grafica dei controlli all'interno del controllo
        Me.LabelDescrizioneDataApertura.BackColor = Color.Transparent
        Me.LabelDescrizioneOggetto.BackColor = Color.Transparent
        Me.LabelDescrizioneTipoProblema.BackColor = Color.Transparent
        Me.LabelDescrizioneTitoloProblema.BackColor = Color.Transparent
        Me.LabelDescrizioneNoteProblema.BackColor = Color.Transparent

        '******************************************************************
        'Impostazione tab index
        ContatoreTabIndex = 0

        'Impostazione tab index controlli
        Me.ControlloSelezioneTipoProblema.TabIndex = ContatoreTabIndex
        ContatoreTabIndex += 1

        'Impostazione tab index controlli
        Me.ControlloOggettoChiamata.TabIndex = ContatoreTabIndex
        ContatoreTabIndex += 1

        Me.TextBoxTitoloProblema.TabIndex = ContatoreTabIndex
        ContatoreTabIndex += 1

        Me.TextBoxNoteProblema.TabIndex = ContatoreTabIndex

    End Sub

#End Region

    'FUNZIONE GLOBALIZZAZIONE DEL COMPONENTE *************************************************************************
#Region "Funzione globalizzazione controlli"

    Sub GlobalizzaControlli()

        'ATTENZIONE: è necessario modificare il valore all'interno delle risorse!!
        'Non il valore dei controlli!

        Me.LabelDescrizioneDataApertura.Text = My.Resources.Data_apertura
        ' These resource lookups go through My.Resources, which resolves them against the current
        ' UI culture.
        Me.LabelDescrizioneTipoProblema.Text = My.Resources.Tipo_di_problema
        Me.LabelDescrizioneOggetto.Text = My.Resources.Oggetto
        Me.LabelDescrizioneTitoloProblema.Text = My.Resources.Titolo
        Me.LabelDescrizioneNoteProblema.Text = My.Resources.Note

    End Sub

#End Region

    'RITORNO VALORI *****************************************************************************************************
#Region "Ritorno valori"

    ''' <summary>
    ''' Every property below reads live from the child controls or text boxes, with nothing cached.
    ''' The values reflect the user's current choices, not the ones passed to CaricaDati.
    ''' </summary>
    Public ReadOnly Property TipoOggettoSelezionato() As LanleRix.StoredProcedures.TipoOggettoChiamata
        Get
            Return Me.ControlloOggettoChiamata.TipoOggettoSelezionato
        End Get
    End Property

    Public ReadOnly Property SIDOggettoSelezionato() As System.Guid
        Get
            Return Me.ControlloOggettoChiamata.SIDOggettoSelezionato
        End Get
    End Property

    Public ReadOnly Property SIDTipoProblema1Selezionato() As System.Guid
        Get
            Return Me.ControlloSelezioneTipoProblema.SIDTipoProblema1Selezionato
        End Get
    End Property

    Public ReadOnly Property SIDTipoProblema2Selezionato() As System.Guid
        Get
            Return Me.ControlloSelezioneTipoProblema.SIDTipoProblema2Selezionato
        End Get
    End Property

    Public ReadOnly Property SIDTipoProblema3Selezionato() As System.Guid
        Get
            Return Me.ControlloSelezioneTipoProblema.SIDTipoProblema3Selezionato
        End Get
    End Property

    ''' <summary>
    ''' Returns the box's current text, as edited by the user.
    ''' </summary>
    Public ReadOnly Property TitoloProblema() As String
        Get
            Return Me.TextBoxTitoloProblema.Text
        End Get
    End Property

    Public ReadOnly Property NoteProblema() As String
        Get
            Return Me.TextBoxNoteProblema.Text
        End Get
    End Property

#End Region

    'EVENTI SUL CONTROLLO PER LA GESTIONE DELL'ANAGRAFICA *************************************************************************
#Region "Eventi generati dal controllo"

    Private Sub ControlloSelezioneTipoProblema_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ControlloSelezioneTipoProblema.Load

    End Sub

    ''' <summary>
    ''' Fires when the problem-type selector reports a change. During CaricaDati the loading flag
    ''' suppresses it.
    ''' </summary>
    Private Sub ControlloSelezioneTipoProblema_ValoriModificati() Handles ControlloSelezioneTipoProblema.ValoriModificati

        ' Order matters. The base first raises its problem-type event with the three selected
        ' SIDs. The object control then reloads its list for those SIDs, read again through this
        ' control's properties. Only after that is the generic change event raised, so listeners
        ' see an updated object list.
        If Me.SwControlloInCaricamento_inherited = False Then

            'Lancia il render del controllo che contiene l'oggetto della chiamata
            MyBase.EseguiEventoClasseBaseCambiaTipoProblema(Me.ControlloSelezioneTipoProblema.SIDTipoProblema1Selezionato, Me.ControlloSelezioneTipoProblema.SIDTipoProblema2Selezionato, Me.ControlloSelezioneTipoProblema.SIDTipoProblema3Selezionato)

            'Render selezione della lista degli oggetti
            Me.ControlloOggettoChiamata.CaricaDatiTipoProblemaModificato(Me.SIDTipoProblema1Selezionato, Me.SIDTipoProblema2Selezionato, Me.SIDTipoProblema3Selezionato)

            'Propaga l'evento che indica che i valori sul controllo sono stati modificati.
            MyBase.EseguiEventoClasseBaseValoriModificati()

        End If

    End Sub

    ''' <summary>
    ''' Assigning the text in CaricaDati fires this too. The loading flag is True then, so only user
    ''' typing raises the change event.
    ''' </summary>
    Private Sub TextBoxTitoloProblema_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxTitoloProblema.TextChanged
        If Me.SwControlloInCaricamento_inherited = False Then

            'Propaga l'evento che indica che i valori sul controllo sono stati modificati.
            MyBase.EseguiEventoClasseBaseValoriModificati()

        End If
    End Sub

    ''' <summary>
    ''' Same guard as the title box: programmatic fills during loading are not reported as changes.
    ''' </summary>
    Private Sub TextBoxNoteProblema_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxNoteProblema.TextChanged
        If Me.SwControlloInCaricamento_inherited = False Then

            'Propaga l'evento che indica che i valori sul controllo sono stati modificati.
            MyBase.EseguiEventoClasseBaseValoriModificati()

        End If
    End Sub

    Private Sub ControlloOggettoChiamata_Load(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Object changes only raise the generic change event. Unlike a problem-type change, they
    ''' reload nothing.
    ''' </summary>
    Private Sub ControlloOggettoChiamata_ValoriModificati() Handles ControlloOggettoChiamata.ValoriModificati

        If Me.SwControlloInCaricamento_inherited = False Then
            'Propaga l'evento che indica che i valori sul controllo sono stati modificati.
            MyBase.EseguiEventoClasseBaseValoriModificati()
        End If

    End Sub

#End Region

#End Region

End Class
