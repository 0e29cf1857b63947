Option Strict On
Option Explicit On

Namespace My.Resources

    Partial Friend Module Resources

        Friend ReadOnly Property presente_nel_file_di_input_per_decisione_dell_operatore() As String
            Get
                Return ResourceManager.GetString("presente_nel_file_di_input_per_decisione_dell_operatore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Prima_assegnazione() As String
            Get
                Return ResourceManager.GetString("Prima_assegnazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Prima_assegnazione_a_operatore() As String
            Get
                Return ResourceManager.GetString("Prima_assegnazione_a_operatore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property primo_colore_sfondo() As String
            Get
                Return ResourceManager.GetString("primo_colore_sfondo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Primo_livello() As String
            Get
                Return ResourceManager.GetString("Primo_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Priorità() As String
            Get
                Return ResourceManager.GetString("Priorità", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Priorità_del_contratto_non_specificata_Vuoi_procedere_ugualmente() As String
            Get
                Return ResourceManager.GetString("Priorità_del_contratto_non_specificata_Vuoi_procedere_ugualmente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Priorità_predefinita() As String
            Get
                Return ResourceManager.GetString("Priorità_predefinita", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Processore() As String
            Get
                Return ResourceManager.GetString("Processore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Produttore() As String
            Get
                Return ResourceManager.GetString("Produttore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Produttore_non_definito() As String
            Get
                Return ResourceManager.GetString("Produttore_non_definito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Produttore_rilevato() As String
            Get
                Return ResourceManager.GetString("Produttore_rilevato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Profondità_punti() As String
            Get
                Return ResourceManager.GetString("Profondità_punti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Progettata_per() As String
            Get
                Return ResourceManager.GetString("Progettata_per", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Progresso_complessivo() As String
            Get
                Return ResourceManager.GetString("Progresso_complessivo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Proprietà() As String
            Get
                Return ResourceManager.GetString("Proprietà", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Proprietà_chiamata() As String
            Get
                Return ResourceManager.GetString("Proprietà_chiamata", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Proprietà_del_contratto() As String
            Get
                Return ResourceManager.GetString("Proprietà_del_contratto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Proprietà_del_fornitore() As String
            Get
                Return ResourceManager.GetString("Proprietà_del_fornitore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Proprietà_del_messaggio() As String
            Get
                Return ResourceManager.GetString("Proprietà_del_messaggio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Proprietà_del_modello() As String
            Get
                Return ResourceManager.GetString("Proprietà_del_modello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Proprietà_del_servizio_enterprise() As String
            Get
                Return ResourceManager.GetString("Proprietà_del_servizio_enterprise", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Proprietà_di() As String
            Get
                Return ResourceManager.GetString("Proprietà_di", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Proprietà_oggetto() As String
            Get
                Return ResourceManager.GetString("Proprietà_oggetto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Proprietà_postazione() As String
            Get
                Return ResourceManager.GetString("Proprietà_postazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Proprietario() As String
            Get
                Return ResourceManager.GetString("Proprietario", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Prospettiva() As String
            Get
                Return ResourceManager.GetString("Prospettiva", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Prossima_scadenza() As String
            Get
                Return ResourceManager.GetString("Prossima_scadenza", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Provenienza() As String
            Get
                Return ResourceManager.GetString("Provenienza", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Pubblico() As String
            Get
                Return ResourceManager.GetString("Pubblico", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Qualità_anti_aliasing_per_il_testo() As String
            Get
                Return ResourceManager.GetString("Qualità_anti_aliasing_per_il_testo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Quantità() As String
            Get
                Return ResourceManager.GetString("Quantità", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Query() As String
            Get
                Return ResourceManager.GetString("Query", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Query_chiamate() As String
            Get
                Return ResourceManager.GetString("Query_chiamate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Query_personalizzate() As String
            Get
                Return ResourceManager.GetString("Query_personalizzate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Questa_azione_ricaricherà_l_intera_struttura() As String
            Get
                Return ResourceManager.GetString("Questa_azione_ricaricherà_l_intera_struttura", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Questa_configurazione_è_relativa_soltanto_alla_modalità_mobile() As String
            Get
                Return ResourceManager.GetString("Questa_configurazione_è_relativa_soltanto_alla_modalità_mobile", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Questa_è_un_operazione_irreversibile() As String
            Get
                Return ResourceManager.GetString("Questa_è_un_operazione_irreversibile", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Questa_è_una_lista_che_può_richiedere_molto_tempo_per_essere_elaborata_Vuoi_procedere() As String
            Get
                Return ResourceManager.GetString("Questa_è_una_lista_che_può_richiedere_molto_tempo_per_essere_elaborata_Vuoi_procedere", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Questa_nota_è_pubblica() As String
            Get
                Return ResourceManager.GetString("Questa_nota_è_pubblica", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Questa_versione_di_LanleRix_Console_è_dotata_di_un_nuovo_assembly_per_il_database_di_LanleRix() As String
            Get
                Return ResourceManager.GetString("Questa_versione_di_LanleRix_Console_è_dotata_di_un_nuovo_assembly_per_il_database_di_LanleRix", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Questo_elemento_non_può_essere_importato_e_non_verrà_quindi_considerato() As String
            Get
                Return ResourceManager.GetString("Questo_elemento_non_può_essere_importato_e_non_verrà_quindi_considerato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Raggruppa_i_valori() As String
            Get
                Return ResourceManager.GetString("Raggruppa_i_valori", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Raggruppa_valori_in_3D() As String
            Get
                Return ResourceManager.GetString("Raggruppa_valori_in_3D", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Rapporto() As String
            Get
                Return ResourceManager.GetString("Rapporto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Rappresentazione_ASPNET() As String
            Get
                Return ResourceManager.GetString("Rappresentazione_ASPNET", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Riapertura() As String
            Get
                Return ResourceManager.GetString("Riapertura", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Riapertura_ticket() As String
            Get
                Return ResourceManager.GetString("Riapertura_ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Riapri() As String
            Get
                Return ResourceManager.GetString("Riapri", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Riassegna() As String
            Get
                Return ResourceManager.GetString("Riassegna", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Riassegna_a_un_altro_gruppo() As String
            Get
                Return ResourceManager.GetString("Riassegna_a_un_altro_gruppo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Riassegnazione() As String
            Get
                Return ResourceManager.GetString("Riassegnazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Riassegnazione_a_gruppo_di_supporto() As String
            Get
                Return ResourceManager.GetString("Riassegnazione_a_gruppo_di_supporto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Riassegnazione_ticket() As String
            Get
                Return ResourceManager.GetString("Riassegnazione_ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Riattiva() As String
            Get
                Return ResourceManager.GetString("Riattiva", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Riattivazione() As String
            Get
                Return ResourceManager.GetString("Riattivazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Riattivazione_ticket() As String
            Get
                Return ResourceManager.GetString("Riattivazione_ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ricerca_di_nuove_versioni() As String
            Get
                Return ResourceManager.GetString("Ricerca_di_nuove_versioni", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ricerca_elementi() As String
            Get
                Return ResourceManager.GetString("Ricerca_elementi", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ricordamelo_fra() As String
            Get
                Return ResourceManager.GetString("Ricordamelo_fra", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Riga() As String
            Get
                Return ResourceManager.GetString("Riga", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Righe() As String
            Get
                Return ResourceManager.GetString("Righe", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Rilevata() As String
            Get
                Return ResourceManager.GetString("Rilevata", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Rilevato() As String
            Get
                Return ResourceManager.GetString("Rilevato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Rimozione_approvazione() As String
            Get
                Return ResourceManager.GetString("Rimozione_approvazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Rimozione_approvazione_ticket() As String
            Get
                Return ResourceManager.GetString("Rimozione_approvazione_ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Rimozione_della_disapprovazione_e_riapertura() As String
            Get
                Return ResourceManager.GetString("Rimozione_della_disapprovazione_e_riapertura", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Rimozione_di() As String
            Get
                Return ResourceManager.GetString("Rimozione_di", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Rimozione_di_un_documento() As String
            Get
                Return ResourceManager.GetString("Rimozione_di_un_documento", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Rimozione_di_un_servizio_accessorio() As String
            Get
                Return ResourceManager.GetString("Rimozione_di_un_servizio_accessorio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Rimozione_di_una_condivisione() As String
            Get
                Return ResourceManager.GetString("Rimozione_di_una_condivisione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Rimozione_disapprovazione() As String
            Get
                Return ResourceManager.GetString("Rimozione_disapprovazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Rimozione_disapprovazione_ticket() As String
            Get
                Return ResourceManager.GetString("Rimozione_disapprovazione_ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Rimozione_status_assistenza_hardware_completato_correttamente() As String
            Get
                Return ResourceManager.GetString("Rimozione_status_assistenza_hardware_completato_correttamente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Rimuovi() As String
            Get
                Return ResourceManager.GetString("Rimuovi", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Rimuovi_applicazione() As String
            Get
                Return ResourceManager.GetString("Rimuovi_applicazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Rimuovi_approvazione() As String
            Get
                Return ResourceManager.GetString("Rimuovi_approvazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Rimuovi_componente() As String
            Get
                Return ResourceManager.GetString("Rimuovi_componente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Rimuovi_disapprovazione() As String
            Get
                Return ResourceManager.GetString("Rimuovi_disapprovazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Rimuovi_filtro() As String
            Get
                Return ResourceManager.GetString("Rimuovi_filtro", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Riparazione() As String
            Get
                Return ResourceManager.GetString("Riparazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ripristina() As String
            Get
                Return ResourceManager.GetString("Ripristina", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ripristino() As String
            Get
                Return ResourceManager.GetString("Ripristino", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ripristino_ticket() As String
            Get
                Return ResourceManager.GetString("Ripristino_ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Risultati() As String
            Get
                Return ResourceManager.GetString("Risultati", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Room() As String
            Get
                Return ResourceManager.GetString("Room", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Room_destinazione() As String
            Get
                Return ResourceManager.GetString("Room_destinazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Room_provenienza() As String
            Get
                Return ResourceManager.GetString("Room_provenienza", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Rotazione() As String
            Get
                Return ResourceManager.GetString("Rotazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ruolo() As String
            Get
                Return ResourceManager.GetString("Ruolo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Salva_come() As String
            Get
                Return ResourceManager.GetString("Salva_come", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Salva_e_chiudi() As String
            Get
                Return ResourceManager.GetString("Salva_e_chiudi", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Salva_tabella() As String
            Get
                Return ResourceManager.GetString("Salva_tabella", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Salva1() As String
            Get
                Return ResourceManager.GetString("Salva1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Salvataggio_file() As String
            Get
                Return ResourceManager.GetString("Salvataggio_file", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Sarà_disponibile_soltanto_la_modalità_di_autenticazione_anonima() As String
            Get
                Return ResourceManager.GetString("Sarà_disponibile_soltanto_la_modalità_di_autenticazione_anonima", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Saranno_nascoste_tutte_le_colonne() As String
            Get
                Return ResourceManager.GetString("Saranno_nascoste_tutte_le_colonne", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Saranno_visualizzate_tutte_le_colonne() As String
            Get
                Return ResourceManager.GetString("Saranno_visualizzate_tutte_le_colonne", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scadenza() As String
            Get
                Return ResourceManager.GetString("Scadenza", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scadenza_della_licenza() As String
            Get
                Return ResourceManager.GetString("Scadenza_della_licenza", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scadenza_garanzia() As String
            Get
                Return ResourceManager.GetString("Scadenza_garanzia", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scarica() As String
            Get
                Return ResourceManager.GetString("Scarica", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scarica_e_installa_pacchetti() As String
            Get
                Return ResourceManager.GetString("Scarica_e_installa_pacchetti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scaricamento() As String
            Get
                Return ResourceManager.GetString("Scaricamento", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scaricamento_del_pacchetto() As String
            Get
                Return ResourceManager.GetString("Scaricamento_del_pacchetto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scaricamento_di() As String
            Get
                Return ResourceManager.GetString("Scaricamento_di", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scaricamento_nuova_versione() As String
            Get
                Return ResourceManager.GetString("Scaricamento_nuova_versione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scaricamento_oggetti() As String
            Get
                Return ResourceManager.GetString("Scaricamento_oggetti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scaricamento_oggetto() As String
            Get
                Return ResourceManager.GetString("Scaricamento_oggetto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scarico() As String
            Get
                Return ResourceManager.GetString("Scarico", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scegli_il_tipo_di_connessione() As String
            Get
                Return ResourceManager.GetString("Scegli_il_tipo_di_connessione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scelta_connessione() As String
            Get
                Return ResourceManager.GetString("Scelta_connessione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Schema_colori() As String
            Get
                Return ResourceManager.GetString("Schema_colori", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Sconosciuto() As String
            Get
                Return ResourceManager.GetString("Sconosciuto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property secondo_colore_sfondo() As String
            Get
                Return ResourceManager.GetString("secondo_colore_sfondo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Secondo_livello() As String
            Get
                Return ResourceManager.GetString("Secondo_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Seleziona() As String
            Get
                Return ResourceManager.GetString("Seleziona", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Seleziona_un_percorso() As String
            Get
                Return ResourceManager.GetString("Seleziona_un_percorso", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Seleziona_un_pool_di_applicazioni() As String
            Get
                Return ResourceManager.GetString("Seleziona_un_pool_di_applicazioni", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Seleziona_un_sito_per_l_installazione() As String
            Get
                Return ResourceManager.GetString("Seleziona_un_sito_per_l_installazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Seleziona_un_sito_per_l_installazione_di_LanleRix_Portal_Connector() As String
            Get
                Return ResourceManager.GetString("Seleziona_un_sito_per_l_installazione_di_LanleRix_Portal_Connector", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Seleziona_un_sito_per_l_installazione_di_LanleRix_Web_Connector() As String
            Get
                Return ResourceManager.GetString("Seleziona_un_sito_per_l_installazione_di_LanleRix_Web_Connector", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Seleziona_un_tipo_di_postazione() As String
            Get
                Return ResourceManager.GetString("Seleziona_un_tipo_di_postazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Seleziona_una_connessione() As String
            Get
                Return ResourceManager.GetString("Seleziona_una_connessione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Selezionare_il_tipo_di_caricamento_dati() As String
            Get
                Return ResourceManager.GetString("Selezionare_il_tipo_di_caricamento_dati", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Selezionare_una_connessione_da_spostare() As String
            Get
                Return ResourceManager.GetString("Selezionare_una_connessione_da_spostare", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Selezione() As String
            Get
                Return ResourceManager.GetString("Selezione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Selezione_del_percorso_di_installazione() As String
            Get
                Return ResourceManager.GetString("Selezione_del_percorso_di_installazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Selezione_gruppo_di_supporto() As String
            Get
                Return ResourceManager.GetString("Selezione_gruppo_di_supporto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Selezione_lingua() As String
            Get
                Return ResourceManager.GetString("Selezione_lingua", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Selezione_operatore() As String
            Get
                Return ResourceManager.GetString("Selezione_operatore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Selezione_tipo_di_soluzione() As String
            Get
                Return ResourceManager.GetString("Selezione_tipo_di_soluzione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Selezione_tipo_di_sospensione() As String
            Get
                Return ResourceManager.GetString("Selezione_tipo_di_sospensione", resourceCulture)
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

        Friend ReadOnly Property Service_Level_Agreement_SLA() As String
            Get
                Return ResourceManager.GetString("Service_Level_Agreement_SLA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Service_Pack() As String
            Get
                Return ResourceManager.GetString("Service_Pack", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Servizio_enterprise() As String
            Get
                Return ResourceManager.GetString("Servizio_enterprise", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Servizio_pubblico() As String
            Get
                Return ResourceManager.GetString("Servizio_pubblico", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Sì() As String
            Get
                Return ResourceManager.GetString("Sì", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Si_è_verificato_un_errore_durante_lo_scaricamento_della_lista_dei_connettori_Open() As String
            Get
                Return ResourceManager.GetString("Si_è_verificato_un_errore_durante_lo_scaricamento_della_lista_dei_connettori_Open", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Si_prega_di_selezionare_oggetti_di_un_unica_organizzazione_e_ripetere_l_operazione() As String
            Get
                Return ResourceManager.GetString("Si_prega_di_selezionare_oggetti_di_un_unica_organizzazione_e_ripetere_l_operazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Si_raccomanda_di_consultare_la_guida_di_LanleRix_per_l_elenco_di_attività_da_completare_dopo_l_installazione_di_LanleRix_Web_Connector() As String
            Get
                Return ResourceManager.GetString("Si_raccomanda_di_consultare_la_guida_di_LanleRix_per_l_elenco_di_attività_da_completare_dopo_l_installazione_di_LanleRix_Web_Connector", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Sistema_operativo() As String
            Get
                Return ResourceManager.GetString("Sistema_operativo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Siti_disponibili() As String
            Get
                Return ResourceManager.GetString("Siti_disponibili", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Sito() As String
            Get
                Return ResourceManager.GetString("Sito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Sito_destinazione() As String
            Get
                Return ResourceManager.GetString("Sito_destinazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Sito_provenienza() As String
            Get
                Return ResourceManager.GetString("Sito_provenienza", resourceCulture)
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

        Friend ReadOnly Property SLA_minimo() As String
            Get
                Return ResourceManager.GetString("SLA_minimo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Software_di_controllo_remoto() As String
            Get
                Return ResourceManager.GetString("Software_di_controllo_remoto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Software_Provider() As String
            Get
                Return ResourceManager.GetString("Software_Provider", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Solo_2D() As String
            Get
                Return ResourceManager.GetString("Solo_2D", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Solo_3D() As String
            Get
                Return ResourceManager.GetString("Solo_3D", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Sommario() As String
            Get
                Return ResourceManager.GetString("Sommario", resourceCulture)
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

        Friend ReadOnly Property Sospensione_chiamata() As String
            Get
                Return ResourceManager.GetString("Sospensione_chiamata", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Sospensione_per_riapertura_ticket() As String
            Get
                Return ResourceManager.GetString("Sospensione_per_riapertura_ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Sospensione_ticket() As String
            Get
                Return ResourceManager.GetString("Sospensione_ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Sospesa() As String
            Get
                Return ResourceManager.GetString("Sospesa", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Sospesa_chiusa() As String
            Get
                Return ResourceManager.GetString("Sospesa_chiusa", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Sospese() As String
            Get
                Return ResourceManager.GetString("Sospese", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Sospesi() As String
            Get
                Return ResourceManager.GetString("Sospesi", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Sottolineato() As String
            Get
                Return ResourceManager.GetString("Sottolineato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Sottotitolo() As String
            Get
                Return ResourceManager.GetString("Sottotitolo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Sovrascritto() As String
            Get
                Return ResourceManager.GetString("Sovrascritto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Spagnolo() As String
            Get
                Return ResourceManager.GetString("Spagnolo", resourceCulture)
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

        Friend ReadOnly Property Spessore() As String
            Get
                Return ResourceManager.GetString("Spessore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Spessore_linea() As String
            Get
                Return ResourceManager.GetString("Spessore_linea", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Spessore_parete() As String
            Get
                Return ResourceManager.GetString("Spessore_parete", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Sposta() As String
            Get
                Return ResourceManager.GetString("Sposta", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Sposta_in_uscita() As String
            Get
                Return ResourceManager.GetString("Sposta_in_uscita", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Stampa() As String
            Get
                Return ResourceManager.GetString("Stampa", resourceCulture)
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

        Friend ReadOnly Property Stato_del_ticket() As String
            Get
                Return ResourceManager.GetString("Stato_del_ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Stato_installazione() As String
            Get
                Return ResourceManager.GetString("Stato_installazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Stile() As String
            Get
                Return ResourceManager.GetString("Stile", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Stile_bordo() As String
            Get
                Return ResourceManager.GetString("Stile_bordo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Strumenti() As String
            Get
                Return ResourceManager.GetString("Strumenti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Su_questo_computer_non_sono_presenti_pool_di_applicazioni_compatibili_con_questa_versione_di_LanleRix_Web_Connector_È_necessario_crearne_almeno_uno_per_poter_proseguire() As String
            Get
                Return ResourceManager.GetString("Su_questo_computer_non_sono_presenti_pool_di_applicazioni_compatibili_con_questa_versione" & _
                        "_di_LanleRix_Web_Connector_È_necessario_crearne_almeno_uno_per_poter_proseguire", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Sub_costo() As String
            Get
                Return ResourceManager.GetString("Sub_costo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Sub_costo_postazione() As String
            Get
                Return ResourceManager.GetString("Sub_costo_postazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Sub_sub_costo() As String
            Get
                Return ResourceManager.GetString("Sub_sub_costo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Sub_sub_costo_postazione() As String
            Get
                Return ResourceManager.GetString("Sub_sub_costo_postazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tedesco() As String
            Get
                Return ResourceManager.GetString("Tedesco", resourceCulture)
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

        Friend ReadOnly Property Tempo() As String
            Get
                Return ResourceManager.GetString("Tempo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tempo_sospensione() As String
            Get
                Return ResourceManager.GetString("Tempo_sospensione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Termine_lavorazione() As String
            Get
                Return ResourceManager.GetString("Termine_lavorazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Terzo_livello() As String
            Get
                Return ResourceManager.GetString("Terzo_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ticket() As String
            Get
                Return ResourceManager.GetString("Ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ticket_aperti() As String
            Get
                Return ResourceManager.GetString("Ticket_aperti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ticket_assegnati() As String
            Get
                Return ResourceManager.GetString("Ticket_assegnati", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ticket_chiusi() As String
            Get
                Return ResourceManager.GetString("Ticket_chiusi", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ticket_di_supporto() As String
            Get
                Return ResourceManager.GetString("Ticket_di_supporto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ticket_lavorati() As String
            Get
                Return ResourceManager.GetString("Ticket_lavorati", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ticket_max() As String
            Get
                Return ResourceManager.GetString("Ticket_max", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ticket_supporto_esterno() As String
            Get
                Return ResourceManager.GetString("Ticket_supporto_esterno", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ticket_utilizzati() As String
            Get
                Return ResourceManager.GetString("Ticket_utilizzati", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tickets() As String
            Get
                Return ResourceManager.GetString("Tickets", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tickets_tutti() As String
            Get
                Return ResourceManager.GetString("Tickets_tutti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Timeout_di_connessione_secondi() As String
            Get
                Return ResourceManager.GetString("Timeout_di_connessione_secondi", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
