Option Strict On
Option Explicit On


Namespace My.Resources
    
    Partial Friend Module Resources
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_Il_flag1_specificato_non_esiste() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Il_flag1_specificato_non_esiste", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_Il_flag2_specificato_non_esiste() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Il_flag2_specificato_non_esiste", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_Il_flag3_specificato_non_esiste() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Il_flag3_specificato_non_esiste", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_Il_fornitore_non_esiste() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Il_fornitore_non_esiste", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_Il_gruppo_di_oggetti_specificato_non_è_vuoto() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Il_gruppo_di_oggetti_specificato_non_è_vuoto", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_Il_gruppo_di_oggetti_specificato_non_esiste() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Il_gruppo_di_oggetti_specificato_non_esiste", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_Il_gruppo_di_servizi_specificato_non_esiste() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Il_gruppo_di_servizi_specificato_non_esiste", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_Il_gruppo_di_supporto_non_esiste() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Il_gruppo_di_supporto_non_esiste", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_Il_guasto_specificato_non_esiste() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Il_guasto_specificato_non_esiste", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_Il_log_delle_modifiche_è_attivato_ma_il_server_delegato_per_fornire_il_numero_univoco_di_modifica_è_diverso() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Il_log_delle_modifiche_è_attivato_ma_il_server_dele" &
                        "gato_per_fornire_il_numero_univoco_di_modifica_è_diverso", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_Il_modello_hardware_accessorio_non_è_aggiunto_al_modello_hardware() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Il_modello_hardware_accessorio_non_è_aggiunto_al_mo" &
                        "dello_hardware", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_Il_modello_hardware_accessorio_non_esiste() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Il_modello_hardware_accessorio_non_esiste", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_Il_modello_hardware_master_è_uguale_al_modello_hardware_accessorio() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Il_modello_hardware_master_è_uguale_al_modello_hardwa" &
                        "re_accessorio", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_Il_modello_hardware_master_non_esiste() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Il_modello_hardware_master_non_esiste", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_Il_modello_hardware_non_esiste() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Il_modello_hardware_non_esiste", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_Il_modulo_hardware_ha_la_descrizione_vuota() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Il_modulo_hardware_ha_la_descrizione_vuota", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_Il_modulo_hardware_ha_la_driver_class_vuota() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Il_modulo_hardware_ha_la_driver_class_vuota", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_Il_modulo_hardware_non_esiste() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Il_modulo_hardware_non_esiste", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_Il_servizio_enterprise_contiene_almeno_un_documento() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Il_servizio_enterprise_contiene_almeno_un_documento", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_Il_servizio_enterprise_contiene_almeno_un_gruppo_di_oggetti() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Il_servizio_enterprise_contiene_almeno_un_gruppo_di_" &
                        "oggetti", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_Il_servizio_enterprise_specificato_non_esiste() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Il_servizio_enterprise_specificato_non_esiste", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_Il_servizio_non_è_associato_alla_chiamata() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Il_servizio_non_è_associato_alla_chiamata", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_Il_tipo_guasto_non_esiste() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Il_tipo_guasto_non_esiste", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_Il_tipo_riparazione_non_esiste() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Il_tipo_riparazione_non_esiste", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_Il_tipo_sospensione_non_esiste() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Il_tipo_sospensione_non_esiste", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_Il_tipo_workinfo_selezionato_non_esiste() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Il_tipo_workinfo_selezionato_non_esiste", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_Il_valore_della_porta_è_errato() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Il_valore_della_porta_è_errato", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_Impossibile_generare_chiamate_figlie_quando_l_organizzazione_è_sospesa() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Impossibile_generare_chiamate_figlie_quando_l_organi" &
                        "zzazione_è_sospesa", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_Impossibile_modificare_chiamate_preesistenti() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Impossibile_modificare_chiamate_preesistenti", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_Impossibile_modificare_il_contratto_di_assistenza_una_volta_aperta_la_chiamata() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Impossibile_modificare_il_contratto_di_assistenza_un" &
                        "a_volta_aperta_la_chiamata", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_Impossibile_modificare_un_oggetto_di_sistema() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Impossibile_modificare_un_oggetto_di_sistema", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_L_applicazione_software_non_esiste() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_L_applicazione_software_non_esiste", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_L_assistenza_sull_oggetto_hardware_è_disattivata() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_L_assistenza_sull_oggetto_hardware_è_disattivata", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_L_associazione_manager_assistente_specificata_non_esiste() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_L_associazione_manager_assistente_specificata_non_es" &
                        "iste", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_L_oggetto_da_includere_è_già_presente_nell_elenco() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_L_oggetto_da_includere_è_già_presente_nell_elenco", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_L_oggetto_da_includere_non_esiste() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_L_oggetto_da_includere_non_esiste", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_L_oggetto_è_già_presente_nel_gruppo() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_L_oggetto_è_già_presente_nel_gruppo", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_L_oggetto_ha_almeno_un_oggetto_figlio() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_L_oggetto_ha_almeno_un_oggetto_figlio", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_L_oggetto_hardware_non_è_contenuto_in_una_postazione_assistita_dall_utente_corrente() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_L_oggetto_hardware_non_è_contenuto_in_una_postazione" &
                        "_assistita_dall_utente_corrente", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_L_oggetto_hardware_non_esiste() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_L_oggetto_hardware_non_esiste", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_L_oggetto_hardware_non_fa_parte_di_una_postazione_assegnata_all_utente() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_L_oggetto_hardware_non_fa_parte_di_una_postazione_as" &
                        "segnata_all_utente", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_L_oggetto_incluso_non_esiste() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_L_oggetto_incluso_non_esiste", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_L_oggetto_non_è_associato_al_gruppo_specificato() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_L_oggetto_non_è_associato_al_gruppo_specificato", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_L_oggetto_non_è_vuoto() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_L_oggetto_non_è_vuoto", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_L_oggetto_non_esiste() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_L_oggetto_non_esiste", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_L_oggetto_non_può_avere_un_nome_vuoto() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_L_oggetto_non_può_avere_un_nome_vuoto", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_L_oggetto_padre_non_esiste() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_L_oggetto_padre_non_esiste", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_L_operatore_assegnato_è_diverso_dall_operatore_corrente() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_L_operatore_assegnato_è_diverso_dall_operatore_corren" &
                        "te", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_L_operatore_assegnato_non_è_un_utente_NT_valido_Aggiornare_l_elenco_operatori_per_questa_organizzazione() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_L_operatore_assegnato_non_è_un_utente_NT_valido_Aggio" &
                        "rnare_l_elenco_operatori_per_questa_organizzazione", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_L_operatore_assegnato_non_fa_parte_del_gruppo_di_supporto_specificato() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_L_operatore_assegnato_non_fa_parte_del_gruppo_di_sup" &
                        "porto_specificato", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_L_operatore_ha_delle_chiamate_assegnate_ancora_aperte() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_L_operatore_ha_delle_chiamate_assegnate_ancora_aperte", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_L_operatore_non_è_un_utente_NT_valido() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_L_operatore_non_è_un_utente_NT_valido", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_L_operatore_non_esiste() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_L_operatore_non_esiste", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_L_operatore_selezionato_non_corrisponde_all_utente_corrente() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_L_operatore_selezionato_non_corrisponde_all_utente_co" &
                        "rrente", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_L_organizzazione_è_bloccata() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_L_organizzazione_è_bloccata", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_L_organizzazione_è_configurata_per_cambiare_l_anno_di_riferimento_automaticamente() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_L_organizzazione_è_configurata_per_cambiare_l_anno_di" &
                        "_riferimento_automaticamente", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_L_organizzazione_è_già_sospesa() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_L_organizzazione_è_già_sospesa", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_L_organizzazione_limite_è_di_sola_lettura() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_L_organizzazione_limite_è_di_sola_lettura", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_L_organizzazione_limite_non_esiste() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_L_organizzazione_limite_non_esiste", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_L_organizzazione_non_è_bloccata() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_L_organizzazione_non_è_bloccata", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_L_organizzazione_non_è_sospesa() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_L_organizzazione_non_è_sospesa", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_L_organizzazione_non_esiste() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_L_organizzazione_non_esiste", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_L_utente_associato_alla_postazione_non_è_valido() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_L_utente_associato_alla_postazione_non_è_valido", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_L_utente_non_è_presente_oppure_è_il_proprietario_del_database_che_non_può_essere_eliminato() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_L_utente_non_è_presente_oppure_è_il_proprietario_del" &
                        "_database_che_non_può_essere_eliminato", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_La_chiamata_è_assegnata_ad_un_altro_operatore() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_La_chiamata_è_assegnata_ad_un_altro_operatore", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_La_chiamata_è_chiusa() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_La_chiamata_è_chiusa", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_La_chiamata_ha_ancora_il_tipo_guasto_non_definito() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_La_chiamata_ha_ancora_il_tipo_guasto_non_definito", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_La_chiamata_ha_chiamate_figlie_ancora_aperte() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_La_chiamata_ha_chiamate_figlie_ancora_aperte", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_La_chiamata_ha_una_sospensione_amministrativa() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_La_chiamata_ha_una_sospensione_amministrativa", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_La_chiamata_madre_è_già_chiusa() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_La_chiamata_madre_è_già_chiusa", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_La_chiamata_madre_non_è_ancora_assegnata() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_La_chiamata_madre_non_è_ancora_assegnata", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_La_chiamata_madre_non_esiste() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_La_chiamata_madre_non_esiste", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_La_chiamata_non_è_assegnata_all_operatore_corrente() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_La_chiamata_non_è_assegnata_all_operatore_corrente", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_La_chiamata_non_esiste() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_La_chiamata_non_esiste", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_La_chiamata_non_esiste_oppure_è_già_chiusa() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_La_chiamata_non_esiste_oppure_è_già_chiusa", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_La_chiamata_specificata_non_esiste() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_La_chiamata_specificata_non_esiste", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_La_copertura_non_esiste() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_La_copertura_non_esiste", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_La_data_di_modifica_della_chiamata_non_può_essere_precedente_alla_data_dell_ultima_modifica_registrata() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_La_data_di_modifica_della_chiamata_non_può_essere_pre" &
                        "cedente_alla_data_dell_ultima_modifica_registrata", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_La_data_modifica_non_può_essere_precedente_all_ultima_modifica() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_La_data_modifica_non_può_essere_precedente_all_ultima_" &
                        "modifica", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_La_postazione_assistente_è_già_aggiunta_alla_postazione_corrente() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_La_postazione_assistente_è_già_aggiunta_alla_postazio" &
                        "ne_corrente", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_La_postazione_assistente_non_è_aggiunta_alla_postazione_corrente() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_La_postazione_assistente_non_è_aggiunta_alla_postazion" &
                        "e_corrente", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_La_postazione_assistente_non_esiste() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_La_postazione_assistente_non_esiste", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_La_postazione_contiene_ancora_oggetti_hardware() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_La_postazione_contiene_ancora_oggetti_hardware", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_La_postazione_di_carico_ha_raggiunto_il_limite_specificato() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_La_postazione_di_carico_ha_raggiunto_il_limite_specif" &
                        "icato", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_La_postazione_è_contenuta_nella_posizione_di_ingresso() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_La_postazione_è_contenuta_nella_posizione_di_ingresso", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_La_postazione_è_contenuta_nella_posizione_di_uscita() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_La_postazione_è_contenuta_nella_posizione_di_uscita", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_La_postazione_è_fuori_dal_contesto_di_aggiornamento() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_La_postazione_è_fuori_dal_contesto_di_aggiornamento", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_La_postazione_è_fuori_dall_organizzazione() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_La_postazione_è_fuori_dall_organizzazione", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_La_postazione_manager_è_un_oggetto_di_sistema() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_La_postazione_manager_è_un_oggetto_di_sistema", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_La_postazione_manager_non_esiste() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_La_postazione_manager_non_esiste", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_La_postazione_manager_o_la_postazione_assistente_sono_oggetti_di_sistema() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_La_postazione_manager_o_la_postazione_assistente_sono" &
                        "_oggetti_di_sistema", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_La_postazione_non_è_assistita_dall_utente_corrente() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_La_postazione_non_è_assistita_dall_utente_corrente", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_La_postazione_non_è_associata_ad_un_utente_Active_Directory_valido() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_La_postazione_non_è_associata_ad_un_utente_Active_Dir" &
                        "ectory_valido", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_La_postazione_non_è_presente_nel_contesto_di_aggiornamento() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_La_postazione_non_è_presente_nel_contesto_di_aggiornam" &
                        "ento", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_La_postazione_non_è_unica_nel_contesto_di_aggiornamento() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_La_postazione_non_è_unica_nel_contesto_di_aggiornament" &
                        "o", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_La_postazione_non_esiste() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_La_postazione_non_esiste", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_La_priorità_non_esiste() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_La_priorità_non_esiste", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_La_registrazione_delle_modifiche_degli_oggetti_hardware_è_attivata_ma_il_server_delegato_per_fornire_il_numero_univoco_di_modifica_è_diverso() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_La_registrazione_delle_modifiche_degli_oggetti_hardwa" &
                        "re_è_attivata_ma_il_server_delegato_per_fornire_il_numero_univoco_di_modifica_è" &
                        "_diverso", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_La_registrazione_delle_modifiche_della_chiamata_è_attivata_ma_il_server_delegato_per_fornire_il_numero_univoco_di_modifica_non_è_il_server_corrente() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_La_registrazione_delle_modifiche_della_chiamata_è_att" &
                        "ivata_ma_il_server_delegato_per_fornire_il_numero_univoco_di_modifica_non_è_il_" &
                        "server_corrente", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_La_room_di_ingresso_è_oltre_i_limiti_prefissati() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_La_room_di_ingresso_è_oltre_i_limiti_prefissati", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_La_sospensione_selezionata_non_può_essere_utilizzata_per_la_chiamata_madre() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_La_sospensione_selezionata_non_può_essere_utilizzata_" &
                        "per_la_chiamata_madre", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_La_sospensione_selezionata_per_la_chiamata_madre_non_esiste() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_La_sospensione_selezionata_per_la_chiamata_madre_non_e" &
                        "siste", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_Le_dimensioni_del_modulo_non_sono_ancora_state_impostate() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Le_dimensioni_del_modulo_non_sono_ancora_state_imposta" &
                        "te", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_Le_postazioni_manager_e_assistente_non_possono_coincidere() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Le_postazioni_manager_e_assistente_non_possono_coincid" &
                        "ere", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_Non_è_stata_richiesta_alcuna_modifica() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Non_è_stata_richiesta_alcuna_modifica", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_Oggetto_di_sistema() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Oggetto_di_sistema", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_Oggetto_hardware_fuori_del_contesto_di_aggiornamento() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Oggetto_hardware_fuori_del_contesto_di_aggiornamento", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_Oggetto_hardware_non_presente_nell_organizzazione() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Oggetto_hardware_non_presente_nell_organizzazione", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_eseguire_il_comando_Oggetto_hardware_non_trovato_nel_contesto_di_aggiornamento() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Oggetto_hardware_non_trovato_nel_contesto_di_aggiornam" &
                        "ento", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
