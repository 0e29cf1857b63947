''' <summary>
''' 016 BrariDex.MetodiRemoti, and 013 LanleRixCon.MetodiRemoti mended like it: the
''' connectors' remote methods on their settings under HKLM Software\GarbeVo\Connettori (Mono's
''' emulated registry) and on the data they copy. Each test starts and ends without the two keys.
''' </summary>
Public Class MetodiRemotiDatiCopiatiTest
    Implements IDisposable

    Private Const CHIAVE_BRARIDEX As String = "GarbeVo\Connettori\BrariDex"
    Private Const CHIAVE_LANLERIXCON As String = "GarbeVo\Connettori\LanleRixCon"

    Public Sub New()
        SoftwareChiaviRegistro().DeleteSubKeyTree(CHIAVE_BRARIDEX, False)
        SoftwareChiaviRegistro().DeleteSubKeyTree(CHIAVE_LANLERIXCON, False)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        SoftwareChiaviRegistro().DeleteSubKeyTree(CHIAVE_BRARIDEX, False)
        SoftwareChiaviRegistro().DeleteSubKeyTree(CHIAVE_LANLERIXCON, False)
    End Sub

    ' A product version stored with major and minor only is read as that version, not as an exception.
    <Xunit.Fact>
    Public Sub VersioneProdottoConSoliMajorEMinorVieneLetta()
        Using Chiave = SoftwareChiaviRegistro().CreateSubKey(CHIAVE_BRARIDEX)
            Chiave.SetValue("ProductVersion", "3.5")
        End Using
        Xunit.Assert.Equal(New Version(3, 5, 0), New BrariDex.MetodiRemoti.Metodi().VersioneConnettore())
    End Sub

    ' The same version under 013's key, read by the LanleRixCon update run's version check.
    <Xunit.Fact>
    Public Sub VersioneConnettoreLanleRixConConDueSoleParti()
        Using Chiave = SoftwareChiaviRegistro().CreateSubKey(CHIAVE_LANLERIXCON)
            Chiave.SetValue("ProductVersion", "3.5")
        End Using
        Xunit.Assert.Equal(New Version(3, 5, 0), New LanleRixCon.MetodiRemoti.Metodi().LeggiVersioneTalleEldedexDaRegistry())
    End Sub

    ' A dotted host name is not an IPv4 address: the copy keeps it out of the IPv4 field.
    <Xunit.Fact>
    Public Sub NomeHostConPuntiNonEUnIPv4()
        Xunit.Assert.False(New BrariDex.MetodiRemoti.Metodi().IsIPv4("srv01.garbevo.local"))
    End Sub

End Class
