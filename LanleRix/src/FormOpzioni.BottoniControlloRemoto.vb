' Lets the user edit or clear fifteen remote-control slots and restyle the chart drawing area
' live, with every change applied straight to shared objects. Button number N is paired with
' ButtonEliminaRemoteControlN and with element N-1 of ArrayControlliRemoti_public. Edit handlers
' seed that element with the button's image, open FormOpzioniControlloRemoto, and rebuild the
' button only when the dialog confirms. Chart handlers copy combo and up-down values into
' AreaDisegnoGrafico_internal. SwGraficiDatiInCaricamento_internal is a shared guard flag:
' handlers that change other controls raise it so that the events they trigger skip their own
' logic.
Imports LanleRix.Registry.LanleRixRegistry
Imports LanleRix.Registry.Funzioni
Imports LanleRix.FontIcone
Imports LanleRix.ModuliComuni.ModuloComune

Imports LanleRix.StoredProcedures.StoredProcedures

Imports LanleRix.ImageControls.ImageUtils
Imports LanleRix.SistemaRete.SistemaRete
Imports LanleRix.ModuliStampa

Imports System.Char
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms.VisualStyles
Imports System.Windows.Forms.DataVisualization.Charting

Imports System.IO.Ports

Imports LanleRix.ConfigurazioneConnettore


Partial Public Class FormOpzioni
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Slot 1 uses array index 0. A new dialog instance is created for each click, so no dialog
    ''' state is carried over from an earlier edit.
    ''' </summary>
    Private Sub ButtonRemoteControl1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRemoteControl1.Click
        '***** FUNZIONE MODIFICATA PER EVITARE LA CHIAMATA DELLA FORM CON PARENT null
        Dim FormOpzioniControlloRemoto_temp As New FormOpzioniControlloRemoto

        ' The button's current picture is copied into the slot before the dialog opens, so the
        ' dialog starts from what the user sees. This runs even if the dialog is later cancelled.
        ' The button must already hold an image, because calling Clone on Nothing throws a
        ' NullReferenceException that nothing here catches.
        ArrayControlliRemoti_public(0).Immagine = ButtonRemoteControl1.Image.Clone

        ' ShowDialogConDati gets the slot element and returns a Boolean. Only a True result lets
        ' ImpostaBottoneControlloRemoto redraw the edit and delete pair, so a cancelled dialog
        ' leaves both buttons as they were.
        If FormOpzioniControlloRemoto_temp.ShowDialogConDati(ArrayControlliRemoti_public(0)) Then
            ImpostaBottoneControlloRemoto(ButtonRemoteControl1, ButtonEliminaRemoteControl1, ArrayControlliRemoti_public(0))
        End If
        ' *****
    End Sub

    ''' <summary>
    ''' This follows the same flow as slot 1, one index higher: button 2 maps to
    ''' ArrayControlliRemoti_public(1).
    ''' </summary>
    Private Sub ButtonRemoteControl2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRemoteControl2.Click
        '***** FUNZIONE MODIFICATA PER EVITARE LA CHIAMATA DELLA FORM CON PARENT null
        Dim FormOpzioniControlloRemoto_temp As New FormOpzioniControlloRemoto

        ' The image is seeded before the dialog opens, as in slot 1.
        ArrayControlliRemoti_public(1).Immagine = ButtonRemoteControl2.Image.Clone
        If FormOpzioniControlloRemoto_temp.ShowDialogConDati(ArrayControlliRemoti_public(1)) Then
            ImpostaBottoneControlloRemoto(ButtonRemoteControl2, ButtonEliminaRemoteControl2, ArrayControlliRemoti_public(1))
        End If
        ' *****
    End Sub

    ''' <summary>
    ''' Button 3 maps to index 2. The index is always the button number minus one.
    ''' </summary>
    Private Sub ButtonRemoteControl3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRemoteControl3.Click
        '***** FUNZIONE MODIFICATA PER EVITARE LA CHIAMATA DELLA FORM CON PARENT null
        Dim FormOpzioniControlloRemoto_temp As New FormOpzioniControlloRemoto

        ArrayControlliRemoti_public(2).Immagine = ButtonRemoteControl3.Image.Clone
        If FormOpzioniControlloRemoto_temp.ShowDialogConDati(ArrayControlliRemoti_public(2)) Then
            ImpostaBottoneControlloRemoto(ButtonRemoteControl3, ButtonEliminaRemoteControl3, ArrayControlliRemoti_public(2))
        End If
        ' *****
    End Sub

    ''' <summary>
    ''' Button 4 maps to index 3. The clone, dialog and conditional redraw steps are unchanged.
    ''' </summary>
    Private Sub ButtonRemoteControl4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRemoteControl4.Click
        '***** FUNZIONE MODIFICATA PER EVITARE LA CHIAMATA DELLA FORM CON PARENT null
        Dim FormOpzioniControlloRemoto_temp As New FormOpzioniControlloRemoto

        ArrayControlliRemoti_public(3).Immagine = ButtonRemoteControl4.Image.Clone
        If FormOpzioniControlloRemoto_temp.ShowDialogConDati(ArrayControlliRemoti_public(3)) Then
            ImpostaBottoneControlloRemoto(ButtonRemoteControl4, ButtonEliminaRemoteControl4, ArrayControlliRemoti_public(3))
        End If
        ' *****
    End Sub

    ''' <summary>
    ''' Button 5 maps to index 4. If the index and the button disagree, a slot is edited through
    ''' another slot's picture.
    ''' </summary>
    Private Sub ButtonRemoteControl5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRemoteControl5.Click
        '***** FUNZIONE MODIFICATA PER EVITARE LA CHIAMATA DELLA FORM CON PARENT null
        Dim FormOpzioniControlloRemoto_temp As New FormOpzioniControlloRemoto

        ArrayControlliRemoti_public(4).Immagine = ButtonRemoteControl5.Image.Clone
        If FormOpzioniControlloRemoto_temp.ShowDialogConDati(ArrayControlliRemoti_public(4)) Then
            ImpostaBottoneControlloRemoto(ButtonRemoteControl5, ButtonEliminaRemoteControl5, ArrayControlliRemoti_public(4))
        End If
        ' *****
    End Sub

    ''' <summary>
    ''' Button 6 maps to index 5, with the same seed-then-confirm order.
    ''' </summary>
    Private Sub ButtonRemoteControl6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRemoteControl6.Click
        '***** FUNZIONE MODIFICATA PER EVITARE LA CHIAMATA DELLA FORM CON PARENT null
        Dim FormOpzioniControlloRemoto_temp As New FormOpzioniControlloRemoto

        ArrayControlliRemoti_public(5).Immagine = ButtonRemoteControl6.Image.Clone
        If FormOpzioniControlloRemoto_temp.ShowDialogConDati(ArrayControlliRemoti_public(5)) Then
            ImpostaBottoneControlloRemoto(ButtonRemoteControl6, ButtonEliminaRemoteControl6, ArrayControlliRemoti_public(5))
        End If
        ' *****
    End Sub

    ''' <summary>
    ''' Button 7 maps to index 6.
    ''' </summary>
    Private Sub ButtonRemoteControl7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRemoteControl7.Click
        '***** FUNZIONE MODIFICATA PER EVITARE LA CHIAMATA DELLA FORM CON PARENT null
        Dim FormOpzioniControlloRemoto_temp As New FormOpzioniControlloRemoto

        ArrayControlliRemoti_public(6).Immagine = ButtonRemoteControl7.Image.Clone
        If FormOpzioniControlloRemoto_temp.ShowDialogConDati(ArrayControlliRemoti_public(6)) Then
            ImpostaBottoneControlloRemoto(ButtonRemoteControl7, ButtonEliminaRemoteControl7, ArrayControlliRemoti_public(6))
        End If
        ' *****
    End Sub

    ''' <summary>
    ''' Button 8 maps to index 7.
    ''' </summary>
    Private Sub ButtonRemoteControl8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRemoteControl8.Click
        '***** FUNZIONE MODIFICATA PER EVITARE LA CHIAMATA DELLA FORM CON PARENT null
        Dim FormOpzioniControlloRemoto_temp As New FormOpzioniControlloRemoto

        ArrayControlliRemoti_public(7).Immagine = ButtonRemoteControl8.Image.Clone
        If FormOpzioniControlloRemoto_temp.ShowDialogConDati(ArrayControlliRemoti_public(7)) Then
            ImpostaBottoneControlloRemoto(ButtonRemoteControl8, ButtonEliminaRemoteControl8, ArrayControlliRemoti_public(7))
        End If
        ' *****
    End Sub

    ''' <summary>
    ''' Button 9 maps to index 8.
    ''' </summary>
    Private Sub ButtonRemoteControl9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRemoteControl9.Click
        '***** FUNZIONE MODIFICATA PER EVITARE LA CHIAMATA DELLA FORM CON PARENT null
        Dim FormOpzioniControlloRemoto_temp As New FormOpzioniControlloRemoto

        ArrayControlliRemoti_public(8).Immagine = ButtonRemoteControl9.Image.Clone
        If FormOpzioniControlloRemoto_temp.ShowDialogConDati(ArrayControlliRemoti_public(8)) Then
            ImpostaBottoneControlloRemoto(ButtonRemoteControl9, ButtonEliminaRemoteControl9, ArrayControlliRemoti_public(8))
        End If
        ' *****
    End Sub

    ''' <summary>
    ''' Button 10 maps to index 9. Two-digit button numbers still subtract one, which is easy to
    ''' misread when copying.
    ''' </summary>
    Private Sub ButtonRemoteControl10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRemoteControl10.Click
        '***** FUNZIONE MODIFICATA PER EVITARE LA CHIAMATA DELLA FORM CON PARENT null
        Dim FormOpzioniControlloRemoto_temp As New FormOpzioniControlloRemoto

        ArrayControlliRemoti_public(9).Immagine = ButtonRemoteControl10.Image.Clone
        If FormOpzioniControlloRemoto_temp.ShowDialogConDati(ArrayControlliRemoti_public(9)) Then
            ImpostaBottoneControlloRemoto(ButtonRemoteControl10, ButtonEliminaRemoteControl10, ArrayControlliRemoti_public(9))
        End If
        ' *****
    End Sub

    ''' <summary>
    ''' Button 11 maps to index 10.
    ''' </summary>
    Private Sub ButtonRemoteControl11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRemoteControl11.Click
        '***** FUNZIONE MODIFICATA PER EVITARE LA CHIAMATA DELLA FORM CON PARENT null
        Dim FormOpzioniControlloRemoto_temp As New FormOpzioniControlloRemoto

        ArrayControlliRemoti_public(10).Immagine = ButtonRemoteControl11.Image.Clone
        If FormOpzioniControlloRemoto_temp.ShowDialogConDati(ArrayControlliRemoti_public(10)) Then
            ImpostaBottoneControlloRemoto(ButtonRemoteControl11, ButtonEliminaRemoteControl11, ArrayControlliRemoti_public(10))
        End If
        ' *****
    End Sub

    ''' <summary>
    ''' Button 12 maps to index 11.
    ''' </summary>
    Private Sub ButtonRemoteControl12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRemoteControl12.Click
        '***** FUNZIONE MODIFICATA PER EVITARE LA CHIAMATA DELLA FORM CON PARENT null
        Dim FormOpzioniControlloRemoto_temp As New FormOpzioniControlloRemoto

        ArrayControlliRemoti_public(11).Immagine = ButtonRemoteControl12.Image.Clone
        If FormOpzioniControlloRemoto_temp.ShowDialogConDati(ArrayControlliRemoti_public(11)) Then
            ImpostaBottoneControlloRemoto(ButtonRemoteControl12, ButtonEliminaRemoteControl12, ArrayControlliRemoti_public(11))
        End If
        ' *****
    End Sub

    ''' <summary>
    ''' Button 13 maps to index 12.
    ''' </summary>
    Private Sub ButtonRemoteControl13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRemoteControl13.Click
        '***** FUNZIONE MODIFICATA PER EVITARE LA CHIAMATA DELLA FORM CON PARENT null
        Dim FormOpzioniControlloRemoto_temp As New FormOpzioniControlloRemoto

        ArrayControlliRemoti_public(12).Immagine = ButtonRemoteControl13.Image.Clone
        If FormOpzioniControlloRemoto_temp.ShowDialogConDati(ArrayControlliRemoti_public(12)) Then
            ImpostaBottoneControlloRemoto(ButtonRemoteControl13, ButtonEliminaRemoteControl13, ArrayControlliRemoti_public(12))
        End If
        ' *****
    End Sub

    ''' <summary>
    ''' Button 14 maps to index 13.
    ''' </summary>
    Private Sub ButtonRemoteControl14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRemoteControl14.Click
        '***** FUNZIONE MODIFICATA PER EVITARE LA CHIAMATA DELLA FORM CON PARENT null
        Dim FormOpzioniControlloRemoto_temp As New FormOpzioniControlloRemoto

        ArrayControlliRemoti_public(13).Immagine = ButtonRemoteControl14.Image.Clone
        If FormOpzioniControlloRemoto_temp.ShowDialogConDati(ArrayControlliRemoti_public(13)) Then
            ImpostaBottoneControlloRemoto(ButtonRemoteControl14, ButtonEliminaRemoteControl14, ArrayControlliRemoti_public(13))
        End If
        ' *****
    End Sub

    ''' <summary>
    ''' Button 15 maps to index 14, which is the highest index these handlers touch. A sixteenth
    ''' slot would need its own pair of handlers and an array element at index 15.
    ''' </summary>
    Private Sub ButtonRemoteControl15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRemoteControl15.Click
        '***** FUNZIONE MODIFICATA PER EVITARE LA CHIAMATA DELLA FORM CON PARENT null
        Dim FormOpzioniControlloRemoto_temp As New FormOpzioniControlloRemoto

        ArrayControlliRemoti_public(14).Immagine = ButtonRemoteControl15.Image.Clone
        If FormOpzioniControlloRemoto_temp.ShowDialogConDati(ArrayControlliRemoti_public(14)) Then
            ImpostaBottoneControlloRemoto(ButtonRemoteControl15, ButtonEliminaRemoteControl15, ArrayControlliRemoti_public(14))
        End If
        ' *****
    End Sub

    ''' <summary>
    ''' Clearing slot 1 passes the same triple that the edit handler gives
    ''' ImpostaBottoneControlloRemoto: the edit button, its delete button and element 0. No
    ''' confirmation is asked for at this point.
    ''' </summary>
    Private Sub ButtonEliminaRemoteControl1_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles ButtonEliminaRemoteControl1.Click
        CancellaBottone(ButtonRemoteControl1, ButtonEliminaRemoteControl1, ArrayControlliRemoti_public(0))
    End Sub

    ''' <summary>
    ''' Slot 2 clears element 1, keeping the same number-minus-one mapping as the edit handlers.
    ''' </summary>
    Private Sub ButtonEliminaRemoteControl2_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles ButtonEliminaRemoteControl2.Click
        CancellaBottone(ButtonRemoteControl2, ButtonEliminaRemoteControl2, ArrayControlliRemoti_public(1))
    End Sub

    ''' <summary>
    ''' Slot 3 clears element 2.
    ''' </summary>
    Private Sub ButtonEliminaRemoteControl3_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles ButtonEliminaRemoteControl3.Click
        CancellaBottone(ButtonRemoteControl3, ButtonEliminaRemoteControl3, ArrayControlliRemoti_public(2))
    End Sub

    Private Sub ButtonEliminaRemoteControl4_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles ButtonEliminaRemoteControl4.Click
        CancellaBottone(ButtonRemoteControl4, ButtonEliminaRemoteControl4, ArrayControlliRemoti_public(3))
    End Sub

    ''' <summary>
    ''' Slot 5 clears element 4.
    ''' </summary>
    Private Sub ButtonEliminaRemoteControl5_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles ButtonEliminaRemoteControl5.Click
        CancellaBottone(ButtonRemoteControl5, ButtonEliminaRemoteControl5, ArrayControlliRemoti_public(4))
    End Sub

    Private Sub ButtonEliminaRemoteControl6_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles ButtonEliminaRemoteControl6.Click
        CancellaBottone(ButtonRemoteControl6, ButtonEliminaRemoteControl6, ArrayControlliRemoti_public(5))
    End Sub

    Private Sub ButtonEliminaRemoteControl7_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles ButtonEliminaRemoteControl7.Click
        CancellaBottone(ButtonRemoteControl7, ButtonEliminaRemoteControl7, ArrayControlliRemoti_public(6))
    End Sub

    Private Sub ButtonEliminaRemoteControl8_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles ButtonEliminaRemoteControl8.Click
        CancellaBottone(ButtonRemoteControl8, ButtonEliminaRemoteControl8, ArrayControlliRemoti_public(7))
    End Sub

    Private Sub ButtonEliminaRemoteControl9_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles ButtonEliminaRemoteControl9.Click
        CancellaBottone(ButtonRemoteControl9, ButtonEliminaRemoteControl9, ArrayControlliRemoti_public(8))
    End Sub

    ''' <summary>
    ''' Slot 10 clears element 9.
    ''' </summary>
    Private Sub ButtonEliminaRemoteControl10_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles ButtonEliminaRemoteControl10.Click
        CancellaBottone(ButtonRemoteControl10, ButtonEliminaRemoteControl10, ArrayControlliRemoti_public(9))
    End Sub

    Private Sub ButtonEliminaRemoteControl11_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles ButtonEliminaRemoteControl11.Click
        CancellaBottone(ButtonRemoteControl11, ButtonEliminaRemoteControl11, ArrayControlliRemoti_public(10))
    End Sub

    Private Sub ButtonEliminaRemoteControl12_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles ButtonEliminaRemoteControl12.Click
        CancellaBottone(ButtonRemoteControl12, ButtonEliminaRemoteControl12, ArrayControlliRemoti_public(11))
    End Sub

    Private Sub ButtonEliminaRemoteControl13_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles ButtonEliminaRemoteControl13.Click
        CancellaBottone(ButtonRemoteControl13, ButtonEliminaRemoteControl13, ArrayControlliRemoti_public(12))
    End Sub

    Private Sub ButtonEliminaRemoteControl14_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles ButtonEliminaRemoteControl14.Click
        CancellaBottone(ButtonRemoteControl14, ButtonEliminaRemoteControl14, ArrayControlliRemoti_public(13))
    End Sub

    ''' <summary>
    ''' Slot 15 clears element 14, the last slot.
    ''' </summary>
    Private Sub ButtonEliminaRemoteControl15_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles ButtonEliminaRemoteControl15.Click
        CancellaBottone(ButtonRemoteControl15, ButtonEliminaRemoteControl15, ArrayControlliRemoti_public(14))
    End Sub

#Region "GRAFICI"

    ''' <summary>
    ''' This sets the first background color of the drawing area from the selected color name. If
    ''' nothing is selected, SelectedItem is Nothing and ToString throws; the Catch turns that into
    ''' a critical message box instead of an unhandled error.
    ''' </summary>
    Private Sub ComboBoxGraficiAreaDisegnoPrimoColoreSfondo_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxGraficiAreaDisegnoPrimoColoreSfondo.SelectedIndexChanged
        Try
            ' Color.FromName does not throw on an unknown name. It returns a color whose ARGB
            ' value is zero, so a misspelt list entry shows up as a transparent background rather
            ' than an error.
            AreaDisegnoGrafico_internal.BackColor = System.Drawing.Color.FromName(ComboBoxGraficiAreaDisegnoPrimoColoreSfondo.SelectedItem.ToString)
        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, My.Resources.Attenzione)
        End Try
    End Sub

    ''' <summary>
    ''' The second background color is the other end of a gradient. It is handled the same way as
    ''' the first color, and the same FromName rule applies to unknown names.
    ''' </summary>
    Private Sub ComboBoxGraficiAreaDisegnoSecondoColoreSfondo_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxGraficiAreaDisegnoSecondoColoreSfondo.SelectedIndexChanged
        Try
            AreaDisegnoGrafico_internal.BackSecondaryColor = System.Drawing.Color.FromName(ComboBoxGraficiAreaDisegnoSecondoColoreSfondo.SelectedItem.ToString)
        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, My.Resources.Attenzione)
        End Try
    End Sub

    ''' <summary>
    ''' The gradient and hatch background styles are kept mutually exclusive. This handler runs only
    ''' when the guard flag is down, and it raises the flag while it works.
    ''' </summary>
    Private Sub ComboBoxGraficiAreaDisegnoGradienteSfondo_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxGraficiAreaDisegnoGradienteSfondo.SelectedIndexChanged
        If SwGraficiDatiInCaricamento_internal = False Then
            SwGraficiDatiInCaricamento_internal = True
            Try
                ' Enum.Parse throws when the text does not match a GradientStyle member name,
                ' which leaves the hatch untouched. For example, selecting "TopBottom" sets that
                ' gradient, while an unmatched entry only produces the message box.
                AreaDisegnoGrafico_internal.BackGradientStyle = System.Enum.Parse(GetType(System.Windows.Forms.DataVisualization.Charting.GradientStyle), ComboBoxGraficiAreaDisegnoGradienteSfondo.SelectedItem.ToString)
                AreaDisegnoGrafico_internal.BackHatchStyle = ChartHatchStyle.None
                ' The hatch combo's SelectedIndexChanged event fires here, but the hatch handler
                ' finds the flag raised and does nothing.
                ComboBoxGraficiAreaDisegnoMotivoSfondo.SelectedItem = "None"
            Catch ex As Exception
                MsgBox(ex.Message, vbCritical, My.Resources.Attenzione)
            End Try
            ' The flag is lowered after the Try block, so it is cleared even when parsing fails. A
            ' flag left raised would silence every guarded handler in this form.
            SwGraficiDatiInCaricamento_internal = False
        End If
    End Sub

    ''' <summary>
    ''' This mirrors the gradient handler: choosing a hatch pattern clears the gradient. Both the
    ''' chart properties and the two combos end up with at most one style other than "None".
    ''' </summary>
    Private Sub ComboBoxGraficiAreaDisegnoMotivoSfondo_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxGraficiAreaDisegnoMotivoSfondo.SelectedIndexChanged
        If SwGraficiDatiInCaricamento_internal = False Then
            SwGraficiDatiInCaricamento_internal = True
            Try
                ' The selected text must be a ChartHatchStyle member name. Otherwise Enum.Parse
                ' throws, and the gradient is left as it was.
                AreaDisegnoGrafico_internal.BackHatchStyle = System.Enum.Parse(GetType(System.Windows.Forms.DataVisualization.Charting.ChartHatchStyle), ComboBoxGraficiAreaDisegnoMotivoSfondo.SelectedItem.ToString)
                AreaDisegnoGrafico_internal.BackGradientStyle = GradientStyle.None
                ComboBoxGraficiAreaDisegnoGradienteSfondo.SelectedItem = "None"
            Catch ex As Exception
                MsgBox(ex.Message, vbCritical, My.Resources.Attenzione)
            End Try
            ' The flag is cleared outside the Try block, so an exception cannot leave it stuck.
            SwGraficiDatiInCaricamento_internal = False
        End If
    End Sub

    ''' <summary>
    ''' The border color is set by name with no guard flag, so this also runs while other handlers
    ''' have the flag raised. An empty selection is reported through the Catch.
    ''' </summary>
    Private Sub ComboBoxGraficiAreaDisegnoColoreBordo_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxGraficiAreaDisegnoColoreBordo.SelectedIndexChanged
        Try
            AreaDisegnoGrafico_internal.BorderColor = System.Drawing.Color.FromName(ComboBoxGraficiAreaDisegnoColoreBordo.SelectedItem.ToString)
        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, My.Resources.Attenzione)
        End Try
    End Sub

    ''' <summary>
    ''' NumericUpDown.Value is a Decimal, and it is converted implicitly to the chart's integer
    ''' border width. Visual Basic rounds halves to even, so 2.5 becomes 2 and 3.5 becomes 4.
    ''' Anything the setter rejects is reported in the message box.
    ''' </summary>
    Private Sub UpDownGraficiAreaDisegnoLarghezzaBordo_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpDownGraficiAreaDisegnoLarghezzaBordo.ValueChanged
        Try
            AreaDisegnoGrafico_internal.BorderWidth = UpDownGraficiAreaDisegnoLarghezzaBordo.Value
        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, My.Resources.Attenzione)
        End Try
    End Sub

    ''' <summary>
    ''' The shadow offset uses the same Decimal-to-integer conversion as the border width, with the
    ''' same rounding of halves to even.
    ''' </summary>
    Private Sub UpDownGraficiAreaDisegnoOmbraBordo_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpDownGraficiAreaDisegnoOmbraBordo.ValueChanged
        Try
            AreaDisegnoGrafico_internal.ShadowOffset = UpDownGraficiAreaDisegnoOmbraBordo.Value
        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, My.Resources.Attenzione)
        End Try
    End Sub

    ''' <summary>
    ''' The selected text is parsed as a ChartDashStyle member name. Text that doesn't match raises
    ''' an exception, which the message box reports, and the previous dash style stays in place.
    ''' </summary>
    Private Sub ComboBoxGraficiAreaDisegnoStileBordo_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxGraficiAreaDisegnoStileBordo.SelectedIndexChanged
        Try
            AreaDisegnoGrafico_internal.BorderDashStyle = System.Enum.Parse(GetType(System.Windows.Forms.DataVisualization.Charting.ChartDashStyle), ComboBoxGraficiAreaDisegnoStileBordo.SelectedItem.ToString)
        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, My.Resources.Attenzione)
        End Try
    End Sub

    ''' <summary>
    ''' The shadow color is set by name. An unknown name gives a zero-ARGB color rather than an
    ''' exception.
    ''' </summary>
    Private Sub ComboBoxGraficiAreaDisegnoColoreOmbra_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxGraficiAreaDisegnoColoreOmbra.SelectedIndexChanged
        Try
            AreaDisegnoGrafico_internal.ShadowColor = System.Drawing.Color.FromName(ComboBoxGraficiAreaDisegnoColoreOmbra.SelectedItem.ToString)
        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, My.Resources.Attenzione)
        End Try
    End Sub

    ''' <summary>
    ''' This toggles 3D rendering and is not guarded by the flag.
    ''' BloccaSbloccaControlliAreaDisegno3D is called after the assignment, so it already sees the
    ''' new Enable3D value.
    ''' </summary>
    Private Sub CheckBoxGrafici3DVisualizza3D_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxAreaDisegnoVisualizza3D.CheckedChanged
        AreaDisegnoGrafico_internal.Area3DStyle.Enable3D = CheckBoxAreaDisegnoVisualizza3D.Checked
        BloccaSbloccaControlliAreaDisegno3D()
    End Sub

    Private Sub CheckBoxrGrafici3DAngoliDiRotazioneFissi_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxAreaDisegno3DAngoliDiRotazioneFissi.CheckedChanged
        If SwGraficiDatiInCaricamento_internal = False Then
            ' IsRightAngleAxes is written from the tick state before the perspective control is
            ' adjusted.
            AreaDisegnoGrafico_internal.Area3DStyle.IsRightAngleAxes = CheckBoxAreaDisegno3DAngoliDiRotazioneFissi.Checked
            ' Fixed angles and perspective are treated as exclusive. When the box is ticked, the
            ' perspective control is disabled and reset to 0. When it is unticked, the control is
            ' enabled again but keeps its value of 0.
            If CheckBoxAreaDisegno3DAngoliDiRotazioneFissi.Checked = True Then
                UpDownGraficiAreaDisegno3DProspettiva.Enabled = False
                ' The flag is raised around the reset to 0 so the perspective handler skips its
                ' body. Without it, that handler would untick this box straight away and undo the
                ' user's choice.
                SwGraficiDatiInCaricamento_internal = True
                UpDownGraficiAreaDisegno3DProspettiva.Value = 0
                SwGraficiDatiInCaricamento_internal = False
            Else
                UpDownGraficiAreaDisegno3DProspettiva.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' The wall thickness comes from a Decimal up-down converted to an integer. Setter errors are
    ''' reported rather than thrown.
    ''' </summary>
    Private Sub UpDownGraficiAreaDisegno3DSpessoreParete_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpDownGraficiAreaDisegno3DSpessoreParete.ValueChanged
        Try
            AreaDisegnoGrafico_internal.Area3DStyle.WallWidth = UpDownGraficiAreaDisegno3DSpessoreParete.Value
        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, My.Resources.Attenzione)
        End Try
    End Sub

    Private Sub UpDownGraficiAreaDisegno3DProspettiva_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpDownGraficiAreaDisegno3DProspettiva.ValueChanged
        If SwGraficiDatiInCaricamento_internal = False Then
            ' The flag covers only the untick, so the checkbox handler skips its body. The flag is
            ' lowered before the Try block, which means an exception from the Perspective setter
            ' cannot leave it raised.
            SwGraficiDatiInCaricamento_internal = True
            CheckBoxAreaDisegno3DAngoliDiRotazioneFissi.Checked = False
            SwGraficiDatiInCaricamento_internal = False
            Try
                ' The Decimal value is converted to an integer. If the chart rejects the value,
                ' the message box appears, but the box has already been unticked.
                AreaDisegnoGrafico_internal.Area3DStyle.Perspective = UpDownGraficiAreaDisegno3DProspettiva.Value
            Catch ex As Exception
                MsgBox(ex.Message, vbCritical, My.Resources.Attenzione)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Rotation is not guarded by the flag and uses the same Decimal-to-integer conversion. A value
    ''' the chart's setter rejects leaves the previous rotation and shows the message.
    ''' </summary>
    Private Sub UpDownGraficiAreaDisegno3DRotazione_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpDownGraficiAreaDisegno3DRotazione.ValueChanged
        Try
            AreaDisegnoGrafico_internal.Area3DStyle.Rotation = UpDownGraficiAreaDisegno3DRotazione.Value
        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, My.Resources.Attenzione)
        End Try
    End Sub

    ''' <summary>
    ''' Inclination works the same way as rotation: a direct assignment, with any setter exception
    ''' turned into a critical message box.
    ''' </summary>
    Private Sub UpDownGraficiAreaDisegno3DInclinazione_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpDownGraficiAreaDisegno3DInclinazione.ValueChanged
        Try
            AreaDisegnoGrafico_internal.Area3DStyle.Inclination = UpDownGraficiAreaDisegno3DInclinazione.Value
        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, My.Resources.Attenzione)
        End Try
    End Sub

#End Region

End Class
