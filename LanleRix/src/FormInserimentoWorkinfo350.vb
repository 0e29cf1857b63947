''' <summary>
''' A modal dialog that collects a work note's text and a public flag. ShowDialogConDati seeds the
''' checkbox, optionally locks it, shows the form and then copies the text and checkbox back through
''' its ByRef arguments. It returns True only when OK closed the form. Once the text is edited, any
''' close other than OK asks the user to confirm discarding changes.
''' </summary>
Public Class FormInserimentoWorkinfo350

    Private SwValoriModificati_internal As Boolean = False
    Private ValoreRitorno_internal As Boolean = False
    Public Function ShowDialogConDati(ByRef TestoWorkInfo As String, ByRef SwPublic As Boolean, ByVal BloccaSwPublic As Boolean) As Boolean

        Me.CheckBoxSwPublic.Enabled = Not BloccaSwPublic
        Me.CheckBoxSwPublic.Checked = SwPublic

        ' Reset so that a reused instance returns False unless OK is clicked during this showing.
        ValoreRitorno_internal = False
        ShowDialog()
        ' Both values are copied back even after a cancel, so callers must check the return value.
        TestoWorkInfo = TextBoxTestoWorkinfo.Text
        SwPublic = CheckBoxSwPublic.Checked
        ShowDialogConDati = ValoreRitorno_internal

    End Function
    Private Sub FormInserimentoWorkinfo350_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        If SwValoriModificati_internal Then

            If MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati_Procedendo_le_modifiche_andranno_perdute_Vuoi_proseguire, MsgBoxStyle.Exclamation Or vbYesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                e.Cancel = False
            Else
                ' Answering No cancels the close and keeps the dialog open with its current text.
                e.Cancel = True
            End If

        Else
            e.Cancel = False
        End If

    End Sub

    Private Sub FormInserimentoWorkinfo350_Load(sender As Object, e As EventArgs) Handles Me.Load

        Me.GlobalizzaControlli()
        Me.LabelInserisciUnNotaDiLavorazione.BackColor = Color.Transparent
        Me.TextBoxTestoWorkinfo.Text = ""

        Dim indice As Integer = 0
        Me.TextBoxTestoWorkinfo.TabIndex = indice : indice += 1
        Me.CheckBoxSwPublic.TabIndex = indice : indice += 1
        Me.ButtonOK.TabIndex = indice : indice += 1
        Me.ButtonAnnulla.TabIndex = indice

        ' Reset after clearing the text, since that assignment may raise TextChanged and set the
        ' flag.
        SwValoriModificati_internal = False

    End Sub
    Private Sub GlobalizzaControlli()

        Me.Text = My.Resources.Inserimento_nota
        Me.LabelInserisciUnNotaDiLavorazione.Text = My.Resources.Inserisci_una_nota_di_lavorazione
        Me.CheckBoxSwPublic.Text = My.Resources.Questa_nota_è_pubblica
        Me.ButtonOK.Text = My.Resources.OK
        Me.ButtonAnnulla.Text = My.Resources.Annulla

    End Sub

    Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click

        ' Cleared before Close so FormClosing skips the discard prompt on a confirmed OK.
        SwValoriModificati_internal = False
        ValoreRitorno_internal = True
        Me.Close()

    End Sub

    Private Sub ButtonAnnulla_Click(sender As Object, e As EventArgs) Handles ButtonAnnulla.Click

        ValoreRitorno_internal = False
        Me.Close()

    End Sub

    Private Sub TextBoxTestoWorkinfo_TextChanged(sender As Object, e As EventArgs) Handles TextBoxTestoWorkinfo.TextChanged

        SwValoriModificati_internal = True

    End Sub

End Class
