' Modal dialog that hosts the wizard control for creating a new mail message template. The form
' passes Back, Next and Execute clicks to the control. The control's events then enable, disable
' or relabel the form's buttons. ShowDialogConDati is the entry point: it initializes the form
' once, has the control load its data, resets the flags and shows the form modally. It returns
' True only after the control accepts Execute. A changed-values flag makes closing ask for
' confirmation, and the window size is read from and saved to ChiaviRegistro.
Imports LanleRix.StoredProcedures
Imports LanleRix.Registry

Public Class FormProprietàEMailServer350WizardModelloCrea

    ''' <summary>
    ''' Value returned by ShowDialogConDati; it is set True only in the Execute handler, after the
    ''' control reports success.
    ''' </summary>
    Dim ValoreRitorno_internal As Boolean = False
    ''' <summary>
    ''' Guard so that InizializzaControllo runs its body only on the first call for each form
    ''' instance.
    ''' </summary>
    Dim SwControlloInizializzato_internal As Boolean = False
    ''' <summary>
    ''' Set by the control's ValoriModificati event and cleared on opening and after a successful
    ''' Execute; FormClosing asks for confirmation only while it is True.
    ''' </summary>
    Dim SwValoriModificati_internal As Boolean = False

    Dim NomeServer_internal As String
    Dim NomeDatabase_internal As String
    Dim ConnectionTimeOut_internal As Int16


    Dim LogiXSP_internal As SP

    Dim ChiaviRegistro_internal As ChiaviRegistro

    ''' <summary>
    ''' Stores the connection parameters and restores the saved window size. Repeat calls leave the
    ''' values from the first call in place, although ShowDialogConDati still passes its fresh
    ''' arguments to the control.
    ''' </summary>
    Private Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Int16)
        If SwControlloInizializzato_internal = False Then

            SwControlloInizializzato_internal = True

            'memorizzo tutti i parametri in variabili private in modo hce possano essere usati dalle varie funzioni
            NomeServer_internal = NomeServer
            NomeDatabase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut

            'inizializzazione variabili private
            LogiXSP_internal = New SP(ConnectionTimeOut)
            ChiaviRegistro_internal = New ChiaviRegistro

            ' Restores the size that FormClosing last wrote to the same registry keys, so the
            ' wizard reopens at the size the user left it.
            Me.Width = ChiaviRegistro_internal.FinestraWizardTemplateMessaggio_Width
            Me.Height = ChiaviRegistro_internal.FinestraWizardTemplateMessaggio_Height

        End If
    End Sub


    ''' <summary>
    ''' Must be used instead of a plain ShowDialog, because it creates the ChiaviRegistro object
    ''' that FormClosing writes the size to.
    ''' </summary>
    Public Function ShowDialogConDati(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Int16) As Boolean
        'inizializza le variabili di classe: connection string, ecc.
        InizializzaControllo(NomeServer, NomeDatabase, ConnectionTimeOut)

        'carica i dati iniziali
        ControlloWizardCreaNuovoModelloMail.CaricaDati(NomeServer, NomeDatabase, ConnectionTimeOut)

        ' Both flags are reset before every showing, so a reused instance does not return True or
        ' prompt on close because of an earlier session.
        SwValoriModificati_internal = False
        ValoreRitorno_internal = False
        ' ShowDialog blocks until the form closes, so the return value below reflects what
        ' happened during this showing.
        Me.ShowDialog()

        Return ValoreRitorno_internal

    End Function

    ''' <summary>
    ''' With unsaved changes, answering No sets Cancel and keeps the wizard open; answering Yes, or
    ''' having no changes, lets it close.
    ''' </summary>
    Private Sub FormProprietàEMailServer350WizardModelloCrea_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If SwValoriModificati_internal Then
            If MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati_Procedendo_le_modifiche_andranno_perdute_Vuoi_proseguire, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                e.Cancel = False
            Else
                e.Cancel = True
            End If
        Else
            e.Cancel = False
        End If

        ' The size is saved only when the close actually goes ahead, not when the user cancels it.
        If e.Cancel = False Then
            ChiaviRegistro_internal.FinestraWizardTemplateMessaggio_Width = Me.Width
            ChiaviRegistro_internal.FinestraWizardTemplateMessaggio_Height = Me.Height
        End If

    End Sub

    ''' <summary>
    ''' Sets the translated texts first, then the tab order 0 to 4: the wizard control, Back, Next,
    ''' Execute, Cancel.
    ''' </summary>
    Private Sub FormWizardCreaNuovoModelloMail_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.GlobalizzaControlli()

        Dim IndiceTabIndex As Int32 = 0
        ControlloWizardCreaNuovoModelloMail.TabIndex = IndiceTabIndex
        IndiceTabIndex += 1
        ButtonIndietro.TabIndex = IndiceTabIndex
        IndiceTabIndex += 1
        ButtonAvanti.TabIndex = IndiceTabIndex
        IndiceTabIndex += 1
        ButtonEsegui.TabIndex = IndiceTabIndex
        IndiceTabIndex += 1
        ButtonAnnulla.TabIndex = IndiceTabIndex
    End Sub

    ''' <summary>
    ''' The Execute button starts with the "create" label; the control can later switch it to
    ''' "modify" through its Trasforma events.
    ''' </summary>
    Private Sub GlobalizzaControlli()
        Me.Text = My.Resources.Creazione_guidata_nuovo_modello_di_messaggio
        Me.ButtonIndietro.Text = My.Resources.Indietro
        Me.ButtonAvanti.Text = My.Resources.Avanti
        Me.ButtonEsegui.Text = My.Resources.Crea
        Me.ButtonAnnulla.Text = My.Resources.Annulla

    End Sub

    Private Sub ButtonIndietro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonIndietro.Click
        ControlloWizardCreaNuovoModelloMail.PremutoIndietro()
    End Sub


    Private Sub ButtonAvanti_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAvanti.Click
        ControlloWizardCreaNuovoModelloMail.PremutoAvanti()
    End Sub

    ''' <summary>
    ''' If PremutoEsegui returns False the form stays open. On success the changed flag is cleared
    ''' before Close, so FormClosing does not ask for confirmation about changes that were just
    ''' applied.
    ''' </summary>
    Private Sub ButtonCreaOModifica_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonEsegui.Click
        If ControlloWizardCreaNuovoModelloMail.PremutoEsegui Then
            SwValoriModificati_internal = False
            ValoreRitorno_internal = True
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' The control decides which buttons are usable at each step through these eight enable and
    ''' disable events; the form only applies them.
    ''' </summary>
    Private Sub ControlloWizardCreaNuovoModelloMail_AttivaBottoneAnnulla() Handles ControlloWizardCreaNuovoModelloMail.AttivaBottoneAnnulla
        ButtonAnnulla.Enabled = True
    End Sub

    Private Sub ControlloWizardCreaNuovoModelloMail_AttivaBottoneAvanti() Handles ControlloWizardCreaNuovoModelloMail.AttivaBottoneAvanti
        ButtonAvanti.Enabled = True
    End Sub

    Private Sub ControlloWizardCreaNuovoModelloMail_AttivaBottoneEsegui() Handles ControlloWizardCreaNuovoModelloMail.AttivaBottoneEsegui
        ButtonEsegui.Enabled = True
    End Sub

    Private Sub ControlloWizardCreaNuovoModelloMail_AttivaBottoneIndietro() Handles ControlloWizardCreaNuovoModelloMail.AttivaBottoneIndietro
        ButtonIndietro.Enabled = True
    End Sub

    Private Sub ControlloWizardCreaNuovoModelloMail_DisattivaBottoneAnnulla() Handles ControlloWizardCreaNuovoModelloMail.DisattivaBottoneAnnulla
        ButtonAnnulla.Enabled = False
    End Sub

    Private Sub ControlloWizardCreaNuovoModelloMail_DisattivaBottoneAvanti() Handles ControlloWizardCreaNuovoModelloMail.DisattivaBottoneAvanti
        ButtonAvanti.Enabled = False
    End Sub

    Private Sub ControlloWizardCreaNuovoModelloMail_DisattivaBottoneEsegui() Handles ControlloWizardCreaNuovoModelloMail.DisattivaBottoneEsegui
        ButtonEsegui.Enabled = False
    End Sub

    Private Sub ControlloWizardCreaNuovoModelloMail_DisattivaBottoneIndietro() Handles ControlloWizardCreaNuovoModelloMail.DisattivaBottoneIndietro
        ButtonIndietro.Enabled = False
    End Sub

    Private Sub ControlloWizardCreaNuovoModelloMail_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ControlloWizardCreaNuovoModelloMail.Load

    End Sub

    ''' <summary>
    ''' Cancel only closes the form; FormClosing decides whether to ask first, and
    ''' ValoreRitorno_internal stays False.
    ''' </summary>
    Private Sub ButtonAnnulla_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click
        Me.Close()
    End Sub

    Private Sub ControlloWizardCreaNuovoModelloMail_TrasformaBottoneEseguiInCrea() Handles ControlloWizardCreaNuovoModelloMail.TrasformaBottoneEseguiInCrea
        ButtonEsegui.Text = My.Resources.Crea
    End Sub

    Private Sub ControlloWizardCreaNuovoModelloMail_TrasformaBottoneEseguiInModifica() Handles ControlloWizardCreaNuovoModelloMail.TrasformaBottoneEseguiInModifica
        ButtonEsegui.Text = My.Resources.Modifica
    End Sub

    ''' <summary>
    ''' Raised by the control when the user edits a value, so that closing without Execute asks
    ''' before discarding the changes.
    ''' </summary>
    Private Sub ControlloWizardCreaNuovoModelloMail_ValoriModificati() Handles ControlloWizardCreaNuovoModelloMail.ValoriModificati
        SwValoriModificati_internal = True
    End Sub
End Class
