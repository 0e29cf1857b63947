Namespace My.Resources

    Partial Friend Module Resources

        Friend ReadOnly Property Impossibile_eseguire_il_comando_Oggetto_hardware_non_unico_nel_contesto_di_aggiornamento() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Oggetto_hardware_non_unico_nel_contesto_di_aggiornamento", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Impossibile_eseguire_il_comando_Oggetto_hardware_presente_ma_non_abilitato_all_aggiornamento_automatico() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Oggetto_hardware_presente_ma_non_abilitato_all_aggiornamento_automatico", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Impossibile_eseguire_il_comando_Ora_di_inizio_periodo_successiva_o_uguale_all_ora_della_sua_fine() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Ora_di_inizio_periodo_successiva_o_uguale_all_ora_della_sua_fine", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura_oppure_call_server_diverso() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura_oppure_call_server_diverso", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Impossibile_eseguire_il_comando_Organizzazione_non_presente() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Organizzazione_non_presente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Impossibile_eseguire_il_comando_Parametri_minimi_mancanti_per_effettuare_l_aggiornamento() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Parametri_minimi_mancanti_per_effettuare_l_aggiornamento", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Impossibile_eseguire_il_comando_Postazione_presente_ma_non_abilitata_all_aggiornamento_automatico() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Postazione_presente_ma_non_abilitata_all_aggiornamento_automatico", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Impossibile_eseguire_il_comando_Questo_centro_di_costo_risulta_essere_attualmente_assegnato_ad_almeno_un_oggetto_hardware_oppure_contiene_almeno_un_centro_sub_costo_figlio() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Questo_centro_di_costo_risulta_essere_attualmente_assegnato_ad_almeno_un_oggetto_hardware_oppure_contiene_almeno_un_centro_sub_costo_figlio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Impossibile_eseguire_il_comando_Questo_centro_sub_costo_risulta_essere_attualmente_assegnato_ad_almeno_un_oggetto_hardware_oppure_contiene_almeno_un_centro_sub_sub_costo_figlio() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Questo_centro_sub_costo_risulta_essere_attualmente_assegnato_ad_almeno_un_oggetto_hardware_oppure_contiene_almeno_un_centro_sub_sub_costo_figlio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Impossibile_eseguire_il_comando_Questo_centro_sub_sub_costo_risulta_essere_attualmente_assegnato_ad_almeno_un_oggetto_hardware() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Questo_centro_sub_sub_costo_risulta_essere_attualmente_assegnato_ad_almeno_un_oggetto_hardware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Impossibile_eseguire_il_comando_Questo_contratto_risulta_essere_attualmente_assegnato_ad_almeno_un_oggetto_hardware() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Questo_contratto_risulta_essere_attualmente_assegnato_ad_almeno_un_oggetto_hardware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Impossibile_eseguire_il_comando_Questo_oggetto_risulta_essere_attualmente_assegnato_ad_almeno_un_oggetto_hardware() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Questo_oggetto_risulta_essere_attualmente_assegnato_ad_almeno_un_oggetto_hardware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Impossibile_eseguire_il_comando_Questo_oggetto_risulta_essere_attualmente_assegnato_ad_almeno_un_servizio_enterprise() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Questo_oggetto_risulta_essere_attualmente_assegnato_ad_almeno_un_servizio_enterprise", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Impossibile_eseguire_il_comando_Questo_oggetto_risulta_essere_attualmente_assegnato_ad_almeno_una_chiamata_di_assistenza() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Questo_oggetto_risulta_essere_attualmente_assegnato_ad_almeno_una_chiamata_di_assistenza", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Impossibile_eseguire_il_comando_Questo_oggetto_risulta_essere_attualmente_assegnato_ad_almeno_una_postazione() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Questo_oggetto_risulta_essere_attualmente_assegnato_ad_almeno_una_postazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Impossibile_eseguire_il_comando_Questo_oggetto_risulta_essere_attualmente_assegnato_ad_almeno_una_workinfo() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Questo_oggetto_risulta_essere_attualmente_assegnato_ad_almeno_una_workinfo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Impossibile_eseguire_il_comando_Questo_produttore_hardware_risulta_essere_attualmente_assegnato_ad_almeno_un_oggetto_hardware_oppure_contiene_almeno_un_modello_hardware_figlio() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Questo_produttore_hardware_risulta_essere_attualmente_assegnato_ad_almeno_un_oggetto_hardware_oppure_contiene_almeno_un_modello_hardware_figlio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Impossibile_eseguire_il_comando_Questo_tipo_hardware_risulta_essere_attualmente_assegnato_ad_almeno_un_oggetto_hardware_oppure_contiene_almeno_un_produttore_hardware_figlio() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Questo_tipo_hardware_risulta_essere_attualmente_assegnato_ad_almeno_un_oggetto_hardware_oppure_contiene_almeno_un_produttore_hardware_figlio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Impossibile_eseguire_il_comando_Tipo_hardware_o_produttore_o_modello_non_presenti() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Tipo_hardware_o_produttore_o_modello_non_presenti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Impossibile_eseguire_il_comando_Un_connettore_che_usa_la_stessa_porta_console_è_già_registrato_su_questo_server() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Un_connettore_che_usa_la_stessa_porta_console_è_già_registrato_su_questo_server", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Impossibile_eseguire_il_comando_Un_connettore_di_questo_tipo_è_già_registrato_nel_database() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Un_connettore_di_questo_tipo_è_già_registrato_nel_database", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Impossibile_eseguire_il_comando_Un_oggetto_con_lo_stesso_nome_è_già_presente() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Un_oggetto_con_lo_stesso_nome_è_già_presente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Impossibile_modificare_il_tipo_di_problema_per_un_ticket_sospeso() As String
            Get
                Return ResourceManager.GetString("Impossibile_modificare_il_tipo_di_problema_per_un_ticket_sospeso", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Impossibile_modificare_il_valore_Il_database_non_è_una_versione_dimostrativa() As String
            Get
                Return ResourceManager.GetString("Impossibile_modificare_il_valore_Il_database_non_è_una_versione_dimostrativa", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Impossibile_modificare_l_oggetto() As String
            Get
                Return ResourceManager.GetString("Impossibile_modificare_l_oggetto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Impossibile_riattivare_una_chiamata_non_sospesa() As String
            Get
                Return ResourceManager.GetString("Impossibile_riattivare_una_chiamata_non_sospesa", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Impossibile_scrivere_una_riga_nel_log_SQL_Il_connettore_non_è_registrato_nel_database() As String
            Get
                Return ResourceManager.GetString("Impossibile_scrivere_una_riga_nel_log_SQL_Il_connettore_non_è_registrato_nel_database", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property INDIRIZZO_CONTATTO_ALTERNATIVO() As String
            Get
                Return ResourceManager.GetString("INDIRIZZO_CONTATTO_ALTERNATIVO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property INDIRIZZO_FORNITORE_ACQUISTO() As String
            Get
                Return ResourceManager.GetString("INDIRIZZO_FORNITORE_ACQUISTO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property INDIRIZZO_FORNITORE_SUPPORTO() As String
            Get
                Return ResourceManager.GetString("INDIRIZZO_FORNITORE_SUPPORTO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_amministratore_locale_non_è_stato_trovato() As String
            Get
                Return ResourceManager.GetString("L_amministratore_locale_non_è_stato_trovato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_anno_di_riferimento_del_piano_operativo_è_errato() As String
            Get
                Return ResourceManager.GetString("L_anno_di_riferimento_del_piano_operativo_è_errato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_applicazione_è_già_presente() As String
            Get
                Return ResourceManager.GetString("L_applicazione_è_già_presente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_area_il_sito_il_building_il_piano_la_room_oppure_la_postazione_non_sono_presenti() As String
            Get
                Return ResourceManager.GetString("L_area_il_sito_il_building_il_piano_la_room_oppure_la_postazione_non_sono_presenti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_assegnazione_del_ticket_è_stata_modificata_correttamente() As String
            Get
                Return ResourceManager.GetString("L_assegnazione_del_ticket_è_stata_modificata_correttamente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_assegnazione_della_chiamata_è_stata_modificata_correttamente() As String
            Get
                Return ResourceManager.GetString("L_assegnazione_della_chiamata_è_stata_modificata_correttamente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_associazione_specificata_è_già_presente() As String
            Get
                Return ResourceManager.GetString("L_associazione_specificata_è_già_presente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_autorizzazione_è_già_presente() As String
            Get
                Return ResourceManager.GetString("L_autorizzazione_è_già_presente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_autorizzazione_non_è_presente() As String
            Get
                Return ResourceManager.GetString("L_autorizzazione_non_è_presente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_azione_successiva_è_già_presente() As String
            Get
                Return ResourceManager.GetString("L_azione_successiva_è_già_presente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_azione_successiva_non_è_presente() As String
            Get
                Return ResourceManager.GetString("L_azione_successiva_non_è_presente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_elemento_non_è_autorizzato_per_l_oggetto_genitore() As String
            Get
                Return ResourceManager.GetString("L_elemento_non_è_autorizzato_per_l_oggetto_genitore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_indirizzo_IP_esiste_già() As String
            Get
                Return ResourceManager.GetString("L_indirizzo_IP_esiste_già", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_indirizzo_IP_non_è_valido() As String
            Get
                Return ResourceManager.GetString("L_indirizzo_IP_non_è_valido", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_indirizzo_IP_non_esiste() As String
            Get
                Return ResourceManager.GetString("L_indirizzo_IP_non_esiste", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_indirizzo_MAC_non_è_valido() As String
            Get
                Return ResourceManager.GetString("L_indirizzo_MAC_non_è_valido", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_inserimento_di_un_documento_ha_generato_un_errore() As String
            Get
                Return ResourceManager.GetString("L_inserimento_di_un_documento_ha_generato_un_errore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_inserimento_di_una_condivisione_ha_generato_un_errore() As String
            Get
                Return ResourceManager.GetString("L_inserimento_di_una_condivisione_ha_generato_un_errore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_interfaccia_contiene_almeno_un_indirizzo_IP() As String
            Get
                Return ResourceManager.GetString("L_interfaccia_contiene_almeno_un_indirizzo_IP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_interfaccia_non_è_stata_trovata() As String
            Get
                Return ResourceManager.GetString("L_interfaccia_non_è_stata_trovata", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_oggetto_contenitore_di_arrivo_coincide_con_quello_di_partenza() As String
            Get
                Return ResourceManager.GetString("L_oggetto_contenitore_di_arrivo_coincide_con_quello_di_partenza", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_oggetto_contenitore_di_arrivo_non_esiste() As String
            Get
                Return ResourceManager.GetString("L_oggetto_contenitore_di_arrivo_non_esiste", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_oggetto_contenitore_di_partenza_non_contiene_l_oggetto_da_trasferire() As String
            Get
                Return ResourceManager.GetString("L_oggetto_contenitore_di_partenza_non_contiene_l_oggetto_da_trasferire", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_oggetto_contenitore_di_partenza_non_esiste() As String
            Get
                Return ResourceManager.GetString("L_oggetto_contenitore_di_partenza_non_esiste", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_oggetto_è_aggiornabile_nel_contesto() As String
            Get
                Return ResourceManager.GetString("L_oggetto_è_aggiornabile_nel_contesto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_oggetto_è_creabile_nel_contesto() As String
            Get
                Return ResourceManager.GetString("L_oggetto_è_creabile_nel_contesto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_oggetto_è_già_presente_nell_insieme() As String
            Get
                Return ResourceManager.GetString("L_oggetto_è_già_presente_nell_insieme", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_oggetto_è_stato_aggiunto_alla_lista_degli_oggetti_in_attesa_di_approvazione() As String
            Get
                Return ResourceManager.GetString("L_oggetto_è_stato_aggiunto_alla_lista_degli_oggetti_in_attesa_di_approvazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_oggetto_è_stato_aggiunto_correttamente() As String
            Get
                Return ResourceManager.GetString("L_oggetto_è_stato_aggiunto_correttamente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_oggetto_è_stato_creato_correttamente_ma_l_invio_della_mail_automatica_è_fallito() As String
            Get
                Return ResourceManager.GetString("L_oggetto_è_stato_creato_correttamente_ma_l_invio_della_mail_automatica_è_fallito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_oggetto_è_stato_rimosso_correttamente() As String
            Get
                Return ResourceManager.GetString("L_oggetto_è_stato_rimosso_correttamente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_oggetto_è_stato_spostato_correttamente() As String
            Get
                Return ResourceManager.GetString("L_oggetto_è_stato_spostato_correttamente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_oggetto_non_è_approvato() As String
            Get
                Return ResourceManager.GetString("L_oggetto_non_è_approvato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_oggetto_non_è_compatibile_con_il_contesto_di_aggiornamento() As String
            Get
                Return ResourceManager.GetString("L_oggetto_non_è_compatibile_con_il_contesto_di_aggiornamento", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_oggetto_non_è_contenuto_all_interno_né_è_di_proprietà_di_una_postazione_associata_all_utente_corrente() As String
            Get
                Return ResourceManager.GetString("L_oggetto_non_è_contenuto_all_interno_né_è_di_proprietà_di_una_postazione_associata_all_utente_corrente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_oggetto_non_è_contenuto_in_una_postazione_assegnata_all_utente_né_ha_come_proprietario_una_postazione_assegnata_all_utente() As String
            Get
                Return ResourceManager.GetString("L_oggetto_non_è_contenuto_in_una_postazione_assegnata_all_utente_né_ha_come_proprietario_una_postazione_assegnata_all_utente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_oggetto_non_è_in_attesa_di_approvazione() As String
            Get
                Return ResourceManager.GetString("L_oggetto_non_è_in_attesa_di_approvazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_oggetto_non_è_presente_nell_insieme() As String
            Get
                Return ResourceManager.GetString("L_oggetto_non_è_presente_nell_insieme", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_oggetto_non_è_stato_trovato_nella_vista_collegata() As String
            Get
                Return ResourceManager.GetString("L_oggetto_non_è_stato_trovato_nella_vista_collegata", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_oggetto_non_può_essere_creato_nel_contesto_perché_l_organizzazione_limite_non_è_stata_specificata() As String
            Get
                Return ResourceManager.GetString("L_oggetto_non_può_essere_creato_nel_contesto_perché_l_organizzazione_limite_non_è_stata_specificata", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_operatore_assegnato_alla_chiamata_non_esiste() As String
            Get
                Return ResourceManager.GetString("L_operatore_assegnato_alla_chiamata_non_esiste", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_operatore_assegnato_è_diverso_dall_operatore_corrente() As String
            Get
                Return ResourceManager.GetString("L_operatore_assegnato_è_diverso_dall_operatore_corrente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_operatore_che_assegna_il_ticket_non_è_membro_del_gruppo_di_supporto_assegnato_alla_chiamata() As String
            Get
                Return ResourceManager.GetString("L_operatore_che_assegna_il_ticket_non_è_membro_del_gruppo_di_supporto_assegnato_alla_chiamata", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_operatore_è_già_membro_del_gruppo_di_supporto() As String
            Get
                Return ResourceManager.GetString("L_operatore_è_già_membro_del_gruppo_di_supporto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_operatore_non_è_stato_specificato() As String
            Get
                Return ResourceManager.GetString("L_operatore_non_è_stato_specificato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_operatore_non_è_un_utente_Windows_valido() As String
            Get
                Return ResourceManager.GetString("L_operatore_non_è_un_utente_Windows_valido", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_operatore_selezionato_non_è_membro_del_gruppo_di_supporto_assegnato_alla_chiamata() As String
            Get
                Return ResourceManager.GetString("L_operatore_selezionato_non_è_membro_del_gruppo_di_supporto_assegnato_alla_chiamata", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_operazione_è_stata_eseguita_correttamente_ma_almeno_un_invio_email_è_fallito() As String
            Get
                Return ResourceManager.GetString("L_operazione_è_stata_eseguita_correttamente_ma_almeno_un_invio_email_è_fallito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_operazione_GoTo_non_esiste() As String
            Get
                Return ResourceManager.GetString("L_operazione_GoTo_non_esiste", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_operazione_non_esiste() As String
            Get
                Return ResourceManager.GetString("L_operazione_non_esiste", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_operazione_non_può_utilizzare_l_oggetto_predefinito_del_piano_operativo_quando_il_tipo_degli_oggetti_predefiniti_è_Oggetto_Hardware() As String
            Get
                Return ResourceManager.GetString("L_operazione_non_può_utilizzare_l_oggetto_predefinito_del_piano_operativo_quando_il_tipo_degli_oggetti_predefiniti_è_Oggetto_Hardware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_operazione_non_può_utilizzare_l_oggetto_predefinito_del_piano_operativo_quando_il_tipo_degli_oggetti_predefiniti_è_Postazione() As String
            Get
                Return ResourceManager.GetString("L_operazione_non_può_utilizzare_l_oggetto_predefinito_del_piano_operativo_quando_il_tipo_degli_oggetti_predefiniti_è_Postazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_operazione_non_può_utilizzare_l_oggetto_predefinito_del_piano_operativo_quando_il_tipo_degli_oggetti_predefiniti_è_Servizio_Enterprise() As String
            Get
                Return ResourceManager.GetString("L_operazione_non_può_utilizzare_l_oggetto_predefinito_del_piano_operativo_quando_il_tipo_degli_oggetti_predefiniti_è_Servizio_Enterprise", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_operazione_non_può_utilizzare_l_oggetto_predefinito_perché_il_piano_operativo_non_possiede_un_gruppo_di_oggetti_predefiniti() As String
            Get
                Return ResourceManager.GetString("L_operazione_non_può_utilizzare_l_oggetto_predefinito_perché_il_piano_operativo_non_possiede_un_gruppo_di_oggetti_predefiniti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_operazione_richiesta_è_fuori_dai_termini_della_garanzia() As String
            Get
                Return ResourceManager.GetString("L_operazione_richiesta_è_fuori_dai_termini_della_garanzia", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_operazione_richiesta_è_fuori_dai_termini_della_licenza_del_software() As String
            Get
                Return ResourceManager.GetString("L_operazione_richiesta_è_fuori_dai_termini_della_licenza_del_software", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_operazione_successiva_è_uguale_all_operazione_corrente() As String
            Get
                Return ResourceManager.GetString("L_operazione_successiva_è_uguale_all_operazione_corrente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_organizzazione_che_contiene_l_oggetto_è_di_sola_lettura() As String
            Get
                Return ResourceManager.GetString("L_organizzazione_che_contiene_l_oggetto_è_di_sola_lettura", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_organizzazione_che_contiene_la_postazione_è_di_sola_lettura() As String
            Get
                Return ResourceManager.GetString("L_organizzazione_che_contiene_la_postazione_è_di_sola_lettura", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_organizzazione_è_bloccata() As String
            Get
                Return ResourceManager.GetString("L_organizzazione_è_bloccata", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_organizzazione_è_sospesa() As String
            Get
                Return ResourceManager.GetString("L_organizzazione_è_sospesa", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_organizzazione_ha_un_blocco_amministrativo_con_la_seguente_motivazione() As String
            Get
                Return ResourceManager.GetString("L_organizzazione_ha_un_blocco_amministrativo_con_la_seguente_motivazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_organizzazione_ha_una_sospensione_amministrativa_con_la_seguente_motivazione() As String
            Get
                Return ResourceManager.GetString("L_organizzazione_ha_una_sospensione_amministrativa_con_la_seguente_motivazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_organizzazione_non_consente_l_annullamento_dei_ticket_senza_contratto() As String
            Get
                Return ResourceManager.GetString("L_organizzazione_non_consente_l_annullamento_dei_ticket_senza_contratto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_organizzazione_non_consente_l_inserimento_manuale_di_minuti_lavorati() As String
            Get
                Return ResourceManager.GetString("L_organizzazione_non_consente_l_inserimento_manuale_di_minuti_lavorati", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_organizzazione_non_consente_la_lavorazione_delle_chiamate_senza_contratto() As String
            Get
                Return ResourceManager.GetString("L_organizzazione_non_consente_la_lavorazione_delle_chiamate_senza_contratto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_organizzazione_non_consente_la_lavorazione_multipla_dei_ticket() As String
            Get
                Return ResourceManager.GetString("L_organizzazione_non_consente_la_lavorazione_multipla_dei_ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_organizzazione_non_consente_la_riapertura_dei_ticket_senza_fornitore_e_contratto() As String
            Get
                Return ResourceManager.GetString("L_organizzazione_non_consente_la_riapertura_dei_ticket_senza_fornitore_e_contratto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_organizzazione_non_consente_la_sospensione_delle_chiamate_senza_contratto() As String
            Get
                Return ResourceManager.GetString("L_organizzazione_non_consente_la_sospensione_delle_chiamate_senza_contratto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_organizzazione_non_consente_la_valutazione_dei_ticket_senza_fornitore_e_contratto() As String
            Get
                Return ResourceManager.GetString("L_organizzazione_non_consente_la_valutazione_dei_ticket_senza_fornitore_e_contratto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_organizzazione_non_è_bloccata() As String
            Get
                Return ResourceManager.GetString("L_organizzazione_non_è_bloccata", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_organizzazione_non_è_sospesa() As String
            Get
                Return ResourceManager.GetString("L_organizzazione_non_è_sospesa", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_unicità_dell_oggetto_non_è_verificabile() As String
            Get
                Return ResourceManager.GetString("L_unicità_dell_oggetto_non_è_verificabile", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_utente_corrente_non_è_autorizzato_a_chiudere_il_ticket() As String
            Get
                Return ResourceManager.GetString("L_utente_corrente_non_è_autorizzato_a_chiudere_il_ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_utente_corrente_non_è_autorizzato_a_riaprire_il_ticket() As String
            Get
                Return ResourceManager.GetString("L_utente_corrente_non_è_autorizzato_a_riaprire_il_ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_utente_corrente_non_è_autorizzato_a_valutare_il_ticket() As String
            Get
                Return ResourceManager.GetString("L_utente_corrente_non_è_autorizzato_a_valutare_il_ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_utente_corrente_non_è_autorizzato_ad_approvare_il_ticket() As String
            Get
                Return ResourceManager.GetString("L_utente_corrente_non_è_autorizzato_ad_approvare_il_ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_utente_è_già_assegnato_al_database() As String
            Get
                Return ResourceManager.GetString("L_utente_è_già_assegnato_al_database", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_utente_o_il_gruppo_specificato_non_esiste() As String
            Get
                Return ResourceManager.GetString("L_utente_o_il_gruppo_specificato_non_esiste", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_utente_selezionato_non_è_corretto_oppure_non_possiede_il_ruolo_dbowner() As String
            Get
                Return ResourceManager.GetString("L_utente_selezionato_non_è_corretto_oppure_non_possiede_il_ruolo_dbowner", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_utente_Windows_associato_all_operatore_non_è_stato_specificato() As String
            Get
                Return ResourceManager.GetString("L_utente_Windows_associato_all_operatore_non_è_stato_specificato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_bozza_del_piano_operativo_non_esiste() As String
            Get
                Return ResourceManager.GetString("La_bozza_del_piano_operativo_non_esiste", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_chiamata_è_già_assegnata() As String
            Get
                Return ResourceManager.GetString("La_chiamata_è_già_assegnata", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_chiamata_è_già_in_lavorazione() As String
            Get
                Return ResourceManager.GetString("La_chiamata_è_già_in_lavorazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_chiamata_è_sospesa() As String
            Get
                Return ResourceManager.GetString("La_chiamata_è_sospesa", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_chiamata_è_stata_chiusa_correttamente() As String
            Get
                Return ResourceManager.GetString("La_chiamata_è_stata_chiusa_correttamente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_chiamata_è_stata_chiusa_riattivando_la_chiamata_madre() As String
            Get
                Return ResourceManager.GetString("La_chiamata_è_stata_chiusa_riattivando_la_chiamata_madre", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_chiamata_è_stata_gestita_correttamente_ma_almeno_un_invio_automatico_di_posta_elettronica_è_fallito() As String
            Get
                Return ResourceManager.GetString("La_chiamata_è_stata_gestita_correttamente_ma_almeno_un_invio_automatico_di_posta_elettronica_è_fallito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_chiamata_è_stata_gestita_correttamente_ma_l_invio_della_mail_è_fallito() As String
            Get
                Return ResourceManager.GetString("La_chiamata_è_stata_gestita_correttamente_ma_l_invio_della_mail_è_fallito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_chiamata_non_è_assegnata() As String
            Get
                Return ResourceManager.GetString("La_chiamata_non_è_assegnata", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_chiamata_non_è_assegnata_all_operatore_corrente() As String
            Get
                Return ResourceManager.GetString("La_chiamata_non_è_assegnata_all_operatore_corrente", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
