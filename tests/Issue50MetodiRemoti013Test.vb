''' <summary>
''' Issue 50 (013 LanleRixCon.MetodiRemoti): faults mended like the listed ones of 016, on the
''' connector key under HKLM Software\GarbeVo\Connettori\LanleRixCon (Mono's emulated registry).
''' Each test starts and ends without the LanleRixCon key.
''' </summary>
Public Class Issue50MetodiRemoti013Test
    Implements IDisposable

    Private Const CHIAVE_LANLERIXCON As String = "GarbeVo\Connettori\LanleRixCon"

    Public Sub New()
        SoftwareChiaviRegistro().DeleteSubKeyTree(CHIAVE_LANLERIXCON, False)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        SoftwareChiaviRegistro().DeleteSubKeyTree(CHIAVE_LANLERIXCON, False)
    End Sub

    ' A product version stored with only major and minor parts is read as major.minor.0, not
    ' thrown back to the update run that checks the connector version.
    <Xunit.Fact>
    Public Sub VersioneConnettoreConDueSoleParti()
        Using Chiave = SoftwareChiaviRegistro().CreateSubKey(CHIAVE_LANLERIXCON)
            Chiave.SetValue("ProductVersion", "3.5")
        End Using
        Xunit.Assert.Equal(New Version(3, 5, 0), New LanleRixCon.MetodiRemoti.Metodi().LeggiVersioneTalleEldedexDaRegistry())
    End Sub

End Class
