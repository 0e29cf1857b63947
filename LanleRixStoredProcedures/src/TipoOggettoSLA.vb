''' <summary>
''' Byte codes 0 to 3, ordered RESPONSE, START_PROCESSING, FIX after the zero default NESSUNO.
''' </summary>
Public Enum TipoOggettoSLA As Byte
    NESSUNO = 0
    RESPONSE = 1
    START_PROCESSING = 2
    FIX = 3
End Enum
