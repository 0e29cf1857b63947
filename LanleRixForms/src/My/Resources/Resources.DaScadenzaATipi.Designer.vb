Option Strict On
Option Explicit On

Imports System

Namespace My.Resources

    Partial Friend Module Resources

        Friend ReadOnly Property Scadenza_approvazione() As String
            Get
                Return ResourceManager.GetString("Scadenza_approvazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scadenza_assegnazione() As String
            Get
                Return ResourceManager.GetString("Scadenza_assegnazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scadenza_attività() As String
            Get
                Return ResourceManager.GetString("Scadenza_attività", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scadenza_chiusura() As String
            Get
                Return ResourceManager.GetString("Scadenza_chiusura", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scadenza_garanzia() As String
            Get
                Return ResourceManager.GetString("Scadenza_garanzia", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scadenza_inizio_lavorazione() As String
            Get
                Return ResourceManager.GetString("Scadenza_inizio_lavorazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scadenza_risposta() As String
            Get
                Return ResourceManager.GetString("Scadenza_risposta", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scadenze() As String
            Get
                Return ResourceManager.GetString("Scadenze", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scadenze_chiamata() As String
            Get
                Return ResourceManager.GetString("Scadenze_chiamata", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scaduta() As String
            Get
                Return ResourceManager.GetString("Scaduta", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scaduta_il() As String
            Get
                Return ResourceManager.GetString("Scaduta_il", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scaduto() As String
            Get
                Return ResourceManager.GetString("Scaduto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scarica() As String
            Get
                Return ResourceManager.GetString("Scarica", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scarico() As String
            Get
                Return ResourceManager.GetString("Scarico", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SCCM() As String
            Get
                Return ResourceManager.GetString("SCCM", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scegli_il_tipo_di_connessione() As String
            Get
                Return ResourceManager.GetString("Scegli_il_tipo_di_connessione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scelta_del_tipo_di_ticket() As String
            Get
                Return ResourceManager.GetString("Scelta_del_tipo_di_ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Se_si_desidera_attivare_l_impostazione_per_uno_o_più_oggetti_dipendenti_questa_attività_dovrà_essere_svolta_manualmente() As String
            Get
                Return ResourceManager.GetString("Se_si_desidera_attivare_l_impostazione_per_uno_o_più_oggetti_dipendenti_questa_attivi" &
                        "tà_dovrà_essere_svolta_manualmente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Secondi() As String
            Get
                Return ResourceManager.GetString("Secondi", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Secondo_livello() As String
            Get
                Return ResourceManager.GetString("Secondo_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Sei_sicuro_di_rimuovere_l_elemento_selezionato() As String
            Get
                Return ResourceManager.GetString("Sei_sicuro_di_rimuovere_l_elemento_selezionato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Select_() As String
            Get
                Return ResourceManager.GetString("Select_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Seleziona_il_contratto_di_supporto_predefinito_per_l_oggetto() As String
            Get
                Return ResourceManager.GetString("Seleziona_il_contratto_di_supporto_predefinito_per_l_oggetto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Seleziona_il_fornitore_e_il_contratto_di_supporto_predefiniti_per_l_oggetto() As String
            Get
                Return ResourceManager.GetString("Seleziona_il_fornitore_e_il_contratto_di_supporto_predefiniti_per_l_oggetto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Seleziona_il_fornitore_predefinito_per_l_oggetto() As String
            Get
                Return ResourceManager.GetString("Seleziona_il_fornitore_predefinito_per_l_oggetto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Seleziona_il_gruppo_di_supporto_predefinito_per_l_oggetto() As String
            Get
                Return ResourceManager.GetString("Seleziona_il_gruppo_di_supporto_predefinito_per_l_oggetto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Seleziona_il_tipo_di_proprietà_da_mostrare() As String
            Get
                Return ResourceManager.GetString("Seleziona_il_tipo_di_proprietà_da_mostrare", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Seleziona_un_contratto_di_supporto_specifico() As String
            Get
                Return ResourceManager.GetString("Seleziona_un_contratto_di_supporto_specifico", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Seleziona_un_fornitore_e_un_contratto_di_supporto_specifici() As String
            Get
                Return ResourceManager.GetString("Seleziona_un_fornitore_e_un_contratto_di_supporto_specifici", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Seleziona_un_fornitore_specifico() As String
            Get
                Return ResourceManager.GetString("Seleziona_un_fornitore_specifico", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Seleziona_un_gruppo_di_supporto_specifico() As String
            Get
                Return ResourceManager.GetString("Seleziona_un_gruppo_di_supporto_specifico", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Seleziona_un_oggetto() As String
            Get
                Return ResourceManager.GetString("Seleziona_un_oggetto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Seleziona_un_oggetto_da_allegare_al_ticket() As String
            Get
                Return ResourceManager.GetString("Seleziona_un_oggetto_da_allegare_al_ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Seleziona_un_oggetto_hardware_nel_gruppo_degli_oggetti_predefiniti_di_questo_Piano_Operativo() As String
            Get
                Return ResourceManager.GetString("Seleziona_un_oggetto_hardware_nel_gruppo_degli_oggetti_predefiniti_di_questo_Piano_Oper" &
                        "ativo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Seleziona_un_oggetto_hardware_specifico() As String
            Get
                Return ResourceManager.GetString("Seleziona_un_oggetto_hardware_specifico", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Seleziona_un_oggetto_specifico() As String
            Get
                Return ResourceManager.GetString("Seleziona_un_oggetto_specifico", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Seleziona_un_Servizio_Enterprise_nel_gruppo_degli_oggetti_predefiniti_di_questo_Piano_Operativo() As String
            Get
                Return ResourceManager.GetString("Seleziona_un_Servizio_Enterprise_nel_gruppo_degli_oggetti_predefiniti_di_questo_Piano_O" &
                        "perativo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Seleziona_un_Servizio_Enterprise_specifico() As String
            Get
                Return ResourceManager.GetString("Seleziona_un_Servizio_Enterprise_specifico", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Seleziona_un_tipo_di_contatto() As String
            Get
                Return ResourceManager.GetString("Seleziona_un_tipo_di_contatto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Seleziona_una_operazione_esistente() As String
            Get
                Return ResourceManager.GetString("Seleziona_una_operazione_esistente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Seleziona_una_postazione_nel_gruppo_degli_oggetti_predefiniti_di_questo_Piano_Operativo() As String
            Get
                Return ResourceManager.GetString("Seleziona_una_postazione_nel_gruppo_degli_oggetti_predefiniti_di_questo_Piano_Operativo" &
                        "", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Seleziona_una_postazione_specifica() As String
            Get
                Return ResourceManager.GetString("Seleziona_una_postazione_specifica", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Seleziona_uno_degli_oggetti_predefiniti_per_l_operazione() As String
            Get
                Return ResourceManager.GetString("Seleziona_uno_degli_oggetti_predefiniti_per_l_operazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Selezionare_prima_un_servizio() As String
            Get
                Return ResourceManager.GetString("Selezionare_prima_un_servizio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Selezionare_un_contatto() As String
            Get
                Return ResourceManager.GetString("Selezionare_un_contatto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Selezionare_un_elemento() As String
            Get
                Return ResourceManager.GetString("Selezionare_un_elemento", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Selezionare_un_oggetto() As String
            Get
                Return ResourceManager.GetString("Selezionare_un_oggetto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Selezionare_un_oggetto_hardware() As String
            Get
                Return ResourceManager.GetString("Selezionare_un_oggetto_hardware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Selezionare_un_Piano_Operativo() As String
            Get
                Return ResourceManager.GetString("Selezionare_un_Piano_Operativo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Selezionare_un_Servizio_Enterprise() As String
            Get
                Return ResourceManager.GetString("Selezionare_un_Servizio_Enterprise", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Selezionare_una_postazione() As String
            Get
                Return ResourceManager.GetString("Selezionare_una_postazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Selezione_del_contratto_di_supporto() As String
            Get
                Return ResourceManager.GetString("Selezione_del_contratto_di_supporto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Selezione_del_fornitore_e_del_contratto() As String
            Get
                Return ResourceManager.GetString("Selezione_del_fornitore_e_del_contratto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Selezione_del_gruppo_di_supporto() As String
            Get
                Return ResourceManager.GetString("Selezione_del_gruppo_di_supporto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Selezione_elemento() As String
            Get
                Return ResourceManager.GetString("Selezione_elemento", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Selezione_modulo_di_stampa() As String
            Get
                Return ResourceManager.GetString("Selezione_modulo_di_stampa", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Selezione_oggetti() As String
            Get
                Return ResourceManager.GetString("Selezione_oggetti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Selezione_tipo_problema() As String
            Get
                Return ResourceManager.GetString("Selezione_tipo_problema", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Senza_scadenza() As String
            Get
                Return ResourceManager.GetString("Senza_scadenza", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Serial_number() As String
            Get
                Return ResourceManager.GetString("Serial_number", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Serial_number_rilevato() As String
            Get
                Return ResourceManager.GetString("Serial_number_rilevato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Server() As String
            Get
                Return ResourceManager.GetString("Server", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Server_non_trovato_o_console_del_servizio_non_disponibile() As String
            Get
                Return ResourceManager.GetString("Server_non_trovato_o_console_del_servizio_non_disponibile", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Service_Level_Agreement() As String
            Get
                Return ResourceManager.GetString("Service_Level_Agreement", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Service_pack() As String
            Get
                Return ResourceManager.GetString("Service_pack", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Service_pack_del_sistema_operativo() As String
            Get
                Return ResourceManager.GetString("Service_pack_del_sistema_operativo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Service_pack_sistema_operativo_da() As String
            Get
                Return ResourceManager.GetString("Service_pack_sistema_operativo_da", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Servizi_accessori() As String
            Get
                Return ResourceManager.GetString("Servizi_accessori", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Servizi_aggiuntivi() As String
            Get
                Return ResourceManager.GetString("Servizi_aggiuntivi", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Servizi_Enterprise() As String
            Get
                Return ResourceManager.GetString("Servizi_Enterprise", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Servizi_Enterprise_autorizzati() As String
            Get
                Return ResourceManager.GetString("Servizi_Enterprise_autorizzati", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Servizio_enterprise() As String
            Get
                Return ResourceManager.GetString("Servizio_enterprise", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Servizio_web() As String
            Get
                Return ResourceManager.GetString("Servizio_web", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Servizio_Windows() As String
            Get
                Return ResourceManager.GetString("Servizio_Windows", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Settembre() As String
            Get
                Return ResourceManager.GetString("Settembre", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Si_consiglia_di_modificare_questo_valore_prima_di_proseguire() As String
            Get
                Return ResourceManager.GetString("Si_consiglia_di_modificare_questo_valore_prima_di_proseguire", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Si_è_verificato_un_errore_di_timeout() As String
            Get
                Return ResourceManager.GetString("Si_è_verificato_un_errore_di_timeout", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Si_è_verificato_un_errore_durante_lo_scaricamento_della_lista_dei_connettori_Open() As String
            Get
                Return ResourceManager.GetString("Si_è_verificato_un_errore_durante_lo_scaricamento_della_lista_dei_connettori_Open", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Si_prega_di_caricare_un_immagine_in_formato_16x16() As String
            Get
                Return ResourceManager.GetString("Si_prega_di_caricare_un_immagine_in_formato_16x16", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Si_sono_verificati_errori_durante_il_caricamento_del_file() As String
            Get
                Return ResourceManager.GetString("Si_sono_verificati_errori_durante_il_caricamento_del_file", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Si_sono_verificati_errori_durante_il_riavvio_del_connettore_È_necessario_riavviare_manualmente_il_connettore_per_renderlo_operativo() As String
            Get
                Return ResourceManager.GetString("Si_sono_verificati_errori_durante_il_riavvio_del_connettore_È_necessario_riavviare_man" &
                        "ualmente_il_connettore_per_renderlo_operativo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SID() As String
            Get
                Return ResourceManager.GetString("SID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SIM() As String
            Get
                Return ResourceManager.GetString("SIM", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Sistema() As String
            Get
                Return ResourceManager.GetString("Sistema", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Sistema_operativo() As String
            Get
                Return ResourceManager.GetString("Sistema_operativo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Sistema_operativo_da() As String
            Get
                Return ResourceManager.GetString("Sistema_operativo_da", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Sito() As String
            Get
                Return ResourceManager.GetString("Sito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Sito_web() As String
            Get
                Return ResourceManager.GetString("Sito_web", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SLA() As String
            Get
                Return ResourceManager.GetString("SLA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Sleep_Thread_Time_out_millisecondi() As String
            Get
                Return ResourceManager.GetString("Sleep_Thread_Time_out_millisecondi", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RALBETO() As String
            Get
                Return ResourceManager.GetString("RALBETO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Software() As String
            Get
                Return ResourceManager.GetString("Software", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Soglia() As String
            Get
                Return ResourceManager.GetString("Soglia", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Soluzione() As String
            Get
                Return ResourceManager.GetString("Soluzione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Sono_stati_rilevati_errori_in_fase_di_generazione_dello_script_per_il_supporto_locale_Lo_script_aggiuntivo_non_sarà_copiato_nelle_cartelle_degli_script() As String
            Get
                Return ResourceManager.GetString("Sono_stati_rilevati_errori_in_fase_di_generazione_dello_script_per_il_supporto_locale_" &
                        "Lo_script_aggiuntivo_non_sarà_copiato_nelle_cartelle_degli_script", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Sorgente() As String
            Get
                Return ResourceManager.GetString("Sorgente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Sospendi() As String
            Get
                Return ResourceManager.GetString("Sospendi", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Sospensione() As String
            Get
                Return ResourceManager.GetString("Sospensione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Sospensione_amministrativa() As String
            Get
                Return ResourceManager.GetString("Sospensione_amministrativa", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Sospensione_da() As String
            Get
                Return ResourceManager.GetString("Sospensione_da", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Sospensione_dei_ticket() As String
            Get
                Return ResourceManager.GetString("Sospensione_dei_ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Sospensione_per_riapertura_ticket() As String
            Get
                Return ResourceManager.GetString("Sospensione_per_riapertura_ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Sospensione_Riattivazione() As String
            Get
                Return ResourceManager.GetString("Sospensione_Riattivazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Sospensione_riattivazione_del_ticket() As String
            Get
                Return ResourceManager.GetString("Sospensione_riattivazione_del_ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Sospensione_ticket() As String
            Get
                Return ResourceManager.GetString("Sospensione_ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Sospensioni() As String
            Get
                Return ResourceManager.GetString("Sospensioni", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Sospesa() As String
            Get
                Return ResourceManager.GetString("Sospesa", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Sospesa_amministrativamente() As String
            Get
                Return ResourceManager.GetString("Sospesa_amministrativamente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Sospesa_assegnata() As String
            Get
                Return ResourceManager.GetString("Sospesa_assegnata", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Sospesa_chiusa() As String
            Get
                Return ResourceManager.GetString("Sospesa_chiusa", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Sospesa_da_assegnare() As String
            Get
                Return ResourceManager.GetString("Sospesa_da_assegnare", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Sospesa_per() As String
            Get
                Return ResourceManager.GetString("Sospesa_per", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Sospese() As String
            Get
                Return ResourceManager.GetString("Sospese", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Sospeso() As String
            Get
                Return ResourceManager.GetString("Sospeso", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Sospeso_per() As String
            Get
                Return ResourceManager.GetString("Sospeso_per", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Sostituisci_oggetto() As String
            Get
                Return ResourceManager.GetString("Sostituisci_oggetto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Sottrai() As String
            Get
                Return ResourceManager.GetString("Sottrai", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Sottrai_un_giorno() As String
            Get
                Return ResourceManager.GetString("Sottrai_un_giorno", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Sottrai_un_minuto() As String
            Get
                Return ResourceManager.GetString("Sottrai_un_minuto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Sottrai_un_ora() As String
            Get
                Return ResourceManager.GetString("Sottrai_un_ora", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Sovrascritto() As String
            Get
                Return ResourceManager.GetString("Sovrascritto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Sovrascrivi_i_livelli_inferiori() As String
            Get
                Return ResourceManager.GetString("Sovrascrivi_i_livelli_inferiori", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Spazio_libero() As String
            Get
                Return ResourceManager.GetString("Spazio_libero", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Specificare_un_nome_valido_per_il_database() As String
            Get
                Return ResourceManager.GetString("Specificare_un_nome_valido_per_il_database", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Specificare_un_nome_valido_per_il_server() As String
            Get
                Return ResourceManager.GetString("Specificare_un_nome_valido_per_il_server", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Sposta() As String
            Get
                Return ResourceManager.GetString("Sposta", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Stato() As String
            Get
                Return ResourceManager.GetString("Stato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Stato_approvazione() As String
            Get
                Return ResourceManager.GetString("Stato_approvazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Stato_approvazione_complessivo() As String
            Get
                Return ResourceManager.GetString("Stato_approvazione_complessivo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Stato_approvazione_locale() As String
            Get
                Return ResourceManager.GetString("Stato_approvazione_locale", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Stato_assegnazione_chiamata() As String
            Get
                Return ResourceManager.GetString("Stato_assegnazione_chiamata", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property stato_corrente() As String
            Get
                Return ResourceManager.GetString("stato_corrente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Stato_del_servizio() As String
            Get
                Return ResourceManager.GetString("Stato_del_servizio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Stato_del_ticket() As String
            Get
                Return ResourceManager.GetString("Stato_del_ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Stato_della_chiusura() As String
            Get
                Return ResourceManager.GetString("Stato_della_chiusura", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Stato_della_prima_assegnazione() As String
            Get
                Return ResourceManager.GetString("Stato_della_prima_assegnazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Stato_della_prima_lavorazione() As String
            Get
                Return ResourceManager.GetString("Stato_della_prima_lavorazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Stato_lavorazione() As String
            Get
                Return ResourceManager.GetString("Stato_lavorazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Status() As String
            Get
                Return ResourceManager.GetString("Status", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Status_del_ticket() As String
            Get
                Return ResourceManager.GetString("Status_del_ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Supporto() As String
            Get
                Return ResourceManager.GetString("Supporto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Supporto_esterno() As String
            Get
                Return ResourceManager.GetString("Supporto_esterno", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Supporto_interno() As String
            Get
                Return ResourceManager.GetString("Supporto_interno", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Taglia() As String
            Get
                Return ResourceManager.GetString("Taglia", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Take_ownership() As String
            Get
                Return ResourceManager.GetString("Take_ownership", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Telefoni() As String
            Get
                Return ResourceManager.GetString("Telefoni", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Telefono() As String
            Get
                Return ResourceManager.GetString("Telefono", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Telefono_abitazione() As String
            Get
                Return ResourceManager.GetString("Telefono_abitazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Telefono_abitazione2() As String
            Get
                Return ResourceManager.GetString("Telefono_abitazione2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Telefono_contatto() As String
            Get
                Return ResourceManager.GetString("Telefono_contatto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Telefono_contatto_alternativo() As String
            Get
                Return ResourceManager.GetString("Telefono_contatto_alternativo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Telefono_contatto_da() As String
            Get
                Return ResourceManager.GetString("Telefono_contatto_da", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Telefono_del_contatto_non_specificato_Vuoi_procedere_ugualmente() As String
            Get
                Return ResourceManager.GetString("Telefono_del_contatto_non_specificato_Vuoi_procedere_ugualmente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Telefono_mobile() As String
            Get
                Return ResourceManager.GetString("Telefono_mobile", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Telefono_preferenziale() As String
            Get
                Return ResourceManager.GetString("Telefono_preferenziale", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Telefono2() As String
            Get
                Return ResourceManager.GetString("Telefono2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tempo_trascorso() As String
            Get
                Return ResourceManager.GetString("Tempo_trascorso", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Termine_della_lavorazione() As String
            Get
                Return ResourceManager.GetString("Termine_della_lavorazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Terzo_livello() As String
            Get
                Return ResourceManager.GetString("Terzo_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Testo() As String
            Get
                Return ResourceManager.GetString("Testo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Testo_approvazione() As String
            Get
                Return ResourceManager.GetString("Testo_approvazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Testo_della_nota() As String
            Get
                Return ResourceManager.GetString("Testo_della_nota", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Testo_della_riattivazione() As String
            Get
                Return ResourceManager.GetString("Testo_della_riattivazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Testo_della_sospensione() As String
            Get
                Return ResourceManager.GetString("Testo_della_sospensione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Testo_disapprovazione() As String
            Get
                Return ResourceManager.GetString("Testo_disapprovazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ticket() As String
            Get
                Return ResourceManager.GetString("Ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ticket_annullamento() As String
            Get
                Return ResourceManager.GetString("Ticket_annullamento", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ticket_aperto_correttamente() As String
            Get
                Return ResourceManager.GetString("Ticket_aperto_correttamente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ticket_apertura() As String
            Get
                Return ResourceManager.GetString("Ticket_apertura", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ticket_approvazione_della_chiusura() As String
            Get
                Return ResourceManager.GetString("Ticket_approvazione_della_chiusura", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ticket_assegnazione() As String
            Get
                Return ResourceManager.GetString("Ticket_assegnazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ticket_chiusura() As String
            Get
                Return ResourceManager.GetString("Ticket_chiusura", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ticket_corrente() As String
            Get
                Return ResourceManager.GetString("Ticket_corrente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ticket_da_aggiungere() As String
            Get
                Return ResourceManager.GetString("Ticket_da_aggiungere", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ticket_di_supporto() As String
            Get
                Return ResourceManager.GetString("Ticket_di_supporto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ticket_dipendente_da_aggiungere() As String
            Get
                Return ResourceManager.GetString("Ticket_dipendente_da_aggiungere", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ticket_disapprovazione_della_chiusura() As String
            Get
                Return ResourceManager.GetString("Ticket_disapprovazione_della_chiusura", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ticket_inizio_lavorazione() As String
            Get
                Return ResourceManager.GetString("Ticket_inizio_lavorazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ticket_inserimento_di_un_documento() As String
            Get
                Return ResourceManager.GetString("Ticket_inserimento_di_un_documento", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ticket_inserimento_di_una_nota() As String
            Get
                Return ResourceManager.GetString("Ticket_inserimento_di_una_nota", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ticket_inserimento_manuale_lavorazione() As String
            Get
                Return ResourceManager.GetString("Ticket_inserimento_manuale_lavorazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ticket_inserimento_manuale_minuti_lavorati() As String
            Get
                Return ResourceManager.GetString("Ticket_inserimento_manuale_minuti_lavorati", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TICKET_IT() As String
            Get
                Return ResourceManager.GetString("TICKET_IT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ticket_modifica() As String
            Get
                Return ResourceManager.GetString("Ticket_modifica", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ticket_modifica_contratto() As String
            Get
                Return ResourceManager.GetString("Ticket_modifica_contratto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ticket_modifica_fornitore_o_contratto() As String
            Get
                Return ResourceManager.GetString("Ticket_modifica_fornitore_o_contratto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ticket_modifica_oggetto() As String
            Get
                Return ResourceManager.GetString("Ticket_modifica_oggetto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ticket_modifica_tipo_problema() As String
            Get
                Return ResourceManager.GetString("Ticket_modifica_tipo_problema", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ticket_principale_da_aggiungere() As String
            Get
                Return ResourceManager.GetString("Ticket_principale_da_aggiungere", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ticket_riapertura() As String
            Get
                Return ResourceManager.GetString("Ticket_riapertura", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ticket_riassegnazione() As String
            Get
                Return ResourceManager.GetString("Ticket_riassegnazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ticket_riattivazione() As String
            Get
                Return ResourceManager.GetString("Ticket_riattivazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ticket_rimanenti() As String
            Get
                Return ResourceManager.GetString("Ticket_rimanenti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ticket_sospensione() As String
            Get
                Return ResourceManager.GetString("Ticket_sospensione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ticket_su() As String
            Get
                Return ResourceManager.GetString("ticket_su", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ticket_termine_lavorazione() As String
            Get
                Return ResourceManager.GetString("Ticket_termine_lavorazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ticket_utilizzati() As String
            Get
                Return ResourceManager.GetString("Ticket_utilizzati", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ticket_valutazione_della_chiusura() As String
            Get
                Return ResourceManager.GetString("Ticket_valutazione_della_chiusura", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipi_copertura() As String
            Get
                Return ResourceManager.GetString("Tipi_copertura", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipi_di_gruppo_di_supporto() As String
            Get
                Return ResourceManager.GetString("Tipi_di_gruppo_di_supporto", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
