''' <summary>
''' Byte-backed with implicit values 0 to 6; new members must stay within 255.
''' </summary>
Public Enum TipoRicerca As Byte
    TRASFERISCI_POSTAZIONE
    CERCA_POSTAZIONE
    TRASFERISCI_HARDWARE
    CERCA_HARDWARE
    CERCA_SERVIZIO_ENTERPRISE
    CERCA_FORNITORE
    CERCA_CONTRATTO
End Enum

Public Enum TipoNodoAlberoDischiFisici As Integer
    ROOT = 0
    DISCO_FISICO = 1
End Enum

Public Enum TipoNodoAlberoDischiLogici As Integer
    ROOT = 0
    DISCO_LOGICO = 1
End Enum

Public Enum TipoNodoAlberoInterfacce As Integer
    ROOT = 0
    INTERFACCIA = 1
    INDIRIZZO_IP = 2
End Enum

Public Enum TipoOperazionePianoOperativo As Byte
	OPERAZIONE_START
    OPERAZIONE_TICKET_IT
    ' Placeholder the start step's base constructor receives before it sets OPERAZIONE_START.
    OPERAZIONE_NESSUNA
End Enum

Public Enum TipoSaltoScrollBar As Integer
    SMALL_CHANGE = 0
    LARGE_CHANGE = 1
End Enum

Public Enum TipoOggettoOperazionePianoOperativo As Byte
	''' <summary>
	''' This member is 0 and is the default of an unassigned variable.
	''' </summary>
	OGGETTO_PREDEFINITO_O_NESSUN_OGGETTO
    OGGETTO_HARDWARE
    POSTAZIONE
    SERVIZIO_ENTERPRISE
End Enum

Public Enum TipoAttesaCambioStatoServizio As Integer
	ATTENDI_ARRESTA
	ATTENDI_AVVIA
End Enum

Public Enum TipoAutorizzazioneGruppoSupporto As Integer
	''' <summary>
	''' CHIUSURA is 1 here but 0 in TipoAutorizzazioneTipoSoluzione, so the two cannot be compared
	''' by number.
	''' </summary>
	ASSEGNAZIONE
    CHIUSURA
	APPROVAZIONE
End Enum

Public Enum TipoAutorizzazioneTipoSoluzione As Integer
	CHIUSURA
	DISAPPROVAZIONE
End Enum

Public Enum TipoConfigurazioneControllo As Integer
	ENABLED
	READ_ONLY
	DISABLED
End Enum

Public Enum TipoContrattoAssistenza As Byte
	SENZA_SCADENZA
	A_SCADENZA
	A_CONSUMO
End Enum

''' <summary>
''' Rappresenta il possibile tipo di connessione remota che si desidera attivare sulla postazione.
''' </summary>
Public Enum TipoConnessioneRemota As Byte
    ''' <summary>
    ''' ANNULLA_CONNESSIONE is 0, the value an unassigned variable of this type holds.
    ''' </summary>
    ANNULLA_CONNESSIONE
    ''' <summary>
    ''' Lancia la connessione remota utilizzando un indirizzo le cui informazioni 
    ''' complessive sono enunciate da un macchina ad uno stato IP\NETBIOS.
    ''' </summary>
    USA_NOME_NET_BIOS
    ''' <summary>
    ''' Lancia la connessione remota utilizzando un indirizzo le cui informazioni 
    ''' complessive sono enunciate da un indirizzo IPV4 (32 bit).
    ''' </summary>
    USA_INDIRIZZO_IPv4
    ''' <summary>
    ''' Lancia la connessione remota utilizzando un indirizzo le cui informazioni 
    ''' complessive sono enunciate da un indirizzo IPV6 (128 bit).
    ''' </summary>
    USA_INDIRIZZO_IPv6
End Enum

''' <summary>
''' Implicit values run 0 to 18, with CACHE_XML at 17; a reorder changes any number already stored.
''' </summary>
Public Enum TipoFinestraDocumenti As Integer
	TIPO_MODELLO_HARDWARE
	TIPO_HARDWARE
	TIPO_CHIAMATA
    TIPO_SERVIZIO_ENTERPRISE_DOCUMENTI_STANDARD
    TIPO_SERVIZIO_ENTERPRISE_DOCUMENTI_PUBBLICI
    TIPO_POSTAZIONE
    TIPO_CONTRATTO
    TIPO_PROBLEMA1
    TIPO_PROBLEMA2
    TIPO_PROBLEMA3
    TIPO_FORNITORE
    TIPO_ORGANIZZAZIONE
    TIPO_AREA
    TIPO_SITO
    TIPO_BUILDING
    TIPO_PIANO
    TIPO_ROOM
    CACHE_XML
    CACHE_OGGETTI
End Enum

Public Enum TipoTelefono As Integer
	TELEFONO
	TELEFONO2
	TELEFONO_MOBILE
	TELEFONO_FAX
	TELEFONO_ABITAZIONE
	TELEFONO_ABITAZIONE2
End Enum

Public Enum TipoPostazioneLegacy As Integer
	POSTAZIONE
	POSTAZIONE_CONTENITORE
End Enum



''' <summary>
''' Numbered 0 to 2 in the same order as TipoMessaggioLog; a cast between them maps by position
''' only.
''' </summary>
Public Enum TipoRigaLog As Integer
	RIGA_INFO
	RIGA_WARNING
	RIGA_ERRORE
End Enum

''' <summary>
''' Implicit values give CREA 0 to 2 and MODIFICA 3 to 5, so MODIFICA_LIVELLO_n equals
''' CREA_LIVELLO_n plus 3 while this order holds.
''' </summary>
Public Enum TipoAzioneControllo As Integer
	CREA_LIVELLO_1
	CREA_LIVELLO_2
	CREA_LIVELLO_3
	
	MODIFICA_LIVELLO_1
	MODIFICA_LIVELLO_2
	MODIFICA_LIVELLO_3
	' Read-only modes the document and general pages test for; nothing in this version opens them.
	VISUALIZZA
	VISUALIZZA_READ_ONLY
	VISUALIZZA_REPORT
	REPORT
End Enum

Public Enum TipoMessaggioLog As Integer
	TIPO_INFO
	TIPO_WARNING
	TIPO_ERROR
End Enum

Public Enum TipoListaCondivisioni As Integer
	LISTA_CONDIVISIONI_CHIAMATA
    LISTA_CONDIVISIONI_CACHE_OGGETTI
End Enum

Public Enum TipoProprietàDaVisualizzare As Integer
	NESSUNA
	PROPRIETA_GLOBALI
	PROPRIETA_LOCALI
End Enum

''' <summary>
''' Values start at 1, so 0, the default of an unassigned variable, is not a named member.
''' </summary>
Public Enum TipoOggettoDatabase As Byte
    UtenteNT = 1
    GruppoNT = 2
    RuoloSQL = 3
End Enum

#Region "ENUM wizard mail model creation"
Public Enum WizardCreaNuovoModelloMail_PanelVisualizzato As Byte

    PANEL1_FILTRO = 0

    ''' <summary>
    '''PANNELLIZZATO PER LA GESTIONE:
    ''' COMBO PER SCELTA TIPO DI MODELLO,
    ''' COMBO CHE FILTA I MACRO TIPO IN BASE ALLA CHIAMATA O AL OGGETTO HD-SE 
    '''PER SELEZIONARE DAL DB LA MAIL GIA CREATA
    ''' </summary>
    PANEL2_MESSAGGIO = 1
End Enum
#End Region

#Region "Wizard template document"
Public Enum PanelVisualizzatoTemplateWizard As Byte
    PANEL1_INTRODUZIONE = 0
    PANEL2_PERCORSOFILE = 1
    PANEL3_TIPOCARICAMENTO = 2
    PANEL4_RIEPILOGOPRIMADIESEGUI = 3
    PANEL5_PROGRESSBAR = 4
    PANEL6_CONCLUSIONE = 5
End Enum
#End Region

Friend Enum RiquadroVisualizzato As Byte
    Sospensione
    Guasto
    Oggetto
    GruppoSupporto
    SLA
    Flag
End Enum

Friend Enum StatoChiamata As Byte
    CHIAMATA_APERTA
    CHIAMATA_ASSEGNATA
    CHIAMATA_SOSPESA
    CHIAMATA_CHIUSA
End Enum

#Region "Wizard apri chiamata"
    ''' <summary>
    ''' Each value is its panel number minus one, e.g. PANEL10 is 9.
    ''' </summary>
    Public Enum WizardApriChiamata350PanelVisualizzato As Byte
        PANEL01_POSTAZIONE_CONTATTO = 0
        PANEL02_GRIGLIA_OGGETTI_COMPLETA = 1
        PANEL03_SELEZIONE_TIPO_PROBLEMA = 2
        PANEL04_NOTE_PROBLEMA = 3
        PANEL05_GRIGLIA_OGGETTI_COMPATIBILI_CON_TIPO_PROBLEMA = 4
        PANEL06_SUPPORTO_ESTERNO = 5
        PANEL07_SUPPORTO_INTERNO = 6
        PANEL08_FLAG = 7
        PANEL09_INSERIMENTO_ALLEGATI = 8
        PANEL10_INSERIMENTO_AUTORIZZAZIONI = 9
    End Enum
#End Region

#Region "Wizard database upgrade"
''' <summary>
''' Same 0 to 5 values as PanelVisualizzatoTemplateWizard; only the member names differ in casing.
''' </summary>
Public Enum PanelVisualizzatoWizardDatabaseUpgrade As Byte
    Panel1Introduzione = 0
    Panel2PercorsoFile = 1
    Panel3TipoCaricamento = 2
    Panel4RiepilogoPrimaDiEsegui = 3
    Panel5ProgressBar = 4
    Panel6Conclusione = 5
End Enum
#End Region

#Region "Piano operativo"

Public Enum PanelVisualizzatoOperazionePianoOperativo As Byte
    PANEL1_SCELTA_TIPO_SOLUZIONE = 0

    PANEL2_SCELTA_OPERAZIONE_ESISTENTE_O_NUOVA = 1

    PANEL3_OPERAZIONE_NUOVA_SCELTA_TIPO_PROBLEMA = 2
    PANEL4_OPERAZIONE_NUOVA_SCELTA_OGGETTO = 3
    PANEL5_OPERAZIONE_NUOVA_SCELTA_CONTRATTO = 4
    PANEL6_OPERAZIONE_NUOVA_SCELTA_GRUPPO_SUPPORTO = 5
End Enum
#End Region

#Region "Gestione finestre condivise"
''' <summary>
''' Stages are numbered implicitly from 0, so here ULTIMO_VALORE is 16. Inserting a stage renumbers
''' every later one, and a range from PRIMO_VALORE to ULTIMO_VALORE only covers stages placed
''' between them. With no access modifier the enum is Friend.
''' </summary>
Enum StatoAvanzamentoCaricamentoControlliChiamata As Byte
    ''' <summary>
    ''' PRIMO_VALORE is 0, so a field of this type holds it until something assigns a stage.
    ''' </summary>
    PRIMO_VALORE

    'Questo stato è quello del valore di default: non si sa quale operazione 
    'precedente sia stata eseguita
    CARICAMENTO_DATI_INIZIALE

    'Questo stato rappresenta il fatto che siano state accodate tutte
    'le richiesta di caricamento delle tabelle su database

    CARICAMENTO_ORGANIZZAZIONE
    CARICAMENTO_MAPPA
    CARICAMENTO_TIPO_PROBLEMA
    CARICAMENTO_TIPO_FLAG1
    CARICAMENTO_TIPO_FLAG2
    CARICAMENTO_TIPO_FLAG3
    CARICAMENTO_SOSPENSIONE
    CARICAMENTO_CHIUSURA
    CARICAMENTO_CONTRATTO
    CARICAMENTO_PRIORITA
    CARICAMENTO_COPERTURA
    CARICAMENTO_SERVIZI_ACCESSORI
    CARICAMENTO_DOCUMENTI
    CARICAMENTO_WORKINFO

    ULTIMO_VALORE
End Enum

''' <summary>
''' ACCESSORI is 11 and ULTIMO_VALORE is 13 here, but 9 and 11 in the 350 variant, which has a
''' single flag stage. Equal names do not mean equal numbers across the two.
''' </summary>
Enum StatoAvanzamentoCaricamentoControlliOggettoHardware302 As Byte
    PRIMO_VALORE

    'Questo stato è quello del valore di default: non si sa quale operazione 
    'precedente sia stata eseguita
    CARICAMENTO_DATI_INIZIALE
    VALORIZZAZZIONE_CONTROLLI

    'Questo stato rappresenta il fatto che siano state accodate tutte
    'le richiesta di caricamento delle tabelle su database

    CARICAMENTO_TIPO_HARDWARE
    CARICAMENTO_FORNITORE
    CARICAMENTO_GRUPPO_SUPPORTO
    CARICAMENTO_CONTRATTO
    CARICAMENTO_CENTRO_DI_COSTO

    CARICAMENTO_FLAG1
    CARICAMENTO_FLAG2
    CARICAMENTO_FLAG3

    CARICAMENTO_ACCESSORI
    CARICAMENTO_DOCUMENTI


    ULTIMO_VALORE
End Enum

Enum StatoAvanzamentoCaricamentoControlliOggettoHardware350 As Byte
    PRIMO_VALORE

    'Questo stato è quello del valore di default: non si sa quale operazione 
    'precedente sia stata eseguita
    CARICAMENTO_DATI_INIZIALE
    VALORIZZAZZIONE_CONTROLLI

    'Questo stato rappresenta il fatto che siano state accodate tutte
    'le richiesta di caricamento delle tabelle su database

    CARICAMENTO_TIPO_HARDWARE
    CARICAMENTO_FORNITORE
    CARICAMENTO_GRUPPO_SUPPORTO
    CARICAMENTO_CONTRATTO
    CARICAMENTO_CENTRO_DI_COSTO

    CARICAMENTO_FLAG

    CARICAMENTO_ACCESSORI
    CARICAMENTO_DOCUMENTI


    ULTIMO_VALORE
End Enum

''' <summary>
''' Implicit numbering gives DOCUMENTI 7 and ULTIMO_VALORE 8; adding a stage shifts both.
''' </summary>
Enum StatoAvanzamentoCaricamentoControlliPostazione As Byte
    PRIMO_VALORE

    'Questo stato è quello del valore di default: non si sa quale operazione 
    'precedente sia stata eseguita
    CARICAMENTO_DATI_INIZIALE

    'Questo stato rappresenta il fatto che siano state accodate tutte
    'le richiesta di caricamento delle tabelle su database

    CARICAMENTO_CENTRI_DI_COSTO
    CARICAMENTO_GRUPPI_SUPPORTO
    CARICAMENTO_CONTRATTI
    CARICAMENTO_ASSISTITI
    CARICAMENTO_ASSISTENTI

    CARICAMENTO_DOCUMENTI

    ULTIMO_VALORE
End Enum
#End Region

''' <summary>
''' Specifica il tipo di informazioni che si desidera visualizzare
''' nelle differenti zone della ricerca della chiamata\postazione(\oggetto).
''' </summary>
Friend Enum TipoElencoModifiche As Byte
    LOG_MODIFICHE_OGGETTO_HARDWARE
    LOG_MODIFICHE_POSTAZIONE
    LOG_MODIFICHE_TICKET
    LOG_SOSPENSIONI_TICKET
    LOG_LAVORAZIONI_TICKET
    LOG_WORKINFO
    LOG_STATO_E_ASSEGNAZIONI
End Enum

''' <summary>
''' As above, 0 matches no member; NonSpecificato is 1, not the default.
''' </summary>
Friend Enum TipoDirittoDatabase As Byte
    NonSpecificato = 1
    Consenti = 2
    ConsentiConGrant = 3
    Nega = 4
End Enum
