' Shows a print document in a resizable preview window with zoom, paging, one-or-two-page layout
' and printing. ShowDialogConDati must be the entry point: it binds the caller's document to the
' preview control and opens the form modally, after which Load sizes the window and the button
' handlers act on that same document through the DocumentoCorrente field. The page label is kept
' in step with the preview's StartPage, shown one-based. If the printer settings are not valid, a
' message is shown and the form is not opened.
Imports System.Drawing.Printing

Public Class FormAnteprimaDiStampaGrafici

    Private ValoreRitorno As Boolean
    Private DocumentoCorrente As PrintDocument

    ''' <summary>
    ''' Returns True whether or not the preview was shown. Documento's DocumentName is changed in
    ''' place, so the caller's document keeps the "[LanleRix] - " prefix after the dialog closes.
    ''' </summary>
    Public Function ShowDialogConDati(ByRef Documento As PrintDocument) As Boolean

        If Documento.PrinterSettings.IsValid Then
            DocumentoCorrente = Documento

            ' The title is set before the name is prefixed, so it shows the caller's plain
            ' document name.
            Me.Text = My.Resources.Anteprima_di_stampa & " - " & DocumentoCorrente.DocumentName

            DocumentoCorrente.DocumentName = "[LanleRix] - " & DocumentoCorrente.DocumentName

            ControlloAnteprima.Document = DocumentoCorrente
            ControlloAnteprima.AutoZoom = True
            Try
                ' StartPage is zero-based, so the first page shows as 1. If reading it fails, 0 is
                ' shown.
                LabelNumeroPagina.Text = CStr(ControlloAnteprima.StartPage + 1)
            Catch ex As Exception
                LabelNumeroPagina.Text = CStr(0)
            End Try

            ' Blocks until the user closes the form.
            Me.ShowDialog()
        Else
            MsgBox(My.Resources.Nessuna_stampante_definita, _
                   MsgBoxStyle.Critical, _
                   My.Resources.Attenzione)
            Me.Close()
        End If
        ValoreRitorno = True
        Return ValoreRitorno
    End Function

    Private Sub FormAnteprimaDiStampa_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim dim_finestra As Size
        Dim schermo As Rectangle
        schermo = New Rectangle

        Dim i As Integer = 0

        GlobalizzaControlli()

        ButtonStampa.TabIndex = i
        i += 1
        ButtonZoomPiù.TabIndex = i
        i += 1
        ButtonAutoZoom.TabIndex = i
        i += 1
        ButtonZoomMeno.TabIndex = i
        i += 1
        ButtonPaginaIndietro.TabIndex = i
        i += 1
        ButtonPaginaAvanti.TabIndex = i
        i += 1
        ButtonDuePagine.TabIndex = i
        i += 1
        ButtonChiudi.TabIndex = i

        ' Sizing is based on the first entry in AllScreens.
        schermo = System.Windows.Forms.Screen.AllScreens(0).Bounds

        ' The window takes 80% of each screen dimension and is offset by 10%, which centres it. On
        ' a 1920x1080 screen that gives 1536x864 at left 192, top 108. Int drops the fractions.
        dim_finestra.Height = Int(schermo.Height * 80 / 100)
        dim_finestra.Width = Int(schermo.Width * 80 / 100)
        Me.Left = Int(schermo.Width * 10 / 100)
        Me.Top = Int(schermo.Height * 10 / 100)

        Me.Size = dim_finestra

    End Sub

    ''' <summary>
    ''' Replaces control captions with strings from My.Resources in the current UI culture.
    ''' </summary>
    Public Sub GlobalizzaControlli()

        Me.Text = My.Resources.Anteprima_di_stampa
        ButtonStampa.Text = My.Resources.Stampa
        ButtonZoomPiù.Text = My.Resources.Zoom & " +"
        ButtonAutoZoom.Text = My.Resources.Auto1
        ButtonZoomMeno.Text = My.Resources.Zoom & " -"
        ButtonDuePagine.Text = My.Resources.Due_pagine
        ButtonChiudi.Text = My.Resources.Chiudi

    End Sub


    Private Sub FormAnteprimaDiStampa_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Resize

        ' The preview's height is the client height minus the button height and twice the button's
        ' top margin. For example, 600 - (30 + 2*10) = 550.
        ControlloAnteprima.Height = ClientSize.Height - (ButtonStampa.Height + (ButtonStampa.Top * 2))

    End Sub

    Private Sub ButtonChiudi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonChiudi.Click

        Me.Close()

    End Sub

    Private Sub ButtonStampa_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonStampa.Click

        Dim DialogoDiStampa As PrintDialog

        DialogoDiStampa = New PrintDialog
        ' The dialog starts from the document's current printer settings.
        DialogoDiStampa.PrinterSettings = DocumentoCorrente.PrinterSettings
        DialogoDiStampa.UseEXDialog = True

        If DialogoDiStampa.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            ' The settings chosen in the dialog are copied back so Print uses them, and collation
            ' is then forced on.
            DocumentoCorrente.PrinterSettings = DialogoDiStampa.PrinterSettings
            DocumentoCorrente.PrinterSettings.Collate = True

            Try
                DocumentoCorrente.Print()
            Catch ex As Exception
                ' Any print failure is reported by message rather than propagated.
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
        End If


    End Sub

    Private Sub ButtonZoomPiù_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonZoomPiù.Click

        Try
            ' Each click scales the current zoom by 10%, for example 1.0 to 1.1. Any exception
            ' from the control is ignored.
            ControlloAnteprima.Zoom = ControlloAnteprima.Zoom * 1.1
        Catch ex As Exception

        End Try

    End Sub

    Private Sub ButtonZoomMeno_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonZoomMeno.Click

        Try
            ' Each click scales the zoom by 0.9, for example 1.0 to 0.9.
            ControlloAnteprima.Zoom = ControlloAnteprima.Zoom * 0.9
        Catch ex As Exception

        End Try

    End Sub

    Private Sub ButtonPaginaIndietro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPaginaIndietro.Click

        Try
            ControlloAnteprima.StartPage = ControlloAnteprima.StartPage - 1
        Catch ex As Exception

        End Try
        ' The label is refreshed from StartPage as it stands after the attempt, even when the
        ' change threw.
        LabelNumeroPagina.Text = CStr(ControlloAnteprima.StartPage + 1)


    End Sub

    Private Sub ButtonPaginaAvanti_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPaginaAvanti.Click
        Try
            ControlloAnteprima.StartPage = ControlloAnteprima.StartPage + 1
        Catch ex As Exception

        End Try
        LabelNumeroPagina.Text = CStr(ControlloAnteprima.StartPage + 1)

    End Sub

    Private Sub ButtonAutoZoom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAutoZoom.Click

        ' Restores the fit-to-window zoom after manual zooming.
        ControlloAnteprima.AutoZoom = True

    End Sub

    Private Sub ButtonDuePagine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDuePagine.Click

        ' Toggles between one and two columns. The button caption names the layout that the next
        ' click will switch to.
        If ControlloAnteprima.Columns = 1 Then
            ControlloAnteprima.Columns = 2
            ButtonDuePagine.Text = My.Resources.Una_pagina
        Else
            ControlloAnteprima.Columns = 1
            ButtonDuePagine.Text = My.Resources.Due_pagine
        End If

    End Sub


End Class
