''' <summary>
''' Modal dialog asking how to reach a remote host: by NetBIOS name, IPv4 address or IPv6 address.
''' ShowDialogConDati fills the embedded selection control, shows the form, then maps the control's
''' choice to a TipoConnessioneRemota only if the OK handler set the flag. Any other way of closing
''' yields ANNULLA_CONNESSIONE.
''' </summary>
Public Class FormSceltaIndirizzoConnessioneRemota302


    Private SwPremutoBottoneOK_internal As Boolean = False

    Public Function ShowDialogConDati(ByVal NomeNetBIOS As String, ByVal IndirizzoIPv4 As String, ByVal IndirizzoIPv6 As String) As TipoConnessioneRemota
        Dim ValoreRitornato As TipoConnessioneRemota = TipoConnessioneRemota.ANNULLA_CONNESSIONE
        ControlloSceltaIndirizzoConnessioneRemota.CaricaDati(NomeNetBIOS, IndirizzoIPv4, IndirizzoIPv6)
        ' Reset for each showing so an earlier OK on a reused form is not carried over.
        SwPremutoBottoneOK_internal = False
        Me.ShowDialog()
        If SwPremutoBottoneOK_internal Then
            ' Checked in order, so NetBIOS wins over IPv4, which wins over IPv6; with no choice
            ' set the result stays ANNULLA_CONNESSIONE.
            If ControlloSceltaIndirizzoConnessioneRemota.SwScegliNomeNetBIOS Then
                ValoreRitornato = TipoConnessioneRemota.USA_NOME_NET_BIOS
            ElseIf ControlloSceltaIndirizzoConnessioneRemota.SwScegliIndirizzoIPv4 Then
                ValoreRitornato = TipoConnessioneRemota.USA_INDIRIZZO_IPv4
            ElseIf ControlloSceltaIndirizzoConnessioneRemota.SwScegliIndirizzoIPv6 Then
                ValoreRitornato = TipoConnessioneRemota.USA_INDIRIZZO_IPv6
            End If
        Else
            ValoreRitornato = TipoConnessioneRemota.ANNULLA_CONNESSIONE
        End If
        ShowDialogConDati = ValoreRitornato
    End Function

    Private Sub FormSceltaIndirizzoConnessioneRemota_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GlobalizzaControlli()
        ' Tab order runs selection control 0, OK 1, Annulla 2.
        Dim indiceTab As Integer = 0

        ControlloSceltaIndirizzoConnessioneRemota.TabIndex = indiceTab
        indiceTab += 1

        ButtonOK.TabIndex = indiceTab
        indiceTab += 1

        ButtonAnnulla.TabIndex = indiceTab
    End Sub

    Public Sub GlobalizzaControlli()
        Me.Text = My.Resources.Resources.Scegli_il_tipo_di_connessione
        ButtonOK.Text = My.Resources.Resources.OK
        ButtonAnnulla.Text = My.Resources.Resources.Annulla
    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        ' Set before Close so the flag is in place when ShowDialog returns.
        SwPremutoBottoneOK_internal = True
        Me.Close()
    End Sub

    Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click
        SwPremutoBottoneOK_internal = False
    End Sub
End Class
