''' <summary>
''' Mail recipient choices; real values 1–7 lie strictly between both ZZZ sentinels.
''' </summary>
Public Enum MailTipoInvio As Byte
    ZZZ_PRIMO_VALORE = 0

    INVIO_PERSONALIZZATO = 1
    INVIO_A_UTENTE = 2
    INVIO_A_OPERATORE = 3
    INVIO_A_OPERATORE_PRECEDENTE = 4
    INVIO_A_GRUPPO_SUPPORTO = 5
    INVIO_A_GRUPPO_SUPPORTO_PRECEDENTE = 6
    INVIO_A_PERSONE_IN_CONDIVISIONE = 7

    ''' <summary>
    ''' Implicitly 8, one past the last real recipient kind.
    ''' </summary>
    ZZZ_ULTIMO_VALORE
End Enum
