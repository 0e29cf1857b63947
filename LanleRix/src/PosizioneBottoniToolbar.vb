''' <summary>
''' Rappresentazione delle posizioni dei bottoni presenti sulla toolbar
''' </summary>
''' <remarks></remarks>
Friend Enum PosizioneBottoniToolbar As Integer
    ''' <summary>
    ''' Positions start at 1 and skip 6 and 9; no member is named for those slots.
    ''' </summary>
    STRUTTURA = 1
    SERVER = 2
    OPZIONI = 3
    GRAFICO = 4
    FLOPPY = 5
    BINOCOLO = 7
    QUERY_CHIAMATE = 8
    ANTEPRIMA = 10
End Enum
