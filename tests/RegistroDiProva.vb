''' <summary>
''' The HKLM software roots the parts' code picks (Mono keeps HKLM in files), shared by the tests that seed
''' and remove the connectors' keys, the putting back of a test user's key a test changes, and what lets the main window start with no question.
''' </summary>
Friend Module RegistroDiProva

    ''' <summary>The root 010's ChiaviRegistro picks (ChiaveLocalMachineSoftware32Bit), once software exists.</summary>
    Function SoftwareChiaviRegistro() As Microsoft.Win32.RegistryKey
        Microsoft.Win32.Registry.LocalMachine.CreateSubKey("software").Close()
        Return New LanleRix.Registry.ChiaviRegistro().ChiaveLocalMachineSoftware32Bit(True)
    End Function

    ''' <summary>The root 001's Metadata picks: the 32-bit view where a wow6432node key exists.</summary>
    Function SoftwareMetadata() As Microsoft.Win32.RegistryKey
        Dim Wow = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("software\wow6432node", True)
        Return If(Wow, Microsoft.Win32.Registry.LocalMachine.CreateSubKey("software"))
    End Function

    ''' <summary>The language chosen on a first start (it-IT) and the options' update check at start turned off (no update
    ''' location here): the main window then opens with no question. Callers put both keys back.</summary>
    Sub AvvioSenzaDomande()
        With New LanleRix.Registry.ChiaviRegistro
            .DefaultCulture = New Globalization.CultureInfo("it-IT")
            .SaltaAutoUpdateInAvvio = True
        End With
    End Sub

    ''' <summary>Runs Prova, then puts the values of the test user's key Chiave back as they were (or removes it).</summary>
    Sub ConChiaveRipristinata(Chiave As String, Prova As Action)
        Dim Salvati As Dictionary(Of String, Object) = Nothing
        Using K = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(Chiave)
            If K IsNot Nothing Then Salvati = K.GetValueNames().ToDictionary(Function(N) N, Function(N) K.GetValue(N))
        End Using
        Try
            Prova()
        Finally
            Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(Chiave, False)
            If Salvati IsNot Nothing Then
                Using K = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(Chiave)
                    For Each Valore In Salvati : K.SetValue(Valore.Key, Valore.Value) : Next
                End Using
            End If
        End Try
    End Sub

End Module
