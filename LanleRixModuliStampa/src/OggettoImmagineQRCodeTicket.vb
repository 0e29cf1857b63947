' Defines a QR code image element for ticket print modules. At design time RigeneraQRCode draws a
' sample code from the stored root site, using a size level kept as text in the font format
' string, and it runs again whenever SitoRadice or FontFormatString is set. When real data
' arrives, GeneraValoreAutomatico builds the actual URL from an OggettoQRCodeChiamata's site root
' and call fields and replaces the picture. StampaOggetto applies the sheet rotation, scales
' position and size, and draws the picture or the non-compatible placeholder plus an optional
' border, then resets the transform. Both generation paths clamp the size level to 1 through 5.
Imports System.Drawing.Printing
Imports LanleRix.StoredProcedures
Imports QRCoder

Public Class OggettoImmagineQRCodeTicket

    'IMPOSTAZIONI SPECIFICHE PER L'OGGETTO
    Private NOME_ELEMENTO As String = "[" & PREFISSO_ST & ": " & My.Resources.QRCode.ToUpper & "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.IMMAGINE
    ''' <summary>
    ''' Unlike the icon element, the element type comes from a named enum member.
    ''' </summary>
    Private TIPO_ELEMENTO As TipoElementoModuloStampa = TipoElementoModuloStampa.CODICE_QR_CODE
    Private CONTROLLO_AUTOMATICO As Boolean = True
    Private HAS_FORMAT As Boolean = False
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_TICKET

    ''' <summary>
    ''' The resize settings match the icon element: neither direction is resizable by default, and
    ''' both are locked.
    ''' </summary>
    Private RESIZABLE_NS_DEFAULT As Boolean = False
    Private RESIZABLE_NS_LOCK As Boolean = True
    Private RESIZABLE_WE_DEFAULT As Boolean = False
    Private RESIZABLE_WE_LOCK As Boolean = True

    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent

    End Sub

    Public Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As Version, _
                                            ByVal ModuloCorrente As TipoModulo, _
                                            ByVal FontFormatString As String)

        ' Runs once per instance. FontStringaFormato_internal must be stored before
        ' RigeneraQRCode, because that method reads it and clamps it as the QR size level.
        If Not SwControlloInizializzato_internal Then
            SwControlloInizializzato_internal = True
            Me.VersioneDatabase_internal = VersioneDatabase
            Me.FontStringaFormato_internal = FontFormatString
            Me.TipoModuloCorrente_internal = ModuloCorrente

            Me.NomeElemento_internal = NOME_ELEMENTO
            Me.TipoElementoVirtuale_internal = TIPO_ELEMENTO_VIRTUALE
            Me.TipoElemento_internal = TIPO_ELEMENTO
            Me.ElementoPerModulo_internal = TIPO_ELEMENTO_PER_MODULO
            Me.ControlloAutomatico_internal = CONTROLLO_AUTOMATICO
            Me.FontHasFormat_internal = HAS_FORMAT

            Me.SwResizableNS_internal = RESIZABLE_NS_DEFAULT
            Me.SwResizableNSDefault_internal = RESIZABLE_NS_DEFAULT
            Me.SwResizableNSLock_internal = RESIZABLE_NS_LOCK
            Me.SwResizableWE_internal = RESIZABLE_WE_DEFAULT
            Me.SwResizableWEDefault_internal = RESIZABLE_WE_DEFAULT
            Me.SwResizableWELock_internal = RESIZABLE_WE_LOCK

            ' RigeneraQRCode reads SitoRadice_internal, which this method does not set, so the
            ' sample uses whatever root site the base holds at this point.
            RigeneraQRCode()

            'Carica l'immagine di default
            ValorizzaImmagine(CompatibilitàConModulo)

        End If

    End Sub

    Public Overrides ReadOnly Property CompatibilitàConModulo() As TipoCompatibilitàElementoConModuloDiStampa
        Get
            Dim risposta As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE

            ' Only these four ticket module kinds give ELEMENTO_COMPATIBILE; every other module
            ' falls through to the non-compatible default.
            If Me.TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_GENERICO _
            Or Me.TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE _
            Or Me.TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE _
            Or Me.TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Then

                risposta = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE

            End If

            Return risposta
        End Get
    End Property

    'Uso: da Documento.DataGrid() in modo da visualizzare nel massimo dettaglio senza problemi di colonne
    Private ArrayImmagine(1) As Byte
    ''' <summary>
    ''' Each read returns the same two-element array with only index 0 reset to zero.
    ''' </summary>
    Public Overrides ReadOnly Property ImmagineByte() As Byte()
        Get
            ArrayImmagine(0) = 0
            Return ArrayImmagine
        End Get
    End Property

    Public Overrides Sub MostraProprietà()

        Dim Finestra As New OggettoImmagineQRCodeTicketProprietà

        ' Unlike the icon element, the dialog is called with the element alone, without the extra
        ' flags.
        Finestra.ShowDialogConDati(Me)
        Finestra.Dispose()

    End Sub

    ''' <summary>
    ''' The element's text is just the root site, not the full URL encoded in the image.
    ''' </summary>
    Public Overrides Function Testo() As String

        Return SitoRadice_internal

    End Function

    Public Overrides Property SitoRadice() As String
        Get
            Return SitoRadice_internal
        End Get
        Set(ByVal Value As String)
            ' Setting the root site redraws the sample code at once; the getter has no side
            ' effects.
            SitoRadice_internal = Value
            RigeneraQRCode()
        End Set
    End Property

    '---fornisce la stringa che indica la formattazione delle date e dei valori numerici
    Public Overrides Property FontFormatString() As String
        Get
            Return FontStringaFormato_internal
        End Get
        Set(ByVal Value As String)
            ' Here the format string holds the QR size level. Storing it triggers a redraw that
            ' can rewrite it, so reading it back may differ from what was set: "9" reads back as
            ' "5".
            FontStringaFormato_internal = Value
            RigeneraQRCode()
        End Set
    End Property

    Public Sub RigeneraQRCode()

        ' Val reads only a leading number, so empty or non-numeric text gives 0 and becomes "1". A
        ' value such as "2.7" is in range and stays as it is; CInt later rounds it to 3.
        If Val(FontStringaFormato_internal) < 1 Then FontStringaFormato_internal = CStr(1)
        If Val(FontStringaFormato_internal) > 5 Then FontStringaFormato_internal = CStr(5)

        Try
            Dim qrGenerator As New QRCodeGenerator
            ' The sample joins the stored root site with fixed query values at error correction
            ' level H. The code from GeneraValoreAutomatico uses level M and adds a T parameter,
            ' so the preview's module count can differ from the printed code's.
            Dim qrCodeData As QRCodeData = qrGenerator.CreateQrCode(SitoRadice_internal & "/qr.aspx?o=00000000-0000-0000-0000-000000000000&y=2020&n=12345", QRCodeGenerator.ECCLevel.H)
            Dim qrCode As New QRCode(qrCodeData)
            ' GetGraphic takes pixels per module, so a level of 3 draws each QR module as a 3x3
            ' pixel block.
            PictureBox.Image = qrCode.GetGraphic(CInt(Val(FontFormatString)))
        Catch ex As Exception
            ' Any generation error is caught and the previous picture stays in place; the border
            ' and sizing steps below still run.
            Dim msg As String = ex.Message

        End Try


        If Border Then
            PictureBox.BorderStyle = BorderStyle.FixedSingle
        Else
            PictureBox.BorderStyle = BorderStyle.None
        End If

        ' The size is recomputed only after the new picture and border style are in place.
        ImpostaDimensioniOriginali()

    End Sub

    ''' <summary>
    ''' Oggetto must be an OggettoQRCodeChiamata. Another type makes DirectCast throw here, before
    ''' the Try block, so that exception reaches the caller.
    ''' </summary>
    Public Overrides Function GeneraValoreAutomatico(ByRef Oggetto As Object) As Boolean

        Dim TestoQRCode As String
        ' A single trailing slash is dropped so the path joins cleanly: "root/" becomes "root",
        ' and then "/qr.aspx?o=..." is appended.
        If Strings.Right(DirectCast(Oggetto, OggettoQRCodeChiamata).RadiceSitoWeb, 1) = "/" Then
            TestoQRCode = Strings.Left(DirectCast(Oggetto, OggettoQRCodeChiamata).RadiceSitoWeb, Len(DirectCast(Oggetto, OggettoQRCodeChiamata).RadiceSitoWeb) - 1)
        Else
            TestoQRCode = DirectCast(Oggetto, OggettoQRCodeChiamata).RadiceSitoWeb
        End If

        ' The query is built from SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento and
        ' NumeroChiamata, as the parameters o, T, y and n in that order.
        TestoQRCode &= "/qr.aspx?o=" & CType(Oggetto, OggettoQRCodeChiamata).OggettoChiamata.SIDOrganizzazione.ToString
        TestoQRCode &= "&T=" & CType(Oggetto, OggettoQRCodeChiamata).OggettoChiamata.SIDTipoChiamata.ToString
        TestoQRCode &= "&y=" & CType(Oggetto, OggettoQRCodeChiamata).OggettoChiamata.AnnoRiferimento
        TestoQRCode &= "&n=" & CType(Oggetto, OggettoQRCodeChiamata).OggettoChiamata.NumeroChiamata

        Dim Dimensioni As Integer
        ' The size is clamped: 0 becomes 1, 8 becomes 5, and 3 stays 3. Unlike RigeneraQRCode,
        ' this does not write the value back to the format string.
        If DirectCast(Oggetto, OggettoQRCodeChiamata).Dimensioni < 1 Then
            Dimensioni = 1
        ElseIf DirectCast(Oggetto, OggettoQRCodeChiamata).Dimensioni > 5 Then
            Dimensioni = 5
        Else
            Dimensioni = DirectCast(Oggetto, OggettoQRCodeChiamata).Dimensioni
        End If

        ' If generation fails, the previous picture is kept and the method still returns True.
        Try
            Dim qrGenerator As New QRCodeGenerator
            Dim qrCodeData As QRCodeData = qrGenerator.CreateQrCode(TestoQRCode, QRCodeGenerator.ECCLevel.M)
            Dim qrCode As New QRCode(qrCodeData)
            ' The old picture is held until the new one is assigned and only then disposed, so the
            ' box is not left pointing at a disposed image.
            Dim VecchiaImmagine As Image = PictureBox.Image
            PictureBox.Image = qrCode.GetGraphic(Dimensioni)
            If VecchiaImmagine IsNot Nothing Then VecchiaImmagine.Dispose()
            qrCode.Dispose()
            qrCodeData.Dispose()
            qrGenerator.Dispose()
        Catch ex As Exception

        End Try

        If Border Then
            PictureBox.BorderStyle = BorderStyle.FixedSingle
        Else
            PictureBox.BorderStyle = BorderStyle.None
        End If

        ImpostaDimensioniOriginali()

        Return True

    End Function

    ''' <summary>
    ''' Draws the element on the print page in the rotated coordinate space of the current sheet and
    ''' resets the Graphics transform at the end.
    ''' </summary>
    Public Overrides Sub StampaOggetto(ByRef e As PrintPageEventArgs)

        Dim CoordinateGrafiche As RectangleF
        Dim CoordinateDisegno As New Rectangle

        Dim DimensioniFoglioStampa As New SizeF(DocumentoCorrenteWidth_global, DocumentoCorrenteHeight_global)

        Dim PenDisegno As New Pen(Color.Black)

        '---gestisce la rotazione dei fogli se necessaria
        Select Case DocumentoCorrenteRotazione_global
            Case GradiDiRotazione.G_0
                e.Graphics.TranslateTransform(0, 0)
                e.Graphics.RotateTransform(0)
            ' Because the rotation is prepended, points are rotated first and then shifted. Moving
            ' the origin right by the sheet width (the height when landscape) brings the rotated
            ' coordinates back into the page.
            Case GradiDiRotazione.G_90
                If DocumentoCorrenteLandscape_global Then
                    e.Graphics.TranslateTransform(DimensioniFoglioStampa.Height, 0)
                Else
                    e.Graphics.TranslateTransform(DimensioniFoglioStampa.Width, 0)
                End If
                e.Graphics.RotateTransform(90)
            ' For 180 degrees the origin moves to the opposite corner. Width and height are
            ' swapped for landscape sheets, as in the other cases.
            Case GradiDiRotazione.G_180
                If DocumentoCorrenteLandscape_global Then
                    e.Graphics.TranslateTransform(DimensioniFoglioStampa.Height, DimensioniFoglioStampa.Width)
                Else
                    e.Graphics.TranslateTransform(DimensioniFoglioStampa.Width, DimensioniFoglioStampa.Height)
                End If
                e.Graphics.RotateTransform(180)
            Case GradiDiRotazione.G_270
                If DocumentoCorrenteLandscape_global Then
                    e.Graphics.TranslateTransform(0, DimensioniFoglioStampa.Width)
                Else
                    e.Graphics.TranslateTransform(0, DimensioniFoglioStampa.Height)
                End If
                e.Graphics.RotateTransform(270)
        End Select


        ' Size level 1 is a special case: the control size is recomputed and printed unscaled,
        ' while other levels scale width and height by the displacement coefficients. Position is
        ' scaled in both cases. For example, Width 100 with a coefficient of 1.5 prints 100 wide
        ' at level 1 and 150 wide at level 3.
        If Val(FontStringaFormato_internal) = 1 Then
            '---riposiziona il QRCode automaticamente
            ImpostaDimensioniOriginali()

            '---carica la posizione per la stampa
            CoordinateGrafiche.X = Me.Left * CoefficienteDisplacement_X_global
            CoordinateGrafiche.Y = Me.Top * CoefficienteDisplacement_Y_global
            CoordinateGrafiche.Width = Me.Width
            CoordinateGrafiche.Height = Me.Height
        Else
            '---carica la posizione per la stampa
            CoordinateGrafiche.X = Me.Left * CoefficienteDisplacement_X_global
            CoordinateGrafiche.Y = Me.Top * CoefficienteDisplacement_Y_global
            CoordinateGrafiche.Width = Me.Width * CoefficienteDisplacement_X_global
            CoordinateGrafiche.Height = Me.Height * CoefficienteDisplacement_Y_global
        End If

        ' The border rectangle takes rounded integer copies of the image rectangle, so an X of
        ' 10.6 becomes 11.
        CoordinateDisegno.X = CoordinateGrafiche.X
        CoordinateDisegno.Y = CoordinateGrafiche.Y
        CoordinateDisegno.Width = CoordinateGrafiche.Width
        CoordinateDisegno.Height = CoordinateGrafiche.Height

        '---stampa l'oggetto grafico
        If SwControlloInizializzato_internal Then
            If Me.CompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE Then
                e.Graphics.DrawImage(PictureBox.Image, CoordinateGrafiche)
            Else
                e.Graphics.DrawImage(PictureBoxNonCompatibile.Image, CoordinateGrafiche)
            End If
        End If

        '---stampa il rettangolo attorno all'oggetto
        If SwBorder_internal Then
            e.Graphics.DrawRectangle(PenDisegno, CoordinateDisegno)
        End If
        ' The pen is disposed whether or not the border was drawn.
        PenDisegno.Dispose()

        ' Resetting the transform keeps this rotation from carrying over to later drawing on the
        ' same Graphics.
        e.Graphics.ResetTransform()

    End Sub

End Class
