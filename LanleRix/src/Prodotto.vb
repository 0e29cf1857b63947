''' <summary>
''' I vari Prodotti Installabili su un Server
''' </summary>
''' <remarks></remarks>
Public Enum Prodotto As Integer
    ''' <summary>
    ''' Nessuno is 0, so an unset Prodotto variable reads as no product.
    ''' </summary>
    Nessuno = 0
    MicrosoftIIS = 1
    LanleRixConsole = 2
    LanleRixConnector = 3
    LanleRixWebConnector = 4
    BrariDexConnector = 5
    LanleRixPortalConnector = 6
End Enum
