''' <summary>
''' Byte codes 0 to 2, with NIENTE at 0 as the default value.
''' </summary>
Public Enum OpenConnectorInstallAction As Byte
    NIENTE = 0
    INSTALLA_CONNETTORE = 1
    RIMUOVI_CONNETTORE = 2
End Enum
