' Modal dialog that edits a single operator description. ShowDialogConDati seeds the text box and
' blocks in ShowDialog. Afterwards it writes the trimmed text back to its ByRef argument only when
' OK was accepted, and returns that same flag.
Imports System.Windows.Forms
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni

Public Class FormOperatoriNuovoOperatore250

    Private DescrizioneOperatoreInterna As String
    Private SwPremutoOK As Boolean

    Public Function ShowDialogConDati(ByRef DescrizioneOperatore As String) As Boolean

        DescrizioneOperatoreInterna = DescrizioneOperatore

        ShowDialog()

        ' Cancel, or closing the window, leaves the caller's string untouched.
        If SwPremutoOK Then
            DescrizioneOperatore = Trim(TextBoxDescrizioneOperatore.Text)
        End If

        Return SwPremutoOK
    End Function

    Private Sub FormOperatoriNuovoOperatore_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Dim j As Integer

        GlobalizzaControlli()
        ' Starts False so that any way of closing other than an accepted OK counts as cancelled.
        SwPremutoOK = False
        LabelDescrizioneOperatore.BackColor = Control.DefaultBackColor
        TextBoxDescrizioneOperatore.Text = DescrizioneOperatoreInterna
        ' The tab order runs text box 0, Help 1, OK 2, Cancel 3.
        j = 0
        Me.TextBoxDescrizioneOperatore.TabIndex = j
        j = j + 1
        Me.ButtonHelp.TabIndex = j
        j = j + 1
        Me.ButtonOK.TabIndex = j
        j = j + 1
        Me.ButtonAnnulla.TabIndex = j
    End Sub

    Public Sub GlobalizzaControlli()
        Me.Text = My.Resources.Nuovo_operatore
        Me.LabelDescrizioneOperatore.Text = My.Resources.Descrizione_operatore
        Me.ButtonOK.Text = My.Resources.OK
        Me.ButtonAnnulla.Text = My.Resources.Annulla
    End Sub

    Private Sub ButtonOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonOK.Click

        ' Blank or whitespace-only text is rejected and the dialog stays open, so a confirmed
        ' result is never empty.
        If Trim(TextBoxDescrizioneOperatore.Text) = "" Then
            MsgBox(My.Resources.Inserire_una_descrizione_valida, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
            Exit Sub
        End If

        SwPremutoOK = True
        Me.Close()
    End Sub

    Private Sub ButtonAnnulla_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonAnnulla.Click
        Me.Close()
    End Sub

    Private Sub ButtonHelp_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonHelp.Click
        Dim Help30 As New Help35
        Dim Moduli As New LanleRix.ModuliComuni.ModuliComuni(30)

        ' Opens the Help35 help file at a fixed topic, with this dialog as the owner.
        Moduli.ShowHelp(Me, Help30.HelpFile, HelpNavigator.Topic, Help30.TPHelpDeskRuoliGruppiSupportoEOperatori)
    End Sub
End Class
