Namespace My.Resources

    Partial Friend Module Resources

        Friend ReadOnly Property Creazione_nuovo_servizio_enterprise() As String
            Get
                Return ResourceManager.GetString("Creazione_nuovo_servizio_enterprise", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Creazione_oggetti() As String
            Get
                Return ResourceManager.GetString("Creazione_oggetti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Creazione_ticket() As String
            Get
                Return ResourceManager.GetString("Creazione_ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property da() As String
            Get
                Return ResourceManager.GetString("da", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Da_definire() As String
            Get
                Return ResourceManager.GetString("Da_definire", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property dal_database() As String
            Get
                Return ResourceManager.GetString("dal_database", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Data() As String
            Get
                Return ResourceManager.GetString("Data", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Data_annullamento() As String
            Get
                Return ResourceManager.GetString("Data_annullamento", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Data_apertura() As String
            Get
                Return ResourceManager.GetString("Data_apertura", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Data_approvazione() As String
            Get
                Return ResourceManager.GetString("Data_approvazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Data_assegnazione() As String
            Get
                Return ResourceManager.GetString("Data_assegnazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Data_assegnazione_corrente() As String
            Get
                Return ResourceManager.GetString("Data_assegnazione_corrente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Data_BIOS() As String
            Get
                Return ResourceManager.GetString("Data_BIOS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Data_BIOS_da() As String
            Get
                Return ResourceManager.GetString("Data_BIOS_da", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Data_blocco_approvazione() As String
            Get
                Return ResourceManager.GetString("Data_blocco_approvazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Data_chiusura() As String
            Get
                Return ResourceManager.GetString("Data_chiusura", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Data_creazione() As String
            Get
                Return ResourceManager.GetString("Data_creazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Data_decorrenza_garanzia() As String
            Get
                Return ResourceManager.GetString("Data_decorrenza_garanzia", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Data_decorrenza_garanzia_da() As String
            Get
                Return ResourceManager.GetString("Data_decorrenza_garanzia_da", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Data_di_inizio_della_lavorazione() As String
            Get
                Return ResourceManager.GetString("Data_di_inizio_della_lavorazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Data_di_termine_della_lavorazione() As String
            Get
                Return ResourceManager.GetString("Data_di_termine_della_lavorazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Data_disapprovazione() As String
            Get
                Return ResourceManager.GetString("Data_disapprovazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Data_documento() As String
            Get
                Return ResourceManager.GetString("Data_documento", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Data_documento_da() As String
            Get
                Return ResourceManager.GetString("Data_documento_da", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Data_inizio_lavorazione() As String
            Get
                Return ResourceManager.GetString("Data_inizio_lavorazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Data_lavorazione_corrente() As String
            Get
                Return ResourceManager.GetString("Data_lavorazione_corrente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Data_limite_per_la_chiusura() As String
            Get
                Return ResourceManager.GetString("Data_limite_per_la_chiusura", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Data_limite_per_la_prima_assegnazione() As String
            Get
                Return ResourceManager.GetString("Data_limite_per_la_prima_assegnazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Data_limite_per_la_prima_lavorazione() As String
            Get
                Return ResourceManager.GetString("Data_limite_per_la_prima_lavorazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Data_modifica() As String
            Get
                Return ResourceManager.GetString("Data_modifica", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Data_prima_assegnazione() As String
            Get
                Return ResourceManager.GetString("Data_prima_assegnazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Data_prima_assegnazione_a_operatore() As String
            Get
                Return ResourceManager.GetString("Data_prima_assegnazione_a_operatore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Data_prima_lavorazione() As String
            Get
                Return ResourceManager.GetString("Data_prima_lavorazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Data_riattivazione() As String
            Get
                Return ResourceManager.GetString("Data_riattivazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Data_scadenza() As String
            Get
                Return ResourceManager.GetString("Data_scadenza", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Data_scadenza_assegnazione() As String
            Get
                Return ResourceManager.GetString("Data_scadenza_assegnazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Data_scadenza_attività() As String
            Get
                Return ResourceManager.GetString("Data_scadenza_attività", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Data_scadenza_chiusura() As String
            Get
                Return ResourceManager.GetString("Data_scadenza_chiusura", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Data_scadenza_inizio_lavorazione() As String
            Get
                Return ResourceManager.GetString("Data_scadenza_inizio_lavorazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Data_sospensione() As String
            Get
                Return ResourceManager.GetString("Data_sospensione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Data_ultima_modifica() As String
            Get
                Return ResourceManager.GetString("Data_ultima_modifica", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Data_valutazione() As String
            Get
                Return ResourceManager.GetString("Data_valutazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Database() As String
            Get
                Return ResourceManager.GetString("Database", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Date_di_scadenza() As String
            Get
                Return ResourceManager.GetString("Date_di_scadenza", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Date_reali() As String
            Get
                Return ResourceManager.GetString("Date_reali", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Date_registrate() As String
            Get
                Return ResourceManager.GetString("Date_registrate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Date1() As String
            Get
                Return ResourceManager.GetString("Date1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Dati_del_fornitore() As String
            Get
                Return ResourceManager.GetString("Dati_del_fornitore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Dati_economici() As String
            Get
                Return ResourceManager.GetString("Dati_economici", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Dati_rilevati() As String
            Get
                Return ResourceManager.GetString("Dati_rilevati", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Dati_tecnici() As String
            Get
                Return ResourceManager.GetString("Dati_tecnici", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Dati_telefonici() As String
            Get
                Return ResourceManager.GetString("Dati_telefonici", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Decorrenza_garanzia() As String
            Get
                Return ResourceManager.GetString("Decorrenza_garanzia", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Definisci_operazione() As String
            Get
                Return ResourceManager.GetString("Definisci_operazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Delega() As String
            Get
                Return ResourceManager.GetString("Delega", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Delete() As String
            Get
                Return ResourceManager.GetString("Delete", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione() As String
            Get
                Return ResourceManager.GetString("Descrizione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_area() As String
            Get
                Return ResourceManager.GetString("Descrizione_area", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_building() As String
            Get
                Return ResourceManager.GetString("Descrizione_building", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_contratto() As String
            Get
                Return ResourceManager.GetString("Descrizione_contratto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_del_fornitore() As String
            Get
                Return ResourceManager.GetString("Descrizione_del_fornitore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_del_problema() As String
            Get
                Return ResourceManager.GetString("Descrizione_del_problema", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_del_tipo_di_Piano_Operativo() As String
            Get
                Return ResourceManager.GetString("Descrizione_del_tipo_di_Piano_Operativo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_del_tipo_di_problema() As String
            Get
                Return ResourceManager.GetString("Descrizione_del_tipo_di_problema", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_del_tipo_di_soluzione() As String
            Get
                Return ResourceManager.GetString("Descrizione_del_tipo_di_soluzione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_dell_ultimo_servizio_accessorio_inserito_o_rimosso() As String
            Get
                Return ResourceManager.GetString("Descrizione_dell_ultimo_servizio_accessorio_inserito_o_rimosso", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_della_bozza() As String
            Get
                Return ResourceManager.GetString("Descrizione_della_bozza", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_dello_stato_del_servizio() As String
            Get
                Return ResourceManager.GetString("Descrizione_dello_stato_del_servizio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_elemento() As String
            Get
                Return ResourceManager.GetString("Descrizione_elemento", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_estesa() As String
            Get
                Return ResourceManager.GetString("Descrizione_estesa", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_gruppo_di_servizi() As String
            Get
                Return ResourceManager.GetString("Descrizione_gruppo_di_servizi", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_interfaccia() As String
            Get
                Return ResourceManager.GetString("Descrizione_interfaccia", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_modello_rilevata() As String
            Get
                Return ResourceManager.GetString("Descrizione_modello_rilevata", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_modello_rilevata_da() As String
            Get
                Return ResourceManager.GetString("Descrizione_modello_rilevata_da", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_oggetto() As String
            Get
                Return ResourceManager.GetString("Descrizione_oggetto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_oggetto_da() As String
            Get
                Return ResourceManager.GetString("Descrizione_oggetto_da", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_operazione() As String
            Get
                Return ResourceManager.GetString("Descrizione_operazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_organizzazione() As String
            Get
                Return ResourceManager.GetString("Descrizione_organizzazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_piano() As String
            Get
                Return ResourceManager.GetString("Descrizione_piano", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_postazione() As String
            Get
                Return ResourceManager.GetString("Descrizione_postazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_produttore_rilevata() As String
            Get
                Return ResourceManager.GetString("Descrizione_produttore_rilevata", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_produttore_rilevata_da() As String
            Get
                Return ResourceManager.GetString("Descrizione_produttore_rilevata_da", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_room() As String
            Get
                Return ResourceManager.GetString("Descrizione_room", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_servizio() As String
            Get
                Return ResourceManager.GetString("Descrizione_servizio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_sito() As String
            Get
                Return ResourceManager.GetString("Descrizione_sito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Diagramma_di_flusso_del_Piano_Operativo() As String
            Get
                Return ResourceManager.GetString("Diagramma_di_flusso_del_Piano_Operativo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Dicembre() As String
            Get
                Return ResourceManager.GetString("Dicembre", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Dimensione() As String
            Get
                Return ResourceManager.GetString("Dimensione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Dimensioni() As String
            Get
                Return ResourceManager.GetString("Dimensioni", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Dipartimento() As String
            Get
                Return ResourceManager.GetString("Dipartimento", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Diritti() As String
            Get
                Return ResourceManager.GetString("Diritti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Diritti_di_accesso_al_database() As String
            Get
                Return ResourceManager.GetString("Diritti_di_accesso_al_database", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Diritti_di_lettura_del_ticket() As String
            Get
                Return ResourceManager.GetString("Diritti_di_lettura_del_ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Disabilitato() As String
            Get
                Return ResourceManager.GetString("Disabilitato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Disapprova() As String
            Get
                Return ResourceManager.GetString("Disapprova", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Disapprova_amministratore_locale() As String
            Get
                Return ResourceManager.GetString("Disapprova_amministratore_locale", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Disapprova_localmente() As String
            Get
                Return ResourceManager.GetString("Disapprova_localmente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Disapprovazione() As String
            Get
                Return ResourceManager.GetString("Disapprovazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Disapprovazione_e_chiusura() As String
            Get
                Return ResourceManager.GetString("Disapprovazione_e_chiusura", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Disattivando_l_impostazione_questa_verrà_disattivata_anche_per_tutti_gli_oggetti_dipendenti() As String
            Get
                Return ResourceManager.GetString("Disattivando_l_impostazione_questa_verrà_disattivata_anche_per_tutti_gli_oggetti_dipe" & _
                        "ndenti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Disattivato() As String
            Get
                Return ResourceManager.GetString("Disattivato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Dischi_fisici() As String
            Get
                Return ResourceManager.GetString("Dischi_fisici", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Dischi_logici() As String
            Get
                Return ResourceManager.GetString("Dischi_logici", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Disconnetti() As String
            Get
                Return ResourceManager.GetString("Disconnetti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Disconnetti_da_LanleRix() As String
            Get
                Return ResourceManager.GetString("Disconnetti_da_LanleRix", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Disinstalla() As String
            Get
                Return ResourceManager.GetString("Disinstalla", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Disinstallazione_del_connettore_in_corso() As String
            Get
                Return ResourceManager.GetString("Disinstallazione_del_connettore_in_corso", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Disinstallazione_di_LanleRix_Connector() As String
            Get
                Return ResourceManager.GetString("Disinstallazione_di_LanleRix_Connector", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Disponibilità() As String
            Get
                Return ResourceManager.GetString("Disponibilità", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Disponibilità_del_servizio() As String
            Get
                Return ResourceManager.GetString("Disponibilità_del_servizio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Disponibilità_minima() As String
            Get
                Return ResourceManager.GetString("Disponibilità_minima", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Documenti() As String
            Get
                Return ResourceManager.GetString("Documenti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Documenti_allegati() As String
            Get
                Return ResourceManager.GetString("Documenti_allegati", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Documenti_pubblici() As String
            Get
                Return ResourceManager.GetString("Documenti_pubblici", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Domenica() As String
            Get
                Return ResourceManager.GetString("Domenica", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Dominio() As String
            Get
                Return ResourceManager.GetString("Dominio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Dominio_e_nome_NetBIOS() As String
            Get
                Return ResourceManager.GetString("Dominio_e_nome_NetBIOS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Dominio_e_utente() As String
            Get
                Return ResourceManager.GetString("Dominio_e_utente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Dominio_selezionato() As String
            Get
                Return ResourceManager.GetString("Dominio_selezionato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Dominio_Workgroup_da() As String
            Get
                Return ResourceManager.GetString("Dominio_Workgroup_da", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property durante_l_aggiornamento_dell_oggetto() As String
            Get
                Return ResourceManager.GetString("durante_l_aggiornamento_dell_oggetto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property durante_l_aggiornamento_dell_oggetto_con_MAC_Address() As String
            Get
                Return ResourceManager.GetString("durante_l_aggiornamento_dell_oggetto_con_MAC_Address", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Durata_del_periodo_di_lavorazione() As String
            Get
                Return ResourceManager.GetString("Durata_del_periodo_di_lavorazione", resourceCulture)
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

        Friend ReadOnly Property Durata_massima_del_periodo_di_lavorazione_manuale_minuti() As String
            Get
                Return ResourceManager.GetString("Durata_massima_del_periodo_di_lavorazione_manuale_minuti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property E() As String
            Get
                Return ResourceManager.GetString("E", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property è_consigliata_almeno_la_versione() As String
            Get
                Return ResourceManager.GetString("è_consigliata_almeno_la_versione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property è_fuori_dai_requisiti_di_aggiornamento_del_contesto() As String
            Get
                Return ResourceManager.GetString("è_fuori_dai_requisiti_di_aggiornamento_del_contesto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property È_necessario_inserire_le_informazioni_della_persona_di_contatto() As String
            Get
                Return ResourceManager.GetString("È_necessario_inserire_le_informazioni_della_persona_di_contatto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property È_necessario_inserire_un_indirizzo_di_posta_elettronica_valido_per_poter_proseguire() As String
            Get
                Return ResourceManager.GetString("È_necessario_inserire_un_indirizzo_di_posta_elettronica_valido_per_poter_proseguire", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property È_necessario_inserire_un_recapito_telefonico_valido_per_poter_proseguire() As String
            Get
                Return ResourceManager.GetString("È_necessario_inserire_un_recapito_telefonico_valido_per_poter_proseguire", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property È_necessario_selezionare_un_contratto() As String
            Get
                Return ResourceManager.GetString("È_necessario_selezionare_un_contratto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property È_necessario_selezionare_un_fornitore() As String
            Get
                Return ResourceManager.GetString("È_necessario_selezionare_un_fornitore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property È_necessario_selezionare_un_nuovo_oggetto_per_il_ticket() As String
            Get
                Return ResourceManager.GetString("È_necessario_selezionare_un_nuovo_oggetto_per_il_ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property È_necessario_selezionare_un_oggetto_hardware() As String
            Get
                Return ResourceManager.GetString("È_necessario_selezionare_un_oggetto_hardware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property È_necessario_selezionare_un_Piano_Operativo_di_terzo_livello() As String
            Get
                Return ResourceManager.GetString("È_necessario_selezionare_un_Piano_Operativo_di_terzo_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property È_necessario_selezionare_un_servizio_enterprise() As String
            Get
                Return ResourceManager.GetString("È_necessario_selezionare_un_servizio_enterprise", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property È_necessario_selezionare_una_postazione() As String
            Get
                Return ResourceManager.GetString("È_necessario_selezionare_una_postazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property È_necessario_selezionare_una_room() As String
            Get
                Return ResourceManager.GetString("È_necessario_selezionare_una_room", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property e_non_ancora_riattivata() As String
            Get
                Return ResourceManager.GetString("e_non_ancora_riattivata", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property e_non_ancora_riattivato() As String
            Get
                Return ResourceManager.GetString("e_non_ancora_riattivato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property e_non_ancora_terminata() As String
            Get
                Return ResourceManager.GetString("e_non_ancora_terminata", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property È_possibile_aumentare_il_numero_massimo_di_oggetti_creabili_dal_form_Opzioni_scheda_Avanzate() As String
            Get
                Return ResourceManager.GetString("È_possibile_aumentare_il_numero_massimo_di_oggetti_creabili_dal_form_Opzioni_scheda_" & _
                        "Avanzate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property È_possibile_che_l_oggetto_sia_stato_rimosso_nel_frattempo_da_un_altro_utente_oppure_che_il_server_non_sia_momentaneamente_disponibile() As String
            Get
                Return ResourceManager.GetString("È_possibile_che_l_oggetto_sia_stato_rimosso_nel_frattempo_da_un_altro_utente_oppure_ch" & _
                        "e_il_server_non_sia_momentaneamente_disponibile", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property È_possibile_consultare_il_log_degli_eventi_del_connettore_per_avere_informazioni_sull_esito() As String
            Get
                Return ResourceManager.GetString("È_possibile_consultare_il_log_degli_eventi_del_connettore_per_avere_informazioni_sull" & _
                        "_esito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property È_possibile_selezionare_una_postazione_oppure_specificare_un_contatto_non_presente_nell_organizzazione() As String
            Get
                Return ResourceManager.GetString("È_possibile_selezionare_una_postazione_oppure_specificare_un_contatto_non_presente_nel" & _
                        "l_organizzazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property È_possibile_visualizzare_questi_altri_oggetti_eseguendo_una_ricerca_per_questo_valore_dal_menu_principale() As String
            Get
                Return ResourceManager.GetString("È_possibile_visualizzare_questi_altri_oggetti_eseguendo_una_ricerca_per_questo_valore_" & _
                        "dal_menu_principale", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property è_precedente_alla_versione_consigliata() As String
            Get
                Return ResourceManager.GetString("è_precedente_alla_versione_consigliata", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property è_presente_in_una_organizzazione_di_sola_lettura() As String
            Get
                Return ResourceManager.GetString("è_presente_in_una_organizzazione_di_sola_lettura", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property è_presente_ma_non_è_abilitato_all_aggiornamento_nel_contesto() As String
            Get
                Return ResourceManager.GetString("è_presente_ma_non_è_abilitato_all_aggiornamento_nel_contesto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property e_riattivata() As String
            Get
                Return ResourceManager.GetString("e_riattivata", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property e_riattivato_il() As String
            Get
                Return ResourceManager.GetString("e_riattivato_il", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property È_stata_creata_una_dipendenza_del_connettore_dal_servizio_Microsoft_SQL_Server_in_esecuzione_su_questo_computer() As String
            Get
                Return ResourceManager.GetString("È_stata_creata_una_dipendenza_del_connettore_dal_servizio_Microsoft_SQL_Server_in_esecu" & _
                        "zione_su_questo_computer", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property è_stato_allegato_all_oggetto_relativo() As String
            Get
                Return ResourceManager.GetString("è_stato_allegato_all_oggetto_relativo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property è_stato_caricato_correttamente() As String
            Get
                Return ResourceManager.GetString("è_stato_caricato_correttamente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property è_stato_eliminato_correttamente() As String
            Get
                Return ResourceManager.GetString("è_stato_eliminato_correttamente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property e_terminata_il() As String
            Get
                Return ResourceManager.GetString("e_terminata_il", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ed_è_ancora_in_corso() As String
            Get
                Return ResourceManager.GetString("ed_è_ancora_in_corso", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elemento() As String
            Get
                Return ResourceManager.GetString("Elemento", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elemento_rimosso_correttamente() As String
            Get
                Return ResourceManager.GetString("Elemento_rimosso_correttamente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_cambiamenti_di_stato_ticket_di_supporto() As String
            Get
                Return ResourceManager.GetString("Elenco_cambiamenti_di_stato_ticket_di_supporto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_dei_contratti_autorizzati() As String
            Get
                Return ResourceManager.GetString("Elenco_dei_contratti_autorizzati", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_dei_fornitori_autorizzati() As String
            Get
                Return ResourceManager.GetString("Elenco_dei_fornitori_autorizzati", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_dei_fornitori_e_dei_contratti_autorizzati() As String
            Get
                Return ResourceManager.GetString("Elenco_dei_fornitori_e_dei_contratti_autorizzati", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_dei_gruppi_di_supporto_autorizzati() As String
            Get
                Return ResourceManager.GetString("Elenco_dei_gruppi_di_supporto_autorizzati", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_dei_gruppi_di_supporto_autorizzati_ad_essere_assegnati_al_ticket() As String
            Get
                Return ResourceManager.GetString("Elenco_dei_gruppi_di_supporto_autorizzati_ad_essere_assegnati_al_ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_dei_gruppi_di_supporto_autorizzati_all_apertura_delle_richieste_di_assistenza() As String
            Get
                Return ResourceManager.GetString("Elenco_dei_gruppi_di_supporto_autorizzati_all_apertura_delle_richieste_di_assistenza", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_dei_gruppi_di_supporto_autorizzati_all_approvazione_delle_richieste_di_assistenza() As String
            Get
                Return ResourceManager.GetString("Elenco_dei_gruppi_di_supporto_autorizzati_all_approvazione_delle_richieste_di_assisten" & _
                        "za", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_dei_gruppi_di_supporto_autorizzati_alla_chiusura_delle_richieste_di_assistenza() As String
            Get
                Return ResourceManager.GetString("Elenco_dei_gruppi_di_supporto_autorizzati_alla_chiusura_delle_richieste_di_assistenza", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_dei_periodi_di_lavorazione() As String
            Get
                Return ResourceManager.GetString("Elenco_dei_periodi_di_lavorazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_dei_periodi_di_sospensione() As String
            Get
                Return ResourceManager.GetString("Elenco_dei_periodi_di_sospensione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_dei_ticket_aperti() As String
            Get
                Return ResourceManager.GetString("Elenco_dei_ticket_aperti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_dei_tipi_di_problema_autorizzati() As String
            Get
                Return ResourceManager.GetString("Elenco_dei_tipi_di_problema_autorizzati", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_dei_tipi_di_soluzione_autorizzati() As String
            Get
                Return ResourceManager.GetString("Elenco_dei_tipi_di_soluzione_autorizzati", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_dei_tipi_di_soluzione_autorizzati_alla_chiusura() As String
            Get
                Return ResourceManager.GetString("Elenco_dei_tipi_di_soluzione_autorizzati_alla_chiusura", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_dei_tipi_di_soluzione_autorizzati_alla_disapprovazione() As String
            Get
                Return ResourceManager.GetString("Elenco_dei_tipi_di_soluzione_autorizzati_alla_disapprovazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_dei_tipi_di_sospensione_autorizzati() As String
            Get
                Return ResourceManager.GetString("Elenco_dei_tipi_di_sospensione_autorizzati", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_dei_tipi_di_ticket_autorizzati() As String
            Get
                Return ResourceManager.GetString("Elenco_dei_tipi_di_ticket_autorizzati", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_delle_note_di_lavorazione() As String
            Get
                Return ResourceManager.GetString("Elenco_delle_note_di_lavorazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_indirizzi_A() As String
            Get
                Return ResourceManager.GetString("Elenco_indirizzi_A", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_indirizzi_aggiuntivi_A() As String
            Get
                Return ResourceManager.GetString("Elenco_indirizzi_aggiuntivi_A", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_modifiche_chiamata() As String
            Get
                Return ResourceManager.GetString("Elenco_modifiche_chiamata", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_modifiche_hardware() As String
            Get
                Return ResourceManager.GetString("Elenco_modifiche_hardware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_modifiche_oggetto() As String
            Get
                Return ResourceManager.GetString("Elenco_modifiche_oggetto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_modifiche_oggetto_hardware() As String
            Get
                Return ResourceManager.GetString("Elenco_modifiche_oggetto_hardware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_modifiche_postazione() As String
            Get
                Return ResourceManager.GetString("Elenco_modifiche_postazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_modifiche_ticket_di_supporto() As String
            Get
                Return ResourceManager.GetString("Elenco_modifiche_ticket_di_supporto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_periodi_di_sospensione() As String
            Get
                Return ResourceManager.GetString("Elenco_periodi_di_sospensione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_sospensioni_chiamata() As String
            Get
                Return ResourceManager.GetString("Elenco_sospensioni_chiamata", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
