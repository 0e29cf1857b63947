' Modal month-picking dialog. ShowDialogConDati sets the picker's bounds and starting date, shows
' the form, and returns DataSelezionata once it closes. Only OK overwrites that field with the
' picker's date, so any other way of closing returns FunzioniRentador.DATA_DUMMY.
Imports System.Windows.Forms
Imports LanleRix
Imports LanleRix.Forms

Public Class FormInserimentoMese

  Private DataSelezionata As DateTime

  Public Function ShowDialogConDati(ByVal StringaTitolo As String, ByVal PrimaDataPossibile As DateTime, ByVal DataCorrente As DateTime) As DateTime
    ' Resetting first keeps a date chosen in an earlier showing of the same instance from being
    ' returned.
    DataSelezionata = FunzioniRentador.DATA_DUMMY
    ControlloMonthPicker.PrimaDataPossibile = PrimaDataPossibile
    ControlloMonthPicker.DataCorrente = DataCorrente
    Me.Text = StringaTitolo
    ' ShowDialog blocks until the form closes, so the Return below reads the final choice.
    ShowDialog()
    Return DataSelezionata
  End Function

  Private Sub FormInserimentoMese_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
    ' Globalizzazione controlli
    GlobalizzaControlli()

    ' Ordine ingresso controlli
    Dim NewTabIndex As Int32 = 0
    ' Tab order runs picker, OK, Annulla as indices 0, 1, 2.
    ControlloMonthPicker.TabIndex = NewTabIndex
    NewTabIndex += 1
    ButtonOK.TabIndex = NewTabIndex
    NewTabIndex += 1
    ButtonAnnulla.TabIndex = NewTabIndex
  End Sub

  Public Sub GlobalizzaControlli()
    ButtonOK.Text = My.Resources.OK
    ButtonAnnulla.Text = My.Resources.Annulla
  End Sub

  Private Sub ButtonOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonOK.Click
    DataSelezionata = ControlloMonthPicker.DataCorrente
    Close()
  End Sub

  Private Sub ButtonAnnulla_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonAnnulla.Click
    DataSelezionata = FunzioniRentador.DATA_DUMMY
  End Sub

End Class
