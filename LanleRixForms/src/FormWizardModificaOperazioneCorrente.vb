''' <summary>
''' Modal dialog that hosts a multi-page wizard control for editing an operation's properties and
''' hands the edited values back to its caller. ShowDialogConDati records the connection settings
''' and has the control load the current values. It then shows the form modally and copies the
''' control's values into the ByRef arguments only when the user confirms with the Esegui button.
''' While the dialog is open, the control drives the form through events. These events enable or
''' disable the four navigation buttons, and they set or clear the unsaved-changes flag that
''' FormClosing checks before letting the window close.
''' </summary>
Public Class FormWizardModificaOperazioneCorrente

    ''' <summary>
    ''' The control's ValoriModificati event sets this flag, and ValoriSalvati or confirming clears
    ''' it; while it is True, closing the window asks the user before discarding changes.
    ''' </summary>
    Private SwValoriModificati_internal As Boolean = False
    ''' <summary>
    ''' Result of the dialog. Only the Esegui click sets it True, so closing any other way leaves it
    ''' False and ShowDialogConDati skips copying values back.
    ''' </summary>
    Private ValoreRitorno_internal As Boolean = False
    Private TipoOperazioneCorrente_internal As TipoOperazionePianoOperativo = TipoOperazionePianoOperativo.OPERAZIONE_TICKET_IT
    Private NomeServer_internal As String
    Private NomeDatabase_internal As String = ""
    Private ConnectionTimeOut_internal As Int16 = 0
    Private SIDOrganizzazione_internal As System.Guid = ModuloFunzioni.GUID_NULLO

    ''' <summary>
    ''' Returns True only if the user confirmed. The control must be loaded before ShowDialog,
    ''' because ShowDialog blocks until the form closes. The four SwCompatibile flags are not passed
    ''' to the load call and are only written on confirmation. Example: the user edits the title,
    ''' closes from the title bar and answers Yes to the prompt; the caller gets False, and
    ''' TitoloOperazione is not reassigned after the dialog.
    ''' </summary>
    Public Function ShowDialogConDati(ByVal TipoOperazioneCorrente As TipoOperazionePianoOperativo, ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Int16, ByVal SIDOrganizzazione As System.Guid, ByRef TitoloOperazione As String, ByRef NoteOperazione As String, _
                                    ByRef SIDTipoProblema1 As System.Guid, ByRef SIDTipoProblema2 As System.Guid, ByRef SIDTipoProblema3 As System.Guid, ByRef SwCompatibileConServiziEnterprise As Boolean, ByRef SwCompatibileConPostazioni As Boolean, ByRef SwCompatibileConPostazioniOggettiHardwareContenuti As Boolean, ByRef SwCompatibileConOggettiHardware As Boolean, _
                                    ByRef TipoOggetto As TipoOggettoOperazionePianoOperativo, ByRef SIDOggetto As System.Guid, ByRef SwContrattoNessunContratto As Boolean, ByRef SwContrattoUsaContrattoPredefinitoOggetto As Boolean, ByRef SwContrattoSpecificaUnContratto As Boolean, ByRef SIDContratto As System.Guid, ByRef SIDPriorità As System.Guid, ByRef SIDCopertura As System.Guid, _
                                    ByRef SwGruppoSupportoUsaGruppoSupportoPredefinitoOggetto As Boolean, ByRef SwGruppoSupportoSpecificaUnGruppoSupporto As Boolean, ByRef SIDTipoGruppoSupporto1 As System.Guid, ByRef SIDTipoGruppoSupporto2 As System.Guid, ByRef SIDGruppoSupporto As System.Guid, ByRef ListaOperazioniGoToGiàInserite As List(Of OperazioneGoTo), ByVal TipoOggettoGruppoOggettiPianoOperativo As TipoOggettoOperazionePianoOperativo) As Boolean
        Me.TipoOperazioneCorrente_internal = TipoOperazioneCorrente
        Me.NomeServer_internal = NomeServer
        Me.NomeDatabase_internal = NomeDatabase
        Me.ConnectionTimeOut_internal = ConnectionTimeOut
        Me.SIDOrganizzazione_internal = SIDOrganizzazione
        ' Passes the caller's current values, the list of operations already inserted, the object
        ' type for the plan's object group and the connection details to the control, so its pages
        ' are filled before the form appears.
        Me.ControlloWizardModificaOperazioneCorrente.CaricaDatiPerModificaOperazioneCorrente(TipoOperazioneCorrente, NomeServer, NomeDatabase, ConnectionTimeOut, Me.SIDOrganizzazione_internal, TitoloOperazione, NoteOperazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, TipoOggetto, SIDOggetto, SwContrattoNessunContratto, SwContrattoUsaContrattoPredefinitoOggetto, SwContrattoSpecificaUnContratto, SIDContratto, SIDPriorità, SIDCopertura, SwGruppoSupportoUsaGruppoSupportoPredefinitoOggetto, SwGruppoSupportoSpecificaUnGruppoSupporto, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, ListaOperazioniGoToGiàInserite, TipoOggettoGruppoOggettiPianoOperativo)
        ShowDialog()
        ' Every output is read from the control's properties rather than from the inputs, so each
        ' one reflects the control's state at the moment the form closed.
        If Me.ValoreRitorno_internal = True Then
            TitoloOperazione = Me.ControlloWizardModificaOperazioneCorrente.TitoloOperazione
            NoteOperazione = Me.ControlloWizardModificaOperazioneCorrente.NoteOperazione
            SIDTipoProblema1 = Me.ControlloWizardModificaOperazioneCorrente.SIDTipoProblema1OperazioneGoTo
            SIDTipoProblema2 = Me.ControlloWizardModificaOperazioneCorrente.SIDTipoProblema2OperazioneGoTo
            SIDTipoProblema3 = Me.ControlloWizardModificaOperazioneCorrente.SIDTipoProblema3OperazioneGoTo
            SwCompatibileConServiziEnterprise = Me.ControlloWizardModificaOperazioneCorrente.SwCompatibileConServiziEnterprise
            SwCompatibileConPostazioni = Me.ControlloWizardModificaOperazioneCorrente.SwCompatibileConPostazioni
            SwCompatibileConPostazioniOggettiHardwareContenuti = Me.ControlloWizardModificaOperazioneCorrente.SwCompatibileConPostazioniOggettiHardwareContenuti
            SwCompatibileConOggettiHardware = Me.ControlloWizardModificaOperazioneCorrente.SwCompatibileConOggettiHardware
            TipoOggetto = Me.ControlloWizardModificaOperazioneCorrente.TipoOggettoSelezionatoOperazioneGoto
            SIDOggetto = Me.ControlloWizardModificaOperazioneCorrente.SIDOggettoSelezionatoOperazioneGoTo
            SwContrattoNessunContratto = Me.ControlloWizardModificaOperazioneCorrente.SwSceltaContrattoNessunContratto
            SwContrattoUsaContrattoPredefinitoOggetto = Me.ControlloWizardModificaOperazioneCorrente.SwSceltaContrattoUsaContrattoPredefinitoOggetto
            SwContrattoSpecificaUnContratto = Me.ControlloWizardModificaOperazioneCorrente.SwSceltaContrattoSpecificaUnContratto
            SIDContratto = Me.ControlloWizardModificaOperazioneCorrente.SIDContrattoSelezionatoOperazioneGoTo
            SIDPriorità = Me.ControlloWizardModificaOperazioneCorrente.SIDPrioritàSelezionatoOperazioneGoTo
            SIDCopertura = Me.ControlloWizardModificaOperazioneCorrente.SIDCoperturaSelezionatoOperazioneGoTo
            SwGruppoSupportoUsaGruppoSupportoPredefinitoOggetto = Me.ControlloWizardModificaOperazioneCorrente.SwSceltaGruppoSupportoUsaGruppoSupportoPredefinitoOggetto
            SwGruppoSupportoSpecificaUnGruppoSupporto = Me.ControlloWizardModificaOperazioneCorrente.SwSceltaGruppoSupportoSpecificaUnGruppoSupporto
            SIDTipoGruppoSupporto1 = Me.ControlloWizardModificaOperazioneCorrente.SIDTipoGruppoSupporto1SelezionatoOperazioneGoTo
            SIDTipoGruppoSupporto2 = Me.ControlloWizardModificaOperazioneCorrente.SIDTipoGruppoSupporto2SelezionatoOperazioneGoTo
            SIDGruppoSupporto = Me.ControlloWizardModificaOperazioneCorrente.SIDGruppoSupportoSelezionatoOperazioneGoTo
        End If
        Return Me.ValoreRitorno_internal
    End Function

    ''' <summary>
    ''' Prompts only when unsaved changes are flagged. Answering No sets e.Cancel, which keeps the
    ''' form open and ShowDialog blocked so the user can carry on editing; answering Yes closes with
    ''' the result still False.
    ''' </summary>
    Private Sub FormAggiungiOperazioneSuccessiva_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If Me.SwValoriModificati_internal = True Then
            If MsgBox(My.Resources.Resources.Alcuni_valori_sono_stati_modificati_Chiudendo_la_finestra_le_modifiche_andranno_perdute_Vuoi_proseguire, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Resources.Attenzione) = MsgBoxResult.No Then
                e.Cancel = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Localized texts are applied first, then tab order is assigned from a running counter.
    ''' </summary>
    Private Sub FormAggiungiOperazioneSuccessiva_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.GlobalizzaControlli()

        ' The counter gives the control 0, Indietro 1, Avanti 2, Esegui 3 and Annulla 4; to insert
        ' a control, add one line at its place in this sequence.
        Dim IndiceTabIndex As Integer = 0
        Me.ControlloWizardModificaOperazioneCorrente.TabIndex = IndiceTabIndex : IndiceTabIndex = IndiceTabIndex + 1
        Me.ButtonIndietro.TabIndex = IndiceTabIndex : IndiceTabIndex = IndiceTabIndex + 1
        Me.ButtonAvanti.TabIndex = IndiceTabIndex : IndiceTabIndex = IndiceTabIndex + 1
        Me.ButtonEsegui.TabIndex = IndiceTabIndex : IndiceTabIndex = IndiceTabIndex + 1
        Me.ButtonAnnulla.TabIndex = IndiceTabIndex : IndiceTabIndex = IndiceTabIndex + 1
    End Sub

    ''' <summary>
    ''' Sets the form title and button captions from the resource strings; the confirm button
    ''' ButtonEsegui shows the Modifica text.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        Me.Text = My.Resources.Resources.Proprietà_dell_operazione
        Me.ButtonIndietro.Text = My.Resources.Resources.Indietro
        Me.ButtonAvanti.Text = My.Resources.Resources.Avanti
        Me.ButtonEsegui.Text = My.Resources.Resources.Modifica
        Me.ButtonAnnulla.Text = My.Resources.Resources.Annulla
    End Sub

    ''' <summary>
    ''' Navigation is delegated to the control. The form changes button states only when the control
    ''' raises its Attiva/Disattiva events.
    ''' </summary>
    Private Sub ButtonIndietro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonIndietro.Click
        Me.ControlloWizardModificaOperazioneCorrente.PremutoIndietro()
    End Sub

    Private Sub ButtonAvanti_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAvanti.Click
        Me.ControlloWizardModificaOperazioneCorrente.PremutoAvanti()
    End Sub

    Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click
    End Sub

    ''' <summary>
    ''' Confirms the dialog: ValoreRitorno is set before Close so that ShowDialogConDati copies the
    ''' values back.
    ''' </summary>
    Private Sub ButtonAggiungi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonEsegui.Click
        Me.ValoreRitorno_internal = True
        ' Clearing the flag before Close stops FormClosing from asking about discarding changes
        ' the user has just confirmed.
        Me.SwValoriModificati_internal = False
        Me.Close()
    End Sub

    ''' <summary>
    ''' Each of these handlers maps one control event to the Enabled state of one button; in this
    ''' class only these handlers change the buttons' Enabled state.
    ''' </summary>
    Private Sub ControlloWizardAggiungiOperazioneSuccessiva_AttivaBottoneAnnulla() Handles ControlloWizardModificaOperazioneCorrente.AttivaBottoneAnnulla
        Me.ButtonAnnulla.Enabled = True
    End Sub
    Private Sub ControlloWizardAggiungiOperazioneSuccessiva_AttivaBottoneAvanti() Handles ControlloWizardModificaOperazioneCorrente.AttivaBottoneAvanti
        Me.ButtonAvanti.Enabled = True
    End Sub
    Private Sub ControlloWizardAggiungiOperazioneSuccessiva_AttivaBottoneEsegui() Handles ControlloWizardModificaOperazioneCorrente.AttivaBottoneEsegui
        Me.ButtonEsegui.Enabled = True
    End Sub
    Private Sub ControlloWizardAggiungiOperazioneSuccessiva_AttivaBottoneIndietro() Handles ControlloWizardModificaOperazioneCorrente.AttivaBottoneIndietro
        Me.ButtonIndietro.Enabled = True
    End Sub

    ''' <summary>
    ''' These handlers are the disabling counterparts of the four above, one button per event.
    ''' </summary>
    Private Sub ControlloWizardAggiungiOperazioneSuccessiva_DisattivaBottoneAnnulla() Handles ControlloWizardModificaOperazioneCorrente.DisattivaBottoneAnnulla
        Me.ButtonAnnulla.Enabled = False
    End Sub
    Private Sub ControlloWizardAggiungiOperazioneSuccessiva_DisattivaBottoneAvanti() Handles ControlloWizardModificaOperazioneCorrente.DisattivaBottoneAvanti
        Me.ButtonAvanti.Enabled = False
    End Sub
    Private Sub ControlloWizardAggiungiOperazioneSuccessiva_DisattivaBottoneEsegui() Handles ControlloWizardModificaOperazioneCorrente.DisattivaBottoneEsegui
        Me.ButtonEsegui.Enabled = False
    End Sub
    Private Sub ControlloWizardAggiungiOperazioneSuccessiva_DisattivaBottoneIndietro() Handles ControlloWizardModificaOperazioneCorrente.DisattivaBottoneIndietro
        Me.ButtonIndietro.Enabled = False
    End Sub

    ''' <summary>
    ''' Keeps the close prompt in step with the control: ValoriModificati turns it on and
    ''' ValoriSalvati turns it off again.
    ''' </summary>
    Private Sub ControlloWizardAggiungiOperazioneSuccessiva_ValoriModificati() Handles ControlloWizardModificaOperazioneCorrente.ValoriModificati
        Me.SwValoriModificati_internal = True
    End Sub
    Private Sub ControlloWizardAggiungiOperazioneSuccessiva_ValoriSalvati() Handles ControlloWizardModificaOperazioneCorrente.ValoriSalvati
        Me.SwValoriModificati_internal = False
    End Sub

    Private Sub ControlloWizardModificaOperazioneCorrente_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ControlloWizardModificaOperazioneCorrente.Load

    End Sub
End Class
