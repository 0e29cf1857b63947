''' <summary>
''' 008 LanleRix.ModuliComuni: a 3.5.0 ticket sent as a mail attachment opens again with its
''' ticket type, the remote-control tool with no icon reads no image, and an escape pair at the end of a
''' window title is replaced.
''' </summary>
Public Class ModuliComuniAllegatiTest

    ' Port 1 of the local host refuses at once, so the ticket type code is not found without waiting.
    Private Const ServerIrraggiungibile As String = "127.0.0.1,1"

    ' The attachment carries the ticket type, so the console opens the ticket of that type instead of
    ' falling back to the system type.
    <Xunit.Fact>
    Public Sub TicketAllegatoSiRiapreConIlSuoTipo()
        Dim Moduli As New LanleRix.ModuliComuni.ModuliComuni(1)
        Dim TipoChiamata = Guid.NewGuid
        Dim Nome As String = ""
        Dim File = Moduli.SalvaOggettoChiamataXMLPerAllegatoMail350(ServerIrraggiungibile, "LanleRix", Guid.NewGuid, TipoChiamata, 2024S, 145, Nome)
        Try
            Dim Modulo = GetType(LanleRix.FormSceltaSitoDiInstallazione).Assembly.GetType("LanleRix.ModuloInizio")
            Modulo.GetField("VersioneLanlerixConsole_public").SetValue(Nothing, Modulo.Assembly.GetName().Version)
            Dim Argomenti As Object() = {File, Nothing, "", "", Guid.Empty, Guid.Empty, Guid.Empty, Guid.Empty, 0S, 0, Guid.Empty, Guid.Empty, Guid.Empty}
            Dim Tipo As Object = Nothing
            Xunit.Assert.Empty(Modali(Sub() Tipo = Modulo.GetMethod("RestituisciOggettoLXO").Invoke(Nothing, Argomenti)))
            Xunit.Assert.Equal(LanleRix.ModuliComuni.TipiOggettoXML.CHIAMATA, CType(Tipo, LanleRix.ModuliComuni.TipiOggettoXML))
            Xunit.Assert.Equal(TipoChiamata, Argomenti(7))
            Xunit.Assert.Equal(145, Argomenti(9))
        Finally
            IO.File.Delete(File)
        End Try
    End Sub

    ' A new entry, or one whose stored icon text is empty, has no image instead of failing.
    <Xunit.Fact>
    Public Sub ControlloRemotoSenzaIconaNonHaImmagine()
        Dim Controllo As New LanleRix.ModuliComuni.OggettoControlloRemoto
        Xunit.Assert.Null(Controllo.Immagine)
        Controllo.ImmagineStringa = ""
        Xunit.Assert.Null(Controllo.Immagine)
    End Sub

    ' A pair in the last characters is replaced like one anywhere else.
    <Xunit.Fact>
    Public Sub CoppiaInFondoAlTitoloSostituita()
        Dim Moduli As New LanleRix.ModuliComuni.ModuliComuni(1)
        Xunit.Assert.Equal("SLA\" & ChrW(&H39D), Moduli.StringaNormalizzata("SLA\N"))
        Xunit.Assert.Equal("a\" & ChrW(&H578) & "b", Moduli.StringaNormalizzata("a\nb"))
    End Sub

End Class
