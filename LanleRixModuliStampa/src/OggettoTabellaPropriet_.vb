' Edits the position, width, font, colours, border and row count of a print-module table element
' in a modal dialog with a live grid preview. ShowDialogConDati copies the element's values into
' the controls and private fields, builds the preview in GrigliaDati, then opens the dialog; the
' Load handler sets captions and tab order while the dialog is being shown. The font, style,
' colour and row-count handlers keep the preview in step with the controls, reading the shared
' colour fields and the checkbox states. ButtonOK_Click writes the controls and fields back into
' the same element object, while ButtonAnnulla_Click closes without writing.
#Region "Imports"

Imports LanleRix.StoredProcedures

#End Region

Public Class OggettoTabellaProprietà

#Region "Dichiarazioni eventi"



#End Region

#Region "Dichiarazioni variabili"

    ''' <summary>
    ''' Font name read from the element; used only to find the matching entry in ComboBoxFont.
    ''' </summary>
    Private FontNameCorrente_internal As String

    ''' <summary>
    ''' Font size read from the element, applied to UpDownFontSize and to the first preview font.
    ''' </summary>
    Private FontSizeCorrente_internal As Integer

    Private OggettoTabellaCorrente_internal As OggettoTabella

    ''' <summary>
    ''' Foreground and background colours being edited; the colour buttons change them and
    ''' ButtonOK_Click writes them back, so the element keeps its colours unless OK is pressed.
    ''' </summary>
    Private FontForeColorCorrente_internal As System.Drawing.Color

    Private FontBackColorCorrente_internal As System.Drawing.Color

    ''' <summary>
    ''' Single column instance that both row-building routines add only when the grid has no
    ''' columns, so it is never added twice.
    ''' </summary>
    Private ColonnaTabella_internal As New DataGridViewTextBoxColumn

    ''' <summary>
    ''' Used as the loop variable in every For Each over GrigliaDati.Rows in this form.
    ''' </summary>
    Private RigaTabella_internal As DataGridViewRow

    ''' <summary>
    ''' Target cell when each preview row gets its label.
    ''' </summary>
    Private CellaTabella_internal As DataGridViewCell

#End Region

#Region "Dichiarazioni proprietà"

#End Region

#Region "Dichiarazioni funzioni"

    ''' <summary>
    ''' Loads the element into the form and shows it modally; the form keeps this same object, so
    ''' ButtonOK_Click changes the caller's element directly, and the call returns only after the
    ''' dialog closes.
    ''' </summary>
    Public Sub ShowDialogConDati(ByRef OggettoTabella As OggettoTabella)

        OggettoTabellaCorrente_internal = OggettoTabella

        LabelDescrizioneNomeControllo.Text = OggettoTabellaCorrente_internal.NomeElemento
        LabelDescrizioneCompatibilità.Text = OggettoTabellaCorrente_internal.DescrizioneCompatibilitàEstesa
        ' A non-compatible element gets its compatibility text in bold red; a compatible one gets
        ' black text.
        If OggettoTabellaCorrente_internal.CompatibilitàConModulo <> TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE Then
            LabelDescrizioneCompatibilità.Font = New Drawing.Font(LabelDescrizioneCompatibilità.Font, LabelDescrizioneCompatibilità.Font.Style Or FontStyle.Bold)
            LabelDescrizioneCompatibilità.ForeColor = Color.Red
        Else
            LabelDescrizioneCompatibilità.ForeColor = Color.Black
        End If

        'Configurazione controlli
        TextBoxLeft.Text = OggettoTabellaCorrente_internal.Left
        TextBoxTop.Text = OggettoTabellaCorrente_internal.Top
        TextBoxWidth.Text = OggettoTabellaCorrente_internal.Width

        ' Width is editable only when the element is horizontally resizable, and the lock checkbox
        ' shows the opposite; ResizableWELock disables the checkbox so the user cannot change that
        ' choice.
        TextBoxWidth.Enabled = OggettoTabellaCorrente_internal.ResizableWE
        CheckBoxBlockResizeWE.Enabled = Not OggettoTabellaCorrente_internal.ResizableWELock
        CheckBoxBlockResizeWE.Checked = Not OggettoTabellaCorrente_internal.ResizableWE
        CheckBoxGrassetto.Checked = OggettoTabellaCorrente_internal.FontBold
        CheckBoxCorsivo.Checked = OggettoTabellaCorrente_internal.FontItalic
        CheckBoxSottolineato.Checked = OggettoTabellaCorrente_internal.FontUnderline
        CheckBoxBordato.Checked = OggettoTabellaCorrente_internal.Border

        FontNameCorrente_internal = OggettoTabellaCorrente_internal.FontName
        FontSizeCorrente_internal = OggettoTabellaCorrente_internal.FontSize

        FontForeColorCorrente_internal = OggettoTabellaCorrente_internal.FontForeColor
        FontBackColorCorrente_internal = OggettoTabellaCorrente_internal.FontBackColor

        ' RigheElemento is forced into 1..100 on the element itself before the dialog opens, so a
        ' stored 0 becomes 1 and 250 becomes 100 even if the user later cancels.
        If OggettoTabellaCorrente_internal.RigheElemento < 1 Or OggettoTabellaCorrente_internal.RigheElemento > 100 Then

            If OggettoTabellaCorrente_internal.RigheElemento < 1 Then

                OggettoTabellaCorrente_internal.RigheElemento = 1

            Else

                OggettoTabellaCorrente_internal.RigheElemento = 100

            End If

        End If

        ' Minimum and Maximum are set before Value because NumericUpDown throws for a value
        ' outside its current range; if the value changes, UpDownRigheElemento_ValueChanged also
        ' rebuilds the grid.
        UpDownRigheElemento.Minimum = 1
        UpDownRigheElemento.Maximum = 100
        UpDownRigheElemento.Value = OggettoTabellaCorrente_internal.RigheElemento

        ' The grid needs one column before rows can show a label in cell 0.
        If GrigliaDati.Columns.Count < 1 Then

            'Pulizia griglia dati
            GrigliaDati.Columns.Add(ColonnaTabella_internal)

        End If

        ' Rows are cleared and rebuilt to exactly RigheElemento rows, for example 3 rows when
        ' RigheElemento is 3.
        GrigliaDati.Rows.Clear()

        Dim I As Integer

        For I = 1 To OggettoTabellaCorrente_internal.RigheElemento

            GrigliaDati.Rows.Add()

        Next

        'Set anteprima

        For Each RigaTabella_internal In GrigliaDati.Rows

            ' Each row gets the element's colours and a label made of the Riga resource text, a
            ' space and the zero-based row index, so the third row shows index 2.
            RigaTabella_internal.DefaultCellStyle.ForeColor = FontForeColorCorrente_internal

            RigaTabella_internal.DefaultCellStyle.BackColor = FontBackColorCorrente_internal

            CellaTabella_internal = GrigliaDati.Rows.Item(RigaTabella_internal.Index).Cells.Item(0)

            CellaTabella_internal.Value = My.Resources.Riga & " " & RigaTabella_internal.Index

        Next

        ' Selection colours equal the normal ones, so a selected row in the preview looks the same
        ' as the others.
        GrigliaDati.DefaultCellStyle.SelectionForeColor = FontForeColorCorrente_internal

        GrigliaDati.DefaultCellStyle.SelectionBackColor = FontBackColorCorrente_internal

        I = 0

        Dim FontCorrente_internal As FontFamily

        ' Falls back to the grid's current family when no installed family matches the saved name.
        Dim FontFamilyCorrente As FontFamily = GrigliaDati.Font.FontFamily

        Dim FontCombobox As Font

        For Each FontCorrente_internal In FontFamily.Families

            ComboBoxFont.Items.Add(FontCorrente_internal.Name.ToString())

            If FontNameCorrente_internal = FontCorrente_internal.Name Then

                ' Selecting an entry raises ComboBoxFont_SelectedIndexChanged, which builds a font
                ' from the size control before it has been set here; the font built below replaces
                ' that result.
                ComboBoxFont.SelectedIndex = I
                FontFamilyCorrente = FontCorrente_internal

            End If

            I += 1

        Next

        UpDownFontSize.Value = FontSizeCorrente_internal

        ' Styles are added with Or starting from the regular font, so with bold and underline
        ' checked the preview gets Bold Or Underline.
        FontCombobox = New Font(FontFamilyCorrente, FontSizeCorrente_internal)

        If CheckBoxGrassetto.Checked Then

            FontCombobox = New Font(FontCombobox, FontCombobox.Style Or FontStyle.Bold)

        End If

        If CheckBoxCorsivo.Checked Then

            FontCombobox = New Font(FontCombobox, FontCombobox.Style Or FontStyle.Italic)

        End If

        If CheckBoxSottolineato.Checked Then

            FontCombobox = New Font(FontCombobox, FontCombobox.Style Or FontStyle.Underline)

        End If

        GrigliaDati.Font = FontCombobox

        ' For TabellaAuto elements the row-count control is disabled, so their row count cannot be
        ' changed here; other element types can change it.
        Select Case OggettoTabellaCorrente_internal.TipoElemento

            Case TipoElementoModuloStampa.TabellaAuto

                UpDownRigheElemento.Enabled = False

            Case Else

                UpDownRigheElemento.Enabled = True

        End Select

        ' Blocks until the dialog closes; the Load handler runs during this call, after the
        ' controls above have been filled.
        MyBase.ShowDialog()

    End Sub

#End Region

    ''' <summary>
    ''' Runs when the dialog is first shown: applies captions, gives labels and checkboxes the
    ''' system control colour, and sets the keyboard order.
    ''' </summary>
    Private Sub OggettoTabellaProprietà_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        GlobalizzaControlli()

        LabelTop.BackColor = System.Drawing.SystemColors.Control
        LabelLeft.BackColor = System.Drawing.SystemColors.Control
        LabelWidth.BackColor = System.Drawing.SystemColors.Control
        CheckBoxBlockResizeWE.BackColor = System.Drawing.SystemColors.Control
        LabelFont.BackColor = System.Drawing.SystemColors.Control
        LabelFontSize.BackColor = System.Drawing.SystemColors.Control
        LabelRigheElemento.BackColor = System.Drawing.SystemColors.Control
        CheckBoxGrassetto.BackColor = System.Drawing.SystemColors.Control
        CheckBoxCorsivo.BackColor = System.Drawing.SystemColors.Control
        CheckBoxSottolineato.BackColor = System.Drawing.SystemColors.Control
        CheckBoxBordato.BackColor = System.Drawing.SystemColors.Control

        ' Tab indices run from 0 to 14 in the order below, with Top before Left, ending on OK and
        ' then Annulla.
        Dim Indice As Integer = 0

        Me.TextBoxTop.TabIndex = Indice
        Indice += 1

        Me.TextBoxLeft.TabIndex = Indice
        Indice += 1

        Me.TextBoxWidth.TabIndex = Indice
        Indice += 1

        Me.CheckBoxBlockResizeWE.TabIndex = Indice
        Indice += 1

        Me.ComboBoxFont.TabIndex = Indice
        Indice += 1

        Me.UpDownFontSize.TabIndex = Indice
        Indice += 1

        Me.UpDownRigheElemento.TabIndex = Indice
        Indice += 1

        Me.CheckBoxGrassetto.TabIndex = Indice
        Indice += 1

        Me.CheckBoxCorsivo.TabIndex = Indice
        Indice += 1

        Me.CheckBoxSottolineato.TabIndex = Indice
        Indice += 1

        Me.CheckBoxBordato.TabIndex = Indice
        Indice += 1

        Me.ButtonColore.TabIndex = Indice
        Indice += 1

        Me.ButtonColoreSfondo.TabIndex = Indice
        Indice += 1

        Me.ButtonOK.TabIndex = Indice
        Indice += 1

        Me.ButtonAnnulla.TabIndex = Indice

    End Sub

    ''' <summary>
    ''' Public so captions can be reapplied; Top, Left, Width and Font are literal text while the
    ''' others come from resources.
    ''' </summary>
    Public Sub GlobalizzaControlli()

        Me.Text = My.Resources.Proprietà_tabella

        LabelTop.Text = "Top"

        LabelLeft.Text = "Left"

        LabelWidth.Text = "Width"

        CheckBoxBlockResizeWE.Text = My.Resources.Blocca_larghezza

        LabelFont.Text = "Font"

        LabelFontSize.Text = My.Resources.Dimensione

        LabelRigheElemento.Text = My.Resources.Righe_tabella

        CheckBoxGrassetto.Text = My.Resources.Grassetto

        CheckBoxCorsivo.Text = My.Resources.Corsivo

        CheckBoxSottolineato.Text = My.Resources.Sottolineato

        CheckBoxBordato.Text = My.Resources.Bordato

        ButtonColore.Text = My.Resources.Colore

        ButtonColoreSfondo.Text = My.Resources.Colore_sfondo

        ButtonOK.Text = My.Resources.OK

        ButtonAnnulla.Text = My.Resources.Annulla

    End Sub

    ''' <summary>
    ''' Also handles TextChanged, so typing a size updates the preview; the font is rebuilt from the
    ''' combo's name and the size, then each checked style is added back in turn.
    ''' </summary>
    Private Sub UpDownFontSize_ValueChanged(sender As Object, e As EventArgs) Handles UpDownFontSize.ValueChanged, UpDownFontSize.TextChanged

        Dim Font_internal As Font

        Try
            Font_internal = New Font(ComboBoxFont.Text, UpDownFontSize.Value)

        Catch ex As Exception


        End Try

        If CheckBoxGrassetto.Checked Then

            Try
                Font_internal = New Font(Font_internal, Font_internal.Style Or FontStyle.Bold)

            Catch ex As Exception


            End Try

        End If

        If CheckBoxCorsivo.Checked Then

            Try
                Font_internal = New Font(Font_internal, Font_internal.Style Or FontStyle.Italic)

            Catch ex As Exception


            End Try

        End If

        If CheckBoxSottolineato.Checked Then

            Try
                Font_internal = New Font(Font_internal, Font_internal.Style Or FontStyle.Underline)

            Catch ex As Exception


            End Try

        End If

        GrigliaDati.Font = Font_internal

    End Sub

    ''' <summary>
    ''' Same rebuild as the size handler, triggered when another font name is picked.
    ''' </summary>
    Private Sub ComboBoxFont_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBoxFont.SelectedIndexChanged

        Dim Font_internal As Font

        Try
            Font_internal = New Font(ComboBoxFont.Text, UpDownFontSize.Value)

        Catch ex As Exception


        End Try

        If CheckBoxGrassetto.Checked Then

            Try
                Font_internal = New Font(Font_internal, Font_internal.Style Or FontStyle.Bold)

            Catch ex As Exception


            End Try

        End If

        If CheckBoxCorsivo.Checked Then

            Try
                Font_internal = New Font(Font_internal, Font_internal.Style Or FontStyle.Italic)

            Catch ex As Exception


            End Try

        End If

        If CheckBoxSottolineato.Checked Then

            Try
                Font_internal = New Font(Font_internal, Font_internal.Style Or FontStyle.Underline)

            Catch ex As Exception


            End Try

        End If

        GrigliaDati.Font = Font_internal

    End Sub

    ''' <summary>
    ''' Toggles bold from the preview font rather than the checkbox: a bold grid font drops to
    ''' Regular, otherwise it becomes Bold alone, and italic and underline are then re-added from
    ''' their checkboxes. For example a bold italic preview with bold cleared goes to Regular, then
    ''' Italic.
    ''' </summary>
    Private Sub CheckBoxGrassetto_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxGrassetto.CheckedChanged

        Dim Font_internal As Font

        If GrigliaDati.Font.Bold Then

            Try
                Font_internal = New Font(GrigliaDati.Font, FontStyle.Regular)

            Catch ex As Exception


            End Try

        Else

            Try
                Font_internal = New Font(GrigliaDati.Font, FontStyle.Bold)

            Catch ex As Exception


            End Try

        End If

        If CheckBoxCorsivo.Checked Then

            Try
                Font_internal = New Font(Font_internal, Font_internal.Style Or FontStyle.Italic)

            Catch ex As Exception


            End Try

        End If

        If CheckBoxSottolineato.Checked Then

            Try
                Font_internal = New Font(Font_internal, Font_internal.Style Or FontStyle.Underline)

            Catch ex As Exception


            End Try

        End If

        GrigliaDati.Font = Font_internal

    End Sub

    ''' <summary>
    ''' Same pattern for italic: the grid font's italic state decides the toggle, then bold and
    ''' underline are restored from their checkboxes.
    ''' </summary>
    Private Sub CheckBoxCorsivo_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxCorsivo.CheckedChanged

        Dim Font_internal As Font

        If GrigliaDati.Font.Italic Then

            Try
                Font_internal = New Font(GrigliaDati.Font, FontStyle.Regular)

            Catch ex As Exception


            End Try

        Else

            Try
                Font_internal = New Font(GrigliaDati.Font, FontStyle.Italic)

            Catch ex As Exception


            End Try

        End If

        If CheckBoxGrassetto.Checked Then

            Try
                Font_internal = New Font(Font_internal, Font_internal.Style Or FontStyle.Bold)

            Catch ex As Exception


            End Try

        End If

        If CheckBoxSottolineato.Checked Then

            Try
                Font_internal = New Font(Font_internal, Font_internal.Style Or FontStyle.Underline)

            Catch ex As Exception


            End Try

        End If

        GrigliaDati.Font = Font_internal

    End Sub

    ''' <summary>
    ''' Same pattern for underline: the grid font's underline state decides the toggle, then bold
    ''' and italic are restored from their checkboxes.
    ''' </summary>
    Private Sub CheckBoxSottolineato_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxSottolineato.CheckedChanged

        Dim Font_internal As Font

        If GrigliaDati.Font.Underline Then

            Try
                Font_internal = New Font(GrigliaDati.Font, FontStyle.Regular)

            Catch ex As Exception


            End Try

        Else

            Try
                Font_internal = New Font(GrigliaDati.Font, FontStyle.Underline)

            Catch ex As Exception


            End Try

        End If

        If CheckBoxGrassetto.Checked Then

            Try
                Font_internal = New Font(Font_internal, Font_internal.Style Or FontStyle.Bold)

            Catch ex As Exception


            End Try

        End If

        If CheckBoxCorsivo.Checked Then

            Try
                Font_internal = New Font(Font_internal, Font_internal.Style Or FontStyle.Italic)

            Catch ex As Exception


            End Try

        End If

        GrigliaDati.Font = Font_internal

    End Sub

    ''' <summary>
    ''' Applies the colour only when the user confirms; sets the grid's ForeColor, each row's colour
    ''' and the selection colour so the preview shows what ButtonOK_Click will store.
    ''' </summary>
    Private Sub ButtonColore_Click(sender As Object, e As EventArgs) Handles ButtonColore.Click

        Dim ColoreDialog_internal As New ColorDialog

        ColoreDialog_internal.Color = FontForeColorCorrente_internal

        If ColoreDialog_internal.ShowDialog() = Windows.Forms.DialogResult.OK Then

            FontForeColorCorrente_internal = ColoreDialog_internal.Color

            GrigliaDati.ForeColor = FontForeColorCorrente_internal

            'Set anteprima

            For Each RigaTabella_internal In GrigliaDati.Rows

                RigaTabella_internal.DefaultCellStyle.ForeColor = FontForeColorCorrente_internal

            Next

            GrigliaDati.DefaultCellStyle.SelectionForeColor = FontForeColorCorrente_internal

        End If

    End Sub

    ''' <summary>
    ''' The background colour goes only to the rows and the selection colour, leaving the grid's own
    ''' colours unchanged; the field is what ButtonOK_Click stores.
    ''' </summary>
    Private Sub ButtonColoreSfondo_Click(sender As Object, e As EventArgs) Handles ButtonColoreSfondo.Click

        Dim ColoreDialog_internal As New ColorDialog

        ColoreDialog_internal.Color = FontBackColorCorrente_internal

        If ColoreDialog_internal.ShowDialog() = Windows.Forms.DialogResult.OK Then

            FontBackColorCorrente_internal = ColoreDialog_internal.Color

            'Set anteprima

            For Each RigaTabella_internal In GrigliaDati.Rows

                RigaTabella_internal.DefaultCellStyle.BackColor = FontBackColorCorrente_internal

            Next

            GrigliaDati.DefaultCellStyle.SelectionBackColor = FontBackColorCorrente_internal

        End If

    End Sub

    ''' <summary>
    ''' Val reads the leading number of each text, so "12abc" gives 12 and an empty box gives 0.
    ''' </summary>
    Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click

        OggettoTabellaCorrente_internal.Left = Val(TextBoxLeft.Text)
        OggettoTabellaCorrente_internal.Top = Val(TextBoxTop.Text)
        OggettoTabellaCorrente_internal.Width = Val(TextBoxWidth.Text)

        ' Stored inverted: a checked lock means not resizable.
        OggettoTabellaCorrente_internal.ResizableWE = Not CheckBoxBlockResizeWE.Checked

        OggettoTabellaCorrente_internal.FontName = ComboBoxFont.Text
        OggettoTabellaCorrente_internal.FontSize = UpDownFontSize.Value
        OggettoTabellaCorrente_internal.FontForeColor = FontForeColorCorrente_internal
        OggettoTabellaCorrente_internal.FontBackColor = FontBackColorCorrente_internal
        OggettoTabellaCorrente_internal.FontBold = CheckBoxGrassetto.Checked
        OggettoTabellaCorrente_internal.FontItalic = CheckBoxCorsivo.Checked
        OggettoTabellaCorrente_internal.FontUnderline = CheckBoxSottolineato.Checked
        OggettoTabellaCorrente_internal.Border = CheckBoxBordato.Checked
        ' Row count is read from the preview grid, which UpDownRigheElemento_ValueChanged rebuilds
        ' to match the control.
        OggettoTabellaCorrente_internal.RigheElemento = GrigliaDati.Rows.Count

        Me.Close()

    End Sub

    ''' <summary>
    ''' Closes without writing the controls back; only the row-count clamp done before showing stays
    ''' on the element.
    ''' </summary>
    Private Sub ButtonAnnulla_Click(sender As Object, e As EventArgs) Handles ButtonAnnulla.Click

        Me.Close()

    End Sub

    ''' <summary>
    ''' Rebuilds the preview rows whenever the count changes or is typed; Int16 holds the full
    ''' 1..100 range set in ShowDialogConDati.
    ''' </summary>
    Private Sub UpDownRigheElemento_ValueChanged(sender As Object, e As EventArgs) Handles UpDownRigheElemento.ValueChanged, UpDownRigheElemento.TextChanged

        Dim NumeroRighe_internal As Int16 = UpDownRigheElemento.Value

        If GrigliaDati.Columns.Count < 1 Then

            'Pulizia griglia dati
            GrigliaDati.Columns.Add(ColonnaTabella_internal)

        End If

        GrigliaDati.Rows.Clear()

        For I = 1 To NumeroRighe_internal

            GrigliaDati.Rows.Add()

        Next

        ' Rows are relabelled and recoloured from the shared colour fields, so a new count keeps
        ' the colours chosen so far.
        If GrigliaDati.Rows.Count > 0 And GrigliaDati.Columns.Count > 0 Then

            'Set anteprima

            For Each RigaTabella_internal In GrigliaDati.Rows

                RigaTabella_internal.DefaultCellStyle.ForeColor = FontForeColorCorrente_internal

                RigaTabella_internal.DefaultCellStyle.BackColor = FontBackColorCorrente_internal

                CellaTabella_internal = GrigliaDati.Rows.Item(RigaTabella_internal.Index).Cells.Item(0)

                CellaTabella_internal.Value = My.Resources.Riga & " " & RigaTabella_internal.Index

            Next

        End If

    End Sub

    ''' <summary>
    ''' Keeps the width box in step with the lock, the same relation ShowDialogConDati sets up.
    ''' </summary>
    Private Sub CheckBoxBlockResizeWE_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxBlockResizeWE.CheckedChanged

        TextBoxWidth.Enabled = Not CheckBoxBlockResizeWE.Checked

    End Sub

End Class
