''' <summary>
''' 008 LanleRix.ModuliComuni: saving a query as a mail attachment, reading descriptions, and the
''' remote-control tool's icon kept as hex text.
''' </summary>
Public Class ModuliComuniTest

    ' Port 1 of the local host refuses at once, so the connection fails without waiting for a timeout.
    Private Const ServerIrraggiungibile As String = "127.0.0.1,1"

    ''' <summary>
    ''' Saves a 3.5.1 hardware-list query with Distinct on and reads the file back as XML. The flags
    ''' come back as "1" or "0", and the organisation SID in its default string form.
    ''' </summary>
    <Xunit.Fact>
    Public Sub QuerySalvataPerAllegatoMail350()
        Dim Moduli As New LanleRix.ModuliComuni.ModuliComuni(1)
        Dim SIDOrganizzazione = Guid.NewGuid
        ' The GUID in N form makes the title, and so the file name, different on each run.
        Dim Percorso = Moduli.SalvaQueryXMLPerAllegatoMail350("Srv", "Db", New Version(3, 5, 1), LanleRix.ModuliComuni.TipoQuerySQL.ELENCO_HARDWARE, True,
                                                              "from Hardware", "", "where A < 1", "", "", "", "", "", "", "", "", "", True, False,
                                                              SIDOrganizzazione, Guid.Empty, "Query: a/b" & Guid.NewGuid.ToString("N"), "Titolo")
        Try
            ' Characters not allowed in file names become "-", and the 2.0 layout takes .lxq2.
            Xunit.Assert.EndsWith(".lxq2", Percorso)
            Xunit.Assert.Contains("Query- a-b", Percorso)
            ' Loading succeeds only if the "<" of the where clause was escaped when the file was
            ' written.
            Dim Oggetto = System.Xml.Linq.XDocument.Load(Percorso).Root
            Xunit.Assert.Equal("Oggetto", Oggetto.Name.LocalName)
            Xunit.Assert.Equal("2", Oggetto.@TipoQuery)
            Xunit.Assert.Equal("1", Oggetto.@SelectWithDistinct)
            Xunit.Assert.Equal("where A < 1", Oggetto.@StringaWhere)
            Xunit.Assert.Equal("0", Oggetto.@IncludiScarico)
            Xunit.Assert.Equal(SIDOrganizzazione.ToString, Oggetto.@OrganizzazioneCorrente)
        Finally
            System.IO.File.Delete(Percorso)
        End Try
    End Sub

    <Xunit.Fact>
    Public Sub DescrizioneSenzaDatabaseDaIlMessaggioDiErrore()
        Dim Moduli As New LanleRix.ModuliComuni.ModuliComuni(1)
        Dim SIDPostazione = Guid.NewGuid
        ' Against a refused port, the result is some text that is neither empty nor the SID, which
        ' is the error the method returns.
        Dim Descrizione = Moduli.LeggiDescrizionePostazione(ServerIrraggiungibile, "LanleRix", Guid.NewGuid, SIDPostazione)
        Xunit.Assert.NotEqual("", Descrizione)
        Xunit.Assert.NotEqual(SIDPostazione.ToString, Descrizione)
    End Sub

    <Xunit.Fact>
    Public Sub BinarioEStringaEsadecimaleSiCorrispondono()
        Dim Moduli As New LanleRix.ModuliComuni.ModuliComuni(1)
        ' Each byte gives two upper-case hex digits with a leading zero: 10 gives "0A" and 255
        ' gives "FF".
        Xunit.Assert.Equal("0AFF", Moduli.BinaryToString(New Byte() {10, 255}))
        ' The "0x" prefix is skipped and case is ignored, so "0a", "FF" and "a5" give 10, 255 and
        ' 165. Empty text gives an empty array, not Nothing.
        Xunit.Assert.Equal(New Byte() {10, 255, 165}, Moduli.StringToBinary("0x0aFFa5"))
        Xunit.Assert.Empty(Moduli.StringToBinary(""))
    End Sub

    <Xunit.Fact>
    Public Sub APoCapoDiventaUnTagBr()
        Dim Moduli As New LanleRix.ModuliComuni.ModuliComuni(1)
        ' A CR LF pair and a lone LF each give one tag, while LF followed by CR gives two, so a
        ' lone CR also counts as a break.
        Xunit.Assert.Equal("a<br />b<br />c<br /><br />d", Moduli.StringaTrasformaCodiciVbLfInTagHTML("a" & vbCrLf & "b" & vbLf & "c" & vbLf & vbCr & "d"))
    End Sub

    <Xunit.Fact>
    Public Sub IconaDelControlloRemotoPassaPerIlTestoEsadecimale()
        Dim Origine As New LanleRix.ModuliComuni.OggettoControlloRemoto
        Using Icona As New Bitmap(5, 3)
            Using Flusso As New System.IO.MemoryStream
                Icona.Save(Flusso, System.Drawing.Imaging.ImageFormat.Png)
                Flusso.Position = 0
                Origine.Immagine = Image.FromStream(Flusso)
            End Using
        End Using
        Xunit.Assert.Matches("^[0-9A-F]+$", Origine.ImmagineStringa)

        Dim Copia As New LanleRix.ModuliComuni.OggettoControlloRemoto
        ' The copy reads the hex text lower-cased, so parsing ignores case, and the 5 by 3 size
        ' survives the round trip.
        Copia.ImmagineStringa = Origine.ImmagineStringa.ToLower
        Xunit.Assert.Equal(New Size(5, 3), Copia.Immagine.Size)

        ' A single byte or an odd length is not converted.
        Xunit.Assert.Null(Copia.StringToByteArray("FF"))
        Xunit.Assert.Null(Copia.StringToByteArray("0AF"))
    End Sub

End Class
