' Members of Metodi that the console's BrariDex connector screen (007 Propriet_ConnettoreBrariDex)
' calls on the remote object and that no piece declares. Written from those callers, from the
' registry names in Metodi.vb and from their counterparts in this class (LeggiAggiornamentoCompleto,
' PianificaAggiornamentoIncrementale) and in LanleRixCon's Metodi.
Partial Public Class Metodi

    ''' <summary>
    ''' Reads the incremental schedule that PianificaAggiornamentoIncrementale stores (AI values in the
    ''' Aggiornamento subkey), with the rules of LeggiAggiornamentoCompleto: a missing subkey or a value
    ''' that cannot be converted gives disabled, 0 minutes, no days and DATA_DUMMY; the stored "HH:mm"
    ''' start time is applied to today's date.
    ''' </summary>
    Public Sub LeggiAggiornamentoIncrementale(ByRef AIAbilitato As Boolean, ByRef AIOraInizio As Date, ByRef AIRipetiOgniMinuti As Integer, ByRef AISwLun As Boolean, ByRef AISwMar As Boolean, ByRef AISwMer As Boolean, ByRef AISwGio As Boolean, ByRef AISwVen As Boolean, ByRef AISwSab As Boolean, ByRef AISwDom As Boolean)

        Dim ChiaviRegistro As New LanleRix.Registry.ChiaviRegistro
        Dim Temporaneo As String = ""
        Dim Letto As Boolean = False

        Try
            Using RegistryKeyApplications As Microsoft.Win32.RegistryKey = ChiaviRegistro.ChiaveLocalMachineSoftware32Bit(False).OpenSubKey(REGISTRY_KEY_LM_GarbeVo_Connettori_BrariDex_Aggiornamento, False)
            If RegistryKeyApplications IsNot Nothing Then
                AIAbilitato = CType(RegistryKeyApplications.GetValue(REGISTRY_VALUE_AIAbilitato), Boolean)
                Temporaneo = CType(RegistryKeyApplications.GetValue(REGISTRY_VALUE_AIOraInizio), String)
                AIRipetiOgniMinuti = CType(RegistryKeyApplications.GetValue(REGISTRY_VALUE_AIRipetiOgniMinuti), Integer)
                AISwLun = CType(RegistryKeyApplications.GetValue(REGISTRY_VALUE_AISwLun), Boolean)
                AISwMar = CType(RegistryKeyApplications.GetValue(REGISTRY_VALUE_AISwMar), Boolean)
                AISwMer = CType(RegistryKeyApplications.GetValue(REGISTRY_VALUE_AISwMer), Boolean)
                AISwGio = CType(RegistryKeyApplications.GetValue(REGISTRY_VALUE_AISwGio), Boolean)
                AISwVen = CType(RegistryKeyApplications.GetValue(REGISTRY_VALUE_AISwVen), Boolean)
                AISwSab = CType(RegistryKeyApplications.GetValue(REGISTRY_VALUE_AISwSab), Boolean)
                AISwDom = CType(RegistryKeyApplications.GetValue(REGISTRY_VALUE_AISwDom), Boolean)
                Letto = True
            End If
            End Using
        Catch ex As Exception
            Letto = False
        End Try

        If Not Letto Then
            AIAbilitato = False
            AIOraInizio = DATA_DUMMY
            AIRipetiOgniMinuti = 0
            AISwLun = False
            AISwMar = False
            AISwMer = False
            AISwGio = False
            AISwVen = False
            AISwSab = False
            AISwDom = False
        End If

        If Trim(Temporaneo) <> "" Then
            Try
                AIOraInizio = New DateTime(Today.Year, Today.Month, Today.Day, CInt(Val(Left(Temporaneo, 2))), CInt(Val(Right(Temporaneo, 2))), 0)
            Catch ex As Exception
                AIOraInizio = New DateTime(Today.Year, Today.Month, Today.Day, 0, 0, 0)
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Stores how machines are matched (0 NetBIOS, 1 MAC address) and the organisation, new-machine
    ''' and domain/workgroup limits in the main connector key.
    ''' </summary>
    Public Function ImpostaTipoAggiornamento(ByVal TipoAggiornamento As TipoAggiornamento, ByVal SIDOrganizzazioneLimite As Guid, ByVal SwCreaMacchineNuoveInCarico As Boolean, ByVal LimiteMacchineNuoveInCarico As Integer, ByVal DominioWorkGroupLimite As String) As ReturnGestioneTipoAggiornamento

        Dim ChiaviRegistro As New LanleRix.Registry.ChiaviRegistro
        Dim RegistryKeyApplications As Microsoft.Win32.RegistryKey

        Try
            RegistryKeyApplications = ChiaviRegistro.ChiaveLocalMachineSoftware32Bit(True).OpenSubKey(REGISTRY_KEY_LM_GarbeVo_Connettori_BrariDex, True)
        Catch ex As Exception
            RegistryKeyApplications = Nothing
        End Try
        If RegistryKeyApplications Is Nothing Then Return ReturnGestioneTipoAggiornamento.LETTURA_CHIAVE_CONNETTORE_FALLITA

        Try
            RegistryKeyApplications.SetValue(REGISTRY_VALUE_TipoAggiornamento, CInt(TipoAggiornamento), Microsoft.Win32.RegistryValueKind.DWord)
            RegistryKeyApplications.SetValue(REGISTRY_VALUE_SIDOrganizzazioneLimite, SIDOrganizzazioneLimite.ToString)
            RegistryKeyApplications.SetValue(REGISTRY_VALUE_CreaMacchineNuoveInCarico, SwCreaMacchineNuoveInCarico)
            RegistryKeyApplications.SetValue(REGISTRY_VALUE_LimiteMacchineNuoveInCarico, LimiteMacchineNuoveInCarico)
            RegistryKeyApplications.SetValue(REGISTRY_VALUE_DominioWorkgroupLimite, If(DominioWorkGroupLimite, ""))
        Catch ex As Exception
            Return ReturnGestioneTipoAggiornamento.MODIFICA_TIPO_AGGIORNAMENTO_FALLITA
        Finally
            RegistryKeyApplications.Close()
        End Try
        Return ReturnGestioneTipoAggiornamento.MODIFICA_TIPO_AGGIORNAMENTO_ESEGUITA

    End Function

    ''' <summary>
    ''' Reads what ImpostaTipoAggiornamento stores. Without a stored organisation SID there is no
    ''' limit organisation: GUID_NULLO, no new machines, limit 0. A missing domain gives "".
    ''' </summary>
    Public Function LeggiTipoAggiornamento(ByRef TipoAggiornamentoImpostato As TipoAggiornamento, ByRef SIDOrganizzazioneLimite As Guid, ByRef SwCreaMacchineNuoveInCarico As Boolean, ByRef LimiteMacchineNuoveInCarico As Integer, ByRef DominioWorkGroupLimite As String) As ReturnGestioneTipoAggiornamento

        Dim ChiaviRegistro As New LanleRix.Registry.ChiaviRegistro
        Dim RegistryKeyApplications As Microsoft.Win32.RegistryKey

        Try
            RegistryKeyApplications = ChiaviRegistro.ChiaveLocalMachineSoftware32Bit(False).OpenSubKey(REGISTRY_KEY_LM_GarbeVo_Connettori_BrariDex, False)
        Catch ex As Exception
            RegistryKeyApplications = Nothing
        End Try
        If RegistryKeyApplications Is Nothing Then Return ReturnGestioneTipoAggiornamento.LETTURA_CHIAVE_CONNETTORE_FALLITA

        Try
            Select Case CInt(RegistryKeyApplications.GetValue(REGISTRY_VALUE_TipoAggiornamento, 0))
                Case TipoAggiornamento.AGGIORNA_MAC_ADDRESS
                    TipoAggiornamentoImpostato = TipoAggiornamento.AGGIORNA_MAC_ADDRESS
                Case Else
                    TipoAggiornamentoImpostato = TipoAggiornamento.AGGIORNA_NET_BIOS
            End Select
            Dim StringaSIDOrganizzazione As String = CType(RegistryKeyApplications.GetValue(REGISTRY_VALUE_SIDOrganizzazioneLimite), String)
            If StringaSIDOrganizzazione Is Nothing Then
                SIDOrganizzazioneLimite = GUID_NULLO
                SwCreaMacchineNuoveInCarico = False
                LimiteMacchineNuoveInCarico = 0
            Else
                SIDOrganizzazioneLimite = New Guid(StringaSIDOrganizzazione)
                SwCreaMacchineNuoveInCarico = CType(RegistryKeyApplications.GetValue(REGISTRY_VALUE_CreaMacchineNuoveInCarico), Boolean)
                LimiteMacchineNuoveInCarico = CType(RegistryKeyApplications.GetValue(REGISTRY_VALUE_LimiteMacchineNuoveInCarico), Integer)
            End If
            DominioWorkGroupLimite = CType(RegistryKeyApplications.GetValue(REGISTRY_VALUE_DominioWorkgroupLimite, ""), String)
        Catch ex As Exception
            Return ReturnGestioneTipoAggiornamento.LETTURA_TIPO_AGGIORNAMENTO_FALLITA
        Finally
            RegistryKeyApplications.Close()
        End Try
        Return ReturnGestioneTipoAggiornamento.LETTURA_TIPO_AGGIORNAMENTO_ESEGUITA

    End Function

    ''' <summary>
    ''' Reads the LanleRix server and database (and connection timeout) the connector is configured
    ''' for, as the uninstall reads them. True when a server or a database name was found.
    ''' </summary>
    Public Function LeggiChiaveConnettorePerDisinstallazione(ByRef Server As String, ByRef DataBase As String, ByRef ConnectionTimeOut As Short) As Boolean

        Dim ChiaviRegistro As New LanleRix.Registry.ChiaviRegistro

        Try
            Using RegistryKeyApplications As Microsoft.Win32.RegistryKey = ChiaviRegistro.ChiaveLocalMachineSoftware32Bit(False).OpenSubKey(REGISTRY_KEY_LM_GarbeVo_Connettori_BrariDex, False)
            If RegistryKeyApplications IsNot Nothing Then
                Server = CStr(RegistryKeyApplications.GetValue(REGISTRY_VALUE_NomeServerLanleRix))
                DataBase = CStr(RegistryKeyApplications.GetValue(REGISTRY_VALUE_NomeDataBaseLanleRix))
                ConnectionTimeOut = CShort(RegistryKeyApplications.GetValue(REGISTRY_VALUE_ConnectionTimeOut))
            End If
            End Using
        Catch ex As Exception
            Return False
        End Try
        Return Not (Trim(Server) = "" And Trim(DataBase) = "")

    End Function

End Class
