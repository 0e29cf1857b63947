Option Strict On
Option Explicit On

Imports System

Namespace My.Resources

    Partial Friend Module Resources

        Friend ReadOnly Property Il_percorso_web_per_gli_aggiornamenti_automatici_non_è_definito() As String
            Get
                Return ResourceManager.GetString("Il_percorso_web_per_gli_aggiornamenti_automatici_non_è_definito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_processo_di_aggiornamento_di_uno_o_più_connettori_è_tutt_ora_in_corso_Vuoi_fermarlo() As String
            Get
                Return ResourceManager.GetString("Il_processo_di_aggiornamento_di_uno_o_più_connettori_è_tutt_ora_in_corso_Vuoi_ferma" &
                        "rlo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_processo_di_avvio_di_LanleRix_Console_non_può_proseguire() As String
            Get
                Return ResourceManager.GetString("Il_processo_di_avvio_di_LanleRix_Console_non_può_proseguire", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_processo_di_esportazione_dei_dati_è_terminato() As String
            Get
                Return ResourceManager.GetString("Il_processo_di_esportazione_dei_dati_è_terminato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_processo_è_terminato() As String
            Get
                Return ResourceManager.GetString("Il_processo_è_terminato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_processo_è_terminato_Premere_Chiudi_per_tornare_a_LanleRix_Console() As String
            Get
                Return ResourceManager.GetString("Il_processo_è_terminato_Premere_Chiudi_per_tornare_a_LanleRix_Console", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_serial_number_dell_oggetto_che_si_sta_cercando_di_inserire_è_già_assegnato_ad_almeno_un_altro_oggetto_È_possibile_visualizzare_questi_altri_oggetti_effettuando_una_ricerca_per_serial_number_dal_menù_principale_Vuoi_proseguire() As String
            Get
                Return ResourceManager.GetString("Il_serial_number_dell_oggetto_che_si_sta_cercando_di_inserire_è_già_assegnato_ad_alm" &
                        "eno_un_altro_oggetto_È_possibile_visualizzare_questi_altri_oggetti_effettuando_u" &
                        "na_ricerca_per_serial_number_dal_menù_principale_Vuoi_proseguire", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_servizio_enterprise_selezionato_sarà_eliminato() As String
            Get
                Return ResourceManager.GetString("Il_servizio_enterprise_selezionato_sarà_eliminato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_servizio_enterprise_specificato_non_esiste() As String
            Get
                Return ResourceManager.GetString("Il_servizio_enterprise_specificato_non_esiste", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_servizio_non_è_stato_arrestato_nel_tempo_previsto() As String
            Get
                Return ResourceManager.GetString("Il_servizio_non_è_stato_arrestato_nel_tempo_previsto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_servizio_non_è_stato_arrestato_nel_tempo_previsto_fornendo_il_messaggio_di_errore() As String
            Get
                Return ResourceManager.GetString("Il_servizio_non_è_stato_arrestato_nel_tempo_previsto_fornendo_il_messaggio_di_errore" &
                        "", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_servizio_non_è_stato_avviato_nel_tempo_previsto() As String
            Get
                Return ResourceManager.GetString("Il_servizio_non_è_stato_avviato_nel_tempo_previsto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_servizio_non_è_stato_avviato_nel_tempo_previsto_fornendo_il_messaggio_di_errore() As String
            Get
                Return ResourceManager.GetString("Il_servizio_non_è_stato_avviato_nel_tempo_previsto_fornendo_il_messaggio_di_errore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_servizio_non_è_stato_riavviato_nel_tempo_previsto() As String
            Get
                Return ResourceManager.GetString("Il_servizio_non_è_stato_riavviato_nel_tempo_previsto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Il_sistema_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_ticket_è_già_assegnato_all_operatore_corrente() As String
            Get
                Return ResourceManager.GetString("Il_ticket_è_già_assegnato_all_operatore_corrente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_ticket_è_già_in_lavorazione() As String
            Get
                Return ResourceManager.GetString("Il_ticket_è_già_in_lavorazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_ticket_è_già_sospeso() As String
            Get
                Return ResourceManager.GetString("Il_ticket_è_già_sospeso", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_ticket_è_già_stato_approvato() As String
            Get
                Return ResourceManager.GetString("Il_ticket_è_già_stato_approvato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_ticket_è_già_stato_valutato_per_l_approvazione() As String
            Get
                Return ResourceManager.GetString("Il_ticket_è_già_stato_valutato_per_l_approvazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_ticket_è_stato_approvato() As String
            Get
                Return ResourceManager.GetString("Il_ticket_è_stato_approvato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_ticket_è_stato_approvato_correttamente() As String
            Get
                Return ResourceManager.GetString("Il_ticket_è_stato_approvato_correttamente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_ticket_è_stato_assegnato_correttamente_all_operatore_selezionato() As String
            Get
                Return ResourceManager.GetString("Il_ticket_è_stato_assegnato_correttamente_all_operatore_selezionato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_ticket_è_stato_disapprovato() As String
            Get
                Return ResourceManager.GetString("Il_ticket_è_stato_disapprovato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_ticket_è_stato_eliminato_correttamente() As String
            Get
                Return ResourceManager.GetString("Il_ticket_è_stato_eliminato_correttamente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_ticket_è_stato_riaperto() As String
            Get
                Return ResourceManager.GetString("Il_ticket_è_stato_riaperto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_ticket_è_stato_riassegnato_correttamente_al_gruppo_di_supporto_selezionato() As String
            Get
                Return ResourceManager.GetString("Il_ticket_è_stato_riassegnato_correttamente_al_gruppo_di_supporto_selezionato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_ticket_è_stato_riattivato_correttamente() As String
            Get
                Return ResourceManager.GetString("Il_ticket_è_stato_riattivato_correttamente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_ticket_non_è_in_lavorazione() As String
            Get
                Return ResourceManager.GetString("Il_ticket_non_è_in_lavorazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_ticket_non_è_sospeso() As String
            Get
                Return ResourceManager.GetString("Il_ticket_non_è_sospeso", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_ticket_non_è_stato_ancora_sottoposto_al_processo_di_approvazione() As String
            Get
                Return ResourceManager.GetString("Il_ticket_non_è_stato_ancora_sottoposto_al_processo_di_approvazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_ticket_selezionato_arresterà_il_processo_di_lavorazione() As String
            Get
                Return ResourceManager.GetString("Il_ticket_selezionato_arresterà_il_processo_di_lavorazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_ticket_selezionato_avvierà_il_processo_di_lavorazione() As String
            Get
                Return ResourceManager.GetString("Il_ticket_selezionato_avvierà_il_processo_di_lavorazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_ticket_selezionato_sarà_annullato() As String
            Get
                Return ResourceManager.GetString("Il_ticket_selezionato_sarà_annullato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_ticket_selezionato_sarà_approvato() As String
            Get
                Return ResourceManager.GetString("Il_ticket_selezionato_sarà_approvato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_ticket_selezionato_sarà_assegnato_a_un_operatore() As String
            Get
                Return ResourceManager.GetString("Il_ticket_selezionato_sarà_assegnato_a_un_operatore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_ticket_selezionato_sarà_chiuso() As String
            Get
                Return ResourceManager.GetString("Il_ticket_selezionato_sarà_chiuso", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_ticket_selezionato_sarà_disapprovato() As String
            Get
                Return ResourceManager.GetString("Il_ticket_selezionato_sarà_disapprovato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_ticket_selezionato_sarà_eliminato() As String
            Get
                Return ResourceManager.GetString("Il_ticket_selezionato_sarà_eliminato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_ticket_selezionato_sarà_riaperto() As String
            Get
                Return ResourceManager.GetString("Il_ticket_selezionato_sarà_riaperto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_ticket_selezionato_sarà_riassegnato_a_un_gruppo_di_supporto() As String
            Get
                Return ResourceManager.GetString("Il_ticket_selezionato_sarà_riassegnato_a_un_gruppo_di_supporto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_ticket_selezionato_sarà_riattivato() As String
            Get
                Return ResourceManager.GetString("Il_ticket_selezionato_sarà_riattivato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_ticket_selezionato_sarà_ripristinato() As String
            Get
                Return ResourceManager.GetString("Il_ticket_selezionato_sarà_ripristinato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_ticket_selezionato_sarà_sospeso() As String
            Get
                Return ResourceManager.GetString("Il_ticket_selezionato_sarà_sospeso", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_ticket_selezionato_ti_sarà_assegnato() As String
            Get
                Return ResourceManager.GetString("Il_ticket_selezionato_ti_sarà_assegnato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_tipo_di_controllo_è_impostato_per_non_usare_il_server_SQL_ma_solo_il_log_di_sistema_del_server_che_gestisce_il_connettore_Il_log_potrebbe_non_contenere_le_informazioni_richieste_Per_leggere_le_informazioni_del_log_utilizzare_la_console_Gestione_computer_del_server_che_gestisce_il_connettore() As String
            Get
                Return ResourceManager.GetString("Il_tipo_di_controllo_è_impostato_per_non_usare_il_server_SQL_ma_solo_il_log_di_sist" &
                        "ema_del_server_che_gestisce_il_connettore_Il_log_potrebbe_non_contenere_le_infor" &
                        "mazioni_richieste_Per_leggere_le_informazioni_del_log_utilizzare_la_console_Gest" &
                        "ione_computer_del_server_che_gestisce_il_connettore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_tipo_di_file_selezionato_non_è_riconosciuto_da_LanleRix() As String
            Get
                Return ResourceManager.GetString("Il_tipo_di_file_selezionato_non_è_riconosciuto_da_LanleRix", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_tipo_guasto_non_è_stato_specificato() As String
            Get
                Return ResourceManager.GetString("Il_tipo_guasto_non_è_stato_specificato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_tipo_guasto_non_è_stato_specificato_Vuoi_procedere_ugualmente() As String
            Get
                Return ResourceManager.GetString("Il_tipo_guasto_non_è_stato_specificato_Vuoi_procedere_ugualmente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_valore_digitato_non_è_di_tipo_data() As String
            Get
                Return ResourceManager.GetString("Il_valore_digitato_non_è_di_tipo_data", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_valore_digitato_non_è_di_tipo_GUID() As String
            Get
                Return ResourceManager.GetString("Il_valore_digitato_non_è_di_tipo_GUID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_valore_UUID_dell_oggetto_che_si_sta_cercando_di_inserire_è_già_assegnato_ad_almeno_un_altro_oggetto_È_possibile_visualizzare_questi_altri_oggetti_effettuando_una_ricerca_per_UUID_dal_menù_principale_Vuoi_proseguire() As String
            Get
                Return ResourceManager.GetString("Il_valore_UUID_dell_oggetto_che_si_sta_cercando_di_inserire_è_già_assegnato_ad_almen" &
                        "o_un_altro_oggetto_È_possibile_visualizzare_questi_altri_oggetti_effettuando_una" &
                        "_ricerca_per_UUID_dal_menù_principale_Vuoi_proseguire", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_valore_Versione_DataBase_non_è_stato_trovato_Il_file_non_può_essere_letto_da_questa_versione_di_LanleRix_Console() As String
            Get
                Return ResourceManager.GetString("Il_valore_Versione_DataBase_non_è_stato_trovato_Il_file_non_può_essere_letto_da_ques" &
                        "ta_versione_di_LanleRix_Console", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IMEI() As String
            Get
                Return ResourceManager.GetString("IMEI", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Importa_dati_esterni() As String
            Get
                Return ResourceManager.GetString("Importa_dati_esterni", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Impossibile_aggiornare_le_informazioni_per_l_installazione_del_connettore() As String
            Get
                Return ResourceManager.GetString("Impossibile_aggiornare_le_informazioni_per_l_installazione_del_connettore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Impossibile_aprire_il_connettore_Il_sistema_ha_risposto_con_il_seguente_messaggio() As String
            Get
                Return ResourceManager.GetString("Impossibile_aprire_il_connettore_Il_sistema_ha_risposto_con_il_seguente_messaggio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Impossibile_aprire_il_file_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Impossibile_aprire_il_file_Il_sistema_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Impossibile_aprire_l_applicazione_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Impossibile_aprire_l_applicazione_Il_sistema_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Impossibile_aprire_Outlook_quando_LanleRix_Console_è_in_esecuzione_con_privilegi_amministrativi() As String
            Get
                Return ResourceManager.GetString("Impossibile_aprire_Outlook_quando_LanleRix_Console_è_in_esecuzione_con_privilegi_amminis" &
                        "trativi", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Impossibile_aprire_un_file_di_attivazione_del_database_di_LanleRix_in_questo_modo_Per_attivare_un_database_è_necessario_eseguire_la_relativa_procedura_guidata() As String
            Get
                Return ResourceManager.GetString("Impossibile_aprire_un_file_di_attivazione_del_database_di_LanleRix_in_questo_modo_Per_a" &
                        "ttivare_un_database_è_necessario_eseguire_la_relativa_procedura_guidata", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Impossibile_aprire_un_modello_di_stampa_in_questo_modo_Questo_tipo_di_file_può_solamente_essere_importato_all_interno_della_sezione_moduli_di_stampa() As String
            Get
                Return ResourceManager.GetString("Impossibile_aprire_un_modello_di_stampa_in_questo_modo_Questo_tipo_di_file_può_solam" &
                        "ente_essere_importato_all_interno_della_sezione_moduli_di_stampa", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Impossibile_assegnare_i_diritti_predefiniti_per_la_cartella_Users() As String
            Get
                Return ResourceManager.GetString("Impossibile_assegnare_i_diritti_predefiniti_per_la_cartella_Users", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Impossibile_caricare_il_software_di_controllo_remoto_Il_file_eseguibile_specificato_non_esiste() As String
            Get
                Return ResourceManager.GetString("Impossibile_caricare_il_software_di_controllo_remoto_Il_file_eseguibile_specificato_" &
                        "non_esiste", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Impossibile_caricare_un_software_di_controllo_remoto_senza_specificare_un_titolo() As String
            Get
                Return ResourceManager.GetString("Impossibile_caricare_un_software_di_controllo_remoto_senza_specificare_un_titolo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Impossibile_continuare_LanleRix_Console_richiede_Microsoft_Charts_Controls_per_Microsoft_NET_Framework_35_per_poter_funzionare() As String
            Get
                Return ResourceManager.GetString("Impossibile_continuare_LanleRix_Console_richiede_Microsoft_Charts_Controls_per_Microsoft_" &
                        "NET_Framework_35_per_poter_funzionare", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Impossibile_eseguire_l_applicazione() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_l_applicazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Impossibile_inserire_una_stringa_vuota() As String
            Get
                Return ResourceManager.GetString("Impossibile_inserire_una_stringa_vuota", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Impossibile_installare_LanleRix_Portal_Connector() As String
            Get
                Return ResourceManager.GetString("Impossibile_installare_LanleRix_Portal_Connector", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Impossibile_installare_LanleRix_Web_Connector() As String
            Get
                Return ResourceManager.GetString("Impossibile_installare_LanleRix_Web_Connector", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Impossibile_leggere_il_tipo_di_controllo_utilizzato_dal_connettore_Impossibile_determinare_se_venga_utilizzato_il_log_di_sistema_o_sql_server_o_entrambi_per_la_registrazione_delle_operazioni_del_connettore() As String
            Get
                Return ResourceManager.GetString("Impossibile_leggere_il_tipo_di_controllo_utilizzato_dal_connettore_Impossibile_deter" &
                        "minare_se_venga_utilizzato_il_log_di_sistema_o_sql_server_o_entrambi_per_la_regi" &
                        "strazione_delle_operazioni_del_connettore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Impossibile_leggere_la_directory_Home_del_connettore() As String
            Get
                Return ResourceManager.GetString("Impossibile_leggere_la_directory_Home_del_connettore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Impossibile_leggere_le_impostazioni_dell_applicazione() As String
            Get
                Return ResourceManager.GetString("Impossibile_leggere_le_impostazioni_dell_applicazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Impossibile_proseguire() As String
            Get
                Return ResourceManager.GetString("Impossibile_proseguire", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Impossibile_proseguire_Controllare_il_formato_ed_il_contenuto_del_file_di_importazione() As String
            Get
                Return ResourceManager.GetString("Impossibile_proseguire_Controllare_il_formato_ed_il_contenuto_del_file_di_importazio" &
                        "ne", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Impossibile_scrivere_il_file_WebConfig() As String
            Get
                Return ResourceManager.GetString("Impossibile_scrivere_il_file_WebConfig", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Impossibile_spedire_l_allegato_per_posta_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Impossibile_spedire_l_allegato_per_posta_Il_sistema_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Impossibile_spostare_l_oggetto_più_in_alto_nell_elenco() As String
            Get
                Return ResourceManager.GetString("Impossibile_spostare_l_oggetto_più_in_alto_nell_elenco", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Impossibile_spostare_l_oggetto_più_in_basso_nell_elenco() As String
            Get
                Return ResourceManager.GetString("Impossibile_spostare_l_oggetto_più_in_basso_nell_elenco", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Impossibile_trovare_la_posizione_dell_oggetto() As String
            Get
                Return ResourceManager.GetString("Impossibile_trovare_la_posizione_dell_oggetto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Impossibile_visualizzare_l_anteprima_di_stampa() As String
            Get
                Return ResourceManager.GetString("Impossibile_visualizzare_l_anteprima_di_stampa", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Imposta() As String
            Get
                Return ResourceManager.GetString("Imposta", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Impostazione_colonne() As String
            Get
                Return ResourceManager.GetString("Impostazione_colonne", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property In_attesa_di_approvazione() As String
            Get
                Return ResourceManager.GetString("In_attesa_di_approvazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property In_attesa_di_valutazione() As String
            Get
                Return ResourceManager.GetString("In_attesa_di_valutazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property in_base_al_file_di_input_corrente_Vuoi_effettuare_un_trasferimento() As String
            Get
                Return ResourceManager.GetString("in_base_al_file_di_input_corrente_Vuoi_effettuare_un_trasferimento", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property In_lavorazione() As String
            Get
                Return ResourceManager.GetString("In_lavorazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property In_postazioni_di_un_tipo_specifico() As String
            Get
                Return ResourceManager.GetString("In_postazioni_di_un_tipo_specifico", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property In_tempo() As String
            Get
                Return ResourceManager.GetString("In_tempo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Inclinazione() As String
            Get
                Return ResourceManager.GetString("Inclinazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Indice() As String
            Get
                Return ResourceManager.GetString("Indice", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Indietro() As String
            Get
                Return ResourceManager.GetString("Indietro", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Indirizzo() As String
            Get
                Return ResourceManager.GetString("Indirizzo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Indirizzo_contatto_alternativo() As String
            Get
                Return ResourceManager.GetString("Indirizzo_contatto_alternativo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Indirizzo_e_mail_del_contatto_non_specificato_Vuoi_procedere_ugualmente() As String
            Get
                Return ResourceManager.GetString("Indirizzo_e_mail_del_contatto_non_specificato_Vuoi_procedere_ugualmente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Indirizzo_IP() As String
            Get
                Return ResourceManager.GetString("Indirizzo_IP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Indirizzo_IPv4() As String
            Get
                Return ResourceManager.GetString("Indirizzo_IPv4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Indirizzo_IPv6() As String
            Get
                Return ResourceManager.GetString("Indirizzo_IPv6", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Indirizzo_MAC() As String
            Get
                Return ResourceManager.GetString("Indirizzo_MAC", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Info() As String
            Get
                Return ResourceManager.GetString("Info", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Informazioni_avanzate() As String
            Get
                Return ResourceManager.GetString("Informazioni_avanzate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Informazioni_su() As String
            Get
                Return ResourceManager.GetString("Informazioni_su", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Inglese() As String
            Get
                Return ResourceManager.GetString("Inglese", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ingresso() As String
            Get
                Return ResourceManager.GetString("Ingresso", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Inizio_aggiornamento_LanleRix_Console() As String
            Get
                Return ResourceManager.GetString("Inizio_aggiornamento_LanleRix_Console", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Inizio_caricamento_dati_nel_database() As String
            Get
                Return ResourceManager.GetString("Inizio_caricamento_dati_nel_database", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Inizio_lavorazione() As String
            Get
                Return ResourceManager.GetString("Inizio_lavorazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Inserimento_di_un_documento() As String
            Get
                Return ResourceManager.GetString("Inserimento_di_un_documento", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Inserimento_di_un_servizio_accessorio() As String
            Get
                Return ResourceManager.GetString("Inserimento_di_un_servizio_accessorio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Inserimento_di_una_nota() As String
            Get
                Return ResourceManager.GetString("Inserimento_di_una_nota", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Inserimento_manuale_di_un_periodo_di_lavorazione() As String
            Get
                Return ResourceManager.GetString("Inserimento_manuale_di_un_periodo_di_lavorazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Inserimento_manuale_lavorazione() As String
            Get
                Return ResourceManager.GetString("Inserimento_manuale_lavorazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Inserimento_manuale_minuti() As String
            Get
                Return ResourceManager.GetString("Inserimento_manuale_minuti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Inserimento_nome_layout() As String
            Get
                Return ResourceManager.GetString("Inserimento_nome_layout", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Inserimento_nota() As String
            Get
                Return ResourceManager.GetString("Inserimento_nota", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Inserire_almeno_un_valore_per_eseguire_la_ricerca() As String
            Get
                Return ResourceManager.GetString("Inserire_almeno_un_valore_per_eseguire_la_ricerca", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Inserisci_un_software_di_controllo_remoto() As String
            Get
                Return ResourceManager.GetString("Inserisci_un_software_di_controllo_remoto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Inserisci_una_nota_di_lavorazione() As String
            Get
                Return ResourceManager.GetString("Inserisci_una_nota_di_lavorazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Installa() As String
            Get
                Return ResourceManager.GetString("Installa", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Installata_versione() As String
            Get
                Return ResourceManager.GetString("Installata_versione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Installazione_dei_prodotti_in_corso() As String
            Get
                Return ResourceManager.GetString("Installazione_dei_prodotti_in_corso", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Installazione_del_pacchetto() As String
            Get
                Return ResourceManager.GetString("Installazione_del_pacchetto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Installazione_di() As String
            Get
                Return ResourceManager.GetString("Installazione_di", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Installazione_rimozione_dei_componenti_selezionati() As String
            Get
                Return ResourceManager.GetString("Installazione_rimozione_dei_componenti_selezionati", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Interruzione_del_caricamento_dati_da_parte_dell_utente() As String
            Get
                Return ResourceManager.GetString("Interruzione_del_caricamento_dati_da_parte_dell_utente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Intervallo_di_tempo() As String
            Get
                Return ResourceManager.GetString("Intervallo_di_tempo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Invia_a() As String
            Get
                Return ResourceManager.GetString("Invia_a", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Invia_adesso() As String
            Get
                Return ResourceManager.GetString("Invia_adesso", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Invia_alle_persone_in_condivisione() As String
            Get
                Return ResourceManager.GetString("Invia_alle_persone_in_condivisione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Inviato() As String
            Get
                Return ResourceManager.GetString("Inviato", resourceCulture)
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

        Friend ReadOnly Property Invio_del_servizio_enterprise() As String
            Get
                Return ResourceManager.GetString("Invio_del_servizio_enterprise", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Invio_oggetto_fornitore() As String
            Get
                Return ResourceManager.GetString("Invio_oggetto_fornitore", resourceCulture)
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

        Friend ReadOnly Property Invio_query() As String
            Get
                Return ResourceManager.GetString("Invio_query", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Italiano() As String
            Get
                Return ResourceManager.GetString("Italiano", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_aggiornamento_di_LanleRix_Console_è_stato_annullato() As String
            Get
                Return ResourceManager.GetString("L_aggiornamento_di_LanleRix_Console_è_stato_annullato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_aggiornamento_di_LanleRix_Console_richiede_la_chiusura_dell_applicazione_Vuoi_proseguire() As String
            Get
                Return ResourceManager.GetString("L_aggiornamento_di_LanleRix_Console_richiede_la_chiusura_dell_applicazione_Vuoi_proseguir" &
                        "e", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_apertura_di_un_file_di_configurazione_comporterà_la_cancellazione_della_configurazione_attuale_Vuoi_proseguire() As String
            Get
                Return ResourceManager.GetString("L_apertura_di_un_file_di_configurazione_comporterà_la_cancellazione_della_configuraz" &
                        "ione_attuale_Vuoi_proseguire", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_applicazione_è_stata_creata_correttamente() As String
            Get
                Return ResourceManager.GetString("L_applicazione_è_stata_creata_correttamente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_applicazione_è_stata_eliminata() As String
            Get
                Return ResourceManager.GetString("L_applicazione_è_stata_eliminata", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_approvazione_del_ticket_sarà_rimossa() As String
            Get
                Return ResourceManager.GetString("L_approvazione_del_ticket_sarà_rimossa", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
