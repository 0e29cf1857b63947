''' <summary>
''' Byte codes 0 to 2, where ADMIN is zero and therefore the default of an unset value.
''' </summary>
Public Enum TipoUtilizzoTipoProblema As Byte
    ADMIN = 0
    SELF_SERVICE = 1
    PUBBLICA = 2
End Enum
