''' <summary>
''' Values group by phase: 1 to 12 open, 13 to 17 closed, 18 cancelled. Numbers are set by hand,
''' and VB accepts duplicate values silently, so a new state needs an unused number.
''' </summary>
Public Enum StatusChiamata As Byte
    'messo a ZERO per poter dare eventuali valori di default
    'in caso di problema all'evento ON ROW CREATED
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
