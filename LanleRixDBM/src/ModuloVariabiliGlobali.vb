''' <summary>
''' Values the database manager's wizards share: the newest LanleRixDatabase assembly found in the
''' program folder (read once by each wizard's constructor), the database version being upgraded,
''' the connection timeout of the console's options, and the two service controllers the wizards
''' point at the local SQL Server service and at WMI.
''' </summary>
Public Module ModuloVariabiliGlobali

    ''' <summary>
    ''' File name pattern of the server-side assembly (SQL name [LanleRixDatabase]).
    ''' </summary>
    Friend Const FILE_ASSEMBLY_DATABASE As String = "LanleRixDatabase*.dll"

    Public VersioneAssemblyPiùRecente As New System.Version(0, 0, 0, 0)
    Public PercorsoAssemblyPiùRecente As String = ""
    Public VersioneSulServerDaAggiornare As New System.Version(0, 0, 0)
    Public ServiceControllerSQLService As New System.ServiceProcess.ServiceController
    Public ServiceControllerWMI As New System.ServiceProcess.ServiceController

    ''' <summary>
    ''' Major.Minor.Build of the newest assembly: the schema version the wizards create or upgrade to.
    ''' </summary>
    Public ReadOnly Property VersioneAssemblyPiùRecenteCompatta As System.Version
        Get
            Return New System.Version(VersioneAssemblyPiùRecente.Major, VersioneAssemblyPiùRecente.Minor, Math.Max(VersioneAssemblyPiùRecente.Build, 0))
        End Get
    End Property

    ''' <summary>
    ''' The fourth part of the newest assembly's version is its beta number; 0 for a release.
    ''' </summary>
    Public ReadOnly Property VersioneBeta As Integer
        Get
            Return Math.Max(VersioneAssemblyPiùRecente.Revision, 0)
        End Get
    End Property

    ''' <summary>
    ''' The connection timeout set in the console's advanced options (HKCU).
    ''' </summary>
    Public ReadOnly Property ConnectionTimeOut As Short
        Get
            Return New LanleRix.Registry.ChiaviRegistro().ConnectionTimeOut
        End Get
    End Property

    ''' <summary>
    ''' The LanleRixDatabase assembly with the highest version in Cartella or its subfolders, or ""
    ''' when there is none.
    ''' </summary>
    Public Function RecuperaAssemblyPiùRecente(ByVal Cartella As String) As String
        Dim Percorso As String = ""
        Dim Versione As New System.Version(0, 0)
        For Each File As String In ElencoAssemblyDatabase(Cartella)
            Dim VersioneFile As System.Version = System.Reflection.AssemblyName.GetAssemblyName(File).Version
            If Percorso = "" OrElse VersioneFile > Versione Then
                Versione = VersioneFile
                Percorso = File
            End If
        Next
        Return Percorso
    End Function

    ''' <summary>
    ''' The LanleRixDatabase assembly files under Cartella; none when the folder does not exist.
    ''' </summary>
    Friend Function ElencoAssemblyDatabase(ByVal Cartella As String) As String()
        If Trim(Cartella) = "" OrElse Not System.IO.Directory.Exists(Cartella) Then Return New String() {}
        Return System.IO.Directory.GetFiles(Cartella, FILE_ASSEMBLY_DATABASE, System.IO.SearchOption.AllDirectories)
    End Function

    ''' <summary>
    ''' The program folder from HKLM Software\GarbeVo\LanleRixNet; False when it cannot be read.
    ''' </summary>
    Public Function LeggiChiaveGarbeVoCartellaProgrammi(ByRef Percorso As String) As Boolean
        Dim Versione As New System.Version(0, 0, 0)
        Dim PercorsoAggiornamenti As String = ""
        Percorso = ""
        If New LanleRix.Registry.ChiaviRegistro().LeggiChiaveLMSoftwareGarbeVoLanleRixNet(Versione, Percorso, PercorsoAggiornamenti) = False Then Return False
        Return Trim(Percorso) <> ""
    End Function

    ''' <summary>
    ''' "SERVER\ISTANZA" gives "SERVER"; a name without a backslash is returned as it is.
    ''' </summary>
    Public Function RitornaNomeServer(ByVal NomeServerIstanza As String) As String
        Return NomeServerIstanza.Split("\"c)(0).Trim
    End Function

    ''' <summary>
    ''' "SERVER\ISTANZA" gives "ISTANZA"; a name without a backslash (default instance) gives "".
    ''' </summary>
    Public Function RitornaNomeIstanza(ByVal NomeServerIstanza As String) As String
        Dim Posizione As Integer = NomeServerIstanza.IndexOf("\"c)
        If Posizione < 0 Then Return ""
        Return NomeServerIstanza.Substring(Posizione + 1).Trim
    End Function

    ''' <summary>
    ''' True for a Windows account written as DOMINIO\Utente (one backslash, both parts filled);
    ''' SQL logins have no domain part.
    ''' </summary>
    Public Function UtenteNT(ByVal NomeUtente As String) As Boolean
        Dim Parti() As String = Trim(NomeUtente).Split("\"c)
        Return Parti.Length = 2 AndAlso Parti(0).Trim <> "" AndAlso Parti(1).Trim <> ""
    End Function

End Module
