Option Strict On
Option Explicit On


Namespace My.Resources

    Partial Friend Module Resources

        Friend ReadOnly Property Nome_NetBIOS_da() As String
            Get
                Return ResourceManager.GetString("Nome_NetBIOS_da", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nome_oggetto() As String
            Get
                Return ResourceManager.GetString("Nome_oggetto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nome_provider() As String
            Get
                Return ResourceManager.GetString("Nome_provider", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nome_server() As String
            Get
                Return ResourceManager.GetString("Nome_server", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NOME_ULTIMO_DOCUMENTO_INSERITO_O_RIMOSSO() As String
            Get
                Return ResourceManager.GetString("NOME_ULTIMO_DOCUMENTO_INSERITO_O_RIMOSSO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nome_utente() As String
            Get
                Return ResourceManager.GetString("Nome_utente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Non_abilitato() As String
            Get
                Return ResourceManager.GetString("Non_abilitato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NON_ANCORA_AGGIORNATO() As String
            Get
                Return ResourceManager.GetString("NON_ANCORA_AGGIORNATO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NON_ANCORA_EFFETTUATA() As String
            Get
                Return ResourceManager.GetString("NON_ANCORA_EFFETTUATA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NON_ANCORA_ESEGUITO() As String
            Get
                Return ResourceManager.GetString("NON_ANCORA_ESEGUITO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Non_approvato() As String
            Get
                Return ResourceManager.GetString("Non_approvato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Non_approvo_e_chiudo_il_ticket() As String
            Get
                Return ResourceManager.GetString("Non_approvo_e_chiudo_il_ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NON_AUTORIZZATO() As String
            Get
                Return ResourceManager.GetString("NON_AUTORIZZATO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NON_AUTORIZZATO_PER_IL_TIPO_DI_TICKET() As String
            Get
                Return ResourceManager.GetString("NON_AUTORIZZATO_PER_IL_TIPO_DI_TICKET", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Non_ci_sono_cambiamenti_di_stato_per_il_ticket_di_supporto_selezionato() As String
            Get
                Return ResourceManager.GetString("Non_ci_sono_cambiamenti_di_stato_per_il_ticket_di_supporto_selezionato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Non_ci_sono_modifiche_per_il_ticket_di_supporto_selezionato() As String
            Get
                Return ResourceManager.GetString("Non_ci_sono_modifiche_per_il_ticket_di_supporto_selezionato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Non_ci_sono_modifiche_per_l_oggetto_selezionato() As String
            Get
                Return ResourceManager.GetString("Non_ci_sono_modifiche_per_l_oggetto_selezionato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Non_ci_sono_modifiche_per_la_chiamata_selezionata() As String
            Get
                Return ResourceManager.GetString("Non_ci_sono_modifiche_per_la_chiamata_selezionata", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Non_ci_sono_note_di_lavorazione_per_il_ticket_selezionato() As String
            Get
                Return ResourceManager.GetString("Non_ci_sono_note_di_lavorazione_per_il_ticket_selezionato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Non_ci_sono_operatori_utilizzabili_per_creare_questa_WorkInfo() As String
            Get
                Return ResourceManager.GetString("Non_ci_sono_operatori_utilizzabili_per_creare_questa_WorkInfo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Non_ci_sono_periodi_di_lavorazione_per_il_ticket_selezionato() As String
            Get
                Return ResourceManager.GetString("Non_ci_sono_periodi_di_lavorazione_per_il_ticket_selezionato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Non_ci_sono_periodi_di_sospensione_per_il_ticket_selezionato() As String
            Get
                Return ResourceManager.GetString("Non_ci_sono_periodi_di_sospensione_per_il_ticket_selezionato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Non_ci_sono_periodi_di_sospensione_per_la_chiamata_selezionata() As String
            Get
                Return ResourceManager.GetString("Non_ci_sono_periodi_di_sospensione_per_la_chiamata_selezionata", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Non_ci_sono_workinfo_da_eliminare() As String
            Get
                Return ResourceManager.GetString("Non_ci_sono_workinfo_da_eliminare", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Non_compatibile() As String
            Get
                Return ResourceManager.GetString("Non_compatibile", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Non_definito() As String
            Get
                Return ResourceManager.GetString("Non_definito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NON_DISPONIBILE() As String
            Get
                Return ResourceManager.GetString("NON_DISPONIBILE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Non_è_possibile_eseguire_l_attività_richiesta_a_causa_di_uno_o_più_problemi_con_la_configurazione_dei_passi_della_procedura_guidata() As String
            Get
                Return ResourceManager.GetString("Non_è_possibile_eseguire_l_attività_richiesta_a_causa_di_uno_o_più_problemi_con_la_configurazione_dei_passi_della_procedura_guidata", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Non_è_possibile_inserire_periodi_di_lavorazione_precedenti_all_ultimo_periodo_inserito() As String
            Get
                Return ResourceManager.GetString("Non_è_possibile_inserire_periodi_di_lavorazione_precedenti_all_ultimo_periodo_inserito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Non_è_possibile_proseguire() As String
            Get
                Return ResourceManager.GetString("Non_è_possibile_proseguire", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property non_è_presente_nel_contesto_di_aggiornamento() As String
            Get
                Return ResourceManager.GetString("non_è_presente_nel_contesto_di_aggiornamento", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property non_è_stato_caricato_a_causa_di_errori_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("non_è_stato_caricato_a_causa_di_errori_Il_sistema_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Non_è_stato_possibile_trovare_la_posizione_di_installazione_di_LanleRix_Console() As String
            Get
                Return ResourceManager.GetString("Non_è_stato_possibile_trovare_la_posizione_di_installazione_di_LanleRix_Console", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Non_è_stato_trovato_alcun_sito_valido_Impossibile_generare_lo_script_di_aggiornamento() As String
            Get
                Return ResourceManager.GetString("Non_è_stato_trovato_alcun_sito_valido_Impossibile_generare_lo_script_di_aggiornamento", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property non_è_unico_nel_contesto_di_aggiornamento() As String
            Get
                Return ResourceManager.GetString("non_è_unico_nel_contesto_di_aggiornamento", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Non_esistono_condivisioni_script_Impossibile_copiare_gli_script_generati() As String
            Get
                Return ResourceManager.GetString("Non_esistono_condivisioni_script_Impossibile_copiare_gli_script_generati", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Non_esistono_tipi_di_soluzione_di_primo_livello_autorizzati_per_il_tipo_di_problema_corrente() As String
            Get
                Return ResourceManager.GetString("Non_esistono_tipi_di_soluzione_di_primo_livello_autorizzati_per_il_tipo_di_problema_corrente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Non_esistono_tipi_di_soluzione_di_secondo_livello_autorizzati_per_il_tipo_di_problema_corrente() As String
            Get
                Return ResourceManager.GetString("Non_esistono_tipi_di_soluzione_di_secondo_livello_autorizzati_per_il_tipo_di_problema_corrente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Non_esistono_tipi_di_soluzione_di_terzo_livello_autorizzati_per_il_tipo_di_problema_corrente() As String
            Get
                Return ResourceManager.GetString("Non_esistono_tipi_di_soluzione_di_terzo_livello_autorizzati_per_il_tipo_di_problema_corrente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Non_esistono_tipi_di_sospensione_autorizzati_per_il_tipo_di_problema_corrente() As String
            Get
                Return ResourceManager.GetString("Non_esistono_tipi_di_sospensione_autorizzati_per_il_tipo_di_problema_corrente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Non_esistono_tipi_riparazione_validi_per_chiudere_la_chiamata_Occorre_creare_almeno_un_tipo_riparazione() As String
            Get
                Return ResourceManager.GetString("Non_esistono_tipi_riparazione_validi_per_chiudere_la_chiamata_Occorre_creare_almeno_un_tipo_riparazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Non_esistono_tipi_sospensione_validi_per_sospendere_la_chiamata_Occorre_creare_almeno_un_tipo_sospensione() As String
            Get
                Return ResourceManager.GetString("Non_esistono_tipi_sospensione_validi_per_sospendere_la_chiamata_Occorre_creare_almeno_un_tipo_sospensione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property non_ha_più_punti_di_ingresso_e_quindi_partirà_all_avvio_del_Piano_Operativo() As String
            Get
                Return ResourceManager.GetString("non_ha_più_punti_di_ingresso_e_quindi_partirà_all_avvio_del_Piano_Operativo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Non_installato() As String
            Get
                Return ResourceManager.GetString("Non_installato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Non_inviare_messaggi() As String
            Get
                Return ResourceManager.GetString("Non_inviare_messaggi", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Non_inviare_questo_messaggio() As String
            Get
                Return ResourceManager.GetString("Non_inviare_questo_messaggio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property non_può_essere_creato_a_causa_del_raggiungimento_del_limite_della_postazione_di_carico() As String
            Get
                Return ResourceManager.GetString("non_può_essere_creato_a_causa_del_raggiungimento_del_limite_della_postazione_di_carico", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NON_RAGGIUNGIBILE() As String
            Get
                Return ResourceManager.GetString("NON_RAGGIUNGIBILE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property non_recuperabile() As String
            Get
                Return ResourceManager.GetString("non_recuperabile", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Non_rilevati() As String
            Get
                Return ResourceManager.GetString("Non_rilevati", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Non_rilevato() As String
            Get
                Return ResourceManager.GetString("Non_rilevato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Non_rilevato_autorizzato_globalmente() As String
            Get
                Return ResourceManager.GetString("Non_rilevato_autorizzato_globalmente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Non_rilevato_autorizzato_globalmente_ma_non_autorizzato_localmente_in_modo_esplicito() As String
            Get
                Return ResourceManager.GetString("Non_rilevato_autorizzato_globalmente_ma_non_autorizzato_localmente_in_modo_esplicito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Non_rilevato_con_autorizzazione_globale_scaduta() As String
            Get
                Return ResourceManager.GetString("Non_rilevato_con_autorizzazione_globale_scaduta", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Non_rilevato_con_autorizzazione_locale() As String
            Get
                Return ResourceManager.GetString("Non_rilevato_con_autorizzazione_locale", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Non_rilevato_con_autorizzazione_locale_scaduta() As String
            Get
                Return ResourceManager.GetString("Non_rilevato_con_autorizzazione_locale_scaduta", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Non_rilevato_ma_autorizzato_globalmente() As String
            Get
                Return ResourceManager.GetString("Non_rilevato_ma_autorizzato_globalmente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Non_rilevato_ma_autorizzato_localmente() As String
            Get
                Return ResourceManager.GetString("Non_rilevato_ma_autorizzato_localmente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Non_rilevato_non_autorizzato_localmente_in_modo_esplicito() As String
            Get
                Return ResourceManager.GetString("Non_rilevato_non_autorizzato_localmente_in_modo_esplicito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Non_sarà_possibile_aprire_ticket() As String
            Get
                Return ResourceManager.GetString("Non_sarà_possibile_aprire_ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Non_si_possiedono_diritti_sufficienti_per_visualizzare_la_configurazione_del_connettore() As String
            Get
                Return ResourceManager.GetString("Non_si_possiedono_diritti_sufficienti_per_visualizzare_la_configurazione_del_connettore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Non_sono_stati_assegnati_minuti_aggiuntivi_di_lavorazione_al_ticket() As String
            Get
                Return ResourceManager.GetString("Non_sono_stati_assegnati_minuti_aggiuntivi_di_lavorazione_al_ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Non_utilizzare_un_contratto_di_supporto() As String
            Get
                Return ResourceManager.GetString("Non_utilizzare_un_contratto_di_supporto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Non_utilizzare_un_fornitore() As String
            Get
                Return ResourceManager.GetString("Non_utilizzare_un_fornitore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nota() As String
            Get
                Return ResourceManager.GetString("Nota", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nota_del() As String
            Get
                Return ResourceManager.GetString("Nota_del", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nota_di() As String
            Get
                Return ResourceManager.GetString("Nota_di", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nota_di_valutazione() As String
            Get
                Return ResourceManager.GetString("Nota_di_valutazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nota_privata() As String
            Get
                Return ResourceManager.GetString("Nota_privata", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nota_pubblica() As String
            Get
                Return ResourceManager.GetString("Nota_pubblica", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Note() As String
            Get
                Return ResourceManager.GetString("Note", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Note_approvazione() As String
            Get
                Return ResourceManager.GetString("Note_approvazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Note_contatto() As String
            Get
                Return ResourceManager.GetString("Note_contatto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Note_contatto_alternativo() As String
            Get
                Return ResourceManager.GetString("Note_contatto_alternativo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Note_da() As String
            Get
                Return ResourceManager.GetString("Note_da", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Note_della_bozza() As String
            Get
                Return ResourceManager.GetString("Note_della_bozza", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Note_di_chiusura() As String
            Get
                Return ResourceManager.GetString("Note_di_chiusura", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Note_di_lavorazione() As String
            Get
                Return ResourceManager.GetString("Note_di_lavorazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Note_disapprovazione() As String
            Get
                Return ResourceManager.GetString("Note_disapprovazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Note_estese_del_tipo_di_Piano_Operativo() As String
            Get
                Return ResourceManager.GetString("Note_estese_del_tipo_di_Piano_Operativo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Note_estese_del_tipo_di_problema() As String
            Get
                Return ResourceManager.GetString("Note_estese_del_tipo_di_problema", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Note_estese_del_tipo_di_soluzione() As String
            Get
                Return ResourceManager.GetString("Note_estese_del_tipo_di_soluzione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Note_Flag1() As String
            Get
                Return ResourceManager.GetString("Note_Flag1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Note_Flag1_da() As String
            Get
                Return ResourceManager.GetString("Note_Flag1_da", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Note_Flag2() As String
            Get
                Return ResourceManager.GetString("Note_Flag2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Note_Flag2_da() As String
            Get
                Return ResourceManager.GetString("Note_Flag2_da", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Note_Flag3() As String
            Get
                Return ResourceManager.GetString("Note_Flag3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Note_Flag3_da() As String
            Get
                Return ResourceManager.GetString("Note_Flag3_da", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Note_guasto() As String
            Get
                Return ResourceManager.GetString("Note_guasto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Note_guasto_da() As String
            Get
                Return ResourceManager.GetString("Note_guasto_da", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Note_guasto_non_specificate_Vuoi_procedere_ugualmente() As String
            Get
                Return ResourceManager.GetString("Note_guasto_non_specificate_Vuoi_procedere_ugualmente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Note_modello() As String
            Get
                Return ResourceManager.GetString("Note_modello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Note_problema() As String
            Get
                Return ResourceManager.GetString("Note_problema", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Note_riparazione() As String
            Get
                Return ResourceManager.GetString("Note_riparazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Note_riparazione_da() As String
            Get
                Return ResourceManager.GetString("Note_riparazione_da", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Note_soluzione() As String
            Get
                Return ResourceManager.GetString("Note_soluzione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Note_sospensione() As String
            Get
                Return ResourceManager.GetString("Note_sospensione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Note_sospensione_da() As String
            Get
                Return ResourceManager.GetString("Note_sospensione_da", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Note_valutazione() As String
            Get
                Return ResourceManager.GetString("Note_valutazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Notifiche() As String
            Get
                Return ResourceManager.GetString("Notifiche", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Novembre() As String
            Get
                Return ResourceManager.GetString("Novembre", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Numerico() As String
            Get
                Return ResourceManager.GetString("Numerico", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Numero() As String
            Get
                Return ResourceManager.GetString("Numero", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Numero_core() As String
            Get
                Return ResourceManager.GetString("Numero_core", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Numero_core_da() As String
            Get
                Return ResourceManager.GetString("Numero_core_da", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Numero_CPU() As String
            Get
                Return ResourceManager.GetString("Numero_CPU", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Numero_CPU_da() As String
            Get
                Return ResourceManager.GetString("Numero_CPU_da", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Numero_di_serie() As String
            Get
                Return ResourceManager.GetString("Numero_di_serie", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Numero_di_serie_da() As String
            Get
                Return ResourceManager.GetString("Numero_di_serie_da", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Numero_di_serie_rilevato() As String
            Get
                Return ResourceManager.GetString("Numero_di_serie_rilevato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Numero_di_serie_rilevato_da() As String
            Get
                Return ResourceManager.GetString("Numero_di_serie_rilevato_da", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Numero_documento() As String
            Get
                Return ResourceManager.GetString("Numero_documento", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Numero_limite_di_oggetti_nella_postazione_di_carico_0___nessun_limite() As String
            Get
                Return ResourceManager.GetString("Numero_limite_di_oggetti_nella_postazione_di_carico_0___nessun_limite", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Numero_massimo_di_oggetti_in_Carico_e_Ingresso() As String
            Get
                Return ResourceManager.GetString("Numero_massimo_di_oggetti_in_Carico_e_Ingresso", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Numero_massimo_di_oggetti_in_posizioni_di_carico_e_ingresso() As String
            Get
                Return ResourceManager.GetString("Numero_massimo_di_oggetti_in_posizioni_di_carico_e_ingresso", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Numero_operazione() As String
            Get
                Return ResourceManager.GetString("Numero_operazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Numero_ticket() As String
            Get
                Return ResourceManager.GetString("Numero_ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Numero_ticket_esterno() As String
            Get
                Return ResourceManager.GetString("Numero_ticket_esterno", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Numero_VCPU() As String
            Get
                Return ResourceManager.GetString("Numero_VCPU", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Numero_VCPU_da() As String
            Get
                Return ResourceManager.GetString("Numero_VCPU_da", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nuova_area() As String
            Get
                Return ResourceManager.GetString("Nuova_area", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nuova_bozza_di_tipo_di_piano_operativo() As String
            Get
                Return ResourceManager.GetString("Nuova_bozza_di_tipo_di_piano_operativo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nuova_connessione() As String
            Get
                Return ResourceManager.GetString("Nuova_connessione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nuova_operazione() As String
            Get
                Return ResourceManager.GetString("Nuova_operazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nuova_postazione() As String
            Get
                Return ResourceManager.GetString("Nuova_postazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nuova_room() As String
            Get
                Return ResourceManager.GetString("Nuova_room", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nuovo() As String
            Get
                Return ResourceManager.GetString("Nuovo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nuovo_building() As String
            Get
                Return ResourceManager.GetString("Nuovo_building", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nuovo_contratto() As String
            Get
                Return ResourceManager.GetString("Nuovo_contratto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nuovo_evento() As String
            Get
                Return ResourceManager.GetString("Nuovo_evento", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nuovo_fornitore() As String
            Get
                Return ResourceManager.GetString("Nuovo_fornitore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nuovo_gruppo_di_servizi() As String
            Get
                Return ResourceManager.GetString("Nuovo_gruppo_di_servizi", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nuovo_modello() As String
            Get
                Return ResourceManager.GetString("Nuovo_modello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nuovo_numero() As String
            Get
                Return ResourceManager.GetString("Nuovo_numero", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nuovo_oggetto_hardware() As String
            Get
                Return ResourceManager.GetString("Nuovo_oggetto_hardware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nuovo_piano() As String
            Get
                Return ResourceManager.GetString("Nuovo_piano", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nuovo_servizio_enterprise() As String
            Get
                Return ResourceManager.GetString("Nuovo_servizio_enterprise", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nuovo_sito() As String
            Get
                Return ResourceManager.GetString("Nuovo_sito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nuovo_tipo_di_Piano_Operativo() As String
            Get
                Return ResourceManager.GetString("Nuovo_tipo_di_Piano_Operativo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nuovo_tipo_di_problema() As String
            Get
                Return ResourceManager.GetString("Nuovo_tipo_di_problema", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nuovo_tipo_di_soluzione() As String
            Get
                Return ResourceManager.GetString("Nuovo_tipo_di_soluzione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Obbligatoria() As String
            Get
                Return ResourceManager.GetString("Obbligatoria", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Obiettivi() As String
            Get
                Return ResourceManager.GetString("Obiettivi", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Obiettivo_fallito() As String
            Get
                Return ResourceManager.GetString("Obiettivo_fallito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Obiettivo_in_scadenza() As String
            Get
                Return ResourceManager.GetString("Obiettivo_in_scadenza", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Obiettivo_raggiunto() As String
            Get
                Return ResourceManager.GetString("Obiettivo_raggiunto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property OFF_LINE() As String
            Get
                Return ResourceManager.GetString("OFF_LINE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property oggetti() As String
            Get
                Return ResourceManager.GetString("oggetti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Oggetti_da_creare() As String
            Get
                Return ResourceManager.GetString("Oggetti_da_creare", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Oggetti_hardware() As String
            Get
                Return ResourceManager.GetString("Oggetti_hardware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Oggetti_hardware_autorizzati() As String
            Get
                Return ResourceManager.GetString("Oggetti_hardware_autorizzati", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Oggetto() As String
            Get
                Return ResourceManager.GetString("Oggetto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Oggetto_creato_correttamente() As String
            Get
                Return ResourceManager.GetString("Oggetto_creato_correttamente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Oggetto_del_ticket() As String
            Get
                Return ResourceManager.GetString("Oggetto_del_ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Oggetto_della_chiamata() As String
            Get
                Return ResourceManager.GetString("Oggetto_della_chiamata", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Oggetto_della_nuova_operazione() As String
            Get
                Return ResourceManager.GetString("Oggetto_della_nuova_operazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Oggetto_di_dominio() As String
            Get
                Return ResourceManager.GetString("Oggetto_di_dominio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Oggetto_e_contatto() As String
            Get
                Return ResourceManager.GetString("Oggetto_e_contatto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Oggetto_hardware() As String
            Get
                Return ResourceManager.GetString("Oggetto_hardware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Oggetto_hardware_da() As String
            Get
                Return ResourceManager.GetString("Oggetto_hardware_da", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Oggetto_hardware_in_garanzia_fino_a() As String
            Get
                Return ResourceManager.GetString("Oggetto_hardware_in_garanzia_fino_a", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Oggetto_locale() As String
            Get
                Return ResourceManager.GetString("Oggetto_locale", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Oggetto_non_aggiornabile_perché_sprovvisto_dei_valori_chiave_dominio_workgroup_e_nome_NetBIOS() As String
            Get
                Return ResourceManager.GetString("Oggetto_non_aggiornabile_perché_sprovvisto_dei_valori_chiave_dominio_workgroup_e_nome_NetBIOS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Oggetto_non_aggiornabile_perché_sprovvisto_di_MAC_address() As String
            Get
                Return ResourceManager.GetString("Oggetto_non_aggiornabile_perché_sprovvisto_di_MAC_address", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Oggetto_non_aggiornabile_perché_sprovvisto_di_nome_dominio_workgroup() As String
            Get
                Return ResourceManager.GetString("Oggetto_non_aggiornabile_perché_sprovvisto_di_nome_dominio_workgroup", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Oggetto_non_aggiornabile_perché_sprovvisto_di_nome_NetBIOS() As String
            Get
                Return ResourceManager.GetString("Oggetto_non_aggiornabile_perché_sprovvisto_di_nome_NetBIOS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Oggetto_non_trovato() As String
            Get
                Return ResourceManager.GetString("Oggetto_non_trovato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property OK() As String
            Get
                Return ResourceManager.GetString("OK", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Operatore() As String
            Get
                Return ResourceManager.GetString("Operatore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Operatore_annullamento() As String
            Get
                Return ResourceManager.GetString("Operatore_annullamento", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Operatore_apertura() As String
            Get
                Return ResourceManager.GetString("Operatore_apertura", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Operatore_approvazione() As String
            Get
                Return ResourceManager.GetString("Operatore_approvazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Operatore_assegnato() As String
            Get
                Return ResourceManager.GetString("Operatore_assegnato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Operatore_assegnato_da() As String
            Get
                Return ResourceManager.GetString("Operatore_assegnato_da", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Operatore_assegnazione() As String
            Get
                Return ResourceManager.GetString("Operatore_assegnazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Operatore_assegnazione_corrente() As String
            Get
                Return ResourceManager.GetString("Operatore_assegnazione_corrente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Operatore_blocco_approvazione() As String
            Get
                Return ResourceManager.GetString("Operatore_blocco_approvazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Operatore_chiusura() As String
            Get
                Return ResourceManager.GetString("Operatore_chiusura", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Operatore_creazione() As String
            Get
                Return ResourceManager.GetString("Operatore_creazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Operatore_disapprovazione() As String
            Get
                Return ResourceManager.GetString("Operatore_disapprovazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Operatore_modifica() As String
            Get
                Return ResourceManager.GetString("Operatore_modifica", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Operatore_non_selezionato() As String
            Get
                Return ResourceManager.GetString("Operatore_non_selezionato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Operatore_prima_assegnazione() As String
            Get
                Return ResourceManager.GetString("Operatore_prima_assegnazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Operatore_prima_lavorazione() As String
            Get
                Return ResourceManager.GetString("Operatore_prima_lavorazione", resourceCulture)
            End Get
        End Property

    End Module

End Namespace
