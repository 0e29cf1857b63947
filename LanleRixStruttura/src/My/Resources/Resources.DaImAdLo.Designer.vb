Namespace My.Resources

    Partial Friend Module Resources

        Friend ReadOnly Property Impossibile_effettuare_il_collegamento_al_servizio_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Impossibile_effettuare_il_collegamento_al_servizio_Il_sistema_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Impossibile_eseguire_il_comando_Il_servizio_enterprise_specificato_non_esiste() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Il_servizio_enterprise_specificato_non_esiste", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Impossibile_importare_il_file_Per_importare_questo_template_occorre_un_database_almeno_con_versione() As String
            Get
                Return ResourceManager.GetString("Impossibile_importare_il_file_Per_importare_questo_template_occorre_un_database_almeno_" & _
                        "con_versione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Impossibile_leggere_la_chiave_del_connettore() As String
            Get
                Return ResourceManager.GetString("Impossibile_leggere_la_chiave_del_connettore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Impossibile_modificare_il_percorso_in_rete_dell_interprete_script_Alcuni_valori_potrebbero_non_essere_stati_modificati_sul_server() As String
            Get
                Return ResourceManager.GetString("Impossibile_modificare_il_percorso_in_rete_dell_interprete_script_Alcuni_valori_potreb" & _
                        "bero_non_essere_stati_modificati_sul_server", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Impossibile_modificare_il_percorso_in_rete_di_KiXtart_Alcuni_valori_potrebbero_non_essere_stati_modificati_sul_server() As String
            Get
                Return ResourceManager.GetString("Impossibile_modificare_il_percorso_in_rete_di_KiXtart_Alcuni_valori_potrebbero_non_esse" & _
                        "re_stati_modificati_sul_server", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Impossibile_modificare_il_valore_ConnectionTimeOut_Alcuni_valori_potrebbero_non_essere_stati_modificati_sul_server() As String
            Get
                Return ResourceManager.GetString("Impossibile_modificare_il_valore_ConnectionTimeOut_Alcuni_valori_potrebbero_non_essere_stati" & _
                        "_modificati_sul_server", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Impossibile_modificare_la_modalità_di_aggiornamento_dei_dati_Alcuni_valori_potrebbero_non_essere_stati_modificati_sul_server() As String
            Get
                Return ResourceManager.GetString("Impossibile_modificare_la_modalità_di_aggiornamento_dei_dati_Alcuni_valori_potrebbero_no" & _
                        "n_essere_stati_modificati_sul_server", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Impossibile_modificare_la_modalità_di_registrazione_degli_eventi_Alcuni_valori_potrebbero_non_essere_stati_modificati_sul_server() As String
            Get
                Return ResourceManager.GetString("Impossibile_modificare_la_modalità_di_registrazione_degli_eventi_Alcuni_valori_potrebbero" & _
                        "_non_essere_stati_modificati_sul_server", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Impossibile_modificare_un_oggetto_di_sistema() As String
            Get
                Return ResourceManager.GetString("Impossibile_modificare_un_oggetto_di_sistema", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Impossibile_recuperare_l_anno_di_scaricamento_dell_oggetto_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Impossibile_recuperare_l_anno_di_scaricamento_dell_oggetto_Il_sistema_ha_risposto_con_il" & _
                        "_messaggio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Impossibile_riavviare_il_servizio_in_questo_momento() As String
            Get
                Return ResourceManager.GetString("Impossibile_riavviare_il_servizio_in_questo_momento", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Impossibile_rinominare_l_oggetto_in_questo_modo_Provare_selezionando_Proprietà_dal_menù_automatico() As String
            Get
                Return ResourceManager.GetString("Impossibile_rinominare_l_oggetto_in_questo_modo_Provare_selezionando_Proprietà_dal_menù_a" & _
                        "utomatico", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Impossibile_riprendere_il_servizio_Il_sistema_non_ha_risposto_nel_tempo_stabilito() As String
            Get
                Return ResourceManager.GetString("Impossibile_riprendere_il_servizio_Il_sistema_non_ha_risposto_nel_tempo_stabilito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Impossibile_scrivere_le_modifiche_con_la_console_del_servizio_off_line() As String
            Get
                Return ResourceManager.GetString("Impossibile_scrivere_le_modifiche_con_la_console_del_servizio_off_line", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Impossibile_spedire_l_allegato_per_posta_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Impossibile_spedire_l_allegato_per_posta_Il_sistema_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Impossibile_visualizzare_l_anteprima_questo_modulo_non_ha_pagine_associate() As String
            Get
                Return ResourceManager.GetString("Impossibile_visualizzare_l_anteprima_questo_modulo_non_ha_pagine_associate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Imposta() As String
            Get
                Return ResourceManager.GetString("Imposta", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Imposta_blocco_amministrativo() As String
            Get
                Return ResourceManager.GetString("Imposta_blocco_amministrativo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Imposta_come_modificabile_solo_su_questo_server() As String
            Get
                Return ResourceManager.GetString("Imposta_come_modificabile_solo_su_questo_server", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Imposta_come_modificabile_su_tutti_i_server() As String
            Get
                Return ResourceManager.GetString("Imposta_come_modificabile_su_tutti_i_server", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Imposta_pianificazione_connettore() As String
            Get
                Return ResourceManager.GetString("Imposta_pianificazione_connettore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Imposta_sospensione_amministrativa() As String
            Get
                Return ResourceManager.GetString("Imposta_sospensione_amministrativa", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IN_ATTESA() As String
            Get
                Return ResourceManager.GetString("IN_ATTESA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IN_ESECUZIONE() As String
            Get
                Return ResourceManager.GetString("IN_ESECUZIONE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IN_LINEA() As String
            Get
                Return ResourceManager.GetString("IN_LINEA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property In_postazioni_di_un_tipo_specifico() As String
            Get
                Return ResourceManager.GetString("In_postazioni_di_un_tipo_specifico", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Incrementale() As String
            Get
                Return ResourceManager.GetString("Incrementale", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Indeterminato() As String
            Get
                Return ResourceManager.GetString("Indeterminato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Indietro() As String
            Get
                Return ResourceManager.GetString("Indietro", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property indirizzo() As String
            Get
                Return ResourceManager.GetString("indirizzo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Indirizzo_e_mail_del_contatto_non_specificato_Vuoi_procedere_ugualmente() As String
            Get
                Return ResourceManager.GetString("Indirizzo_e_mail_del_contatto_non_specificato_Vuoi_procedere_ugualmente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Indirizzo_eMail() As String
            Get
                Return ResourceManager.GetString("Indirizzo_eMail", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Indirizzo_IP() As String
            Get
                Return ResourceManager.GetString("Indirizzo_IP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Indirizzo_IP_non_valido() As String
            Get
                Return ResourceManager.GetString("Indirizzo_IP_non_valido", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Informazioni_annullamento() As String
            Get
                Return ResourceManager.GetString("Informazioni_annullamento", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Informazioni_apertura() As String
            Get
                Return ResourceManager.GetString("Informazioni_apertura", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Informazioni_assegnazione() As String
            Get
                Return ResourceManager.GetString("Informazioni_assegnazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Informazioni_chiusura() As String
            Get
                Return ResourceManager.GetString("Informazioni_chiusura", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Informazioni_generiche() As String
            Get
                Return ResourceManager.GetString("Informazioni_generiche", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Informazioni_riapertura() As String
            Get
                Return ResourceManager.GetString("Informazioni_riapertura", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Informazioni_riassegnazione() As String
            Get
                Return ResourceManager.GetString("Informazioni_riassegnazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Informazioni_riattivazione() As String
            Get
                Return ResourceManager.GetString("Informazioni_riattivazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Informazioni_sospensione() As String
            Get
                Return ResourceManager.GetString("Informazioni_sospensione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ingresso() As String
            Get
                Return ResourceManager.GetString("Ingresso", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ingresso_Uscita() As String
            Get
                Return ResourceManager.GetString("Ingresso_Uscita", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Inizio() As String
            Get
                Return ResourceManager.GetString("Inizio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Inizio_lavorazione() As String
            Get
                Return ResourceManager.GetString("Inizio_lavorazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Inserimento_data() As String
            Get
                Return ResourceManager.GetString("Inserimento_data", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Inserimento_di_nuovi_oggetti() As String
            Get
                Return ResourceManager.GetString("Inserimento_di_nuovi_oggetti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Inserimento_di_un_documento() As String
            Get
                Return ResourceManager.GetString("Inserimento_di_un_documento", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Inserimento_di_una_nota() As String
            Get
                Return ResourceManager.GetString("Inserimento_di_una_nota", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Inserimento_mese() As String
            Get
                Return ResourceManager.GetString("Inserimento_mese", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Inserire_un_percorso_di_rete_preceduto_da_e_non_un_percorso_sul_computer_locale_a_meno_che_non_ci_si_trovi_sul_computer_che_esegue_il_connettore() As String
            Get
                Return ResourceManager.GetString("Inserire_un_percorso_di_rete_preceduto_da_e_non_un_percorso_sul_computer_locale_a_meno_ch" & _
                        "e_non_ci_si_trovi_sul_computer_che_esegue_il_connettore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Inserire_un_valore_valido_per_l_anno() As String
            Get
                Return ResourceManager.GetString("Inserire_un_valore_valido_per_l_anno", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Inserire_un_valore_valido_per_l_anno_Valori_validi() As String
            Get
                Return ResourceManager.GetString("Inserire_un_valore_valido_per_l_anno_Valori_validi", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Inserire_una_data_valida() As String
            Get
                Return ResourceManager.GetString("Inserire_una_data_valida", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Inserire_una_descrizione_valida() As String
            Get
                Return ResourceManager.GetString("Inserire_una_descrizione_valida", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Inserire_una_estensione_di_file_valida() As String
            Get
                Return ResourceManager.GetString("Inserire_una_estensione_di_file_valida", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Inserire_una_stringa_valida_per_la_ricerca() As String
            Get
                Return ResourceManager.GetString("Inserire_una_stringa_valida_per_la_ricerca", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Inserisci_gli_oggetti_nuovi_nella_postazione_di_carico() As String
            Get
                Return ResourceManager.GetString("Inserisci_gli_oggetti_nuovi_nella_postazione_di_carico", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Interprete_script() As String
            Get
                Return ResourceManager.GetString("Interprete_script", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property INTERROTTO_CON_ERRORI() As String
            Get
                Return ResourceManager.GetString("INTERROTTO_CON_ERRORI", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Invia() As String
            Get
                Return ResourceManager.GetString("Invia", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Invia_a() As String
            Get
                Return ResourceManager.GetString("Invia_a", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Invia_alle_persone_in_condivisione() As String
            Get
                Return ResourceManager.GetString("Invia_alle_persone_in_condivisione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Invia_come_HTML() As String
            Get
                Return ResourceManager.GetString("Invia_come_HTML", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Invia_da() As String
            Get
                Return ResourceManager.GetString("Invia_da", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Invia_le_mail_immediatamente() As String
            Get
                Return ResourceManager.GetString("Invia_le_mail_immediatamente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Invia_le_mail_successivamente() As String
            Get
                Return ResourceManager.GetString("Invia_le_mail_successivamente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Invia_messaggio_per_i_nuovi_inserimenti_in_Carico() As String
            Get
                Return ResourceManager.GetString("Invia_messaggio_per_i_nuovi_inserimenti_in_Carico", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Invio_al_gruppo_di_supporto() As String
            Get
                Return ResourceManager.GetString("Invio_al_gruppo_di_supporto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Invio_al_gruppo_di_supporto_precedente() As String
            Get
                Return ResourceManager.GetString("Invio_al_gruppo_di_supporto_precedente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Invio_all_operatore() As String
            Get
                Return ResourceManager.GetString("Invio_all_operatore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Invio_all_operatore_precedente() As String
            Get
                Return ResourceManager.GetString("Invio_all_operatore_precedente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Invio_all_utente() As String
            Get
                Return ResourceManager.GetString("Invio_all_utente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Invio_alle_persone_in_condivisione() As String
            Get
                Return ResourceManager.GetString("Invio_alle_persone_in_condivisione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Invio_chiamata() As String
            Get
                Return ResourceManager.GetString("Invio_chiamata", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Invio_manuale() As String
            Get
                Return ResourceManager.GetString("Invio_manuale", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Invio_oggetto_hardware() As String
            Get
                Return ResourceManager.GetString("Invio_oggetto_hardware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Invio_personalizzato() As String
            Get
                Return ResourceManager.GetString("Invio_personalizzato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Invio_postazione() As String
            Get
                Return ResourceManager.GetString("Invio_postazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property KiXtart() As String
            Get
                Return ResourceManager.GetString("KiXtart", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property KiXtart_è_uno_strumento_di_terze_parti_che_non_viene_fornito_con_LanleRix_Connector_LanleRix_Connector_ecc_ecc() As String
            Get
                Return ResourceManager.GetString("KiXtart_è_uno_strumento_di_terze_parti_che_non_viene_fornito_con_LanleRix_Connector_LanleRix_Conn" & _
                        "ector_ecc_ecc", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_assembly_ha_il_valore_PermissionSet_impostato_a() As String
            Get
                Return ResourceManager.GetString("L_assembly_ha_il_valore_PermissionSet_impostato_a", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_elemento_è_deprecato_nella_versione_corrente_del_database() As String
            Get
                Return ResourceManager.GetString("L_elemento_è_deprecato_nella_versione_corrente_del_database", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_elemento_non_è_compatibile_con_il_tipo_di_modulo_corrente() As String
            Get
                Return ResourceManager.GetString("L_elemento_non_è_compatibile_con_il_tipo_di_modulo_corrente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_elemento_non_è_disponibile_nella_versione_corrente_del_database() As String
            Get
                Return ResourceManager.GetString("L_elemento_non_è_disponibile_nella_versione_corrente_del_database", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_esecuzione_di_un_aggiornamento_completo_da_un_database_Microsoft_SCCM_o_RALBETO_può_richiedere_molto_tempo_e_ridurre_sensibilmente_le_risorse_del_server_lungo_tutta_la_sua_durata_Vuoi_procedere() As String
            Get
                Return ResourceManager.GetString("L_esecuzione_di_un_aggiornamento_completo_da_un_database_Microsoft_SCCM_o_RALBETO_può_richied" & _
                        "ere_molto_tempo_e_ridurre_sensibilmente_le_risorse_del_server_lungo_tutta_la_su" & _
                        "a_durata_Vuoi_procedere", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_estensione_esiste_già_Vuoi_sovrascriverla() As String
            Get
                Return ResourceManager.GetString("L_estensione_esiste_già_Vuoi_sovrascriverla", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_oggetto_è_stato_creato_correttamente() As String
            Get
                Return ResourceManager.GetString("L_oggetto_è_stato_creato_correttamente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_oggetto_è_stato_modificato_correttamente() As String
            Get
                Return ResourceManager.GetString("L_oggetto_è_stato_modificato_correttamente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_oggetto_non_è_stato_trovato_nel_database() As String
            Get
                Return ResourceManager.GetString("L_oggetto_non_è_stato_trovato_nel_database", resourceCulture)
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

        Friend ReadOnly Property L_oggetto_selezionato_ha_già_una_chiamata_aperta_Vuoi_procedere_ugualmente() As String
            Get
                Return ResourceManager.GetString("L_oggetto_selezionato_ha_già_una_chiamata_aperta_Vuoi_procedere_ugualmente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_operatore_è_già_presente_all_interno_del_gruppo_di_supporto_selezionato() As String
            Get
                Return ResourceManager.GetString("L_operatore_è_già_presente_all_interno_del_gruppo_di_supporto_selezionato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_organizzazione_è_di_sola_lettura() As String
            Get
                Return ResourceManager.GetString("L_organizzazione_è_di_sola_lettura", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_organizzazione_è_modificabile_solo_su_questo_server() As String
            Get
                Return ResourceManager.GetString("L_organizzazione_è_modificabile_solo_su_questo_server", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_organizzazione_è_modificabile_su_tutti_i_server() As String
            Get
                Return ResourceManager.GetString("L_organizzazione_è_modificabile_su_tutti_i_server", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_utente_Windows_associato_all_operatore_non_è_stato_trovato() As String
            Get
                Return ResourceManager.GetString("L_utente_Windows_associato_all_operatore_non_è_stato_trovato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_condivisione_dati_è_già_presente() As String
            Get
                Return ResourceManager.GetString("La_condivisione_dati_è_già_presente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_condivisione_script_è_già_presente() As String
            Get
                Return ResourceManager.GetString("La_condivisione_script_è_già_presente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_configurazione_del_database_è_stata_ripristinata() As String
            Get
                Return ResourceManager.GetString("La_configurazione_del_database_è_stata_ripristinata", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_configurazione_del_database_non_è_presente() As String
            Get
                Return ResourceManager.GetString("La_configurazione_del_database_non_è_presente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_configurazione_del_database_non_è_stata_ripristinata() As String
            Get
                Return ResourceManager.GetString("La_configurazione_del_database_non_è_stata_ripristinata", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_configurazione_del_server_SMTP_non_è_presente() As String
            Get
                Return ResourceManager.GetString("La_configurazione_del_server_SMTP_non_è_presente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_console_comandi_del_connettore_non_risponde_Il_connettore_potrebbe_essere_non_avviato_o_avere_una_porta_di_comunicazione_sbagliata() As String
            Get
                Return ResourceManager.GetString("La_console_comandi_del_connettore_non_risponde_Il_connettore_potrebbe_essere_non_avviato_" & _
                        "o_avere_una_porta_di_comunicazione_sbagliata", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_console_del_servizio_è() As String
            Get
                Return ResourceManager.GetString("La_console_del_servizio_è", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_console_del_servizio_non_è_raggiungibile_Controllare_le_impostazioni_della_porta_ed_eventualmente_riavviare_il_servizio() As String
            Get
                Return ResourceManager.GetString("La_console_del_servizio_non_è_raggiungibile_Controllare_le_impostazioni_della_porta_ed_e" & _
                        "ventualmente_riavviare_il_servizio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_durata_del_periodo_di_lavorazione_del_ticket_inserita_manualmente_è_illimitata() As String
            Get
                Return ResourceManager.GetString("La_durata_del_periodo_di_lavorazione_del_ticket_inserita_manualmente_è_illimitata", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_lettura_della_chiave_DataShares_è_fallita() As String
            Get
                Return ResourceManager.GetString("La_lettura_della_chiave_DataShares_è_fallita", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_modifica_dell_anno_di_riferimento_per_le_chiamate_di_assistenza_è_stata_impostata_in_modalità_automatica() As String
            Get
                Return ResourceManager.GetString("La_modifica_dell_anno_di_riferimento_per_le_chiamate_di_assistenza_è_stata_impostata_in_m" & _
                        "odalità_automatica", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_modifica_dell_anno_di_riferimento_per_le_chiamate_di_assistenza_è_stata_impostata_in_modalità_manuale() As String
            Get
                Return ResourceManager.GetString("La_modifica_dell_anno_di_riferimento_per_le_chiamate_di_assistenza_è_stata_impostata_in_m" & _
                        "odalità_manuale", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_nuova_DataShare_di_default_è_ora() As String
            Get
                Return ResourceManager.GetString("La_nuova_DataShare_di_default_è_ora", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_postazione_di_lavoro_non_ha_un_utente_di_dominio_associato() As String
            Get
                Return ResourceManager.GetString("La_postazione_di_lavoro_non_ha_un_utente_di_dominio_associato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_postazione_selezionata_non_esiste() As String
            Get
                Return ResourceManager.GetString("La_postazione_selezionata_non_esiste", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_proprietà_Trustworthy_del_database_è_stata_impostata_su_TRUE() As String
            Get
                Return ResourceManager.GetString("La_proprietà_Trustworthy_del_database_è_stata_impostata_su_TRUE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_selezione_non_è_valida() As String
            Get
                Return ResourceManager.GetString("La_selezione_non_è_valida", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_share_dati_non_è_stata_trovata() As String
            Get
                Return ResourceManager.GetString("La_share_dati_non_è_stata_trovata", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_stampante_selezionata_non_ha_formati_carta_disponibili() As String
            Get
                Return ResourceManager.GetString("La_stampante_selezionata_non_ha_formati_carta_disponibili", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Larghezza() As String
            Get
                Return ResourceManager.GetString("Larghezza", resourceCulture)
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

        Friend ReadOnly Property Le_login_di_sistema_sono_strumenti_fondamentali_per_l_attribuzione_dei_diritti_di_accesso_al_database_e_ai_suoi_oggetti_Eliminarle_comporta_l_immediata_perdita_dei_diritti_associati_da_parte_dell_utente_o_degli_utenti_del_database_se_si_tratta_di_un_gruppo_Vuoi_proseguire() As String
            Get
                Return ResourceManager.GetString("Le_login_di_sistema_sono_strumenti_fondamentali_per_l_attribuzione_dei_diritti_di_accesso" & _
                        "_al_database_e_ai_suoi_oggetti_Eliminarle_comporta_l_immediata_perdita_dei_dirit" & _
                        "ti_associati_da_parte_dell_utente_o_degli_utenti_del_database_se_si_tratta_di_un" & _
                        "_gruppo_Vuoi_proseguire", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Le_modifiche_apportate_richiedono_il_riavvio_del_servizio_per_la_loro_applicazione_Vuoi_riavviare_il_servizio() As String
            Get
                Return ResourceManager.GetString("Le_modifiche_apportate_richiedono_il_riavvio_del_servizio_per_la_loro_applicazione_Vuoi_ri" & _
                        "avviare_il_servizio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Lettura_chiave_DataShares_fallita() As String
            Get
                Return ResourceManager.GetString("Lettura_chiave_DataShares_fallita", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Lettura_valore_DataShare_fallita() As String
            Get
                Return ResourceManager.GetString("Lettura_valore_DataShare_fallita", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Licenza() As String
            Get
                Return ResourceManager.GetString("Licenza", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Licenza_database() As String
            Get
                Return ResourceManager.GetString("Licenza_database", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Licenza_di_LanleRix_Connector() As String
            Get
                Return ResourceManager.GetString("Licenza_di_LanleRix_Connector", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Licenza_di_LanleRix_Connector_per_Microsoft_SCCM() As String
            Get
                Return ResourceManager.GetString("Licenza_di_LanleRix_Connector_per_Microsoft_SCCM", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Limita_il_contesto_di_aggiornamento_ad_un_solo_dominio_workgroup() As String
            Get
                Return ResourceManager.GetString("Limita_il_contesto_di_aggiornamento_ad_un_solo_dominio_workgroup", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Limita_il_contesto_di_aggiornamento_ad_una_sola_organizzazione() As String
            Get
                Return ResourceManager.GetString("Limita_il_contesto_di_aggiornamento_ad_una_sola_organizzazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Lista_approvazione_oggetti() As String
            Get
                Return ResourceManager.GetString("Lista_approvazione_oggetti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Lista_degli_oggetti_hardware_approvati() As String
            Get
                Return ResourceManager.GetString("Lista_degli_oggetti_hardware_approvati", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Lista_degli_oggetti_hardware_in_attesa_di_approvazione() As String
            Get
                Return ResourceManager.GetString("Lista_degli_oggetti_hardware_in_attesa_di_approvazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Lista_dei_trasferimenti() As String
            Get
                Return ResourceManager.GetString("Lista_dei_trasferimenti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Lista_delle_postazioni_approvate() As String
            Get
                Return ResourceManager.GetString("Lista_delle_postazioni_approvate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Lista_delle_postazioni_in_attesa_di_approvazione() As String
            Get
                Return ResourceManager.GetString("Lista_delle_postazioni_in_attesa_di_approvazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Lista_di_approvazione_degli_oggetti_hardware() As String
            Get
                Return ResourceManager.GetString("Lista_di_approvazione_degli_oggetti_hardware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Lista_di_approvazione_delle_postazioni() As String
            Get
                Return ResourceManager.GetString("Lista_di_approvazione_delle_postazioni", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Lista_trasferimenti() As String
            Get
                Return ResourceManager.GetString("Lista_trasferimenti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Liste_di_approvazione() As String
            Get
                Return ResourceManager.GetString("Liste_di_approvazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Livello_del_servizio() As String
            Get
                Return ResourceManager.GetString("Livello_del_servizio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Livello_del_servizio_per() As String
            Get
                Return ResourceManager.GetString("Livello_del_servizio_per", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Livello_del_servizio_per_l_assegnazione_dei_ticket() As String
            Get
                Return ResourceManager.GetString("Livello_del_servizio_per_l_assegnazione_dei_ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Livello_del_servizio_per_la_chiusura_dei_ticket() As String
            Get
                Return ResourceManager.GetString("Livello_del_servizio_per_la_chiusura_dei_ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Livello_del_servizio_per_la_lavorazione_dei_ticket() As String
            Get
                Return ResourceManager.GetString("Livello_del_servizio_per_la_lavorazione_dei_ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Livello_del_servizio_per_la_risposta_ai_ticket() As String
            Get
                Return ResourceManager.GetString("Livello_del_servizio_per_la_risposta_ai_ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Log_aggiornamento() As String
            Get
                Return ResourceManager.GetString("Log_aggiornamento", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Log_creazione_oggetti() As String
            Get
                Return ResourceManager.GetString("Log_creazione_oggetti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Log_errori() As String
            Get
                Return ResourceManager.GetString("Log_errori", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Log_eventi_di() As String
            Get
                Return ResourceManager.GetString("Log_eventi_di", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Log_eventi_di_LanleRix_Connector() As String
            Get
                Return ResourceManager.GetString("Log_eventi_di_LanleRix_Connector", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
