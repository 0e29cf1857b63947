''' <summary>
''' Byte codes 0 to 3, where zero is TUTTI_I_MESSAGGI and also the default value of this type.
''' </summary>
Public Enum TipoMessaggioPostaInviata As Byte
    TUTTI_I_MESSAGGI = 0
    MESSAGGI_INVIATI = 1
    MESSAGGI_NON_INVIATI = 2
    MESSAGGI_NON_INVIATI_CON_ERRORE = 3
End Enum
