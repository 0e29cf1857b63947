' Saves and reloads the settings of a previous connector installation in the registry, grants
' folder rights, generates web.config files and runs msiexec for the installer form. The registry
' writers and the reader use one layout under GarbeVo\Connettori: LanleRixWeb for the web
' connector and LanleRixPortal for the portal connector. Numbers and switches are stored as DWord
' and text as String, and a switch written as True is stored as 1, which the reader maps back to
' True. The two web.config builders emit the same XML skeleton from the same switches; the portal
' variant leaves out the mobile settings. LanciaMSIEXEC shares the flag
' SwProcessoInstallazioneModuloInEsecuzione_internal with the Exited handler
' ProcessoInstallazioneTerminato and loops until that handler clears it.
Imports System.IO
Imports LanleRix.ModuloInizio
Imports Microsoft.Win32
Imports System.Xml


Partial Public Class FormGestioneConnettoriLegacy
    Inherits Form

#Region "Metodi IIS e WebConnector e PortalConnector"
    ''' <summary>
    ''' Same rules as the web connector writer, applied to the LanleRixPortal key and without the
    ''' mobile flags. The key must already exist, otherwise every write fails and the result is
    ''' False.
    ''' </summary>
    Public Function ScriviInfoInstallazionePrecedentePerPortalConnector(
                            ByVal NumeroSitoSelezionato As Int64,
                               ByVal NomePoolApplicazioniSelezionato As String,
                                  ByVal SwAnonymousAuthentication As Boolean,
                                    ByVal SwAbilitaCambioPassword As Boolean,
                                       ByVal DominioPredefinito As String,
                                            ByVal CustomPath As String) As Boolean
        Dim Risultato As Boolean = False
        ' The LocalMachine root assigned here is replaced by the OpenSubKey result on the next
        ' step, and it is never written to when that step throws, because SwErrore then skips
        ' every write.
        Dim ChiaveModelloGarbeVo As RegistryKey = Microsoft.Win32.Registry.LocalMachine
        Dim SwErrore As Boolean = False

        Try
            ' The key is opened writable because SetValue needs it. OpenSubKey returns Nothing for
            ' an absent key instead of throwing, so SwErrore stays False here and the failure
            ' shows up later as a NullReferenceException inside each SetValue Try.
            ChiaveModelloGarbeVo = ModuloInizio.ChiaviRegistro_public.ChiaveLocalMachineSoftware32Bit(True).OpenSubKey("GarbeVo\Connettori\LanleRixPortal", True)
        Catch ex As Exception
            SwErrore = True
        End Try
        If Not SwErrore Then
            'Scrittura delle informazioni
            Try
                ' Each value has its own Try, so one failure does not stop the remaining writes,
                ' and the key can end up partly updated while the result is False. A DWord write
                ' converts the Int64 to a 32-bit integer, so a site number such as 3000000000,
                ' which is above Int32.MaxValue, fails only this write.
                ChiaveModelloGarbeVo.SetValue("NumeroSito", NumeroSitoSelezionato, RegistryValueKind.DWord)
            Catch ex As Exception
                SwErrore = True
            End Try

            Try
                ChiaveModelloGarbeVo.SetValue("NomePoolApplicazioni", NomePoolApplicazioniSelezionato, RegistryValueKind.String)
            Catch ex As Exception
                SwErrore = True
            End Try

            Try
                ' A Boolean written as DWord is stored as 1 for True and 0 for False, the same
                ' encoding that LeggiInfoInstallazionePrecedenteWebConnector tests with = 1.
                ChiaveModelloGarbeVo.SetValue("AnonymousAuthentication", SwAnonymousAuthentication, RegistryValueKind.DWord)
            Catch ex As Exception
                SwErrore = True
            End Try

            Try
                ChiaveModelloGarbeVo.SetValue("SwAbilitaCambioPassword", SwAbilitaCambioPassword, RegistryValueKind.DWord)
            Catch ex As Exception
                SwErrore = True
            End Try

            Try
                ChiaveModelloGarbeVo.SetValue("DominioPredefinito", DominioPredefinito, RegistryValueKind.String)
            Catch ex As Exception
                SwErrore = True
            End Try

            Try
                ChiaveModelloGarbeVo.SetValue("CustomPath", CustomPath, RegistryValueKind.String)
            Catch ex As Exception
                SwErrore = True
            End Try

            ' SwErrore gathers every failure above, so a single failed write out of the six is
            ' enough to return False.
            If Not SwErrore Then
                Risultato = True
            Else
                Risultato = False
            End If
        Else
            Risultato = False
        End If
        Return Risultato
    End Function

    ''' <summary>
    ''' Fills the ByRef arguments from the LanleRixWeb key. A missing key is not an error: the
    ''' defaults below are assigned and the result is True. Only NumeroSito and NomePoolApplicazioni
    ''' are required. If either cannot be read, every later value takes its default and the result
    ''' is False. A failed read of any later value only falls back to its default.
    ''' </summary>
    Public Function LeggiInfoInstallazionePrecedenteWebConnector(ByRef NumeroSito As Int64,
                                       ByRef NomePoolApplicazioni As String,
                                         ByRef SwAnonymousAuthentication As Boolean,
                                               ByRef SwAbilitaCambioPassword As Boolean,
                                                      ByRef DominioPredefinito As String,
                                                         ByRef SwMobileAbilitaSchedaUtente As Boolean,
                                                             ByRef SwMobileAbilitaSchedaRubrica As Boolean,
                                                                 ByRef SwMobileAbilitaSchedaTicket As Boolean,
                                                                     ByRef SwMobileAbilitaSchedaServiziEnterprise As Boolean,
                                                                        ByRef SwMobileAbilitaSchedaNavigazioneStruttura As Boolean) As Boolean


        Dim Risultato As Boolean = True
        Dim ChiaveModelloGarbeVo As RegistryKey = Microsoft.Win32.Registry.LocalMachine
        Dim SwErrore As Boolean = False
        ' These Integer locals receive the raw DWord values; each one becomes a Boolean only by
        ' comparison with 1.
        Dim intAnonymousAuthentication As Integer = 0
        Dim intSwAbilitaCambioPassword, intSwMobileAbilitaSchedaUtente As Integer
        Dim intSwMobileAbilitaSchedaRubrica, intSwMobileAbilitaSchedaTicket As Integer
        Dim intSwMobileAbilitaSchedaServiziEnterprise, intSwMobileAbilitaSchedaNavigazioneStruttura As Integer

        Try
            ' The key is opened read-only. An absent key yields Nothing rather than an exception,
            ' and that case is handled below as the no-previous-installation case.
            ChiaveModelloGarbeVo = ModuloInizio.ChiaviRegistro_public.ChiaveLocalMachineSoftware32Bit(False).OpenSubKey("GarbeVo\Connettori\LanleRixWeb", False)
        Catch ex As Exception
            SwErrore = True
        End Try
        If Not SwErrore Then
            ' Nothing means the key is absent. Risultato keeps its initial value True because none
            ' of the later assignments to it run on this path.
            If ChiaveModelloGarbeVo Is Nothing Then
                'Vengono eseguite le impostazioni di default
                NumeroSito = 0
                NomePoolApplicazioni = ""
                SwAbilitaCambioPassword = False
                DominioPredefinito = ""
                SwMobileAbilitaSchedaUtente = False
                SwMobileAbilitaSchedaRubrica = False
                SwMobileAbilitaSchedaTicket = False
                SwMobileAbilitaSchedaServiziEnterprise = False
                SwMobileAbilitaSchedaNavigazioneStruttura = False

            Else
                Try
                    ' GetValue returns Object and the assignment converts it implicitly. A value
                    ' absent from the key comes back as Nothing, which converts to 0 without
                    ' raising, so only a stored value that cannot be converted to a number, such
                    ' as text, sets SwErrore.
                    NumeroSito = ChiaveModelloGarbeVo.GetValue("NumeroSito")
                Catch ex As Exception
                    SwErrore = True
                End Try
                ' From here on every read is gated on SwErrore, and the Else branches assign the
                ' same default as a failed read. For example, a failed NumeroSito read makes
                ' NomePoolApplicazioni an empty string without GetValue being called.
                If Not SwErrore Then
                    Try
                        ' As with NumeroSito, an absent value converts without raising, but here
                        ' it becomes Nothing rather than an empty string, so callers can receive
                        ' Nothing in this argument while the result is still True.
                        NomePoolApplicazioni = ChiaveModelloGarbeVo.GetValue("NomePoolApplicazioni")
                    Catch ex As Exception
                        SwErrore = True
                    End Try
                Else
                    NomePoolApplicazioni = ""
                End If

                If Not SwErrore Then
                    Try
                        ' A failure here is absorbed into the default 0 and does not touch
                        ' SwErrore. From this read onward, errors no longer affect the result.
                        intAnonymousAuthentication = ChiaveModelloGarbeVo.GetValue("AnonymousAuthentication")
                    Catch ex As Exception
                        intAnonymousAuthentication = 0
                    End Try
                Else
                    intAnonymousAuthentication = 0
                End If
                ' Only exactly 1 counts as enabled. A stored 0, an absent value (which converts to
                ' 0) or any other number such as 2 all give False.
                If intAnonymousAuthentication = 1 Then
                    SwAnonymousAuthentication = True
                Else
                    SwAnonymousAuthentication = False
                End If

                ' Same pattern as AnonymousAuthentication: the read is gated on SwErrore, a
                ' failure defaults to 0, and only 1 maps to True.
                If Not SwErrore Then
                    Try
                        intSwAbilitaCambioPassword = ChiaveModelloGarbeVo.GetValue("SwAbilitaCambioPassword")
                    Catch ex As Exception
                        intSwAbilitaCambioPassword = 0
                    End Try
                Else
                    intSwAbilitaCambioPassword = 0
                End If
                If intSwAbilitaCambioPassword = 1 Then
                    SwAbilitaCambioPassword = True
                Else
                    SwAbilitaCambioPassword = False
                End If

                If Not SwErrore Then
                    Try
                        ' An absent DominioPredefinito value converts to Nothing, not to the empty
                        ' string that the Catch and Else branches assign.
                        DominioPredefinito = ChiaveModelloGarbeVo.GetValue("DominioPredefinito")
                    Catch ex As Exception
                        DominioPredefinito = ""
                    End Try
                Else
                    DominioPredefinito = ""
                End If

                ' The five mobile switches repeat the same steps: a gated read, a default of 0 and
                ' a comparison with 1.
                If Not SwErrore Then
                    Try
                        intSwMobileAbilitaSchedaUtente = ChiaveModelloGarbeVo.GetValue("SwMobileAbilitaSchedaUtente")
                    Catch ex As Exception
                        intSwMobileAbilitaSchedaUtente = 0
                    End Try
                Else
                    intSwMobileAbilitaSchedaUtente = 0
                End If
                If intSwMobileAbilitaSchedaUtente = 1 Then
                    SwMobileAbilitaSchedaUtente = True
                Else
                    SwMobileAbilitaSchedaUtente = False
                End If

                If Not SwErrore Then
                    Try
                        intSwMobileAbilitaSchedaRubrica = ChiaveModelloGarbeVo.GetValue("SwMobileAbilitaSchedaRubrica")
                    Catch ex As Exception
                        intSwMobileAbilitaSchedaRubrica = 0
                    End Try
                Else
                    intSwMobileAbilitaSchedaRubrica = 0
                End If
                If intSwMobileAbilitaSchedaRubrica = 1 Then
                    SwMobileAbilitaSchedaRubrica = True
                Else
                    SwMobileAbilitaSchedaRubrica = False
                End If

                If Not SwErrore Then
                    Try
                        intSwMobileAbilitaSchedaTicket = ChiaveModelloGarbeVo.GetValue("SwMobileAbilitaSchedaTicket")
                    Catch ex As Exception
                        intSwMobileAbilitaSchedaTicket = 0
                    End Try
                Else
                    intSwMobileAbilitaSchedaTicket = 0
                End If
                If intSwMobileAbilitaSchedaTicket = 1 Then
                    SwMobileAbilitaSchedaTicket = True
                Else
                    SwMobileAbilitaSchedaTicket = False
                End If

                If Not SwErrore Then
                    Try
                        intSwMobileAbilitaSchedaServiziEnterprise = ChiaveModelloGarbeVo.GetValue("SwMobileAbilitaSchedaServiziEnterprise")
                    Catch ex As Exception
                        intSwMobileAbilitaSchedaServiziEnterprise = 0
                    End Try
                Else
                    intSwMobileAbilitaSchedaServiziEnterprise = 0
                End If
                If intSwMobileAbilitaSchedaServiziEnterprise = 1 Then
                    SwMobileAbilitaSchedaServiziEnterprise = True
                Else
                    SwMobileAbilitaSchedaServiziEnterprise = False
                End If

                If Not SwErrore Then
                    Try
                        intSwMobileAbilitaSchedaNavigazioneStruttura = ChiaveModelloGarbeVo.GetValue("SwMobileAbilitaSchedaNavigazioneStruttura")
                    Catch ex As Exception
                        intSwMobileAbilitaSchedaNavigazioneStruttura = 0
                    End Try
                Else
                    intSwMobileAbilitaSchedaNavigazioneStruttura = 0
                End If
                If intSwMobileAbilitaSchedaNavigazioneStruttura = 1 Then
                    SwMobileAbilitaSchedaNavigazioneStruttura = True
                Else
                    SwMobileAbilitaSchedaNavigazioneStruttura = False
                End If

                ' SwErrore can only have been set by the NumeroSito or NomePoolApplicazioni reads,
                ' because every later read falls back to a default inside its own Catch.
                If Not SwErrore Then
                    Risultato = True
                Else
                    Risultato = False
                End If
            End If
        Else
            ' This branch is reached only when opening the key itself threw. Unlike the absent-key
            ' case, the ByRef arguments are then left as the caller passed them.
            Risultato = False
        End If
        Return Risultato
    End Function

    ''' <summary>
    ''' Writes the web connector's previous-installation settings into the LanleRixWeb key, using
    ''' the same value names and kinds that LeggiInfoInstallazionePrecedenteWebConnector reads back.
    ''' The key must already exist: for an absent key OpenSubKey gives Nothing, every SetValue then
    ''' fails, and the result is False.
    ''' </summary>
    Public Function ScriviInfoInstallazionePrecedentePerWebConnector(
                                                ByVal NumeroSitoSelezionato As Int64,
                                                        ByVal NomePoolApplicazioniSelezionato As String,
                                                            ByVal SwAnonymousAuthentication As Boolean,
                                                                ByVal SwAbilitaCambioPassword As Boolean,
                                                                    ByVal DominioPredefinito As String,
                                                                        ByVal SwMobileAbilitaSchedaUtente As Boolean,
                                                                            ByVal SwMobileAbilitaSchedaRubrica As Boolean,
                                                                                ByVal SwMobileAbilitaSchedaTicket As Boolean,
                                                                                    ByVal SwMobileAbilitaSchedaServiziEnterprise As Boolean,
                                                                                        ByVal SwMobileAbilitaSchedaNavigazioneStruttura As Boolean) As Boolean

        Dim Risultato As Boolean = False
        Dim ChiaveModelloGarbeVo As RegistryKey = Microsoft.Win32.Registry.LocalMachine
        Dim SwErrore As Boolean = False

        Try
            ' The key is opened writable. A missing key does not set SwErrore here; it surfaces in
            ' the SetValue calls below.
            ChiaveModelloGarbeVo = ModuloInizio.ChiaviRegistro_public.ChiaveLocalMachineSoftware32Bit(True).OpenSubKey("GarbeVo\Connettori\LanleRixWeb", True)
        Catch ex As Exception
            SwErrore = True
        End Try
        If Not SwErrore Then
            'Scrittura delle informazioni
            Try
                ' Every write runs even after an earlier one failed, so the key may be partly
                ' updated when the result is False. A site number outside the Int32 range fails
                ' only this DWord write.
                ChiaveModelloGarbeVo.SetValue("NumeroSito", NumeroSitoSelezionato, RegistryValueKind.DWord)
            Catch ex As Exception
                SwErrore = True
            End Try

            Try
                ChiaveModelloGarbeVo.SetValue("NomePoolApplicazioni", NomePoolApplicazioniSelezionato, RegistryValueKind.String)
            Catch ex As Exception
                SwErrore = True
            End Try

            Try
                ' True and False are stored as DWord 1 and 0, so the reader's comparison with 1
                ' restores the same switch.
                ChiaveModelloGarbeVo.SetValue("AnonymousAuthentication", SwAnonymousAuthentication, RegistryValueKind.DWord)
            Catch ex As Exception
                SwErrore = True
            End Try

            Try
                ChiaveModelloGarbeVo.SetValue("SwAbilitaCambioPassword", SwAbilitaCambioPassword, RegistryValueKind.DWord)
            Catch ex As Exception
                SwErrore = True
            End Try

            Try
                ChiaveModelloGarbeVo.SetValue("DominioPredefinito", DominioPredefinito, RegistryValueKind.String)
            Catch ex As Exception
                SwErrore = True
            End Try

            ' The mobile switches are stored as DWord 1 or 0 like the other switches, and they
            ' match the reader's value names one for one.
            Try
                ChiaveModelloGarbeVo.SetValue("SwMobileAbilitaSchedaUtente", SwMobileAbilitaSchedaUtente, RegistryValueKind.DWord)
            Catch ex As Exception
                SwErrore = True
            End Try

            Try
                ChiaveModelloGarbeVo.SetValue("SwMobileAbilitaSchedaRubrica", SwMobileAbilitaSchedaRubrica, RegistryValueKind.DWord)
            Catch ex As Exception
                SwErrore = True
            End Try

            Try
                ChiaveModelloGarbeVo.SetValue("SwMobileAbilitaSchedaTicket", SwMobileAbilitaSchedaTicket, RegistryValueKind.DWord)
            Catch ex As Exception
                SwErrore = True
            End Try

            Try
                ChiaveModelloGarbeVo.SetValue("SwMobileAbilitaSchedaServiziEnterprise", SwMobileAbilitaSchedaServiziEnterprise, RegistryValueKind.DWord)
            Catch ex As Exception
                SwErrore = True
            End Try

            Try
                ChiaveModelloGarbeVo.SetValue("SwMobileAbilitaSchedaNavigazioneStruttura", SwMobileAbilitaSchedaNavigazioneStruttura, RegistryValueKind.DWord)
            Catch ex As Exception
                SwErrore = True
            End Try

            ' One failed write among the ten is enough to return False.
            If Not SwErrore Then
                Risultato = True
            Else
                Risultato = False
            End If
        Else
            Risultato = False
        End If
        Return Risultato
    End Function


    ''' <summary>
    ''' Adds an inheritable Allow rule for the built-in Users group to the folder's existing access
    ''' rules. Returns True on success, or shows two message boxes and returns False when reading or
    ''' saving the ACL fails.
    ''' </summary>
    Public Function ImpostaDirittiScritturaCartellaUsers(ByVal PercorsoLocaleCartellaUsers As String) As Boolean
        Dim Risultato As Boolean = True

        ' The built-in Users SID is built without a domain, so the rule names the local group
        ' whatever the machine's language.
        Dim AccountAutorizzatoAdAccedereCartellaUsers As New System.Security.Principal.SecurityIdentifier(System.Security.Principal.WellKnownSidType.BuiltinUsersSid, Nothing)
        ' This is created outside the Try, so a Nothing or empty path throws ArgumentNullException
        ' or ArgumentException straight to the caller instead of producing False.
        Dim directoryInfo As New DirectoryInfo(PercorsoLocaleCartellaUsers)
        Try
            ' Only the Access section, the DACL, is loaded; the new rule is added to it.
            Dim security As System.Security.AccessControl.DirectorySecurity = directoryInfo.GetAccessControl(System.Security.AccessControl.AccessControlSections.Access)

            ' On a directory, ReadData, WriteData, AppendData and ExecuteFile carry the same bits
            ' as ListDirectory, CreateFiles, CreateDirectories and Traverse. The mask therefore
            ' lets Users list, create files and subfolders, traverse and delete, but it grants
            ' neither ChangePermissions nor TakeOwnership.
            Dim accessMask As System.Security.AccessControl.FileSystemRights = (System.Security.AccessControl.FileSystemRights.ReadData _
                                Or System.Security.AccessControl.FileSystemRights.WriteData _
                                Or System.Security.AccessControl.FileSystemRights.AppendData _
                                Or System.Security.AccessControl.FileSystemRights.ReadExtendedAttributes _
                                Or System.Security.AccessControl.FileSystemRights.WriteExtendedAttributes _
                                Or System.Security.AccessControl.FileSystemRights.ExecuteFile _
                                Or System.Security.AccessControl.FileSystemRights.ReadAttributes _
                                Or System.Security.AccessControl.FileSystemRights.WriteAttributes _
                                Or System.Security.AccessControl.FileSystemRights.Delete _
                                Or System.Security.AccessControl.FileSystemRights.ReadPermissions _
                                Or System.Security.AccessControl.FileSystemRights.Synchronize)

            ' ContainerInherit with ObjectInherit and no propagation flags applies the rule to the
            ' folder itself, its subfolders and its files, including items created later.
            Dim inheritFlags As System.Security.AccessControl.InheritanceFlags = System.Security.AccessControl.InheritanceFlags.ContainerInherit Or System.Security.AccessControl.InheritanceFlags.ObjectInherit
            Dim propagationFlags As System.Security.AccessControl.PropagationFlags = System.Security.AccessControl.PropagationFlags.None
            Dim type As System.Security.AccessControl.AccessControlType = System.Security.AccessControl.AccessControlType.Allow

            ' The rule is added to the in-memory security object only; nothing changes on disk
            ' until SetAccessControl runs.
            security.AddAccessRule(New System.Security.AccessControl.FileSystemAccessRule(AccountAutorizzatoAdAccedereCartellaUsers, _
                                                                                    accessMask, _
                                                                                    inheritFlags, _
                                                                                    propagationFlags, _
                                                                                    type))

            ' Writing the DACL requires the right to change permissions on the folder, so without
            ' it this step throws and the Catch below reports the failure.
            directoryInfo.SetAccessControl(security)
        Catch ex As Exception
            ' The first box shows the system message, and the second names the folder so the
            ' rights can be set by hand.
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
            MsgBox(My.Resources.È_necessario_impostare_manualmente_i_diritti_sulla_cartella & " " & PercorsoLocaleCartellaUsers, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
            Risultato = False
        End Try

        Return Risultato

    End Function

    ''' <summary>
    ''' Writes web.config for the web connector into PercorsoDirectory, replacing any existing file.
    ''' The switches become application settings, and SwAnonymousAuthentication chooses the
    ''' authentication mode. Returns False, after a message box, if the file cannot be created or
    ''' written.
    ''' </summary>
    Public Function CreaFileWebConfigPerWebConnector(ByVal PercorsoDirectory As String,
                                                        ByVal TargetFramework As Version,
                                                            ByVal SwAnonymousAuthentication As Boolean,
                                                                ByVal SwAbilitaCambioPassword As Boolean,
                                                                    ByVal DominioPredefinito As String,
                                                                        ByVal SwMobileAbilitaSchedaUtente As Boolean,
                                                                            ByVal SwMobileAbilitaSchedaRubrica As Boolean,
                                                                                ByVal SwMobileAbilitaSchedaTicket As Boolean,
                                                                                    ByVal SwMobileAbilitaSchedaServiziEnterprise As Boolean,
                                                                                        ByVal SwMobileAbilitaSchedaNavigazioneStruttura As Boolean) As Boolean
        Dim Risultato As Boolean = True
        Try
            ' File.CreateText creates the file, or overwrites an existing one, and writes UTF-8
            ' text.
            Dim sw As StreamWriter = File.CreateText(PercorsoDirectory & "\web.config")

            sw.WriteLine("<?xml version=" & Chr(34) & "1.0" & Chr(34) & "?>")
            sw.WriteLine("<configuration>")
            sw.WriteLine("  <configSections>")
            ' The applicationSettings block below is named LanleRixWeb.My.MySettings to match the
            ' section declared here, so the two names must stay identical.
            sw.WriteLine("    <sectionGroup name=" & Chr(34) & "applicationSettings" & Chr(34) & " type=" & Chr(34) & "System.Configuration.ApplicationSettingsGroup, System, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089" & Chr(34) & " >")
            sw.WriteLine("      <section name=" & Chr(34) & "LanleRixWeb.My.MySettings" & Chr(34) & " type=" & Chr(34) & "System.Configuration.ClientSettingsSection, System, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089" & Chr(34) & " requirePermission=" & Chr(34) & "false" & Chr(34) & " />")            ' Chr(34) = "
            sw.WriteLine("    </sectionGroup>")
            sw.WriteLine("  </configSections>")
            sw.WriteLine("  <applicationSettings>")
            sw.WriteLine("    <LanleRixWeb.My.MySettings>")
            ' WarnIfNotSecureConnection and MaxMobileResolution always get the fixed values True
            ' and 800; only the settings after them follow the arguments.
            sw.WriteLine("      <setting name=" & Chr(34) & "WarnIfNotSecureConnection" & Chr(34) & " serializeAs=" & Chr(34) & "String" & Chr(34) & ">")
            sw.WriteLine("        <value>True</value>")
            sw.WriteLine("      </setting>")
            sw.WriteLine("      <setting name=" & Chr(34) & "MaxMobileResolution" & Chr(34) & " serializeAs=" & Chr(34) & "String" & Chr(34) & ">")
            sw.WriteLine("        <value>800</value>")
            sw.WriteLine("      </setting>")
            sw.WriteLine("      <setting name=" & Chr(34) & "SwAbilitaCambioPassword" & Chr(34) & " serializeAs=" & Chr(34) & "String" & Chr(34) & ">")
            ' Booleans are written as the literal texts True and False with serializeAs String.
            If SwAbilitaCambioPassword Then
                sw.WriteLine("        <value>True</value>")
            Else
                sw.WriteLine("        <value>False</value>")
            End If
            sw.WriteLine("      </setting>")
            sw.WriteLine("      <setting name=" & Chr(34) & "DominioPredefinito" & Chr(34) & " serializeAs=" & Chr(34) & "String" & Chr(34) & ">")
            ' An empty DominioPredefinito gives an empty value element.
            sw.WriteLine("        <value>" & DominioPredefinito & "</value>")
            sw.WriteLine("      </setting>")
            sw.WriteLine("      <setting name=" & Chr(34) & "SwMobileAbilitaSchedaUtente" & Chr(34) & " serializeAs=" & Chr(34) & "String" & Chr(34) & ">")
            If SwMobileAbilitaSchedaUtente Then
                sw.WriteLine("        <value>True</value>")
            Else
                sw.WriteLine("        <value>False</value>")
            End If
            sw.WriteLine("      </setting>")
            sw.WriteLine("      <setting name=" & Chr(34) & "SwMobileAbilitaSchedaRubrica" & Chr(34) & " serializeAs=" & Chr(34) & "String" & Chr(34) & ">")
            If SwMobileAbilitaSchedaRubrica Then
                sw.WriteLine("        <value>True</value>")
            Else
                sw.WriteLine("        <value>False</value>")
            End If
            sw.WriteLine("      </setting>")
            sw.WriteLine("      <setting name=" & Chr(34) & "SwMobileAbilitaSchedaTicket" & Chr(34) & " serializeAs=" & Chr(34) & "String" & Chr(34) & ">")
            If SwMobileAbilitaSchedaTicket Then
                sw.WriteLine("        <value>True</value>")
            Else
                sw.WriteLine("        <value>False</value>")
            End If
            sw.WriteLine("      </setting>")
            sw.WriteLine("      <setting name=" & Chr(34) & "SwMobileAbilitaSchedaServiziEnterprise" & Chr(34) & " serializeAs=" & Chr(34) & "String" & Chr(34) & ">")
            If SwMobileAbilitaSchedaServiziEnterprise Then
                sw.WriteLine("        <value>True</value>")
            Else
                sw.WriteLine("        <value>False</value>")
            End If
            sw.WriteLine("      </setting>")
            sw.WriteLine("      <setting name=" & Chr(34) & "SwMobileAbilitaSchedaNavigazioneStruttura" & Chr(34) & " serializeAs=" & Chr(34) & "String" & Chr(34) & ">")
            If SwMobileAbilitaSchedaNavigazioneStruttura Then
                sw.WriteLine("        <value>True</value>")
            Else
                sw.WriteLine("        <value>False</value>")
            End If
            sw.WriteLine("      </setting>")
            sw.WriteLine("    </LanleRixWeb.My.MySettings>")
            sw.WriteLine("  </applicationSettings>")
            sw.WriteLine("  <system.web>")
            ' Without anonymous access the site impersonates the caller and uses Windows
            ' authentication; with it, impersonation is off and the authentication mode is None.
            ' Both elements test the same flag, so they always change together.
            If SwAnonymousAuthentication = False Then
                sw.WriteLine("    <identity impersonate=" & Chr(34) & "true" & Chr(34) & " />")
            Else
                sw.WriteLine("    <identity impersonate=" & Chr(34) & "false" & Chr(34) & " />")
            End If
            ' TargetFramework.ToString prints every part the Version holds: Version(4,5,2) gives
            ' 4.5.2, but a four-part value gives 4.5.2.0. A three-part version such as one
            ' returned by VersioneRidotta prints as 4.5.2.
            sw.WriteLine("    <compilation defaultLanguage=" & Chr(34) & "vb" & Chr(34) & " debug=" & Chr(34) & "true" & Chr(34) & " targetFramework=" & Chr(34) & TargetFramework.ToString & Chr(34) & " />")
            ' With RemoteOnly, remote clients are sent to WebFormErrore.aspx on errors, while
            ' local requests see the detailed error.
            sw.WriteLine("    <customErrors mode=" & Chr(34) & "RemoteOnly" & Chr(34) & " defaultRedirect=" & Chr(34) & "WebFormErrore.aspx" & Chr(34) & " />")
            If SwAnonymousAuthentication = False Then
                sw.WriteLine("    <authentication mode=" & Chr(34) & "Windows" & Chr(34) & " />")
            Else
                sw.WriteLine("    <authentication mode=" & Chr(34) & "None" & Chr(34) & " />")
            End If
            sw.WriteLine("    <authorization>")
            ' Every user is allowed; together with authentication mode None, anonymous requests
            ' are accepted.
            sw.WriteLine("      <allow users=" & Chr(34) & "*" & Chr(34) & " />")
            sw.WriteLine("    </authorization>")
            sw.WriteLine("    <trace enabled=" & Chr(34) & "false" & Chr(34) & " requestLimit=" & Chr(34) & "10" & Chr(34) & " pageOutput=" & Chr(34) & "false" & Chr(34) & " traceMode=" & Chr(34) & "SortByTime" & Chr(34) & " localOnly=" & Chr(34) & "true" & Chr(34) & " />")
            sw.WriteLine("    <globalization requestEncoding=" & Chr(34) & "utf-8" & Chr(34) & " responseEncoding=" & Chr(34) & "utf-8" & Chr(34) & " uiCulture=" & Chr(34) & "auto" & Chr(34) & " culture=" & Chr(34) & "auto" & Chr(34) & " />")
            sw.WriteLine("    <pages controlRenderingCompatibilityVersion=" & Chr(34) & "4.0" & Chr(34) & " />")
            sw.WriteLine("  </system.web>")
            sw.WriteLine("  <system.webServer>")
            sw.WriteLine("    <staticContent/>")
            sw.WriteLine("  </system.webServer>")
            sw.WriteLine("</configuration>")

            ' Close flushes the buffered text; the file is complete on disk only after this call.
            sw.Close()
        Catch ex As Exception
            Risultato = False
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        Return Risultato
    End Function

    ''' <summary>
    ''' Builds the portal connector's web.config with the same skeleton as
    ''' CreaFileWebConfigPerWebConnector, but only the password and domain settings follow the
    ''' arguments. The settings section keeps the LanleRixWeb.My.MySettings name used there.
    ''' </summary>
    Public Function CreaFileWebConfigPerPortalConnector(ByVal PercorsoDirectory As String,
                                                        ByVal TargetFramework As Version,
                                                            ByVal SwAnonymousAuthentication As Boolean,
                                                                ByVal SwAbilitaCambioPassword As Boolean,
                                                                    ByVal DominioPredefinito As String) As Boolean
        Dim Risultato As Boolean = True
        Try
            ' The file is created or overwritten at PercorsoDirectory\web.config, the same file
            ' name that the web connector builder uses.
            Dim sw As StreamWriter = File.CreateText(PercorsoDirectory & "\web.config")

            sw.WriteLine("<?xml version=" & Chr(34) & "1.0" & Chr(34) & "?>")
            sw.WriteLine("<configuration>")
            sw.WriteLine("  <configSections>")
            sw.WriteLine("    <sectionGroup name=" & Chr(34) & "applicationSettings" & Chr(34) & " type=" & Chr(34) & "System.Configuration.ApplicationSettingsGroup, System, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089" & Chr(34) & " >")
            sw.WriteLine("      <section name=" & Chr(34) & "LanleRixWeb.My.MySettings" & Chr(34) & " type=" & Chr(34) & "System.Configuration.ClientSettingsSection, System, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089" & Chr(34) & " requirePermission=" & Chr(34) & "false" & Chr(34) & " />")            ' Chr(34) = "
            sw.WriteLine("    </sectionGroup>")
            sw.WriteLine("  </configSections>")
            sw.WriteLine("  <applicationSettings>")
            sw.WriteLine("    <LanleRixWeb.My.MySettings>")
            sw.WriteLine("      <setting name=" & Chr(34) & "WarnIfNotSecureConnection" & Chr(34) & " serializeAs=" & Chr(34) & "String" & Chr(34) & ">")
            sw.WriteLine("        <value>True</value>")
            sw.WriteLine("      </setting>")
            sw.WriteLine("      <setting name=" & Chr(34) & "MaxMobileResolution" & Chr(34) & " serializeAs=" & Chr(34) & "String" & Chr(34) & ">")
            sw.WriteLine("        <value>800</value>")
            sw.WriteLine("      </setting>")
            sw.WriteLine("      <setting name=" & Chr(34) & "SwAbilitaCambioPassword" & Chr(34) & " serializeAs=" & Chr(34) & "String" & Chr(34) & ">")
            If SwAbilitaCambioPassword Then
                sw.WriteLine("        <value>True</value>")
            Else
                sw.WriteLine("        <value>False</value>")
            End If
            sw.WriteLine("      </setting>")
            sw.WriteLine("      <setting name=" & Chr(34) & "DominioPredefinito" & Chr(34) & " serializeAs=" & Chr(34) & "String" & Chr(34) & ">")
            sw.WriteLine("        <value>" & DominioPredefinito & "</value>")
            sw.WriteLine("      </setting>")
            sw.WriteLine("    </LanleRixWeb.My.MySettings>")
            sw.WriteLine("  </applicationSettings>")
            sw.WriteLine("  <system.web>")
            ' Same rule as the web connector: turning off anonymous access enables impersonation
            ' and Windows authentication together.
            If SwAnonymousAuthentication = False Then
                sw.WriteLine("    <identity impersonate=" & Chr(34) & "true" & Chr(34) & " />")
            Else
                sw.WriteLine("    <identity impersonate=" & Chr(34) & "false" & Chr(34) & " />")
            End If
            ' The targetFramework attribute receives TargetFramework.ToString, so the number of
            ' parts in the Version decides how it prints.
            sw.WriteLine("    <compilation defaultLanguage=" & Chr(34) & "vb" & Chr(34) & " debug=" & Chr(34) & "true" & Chr(34) & " targetFramework=" & Chr(34) & TargetFramework.ToString & Chr(34) & " />")
            sw.WriteLine("    <customErrors mode=" & Chr(34) & "RemoteOnly" & Chr(34) & " defaultRedirect=" & Chr(34) & "WebFormErrore.aspx" & Chr(34) & " />")
            If SwAnonymousAuthentication = False Then
                sw.WriteLine("    <authentication mode=" & Chr(34) & "Windows" & Chr(34) & " />")
            Else
                sw.WriteLine("    <authentication mode=" & Chr(34) & "None" & Chr(34) & " />")
            End If
            sw.WriteLine("    <authorization>")
            sw.WriteLine("      <allow users=" & Chr(34) & "*" & Chr(34) & " />")
            sw.WriteLine("    </authorization>")
            sw.WriteLine("    <trace enabled=" & Chr(34) & "false" & Chr(34) & " requestLimit=" & Chr(34) & "10" & Chr(34) & " pageOutput=" & Chr(34) & "false" & Chr(34) & " traceMode=" & Chr(34) & "SortByTime" & Chr(34) & " localOnly=" & Chr(34) & "true" & Chr(34) & " />")
            sw.WriteLine("    <globalization requestEncoding=" & Chr(34) & "utf-8" & Chr(34) & " responseEncoding=" & Chr(34) & "utf-8" & Chr(34) & " uiCulture=" & Chr(34) & "auto" & Chr(34) & " culture=" & Chr(34) & "auto" & Chr(34) & " />")
            sw.WriteLine("    <pages controlRenderingCompatibilityVersion=" & Chr(34) & "4.0" & Chr(34) & " />")
            sw.WriteLine("  </system.web>")
            sw.WriteLine("  <system.webServer>")
            sw.WriteLine("    <staticContent/>")
            sw.WriteLine("  </system.webServer>")
            sw.WriteLine("</configuration>")

            ' Closing flushes the text to disk and releases the file.
            sw.Close()
        Catch ex As Exception
            Risultato = False
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        Return Risultato
    End Function

    Public Function VersioneRidotta(ByVal Versione As Version) As Version
        ' Build must be defined. A Version created from only two parts has Build = -1, which the
        ' three-argument constructor rejects with ArgumentOutOfRangeException; a Nothing argument
        ' raises NullReferenceException.
        Dim Risultato As Version = New System.Version(Versione.Major, Versione.Minor, Versione.Build)
        Return Risultato
    End Function

#End Region

    ''' <summary>
    ''' Starts msiexec with StringaArgomenti and waits in a message-pumping loop until the process
    ''' exits. The result is False only when Start fails, because the exit code of msiexec is never
    ''' read.
    ''' </summary>
    Public Function LanciaMSIEXEC(ByVal StringaArgomenti As String) As Boolean
        Dim Risultato As Boolean = True

        Dim CassettoPosta As New Process()
        ' Without EnableRaisingEvents the Exited event is never raised, so the wait loop below
        ' would never end.
        CassettoPosta.EnableRaisingEvents = True

        ' A new handler is attached to each Process object created here, one per call.
        AddHandler CassettoPosta.Exited, AddressOf ProcessoInstallazioneTerminato

        CassettoPosta.StartInfo.FileName = "msiexec.exe"
        CassettoPosta.StartInfo.CreateNoWindow = False
        ' The argument string is passed to msiexec unchanged, so any quoting of paths must already
        ' be in it.
        CassettoPosta.StartInfo.Arguments = StringaArgomenti
        ' The flag is set before Start so that, if the process ends almost at once, a change made
        ' to the flag by the Exited handler (ProcessoInstallazioneTerminato) cannot be overwritten
        ' afterwards.
        SwProcessoInstallazioneModuloInEsecuzione_internal = True
        Try
            CassettoPosta.Start()
        Catch ex As Exception
            Risultato = False
            ' A process that never started raises no Exited, so the wait below must not run.
            SwProcessoInstallazioneModuloInEsecuzione_internal = False
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
        ' The wait ends when ProcessoInstallazioneTerminato clears the flag on msiexec's exit.
        ' DoEvents keeps the form painting and handling messages while msiexec runs, so user input
        ' can trigger other event handlers during the wait.
        Do While SwProcessoInstallazioneModuloInEsecuzione_internal
            System.Windows.Forms.Application.DoEvents()
        Loop

        ' True means only that msiexec was started and has since exited.
        Return Risultato
    End Function

End Class
