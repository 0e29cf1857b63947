' Modal dialog that collects approval notes and hands them back to the caller only when confirmed
' with OK. ShowDialogConDati prepares the form, shows it and returns whether OK was pressed.
' Typing sets a modified flag, which makes closing without OK ask for confirmation.
Option Explicit On
Imports LanleRix.Libreria.NotificheUnity

Public Class FormElencoConnettoreOpenListaDiApprovazioneCausaleApprovazione
    Private SwValoriModificati As Boolean = False
    Private ValoreRitorno_internal As Boolean = False
    Public Function ShowDialogConDati(ByRef StringaNote As String) As Boolean
        TextBoxNoteApprovazione.Text = ""
        ' Clearing the text box raises TextChanged, which sets the flag, so the flag must be reset
        ' after the clear or every close would prompt.
        SwValoriModificati = False
        ShowDialog()
        ' On any close other than OK, StringaNote keeps the value the caller passed in.
        If ValoreRitorno_internal Then
            StringaNote = TextBoxNoteApprovazione.Text
        End If
        Return ValoreRitorno_internal
    End Function
    Private Sub FormElencoConnettoreOpenListaDiApprovazioneCausaleApprovazione_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Dim Risposta As DialogResult
        If SwValoriModificati Then
            Risposta = MsgBox(My.Resources.Resources.Confermi_l_annullamento_della_procedura, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Resources.Attenzione)
            ' Answering No cancels the close and keeps the dialog open with the typed notes.
            If Risposta = System.Windows.Forms.DialogResult.No Then
                e.Cancel = True
            End If
        End If
    End Sub
    Private Sub FormElencoConnettoreOpenListaDiApprovazioneCausaleApprovazione_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim CountTabIndex As Integer
        GlobalizzaControlli()
        LabelDescrizioneNoteApprovazione.BackColor = System.Drawing.Color.Transparent
        CountTabIndex = 0
        TextBoxNoteApprovazione.TabIndex = CountTabIndex
        CountTabIndex = CountTabIndex + 1
        ButtonOK.TabIndex = CountTabIndex
        CountTabIndex = CountTabIndex + 1
        ButtonAnnulla.TabIndex = CountTabIndex
    End Sub

    Sub GlobalizzaControlli()
        Me.Text = My.Resources.Resources.Note_approvazione
        Me.LabelDescrizioneNoteApprovazione.Text = My.Resources.Resources.Note_approvazione
        Me.ButtonOK.Text = My.Resources.Resources.OK
        Me.ButtonAnnulla.Text = My.Resources.Resources.Annulla
    End Sub

    Private Sub TextBoxNoteApprovazione_TextChanged(sender As Object, e As EventArgs) Handles TextBoxNoteApprovazione.TextChanged
        SwValoriModificati = True
    End Sub

    Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click
        ' The flag is cleared first so that the FormClosing raised by Close completes without
        ' asking.
        SwValoriModificati = False
        ValoreRitorno_internal = True
        Close()
    End Sub
End Class
