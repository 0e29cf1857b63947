Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' 004 LanleRix: the update checks of the main window and of the connectors' window on an
''' update server that refuses, and the removal of a connector's package when msiexec cannot run.
''' </summary>
Public Class AggiornamentiConnettoriTest

    ' An update server that refuses the connection at once.
    Private Const ServerAggiornamenti As String = "http://127.0.0.1:1"

    ' Each check reports the refused download and leaves the shared update path as it was, so the next
    ' check asks the same server again.
    <Xunit.Fact>
    Public Sub ControlliAggiornamentiLascianoIlPercorso()
        Dim Percorso = GetType(LanleRix.FormMDIMain).Assembly.GetType("LanleRix.ModuloInizio").GetField("PercorsoAggiornamentiAutomatici_global")
        Dim Prima = Percorso.GetValue(Nothing)
        Percorso.SetValue(Nothing, ServerAggiornamenti)
        Try
            Using Principale As New LanleRix.FormMDIMain, Connettori As New LanleRix.FormGestioneConnettoriLegacy
                For Each Controllo As Action In {Sub() Principale.CercaVersioniNuoveConnettoriLegacyInRete(Nothing, Nothing, Nothing, Nothing, Nothing),
                                                 Sub() Principale.CercaVersioniNuoveConnettoriOpenInRete(Nothing),
                                                 Sub() Connettori.GetType().GetMethod("CercaVersioniNuoveInRete").Invoke(Connettori, New Object(19) {})}
                    Xunit.Assert.Contains("MessageBoxForm", Modali(Controllo))
                    Xunit.Assert.Equal(ServerAggiornamenti, Percorso.GetValue(Nothing))
                Next
            End Using
        Finally
            Percorso.SetValue(Nothing, Prima)
        End Try
    End Sub

    ' msiexec cannot be started here: removing the package reports the failure, and the removal's result is
    ' False, so an update does not go on to install over the package still in place.
    <Xunit.Theory>
    <Xunit.InlineData(LanleRix.Prodotto.LanleRixWebConnector)>
    <Xunit.InlineData(LanleRix.Prodotto.LanleRixPortalConnector)>
    Public Sub DisinstallazioneNonRiuscitaLoRestituisce(Pacchetto As LanleRix.Prodotto)
        Using Connettori As New LanleRix.FormGestioneConnettoriLegacy
            Dim Esito As Boolean = True
            Xunit.Assert.Contains("MessageBoxForm", Modali(Sub() Esito = Connettori.DisinstallaPacchetto(Pacchetto)))
            Xunit.Assert.False(Esito)
        End Using
    End Sub

    ' A package whose server refuses it, or whose old copy cannot be deleted (here a folder in its place),
    ' is reported and ends the download as failed; the wait for the local file does not go on for ever.
    ' A timer ends the wait if it does.
    <Xunit.Theory>
    <Xunit.InlineData("ScaricaPacchetto", LanleRix.Prodotto.LanleRixConsole, False)>
    <Xunit.InlineData("ScaricaPacchetto", LanleRix.Prodotto.LanleRixConnector, False)>
    <Xunit.InlineData("ScaricaPacchetto", LanleRix.Prodotto.LanleRixWebConnector, False)>
    <Xunit.InlineData("ScaricaPacchetto", LanleRix.Prodotto.LanleRixPortalConnector, False)>
    <Xunit.InlineData("ScaricaPacchetto", LanleRix.Prodotto.BrariDexConnector, False)>
    <Xunit.InlineData("OLD_ScaricaPacchetto", LanleRix.Prodotto.LanleRixConnector, False)>
    <Xunit.InlineData("ScaricaPacchetto", LanleRix.Prodotto.LanleRixConnector, True)>
    <Xunit.InlineData("OLD_ScaricaPacchetto", LanleRix.Prodotto.LanleRixConnector, True)>
    Public Sub ScaricamentoNonAvviatoTerminaNonRiuscito(Metodo As String, Pacchetto As LanleRix.Prodotto, NonEliminabile As Boolean)
        Dim Cartella = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName()), Msi = IO.Path.Combine(Cartella, "Prova.msi")
        IO.Directory.CreateDirectory(If(NonEliminabile, IO.Path.Combine(Cartella, If(Metodo = "ScaricaPacchetto", "Prova.msi", "Prova")), Cartella))
        Using Connettori As New LanleRix.FormGestioneConnettoriLegacy, Orologio As New Timer With {.Interval = 10000}
            Dim Campi = Connettori.GetType().GetFields(BindingFlags.NonPublic Or BindingFlags.Instance)
            For Each Campo In Campi.Where(Function(C) C.Name.EndsWith("InRete_internal") AndAlso C.FieldType Is GetType(String))
                Campo.SetValue(Connettori, If(Campo.Name.StartsWith("Posizione"), ServerAggiornamenti, "Prova"))
            Next
            Campi.Single(Function(C) C.Name = "PercorsoDirectoryDownloadLocale_internal").SetValue(Connettori, Cartella)
            Dim Scaduto = False, Esito As Object = True
            AddHandler Orologio.Tick, Sub()
                                          Orologio.Stop() : Scaduto = True
                                          If Not IO.Directory.Exists(Msi) Then IO.File.WriteAllText(Msi, "")
                                          Campi.Single(Function(C) C.Name = "PacchettoCorrentementeInDownload_internal").SetValue(Connettori, LanleRix.Prodotto.Nessuno)
                                      End Sub
            Orologio.Start()
            Xunit.Assert.Contains("MessageBoxForm", Modali(Sub() Esito = Connettori.GetType().GetMethod(Metodo).Invoke(Connettori, {Pacchetto, ""})))
            Xunit.Assert.False(Scaduto)
            Xunit.Assert.False(CBool(Esito))
        End Using
        IO.Directory.Delete(Cartella, True)
    End Sub

End Class
