Option Strict On
Option Explicit On

Namespace My.Resources

    Partial Friend Module Resources

        '''<summary>
        '''  Simile a Posta_inviata.
        '''</summary>
        Friend ReadOnly Property Posta_inviata() As String
            Get
                Return ResourceManager.GetString("Posta_inviata", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Postazione.
        '''</summary>
        Friend ReadOnly Property Postazione() As String
            Get
                Return ResourceManager.GetString("Postazione", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Postazioni.
        '''</summary>
        Friend ReadOnly Property Postazioni() As String
            Get
                Return ResourceManager.GetString("Postazioni", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Postazioni raggruppate per.
        '''</summary>
        Friend ReadOnly Property Postazioni_raggruppate_per() As String
            Get
                Return ResourceManager.GetString("Postazioni_raggruppate_per", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Predefinita.
        '''</summary>
        Friend ReadOnly Property Predefinita() As String
            Get
                Return ResourceManager.GetString("Predefinita", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Predefinito.
        '''</summary>
        Friend ReadOnly Property Predefinito() As String
            Get
                Return ResourceManager.GetString("Predefinito", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Premere il bottone &apos;Applica&apos; per confermare i valori prima di eseguire la prova richiesta.
        '''</summary>
        Friend ReadOnly Property Premere_il_bottone_Applica_per_confermare_i_valori_prima_di_eseguire_la_prova_richiesta() As String
            Get
                Return ResourceManager.GetString("Premere_il_bottone_Applica_per_confermare_i_valori_prima_di_eseguire_la_prova_richie" & _
                        "sta", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Premi &apos;OK&apos; per modificare automaticamente il valore.
        '''</summary>
        Friend ReadOnly Property Premi_OK_per_modificare_automaticamente_il_valore() As String
            Get
                Return ResourceManager.GetString("Premi_OK_per_modificare_automaticamente_il_valore", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Priorità.
        '''</summary>
        Friend ReadOnly Property Priorità() As String
            Get
                Return ResourceManager.GetString("Priorità", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a La Priorità del contratto non è specificata. Vuoi procedere ugualmente?.
        '''</summary>
        Friend ReadOnly Property Priorità_del_contratto_non_specificata_Vuoi_procedere_ugualmente() As String
            Get
                Return ResourceManager.GetString("Priorità_del_contratto_non_specificata_Vuoi_procedere_ugualmente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Priorità predefinita.
        '''</summary>
        Friend ReadOnly Property Priorità_predefinita() As String
            Get
                Return ResourceManager.GetString("Priorità_predefinita", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Problemi di comunicazione con il servizio di aggiornamento. Il comando di esecuzione del servizio non è stato inviato.
        '''</summary>
        Friend ReadOnly Property Problemi_di_comunicazione_con_il_servizio_di_aggiornamento_Il_comando_di_esecuzione_del_servizio_non_è_stato_inviato() As String
            Get
                Return ResourceManager.GetString("Problemi_di_comunicazione_con_il_servizio_di_aggiornamento_Il_comando_di_esecuzione_d" & _
                        "el_servizio_non_è_stato_inviato", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Produttore hardware.
        '''</summary>
        Friend ReadOnly Property Produttore_hardware() As String
            Get
                Return ResourceManager.GetString("Produttore_hardware", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Produttore non definito.
        '''</summary>
        Friend ReadOnly Property Produttore_non_definito() As String
            Get
                Return ResourceManager.GetString("Produttore_non_definito", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Progresso.
        '''</summary>
        Friend ReadOnly Property Progresso() As String
            Get
                Return ResourceManager.GetString("Progresso", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Proprietà.
        '''</summary>
        Friend ReadOnly Property Proprietà() As String
            Get
                Return ResourceManager.GetString("Proprietà", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Proprietà chiamata.
        '''</summary>
        Friend ReadOnly Property Proprietà_chiamata() As String
            Get
                Return ResourceManager.GetString("Proprietà_chiamata", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Proprietà connessione.
        '''</summary>
        Friend ReadOnly Property Proprietà_connessione() As String
            Get
                Return ResourceManager.GetString("Proprietà_connessione", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Proprietà connettore.
        '''</summary>
        Friend ReadOnly Property Proprietà_connettore() As String
            Get
                Return ResourceManager.GetString("Proprietà_connettore", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Proprietà copertura.
        '''</summary>
        Friend ReadOnly Property Proprietà_copertura() As String
            Get
                Return ResourceManager.GetString("Proprietà_copertura", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Proprietà del contratto.
        '''</summary>
        Friend ReadOnly Property Proprietà_del_contratto() As String
            Get
                Return ResourceManager.GetString("Proprietà_del_contratto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Proprietà del fornitore.
        '''</summary>
        Friend ReadOnly Property Proprietà_del_fornitore() As String
            Get
                Return ResourceManager.GetString("Proprietà_del_fornitore", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Proprietà del tipo di gruppo di supporto.
        '''</summary>
        Friend ReadOnly Property Proprietà_del_tipo_di_gruppo_di_supporto() As String
            Get
                Return ResourceManager.GetString("Proprietà_del_tipo_di_gruppo_di_supporto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Proprietà del tipo di Piano Operativo.
        '''</summary>
        Friend ReadOnly Property Proprietà_del_tipo_di_Piano_Operativo() As String
            Get
                Return ResourceManager.GetString("Proprietà_del_tipo_di_Piano_Operativo", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Proprietà del tipo di problema.
        '''</summary>
        Friend ReadOnly Property Proprietà_del_tipo_di_problema() As String
            Get
                Return ResourceManager.GetString("Proprietà_del_tipo_di_problema", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Proprietà del tipo di soluzione.
        '''</summary>
        Friend ReadOnly Property Proprietà_del_tipo_di_soluzione() As String
            Get
                Return ResourceManager.GetString("Proprietà_del_tipo_di_soluzione", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Proprietà del tipo di ticket.
        '''</summary>
        Friend ReadOnly Property Proprietà_del_tipo_di_ticket() As String
            Get
                Return ResourceManager.GetString("Proprietà_del_tipo_di_ticket", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Proprietà driver class.
        '''</summary>
        Friend ReadOnly Property Proprietà_driver_class() As String
            Get
                Return ResourceManager.GetString("Proprietà_driver_class", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Proprietà estensione file.
        '''</summary>
        Friend ReadOnly Property Proprietà_estensione_file() As String
            Get
                Return ResourceManager.GetString("Proprietà_estensione_file", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Proprietà gruppo di supporto.
        '''</summary>
        Friend ReadOnly Property Proprietà_gruppo_di_supporto() As String
            Get
                Return ResourceManager.GetString("Proprietà_gruppo_di_supporto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Proprietà modello.
        '''</summary>
        Friend ReadOnly Property Proprietà_modello() As String
            Get
                Return ResourceManager.GetString("Proprietà_modello", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Proprietà modulo di stampa.
        '''</summary>
        Friend ReadOnly Property Proprietà_modulo_di_stampa() As String
            Get
                Return ResourceManager.GetString("Proprietà_modulo_di_stampa", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Proprietà oggetto hardware.
        '''</summary>
        Friend ReadOnly Property Proprietà_oggetto_hardware() As String
            Get
                Return ResourceManager.GetString("Proprietà_oggetto_hardware", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Proprietà operatore.
        '''</summary>
        Friend ReadOnly Property Proprietà_operatore() As String
            Get
                Return ResourceManager.GetString("Proprietà_operatore", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Proprietà operatore legacy.
        '''</summary>
        Friend ReadOnly Property Proprietà_operatore_legacy() As String
            Get
                Return ResourceManager.GetString("Proprietà_operatore_legacy", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Proprietà organizzazione.
        '''</summary>
        Friend ReadOnly Property Proprietà_organizzazione() As String
            Get
                Return ResourceManager.GetString("Proprietà_organizzazione", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Proprietà postazione.
        '''</summary>
        Friend ReadOnly Property Proprietà_postazione() As String
            Get
                Return ResourceManager.GetString("Proprietà_postazione", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Proprietà servizio enterprise.
        '''</summary>
        Friend ReadOnly Property Proprietà_servizio_enterprise() As String
            Get
                Return ResourceManager.GetString("Proprietà_servizio_enterprise", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Proprietà sito.
        '''</summary>
        Friend ReadOnly Property Proprietà_sito() As String
            Get
                Return ResourceManager.GetString("Proprietà_sito", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Proprietà software provider.
        '''</summary>
        Friend ReadOnly Property Proprietà_software_provider() As String
            Get
                Return ResourceManager.GetString("Proprietà_software_provider", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Proprietà tipo hardware.
        '''</summary>
        Friend ReadOnly Property Proprietà_tipo_hardware() As String
            Get
                Return ResourceManager.GetString("Proprietà_tipo_hardware", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Proprietà tipo postazione.
        '''</summary>
        Friend ReadOnly Property Proprietà_tipo_postazione() As String
            Get
                Return ResourceManager.GetString("Proprietà_tipo_postazione", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Proprietà tipo priorità.
        '''</summary>
        Friend ReadOnly Property Proprietà_tipo_priorità() As String
            Get
                Return ResourceManager.GetString("Proprietà_tipo_priorità", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Protezione.
        '''</summary>
        Friend ReadOnly Property Protezione() As String
            Get
                Return ResourceManager.GetString("Protezione", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Query globali.
        '''</summary>
        Friend ReadOnly Property Query_globali() As String
            Get
                Return ResourceManager.GetString("Query_globali", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Questa è una lista che potrebbe richiedere al computer molto tempo per essere visualizzata.
        '''</summary>
        Friend ReadOnly Property Questa_è_una_lista_che_potrebbe_richiedere_al_computer_molto_tempo_per_essere_visualizzata() As String
            Get
                Return ResourceManager.GetString("Questa_è_una_lista_che_potrebbe_richiedere_al_computer_molto_tempo_per_essere_visual" & _
                        "izzata", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Questa operazione richiede che gli script di aggiornamento del connettore siano rigenerati. Vuoi rigenerarli adesso?.
        '''</summary>
        Friend ReadOnly Property Questa_operazione_richiede_che_gli_script_di_aggiornamento_del_connettore_siano_rigenerati_Vuoi_rigenerarli_adesso() As String
            Get
                Return ResourceManager.GetString("Questa_operazione_richiede_che_gli_script_di_aggiornamento_del_connettore_siano_rigen" & _
                        "erati_Vuoi_rigenerarli_adesso", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Questa opzione è solo per scopo di debug.
        '''</summary>
        Friend ReadOnly Property Questa_opzione_è_solo_per_scopo_di_debug() As String
            Get
                Return ResourceManager.GetString("Questa_opzione_è_solo_per_scopo_di_debug", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Questa versione di LanleRix Console non è in grado di gestire il database selezionato. Aggiornare la console con una versione più recente e ripetere l&apos;operazione.
        '''</summary>
        Friend ReadOnly Property Questa_versione_di_LanleRix_Console_non_è_in_grado_di_gestire_il_database_selezionato_Aggiornare_la_console_con_una_versione_più_recente_e_ripetere_l_operazione() As String
            Get
                Return ResourceManager.GetString("Questa_versione_di_LanleRix_Console_non_è_in_grado_di_gestire_il_database_selezionato_A" & _
                        "ggiornare_la_console_con_una_versione_più_recente_e_ripetere_l_operazione", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Questa versione di LanleRix Console non è in grado di gestire il database selezionato. Aggiornare la console con una versione più recente e ripetere l&apos;operazione. Valore minimo richiesto per LanleRix Console.
        '''</summary>
        Friend ReadOnly Property Questa_versione_di_LanleRix_Console_non_è_in_grado_di_gestire_il_database_selezionato_Aggiornare_la_console_con_una_versione_più_recente_e_ripetere_l_operazione_Valore_minimo_richiesto_per_LanleRix_Console() As String
            Get
                Return ResourceManager.GetString("Questa_versione_di_LanleRix_Console_non_è_in_grado_di_gestire_il_database_selezionato_A" & _
                        "ggiornare_la_console_con_una_versione_più_recente_e_ripetere_l_operazione_Valore" & _
                        "_minimo_richiesto_per_LanleRix_Console", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Questo valore consente a LanleRix di inviare messaggi di posta elettronica solamente sulla porta 25 (standard SMTP, senza SSL).
        '''</summary>
        Friend ReadOnly Property Questo_valore_consente_a_LanleRix_di_inviare_messaggi_di_posta_elettronica_solamente_sulla_porta_25() As String
            Get
                Return ResourceManager.GetString("Questo_valore_consente_a_LanleRix_di_inviare_messaggi_di_posta_elettronica_solamente_sul" & _
                        "la_porta_25", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Questo valore non consente a LanleRix di inviare messaggi di posta elettronica.
        '''</summary>
        Friend ReadOnly Property Questo_valore_non_consente_a_LanleRix_di_inviare_messaggi_di_posta_elettronica() As String
            Get
                Return ResourceManager.GetString("Questo_valore_non_consente_a_LanleRix_di_inviare_messaggi_di_posta_elettronica", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Regioni.
        '''</summary>
        Friend ReadOnly Property Regioni() As String
            Get
                Return ResourceManager.GetString("Regioni", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Registra eventi critici e allarmi.
        '''</summary>
        Friend ReadOnly Property Registra_eventi_critici_e_allarmi() As String
            Get
                Return ResourceManager.GetString("Registra_eventi_critici_e_allarmi", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Registra modifiche indirizzo IPv4.
        '''</summary>
        Friend ReadOnly Property Registra_modifiche_indirizzo_IPv4() As String
            Get
                Return ResourceManager.GetString("Registra_modifiche_indirizzo_IPv4", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Registra modifiche indirizzo IPv6.
        '''</summary>
        Friend ReadOnly Property Registra_modifiche_indirizzo_IPv6() As String
            Get
                Return ResourceManager.GetString("Registra_modifiche_indirizzo_IPv6", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Registra solo gli eventi critici.
        '''</summary>
        Friend ReadOnly Property Registra_solo_gli_eventi_critici() As String
            Get
                Return ResourceManager.GetString("Registra_solo_gli_eventi_critici", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Registra su application log del server su cui è installato il connettore.
        '''</summary>
        Friend ReadOnly Property Registra_su_application_log_del_server_su_cui_è_installato_il_connettore() As String
            Get
                Return ResourceManager.GetString("Registra_su_application_log_del_server_su_cui_è_installato_il_connettore", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Registra su SQL Server.
        '''</summary>
        Friend ReadOnly Property Registra_su_SQL_Server() As String
            Get
                Return ResourceManager.GetString("Registra_su_SQL_Server", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Registra tutti gli eventi.
        '''</summary>
        Friend ReadOnly Property Registra_tutti_gli_eventi() As String
            Get
                Return ResourceManager.GetString("Registra_tutti_gli_eventi", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Registrazione connessione.
        '''</summary>
        Friend ReadOnly Property Registrazione_connessione() As String
            Get
                Return ResourceManager.GetString("Registrazione_connessione", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Registri.
        '''</summary>
        Friend ReadOnly Property Registri() As String
            Get
                Return ResourceManager.GetString("Registri", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Repliche.
        '''</summary>
        Friend ReadOnly Property Repliche() As String
            Get
                Return ResourceManager.GetString("Repliche", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Riapertura.
        '''</summary>
        Friend ReadOnly Property Riapertura() As String
            Get
                Return ResourceManager.GetString("Riapertura", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Riassegnazione.
        '''</summary>
        Friend ReadOnly Property Riassegnazione() As String
            Get
                Return ResourceManager.GetString("Riassegnazione", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Riattivazione.
        '''</summary>
        Friend ReadOnly Property Riattivazione() As String
            Get
                Return ResourceManager.GetString("Riattivazione", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Ricerca anche negli oggetti scaricati.
        '''</summary>
        Friend ReadOnly Property Ricerca_anche_negli_oggetti_scaricati() As String
            Get
                Return ResourceManager.GetString("Ricerca_anche_negli_oggetti_scaricati", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Ricerca per Part Number.
        '''</summary>
        Friend ReadOnly Property Ricerca_per_Part_Number() As String
            Get
                Return ResourceManager.GetString("Ricerca_per_Part_Number", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Richiede un connettore.
        '''</summary>
        Friend ReadOnly Property Richiede_un_connettore() As String
            Get
                Return ResourceManager.GetString("Richiede_un_connettore", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Rimuovi.
        '''</summary>
        Friend ReadOnly Property Rimuovi() As String
            Get
                Return ResourceManager.GetString("Rimuovi", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Rinomina.
        '''</summary>
        Friend ReadOnly Property Rinomina() As String
            Get
                Return ResourceManager.GetString("Rinomina", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Riparazione non definita.
        '''</summary>
        Friend ReadOnly Property Riparazione_non_definita() As String
            Get
                Return ResourceManager.GetString("Riparazione_non_definita", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Riparazioni.
        '''</summary>
        Friend ReadOnly Property Riparazioni() As String
            Get
                Return ResourceManager.GetString("Riparazioni", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Ripeti ogni minuti.
        '''</summary>
        Friend ReadOnly Property Ripeti_ogni_minuti() As String
            Get
                Return ResourceManager.GetString("Ripeti_ogni_minuti", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Riprendi.
        '''</summary>
        Friend ReadOnly Property Riprendi() As String
            Get
                Return ResourceManager.GetString("Riprendi", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Risposta.
        '''</summary>
        Friend ReadOnly Property Risposta() As String
            Get
                Return ResourceManager.GetString("Risposta", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Room.
        '''</summary>
        Friend ReadOnly Property Room() As String
            Get
                Return ResourceManager.GetString("Room", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Ruoli del database.
        '''</summary>
        Friend ReadOnly Property Ruoli_del_database() As String
            Get
                Return ResourceManager.GetString("Ruoli_del_database", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Ruoli tecnici.
        '''</summary>
        Friend ReadOnly Property Ruoli_tecnici() As String
            Get
                Return ResourceManager.GetString("Ruoli_tecnici", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Sabato.
        '''</summary>
        Friend ReadOnly Property Sabato() As String
            Get
                Return ResourceManager.GetString("Sabato", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Salva.
        '''</summary>
        Friend ReadOnly Property Salva() As String
            Get
                Return ResourceManager.GetString("Salva", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Salva come.
        '''</summary>
        Friend ReadOnly Property Salva_come() As String
            Get
                Return ResourceManager.GetString("Salva_come", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Salva come bozza.
        '''</summary>
        Friend ReadOnly Property Salva_come_bozza() As String
            Get
                Return ResourceManager.GetString("Salva_come_bozza", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Salva come versione.
        '''</summary>
        Friend ReadOnly Property Salva_come_versione() As String
            Get
                Return ResourceManager.GetString("Salva_come_versione", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a scade il.
        '''</summary>
        Friend ReadOnly Property scade_il() As String
            Get
                Return ResourceManager.GetString("scade_il", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Scarica.
        '''</summary>
        Friend ReadOnly Property Scarica() As String
            Get
                Return ResourceManager.GetString("Scarica", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Scarico.
        '''</summary>
        Friend ReadOnly Property Scarico() As String
            Get
                Return ResourceManager.GetString("Scarico", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a SCCM.
        '''</summary>
        Friend ReadOnly Property SCCM() As String
            Get
                Return ResourceManager.GetString("SCCM", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Scelta del tipo di ticket.
        '''</summary>
        Friend ReadOnly Property Scelta_del_tipo_di_ticket() As String
            Get
                Return ResourceManager.GetString("Scelta_del_tipo_di_ticket", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Script generati correttamente.
        '''</summary>
        Friend ReadOnly Property Script_generati_correttamente() As String
            Get
                Return ResourceManager.GetString("Script_generati_correttamente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Script KiXtart generati correttamente.
        '''</summary>
        Friend ReadOnly Property Script_KiXtart_generati_correttamente() As String
            Get
                Return ResourceManager.GetString("Script_KiXtart_generati_correttamente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Se si cancella un elemento di questo tipo tutti i dati relativi ai trasferimenti e alle richieste di assistenza saranno perduti.
        '''</summary>
        Friend ReadOnly Property Se_si_cancella_un_elemento_di_questo_tipo_tutti_i_dati_relativi_ai_trasferimenti_e_alle_richieste_di_assistenza_saranno_perduti() As String
            Get
                Return ResourceManager.GetString("Se_si_cancella_un_elemento_di_questo_tipo_tutti_i_dati_relativi_ai_trasferimenti_e_al" & _
                        "le_richieste_di_assistenza_saranno_perduti", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Se si rende l&apos;organizzazione modificabile solo sul server corrente questo diventerà anche server delegato.
        '''</summary>
        Friend ReadOnly Property Se_si_rende_l_organizzazione_modificabile_solo_sul_server_corrente_questo_diventerà_anche_server_delegato() As String
            Get
                Return ResourceManager.GetString("Se_si_rende_l_organizzazione_modificabile_solo_sul_server_corrente_questo_diventerà_a" & _
                        "nche_server_delegato", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Seleziona il tipo di evento.
        '''</summary>
        Friend ReadOnly Property Seleziona_il_tipo_di_evento() As String
            Get
                Return ResourceManager.GetString("Seleziona_il_tipo_di_evento", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Seleziona le dimensioni del modulo da una stampante.
        '''</summary>
        Friend ReadOnly Property Seleziona_le_dimensioni_del_modulo_da_una_stampante() As String
            Get
                Return ResourceManager.GetString("Seleziona_le_dimensioni_del_modulo_da_una_stampante", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Seleziona un tipo di postazione.
        '''</summary>
        Friend ReadOnly Property Seleziona_un_tipo_di_postazione() As String
            Get
                Return ResourceManager.GetString("Seleziona_un_tipo_di_postazione", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Seleziona valori.
        '''</summary>
        Friend ReadOnly Property Seleziona_valori() As String
            Get
                Return ResourceManager.GetString("Seleziona_valori", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Selezionando questa opzione i messaggi non saranno inviati.
        '''</summary>
        Friend ReadOnly Property Selezionando_questa_opzione_i_messaggi_non_saranno_inviati() As String
            Get
                Return ResourceManager.GetString("Selezionando_questa_opzione_i_messaggi_non_saranno_inviati", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Selezionare il tipo di elenco desiderato.
        '''</summary>
        Friend ReadOnly Property Selezionare_il_tipo_di_elenco_desiderato() As String
            Get
                Return ResourceManager.GetString("Selezionare_il_tipo_di_elenco_desiderato", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Selezionare una postazione.
        '''</summary>
        Friend ReadOnly Property Selezionare_una_postazione() As String
            Get
                Return ResourceManager.GetString("Selezionare_una_postazione", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Selezione del tipo di oggetto.
        '''</summary>
        Friend ReadOnly Property Selezione_del_tipo_di_oggetto() As String
            Get
                Return ResourceManager.GetString("Selezione_del_tipo_di_oggetto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Selezione tipo oggetto.
        '''</summary>
        Friend ReadOnly Property Selezione_tipo_oggetto() As String
            Get
                Return ResourceManager.GetString("Selezione_tipo_oggetto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Serial number.
        '''</summary>
        Friend ReadOnly Property Serial_number() As String
            Get
                Return ResourceManager.GetString("Serial_number", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Server.
        '''</summary>
        Friend ReadOnly Property Server() As String
            Get
                Return ResourceManager.GetString("Server", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Server delegato.
        '''</summary>
        Friend ReadOnly Property Server_delegato() As String
            Get
                Return ResourceManager.GetString("Server_delegato", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Server delegato per l&apos;apertura delle chiamate.
        '''</summary>
        Friend ReadOnly Property Server_delegato_per_l_apertura_delle_chiamate() As String
            Get
                Return ResourceManager.GetString("Server_delegato_per_l_apertura_delle_chiamate", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Server non trovato o console del servizio non disponibile.
        '''</summary>
        Friend ReadOnly Property Server_non_trovato_o_console_del_servizio_non_disponibile() As String
            Get
                Return ResourceManager.GetString("Server_non_trovato_o_console_del_servizio_non_disponibile", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Servizi.
        '''</summary>
        Friend ReadOnly Property Servizi() As String
            Get
                Return ResourceManager.GetString("Servizi", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Servizi accessori.
        '''</summary>
        Friend ReadOnly Property Servizi_accessori() As String
            Get
                Return ResourceManager.GetString("Servizi_accessori", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Servizi enterprise.
        '''</summary>
        Friend ReadOnly Property Servizi_enterprise() As String
            Get
                Return ResourceManager.GetString("Servizi_enterprise", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Servizi enterprise raggruppati per.
        '''</summary>
        Friend ReadOnly Property Servizi_enterprise_raggruppati_per() As String
            Get
                Return ResourceManager.GetString("Servizi_enterprise_raggruppati_per", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Servizio enterprise.
        '''</summary>
        Friend ReadOnly Property Servizio_enterprise() As String
            Get
                Return ResourceManager.GetString("Servizio_enterprise", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Set di permessi dell&apos;assembly.
        '''</summary>
        Friend ReadOnly Property Set_di_permessi_dell_assembly() As String
            Get
                Return ResourceManager.GetString("Set_di_permessi_dell_assembly", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Settembre.
        '''</summary>
        Friend ReadOnly Property Settembre() As String
            Get
                Return ResourceManager.GetString("Settembre", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Si consiglia sempre di scaricare l&apos;elemento o spostarlo in uscita anziché eliminarlo definitivamente.
        '''</summary>
        Friend ReadOnly Property Si_consiglia_sempre_di_scaricare_l_elemento_o_spostarlo_in_uscita_anziché_eliminarlo_definitivamente() As String
            Get
                Return ResourceManager.GetString("Si_consiglia_sempre_di_scaricare_l_elemento_o_spostarlo_in_uscita_anziché_eliminarlo_d" & _
                        "efinitivamente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Si desidera procedere.
        '''</summary>
        Friend ReadOnly Property Si_desidera_procedere() As String
            Get
                Return ResourceManager.GetString("Si_desidera_procedere", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Si è verificato un errore durante la connessione al database.
        '''</summary>
        Friend ReadOnly Property Si_è_verificato_un_errore_durante_la_connessione_al_database() As String
            Get
                Return ResourceManager.GetString("Si_è_verificato_un_errore_durante_la_connessione_al_database", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Si prega di contattare un amministratore.
        '''</summary>
        Friend ReadOnly Property Si_prega_di_contattare_un_amministratore() As String
            Get
                Return ResourceManager.GetString("Si_prega_di_contattare_un_amministratore", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Sicurezza e diritti di accesso.
        '''</summary>
        Friend ReadOnly Property Sicurezza_e_diritti_di_accesso() As String
            Get
                Return ResourceManager.GetString("Sicurezza_e_diritti_di_accesso", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a simili a.
        '''</summary>
        Friend ReadOnly Property simili_a() As String
            Get
                Return ResourceManager.GetString("simili_a", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Sistema.
        '''</summary>
        Friend ReadOnly Property Sistema() As String
            Get
                Return ResourceManager.GetString("Sistema", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Sistemi hardware.
        '''</summary>
        Friend ReadOnly Property Sistemi_hardware() As String
            Get
                Return ResourceManager.GetString("Sistemi_hardware", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Sistemi operativi.
        '''</summary>
        Friend ReadOnly Property Sistemi_operativi() As String
            Get
                Return ResourceManager.GetString("Sistemi_operativi", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Siti.
        '''</summary>
        Friend ReadOnly Property Siti() As String
            Get
                Return ResourceManager.GetString("Siti", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Sito.
        '''</summary>
        Friend ReadOnly Property Sito() As String
            Get
                Return ResourceManager.GetString("Sito", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a RALBETO.
        '''</summary>
        Friend ReadOnly Property RALBETO() As String
            Get
                Return ResourceManager.GetString("RALBETO", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Software.
        '''</summary>
        Friend ReadOnly Property Software() As String
            Get
                Return ResourceManager.GetString("Software", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Software provider.
        '''</summary>
        Friend ReadOnly Property Software_provider() As String
            Get
                Return ResourceManager.GetString("Software_provider", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Software providers.
        '''</summary>
        Friend ReadOnly Property Software_providers() As String
            Get
                Return ResourceManager.GetString("Software_providers", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Sola lettura.
        '''</summary>
        Friend ReadOnly Property Sola_lettura() As String
            Get
                Return ResourceManager.GetString("Sola_lettura", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Solo contenitori.
        '''</summary>
        Friend ReadOnly Property Solo_contenitori() As String
            Get
                Return ResourceManager.GetString("Solo_contenitori", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Sorgente.
        '''</summary>
        Friend ReadOnly Property Sorgente() As String
            Get
                Return ResourceManager.GetString("Sorgente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Sospendi.
        '''</summary>
        Friend ReadOnly Property Sospendi() As String
            Get
                Return ResourceManager.GetString("Sospendi", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Sospensione.
        '''</summary>
        Friend ReadOnly Property Sospensione() As String
            Get
                Return ResourceManager.GetString("Sospensione", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Sospensione amministrativa.
        '''</summary>
        Friend ReadOnly Property Sospensione_amministrativa() As String
            Get
                Return ResourceManager.GetString("Sospensione_amministrativa", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Sospensione dei ticket.
        '''</summary>
        Friend ReadOnly Property Sospensione_dei_ticket() As String
            Get
                Return ResourceManager.GetString("Sospensione_dei_ticket", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Sospensione per riapertura ticket.
        '''</summary>
        Friend ReadOnly Property Sospensione_per_riapertura_ticket() As String
            Get
                Return ResourceManager.GetString("Sospensione_per_riapertura_ticket", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Sospensione riattivazione del ticket.
        '''</summary>
        Friend ReadOnly Property Sospensione_riattivazione_del_ticket() As String
            Get
                Return ResourceManager.GetString("Sospensione_riattivazione_del_ticket", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Sospensioni.
        '''</summary>
        Friend ReadOnly Property Sospensioni() As String
            Get
                Return ResourceManager.GetString("Sospensioni", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Specificare un nome per il server SMTP.
        '''</summary>
        Friend ReadOnly Property Specificare_un_nome_per_il_server_SMTP() As String
            Get
                Return ResourceManager.GetString("Specificare_un_nome_per_il_server_SMTP", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Sposta.
        '''</summary>
        Friend ReadOnly Property Sposta() As String
            Get
                Return ResourceManager.GetString("Sposta", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Sposta in Scarico.
        '''</summary>
        Friend ReadOnly Property Sposta_in_Scarico() As String
            Get
                Return ResourceManager.GetString("Sposta_in_Scarico", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Sposta in Uscita.
        '''</summary>
        Friend ReadOnly Property Sposta_in_Uscita() As String
            Get
                Return ResourceManager.GetString("Sposta_in_Uscita", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Strumenti.
        '''</summary>
        Friend ReadOnly Property Strumenti() As String
            Get
                Return ResourceManager.GetString("Strumenti", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Subnet mask.
        '''</summary>
        Friend ReadOnly Property Subnet_mask() As String
            Get
                Return ResourceManager.GetString("Subnet_mask", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Tecnici.
        '''</summary>
        Friend ReadOnly Property Tecnici() As String
            Get
                Return ResourceManager.GetString("Tecnici", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Telefono.
        '''</summary>
        Friend ReadOnly Property Telefono() As String
            Get
                Return ResourceManager.GetString("Telefono", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Il numero di telefono del contatto non è specificato. Vuoi procedere ugualmente?.
        '''</summary>
        Friend ReadOnly Property Telefono_del_contatto_non_specificato_Vuoi_procedere_ugualmente() As String
            Get
                Return ResourceManager.GetString("Telefono_del_contatto_non_specificato_Vuoi_procedere_ugualmente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Tempo di assegnazione.
        '''</summary>
        Friend ReadOnly Property Tempo_di_assegnazione() As String
            Get
                Return ResourceManager.GetString("Tempo_di_assegnazione", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Tempo di avvio della lavorazione.
        '''</summary>
        Friend ReadOnly Property Tempo_di_avvio_della_lavorazione() As String
            Get
                Return ResourceManager.GetString("Tempo_di_avvio_della_lavorazione", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Tempo di chiusura.
        '''</summary>
        Friend ReadOnly Property Tempo_di_chiusura() As String
            Get
                Return ResourceManager.GetString("Tempo_di_chiusura", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Tempo di risposta.
        '''</summary>
        Friend ReadOnly Property Tempo_di_risposta() As String
            Get
                Return ResourceManager.GetString("Tempo_di_risposta", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Tenta invio subito.
        '''</summary>
        Friend ReadOnly Property Tenta_invio_subito() As String
            Get
                Return ResourceManager.GetString("Tenta_invio_subito", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Test.
        '''</summary>
        Friend ReadOnly Property Test() As String
            Get
                Return ResourceManager.GetString("Test", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Test di invio mail.
        '''</summary>
        Friend ReadOnly Property Test_di_invio_mail() As String
            Get
                Return ResourceManager.GetString("Test_di_invio_mail", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Testo.
        '''</summary>
        Friend ReadOnly Property Testo() As String
            Get
                Return ResourceManager.GetString("Testo", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Testo approvazione.
        '''</summary>
        Friend ReadOnly Property Testo_approvazione() As String
            Get
                Return ResourceManager.GetString("Testo_approvazione", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Testo della riattivazione.
        '''</summary>
        Friend ReadOnly Property Testo_della_riattivazione() As String
            Get
                Return ResourceManager.GetString("Testo_della_riattivazione", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Testo della sospensione.
        '''</summary>
        Friend ReadOnly Property Testo_della_sospensione() As String
            Get
                Return ResourceManager.GetString("Testo_della_sospensione", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Testo disapprovazione.
        '''</summary>
        Friend ReadOnly Property Testo_disapprovazione() As String
            Get
                Return ResourceManager.GetString("Testo_disapprovazione", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Testo riattivazione.
        '''</summary>
        Friend ReadOnly Property Testo_riattivazione() As String
            Get
                Return ResourceManager.GetString("Testo_riattivazione", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Testo sospensione.
        '''</summary>
        Friend ReadOnly Property Testo_sospensione() As String
            Get
                Return ResourceManager.GetString("Testo_sospensione", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Ticket annullamento.
        '''</summary>
        Friend ReadOnly Property Ticket_annullamento() As String
            Get
                Return ResourceManager.GetString("Ticket_annullamento", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Ticket aperti.
        '''</summary>
        Friend ReadOnly Property Ticket_aperti() As String
            Get
                Return ResourceManager.GetString("Ticket_aperti", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Ticket apertura.
        '''</summary>
        Friend ReadOnly Property Ticket_apertura() As String
            Get
                Return ResourceManager.GetString("Ticket_apertura", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Ticket approvazione della chiusura.
        '''</summary>
        Friend ReadOnly Property Ticket_approvazione_della_chiusura() As String
            Get
                Return ResourceManager.GetString("Ticket_approvazione_della_chiusura", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Ticket assegnazione.
        '''</summary>
        Friend ReadOnly Property Ticket_assegnazione() As String
            Get
                Return ResourceManager.GetString("Ticket_assegnazione", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Ticket chiusi.
        '''</summary>
        Friend ReadOnly Property Ticket_chiusi() As String
            Get
                Return ResourceManager.GetString("Ticket_chiusi", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Ticket chiusura.
        '''</summary>
        Friend ReadOnly Property Ticket_chiusura() As String
            Get
                Return ResourceManager.GetString("Ticket_chiusura", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Ticket di supporto.
        '''</summary>
        Friend ReadOnly Property Ticket_di_supporto() As String
            Get
                Return ResourceManager.GetString("Ticket_di_supporto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Ticket di supporto raggruppati per.
        '''</summary>
        Friend ReadOnly Property Ticket_di_supporto_raggruppati_per() As String
            Get
                Return ResourceManager.GetString("Ticket_di_supporto_raggruppati_per", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Ticket disapprovazione della chiusura.
        '''</summary>
        Friend ReadOnly Property Ticket_disapprovazione_della_chiusura() As String
            Get
                Return ResourceManager.GetString("Ticket_disapprovazione_della_chiusura", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Ticket fine lavorazione.
        '''</summary>
        Friend ReadOnly Property Ticket_fine_lavorazione() As String
            Get
                Return ResourceManager.GetString("Ticket_fine_lavorazione", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Ticket inizio lavorazione.
        '''</summary>
        Friend ReadOnly Property Ticket_inizio_lavorazione() As String
            Get
                Return ResourceManager.GetString("Ticket_inizio_lavorazione", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Ticket inserimento di un documento.
        '''</summary>
        Friend ReadOnly Property Ticket_inserimento_di_un_documento() As String
            Get
                Return ResourceManager.GetString("Ticket_inserimento_di_un_documento", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Ticket inserimento di una nota.
        '''</summary>
        Friend ReadOnly Property Ticket_inserimento_di_una_nota() As String
            Get
                Return ResourceManager.GetString("Ticket_inserimento_di_una_nota", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Ticket inserimento manuale lavorazione.
        '''</summary>
        Friend ReadOnly Property Ticket_inserimento_manuale_lavorazione() As String
            Get
                Return ResourceManager.GetString("Ticket_inserimento_manuale_lavorazione", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Ticket inserimento manuale minuti lavorati.
        '''</summary>
        Friend ReadOnly Property Ticket_inserimento_manuale_minuti_lavorati() As String
            Get
                Return ResourceManager.GetString("Ticket_inserimento_manuale_minuti_lavorati", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Ticket modifica.
        '''</summary>
        Friend ReadOnly Property Ticket_modifica() As String
            Get
                Return ResourceManager.GetString("Ticket_modifica", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Ticket modifica contratto.
        '''</summary>
        Friend ReadOnly Property Ticket_modifica_contratto() As String
            Get
                Return ResourceManager.GetString("Ticket_modifica_contratto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Ticket modifica fornitore o contratto.
        '''</summary>
        Friend ReadOnly Property Ticket_modifica_fornitore_o_contratto() As String
            Get
                Return ResourceManager.GetString("Ticket_modifica_fornitore_o_contratto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Ticket modifica oggetto.
        '''</summary>
        Friend ReadOnly Property Ticket_modifica_oggetto() As String
            Get
                Return ResourceManager.GetString("Ticket_modifica_oggetto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Ticket modifica tipo problema.
        '''</summary>
        Friend ReadOnly Property Ticket_modifica_tipo_problema() As String
            Get
                Return ResourceManager.GetString("Ticket_modifica_tipo_problema", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Ticket pubblico.
        '''</summary>
        Friend ReadOnly Property Ticket_pubblico() As String
            Get
                Return ResourceManager.GetString("Ticket_pubblico", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Ticket riapertura.
        '''</summary>
        Friend ReadOnly Property Ticket_riapertura() As String
            Get
                Return ResourceManager.GetString("Ticket_riapertura", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Ticket riassegnazione.
        '''</summary>
        Friend ReadOnly Property Ticket_riassegnazione() As String
            Get
                Return ResourceManager.GetString("Ticket_riassegnazione", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Ticket riattivazione.
        '''</summary>
        Friend ReadOnly Property Ticket_riattivazione() As String
            Get
                Return ResourceManager.GetString("Ticket_riattivazione", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Ticket sospensione.
        '''</summary>
        Friend ReadOnly Property Ticket_sospensione() As String
            Get
                Return ResourceManager.GetString("Ticket_sospensione", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Ticket utilizzati.
        '''</summary>
        Friend ReadOnly Property Ticket_utilizzati() As String
            Get
                Return ResourceManager.GetString("Ticket_utilizzati", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Ticket valutazione della chiusura.
        '''</summary>
        Friend ReadOnly Property Ticket_valutazione_della_chiusura() As String
            Get
                Return ResourceManager.GetString("Ticket_valutazione_della_chiusura", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Tieni traccia delle modifiche degli oggetti hardware.
        '''</summary>
        Friend ReadOnly Property Tieni_traccia_delle_modifiche_degli_oggetti_hardware() As String
            Get
                Return ResourceManager.GetString("Tieni_traccia_delle_modifiche_degli_oggetti_hardware", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Tieni traccia delle modifiche dei ticket di supporto.
        '''</summary>
        Friend ReadOnly Property Tieni_traccia_delle_modifiche_dei_ticket_di_supporto() As String
            Get
                Return ResourceManager.GetString("Tieni_traccia_delle_modifiche_dei_ticket_di_supporto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Tieni traccia delle modifiche delle postazioni.
        '''</summary>
        Friend ReadOnly Property Tieni_traccia_delle_modifiche_delle_postazioni() As String
            Get
                Return ResourceManager.GetString("Tieni_traccia_delle_modifiche_delle_postazioni", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Timeout di connessione del servizio (secondi).
        '''</summary>
        Friend ReadOnly Property Timeout_di_connessione_del_servizio_secondi() As String
            Get
                Return ResourceManager.GetString("Timeout_di_connessione_del_servizio_secondi", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Simile a Timeout per query asincrone (minuti).
        '''</summary>
        Friend ReadOnly Property Timeout_per_query_asincrone_minuti() As String
            Get
                Return ResourceManager.GetString("Timeout_per_query_asincrone_minuti", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
