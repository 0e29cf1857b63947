''' <summary>
''' A modal dialog that asks for a layout name and returns it through a ByRef argument. Callers use
''' ShowDialogConDati, which shows the form and then reads a flag that is set only when OK is
''' clicked with a name other than "-". Closing any other way gives the caller an empty name and
''' Abort.
''' </summary>
Public Class FormInserimentoNomeLayout

    ''' <summary>
    ''' Stays False after Annulla or closing the window, which makes ShowDialogConDati return Abort.
    ''' </summary>
    Dim SwConfermaNome As Boolean = False

    Public Overloads Function ShowDialogConDati(ByRef StringaNome As String) As DialogResult
        ShowDialog()
        If SwConfermaNome Then
            ' Leading and trailing spaces are removed, so "  Sala  " comes back as "Sala".
            StringaNome = Trim(TextBoxNomeLayout.Text)
            Return System.Windows.Forms.DialogResult.OK
        Else
            StringaNome = ""
            Return System.Windows.Forms.DialogResult.Abort
        End If
    End Function

    Private Sub FormTrasferisciHardwareCausale_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        GlobalizzaControlli()

        LabelNomeLayout.BackColor = SystemColors.Control
        TextBoxNomeLayout.Text = ""

        ' Sets the tab order: name box first, then OK, then Annulla.
        Dim TabIndex As Integer
        TabIndex = 0
        TextBoxNomeLayout.TabIndex = TabIndex
        TabIndex = TabIndex + 1
        ButtonOK.TabIndex = TabIndex
        TabIndex = TabIndex + 1
        ButtonAnnulla.TabIndex = TabIndex

    End Sub

    Public Sub GlobalizzaControlli()

        Text = My.Resources.Inserimento_nome_layout
        LabelNomeLayout.Text = My.Resources.Nome_layout
        ButtonOK.Text = My.Resources.OK
        ButtonAnnulla.Text = My.Resources.Annulla

    End Sub

    Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click
        Close()
    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        ' The text is trimmed before the test, so " - " is refused too, and the dialog stays open.
        If Trim(TextBoxNomeLayout.Text) <> "-" Then
            SwConfermaNome = True
            Close()
        Else
            MsgBox(My.Resources.Il_nome_inserito_non_può_essere_utilizzato_come_nome_layout, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If
    End Sub

End Class
