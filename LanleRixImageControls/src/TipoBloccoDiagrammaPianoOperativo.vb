''' <summary>
''' Kinds of block in an operating plan diagram: start, operation, solution.
''' </summary>
Public Enum TipoBloccoDiagrammaPianoOperativo
INIZIO = 0
OPERAZIONE = 1
SOLUZIONE = 2
End Enum
