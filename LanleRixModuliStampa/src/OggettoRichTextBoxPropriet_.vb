''' <summary>
''' Modal dialog that edits the properties of one rich text box element. ShowDialogConDati keeps a
''' reference to the element, copies its text, position, size, resize locks and background colour
''' into the controls, then shows the form and blocks until it closes. OK writes the control values
''' back into that same element, while Cancel closes without changing it. The background colour is
''' edited in a private working copy and reaches the element only on OK.
''' </summary>
Public Class OggettoRichTextBoxProprietà

    ''' <summary>
    ''' Set by ShowDialogConDati before the form is shown; ButtonOK_Click writes into it, so it must
    ''' not be Nothing when OK is pressed.
    ''' </summary>
    Private OggettoRichTextBoxCorrente_internal As OggettoRichTextBox
    ''' <summary>
    ''' Working copy of the background colour, so that a colour picked and then cancelled never
    ''' reaches the element.
    ''' </summary>
    Private FontBackColorCorrente_internal As Color

    Public Sub ShowDialogConDati(ByRef OggettoTextBoxRTF As OggettoRichTextBox)

        OggettoRichTextBoxCorrente_internal = OggettoTextBoxRTF
        LabelDescrizioneNomeControllo.Text = OggettoRichTextBoxCorrente_internal.NomeElemento
        LabelDescrizioneCompatibilità.Text = OggettoRichTextBoxCorrente_internal.DescrizioneCompatibilitàEstesa

        ' The bold style is combined with the label's current style, so any existing style flags
        ' are kept.
        If OggettoRichTextBoxCorrente_internal.CompatibilitàConModulo Then
            LabelDescrizioneCompatibilità.Font = New System.Drawing.Font(LabelDescrizioneCompatibilità.Font, LabelDescrizioneCompatibilità.Font.Style Or System.Drawing.FontStyle.Bold)
            LabelDescrizioneCompatibilità.ForeColor = System.Drawing.Color.Red
        Else
            LabelDescrizioneCompatibilità.ForeColor = System.Drawing.Color.Black
        End If

        ' TESTO
        If OggettoRichTextBoxCorrente_internal.ControlloAutomatico Then
            ControlloRichTextBox.Enabled = False
            ControlloRichTextBox.Text = ""
        Else
            ControlloRichTextBox.Enabled = True
            ' Testo may not be valid RTF. If assigning it to Rtf throws, it is loaded as plain
            ' text instead.
            Try
                ControlloRichTextBox.Rtf = OggettoRichTextBoxCorrente_internal.Testo
            Catch ex As Exception
                ControlloRichTextBox.Text = OggettoRichTextBoxCorrente_internal.Testo
            End Try
        End If

        ' POSIZIONE
        TextBoxLeft.Text = CStr(OggettoRichTextBoxCorrente_internal.Left)
        TextBoxTop.Text = CStr(OggettoRichTextBoxCorrente_internal.Top)

        ' DIMENSIONI
        TextBoxWidth.Text = CStr(OggettoRichTextBoxCorrente_internal.Width)
        ' Width is editable only when ResizableWE is true, and the lock checkbox shows the
        ' inverse. ResizableWELock disables the checkbox itself. For example, ResizableWE True and
        ' Lock False gives an enabled width box and an unchecked, clickable checkbox.
        TextBoxWidth.Enabled = OggettoRichTextBoxCorrente_internal.ResizableWE
        CheckBoxBlockResizeWE.Enabled = Not OggettoRichTextBoxCorrente_internal.ResizableWELock
        CheckBoxBlockResizeWE.Checked = Not OggettoRichTextBoxCorrente_internal.ResizableWE

        TextBoxHeight.Text = CStr(OggettoRichTextBoxCorrente_internal.Height)
        TextBoxHeight.Enabled = OggettoRichTextBoxCorrente_internal.ResizableNS
        CheckBoxBlockResizeNS.Enabled = Not OggettoRichTextBoxCorrente_internal.ResizableNSLock
        CheckBoxBlockResizeNS.Checked = Not OggettoRichTextBoxCorrente_internal.ResizableNS

        ' SFONDO Textbox
        FontBackColorCorrente_internal = OggettoRichTextBoxCorrente_internal.FontBackColor
        ControlloRichTextBox.BackColor = FontBackColorCorrente_internal

        ShowDialog()

    End Sub

    ''' <summary>
    ''' Runs when ShowDialog first displays the form, after ShowDialogConDati has filled the
    ''' controls, so it sets only captions, colours and tab order.
    ''' </summary>
    Private Sub OggettoTextBoxProprietà_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim CurrentTabIndex As Integer

        GlobalizzaControlli()

        LabelTop.BackColor = System.Drawing.SystemColors.Control
        LabelLeft.BackColor = System.Drawing.SystemColors.Control
        LabelWidth.BackColor = System.Drawing.SystemColors.Control
        LabelHeight.BackColor = System.Drawing.SystemColors.Control
        CheckBoxBlockResizeWE.BackColor = System.Drawing.SystemColors.Control
        CheckBoxBlockResizeNS.BackColor = System.Drawing.SystemColors.Control
        LabelText.BackColor = System.Drawing.SystemColors.Control

        ' Tab order runs from 0 to 9: top, left, width, width lock, height, height lock, text,
        ' colour, OK, Cancel.
        CurrentTabIndex = 0
        TextBoxTop.TabIndex = CurrentTabIndex : CurrentTabIndex += 1
        TextBoxLeft.TabIndex = CurrentTabIndex : CurrentTabIndex += 1
        TextBoxWidth.TabIndex = CurrentTabIndex : CurrentTabIndex += 1
        CheckBoxBlockResizeWE.TabIndex = CurrentTabIndex : CurrentTabIndex += 1
        TextBoxHeight.TabIndex = CurrentTabIndex : CurrentTabIndex += 1
        CheckBoxBlockResizeNS.TabIndex = CurrentTabIndex : CurrentTabIndex += 1
        ControlloRichTextBox.TabIndex = CurrentTabIndex : CurrentTabIndex += 1
        ButtonColoreSfondo.TabIndex = CurrentTabIndex : CurrentTabIndex += 1
        ButtonOK.TabIndex = CurrentTabIndex : CurrentTabIndex += 1
        ButtonAnnulla.TabIndex = CurrentTabIndex

    End Sub

    Public Sub GlobalizzaControlli()


        ' OGGETTO RICH TEXT BOX
        Me.Text = My.Resources.Proprietà_casella_di_testo & " (HTML)"

        LabelTop.Text = "Top"
        LabelLeft.Text = "Left"
        LabelWidth.Text = "Width"
        LabelHeight.Text = "Height"

        LabelText.Text = "Text"

        CheckBoxBlockResizeWE.Text = My.Resources.Blocca_larghezza
        CheckBoxBlockResizeNS.Text = My.Resources.Blocca_altezza
        ButtonColoreSfondo.Text = My.Resources.Colore_sfondo

        ' PULSANTI
        ButtonOK.Text = My.Resources.OK
        ButtonAnnulla.Text = My.Resources.Annulla

    End Sub

    ''' <summary>
    ''' Writes every field back with no validation, then closes.
    ''' </summary>
    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click

        With OggettoRichTextBoxCorrente_internal

            ' TESTO
            If Not .ControlloAutomatico Then
                Try
                    .ImpostaTestoManuale(ControlloRichTextBox.Rtf)
                Catch ex As Exception
                    .ImpostaTestoManuale(ControlloRichTextBox.Text)
                End Try
            End If

            ' POSIZIONE
            .Left = CInt(Val(TextBoxLeft.Text))
            .Top = CInt(Val(TextBoxTop.Text))

            ' DIMENSIONI
            .Width = CInt(Val(TextBoxWidth.Text))
            .Height = CInt(Val(TextBoxHeight.Text))
            ' The resize flags are the inverse of the lock checkboxes, matching how
            ' ShowDialogConDati set them.
            .ResizableNS = Not CheckBoxBlockResizeNS.Checked
            .ResizableWE = Not CheckBoxBlockResizeWE.Checked

            ' SFONDO Textbox
            .FontBackColor = FontBackColorCorrente_internal

        End With

        Me.Close()

    End Sub

    ''' <summary>
    ''' Leaves the element untouched, so every edit is discarded, including the background colour.
    ''' </summary>
    Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click

        Me.Close()

    End Sub

    ''' <summary>
    ''' Also fires when ShowDialogConDati changes Checked, and it then sets Enabled to Not Checked,
    ''' which equals ResizableWE and so agrees with the earlier assignment.
    ''' </summary>
    Private Sub CheckBoxBlockResizeWE_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxBlockResizeWE.CheckedChanged
        If CheckBoxBlockResizeWE.Checked Then
            TextBoxWidth.Enabled = False
        Else
            TextBoxWidth.Enabled = True
        End If
    End Sub

    Private Sub CheckBoxBlockResizeNS_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxBlockResizeNS.CheckedChanged
        If CheckBoxBlockResizeNS.Checked Then
            TextBoxHeight.Enabled = False
        Else
            TextBoxHeight.Enabled = True
        End If
    End Sub

    Private Sub ButtonColoreSfondo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonColoreSfondo.Click

        ' The picker starts from the current working colour. Only a confirmed choice updates the
        ' working copy and the preview background.
        Dim SfondoFinestraDialog As System.Windows.Forms.ColorDialog = New System.Windows.Forms.ColorDialog
        SfondoFinestraDialog.Color = FontBackColorCorrente_internal
        If SfondoFinestraDialog.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            FontBackColorCorrente_internal = SfondoFinestraDialog.Color
            ControlloRichTextBox.BackColor = FontBackColorCorrente_internal
        End If

    End Sub

End Class
