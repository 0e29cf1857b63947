' Enumerations of the BrariDex remote methods, written from their uses in Metodi*.vb,
' MetodiRemoti.vb and LogEventi.vb (declared nowhere in the repository).

''' <summary>
''' Full or incremental run of the update (EseguiAggiornamentoOneWay, EseguiAggiornamentoRALBETO*).
''' </summary>
Public Enum EsecuzioneTipoAggiornamento As Byte
    AGGIORNAMENTO_TOTALE = 0
    AGGIORNAMENTO_INCREMENTALE = 1
    TIPO_SCONOSCIUTO = 2
End Enum

''' <summary>
''' How a machine is matched in LanleRix: by domain/workgroup and NetBIOS name or by MAC address
''' (same values as LanleRix.StoredProcedures.TipoAggiornamento); from 3.5 the machine travels as an
''' XML node with its details (AggiornaInformazioniNelDatabase350).
''' </summary>
Public Enum TipoAggiornamento As Byte
    AGGIORNA_NET_BIOS = 0
    AGGIORNA_MAC_ADDRESS = 1
    TIPO_AGGIORNAMENTO_SOLO_PER_AGGIORNAMENTO_CON_DETTAGLI_HARDWARE_XMLNODE = 2
End Enum

''' <summary>
''' Logging level stored as a Byte in the TipoLogging registry value: which line types (critical,
''' warning, info) go to the Windows event log (SYSTEM), to SQL Server (SQL) or to both.
''' </summary>
Public Enum TipoLogging As Byte
    TIPO_CRITICAL_SYSTEM = 0
    TIPO_CRITICAL_SQL = 1
    TIPO_CRITICAL_SQL_SYSTEM = 2
    TIPO_WARNING_CRITICAL_SYSTEM = 3
    TIPO_WARNING_CRITICAL_SQL = 4
    TIPO_WARNING_CRITICAL_SQL_SYSTEM = 5
    TIPO_INFO_WARNING_CRITICAL_SYSTEM = 6
    TIPO_INFO_WARNING_CRITICAL_SQL = 7
    TIPO_INFO_WARNING_CRITICAL_SQL_SYSTEM = 8
End Enum

''' <summary>
''' Line type of a log line; LogEventi sends the number to SQL and maps 2, 1, 0 to Error, Warning,
''' Information.
''' </summary>
Public Enum TipoRigaLog As Byte
    TIPO_INFO = 0
    TIPO_WARNING = 1
    TIPO_CRITICAL = 2
End Enum

''' <summary>
''' Kind of object a log line refers to (sent to SQL as a Byte).
''' </summary>
Public Enum TipoOggettoRigaLog As Byte
    NESSUN_OGGETTO = 0
End Enum

''' <summary>
''' State of the update service. A run that ends without error returns the default value.
''' </summary>
Public Enum ReturnGestioneEsecuzioneServizio
    SERVIZIO_COMPLETATO_CON_SUCCESSO = 0
    SERVIZIO_COMPLETATO_CON_ERRORI = 1
    SERVIZIO_IN_ATTESA = 2
    SERVIZIO_IN_ESECUZIONE = 3
    SERVIZIO_INTERROTTO_INASPETTATAMENTE = 4
End Enum

''' <summary>
''' Outcome of creating or updating one machine (AggiornaInformazioniNelDatabase*).
''' </summary>
Public Enum ReturnGestioneAggiornamento
    OGGETTO_CREATO_CORRETTAMENTE
    OGGETTO_AGGIORNATO_CORRETTAMENTE
    OGGETTO_NON_TROVATO
    OGGETTO_NON_UNICO_NEL_CONTESTO
    OGGETTO_NON_PRESENTE_NEL_CONTESTO
    OGGETTO_SENZA_REQUISITI_DEL_CONTESTO
    OGGETTO_PRESENTE_NEL_CONTESTO_MA_NON_ABILITATO_PER_AGGIORNAMENTO
    ORGANIZZAZIONE_INESISTENTE
    ORGANIZZAZIONE_SOLA_LETTURA
    ORGANIZZAZIONE_LIMITE_INESISTENTE
    ORGANIZZAZIONE_LIMITE_DI_SOLA_LETTURA
    POSTAZIONE_DI_CARICO_OLTRE_I_LIMITI_SPECIFICATI
    VALORI_INSUFFICIENTI_PER_AGGIORNAMENTO
    LOG_HARDWARE_ATTIVATO_MA_SERVER_MODIFICHE_DIVERSO
    DATABASE_IN_FASE_DI_AGGIORNAMENTO
    DEMO_SCADUTA
    ERRORI_DURANTE_CREAZIONE_OGGETTO
    ERRORI_DURANTE_AGGIORNAMENTO_OGGETTO
    ERRORE_INASPETTATO
End Enum

Public Enum ReturnGestioneInformazioniAvanzate
    LETTURA_INFORMAZIONI_ESEGUITA
    LETTURA_INFORMAZIONI_FALLITA
    MODIFICA_INFORMAZIONI_ESEGUITA
    MODIFICA_INFORMAZIONI_FALLITA
    LETTURA_CHIAVE_CONNETTORE_FALLITA
End Enum

Public Enum ReturnGestionePianificazione
    LETTURA_ULTIMA_ESECUZIONE_ESEGUITA
    LETTURA_ULTIMA_ESECUZIONE_FALLITA
    SCRITTURA_ULTIMA_ESECUZIONE_ESEGUITA
    SCRITTURA_ULTIMA_ESECUZIONE_FALLITA
    MODIFICA_PIANIFICAZIONE_ESEGUITA
    MODIFICA_PIANIFICAZIONE_FALLITA
    LETTURA_CHIAVE_CONNETTORE_FALLITA
End Enum

Public Enum ReturnGestioneTipoLogging
    LETTURA_TIPO_LOGGING_ESEGUITA
    LETTURA_TIPO_LOGGING_FALLITA
    MODIFICA_TIPO_LOGGING_ESEGUITA
    MODIFICA_TIPO_LOGGING_FALLITA
    LETTURA_CHIAVE_CONNETTORE_FALLITA
End Enum

Public Enum ReturnGestioneDefaultCulture
    LETTURA_DEFAULT_CULTURE_ESEGUITA
    LETTURA_DEFAULT_CULTURE_FALLITA
    LETTURA_CHIAVE_CONNETTORE_FALLITA
End Enum

Namespace Global.BrariDex.Trace
    ''' <summary>
    ''' Indent level of a log line in the RALBETO 2.0 update (first argument of ScriviRigaLog):
    ''' the other versions pass 0 for the final error line, 1 for run lines and 2 for per-object lines.
    ''' </summary>
    Public Enum TipoTrace As Byte
        TRACE_SEMPRE = 0
        TRACE_NO = 1
        TRACE_INFO = 2
    End Enum
End Namespace

''' <summary>
''' Outcome of reading or writing the update type settings (LeggiTipoAggiornamento,
''' ImpostaTipoAggiornamento).
''' </summary>
Public Enum ReturnGestioneTipoAggiornamento
    LETTURA_TIPO_AGGIORNAMENTO_ESEGUITA
    LETTURA_TIPO_AGGIORNAMENTO_FALLITA
    MODIFICA_TIPO_AGGIORNAMENTO_ESEGUITA
    MODIFICA_TIPO_AGGIORNAMENTO_FALLITA
    LETTURA_CHIAVE_CONNETTORE_FALLITA
End Enum
