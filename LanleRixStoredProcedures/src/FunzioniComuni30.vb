''' <summary>
''' Turns result codes and stored identifiers into readable text for the rest of the program.
''' StringaDescrizioneErrore30 is a pure lookup from a CodiciErrore30 value to a localized string in
''' My.Resources, with a generic fallback that embeds the command name and the numeric code. The
''' three LeggiDati functions each open their own SQL Server connection for the given server,
''' database and timeout. Each runs one SELECT filtered by organization and object GUID and formats
''' the first row into a single description string. They share no state, and each returns one String
''' that carries the description, a deleted-object marker or an exception message, so callers cannot
''' tell these outcomes apart by type.
''' </summary>
Module FunzioniComuni30
    ''' <summary>
    ''' Maps a result code to its localized message. NomeComando is used only by the fallback
    ''' branch, so for every listed code the output does not depend on it. Members named CODICE_
    ''' describe successful or permitted outcomes, while ERRORE_ members describe refusals. Several
    ''' distinct codes point at the same resource, so editing one resource string changes the text
    ''' of every code that uses it.
    ''' </summary>
    Public Function StringaDescrizioneErrore30(ByVal NomeComando As String, ByVal Codice As CodiciErrore30) As String
        ' Starts empty and is overwritten by exactly one branch of the Select, since the Case Else
        ' catches every value not listed.
        Dim Descrizione As String = ""

        ' The condition is a constant, so the Select always runs; the wrapper adds no branching of
        ' its own.
        If True Then
            ' Each Case compares against a single enum member. A new CodiciErrore30 member without
            ' its own Case here does not cause a compile error; it falls through to the generic
            ' message at the bottom.
            Select Case Codice
                ' The CODICE_ series (created, modified, deleted, moved, added, removed,
                ' updatable, creatable) covers positive results, so this function produces text
                ' for successes as well as failures.
                Case CodiciErrore30.CODICE_001_Oggetto_creato_correttamente
                    Descrizione = My.Resources.Oggetto_creato_correttamente
                Case CodiciErrore30.CODICE_002_Oggetto_modificato_correttamente
                    Descrizione = My.Resources.Oggetto_modificato_correttamente
                Case CodiciErrore30.CODICE_003_Oggetto_eliminato_correttamente
                    Descrizione = My.Resources.Oggetto_eliminato_correttamente

                Case CodiciErrore30.CODICE_004_Oggetto_spostato_correttamente
                    Descrizione = My.Resources.L_oggetto_è_stato_spostato_correttamente
                Case CodiciErrore30.CODICE_005_Oggetto_aggiunto_correttamente
                    Descrizione = My.Resources.L_oggetto_è_stato_aggiunto_correttamente
                Case CodiciErrore30.CODICE_006_Oggetto_rimosso_correttamente
                    Descrizione = My.Resources.L_oggetto_è_stato_rimosso_correttamente
                Case CodiciErrore30.CODICE_007_Oggetto_aggiornabile_nel_contesto
                    Descrizione = My.Resources.L_oggetto_è_aggiornabile_nel_contesto
                Case CodiciErrore30.CODICE_008_Oggetto_creabile_nel_contesto
                    Descrizione = My.Resources.L_oggetto_è_creabile_nel_contesto

                ' The two generic execution-error codes map to resources whose names mark them as
                ' code-specific internal errors, not to a description of what went wrong.
                Case CodiciErrore30.ERRORE_001_Errori_durante_l_esecuzione_del_comando
                    Descrizione = My.Resources.Errore_interno_il_codice_di_errore_001_non_dovrebbe_essere_processato_in_questo_modo
                Case CodiciErrore30.ERRORE_002_Errori_durante_l_esecuzione_del_comando
                    Descrizione = My.Resources.Errore_interno_il_codice_di_errore_002_non_dovrebbe_essere_processato_in_questo_modo

                ' The expired-demo code is reported with the broader licence-terms message rather
                ' than a demo-specific one.
                Case CodiciErrore30.ERRORE_003_La_demo_è_scaduta
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                Case CodiciErrore30.ERRORE_004_Database_in_fase_di_aggiornamento
                    Descrizione = My.Resources.Il_database_è_in_fase_di_aggiornamento
                Case CodiciErrore30.ERRORE_005_Organizzazione_inesistente
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                Case CodiciErrore30.ERRORE_006_Organizzanizzazione_di_sola_lettura
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                ' ERRORE_007 and ERRORE_026 both resolve to the same system-object resource, so a
                ' caller receiving this text cannot tell which check refused the command.
                Case CodiciErrore30.ERRORE_007_Impossibile_modificare_o_eliminare_un_oggetto_di_sistema
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_Oggetto_di_sistema
                ' ERRORE_008 shares its resource with ERRORE_143 further down, the
                ' unregistered-connector case.
                Case CodiciErrore30.ERRORE_008_L_oggetto_non_è_stato_trovato
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                Case CodiciErrore30.ERRORE_009_L_oggetto_non_è_vuoto
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_è_vuoto
                Case CodiciErrore30.ERRORE_010_L_oggetto_padre_non_esiste
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_padre_non_esiste
                Case CodiciErrore30.ERRORE_011_La_postazione_manager_e_o_assistente_è_una_postazione_di_sistema
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_La_postazione_manager_o_la_postazione_assistente_sono_oggetti_di_sistema
                Case CodiciErrore30.ERRORE_012_La_postazione_manager_e_la_postazione_assistente_non_possono_coincidere
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_Le_postazioni_manager_e_assistente_non_possono_coincidere
                Case CodiciErrore30.ERRORE_013_La_postazione_manager_non_esiste
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_La_postazione_manager_non_esiste
                Case CodiciErrore30.ERRORE_014_La_postazione_assistente_non_esiste
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_La_postazione_assistente_non_esiste
                Case CodiciErrore30.ERRORE_015_La_postazione_assistente_è_già_aggiunta_alla_postazione_manager
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_La_postazione_assistente_è_già_aggiunta_alla_postazione_corrente
                Case CodiciErrore30.ERRORE_016_La_postazione_manager_è_un_oggetto_di_sistema
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_La_postazione_manager_è_un_oggetto_di_sistema
                Case CodiciErrore30.ERRORE_017_L_associazione_manager_assistente_specificata_non_esiste
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_L_associazione_manager_assistente_specificata_non_esiste
                ' Codes 018 to 021 and 057 to 060 form two parallel sets, one for moves between
                ' containers and one for moves between workstations. Each pair (018/057, 019/058,
                ' 020/059, 021/060) resolves to the same container resource, so the message does
                ' not say which kind of object was being moved.
                Case CodiciErrore30.ERRORE_018_Posizione_di_partenza_e_arrivo_non_possono_coincidere
                    Descrizione = My.Resources.L_oggetto_contenitore_di_arrivo_coincide_con_quello_di_partenza
                Case CodiciErrore30.ERRORE_019_La_posizione_di_partenza_non_esiste
                    Descrizione = My.Resources.L_oggetto_contenitore_di_partenza_non_esiste
                Case CodiciErrore30.ERRORE_020_La_posizione_di_arrivo_non_esiste
                    Descrizione = My.Resources.L_oggetto_contenitore_di_arrivo_non_esiste
                Case CodiciErrore30.ERRORE_021_La_posizione_di_partenza_non_contiene_l_oggetto_selezionato
                    Descrizione = My.Resources.L_oggetto_contenitore_di_partenza_non_contiene_l_oggetto_da_trasferire
                Case CodiciErrore30.ERRORE_022_L_oggetto_è_assegnato_ad_almeno_un_oggetto_hardware
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_Questo_oggetto_risulta_essere_attualmente_assegnato_ad_almeno_un_oggetto_hardware
                Case CodiciErrore30.ERRORE_023_L_oggetto_è_assegnato_ad_almeno_una_chiamata
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_Questo_oggetto_risulta_essere_attualmente_assegnato_ad_almeno_una_chiamata_di_assistenza
                Case CodiciErrore30.ERRORE_024_L_oggetto_è_assegnato_ad_almeno_una_postazione
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_Questo_oggetto_risulta_essere_attualmente_assegnato_ad_almeno_una_postazione
                Case CodiciErrore30.ERRORE_025_L_oggetto_è_assegnato_ad_almeno_un_servizio_enterprise
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_Questo_oggetto_risulta_essere_attualmente_assegnato_ad_almeno_un_servizio_enterprise
                Case CodiciErrore30.ERRORE_026_Impossibile_utilizzare_oggetti_di_sistema
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_Oggetto_di_sistema

                Case CodiciErrore30.ERRORE_027_Il_modello_hardware_master_coincide_con_il_modello_hardware_accessorio
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_Il_modello_hardware_master_è_uguale_al_modello_hardware_accessorio
                Case CodiciErrore30.ERRORE_028_Il_modello_hardware_master_non_esiste
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_Il_modello_hardware_master_non_esiste
                Case CodiciErrore30.ERRORE_029_Il_modello_hardware_accessorio_non_esiste
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_Il_modello_hardware_accessorio_non_esiste
                ' Unlike its hardware-model neighbours, ERRORE_030 uses a generic
                ' association-already-present resource with no mention of master or accessory
                ' models.
                Case CodiciErrore30.ERRORE_030_Il_modello_hardware_accessorio_è_già_associato_al_modello_hardware_master
                    Descrizione = My.Resources.L_associazione_specificata_è_già_presente
                Case CodiciErrore30.ERRORE_031_L_associazione_non_esiste
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_Il_modello_hardware_accessorio_non_è_aggiunto_al_modello_hardware

                Case CodiciErrore30.ERRORE_032_Ci_sono_documenti_associati_all_oggetto
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_Esistono_ancora_documenti_associati_al_modello

                ' Codes 033 to 036 cover the blocked and suspended states of an organization in
                ' both directions. The resource for 034 narrows the refusal to generating child
                ' calls while the organization is suspended.
                Case CodiciErrore30.ERRORE_033_L_Organizzazione_è_bloccata
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_L_organizzazione_è_bloccata
                Case CodiciErrore30.ERRORE_034_L_Organizzazione_è_sospesa
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_Impossibile_generare_chiamate_figlie_quando_l_organizzazione_è_sospesa
                Case CodiciErrore30.ERRORE_035_L_Organizzazione_non_è_sospesa
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_L_organizzazione_non_è_sospesa
                Case CodiciErrore30.ERRORE_036_L_Organizzazione_non_è_bloccata
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_L_organizzazione_non_è_bloccata
                Case CodiciErrore30.ERRORE_037_L_Organizzazione_è_configurata_per_modificare_automaticamente_l_anno_di_riferimento
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_L_organizzazione_è_configurata_per_cambiare_l_anno_di_riferimento_automaticamente
                ' Codes 038 to 040 concern hardware modules and 041 to 043 software applications.
                ' The resource for 042 is the null-application insertion message rather than an
                ' empty-description one.
                Case CodiciErrore30.ERRORE_038_Driver_Class_vuota
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_Il_modulo_hardware_ha_la_driver_class_vuota
                Case CodiciErrore30.ERRORE_039_Descrizione_modulo_hardware_vuota
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_Il_modulo_hardware_ha_la_descrizione_vuota
                Case CodiciErrore30.ERRORE_040_Modulo_hardware_non_presente
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_Il_modulo_hardware_non_esiste
                Case CodiciErrore30.ERRORE_041_Applicazione_software_non_presente
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_L_applicazione_software_non_esiste
                Case CodiciErrore30.ERRORE_042_Descrizione_applicazione_software_vuota
                    Descrizione = My.Resources.Non_è_possibile_inserire_una_applicazione_con_valore_nullo
                Case CodiciErrore30.ERRORE_043_Applicazione_software_già_presente
                    Descrizione = My.Resources.L_applicazione_è_già_presente
                ' ERRORE_044 and ERRORE_052 each cover several missing references at once. The
                ' returned text therefore names the whole group of location levels or cost-centre
                ' levels, not the specific one that was absent. The single-level cost-centre codes
                ' 065 to 067 appear further down.
                Case CodiciErrore30.ERRORE_044_Area_o_sito_o_building_o_piano_o_room_o_postazione_non_presente
                    Descrizione = My.Resources.L_area_il_sito_il_building_il_piano_la_room_oppure_la_postazione_non_sono_presenti
                Case CodiciErrore30.ERRORE_045_La_postazione_del_proprietario_non_esiste
                    Descrizione = My.Resources.La_postazione_del_proprietario_non_esiste
                Case CodiciErrore30.ERRORE_046_Tipo_o_produttore_o_modello_non_presente
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_Tipo_hardware_o_produttore_o_modello_non_presenti
                Case CodiciErrore30.ERRORE_047_Fornitore_non_presente
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_Il_fornitore_non_esiste
                Case CodiciErrore30.ERRORE_048_Contratto_di_assistenza_non_presente
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_Il_contratto_di_assistenza_non_esiste
                Case CodiciErrore30.ERRORE_049_Priorità_non_presente
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_La_priorità_non_esiste
                Case CodiciErrore30.ERRORE_050_Copertura_non_presente
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_La_copertura_non_esiste
                Case CodiciErrore30.ERRORE_051_Gruppo_di_supporto_non_presente
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_Il_gruppo_di_supporto_non_esiste
                Case CodiciErrore30.ERRORE_052_CentroCosto_o_CentroSubCosto_o_CentroSubSubCosto_non_presente
                    Descrizione = My.Resources.I_centri_di_costo_di_secondo_o_terzo_livello_non_sono_presenti
                ' Flag codes come in three sets with the same numbering: 053 to 055 for hardware,
                ' 062 to 064 for workstations and 136 to 138 for enterprise services. Only the
                ' first two sets have their own resources; the third reuses the call-flag
                ' resources of 109 to 111.
                Case CodiciErrore30.ERRORE_053_Flag1Hardware_non_presente
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_Flag1_hardware_non_presente
                Case CodiciErrore30.ERRORE_054_Flag2Hardware_non_presente
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_Flag2_hardware_non_presente
                Case CodiciErrore30.ERRORE_055_Flag3Hardware_non_presente
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_Flag3_hardware_non_presente
                ' ERRORE_056 and the call-log codes 094 and 104 all describe change logging that
                ' is enabled while a different server supplies the change numbers. Codes 094 and
                ' 104 return the identical resource.
                Case CodiciErrore30.ERRORE_056_Log_hardware_attivato_ma_server_modifiche_diverso
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_La_registrazione_delle_modifiche_degli_oggetti_hardware_è_attivata_ma_il_server_delegato_per_fornire_il_numero_univoco_di_modifica_è_diverso
                Case CodiciErrore30.ERRORE_057_La_postazione_di_arrivo_è_uguale_a_quella_di_partenza
                    Descrizione = My.Resources.L_oggetto_contenitore_di_arrivo_coincide_con_quello_di_partenza
                Case CodiciErrore30.ERRORE_058_La_postazione_di_partenza_non_esiste
                    Descrizione = My.Resources.L_oggetto_contenitore_di_partenza_non_esiste
                Case CodiciErrore30.ERRORE_059_La_postazione_di_arrivo_non_esiste
                    Descrizione = My.Resources.L_oggetto_contenitore_di_arrivo_non_esiste
                Case CodiciErrore30.ERRORE_060_La_postazione_di_partenza_non_contiene_l_oggetto_da_spostare
                    Descrizione = My.Resources.L_oggetto_contenitore_di_partenza_non_contiene_l_oggetto_da_trasferire
                Case CodiciErrore30.ERRORE_061_L_utente_associato_non_è_presente_nel_dominio
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_L_utente_associato_alla_postazione_non_è_valido
                Case CodiciErrore30.ERRORE_062_Flag1Postazione_non_presente
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_Flag1_postazione_non_presente
                Case CodiciErrore30.ERRORE_063_Flag2Postazione_non_presente
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_Flag2_postazione_non_presente
                Case CodiciErrore30.ERRORE_064_Flag3Postazione_non_presente
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_Flag3_postazione_non_presente
                Case CodiciErrore30.ERRORE_065_CentroCosto_non_presente
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_Il_centro_di_costo_non_esiste
                Case CodiciErrore30.ERRORE_066_CentroSubCosto_non_presente
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_Il_centro_di_sub_costo_non_esiste
                Case CodiciErrore30.ERRORE_067_CentroSubSubCosto_non_presente
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_Il_centro_di_sub_sub_costo_non_esiste
                Case CodiciErrore30.ERRORE_068_L_oggetto_da_includere_non_esiste
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_da_includere_non_esiste
                Case CodiciErrore30.ERRORE_069_L_oggetto_è_già_incluso_nell_elenco
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_da_includere_è_già_presente_nell_elenco
                ' One code covers two conditions, a missing user or the database owner, so the
                ' resource text names both.
                Case CodiciErrore30.ERRORE_070_L_utente_non_è_presente_oppure_è_il_proprietario_del_database
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_L_utente_non_è_presente_oppure_è_il_proprietario_del_database_che_non_può_essere_eliminato
                Case CodiciErrore30.ERRORE_071_L_oggetto_è_assegnato_ad_almeno_una_workinfo
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_Questo_oggetto_risulta_essere_attualmente_assegnato_ad_almeno_una_workinfo
                Case CodiciErrore30.ERRORE_072_L_operatore_non_è_un_utente_NT_valido
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_L_operatore_non_è_un_utente_NT_valido

                Case CodiciErrore30.ERRORE_073_Il_modulo_stampa_non_ha_le_dimensioni_impostate
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_Le_dimensioni_del_modulo_non_sono_ancora_state_impostate

                ' Call lifecycle codes start here. Code 074 combines missing-or-closed in one
                ' code, while 086 and 087 split those two cases, so which message appears depends
                ' on which code the caller raised.
                Case CodiciErrore30.ERRORE_074_La_chiamata_non_esiste_oppure_è_già_chiusa
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_La_chiamata_non_esiste_oppure_è_già_chiusa
                Case CodiciErrore30.ERRORE_075_Il_servizio_non_è_caricato_sulla_chiamata
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_Il_servizio_non_è_associato_alla_chiamata
                Case CodiciErrore30.ERRORE_076_Nome_documento_vuoto
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_può_avere_un_nome_vuoto
                Case CodiciErrore30.ERRORE_077_Il_documento_specificato_non_esiste
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_Il_documento_specificato_non_esiste
                Case CodiciErrore30.ERRORE_078_Esiste_già_un_documento_con_lo_stesso_nome
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_Un_oggetto_con_lo_stesso_nome_è_già_presente
                Case CodiciErrore30.ERRORE_079_L_oggetto_padre_è_un_oggetto_di_sistema
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_Impossibile_modificare_un_oggetto_di_sistema
                ' Codes 080 to 085 refuse an operation on a document extension while documents of
                ' that type are attached to hardware, calls, models, workstations, contracts or
                ' enterprise services. Each target has its own resource.
                Case CodiciErrore30.ERRORE_080_L_estensione_è_associata_ad_almeno_un_documento_associato_ad_un_oggetto_hardware
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_Esiste_almeno_un_documento_di_questo_tipo_associato_ad_un_oggetto_hardware
                Case CodiciErrore30.ERRORE_081_L_estensione_è_associata_ad_almeno_un_documento_associato_ad_una_chiamata
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_Esiste_almeno_un_documento_di_questo_tipo_associato_ad_un_ticket_di_assistenza
                Case CodiciErrore30.ERRORE_082_L_estensione_è_associata_ad_almeno_un_documento_associato_ad_un_modello_hardware
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_Esiste_almeno_un_documento_di_questo_tipo_associato_ad_un_modello_hardware
                Case CodiciErrore30.ERRORE_083_L_estensione_è_associata_ad_almeno_un_documento_associato_ad_una_postazione
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_Esiste_almeno_un_documento_di_questo_tipo_associato_ad_una_postazione_di_lavoro
                Case CodiciErrore30.ERRORE_084_L_estensione_è_associata_ad_almeno_un_documento_associato_ad_un_contratto
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_Esiste_almeno_un_documento_di_questo_tipo_associato_ad_un_contratto_di_assistenza
                Case CodiciErrore30.ERRORE_085_L_estensione_è_associata_ad_almeno_un_documento_associato_ad_un_servizio_enterprise
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_Esiste_almeno_un_documento_di_questo_tipo_associato_ad_un_servizio_enterprise
                Case CodiciErrore30.ERRORE_086_La_chiamata_non_esiste
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_La_chiamata_non_esiste
                Case CodiciErrore30.ERRORE_087_La_chiamata_è_già_chiusa
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_La_chiamata_è_chiusa
                Case CodiciErrore30.ERRORE_088_L_operatore_assegnato_alla_chiamata_è_diverso_dall_operatore_corrente
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_L_operatore_assegnato_è_diverso_dall_operatore_corrente
                Case CodiciErrore30.ERRORE_089_L_operatore_non_esiste
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_L_operatore_non_esiste
                Case CodiciErrore30.ERRORE_090_L_operatore_selezionato_non_corrisponde_all_utente_corrente
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_L_operatore_selezionato_non_corrisponde_all_utente_corrente
                Case CodiciErrore30.ERRORE_091_Il_tipo_workinfo_non_esiste
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_Il_tipo_workinfo_selezionato_non_esiste
                Case CodiciErrore30.ERRORE_092_L_ora_di_inizio_del_periodo_di_copertura_é_successiva_o_uguale_all_ora_di_fine
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_Ora_di_inizio_periodo_successiva_o_uguale_all_ora_della_sua_fine
                Case CodiciErrore30.ERRORE_093_Nessuna_modifica_richiesta
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_Non_è_stata_richiesta_alcuna_modifica
                Case CodiciErrore30.ERRORE_094_Log_chiamate_attivato_ma_server_modifiche_diverso
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_La_registrazione_delle_modifiche_della_chiamata_è_attivata_ma_il_server_delegato_per_fornire_il_numero_univoco_di_modifica_non_è_il_server_corrente
                Case CodiciErrore30.ERRORE_095_La_chiamata_ha_una_sospensione_amministrativa
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_La_chiamata_ha_una_sospensione_amministrativa
                ' ERRORE_096, ERRORE_113 and ERRORE_127 all return the call-modification-date
                ' resource, although 096 is named for any object and 127 for a suspension date.
                Case CodiciErrore30.ERRORE_096_La_data_di_modifica_dell_oggetto_è_precedente_all_ultima_modifica
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_La_data_di_modifica_della_chiamata_non_può_essere_precedente_alla_data_dell_ultima_modifica_registrata
                ' ERRORE_097 and ERRORE_126 use ticket-worded resources that repeat the combined
                ' conditions of the code name.
                Case CodiciErrore30.ERRORE_097_La_chiamata_non_esiste_oppure_non_è_assegnata
                    Descrizione = My.Resources.Il_ticket_non_è_presente_oppure_non_è_assegnato
                Case CodiciErrore30.ERRORE_098_La_chiamata_ha_ancora_il_guasto_non_definito
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_La_chiamata_ha_ancora_il_tipo_guasto_non_definito
                Case CodiciErrore30.ERRORE_099_Parametri_di_sistema
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_I_parametri_di_sistema_non_sono_ammessi
                Case CodiciErrore30.ERRORE_100_Il_tipo_riparazione_non_esiste
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_Il_tipo_riparazione_non_esiste
                Case CodiciErrore30.ERRORE_101_La_chiamata_è_assegnata_ad_un_altro_operatore
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_La_chiamata_non_è_assegnata_all_operatore_corrente
                Case CodiciErrore30.ERRORE_102_Il_server_delegato_per_fornire_il_numero_univoco_del_ticket_non_è_il_server_corrente
                    Descrizione = My.Resources.Il_server_delegato_per_fornire_il_numero_univoco_del_ticket_non_è_il_server_corrente
                Case CodiciErrore30.ERRORE_103_La_chiamata_ha_chiamate_figlie_ancora_aperte
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_La_chiamata_ha_chiamate_figlie_ancora_aperte
                Case CodiciErrore30.ERRORE_104_Log_chiamate_attivato_ma_server_modifiche_diverso
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_La_registrazione_delle_modifiche_della_chiamata_è_attivata_ma_il_server_delegato_per_fornire_il_numero_univoco_di_modifica_non_è_il_server_corrente
                Case CodiciErrore30.ERRORE_105_L_assistenza_sull_oggetto_è_disattivata
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_L_assistenza_sull_oggetto_hardware_è_disattivata
                Case CodiciErrore30.ERRORE_106_Il_tipo_contratto_non_è_riconosciuto_o_non_è_valido
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_Il_contratto_di_assistenza_è_di_tipo_sconosciuto
                Case CodiciErrore30.ERRORE_107_Il_contratto_di_assistenza_è_scaduto
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_Il_contratto_di_assistenza_è_scaduto
                Case CodiciErrore30.ERRORE_108_Tipo_guasto_non_presente
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_Il_tipo_guasto_non_esiste
                Case CodiciErrore30.ERRORE_109_Tipo_Flag1_non_presente
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_Il_flag1_specificato_non_esiste
                Case CodiciErrore30.ERRORE_110_Tipo_Flag2_non_presente
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_Il_flag2_specificato_non_esiste
                Case CodiciErrore30.ERRORE_111_Tipo_Flag3_non_presente
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_Il_flag3_specificato_non_esiste
                Case CodiciErrore30.ERRORE_112_Numero_chiamata_non_presente
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_La_chiamata_specificata_non_esiste
                Case CodiciErrore30.ERRORE_113_La_data_di_modifica_della_chiamata_è_precedente_all_ultima_modifica
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_La_data_di_modifica_della_chiamata_non_può_essere_precedente_alla_data_dell_ultima_modifica_registrata
                Case CodiciErrore30.ERRORE_114_Impossibile_modificare_il_contratto_una_volta_aperta_la_chiamata
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_Impossibile_modificare_il_contratto_di_assistenza_una_volta_aperta_la_chiamata
                Case CodiciErrore30.ERRORE_115_La_postazione_non_esiste
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_La_postazione_non_esiste
                Case CodiciErrore30.ERRORE_116_La_postazione_non_è_associata_ad_un_utente_AD_valido
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_La_postazione_non_è_associata_ad_un_utente_Active_Directory_valido
                Case CodiciErrore30.ERRORE_117_L_oggetto_non_è_contenuto_in_una_postazione_assistita_dall_utente_corrente
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_hardware_non_è_contenuto_in_una_postazione_assistita_dall_utente_corrente
                ' The resource for this code phrases the refusal as not allowing pre-existing
                ' calls to be modified.
                Case CodiciErrore30.ERRORE_118_La_chiamata_esiste_già
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_Impossibile_modificare_chiamate_preesistenti
                Case CodiciErrore30.ERRORE_119_L_oggetto_non_è_contenuto_in_una_postazione_assegnata_all_utente_né_ha_come_proprietario_una_postazione_assegnata_all_utente
                    Descrizione = My.Resources.L_oggetto_non_è_contenuto_all_interno_né_è_di_proprietà_di_una_postazione_associata_all_utente_corrente

                'Chiamate Figlie
                Case CodiciErrore30.ERRORE_120_La_chiamata_madre_non_esiste
                    ' Codes 120 to 130 concern a parent call, its children, suspension and
                    ' reactivation. The resource for 124 ties the missing suspension type to the
                    ' parent call specifically.
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_La_chiamata_madre_non_esiste
                Case CodiciErrore30.ERRORE_121_La_chiamata_madre_é_chiusa
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_La_chiamata_madre_è_già_chiusa
                Case CodiciErrore30.ERRORE_122_Codici_di_sospensione_della_chiamata_madre_non_validi
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_La_sospensione_selezionata_non_può_essere_utilizzata_per_la_chiamata_madre
                Case CodiciErrore30.ERRORE_123_La_chiamata_madre_non_è_assegnata
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_La_chiamata_madre_non_è_ancora_assegnata
                Case CodiciErrore30.ERRORE_124_Tipo_sospensione_non_presente
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_La_sospensione_selezionata_per_la_chiamata_madre_non_esiste
                Case CodiciErrore30.ERRORE_125_Il_contratto_non_consente_la_creazione_di_chiamate_figlie
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_Il_contratto_di_assistenza_non_consente_la_creazione_di_chiamate_figlie
                Case CodiciErrore30.ERRORE_126_La_chiamata_non_esiste_oppure_non_è_stata_assegnata_oppure_è_già_stata_chiusa
                    Descrizione = My.Resources.Il_ticket_non_è_presente_non_è_assegnato_oppure_è_già_chiuso
                Case CodiciErrore30.ERRORE_127_La_data_di_sospensione_è_precedente_a_quella_dell_ultima_modifica
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_La_data_di_modifica_della_chiamata_non_può_essere_precedente_alla_data_dell_ultima_modifica_registrata
                Case CodiciErrore30.ERRORE_128_Il_contratto_non_ammette_la_riattivazione_delle_chiamate
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_Il_contratto_non_permette_la_riattivazione_delle_chiamate
                Case CodiciErrore30.ERRORE_129_Il_server_delegato_per_fornire_il_numero_univoco_di_sospensione_del_ticket_non_è_il_server_corrente
                    Descrizione = My.Resources.Il_server_delegato_per_fornire_il_numero_univoco_di_sospensione_del_ticket_non_è_il_server_corrente
                Case CodiciErrore30.ERRORE_130_La_chiamata_non_è_sospesa
                    Descrizione = My.Resources.Impossibile_riattivare_una_chiamata_non_sospesa

                ' ERRORE_131 (enterprise service group) and ERRORE_133 (object group) return the
                ' same object-group resource.
                Case CodiciErrore30.ERRORE_131_Il_gruppo_di_servizi_enterprise_non_esiste
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_Il_gruppo_di_oggetti_specificato_non_esiste
                Case CodiciErrore30.ERRORE_132_Il_servizio_enterprise_non_esiste
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_Il_servizio_enterprise_specificato_non_esiste
                Case CodiciErrore30.ERRORE_133_Il_gruppo_di_oggetti_non_esiste
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_Il_gruppo_di_oggetti_specificato_non_esiste
                Case CodiciErrore30.ERRORE_134_L_oggetto_è_già_contenuto_nel_gruppo
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_è_già_presente_nel_gruppo
                Case CodiciErrore30.ERRORE_135_L_oggetto_non_è_contenuto_nel_gruppo
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_è_associato_al_gruppo_specificato

                Case CodiciErrore30.ERRORE_136_Flag1ServizioEnterprise_non_presente
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_Il_flag1_specificato_non_esiste
                Case CodiciErrore30.ERRORE_137_Flag2ServizioEnterprise_non_presente
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_Il_flag2_specificato_non_esiste
                Case CodiciErrore30.ERRORE_138_Flag3ServizioEnterprise_non_presente
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_Il_flag3_specificato_non_esiste
                ' The code is named generically, but it resolves to a resource worded for
                ' enterprise services.
                Case CodiciErrore30.ERRORE_139_L_oggetto_contiene_almeno_un_documento
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_Il_servizio_enterprise_contiene_almeno_un_documento

                ' Codes 140 to 144 concern connectors: port value, a port clash on this server,
                ' duplicate or missing registration, and an invalid driver class. Code 143 reuses
                ' the generic object-not-found text of 008.
                Case CodiciErrore30.ERRORE_140_Valore_della_porta_TCP_errato
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_Il_valore_della_porta_è_errato
                Case CodiciErrore30.ERRORE_141_Il_numero_della_porta_TCP_è_già_assegnato_ad_un_altro_connettore
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_Un_connettore_che_usa_la_stessa_porta_console_è_già_registrato_su_questo_server
                Case CodiciErrore30.ERRORE_142_Il_connettore_è_già_registrato_nel_database
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_Un_connettore_di_questo_tipo_è_già_registrato_nel_database
                Case CodiciErrore30.ERRORE_143_Il_connettore_non_è_registrato_nel_database
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                Case CodiciErrore30.ERRORE_144_Driver_class_non_valida
                    Descrizione = My.Resources.La_DriverClass_specificata_non_è_valida

                ' Codes 145 to 152 concern automatic hardware updates within a context, including
                ' the limit organization and the limit on the load workstation.
                Case CodiciErrore30.ERRORE_145_Oggetto_presente_nel_contesto_ma_non_abilitato_all_aggiornamento_automatico
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_Oggetto_hardware_presente_ma_non_abilitato_all_aggiornamento_automatico
                Case CodiciErrore30.ERRORE_146_Parametri_minimi_mancanti_per_eseguire_l_aggiornamento
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_Parametri_minimi_mancanti_per_effettuare_l_aggiornamento
                Case CodiciErrore30.ERRORE_147_L_organizzazione_limite_non_esiste
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_L_organizzazione_limite_non_esiste
                Case CodiciErrore30.ERRORE_148_L_organizzazione_limite_è_di_sola_lettura
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_L_organizzazione_limite_è_di_sola_lettura
                Case CodiciErrore30.ERRORE_149_Oggetto_fuori_dal_contesto_di_aggiornamento
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_Oggetto_hardware_fuori_del_contesto_di_aggiornamento
                Case CodiciErrore30.ERRORE_150_Oggetto_non_presente_nel_contesto_di_aggiornamento
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_Oggetto_hardware_non_trovato_nel_contesto_di_aggiornamento
                Case CodiciErrore30.ERRORE_151_Postazione_di_carico_oltre_i_limiti_di_aggiornamento_automatico
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_La_postazione_di_carico_ha_raggiunto_il_limite_specificato
                Case CodiciErrore30.ERRORE_152_Oggetto_non_unico_nel_contesto_di_aggiornamento
                    Descrizione = My.Resources.Impossibile_eseguire_il_comando_Oggetto_hardware_non_unico_nel_contesto_di_aggiornamento

                ' This is the only code whose resource speaks of changing a value rather than
                ' running a command.
                Case CodiciErrore30.ERRORE_153_Il_database_non_è_in_versione_demo
                    Descrizione = My.Resources.Impossibile_modificare_il_valore_Il_database_non_è_una_versione_dimostrativa

                ' Fallback for any code not listed: the generic resource, then the command name
                ' and the code's numeric value, since CStr on an enum yields its underlying
                ' number. For example, NomeComando AggiornaHardware with an unlisted value 154
                ' gives the resource text followed by " (AggiornaHardware [154])".
                Case Else
                    Descrizione = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & CStr(Codice) & "])"
            End Select
        End If

        ' Assigning to the function name sets the return value. Nothing here touches the database
        ' or shared state.
        StringaDescrizioneErrore30 = Descrizione
    End Function


    ''' <summary>
    ''' Builds a one-line label for a hardware item: type, producer and model, then the quoted item
    ''' description and the NetBIOS name in parentheses. Despite its name, StringaErrore holds the
    ''' return value for every outcome. On success it is the label; when no row matches it is the
    ''' deleted marker with the GUID; when opening the connection or running the query fails it is
    ''' the exception message.
    ''' </summary>
    Public Function LeggiDatiOggettoHardware_DescrizioneHardwareEstesa300(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As Guid, ByVal SIDHardware As Guid) As String
        Dim StringaErrore As String = ""
        Dim NomeNetBIOS As String = ""
        Dim Dominio As String = ""
        Dim DescrizioneHardware As String = ""
        ' These three are assigned only on the row-found branch, which is also the only branch
        ' that reads them.
        Dim TipoHardware As String
        Dim ProduttoreHardware As String
        Dim ModelloHardware As String
        ' NomeNetBIOSCompleto decides whether a machine name is shown, and ModelloHardwareCompleto
        ' accumulates the quoted description and the bracketed name.
        Dim NomeNetBIOSCompleto As String = ""
        Dim ModelloHardwareCompleto As String = ""
        Dim Connessione As SqlClient.SqlConnection
        Dim Comando As SqlClient.SqlCommand
        Dim Lettore As SqlClient.SqlDataReader
        ' Set by any failed step. Each later step checks it, so a failure skips the rest and
        ' leaves its message in StringaErrore.
        Dim ErroreEsecuzione As Boolean
        Dim SQL As String = ""
        ' Column index into the reader, advanced in the same order as the SELECT list.
        Dim Field As Integer
        ' The timeout goes to SP's constructor, and the connection string below comes from its
        ' StringaConnessione for the given server and database.
        Dim SPGestore As New SP(ConnectionTimeOut)

        ' Creating the connection does not open it; network or login errors surface at Open below.
        Connessione = New SqlClient.SqlConnection(SPGestore.StringaConnessione(NomeServer, NomeDatabase))

        ' A failed Open is caught rather than rethrown, so connection failures reach the caller as
        ' the returned text rather than as an exception.
        Try
            Connessione.Open()
        Catch e As Exception
            ErroreEsecuzione = True
            StringaErrore = e.Message
        End Try

        If Not ErroreEsecuzione Then
            ' Six columns in a fixed order: domain or workgroup, NetBIOS name, item description,
            ' then the type, producer and model descriptions. The reads below use positions 0 to 5
            ' and must follow any change to this list.
            SQL = "Select Hardware.DominioWorkgroup, Hardware.NomeNetBIOS, Hardware.DescrizioneHardware,"
            SQL &= "   TipiHardware.DescrizioneTipoHardware, ProduttoriHardware.DescrizioneProduttore, ModelliHardware.DescrizioneModello"
            SQL &= " from Hardware"
            ' Every join repeats SIDOrganizzazione and the full parent key chain, so a type,
            ' producer or model is matched only within the same organization and under the same
            ' type and producer. Because these are inner joins, an item whose type, producer or
            ' model row is missing returns no row and is reported as deleted.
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

            ' Both GUIDs are embedded as quoted literals in the default hyphenated form of
            ' Guid.ToString, which SQL Server converts when comparing them with the key columns.
            SQL &= " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            SQL &= "   and Hardware.SIDHardware = '" & SIDHardware.ToString & "'"

            Comando = New SqlClient.SqlCommand(SQL, Connessione)

            Try
                ' Failures of ExecuteReader, such as SQL errors or timeouts, are captured the same
                ' way as a failed Open, setting the flag and the message.
                Lettore = Comando.ExecuteReader
            Catch e As Exception
                ErroreEsecuzione = True
                StringaErrore = e.Message
            End Try

            ' Reached only when both Open and ExecuteReader succeeded, so Lettore has been
            ' assigned.
            If Not ErroreEsecuzione Then
                With Lettore
                    ' HasRows separates an existing item from a missing one. Only the first row is
                    ' read, and any further rows are ignored.
                    If .HasRows Then
                        .Read()
                        Field = 0
                        ' Each column is read as a string and trimmed, so padding from fixed-width
                        ' columns does not leak into the label and the emptiness checks below
                        ' compare trimmed values.
                        Dominio = .GetString(Field).Trim
                        Field = Field + 1
                        NomeNetBIOS = .GetString(Field).Trim
                        Field = Field + 1
                        DescrizioneHardware = .GetString(Field).Trim
                        Field = Field + 1
                        TipoHardware = .GetString(Field).Trim
                        Field = Field + 1
                        ProduttoreHardware = .GetString(Field).Trim
                        Field = Field + 1
                        ModelloHardware = .GetString(Field).Trim

                        ' With Dominio UFFICIO and NomeNetBIOS PC01 this gives UFFICIO\PC01, and
                        ' with an empty domain just PC01. With an empty NetBIOS name it stays
                        ' empty whatever the domain.
                        If NomeNetBIOS <> "" Then
                            If Dominio <> "" Then
                                NomeNetBIOSCompleto = Dominio & "\" & NomeNetBIOS
                            Else
                                NomeNetBIOSCompleto = NomeNetBIOS
                            End If
                        End If

                        ' Wraps the item description in double quotes (each """" in the source is
                        ' one quote character), so Stampante piano 2 becomes "Stampante piano 2".
                        If DescrizioneHardware <> "" Then
                            ModelloHardwareCompleto = """" & DescrizioneHardware & """"
                        End If

                        ' The domain-qualified name only decides whether anything is appended; the
                        ' text put in parentheses is the bare NetBIOS name. A space separates it
                        ' from a preceding quoted description, giving "Stampante piano 2" (PC01),
                        ' while with no description the result is just (PC01).
                        If NomeNetBIOSCompleto <> "" Then
                            If ModelloHardwareCompleto.Trim <> "" Then
                                ModelloHardwareCompleto &= " (" & NomeNetBIOS & ")"
                            Else
                                ModelloHardwareCompleto &= "(" & NomeNetBIOS & ")"
                            End If
                        End If

                        ' Joins the three descriptions and the optional part with single spaces.
                        ' For example, type Stampante, producer ProdA and model X100 with the
                        ' values above give Stampante ProdA X100 "Stampante piano 2" (PC01). With
                        ' neither a description nor a NetBIOS name, the string ends in a trailing
                        ' space.
                        StringaErrore = TipoHardware & " " & ProduttoreHardware & " " & ModelloHardware & " " & ModelloHardwareCompleto

                    Else
                        ' Having no matching row means either the item is gone or an inner join
                        ' found no partner; either way the result is the localized deleted label,
                        ' a colon and the hyphenated GUID.
                        StringaErrore = My.Resources.Eliminato & ": " & SIDHardware.ToString
                    End If
                    ' The reader is closed before the connection, so the connection is not closed
                    ' with a reader still open.
                    .Close()
                End With
            End If
        End If

        ' Reached on every path that throws no exception, including after a failed Open, where
        ' closing an unopened connection does not throw.
        Connessione.Close()
        LeggiDatiOggettoHardware_DescrizioneHardwareEstesa300 = StringaErrore
    End Function
    ''' <summary>
    ''' Shorter variant of the hardware label with only the type, producer and model descriptions,
    ''' using the same result rules for success, missing row and failure.
    ''' </summary>
    Public Function LeggiDatiOggettoHardware_DescrizioneTipoHardware300(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As Guid, ByVal SIDHardware As Guid) As String
        Dim StringaErrore As String = ""
        Dim TipoHardware As String
        Dim ProduttoreHardware As String
        Dim ModelloHardware As String
        Dim Connessione As SqlClient.SqlConnection
        Dim Comando As SqlClient.SqlCommand
        Dim Lettore As SqlClient.SqlDataReader
        Dim ErroreEsecuzione As Boolean
        Dim SQL As String = ""
        Dim Field As Integer
        Dim SPGestore As New SP(ConnectionTimeOut)

        Connessione = New SqlClient.SqlConnection(SPGestore.StringaConnessione(NomeServer, NomeDatabase))

        Try
            Connessione.Open()
        Catch e As Exception
            ErroreEsecuzione = True
            StringaErrore = e.Message
        End Try

        If Not ErroreEsecuzione Then
            ' Three columns, read below at positions 0 to 2. The joins and filters match the
            ' extended variant, so an item with a missing type, producer or model row is again
            ' reported as deleted.
            SQL = "Select TipiHardware.DescrizioneTipoHardware, ProduttoriHardware.DescrizioneProduttore, ModelliHardware.DescrizioneModello"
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

            SQL &= " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            SQL &= "   and Hardware.SIDHardware = '" & SIDHardware.ToString & "'"

            Comando = New SqlClient.SqlCommand(SQL, Connessione)

            Try
                Lettore = Comando.ExecuteReader
            Catch e As Exception
                ErroreEsecuzione = True
                StringaErrore = e.Message
            End Try

            If Not ErroreEsecuzione Then
                With Lettore
                    ' Only the first row is used, and each value is trimmed before joining.
                    If .HasRows Then
                        .Read()
                        Field = 0
                        TipoHardware = .GetString(Field).Trim
                        Field = Field + 1
                        ProduttoreHardware = .GetString(Field).Trim
                        Field = Field + 1
                        ModelloHardware = .GetString(Field).Trim

                        ' For example, Monitor, ProdA and M24 give Monitor ProdA M24. An empty
                        ' description still keeps its separating space, leaving a doubled space,
                        ' since no part is skipped.
                        StringaErrore = TipoHardware & " " & ProduttoreHardware & " " & ModelloHardware
                    Else
                        ' Same deleted marker as the extended variant, built from the hardware
                        ' GUID.
                        StringaErrore = My.Resources.Eliminato & ": " & SIDHardware.ToString
                    End If
                    .Close()
                End With
            End If
        End If

        Connessione.Close()
        LeggiDatiOggettoHardware_DescrizioneTipoHardware300 = StringaErrore
    End Function
    ''' <summary>
    ''' Builds a workstation label: its description followed by the login name of the associated
    ''' domain user in parentheses. As in the hardware functions, the returned string may instead be
    ''' an exception message or the deleted marker. Unlike them, the connection close sits in a
    ''' Finally block.
    ''' </summary>
    Public Function LeggiDatiPostazione_DescrizionePostazioneEstesa300(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As Guid, ByVal SIDPostazione As Guid) As String
        Dim StringaErrore As String = ""
        Dim DescrizionePostazione As String
        Dim UtentePostazione As String
        Dim Connessione As SqlClient.SqlConnection
        Dim Comando As SqlClient.SqlCommand
        Dim Lettore As SqlClient.SqlDataReader
        Dim ErroreEsecuzione As Boolean
        Dim SQL As String = ""
        Dim Field As Integer
        Dim SPGestore As New SP(ConnectionTimeOut)

        Connessione = New SqlClient.SqlConnection(SPGestore.StringaConnessione(NomeServer, NomeDatabase))

        Try
            Connessione.Open()
        Catch e As Exception
            ErroreEsecuzione = True
            StringaErrore = e.Message
        End Try

        ' The Try/Finally has no Catch, so an exception escaping the steps inside still reaches
        ' the caller, but only after the connection is closed.
        Try
        If Not ErroreEsecuzione Then
            SQL = "Select DescrizionePostazione, suser_sname(SIDUtenteDominioAssociato)"
            SQL &= " from Postazioni"
            ' Both filters are required together; a workstation GUID from another organization
            ' finds no row and is reported as deleted.
            SQL &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            SQL &= "   and SIDPostazione = '" & SIDPostazione.ToString & "'"

            Comando = New SqlClient.SqlCommand(SQL, Connessione)

            Try
                Lettore = Comando.ExecuteReader
            Catch e As Exception
                ErroreEsecuzione = True
                StringaErrore = e.Message
            End Try

            If Not ErroreEsecuzione Then
                With Lettore
                    If .HasRows Then
                        .Read()
                        Field = 0
                        ' Only the description is trimmed; the user name at position 1 is kept
                        ' exactly as returned.
                        DescrizionePostazione = .GetString(Field).Trim
                        Field = Field + 1
                        ' If reading the user column throws, for example when suser_sname yields
                        ' NULL for a SID with no resolvable login, the placeholder ---\--- is used
                        ' and the label is still produced.
                        Try
                            UtentePostazione = .GetString(Field)
                        Catch ex As Exception
                            UtentePostazione = "---\---"
                        End Try

                        StringaErrore = DescrizionePostazione & " (" & UtentePostazione & ")"

                    Else
                        ' A missing workstation gives the deleted label, a colon and the
                        ' workstation GUID.
                        StringaErrore = My.Resources.Eliminato & ": " & SIDPostazione.ToString
                    End If
                    .Close()
                End With
            End If
        End If
        Finally
            ' Runs on success, after handled failures and when an exception escapes.
            Connessione.Close()
        End Try

        LeggiDatiPostazione_DescrizionePostazioneEstesa300 = StringaErrore
    End Function

End Module
