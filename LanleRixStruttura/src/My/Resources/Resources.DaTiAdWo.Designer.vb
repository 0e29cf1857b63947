Option Strict On
Option Explicit On


Namespace My.Resources

    Partial Friend Module Resources
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Tipi di problema.
        '''</summary>
        Friend ReadOnly Property Tipi_di_problema() As String
            Get
                Return ResourceManager.GetString("Tipi_di_problema", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Tipi di soluzione.
        '''</summary>
        Friend ReadOnly Property Tipi_di_soluzione() As String
            Get
                Return ResourceManager.GetString("Tipi_di_soluzione", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Tipi di sospensione.
        '''</summary>
        Friend ReadOnly Property Tipi_di_sospensione() As String
            Get
                Return ResourceManager.GetString("Tipi_di_sospensione", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Tipi di ticket.
        '''</summary>
        Friend ReadOnly Property Tipi_di_ticket() As String
            Get
                Return ResourceManager.GetString("Tipi_di_ticket", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Tipi postazione.
        '''</summary>
        Friend ReadOnly Property Tipi_postazione() As String
            Get
                Return ResourceManager.GetString("Tipi_postazione", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Tipo di aggiornamento.
        '''</summary>
        Friend ReadOnly Property Tipo_aggiornamento() As String
            Get
                Return ResourceManager.GetString("Tipo_aggiornamento", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Tipo di connettore non registrato. Impossibile recuperare le informazioni sulla configurazione.
        '''</summary>
        Friend ReadOnly Property Tipo_connettore_non_registrato_Impossibile_recuperare_le_informazioni_sulla_configurazione() As String
            Get
                Return ResourceManager.GetString("Tipo_connettore_non_registrato_Impossibile_recuperare_le_informazioni_sulla_configurazione", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Tipo di approvazione.
        '''</summary>
        Friend ReadOnly Property Tipo_di_approvazione() As String
            Get
                Return ResourceManager.GetString("Tipo_di_approvazione", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Tipo di connettore non supportato.
        '''</summary>
        Friend ReadOnly Property Tipo_di_connettore_non_supportato() As String
            Get
                Return ResourceManager.GetString("Tipo_di_connettore_non_supportato", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Tipo di copertura.
        '''</summary>
        Friend ReadOnly Property Tipo_di_copertura() As String
            Get
                Return ResourceManager.GetString("Tipo_di_copertura", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Tipo di evento.
        '''</summary>
        Friend ReadOnly Property Tipo_di_evento() As String
            Get
                Return ResourceManager.GetString("Tipo_di_evento", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Tipo di flag.
        '''</summary>
        Friend ReadOnly Property Tipo_di_flag() As String
            Get
                Return ResourceManager.GetString("Tipo_di_flag", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Tipo di flag non definito.
        '''</summary>
        Friend ReadOnly Property Tipo_di_flag_non_definito() As String
            Get
                Return ResourceManager.GetString("Tipo_di_flag_non_definito", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Tipo di fornitore.
        '''</summary>
        Friend ReadOnly Property Tipo_di_fornitore() As String
            Get
                Return ResourceManager.GetString("Tipo_di_fornitore", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Tipo di fornitore da selezionare.
        '''</summary>
        Friend ReadOnly Property Tipo_di_fornitore_da_selezionare() As String
            Get
                Return ResourceManager.GetString("Tipo_di_fornitore_da_selezionare", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Tipo di gruppo di supporto di 1° livello.
        '''</summary>
        Friend ReadOnly Property Tipo_di_gruppo_di_supporto_di_primo_livello() As String
            Get
                Return ResourceManager.GetString("Tipo_di_gruppo_di_supporto_di_primo_livello", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Tipo di gruppo di supporto di 2° livello.
        '''</summary>
        Friend ReadOnly Property Tipo_di_gruppo_di_supporto_di_secondo_livello() As String
            Get
                Return ResourceManager.GetString("Tipo_di_gruppo_di_supporto_di_secondo_livello", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Tipo di gruppo di supporto predefinito.
        '''</summary>
        Friend ReadOnly Property Tipo_di_gruppo_di_supporto_predefinito() As String
            Get
                Return ResourceManager.GetString("Tipo_di_gruppo_di_supporto_predefinito", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Tipo di guasto.
        '''</summary>
        Friend ReadOnly Property Tipo_di_guasto() As String
            Get
                Return ResourceManager.GetString("Tipo_di_guasto", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Tipo di invio.
        '''</summary>
        Friend ReadOnly Property Tipo_di_invio() As String
            Get
                Return ResourceManager.GetString("Tipo_di_invio", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Tipo di oggetto hardware.
        '''</summary>
        Friend ReadOnly Property Tipo_di_oggetto_hardware() As String
            Get
                Return ResourceManager.GetString("Tipo_di_oggetto_hardware", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Tipo di postazione.
        '''</summary>
        Friend ReadOnly Property Tipo_di_postazione() As String
            Get
                Return ResourceManager.GetString("Tipo_di_postazione", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Tipo di postazione di carico.
        '''</summary>
        Friend ReadOnly Property Tipo_di_postazione_di_carico() As String
            Get
                Return ResourceManager.GetString("Tipo_di_postazione_di_carico", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Tipo di postazione di scarico.
        '''</summary>
        Friend ReadOnly Property Tipo_di_postazione_di_scarico() As String
            Get
                Return ResourceManager.GetString("Tipo_di_postazione_di_scarico", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Tipo postazione predefinito.
        '''</summary>
        Friend ReadOnly Property Tipo_di_postazione_predefinito() As String
            Get
                Return ResourceManager.GetString("Tipo_di_postazione_predefinito", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Tipo di priorità.
        '''</summary>
        Friend ReadOnly Property Tipo_di_priorità() As String
            Get
                Return ResourceManager.GetString("Tipo_di_priorità", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Tipo di problema.
        '''</summary>
        Friend ReadOnly Property Tipo_di_problema() As String
            Get
                Return ResourceManager.GetString("Tipo_di_problema", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Tipo di problema di 1° livello.
        '''</summary>
        Friend ReadOnly Property Tipo_di_problema_di_primo_livello() As String
            Get
                Return ResourceManager.GetString("Tipo_di_problema_di_primo_livello", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Tipo di problema di 2° livello.
        '''</summary>
        Friend ReadOnly Property Tipo_di_problema_di_secondo_livello() As String
            Get
                Return ResourceManager.GetString("Tipo_di_problema_di_secondo_livello", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Tipo di problema di terzo livello.
        '''</summary>
        Friend ReadOnly Property Tipo_di_problema_di_terzo_livello() As String
            Get
                Return ResourceManager.GetString("Tipo_di_problema_di_terzo_livello", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Tipo di problema non definito.
        '''</summary>
        Friend ReadOnly Property Tipo_di_problema_non_definito() As String
            Get
                Return ResourceManager.GetString("Tipo_di_problema_non_definito", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Tipo di riparazione.
        '''</summary>
        Friend ReadOnly Property Tipo_di_riparazione() As String
            Get
                Return ResourceManager.GetString("Tipo_di_riparazione", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Tipo di soluzione di 1° livello.
        '''</summary>
        Friend ReadOnly Property Tipo_di_soluzione_di_primo_livello() As String
            Get
                Return ResourceManager.GetString("Tipo_di_soluzione_di_primo_livello", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Tipo di soluzione di 2° livello.
        '''</summary>
        Friend ReadOnly Property Tipo_di_soluzione_di_secondo_livello() As String
            Get
                Return ResourceManager.GetString("Tipo_di_soluzione_di_secondo_livello", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Tipo di soluzione di terzo livello.
        '''</summary>
        Friend ReadOnly Property Tipo_di_soluzione_di_terzo_livello() As String
            Get
                Return ResourceManager.GetString("Tipo_di_soluzione_di_terzo_livello", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Tipo di soluzione non definito.
        '''</summary>
        Friend ReadOnly Property Tipo_di_soluzione_non_definito() As String
            Get
                Return ResourceManager.GetString("Tipo_di_soluzione_non_definito", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Tipo di sospensione.
        '''</summary>
        Friend ReadOnly Property Tipo_di_sospensione() As String
            Get
                Return ResourceManager.GetString("Tipo_di_sospensione", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Tipo di ticket.
        '''</summary>
        Friend ReadOnly Property Tipo_di_ticket() As String
            Get
                Return ResourceManager.GetString("Tipo_di_ticket", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Tipo di guasto non specificato. Vuoi procedere ugualmente?.
        '''</summary>
        Friend ReadOnly Property Tipo_guasto_non_specificato_Vuoi_procedere_ugualmente() As String
            Get
                Return ResourceManager.GetString("Tipo_guasto_non_specificato_Vuoi_procedere_ugualmente", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Tipo log.
        '''</summary>
        Friend ReadOnly Property Tipo_log() As String
            Get
                Return ResourceManager.GetString("Tipo_log", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Tipo non definito.
        '''</summary>
        Friend ReadOnly Property Tipo_non_definito() As String
            Get
                Return ResourceManager.GetString("Tipo_non_definito", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Tipo oggetto.
        '''</summary>
        Friend ReadOnly Property Tipo_oggetto() As String
            Get
                Return ResourceManager.GetString("Tipo_oggetto", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Tipo postazione.
        '''</summary>
        Friend ReadOnly Property Tipo_postazione() As String
            Get
                Return ResourceManager.GetString("Tipo_postazione", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Tipo problema non definito.
        '''</summary>
        Friend ReadOnly Property Tipo_problema_non_definito() As String
            Get
                Return ResourceManager.GetString("Tipo_problema_non_definito", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Tipo WorkInfo non definito.
        '''</summary>
        Friend ReadOnly Property Tipo_WorkInfo_non_definito() As String
            Get
                Return ResourceManager.GetString("Tipo_WorkInfo_non_definito", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Trasferimenti di oggetti.
        '''</summary>
        Friend ReadOnly Property Trasferimenti_di_oggetti() As String
            Get
                Return ResourceManager.GetString("Trasferimenti_di_oggetti", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Trasferimenti di postazioni.
        '''</summary>
        Friend ReadOnly Property Trasferimenti_di_postazioni() As String
            Get
                Return ResourceManager.GetString("Trasferimenti_di_postazioni", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Trova.
        '''</summary>
        Friend ReadOnly Property Trova() As String
            Get
                Return ResourceManager.GetString("Trova", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Trova amministratore.
        '''</summary>
        Friend ReadOnly Property Trova_amministratore() As String
            Get
                Return ResourceManager.GetString("Trova_amministratore", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Trova applicazione.
        '''</summary>
        Friend ReadOnly Property Trova_applicazione() As String
            Get
                Return ResourceManager.GetString("Trova_applicazione", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Trova componente.
        '''</summary>
        Friend ReadOnly Property Trova_componente() As String
            Get
                Return ResourceManager.GetString("Trova_componente", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Trova oggetti.
        '''</summary>
        Friend ReadOnly Property Trova_oggetti() As String
            Get
                Return ResourceManager.GetString("Trova_oggetti", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Trova servizio.
        '''</summary>
        Friend ReadOnly Property Trova_servizio() As String
            Get
                Return ResourceManager.GetString("Trova_servizio", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Tutte.
        '''</summary>
        Friend ReadOnly Property Tutte() As String
            Get
                Return ResourceManager.GetString("Tutte", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Tutti.
        '''</summary>
        Friend ReadOnly Property Tutti() As String
            Get
                Return ResourceManager.GetString("Tutti", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Tutti i file.
        '''</summary>
        Friend ReadOnly Property Tutti_i_file() As String
            Get
                Return ResourceManager.GetString("Tutti_i_file", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Tutti i giorni.
        '''</summary>
        Friend ReadOnly Property Tutti_i_giorni() As String
            Get
                Return ResourceManager.GetString("Tutti_i_giorni", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Ultima chiamata aperta.
        '''</summary>
        Friend ReadOnly Property Ultima_chiamata_aperta() As String
            Get
                Return ResourceManager.GetString("Ultima_chiamata_aperta", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Ultima esecuzione.
        '''</summary>
        Friend ReadOnly Property Ultima_esecuzione() As String
            Get
                Return ResourceManager.GetString("Ultima_esecuzione", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Ultima modifica.
        '''</summary>
        Friend ReadOnly Property Ultima_modifica() As String
            Get
                Return ResourceManager.GetString("Ultima_modifica", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Ultimo file letto.
        '''</summary>
        Friend ReadOnly Property Ultimo_file_letto() As String
            Get
                Return ResourceManager.GetString("Ultimo_file_letto", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Ultimo ticket aperto.
        '''</summary>
        Friend ReadOnly Property Ultimo_ticket_aperto() As String
            Get
                Return ResourceManager.GetString("Ultimo_ticket_aperto", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Un elemento del modello non è compatibile con il modulo di stampa selezionato.
        '''</summary>
        Friend ReadOnly Property Un_elemento_del_modello_non_è_compatibile_con_il_modulo_di_stampa_selezionato() As String
            Get
                Return ResourceManager.GetString("Un_elemento_del_modello_non_è_compatibile_con_il_modulo_di_stampa_selezionato", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Uscita.
        '''</summary>
        Friend ReadOnly Property Uscita() As String
            Get
                Return ResourceManager.GetString("Uscita", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Utente.
        '''</summary>
        Friend ReadOnly Property Utente() As String
            Get
                Return ResourceManager.GetString("Utente", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Utente associato.
        '''</summary>
        Friend ReadOnly Property Utente_associato() As String
            Get
                Return ResourceManager.GetString("Utente_associato", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Utente di dominio.
        '''</summary>
        Friend ReadOnly Property Utente_di_dominio() As String
            Get
                Return ResourceManager.GetString("Utente_di_dominio", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Utente di dominio associato.
        '''</summary>
        Friend ReadOnly Property Utente_di_dominio_associato() As String
            Get
                Return ResourceManager.GetString("Utente_di_dominio_associato", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Utente selezionato.
        '''</summary>
        Friend ReadOnly Property Utente_selezionato() As String
            Get
                Return ResourceManager.GetString("Utente_selezionato", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Utenti e gruppi.
        '''</summary>
        Friend ReadOnly Property Utenti_e_gruppi() As String
            Get
                Return ResourceManager.GetString("Utenti_e_gruppi", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Valido solo con log chiamate attivo.
        '''</summary>
        Friend ReadOnly Property Valido_solo_con_log_chiamate_attivo() As String
            Get
                Return ResourceManager.GetString("Valido_solo_con_log_chiamate_attivo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Valido solo con log hardware attivo.
        '''</summary>
        Friend ReadOnly Property Valido_solo_con_log_hardware_attivo() As String
            Get
                Return ResourceManager.GetString("Valido_solo_con_log_hardware_attivo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Valido solo per i contratti che consentono la riattivazione delle chiamate.
        '''</summary>
        Friend ReadOnly Property Valido_solo_per_i_contratti_che_consentono_la_riattivazione_delle_chiamate() As String
            Get
                Return ResourceManager.GetString("Valido_solo_per_i_contratti_che_consentono_la_riattivazione_delle_chiamate", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Valore PermissionSet dell&apos;assembly.
        '''</summary>
        Friend ReadOnly Property Valore_PermissionSet_dell_assembly() As String
            Get
                Return ResourceManager.GetString("Valore_PermissionSet_dell_assembly", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Valutazione.
        '''</summary>
        Friend ReadOnly Property Valutazione() As String
            Get
                Return ResourceManager.GetString("Valutazione", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Valutazione dei ticket.
        '''</summary>
        Friend ReadOnly Property Valutazione_dei_ticket() As String
            Get
                Return ResourceManager.GetString("Valutazione_dei_ticket", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Valutazione per.
        '''</summary>
        Friend ReadOnly Property Valutazione_per() As String
            Get
                Return ResourceManager.GetString("Valutazione_per", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Venerdì.
        '''</summary>
        Friend ReadOnly Property Venerdì() As String
            Get
                Return ResourceManager.GetString("Venerdì", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Versione.
        '''</summary>
        Friend ReadOnly Property Versione() As String
            Get
                Return ResourceManager.GetString("Versione", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Versione database.
        '''</summary>
        Friend ReadOnly Property Versione_database() As String
            Get
                Return ResourceManager.GetString("Versione_database", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Versione demo modificata correttamente.
        '''</summary>
        Friend ReadOnly Property Versione_demo_modificata_correttamente() As String
            Get
                Return ResourceManager.GetString("Versione_demo_modificata_correttamente", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Versioni.
        '''</summary>
        Friend ReadOnly Property Versioni() As String
            Get
                Return ResourceManager.GetString("Versioni", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Visualizza.
        '''</summary>
        Friend ReadOnly Property Visualizza() As String
            Get
                Return ResourceManager.GetString("Visualizza", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Visualizza anteprima.
        '''</summary>
        Friend ReadOnly Property Visualizza_anteprima() As String
            Get
                Return ResourceManager.GetString("Visualizza_anteprima", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Visualizza licenza.
        '''</summary>
        Friend ReadOnly Property Visualizza_licenza() As String
            Get
                Return ResourceManager.GetString("Visualizza_licenza", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Visualizza livello di servizio per.
        '''</summary>
        Friend ReadOnly Property Visualizza_livello_di_servizio_per() As String
            Get
                Return ResourceManager.GetString("Visualizza_livello_di_servizio_per", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Visualizza SLA per.
        '''</summary>
        Friend ReadOnly Property Visualizza_SLA_per() As String
            Get
                Return ResourceManager.GetString("Visualizza_SLA_per", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Vuoi caricare il modulo da un modello?.
        '''</summary>
        Friend ReadOnly Property Vuoi_caricare_il_modulo_da_un_modello() As String
            Get
                Return ResourceManager.GetString("Vuoi_caricare_il_modulo_da_un_modello", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Vuoi completare la chiamata?.
        '''</summary>
        Friend ReadOnly Property Vuoi_completare_la_chiamata() As String
            Get
                Return ResourceManager.GetString("Vuoi_completare_la_chiamata", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Vuoi continuare?.
        '''</summary>
        Friend ReadOnly Property Vuoi_continuare() As String
            Get
                Return ResourceManager.GetString("Vuoi_continuare", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Vuoi includere anche gli elementi scaricati nell&apos;elenco?.
        '''</summary>
        Friend ReadOnly Property Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco() As String
            Get
                Return ResourceManager.GetString("Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Vuoi includere anche le persone uscite dall&apos;organizzazione nell&apos;elenco?.
        '''</summary>
        Friend ReadOnly Property Vuoi_includere_anche_le_persone_uscite_dall_organizzazione_nell_elenco() As String
            Get
                Return ResourceManager.GetString("Vuoi_includere_anche_le_persone_uscite_dall_organizzazione_nell_elenco", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Vuoi procedere ugualmente?.
        '''</summary>
        Friend ReadOnly Property Vuoi_procedere_ugualmente() As String
            Get
                Return ResourceManager.GetString("Vuoi_procedere_ugualmente", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Vuoi proseguire?.
        '''</summary>
        Friend ReadOnly Property Vuoi_proseguire() As String
            Get
                Return ResourceManager.GetString("Vuoi_proseguire", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Vuoi registrare comunque questa connessione?.
        '''</summary>
        Friend ReadOnly Property Vuoi_registrare_comunque_questa_connessione() As String
            Get
                Return ResourceManager.GetString("Vuoi_registrare_comunque_questa_connessione", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Vuoi riavviare adesso il servizio?.
        '''</summary>
        Friend ReadOnly Property Vuoi_riavviare_il_servizio_adesso() As String
            Get
                Return ResourceManager.GetString("Vuoi_riavviare_il_servizio_adesso", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Vuoi ripristinarla?.
        '''</summary>
        Friend ReadOnly Property Vuoi_ripristinarla() As String
            Get
                Return ResourceManager.GetString("Vuoi_ripristinarla", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Vuoi sovrascrivere l&apos;oggetto?.
        '''</summary>
        Friend ReadOnly Property Vuoi_sovrascrivere_l_oggetto() As String
            Get
                Return ResourceManager.GetString("Vuoi_sovrascrivere_l_oggetto", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Vuoi visualizzare l&apos;elenco dei ticket per gruppo oppure per tutti i gruppi?.
        '''</summary>
        Friend ReadOnly Property Vuoi_visualizzare_l_elenco_dei_ticket_per_gruppo_oppure_per_tutti_i_gruppi() As String
            Get
                Return ResourceManager.GetString("Vuoi_visualizzare_l_elenco_dei_ticket_per_gruppo_oppure_per_tutti_i_gruppi", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Vuoi visualizzare la lista di approvazione degli oggetti o delle postazioni?.
        '''</summary>
        Friend ReadOnly Property Vuoi_visualizzare_la_lista_di_approvazione_degli_oggetti_o_delle_postazioni() As String
            Get
                Return ResourceManager.GetString("Vuoi_visualizzare_la_lista_di_approvazione_degli_oggetti_o_delle_postazioni", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a WorkInfo.
        '''</summary>
        Friend ReadOnly Property WorkInfo() As String
            Get
                Return ResourceManager.GetString("WorkInfo", resourceCulture)
            End Get
        End Property
        
    End Module
End Namespace
