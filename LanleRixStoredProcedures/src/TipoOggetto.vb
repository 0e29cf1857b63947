''' <summary>
''' Members have no explicit values, so they run 0 to 5 as Integer, and SEPARATORE is the zero
''' default.
''' </summary>
Public Enum TipoOggetto
    SEPARATORE
    SCRIPT
    TABELLA
    STOREDPROCEDURE
    FUNZIONE
    VIEW
End Enum
