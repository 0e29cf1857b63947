''' <summary>
''' Modal dialog that collects a work note and a "public" flag and hands both back through the ByRef
''' parameters of ShowDialogConDati. Load sets localized captions, clears the text and fixes the tab
''' order. Typing marks the form as modified, so closing asks for confirmation unless OK cleared
''' that mark first. The function returns True only when the dialog was closed through OK.
''' </summary>
Public Class FormInserimentoWorkinfo350
    Private SwValoriModificati_internal As Boolean = False
    Private ValoreRitorno_internal As Boolean = False

    Public Function ShowDialogConDati(ByRef TestoWorkInfo As String, ByRef SwPublic As Boolean, ByVal BloccaSwPublic As Boolean) As Boolean
        CheckBoxSwPublic.Enabled = Not BloccaSwPublic
        CheckBoxSwPublic.Checked = SwPublic
        ' Reset before showing so that an OK from an earlier use of the same instance does not
        ' carry over into this call.
        ValoreRitorno_internal = False
        Me.ShowDialog()
        ' Text and flag are copied back even when the dialog was cancelled, so the caller's
        ' variables change either way.
        TestoWorkInfo = TextBoxTestoWorkinfo.Text()
        SwPublic = CheckBoxSwPublic.Checked
        ShowDialogConDati = ValoreRitorno_internal
    End Function

    'EVENTO DEL FORM CHE SI VERIFICA ALLA CHIUSURA DELLO STESSO.
    Private Sub FormInserimentoWorkinfo350_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If SwValoriModificati_internal Then
            If MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati_Procedendo_le_modifiche_andranno_perdute_Vuoi_proseguire, MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                e.Cancel = False
            Else
                ' Answering No keeps the dialog open with the edits intact.
                e.Cancel = True
            End If
        Else
            e.Cancel = False
        End If
    End Sub

    'EVENTO DEL FORM CHE SI VERIFICA AL CARICAMENTO DELLO STESSO.
    Private Sub FormInserimentoWorkinfo350_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        GlobalizzaControlli()
        LabelInserisciUnNotaDiLavorazione.BackColor = Color.Transparent
        ' Clearing the text raises TextChanged, which sets the modified flag, so the reset at the
        ' end of Load must come after this line.
        TextBoxTestoWorkinfo.Text = ""
        Dim d As Integer = 0
        TextBoxTestoWorkinfo.TabIndex = d : d += 1
        CheckBoxSwPublic.TabIndex = d : d += 1
        ButtonOK.TabIndex = d : d += 1
        ButtonAnnulla.TabIndex = d

        SwValoriModificati_internal = False
    End Sub

    'GLOBALIZZAZIONE CONTROLLI *******************************************************************************
    Private Sub GlobalizzaControlli()
        Me.Text = My.Resources.Inserimento_nota
        LabelInserisciUnNotaDiLavorazione.Text = My.Resources.Inserisci_una_nota_di_lavorazione
        CheckBoxSwPublic.Text = My.Resources.Questa_nota_è_pubblica
        ButtonOK.Text = My.Resources.OK
        ButtonAnnulla.Text = My.Resources.Annulla

    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        ' Clearing the flag lets FormClosing accept the close without asking.
        SwValoriModificati_internal = False
        ValoreRitorno_internal = True
        Me.Close()
    End Sub

    Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click
        ValoreRitorno_internal = False
        Me.Close()
    End Sub

    Private Sub TextBoxTestoWorkinfo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxTestoWorkinfo.TextChanged
        SwValoriModificati_internal = True
    End Sub

End Class
