' Shows and edits a ticket's main contact workstation in a control derived from
' _ControlloChiamataGenerico. The chosen workstation identifier is kept in a private field, while
' the server, organization, ticket key and status are kept in inherited fields. CaricaDati stores
' these values and renders the control. The browse, show and remove buttons change or inspect the
' workstation, then set the refresh flag and render again. RenderizzaControllo reloads the
' embedded workstation control only when the control is visible, initialized and flagged for
' refresh, and it picks editable or read-only mode from the ticket status.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures
Imports LanleRix.Registry
Imports LanleRix.ModuliComuni
Imports LanleRix.Forms.ModuloFunzioni
Imports LanleRix.Forms.FunzioniGlobali
Imports DormeNix.RemoteMethods

Public Class OLD_ControlloChiamataEreditatoContattoPrincipale350

    'Eredita la classe base
    Inherits _ControlloChiamataGenerico

    ''' <summary>
    ''' Starts as GUID_NULLO, meaning no workstation is set. The browse button replaces it, the
    ''' remove button resets it, and every render passes it to ControlloPostazioneContatto.
    ''' </summary>
    Private SIDPostazioneContatto_internal As Guid = GUID_NULLO

#Region "Sub/Functions"

#Region "Sub/Functions Inizializzazione"

    'Inizializza le componenti del controllo
    Public Sub CaricaDati(ByVal NomeServer As String, _
                          ByVal NomeDatabase As String, _
                          ByVal ConnectionTimeOut As Short, _
                          ByVal SIDOrganizzazione As Guid, _
                          ByVal SIDTipoChiamata As Guid, _
                          ByVal AnnoRiferimento As Short, _
                          ByVal NumeroChiamata As Integer, _
                          ByVal StatusChiamata As StatusChiamata, _
                          ByVal SIDPostazioneContatto As Guid)

        'Inizializza le componenti del controllo
        InizializzaControllo(NomeServer, NomeDatabase, ConnectionTimeOut)

        'Rinfresca il controllo dal server
        SwControlloDaAggiornare_inherited = True

        ' The ticket key, status and workstation are stored before RenderizzaControllo runs,
        ' because rendering reads them to choose the mode and to load the embedded control.
        SIDOrganizzazione_inherited = SIDOrganizzazione
        SIDTipoChiamata_inherited = SIDTipoChiamata
        AnnoRiferimento_inherited = AnnoRiferimento
        NumeroChiamata_inherited = NumeroChiamata
        StatusChiamata_inherited = StatusChiamata
        SIDPostazioneContatto_internal = SIDPostazioneContatto

        'Renderizza il controllo
        RenderizzaControllo()

    End Sub

    ''' <summary>
    ''' Sets the tab order: the embedded control gets 0, then the browse, show and remove buttons
    ''' get 1, 2 and 3.
    ''' </summary>
    Private Sub ControlloChiamataEreditatoContatto350_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        'Setta le varie proprietà dei controlli
        GlobalizzaControlli()

        Dim Tabulatore As Integer = 0

        'Posizione Contatto
        ControlloPostazioneContatto.TabIndex = Tabulatore
        Tabulatore += 1

        ButtonSfogliaPostazioneContatto.TabIndex = Tabulatore
        Tabulatore += 1
        ButtonMostraPostazioneContatto.TabIndex = Tabulatore
        Tabulatore += 1
        ButtonRimuoviPostazioneContatto.TabIndex = Tabulatore

    End Sub

    ''' <summary>
    ''' Called from the Load handler, but its body is empty, so it currently changes nothing.
    ''' </summary>
    Public Sub GlobalizzaControlli()

    End Sub

#End Region

#Region "Sub/Functions Aggiornamento DB Stato Chiamata"
    ''' <summary>
    ''' The new status is passed to the base first, then stored and rendered. This method does not
    ''' set SwControlloDaAggiornare_inherited, so the embedded control is reloaded only if that flag
    ''' was already True.
    ''' </summary>
    Public Overrides Sub CaricaDatiStatoChiamataModificato(ByVal NuovoStatoChiamata As StatusChiamata)

        'Esegue il comando base
        MyBase.CaricaDatiStatoChiamataModificato(NuovoStatoChiamata)

        'Setta le componenti in base al mode dello stato Chiamata
        StatusChiamata_inherited = NuovoStatoChiamata

        'Renderizza il controllo
        RenderizzaControllo()

    End Sub
#End Region

#Region "Sub/Functions Aggiornamento DB IDPostazione"

    ''' <summary>
    ''' Opens the selection dialog in workstation search mode. A GUID_NULLO result counts as no
    ''' selection and leaves the current workstation, the modified state and the display unchanged.
    ''' </summary>
    Private Sub ButtonSfogliaPostazioneContatto_Click(sender As Object, e As EventArgs) Handles ButtonSfogliaPostazioneContatto.Click

        Dim FormSelector As New FormSelezionaOggettoInChiamata250
        Dim SIDPostazione As Guid

        'Apre la form di selezione postazione
        SIDPostazione = FormSelector.ShowDialogConDati(NomeServer_inherited, _
                                                       NomeDatabase_inherited, _
                                                       ConnectionTimeOut_inherited, _
                                                       SIDOrganizzazione_inherited, _
                                                       TipoRicerca.CERCA_POSTAZIONE)

        ' Disposed as soon as the dialog returns, because a form shown with ShowDialog is not
        ' disposed when it closes.
        FormSelector.Dispose()

        'Setta la postazione
        If SIDPostazione <> GUID_NULLO Then

            ' The new identifier is stored before the base-class modified notification is raised.
            ' The refresh flag is set before rendering so that RenderizzaControllo really reloads
            ' the embedded control instead of skipping it.
            SIDPostazioneContatto_internal = SIDPostazione

            'Esegue l'evento di modifica dei controlli della chiamate
            EseguiEventoClasseBaseValoriModificati()

            'Refresha la data
            SwControlloDaAggiornare_inherited = True
            RenderizzaControllo()

        End If

    End Sub


    ''' <summary>
    ''' Reads the location identifiers of the current workstation. On success it opens the
    ''' workstation sheet with them; on failure it shows the error text that the read returns.
    ''' </summary>
    Private Sub ButtonMostraPostazioneContatto_Click(sender As Object, e As EventArgs) Handles ButtonMostraPostazioneContatto.Click

        Me.Cursor = Cursors.WaitCursor

#Region "Carica Posizione Postazione"

        ' These five location identifiers are passed to LeggiPosizionePostazione and then handed
        ' on to the sheet form.
        Dim SIDUbicazione As Guid
        Dim SIDVia As Guid
        Dim SIDComune As Guid
        Dim SIDComponenteIndirizzoAggiuntivo As Guid
        Dim SIDIndirizzoAggiuntivo As Guid

        ' Passed to the read together with the identifiers, and shown in the message box when the
        ' read returns False.
        Dim MessaggioErrore As String = ""

#End Region

#Region "Variabili"

        ' Created before the read and disposed after the If, so it is released whichever branch
        ' runs, even when it was never shown.
        Dim PostazioneForm As New FormSchedaPostazione351

#End Region

        'Carica i dati della posizione della postazione
        If ModuliComuni_inherited.LeggiPosizionePostazione(NomeServer_inherited, _
                                    NomeDatabase_inherited, _
                                    ConnectionTimeOut_inherited, _
                                    SIDOrganizzazione_inherited, _
                                    SIDPostazioneContatto_internal, _
                                    SIDUbicazione, _
                                    SIDVia, _
                                    SIDComune, _
                                    SIDComponenteIndirizzoAggiuntivo, _
                                    SIDIndirizzoAggiuntivo, _
                                    MessaggioErrore) = True Then

            'Carica la postazione
            PostazioneForm.ShowDialogConDati(NomeServer_inherited, _
                                             NomeDatabase_inherited, _
                                             ConnectionTimeOut_inherited, _
                                             SIDOrganizzazione_inherited, _
                                             SIDUbicazione, _
                                             SIDVia, _
                                             SIDComune, _
                                             SIDComponenteIndirizzoAggiuntivo, _
                                             SIDIndirizzoAggiuntivo, _
                                             SIDPostazioneContatto_internal)

            'Refresha la data
            SwControlloDaAggiornare_inherited = True
            ' After the sheet closes, the control is flagged and rendered, so the embedded control
            ' is reloaded from the server.
            RenderizzaControllo()

        Else

            'Visualizza messaggio di errore
            MsgBox(MessaggioErrore, vbCritical Or vbOKOnly, My.Resources.Attenzione)

        End If

        PostazioneForm.Dispose()

        ' Restores the normal cursor that was switched to the wait cursor at the start of the
        ' handler.
        Me.Cursor = Cursors.Default

    End Sub


    ''' <summary>
    ''' Clears the contact workstation only after the user confirms. The ticket is marked modified
    ''' after the value changes.
    ''' </summary>
    Private Sub ButtonRimuoviPostazioneContatto_Click(sender As Object, e As EventArgs) Handles ButtonRimuoviPostazioneContatto.Click

        'Chiede conferma della rimozione
        If MsgBox(My.Resources.Confermi_la_rimozione_del_contatto_principale_dal_ticket, vbQuestion Or vbYesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then

            'Cancella la postazione
            SIDPostazioneContatto_internal = GUID_NULLO

            'Esegue l'evento di modifica dei controlli della chiamate
            EseguiEventoClasseBaseValoriModificati()

            'Refresha la data
            SwControlloDaAggiornare_inherited = True
            RenderizzaControllo()

        End If

    End Sub

#End Region


#End Region

#Region " Sub/Functions Renderizzazione controlli "

    ''' <summary>
    ''' Base rendering runs first. Nothing happens while the control is hidden.
    ''' SwControlloInCaricamento_inherited stays True while values are being loaded, which
    ''' suppresses modified-control handling, and it is set back to False at the end.
    ''' </summary>
    Public Overrides Sub RenderizzaControllo()

        'Renderizza il controllo
        MyBase.RenderizzaControllo()

        'Renderizza solo se il controllo è visibile
        If SwControlloVisibile_inherited = True Then

            'Spegne l'evento di seleziona controlli modificati
            SwControlloInCaricamento_inherited = True

            ' An uninitialized control shows only its warning label and disables all three
            ' buttons, whatever the status or refresh flag.
            If SwControlloInizializzato_inherited = False Then

                'Visualizza la scritta di controllo non inizializzato
                LabelControlloNonInizializzato.Visible = True
                ButtonSfogliaPostazioneContatto.Enabled = False
                ButtonMostraPostazioneContatto.Enabled = False
                ButtonRimuoviPostazioneContatto.Enabled = False

            Else

                'Spegne il messaggio di visualizzazione Controllo non inizializzato
                LabelControlloNonInizializzato.Visible = False

                ' The server reload happens only when flagged. The flag is cleared after the
                ' Select, so later calls skip the reload until a button handler, CaricaDati or
                ' something else sets it again.
                If SwControlloDaAggiornare_inherited = True Then

                    ' In debug mode, a message box names the control each time a real reload
                    ' happens.
                    If SwDebug_inherited = True Then
                        MsgBox("Render! " & Me.Name)
                    End If

                    Select Case Me.StatusChiamata_inherited

                        ' Read-only statuses load the embedded control with False and disable
                        ' every button. Select Case takes the first Case that matches, so
                        ' INDEFINITO, which is listed here and again below, is always handled by
                        ' this branch.
                        Case StatusChiamata.Chiusa,
                             StatusChiamata.APERTA_SOSPESA,
                             StatusChiamata.APERTA_SOSPESA,
                             StatusChiamata.APERTA_SOSPESA,
                             StatusChiamata.CHIUSA,
                             StatusChiamata.INDEFINITO,
                             StatusChiamata.CHIUSA

                            'Carica le Combo dei valori nel controllo
                            ControlloPostazioneContatto.CaricaDatiIniziali(False, _
                                                                           NomeServer_inherited, _
                                                                           NomeDatabase_inherited, _
                                                                           ConnectionTimeOut_inherited, _
                                                                           SIDOrganizzazione_inherited, _
                                                                           SIDPostazioneContatto_internal)

                            'Disattiva i bottoni
                            ButtonSfogliaPostazioneContatto.Enabled = False
                            ButtonMostraPostazioneContatto.Enabled = False
                            ButtonRimuoviPostazioneContatto.Enabled = False

                        ' Editable statuses load the embedded control with True. The browse button
                        ' is always enabled here, so a workstation can be chosen even when none is
                        ' set.
                        Case StatusChiamata.APERTA,
                             StatusChiamata.APERTA_ASSEGNATA_IN_LAVORAZIONE,
                             StatusChiamata.INDEFINITO

                            'Carica le Combo dei valori nel controllo
                            ControlloPostazioneContatto.CaricaDatiIniziali(True, _
                                                                           NomeServer_inherited, _
                                                                           NomeDatabase_inherited, _
                                                                           ConnectionTimeOut_inherited, _
                                                                           SIDOrganizzazione_inherited, _
                                                                           SIDPostazioneContatto_internal)

                            'Attiva i bottoni
                            ButtonSfogliaPostazioneContatto.Enabled = True

                            ' Show and remove need a real workstation. Both are enabled only when
                            ' the identifier differs from GUID_NULLO, GUID_POSTAZIONE_CARICO and
                            ' GUID_POSTAZIONE_SCARICO_250. For example, after remove sets
                            ' GUID_NULLO, the next render disables both buttons while browse stays
                            ' enabled.
                            If SIDPostazioneContatto <> GUID_NULLO And _
                               SIDPostazioneContatto <> GUID_POSTAZIONE_CARICO And _
                               SIDPostazioneContatto <> GUID_POSTAZIONE_SCARICO_250 Then

                                ButtonMostraPostazioneContatto.Enabled = True
                                ButtonRimuoviPostazioneContatto.Enabled = True

                            Else

                                ButtonMostraPostazioneContatto.Enabled = False
                                ButtonRimuoviPostazioneContatto.Enabled = False

                            End If

                        ' Any status not listed above is treated like the read-only group: the
                        ' embedded control is loaded with False and all buttons are disabled.
                        Case Else

                            'Carica le Combo dei valori nel controllo
                            ControlloPostazioneContatto.CaricaDatiIniziali(False, _
                                                                           NomeServer_inherited, _
                                                                           NomeDatabase_inherited, _
                                                                           ConnectionTimeOut_inherited, _
                                                                           SIDOrganizzazione_inherited, _
                                                                           SIDPostazioneContatto_internal)

                            'Disattiva i bottoni
                            ButtonSfogliaPostazioneContatto.Enabled = False
                            ButtonMostraPostazioneContatto.Enabled = False
                            ButtonRimuoviPostazioneContatto.Enabled = False

                    End Select

                    'L'oggetto è stato aggiornato
                    SwControlloDaAggiornare_inherited = False

                End If

            End If

            'Attiva l'evento di seleziona controlli modificati
            SwControlloInCaricamento_inherited = False

        End If


    End Sub

#End Region

#Region " Sub/Functions Ritorno Valori "

    ''' <summary>
    ''' Returns the workstation currently held by the control, which is GUID_NULLO when none has
    ''' been chosen or it was removed. The render logic also reads this property to decide which
    ''' buttons to enable.
    ''' </summary>
    Public ReadOnly Property SIDPostazioneContatto As Guid
        Get
            Return SIDPostazioneContatto_internal
        End Get
    End Property

    ''' <summary>
    ''' Has no Handles clause and an empty body, so it is not attached to any event and has no
    ''' effect.
    ''' </summary>
    Private Sub ControlloPostazioneContatto_Load(sender As Object, e As EventArgs)

    End Sub

#End Region

End Class
