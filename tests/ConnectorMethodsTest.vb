''' <summary>
''' 015 DormeNix.RemoteMethods: ConnectorMethods, reached by the console over TCP remoting at /ConnectorMethods, keeps
''' the connector's settings in 001's Metadata under HKLM software\GarbeVo\Connettori\DormeNix\{CONNECTOR_GUID}
''' (Mono's file registry; root counts as administrator). Each test removes the keys it seeds.
''' </summary>
Public Class ConnectorMethodsTest
    Implements IDisposable

    ''' <summary>
    ''' A fresh GUID per test instance keeps each Uninstall entry separate.
    ''' </summary>
    Private ReadOnly Product As Guid = Guid.NewGuid()
    ''' <summary>
    ''' Stays Nothing unless Installa ran, and Dispose then skips the connector key.
    ''' </summary>
    Private ChiaveConnettore As String
    Private Shared ReadOnly RegistroEventi As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "ConnectorMethodsEventLog")

    ' Mono picks the event log of an EventLog when it is built: "local:<dir>" keeps the entries as files.
    ' LanleRixEventLog builds its shared log once, so the choice is made before its first use and undone after.
    Shared Sub New()
        Dim Prima = Environment.GetEnvironmentVariable("MONO_EVENTLOG_TYPE")
        Environment.SetEnvironmentVariable("MONO_EVENTLOG_TYPE", "local:" & RegistroEventi)
        ' RunClassConstructor runs the shared constructor now, while the variable points at the
        ' folder. A later first use does not run it again.
        System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(GetType(DormeNix.RemoteMethods.LanleRixEventLog).TypeHandle)
        ' Setting Nothing removes the variable when it was unset before.
        Environment.SetEnvironmentVariable("MONO_EVENTLOG_TYPE", Prima)
    End Sub

    ' What the connector's installer leaves: its key with the ProductCode, and the Uninstall entry.
    Private Sub Installa(Connettore As DormeNix.RemoteMethods.ConnectorMethods)
        ChiaveConnettore = "GarbeVo\Connettori\DormeNix\{" & Connettore.CONNECTOR_GUID.ToString() & "}"
        ' ProductCode ties the connector key to the Uninstall entry named by the same GUID in
        ' braces.
        SoftwareMetadata().CreateSubKey(ChiaveConnettore).SetValue("ProductCode", Product.ToString())
        SoftwareMetadata().CreateSubKey("Microsoft\Windows\CurrentVersion\Uninstall\{" & Product.ToString() & "}").Close()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If ChiaveConnettore IsNot Nothing Then SoftwareMetadata().DeleteSubKeyTree(ChiaveConnettore, False)
        SoftwareMetadata().DeleteSubKeyTree("Microsoft\Windows\CurrentVersion\Uninstall\{" & Product.ToString() & "}", False)
    End Sub

    <Xunit.Fact>
    Public Sub IlClienteRaggiungeConnectorMethodsSuTcpEIlProbeSumRisponde()
        ' Port 0 lets the system pick a free port. The name keeps this channel apart from any
        ' other TCP channel.
        Dim Canale As New System.Runtime.Remoting.Channels.Tcp.TcpChannel(New Hashtable From {{"name", "ConnectorMethodsTest"}, {"port", 0}}, Nothing, Nothing)
        System.Runtime.Remoting.Channels.ChannelServices.RegisterChannel(Canale, False)
        Dim Servito As New DormeNix.RemoteMethods.ConnectorMethods
        Try
            ' Marshal publishes the existing instance under the URI, and Activator.GetObject then
            ' gets a proxy to it.
            System.Runtime.Remoting.RemotingServices.Marshal(Servito, "ConnectorMethods")
            ' GetUrlsForUri gives the URL with the port actually bound.
            Dim Url As String = Canale.GetUrlsForUri("ConnectorMethods")(0)
            Dim Remoto = DirectCast(Activator.GetObject(GetType(DormeNix.RemoteMethods.ConnectorMethods), Url), DormeNix.RemoteMethods.ConnectorMethods)
            ' The proxy check shows that Sum goes over the channel and does not call the local
            ' object.
            Xunit.Assert.True(System.Runtime.Remoting.RemotingServices.IsTransparentProxy(Remoto))
            Xunit.Assert.Equal(3, Remoto.Sum(1, 2))
        Finally
            ' Disconnecting and unregistering in Finally lets a later run register a channel with
            ' the same name.
            System.Runtime.Remoting.RemotingServices.Disconnect(Servito)
            System.Runtime.Remoting.Channels.ChannelServices.UnregisterChannel(Canale)
        End Try
    End Sub

    <Xunit.Fact>
    Public Sub LeImpostazioniScritteDaUnClienteSiSalvanoNelRegistroEValgonoPerOgniIstanza()
        Dim Connettore As New DormeNix.RemoteMethods.ConnectorMethods
        ' The connector key must exist before the setters write into it.
        Installa(Connettore)
        Connettore.LogDeletionDays = 30
        Connettore.LoggingType = LanleRix.StoredProcedures.LoggingType.WARNING_CRITICAL_SQL

        ' The raw value is read to show that the setter wrote it as a DWORD.
        Xunit.Assert.Equal(30, SoftwareMetadata().OpenSubKey(ChiaveConnettore).GetValue("LogDeletionDays"))
        ' A second instance, built after the writes, sees the same settings.
        Dim Altra As New DormeNix.RemoteMethods.ConnectorMethods
        Xunit.Assert.True(Altra.IsConnectorInstalled)
        Xunit.Assert.Equal(30, Altra.LogDeletionDays)
        Xunit.Assert.Equal(LanleRix.StoredProcedures.LoggingType.WARNING_CRITICAL_SQL, Altra.LoggingType)
    End Sub

    <Xunit.Fact>
    Public Sub SumFuoriDalloIntervalloDegliInteriSollevaOverflow()
        Dim Connettore As New DormeNix.RemoteMethods.ConnectorMethods
        ' Integer.MaxValue + 1 does not fit in an Integer, and the call raises OverflowException
        ' instead of wrapping around.
        Xunit.Assert.Throws(Of OverflowException)(Function() Connettore.Sum(Integer.MaxValue, 1))
    End Sub

    ' Windows-log-only mode with warnings: errors and warnings are written, other rows only when WRITE_ALWAYS; no row reaches SQL.
    <Xunit.Fact>
    Public Sub InModalitaEventiConAvvisiSiScrivonoSoloAvvisiERigheDaRegistrare()
        Dim Prima = Environment.GetEnvironmentVariable("MONO_EVENTLOG_TYPE")
        ' Removing old entries means only this test's rows are counted.
        If System.IO.Directory.Exists(RegistroEventi) Then System.IO.Directory.Delete(RegistroEventi, True)
        ' The variable is set before LanleRixEventLog is built, because Mono chooses the log type
        ' when an EventLog is constructed.
        Environment.SetEnvironmentVariable("MONO_EVENTLOG_TYPE", "local:" & RegistroEventi)
        Try
            Dim Log As New DormeNix.RemoteMethods.LanleRixEventLog("", "", 5, "PC01", "ConnectorMethodsTest", LanleRix.StoredProcedures.LoggingType.WARNING_CRITICAL_SYSTEM)
            Dim Conn = Guid.NewGuid()
            ' WriteRow returns False for all three rows, even for the two the Windows log keeps.
            Xunit.Assert.False(Log.WriteRow(Conn, LanleRix.StoredProcedures.EventLogRowType.INFO, "informazione", LanleRix.StoredProcedures.EventLogWriteType.WRITE_IF_REQUESTED))
            Xunit.Assert.False(Log.WriteRow(Conn, LanleRix.StoredProcedures.EventLogRowType.WARNING, "avviso", LanleRix.StoredProcedures.EventLogWriteType.WRITE_IF_REQUESTED))
            Xunit.Assert.False(Log.WriteRow(Conn, LanleRix.StoredProcedures.EventLogRowType.INFO, "da registrare", LanleRix.StoredProcedures.EventLogWriteType.WRITE_ALWAYS))

            ' Each entry is a .log file somewhere under the folder, and its whole text is read.
            Dim Righe = System.IO.Directory.GetFiles(RegistroEventi, "*.log", System.IO.SearchOption.AllDirectories).Select(Function(F) System.IO.File.ReadAllText(F)).ToList()
            ' Two files: the INFO row with WRITE_IF_REQUESTED is dropped.
            Xunit.Assert.Equal(2, Righe.Count)
            ' The entry type is written as its number, so the assert compares the integer value of
            ' the enum.
            Xunit.Assert.Contains("EntryType: " & CInt(EventLogEntryType.Warning), Righe.Single(Function(R) R.Contains("avviso")))
            Xunit.Assert.Contains("EntryType: " & CInt(EventLogEntryType.Information), Righe.Single(Function(R) R.Contains("da registrare")))
        Finally
            ' Restored and cleaned up in Finally, so a failed assert leaves no local log behind.
            Environment.SetEnvironmentVariable("MONO_EVENTLOG_TYPE", Prima)
            If System.IO.Directory.Exists(RegistroEventi) Then System.IO.Directory.Delete(RegistroEventi, True)
        End Try
    End Sub
End Class
