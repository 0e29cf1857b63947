Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("LanleRix.DBM.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        Friend ReadOnly Property A_causa_di_un_errore_in_fase_di_ripristino_del_database_non_è_stato_possibile_annullare_le_modifiche_fino_a_questo_punto_Si_consiglia_di_chiedere_all_amministratore_del_server_SQL_di_ripristinare_manualmente_il_file_di_backup() As String
            Get
                Return ResourceManager.GetString("A_causa_di_un_errore_in_fase_di_ripristino_del_database_non_è_stato_possibile_annullare_le_modifiche_fino_a_questo_punto_Si_consiglia_di_chiedere_all_amministratore_del_server_SQL_di_ripristinare_manualmente_il_file_di_backup", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property A_causa_di_un_errore_nella_procedura_il_database_verrà_ripristinato() As String
            Get
                Return ResourceManager.GetString("A_causa_di_un_errore_nella_procedura_il_database_verrà_ripristinato", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Aggiornamento_a() As String
            Get
                Return ResourceManager.GetString("Aggiornamento_a", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Aggiornamento_dalla_versione() As String
            Get
                Return ResourceManager.GetString("Aggiornamento_dalla_versione", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Aggiornamento_del_database_in_corso() As String
            Get
                Return ResourceManager.GetString("Aggiornamento_del_database_in_corso", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Aggiornamento_diritti_del_proprietario_del_database() As String
            Get
                Return ResourceManager.GetString("Aggiornamento_diritti_del_proprietario_del_database", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Aggiornamento_globale() As String
            Get
                Return ResourceManager.GetString("Aggiornamento_globale", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Aggiornamento_guidato_database() As String
            Get
                Return ResourceManager.GetString("Aggiornamento_guidato_database", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Alcune_configurazioni_di_protezione_di_Microsoft_Framework_impediscono_a_questo_programma_di_continuare_Impostare_un_livello_di_attendibilità_maggiore_per_questa_applicazione_dalla_console_di_configurazione_di_Microsoft_Framework() As String
            Get
                Return ResourceManager.GetString("Alcune_configurazioni_di_protezione_di_Microsoft_Framework_impediscono_a_questo_programma_di_continuare_Impostare_un_livello_di_attendibilità_maggiore_per_questa_applicazione_dalla_console_di_configurazione_di_Microsoft_Framework", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property alla_versione() As String
            Get
                Return ResourceManager.GetString("alla_versione", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Anche_se_la_procedura_di_aggiornamento_può_continuare_si_consiglia_di_comunicare_il_messaggio_all_amministratore() As String
            Get
                Return ResourceManager.GetString("Anche_se_la_procedura_di_aggiornamento_può_continuare_si_consiglia_di_comunicare_il_messaggio_all_amministratore", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Annulla() As String
            Get
                Return ResourceManager.GetString("Annulla", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Assegnazione_diritti_per() As String
            Get
                Return ResourceManager.GetString("Assegnazione_diritti_per", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Assegnazione_proprietario() As String
            Get
                Return ResourceManager.GetString("Assegnazione_proprietario", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Attendere_il_riavvio_del_servizio() As String
            Get
                Return ResourceManager.GetString("Attendere_il_riavvio_del_servizio", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Attendere_l_arresto_del_servizio() As String
            Get
                Return ResourceManager.GetString("Attendere_l_arresto_del_servizio", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Attendere_l_avvio_del_servizio() As String
            Get
                Return ResourceManager.GetString("Attendere_l_avvio_del_servizio", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Attenzione() As String
            Get
                Return ResourceManager.GetString("Attenzione", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Attiva_database_trustworthy() As String
            Get
                Return ResourceManager.GetString("Attiva_database_trustworthy", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Attivazione_database() As String
            Get
                Return ResourceManager.GetString("Attivazione_database", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Attivazione_del_database() As String
            Get
                Return ResourceManager.GetString("Attivazione_del_database", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Attivazione_guidata_database() As String
            Get
                Return ResourceManager.GetString("Attivazione_guidata_database", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Attivazione_in_corso() As String
            Get
                Return ResourceManager.GetString("Attivazione_in_corso", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Avanti() As String
            Get
                Return ResourceManager.GetString("Avanti", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Avvio_aggiornamento() As String
            Get
                Return ResourceManager.GetString("Avvio_aggiornamento", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Avvio_attivazione() As String
            Get
                Return ResourceManager.GetString("Avvio_attivazione", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Avvio_installazione() As String
            Get
                Return ResourceManager.GetString("Avvio_installazione", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Avviso_licenza() As String
            Get
                Return ResourceManager.GetString("Avviso_licenza", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Backup() As String
            Get
                Return ResourceManager.GetString("Backup", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Backup_del_database() As String
            Get
                Return ResourceManager.GetString("Backup_del_database", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Caricamento_nuovo_assembly() As String
            Get
                Return ResourceManager.GetString("Caricamento_nuovo_assembly", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Caricamento_nuovo_assembly_EXTERNAL_ACCESS() As String
            Get
                Return ResourceManager.GetString("Caricamento_nuovo_assembly_EXTERNAL_ACCESS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Caricamento_nuovo_assembly_SAFE() As String
            Get
                Return ResourceManager.GetString("Caricamento_nuovo_assembly_SAFE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Chiave_attivazione() As String
            Get
                Return ResourceManager.GetString("Chiave_attivazione", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Chiave_di_attivazione_di_LanleRix() As String
            Get
                Return ResourceManager.GetString("Chiave_di_attivazione_di_LanleRix", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Chiudi() As String
            Get
                Return ResourceManager.GetString("Chiudi", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Chiusura_connessioni() As String
            Get
                Return ResourceManager.GetString("Chiusura_connessioni", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Confermi_l_operazione() As String
            Get
                Return ResourceManager.GetString("Confermi_l_operazione", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Connessione() As String
            Get
                Return ResourceManager.GetString("Connessione", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Connessione_locale() As String
            Get
                Return ResourceManager.GetString("Connessione_locale", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Connessione_remota() As String
            Get
                Return ResourceManager.GetString("Connessione_remota", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Controllo_CLR_Enabled() As String
            Get
                Return ResourceManager.GetString("Controllo_CLR_Enabled", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Creazione() As String
            Get
                Return ResourceManager.GetString("Creazione", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Creazione_database() As String
            Get
                Return ResourceManager.GetString("Creazione_database", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Creazione_del_database_in_corso() As String
            Get
                Return ResourceManager.GetString("Creazione_del_database_in_corso", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Creazione_guidata_database() As String
            Get
                Return ResourceManager.GetString("Creazione_guidata_database", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Creazione_ruoli_predefiniti_del_database() As String
            Get
                Return ResourceManager.GetString("Creazione_ruoli_predefiniti_del_database", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Creazione_tabella() As String
            Get
                Return ResourceManager.GetString("Creazione_tabella", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Dal_momento_che_si_è_scelto_di_non_eseguire_un_backup_all_inizio_della_procedura_non_è_stato_possibile_eseguire_il_ripristino_automatico_del_database_Si_consiglia_di_chiedere_all_amministratore_del_server_SQL_di_ripristinare_il_database_alla_data_più_recente_disponibile() As String
            Get
                Return ResourceManager.GetString("Dal_momento_che_si_è_scelto_di_non_eseguire_un_backup_all_inizio_della_procedura_non_è_stato_possibile_eseguire_il_ripristino_automatico_del_database_Si_consiglia_di_chiedere_all_amministratore_del_server_SQL_di_ripristinare_il_database_alla_data_più_recente_disponibile", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Database() As String
            Get
                Return ResourceManager.GetString("Database", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Database_da_attivare() As String
            Get
                Return ResourceManager.GetString("Database_da_attivare", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Disabilita_ricerca_full_text() As String
            Get
                Return ResourceManager.GetString("Disabilita_ricerca_full_text", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Disattivazione_del_database() As String
            Get
                Return ResourceManager.GetString("Disattivazione_del_database", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Eliminazione() As String
            Get
                Return ResourceManager.GetString("Eliminazione", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Eliminazione_assembly() As String
            Get
                Return ResourceManager.GetString("Eliminazione_assembly", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Eliminazione_database() As String
            Get
                Return ResourceManager.GetString("Eliminazione_database", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Errori_riscontrati_durante_il_backup_del_database() As String
            Get
                Return ResourceManager.GetString("Errori_riscontrati_durante_il_backup_del_database", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Errori_riscontrati_durante_il_caricamento_delle_istanze_valide_di_Microsoft_SQL_Server_Risolvere_i_problemi_riscontrati_e_ripetere_l_operazione() As String
            Get
                Return ResourceManager.GetString("Errori_riscontrati_durante_il_caricamento_delle_istanze_valide_di_Microsoft_SQL_Server_Risolvere_i_problemi_riscontrati_e_ripetere_l_operazione", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Errori_riscontrati_durante_il_ripristino_del_database() As String
            Get
                Return ResourceManager.GetString("Errori_riscontrati_durante_il_ripristino_del_database", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Errori_riscontrati_durante_l_aggiornamento_del_database() As String
            Get
                Return ResourceManager.GetString("Errori_riscontrati_durante_l_aggiornamento_del_database", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Errori_riscontrati_durante_l_attivazione_del_database() As String
            Get
                Return ResourceManager.GetString("Errori_riscontrati_durante_l_attivazione_del_database", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Errori_riscontrati_durante_la_creazione_del_database() As String
            Get
                Return ResourceManager.GetString("Errori_riscontrati_durante_la_creazione_del_database", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Esecuzione_script_finali() As String
            Get
                Return ResourceManager.GetString("Esecuzione_script_finali", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Esecuzione_script_iniziali() As String
            Get
                Return ResourceManager.GetString("Esecuzione_script_iniziali", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Esegui_un_backup_del_database_in_una_cartella_di_rete_prima_di_lanciare_l_aggiornamento() As String
            Get
                Return ResourceManager.GetString("Esegui_un_backup_del_database_in_una_cartella_di_rete_prima_di_lanciare_l_aggiornamento", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Esegui_un_backup_del_database_nella_cartella_predefinita_prima_di_lanciare_l_aggiornamento() As String
            Get
                Return ResourceManager.GetString("Esegui_un_backup_del_database_nella_cartella_predefinita_prima_di_lanciare_l_aggiornamento", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Eseguito_con_avvisi() As String
            Get
                Return ResourceManager.GetString("Eseguito_con_avvisi", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Eseguito_correttamente() As String
            Get
                Return ResourceManager.GetString("Eseguito_correttamente", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property File_attivazione_di_LanleRix() As String
            Get
                Return ResourceManager.GetString("File_attivazione_di_LanleRix", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property File_salvato_correttamente() As String
            Get
                Return ResourceManager.GetString("File_salvato_correttamente", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property File_TXT() As String
            Get
                Return ResourceManager.GetString("File_TXT", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Il_database() As String
            Get
                Return ResourceManager.GetString("Il_database", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Il_database_esiste_già() As String
            Get
                Return ResourceManager.GetString("Il_database_esiste_già", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Il_database_non_può_essere_ulteriormente_aggiornato() As String
            Get
                Return ResourceManager.GetString("Il_database_non_può_essere_ulteriormente_aggiornato", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Il_database_non_è_stato_trovato() As String
            Get
                Return ResourceManager.GetString("Il_database_non_è_stato_trovato", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Il_database_specificato() As String
            Get
                Return ResourceManager.GetString("Il_database_specificato", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Il_database_specificato_ha_una_chiave_di_attivazione_che_è_incompatibile_con_la_futura_versione_e_pertanto_è_necessario_specificare_una_nuova_chiave_di_attivazione_per_completare_il_processo_di_aggiornamento() As String
            Get
                Return ResourceManager.GetString("Il_database_specificato_ha_una_chiave_di_attivazione_che_è_incompatibile_con_la_futura_versione_e_pertanto_è_necessario_specificare_una_nuova_chiave_di_attivazione_per_completare_il_processo_di_aggiornamento", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Il_database_specificato_ha_una_licenza() As String
            Get
                Return ResourceManager.GetString("Il_database_specificato_ha_una_licenza", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Il_database_specificato_non_esiste() As String
            Get
                Return ResourceManager.GetString("Il_database_specificato_non_esiste", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Il_database_specificato_non_esiste_o_non_è_un_database_LanleRix_della_versione_richiesta() As String
            Get
                Return ResourceManager.GetString("Il_database_specificato_non_esiste_o_non_è_un_database_LanleRix_della_versione_richiesta", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Il_database_specificato_è_fuori_dai_limiti_della_licenza_e_pertanto_richiede_una_chiave_di_attivazione_compatibile_con_la_nuova_versione_per_completare_il_processo_di_aggiornamento() As String
            Get
                Return ResourceManager.GetString("Il_database_specificato_è_fuori_dai_limiti_della_licenza_e_pertanto_richiede_una_chiave_di_attivazione_compatibile_con_la_nuova_versione_per_completare_il_processo_di_aggiornamento", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Il_database_specificato_è_già_aggiornato() As String
            Get
                Return ResourceManager.GetString("Il_database_specificato_è_già_aggiornato", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Il_DBA_deve_impostare_la_proprietà_EXTERNAL_ACCESS_dell_assembly_LanleRixDatabase_manualmente() As String
            Get
                Return ResourceManager.GetString("Il_DBA_deve_impostare_la_proprietà_EXTERNAL_ACCESS_dell_assembly_LanleRixDatabase_manualmente", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Il_nodo_locale_del_cluster_non_è_attivo_Occorre_spostare_il_servizio_su_questo_nodo_per_poter_proseguire() As String
            Get
                Return ResourceManager.GetString("Il_nodo_locale_del_cluster_non_è_attivo_Occorre_spostare_il_servizio_su_questo_nodo_per_poter_proseguire", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Il_nome_del_database_non_corrisponde_a_quello_riportato_nella_chiave() As String
            Get
                Return ResourceManager.GetString("Il_nome_del_database_non_corrisponde_a_quello_riportato_nella_chiave", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Il_nome_del_server_non_corrisponde_a_quello_riportato_nella_chiave() As String
            Get
                Return ResourceManager.GetString("Il_nome_del_server_non_corrisponde_a_quello_riportato_nella_chiave", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ILLIMITATI() As String
            Get
                Return ResourceManager.GetString("ILLIMITATI", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_leggere_la_versione_del_database() As String
            Get
                Return ResourceManager.GetString("Impossibile_leggere_la_versione_del_database", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_leggere_le_impostazioni_dell_applicazione() As String
            Get
                Return ResourceManager.GetString("Impossibile_leggere_le_impostazioni_dell_applicazione", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_proseguire_Manca_una_connessione_valida_a_Microsoft_SQL_Server() As String
            Get
                Return ResourceManager.GetString("Impossibile_proseguire_Manca_una_connessione_valida_a_Microsoft_SQL_Server", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossibile_proseguire_Non_è_stato_possibile_avviare_il_servizio_Microsoft_SQL_Server() As String
            Get
                Return ResourceManager.GetString("Impossibile_proseguire_Non_è_stato_possibile_avviare_il_servizio_Microsoft_SQL_Server", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Imposta_EXTERNAL_ACCESS() As String
            Get
                Return ResourceManager.GetString("Imposta_EXTERNAL_ACCESS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Imposta_MULTI_USER() As String
            Get
                Return ResourceManager.GetString("Imposta_MULTI_USER", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Imposta_SINGLE_USER() As String
            Get
                Return ResourceManager.GetString("Imposta_SINGLE_USER", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Imposta_TRUSTWORTHY() As String
            Get
                Return ResourceManager.GetString("Imposta_TRUSTWORTHY", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impostare_un_percorso_per_il_file_di_backup_prima_di_procedere_al_passo_successivo_della_procedura() As String
            Get
                Return ResourceManager.GetString("Impostare_un_percorso_per_il_file_di_backup_prima_di_procedere_al_passo_successivo_della_procedura", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impostazione_protezione_predefinita() As String
            Get
                Return ResourceManager.GetString("Impostazione_protezione_predefinita", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property in_esecuzione() As String
            Get
                Return ResourceManager.GetString("in_esecuzione", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Indietro() As String
            Get
                Return ResourceManager.GetString("Indietro", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Inizio() As String
            Get
                Return ResourceManager.GetString("Inizio", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property L_aggiornamento_del_database_di_LanleRix_è_disattivato_nelle_versioni_beta_di_LanleRix_Console() As String
            Get
                Return ResourceManager.GetString("L_aggiornamento_del_database_di_LanleRix_è_disattivato_nelle_versioni_beta_di_LanleRix_Console", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property L_aggiornamento_del_database_ha_restituito_un_avviso() As String
            Get
                Return ResourceManager.GetString("L_aggiornamento_del_database_ha_restituito_un_avviso", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property L_assembly_più_recente_disponibile_con_questa_versione_di_LanleRix_Console_ha_una_versione_precedente_a_quella_del_database() As String
            Get
                Return ResourceManager.GetString("L_assembly_più_recente_disponibile_con_questa_versione_di_LanleRix_Console_ha_una_versione_precedente_a_quella_del_database", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property L_attivazione_del_database_di_LanleRix_è_disattivata_nelle_versioni_beta_di_LanleRix_Console() As String
            Get
                Return ResourceManager.GetString("L_attivazione_del_database_di_LanleRix_è_disattivata_nelle_versioni_beta_di_LanleRix_Console", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property L_utente_proprietario_deve_essere_specificato_nella_forma_Nome_Dominio_Nome_Utente_Non_possono_essere_usati_utenti_di_tipo_SQL() As String
            Get
                Return ResourceManager.GetString("L_utente_proprietario_deve_essere_specificato_nella_forma_Nome_Dominio_Nome_Utente_Non_possono_essere_usati_utenti_di_tipo_SQL", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property La_chiave_di_attivazione_è_scaduta() As String
            Get
                Return ResourceManager.GetString("La_chiave_di_attivazione_è_scaduta", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property La_chiave_non_può_essere_applicata_al_database_selezionato() As String
            Get
                Return ResourceManager.GetString("La_chiave_non_può_essere_applicata_al_database_selezionato", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property La_chiave_può_essere_applicata_al_database_selezionato() As String
            Get
                Return ResourceManager.GetString("La_chiave_può_essere_applicata_al_database_selezionato", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property La_chiave_specificata_nel_percorso_non_è_stata_trovata() As String
            Get
                Return ResourceManager.GetString("La_chiave_specificata_nel_percorso_non_è_stata_trovata", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property La_chiave_specificata_non_è_valida() As String
            Get
                Return ResourceManager.GetString("La_chiave_specificata_non_è_valida", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property La_chiave_specificata_è_valida() As String
            Get
                Return ResourceManager.GetString("La_chiave_specificata_è_valida", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property La_guida_in_linea_non_è_stata_trovata() As String
            Get
                Return ResourceManager.GetString("La_guida_in_linea_non_è_stata_trovata", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property La_licenza_caricata_nel_database_è_compatibile_con_la_versione_di_LanleRix_contenuta_in_questo_aggiornamento() As String
            Get
                Return ResourceManager.GetString("La_licenza_caricata_nel_database_è_compatibile_con_la_versione_di_LanleRix_contenuta_in_questo_aggiornamento", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property La_procedura_aggiornerà_il_database_all_ultima_versione_disponibile() As String
            Get
                Return ResourceManager.GetString("La_procedura_aggiornerà_il_database_all_ultima_versione_disponibile", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property La_procedura_attiverà_il_database_con_la_chiave_di_attivazione_fornita_da_LogiXtica() As String
            Get
                Return ResourceManager.GetString("La_procedura_attiverà_il_database_con_la_chiave_di_attivazione_fornita_da_LogiXtica", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property La_procedura_ha_generato_un_errore_inaspettato_e_per_questo_motivo_il_database_è_stato_ripristinato_automaticamente_Nessuna_modifica_è_stata_apportata_al_database_ma_si_consiglia_ugualmente_di_mettersi_in_contatto_con_il_servizio_di_supporto() As String
            Get
                Return ResourceManager.GetString("La_procedura_ha_generato_un_errore_inaspettato_e_per_questo_motivo_il_database_è_stato_ripristinato_automaticamente_Nessuna_modifica_è_stata_apportata_al_database_ma_si_consiglia_ugualmente_di_mettersi_in_contatto_con_il_servizio_di_supporto", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property La_procedura_non_è_stata_avviata_a_causa_di_un_errore_in_fase_di_backup_del_database() As String
            Get
                Return ResourceManager.GetString("La_procedura_non_è_stata_avviata_a_causa_di_un_errore_in_fase_di_backup_del_database", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property La_procedura_richiederà_una_connessione_valida_a_un_server_Microsoft_SQL_Server_2008_R2_o_versione_superiore_dove_creare_il_database_di_LanleRix() As String
            Get
                Return ResourceManager.GetString("La_procedura_richiederà_una_connessione_valida_a_un_server_Microsoft_SQL_Server_2008_R2_o_versione_superiore_dove_creare_il_database_di_LanleRix", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property La_versione_della_chiave_di_attivazione_non_è_quella_richiesta() As String
            Get
                Return ResourceManager.GetString("La_versione_della_chiave_di_attivazione_non_è_quella_richiesta", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property LanleRix_Console_non_contiene_le_informazioni_per_attivare_un_database_di_questa_versione() As String
            Get
                Return ResourceManager.GetString("LanleRix_Console_non_contiene_le_informazioni_per_attivare_un_database_di_questa_versione", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property LanleRix_Console_non_contiene_le_informazioni_per_creare_un_database_di_questa_versione() As String
            Get
                Return ResourceManager.GetString("LanleRix_Console_non_contiene_le_informazioni_per_creare_un_database_di_questa_versione", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Le_versioni_di_LanleRix_precedenti_alla_301_possono_essere_aggiornate_soltanto_su_un_server_Microsoft_SQL_Server_2008_R2_o_versione_inferiore() As String
            Get
                Return ResourceManager.GetString("Le_versioni_di_LanleRix_precedenti_alla_301_possono_essere_aggiornate_soltanto_su_un_server_Microsoft_SQL_Server_2008_R2_o_versione_inferiore", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Lettura_del_set_di_permessi_dell_assembly() As String
            Get
                Return ResourceManager.GetString("Lettura_del_set_di_permessi_dell_assembly", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Lettura_della_dimensione_del_database_Model() As String
            Get
                Return ResourceManager.GetString("Lettura_della_dimensione_del_database_Model", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Lettura_diritti_per() As String
            Get
                Return ResourceManager.GetString("Lettura_diritti_per", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Licenza_di_LanleRix_Connector() As String
            Get
                Return ResourceManager.GetString("Licenza_di_LanleRix_Connector", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Licenza_di_LanleRix_Connector_per_Microsoft_SCCM() As String
            Get
                Return ResourceManager.GetString("Licenza_di_LanleRix_Connector_per_Microsoft_SCCM", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Licenziato_a() As String
            Get
                Return ResourceManager.GetString("Licenziato_a", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Licenziato_il() As String
            Get
                Return ResourceManager.GetString("Licenziato_il", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Mai() As String
            Get
                Return ResourceManager.GetString("Mai", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Modifica_del_set_di_permessi_dell_assembly() As String
            Get
                Return ResourceManager.GetString("Modifica_del_set_di_permessi_dell_assembly", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Modifica_stato_database_InAggiornamento_FALSE() As String
            Get
                Return ResourceManager.GetString("Modifica_stato_database_InAggiornamento_FALSE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Modifica_stato_database_InAggiornamento_TRUE() As String
            Get
                Return ResourceManager.GetString("Modifica_stato_database_InAggiornamento_TRUE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Modifica_tabella() As String
            Get
                Return ResourceManager.GetString("Modifica_tabella", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Mostra_chiave() As String
            Get
                Return ResourceManager.GetString("Mostra_chiave", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property No() As String
            Get
                Return ResourceManager.GetString("No", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Nodi_del_cluster() As String
            Get
                Return ResourceManager.GetString("Nodi_del_cluster", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Nome_database() As String
            Get
                Return ResourceManager.GetString("Nome_database", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Nome_del_file_di_backup() As String
            Get
                Return ResourceManager.GetString("Nome_del_file_di_backup", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Nome_istanza() As String
            Get
                Return ResourceManager.GetString("Nome_istanza", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Nome_server() As String
            Get
                Return ResourceManager.GetString("Nome_server", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Non_eseguire_il_backup_del_database_prima_di_lanciare_l_aggiornamento() As String
            Get
                Return ResourceManager.GetString("Non_eseguire_il_backup_del_database_prima_di_lanciare_l_aggiornamento", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Non_eseguire_un_backup_di_LanleRix_potrebbe_lasciare_il_database_in_uno_stato_non_più_funzionante_qualora_il_processo_di_aggiornamento_dovesse_fallire_Si_consiglia_di_chiedere_all_amministratore_del_database_di_eseguire_manualmente_un_backup_prima_di_avviare_la_procedura() As String
            Get
                Return ResourceManager.GetString("Non_eseguire_un_backup_di_LanleRix_potrebbe_lasciare_il_database_in_uno_stato_non_più_funzionante_qualora_il_processo_di_aggiornamento_dovesse_fallire_Si_consiglia_di_chiedere_all_amministratore_del_database_di_eseguire_manualmente_un_backup_prima_di_avviare_la_procedura", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property NON_ESEGUITO() As String
            Get
                Return ResourceManager.GetString("NON_ESEGUITO", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property NON_LICENZIATO() As String
            Get
                Return ResourceManager.GetString("NON_LICENZIATO", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Non_è_stata_trovata_alcuna_istanza_valida_di_Microsoft_SQL_Server_sul_computer_locale_Sarà_possibile_utilizzare_soltanto_la_procedura_di_creazione_del_database_su_un_server_remoto() As String
            Get
                Return ResourceManager.GetString("Non_è_stata_trovata_alcuna_istanza_valida_di_Microsoft_SQL_Server_sul_computer_locale_Sarà_possibile_utilizzare_soltanto_la_procedura_di_creazione_del_database_su_un_server_remoto", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property non_è_un_database_LanleRix() As String
            Get
                Return ResourceManager.GetString("non_è_un_database_LanleRix", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Numero_di_oggetti_aggiornabili_automaticamente() As String
            Get
                Return ResourceManager.GetString("Numero_di_oggetti_aggiornabili_automaticamente", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Numero_di_oggetti_creabili_nel_database() As String
            Get
                Return ResourceManager.GetString("Numero_di_oggetti_creabili_nel_database", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property OK() As String
            Get
                Return ResourceManager.GetString("OK", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Passo() As String
            Get
                Return ResourceManager.GetString("Passo", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Percorso_cartella_di_backup() As String
            Get
                Return ResourceManager.GetString("Percorso_cartella_di_backup", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Percorso_cartella_di_rete() As String
            Get
                Return ResourceManager.GetString("Percorso_cartella_di_rete", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Percorso_chiave_attivazione() As String
            Get
                Return ResourceManager.GetString("Percorso_chiave_attivazione", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Percorso_di_creazione_database() As String
            Get
                Return ResourceManager.GetString("Percorso_di_creazione_database", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Percorso_predefinito() As String
            Get
                Return ResourceManager.GetString("Percorso_predefinito", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Premere_Avanti_per_proseguire() As String
            Get
                Return ResourceManager.GetString("Premere_Avanti_per_proseguire", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Premere_OK_per_completare_l_aggiornamento() As String
            Get
                Return ResourceManager.GetString("Premere_OK_per_completare_l_aggiornamento", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Premere_OK_per_completare_l_attivazione() As String
            Get
                Return ResourceManager.GetString("Premere_OK_per_completare_l_attivazione", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Premere_OK_per_completare_l_installazione() As String
            Get
                Return ResourceManager.GetString("Premere_OK_per_completare_l_installazione", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property prima_fase() As String
            Get
                Return ResourceManager.GetString("prima_fase", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Proprietario_del_database() As String
            Get
                Return ResourceManager.GetString("Proprietario_del_database", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Questa_versione_del_database_di_LanleRix_non_è_compatibile_con_versioni_di_Microsoft_SQL_Server_superiori_alla_versione_2008_R2() As String
            Get
                Return ResourceManager.GetString("Questa_versione_del_database_di_LanleRix_non_è_compatibile_con_versioni_di_Microsoft_SQL_Server_superiori_alla_versione_2008_R2", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Ripristino_del_database() As String
            Get
                Return ResourceManager.GetString("Ripristino_del_database", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Risultato() As String
            Get
                Return ResourceManager.GetString("Risultato", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Salvataggio_elenco() As String
            Get
                Return ResourceManager.GetString("Salvataggio_elenco", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Scadenza_licenza() As String
            Get
                Return ResourceManager.GetString("Scadenza_licenza", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Se_si_sceglie_questa_opzione_è_necessario_specificare_un_percorso_di_rete_che_sia_accessibile_all_account_di_servizio_del_server_SQL() As String
            Get
                Return ResourceManager.GetString("Se_si_sceglie_questa_opzione_è_necessario_specificare_un_percorso_di_rete_che_sia_accessibile_all_account_di_servizio_del_server_SQL", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property seconda_fase() As String
            Get
                Return ResourceManager.GetString("seconda_fase", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Selezionare_la_chiave_di_attivazione_del_database() As String
            Get
                Return ResourceManager.GetString("Selezionare_la_chiave_di_attivazione_del_database", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Si_consiglia_di_salvare_il_log_dell_operazione_di_aggiornamento_utilizzando_il_bottone_Salva_e_di_trasmettere_il_file_all_amministratore() As String
            Get
                Return ResourceManager.GetString("Si_consiglia_di_salvare_il_log_dell_operazione_di_aggiornamento_utilizzando_il_bottone_Salva_e_di_trasmettere_il_file_all_amministratore", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Si_ricorda_che_alla_fine_della_procedura_sarà_possibile_esportare_il_log_completo_dell_attività_premento_il_bottone_Salva() As String
            Get
                Return ResourceManager.GetString("Si_ricorda_che_alla_fine_della_procedura_sarà_possibile_esportare_il_log_completo_dell_attività_premento_il_bottone_Salva", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Tutti_i_dati_per_l_aggiornamento_del_database_sono_stati_raccolti() As String
            Get
                Return ResourceManager.GetString("Tutti_i_dati_per_l_aggiornamento_del_database_sono_stati_raccolti", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Tutti_i_dati_per_l_attivazione_del_database_sono_stati_raccolti() As String
            Get
                Return ResourceManager.GetString("Tutti_i_dati_per_l_attivazione_del_database_sono_stati_raccolti", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Tutti_i_dati_per_la_creazione_del_database_sono_stati_raccolti() As String
            Get
                Return ResourceManager.GetString("Tutti_i_dati_per_la_creazione_del_database_sono_stati_raccolti", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Tutti_i_file() As String
            Get
                Return ResourceManager.GetString("Tutti_i_file", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Un_database_con_il_nome_specificato_è_già_presente() As String
            Get
                Return ResourceManager.GetString("Un_database_con_il_nome_specificato_è_già_presente", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Utente_corrente() As String
            Get
                Return ResourceManager.GetString("Utente_corrente", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Versione_della_chiave_di_attivazione() As String
            Get
                Return ResourceManager.GetString("Versione_della_chiave_di_attivazione", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Versione_licenza_corrente() As String
            Get
                Return ResourceManager.GetString("Versione_licenza_corrente", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Versione_licenza_richiesta() As String
            Get
                Return ResourceManager.GetString("Versione_licenza_richiesta", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Vuoi_annullare_questa_procedura() As String
            Get
                Return ResourceManager.GetString("Vuoi_annullare_questa_procedura", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property È_stato_aggiornato_con_successo() As String
            Get
                Return ResourceManager.GetString("È_stato_aggiornato_con_successo", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property È_stato_aggiornato_con_uno_o_più_avvisi() As String
            Get
                Return ResourceManager.GetString("È_stato_aggiornato_con_uno_o_più_avvisi", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property è_stato_attivato_con_successo() As String
            Get
                Return ResourceManager.GetString("è_stato_attivato_con_successo", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property è_stato_creato_con_successo() As String
            Get
                Return ResourceManager.GetString("è_stato_creato_con_successo", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property è_stato_ripristinato_con_successo() As String
            Get
                Return ResourceManager.GetString("è_stato_ripristinato_con_successo", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property è_stato_salvato_con_successo() As String
            Get
                Return ResourceManager.GetString("è_stato_salvato_con_successo", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
