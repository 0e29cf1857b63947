Option Strict On
Option Explicit On

Namespace My.Resources

    Partial Friend Module Resources

        Friend ReadOnly Property Composizione_tipo_hardware() As String
            Get
                Return ResourceManager.GetString("Composizione_tipo_hardware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Con_questa_operazione_il_server_corrente_diventerà_l_unico_server_delegato_per_l_apertura_dei_ticket_di_assistenza() As String
            Get
                Return ResourceManager.GetString("Con_questa_operazione_il_server_corrente_diventerà_l_unico_server_delegato_per_l_ap" & _
                        "ertura_dei_ticket_di_assistenza", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Condivisione_dati() As String
            Get
                Return ResourceManager.GetString("Condivisione_dati", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Condivisione_script() As String
            Get
                Return ResourceManager.GetString("Condivisione_script", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Condivisioni_dati() As String
            Get
                Return ResourceManager.GetString("Condivisioni_dati", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Condivisioni_script() As String
            Get
                Return ResourceManager.GetString("Condivisioni_script", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Confermi_il_trasferimento_della_postazione() As String
            Get
                Return ResourceManager.GetString("Confermi_il_trasferimento_della_postazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Confermi_l_eliminazione_del_documento() As String
            Get
                Return ResourceManager.GetString("Confermi_l_eliminazione_del_documento", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Confermi_l_eliminazione_del_periodo_selezionato() As String
            Get
                Return ResourceManager.GetString("Confermi_l_eliminazione_del_periodo_selezionato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Confermi_l_eliminazione_del_Software_Provider() As String
            Get
                Return ResourceManager.GetString("Confermi_l_eliminazione_del_Software_Provider", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Confermi_l_eliminazione_della_classe_di_driver() As String
            Get
                Return ResourceManager.GetString("Confermi_l_eliminazione_della_classe_di_driver", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Confermi_l_eliminazione_della_connessione() As String
            Get
                Return ResourceManager.GetString("Confermi_l_eliminazione_della_connessione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Confermi_l_eliminazione_di_questa_estensione() As String
            Get
                Return ResourceManager.GetString("Confermi_l_eliminazione_di_questa_estensione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Confermi_l_eliminazione_di_questo_elemento() As String
            Get
                Return ResourceManager.GetString("Confermi_l_eliminazione_di_questo_elemento", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Confermi_l_eliminazione_di_questo_modulo() As String
            Get
                Return ResourceManager.GetString("Confermi_l_eliminazione_di_questo_modulo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Confermi_l_eliminazione_di_questo_oggetto() As String
            Get
                Return ResourceManager.GetString("Confermi_l_eliminazione_di_questo_oggetto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Confermi_l_eliminazione_di_questo_sito_IP() As String
            Get
                Return ResourceManager.GetString("Confermi_l_eliminazione_di_questo_sito_IP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Confermi_l_eliminazione_di_tutte_le_righe_del_log() As String
            Get
                Return ResourceManager.GetString("Confermi_l_eliminazione_di_tutte_le_righe_del_log", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Confermi_l_uscita_di_questa_postazione() As String
            Get
                Return ResourceManager.GetString("Confermi_l_uscita_di_questa_postazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Confermi_la_chiusura_della_finestra() As String
            Get
                Return ResourceManager.GetString("Confermi_la_chiusura_della_finestra", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Confermi_la_modifica_dei_permessi_di_accesso_per_l_oggetto() As String
            Get
                Return ResourceManager.GetString("Confermi_la_modifica_dei_permessi_di_accesso_per_l_oggetto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Confermi_la_tua_scelta() As String
            Get
                Return ResourceManager.GetString("Confermi_la_tua_scelta", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Confermi_lo_scaricamento_di_questo_oggetto() As String
            Get
                Return ResourceManager.GetString("Confermi_lo_scaricamento_di_questo_oggetto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Configura_ticket_senza_contratto() As String
            Get
                Return ResourceManager.GetString("Configura_ticket_senza_contratto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Configurazione() As String
            Get
                Return ResourceManager.GetString("Configurazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Configurazione_amministratori_locali() As String
            Get
                Return ResourceManager.GetString("Configurazione_amministratori_locali", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Configurazione_avvisi_automatici() As String
            Get
                Return ResourceManager.GetString("Configurazione_avvisi_automatici", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Configurazione_avviso_di_apertura_chiamata_invio_a_gruppo_di_supporto() As String
            Get
                Return ResourceManager.GetString("Configurazione_avviso_di_apertura_chiamata_invio_a_gruppo_di_supporto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Configurazione_avviso_di_apertura_chiamata_invio_a_utente() As String
            Get
                Return ResourceManager.GetString("Configurazione_avviso_di_apertura_chiamata_invio_a_utente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Configurazione_avviso_di_assegnazione_chiamata_invio_a_operatore() As String
            Get
                Return ResourceManager.GetString("Configurazione_avviso_di_assegnazione_chiamata_invio_a_operatore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Configurazione_avviso_di_chiusura_chiamata_invio_a_operatore() As String
            Get
                Return ResourceManager.GetString("Configurazione_avviso_di_chiusura_chiamata_invio_a_operatore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Configurazione_avviso_di_chiusura_chiamata_invio_a_utente() As String
            Get
                Return ResourceManager.GetString("Configurazione_avviso_di_chiusura_chiamata_invio_a_utente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Configurazione_avviso_di_riattivazione_chiamata_invio_a_operatore() As String
            Get
                Return ResourceManager.GetString("Configurazione_avviso_di_riattivazione_chiamata_invio_a_operatore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Configurazione_avviso_di_riattivazione_chiamata_invio_a_utente() As String
            Get
                Return ResourceManager.GetString("Configurazione_avviso_di_riattivazione_chiamata_invio_a_utente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Configurazione_avviso_di_sospensione_chiamata_invio_a_operatore() As String
            Get
                Return ResourceManager.GetString("Configurazione_avviso_di_sospensione_chiamata_invio_a_operatore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Configurazione_avviso_di_sospensione_chiamata_invio_a_utente() As String
            Get
                Return ResourceManager.GetString("Configurazione_avviso_di_sospensione_chiamata_invio_a_utente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Configurazione_dei_ticket_senza_contratto() As String
            Get
                Return ResourceManager.GetString("Configurazione_dei_ticket_senza_contratto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Configurazione_dei_ticket_senza_supporto_esterno() As String
            Get
                Return ResourceManager.GetString("Configurazione_dei_ticket_senza_supporto_esterno", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Configurazione_elenco() As String
            Get
                Return ResourceManager.GetString("Configurazione_elenco", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Configurazione_eMail() As String
            Get
                Return ResourceManager.GetString("Configurazione_eMail", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Configurazione_moduli_di_stampa() As String
            Get
                Return ResourceManager.GetString("Configurazione_moduli_di_stampa", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Connettore_non_riconosciuto() As String
            Get
                Return ResourceManager.GetString("Connettore_non_riconosciuto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Connettore_rimosso_correttamente() As String
            Get
                Return ResourceManager.GetString("Connettore_rimosso_correttamente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Connettori() As String
            Get
                Return ResourceManager.GetString("Connettori", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Consenti_annullamento_dei_ticket() As String
            Get
                Return ResourceManager.GetString("Consenti_annullamento_dei_ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Consenti_l_annullamento_dei_ticket() As String
            Get
                Return ResourceManager.GetString("Consenti_l_annullamento_dei_ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Consenti_l_inserimento_manuale_dei_minuti_lavorati() As String
            Get
                Return ResourceManager.GetString("Consenti_l_inserimento_manuale_dei_minuti_lavorati", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Consenti_la_creazione_di_chiamate_figlie() As String
            Get
                Return ResourceManager.GetString("Consenti_la_creazione_di_chiamate_figlie", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Consenti_la_riapertura_dei_ticket() As String
            Get
                Return ResourceManager.GetString("Consenti_la_riapertura_dei_ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Consenti_la_riattivazione_delle_chiamate() As String
            Get
                Return ResourceManager.GetString("Consenti_la_riattivazione_delle_chiamate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Consenti_la_sospensione_dei_ticket() As String
            Get
                Return ResourceManager.GetString("Consenti_la_sospensione_dei_ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Consenti_la_valutazione_dei_ticket() As String
            Get
                Return ResourceManager.GetString("Consenti_la_valutazione_dei_ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Consenti_lavorazione_dei_ticket() As String
            Get
                Return ResourceManager.GetString("Consenti_lavorazione_dei_ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Consenti_lavorazione_multipla_dei_ticket() As String
            Get
                Return ResourceManager.GetString("Consenti_lavorazione_multipla_dei_ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Consenti_riapertura_dei_ticket() As String
            Get
                Return ResourceManager.GetString("Consenti_riapertura_dei_ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Consenti_sospensione_dei_ticket() As String
            Get
                Return ResourceManager.GetString("Consenti_sospensione_dei_ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Consenti_ticket_dipendenti() As String
            Get
                Return ResourceManager.GetString("Consenti_ticket_dipendenti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Consenti_valutazione_dei_ticket() As String
            Get
                Return ResourceManager.GetString("Consenti_valutazione_dei_ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Contenitore() As String
            Get
                Return ResourceManager.GetString("Contenitore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Contratti() As String
            Get
                Return ResourceManager.GetString("Contratti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Contratti_assistenza() As String
            Get
                Return ResourceManager.GetString("Contratti_assistenza", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Contratti_raggruppati_per() As String
            Get
                Return ResourceManager.GetString("Contratti_raggruppati_per", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Contratto() As String
            Get
                Return ResourceManager.GetString("Contratto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Contratto_predefinito() As String
            Get
                Return ResourceManager.GetString("Contratto_predefinito", resourceCulture)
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

        Friend ReadOnly Property Coperture() As String
            Get
                Return ResourceManager.GetString("Coperture", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Copia() As String
            Get
                Return ResourceManager.GetString("Copia", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Crea() As String
            Get
                Return ResourceManager.GetString("Crea", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Crea_oggetti() As String
            Get
                Return ResourceManager.GetString("Crea_oggetti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Crea_ticket() As String
            Get
                Return ResourceManager.GetString("Crea_ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Creazione_chiave_DataShares_per_il_connettore_fallita() As String
            Get
                Return ResourceManager.GetString("Creazione_chiave_DataShares_per_il_connettore_fallita", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Creazione_chiave_ScriptShares_per_il_connettore_fallita() As String
            Get
                Return ResourceManager.GetString("Creazione_chiave_ScriptShares_per_il_connettore_fallita", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Creazione_data_share_fallita() As String
            Get
                Return ResourceManager.GetString("Creazione_data_share_fallita", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Creazione_modulo_di_stampa() As String
            Get
                Return ResourceManager.GetString("Creazione_modulo_di_stampa", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Creazione_nuova_postazione() As String
            Get
                Return ResourceManager.GetString("Creazione_nuova_postazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Creazione_nuovi_oggetti_hardware() As String
            Get
                Return ResourceManager.GetString("Creazione_nuovi_oggetti_hardware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Creazione_nuovi_ticket_di_assistenza() As String
            Get
                Return ResourceManager.GetString("Creazione_nuovi_ticket_di_assistenza", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Creazione_nuovo_modulo_di_stampa() As String
            Get
                Return ResourceManager.GetString("Creazione_nuovo_modulo_di_stampa", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Creazione_nuovo_servizio_enterprise() As String
            Get
                Return ResourceManager.GetString("Creazione_nuovo_servizio_enterprise", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Creazione_script_share_fallita() As String
            Get
                Return ResourceManager.GetString("Creazione_script_share_fallita", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Creazione_sito_fallita() As String
            Get
                Return ResourceManager.GetString("Creazione_sito_fallita", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Data_blocco() As String
            Get
                Return ResourceManager.GetString("Data_blocco", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Data_finale() As String
            Get
                Return ResourceManager.GetString("Data_finale", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Data_iniziale() As String
            Get
                Return ResourceManager.GetString("Data_iniziale", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Data_sospensione() As String
            Get
                Return ResourceManager.GetString("Data_sospensione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Data_ultima_modifica() As String
            Get
                Return ResourceManager.GetString("Data_ultima_modifica", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Dati_a_partire_dal() As String
            Get
                Return ResourceManager.GetString("Dati_a_partire_dal", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Dati_elaborati_dal() As String
            Get
                Return ResourceManager.GetString("Dati_elaborati_dal", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Dati_elaborati_fino_al() As String
            Get
                Return ResourceManager.GetString("Dati_elaborati_fino_al", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Dati_fino_a() As String
            Get
                Return ResourceManager.GetString("Dati_fino_a", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Dati_raggruppati_per_area() As String
            Get
                Return ResourceManager.GetString("Dati_raggruppati_per_area", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Dati_raggruppati_per_building() As String
            Get
                Return ResourceManager.GetString("Dati_raggruppati_per_building", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Dati_raggruppati_per_centro_di_costo_di_primo_livello() As String
            Get
                Return ResourceManager.GetString("Dati_raggruppati_per_centro_di_costo_di_primo_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Dati_raggruppati_per_centro_di_costo_di_secondo_livello() As String
            Get
                Return ResourceManager.GetString("Dati_raggruppati_per_centro_di_costo_di_secondo_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Dati_raggruppati_per_centro_di_costo_di_terzo_livello() As String
            Get
                Return ResourceManager.GetString("Dati_raggruppati_per_centro_di_costo_di_terzo_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Dati_raggruppati_per_contratto() As String
            Get
                Return ResourceManager.GetString("Dati_raggruppati_per_contratto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Dati_raggruppati_per_flag() As String
            Get
                Return ResourceManager.GetString("Dati_raggruppati_per_flag", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Dati_raggruppati_per_fornitore() As String
            Get
                Return ResourceManager.GetString("Dati_raggruppati_per_fornitore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Dati_raggruppati_per_gruppo_supporto() As String
            Get
                Return ResourceManager.GetString("Dati_raggruppati_per_gruppo_supporto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Dati_raggruppati_per_modello_hardware() As String
            Get
                Return ResourceManager.GetString("Dati_raggruppati_per_modello_hardware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Dati_raggruppati_per_organizzazione() As String
            Get
                Return ResourceManager.GetString("Dati_raggruppati_per_organizzazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Dati_raggruppati_per_piano() As String
            Get
                Return ResourceManager.GetString("Dati_raggruppati_per_piano", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Dati_raggruppati_per_postazione() As String
            Get
                Return ResourceManager.GetString("Dati_raggruppati_per_postazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Dati_raggruppati_per_produttore_hardware() As String
            Get
                Return ResourceManager.GetString("Dati_raggruppati_per_produttore_hardware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Dati_raggruppati_per_room() As String
            Get
                Return ResourceManager.GetString("Dati_raggruppati_per_room", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Dati_raggruppati_per_sito() As String
            Get
                Return ResourceManager.GetString("Dati_raggruppati_per_sito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Dati_raggruppati_per_tipo_copertura() As String
            Get
                Return ResourceManager.GetString("Dati_raggruppati_per_tipo_copertura", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Dati_raggruppati_per_tipo_guasto() As String
            Get
                Return ResourceManager.GetString("Dati_raggruppati_per_tipo_guasto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Dati_raggruppati_per_tipo_hardware() As String
            Get
                Return ResourceManager.GetString("Dati_raggruppati_per_tipo_hardware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Dati_raggruppati_per_tipo_priorità() As String
            Get
                Return ResourceManager.GetString("Dati_raggruppati_per_tipo_priorità", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Dati_raggruppati_per_tipo_riparazione() As String
            Get
                Return ResourceManager.GetString("Dati_raggruppati_per_tipo_riparazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Dati_raggruppati_per_tipo_sospensione() As String
            Get
                Return ResourceManager.GetString("Dati_raggruppati_per_tipo_sospensione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Delega_il_server_corrente() As String
            Get
                Return ResourceManager.GetString("Delega_il_server_corrente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Delega_il_server_corrente_per_l_apertura_dei_ticket_di_supporto() As String
            Get
                Return ResourceManager.GetString("Delega_il_server_corrente_per_l_apertura_dei_ticket_di_supporto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Delega_il_server_corrente_per_l_apertura_delle_chiamate() As String
            Get
                Return ResourceManager.GetString("Delega_il_server_corrente_per_l_apertura_delle_chiamate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Delega_il_server_corrente_per_l_assegnazione_dei_ticket_di_supporto() As String
            Get
                Return ResourceManager.GetString("Delega_il_server_corrente_per_l_assegnazione_dei_ticket_di_supporto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Delega_il_server_corrente_per_la_lavorazione_dei_ticket_di_supporto() As String
            Get
                Return ResourceManager.GetString("Delega_il_server_corrente_per_la_lavorazione_dei_ticket_di_supporto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Delega_il_server_corrente_per_la_lavorazione_delle_chiamate() As String
            Get
                Return ResourceManager.GetString("Delega_il_server_corrente_per_la_lavorazione_delle_chiamate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Delega_il_server_corrente_per_la_modifica_degli_oggetti_hardware() As String
            Get
                Return ResourceManager.GetString("Delega_il_server_corrente_per_la_modifica_degli_oggetti_hardware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Delega_il_server_corrente_per_la_modifica_dei_ticket_di_supporto() As String
            Get
                Return ResourceManager.GetString("Delega_il_server_corrente_per_la_modifica_dei_ticket_di_supporto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Delega_il_server_corrente_per_la_modifica_delle_chiamate() As String
            Get
                Return ResourceManager.GetString("Delega_il_server_corrente_per_la_modifica_delle_chiamate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Delega_il_server_corrente_per_la_sospensione_dei_ticket_di_supporto() As String
            Get
                Return ResourceManager.GetString("Delega_il_server_corrente_per_la_sospensione_dei_ticket_di_supporto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Delega_il_server_corrente_per_la_sospensione_delle_chiamate() As String
            Get
                Return ResourceManager.GetString("Delega_il_server_corrente_per_la_sospensione_delle_chiamate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Delega_server_per_l_apertura_delle_chiamate() As String
            Get
                Return ResourceManager.GetString("Delega_server_per_l_apertura_delle_chiamate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Delega_server_per_la_modifica_degli_oggetti_hardware() As String
            Get
                Return ResourceManager.GetString("Delega_server_per_la_modifica_degli_oggetti_hardware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Delega_server_per_la_modifica_delle_chiamate() As String
            Get
                Return ResourceManager.GetString("Delega_server_per_la_modifica_delle_chiamate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Delega_server_per_la_sospensione_delle_chiamate() As String
            Get
                Return ResourceManager.GetString("Delega_server_per_la_sospensione_delle_chiamate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property dell_utente() As String
            Get
                Return ResourceManager.GetString("dell_utente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property della_postazione() As String
            Get
                Return ResourceManager.GetString("della_postazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione() As String
            Get
                Return ResourceManager.GetString("Descrizione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_classe() As String
            Get
                Return ResourceManager.GetString("Descrizione_classe", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_contratto() As String
            Get
                Return ResourceManager.GetString("Descrizione_contratto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_modulo() As String
            Get
                Return ResourceManager.GetString("Descrizione_modulo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_operatore() As String
            Get
                Return ResourceManager.GetString("Descrizione_operatore", resourceCulture)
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

        Friend ReadOnly Property Descrizione_sito() As String
            Get
                Return ResourceManager.GetString("Descrizione_sito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_tipo() As String
            Get
                Return ResourceManager.GetString("Descrizione_tipo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Dettaglio_licenza() As String
            Get
                Return ResourceManager.GetString("Dettaglio_licenza", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Di_proprietà() As String
            Get
                Return ResourceManager.GetString("Di_proprietà", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Di_un_tipo_specifico() As String
            Get
                Return ResourceManager.GetString("Di_un_tipo_specifico", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Diagramma() As String
            Get
                Return ResourceManager.GetString("Diagramma", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Dicembre() As String
            Get
                Return ResourceManager.GetString("Dicembre", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Dimensione_massima_file_allegato() As String
            Get
                Return ResourceManager.GetString("Dimensione_massima_file_allegato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Dimensioni_personalizzate() As String
            Get
                Return ResourceManager.GetString("Dimensioni_personalizzate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Diritti_e_proprietà() As String
            Get
                Return ResourceManager.GetString("Diritti_e_proprietà", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Disabilitato() As String
            Get
                Return ResourceManager.GetString("Disabilitato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Disapprovazione_della_chiusura() As String
            Get
                Return ResourceManager.GetString("Disapprovazione_della_chiusura", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Disattiva_log_modifiche() As String
            Get
                Return ResourceManager.GetString("Disattiva_log_modifiche", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Documenti() As String
            Get
                Return ResourceManager.GetString("Documenti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Domenica() As String
            Get
                Return ResourceManager.GetString("Domenica", resourceCulture)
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

        Friend ReadOnly Property Durata_massima_del_periodo_di_lavorazione_manuale_minuti() As String
            Get
                Return ResourceManager.GetString("Durata_massima_del_periodo_di_lavorazione_manuale_minuti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property È_consigliabile_riavviare_LanleRix_Console_per_avere_pieno_accesso_alle_funzioni_del_database() As String
            Get
                Return ResourceManager.GetString("È_consigliabile_riavviare_LanleRix_Console_per_avere_pieno_accesso_alle_funzioni_del_d" & _
                        "atabase", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property È_necessario_riavviare_il_servizio_affinché_questa_modifica_divenga_efficace() As String
            Get
                Return ResourceManager.GetString("È_necessario_riavviare_il_servizio_affinché_questa_modifica_divenga_efficace", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property È_possibile_visualizzare_questi_altri_oggetti_eseguendo_una_ricerca_per_questo_valore_dal_menu_principale() As String
            Get
                Return ResourceManager.GetString("È_possibile_visualizzare_questi_altri_oggetti_eseguendo_una_ricerca_per_questo_valor" & _
                        "e_dal_menu_principale", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property È_stato_riscontrato_un_errore_durante_il_caricamento_della_connessione_al_database() As String
            Get
                Return ResourceManager.GetString("È_stato_riscontrato_un_errore_durante_il_caricamento_della_connessione_al_database", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property È_stato_riscontrato_un_errore_durante_la_creazione_del_modulo_impossibile_trovare_il_modulo_appena_creato() As String
            Get
                Return ResourceManager.GetString("È_stato_riscontrato_un_errore_durante_la_creazione_del_modulo_impossibile_trovare_il" & _
                        "_modulo_appena_creato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property È_stato_riscontrato_un_errore_durante_la_creazione_della_pagina_impossibile_trovare_la_pagina_appena_creata() As String
            Get
                Return ResourceManager.GetString("È_stato_riscontrato_un_errore_durante_la_creazione_della_pagina_impossibile_trovare_" & _
                        "la_pagina_appena_creata", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elemento() As String
            Get
                Return ResourceManager.GetString("Elemento", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elemento_non_riconosciuto() As String
            Get
                Return ResourceManager.GetString("Elemento_non_riconosciuto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenca() As String
            Get
                Return ResourceManager.GetString("Elenca", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco() As String
            Get
                Return ResourceManager.GetString("Elenco", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_accessori_per() As String
            Get
                Return ResourceManager.GetString("Elenco_accessori_per", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_accessori_per_modello_hardware() As String
            Get
                Return ResourceManager.GetString("Elenco_accessori_per_modello_hardware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_amministratori() As String
            Get
                Return ResourceManager.GetString("Elenco_amministratori", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_amministratori_locali_per_area() As String
            Get
                Return ResourceManager.GetString("Elenco_amministratori_locali_per_area", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_amministratori_locali_per_building() As String
            Get
                Return ResourceManager.GetString("Elenco_amministratori_locali_per_building", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_amministratori_locali_per_centro_di_costo_di_primo_livello() As String
            Get
                Return ResourceManager.GetString("Elenco_amministratori_locali_per_centro_di_costo_di_primo_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_amministratori_locali_per_centro_di_costo_di_secondo_livello() As String
            Get
                Return ResourceManager.GetString("Elenco_amministratori_locali_per_centro_di_costo_di_secondo_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_amministratori_locali_per_centro_di_costo_di_terzo_livello() As String
            Get
                Return ResourceManager.GetString("Elenco_amministratori_locali_per_centro_di_costo_di_terzo_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_amministratori_locali_per_Flag1() As String
            Get
                Return ResourceManager.GetString("Elenco_amministratori_locali_per_Flag1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_amministratori_locali_per_Flag2() As String
            Get
                Return ResourceManager.GetString("Elenco_amministratori_locali_per_Flag2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_amministratori_locali_per_Flag3() As String
            Get
                Return ResourceManager.GetString("Elenco_amministratori_locali_per_Flag3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_amministratori_locali_per_fornitore() As String
            Get
                Return ResourceManager.GetString("Elenco_amministratori_locali_per_fornitore", resourceCulture)
            End Get
        End Property

    End Module
End Namespace
