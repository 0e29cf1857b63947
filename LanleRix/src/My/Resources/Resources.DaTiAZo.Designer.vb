Option Strict On
Option Explicit On

Imports System

Namespace My.Resources

    Partial Friend Module Resources

        Friend ReadOnly Property Tipo() As String
            Get
                Return ResourceManager.GetString("Tipo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_bordo() As String
            Get
                Return ResourceManager.GetString("Tipo_bordo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_contratto() As String
            Get
                Return ResourceManager.GetString("Tipo_contratto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_CPU() As String
            Get
                Return ResourceManager.GetString("Tipo_CPU", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_di_copertura_predefinito() As String
            Get
                Return ResourceManager.GetString("Tipo_di_copertura_predefinito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_di_flag_non_definito() As String
            Get
                Return ResourceManager.GetString("Tipo_di_flag_non_definito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_di_gruppo_di_supporto() As String
            Get
                Return ResourceManager.GetString("Tipo_di_gruppo_di_supporto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_di_gruppo_di_supporto_di_1_livello() As String
            Get
                Return ResourceManager.GetString("Tipo_di_gruppo_di_supporto_di_1_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_di_gruppo_di_supporto_di_2_livello() As String
            Get
                Return ResourceManager.GetString("Tipo_di_gruppo_di_supporto_di_2_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_di_gruppo_di_supporto_predefinito() As String
            Get
                Return ResourceManager.GetString("Tipo_di_gruppo_di_supporto_predefinito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_di_postazione_predefinito() As String
            Get
                Return ResourceManager.GetString("Tipo_di_postazione_predefinito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_di_priorità_predefinito() As String
            Get
                Return ResourceManager.GetString("Tipo_di_priorità_predefinito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_di_problema_di_1_livello() As String
            Get
                Return ResourceManager.GetString("Tipo_di_problema_di_1_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_di_problema_di_2_livello() As String
            Get
                Return ResourceManager.GetString("Tipo_di_problema_di_2_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_di_problema_di_3_livello() As String
            Get
                Return ResourceManager.GetString("Tipo_di_problema_di_3_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_di_problema_non_definito() As String
            Get
                Return ResourceManager.GetString("Tipo_di_problema_non_definito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_di_soluzione_di_1_livello() As String
            Get
                Return ResourceManager.GetString("Tipo_di_soluzione_di_1_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_di_soluzione_di_2_livello() As String
            Get
                Return ResourceManager.GetString("Tipo_di_soluzione_di_2_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_di_soluzione_di_3_livello() As String
            Get
                Return ResourceManager.GetString("Tipo_di_soluzione_di_3_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_di_soluzione_non_definito() As String
            Get
                Return ResourceManager.GetString("Tipo_di_soluzione_non_definito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_di_sospensione() As String
            Get
                Return ResourceManager.GetString("Tipo_di_sospensione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_evento() As String
            Get
                Return ResourceManager.GetString("Tipo_evento", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_gruppo() As String
            Get
                Return ResourceManager.GetString("Tipo_gruppo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_guasto_non_specificato_Vuoi_procedere_ugualmente() As String
            Get
                Return ResourceManager.GetString("Tipo_guasto_non_specificato_Vuoi_procedere_ugualmente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_hardware() As String
            Get
                Return ResourceManager.GetString("Tipo_hardware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_invio() As String
            Get
                Return ResourceManager.GetString("Tipo_invio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_messaggio() As String
            Get
                Return ResourceManager.GetString("Tipo_messaggio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_non_definito() As String
            Get
                Return ResourceManager.GetString("Tipo_non_definito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_oggetto() As String
            Get
                Return ResourceManager.GetString("Tipo_oggetto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_postazione() As String
            Get
                Return ResourceManager.GetString("Tipo_postazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_predefinito() As String
            Get
                Return ResourceManager.GetString("Tipo_predefinito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_soluzione() As String
            Get
                Return ResourceManager.GetString("Tipo_soluzione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Titolo() As String
            Get
                Return ResourceManager.GetString("Titolo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Titolo_problema() As String
            Get
                Return ResourceManager.GetString("Titolo_problema", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Titolo_programma() As String
            Get
                Return ResourceManager.GetString("Titolo_programma", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Torta() As String
            Get
                Return ResourceManager.GetString("Torta", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Trasferimenti_hardware() As String
            Get
                Return ResourceManager.GetString("Trasferimenti_hardware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Trasferimenti_postazione() As String
            Get
                Return ResourceManager.GetString("Trasferimenti_postazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Trasferimento_a_causa_di_caricamento_file_di_dati_esterni() As String
            Get
                Return ResourceManager.GetString("Trasferimento_a_causa_di_caricamento_file_di_dati_esterni", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Trasferimento_oggetti() As String
            Get
                Return ResourceManager.GetString("Trasferimento_oggetti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Trasferimento_oggetto() As String
            Get
                Return ResourceManager.GetString("Trasferimento_oggetto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Trasferimento_oggetto_con() As String
            Get
                Return ResourceManager.GetString("Trasferimento_oggetto_con", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Trasferimento_postazione() As String
            Get
                Return ResourceManager.GetString("Trasferimento_postazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Trasferimento_postazioni() As String
            Get
                Return ResourceManager.GetString("Trasferimento_postazioni", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Trasferisci_oggetto() As String
            Get
                Return ResourceManager.GetString("Trasferisci_oggetto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Trasparenza() As String
            Get
                Return ResourceManager.GetString("Trasparenza", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Trova() As String
            Get
                Return ResourceManager.GetString("Trova", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Trova_accessori() As String
            Get
                Return ResourceManager.GetString("Trova_accessori", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Trova_contratti() As String
            Get
                Return ResourceManager.GetString("Trova_contratti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Trova_contratto() As String
            Get
                Return ResourceManager.GetString("Trova_contratto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Trova_elemento() As String
            Get
                Return ResourceManager.GetString("Trova_elemento", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Trova_fornitore() As String
            Get
                Return ResourceManager.GetString("Trova_fornitore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Trova_fornitori() As String
            Get
                Return ResourceManager.GetString("Trova_fornitori", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Trova_oggetti() As String
            Get
                Return ResourceManager.GetString("Trova_oggetti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Trova_oggetto() As String
            Get
                Return ResourceManager.GetString("Trova_oggetto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Trova_postazione() As String
            Get
                Return ResourceManager.GetString("Trova_postazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Trova_postazioni() As String
            Get
                Return ResourceManager.GetString("Trova_postazioni", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Trova_servizi_enterprise() As String
            Get
                Return ResourceManager.GetString("Trova_servizi_enterprise", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Trova_servizio_enterprise() As String
            Get
                Return ResourceManager.GetString("Trova_servizio_enterprise", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Trova_ticket() As String
            Get
                Return ResourceManager.GetString("Trova_ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Trova_tickets() As String
            Get
                Return ResourceManager.GetString("Trova_tickets", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Trovata_organizzazione_con_descrizione_nulla_alla_riga() As String
            Get
                Return ResourceManager.GetString("Trovata_organizzazione_con_descrizione_nulla_alla_riga", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Trovata_postazione_simile() As String
            Get
                Return ResourceManager.GetString("Trovata_postazione_simile", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Trovato_hardware_con_serial_number_matricola_nome_NetBIOS_e_MAC_address_vuoti_alla_riga() As String
            Get
                Return ResourceManager.GetString("Trovato_hardware_con_serial_number_matricola_nome_NetBIOS_e_MAC_address_vuoti_alla_" &
                        "riga", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Trovato_oggetto_simile() As String
            Get
                Return ResourceManager.GetString("Trovato_oggetto_simile", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TUTTE_LE_ORGANIZZAZIONI() As String
            Get
                Return ResourceManager.GetString("TUTTE_LE_ORGANIZZAZIONI", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tutte_le_postazioni_selezionate_saranno_eliminate() As String
            Get
                Return ResourceManager.GetString("Tutte_le_postazioni_selezionate_saranno_eliminate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tutte_le_postazioni_selezionate_saranno_spostate_nella_posizione_di_uscita() As String
            Get
                Return ResourceManager.GetString("Tutte_le_postazioni_selezionate_saranno_spostate_nella_posizione_di_uscita", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tutte_le_postazioni_selezionate_saranno_trasferite() As String
            Get
                Return ResourceManager.GetString("Tutte_le_postazioni_selezionate_saranno_trasferite", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tutti_gli_oggetti_selezionati_saranno_eliminati() As String
            Get
                Return ResourceManager.GetString("Tutti_gli_oggetti_selezionati_saranno_eliminati", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tutti_gli_oggetti_selezionati_saranno_scaricati() As String
            Get
                Return ResourceManager.GetString("Tutti_gli_oggetti_selezionati_saranno_scaricati", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tutti_gli_oggetti_selezionati_saranno_trasferiti() As String
            Get
                Return ResourceManager.GetString("Tutti_gli_oggetti_selezionati_saranno_trasferiti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TUTTI_I_CONTRATTI() As String
            Get
                Return ResourceManager.GetString("TUTTI_I_CONTRATTI", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tutti_i_contratti_selezionati_saranno_eliminati() As String
            Get
                Return ResourceManager.GetString("Tutti_i_contratti_selezionati_saranno_eliminati", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tutti_i_diritti_riservati() As String
            Get
                Return ResourceManager.GetString("Tutti_i_diritti_riservati", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tutti_i_file() As String
            Get
                Return ResourceManager.GetString("Tutti_i_file", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TUTTI_I_FORNITORI() As String
            Get
                Return ResourceManager.GetString("TUTTI_I_FORNITORI", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tutti_i_fornitori_selezionati_saranno_eliminati() As String
            Get
                Return ResourceManager.GetString("Tutti_i_fornitori_selezionati_saranno_eliminati", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tutti_i_messaggi_sono_stati_eliminati() As String
            Get
                Return ResourceManager.GetString("Tutti_i_messaggi_sono_stati_eliminati", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tutti_i_servizi_enterprise_selezionati_saranno_eliminati() As String
            Get
                Return ResourceManager.GetString("Tutti_i_servizi_enterprise_selezionati_saranno_eliminati", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tutti_i_ticket_selezionati_arresteranno_il_processo_di_lavorazione() As String
            Get
                Return ResourceManager.GetString("Tutti_i_ticket_selezionati_arresteranno_il_processo_di_lavorazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tutti_i_ticket_selezionati_arresteranno_la_lavorazione() As String
            Get
                Return ResourceManager.GetString("Tutti_i_ticket_selezionati_arresteranno_la_lavorazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tutti_i_ticket_selezionati_avvieranno_il_processo_di_lavorazione() As String
            Get
                Return ResourceManager.GetString("Tutti_i_ticket_selezionati_avvieranno_il_processo_di_lavorazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tutti_i_ticket_selezionati_avvieranno_la_lavorazione() As String
            Get
                Return ResourceManager.GetString("Tutti_i_ticket_selezionati_avvieranno_la_lavorazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tutti_i_ticket_selezionati_saranno_annullati() As String
            Get
                Return ResourceManager.GetString("Tutti_i_ticket_selezionati_saranno_annullati", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tutti_i_ticket_selezionati_saranno_approvati() As String
            Get
                Return ResourceManager.GetString("Tutti_i_ticket_selezionati_saranno_approvati", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tutti_i_ticket_selezionati_saranno_assegnati() As String
            Get
                Return ResourceManager.GetString("Tutti_i_ticket_selezionati_saranno_assegnati", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tutti_i_ticket_selezionati_saranno_assegnati_a_un_operatore() As String
            Get
                Return ResourceManager.GetString("Tutti_i_ticket_selezionati_saranno_assegnati_a_un_operatore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tutti_i_ticket_selezionati_saranno_chiusi() As String
            Get
                Return ResourceManager.GetString("Tutti_i_ticket_selezionati_saranno_chiusi", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tutti_i_ticket_selezionati_saranno_disapprovati() As String
            Get
                Return ResourceManager.GetString("Tutti_i_ticket_selezionati_saranno_disapprovati", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tutti_i_ticket_selezionati_saranno_eliminati() As String
            Get
                Return ResourceManager.GetString("Tutti_i_ticket_selezionati_saranno_eliminati", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tutti_i_ticket_selezionati_saranno_riaperti() As String
            Get
                Return ResourceManager.GetString("Tutti_i_ticket_selezionati_saranno_riaperti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tutti_i_ticket_selezionati_saranno_riassegnati() As String
            Get
                Return ResourceManager.GetString("Tutti_i_ticket_selezionati_saranno_riassegnati", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tutti_i_ticket_selezionati_saranno_riassegnati_a_un_gruppo_di_supporto() As String
            Get
                Return ResourceManager.GetString("Tutti_i_ticket_selezionati_saranno_riassegnati_a_un_gruppo_di_supporto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tutti_i_ticket_selezionati_saranno_riattivati() As String
            Get
                Return ResourceManager.GetString("Tutti_i_ticket_selezionati_saranno_riattivati", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tutti_i_ticket_selezionati_saranno_ripristinati() As String
            Get
                Return ResourceManager.GetString("Tutti_i_ticket_selezionati_saranno_ripristinati", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tutti_i_ticket_selezionati_saranno_sospesi() As String
            Get
                Return ResourceManager.GetString("Tutti_i_ticket_selezionati_saranno_sospesi", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tutti_i_ticket_selezionati_ti_saranno_assegnati() As String
            Get
                Return ResourceManager.GetString("Tutti_i_ticket_selezionati_ti_saranno_assegnati", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tutti_i_tipi_di_oggetto() As String
            Get
                Return ResourceManager.GetString("Tutti_i_tipi_di_oggetto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tutto_il_database() As String
            Get
                Return ResourceManager.GetString("Tutto_il_database", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ultima_assegnazione() As String
            Get
                Return ResourceManager.GetString("Ultima_assegnazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ultima_login() As String
            Get
                Return ResourceManager.GetString("Ultima_login", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ultima_modifica() As String
            Get
                Return ResourceManager.GetString("Ultima_modifica", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ultima_versione_disponibile() As String
            Get
                Return ResourceManager.GetString("Ultima_versione_disponibile", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ultimo_accesso() As String
            Get
                Return ResourceManager.GetString("Ultimo_accesso", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ultimo_aggiornamento() As String
            Get
                Return ResourceManager.GetString("Ultimo_aggiornamento", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ultimo_aggiornamento_automatico() As String
            Get
                Return ResourceManager.GetString("Ultimo_aggiornamento_automatico", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ultimo_invio() As String
            Get
                Return ResourceManager.GetString("Ultimo_invio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Un_errore_impedisce_la_lettura_delle_informazioni_relative_all_installazione_precedente_del_connettore() As String
            Get
                Return ResourceManager.GetString("Un_errore_impedisce_la_lettura_delle_informazioni_relative_all_installazione_preced" &
                        "ente_del_connettore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Una_nuova_versione_del_connettore_è_disponibile_per_lo_scaricamento() As String
            Get
                Return ResourceManager.GetString("Una_nuova_versione_del_connettore_è_disponibile_per_lo_scaricamento", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Una_nuova_versione_di() As String
            Get
                Return ResourceManager.GetString("Una_nuova_versione_di", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Una_nuova_versione_di_assembly_è_disponibile() As String
            Get
                Return ResourceManager.GetString("Una_nuova_versione_di_assembly_è_disponibile", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Una_nuova_versione_di_LanleRix_Console_è_disponibile() As String
            Get
                Return ResourceManager.GetString("Una_nuova_versione_di_LanleRix_Console_è_disponibile", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Una_nuova_versione_di_LanleRix_Console_è_disponibile_Vuoi_scaricarla() As String
            Get
                Return ResourceManager.GetString("Una_nuova_versione_di_LanleRix_Console_è_disponibile_Vuoi_scaricarla", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Una_pagina() As String
            Get
                Return ResourceManager.GetString("Una_pagina", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Unione() As String
            Get
                Return ResourceManager.GetString("Unione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Unisci_con() As String
            Get
                Return ResourceManager.GetString("Unisci_con", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Unisci_lista() As String
            Get
                Return ResourceManager.GetString("Unisci_lista", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Unisci_lista_con() As String
            Get
                Return ResourceManager.GetString("Unisci_lista_con", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Uscita() As String
            Get
                Return ResourceManager.GetString("Uscita", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Uscita_postazioni() As String
            Get
                Return ResourceManager.GetString("Uscita_postazioni", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Utente_associato() As String
            Get
                Return ResourceManager.GetString("Utente_associato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Utente_dominio() As String
            Get
                Return ResourceManager.GetString("Utente_dominio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property UUID() As String
            Get
                Return ResourceManager.GetString("UUID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property UUID_hardware() As String
            Get
                Return ResourceManager.GetString("UUID_hardware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property UUID_rilevato() As String
            Get
                Return ResourceManager.GetString("UUID_rilevato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Valutazione() As String
            Get
                Return ResourceManager.GetString("Valutazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Valutazione_chiamata() As String
            Get
                Return ResourceManager.GetString("Valutazione_chiamata", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Valutazione_ticket() As String
            Get
                Return ResourceManager.GetString("Valutazione_ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Velocità() As String
            Get
                Return ResourceManager.GetString("Velocità", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Velocità_in_mhz() As String
            Get
                Return ResourceManager.GetString("Velocità_in_mhz", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Verificare_nel_log_la_presenza_di_eventuali_errori() As String
            Get
                Return ResourceManager.GetString("Verificare_nel_log_la_presenza_di_eventuali_errori", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Vero() As String
            Get
                Return ResourceManager.GetString("Vero", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Verrà_utilizzato_il_layout_per_i_ticket_aperti() As String
            Get
                Return ResourceManager.GetString("Verrà_utilizzato_il_layout_per_i_ticket_aperti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Verrà_utilizzato_il_layout_per_le_chiamate_aperte() As String
            Get
                Return ResourceManager.GetString("Verrà_utilizzato_il_layout_per_le_chiamate_aperte", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Versione() As String
            Get
                Return ResourceManager.GetString("Versione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Versione_BIOS() As String
            Get
                Return ResourceManager.GetString("Versione_BIOS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Versione_del_client() As String
            Get
                Return ResourceManager.GetString("Versione_del_client", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Visualizza() As String
            Get
                Return ResourceManager.GetString("Visualizza", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Visualizza_il_grafico_in_3D() As String
            Get
                Return ResourceManager.GetString("Visualizza_il_grafico_in_3D", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Voti() As String
            Get
                Return ResourceManager.GetString("Voti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Voto() As String
            Get
                Return ResourceManager.GetString("Voto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Voto_approvazione() As String
            Get
                Return ResourceManager.GetString("Voto_approvazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Voto_approvazione_chiusura() As String
            Get
                Return ResourceManager.GetString("Voto_approvazione_chiusura", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Vuoi_aggiornare_gli_oggetti_già_presenti_aggiungere_gli_oggetti_non_presenti_oppure_tutte_e_due_le_cose_contemporaneamente() As String
            Get
                Return ResourceManager.GetString("Vuoi_aggiornare_gli_oggetti_già_presenti_aggiungere_gli_oggetti_non_presenti_oppure_" &
                        "tutte_e_due_le_cose_contemporaneamente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Vuoi_aggiornare_l_oggetto_presente_o_creare_un_oggetto_nuovo() As String
            Get
                Return ResourceManager.GetString("Vuoi_aggiornare_l_oggetto_presente_o_creare_un_oggetto_nuovo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Vuoi_aggiornare_la_postazione_già_presente_o_crearne_una_nuova() As String
            Get
                Return ResourceManager.GetString("Vuoi_aggiornare_la_postazione_già_presente_o_crearne_una_nuova", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Vuoi_annullare() As String
            Get
                Return ResourceManager.GetString("Vuoi_annullare", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Vuoi_annullare_lo_scaricamento_dell_aggiornamento() As String
            Get
                Return ResourceManager.GetString("Vuoi_annullare_lo_scaricamento_dell_aggiornamento", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Vuoi_completare_la_chiamata() As String
            Get
                Return ResourceManager.GetString("Vuoi_completare_la_chiamata", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Vuoi_controllare_anche_la_presenza_di_nuove_versioni_beta() As String
            Get
                Return ResourceManager.GetString("Vuoi_controllare_anche_la_presenza_di_nuove_versioni_beta", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Vuoi_disabilitare_l_invio_dei_messaggi() As String
            Get
                Return ResourceManager.GetString("Vuoi_disabilitare_l_invio_dei_messaggi", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Vuoi_disattivare_l_assistenza_sull_intera_organizzazione_prima_di_importare_i_nuovi_elementi() As String
            Get
                Return ResourceManager.GetString("Vuoi_disattivare_l_assistenza_sull_intera_organizzazione_prima_di_importare_i_nuovi_e" &
                        "lementi", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Vuoi_eliminare_i_dati_del_software_di_controllo_remoto() As String
            Get
                Return ResourceManager.GetString("Vuoi_eliminare_i_dati_del_software_di_controllo_remoto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Vuoi_fermare_la_procedura() As String
            Get
                Return ResourceManager.GetString("Vuoi_fermare_la_procedura", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco() As String
            Get
                Return ResourceManager.GetString("Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Vuoi_interrompere_il_processo_di_aggiornamento() As String
            Get
                Return ResourceManager.GetString("Vuoi_interrompere_il_processo_di_aggiornamento", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Vuoi_procedere_ugualmente() As String
            Get
                Return ResourceManager.GetString("Vuoi_procedere_ugualmente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Vuoi_proseguire() As String
            Get
                Return ResourceManager.GetString("Vuoi_proseguire", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Vuoi_registrare_il_database_creato_in_LanleRix_Console() As String
            Get
                Return ResourceManager.GetString("Vuoi_registrare_il_database_creato_in_LanleRix_Console", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Vuoi_riavviare_il_computer_adesso() As String
            Get
                Return ResourceManager.GetString("Vuoi_riavviare_il_computer_adesso", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Vuoi_riprovare() As String
            Get
                Return ResourceManager.GetString("Vuoi_riprovare", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Vuoi_scaricarla() As String
            Get
                Return ResourceManager.GetString("Vuoi_scaricarla", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Vuoi_terminare_il_caricamento_dei_dati() As String
            Get
                Return ResourceManager.GetString("Vuoi_terminare_il_caricamento_dei_dati", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Zoom() As String
            Get
                Return ResourceManager.GetString("Zoom", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
