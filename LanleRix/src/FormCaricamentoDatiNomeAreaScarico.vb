''' <summary>
''' Dialog for editing an unloading-area name. ShowDialogConDati puts the default into the field and
''' the text box, shows the form modally, and returns the field once the dialog closes. OK copies
''' the typed text into the field, Annulla clears it, and closing the form any other way leaves the
''' default.
''' </summary>
Public Class FormCaricamentoDatiNomeAreaScarico
    'Restituisce il nome dell'area di scarico crata/modificata, passata tramite parametro all'apertura
    Dim NomeRestituito As String
    'Viene passato il nome dell'area di scarico
    Public Function ShowDialogConDati(ByVal NomeDefault As String) As String
        NomeRestituito = NomeDefault
        Me.TextBoxNomeAreaScarico.Text = NomeRestituito
        Me.ShowDialog()
        ' If the window is closed without OK or Annulla, the caller gets back the unchanged
        ' default.
        ShowDialogConDati = NomeRestituito

    End Function

    Private Sub FormCaricamentoDatiNomeAreaScarico_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GlobalizzaControlli()
        Me.LabelNomeAreaScarico.BackColor = System.Drawing.SystemColors.Control
    End Sub

    Public Sub GlobalizzaControlli()
        'Globalizzo il form in base alla lingua impostata 
        Me.Text = My.Resources.Resources.Area_di_scarico
        Me.LabelNomeAreaScarico.Text = My.Resources.Resources.Nome_area_di_scarico
        Me.ButtonOK.Text = My.Resources.Resources.OK
        Me.ButtonAnnulla.Text = My.Resources.Resources.Annulla
    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        ' The text is taken as typed, with no trimming or check, so an empty box also returns an
        ' empty string.
        NomeRestituito = TextBoxNomeAreaScarico.Text
        Me.Close()
    End Sub

    Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click
        ' Clearing the field makes ShowDialogConDati return an empty string once the dialog
        ' closes.
        NomeRestituito = ""
    End Sub
End Class
