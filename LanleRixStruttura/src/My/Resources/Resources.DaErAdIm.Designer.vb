Namespace My.Resources

    '''<summary>
    '''  The strings the part reads that the other pieces of this module leave out (the E to I range).
    '''</summary>
    Partial Friend Module Resources

        Friend ReadOnly Property Errore_durante_la_modifica_della_pagina_recuperata_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Errore_durante_la_modifica_della_pagina_recuperata_Il_sistema_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERRORE_LETTURA() As String
            Get
                Return ResourceManager.GetString("ERRORE_LETTURA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errori_durante_l_eliminazione_del_sito() As String
            Get
                Return ResourceManager.GetString("Errori_durante_l_eliminazione_del_sito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errori_riscontrati_durante_l_eliminazione_dell_oggetto_selezionato() As String
            Get
                Return ResourceManager.GetString("Errori_riscontrati_durante_l_eliminazione_dell_oggetto_selezionato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errori_riscontrati_durante_la_generazione_degli_script_Fare_riferimento_al_log_del_connettore_per_avere_maggiori_informazioni() As String
            Get
                Return ResourceManager.GetString("Errori_riscontrati_durante_la_generazione_degli_script_Fare_riferimento_al_log_del_connettore_per_avere_maggiori_informazioni", resourceCulture)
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

        Friend ReadOnly Property Esistono_delle_modifiche_all_organizzazione_che_non_sono_state_salvate_Premere_Annulla_per_tornare_indietro_oppure_OK_per_confermare_l_abbandono() As String
            Get
                Return ResourceManager.GetString("Esistono_delle_modifiche_all_organizzazione_che_non_sono_state_salvate_Premere_Annulla_per_tornare_indietro_oppure_OK_per_confermare_l_abbandono", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Esporta() As String
            Get
                Return ResourceManager.GetString("Esporta", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Esportazione_completata() As String
            Get
                Return ResourceManager.GetString("Esportazione_completata", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Estensione() As String
            Get
                Return ResourceManager.GetString("Estensione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Estensioni() As String
            Get
                Return ResourceManager.GetString("Estensioni", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Eventi() As String
            Get
                Return ResourceManager.GetString("Eventi", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Febbraio() As String
            Get
                Return ResourceManager.GetString("Febbraio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_di_tipo_immagine() As String
            Get
                Return ResourceManager.GetString("File_di_tipo_immagine", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_modello_di_LanleRix_LXT_LXT() As String
            Get
                Return ResourceManager.GetString("File_modello_di_LanleRix_LXT_LXT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Filtra_oggetti_hardware() As String
            Get
                Return ResourceManager.GetString("Filtra_oggetti_hardware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Filtra_postazioni() As String
            Get
                Return ResourceManager.GetString("Filtra_postazioni", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Fine() As String
            Get
                Return ResourceManager.GetString("Fine", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Fino_a() As String
            Get
                Return ResourceManager.GetString("Fino_a", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Fino_a_quando_non_sarà_disponibile_una_nuova_configurazione_il_database_non_potrà_essere_modificato() As String
            Get
                Return ResourceManager.GetString("Fino_a_quando_non_sarà_disponibile_una_nuova_configurazione_il_database_non_potrà_essere_modificato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Flag_1() As String
            Get
                Return ResourceManager.GetString("Flag_1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Flag_2() As String
            Get
                Return ResourceManager.GetString("Flag_2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Flag_3() As String
            Get
                Return ResourceManager.GetString("Flag_3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Flag_non_definito() As String
            Get
                Return ResourceManager.GetString("Flag_non_definito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Formato_immagine_non_valido_Caricare_una_immagine_16x16() As String
            Get
                Return ResourceManager.GetString("Formato_immagine_non_valido_Caricare_una_immagine_16x16", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Fornitore() As String
            Get
                Return ResourceManager.GetString("Fornitore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Fornitore_di_acquisto() As String
            Get
                Return ResourceManager.GetString("Fornitore_di_acquisto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Fornitore_di_supporto() As String
            Get
                Return ResourceManager.GetString("Fornitore_di_supporto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Fornitore_non_definito() As String
            Get
                Return ResourceManager.GetString("Fornitore_non_definito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Fornitore_predefinito() As String
            Get
                Return ResourceManager.GetString("Fornitore_predefinito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Fornitori() As String
            Get
                Return ResourceManager.GetString("Fornitori", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Gennaio() As String
            Get
                Return ResourceManager.GetString("Gennaio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Gestione_eMail() As String
            Get
                Return ResourceManager.GetString("Gestione_eMail", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Giorni_di_permanenza_dei_messaggi_nel_log_errori() As String
            Get
                Return ResourceManager.GetString("Giorni_di_permanenza_dei_messaggi_nel_log_errori", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Giorni_selezionati() As String
            Get
                Return ResourceManager.GetString("Giorni_selezionati", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Giovedì() As String
            Get
                Return ResourceManager.GetString("Giovedì", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Giugno() As String
            Get
                Return ResourceManager.GetString("Giugno", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Grafici() As String
            Get
                Return ResourceManager.GetString("Grafici", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Gruppi_di_oggetti() As String
            Get
                Return ResourceManager.GetString("Gruppi_di_oggetti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Gruppo_di_supporto() As String
            Get
                Return ResourceManager.GetString("Gruppo_di_supporto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Guasti() As String
            Get
                Return ResourceManager.GetString("Guasti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Guasto_non_definito() As String
            Get
                Return ResourceManager.GetString("Guasto_non_definito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Hardware() As String
            Get
                Return ResourceManager.GetString("Hardware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property I_valori_sono_stati_modificati_correttamente() As String
            Get
                Return ResourceManager.GetString("I_valori_sono_stati_modificati_correttamente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_blocco_dell_organizzazione_non_viene_rimosso_automaticamente_Se_si_desidera_ripristinare_le_funzionalità_complete_dell_organizzazione_questo_andrà_rimosso_manualmente() As String
            Get
                Return ResourceManager.GetString("Il_blocco_dell_organizzazione_non_viene_rimosso_automaticamente_Se_si_desidera_ripristinare_le_funzionalità_complete_dell_organizzazione_questo_andrà_rimosso_manualmente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_database_ha_la_proprietà_Trustworthy_impostata_su_FALSE() As String
            Get
                Return ResourceManager.GetString("Il_database_ha_la_proprietà_Trustworthy_impostata_su_FALSE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_database_ha_un_valore_MinorVersion_maggiore_rispetto_a_quello_di_LanleRix_Console_Alcune_funzioni_del_server_potrebbero_presentare_risultati_diversi_o_non_essere_disponibili() As String
            Get
                Return ResourceManager.GetString("Il_database_ha_un_valore_MinorVersion_maggiore_rispetto_a_quello_di_LanleRix_Console_Alcune_funzioni_del_server_potrebbero_presentare_risultati_diversi_o_non_essere_disponibili", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_database_non_sembra_essere_un_database_di_LanleRix_L_errore_riportato_da_IsLogiXDB_è() As String
            Get
                Return ResourceManager.GetString("Il_database_non_sembra_essere_un_database_di_LanleRix_L_errore_riportato_da_IsLogiXDB_è", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_database_sembra_essere_un_database_LanleRix_ma_il_numero_di_versione_riportato_è_0_0_0() As String
            Get
                Return ResourceManager.GetString("Il_database_sembra_essere_un_database_LanleRix_ma_il_numero_di_versione_riportato_è_0_0_0", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_messaggio_è_stato_spedito_correttamente() As String
            Get
                Return ResourceManager.GetString("Il_messaggio_è_stato_spedito_correttamente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_modello_selezionato_non_esiste() As String
            Get
                Return ResourceManager.GetString("Il_modello_selezionato_non_esiste", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_modulo_di_stampa_è_stato_importato_correttamente() As String
            Get
                Return ResourceManager.GetString("Il_modulo_di_stampa_è_stato_importato_correttamente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_modulo_specificato_non_è_stato_trovato_nel_database() As String
            Get
                Return ResourceManager.GetString("Il_modulo_specificato_non_è_stato_trovato_nel_database", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_periodo_concesso_agli_utenti_per_annullare_un_ticket_è_nullo_per_cui_l_annullamento_dei_ticket_sarà_loro_vietato() As String
            Get
                Return ResourceManager.GetString("Il_periodo_concesso_agli_utenti_per_annullare_un_ticket_è_nullo_per_cui_l_annullamento_dei_ticket_sarà_loro_vietato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_periodo_concesso_agli_utenti_per_riaprire_un_ticket_è_nullo_per_cui_la_riapertura_dei_ticket_sarà_loro_vietata() As String
            Get
                Return ResourceManager.GetString("Il_periodo_concesso_agli_utenti_per_riaprire_un_ticket_è_nullo_per_cui_la_riapertura_dei_ticket_sarà_loro_vietata", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_periodo_concesso_agli_utenti_per_valutare_un_ticket_è_nullo_per_cui_la_valutazione_dei_ticket_sarà_loro_vietata() As String
            Get
                Return ResourceManager.GetString("Il_periodo_concesso_agli_utenti_per_valutare_un_ticket_è_nullo_per_cui_la_valutazione_dei_ticket_sarà_loro_vietata", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_server_che_ospita_la_versione_modificabile_dell_organizzazione_è() As String
            Get
                Return ResourceManager.GetString("Il_server_che_ospita_la_versione_modificabile_dell_organizzazione_è", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_server_SMTP_richiede_l_autenticazione() As String
            Get
                Return ResourceManager.GetString("Il_server_SMTP_richiede_l_autenticazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_server_SMTP_richiede_una_connessione_crittografata_SSL() As String
            Get
                Return ResourceManager.GetString("Il_server_SMTP_richiede_una_connessione_crittografata_SSL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Il_sistema_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_sito_non_è_stato_trovato() As String
            Get
                Return ResourceManager.GetString("Il_sito_non_è_stato_trovato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_sito_è_già_presente_per_la_condivisione_dati_corrente_o_per_un_altra_condivisione() As String
            Get
                Return ResourceManager.GetString("Il_sito_è_già_presente_per_la_condivisione_dati_corrente_o_per_un_altra_condivisione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_tipo_di_modello_di_modulo_di_stampa_che_si_desidera_importare_non_è_completamente_compatibile_con_il_tipo_di_modulo_di_stampa_corrente() As String
            Get
                Return ResourceManager.GetString("Il_tipo_di_modello_di_modulo_di_stampa_che_si_desidera_importare_non_è_completamente_compatibile_con_il_tipo_di_modulo_di_stampa_corrente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_valore_VersioneMinima_non_è_stato_trovato_Il_template_non_può_essere_letto() As String
            Get
                Return ResourceManager.GetString("Il_valore_VersioneMinima_non_è_stato_trovato_Il_template_non_può_essere_letto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ILLIMITATO() As String
            Get
                Return ResourceManager.GetString("ILLIMITATO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Impossibile_aprire_Outlook_quando_LanleRix_Console_è_in_esecuzione_con_privilegi_amministrativi() As String
            Get
                Return ResourceManager.GetString("Impossibile_aprire_Outlook_quando_LanleRix_Console_è_in_esecuzione_con_privilegi_amministrativi", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Impossibile_caricare_le_informazioni_Il_tipo_di_file_non_è_supportato() As String
            Get
                Return ResourceManager.GetString("Impossibile_caricare_le_informazioni_Il_tipo_di_file_non_è_supportato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Impossibile_completare_l_operazione() As String
            Get
                Return ResourceManager.GetString("Impossibile_completare_l_operazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Impossibile_determinare_il_livello_di_compatibilità_del_database_La_funzione_dboFNVersioneMinimaConsole_non_ha_restituito_alcun_valore() As String
            Get
                Return ResourceManager.GetString("Impossibile_determinare_il_livello_di_compatibilità_del_database_La_funzione_dboFNVersioneMinimaConsole_non_ha_restituito_alcun_valore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Resources() As String
            Get
                Return ResourceManager.GetString("Resources", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Gruppi_di_servizi_enterprise() As String
            Get
                Return ResourceManager.GetString("Gruppi_di_servizi_enterprise", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Gruppi_supporto() As String
            Get
                Return ResourceManager.GetString("Gruppi_supporto", resourceCulture)
            End Get
        End Property

    End Module
End Namespace
