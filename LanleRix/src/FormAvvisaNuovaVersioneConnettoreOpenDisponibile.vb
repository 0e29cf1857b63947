' Shows a modal notice that a newer version of an Open connector is available and reports whether
' the user asked not to be reminded again. The caller passes the connector to ShowDialogConDati,
' which stores it before the form loads; the Load handler then builds the window's texts from that
' connector and sets the tab order. The dialog returns True only when OK is clicked with the
' checkbox ticked. The other button closes the notice and opens connector management.
Imports LanleRix.ModuliComuni.ModuliComuni

Public Class FormAvvisaNuovaVersioneConnettoreOpenDisponibile
    Private ConnettoreOpenCorrente_internal As AggiornamentoConnettoreOpen
    Private ValoreRitorno_internal As Boolean
    Private SwLanciataGestioneConnettori_internal As Boolean = False
    ''' <summary>
    ''' Blocks until the form closes. The connector must be set before ShowDialog, because Load
    ''' calls GlobalizzaControlli and that method reads DescrizioneConnettore and VersioneConnettore
    ''' from it.
    ''' </summary>
    Public Function ShowDialogConDati(ConnettoreOpen As AggiornamentoConnettoreOpen) As Boolean
        ConnettoreOpenCorrente_internal = ConnettoreOpen
        ShowDialog()
        Return ValoreRitorno_internal
    End Function

    Private Sub FormAvvisaNuovaVersioneConnettoreDisponibile_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim ModuliComuni As New Global.LanleRix.ModuliComuni.ModuliComuni(30)
        Dim IndiceTabIndex As Integer = 0
        GlobalizzaControlli()

        ' Connector management is offered only to administrators. For other users the button stays
        ' visible but cannot be clicked.
        If ModuliComuni.IsAdministrator = False Then
            ButtonGestioneConnettoriOpen.Enabled = False
        End If

        CheckBoxNonMeLoRicordarePiù.TabIndex = IndiceTabIndex
        IndiceTabIndex += 1
        ButtonGestioneConnettoriOpen.TabIndex = IndiceTabIndex
        IndiceTabIndex += 1
        ButtonOK.TabIndex = IndiceTabIndex

        ' The checkbox is cleared on each load, so a reused instance never starts out ticked.
        CheckBoxNonMeLoRicordarePiù.Checked = False
    End Sub

    Sub GlobalizzaControlli()
        Text = My.Resources.Resources.Nuova_versione_disponibile
        LabelTitolo.Text = My.Resources.Resources.Una_nuova_versione_di & " " & ConnettoreOpenCorrente_internal.DescrizioneConnettore & " " & My.Resources.Resources.è_disponibile
        LabelAvviso2.Text = My.Resources.Resources.La_nuova_versione_del_connettore_è
        LabelStringaVersione.Text = ConnettoreOpenCorrente_internal.VersioneConnettore.ToString
        CheckBoxNonMeLoRicordarePiù.Text = My.Resources.Resources.Non_ricordarmelo_ancora
        ButtonGestioneConnettoriOpen.Text = My.Resources.Resources.Gestione_connettori_Open
        ButtonOK.Text = My.Resources.Resources.OK
    End Sub

    Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click
        ' On this path the result is the checkbox state. Closing by any other route leaves the
        ' stored value unchanged, so a fresh instance returns False.
        ValoreRitorno_internal = CheckBoxNonMeLoRicordarePiù.Checked
        Close()
    End Sub

    Private Sub ButtonGestioneConnettori_Click(sender As Object, e As EventArgs) Handles ButtonGestioneConnettoriOpen.Click
        Dim FormGestioneConnettoriOpen As New FormGestioneConnettoriOpen()

        ' ValoreRitorno_internal is not set here, so this path leaves the result as it was and a
        ' fresh instance returns False. The management dialog is opened and disposed inside this
        ' handler.
        SwLanciataGestioneConnettori_internal = True
        Close()
        FormGestioneConnettoriOpen.ShowDialogConDati()
        FormGestioneConnettoriOpen.Dispose()
    End Sub
End Class
