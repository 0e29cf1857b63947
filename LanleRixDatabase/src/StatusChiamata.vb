''' <summary>
''' Call status is split into separate axes: opening, approval, assignment, work, suspension and
''' evaluation. Each axis reserves 0 as INDEFINITO. StatusChiamata then flattens valid combinations
''' into one code.
''' </summary>
Public Enum StatusChiamataApertura As Byte
    INDEFINITO = 0
    ANNULLATA = 1
    APERTA = 2
    CHIUSA = 3
End Enum

Public Enum StatusChiamataApprovazione As Byte
    INDEFINITO = 0
    APPROVAZIONE_NON_RICHIESTA = 1
    IN_ATTESA_DI_APPROVAZIONE = 2
    APPROVATA = 3
    NON_APPROVATA = 4
End Enum

Public Enum StatusChiamataAssegnazione As Byte
    INDEFINITO = 0
    NON_ASSEGNATA = 1
    ASSEGNATA = 2
End Enum

Public Enum StatusChiamataLavorazione As Byte
    INDEFINITO = 0
    LAVORAZIONE_ARRESTATA = 1
    LAVORAZIONE_IN_CORSO = 2
End Enum

''' <summary>
''' Here administrative suspension is 1, ahead of NON_SOSPESA at 2.
''' </summary>
Public Enum StatusChiamataSospensione As Byte
    INDEFINITO = 0
    SOSPENSIONE_AMMINISTRATIVA = 1
    NON_SOSPESA = 2
    SOSPESA = 3
End Enum

Public Enum StatusChiamataValutazione As Byte
    INDEFINITO = 0
    VALUTAZIONE_NON_RICHIESTA = 1
    IN_ATTESA_DI_VALUTAZIONE = 2
    VALUTATA = 3
End Enum

''' <summary>
''' Values do not match the per-axis enums. APERTA is 1 here but 2 in StatusChiamataApertura, so
''' convert by name, never by number. For example, open, approved, assigned and being worked is 9.
''' </summary>
Public Enum StatusChiamata As Byte
    INDEFINITO = 0
    APERTA = 1
    APERTA_IN_ATTESA_DI_APPROVAZIONE = 2
    APERTA_APPROVATA = 3
    APERTA_ASSEGNATA = 4
    APERTA_IN_ATTESA_DI_APPROVAZIONE_ASSEGNATA = 5
    APERTA_APPROVATA_ASSEGNATA = 6
    APERTA_ASSEGNATA_IN_LAVORAZIONE = 7
    APERTA_IN_ATTESA_DI_APPROVAZIONE_ASSEGNATA_IN_LAVORAZIONE = 8
    APERTA_APPROVATA_ASSEGNATA_IN_LAVORAZIONE = 9
    APERTA_SOSPESA = 10
    APERTA_ASSEGNATA_SOSPESA = 11
    APERTA_SOSPESA_AMMINISTRATIVAMENTE = 12
    CHIUSA = 13
    CHIUSA_IN_ATTESA_DI_VALUTAZIONE = 14
    CHIUSA_APPROVATA = 15
    CHIUSA_APPROVATA_IN_ATTESA_DI_VALUTAZIONE = 16
    CHIUSA_NON_APPROVATA = 17
    ANNULLATA = 18
End Enum
