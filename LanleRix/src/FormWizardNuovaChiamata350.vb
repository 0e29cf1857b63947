''' <summary>
''' Hosts a wizard user control in a modal dialog and relays between the two. ShowDialogConDati has
''' the control load its data first and opens the form only if that succeeds. While the dialog is
''' open, the control enables and disables the form's navigation buttons through events, and each
''' button click is passed back to the control. A flag set by the control's ValoriModificati event
''' makes closing ask for confirmation. A successful PremutoEsegui clears that flag before closing,
''' so no prompt appears.
''' </summary>
Public Class FormWizardNuovaChiamata350
    'indica se i valori sono stati modificati
    Private SwValoriModificati_internal As Boolean = False
    'lista delle chiamate aperte
    Private ListaChiamateAperte_internal As List(Of StoredProcedures.OggettoChiamata350)

    ''' <summary>
    ''' If CaricaDati returns False, the form is never shown and the caller's list reference is not
    ''' stored. The progress bar is only passed on to the control's loading step.
    ''' </summary>
    Public Sub ShowDialogConDati(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, ByVal VersioneDatabase As Version, ByVal SIDOrganizzazione As Guid, ByVal SIDPostazioneContatto As Guid, ByVal ListaSIDOggetti As List(Of Guid), ByVal TipoOggetti As LanleRix.StoredProcedures.TipoOggettoChiamata, ByRef ProgressBarAperturaChiamate As System.Windows.Forms.ProgressBar, ByRef ListaChiamateAperte As List(Of LanleRix.StoredProcedures.OggettoChiamata350))

        If ControlloWizardNuovaChiamata.CaricaDati(NomeServer, NomeDatabase, ConnectionTimeOut, VersioneDatabase, SIDOrganizzazione, SIDPostazioneContatto, ListaSIDOggetti, TipoOggetti, ProgressBarAperturaChiamate) = True Then
            'salva la lista delle chiamate
            ListaChiamateAperte_internal = ListaChiamateAperte
            ' The dialog is modal, so this call blocks until the form closes.
            Me.ShowDialog()
        End If
    End Sub

    Private Sub WizardNuovaChiamata350_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        'globalizza i controlli del form
        GlobalizzaControlli()

        'imposta gli indici di tabulazione dei controlli della form
        Dim indice As Integer = 0

        ' The resulting tab order is Indietro 0, Avanti 1, Crea 2, Annulla 3, matching the
        ' buttons' left-to-right role in the wizard.
        Me.ButtonIndietro.TabIndex = indice
        indice = indice + 1
        Me.ButtonAvanti.TabIndex = indice
        indice = indice + 1
        Me.ButtonCrea.TabIndex = indice
        indice = indice + 1
        Me.ButtonAnnulla.TabIndex = indice

    End Sub

    Private Sub WizardNuovaChiamata350_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' The wizard starts on Shown rather than Load, so the control begins only once the form is
        ' already on screen.
        ControlloWizardNuovaChiamata.AvviaWizard()
    End Sub

    Private Sub WizardNuovaChiamata350_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' The prompt appears only after the control has raised ValoriModificati. Answering No sets
        ' Cancel and keeps the dialog open with its current values.
        If SwValoriModificati_internal Then
            'verifica se l'utente ha modificato qualche valore ed esce senza salvare
            If MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati_Procedendo_le_modifiche_andranno_perdute_Vuoi_proseguire, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                e.Cancel = False
            Else
                e.Cancel = True
            End If
        Else
            e.Cancel = False
        End If

    End Sub

    Sub GlobalizzaControlli()
        'globalizza i controlli del form
        Me.Text = My.Resources.Creazione_nuovi_ticket_di_assistenza

        Me.ButtonIndietro.Text = My.Resources.Indietro
        Me.ButtonAvanti.Text = My.Resources.Avanti
        Me.ButtonCrea.Text = My.Resources.Crea
        Me.ButtonAnnulla.Text = My.Resources.Annulla
    End Sub

    ''' <summary>
    ''' In the enable and disable handlers below, the control decides which buttons are usable at
    ''' each step. The form only applies those states.
    ''' </summary>
    Private Sub OggettoNuovaChiamata_AttivaBottoneAnnulla() Handles ControlloWizardNuovaChiamata.AttivaBottoneAnnulla
        ButtonAnnulla.Enabled = True
    End Sub

    Private Sub OggettoNuovaChiamata_AttivaBottoneAvanti() Handles ControlloWizardNuovaChiamata.AttivaBottoneAvanti
        ButtonAvanti.Enabled = True
    End Sub

    Private Sub ControlloWizardNuovaChiamata_AttivaBottoneEsegui() Handles ControlloWizardNuovaChiamata.AttivaBottoneEsegui
        Me.ButtonCrea.Enabled = True
    End Sub

    Private Sub OggettoNuovaChiamata_AttivaBottoneIndietro() Handles ControlloWizardNuovaChiamata.AttivaBottoneIndietro
        ButtonIndietro.Enabled = True
    End Sub

    Private Sub OggettoNuovaChiamata_DisattivaBottoneAnnulla() Handles ControlloWizardNuovaChiamata.DisattivaBottoneAnnulla
        ButtonAnnulla.Enabled = False
    End Sub

    Private Sub OggettoNuovaChiamata_DisattivaBottoneAvanti() Handles ControlloWizardNuovaChiamata.DisattivaBottoneAvanti
        ButtonAvanti.Enabled = False
    End Sub

    Private Sub ControlloWizardNuovaChiamata_DisattivaBottoneEsegui() Handles ControlloWizardNuovaChiamata.DisattivaBottoneEsegui
        Me.ButtonCrea.Enabled = False
    End Sub

    Private Sub OggettoNuovaChiamata_DisattivaBottoneIndietro() Handles ControlloWizardNuovaChiamata.DisattivaBottoneIndietro
        ButtonIndietro.Enabled = False
    End Sub

    Private Sub OggettoNuovaChiamata_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ControlloWizardNuovaChiamata.Load

    End Sub

    ''' <summary>
    ''' The flag is never reset here. Only a successful Crea clears it, so any edit keeps the close
    ''' prompt active until then.
    ''' </summary>
    Private Sub OggettoNuovaChiamata_ValoriModificati() Handles ControlloWizardNuovaChiamata.ValoriModificati
        'in questo modo, quando viene chiusa il form viene verificato se vengono cancellate le modifiche
        SwValoriModificati_internal = True
    End Sub

    Private Sub ButtonIndietro_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonIndietro.Click
        ControlloWizardNuovaChiamata.PremutoIndietro()
    End Sub

    Private Sub ButtonAvanti_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonAvanti.Click
        ControlloWizardNuovaChiamata.PremutoAvanti()
    End Sub

    Private Sub ButtonCrea_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonCrea.Click
        'se il controllo termina correttamente viene salvata la lista delle chiamate aperte e la form viene chiusa
        If ControlloWizardNuovaChiamata.PremutoEsegui(ListaChiamateAperte_internal) Then
            ' Clearing the flag before Close keeps FormClosing from asking to discard changes
            ' right after a successful create.
            SwValoriModificati_internal = False
            Me.Close()
        End If
    End Sub
End Class
