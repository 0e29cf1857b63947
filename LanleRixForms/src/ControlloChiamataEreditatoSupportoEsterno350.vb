' Hosts a call-form section where the user either records an activity due date without an external
' support supplier, or picks a supplier, contract, priority and coverage plus an external ticket
' code. CaricaDati stores the call identity and problem types, reads the supplier/contract
' authorization flags for those problem types, loads the embedded selector and picks the starting
' radio button, then renders. RenderizzaControllo enables the radio buttons by authorization,
' shows the fields for the checked option, and then disables input according to the call status.
' The public read-only properties return the chosen values only when the matching radio button is
' both enabled and checked, and return GUID_NULLO or DATA_DUMMY otherwise. The inherited
' SwControlloInCaricamento_inherited flag keeps change handlers from raising the modification
' event while the code itself is changing controls.
Imports System.ComponentModel
Imports LanleRix.StoredProcedures
Imports LanleRix.ImageControls

'ATTENZIONE: Occhio a quando viene fatto il trasferimento del ticket da una organizzazione all'altra perch con i contratti potrebbe creare qualche casino !!!

Public Class ControlloChiamataEreditatoSupportoEsterno350

    Inherits LanleRix.Forms._ControlloChiamataGenerico

#Region "Proprietà e metodi inseriti"

    ''' <summary>
    ''' Object and problem-type identifiers of the current call, stored by CaricaDati and
    ''' CaricaDatiTipoProblemaModificato.
    ''' </summary>
    Private Property SIDOggetto As Guid = GUID_NULLO

    Private Property TipoOggetto As TipoOggettoChiamata

    Private Property SIDTipoProblema1 As Guid = GUID_NULLO

    Private Property SIDTipoProblema2 As Guid = GUID_NULLO

    Private Property SIDTipoProblema3 As Guid = GUID_NULLO

    ''' <summary>
    ''' The authorization flags keep their False defaults until
    ''' LeggiAutorizzazioniFornitoreEContrattoTipoProblema350 receives them as arguments, which
    ''' happens only in CaricaDati and CaricaDatiTipoProblemaModificato.
    ''' CheckVisualizzazioneControllo reads the first two to decide which radio button can be
    ''' enabled.
    ''' </summary>
    Private Property SwAutorizzazionePerUtilizzoSenzaFornitoreEContratto As Boolean = False

    Private Property SwAutorizzazionePerUtilizzoConFornitoreEContratto As Boolean = False

    Private Property SwAutorizzazionePerFornitoreEContrattoPredefinitiSuOggetto As Boolean = False

    Private Property SIDFornitoreSupportoPredefinitoSuOggetto As Guid = GUID_NULLO

    Private Property SIDContrattoPredefinitoSuOggetto As Guid = GUID_NULLO

    Private Property SIDPrioritàPredefinitoSuOggetto As Guid = GUID_NULLO

    Private Property SIDCoperturaPredefinitoSuOggetto As Guid = GUID_NULLO

    Private Property SwStoppaMessaggiDiAvvisoOggettoNonPiùAutorizzatoPerNuovoTipoDiProblema As Boolean = False

    Private Property SwStoppaMessaggiDiErroreSuccessivi As Boolean = True

#End Region

    ''' <summary>
    ''' Must be called before the control can show data. The date and external code are written into
    ''' their controls before the first render, and MyBase.SwControlloDaAggiornare is set to True so
    ''' that RenderizzaControllo does the full configuration rather than skipping it.
    ''' </summary>
    Public Sub CaricaDati(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short,
                          ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer,
                          ByVal StatusChiamata As StatusChiamata, ByVal TipoOggetto As TipoOggettoChiamata, ByVal SIDOggetto As Guid,
                          ByVal SIDTipoProblema1 As Guid, ByVal SIDTipoProblema2 As Guid, ByVal SIDTipoProblema3 As Guid,
                          ByVal SIDFornitoreSupporto As Guid, ByVal DataScadenzaAttività As Date, ByVal CodiceChiamataEstena As String)

        Me.InizializzaControllo(NomeServer, NomeDatabase, ConnectionTimeOut)

        MyBase.SwControlloDaAggiornare = True

        'Utilizzati per le statistiche

        MyBase.SIDOrganizzazione_inherited = SIDOrganizzazione
        MyBase.SIDTipoChiamata_inherited = SIDTipoChiamata
        MyBase.AnnoRiferimento_inherited = AnnoRiferimento
        MyBase.NumeroChiamata_inherited = NumeroChiamata

        MyBase.StatusChiamata_inherited = StatusChiamata

        Me.TipoOggetto = TipoOggetto
        Me.SIDOggetto = SIDOggetto

        Me.SIDTipoProblema1 = SIDTipoProblema1
        Me.SIDTipoProblema2 = SIDTipoProblema2
        Me.SIDTipoProblema3 = SIDTipoProblema3

        Me.ControlloCalendarioDataScadenzaAttività.SetValue(DateTimePickerFormat.Custom, Me.FormatoDataBreve_inherited, String.Empty, DataScadenzaAttività)

        Me.TextBoxCodiceChiamataEsterna.Text = CodiceChiamataEstena

        ' Runs after the problem-type fields are set because it receives them together with the
        ' authorization flags that CheckVisualizzazioneControllo later reads.
        MyBase.ModuliComuni_inherited.LeggiAutorizzazioniFornitoreEContrattoTipoProblema350(MyBase.NomeServer_inherited, MyBase.NomeDatabase_inherited, MyBase.ConnectionTimeOut_inherited, MyBase.SIDOrganizzazione_inherited, Me.SIDTipoProblema1, Me.SIDTipoProblema2, Me.SIDTipoProblema3,
                                                                                  Me.SwAutorizzazionePerUtilizzoSenzaFornitoreEContratto, Me.SwAutorizzazionePerUtilizzoConFornitoreEContratto, Me.SwAutorizzazionePerFornitoreEContrattoPredefinitiSuOggetto)

        Me.ControlloSelezioneSupportoEsterno.CaricaDatiConChiamata(TipoConfigurazioneControllo.ENABLED, True, True, True, False, NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata)

        ' A null supplier starts the call on the no-supplier option, and any other supplier starts
        ' it on the supplier option. CheckVisualizzazioneControllo can still uncheck either option
        ' later if the authorization for that option is missing.
        If SIDFornitoreSupporto = GUID_NULLO Then
            Me.RadioButtonNonUsareUnFornitoreDiSupporto.Checked = True
        Else
            Me.RadioButtonUsaUnFornitoreDiSupporto.Checked = True
        End If

        Me.RenderizzaControllo()

        Me.SwStoppaMessaggiDiAvvisoOggettoNonPiùAutorizzatoPerNuovoTipoDiProblema = False

    End Sub


    ''' <summary>
    ''' The base class is called first. When the control is not initialized, only the warning label
    ''' is shown. Otherwise the new problem types reach the embedded selector, the control is marked
    ''' for refresh and the authorizations are read again. The method does not render, so the new
    ''' flags take effect on the next RenderizzaControllo.
    ''' </summary>
    Public Overrides Sub CaricaDatiTipoProblemaModificato(ByVal SIDTipoProblema1 As Guid, ByVal SIDTipoProblema2 As Guid, ByVal SIDTipoProblema3 As Guid)

        MyBase.CaricaDatiTipoProblemaModificato(SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3)

        If MyBase.SwControlloInizializzato_inherited = False Then

            Me.LabelControlloNonInizializzato.Visible = True

        Else

            Me.SIDTipoProblema1 = SIDTipoProblema1
            Me.SIDTipoProblema2 = SIDTipoProblema2
            Me.SIDTipoProblema3 = SIDTipoProblema3

            Me.ControlloSelezioneSupportoEsterno.ModificaTipoProblemaInChiamataCorrente(SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3)

            MyBase.SwControlloDaAggiornare = True

            MyBase.ModuliComuni_inherited.LeggiAutorizzazioniFornitoreEContrattoTipoProblema350(MyBase.NomeServer_inherited, MyBase.NomeDatabase_inherited, MyBase.ConnectionTimeOut_inherited, MyBase.SIDOrganizzazione_inherited, Me.SIDTipoProblema1, Me.SIDTipoProblema2, Me.SIDTipoProblema3,
                                                                                          Me.SwAutorizzazionePerUtilizzoSenzaFornitoreEContratto, Me.SwAutorizzazionePerUtilizzoConFornitoreEContratto, Me.SwAutorizzazionePerFornitoreEContrattoPredefinitiSuOggetto)

        End If

    End Sub


    ''' <summary>
    ''' Applies localized texts and a fixed tab order, with the radio buttons first, then the date,
    ''' the external code and the supplier selector.
    ''' </summary>
    Private Sub ControlloContratto350_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim TabIndex As Integer = 0

        GlobalizzaControlli()

        Me.LabelDescrizioneScadenzaAttività.BackColor = Color.Transparent
        Me.LabelDescrizioneCodiceChiamataEsterna.BackColor = Color.Transparent

        Me.ControlloCalendarioDataScadenzaAttività.Format = DateTimePickerFormat.Short

        TabIndex = 0

        Me.TableLayoutPanelSceltaFornitore.TabIndex = TabIndex
        TabIndex += 1
        Me.RadioButtonNonUsareUnFornitoreDiSupporto.TabIndex = TabIndex
        TabIndex += 1
        Me.RadioButtonUsaUnFornitoreDiSupporto.TabIndex = TabIndex
        TabIndex += 1
        Me.ControlloCalendarioDataScadenzaAttività.TabIndex = TabIndex
        TabIndex += 1
        Me.TextBoxCodiceChiamataEsterna.TabIndex = TabIndex
        TabIndex += 1
        Me.ControlloSelezioneSupportoEsterno.TabIndex = TabIndex

    End Sub

    ''' <summary>
    ''' Fills the radio buttons and labels with texts from the project resources.
    ''' </summary>
    Sub GlobalizzaControlli()

        Me.RadioButtonNonUsareUnFornitoreDiSupporto.Text = My.Resources.Non_utilizzare_un_contratto_di_supporto
        Me.RadioButtonUsaUnFornitoreDiSupporto.Text = My.Resources.Utilizza_un_contratto_di_supporto

        Me.LabelDescrizioneScadenzaAttività.Text = My.Resources.Scadenza_attività

        Me.LabelDescrizioneCodiceChiamataEsterna.Text = My.Resources.Codice_del_ticket_esterno
    End Sub


    ''' <summary>
    ''' Does nothing while the control is hidden. The loading flag is raised for the whole block, so
    ''' CheckedChanged events fired by the unchecking in CheckVisualizzazioneControllo do not raise
    ''' the modification event or call back into the visibility check.
    ''' </summary>
    Public Overrides Sub RenderizzaControllo()

        MyBase.RenderizzaControllo()

        If MyBase.SwControlloVisibile = True Then

            MyBase.SwControlloInCaricamento_inherited = True

            If MyBase.SwControlloInizializzato_inherited = False Then

                Me.LabelControlloNonInizializzato.Visible = True

            Else

                Me.LabelControlloNonInizializzato.Visible = False

                If MyBase.SwControlloDaAggiornare Then

                    If MyBase.SwDebug_inherited Then
                        MsgBox("Render! " & Me.Name)
                    End If

                    ' The order matters here. The selector is rendered first, then authorization
                    ' decides which radio buttons are enabled and which fields are visible, and
                    ' only then do the Configura methods disable input by call status. The
                    ' status-based disabling therefore overrides the authorization.
                    Me.ControlloSelezioneSupportoEsterno.Renderizza()

                    CheckVisualizzazioneControllo()

                    ' The flag is cleared here, so a later render does nothing until something
                    ' sets it again, for example a problem-type change or a ValoriModificati event
                    ' from the selector.
                    MyBase.SwControlloDaAggiornare = False

                    Me.ConfiguraRadioButton()
                    Me.ConfiguraControlloSelezioneSupportoEsterno()
                    Me.ConfiguraTextBox()

                End If

            End If

            MyBase.SwControlloInCaricamento_inherited = False

        End If

    End Sub

    ''' <summary>
    ''' The empty Case branches and the CHIUSA-to-INDEFINITO range fall through to the lines after
    ''' End Select and disable both radio buttons. Every other status leaves the radio buttons as
    ''' CheckVisualizzazioneControllo set them. Because the public properties check Enabled, a
    ''' disabled radio button makes them return GUID_NULLO or DATA_DUMMY.
    ''' </summary>
    Private Sub ConfiguraRadioButton()

        Select Case Me.StatusChiamata_inherited

            Case StatusChiamata.APERTA
            Case StatusChiamata.INDEFINITO
            Case StatusChiamata.INDEFINITO

            Case StatusChiamata.CHIUSA To StatusChiamata.INDEFINITO

            Case Else
                Exit Sub

        End Select

        Me.RadioButtonNonUsareUnFornitoreDiSupporto.Enabled = False
        Me.RadioButtonUsaUnFornitoreDiSupporto.Enabled = False

    End Sub

    ''' <summary>
    ''' Uses the same status matching as ConfiguraRadioButton, so the statuses that lock the radio
    ''' buttons also lock the due date and the external code.
    ''' </summary>
    Private Sub ConfiguraTextBox()

        Select Case Me.StatusChiamata_inherited

            Case StatusChiamata.APERTA
            Case StatusChiamata.INDEFINITO
            Case StatusChiamata.INDEFINITO

            Case StatusChiamata.CHIUSA To StatusChiamata.INDEFINITO

            Case Else
                Exit Sub

        End Select

        Me.ControlloCalendarioDataScadenzaAttività.Enabled = False
        Me.TextBoxCodiceChiamataEsterna.Enabled = False

    End Sub

    ''' <summary>
    ''' APERTA and the CHIUSA-to-INDEFINITO range put the embedded selector in read-only mode, and
    ''' every other status makes it editable.
    ''' </summary>
    Private Sub ConfiguraControlloSelezioneSupportoEsterno()

        Select Case MyBase.StatusChiamata_inherited

            Case StatusChiamata.APERTA _
                 , StatusChiamata.CHIUSA To StatusChiamata.INDEFINITO
                Me.ControlloSelezioneSupportoEsterno.TipoConfigurazione = TipoConfigurazioneControllo.DISABLED

            Case Else
                Me.ControlloSelezioneSupportoEsterno.TipoConfigurazione = TipoConfigurazioneControllo.ENABLED

        End Select

    End Sub


    ''' <summary>
    ''' Skipped while the control is loading or rendering. Otherwise the flag is raised around the
    ''' visibility update, because that update may uncheck buttons and fire this handler again.
    ''' </summary>
    Private Sub RadioButtonNonUsareUnFornitoreDiSupporto_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonNonUsareUnFornitoreDiSupporto.CheckedChanged

        If Me.SwControlloInCaricamento_inherited Then
            Exit Sub
        End If

        Me.SwControlloInCaricamento_inherited = True

        CheckVisualizzazioneControllo()

        MyBase.EseguiEventoClasseBaseValoriModificati()

        Me.SwControlloInCaricamento_inherited = False

    End Sub

    ''' <summary>
    ''' Mirrors the no-supplier handler, so switching options in either direction refreshes the
    ''' visible fields and raises the modification event exactly once.
    ''' </summary>
    Private Sub RadioButtonUsaUnFornitoreDiSupporto_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonUsaUnFornitoreDiSupporto.CheckedChanged

        If MyBase.SwControlloInCaricamento_inherited Then
            Exit Sub
        End If

        MyBase.SwControlloInCaricamento_inherited = True

        CheckVisualizzazioneControllo()

        MyBase.EseguiEventoClasseBaseValoriModificati()

        MyBase.SwControlloInCaricamento_inherited = False

    End Sub

    Private Sub ControlloCalendarioDataScadenzaAttività_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ControlloCalendarioDataScadenzaAttività.Load

    End Sub

    ''' <summary>
    ''' Raises the modification event only for user edits, not for values set while the control is
    ''' loading or rendering.
    ''' </summary>
    Private Sub ControlloCalendarioDataScadenzaAttività_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ControlloCalendarioDataScadenzaAttività.ValueChanged

        If Me.SwControlloInCaricamento_inherited Then Exit Sub

        MyBase.EseguiEventoClasseBaseValoriModificati()

    End Sub

    Private Sub TextBoxCodiceChiamataEsterna_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxCodiceChiamataEsterna.TextChanged

        If MyBase.SwControlloInCaricamento_inherited Then
            Exit Sub
        End If

        MyBase.EseguiEventoClasseBaseValoriModificati()

    End Sub


#Region "Metodi d'interfaccia"

    ''' <summary>
    ''' Returns the supplier picked in the embedded selector only while the supplier option is
    ''' enabled and checked. The contract, priority and coverage properties below use the same
    ''' condition.
    ''' </summary>
    Public ReadOnly Property SIDFornitoreSupportoSelezionato As Guid
        Get
            If Me.RadioButtonUsaUnFornitoreDiSupporto.Enabled And Me.RadioButtonUsaUnFornitoreDiSupporto.Checked Then
                Return Me.ControlloSelezioneSupportoEsterno.SIDFornitoreSupportoSelezionato
            Else
                Return GUID_NULLO
            End If
        End Get
    End Property

    Public ReadOnly Property SIDContrattoSelezionato As Guid
        Get
            If Me.RadioButtonUsaUnFornitoreDiSupporto.Enabled And Me.RadioButtonUsaUnFornitoreDiSupporto.Checked Then
                Return Me.ControlloSelezioneSupportoEsterno.SIDContrattoSelezionato
            Else
                Return GUID_NULLO
            End If
        End Get
    End Property

    Public ReadOnly Property SIDPrioritàSelezionato As Guid
        Get
            If Me.RadioButtonUsaUnFornitoreDiSupporto.Enabled And Me.RadioButtonUsaUnFornitoreDiSupporto.Checked Then
                Return Me.ControlloSelezioneSupportoEsterno.SIDPrioritàSelezionato
            Else
                Return GUID_NULLO
            End If
        End Get
    End Property

    Public ReadOnly Property SIDCoperturaSelezionato As Guid
        Get
            If Me.RadioButtonUsaUnFornitoreDiSupporto.Enabled And Me.RadioButtonUsaUnFornitoreDiSupporto.Checked Then
                Return Me.ControlloSelezioneSupportoEsterno.SIDCoperturaSelezionato
            Else
                Return GUID_NULLO
            End If
        End Get
    End Property

    ''' <summary>
    ''' Trimmed, and returned whatever option is selected, even when the text box is hidden.
    ''' </summary>
    Public ReadOnly Property CodiceChiamataEsterna As String
        Get
            Return Me.TextBoxCodiceChiamataEsterna.Text.Trim
        End Get
    End Property

    ''' <summary>
    ''' Gives the calendar value only when the control is initialized and the no-supplier option is
    ''' enabled and checked, otherwise DATA_DUMMY. For example, a closed call that disables the
    ''' radio buttons always returns DATA_DUMMY here.
    ''' </summary>
    Public ReadOnly Property DataScadenzaAttività As Date
        Get
            If MyBase.SwControlloInizializzato_inherited = False Then
                Return DATA_DUMMY
            Else
                If Me.RadioButtonNonUsareUnFornitoreDiSupporto.Enabled And Me.RadioButtonNonUsareUnFornitoreDiSupporto.Checked Then
                    Return Me.ControlloCalendarioDataScadenzaAttività.Valore
                Else
                    Return DATA_DUMMY
                End If
            End If
        End Get
    End Property

    ''' <summary>
    ''' When an option is not authorized it is disabled and also unchecked, so a stale selection
    ''' cannot survive. If neither option is left enabled and checked, the else branch shows the
    ''' supplier fields.
    ''' </summary>
    Public Sub CheckVisualizzazioneControllo()

        If Me.SwAutorizzazionePerUtilizzoSenzaFornitoreEContratto Then
            'Si può visualizzare il radio button che ne permette la selezione
            Me.RadioButtonNonUsareUnFornitoreDiSupporto.Enabled = True
        Else
            'Non si può visualizzare il radio button che ne permette la selezione
            Me.RadioButtonNonUsareUnFornitoreDiSupporto.Enabled = False
            Me.RadioButtonNonUsareUnFornitoreDiSupporto.Checked = False
        End If

        If Me.SwAutorizzazionePerUtilizzoConFornitoreEContratto Then
            'Si può visualizzare il radio button che ne permette la selezione
            Me.RadioButtonUsaUnFornitoreDiSupporto.Enabled = True
        Else
            'Non si può visualizzare il radio button che ne permette la selezione
            Me.RadioButtonUsaUnFornitoreDiSupporto.Enabled = False
            Me.RadioButtonUsaUnFornitoreDiSupporto.Checked = False
        End If

        ' The two layouts exclude each other. The no-supplier option shows only the due date, and
        ' any other state shows the external code and the supplier selector.
        If Me.RadioButtonNonUsareUnFornitoreDiSupporto.Enabled And Me.RadioButtonNonUsareUnFornitoreDiSupporto.Checked Then
            Me.LabelDescrizioneScadenzaAttività.Visible = True
            Me.ControlloCalendarioDataScadenzaAttività.Visible = True
            Me.LabelDescrizioneCodiceChiamataEsterna.Visible = False
            Me.TextBoxCodiceChiamataEsterna.Visible = False
            Me.ControlloSelezioneSupportoEsterno.Visible = False
        Else
            Me.LabelDescrizioneScadenzaAttività.Visible = False
            Me.ControlloCalendarioDataScadenzaAttività.Visible = False
            Me.LabelDescrizioneCodiceChiamataEsterna.Visible = True
            Me.TextBoxCodiceChiamataEsterna.Visible = True
            Me.ControlloSelezioneSupportoEsterno.Visible = True
        End If

    End Sub

#End Region

#Region "Eventi"
    Private Sub ControlloSelezioneSupportoEsterno_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ControlloSelezioneSupportoEsterno.Load

    End Sub

    ''' <summary>
    ''' A change in the selector is passed on to the base class at once, and then the control is
    ''' marked for refresh and rendered again, so visibility and status locks are applied again
    ''' after every supplier, contract, priority or coverage change.
    ''' </summary>
    Private Sub ControlloSelezioneSupportoEsterno_ValoriModificati() Handles ControlloSelezioneSupportoEsterno.ValoriModificati

        MyBase.EseguiEventoClasseBaseValoriModificati()

        MyBase.SwControlloDaAggiornare = True

        Me.RenderizzaControllo()

    End Sub

#End Region

End Class
