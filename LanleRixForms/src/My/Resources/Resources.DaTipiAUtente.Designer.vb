Namespace My.Resources

    Partial Friend Module Resources

        Friend ReadOnly Property Tipi_di_oggetto_autorizzati() As String
            Get
                Return ResourceManager.GetString("Tipi_di_oggetto_autorizzati", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipi_di_oggetto_hardware_autorizzati() As String
            Get
                Return ResourceManager.GetString("Tipi_di_oggetto_hardware_autorizzati", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipi_di_postazione_autorizzati() As String
            Get
                Return ResourceManager.GetString("Tipi_di_postazione_autorizzati", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipi_priorità() As String
            Get
                Return ResourceManager.GetString("Tipi_priorità", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipi_soluzione() As String
            Get
                Return ResourceManager.GetString("Tipi_soluzione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipi_sospensione() As String
            Get
                Return ResourceManager.GetString("Tipi_sospensione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo() As String
            Get
                Return ResourceManager.GetString("Tipo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_aggiornamento() As String
            Get
                Return ResourceManager.GetString("Tipo_aggiornamento", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_approvazione() As String
            Get
                Return ResourceManager.GetString("Tipo_approvazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_copertura() As String
            Get
                Return ResourceManager.GetString("Tipo_copertura", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_copertura_da() As String
            Get
                Return ResourceManager.GetString("Tipo_copertura_da", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_copertura_predefinito() As String
            Get
                Return ResourceManager.GetString("Tipo_copertura_predefinito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_CPU() As String
            Get
                Return ResourceManager.GetString("Tipo_CPU", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_di_connettore() As String
            Get
                Return ResourceManager.GetString("Tipo_di_connettore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_di_contatto_da_selezionare() As String
            Get
                Return ResourceManager.GetString("Tipo_di_contatto_da_selezionare", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_di_gruppo_di_supporto() As String
            Get
                Return ResourceManager.GetString("Tipo_di_gruppo_di_supporto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_di_gruppo_di_supporto_di_primo_livello() As String
            Get
                Return ResourceManager.GetString("Tipo_di_gruppo_di_supporto_di_primo_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_di_gruppo_di_supporto_di_secondo_livello() As String
            Get
                Return ResourceManager.GetString("Tipo_di_gruppo_di_supporto_di_secondo_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_di_gruppo_di_supporto_predefinito() As String
            Get
                Return ResourceManager.GetString("Tipo_di_gruppo_di_supporto_predefinito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_di_interfaccia() As String
            Get
                Return ResourceManager.GetString("Tipo_di_interfaccia", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_di_messaggio() As String
            Get
                Return ResourceManager.GetString("Tipo_di_messaggio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_di_modello() As String
            Get
                Return ResourceManager.GetString("Tipo_di_modello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_di_oggetti_contenuti_nel_piano_operativo() As String
            Get
                Return ResourceManager.GetString("Tipo_di_oggetti_contenuti_nel_piano_operativo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_di_oggetto_da_selezionare() As String
            Get
                Return ResourceManager.GetString("Tipo_di_oggetto_da_selezionare", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_di_oggetto_della_nuova_operazione() As String
            Get
                Return ResourceManager.GetString("Tipo_di_oggetto_della_nuova_operazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_di_oggetto_non_definito() As String
            Get
                Return ResourceManager.GetString("Tipo_di_oggetto_non_definito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_di_oggetto_predefinito() As String
            Get
                Return ResourceManager.GetString("Tipo_di_oggetto_predefinito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_di_operazione_da_aggiungere() As String
            Get
                Return ResourceManager.GetString("Tipo_di_operazione_da_aggiungere", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_di_postazione_predefinito() As String
            Get
                Return ResourceManager.GetString("Tipo_di_postazione_predefinito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_di_problema() As String
            Get
                Return ResourceManager.GetString("Tipo_di_problema", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_di_problema_della_nuova_operazione() As String
            Get
                Return ResourceManager.GetString("Tipo_di_problema_della_nuova_operazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_di_problema_di_primo_livello() As String
            Get
                Return ResourceManager.GetString("Tipo_di_problema_di_primo_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_di_problema_di_primo_livello_non_definito() As String
            Get
                Return ResourceManager.GetString("Tipo_di_problema_di_primo_livello_non_definito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_di_problema_di_secondo_livello() As String
            Get
                Return ResourceManager.GetString("Tipo_di_problema_di_secondo_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_di_problema_di_secondo_livello_non_definito() As String
            Get
                Return ResourceManager.GetString("Tipo_di_problema_di_secondo_livello_non_definito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_di_problema_di_terzo_livello() As String
            Get
                Return ResourceManager.GetString("Tipo_di_problema_di_terzo_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_di_problema_di_terzo_livello_non_definito() As String
            Get
                Return ResourceManager.GetString("Tipo_di_problema_di_terzo_livello_non_definito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_di_problema_non_definito() As String
            Get
                Return ResourceManager.GetString("Tipo_di_problema_non_definito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_di_problema_predefinito() As String
            Get
                Return ResourceManager.GetString("Tipo_di_problema_predefinito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_di_richiesta_non_supportato() As String
            Get
                Return ResourceManager.GetString("Tipo_di_richiesta_non_supportato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_di_scelta() As String
            Get
                Return ResourceManager.GetString("Tipo_di_scelta", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_di_soluzione() As String
            Get
                Return ResourceManager.GetString("Tipo_di_soluzione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_di_soluzione_dell_operazione_precedente() As String
            Get
                Return ResourceManager.GetString("Tipo_di_soluzione_dell_operazione_precedente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_di_soluzione_di_primo_livello() As String
            Get
                Return ResourceManager.GetString("Tipo_di_soluzione_di_primo_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_di_soluzione_di_primo_livello_non_definito() As String
            Get
                Return ResourceManager.GetString("Tipo_di_soluzione_di_primo_livello_non_definito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_di_soluzione_di_secondo_livello() As String
            Get
                Return ResourceManager.GetString("Tipo_di_soluzione_di_secondo_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_di_soluzione_di_secondo_livello_non_definito() As String
            Get
                Return ResourceManager.GetString("Tipo_di_soluzione_di_secondo_livello_non_definito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_di_soluzione_di_terzo_livello() As String
            Get
                Return ResourceManager.GetString("Tipo_di_soluzione_di_terzo_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_di_soluzione_di_terzo_livello_non_definito() As String
            Get
                Return ResourceManager.GetString("Tipo_di_soluzione_di_terzo_livello_non_definito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_di_soluzione_predefinito() As String
            Get
                Return ResourceManager.GetString("Tipo_di_soluzione_predefinito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_di_sospensione_per_il_ticket_che_sarà_aggiunto_come_ticket_dipendente() As String
            Get
                Return ResourceManager.GetString("Tipo_di_sospensione_per_il_ticket_che_sarà_aggiunto_come_ticket_dipendente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_di_sospensione_per_il_ticket_corrente() As String
            Get
                Return ResourceManager.GetString("Tipo_di_sospensione_per_il_ticket_corrente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_di_sospensione_per_il_ticket_dipendente() As String
            Get
                Return ResourceManager.GetString("Tipo_di_sospensione_per_il_ticket_dipendente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_di_ticket() As String
            Get
                Return ResourceManager.GetString("Tipo_di_ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_evento() As String
            Get
                Return ResourceManager.GetString("Tipo_evento", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_gruppo_supporto_di_primo_livello() As String
            Get
                Return ResourceManager.GetString("Tipo_gruppo_supporto_di_primo_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_gruppo_supporto_di_secondo_livello() As String
            Get
                Return ResourceManager.GetString("Tipo_gruppo_supporto_di_secondo_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_guasto_non_specificato_Vuoi_procedere_ugualmente() As String
            Get
                Return ResourceManager.GetString("Tipo_guasto_non_specificato_Vuoi_procedere_ugualmente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_hardware() As String
            Get
                Return ResourceManager.GetString("Tipo_hardware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_hardware_da() As String
            Get
                Return ResourceManager.GetString("Tipo_hardware_da", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_invio() As String
            Get
                Return ResourceManager.GetString("Tipo_invio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_log() As String
            Get
                Return ResourceManager.GetString("Tipo_log", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_messaggio() As String
            Get
                Return ResourceManager.GetString("Tipo_messaggio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_non_definito() As String
            Get
                Return ResourceManager.GetString("Tipo_non_definito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_oggetto() As String
            Get
                Return ResourceManager.GetString("Tipo_oggetto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_oggetto_della_chiamata() As String
            Get
                Return ResourceManager.GetString("Tipo_oggetto_della_chiamata", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_operazione() As String
            Get
                Return ResourceManager.GetString("Tipo_operazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_postazione() As String
            Get
                Return ResourceManager.GetString("Tipo_postazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_postazione_da() As String
            Get
                Return ResourceManager.GetString("Tipo_postazione_da", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TIPO_PREDEFINITO() As String
            Get
                Return ResourceManager.GetString("TIPO_PREDEFINITO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_priorità() As String
            Get
                Return ResourceManager.GetString("Tipo_priorità", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_priorità_da() As String
            Get
                Return ResourceManager.GetString("Tipo_priorità_da", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_priorità_predefinito() As String
            Get
                Return ResourceManager.GetString("Tipo_priorità_predefinito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_problema() As String
            Get
                Return ResourceManager.GetString("Tipo_problema", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_problema_di_primo_livello() As String
            Get
                Return ResourceManager.GetString("Tipo_problema_di_primo_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_problema_di_secondo_livello() As String
            Get
                Return ResourceManager.GetString("Tipo_problema_di_secondo_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_problema_di_terzo_livello() As String
            Get
                Return ResourceManager.GetString("Tipo_problema_di_terzo_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_riparazione() As String
            Get
                Return ResourceManager.GetString("Tipo_riparazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_soluzione() As String
            Get
                Return ResourceManager.GetString("Tipo_soluzione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_soluzione_di_primo_livello() As String
            Get
                Return ResourceManager.GetString("Tipo_soluzione_di_primo_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_soluzione_di_secondo_livello() As String
            Get
                Return ResourceManager.GetString("Tipo_soluzione_di_secondo_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_soluzione_di_terzo_livello() As String
            Get
                Return ResourceManager.GetString("Tipo_soluzione_di_terzo_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_sospensione() As String
            Get
                Return ResourceManager.GetString("Tipo_sospensione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_WorkInfo() As String
            Get
                Return ResourceManager.GetString("Tipo_WorkInfo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_WorkInfo_non_definito() As String
            Get
                Return ResourceManager.GetString("Tipo_WorkInfo_non_definito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Titolo() As String
            Get
                Return ResourceManager.GetString("Titolo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Titolo_e_descrizione() As String
            Get
                Return ResourceManager.GetString("Titolo_e_descrizione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Titolo_problema() As String
            Get
                Return ResourceManager.GetString("Titolo_problema", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Totali() As String
            Get
                Return ResourceManager.GetString("Totali", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Trova_oggetti() As String
            Get
                Return ResourceManager.GetString("Trova_oggetti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Trova_oggetto() As String
            Get
                Return ResourceManager.GetString("Trova_oggetto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tutte() As String
            Get
                Return ResourceManager.GetString("Tutte", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tutte_le_opzioni_operative_del_connettore_sono_state_disattivate() As String
            Get
                Return ResourceManager.GetString("Tutte_le_opzioni_operative_del_connettore_sono_state_disattivate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TUTTE_LE_ORGANIZZAZIONI() As String
            Get
                Return ResourceManager.GetString("TUTTE_LE_ORGANIZZAZIONI", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TUTTE_LE_POSTAZIONI() As String
            Get
                Return ResourceManager.GetString("TUTTE_LE_POSTAZIONI", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TUTTE_LE_POSTAZIONI_AUTORIZZATE_PER_L_OGGETTO_GENITORE() As String
            Get
                Return ResourceManager.GetString("TUTTE_LE_POSTAZIONI_AUTORIZZATE_PER_L_OGGETTO_GENITORE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tutti() As String
            Get
                Return ResourceManager.GetString("Tutti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TUTTI_GLI_ELEMENTI() As String
            Get
                Return ResourceManager.GetString("TUTTI_GLI_ELEMENTI", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TUTTI_GLI_ELEMENTI_AUTORIZZATI_PER_L_OGGETTO_GENITORE() As String
            Get
                Return ResourceManager.GetString("TUTTI_GLI_ELEMENTI_AUTORIZZATI_PER_L_OGGETTO_GENITORE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TUTTI_GLI_OGGETTI() As String
            Get
                Return ResourceManager.GetString("TUTTI_GLI_OGGETTI", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO() As String
            Get
                Return ResourceManager.GetString("TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TUTTI_I_CONTRATTI() As String
            Get
                Return ResourceManager.GetString("TUTTI_I_CONTRATTI", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TUTTI_I_CONTRATTI_AUTORIZZATI_PER_IL_FORNITORE() As String
            Get
                Return ResourceManager.GetString("TUTTI_I_CONTRATTI_AUTORIZZATI_PER_IL_FORNITORE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TUTTI_I_CONTRATTI_AUTORIZZATI_PER_L_ELEMENTO_GENITORE() As String
            Get
                Return ResourceManager.GetString("TUTTI_I_CONTRATTI_AUTORIZZATI_PER_L_ELEMENTO_GENITORE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TUTTI_I_CONTRATTI_PER_IL_FORNITORE() As String
            Get
                Return ResourceManager.GetString("TUTTI_I_CONTRATTI_PER_IL_FORNITORE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tutti_i_file() As String
            Get
                Return ResourceManager.GetString("Tutti_i_file", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TUTTI_I_FORNITORI() As String
            Get
                Return ResourceManager.GetString("TUTTI_I_FORNITORI", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TUTTI_I_FORNITORI_AUTORIZZATI_PER_L_ELEMENTO_GENITORE() As String
            Get
                Return ResourceManager.GetString("TUTTI_I_FORNITORI_AUTORIZZATI_PER_L_ELEMENTO_GENITORE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TUTTI_I_FORNITORI_E_I_CONTRATTI() As String
            Get
                Return ResourceManager.GetString("TUTTI_I_FORNITORI_E_I_CONTRATTI", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tutti_i_giorni() As String
            Get
                Return ResourceManager.GetString("Tutti_i_giorni", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TUTTI_I_GRUPPI_AUTORIZZATI_ALL_ASSEGNAZIONE() As String
            Get
                Return ResourceManager.GetString("TUTTI_I_GRUPPI_AUTORIZZATI_ALL_ASSEGNAZIONE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TUTTI_I_GRUPPI_AUTORIZZATI_ALLA_CHIUSURA() As String
            Get
                Return ResourceManager.GetString("TUTTI_I_GRUPPI_AUTORIZZATI_ALLA_CHIUSURA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TUTTI_I_GRUPPI_DI_SUPPORTO() As String
            Get
                Return ResourceManager.GetString("TUTTI_I_GRUPPI_DI_SUPPORTO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TUTTI_I_MODELLI_HARDWARE() As String
            Get
                Return ResourceManager.GetString("TUTTI_I_MODELLI_HARDWARE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TUTTI_I_MODELLI_PER_QUESTO_PRODUTTORE_HARDWARE() As String
            Get
                Return ResourceManager.GetString("TUTTI_I_MODELLI_PER_QUESTO_PRODUTTORE_HARDWARE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TUTTI_I_PRODUTTORI_DI_HARDWARE() As String
            Get
                Return ResourceManager.GetString("TUTTI_I_PRODUTTORI_DI_HARDWARE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TUTTI_I_PRODUTTORI_PER_QUESTO_TIPO_DI_HARDWARE() As String
            Get
                Return ResourceManager.GetString("TUTTI_I_PRODUTTORI_PER_QUESTO_TIPO_DI_HARDWARE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TUTTI_I_TIPI_COPERTURA() As String
            Get
                Return ResourceManager.GetString("TUTTI_I_TIPI_COPERTURA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TUTTI_I_TIPI_COPERTURA_PER_QUESTO_CONTRATTO() As String
            Get
                Return ResourceManager.GetString("TUTTI_I_TIPI_COPERTURA_PER_QUESTO_CONTRATTO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TUTTI_I_TIPI_DI_COPERTURA() As String
            Get
                Return ResourceManager.GetString("TUTTI_I_TIPI_DI_COPERTURA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TUTTI_I_TIPI_DI_COPERTURA_AUTORIZZATI_PER_IL_CONTRATTO() As String
            Get
                Return ResourceManager.GetString("TUTTI_I_TIPI_DI_COPERTURA_AUTORIZZATI_PER_IL_CONTRATTO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TUTTI_I_TIPI_DI_COPERTURA_PER_IL_CONTRATTO() As String
            Get
                Return ResourceManager.GetString("TUTTI_I_TIPI_DI_COPERTURA_PER_IL_CONTRATTO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TUTTI_I_TIPI_DI_COPERTURA_PER_IL_FORNITORE() As String
            Get
                Return ResourceManager.GetString("TUTTI_I_TIPI_DI_COPERTURA_PER_IL_FORNITORE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TUTTI_I_TIPI_DI_OGGETTO() As String
            Get
                Return ResourceManager.GetString("TUTTI_I_TIPI_DI_OGGETTO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tutti_i_tipi_di_oggetto_messaggio_generico() As String
            Get
                Return ResourceManager.GetString("Tutti_i_tipi_di_oggetto_messaggio_generico", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TUTTI_I_TIPI_DI_POSTAZIONE() As String
            Get
                Return ResourceManager.GetString("TUTTI_I_TIPI_DI_POSTAZIONE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TUTTI_I_TIPI_DI_PRIMO_LIVELLO_DI_GRUPPO_DI_SUPPORTO() As String
            Get
                Return ResourceManager.GetString("TUTTI_I_TIPI_DI_PRIMO_LIVELLO_DI_GRUPPO_DI_SUPPORTO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TUTTI_I_TIPI_DI_PRIORITÀ() As String
            Get
                Return ResourceManager.GetString("TUTTI_I_TIPI_DI_PRIORITÀ", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TUTTI_I_TIPI_DI_PRIORITÀ_AUTORIZZATI_PER_IL_CONTRATTO() As String
            Get
                Return ResourceManager.GetString("TUTTI_I_TIPI_DI_PRIORITÀ_AUTORIZZATI_PER_IL_CONTRATTO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TUTTI_I_TIPI_DI_PRIORITÀ_PER_IL_CONTRATTO() As String
            Get
                Return ResourceManager.GetString("TUTTI_I_TIPI_DI_PRIORITÀ_PER_IL_CONTRATTO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TUTTI_I_TIPI_DI_PRIORITÀ_PER_IL_FORNITORE() As String
            Get
                Return ResourceManager.GetString("TUTTI_I_TIPI_DI_PRIORITÀ_PER_IL_FORNITORE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TUTTI_I_TIPI_DI_PROBLEMA() As String
            Get
                Return ResourceManager.GetString("TUTTI_I_TIPI_DI_PROBLEMA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TUTTI_I_TIPI_DI_SECONDO_LIVELLO_DI_GRUPPO_DI_SUPPORTO() As String
            Get
                Return ResourceManager.GetString("TUTTI_I_TIPI_DI_SECONDO_LIVELLO_DI_GRUPPO_DI_SUPPORTO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TUTTI_I_TIPI_DI_SOLUZIONE() As String
            Get
                Return ResourceManager.GetString("TUTTI_I_TIPI_DI_SOLUZIONE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TUTTI_I_TIPI_DI_TICKET() As String
            Get
                Return ResourceManager.GetString("TUTTI_I_TIPI_DI_TICKET", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TUTTI_I_TIPI_HARDWARE() As String
            Get
                Return ResourceManager.GetString("TUTTI_I_TIPI_HARDWARE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TUTTI_I_TIPI_PRIORITA() As String
            Get
                Return ResourceManager.GetString("TUTTI_I_TIPI_PRIORITA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TUTTI_I_TIPI_PRIORITA_PER_QUESTO_CONTRATTO() As String
            Get
                Return ResourceManager.GetString("TUTTI_I_TIPI_PRIORITA_PER_QUESTO_CONTRATTO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TUTTI_I_TIPI_SOLUZIONE() As String
            Get
                Return ResourceManager.GetString("TUTTI_I_TIPI_SOLUZIONE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TUTTI_I_TIPI_SOSPENSIONE() As String
            Get
                Return ResourceManager.GetString("TUTTI_I_TIPI_SOSPENSIONE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ultima_condivisione() As String
            Get
                Return ResourceManager.GetString("Ultima_condivisione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ultima_esecuzione() As String
            Get
                Return ResourceManager.GetString("Ultima_esecuzione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ultima_login() As String
            Get
                Return ResourceManager.GetString("Ultima_login", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ultima_modifica() As String
            Get
                Return ResourceManager.GetString("Ultima_modifica", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ultima_nota_inserita() As String
            Get
                Return ResourceManager.GetString("Ultima_nota_inserita", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ultimo_aggiornamento() As String
            Get
                Return ResourceManager.GetString("Ultimo_aggiornamento", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ultimo_documento_eliminato() As String
            Get
                Return ResourceManager.GetString("Ultimo_documento_eliminato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ultimo_documento_inserito() As String
            Get
                Return ResourceManager.GetString("Ultimo_documento_inserito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ultimo_file_letto() As String
            Get
                Return ResourceManager.GetString("Ultimo_file_letto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ultimo_invio() As String
            Get
                Return ResourceManager.GetString("Ultimo_invio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Un_connettore_di_questo_tipo_esiste_già_nel_server_Vuoi_eliminarlo() As String
            Get
                Return ResourceManager.GetString("Un_connettore_di_questo_tipo_esiste_già_nel_server_Vuoi_eliminarlo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Un_oggetto_con_lo_stesso_nome_è_già_presente() As String
            Get
                Return ResourceManager.GetString("Un_oggetto_con_lo_stesso_nome_è_già_presente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Un_valore_IMEI_dell_oggetto_corrente_è_già_assegnato_ad_almeno_un_altro_oggetto() As String
            Get
                Return ResourceManager.GetString("Un_valore_IMEI_dell_oggetto_corrente_è_già_assegnato_ad_almeno_un_altro_oggetto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Un_valore_serial_number_dell_oggetto_corrente_è_già_assegnato_ad_almeno_un_altro_oggetto() As String
            Get
                Return ResourceManager.GetString("Un_valore_serial_number_dell_oggetto_corrente_è_già_assegnato_ad_almeno_un_altro_oggett" & _
                        "o", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Update() As String
            Get
                Return ResourceManager.GetString("Update", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property URGENTE() As String
            Get
                Return ResourceManager.GetString("URGENTE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Urgenza() As String
            Get
                Return ResourceManager.GetString("Urgenza", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Usa_i_valori_di_ogni_postazione_come_contatto_per_le_notifiche() As String
            Get
                Return ResourceManager.GetString("Usa_i_valori_di_ogni_postazione_come_contatto_per_le_notifiche", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Usa_il_contratto_di_supporto_specificato_per_l_oggetto() As String
            Get
                Return ResourceManager.GetString("Usa_il_contratto_di_supporto_specificato_per_l_oggetto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Usa_il_fornitore_di_supporto_e_il_contratto_predefiniti_per_l_oggetto_all_apertura_del_ticket() As String
            Get
                Return ResourceManager.GetString("Usa_il_fornitore_di_supporto_e_il_contratto_predefiniti_per_l_oggetto_all_apertura_del" & _
                        "_ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Usa_il_fornitore_di_supporto_e_il_contratto_seguenti_all_apertura_del_ticket() As String
            Get
                Return ResourceManager.GetString("Usa_il_fornitore_di_supporto_e_il_contratto_seguenti_all_apertura_del_ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Usa_il_gruppo_di_supporto_predefinito_per_l_oggetto_all_apertura_del_ticket() As String
            Get
                Return ResourceManager.GetString("Usa_il_gruppo_di_supporto_predefinito_per_l_oggetto_all_apertura_del_ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Usa_il_gruppo_di_supporto_seguente_all_apertura_del_ticket() As String
            Get
                Return ResourceManager.GetString("Usa_il_gruppo_di_supporto_seguente_all_apertura_del_ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Usa_un_unico_contatto_per_le_notifiche() As String
            Get
                Return ResourceManager.GetString("Usa_un_unico_contatto_per_le_notifiche", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Uscita() As String
            Get
                Return ResourceManager.GetString("Uscita", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Uscite_condizionali() As String
            Get
                Return ResourceManager.GetString("Uscite_condizionali", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Utente() As String
            Get
                Return ResourceManager.GetString("Utente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Utente_associato() As String
            Get
                Return ResourceManager.GetString("Utente_associato", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
