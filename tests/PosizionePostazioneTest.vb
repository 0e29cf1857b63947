Imports System.Net
Imports System.Net.Sockets
Imports Xunit

''' <summary>
''' The 3.0.0 and 3.0.1 load forms (004 FormCaricamentoDatiTabellaLogEreditato300/301).
''' StringaPosizionePostazione looks the workstation up on the server its caller passes, not on the
''' form's own one (here a named pipe that does not exist). A local listener stands in for the
''' passed server: it takes the connection and drops it, so the open fails and the method returns
''' the error text.
''' </summary>
Public Class PosizionePostazioneTest

    <Theory>
    <InlineData(GetType(LanleRix.FormCaricamentoDatiTabellaLogEreditato300))>
    <InlineData(GetType(LanleRix.FormCaricamentoDatiTabellaLogEreditato301))>
    Public Sub StringaPosizionePostazione_UsaIlServerPassato(Tipo As Type)
        Dim Ascolto As New TcpListener(IPAddress.Loopback, 0)
        Ascolto.Start()
        Try
            Dim Arrivo = Ascolto.AcceptTcpClientAsync()
            Arrivo.ContinueWith(Sub(A) If A.Status = Threading.Tasks.TaskStatus.RanToCompletion Then A.Result.Close())
            Dim Server = "127.0.0.1," & CType(Ascolto.LocalEndpoint, IPEndPoint).Port
            Using Finestra As Form = CType(Activator.CreateInstance(Tipo), Form)
                Dim Campo = Function(Nome As String) GetType(LanleRix.FormMDIChildGenerico).GetField(Nome, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
                Campo("NomeServer_internal").SetValue(Finestra, "np:nessuno")
                Campo("ConnectionTimeOut_internal").SetValue(Finestra, CShort(2))
                Dim Posizione As String = CType(Finestra, Object).StringaPosizionePostazione(Server, "LanleRix", CShort(2), Guid.NewGuid(), Guid.NewGuid())
                Assert.NotEqual("", Posizione)
            End Using
            Assert.True(Arrivo.Wait(5000))
        Finally
            Ascolto.Stop()
        End Try
    End Sub

End Class
