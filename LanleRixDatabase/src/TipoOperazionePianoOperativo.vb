''' <summary>
''' Operation types in an operating plan; 0 is start.
''' </summary>
Public Enum TipoOperazionePianoOperativo As Byte
    OPERAZIONE_START = 0
    OPERAZIONE_TICKET_IT = 1
End Enum
