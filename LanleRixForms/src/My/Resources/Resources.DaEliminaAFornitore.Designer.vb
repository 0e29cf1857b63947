Namespace My.Resources

    Partial Friend Module Resources

        Friend ReadOnly Property Elimina() As String
            Get
                Return ResourceManager.GetString("Elimina", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Eliminare_anche_le_informazioni_di_configurazione_del_connettore() As String
            Get
                Return ResourceManager.GetString("Eliminare_anche_le_informazioni_di_configurazione_del_connettore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Eliminato() As String
            Get
                Return ResourceManager.GetString("Eliminato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Eliminazione() As String
            Get
                Return ResourceManager.GetString("Eliminazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Eliminazione_dei_componenti_automatici() As String
            Get
                Return ResourceManager.GetString("Eliminazione_dei_componenti_automatici", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property eMail() As String
            Get
                Return ResourceManager.GetString("eMail", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property eMail_contatto() As String
            Get
                Return ResourceManager.GetString("eMail_contatto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property eMail_contatto_alternativo() As String
            Get
                Return ResourceManager.GetString("eMail_contatto_alternativo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EMail_contatto_da() As String
            Get
                Return ResourceManager.GetString("EMail_contatto_da", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Enumerazione_dei_file_da_leggere_completata_Esistono() As String
            Get
                Return ResourceManager.GetString("Enumerazione_dei_file_da_leggere_completata_Esistono", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Eredita_centri_di_costo_da_proprietario() As String
            Get
                Return ResourceManager.GetString("Eredita_centri_di_costo_da_proprietario", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Eredita_centri_di_costo_da_proprietario_da() As String
            Get
                Return ResourceManager.GetString("Eredita_centri_di_costo_da_proprietario_da", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Eredita_formati() As String
            Get
                Return ResourceManager.GetString("Eredita_formati", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Eredita_gestione_avvisi_dal_contratto_predefinito() As String
            Get
                Return ResourceManager.GetString("Eredita_gestione_avvisi_dal_contratto_predefinito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Eredita_gestione_avvisi_dalle_impostazioni_globali_dell_organizzazione() As String
            Get
                Return ResourceManager.GetString("Eredita_gestione_avvisi_dalle_impostazioni_globali_dell_organizzazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Eredita_le_impostazioni_dall_organizzazione() As String
            Get
                Return ResourceManager.GetString("Eredita_le_impostazioni_dall_organizzazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Eredita_proprietario_da_postazione() As String
            Get
                Return ResourceManager.GetString("Eredita_proprietario_da_postazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Eredita_proprietario_da_postazione_da() As String
            Get
                Return ResourceManager.GetString("Eredita_proprietario_da_postazione_da", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore() As String
            Get
                Return ResourceManager.GetString("Errore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio() As String
            Get
                Return ResourceManager.GetString("Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore_di_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio() As String
            Get
                Return ResourceManager.GetString("Errore_di_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore_durante_il_controllo_dell_esistenza_della_cartella_dei_file_non_caricabili_su() As String
            Get
                Return ResourceManager.GetString("Errore_durante_il_controllo_dell_esistenza_della_cartella_dei_file_non_caricabili_su", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore_durante_il_controllo_dell_esistenza_della_cartella_dei_file_non_leggibili_su() As String
            Get
                Return ResourceManager.GetString("Errore_durante_il_controllo_dell_esistenza_della_cartella_dei_file_non_leggibili_su", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore_durante_il_controllo_dello_stato_del_servizio_Il_sistema_ha_risposto_col_messaggio() As String
            Get
                Return ResourceManager.GetString("Errore_durante_il_controllo_dello_stato_del_servizio_Il_sistema_ha_risposto_col_messagg" &
                        "io", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore_durante_il_processo_automatico_di_scrittura_del_componente_hardware_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Errore_durante_il_processo_automatico_di_scrittura_del_componente_hardware_Il_sistema_ha" &
                        "_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore_durante_il_processo_automatico_di_scrittura_del_componente_software_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Errore_durante_il_processo_automatico_di_scrittura_del_componente_software_Il_sistema_ha" &
                        "_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore_durante_il_processo_di_aggiornamento_hardware_software_L_oggetto_appena_creato_aggiornato_non_è_stato_trovato_nel_database() As String
            Get
                Return ResourceManager.GetString("Errore_durante_il_processo_di_aggiornamento_hardware_software_L_oggetto_appena_creato_agg" &
                        "iornato_non_è_stato_trovato_nel_database", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore_durante_il_processo_di_rimozione_automatica_dei_componenti_hardware_e_software_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Errore_durante_il_processo_di_rimozione_automatica_dei_componenti_hardware_e_software_Il_" &
                        "sistema_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore_durante_il_salvataggio_della_bozza_alla_riga() As String
            Get
                Return ResourceManager.GetString("Errore_durante_il_salvataggio_della_bozza_alla_riga", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore_durante_il_salvataggio_della_versione_alla_riga() As String
            Get
                Return ResourceManager.GetString("Errore_durante_il_salvataggio_della_versione_alla_riga", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore_durante_l_aggiornamento_dell_oggetto() As String
            Get
                Return ResourceManager.GetString("Errore_durante_l_aggiornamento_dell_oggetto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore_durante_l_aggiornamento_dell_oggetto_con_MAC_address() As String
            Get
                Return ResourceManager.GetString("Errore_durante_l_aggiornamento_dell_oggetto_con_MAC_address", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore_durante_l_aggiunta_di_una_colonna_alla_tabella_operatori_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Errore_durante_l_aggiunta_di_una_colonna_alla_tabella_operatori_Il_sistema_ha_risposto_c" &
                        "on_il_messaggio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore_durante_l_aggiunta_di_una_riga_alla_tabella_operatori_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Errore_durante_l_aggiunta_di_una_riga_alla_tabella_operatori_Il_sistema_ha_risposto_con_i" &
                        "l_messaggio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore_durante_l_apertura_del_file_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Errore_durante_l_apertura_del_file_Il_sistema_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore_durante_l_apertura_del_nodo_XML_del_file_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Errore_durante_l_apertura_del_nodo_XML_del_file_Il_sistema_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore_durante_l_apertura_del_tag_hardware() As String
            Get
                Return ResourceManager.GetString("Errore_durante_l_apertura_del_tag_hardware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore_durante_l_apertura_del_tag_software() As String
            Get
                Return ResourceManager.GetString("Errore_durante_l_apertura_del_tag_software", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore_durante_l_apertura_del_tag_WMI_IndirizziIP() As String
            Get
                Return ResourceManager.GetString("Errore_durante_l_apertura_del_tag_WMI_IndirizziIP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore_durante_l_apertura_del_tag_WMI_Processori() As String
            Get
                Return ResourceManager.GetString("Errore_durante_l_apertura_del_tag_WMI_Processori", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore_durante_l_apertura_in_scrittura_del_file_di_script_per_il_supporto_locale_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Errore_durante_l_apertura_in_scrittura_del_file_di_script_per_il_supporto_locale_Il_siste" &
                        "ma_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore_durante_l_eliminazione_dell_interprete_KiXtart_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Errore_durante_l_eliminazione_dell_interprete_KiXtart_Il_sistema_ha_risposto_con_il_mess" &
                        "aggio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore_durante_l_enumerazione_dei_file_da_leggere_nella_cartella() As String
            Get
                Return ResourceManager.GetString("Errore_durante_l_enumerazione_dei_file_da_leggere_nella_cartella", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore_durante_l_inizio_della_scrittura_del_file_di_script_per_il_supporto_locale_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Errore_durante_l_inizio_della_scrittura_del_file_di_script_per_il_supporto_locale_Il_sist" &
                        "ema_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore_durante_la_chiusura_degli_stream_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Errore_durante_la_chiusura_degli_stream_Il_sistema_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore_durante_la_compressione_del_file_di_script_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Errore_durante_la_compressione_del_file_di_script_Il_sistema_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore_durante_la_compressione_del_file_LX_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Errore_durante_la_compressione_del_file_LX_Il_sistema_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore_durante_la_compressione_dell_interprete_KiXtart_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Errore_durante_la_compressione_dell_interprete_KiXtart_Il_sistema_ha_risposto_con_il_mess" &
                        "aggio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore_durante_la_connessione_al_database() As String
            Get
                Return ResourceManager.GetString("Errore_durante_la_connessione_al_database", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore_durante_la_creazione_del_file_eseguibile_di_script_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Errore_durante_la_creazione_del_file_eseguibile_di_script_Il_sistema_ha_risposto_con_il_m" &
                        "essaggio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore_durante_la_creazione_del_file_eseguibile_di_script_per_il_supporto_locale_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Errore_durante_la_creazione_del_file_eseguibile_di_script_per_il_supporto_locale_Il_siste" &
                        "ma_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore_durante_la_creazione_della_cartella_dei_file_non_caricabili_su() As String
            Get
                Return ResourceManager.GetString("Errore_durante_la_creazione_della_cartella_dei_file_non_caricabili_su", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore_durante_la_creazione_della_cartella_dei_file_non_leggibili_su() As String
            Get
                Return ResourceManager.GetString("Errore_durante_la_creazione_della_cartella_dei_file_non_leggibili_su", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore_durante_la_generazione_dello_script_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Errore_durante_la_generazione_dello_script_Il_sistema_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore_durante_la_lettura_del_file_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Errore_durante_la_lettura_del_file_Il_sistema_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore_durante_la_lettura_dell_operatore_corrente() As String
            Get
                Return ResourceManager.GetString("Errore_durante_la_lettura_dell_operatore_corrente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore_durante_la_lettura_della_cartella() As String
            Get
                Return ResourceManager.GetString("Errore_durante_la_lettura_della_cartella", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore_durante_la_lettura_della_chiave_ScriptShares_Numero_della_share_richiesta() As String
            Get
                Return ResourceManager.GetString("Errore_durante_la_lettura_della_chiave_ScriptShares_Numero_della_share_richiesta", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore_durante_la_rimozione_della_configurazione_del_connettore() As String
            Get
                Return ResourceManager.GetString("Errore_durante_la_rimozione_della_configurazione_del_connettore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore_durante_la_scrittura_del_primo_separatore_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Errore_durante_la_scrittura_del_primo_separatore_Il_sistema_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore_durante_la_scrittura_del_secondo_separatore_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Errore_durante_la_scrittura_del_secondo_separatore_Il_sistema_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore_durante_lo_scaricamento_della_lista_dei_connettori_Open_pubblici() As String
            Get
                Return ResourceManager.GetString("Errore_durante_lo_scaricamento_della_lista_dei_connettori_Open_pubblici", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore_durante_lo_spostamento_del_file_nella_directory_dei_file_non_caricabili_Il_server_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Errore_durante_lo_spostamento_del_file_nella_directory_dei_file_non_caricabili_Il_server_" &
                        "ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore_durante_lo_spostamento_del_file_nella_directory_dei_file_non_leggibili_Il_server_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Errore_durante_lo_spostamento_del_file_nella_directory_dei_file_non_leggibili_Il_server_h" &
                        "a_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore_inatteso() As String
            Get
                Return ResourceManager.GetString("Errore_inatteso", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore_nell_operazione() As String
            Get
                Return ResourceManager.GetString("Errore_nell_operazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore_riscontrato_durante_la_creazione_di_una_dipendenza_del_connettore_dal_servizio_Microsoft_SQL_Server_in_esecuzione_su_questo_computer() As String
            Get
                Return ResourceManager.GetString("Errore_riscontrato_durante_la_creazione_di_una_dipendenza_del_connettore_dal_servizio_Mic" &
                        "rosoft_SQL_Server_in_esecuzione_su_questo_computer", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore_riscontrato_nell_ultimo_invio() As String
            Get
                Return ResourceManager.GetString("Errore_riscontrato_nell_ultimo_invio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errori_durante_il_riavvio_del_servizio_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Errori_durante_il_riavvio_del_servizio_Il_sistema_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errori_durante_il_ripristino_del_servizio() As String
            Get
                Return ResourceManager.GetString("Errori_durante_il_ripristino_del_servizio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errori_durante_l_analisi_della_correttezza_dell_interprete_KiXtart_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Errori_durante_l_analisi_della_correttezza_dell_interprete_KiXtart_Il_sistema_ha_risposto" &
                        "_con_il_messaggio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errori_durante_l_apertura_dello_stream_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Errori_durante_l_apertura_dello_stream_Il_sistema_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errori_durante_l_arresto_del_servizio() As String
            Get
                Return ResourceManager.GetString("Errori_durante_l_arresto_del_servizio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errori_durante_l_arresto_del_servizio_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Errori_durante_l_arresto_del_servizio_Il_sistema_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errori_durante_l_avvio_del_servizio() As String
            Get
                Return ResourceManager.GetString("Errori_durante_l_avvio_del_servizio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errori_durante_l_avvio_del_servizio_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Errori_durante_l_avvio_del_servizio_Il_sistema_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errori_durante_l_eliminazione_del_file_sorgente() As String
            Get
                Return ResourceManager.GetString("Errori_durante_l_eliminazione_del_file_sorgente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errori_durante_l_eliminazione_del_file_sorgente_precompilato() As String
            Get
                Return ResourceManager.GetString("Errori_durante_l_eliminazione_del_file_sorgente_precompilato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errori_durante_l_operazione_SendKeys_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Errori_durante_l_operazione_SendKeys_Il_sistema_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errori_durante_la_cancellazione_del_documento_già_allegato_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Errori_durante_la_cancellazione_del_documento_già_allegato_Il_sistema_ha_risposto_con_il_" &
                        "messaggio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errori_durante_la_cancellazione_del_file() As String
            Get
                Return ResourceManager.GetString("Errori_durante_la_cancellazione_del_file", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errori_durante_la_compressione_dello_script_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Errori_durante_la_compressione_dello_script_Il_sistema_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errori_durante_la_compressione_dello_script_per_il_supporto_locale_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Errori_durante_la_compressione_dello_script_per_il_supporto_locale_Il_sistema_ha_risposto" &
                        "_con_il_messaggio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errori_durante_la_copia_dello_script_nella_directory() As String
            Get
                Return ResourceManager.GetString("Errori_durante_la_copia_dello_script_nella_directory", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errori_durante_la_copia_dello_script_per_il_supporto_locale_nella_directory() As String
            Get
                Return ResourceManager.GetString("Errori_durante_la_copia_dello_script_per_il_supporto_locale_nella_directory", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errori_durante_la_creazione_del_file_di_script_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Errori_durante_la_creazione_del_file_di_script_Il_sistema_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errori_durante_la_creazione_dello_StreamReader_per_il_file() As String
            Get
                Return ResourceManager.GetString("Errori_durante_la_creazione_dello_StreamReader_per_il_file", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errori_durante_la_fase_di_arresto_del_servizio() As String
            Get
                Return ResourceManager.GetString("Errori_durante_la_fase_di_arresto_del_servizio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errori_durante_la_fase_di_avvio_del_servizio() As String
            Get
                Return ResourceManager.GetString("Errori_durante_la_fase_di_avvio_del_servizio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errori_durante_la_lettura_del_contratto_predefinito_per_l_oggetto() As String
            Get
                Return ResourceManager.GetString("Errori_durante_la_lettura_del_contratto_predefinito_per_l_oggetto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errori_durante_la_lettura_del_flag_per_la_generazione_dello_script_per_il_supporto_locale_La_generazione_di_questo_script_è_stata_disabilitata() As String
            Get
                Return ResourceManager.GetString("Errori_durante_la_lettura_del_flag_per_la_generazione_dello_script_per_il_supporto_local" &
                        "e_La_generazione_di_questo_script_è_stata_disabilitata", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errori_durante_la_lettura_del_gruppo_di_supporto_predefinito_per_l_oggetto() As String
            Get
                Return ResourceManager.GetString("Errori_durante_la_lettura_del_gruppo_di_supporto_predefinito_per_l_oggetto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errori_durante_la_lettura_del_percorso_dell_interprete_KiXtart() As String
            Get
                Return ResourceManager.GetString("Errori_durante_la_lettura_del_percorso_dell_interprete_KiXtart", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errori_durante_la_lettura_della_chiave_del_connettore_LanleRix() As String
            Get
                Return ResourceManager.GetString("Errori_durante_la_lettura_della_chiave_del_connettore_LanleRix", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errori_durante_la_modifica_dei_diritti_di_accesso() As String
            Get
                Return ResourceManager.GetString("Errori_durante_la_modifica_dei_diritti_di_accesso", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errori_durante_la_sospensione_del_servizio() As String
            Get
                Return ResourceManager.GetString("Errori_durante_la_sospensione_del_servizio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errori_durante_la_sospensione_del_servizio_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Errori_durante_la_sospensione_del_servizio_Il_sistema_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errori_durante_la_stampa_della_pagina() As String
            Get
                Return ResourceManager.GetString("Errori_durante_la_stampa_della_pagina", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errori_riscontrati_durante_la_cancellazione_del_file_scaricato_parzialmente() As String
            Get
                Return ResourceManager.GetString("Errori_riscontrati_durante_la_cancellazione_del_file_scaricato_parzialmente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errori_riscontrati_durante_la_fase_di_arresto_del_servizio() As String
            Get
                Return ResourceManager.GetString("Errori_riscontrati_durante_la_fase_di_arresto_del_servizio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errori_riscontrati_durante_la_generazione_degli_script_Fare_riferimento_al_log_del_connettore_per_avere_maggiori_informazioni() As String
            Get
                Return ResourceManager.GetString("Errori_riscontrati_durante_la_generazione_degli_script_Fare_riferimento_al_log_del_connet" &
                        "tore_per_avere_maggiori_informazioni", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errori_riscontrati_durante_la_stampa_della_pagina() As String
            Get
                Return ResourceManager.GetString("Errori_riscontrati_durante_la_stampa_della_pagina", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Esecuzione_terminata_dall_operatore() As String
            Get
                Return ResourceManager.GetString("Esecuzione_terminata_dall_operatore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Esegui() As String
            Get
                Return ResourceManager.GetString("Esegui", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Esegui_all_avvio() As String
            Get
                Return ResourceManager.GetString("Esegui_all_avvio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Esegui_azione() As String
            Get
                Return ResourceManager.GetString("Esegui_azione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Esegui_il_downgrade_a() As String
            Get
                Return ResourceManager.GetString("Esegui_il_downgrade_a", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Esegui_l_azione_selezionata() As String
            Get
                Return ResourceManager.GetString("Esegui_l_azione_selezionata", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Esegui_l_upgrade_a() As String
            Get
                Return ResourceManager.GetString("Esegui_l_upgrade_a", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Esegui_ora() As String
            Get
                Return ResourceManager.GetString("Esegui_ora", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Esegui_sempre() As String
            Get
                Return ResourceManager.GetString("Esegui_sempre", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Esplicitamente_disapprovato() As String
            Get
                Return ResourceManager.GetString("Esplicitamente_disapprovato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Estensione_file() As String
            Get
                Return ResourceManager.GetString("Estensione_file", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Estesa() As String
            Get
                Return ResourceManager.GetString("Estesa", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Execute() As String
            Get
                Return ResourceManager.GetString("Execute", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property fatta_da() As String
            Get
                Return ResourceManager.GetString("fatta_da", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Fax() As String
            Get
                Return ResourceManager.GetString("Fax", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Febbraio() As String
            Get
                Return ResourceManager.GetString("Febbraio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_di_configurazione_di_LanleRix() As String
            Get
                Return ResourceManager.GetString("File_di_configurazione_di_LanleRix", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_di_tipo_immagine() As String
            Get
                Return ResourceManager.GetString("File_di_tipo_immagine", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_eseguibili() As String
            Get
                Return ResourceManager.GetString("File_eseguibili", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property file_nelle_cartella_condivise_selezionate() As String
            Get
                Return ResourceManager.GetString("file_nelle_cartella_condivise_selezionate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_system() As String
            Get
                Return ResourceManager.GetString("File_system", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Filtro() As String
            Get
                Return ResourceManager.GetString("Filtro", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Fine_delle_operazioni_di_generazione_automatica_degli_script() As String
            Get
                Return ResourceManager.GetString("Fine_delle_operazioni_di_generazione_automatica_degli_script", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Firmware() As String
            Get
                Return ResourceManager.GetString("Firmware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Fix() As String
            Get
                Return ResourceManager.GetString("Fix", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Flag() As String
            Get
                Return ResourceManager.GetString("Flag", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Flag_non_definito() As String
            Get
                Return ResourceManager.GetString("Flag_non_definito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Flag1() As String
            Get
                Return ResourceManager.GetString("Flag1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Flag1_da() As String
            Get
                Return ResourceManager.GetString("Flag1_da", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Flag2() As String
            Get
                Return ResourceManager.GetString("Flag2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Flag2_da() As String
            Get
                Return ResourceManager.GetString("Flag2_da", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Flag3() As String
            Get
                Return ResourceManager.GetString("Flag3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Flag3_da() As String
            Get
                Return ResourceManager.GetString("Flag3_da", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Fonia() As String
            Get
                Return ResourceManager.GetString("Fonia", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Formati() As String
            Get
                Return ResourceManager.GetString("Formati", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Formato_data() As String
            Get
                Return ResourceManager.GetString("Formato_data", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Formato_data_non_corretto() As String
            Get
                Return ResourceManager.GetString("Formato_data_non_corretto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Formato_numerico() As String
            Get
                Return ResourceManager.GetString("Formato_numerico", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Fornitore() As String
            Get
                Return ResourceManager.GetString("Fornitore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Fornitore_acquisto() As String
            Get
                Return ResourceManager.GetString("Fornitore_acquisto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Fornitore_da() As String
            Get
                Return ResourceManager.GetString("Fornitore_da", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Fornitore_del_supporto() As String
            Get
                Return ResourceManager.GetString("Fornitore_del_supporto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Fornitore_e_contratto() As String
            Get
                Return ResourceManager.GetString("Fornitore_e_contratto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Fornitore_non_definito() As String
            Get
                Return ResourceManager.GetString("Fornitore_non_definito", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
