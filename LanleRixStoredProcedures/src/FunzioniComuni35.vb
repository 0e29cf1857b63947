' Turns result codes into user-facing text, and reads short display strings for hardware items,
' ticket types, workstations and enterprise services from a SQL Server database. The message
' mapper is a pure lookup from the CodiciErrore35 enum to the localized resources, with a numbered
' fallback for any code it does not list. Each reader follows the same sequence: create a
' connection from the server and database names, open it, run one SELECT filtered by organisation
' and object SID, read at most the first row, close the reader, then dispose the connection. The
' readers share no state between calls. A failed open or query comes back as the exception
' message, and an absent row comes back as the deleted marker plus the SID, all as ordinary
' strings. The public group-name fields sit alongside as process-wide values open to any caller.
Imports System.Data.SqlClient

''' <summary>
''' A shared module: all members are reachable without qualification by code that imports this
''' namespace.
''' </summary>
Module FunzioniComuni35

#Region "Costanti"

#Region "Gruppi standard LanleRix"
    ''' <summary>
    ''' These group names are public module fields, not Const values. Any assignment to them at run
    ''' time is seen by every caller in the process.
    ''' </summary>
    Public SupervisoriLanleRix As String = "LanleRix Supervisors"
    ''' <summary>
    ''' Each group name is the "LanleRix " prefix followed by a role word, with one space between
    ''' them. Callers receive the stored text as it is, including case and spacing, because nothing
    ''' in this module trims or normalises it.
    ''' </summary>
    Public TeamLeadersLanleRix As String = "LanleRix Team Leaders"
    Public CallCenterLanleRix As String = "LanleRix CallCenter"
    Public OperatoriLanleRix As String = "LanleRix Operators"
    Public ConnettoriLanleRix As String = "LanleRix Connectors"

    ''' <summary>
    ''' "Public" matches the name of SQL Server's built-in public database role.
    ''' </summary>
    Public UtentiPublic As String = "Public"
#End Region

#End Region

#Region "Gestione codici di errore 3.5"

    ''' <summary>
    ''' Maps a result code from CodiciErrore35 to a localized message from My.Resources. The
    ''' resources are chosen from the current UI culture. Several codes share one resource, so
    ''' different codes can show identical text to the user.
    ''' </summary>
    Public Function StringaDescrizioneErrore35(ByVal NomeComando As String, ByVal Codice As CodiciErrore35) As String
        ' Righe starts empty, but every path through the Select assigns it, Case Else included, so
        ' the empty start value is never what the function returns.
        Dim Righe As String = ""

        ' Each Case assigns exactly one message. The order of the Cases does not matter, because
        ' every code appears at most once.
        Select Case Codice
            ' Codes 001 to 026 report successful outcomes, yet they go through the same mapper as
            ' the errors. The function therefore returns a string for success and failure alike. A
            ' caller that needs to know whether the command succeeded has to test the code itself,
            ' not the text.
            Case CodiciErrore35.CODICE_001_Oggetto_creato_correttamente : Righe = My.Resources.Oggetto_creato_correttamente
            Case CodiciErrore35.CODICE_002_Oggetto_modificato_correttamente : Righe = My.Resources.Oggetto_modificato_correttamente
            Case CodiciErrore35.CODICE_003_Oggetto_eliminato_correttamente : Righe = My.Resources.Oggetto_eliminato_correttamente
            Case CodiciErrore35.CODICE_004_Oggetto_spostato_correttamente : Righe = My.Resources.L_oggetto_è_stato_spostato_correttamente
            Case CodiciErrore35.CODICE_005_Oggetto_aggiunto_correttamente : Righe = My.Resources.L_oggetto_è_stato_aggiunto_correttamente
            Case CodiciErrore35.CODICE_006_Oggetto_rimosso_correttamente : Righe = My.Resources.L_oggetto_è_stato_rimosso_correttamente
            ' Codes 007 and 008, and their workstation counterparts 017 and 018, say what can be
            ' done with an object in a given context rather than reporting a completed change.
            ' They are not failures, even though their text comes from the same function.
            Case CodiciErrore35.CODICE_007_Oggetto_aggiornabile_nel_contesto : Righe = My.Resources.L_oggetto_è_aggiornabile_nel_contesto
            Case CodiciErrore35.CODICE_008_Oggetto_creabile_nel_contesto : Righe = My.Resources.L_oggetto_è_creabile_nel_contesto
            ' Codes 009 and 010 are numbered among the CODICE success codes, but their resources
            ' describe a missing support supplier for the main or the dependent ticket. The CODICE
            ' prefix alone therefore does not guarantee a positive outcome.
            Case CodiciErrore35.CODICE_009_Il_fornitore_di_supporto_del_ticket_principale_non_esiste : Righe = My.Resources.Il_fornitore_di_supporto_del_ticket_principale_non_esiste
            Case CodiciErrore35.CODICE_010_Il_fornitore_di_supporto_del_ticket_dipendente_non_esiste : Righe = My.Resources.Il_fornitore_di_supporto_del_ticket_dipendente_non_esiste
            Case CodiciErrore35.CODICE_011_Chiusura_ticket_modificata_correttamente : Righe = My.Resources.Chiusura_ticket_modificata_correttamente
            Case CodiciErrore35.CODICE_012_Ticket_sospeso_correttamente : Righe = My.Resources.Ticket_sospeso_correttamente
            Case CodiciErrore35.CODICE_013_Ticket_riattivato_correttamente : Righe = My.Resources.Ticket_riattivato_correttamente
            Case CodiciErrore35.CODICE_014_Sospensione_ticket_modificata_correttamente : Righe = My.Resources.Sospensione_ticket_modificata_correttamente
            Case CodiciErrore35.CODICE_015_Ticket_assegnato_correttamente : Righe = My.Resources.Ticket_assegnato_correttamente
            Case CodiciErrore35.CODICE_016_Assegnazione_ticket_modificata_correttamente : Righe = My.Resources.L_assegnazione_del_ticket_è_stata_modificata_correttamente
            Case CodiciErrore35.CODICE_017_Postazione_aggiornabile_nel_contesto : Righe = My.Resources.La_postazione_è_aggiornabile_nel_contesto
            Case CodiciErrore35.CODICE_018_Postazione_creabile_nel_contesto : Righe = My.Resources.La_postazione_è_creabile_nel_contesto
            ' Codes 019 and 020 report a completed operation together with a failed mail. The
            ' first speaks of one created object and its automatic mail, the second of any
            ' operation and at least one email among several.
            Case CodiciErrore35.CODICE_019_Oggetto_creato_correttamente_ma_invio_mail_fallito : Righe = My.Resources.L_oggetto_è_stato_creato_correttamente_ma_l_invio_della_mail_automatica_è_fallito
            Case CodiciErrore35.CODICE_020_Operazione_eseguita_correttamente_ma_almeno_un_invio_mail_fallito : Righe = My.Resources.L_operazione_è_stata_eseguita_correttamente_ma_almeno_un_invio_email_è_fallito
            ' CODICE_021 carries the generic command-executed text, which names no object or
            ' action, unlike the object-specific success codes around it.
            Case CodiciErrore35.CODICE_021_Comando_eseguito_correttamente : Righe = My.Resources.Comando_eseguito_correttamente
            Case CodiciErrore35.CODICE_022_Oggetto_copiato_correttamente : Righe = My.Resources.Oggetto_copiato_correttamente
            ' CODICE_023 states only that execution rights were verified; its text names no object
            ' that was changed.
            Case CodiciErrore35.CODICE_023_Diritti_esecuzione_verificati_correttamente : Righe = My.Resources.Diritti_di_esecuzione_verificati_correttamente
            Case CodiciErrore35.CODICE_024_Elenco_eliminato_correttamente : Righe = My.Resources.Elenco_eliminato_correttamente
            Case CodiciErrore35.CODICE_025_Ticket_chiuso_correttamente : Righe = My.Resources.Il_ticket_è_stato_chiuso_correttamente
            Case CodiciErrore35.CODICE_026_Ticket_approvato_correttamente : Righe = My.Resources.Il_ticket_è_stato_approvato_correttamente

            ' ERRORE_001 does not get a descriptive text. Its resource states that this code
            ' should not be turned into a message this way and that the command should return its
            ' own error string. A caller that shows this text has not handled that code itself.
            Case CodiciErrore35.ERRORE_001_Errori_durante_l_esecuzione_del_comando : Righe = My.Resources.Il_codice_ERRORE_001_non_dovrebbe_essere_processato_in_questo_modo_ma_dovrebbe_restituire_una_stringa_di_errore
            ' The demo-expired code is shown with the general out-of-licence-terms text, not with
            ' a demo-specific one.
            Case CodiciErrore35.ERRORE_003_La_demo_è_scaduta : Righe = My.Resources.L_operazione_richiesta_è_fuori_dai_termini_della_licenza_del_software
            ' ERRORE_004 reports that the database is being updated, while ERRORE_186 and
            ' ERRORE_300 report the opposite state. The three codes cover both directions of the
            ' same condition, each through its own resource.
            Case CodiciErrore35.ERRORE_004_Database_in_fase_di_aggiornamento : Righe = My.Resources.Il_database_è_in_fase_di_aggiornamento
            ' ERRORE_005 and ERRORE_006 get the cannot-execute prefix from a single combined
            ' resource. ERRORE_033 to ERRORE_035 build the same kind of prefix by concatenating
            ' two resources further down.
            Case CodiciErrore35.ERRORE_005_Organizzazione_inesistente : Righe = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
            ' Read-only refusals come in several forms: ERRORE_006 for the organisation the
            ' command names, ERRORE_148 for the limit organisation, and ERRORE_295 and ERRORE_296
            ' for the organisation that holds an object or a workstation. Each has its own
            ' resource, so the user can tell which organisation blocked the change.
            Case CodiciErrore35.ERRORE_006_Organizzanizzazione_di_sola_lettura : Righe = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
            ' Other system-object refusals use different texts: ERRORE_079 for a system parent,
            ' ERRORE_237 for adding a system object, and ERRORE_011 and ERRORE_016 for system
            ' workstations.
            Case CodiciErrore35.ERRORE_007_Impossibile_modificare_o_eliminare_un_oggetto_di_sistema : Righe = My.Resources.Impossibile_eseguire_il_comando_Oggetto_di_sistema
            Case CodiciErrore35.ERRORE_008_L_oggetto_non_è_stato_trovato : Righe = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
            Case CodiciErrore35.ERRORE_009_L_oggetto_non_è_vuoto : Righe = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_è_vuoto
            Case CodiciErrore35.ERRORE_010_L_oggetto_padre_non_esiste : Righe = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_padre_non_esiste
            ' Codes 011 to 017 all concern a manager and assistant workstation pair. ERRORE_011
            ' covers either side being a system object in one message, whereas ERRORE_016 names
            ' only the manager side.
            Case CodiciErrore35.ERRORE_011_La_postazione_manager_e_o_assistente_è_una_postazione_di_sistema : Righe = My.Resources.Impossibile_eseguire_il_comando_La_postazione_manager_o_la_postazione_assistente_sono_oggetti_di_sistema
            Case CodiciErrore35.ERRORE_012_La_postazione_manager_e_la_postazione_assistente_non_possono_coincidere : Righe = My.Resources.Impossibile_eseguire_il_comando_Le_postazioni_manager_e_assistente_non_possono_coincidere
            Case CodiciErrore35.ERRORE_013_La_postazione_manager_non_esiste : Righe = My.Resources.Impossibile_eseguire_il_comando_La_postazione_manager_non_esiste
            Case CodiciErrore35.ERRORE_014_La_postazione_assistente_non_esiste : Righe = My.Resources.Impossibile_eseguire_il_comando_La_postazione_assistente_non_esiste
            ' The resource for ERRORE_015 speaks of the current workstation instead of the manager
            ' workstation named in the enum member. What the user reads is that the assistant is
            ' already attached.
            Case CodiciErrore35.ERRORE_015_La_postazione_assistente_è_già_aggiunta_alla_postazione_manager : Righe = My.Resources.Impossibile_eseguire_il_comando_La_postazione_assistente_è_già_aggiunta_alla_postazione_corrente
            Case CodiciErrore35.ERRORE_016_La_postazione_manager_è_un_oggetto_di_sistema : Righe = My.Resources.Impossibile_eseguire_il_comando_La_postazione_manager_è_un_oggetto_di_sistema
            Case CodiciErrore35.ERRORE_017_L_associazione_manager_assistente_specificata_non_esiste : Righe = My.Resources.Impossibile_eseguire_il_comando_L_associazione_manager_assistente_specificata_non_esiste
            Case CodiciErrore35.ERRORE_018_Posizione_di_partenza_e_arrivo_non_possono_coincidere : Righe = My.Resources.L_oggetto_contenitore_di_arrivo_coincide_con_quello_di_partenza
            Case CodiciErrore35.ERRORE_019_La_posizione_di_partenza_non_esiste : Righe = My.Resources.L_oggetto_contenitore_di_partenza_non_esiste
            Case CodiciErrore35.ERRORE_020_La_posizione_di_arrivo_non_esiste : Righe = My.Resources.L_oggetto_contenitore_di_arrivo_non_esiste
            Case CodiciErrore35.ERRORE_021_La_posizione_di_partenza_non_contiene_l_oggetto_selezionato : Righe = My.Resources.L_oggetto_contenitore_di_partenza_non_contiene_l_oggetto_da_trasferire
            ' Codes 022 to 025 refuse a command because the object is still assigned elsewhere: to
            ' hardware, to a ticket, to a workstation or to an enterprise service. The ticket case
            ' uses the resource that speaks of a support call rather than a ticket.
            Case CodiciErrore35.ERRORE_022_L_oggetto_è_assegnato_ad_almeno_un_oggetto_hardware : Righe = My.Resources.Impossibile_eseguire_il_comando_Questo_oggetto_risulta_essere_attualmente_assegnato_ad_almeno_un_oggetto_hardware
            Case CodiciErrore35.ERRORE_023_L_oggetto_è_assegnato_ad_almeno_un_ticket : Righe = My.Resources.Impossibile_eseguire_il_comando_Questo_oggetto_risulta_essere_attualmente_assegnato_ad_almeno_una_chiamata_di_assistenza
            Case CodiciErrore35.ERRORE_024_L_oggetto_è_assegnato_ad_almeno_una_postazione : Righe = My.Resources.Impossibile_eseguire_il_comando_Questo_oggetto_risulta_essere_attualmente_assegnato_ad_almeno_una_postazione
            Case CodiciErrore35.ERRORE_025_L_oggetto_è_assegnato_ad_almeno_un_servizio_enterprise : Righe = My.Resources.Impossibile_eseguire_il_comando_Questo_oggetto_risulta_essere_attualmente_assegnato_ad_almeno_un_servizio_enterprise
            ' ERRORE_026 reuses the system-object message of ERRORE_007. Both codes show the same
            ' text.
            Case CodiciErrore35.ERRORE_026_Impossibile_utilizzare_oggetti_di_sistema : Righe = My.Resources.Impossibile_eseguire_il_comando_Oggetto_di_sistema
            ' Codes 027 to 031 guard the link between a master hardware model and an accessory
            ' model. The two models must differ and both must exist, and the link must be absent
            ' for ERRORE_030 not to apply and present for ERRORE_031 not to apply.
            Case CodiciErrore35.ERRORE_027_Il_modello_hardware_master_coincide_con_il_modello_hardware_accessorio : Righe = My.Resources.Impossibile_eseguire_il_comando_Il_modello_hardware_master_è_uguale_al_modello_hardware_accessorio
            Case CodiciErrore35.ERRORE_028_Il_modello_hardware_master_non_esiste : Righe = My.Resources.Impossibile_eseguire_il_comando_Il_modello_hardware_master_non_esiste
            Case CodiciErrore35.ERRORE_029_Il_modello_hardware_accessorio_non_esiste : Righe = My.Resources.Impossibile_eseguire_il_comando_Il_modello_hardware_accessorio_non_esiste
            ' ERRORE_030 uses a generic already-present text that names no models. ERRORE_031,
            ' next, uses a text specific to the accessory model not being added to the hardware
            ' model.
            Case CodiciErrore35.ERRORE_030_Il_modello_hardware_accessorio_è_già_associato_al_modello_hardware_master : Righe = My.Resources.L_associazione_specificata_è_già_presente
            Case CodiciErrore35.ERRORE_031_L_associazione_non_esiste : Righe = My.Resources.Impossibile_eseguire_il_comando_Il_modello_hardware_accessorio_non_è_aggiunto_al_modello_hardware
            ' The resource for ERRORE_032 speaks of documents still linked to the model, although
            ' the enum member names the object in general.
            Case CodiciErrore35.ERRORE_032_Ci_sono_documenti_associati_all_oggetto : Righe = My.Resources.Impossibile_eseguire_il_comando_Esistono_ancora_documenti_associati_al_modello
            ' This message is built from two resources. The ". " between them and the final "."
            ' are added here. For parts "A" and "B" the text is "A. B.", so a second resource that
            ' already ends in a period shows a doubled one. The same pattern is used for codes
            ' 034, 035, 143, 149, 166 and 186.
            Case CodiciErrore35.ERRORE_033_L_Organizzazione_è_bloccata : Righe = My.Resources.Impossibile_eseguire_il_comando & ". " & My.Resources.L_organizzazione_è_bloccata & "."
            Case CodiciErrore35.ERRORE_034_L_Organizzazione_è_sospesa : Righe = My.Resources.Impossibile_eseguire_il_comando & ". " & My.Resources.L_organizzazione_è_sospesa & "."
            Case CodiciErrore35.ERRORE_035_L_Organizzazione_non_è_sospesa : Righe = My.Resources.Impossibile_eseguire_il_comando & ". " & My.Resources.L_organizzazione_non_è_sospesa & "."
            ' ERRORE_036 and ERRORE_037 come back without the cannot-execute prefix, so their text
            ' reads as a plain statement that the supplier or the contract is disabled.
            Case CodiciErrore35.ERRORE_036_Il_fornitore_è_disabilitato : Righe = My.Resources.Il_fornitore_è_disabilitato
            Case CodiciErrore35.ERRORE_037_Il_contratto_è_disabilitato : Righe = My.Resources.Il_contratto_è_disabilitato
            ' ERRORE_038 and ERRORE_039 describe an empty field on the hardware module. ERRORE_144
            ' covers a driver class that is present but not valid, with a separate resource.
            Case CodiciErrore35.ERRORE_038_Driver_Class_vuota : Righe = My.Resources.Impossibile_eseguire_il_comando_Il_modulo_hardware_ha_la_driver_class_vuota
            Case CodiciErrore35.ERRORE_039_Descrizione_modulo_hardware_vuota : Righe = My.Resources.Impossibile_eseguire_il_comando_Il_modulo_hardware_ha_la_descrizione_vuota
            Case CodiciErrore35.ERRORE_040_Modulo_hardware_non_presente : Righe = My.Resources.Impossibile_eseguire_il_comando_Il_modulo_hardware_non_esiste
            Case CodiciErrore35.ERRORE_041_Applicazione_software_non_presente : Righe = My.Resources.Impossibile_eseguire_il_comando_L_applicazione_software_non_esiste
            ' The text for ERRORE_042 speaks of inserting an application with a null value; that
            ' is how an empty description is presented to the user.
            Case CodiciErrore35.ERRORE_042_Descrizione_applicazione_software_vuota : Righe = My.Resources.Non_è_possibile_inserire_una_applicazione_con_valore_nullo
            Case CodiciErrore35.ERRORE_043_Applicazione_software_già_presente : Righe = My.Resources.L_applicazione_è_già_presente
            ' ERRORE_044 covers six location levels in one message. The text does not say which
            ' level was missing, so the user cannot tell from it whether the area, site, building,
            ' floor, room or workstation was absent.
            Case CodiciErrore35.ERRORE_044_Area_o_sito_o_building_o_piano_o_room_o_postazione_non_presente : Righe = My.Resources.L_area_il_sito_il_building_il_piano_la_room_oppure_la_postazione_non_sono_presenti
            Case CodiciErrore35.ERRORE_045_La_postazione_del_proprietario_non_esiste : Righe = My.Resources.La_postazione_del_proprietario_non_esiste
            Case CodiciErrore35.ERRORE_046_Tipo_o_produttore_o_modello_non_presente : Righe = My.Resources.Impossibile_eseguire_il_comando_Tipo_hardware_o_produttore_o_modello_non_presenti
            Case CodiciErrore35.ERRORE_047_Fornitore_non_presente : Righe = My.Resources.Impossibile_eseguire_il_comando_Il_fornitore_non_esiste
            Case CodiciErrore35.ERRORE_048_Contratto_di_assistenza_non_presente : Righe = My.Resources.Impossibile_eseguire_il_comando_Il_contratto_di_assistenza_non_esiste
            Case CodiciErrore35.ERRORE_049_Priorità_non_presente : Righe = My.Resources.Impossibile_eseguire_il_comando_La_priorità_non_esiste
            Case CodiciErrore35.ERRORE_050_Copertura_non_presente : Righe = My.Resources.Impossibile_eseguire_il_comando_La_copertura_non_esiste
            Case CodiciErrore35.ERRORE_051_Gruppo_di_supporto_non_presente : Righe = My.Resources.Impossibile_eseguire_il_comando_Il_gruppo_di_supporto_non_esiste
            ' ERRORE_052 reports the cost-centre chain with a resource that names only the second
            ' and third levels. ERRORE_065 to ERRORE_067 each name a single level in their own
            ' resource.
            Case CodiciErrore35.ERRORE_052_CentroCosto_o_CentroSubCosto_o_CentroSubSubCosto_non_presente : Righe = My.Resources.I_centri_di_costo_di_secondo_o_terzo_livello_non_sono_presenti
            ' The hardware flag codes 053 to 055 have workstation counterparts 062 to 064 and
            ' flag-type counterparts 109 to 111. Each has its own resource, so swapping the
            ' numbers changes the text shown.
            Case CodiciErrore35.ERRORE_053_Flag1Hardware_non_presente : Righe = My.Resources.Impossibile_eseguire_il_comando_Flag1_hardware_non_presente
            Case CodiciErrore35.ERRORE_054_Flag2Hardware_non_presente : Righe = My.Resources.Impossibile_eseguire_il_comando_Flag2_hardware_non_presente
            Case CodiciErrore35.ERRORE_055_Flag3Hardware_non_presente : Righe = My.Resources.Impossibile_eseguire_il_comando_Flag3_hardware_non_presente
            ' ERRORE_056 describes the change log being on while the change-number server differs,
            ' with no cannot-execute prefix. ERRORE_094 and ERRORE_104 describe the ticket form of
            ' that condition, and their text carries the prefix.
            Case CodiciErrore35.ERRORE_056_Log_modifiche_attivato_ma_server_modifiche_diverso : Righe = My.Resources.La_registrazione_delle_modifiche_è_attivata_ma_il_server_delegato_per_fornire_il_numero_univoco_di_modifica_è_diverso
            ' ERRORE_057 to ERRORE_060 reuse the container messages of ERRORE_018 to ERRORE_021.
            ' Workstation moves and position moves show the same text.
            Case CodiciErrore35.ERRORE_057_La_postazione_di_arrivo_è_uguale_a_quella_di_partenza : Righe = My.Resources.L_oggetto_contenitore_di_arrivo_coincide_con_quello_di_partenza
            Case CodiciErrore35.ERRORE_058_La_postazione_di_partenza_non_esiste : Righe = My.Resources.L_oggetto_contenitore_di_partenza_non_esiste
            Case CodiciErrore35.ERRORE_059_La_postazione_di_arrivo_non_esiste : Righe = My.Resources.L_oggetto_contenitore_di_arrivo_non_esiste
            Case CodiciErrore35.ERRORE_060_La_postazione_di_partenza_non_contiene_l_oggetto_da_spostare : Righe = My.Resources.L_oggetto_contenitore_di_partenza_non_contiene_l_oggetto_da_trasferire
            ' ERRORE_061 concerns the user linked to a workstation. ERRORE_279 reports a
            ' workstation with no valid Windows user, and ERRORE_072 reports the same for an
            ' operator, each with its own text.
            Case CodiciErrore35.ERRORE_061_L_utente_associato_alla_postazione_non_è_valido : Righe = My.Resources.Impossibile_eseguire_il_comando_L_utente_associato_alla_postazione_non_è_valido
            Case CodiciErrore35.ERRORE_062_Flag1Postazione_non_presente : Righe = My.Resources.Impossibile_eseguire_il_comando_Flag1_postazione_non_presente
            Case CodiciErrore35.ERRORE_063_Flag2Postazione_non_presente : Righe = My.Resources.Impossibile_eseguire_il_comando_Flag2_postazione_non_presente
            Case CodiciErrore35.ERRORE_064_Flag3Postazione_non_presente : Righe = My.Resources.Impossibile_eseguire_il_comando_Flag3_postazione_non_presente
            Case CodiciErrore35.ERRORE_065_CentroCosto_non_presente : Righe = My.Resources.Impossibile_eseguire_il_comando_Il_centro_di_costo_non_esiste
            Case CodiciErrore35.ERRORE_066_CentroSubCosto_non_presente : Righe = My.Resources.Impossibile_eseguire_il_comando_Il_centro_di_sub_costo_non_esiste
            Case CodiciErrore35.ERRORE_067_CentroSubSubCosto_non_presente : Righe = My.Resources.Impossibile_eseguire_il_comando_Il_centro_di_sub_sub_costo_non_esiste
            Case CodiciErrore35.ERRORE_068_L_oggetto_da_includere_non_esiste : Righe = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_da_includere_non_esiste
            Case CodiciErrore35.ERRORE_069_L_oggetto_è_già_incluso_nell_elenco : Righe = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_da_includere_è_già_presente_nell_elenco
            ' ERRORE_070 joins two conditions in one text, a missing user or the database owner,
            ' so the message does not say which one applied.
            Case CodiciErrore35.ERRORE_070_L_utente_non_è_presente_oppure_è_il_proprietario_del_database : Righe = My.Resources.Impossibile_eseguire_il_comando_L_utente_non_è_presente_oppure_è_il_proprietario_del_database_che_non_può_essere_eliminato
            Case CodiciErrore35.ERRORE_072_L_operatore_non_è_un_utente_Windows_valido : Righe = My.Resources.L_operatore_non_è_un_utente_Windows_valido
            ' ERRORE_073 concerns a print form whose dimensions are not set. ERRORE_284 and
            ' ERRORE_285 cover an unrecognised form type and a form that does not exist.
            Case CodiciErrore35.ERRORE_073_Il_modulo_stampa_non_ha_le_dimensioni_impostate : Righe = My.Resources.Impossibile_eseguire_il_comando_Le_dimensioni_del_modulo_non_sono_ancora_state_impostate
            ' Missing and closed tickets appear in several combined codes: ERRORE_074 for missing
            ' or closed, ERRORE_097 for missing or unassigned, and ERRORE_126 for all three.
            ' ERRORE_086 and ERRORE_087 report missing and closed separately.
            Case CodiciErrore35.ERRORE_074_Il_ticket_non_esiste_oppure_è_già_chiuso : Righe = My.Resources.Impossibile_eseguire_il_comando_La_chiamata_non_esiste_oppure_è_già_chiusa
            Case CodiciErrore35.ERRORE_075_Il_servizio_accessorio_non_è_associato_al_ticket : Righe = My.Resources.Il_servizio_accessorio_non_è_associato_al_ticket
            ' The text for ERRORE_076 speaks of an object with an empty name, not of a document,
            ' so the wording is not tied to documents.
            Case CodiciErrore35.ERRORE_076_Nome_documento_vuoto : Righe = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_può_avere_un_nome_vuoto
            Case CodiciErrore35.ERRORE_077_Il_documento_specificato_non_esiste : Righe = My.Resources.Impossibile_eseguire_il_comando_Il_documento_specificato_non_esiste
            Case CodiciErrore35.ERRORE_078_Esiste_già_un_documento_con_lo_stesso_nome : Righe = My.Resources.Impossibile_eseguire_il_comando_Un_oggetto_con_lo_stesso_nome_è_già_presente
            Case CodiciErrore35.ERRORE_079_L_oggetto_padre_è_un_oggetto_di_sistema : Righe = My.Resources.Impossibile_eseguire_il_comando_Impossibile_modificare_un_oggetto_di_sistema
            ' Codes 080 to 085 refuse the command while any document of that extension's type is
            ' linked to hardware, a ticket, a hardware model, a workstation, a contract or an
            ' enterprise service. Only the object kind in the text changes from code to code.
            Case CodiciErrore35.ERRORE_080_L_estensione_è_associata_ad_almeno_un_documento_associato_ad_un_oggetto_hardware : Righe = My.Resources.Impossibile_eseguire_il_comando_Esiste_almeno_un_documento_di_questo_tipo_associato_ad_un_oggetto_hardware
            Case CodiciErrore35.ERRORE_081_L_estensione_è_associata_ad_almeno_un_documento_associato_ad_un_ticket : Righe = My.Resources.Impossibile_eseguire_il_comando_Esiste_almeno_un_documento_di_questo_tipo_associato_ad_un_ticket_di_assistenza
            Case CodiciErrore35.ERRORE_082_L_estensione_è_associata_ad_almeno_un_documento_associato_ad_un_modello_hardware : Righe = My.Resources.Impossibile_eseguire_il_comando_Esiste_almeno_un_documento_di_questo_tipo_associato_ad_un_modello_hardware
            Case CodiciErrore35.ERRORE_083_L_estensione_è_associata_ad_almeno_un_documento_associato_ad_una_postazione : Righe = My.Resources.Impossibile_eseguire_il_comando_Esiste_almeno_un_documento_di_questo_tipo_associato_ad_una_postazione_di_lavoro
            Case CodiciErrore35.ERRORE_084_L_estensione_è_associata_ad_almeno_un_documento_associato_ad_un_contratto : Righe = My.Resources.Impossibile_eseguire_il_comando_Esiste_almeno_un_documento_di_questo_tipo_associato_ad_un_contratto_di_assistenza
            Case CodiciErrore35.ERRORE_085_L_estensione_è_associata_ad_almeno_un_documento_associato_ad_un_servizio_enterprise : Righe = My.Resources.Impossibile_eseguire_il_comando_Esiste_almeno_un_documento_di_questo_tipo_associato_ad_un_servizio_enterprise
            Case CodiciErrore35.ERRORE_086_Il_ticket_non_esiste : Righe = My.Resources.Impossibile_eseguire_il_comando_La_chiamata_non_esiste
            Case CodiciErrore35.ERRORE_087_Il_ticket_è_chiuso : Righe = My.Resources.Impossibile_eseguire_il_comando_La_chiamata_è_chiusa
            ' ERRORE_088 has no cannot-execute prefix. ERRORE_101 carries the same
            ' not-assigned-to-current-operator condition with the prefix, so the two texts read
            ' alike apart from that opening.
            Case CodiciErrore35.ERRORE_088_Il_ticket_non_è_assegnato_all_operatore_corrente : Righe = My.Resources.La_chiamata_non_è_assegnata_all_operatore_corrente
            Case CodiciErrore35.ERRORE_089_L_operatore_non_esiste : Righe = My.Resources.Impossibile_eseguire_il_comando_L_operatore_non_esiste
            Case CodiciErrore35.ERRORE_090_L_operatore_selezionato_non_corrisponde_all_utente_corrente : Righe = My.Resources.Impossibile_eseguire_il_comando_L_operatore_selezionato_non_corrisponde_all_utente_corrente
            Case CodiciErrore35.ERRORE_091_Il_tipo_workinfo_non_esiste : Righe = My.Resources.Impossibile_eseguire_il_comando_Il_tipo_workinfo_selezionato_non_esiste
            ' The text for ERRORE_092 covers an equal start and end time as well as a later start,
            ' so a zero-length coverage period falls under it too.
            Case CodiciErrore35.ERRORE_092_L_ora_di_inizio_del_periodo_di_copertura_é_successiva_o_uguale_all_ora_di_fine : Righe = My.Resources.Impossibile_eseguire_il_comando_Ora_di_inizio_periodo_successiva_o_uguale_all_ora_della_sua_fine
            ' ERRORE_093 is reported as a refusal even though nothing was changed; its text states
            ' that no change was requested.
            Case CodiciErrore35.ERRORE_093_Nessuna_modifica_richiesta : Righe = My.Resources.Impossibile_eseguire_il_comando_Non_è_stata_richiesta_alcuna_modifica
            Case CodiciErrore35.ERRORE_094_Log_ticket_attivato_ma_server_modifiche_diverso : Righe = My.Resources.Impossibile_eseguire_il_comando_La_registrazione_delle_modifiche_della_chiamata_è_attivata_ma_il_server_delegato_per_fornire_il_numero_univoco_di_modifica_non_è_il_server_corrente
            ' ERRORE_095 names a system suspension on the ticket. ERRORE_258 and ERRORE_130 cover
            ' a ticket that is suspended and one that is not, each with its own text.
            Case CodiciErrore35.ERRORE_095_Il_ticket_ha_una_sospensione_di_sistema : Righe = My.Resources.Il_ticket_ha_una_sospensione_di_sistema
            ' ERRORE_096, ERRORE_113 and ERRORE_127 share one message about the modification date
            ' being earlier than the last recorded change.
            Case CodiciErrore35.ERRORE_096_La_data_di_modifica_dell_oggetto_è_precedente_all_ultima_modifica : Righe = My.Resources.Impossibile_eseguire_il_comando_La_data_di_modifica_della_chiamata_non_può_essere_precedente_alla_data_dell_ultima_modifica_registrata
            Case CodiciErrore35.ERRORE_097_Il_ticket_non_esiste_oppure_non_è_assegnato : Righe = My.Resources.Il_ticket_non_è_presente_oppure_non_è_assegnato
            Case CodiciErrore35.ERRORE_098_Tipo_di_problema_non_definito : Righe = My.Resources.Il_tipo_di_problema_non_è_definito
            ' The text for ERRORE_099 states that system parameters are not allowed for the
            ' command.
            Case CodiciErrore35.ERRORE_099_Parametri_di_sistema : Righe = My.Resources.Impossibile_eseguire_il_comando_I_parametri_di_sistema_non_sono_ammessi
            Case CodiciErrore35.ERRORE_100_L_operatore_assegnato_al_ticket_non_esiste : Righe = My.Resources.L_operatore_assegnato_alla_chiamata_non_esiste
            Case CodiciErrore35.ERRORE_101_Il_ticket_è_assegnato_ad_un_altro_operatore : Righe = My.Resources.Impossibile_eseguire_il_comando_La_chiamata_non_è_assegnata_all_operatore_corrente
            ' Four codes refuse an operation because a different server holds a unique-number role
            ' for tickets: ERRORE_102 for the ticket number, ERRORE_129 for suspension, ERRORE_302
            ' for work and ERRORE_365 for ticket changes. Each has its own resource.
            Case CodiciErrore35.ERRORE_102_Il_server_delegato_per_fornire_il_numero_univoco_del_ticket_non_è_il_server_corrente : Righe = My.Resources.Il_server_delegato_per_fornire_il_numero_univoco_del_ticket_non_è_il_server_corrente
            ' ERRORE_103 and ERRORE_120 both concern ticket dependencies. The first names
            ' dependent tickets still open, the second at least one dependency still active.
            Case CodiciErrore35.ERRORE_103_Il_ticket_ha_ticket_dipendenti_ancora_aperti : Righe = My.Resources.Il_ticket_ha_ticket_dipendenti_ancora_aperti
            ' ERRORE_104 shows the same message as ERRORE_094.
            Case CodiciErrore35.ERRORE_104_Log_ticket_attivato_ma_server_modifiche_diverso : Righe = My.Resources.Impossibile_eseguire_il_comando_La_registrazione_delle_modifiche_della_chiamata_è_attivata_ma_il_server_delegato_per_fornire_il_numero_univoco_di_modifica_non_è_il_server_corrente
            ' Codes 105 to 107 and 114 relate the request to its support contract: support turned
            ' off for the object, an unknown contract type, an expired contract, or a contract
            ' change after the call was opened.
            Case CodiciErrore35.ERRORE_105_L_assistenza_sull_oggetto_è_disattivata : Righe = My.Resources.Il_supporto_per_l_oggetto_è_disattivato
            Case CodiciErrore35.ERRORE_106_Il_tipo_contratto_non_è_riconosciuto_o_non_è_valido : Righe = My.Resources.Impossibile_eseguire_il_comando_Il_contratto_di_assistenza_è_di_tipo_sconosciuto
            Case CodiciErrore35.ERRORE_107_Il_contratto_di_assistenza_è_scaduto : Righe = My.Resources.Impossibile_eseguire_il_comando_Il_contratto_di_assistenza_è_scaduto
            ' ERRORE_108 speaks of a fault type. The three problem-type levels have their own
            ' codes, ERRORE_179 to ERRORE_181.
            Case CodiciErrore35.ERRORE_108_Tipo_guasto_non_presente : Righe = My.Resources.Impossibile_eseguire_il_comando_Il_tipo_guasto_non_esiste
            Case CodiciErrore35.ERRORE_109_Tipo_Flag1_non_presente : Righe = My.Resources.Impossibile_eseguire_il_comando_Il_flag1_specificato_non_esiste
            Case CodiciErrore35.ERRORE_110_Tipo_Flag2_non_presente : Righe = My.Resources.Impossibile_eseguire_il_comando_Il_flag2_specificato_non_esiste
            Case CodiciErrore35.ERRORE_111_Tipo_Flag3_non_presente : Righe = My.Resources.Impossibile_eseguire_il_comando_Il_flag3_specificato_non_esiste
            ' ERRORE_112 and ERRORE_086 both report a ticket that does not exist, but through
            ' different resources: one names the specified call, the other the call in general.
            Case CodiciErrore35.ERRORE_112_Numero_ticket_non_presente : Righe = My.Resources.Impossibile_eseguire_il_comando_La_chiamata_specificata_non_esiste
            Case CodiciErrore35.ERRORE_113_La_data_di_modifica_del_ticket_è_precedente_all_ultima_modifica : Righe = My.Resources.Impossibile_eseguire_il_comando_La_data_di_modifica_della_chiamata_non_può_essere_precedente_alla_data_dell_ultima_modifica_registrata
            Case CodiciErrore35.ERRORE_114_Impossibile_modificare_il_contratto_una_volta_aperto_il_ticket : Righe = My.Resources.Impossibile_eseguire_il_comando_Impossibile_modificare_il_contratto_di_assistenza_una_volta_aperta_la_chiamata
            Case CodiciErrore35.ERRORE_115_La_postazione_non_esiste : Righe = My.Resources.Impossibile_eseguire_il_comando_La_postazione_non_esiste
            ' ERRORE_117 concerns hardware not being in a workstation the current user supports.
            ' ERRORE_119 concerns containment in, or ownership by, a workstation assigned to the
            ' user. They are separate conditions with separate texts.
            Case CodiciErrore35.ERRORE_117_L_oggetto_non_è_contenuto_in_una_postazione_assistita_dall_utente_corrente : Righe = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_hardware_non_è_contenuto_in_una_postazione_assistita_dall_utente_corrente
            Case CodiciErrore35.ERRORE_118_Il_ticket_esiste_già : Righe = My.Resources.Il_ticket_esiste_già
            Case CodiciErrore35.ERRORE_119_L_oggetto_non_è_contenuto_in_una_postazione_assegnata_all_utente_né_ha_come_proprietario_una_postazione_assegnata_all_utente : Righe = My.Resources.L_oggetto_non_è_contenuto_in_una_postazione_assegnata_all_utente_né_ha_come_proprietario_una_postazione_assegnata_all_utente
            Case CodiciErrore35.ERRORE_120_Il_ticket_ha_almeno_una_dipendenza_ancora_attiva : Righe = My.Resources.Il_ticket_ha_almeno_una_dipendenza_ancora_attiva
            Case CodiciErrore35.ERRORE_121_Il_ticket_ha_una_data_di_scadenza_attività_predeterminata : Righe = My.Resources.Il_ticket_ha_una_data_di_scadenza_attività_predeterminata
            Case CodiciErrore35.ERRORE_122_L_utente_corrente_non_è_autorizzato_a_valutare_il_ticket : Righe = My.Resources.L_utente_corrente_non_è_autorizzato_a_valutare_il_ticket
            Case CodiciErrore35.ERRORE_123_L_utente_o_il_gruppo_specificato_non_esiste : Righe = My.Resources.L_utente_o_il_gruppo_specificato_non_esiste
            ' The resource for ERRORE_124 speaks of the suspension selected for the parent call,
            ' which is narrower wording than the enum member's missing suspension type.
            Case CodiciErrore35.ERRORE_124_Tipo_sospensione_non_presente : Righe = My.Resources.Impossibile_eseguire_il_comando_La_sospensione_selezionata_per_la_chiamata_madre_non_esiste
            Case CodiciErrore35.ERRORE_125_Il_contratto_non_consente_la_creazione_di_ticket_dipendenti : Righe = My.Resources.Impossibile_eseguire_il_comando_Il_contratto_di_assistenza_non_consente_la_creazione_di_chiamate_figlie
            Case CodiciErrore35.ERRORE_126_Il_ticket_non_esiste_oppure_non_è_stato_assegnato_oppure_è_già_stato_chiuso : Righe = My.Resources.Il_ticket_non_è_presente_non_è_assegnato_oppure_è_già_chiuso
            Case CodiciErrore35.ERRORE_127_La_data_corrente_è_precedente_a_quella_dell_ultima_modifica_del_ticket : Righe = My.Resources.Impossibile_eseguire_il_comando_La_data_di_modifica_della_chiamata_non_può_essere_precedente_alla_data_dell_ultima_modifica_registrata
            ' ERRORE_128 refuses reactivation on contract grounds. ERRORE_130 refuses it because
            ' the ticket is not suspended.
            Case CodiciErrore35.ERRORE_128_Il_contratto_non_ammette_la_riattivazione_dei_ticket : Righe = My.Resources.Impossibile_eseguire_il_comando_Il_contratto_non_permette_la_riattivazione_delle_chiamate
            Case CodiciErrore35.ERRORE_129_Il_server_delegato_per_fornire_il_numero_univoco_di_sospensione_del_ticket_non_è_il_server_corrente : Righe = My.Resources.Il_server_delegato_per_fornire_il_numero_univoco_di_sospensione_del_ticket_non_è_il_server_corrente
            Case CodiciErrore35.ERRORE_130_Il_ticket_non_è_sospeso : Righe = My.Resources.Impossibile_riattivare_una_chiamata_non_sospesa
            Case CodiciErrore35.ERRORE_131_Il_gruppo_di_servizi_enterprise_non_esiste : Righe = My.Resources.Impossibile_eseguire_il_comando_Il_gruppo_di_oggetti_specificato_non_esiste
            Case CodiciErrore35.ERRORE_132_Il_servizio_enterprise_non_esiste : Righe = My.Resources.Impossibile_eseguire_il_comando_Il_servizio_enterprise_specificato_non_esiste
            ' ERRORE_131 and ERRORE_133 share the "group of objects does not exist" message.
            Case CodiciErrore35.ERRORE_133_Il_gruppo_di_oggetti_non_esiste : Righe = My.Resources.Impossibile_eseguire_il_comando_Il_gruppo_di_oggetti_specificato_non_esiste
            ' ERRORE_134 and ERRORE_135 report membership of an object group. ERRORE_182 and
            ' ERRORE_183 report the same kind of membership for a set, with different resources.
            Case CodiciErrore35.ERRORE_134_L_oggetto_è_già_contenuto_nel_gruppo : Righe = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_è_già_presente_nel_gruppo
            Case CodiciErrore35.ERRORE_135_L_oggetto_non_è_contenuto_nel_gruppo : Righe = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_è_associato_al_gruppo_specificato
            ' The enterprise-service flag codes 136 to 138 reuse the flag messages of codes 109 to
            ' 111.
            Case CodiciErrore35.ERRORE_136_Flag1ServizioEnterprise_non_presente : Righe = My.Resources.Impossibile_eseguire_il_comando_Il_flag1_specificato_non_esiste
            Case CodiciErrore35.ERRORE_137_Flag2ServizioEnterprise_non_presente : Righe = My.Resources.Impossibile_eseguire_il_comando_Il_flag2_specificato_non_esiste
            Case CodiciErrore35.ERRORE_138_Flag3ServizioEnterprise_non_presente : Righe = My.Resources.Impossibile_eseguire_il_comando_Il_flag3_specificato_non_esiste
            ' The text for ERRORE_139 names an enterprise service, although the enum member speaks
            ' of any object holding at least one document.
            Case CodiciErrore35.ERRORE_139_L_oggetto_contiene_almeno_un_documento : Righe = My.Resources.Impossibile_eseguire_il_comando_Il_servizio_enterprise_contiene_almeno_un_documento
            ' Codes 140 to 143 cover connector registration: a wrong TCP port value, a port
            ' already used by another connector on this server, a connector of this type already
            ' registered, and one that is not registered. ERRORE_170 reports that no connector of
            ' a type is registered at all.
            Case CodiciErrore35.ERRORE_140_Valore_della_porta_TCP_errato : Righe = My.Resources.Impossibile_eseguire_il_comando_Il_valore_della_porta_è_errato
            Case CodiciErrore35.ERRORE_141_Il_numero_della_porta_TCP_è_già_assegnato_ad_un_altro_connettore : Righe = My.Resources.Impossibile_eseguire_il_comando_Un_connettore_che_usa_la_stessa_porta_console_è_già_registrato_su_questo_server
            Case CodiciErrore35.ERRORE_142_Il_connettore_è_già_registrato_nel_database : Righe = My.Resources.Impossibile_eseguire_il_comando_Un_connettore_di_questo_tipo_è_già_registrato_nel_database
            Case CodiciErrore35.ERRORE_143_Il_connettore_non_è_registrato_nel_database : Righe = My.Resources.Impossibile_eseguire_il_comando & ". " & My.Resources.Il_connettore_non_è_registrato_nel_database
            Case CodiciErrore35.ERRORE_144_Driver_class_non_valida : Righe = My.Resources.La_DriverClass_specificata_non_è_valida
            ' Codes 145 to 152 report automatic-update conditions for hardware items: present but
            ' not enabled, missing parameters, a limit organisation that is missing or read-only,
            ' an incompatible or absent object, a loading workstation over its limit, or an object
            ' that is not unique. Codes 162 to 166 cover matching workstation cases, and 167 to
            ' 169 add workstation-only conditions.
            Case CodiciErrore35.ERRORE_145_Oggetto_presente_nel_contesto_ma_non_abilitato_all_aggiornamento_automatico : Righe = My.Resources.Impossibile_eseguire_il_comando_Oggetto_hardware_presente_ma_non_abilitato_all_aggiornamento_automatico
            Case CodiciErrore35.ERRORE_146_Parametri_minimi_mancanti_per_eseguire_l_aggiornamento : Righe = My.Resources.Impossibile_eseguire_il_comando_Parametri_minimi_mancanti_per_effettuare_l_aggiornamento
            Case CodiciErrore35.ERRORE_147_L_organizzazione_limite_non_esiste : Righe = My.Resources.Impossibile_eseguire_il_comando_L_organizzazione_limite_non_esiste
            Case CodiciErrore35.ERRORE_148_L_organizzazione_limite_è_di_sola_lettura : Righe = My.Resources.Impossibile_eseguire_il_comando_L_organizzazione_limite_è_di_sola_lettura
            Case CodiciErrore35.ERRORE_149_Oggetto_non_compatibile_con_il_contesto_di_aggiornamento : Righe = My.Resources.Impossibile_eseguire_il_comando & ". " & My.Resources.L_oggetto_non_è_compatibile_con_il_contesto_di_aggiornamento
            Case CodiciErrore35.ERRORE_150_Oggetto_non_presente_nel_contesto_di_aggiornamento : Righe = My.Resources.Impossibile_eseguire_il_comando_Oggetto_hardware_non_trovato_nel_contesto_di_aggiornamento
            Case CodiciErrore35.ERRORE_151_Postazione_di_carico_oltre_i_limiti_di_aggiornamento_automatico : Righe = My.Resources.Impossibile_eseguire_il_comando_La_postazione_di_carico_ha_raggiunto_il_limite_specificato
            Case CodiciErrore35.ERRORE_152_Oggetto_non_unico_nel_contesto_di_aggiornamento : Righe = My.Resources.Impossibile_eseguire_il_comando_Oggetto_hardware_non_unico_nel_contesto_di_aggiornamento
            ' ERRORE_153 refuses a change because the database is not a demo. ERRORE_003 covers
            ' the reverse situation, an expired demo, with the licence text.
            Case CodiciErrore35.ERRORE_153_Il_database_non_è_in_versione_demo : Righe = My.Resources.Impossibile_modificare_il_valore_Il_database_non_è_una_versione_dimostrativa
            ' Codes 154 to 161 each map to a resource with the same wording as the enum member, so
            ' the member name and the shown text say the same thing.
            Case CodiciErrore35.ERRORE_154_L_oggetto_non_è_stato_trovato_nella_vista_collegata : Righe = My.Resources.L_oggetto_non_è_stato_trovato_nella_vista_collegata
            Case CodiciErrore35.ERRORE_155_L_amministratore_locale_non_è_stato_trovato : Righe = My.Resources.L_amministratore_locale_non_è_stato_trovato
            Case CodiciErrore35.ERRORE_156_L_interfaccia_non_è_stata_trovata : Righe = My.Resources.L_interfaccia_non_è_stata_trovata
            ' ERRORE_157 to ERRORE_161 concern network data: an interface that still has an IP
            ' address, an IP address that is duplicate, invalid or missing, and an invalid MAC
            ' address.
            Case CodiciErrore35.ERRORE_157_L_interfaccia_contiene_almeno_un_indirizzo_IP : Righe = My.Resources.L_interfaccia_contiene_almeno_un_indirizzo_IP
            Case CodiciErrore35.ERRORE_158_L_indirizzo_IP_esiste_già : Righe = My.Resources.L_indirizzo_IP_esiste_già
            Case CodiciErrore35.ERRORE_159_L_indirizzo_IP_non_è_valido : Righe = My.Resources.L_indirizzo_IP_non_è_valido
            Case CodiciErrore35.ERRORE_160_L_indirizzo_IP_non_esiste : Righe = My.Resources.L_indirizzo_IP_non_esiste
            Case CodiciErrore35.ERRORE_161_L_indirizzo_MAC_non_è_valido : Righe = My.Resources.L_indirizzo_MAC_non_è_valido
            Case CodiciErrore35.ERRORE_162_Postazione_presente_nel_contesto_ma_non_abilitata_all_aggiornamento_automatico : Righe = My.Resources.Impossibile_eseguire_il_comando_Postazione_presente_ma_non_abilitata_all_aggiornamento_automatico
            Case CodiciErrore35.ERRORE_163_Postazione_non_unica_nel_contesto_di_aggiornamento : Righe = My.Resources.Impossibile_eseguire_il_comando_La_postazione_non_è_unica_nel_contesto_di_aggiornamento
            Case CodiciErrore35.ERRORE_164_Room_di_ingresso_oltre_i_limiti_di_aggiornamento_automatico : Righe = My.Resources.Impossibile_eseguire_il_comando_La_room_di_ingresso_è_oltre_i_limiti_prefissati
            Case CodiciErrore35.ERRORE_165_Postazione_non_presente_nel_contesto_di_aggiornamento : Righe = My.Resources.Impossibile_eseguire_il_comando_La_postazione_non_è_presente_nel_contesto_di_aggiornamento
            Case CodiciErrore35.ERRORE_166_Postazione_non_compatibile_con_il_contesto_di_aggiornamento : Righe = My.Resources.Impossibile_eseguire_il_comando & ". " & My.Resources.La_postazione_non_è_compatibile_con_il_contesto_di_aggiornamento
            Case CodiciErrore35.ERRORE_167_La_postazione_contiene_almeno_un_oggetto_hardware : Righe = My.Resources.Impossibile_eseguire_il_comando_La_postazione_contiene_ancora_oggetti_hardware
            Case CodiciErrore35.ERRORE_168_La_postazione_è_contenuta_nella_room_di_uscita : Righe = My.Resources.Impossibile_eseguire_il_comando_La_postazione_è_contenuta_nella_posizione_di_uscita
            Case CodiciErrore35.ERRORE_169_La_postazione_è_contenuta_nella_room_di_ingresso : Righe = My.Resources.Impossibile_eseguire_il_comando_La_postazione_è_contenuta_nella_posizione_di_ingresso
            Case CodiciErrore35.ERRORE_170_Nessun_connettore_di_questo_tipo_è_registrato_nel_database : Righe = My.Resources.Nessun_connettore_di_questo_tipo_è_registrato_nel_database
            ' Codes 171 to 175 concern prior approval of objects. ERRORE_172 reports that the
            ' object was put on the waiting list, which is an outcome rather than a refusal, yet
            ' it is numbered among the errors.
            Case CodiciErrore35.ERRORE_171_L_oggetto_non_è_approvato : Righe = My.Resources.L_oggetto_non_è_approvato
            Case CodiciErrore35.ERRORE_172_L_oggetto_è_stato_aggiunto_alla_lista_degli_oggetti_in_attesa_di_approvazione : Righe = My.Resources.L_oggetto_è_stato_aggiunto_alla_lista_degli_oggetti_in_attesa_di_approvazione
            Case CodiciErrore35.ERRORE_173_Il_connettore_non_richiede_l_approvazione_preventiva_degli_oggetti : Righe = My.Resources.Il_connettore_non_richiede_l_approvazione_preventiva_degli_oggetti
            Case CodiciErrore35.ERRORE_174_L_oggetto_non_è_in_attesa_di_approvazione : Righe = My.Resources.L_oggetto_non_è_in_attesa_di_approvazione
            Case CodiciErrore35.ERRORE_175_Il_connettore_richiede_l_approvazione_preventiva_degli_oggetti_ma_l_oggetto_non_ha_fornito_un_GUID_univoco_per_l_aggiornamento : Righe = My.Resources.Il_connettore_richiede_l_approvazione_preventiva_degli_oggetti_ma_l_oggetto_non_ha_fornito_un_GUID_univoco_per_l_aggiornamento
            ' Codes 176 to 178 state which object kinds a connector may not handle: hardware,
            ' workstations or support requests.
            Case CodiciErrore35.ERRORE_176_Il_connettore_non_può_gestire_gli_oggetti_hardware : Righe = My.Resources.Il_connettore_non_può_gestire_gli_oggetti_hardware
            Case CodiciErrore35.ERRORE_177_Il_connettore_non_può_gestire_le_postazioni : Righe = My.Resources.Il_connettore_non_può_gestire_le_postazioni
            Case CodiciErrore35.ERRORE_178_Il_connettore_non_può_gestire_le_richieste_di_assistenza : Righe = My.Resources.Il_connettore_non_può_gestire_le_richieste_di_assistenza
            Case CodiciErrore35.ERRORE_179_TipoProblema1_non_presente : Righe = My.Resources.Il_tipo_problema_di_primo_livello_non_esiste
            Case CodiciErrore35.ERRORE_180_TipoProblema2_non_presente : Righe = My.Resources.Il_tipo_problema_di_secondo_livello_non_esiste
            Case CodiciErrore35.ERRORE_181_TipoProblema3_non_presente : Righe = My.Resources.Il_tipo_problema_di_terzo_livello_non_esiste
            Case CodiciErrore35.ERRORE_182_L_oggetto_è_già_presente_nell_insieme : Righe = My.Resources.L_oggetto_è_già_presente_nell_insieme
            Case CodiciErrore35.ERRORE_183_L_oggetto_non_è_presente_nell_insieme : Righe = My.Resources.L_oggetto_non_è_presente_nell_insieme
            ' ERRORE_184 names an element that is not allowed for its parent object in generic
            ' terms; many of the problem-type authorisation codes below are specific forms of such
            ' a refusal.
            Case CodiciErrore35.ERRORE_184_L_elemento_non_è_autorizzato_per_l_oggetto_genitore : Righe = My.Resources.L_elemento_non_è_autorizzato_per_l_oggetto_genitore
            Case CodiciErrore35.ERRORE_185_Il_tipo_di_riparazione_è_associato_ad_almeno_una_azione_successiva : Righe = My.Resources.Il_tipo_di_riparazione_è_associato_ad_almeno_una_azione_successiva
            ' ERRORE_186 and ERRORE_300 both report that the database is not being updated. Only
            ' 186 prefixes the cannot-execute text.
            Case CodiciErrore35.ERRORE_186_Database_non_in_fase_di_aggiornamento : Righe = My.Resources.Impossibile_eseguire_il_comando & ". " & My.Resources.Il_database_non_è_in_fase_di_aggiornamento
            ' Codes 187 and 188 report a missing first- or second-level support group type. Codes
            ' 226 and 227 report the same levels as not authorised for assignment, and 263 and 264
            ' as not authorised for closing.
            Case CodiciErrore35.ERRORE_187_Il_tipo_di_gruppo_di_supporto_di_primo_livello_non_è_presente : Righe = My.Resources.Il_tipo_di_gruppo_di_supporto_di_primo_livello_non_è_presente
            Case CodiciErrore35.ERRORE_188_Il_tipo_di_gruppo_di_supporto_di_secondo_livello_non_è_presente : Righe = My.Resources.Il_tipo_di_gruppo_di_supporto_di_secondo_livello_non_è_presente
            Case CodiciErrore35.ERRORE_189_Il_tipo_di_postazione_specificato_non_esiste : Righe = My.Resources.Il_tipo_di_postazione_specificato_non_esiste
            Case CodiciErrore35.ERRORE_190_La_postazione_non_è_presente_nel_gruppo_specificato : Righe = My.Resources.La_postazione_non_è_presente_nel_gruppo_specificato
            Case CodiciErrore35.ERRORE_191_Il_tipo_della_postazione_non_è_ammesso : Righe = My.Resources.Il_tipo_di_postazione_specificato_non_è_ammesso
            ' ERRORE_192 and ERRORE_196 both concern the manager: one says the given manager is
            ' not permitted, the other that it does not exist.
            Case CodiciErrore35.ERRORE_192_Il_manager_specificato_non_è_permesso : Righe = My.Resources.Il_manager_specificato_non_è_permesso
            Case CodiciErrore35.ERRORE_193_Il_ruolo_tecnico_non_esiste : Righe = My.Resources.Il_ruolo_tecnico_non_esiste
            Case CodiciErrore35.ERRORE_194_La_postazione_è_già_contenuta_nel_ruolo_tecnico : Righe = My.Resources.La_postazione_è_già_contenuta_nel_ruolo_tecnico
            Case CodiciErrore35.ERRORE_195_La_postazione_non_è_contenuta_nel_ruolo_tecnico : Righe = My.Resources.La_postazione_non_è_contenuta_nel_ruolo_tecnico
            Case CodiciErrore35.ERRORE_196_Il_manager_specificato_non_esiste : Righe = My.Resources.Il_manager_specificato_non_esiste
            ' ERRORE_197 covers a missing mail-server configuration and ERRORE_198 a failure while
            ' sending. CODICE_019 and CODICE_020, by contrast, report a mail failure after the
            ' main operation completed.
            Case CodiciErrore35.ERRORE_197_La_configurazione_del_server_di_posta_non_è_presente : Righe = My.Resources.Il_server_di_posta_elettronica_non_è_configurato
            Case CodiciErrore35.ERRORE_198_Riscontrati_errori_durante_l_invio_di_una_mail : Righe = My.Resources.Riscontrati_errori_durante_l_invio_di_una_mail
            Case CodiciErrore35.ERRORE_199_Oggetto_non_autorizzato_per_il_tipo_di_problema : Righe = My.Resources.Oggetto_non_autorizzato_per_il_tipo_di_problema
            ' ERRORE_200 reports enterprise-service status parameters outside their limits, and
            ' ERRORE_201 reports an object state that does not accept requests at the moment.
            Case CodiciErrore35.ERRORE_200_Parametri_di_stato_del_servizio_enterprise_fuori_dai_limiti : Righe = My.Resources.I_parametri_di_stato_del_Servizio_Enterprise_sono_fuori_dai_limiti
            Case CodiciErrore35.ERRORE_201_Lo_stato_dell_oggetto_non_ammette_richieste_in_questo_momento : Righe = My.Resources.Lo_stato_dell_oggetto_non_ammette_richieste_in_questo_momento
            ' Codes 202 to 208 and 210 concern operational plans: a missing step, a plan with no
            ' versions, and a missing plan, version, source plan or draft. They also cover a
            ' source object that is missing or not specified.
            Case CodiciErrore35.ERRORE_202_Il_passo_del_piano_operativo_non_è_presente : Righe = My.Resources.Il_passo_del_piano_operativo_non_è_presente
            Case CodiciErrore35.ERRORE_203_Il_piano_operativo_non_ha_versioni : Righe = My.Resources.Il_piano_operativo_non_ha_versioni
            Case CodiciErrore35.ERRORE_204_Il_piano_operativo_non_esiste : Righe = My.Resources.Il_piano_operativo_non_esiste
            Case CodiciErrore35.ERRORE_205_La_versione_del_piano_operativo_non_esiste : Righe = My.Resources.La_versione_del_piano_operativo_non_esiste
            Case CodiciErrore35.ERRORE_206_Piano_operativo_sorgente_non_presente : Righe = My.Resources.Il_piano_operativo_sorgente_non_è_presente
            Case CodiciErrore35.ERRORE_207_Oggetto_sorgente_non_specificato : Righe = My.Resources.Oggetto_sorgente_non_specificato
            Case CodiciErrore35.ERRORE_208_Oggetto_sorgente_non_presente : Righe = My.Resources.Oggetto_sorgente_non_presente
            ' ERRORE_209 reports an unrecognised object type. ERRORE_289 reports an object type
            ' outside the allowed range, with a different text.
            Case CodiciErrore35.ERRORE_209_Tipo_oggetto_non_riconosciuto : Righe = My.Resources.Tipo_oggetto_non_riconosciuto
            Case CodiciErrore35.ERRORE_210_La_bozza_del_piano_operativo_non_esiste : Righe = My.Resources.La_bozza_del_piano_operativo_non_esiste
            Case CodiciErrore35.ERRORE_211_Il_tipo_di_oggetto_non_è_autorizzato_per_il_tipo_di_problema : Righe = My.Resources.Il_tipo_di_oggetto_non_è_autorizzato_per_il_tipo_di_problema
            Case CodiciErrore35.ERRORE_212_L_operazione_non_esiste : Righe = My.Resources.L_operazione_non_esiste
            Case CodiciErrore35.ERRORE_213_Tipo_di_problema_non_ammesso : Righe = My.Resources.Il_tipo_di_problema_non_è_ammesso
            Case CodiciErrore35.ERRORE_214_La_riga_di_partenza_non_esiste : Righe = My.Resources.La_riga_di_partenza_non_esiste
            Case CodiciErrore35.ERRORE_215_La_riga_di_destinazione_non_esiste : Righe = My.Resources.La_riga_di_destinazione_non_esiste
            Case CodiciErrore35.ERRORE_216_Il_tipo_di_soluzione_non_è_autorizzato_per_il_tipo_di_problema : Righe = My.Resources.Il_tipo_di_soluzione_non_è_autorizzato_per_il_tipo_di_problema
            Case CodiciErrore35.ERRORE_217_L_azione_successiva_è_già_presente : Righe = My.Resources.L_azione_successiva_è_già_presente
            Case CodiciErrore35.ERRORE_218_L_azione_successiva_non_è_presente : Righe = My.Resources.L_azione_successiva_non_è_presente
            ' Codes 219 to 222 state how a problem type limits contract and support-group use.
            ' Codes 244 to 247 repeat the same four limits for the selected problem type, each
            ' with its own resource.
            Case CodiciErrore35.ERRORE_219_Il_tipo_di_problema_non_ammette_l_utilizzo_senza_contratto : Righe = My.Resources.Il_tipo_di_problema_non_ammette_l_utilizzo_senza_contratto
            Case CodiciErrore35.ERRORE_220_Il_tipo_di_problema_non_ammette_l_utilizzo_con_il_contratto_predefinito_dell_oggetto : Righe = My.Resources.Il_tipo_di_problema_non_ammette_l_utilizzo_con_il_contratto_predefinito_dell_oggetto
            Case CodiciErrore35.ERRORE_221_Il_tipo_di_problema_non_ammette_l_utilizzo_con_un_contratto : Righe = My.Resources.Il_tipo_di_problema_non_ammette_l_utilizzo_con_un_contratto
            Case CodiciErrore35.ERRORE_222_Il_tipo_problema_non_ammette_l_utilizzo_del_gruppo_di_supporto_predefinito_per_l_oggetto : Righe = My.Resources.Il_tipo_di_problema_non_ammette_l_utilizzo_con_il_gruppo_di_supporto_predefinito_dell_oggetto
            Case CodiciErrore35.ERRORE_223_Il_contratto_non_è_autorizzato_per_il_tipo_di_problema : Righe = My.Resources.Il_contratto_non_è_autorizzato_per_il_tipo_di_problema
            Case CodiciErrore35.ERRORE_224_Il_tipo_priorità_non_è_autorizzato_per_il_tipo_di_problema : Righe = My.Resources.Il_tipo_priorità_non_è_autorizzato_per_il_tipo_di_problema
            Case CodiciErrore35.ERRORE_225_Il_tipo_copertura_non_è_autorizzato_per_il_tipo_di_problema : Righe = My.Resources.Il_tipo_di_copertura_non_è_autorizzato_per_il_tipo_di_problema
            Case CodiciErrore35.ERRORE_226_Il_tipo_di_gruppo_di_supporto_di_primo_livello_non_è_autorizzato_all_assegnazione_per_il_tipo_di_problema : Righe = My.Resources.Il_tipo_di_gruppo_di_supporto_di_primo_livello_non_è_autorizzato_all_assegnazione_per_il_tipo_di_problema
            Case CodiciErrore35.ERRORE_227_Il_tipo_di_gruppo_di_supporto_di_secondo_livello_non_è_autorizzato_all_assegnazione_per_il_tipo_di_problema : Righe = My.Resources.Il_tipo_di_gruppo_di_supporto_di_secondo_livello_non_è_autorizzato_all_assegnazione_per_il_tipo_di_problema
            Case CodiciErrore35.ERRORE_228_Il_gruppo_di_supporto_non_è_autorizzato_all_assegnazione_per_il_tipo_di_problema : Righe = My.Resources.Il_gruppo_di_supporto_non_è_autorizzato_all_assegnazione_per_il_tipo_di_problema
            Case CodiciErrore35.ERRORE_229_L_operazione_successiva_è_uguale_all_operazione_corrente : Righe = My.Resources.L_operazione_successiva_è_uguale_all_operazione_corrente
            Case CodiciErrore35.ERRORE_230_L_utente_è_già_assegnato_al_database : Righe = My.Resources.L_utente_è_già_assegnato_al_database
            Case CodiciErrore35.ERRORE_231_Tipo_hardware_non_presente : Righe = My.Resources.Il_tipo_hardware_non_è_presente
            Case CodiciErrore35.ERRORE_232_Produttore_hardware_non_presente : Righe = My.Resources.Il_produttore_hardware_non_è_presente
            Case CodiciErrore35.ERRORE_233_Modello_hardware_non_presente : Righe = My.Resources.Il_modello_hardware_non_è_presente
            ' ERRORE_234 and ERRORE_235 refuse a workstation type or hardware type for the problem
            ' type. ERRORE_241 to ERRORE_243 refuse the problem type for enterprise services,
            ' workstations or hardware.
            Case CodiciErrore35.ERRORE_234_Il_tipo_postazione_non_è_autorizzato_per_il_tipo_problema : Righe = My.Resources.Il_tipo_postazione_non_è_autorizzato_per_il_tipo_problema
            Case CodiciErrore35.ERRORE_235_Il_tipo_hardware_non_è_autorizzato_per_il_tipo_problema : Righe = My.Resources.Il_tipo_hardware_non_è_autorizzato_per_il_tipo_problema
            Case CodiciErrore35.ERRORE_236_Il_tipo_di_oggetti_specificato_per_il_piano_operativo_non_è_ammesso : Righe = My.Resources.Il_tipo_di_oggetti_specificato_per_il_piano_operativo_non_è_ammesso
            Case CodiciErrore35.ERRORE_237_Impossibile_aggiungere_un_oggetto_di_sistema : Righe = My.Resources.Impossibile_aggiungere_un_oggetto_di_sistema
            ' Codes 238 to 240 stop an operation from using the plan's default object when that
            ' default is an enterprise service, a workstation or a hardware object. ERRORE_256
            ' covers a plan with no default object group at all.
            Case CodiciErrore35.ERRORE_238_L_operazione_non_può_utilizzare_l_oggetto_predefinito_del_piano_operativo_quando_il_tipo_degli_oggetti_predefiniti_è_servizio_enterprise : Righe = My.Resources.L_operazione_non_può_utilizzare_l_oggetto_predefinito_del_piano_operativo_quando_il_tipo_degli_oggetti_predefiniti_è_Servizio_Enterprise
            Case CodiciErrore35.ERRORE_239_L_operazione_non_può_utilizzare_l_oggetto_predefinito_del_piano_operativo_quando_il_tipo_degli_oggetti_predefiniti_è_postazione : Righe = My.Resources.L_operazione_non_può_utilizzare_l_oggetto_predefinito_del_piano_operativo_quando_il_tipo_degli_oggetti_predefiniti_è_Postazione
            Case CodiciErrore35.ERRORE_240_L_operazione_non_può_utilizzare_l_oggetto_predefinito_del_piano_operativo_quando_il_tipo_degli_oggetti_predefiniti_è_oggetto_hardware : Righe = My.Resources.L_operazione_non_può_utilizzare_l_oggetto_predefinito_del_piano_operativo_quando_il_tipo_degli_oggetti_predefiniti_è_Oggetto_Hardware
            Case CodiciErrore35.ERRORE_241_Il_tipo_di_problema_selezionato_non_può_essere_utilizzato_per_oggetti_di_tipo_servizio_enterprise : Righe = My.Resources.Il_tipo_di_problema_selezionato_non_può_essere_utilizzato_per_oggetti_di_tipo_Servizio_Enterprise
            Case CodiciErrore35.ERRORE_242_Il_tipo_di_problema_selezionato_non_può_essere_utilizzato_per_oggetti_di_tipo_postazione : Righe = My.Resources.Il_tipo_di_problema_selezionato_non_può_essere_utilizzato_per_oggetti_di_tipo_Postazione
            Case CodiciErrore35.ERRORE_243_Il_tipo_di_problema_selezionato_non_può_essere_utilizzato_per_oggetti_di_tipo_oggetto_hardware : Righe = My.Resources.Il_tipo_di_problema_selezionato_non_può_essere_utilizzato_per_oggetti_di_tipo_Oggetto_Hardware
            Case CodiciErrore35.ERRORE_244_Il_tipo_di_problema_selezionato_non_può_essere_utilizzato_senza_contratto : Righe = My.Resources.Il_tipo_di_problema_selezionato_non_può_essere_utilizzato_senza_contratto
            Case CodiciErrore35.ERRORE_245_Il_tipo_di_problema_selezionato_non_può_essere_utilizzato_con_il_contratto_predefinito_per_l_oggetto : Righe = My.Resources.Il_tipo_di_problema_selezionato_non_può_essere_utilizzato_con_il_contratto_predefinito_per_l_oggetto
            Case CodiciErrore35.ERRORE_246_Il_tipo_di_problema_selezionato_non_può_essere_utilizzato_con_un_contratto : Righe = My.Resources.Il_tipo_di_problema_selezionato_non_può_essere_utilizzato_con_un_contratto
            Case CodiciErrore35.ERRORE_247_Il_tipo_di_problema_selezionato_non_può_essere_utilizzato_con_il_gruppo_di_supporto_predefinito_per_l_oggetto : Righe = My.Resources.Il_tipo_di_problema_selezionato_non_può_essere_utilizzato_con_il_gruppo_di_supporto_predefinito_per_l_oggetto
            ' Solution types come in three levels. Codes 248 to 250 report a missing level, and
            ' codes 251 to 253 a level not authorised for the problem type. ERRORE_216, ERRORE_390
            ' and ERRORE_391 cover the solution type as a whole.
            Case CodiciErrore35.ERRORE_248_Tipo_di_soluzione_di_primo_livello_non_presente : Righe = My.Resources.Tipo_di_soluzione_di_primo_livello_non_presente
            Case CodiciErrore35.ERRORE_249_Tipo_di_soluzione_di_secondo_livello_non_presente : Righe = My.Resources.Tipo_di_soluzione_di_secondo_livello_non_presente
            Case CodiciErrore35.ERRORE_250_Tipo_di_soluzione_di_terzo_livello_non_presente : Righe = My.Resources.Tipo_di_soluzione_di_terzo_livello_non_presente
            Case CodiciErrore35.ERRORE_251_Il_tipo_di_soluzione_di_primo_livello_non_è_autorizzato_per_il_tipo_di_problema : Righe = My.Resources.Il_tipo_di_soluzione_di_primo_livello_non_è_autorizzato_per_il_tipo_di_problema
            Case CodiciErrore35.ERRORE_252_Il_tipo_di_soluzione_di_secondo_livello_non_è_autorizzato_per_il_tipo_di_problema : Righe = My.Resources.Il_tipo_di_soluzione_di_secondo_livello_non_è_autorizzato_per_il_tipo_di_problema
            Case CodiciErrore35.ERRORE_253_Il_tipo_di_soluzione_di_terzo_livello_non_è_autorizzato_per_il_tipo_di_problema : Righe = My.Resources.Il_tipo_di_soluzione_di_terzo_livello_non_è_autorizzato_per_il_tipo_di_problema
            Case CodiciErrore35.ERRORE_254_L_operazione_GoTo_non_esiste : Righe = My.Resources.L_operazione_GoTo_non_esiste
            Case CodiciErrore35.ERRORE_255_Il_valore_ObjectHeader_non_è_presente_nei_parametri_della_funzione : Righe = My.Resources.Il_valore_ObjectHeader_non_è_presente_nei_parametri_della_funzione
            Case CodiciErrore35.ERRORE_256_L_operazione_non_può_utilizzare_l_oggetto_predefinito_perché_il_piano_operativo_non_possiede_un_gruppo_di_oggetti_predefiniti : Righe = My.Resources.L_operazione_non_può_utilizzare_l_oggetto_predefinito_perché_il_piano_operativo_non_possiede_un_gruppo_di_oggetti_predefiniti
            Case CodiciErrore35.ERRORE_257_La_descrizione_non_può_essere_vuota : Righe = My.Resources.La_descrizione_non_può_essere_vuota
            ' Codes 258 to 260 describe the ticket as suspended, already being worked on, or not
            ' being worked on. ERRORE_319 reports a ticket being worked on through a separate
            ' resource.
            Case CodiciErrore35.ERRORE_258_Il_ticket_è_sospeso : Righe = My.Resources.La_chiamata_è_sospesa
            Case CodiciErrore35.ERRORE_259_Il_ticket_è_già_in_lavorazione : Righe = My.Resources.La_chiamata_è_già_in_lavorazione
            Case CodiciErrore35.ERRORE_260_Il_ticket_non_è_in_lavorazione : Righe = My.Resources.La_chiamata_non_è_in_lavorazione
            Case CodiciErrore35.ERRORE_261_Il_tipo_di_problema_non_ha_una_modalità_contrattuale_utilizzabile : Righe = My.Resources.Il_tipo_di_problema_non_ha_una_modalità_contrattuale_utilizzabile
            Case CodiciErrore35.ERRORE_262_Il_contratto_non_è_autorizzato_per_il_tipo_di_problema_specificato_ed_è_differente_dal_contratto_predefinito_per_l_oggetto : Righe = My.Resources.Il_contratto_non_è_autorizzato_per_il_tipo_di_problema_specificato_ed_è_differente_dal_contratto_predefinito_per_l_oggetto
            Case CodiciErrore35.ERRORE_263_Il_tipo_di_gruppo_di_supporto_di_primo_livello_non_è_autorizzato_alla_chiusura_dei_ticket_per_il_tipo_di_problema_specificato : Righe = My.Resources.Il_tipo_di_gruppo_di_supporto_di_primo_livello_non_è_autorizzato_alla_chiusura_della_chiamata_per_il_tipo_di_problema_specificato
            Case CodiciErrore35.ERRORE_264_Il_tipo_di_gruppo_di_supporto_di_secondo_livello_non_è_autorizzato_alla_chiusura_dei_ticket_per_il_tipo_di_problema_specificato : Righe = My.Resources.Il_tipo_di_gruppo_di_supporto_di_secondo_livello_non_è_autorizzato_alla_chiusura_della_chiamata_per_il_tipo_di_problema_specificato
            Case CodiciErrore35.ERRORE_265_Il_gruppo_di_supporto_non_è_autorizzato_alla_chiusura_per_il_tipo_di_problema : Righe = My.Resources.Il_gruppo_di_supporto_non_è_autorizzato_alla_chiusura_della_chiamata_per_il_tipo_di_problema_specificato
            ' Codes 266 to 268 reject a wrong reference year, plan number or step number for an
            ' operational plan.
            Case CodiciErrore35.ERRORE_266_L_anno_di_riferimento_del_piano_operativo_è_errato : Righe = My.Resources.L_anno_di_riferimento_del_piano_operativo_è_errato
            Case CodiciErrore35.ERRORE_267_Il_numero_di_piano_operativo_è_errato : Righe = My.Resources.Il_numero_di_piano_operativo_è_errato
            Case CodiciErrore35.ERRORE_268_Il_numero_di_passo_del_piano_operativo_è_errato : Righe = My.Resources.Il_numero_di_passo_del_piano_operativo_è_errato
            Case CodiciErrore35.ERRORE_269_Il_tipo_di_modifica_richiesto_non_è_possibile_perché_il_ticket_fa_parte_di_un_piano_operativo : Righe = My.Resources.Il_tipo_di_modifica_richiesto_non_è_disponibile_perché_la_chiamata_fa_parte_di_un_piano_operativo
            ' ERRORE_270 and ERRORE_271 report that inserting a document or a share raised an
            ' error. The text does not carry the underlying cause.
            Case CodiciErrore35.ERRORE_270_L_inserimento_di_un_documento_ha_generato_un_errore : Righe = My.Resources.L_inserimento_di_un_documento_ha_generato_un_errore
            Case CodiciErrore35.ERRORE_271_L_inserimento_di_una_condivisione_ha_generato_un_errore : Righe = My.Resources.L_inserimento_di_una_condivisione_ha_generato_un_errore
            Case CodiciErrore35.ERRORE_272_La_postazione_del_contatto_del_ticket_non_esiste : Righe = My.Resources.La_postazione_del_contatto_della_chiamata_non_esiste
            Case CodiciErrore35.ERRORE_273_Il_giorno_della_settimana_non_è_compreso_nell_intervallo_consentito : Righe = My.Resources.Il_giorno_della_settimana_non_è_compreso_nell_intervallo_consentito
            ' ERRORE_274, ERRORE_386 and ERRORE_301 all concern assignment: already assigned,
            ' already assigned to the current operator, and not assigned.
            Case CodiciErrore35.ERRORE_274_Il_ticket_è_già_assegnato : Righe = My.Resources.La_chiamata_è_già_assegnata
            Case CodiciErrore35.ERRORE_275_L_operatore_assegnato_è_diverso_dall_operatore_corrente : Righe = My.Resources.L_operatore_assegnato_è_diverso_dall_operatore_corrente
            Case CodiciErrore35.ERRORE_276_L_operatore_che_assegna_il_ticket_non_è_membro_del_gruppo_di_supporto_assegnato_al_ticket : Righe = My.Resources.L_operatore_che_assegna_il_ticket_non_è_membro_del_gruppo_di_supporto_assegnato_alla_chiamata
            Case CodiciErrore35.ERRORE_277_L_operatore_assegnato_non_è_membro_del_gruppo_di_supporto_assegnato_al_ticket : Righe = My.Resources.L_operatore_selezionato_non_è_membro_del_gruppo_di_supporto_assegnato_alla_chiamata
            Case CodiciErrore35.ERRORE_278_La_postazione_è_già_presente_nel_gruppo : Righe = My.Resources.La_postazione_è_già_presente_nel_gruppo
            Case CodiciErrore35.ERRORE_279_La_postazione_non_ha_un_utente_Windows_valido : Righe = My.Resources.La_postazione_non_ha_un_utente_Windows_valido
            Case CodiciErrore35.ERRORE_280_L_operatore_è_già_membro_del_gruppo_di_supporto : Righe = My.Resources.L_operatore_è_già_membro_del_gruppo_di_supporto
            Case CodiciErrore35.ERRORE_281_L_operatore_non_è_stato_specificato : Righe = My.Resources.L_operatore_non_è_stato_specificato
            Case CodiciErrore35.ERRORE_282_L_utente_Windows_associato_all_operatore_non_è_stato_specificato : Righe = My.Resources.L_utente_Windows_associato_all_operatore_non_è_stato_specificato
            Case CodiciErrore35.ERRORE_283_Impossibile_modificare_l_oggetto : Righe = My.Resources.Impossibile_modificare_l_oggetto
            Case CodiciErrore35.ERRORE_284_Tipo_di_modulo_di_stampa_non_riconosciuto : Righe = My.Resources.Tipo_di_modulo_di_stampa_non_riconosciuto
            Case CodiciErrore35.ERRORE_285_Il_modulo_di_stampa_specificato_non_esiste : Righe = My.Resources.Il_modulo_di_stampa_specificato_non_esiste
            Case CodiciErrore35.ERRORE_286_La_pagina_specificata_non_esiste : Righe = My.Resources.La_pagina_specificata_non_esiste
            Case CodiciErrore35.ERRORE_287_Il_contatto_del_ticket_non_è_stato_specificato : Righe = My.Resources.Il_contatto_del_ticket_non_è_stato_specificato
            ' Codes 288 to 290 report that an event type, object type or sending type lies outside
            ' its allowed range. The text does not state the range.
            Case CodiciErrore35.ERRORE_288_Il_tipo_di_evento_non_è_compreso_nell_intervallo_consentito : Righe = My.Resources.Il_tipo_di_evento_non_è_compreso_nell_intervallo_consentito
            Case CodiciErrore35.ERRORE_289_Il_tipo_di_oggetto_non_è_compreso_nell_intervallo_consentito : Righe = My.Resources.Il_tipo_di_oggetto_non_è_compreso_nell_intervallo_consentito
            Case CodiciErrore35.ERRORE_290_Il_tipo_di_invio_non_è_compreso_nell_intervallo_consentito : Righe = My.Resources.Il_tipo_di_invio_non_è_compreso_nell_intervallo_consentito
            Case CodiciErrore35.ERRORE_291_Il_tipo_di_modello_di_messaggio_specificato_non_è_disponibile_per_questa_versione_di_LanleRix : Righe = My.Resources.Il_tipo_di_modello_di_messaggio_specificato_non_è_disponibile_per_questa_versione_di_LanleRix
            ' ERRORE_292 refers to a field named A that may not be empty for the chosen template
            ' type.
            Case CodiciErrore35.ERRORE_292_Il_campo_A_non_può_essere_vuoto_per_questo_tipo_di_modello : Righe = My.Resources.Il_campo_A_non_può_essere_vuoto_per_questo_tipo_di_modello
            Case CodiciErrore35.ERRORE_293_La_chiave_dell_oggetto_è_vuota : Righe = My.Resources.La_chiave_dell_oggetto_è_vuota
            Case CodiciErrore35.ERRORE_294_Unicità_dell_oggetto_non_verificabile : Righe = My.Resources.L_unicità_dell_oggetto_non_è_verificabile
            Case CodiciErrore35.ERRORE_295_L_organizzazione_dell_oggetto_è_di_sola_lettura : Righe = My.Resources.L_organizzazione_che_contiene_l_oggetto_è_di_sola_lettura
            Case CodiciErrore35.ERRORE_296_L_organizzazione_della_postazione_è_di_sola_lettura : Righe = My.Resources.L_organizzazione_che_contiene_la_postazione_è_di_sola_lettura
            Case CodiciErrore35.ERRORE_297_L_oggetto_non_può_essere_creato_nel_contesto_perché_l_organizzazione_limite_non_è_stata_specificata : Righe = My.Resources.L_oggetto_non_può_essere_creato_nel_contesto_perché_l_organizzazione_limite_non_è_stata_specificata
            Case CodiciErrore35.ERRORE_298_La_postazione_non_può_essere_creata_nel_contesto_perché_l_organizzazione_limite_non_è_stata_specificata : Righe = My.Resources.La_postazione_non_può_essere_creata_nel_contesto_perché_l_organizzazione_limite_non_è_stata_specificata
            Case CodiciErrore35.ERRORE_299_Il_connettore_non_è_autorizzato_alla_creazione_di_nuovi_oggetti_o_postazioni : Righe = My.Resources.Il_connettore_non_è_autorizzato_alla_creazione_di_nuovi_oggetti_o_postazioni
            Case CodiciErrore35.ERRORE_300_Il_database_non_è_in_fase_di_aggiornamento : Righe = My.Resources.Il_database_non_è_in_fase_di_aggiornamento
            Case CodiciErrore35.ERRORE_301_Il_ticket_non_è_assegnato : Righe = My.Resources.La_chiamata_non_è_assegnata
            Case CodiciErrore35.ERRORE_302_Il_server_delegato_per_fornire_il_numero_univoco_di_lavorazione_del_ticket_non_è_il_server_corrente : Righe = My.Resources.Il_server_delegato_per_fornire_il_numero_univoco_di_lavorazione_del_ticket_non_è_il_server_corrente
            ' The contract refusals 303, 312, 314 and 321 have organisation-level counterparts in
            ' 304, 313, 315 and 322. Each pair uses two resources, so the user sees whether the
            ' contract or the organisation set the rule.
            Case CodiciErrore35.ERRORE_303_Il_contratto_non_consente_la_lavorazione_dei_ticket : Righe = My.Resources.Il_contratto_non_consente_la_lavorazione_delle_chiamate
            Case CodiciErrore35.ERRORE_304_L_organizzazione_non_consente_la_lavorazione_dei_ticket_senza_contratto : Righe = My.Resources.L_organizzazione_non_consente_la_lavorazione_delle_chiamate_senza_contratto
            Case CodiciErrore35.ERRORE_305_La_dimensione_dell_allegato_supera_il_massimo_consentito : Righe = My.Resources.La_dimensione_dell_allegato_supera_il_massimo_consentito_dall_amministratore
            Case CodiciErrore35.ERRORE_306_Il_tipo_di_problema_non_ha_una_modalità_di_utilizzo_del_fornitore_accettabile : Righe = My.Resources.Il_tipo_di_problema_non_ha_una_modalità_di_utilizzo_del_fornitore_accettabile
            Case CodiciErrore35.ERRORE_307_Il_fornitore_non_è_autorizzato_per_il_tipo_di_problema : Righe = My.Resources.Il_fornitore_non_è_autorizzato_per_il_tipo_di_problema
            Case CodiciErrore35.ERRORE_308_Il_fornitore_non_è_autorizzato_per_il_tipo_di_problema_specificato_ed_è_differente_dal_fornitore_predefinito_per_l_oggetto : Righe = My.Resources.Il_fornitore_non_è_autorizzato_per_il_tipo_di_problema_specificato_ed_è_differente_dal_fornitore_predefinito_per_l_oggetto
            Case CodiciErrore35.ERRORE_309_Il_tipo_di_problema_non_ammette_l_utilizzo_con_un_fornitore : Righe = My.Resources.Il_tipo_di_problema_non_ammette_l_utilizzo_con_un_fornitore
            Case CodiciErrore35.ERRORE_310_La_condivisione_del_ticket_è_già_presente : Righe = My.Resources.La_condivisione_del_ticket_è_già_presente
            Case CodiciErrore35.ERRORE_311_La_condivisione_del_ticket_non_è_presente : Righe = My.Resources.La_condivisione_del_ticket_non_è_presente
            Case CodiciErrore35.ERRORE_312_Il_contratto_non_consente_la_sospensione_dei_ticket : Righe = My.Resources.Il_contratto_non_consente_la_sospensione_delle_chiamate
            Case CodiciErrore35.ERRORE_313_L_organizzazione_non_consente_la_sospensione_dei_ticket_senza_contratto : Righe = My.Resources.L_organizzazione_non_consente_la_sospensione_delle_chiamate_senza_contratto
            Case CodiciErrore35.ERRORE_314_Il_contratto_non_consente_l_inserimento_manuale_di_minuti_lavorati : Righe = My.Resources.Il_contratto_non_consente_l_inserimento_manuale_di_minuti_lavorati
            Case CodiciErrore35.ERRORE_315_L_organizzazione_non_consente_l_inserimento_manuale_di_minuti_lavorati : Righe = My.Resources.L_organizzazione_non_consente_l_inserimento_manuale_di_minuti_lavorati
            ' Codes 316 to 318 and 320 check the work period itself: start and end in order, not
            ' before the ticket was opened, not ending in the future, and later than the last
            ' period already entered.
            Case CodiciErrore35.ERRORE_316_I_tempi_di_inizio_e_fine_della_lavorazione_non_sono_consecutivi : Righe = My.Resources.I_tempi_di_inizio_e_fine_della_lavorazione_non_sono_consecutivi
            Case CodiciErrore35.ERRORE_317_Il_periodo_di_lavorazione_del_ticket_non_può_essere_precedente_alla_sua_data_di_apertura : Righe = My.Resources.Il_periodo_di_lavorazione_del_ticket_non_può_essere_precedente_alla_sua_data_di_apertura
            Case CodiciErrore35.ERRORE_318_Il_periodo_di_lavorazione_del_ticket_non_può_terminare_nel_futuro : Righe = My.Resources.Il_periodo_di_lavorazione_del_ticket_non_può_terminare_nel_futuro
            Case CodiciErrore35.ERRORE_319_Il_ticket_è_in_lavorazione : Righe = My.Resources.Il_ticket_è_in_lavorazione
            Case CodiciErrore35.ERRORE_320_Il_periodo_di_lavorazione_deve_essere_successivo_all_ultimo_periodo_di_lavorazione_inserito_per_il_ticket : Righe = My.Resources.Il_periodo_di_lavorazione_deve_essere_successivo_all_ultimo_periodo_di_lavorazione_inserito
            Case CodiciErrore35.ERRORE_321_Il_contratto_non_consente_la_lavorazione_multipla_dei_ticket : Righe = My.Resources.Il_contratto_non_consente_la_lavorazione_multipla_dei_ticket
            Case CodiciErrore35.ERRORE_322_L_organizzazione_non_consente_la_lavorazione_multipla_dei_ticket : Righe = My.Resources.L_organizzazione_non_consente_la_lavorazione_multipla_dei_ticket
            ' ERRORE_323 combines an overlap with another ticket and the lack of permission for
            ' multiple work, so one text serves both the contract rule and the organisation rule.
            Case CodiciErrore35.ERRORE_323_Almeno_un_altro_ticket_ha_un_periodo_di_lavorazione_sovrapposto_e_l_organizzazione_o_il_contratto_non_consentono_lavorazioni_multiple : Righe = My.Resources.Almeno_un_altro_ticket_ha_un_periodo_di_lavorazione_sovrapposto_e_l_organizzazione_o_il_contratto_non_consentono_lavorazioni_multiple
            ' ERRORE_324 and ERRORE_325 cap the length of a work period, one by contract and one
            ' by organisation.
            Case CodiciErrore35.ERRORE_324_Il_periodo_di_lavorazione_eccede_la_durata_massima_consentita_dal_contratto : Righe = My.Resources.Il_periodo_di_lavorazione_eccede_la_durata_massima_consentita_dal_contratto
            Case CodiciErrore35.ERRORE_325_Il_periodo_di_lavorazione_eccede_la_durata_massima_consentita_dall_organizzazione : Righe = My.Resources.Il_periodo_di_lavorazione_eccede_la_durata_massima_consentita_dall_organizzazione
            ' Codes 326 to 333 and 336 to 338 cover dependency links between a main and a
            ' dependent ticket. Both tickets and their contracts must exist, and both must allow
            ' dependency in settings and in state. The link must be new and must not close a loop,
            ' and the two tickets must differ.
            Case CodiciErrore35.ERRORE_326_Il_ticket_principale_non_esiste : Righe = My.Resources.Il_ticket_principale_non_esiste
            Case CodiciErrore35.ERRORE_327_Il_contratto_del_ticket_principale_non_esiste : Righe = My.Resources.Il_contratto_del_ticket_principale_non_esiste
            Case CodiciErrore35.ERRORE_328_Il_ticket_dipendente_non_esiste : Righe = My.Resources.Il_ticket_dipendente_non_esiste
            Case CodiciErrore35.ERRORE_329_Il_contratto_del_ticket_dipendente_non_esiste : Righe = My.Resources.Il_contratto_del_ticket_dipendente_non_esiste
            Case CodiciErrore35.ERRORE_330_Il_ticket_principale_non_consente_la_dipendenza_fra_ticket : Righe = My.Resources.Il_ticket_principale_non_consente_la_dipendenza_fra_ticket
            Case CodiciErrore35.ERRORE_331_Il_ticket_dipendente_non_consente_la_dipendenza_fra_ticket : Righe = My.Resources.Il_ticket_dipendente_non_consente_la_dipendenza_fra_ticket
            Case CodiciErrore35.ERRORE_332_Il_ticket_principale_ha_uno_stato_che_non_consente_la_dipendenza_fra_ticket : Righe = My.Resources.Il_ticket_principale_ha_uno_stato_che_non_consente_la_dipendenza_fra_ticket
            Case CodiciErrore35.ERRORE_333_Il_ticket_dipendente_ha_uno_stato_che_non_consente_la_dipendenza_fra_ticket : Righe = My.Resources.Il_ticket_dipendente_ha_uno_stato_che_non_consente_la_dipendenza_fra_ticket
            Case CodiciErrore35.ERRORE_334_Impossibile_modificare_il_tipo_di_problema_ad_un_ticket_sospeso : Righe = My.Resources.Impossibile_modificare_il_tipo_di_problema_per_un_ticket_sospeso
            Case CodiciErrore35.ERRORE_335_Il_tipo_di_sospensione_non_è_autorizzato_per_il_tipo_di_problema : Righe = My.Resources.Il_tipo_di_sospensione_selezionato_non_è_autorizzato_per_il_tipo_di_problema
            Case CodiciErrore35.ERRORE_336_La_relazione_di_dipendenza_è_già_presente : Righe = My.Resources.La_relazione_di_dipendenza_è_già_presente
            Case CodiciErrore35.ERRORE_337_La_dipendenza_richiesta_non_può_essere_creata_perché_creerebbe_un_circolo_chiuso_di_dipendenze : Righe = My.Resources.La_dipendenza_richiesta_non_può_essere_stabilita_perché_creerebbe_un_circolo_chiuso_di_dipendenze_fra_ticket
            Case CodiciErrore35.ERRORE_338_Il_ticket_principale_coincide_con_il_ticket_dipendente : Righe = My.Resources.Il_ticket_principale_coincide_con_il_ticket_dipendente
            Case CodiciErrore35.ERRORE_339_Il_fornitore_del_servizio_di_supporto_non_esiste : Righe = My.Resources.Il_fornitore_del_servizio_di_supporto_non_esiste
            Case CodiciErrore35.ERRORE_340_Il_fornitore_di_acquisto_dell_oggetto_non_esiste : Righe = My.Resources.Il_fornitore_di_acquisto_dell_oggetto_non_esiste
            ' Codes 341 to 348 concern evaluation and reopening. The ticket must be closed and not
            ' already evaluated, the organisation or contract must allow the action, and reopening
            ' needs an authorised user within the allowed time.
            Case CodiciErrore35.ERRORE_341_Il_ticket_non_è_chiuso : Righe = My.Resources.Il_ticket_non_è_chiuso
            Case CodiciErrore35.ERRORE_342_Il_ticket_è_già_stato_valutato : Righe = My.Resources.Il_ticket_è_già_stato_valutato
            Case CodiciErrore35.ERRORE_343_L_organizzazione_non_consente_la_valutazione_dei_ticket_senza_fornitore_e_contratto : Righe = My.Resources.L_organizzazione_non_consente_la_valutazione_dei_ticket_senza_fornitore_e_contratto
            Case CodiciErrore35.ERRORE_344_Il_contratto_di_supporto_non_consente_la_valutazione_dei_ticket : Righe = My.Resources.Il_contratto_di_supporto_non_consente_la_valutazione_dei_ticket
            Case CodiciErrore35.ERRORE_345_L_organizzazione_non_consente_la_riapertura_dei_ticket_senza_fornitore_e_contratto : Righe = My.Resources.L_organizzazione_non_consente_la_riapertura_dei_ticket_senza_fornitore_e_contratto
            Case CodiciErrore35.ERRORE_346_Il_contratto_di_supporto_non_consente_la_riapertura_dei_ticket : Righe = My.Resources.Il_contratto_di_supporto_non_consente_la_riapertura_dei_ticket
            Case CodiciErrore35.ERRORE_347_L_utente_corrente_non_è_autorizzato_a_riaprire_il_ticket : Righe = My.Resources.L_utente_corrente_non_è_autorizzato_a_riaprire_il_ticket
            Case CodiciErrore35.ERRORE_348_Il_tempo_disponibile_per_riaprire_il_ticket_è_terminato : Righe = My.Resources.Il_tempo_disponibile_per_riaprire_il_ticket_è_terminato
            ' Codes 349 to 352 and 392 concern cancellation: permission by organisation or by
            ' contract, a ticket already cancelled or not cancelled, and a cancellation window
            ' that has ended.
            Case CodiciErrore35.ERRORE_349_L_organizzazione_non_consente_l_annullamento_dei_ticket_senza_contratto : Righe = My.Resources.L_organizzazione_non_consente_l_annullamento_dei_ticket_senza_contratto
            Case CodiciErrore35.ERRORE_350_Il_contratto_non_consente_l_annullamento_dei_ticket : Righe = My.Resources.Il_contratto_non_consente_l_annullamento_dei_ticket
            Case CodiciErrore35.ERRORE_351_Il_ticket_è_già_annullato : Righe = My.Resources.Il_ticket_è_già_annullato
            Case CodiciErrore35.ERRORE_352_Il_ticket_non_è_annullato : Righe = My.Resources.Il_ticket_non_è_annullato
            Case CodiciErrore35.ERRORE_353_Il_ticket_è_già_stato_approvato : Righe = My.Resources.Il_ticket_è_già_stato_approvato
            ' Codes 354 to 357 concern ticket types: a missing type, a problem type not allowed
            ' for it, a type still in use, and a code already taken by another type.
            Case CodiciErrore35.ERRORE_354_Tipo_di_ticket_non_presente : Righe = My.Resources.Il_tipo_di_ticket_non_è_presente
            Case CodiciErrore35.ERRORE_355_Tipo_di_problema_non_autorizzato_per_il_tipo_di_ticket : Righe = My.Resources.Il_tipo_di_problema_non_è_autorizzato_per_il_tipo_di_ticket
            Case CodiciErrore35.ERRORE_356_Il_tipo_di_ticket_è_ancora_in_uso : Righe = My.Resources.Il_tipo_di_ticket_è_ancora_in_uso
            Case CodiciErrore35.ERRORE_357_Il_codice_è_già_utilizzato_per_un_altro_tipo_di_ticket : Righe = My.Resources.Il_codice_è_già_utilizzato_per_un_altro_tipo_di_ticket
            Case CodiciErrore35.ERRORE_358_Il_ticket_dipendente_non_ha_una_dipendenza_diretta_con_il_ticket_principale : Righe = My.Resources.Il_ticket_dipendente_non_ha_una_dipendenza_diretta_con_il_ticket_principale
            Case CodiciErrore35.ERRORE_359_Il_ticket_dipendente_non_è_assegnato_all_operatore_corrente : Righe = My.Resources.Il_ticket_dipendente_non_è_assegnato_all_operatore_corrente
            Case CodiciErrore35.ERRORE_360_Il_ticket_ha_almeno_un_ticket_dipendente_in_modo_diretto : Righe = My.Resources.Il_ticket_ha_almeno_un_ticket_dipendente_in_modo_diretto
            Case CodiciErrore35.ERRORE_361_Il_ticket_ha_almeno_un_ticket_principale_da_cui_dipende_direttamente : Righe = My.Resources.Il_ticket_ha_almeno_un_ticket_principale_da_cui_dipende_direttamente
            Case CodiciErrore35.ERRORE_362_Il_ticket_è_annullato : Righe = My.Resources.Il_ticket_è_annullato
            Case CodiciErrore35.ERRORE_363_Lo_stato_corrente_del_ticket_non_consente_l_operazione_richiesta : Righe = My.Resources.Lo_stato_corrente_del_ticket_non_consente_l_operazione_richiesta
            Case CodiciErrore35.ERRORE_364_Il_tempo_disponibile_per_valutare_il_ticket_è_terminato : Righe = My.Resources.Il_tempo_disponibile_per_valutare_il_ticket_è_terminato
            Case CodiciErrore35.ERRORE_365_Il_server_delegato_per_fornire_il_numero_univoco_di_modifica_del_ticket_non_è_il_server_corrente : Righe = My.Resources.Il_server_delegato_per_fornire_il_numero_univoco_di_modifica_del_ticket_non_è_il_server_corrente
            Case CodiciErrore35.ERRORE_366_Il_ticket_non_è_mai_stato_assegnato : Righe = My.Resources.Il_ticket_non_è_mai_stato_assegnato
            Case CodiciErrore35.ERRORE_367_Il_ticket_non_è_mai_stato_lavorato : Righe = My.Resources.Il_ticket_non_è_mai_stato_lavorato
            ' Codes 368 to 381 come in pairs, one for a default item that does not exist and one
            ' for a default item not authorised for the problem type. The pairs cover the
            ' supplier, the contract, the priority, the coverage, both support-group type levels
            ' and the support group.
            Case CodiciErrore35.ERRORE_368_Il_fornitore_di_supporto_selezionato_come_predefinito_per_l_apertura_di_un_ticket_non_esiste : Righe = My.Resources.Il_fornitore_di_supporto_selezionato_come_predefinito_per_l_apertura_di_un_ticket_non_esiste
            Case CodiciErrore35.ERRORE_369_Il_fornitore_di_supporto_selezionato_come_predefinito_per_l_apertura_di_un_ticket_non_è_autorizzato_per_il_tipo_di_problema : Righe = My.Resources.Il_fornitore_di_supporto_selezionato_come_predefinito_per_l_apertura_di_un_ticket_non_è_autorizzato_per_il_tipo_di_problema
            Case CodiciErrore35.ERRORE_370_Il_contratto_selezionato_come_predefinito_per_l_apertura_di_un_ticket_non_esiste : Righe = My.Resources.Il_contratto_selezionato_come_predefinito_per_l_apertura_di_un_ticket_non_esiste
            Case CodiciErrore35.ERRORE_371_Il_contratto_selezionato_come_predefinito_per_l_apertura_di_un_ticket_non_è_autorizzato_per_il_tipo_di_problema : Righe = My.Resources.Il_contratto_selezionato_come_predefinito_per_l_apertura_di_un_ticket_non_è_autorizzato_per_il_tipo_di_problema
            Case CodiciErrore35.ERRORE_372_Il_tipo_di_priorità_selezionato_come_predefinito_per_l_apertura_di_un_ticket_non_esiste : Righe = My.Resources.Il_tipo_di_priorità_selezionato_come_predefinito_per_l_apertura_di_un_ticket_non_esiste
            Case CodiciErrore35.ERRORE_373_Il_tipo_di_priorità_selezionato_come_predefinito_per_l_apertura_di_un_ticket_non_è_autorizzato_per_il_tipo_di_problema : Righe = My.Resources.Il_tipo_di_priorità_selezionato_come_predefinito_per_l_apertura_di_un_ticket_non_è_autorizzato_per_il_tipo_di_problema
            Case CodiciErrore35.ERRORE_374_Il_tipo_di_copertura_selezionato_come_predefinito_per_l_apertura_di_un_ticket_non_esiste : Righe = My.Resources.Il_tipo_di_copertura_selezionato_come_predefinito_per_l_apertura_di_un_ticket_non_esiste
            Case CodiciErrore35.ERRORE_375_Il_tipo_di_copertura_selezionato_come_predefinito_per_l_apertura_di_un_ticket_non_è_autorizzato_per_il_tipo_di_problema : Righe = My.Resources.Il_tipo_di_copertura_selezionato_come_predefinito_per_l_apertura_di_un_ticket_non_è_autorizzato_per_il_tipo_di_problema
            Case CodiciErrore35.ERRORE_376_Il_tipo_di_gruppo_di_supporto_di_primo_livello_selezionato_come_predefinito_per_l_apertura_di_un_ticket_non_esiste : Righe = My.Resources.Il_tipo_di_gruppo_di_supporto_di_primo_livello_selezionato_come_predefinito_per_l_apertura_di_un_ticket_non_esiste
            Case CodiciErrore35.ERRORE_377_Il_tipo_di_gruppo_di_supporto_di_primo_livello_selezionato_come_predefinito_per_l_apertura_di_un_ticket_non_è_autorizzato_per_il_tipo_di_problema : Righe = My.Resources.Il_tipo_di_gruppo_di_supporto_di_primo_livello_selezionato_come_predefinito_per_l_apertura_di_un_ticket_non_è_autorizzato_per_il_tipo_di_problema
            Case CodiciErrore35.ERRORE_378_Il_tipo_di_gruppo_di_supporto_di_secondo_livello_selezionato_come_predefinito_per_l_apertura_di_un_ticket_non_esiste : Righe = My.Resources.Il_tipo_di_gruppo_di_supporto_di_secondo_livello_selezionato_come_predefinito_per_l_apertura_di_un_ticket_non_esiste
            Case CodiciErrore35.ERRORE_379_Il_tipo_di_gruppo_di_supporto_di_secondo_livello_selezionato_come_predefinito_per_l_apertura_di_un_ticket_non_è_autorizzato_per_il_tipo_di_problema : Righe = My.Resources.Il_tipo_di_gruppo_di_supporto_di_secondo_livello_selezionato_come_predefinito_per_l_apertura_di_un_ticket_non_è_autorizzato_per_il_tipo_di_problema
            Case CodiciErrore35.ERRORE_380_Il_gruppo_di_supporto_selezionato_come_predefinito_per_l_apertura_di_un_ticket_non_esiste : Righe = My.Resources.Il_gruppo_di_supporto_selezionato_come_predefinito_per_l_apertura_di_un_ticket_non_esiste
            Case CodiciErrore35.ERRORE_381_Il_gruppo_di_supporto_selezionato_come_predefinito_per_l_apertura_di_un_ticket_non_è_autorizzato_per_il_tipo_di_problema : Righe = My.Resources.Il_gruppo_di_supporto_selezionato_come_predefinito_per_l_apertura_di_un_ticket_non_è_autorizzato_per_il_tipo_di_problema
            Case CodiciErrore35.ERRORE_382_Il_tipo_di_problema_non_richiede_approvazione : Righe = My.Resources.Il_tipo_di_problema_non_richiede_l_approvazione_dei_ticket
            Case CodiciErrore35.ERRORE_383_L_utente_non_è_autorizzato_ad_approvare_il_ticket : Righe = My.Resources.L_utente_corrente_non_è_autorizzato_ad_approvare_il_ticket
            Case CodiciErrore35.ERRORE_384_L_utente_non_è_autorizzato_a_chiudere_il_ticket : Righe = My.Resources.L_utente_corrente_non_è_autorizzato_a_chiudere_il_ticket
            ' ERRORE_385 refuses the command because at least one problem type still has this
            ' object configured as a default for opening tickets.
            Case CodiciErrore35.ERRORE_385_Esiste_almeno_un_tipo_di_problema_che_ha_questo_oggetto_configurato_come_predefinito_per_l_apertura_dei_ticket : Righe = My.Resources.Esiste_almeno_un_tipo_di_problema_che_ha_questo_oggetto_configurato_come_predefinito_per_l_apertura_dei_ticket
            Case CodiciErrore35.ERRORE_386_Il_ticket_è_già_assegnato_all_operatore_corrente : Righe = My.Resources.Il_ticket_è_già_assegnato_all_operatore_corrente
            Case CodiciErrore35.ERRORE_387_Per_riaprire_il_ticket_è_necessario_specificare_il_motivo_della_riapertura : Righe = My.Resources.Per_riaprire_il_ticket_è_necessario_specificare_il_motivo_della_riapertura
            Case CodiciErrore35.ERRORE_388_Il_tipo_di_problema_non_è_ammesso_per_il_tipo_di_apertura_del_ticket : Righe = My.Resources.Il_tipo_di_problema_non_è_ammesso_per_il_tipo_di_apertura_del_ticket
            ' ERRORE_389 refuses a change that would leave at least one default for opening
            ' tickets no longer authorised.
            Case CodiciErrore35.ERRORE_389_Almeno_un_elemento_predefinito_per_l_apertura_del_ticket_non_sarebbe_più_autorizzato_dopo_questa_modifica : Righe = My.Resources.Almeno_un_elemento_predefinito_per_l_apertura_del_ticket_non_sarebbe_più_autorizzato_dopo_questa_modifica
            Case CodiciErrore35.ERRORE_390_Il_tipo_di_soluzione_non_è_autorizzato_per_la_disapprovazione_del_ticket : Righe = My.Resources.Il_tipo_di_soluzione_non_è_autorizzato_per_la_disapprovazione_del_ticket
            Case CodiciErrore35.ERRORE_391_Il_tipo_di_soluzione_non_è_autorizzato_per_la_chiusura_del_ticket : Righe = My.Resources.Il_tipo_di_soluzione_non_è_autorizzato_per_la_chiusura_del_ticket
            Case CodiciErrore35.ERRORE_392_Il_tempo_disponibile_per_annullare_il_ticket_è_terminato : Righe = My.Resources.Il_tempo_disponibile_per_annullare_il_ticket_è_terminato
            ' Any code without its own Case lands here, including any member added to
            ' CodiciErrore35 later. Concatenating the enum with & turns it into its underlying
            ' number, not its member name. So the caller gets the generic unspecified-error
            ' resource followed by " (" & NomeComando & " [" & n & "])", where n is the numeric
            ' code. For a command named "CmdA" whose code value is 42, the suffix is " (CmdA
            ' [42])". NomeComando is used only on this path.
            Case Else : Righe = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & Codice & "])"
        End Select

        ' No enum value makes this function raise, because Case Else catches any code without its
        ' own Case.
        Return Righe
    End Function

#End Region

#Region "LeggiDatiComuni 3.5.0"

    ''' <summary>
    ''' Builds one readable line for a hardware item: type, manufacturer, model, then the quoted
    ''' description and the domain\NetBIOS name when present. The return value is always a string.
    ''' It is either that line, the deleted marker with the SID when no row matches, or the
    ''' exception message when the connection or the query fails. Callers cannot tell these apart by
    ''' type.
    ''' </summary>
    Public Function LeggiDatiOggettoHardware_DescrizioneHardwareEstesa350(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Int16, ByVal SIDOrganizzazione As Guid, ByVal SIDHardware As Guid) As String
        ' The default is "", but every path through the function replaces it before it is
        ' returned.
        Dim DescrizioneHardwareEstesa350 As String = ""
        ' DescrizioneHardware, NomeNetBIOS and Dominio start empty, but they are overwritten from
        ' the row before they are used, and they matter only on the found path.
        Dim DescrizioneHardware As String = ""
        Dim NomeNetBIOS As String = ""
        Dim Dominio As String = ""
        ' The type, manufacturer and model strings have no initial value. They are assigned only
        ' after a row is read, and that branch is also the only place they are used.
        Dim DescrizioneTipoHardware As String


        Dim DescrizioneProduttore As String
        Dim DescrizioneModello As String
        ' IdentificativoNetBIOS and DescrizioneUtenteEstesa start empty, so an optional part that
        ' is never built stays empty and is left out of the final line.
        Dim IdentificativoNetBIOS As String = ""
        Dim DescrizioneUtenteEstesa As String = ""

        ' The connection, command and reader are local to one call, so concurrent callers each
        ' work with their own objects.
        Dim SportoDellaComunicazione As SqlConnection
        Dim ObjDB As SqlCommand
        Dim R As SqlDataReader
        ' Errore starts False and gates each later step. After the open or the query fails, the
        ' remaining steps are skipped, and the message from the first failure is what gets
        ' returned.
        Dim Errore As Boolean

        ' The SQL text is built piece by piece, and each appended fragment begins with a space so
        ' that the keywords do not run together.
        Dim SQL As String = ""
        ' p is the column index for the reader and is advanced after each read.
        Dim p As Integer


        ' SP is given the connection timeout and builds the connection string from the server and
        ' database names. Each call opens its own connection for one query.
        Dim SPDT As New SP(ConnectionTimeOut)
        ' The connection object is created here but not yet opened. Open sits inside the Try below
        ' so that a connection failure comes back as text.
        SportoDellaComunicazione = New SqlConnection(SPDT.StringaConnessione(NomeServer, NomeDatabase))

        ' A failed Open does not raise to the caller. The exception message becomes the return
        ' value and Errore stops the query from running.
        Try
            SportoDellaComunicazione.Open()
        Catch myex As Exception
            Errore = True
            DescrizioneHardwareEstesa350 = myex.Message
        End Try

        If Not Errore Then

            ' All three joins are inner joins keyed on the organisation plus the type, then the
            ' manufacturer, then the model. If any of those lookup rows is missing, no row comes
            ' back at all. The Else branch below then reports the hardware as deleted even when
            ' the Hardware row itself still exists.
            SQL = "Select Hardware.DominioWorkgroup, Hardware.NomeNetBIOS, Hardware.DescrizioneHardware,"
            ' The select list puts the three Hardware columns first and the three lookup
            ' descriptions after them. The GetString reads further down depend on that order.
            SQL &= "   TipiHardware.DescrizioneTipoHardware, ProduttoriHardware.DescrizioneProduttore, ModelliHardware.DescrizioneModello"
            SQL &= " from Hardware"
            SQL &= " inner join TipiHardware"
            SQL &= "   on Hardware.SIDOrganizzazione = TipiHardware.SIDOrganizzazione"
            ' TipiHardware is matched on organisation as well as type SID, so a type row with the
            ' same SID in another organisation does not join.
            SQL &= "   and Hardware.SIDTipoHardware = TipiHardware.SIDTipoHardware"
            SQL &= " inner join ProduttoriHardware"
            SQL &= "   on Hardware.SIDOrganizzazione = ProduttoriHardware.SIDOrganizzazione"
            ' ProduttoriHardware is keyed on type as well as manufacturer, so a manufacturer row
            ' joins only when it belongs to the item's own type.
            SQL &= "   and Hardware.SIDTipoHardware = ProduttoriHardware.SIDTipoHardware"
            SQL &= "   and Hardware.SIDProduttoreHardware = ProduttoriHardware.SIDProduttoreHardware"
            SQL &= " inner join ModelliHardware"
            SQL &= "   on Hardware.SIDOrganizzazione = ModelliHardware.SIDOrganizzazione"
            ' ModelliHardware must match organisation, type, manufacturer and model together, so
            ' the model row must sit under the same manufacturer and type as the item.
            SQL &= "   and Hardware.SIDTipoHardware = ModelliHardware.SIDTipoHardware"
            SQL &= "   and Hardware.SIDProduttoreHardware = ModelliHardware.SIDProduttoreHardware"
            SQL &= "   and Hardware.SIDModelloHardware = ModelliHardware.SIDModelloHardware"

            ' Guid.ToString gives the 36-character hyphenated form, for example
            ' "00000000-0000-0000-0000-000000000000" for Guid.Empty. SQL Server converts this
            ' quoted literal to uniqueidentifier for the comparison. The same pattern is used in
            ' every query in this region.
            SQL &= " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            ' Because both organisation and hardware SID are filtered on, a hardware SID that
            ' exists only under another organisation returns no row and reads as deleted.
            SQL &= "   and Hardware.SIDHardware = '" & SIDHardware.ToString & "'"

            ' The ConnectionTimeOut argument reaches only the SP constructor. This command's
            ' CommandTimeout is not set, so it keeps the SqlCommand default of 30 seconds.
            ObjDB = New SqlCommand(SQL, SportoDellaComunicazione)

            ' A failure in ExecuteReader, such as a timeout or a missing table or column, is also
            ' returned as message text instead of being raised. R stays unassigned in that case,
            ' which is why the reader block below is guarded by Errore.
            Try
                ' No CommandBehavior is passed, so closing the reader leaves the connection open.
                ' The Dispose at the end is what closes it.
                R = ObjDB.ExecuteReader
            Catch myex As Exception
                Errore = True
                DescrizioneHardwareEstesa350 = myex.Message
            End Try

            If Not Errore Then

                ' Every read below goes through R, which holds a reader only when ExecuteReader
                ' succeeded.
                With R
                    ' Only the first row is read. The filter on organisation plus SIDHardware is
                    ' expected to match one item, so any extra rows are ignored.
                    If .HasRows Then
                        ' HasRows being True means this first Read returns True, so its result is
                        ' not checked.
                        .Read()

                        ' p walks the select list in order: 0 DominioWorkgroup, 1 NomeNetBIOS, 2
                        ' DescrizioneHardware, 3 DescrizioneTipoHardware, 4 DescrizioneProduttore,
                        ' 5 DescrizioneModello. Reordering or inserting a column in the SQL text
                        ' above shifts every read here. GetString raises on a NULL column, and
                        ' these reads are outside any Try, so that exception reaches the caller.
                        p = 0
                        ' Each value is trimmed as it is read, so the empty checks below treat an
                        ' all-space value the same as an empty one.
                        Dominio = .GetString(p).Trim : p += 1
                        NomeNetBIOS = .GetString(p).Trim : p += 1
                        DescrizioneHardware = .GetString(p).Trim : p += 1
                        DescrizioneTipoHardware = .GetString(p).Trim : p += 1
                        DescrizioneProduttore = .GetString(p).Trim : p += 1
                        DescrizioneModello = .GetString(p).Trim

                        ' The identifier is built only when a NetBIOS name exists. A domain on its
                        ' own is dropped. Examples: "DOM\PC01", or "PC01" when the domain is
                        ' empty.
                        If NomeNetBIOS <> "" Then
                            If Dominio <> "" Then
                                IdentificativoNetBIOS = Dominio & "\" & NomeNetBIOS
                            Else
                                IdentificativoNetBIOS = NomeNetBIOS
                            End If
                        End If

                        ' The description is wrapped in double quotes. In a VB string literal,
                        ' """" is a single quote character, so "Front desk" becomes "Front desk"
                        ' with quotes around it.
                        If DescrizioneHardware <> "" Then
                            DescrizioneUtenteEstesa = """" & DescrizioneHardware & """"
                        End If

                        ' With a description, the identifier is appended after a space: "Front
                        ' desk" (DOM\PC01), with the description in quotes. Without one, it stands
                        ' alone as (DOM\PC01). The Trim check is equivalent to testing for empty,
                        ' because DescrizioneUtenteEstesa is either empty or quoted text.
                        If IdentificativoNetBIOS <> "" Then
                            If DescrizioneUtenteEstesa.Trim <> "" Then
                                DescrizioneUtenteEstesa &= " (" & IdentificativoNetBIOS & ")"
                            Else
                                DescrizioneUtenteEstesa &= "(" & IdentificativoNetBIOS & ")"
                            End If
                        End If

                        ' This line always puts a space before DescrizioneUtenteEstesa. When that
                        ' part is empty, the result ends with one trailing space. With type
                        ' "Printer", manufacturer "MakerA", model "M100", description "Front desk"
                        ' and identifier "DOM\PC01", the result is: Printer MakerA M100 "Front
                        ' desk" (DOM\PC01).
                        DescrizioneHardwareEstesa350 = DescrizioneTipoHardware & " " & DescrizioneProduttore & " " & DescrizioneModello & " " & DescrizioneUtenteEstesa

                    Else

                        ' "Not found" is reported as deleted, and the SID is appended so the item
                        ' can still be identified. The result is the Eliminato resource, then ":
                        ' ", then the SID in the hyphenated form.
                        DescrizioneHardwareEstesa350 = My.Resources.Eliminato & ": " & SIDHardware.ToString

                    End If

                    ' The reader is closed after either branch. When ExecuteReader failed, R is
                    ' unassigned, so this block is skipped.
                    .Close()
                End With

            End If 'Condizione su errore select dati

        End If 'Condizione su errore apertura connessione

        ' Dispose closes the connection and releases it. It runs after a successful read, after a
        ' failed query, and after a failed Open, where the connection never opened.
        SportoDellaComunicazione.Dispose()
        Return DescrizioneHardwareEstesa350
    End Function

    ''' <summary>
    ''' Returns "Type Manufacturer Model", for example "Printer MakerA M100", without the
    ''' description or NetBIOS part. It uses the same inner joins as the extended reader, so a
    ''' missing type, manufacturer or model row makes the item read as deleted. On failure it
    ''' returns the exception message.
    ''' </summary>
    Public Function LeggiDatiOggettoHardware_DescrizioneTipoHardware350(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Int16, ByVal SIDOrganizzazione As Guid, ByVal SIDHardware As Guid) As String
        ' The result starts empty and is replaced on every path: by the open error, the query
        ' error, the composed text or the deleted marker.
        Dim DescrizioneTipoHardware350 As String = ""
        ' These three hold the trimmed lookup descriptions and are assigned only when a row is
        ' found.
        Dim DescrizioneTipoHardware As String
        Dim DescrizioneProduttore As String
        Dim DescrizioneModello As String

        Dim SportoDellaComunicazione As SqlConnection
        Dim ObjDB As SqlCommand
        Dim R As SqlDataReader
        Dim Errore As Boolean

        Dim SQL As String = ""
        Dim p As Integer


        ' A new SP object is created on each call with the given timeout, and nothing from it is
        ' kept once the call ends.
        Dim SPDT As New SP(ConnectionTimeOut)
        SportoDellaComunicazione = New SqlConnection(SPDT.StringaConnessione(NomeServer, NomeDatabase))

        Try
            ' If Open throws, the exception message replaces the empty result and the query block
            ' is skipped.
            SportoDellaComunicazione.Open()
        Catch myex As Exception
            Errore = True
            DescrizioneTipoHardware350 = myex.Message
        End Try

        If Not Errore Then

            ' The column order here fixes the GetString indexes below: 0 type, 1 manufacturer, 2
            ' model.
            SQL = "Select TipiHardware.DescrizioneTipoHardware, ProduttoriHardware.DescrizioneProduttore, ModelliHardware.DescrizioneModello"
            ' The FROM and join clauses match the extended reader exactly, so both functions agree
            ' on when an item reads as deleted.
            SQL &= " from Hardware"
            SQL &= " inner join TipiHardware"
            SQL &= "   on Hardware.SIDOrganizzazione = TipiHardware.SIDOrganizzazione"
            SQL &= "   and Hardware.SIDTipoHardware = TipiHardware.SIDTipoHardware"
            SQL &= " inner join ProduttoriHardware"
            SQL &= "   on Hardware.SIDOrganizzazione = ProduttoriHardware.SIDOrganizzazione"
            SQL &= "   and Hardware.SIDTipoHardware = ProduttoriHardware.SIDTipoHardware"
            SQL &= "   and Hardware.SIDProduttoreHardware = ProduttoriHardware.SIDProduttoreHardware"
            SQL &= " inner join ModelliHardware"
            SQL &= "   on Hardware.SIDOrganizzazione = ModelliHardware.SIDOrganizzazione"
            SQL &= "   and Hardware.SIDTipoHardware = ModelliHardware.SIDTipoHardware"
            SQL &= "   and Hardware.SIDProduttoreHardware = ModelliHardware.SIDProduttoreHardware"
            SQL &= "   and Hardware.SIDModelloHardware = ModelliHardware.SIDModelloHardware"

            ' The organisation and hardware SIDs go into the text in hyphenated form, as in the
            ' extended reader.
            SQL &= " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            SQL &= "   and Hardware.SIDHardware = '" & SIDHardware.ToString & "'"

            ObjDB = New SqlCommand(SQL, SportoDellaComunicazione)

            Try
                ' A failing query leaves R unassigned and Errore True, so the reader block is
                ' skipped and the exception message is returned.
                R = ObjDB.ExecuteReader
            Catch myex As Exception
                Errore = True
                DescrizioneTipoHardware350 = myex.Message
            End Try

            If Not Errore Then

                With R
                    If .HasRows Then
                        .Read()

                        p = 0
                        ' GetString raises on a NULL value. These reads are outside any Try, so a
                        ' NULL description reaches the caller as an exception rather than as
                        ' returned text.
                        DescrizioneTipoHardware = .GetString(p).Trim : p += 1
                        DescrizioneProduttore = .GetString(p).Trim : p += 1
                        ' The model is the last selected column, so p is not advanced after it.
                        DescrizioneModello = .GetString(p).Trim

                        ' The three parts are joined with single spaces. Each part has already
                        ' been trimmed, so there is no trailing space, unless the model itself is
                        ' empty.
                        DescrizioneTipoHardware350 = DescrizioneTipoHardware & " " & DescrizioneProduttore & " " & DescrizioneModello

                    Else

                        ' As in the extended reader, a missing row, or a missing lookup row under
                        ' the inner joins, is reported as the deleted marker followed by the SID.
                        DescrizioneTipoHardware350 = My.Resources.Eliminato & ": " & SIDHardware.ToString

                    End If

                    ' The reader is closed after either branch, on the same terms as in the
                    ' extended reader.
                    .Close()
                End With

            End If 'Condizione su errore select dati

        End If 'Condizione su errore apertura connessione

        ' The connection is disposed after the reader is closed, or right away when the open or
        ' the query failed.
        SportoDellaComunicazione.Dispose()
        Return DescrizioneTipoHardware350
    End Function

    ''' <summary>
    ''' There is no Return statement. VB returns the value last assigned to the function name. Every
    ''' path assigns it: the connection error text, the query error text, the code read from the
    ''' row, or the deleted marker. Any new branch must assign it too, or the function returns
    ''' Nothing.
    ''' </summary>
    Public Function LeggiDatiTicket_CodiceTipoChiamata350(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Int16, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid) As String
        Dim SportoDellaComunicazione As SqlConnection
        Dim ObjDB As SqlCommand
        Dim R As SqlDataReader
        ' Errore gates the query and the read in the same way as in the hardware readers.
        Dim Errore As Boolean

        Dim SQL As String = ""

        Dim SPDT As New SP(ConnectionTimeOut)
        ' Each call builds and opens its own connection for a single query, as the other readers
        ' do.
        SportoDellaComunicazione = New SqlConnection(SPDT.StringaConnessione(NomeServer, NomeDatabase))

        Try
            SportoDellaComunicazione.Open()
        Catch myex As Exception
            Errore = True
            ' After a failed Open, the message assigned to the function name is the return value,
            ' because the query block that could overwrite it is skipped.
            LeggiDatiTicket_CodiceTipoChiamata350 = myex.Message
        End Try

        If Not Errore Then

            ' The filter is on both the organisation and the ticket type SID. The same SID under a
            ' different organisation does not match.
            SQL = "Select CodiceTipoChiamata"
            ' TipiChiamata is read with no joins, so unlike the hardware readers a row is found
            ' whenever the type itself exists under the organisation.
            SQL &= " from TipiChiamata"
            SQL &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            SQL &= "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"

            ObjDB = New SqlCommand(SQL, SportoDellaComunicazione)

            Try
                R = ObjDB.ExecuteReader
            Catch myex As Exception
                Errore = True
                ' A failed query assigns its message to the function name; the open succeeded, so
                ' nothing was assigned before this.
                LeggiDatiTicket_CodiceTipoChiamata350 = myex.Message
            End Try

            If Not Errore Then

                With R
                    If .HasRows Then
                        ' The result of Read is not checked, because HasRows already guarantees a
                        ' first row.
                        .Read()

                        ' GetString(0) raises if CodiceTipoChiamata is NULL. This read is not
                        ' inside a Try, so that case reaches the caller as an exception.
                        LeggiDatiTicket_CodiceTipoChiamata350 = .GetString(0).Trim
                    Else

                        ' An unknown ticket type is reported as deleted, with the SID appended so
                        ' it can be identified.
                        LeggiDatiTicket_CodiceTipoChiamata350 = My.Resources.Eliminato & ": " & SIDTipoChiamata.ToString

                    End If

                    ' The reader is closed on both the found and not-found paths. This code never
                    ' reaches it when ExecuteReader failed, because R was never assigned then.
                    .Close()
                End With

            End If 'Condizione su errore select dati

        End If 'Condizione su errore apertura connessione

        ' After Dispose the function ends without a Return, so the caller gets whatever the path
        ' that ran last assigned to the function name.
        SportoDellaComunicazione.Dispose()

    End Function

    ''' <summary>
    ''' Same shape as the ticket-type code reader, but it returns DescrizioneTipoChiamata. The value
    ''' comes back through assignment to the function name, because there is no Return. On failure
    ''' it returns the exception message. When no row matches, it returns the deleted marker with
    ''' the SID.
    ''' </summary>
    Public Function LeggiDatiTicket_DescrizioneTipoChiamata350(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Int16, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid) As String
        ' The locals match the code reader, and the result is again carried in the function name.
        Dim SportoDellaComunicazione As SqlConnection
        Dim ObjDB As SqlCommand
        Dim R As SqlDataReader
        Dim Errore As Boolean

        Dim SQL As String = ""

        Dim SPDT As New SP(ConnectionTimeOut)
        SportoDellaComunicazione = New SqlConnection(SPDT.StringaConnessione(NomeServer, NomeDatabase))

        Try
            SportoDellaComunicazione.Open()
        Catch myex As Exception
            Errore = True
            ' A failed Open returns its message as the description, and the query is not built.
            LeggiDatiTicket_DescrizioneTipoChiamata350 = myex.Message
        End Try

        If Not Errore Then

            ' The filter is the same as in the code reader; only the selected column differs.
            SQL = "Select DescrizioneTipoChiamata"
            ' Only TipiChiamata is queried, so a type row present under the organisation always
            ' yields its description.
            SQL &= " from TipiChiamata"
            SQL &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            SQL &= "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"

            ObjDB = New SqlCommand(SQL, SportoDellaComunicazione)

            Try
                ' A failed query leaves R unassigned, and its message is returned instead of a
                ' description.
                R = ObjDB.ExecuteReader
            Catch myex As Exception
                Errore = True
                LeggiDatiTicket_DescrizioneTipoChiamata350 = myex.Message
            End Try

            If Not Errore Then

                With R
                    If .HasRows Then
                        .Read()

                        ' GetString(0) raises on a NULL description; this read is outside any Try,
                        ' so that case reaches the caller as an exception.
                        LeggiDatiTicket_DescrizioneTipoChiamata350 = .GetString(0).Trim
                    Else

                        ' The deleted marker uses the ticket type SID, the same text the code
                        ' reader returns for a missing type.
                        LeggiDatiTicket_DescrizioneTipoChiamata350 = My.Resources.Eliminato & ": " & SIDTipoChiamata.ToString

                    End If

                    ' The reader is closed on both branches before the connection is disposed.
                    .Close()
                End With

            End If 'Condizione su errore select dati

        End If 'Condizione su errore apertura connessione

        ' No Return follows. The function name holds the description, the deleted marker or the
        ' first exception message.
        SportoDellaComunicazione.Dispose()

    End Function

    ''' <summary>
    ''' Builds "description (login)" for one workstation of the organisation. As in the ticket-type
    ''' readers, the value is assigned to the function name with no Return. Open and query failures
    ''' are returned as the exception text, and a missing row gives the deleted marker with the SID.
    ''' </summary>
    Public Function LeggiDatiPostazione_DescrizionePostazioneEstesa350(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Int16, ByVal SIDOrganizzazione As Guid, ByVal SIDPostazione As Guid) As String
        ' DescrizionePostazione and DescrizioneUtente are assigned only when a row is read.
        Dim DescrizionePostazione As String
        Dim DescrizioneUtente As String

        Dim SportoDellaComunicazione As SqlConnection
        Dim ObjDB As SqlCommand
        Dim R As SqlDataReader
        Dim Errore As Boolean

        Dim SQL As String = ""
        ' p indexes the two selected columns: 0 for the description and 1 for the login name.
        Dim p As Integer


        Dim SPDT As New SP(ConnectionTimeOut)
        SportoDellaComunicazione = New SqlConnection(SPDT.StringaConnessione(NomeServer, NomeDatabase))

        Try
            SportoDellaComunicazione.Open()
        Catch myex As Exception
            Errore = True
            ' A failed Open returns its message and skips the query.
            LeggiDatiPostazione_DescrizionePostazioneEstesa350 = myex.Message
        End Try

        If Not Errore Then

            ' suser_sname converts the stored login SID into a "DOMAIN\name" style login name. It
            ' returns NULL when the SID no longer resolves to a login the server knows. A NULL in
            ' that column is why the second GetString sits inside its own Try.
            SQL = "Select DescrizionePostazione, suser_sname(SIDUtenteDominioAssociato)"
            ' Postazioni is read with no joins, so the row is found whenever the workstation
            ' exists under this organisation, even when its login no longer resolves.
            SQL &= " from Postazioni"

            ' The filter on organisation plus SIDPostazione is expected to match one row, and only
            ' the first is read.
            SQL &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            SQL &= "   and SIDPostazione = '" & SIDPostazione.ToString & "'"

            ObjDB = New SqlCommand(SQL, SportoDellaComunicazione)

            Try
                ' A failed query leaves R unassigned and returns the exception message.
                R = ObjDB.ExecuteReader
            Catch myex As Exception
                Errore = True
                LeggiDatiPostazione_DescrizionePostazioneEstesa350 = myex.Message
            End Try

            If Not Errore Then

                With R
                    If .HasRows Then
                        ' HasRows guarantees that this first Read succeeds.
                        .Read()

                        p = 0
                        ' The description read is not inside the Try, so a NULL
                        ' DescrizionePostazione raises to the caller. Only the login column has a
                        ' fallback.
                        DescrizionePostazione = .GetString(p).Trim : p += 1
                        ' GetString raises on a DBNull value. That happens when suser_sname
                        ' returned NULL for an unknown or removed login. The Catch swaps in
                        ' "---\---" so the result keeps the same two-part shape and the
                        ' workstation description is still returned. Unlike the description, the
                        ' login name is not trimmed.
                        Try
                            DescrizioneUtente = .GetString(p)
                        Catch myex As Exception
                            DescrizioneUtente = "---\---"
                        End Try

                        ' The login part is always in parentheses, even when it is the "---\---"
                        ' fallback. The result is, for example, "Reception 1 (---\---)".
                        LeggiDatiPostazione_DescrizionePostazioneEstesa350 = DescrizionePostazione & " (" & DescrizioneUtente & ")"

                    Else

                        ' A missing workstation is reported as the deleted marker plus its SID, in
                        ' the same format the other readers use.
                        LeggiDatiPostazione_DescrizionePostazioneEstesa350 = My.Resources.Eliminato & ": " & SIDPostazione.ToString

                    End If

                    ' The reader is closed on both branches.
                    .Close()
                End With

            End If 'Condizione su errore select dati

        End If 'Condizione su errore apertura connessione

        ' The function ends after Dispose, and its value is the last text assigned to the function
        ' name.
        SportoDellaComunicazione.Dispose()

    End Function

    ''' <summary>
    ''' Returns the trimmed DescrizioneServizioEnterprise for one enterprise service of the given
    ''' organisation. On failure it returns the exception message, and when no row matches it
    ''' returns the deleted marker with the SID. The value is returned through assignment to the
    ''' function name, as in the other readers.
    ''' </summary>
    Public Function LeggiDatiServizioEnterprise_DescrizioneServizioEnterpriseEstesa350(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Int16, ByVal SIDOrganizzazione As Guid, ByVal SIDServizioEnterprise As Guid) As String

        ' The connection, command, reader and Errore flag play the same roles as in the other
        ' readers.
        Dim SportoDellaComunicazione As SqlConnection
        Dim ObjDB As SqlCommand
        Dim R As SqlDataReader
        Dim Errore As Boolean

        Dim SQL As String = ""
        ' p is set to 0 but only one column is read, so it never advances.
        Dim p As Integer


        Dim SPDT As New SP(ConnectionTimeOut)
        ' A new connection is built and opened for this single query.
        SportoDellaComunicazione = New SqlConnection(SPDT.StringaConnessione(NomeServer, NomeDatabase))

        Try
            SportoDellaComunicazione.Open()
        Catch myex As Exception
            Errore = True
            ' A failed Open returns the exception message, and the query is not built.
            LeggiDatiServizioEnterprise_DescrizioneServizioEnterpriseEstesa350 = myex.Message
        End Try

        If Not Errore Then

            SQL = "Select DescrizioneServizioEnterprise"
            ' The query has no ORDER BY and the reader takes only the first row. If this source
            ' yields more than one row for the same organisation and service, which description is
            ' returned is not fixed.
            SQL &= " from SEGruppiDiServiziServiziEnterprise"

            ' The filter pairs organisation and service SID, in the same quoted hyphenated form
            ' the other readers use.
            SQL &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            SQL &= "   and SIDServizioEnterprise = '" & SIDServizioEnterprise.ToString & "'"

            ObjDB = New SqlCommand(SQL, SportoDellaComunicazione)

            Try
                R = ObjDB.ExecuteReader
            Catch myex As Exception
                Errore = True
                ' A failed query returns its exception message in place of a description.
                LeggiDatiServizioEnterprise_DescrizioneServizioEnterpriseEstesa350 = myex.Message
            End Try

            If Not Errore Then

                With R
                    If .HasRows Then
                        ' HasRows guarantees that the first Read succeeds.
                        .Read()

                        p = 0

                        ' Only column 0 is selected, so p stays 0. The description is trimmed
                        ' before it is returned.
                        LeggiDatiServizioEnterprise_DescrizioneServizioEnterpriseEstesa350 = .GetString(p).Trim

                    Else

                        ' A service with no row for this organisation is reported as deleted,
                        ' followed by its SID.
                        LeggiDatiServizioEnterprise_DescrizioneServizioEnterpriseEstesa350 = My.Resources.Eliminato & ": " & SIDServizioEnterprise.ToString

                    End If

                    ' The reader is closed on both branches before the connection is disposed.
                    .Close()
                End With

            End If 'Condizione su errore select dati

        End If 'Condizione su errore apertura connessione

        ' Dispose ends the call, and the returned value is whatever was last assigned to the
        ' function name.
        SportoDellaComunicazione.Dispose()

    End Function

#End Region

End Module
