''' <summary>
''' 002 LanleRix.IconeHardware: choosing the icon of a hardware type, of a workstation and of a connector state.
''' </summary>
Public Class IconeTest

    ' A named-pipe server fails at once here, where a TCP one would wait for the whole connect timeout.
    Private Const ServerIrraggiungibile As String = "np:nessuno"

    ''' <summary>
    ''' The key is the organization SID, then "TH", then the hardware-type SID, so the lookup must
    ''' build the same string. Count - 1 is read before the call runs, and it is the index of the
    ''' bitmap just added. The server is unreachable, so a matching result shows that the method
    ''' answered from the image list.
    ''' </summary>
    <Xunit.Fact>
    Public Sub TipoHardwareGiaInCacheNonApreIlDatabase()
        Dim Icone As New LanleRix.IconeHardware.Icone
        Dim SIDOrganizzazione = Guid.NewGuid, SIDTipoHardware = Guid.NewGuid
        Icone.ImageListDinamica.Images.Add(SIDOrganizzazione.ToString & "TH" & SIDTipoHardware.ToString, New Bitmap(16, 16))
        Xunit.Assert.Equal(Icone.ImageListDinamica.Images.Count - 1,
                           Icone.CodiceIconaDinamicaPerSIDTipoHardware(ServerIrraggiungibile, "LanleRix", SIDOrganizzazione, SIDTipoHardware))
    End Sub

    ''' <summary>
    ''' With fresh SIDs nothing is in the image list, and the unreachable server gives no data. The
    ''' method then falls back to the IMMAGINE_ICONA_IGNOTO_VIETATO entry instead of failing.
    ''' </summary>
    <Xunit.Fact>
    Public Sub TipoHardwareSenzaDatabaseDaIconaIgnotoVietata()
        Dim Icone As New LanleRix.IconeHardware.Icone
        Xunit.Assert.Equal(Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_ICONA_IGNOTO_VIETATO),
                           Icone.CodiceIconaDinamicaPerSIDTipoHardware(ServerIrraggiungibile, "LanleRix", Guid.NewGuid, Guid.NewGuid))
    End Sub

    ''' <summary>
    ''' Version 3.0.0 is below 3.0.1, so the workstation gets the plain IMMAGINE_POSTAZIONE icon
    ''' whatever its SIDs are.
    ''' </summary>
    <Xunit.Fact>
    Public Sub PostazioneDiDatabaseAnteriore301DaIconaPostazioneSenzaDatabase()
        Dim Icone As New LanleRix.IconeHardware.Icone
        Xunit.Assert.Equal(Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_POSTAZIONE),
                           Icone.CodiceIconaDinamicaPerSIDPostazione(ServerIrraggiungibile, "LanleRix", New Version(3, 0, 0), Guid.NewGuid, Guid.NewGuid))
    End Sub

    <Xunit.Fact>
    Public Sub MascheraConnettoreRitagliaL_IconaA16x16SenzaRidurla()
        Dim Icone As New LanleRix.IconeHardware.Icone
        ' A transparent overlay, so only the cropped source shows.
        Icone.ImageListDinamica.Images.Item(Icone.ImageListDinamica.Images.IndexOfKey(Icone.MASCHERA_AVVIATO)) = New Bitmap(16, 16)
        ' The source is 32x32 with only its top-left 16x16 quarter red and the rest blue. A crop
        ' and a shrink therefore give different colours at the same pixel.
        Dim Sorgente As New Bitmap(32, 32)
        Using g = Graphics.FromImage(Sorgente)
            g.Clear(Color.Blue)
            g.FillRectangle(Brushes.Red, 0, 0, 16, 16)
        End Using
        Dim Immagine As Image = Sorgente
        ' The image is passed by reference and replaced by a new bitmap, as the NotSame check
        ' shows.
        Icone.SovrapponiImmagini(Immagine, LanleRix.IconeHardware.TipoMascheraGrafica.MASK_RUNNING)
        Xunit.Assert.NotSame(Sorgente, Immagine)
        Xunit.Assert.Equal(New Size(16, 16), Immagine.Size)
        ' Pixel (12,12) of a crop lies in the red quarter. Halving the image would take it from
        ' source pixel (24,24), which is blue.
        Xunit.Assert.Equal(Color.Red.ToArgb, CType(Immagine, Bitmap).GetPixel(12, 12).ToArgb)
    End Sub

End Class
