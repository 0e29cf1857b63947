' Reads connector versions and database settings from values under GarbeVo\Connettori in the key
' that ChiaviRegistro.ChiaveLocalMachineSoftware32Bit returns. It also writes the DefaultCulture
' value, removes service dependencies, and checks the LanleRix and RALBETO databases over
' SqlClient. The version readers unpack a registry build number into build and revision.
' ConnettiALanleRix takes such a version together with the server, database and timeout that the
' LeggiChiave readers return through ByRef parameters. It asks SP whether the database is
' readable, then calls RecuperaVersioneMinimaConnettore for three of the four connector types it
' lists. The module keeps no fields: each method makes its own ChiaviRegistro, SP or connection,
' and failures surface through MsgBox or a False or 0.0.0 result.
Option Strict On
Imports Microsoft.Win32
Imports LanleRix.Registry
''' <summary>
''' Public members of a Module can be called without qualification from the rest of the project.
''' </summary>
Module ModuloComune

    ''' <summary>
    ''' Reads ProductVersion of the LanleRixCon connector from the 32-bit software key and unpacks
    ''' its build. Returns 0.0.0 on any failure.
    ''' </summary>
    Public Function LeggiVersioneLanleRixConDaRegistry() As Version
        ' The LocalMachine value is only a starting value; the Try below overwrites it, and the
        ' later reads run only when that open did not throw.
        Dim RegLanleRixCon As RegistryKey = Microsoft.Win32.Registry.LocalMachine
        Dim trovatoErrore As Boolean = False
        Dim Chiave As LanleRix.Registry.ChiaviRegistro = New LanleRix.Registry.ChiaviRegistro
        ' VersioneConnettore holds the raw registry value and VersioneConnettoreFinale the
        ' unpacked one, which stays 0.0.0 unless the open, the read and the parse all succeed.
        Dim VersioneConnettore As New Version(0, 0, 0)
        Dim StringaErrore As String = ""
        Dim VersioneConnettoreFinale As New Version(0, 0, 0)

        Try
            ' Only an exception while getting or opening the key fills StringaErrore and leads to
            ' the message box at the end. A missing key makes OpenSubKey return Nothing without
            ' throwing.
            RegLanleRixCon = Chiave.ChiaveLocalMachineSoftware32Bit(False).OpenSubKey("GarbeVo\Connettori\LanleRixCon", False)
        Catch ex As Exception
            trovatoErrore = True
            StringaErrore = ex.Message
        End Try
        If Not trovatoErrore Then
            Try
                ' A missing key (GetValue on Nothing), a missing ProductVersion value (ToString on
                ' Nothing) and a string that Version cannot parse all throw here and are caught,
                ' so the function returns 0.0.0 without any message.
                VersioneConnettore = New Version(RegLanleRixCon.GetValue("ProductVersion").ToString)
            Catch ex As Exception
                trovatoErrore = True
            End Try
            If RegLanleRixCon IsNot Nothing Then RegLanleRixCon.Close()
            If Not trovatoErrore Then
                ' The registry build packs two fields: its last two digits become the revision and
                ' the rest the build. For ProductVersion 4.2.305, 305 Mod 100 = 5 and 305 \ 100 =
                ' 3, giving 4.2.3.5. For 4.2.300 the remainder is 0 and the result is the
                ' three-part 4.2.3.
                If VersioneConnettore.Build Mod 100 <> 0 Then
                    VersioneConnettoreFinale = New Version(VersioneConnettore.Major, VersioneConnettore.Minor, CInt(VersioneConnettore.Build \ 100), VersioneConnettore.Build Mod 100)
                Else
                    ' The three-part constructor leaves Revision at -1, not 0, which matters where
                    ' ConnettiALanleRix tests Revision <> 0.
                    VersioneConnettoreFinale = New Version(VersioneConnettore.Major, VersioneConnettore.Minor, CInt(VersioneConnettore.Build \ 100))
                End If
            End If

        Else
            ' Shown only when opening failed; read and parse failures stay silent and still return
            ' 0.0.0.
            MsgBox(StringaErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If
        Return VersioneConnettoreFinale
    End Function

    ''' <summary>
    ''' Same as LeggiVersioneLanleRixConDaRegistry, for the BrariDex key.
    ''' </summary>
    Public Function LeggiVersioneBrariDexDaRegistry() As Version
        Dim RegBrariDex As RegistryKey = Microsoft.Win32.Registry.LocalMachine
        Dim trovatoErrore As Boolean = False
        Dim Chiave As LanleRix.Registry.ChiaviRegistro = New LanleRix.Registry.ChiaviRegistro
        Dim VersioneConnettore As New Version(0, 0, 0)
        Dim StringaErrore As String = ""
        Dim VersioneConnettoreFinale As New Version(0, 0, 0)

        Try
            ' As in the LanleRixCon reader, a throw here shows a message box, while a missing key
            ' only surfaces when GetValue is called on Nothing below.
            RegBrariDex = Chiave.ChiaveLocalMachineSoftware32Bit(False).OpenSubKey("GarbeVo\Connettori\BrariDex", False)
        Catch ex As Exception
            trovatoErrore = True
            StringaErrore = ex.Message
        End Try
        If Not trovatoErrore Then
            Try
                VersioneConnettore = New Version(RegBrariDex.GetValue("ProductVersion").ToString)
            Catch ex As Exception
                trovatoErrore = True
            End Try
            If Not trovatoErrore Then
                ' Same packing as the LanleRixCon reader; for example, build 1207 gives build 12
                ' and revision 7.
                If VersioneConnettore.Build Mod 100 <> 0 Then
                    VersioneConnettoreFinale = New Version(VersioneConnettore.Major, VersioneConnettore.Minor, CInt(VersioneConnettore.Build \ 100), VersioneConnettore.Build Mod 100)
                Else
                    VersioneConnettoreFinale = New Version(VersioneConnettore.Major, VersioneConnettore.Minor, CInt(VersioneConnettore.Build \ 100))
                End If
            End If

        Else
            MsgBox(StringaErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If
        Return VersioneConnettoreFinale
    End Function
    Public Sub EliminaDipendenzeServiziSeSQLServerLocale(ByVal ConnettoreDaAgganciare As TipoComponente)
        Dim ChiaveServiceDiSistema As RegistryKey = Microsoft.Win32.Registry.LocalMachine
        Dim ChiaveDipendenze As RegistryKey
        Dim SottoChiaveSistema As String = ""
        ' Only the connector and the RALBETO connector have a service path here. Other types leave the
        ' path empty.
        Select Case ConnettoreDaAgganciare
            Case TipoComponente.CONNECTOR
                SottoChiaveSistema = "SYSTEM\CurrentControlSet\Services\LanleRixCon"
            Case TipoComponente.RALBETO_CONNECTOR
                SottoChiaveSistema = "SYSTEM\CurrentControlSet\Services\BrariDex"
        End Select

        Try
            ' Opens with write access so that DeleteValue can run. For a connector type outside
            ' the Select above, the path is empty.
            ChiaveDipendenze = ChiaveServiceDiSistema.OpenSubKey(SottoChiaveSistema, True)
            If ChiaveDipendenze IsNot Nothing Then
                ' DeleteValue does not throw when the value is absent. The empty Catch turns any
                ' access error from opening with write access into a silent no-op.
                ChiaveDipendenze.DeleteValue("DependOnService", False)
            End If
            ' When the service key is absent, ChiaveDipendenze is Nothing and Close throws
            ' NullReferenceException; the empty Catch absorbs it, so the method ends quietly.
            ChiaveDipendenze.Close()
        Catch ex As Exception
        End Try
        ' Closes the LocalMachine base key taken directly from Microsoft.Win32.Registry, outside
        ' the Try.
        ChiaveServiceDiSistema.Close()

    End Sub
    ''' <summary>
    ''' Same as LeggiVersioneLanleRixConDaRegistry, for the LanleRixWeb key.
    ''' </summary>
    Public Function LeggiVersioneLanleRixWebDaRegistry() As Version
        Dim RegLanleRixWeb As RegistryKey = Microsoft.Win32.Registry.LocalMachine
        Dim trovatoErrore As Boolean = False
        Dim Chiave As LanleRix.Registry.ChiaviRegistro = New LanleRix.Registry.ChiaviRegistro
        Dim VersioneConnettore As New Version(0, 0, 0)
        Dim StringaErrore As String = ""
        Dim VersioneConnettoreFinale As New Version(0, 0, 0)

        Try
            RegLanleRixWeb = Chiave.ChiaveLocalMachineSoftware32Bit(False).OpenSubKey("GarbeVo\Connettori\LanleRixWeb", False)
        Catch ex As Exception
            trovatoErrore = True
            StringaErrore = ex.Message
        End Try
        If Not trovatoErrore Then
            Try
                ' A missing key or missing value throws here and is caught, so the result stays
                ' 0.0.0 with no message.
                VersioneConnettore = New Version(RegLanleRixWeb.GetValue("ProductVersion").ToString)
            Catch ex As Exception
                trovatoErrore = True
            End Try


            If Not trovatoErrore Then
                ' For example, build 1000 gives 1000 Mod 100 = 0, so the result is three-part with
                ' build 10.
                If VersioneConnettore.Build Mod 100 <> 0 Then
                    VersioneConnettoreFinale = New Version(VersioneConnettore.Major, VersioneConnettore.Minor, CInt(VersioneConnettore.Build \ 100), VersioneConnettore.Build Mod 100)
                Else
                    VersioneConnettoreFinale = New Version(VersioneConnettore.Major, VersioneConnettore.Minor, CInt(VersioneConnettore.Build \ 100))
                End If
            End If

        Else
            MsgBox(StringaErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If
        Return VersioneConnettoreFinale
    End Function
    ''' <summary>
    ''' Same as LeggiVersioneLanleRixConDaRegistry, for the LanleRixPortal key.
    ''' </summary>
    Public Function LeggiVersioneLanleRixPortalDaRegistry() As Version
        Dim RegLanleRixPortal As RegistryKey = Microsoft.Win32.Registry.LocalMachine
        Dim trovatoErrore As Boolean = False
        Dim Chiave As LanleRix.Registry.ChiaviRegistro = New LanleRix.Registry.ChiaviRegistro
        Dim VersioneConnettore As New Version(0, 0, 0)
        Dim StringaErrore As String = ""
        Dim VersioneConnettoreFinale As New Version(0, 0, 0)

        Try
            RegLanleRixPortal = Chiave.ChiaveLocalMachineSoftware32Bit(False).OpenSubKey("GarbeVo\Connettori\LanleRixPortal", False)
        Catch ex As Exception
            trovatoErrore = True
            StringaErrore = ex.Message
        End Try
        If Not trovatoErrore Then
            Try
                ' A missing key or value, or an unparsable string, is caught here and leaves the
                ' 0.0.0 result.
                VersioneConnettore = New Version(RegLanleRixPortal.GetValue("ProductVersion").ToString)
            Catch ex As Exception
                trovatoErrore = True
            End Try


            If Not trovatoErrore Then
                ' For example, build 99 gives 99 \ 100 = 0 and 99 Mod 100 = 99, so build 0 and
                ' revision 99.
                If VersioneConnettore.Build Mod 100 <> 0 Then
                    VersioneConnettoreFinale = New Version(VersioneConnettore.Major, VersioneConnettore.Minor, CInt(VersioneConnettore.Build \ 100), VersioneConnettore.Build Mod 100)
                Else
                    VersioneConnettoreFinale = New Version(VersioneConnettore.Major, VersioneConnettore.Minor, CInt(VersioneConnettore.Build \ 100))
                End If
            End If

        Else
            MsgBox(StringaErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If
        Return VersioneConnettoreFinale
    End Function

    Public Function LeggiChiaveConnettorePerDisinstallazione(ByVal TipoConnettore As TipoComponente, ByRef Server As String, ByRef DataBase As String, ByRef ConnectionTimeOut As Integer, ByRef VirtualDirectory As String) As Boolean
        Dim RegLanleRixCon As RegistryKey = Microsoft.Win32.Registry.LocalMachine
        Dim trovatoErrore As Boolean = False
        Dim Chiave As New LanleRix.Registry.ChiaviRegistro
        Dim StringaChiave As String = ""
        Dim ChiaveServer, ChiaveDB, ChiaveTimeOut, ChiaveVD As String

        ' The same four value names are used in every connector key chosen below; VirtualDirectory
        ' is read only for the web and portal connectors.
        ChiaveServer = "NomeServerLanleRix"
        ChiaveDB = "NomeDataBaseLanleRix"
        ChiaveTimeOut = "ConnectionTimeOut"
        ChiaveVD = "VirtualDirectory"

        Select Case TipoConnettore
            Case TipoComponente.CONNECTOR
                StringaChiave = "GarbeVo\Connettori\LanleRixCon"
            Case TipoComponente.WEB_CONNECTOR
                StringaChiave = "GarbeVo\Connettori\LanleRixWeb"
            Case TipoComponente.RALBETO_CONNECTOR
                StringaChiave = "GarbeVo\Connettori\BrariDex"
            Case TipoComponente.PORTAL_CONNECTOR
                StringaChiave = "GarbeVo\Connettori\LanleRixPortal"
        End Select
        ' Only SecurityException is caught here; any other exception from opening the key
        ' propagates to the caller.
        Try
            RegLanleRixCon = Chiave.ChiaveLocalMachineSoftware32Bit(False).OpenSubKey(StringaChiave, False)
        Catch ex As System.Security.SecurityException
            trovatoErrore = True
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        ' When the key is missing, the reads are skipped and the ByRef arguments keep whatever the
        ' caller passed in, so the blank check below tests those values.
        If (Not (trovatoErrore) And (Not RegLanleRixCon Is Nothing)) Then
            Try
                ' CStr of a missing value gives Nothing and CInt gives 0 without throwing; only a
                ' value that cannot be converted reaches the Catch.
                Server = CStr(RegLanleRixCon.GetValue(ChiaveServer))
                DataBase = CStr(RegLanleRixCon.GetValue(ChiaveDB))
                ConnectionTimeOut = CInt(RegLanleRixCon.GetValue(ChiaveTimeOut))
                ' Or evaluates both comparisons. Any other type gets an empty VirtualDirectory
                ' rather than Nothing.
                If TipoConnettore = TipoComponente.WEB_CONNECTOR Or TipoConnettore = TipoComponente.PORTAL_CONNECTOR Then
                    VirtualDirectory = CStr(RegLanleRixCon.GetValue(ChiaveVD))
                Else
                    VirtualDirectory = ""
                End If
            Catch ex As Exception
                trovatoErrore = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
        End If
        ' Strings.Trim treats Nothing as "", so missing values count as blank. The call fails only
        ' when both are blank; for example, Server "SRV01" with an empty DataBase still returns
        ' True.
        If Trim(Server) = "" And Trim(DataBase) = "" Then
            trovatoErrore = True
        End If
        Return Not trovatoErrore

    End Function

    ''' <summary>
    ''' Reads the LanleRix database settings of the LanleRixCon connector. Returns False only when
    ''' the key cannot be opened.
    ''' </summary>
    Public Function LeggiChiaveLMGarbevoLanleRixCon(ByRef ServerLanleRix As String, ByRef DataBaseLanleRix As String, ByRef ConnectionTimeOut As Integer, ByRef AsyncQueryTimeOut As Integer, ByRef SleepThreadTimeOut As Integer) As Boolean
        Dim RegLanleRixCon As RegistryKey = Microsoft.Win32.Registry.LocalMachine
        Dim trovatoErrore As Boolean = False
        Dim Chiave As New LanleRix.Registry.ChiaviRegistro


        Try
            ' An exception here shows a message box and returns False; an absent key returns False
            ' silently through the Nothing check below.
            RegLanleRixCon = Chiave.ChiaveLocalMachineSoftware32Bit(False).OpenSubKey("GarbeVo\Connettori\LanleRixCon", False)
        Catch exe As Exception
            trovatoErrore = True
            MsgBox(exe.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
        If RegLanleRixCon Is Nothing Then
            trovatoErrore = True
        End If
        If Not trovatoErrore Then
            Try
                ' CStr(Nothing) yields Nothing, not "", so a missing value leaves ServerLanleRix
                ' as Nothing; the "" fallback applies only when the conversion throws.
                ServerLanleRix = CStr(RegLanleRixCon.GetValue("NomeServerLanleRix"))
            Catch ex As Exception
                ServerLanleRix = ""
            End Try
            Try
                DataBaseLanleRix = CStr(RegLanleRixCon.GetValue("NomeDataBaseLanleRix"))
            Catch ex As Exception
                DataBaseLanleRix = ""
            End Try
            Try
                ' CInt turns a missing value into 0 and throws InvalidCastException for text such
                ' as "abc", which this Catch also maps to 0.
                ConnectionTimeOut = CInt(RegLanleRixCon.GetValue("ConnectionTimeOut"))
            Catch ex As Exception
                ConnectionTimeOut = 0
            End Try
            Try
                AsyncQueryTimeOut = CInt(RegLanleRixCon.GetValue("AsyncQueryTimeOut"))
            Catch ex As Exception
                AsyncQueryTimeOut = 0
            End Try
            Try
                SleepThreadTimeOut = CInt(RegLanleRixCon.GetValue("SleepThreadTimeOut"))
            Catch ex As Exception
                SleepThreadTimeOut = 0
            End Try
        End If
        Return Not trovatoErrore
    End Function

    ''' <summary>
    ''' Reads both the LanleRix and the RALBETO database settings of the BrariDex connector, with
    ''' per-value fallbacks.
    ''' </summary>
    Public Function LeggiChiaveLMGarbevoBrariDex(ByRef ServerLanleRix As String, ByRef DataBaseLanleRix As String, ByRef ServerRALBETO As String, ByRef DataBaseRALBETO As String, ByRef ConnectionTimeOut As Integer, ByRef AsyncQueryTimeOut As Integer, ByRef SleepThreadTimeOut As Integer) As Boolean
        Dim RegBrariDex As RegistryKey = Microsoft.Win32.Registry.LocalMachine
        Dim trovatoErrore As Boolean = False
        Dim Chiave As New LanleRix.Registry.ChiaviRegistro


        Try
            ' Opening follows the same rules as the LanleRixCon reader: a throw shows a message
            ' box, and an absent key gives False with no message.
            RegBrariDex = Chiave.ChiaveLocalMachineSoftware32Bit(False).OpenSubKey("GarbeVo\Connettori\BrariDex", False)
        Catch exe As Exception
            trovatoErrore = True
            MsgBox(exe.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
        If RegBrariDex Is Nothing Then
            trovatoErrore = True
        End If
        If Not trovatoErrore Then
            ' Each value has its own Try, with the same fallbacks as the LanleRixCon reader.
            Try
                ServerLanleRix = CStr(RegBrariDex.GetValue("NomeServerLanleRix"))
            Catch ex As Exception
                ServerLanleRix = ""
            End Try
            Try
                DataBaseLanleRix = CStr(RegBrariDex.GetValue("NomeDataBaseLanleRix"))
            Catch ex As Exception
                DataBaseLanleRix = ""
            End Try
            Try
                ' The RALBETO server and database are read only from this BrariDex key; no other
                ' reader here returns them.
                ServerRALBETO = CStr(RegBrariDex.GetValue("NomeServerRALBETO"))
            Catch ex As Exception
                ServerRALBETO = ""
            End Try
            Try
                DataBaseRALBETO = CStr(RegBrariDex.GetValue("NomeDataBaseRALBETO"))
            Catch ex As Exception
                DataBaseRALBETO = ""
            End Try
            Try
                ConnectionTimeOut = CInt(RegBrariDex.GetValue("ConnectionTimeOut"))
            Catch ex As Exception
                ConnectionTimeOut = 0
            End Try
            Try
                AsyncQueryTimeOut = CInt(RegBrariDex.GetValue("AsyncQueryTimeOut"))
            Catch ex As Exception
                AsyncQueryTimeOut = 0
            End Try
            Try
                SleepThreadTimeOut = CInt(RegBrariDex.GetValue("SleepThreadTimeOut"))
            Catch ex As Exception
                SleepThreadTimeOut = 0
            End Try
        End If
        Return Not trovatoErrore
    End Function

    ''' <summary>
    ''' Reads the LanleRix database settings of the web connector. Returns False only when the key
    ''' cannot be opened.
    ''' </summary>
    Public Function LeggiChiaveLMGarbevoLanleRixWeb(ByRef ServerLanleRix As String, ByRef DataBaseLanleRix As String, ByRef ConnectionTimeOut As Integer, ByRef AsyncQueryTimeOut As Integer, ByRef SleepThreadTimeOut As Integer) As Boolean
        Dim RegLanleRixWeb As RegistryKey = Microsoft.Win32.Registry.LocalMachine
        Dim trovatoErrore As Boolean = False
        Dim Chiave As New LanleRix.Registry.ChiaviRegistro


        Try
            RegLanleRixWeb = Chiave.ChiaveLocalMachineSoftware32Bit(False).OpenSubKey("GarbeVo\Connettori\LanleRixWeb", False)
        Catch exe As Exception
            trovatoErrore = True
            MsgBox(exe.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
        If RegLanleRixWeb Is Nothing Then
            trovatoErrore = True
        End If
        If Not trovatoErrore Then
            ' Unlike the LanleRixCon and BrariDex readers, these reads have no Try, so a value
            ' that CStr or CInt cannot convert throws to the caller, while a missing value gives
            ' Nothing or 0.
            ServerLanleRix = CStr(RegLanleRixWeb.GetValue("NomeServerLanleRix"))
            DataBaseLanleRix = CStr(RegLanleRixWeb.GetValue("NomeDataBaseLanleRix"))
            ConnectionTimeOut = CInt(RegLanleRixWeb.GetValue("ConnectionTimeOut"))
            AsyncQueryTimeOut = CInt(RegLanleRixWeb.GetValue("AsyncQueryTimeOut"))
            SleepThreadTimeOut = CInt(RegLanleRixWeb.GetValue("SleepThreadTimeOut"))
        End If

        Return Not trovatoErrore
    End Function
    ''' <summary>
    ''' Reads the LanleRix database settings of the portal connector. Returns False only when the
    ''' key cannot be opened.
    ''' </summary>
    Public Function LeggiChiaveLMGarbevoLanleRixPortal(ByRef ServerLanleRix As String, ByRef DataBaseLanleRix As String, ByRef ConnectionTimeOut As Integer, ByRef AsyncQueryTimeOut As Integer, ByRef SleepThreadTimeOut As Integer) As Boolean
        Dim RegLanleRixPortal As RegistryKey = Microsoft.Win32.Registry.LocalMachine
        Dim trovatoErrore As Boolean = False
        Dim Chiave As New LanleRix.Registry.ChiaviRegistro


        Try
            RegLanleRixPortal = Chiave.ChiaveLocalMachineSoftware32Bit(False).OpenSubKey("GarbeVo\Connettori\LanleRixPortal", False)
        Catch exe As Exception
            trovatoErrore = True
            MsgBox(exe.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
        If RegLanleRixPortal Is Nothing Then
            trovatoErrore = True
        End If
        If Not trovatoErrore Then
            ' As in the web reader, a conversion failure here propagates; the False result covers
            ' only an open failure or a missing key.
            ServerLanleRix = CStr(RegLanleRixPortal.GetValue("NomeServerLanleRix"))
            DataBaseLanleRix = CStr(RegLanleRixPortal.GetValue("NomeDataBaseLanleRix"))
            ConnectionTimeOut = CInt(RegLanleRixPortal.GetValue("ConnectionTimeOut"))
            AsyncQueryTimeOut = CInt(RegLanleRixPortal.GetValue("AsyncQueryTimeOut"))
            SleepThreadTimeOut = CInt(RegLanleRixPortal.GetValue("SleepThreadTimeOut"))
        End If

        Return Not trovatoErrore
    End Function

    ''' <summary>
    ''' Checks that the LanleRix database answers and that the connector version meets its
    ''' requirement. Every outcome is shown in a message box, and True is returned only when the
    ''' connector may be used.
    ''' </summary>
    Public Function ConnettiALanleRix(ByVal NomeServerLanleRix As String, ByVal NomeDataBaseLanleRix As String, ByVal ConnectionTimeOut As Integer, ByVal VersioneConnettore As Version, ByRef StringaDescrizioneConnessione As String, ByVal TipoConnettore As TipoComponente) As Boolean
        ' Result stays False on every path except the two version checks that pass.
        Dim Result As Boolean = False
        Dim VersioneDatabase As Version
        Dim StringaQuerySQL As String = ""
        Dim StringaMessaggioErrore As String = ""
        ' CShort throws OverflowException for a timeout above 32767, before any connection
        ' attempt.
        Dim VSM As New LanleRix.StoredProcedures.SP(CShort(ConnectionTimeOut))
        Dim VersioneProdotto As String = ""
        Dim VersioneMinimaConnettore As New Version(0, 0, 0)
        Dim VersioneConnettoreRidotta As Version

        ' SP decides whether the database version can be read. On failure, its DescrizioneErrore
        ' becomes the description that is both shown and returned.
        If VSM.VersioneDataBaseLeggibile(NomeServerLanleRix, NomeDataBaseLanleRix) Then
            'CONNESSIONE RIUSCITA
            VersioneDatabase = VSM.VersioneRidottaDatabase(NomeServerLanleRix, NomeDataBaseLanleRix)
            If VersioneConnettore.Revision <> 0 Then
                VersioneConnettoreRidotta = New Version(VersioneConnettore.Major, VersioneConnettore.Minor, VersioneConnettore.Build + 1)
            Else
                VersioneConnettoreRidotta = VersioneConnettore
            End If
            ' A Build of 0 omits the service pack part. For example, database 4.1.2 produces the
            ' version text "4.1 (" followed by the Service_Pack resource and " 2).".
            If VersioneDatabase.Build = 0 Then
                StringaDescrizioneConnessione = My.Resources.Connesso_a & " " & _
                                            "[" & UCase(NomeServerLanleRix) & "\" & NomeDataBaseLanleRix & "]" & _
                                            " " & My.Resources.versione & ": " & _
                                            CStr(VersioneDatabase.Major) & "." & _
                                            CStr(VersioneDatabase.Minor) & "."
            Else
                StringaDescrizioneConnessione = My.Resources.Connesso_a & " " & _
                                                        "[" & UCase(NomeServerLanleRix) & "\" & NomeDataBaseLanleRix & "]" & _
                                                        " " & My.Resources.versione & ": " & _
                                                        CStr(VersioneDatabase.Major) & "." & _
                                                        CStr(VersioneDatabase.Minor) & " (" & My.Resources.Service_Pack & " " & CStr(VersioneDatabase.Build) & ")."
            End If

            ' The success box appears before the version checks, so a failing check then shows a
            ' second, critical box.
            MsgBox(StringaDescrizioneConnessione, MsgBoxStyle.Information, My.Resources.Connessione_riuscita)
            'adesso verifico se il product version coincide tra database e service
            If VersioneDatabase < New Version(3, 0, 0) Then
                If VersioneConnettore >= VersioneDatabase Then
                    Result = True

                Else
                    MsgBox(My.Resources.Impossibile_continuare_La_versione_del_connettore_è_inferiore_a_quella_del_database & ".", MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If
            Else
                ' From 3.0.0 up, the minimum comes from a database function chosen by connector
                ' type. A type not listed keeps 0.0.0, which every version meets.
                Select Case TipoConnettore
                    Case TipoComponente.CONNECTOR
                        VersioneProdotto = "LanleRix Connector"
                        StringaQuerySQL = "select dbo.FNVersioneMinimaLanleRixCon()"
                        VersioneMinimaConnettore = RecuperaVersioneMinimaConnettore(NomeServerLanleRix, NomeDataBaseLanleRix, _
                                                                                    CShort(ConnectionTimeOut), StringaQuerySQL)
                    Case TipoComponente.RALBETO_CONNECTOR
                        VersioneProdotto = "LanleRix Connector for Microsoft SCCM"
                        StringaQuerySQL = "select dbo.FNVersioneMinimaBrariDex()"
                        VersioneMinimaConnettore = RecuperaVersioneMinimaConnettore(NomeServerLanleRix, NomeDataBaseLanleRix, _
                                                                                    CShort(ConnectionTimeOut), StringaQuerySQL)
                    Case TipoComponente.WEB_CONNECTOR
                        VersioneProdotto = "LanleRix Web Connector"
                        StringaQuerySQL = "select dbo.FNVersioneMinimaLanleRixWeb()"
                        VersioneMinimaConnettore = RecuperaVersioneMinimaConnettore(NomeServerLanleRix, NomeDataBaseLanleRix, _
                                                                                    CShort(ConnectionTimeOut), StringaQuerySQL)
                    Case TipoComponente.PORTAL_CONNECTOR
                        VersioneProdotto = "LanleRix Portal Connector"
                        ' No query is made for the portal connector; its minimum is fixed here.
                        VersioneMinimaConnettore = New Version(3, 0, 1)
                End Select
                If VersioneConnettoreRidotta < VersioneMinimaConnettore Then
                    StringaMessaggioErrore = My.Resources.Impossibile_continuare_La_versione_minima_richiesta_di & " " & VersioneProdotto & " (" & VersioneMinimaConnettore.ToString & ") "
                    ' The message shows the unreduced VersioneConnettore, which can differ from
                    ' the value actually compared.
                    StringaMessaggioErrore = StringaMessaggioErrore & My.Resources.dal_server_è_superiore_alla_versione_di_questo_pacchetto & " (" & VersioneConnettore.ToString & ")."
                    MsgBox(StringaMessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                Else
                    Result = True
                End If
            End If

        Else
            StringaDescrizioneConnessione = VSM.DescrizioneErrore
            MsgBox(StringaDescrizioneConnessione, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If
        Return Result

    End Function

    ''' <summary>
    ''' Opens the RALBETO database and reads the site data from RALBETOData. Returns True only when a row
    ''' was read.
    ''' </summary>
    Public Function InterrogaConnessioneASMSServer(ByVal NomeServerRALBETO As String, _
                                                    ByVal NomeDataBaseRALBETO As String, _
                                                  ByVal ConnectionTimeOut As Short, _
                                                  ByRef StringaDescrizioneConnessione As String, _
                                                  ByVal SwMostraPrompt As Boolean) As Boolean

        Dim Result As Boolean = False
        Dim ErroreCollegamento As Boolean
        Dim ConnessioneOk As Boolean
        Dim RALBETOConnection As SqlClient.SqlConnection
        Dim RALBETOCommand As SqlClient.SqlCommand
        Dim RALBETODataReader As SqlClient.SqlDataReader = Nothing
        Dim StringaSQLSMS As String = ""
        Dim ThisSiteCode As String = ""
        Dim ThisSiteName As String = ""
        Dim RALBETOVersion As String = ""
        Dim RALBETOBuildNumber As Long
        Dim RALBETOMinBuildNumber As Long
        Dim RALBETODecodeVersion As String = ""
        Dim VersioneDaConfrontare As Boolean = False
        ' Here SP only builds the connection string, using the Short timeout passed in.
        Dim VS As New LanleRix.StoredProcedures.SP(ConnectionTimeOut)


        RALBETOConnection = New SqlClient.SqlConnection(VS.StringaConnessione(NomeServerRALBETO, NomeDataBaseRALBETO))
        Try
            ' An open failure puts the exception text into the description and skips the query
            ' entirely.
            RALBETOConnection.Open()
        Catch ex As Exception
            ErroreCollegamento = True
            StringaDescrizioneConnessione = ex.Message
        End Try

        If Not ErroreCollegamento Then

            StringaSQLSMS = "Select ThisSiteCode, ThisSiteName, RALBETOVersion,"
            StringaSQLSMS = StringaSQLSMS & " RALBETOBuildNumber, RALBETOMinBuildNumber"
            StringaSQLSMS = StringaSQLSMS & " from RALBETOData"
            RALBETOCommand = New SqlClient.SqlCommand(StringaSQLSMS, RALBETOConnection)
            Try
                RALBETODataReader = RALBETOCommand.ExecuteReader()
            Catch ex As Exception
                ' ConnessioneOk is set when ExecuteReader throws, and a True value sends control
                ' to the error branch below.
                ConnessioneOk = True
                StringaDescrizioneConnessione = ex.Message
            End Try

            ' The Finally closes the connection whether reading the row succeeds or throws.
            Try
            If Not ConnessioneOk Then
                With RALBETODataReader
                    ' Only the first row of RALBETOData is used. Its columns are read without NULL
                    ' checks, and a NULL throws out of this function.
                    If .HasRows Then
                        .Read()
                        ThisSiteCode = Trim(.GetString(0))
                        ThisSiteName = Trim(.GetString(1))
                        RALBETOVersion = Trim(.GetString(2))
                        ' GetInt32 requires integer columns; any other column type throws
                        ' InvalidCastException out of the function.
                        RALBETOBuildNumber = .GetInt32(3)
                        RALBETOMinBuildNumber = .GetInt32(4)
                        ' An unknown RALBETOVersion leaves the product name empty, and the description
                        ' still includes it, ending in " - )".
                        Select Case RALBETOVersion
                            Case "2.0"
                                RALBETODecodeVersion = "Systems Management Server 2.0"
                            Case "2.5"
                                RALBETODecodeVersion = "Systems Management Server 2003"
                            Case "4.0"
                                RALBETODecodeVersion = "System Center Configuration Manager 2007"
                            Case "5.0"

                                ' Version "5.0" is split by build number: 8239 or lower maps to
                                ' the 2012 name, and 8240 and above to the CB name.
                                If RALBETOBuildNumber <= 8239 Then
                                    RALBETODecodeVersion = "System Center Configuration Manager 2012"
                                Else
                                    RALBETODecodeVersion = "System Center Configuration Manager (CB)"
                                End If

                        End Select
                        ' For example, server "sql01", database "CM_ABC", site ABC "Central",
                        ' version "5.0", build 8790 and minimum build 7804 give "[SQL01\CM_ABC]",
                        ' then "[ABC-Central]", then "5.0 (8790.7804 - System Center Configuration
                        ' Manager (CB))". The line break is written as LF followed by CR.
                        StringaDescrizioneConnessione = My.Resources.Connesso_a & " " & _
                                                    "[" & UCase(NomeServerRALBETO) & "\" & NomeDataBaseRALBETO & "]" & " " & _
                                                    My.Resources.Sito & ": [" & ThisSiteCode & "-" & ThisSiteName & "] " & vbLf & vbCr & _
                                                    My.Resources.Versione2 & ": " & _
                                                    RALBETOVersion & " (" & CStr(RALBETOBuildNumber) & "." & CStr(RALBETOMinBuildNumber) & " - " & RALBETODecodeVersion & ")"
                        ' SwMostraPrompt suppresses only the boxes; the description is set on each
                        ' path that returns normally, so the caller can show it itself.
                        If SwMostraPrompt Then
                            MsgBox(StringaDescrizioneConnessione, MsgBoxStyle.Information, My.Resources.Connessione_riuscita)
                        End If
                        Result = True
                    Else
                        StringaDescrizioneConnessione = My.Resources.Non_ci_sono_righe_nella_tabella_RALBETOData_Impossibile_connettere_il_servizio_a_questo_database & "."
                        If SwMostraPrompt Then
                            MsgBox(StringaDescrizioneConnessione, MsgBoxStyle.Information, My.Resources.Attenzione)
                        End If
                    End If
                End With

            Else
                If SwMostraPrompt Then
                    MsgBox(StringaDescrizioneConnessione, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If
            End If
            Finally
                RALBETOConnection.Close()
            End Try
        Else
            ' This box reports the open failure whose text was stored above.
            If SwMostraPrompt Then
                MsgBox(StringaDescrizioneConnessione, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        End If

        Return Result
    End Function
    ''' <summary>
    ''' Runs the caller's query on the given database and parses the first column of the first row
    ''' as a version. ConnettiALanleRix passes it select statements on the FNVersioneMinima
    ''' functions.
    ''' </summary>
    Public Function RecuperaVersioneMinimaConnettore(ByVal NomeServer As String, _
                                                     ByVal NomeDataBase As String, _
                                                     ByVal ConnectionTimeOut As Short, _
                                                     ByVal StringaQuerySQL As String) As Version
        Dim ConnessioneLanleRix As SqlClient.SqlConnection
        Dim ComandoLanleRix As SqlClient.SqlCommand
        Dim ReaderLanleRix As SqlClient.SqlDataReader = Nothing
        Dim ConnessioneErrore As Boolean
        Dim StringaDiErrore As String = ""
        Dim VS As New LanleRix.StoredProcedures.SP(ConnectionTimeOut)
        ' This default stays in place when no row comes back and after any open or query error.
        Dim StringaVersioneMinimaConnettore As String = "0.0.0"
        ConnessioneLanleRix = New SqlClient.SqlConnection(VS.StringaConnessione(NomeServer, NomeDataBase))
        Try
            ConnessioneLanleRix.Open()
        Catch ex As Exception
            ConnessioneErrore = True
            StringaDiErrore = ex.Message
        End Try

        If Not ConnessioneErrore Then

            ComandoLanleRix = New SqlClient.SqlCommand(StringaQuerySQL, ConnessioneLanleRix)
            Try
                ' A query error sets the same flag as an open error, so both lead to a message box
                ' and to the default.
                ReaderLanleRix = ComandoLanleRix.ExecuteReader()
            Catch ex As Exception
                ConnessioneErrore = True
                StringaDiErrore = ex.Message
            End Try

            Try
            If Not ConnessioneErrore Then
                With ReaderLanleRix
                    If .HasRows Then
                        .Read()
                        ' Only the first column of the first row is used, and GetString requires
                        ' that column to be a string.
                        StringaVersioneMinimaConnettore = Trim(.GetString(0))

                    End If
                    ' The reader is closed here, before the Finally closes the connection.
                    .Close()
                End With

            Else
                MsgBox(StringaDiErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
            Finally
                ConnessioneLanleRix.Close()
            End Try
        Else
            MsgBox(StringaDiErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If
        ' When no row comes back, or after a connection or query error, the string stays "0.0.0".
        ' Any connector version therefore passes the minimum check in ConnettiALanleRix. A NULL or
        ' non-version value from the query is not caught and throws from GetString or from this
        ' constructor.
        Return New Version(StringaVersioneMinimaConnettore)

    End Function

    Public Sub ScriviChiaveLMConnettore(ByVal CulturaDiDefault As Globalization.CultureInfo, ByVal TipoConnettore As TipoComponente)
        Dim RegistryChiave As New ChiaviRegistro
        Dim TrovatoErrore As Boolean = False
        Dim RegLanleRixCon As RegistryKey
        Dim StringaChiave As String = ""
        ' A connector type not listed here leaves the key path empty.
        Select Case TipoConnettore
            Case TipoComponente.CONNECTOR
                StringaChiave = "GarbeVo\Connettori\LanleRixCon"
            Case TipoComponente.RALBETO_CONNECTOR
                StringaChiave = "GarbeVo\Connettori\BrariDex"
            Case TipoComponente.WEB_CONNECTOR
                StringaChiave = "GarbeVo\Connettori\LanleRixWeb"
            Case TipoComponente.PORTAL_CONNECTOR
                StringaChiave = "GarbeVo\Connettori\LanleRixPortal"
        End Select
        Try
            ' OpenSubKey opens an existing key and does not create one, so a missing key means
            ' nothing is written.
            RegLanleRixCon = RegistryChiave.ChiaveLocalMachineSoftware32Bit(True).OpenSubKey(StringaChiave, True)
            If Not RegLanleRixCon Is Nothing Then
                ' CultureInfo.ToString gives the culture name, for example "it-IT", which is
                ' stored as a string value.
                RegLanleRixCon.SetValue("DefaultCulture", CulturaDiDefault.ToString)
            End If
            ' With a missing key, Close on Nothing throws. That exception, and any from SetValue
            ' such as denied access, goes to the empty Catch, so the caller gets no sign of
            ' failure.
            RegLanleRixCon.Close()
        Catch ex As Exception
        End Try


    End Sub

End Module
