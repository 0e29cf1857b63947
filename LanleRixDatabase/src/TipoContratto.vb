''' <summary>
''' Contract kinds; the default value 0 means no expiry.
''' </summary>
Friend Enum TipoContratto As Byte
    SENZA_SCADENZA = 0
    A_SCADENZA = 1
    A_CONSUMO = 2
End Enum
