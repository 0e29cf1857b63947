''' <summary>
''' Declares the enumerations shared across the program: operating system generations, connector
''' kinds, log kinds for batch operations, update-check modes, column actions, search outcomes, log
''' row severity, search kinds, install actions, approval kinds and MDI child window kinds. Members
''' without an explicit value are numbered from 0 in declaration order. Inserting, removing or
''' reordering such a member therefore changes the number of every member after it. The enums
''' declared As Byte hold only 0 through 255.
''' </summary>
Public Enum SistemaOperativo
    ''' <summary>
    ''' UNKNOWN is 0, so a SistemaOperativo variable that was never assigned reads as UNKNOWN.
    ''' </summary>
    UNKNOWN = 0
    WIN_3_1 = 1
    WIN_95 = 2
    WIN_98 = 3
    WIN_ME = 4
    WIN_NT_3_51 = 5
    WIN_NT_4 = 6
    WIN_2000 = 7
    WIN_XP = 8
    WIN_2003 = 9
    WIN_VISTA_2008 = 10
    WIN_7_2008R2 = 11
    WIN_8_2012 = 12
    WIN_81_2012R2 = 13
    WIN_10_2016 = 14
End Enum

Public Enum TipoConnettore
    LANLERIX_CONNECTOR = 0
    LANLERIX_WEB_CONNECTOR = 1
    LANLERIX_CONNECTOR_PER_MICROSOFT_SCCM = 2
    LANLERIX_PORTAL_CONNECTOR = 3
End Enum

''' <summary>
''' LOG_ELIMINAZIONE is 0 in the supplier, contract and enterprise-service enums but 2 in the
''' hardware and workstation enums, so the number alone does not tell which operation is meant
''' across enums.
''' </summary>
Public Enum TipoLogElaborazioneMultiplaFornitori As Byte

    LOG_ELIMINAZIONE

End Enum

Public Enum TipoLogElaborazioneMultiplaContratti As Byte

    LOG_ELIMINAZIONE

End Enum
Public Enum TipoLogElaborazioneMultiplaServiziEnterprise As Byte

    LOG_ELIMINAZIONE

End Enum

Public Enum TipoLogElaborazioneMultiplaOggettiHardware As Byte

    LOG_TRASFERIMENTO
    LOG_SCARICO
    LOG_ELIMINAZIONE

End Enum

Public Enum TipoLogElaborazioneMultiplaPostazioni As Byte

    LOG_TRASFERIMENTO
    LOG_SCARICO
    LOG_ELIMINAZIONE

End Enum

Public Enum TipoLogElaborazioneMultiplaTicket As Byte

    LOG_PRESA_IN_CARICO
    LOG_ASSEGNAZIONE
    LOG_RIASSEGNAZIONE
    LOG_APPROVAZIONE
    LOG_APPROVAZIONE_RIMUOVI
    LOG_DISAPPROVAZIONE
    LOG_DISAPPROVAZIONE_RIMUOVI
    LOG_INIZIO_LAVORAZIONE
    LOG_FINE_LAVORAZIONE
    LOG_SOSPENSIONE
    LOG_RIATTIVAZIONE
    LOG_CHIUSURA
    LOG_RIAPERTURA
    LOG_ANNULLAMENTO
    LOG_RIPRISTINO
    ''' <summary>
    ''' Members are numbered implicitly from 0, so these last two are 15 and 16, well within the
    ''' Byte range.
    ''' </summary>
    LOG_ELIMINAZIONE_CON_MESSAGGI
    LOG_ELIMINAZIONE_SENZA_MESSAGGI

End Enum

Public Enum TipoEsecuzioneControlloAggiornamenti

    ESECUZIONE_MANUALE
    ESECUZIONE_MANUALE_CON_BETA
    ESECUZIONE_AUTOMATICA_ALL_AVVIO

End Enum

Public Enum TipoAzioneColonne As Byte

    GESTISCI_COLONNE
    MOSTRA_COLONNE
    NASCONDI_COLONNE

End Enum

Public Enum TipoElencoChiamate As Byte

    ''' <summary>
    ''' Numbering starts at 1, so a variable left at its default 0 matches neither member.
    ''' </summary>
    CHIAMATE_APERTE = 1
    CHIAMATE_CHIUSE = 2

End Enum

Public Enum StatoRicercaPostazione

    POSTAZIONE_NON_TROVATA
    POSTAZIONE_TROVATA_ESATTA
    POSTAZIONE_TROVATA_SIMILE

End Enum

Public Enum StatoRicercaOggettoHardware

    OGGETTO_NON_TROVATO
    OGGETTO_TROVATO_ESATTO_POSTAZIONE_ESATTA
    OGGETTO_TROVATO_ESATTO_POSTAZIONE_DIVERSA
    OGGETTO_TROVATO_SIMILE_POSTAZIONE_ESATTA
    OGGETTO_TROVATO_SIMILE_POSTAZIONE_DIVERSA

End Enum

Public Enum TipoRigaLog
    RIGA_INFO
    RIGA_WARNING
    RIGA_ERRORE
End Enum

Public Enum TipoRicerca

    ''' <summary>
    ''' Numbering starts at 1, so 0 names no member here.
    ''' </summary>
    PREMUTO_ANNULLA = 1
    RICERCA_POSTAZIONE = 2
    RICERCA_HARDWARE = 3
    RICERCA_TICKET = 4
    RICERCA_SERVIZIO_ENTERPRISE = 5
    RICERCA_FORNITORE = 6
    RICERCA_CONTRATTO = 7

End Enum

''' <summary>
''' With no access modifier, this enum and the next two are Friend and are visible only inside this
''' assembly.
''' </summary>
Enum TipoAzione

    Nessuna
    Installa
    Aggiorna
    Rimuovi

End Enum

Enum TipoApprovazioneElementi

    APPROVA_OGGETTI_HARDWARE
    APPROVA_POSTAZIONI
    DISAPPROVA_OGGETTI_HARDWARE
    DISAPPROVA_POSTAZIONI

End Enum

Enum TipoMDIChild

    ELENCO_CHIAMATE
    ELENCO_HARDWARE
    ELENCO_COMPOSIZIONE
    ELENCO_BACKLOG
    ELENCO_SLA
    ELENCO_VALUTAZIONE
    GRAFICO_TORTA
    GRAFICO_TREND
    GRAFICO_BARRE_SLA
    GRAFICO_BARRE_VALUTAZIONE
    ELENCO_SERVIZI_DEMONI
    ELENCO_AMMINISTRATORI_LOCALI
    ELENCO_SOFTWARE_APPLICAZIONI
    ELENCO_SOFTWARE_SISTEMI_OPERATIVI
    ELENCO_HARDWARE_COMPONENTI
    ELENCO_HARDWARE_SISTEMI_HARDWARE
    ELENCO_TRASFERIMENTI_HARDWARE
    ELENCO_TRASFERIMENTI_HARDWARE_PER_POSTAZIONE
    ELENCO_TRASFERIMENTI_POSTAZIONE
    ELENCO_TRASFERIMENTI_POSTAZIONI_PER_ROOM
    ELENCO_POSTAZIONI
    ELENCO_ESPORTA_ORGANIZZAZIONE
    ELENCO_IMPORTA_ORGANIZZAZIONE
    CONNETTORI_LANLERIX_LOG
    CONNETTORI_LISTA_APPROVAZIONI
    MODULO_STAMPA_PAGINA
    ''' <summary>
    ''' Implicit numbering runs from ELENCO_CHIAMATE at 0 to ELENCO_CONTRATTI at 31, so removing
    ''' this member or any earlier one would renumber all the members after it.
    ''' </summary>
    DEPRECATO_LOG_ERRORI_MAIL
    LOG_POSTA_INVIATA
    ELENCO_TEMPLATE_MAIL
    ELENCO_SERVIZI_ENTERPRISE
    ELENCO_FORNITORI
    ELENCO_CONTRATTI


End Enum
