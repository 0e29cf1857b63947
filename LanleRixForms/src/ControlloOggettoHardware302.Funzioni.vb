Partial Public Class ControlloOggettoHardware302

    ''' <summary>
    ''' Tells the host (FormSchedaHardware302) that a value was edited. Values filled in by code
    ''' while the control loads raise nothing.
    ''' </summary>
    Private Sub ModificaValori()
        If Me.FinestraInCaricamento = False Then
            RaiseEvent ValoriModificati()
        End If
    End Sub

    ''' <summary>
    ''' Shows the warranty state in LabelGaranzia: the expiry date (red while still running) or
    ''' "not present" when no start date is set or the duration is zero. With SwMostraDataFutura a
    ''' start date in the future is pointed out to the user.
    ''' </summary>
    Public Sub MostraScadenzaGaranzia(ByVal DurataMesi As Integer, ByVal DataDecorrenza As Date, ByVal SwMostraDataFutura As Boolean)
        If DataDecorrenza <> DATA_DUMMY Then
            If SwMostraDataFutura And DataDecorrenza > Date.Today Then
                MsgBox(My.Resources.Resources.La_data_inserita_come_inizio_garanzia_è_una_data_futura, MsgBoxStyle.Exclamation, My.Resources.Resources.Attenzione)
            End If
            Dim DataScadenza As Date = DateAdd(DateInterval.Month, DurataMesi, DataDecorrenza)
            If DataScadenza > Date.Today Then
                Me.LabelGaranzia.Text = My.Resources.Resources.Hardware_in_garanzia_fino_a & " " & Format(DataScadenza, Me.FormatoDataOraLunga_internal)
                Me.LabelGaranzia.ForeColor = Color.Red
            ElseIf DurataMesi > 0 Then
                Me.LabelGaranzia.Text = My.Resources.Resources.Garanzia_scaduta_il & " " & Format(DataScadenza, Me.FormatoDataOraLunga_internal)
                Me.LabelGaranzia.ForeColor = Color.Black
            Else
                Me.LabelGaranzia.Text = My.Resources.Resources.Garanzia_non_presente
                Me.LabelGaranzia.ForeColor = Color.Black
            End If
        Else
            Me.LabelGaranzia.Text = My.Resources.Resources.Garanzia_non_presente
            Me.LabelGaranzia.ForeColor = Color.Black
        End If
    End Sub

End Class
