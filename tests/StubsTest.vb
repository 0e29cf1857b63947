''' <summary>
''' 022 stand-ins in stubs/: the connectors' remoting host (ConnectorHost.exe), reached as the clients
''' reach it, and the Outlook stand-in, reached through CreateObject("Outlook.application") by a
''' ticket card's "send by mail" button.
''' </summary>
Public Class StubsTest

    ''' <summary>
    ''' Binding a loopback listener to port 0 lets the system choose an unused port; the listener is
    ''' stopped at once so the host process can bind that number.
    ''' </summary>
    Private Shared Function PortaLibera() As Integer
        Dim Ascolto As New System.Net.Sockets.TcpListener(System.Net.IPAddress.Loopback, 0)
        Ascolto.Start()
        PortaLibera = DirectCast(Ascolto.LocalEndpoint, System.Net.IPEndPoint).Port
        Ascolto.Stop()
    End Function

    <Xunit.Fact>
    Public Sub IlProcessoHostServeLeTreClassiRemoteSuLoopback()
        ' Positions 0, 1 and 2 are matched to the three URLs built below, so the order must stay
        ' the same.
        Dim Porte = {PortaLibera(), PortaLibera(), PortaLibera()}
        ' The executable path is quoted so a base directory with spaces stays one argument;
        ' redirecting output requires UseShellExecute False.
        Dim Avvio As New ProcessStartInfo("mono", """" & IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ConnectorHost.exe") & """ " & String.Join(" ", Porte)) With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using Host = Process.Start(Avvio)
            Try
                For Each Porta In Porte
                    ' Each ReadLine blocks until the host prints a line; one line per port, in
                    ' argument order, must start with that port's URL before any call is made.
                    Xunit.Assert.StartsWith("tcp://127.0.0.1:" & Porta & "/", Host.StandardOutput.ReadLine())
                Next
                ' GetObject only builds a client proxy; the first network traffic is the Somma
                ' call.
                Dim LanleRixCon = DirectCast(Activator.GetObject(GetType(LanleRixCon.MetodiRemoti.Metodi), "tcp://127.0.0.1:" & Porte(0) & "/Metodi"), LanleRixCon.MetodiRemoti.Metodi)
                Dim BrariDex = DirectCast(Activator.GetObject(GetType(BrariDex.MetodiRemoti.Metodi), "tcp://127.0.0.1:" & Porte(1) & "/Metodi"), BrariDex.MetodiRemoti.Metodi)
                Dim DormeNix = DirectCast(Activator.GetObject(GetType(DormeNix.RemoteMethods.ConnectorMethods), "tcp://127.0.0.1:" & Porte(2) & "/ConnectorMethods"), DormeNix.RemoteMethods.ConnectorMethods)
                Xunit.Assert.Equal(3, LanleRixCon.Somma(1, 2))
                Xunit.Assert.Equal(3, BrariDex.Somma(1, 2))
                Xunit.Assert.Equal(3, DormeNix.Sum(1, 2))
            Finally
                ' Kill and WaitForExit run even after a failed assertion, so the host never
                ' outlives the test.
                Host.Kill()
                Host.WaitForExit()
            End Try
        End Using
    End Sub

    Private Shared ReadOnly FileOutlook As String = IO.Path.Combine(IO.Path.GetTempPath(), "Outlook.Display.txt")

    ''' <summary>
    ''' The ticket card's "Allega e invia" (012 FormProprietàChiamata302), holding a ticket as
    ''' ShowDialogConDati leaves it: the attachment is written from those values alone, and the mail
    ''' reaches the Outlook stand-in through CreateObject("Outlook.application").
    ''' </summary>
    <Xunit.Fact>
    Public Sub AllegaEInviaDellaSchedaTicketPreparaLaMailConLAllegato()
        ' Next's upper bound is exclusive, giving 100000 to 999998; a per-run number keeps files
        ' left from earlier runs from matching.
        Dim Numero = New Random().Next(100000, 999999)
        Using Scheda As New LanleRix.Struttura.FormProprietàChiamata302
            ' GetField returns Nothing for an unknown name, so a renamed field makes SetValue
            ' throw.
            Dim Imposta = Sub(Campo As String, Valore As Object) Scheda.GetType().GetField(Campo, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(Scheda, Valore)
            Imposta("NomeServer", "np:nessuno")
            Imposta("NomeDataBase", "LanleRix")
            Imposta("SIDOrganizzazione", Guid.NewGuid)
            Imposta("AnnoRiferimento", 2024)
            Imposta("NumeroChiamata", CLng(Numero))
            ' Raises the button's Click through the protected OnClick without showing the form;
            ' (0) throws if no control of that name exists anywhere in the tree.
            GetType(Windows.Forms.Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Scheda.Controls.Find("ButtonAllegaEInvia", True)(0), {EventArgs.Empty})
        End Using
        ' For example Numero 123456 gives "Ticket 123456-2024.lxo" in the InternetCache folder,
        ' the year coming from AnnoRiferimento.
        Dim Allegato = Environment.GetFolderPath(Environment.SpecialFolder.InternetCache) & "\Ticket " & Numero & "-2024.lxo"
        ' The subject and the indented Attachment line must be consecutive lines of the file.
        Xunit.Assert.Contains("Subject: Invio chiamata Ticket " & Numero & "-2024" & Environment.NewLine & "  Attachment: " & Allegato & Environment.NewLine, IO.File.ReadAllText(FileOutlook))
        Xunit.Assert.True(IO.File.Exists(Allegato))
        IO.File.Delete(Allegato)
    End Sub

End Class
