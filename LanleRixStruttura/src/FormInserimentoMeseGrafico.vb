' Turns a month picked from a combo box and a typed year into a date. ShowDialogConDati and
' ButtonOK_Click share DataSelezionata: the first resets it and reads it after the modal loop
' ends. The second sets it only after the year passes validation, then closes the form.
Imports LanleRix.Forms

''' <summary>
''' Modal dialog that returns the first day of the chosen month. FunzioniRentador.DATA_DUMMY means
''' nothing was accepted.
''' </summary>
Public Class FormInserimentoMeseGrafico
    Dim DataSelezionata As DateTime

    Public Function ShowDialogConDati(ByVal StringaTitolo As String) As DateTime
        ' Reset on each call so that a form closed without a valid OK returns the dummy date
        ' rather than an earlier choice.
        DataSelezionata = FunzioniRentador.DATA_DUMMY

        Me.Text = StringaTitolo

        ' Load runs inside ShowDialog, and its GlobalizzaControlli call sets Me.Text again from
        ' the resources.
        Me.ShowDialog()

        Return DataSelezionata
    End Function

    Private Sub FormInserimentoMese_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Dim i As Integer
        '
        GlobalizzaControlli()
        '
        LabelAnno.BackColor = System.Drawing.SystemColors.Control
        LabelMese.BackColor = System.Drawing.SystemColors.Control

        TextBoxAnno.Text = DateTime.Today.Year

        i = 0
        ComboBoxMese.TabIndex = i : i += 1
        TextBoxAnno.TabIndex = i : i += 1
        ButtonOK.TabIndex = i : i += 1
        ButtonAnnulla.TabIndex = i

        ' Item order matters because ButtonOK_Click adds SelectedIndex as a count of months, so
        ' index 0 must be January.
        With ComboBoxMese.Items
            .Clear()
            .Add(My.Resources.Gennaio)
            .Add(My.Resources.Febbraio)
            .Add(My.Resources.Marzo)
            .Add(My.Resources.Aprile)
            .Add(My.Resources.Maggio)
            .Add(My.Resources.Giugno)
            .Add(My.Resources.Luglio)
            .Add(My.Resources.Agosto)
            .Add(My.Resources.Settembre)
            .Add(My.Resources.Ottobre)
            .Add(My.Resources.Novembre)
            .Add(My.Resources.Dicembre)
        End With
        ComboBoxMese.SelectedIndex = 0
    End Sub

    Sub GlobalizzaControlli()
        Me.Text = My.Resources.Inserimento_mese
        LabelMese.Text = My.Resources.Mese
        LabelAnno.Text = My.Resources.Anno
        ButtonOK.Text = My.Resources.OK
        ButtonAnnulla.Text = My.Resources.Annulla
    End Sub

    Private Sub ComboBoxMese_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ComboBoxMese.SelectedIndexChanged
        TextBoxAnno.Focus()
    End Sub

    Private Sub ButtonOK_Click(sender As System.Object, e As System.EventArgs) Handles ButtonOK.Click
        Dim EMese As Integer
        Dim EAnno As Integer

        EMese = ComboBoxMese.SelectedIndex
        ' A blank year does nothing here: no message, no date, and the dialog stays open.
        If Trim(TextBoxAnno.Text) <> "" Then
            If IsNumeric(TextBoxAnno.Text) Then
                EAnno = Val(TextBoxAnno.Text)

                ' The allowed range is the year span of Date, 1 to 9999, so the date built below
                ' can be represented.
                If (EAnno < Year(Date.MinValue)) Or (EAnno > Year(Date.MaxValue)) Then
                    MsgBox(My.Resources.Inserire_un_valore_valido_per_l_anno_Valori_validi & " " & CStr(Year(Date.MinValue)) & "->" & CStr(Year(Date.MaxValue)) & ")!", MsgBoxStyle.Critical, My.Resources.Attenzione)
                    Exit Sub
                End If

                ' Day and month are both 01, so the string parses to 1 January whichever order the
                ' culture uses. DateAdd then moves forward EMese months; for example, index 2
                ' gives 1 March of the typed year.
                DataSelezionata = CDate("01/01/" & CStr(EAnno))
                DataSelezionata = DateAdd(DateInterval.Month, CDbl(EMese), DataSelezionata)

                Me.Close()
            Else
                MsgBox(My.Resources.Inserire_un_valore_valido_per_l_anno, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        End If
    End Sub
End Class
