''' <summary>
''' Byte codes 0 to 5, where zero is OGGETTO_PREDEFINITO_O_NESSUNO and so the default of an unset
''' value.
''' </summary>
Public Enum TipoOggettoChiamata As Byte
    OGGETTO_PREDEFINITO_O_NESSUNO = 0
    OGGETTO_HARDWARE = 1
    POSTAZIONE = 2
    SERVIZIO_ENTERPRISE = 3
    FORNITORE = 4
    CONTRATTO = 5
End Enum
