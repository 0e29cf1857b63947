''' <summary>
''' A modal dialog for choosing how to reach a remote machine: by its NetBIOS name or by one of
''' several IP addresses. ShowDialogConDati stores both inputs in fields, enables each radio button
''' only when its data exist, fills the combo box from the list's values, and then shows the form.
''' ButtonConnetti_Click writes the chosen name or address into ValoreRitorno_internal before
''' closing. ShowDialogConDati returns that field once ShowDialog ends. If neither option is
''' available, a critical message box appears instead of the dialog.
''' </summary>
Public Class FormControlloRemotoSceltaConnessione

    Public Function ShowDialogConDati(ByVal NomeNetBIOS As String, ByRef ListaIP As SortedList(Of String, String)) As String

        NomeNetBIOS_internal = NomeNetBIOS
        Sorted_ListaIP_internal = ListaIP

        ' Trim makes a name of only spaces count as absent, so " " disables the NetBIOS option.
        If NomeNetBIOS.Trim() <> "" Then
            RadioButtonNomeNetBIOS.Enabled = True
            RadioButtonNomeNetBIOS.Checked = True
            LabelNomeNetBIOS.Text = NomeNetBIOS
        Else
            'Non ho Nome NetBIOS.Disabilito il RadioButton associato
            RadioButtonNomeNetBIOS.Enabled = False
            LabelNomeNetBIOS.Text = ""
        End If

        If ListaIP.Count > 0 Then
            RadioButtonIndirizzoIP.Enabled = True
            ' The IP option is pre-selected only when there is no name; otherwise the name,
            ' checked above, stays the default choice.
            If RadioButtonNomeNetBIOS.Enabled = False Then
                'Dato che non ho Nome NetBIOS, seleziono l'indirizzo IP senza chiedere
                RadioButtonIndirizzoIP.Checked = True
            End If
            CaricaComboBoxIndirizziIP()
        Else
            'Non ho un indirizzo IP
            RadioButtonIndirizzoIP.Enabled = False
            ComboBoxListaIndirizziIP.Enabled = False
        End If

        ' With both options disabled, no dialog is shown and the field's current value is
        ' returned, which is "" on a fresh form.
        If RadioButtonNomeNetBIOS.Enabled Or RadioButtonIndirizzoIP.Enabled Then
            ButtonConnetti.Enabled = True
            ShowDialog()
        Else
            MsgBox(My.Resources.L_oggetto_non_ha_indirizzi_validi_per_stabilire_una_connessione, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

        Return ValoreRitorno_internal
    End Function

    Dim ValoreRitorno_internal As String = ""
    Dim NomeNetBIOS_internal As String = ""
    Dim ListaIP_internal As List(Of String)
    Dim Sorted_ListaIP_internal As SortedList(Of String, String)

    Public Sub CaricaComboBoxIndirizziIP()
        ComboBoxListaIndirizziIP.Items.Clear()

        ' Items follow the SortedList's key order, not the order of the values, and only the
        ' values are shown.
        For Each IPaddr As KeyValuePair(Of String, String) In Sorted_ListaIP_internal
            ComboBoxListaIndirizziIP.Items.Add(IPaddr.Value)
        Next

        If ComboBoxListaIndirizziIP.Items.Count > 0 Then
            ComboBoxListaIndirizziIP.Enabled = True
            ' Index 0 is the entry with the lowest key, so Connetti always has an address to read.
            ComboBoxListaIndirizziIP.SelectedIndex = 0
        Else
            ComboBoxListaIndirizziIP.Enabled = False
        End If
    End Sub

    Private Sub FormControlloRemotoSceltaConnessione_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GlobalizzaControlli()

        Dim tabIndex_internal As Integer = 0
        ' Sets tab order 0 to 4 in the visual reading order of the controls.
        RadioButtonNomeNetBIOS.TabIndex = tabIndex_internal : tabIndex_internal += 1
        RadioButtonIndirizzoIP.TabIndex = tabIndex_internal : tabIndex_internal += 1
        ComboBoxListaIndirizziIP.TabIndex = tabIndex_internal : tabIndex_internal += 1
        ButtonConnetti.TabIndex = tabIndex_internal : tabIndex_internal += 1
        ButtonAnnulla.TabIndex = tabIndex_internal

    End Sub

    Public Sub GlobalizzaControlli()
        Text = My.Resources.Connessione_remota
        RadioButtonNomeNetBIOS.Text = My.Resources.Nome_NetBIOS
        RadioButtonIndirizzoIP.Text = My.Resources.Indirizzo_IP
        ButtonConnetti.Text = My.Resources.Connetti
        ButtonAnnulla.Text = My.Resources.Annulla
    End Sub

    Private Sub ButtonConnetti_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonConnetti.Click
        ' Enabled is checked as well as Checked. If neither branch matches, ValoreRitorno_internal
        ' keeps its previous value.
        If RadioButtonNomeNetBIOS.Enabled And RadioButtonNomeNetBIOS.Checked Then
            ValoreRitorno_internal = NomeNetBIOS_internal
        ElseIf RadioButtonIndirizzoIP.Enabled And RadioButtonIndirizzoIP.Checked Then
            ValoreRitorno_internal = CStr(ComboBoxListaIndirizziIP.SelectedItem)
        End If
        Me.Close()
    End Sub

    Private Sub ButtonAnnulla_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click
        ' Cancelling leaves ValoreRitorno_internal unchanged, so the caller gets whatever it held
        ' before.
        Me.Close()
    End Sub

    Private Sub LabelNomeNetBIOS_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LabelNomeNetBIOS.Click
        ' Clicking the label acts as a shortcut for its radio button, but only when that option is
        ' available.
        If RadioButtonNomeNetBIOS.Enabled Then
            RadioButtonNomeNetBIOS.Checked = True
        End If
    End Sub

    Private Sub ComboBoxListaIndirizziIP_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxListaIndirizziIP.Click
        ' Opening the address list implies the IP option, so it is selected automatically.
        If RadioButtonIndirizzoIP.Enabled Then
            RadioButtonIndirizzoIP.Checked = True
        End If
    End Sub
End Class
