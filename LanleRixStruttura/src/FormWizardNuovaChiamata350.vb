' Hosts a wizard control in a modal dialog for creating new assistance tickets. Enable and disable
' events from the control are relayed to the form's navigation buttons, and the buttons' clicks
' are passed back to the control. ShowDialogConDati is the entry point: it loads data into the
' control and shows the dialog only if loading succeeds, after which the Shown event starts the
' wizard. A flag set by the control's ValoriModificati event makes closing ask for confirmation,
' while a successful creation clears it before closing so no prompt appears.
Imports LanleRix.StoredProcedures.TipoOggettoChiamata
Imports LanleRix.StoredProcedures.TabellaOggettiInformativaCollegato
Imports LanleRix.StoredProcedures.TabOggettiNonCollegabili
Imports LanleRix.StoredProcedures

Public Class FormWizardNuovaChiamata350

    ''' <summary>
    ''' Set when the wizard control reports edited values and cleared only after a successful
    ''' creation, so any other close with pending edits triggers the confirmation in FormClosing.
    ''' </summary>
    Private SwValoriModificati_internal As Boolean = False
    ''' <summary>
    ''' Holds the caller's list object so ButtonCrea_Click can hand it to PremutoEsegui.
    ''' </summary>
    Private ListaChiamateAperte_internal As List(Of OggettoChiamata350)

    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().

    End Sub

    ''' <summary>
    ''' If CaricaDati returns False the dialog is not shown and the list is not stored; the list is
    ''' stored before ShowDialog because the Create button needs it while the dialog is open.
    ''' </summary>
    Public Sub ShowDialogConDati(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, ByVal VersioneDatabase As Version, ByVal SIDOrganizzazione As Guid,
                                 ByVal SIDPostazioneContatto As Guid, ByVal ListaSIDOggetti As List(Of Guid), ByVal TipoOggetti As LanleRix.StoredProcedures.TipoOggettoChiamata, ByRef ProgressBarAperturaChiamate As ProgressBar, ByRef ListaChiamateAperte As List(Of OggettoChiamata350))
        If ControlloWizardNuovaChiamata.CaricaDati(NomeServer, NomeDatabase, ConnectionTimeOut, VersioneDatabase, SIDOrganizzazione, SIDPostazioneContatto, ListaSIDOggetti, TipoOggetti, ProgressBarAperturaChiamate) Then
            ListaChiamateAperte_internal = ListaChiamateAperte
            Call Me.ShowDialog()
        End If
    End Sub

    Private Sub WizardNuovaChiamata350_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Call GlobalizzaControlli()

        ' Tab order is assigned in visual order: wizard control first, then Help, Back, Next,
        ' Create and Cancel.
        Dim TabIndex As Integer = 0

        Me.ControlloWizardNuovaChiamata.TabIndex = TabIndex
        TabIndex += 1
        Me.ButtonHelp.TabIndex = TabIndex
        TabIndex += 1
        Me.ButtonIndietro.TabIndex = TabIndex
        TabIndex += 1
        Me.ButtonAvanti.TabIndex = TabIndex
        TabIndex += 1
        Me.ButtonCrea.TabIndex = TabIndex
        TabIndex += 1
        Me.ButtonAnnulla.TabIndex = TabIndex
    End Sub

    Private Sub WizardNuovaChiamata350_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        ' Starting the wizard in Shown rather than Load lets it begin only once the form is
        ' visible.
        Call ControlloWizardNuovaChiamata.AvviaWizard()
    End Sub

    Private Sub WizardNuovaChiamata350_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        If SwValoriModificati_internal = True Then
            ' Yes lets the close proceed and discards the edits; No cancels the close and keeps
            ' the dialog open.
            If (MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati_Chiudendo_la_finestra_le_modifiche_andranno_perdute_Vuoi_proseguire, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes) Then
                e.Cancel = False
            Else
                e.Cancel = True
            End If
        Else
            e.Cancel = False
        End If
    End Sub

    Public Sub GlobalizzaControlli()
        Me.Text = My.Resources.Creazione_nuovi_ticket_di_assistenza
        Me.ButtonIndietro.Text = My.Resources.Indietro
        Me.ButtonAvanti.Text = My.Resources.Avanti
        Me.ButtonCrea.Text = My.Resources.Crea
        Me.ButtonAnnulla.Text = My.Resources.Annulla
    End Sub

    ''' <summary>
    ''' The handlers down to DisattivaBottoneIndietro only apply the button states that the wizard
    ''' control signals through its events.
    ''' </summary>
    Private Sub OggettoNuovaChiamata_AttivaBottoneAnnulla() Handles ControlloWizardNuovaChiamata.AttivaBottoneAnnulla
        Me.ButtonAnnulla.Enabled = True
    End Sub

    Private Sub OggettoNuovaChiamata_AttivaBottoneAvanti() Handles ControlloWizardNuovaChiamata.AttivaBottoneAvanti
        Me.ButtonAvanti.Enabled = True
    End Sub

    Private Sub ControlloWizardNuovaChiamata_AttivaBottoneEsegui() Handles ControlloWizardNuovaChiamata.AttivaBottoneEsegui
        Me.ButtonCrea.Enabled = True
    End Sub

    Private Sub OggettoNuovaChiamata_AttivaBottoneIndietro() Handles ControlloWizardNuovaChiamata.AttivaBottoneIndietro
        Me.ButtonIndietro.Enabled = True
    End Sub

    Private Sub OggettoNuovaChiamata_DisattivaBottoneAnnulla() Handles ControlloWizardNuovaChiamata.DisattivaBottoneAnnulla
        Me.ButtonAnnulla.Enabled = False
    End Sub

    Private Sub OggettoNuovaChiamata_DisattivaBottoneAvanti() Handles ControlloWizardNuovaChiamata.DisattivaBottoneAvanti
        Me.ButtonAvanti.Enabled = False
    End Sub

    Private Sub ControlloWizardNuovaChiamata_DisattivaBottoneEsegui() Handles ControlloWizardNuovaChiamata.DisattivaBottoneEsegui
        Me.ButtonCrea.Enabled = False
    End Sub

    Private Sub OggettoNuovaChiamata_DisattivaBottoneIndietro() Handles ControlloWizardNuovaChiamata.DisattivaBottoneIndietro
        Me.ButtonIndietro.Enabled = False
    End Sub

    Private Sub OggettoNuovaChiamata_Load(sender As Object, e As EventArgs) Handles ControlloWizardNuovaChiamata.Load

    End Sub

    ''' <summary>
    ''' Any edit reported by the control marks the form as modified; nothing but a successful
    ''' creation resets this.
    ''' </summary>
    Private Sub OggettoNuovaChiamata_ValoriModificati() Handles ControlloWizardNuovaChiamata.ValoriModificati
        SwValoriModificati_internal = True
    End Sub

    Private Sub ButtonIndietro_Click(sender As Object, e As EventArgs) Handles ButtonIndietro.Click
        Call ControlloWizardNuovaChiamata.PremutoIndietro()
    End Sub

    Private Sub ButtonAvanti_Click(sender As Object, e As EventArgs) Handles ButtonAvanti.Click
        Call ControlloWizardNuovaChiamata.PremutoAvanti()
    End Sub

    Private Sub ButtonCrea_Click(sender As Object, e As EventArgs) Handles ButtonCrea.Click
        ' Only a True result clears the modified flag and closes the form; on False the dialog
        ' stays open with the edits intact so the user can retry.
        If ControlloWizardNuovaChiamata.PremutoEsegui(ListaChiamateAperte_internal) = True Then
            SwValoriModificati_internal = False
            Me.Close()
        End If
    End Sub

    Private Sub ButtonHelp_Click(sender As Object, e As EventArgs) Handles ButtonHelp.Click
        Dim Help As New Help35

        Dim IstanzaModuliComuni As New LanleRix.ModuliComuni.ModuliComuni(30)
        ' Opens the ticket-opening help topic from the Help35 help file, with this form as the
        ' owner window.
        IstanzaModuliComuni.ShowHelp(Me, Help.HelpFile, HelpNavigator.Topic, Help.TPHelpDeskTicketApertura)
    End Sub
End Class
