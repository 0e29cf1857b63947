' Runs a wizard user control inside a modal dialog, where the user defines a follow-on (GoTo)
' operation for an existing starting (From) operation, and hands the user's choices back to the
' caller. ShowDialogConDati stores the connection and organisation values and loads the control
' with the starting operation's context. It then blocks on ShowDialog and, only when the Esegui
' button closed the form, copies the control's properties into its ByRef parameters. The control
' raises events that enable or disable the four buttons and that track unsaved edits; FormClosing
' reads that edit state before letting the dialog close.
Imports LanleRix.Registry.Riferimenti

Public Class FormWizardAggiungiOperazioneSuccessiva
    ''' <summary>
    ''' True while the wizard has reported edits that were not saved. The ValoriModificati event
    ''' sets it; ValoriSalvati and the Esegui button clear it. FormClosing reads it to decide
    ''' whether to ask for confirmation.
    ''' </summary>
    Dim SwValoriModificati_internal As Boolean = False
    ''' <summary>
    ''' Becomes True only in the Esegui click handler. While it stays False, ShowDialogConDati
    ''' leaves the caller's result variables unassigned and returns False.
    ''' </summary>
    Dim ValoreRitorno_internal As Boolean = False
    ''' <summary>
    ''' These six fields are filled at the start of ShowDialogConDati with the values the caller
    ''' passed in.
    ''' </summary>
    Dim TipoOperazioneFrom_internal As TipoOperazionePianoOperativo = TipoOperazionePianoOperativo.OPERAZIONE_START
    Dim TipoOperazioneGoTo_internal As TipoOperazionePianoOperativo = TipoOperazionePianoOperativo.OPERAZIONE_START
    Dim NomeServer_internal As String
    Dim NomeDatabase_internal As String = ""
    Dim ConnectionTimeOut_internal As Short = 0
    Dim SIDOrganizzazione_internal As Guid = GUID_NULLO

    ''' <summary>
    ''' The parameters of ShowDialogConDati have the same names as these fields and hide them.
    ''' Inside that function every assignment to these names writes the caller's ByRef variable, not
    ''' the field.
    ''' </summary>
    Dim TipoOggetto_internal As TipoOggettoOperazionePianoOperativo
    Dim SIDOggetto As Guid = GUID_NULLO
    Dim SwContrattoNessunContratto As Boolean = False
    Dim SwContrattoUsaContrattoPredefinitoOggetto As Boolean = False
    Dim SwContrattoSpecificaUnContratto As Boolean = False
    Dim SIDContratto As Guid = GUID_NULLO
    Dim SIDPriorità As Guid = GUID_NULLO
    Dim SIDCopertura As Guid = GUID_NULLO

    Dim SwGruppoSupportoUsaGruppoSupportoPredefinitoOggetto As Boolean = False
    Dim SwGruppoSupportoSpecificaUnGruppoSupporto As Boolean = False
    Dim SIDTipoGruppoSupporto1 As Guid = GUID_NULLO
    Dim SIDTipoGruppoSupporto2 As Guid = GUID_NULLO
    Dim SIDGruppoSupporto As Guid = GUID_NULLO

    ''' <summary>
    ''' Returns True when the user confirmed the wizard with Esegui, and False for any other way of
    ''' closing the form. Most ByRef arguments are outputs and are written only on True.
    ''' CodiceNuovaOperazioneGoTo and ListaCodiciOperazioniGoToPotenziali are also passed to the
    ''' control's loader before the dialog opens.
    ''' </summary>
    Function ShowDialogConDati(ByVal TipoOperazioneFrom As TipoOperazionePianoOperativo, ByVal TipoOperazioneGoTo As TipoOperazionePianoOperativo, ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As Guid, ByVal CodiceOperazioneFrom As Integer, ByVal TitoloOperazioneFrom As String, ByVal SIDTipoProblema1OperazioneFrom As Guid, ByVal SIDTipoProblema2OperazioneFrom As Guid, ByVal SIDTipoProblema3OperazioneFrom As Guid, ByRef SIDTipoSoluzione1OperazioneFrom As Guid, ByRef SIDTipoSoluzione2OperazioneFrom As Guid, ByRef SIDTipoSoluzione3OperazioneFrom As Guid, ByRef SwOperazioneEsistente As Boolean, ByRef CodiceNuovaOperazioneGoTo As Integer, ByRef ListaCodiciOperazioniGoToPotenziali As List(Of OggettoOperazione), ByRef TitoloOperazioneGoTo As String, ByRef NoteOperazione As String, ByRef SIDTipoProblema1 As Guid, ByRef SIDTipoProblema2 As Guid, ByRef SIDTipoProblema3 As Guid, ByRef SwCompatibileConServiziEnterprise As Boolean, ByRef SwCompatibileConPostazioni As Boolean, ByRef SwCompatibileConPostazioniOggettiHardwareContenuti As Boolean, ByRef SwCompatibileConOggettiHardware As Boolean, ByVal TipoOggettoGruppoOggetti As TipoOggettoOperazionePianoOperativo, ByRef TipoOggetto As TipoOggettoOperazionePianoOperativo, ByRef SIDOggetto As Guid, ByRef SwContrattoNessunContratto As Boolean, ByRef SwContrattoUsaContrattoPredefinitoOggetto As Boolean, ByRef SwContrattoSpecificaUnContratto As Boolean, ByRef SIDContratto As Guid, ByRef SIDPriorità As Guid, ByRef SIDCopertura As Guid, ByRef SwGruppoSupportoUsaGruppoSupportoPredefinitoOggetto As Boolean, ByRef SwGruppoSupportoSpecificaUnGruppoSupporto As Boolean, ByRef SIDTipoGruppoSupporto1 As Guid, ByRef SIDTipoGruppoSupporto2 As Guid, ByRef SIDGruppoSupporto As Guid) As Boolean
        TipoOperazioneFrom_internal = TipoOperazioneFrom
        TipoOperazioneGoTo_internal = TipoOperazioneGoTo
        NomeServer_internal = NomeServer
        NomeDatabase_internal = NomeDatabase
        ConnectionTimeOut_internal = ConnectionTimeOut
        SIDOrganizzazione_internal = SIDOrganizzazione

        ' The control has to be loaded before ShowDialog, because ShowDialog does not return until
        ' the form closes. The problem-type identifiers of the starting operation and the
        ' object-group type are passed in here as context.
        ControlloWizardAggiungiOperazioneSuccessiva.CaricaDatiPerCreazioneNuovaOperazione(TipoOperazioneFrom, TipoOperazioneGoTo, NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione_internal, SIDTipoProblema1OperazioneFrom, SIDTipoProblema2OperazioneFrom, SIDTipoProblema3OperazioneFrom, CodiceNuovaOperazioneGoTo, ListaCodiciOperazioniGoToPotenziali, TipoOggettoGruppoOggetti)
        ' Modal call: execution resumes here only after the form has closed and FormClosing has
        ' allowed it.
        ShowDialog()

        ' When the form was closed without Esegui, none of the assignments below run, so the
        ' caller's variables keep the values they had.
        If ValoreRitorno_internal Then
            SIDTipoSoluzione1OperazioneFrom = ControlloWizardAggiungiOperazioneSuccessiva.SIDTipoSoluzione1OperazioneFrom
            SIDTipoSoluzione2OperazioneFrom = ControlloWizardAggiungiOperazioneSuccessiva.SIDTipoSoluzione2OperazioneFrom
            SIDTipoSoluzione3OperazioneFrom = ControlloWizardAggiungiOperazioneSuccessiva.SIDTipoSoluzione3OperazioneFrom
            ' Reports whether the user picked an existing operation as the target rather than
            ' defining a new one. CodiceNuovaOperazioneGoTo below then holds the code of the
            ' selected operation.
            SwOperazioneEsistente = ControlloWizardAggiungiOperazioneSuccessiva.SwSceltaOperazioneOperazioneGoToEsistente
            CodiceNuovaOperazioneGoTo = ControlloWizardAggiungiOperazioneSuccessiva.CodiceOperazioneGoToSelezionato
            TitoloOperazioneGoTo = ControlloWizardAggiungiOperazioneSuccessiva.TitoloOperazione
            NoteOperazione = ControlloWizardAggiungiOperazioneSuccessiva.NoteOperazione
            SIDTipoProblema1 = ControlloWizardAggiungiOperazioneSuccessiva.SIDTipoProblema1OperazioneGoTo
            SIDTipoProblema2 = ControlloWizardAggiungiOperazioneSuccessiva.SIDTipoProblema2OperazioneGoTo
            SIDTipoProblema3 = ControlloWizardAggiungiOperazioneSuccessiva.SIDTipoProblema3OperazioneGoTo
            SwCompatibileConServiziEnterprise = ControlloWizardAggiungiOperazioneSuccessiva.SwCompatibileConServiziEnterprise
            SwCompatibileConPostazioni = ControlloWizardAggiungiOperazioneSuccessiva.SwCompatibileConPostazioni
            SwCompatibileConPostazioniOggettiHardwareContenuti = ControlloWizardAggiungiOperazioneSuccessiva.SwCompatibileConPostazioniOggettiHardwareContenuti
            SwCompatibileConOggettiHardware = ControlloWizardAggiungiOperazioneSuccessiva.SwCompatibileConOggettiHardware
            TipoOggetto = ControlloWizardAggiungiOperazioneSuccessiva.TipoOggettoSelezionatoOperazioneGoto
            SIDOggetto = ControlloWizardAggiungiOperazioneSuccessiva.SIDOggettoSelezionatoOperazioneGoTo
            ' The three contract switches and the two support-group switches are copied exactly as
            ' the control exposes them. This function does not check that only one of each group
            ' is set.
            SwContrattoNessunContratto = ControlloWizardAggiungiOperazioneSuccessiva.SwSceltaContrattoNessunContratto
            SwContrattoUsaContrattoPredefinitoOggetto = ControlloWizardAggiungiOperazioneSuccessiva.SwSceltaContrattoUsaContrattoPredefinitoOggetto
            SwContrattoSpecificaUnContratto = ControlloWizardAggiungiOperazioneSuccessiva.SwSceltaContrattoSpecificaUnContratto
            SIDContratto = ControlloWizardAggiungiOperazioneSuccessiva.SIDContrattoSelezionatoOperazioneGoTo
            SIDPriorità = ControlloWizardAggiungiOperazioneSuccessiva.SIDPrioritàSelezionatoOperazioneGoTo
            SIDCopertura = ControlloWizardAggiungiOperazioneSuccessiva.SIDCoperturaSelezionatoOperazioneGoTo
            SwGruppoSupportoUsaGruppoSupportoPredefinitoOggetto = ControlloWizardAggiungiOperazioneSuccessiva.SwSceltaGruppoSupportoUsaGruppoSupportoPredefinitoOggetto
            SwGruppoSupportoSpecificaUnGruppoSupporto = ControlloWizardAggiungiOperazioneSuccessiva.SwSceltaGruppoSupportoSpecificaUnGruppoSupporto
            SIDTipoGruppoSupporto1 = ControlloWizardAggiungiOperazioneSuccessiva.SIDTipoGruppoSupporto1SelezionatoOperazioneGoTo
            SIDTipoGruppoSupporto2 = ControlloWizardAggiungiOperazioneSuccessiva.SIDTipoGruppoSupporto2SelezionatoOperazioneGoTo
            SIDGruppoSupporto = ControlloWizardAggiungiOperazioneSuccessiva.SIDGruppoSupportoSelezionatoOperazioneGoTo
        End If

        Return ValoreRitorno_internal
    End Function

    ''' <summary>
    ''' Asks for confirmation only when unsaved edits are flagged. Answering No cancels the close,
    ''' so the dialog stays open and ShowDialog keeps blocking.
    ''' </summary>
    Private Sub FormAggiungiOperazioneSuccessiva_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If SwValoriModificati_internal Then
            If MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati_Chiudendo_la_finestra_le_modifiche_andranno_perdute_Vuoi_proseguire, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.No Then
                e.Cancel = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Localises the texts first, then fixes the tab order with a running counter. The wizard
    ''' control gets 0, then Indietro 1, Avanti 2, Esegui 3 and Annulla 4. To insert a control, add
    ''' a step at its place in this sequence.
    ''' </summary>
    Private Sub FormAggiungiOperazioneSuccessiva_Load(sender As Object, e As EventArgs) Handles Me.Load
        GlobalizzaControlli()

        Dim NumeroControl As Integer = 0

        ControlloWizardAggiungiOperazioneSuccessiva.TabIndex = NumeroControl
        NumeroControl += 1
        ButtonIndietro.TabIndex = NumeroControl
        NumeroControl += 1
        ButtonAvanti.TabIndex = NumeroControl
        NumeroControl += 1
        ButtonEsegui.TabIndex = NumeroControl
        NumeroControl += 1
        ButtonAnnulla.TabIndex = NumeroControl
    End Sub

    ''' <summary>
    ''' Takes the form title and the four button captions from the resource file, so they follow the
    ''' current UI culture.
    ''' </summary>
    Sub GlobalizzaControlli()
        Me.Text = My.Resources.Aggiunta_di_una_operazione
        ButtonIndietro.Text = My.Resources.Indietro
        ButtonAvanti.Text = My.Resources.Avanti
        ButtonEsegui.Text = My.Resources.Definisci_operazione
        ButtonAnnulla.Text = My.Resources.Annulla
    End Sub

    ''' <summary>
    ''' Navigation is handled entirely by the control, which signals back through the enable and
    ''' disable events which buttons are valid on the new step.
    ''' </summary>
    Private Sub ButtonIndietro_Click(sender As Object, e As EventArgs) Handles ButtonIndietro.Click
        ControlloWizardAggiungiOperazioneSuccessiva.PremutoIndietro()
    End Sub

    Private Sub ButtonAvanti_Click(sender As Object, e As EventArgs) Handles ButtonAvanti.Click
        ControlloWizardAggiungiOperazioneSuccessiva.PremutoAvanti()
    End Sub

    Private Sub ButtonAnnulla_Click(sender As Object, e As EventArgs) Handles ButtonAnnulla.Click
    End Sub

    Private Sub ButtonAggiungi_Click(sender As Object, e As EventArgs) Handles ButtonEsegui.Click
        ' Set before Close, so ShowDialogConDati sees True once ShowDialog returns.
        ValoreRitorno_internal = True
        ' Cleared so that FormClosing does not ask the user to confirm discarding changes when the
        ' wizard is being confirmed.
        SwValoriModificati_internal = False
        Me.Close()
    End Sub

    ''' <summary>
    ''' This handler and the seven after it simply map the control's Attiva and Disattiva events
    ''' onto the Enabled property of the matching button. The control alone decides when each button
    ''' can be used.
    ''' </summary>
    Private Sub ControlloWizardAggiungiOperazioneSuccessiva_AttivaBottoneAnnulla() Handles ControlloWizardAggiungiOperazioneSuccessiva.AttivaBottoneAnnulla
        ButtonAnnulla.Enabled = True
    End Sub

    Private Sub ControlloWizardAggiungiOperazioneSuccessiva_AttivaBottoneAvanti() Handles ControlloWizardAggiungiOperazioneSuccessiva.AttivaBottoneAvanti
        ButtonAvanti.Enabled = True
    End Sub

    Private Sub ControlloWizardAggiungiOperazioneSuccessiva_AttivaBottoneEsegui() Handles ControlloWizardAggiungiOperazioneSuccessiva.AttivaBottoneEsegui
        ButtonEsegui.Enabled = True
    End Sub

    Private Sub ControlloWizardAggiungiOperazioneSuccessiva_AttivaBottoneIndietro() Handles ControlloWizardAggiungiOperazioneSuccessiva.AttivaBottoneIndietro
        ButtonIndietro.Enabled = True
    End Sub

    Private Sub ControlloWizardAggiungiOperazioneSuccessiva_DisattivaBottoneAnnulla() Handles ControlloWizardAggiungiOperazioneSuccessiva.DisattivaBottoneAnnulla
        ButtonAnnulla.Enabled = False
    End Sub

    Private Sub ControlloWizardAggiungiOperazioneSuccessiva_DisattivaBottoneAvanti() Handles ControlloWizardAggiungiOperazioneSuccessiva.DisattivaBottoneAvanti
        ButtonAvanti.Enabled = False
    End Sub

    Private Sub ControlloWizardAggiungiOperazioneSuccessiva_DisattivaBottoneEsegui() Handles ControlloWizardAggiungiOperazioneSuccessiva.DisattivaBottoneEsegui
        ButtonEsegui.Enabled = False
    End Sub

    Private Sub ControlloWizardAggiungiOperazioneSuccessiva_DisattivaBottoneIndietro() Handles ControlloWizardAggiungiOperazioneSuccessiva.DisattivaBottoneIndietro
        ButtonIndietro.Enabled = False
    End Sub

    ''' <summary>
    ''' Raised by the control when a value changes; this flag is what makes closing the form ask for
    ''' confirmation.
    ''' </summary>
    Private Sub ControlloWizardAggiungiOperazioneSuccessiva_ValoriModificati() Handles ControlloWizardAggiungiOperazioneSuccessiva.ValoriModificati
        SwValoriModificati_internal = True
    End Sub

    ''' <summary>
    ''' Raised by the control once it has saved the current values, so closing the form no longer
    ''' prompts.
    ''' </summary>
    Private Sub ControlloWizardAggiungiOperazioneSuccessiva_ValoriSalvati() Handles ControlloWizardAggiungiOperazioneSuccessiva.ValoriSalvati
        SwValoriModificati_internal = False
    End Sub
End Class
