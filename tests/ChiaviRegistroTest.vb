Imports LanleRix.Registry
Imports Xunit

''' <summary>
''' Settings kept by ChiaviRegistro under HKCU\Software\GarbeVo and HKLM software\GarbeVo (Mono's emulated registry).
''' Each test removes the values it wrote, so later reads meet the defaults again.
''' </summary>
Public Class ChiaviRegistroTest

    Private Shared Sub CancellaValore(Percorso As String, Nome As String)
        Using K = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo\" & Percorso, True)
            If K IsNot Nothing Then K.DeleteValue(Nome, False)
        End Using
    End Sub

    ' Job: the connection time-out of Options > Advanced, read by FormMDIMain and every query.
    ' Rules: writes are clamped to 30..120; a missing value reads as the default 30.
    <Fact>
    Public Sub ConnectionTimeOutSiSalvaEntroILimiti()
        Dim C As New ChiaviRegistro
        C.ConnectionTimeOut = 45
        Assert.Equal(45S, New ChiaviRegistro().ConnectionTimeOut)
        C.ConnectionTimeOut = 500
        Assert.Equal(C.ConnectionTimeOut_MaxValue, C.ConnectionTimeOut)
        C.ConnectionTimeOut = 5
        Assert.Equal(C.ConnectionTimeOut_MinValue, C.ConnectionTimeOut)
        CancellaValore("Opzioni\Avanzate", "ConnectionTimeOut")
        Assert.Equal(30S, C.ConnectionTimeOut)
    End Sub

    ' Job: main-window geometry and structure-pane visibility, restored at start and saved on close.
    ' Rule: booleans are stored as DWORD 1/0, and only 1 reads back as True.
    <Fact>
    Public Sub GeometriaFinestraPrincipaleSiRipristina()
        Dim C As New ChiaviRegistro
        C.FinestraMDIMain_Width = 800
        C.FinestraMDIMain_Asset_Visible = False
        Dim Riletto As New ChiaviRegistro
        Assert.Equal(800, Riletto.FinestraMDIMain_Width)
        Assert.False(Riletto.FinestraMDIMain_Asset_Visible)
        Using K = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo\DimensioneFinestre\FinestraMDIMain", True)
            Assert.Equal(0, K.GetValue("AssetVisible"))
            K.SetValue("AssetVisible", 2, Microsoft.Win32.RegistryValueKind.DWord)
        End Using
        Assert.False(Riletto.FinestraMDIMain_Asset_Visible)
        CancellaValore("DimensioneFinestre\FinestraMDIMain", "AssetVisible")
        CancellaValore("DimensioneFinestre\FinestraMDIMain", "FormWidth")
        Assert.True(Riletto.FinestraMDIMain_Asset_Visible)
        Assert.Equal(100, Riletto.FinestraMDIMain_Width)
    End Sub

    ' Job: the interface language chosen in Options. Rule: an unknown stored name reads as the default (it-IT).
    <Fact>
    Public Sub LinguaPredefinitaSiSalvaEUnNomeIgnotoDaIlDefault()
        Dim C As New ChiaviRegistro
        C.DefaultCulture = New Globalization.CultureInfo("en-US")
        Assert.True(C.DefaultCultureIsDefined)
        Assert.Equal("en-US", New ChiaviRegistro().DefaultCulture.Name)
        Using K = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo\Opzioni\Avanzate", True)
            K.SetValue("DefaultCulture", "non-una-lingua")
        End Using
        Assert.Equal("it-IT", C.DefaultCulture.Name)
        CancellaValore("Opzioni\Avanzate", "DefaultCulture")
        Assert.False(C.DefaultCultureIsDefined)
    End Sub

    ' Job: chart appearance; colours are kept by name.
    <Fact>
    Public Sub ColoreDelGraficoSiSalvaPerNome()
        Dim C As New ChiaviRegistro
        C.GraficiLegendaBackColor = Drawing.Color.Gold
        Assert.Equal(Drawing.Color.Gold.ToArgb, New ChiaviRegistro().GraficiLegendaBackColor.ToArgb)
        CancellaValore("Grafici\Legenda", "BackColor")
    End Sub

    ' Job: the auto-update step reached last, so an interrupted update can be resumed.
    <Fact>
    Public Sub UltimaFaseDiAggiornamentoSiSalva()
        Dim C As New ChiaviRegistro
        C.UltimaFaseAutoUpdateEseguita = UltimaAzioneUpdate.PRIMA_DI_SHELL_COMANDO_INSTALLAZIONE
        Assert.Equal(UltimaAzioneUpdate.PRIMA_DI_SHELL_COMANDO_INSTALLAZIONE, New ChiaviRegistro().UltimaFaseAutoUpdateEseguita)
        CancellaValore("Varie", "UltimaFaseAutoUpdateEseguita")
        Assert.Equal(UltimaAzioneUpdate.NESSUNA_AZIONE, C.UltimaFaseAutoUpdateEseguita)
    End Sub

    ' Job: the remote-control launchers of Options, saved under HKCU\Software\GarbeVo\RemoteControl.
    ' Rules: values carry a three-digit slot suffix, the icon as hex text; a deleted entry is saved blank;
    ' an index out of range gives Nothing.
    <Fact>
    Public Sub ControlliRemotiSiSalvanoERileggono()
        Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\GarbeVo").Close() ' made by any earlier setting
        Dim C As New ChiaviRegistro
        C.LeggiChiaveCurrentUserGarbeVoControlloRemoto()
        C.ControlloRemoto(2).TitoloControllo = "VNC"
        C.ControlloRemoto(2).PercorsoEseguibile = "/usr/bin/vncviewer"
        C.ControlloRemoto(2).StringaParametri = "%IP%"
        C.ControlloRemoto(2).ImmagineStringa = "89504E47"
        C.ControlloRemoto(3).TitoloControllo = "Eliminato"
        C.ControlloRemoto(3).OggettoEliminato = True
        C.ScriviChiaveCurrentUserSoftwareGarbeVoControlloRemoto()
        Using K = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo\RemoteControl")
            Assert.Equal("VNC", K.GetValue("Titolo002"))
            Assert.Equal("", K.GetValue("Titolo003"))
        End Using
        Dim R As New ChiaviRegistro
        R.LeggiChiaveCurrentUserGarbeVoControlloRemoto()
        Assert.Equal("/usr/bin/vncviewer", R.ControlloRemoto(2).PercorsoEseguibile)
        Assert.Equal("%IP%", R.ControlloRemoto(2).StringaParametri)
        Assert.Equal("89504E47", R.ControlloRemoto(2).ImmagineStringa)
        Assert.Equal("", R.ControlloRemoto(3).TitoloControllo)
        Assert.Null(R.ControlloRemoto(R.NumeroControlliRemoti))
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\GarbeVo\RemoteControl", False)
    End Sub

    ' Job: the console's install data in HKLM Software\GarbeVo\LanleRixNet (update check, image folder).
    ' Rules: build 301 of ProductVersion means 3.x.3.1; without the key the read fails with version 0.0.0.
    <Fact>
    Public Sub DatiInstallazioneConsoleDaLocalMachine()
        Dim C As New ChiaviRegistro
        Dim Software = SoftwareChiaviRegistro()
        Using K = Software.CreateSubKey("GarbeVo\LanleRixNet")
            K.SetValue("ProductVersion", "3.5.301")
            K.SetValue("HomeDirectory", "/opt/lanlerix")
            K.SetValue("PercorsoAggiornamenti", "http://aggiornamenti")
        End Using
        Dim Versione As Version = Nothing, Percorso As String = "", Aggiornamenti As String = ""
        Assert.True(C.LeggiChiaveLMSoftwareGarbeVoLanleRixNet(Versione, Percorso, Aggiornamenti))
        Assert.Equal(New Version(3, 5, 3, 1), Versione)
        Assert.Equal("/opt/lanlerix", Percorso)
        Assert.Equal("http://aggiornamenti", Aggiornamenti)
        Software.DeleteSubKeyTree("GarbeVo\LanleRixNet", False)
        Assert.False(C.LeggiChiaveLMSoftwareGarbeVoLanleRixNet(Versione, Percorso, Aggiornamenti))
        Assert.Equal(New Version(0, 0, 0), Versione)
    End Sub

End Class
