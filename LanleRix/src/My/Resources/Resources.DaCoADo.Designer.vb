Namespace My.Resources

    Partial Friend Module Resources

        Friend ReadOnly Property Composizione() As String
            Get
                Return ResourceManager.GetString("Composizione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property con_assembly_versione() As String
            Get
                Return ResourceManager.GetString("con_assembly_versione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Confermi_il_trasferimento_delle_postazioni() As String
            Get
                Return ResourceManager.GetString("Confermi_il_trasferimento_delle_postazioni", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Confermi_l_annullamento_della_procedura() As String
            Get
                Return ResourceManager.GetString("Confermi_l_annullamento_della_procedura", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Confermi_l_annullamento_dello_scaricamento() As String
            Get
                Return ResourceManager.GetString("Confermi_l_annullamento_dello_scaricamento", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Confermi_l_applicazione_di_questo_layout_come_predefinito() As String
            Get
                Return ResourceManager.GetString("Confermi_l_applicazione_di_questo_layout_come_predefinito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Confermi_l_approvazione() As String
            Get
                Return ResourceManager.GetString("Confermi_l_approvazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Confermi_l_approvazione_di_questo_elemento() As String
            Get
                Return ResourceManager.GetString("Confermi_l_approvazione_di_questo_elemento", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Confermi_l_eliminazione_di_questa_applicazione() As String
            Get
                Return ResourceManager.GetString("Confermi_l_eliminazione_di_questa_applicazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Confermi_l_eliminazione_di_questo_componente_hardware() As String
            Get
                Return ResourceManager.GetString("Confermi_l_eliminazione_di_questo_componente_hardware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Confermi_l_eliminazione_di_questo_layout() As String
            Get
                Return ResourceManager.GetString("Confermi_l_eliminazione_di_questo_layout", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Confermi_l_eliminazione_di_questo_modello() As String
            Get
                Return ResourceManager.GetString("Confermi_l_eliminazione_di_questo_modello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Confermi_l_eliminazione_di_questo_ticket_di_supporto() As String
            Get
                Return ResourceManager.GetString("Confermi_l_eliminazione_di_questo_ticket_di_supporto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Confermi_l_eliminazione_di_questo_utente() As String
            Get
                Return ResourceManager.GetString("Confermi_l_eliminazione_di_questo_utente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Confermi_l_eliminazione_di_tutte_le_righe_del_log() As String
            Get
                Return ResourceManager.GetString("Confermi_l_eliminazione_di_tutte_le_righe_del_log", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Confermi_l_esecuzione() As String
            Get
                Return ResourceManager.GetString("Confermi_l_esecuzione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Confermi_l_interruzione_dell_esecuzione() As String
            Get
                Return ResourceManager.GetString("Confermi_l_interruzione_dell_esecuzione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Confermi_l_invio_dei_messaggi() As String
            Get
                Return ResourceManager.GetString("Confermi_l_invio_dei_messaggi", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Confermi_la_cancellazione_dei_messaggi_con_errore() As String
            Get
                Return ResourceManager.GetString("Confermi_la_cancellazione_dei_messaggi_con_errore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Confermi_la_cancellazione_dei_messaggi_inviati() As String
            Get
                Return ResourceManager.GetString("Confermi_la_cancellazione_dei_messaggi_inviati", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Confermi_la_cancellazione_dei_messaggi_non_inviati() As String
            Get
                Return ResourceManager.GetString("Confermi_la_cancellazione_dei_messaggi_non_inviati", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Confermi_la_cancellazione_di_tutti_i_messaggi() As String
            Get
                Return ResourceManager.GetString("Confermi_la_cancellazione_di_tutti_i_messaggi", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Confermi_la_chiusura_della_Gestione_Connettori() As String
            Get
                Return ResourceManager.GetString("Confermi_la_chiusura_della_Gestione_Connettori", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Confermi_la_chiusura_di_tutte_le_finestre() As String
            Get
                Return ResourceManager.GetString("Confermi_la_chiusura_di_tutte_le_finestre", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Confermi_la_disapprovazione_di_questo_elemento() As String
            Get
                Return ResourceManager.GetString("Confermi_la_disapprovazione_di_questo_elemento", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Confermi_la_disinstallazione_del_connettore() As String
            Get
                Return ResourceManager.GetString("Confermi_la_disinstallazione_del_connettore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Confermi_la_riapertura_del_ticket() As String
            Get
                Return ResourceManager.GetString("Confermi_la_riapertura_del_ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Confermi_la_richiesta() As String
            Get
                Return ResourceManager.GetString("Confermi_la_richiesta", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Confermi_la_rimozione_del_filtro() As String
            Get
                Return ResourceManager.GetString("Confermi_la_rimozione_del_filtro", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Configura() As String
            Get
                Return ResourceManager.GetString("Configura", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Configurazione() As String
            Get
                Return ResourceManager.GetString("Configurazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Configurazione_comune() As String
            Get
                Return ResourceManager.GetString("Configurazione_comune", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Configurazione_specifica_per() As String
            Get
                Return ResourceManager.GetString("Configurazione_specifica_per", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Connessione() As String
            Get
                Return ResourceManager.GetString("Connessione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Connessioni() As String
            Get
                Return ResourceManager.GetString("Connessioni", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Connettori() As String
            Get
                Return ResourceManager.GetString("Connettori", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Contatto() As String
            Get
                Return ResourceManager.GetString("Contatto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Contenitore() As String
            Get
                Return ResourceManager.GetString("Contenitore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Continua_a_visualizzare_questo_avviso() As String
            Get
                Return ResourceManager.GetString("Continua_a_visualizzare_questo_avviso", resourceCulture)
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

        Friend ReadOnly Property Contratto_a_scadenza() As String
            Get
                Return ResourceManager.GetString("Contratto_a_scadenza", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Contratto_di_licenza() As String
            Get
                Return ResourceManager.GetString("Contratto_di_licenza", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Contratto_predefinito() As String
            Get
                Return ResourceManager.GetString("Contratto_predefinito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Contratto_senza_scadenza() As String
            Get
                Return ResourceManager.GetString("Contratto_senza_scadenza", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Controlla_aggiornamenti() As String
            Get
                Return ResourceManager.GetString("Controlla_aggiornamenti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Controllo_degli_aggiornamenti() As String
            Get
                Return ResourceManager.GetString("Controllo_degli_aggiornamenti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Controllo_installazione_dei_pacchetti() As String
            Get
                Return ResourceManager.GetString("Controllo_installazione_dei_pacchetti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Controllo_nuove_versioni() As String
            Get
                Return ResourceManager.GetString("Controllo_nuove_versioni", resourceCulture)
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

        Friend ReadOnly Property Copertura_predefinita() As String
            Get
                Return ResourceManager.GetString("Copertura_predefinita", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Copia() As String
            Get
                Return ResourceManager.GetString("Copia", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Corsivo() As String
            Get
                Return ResourceManager.GetString("Corsivo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CPUs() As String
            Get
                Return ResourceManager.GetString("CPUs", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Crea() As String
            Get
                Return ResourceManager.GetString("Crea", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Crea_gli_oggetti_che_non_sono_presenti() As String
            Get
                Return ResourceManager.GetString("Crea_gli_oggetti_che_non_sono_presenti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Crea_nuova_postazione() As String
            Get
                Return ResourceManager.GetString("Crea_nuova_postazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Crea_nuovo() As String
            Get
                Return ResourceManager.GetString("Crea_nuovo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Crea_nuovo_oggetto() As String
            Get
                Return ResourceManager.GetString("Crea_nuovo_oggetto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Creato_da() As String
            Get
                Return ResourceManager.GetString("Creato_da", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Creazione() As String
            Get
                Return ResourceManager.GetString("Creazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Creazione_area() As String
            Get
                Return ResourceManager.GetString("Creazione_area", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Creazione_building() As String
            Get
                Return ResourceManager.GetString("Creazione_building", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Creazione_centro_di_costo() As String
            Get
                Return ResourceManager.GetString("Creazione_centro_di_costo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Creazione_centro_di_sub_costo() As String
            Get
                Return ResourceManager.GetString("Creazione_centro_di_sub_costo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Creazione_centro_di_sub_sub_costo() As String
            Get
                Return ResourceManager.GetString("Creazione_centro_di_sub_sub_costo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Creazione_contratto() As String
            Get
                Return ResourceManager.GetString("Creazione_contratto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Creazione_copertura() As String
            Get
                Return ResourceManager.GetString("Creazione_copertura", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Creazione_del_gruppo_di_supporto() As String
            Get
                Return ResourceManager.GetString("Creazione_del_gruppo_di_supporto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Creazione_del_tipo_di_gruppo_di_supporto_di_primo_livello() As String
            Get
                Return ResourceManager.GetString("Creazione_del_tipo_di_gruppo_di_supporto_di_primo_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Creazione_del_tipo_di_gruppo_di_supporto_di_secondo_livello() As String
            Get
                Return ResourceManager.GetString("Creazione_del_tipo_di_gruppo_di_supporto_di_secondo_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Creazione_Flag1_hardware() As String
            Get
                Return ResourceManager.GetString("Creazione_Flag1_hardware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Creazione_Flag1_postazione() As String
            Get
                Return ResourceManager.GetString("Creazione_Flag1_postazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Creazione_Flag2_hardware() As String
            Get
                Return ResourceManager.GetString("Creazione_Flag2_hardware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Creazione_Flag2_postazione() As String
            Get
                Return ResourceManager.GetString("Creazione_Flag2_postazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Creazione_Flag3_hardware() As String
            Get
                Return ResourceManager.GetString("Creazione_Flag3_hardware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Creazione_Flag3_postazione() As String
            Get
                Return ResourceManager.GetString("Creazione_Flag3_postazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Creazione_fornitore() As String
            Get
                Return ResourceManager.GetString("Creazione_fornitore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Creazione_gruppo_supporto() As String
            Get
                Return ResourceManager.GetString("Creazione_gruppo_supporto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Creazione_guidata_database() As String
            Get
                Return ResourceManager.GetString("Creazione_guidata_database", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Creazione_guidata_nuovo_modello_di_messaggio() As String
            Get
                Return ResourceManager.GetString("Creazione_guidata_nuovo_modello_di_messaggio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Creazione_modello_hardware() As String
            Get
                Return ResourceManager.GetString("Creazione_modello_hardware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Creazione_nuovi_ticket_di_assistenza() As String
            Get
                Return ResourceManager.GetString("Creazione_nuovi_ticket_di_assistenza", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Creazione_oggetti() As String
            Get
                Return ResourceManager.GetString("Creazione_oggetti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Creazione_oggetto_hardware() As String
            Get
                Return ResourceManager.GetString("Creazione_oggetto_hardware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Creazione_organizzazione() As String
            Get
                Return ResourceManager.GetString("Creazione_organizzazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Creazione_piano() As String
            Get
                Return ResourceManager.GetString("Creazione_piano", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Creazione_postazione() As String
            Get
                Return ResourceManager.GetString("Creazione_postazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Creazione_priorità() As String
            Get
                Return ResourceManager.GetString("Creazione_priorità", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Creazione_produttore_hardware() As String
            Get
                Return ResourceManager.GetString("Creazione_produttore_hardware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Creazione_room() As String
            Get
                Return ResourceManager.GetString("Creazione_room", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Creazione_sito() As String
            Get
                Return ResourceManager.GetString("Creazione_sito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Creazione_tipo_hardware() As String
            Get
                Return ResourceManager.GetString("Creazione_tipo_hardware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Critico() As String
            Get
                Return ResourceManager.GetString("Critico", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Da_implementare() As String
            Get
                Return ResourceManager.GetString("Da_implementare", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Da_questo_momento_LanleRix_Console_utilizzerà_questa_versione_per_creare_nuovi_database_di_LanleRix_o_per_aggiornare_database_esistenti() As String
            Get
                Return ResourceManager.GetString("Da_questo_momento_LanleRix_Console_utilizzerà_questa_versione_per_creare_nuovi_database_" & _
                        "di_LanleRix_o_per_aggiornare_database_esistenti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Da_questo_momento_LanleRix_Console_utilizzerà_questa_versione_per_installare_nuovi_connettori_o_per_aggiornare_connettori_esistenti() As String
            Get
                Return ResourceManager.GetString("Da_questo_momento_LanleRix_Console_utilizzerà_questa_versione_per_installare_nuovi_conne" & _
                        "ttori_o_per_aggiornare_connettori_esistenti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property dalla_postazione() As String
            Get
                Return ResourceManager.GetString("dalla_postazione", resourceCulture)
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

        Friend ReadOnly Property Data_apertura_ticket() As String
            Get
                Return ResourceManager.GetString("Data_apertura_ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Data_approvazione() As String
            Get
                Return ResourceManager.GetString("Data_approvazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Data_approvazione_chiusura() As String
            Get
                Return ResourceManager.GetString("Data_approvazione_chiusura", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Data_assegnazione_corrente() As String
            Get
                Return ResourceManager.GetString("Data_assegnazione_corrente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Data_assegnazione_ticket() As String
            Get
                Return ResourceManager.GetString("Data_assegnazione_ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Data_BIOS() As String
            Get
                Return ResourceManager.GetString("Data_BIOS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Data_caricamento() As String
            Get
                Return ResourceManager.GetString("Data_caricamento", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Data_chiusura() As String
            Get
                Return ResourceManager.GetString("Data_chiusura", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Data_chiusura_ticket() As String
            Get
                Return ResourceManager.GetString("Data_chiusura_ticket", resourceCulture)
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

        Friend ReadOnly Property Data_documento() As String
            Get
                Return ResourceManager.GetString("Data_documento", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Data_documento_contabile() As String
            Get
                Return ResourceManager.GetString("Data_documento_contabile", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Data_fix() As String
            Get
                Return ResourceManager.GetString("Data_fix", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Data_ingresso() As String
            Get
                Return ResourceManager.GetString("Data_ingresso", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Data_lavorazione() As String
            Get
                Return ResourceManager.GetString("Data_lavorazione", resourceCulture)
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

        Friend ReadOnly Property Data_prima_registrazione() As String
            Get
                Return ResourceManager.GetString("Data_prima_registrazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Data_registrazione() As String
            Get
                Return ResourceManager.GetString("Data_registrazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Data_response() As String
            Get
                Return ResourceManager.GetString("Data_response", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Data_scadenza() As String
            Get
                Return ResourceManager.GetString("Data_scadenza", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Data_scadenza_attività() As String
            Get
                Return ResourceManager.GetString("Data_scadenza_attività", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Data_scadenza_elemento() As String
            Get
                Return ResourceManager.GetString("Data_scadenza_elemento", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Data_scadenza_garanzia() As String
            Get
                Return ResourceManager.GetString("Data_scadenza_garanzia", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Data_scaricamento() As String
            Get
                Return ResourceManager.GetString("Data_scaricamento", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Data_sospensione() As String
            Get
                Return ResourceManager.GetString("Data_sospensione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Data_start_processing() As String
            Get
                Return ResourceManager.GetString("Data_start_processing", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Data_trasferimento() As String
            Get
                Return ResourceManager.GetString("Data_trasferimento", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Data_ultima_assegnazione() As String
            Get
                Return ResourceManager.GetString("Data_ultima_assegnazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Data_ultima_login() As String
            Get
                Return ResourceManager.GetString("Data_ultima_login", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Data_ultima_modifica() As String
            Get
                Return ResourceManager.GetString("Data_ultima_modifica", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Data_ultimo_contatto() As String
            Get
                Return ResourceManager.GetString("Data_ultimo_contatto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Data_uscita() As String
            Get
                Return ResourceManager.GetString("Data_uscita", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Data_valutazione() As String
            Get
                Return ResourceManager.GetString("Data_valutazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Data_valutazione_chiamata() As String
            Get
                Return ResourceManager.GetString("Data_valutazione_chiamata", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Database() As String
            Get
                Return ResourceManager.GetString("Database", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Decorrenza_garanzia() As String
            Get
                Return ResourceManager.GetString("Decorrenza_garanzia", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione() As String
            Get
                Return ResourceManager.GetString("Descrizione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_applicazione() As String
            Get
                Return ResourceManager.GetString("Descrizione_applicazione", resourceCulture)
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

        Friend ReadOnly Property Descrizione_centro_di_costo() As String
            Get
                Return ResourceManager.GetString("Descrizione_centro_di_costo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_centro_sub_costo() As String
            Get
                Return ResourceManager.GetString("Descrizione_centro_sub_costo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_centro_sub_sub_costo() As String
            Get
                Return ResourceManager.GetString("Descrizione_centro_sub_sub_costo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_componente() As String
            Get
                Return ResourceManager.GetString("Descrizione_componente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_contratto() As String
            Get
                Return ResourceManager.GetString("Descrizione_contratto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_copertura() As String
            Get
                Return ResourceManager.GetString("Descrizione_copertura", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_estesa() As String
            Get
                Return ResourceManager.GetString("Descrizione_estesa", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_estesa_hardware() As String
            Get
                Return ResourceManager.GetString("Descrizione_estesa_hardware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_flag1() As String
            Get
                Return ResourceManager.GetString("Descrizione_flag1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_flag2() As String
            Get
                Return ResourceManager.GetString("Descrizione_flag2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_flag3() As String
            Get
                Return ResourceManager.GetString("Descrizione_flag3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_fornitore() As String
            Get
                Return ResourceManager.GetString("Descrizione_fornitore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_fornitore_acquisto() As String
            Get
                Return ResourceManager.GetString("Descrizione_fornitore_acquisto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_fornitore_supporto() As String
            Get
                Return ResourceManager.GetString("Descrizione_fornitore_supporto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_funzionamento() As String
            Get
                Return ResourceManager.GetString("Descrizione_funzionamento", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_gruppo_di_servizi() As String
            Get
                Return ResourceManager.GetString("Descrizione_gruppo_di_servizi", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_gruppo_supporto() As String
            Get
                Return ResourceManager.GetString("Descrizione_gruppo_supporto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_guasto() As String
            Get
                Return ResourceManager.GetString("Descrizione_guasto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_hardware() As String
            Get
                Return ResourceManager.GetString("Descrizione_hardware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_modello_hardware() As String
            Get
                Return ResourceManager.GetString("Descrizione_modello_hardware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_oggetto() As String
            Get
                Return ResourceManager.GetString("Descrizione_oggetto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_operatore_assegnato() As String
            Get
                Return ResourceManager.GetString("Descrizione_operatore_assegnato", resourceCulture)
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

        Friend ReadOnly Property Descrizione_priorità() As String
            Get
                Return ResourceManager.GetString("Descrizione_priorità", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_produttore_hardware() As String
            Get
                Return ResourceManager.GetString("Descrizione_produttore_hardware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_proprietario() As String
            Get
                Return ResourceManager.GetString("Descrizione_proprietario", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_riparazione() As String
            Get
                Return ResourceManager.GetString("Descrizione_riparazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_room() As String
            Get
                Return ResourceManager.GetString("Descrizione_room", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_servizio_enterprise() As String
            Get
                Return ResourceManager.GetString("Descrizione_servizio_enterprise", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_sito() As String
            Get
                Return ResourceManager.GetString("Descrizione_sito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_software() As String
            Get
                Return ResourceManager.GetString("Descrizione_software", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_sospensione() As String
            Get
                Return ResourceManager.GetString("Descrizione_sospensione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_tipo() As String
            Get
                Return ResourceManager.GetString("Descrizione_tipo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_tipo_ticket() As String
            Get
                Return ResourceManager.GetString("Descrizione_tipo_ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_utente() As String
            Get
                Return ResourceManager.GetString("Descrizione_utente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Destinazione() As String
            Get
                Return ResourceManager.GetString("Destinazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Dimensione() As String
            Get
                Return ResourceManager.GetString("Dimensione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Dipartimento() As String
            Get
                Return ResourceManager.GetString("Dipartimento", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Dipendenza() As String
            Get
                Return ResourceManager.GetString("Dipendenza", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Dipendenza_ticket() As String
            Get
                Return ResourceManager.GetString("Dipendenza_ticket", resourceCulture)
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

        Friend ReadOnly Property Disapprova_e_chiudi() As String
            Get
                Return ResourceManager.GetString("Disapprova_e_chiudi", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Disapprovato() As String
            Get
                Return ResourceManager.GetString("Disapprovato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Disapprovazione() As String
            Get
                Return ResourceManager.GetString("Disapprovazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Disapprovazione_degli_elementi_in_corso() As String
            Get
                Return ResourceManager.GetString("Disapprovazione_degli_elementi_in_corso", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Disapprovazione_e_chiusura() As String
            Get
                Return ResourceManager.GetString("Disapprovazione_e_chiusura", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Disapprovazione_ticket() As String
            Get
                Return ResourceManager.GetString("Disapprovazione_ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Disattivato() As String
            Get
                Return ResourceManager.GetString("Disattivato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Disinstalla() As String
            Get
                Return ResourceManager.GetString("Disinstalla", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Disinstallazione_dei_prodotti_in_corso() As String
            Get
                Return ResourceManager.GetString("Disinstallazione_dei_prodotti_in_corso", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Disinstallazione_del_pacchetto() As String
            Get
                Return ResourceManager.GetString("Disinstallazione_del_pacchetto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Dismissione_postazione() As String
            Get
                Return ResourceManager.GetString("Dismissione_postazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Dismissione_postazioni() As String
            Get
                Return ResourceManager.GetString("Dismissione_postazioni", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Disponi() As String
            Get
                Return ResourceManager.GetString("Disponi", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Disponi_icone() As String
            Get
                Return ResourceManager.GetString("Disponi_icone", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Distanza_punti() As String
            Get
                Return ResourceManager.GetString("Distanza_punti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Docking() As String
            Get
                Return ResourceManager.GetString("Docking", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Documento_contabile() As String
            Get
                Return ResourceManager.GetString("Documento_contabile", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Dominio() As String
            Get
                Return ResourceManager.GetString("Dominio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Dominio_o_workgroup() As String
            Get
                Return ResourceManager.GetString("Dominio_o_workgroup", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Dominio_predefinito() As String
            Get
                Return ResourceManager.GetString("Dominio_predefinito", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
