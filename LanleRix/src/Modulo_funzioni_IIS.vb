''Questo modulo contiene le funzioni che servono per controllare il funzionamento del servizio IIS
''sul Computer locale
Imports Microsoft.Win32
Imports System.IO
Imports LanleRix.My.Resources
Imports Microsoft.Web.Administration
Imports System.Security

''' <summary>
''' Each check reads values under HKEY_LOCAL_MACHINE and returns False when it cannot read them,
''' except where noted.
''' </summary>
Module Modulo_funzioni_IIS

    'Verifica la versione installata di IIS
    Public Function CercaVersioneMinimaIIS() As Boolean


        Dim Chiave_registro As RegistryKey
        Dim Sotto_chiave_registro As RegistryKey
        Dim OpzioneIIS As Integer
        Dim ErroreIncontrato As Boolean = False

        'Apro il registro'
        Chiave_registro = Microsoft.Win32.Registry.LocalMachine

        'Cerco la sotto chiave del registro da analizzare'

        Try
            ' OpenSubKey returns Nothing for a missing key without throwing, so the message box
            ' appears only when opening the key itself throws, for example on a permission error.
            Sotto_chiave_registro = Chiave_registro.OpenSubKey("SYSTEM\CurrentControlSet\Services\W3SVC\Parameters")
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, Attenzione)
            ErroreIncontrato = True
        End Try

        'Cerco i possibili errori
        If ErroreIncontrato = False Then

            'Leggo la versione principale di IIS
            Try
                ' A missing subkey makes this call throw on Nothing and is caught here. A missing
                ' value returns Nothing, which converts to 0 and fails the test below.
                OpzioneIIS = Sotto_chiave_registro.GetValue("MajorVersion")
            Catch ex As Exception
                'Non trovo la chiave
                ErroreIncontrato = True
            End Try
            If Sotto_chiave_registro IsNot Nothing Then Sotto_chiave_registro.Close()

            'Cerco i possibili errori
            If ErroreIncontrato = False Then
                'Controllo il comportamento
                If OpzioneIIS >= 7 Then

                    Return True

                Else

                    Return False

                End If

            Else
                'Errore nel controllo
                Return False
            End If

        Else

            Return False

        End If


    End Function
    'Verifica la presenza di Amministrazione IIS
    Public Function CercaAmministrazioneIIS() As Boolean
        Dim Chiave_registro As RegistryKey
        Dim Sotto_chiave_registro As RegistryKey
        Dim InstallPath As String = ""
        Dim ErroreIncontrato As Boolean = False


        'Apro il registro'
        Chiave_registro = Microsoft.Win32.Registry.LocalMachine

        'Cerco la sotto chiave del registro da analizzare'

        Try
            Sotto_chiave_registro = Chiave_registro.OpenSubKey("SYSTEM\CurrentControlSet\Services\W3SVC\Parameters")
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, Attenzione)
            ErroreIncontrato = True
        End Try

        'Cerco i possibili errori
        If ErroreIncontrato = False Then

            'Leggo il percorso di installazione di IIS
            Try
                ' GetValue expands environment variables in an expandable string. A missing value
                ' yields Nothing, which & treats as empty, so the path becomes
                ' "\Microsoft.Web.Administration.dll" resolved at the root of the current drive.
                InstallPath = Sotto_chiave_registro.GetValue("InstallPath")
            Catch ex As Exception
                'Non trovo la chiave
                ErroreIncontrato = True
            End Try
            If Sotto_chiave_registro IsNot Nothing Then Sotto_chiave_registro.Close()

            If ErroreIncontrato = False Then
                'Controllo che sia presente la dll'
                Return File.Exists(InstallPath & "\Microsoft.Web.Administration.dll")

            Else
                'Errore nel controllo
                Return False
            End If

        Else

            Return False

        End If


    End Function
    'Verifica la presenza di Static Contents
    Public Function CercaStaticContentsuIIS() As Boolean
        Dim Chiave_registro As RegistryKey
        Dim Sotto_chiave_registro As RegistryKey
        Dim OpzioneIIS As Integer = 0
        Dim ErroreIncontrato As Boolean = False

        'Apro il registro'
        Chiave_registro = Microsoft.Win32.Registry.LocalMachine

        'Cerco la sotto chiave del registro da analizzare'

        Try
            ' Installed components are flags under InetStp\Components, and each is expected to
            ' equal 1 when present.
            Sotto_chiave_registro = Chiave_registro.OpenSubKey("Software\Microsoft\InetStp\Components")
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, Attenzione)
            ErroreIncontrato = True
        End Try

        'Cerco i possibili errori
        If ErroreIncontrato = False Then

            'Leggo la presenza del componente
            Try
                OpzioneIIS = Sotto_chiave_registro.GetValue("StaticContent")
            Catch ex As Exception
                'Non trovo la chiave
                ErroreIncontrato = True
            End Try
            If Sotto_chiave_registro IsNot Nothing Then Sotto_chiave_registro.Close()

            'Cerco i possibili errori
            If ErroreIncontrato = False Then
                'Controllo il comportamento
                If OpzioneIIS = 1 Then

                    Return True

                Else

                    Return False

                End If

            Else
                'Errore nel controllo
                Return False
            End If

        Else

            Return False

        End If


    End Function
    'Verifica la presenza di ASPNET45 
    Public Function CercaASPNET45suIIS() As Boolean

        Dim Chiave_registro As RegistryKey
        Dim Sotto_chiave_registro As RegistryKey
        Dim OpzioneIIS As Integer = 0
        Dim ErroreIncontrato As Boolean = False

        'Apro il registro'
        Chiave_registro = Microsoft.Win32.Registry.LocalMachine

        'Cerco la sotto chiave del registro da analizzare'

        Try
            Sotto_chiave_registro = Chiave_registro.OpenSubKey("Software\Microsoft\InetStp\Components")
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, Attenzione)
            ErroreIncontrato = True
        End Try

        'Cerco i possibili errori
        If ErroreIncontrato = False Then

            Try
                ' A missing subkey throws and is caught below. A missing value reads as 0.
                OpzioneIIS = Sotto_chiave_registro.GetValue("ASPNET45")
            Catch ex As Exception
                'Non trovo la chiave
                ErroreIncontrato = True
            End Try
            If Sotto_chiave_registro IsNot Nothing Then Sotto_chiave_registro.Close()

            'Cerco i possibili errori
            If ErroreIncontrato = False Then
                'Controllo il comportamento
                If OpzioneIIS = 1 Then

                    Return True

                Else

                    Return False

                End If

            Else
                'Errore nel controllo
                Return False
            End If

        Else

            Return False

        End If

    End Function
    'Verifica la presenza di Windows Athentication
    Public Function CercaWindowsAuthenticationsuIIS() As Boolean
        Dim Chiave_registro As RegistryKey
        Dim Sotto_chiave_registro As RegistryKey
        Dim OpzioneIIS As Integer = 0
        Dim OpzioneIIS_Binaries As Integer = 0
        Dim ErroreIncontrato As Boolean = False

        'Apro il registro'
        Chiave_registro = Microsoft.Win32.Registry.LocalMachine

        'Cerco la sotto chiave del registro da analizzare'

        Try
            Sotto_chiave_registro = Chiave_registro.OpenSubKey("Software\Microsoft\InetStp\Components")
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, Attenzione)
            ErroreIncontrato = True
        End Try

        'Cerco i possibili errori
        If ErroreIncontrato = False Then

            Try
                ' Both values are read in one Try, so if the first read throws, the second is
                ' skipped.
                OpzioneIIS = Sotto_chiave_registro.GetValue("WindowsAuthentication")
                OpzioneIIS_Binaries = Sotto_chiave_registro.GetValue("WindowsAuthenticationBinaries")
            Catch ex As Exception
                'Non trovo la chiave
                ErroreIncontrato = True
            End Try
            If Sotto_chiave_registro IsNot Nothing Then Sotto_chiave_registro.Close()

            'Cerco i possibili errori
            If ErroreIncontrato = False Then
                'Controllo il comportamento
                If OpzioneIIS = 1 And OpzioneIIS_Binaries = 1 Then

                    Return True

                Else

                    Return False

                End If

            Else
                'Errore nel controllo
                Return False
            End If

        Else

            Return False

        End If

    End Function
    'Verifica la presenza di Compatibilità IIS 6 Metabase
    Public Function CercaCompatibilitàConII6suIIS() As Boolean
        Dim Chiave_registro As RegistryKey
        Dim Sotto_chiave_registro As RegistryKey
        Dim OpzioneIIS As Integer = 0
        Dim OpzioneIIS_ADSI As Integer = 0
        Dim ErroreIncontrato As Boolean = False

        'Apro il registro'
        Chiave_registro = Microsoft.Win32.Registry.LocalMachine

        'Cerco la sotto chiave del registro da analizzare'

        Try
            Sotto_chiave_registro = Chiave_registro.OpenSubKey("Software\Microsoft\InetStp\Components")
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, Attenzione)
            ErroreIncontrato = True
        End Try

        'Cerco i possibili errori
        If ErroreIncontrato = False Then

            Try
                ' Both Metabase and ADSICompatibility must equal 1. A missing one reads as 0.
                OpzioneIIS = Sotto_chiave_registro.GetValue("Metabase")
                OpzioneIIS_ADSI = Sotto_chiave_registro.GetValue("ADSICompatibility")
            Catch ex As Exception
                'Non trovo la chiave
                ErroreIncontrato = True
            End Try
            If Sotto_chiave_registro IsNot Nothing Then Sotto_chiave_registro.Close()

            'Cerco i possibili errori
            If ErroreIncontrato = False Then
                'Controllo il comportamento
                If OpzioneIIS = 1 And OpzioneIIS_ADSI = 1 Then

                    Return True

                Else

                    Return False

                End If

            Else
                'Errore nel controllo
                Return False
            End If

        Else

            Return False

        End If

    End Function
    ' Verifica la presenza di ISAPI
    Public Function CercaISAPIsuIIS() As Boolean
        Dim Chiave_registro As RegistryKey
        Dim Sotto_chiave_registro As RegistryKey
        Dim OpzioneIIS As Integer = 0
        Dim OpzioneIIS_ISAPIEXT As Integer = 0
        Dim ErroreIncontrato As Boolean = False

        'Apro il registro'
        Chiave_registro = Microsoft.Win32.Registry.LocalMachine

        'Cerco la sotto chiave del registro da analizzare'

        Try
            Sotto_chiave_registro = Chiave_registro.OpenSubKey("Software\Microsoft\InetStp\Components")
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, Attenzione)
            ErroreIncontrato = True
        End Try

        'Cerco i possibili errori
        If ErroreIncontrato = False Then

            Try
                ' Both ISAPIExtensions and ISAPIFilter must equal 1. A missing one reads as 0.
                OpzioneIIS = Sotto_chiave_registro.GetValue("ISAPIExtensions")
                OpzioneIIS_ISAPIEXT = Sotto_chiave_registro.GetValue("ISAPIFilter")
            Catch ex As Exception
                'Non trovo la chiave
                ErroreIncontrato = True
            End Try
            If Sotto_chiave_registro IsNot Nothing Then Sotto_chiave_registro.Close()

            'Cerco i possibili errori
            If ErroreIncontrato = False Then
                'Controllo il comportamento
                If OpzioneIIS = 1 And OpzioneIIS_ISAPIEXT = 1 Then

                    Return True

                Else

                    Return False

                End If

            Else
                'Errore nel controllo
                Return False
            End If

        Else

            Return False

        End If

    End Function
    'Funzione che verifica se è installato IIS o meno
    Public Function CercaIIS() As Boolean
        ' The required set of components depends on the Windows version returned here.
        Dim ControlloSistemaOperativo As SistemaOperativo = CercaSistemaOperativo()


        Select Case ControlloSistemaOperativo

            ' This range test relies on the SistemaOperativo values being ordered by release.
            Case < SistemaOperativo.WIN_VISTA_2008
                'Non compatibile con versione inferiore a 2008'
                Return False
            ' And does not short-circuit, so every check runs even after one fails, and each may
            ' show its own message box.
            Case SistemaOperativo.WIN_VISTA_2008 To SistemaOperativo.WIN_7_2008R2
                'Fino a Windows 7 solo con la versione 7>'

                If (CercaVersioneMinimaIIS() And CercaAmministrazioneIIS() And CercaCompatibilitàConII6suIIS() And _
                   CercaStaticContentsuIIS() And CercaISAPIsuIIS()) = True Then
                    Return True
                Else
                    Return False
                End If

            ' Every value outside the ranges above lands here and also requires ASPNET45.
            Case Else

                If (CercaVersioneMinimaIIS() And CercaAmministrazioneIIS() And CercaCompatibilitàConII6suIIS() And _
                    CercaStaticContentsuIIS() And CercaISAPIsuIIS() And CercaASPNET45suIIS()) = True Then

                    Return True
                Else
                    Return False
                End If

        End Select

    End Function
    'Funzione che verifica e restituisce il sistema operativo
    Public Function CercaSistemaOperativo() As SistemaOperativo

        ' On .NET Framework, Environment.OSVersion reports the version the process is shimmed to.
        ' Without a compatibility manifest, Windows 8.1 and later report 6.2.
        Select Case Environment.OSVersion.Platform

            Case PlatformID.Win32S
                Return SistemaOperativo.WIN_3_1

            Case PlatformID.Win32Windows

                'Controllo Genere di Sistema operativo'
                Select Case Environment.OSVersion.Version.Minor

                    ' On the Win32Windows platform the family is told apart by the minor version:
                    ' 0, 10 and 90.
                    Case 0
                        Return SistemaOperativo.WIN_95

                    Case 10
                        Return SistemaOperativo.WIN_98

                    Case 90
                        Return SistemaOperativo.WIN_ME

                    Case Else
                        Return SistemaOperativo.UNKNOWN
                End Select

            Case PlatformID.Win32NT

                'Controllo Genere di Sistema operativo'
                Select Case Environment.OSVersion.Version.Major

                    ' Major version 3 maps to NT 3.51 whatever the minor version.
                    Case 3
                        Return SistemaOperativo.WIN_NT_3_51

                    Case 4
                        Return SistemaOperativo.WIN_NT_4

                    Case 5
                        Select Case Environment.OSVersion.Version.Minor
                            Case 0
                                Return SistemaOperativo.WIN_2000
                            Case 1
                                Return SistemaOperativo.WIN_XP
                            Case 2
                                Return SistemaOperativo.WIN_2003
                            Case Else
                                Return SistemaOperativo.UNKNOWN
                        End Select

                    Case 6
                        Select Case Environment.OSVersion.Version.Minor
                            Case 0
                                Return SistemaOperativo.WIN_VISTA_2008
                            Case 1
                                Return SistemaOperativo.WIN_7_2008R2
                            Case 2
                                Return SistemaOperativo.WIN_8_2012
                            Case 3
                                Return SistemaOperativo.WIN_81_2012R2
                            Case Else
                                Return SistemaOperativo.UNKNOWN
                        End Select
                    ' Every Windows reporting major version 10 maps to this single value.
                    Case 10
                        Return SistemaOperativo.WIN_10_2016
                    Case Else
                        Return SistemaOperativo.UNKNOWN
                End Select

            Case Else
                Return SistemaOperativo.UNKNOWN
        End Select

    End Function

End Module
