Imports System.Windows.Forms
Imports LanleRix.ModuliStampa
Imports LanleRix.Tests.ContrattiBacklogChiamateTest

''' <summary>
''' 009 ModuliStampa: the print preview's lookups of flag descriptions and of the full call
''' code, its owner workstation left empty, and the design page reloaded, with a database (here a server
''' that fails at once) out of reach.
''' </summary>
Public Class AnteprimaStampaTest

    Private Const SERVER As String = "np:nessuno"

    Private Shared Function Anteprima() As FormAnteprimaDiStampa
        Dim Finestra As New FormAnteprimaDiStampa
        Imposta(Finestra, "NomeServer_internal", SERVER)
        Imposta(Finestra, "NomeDatabase_internal", "LanleRix")
        Imposta(Finestra, "ConnectionTimeOut_internal", 5S)
        Return Finestra
    End Function

    ' A second flag of the same workstation is looked up after the first one, not skipped.
    <Xunit.Fact>
    Public Sub SecondoFlagDellaPostazioneSiLeggeDopoIlPrimo()
        Using Finestra = Anteprima()
            For Each Gruppo In {"WS", "WSM"}
                Imposta(Finestra, Gruppo & "_SIDFlag1Postazione_internal", Guid.NewGuid)
            Next
            Imposta(Finestra, "WS_SIDFlag2Postazione_internal", Guid.NewGuid)
            Imposta(Finestra, "WSM_SIDFlag3Postazione_internal", Guid.NewGuid)
            Finestra.RecuperaDatiIniziali_WS_TipiFlag1Postazione()
            Finestra.RecuperaDatiIniziali_WS_TipiFlag2Postazione()
            Finestra.RecuperaDatiIniziali_WSM_TipiFlag1Postazione()
            Finestra.RecuperaDatiIniziali_WSM_TipiFlag3Postazione()
            ' The unreachable server's message stands where the description would be.
            Xunit.Assert.NotEqual("", CStr(ContrattiBacklogChiamateTest.Membro(Finestra, "WS_DescrizioneFlag2_internal")))
            Xunit.Assert.NotEqual("", CStr(ContrattiBacklogChiamateTest.Membro(Finestra, "WSM_DescrizioneFlag3_internal")))
        End Using
    End Sub

    ' On a database older than 3.5.0 the full call code stays year-number when the call types load after it.
    <Xunit.Fact>
    Public Sub CodiceCompletoResisteAlCaricamentoDeiTipiChiamata()
        Using Finestra = Anteprima()
            Imposta(Finestra, "VersioneDatabase_internal", New Version(3, 0, 2))
            Imposta(Finestra, "ST_SIDTipoChiamata_internal", Guid.NewGuid)
            Imposta(Finestra, "ST_AnnoRiferimento_internal", 24S)
            Imposta(Finestra, "ST_NumeroChiamata_internal", 15)
            Finestra.RecuperaDatiIniziali_ST_CodiceCompletoChiamata()
            Finestra.RecuperaDatiIniziali_ST_TipiChiamata()
            Xunit.Assert.Equal("24-15", CStr(ContrattiBacklogChiamateTest.Membro(Finestra, "ST_CodiceCompletoChiamata_internal")))
        End Using
    End Sub

    ' An item with no owner workstation, printed after one with an owner, prints no prefix or role of the previous owner.
    <Xunit.Fact>
    Public Sub ProprietarioAssenteSvuotaPrefissoERuolo()
        Using Finestra = Anteprima()
            Imposta(Finestra, "HOO_Prefisso_internal", "PC")
            Imposta(Finestra, "HOO_Ruolo_internal", "Segreteria")
            Imposta(Finestra, "HOO_SIDPostazioneProprietario_internal", Guid.Empty)
            Finestra.RecuperaDatiInizialiPostazioneProprietarioOggettoHardware350()
            Xunit.Assert.Equal("", CStr(ContrattiBacklogChiamateTest.Membro(Finestra, "HOO_Prefisso_internal")))
            Xunit.Assert.Equal("", CStr(ContrattiBacklogChiamateTest.Membro(Finestra, "HOO_Ruolo_internal")))
        End Using
    End Sub

    ' A page reloaded while the server is out of reach releases the old elements and hides the progress bar.
    <Xunit.Fact>
    Public Sub PaginaRicaricataSenzaServerRilasciaGliElementiENascondeLaBarra()
        Using Pagina As New ComposizionePaginaDiStampaDesignMode, Barra As New ProgressBar
            Imposta(Pagina, "NomeServer_internal", SERVER)
            Imposta(Pagina, "NomeDataBase_internal", "LanleRix")
            Imposta(Pagina, "ConnectionTimeOut_internal", 5S)
            Imposta(Pagina, "LogiXSP_internal", New LanleRix.StoredProcedures.SP(5))
            Imposta(Pagina, "VersioneDataBase_internal", New Version(3, 5, 0))
            Imposta(Pagina, "ProgressBarCaricamentoESalvataggioDati_internal", Barra)
            Dim Vecchio As New OggettoGrafico
            Trova(Of Panel)(Pagina, "PanelPagina").Controls.Add(Vecchio)
            Messaggi(Sub() Pagina.PaginaCaricaElementiDesignMode())
            Xunit.Assert.True(Vecchio.IsDisposed)
            Xunit.Assert.False(Barra.Visible)
        End Using
    End Sub

End Class
