''' <summary>
''' Who opened a call; the default value 0 means administrator.
''' </summary>
Public Enum TipoAperturaChiamata As Byte
    AMMINISTRATORE = 0
    SELF_SERVICE = 1
    PUBBLICA = 2
End Enum
