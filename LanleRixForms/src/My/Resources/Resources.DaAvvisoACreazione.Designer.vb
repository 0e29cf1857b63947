Option Strict On
Option Explicit On

Imports System

Namespace My.Resources

    Partial Friend Module Resources

        Friend ReadOnly Property Avviso_di_lavorazione_chiamata() As String
            Get
                Return ResourceManager.GetString("Avviso_di_lavorazione_chiamata", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Avviso_di_modifica_del_contratto_della_chiamata() As String
            Get
                Return ResourceManager.GetString("Avviso_di_modifica_del_contratto_della_chiamata", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Avviso_di_modifica_del_tipo_di_problema_della_chiamata() As String
            Get
                Return ResourceManager.GetString("Avviso_di_modifica_del_tipo_di_problema_della_chiamata", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Avviso_di_modifica_dell_oggetto_della_chiamata() As String
            Get
                Return ResourceManager.GetString("Avviso_di_modifica_dell_oggetto_della_chiamata", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Avviso_di_riapertura_chiamata() As String
            Get
                Return ResourceManager.GetString("Avviso_di_riapertura_chiamata", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Avviso_di_riassegnazione_chiamata() As String
            Get
                Return ResourceManager.GetString("Avviso_di_riassegnazione_chiamata", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Avviso_di_riattivazione_chiamata() As String
            Get
                Return ResourceManager.GetString("Avviso_di_riattivazione_chiamata", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Avviso_di_sospensione_chiamata() As String
            Get
                Return ResourceManager.GetString("Avviso_di_sospensione_chiamata", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Azione() As String
            Get
                Return ResourceManager.GetString("Azione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Azioni_successive() As String
            Get
                Return ResourceManager.GetString("Azioni_successive", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BOZZA() As String
            Get
                Return ResourceManager.GetString("BOZZA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Bytes() As String
            Get
                Return ResourceManager.GetString("Bytes", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Cambia_postazione() As String
            Get
                Return ResourceManager.GetString("Cambia_postazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Cambiamento() As String
            Get
                Return ResourceManager.GetString("Cambiamento", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Cambiamento_del_fornitore_o_del_contratto() As String
            Get
                Return ResourceManager.GetString("Cambiamento_del_fornitore_o_del_contratto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Cambiamento_del_tipo_di_problema() As String
            Get
                Return ResourceManager.GetString("Cambiamento_del_tipo_di_problema", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Cambiamento_dell_oggetto() As String
            Get
                Return ResourceManager.GetString("Cambiamento_dell_oggetto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Caricare_un_immagine_con_dimensioni() As String
            Get
                Return ResourceManager.GetString("Caricare_un_immagine_con_dimensioni", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Carico() As String
            Get
                Return ResourceManager.GetString("Carico", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Carico_Scarico() As String
            Get
                Return ResourceManager.GetString("Carico_Scarico", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Causale_trasferimento() As String
            Get
                Return ResourceManager.GetString("Causale_trasferimento", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Cc() As String
            Get
                Return ResourceManager.GetString("Cc", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ccn() As String
            Get
                Return ResourceManager.GetString("Ccn", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Centri_di_costo() As String
            Get
                Return ResourceManager.GetString("Centri_di_costo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Centro_di_costo() As String
            Get
                Return ResourceManager.GetString("Centro_di_costo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Centro_di_costo_da() As String
            Get
                Return ResourceManager.GetString("Centro_di_costo_da", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Centro_di_costo_di_1_livello() As String
            Get
                Return ResourceManager.GetString("Centro_di_costo_di_1_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Centro_di_costo_di_2_livello() As String
            Get
                Return ResourceManager.GetString("Centro_di_costo_di_2_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Centro_di_costo_di_3_livello() As String
            Get
                Return ResourceManager.GetString("Centro_di_costo_di_3_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Centro_di_costo_primo_livello_non_definito() As String
            Get
                Return ResourceManager.GetString("Centro_di_costo_primo_livello_non_definito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Centro_di_costo_secondo_livello_non_definito() As String
            Get
                Return ResourceManager.GetString("Centro_di_costo_secondo_livello_non_definito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Centro_di_costo_terzo_livello_non_definito() As String
            Get
                Return ResourceManager.GetString("Centro_di_costo_terzo_livello_non_definito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Centro_di_sub_costo() As String
            Get
                Return ResourceManager.GetString("Centro_di_sub_costo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Centro_di_sub_costo_da() As String
            Get
                Return ResourceManager.GetString("Centro_di_sub_costo_da", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Centro_di_sub_sub_costo() As String
            Get
                Return ResourceManager.GetString("Centro_di_sub_sub_costo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Centro_di_sub_sub_costo_da() As String
            Get
                Return ResourceManager.GetString("Centro_di_sub_sub_costo_da", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Chiamata_aperta_correttamente_con_il_numero() As String
            Get
                Return ResourceManager.GetString("Chiamata_aperta_correttamente_con_il_numero", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Chiamata_assegnata_a() As String
            Get
                Return ResourceManager.GetString("Chiamata_assegnata_a", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Chiamata_sospesa() As String
            Get
                Return ResourceManager.GetString("Chiamata_sospesa", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property chiamate_aperte_Vuoi_procedere_ugualmente() As String
            Get
                Return ResourceManager.GetString("chiamate_aperte_Vuoi_procedere_ugualmente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Chiudendo_la_finestra_le_modifiche_saranno_perdute() As String
            Get
                Return ResourceManager.GetString("Chiudendo_la_finestra_le_modifiche_saranno_perdute", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Chiudi() As String
            Get
                Return ResourceManager.GetString("Chiudi", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Chiudi_finestra() As String
            Get
                Return ResourceManager.GetString("Chiudi_finestra", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Chiusa() As String
            Get
                Return ResourceManager.GetString("Chiusa", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Chiusa_fuori_dai_limiti() As String
            Get
                Return ResourceManager.GetString("Chiusa_fuori_dai_limiti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Chiusa_fuori_termine() As String
            Get
                Return ResourceManager.GetString("Chiusa_fuori_termine", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Chiusa_nei_limiti() As String
            Get
                Return ResourceManager.GetString("Chiusa_nei_limiti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Chiusa_nei_termini() As String
            Get
                Return ResourceManager.GetString("Chiusa_nei_termini", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Chiuso() As String
            Get
                Return ResourceManager.GetString("Chiuso", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Chiusura() As String
            Get
                Return ResourceManager.GetString("Chiusura", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Chiusura_chiamata() As String
            Get
                Return ResourceManager.GetString("Chiusura_chiamata", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Codice() As String
            Get
                Return ResourceManager.GetString("Codice", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Codice_del_ticket_esterno() As String
            Get
                Return ResourceManager.GetString("Codice_del_ticket_esterno", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Codice_documento() As String
            Get
                Return ResourceManager.GetString("Codice_documento", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Codice_documento_da() As String
            Get
                Return ResourceManager.GetString("Codice_documento_da", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Codice_ticket_del_fornitore() As String
            Get
                Return ResourceManager.GetString("Codice_ticket_del_fornitore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Collegamenti() As String
            Get
                Return ResourceManager.GetString("Collegamenti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Collegamento() As String
            Get
                Return ResourceManager.GetString("Collegamento", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Comandi_dell_oggetto() As String
            Get
                Return ResourceManager.GetString("Comandi_dell_oggetto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Comando_eseguito_correttamente() As String
            Get
                Return ResourceManager.GetString("Comando_eseguito_correttamente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property come_allegato_all_oggetto_Il_file_non_è_stato_allegato() As String
            Get
                Return ResourceManager.GetString("come_allegato_all_oggetto_Il_file_non_è_stato_allegato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMPLETATO_CON_ERRORI() As String
            Get
                Return ResourceManager.GetString("COMPLETATO_CON_ERRORI", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMPLETATO_CORRETTAMENTE() As String
            Get
                Return ResourceManager.GetString("COMPLETATO_CORRETTAMENTE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Completo() As String
            Get
                Return ResourceManager.GetString("Completo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property con_il_valore() As String
            Get
                Return ResourceManager.GetString("con_il_valore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Con_precedenza() As String
            Get
                Return ResourceManager.GetString("Con_precedenza", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Con_scadenza() As String
            Get
                Return ResourceManager.GetString("Con_scadenza", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Condivisioni() As String
            Get
                Return ResourceManager.GetString("Condivisioni", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Confermi_il_riavvio_del_servizio() As String
            Get
                Return ResourceManager.GetString("Confermi_il_riavvio_del_servizio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Confermi_il_ripristino_di_questo_oggetto() As String
            Get
                Return ResourceManager.GetString("Confermi_il_ripristino_di_questo_oggetto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Confermi_l_approvazione_di_questo_oggetto() As String
            Get
                Return ResourceManager.GetString("Confermi_l_approvazione_di_questo_oggetto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Confermi_l_arresto_del_servizio() As String
            Get
                Return ResourceManager.GetString("Confermi_l_arresto_del_servizio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Confermi_l_eliminazione_del_documento() As String
            Get
                Return ResourceManager.GetString("Confermi_l_eliminazione_del_documento", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Confermi_l_eliminazione_dell_autorizzazione() As String
            Get
                Return ResourceManager.GetString("Confermi_l_eliminazione_dell_autorizzazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Confermi_l_eliminazione_della_condivisione() As String
            Get
                Return ResourceManager.GetString("Confermi_l_eliminazione_della_condivisione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Confermi_l_eliminazione_della_nota() As String
            Get
                Return ResourceManager.GetString("Confermi_l_eliminazione_della_nota", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Confermi_l_eliminazione_di_questo_modello() As String
            Get
                Return ResourceManager.GetString("Confermi_l_eliminazione_di_questo_modello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Confermi_l_eliminazione_di_questo_oggetto() As String
            Get
                Return ResourceManager.GetString("Confermi_l_eliminazione_di_questo_oggetto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Confermi_l_esecuzione_dell_attività() As String
            Get
                Return ResourceManager.GetString("Confermi_l_esecuzione_dell_attività", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Confermi_l_esecuzione_dell_azione_selezionata() As String
            Get
                Return ResourceManager.GetString("Confermi_l_esecuzione_dell_azione_selezionata", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Confermi_l_interruzione_del_connettore() As String
            Get
                Return ResourceManager.GetString("Confermi_l_interruzione_del_connettore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Confermi_l_interruzione_dell_ereditarietà_dei_dati_dal_proprietario() As String
            Get
                Return ResourceManager.GetString("Confermi_l_interruzione_dell_ereditarietà_dei_dati_dal_proprietario", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Confermi_l_interruzione_dell_ereditarietà_dei_dati_dalla_postazione() As String
            Get
                Return ResourceManager.GetString("Confermi_l_interruzione_dell_ereditarietà_dei_dati_dalla_postazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Confermi_l_interruzione_della_procedura() As String
            Get
                Return ResourceManager.GetString("Confermi_l_interruzione_della_procedura", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Confermi_la_connessione_del_connettore_con_queste_opzioni() As String
            Get
                Return ResourceManager.GetString("Confermi_la_connessione_del_connettore_con_queste_opzioni", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Confermi_la_creazione_del_nuovo_indirizzo_IP() As String
            Get
                Return ResourceManager.GetString("Confermi_la_creazione_del_nuovo_indirizzo_IP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Confermi_la_creazione_del_nuovo_oggetto() As String
            Get
                Return ResourceManager.GetString("Confermi_la_creazione_del_nuovo_oggetto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Confermi_la_creazione_della_nuova_interfaccia() As String
            Get
                Return ResourceManager.GetString("Confermi_la_creazione_della_nuova_interfaccia", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Confermi_la_disapprovazione_di_questo_oggetto() As String
            Get
                Return ResourceManager.GetString("Confermi_la_disapprovazione_di_questo_oggetto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Confermi_la_disinstallazione_del_connettore() As String
            Get
                Return ResourceManager.GetString("Confermi_la_disinstallazione_del_connettore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Confermi_la_modifica_dei_dati_dell_interfaccia() As String
            Get
                Return ResourceManager.GetString("Confermi_la_modifica_dei_dati_dell_interfaccia", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Confermi_la_modifica_dei_permessi_di_accesso_per_l_oggetto() As String
            Get
                Return ResourceManager.GetString("Confermi_la_modifica_dei_permessi_di_accesso_per_l_oggetto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Confermi_la_modifica_del_proprietario_di_questo_oggetto() As String
            Get
                Return ResourceManager.GetString("Confermi_la_modifica_del_proprietario_di_questo_oggetto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Confermi_la_modifica_dell_indirizzo_IP() As String
            Get
                Return ResourceManager.GetString("Confermi_la_modifica_dell_indirizzo_IP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Confermi_la_modifica_dell_oggetto() As String
            Get
                Return ResourceManager.GetString("Confermi_la_modifica_dell_oggetto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Confermi_la_riapertura_del_ticket() As String
            Get
                Return ResourceManager.GetString("Confermi_la_riapertura_del_ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Confermi_la_riattivazione_del_ticket() As String
            Get
                Return ResourceManager.GetString("Confermi_la_riattivazione_del_ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Confermi_la_richiesta() As String
            Get
                Return ResourceManager.GetString("Confermi_la_richiesta", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Confermi_la_rimozione_del_collegamento() As String
            Get
                Return ResourceManager.GetString("Confermi_la_rimozione_del_collegamento", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Confermi_la_rimozione_del_contatto_principale_dal_ticket() As String
            Get
                Return ResourceManager.GetString("Confermi_la_rimozione_del_contatto_principale_dal_ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Confermi_la_rimozione_del_filtro() As String
            Get
                Return ResourceManager.GetString("Confermi_la_rimozione_del_filtro", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Confermi_la_rimozione_del_manager() As String
            Get
                Return ResourceManager.GetString("Confermi_la_rimozione_del_manager", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Confermi_la_rimozione_dell_approvazione() As String
            Get
                Return ResourceManager.GetString("Confermi_la_rimozione_dell_approvazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Confermi_la_rimozione_dell_approvazione_per_quest_oggetto() As String
            Get
                Return ResourceManager.GetString("Confermi_la_rimozione_dell_approvazione_per_quest_oggetto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Confermi_la_rimozione_dell_assistente() As String
            Get
                Return ResourceManager.GetString("Confermi_la_rimozione_dell_assistente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Confermi_la_rimozione_della_disapprovazione_del_ticket() As String
            Get
                Return ResourceManager.GetString("Confermi_la_rimozione_della_disapprovazione_del_ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Confermi_la_rimozione_della_disapprovazione_per_quest_oggetto() As String
            Get
                Return ResourceManager.GetString("Confermi_la_rimozione_della_disapprovazione_per_quest_oggetto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Confermi_la_rimozione_della_postazione() As String
            Get
                Return ResourceManager.GetString("Confermi_la_rimozione_della_postazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Confermi_la_rimozione_della_postazione_assistente() As String
            Get
                Return ResourceManager.GetString("Confermi_la_rimozione_della_postazione_assistente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Confermi_la_rimozione_della_postazione_assistita() As String
            Get
                Return ResourceManager.GetString("Confermi_la_rimozione_della_postazione_assistita", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Confermi_la_sospensione_del_servizio() As String
            Get
                Return ResourceManager.GetString("Confermi_la_sospensione_del_servizio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Confermi_la_sovrascrittura_del_valore() As String
            Get
                Return ResourceManager.GetString("Confermi_la_sovrascrittura_del_valore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Confermi_la_tua_scelta() As String
            Get
                Return ResourceManager.GetString("Confermi_la_tua_scelta", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Confermi_lo_scollegamento_di_questo_connettore_dal_database_di_LanleRix() As String
            Get
                Return ResourceManager.GetString("Confermi_lo_scollegamento_di_questo_connettore_dal_database_di_LanleRix", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Configura() As String
            Get
                Return ResourceManager.GetString("Configura", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Configura_le_opzioni() As String
            Get
                Return ResourceManager.GetString("Configura_le_opzioni", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Configurazione() As String
            Get
                Return ResourceManager.GetString("Configurazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Configurazione_avvisi_automatici() As String
            Get
                Return ResourceManager.GetString("Configurazione_avvisi_automatici", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Configurazione_connettore() As String
            Get
                Return ResourceManager.GetString("Configurazione_connettore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Configurazione_minima_richiesta() As String
            Get
                Return ResourceManager.GetString("Configurazione_minima_richiesta", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Connection_Time_out_secondi() As String
            Get
                Return ResourceManager.GetString("Connection_Time_out_secondi", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Connessione() As String
            Get
                Return ResourceManager.GetString("Connessione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Connessione_FTP() As String
            Get
                Return ResourceManager.GetString("Connessione_FTP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Connessione_HTTP() As String
            Get
                Return ResourceManager.GetString("Connessione_HTTP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Connessione_HTTPS() As String
            Get
                Return ResourceManager.GetString("Connessione_HTTPS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Connessione_PING() As String
            Get
                Return ResourceManager.GetString("Connessione_PING", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Connessione_remota() As String
            Get
                Return ResourceManager.GetString("Connessione_remota", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Connessione_TELNET() As String
            Get
                Return ResourceManager.GetString("Connessione_TELNET", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Connesso_a() As String
            Get
                Return ResourceManager.GetString("Connesso_a", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Connetti() As String
            Get
                Return ResourceManager.GetString("Connetti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Connetti_a_LanleRix() As String
            Get
                Return ResourceManager.GetString("Connetti_a_LanleRix", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Connetti_per_indirizzo_IP() As String
            Get
                Return ResourceManager.GetString("Connetti_per_indirizzo_IP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Connetti_per_nome_NetBIOS() As String
            Get
                Return ResourceManager.GetString("Connetti_per_nome_NetBIOS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Consenti_annullamento_chiamate() As String
            Get
                Return ResourceManager.GetString("Consenti_annullamento_chiamate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Consenti_annullamento_dei_ticket() As String
            Get
                Return ResourceManager.GetString("Consenti_annullamento_dei_ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Consenti_inserimento_manuale_dei_minuti_lavorati() As String
            Get
                Return ResourceManager.GetString("Consenti_inserimento_manuale_dei_minuti_lavorati", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Consenti_l_uso_a_tutti_gli_utenti() As String
            Get
                Return ResourceManager.GetString("Consenti_l_uso_a_tutti_gli_utenti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Consenti_l_uso_di_questo_tipo_di_problema_a_tutti_gli_utenti() As String
            Get
                Return ResourceManager.GetString("Consenti_l_uso_di_questo_tipo_di_problema_a_tutti_gli_utenti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Consenti_l_uso_di_questo_tipo_di_problema_in_modalità_self_service() As String
            Get
                Return ResourceManager.GetString("Consenti_l_uso_di_questo_tipo_di_problema_in_modalità_self_service", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Consenti_l_uso_in_modalità_self_service() As String
            Get
                Return ResourceManager.GetString("Consenti_l_uso_in_modalità_self_service", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Consenti_la_creazione_di_chiamate_figlio() As String
            Get
                Return ResourceManager.GetString("Consenti_la_creazione_di_chiamate_figlio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Consenti_la_riapertura_delle_chiamate() As String
            Get
                Return ResourceManager.GetString("Consenti_la_riapertura_delle_chiamate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Consenti_la_riattivazione_delle_chiamate() As String
            Get
                Return ResourceManager.GetString("Consenti_la_riattivazione_delle_chiamate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Consenti_la_sospensione_delle_chiamate() As String
            Get
                Return ResourceManager.GetString("Consenti_la_sospensione_delle_chiamate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Consenti_la_valutazione_delle_chiamate() As String
            Get
                Return ResourceManager.GetString("Consenti_la_valutazione_delle_chiamate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Consenti_lavorazione_chiamate() As String
            Get
                Return ResourceManager.GetString("Consenti_lavorazione_chiamate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Consenti_lavorazione_multipla_dei_ticket() As String
            Get
                Return ResourceManager.GetString("Consenti_lavorazione_multipla_dei_ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Consenti_riapertura_dei_ticket() As String
            Get
                Return ResourceManager.GetString("Consenti_riapertura_dei_ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Consenti_sospensione_dei_ticket() As String
            Get
                Return ResourceManager.GetString("Consenti_sospensione_dei_ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Consenti_ticket_dipendenti() As String
            Get
                Return ResourceManager.GetString("Consenti_ticket_dipendenti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Consenti_valutazione_dei_ticket() As String
            Get
                Return ResourceManager.GetString("Consenti_valutazione_dei_ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Consigliata() As String
            Get
                Return ResourceManager.GetString("Consigliata", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Contabilità() As String
            Get
                Return ResourceManager.GetString("Contabilità", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Contatto() As String
            Get
                Return ResourceManager.GetString("Contatto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Contatto_alternativo() As String
            Get
                Return ResourceManager.GetString("Contatto_alternativo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Contatto_del_ticket() As String
            Get
                Return ResourceManager.GetString("Contatto_del_ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Contatto_principale() As String
            Get
                Return ResourceManager.GetString("Contatto_principale", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Contratti() As String
            Get
                Return ResourceManager.GetString("Contratti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Contratto() As String
            Get
                Return ResourceManager.GetString("Contratto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Contratto_a_consumo() As String
            Get
                Return ResourceManager.GetString("Contratto_a_consumo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Contratto_a_consumo_scaduto() As String
            Get
                Return ResourceManager.GetString("Contratto_a_consumo_scaduto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Contratto_a_consumo_scaduto_ticket_assistenza_terminati() As String
            Get
                Return ResourceManager.GetString("Contratto_a_consumo_scaduto_ticket_assistenza_terminati", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Contratto_a_consumo_usati() As String
            Get
                Return ResourceManager.GetString("Contratto_a_consumo_usati", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Contratto_attivo_Scade_il() As String
            Get
                Return ResourceManager.GetString("Contratto_attivo_Scade_il", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Contratto_da() As String
            Get
                Return ResourceManager.GetString("Contratto_da", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Contratto_di_assistenza() As String
            Get
                Return ResourceManager.GetString("Contratto_di_assistenza", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Contratto_di_supporto_della_nuova_operazione() As String
            Get
                Return ResourceManager.GetString("Contratto_di_supporto_della_nuova_operazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Contratto_predefinito() As String
            Get
                Return ResourceManager.GetString("Contratto_predefinito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Contratto_scaduto() As String
            Get
                Return ResourceManager.GetString("Contratto_scaduto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Contratto_scaduto_il() As String
            Get
                Return ResourceManager.GetString("Contratto_scaduto_il", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Contratto_senza_scadenza() As String
            Get
                Return ResourceManager.GetString("Contratto_senza_scadenza", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Control() As String
            Get
                Return ResourceManager.GetString("Control", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Controllo_remoto() As String
            Get
                Return ResourceManager.GetString("Controllo_remoto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Copertura() As String
            Get
                Return ResourceManager.GetString("Copertura", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Copertura_del_contratto_non_specificata_Vuoi_procedere_ugualmente() As String
            Get
                Return ResourceManager.GetString("Copertura_del_contratto_non_specificata_Vuoi_procedere_ugualmente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Coperture() As String
            Get
                Return ResourceManager.GetString("Coperture", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Copia() As String
            Get
                Return ResourceManager.GetString("Copia", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CPU() As String
            Get
                Return ResourceManager.GetString("CPU", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CPU_CORE_VCPU() As String
            Get
                Return ResourceManager.GetString("CPU_CORE_VCPU", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Crea() As String
            Get
                Return ResourceManager.GetString("Crea", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Crea_nuovo() As String
            Get
                Return ResourceManager.GetString("Crea_nuovo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Crea_oggetti() As String
            Get
                Return ResourceManager.GetString("Crea_oggetti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Crea_una_operazione_nuova() As String
            Get
                Return ResourceManager.GetString("Crea_una_operazione_nuova", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property creato_correttamente() As String
            Get
                Return ResourceManager.GetString("creato_correttamente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Creatore_WorkInfo() As String
            Get
                Return ResourceManager.GetString("Creatore_WorkInfo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Creazione() As String
            Get
                Return ResourceManager.GetString("Creazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Creazione_condivisione() As String
            Get
                Return ResourceManager.GetString("Creazione_condivisione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Creazione_di_un_nuovo_contratto() As String
            Get
                Return ResourceManager.GetString("Creazione_di_un_nuovo_contratto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Creazione_di_un_nuovo_fornitore() As String
            Get
                Return ResourceManager.GetString("Creazione_di_un_nuovo_fornitore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Creazione_guidata_chiamata_figlia() As String
            Get
                Return ResourceManager.GetString("Creazione_guidata_chiamata_figlia", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Creazione_guidata_nuovo_modello_di_messaggio_email() As String
            Get
                Return ResourceManager.GetString("Creazione_guidata_nuovo_modello_di_messaggio_email", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Creazione_nuovi_oggetti_hardware() As String
            Get
                Return ResourceManager.GetString("Creazione_nuovi_oggetti_hardware", resourceCulture)
            End Get
        End Property

    End Module
End Namespace
