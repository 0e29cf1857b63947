''' <summary>
''' Modal editor for one text-box element: ShowDialogConDati copies the element's name,
''' compatibility note, text, position, size, resize locks, font, colours, format string and
''' alignment into the controls, builds a preview font on LabelAnteprimaFont, then calls ShowDialog.
''' While the dialog is open, the font, style, size and alignment handlers rebuild the preview
''' label, and the two colour buttons keep chosen colours in private fields rather than in controls.
''' Within this class, values reach the element only in ButtonOK_Click, which reads the controls and
''' those fields; ButtonAnnulla closes without writing, so every edit is dropped. ShowDialogConDati
''' has to be the entry point, because the OK handler dereferences the element field it sets.
''' </summary>
Public Class OggettoTextBoxProprietà
    ''' <summary>
    ''' Family name read from the element; it is matched against each installed family while the
    ''' font list is filled.
    ''' </summary>
    Private FontNameCorrente_internal As String
    ''' <summary>
    ''' Element's font size rounded to Integer by CInt, which rounds half to even: 10.5 becomes 10
    ''' and 11.5 becomes 12.
    ''' </summary>
    Private FontSizeCorrente_internal As Integer
    ''' <summary>
    ''' Element being edited; set by ShowDialogConDati and changed by this form only when OK is
    ''' pressed.
    ''' </summary>
    Private OggettoTextBoxCorrente_internal As OggettoTextBox

    ''' <summary>
    ''' The colours are kept here rather than in a control, so the colour dialogs can change them
    ''' and OK can copy them back; Annulla leaves the element's colours as they were.
    ''' </summary>
    Private FontForeColorCorrente_internal As Color
    Private FontBackColorCorrente_internal As Color
    ''' <summary>
    ''' Format string as shown at open; empty when the element has no format.
    ''' </summary>
    Private FontFormatStringCorrente_internal As String


    ''' <summary>
    ''' Loads the element into the controls and shows the form modally, returning only after it
    ''' closes, by which time OK may have changed the element. Setting control values here raises
    ''' their change handlers before the form is shown, so the preview font is rebuilt explicitly
    ''' near the end.
    ''' </summary>
    Public Sub ShowDialogConDati(ByRef OggettoTextBox As OggettoTextBox)

        OggettoTextBoxCorrente_internal = OggettoTextBox

        'Nome del controllo
        LabelDescrizioneNomeControllo.Text = OggettoTextBoxCorrente_internal.NomeElemento
        LabelDescrizioneCompatibilità.Text = OggettoTextBoxCorrente_internal.DescrizioneCompatibilitàEstesa

        ' A nonzero compatibility value is flagged by adding bold to the description's current
        ' style and painting it red; zero paints it black.
        If CShort(OggettoTextBoxCorrente_internal.CompatibilitàConModulo) <> 0 Then
            LabelDescrizioneCompatibilità.Font = New Font(LabelDescrizioneCompatibilità.Font, LabelDescrizioneCompatibilità.Font.Style Or FontStyle.Bold)
            LabelDescrizioneCompatibilità.ForeColor = Color.Red
        Else
            LabelDescrizioneCompatibilità.ForeColor = Color.Black
        End If


        'il testo posso modificarlo solo se l'oggetto non è di tipo automatico
        If OggettoTextBoxCorrente_internal.ControlloAutomatico() Then
            TextBoxText.Enabled = False
            TextBoxText.Text = ""
        Else
            TextBoxText.Enabled = True
            TextBoxText.Text = OggettoTextBoxCorrente_internal.Testo()
        End If


        ' Numbers are shown through implicit conversion to String; OK parses them back with Val.
        TextBoxLeft.Text = OggettoTextBoxCorrente_internal.Left
        TextBoxTop.Text = OggettoTextBoxCorrente_internal.Top

        TextBoxWidth.Text = OggettoTextBoxCorrente_internal.Width
        ' Width and height boxes are editable only when the element is resizable in that
        ' direction, and the block check boxes show the inverse. A block box is disabled when the
        ' matching lock is set, so a locked direction cannot be changed here.
        TextBoxWidth.Enabled = OggettoTextBoxCorrente_internal.ResizableWE

        CheckBoxBlockResizeWE.Enabled = Not OggettoTextBoxCorrente_internal.ResizableWELock
        CheckBoxBlockResizeWE.Checked = Not OggettoTextBoxCorrente_internal.ResizableWE

        TextBoxHeight.Text = OggettoTextBoxCorrente_internal.Height
        TextBoxHeight.Enabled = OggettoTextBoxCorrente_internal.ResizableNS

        CheckBoxBlockResizeNS.Enabled = Not OggettoTextBoxCorrente_internal.ResizableNSLock
        CheckBoxBlockResizeNS.Checked = Not OggettoTextBoxCorrente_internal.ResizableNS


        ' Setting these boxes raises their CheckedChanged handlers, which restyle the preview from
        ' its current font; the font built further down replaces that result.
        CheckBoxGrassetto.Checked = OggettoTextBoxCorrente_internal.FontBold
        CheckBoxCorsivo.Checked = OggettoTextBoxCorrente_internal.FontItalic
        CheckBoxSottolineato.Checked = OggettoTextBoxCorrente_internal.FontUnderline
        CheckBoxBordato.Checked = OggettoTextBoxCorrente_internal.Border

        FontNameCorrente_internal = OggettoTextBoxCorrente_internal.FontName
        FontSizeCorrente_internal = CInt(OggettoTextBoxCorrente_internal.FontSize)
        FontForeColorCorrente_internal = OggettoTextBoxCorrente_internal.FontForeColor
        FontBackColorCorrente_internal = OggettoTextBoxCorrente_internal.FontBackColor
        ' Without a format the box is cleared and disabled; OK still copies its text back, so the
        ' element then receives an empty format string.
        If OggettoTextBoxCorrente_internal.FontHasFormat Then
            FontFormatStringCorrente_internal = OggettoTextBoxCorrente_internal.FontFormatString
            TextBoxFormatString.Enabled = True
        Else
            FontFormatStringCorrente_internal = ""
            TextBoxFormatString.Enabled = False
        End If
        TextBoxFormatString.Text = FontFormatStringCorrente_internal

        ' Each installed family is added in enumeration order and i tracks the index of the item
        ' just added, so the family whose name equals the element's font gets selected, which
        ' raises ComboBoxFont_SelectedIndexChanged. If no name matches, nothing is selected and
        ' the preview falls back to the label's own family.
        Dim ff As FontFamily, i As Integer, FontCorrente As FontFamily
        i = 0
        For Each ff In FontFamily.Families
            ComboBoxFont.Items.Add(ff.Name.ToString)
            If FontNameCorrente_internal = ff.Name Then
                ComboBoxFont.SelectedIndex = i
                FontCorrente = ff
            End If
            i = i + 1
        Next
        If FontCorrente Is Nothing Then FontCorrente = LabelAnteprimaFont.Font.FontFamily

        ' Items go in the order left, centre, right so that an item's index equals the stored
        ' horizontal alignment value. While Y has no items yet, the X handler sees index -1 and
        ' sets nothing; selecting Y next, e.g. X=2 then Y=0, makes the Y handler apply TopRight.
        ComboBoxAllineamentoX.Items.Add(My.Resources.Sinistra)
        ComboBoxAllineamentoX.Items.Add(My.Resources.Centro)
        ComboBoxAllineamentoX.Items.Add(My.Resources.Destra)
        ComboBoxAllineamentoX.SelectedIndex = OggettoTextBoxCorrente_internal.FontHorizontalAlignment

        ComboBoxAllineamentoY.Items.Add(My.Resources.Alto)
        ComboBoxAllineamentoY.Items.Add(My.Resources.Centro)
        ComboBoxAllineamentoY.Items.Add(My.Resources.Basso)
        ComboBoxAllineamentoY.SelectedIndex = OggettoTextBoxCorrente_internal.FontVerticalAlignment

        ' The value has to lie within the control's Minimum and Maximum or the assignment throws;
        ' the change also raises the size handler.
        UpDownFontSize.Value = FontSizeCorrente_internal

        Dim F As Font

        ' Builds the preview from the resolved family and size, OR-ing in each checked style in
        ' turn, e.g. bold and underline checked gives Bold Or Underline.
        F = New Font(FontCorrente, FontSizeCorrente_internal)
        If CheckBoxGrassetto.Checked Then
            F = New Font(F, F.Style Or FontStyle.Bold)
        End If
        If CheckBoxCorsivo.Checked Then
            F = New Font(F, F.Style Or FontStyle.Italic)
        End If
        If CheckBoxSottolineato.Checked Then
            F = New Font(F, F.Style Or FontStyle.Underline)
        End If

        LabelAnteprimaFont.Font = F
        LabelAnteprimaFont.ForeColor = FontForeColorCorrente_internal
        LabelAnteprimaFont.BackColor = FontBackColorCorrente_internal

        ' The Load handler runs here on first display, after all data is in place.
        ShowDialog()

    End Sub

    ''' <summary>
    ''' Runs when the form is first shown: applies captions, gives labels and check boxes the system
    ''' control colour, and fixes the tab order.
    ''' </summary>
    Private Sub OggettoTextBoxProprietà_Load(sender As Object, e As EventArgs) Handles Me.Load

        GlobalizzaControlli()

        LabelTop.BackColor = SystemColors.Control
        LabelLeft.BackColor = SystemColors.Control

        LabelWidth.BackColor = SystemColors.Control
        LabelHeight.BackColor = SystemColors.Control

        CheckBoxBlockResizeWE.BackColor = SystemColors.Control
        CheckBoxBlockResizeNS.BackColor = SystemColors.Control
        LabelText.BackColor = SystemColors.Control
        LabelFont.BackColor = SystemColors.Control
        LabelFontSize.BackColor = SystemColors.Control
        CheckBoxGrassetto.BackColor = SystemColors.Control
        CheckBoxCorsivo.BackColor = SystemColors.Control
        CheckBoxSottolineato.BackColor = SystemColors.Control
        CheckBoxBordato.BackColor = SystemColors.Control
        LabelAllineamentoX.BackColor = SystemColors.Control
        LabelAllineamentoY.BackColor = SystemColors.Control
        LabelFormatString.BackColor = SystemColors.Control


        ' Tab order counts up from 0: position, width and its block box, height and its block box,
        ' text, format, font, size, styles, border, both alignments, colour, then OK and Annulla
        ' at 18.
        Dim tb As Integer = 0
        TextBoxTop.TabIndex = tb
        tb += 1
        TextBoxLeft.TabIndex = tb
        tb += 1
        TextBoxWidth.TabIndex = tb
        tb += 1
        CheckBoxBlockResizeWE.TabIndex = tb
        tb += 1
        TextBoxHeight.TabIndex = tb
        tb += 1
        CheckBoxBlockResizeNS.TabIndex = tb
        tb += 1
        TextBoxText.TabIndex = tb
        tb += 1
        TextBoxFormatString.TabIndex = tb
        tb += 1
        ComboBoxFont.TabIndex = tb
        tb += 1
        UpDownFontSize.TabIndex = tb
        tb += 1
        CheckBoxGrassetto.TabIndex = tb
        tb += 1
        CheckBoxCorsivo.TabIndex = tb
        tb += 1
        CheckBoxSottolineato.TabIndex = tb
        tb += 1
        CheckBoxBordato.TabIndex = tb
        tb += 1
        ComboBoxAllineamentoX.TabIndex = tb
        tb += 1
        ComboBoxAllineamentoY.TabIndex = tb
        tb += 1
        ButtonColore.TabIndex = tb
        tb += 1
        ButtonOK.TabIndex = tb
        tb += 1
        ButtonAnnulla.TabIndex = tb

    End Sub


    ''' <summary>
    ''' Several captions come from the resource file, while the position, size, text, format and
    ''' font labels use fixed English words.
    ''' </summary>
    Sub GlobalizzaControlli()
        Me.Text = My.Resources.Proprietà_casella_di_testo
        LabelTop.Text = "Top"
        LabelLeft.Text = "Left"
        LabelWidth.Text = "Width"
        LabelHeight.Text = "Height"
        LabelText.Text = "Text"
        LabelFormatString.Text = "Format"
        CheckBoxBlockResizeWE.Text = My.Resources.Blocca_larghezza
        CheckBoxBlockResizeNS.Text = My.Resources.Blocca_altezza
        LabelFont.Text = "Font"
        LabelFontSize.Text = My.Resources.Dimensione
        CheckBoxGrassetto.Text = My.Resources.Grassetto
        CheckBoxCorsivo.Text = My.Resources.Corsivo
        CheckBoxSottolineato.Text = My.Resources.Sottolineato
        CheckBoxBordato.Text = My.Resources.Bordato
        LabelAllineamentoX.Text = My.Resources.Allineamento_X
        LabelAllineamentoY.Text = My.Resources.Allineamento_Y
        ButtonColore.Text = My.Resources.Colore
        ButtonColoreSfondo.Text = My.Resources.Colore_sfondo
        ButtonOK.Text = My.Resources.OK
        ButtonAnnulla.Text = My.Resources.Annulla

    End Sub


    ''' <summary>
    ''' Copies every control value and both colour fields into the element, then closes. Val reads
    ''' leading digits with a period as decimal point and stops at the first other character, so
    ''' "120px" gives 120, "" gives 0 and "3,5" gives 3; CInt then rounds half to even.
    ''' </summary>
    Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click

        If Not OggettoTextBoxCorrente_internal.ControlloAutomatico() Then
            OggettoTextBoxCorrente_internal.ImpostaTestoManuale(TextBoxText.Text)
        End If

        OggettoTextBoxCorrente_internal.Left = CInt(Val(TextBoxLeft.Text))
        OggettoTextBoxCorrente_internal.Top = CInt(Val(TextBoxTop.Text))
        OggettoTextBoxCorrente_internal.Width = CInt(Val(TextBoxWidth.Text))
        OggettoTextBoxCorrente_internal.Height = CInt(Val(TextBoxHeight.Text))

        ' Resizable flags are the inverse of the block boxes, matching how ShowDialogConDati
        ' filled them.
        OggettoTextBoxCorrente_internal.ResizableNS = Not CheckBoxBlockResizeNS.Checked
        OggettoTextBoxCorrente_internal.ResizableWE = Not CheckBoxBlockResizeWE.Checked

        OggettoTextBoxCorrente_internal.FontName = ComboBoxFont.Text
        ' The up-down value is converted to Single, so any decimals the control allows are kept.
        OggettoTextBoxCorrente_internal.FontSize = CSng(UpDownFontSize.Value)
        OggettoTextBoxCorrente_internal.FontForeColor = FontForeColorCorrente_internal
        OggettoTextBoxCorrente_internal.FontBackColor = FontBackColorCorrente_internal
        OggettoTextBoxCorrente_internal.FontBold = CheckBoxGrassetto.Checked
        OggettoTextBoxCorrente_internal.FontItalic = CheckBoxCorsivo.Checked
        OggettoTextBoxCorrente_internal.FontUnderline = CheckBoxSottolineato.Checked
        OggettoTextBoxCorrente_internal.Border = CheckBoxBordato.Checked
        ' Indexes 0, 1 and 2 are cast straight to the alignment enums, relying on the item order
        ' set in ShowDialogConDati.
        OggettoTextBoxCorrente_internal.FontHorizontalAlignment = CType(ComboBoxAllineamentoX.SelectedIndex, TipoAllineamentoOrizzontale)
        OggettoTextBoxCorrente_internal.FontVerticalAlignment = CType(ComboBoxAllineamentoY.SelectedIndex, TipoAllineamentoVerticale)
        OggettoTextBoxCorrente_internal.FontFormatString = TextBoxFormatString.Text

        Me.Close()

    End Sub

    ''' <summary>
    ''' Closes without writing anything, so control edits and colour field changes are dropped.
    ''' </summary>
    Private Sub ButtonAnnulla_Click(sender As Object, e As EventArgs) Handles ButtonAnnulla.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The picker starts on the current foreground colour; only OK in the picker updates the field
    ''' and the preview, and cancelling keeps both.
    ''' </summary>
    Private Sub ButtonColore_Click(sender As Object, e As EventArgs) Handles ButtonColore.Click
        Dim colorDIS As New ColorDialog

        colorDIS.Color = FontForeColorCorrente_internal
        If colorDIS.ShowDialog = DialogResult.OK Then
            FontForeColorCorrente_internal = colorDIS.Color
            LabelAnteprimaFont.ForeColor = FontForeColorCorrente_internal
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the preview from the selected family name and the up-down size, then adds each
    ''' checked style. Every step is wrapped in Try, so a construction that throws leaves F as it
    ''' was before that step.
    ''' </summary>
    Private Sub ComboBoxFont_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBoxFont.SelectedIndexChanged
        Dim F As Font
        Try
            F = New Font(ComboBoxFont.Text, CSng(UpDownFontSize.Value))
        Catch ex As Exception

        End Try
        If CheckBoxGrassetto.Checked Then
            Try
                F = New Font(F, F.Style Or FontStyle.Bold)
            Catch ex As Exception

            End Try
        End If
        If CheckBoxCorsivo.Checked Then
            Try
                F = New Font(F, F.Style Or FontStyle.Italic)
            Catch ex As Exception

            End Try
        End If
        If CheckBoxSottolineato.Checked Then
            Try
                F = New Font(F, F.Style Or FontStyle.Underline)
            Catch ex As Exception

            End Try
        End If
        LabelAnteprimaFont.Font = F
    End Sub

    ''' <summary>
    ''' Toggles bold by reading the preview label, not the check box: a bold preview is rebuilt as
    ''' Regular, which also drops italic and underline, and a non-bold one as Bold alone. Italic and
    ''' underline are then added back from their boxes, e.g. a Bold Or Italic preview with italic
    ''' checked becomes Regular, then Italic.
    ''' </summary>
    Private Sub CheckBoxGrassetto_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxGrassetto.CheckedChanged
        Dim F As Font
        If LabelAnteprimaFont.Font.Bold Then
            Try
                F = New Font(LabelAnteprimaFont.Font, FontStyle.Regular)
            Catch ex As Exception

            End Try
        Else
            Try
                F = New Font(LabelAnteprimaFont.Font, FontStyle.Bold)
            Catch ex As Exception

            End Try
        End If
        If CheckBoxCorsivo.Checked Then
            Try
                F = New Font(F, F.Style Or FontStyle.Italic)
            Catch ex As Exception

            End Try
        End If
        If CheckBoxSottolineato.Checked Then
            Try
                F = New Font(F, F.Style Or FontStyle.Underline)
            Catch ex As Exception

            End Try
        End If
        LabelAnteprimaFont.Font = F
    End Sub

    ''' <summary>
    ''' Same toggle as for bold, keyed on the preview's italic state, with bold and underline
    ''' restored from their boxes.
    ''' </summary>
    Private Sub CheckBoxCorsivo_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxCorsivo.CheckedChanged
        Dim F As Font
        If LabelAnteprimaFont.Font.Italic Then
            Try
                F = New Font(LabelAnteprimaFont.Font, FontStyle.Regular)
            Catch ex As Exception

            End Try
        Else
            Try
                F = New Font(LabelAnteprimaFont.Font, FontStyle.Italic)
            Catch ex As Exception

            End Try
        End If
        If CheckBoxGrassetto.Checked Then
            Try
                F = New Font(F, F.Style Or FontStyle.Bold)
            Catch ex As Exception

            End Try
        End If
        If CheckBoxSottolineato.Checked Then
            Try
                F = New Font(F, F.Style Or FontStyle.Underline)
            Catch ex As Exception

            End Try
        End If
        LabelAnteprimaFont.Font = F
    End Sub

    ''' <summary>
    ''' Same toggle, keyed on the preview's underline state, with bold and italic restored from
    ''' their boxes.
    ''' </summary>
    Private Sub CheckBoxSottolineato_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxSottolineato.CheckedChanged
        Dim F As Font
        If LabelAnteprimaFont.Font.Underline Then
            Try
                F = New Font(LabelAnteprimaFont.Font, FontStyle.Regular)
            Catch ex As Exception

            End Try
        Else
            Try
                F = New Font(LabelAnteprimaFont.Font, FontStyle.Underline)
            Catch ex As Exception

            End Try
        End If
        If CheckBoxGrassetto.Checked Then
            Try
                F = New Font(F, F.Style Or FontStyle.Bold)
            Catch ex As Exception

            End Try
        End If
        If CheckBoxCorsivo.Checked Then
            Try
                F = New Font(F, F.Style Or FontStyle.Italic)
            Catch ex As Exception

            End Try
        End If
        LabelAnteprimaFont.Font = F
    End Sub

    ''' <summary>
    ''' The picker starts on the current background colour; only OK in the picker updates the field
    ''' and the preview background.
    ''' </summary>
    Private Sub ButtonColoreSfondo_Click(sender As Object, e As EventArgs) Handles ButtonColoreSfondo.Click
        Dim colorDIS As New ColorDialog

        colorDIS.Color = FontBackColorCorrente_internal
        If colorDIS.ShowDialog = DialogResult.OK Then
            FontBackColorCorrente_internal = colorDIS.Color
            LabelAnteprimaFont.BackColor = FontBackColorCorrente_internal
        End If

    End Sub

    ''' <summary>
    ''' Combines the X index (left, centre, right) with the Y index (top, middle, bottom) into one
    ''' of nine ContentAlignment values; an index outside 0 to 2, such as -1 with no selection,
    ''' leaves TextAlign unchanged.
    ''' </summary>
    Private Sub ComboBoxAllineamento_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBoxAllineamentoX.SelectedIndexChanged

        Select Case ComboBoxAllineamentoX.SelectedIndex
            Case 0
                Select Case ComboBoxAllineamentoY.SelectedIndex
                    Case 0
                        LabelAnteprimaFont.TextAlign = ContentAlignment.TopLeft
                    Case 1
                        LabelAnteprimaFont.TextAlign = ContentAlignment.MiddleLeft
                    Case 2
                        LabelAnteprimaFont.TextAlign = ContentAlignment.BottomLeft
                End Select
            Case 1
                Select Case ComboBoxAllineamentoY.SelectedIndex
                    Case 0
                        LabelAnteprimaFont.TextAlign = ContentAlignment.TopCenter
                    Case 1
                        LabelAnteprimaFont.TextAlign = ContentAlignment.MiddleCenter
                    Case 2
                        LabelAnteprimaFont.TextAlign = ContentAlignment.BottomCenter
                End Select
            Case 2
                Select Case ComboBoxAllineamentoY.SelectedIndex
                    Case 0
                        LabelAnteprimaFont.TextAlign = ContentAlignment.TopRight
                    Case 1
                        LabelAnteprimaFont.TextAlign = ContentAlignment.MiddleRight
                    Case 2
                        LabelAnteprimaFont.TextAlign = ContentAlignment.BottomRight
                End Select

        End Select

    End Sub

    ''' <summary>
    ''' Same nine-way mapping as the X handler, entered from the Y side, so changing either combo
    ''' gives the same result.
    ''' </summary>
    Private Sub ComboBoxAllineamentoY_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBoxAllineamentoY.SelectedIndexChanged

        Select Case ComboBoxAllineamentoY.SelectedIndex
            Case 0
                Select Case ComboBoxAllineamentoX.SelectedIndex
                    Case 0
                        LabelAnteprimaFont.TextAlign = ContentAlignment.TopLeft
                    Case 1
                        LabelAnteprimaFont.TextAlign = ContentAlignment.TopCenter
                    Case 2
                        LabelAnteprimaFont.TextAlign = ContentAlignment.TopRight
                End Select
            Case 1
                Select Case ComboBoxAllineamentoX.SelectedIndex
                    Case 0
                        LabelAnteprimaFont.TextAlign = ContentAlignment.MiddleLeft
                    Case 1
                        LabelAnteprimaFont.TextAlign = ContentAlignment.MiddleCenter
                    Case 2
                        LabelAnteprimaFont.TextAlign = ContentAlignment.MiddleRight
                End Select
            Case 2
                Select Case ComboBoxAllineamentoX.SelectedIndex
                    Case 0
                        LabelAnteprimaFont.TextAlign = ContentAlignment.BottomLeft
                    Case 1
                        LabelAnteprimaFont.TextAlign = ContentAlignment.BottomCenter
                    Case 2
                        LabelAnteprimaFont.TextAlign = ContentAlignment.BottomRight
                End Select

        End Select

    End Sub

    ''' <summary>
    ''' Handles both ValueChanged and TextChanged so the preview also follows typing; the font is
    ''' built the same way as in the font combo handler.
    ''' </summary>
    Private Sub UpDownFontSize_ValueChanged(sender As Object, e As EventArgs) Handles UpDownFontSize.ValueChanged, UpDownFontSize.TextChanged
        Dim F As Font
        Try
            F = New Font(ComboBoxFont.Text, CSng(UpDownFontSize.Value))
        Catch ex As Exception

        End Try

        If CheckBoxGrassetto.Checked Then
            Try
                F = New Font(F, F.Style Or FontStyle.Bold)
            Catch ex As Exception

            End Try
        End If
        If CheckBoxCorsivo.Checked Then
            Try
                F = New Font(F, F.Style Or FontStyle.Italic)
            Catch ex As Exception

            End Try
        End If
        If CheckBoxSottolineato.Checked Then
            Try
                F = New Font(F, F.Style Or FontStyle.Underline)
            Catch ex As Exception

            End Try
        End If
        LabelAnteprimaFont.Font = F
    End Sub

    ''' <summary>
    ''' Keeps the width box enabled only while width is not blocked, the same rule ShowDialogConDati
    ''' applies on open.
    ''' </summary>
    Private Sub CheckBoxBlockResizeWE_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxBlockResizeWE.CheckedChanged
        TextBoxWidth.Enabled = Not CheckBoxBlockResizeWE.Checked
    End Sub

    ''' <summary>
    ''' Keeps the height box enabled only while height is not blocked, mirroring the width handler.
    ''' </summary>
    Private Sub CheckBoxBlockResizeNS_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxBlockResizeNS.CheckedChanged
        TextBoxHeight.Enabled = Not CheckBoxBlockResizeNS.Checked
    End Sub
End Class
