Namespace My.Resources

    Partial Friend Module Resources

        Friend ReadOnly Property Fornitore_supporto() As String
            Get
                Return ResourceManager.GetString("Fornitore_supporto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Fornitori() As String
            Get
                Return ResourceManager.GetString("Fornitori", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Garanzia() As String
            Get
                Return ResourceManager.GetString("Garanzia", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Garanzia_non_presente() As String
            Get
                Return ResourceManager.GetString("Garanzia_non_presente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Garanzia_non_recuperabile() As String
            Get
                Return ResourceManager.GetString("Garanzia_non_recuperabile", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Garanzia_scaduta() As String
            Get
                Return ResourceManager.GetString("Garanzia_scaduta", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Garanzia_scaduta_il() As String
            Get
                Return ResourceManager.GetString("Garanzia_scaduta_il", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Genealogia() As String
            Get
                Return ResourceManager.GetString("Genealogia", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Genera_anche_lo_script_per_i_supporti_rimovibili() As String
            Get
                Return ResourceManager.GetString("Genera_anche_lo_script_per_i_supporti_rimovibili", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Generale() As String
            Get
                Return ResourceManager.GetString("Generale", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Gennaio() As String
            Get
                Return ResourceManager.GetString("Gennaio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Gestione_asset() As String
            Get
                Return ResourceManager.GetString("Gestione_asset", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Gestione_pianificazione() As String
            Get
                Return ResourceManager.GetString("Gestione_pianificazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Gestisci_gli_oggetti_hardware() As String
            Get
                Return ResourceManager.GetString("Gestisci_gli_oggetti_hardware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Gestisci_le_postazioni() As String
            Get
                Return ResourceManager.GetString("Gestisci_le_postazioni", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Gestisci_le_richieste_di_assistenza() As String
            Get
                Return ResourceManager.GetString("Gestisci_le_richieste_di_assistenza", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Giorni() As String
            Get
                Return ResourceManager.GetString("Giorni", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Giorni_di_durata_delle_registrazioni_nel_log_del_connettore_1_giorno_minimo() As String
            Get
                Return ResourceManager.GetString("Giorni_di_durata_delle_registrazioni_nel_log_del_connettore_1_giorno_minimo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Giorni_selezionati() As String
            Get
                Return ResourceManager.GetString("Giorni_selezionati", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Giorno() As String
            Get
                Return ResourceManager.GetString("Giorno", resourceCulture)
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

        Friend ReadOnly Property Gli_script_KiXtart_sono_stati_generati_correttamente() As String
            Get
                Return ResourceManager.GetString("Gli_script_KiXtart_sono_stati_generati_correttamente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Globale() As String
            Get
                Return ResourceManager.GetString("Globale", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Gruppi_autorizzati() As String
            Get
                Return ResourceManager.GetString("Gruppi_autorizzati", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Gruppi_di_servizi() As String
            Get
                Return ResourceManager.GetString("Gruppi_di_servizi", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Gruppi_di_supporto() As String
            Get
                Return ResourceManager.GetString("Gruppi_di_supporto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Gruppi_supporto() As String
            Get
                Return ResourceManager.GetString("Gruppi_supporto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Gruppo_di_supporto() As String
            Get
                Return ResourceManager.GetString("Gruppo_di_supporto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Gruppo_di_supporto_della_nuova_operazione() As String
            Get
                Return ResourceManager.GetString("Gruppo_di_supporto_della_nuova_operazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Gruppo_di_supporto_non_definito() As String
            Get
                Return ResourceManager.GetString("Gruppo_di_supporto_non_definito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Gruppo_di_supporto_predefinito() As String
            Get
                Return ResourceManager.GetString("Gruppo_di_supporto_predefinito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Gruppo_di_supporto_selezionato() As String
            Get
                Return ResourceManager.GetString("Gruppo_di_supporto_selezionato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Gruppo_NT() As String
            Get
                Return ResourceManager.GetString("Gruppo_NT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Gruppo_supporto() As String
            Get
                Return ResourceManager.GetString("Gruppo_supporto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Gruppo_supporto_da() As String
            Get
                Return ResourceManager.GetString("Gruppo_supporto_da", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Guasto() As String
            Get
                Return ResourceManager.GetString("Guasto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Guasto_da() As String
            Get
                Return ResourceManager.GetString("Guasto_da", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Guasto_non_definito() As String
            Get
                Return ResourceManager.GetString("Guasto_non_definito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property GUID_connettore() As String
            Get
                Return ResourceManager.GetString("GUID_connettore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property GUID_hardware() As String
            Get
                Return ResourceManager.GetString("GUID_hardware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Hardware() As String
            Get
                Return ResourceManager.GetString("Hardware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Hardware_in_garanzia_fino_a() As String
            Get
                Return ResourceManager.GetString("Hardware_in_garanzia_fino_a", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Health() As String
            Get
                Return ResourceManager.GetString("Health", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property I_connettori_Open_richiedono_LanleRix_35_o_una_versione_superiore() As String
            Get
                Return ResourceManager.GetString("I_connettori_Open_richiedono_LanleRix_35_o_una_versione_superiore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property I_dati_del_contatto_alternativo_non_sono_completi_oppure_non_sono_utilizzabili() As String
            Get
                Return ResourceManager.GetString("I_dati_del_contatto_alternativo_non_sono_completi_oppure_non_sono_utilizzabili", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property I_diritti_riportati_nelle_colonne_in_colore_giallo_non_sono_necessari_e_non_vengono_utilizzati_da_LanleRix() As String
            Get
                Return ResourceManager.GetString("I_diritti_riportati_nelle_colonne_in_colore_giallo_non_sono_necessari_e_non_vengo" &
                        "no_utilizzati_da_LanleRix", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property I_file_di_dati_saranno_allegati_agli_oggetti_del_database() As String
            Get
                Return ResourceManager.GetString("I_file_di_dati_saranno_allegati_agli_oggetti_del_database", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property I_file_di_dati_saranno_eliminati_una_volta_aggiornati_gli_oggetti_del_database() As String
            Get
                Return ResourceManager.GetString("I_file_di_dati_saranno_eliminati_una_volta_aggiornati_gli_oggetti_del_database", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property I_metadati_del_connettore_non_possono_essere_aggiornati() As String
            Get
                Return ResourceManager.GetString("I_metadati_del_connettore_non_possono_essere_aggiornati", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property I_minuti_di_lavorazione_assegnati_manualmente_al_ticket_sono() As String
            Get
                Return ResourceManager.GetString("I_minuti_di_lavorazione_assegnati_manualmente_al_ticket_sono", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property I_permessi_di_accesso_per_l_oggetto_sono_stati_modificati_correttamente() As String
            Get
                Return ResourceManager.GetString("I_permessi_di_accesso_per_l_oggetto_sono_stati_modificati_correttamente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property I_ticket_ancora_disponibili_e_i_ticket_già_utilizzati_verranno_eliminati() As String
            Get
                Return ResourceManager.GetString("I_ticket_ancora_disponibili_e_i_ticket_già_utilizzati_verranno_eliminati", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property I_ticket_di_supporto_saranno_aperti_regolarmente() As String
            Get
                Return ResourceManager.GetString("I_ticket_di_supporto_saranno_aperti_regolarmente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property I_ticket_di_supporto_saranno_respinti() As String
            Get
                Return ResourceManager.GetString("I_ticket_di_supporto_saranno_respinti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property I_ticket_e_le_richieste_di_servizio_saranno_respinti() As String
            Get
                Return ResourceManager.GetString("I_ticket_e_le_richieste_di_servizio_saranno_respinti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property I_valori_non_salvati_andranno_perduti() As String
            Get
                Return ResourceManager.GetString("I_valori_non_salvati_andranno_perduti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property I_valori_non_salvati_andranno_perduti_Confermi_il_riavvio_del_servizio() As String
            Get
                Return ResourceManager.GetString("I_valori_non_salvati_andranno_perduti_Confermi_il_riavvio_del_servizio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Icona() As String
            Get
                Return ResourceManager.GetString("Icona", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ICONA_INFO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_INFO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICONA_MENU_AGGIORNA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_MENU_AGGIORNA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICONA_MENU_AGGIUNGI_TIPO_PROBLEMA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_MENU_AGGIUNGI_TIPO_PROBLEMA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICONA_MENU_ALLEGA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_MENU_ALLEGA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICONA_MENU_CARTELLA_APERTA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_MENU_CARTELLA_APERTA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICONA_MENU_CARTELLA_CHIUSA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_MENU_CARTELLA_CHIUSA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICONA_MENU_CHAT() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_MENU_CHAT", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICONA_MENU_CONTRATTO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_MENU_CONTRATTO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICONA_MENU_ELIMINA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_MENU_ELIMINA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICONA_MENU_EMAIL() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_MENU_EMAIL", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICONA_MENU_EXPLORER() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_MENU_EXPLORER", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICONA_MENU_FILTRO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_MENU_FILTRO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICONA_MENU_FORNITORE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_MENU_FORNITORE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICONA_MENU_IMMAGINE_OGGETTO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_MENU_IMMAGINE_OGGETTO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICONA_MENU_IMMAGINE_UTENTE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_MENU_IMMAGINE_UTENTE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICONA_MENU_NUOVO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_MENU_NUOVO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICONA_MENU_POSTAZIONE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_MENU_POSTAZIONE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICONA_MENU_PROPRIETA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_MENU_PROPRIETA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICONA_MENU_RIMUOVI_TIPO_PROBLEMA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_MENU_RIMUOVI_TIPO_PROBLEMA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICONA_MENU_SALVA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_MENU_SALVA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICONA_MENU_SERVIZIO_ENTERPRISE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_MENU_SERVIZIO_ENTERPRISE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICONA_MENU_STAMPA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_MENU_STAMPA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICONA_MENU_TROVA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_MENU_TROVA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICONA_MENU_UTENTE_AGGIUNGI() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_MENU_UTENTE_AGGIUNGI", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICONA_MENU_UTENTE_RIMUOVI() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_MENU_UTENTE_RIMUOVI", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICONA_MENU_WORKINFO_AGGIUNGI() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_MENU_WORKINFO_AGGIUNGI", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICONA_MENU_WORKINFO_RIMUOVI() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_MENU_WORKINFO_RIMUOVI", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Icona_oggetto() As String
            Get
                Return ResourceManager.GetString("Icona_oggetto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Identificatore() As String
            Get
                Return ResourceManager.GetString("Identificatore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Identificazione_per_MAC_address() As String
            Get
                Return ResourceManager.GetString("Identificazione_per_MAC_address", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Identificazione_per_nome_NetBIOS() As String
            Get
                Return ResourceManager.GetString("Identificazione_per_nome_NetBIOS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il() As String
            Get
                Return ResourceManager.GetString("Il", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_centro_di_costo_selezionato_sarà_trasferito_a_tutti_gli_oggetti_hardware_contenuti_nella_postazione_che_ereditano_questa_proprietà() As String
            Get
                Return ResourceManager.GetString("Il_centro_di_costo_selezionato_sarà_trasferito_a_tutti_gli_oggetti_hardware_conten" &
                        "uti_nella_postazione_che_ereditano_questa_proprietà", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_collegamento_è_stato_rimosso() As String
            Get
                Return ResourceManager.GetString("Il_collegamento_è_stato_rimosso", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_comando_di_esecuzione_del_task_è_stato_inviato_al_connettore() As String
            Get
                Return ResourceManager.GetString("Il_comando_di_esecuzione_del_task_è_stato_inviato_al_connettore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_comando_di_esecuzione_dell_attività_è_stato_inviato_al_connettore() As String
            Get
                Return ResourceManager.GetString("Il_comando_di_esecuzione_dell_attività_è_stato_inviato_al_connettore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_connettore_è_collegato_ad_un_server_o_un_database_differenti_rispetto_al_server_e_database_correnti_È_necessario_cambiare_la_sua_configurazione_se_si_desidera_farlo_funzionare_con_il_database_corrente() As String
            Get
                Return ResourceManager.GetString("Il_connettore_è_collegato_ad_un_server_o_un_database_differenti_rispetto_al_server_" &
                        "e_database_correnti_È_necessario_cambiare_la_sua_configurazione_se_si_desidera_fa" &
                        "rlo_funzionare_con_il_database_corrente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_connettore_è_configurato_per_restringere_la_ricerca_ad_una_specifica_organizzazione_che_non_è_stata_trovata() As String
            Get
                Return ResourceManager.GetString("Il_connettore_è_configurato_per_restringere_la_ricerca_ad_una_specifica_organizzaz" &
                        "ione_che_non_è_stata_trovata", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_connettore_è_registrato_sulla_porta() As String
            Get
                Return ResourceManager.GetString("Il_connettore_è_registrato_sulla_porta", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_connettore_è_stato_collegato_correttamente() As String
            Get
                Return ResourceManager.GetString("Il_connettore_è_stato_collegato_correttamente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_connettore_è_stato_disinstallato_correttamente() As String
            Get
                Return ResourceManager.GetString("Il_connettore_è_stato_disinstallato_correttamente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_connettore_è_stato_installato_correttamente() As String
            Get
                Return ResourceManager.GetString("Il_connettore_è_stato_installato_correttamente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_connettore_è_stato_riavviato_correttamente() As String
            Get
                Return ResourceManager.GetString("Il_connettore_è_stato_riavviato_correttamente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_connettore_è_stato_scaricato_correttamente() As String
            Get
                Return ResourceManager.GetString("Il_connettore_è_stato_scaricato_correttamente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_connettore_è_stato_scollegato_correttamente() As String
            Get
                Return ResourceManager.GetString("Il_connettore_è_stato_scollegato_correttamente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_connettore_non_è_configurato() As String
            Get
                Return ResourceManager.GetString("Il_connettore_non_è_configurato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_connettore_non_è_installato() As String
            Get
                Return ResourceManager.GetString("Il_connettore_non_è_installato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_connettore_non_è_raggiungibile() As String
            Get
                Return ResourceManager.GetString("Il_connettore_non_è_raggiungibile", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_connettore_non_è_registrato_nel_database_di_LanleRix() As String
            Get
                Return ResourceManager.GetString("Il_connettore_non_è_registrato_nel_database_di_LanleRix", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_connettore_non_è_registrato_sul_server_locale() As String
            Get
                Return ResourceManager.GetString("Il_connettore_non_è_registrato_sul_server_locale", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_connettore_remoto_non_è_in_comunicazione_con_LanleRix_Console() As String
            Get
                Return ResourceManager.GetString("Il_connettore_remoto_non_è_in_comunicazione_con_LanleRix_Console", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_contatto_del_ticket_verrà_selezionato_automaticamente() As String
            Get
                Return ResourceManager.GetString("Il_contatto_del_ticket_verrà_selezionato_automaticamente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_contatto_selezionato_non_ha_un_indirizzo_di_posta_elettronica() As String
            Get
                Return ResourceManager.GetString("Il_contatto_selezionato_non_ha_un_indirizzo_di_posta_elettronica", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_contatto_selezionato_non_ha_un_recapito_telefonico() As String
            Get
                Return ResourceManager.GetString("Il_contatto_selezionato_non_ha_un_recapito_telefonico", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_contratto_corrente_non_è_utilizzabile_con_il_tipo_di_problema_selezionato_e_quindi_è_stato_sostituito_automaticamente() As String
            Get
                Return ResourceManager.GetString("Il_contratto_corrente_non_è_utilizzabile_con_il_tipo_di_problema_selezionato_e_qui" &
                        "ndi_è_stato_sostituito_automaticamente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_contratto_è_attivo() As String
            Get
                Return ResourceManager.GetString("Il_contratto_è_attivo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_contratto_è_di_tipo_sconosciuto() As String
            Get
                Return ResourceManager.GetString("Il_contratto_è_di_tipo_sconosciuto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_contratto_è_disabilitato() As String
            Get
                Return ResourceManager.GetString("Il_contratto_è_disabilitato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_contratto_è_scaduto() As String
            Get
                Return ResourceManager.GetString("Il_contratto_è_scaduto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_contratto_precedentemente_assegnato_al_ticket_non_è_autorizzato_per_il_nuovo_tipo_di_problema() As String
            Get
                Return ResourceManager.GetString("Il_contratto_precedentemente_assegnato_al_ticket_non_è_autorizzato_per_il_nuovo_tip" &
                        "o_di_problema", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_contratto_precedentemente_assegnato_al_ticket_non_è_autorizzato_per_il_nuovo_tipo_di_problema1() As String
            Get
                Return ResourceManager.GetString("Il_contratto_precedentemente_assegnato_al_ticket_non_è_autorizzato_per_il_nuovo_tip" &
                        "o_di_problema1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_contratto_scade() As String
            Get
                Return ResourceManager.GetString("Il_contratto_scade", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_controllo_è_ancora_in_caricamento_Confermi_l_interruzione_della_procedura() As String
            Get
                Return ResourceManager.GetString("Il_controllo_è_ancora_in_caricamento_Confermi_l_interruzione_della_procedura", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_controllo_è_ancora_in_fase_di_caricamento() As String
            Get
                Return ResourceManager.GetString("Il_controllo_è_ancora_in_fase_di_caricamento", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_controllo_non_è_inizializzato() As String
            Get
                Return ResourceManager.GetString("Il_controllo_non_è_inizializzato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_controllo_non_è_stato_ancora_configurato() As String
            Get
                Return ResourceManager.GetString("Il_controllo_non_è_stato_ancora_configurato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_controllo_non_è_stato_caricato_con_i_dati_del_ticket() As String
            Get
                Return ResourceManager.GetString("Il_controllo_non_è_stato_caricato_con_i_dati_del_ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_controllo_non_supporta_la_funzione_richiesta() As String
            Get
                Return ResourceManager.GetString("Il_controllo_non_supporta_la_funzione_richiesta", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_database_di_LanleRix_non_contiene_organizzazioni() As String
            Get
                Return ResourceManager.GetString("Il_database_di_LanleRix_non_contiene_organizzazioni", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_database_di_LanleRix_non_contiene_tipi_di_ticket() As String
            Get
                Return ResourceManager.GetString("Il_database_di_LanleRix_non_contiene_tipi_di_ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_database_è_in_fase_di_aggiornamento() As String
            Get
                Return ResourceManager.GetString("Il_database_è_in_fase_di_aggiornamento", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_database_non_contiene_il_documento_specificato() As String
            Get
                Return ResourceManager.GetString("Il_database_non_contiene_il_documento_specificato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_database_non_contiene_organizzazioni() As String
            Get
                Return ResourceManager.GetString("Il_database_non_contiene_organizzazioni", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_documento_è_già_presente() As String
            Get
                Return ResourceManager.GetString("Il_documento_è_già_presente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_file() As String
            Get
                Return ResourceManager.GetString("Il_file", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_file_è_stato_salvato() As String
            Get
                Return ResourceManager.GetString("Il_file_è_stato_salvato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_file_è_stato_spostato_nella_directory_dei_file_non_caricabili_su() As String
            Get
                Return ResourceManager.GetString("Il_file_è_stato_spostato_nella_directory_dei_file_non_caricabili_su", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_file_è_stato_spostato_nella_directory_dei_file_non_leggibili_su() As String
            Get
                Return ResourceManager.GetString("Il_file_è_stato_spostato_nella_directory_dei_file_non_leggibili_su", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_file_non_è_stato_eliminato_a_causa_di_errori_in_fase_di_lettura() As String
            Get
                Return ResourceManager.GetString("Il_file_non_è_stato_eliminato_a_causa_di_errori_in_fase_di_lettura", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_file_non_è_stato_eliminato_in_quanto_non_è_caricabile_nel_database_di_LanleRix() As String
            Get
                Return ResourceManager.GetString("Il_file_non_è_stato_eliminato_in_quanto_non_è_caricabile_nel_database_di_LanleRix", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_file_selezionato_come_interprete_KiXtart_non_è_corretto() As String
            Get
                Return ResourceManager.GetString("Il_file_selezionato_come_interprete_KiXtart_non_è_corretto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_formato_dell_immagine_non_è_valido() As String
            Get
                Return ResourceManager.GetString("Il_formato_dell_immagine_non_è_valido", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_fornitore_di_supporto_precedentemente_assegnato_al_ticket_non_è_autorizzato_per_il_nuovo_tipo_di_problema() As String
            Get
                Return ResourceManager.GetString("Il_fornitore_di_supporto_precedentemente_assegnato_al_ticket_non_è_autorizzato_per" &
                        "_il_nuovo_tipo_di_problema", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_fornitore_è_disabilitato() As String
            Get
                Return ResourceManager.GetString("Il_fornitore_è_disabilitato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_fornitore_precedentemente_assegnato_al_ticket_non_è_autorizzato_per_il_nuovo_tipo_di_problema() As String
            Get
                Return ResourceManager.GetString("Il_fornitore_precedentemente_assegnato_al_ticket_non_è_autorizzato_per_il_nuovo_tip" &
                        "o_di_problema", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
