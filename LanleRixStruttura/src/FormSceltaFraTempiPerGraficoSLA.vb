''' <summary>
''' The choice the SLA charts ask for: which time the service level is measured on (assignment,
''' processing from 3.5 on, closing) and the minimum percentage that meets the target, handed back
''' through ValoreSLA. Cancelling returns NESSUNO, which the callers read as "no chart".
''' </summary>
Public Class FormSceltaFraTempiPerGraficoSLA
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Assignment is preselected, so pressing OK without touching the options returns RESPONSE.
    ''' </summary>
    Private ReadOnly OpzioneAssegnazione As New RadioButton With {.AutoSize = True, .Location = New Point(12, 12), .Checked = True}
    Private ReadOnly OpzioneLavorazione As New RadioButton With {.AutoSize = True, .Location = New Point(12, 36)}
    Private ReadOnly OpzioneChiusura As New RadioButton With {.AutoSize = True, .Location = New Point(12, 60)}
    Private ReadOnly LabelPercentuale As New Label With {.AutoSize = True, .Location = New Point(12, 92)}
    ''' <summary>
    ''' With the default Minimum of 0, the accepted range is 0 to 100, shown with one decimal.
    ''' </summary>
    Private ReadOnly Percentuale As New NumericUpDown With {.Location = New Point(260, 90), .Width = 70, .DecimalPlaces = 1, .Maximum = 100}
    ''' <summary>
    ''' Because each button carries a DialogResult, clicking it closes the modal dialog with that
    ''' result, so neither button needs a Click handler.
    ''' </summary>
    Private ReadOnly BottoneOK As New Button With {.Location = New Point(174, 124), .DialogResult = DialogResult.OK}
    Private ReadOnly BottoneAnnulla As New Button With {.Location = New Point(256, 124), .DialogResult = DialogResult.Cancel}

    Public Sub New()
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        MinimizeBox = False
        MaximizeBox = False
        ShowInTaskbar = False
        ClientSize = New Size(344, 160)
        AcceptButton = BottoneOK
        CancelButton = BottoneAnnulla
        Controls.AddRange(New Control() {OpzioneAssegnazione, OpzioneLavorazione, OpzioneChiusura, LabelPercentuale, Percentuale, BottoneOK, BottoneAnnulla})
    End Sub

    Public Function ShowDialogConDati(ByVal VersioneDataBase As Version, ByRef ValoreSLA As Single) As TipoOggettoSLA
        Text = My.Resources.Livello_del_servizio
        OpzioneAssegnazione.Text = My.Resources.Livello_del_servizio_per_l_assegnazione_dei_ticket
        OpzioneLavorazione.Text = My.Resources.Livello_del_servizio_per_la_lavorazione_dei_ticket
        OpzioneChiusura.Text = My.Resources.Livello_del_servizio_per_la_chiusura_dei_ticket
        LabelPercentuale.Text = My.Resources.Percentuale_minima_per_il_raggiungimento_dell_obiettivo
        BottoneOK.Text = My.Resources.OK
        BottoneAnnulla.Text = My.Resources.Annulla
        ' Processing is offered only from database version 3.5.0 on. For example, 3.5.2 enables it
        ' and 3.4.9 leaves it greyed out.
        OpzioneLavorazione.Enabled = VersioneDataBase >= New Version(3, 5, 0)
        ' The incoming value must already lie in 0 to 100, or setting Value throws.
        Percentuale.Value = CDec(ValoreSLA)
        ' Annulla, Esc and the window's close box all give a result other than OK. In that case
        ' ValoreSLA is left untouched.
        If ShowDialog() <> DialogResult.OK Then Return TipoOggettoSLA.NESSUNO
        ValoreSLA = CSng(Percentuale.Value)
        ' The radio buttons share one container, so only one is checked. They are tested closing
        ' first, then processing, with assignment as the fallback.
        If OpzioneChiusura.Checked Then Return TipoOggettoSLA.FIX
        If OpzioneLavorazione.Checked Then Return TipoOggettoSLA.START_PROCESSING
        Return TipoOggettoSLA.RESPONSE
    End Function

End Class
