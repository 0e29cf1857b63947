' Stand-in for the connectors' remoting host: the Windows services LanleRixCon, BrariDex and
' DormeNix (LanleRix Open), which served the project's own remote classes over TCP remoting and do
' not exist on these machines. It adds no logic: the work is done by the classes of parts 013, 016
' and 015. Usage: mono ConnectorHost.exe <port LanleRixCon> <port BrariDex> <port DormeNix>
' Serves tcp://127.0.0.1:<port>/Metodi (013 and 016, hence two ports) and /ConnectorMethods (015),
' until the process is stopped (Ctrl+C or kill). One application domain per service, because a
' remoting URI names one type per domain and both Metodi classes use /Metodi.
Module ConnectorHost

    Sub Main(ByVal Argomenti As String())
        Dim Servizi = {GetType(LanleRixCon.MetodiRemoti.Metodi), GetType(BrariDex.MetodiRemoti.Metodi), GetType(DormeNix.RemoteMethods.ConnectorMethods)}
        For i = 0 To 2
            Dim Dominio = AppDomain.CreateDomain(Servizi(i).FullName)
            Dim Servizio = DirectCast(Dominio.CreateInstanceAndUnwrap(GetType(Servizio).Assembly.FullName, GetType(Servizio).FullName), Servizio)
            Console.WriteLine(Servizio.Avvia(Servizi(i).AssemblyQualifiedName, CInt(Argomenti(i))))
        Next
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub

    ''' <summary>Registers one TCP channel on 127.0.0.1 and one SingleCall service in its own domain.</summary>
    Public Class Servizio
        Inherits MarshalByRefObject

        Public Function Avvia(ByVal NomeTipo As String, ByVal Porta As Integer) As String
            Dim Tipo = Type.GetType(NomeTipo, True)
            Dim Uri = If(Tipo Is GetType(DormeNix.RemoteMethods.ConnectorMethods), "ConnectorMethods", "Metodi")
            Runtime.Remoting.Channels.ChannelServices.RegisterChannel(New Runtime.Remoting.Channels.Tcp.TcpChannel(New Hashtable From {{"name", "tcp " & Tipo.FullName}, {"port", Porta}, {"bindTo", "127.0.0.1"}}, Nothing, Nothing), False)
            Runtime.Remoting.RemotingConfiguration.RegisterWellKnownServiceType(Tipo, Uri, Runtime.Remoting.WellKnownObjectMode.SingleCall)
            Return "tcp://127.0.0.1:" & Porta & "/" & Uri & " " & Tipo.FullName
        End Function

    End Class

End Module
