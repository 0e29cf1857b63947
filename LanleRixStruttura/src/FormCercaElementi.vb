' Modal search dialog: the caller passes a search string and a flag by reference, and the form
' collects a non-blank trimmed key and the state of a checkbox. ShowDialogConDati writes both back
' after the dialog closes, passing the key through LogiXSP_internal.FormattaStringaPerQuerySQL on
' the way out. It returns True only when ButtonOK accepted a key.
Imports LanleRix.StoredProcedures

Public Class FormCercaElementi
    Dim StringaRicerca_internal As String = ""
    Dim SwValoreRitorno_internal As Boolean = False
    '
    Dim LogiXSP_internal As New SP(30)

    'se SwCercaScarico=TRUE devo cercare anche negli elementi scaricati in un'altra View
    Friend Function ShowDialogConDati(ByRef StringaRicerca As String, ByRef SwCercaScarico As Boolean) As Boolean
        ' Kept so that, if the dialog closes without OK, the caller's own string is what gets
        ' formatted and handed back.
        StringaRicerca_internal = StringaRicerca

        If SwCercaScarico = True Then
            CheckBoxRicercaElementiScaricati.Enabled = True
        Else
            CheckBoxRicercaElementiScaricati.Enabled = False
        End If

        Me.ShowDialog()

        StringaRicerca = LogiXSP_internal.FormattaStringaPerQuerySQL(StringaRicerca_internal)

        ' Read even when the checkbox was left disabled, so the caller gets whatever Checked holds
        ' at that point.
        SwCercaScarico = CheckBoxRicercaElementiScaricati.Checked

        ShowDialogConDati = SwValoreRitorno_internal
        ' Every caller makes a new form for one search and reads only what this returns.
        Me.Dispose()
    End Function

    Private Sub FormCercaElementi_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Dim i As Short

        i = 0

        GlobalizzaControlli()

        LabelChiaveRicerca.BackColor = System.Drawing.SystemColors.Control

        ' The incoming search string is not shown in the box, so the user always types a new key.
        TextBoxChiaveRicerca.Text = ""

        TextBoxChiaveRicerca.TabIndex = i : i += 1
        CheckBoxRicercaElementiScaricati.TabIndex = i : i += 1
        ButtonOK.TabIndex = i : i += 1
        ButtonAnnulla.TabIndex = i

        TextBoxChiaveRicerca.Focus()
    End Sub

    Sub GlobalizzaControlli()
        Me.Text = My.Resources.Trova_oggetti
        LabelChiaveRicerca.Text = My.Resources.Chiave_di_ricerca
        CheckBoxRicercaElementiScaricati.Text = My.Resources.Ricerca_anche_negli_oggetti_scaricati
        ButtonOK.Text = My.Resources.OK
        ButtonAnnulla.Text = My.Resources.Annulla
    End Sub

    Private Sub ButtonOK_Click(sender As System.Object, e As System.EventArgs) Handles ButtonOK.Click
        ' A blank or whitespace-only key shows an error and leaves the dialog open, with the
        ' result still False.
        If TextBoxChiaveRicerca.Text.Trim <> "" Then
            StringaRicerca_internal = TextBoxChiaveRicerca.Text.Trim

            SwValoreRitorno_internal = True

            Me.Close()
        Else
            MsgBox(My.Resources.Inserire_una_stringa_valida_per_la_ricerca, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If
    End Sub

    Private Sub ButtonAnnulla_Click(sender As System.Object, e As System.EventArgs) Handles ButtonAnnulla.Click
        SwValoreRitorno_internal = False
    End Sub
End Class
