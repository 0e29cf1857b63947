''' <summary>
''' 022 stand-ins in stubs/: the connectors' remoting host (ConnectorHost.exe), reached as the clients
''' reach it, and the Outlook stand-in, reached through CreateObject("Outlook.application").
''' </summary>
Public Class Part022StubsTest

    Private Shared Function PortaLibera() As Integer
        Dim Ascolto As New System.Net.Sockets.TcpListener(System.Net.IPAddress.Loopback, 0)
        Ascolto.Start()
        PortaLibera = DirectCast(Ascolto.LocalEndpoint, System.Net.IPEndPoint).Port
        Ascolto.Stop()
    End Function

    <Xunit.Fact>
    Public Sub IlProcessoHostServeLeTreClassiRemoteSuLoopback()
        Dim Porte = {PortaLibera(), PortaLibera(), PortaLibera()}
        Dim Avvio As New ProcessStartInfo("mono", """" & IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ConnectorHost.exe") & """ " & String.Join(" ", Porte)) With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using Host = Process.Start(Avvio)
            Try
                For Each Porta In Porte
                    Xunit.Assert.StartsWith("tcp://127.0.0.1:" & Porta & "/", Host.StandardOutput.ReadLine())
                Next
                Dim LanleRixCon = DirectCast(Activator.GetObject(GetType(LanleRixCon.MetodiRemoti.Metodi), "tcp://127.0.0.1:" & Porte(0) & "/Metodi"), LanleRixCon.MetodiRemoti.Metodi)
                Dim BrariDex = DirectCast(Activator.GetObject(GetType(BrariDex.MetodiRemoti.Metodi), "tcp://127.0.0.1:" & Porte(1) & "/Metodi"), BrariDex.MetodiRemoti.Metodi)
                Dim DormeNix = DirectCast(Activator.GetObject(GetType(DormeNix.RemoteMethods.ConnectorMethods), "tcp://127.0.0.1:" & Porte(2) & "/ConnectorMethods"), DormeNix.RemoteMethods.ConnectorMethods)
                Xunit.Assert.Equal(3, LanleRixCon.Somma(1, 2))
                Xunit.Assert.Equal(3, BrariDex.Somma(1, 2))
                Xunit.Assert.Equal(3, DormeNix.Sum(1, 2))
            Finally
                Host.Kill()
                Host.WaitForExit()
            End Try
        End Using
    End Sub

    Private Shared ReadOnly FileOutlook As String = IO.Path.Combine(IO.Path.GetTempPath(), "Outlook.Display.txt")

    <Xunit.Fact>
    Public Sub CreateObjectOutlookRaggiungeLoStandInEDisplayRegistraOggettoEAllegato()
        Dim Oggetto = "Part022 " & Guid.NewGuid().ToString
        Dim Outlook = CreateObject("Outlook.application")
        Xunit.Assert.Equal(16, CShort(Val(Outlook.GetNameSpace("MAPI").Application.Version)))
        Dim Mail = Outlook.CreateItem(0)
        Mail.Subject = Oggetto
        Mail.Attachments.Add("/tmp/Part022.lxo", 1)
        Mail.Display()
        Xunit.Assert.Contains(Oggetto & Environment.NewLine & "  Attachment: /tmp/Part022.lxo", IO.File.ReadAllText(FileOutlook))
    End Sub

End Class
