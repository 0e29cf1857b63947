' Every test creates the connector key with Installa, writes through one Metadata, checks the raw
' registry value with Valore and reads it back through a second Metadata on the same UpgradeCode.
' The second instance can only see a value that reached the registry. Dispose deletes both key
' trees, whether or not the test created them.
Imports DormeNix.Metadata
Imports LanleRix.StoredProcedures
Imports Xunit

' Part 001: the connector metadata kept under HKLM\software\GarbeVo\Connettori\DormeNix\{UpgradeCode}
' (Mono keeps HKLM in files). Each test uses its own UpgradeCode and removes its keys afterwards.
Public Class MetadataTest
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test gets its own UpgradeCode and its own
    ''' connector key.
    ''' </summary>
    Private ReadOnly Upgrade As Guid = Guid.NewGuid()
    ''' <summary>
    ''' Product is stored as the connector's ProductCode and also names its Uninstall entry; without
    ''' that entry the metadata is neither readable nor writable.
    ''' </summary>
    Private ReadOnly Product As Guid = Guid.NewGuid()

    Private ReadOnly Property ChiaveConnettore As String
        Get
            Return "GarbeVo\Connettori\DormeNix\{" & Upgrade.ToString() & "}"
        End Get
    End Property

    ' What the connector's installer leaves behind: its key with the ProductCode and, when installed, the Uninstall entry.
    Private Sub Installa(Optional ConUninstall As Boolean = True)
        SoftwareMetadata().CreateSubKey(ChiaveConnettore).SetValue("ProductCode", Product.ToString())
        ' Passing False leaves only the connector key, which is the not-installed case.
        If ConUninstall Then SoftwareMetadata().CreateSubKey("Microsoft\Windows\CurrentVersion\Uninstall\{" & Product.ToString() & "}")
    End Sub

    Private Function Valore(Nome As String, Optional SubKey As String = "") As Object
        ' Valore returns Nothing for a missing key as well as a missing value, so Assert.Null
        ' covers both; for example, ("TaskSwSun", "Tasks\SYNC") opens the SYNC key under Tasks.
        Dim K = SoftwareMetadata().OpenSubKey(ChiaveConnettore & If(SubKey = "", "", "\" & SubKey))
        Return If(K Is Nothing, Nothing, K.GetValue(Nome))
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' With False, DeleteSubKeyTree does not throw on a missing key, so cleanup also works
        ' after Installa(False) or a failed test.
        SoftwareMetadata().DeleteSubKeyTree(ChiaveConnettore, False)
        SoftwareMetadata().DeleteSubKeyTree("Microsoft\Windows\CurrentVersion\Uninstall\{" & Product.ToString() & "}", False)
    End Sub

    Private Shared Function Task(Chiave As String) As OpenConnectorTask
        ' Chiave names the task's subkey under Tasks.
        Return New OpenConnectorTask(0, Chiave, "Sincronizzazione", True, False, False, False, False, False, False)
    End Function

    <Fact>
    Public Sub ImpostazioniDelConnettoreScritteSiRileggonoDalRegistro()
        Installa()
        Dim M As New Metadata(Upgrade)
        Assert.True(M.IsMetadataWritable)
        Dim Org = Guid.NewGuid()
        M.LanleRixServerName = "SRV01\SQL"
        M.LogDeletionDays = 30
        M.FilterOrganization = Org

        Assert.Equal("SRV01\SQL", Valore("LanleRixServerName"))
        Dim Riletto As New Metadata(Upgrade)
        Assert.Equal("SRV01\SQL", Riletto.LanleRixServerName)
        Assert.Equal(30, Riletto.LogDeletionDays)
        Assert.Equal(Org, Riletto.FilterOrganization)
    End Sub

    <Fact>
    Public Sub PianificazioneDelTaskSiSalvaNellaSuaChiaveSottoTasks()
        Installa()
        Dim M As New Metadata(Upgrade)
        ' The task list must be set before the indexed task properties are used; the reread
        ' instance gets the same list, so index 0 again maps to the SYNC key.
        M.ConnectorTasks = {Task("SYNC")}
        M.TaskSwSun(0) = True
        ' The default indexer on task 0 is what the reread instance reports as IsTaskEnabled(0).
        M(0) = True

        ' The Boolean is stored as the number 1.
        Assert.Equal(1, Valore("TaskSwSun", "Tasks\SYNC"))
        Dim Riletto As New Metadata(Upgrade)
        Riletto.ConnectorTasks = {Task("SYNC")}
        Assert.True(Riletto.TaskSwSun(0))
        Assert.True(Riletto.IsTaskEnabled(0))
        Assert.False(Riletto.TaskSwMon(0))
    End Sub

    <Fact>
    Public Sub IlCostruttoreDelConnettoreRegistraIMetadatiStaticiEIlNumeroDiTaskDichiarato()
        Installa()
        Dim M As New Metadata(Upgrade, False, ConnectorType.NT_SERVICE, False, "http://garbevo", "GarbeVo", New Version(3, 5, 2),
                              ConfigurazioneLanleRix.STANDARD, True, {"it-IT"}, {"Italiano"}, "DormeNixSvc", True, False, 9090, False, True, True,
                              {HardwareObjectUniquenessType.HARDWARE_GUID}, {WorkstationObjectUniquenessType.DESCRIPTION}, False, False,
                              False, 0, True, False, 0, True, 4, False, 0, 1, {Task("FULL"), Task("EXTRA")})
        Assert.True(M.IsMetadataWritable)

        Dim Riletto As New Metadata(Upgrade)
        Assert.Equal(New Version(3, 5, 2), Riletto.MinimumDBVersion)
        Assert.Equal(ConfigurazioneLanleRix.STANDARD, Riletto.MinimumDBConfiguration)
        Assert.Equal(ConnectorType.NT_SERVICE, Riletto.ConnectorType)
        Assert.Equal("DormeNixSvc", Riletto.ServiceName)
        ' Uniqueness types are stored as a string array of their Short values.
        Assert.Equal({CStr(CShort(HardwareObjectUniquenessType.HARDWARE_GUID))}, DirectCast(Valore("HardwareObjectAvailableUniquenessTypes"), String()))
        ' Only the declared number of tasks is kept and gets its key.
        Assert.NotNull(SoftwareMetadata().OpenSubKey(ChiaveConnettore & "\Tasks\FULL"))
        Assert.Null(SoftwareMetadata().OpenSubKey(ChiaveConnettore & "\Tasks\EXTRA"))
    End Sub

    <Fact>
    Public Sub SenzaConnettoreInstallatoNonSiScriveNullaEValgonoIPredefiniti()
        Installa(ConUninstall:=False)
        Dim M As New Metadata(Upgrade)
        Assert.False(M.IsMetadataWritable)
        Assert.False(M.IsMetadataReadable)
        M.LanleRixServerName = "SRV01"
        M.LogDeletionDays = 30

        Assert.Null(Valore("LanleRixServerName"))
        Assert.Null(Valore("LogDeletionDays"))
        ' Nothing was written, so the read falls back to its default of 1.
        Assert.Equal(1, M.LogDeletionDays)
        Assert.Equal(Guid.Empty, M.FilterOrganization)
    End Sub

    <Fact>
    Public Sub ValoriFuoriSogliaONonValidiSiLeggonoComePredefiniti()
        Installa()
        Dim M As New Metadata(Upgrade)
        ' The raw value is written and the floor of 1 is applied on read.
        M.LogDeletionDays = 0
        M.ApprovalListDeletionMinutes = -5
        Assert.Equal(0, Valore("LogDeletionDays"))
        Assert.Equal(1, New Metadata(Upgrade).LogDeletionDays)
        ' A stored -5 is also below the floor, so it reads as 1.
        Assert.Equal(1, New Metadata(Upgrade).ApprovalListDeletionMinutes)

        SoftwareMetadata().OpenSubKey(ChiaveConnettore, True).SetValue("FilterOrganization", "non-un-guid")
        SoftwareMetadata().OpenSubKey(ChiaveConnettore, True).SetValue("MinimumDBVersion", "3")
        Dim Riletto As New Metadata(Upgrade)
        ' A string that does not parse as a Guid reads as Guid.Empty.
        Assert.Equal(Guid.Empty, Riletto.FilterOrganization)
        ' "3" has a single component, which Version cannot parse, so the read falls back to 3.5.0.
        Assert.Equal(New Version(3, 5, 0), Riletto.MinimumDBVersion)
    End Sub

End Class
