''' <summary>
''' Indici delle Colonne della Tabella Fornitori
''' </summary>
''' <remarks></remarks>
Public Enum IndiceColonnaTabellaFornitori As Integer
    ''' <summary>
    ''' Members carry explicit values from 0 to 11 with no gaps, so the Fornitori table has 12
    ''' column positions, and the highest value plus one gives the column count. Because every value
    ''' is written out, reordering these lines changes nothing. Editing a number moves every lookup
    ''' that uses that member.
    ''' </summary>
    DESCRIZIONE_ORGANIZZAZIONE = 0
    DESCRIZIONE_FORNITORE = 1
    SW_DISABLED = 2
    INDIRIZZO = 3
    TELEFONO = 4
    EMAIL = 5
    SITO_WEB = 6
    NOTE_FORNITORE = 7
    ''' <summary>
    ''' The table closes with two audit pairs: the modification login and date at 8–9, then the
    ''' creation login and date at 10–11.
    ''' </summary>
    LOGIN_OPERATORE_MODIFICA = 8
    DATA_MODIFICA = 9
    LOGIN_OPERATORE_CREAZIONE = 10
    DATA_CREAZIONE = 11
End Enum

''' <summary>
''' Indici delle Colonne di tipo Enterprise
''' </summary>
''' <remarks></remarks>
Public Enum IndiceColonnaTabellaServiziEnterprise As Integer
    ''' <summary>
    ''' The Enterprise services table has 30 positions, 0–29. A column name shared with another enum
    ''' never means a shared index. DESCRIZIONE_CONTRATTO, for example, is 16 here, 2 in Contratti,
    ''' 14 in Hardware and 30 in Postazioni. Always read the index from the enum of the table being
    ''' handled.
    ''' </summary>
    DESCRIZIONE_ORGANIZZAZIONE = 0
    DESCRIZIONE_GRUPPO_DI_SERVIZI = 1
    DESCRIZIONE_SERVIZIO_ENTERPRISE = 2
    SW_PUBLIC = 3
    ATTIVA_ASSISTENZA = 4
    HEALTH = 5
    HEALTH_THRESHOLD = 6
    HEALTH_DESCRIPTION = 7
    DESCRIZIONE_POSTAZIONE_PROPRIETARIO = 8
    DESCRIZIONE_CENTRO_COSTO = 9
    DESCRIZIONE_CENTRO_SUB_COSTO = 10
    DESCRIZIONE_CENTRO_SUB_SUB_COSTO = 11
    DESCRIZIONE_TIPO_GRUPPO_SUPPORTO_1_LIVELLO = 12
    DESCRIZIONE_TIPO_GRUPPO_SUPPORTO_2_LIVELLO = 13
    DESCRIZIONE_GRUPPO_SUPPORTO = 14
    DESCRIZIONE_FORNITORE_SUPPORTO = 15
    DESCRIZIONE_CONTRATTO = 16
    DESCRIZIONE_PRIORITA = 17
    DESCRIZIONE_COPERTURA = 18
    ''' <summary>
    ''' Flag columns alternate description and note, so flag n has its description at 19 + 2(n−1)
    ''' and its note one after. Flag 2 gives 21 and 22; flag 3 gives 23 and 24.
    ''' </summary>
    DESCRIZIONE_FLAG1_SERVIZIO_ENTERPRISE = 19
    NOTE_FLAG1_SERVIZIO_ENTERPRISE = 20
    DESCRIZIONE_FLAG2_SERVIZIO_ENTERPRISE = 21
    NOTE_FLAG2_SERVIZIO_ENTERPRISE = 22
    DESCRIZIONE_FLAG3_SERVIZIO_ENTERPRISE = 23
    NOTE_FLAG3_SERVIZIO_ENTERPRISE = 24
    NOTE = 25
    LOGIN_OPERATORE_MODIFICA = 26
    DATA_MODIFICA = 27
    LOGIN_OPERATORE_CREAZIONE = 28
    DATA_CREAZIONE = 29
End Enum

''' <summary>
''' Indici delle Colonne di tipo Contratti
''' </summary>
''' <remarks></remarks>
Public Enum IndiceColonnaTabellaContratti As Integer
    ''' <summary>
    ''' The Contratti table has 24 positions, 0–23. Each CONSENTI_* flag that has a minute limit is
    ''' followed directly by that limit: 10 → 11, 12 → 13, 15 → 16 and 17 → 18. SOSPENSIONE (8),
    ''' DIPENDENTI (9) and LAVORAZIONE_MULTIPLA (14) have no companion column.
    ''' </summary>
    DESCRIZIONE_ORGANIZZAZIONE = 0
    DESCRIZIONE_FORNITORE = 1
    DESCRIZIONE_CONTRATTO = 2
    SW_DISABLED = 3
    TIPO_CONTRATTO = 4
    DATA_SCADENZA_CONTRATTO = 5
    NUMERO_TICKET_MAX = 6
    NUMERO_TICKET_USATI = 7
    CONSENTI_SOSPENSIONE_TICKET = 8
    CONSENTI_TICKET_DIPENDENTI = 9
    CONSENTI_ANNULLAMENTO_TICKET = 10
    MINUTI_PER_ANNULLAMENTO_TICKET = 11
    CONSENTI_RIAPERTURA_TICKET = 12
    MINUTI_PER_RIAPERTURA_TICKET = 13
    CONSENTI_LAVORAZIONE_TICKET_MULTIPLA = 14
    CONSENTI_INSERIMENTO_MANUALE_MINUTI_LAVORATI = 15
    CONSENTI_INSERIMENTO_MANUALE_MINUTI_LAVORATI_MINUTI_MAX = 16
    CONSENTI_VALUTAZIONE_TICKET = 17
    MINUTI_PER_VALUTAZIONE_TICKET = 18
    NOTE_CONTRATTO = 19
    LOGIN_OPERATORE_MODIFICA = 20
    DATA_MODIFICA = 21
    LOGIN_OPERATORE_CREAZIONE = 22
    DATA_CREAZIONE = 23
End Enum

''' <summary>
''' Indici delle Colonne della Tabella Hardware di inventario
''' </summary>
''' <remarks></remarks>
Public Enum IndiceColonnaTabellaHardware As Integer
    ''' <summary>
    ''' The Hardware table has 82 positions, 0–81. Indices 0–6 run through the location hierarchy
    ''' from organization to postazione with the same names and values as
    ''' IndiceColonnaTabellaPostazioni. The two enums diverge from 7 on.
    ''' </summary>
    DESCRIZIONE_ORGANIZZAZIONE = 0
    DESCRIZIONE_AREA = 1
    DESCRIZIONE_SITO = 2
    DESCRIZIONE_BUILDING = 3
    DESCRIZIONE_PIANO = 4
    DESCRIZIONE_ROOM = 5
    DESCRIZIONE_POSTAZIONE = 6
    DESCRIZIONE_HARDWARE_ESTESA = 7
    DESCRIZIONE_TIPO_HARDWARE = 8
    DESCRIZIONE_PRODUTTORE_HARDWARE = 9
    DESCRIZIONE_MODELLO_HARDWARE = 10
    DESCRIZIONE_CENTRO_COSTO = 11
    DESCRIZIONE_CENTRO_SUB_COSTO = 12
    DESCRIZIONE_CENTRO_SUB_SUB_COSTO = 13
    DESCRIZIONE_CONTRATTO = 14
    DESCRIZIONE_PRIORITA = 15
    DESCRIZIONE_COPERTURA = 16
    DESCRIZIONE_FORNITORE_ACQUISTO = 17
    DESCRIZIONE_GRUPPO_SUPPORTO = 18
    NUMERO_BOLLA = 19
    DATA_BOLLA = 20
    DATA_DECORRENZA_GARANZIA = 21
    DURATA_GARANZIA_MESI = 22
    DATA_SCADENZA_GARANZIA = 23
    DESCRIZIONE_HARDWARE = 24
    DATA_ULTIMO_AGGIORNAMENTO_AUTOMATICO = 25
    ATTIVA_AGGIORNAMENTO_AUTOMATICO = 26
    ATTIVA_ASSISTENZA = 27
    NOME_NETBIOS = 28
    DATA_ULTIMA_LOGIN = 29
    LOGIN_UTENTE = 30
    NOME_UTENTE = 31
    DOMINIO_WORKGROUP = 32
    NOME_SISTEMA_OPERATIVO = 33
    VERSIONE_SISTEMA_OPERATIVO = 34
    SERVICE_PACK_SISTEMA_OPERATIVO = 35
    LINGUA_SISTEMA_OPERATIVO = 36
    RAM = 37
    TIPO_CPU = 38
    NUMERO_CPU = 39
    VELOCITA_CPU = 40
    ''' <summary>
    ''' These two DEPRECATO_ members, together with DEPRECATO_INDIRIZZO_IPV6 at 51, still hold their
    ''' indices. That keeps MATRICOLA at 43 and every later column at its current number.
    ''' </summary>
    DEPRECATO_INDIRIZZO_MAC = 41
    DEPRECATO_INDIRIZZO_IPV4 = 42
    MATRICOLA = 43
    SERIAL_NUMBER = 44
    VERSIONE_BIOS = 45
    DATA_BIOS = 46
    PASSWORD_BIOS = 47
    ''' <summary>
    ''' The modification pair sits mid-table at 48–49 and the creation pair at 56–57. The last
    ''' column here is DATA_SCADENZA_ELEMENTO at 81, not a date of creation or modification.
    ''' </summary>
    LOGIN_OPERATORE_MODIFICA = 48
    DATA_MODIFICA = 49
    NOTE = 50
    DEPRECATO_INDIRIZZO_IPV6 = 51
    ''' <summary>
    ''' Detected values pair with declared ones at no fixed offset: MATRICOLA 43 with 52,
    ''' SERIAL_NUMBER 44 with 53, and UUID 54 with 55.
    ''' </summary>
    MATRICOLA_RILEVATA = 52
    SERIAL_NUMBER_RILEVATO = 53
    UUID = 54
    UUID_RILEVATO = 55
    LOGIN_OPERATORE_CREAZIONE = 56
    DATA_CREAZIONE = 57
    PART_NUMBER = 58
    DESCRIZIONE_PRODUTTORE_RILEVATA = 59
    DESCRIZIONE_MODELLO_RILEVATA = 60
    IMEI = 61
    PUK = 62
    MSISDN = 63
    ''' <summary>
    ''' Flag n has its description at 64 + 2(n−1) and its note one after, so flag 3 gives 68 and 69.
    ''' </summary>
    DESCRIZIONE_FLAG1_HARDWARE = 64
    NOTE_FLAG1_HARDWARE = 65
    DESCRIZIONE_FLAG2_HARDWARE = 66
    NOTE_FLAG2_HARDWARE = 67
    DESCRIZIONE_FLAG3_HARDWARE = 68
    NOTE_FLAG3_HARDWARE = 69
    EREDITA_PROPRIETARIO_DA_POSTAZIONE = 70
    EREDITA_CENTRI_COSTO_DA_PROPRIETARIO = 71
    DESCRIZIONE_POSTAZIONE_PROPRIETARIO = 72
    NUMERO_CORE = 73
    NUMERO_VCPU = 74
    DESCRIZIONE_FORNITORE_SUPPORTO = 75
    DESCRIZIONE_TIPO_GRUPPO_SUPPORTO_1_LIVELLO = 76
    DESCRIZIONE_TIPO_GRUPPO_SUPPORTO_2_LIVELLO = 77
    SERIAL_NUMBER_2 = 78
    IMEI_2 = 79
    PIN = 80
    DATA_SCADENZA_ELEMENTO = 81
End Enum

''' <summary>
''' Indici delle Colonne della Tabella Postazioni di inventario
''' </summary>
''' <remarks></remarks>
Public Enum IndiceColonnaTabellaPostazioni As Integer
    ''' <summary>
    ''' The Postazioni table has 47 positions, 0–46. It has only the modification audit pair, at 7–8
    ''' right after the location levels, and no creation login or date column.
    ''' </summary>
    DESCRIZIONE_ORGANIZZAZIONE = 0
    DESCRIZIONE_AREA = 1
    DESCRIZIONE_SITO = 2
    DESCRIZIONE_BUILDING = 3
    DESCRIZIONE_PIANO = 4
    DESCRIZIONE_ROOM = 5
    DESCRIZIONE_POSTAZIONE = 6
    LOGIN_OPERATORE_MODIFICA = 7
    DATA_MODIFICA = 8
    TELEFONO = 9
    EMAIL = 10
    UTENTE_DOMINIO = 11
    NOTE_POSTAZIONE = 12
    TELEFONO_2 = 13
    TELEFONO_ABITAZIONE = 14
    TELEFONO_ABITAZIONE_2 = 15
    TELEFONO_MOBILE = 16
    TELEFONO_FAX = 17
    DESCRIZIONE_CENTRO_COSTO = 18
    DESCRIZIONE_CENTRO_SUB_COSTO = 19
    DESCRIZIONE_CENTRO_SUB_SUB_COSTO = 20
    ''' <summary>
    ''' Flag n has its description at 21 + 2(n−1) and its note one after, so flag 2 gives 23 and 24.
    ''' </summary>
    DESCRIZIONE_FLAG1_POSTAZIONE = 21
    NOTE_FLAG1_POSTAZIONE = 22
    DESCRIZIONE_FLAG2_POSTAZIONE = 23
    NOTE_FLAG2_POSTAZIONE = 24
    DESCRIZIONE_FLAG3_POSTAZIONE = 25
    NOTE_FLAG3_POSTAZIONE = 26
    TIPO_POSTAZIONE = 27
    ATTIVA_ASSISTENZA = 28
    DESCRIZIONE_FORNITORE_SUPPORTO = 29
    DESCRIZIONE_CONTRATTO = 30
    DESCRIZIONE_PRIORITA = 31
    DESCRIZIONE_COPERTURA = 32
    DESCRIZIONE_TIPO_GRUPPO_SUPPORTO_1_LIVELLO = 33
    DESCRIZIONE_TIPO_GRUPPO_SUPPORTO_2_LIVELLO = 34
    DESCRIZIONE_GRUPPO_SUPPORTO = 35
    ATTIVA_AGGIORNAMENTO_AUTOMATICO = 36
    DATA_ULTIMO_AGGIORNAMENTO_AUTOMATICO = 37
    DIPARTIMENTO = 38
    DESCRIZIONE_POSTAZIONE_MANAGER = 39
    MATRICOLA_AZIENDALE = 40
    SWPUBLIC = 41
    PREFISSO = 42
    RUOLO = 43
    DATA_SCADENZA_ELEMENTO = 44
    SW_POSTAZIONE_PREDEFINITA = 45
    SIP = 46
End Enum


''' <summary>
''' Indici delle Colonne della Tabella Trasferimenti di Hardware in Inventario
''' </summary>
''' <remarks></remarks>
Public Enum IndiceColonnaTabellaTrasferimentiHardware As Integer
    ''' <summary>
    ''' This table has 16 positions, 0–15. Origin levels (_DA) occupy 1–6 and destination levels
    ''' (_A) 7–12 in the same order, so a destination index is the origin index + 6: SITO_DA 2 gives
    ''' SITO_A 8.
    ''' </summary>
    DESCRIZIONE_ORGANIZZAZIONE = 0
    DESCRIZIONE_AREA_DA = 1
    DESCRIZIONE_SITO_DA = 2
    DESCRIZIONE_BUILDING_DA = 3
    DESCRIZIONE_PIANO_DA = 4
    DESCRIZIONE_ROOM_DA = 5
    DESCRIZIONE_POSTAZIONE_DA = 6
    DESCRIZIONE_AREA_A = 7
    DESCRIZIONE_SITO_A = 8
    DESCRIZIONE_BUILDING_A = 9
    DESCRIZIONE_PIANO_A = 10
    DESCRIZIONE_ROOM_A = 11
    DESCRIZIONE_POSTAZIONE_A = 12
    CAUSALE_TRASFERIMENTO = 13
    LOGIN_OPERATORE_MODIFICA = 14
    DATA_MODIFICA = 15
End Enum

''' <summary>
''' Indici delle Colonne della Tabella Trasferimenti di Hardware per Postazione in Inventario
''' </summary>
''' <remarks></remarks>
Public Enum IndiceColonnaTabellaTrasferimentiHardwarePerPostazione As Integer
    ''' <summary>
    ''' This table has 20 positions, 0–19. Loading levels occupy 2–7 and unloading levels 8–13, an
    ''' offset of 6: ROOM_CARICAMENTO 6 gives ROOM_SCARICAMENTO 12. Both causali follow at 14–15,
    ''' then the loading login and date at 16–17 and the unloading pair at 18–19.
    ''' </summary>
    DESCRIZIONE_ORGANIZZAZIONE = 0
    DESCRIZIONE_HARDWARE = 1
    DESCRIZIONE_AREA_CARICAMENTO = 2
    DESCRIZIONE_SITO_CARICAMENTO = 3
    DESCRIZIONE_BUILDING_CARICAMENTO = 4
    DESCRIZIONE_PIANO_CARICAMENTO = 5
    DESCRIZIONE_ROOM_CARICAMENTO = 6
    DESCRIZIONE_POSTAZIONE_CARICAMENTO = 7
    DESCRIZIONE_AREA_SCARICAMENTO = 8
    DESCRIZIONE_SITO_SCARICAMENTO = 9
    DESCRIZIONE_BUILDING_SCARICAMENTO = 10
    DESCRIZIONE_PIANO_SCARICAMENTO = 11
    DESCRIZIONE_ROOM_SCARICAMENTO = 12
    DESCRIZIONE_POSTAZIONE_SCARICAMENTO = 13
    CAUSALE_CARICAMENTO = 14
    CAUSALE_SCARICAMENTO = 15
    LOGIN_OPERATORE_CARICAMENTO = 16
    DATA_CARICAMENTO = 17
    LOGIN_OPERATORE_SCARICAMENTO = 18
    DATA_SCARICAMENTO = 19
End Enum

''' <summary>
''' Indici delle Colonne della Tabella Trasferimenti di Postazione in Inventario
''' </summary>
''' <remarks></remarks>
Public Enum IndiceColonnaTabellaTrasferimentiPostazione As Integer
    ''' <summary>
    ''' This table has 14 positions, 0–13. Having no postazione level, it uses an offset of 5
    ''' between levels: AREA_DA 1 gives AREA_A 6. CAUSALE_TRASFERIMENTO sits at 11 rather than 13 as
    ''' in TrasferimentiHardware.
    ''' </summary>
    DESCRIZIONE_ORGANIZZAZIONE = 0
    DESCRIZIONE_AREA_DA = 1
    DESCRIZIONE_SITO_DA = 2
    DESCRIZIONE_BUILDING_DA = 3
    DESCRIZIONE_PIANO_DA = 4
    DESCRIZIONE_ROOM_DA = 5
    DESCRIZIONE_AREA_A = 6
    DESCRIZIONE_SITO_A = 7
    DESCRIZIONE_BUILDING_A = 8
    DESCRIZIONE_PIANO_A = 9
    DESCRIZIONE_ROOM_A = 10
    CAUSALE_TRASFERIMENTO = 11
    LOGIN_OPERATORE_MODIFICA = 12
    DATA_MODIFICA = 13
End Enum

''' <summary>
''' Indici delle Colonne della Tabella Trasferimenti di Postazione in Inventario
''' </summary>
''' <remarks></remarks>
Public Enum IndiceColonnaTabellaTrasferimentiPostazioniPerRoom As Integer
    ''' <summary>
    ''' This table has 18 positions, 0–17. Entry levels occupy 2–6 and exit levels 7–11, so
    ''' PIANO_INGRESSO 5 gives PIANO_USCITA 10. Both causali sit at 12–13, followed by the entry
    ''' login and date at 14–15 and the exit pair at 16–17.
    ''' </summary>
    DESCRIZIONE_ORGANIZZAZIONE = 0
    DESCRIZIONE_POSTAZIONE = 1
    DESCRIZIONE_AREA_INGRESSO = 2
    DESCRIZIONE_SITO_INGRESSO = 3
    DESCRIZIONE_BUILDING_INGRESSO = 4
    DESCRIZIONE_PIANO_INGRESSO = 5
    DESCRIZIONE_ROOM_INGRESSO = 6
    DESCRIZIONE_AREA_USCITA = 7
    DESCRIZIONE_SITO_USCITA = 8
    DESCRIZIONE_BUILDING_USCITA = 9
    DESCRIZIONE_PIANO_USCITA = 10
    DESCRIZIONE_ROOM_USCITA = 11
    CAUSALE_INGRESSO = 12
    CAUSALE_USCITA = 13
    LOGIN_OPERATORE_INGRESSO = 14
    DATA_INGRESSO = 15
    LOGIN_OPERATORE_USCITA = 16
    DATA_USCITA = 17
End Enum
