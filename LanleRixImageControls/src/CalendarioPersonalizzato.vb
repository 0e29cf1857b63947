' A user control that stacks a DateTimePicker over a TextBox of the same size. The text box shows
' the stored date as formatted text. When the text box gets focus, the picker appears on top for
' editing, and it hides again when it loses focus. The stored date lives in Data_internal, where
' DATA_DUMMY means no date, and the picker's check box decides whether a date exists. Picker
' changes update the field and the text, then raise DataValida and ValueChanged, except while
' GotFocus has the initialization flag set.
Imports LanleRix.ModuliComuni.Utility
Public Class CalendarioPersonalizzato
    ''' <summary>
    ''' Sentinel meaning "no date stored". Because Date is a value type, code compares against this
    ''' value rather than Nothing.
    ''' </summary>
    Dim DATA_DUMMY As Date = #1/1/1800#
    Dim Data_internal As Date = DATA_DUMMY
    ''' <summary>
    ''' Set only while GotFocus resets the picker, so the ValueChanged handler ignores that
    ''' programmatic change and raises no events.
    ''' </summary>
    Dim SwInizializzazioneControlloCalendarioInCorso_internal As Boolean = False
    ''' <summary>
    ''' Both children fill the control. The picker starts hidden but in front, so once shown it
    ''' covers the text box, and its check box carries the "has a date" state.
    ''' </summary>
    Private Sub CalendarioPersonalizzato_Load(sender As Object, e As EventArgs) Handles Me.Load


        OggettoTextBox.Top = 0
        OggettoTextBox.Left = 0
        OggettoTextBox.Width = Me.Width
        OggettoTextBox.Height = Me.Height

        OggettoTextBox.Visible = True


        OggettoCalendario.Top = 0
        OggettoCalendario.Left = 0
        OggettoCalendario.Width = Me.Width
        OggettoCalendario.Height = Me.Height
        OggettoCalendario.Visible = False
        OggettoCalendario.BringToFront()

        OggettoCalendario.ShowCheckBox = True

    End Sub

    ''' <summary>
    ''' Keeps both children filling the control after a resize; visibility is left as it is.
    ''' </summary>
    Private Sub ImageComboBox_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        OggettoTextBox.Top = 0
        OggettoTextBox.Left = 0
        OggettoTextBox.Width = Me.Width
        OggettoTextBox.Height = Me.Height


        OggettoCalendario.Top = 0
        OggettoCalendario.Left = 0
        OggettoCalendario.Width = Me.Width
        OggettoCalendario.Height = Me.Height
    End Sub
    Public Property Valore() As Date
        Get
            'Siccome il DateTimePicker ha un calendario con range limitato, 
            'se il valore è impostato a #31/12/9999# o #1/1/1753# viene visualizzato il codice MaxDate o MinDate, 
            'quindi leggendo il valore il codice si ritrova con la data della MaxDate o della MinDate
            'e quindi nel caso che il valore nella variabile interna sia MaxValue o MinValue
            'resituisce comunque tale valore
            If OggettoCalendario.Value = OggettoCalendario.MaxDate Then
                Data_internal = Date.MaxValue
            ElseIf OggettoCalendario.Value = OggettoCalendario.MinDate Then
                Data_internal = Date.MinValue
            End If
            ' Outside the MaxDate and MinDate cases, the field is returned even if the picker
            ' shows something else.
            Return Data_internal
        End Get
        Set(ByVal value As Date)
            Try
                ' DATA_DUMMY leaves Checked unchanged; any other value checks the box so the
                ' picker reports a date.
                If value <> DATA_DUMMY Then OggettoCalendario.Checked = True
                ' If the value differs, this raises the picker's ValueChanged. With the flag
                ' clear, its handler stores the date, sets the text and raises both events before
                ' the lines below run.
                OggettoCalendario.Value = value
                If value = DATA_DUMMY Then
                    OggettoTextBox.Text = ""
                Else
                    Data_internal = value
                    OggettoTextBox.Text = Data_internal.ToString(OggettoCalendario.CustomFormat)
                End If                
            Catch ex As System.Exception
                ' The picker throws for values outside its range, so the value is clamped.
                ' Example: Date.MaxValue is beyond MaxDate, so the picker shows MaxDate and the
                ' getter then maps that back to Date.MaxValue.
                If value > OggettoCalendario.MaxDate Then
                    OggettoCalendario.Value = OggettoCalendario.MaxDate
                ElseIf value < OggettoCalendario.MinDate Then
                    OggettoCalendario.Value = OggettoCalendario.MinDate
                Else
                    ' Any other failure clears the stored date and the text.
                    Data_internal = DATA_DUMMY
                    OggettoTextBox.Text = ""
                    MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                End If
            End Try
        End Set
    End Property
    ''' <summary>
    ''' Joins the date and time formats with a space, e.g. "dd/MM/yyyy" and "HH:mm" give "dd/MM/yyyy
    ''' HH:mm". A blank time format keeps only the date. StringaFormatoOra must not be Nothing,
    ''' since Trim is called on it.
    ''' </summary>
    Public Sub SetValue(Formato As System.Windows.Forms.DateTimePickerFormat,
                        StringaFormatoData As String,
                        StringaFormatoOra As String,
                        ValoreIniziale As Date)

        Dim StrFormato As String = StringaFormatoData
        If StringaFormatoOra.Trim <> "" Then
            StrFormato = StrFormato & " " & StringaFormatoOra
        End If
        OggettoCalendario.Format = Formato
        If Formato = Windows.Forms.DateTimePickerFormat.Custom Then
            OggettoCalendario.CustomFormat = StrFormato
        End If
        ' Assigned last so the text box is formatted with the format just set.
        Me.Valore = ValoreIniziale
    End Sub

    Public Property ShowCheckBox() As Boolean
        Get
            Return OggettoCalendario.ShowCheckBox
        End Get
        Set(ByVal value As Boolean)
            OggettoCalendario.ShowCheckBox = value
        End Set
    End Property
    Public Property Format() As System.Windows.Forms.DateTimePickerFormat
        Get
            Return OggettoCalendario.Format
        End Get
        Set(ByVal value As System.Windows.Forms.DateTimePickerFormat)
            OggettoCalendario.Format = value
        End Set
    End Property
    Public Property CustomFormat As String
        Get
            Return OggettoCalendario.CustomFormat
        End Get
        Set(ByVal value As String)
            OggettoCalendario.CustomFormat = value
        End Set
    End Property
    Public Delegate Sub ValueChangedEventHandler(sender As System.Object, e As System.EventArgs)
    Public Event ValueChanged As ValueChangedEventHandler
    Public Delegate Sub DataValidaEventHandler(ByVal SwDataValida As Boolean)
    ''' <summary>
    ''' Raised with False when the box is unchecked or reading the value fails, and with True
    ''' otherwise.
    ''' </summary>
    Public Event DataValida As DataValidaEventHandler
    Private Sub OggettoCalendario_ValueChanged(sender As Object, e As EventArgs) Handles OggettoCalendario.ValueChanged
        If SwInizializzazioneControlloCalendarioInCorso_internal = False Then
            ' An unchecked box means no date, so the field falls back to DATA_DUMMY.
            If OggettoCalendario.Checked = True Then
                Try
                    Data_internal = OggettoCalendario.Value
                    RaiseEvent DataValida(True)
                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                    Data_internal = DATA_DUMMY
                    RaiseEvent DataValida(False)
                End Try
            Else
                Data_internal = DATA_DUMMY
                RaiseEvent DataValida(False)
            End If
            If Data_internal <> DATA_DUMMY Then
                OggettoTextBox.Text = Data_internal.ToString(OggettoCalendario.CustomFormat)
            Else
                OggettoTextBox.Text = ""
            End If

            ' Raised after the text is updated, with the picker as sender.
            RaiseEvent ValueChanged(sender, e)
        End If
    End Sub
    Private Sub OggettoTextBox_GotFocus(sender As Object, e As EventArgs) Handles OggettoTextBox.GotFocus

        OggettoCalendario.Visible = True

        ' With no date, the picker shows today but unchecked. The flag keeps the handler from
        ' storing today or raising events.
        If (Data_internal = DATA_DUMMY) Or (OggettoCalendario.Checked = False) Then
            SwInizializzazioneControlloCalendarioInCorso_internal = True
            OggettoCalendario.Value = Date.Today
            OggettoCalendario.Checked = False
            SwInizializzazioneControlloCalendarioInCorso_internal = False
        Else
            ' Checked is set before Value so the handler, if it fires, sees a checked box and
            ' keeps the date.
            OggettoCalendario.Checked = True
            OggettoCalendario.Value = Data_internal
        End If

        OggettoCalendario.Focus()

    End Sub
    ''' <summary>
    ''' Hiding the picker returns to the text view. An unchecked box leaves the text empty.
    ''' </summary>
    Private Sub OggettoCalendario_LostFocus(sender As Object, e As EventArgs) Handles OggettoCalendario.LostFocus
        If OggettoCalendario.Checked = False Then
            OggettoTextBox.Text = ""
        End If
        OggettoCalendario.Visible = False
    End Sub
    Private Sub OggettoTextBox_MouseDown(sender As Object, e As MouseEventArgs) Handles OggettoTextBox.MouseDown
        ' Gives focus to the text box, whose GotFocus handler opens the picker.
        OggettoTextBox.Focus()

    End Sub
    Private Sub CopiaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CopiaToolStripMenuItem.Click
        ' Copies the picker Value, not the text shown. Nothing is copied when no date is stored.
        If Data_internal <> DATA_DUMMY Then
            Clipboard.SetData(DataFormats.Text, OggettoCalendario.Value)
        End If
    End Sub
    Private Sub IncollaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles IncollaToolStripMenuItem.Click

        Try
            OggettoCalendario.Checked = True
            ' CDate parses the clipboard text with the current culture. Setting Value runs the
            ' ValueChanged handler, which stores the date; a parse failure ends in the Catch,
            ' which clears the text.
            OggettoCalendario.Value = CDate(Clipboard.GetText)
            OggettoTextBox.Text = OggettoCalendario.Value.ToString(OggettoCalendario.CustomFormat)
        Catch ex As System.Exception
            OggettoTextBox.Text = ""
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End Try

    End Sub
    ''' <summary>
    ''' Paste is enabled whenever the clipboard holds text. The text is only checked as a date when
    ''' pasted.
    ''' </summary>
    Private Sub ContextDateTimeMenuStrip_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStripCalendario.Opening
        If Clipboard.ContainsText Then
            IncollaToolStripMenuItem.Enabled = True
        Else
            IncollaToolStripMenuItem.Enabled = False
        End If

    End Sub


End Class
