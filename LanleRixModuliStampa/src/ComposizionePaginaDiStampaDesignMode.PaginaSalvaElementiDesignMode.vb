' Part of the page-design user control for print modules. It saves the page's graphic elements to
' the database through the SP stored-procedure wrapper. It exposes font and format properties that
' act on the selected element, or on stored defaults when nothing is selected. It lays out and
' syncs the scroll bars that move PanelPagina, and it positions the drag rectangle while an
' element is being dragged. Dragging sets SwPaginaModificata_internal to True, and only a fully
' successful save sets it back to False.
Imports System.Drawing.Printing

Imports LanleRix.StoredProcedures


Partial Public Class ComposizionePaginaDiStampaDesignMode
    Inherits System.Windows.Forms.UserControl

#Region " Codice generato da Progettazione Windows Form "

#End Region

    ''' <summary>
    ''' After the user confirms, deletes every stored element of this organization, module and page,
    ''' then walks PanelPagina.Controls and recreates one record per recognized graphic element.
    ''' Returns False if the user answers No, if the delete fails, or if any create call fails, and
    ''' True otherwise. A failed create does not stop the loop, so the stored page keeps only the
    ''' elements whose create call succeeded.
    ''' </summary>
    Public Function PaginaSalvaElementiDesignMode() As Boolean

        Dim Ritorno As Boolean = True
        Dim ListaParametriSP As Byte()
        Dim VerificaTipoElemento As Boolean = False
        Dim SwParametriOK As Boolean = False
        Dim TipoElemento As TipoElementoModuloStampa
        Dim TrovatoErrore As Boolean
        Dim TestoSub() As Char
        Dim DatoByte As Byte
        Dim VerificaConnessioneDatiCorretta As Boolean

        Dim ControlloInLista As Control = New Control()
        Dim OggettoCorrente As New Object()
        Dim Indice As Integer
        Dim TipoElementoOggetto As TipoElementoVirtuale = TipoElementoVirtuale.NULLA

        ' The wrapper is built with server, database and timeout, yet every call below passes
        ' server and database again.
        Dim SP As SP = New SP(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal)

        Dim MessaggiUscita As String
        Dim StringIndice As Integer = 0

        ' Answering No returns before anything is deleted, so the stored page is untouched.
        If MsgBox(My.Resources.Confermi_il_salvataggio_della_pagina, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.No Then Return False
        ' Deletion comes first, so saving rebuilds the page entirely from the panel's current
        ' controls rather than updating existing records.
        SP.SPModuloStampaPaginaEliminaElementi(NomeServer_internal, NomeDataBase_internal, False, SIDOrganizzazione_internal, SIDModuloStampa_internal, SIDPagina_internal)
        ' ErroreProcedura is True on failure, so despite its name this flag holds True when the
        ' call went wrong. The description is read now because SP is reused by the create calls.
        VerificaConnessioneDatiCorretta = SP.ErroreProcedura
        MessaggiUscita = SP.DescrizioneErrore

        ' Counts every control on the panel, including ones that are not graphic elements, so
        ' StringIndice runs from 1 to Count and the bar ends exactly full.
        Me.ProgressBarCaricamentoESalvataggioDati_internal.Maximum = Me.PanelPagina.Controls.Count
        Me.ProgressBarCaricamentoESalvataggioDati_internal.Value = 0
        Me.ProgressBarCaricamentoESalvataggioDati_internal.Visible = True

        If Not VerificaConnessioneDatiCorretta Then
            For Each ControlloInLista In Me.PanelPagina.Controls
                StringIndice += 1
                Me.ProgressBarCaricamentoESalvataggioDati_internal.Value = StringIndice
                OggettoCorrente = ControlloInLista

                VerificaTipoElemento = True
                Try
                    ' OggettoCorrente is typed Object, so this access is late-bound. A control
                    ' without a TipoElemento member throws, and the Catch turns that into "not a
                    ' graphic element" so the control is skipped silently.
                    TipoElemento = OggettoCorrente.TipoElemento
                Catch ex As Exception
                    VerificaTipoElemento = False
                End Try

                If VerificaTipoElemento Then
                    ' The cast result goes back into an Object variable, so every later member
                    ' access on it, including the long create call, is still late-bound.
                    OggettoCorrente = CType(ControlloInLista, OggettoGrafico)
                    TipoElementoOggetto = OggettoCorrente.TipoElementoVirtuale

                    ' A TipoElemento of zero counts as unrecognized: the user is warned and this
                    ' control is not saved, but the return value is unchanged.
                    If CInt(OggettoCorrente.TipoElemento) <> 0 Then
                        SwParametriOK = True
                    Else
                        MsgBox(My.Resources.Un_elemento_della_pagina_non_è_stato_riconosciuto, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        SwParametriOK = False
                    End If

                    If SwParametriOK Then
                        ' Builds ListaParametriSP, the byte payload stored with the element,
                        ' according to its virtual type.
                        Select Case TipoElementoOggetto
                            Case TipoElementoVirtuale.IMMAGINE
                                ' Bitmaps and barcode bitmaps store their Testo encoded as bytes.
                                ' Any other image type stores the raw ImmagineByte content
                                ' instead.
                                If TipoElemento = TipoElementoModuloStampa.IMMAGINE_BITMAP Or TipoElemento = TipoElementoModuloStampa.IMMAGINE_BITMAP_BARCODE Then
                                    Dim OggettoImmagine As OggettoImmagineBitmap = CType(ControlloInLista, OggettoImmagineBitmap)
                                    TrovatoErrore = False
                                    Indice = 0
                                    TestoSub = OggettoImmagine.Testo.ToCharArray
                                    ' ReDim takes an upper bound, so the array has Length*2+1
                                    ' bytes and ends with one extra zero byte. "AB" gives five
                                    ' bytes: 00 41 00 42 00, and an empty text gives a single zero
                                    ' byte.
                                    ReDim ListaParametriSP((TestoSub.Length * 2))

                                    For Indice = 0 To TestoSub.Length - 1
                                        ' Each UTF-16 code unit is written high byte first. For
                                        ' U+20AC, masking gives &H2000 and dividing by &H100 gives
                                        ' &H20, followed by &HAC from the low mask on the next
                                        ' step.
                                        DatoByte = (AscW(TestoSub(Indice)) And &HFF00) / &H100
                                        ListaParametriSP(Indice * 2) = DatoByte
                                        DatoByte = (AscW(TestoSub(Indice)) And &HFF)
                                        ListaParametriSP(Indice * 2 + 1) = DatoByte
                                    Next

                                Else
                                    ' Non-text images pass their stored image bytes through
                                    ' unchanged.
                                    ListaParametriSP = CType(ControlloInLista, OggettoImmagineBitmap).ImmagineByte
                                End If


                                Exit Select

                            Case TipoElementoVirtuale.TABELLA
                                Dim OggettoTabellaFunc As OggettoTabella = CType(ControlloInLista, OggettoTabella)
                                TrovatoErrore = False
                                Indice = 0

                                ' Tables carry no text payload: encoding an empty string leaves a
                                ' one-byte array holding zero.
                                TestoSub = "".ToCharArray

                                ReDim ListaParametriSP((TestoSub.Length * 2))

                                For Indice = 0 To TestoSub.Length - 1
                                    DatoByte = (AscW(TestoSub(Indice)) And &HFF00) / &H100
                                    ListaParametriSP(Indice * 2) = DatoByte
                                    DatoByte = (AscW(TestoSub(Indice)) And &HFF)
                                    ListaParametriSP(Indice * 2 + 1) = DatoByte
                                Next

                                Exit Select

                            ' Text boxes use the same two-bytes-per-character encoding of their
                            ' Testo as bitmaps.
                            Case TipoElementoVirtuale.TEXTBOX

                                Dim OggettoTextBox As OggettoTextBox = CType(ControlloInLista, OggettoTextBox)
                                TrovatoErrore = False
                                Indice = 0

                                TestoSub = OggettoTextBox.Testo.ToCharArray

                                ReDim ListaParametriSP((TestoSub.Length * 2))

                                For Indice = 0 To TestoSub.Length - 1
                                    DatoByte = (AscW(TestoSub(Indice)) And &HFF00) / &H100
                                    ListaParametriSP(Indice * 2) = DatoByte
                                    DatoByte = (AscW(TestoSub(Indice)) And &HFF)
                                    ListaParametriSP(Indice * 2 + 1) = DatoByte
                                Next

                                Exit Select

                            ' Rich text boxes encode their Testo the same way, so whatever markup
                            ' the string holds is stored as plain characters.
                            Case TipoElementoVirtuale.RICHTEXTBOX

                                Dim OggettoRichTextBox As OggettoRichTextBox = CType(ControlloInLista, OggettoRichTextBox)
                                TrovatoErrore = False
                                Indice = 0

                                TestoSub = OggettoRichTextBox.Testo.ToCharArray

                                ReDim ListaParametriSP((TestoSub.Length * 2))

                                For Indice = 0 To TestoSub.Length - 1
                                    DatoByte = (AscW(TestoSub(Indice)) And &HFF00) / &H100
                                    ListaParametriSP(Indice * 2) = DatoByte
                                    DatoByte = (AscW(TestoSub(Indice)) And &HFF)
                                    ListaParametriSP(Indice * 2 + 1) = DatoByte
                                Next

                                Exit Select

                            Case Else
                                MsgBox(My.Resources.Un_elemento_della_pagina_è_di_tipo_sconosciuto, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                ' Skips the create call for this element only. The user sees a
                                ' message, but Ritorno stays True.
                                TrovatoErrore = True
                                Exit Select
                        End Select

                        If TrovatoErrore = False Then

                            ' Sends geometry, resize flags, payload, font settings, colors
                            ' converted with ToArgb to integers, alignments, format string, row
                            ' count and border. Every case above except Case Else assigns
                            ' ListaParametriSP, so the payload always belongs to the current
                            ' element.
                            SP.SPModuloStampaPaginaCreaElemento(NomeServer_internal, NomeDataBase_internal, False, SIDOrganizzazione_internal, SIDModuloStampa_internal, SIDPagina_internal, OggettoCorrente.CodiceElemento, OggettoCorrente.Top, OggettoCorrente.Left, OggettoCorrente.Width, OggettoCorrente.Height,
                                                                OggettoCorrente.ResizableNS, OggettoCorrente.ResizableWE, ListaParametriSP, OggettoCorrente.FontName, OggettoCorrente.FontSize, OggettoCorrente.FontForeColor.ToARGB, OggettoCorrente.FontForeColorTransparent, OggettoCorrente.FontBackColor.ToARGB, OggettoCorrente.FontBackColorTransparent,
                                                                OggettoCorrente.FontBold, OggettoCorrente.FontItalic, OggettoCorrente.FontUnderline, OggettoCorrente.FontHorizontalAlignment, OggettoCorrente.FontVerticalAlignment, OggettoCorrente.FontFormatString,
                                                                OggettoCorrente.RigheElemento, OggettoCorrente.Border)

                            ' A failure marks the whole save as failed and reports it, then
                            ' continues with the next control.
                            VerificaConnessioneDatiCorretta = SP.ErroreProcedura
                            If VerificaConnessioneDatiCorretta Then
                                Ritorno = False
                                MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            End If

                        End If
                    End If
                End If

            Next
            ' The bar is hidden only after the loop. On the delete-failure branch below it is left
            ' as it is.
            Me.ProgressBarCaricamentoESalvataggioDati_internal.Visible = False
        Else
            Ritorno = False
            MsgBox(MessaggiUscita, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

        If Ritorno Then
            ' The page stays marked as modified unless the delete and every create succeeded.
            SwPaginaModificata_internal = False
        End If

        Return Ritorno
    End Function


    ''' <summary>
    ''' F1 on the control opens a help topic chosen by TipoModulo_internal. Module types other than
    ''' the two listed open nothing.
    ''' </summary>
    Private Sub AnteprimaDiStampa_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles Me.HelpRequested
        Dim H30 As LanleRix.StoredProcedures.Help35 = New LanleRix.StoredProcedures.Help35
        Dim ML As ModuliComuni.ModuliComuni = New ModuliComuni.ModuliComuni(30)
        Select Case Me.TipoModulo_internal
            Case TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE
                ML.ShowHelp(Me, H30.HelpFile, HelpNavigator.Topic, H30.TPStrumentiModuliDiStampaTicket)
            Case TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE
                ML.ShowHelp(Me, H30.HelpFile, HelpNavigator.Topic, H30.TPStrumentiModuliDiStampaOggettiHardware)
        End Select
    End Sub

    ''' <summary>
    ''' After an element is selected, the getter returns that element's font, not the value stored
    ''' earlier with no selection. The stored field keeps its value until it is set again while
    ''' nothing is selected.
    ''' </summary>
    Public Property NomeFontCorrente() As String
        'Proprieta' utilizzata per pilotare i parametri dell' elemento grafico corrente
        'da programma; e' possibile leggere, impostare e cambiare qualsiasi parametro
        'del font

        Get
            If Not Me.OggettoSelezionato Is Nothing Then
                Return Me.OggettoSelezionato.FontName

            Else
                Return Me.ParametroNomeFontCorrente_internal

            End If
        End Get
        Set(ByVal Valore As String)
            If Not Me.OggettoSelezionato Is Nothing Then
                Me.OggettoSelezionato.FontName = Valore

            Else
                Me.ParametroNomeFontCorrente_internal = Valore

            End If
        End Set

    End Property

    ''' <summary>
    ''' Same routing as NomeFontCorrente. The value is an Integer and is passed to the element's
    ''' FontSize unchanged.
    ''' </summary>
    Public Property DimensioneFontCorrente() As Integer
        'Proprieta' utilizzata per pilotare i parametri dell' elemento grafico corrente
        'da programma; e' possibile leggere, impostare e cambiare qualsiasi parametro
        'del font

        Get
            If Not Me.OggettoSelezionato Is Nothing Then
                Return Me.OggettoSelezionato.FontSize

            Else
                Return Me.ParametroDimensioneFontCorrente_internal

            End If
        End Get
        Set(ByVal Valore As Integer)
            If Not Me.OggettoSelezionato Is Nothing Then
                Me.OggettoSelezionato.FontSize = Valore

            Else
                Me.ParametroDimensioneFontCorrente_internal = Valore
            End If
        End Set
    End Property

    Public Property FontBoldCorrente() As Boolean
        'Proprieta' utilizzata per pilotare i parametri dell' elemento grafico corrente
        'da programma; e' possibile leggere, impostare e cambiare qualsiasi parametro
        'del font

        Get
            If Not Me.OggettoSelezionato Is Nothing Then
                Return Me.OggettoSelezionato.FontBold

            Else
                Return Me.ParametroFontBoldCorrente_internal

            End If
        End Get
        Set(ByVal Valore As Boolean)
            If Not Me.OggettoSelezionato Is Nothing Then
                Me.OggettoSelezionato.FontBold = Valore

            Else
                Me.ParametroFontBoldCorrente_internal = Valore

            End If
        End Set

    End Property

    Public Property FontItalicCorrente() As Boolean
        'Proprieta' utilizzata per pilotare i parametri dell' elemento grafico corrente
        'da programma; e' possibile leggere, impostare e cambiare qualsiasi parametro
        'del font

        Get
            If Not Me.OggettoSelezionato Is Nothing Then
                Return Me.OggettoSelezionato.FontItalic

            Else
                Return Me.ParametroFontItalicCorrente_internal

            End If
        End Get
        Set(ByVal Valore As Boolean)
            If Not Me.OggettoSelezionato Is Nothing Then
                Me.OggettoSelezionato.FontItalic = Valore

            Else
                Me.ParametroFontItalicCorrente_internal = Valore

            End If
        End Set

    End Property

    Public Property FontUnderlineCorrente() As Boolean
        'Proprieta' utilizzata per pilotare i parametri dell' elemento grafico corrente
        'da programma; e' possibile leggere, impostare e cambiare qualsiasi parametro
        'del font

        Get
            If Not Me.OggettoSelezionato Is Nothing Then
                Return Me.OggettoSelezionato.FontUnderline

            Else
                Return Me.ParametroFontUnderlineCorrente_internal

            End If
        End Get
        Set(ByVal Valore As Boolean)
            If Not Me.OggettoSelezionato Is Nothing Then
                Me.OggettoSelezionato.FontUnderline = Valore

            Else
                Me.ParametroFontUnderlineCorrente_internal = Valore

            End If
        End Set

    End Property

    ''' <summary>
    ''' Despite the Font prefix, this routes to the element's Border flag, which the save sends as
    ''' the last create parameter.
    ''' </summary>
    Public Property FontBorderCorrente() As Boolean
        'Proprieta' utilizzata per pilotare i parametri dell' elemento grafico corrente
        'da programma; e' possibile leggere, impostare e cambiare qualsiasi parametro
        'del font

        Get
            If Not Me.OggettoSelezionato Is Nothing Then
                Return Me.OggettoSelezionato.Border

            Else
                Return Me.ParametroFontBorderCorrente_internal

            End If
        End Get
        Set(ByVal Valore As Boolean)
            If Not Me.OggettoSelezionato Is Nothing Then
                Me.OggettoSelezionato.Border = Valore

            Else
                Me.ParametroFontBorderCorrente_internal = Valore

            End If
        End Set

    End Property

    ''' <summary>
    ''' Enumeration value handed to the element as is. The save sends FontHorizontalAlignment to the
    ''' database with the other font settings.
    ''' </summary>
    Public Property AllineamentoTestoOrizzontale() As TipoAllineamentoOrizzontale
        'Proprieta' utilizzata per pilotare i parametri dell' elemento grafico corrente
        'da programma; e' possibile leggere, impostare e cambiare qualsiasi parametro
        'del font

        Get
            If Not Me.OggettoSelezionato Is Nothing Then
                Return Me.OggettoSelezionato.FontHorizontalAlignment

            Else
                Return Me.ParametroAllineamentoTestoOrizzontale_internal

            End If
        End Get
        Set(ByVal Valore As TipoAllineamentoOrizzontale)
            If Not Me.OggettoSelezionato Is Nothing Then
                Me.OggettoSelezionato.FontHorizontalAlignment = Valore

            Else
                Me.ParametroAllineamentoTestoOrizzontale_internal = Valore

            End If
        End Set

    End Property

    Public Property AllineamentoTestoVerticale() As TipoAllineamentoVerticale
        'Proprieta' utilizzata per pilotare i parametri dell' elemento grafico corrente
        'da programma; e' possibile leggere, impostare e cambiare qualsiasi parametro
        'del font

        Get
            If Not Me.OggettoSelezionato Is Nothing Then
                Return Me.OggettoSelezionato.FontVerticalAlignment

            Else
                Return Me.ParametroAllineamentoTestoVerticale_internal

            End If
        End Get
        Set(ByVal Valore As TipoAllineamentoVerticale)
            If Not Me.OggettoSelezionato Is Nothing Then
                Me.OggettoSelezionato.FontVerticalAlignment = Valore

            Else
                Me.ParametroAllineamentoTestoVerticale_internal = Valore

            End If
        End Set

    End Property

    ''' <summary>
    ''' Color objects are kept whole here; they become ARGB integers only when the page is saved.
    ''' </summary>
    Public Property ColoreTestoCorrente() As System.Drawing.Color
        'Proprieta' utilizzata per pilotare i parametri dell' elemento grafico corrente
        'da programma; e' possibile leggere, impostare e cambiare qualsiasi parametro
        'del font

        Get
            If Not Me.OggettoSelezionato Is Nothing Then
                Return Me.OggettoSelezionato.FontForeColor

            Else
                Return Me.ParametroForegroundColorCorrente_internal

            End If
        End Get
        Set(ByVal Valore As System.Drawing.Color)
            If Not Me.OggettoSelezionato Is Nothing Then
                Me.OggettoSelezionato.FontForeColor = Valore

            Else
                Me.ParametroForegroundColorCorrente_internal = Valore

            End If
        End Set

    End Property

    ''' <summary>
    ''' The element's value is FontBackColor, while the fallback field is named for the background
    ''' color.
    ''' </summary>
    Public Property ColoreSfondoCorrente() As System.Drawing.Color
        'Proprieta' utilizzata per pilotare i parametri dell' elemento grafico corrente
        'da programma; e' possibile leggere, impostare e cambiare qualsiasi parametro
        'del font

        Get
            If Not Me.OggettoSelezionato Is Nothing Then
                ' This property reads and writes FontBackColor of the selected element.
                Return Me.OggettoSelezionato.FontBackColor

            Else
                Return Me.ParametroBackgroundColorCorrente_internal

            End If
        End Get
        Set(ByVal Valore As System.Drawing.Color)
            If Not Me.OggettoSelezionato Is Nothing Then
                Me.OggettoSelezionato.FontBackColor = Valore

            Else
                Me.ParametroBackgroundColorCorrente_internal = Valore

            End If
        End Set

    End Property

    ''' <summary>
    ''' Places the vertical bar on the right edge, the horizontal bar along the bottom, and
    ''' ButtonTappo in the corner between them. Every computed size or position below 1 is clamped
    ''' to 1 so a tiny control never gets zero or negative values. With Width 300 and VS.Width 17,
    ''' VS.Left and ButtonTappo.Left become 283.
    ''' </summary>
    Private Sub AnteprimaDiStampa_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Dim MyDimensioneMobile As Integer
        Me.VS.Top = 0
        Me.HS.Left = 0

        MyDimensioneMobile = Me.Width - Me.VS.Width
        If MyDimensioneMobile > 0 Then
            Me.VS.Left = MyDimensioneMobile
            Me.ButtonTappo.Left = MyDimensioneMobile
        Else
            Me.VS.Left = 1
            Me.ButtonTappo.Left = 1
        End If

        ' Leaves ButtonTappo's height free below the vertical bar.
        MyDimensioneMobile = Me.Height - Me.ButtonTappo.Height
        If MyDimensioneMobile > 0 Then
            Me.VS.Height = MyDimensioneMobile
        Else
            Me.VS.Height = 1
        End If

        MyDimensioneMobile = Me.Height - Me.HS.Height
        If MyDimensioneMobile > 0 Then
            Me.HS.Top = MyDimensioneMobile
            Me.ButtonTappo.Top = MyDimensioneMobile
        Else
            Me.HS.Top = 1
            Me.ButtonTappo.Top = 1
        End If

        ' Stops the horizontal bar before ButtonTappo so the corner stays clear.
        MyDimensioneMobile = Me.Width - Me.ButtonTappo.Width
        If MyDimensioneMobile > 0 Then
            Me.HS.Width = MyDimensioneMobile
        Else
            Me.HS.Width = 1
        End If

        ' Scroll ranges depend on the new bar lengths, so they are recomputed after the layout.
        CalcolaValoriScrollBars()

    End Sub


    ''' <summary>
    ''' Each bar's range is the page size plus a margin on both sides minus the bar's own length.
    ''' Step sizes are half and a tenth of that range, taken before the maximum is enlarged by half.
    ''' Example: panel height 1100, MargineTop 20, VS.Height 400 gives 740, so LargeChange 370,
    ''' SmallChange 74 and Maximum 1110.
    ''' </summary>
    Public Sub CalcolaValoriScrollBars()

        VS.Maximum = Me.PanelPagina.Height + MargineTop_internal * 2 - VS.Height
        HS.Maximum = Me.PanelPagina.Width + MargineLeft_internal * 2 - HS.Width

        ' Math.Abs keeps the steps positive when the page is smaller than the view and the
        ' difference goes negative. The Double results are converted to Integer on assignment.
        VS.LargeChange = Math.Abs(VS.Maximum) / 2
        VS.SmallChange = Math.Abs(VS.Maximum) / 10
        VS.Maximum = VS.Maximum * 1.5

        HS.LargeChange = Math.Abs(HS.Maximum) / 2
        HS.SmallChange = Math.Abs(HS.Maximum) / 10
        HS.Maximum = HS.Maximum * 1.5

    End Sub

    ''' <summary>
    ''' Scroll value 0 puts the panel at MargineTop_internal. With margin 20 and value 200 its Top
    ''' becomes -180. The background picture box follows at a fixed MargineSfondo_internal offset.
    ''' </summary>
    Private Sub VS_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles VS.Scroll
        Me.PanelPagina.Top = 0 - VS.Value + MargineTop_internal
        Me.PictureBoxSfondo.Top = Me.PanelPagina.Top + MargineSfondo_internal
    End Sub

    ''' <summary>
    ''' Horizontal counterpart of VS_Scroll, using MargineLeft_internal and keeping PictureBoxSfondo
    ''' at the same offset from the panel.
    ''' </summary>
    Private Sub HS_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles HS.Scroll
        Me.PanelPagina.Left = 0 - HS.Value + MargineLeft_internal
        Me.PictureBoxSfondo.Left = Me.PanelPagina.Left + MargineSfondo_internal
    End Sub

    ''' <summary>
    ''' While a drag is active, converts the mouse position into panel coordinates and keeps at
    ''' least one grid cell of the element inside the page. It optionally snaps to the grid and then
    ''' moves the element to the result. The sender and OggettoSelezionato members are accessed
    ''' late-bound, so a selected element must exist during the drag.
    ''' </summary>
    Private Sub OggettoGrafico_MouseMove(ByRef sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim RettangoloX As Integer
        Dim RettangoloY As Integer

        System.Windows.Forms.Application.DoEvents()
        If SwTrascinamentoOggettoInCorso_internal Then
            SwPaginaModificata_internal = True
            NascondiRettangolo()
            ' e.X is relative to the dragged element, so adding its Left and subtracting the grab
            ' offset gives where its left edge should go in the panel.
            RettangoloX = e.X + sender.left - PictureBoxOffsetX_internal
            RettangoloY = e.Y + sender.top - PictureBoxOffsetY_internal

            ' The lowest Y leaves one grid row visible. An element 50 high with a grid of 10 can
            ' go up to Y = -40.
            If RettangoloY < -OggettoSelezionato.height + AltezzaGriglia_internal Then
                RettangoloY = -OggettoSelezionato.height + AltezzaGriglia_internal
            End If
            If RettangoloY > PanelPagina.Height - AltezzaGriglia_internal Then RettangoloY = PanelPagina.Height - AltezzaGriglia_internal

            If RettangoloX < -OggettoSelezionato.width + LarghezzaGriglia_internal Then
                RettangoloX = -OggettoSelezionato.width + LarghezzaGriglia_internal
            End If
            If RettangoloX > PanelPagina.Width - LarghezzaGriglia_internal Then RettangoloX = PanelPagina.Width - LarghezzaGriglia_internal

            If SwAllineaGriglia_internal Then
                ' Int rounds toward negative infinity, so negative positions snap further out: -45
                ' with a grid of 10 becomes -50.
                RettangoloX = Int(RettangoloX / LarghezzaGriglia_internal) * LarghezzaGriglia_internal
                RettangoloY = Int(RettangoloY / AltezzaGriglia_internal) * AltezzaGriglia_internal
            End If

            RettangoloSottileCorrente_internal.X = RettangoloX
            RettangoloSottileCorrente_internal.Y = RettangoloY

            ' Receives the clamped and, if enabled, snapped coordinates just stored in
            ' RettangoloSottileCorrente_internal.
            SpostaOggetto(RettangoloSottileCorrente_internal.X, RettangoloSottileCorrente_internal.Y)

        End If

    End Sub

End Class
