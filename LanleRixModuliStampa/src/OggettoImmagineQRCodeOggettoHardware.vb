' Builds a QR code image for print forms of the hardware-object module types, and draws it on the
' printed page. InizializzaOggetto runs once: it copies the element's fixed identity and locked
' resize flags into base state, then calls RigeneraQRCode and ValorizzaImmagine. RigeneraQRCode
' draws a preview from SitoRadice_internal and the size held in FontStringaFormato_internal, and
' setting SitoRadice or FontFormatString redraws it. GeneraValoreAutomatico swaps in a code that
' encodes a supplied object's organisation and hardware identifiers. StampaOggetto then draws
' whichever image is current, using the document's rotation and scaling.
Option Explicit On
Option Strict On

Imports QRCoder

Partial Public Class OggettoImmagineQRCodeOggettoHardware


    ''' <summary>
    ''' The bracketed label joins the prefix and the upper-cased localized resource text, and is
    ''' copied into NomeElemento_internal only by InizializzaOggetto.
    ''' </summary>
    Private NOME_ELEMENTO As String = "[" + FunzioniDiStampa.PREFISSO_HO + ": " + My.Resources.QRCode.ToUpper + "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.IMMAGINE
    Private TIPO_ELEMENTO As StoredProcedures.TipoElementoModuloStampa = StoredProcedures.TipoElementoModuloStampa.QRCodeProprietàOggettoHardware
    Private CONTROLLO_AUTOMATICO As Boolean = True
    Private HAS_FORMAT As Boolean = False
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_OGGETTO_HARDWARE
    Private RESIZABLE_NS_DEFAULT As Boolean = False
    ''' <summary>
    ''' Both resize directions start disabled and locked, unlike the text elements, which start
    ''' resizable and unlocked.
    ''' </summary>
    Private RESIZABLE_NS_LOCK As Boolean = True
    Private RESIZABLE_WE_DEFAULT As Boolean = False
    Private RESIZABLE_WE_LOCK As Boolean = True


    '-------------------------------------------------------------------------------
    'Metodi
    '-------------------------------------------------------------------------------
    Public Sub New()

        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.

    End Sub

    Public Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As Version, ByVal ModuloCorrente As TipoModulo, ByVal FontFormatString As String)

        ' The guard makes initialization happen once, so a later call with another version, module
        ' type or format string changes nothing.
        If Not SwControlloInizializzato_internal Then
            SwControlloInizializzato_internal = True

            VersioneDatabase_internal = VersioneDatabase
            FontStringaFormato_internal = FontFormatString
            TipoModuloCorrente_internal = ModuloCorrente

            NomeElemento_internal = NOME_ELEMENTO
            TipoElementoVirtuale_internal = TIPO_ELEMENTO_VIRTUALE
            TipoElemento_internal = TIPO_ELEMENTO
            ElementoPerModulo_internal = TIPO_ELEMENTO_PER_MODULO
            ControlloAutomatico_internal = CONTROLLO_AUTOMATICO
            FontHasFormat_internal = HAS_FORMAT

            SwResizableNS_internal = RESIZABLE_NS_DEFAULT
            SwResizableNSDefault_internal = RESIZABLE_NS_DEFAULT
            SwResizableNSLock_internal = RESIZABLE_NS_LOCK

            SwResizableWE_internal = RESIZABLE_WE_DEFAULT
            SwResizableWEDefault_internal = RESIZABLE_WE_DEFAULT
            SwResizableWELock_internal = RESIZABLE_WE_LOCK


            ' The preview must be built after FontStringaFormato_internal is assigned, because
            ' RigeneraQRCode reads and clamps it; ValorizzaImmagine then gets the compatibility
            ' computed from the module type set above.
            RigeneraQRCode()

            ValorizzaImmagine(CompatibilitàConModulo)
        End If

    End Sub

    Public Overrides ReadOnly Property CompatibilitàConModulo() As TipoCompatibilitàElementoConModuloDiStampa
        Get
            ' Only the two hardware-object module types are compatible, and no database-version
            ' check applies here.
            CompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE

            If TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE _
             Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE Then
                CompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
            End If

        End Get
    End Property

    Private ArrayImmagine() As Byte = New Byte(1) {}

    Public Overrides ReadOnly Property ImmagineByte() As Byte()
        Get

            ArrayImmagine(0) = Nothing

            Return ArrayImmagine
        End Get
    End Property

    Public Overrides Sub MostraProprietà()
        Dim TempProprietà As New OggettoImmagineQRCodeOggettoHardwareProprietà

        ' The dialog receives this instance and is disposed once ShowDialogConDati returns.
        TempProprietà.ShowDialogConDati(CType(Me, OggettoImmagineQRCodeOggettoHardware))
        TempProprietà.Dispose()
    End Sub

    ''' <summary>
    ''' This root is used for the preview until SitoRadice is set, and Testo returns it as the
    ''' element's text.
    ''' </summary>
    Private SitoRadice_internal As String = "https://servername/logixweb"

    Public Overrides Function Testo() As String
        Return SitoRadice_internal
    End Function

    Public Overrides Property SitoRadice() As String
        Get
            Return SitoRadice_internal
        End Get
        Set(ByVal Value As String)
            SitoRadice_internal = Value
            ' Assigning a root redraws the preview at once, and a new format string in
            ' FontFormatString does the same.
            RigeneraQRCode()
        End Set
    End Property

    Public Overrides Property FontFormatString() As String
        Get
            Return FontStringaFormato_internal
        End Get
        Set(ByVal Value As String)
            FontStringaFormato_internal = Value
            RigeneraQRCode()
        End Set
    End Property

    Public Sub RigeneraQRCode()
        Dim TempPercorso As String

        ' Val reads only the leading number, so an empty or non-numeric string gives 0 and is
        ' stored back as "1", and "7" becomes "5". "2.5" is kept, and CInt(2.5) later rounds to 2
        ' by banker's rounding, while "3.5" gives 4.
        If Val(FontStringaFormato_internal) < 1 Then
            FontStringaFormato_internal = CStr(1)
        End If

        If Val(FontStringaFormato_internal) > 5 Then
            FontStringaFormato_internal = CStr(5)
        End If

        Try

            ' The preview encodes the root plus the qr.aspx path with fixed o and h values, so its
            ' content does not depend on any hardware object.
            TempPercorso = SitoRadice_internal + "/qr.aspx?o=00000000-0000-0000-0000-000000000000&h=00000000-0000-0000-0000-000000000000"

            Dim qrGenerator As New QRCodeGenerator
            ' ECCLevel.H is QRCoder's highest error-correction level, which gives the largest
            ' symbol for a given text.
            Dim TempQRCodeData As QRCodeData = qrGenerator.CreateQrCode(TempPercorso, QRCodeGenerator.ECCLevel.H)
            Dim TempQRCode As New QRCode(TempQRCodeData)

            ' The argument is pixels per module. For example, a 21-module code with the default
            ' 4-module quiet zone on each side spans 29 modules, which is 87 pixels wide at size
            ' 3.
            PictureBox.Image = TempQRCode.GetGraphic(CInt(Val(FontFormatString)))

        Catch ex As Exception

            ' On any failure the exception is swallowed and the earlier image stays, while the
            ' border and size steps below still run.
            Dim TempMessage As String = ex.Message

        End Try

        If Border Then
            PictureBox.BorderStyle = BorderStyle.FixedSingle
        Else
            PictureBox.BorderStyle = BorderStyle.None
        End If

        ' This runs on both the success and the failure path, after the border style has been
        ' applied.
        ImpostaDimensioniOriginali()
    End Sub

    ''' <summary>
    ''' The object passed in must be an OggettoQRCodeOggettoHardware, otherwise CType throws. The
    ''' result is False when QR generation fails, and True otherwise.
    ''' </summary>
    Public Overrides Function GeneraValoreAutomatico(ByRef Oggetto As Object) As Boolean
        Dim OggettoTemp As OggettoQRCodeOggettoHardware = CType(Oggetto, OggettoQRCodeOggettoHardware)
        Dim TempPercorso As String
        Dim TempGradiente As Integer
        Dim TempQRCodeData As QRCodeData
        Dim TempQRCode As QRCode

        ' A single trailing slash is dropped so that the appended path starts with exactly one; a
        ' root ending in "ab/" becomes "ab".
        If Strings.Right(OggettoTemp.RadiceSitoWeb, 1) = "/" Then
            TempPercorso = Strings.Left(OggettoTemp.RadiceSitoWeb, Len(OggettoTemp.RadiceSitoWeb) - 1)
        Else
            TempPercorso = OggettoTemp.RadiceSitoWeb
        End If

        ' The identifiers are appended through ToString without any escaping.
        TempPercorso = TempPercorso + "/qr.aspx?o=" + OggettoTemp.OggettoHardware.SIDOrganizzazione.ToString
        TempPercorso = TempPercorso + "&h=" + OggettoTemp.OggettoHardware.SIDHardware.ToString


        ' Dimensioni is clamped to 1..5, so 0 gives 1, 8 gives 5 and 3 stays 3. Unlike the
        ' preview, this leaves FontStringaFormato_internal unchanged.
        If OggettoTemp.Dimensioni < 1 Then
            TempGradiente = 1

        ElseIf OggettoTemp.Dimensioni > 5 Then
            TempGradiente = 5

        Else
            TempGradiente = OggettoTemp.Dimensioni

        End If


        Try
            Dim qrGenerator As New QRCodeGenerator
            TempQRCodeData = qrGenerator.CreateQrCode(TempPercorso, QRCodeGenerator.ECCLevel.H)
            TempQRCode = New QRCode(TempQRCodeData)

            ' The old image is disposed only after the new one is assigned, and only on success; a
            ' failure returns False before the border and size steps and keeps the earlier image.
            Dim TempImmaginePrecedente As Image = PictureBox.Image
            ' The colours are given explicitly, and quiet zones are drawn around the code.
            PictureBox.Image = TempQRCode.GetGraphic(TempGradiente, "black", "white", True)
            If TempImmaginePrecedente IsNot Nothing Then
                TempImmaginePrecedente.Dispose()
            End If

        Catch ex As Exception

            Return False

        End Try

        If Border Then
            PictureBox.BorderStyle = BorderStyle.FixedSingle
        Else
            PictureBox.BorderStyle = BorderStyle.None
        End If


        ImpostaDimensioniOriginali()


        Return True

    End Function

    Public Overrides Sub StampaOggetto(ByRef e As System.Drawing.Printing.PrintPageEventArgs)
        ' The page size comes from the global document width and height, and the Size converts
        ' implicitly to SizeF.
        Dim TempDimensioni As SizeF = New Size(DocumentoCorrenteWidth_global, DocumentoCorrenteHeight_global)
        Dim TempRectangleFloat As RectangleF
        Dim TempRectangle As Rectangle
        Dim TempPen As New Pen(Color.Black)

        ' Each case moves the origin to the corner that the rotation swings into view, and
        ' landscape swaps width and height. For G_90 on a portrait page 800 wide, the origin moves
        ' to (800, 0) before rotating 90 degrees.
        Select Case DocumentoCorrenteRotazione_global
            Case GradiDiRotazione.G_0
                e.Graphics.TranslateTransform(0, 0)
                e.Graphics.RotateTransform(0)

            Case GradiDiRotazione.G_90
                If DocumentoCorrenteLandscape_global = True Then
                    e.Graphics.TranslateTransform(CSng(TempDimensioni.Height), 0)
                Else
                    e.Graphics.TranslateTransform(CSng(TempDimensioni.Width), 0)
                End If
                e.Graphics.RotateTransform(90)

            Case GradiDiRotazione.G_180
                If DocumentoCorrenteLandscape_global = True Then
                    e.Graphics.TranslateTransform(CSng(TempDimensioni.Height), CSng(TempDimensioni.Width))
                Else
                    e.Graphics.TranslateTransform(CSng(TempDimensioni.Width), CSng(TempDimensioni.Height))
                End If

                e.Graphics.RotateTransform(180)

            Case GradiDiRotazione.G_270
                If DocumentoCorrenteLandscape_global Then
                    e.Graphics.TranslateTransform(0, CSng(TempDimensioni.Width))
                Else
                    e.Graphics.TranslateTransform(0, CSng(TempDimensioni.Height))
                End If

                e.Graphics.RotateTransform(270)

        End Select

        ' At format 1 the size is refreshed and width and height stay unscaled, while the position
        ' is always scaled. With Left 100 and coefficient 1.5, X becomes 150; at format 2 a Width
        ' of 60 becomes 90.
        If Val(FontStringaFormato_internal) = 1 Then
            ImpostaDimensioniOriginali()

            TempRectangleFloat.X = CSng(Me.Left * CoefficienteDisplacement_X_global)
            TempRectangleFloat.Y = CSng(Me.Top * CoefficienteDisplacement_Y_global)
            TempRectangleFloat.Width = CSng(Me.Width)
            TempRectangleFloat.Height = CSng(Me.Height)
        Else
            TempRectangleFloat.X = CSng(Me.Left * CoefficienteDisplacement_X_global)
            TempRectangleFloat.Y = CSng(Me.Top * CoefficienteDisplacement_Y_global)
            TempRectangleFloat.Width = CSng(Me.Width * CoefficienteDisplacement_X_global)
            TempRectangleFloat.Height = CSng(Me.Height * CoefficienteDisplacement_Y_global)
        End If


        ' This integer copy, rounded by CInt, is used only for the border rectangle.
        TempRectangle.X = CInt(TempRectangleFloat.X)
        TempRectangle.Y = CInt(TempRectangleFloat.Y)
        TempRectangle.Width = CInt(TempRectangleFloat.Width)
        TempRectangle.Height = CInt(TempRectangleFloat.Height)


        ' Nothing is drawn before initialization; an incompatible module draws the image of
        ' PictureBoxNonCompatibile instead.
        If SwControlloInizializzato_internal Then
            If CompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE Then

                e.Graphics.DrawImage(PictureBox.Image, TempRectangleFloat)
            Else
                e.Graphics.DrawImage(PictureBoxNonCompatibile.Image, TempRectangleFloat)
            End If
        End If

        If SwBorder_internal Then
            e.Graphics.DrawRectangle(TempPen, TempRectangle)
        End If

        ' The transform is reset so that later elements drawn on the same Graphics start
        ' unrotated, and the pen is then released.
        e.Graphics.ResetTransform()
        TempPen.Dispose()
    End Sub

End Class
