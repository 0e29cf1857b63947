Public Enum RitornoFinestra
    AVANTI 'next
    INDIETRO 'previous or back
    CHIUDI 'close
    OK 'ok
    AGGIORNA 'update
    CREA 'create
    ATTIVA 'activate
    FINESTRA_ANCORA_ATTIVA 'not closed yet: the callers' starting value
    CANCELLATA 'closed without completing (cancelled, or the procedure failed or could not start)
    CREAZIONE_COMPLETATA_CON_SUCCESSO = OK 'FormCreazione closed after creating the database
    Cancel = CANCELLATA 'the same results under the names 004 ModuloChiaviRegistro tests
    RiavviaViaStandard = OK 'FormUpgrade/FormAttivazione closed after running: the caller reloads the tree
    RiavviaViaRidotta = CANCELLATA 'FormUpgrade/FormAttivazione closed without running
End Enum

Public Enum TipoPanel As Byte
    SPLASH
    CONNESSIONE_SERVER
    NOME_DATABASE
    AVVISO_LICENZA_NECESSARIA
    BACKUP
    RIEPILOGO_FINALE
    PROGRESSO_OPERAZIONI
    NOMI_FILE_DI_BACKUP
End Enum

Public Enum TipoAzioneServizio As Byte
    ARRESTA
    AVVIA
End Enum

''' <summary>
''' Values 0 to 4 follow the Windows service start type order, so reordering changes their numbers;
''' UNSPECIFIED_ERROR is 5.
''' </summary>
Public Enum ModalitàAvvioServizio
    BOOT
    SYSTEM
    AUTO
    MANUAL
    DISABLED
    UNSPECIFIED_ERROR
End Enum

Public Enum StatoLicenza As Byte
    LICENZIATO_OK
    LICENZIATO_DA_AGGIORNARE
    DEMO_DA_LICENZIARE
    DEMO_OK
End Enum

Friend Enum TipoLicenza As Byte
    DEMO
    [ASSET]
    STANDARD
    ENTERPRISE
End Enum
