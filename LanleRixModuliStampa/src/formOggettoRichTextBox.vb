' Turns an OggettoRichTextBox into an image by way of a modal form. ShowDialogConDati sizes the
' rich-text box, picture box and form to the object, then loads its text and colour. The Shown
' handler captures the text box window into the picture box and closes the form, which ends
' ShowDialog and returns the captured image.
Imports LanleRix.IconeHardware

Public Class FormOggettoRichTextBox
    Public Function ShowDialogConDati(ByRef OggettoRichTextBox As OggettoRichTextBox) As Image
        ControlloRichTextBox.Left = 0
        ControlloRichTextBox.Top = 0
        ControlloRichTextBox.Width = OggettoRichTextBox.Width
        ControlloRichTextBox.Height = OggettoRichTextBox.Height

        ControlloPictureBox.Left = 0
        ControlloPictureBox.Top = 0
        ControlloPictureBox.Width = OggettoRichTextBox.Width
        ControlloPictureBox.Height = OggettoRichTextBox.Height
        Try

            ' If assigning the text as RTF throws, it is shown as plain text instead.
            ControlloRichTextBox.Rtf = OggettoRichTextBox.Testo
        Catch ex As Exception
            ControlloRichTextBox.Text = OggettoRichTextBox.Testo

        End Try

        ControlloRichTextBox.BackColor = OggettoRichTextBox.FontBackColor

        Me.Width = OggettoRichTextBox.Width
        Me.Height = OggettoRichTextBox.Height
        Me.ShowDialog()
        Return ControlloPictureBox.Image
    End Function
    Private Sub FormOggettoRichTextBox_Shown(sender As Object, e As System.EventArgs) Handles MyBase.Shown
        Dim ImageUtil As New ImageUtilities
        ControlloRichTextBox.Visible = True
        ControlloRichTextBox.BringToFront()
        ' The box is made visible, brought forward and repainted before capture so the image shows
        ' the current content.
        ControlloRichTextBox.Update()
        ControlloPictureBox.Focus()
        ControlloPictureBox.Image = ImageUtil.CaptureWindow(ControlloRichTextBox.Handle)
        ControlloRichTextBox.Visible = False

        ControlloPictureBox.BringToFront()

        ' Closing here ends ShowDialog, so ShowDialogConDati can return the image.
        Me.Close()
    End Sub
    Private Sub FormOggettoRichTextBox_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
