Namespace My.Resources

    Partial Friend Module Resources

        Friend ReadOnly Property L_approvazione_per_l_elemento_è_stata_revocata() As String
            Get
                Return ResourceManager.GetString("L_approvazione_per_l_elemento_è_stata_revocata", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_approvazione_sarà_rimossa_a_tutti_i_ticket_selezionati() As String
            Get
                Return ResourceManager.GetString("L_approvazione_sarà_rimossa_a_tutti_i_ticket_selezionati", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_autenticazione_Windows_non_è_abilitata_su_Microsoft_Information_Server_installato_sul_computer_corrente() As String
            Get
                Return ResourceManager.GetString("L_autenticazione_Windows_non_è_abilitata_su_Microsoft_Information_Server_installato_su" & _
                        "l_computer_corrente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_elemento_è() As String
            Get
                Return ResourceManager.GetString("L_elemento_è", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_elemento_è_stato_approvato() As String
            Get
                Return ResourceManager.GetString("L_elemento_è_stato_approvato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_eliminazione_di_un_contratto_è_un_azione_irreversibile() As String
            Get
                Return ResourceManager.GetString("L_eliminazione_di_un_contratto_è_un_azione_irreversibile", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_eliminazione_di_un_fornitore_è_un_azione_irreversibile() As String
            Get
                Return ResourceManager.GetString("L_eliminazione_di_un_fornitore_è_un_azione_irreversibile", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_eliminazione_di_un_oggetto_hardware_è_un_azione_irreversibile() As String
            Get
                Return ResourceManager.GetString("L_eliminazione_di_un_oggetto_hardware_è_un_azione_irreversibile", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_eliminazione_di_un_servizio_enterprise_è_un_azione_irreversibile() As String
            Get
                Return ResourceManager.GetString("L_eliminazione_di_un_servizio_enterprise_è_un_azione_irreversibile", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_eliminazione_di_un_ticket_di_supporto_è_un_azione_irreversibile() As String
            Get
                Return ResourceManager.GetString("L_eliminazione_di_un_ticket_di_supporto_è_un_azione_irreversibile", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_eliminazione_di_una_postazione_è_un_azione_irreversibile() As String
            Get
                Return ResourceManager.GetString("L_eliminazione_di_una_postazione_è_un_azione_irreversibile", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_esecuzione_del_comando_è_in_corso() As String
            Get
                Return ResourceManager.GetString("L_esecuzione_del_comando_è_in_corso", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_esecuzione_del_comando_è_stata_interrotta() As String
            Get
                Return ResourceManager.GetString("L_esecuzione_del_comando_è_stata_interrotta", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_installazione_del_servizio() As String
            Get
                Return ResourceManager.GetString("L_installazione_del_servizio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_installazione_di_LanleRix_Connector_è_fallita() As String
            Get
                Return ResourceManager.GetString("L_installazione_di_LanleRix_Connector_è_fallita", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_installazione_di_LanleRix_Connector_per_Microsoft_SCCM_è_fallita() As String
            Get
                Return ResourceManager.GetString("L_installazione_di_LanleRix_Connector_per_Microsoft_SCCM_è_fallita", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_installazione_di_LanleRix_Portal_Connector_è_fallita() As String
            Get
                Return ResourceManager.GetString("L_installazione_di_LanleRix_Portal_Connector_è_fallita", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_installazione_di_LanleRix_Portal_Connector_è_stata_annullata() As String
            Get
                Return ResourceManager.GetString("L_installazione_di_LanleRix_Portal_Connector_è_stata_annullata", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_installazione_di_LanleRix_Web_Connector_è_fallita() As String
            Get
                Return ResourceManager.GetString("L_installazione_di_LanleRix_Web_Connector_è_fallita", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_installazione_di_LanleRix_Web_Connector_è_stata_annullata() As String
            Get
                Return ResourceManager.GetString("L_installazione_di_LanleRix_Web_Connector_è_stata_annullata", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_installazione_gestita_dei_connettori_web_non_è_disponibile_su_questo_sistema_operativo() As String
            Get
                Return ResourceManager.GetString("L_installazione_gestita_dei_connettori_web_non_è_disponibile_su_questo_sistema_operativ" & _
                        "o", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_installazione_gestita_di_LanleRix_Web_Connector_non_è_supportata_per_questo_sistema_operativo() As String
            Get
                Return ResourceManager.GetString("L_installazione_gestita_di_LanleRix_Web_Connector_non_è_supportata_per_questo_sistema_oper" & _
                        "ativo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_oggetto() As String
            Get
                Return ResourceManager.GetString("L_oggetto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_oggetto_assegnato_al_ticket_non_esiste() As String
            Get
                Return ResourceManager.GetString("L_oggetto_assegnato_al_ticket_non_esiste", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_oggetto_è_stato_eliminato_correttamente() As String
            Get
                Return ResourceManager.GetString("L_oggetto_è_stato_eliminato_correttamente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_oggetto_hardware_con() As String
            Get
                Return ResourceManager.GetString("L_oggetto_hardware_con", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_oggetto_hardware_presente_nel_file_di_input() As String
            Get
                Return ResourceManager.GetString("L_oggetto_hardware_presente_nel_file_di_input", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_oggetto_hardware_specificato_non_esiste() As String
            Get
                Return ResourceManager.GetString("L_oggetto_hardware_specificato_non_esiste", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_oggetto_non_è_stato_ancora_aggiornato_nel_database_di_LanleRix() As String
            Get
                Return ResourceManager.GetString("L_oggetto_non_è_stato_ancora_aggiornato_nel_database_di_LanleRix", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_oggetto_non_è_stato_trovato_nel_dataBase() As String
            Get
                Return ResourceManager.GetString("L_oggetto_non_è_stato_trovato_nel_dataBase", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_oggetto_query_non_può_essere_visualizzato_perché_la_versione_della_query() As String
            Get
                Return ResourceManager.GetString("L_oggetto_query_non_può_essere_visualizzato_perché_la_versione_della_query", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_oggetto_query_non_può_essere_visualizzato_perché_la_versione_della_query_e_la_versione_del_database_non_coincidono() As String
            Get
                Return ResourceManager.GetString("L_oggetto_query_non_può_essere_visualizzato_perché_la_versione_della_query_e_la_versione" & _
                        "_del_database_non_coincidono", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_oggetto_richiesto_non_è_stato_trovato_È_possibile_che_sia_stato_rimosso_nel_frattempo_da_un_altro_utente_oppure_che_il_server_non_sia_momentaneamente_disponibile() As String
            Get
                Return ResourceManager.GetString("L_oggetto_richiesto_non_è_stato_trovato_È_possibile_che_sia_stato_rimosso_nel_frattempo_" & _
                        "da_un_altro_utente_oppure_che_il_server_non_sia_momentaneamente_disponibile", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_oggetto_selezionato_ha_già() As String
            Get
                Return ResourceManager.GetString("L_oggetto_selezionato_ha_già", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_oggetto_selezionato_ha_già_un_ticket_aperto() As String
            Get
                Return ResourceManager.GetString("L_oggetto_selezionato_ha_già_un_ticket_aperto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_oggetto_selezionato_sarà_eliminato() As String
            Get
                Return ResourceManager.GetString("L_oggetto_selezionato_sarà_eliminato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_oggetto_selezionato_sarà_scaricato() As String
            Get
                Return ResourceManager.GetString("L_oggetto_selezionato_sarà_scaricato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_oggetto_selezionato_sarà_trasferito() As String
            Get
                Return ResourceManager.GetString("L_oggetto_selezionato_sarà_trasferito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_operazione_di_aggiornamento_è_stata_interrotta_dall_utente() As String
            Get
                Return ResourceManager.GetString("L_operazione_di_aggiornamento_è_stata_interrotta_dall_utente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_operazione_di_aggiornamento_è_terminata() As String
            Get
                Return ResourceManager.GetString("L_operazione_di_aggiornamento_è_terminata", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_operazione_è_stata_annullata() As String
            Get
                Return ResourceManager.GetString("L_operazione_è_stata_annullata", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_operazione_non_richiede_il_riavvio_del_computer() As String
            Get
                Return ResourceManager.GetString("L_operazione_non_richiede_il_riavvio_del_computer", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_operazione_richiede_il_riavvio_del_computer_per_essere_completata() As String
            Get
                Return ResourceManager.GetString("L_operazione_richiede_il_riavvio_del_computer_per_essere_completata", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_utente_è_stato_eliminato() As String
            Get
                Return ResourceManager.GetString("L_utente_è_stato_eliminato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_utente_Microsoft_associato_alla_postazione() As String
            Get
                Return ResourceManager.GetString("L_utente_Microsoft_associato_alla_postazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_utente_specificato_non_è_un_utente_di_dominio_valido() As String
            Get
                Return ResourceManager.GetString("L_utente_specificato_non_è_un_utente_di_dominio_valido", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_cancellazione_dei_ticket_può_generare_un_numero_elevato_di_messaggi_di_avviso() As String
            Get
                Return ResourceManager.GetString("La_cancellazione_dei_ticket_può_generare_un_numero_elevato_di_messaggi_di_avviso", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_chiamata_di_assistenza_specificata_non_esiste_o_non_si_possiedono_sufficienti_diritti_per_visualizzarla() As String
            Get
                Return ResourceManager.GetString("La_chiamata_di_assistenza_specificata_non_esiste_o_non_si_possiedono_sufficienti_diritti" & _
                        "_per_visualizzarla", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_configurazione_dei_tool_di_controllo_remoto_è_stata_migrata_alla_nuova_versione_che_offre_funzionalità_ancora_più_potenti_Per_informazioni_su_questo_argomento_è_possibile_richiamare_la_guida_in_linea_premendo_F1_e_consultare_l_argomento_LanleRix_Console_Controllo_remoto_di_un_host() As String
            Get
                Return ResourceManager.GetString("La_configurazione_dei_tool_di_controllo_remoto_è_stata_migrata_alla_nuova_versione_che_o" & _
                        "ffre_funzionalità_ancora_più_potenti_Per_informazioni_su_questo_argomento_è_poss" & _
                        "ibile_richiamare_la_guida_in_linea_premendo_F1_e_consultare_l_argomento_LanleRix_Co" & _
                        "nsole_Controllo_remoto_di_un_host", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_configurazione_del_database_di_LanleRix_non_è_riconosciuta() As String
            Get
                Return ResourceManager.GetString("La_configurazione_del_database_di_LanleRix_non_è_riconosciuta", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_configurazione_del_pool_di_applicazioni_è_fallita() As String
            Get
                Return ResourceManager.GetString("La_configurazione_del_pool_di_applicazioni_è_fallita", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_configurazione_di_LanleRix_Console_è_stata_salvata() As String
            Get
                Return ResourceManager.GetString("La_configurazione_di_LanleRix_Console_è_stata_salvata", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_configurazione_di_LanleRix_Console_è_stata_sovrascritta() As String
            Get
                Return ResourceManager.GetString("La_configurazione_di_LanleRix_Console_è_stata_sovrascritta", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_copertura_del_contratto_non_è_stata_specificata_Vuoi_procedere_ugualmente() As String
            Get
                Return ResourceManager.GetString("La_copertura_del_contratto_non_è_stata_specificata_Vuoi_procedere_ugualmente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_directory_selezionata_non_esiste_Vuoi_crearla() As String
            Get
                Return ResourceManager.GetString("La_directory_selezionata_non_esiste_Vuoi_crearla", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_disapprovazione_del_ticket_sarà_rimossa() As String
            Get
                Return ResourceManager.GetString("La_disapprovazione_del_ticket_sarà_rimossa", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_disapprovazione_sarà_rimossa_a_tutti_i_ticket_selezionati() As String
            Get
                Return ResourceManager.GetString("La_disapprovazione_sarà_rimossa_a_tutti_i_ticket_selezionati", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_disinstallazione_di_LanleRix_Connector_è_fallita() As String
            Get
                Return ResourceManager.GetString("La_disinstallazione_di_LanleRix_Connector_è_fallita", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_disinstallazione_di_LanleRix_Connector_per_Microsoft_SCCM_è_fallita() As String
            Get
                Return ResourceManager.GetString("La_disinstallazione_di_LanleRix_Connector_per_Microsoft_SCCM_è_fallita", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_disinstallazione_di_LanleRix_Portal_Connector_è_fallita() As String
            Get
                Return ResourceManager.GetString("La_disinstallazione_di_LanleRix_Portal_Connector_è_fallita", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_disinstallazione_di_LanleRix_Web_Connector_è_fallita() As String
            Get
                Return ResourceManager.GetString("La_disinstallazione_di_LanleRix_Web_Connector_è_fallita", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_lavorazione_del_ticket_è_stata_arrestata_correttamente() As String
            Get
                Return ResourceManager.GetString("La_lavorazione_del_ticket_è_stata_arrestata_correttamente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_lavorazione_del_ticket_è_stata_avviata_correttamente() As String
            Get
                Return ResourceManager.GetString("La_lavorazione_del_ticket_è_stata_avviata_correttamente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_libreria_di_amministrazione_di_Microsoft_Internet_Information_Server_non_è_stata_trovata_sul_computer_corrente() As String
            Get
                Return ResourceManager.GetString("La_libreria_di_amministrazione_di_Microsoft_Internet_Information_Server_non_è_stata_trova" & _
                        "ta_sul_computer_corrente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_licenza_del_database() As String
            Get
                Return ResourceManager.GetString("La_licenza_del_database", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_licenza_è_scaduta() As String
            Get
                Return ResourceManager.GetString("La_licenza_è_scaduta", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_licenza_è_scaduta_il() As String
            Get
                Return ResourceManager.GetString("La_licenza_è_scaduta_il", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_licenza_scadrà_il() As String
            Get
                Return ResourceManager.GetString("La_licenza_scadrà_il", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_modifica_del_linguaggio_avrà_effetto_solo_al_riavvio_di_LanleRix_Console() As String
            Get
                Return ResourceManager.GetString("La_modifica_del_linguaggio_avrà_effetto_solo_al_riavvio_di_LanleRix_Console", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_nuova_versione_del_connettore_è() As String
            Get
                Return ResourceManager.GetString("La_nuova_versione_del_connettore_è", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_pagina_corrente_è_stata_modificata_Proseguendo_le_modifiche_apportate_andranno_perse_Vuoi_proseguire() As String
            Get
                Return ResourceManager.GetString("La_pagina_corrente_è_stata_modificata_Proseguendo_le_modifiche_apportate_andranno_perse_V" & _
                        "uoi_proseguire", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_pagina_è_stata_salvata_correttamente() As String
            Get
                Return ResourceManager.GetString("La_pagina_è_stata_salvata_correttamente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_postazione() As String
            Get
                Return ResourceManager.GetString("La_postazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_postazione_selezionata_non_esiste() As String
            Get
                Return ResourceManager.GetString("La_postazione_selezionata_non_esiste", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_postazione_selezionata_sarà_eliminata() As String
            Get
                Return ResourceManager.GetString("La_postazione_selezionata_sarà_eliminata", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_postazione_selezionata_sarà_spostata_nella_posizione_di_uscita() As String
            Get
                Return ResourceManager.GetString("La_postazione_selezionata_sarà_spostata_nella_posizione_di_uscita", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_postazione_selezionata_sarà_trasferita() As String
            Get
                Return ResourceManager.GetString("La_postazione_selezionata_sarà_trasferita", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_priorità_del_contratto_non_è_stata_specificata_Vuoi_procedere_ugualmente() As String
            Get
                Return ResourceManager.GetString("La_priorità_del_contratto_non_è_stata_specificata_Vuoi_procedere_ugualmente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_procedura_è_terminata() As String
            Get
                Return ResourceManager.GetString("La_procedura_è_terminata", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_versione_del_connettore_installato_non_corrisponde_alla_versione_pubblicata() As String
            Get
                Return ResourceManager.GetString("La_versione_del_connettore_installato_non_corrisponde_alla_versione_pubblicata", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_versione_del_file_non_è_compatibile_con_la_versione_corrente_del_database() As String
            Get
                Return ResourceManager.GetString("La_versione_del_file_non_è_compatibile_con_la_versione_corrente_del_database", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_versione_del_nuovo_assembly_è() As String
            Get
                Return ResourceManager.GetString("La_versione_del_nuovo_assembly_è", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_versione_minima_richiesta_di_Microsoft_Internet_Information_Server_non_è_installata_sul_computer_corrente() As String
            Get
                Return ResourceManager.GetString("La_versione_minima_richiesta_di_Microsoft_Internet_Information_Server_non_è_installata_su" & _
                        "l_computer_corrente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Larghezza() As String
            Get
                Return ResourceManager.GetString("Larghezza", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Larghezza_bordo() As String
            Get
                Return ResourceManager.GetString("Larghezza_bordo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Lavorazione() As String
            Get
                Return ResourceManager.GetString("Lavorazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Lavorazione_multipla() As String
            Get
                Return ResourceManager.GetString("Lavorazione_multipla", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Layout() As String
            Get
                Return ResourceManager.GetString("Layout", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Le_estensioni_ISAPI_e_o_il_filtro_ISAPI_non_sono_abilitati_su_Microsoft_Information_Server_installato_sul_computer_corrente() As String
            Get
                Return ResourceManager.GetString("Le_estensioni_ISAPI_e_o_il_filtro_ISAPI_non_sono_abilitati_su_Microsoft_Information_Serv" & _
                        "er_installato_sul_computer_corrente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Le_pagine_ASPNET_45_non_sono_abilitate_su_Internet_Information_Server_installato_sul_computer_corrente() As String
            Get
                Return ResourceManager.GetString("Le_pagine_ASPNET_45_non_sono_abilitate_su_Internet_Information_Server_installato_sul_comp" & _
                        "uter_corrente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Legenda() As String
            Get
                Return ResourceManager.GetString("Legenda", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Leggere_il_contratto_di_licenza_Scegliere_Accetto_per_accettare_i_termini_del_contratto_quindi_fare_clic_su_Avanti_In_caso_contrario_scegliere_Annulla() As String
            Get
                Return ResourceManager.GetString("Leggere_il_contratto_di_licenza_Scegliere_Accetto_per_accettare_i_termini_del_contratto_q" & _
                        "uindi_fare_clic_su_Avanti_In_caso_contrario_scegliere_Annulla", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property lettura_dei_dati_in_corso() As String
            Get
                Return ResourceManager.GetString("lettura_dei_dati_in_corso", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Licenza() As String
            Get
                Return ResourceManager.GetString("Licenza", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Limite_alla_creazione_di_oggetti() As String
            Get
                Return ResourceManager.GetString("Limite_alla_creazione_di_oggetti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Limite_di_assegnazione() As String
            Get
                Return ResourceManager.GetString("Limite_di_assegnazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Limite_di_chiusura() As String
            Get
                Return ResourceManager.GetString("Limite_di_chiusura", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Limite_di_inizio_lavorazione() As String
            Get
                Return ResourceManager.GetString("Limite_di_inizio_lavorazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Limite_evidenziazione_chiamate_minuti() As String
            Get
                Return ResourceManager.GetString("Limite_evidenziazione_chiamate_minuti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Limite_funzionamento() As String
            Get
                Return ResourceManager.GetString("Limite_funzionamento", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Linea() As String
            Get
                Return ResourceManager.GetString("Linea", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Lingua() As String
            Get
                Return ResourceManager.GetString("Lingua", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Lista_dei_connettori_Open_installati_sul_computer_locale() As String
            Get
                Return ResourceManager.GetString("Lista_dei_connettori_Open_installati_sul_computer_locale", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Lista_dei_modelli_di_messaggio() As String
            Get
                Return ResourceManager.GetString("Lista_dei_modelli_di_messaggio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Lista_trasferimenti() As String
            Get
                Return ResourceManager.GetString("Lista_trasferimenti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Livello() As String
            Get
                Return ResourceManager.GetString("Livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Livello_del_servizio() As String
            Get
                Return ResourceManager.GetString("Livello_del_servizio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Locale() As String
            Get
                Return ResourceManager.GetString("Locale", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Log_apertura_chiamate_multiple() As String
            Get
                Return ResourceManager.GetString("Log_apertura_chiamate_multiple", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Log_assegnazione_ticket() As String
            Get
                Return ResourceManager.GetString("Log_assegnazione_ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Log_eliminazione_ticket() As String
            Get
                Return ResourceManager.GetString("Log_eliminazione_ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Log_eventi() As String
            Get
                Return ResourceManager.GetString("Log_eventi", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Log_eventi_di_LanleRix_Connector() As String
            Get
                Return ResourceManager.GetString("Log_eventi_di_LanleRix_Connector", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Log_eventi_di_LanleRix_Connector_per_Microsoft_RALBETO_SCCM() As String
            Get
                Return ResourceManager.GetString("Log_eventi_di_LanleRix_Connector_per_Microsoft_RALBETO_SCCM", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Log_eventi_invio_mail() As String
            Get
                Return ResourceManager.GetString("Log_eventi_invio_mail", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Log_trasferimenti_multipli_di_oggetti() As String
            Get
                Return ResourceManager.GetString("Log_trasferimenti_multipli_di_oggetti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Log_trasferimenti_multipli_di_postazioni() As String
            Get
                Return ResourceManager.GetString("Log_trasferimenti_multipli_di_postazioni", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Login_operatore() As String
            Get
                Return ResourceManager.GetString("Login_operatore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Login_utente() As String
            Get
                Return ResourceManager.GetString("Login_utente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LanleRix_Connector() As String
            Get
                Return ResourceManager.GetString("LanleRix_Connector", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LanleRix_Connector_per_Microsoft_SCCM() As String
            Get
                Return ResourceManager.GetString("LanleRix_Connector_per_Microsoft_SCCM", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LanleRix_Console() As String
            Get
                Return ResourceManager.GetString("LanleRix_Console", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LanleRix_Console_corrente() As String
            Get
                Return ResourceManager.GetString("LanleRix_Console_corrente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LanleRix_Console_deve_essere_eseguito_con_i_privilegi_amministrativi_per_poter_eseguire_questa_funzione() As String
            Get
                Return ResourceManager.GetString("LanleRix_Console_deve_essere_eseguito_con_i_privilegi_amministrativi_per_poter_eseguire_ques" & _
                        "ta_funzione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LanleRix_Console_si_è_interrotto_inaspettatamente_durante_la_fase_precedente_di_aggiornamento_automatico_Questo_potrebbe_essere_stato_causato_ad_esempio_da_un_programma_antivirus_Vuoi_disattivare_l_aggiornamento_automatico_per_i_successivi_avvi_del_programma() As String
            Get
                Return ResourceManager.GetString("LanleRix_Console_si_è_interrotto_inaspettatamente_durante_la_fase_precedente_di_aggiornament" & _
                        "o_automatico_Questo_potrebbe_essere_stato_causato_ad_esempio_da_un_programma_ant" & _
                        "ivirus_Vuoi_disattivare_l_aggiornamento_automatico_per_i_successivi_avvi_del_pro" & _
                        "gramma", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LanleRix_Portal_Connector() As String
            Get
                Return ResourceManager.GetString("LanleRix_Portal_Connector", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LanleRix_Web_Connector() As String
            Get
                Return ResourceManager.GetString("LanleRix_Web_Connector", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LanleRix_Web_Connector_è_stato_configurato_correttamente() As String
            Get
                Return ResourceManager.GetString("LanleRix_Web_Connector_è_stato_configurato_correttamente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LanleRix_Web_Connector_è_stato_installato_correttamente() As String
            Get
                Return ResourceManager.GetString("LanleRix_Web_Connector_è_stato_installato_correttamente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ma_risulta_spostato_nella_postazione() As String
            Get
                Return ResourceManager.GetString("ma_risulta_spostato_nella_postazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Manager() As String
            Get
                Return ResourceManager.GetString("Manager", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Manuale() As String
            Get
                Return ResourceManager.GetString("Manuale", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Matricola() As String
            Get
                Return ResourceManager.GetString("Matricola", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Matricola_aziendale() As String
            Get
                Return ResourceManager.GetString("Matricola_aziendale", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Matricola_rilevata() As String
            Get
                Return ResourceManager.GetString("Matricola_rilevata", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Matricola_utente() As String
            Get
                Return ResourceManager.GetString("Matricola_utente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Memoria() As String
            Get
                Return ResourceManager.GetString("Memoria", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property mentre_per_il_file_di_input_si_trova_qui() As String
            Get
                Return ResourceManager.GetString("mentre_per_il_file_di_input_si_trova_qui", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Mese() As String
            Get
                Return ResourceManager.GetString("Mese", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Mesi() As String
            Get
                Return ResourceManager.GetString("Mesi", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Mesi_garanzia() As String
            Get
                Return ResourceManager.GetString("Mesi_garanzia", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Messaggio() As String
            Get
                Return ResourceManager.GetString("Messaggio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Messaggio_generico() As String
            Get
                Return ResourceManager.GetString("Messaggio_generico", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Messaggio_per_oggetto_hardware() As String
            Get
                Return ResourceManager.GetString("Messaggio_per_oggetto_hardware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Messaggio_per_postazione() As String
            Get
                Return ResourceManager.GetString("Messaggio_per_postazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Messaggio_per_servizio_enterprise() As String
            Get
                Return ResourceManager.GetString("Messaggio_per_servizio_enterprise", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Minimo_richiesto() As String
            Get
                Return ResourceManager.GetString("Minimo_richiesto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property minuti() As String
            Get
                Return ResourceManager.GetString("minuti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Minuti_annullamento() As String
            Get
                Return ResourceManager.GetString("Minuti_annullamento", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Minuti_annullamento_ticket() As String
            Get
                Return ResourceManager.GetString("Minuti_annullamento_ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Minuti_lavorati_delta_manuale() As String
            Get
                Return ResourceManager.GetString("Minuti_lavorati_delta_manuale", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Minuti_lavorati_totali() As String
            Get
                Return ResourceManager.GetString("Minuti_lavorati_totali", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Minuti_max() As String
            Get
                Return ResourceManager.GetString("Minuti_max", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Minuti_per_l_annullamento() As String
            Get
                Return ResourceManager.GetString("Minuti_per_l_annullamento", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Minuti_riapertura() As String
            Get
                Return ResourceManager.GetString("Minuti_riapertura", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Minuti_riapertura_ticket() As String
            Get
                Return ResourceManager.GetString("Minuti_riapertura_ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Minuti_sospensione() As String
            Get
                Return ResourceManager.GetString("Minuti_sospensione", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
