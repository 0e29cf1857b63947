Option Strict On
Option Explicit On

Namespace My.Resources

    Partial Friend Module Resources

        Friend ReadOnly Property La_lavorazione_del_ticket_è_stata_avviata_correttamente() As String
            Get
                Return ResourceManager.GetString("La_lavorazione_del_ticket_è_stata_avviata_correttamente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_lavorazione_del_ticket_è_stata_iniziata_da() As String
            Get
                Return ResourceManager.GetString("La_lavorazione_del_ticket_è_stata_iniziata_da", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_licenza_di_LanleRix_non_è_valida_Impossibile_generare_gli_script_richiesti() As String
            Get
                Return ResourceManager.GetString("La_licenza_di_LanleRix_non_è_valida_Impossibile_generare_gli_script_richiesti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_lingua_del_log_eventi_è_impostata_su() As String
            Get
                Return ResourceManager.GetString("La_lingua_del_log_eventi_è_impostata_su", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_modifica_del_tipo_di_problema_comporta_il_ripristino_di_tutti_i_valori_al_livello_predefinito() As String
            Get
                Return ResourceManager.GetString("La_modifica_del_tipo_di_problema_comporta_il_ripristino_di_tutti_i_valori_al_livell" & _
                        "o_predefinito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_nota_è() As String
            Get
                Return ResourceManager.GetString("La_nota_è", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_nota_è_stata_eliminata() As String
            Get
                Return ResourceManager.GetString("La_nota_è_stata_eliminata", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_nuova_copertura_selezionata_è() As String
            Get
                Return ResourceManager.GetString("La_nuova_copertura_selezionata_è", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_nuova_priorità_selezionata_è() As String
            Get
                Return ResourceManager.GetString("La_nuova_priorità_selezionata_è", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_persona_assistita_è_stata_aggiunta_correttamente_alla_postazione_corrente() As String
            Get
                Return ResourceManager.GetString("La_persona_assistita_è_stata_aggiunta_correttamente_alla_postazione_corrente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_pianificazione_del_servizio_può_essere_modificata_ma_non_sarà_eseguita_perché_il_connettore_è_in_pausa_in_questo_momento() As String
            Get
                Return ResourceManager.GetString("La_pianificazione_del_servizio_può_essere_modificata_ma_non_sarà_eseguita_perché_il" & _
                        "_connettore_è_in_pausa_in_questo_momento", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_porta_della_console_è() As String
            Get
                Return ResourceManager.GetString("La_porta_della_console_è", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_postazione_assistente_è_stata_aggiunta_correttamente() As String
            Get
                Return ResourceManager.GetString("La_postazione_assistente_è_stata_aggiunta_correttamente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_postazione_assistente_è_stata_rimossa_correttamente() As String
            Get
                Return ResourceManager.GetString("La_postazione_assistente_è_stata_rimossa_correttamente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_postazione_assistita_è_stata_aggiunta_correttamente() As String
            Get
                Return ResourceManager.GetString("La_postazione_assistita_è_stata_aggiunta_correttamente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_postazione_assistita_è_stata_rimossa_correttamente() As String
            Get
                Return ResourceManager.GetString("La_postazione_assistita_è_stata_rimossa_correttamente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_postazione_manager_è_stata_rimossa_correttamente() As String
            Get
                Return ResourceManager.GetString("La_postazione_manager_è_stata_rimossa_correttamente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_postazione_selezionata_non_è_autorizzata_per_il_tipo_di_problema_corrente() As String
            Get
                Return ResourceManager.GetString("La_postazione_selezionata_non_è_autorizzata_per_il_tipo_di_problema_corrente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_postazione_selezionata_non_esiste() As String
            Get
                Return ResourceManager.GetString("La_postazione_selezionata_non_esiste", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_postazione_selezionata_non_ha_recapiti_utilizzabili() As String
            Get
                Return ResourceManager.GetString("La_postazione_selezionata_non_ha_recapiti_utilizzabili", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_priorità_precedentemente_assegnata_al_ticket_non_è_autorizzata_per_il_nuovo_tipo_di_problema() As String
            Get
                Return ResourceManager.GetString("La_priorità_precedentemente_assegnata_al_ticket_non_è_autorizzata_per_il_nuovo_tipo_" & _
                        "di_problema", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_procedura_è_stata_interrotta() As String
            Get
                Return ResourceManager.GetString("La_procedura_è_stata_interrotta", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_relazione_di_dipendenza_tra_ticket_è_stata_aggiunta_correttamente() As String
            Get
                Return ResourceManager.GetString("La_relazione_di_dipendenza_tra_ticket_è_stata_aggiunta_correttamente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_relazione_di_dipendenza_tra_ticket_è_stata_rimossa_correttamente() As String
            Get
                Return ResourceManager.GetString("La_relazione_di_dipendenza_tra_ticket_è_stata_rimossa_correttamente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_richiesta_è_stata_annullata() As String
            Get
                Return ResourceManager.GetString("La_richiesta_è_stata_annullata", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_sospensione_del_ticket_è_iniziata_il() As String
            Get
                Return ResourceManager.GetString("La_sospensione_del_ticket_è_iniziata_il", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_sospensione_del_ticket_è_stata_iniziata_da() As String
            Get
                Return ResourceManager.GetString("La_sospensione_del_ticket_è_stata_iniziata_da", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_sospensione_del_ticket_è_stata_terminata_da() As String
            Get
                Return ResourceManager.GetString("La_sospensione_del_ticket_è_stata_terminata_da", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_versione_del_connettore_è() As String
            Get
                Return ResourceManager.GetString("La_versione_del_connettore_è", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_versione_del_database_non_è_compatibile_con_il_connettore() As String
            Get
                Return ResourceManager.GetString("La_versione_del_database_non_è_compatibile_con_il_connettore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_versione_dell_interprete_di_KiXtart_selezionato_è_obsoleta_Per_generare_lo_script_di_KiXtart_occorre_una_versione_più_recente() As String
            Get
                Return ResourceManager.GetString("La_versione_dell_interprete_di_KiXtart_selezionato_è_obsoleta_Per_generare_lo_script" & _
                        "_di_KiXtart_occorre_una_versione_più_recente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_versione_dell_interprete_KiXtart_selezionato() As String
            Get
                Return ResourceManager.GetString("La_versione_dell_interprete_KiXtart_selezionato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_versione_dell_interprete_KiXtart_selezionato_è_la() As String
            Get
                Return ResourceManager.GetString("La_versione_dell_interprete_KiXtart_selezionato_è_la", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_versione_è_stata_modificata_correttamente() As String
            Get
                Return ResourceManager.GetString("La_versione_è_stata_modificata_correttamente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_versione_è_stata_salvata_correttamente() As String
            Get
                Return ResourceManager.GetString("La_versione_è_stata_salvata_correttamente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_versione_minima_del_connettore_richiesta_dal_server_è() As String
            Get
                Return ResourceManager.GetString("La_versione_minima_del_connettore_richiesta_dal_server_è", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_versione_ufficiale_è_stata_trasformata_in_una_bozza_perché_è_stata_modificata() As String
            Get
                Return ResourceManager.GetString("La_versione_ufficiale_è_stata_trasformata_in_una_bozza_perché_è_stata_modificata", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_visualizzazione_dell_elenco_potrebbe_richiedere_molto_tempo() As String
            Get
                Return ResourceManager.GetString("La_visualizzazione_dell_elenco_potrebbe_richiedere_molto_tempo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Lavorazione() As String
            Get
                Return ResourceManager.GetString("Lavorazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Lavorazione_dei_ticket() As String
            Get
                Return ResourceManager.GetString("Lavorazione_dei_ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Le_dimensioni_dell_immagine_non_sono_corrette() As String
            Get
                Return ResourceManager.GetString("Le_dimensioni_dell_immagine_non_sono_corrette", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Le_modifiche_apportate_richiedono_il_riavvio_del_servizio_per_la_loro_applicazione_Vuoi_riavviare_il_servizio() As String
            Get
                Return ResourceManager.GetString("Le_modifiche_apportate_richiedono_il_riavvio_del_servizio_per_la_loro_applicazione_V" & _
                        "uoi_riavviare_il_servizio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Legenda() As String
            Get
                Return ResourceManager.GetString("Legenda", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Lettura_cartella_condivisa() As String
            Get
                Return ResourceManager.GetString("Lettura_cartella_condivisa", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Lettura_file() As String
            Get
                Return ResourceManager.GetString("Lettura_file", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Limita_il_contesto_di_aggiornamento_ad_un_solo_dominio_o_workgroup() As String
            Get
                Return ResourceManager.GetString("Limita_il_contesto_di_aggiornamento_ad_un_solo_dominio_o_workgroup", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Limita_il_contesto_di_aggiornamento_ad_una_sola_organizzazione() As String
            Get
                Return ResourceManager.GetString("Limita_il_contesto_di_aggiornamento_ad_una_sola_organizzazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Limite_fix() As String
            Get
                Return ResourceManager.GetString("Limite_fix", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Limite_response() As String
            Get
                Return ResourceManager.GetString("Limite_response", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Lingua() As String
            Get
                Return ResourceManager.GetString("Lingua", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Lingua_del_sistema_operativo() As String
            Get
                Return ResourceManager.GetString("Lingua_del_sistema_operativo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Lingua_sistema_operativo_da() As String
            Get
                Return ResourceManager.GetString("Lingua_sistema_operativo_da", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Lista_accessori() As String
            Get
                Return ResourceManager.GetString("Lista_accessori", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Lista_degli_oggetti_compatibili_con_il_tipo_di_problema() As String
            Get
                Return ResourceManager.GetString("Lista_degli_oggetti_compatibili_con_il_tipo_di_problema", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Lista_degli_utenti_con_diritto_di_lettura() As String
            Get
                Return ResourceManager.GetString("Lista_degli_utenti_con_diritto_di_lettura", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Lista_degli_utenti_in_condivisione() As String
            Get
                Return ResourceManager.GetString("Lista_degli_utenti_in_condivisione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Lista_dei_documenti_allegati() As String
            Get
                Return ResourceManager.GetString("Lista_dei_documenti_allegati", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Lista_dei_documenti_pubblici_allegati() As String
            Get
                Return ResourceManager.GetString("Lista_dei_documenti_pubblici_allegati", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Lista_dei_servizi_enterprise_autorizzati() As String
            Get
                Return ResourceManager.GetString("Lista_dei_servizi_enterprise_autorizzati", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Lista_dei_ticket_dipendenti() As String
            Get
                Return ResourceManager.GetString("Lista_dei_ticket_dipendenti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Lista_dei_ticket_principali() As String
            Get
                Return ResourceManager.GetString("Lista_dei_ticket_principali", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Lista_dei_tipi_di_oggetto_autorizzati() As String
            Get
                Return ResourceManager.GetString("Lista_dei_tipi_di_oggetto_autorizzati", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Lista_dei_tipi_di_postazione_autorizzati() As String
            Get
                Return ResourceManager.GetString("Lista_dei_tipi_di_postazione_autorizzati", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Lista_delle_operazioni_da_eseguire_all_avvio_del_Piano_Operativo() As String
            Get
                Return ResourceManager.GetString("Lista_delle_operazioni_da_eseguire_all_avvio_del_Piano_Operativo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Lista_oggetti() As String
            Get
                Return ResourceManager.GetString("Lista_oggetti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Lista_oggetti_autorizzati() As String
            Get
                Return ResourceManager.GetString("Lista_oggetti_autorizzati", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Liste_di_approvazione() As String
            Get
                Return ResourceManager.GetString("Liste_di_approvazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Livello() As String
            Get
                Return ResourceManager.GetString("Livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Lo_scaricamento_del_connettore_è_fallito() As String
            Get
                Return ResourceManager.GetString("Lo_scaricamento_del_connettore_è_fallito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Lo_script_per_l_esecuzione_dal_supporto_locale_non_è_stato_richiesto_e_non_sarà_generato() As String
            Get
                Return ResourceManager.GetString("Lo_script_per_l_esecuzione_dal_supporto_locale_non_è_stato_richiesto_e_non_sarà_gener" & _
                        "ato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Lo_stato_del_ticket_è() As String
            Get
                Return ResourceManager.GetString("Lo_stato_del_ticket_è", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Lo_stato_di_lavorazione_del_ticket_è_stato_interrotto() As String
            Get
                Return ResourceManager.GetString("Lo_stato_di_lavorazione_del_ticket_è_stato_interrotto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Locale() As String
            Get
                Return ResourceManager.GetString("Locale", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Log_apertura_ticket_multipli() As String
            Get
                Return ResourceManager.GetString("Log_apertura_ticket_multipli", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Log_creazione_oggetti() As String
            Get
                Return ResourceManager.GetString("Log_creazione_oggetti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Log_modifiche() As String
            Get
                Return ResourceManager.GetString("Log_modifiche", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Login() As String
            Get
                Return ResourceManager.GetString("Login", resourceCulture)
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

        Friend ReadOnly Property LanleRix_Connector_per_Microsoft_RALBETO() As String
            Get
                Return ResourceManager.GetString("LanleRix_Connector_per_Microsoft_RALBETO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LanleRix_Connector1() As String
            Get
                Return ResourceManager.GetString("LanleRix_Connector1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LanleRix_Database() As String
            Get
                Return ResourceManager.GetString("LanleRix_Database", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Luglio() As String
            Get
                Return ResourceManager.GetString("Luglio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Lunedì() As String
            Get
                Return ResourceManager.GetString("Lunedì", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Maggio() As String
            Get
                Return ResourceManager.GetString("Maggio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Mai() As String
            Get
                Return ResourceManager.GetString("Mai", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Manager() As String
            Get
                Return ResourceManager.GetString("Manager", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Managers() As String
            Get
                Return ResourceManager.GetString("Managers", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MANUALE() As String
            Get
                Return ResourceManager.GetString("MANUALE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Martedì() As String
            Get
                Return ResourceManager.GetString("Martedì", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Marzo() As String
            Get
                Return ResourceManager.GetString("Marzo", resourceCulture)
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

        Friend ReadOnly Property Matricola_da() As String
            Get
                Return ResourceManager.GetString("Matricola_da", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Matricola_dell_utente() As String
            Get
                Return ResourceManager.GetString("Matricola_dell_utente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Matricola_rilevata() As String
            Get
                Return ResourceManager.GetString("Matricola_rilevata", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Matricola_rilevata_da() As String
            Get
                Return ResourceManager.GetString("Matricola_rilevata_da", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Membri() As String
            Get
                Return ResourceManager.GetString("Membri", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Mercoledì() As String
            Get
                Return ResourceManager.GetString("Mercoledì", resourceCulture)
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

        Friend ReadOnly Property Mesi_di_garanzia() As String
            Get
                Return ResourceManager.GetString("Mesi_di_garanzia", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Mesi_garanzia_da() As String
            Get
                Return ResourceManager.GetString("Mesi_garanzia_da", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Messaggio() As String
            Get
                Return ResourceManager.GetString("Messaggio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Messaggio_di_errore() As String
            Get
                Return ResourceManager.GetString("Messaggio_di_errore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Messaggio_generico() As String
            Get
                Return ResourceManager.GetString("Messaggio_generico", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Messaggio_in_uscita() As String
            Get
                Return ResourceManager.GetString("Messaggio_in_uscita", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Messaggio_inviato() As String
            Get
                Return ResourceManager.GetString("Messaggio_inviato", resourceCulture)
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

        Friend ReadOnly Property Messaggistica_immediata() As String
            Get
                Return ResourceManager.GetString("Messaggistica_immediata", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Mhz() As String
            Get
                Return ResourceManager.GetString("Mhz", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Microsoft_SQL_Server_non_è_installato_sul_computer_locale_quindi_non_sono_state_create_dipendenze_di_avvio() As String
            Get
                Return ResourceManager.GetString("Microsoft_SQL_Server_non_è_installato_sul_computer_locale_quindi_non_sono_state_crea" & _
                        "te_dipendenze_di_avvio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Microsoft_System_Center_Configuration_Manager() As String
            Get
                Return ResourceManager.GetString("Microsoft_System_Center_Configuration_Manager", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Microsoft_Systems_Management_Server() As String
            Get
                Return ResourceManager.GetString("Microsoft_Systems_Management_Server", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Minuti() As String
            Get
                Return ResourceManager.GetString("Minuti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Minuti_concessi_agli_utenti_per_l_annullamento_dei_ticket() As String
            Get
                Return ResourceManager.GetString("Minuti_concessi_agli_utenti_per_l_annullamento_dei_ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Minuti_concessi_agli_utenti_per_la_riapertura_dei_ticket() As String
            Get
                Return ResourceManager.GetString("Minuti_concessi_agli_utenti_per_la_riapertura_dei_ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Minuti_concessi_agli_utenti_per_la_valutazione_dei_ticket() As String
            Get
                Return ResourceManager.GetString("Minuti_concessi_agli_utenti_per_la_valutazione_dei_ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Minuti_lavorati_aggiuntivi() As String
            Get
                Return ResourceManager.GetString("Minuti_lavorati_aggiuntivi", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Minuti_per_l_inizio_della_lavorazione() As String
            Get
                Return ResourceManager.GetString("Minuti_per_l_inizio_della_lavorazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Minuti_per_la_chiusura() As String
            Get
                Return ResourceManager.GetString("Minuti_per_la_chiusura", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Minuti_per_la_prima_assegnazione() As String
            Get
                Return ResourceManager.GetString("Minuti_per_la_prima_assegnazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Minuti_per_riapertura_chiamata() As String
            Get
                Return ResourceManager.GetString("Minuti_per_riapertura_chiamata", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Minuto() As String
            Get
                Return ResourceManager.GetString("Minuto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Modello() As String
            Get
                Return ResourceManager.GetString("Modello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Modello_CPU() As String
            Get
                Return ResourceManager.GetString("Modello_CPU", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Modello_CPU_da() As String
            Get
                Return ResourceManager.GetString("Modello_CPU_da", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Modello_di_messaggio_eliminato_correttamente() As String
            Get
                Return ResourceManager.GetString("Modello_di_messaggio_eliminato_correttamente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Modello_hardware() As String
            Get
                Return ResourceManager.GetString("Modello_hardware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Modello_hardware_da() As String
            Get
                Return ResourceManager.GetString("Modello_hardware_da", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Modello_non_definito() As String
            Get
                Return ResourceManager.GetString("Modello_non_definito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Modello_predefinito() As String
            Get
                Return ResourceManager.GetString("Modello_predefinito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Modello_rilevato() As String
            Get
                Return ResourceManager.GetString("Modello_rilevato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Modello_rilevato_BIOS() As String
            Get
                Return ResourceManager.GetString("Modello_rilevato_BIOS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Modifica() As String
            Get
                Return ResourceManager.GetString("Modifica", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Modifica_contratto() As String
            Get
                Return ResourceManager.GetString("Modifica_contratto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Modifica_del_fornitore_o_del_contratto() As String
            Get
                Return ResourceManager.GetString("Modifica_del_fornitore_o_del_contratto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Modifica_del_tipo_di_problema() As String
            Get
                Return ResourceManager.GetString("Modifica_del_tipo_di_problema", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Modifica_dell_oggetto() As String
            Get
                Return ResourceManager.GetString("Modifica_dell_oggetto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Modifica_di() As String
            Get
                Return ResourceManager.GetString("Modifica_di", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Modifica_di_stato() As String
            Get
                Return ResourceManager.GetString("Modifica_di_stato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Modifica_fatta_da() As String
            Get
                Return ResourceManager.GetString("Modifica_fatta_da", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Modifica_oggetto() As String
            Get
                Return ResourceManager.GetString("Modifica_oggetto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Modifica_tipo_di_problema() As String
            Get
                Return ResourceManager.GetString("Modifica_tipo_di_problema", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Modificato_da() As String
            Get
                Return ResourceManager.GetString("Modificato_da", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Modificato_il() As String
            Get
                Return ResourceManager.GetString("Modificato_il", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Modifiche_dei_valori() As String
            Get
                Return ResourceManager.GetString("Modifiche_dei_valori", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Modifiche_del_flusso() As String
            Get
                Return ResourceManager.GetString("Modifiche_del_flusso", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Modulo_di_stampa() As String
            Get
                Return ResourceManager.GetString("Modulo_di_stampa", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Mostra_gruppi() As String
            Get
                Return ResourceManager.GetString("Mostra_gruppi", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Mostra_in_rubrica() As String
            Get
                Return ResourceManager.GetString("Mostra_in_rubrica", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Mostra_le_proprietà_globali() As String
            Get
                Return ResourceManager.GetString("Mostra_le_proprietà_globali", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Mostra_le_proprietà_locali() As String
            Get
                Return ResourceManager.GetString("Mostra_le_proprietà_locali", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Mostra_limiti() As String
            Get
                Return ResourceManager.GetString("Mostra_limiti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Mostra_permessi() As String
            Get
                Return ResourceManager.GetString("Mostra_permessi", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Mostra_ticket_aperti() As String
            Get
                Return ResourceManager.GetString("Mostra_ticket_aperti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSISDN() As String
            Get
                Return ResourceManager.GetString("MSISDN", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nascondi_dalla_rubrica() As String
            Get
                Return ResourceManager.GetString("Nascondi_dalla_rubrica", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nega_approvazione() As String
            Get
                Return ResourceManager.GetString("Nega_approvazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nei_limiti() As String
            Get
                Return ResourceManager.GetString("Nei_limiti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nei_termini() As String
            Get
                Return ResourceManager.GetString("Nei_termini", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nessun_contratto_di_supporto() As String
            Get
                Return ResourceManager.GetString("Nessun_contratto_di_supporto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nessun_elemento_disponibile() As String
            Get
                Return ResourceManager.GetString("Nessun_elemento_disponibile", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nessun_errore() As String
            Get
                Return ResourceManager.GetString("Nessun_errore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nessun_fornitore() As String
            Get
                Return ResourceManager.GetString("Nessun_fornitore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nessun_fornitore_o_contratto_di_supporto() As String
            Get
                Return ResourceManager.GetString("Nessun_fornitore_o_contratto_di_supporto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property nessun_limite() As String
            Get
                Return ResourceManager.GetString("nessun_limite", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nessun_oggetto() As String
            Get
                Return ResourceManager.GetString("Nessun_oggetto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nessun_tipo_di_oggetto_può_essere_selezionato_per_questo_tipo_di_problema() As String
            Get
                Return ResourceManager.GetString("Nessun_tipo_di_oggetto_può_essere_selezionato_per_questo_tipo_di_problema", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nessun_valore() As String
            Get
                Return ResourceManager.GetString("Nessun_valore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nessun_valore_selezionato() As String
            Get
                Return ResourceManager.GetString("Nessun_valore_selezionato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nessuna_postazione_trovata() As String
            Get
                Return ResourceManager.GetString("Nessuna_postazione_trovata", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nessuno() As String
            Get
                Return ResourceManager.GetString("Nessuno", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nome() As String
            Get
                Return ResourceManager.GetString("Nome", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nome_connettore() As String
            Get
                Return ResourceManager.GetString("Nome_connettore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nome_contatto() As String
            Get
                Return ResourceManager.GetString("Nome_contatto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nome_contatto_alternativo() As String
            Get
                Return ResourceManager.GetString("Nome_contatto_alternativo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nome_contatto_da() As String
            Get
                Return ResourceManager.GetString("Nome_contatto_da", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nome_database() As String
            Get
                Return ResourceManager.GetString("Nome_database", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nome_del_contatto_non_specificato_Vuoi_procedere_ugualmente() As String
            Get
                Return ResourceManager.GetString("Nome_del_contatto_non_specificato_Vuoi_procedere_ugualmente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nome_dell_ultimo_documento_inserito_o_rimosso() As String
            Get
                Return ResourceManager.GetString("Nome_dell_ultimo_documento_inserito_o_rimosso", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nome_documento() As String
            Get
                Return ResourceManager.GetString("Nome_documento", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nome_dominio() As String
            Get
                Return ResourceManager.GetString("Nome_dominio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nome_file() As String
            Get
                Return ResourceManager.GetString("Nome_file", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nome_NetBIOS() As String
            Get
                Return ResourceManager.GetString("Nome_NetBIOS", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
