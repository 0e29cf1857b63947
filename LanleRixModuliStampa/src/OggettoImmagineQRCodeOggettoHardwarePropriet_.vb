' A modal properties dialog for a QR code element on a print form. ShowDialogConDati loads the
' element's name, compatibility, image, position, text and size into the controls, then shows the
' form. Editing the text or the size rebuilds the preview through RigeneraQRCode, which also marks
' the image as changed. OK always writes the position and the picture box size back to the
' element, but writes the text and size only if a rebuild happened. Every handler uses the element
' stored by ShowDialogConDati, so that method must run first.
Imports System
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.Image
Imports LanleRix.StoredProcedures

Imports LanleRix.ImageControls

Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports QRCoder

Imports System.Drawing.Imaging.ImageFormat
Imports System.Drawing.Printing
Imports System.Drawing.Imaging

Imports LanleRix.StoredProcedures.ArchivioStoredProcedures


Imports LanleRix.Config.RegConfig


Public Class OggettoImmagineQRCodeOggettoHardwareProprietà
    '-----------------------
    Private SwImmagineModificata_internal As Boolean = False
    ''' <summary>
    ''' The element being edited, shared by every handler. It is assigned only in ShowDialogConDati.
    ''' </summary>
    Private OggettoImmagineBitmapQRCodeCorrente_internal As OggettoImmagineBitmap

    Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

    End Sub

    Public Sub ShowDialogConDati(ByRef ImmagineQRCodeOggettoHardware As OggettoImmagineQRCodeOggettoHardware)
        '----------------
        Dim SwErrore As Boolean = False

        OggettoImmagineBitmapQRCodeCorrente_internal = ImmagineQRCodeOggettoHardware
        '----------------
        LabelDescrizioneNomeControllo.Text = OggettoImmagineBitmapQRCodeCorrente_internal.NomeElemento
        LabelDescrizioneCompatibilità.Text = OggettoImmagineBitmapQRCodeCorrente_internal.DescrizioneCompatibilitàEstesa
        '----------------
        Dim FontEvidenziato As System.Drawing.Font
        ' A compatible element gets its label in bold red. The new font copies the current one and
        ' ORs Bold into its existing style.
        If OggettoImmagineBitmapQRCodeCorrente_internal.CompatibilitàConModulo Then
            FontEvidenziato = CType(Me.LabelDescrizioneCompatibilità.Font, System.Drawing.Font)
            Me.LabelDescrizioneCompatibilità.Font = New Drawing.Font(FontEvidenziato, FontEvidenziato.Style Or Drawing.FontStyle.Bold)
            Me.LabelDescrizioneCompatibilità.ForeColor = System.Drawing.Color.Red
        Else
            Me.LabelDescrizioneCompatibilità.ForeColor = System.Drawing.Color.Black
        End If
        '----------------
        Try
            '----------------
            PictureBoxImmagine.Image = OggettoImmagineBitmapQRCodeCorrente_internal.Immagine.Clone
            '----------------
        Catch ex As Exception
            '----------------
            SwErrore = True
        End Try
        ' This runs only if the clone succeeded. An image smaller than the box in both dimensions
        ' is shown unscaled; otherwise it is stretched. For example, a 100x100 image in a 150x150
        ' box is centered, while a 200x100 image is stretched.
        If Not (SwErrore) Then
            If PictureBoxImmagine.Image.Width < PictureBoxImmagine.Width And PictureBoxImmagine.Image.Height < PictureBoxImmagine.Height Then
                '----------------
                PictureBoxImmagine.SizeMode = PictureBoxSizeMode.CenterImage
            Else
                '----------------
                PictureBoxImmagine.SizeMode = PictureBoxSizeMode.StretchImage
            End If
        End If
        TextBoxTop.Text = OggettoImmagineBitmapQRCodeCorrente_internal.Top
        TextBoxLeft.Text = OggettoImmagineBitmapQRCodeCorrente_internal.Left
        ' Assigning this text raises TextChanged when it differs from the box's current text. That
        ' event rebuilds the preview and sets the modified flag before the dialog appears.
        TextBoxSitoRadice.Text = OggettoImmagineBitmapQRCodeCorrente_internal.Testo

        ' The stored size is clamped to 1–5 on the element itself. The clamped value therefore
        ' persists even if the user cancels. Val gives 0 for non-numeric text, which becomes 1;
        ' "7" becomes 5.
        If Val(OggettoImmagineBitmapQRCodeCorrente_internal.FontFormatString) < 1 Then
            OggettoImmagineBitmapQRCodeCorrente_internal.FontFormatString = 1
        End If
        If Val(OggettoImmagineBitmapQRCodeCorrente_internal.FontFormatString) > 5 Then
            OggettoImmagineBitmapQRCodeCorrente_internal.FontFormatString = 5
        End If
        ' This is a fallback if the control rejects the value.
        Try
            NumericUpDownDimensione.Value = Val(OggettoImmagineBitmapQRCodeCorrente_internal.FontFormatString)
        Catch ex As Exception
            NumericUpDownDimensione.Value = 1
        End Try
        '----------------
        Me.ShowDialog()
        '----------------
    End Sub

    Private Sub OggettoImmagineBitmapProprietà_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '----------------
        Dim i As Int32
        '----------------
        GlobalizzaControlli()
        '----------------
        LabelTop.BackColor = Color.Transparent
        LabelLeft.BackColor = Color.Transparent
        LabelSitoRadice.BackColor = Color.Transparent
        LabelDimensione.BackColor = Color.Transparent
        '----------------
        i = 0
        ' The tab order runs down the fields, then to OK and then Annulla.
        TextBoxTop.TabIndex = i
        i = i + 1
        TextBoxLeft.TabIndex = i
        i = i + 1
        TextBoxSitoRadice.TabIndex = i
        i = i + 1
        NumericUpDownDimensione.TabIndex = i
        i = i + 1
        ButtonOK.TabIndex = i
        i = i + 1
        ButtonAnnulla.TabIndex = i
        '----------------
        NumericUpDownDimensione.Minimum = 1
        ' This matches the 1–5 clamp applied in ShowDialogConDati and RigeneraQRCode. Load runs
        ' inside ShowDialog, after the value has already been set.
        NumericUpDownDimensione.Maximum = 5

    End Sub

    Public Sub GlobalizzaControlli()
        '----------------
        Me.Text = My.Resources.Proprietà & " QRCode (" & My.Resources.oggetto_hardware & ")"
        LabelTop.Text = "Top"
        LabelLeft.Text = "Left"
        LabelSitoRadice.Text = My.Resources.Sito_radice
        LabelDimensione.Text = My.Resources.Dimensione
        ButtonOK.Text = My.Resources.OK
        ButtonAnnulla.Text = My.Resources.Annulla
        '----------------
    End Sub


    ''' <summary>
    ''' Resizing is switched off, and the bitmap takes the picture box's dimensions. Val turns
    ''' non-numeric coordinates into 0.
    ''' </summary>
    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        '----------------
        OggettoImmagineBitmapQRCodeCorrente_internal.ResizableNS = False
        OggettoImmagineBitmapQRCodeCorrente_internal.ResizableWE = False
        OggettoImmagineBitmapQRCodeCorrente_internal.ImpostaDimensioniImmagineBitmap((PictureBoxImmagine.Width), (PictureBoxImmagine.Height))
        OggettoImmagineBitmapQRCodeCorrente_internal.Left = Val(TextBoxLeft.Text)
        OggettoImmagineBitmapQRCodeCorrente_internal.Top = Val(TextBoxTop.Text)
        ' Without a rebuild, the element's text and size stay as loaded.
        If SwImmagineModificata_internal Then
            OggettoImmagineBitmapQRCodeCorrente_internal.SitoRadice = TextBoxSitoRadice.Text
            OggettoImmagineBitmapQRCodeCorrente_internal.FontFormatString = NumericUpDownDimensione.Value.ToString()
        End If
        Me.Close()
    End Sub

    Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click
        '----------------
        Me.Close()
    End Sub

    Private Sub TextBoxSitoRadice_TextChanged(sender As Object, e As EventArgs) Handles TextBoxSitoRadice.TextChanged
        ' The preview is rebuilt on every keystroke.
        RigeneraQRCode(TextBoxSitoRadice.Text, NumericUpDownDimensione.Value)
    End Sub

    Private Sub NumericUpDownDimensione_ValueChanged(sender As Object, e As EventArgs) Handles NumericUpDownDimensione.ValueChanged
        RigeneraQRCode(TextBoxSitoRadice.Text, NumericUpDownDimensione.Value)
    End Sub
    ''' <summary>
    ''' The QR code is built with error correction level H. Dimensione is clamped to 1–5, matching
    ''' the spinner's range. Any exception is swallowed, so a failed build leaves the previous
    ''' preview in place.
    ''' </summary>
    Public Sub RigeneraQRCode(Testo As String, Dimensione As Integer)
        Dim qrGenerator As New QRCodeGenerator
        SwImmagineModificata_internal = True
        If Dimensione < 1 Then
            Dimensione = 1
        End If
        If Dimensione > 5 Then
            Dimensione = 5
        End If

        Try
            Dim qrCodeData As QRCodeData = qrGenerator.CreateQrCode(Testo, QRCodeGenerator.ECCLevel.H)
            Dim qrCode As QRCode = New QRCode(qrCodeData)

            Dim ImmaginePrecedente As System.Drawing.Image = PictureBoxImmagine.Image
            ' GetGraphic draws each module as Dimensione pixels square, so size 3 yields a bitmap
            ' three times the side of size 1.
            PictureBoxImmagine.Image = qrCode.GetGraphic(Dimensione)
            ' The old image is disposed only after it has been replaced. This way the picture box
            ' never displays a disposed image.
            If ImmaginePrecedente IsNot Nothing Then
                ImmaginePrecedente.Dispose()
            End If
        Catch ex As Exception

        End Try
    End Sub
    '----------------------
End Class
