''' <summary>
''' A modal dialog for editing a schedule: an enabled flag, a start hour and minute, a repeat
''' interval in minutes, and seven weekday switches. A caller uses one of two ShowDialogConDati
''' overloads, passing current values ByRef, one taking the start time as a TimeSpan and the other
''' as a Date. Each overload fills the hour and minute lists, loads the controls, blocks on
''' ShowDialog, then copies control values back into the ByRef arguments. The Load handler localizes
''' captions and sets tab order once the form is shown, and the event handlers keep enablement,
''' weekday boxes and the zero-interval warning in step with user edits.
''' </summary>
Public Class FormProprietàConnettorePianificazione
    Private DATA_DUMMY As Date = #1/1/1800#
    ''' <summary>
    ''' Set to True only by ButtonOK and to False only by ButtonAnnulla; closing the window any
    ''' other way leaves the previous value, initially False.
    ''' </summary>
    Private ValoreRitorno As Boolean = False

    ''' <summary>
    ''' Returns True only when closed with OK, and only then overwrites the ByRef arguments; after a
    ''' cancel the caller's values are left as they were.
    ''' </summary>
    Public Function ShowDialogConDati(ByRef SwAggiornamentoAbilitato As Boolean, ByRef OraInizio As TimeSpan, ByRef RipetiOgniMinuti As Short, ByRef SwLun As Boolean, ByRef SwMar As Boolean, ByRef SwMer As Boolean, ByRef SwGio As Boolean, ByRef SwVen As Boolean, ByRef SwSab As Boolean, ByRef SwDom As Boolean) As Boolean
        ' Right("00" & I, 2) zero-pads, so 5 gives "05" and 12 gives "0012", trimmed to "12"; each
        ' item's index therefore equals its number, which lets SelectedIndex take hours and
        ' minutes directly.
        For I As Integer = 0 To 23
            ComboBoxOre.Items.Add(Strings.Right("00" & I, 2))
        Next I
        For I As Integer = 0 To 59
            ComboBoxMinuti.Items.Add(Strings.Right("00" & I, 2))
        Next I

        ' The radio is set before the check boxes because RadioButtonTuttiIGiorni_CheckedChanged
        ' ticks all seven boxes; assigning the boxes afterwards makes the arguments win over that
        ' handler.
        If SwLun And SwMar And SwMer And SwGio And SwVen And SwSab And SwDom Then
            RadioButtonTuttiIGiorni.Checked = True
        Else
            RadioButtonGiorniSelezionati.Checked = True
        End If
        CheckBoxSwLun.Checked = SwLun
        CheckBoxSwMar.Checked = SwMar
        CheckBoxSwMer.Checked = SwMer
        CheckBoxSwGio.Checked = SwGio
        CheckBoxSwVen.Checked = SwVen
        CheckBoxSwSab.Checked = SwSab
        CheckBoxSwDom.Checked = SwDom

        ' The controls are disabled explicitly here instead of relying on
        ' CheckBoxAggiornamentoAbilitato_CheckedChanged, which runs only if Checked actually
        ' changes from its designer value.
        If Not SwAggiornamentoAbilitato Then
            CheckBoxAggiornamentoAbilitato.Checked = False

            ComboBoxOre.SelectedIndex = 0
            ComboBoxOre.Enabled = False

            ComboBoxMinuti.SelectedIndex = 0
            ComboBoxMinuti.Enabled = False

            UpDownRipetiOgniMinuti.Value = 0
            UpDownRipetiOgniMinuti.Enabled = False

            RadioButtonTuttiIGiorni.Enabled = False
            RadioButtonGiorniSelezionati.Enabled = False

            CheckBoxSwLun.Enabled = False
            CheckBoxSwMar.Enabled = False
            CheckBoxSwMer.Enabled = False
            CheckBoxSwGio.Enabled = False
            CheckBoxSwVen.Enabled = False
            CheckBoxSwSab.Enabled = False
            CheckBoxSwDom.Enabled = False
        Else
            CheckBoxAggiornamentoAbilitato.Checked = True
            ' Expects a non-negative span under one day, so Hours is 0 to 23 and Minutes 0 to 59,
            ' matching the list indices; for example 07:45 selects index 7 and index 45.
            ComboBoxOre.SelectedIndex = OraInizio.Hours
            ComboBoxMinuti.SelectedIndex = OraInizio.Minutes
            ' The Short is passed through its text form, so 15 becomes "15".
            UpDownRipetiOgniMinuti.Text = CStr(CInt(RipetiOgniMinuti))
        End If

        Me.ShowDialog()

        If ValoreRitorno Then
            SwAggiornamentoAbilitato = CheckBoxAggiornamentoAbilitato.Checked

            If Not SwAggiornamentoAbilitato Then
                ' TimeSpan.MinValue marks a disabled schedule, so callers can tell it apart from a
                ' real midnight start of 00:00.
                OraInizio = TimeSpan.MinValue
            Else
                Try
                    ' Val parses the padded text, so "07" gives 7; any failure building the span
                    ' falls back to the same MinValue marker.
                    OraInizio = New TimeSpan(CInt(Val(ComboBoxOre.Text)), CInt(Val(ComboBoxMinuti.Text)), 0)
                Catch ex As Exception
                    OraInizio = TimeSpan.MinValue
                End Try
            End If

            ' Convert.ToInt16 raises OverflowException if the control's value lies outside the
            ' Short range.
            RipetiOgniMinuti = Convert.ToInt16(UpDownRipetiOgniMinuti.Value)

            SwLun = CheckBoxSwLun.Checked
            SwMar = CheckBoxSwMar.Checked
            SwMer = CheckBoxSwMer.Checked
            SwGio = CheckBoxSwGio.Checked
            SwVen = CheckBoxSwVen.Checked
            SwSab = CheckBoxSwSab.Checked
            SwDom = CheckBoxSwDom.Checked
        End If
        Return ValoreRitorno
    End Function
    ''' <summary>
    ''' Same flow as the TimeSpan overload, but the start time is carried as a Date, whose Hour and
    ''' Minute select the list entries and whose date part is discarded.
    ''' </summary>
    Public Function ShowDialogConDati(ByRef SwAggiornamentoAbilitato As Boolean, ByRef OraInizio As Date, ByRef RipetiOgniMinuti As Short, ByRef SwLun As Boolean, ByRef SwMar As Boolean, ByRef SwMer As Boolean, ByRef SwGio As Boolean, ByRef SwVen As Boolean, ByRef SwSab As Boolean, ByRef SwDom As Boolean) As Boolean
        For I As Integer = 0 To 23
            ComboBoxOre.Items.Add(Strings.Right("00" & I, 2))
        Next I
        For I As Integer = 0 To 59
            ComboBoxMinuti.Items.Add(Strings.Right("00" & I, 2))
        Next I

        If SwLun And SwMar And SwMer And SwGio And SwVen And SwSab And SwDom Then
            RadioButtonTuttiIGiorni.Checked = True
        Else
            RadioButtonGiorniSelezionati.Checked = True
        End If
        CheckBoxSwLun.Checked = SwLun
        CheckBoxSwMar.Checked = SwMar
        CheckBoxSwMer.Checked = SwMer
        CheckBoxSwGio.Checked = SwGio
        CheckBoxSwVen.Checked = SwVen
        CheckBoxSwSab.Checked = SwSab
        CheckBoxSwDom.Checked = SwDom

        If Not SwAggiornamentoAbilitato Then
            CheckBoxAggiornamentoAbilitato.Checked = False

            ComboBoxOre.SelectedIndex = 0
            ComboBoxOre.Enabled = False

            ComboBoxMinuti.SelectedIndex = 0
            ComboBoxMinuti.Enabled = False

            UpDownRipetiOgniMinuti.Value = 0
            UpDownRipetiOgniMinuti.Enabled = False

            RadioButtonTuttiIGiorni.Enabled = False
            RadioButtonGiorniSelezionati.Enabled = False

            CheckBoxSwLun.Enabled = False
            CheckBoxSwMar.Enabled = False
            CheckBoxSwMer.Enabled = False
            CheckBoxSwGio.Enabled = False
            CheckBoxSwVen.Enabled = False
            CheckBoxSwSab.Enabled = False
            CheckBoxSwDom.Enabled = False
        Else
            CheckBoxAggiornamentoAbilitato.Checked = True
            ComboBoxOre.SelectedIndex = OraInizio.Hour
            ComboBoxMinuti.SelectedIndex = OraInizio.Minute
            UpDownRipetiOgniMinuti.Text = CStr(CInt(RipetiOgniMinuti))
        End If

        Me.ShowDialog()

        SwAggiornamentoAbilitato = CheckBoxAggiornamentoAbilitato.Checked

        If Not SwAggiornamentoAbilitato Then
            OraInizio = Date.MinValue
        Else
            Try
                ' The chosen time is attached to today's date, so picking 14 and 30 yields today
                ' at 14:30:00; Date.MinValue marks a disabled schedule or a failed build.
                OraInizio = New Date(Today.Year, Today.Month, Today.Day, CInt(Val(ComboBoxOre.Text)), CInt(Val(ComboBoxMinuti.Text)), 0)
            Catch ex As Exception
                OraInizio = Date.MinValue
            End Try
        End If

        RipetiOgniMinuti = Convert.ToInt16(UpDownRipetiOgniMinuti.Value)

        SwLun = CheckBoxSwLun.Checked
        SwMar = CheckBoxSwMar.Checked
        SwMer = CheckBoxSwMer.Checked
        SwGio = CheckBoxSwGio.Checked
        SwVen = CheckBoxSwVen.Checked
        SwSab = CheckBoxSwSab.Checked
        SwDom = CheckBoxSwDom.Checked

        Return ValoreRitorno

    End Function

    ''' <summary>
    ''' Load fires during ShowDialog, after ShowDialogConDati has already loaded the control values,
    ''' so only captions, colours and tab order are set here.
    ''' </summary>
    Private Sub FormProprietàConnettorePianificazione_Load(sender As Object, e As EventArgs) Handles Me.Load
        GlobalizzaControlli()
        CheckBoxAggiornamentoAbilitato.BackColor = SystemColors.Control
        LabelOraInizio.BackColor = SystemColors.Control
        LabelRipetiOgni1.BackColor = SystemColors.Control
        RadioButtonTuttiIGiorni.BackColor = SystemColors.Control
        RadioButtonGiorniSelezionati.BackColor = SystemColors.Control
        CheckBoxSwLun.BackColor = SystemColors.Control
        CheckBoxSwMar.BackColor = SystemColors.Control
        CheckBoxSwMer.BackColor = SystemColors.Control
        CheckBoxSwGio.BackColor = SystemColors.Control
        CheckBoxSwVen.BackColor = SystemColors.Control
        CheckBoxSwSab.BackColor = SystemColors.Control
        CheckBoxSwDom.BackColor = SystemColors.Control

        ' The running counter gives the controls consecutive tab stops from 0 to 12, top to
        ' bottom, in the order listed.
        Dim I As Integer = 0
        CheckBoxAggiornamentoAbilitato.TabIndex = I : I = I + 1
        ComboBoxOre.TabIndex = I : I = I + 1
        ComboBoxMinuti.TabIndex = I : I = I + 1
        UpDownRipetiOgniMinuti.TabIndex = I : I = I + 1
        RadioButtonTuttiIGiorni.TabIndex = I : I = I + 1
        RadioButtonGiorniSelezionati.TabIndex = I : I = I + 1
        CheckBoxSwLun.TabIndex = I : I = I + 1
        CheckBoxSwMar.TabIndex = I : I = I + 1
        CheckBoxSwMer.TabIndex = I : I = I + 1
        CheckBoxSwGio.TabIndex = I : I = I + 1
        CheckBoxSwVen.TabIndex = I : I = I + 1
        CheckBoxSwSab.TabIndex = I : I = I + 1
        CheckBoxSwDom.TabIndex = I

    End Sub

    ''' <summary>
    ''' Public, so captions can be reapplied from outside the form; each text comes from the project
    ''' resources for the current UI culture.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        Me.Text = My.Resources.Gestione_pianificazione
        CheckBoxAggiornamentoAbilitato.Text = My.Resources.Abilita_pianificazione
        LabelOraInizio.Text = My.Resources.Ora_inizio
        LabelRipetiOgni1.Text = My.Resources.Ripeti_ogni_minuti
        RadioButtonTuttiIGiorni.Text = My.Resources.Tutti_i_giorni
        RadioButtonGiorniSelezionati.Text = My.Resources.Giorni_selezionati
        CheckBoxSwLun.Text = My.Resources.Lunedì
        CheckBoxSwMar.Text = My.Resources.Martedì
        CheckBoxSwMer.Text = My.Resources.Mercoledì
        CheckBoxSwGio.Text = My.Resources.Giovedì
        CheckBoxSwVen.Text = My.Resources.Venerdì
        CheckBoxSwSab.Text = My.Resources.Sabato
        CheckBoxSwDom.Text = My.Resources.Domenica
        LabelAvvisoMancataRipetizione.Text = My.Resources.L_aggiornamento_non_verrà_ripetuto
        ButtonOK.Text = My.Resources.OK
        ButtonAnnulla.Text = My.Resources.Annulla
    End Sub

    ''' <summary>
    ''' Enables or disables every schedule control together with the master check box.
    ''' </summary>
    Private Sub CheckBoxAggiornamentoAbilitato_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxAggiornamentoAbilitato.CheckedChanged
        If CheckBoxAggiornamentoAbilitato.Checked Then
            ComboBoxOre.Enabled = True
            ComboBoxMinuti.Enabled = True
            UpDownRipetiOgniMinuti.Enabled = True
            RadioButtonTuttiIGiorni.Enabled = True
            RadioButtonGiorniSelezionati.Enabled = True
            CheckBoxSwLun.Enabled = True
            CheckBoxSwMar.Enabled = True
            CheckBoxSwMer.Enabled = True
            CheckBoxSwGio.Enabled = True
            CheckBoxSwVen.Enabled = True
            CheckBoxSwSab.Enabled = True
            CheckBoxSwDom.Enabled = True
            ' On re-enabling, the warning reappears if the interval is still 0, because
            ' ValueChanged does not fire when the value stays the same.
            If UpDownRipetiOgniMinuti.Value = 0 Then LabelAvvisoMancataRipetizione.Visible = True
        Else
            ComboBoxOre.Enabled = False
            ComboBoxMinuti.Enabled = False
            UpDownRipetiOgniMinuti.Enabled = False
            RadioButtonTuttiIGiorni.Enabled = False
            RadioButtonGiorniSelezionati.Enabled = False
            CheckBoxSwLun.Enabled = False
            CheckBoxSwMar.Enabled = False
            CheckBoxSwMer.Enabled = False
            CheckBoxSwGio.Enabled = False
            CheckBoxSwVen.Enabled = False
            CheckBoxSwSab.Enabled = False
            CheckBoxSwDom.Enabled = False
            ' The warning is hidden while scheduling is off, whatever the interval.
            LabelAvvisoMancataRipetizione.Visible = False
        End If
    End Sub

    Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click
        ValoreRitorno = True
        Me.Close()
    End Sub

    Private Sub ButtonAnnulla_Click(sender As Object, e As EventArgs) Handles ButtonAnnulla.Click
        ValoreRitorno = False
        Me.Close()
    End Sub

    ''' <summary>
    ''' Runs on both checking and unchecking, so switching to selected days also ticks all seven
    ''' boxes, leaving the user to clear the unwanted ones.
    ''' </summary>
    Private Sub RadioButtonTuttiIGiorni_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButtonTuttiIGiorni.CheckedChanged
        CheckBoxSwLun.Checked = True
        CheckBoxSwMar.Checked = True
        CheckBoxSwMer.Checked = True
        CheckBoxSwGio.Checked = True
        CheckBoxSwVen.Checked = True
        CheckBoxSwSab.Checked = True
        CheckBoxSwDom.Checked = True
    End Sub

    ''' <summary>
    ''' Shows the warning label whenever the interval is 0 and hides it for any other value.
    ''' </summary>
    Private Sub UpDownRipetiOgniMinuti_ValueChanged(sender As Object, e As EventArgs) Handles UpDownRipetiOgniMinuti.ValueChanged
        If UpDownRipetiOgniMinuti.Value = 0 Then
            LabelAvvisoMancataRipetizione.Visible = True
        Else
            LabelAvvisoMancataRipetizione.Visible = False
        End If
    End Sub
End Class
