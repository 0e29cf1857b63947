''' <summary>
''' 004 LanleRix (the console): the rules its list windows rest on. The start and the main window's
''' jobs are in LanleRixStartTest.
''' </summary>
Public Class LanleRixTest

    ' A named-pipe server fails at once here, where a TCP one would wait for the whole connect timeout.
    Private Const ServerIrraggiungibile As String = "np:nessuno"

    <Xunit.Fact>
    Public Sub DescrizioneNonLeggibileDaFalseEIlTestoDellErrore()
        Dim Descrizione As String = "prima"
        Xunit.Assert.False(LanleRix.FunzioniTabelle.LeggiDescrizioneArea(ServerIrraggiungibile, "LanleRix", 5, Descrizione, Guid.NewGuid, Guid.NewGuid))
        Xunit.Assert.NotEqual("prima", Descrizione)
        Xunit.Assert.NotEqual("", Descrizione)
    End Sub

    <Xunit.Fact>
    Public Sub ValoriNonTestualiRestanoQuelliDelChiamanteSeLaLetturaFallisce()
        Dim TipoPostazione As Guid = Guid.NewGuid, Descrizione As String = ""
        Dim Atteso As Guid = TipoPostazione
        Xunit.Assert.False(LanleRix.FunzioniTabelle.LeggiDescrizionePostazione350(ServerIrraggiungibile, "LanleRix", 5, TipoPostazione, Descrizione, Guid.NewGuid, Guid.NewGuid))
        Xunit.Assert.Equal(Atteso, TipoPostazione)
        Xunit.Assert.Equal(Guid.Empty, LanleRix.FunzioniTabelle.LeggiSIDTipoHardwareCorrente(ServerIrraggiungibile, "LanleRix", 5, Guid.NewGuid, Guid.NewGuid))
    End Sub

    <Xunit.Fact>
    Public Sub StampaConDatiNonLeggibiliOffreIlModuloGenericoENonApreLAnteprima()
        ' The ticket lists pick the print form from the ticket's object kind: unreadable means "no object" (generic form).
        Xunit.Assert.Equal(LanleRix.StoredProcedures.TipoOggettoChiamata.OGGETTO_PREDEFINITO_O_NESSUNO,
                           LanleRix.FunzioniTabelle.LeggiTipoOggettoChiamata350(ServerIrraggiungibile, "LanleRix", 5, Guid.NewGuid, Guid.NewGuid, 2024, 1))
        Dim Nome As String = "", Tipo As LanleRix.ModuliStampa.TipoModulo = LanleRix.ModuliStampa.TipoModulo.MODULO_STAMPA_POSTAZIONE, Larghezza, Altezza, Pagine As Integer
        Xunit.Assert.False(LanleRix.FunzioniTabelle.LeggiDatiModuloStampa(ServerIrraggiungibile, "LanleRix", 5, New Version(3, 5, 0, 0), Guid.NewGuid, Guid.NewGuid, Nome, Tipo, Larghezza, Altezza, Pagine))
        Xunit.Assert.Equal(0, Pagine)
        Xunit.Assert.Equal(LanleRix.ModuliStampa.TipoModulo.MODULO_STAMPA_POSTAZIONE, Tipo)
    End Sub

End Class
