''' <summary>
''' Byte-backed codes 1 to 3, with NON_DEFINITA at zero, the value an unset field of this type
''' holds.
''' </summary>
Public Enum TipoImmagineAllegata As Byte
    PNG = 1
    BMP = 2
    JPG = 3
    NON_DEFINITA = 0
End Enum
