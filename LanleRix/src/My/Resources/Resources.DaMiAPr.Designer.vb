Namespace My.Resources

    Partial Friend Module Resources

        Friend ReadOnly Property Minuti_valutazione() As String
            Get
                Return ResourceManager.GetString("Minuti_valutazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Minuti_valutazione_ticket() As String
            Get
                Return ResourceManager.GetString("Minuti_valutazione_ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property minuto() As String
            Get
                Return ResourceManager.GetString("minuto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Mittente() As String
            Get
                Return ResourceManager.GetString("Mittente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Modalità() As String
            Get
                Return ResourceManager.GetString("Modalità", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Modello() As String
            Get
                Return ResourceManager.GetString("Modello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Modello_non_definito() As String
            Get
                Return ResourceManager.GetString("Modello_non_definito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Modello_rilevato() As String
            Get
                Return ResourceManager.GetString("Modello_rilevato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Modifica() As String
            Get
                Return ResourceManager.GetString("Modifica", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Mostra() As String
            Get
                Return ResourceManager.GetString("Mostra", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Mostra_cartella() As String
            Get
                Return ResourceManager.GetString("Mostra_cartella", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Mostra_chiamate_aperte() As String
            Get
                Return ResourceManager.GetString("Mostra_chiamate_aperte", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Mostra_colonne_come_cilindri() As String
            Get
                Return ResourceManager.GetString("Mostra_colonne_come_cilindri", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Mostra_come() As String
            Get
                Return ResourceManager.GetString("Mostra_come", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Mostra_elementi() As String
            Get
                Return ResourceManager.GetString("Mostra_elementi", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Mostra_etichette() As String
            Get
                Return ResourceManager.GetString("Mostra_etichette", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Mostra_grafico() As String
            Get
                Return ResourceManager.GetString("Mostra_grafico", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Mostra_griglia_maggiore() As String
            Get
                Return ResourceManager.GetString("Mostra_griglia_maggiore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Mostra_griglia_minore() As String
            Get
                Return ResourceManager.GetString("Mostra_griglia_minore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Mostra_in_rubrica() As String
            Get
                Return ResourceManager.GetString("Mostra_in_rubrica", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Mostra_minimo_come_linea() As String
            Get
                Return ResourceManager.GetString("Mostra_minimo_come_linea", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Mostra_nascondi_struttura() As String
            Get
                Return ResourceManager.GetString("Mostra_nascondi_struttura", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Mostra_opzioni() As String
            Get
                Return ResourceManager.GetString("Mostra_opzioni", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Mostra_percentuali() As String
            Get
                Return ResourceManager.GetString("Mostra_percentuali", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Mostra_sottotitolo() As String
            Get
                Return ResourceManager.GetString("Mostra_sottotitolo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Mostra_titolo() As String
            Get
                Return ResourceManager.GetString("Mostra_titolo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Mostra_titolo_asse() As String
            Get
                Return ResourceManager.GetString("Mostra_titolo_asse", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Mostra_valori() As String
            Get
                Return ResourceManager.GetString("Mostra_valori", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Motivo() As String
            Get
                Return ResourceManager.GetString("Motivo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Motivo_sfondo() As String
            Get
                Return ResourceManager.GetString("Motivo_sfondo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSISDN() As String
            Get
                Return ResourceManager.GetString("MSISDN", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nascondi() As String
            Get
                Return ResourceManager.GetString("Nascondi", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nei_contenitori() As String
            Get
                Return ResourceManager.GetString("Nei_contenitori", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nessun_aggiornamento_è_stato_trovato_La_versione_corrente_di_LanleRix_Console_è_la_più_recente_disponibile() As String
            Get
                Return ResourceManager.GetString("Nessun_aggiornamento_è_stato_trovato_La_versione_corrente_di_LanleRix_Console_è_la_più_r" &
                        "ecente_disponibile", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nessun_oggetto_selezionato() As String
            Get
                Return ResourceManager.GetString("Nessun_oggetto_selezionato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nessun_sito_trovato() As String
            Get
                Return ResourceManager.GetString("Nessun_sito_trovato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nessuna_azione() As String
            Get
                Return ResourceManager.GetString("Nessuna_azione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nessuna_connessione_al_server() As String
            Get
                Return ResourceManager.GetString("Nessuna_connessione_al_server", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nessuna_connessione_presente() As String
            Get
                Return ResourceManager.GetString("Nessuna_connessione_presente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nessuna_modifica_apportata() As String
            Get
                Return ResourceManager.GetString("Nessuna_modifica_apportata", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nessuna_stampante_definita() As String
            Get
                Return ResourceManager.GetString("Nessuna_stampante_definita", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property No() As String
            Get
                Return ResourceManager.GetString("No", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nome() As String
            Get
                Return ResourceManager.GetString("Nome", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nome_area_di_scarico() As String
            Get
                Return ResourceManager.GetString("Nome_area_di_scarico", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nome_contatto() As String
            Get
                Return ResourceManager.GetString("Nome_contatto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nome_contatto_alternativo() As String
            Get
                Return ResourceManager.GetString("Nome_contatto_alternativo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nome_del_contatto_non_specificato_Vuoi_procedere_ugualmente() As String
            Get
                Return ResourceManager.GetString("Nome_del_contatto_non_specificato_Vuoi_procedere_ugualmente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nome_host() As String
            Get
                Return ResourceManager.GetString("Nome_host", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nome_layout() As String
            Get
                Return ResourceManager.GetString("Nome_layout", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nome_NetBIOS() As String
            Get
                Return ResourceManager.GetString("Nome_NetBIOS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nome_pool() As String
            Get
                Return ResourceManager.GetString("Nome_pool", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nome_pool_di_applicazioni() As String
            Get
                Return ResourceManager.GetString("Nome_pool_di_applicazioni", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nome_utente() As String
            Get
                Return ResourceManager.GetString("Nome_utente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Non_accetto() As String
            Get
                Return ResourceManager.GetString("Non_accetto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NON_APPROVATO() As String
            Get
                Return ResourceManager.GetString("NON_APPROVATO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Non_ci_sono_applicazioni_da_eliminare() As String
            Get
                Return ResourceManager.GetString("Non_ci_sono_applicazioni_da_eliminare", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Non_ci_sono_colonne_da_nascondere() As String
            Get
                Return ResourceManager.GetString("Non_ci_sono_colonne_da_nascondere", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Non_ci_sono_colonne_nascoste_da_mostrare() As String
            Get
                Return ResourceManager.GetString("Non_ci_sono_colonne_nascoste_da_mostrare", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Non_ci_sono_componenti_da_eliminare() As String
            Get
                Return ResourceManager.GetString("Non_ci_sono_componenti_da_eliminare", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Non_ci_sono_connessioni_valide_Predisporre_una_connessione_valida_e_ritentare_l_operazione() As String
            Get
                Return ResourceManager.GetString("Non_ci_sono_connessioni_valide_Predisporre_una_connessione_valida_e_ritentare_l_oper" &
                        "azione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Non_ci_sono_connessioni_valide_su_cui_effettuare_questo_tipo_di_operazione() As String
            Get
                Return ResourceManager.GetString("Non_ci_sono_connessioni_valide_su_cui_effettuare_questo_tipo_di_operazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Non_ci_sono_connettori_di_questo_tipo_installati_sul_computer_locale() As String
            Get
                Return ResourceManager.GetString("Non_ci_sono_connettori_di_questo_tipo_installati_sul_computer_locale", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Non_ci_sono_valori_da_visualizzare() As String
            Get
                Return ResourceManager.GetString("Non_ci_sono_valori_da_visualizzare", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NON_DISPONIBILE_ELIMINATO() As String
            Get
                Return ResourceManager.GetString("NON_DISPONIBILE_ELIMINATO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Non_è_possibile_accedere_a_internet_L_installazione_dei_pacchetti_sarà_disattivata() As String
            Get
                Return ResourceManager.GetString("Non_è_possibile_accedere_a_internet_L_installazione_dei_pacchetti_sarà_disattivata", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Non_è_possibile_aprire_ticket_multipli_per_oggetti_di_più_Organizzazioni() As String
            Get
                Return ResourceManager.GetString("Non_è_possibile_aprire_ticket_multipli_per_oggetti_di_più_Organizzazioni", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Non_è_possibile_eseguire_trasferimenti_multipli_per_oggetti_di_più_organizzazioni_contemporaneamente_Selezionare_oggetti_di_un_unica_organizzazione_e_ripetere_l_operazione() As String
            Get
                Return ResourceManager.GetString("Non_è_possibile_eseguire_trasferimenti_multipli_per_oggetti_di_più_organizzazioni_con" &
                        "temporaneamente_Selezionare_oggetti_di_un_unica_organizzazione_e_ripetere_l_oper" &
                        "azione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Non_è_possibile_eseguire_trasferimenti_multipli_per_postazioni_di_più_organizzazioni_contemporaneamente_Selezionare_postazioni_di_un_unica_organizzazione_e_ripetere_l_operazione() As String
            Get
                Return ResourceManager.GetString("Non_è_possibile_eseguire_trasferimenti_multipli_per_postazioni_di_più_organizzazioni_" &
                        "contemporaneamente_Selezionare_postazioni_di_un_unica_organizzazione_e_ripetere" &
                        "_l_operazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Non_è_possibile_procedere_con_le_operazioni_richieste_perché_il_sistema_ha_una_richiesta_di_riavvio_in_sospeso() As String
            Get
                Return ResourceManager.GetString("Non_è_possibile_procedere_con_le_operazioni_richieste_perché_il_sistema_ha_una_richie" &
                        "sta_di_riavvio_in_sospeso", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Non_è_possibile_spostare_la_visualizzazione_ad_un_altra_postazione_quando_il_controllo_è_collegato_ad_una_lista_sottostante() As String
            Get
                Return ResourceManager.GetString("Non_è_possibile_spostare_la_visualizzazione_ad_un_altra_postazione_quando_il_controll" &
                        "o_è_collegato_ad_una_lista_sottostante", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Non_è_possibile_visualizzare_la_guida_quando_l_applicazione_è_eseguita_con_privilegi_amministrativi() As String
            Get
                Return ResourceManager.GetString("Non_è_possibile_visualizzare_la_guida_quando_l_applicazione_è_eseguita_con_privilegi_a" &
                        "mministrativi", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property non_è_presente_nel_database_ma_è_presente_un_oggetto_simile() As String
            Get
                Return ResourceManager.GetString("non_è_presente_nel_database_ma_è_presente_un_oggetto_simile", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property non_è_stato_aggiornato_con_i_dati_dell_oggetto_hardware_con() As String
            Get
                Return ResourceManager.GetString("non_è_stato_aggiornato_con_i_dati_dell_oggetto_hardware_con", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Non_è_stato_possibile_aggiornare_uno_o_più_file() As String
            Get
                Return ResourceManager.GetString("Non_è_stato_possibile_aggiornare_uno_o_più_file", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property non_è_stato_trasferito_alla_postazione() As String
            Get
                Return ResourceManager.GetString("non_è_stato_trasferito_alla_postazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property non_è_stato_trasferito_dalla_postazione() As String
            Get
                Return ResourceManager.GetString("non_è_stato_trasferito_dalla_postazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property non_è_un_utente_di_dominio_valido() As String
            Get
                Return ResourceManager.GetString("non_è_un_utente_di_dominio_valido", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Non_esistono_connettori_di_tipo_Open_installati_sul_computer_locale() As String
            Get
                Return ResourceManager.GetString("Non_esistono_connettori_di_tipo_Open_installati_sul_computer_locale", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Non_esistono_liste_compatibili_per_eseguire_una_unione_con_la_lista_corrente() As String
            Get
                Return ResourceManager.GetString("Non_esistono_liste_compatibili_per_eseguire_una_unione_con_la_lista_corrente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Non_installabile() As String
            Get
                Return ResourceManager.GetString("Non_installabile", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Non_installato() As String
            Get
                Return ResourceManager.GetString("Non_installato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Non_inviare() As String
            Get
                Return ResourceManager.GetString("Non_inviare", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Non_lo_chiedere_ancora() As String
            Get
                Return ResourceManager.GetString("Non_lo_chiedere_ancora", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Non_mostrare_più_questa_richiesta_in_futuro() As String
            Get
                Return ResourceManager.GetString("Non_mostrare_più_questa_richiesta_in_futuro", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Non_ricordarmelo_ancora() As String
            Get
                Return ResourceManager.GetString("Non_ricordarmelo_ancora", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Non_ricordarmelo_più() As String
            Get
                Return ResourceManager.GetString("Non_ricordarmelo_più", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property non_sarà_aggiornato_a_causa_delle_impostazioni_di_import_stabilite_dall_utente() As String
            Get
                Return ResourceManager.GetString("non_sarà_aggiornato_a_causa_delle_impostazioni_di_import_stabilite_dall_utente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property non_sarà_creato_a_causa_delle_impostazioni_di_import_stabilite_dall_utente() As String
            Get
                Return ResourceManager.GetString("non_sarà_creato_a_causa_delle_impostazioni_di_import_stabilite_dall_utente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Non_sono_stati_trovati_database_a_cui_connettersi_Vuoi_creare_un_nuovo_database() As String
            Get
                Return ResourceManager.GetString("Non_sono_stati_trovati_database_a_cui_connettersi_Vuoi_creare_un_nuovo_database", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Non_trasferire() As String
            Get
                Return ResourceManager.GetString("Non_trasferire", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NON_TROVATO() As String
            Get
                Return ResourceManager.GetString("NON_TROVATO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nota() As String
            Get
                Return ResourceManager.GetString("Nota", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NOTA_Gli_elementi_eventualmente_contrassegnati_con___saranno_disponibili_in_versioni_future() As String
            Get
                Return ResourceManager.GetString("NOTA_Gli_elementi_eventualmente_contrassegnati_con___saranno_disponibili_in_versioni_f" &
                        "uture", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Note() As String
            Get
                Return ResourceManager.GetString("Note", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Note_approvazione() As String
            Get
                Return ResourceManager.GetString("Note_approvazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Note_contatto_alternativo() As String
            Get
                Return ResourceManager.GetString("Note_contatto_alternativo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Note_contratto() As String
            Get
                Return ResourceManager.GetString("Note_contratto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Note_del_contratto() As String
            Get
                Return ResourceManager.GetString("Note_del_contratto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Note_del_fornitore() As String
            Get
                Return ResourceManager.GetString("Note_del_fornitore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Note_del_servizio_enterprise() As String
            Get
                Return ResourceManager.GetString("Note_del_servizio_enterprise", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Note_flag1() As String
            Get
                Return ResourceManager.GetString("Note_flag1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Note_flag2() As String
            Get
                Return ResourceManager.GetString("Note_flag2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Note_flag3() As String
            Get
                Return ResourceManager.GetString("Note_flag3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Note_fornitore() As String
            Get
                Return ResourceManager.GetString("Note_fornitore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Note_guasto() As String
            Get
                Return ResourceManager.GetString("Note_guasto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Note_guasto_non_specificate_Vuoi_procedere_ugualmente() As String
            Get
                Return ResourceManager.GetString("Note_guasto_non_specificate_Vuoi_procedere_ugualmente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Note_modello() As String
            Get
                Return ResourceManager.GetString("Note_modello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Note_postazione() As String
            Get
                Return ResourceManager.GetString("Note_postazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Note_problema() As String
            Get
                Return ResourceManager.GetString("Note_problema", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Note_riparazione() As String
            Get
                Return ResourceManager.GetString("Note_riparazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Note_soluzione() As String
            Get
                Return ResourceManager.GetString("Note_soluzione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Note_sospensione() As String
            Get
                Return ResourceManager.GetString("Note_sospensione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Numero() As String
            Get
                Return ResourceManager.GetString("Numero", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Numero_core() As String
            Get
                Return ResourceManager.GetString("Numero_core", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Numero_CPU() As String
            Get
                Return ResourceManager.GetString("Numero_CPU", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Numero_di_documento_contabile() As String
            Get
                Return ResourceManager.GetString("Numero_di_documento_contabile", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Numero_di_ticket() As String
            Get
                Return ResourceManager.GetString("Numero_di_ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Numero_massimo_di_oggetti_creabili_contemporaneamente() As String
            Get
                Return ResourceManager.GetString("Numero_massimo_di_oggetti_creabili_contemporaneamente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Numero_massimo_di_query_personalizzate() As String
            Get
                Return ResourceManager.GetString("Numero_massimo_di_query_personalizzate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Numero_processori() As String
            Get
                Return ResourceManager.GetString("Numero_processori", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Numero_ticket() As String
            Get
                Return ResourceManager.GetString("Numero_ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Numero_VCPU() As String
            Get
                Return ResourceManager.GetString("Numero_VCPU", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nuova_applicazione() As String
            Get
                Return ResourceManager.GetString("Nuova_applicazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nuova_chiamata() As String
            Get
                Return ResourceManager.GetString("Nuova_chiamata", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nuova_connessione() As String
            Get
                Return ResourceManager.GetString("Nuova_connessione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nuova_postazione() As String
            Get
                Return ResourceManager.GetString("Nuova_postazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nuova_versione_disponibile() As String
            Get
                Return ResourceManager.GetString("Nuova_versione_disponibile", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nuovo() As String
            Get
                Return ResourceManager.GetString("Nuovo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nuovo_componente_hardware() As String
            Get
                Return ResourceManager.GetString("Nuovo_componente_hardware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nuovo_modello() As String
            Get
                Return ResourceManager.GetString("Nuovo_modello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nuovo_oggetto_hardware() As String
            Get
                Return ResourceManager.GetString("Nuovo_oggetto_hardware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nuovo_pool_di_applicazioni() As String
            Get
                Return ResourceManager.GetString("Nuovo_pool_di_applicazioni", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Obiettivo_SLA_non_raggiunto() As String
            Get
                Return ResourceManager.GetString("Obiettivo_SLA_non_raggiunto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Obiettivo_SLA_raggiunto() As String
            Get
                Return ResourceManager.GetString("Obiettivo_SLA_raggiunto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Offset_ombra() As String
            Get
                Return ResourceManager.GetString("Offset_ombra", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property oggetti() As String
            Get
                Return ResourceManager.GetString("oggetti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Oggetti_hardware() As String
            Get
                Return ResourceManager.GetString("Oggetti_hardware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Oggetti_o_query_di_LanleRix() As String
            Get
                Return ResourceManager.GetString("Oggetti_o_query_di_LanleRix", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Oggetti2() As String
            Get
                Return ResourceManager.GetString("Oggetti2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Oggetto() As String
            Get
                Return ResourceManager.GetString("Oggetto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Oggetto_hardware() As String
            Get
                Return ResourceManager.GetString("Oggetto_hardware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property oggetto1() As String
            Get
                Return ResourceManager.GetString("oggetto1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property OK() As String
            Get
                Return ResourceManager.GetString("OK", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ombra() As String
            Get
                Return ResourceManager.GetString("Ombra", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Operatore() As String
            Get
                Return ResourceManager.GetString("Operatore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Operatore_annullamento() As String
            Get
                Return ResourceManager.GetString("Operatore_annullamento", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Operatore_apertura() As String
            Get
                Return ResourceManager.GetString("Operatore_apertura", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Operatore_approvazione() As String
            Get
                Return ResourceManager.GetString("Operatore_approvazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Operatore_approvazione_chiusura() As String
            Get
                Return ResourceManager.GetString("Operatore_approvazione_chiusura", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Operatore_assegnato() As String
            Get
                Return ResourceManager.GetString("Operatore_assegnato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Operatore_assegnazione() As String
            Get
                Return ResourceManager.GetString("Operatore_assegnazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Operatore_caricamento() As String
            Get
                Return ResourceManager.GetString("Operatore_caricamento", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Operatore_chiusura() As String
            Get
                Return ResourceManager.GetString("Operatore_chiusura", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Operatore_ingresso() As String
            Get
                Return ResourceManager.GetString("Operatore_ingresso", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Operatore_lavorazione() As String
            Get
                Return ResourceManager.GetString("Operatore_lavorazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Operatore_modifica() As String
            Get
                Return ResourceManager.GetString("Operatore_modifica", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Operatore_scaricamento() As String
            Get
                Return ResourceManager.GetString("Operatore_scaricamento", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Operatore_sospensione() As String
            Get
                Return ResourceManager.GetString("Operatore_sospensione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Operatore_trasferimento() As String
            Get
                Return ResourceManager.GetString("Operatore_trasferimento", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Operatore_uscita() As String
            Get
                Return ResourceManager.GetString("Operatore_uscita", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Operatore_valutazione() As String
            Get
                Return ResourceManager.GetString("Operatore_valutazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Operatore_valutazione_chiamata() As String
            Get
                Return ResourceManager.GetString("Operatore_valutazione_chiamata", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Opzioni() As String
            Get
                Return ResourceManager.GetString("Opzioni", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ora() As String
            Get
                Return ResourceManager.GetString("ora", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ordina_per_nome_NetBIOS() As String
            Get
                Return ResourceManager.GetString("Ordina_per_nome_NetBIOS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ordina_per_Tipo_Produttore_Modello() As String
            Get
                Return ResourceManager.GetString("Ordina_per_Tipo_Produttore_Modello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ordinamento_degli_oggetti_nella_struttura_ad_albero() As String
            Get
                Return ResourceManager.GetString("Ordinamento_degli_oggetti_nella_struttura_ad_albero", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ordinamento_nella_struttura() As String
            Get
                Return ResourceManager.GetString("Ordinamento_nella_struttura", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ore() As String
            Get
                Return ResourceManager.GetString("ore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ore_e() As String
            Get
                Return ResourceManager.GetString("ore_e", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Organizzazione() As String
            Get
                Return ResourceManager.GetString("Organizzazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Orientamento() As String
            Get
                Return ResourceManager.GetString("Orientamento", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Override() As String
            Get
                Return ResourceManager.GetString("Override", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ovunque() As String
            Get
                Return ResourceManager.GetString("Ovunque", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Parametri() As String
            Get
                Return ResourceManager.GetString("Parametri", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Parametri_SendKeys_opzionali() As String
            Get
                Return ResourceManager.GetString("Parametri_SendKeys_opzionali", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Part_number() As String
            Get
                Return ResourceManager.GetString("Part_number", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Password_BIOS() As String
            Get
                Return ResourceManager.GetString("Password_BIOS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Per_modificare_il_numero_massimo_di_query_che_è_possibile_collegare_a_LanleRix_Console_utilizzare_la_scheda_Opzioni_nel_menu_Strumenti() As String
            Get
                Return ResourceManager.GetString("Per_modificare_il_numero_massimo_di_query_che_è_possibile_collegare_a_LanleRix_Console_u" &
                        "tilizzare_la_scheda_Opzioni_nel_menu_Strumenti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Percentuale_completamento() As String
            Get
                Return ResourceManager.GetString("Percentuale_completamento", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Percentuale_minima() As String
            Get
                Return ResourceManager.GetString("Percentuale_minima", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Percentuale_minima_chiuse_sospese() As String
            Get
                Return ResourceManager.GetString("Percentuale_minima_chiuse_sospese", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Percorso() As String
            Get
                Return ResourceManager.GetString("Percorso", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Percorso_delle_query_personalizzate() As String
            Get
                Return ResourceManager.GetString("Percorso_delle_query_personalizzate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Piano() As String
            Get
                Return ResourceManager.GetString("Piano", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Piano_destinazione() As String
            Get
                Return ResourceManager.GetString("Piano_destinazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Piano_provenienza() As String
            Get
                Return ResourceManager.GetString("Piano_provenienza", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Pool_di_applicazioni_disponibili() As String
            Get
                Return ResourceManager.GetString("Pool_di_applicazioni_disponibili", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Portoghese() As String
            Get
                Return ResourceManager.GetString("Portoghese", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Posta_inviata() As String
            Get
                Return ResourceManager.GetString("Posta_inviata", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Postazione() As String
            Get
                Return ResourceManager.GetString("Postazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Postazione_del_contatto() As String
            Get
                Return ResourceManager.GetString("Postazione_del_contatto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Postazione_destinazione() As String
            Get
                Return ResourceManager.GetString("Postazione_destinazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Postazione_provenienza() As String
            Get
                Return ResourceManager.GetString("Postazione_provenienza", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Postazioni() As String
            Get
                Return ResourceManager.GetString("Postazioni", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Predefinita() As String
            Get
                Return ResourceManager.GetString("Predefinita", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Prefisso() As String
            Get
                Return ResourceManager.GetString("Prefisso", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Prendi_in_carico() As String
            Get
                Return ResourceManager.GetString("Prendi_in_carico", resourceCulture)
            End Get
        End Property

    End Module

End Namespace
