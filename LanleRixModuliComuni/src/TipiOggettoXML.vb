''' <summary>
''' Byte-sized codes for kinds of XML object; zero marks an unrecognised kind, and the others take 1
''' to 6 in order.
''' </summary>
Public Enum TipiOggettoXML As Byte

    NON_RICONOSCIUTO = 0

    CHIAMATA
    POSTAZIONE
    HARDWARE
    SERVIZIO_ENTERPRISE
    FORNITORE
    CONTRATTO

End Enum
