' Checks the print elements of LanleRix.ModuliStampa without a database. The QR elements are
' compared byte for byte with a reference image that QRCoder builds from the expected address. A
' text element is drawn on an in-memory bitmap, and its ink is found pixel by pixel. The element
' factory, the numeric element codes, compatibility, element names and label text are checked
' through the values they return. The placing test writes three shared globals of FunzioniDiStampa
' and leaves them set for any code that reads them later.
Imports LanleRix.ModuliStampa
Imports LanleRix.StoredProcedures

''' <summary>
''' 009 LanleRix.ModuliStampa: the QR codes of a hardware object and of a ticket, the placing of a
''' text element on the printed page, the element a stored code builds, and the rules they rest on.
''' </summary>
Public Class ModuliStampaTest

    ''' <summary>
    ''' Encodes an image as PNG bytes, so that Assert.Equal compares the two images by content
    ''' rather than by reference.
    ''' </summary>
    Private Shared Function Png(ByVal Immagine As Image) As Byte()
        Using ms As New IO.MemoryStream
            Immagine.Save(ms, Imaging.ImageFormat.Png)
            Return ms.ToArray
        End Using
    End Function

    ''' <summary>
    ''' Builds the expected QR image with QRCoder. HardwareStyle picks the overload that takes
    ''' colour names and the quiet-zone flag; otherwise the one-argument overload is used.
    ''' </summary>
    Private Shared Function QRAtteso(ByVal Testo As String, ByVal Livello As QRCoder.QRCodeGenerator.ECCLevel, ByVal PixelPerModulo As Integer, ByVal HardwareStyle As Boolean) As Bitmap
        Dim Dati = New QRCoder.QRCodeGenerator().CreateQrCode(Testo, Livello)
        If HardwareStyle Then Return New QRCoder.QRCode(Dati).GetGraphic(PixelPerModulo, "black", "white", True)
        Return New QRCoder.QRCode(Dati).GetGraphic(PixelPerModulo)
    End Function

    <Xunit.Fact>
    Public Sub QRCodeOggettoHardwareCodificaL_IndirizzoDellaPaginaQR()
        Dim Elemento As New OggettoImmagineQRCodeOggettoHardware
        Elemento.InizializzaOggetto(New Version(3, 5, 0), TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE, "3")
        ' Dimensioni 3 is not above 5, so the expected image keeps 3 pixels per module, unlike the
        ' ticket test, where 9 is cut down to 5.
        Dim Dati As New OggettoQRCodeOggettoHardware With {.RadiceSitoWeb = "https://server/logixweb/", .Dimensioni = 3}
        Dati.OggettoHardware.SIDOrganizzazione = Guid.NewGuid
        Dati.OggettoHardware.SIDHardware = Guid.NewGuid

        ' A successful fill returns True. The address carries o= and h= with the organisation and
        ' hardware SIDs, at correction level H.
        Xunit.Assert.True(Elemento.GeneraValoreAutomatico(Dati))

        ' The trailing slash of the root is dropped before "/qr.aspx".
        Dim Atteso = QRAtteso("https://server/logixweb/qr.aspx?o=" & Dati.OggettoHardware.SIDOrganizzazione.ToString &
                              "&h=" & Dati.OggettoHardware.SIDHardware.ToString, QRCoder.QRCodeGenerator.ECCLevel.H, 3, True)
        Xunit.Assert.Equal(Png(Atteso), Png(Elemento.Immagine))
    End Sub

    <Xunit.Fact>
    Public Sub QRCodeTicketCodificaOrganizzazioneTipoAnnoENumero()
        Dim Elemento As New OggettoImmagineQRCodeTicket
        Elemento.InizializzaOggetto(New Version(3, 5, 0), TipoModulo.MODULO_STAMPA_TICKET_GENERICO, "2")
        ' This root has no trailing slash, so it joins "/qr.aspx" just as the hardware root does
        ' once its slash is dropped.
        Dim Dati As New OggettoQRCodeChiamata With {.RadiceSitoWeb = "https://server/logixweb", .Dimensioni = 9}
        Dati.OggettoChiamata.SIDOrganizzazione = Guid.NewGuid
        Dati.OggettoChiamata.SIDTipoChiamata = Guid.NewGuid
        Dati.OggettoChiamata.AnnoRiferimento = 2024
        Dati.OggettoChiamata.NumeroChiamata = 17

        ' Only the image is checked here, not the return value. The ticket address uses T, y and n
        ' with level M.
        Elemento.GeneraValoreAutomatico(Dati)

        ' A size above 5 prints 5 pixels per module.
        Dim Atteso = QRAtteso("https://server/logixweb/qr.aspx?o=" & Dati.OggettoChiamata.SIDOrganizzazione.ToString &
                              "&T=" & Dati.OggettoChiamata.SIDTipoChiamata.ToString & "&y=2024&n=17",
                              QRCoder.QRCodeGenerator.ECCLevel.M, 5, False)
        Xunit.Assert.Equal(Png(Atteso), Png(Elemento.Immagine))
    End Sub

    <Xunit.Fact>
    Public Sub TestoStampatoScalaLaPosizioneDelDisegnoSull_AreaStampabile()
        Dim Elemento As New OggettoTextBox
        Elemento.InizializzaOggetto(New Version(3, 5, 0), TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE, "")
        Elemento.ImpostaTestoManuale("MMMM")
        Elemento.Left = 200
        Elemento.Top = 100
        ' Both displacement coefficients at 0.5 and no rotation give the designer-to-page scaling
        ' that the assertions below trace.
        FunzioniDiStampa.CoefficienteDisplacement_X_global = 0.5
        FunzioniDiStampa.CoefficienteDisplacement_Y_global = 0.5
        FunzioniDiStampa.DocumentoCorrenteRotazione_global = GradiDiRotazione.G_0

        Using Foglio As New Bitmap(400, 300), g = Graphics.FromImage(Foglio)
            g.Clear(Color.White)
            ' The margin and page bounds both cover the whole 400 by 300 bitmap, and no page
            ' settings are passed.
            Dim e As New Printing.PrintPageEventArgs(g, New Rectangle(0, 0, 400, 300), New Rectangle(0, 0, 400, 300), Nothing)
            Elemento.StampaOggetto(e)

            ' The designer position 200,100 lands at 100,50 on a page half as large.
            Dim MinX = Integer.MaxValue, MinY = Integer.MaxValue
            For y = 0 To Foglio.Height - 1
                For x = 0 To Foglio.Width - 1
                    If Foglio.GetPixel(x, y).GetBrightness < 0.5 Then MinX = Math.Min(MinX, x) : MinY = Math.Min(MinY, y)
                Next
            Next
            Xunit.Assert.InRange(MinX, 100, 130)
            Xunit.Assert.InRange(MinY, 50, 80)
        End Using
    End Sub

    <Xunit.Fact>
    Public Sub CodiceMemorizzatoCostruisceL_ElementoDellaSuaClasse()
        ' 106 is passed as a bare number and still builds the IMEI element's class, as a stored
        ' page would.
        Xunit.Assert.IsType(Of OggettoTextBoxOggettoHardwareIMEI)(FunzioniDiStampa.CreaElementoStampa(New Version(3, 5, 0), 106))
        Xunit.Assert.IsType(Of OggettoImmagineQRCodeTicket)(FunzioniDiStampa.CreaElementoStampa(New Version(3, 5, 0), TipoElementoModuloStampa.QRCODE_CHIAMATA))
        ' A code no class carries gives a bare element that draws nothing.
        Xunit.Assert.IsType(Of OggettoGrafico)(FunzioniDiStampa.CreaElementoStampa(New Version(3, 5, 0), 30000))
    End Sub

    ''' <summary>
    ''' Changing one of these values would make a stored number build another element's class.
    ''' </summary>
    <Xunit.Fact>
    Public Sub CodiciDegliElementiSonoQuelliCheLaPaginaScriveComeNumeri()
        ' The page loader and the element classes write these codes as numbers.
        Xunit.Assert.Equal(43S, CShort(TipoElementoModuloStampa.ELENCO_SERVIZI_ACCESSORI_CHIAMATA))
        Xunit.Assert.Equal(89S, CShort(TipoElementoModuloStampa.ELENCO_COMPONENTI_HARDWARE_OGGETTO_HARDWARE))
        Xunit.Assert.Equal(200S, CShort(TipoElementoModuloStampa.ELENCO_OGGETTI_IN_POSTAZIONE))
        Xunit.Assert.Equal(287S, CShort(TipoElementoModuloStampa.ELENCO_OGGETTI_POSTAZIONE_MANAGER))
        Xunit.Assert.Equal(312S, CShort(TipoElementoModuloStampa.LOGIN_OPERATORE_APPROVAZIONE))
        ' Names of other versions stand for the same codes.
        Xunit.Assert.Equal(TipoElementoModuloStampa.TELEFONO_POSTAZIONE, TipoElementoModuloStampa.POSTAZIONE_TELEFONO)
    End Sub

    ''' <summary>
    ''' The same IMEI element is compatible but not yet supported on a 3.0.1 database, compatible on
    ''' 3.0.2 in the hardware-ticket module, and not compatible in the workstation module.
    ''' </summary>
    <Xunit.Fact>
    Public Sub CompatibilitàDipendeDalModuloEDallaVersioneDelDatabase()
        Dim Vecchio As New OggettoTextBoxOggettoHardwareIMEI
        Vecchio.InizializzaOggetto(New Version(3, 0, 1), TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE, "")
        Xunit.Assert.Equal(TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO, Vecchio.CompatibilitàConModulo)

        Dim Attuale As New OggettoTextBoxOggettoHardwareIMEI
        Attuale.InizializzaOggetto(New Version(3, 0, 2), TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE, "")
        Xunit.Assert.Equal(TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE, Attuale.CompatibilitàConModulo)

        Dim AltroModulo As New OggettoTextBoxOggettoHardwareIMEI
        AltroModulo.InizializzaOggetto(New Version(3, 5, 0), TipoModulo.MODULO_STAMPA_POSTAZIONE, "")
        Xunit.Assert.Equal(TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE, AltroModulo.CompatibilitàConModulo)
    End Sub

    <Xunit.Fact>
    Public Sub StanzaDellaPostazioneManagerNonSiMostraComeIlPiano()
        ' Both elements are initialised alike, so only their own classes can make NomeElemento
        ' differ.
        Using Stanza As New OggettoTextBoxPostazioneManagerDescrizioneRoom, Piano As New OggettoTextBoxPostazioneManagerDescrizionePiano
            Stanza.InizializzaOggetto(New Version(3, 5, 0), TipoModulo.MODULO_STAMPA_POSTAZIONE, "")
            Piano.InizializzaOggetto(New Version(3, 5, 0), TipoModulo.MODULO_STAMPA_POSTAZIONE, "")
            Xunit.Assert.NotEqual(Piano.NomeElemento, Stanza.NomeElemento)
        End Using
    End Sub

    <Xunit.Fact>
    Public Sub TestoStampatoÈQuelloCheL_EtichettaMostra()
        ' A doubled "&" prints as one "&", a single "&" before a letter is dropped as label markup
        ' does, and Nothing gives an empty string.
        Xunit.Assert.Equal("Rossi & Figli", FunzioniDiStampa.FormattaStringaPerStampa("Rossi && Figli"))
        Xunit.Assert.Equal("Note", FunzioniDiStampa.FormattaStringaPerStampa("&Note"))
        Xunit.Assert.Equal("", FunzioniDiStampa.FormattaStringaPerStampa(Nothing))
    End Sub

End Class
