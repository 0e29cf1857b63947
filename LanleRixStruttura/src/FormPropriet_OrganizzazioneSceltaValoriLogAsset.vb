' Shows two check boxes for logging IPv4 and IPv6 address changes, pre-filled from the caller's
' values, and reports back the chosen values together with whether the user cancelled.
Imports System.Windows.Forms
Public Class FormProprietàOrganizzazioneSceltaValoriLogAsset
    ''' <summary>
    ''' Set only by ButtonAnnulla_Click and never cleared anywhere in this class.
    ''' </summary>
    Dim SwAnnullaFinestra As Boolean = False

    Friend Function ShowDialogConDati(ByRef LogIPv4 As Boolean, ByRef LogIPv6 As Boolean) As Boolean
        Dim EsitoPositivo As Boolean = True

        CheckBoxLogModificheIPv4.Checked = LogIPv4
        CheckBoxLogModificheIPv6.Checked = LogIPv6

        ' Modal, so the lines below run only after the form has closed.
        Me.ShowDialog()

        If SwAnnullaFinestra Then
            EsitoPositivo = False
        End If

        ' Written back from the check boxes even when the dialog was cancelled, so callers should
        ' test the return value before using them.
        LogIPv4 = CheckBoxLogModificheIPv4.Checked
        LogIPv6 = CheckBoxLogModificheIPv6.Checked

        Return EsitoPositivo
    End Function

    Private Sub FormProprietàOrganizzazioneSceltaValoriLogAsset_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim Cont As Int32 = 0

        GlobalizzaControlli()

        CheckBoxLogModificheIPv4.TabIndex = Cont
        Cont = Cont + 1
        CheckBoxLogModificheIPv6.TabIndex = Cont
        Cont = Cont + 1

        ButtonOK.TabIndex = Cont
        Cont = Cont + 1
        ButtonAnnulla.TabIndex = Cont
    End Sub

    Public Sub GlobalizzaControlli()
        Me.Text = My.Resources.Seleziona_valori
        CheckBoxLogModificheIPv4.Text = My.Resources.Registra_modifiche_indirizzo_IPv4
        CheckBoxLogModificheIPv6.Text = My.Resources.Registra_modifiche_indirizzo_IPv6
    End Sub

    Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click
        SwAnnullaFinestra = True
    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        Me.Close()
    End Sub
End Class
