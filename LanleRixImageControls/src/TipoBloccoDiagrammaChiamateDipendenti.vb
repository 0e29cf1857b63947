''' <summary>
''' Kinds of block in a diagram of main and dependent calls.
''' </summary>
Public Enum TipoBloccoDiagrammaChiamateDipendenti
INIZIO = 0
CHIAMATA_PRINCIPALE = 1
CHIAMATA_DIPENDENTE = 2
End Enum
