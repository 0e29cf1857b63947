''' <summary>
''' Three Byte-backed values, 0 through 2, each naming one connection group box to display.
''' </summary>
Public Enum GroupBoxVisualizzato As Byte
    GroupBoxConnessioneLanleRixAttuale = 0
    GroupBoxConnessioneLanleRixNuova = 1
    GroupBoxConnessioneRALBETO = 2
End Enum
