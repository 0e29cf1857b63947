' Enumerations of the LanleRixCon remote methods, written from their uses in Metodi*.vb,
' MetodiRemoti.Ver.vb and LogEventi.vb (declared nowhere in the repository). They travel by value
' through remoting, so clients use these same types (LanleRixCon.MetodiRemoti.*).
Namespace LanleRixCon.MetodiRemoti

    ''' <summary>
    ''' How a machine is matched in LanleRix: by domain/workgroup and NetBIOS name or by MAC address.
    ''' Same values as LanleRix.StoredProcedures.TipoAggiornamento and as the code written in the
    ''' TipoAggiornamento registry value (0 or 1).
    ''' </summary>
    Public Enum TipoAggiornamento As Byte
        AGGIORNA_NET_BIOS = 0
        AGGIORNA_MAC_ADDRESS = 1
    End Enum

    ''' <summary>
    ''' Logging level, stored as a Byte in the TipoLogging registry value: which line types (critical,
    ''' warning, info) go to the Windows event log (SYSTEM), to SQL Server (SQL) or to both. Same values
    ''' as LanleRix.StoredProcedures.LoggingType.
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
    ''' Line type of a log line. LogEventi sends the number to SQL and maps it to the event log entry
    ''' type (same values as LanleRix.StoredProcedures.EventLogRowType).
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
        OGGETTO_DIRECTORY = 1
        OGGETTO_FILE = 2
    End Enum

    ''' <summary>
    ''' State of the update service, read by the clients through LeggiStatoServizioAggiornamento.
    ''' </summary>
    Public Enum ReturnGestioneEsecuzioneServizio
        SERVIZIO_IN_ATTESA
        SERVIZIO_IN_ESECUZIONE
        SERVIZIO_COMPLETATO_CORRETTAMENTE
        SERVIZIO_COMPLETATO_CON_ERRORI
        SERVIZIO_INTERROTTO_INASPETTATAMENTE
    End Enum

    ''' <summary>
    ''' Outcome of creating or updating one machine (AggiornaInformazioniNelDatabase*).
    ''' </summary>
    Public Enum ReturnGestioneAggiornamento
        OGGETTO_CREATO_CORRETTAMENTE
        OGGETTO_AGGIORNATO_CORRETTAMENTE
        OGGETTO_NON_UNICO_NEL_CONTESTO
        OGGETTO_NON_PRESENTE_NEL_CONTESTO
        OGGETTO_SENZA_REQUISITI_DEL_CONTESTO
        OGGETTO_PRESENTE_NEL_CONTESTO_MA_NON_ABILITATO_PER_AGGIORNAMENTO
        ORGANIZZAZIONE_SOLA_LETTURA
        ORGANIZZAZIONE_LIMITE_INESISTENTE
        ORGANIZZAZIONE_LIMITE_DI_SOLA_LETTURA
        POSTAZIONE_DI_CARICO_OLTRE_I_LIMITI_SPECIFICATI
        VALORI_INSUFFICIENTI_PER_AGGIORNAMENTO
        LOG_HARDWARE_ATTIVATO_MA_SERVER_MODIFICHE_DIVERSO
        DATABASE_IN_FASE_DI_AGGIORNAMENTO
        DIRITTI_INSUFFICIENTI_ACCOUNT_SERVIZIO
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

    ''' <summary>
    ''' LeggiPercorsoKiXtart builds its outcome in this enum and casts it to ReturnGestioneKiXtart, so the
    ''' two enums keep the same numbers member for member.
    ''' </summary>
    Public Enum ReturnGestioneTipoAggiornamento
        LETTURA_TIPO_AGGIORNAMENTO_ESEGUITA = 0
        LETTURA_TIPO_AGGIORNAMENTO_FALLITA = 1
        MODIFICA_TIPO_AGGIORNAMENTO_ESEGUITA = 2
        MODIFICA_TIPO_AGGIORNAMENTO_FALLITA = 3
        LETTURA_CHIAVE_CONNETTORE_FALLITA = 4
    End Enum

    Public Enum ReturnGestioneKiXtart
        LETTURA_PERCORSO_KIXTART_ESEGUITA = 0
        LETTURA_PERCORSO_KIXTART_FALLITA = 1
        MODIFICA_PERCORSO_KIXTART_ESEGUITA = 2
        MODIFICA_PERCORSO_KIXTART_FALLITA = 3
        LETTURA_CHIAVE_CONNETTORE_FALLITA = 4
    End Enum

    ''' <summary>
    ''' Outcome of the data share methods (values under the DataShares key and DefaultDataShare).
    ''' </summary>
    Public Enum ReturnGestioneDataShare
        LETTURA_VALORE_DATASHARE_ESEGUITA
        LETTURA_VALORE_DATASHARE_FALLITA
        LETTURA_VALORE_DEFAULT_DATASHARE_ESEGUITA
        LETTURA_VALORE_DEFAULT_DATASHARE_FALLITA
        CREAZIONE_VALORE_DATASHARE_ESEGUITA
        CREAZIONE_VALORE_DATASHARE_FALLITA
        MODIFICA_VALORE_DATASHARE_ESEGUITA
        MODIFICA_VALORE_DATASHARE_FALLITA
        MODIFICA_VALORE_DEFAULT_DATASHARE_FALLITA
        ELIMINAZIONE_VALORE_DATASHARE_ESEGUITA
        ELIMINAZIONE_VALORE_DATASHARE_FALLITA
        VALORE_DATASHARE_GIA_PRESENTE
        VALORE_DATASHARE_NON_PRESENTE
        CHIAVE_DATASHARES_NON_PRESENTE
        CREAZIONE_CHIAVE_DATASHARES_FALLITA
        LETTURA_CHIAVE_DATASHARES_FALLITA
        LETTURA_CHIAVE_CONNETTORE_FALLITA
    End Enum

    ''' <summary>
    ''' Outcome of the script share methods (values under the ScriptShares key).
    ''' </summary>
    Public Enum ReturnGestioneScriptShare
        LETTURA_VALORE_SCRIPTSHARE_ESEGUITO
        LETTURA_VALORE_SCRIPTSHARE_FALLITO
        CREAZIONE_VALORE_SCRIPTSHARE_ESEGUITO
        CREAZIONE_VALORE_SCRIPTSHARE_FALLITO
        MODIFICA_VALORE_SCRIPTSHARE_ESEGUITO
        MODIFICA_VALORE_SCRIPTSHARE_FALLITO
        ELIMINAZIONE_VALORE_SCRIPTSHARE_ESEGUITO
        ELIMINAZIONE_VALORE_SCRIPTSHARE_FALLITO
        VALORE_SCRIPTSHARE_GIA_PRESENTE
        VALORE_SCRIPTSHARE_NON_PRESENTE
        CHIAVE_SCRIPTSHARES_NON_PRESENTE
        CREAZIONE_CHIAVE_SCRIPTSHARES_FALLITA
        LETTURA_CHIAVE_SCRIPTSHARES_FALLITA
        LETTURA_CHIAVE_CONNETTORE_FALLITA
    End Enum

    ''' <summary>
    ''' Outcome of the site methods (SitoAggiornamento entries inside a data share value).
    ''' </summary>
    Public Enum ReturnGestioneSiti
        LETTURA_SITO_ESEGUITA
        LETTURA_SITO_FALLITA
        CREAZIONE_SITO_ESEGUITA
        CREAZIONE_SITO_FALLITA
        MODIFICA_SITO_ESEGUITA
        MODIFICA_SITO_FALLITA
        ELIMINAZIONE_SITO_ESEGUITA
        ELIMINAZIONE_SITO_FALLITA
        SITO_GIA_PRESENTE
        SITO_NON_TROVATO
        CHIAVE_DATASHARE_NON_TROVATA
        LETTURA_VALORE_DATASHARE_FALLITO
        LETTURA_CHIAVE_DATASHARES_FALLITA
    End Enum

    ''' <summary>
    ''' Outcome of UploadFileXML (attaching a data file to its hardware object). The update runs treat
    ''' only ERRORI_DURANTE_CARICAMENTO as a failed upload.
    ''' </summary>
    Public Enum ReturnGestioneUploadFile
        CARICAMENTO_ESEGUITO
        ERRORI_DURANTE_CARICAMENTO
    End Enum

    ''' <summary>
    ''' One update site together with the data share it belongs to (GeneraScriptKiXtart fills an
    ''' array of these and assigns the fields of each element in place, so it is a value type).
    ''' </summary>
    Public Structure OggettoSitoShare
        Public Sito As SitoAggiornamento
        Public Share As String
    End Structure

End Namespace
