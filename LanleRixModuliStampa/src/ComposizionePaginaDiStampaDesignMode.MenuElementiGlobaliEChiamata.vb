' Handles the design-mode menu commands and mouse input of the print page designer. Each insertion
' command builds a graphic object, wires it to the shared OggettoGrafico mouse handlers, places it
' at the point last recorded by PanelPagina_MouseDown and adds it to PanelPagina. Text-like
' objects then get the current font defaults and a grid-based size from the
' AttribuisciValoriIniziali methods, while icon and QR objects keep a fixed or default size.
' DisegnaGriglia rebuilds the panel background as a dotted bitmap from the grid fields, which the
' properties command can show for editing, and the wheel handler scrolls the page and its
' background picture together. Each insertion command and the send-to-back command set
' SwPaginaModificata_internal; the image command does so only after a file has been chosen.
Imports LanleRix.IconeHardware
Imports LanleRix.StoredProcedures.Business
Imports LanleRix.IconeHardware.NetTypes
Imports LanleRix.StoredProcedures

Partial Public Class ComposizionePaginaDiStampaDesignMode
    Inherits System.Windows.Forms.UserControl

    '--------------------------------------------------------------------------------------------------
    '------------------------------ PROPRIETA' UTILIZZATE NELLA DESIGN MODE ---------------------------
    '--------------------------------------------------------------------------------------------------

    ' Mi tiene traccia del tipo di modulo che sto trattando

    ' Mi tiene il conto della proprietà margine top

    ' Mi tiene il conto della proprietà margine top dello sfondo

    ' Mi serve per tenere traccia se l'utente sta trascinando uno dei bordi del rettangolo
    ' (dimensionamento) del controllo

    ' Mi serve per tenere traccia se l'utente sta trascinando il controllo selezionato

    ' Tengo traccia dell'ultimo oggetto allocato dislocato su questa pagina e che
    ' ha il focus in design mode, ovvero sia lo stato selezionato, questo potrebbe
    ' servire ad esempio per poter spostare col mouse l'oggetto selezionato

    ' Mi serve per tenere traccia se l'allineamento alla griglia è attivo oppure no

    ' Mi serve per tenere traccia se gli allineamenti alla griglia sono visibili
    ' oppure no

    ' Mi serve per tenere la dimensione del pixel della griglia in orizzontale

    ' Mi serve per tenere la dimensione del pixel della griglia in verticale

    ' Mi serve per verificare se la pagina è stata modificata allo scopo di richiedere
    ' conferma prima di fare eventuali uscite

    ' Mi serve per tenere traccia delle coordinate dove è stato cliccato il mouse 
    ' al fine di allocare l'oggetto corrente

    ' PROPRIETA' PER I DEFAULT DELLA FONT

    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    ' GESTIONE DEI MENU A COMANDO PER LA DESIGN MODE
    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++

    ' Porta in secondo piano l'oggetto selezionato
    ' ----------------------------------------------------------------------------------------------------
    ' ----------------------------------------------------------------------------------------------------
    ' ----------------------------------------------------------------------------------------------------
    Private Sub PortaInSecondoPianoToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuPortaInSecondoPiano.Click
        ' With no selected object the command does nothing. Otherwise the page is marked as
        ' modified, and SendToBack moves the object to the bottom of PanelPagina's z-order, so
        ' overlapping sibling objects are drawn over it.
        If Not OggettoSelezionato Is Nothing Then
            SwPaginaModificata_internal = True
            OggettoSelezionato.SendToBack()
        End If
    End Sub

    ' Disegna una griglia a puntini sullo sfondo setrrondo le coordinate indicate
    ' ----------------------------------------------------------------------------------------------------
    ' ----------------------------------------------------------------------------------------------------
    ' ----------------------------------------------------------------------------------------------------
    Friend Sub DisegnaGriglia(ByVal LarghezzaGriglia As Integer,
                              ByVal AltezzaGriglia As Integer)

        ' The two sizes are used as the loop steps below, so each dot sits on a multiple of the
        ' grid width horizontally and of the grid height vertically, starting from the panel's
        ' top-left corner.
        Dim x As Integer, y As Integer


        ' A new bitmap is allocated on every call, so the previous background is disposed first to
        ' release its image resources instead of leaving them to garbage collection.
        If Not (PanelPagina.BackgroundImage Is Nothing) Then
            PanelPagina.BackgroundImage.Dispose()
        End If

        ' The bitmap is sized to the panel at the moment of the call, so it has to be rebuilt
        ' after the panel changes size. It is created and assigned even when the grid is hidden,
        ' so switching the grid off replaces the old dots with a bitmap that has none.
        Dim MyBitmap As New Bitmap(PanelPagina.Width, PanelPagina.Height)

        PanelPagina.BackgroundImage = MyBitmap

        ' Dots are drawn only when grid display is on. Example: a 200x100 panel with a 10x10 grid
        ' gives x = 0, 10 … 190 and y = 0, 10 … 90, which is 20 columns by 10 rows, or 200 gray
        ' pixels.
        If SwDisegnaGriglia_internal Then
            For x = 0 To PanelPagina.Width - 1 Step LarghezzaGriglia
                For y = 0 To PanelPagina.Height - 1 Step AltezzaGriglia
                    ' The pixels are written straight into the bitmap that is already assigned as
                    ' BackgroundImage, so no second assignment is needed for the dots to appear.
                    MyBitmap.SetPixel(x, y, System.Drawing.Color.Gray)
                Next
            Next
        End If
    End Sub

    ''' <summary>
    ''' One menu entry serves two purposes: with a selected object it opens that object's own
    ''' properties, and with no selection it opens the page background settings for grid alignment,
    ''' grid visibility and grid size.
    ''' </summary>
    Private Sub MenuProprietà_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuProprietà.Click
        Dim FormProprietà As New FormProprietàSfondo

        If Not OggettoSelezionato Is Nothing Then
            OggettoSelezionato.MostraProprietà()
            ' The selection rectangle is redrawn from the object's current Left, Top, Width and
            ' Height, because editing its properties may have moved or resized it and the old
            ' rectangle would no longer fit.
            Call DisegnaRettangolo(OggettoSelezionato.Left, OggettoSelezionato.Top, OggettoSelezionato.Width, OggettoSelezionato.Height)

        Else
            ' The four grid fields are handed to the background dialog; they are the same fields
            ' DisegnaGriglia and the AttribuisciValoriIniziali methods read.
            Call FormProprietà.ShowDialogConDati(SwAllineaGriglia_internal, SwDisegnaGriglia_internal, LarghezzaGriglia_internal, AltezzaGriglia_internal)

            ' The grid is redrawn from the current grid fields once the dialog closes, so the
            ' background matches whatever size and visibility they now hold.
            Call DisegnaGriglia(LarghezzaGriglia_internal, AltezzaGriglia_internal)
        End If
    End Sub

    ''' <summary>
    ''' Nothing is painted here; the grid reaches the screen only through the panel's
    ''' BackgroundImage, built by DisegnaGriglia.
    ''' </summary>
    Private Sub PanelPagina_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PanelPagina.Paint
    End Sub

    ''' <summary>
    ''' A click on the bare page clears the current state: any drag of the object or of its borders
    ''' is cancelled and the selection is dropped before the new click point is recorded.
    ''' </summary>
    Private Sub PanelPagina_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelPagina.MouseDown
        SwTrascinamentoOggettoInCorso_internal = False
        SwTrascinamentoBordiInCorso_internal = False
        OggettoSelezionato = Nothing

        ' The selection rectangle is hidden because no object is selected any longer.
        Call NascondiRettangolo()

        ' These coordinates are relative to PanelPagina, the same space as the Left and Top of the
        ' objects added to PanelPagina, so the insertion commands can copy them directly as the
        ' new object's position.
        PosizioneMouse_internal.X = e.X
        PosizioneMouse_internal.Y = e.Y

        ' NULLA tells listeners that nothing is selected, so the formatting controls can be set
        ' for the no-selection state.
        RaiseEvent AbilitaControlliFormattazione(TipoElementoVirtuale.NULLA)
    End Sub

    ''' <summary>
    ''' A positive Delta, which is a wheel roll away from the user, scrolls the page up; any other
    ''' value, zero included, scrolls it down. Each notch moves the scroll bar by one SmallChange.
    ''' </summary>
    Private Sub PanelPagina_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelPagina.MouseWheel
        If e.Delta > 0 Then
            ' The step is taken only if it stays within range. Example: Minimum 0, SmallChange 10,
            ' Value 5 gives 5 < 10, so the page does not move and the remainder is not scrolled
            ' either.
            If VS.Value >= VS.Minimum + VS.SmallChange Then
                VS.Value = VS.Value - VS.SmallChange
                ' The page is shifted up by the scroll value and offset by the top margin.
                ' Example: Value 30 and MargineTop_internal 20 give Top = -30 + 20 = -10.
                PanelPagina.Top = -VS.Value + MargineTop_internal
                ' The background picture keeps a fixed offset from the page, so both move
                ' together. Example: a page Top of -10 and MargineSfondo_internal 5 put the
                ' picture at -5.
                PictureBoxSfondo.Top = PanelPagina.Top + MargineSfondo_internal
            End If

        Else
            ' The downward limit is VS.Maximum itself. Example: Maximum 100, SmallChange 10: a
            ' value of 90 can still step to 100, while 95 stays where it is.
            If VS.Value <= VS.Maximum - VS.SmallChange Then
                VS.Value = VS.Value + VS.SmallChange
                PanelPagina.Top = -VS.Value + MargineTop_internal
                PictureBoxSfondo.Top = PanelPagina.Top + MargineSfondo_internal
            End If
        End If
    End Sub

    ' Assegna ad ogni controllo del tipo testo in work mode i dati inizializzati in 
    ' design mode
    ' ----------------------------------------------------------------------------------------------------
    ' ----------------------------------------------------------------------------------------------------
    ' ----------------------------------------------------------------------------------------------------
    Public Sub AttribuisciValoriInizialiOggettoTextBox(ByRef NuovoControllo As OggettoGrafico)

        ' The new object copies every current font default: name, size, bold, italic, underline,
        ' border, horizontal and vertical alignment, and fore and back colour. Later changes to
        ' these defaults do not affect objects that already exist.
        NuovoControllo.FontName = ParametroNomeFontCorrente_internal
        NuovoControllo.FontSize = ParametroDimensioneFontCorrente_internal
        NuovoControllo.FontBold = ParametroFontBoldCorrente_internal
        NuovoControllo.FontItalic = ParametroFontItalicCorrente_internal
        NuovoControllo.FontUnderline = ParametroFontUnderlineCorrente_internal
        NuovoControllo.Border = ParametroFontBorderCorrente_internal
        NuovoControllo.FontHorizontalAlignment = ParametroAllineamentoTestoOrizzontale_internal
        NuovoControllo.FontVerticalAlignment = ParametroAllineamentoTestoVerticale_internal
        NuovoControllo.FontForeColor = ParametroForegroundColorCorrente_internal
        NuovoControllo.FontBackColor = ParametroBackgroundColorCorrente_internal

        ' The size is derived from the grid, 30 cells wide and 2 cells high, and replaces any
        ' width or height the caller set before. Example: a 5x10 grid gives 150x20.
        NuovoControllo.Width = LarghezzaGriglia_internal * 30
        NuovoControllo.Height = AltezzaGriglia_internal * 2

        ' The callers add the object to PanelPagina before calling this method, so bringing it to
        ' the front places it above the objects already on the page.
        NuovoControllo.BringToFront()
    End Sub

    Public Sub AttribuisciValoriInizialiOggettoImmagineTextBoxRTF(ByRef NuovoControllo As OggettoGrafico)

        ' The RTF variant applies exactly the same defaults and grid-based size as the plain text
        ' box method, so a change to one of them has to be copied to the other to keep them in
        ' step.
        NuovoControllo.FontName = ParametroNomeFontCorrente_internal
        NuovoControllo.FontSize = ParametroDimensioneFontCorrente_internal
        NuovoControllo.FontBold = ParametroFontBoldCorrente_internal
        NuovoControllo.FontItalic = ParametroFontItalicCorrente_internal
        NuovoControllo.FontUnderline = ParametroFontUnderlineCorrente_internal
        NuovoControllo.Border = ParametroFontBorderCorrente_internal
        NuovoControllo.FontHorizontalAlignment = ParametroAllineamentoTestoOrizzontale_internal
        NuovoControllo.FontVerticalAlignment = ParametroAllineamentoTestoVerticale_internal
        NuovoControllo.FontForeColor = ParametroForegroundColorCorrente_internal
        NuovoControllo.FontBackColor = ParametroBackgroundColorCorrente_internal

        NuovoControllo.Width = LarghezzaGriglia_internal * 30
        NuovoControllo.Height = AltezzaGriglia_internal * 2

        NuovoControllo.BringToFront()
    End Sub

    Public Sub AttribuisciValoriInizialiOggettoImmagineTextBoxHTML(ByRef NuovoControllo As OggettoGrafico)

        ' The HTML variant repeats the same font defaults, 30x2 grid-cell size and front placement
        ' as the other two methods.
        NuovoControllo.FontName = ParametroNomeFontCorrente_internal
        NuovoControllo.FontSize = ParametroDimensioneFontCorrente_internal
        NuovoControllo.FontBold = ParametroFontBoldCorrente_internal
        NuovoControllo.FontItalic = ParametroFontItalicCorrente_internal
        NuovoControllo.FontUnderline = ParametroFontUnderlineCorrente_internal
        NuovoControllo.Border = ParametroFontBorderCorrente_internal
        NuovoControllo.FontHorizontalAlignment = ParametroAllineamentoTestoOrizzontale_internal
        NuovoControllo.FontVerticalAlignment = ParametroAllineamentoTestoVerticale_internal
        NuovoControllo.FontForeColor = ParametroForegroundColorCorrente_internal
        NuovoControllo.FontBackColor = ParametroBackgroundColorCorrente_internal

        NuovoControllo.Width = LarghezzaGriglia_internal * 30
        NuovoControllo.Height = AltezzaGriglia_internal * 2

        NuovoControllo.BringToFront()
    End Sub

    ''' <summary>
    ''' A new bitmap object is built and wired up first, but it reaches the page only if the user
    ''' picks a file and the image loads. On cancel or on a load error it is never added to
    ''' PanelPagina.
    ''' </summary>
    Private Sub MenuElementoGlobaleImmagine_Click(ByVal sender As Object,
                                                  ByVal e As System.EventArgs) _
                                                  Handles MenuElementoGlobaleImmagine.Click
        Dim OpenFileDialog1 As New OpenFileDialog
        Dim NuovoControllo As New OggettoImmagineBitmap
        Dim MiaImage As System.Drawing.Image

        ' As in every insertion command, the object is initialised with the database version, the
        ' current module type and an empty third argument before any other setting is applied.
        NuovoControllo.InizializzaOggetto(VersioneDataBase_internal,
                                          TipoModulo_internal, "")

        With OpenFileDialog1
            .DefaultExt = "png"
            ' The filter lists four pairs of description and pattern, in the order all files, PNG,
            ' BMP, JPG. FilterIndex is 1-based, so index 2 preselects PNG, which matches
            ' DefaultExt.
            .Filter = My.Resources.Tutti_i_file & " (*.*)|*.*|" & My.Resources.File_PNG & " (*.png)|*.png|" & My.Resources.File_BMP & " (*.bmp)|*.bmp|" & My.Resources.File_JPG & " (*.jpg)|*.jpg"

            .FilterIndex = 2
            .RestoreDirectory = True
        End With

        ' These shared handlers are the ones every inserted object receives; they are what let the
        ' object be selected and dragged on the page.
        AddHandler NuovoControllo.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler NuovoControllo.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler NuovoControllo.MouseUp, AddressOf OggettoGrafico_MouseUp

        NuovoControllo.Cursor = System.Windows.Forms.Cursors.SizeAll

        ' Only the OK result continues; on any other result the object is dropped and the dialog
        ' is disposed at the end.
        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            Try
                SwPaginaModificata_internal = True

                ' Image.FromFile throws on a missing or unreadable file. Control then goes to the
                ' Catch block, so the object is never added to the page.
                MiaImage = Image.FromFile(OpenFileDialog1.FileName)
                NuovoControllo.ImpostaImmagineManuale(MiaImage)

                ' The original-dimension sizing is requested only after the image has been
                ' assigned, and the position is taken from the last click on the bare page.
                NuovoControllo.ImpostaDimensioniOriginali()
                NuovoControllo.Left = PosizioneMouse_internal.X
                NuovoControllo.Top = PosizioneMouse_internal.Y

                ' Only at this point does the object become part of the page.
                PanelPagina.Controls.Add(NuovoControllo)
            Catch ex As Exception
                ' Any failure in the steps above is reported in a critical message box, and the
                ' command ends without adding anything.
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
        End If

        ' The dialog is disposed whichever way the user closed it.
        OpenFileDialog1.Dispose()
    End Sub

    ''' <summary>
    ''' Inserts a plain text box at the last clicked point. The insertion commands below follow the
    ''' same order: initialise, mark the page modified, attach the mouse handlers, set the move
    ''' cursor, position, add to the panel and, for text objects, apply the defaults.
    ''' </summary>
    Private Sub MenuElementoGlobaleCasellaDiTesto_Click(ByVal sender As Object,
                                                        ByVal e As System.EventArgs) _
                                                        Handles MenuElementoGlobaleCasellaDiTesto.Click
        Dim NuovoControllo As New OggettoTextBox

        NuovoControllo.InizializzaOggetto(VersioneDataBase_internal,
                                          TipoModulo_internal, "")

        SwPaginaModificata_internal = True

        AddHandler NuovoControllo.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler NuovoControllo.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler NuovoControllo.MouseUp, AddressOf OggettoGrafico_MouseUp

        NuovoControllo.Cursor = System.Windows.Forms.Cursors.SizeAll

        ' The 100-pixel width is replaced when AttribuisciValoriInizialiOggettoTextBox runs below.
        ' Example: a grid width of 8 gives a final width of 8 * 30 = 240.
        NuovoControllo.Width = 100
        NuovoControllo.Height = AltezzaGriglia_internal * 2
        NuovoControllo.Left = PosizioneMouse_internal.X
        NuovoControllo.Top = PosizioneMouse_internal.Y

        ' The object is added to PanelPagina before the defaults are applied, so the BringToFront
        ' inside that call orders it among the page's existing objects.
        PanelPagina.Controls.Add(NuovoControllo)

        Call AttribuisciValoriInizialiOggettoTextBox(NuovoControllo)
    End Sub

    Private Sub MenuElementoGlobaleCasellaDiTestoRTF_Click(ByVal sender As Object,
                                                           ByVal e As System.EventArgs) _
                                                           Handles MenuElementoGlobaleCasellaDiTestoRTF.Click
        ' Builds a rich text object. Apart from the object class and the RTF variant of the
        ' defaults method, the steps match the plain text box command.
        Dim NuovoControllo As New OggettoRichTextBox

        NuovoControllo.InizializzaOggetto(VersioneDataBase_internal,
                                          TipoModulo_internal, "")

        SwPaginaModificata_internal = True

        AddHandler NuovoControllo.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler NuovoControllo.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler NuovoControllo.MouseUp, AddressOf OggettoGrafico_MouseUp

        NuovoControllo.Cursor = System.Windows.Forms.Cursors.SizeAll

        NuovoControllo.Width = 100
        NuovoControllo.Height = AltezzaGriglia_internal * 2
        NuovoControllo.Left = PosizioneMouse_internal.X
        NuovoControllo.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(NuovoControllo)

        ' The RTF defaults method sets the same 30x2 grid-cell size, which replaces the 100-pixel
        ' width set above.
        Call AttribuisciValoriInizialiOggettoImmagineTextBoxRTF(NuovoControllo)
    End Sub

    Private Sub MenuElementoGlobaleCampiSpecialiNumeroPagina_Click(ByVal sender As Object,
                                                                   ByVal e As System.EventArgs) _
                                                                   Handles MenuElementoGlobaleCampiSpecialiNumeroPagina.Click
        ' The page-number field is a text object, so it takes the plain text box defaults and
        ' their grid-based size.
        Dim NuovoControllo As New OggettoTextBoxGlobaleNumeroPagina

        NuovoControllo.InizializzaOggetto(VersioneDataBase_internal,
                                          TipoModulo_internal, "")

        SwPaginaModificata_internal = True

        AddHandler NuovoControllo.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler NuovoControllo.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler NuovoControllo.MouseUp, AddressOf OggettoGrafico_MouseUp

        NuovoControllo.Cursor = System.Windows.Forms.Cursors.SizeAll

        NuovoControllo.Width = 100
        NuovoControllo.Height = AltezzaGriglia_internal * 2
        NuovoControllo.Left = PosizioneMouse_internal.X
        NuovoControllo.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(NuovoControllo)

        Call AttribuisciValoriInizialiOggettoTextBox(NuovoControllo)
    End Sub

    Private Sub MenuElementoGlobaleCampiSpecialiDataCorrente_Click(ByVal sender As Object,
                                                                   ByVal e As System.EventArgs) _
                                                                   Handles MenuElementoGlobaleCampiSpecialiDataCorrente.Click
        ' The current-date field is built the same way as the page-number field and ends with the
        ' same defaults and size.
        Dim NuovoControllo As New OggettoTextBoxGlobaleDataOggi

        NuovoControllo.InizializzaOggetto(VersioneDataBase_internal,
                                          TipoModulo_internal, "")

        SwPaginaModificata_internal = True

        AddHandler NuovoControllo.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler NuovoControllo.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler NuovoControllo.MouseUp, AddressOf OggettoGrafico_MouseUp

        NuovoControllo.Cursor = System.Windows.Forms.Cursors.SizeAll

        NuovoControllo.Width = 100
        NuovoControllo.Height = AltezzaGriglia_internal * 2
        NuovoControllo.Left = PosizioneMouse_internal.X
        NuovoControllo.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(NuovoControllo)

        Call AttribuisciValoriInizialiOggettoTextBox(NuovoControllo)
    End Sub

    Private Sub MenuElementoChiamataStatoChiamata_Click(ByVal sender As Object,
                                                        ByVal e As System.EventArgs) _
                                                        Handles MenuElementoChiamataStatoChiamata.Click
        ' No width or height is set here; the final size comes only from
        ' AttribuisciValoriInizialiOggettoTextBox, 30 by 2 grid cells.
        Dim NuovoControllo As New OggettoTextBoxTicketStatoChiamata

        NuovoControllo.InizializzaOggetto(VersioneDataBase_internal,
                                          TipoModulo_internal, "")

        SwPaginaModificata_internal = True

        AddHandler NuovoControllo.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler NuovoControllo.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler NuovoControllo.MouseUp, AddressOf OggettoGrafico_MouseUp

        NuovoControllo.Cursor = System.Windows.Forms.Cursors.SizeAll

        ' The object is placed at the point recorded by the last mouse down on the bare page. If
        ' the user has not clicked since, the point from the earlier click is reused.
        NuovoControllo.Left = PosizioneMouse_internal.X
        NuovoControllo.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(NuovoControllo)

        Call AttribuisciValoriInizialiOggettoTextBox(NuovoControllo)
    End Sub

    Private Sub MenuElementoChiamataIdentificazioneCodiceCompleto_Click(ByVal sender As Object,
                                                                        ByVal e As System.EventArgs) _
                                                                        Handles MenuElementoChiamataIdentificazioneCodiceCompleto.Click
        ' Uses the same sequence as the status field. The size again comes entirely from the text
        ' box defaults method.
        Dim NuovoControllo As New OggettoTextBoxTicketCodiceCompletoTicket

        NuovoControllo.InizializzaOggetto(VersioneDataBase_internal,
                                          TipoModulo_internal, "")

        SwPaginaModificata_internal = True

        AddHandler NuovoControllo.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler NuovoControllo.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler NuovoControllo.MouseUp, AddressOf OggettoGrafico_MouseUp

        NuovoControllo.Cursor = System.Windows.Forms.Cursors.SizeAll

        NuovoControllo.Left = PosizioneMouse_internal.X
        NuovoControllo.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(NuovoControllo)

        Call AttribuisciValoriInizialiOggettoTextBox(NuovoControllo)
    End Sub

    Private Sub MenuElementoChiamataIdentificazioneTipoChiamataCodiceTipoChiamata_Click(ByVal sender As Object,
                                                                                        ByVal e As System.EventArgs) _
                                                                                        Handles MenuElementoChiamataIdentificazioneTipoChiamataCodiceTipoChiamata.Click
        ' The type code field is sized and styled only by the text box defaults applied after it
        ' is added.
        Dim NuovoControllo As New OggettoTextBoxTicketCodiceTipoChiamata

        NuovoControllo.InizializzaOggetto(VersioneDataBase_internal,
                                          TipoModulo_internal, "")

        SwPaginaModificata_internal = True

        AddHandler NuovoControllo.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler NuovoControllo.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler NuovoControllo.MouseUp, AddressOf OggettoGrafico_MouseUp

        NuovoControllo.Cursor = System.Windows.Forms.Cursors.SizeAll

        NuovoControllo.Left = PosizioneMouse_internal.X
        NuovoControllo.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(NuovoControllo)

        Call AttribuisciValoriInizialiOggettoTextBox(NuovoControllo)
    End Sub

    Private Sub MenuElementoChiamataIdentificazioneTipoChiamataDescrizioneTipoChiamata_Click(ByVal sender As Object,
                                                                                             ByVal e As System.EventArgs) _
                                                                                             Handles MenuElementoChiamataIdentificazioneTipoChiamataDescrizioneTipoChiamata.Click
        ' The type description field follows the same steps as the type code field.
        Dim NuovoControllo As New OggettoTextBoxTicketDescrizioneTipoChiamata

        NuovoControllo.InizializzaOggetto(VersioneDataBase_internal,
                                          TipoModulo_internal, "")

        SwPaginaModificata_internal = True

        AddHandler NuovoControllo.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler NuovoControllo.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler NuovoControllo.MouseUp, AddressOf OggettoGrafico_MouseUp

        NuovoControllo.Cursor = System.Windows.Forms.Cursors.SizeAll

        NuovoControllo.Left = PosizioneMouse_internal.X
        NuovoControllo.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(NuovoControllo)

        Call AttribuisciValoriInizialiOggettoTextBox(NuovoControllo)
    End Sub

    Private Sub MenuElementoChiamataIdentificazioneTipoChiamataTipoIcona_Click(ByVal sender As Object,
                                                                               ByVal e As System.EventArgs) _
                                                                               Handles MenuElementoChiamataIdentificazioneTipoChiamataTipoIcona.Click
        ' The icon object gets no font defaults. Its size is fixed at 16x16 here and is not tied
        ' to the grid.
        Dim NuovoControllo As New OggettoImmagineTicketIconaTipoChiamata

        NuovoControllo.InizializzaOggetto(VersioneDataBase_internal,
                                          TipoModulo_internal, "")

        SwPaginaModificata_internal = True

        AddHandler NuovoControllo.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler NuovoControllo.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler NuovoControllo.MouseUp, AddressOf OggettoGrafico_MouseUp

        NuovoControllo.Cursor = System.Windows.Forms.Cursors.SizeAll

        ' A fixed 16x16 size, so changing the grid size does not change the size of a newly
        ' inserted icon.
        NuovoControllo.Width = 16
        NuovoControllo.Height = 16

        NuovoControllo.Left = PosizioneMouse_internal.X
        NuovoControllo.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(NuovoControllo)
    End Sub

    Private Sub MenuElementoChiamataIdentificazioneAnnoRiferimento_Click(ByVal sender As Object,
                                                                         ByVal e As System.EventArgs) _
                                                                         Handles MenuElementoChiamataIdentificazioneAnnoRiferimento.Click
        ' The reference-year field is a text object and takes the shared text box defaults after
        ' being added to the panel.
        Dim NuovoControllo As New OggettoTextBoxTicketAnnoRiferimento

        NuovoControllo.InizializzaOggetto(VersioneDataBase_internal,
                                          TipoModulo_internal, "")

        SwPaginaModificata_internal = True

        AddHandler NuovoControllo.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler NuovoControllo.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler NuovoControllo.MouseUp, AddressOf OggettoGrafico_MouseUp

        NuovoControllo.Cursor = System.Windows.Forms.Cursors.SizeAll

        NuovoControllo.Left = PosizioneMouse_internal.X
        NuovoControllo.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(NuovoControllo)

        Call AttribuisciValoriInizialiOggettoTextBox(NuovoControllo)
    End Sub

    Private Sub MenuElementoChiamataIdentificazioneNumeroChiamata_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuElementoChiamataIdentificazioneNumeroChiamata.Click
        ' The number field is inserted like the other text fields and sized by the defaults
        ' method, 30 by 2 grid cells.
        Dim NuovoControllo As New OggettoTextBoxTicketNumeroChiamata

        NuovoControllo.InizializzaOggetto(VersioneDataBase_internal,
                                          TipoModulo_internal, "")

        SwPaginaModificata_internal = True

        AddHandler NuovoControllo.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler NuovoControllo.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler NuovoControllo.MouseUp, AddressOf OggettoGrafico_MouseUp

        NuovoControllo.Cursor = System.Windows.Forms.Cursors.SizeAll

        NuovoControllo.Left = PosizioneMouse_internal.X
        NuovoControllo.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(NuovoControllo)

        Call AttribuisciValoriInizialiOggettoTextBox(NuovoControllo)
    End Sub

    Private Sub MenuElementoChiamataOggettoIcona_Click(ByVal sender As Object,
                                                       ByVal e As System.EventArgs) _
                                                       Handles MenuElementoChiamataOggettoIcona.Click
        ' Like the type icon, this object is 16x16, gets no font defaults, and is only positioned
        ' and added.
        Dim NuovoControllo As New OggettoImmagineIconaTicketOggetto

        NuovoControllo.InizializzaOggetto(VersioneDataBase_internal,
                                          TipoModulo_internal, "")

        SwPaginaModificata_internal = True

        AddHandler NuovoControllo.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler NuovoControllo.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler NuovoControllo.MouseUp, AddressOf OggettoGrafico_MouseUp

        NuovoControllo.Cursor = System.Windows.Forms.Cursors.SizeAll

        ' The fixed 16-pixel size is independent of the grid settings.
        NuovoControllo.Width = 16
        NuovoControllo.Height = 16

        NuovoControllo.Left = PosizioneMouse_internal.X
        NuovoControllo.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(NuovoControllo)
    End Sub

    Private Sub MenuElementoChiamataOggettoTipo_Click(ByVal sender As Object,
                                                      ByVal e As System.EventArgs) _
                                                      Handles MenuElementoChiamataOggettoTipo.Click
        ' The object-type field is a text object inserted with the shared text box sequence.
        Dim NuovoControllo As New OggettoTextBoxTicketTipoOggetto

        NuovoControllo.InizializzaOggetto(VersioneDataBase_internal,
                                          TipoModulo_internal, "")

        SwPaginaModificata_internal = True

        AddHandler NuovoControllo.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler NuovoControllo.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler NuovoControllo.MouseUp, AddressOf OggettoGrafico_MouseUp

        NuovoControllo.Cursor = System.Windows.Forms.Cursors.SizeAll

        NuovoControllo.Left = PosizioneMouse_internal.X
        NuovoControllo.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(NuovoControllo)

        Call AttribuisciValoriInizialiOggettoTextBox(NuovoControllo)
    End Sub

    Private Sub MenuElementoChiamataOggettoDescrizione_Click(ByVal sender As Object,
                                                             ByVal e As System.EventArgs) _
                                                             Handles MenuElementoChiamataOggettoDescrizione.Click
        ' The object-description field is inserted and sized the same way as the object-type
        ' field.
        Dim NuovoControllo As New OggettoTextBoxTicketDescrizioneOggetto

        NuovoControllo.InizializzaOggetto(VersioneDataBase_internal,
                                          TipoModulo_internal, "")

        SwPaginaModificata_internal = True

        AddHandler NuovoControllo.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler NuovoControllo.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler NuovoControllo.MouseUp, AddressOf OggettoGrafico_MouseUp

        NuovoControllo.Cursor = System.Windows.Forms.Cursors.SizeAll

        NuovoControllo.Left = PosizioneMouse_internal.X
        NuovoControllo.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(NuovoControllo)

        Call AttribuisciValoriInizialiOggettoTextBox(NuovoControllo)
    End Sub

    Private Sub MenuElementoChiamataQRCode_Click(ByVal sender As Object,
                                                 ByVal e As System.EventArgs) _
                                                 Handles MenuElementoChiamataQRCode.Click
        ' The QR object gets neither a size nor font defaults here, so it keeps the dimensions it
        ' has after initialisation.
        Dim NuovoControllo As New OggettoImmagineQRCodeTicket

        NuovoControllo.InizializzaOggetto(VersioneDataBase_internal,
                                          TipoModulo_internal, "")

        SwPaginaModificata_internal = True

        AddHandler NuovoControllo.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler NuovoControllo.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler NuovoControllo.MouseUp, AddressOf OggettoGrafico_MouseUp

        NuovoControllo.Cursor = System.Windows.Forms.Cursors.SizeAll

        ' It is positioned at the last recorded click, like every other inserted object.
        NuovoControllo.Left = PosizioneMouse_internal.X
        NuovoControllo.Top = PosizioneMouse_internal.Y

        NuovoControllo.InizializzaOggetto(VersioneDataBase_internal,
                                          TipoModulo_internal, "")

        PanelPagina.Controls.Add(NuovoControllo)
    End Sub

    Private Sub MenuElementoChiamataDateAperturaDataApertura_Click(ByVal sender As Object,
                                                                   ByVal e As System.EventArgs) _
                                                                   Handles MenuElementoChiamataDateAperturaDataApertura.Click
        ' The opening-date field is a text object and is sized by the defaults method once it is
        ' on the panel.
        Dim NuovoControllo As New OggettoTextBoxTicketDataApertura

        NuovoControllo.InizializzaOggetto(VersioneDataBase_internal,
                                          TipoModulo_internal, "")

        SwPaginaModificata_internal = True

        AddHandler NuovoControllo.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler NuovoControllo.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler NuovoControllo.MouseUp, AddressOf OggettoGrafico_MouseUp

        NuovoControllo.Cursor = System.Windows.Forms.Cursors.SizeAll

        NuovoControllo.Left = PosizioneMouse_internal.X
        NuovoControllo.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(NuovoControllo)

        Call AttribuisciValoriInizialiOggettoTextBox(NuovoControllo)
    End Sub

    Private Sub MenuElementoChiamataDateApprovazioneDataApprovazione_Click(ByVal sender As Object,
                                                                           ByVal e As System.EventArgs) _
                                                                           Handles MenuElementoChiamataDateApprovazioneDataApprovazione.Click
        ' The approval-date field follows the same insertion steps as the opening-date field.
        Dim NuovoControllo As New OggettoTextBoxTicketDataApprovazione

        NuovoControllo.InizializzaOggetto(VersioneDataBase_internal,
                                          TipoModulo_internal, "")

        SwPaginaModificata_internal = True

        AddHandler NuovoControllo.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler NuovoControllo.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler NuovoControllo.MouseUp, AddressOf OggettoGrafico_MouseUp

        NuovoControllo.Cursor = System.Windows.Forms.Cursors.SizeAll

        NuovoControllo.Left = PosizioneMouse_internal.X
        NuovoControllo.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(NuovoControllo)

        Call AttribuisciValoriInizialiOggettoTextBox(NuovoControllo)
    End Sub

    ''' <summary>
    ''' The Handles clause, not the method name, decides which menu item triggers this handler; here
    ''' it is MenuElementoChiamataDateAssegnazioneDataPrimaAssegnazione.
    ''' </summary>
    Private Sub MenuElementoChiamataDatePrimaAssegnazione_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuElementoChiamataDateAssegnazioneDataPrimaAssegnazione.Click
        Dim NuovoControllo As New OggettoTextBoxTicketDataPrimaAssegnazione

        NuovoControllo.InizializzaOggetto(VersioneDataBase_internal,
                                          TipoModulo_internal, "")

        SwPaginaModificata_internal = True

        AddHandler NuovoControllo.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler NuovoControllo.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler NuovoControllo.MouseUp, AddressOf OggettoGrafico_MouseUp

        NuovoControllo.Cursor = System.Windows.Forms.Cursors.SizeAll

        NuovoControllo.Left = PosizioneMouse_internal.X
        NuovoControllo.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(NuovoControllo)

        ' As with every text field, the font defaults and the 30x2 grid-cell size are applied
        ' last, after the object is already on the page.
        Call AttribuisciValoriInizialiOggettoTextBox(NuovoControllo)
    End Sub

End Class
