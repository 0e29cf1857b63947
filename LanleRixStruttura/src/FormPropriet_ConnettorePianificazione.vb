''' <summary>
''' Shows a modal dialog for editing a connector's schedule: whether updating is enabled, a start
''' hour and minute, a repeat interval in minutes, and the weekdays it runs on. ShowDialogConDati
''' fills the controls from its ByRef arguments and shows the form. Once the form closes, it writes
''' the control values back into those same arguments. The Load handler localises the texts and sets
''' the tab order. The OK and Annulla handlers set the shared ValoreRitorno flag that the method
''' returns, and the CheckedChanged handlers keep the controls' enabled state and day boxes in step.
''' </summary>
Public Class FormProprietàConnettorePianificazione
    ''' <summary>
    ''' Starts False and is changed only by the two button handlers and by a failed time parse, so
    ''' closing the window without either button returns the value it already holds.
    ''' </summary>
    Dim ValoreRitorno As Boolean = False

    Public Function ShowDialogConDati(ByRef SwAggiornamentoAbilitato As Boolean, ByRef OraInizio As DateTime, _
                                          ByRef RipetiOgniMinuti As Int16, _
                                          ByRef SwLun As Boolean, _
                                          ByRef SwMar As Boolean, _
                                          ByRef SwMer As Boolean, _
                                          ByRef SwGio As Boolean, _
                                          ByRef SwVen As Boolean, _
                                          ByRef SwSab As Boolean, _
                                          ByRef SwDom As Boolean) As Boolean


        Dim Ctr As Integer


        For Ctr = 0 To 23
            Me.ComboBoxOre.Items.Add(Strings.Right("00" & Ctr, 2))
        Next Ctr

        For Ctr = 0 To 59
            Me.ComboBoxMinuti.Items.Add(Strings.Right("00" & Ctr, 2))
        Next Ctr


        ' Changing either radio raises RadioButtonTuttiIGiorni_CheckedChanged, which checks every
        ' day box whenever it fires, so the day boxes are assigned after this choice to keep the
        ' caller's values.
        If SwLun And SwMar And SwMer And SwGio And SwVen And SwSab And SwDom Then
            Me.RadioButtonTuttiIGiorni.Checked = True
        Else
            Me.RadioButtonGiorniSelezionati.Checked = True
        End If


        Me.CheckBoxSwLun.Checked = SwLun
        Me.CheckBoxSwMar.Checked = SwMar
        Me.CheckBoxSwMer.Checked = SwMer
        Me.CheckBoxSwGio.Checked = SwGio
        Me.CheckBoxSwVen.Checked = SwVen
        Me.CheckBoxSwSab.Checked = SwSab
        Me.CheckBoxSwDom.Checked = SwDom


        ' With updating off, the start time shows 00:00 and the interval shows 0, and every
        ' schedule control is disabled explicitly.
        If Not SwAggiornamentoAbilitato Then
            Me.CheckBoxAggiornamentoAbilitato.Checked = False
            Me.ComboBoxOre.SelectedIndex = 0
            Me.ComboBoxOre.Enabled = False
            Me.ComboBoxMinuti.SelectedIndex = 0
            Me.ComboBoxMinuti.Enabled = False
            Me.UpDownRipetiOgniMinuti.Value = 0
            Me.UpDownRipetiOgniMinuti.Enabled = False
            Me.RadioButtonTuttiIGiorni.Enabled = False

            Me.RadioButtonGiorniSelezionati.Enabled = False
            Me.CheckBoxSwLun.Enabled = False
            Me.CheckBoxSwMar.Enabled = False
            Me.CheckBoxSwMer.Enabled = False
            Me.CheckBoxSwGio.Enabled = False
            Me.CheckBoxSwVen.Enabled = False
            Me.CheckBoxSwSab.Enabled = False
            Me.CheckBoxSwDom.Enabled = False
        Else
            ' This branch does not set Enabled; the controls are enabled only if the check state
            ' actually changes and the CheckedChanged handler runs.
            Me.CheckBoxAggiornamentoAbilitato.Checked = True
            Me.ComboBoxOre.SelectedIndex = OraInizio.Hour
            Me.ComboBoxMinuti.SelectedIndex = OraInizio.Minute
            ' The interval is passed to the up-down control as text, e.g. 15 becomes "15".
            Me.UpDownRipetiOgniMinuti.Text = CStr(RipetiOgniMinuti)


        End If
        ' Blocks until a button handler closes the form; the Load handler runs inside this call,
        ' after the controls above have already been filled.
        Me.ShowDialog()

        ' A form closed after ShowDialog is hidden, not disposed, so its controls can still be
        ' read here.
        SwAggiornamentoAbilitato = Me.CheckBoxAggiornamentoAbilitato.Checked
        If Not SwAggiornamentoAbilitato Then
            ' When updating is off, the caller's start time is replaced by this fixed value
            ' whatever the combo boxes show.
            OraInizio = FunzioniRentador.DATA_DUMMY
        Else
            Try

                ' Builds the time from the hour and minute texts. If they cannot be read the caller
                ' gets Nothing, which is DateTime.MinValue, and the result is False.
                OraInizio = New DateTime(1, 1, 1, CInt(Me.ComboBoxOre.Text), CInt(Me.ComboBoxMinuti.Text), 0)
            Catch ex As Exception
                OraInizio = Nothing
                ValoreRitorno = False
            End Try
        End If
        ' The interval and the day flags are written back even when updating is off or the dialog
        ' was cancelled, so callers rely on the return value to know whether the user confirmed.
        RipetiOgniMinuti = CShort(Me.UpDownRipetiOgniMinuti.Value)
        SwLun = Me.CheckBoxSwLun.Checked
        SwMar = Me.CheckBoxSwMar.Checked
        SwMer = Me.CheckBoxSwMer.Checked
        SwGio = Me.CheckBoxSwGio.Checked
        SwVen = Me.CheckBoxSwVen.Checked
        SwSab = Me.CheckBoxSwSab.Checked
        SwDom = Me.CheckBoxSwDom.Checked


        Return ValoreRitorno
    End Function


    ''' <summary>
    ''' The back colours are reset to the system control colour, and the tab order is numbered 0 to
    ''' 12 in screen order: enable box, hour, minute, interval, both radios, then Monday to Sunday.
    ''' </summary>
    Private Sub FormProprietàConnettorePianificazione_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim ctr As Integer
        Me.GlobalizzaControlli()

        Me.CheckBoxAggiornamentoAbilitato.BackColor = System.Drawing.SystemColors.Control
        Me.LabelOraInizio.BackColor = System.Drawing.SystemColors.Control
        Me.LabelRipetiOgni1.BackColor = System.Drawing.SystemColors.Control
        Me.RadioButtonTuttiIGiorni.BackColor = System.Drawing.SystemColors.Control
        Me.RadioButtonGiorniSelezionati.BackColor = System.Drawing.SystemColors.Control
        Me.CheckBoxSwLun.BackColor = System.Drawing.SystemColors.Control
        Me.CheckBoxSwMar.BackColor = System.Drawing.SystemColors.Control
        Me.CheckBoxSwMer.BackColor = System.Drawing.SystemColors.Control
        Me.CheckBoxSwGio.BackColor = System.Drawing.SystemColors.Control
        Me.CheckBoxSwVen.BackColor = System.Drawing.SystemColors.Control
        Me.CheckBoxSwSab.BackColor = System.Drawing.SystemColors.Control
        Me.CheckBoxSwDom.BackColor = System.Drawing.SystemColors.Control


        ctr = 0
        Me.CheckBoxAggiornamentoAbilitato.TabIndex = ctr

        ctr += 1
        Me.ComboBoxOre.TabIndex = ctr

        ctr += 1
        Me.ComboBoxMinuti.TabIndex = ctr
        ctr += 1
        Me.UpDownRipetiOgniMinuti.TabIndex = ctr

        ctr += 1
        Me.RadioButtonTuttiIGiorni.TabIndex = ctr
        ctr += 1
        Me.RadioButtonGiorniSelezionati.TabIndex = ctr

        ctr += 1
        Me.CheckBoxSwLun.TabIndex = ctr
        ctr += 1
        Me.CheckBoxSwMar.TabIndex = ctr
        ctr += 1
        Me.CheckBoxSwMer.TabIndex = ctr
        ctr += 1
        Me.CheckBoxSwGio.TabIndex = ctr
        ctr += 1
        Me.CheckBoxSwVen.TabIndex = ctr

        ctr += 1
        Me.CheckBoxSwSab.TabIndex = ctr
        ctr += 1
        Me.CheckBoxSwDom.TabIndex = ctr
    End Sub

    ''' <summary>
    ''' Public, so the texts can be refreshed from the resources at any time, not only on load.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        Me.Text = My.Resources.Imposta_pianificazione_connettore
        Me.CheckBoxAggiornamentoAbilitato.Text = My.Resources.Attiva_aggiornamento
        Me.LabelOraInizio.Text = My.Resources.Ora_inizio
        Me.LabelRipetiOgni1.Text = My.Resources.Ripeti_ogni_minuti
        Me.RadioButtonTuttiIGiorni.Text = My.Resources.Tutti_i_giorni
        Me.RadioButtonGiorniSelezionati.Text = My.Resources.Giorni_selezionati
        Me.CheckBoxSwLun.Text = My.Resources.Lunedì
        Me.CheckBoxSwMar.Text = My.Resources.Martedì
        Me.CheckBoxSwMer.Text = My.Resources.Mercoledì
        Me.CheckBoxSwGio.Text = My.Resources.Giovedì
        Me.CheckBoxSwVen.Text = My.Resources.Venerdì
        Me.CheckBoxSwSab.Text = My.Resources.Sabato
        Me.CheckBoxSwDom.Text = My.Resources.Domenica
        Me.ButtonOK.Text = My.Resources.OK
        Me.ButtonAnnulla.Text = My.Resources.Annulla

    End Sub

    ''' <summary>
    ''' Only Enabled is toggled; the values stay as they are, and they are still read back by
    ''' ShowDialogConDati after the form closes.
    ''' </summary>
    Private Sub CheckBoxAggiornamentoAbilitato_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxAggiornamentoAbilitato.CheckedChanged

        If Me.CheckBoxAggiornamentoAbilitato.Checked Then
            Me.ComboBoxOre.Enabled = True
            Me.ComboBoxMinuti.Enabled = True
            Me.UpDownRipetiOgniMinuti.Enabled = True

            Me.RadioButtonTuttiIGiorni.Enabled = True
            Me.RadioButtonGiorniSelezionati.Enabled = True
            Me.CheckBoxSwLun.Enabled = True
            Me.CheckBoxSwMar.Enabled = True
            Me.CheckBoxSwMer.Enabled = True
            Me.CheckBoxSwGio.Enabled = True
            Me.CheckBoxSwVen.Enabled = True
            Me.CheckBoxSwSab.Enabled = True
            Me.CheckBoxSwDom.Enabled = True

        Else
            Me.ComboBoxOre.Enabled = False
            Me.ComboBoxMinuti.Enabled = False
            Me.UpDownRipetiOgniMinuti.Enabled = False

            Me.RadioButtonTuttiIGiorni.Enabled = False
            Me.RadioButtonGiorniSelezionati.Enabled = False
            Me.CheckBoxSwLun.Enabled = False
            Me.CheckBoxSwMar.Enabled = False
            Me.CheckBoxSwMer.Enabled = False
            Me.CheckBoxSwGio.Enabled = False
            Me.CheckBoxSwVen.Enabled = False
            Me.CheckBoxSwSab.Enabled = False
            Me.CheckBoxSwDom.Enabled = False

        End If

    End Sub

    ''' <summary>
    ''' Returning True here can still end as False if the hour and minute texts then fail to parse.
    ''' </summary>
    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        ValoreRitorno = True
        Me.Close()

    End Sub

    Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click
        ValoreRitorno = False
        Me.Close()
    End Sub

    ''' <summary>
    ''' This handler does not test Checked, so unchecking this radio by choosing the other one also
    ''' ticks every day box; nothing here unticks them.
    ''' </summary>
    Private Sub RadioButtonTuttiIGiorni_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonTuttiIGiorni.CheckedChanged
        Me.CheckBoxSwLun.Checked = True
        Me.CheckBoxSwMar.Checked = True
        Me.CheckBoxSwMer.Checked = True
        Me.CheckBoxSwGio.Checked = True
        Me.CheckBoxSwVen.Checked = True
        Me.CheckBoxSwSab.Checked = True
        Me.CheckBoxSwDom.Checked = True

    End Sub

End Class
