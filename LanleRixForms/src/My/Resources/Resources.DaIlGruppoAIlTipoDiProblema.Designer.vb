Namespace My.Resources

    Partial Module Resources

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il gruppo di supporto precedentemente assegnato al ticket non è autorizzato per il nuovo tipo di problema. Vuoi proseguire?.
        '''</summary>
        Friend ReadOnly Property Il_gruppo_di_supporto_precedentemente_assegnato_al_ticket_non_è_autorizzato_per_il_nuovo_tipo_di_problema() As String
            Get
                Return ResourceManager.GetString("Il_gruppo_di_supporto_precedentemente_assegnato_al_ticket_non_è_autorizzato_per_" &
                        "il_nuovo_tipo_di_problema", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il log delle modifiche è attivo ma il server per ottenere l&apos;ID di modifica univoco è diverso da quello corrente. Devi prima effettuare il logoff e poi un nuovo login per interagire al meglio con il log delle modifiche..
        '''</summary>
        Friend ReadOnly Property Il_log_delle_modifiche_è_attivo_ma_il_server_per_ottenere_l_ID_di_modifica_univoco_è_diverso() As String
            Get
                Return ResourceManager.GetString("Il_log_delle_modifiche_è_attivo_ma_il_server_per_ottenere_l_ID_di_modifica_univoc" &
                        "o_è_diverso", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il manager è stato aggiunto correttamente alla postazione corrente.
        '''</summary>
        Friend ReadOnly Property Il_manager_è_stato_aggiunto_correttamente_alla_postazione_corrente() As String
            Get
                Return ResourceManager.GetString("Il_manager_è_stato_aggiunto_correttamente_alla_postazione_corrente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il modello è disattivato..
        '''</summary>
        Friend ReadOnly Property Il_modello_è_disattivato() As String
            Get
                Return ResourceManager.GetString("Il_modello_è_disattivato", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il modello è stato creato correttamente..
        '''</summary>
        Friend ReadOnly Property Il_modello_è_stato_creato_correttamente() As String
            Get
                Return ResourceManager.GetString("Il_modello_è_stato_creato_correttamente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il modello è stato modificato correttamente..
        '''</summary>
        Friend ReadOnly Property Il_modello_è_stato_modificato_correttamente() As String
            Get
                Return ResourceManager.GetString("Il_modello_è_stato_modificato_correttamente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il modello è stato salvato correttamente..
        '''</summary>
        Friend ReadOnly Property Il_modello_è_stato_salvato_correttamente() As String
            Get
                Return ResourceManager.GetString("Il_modello_è_stato_salvato_correttamente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il modello ha la precedenza sui modelli di livello inferiore..
        '''</summary>
        Friend ReadOnly Property Il_modello_ha_la_precedenza_sui_modelli_di_livello_inferiore() As String
            Get
                Return ResourceManager.GetString("Il_modello_ha_la_precedenza_sui_modelli_di_livello_inferiore", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il modulo specificato non è stato trovato nel database..
        '''</summary>
        Friend ReadOnly Property Il_modulo_specificato_non_è_stato_trovato_nel_database() As String
            Get
                Return ResourceManager.GetString("Il_modulo_specificato_non_è_stato_trovato_nel_database", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il nome dell&apos;interprete KiXtart è.
        '''</summary>
        Friend ReadOnly Property Il_nome_dell_interprete_KiXtart_è() As String
            Get
                Return ResourceManager.GetString("Il_nome_dell_interprete_KiXtart_è", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il &quot;Nome NetBIOS&quot; dell&apos;oggetto che si sta cercando di inserire è già assegnato ad almeno un altro oggetto.
        '''È possibile visualizzare questi altri oggetti effettuando una ricerca per &quot;Nome NetBIOS&quot; dal menù principale.
        '''
        '''Vuoi proseguire?.
        '''</summary>
        Friend ReadOnly Property Il_Nome_NetBIOS_dell_oggetto_che_si_sta_cercando_di_inserire_è_già_assegnato_ad_almeno_un_altro_oggetto_È_possibile_visualizzare_questi_altri_oggetti_effettuando_una_ricerca_per_Nome_NetBIOS_dal_menù_principale_Vuoi_proseguire() As String
            Get
                Return ResourceManager.GetString("Il_Nome_NetBIOS_dell_oggetto_che_si_sta_cercando_di_inserire_è_già_assegnato_ad_a" &
                        "lmeno_un_altro_oggetto_È_possibile_visualizzare_questi_altri_oggetti_effettuando_" &
                        "una_ricerca_per_Nome_NetBIOS_dal_menù_principale_Vuoi_proseguire", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il &quot;Nome NetBIOS&quot; dell&apos;oggetto corrente è già assegnato ad almeno un altro oggetto.
        '''È possibile visualizzare questi altri oggetti effettuando una ricerca per Nome NetBIOS dal menù principale..
        '''</summary>
        Friend ReadOnly Property Il_nome_NetBIOS_dell_oggetto_corrente_è_già_assegnato_ad_almeno_un_altro_oggetto() As String
            Get
                Return ResourceManager.GetString("Il_nome_NetBIOS_dell_oggetto_corrente_è_già_assegnato_ad_almeno_un_altro_oggetto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il numero dei ticket utilizzabili è pari al numero massimo dei ticket..
        '''</summary>
        Friend ReadOnly Property Il_numero_dei_ticket_utilizzabili_è_pari_al_numero_massimo_dei_ticket() As String
            Get
                Return ResourceManager.GetString("Il_numero_dei_ticket_utilizzabili_è_pari_al_numero_massimo_dei_ticket", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il numero di matricola dell&apos;oggetto corrente è già assegnato ad almeno un altro oggetto.
        '''È possibile visualizzare questi altri oggetti effettuando una ricerca per numero di matricola dal menù principale..
        '''</summary>
        Friend ReadOnly Property Il_numero_di_matricola_dell_oggetto_corrente_è_già_assegnato_ad_almeno_un_altro_oggetto() As String
            Get
                Return ResourceManager.GetString("Il_numero_di_matricola_dell_oggetto_corrente_è_già_assegnato_ad_almeno_un_altro_o" &
                        "ggetto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il numero di telefono inserito verrà sostituito. Vuoi procedere?.
        '''</summary>
        Friend ReadOnly Property Il_numero_di_telefono_inserito_verrà_sostituito_Vuoi_procedere() As String
            Get
                Return ResourceManager.GetString("Il_numero_di_telefono_inserito_verrà_sostituito_Vuoi_procedere", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il numero di ticket massimo non può essere inferiore al numero di ticket già utilizzati..
        '''</summary>
        Friend ReadOnly Property Il_numero_di_ticket_massimo_non_può_essere_inferiore_al_numero_di_ticket_già_utilizzati() As String
            Get
                Return ResourceManager.GetString("Il_numero_di_ticket_massimo_non_può_essere_inferiore_al_numero_di_ticket_già_util" &
                        "izzati", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il numero massimo di oggetti creabili è.
        '''</summary>
        Friend ReadOnly Property Il_numero_massimo_di_oggetti_creabili_è() As String
            Get
                Return ResourceManager.GetString("Il_numero_massimo_di_oggetti_creabili_è", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il &quot;Numero di matricola&quot; dell&apos;oggetto che si sta cercando di inserire è già assegnato ad almeno un altro oggetto.
        '''È possibile visualizzare questi altri oggetti effettuando una ricerca per &quot;matricola&quot; dal menù principale.
        '''
        '''Vuoi proseguire?.
        '''</summary>
        Friend ReadOnly Property Il_numero_matricola_dell_oggetto_che_si_sta_cercando_di_inserire_è_già_assegnato_ad_almeno_un_altro_oggetto_È_possibile_visualizzare_questi_altri_oggetti_effettuando_una_ricerca_per_matricola_dal_menù_principale_Vuoi_proseguire() As String
            Get
                Return ResourceManager.GetString("Il_numero_matricola_dell_oggetto_che_si_sta_cercando_di_inserire_è_già_assegnato_a" &
                        "d_almeno_un_altro_oggetto_È_possibile_visualizzare_questi_altri_oggetti_effettu" &
                        "ando_una_ricerca_per_matricola_dal_menù_principale_Vuoi_proseguire", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il nuovo contratto selezionato è.
        '''</summary>
        Friend ReadOnly Property Il_nuovo_contratto_selezionato_è() As String
            Get
                Return ResourceManager.GetString("Il_nuovo_contratto_selezionato_è", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il nuovo fornitore selezionato è.
        '''</summary>
        Friend ReadOnly Property Il_nuovo_fornitore_selezionato_è() As String
            Get
                Return ResourceManager.GetString("Il_nuovo_fornitore_selezionato_è", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il nuovo gruppo di supporto selezionato è.
        '''</summary>
        Friend ReadOnly Property Il_nuovo_gruppo_di_supporto_selezionato_è() As String
            Get
                Return ResourceManager.GetString("Il_nuovo_gruppo_di_supporto_selezionato_è", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il nuovo tipo di gruppo di supporto di primo livello selezionato è.
        '''</summary>
        Friend ReadOnly Property Il_nuovo_tipo_di_gruppo_di_supporto_di_primo_livello_selezionato_è() As String
            Get
                Return ResourceManager.GetString("Il_nuovo_tipo_di_gruppo_di_supporto_di_primo_livello_selezionato_è", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il nuovo tipo di gruppo di supporto di secondo livello selezionato è.
        '''</summary>
        Friend ReadOnly Property Il_nuovo_tipo_di_gruppo_di_supporto_di_secondo_livello_selezionato_è() As String
            Get
                Return ResourceManager.GetString("Il_nuovo_tipo_di_gruppo_di_supporto_di_secondo_livello_selezionato_è", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il percorso web per gli aggiornamenti automatici non è definito..
        '''</summary>
        Friend ReadOnly Property Il_percorso_web_per_gli_aggiornamenti_automatici_non_è_definito() As String
            Get
                Return ResourceManager.GetString("Il_percorso_web_per_gli_aggiornamenti_automatici_non_è_definito", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il periodo concesso agli utenti per annullare un ticket è nullo per cui l&apos;annullamento dei ticket sarà loro vietato.
        '''</summary>
        Friend ReadOnly Property Il_periodo_concesso_agli_utenti_per_annullare_un_ticket_è_nullo_per_cui_l_annullamento_dei_ticket_sarà_loro_vietato() As String
            Get
                Return ResourceManager.GetString("Il_periodo_concesso_agli_utenti_per_annullare_un_ticket_è_nullo_per_cui_l_annulla" &
                        "mento_dei_ticket_sarà_loro_vietato", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il periodo concesso agli utenti per riaprire un ticket è nullo per cui la riapertura dei ticket sarà loro vietata.
        '''</summary>
        Friend ReadOnly Property Il_periodo_concesso_agli_utenti_per_riaprire_un_ticket_è_nullo_per_cui_la_riapertura_dei_ticket_sarà_loro_vietata() As String
            Get
                Return ResourceManager.GetString("Il_periodo_concesso_agli_utenti_per_riaprire_un_ticket_è_nullo_per_cui_la_riaper" &
                        "tura_dei_ticket_sarà_loro_vietata", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il periodo concesso agli utenti per valutare un ticket è nullo per cui la valutazione dei ticket sarà loro vietata.
        '''</summary>
        Friend ReadOnly Property Il_periodo_concesso_agli_utenti_per_valutare_un_ticket_è_nullo_per_cui_la_valutazione_dei_ticket_sarà_loro_vietata() As String
            Get
                Return ResourceManager.GetString("Il_periodo_concesso_agli_utenti_per_valutare_un_ticket_è_nullo_per_cui_la_valutaz" &
                        "ione_dei_ticket_sarà_loro_vietata", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il periodo di lavorazione è stato inserito correttamente..
        '''</summary>
        Friend ReadOnly Property Il_periodo_di_lavorazione_è_stato_inserito_correttamente() As String
            Get
                Return ResourceManager.GetString("Il_periodo_di_lavorazione_è_stato_inserito_correttamente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il Piano Operativo non prevede oggetti predefiniti..
        '''</summary>
        Friend ReadOnly Property Il_Piano_Operativo_non_prevede_oggetti_predefiniti() As String
            Get
                Return ResourceManager.GetString("Il_Piano_Operativo_non_prevede_oggetti_predefiniti", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il processo di aggiornamento del connettore è ancora in corso.
        '''</summary>
        Friend ReadOnly Property Il_processo_di_aggiornamento_del_connettore_è_ancora_in_corso() As String
            Get
                Return ResourceManager.GetString("Il_processo_di_aggiornamento_del_connettore_è_ancora_in_corso", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il processo di aggiornamento è terminato inaspettatamente con il messaggio.
        '''</summary>
        Friend ReadOnly Property Il_processo_di_aggiornamento_è_terminato_inaspettatamente_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Il_processo_di_aggiornamento_è_terminato_inaspettatamente_con_il_messaggio", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il processo di aggiornamento è terminato prima della fine con un errore di incompatibilità.
        '''</summary>
        Friend ReadOnly Property Il_processo_di_aggiornamento_è_terminato_prima_della_fine_con_un_errore_di_incompatibilità() As String
            Get
                Return ResourceManager.GetString("Il_processo_di_aggiornamento_è_terminato_prima_della_fine_con_un_errore_di_incomp" &
                        "atibilità", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il processo di aggiornamento è terminato registrando alcuni errori. Sono stati creati o aggiornati.
        '''</summary>
        Friend ReadOnly Property Il_processo_di_aggiornamento_è_terminato_registrando_alcuni_errori_Sono_stati_creati_o_aggiornati() As String
            Get
                Return ResourceManager.GetString("Il_processo_di_aggiornamento_è_terminato_registrando_alcuni_errori_Sono_stati_cre" &
                        "ati_o_aggiornati", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il processo di aggiornamento è terminato senza registrare errori. Sono stati creati o aggiornati.
        '''</summary>
        Friend ReadOnly Property Il_processo_di_aggiornamento_è_terminato_senza_registrare_errori_Sono_stati_creati_o_aggiornati() As String
            Get
                Return ResourceManager.GetString("Il_processo_di_aggiornamento_è_terminato_senza_registrare_errori_Sono_stati_creati" &
                        "_o_aggiornati", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il processo non sarà ripetuto.
        '''</summary>
        Friend ReadOnly Property Il_processo_non_sarà_ripetuto() As String
            Get
                Return ResourceManager.GetString("Il_processo_non_sarà_ripetuto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il proprietario dell&apos;oggetto è stato rimosso.
        '''</summary>
        Friend ReadOnly Property Il_proprietario_dell_oggetto_è_stato_rimosso() As String
            Get
                Return ResourceManager.GetString("Il_proprietario_dell_oggetto_è_stato_rimosso", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il &quot;Serial Number&quot; dell&apos;oggetto che si sta cercando di inserire è già assegnato ad almeno un altro oggetto.
        '''È possibile visualizzare questi altri oggetti effettuando una ricerca per &quot;Serial Number&quot; dal menù principale.
        '''
        '''Vuoi proseguire?.
        '''</summary>
        Friend ReadOnly Property Il_serial_number_dell_oggetto_che_si_sta_cercando_di_inserire_è_già_assegnato_ad_almeno_un_altro_oggetto_È_possibile_visualizzare_questi_altri_oggetti_effettuando_una_ricerca_per_serial_number_dal_menù_principale_Vuoi_proseguire() As String
            Get
                Return ResourceManager.GetString("Il_serial_number_dell_oggetto_che_si_sta_cercando_di_inserire_è_già_assegnato_ad_a" &
                        "lmeno_un_altro_oggetto_È_possibile_visualizzare_questi_altri_oggetti_effettuando_" &
                        "una_ricerca_per_serial_number_dal_menù_principale_Vuoi_proseguire", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il &quot;Serial Number&quot; dell&apos;oggetto corrente è già assegnato ad almeno un altro oggetto.
        '''È possibile visualizzare questi altri oggetti effettuando una ricerca per serial number dal menù principale..
        '''</summary>
        Friend ReadOnly Property Il_serial_number_dell_oggetto_corrente_è_già_assegnato_ad_almeno_un_altro_oggetto() As String
            Get
                Return ResourceManager.GetString("Il_serial_number_dell_oggetto_corrente_è_già_assegnato_ad_almeno_un_altro_oggetto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il &quot;Serial Number&quot; secondario dell&apos;oggetto corrente è già assegnato ad almeno un altro oggetto.
        '''È possibile visualizzare questi altri oggetti effettuando una ricerca per &quot;Serial Number secondario&quot; dal menù principale..
        '''</summary>
        Friend ReadOnly Property Il_serial_number_secondario_dell_oggetto_corrente_è_già_assegnato_ad_almeno_un_altro_oggetto() As String
            Get
                Return ResourceManager.GetString("Il_serial_number_secondario_dell_oggetto_corrente_è_già_assegnato_ad_almeno_un_al" &
                        "tro_oggetto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il server remoto ha rilevato errori durante la registrazione della pianificazione.
        '''</summary>
        Friend ReadOnly Property Il_server_remoto_ha_rilevato_errori_durante_la_registrazione_della_pianificazione() As String
            Get
                Return ResourceManager.GetString("Il_server_remoto_ha_rilevato_errori_durante_la_registrazione_della_pianificazione", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il server SCCM collegato tramite il connettore non è al momento raggiungibile
        '''..
        '''</summary>
        Friend ReadOnly Property Il_server_SCCM_collegato_tramite_il_connettore_non_è_al_momento_raggiungibile() As String
            Get
                Return ResourceManager.GetString("Il_server_SCCM_collegato_tramite_il_connettore_non_è_al_momento_raggiungibile", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il server SCCM o RALBETO collegato tramite il connettore non è al momento raggiungibile.
        '''Il sistema ha risposto con il messaggio.
        '''</summary>
        Friend ReadOnly Property Il_server_SCCM_o_RALBETO_collegato_tramite_il_connettore_non_è_al_momento_raggiungibile_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Il_server_SCCM_o_RALBETO_collegato_tramite_il_connettore_non_è_al_momento_raggiungibil" &
                        "e_Il_sistema_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il server SCCM potrebbe avere un problema momentaneo oppure l&apos;account di servizio del connettore potrebbe non disporre di sufficienti diritti per accedere al database..
        '''</summary>
        Friend ReadOnly Property Il_server_SCCM_potrebbe_avere_un_problema_momentaneo_oppure_l_account_di_servizio_del_connettore_potrebbe_non_disporre_di_sufficienti_diritti_per_accedere_al_database() As String
            Get
                Return ResourceManager.GetString("Il_server_SCCM_potrebbe_avere_un_problema_momentaneo_oppure_l_account_di_servizio_" &
                        "del_connettore_potrebbe_non_disporre_di_sufficienti_diritti_per_accedere_al_data" &
                        "base", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il servizio è degradato..
        '''</summary>
        Friend ReadOnly Property Il_servizio_è_degradato() As String
            Get
                Return ResourceManager.GetString("Il_servizio_è_degradato", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il servizio è down..
        '''</summary>
        Friend ReadOnly Property Il_servizio_è_down() As String
            Get
                Return ResourceManager.GetString("Il_servizio_è_down", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il servizio è in esecuzione.
        '''</summary>
        Friend ReadOnly Property Il_servizio_è_in_esecuzione() As String
            Get
                Return ResourceManager.GetString("Il_servizio_è_in_esecuzione", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il servizio è pienamente efficiente..
        '''</summary>
        Friend ReadOnly Property Il_servizio_è_pienamente_efficiente() As String
            Get
                Return ResourceManager.GetString("Il_servizio_è_pienamente_efficiente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il servizio è stato riavviato correttamente.
        '''</summary>
        Friend ReadOnly Property Il_servizio_è_stato_riavviato_correttamente() As String
            Get
                Return ResourceManager.GetString("Il_servizio_è_stato_riavviato_correttamente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il servizio enterprise selezionato non è autorizzato per il tipo di problema corrente.
        '''</summary>
        Friend ReadOnly Property Il_servizio_enterprise_selezionato_non_è_autorizzato_per_il_tipo_di_problema_corrente() As String
            Get
                Return ResourceManager.GetString("Il_servizio_enterprise_selezionato_non_è_autorizzato_per_il_tipo_di_problema_corre" &
                        "nte", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il servizio enterprise selezionato non esiste..
        '''</summary>
        Friend ReadOnly Property Il_servizio_enterprise_selezionato_non_esiste() As String
            Get
                Return ResourceManager.GetString("Il_servizio_enterprise_selezionato_non_esiste", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il servizio non è disponibile..
        '''</summary>
        Friend ReadOnly Property Il_servizio_non_è_disponibile() As String
            Get
                Return ResourceManager.GetString("Il_servizio_non_è_disponibile", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il servizio non è stato arrestato nel tempo previsto.
        '''</summary>
        Friend ReadOnly Property Il_servizio_non_è_stato_arrestato_nel_tempo_previsto() As String
            Get
                Return ResourceManager.GetString("Il_servizio_non_è_stato_arrestato_nel_tempo_previsto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il servizio non è stato avviato nel tempo previsto.
        '''</summary>
        Friend ReadOnly Property Il_servizio_non_è_stato_avviato_nel_tempo_previsto() As String
            Get
                Return ResourceManager.GetString("Il_servizio_non_è_stato_avviato_nel_tempo_previsto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il servizio selezionato non esiste..
        '''</summary>
        Friend ReadOnly Property Il_servizio_selezionato_non_esiste() As String
            Get
                Return ResourceManager.GetString("Il_servizio_selezionato_non_esiste", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il sistema ha restituito l&apos;errore.
        '''</summary>
        Friend ReadOnly Property Il_sistema_ha_restituito_l_errore() As String
            Get
                Return ResourceManager.GetString("Il_sistema_ha_restituito_l_errore", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il sistema ha risposto con il messaggio.
        '''</summary>
        Friend ReadOnly Property Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Il_sistema_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il tag hardware è vuoto.
        '''</summary>
        Friend ReadOnly Property Il_tag_hardware_è_vuoto() As String
            Get
                Return ResourceManager.GetString("Il_tag_hardware_è_vuoto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il tag software è vuoto.
        '''</summary>
        Friend ReadOnly Property Il_tag_software_è_vuoto() As String
            Get
                Return ResourceManager.GetString("Il_tag_software_è_vuoto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il tag WMI &quot;IndirizziIP&quot; è vuoto.
        '''</summary>
        Friend ReadOnly Property Il_tag_WMI_IndirizziIP_è_vuoto() As String
            Get
                Return ResourceManager.GetString("Il_tag_WMI_IndirizziIP_è_vuoto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il tag WMI &quot;Processori&quot; è vuoto.
        '''</summary>
        Friend ReadOnly Property Il_tag_WMI_Processori_è_vuoto() As String
            Get
                Return ResourceManager.GetString("Il_tag_WMI_Processori_è_vuoto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il template esiste già..
        '''</summary>
        Friend ReadOnly Property Il_template_esiste_già() As String
            Get
                Return ResourceManager.GetString("Il_template_esiste_già", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il template specificato non esiste.
        '''</summary>
        Friend ReadOnly Property Il_template_specificato_non_esiste() As String
            Get
                Return ResourceManager.GetString("Il_template_specificato_non_esiste", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il tempo disponibile per valutare il ticket è terminato..
        '''</summary>
        Friend ReadOnly Property Il_tempo_disponibile_per_valutare_il_ticket_è_terminato() As String
            Get
                Return ResourceManager.GetString("Il_tempo_disponibile_per_valutare_il_ticket_è_terminato", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il ticket deve essere approvato..
        '''</summary>
        Friend ReadOnly Property Il_ticket_deve_essere_approvato() As String
            Get
                Return ResourceManager.GetString("Il_ticket_deve_essere_approvato", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il ticket è stato annullato correttamente.
        '''</summary>
        Friend ReadOnly Property Il_ticket_è_stato_annullato_correttamente() As String
            Get
                Return ResourceManager.GetString("Il_ticket_è_stato_annullato_correttamente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il ticket è stato approvato correttamente.
        '''</summary>
        Friend ReadOnly Property Il_ticket_è_stato_approvato_correttamente() As String
            Get
                Return ResourceManager.GetString("Il_ticket_è_stato_approvato_correttamente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il ticket è stato chiuso correttamente.
        '''</summary>
        Friend ReadOnly Property Il_ticket_è_stato_chiuso_correttamente() As String
            Get
                Return ResourceManager.GetString("Il_ticket_è_stato_chiuso_correttamente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il ticket è stato disapprovato..
        '''</summary>
        Friend ReadOnly Property Il_ticket_è_stato_disapprovato() As String
            Get
                Return ResourceManager.GetString("Il_ticket_è_stato_disapprovato", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il ticket è stato lavorato per meno di un minuto.
        '''</summary>
        Friend ReadOnly Property Il_ticket_è_stato_lavorato_per_meno_di_un_minuto() As String
            Get
                Return ResourceManager.GetString("Il_ticket_è_stato_lavorato_per_meno_di_un_minuto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il ticket è stato lavorato per un totale di.
        '''</summary>
        Friend ReadOnly Property Il_ticket_è_stato_lavorato_per_un_totale_di() As String
            Get
                Return ResourceManager.GetString("Il_ticket_è_stato_lavorato_per_un_totale_di", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il ticket è stato riaperto correttamente.
        '''</summary>
        Friend ReadOnly Property Il_ticket_è_stato_riaperto_correttamente() As String
            Get
                Return ResourceManager.GetString("Il_ticket_è_stato_riaperto_correttamente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il ticket è stato riattivato correttamente.
        '''</summary>
        Friend ReadOnly Property Il_ticket_è_stato_riattivato_correttamente() As String
            Get
                Return ResourceManager.GetString("Il_ticket_è_stato_riattivato_correttamente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il ticket è stato ripristinato correttamente.
        '''</summary>
        Friend ReadOnly Property Il_ticket_è_stato_ripristinato_correttamente() As String
            Get
                Return ResourceManager.GetString("Il_ticket_è_stato_ripristinato_correttamente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il ticket è stato sospeso correttamente.
        '''</summary>
        Friend ReadOnly Property Il_ticket_è_stato_sospeso_correttamente() As String
            Get
                Return ResourceManager.GetString("Il_ticket_è_stato_sospeso_correttamente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il ticket è stato sospeso per meno di un minuto.
        '''</summary>
        Friend ReadOnly Property Il_ticket_è_stato_sospeso_per_meno_di_un_minuto() As String
            Get
                Return ResourceManager.GetString("Il_ticket_è_stato_sospeso_per_meno_di_un_minuto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il ticket è stato sospeso per un totale di.
        '''</summary>
        Friend ReadOnly Property Il_ticket_è_stato_sospeso_per_un_totale_di() As String
            Get
                Return ResourceManager.GetString("Il_ticket_è_stato_sospeso_per_un_totale_di", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il ticket ha un fornitore esterno.
        '''</summary>
        Friend ReadOnly Property Il_ticket_ha_un_fornitore_esterno() As String
            Get
                Return ResourceManager.GetString("Il_ticket_ha_un_fornitore_esterno", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il ticket non deve essere approvato..
        '''</summary>
        Friend ReadOnly Property Il_ticket_non_deve_essere_approvato() As String
            Get
                Return ResourceManager.GetString("Il_ticket_non_deve_essere_approvato", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il ticket non è ancora stato approvato.
        '''</summary>
        Friend ReadOnly Property Il_ticket_non_è_ancora_stato_approvato() As String
            Get
                Return ResourceManager.GetString("Il_ticket_non_è_ancora_stato_approvato", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il ticket non è in uno stato compatibile con la richiesta.
        '''</summary>
        Friend ReadOnly Property Il_ticket_non_è_in_uno_stato_compatibile_con_la_richiesta() As String
            Get
                Return ResourceManager.GetString("Il_ticket_non_è_in_uno_stato_compatibile_con_la_richiesta", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il ticket non è né approvato né disapprovato.
        '''</summary>
        Friend ReadOnly Property Il_ticket_non_è_né_approvato_né_disapprovato() As String
            Get
                Return ResourceManager.GetString("Il_ticket_non_è_né_approvato_né_disapprovato", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il ticket non è stato ancora valutato..
        '''</summary>
        Friend ReadOnly Property Il_ticket_non_è_stato_ancora_valutato() As String
            Get
                Return ResourceManager.GetString("Il_ticket_non_è_stato_ancora_valutato", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il ticket non è valutabile perché il contratto non consente la valutazione dei ticket..
        '''</summary>
        Friend ReadOnly Property Il_ticket_non_è_valutabile_perché_il_contratto_non_consente_la_valutazione_dei_ticket() As String
            Get
                Return ResourceManager.GetString("Il_ticket_non_è_valutabile_perché_il_contratto_non_consente_la_valutazione_dei_ti" &
                        "cket", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il ticket non è valutabile perché l&apos;organizzazione non consente la valutazione dei ticket senza contratto..
        '''</summary>
        Friend ReadOnly Property Il_ticket_non_è_valutabile_perché_l_organizzazione_non_consente_la_valutazione_dei_ticket_senza_contratto() As String
            Get
                Return ResourceManager.GetString("Il_ticket_non_è_valutabile_perché_l_organizzazione_non_consente_la_valutazione_de" &
                        "i_ticket_senza_contratto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il ticket non è valutabile perché non è stato ancora chiuso..
        '''</summary>
        Friend ReadOnly Property Il_ticket_non_è_valutabile_perché_non_è_stato_ancora_chiuso() As String
            Get
                Return ResourceManager.GetString("Il_ticket_non_è_valutabile_perché_non_è_stato_ancora_chiuso", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il ticket richiede l&apos;approvazione..
        '''</summary>
        Friend ReadOnly Property Il_ticket_richiede_l_approvazione() As String
            Get
                Return ResourceManager.GetString("Il_ticket_richiede_l_approvazione", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il tipo della lista è errato.
        '''</summary>
        Friend ReadOnly Property Il_tipo_della_lista_è_errato() As String
            Get
                Return ResourceManager.GetString("Il_tipo_della_lista_è_errato", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il tipo di copertura del contratto corrente non è utilizzabile con il tipo di problema selezionato e quindi è stato sostituito automaticamente.
        '''</summary>
        Friend ReadOnly Property Il_tipo_di_copertura_del_contratto_corrente_non_è_utilizzabile_con_il_tipo_di_problema_selezionato_e_quindi_è_stato_sostituito_automaticamente() As String
            Get
                Return ResourceManager.GetString("Il_tipo_di_copertura_del_contratto_corrente_non_è_utilizzabile_con_il_tipo_di_pr" &
                        "oblema_selezionato_e_quindi_è_stato_sostituito_automaticamente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il tipo di copertura precedentemente assegnato al ticket non è autorizzato per il nuovo tipo di problema. Vuoi proseguire?.
        '''</summary>
        Friend ReadOnly Property Il_tipo_di_copertura_precedentemente_assegnato_al_ticket_non_è_autorizzato_per_il_nuovo_tipo_di_problema() As String
            Get
                Return ResourceManager.GetString("Il_tipo_di_copertura_precedentemente_assegnato_al_ticket_non_è_autorizzato_per_il" &
                        "_nuovo_tipo_di_problema", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il tipo di gruppo di supporto di primo livello precedentemente assegnato al ticket non è autorizzato per il nuovo tipo di problema. Vuoi proseguire?.
        '''</summary>
        Friend ReadOnly Property Il_tipo_di_gruppo_di_supporto_di_primo_livello_precedentemente_assegnato_al_ticket_non_è_autorizzato_per_il_nuovo_tipo_di_problema() As String
            Get
                Return ResourceManager.GetString("Il_tipo_di_gruppo_di_supporto_di_primo_livello_precedentemente_assegnato_al_ticke" &
                        "t_non_è_autorizzato_per_il_nuovo_tipo_di_problema", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il tipo di gruppo di supporto di secondo livello precedentemente assegnato al ticket non è autorizzato per il nuovo tipo di problema. Vuoi proseguire?.
        '''</summary>
        Friend ReadOnly Property Il_tipo_di_gruppo_di_supporto_di_secondo_livello_precedentemente_assegnato_al_ticket_non_è_autorizzato_per_il_nuovo_tipo_di_problema() As String
            Get
                Return ResourceManager.GetString("Il_tipo_di_gruppo_di_supporto_di_secondo_livello_precedentemente_assegnato_al_tic" &
                        "ket_non_è_autorizzato_per_il_nuovo_tipo_di_problema", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il tipo di priorità del contratto corrente non è utilizzabile con il tipo di problema selezionato e quindi è stato sostituito automaticamente.
        '''</summary>
        Friend ReadOnly Property Il_tipo_di_priorità_del_contratto_corrente_non_è_utilizzabile_con_il_tipo_di_problema_selezionato_e_quindi_è_stato_sostituito_automaticamente() As String
            Get
                Return ResourceManager.GetString("Il_tipo_di_priorità_del_contratto_corrente_non_è_utilizzabile_con_il_tipo_di_pro" &
                        "blema_selezionato_e_quindi_è_stato_sostituito_automaticamente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il tipo di priorità precedentemente assegnato al ticket non è autorizzato per il nuovo tipo di problema. Vuoi proseguire?.
        '''</summary>
        Friend ReadOnly Property Il_tipo_di_priorità_precedentemente_assegnato_al_ticket_non_è_autorizzato_per_il_nuovo_tipo_di_problema() As String
            Get
                Return ResourceManager.GetString("Il_tipo_di_priorità_precedentemente_assegnato_al_ticket_non_è_autorizzato_per_il_" &
                        "nuovo_tipo_di_problema", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il tipo di problema selezionato non ammette alcun tipo di configurazione per fornitori e contratti di supporto..
        '''</summary>
        Friend ReadOnly Property Il_tipo_di_problema_selezionato_non_ammette_alcun_tipo_di_configurazione_per_fornitori_e_contratti_di_supporto() As String
            Get
                Return ResourceManager.GetString("Il_tipo_di_problema_selezionato_non_ammette_alcun_tipo_di_configurazione_per_forni" &
                        "tori_e_contratti_di_supporto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il tipo di problema selezionato non ammette alcun tipo di configurazione per i contratti di supporto..
        '''</summary>
        Friend ReadOnly Property Il_tipo_di_problema_selezionato_non_ammette_alcun_tipo_di_configurazione_per_i_contratti_di_supporto() As String
            Get
                Return ResourceManager.GetString("Il_tipo_di_problema_selezionato_non_ammette_alcun_tipo_di_configurazione_per_i_con" &
                        "tratti_di_supporto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il tipo di problema selezionato non ammette alcun tipo di configurazione per i fornitori..
        '''</summary>
        Friend ReadOnly Property Il_tipo_di_problema_selezionato_non_ammette_alcun_tipo_di_configurazione_per_i_fornitori() As String
            Get
                Return ResourceManager.GetString("Il_tipo_di_problema_selezionato_non_ammette_alcun_tipo_di_configurazione_per_i_for" &
                        "nitori", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il tipo di problema selezionato non ammette alcun tipo di configurazione per i gruppi di supporto autorizzati all&apos;assegnazione dei ticket..
        '''</summary>
        Friend ReadOnly Property Il_tipo_di_problema_selezionato_non_ammette_alcun_tipo_di_configurazione_per_i_gruppi_di_supporto_autorizzati_all_assegnazione_dei_ticket() As String
            Get
                Return ResourceManager.GetString("Il_tipo_di_problema_selezionato_non_ammette_alcun_tipo_di_configurazione_per_i_gru" &
                        "ppi_di_supporto_autorizzati_all_assegnazione_dei_ticket", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il tipo di problema selezionato non ammette alcun tipo di configurazione per i gruppi di supporto autorizzati alla chiusura dei ticket..
        '''</summary>
        Friend ReadOnly Property Il_tipo_di_problema_selezionato_non_ammette_alcun_tipo_di_configurazione_per_i_gruppi_di_supporto_autorizzati_alla_chiusura_dei_ticket() As String
            Get
                Return ResourceManager.GetString("Il_tipo_di_problema_selezionato_non_ammette_alcun_tipo_di_configurazione_per_i_gru" &
                        "ppi_di_supporto_autorizzati_alla_chiusura_dei_ticket", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il tipo di problema selezionato non ha contratti utilizzabili.
        '''</summary>
        Friend ReadOnly Property Il_tipo_di_problema_selezionato_non_ha_contratti_utilizzabili() As String
            Get
                Return ResourceManager.GetString("Il_tipo_di_problema_selezionato_non_ha_contratti_utilizzabili", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il tipo di problema selezionato non ha coperture utilizzabili.
        '''</summary>
        Friend ReadOnly Property Il_tipo_di_problema_selezionato_non_ha_coperture_utilizzabili() As String
            Get
                Return ResourceManager.GetString("Il_tipo_di_problema_selezionato_non_ha_coperture_utilizzabili", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il tipo di problema selezionato non ha fornitori utilizzabili.
        '''</summary>
        Friend ReadOnly Property Il_tipo_di_problema_selezionato_non_ha_fornitori_utilizzabili() As String
            Get
                Return ResourceManager.GetString("Il_tipo_di_problema_selezionato_non_ha_fornitori_utilizzabili", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il tipo di problema selezionato non ha gruppi di supporto utilizzabili.
        '''</summary>
        Friend ReadOnly Property Il_tipo_di_problema_selezionato_non_ha_gruppi_di_supporto_utilizzabili() As String
            Get
                Return ResourceManager.GetString("Il_tipo_di_problema_selezionato_non_ha_gruppi_di_supporto_utilizzabili", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il tipo di problema selezionato non ha priorità utilizzabili.
        '''</summary>
        Friend ReadOnly Property Il_tipo_di_problema_selezionato_non_ha_priorità_utilizzabili() As String
            Get
                Return ResourceManager.GetString("Il_tipo_di_problema_selezionato_non_ha_priorità_utilizzabili", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il tipo di problema selezionato non ha tipi di copertura utilizzabili.
        '''</summary>
        Friend ReadOnly Property Il_tipo_di_problema_selezionato_non_ha_tipi_di_copertura_utilizzabili() As String
            Get
                Return ResourceManager.GetString("Il_tipo_di_problema_selezionato_non_ha_tipi_di_copertura_utilizzabili", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il tipo di problema selezionato non ha tipi di gruppo di supporto di primo livello utilizzabili.
        '''</summary>
        Friend ReadOnly Property Il_tipo_di_problema_selezionato_non_ha_tipi_di_gruppo_di_supporto_di_primo_livello_utilizzabili() As String
            Get
                Return ResourceManager.GetString("Il_tipo_di_problema_selezionato_non_ha_tipi_di_gruppo_di_supporto_di_primo_livello_" &
                        "utilizzabili", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il tipo di problema selezionato non ha tipi di gruppo di supporto di secondo livello utilizzabili.
        '''</summary>
        Friend ReadOnly Property Il_tipo_di_problema_selezionato_non_ha_tipi_di_gruppo_di_supporto_di_secondo_livello_utilizzabili() As String
            Get
                Return ResourceManager.GetString("Il_tipo_di_problema_selezionato_non_ha_tipi_di_gruppo_di_supporto_di_secondo_livel" &
                        "lo_utilizzabili", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il tipo di problema selezionato non ha tipi di priorità utilizzabili.
        '''</summary>
        Friend ReadOnly Property Il_tipo_di_problema_selezionato_non_ha_tipi_di_priorità_utilizzabili() As String
            Get
                Return ResourceManager.GetString("Il_tipo_di_problema_selezionato_non_ha_tipi_di_priorità_utilizzabili", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il tipo di problema selezionato non ha tipi di soluzione di primo livello utilizzabili.
        '''</summary>
        Friend ReadOnly Property Il_tipo_di_problema_selezionato_non_ha_tipi_di_soluzione_di_primo_livello_utilizzabili() As String
            Get
                Return ResourceManager.GetString("Il_tipo_di_problema_selezionato_non_ha_tipi_di_soluzione_di_primo_livello_utilizzab" &
                        "ili", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il tipo di problema selezionato non ha tipi di soluzione di primo livello utilizzabili per la chiusura del ticket..
        '''</summary>
        Friend ReadOnly Property Il_tipo_di_problema_selezionato_non_ha_tipi_di_soluzione_di_primo_livello_utilizzabili_per_la_chiusura_del_ticket() As String
            Get
                Return ResourceManager.GetString("Il_tipo_di_problema_selezionato_non_ha_tipi_di_soluzione_di_primo_livello_utilizza" &
                        "bili_per_la_chiusura_del_ticket", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il tipo di problema selezionato non ha tipi di soluzione di primo livello utilizzabili per la disapprovazione del ticket..
        '''</summary>
        Friend ReadOnly Property Il_tipo_di_problema_selezionato_non_ha_tipi_di_soluzione_di_primo_livello_utilizzabili_per_la_disapprovazione_del_ticket() As String
            Get
                Return ResourceManager.GetString("Il_tipo_di_problema_selezionato_non_ha_tipi_di_soluzione_di_primo_livello_utilizza" &
                        "bili_per_la_disapprovazione_del_ticket", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il tipo di problema selezionato non ha tipi di soluzione di secondo livello utilizzabili.
        '''</summary>
        Friend ReadOnly Property Il_tipo_di_problema_selezionato_non_ha_tipi_di_soluzione_di_secondo_livello_utilizzabili() As String
            Get
                Return ResourceManager.GetString("Il_tipo_di_problema_selezionato_non_ha_tipi_di_soluzione_di_secondo_livello_utiliz" &
                        "zabili", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il tipo di problema selezionato non ha tipi di soluzione di secondo livello utilizzabili per la chiusura del ticket.
        '''</summary>
        Friend ReadOnly Property Il_tipo_di_problema_selezionato_non_ha_tipi_di_soluzione_di_secondo_livello_utilizzabili_per_la_chiusura_del_ticket() As String
            Get
                Return ResourceManager.GetString("Il_tipo_di_problema_selezionato_non_ha_tipi_di_soluzione_di_secondo_livello_utiliz" &
                        "zabili_per_la_chiusura_del_ticket", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Ricerca una stringa localizzata simile a Il tipo di problema selezionato non ha tipi di soluzione di secondo livello utilizzabili per la disapprovazione del ticket..
        '''</summary>
        Friend ReadOnly Property Il_tipo_di_problema_selezionato_non_ha_tipi_di_soluzione_di_secondo_livello_utilizzabili_per_la_disapprovazione_del_ticket() As String
            Get
                Return ResourceManager.GetString("Il_tipo_di_problema_selezionato_non_ha_tipi_di_soluzione_di_secondo_livello_utiliz" &
                        "zabili_per_la_disapprovazione_del_ticket", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
