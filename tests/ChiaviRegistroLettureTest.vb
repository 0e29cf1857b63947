Imports LanleRix.Registry
Imports LanleRix.StoredProcedures
Imports Xunit

''' <summary>
''' 010 ChiaviRegistro: registry reads that a run shows going wrong, on plain input. Mono keeps
''' the registry in files; every key written here is removed or put back.
''' </summary>
Public Class ChiaviRegistroLettureTest

    Private Const CHIAVE_SQL As String = "Microsoft\Microsoft SQL Server"

    ' Job: the local SQL Server instances that the database manager (006) lists from the registry.
    ' Input: beside a working default instance, an instance name that an uninstall left behind, whose
    ' instance key is gone. Rule: the leftover reads as version 0.0.0 and is left out; the working
    ' instance is still listed, by the 32-bit and by the 64-bit reader alike.
    <Fact>
    Public Sub IstanzaSQLRimastaDopoUnaDisinstallazioneNonFermaLElenco()
        Dim Radici = {SoftwareChiaviRegistro(), Microsoft.Win32.Registry.LocalMachine.CreateSubKey("Software")}
        For Each Radice In Radici
            Using K = Radice.CreateSubKey(CHIAVE_SQL)
                K.SetValue("InstalledInstances", New String() {"MSSQLSERVER", "VECCHIA"}, Microsoft.Win32.RegistryValueKind.MultiString)
                Using Nomi = K.CreateSubKey("Instance Names\SQL")
                    Nomi.SetValue("MSSQLSERVER", "MSSQL10_50.MSSQLSERVER")
                    Nomi.SetValue("VECCHIA", "MSSQL10_50.VECCHIA")
                End Using
                K.CreateSubKey("MSSQL10_50.MSSQLSERVER\MSSQLServer\CurrentVersion").SetValue("CurrentVersion", "10.50.1600.1")
                Using Setup = K.CreateSubKey("MSSQL10_50.MSSQLSERVER\Setup")
                    Setup.SetValue("SQLBinRoot", "C:\SQL\Binn")
                    Setup.SetValue("SQLDataRoot", "C:\SQL\Data")
                End Using
            End Using
        Next
        Try
            Dim C As New ChiaviRegistro
            Dim Istanze As New ArrayList
            Assert.True(C.LeggiIstanzeLocaliSQL(Istanze))
            Assert.Equal(10, CType(Assert.Single(Istanze), OggettoIstanzaSQL).VersioneServer.Major)
            Assert.Equal(New Version(0, 0, 0), C.LeggiIstanzaSingolaLocaleSQL64Bit("VECCHIA", False).VersioneServer)
        Finally
            For Each Radice In Radici
                Radice.DeleteSubKeyTree(CHIAVE_SQL, False)
            Next
        End Try
    End Sub

    ' Job: the structure pane of the main window, shown unless the user hid it (default shown).
    ' Input: the setting stored as text that is no number, as "True". Rule: it reads as the default.
    <Fact>
    Public Sub ImpostazioneSiNoIlleggibileDaIlDefault()
        Dim Chiave = "Software\GarbeVo\DimensioneFinestre\FinestraMDIMain"
        ConChiaveRipristinata(Chiave,
            Sub()
                Using K = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(Chiave)
                    K.SetValue("AssetVisible", "True")
                End Using
                Assert.True(New ChiaviRegistro().FinestraMDIMain_Asset_Visible)
            End Sub)
    End Sub

End Class
