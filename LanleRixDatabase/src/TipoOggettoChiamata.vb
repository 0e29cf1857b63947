''' <summary>
''' What a call refers to; 0 means default or none.
''' </summary>
Public Enum TipoOggettoChiamata As Byte
    OGGETTO_PREDEFINITO_O_NESSUNO = 0
    OGGETTO_HARDWARE = 1
    POSTAZIONE = 2
    SERVIZIO_ENTERPRISE = 3
End Enum
