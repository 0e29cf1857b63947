''' <summary>
''' A modal dialog that asks for the reason of a transfer. ShowDialogConDati shows the form and,
''' once it closes, returns the trimmed text through its ByRef argument with OK, but only if the OK
''' button set the confirmation flag. Any other way of closing gives an empty string and Abort. On
''' load, captions come from the resources and the tab order is text box, OK, Annulla.
''' </summary>
Public Class FormTrasferimentiPostazioniCausale
    ''' <summary>
    ''' Only ButtonOK_Click sets this to True, so it stays False when the form is closed by Annulla
    ''' or the title bar.
    ''' </summary>
    Dim SwConfermaCausale As Boolean = False
    Public Function ShowDialogConDati( ByRef StringaCausale As String ) As DialogResult
        ' ShowDialog blocks here until Close runs, so the flag is final when checked.
        ShowDialog( )
        If SwConfermaCausale Then
            StringaCausale = Trim( TextBoxCausaleTrasferimento.Text )
            Return DialogResult.OK
        Else
            StringaCausale = ""
            Return DialogResult.Abort
        End If
    End Function
    Private Sub FormTrasferisciHardwareCausale_Load( sender As Object, e As EventArgs ) Handles MyBase.Load
        Dim IntTabIndex As Integer = 0
        GlobalizzaControlli( )
        LabelCausaleTrasferimento.BackColor = SystemColors.Control
        TextBoxCausaleTrasferimento.Text = ""
        TextBoxCausaleTrasferimento.TabIndex = IntTabIndex
        IntTabIndex += 1
        ButtonOK.TabIndex = IntTabIndex
        IntTabIndex += 1
        ButtonAnnulla.TabIndex = IntTabIndex
    End Sub
    Sub GlobalizzaControlli( )
        Text = My.Resources.Resources.Causale_del_trasferimento
        LabelCausaleTrasferimento.Text = My.Resources.Resources.Causale_del_trasferimento
        ButtonOK.Text = My.Resources.Resources.OK
        ButtonAnnulla.Text = My.Resources.Resources.Annulla
    End Sub
    Private Sub ButtonAnnulla_Click( sender As Object, e As EventArgs ) Handles ButtonAnnulla.Click
        Close( )
    End Sub

    Private Sub ButtonOK_Click( sender As Object, e As EventArgs ) Handles ButtonOK.Click
        SwConfermaCausale = True
        Close( )
    End Sub

End Class
