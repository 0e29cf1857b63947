''' <summary>
''' The HKLM software roots the parts' code picks (Mono keeps HKLM in files), shared by the tests that seed
''' and remove the connectors' keys.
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

End Module
