' Hosts a wizard user control for creating new assistance tickets inside a modal dialog, with its
' own navigation buttons. ShowDialogConDati loads the data into the control first and opens the
' dialog only when loading succeeds. Once the form is shown, the control drives the dialog by
' raising events that enable or disable the navigation buttons and mark values as modified. The
' buttons hand each step back to the control. The modified flag decides whether closing asks for
' confirmation, and a successful creation clears that flag before the form closes.
Imports LanleRix.StoredProcedures


''' <summary>
''' Form strutturale che contiene un controllo utente che implementa un wizard
''' </summary>
Public Class FormWizardNuovaChiamata351
    ''' <summary>
    ''' Set by the control's ValoriModificati event and cleared only after a successful creation.
    ''' While it is True, closing the form needs the user's confirmation.
    ''' </summary>
    Private SwValoriModificati_internal As Boolean = False
    ''' <summary>
    ''' Holds the same list object the caller passed, so whatever PremutoEsegui does to it stays
    ''' visible to the caller after the dialog closes.
    ''' </summary>
    Private ListaChiamateAperte_internal As List(Of OggettoChiamata350)


    Public Sub ShowDialogConDati(NomeServer As String, NomeDatabase As String, ConnectionTimeOut As Int16, _
                                 VersioneDatabase As Version, _
                                 SIDOrganizzazione As Guid, _
                                 SIDPostazioneContatto As Guid, _
                                 ListaSIDOggetti As List(Of Guid), _
                                 TipoOggetti As TipoOggettoChiamata, _
                                 ByRef ProgressBarAperturaChiamate As ProgressBar, _
                                 ByRef ListaChiamateAperte As List(Of OggettoChiamata350))

        ' If CaricaDati returns False, the dialog is never shown and the caller's list is not
        ' stored.
        If ControlloWizardNuovaChiamata.CaricaDati(NomeServer, NomeDatabase, ConnectionTimeOut, _
                                                   VersioneDatabase, _
                                                   SIDOrganizzazione, _
                                                   SIDPostazioneContatto, _
                                                   ListaSIDOggetti, _
                                                   TipoOggetti, _
                                                   ProgressBarAperturaChiamate) Then

            ListaChiamateAperte_internal = ListaChiamateAperte

            ' ShowDialog blocks until the form closes, so the caller reads the list only after the
            ' wizard has finished.
            Me.ShowDialog()
        End If
    End Sub


    Private Sub WizardNuovaChiamata350_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        GlobalizzaControlli()

        ' Sets the keyboard order: wizard control 0, Help 1, Indietro 2, Avanti 3, Crea 4, Annulla
        ' 5.
        Dim IndiceTab As Integer = 0

        ControlloWizardNuovaChiamata.TabIndex = IndiceTab
        IndiceTab += 1
        ButtonHelp.TabIndex = IndiceTab
        IndiceTab += 1
        ButtonIndietro.TabIndex = IndiceTab
        IndiceTab += 1
        ButtonAvanti.TabIndex = IndiceTab
        IndiceTab += 1
        ButtonCrea.TabIndex = IndiceTab
        IndiceTab += 1
        ButtonAnnulla.TabIndex = IndiceTab
    End Sub

    Private Sub WizardNuovaChiamata350_Shown(sender As Object, e As System.EventArgs) Handles MyBase.Shown
        ' Starts the wizard in Shown rather than Load, so it runs after the captions are localised
        ' and the window is visible.
        ControlloWizardNuovaChiamata.AvviaWizard()
    End Sub

    ''' <summary>
    ''' Decides whether the window may close. It asks for confirmation only when values were
    ''' modified, and cancels the close if the user answers No.
    ''' </summary>
    Private Sub WizardNuovaChiamata350_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        If SwValoriModificati_internal Then

            ' Any answer other than Yes, including closing the message box, keeps the form open.
            If MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati_Chiudendo_la_finestra_le_modifiche_andranno_perdute_Vuoi_proseguire, _
                      MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, _
                      My.Resources.Attenzione) = MsgBoxResult.Yes Then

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

        ButtonIndietro.Text = My.Resources.Indietro
        ButtonAvanti.Text = My.Resources.Avanti
        ButtonCrea.Text = My.Resources.Crea
        ButtonAnnulla.Text = My.Resources.Annulla
    End Sub

    ''' <summary>
    ''' These handlers map each event from the control onto the Enabled state of one button. Which
    ''' buttons are active at each step is decided inside the control.
    ''' </summary>
    Private Sub ControlloWizardNuovaChiamata_AttivaBottoneAnnulla() Handles ControlloWizardNuovaChiamata.AttivaBottoneAnnulla
        ButtonAnnulla.Enabled = True
    End Sub

    Private Sub ControlloWizardNuovaChiamata_AttivaBottoneAvanti() Handles ControlloWizardNuovaChiamata.AttivaBottoneAvanti
        ButtonAvanti.Enabled = True
    End Sub

    Private Sub ControlloWizardNuovaChiamata_AttivaBottoneEsegui() Handles ControlloWizardNuovaChiamata.AttivaBottoneEsegui
        ButtonCrea.Enabled = True
    End Sub

    Private Sub ControlloWizardNuovaChiamata_AttivaBottoneIndietro() Handles ControlloWizardNuovaChiamata.AttivaBottoneIndietro
        ButtonIndietro.Enabled = True
    End Sub

    Private Sub ControlloWizardNuovaChiamata_DisattivaBottoneAnnulla() Handles ControlloWizardNuovaChiamata.DisattivaBottoneAnnulla
        ButtonAnnulla.Enabled = False
    End Sub

    Private Sub ControlloWizardNuovaChiamata_DisattivaBottoneAvanti() Handles ControlloWizardNuovaChiamata.DisattivaBottoneAvanti
        ButtonAvanti.Enabled = False
    End Sub

    Private Sub ControlloWizardNuovaChiamata_DisattivaBottoneEsegui() Handles ControlloWizardNuovaChiamata.DisattivaBottoneEsegui
        ButtonCrea.Enabled = False
    End Sub

    Private Sub ControlloWizardNuovaChiamata_DisattivaBottoneIndietro() Handles ControlloWizardNuovaChiamata.DisattivaBottoneIndietro
        ButtonIndietro.Enabled = False
    End Sub

    Private Sub ControlloWizardNuovaChiamata_ValoriModificati() Handles ControlloWizardNuovaChiamata.ValoriModificati
        SwValoriModificati_internal = True
    End Sub

    Private Sub ButtonIndietro_Click(sender As System.Object, e As System.EventArgs) Handles ButtonIndietro.Click
        ControlloWizardNuovaChiamata.PremutoIndietro()
    End Sub

    Private Sub ButtonAvanti_Click(sender As System.Object, e As System.EventArgs) Handles ButtonAvanti.Click
        ControlloWizardNuovaChiamata.PremutoAvanti()
    End Sub

    Private Sub ButtonCrea_Click(sender As System.Object, e As System.EventArgs) Handles ButtonCrea.Click
        ' Closes only when PremutoEsegui reports success. On failure the form stays open and the
        ' modified flag keeps its value.
        If ControlloWizardNuovaChiamata.PremutoEsegui(ListaChiamateAperte_internal) Then
            ' Cleared before Close, so FormClosing lets the form close without asking for
            ' confirmation.
            SwValoriModificati_internal = False
            Me.Close()
        End If
    End Sub

    Private Sub ButtonHelp_Click(sender As System.Object, e As System.EventArgs) Handles ButtonHelp.Click
        Dim MyHelp As New Help35

        ' Opens the help file at the ticket-opening topic, with HelpNavigator.Topic passed as an
        ' integer.
        Dim MyModuliComuni As New ModuliComuni.ModuliComuni(30)
        MyModuliComuni.ShowHelp(Me, MyHelp.HelpFile, CInt(HelpNavigator.Topic), MyHelp.TPHelpDeskTicketApertura)
    End Sub
End Class
