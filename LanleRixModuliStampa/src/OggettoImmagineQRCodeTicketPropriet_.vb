' A Windows Forms dialog edits the position, text and size of a QR code ticket element of a print
' module and previews the code with QRCoder. ShowDialogConDati loads the element into the controls
' and opens the form modally. Editing the text or the size calls RigeneraQRCode, which redraws the
' preview and sets a shared flag. ButtonOK_Click then writes the position and preview dimensions
' back to the element, and writes the text and size only when that flag is set.
Imports QRCoder
Public Class OggettoImmagineQRCodeTicketProprietà

    ''' <summary>
    ''' Set by RigeneraQRCode and cleared when it fails; ButtonOK_Click reads it to decide whether
    ''' the text and size go back to the element.
    ''' </summary>
    Private SwImmagineModificata_internal As Boolean = False
    ''' <summary>
    ''' Assigned only in ShowDialogConDati, and ButtonOK_Click writes into it, so the form must be
    ''' opened through that method rather than a bare ShowDialog.
    ''' </summary>
    Dim OggettoImmagineBitmapQRCodeCorrente_internal As OggettoImmagineBitmap

    Public Sub New()

        MyBase.New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' The element is edited in place through this reference, so the caller sees OK's changes
    ''' without any return value.
    ''' </summary>
    Sub ShowDialogConDati(ByRef ImmagineQRCodeTicket As OggettoImmagineQRCodeTicket)

        Dim SwErrore As Boolean = False

        OggettoImmagineBitmapQRCodeCorrente_internal = ImmagineQRCodeTicket
        Me.LabelDescrizioneNomeControllo.Text = OggettoImmagineBitmapQRCodeCorrente_internal.NomeElemento
        Me.LabelDescrizioneCompatibilità.Text = OggettoImmagineBitmapQRCodeCorrente_internal.DescrizioneCompatibilitàEstesa

        ' Anything other than ELEMENTO_COMPATIBILE is shown in bold red.
        If OggettoImmagineBitmapQRCodeCorrente_internal.CompatibilitàConModulo <> TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE Then
            Me.LabelDescrizioneCompatibilità.Font = New Drawing.Font(Me.LabelDescrizioneCompatibilità.Font, Me.LabelDescrizioneCompatibilità.Font.Style Or Drawing.FontStyle.Bold)
            Me.LabelDescrizioneCompatibilità.ForeColor = Drawing.Color.Red
        Else
            Me.LabelDescrizioneCompatibilità.ForeColor = Drawing.Color.Black
        End If

        Try
            ' A clone is needed because RigeneraQRCode disposes whatever image the preview holds,
            ' which would otherwise be the element's own image. If cloning throws, the size mode
            ' below is left as it was.
            Me.PictureBoxImmagine.Image = OggettoImmagineBitmapQRCodeCorrente_internal.Immagine.Clone
        Catch ex As Exception
            SwErrore = True
        End Try

        If Not SwErrore Then
            ' For example, a 100x100 image in a 200x200 box is centred, while a 250x150 one is
            ' stretched to fit.
            If Me.PictureBoxImmagine.Image.Width < Me.PictureBoxImmagine.Width And Me.PictureBoxImmagine.Image.Height < Me.PictureBoxImmagine.Height Then
                Me.PictureBoxImmagine.SizeMode = PictureBoxSizeMode.CenterImage
            Else
                Me.PictureBoxImmagine.SizeMode = PictureBoxSizeMode.StretchImage
            End If
        End If

        Me.TextBoxTop.Text = OggettoImmagineBitmapQRCodeCorrente_internal.Top
        Me.TextBoxLeft.Text = OggettoImmagineBitmapQRCodeCorrente_internal.Left

        Me.TextBoxSitoRadice.Text = OggettoImmagineBitmapQRCodeCorrente_internal.Testo()

        ' Val turns non-numeric text into 0, so "abc" becomes 1 and "7" becomes 5. This clamp
        ' changes the element itself, even if the dialog is later cancelled.
        If Val(Me.OggettoImmagineBitmapQRCodeCorrente_internal.FontFormatString) < 1 Then
            Me.OggettoImmagineBitmapQRCodeCorrente_internal.FontFormatString = 1
        End If

        If Val(Me.OggettoImmagineBitmapQRCodeCorrente_internal.FontFormatString) > 5 Then
            Me.OggettoImmagineBitmapQRCodeCorrente_internal.FontFormatString = 5
        End If

        ' Setting a value outside the control's Minimum and Maximum throws, so it falls back to 1.
        Try
            Me.NumericUpDownDimensione.Value = Val(Me.OggettoImmagineBitmapQRCodeCorrente_internal.FontFormatString)
        Catch ex As Exception
            Me.NumericUpDownDimensione.Value = 1
        End Try

        Me.ShowDialog()

    End Sub


    ''' <summary>
    ''' Runs when ShowDialog is called, after ShowDialogConDati has already filled the controls.
    ''' </summary>
    Private Sub OggettoImmagineBitmapProprietà_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        GlobalizzaControlli()

        Me.LabelTop.BackColor = Drawing.Color.Transparent
        Me.LabelLeft.BackColor = Drawing.Color.Transparent
        Me.LabelSitoRadice.BackColor = Drawing.Color.Transparent
        Me.LabelDimensione.BackColor = Drawing.Color.Transparent

        ' Tab order runs 0 to 5: top, left, text, size, OK, cancel.
        Dim IndiceControlli As Integer = 0

        Me.TextBoxTop.TabIndex = IndiceControlli
        IndiceControlli += 1
        Me.TextBoxLeft.TabIndex = IndiceControlli
        IndiceControlli += 1
        Me.TextBoxSitoRadice.TabIndex = IndiceControlli
        IndiceControlli += 1
        Me.NumericUpDownDimensione.TabIndex = IndiceControlli
        IndiceControlli += 1

        Me.ButtonOK.TabIndex = IndiceControlli
        IndiceControlli += 1
        Me.ButtonAnnulla.TabIndex = IndiceControlli

        ' Same 1 to 5 range that ShowDialogConDati and RigeneraQRCode clamp to.
        Me.NumericUpDownDimensione.Minimum = 1
        Me.NumericUpDownDimensione.Maximum = 5

    End Sub

    Public Sub GlobalizzaControlli()

        Me.Text = My.Resources.Resources.Proprietà + " QRCode (" + My.Resources.Resources.chiamata + ")"

        Me.LabelTop.Text = "Top"
        Me.LabelLeft.Text = "Left"
        Me.LabelSitoRadice.Text = My.Resources.Resources.Sito_radice
        Me.LabelDimensione.Text = My.Resources.Resources.Dimensione

        Me.ButtonOK.Text = My.Resources.Resources.OK
        Me.ButtonAnnulla.Text = My.Resources.Resources.Annulla

    End Sub

    Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click

        OggettoImmagineBitmapQRCodeCorrente_internal.ResizableNS = False
        OggettoImmagineBitmapQRCodeCorrente_internal.ResizableWE = False

        ' The size comes from the PictureBox control, not from the generated bitmap.
        OggettoImmagineBitmapQRCodeCorrente_internal.ImpostaDimensioniImmagineBitmap(Me.PictureBoxImmagine.Width, Me.PictureBoxImmagine.Height)

        ' Non-numeric input becomes 0 through Val.
        Me.OggettoImmagineBitmapQRCodeCorrente_internal.Left = Val(Me.TextBoxLeft.Text)
        Me.OggettoImmagineBitmapQRCodeCorrente_internal.Top = Val(Me.TextBoxTop.Text)

        ' After a failed regeneration, the element keeps its previous text and size.
        If SwImmagineModificata_internal Then
            Me.OggettoImmagineBitmapQRCodeCorrente_internal.SitoRadice = Me.TextBoxSitoRadice.Text
            Me.OggettoImmagineBitmapQRCodeCorrente_internal.FontFormatString = Me.NumericUpDownDimensione.Value.ToString
        End If

        Me.Close()

    End Sub

    ''' <summary>
    ''' Closes without writing back anything.
    ''' </summary>
    Private Sub ButtonAnnulla_Click(sender As Object, e As EventArgs) Handles ButtonAnnulla.Click

        Me.Close()

    End Sub

    Private Sub TextBoxSitoRadice_TextChanged(sender As Object, e As EventArgs) Handles TextBoxSitoRadice.TextChanged

        ' Runs on every keystroke, so each edit rebuilds the whole code.
        RigeneraQRCode(Me.TextBoxSitoRadice.Text, Me.NumericUpDownDimensione.Value)

    End Sub

    Private Sub NumericUpDownDimensione_ValueChanged(sender As Object, e As EventArgs) Handles NumericUpDownDimensione.ValueChanged

        RigeneraQRCode(Me.TextBoxSitoRadice.Text, Me.NumericUpDownDimensione.Value)

    End Sub

    ''' <summary>
    ''' Dimensione is passed to GetGraphic as pixels per module, so 3 draws each module as a 3x3
    ''' pixel block.
    ''' </summary>
    Sub RigeneraQRCode(Testo As String, Dimensione As Integer)
        Dim QRCode As QRCoder.QRCode = Nothing
        Dim QRCodeData As QRCodeData = Nothing
        Dim qrGenerator As New QRCodeGenerator
        Dim ImmaginePrecedente As Drawing.Image

        ' Any regeneration sets this flag, including those raised while ShowDialogConDati loads
        ' the text and size; a failed one clears it again.
        SwImmagineModificata_internal = True

        If Dimensione < 1 Then
            Dimensione = 1
        End If

        If Dimensione > 5 Then
            Dimensione = 5
        End If

        Try
            ' ECC level H uses the highest error correction QR codes offer.
            QRCodeData = qrGenerator.CreateQrCode(Testo, QRCodeGenerator.ECCLevel.H)
            QRCode = New QRCoder.QRCode(QRCodeData)
            ' The old image is disposed only after the new one is assigned, so the PictureBox
            ' never shows a disposed image.
            ImmaginePrecedente = Me.PictureBoxImmagine.Image
            Me.PictureBoxImmagine.Image = QRCode.GetGraphic(Dimensione)
            If ImmaginePrecedente IsNot Nothing Then
                ImmaginePrecedente.Dispose()
            End If
        Catch ex As Exception
            ' The preview keeps its previous image and the error text is shown to the user.
            SwImmagineModificata_internal = False
            MessageBox.Show(ex.Message)
        Finally
            ' Disposal runs whether or not generation failed. The bitmap from GetGraphic is not
            ' disposed here because the PictureBox now uses it.
            If QRCode IsNot Nothing Then
                QRCode.Dispose()
            End If
            If QRCodeData IsNot Nothing Then
                QRCodeData.Dispose()
            End If
            qrGenerator.Dispose()
        End Try

    End Sub


End Class
