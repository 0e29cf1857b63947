''' <summary>
''' Le Enumerazioni dei Pacchetti
''' </summary>
''' <remarks></remarks>
Public Enum PacchettoDaControllare As Integer
    ''' <summary>
    ''' Values run from 0 to 3 without gaps, so an unset variable of this type reads as
    ''' LANLERIX_CONSOLE.
    ''' </summary>
    LANLERIX_CONSOLE = 0
    LANLERIX_WEB_CONNECTOR = 1
    LANLERIX_CONNECTOR = 2
    LANLERIX_CONNECTOR_PER_MICROSOFT_SCCM = 3
End Enum
