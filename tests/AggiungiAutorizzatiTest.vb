Imports System.Reflection
Imports System.Windows.Forms
Imports LanleRix.Forms
Imports LanleRix.ImageControls

''' <summary>
''' 007 Forms: the dialogs that add authorised suppliers and support groups, the share list
''' and the connector panel when the database (here a server that fails at once) or the connector
''' is out of reach.
''' </summary>
Public Class AggiungiAutorizzatiTest

    Private Const SERVER As String = "np:nessuno"

    ' A cached share list that cannot reach the database shows the error row, not an empty list.
    <Xunit.Fact>
    Public Sub CondivisioniInCacheSenzaDatabaseMostranoL_Errore()
        Using Elenco As New ElencoCondivisioni350
            Elenco.CaricaDatiCacheOggetti(SERVER, "LanleRix", 5, Guid.NewGuid)
            Elenco.CaricaCondivisioniDaCacheOggetti()
            Dim Griglia = Trova(Of DataGridView)(Elenco, "GrigliaDati")
            Xunit.Assert.True(Griglia.Columns.Contains("Errore"))
            Xunit.Assert.False(Griglia.Enabled)
        End Using
    End Sub

    ' A supplier's contracts that cannot be read say why, at each of the three levels.
    <Xunit.Fact>
    Public Sub ContrattiDelFornitoreSenzaDatabaseMostranoL_Errore()
        Using Dialogo As New FormAggiungiFornitoreContrattoAutorizzato
            Messaggi(Sub() Dialogo.ShowDialogConDati(SERVER, "LanleRix", 5, Guid.NewGuid, Guid.NewGuid, ModuloFunzioni.GUID_NULLO, ModuloFunzioni.GUID_NULLO, ModuloFunzioni.GUID_NULLO, False))
            Dim Viste = Messaggi(Sub()
                                     Dialogo.CaricaFornitoriContrattiPerTipiProblema1(Guid.NewGuid)
                                     Dialogo.CaricaFornitoriContrattiPerTipiProblema2(Guid.NewGuid)
                                     Dialogo.CaricaFornitoriContrattiPerTipiProblema3(Guid.NewGuid)
                                 End Sub)
            Xunit.Assert.Equal(3, Viste.Count)
            Xunit.Assert.False(Trova(Of Button)(Dialogo, "ButtonOK").Enabled)
        End Using
    End Sub

    ' A second-level list that fails says why, and a later good load (the "all" first-level entry)
    ' makes the second-level combo usable again, at each of the three problem levels.
    <Xunit.Theory>
    <Xunit.InlineData(GetType(FormAggiungiGruppoSupportoAutorizzatoChiusuraSelezione))>
    <Xunit.InlineData(GetType(FormAggiungiGruppoSupportoAutorizzatoApprovazioneSelezione))>
    <Xunit.InlineData(GetType(FormAggiungiGruppoSupportoAutorizzatoAssegnazioneSelezione))>
    Public Sub SecondoLivelloFallitoPoiRicaricatoTornaSelezionabile(Tipo As Type)
        Using Dialogo = DirectCast(Activator.CreateInstance(Tipo), Form)
            Dim D As Object = Dialogo
            Messaggi(Sub() D.ShowDialogConDati(SERVER, "LanleRix", CShort(5), Guid.NewGuid, Guid.NewGuid, ModuloFunzioni.GUID_NULLO, ModuloFunzioni.GUID_NULLO, ModuloFunzioni.GUID_NULLO, False, ModuloFunzioni.GUID_NULLO, False))
            Dim Combo = Trova(Of ImageComboBox)(Dialogo, "ImageComboTipiGruppoSupporto2")
            For Each Livello In {"1", "2", "3"}
                Dim Carica = Tipo.GetMethod("CaricaTipiGruppoSupporto2PerTipiProblema" & Livello)
                Dim Viste = Messaggi(Sub() Carica.Invoke(Dialogo, New Object() {Guid.NewGuid}))
                Xunit.Assert.Equal(1, Viste.Count)
                Xunit.Assert.False(Combo.Enabled)
                Carica.Invoke(Dialogo, New Object() {ModuloFunzioni.GUID_NULLO})
                Xunit.Assert.True(Combo.Enabled, Tipo.Name & " livello " & Livello)
            Next
        End Using
    End Sub

    ' A connector that drops during script generation leaves a message and a usable button, not an
    ' escaped exception.
    <Xunit.Fact>
    Public Sub ConnettoreCadutoDuranteGenerazioneScriptLasciaIlPulsante()
        Dim Libera As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        Libera.Start()
        Dim Porta = DirectCast(Libera.LocalEndpoint, Net.IPEndPoint).Port
        Libera.Stop()
        Dim Canale As New Runtime.Remoting.Channels.Tcp.TcpClientChannel("AggiungiAutorizzati", Nothing)
        Runtime.Remoting.Channels.ChannelServices.RegisterChannel(Canale, False)
        Try
            Using Pannello As New ProprietàConnettoreLanleRixCon
                Dim Campo = Function(Nome As String) GetType(ProprietàConnettoreLanleRixCon).GetField(Nome, BindingFlags.NonPublic Or BindingFlags.Instance)
                Campo("OggettoRemoto").SetValue(Pannello, Activator.GetObject(GetType(LanleRixCon.MetodiRemoti.Metodi), "tcp://127.0.0.1:" & Porta & "/Metodi"))
                Campo("SwConsoleOnLine").SetValue(Pannello, True)
                Dim Clic = GetType(ProprietàConnettoreLanleRixCon).GetMethod("ButtonAggiornaScript_Click", BindingFlags.NonPublic Or BindingFlags.Instance)
                Dim Viste = Messaggi(Sub() Clic.Invoke(Pannello, New Object() {Pannello, EventArgs.Empty}))
                Xunit.Assert.Equal(1, Viste.Count)
                Xunit.Assert.True(Trova(Of Button)(Pannello, "ButtonAggiornaScript").Enabled)
                Xunit.Assert.Equal(Cursors.Default, Pannello.Cursor)
            End Using
        Finally
            Runtime.Remoting.Channels.ChannelServices.UnregisterChannel(Canale)
        End Try
    End Sub

End Class
