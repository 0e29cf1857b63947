' Lets the user resize and move the selected graphic object on the page panel, and also covers
' print preview, page printing and the delete and bring-to-front popup commands. A move starts
' when a line MouseDown handler sets SwTrascinamentoOggettoInCorso_internal and the
' PictureBoxOffset fields. Each MouseMove then hides the selection rectangle, converts the cursor
' into panel coordinates, clamps it, optionally snaps it to the grid and writes the new bounds.
' MouseUp commits the move and redraws the rectangle. Every edit sets SwPaginaModificata_internal,
' and printing draws the panel's OggettoGrafico children back to front so on-screen stacking is
' kept on paper.
Option Compare Binary
Option Explicit On

Imports System.Drawing.Printing
Imports LanleRix.StoredProcedures

Partial Public Class ComposizionePaginaDiStampaDesignMode
    Inherits System.Windows.Forms.UserControl

#Region "Proprietà Private"

#End Region

#Region "Properties Designer"

#End Region

    ''' <summary>
    ''' The north-east handle moves the top and right edges while the left edge and the bottom edge
    ''' (old top plus height) stay fixed; nothing happens unless
    ''' SwTrascinamentoBordiInCorso_internal is set.
    ''' </summary>
    Private Sub QuadratoNE_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Pending window messages, such as repaints, are processed before each move is handled.
        Application.DoEvents()
        If SwTrascinamentoBordiInCorso_internal = True Then
            SwPaginaModificata_internal = True
            NascondiRettangolo()
            ' Adding sender.left and sender.top turns the handle-relative mouse position into the
            ' parent's coordinates, and the PictureBoxOffset fields are then subtracted.
            Dim Larghezza As Integer = e.X + sender.left - PictureBoxOffsetX_internal
            Dim Altezza As Integer = e.Y + sender.top - PictureBoxOffsetY_internal
            ' The new top stays at least one grid row above the south handle, so the object cannot
            ' collapse or turn inside out.
            If Altezza > (QuadratoS_internal.Top - AltezzaGriglia_internal) Then
                Altezza = (QuadratoS_internal.Top - AltezzaGriglia_internal)
            End If
            ' The right edge stays at least one grid column to the right of the west handle's
            ' right side.
            If Larghezza < (QuadratoW_internal.Left + QuadratoW_internal.Width + LarghezzaGriglia_internal) Then
                Larghezza = (QuadratoW_internal.Left + QuadratoW_internal.Width + LarghezzaGriglia_internal)
            End If
            ' The panel bounds are applied after the handle limits, so they take precedence when
            ' both apply.
            If Altezza < 0 Then Altezza = 0
            If Altezza > PanelPagina.Height Then Altezza = PanelPagina.Height
            If Larghezza < 0 Then Larghezza = 0
            If Larghezza > PanelPagina.Width Then Larghezza = PanelPagina.Width
            If SwAllineaGriglia_internal = True Then
                ' The right edge rounds down and the top rounds up, so both snapped edges move
                ' inward; with a 10-pixel grid, 57 becomes 50 and 23 becomes 30.
                Larghezza = CInt(Int(Larghezza / LarghezzaGriglia_internal) * LarghezzaGriglia_internal)
                Altezza = CInt(System.Math.Ceiling(Altezza / AltezzaGriglia_internal) * AltezzaGriglia_internal)
            End If

            Dim l As Integer = OggettoSelezionato.left
            Dim t As Integer = Altezza
            Dim w As Integer = Larghezza - OggettoSelezionato.left
            ' The height runs from the new top to the unchanged bottom: with top 40, height 60 and
            ' a new top of 30, h is 70.
            Dim h As Integer = OggettoSelezionato.top + OggettoSelezionato.height - Altezza
            ' Each axis is applied only if the object allows resizing along it, so a fixed-width
            ' object can still change height.
            If OggettoSelezionato.ResizableWE = True Then
                OggettoSelezionato.left = l
                OggettoSelezionato.width = w
            End If
            If OggettoSelezionato.ResizableNS = True Then
                OggettoSelezionato.top = t
                OggettoSelezionato.height = h
            End If
        End If
    End Sub

    ''' <summary>
    ''' The south-east handle keeps the top-left corner fixed and takes the new right and bottom
    ''' edges from the cursor.
    ''' </summary>
    Private Sub QuadratoSE_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Application.DoEvents()
        If SwTrascinamentoBordiInCorso_internal = True Then
            SwPaginaModificata_internal = True
            NascondiRettangolo()
            Dim Larghezza As Integer = e.X + sender.left - PictureBoxOffsetX_internal
            Dim Altezza As Integer = e.Y + sender.top - PictureBoxOffsetY_internal
            ' The bottom stays at least one grid row below the north handle's lower side.
            If Altezza < (QuadratoN_internal.Top + QuadratoN_internal.Height + AltezzaGriglia_internal) Then
                Altezza = (QuadratoN_internal.Top + QuadratoN_internal.Height + AltezzaGriglia_internal)
            End If
            If Larghezza < (QuadratoW_internal.Left + QuadratoW_internal.Width + LarghezzaGriglia_internal) Then
                Larghezza = (QuadratoW_internal.Left + QuadratoW_internal.Width + LarghezzaGriglia_internal)
            End If
            If Altezza < 0 Then Altezza = 0
            If Altezza > PanelPagina.Height Then Altezza = PanelPagina.Height
            If Larghezza < 0 Then Larghezza = 0
            If Larghezza > PanelPagina.Width Then Larghezza = PanelPagina.Width
            If SwAllineaGriglia_internal = True Then
                Larghezza = CInt(Int(Larghezza / LarghezzaGriglia_internal) * LarghezzaGriglia_internal)
                ' Both edges round down here, for example 57 becomes 50 with a 10-pixel grid.
                Altezza = CInt(Int(Altezza / AltezzaGriglia_internal) * AltezzaGriglia_internal)
            End If

            Dim l As Integer = OggettoSelezionato.left
            Dim t As Integer = OggettoSelezionato.Top
            Dim w As Integer = CInt(Larghezza - OggettoSelezionato.left)
            ' The new bottom minus the unchanged top gives the height.
            Dim h As Integer = CInt(Altezza - OggettoSelezionato.top)
            If OggettoSelezionato.ResizableWE = True Then
                OggettoSelezionato.left = l
                OggettoSelezionato.width = w
            End If
            If OggettoSelezionato.ResizableNS = True Then
                OggettoSelezionato.top = t
                OggettoSelezionato.height = h
            End If
        End If
    End Sub

    ''' <summary>
    ''' The south-west handle moves the left and bottom edges while the right edge and the top stay
    ''' fixed.
    ''' </summary>
    Private Sub QuadratoSW_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Application.DoEvents()
        If SwTrascinamentoBordiInCorso_internal = True Then
            SwPaginaModificata_internal = True
            NascondiRettangolo()
            Dim Larghezza As Integer = e.X + sender.left - PictureBoxOffsetX_internal
            Dim Altezza As Integer = e.Y + sender.top - PictureBoxOffsetY_internal
            If Altezza < (QuadratoN_internal.Top + QuadratoN_internal.Height + AltezzaGriglia_internal) Then
                Altezza = (QuadratoN_internal.Top + QuadratoN_internal.Height + AltezzaGriglia_internal)
            End If
            ' The left edge stays at least one grid column to the left of the east handle.
            If Larghezza > (QuadratoE_internal.Left - LarghezzaGriglia_internal) Then
                Larghezza = (QuadratoE_internal.Left - LarghezzaGriglia_internal)
            End If
            If Altezza < 0 Then Altezza = 0
            If Altezza > PanelPagina.Height Then Altezza = PanelPagina.Height
            If Larghezza < 0 Then Larghezza = 0
            If Larghezza > PanelPagina.Width Then Larghezza = PanelPagina.Width
            If SwAllineaGriglia_internal = True Then
                ' The left edge rounds up and the bottom rounds down, which moves both inward.
                Larghezza = CInt(System.Math.Ceiling(Larghezza / LarghezzaGriglia_internal) * LarghezzaGriglia_internal)
                Altezza = CInt(Int(Altezza / AltezzaGriglia_internal) * AltezzaGriglia_internal)
            End If

            Dim l As Integer = Larghezza
            Dim t As Integer = OggettoSelezionato.Top
            ' The width runs from the new left to the unchanged right: with left 20 and width 50
            ' (right at 70), a new left of 30 gives 40.
            Dim w As Integer = OggettoSelezionato.left + OggettoSelezionato.width - Larghezza
            Dim h As Integer = CInt(Altezza - OggettoSelezionato.top)
            If OggettoSelezionato.ResizableWE = True Then
                OggettoSelezionato.left = l
                OggettoSelezionato.width = w
            End If
            If OggettoSelezionato.ResizableNS = True Then
                OggettoSelezionato.top = t
                OggettoSelezionato.height = h
            End If
        End If
    End Sub

    ''' <summary>
    ''' The north-west handle moves the top and left edges while the right and bottom edges stay
    ''' fixed; both snaps round up, toward the object.
    ''' </summary>
    Private Sub QuadratoNW_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Application.DoEvents()
        If SwTrascinamentoBordiInCorso_internal = True Then
            SwPaginaModificata_internal = True
            NascondiRettangolo()
            Dim Larghezza As Integer = e.X + sender.left - PictureBoxOffsetX_internal
            Dim Altezza As Integer = e.Y + sender.top - PictureBoxOffsetY_internal
            If Altezza > (QuadratoS_internal.Top - AltezzaGriglia_internal) Then
                Altezza = (QuadratoS_internal.Top - AltezzaGriglia_internal)
            End If
            If Larghezza > (QuadratoE_internal.Left - LarghezzaGriglia_internal) Then
                Larghezza = (QuadratoE_internal.Left - LarghezzaGriglia_internal)
            End If
            If Altezza < 0 Then Altezza = 0
            If Altezza > PanelPagina.Height Then Altezza = PanelPagina.Height
            If Larghezza < 0 Then Larghezza = 0
            If Larghezza > PanelPagina.Width Then Larghezza = PanelPagina.Width
            If SwAllineaGriglia_internal = True Then
                Larghezza = CInt(System.Math.Ceiling(Larghezza / LarghezzaGriglia_internal) * LarghezzaGriglia_internal)
                Altezza = CInt(System.Math.Ceiling(Altezza / AltezzaGriglia_internal) * AltezzaGriglia_internal)
            End If

            Dim l As Integer = Larghezza
            Dim t As Integer = Altezza
            ' The right and bottom edges are kept by subtracting the new left and top from the old
            ' far edges.
            Dim w As Integer = OggettoSelezionato.left + OggettoSelezionato.width - Larghezza
            Dim h As Integer = OggettoSelezionato.top + OggettoSelezionato.height - Altezza
            If OggettoSelezionato.ResizableWE = True Then
                OggettoSelezionato.left = l
                OggettoSelezionato.width = w
            End If
            If OggettoSelezionato.ResizableNS = True Then
                OggettoSelezionato.top = t
                OggettoSelezionato.height = h
            End If
        End If
    End Sub

    ''' <summary>
    ''' Ends the move by copying the last position, stored by Linea_MouseMove in
    ''' RettangoloSottileCorrente_internal, onto the object and redrawing the selection rectangle at
    ''' its final bounds.
    ''' </summary>
    Private Sub Linea_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        SwTrascinamentoOggettoInCorso_internal = False
        OggettoSelezionato.Left = RettangoloSottileCorrente_internal.X
        OggettoSelezionato.top = RettangoloSottileCorrente_internal.Y
        DisegnaRettangolo(OggettoSelezionato.Left, OggettoSelezionato.Top, OggettoSelezionato.Width, OggettoSelezionato.Height)
    End Sub

    Private Sub Linea_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Application.DoEvents()
        If SwTrascinamentoOggettoInCorso_internal Then
            SwPaginaModificata_internal = True
            NascondiRettangolo()
            ' X and Y are the object's proposed top-left: the cursor in parent coordinates minus
            ' the grab offset set on MouseDown.
            Dim X As Integer = CInt(e.X + sender.left - PictureBoxOffsetX_internal)
            Dim Y As Integer = CInt(e.Y + sender.top - PictureBoxOffsetY_internal)
            ' The clamps keep at least one grid cell of the object overlapping the panel; with
            ' height 35 and a 10-pixel grid, Y cannot go below -25.
            If Y < -OggettoSelezionato.height + AltezzaGriglia_internal Then Y = CInt(-OggettoSelezionato.height + AltezzaGriglia_internal)
            If Y > PanelPagina.Height - AltezzaGriglia_internal Then Y = PanelPagina.Height - AltezzaGriglia_internal
            If X < -OggettoSelezionato.width + LarghezzaGriglia_internal Then X = CInt(-OggettoSelezionato.width + LarghezzaGriglia_internal)
            If X > PanelPagina.Width - LarghezzaGriglia_internal Then X = CInt(PanelPagina.Width - LarghezzaGriglia_internal)
            If SwAllineaGriglia_internal Then
                ' Int rounds down, so 47 becomes 40 with a 10-pixel grid.
                X = CInt(Int(X / LarghezzaGriglia_internal) * LarghezzaGriglia_internal)
                Y = CInt(Int(Y / AltezzaGriglia_internal) * AltezzaGriglia_internal)
            End If
            ' The position is stored here so that Linea_MouseUp can commit it.
            RettangoloSottileCorrente_internal.X = X
            RettangoloSottileCorrente_internal.Y = Y
            SpostaOggetto(RettangoloSottileCorrente_internal.X, RettangoloSottileCorrente_internal.Y)
        End If
    End Sub

    ''' <summary>
    ''' On the north line there is no vertical offset, and the horizontal offset is e.X less the
    ''' north-west handle's width. The flag and offsets must be set before ImpostaRettangoloSottile
    ''' runs and before the next MouseMove reads them.
    ''' </summary>
    Private Sub LineaN_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        SwTrascinamentoOggettoInCorso_internal = True
        PictureBoxOffsetX_internal = e.X - QuadratoNW_internal.Width
        PictureBoxOffsetY_internal = 0
        ImpostaRettangoloSottile()
    End Sub

    ''' <summary>
    ''' On the east line the horizontal offset is the whole object width, so MouseMove subtracts the
    ''' width from the cursor's x; the vertical offset is e.Y less the north-east handle's height.
    ''' </summary>
    Private Sub LineaE_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        SwTrascinamentoOggettoInCorso_internal = True
        PictureBoxOffsetX_internal = OggettoSelezionato.width
        PictureBoxOffsetY_internal = e.Y - QuadratoNE_internal.Height
        ImpostaRettangoloSottile()
    End Sub

    ''' <summary>
    ''' On the south line the vertical offset is the whole object height, and the horizontal offset
    ''' is e.X less the south-west handle's width.
    ''' </summary>
    Private Sub LineaS_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        SwTrascinamentoOggettoInCorso_internal = True
        PictureBoxOffsetX_internal = e.X - QuadratoSW_internal.Width
        PictureBoxOffsetY_internal = OggettoSelezionato.height
        ImpostaRettangoloSottile()
    End Sub

    ''' <summary>
    ''' On the west line there is no horizontal offset, and the vertical offset is e.Y less the
    ''' north-west handle's height.
    ''' </summary>
    Private Sub LineaW_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        SwTrascinamentoOggettoInCorso_internal = True
        PictureBoxOffsetX_internal = 0
        PictureBoxOffsetY_internal = e.Y - QuadratoNW_internal.Height
        ImpostaRettangoloSottile()
    End Sub

    ''' <summary>
    ''' Visualizza le pagina richiesta in anteprima di stampa.
    ''' </summary>
    ''' <param name="TitoloModulo">Titolo personalizzato del modulo da visualizzare.</param>
    Public Sub MostraFinestraAnteprimaDiStampa(ByVal TitoloModulo As String)
        ' With no print document configured, only a warning box is shown.
        If OggettoPrintDocument_internal IsNot Nothing Then
            Dim fpit As New FormAnteprimaDiStampa()
            ' PaperSize takes its dimensions in hundredths of an inch, so the page width and
            ' height are used in those units.
            Dim ps As New System.Drawing.Printing.PaperSize("custom", PaginaWidth_internal, PaginaHeight_internal)
            Me.OggettoPrintDocument_internal.DocumentName = TitoloModulo
            Me.OggettoPrintDocument_internal.PrinterSettings = SettaggiStampante_internal
            Me.OggettoPrintDocument_internal.DefaultPageSettings.PaperSize = ps
            ' The dialog receives the connection and the module and page identifiers rather than
            ' the print document itself.
            fpit.ShowDialogConDatiPerModuloDesignMode(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, VersioneDataBase_internal,
                                                        SIDOrganizzazione_internal, SIDModuloStampa_internal, DescrizioneModuloStampa_internal, SIDPagina_internal)
        Else
            MsgBox(My.Resources.Impossibile_visualizzare_la_pagina_con_le_impostazioni_correnti, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
        End If
    End Sub

    ''' <summary>
    ''' Prints one design page by asking each graphic object on the panel to draw itself onto the
    ''' page graphics.
    ''' </summary>
    Private Sub OggettoPrintDocument_PrintPage(sender As Object, e As PrintPageEventArgs)
        Dim o As OggettoGrafico
        Dim swErr As Boolean = False
        Dim qs As New System.Drawing.StringFormat()

        ' Index 0 of a Controls collection is the front-most control, so counting down prints the
        ' back objects first and the front ones over them.
        For i As Integer = Me.PanelPagina.Controls.Count - 1 To 0 Step -1
            swErr = False
            Try
                ' A control that is not an OggettoGrafico makes the cast throw; swErr then skips
                ' it.
                o = CType(Me.PanelPagina.Controls(i), OggettoGrafico)
            Catch aex As Exception
                swErr = True
                Dim Messaggio As String = aex.Message
            End Try
            If swErr = False Then
                Select Case o.TipoElemento
                    ' Page-number fields are filled as page 1 of 1, because this handler prints a
                    ' single page.
                    Case TipoElementoModuloStampa.NumerodiPagina
                        Dim onp As New OggettoNumeroPagina()
                        onp.NumeroPagina = 1
                        onp.NumeroPagineTotali = 1
                        o.GeneraValoreAutomatico(onp)
                End Select
                o.StampaOggetto(e)

            End If
        Next
    End Sub

#Region "Menu a popup"

    ''' <summary>
    ''' Elimina Oggetto selezionato (se selezionato).
    ''' </summary>
    Private Sub EliminaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuElimina.Click
        Dim frm As New FormProprietàSfondo
        If OggettoSelezionato IsNot Nothing Then
            SwPaginaModificata_internal = True
            ' Disposing the control removes it from its parent, so it leaves the panel and is no
            ' longer printed.
            OggettoSelezionato.Dispose()
            ' Clearing the reference makes later IsNot Nothing checks see that nothing is
            ' selected.
            OggettoSelezionato = Nothing
            NascondiRettangolo()
            ' Listeners are notified with TipoElementoVirtuale.NULLA now that nothing is selected.
            RaiseEvent AbilitaControlliFormattazione(TipoElementoVirtuale.NULLA)
        End If
    End Sub

    Private Sub PortaInPrimoPianoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuPortaInPrimoPiano.Click
        If OggettoSelezionato IsNot Nothing Then
            SwPaginaModificata_internal = True
            ' BringToFront moves the control to index 0 of the panel's Controls, so PrintPage
            ' draws it last, on top.
            OggettoSelezionato.BringToFront()
        End If
    End Sub

#End Region

End Class
