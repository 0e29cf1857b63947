Namespace My.Resources

    Partial Friend Module Resources

        Friend ReadOnly Property Log_eventi_di_LanleRix_Connector_per_Microsoft_SCCM() As String
            Get
                Return ResourceManager.GetString("Log_eventi_di_LanleRix_Connector_per_Microsoft_SCCM", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Log_eventi_di_LanleRix_Open_Connector() As String
            Get
                Return ResourceManager.GetString("Log_eventi_di_LanleRix_Open_Connector", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Login_non_corretta_Specificare_la_login_nel_formato_NomeDominio_NomeUtente() As String
            Get
                Return ResourceManager.GetString("Login_non_corretta_Specificare_la_login_nel_formato_NomeDominio_NomeUtente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LanleRix_Asset() As String
            Get
                Return ResourceManager.GetString("LanleRix_Asset", resourceCulture)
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

        Friend ReadOnly Property LanleRix_Connector_per_RALBETO_SCCM() As String
            Get
                Return ResourceManager.GetString("LanleRix_Connector_per_RALBETO_SCCM", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LanleRix_Demo() As String
            Get
                Return ResourceManager.GetString("LanleRix_Demo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LanleRix_Enterprise() As String
            Get
                Return ResourceManager.GetString("LanleRix_Enterprise", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LanleRix_Open_Connector() As String
            Get
                Return ResourceManager.GetString("LanleRix_Open_Connector", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LanleRix_Portal_Connector() As String
            Get
                Return ResourceManager.GetString("LanleRix_Portal_Connector", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LanleRix_Standard() As String
            Get
                Return ResourceManager.GetString("LanleRix_Standard", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LanleRix_Web_Connector() As String
            Get
                Return ResourceManager.GetString("LanleRix_Web_Connector", resourceCulture)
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

        Friend ReadOnly Property Macro_organizzazioni() As String
            Get
                Return ResourceManager.GetString("Macro_organizzazioni", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Maggio() As String
            Get
                Return ResourceManager.GetString("Maggio", resourceCulture)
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

        Friend ReadOnly Property Membri_del_ruolo_del_database() As String
            Get
                Return ResourceManager.GetString("Membri_del_ruolo_del_database", resourceCulture)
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

        Friend ReadOnly Property Messaggio() As String
            Get
                Return ResourceManager.GetString("Messaggio", resourceCulture)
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

        Friend ReadOnly Property Minuti_fix() As String
            Get
                Return ResourceManager.GetString("Minuti_fix", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Minuti_per_l_assegnazione() As String
            Get
                Return ResourceManager.GetString("Minuti_per_l_assegnazione", resourceCulture)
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

        Friend ReadOnly Property Minuti_response() As String
            Get
                Return ResourceManager.GetString("Minuti_response", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Minuti_Start_processing() As String
            Get
                Return ResourceManager.GetString("Minuti_Start_processing", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Modelli() As String
            Get
                Return ResourceManager.GetString("Modelli", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Modelli_hardware() As String
            Get
                Return ResourceManager.GetString("Modelli_hardware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Modello() As String
            Get
                Return ResourceManager.GetString("Modello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Modello_hardware() As String
            Get
                Return ResourceManager.GetString("Modello_hardware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Modello_non_definito() As String
            Get
                Return ResourceManager.GetString("Modello_non_definito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Modifica() As String
            Get
                Return ResourceManager.GetString("Modifica", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Modifica_automatica_dell_anno_di_riferimento() As String
            Get
                Return ResourceManager.GetString("Modifica_automatica_dell_anno_di_riferimento", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Modifica_data_share_fallita() As String
            Get
                Return ResourceManager.GetString("Modifica_data_share_fallita", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Modifica_dei_valori() As String
            Get
                Return ResourceManager.GetString("Modifica_dei_valori", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Modifica_script_share_fallita() As String
            Get
                Return ResourceManager.GetString("Modifica_script_share_fallita", resourceCulture)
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

        Friend ReadOnly Property Moduli_di_stampa() As String
            Get
                Return ResourceManager.GetString("Moduli_di_stampa", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Moduli_di_stampa_chiamate() As String
            Get
                Return ResourceManager.GetString("Moduli_di_stampa_chiamate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Moduli_di_stampa_globali() As String
            Get
                Return ResourceManager.GetString("Moduli_di_stampa_globali", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Moduli_di_stampa_hardware() As String
            Get
                Return ResourceManager.GetString("Moduli_di_stampa_hardware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Moduli_generici_per_chiamate() As String
            Get
                Return ResourceManager.GetString("Moduli_generici_per_chiamate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Moduli_generici_per_ticket_di_supporto() As String
            Get
                Return ResourceManager.GetString("Moduli_generici_per_ticket_di_supporto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Moduli_per_chiamate_su_oggetti_hardware() As String
            Get
                Return ResourceManager.GetString("Moduli_per_chiamate_su_oggetti_hardware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Moduli_per_chiamate_su_postazioni() As String
            Get
                Return ResourceManager.GetString("Moduli_per_chiamate_su_postazioni", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Moduli_per_chiamate_su_servizi_enterprise() As String
            Get
                Return ResourceManager.GetString("Moduli_per_chiamate_su_servizi_enterprise", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Moduli_per_oggetti_hardware() As String
            Get
                Return ResourceManager.GetString("Moduli_per_oggetti_hardware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Moduli_per_postazioni() As String
            Get
                Return ResourceManager.GetString("Moduli_per_postazioni", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Moduli_per_servizi_enterprise() As String
            Get
                Return ResourceManager.GetString("Moduli_per_servizi_enterprise", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Moduli_per_ticket_di_supporto_su_oggetti_hardware() As String
            Get
                Return ResourceManager.GetString("Moduli_per_ticket_di_supporto_su_oggetti_hardware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Moduli_per_ticket_di_supporto_su_postazioni() As String
            Get
                Return ResourceManager.GetString("Moduli_per_ticket_di_supporto_su_postazioni", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Moduli_per_ticket_di_supporto_su_servizi_enterprise() As String
            Get
                Return ResourceManager.GetString("Moduli_per_ticket_di_supporto_su_servizi_enterprise", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Modulo_bloccato() As String
            Get
                Return ResourceManager.GetString("Modulo_bloccato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Modulo_di_stampa_predefinito() As String
            Get
                Return ResourceManager.GetString("Modulo_di_stampa_predefinito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Modulo_non_definito() As String
            Get
                Return ResourceManager.GetString("Modulo_non_definito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Modulo_predefinito() As String
            Get
                Return ResourceManager.GetString("Modulo_predefinito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property mostra_come() As String
            Get
                Return ResourceManager.GetString("mostra_come", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Mostra_composizione_per() As String
            Get
                Return ResourceManager.GetString("Mostra_composizione_per", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Mostra_composizione_per_tipo_di_fornitore() As String
            Get
                Return ResourceManager.GetString("Mostra_composizione_per_tipo_di_fornitore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nei_contenitori() As String
            Get
                Return ResourceManager.GetString("Nei_contenitori", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nel_gruppo() As String
            Get
                Return ResourceManager.GetString("Nel_gruppo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nell_organizzazione() As String
            Get
                Return ResourceManager.GetString("Nell_organizzazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nessun_errore_riscontrato() As String
            Get
                Return ResourceManager.GetString("Nessun_errore_riscontrato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nessun_valore_è_stato_modificato() As String
            Get
                Return ResourceManager.GetString("Nessun_valore_è_stato_modificato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nessun_valore_selezionato() As String
            Get
                Return ResourceManager.GetString("Nessun_valore_selezionato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nessuna_connessione_è_stata_trovata() As String
            Get
                Return ResourceManager.GetString("Nessuna_connessione_è_stata_trovata", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nessuna_postazione_trovata() As String
            Get
                Return ResourceManager.GetString("Nessuna_postazione_trovata", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nessuna_stampante_trovata() As String
            Get
                Return ResourceManager.GetString("Nessuna_stampante_trovata", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NO() As String
            Get
                Return ResourceManager.GetString("NO", resourceCulture)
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

        Friend ReadOnly Property Nome_del_tipo_di_gruppo_di_supporto() As String
            Get
                Return ResourceManager.GetString("Nome_del_tipo_di_gruppo_di_supporto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nome_gruppo_di_supporto() As String
            Get
                Return ResourceManager.GetString("Nome_gruppo_di_supporto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nome_host() As String
            Get
                Return ResourceManager.GetString("Nome_host", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nome_istanza() As String
            Get
                Return ResourceManager.GetString("Nome_istanza", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nome_ruolo() As String
            Get
                Return ResourceManager.GetString("Nome_ruolo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nome_server() As String
            Get
                Return ResourceManager.GetString("Nome_server", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nome_server_SMTP() As String
            Get
                Return ResourceManager.GetString("Nome_server_SMTP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nome_utente() As String
            Get
                Return ResourceManager.GetString("Nome_utente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NON_ANCORA_ESEGUITO() As String
            Get
                Return ResourceManager.GetString("NON_ANCORA_ESEGUITO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Non_approvati() As String
            Get
                Return ResourceManager.GetString("Non_approvati", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NON_DISPONIBILE() As String
            Get
                Return ResourceManager.GetString("NON_DISPONIBILE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Non_è_stata_trovata_nessuna_connessione_a() As String
            Get
                Return ResourceManager.GetString("Non_è_stata_trovata_nessuna_connessione_a", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NON_LEGGIBILE() As String
            Get
                Return ResourceManager.GetString("NON_LEGGIBILE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NON_RAGGIUNGIBILE() As String
            Get
                Return ResourceManager.GetString("NON_RAGGIUNGIBILE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Non_tenere_traccia_delle_modifiche_degli_oggetti_hardware() As String
            Get
                Return ResourceManager.GetString("Non_tenere_traccia_delle_modifiche_degli_oggetti_hardware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Non_tenere_traccia_delle_modifiche_dei_ticket_di_supporto() As String
            Get
                Return ResourceManager.GetString("Non_tenere_traccia_delle_modifiche_dei_ticket_di_supporto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Non_tenere_traccia_delle_modifiche_delle_postazioni() As String
            Get
                Return ResourceManager.GetString("Non_tenere_traccia_delle_modifiche_delle_postazioni", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NOTA_il_formato_deve_essere_nome_dominio_nome_login_e_la_login_deve_essere_già_stata_creata_dall_amministratore_del_dominio() As String
            Get
                Return ResourceManager.GetString("NOTA_il_formato_deve_essere_nome_dominio_nome_login_e_la_login_deve_essere_già_stata" &
                        "_creata_dall_amministratore_del_dominio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NOTA_Per_modificare_la_gestione_dell_anno_di_riferimento_occorre_prima_bloccare_l_organizzazione() As String
            Get
                Return ResourceManager.GetString("NOTA_Per_modificare_la_gestione_dell_anno_di_riferimento_occorre_prima_bloccare_l_or" &
                        "ganizzazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Note() As String
            Get
                Return ResourceManager.GetString("Note", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Note_blocco() As String
            Get
                Return ResourceManager.GetString("Note_blocco", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Note_descrittive() As String
            Get
                Return ResourceManager.GetString("Note_descrittive", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Note_guasto_non_specificate_Vuoi_procedere_ugualmente() As String
            Get
                Return ResourceManager.GetString("Note_guasto_non_specificate_Vuoi_procedere_ugualmente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Note_sospensione() As String
            Get
                Return ResourceManager.GetString("Note_sospensione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Novembre() As String
            Get
                Return ResourceManager.GetString("Novembre", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Numero_di_oggetti_aggiornabili_automaticamente() As String
            Get
                Return ResourceManager.GetString("Numero_di_oggetti_aggiornabili_automaticamente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Numero_di_oggetti_creabili() As String
            Get
                Return ResourceManager.GetString("Numero_di_oggetti_creabili", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Numero_limite_di_oggetti_nella_postazione_di_carico_0_nessuno() As String
            Get
                Return ResourceManager.GetString("Numero_limite_di_oggetti_nella_postazione_di_carico_0_nessuno", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nuova_area() As String
            Get
                Return ResourceManager.GetString("Nuova_area", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nuova_bozza_di_Piano_Operativo() As String
            Get
                Return ResourceManager.GetString("Nuova_bozza_di_Piano_Operativo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nuova_chiamata() As String
            Get
                Return ResourceManager.GetString("Nuova_chiamata", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nuova_copertura() As String
            Get
                Return ResourceManager.GetString("Nuova_copertura", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nuova_driver_class() As String
            Get
                Return ResourceManager.GetString("Nuova_driver_class", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nuova_login() As String
            Get
                Return ResourceManager.GetString("Nuova_login", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nuova_macro_organizzazione() As String
            Get
                Return ResourceManager.GetString("Nuova_macro_organizzazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nuova_organizzazione() As String
            Get
                Return ResourceManager.GetString("Nuova_organizzazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nuova_pagina() As String
            Get
                Return ResourceManager.GetString("Nuova_pagina", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nuova_postazione() As String
            Get
                Return ResourceManager.GetString("Nuova_postazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nuova_priorità() As String
            Get
                Return ResourceManager.GetString("Nuova_priorità", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nuova_regione() As String
            Get
                Return ResourceManager.GetString("Nuova_regione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nuova_riparazione() As String
            Get
                Return ResourceManager.GetString("Nuova_riparazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nuova_room() As String
            Get
                Return ResourceManager.GetString("Nuova_room", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nuova_sospensione() As String
            Get
                Return ResourceManager.GetString("Nuova_sospensione", resourceCulture)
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

        Friend ReadOnly Property Nuovo_centro_di_costo_di_primo_livello() As String
            Get
                Return ResourceManager.GetString("Nuovo_centro_di_costo_di_primo_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nuovo_centro_di_costo_di_secondo_livello() As String
            Get
                Return ResourceManager.GetString("Nuovo_centro_di_costo_di_secondo_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nuovo_centro_di_costo_di_terzo_livello() As String
            Get
                Return ResourceManager.GetString("Nuovo_centro_di_costo_di_terzo_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nuovo_componente() As String
            Get
                Return ResourceManager.GetString("Nuovo_componente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nuovo_contratto() As String
            Get
                Return ResourceManager.GetString("Nuovo_contratto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nuovo_flag() As String
            Get
                Return ResourceManager.GetString("Nuovo_flag", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nuovo_fornitore() As String
            Get
                Return ResourceManager.GetString("Nuovo_fornitore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nuovo_gruppo_di_oggetti() As String
            Get
                Return ResourceManager.GetString("Nuovo_gruppo_di_oggetti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nuovo_gruppo_di_servizi_enterprise() As String
            Get
                Return ResourceManager.GetString("Nuovo_gruppo_di_servizi_enterprise", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nuovo_gruppo_di_supporto() As String
            Get
                Return ResourceManager.GetString("Nuovo_gruppo_di_supporto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nuovo_guasto() As String
            Get
                Return ResourceManager.GetString("Nuovo_guasto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nuovo_modello() As String
            Get
                Return ResourceManager.GetString("Nuovo_modello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nuovo_modulo_di_stampa() As String
            Get
                Return ResourceManager.GetString("Nuovo_modulo_di_stampa", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nuovo_operatore() As String
            Get
                Return ResourceManager.GetString("Nuovo_operatore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nuovo_piano() As String
            Get
                Return ResourceManager.GetString("Nuovo_piano", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nuovo_produttore() As String
            Get
                Return ResourceManager.GetString("Nuovo_produttore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nuovo_ruolo_SQL() As String
            Get
                Return ResourceManager.GetString("Nuovo_ruolo_SQL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nuovo_ruolo_tecnico() As String
            Get
                Return ResourceManager.GetString("Nuovo_ruolo_tecnico", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nuovo_servizio_accessorio() As String
            Get
                Return ResourceManager.GetString("Nuovo_servizio_accessorio", resourceCulture)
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

        Friend ReadOnly Property Nuovo_software_provider() As String
            Get
                Return ResourceManager.GetString("Nuovo_software_provider", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nuovo_tecnico() As String
            Get
                Return ResourceManager.GetString("Nuovo_tecnico", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nuovo_tipo_di_gruppo_di_supporto() As String
            Get
                Return ResourceManager.GetString("Nuovo_tipo_di_gruppo_di_supporto", resourceCulture)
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

        Friend ReadOnly Property Nuovo_tipo_di_ticket() As String
            Get
                Return ResourceManager.GetString("Nuovo_tipo_di_ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nuovo_tipo_hardware() As String
            Get
                Return ResourceManager.GetString("Nuovo_tipo_hardware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nuovo_tipo_postazione() As String
            Get
                Return ResourceManager.GetString("Nuovo_tipo_postazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nuovo_tipo_WorkInfo() As String
            Get
                Return ResourceManager.GetString("Nuovo_tipo_WorkInfo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property OFF_LINE() As String
            Get
                Return ResourceManager.GetString("OFF_LINE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Oggetti() As String
            Get
                Return ResourceManager.GetString("Oggetti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Oggetti_hardware() As String
            Get
                Return ResourceManager.GetString("Oggetti_hardware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Oggetti_hardware_raggruppati_per() As String
            Get
                Return ResourceManager.GetString("Oggetti_hardware_raggruppati_per", resourceCulture)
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

        Friend ReadOnly Property Oggetto_eliminato_correttamente() As String
            Get
                Return ResourceManager.GetString("Oggetto_eliminato_correttamente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Oggetto_hardware() As String
            Get
                Return ResourceManager.GetString("Oggetto_hardware", resourceCulture)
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

        Friend ReadOnly Property Operatore_assegnato() As String
            Get
                Return ResourceManager.GetString("Operatore_assegnato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Operatore_deprecato() As String
            Get
                Return ResourceManager.GetString("Operatore_deprecato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Operatore_postazione() As String
            Get
                Return ResourceManager.GetString("Operatore_postazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Operatore_ultima_modifica() As String
            Get
                Return ResourceManager.GetString("Operatore_ultima_modifica", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ora_inizio() As String
            Get
                Return ResourceManager.GetString("Ora_inizio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Organizzazione() As String
            Get
                Return ResourceManager.GetString("Organizzazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ottobre() As String
            Get
                Return ResourceManager.GetString("Ottobre", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ovunque() As String
            Get
                Return ResourceManager.GetString("Ovunque", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Part_number() As String
            Get
                Return ResourceManager.GetString("Part_number", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Password() As String
            Get
                Return ResourceManager.GetString("Password", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Pausa_del_thread_di_attesa_della_query_millisecondi() As String
            Get
                Return ResourceManager.GetString("Pausa_del_thread_di_attesa_della_query_millisecondi", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Per_avere_maggiori_informazioni_sul_funzionamento_di_un_server_delegato_è_possibile_consultare_la_guida_in_linea() As String
            Get
                Return ResourceManager.GetString("Per_avere_maggiori_informazioni_sul_funzionamento_di_un_server_delegato_è_possibile_co" &
                        "nsultare_la_guida_in_linea", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Per_eseguire_questa_funzione_l_utente_deve_essere_DbOwner_oppure_deve_far_parte_del_gruppo_SysAdmin() As String
            Get
                Return ResourceManager.GetString("Per_eseguire_questa_funzione_l_utente_deve_essere_DbOwner_oppure_deve_far_parte_del_gr" &
                        "uppo_SysAdmin", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Per_gruppo() As String
            Get
                Return ResourceManager.GetString("Per_gruppo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Per_rimuovere_il_connettore_è_preferibile_utilizzare_la_funzione_Connetti_disponibile_nella_lista_dei_connettori_Open_Vuoi_proseguire() As String
            Get
                Return ResourceManager.GetString("Per_rimuovere_il_connettore_è_preferibile_utilizzare_la_funzione_Connetti_disponibile_" &
                        "nella_lista_dei_connettori_Open_Vuoi_proseguire", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Per_ticket() As String
            Get
                Return ResourceManager.GetString("Per_ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Per_tutti_i_gruppi() As String
            Get
                Return ResourceManager.GetString("Per_tutti_i_gruppi", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Percentuale_minima() As String
            Get
                Return ResourceManager.GetString("Percentuale_minima", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Percentuale_minima_per_il_raggiungimento_dell_obiettivo() As String
            Get
                Return ResourceManager.GetString("Percentuale_minima_per_il_raggiungimento_dell_obiettivo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Percorso_condivisione_dati_non_valido() As String
            Get
                Return ResourceManager.GetString("Percorso_condivisione_dati_non_valido", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Percorso_condivisione_script_non_valido() As String
            Get
                Return ResourceManager.GetString("Percorso_condivisione_script_non_valido", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Periodo_di_copertura() As String
            Get
                Return ResourceManager.GetString("Periodo_di_copertura", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Personalizza_le_dimensioni_del_modulo() As String
            Get
                Return ResourceManager.GetString("Personalizza_le_dimensioni_del_modulo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Piani() As String
            Get
                Return ResourceManager.GetString("Piani", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Piani_Operativi() As String
            Get
                Return ResourceManager.GetString("Piani_Operativi", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Pianifica() As String
            Get
                Return ResourceManager.GetString("Pianifica", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Pianificazione() As String
            Get
                Return ResourceManager.GetString("Pianificazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Piano() As String
            Get
                Return ResourceManager.GetString("Piano", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Piano_Operativo_predefinito() As String
            Get
                Return ResourceManager.GetString("Piano_Operativo_predefinito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Porta_SMTP() As String
            Get
                Return ResourceManager.GetString("Porta_SMTP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Porta_TCP() As String
            Get
                Return ResourceManager.GetString("Porta_TCP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Posizione_di_KiXtart_in_rete() As String
            Get
                Return ResourceManager.GetString("Posizione_di_KiXtart_in_rete", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
