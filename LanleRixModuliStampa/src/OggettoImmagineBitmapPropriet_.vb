''' <summary>
''' A modal properties dialog for one bitmap element. ShowDialogConDati keeps the element in a
''' field, copies its name, compatibility text, image, position, size and resize flags into the
''' controls, then blocks in ShowDialog. ButtonOK_Click writes the edited values back to that same
''' element, while cancelling only closes the form. A chosen file replaces just the preview and sets
''' a flag, so the element gets the new image only when OK is pressed. Each block checkbox disables
''' its size box, and the restore button refills width and height from the preview's pixel size.
''' </summary>
Public Class OggettoImmagineBitmapProprietà
    ''' <summary>
    ''' Set to True only in ButtonSfoglia_Click once a file is picked, before loading it; OK reads
    ''' it to decide whether the preview image is pushed into the element.
    ''' </summary>
    Private SwImmagineModificata_internal As Boolean = False
    ''' <summary>
    ''' Filled by ShowDialogConDati and read by ButtonOK_Click, so the dialog must be opened through
    ''' ShowDialogConDati for OK to have an element to write to.
    ''' </summary>
    Private OggettoImmagineBitmapCorrente_internal As OggettoImmagineBitmap
    Public Sub ShowDialogConDati(ByRef ImmagineBitmap As OggettoImmagineBitmap, SwAbilitaBottoneSfoglia As Boolean, SwAbilitaBottoneRipristinaDimensioni As Boolean)
        Dim Errore As Boolean = False
        OggettoImmagineBitmapCorrente_internal = ImmagineBitmap

        LabelDescrizioneNomeControllo.Text = OggettoImmagineBitmapCorrente_internal.NomeElemento
        LabelDescrizioneCompatibilità.Text = OggettoImmagineBitmapCorrente_internal.DescrizioneCompatibilitàEstesa
        ' Bold is added only in this branch; the Else branch resets the colour but not the font
        ' style.
        If OggettoImmagineBitmapCorrente_internal.CompatibilitàConModulo Then
            LabelDescrizioneCompatibilità.Font = New Font(LabelDescrizioneCompatibilità.Font, LabelDescrizioneCompatibilità.Font.Style Or FontStyle.Bold)
            LabelDescrizioneCompatibilità.ForeColor = Color.Red
        Else
            LabelDescrizioneCompatibilità.ForeColor = Color.Black
        End If


        Try
            ' The preview gets its own clone so the form never holds the element's image object;
            ' if Immagine is Nothing or cloning throws, Errore skips the size-mode step and the
            ' preview stays as it was.
            PictureBoxImmagine.Image = CType(OggettoImmagineBitmapCorrente_internal.Immagine.Clone(), Image)

        Catch ex As Exception
            Errore = True
        End Try

        If Not Errore Then
            ' Centre only when the image is smaller in both directions, otherwise stretch: a
            ' 100x80 image in a 200x150 box is centred, a 300x80 one is stretched.
            If PictureBoxImmagine.Image.Width < PictureBoxImmagine.Width And PictureBoxImmagine.Image.Height < PictureBoxImmagine.Height Then
                PictureBoxImmagine.SizeMode = PictureBoxSizeMode.CenterImage
            Else
                PictureBoxImmagine.SizeMode = PictureBoxSizeMode.StretchImage
            End If
        End If

        TextBoxTop.Text = CStr(OggettoImmagineBitmapCorrente_internal.Top)
        TextBoxLeft.Text = CStr(OggettoImmagineBitmapCorrente_internal.Left)

        TextBoxWidth.Text = CStr(OggettoImmagineBitmapCorrente_internal.Width)
        ' The width box is enabled exactly when its block checkbox is unchecked, the same rule
        ' CheckBoxBlockResizeWE_CheckedChanged keeps; ResizableWELock disables the checkbox so
        ' that state cannot be changed here.
        TextBoxWidth.Enabled = OggettoImmagineBitmapCorrente_internal.ResizableWE
        CheckBoxBlockResizeWE.Enabled = Not OggettoImmagineBitmapCorrente_internal.ResizableWELock
        CheckBoxBlockResizeWE.Checked = Not OggettoImmagineBitmapCorrente_internal.ResizableWE
        TextBoxHeight.Text = CStr(OggettoImmagineBitmapCorrente_internal.Height)
        TextBoxHeight.Enabled = OggettoImmagineBitmapCorrente_internal.ResizableNS
        CheckBoxBlockResizeNS.Enabled = Not OggettoImmagineBitmapCorrente_internal.ResizableNSLock
        CheckBoxBlockResizeNS.Checked = Not OggettoImmagineBitmapCorrente_internal.ResizableNS

        ButtonSfoglia.Enabled = SwAbilitaBottoneSfoglia
        ButtonRipristinaDimensioniOriginali.Enabled = SwAbilitaBottoneRipristinaDimensioni

        ' Blocks until ButtonOK or ButtonAnnulla closes the form; a failed image clone is not
        ' reported to the caller.
        Me.ShowDialog()
    End Sub

    Private Sub OggettoImmagineBitmapProprietà_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        GlobalizzaControlli()
        LabelTop.BackColor = SystemColors.Control
        LabelLeft.BackColor = SystemColors.Control
        LabelWidth.BackColor = SystemColors.Control
        LabelHeight.BackColor = SystemColors.Control

        CheckBoxBlockResizeNS.BackColor = SystemColors.Control
        CheckBoxBlockResizeWE.BackColor = SystemColors.Control

        ' Gives a fixed tab order from 0 to 9: position, width and its lock, height and its lock,
        ' then the four buttons.
        Dim indice As Integer = 0
        TextBoxTop.TabIndex = indice : indice += 1
        TextBoxLeft.TabIndex = indice : indice += 1
        TextBoxWidth.TabIndex = indice : indice += 1
        CheckBoxBlockResizeWE.TabIndex = indice : indice += 1
        TextBoxHeight.TabIndex = indice : indice += 1
        CheckBoxBlockResizeNS.TabIndex = indice : indice += 1
        ButtonSfoglia.TabIndex = indice : indice += 1
        ButtonRipristinaDimensioniOriginali.TabIndex = indice : indice += 1
        ButtonOK.TabIndex = indice : indice += 1
        ButtonAnnulla.TabIndex = indice

    End Sub
    Public Sub GlobalizzaControlli()
        ' Window, button and checkbox captions come from the resources, while the four position
        ' and size labels use fixed English words.
        Me.Text = My.Resources.Proprietà_immagine
        ButtonRipristinaDimensioniOriginali.Text = My.Resources.Dimensioni_originali
        LabelTop.Text = "Top"
        LabelLeft.Text = "Left"
        LabelWidth.Text = "Width"
        LabelHeight.Text = "Height"
        CheckBoxBlockResizeWE.Text = My.Resources.Blocca_larghezza
        CheckBoxBlockResizeNS.Text = My.Resources.Blocca_altezza
        ButtonSfoglia.Text = My.Resources.Sfoglia
        ButtonOK.Text = My.Resources.OK
        ButtonAnnulla.Text = My.Resources.Annulla
    End Sub
    Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click


        ' Flags and position are stored first, then any replacement image, and the typed size is
        ' passed last through ImpostaDimensioniImmagineBitmap.
        OggettoImmagineBitmapCorrente_internal.ResizableNS = Not CheckBoxBlockResizeNS.Checked
        OggettoImmagineBitmapCorrente_internal.ResizableWE = Not CheckBoxBlockResizeWE.Checked

        ' Val reads only the leading number, so "12abc" gives 12 and an empty or non-numeric box
        ' gives 0; CInt then rounds halves to even, so "12.5" gives 12.
        OggettoImmagineBitmapCorrente_internal.Left = CInt(Val(TextBoxLeft.Text))
        OggettoImmagineBitmapCorrente_internal.Top = CInt(Val(TextBoxTop.Text))
        If SwImmagineModificata_internal Then
            OggettoImmagineBitmapCorrente_internal.ImpostaImmagineManuale(PictureBoxImmagine.Image)
        End If
        OggettoImmagineBitmapCorrente_internal.ImpostaDimensioniImmagineBitmap(CInt(Val(TextBoxWidth.Text)), CInt(Val(TextBoxHeight.Text)))


        Me.Close()
    End Sub

    Private Sub ButtonAnnulla_Click(sender As Object, e As EventArgs) Handles ButtonAnnulla.Click
        Me.Close()
    End Sub

    Private Sub ButtonDimensioniOriginali_Click(sender As Object, e As EventArgs) Handles ButtonRipristinaDimensioniOriginali.Click
        Dim TmpImmagine As Image = Nothing
        Dim Errore As Boolean = False
        Try
            ' A clone is measured so the preview image is never touched; with no preview image the
            ' clone throws, Errore is set and the boxes keep their values.
            TmpImmagine = CType(PictureBoxImmagine.Image.Clone(), Image)
        Catch ex As Exception
            Errore = True
        End Try
        If Not Errore Then
            Try
                TextBoxWidth.Text = CStr(TmpImmagine.Width)
                TextBoxHeight.Text = CStr(TmpImmagine.Height)
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
            ' The clone served only to read its size and is released here.
            TmpImmagine.Dispose()
        End If
    End Sub

    Private Sub ButtonSfoglia_Click(sender As Object, e As EventArgs) Handles ButtonSfoglia.Click
        Dim OpenFileDialogImmagine As New OpenFileDialog
        OpenFileDialogImmagine.DefaultExt = "bmp"
        ' Four filters in the order all files, PNG, BMP, JPG; FilterIndex is 1-based, so 2
        ' preselects PNG, while DefaultExt adds bmp to a name typed without extension.
        OpenFileDialogImmagine.Filter = My.Resources.Tutti_i_file & " (*.*)|*.*|" & My.Resources.File_PNG & " (*.png)|*.png|" & My.Resources.File_BMP & " (*.bmp)|*.bmp|" & My.Resources.File_JPG & " (*.jpg)|*.jpg"
        OpenFileDialogImmagine.FilterIndex = 2
        OpenFileDialogImmagine.RestoreDirectory = True


        If OpenFileDialogImmagine.ShowDialog() = DialogResult.OK Then
            SwImmagineModificata_internal = True
            Try
                ' The Using block disposes the image loaded from the file, so only the clone stays
                ' with the preview.
                Using ImmagineFile As Image = Image.FromFile(OpenFileDialogImmagine.FileName)
                    PictureBoxImmagine.Image = CType(ImmagineFile.Clone(), Image)
                End Using

                If PictureBoxImmagine.Image.Width < PictureBoxImmagine.Width And PictureBoxImmagine.Image.Height < PictureBoxImmagine.Height Then
                    PictureBoxImmagine.SizeMode = PictureBoxSizeMode.CenterImage
                Else
                    PictureBoxImmagine.SizeMode = PictureBoxSizeMode.StretchImage
                End If

            Catch ex As Exception
                ' On a load error the message is shown, but the modified flag set above stays
                ' True.
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

        End If

    End Sub

    Private Sub CheckBoxBlockResizeWE_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxBlockResizeWE.CheckedChanged
        ' Checked means blocked, so the width box is disabled whenever the box is ticked.
        TextBoxWidth.Enabled = Not CheckBoxBlockResizeWE.Checked
    End Sub

    Private Sub CheckBoxBlockResizeNS_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxBlockResizeNS.CheckedChanged
        TextBoxHeight.Enabled = Not CheckBoxBlockResizeNS.Checked
    End Sub
End Class
