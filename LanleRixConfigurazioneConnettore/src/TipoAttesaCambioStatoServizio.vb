''' <summary>
''' Two Integer-backed values, 0 and 1, telling apart waiting for a stop from waiting for a start.
''' </summary>
Public Enum TipoAttesaCambioStatoServizio
    ATTENDI_ARRESTA = 0
    ATTENDI_AVVIA = 1
End Enum
