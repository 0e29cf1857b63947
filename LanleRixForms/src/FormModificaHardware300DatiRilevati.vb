''' <summary>
''' Displays, in a modal dialog, the manufacturer and model descriptions supplied by the caller,
''' with localized captions and a fixed tab order applied when the form loads.
''' </summary>
Public Class FormModificaHardware300DatiRilevati
#Region "Variabili rentador"

#End Region

    ''' <summary>
    ''' The text boxes are filled before ShowDialog, so they already hold the values when Load runs.
    ''' </summary>
    Public Sub ShowDialogConDati(ByVal DescrizioneProduttore As String, _
                               ByVal DescrizioneModello As String)

        TextBoxNomeProduttoreRilevato.Text = DescrizioneProduttore
        TextBoxNomeModelloRilevato.Text = DescrizioneModello
        Me.ShowDialog()
    End Sub

    Private Sub ButtonChiudi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonChiudi.Click
        Me.Close()
    End Sub

    Private Sub FormModificaHardware30DatiRilevati_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim Tabindex As Int32 = 0

        GlobalizzaControlli()

        LabelNomeProduttoreRilevato.BackColor = Color.Transparent
        LabelNomeModelloRilevato.BackColor = Color.Transparent

        ' Tab order runs 0, 1, 2: manufacturer box, model box, then the close button.
        TextBoxNomeProduttoreRilevato.TabIndex = Tabindex
        Tabindex += 1

        TextBoxNomeModelloRilevato.TabIndex = Tabindex
        Tabindex += 1

        ButtonChiudi.TabIndex = Tabindex
    End Sub

    Public Sub GlobalizzaControlli()
        Me.Text = My.Resources.Modello_rilevato_BIOS
        LabelNomeProduttoreRilevato.Text = My.Resources.Produttore_rilevato
        LabelNomeModelloRilevato.Text = My.Resources.Modello_rilevato
        ButtonChiudi.Text = My.Resources.Chiudi
    End Sub
End Class
