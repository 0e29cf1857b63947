Option Strict On
Option Explicit On

Namespace My.Resources

    Partial Friend Module Resources

        Friend ReadOnly Property Dominio_Workgroup() As String
            Get
                Return ResourceManager.GetString("Dominio_Workgroup", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Driver_class() As String
            Get
                Return ResourceManager.GetString("Driver_class", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Due_pagine() As String
            Get
                Return ResourceManager.GetString("Due_pagine", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Durante_il_controllo_per_la_presenza_di_nuove_versioni_del_software_il_sistema_ha_risposto_con_il_seguente_messaggio() As String
            Get
                Return ResourceManager.GetString("Durante_il_controllo_per_la_presenza_di_nuove_versioni_del_software_il_sistema_ha_risposto_con_il_seguente_messaggio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Durata_garanzia() As String
            Get
                Return ResourceManager.GetString("Durata_garanzia", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Durata_lavorazione() As String
            Get
                Return ResourceManager.GetString("Durata_lavorazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Durata_mesi() As String
            Get
                Return ResourceManager.GetString("Durata_mesi", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Durata_sospensione() As String
            Get
                Return ResourceManager.GetString("Durata_sospensione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property e_al_database() As String
            Get
                Return ResourceManager.GetString("e_al_database", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property è_disponibile() As String
            Get
                Return ResourceManager.GetString("è_disponibile", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property è_già_presente_nel_database_in_questa_posizione() As String
            Get
                Return ResourceManager.GetString("è_già_presente_nel_database_in_questa_posizione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property è_già_presente_nel_database_ma_in_un_altra_posizione_Vuoi_aggiornare_quella_già_presente_o_crearne_una_nuova() As String
            Get
                Return ResourceManager.GetString("è_già_presente_nel_database_ma_in_un_altra_posizione_Vuoi_aggiornare_quella_già_presente_o_crearne_una_nuova", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property e_la_versione_del_database() As String
            Get
                Return ResourceManager.GetString("e_la_versione_del_database", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property È_necessario_chiudere_LanleRix_Console_al_fine_di_installare_l_aggiornamento_scaricato_Vuoi_proseguire() As String
            Get
                Return ResourceManager.GetString("È_necessario_chiudere_LanleRix_Console_al_fine_di_installare_l_aggiornamento_scaricato_Vuoi_proseguire", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property È_necessario_impostare_manualmente_i_diritti_sulla_cartella() As String
            Get
                Return ResourceManager.GetString("È_necessario_impostare_manualmente_i_diritti_sulla_cartella", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property È_possibile_scaricare_gratuitamente_Microsoft_Chart_Controls_per_Microsoft_NET_Framework_35_direttamente_da_microsoftcom() As String
            Get
                Return ResourceManager.GetString("È_possibile_scaricare_gratuitamente_Microsoft_Chart_Controls_per_Microsoft_NET_Framework_35_direttamente_da_microsoftcom", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property è_presente_nella_postazione() As String
            Get
                Return ResourceManager.GetString("è_presente_nella_postazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property è_prossima_alla_scadenza() As String
            Get
                Return ResourceManager.GetString("è_prossima_alla_scadenza", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property è_riuscita_ma_la_configurazione_delle_opzioni_di_recovery_è_fallita() As String
            Get
                Return ResourceManager.GetString("è_riuscita_ma_la_configurazione_delle_opzioni_di_recovery_è_fallita", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property è_scaduta() As String
            Get
                Return ResourceManager.GetString("è_scaduta", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property è_stata_trovata_Impossibile_completare_l_operazione() As String
            Get
                Return ResourceManager.GetString("è_stata_trovata_Impossibile_completare_l_operazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elementi() As String
            Get
                Return ResourceManager.GetString("Elementi", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property elementi_non_sono_stati_approvati() As String
            Get
                Return ResourceManager.GetString("elementi_non_sono_stati_approvati", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property elementi_non_sono_stati_disapprovati() As String
            Get
                Return ResourceManager.GetString("elementi_non_sono_stati_disapprovati", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property elementi_sono_stati_approvati() As String
            Get
                Return ResourceManager.GetString("elementi_sono_stati_approvati", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property elementi_sono_stati_disapprovati() As String
            Get
                Return ResourceManager.GetString("elementi_sono_stati_disapprovati", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elemento() As String
            Get
                Return ResourceManager.GetString("Elemento", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_accessori_per() As String
            Get
                Return ResourceManager.GetString("Elenco_accessori_per", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_amministratori_locali() As String
            Get
                Return ResourceManager.GetString("Elenco_amministratori_locali", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_applicazioni() As String
            Get
                Return ResourceManager.GetString("Elenco_applicazioni", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_componenti_hardware() As String
            Get
                Return ResourceManager.GetString("Elenco_componenti_hardware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_connessioni() As String
            Get
                Return ResourceManager.GetString("Elenco_connessioni", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_contratti() As String
            Get
                Return ResourceManager.GetString("Elenco_contratti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_dei_ticket_aperti() As String
            Get
                Return ResourceManager.GetString("Elenco_dei_ticket_aperti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_dei_ticket_chiusi() As String
            Get
                Return ResourceManager.GetString("Elenco_dei_ticket_chiusi", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_di_trasferimenti_di_oggetti_per_postazione_di_lavoro() As String
            Get
                Return ResourceManager.GetString("Elenco_di_trasferimenti_di_oggetti_per_postazione_di_lavoro", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_di_trasferimenti_di_postazioni_per_room() As String
            Get
                Return ResourceManager.GetString("Elenco_di_trasferimenti_di_postazioni_per_room", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_fornitori() As String
            Get
                Return ResourceManager.GetString("Elenco_fornitori", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_hardware() As String
            Get
                Return ResourceManager.GetString("Elenco_hardware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_hardware_per_esportazione() As String
            Get
                Return ResourceManager.GetString("Elenco_hardware_per_esportazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_oggetti() As String
            Get
                Return ResourceManager.GetString("Elenco_oggetti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_oggetti_hardware() As String
            Get
                Return ResourceManager.GetString("Elenco_oggetti_hardware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_postazioni() As String
            Get
                Return ResourceManager.GetString("Elenco_postazioni", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_servizi() As String
            Get
                Return ResourceManager.GetString("Elenco_servizi", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_servizi_enterprise() As String
            Get
                Return ResourceManager.GetString("Elenco_servizi_enterprise", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_sistemi_hardware() As String
            Get
                Return ResourceManager.GetString("Elenco_sistemi_hardware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_sistemi_operativi() As String
            Get
                Return ResourceManager.GetString("Elenco_sistemi_operativi", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_sistemi_per_amministratore_locale() As String
            Get
                Return ResourceManager.GetString("Elenco_sistemi_per_amministratore_locale", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_sistemi_per_applicazione() As String
            Get
                Return ResourceManager.GetString("Elenco_sistemi_per_applicazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_sistemi_per_componente_hardware() As String
            Get
                Return ResourceManager.GetString("Elenco_sistemi_per_componente_hardware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_sistemi_per_processore() As String
            Get
                Return ResourceManager.GetString("Elenco_sistemi_per_processore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_sistemi_per_sistema_operativo() As String
            Get
                Return ResourceManager.GetString("Elenco_sistemi_per_sistema_operativo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_ticket() As String
            Get
                Return ResourceManager.GetString("Elenco_ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_trasferimenti_per_oggetto() As String
            Get
                Return ResourceManager.GetString("Elenco_trasferimenti_per_oggetto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_trasferimenti_per_oggetto_hardware() As String
            Get
                Return ResourceManager.GetString("Elenco_trasferimenti_per_oggetto_hardware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_trasferimenti_per_postazione() As String
            Get
                Return ResourceManager.GetString("Elenco_trasferimenti_per_postazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elimina() As String
            Get
                Return ResourceManager.GetString("Elimina", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elimina_gli_elementi_non_approvati() As String
            Get
                Return ResourceManager.GetString("Elimina_gli_elementi_non_approvati", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elimina_i_messaggi_con_errore() As String
            Get
                Return ResourceManager.GetString("Elimina_i_messaggi_con_errore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elimina_i_messaggi_inviati() As String
            Get
                Return ResourceManager.GetString("Elimina_i_messaggi_inviati", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elimina_i_messaggi_non_inviati() As String
            Get
                Return ResourceManager.GetString("Elimina_i_messaggi_non_inviati", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elimina_layout() As String
            Get
                Return ResourceManager.GetString("Elimina_layout", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elimina_tutti_i_messaggi() As String
            Get
                Return ResourceManager.GetString("Elimina_tutti_i_messaggi", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ELIMINATO() As String
            Get
                Return ResourceManager.GetString("ELIMINATO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Eliminazione() As String
            Get
                Return ResourceManager.GetString("Eliminazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Eliminazione_applicazione() As String
            Get
                Return ResourceManager.GetString("Eliminazione_applicazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Eliminazione_componente_hardware() As String
            Get
                Return ResourceManager.GetString("Eliminazione_componente_hardware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Eliminazione_contratti() As String
            Get
                Return ResourceManager.GetString("Eliminazione_contratti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Eliminazione_fornitori() As String
            Get
                Return ResourceManager.GetString("Eliminazione_fornitori", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Eliminazione_oggetti() As String
            Get
                Return ResourceManager.GetString("Eliminazione_oggetti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Eliminazione_oggetto() As String
            Get
                Return ResourceManager.GetString("Eliminazione_oggetto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Eliminazione_postazioni() As String
            Get
                Return ResourceManager.GetString("Eliminazione_postazioni", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Eliminazione_servizi_enterprise() As String
            Get
                Return ResourceManager.GetString("Eliminazione_servizi_enterprise", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Eliminazione_ticket() As String
            Get
                Return ResourceManager.GetString("Eliminazione_ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property eMail() As String
            Get
                Return ResourceManager.GetString("eMail", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EMail_contatto_alternativo() As String
            Get
                Return ResourceManager.GetString("EMail_contatto_alternativo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property eMail_contratto() As String
            Get
                Return ResourceManager.GetString("eMail_contratto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Equpaggiata_con_assembly_versione() As String
            Get
                Return ResourceManager.GetString("Equpaggiata_con_assembly_versione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Eredita_centri_di_costo() As String
            Get
                Return ResourceManager.GetString("Eredita_centri_di_costo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Eredita_centri_di_costo_da_proprietario() As String
            Get
                Return ResourceManager.GetString("Eredita_centri_di_costo_da_proprietario", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Eredita_proprietario() As String
            Get
                Return ResourceManager.GetString("Eredita_proprietario", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Eredita_proprietario_da_postazione() As String
            Get
                Return ResourceManager.GetString("Eredita_proprietario_da_postazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore() As String
            Get
                Return ResourceManager.GetString("Errore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore_aggiornamento_hardware_simile() As String
            Get
                Return ResourceManager.GetString("Errore_aggiornamento_hardware_simile", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore_durante_il_caricamento_del_controllo() As String
            Get
                Return ResourceManager.GetString("Errore_durante_il_caricamento_del_controllo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore_durante_il_caricamento_dell_assembly_LanleRixDatabasedll_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Errore_durante_il_caricamento_dell_assembly_LanleRixDatabasedll_Il_sistema_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore_durante_il_test_della_presenza_dei_prerequisiti_di_LanleRix_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Errore_durante_il_test_della_presenza_dei_prerequisiti_di_LanleRix_Il_sistema_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore_durante_l_annotazione_delle_azioni_da_compiere_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Errore_durante_l_annotazione_delle_azioni_da_compiere_Il_sistema_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore_durante_l_apertura_del_file_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Errore_durante_l_apertura_del_file_Il_sistema_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore_durante_l_installazione_di() As String
            Get
                Return ResourceManager.GetString("Errore_durante_l_installazione_di", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore_durante_la_configurazione_del_pool_di_applicazioni() As String
            Get
                Return ResourceManager.GetString("Errore_durante_la_configurazione_del_pool_di_applicazioni", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore_durante_la_creazione_della_directory_selezionata_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Errore_durante_la_creazione_della_directory_selezionata_Il_sistema_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore_durante_la_lettura_dell_esito_della_creazione_del_database_di_LanleRix_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Errore_durante_la_lettura_dell_esito_della_creazione_del_database_di_LanleRix_Il_sistema_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore_durante_la_lettura_della_tabella() As String
            Get
                Return ResourceManager.GetString("Errore_durante_la_lettura_della_tabella", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore_durante_la_migrazione_della_chiave_PercorsoDameWare_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Errore_durante_la_migrazione_della_chiave_PercorsoDameWare_Il_sistema_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore_durante_la_migrazione_della_chiave_PercorsoGestioneComputer_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Errore_durante_la_migrazione_della_chiave_PercorsoGestioneComputer_Il_sistema_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore_durante_la_migrazione_della_chiave_PercorsoTerminalServer_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Errore_durante_la_migrazione_della_chiave_PercorsoTerminalServer_Il_sistema_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore_durante_la_migrazione_della_chiave_PercorsoVNC_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Errore_durante_la_migrazione_della_chiave_PercorsoVNC_Il_sistema_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore_durante_la_rimozione_di() As String
            Get
                Return ResourceManager.GetString("Errore_durante_la_rimozione_di", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERRORE_LETTURA() As String
            Get
                Return ResourceManager.GetString("ERRORE_LETTURA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errori_durante_il_controllo_successivo_all_installazione_di_LanleRix_Connector() As String
            Get
                Return ResourceManager.GetString("Errori_durante_il_controllo_successivo_all_installazione_di_LanleRix_Connector", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errori_durante_il_controllo_successivo_all_installazione_di_LanleRix_Connector_per_Microsoft_SCCM() As String
            Get
                Return ResourceManager.GetString("Errori_durante_il_controllo_successivo_all_installazione_di_LanleRix_Connector_per_Microsoft_SCCM", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errori_durante_il_controllo_successivo_all_installazione_di_LanleRix_Portal_Connector() As String
            Get
                Return ResourceManager.GetString("Errori_durante_il_controllo_successivo_all_installazione_di_LanleRix_Portal_Connector", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errori_durante_il_controllo_successivo_all_installazione_di_LanleRix_Web_Connector() As String
            Get
                Return ResourceManager.GetString("Errori_durante_il_controllo_successivo_all_installazione_di_LanleRix_Web_Connector", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errori_durante_l_apertura_del_file_Il_file_potrebbe_essere_stato_rimosso_o_non_essere_più_accessibile() As String
            Get
                Return ResourceManager.GetString("Errori_durante_l_apertura_del_file_Il_file_potrebbe_essere_stato_rimosso_o_non_essere_più_accessibile", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errori_durante_l_apertura_della_cartella_La_cartella_potrebbe_essere_stata_rimossa_o_non_essere_più_accessibile() As String
            Get
                Return ResourceManager.GetString("Errori_durante_l_apertura_della_cartella_La_cartella_potrebbe_essere_stata_rimossa_o_non_essere_più_accessibile", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errori_durante_l_operazione_SendKeys_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Errori_durante_l_operazione_SendKeys_Il_sistema_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errori_durante_la_configurazione_della_cartella_users_per_il_connettore() As String
            Get
                Return ResourceManager.GetString("Errori_durante_la_configurazione_della_cartella_users_per_il_connettore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errori_durante_la_configurazione_di_LanleRix_Portal_Connector() As String
            Get
                Return ResourceManager.GetString("Errori_durante_la_configurazione_di_LanleRix_Portal_Connector", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errori_durante_la_configurazione_di_LanleRix_Web_Connector() As String
            Get
                Return ResourceManager.GetString("Errori_durante_la_configurazione_di_LanleRix_Web_Connector", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errori_durante_la_creazione_del_file_webconfig_di_LanleRix_Portal_Connector() As String
            Get
                Return ResourceManager.GetString("Errori_durante_la_creazione_del_file_webconfig_di_LanleRix_Portal_Connector", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errori_durante_la_creazione_dell_organizzazione() As String
            Get
                Return ResourceManager.GetString("Errori_durante_la_creazione_dell_organizzazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errori_durante_la_fase_di_arresto_del_servizio_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Errori_durante_la_fase_di_arresto_del_servizio_Il_sistema_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errori_durante_la_fase_di_avvio_del_servizio_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Errori_durante_la_fase_di_avvio_del_servizio_Il_sistema_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errori_durante_la_scrittura_della_chiave_di_registro_di_LanleRix_Portal_Connector() As String
            Get
                Return ResourceManager.GetString("Errori_durante_la_scrittura_della_chiave_di_registro_di_LanleRix_Portal_Connector", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errori_durante_la_scrittura_delle_informazioni_relative_all_installazione_precedente_di_LanleRix_Portal_Connector() As String
            Get
                Return ResourceManager.GetString("Errori_durante_la_scrittura_delle_informazioni_relative_all_installazione_precedente_di_LanleRix_Portal_Connector", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errori_durante_la_scrittura_delle_informazioni_relative_all_installazione_precedente_di_LanleRix_Web_Connector() As String
            Get
                Return ResourceManager.GetString("Errori_durante_la_scrittura_delle_informazioni_relative_all_installazione_precedente_di_LanleRix_Web_Connector", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errori_riscontrati_durante_l_operazione_SendKeys() As String
            Get
                Return ResourceManager.GetString("Errori_riscontrati_durante_l_operazione_SendKeys", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errori_riscontrati_durante_la_cancellazione_del_file_scaricato_parzialmente_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Errori_riscontrati_durante_la_cancellazione_del_file_scaricato_parzialmente_Il_sistema_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Esci() As String
            Get
                Return ResourceManager.GetString("Esci", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Esegui_il_controllo_degli_aggiornamenti_in_avvio() As String
            Get
                Return ResourceManager.GetString("Esegui_il_controllo_degli_aggiornamenti_in_avvio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property esiste_già_Continuando_con_l_importazione_i_suoi_elementi_potrebbero_essere_sovrascritti_Vuoi_proseguire() As String
            Get
                Return ResourceManager.GetString("esiste_già_Continuando_con_l_importazione_i_suoi_elementi_potrebbero_essere_sovrascritti_Vuoi_proseguire", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Esporta() As String
            Get
                Return ResourceManager.GetString("Esporta", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Esporta_query() As String
            Get
                Return ResourceManager.GetString("Esporta_query", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Estrai() As String
            Get
                Return ResourceManager.GetString("Estrai", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Etichette_esterne() As String
            Get
                Return ResourceManager.GetString("Etichette_esterne", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Export_organizzazione() As String
            Get
                Return ResourceManager.GetString("Export_organizzazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Falso() As String
            Get
                Return ResourceManager.GetString("Falso", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Fax() As String
            Get
                Return ResourceManager.GetString("Fax", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File() As String
            Get
                Return ResourceManager.GetString("File", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_attivazione_di_LanleRix() As String
            Get
                Return ResourceManager.GetString("File_attivazione_di_LanleRix", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Configurazione_di_LanleRix() As String
            Get
                Return ResourceManager.GetString("File_Configurazione_di_LanleRix", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_configurazione_di_LanleRix_Console() As String
            Get
                Return ResourceManager.GetString("File_configurazione_di_LanleRix_Console", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_di_testo_separati_da_tabulazione() As String
            Get
                Return ResourceManager.GetString("File_di_testo_separati_da_tabulazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_eseguibili() As String
            Get
                Return ResourceManager.GetString("File_eseguibili", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_MSI() As String
            Get
                Return ResourceManager.GetString("File_MSI", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_oggetto_di_LanleRix() As String
            Get
                Return ResourceManager.GetString("File_oggetto_di_LanleRix", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_query_di_LanleRix() As String
            Get
                Return ResourceManager.GetString("File_query_di_LanleRix", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_query_di_LanleRix_v2() As String
            Get
                Return ResourceManager.GetString("File_query_di_LanleRix_v2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Windows_Bitmap() As String
            Get
                Return ResourceManager.GetString("File_Windows_Bitmap", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Filtra_gli_eventi() As String
            Get
                Return ResourceManager.GetString("Filtra_gli_eventi", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Filtra_per_oggetto() As String
            Get
                Return ResourceManager.GetString("Filtra_per_oggetto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Filtrato() As String
            Get
                Return ResourceManager.GetString("Filtrato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Filtro() As String
            Get
                Return ResourceManager.GetString("Filtro", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Fine_installazione() As String
            Get
                Return ResourceManager.GetString("Fine_installazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Finestre() As String
            Get
                Return ResourceManager.GetString("Finestre", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Flag_non_definito() As String
            Get
                Return ResourceManager.GetString("Flag_non_definito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Flag1() As String
            Get
                Return ResourceManager.GetString("Flag1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Flag2() As String
            Get
                Return ResourceManager.GetString("Flag2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Flag3() As String
            Get
                Return ResourceManager.GetString("Flag3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Font() As String
            Get
                Return ResourceManager.GetString("Font", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Formato() As String
            Get
                Return ResourceManager.GetString("Formato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Formato_data_breve() As String
            Get
                Return ResourceManager.GetString("Formato_data_breve", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Formato_data_breve_tabelle() As String
            Get
                Return ResourceManager.GetString("Formato_data_breve_tabelle", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Formato_data_e_ora_breve() As String
            Get
                Return ResourceManager.GetString("Formato_data_e_ora_breve", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Formato_data_e_ora_lunga() As String
            Get
                Return ResourceManager.GetString("Formato_data_e_ora_lunga", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Formato_data_lunga() As String
            Get
                Return ResourceManager.GetString("Formato_data_lunga", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Formato_del_file_non_riconosciuto() As String
            Get
                Return ResourceManager.GetString("Formato_del_file_non_riconosciuto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Formato_immagine_non_valido_Caricare_una_immagine_32x32() As String
            Get
                Return ResourceManager.GetString("Formato_immagine_non_valido_Caricare_una_immagine_32x32", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Formato_intervallo_breve() As String
            Get
                Return ResourceManager.GetString("Formato_intervallo_breve", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Formato_intervallo_lungo() As String
            Get
                Return ResourceManager.GetString("Formato_intervallo_lungo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Formato_percentuale() As String
            Get
                Return ResourceManager.GetString("Formato_percentuale", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Fornitore() As String
            Get
                Return ResourceManager.GetString("Fornitore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Fornitore_acquisto() As String
            Get
                Return ResourceManager.GetString("Fornitore_acquisto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Fornitore_non_definito() As String
            Get
                Return ResourceManager.GetString("Fornitore_non_definito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Fornitore_predefinito() As String
            Get
                Return ResourceManager.GetString("Fornitore_predefinito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Fornitore_supporto() As String
            Get
                Return ResourceManager.GetString("Fornitore_supporto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Francese() As String
            Get
                Return ResourceManager.GetString("Francese", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Funzionamento() As String
            Get
                Return ResourceManager.GetString("Funzionamento", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Fuori_tempo() As String
            Get
                Return ResourceManager.GetString("Fuori_tempo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Gestione_asset() As String
            Get
                Return ResourceManager.GetString("Gestione_asset", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Gestione_colonne() As String
            Get
                Return ResourceManager.GetString("Gestione_colonne", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Gestione_connettori() As String
            Get
                Return ResourceManager.GetString("Gestione_connettori", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Gestione_connettori_Open() As String
            Get
                Return ResourceManager.GetString("Gestione_connettori_Open", resourceCulture)
            End Get
        End Property

    End Module
End Namespace
