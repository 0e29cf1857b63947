''' <summary>
''' Four Byte-backed values, 0 through 3, each naming one connector component type.
''' </summary>
Public Enum TipoComponente As Byte
    CONNECTOR = 0
    WEB_CONNECTOR = 1
    RALBETO_CONNECTOR = 2
    PORTAL_CONNECTOR = 3
End Enum
