''' <summary>
''' 005 LanleRix.ConfigurazioneConnettore: the legacy connectors' install keys under HKLM Software\GarbeVo\Connettori
''' (Mono's emulated registry) as ModuloComune and FormWizardConfigurazione read and write them. The web and portal
''' keys are used (013 and 016 test the LanleRixCon and BrariDex keys); each test starts and ends without them.
''' </summary>
Public Class ConfigurazioneConnettoreTest
    Implements IDisposable

    ''' <summary>
    ''' Relative to the key SoftwareChiaviRegistro returns, like CHIAVE_PORTAL below, while
    ''' CHIAVE_SERVIZIO is opened straight from Registry.LocalMachine.
    ''' </summary>
    Private Const CHIAVE_WEB As String = "GarbeVo\Connettori\LanleRixWeb"
    Private Const CHIAVE_PORTAL As String = "GarbeVo\Connettori\LanleRixPortal"
    Private Const CHIAVE_SERVIZIO As String = "SYSTEM\CurrentControlSet\Services\LanleRixCon"

    ''' <summary>
    ''' xUnit builds a new instance for each test and disposes it afterwards, so clearing the keys
    ''' here and in Dispose means each test starts and ends without them.
    ''' </summary>
    Public Sub New()
        EliminaChiavi()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        EliminaChiavi()
    End Sub

    ''' <summary>
    ''' Valori holds name, value pairs, so its count must be even, or the last name reads past the
    ''' end of the array. CreateSubKey also opens a key that already exists, so repeated calls add
    ''' values to the same key. The key is returned open, and each caller closes it.
    ''' </summary>
    Private Shared Function CreaChiave(ByVal Percorso As String, ByVal ParamArray Valori() As Object) As Microsoft.Win32.RegistryKey
        Dim Chiave = SoftwareChiaviRegistro().CreateSubKey(Percorso)
        For I As Integer = 0 To Valori.Length - 1 Step 2
            ' SetValue without a kind stores an Integer as a DWORD and a String as a string value,
            ' so GetValue gives back the same .NET type.
            Chiave.SetValue(CStr(Valori(I)), Valori(I + 1))
        Next
        Return Chiave
    End Function

    Private Shared Sub EliminaChiavi()
        ' The False argument lets a missing key pass without an exception, so deleting twice is
        ' harmless.
        SoftwareChiaviRegistro().DeleteSubKeyTree(CHIAVE_WEB, False)
        SoftwareChiaviRegistro().DeleteSubKeyTree(CHIAVE_PORTAL, False)
        Microsoft.Win32.Registry.LocalMachine.DeleteSubKeyTree(CHIAVE_SERVIZIO, False)
    End Sub

    ''' <summary>ModuloComune is a Friend module: its members are reached by name.</summary>
    Private Shared Function Modulo(ByVal Nome As String, ByVal ParamArray Argomenti() As Object) As Object
        Dim Tipo = GetType(LanleRix.ConfigurazioneConnettore.TipoComponente).Assembly.GetType("LanleRix.ConfigurazioneConnettore.ModuloComune")
        ' GetMethod with only a name finds a public method, and it throws if the name is
        ' overloaded. The target is Nothing because module members are Shared. ByRef parameters
        ' are written back into Argomenti, and exceptions from the method come out wrapped in
        ' TargetInvocationException.
        Return Tipo.GetMethod(Nome).Invoke(Nothing, Argomenti)
    End Function

    <Xunit.Fact>
    Public Sub VersioneDelConnettoreDalRegistroConBuildERevisioneSeparate()
        ' ProductVersion packs build and revision as build*100+revision; a missing key gives 0.0.0 with no message.
        Xunit.Assert.Equal(New Version(0, 0, 0), Modulo("LeggiVersioneLanleRixWebDaRegistry"))
        ' 1203 splits into build 12 (1203 \ 100) and revision 3 (1203 Mod 100), giving 3.5.12.3.
        CreaChiave(CHIAVE_WEB, "ProductVersion", "3.5.1203").Close()
        Xunit.Assert.Equal(New Version(3, 5, 12, 3), Modulo("LeggiVersioneLanleRixWebDaRegistry"))
        ' A remainder of 0 gives a three-part version, and Version(3,5,12) differs from
        ' Version(3,5,12,0).
        CreaChiave(CHIAVE_WEB, "ProductVersion", "3.5.1200").Close()
        Xunit.Assert.Equal(New Version(3, 5, 12), Modulo("LeggiVersioneLanleRixWebDaRegistry"))
    End Sub

    <Xunit.Fact>
    Public Sub ChiavePerDisinstallazioneLeggeServerDatabaseTimeOutEVirtualDirectory()
        CreaChiave(CHIAVE_PORTAL, "NomeServerLanleRix", "SRV01", "NomeDataBaseLanleRix", "LanleRix", "ConnectionTimeOut", 45, "VirtualDirectory", "LanleRixPortal").Close()
        ' The arguments after the component type are server, database, time-out and virtual
        ' directory. The method fills them through ByRef.
        Dim Argomenti() As Object = {LanleRix.ConfigurazioneConnettore.TipoComponente.PORTAL_CONNECTOR, "", "", 0, ""}
        Xunit.Assert.True(CBool(Modulo("LeggiChiaveConnettorePerDisinstallazione", Argomenti)))
        ' Skip(1) drops the component type, leaving only the values the method wrote back.
        Xunit.Assert.Equal(New Object() {"SRV01", "LanleRix", 45, "LanleRixPortal"}, Argomenti.Skip(1).ToArray())
    End Sub

    <Xunit.Fact>
    Public Sub ChiavePerDisinstallazioneVeraConUnSoloNomeFalsaSenzaNomi()
        Dim Argomenti() As Object
        CreaChiave(CHIAVE_WEB, "ConnectionTimeOut", 45).Close()
        ' The array is rebuilt before each call, so values written back by an earlier call cannot
        ' carry over.
        Argomenti = {LanleRix.ConfigurazioneConnettore.TipoComponente.WEB_CONNECTOR, Nothing, Nothing, 0, Nothing}
        Xunit.Assert.False(CBool(Modulo("LeggiChiaveConnettorePerDisinstallazione", Argomenti)))
        ' The database name is added to the key that already holds the time-out.
        CreaChiave(CHIAVE_WEB, "NomeDataBaseLanleRix", "LanleRix").Close()
        Argomenti = {LanleRix.ConfigurazioneConnettore.TipoComponente.WEB_CONNECTOR, Nothing, Nothing, 0, Nothing}
        Xunit.Assert.True(CBool(Modulo("LeggiChiaveConnettorePerDisinstallazione", Argomenti)))
    End Sub

    <Xunit.Fact>
    Public Sub LetturaDelConnettoreWebFalsaSenzaChiaveEdEccezioneConTimeOutNonNumerico()
        ' Sentinel values show whether the method touched its outputs when the key is missing.
        Dim Argomenti() As Object = {"prima", "prima", 7, 7, 7}
        Xunit.Assert.False(CBool(Modulo("LeggiChiaveLMGarbevoLanleRixWeb", Argomenti)))
        Xunit.Assert.Equal("prima", Argomenti(0))
        ' A string time-out that is not a number cannot be converted to the numeric output.
        CreaChiave(CHIAVE_WEB, "NomeServerLanleRix", "SRV01", "ConnectionTimeOut", "trenta").Close()
        Dim Errore = Xunit.Assert.Throws(Of System.Reflection.TargetInvocationException)(Function() Modulo("LeggiChiaveLMGarbevoLanleRixWeb", Argomenti))
        Xunit.Assert.IsType(Of InvalidCastException)(Errore.InnerException)
    End Sub

    <Xunit.Fact>
    Public Sub IlWizardSalvaLaNuovaConnessioneNellaChiaveDelConnettore()
        ' The stored AsyncQueryTimeOut is not among the values the wizard saves, so it shows
        ' whether untouched values survive the save.
        CreaChiave(CHIAVE_WEB, "ProductVersion", "3.5.100", "NomeServerLanleRix", "VECCHIO", "NomeDataBaseLanleRix", "Vecchio", "ConnectionTimeOut", 5, "AsyncQueryTimeOut", 9).Close()
        Using Wizard As New LanleRix.ConfigurazioneConnettore.FormWizardConfigurazione
            Xunit.Assert.True(Wizard.CaricaConfigurazioneAttuale(LanleRix.ConfigurazioneConnettore.TipoComponente.WEB_CONNECTOR))
            ' A stored time-out below the control's minimum keeps the default of 60.
            Xunit.Assert.Equal(60D, CType(Wizard.Controls.Find("UpDownConnectionTimeOut", True)(0), NumericUpDown).Value)
            Xunit.Assert.Equal("VECCHIO", Wizard.Controls.Find("TextBoxNomeServerLanleRix", True)(0).Text)
            ' The wizard is disposed before the key is reopened, so the asserts read what was
            ' persisted.
            Xunit.Assert.True(Wizard.SalvaConfigurazione("SRV02", "LanleRix2", 90, "RALBETO", "SMS"))
        End Using
        Using Chiave = SoftwareChiaviRegistro().OpenSubKey(CHIAVE_WEB)
            Xunit.Assert.Equal("SRV02", Chiave.GetValue("NomeServerLanleRix"))
            Xunit.Assert.Equal("LanleRix2", Chiave.GetValue("NomeDataBaseLanleRix"))
            ' The saved time-out is an Integer, so it was stored as a DWORD.
            Xunit.Assert.Equal(90, Chiave.GetValue("ConnectionTimeOut"))
            Xunit.Assert.Equal(9, Chiave.GetValue("AsyncQueryTimeOut"))
            ' RALBETO names are written only for the RALBETO connector.
            Xunit.Assert.Null(Chiave.GetValue("NomeServerRALBETO"))
        End Using
    End Sub

    <Xunit.Fact>
    Public Sub IlWizardNonSiApreSeIlConnettoreNonEInstallato()
        Using Wizard As New LanleRix.ConfigurazioneConnettore.FormWizardConfigurazione
            ' The constructor deleted the portal key, so loading finds no install.
            Xunit.Assert.False(Wizard.CaricaConfigurazioneAttuale(LanleRix.ConfigurazioneConnettore.TipoComponente.PORTAL_CONNECTOR))
        End Using
    End Sub

    <Xunit.Fact>
    Public Sub CulturaDiDefaultScrittaSoloSeLaChiaveEsiste()
        ' The key is absent, and the write must not create it.
        Modulo("ScriviChiaveLMConnettore", New Globalization.CultureInfo("it-IT"), LanleRix.ConfigurazioneConnettore.TipoComponente.PORTAL_CONNECTOR)
        Xunit.Assert.Null(SoftwareChiaviRegistro().OpenSubKey(CHIAVE_PORTAL))
        ' An empty key is enough for the culture name to be written.
        CreaChiave(CHIAVE_PORTAL).Close()
        Modulo("ScriviChiaveLMConnettore", New Globalization.CultureInfo("it-IT"), LanleRix.ConfigurazioneConnettore.TipoComponente.PORTAL_CONNECTOR)
        Xunit.Assert.Equal("it-IT", SoftwareChiaviRegistro().OpenSubKey(CHIAVE_PORTAL).GetValue("DefaultCulture"))
    End Sub

    <Xunit.Fact>
    Public Sub DipendenzaDelServizioDelConnettoreRimossa()
        Using Chiave = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(CHIAVE_SERVIZIO)
            ' The dependency is a multi-string value. Start is a second value used to check that
            ' only the dependency goes.
            Chiave.SetValue("DependOnService", New String() {"MSSQLSERVER"}, Microsoft.Win32.RegistryValueKind.MultiString)
            Chiave.SetValue("Start", 2)
        End Using
        Modulo("EliminaDipendenzeServiziSeSQLServerLocale", LanleRix.ConfigurazioneConnettore.TipoComponente.CONNECTOR)
        Using Chiave = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(CHIAVE_SERVIZIO)
            Xunit.Assert.Null(Chiave.GetValue("DependOnService"))
            ' The rest of the service key is left as it was.
            Xunit.Assert.Equal(2, Chiave.GetValue("Start"))
        End Using
    End Sub
End Class
