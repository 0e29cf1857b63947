Option Strict On
Option Explicit On

Namespace My.Resources

    Partial Friend Module Resources

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il tipo di problema selezionato non ha tipi di soluzione di terzo livello utilizzabili.
        '''</summary>
        Friend ReadOnly Property Il_tipo_di_problema_selezionato_non_ha_tipi_di_soluzione_di_terzo_livello_utilizzabili() As String
            Get
                Return ResourceManager.GetString("Il_tipo_di_problema_selezionato_non_ha_tipi_di_soluzione_di_terzo_livello_utilizza" &
                        "bili", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il tipo di problema selezionato non ha tipi di soluzione di terzo livello utilizzabili per la chiusura del ticket.
        '''</summary>
        Friend ReadOnly Property Il_tipo_di_problema_selezionato_non_ha_tipi_di_soluzione_di_terzo_livello_utilizzabili_per_la_chiusura_del_ticket() As String
            Get
                Return ResourceManager.GetString("Il_tipo_di_problema_selezionato_non_ha_tipi_di_soluzione_di_terzo_livello_utilizza" &
                        "bili_per_la_chiusura_del_ticket", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il tipo di problema selezionato non ha tipi di soluzione di terzo livello utilizzabili per la disapprovazione del ticket.
        '''</summary>
        Friend ReadOnly Property Il_tipo_di_problema_selezionato_non_ha_tipi_di_soluzione_di_terzo_livello_utilizzabili_per_la_disapprovazione_del_ticket() As String
            Get
                Return ResourceManager.GetString("Il_tipo_di_problema_selezionato_non_ha_tipi_di_soluzione_di_terzo_livello_utilizza" &
                        "bili_per_la_disapprovazione_del_ticket", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il tipo di problema selezionato non ha tipi di soluzione utilizzabili.
        '''</summary>
        Friend ReadOnly Property Il_tipo_di_problema_selezionato_non_ha_tipi_di_soluzione_utilizzabili() As String
            Get
                Return ResourceManager.GetString("Il_tipo_di_problema_selezionato_non_ha_tipi_di_soluzione_utilizzabili", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il tipo di problema selezionato non ha tipi di sospensione utilizzabili.
        '''</summary>
        Friend ReadOnly Property Il_tipo_di_problema_selezionato_non_ha_tipi_di_sospensione_utilizzabili() As String
            Get
                Return ResourceManager.GetString("Il_tipo_di_problema_selezionato_non_ha_tipi_di_sospensione_utilizzabili", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il tipo di problema selezionato non ha tipi di sospensione utilizzabili per la sospensione del ticket.
        '''</summary>
        Friend ReadOnly Property Il_tipo_di_problema_selezionato_non_ha_tipi_di_sospensione_utilizzabili_per_la_sospensione_del_ticket() As String
            Get
                Return ResourceManager.GetString("Il_tipo_di_problema_selezionato_non_ha_tipi_di_sospensione_utilizzabili_per_la_sospe" &
                        "nsione_del_ticket", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il tipo di ticket selezionato non è presente nel database di LanleRix.
        '''</summary>
        Friend ReadOnly Property Il_tipo_di_ticket_selezionato_non_è_presente_nel_database_di_LanleRix() As String
            Get
                Return ResourceManager.GetString("Il_tipo_di_ticket_selezionato_non_è_presente_nel_database_di_LanleRix", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il tipo di ticket selezionato non ha tipi di problema utilizzabili.
        '''</summary>
        Friend ReadOnly Property Il_tipo_di_ticket_selezionato_non_ha_tipi_di_problema_utilizzabili() As String
            Get
                Return ResourceManager.GetString("Il_tipo_di_ticket_selezionato_non_ha_tipi_di_problema_utilizzabili", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il titolo del problema è compilato automaticamente.
        '''</summary>
        Friend ReadOnly Property Il_titolo_del_problema_è_compilato_automaticamente() As String
            Get
                Return ResourceManager.GetString("Il_titolo_del_problema_è_compilato_automaticamente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il valore della porta TCP è cambiato.
        '''Per rendere effettive le modifiche occorre riavviare il servizio.
        '''Vuoi proseguire?.
        '''</summary>
        Friend ReadOnly Property Il_valore_della_porta_TCP_è_cambiato_Per_rendere_effettive_le_modifiche_occorre_riavviare_il_servizio_Vuoi_proseguire() As String
            Get
                Return ResourceManager.GetString("Il_valore_della_porta_TCP_è_cambiato_Per_rendere_effettive_le_modifiche_occorre_ria" &
                        "vviare_il_servizio_Vuoi_proseguire", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il valore IMEI dell&apos;oggetto corrente è già assegnato ad almeno un altro oggetto.
        '''</summary>
        Friend ReadOnly Property Il_valore_IMEI_dell_oggetto_corrente_è_già_assegnato_ad_almeno_un_altro_oggetto() As String
            Get
                Return ResourceManager.GetString("Il_valore_IMEI_dell_oggetto_corrente_è_già_assegnato_ad_almeno_un_altro_oggetto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il valore IMEI secondario dell&apos;oggetto corrente è già assegnato ad almeno un altro oggetto.
        '''</summary>
        Friend ReadOnly Property Il_valore_IMEI_secondario_dell_oggetto_corrente_è_già_assegnato_ad_almeno_un_altro_oggetto() As String
            Get
                Return ResourceManager.GetString("Il_valore_IMEI_secondario_dell_oggetto_corrente_è_già_assegnato_ad_almeno_un_altro_o" &
                        "ggetto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il valore MSISDN dell&apos;oggetto corrente è già assegnato ad almeno un altro oggetto.
        '''</summary>
        Friend ReadOnly Property Il_valore_MSISDN_dell_oggetto_corrente_è_già_assegnato_ad_almeno_un_altro_oggetto() As String
            Get
                Return ResourceManager.GetString("Il_valore_MSISDN_dell_oggetto_corrente_è_già_assegnato_ad_almeno_un_altro_oggetto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il valore non è un GUID valido.
        '''</summary>
        Friend ReadOnly Property Il_valore_non_è_un_GUID_valido() As String
            Get
                Return ResourceManager.GetString("Il_valore_non_è_un_GUID_valido", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il valore UUID dell&apos;oggetto che si sta cercando di inserire è già assegnato ad almeno un altro oggetto.
        '''È possibile visualizzare questi altri oggetti effettuando una ricerca per UUID dal menù principale.
        '''Vuoi proseguire?.
        '''</summary>
        Friend ReadOnly Property Il_valore_UUID_dell_oggetto_che_si_sta_cercando_di_inserire_è_già_assegnato_ad_almeno_un_altro_oggetto_È_possibile_visualizzare_questi_altri_oggetti_effettuando_una_ricerca_per_UUID_dal_menù_principale_Vuoi_proseguire() As String
            Get
                Return ResourceManager.GetString("Il_valore_UUID_dell_oggetto_che_si_sta_cercando_di_inserire_è_già_assegnato_ad_almeno" &
                        "_un_altro_oggetto_È_possibile_visualizzare_questi_altri_oggetti_effettuando_una_" &
                        "ricerca_per_UUID_dal_menù_principale_Vuoi_proseguire", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il valore UUID dell&apos;oggetto corrente è già assegnato ad almeno un altro oggetto.
        '''</summary>
        Friend ReadOnly Property Il_valore_UUID_dell_oggetto_corrente_è_già_assegnato_ad_almeno_un_altro_oggetto() As String
            Get
                Return ResourceManager.GetString("Il_valore_UUID_dell_oggetto_corrente_è_già_assegnato_ad_almeno_un_altro_oggetto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a IMEI.
        '''</summary>
        Friend ReadOnly Property IMEI() As String
            Get
                Return ResourceManager.GetString("IMEI", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a IMEI secondario.
        '''</summary>
        Friend ReadOnly Property IMEI_2() As String
            Get
                Return ResourceManager.GetString("IMEI_2", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property IMG_CALENDARIO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("IMG_CALENDARIO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property IMG_CALENDARIO_VIETATO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("IMG_CALENDARIO_VIETATO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Immagine.
        '''</summary>
        Friend ReadOnly Property Immagine() As String
            Get
                Return ResourceManager.GetString("Immagine", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Immagine utente.
        '''</summary>
        Friend ReadOnly Property Immagine_utente() As String
            Get
                Return ResourceManager.GetString("Immagine_utente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Importa anche le applicazioni di sistema?.
        '''</summary>
        Friend ReadOnly Property Importa_anche_le_applicazioni_di_sistema() As String
            Get
                Return ResourceManager.GetString("Importa_anche_le_applicazioni_di_sistema", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Impossibile aprire Outlook quando LanleRix Console è in esecuzione con privilegi amministrativi.
        '''</summary>
        Friend ReadOnly Property Impossibile_aprire_Outlook_quando_LanleRix_Console_è_in_esecuzione_con_privilegi_amministrativi() As String
            Get
                Return ResourceManager.GetString("Impossibile_aprire_Outlook_quando_LanleRix_Console_è_in_esecuzione_con_privilegi_ammini" &
                        "strativi", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Impossibile arrestare il servizio. Il sistema non ha risposto nel tempo stabilito..
        '''</summary>
        Friend ReadOnly Property Impossibile_arrestare_il_servizio_Il_sistema_non_ha_risposto_nel_tempo_stabilito() As String
            Get
                Return ResourceManager.GetString("Impossibile_arrestare_il_servizio_Il_sistema_non_ha_risposto_nel_tempo_stabilito", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Impossibile avviare il servizio. Il sistema non ha risposto nel tempo stabilito.
        '''</summary>
        Friend ReadOnly Property Impossibile_avviare_il_servizio_Il_sistema_non_ha_risposto_nel_tempo_stabilito() As String
            Get
                Return ResourceManager.GetString("Impossibile_avviare_il_servizio_Il_sistema_non_ha_risposto_nel_tempo_stabilito", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Impossibile caricare la directory corrente del servizio.
        '''La creazione degli script non può avvenire.
        '''Provare a risolvere il problema reinstallando il connettore.
        '''</summary>
        Friend ReadOnly Property Impossibile_caricare_la_directory_corrente_del_servizio_La_creazione_degli_script_non_può_avvenire_Provare_a_risolvere_il_problema_reinstallando_il_connettore() As String
            Get
                Return ResourceManager.GetString("Impossibile_caricare_la_directory_corrente_del_servizio_La_creazione_degli_script_no" &
                        "n_può_avvenire_Provare_a_risolvere_il_problema_reinstallando_il_connettore", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Impossibile connettersi al database di LanleRix.
        '''</summary>
        Friend ReadOnly Property Impossibile_connettersi_al_database_di_LanleRix() As String
            Get
                Return ResourceManager.GetString("Impossibile_connettersi_al_database_di_LanleRix", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Impossibile connettersi al database. Il sistema ha risposto con il messaggio:.
        '''</summary>
        Friend ReadOnly Property Impossibile_connettersi_al_database_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Impossibile_connettersi_al_database_Il_sistema_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Impossibile connettersi al server SQL. Impossibile aggiornare i componenti hardware e software. Il sistema ha risposto con il messaggio:.
        '''</summary>
        Friend ReadOnly Property Impossibile_connettersi_al_server_SQL_Impossibile_aggiornare_i_componenti_hardware_e_software_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Impossibile_connettersi_al_server_SQL_Impossibile_aggiornare_i_componenti_hardware_e_" &
                        "software_Il_sistema_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Impossibile copiare l&apos;interprete KiXtart. Il percorso dell&apos;interprete KiXtart non è corretto..
        '''</summary>
        Friend ReadOnly Property Impossibile_copiare_l_interprete_KiXtart_Il_percorso_dell_interprete_KiXtart_non_è_corretto() As String
            Get
                Return ResourceManager.GetString("Impossibile_copiare_l_interprete_KiXtart_Il_percorso_dell_interprete_KiXtart_non_è_co" &
                        "rretto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Impossibile determinare il contratto.
        '''</summary>
        Friend ReadOnly Property Impossibile_determinare_il_contratto() As String
            Get
                Return ResourceManager.GetString("Impossibile_determinare_il_contratto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Impossibile determinare il fornitore del supporto.
        '''</summary>
        Friend ReadOnly Property Impossibile_determinare_il_fornitore_del_supporto() As String
            Get
                Return ResourceManager.GetString("Impossibile_determinare_il_fornitore_del_supporto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Impossibile determinare il numero dei file da leggere. Il processo di aggiornamento non può proseguire..
        '''</summary>
        Friend ReadOnly Property Impossibile_determinare_il_numero_dei_file_da_leggere_Il_processo_di_aggiornamento_non_può_proseguire() As String
            Get
                Return ResourceManager.GetString("Impossibile_determinare_il_numero_dei_file_da_leggere_Il_processo_di_aggiornamento_no" &
                        "n_può_proseguire", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Impossibile determinare il server e il database a cui il connettore è collegato. Il connettore potrebbe non essere configurato correttamente e quindi potrebbe non funzionare come previsto..
        '''</summary>
        Friend ReadOnly Property Impossibile_determinare_il_server_e_il_database_a_cui_il_connettore_è_collegato_Il_connettore_potrebbe_non_essere_configurato_correttamente_e_quindi_potrebbe_non_funzionare_come_previsto() As String
            Get
                Return ResourceManager.GetString("Impossibile_determinare_il_server_e_il_database_a_cui_il_connettore_è_collegato_Il_c" &
                        "onnettore_potrebbe_non_essere_configurato_correttamente_e_quindi_potrebbe_non_f" &
                        "unzionare_come_previsto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Impossibile determinare il tipo di evento.
        '''</summary>
        Friend ReadOnly Property Impossibile_determinare_il_tipo_di_evento() As String
            Get
                Return ResourceManager.GetString("Impossibile_determinare_il_tipo_di_evento", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Impossibile determinare il tipo di invio.
        '''</summary>
        Friend ReadOnly Property Impossibile_determinare_il_tipo_di_invio() As String
            Get
                Return ResourceManager.GetString("Impossibile_determinare_il_tipo_di_invio", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Impossibile determinare il tipo di oggetto.
        '''</summary>
        Friend ReadOnly Property Impossibile_determinare_il_tipo_di_oggetto() As String
            Get
                Return ResourceManager.GetString("Impossibile_determinare_il_tipo_di_oggetto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Impossibile determinare l&apos;organizzazione.
        '''</summary>
        Friend ReadOnly Property Impossibile_determinare_l_organizzazione() As String
            Get
                Return ResourceManager.GetString("Impossibile_determinare_l_organizzazione", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Impossibile determinare se esista già un connettore di questo tipo.
        '''</summary>
        Friend ReadOnly Property Impossibile_determinare_se_esista_già_un_connettore_di_questo_tipo() As String
            Get
                Return ResourceManager.GetString("Impossibile_determinare_se_esista_già_un_connettore_di_questo_tipo", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Impossibile determinare se un documento con lo stesso nome è già associato all&apos;oggetto. Il sistema ha risposto con il messaggio:.
        '''</summary>
        Friend ReadOnly Property Impossibile_determinare_se_un_documento_con_lo_stesso_nome_è_già_associato_all_oggetto_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Impossibile_determinare_se_un_documento_con_lo_stesso_nome_è_già_associato_all_ogget" &
                        "to_Il_sistema_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Impossibile effettuare il collegamento al servizio. Il sistema ha risposto con il messaggio:.
        '''</summary>
        Friend ReadOnly Property Impossibile_effettuare_il_collegamento_al_servizio_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Impossibile_effettuare_il_collegamento_al_servizio_Il_sistema_ha_risposto_con_il_mess" &
                        "aggio", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Impossibile eliminare l&apos;unico ingresso dell&apos;operazione.
        '''</summary>
        Friend ReadOnly Property Impossibile_eliminare_l_unico_ingresso_dell_operazione() As String
            Get
                Return ResourceManager.GetString("Impossibile_eliminare_l_unico_ingresso_dell_operazione", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Impossibile eliminare un file di script. Il sistema ha risposto con il messaggio:.
        '''</summary>
        Friend ReadOnly Property Impossibile_eliminare_un_file_di_script_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Impossibile_eliminare_un_file_di_script_Il_sistema_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Impossibile eliminare un file di script per supporti di archiviazione locale. Il sistema ha risposto con il messaggio:.
        '''</summary>
        Friend ReadOnly Property Impossibile_eliminare_un_file_di_script_per_supporti_di_archiviazione_locale_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Impossibile_eliminare_un_file_di_script_per_supporti_di_archiviazione_locale_Il_sist" &
                        "ema_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Impossibile eseguire il comando. Impossibile aggiornare i componenti hardware e software. Il sistema ha risposto con il messaggio:.
        '''</summary>
        Friend ReadOnly Property Impossibile_eseguire_il_comando_Impossibile_aggiornare_i_componenti_hardware_e_software_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Impossibile_aggiornare_i_componenti_hardware_e_softwa" &
                        "re_Il_sistema_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Impossibile eseguire l&apos;applicazione. Il sistema ha risposto con il messaggio:.
        '''</summary>
        Friend ReadOnly Property Impossibile_eseguire_l_applicazione_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_l_applicazione_Il_sistema_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Impossibile individuare l&apos;oggetto a cui allegare il documento XML. Il sistema ha risposto con l&apos;errore:.
        '''</summary>
        Friend ReadOnly Property Impossibile_individuare_l_oggetto_a_cui_allegare_il_documento_XML_Il_sistema_ha_risposto_con_l_errore() As String
            Get
                Return ResourceManager.GetString("Impossibile_individuare_l_oggetto_a_cui_allegare_il_documento_XML_Il_sistema_ha_rispo" &
                        "sto_con_l_errore", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Impossibile leggere la versione del database di LanleRix.
        '''</summary>
        Friend ReadOnly Property Impossibile_leggere_la_versione_del_database_di_LanleRix() As String
            Get
                Return ResourceManager.GetString("Impossibile_leggere_la_versione_del_database_di_LanleRix", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Impossibile modificare il codice dell&apos;operazione di avvio.
        '''</summary>
        Friend ReadOnly Property Impossibile_modificare_il_codice_dell_operazione_di_avvio() As String
            Get
                Return ResourceManager.GetString("Impossibile_modificare_il_codice_dell_operazione_di_avvio", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Impossibile modificare il percorso di rete di KiXtart. Alcuni valori potrebbero non essere stati modificati sul server..
        '''</summary>
        Friend ReadOnly Property Impossibile_modificare_il_percorso_di_rete_di_KiXtart_Alcuni_valori_potrebbero_non_essere_stati_modificati_sul_server() As String
            Get
                Return ResourceManager.GetString("Impossibile_modificare_il_percorso_di_rete_di_KiXtart_Alcuni_valori_potrebbero_non_e" &
                        "ssere_stati_modificati_sul_server", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Impossibile modificare il valore ConnectionTimeOut. Alcuni valori potrebbero non essere stati modificati sul server..
        '''</summary>
        Friend ReadOnly Property Impossibile_modificare_il_valore_ConnectionTimeOut_Alcuni_valori_potrebbero_non_essere_stati_modificati_sul_server() As String
            Get
                Return ResourceManager.GetString("Impossibile_modificare_il_valore_ConnectionTimeOut_Alcuni_valori_potrebbero_non_esser" &
                        "e_stati_modificati_sul_server", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Impossibile modificare la modalità di aggiornamento dei dati. Alcuni valori potrebbero non essere stati modificati sul server..
        '''</summary>
        Friend ReadOnly Property Impossibile_modificare_la_modalità_di_aggiornamento_dei_dati_Alcuni_valori_potrebbero_non_essere_stati_modificati_sul_server() As String
            Get
                Return ResourceManager.GetString("Impossibile_modificare_la_modalità_di_aggiornamento_dei_dati_Alcuni_valori_potrebbero" &
                        "_non_essere_stati_modificati_sul_server", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Impossibile modificare la modalità di registrazione degli eventi. Alcuni valori potrebbero non essere stati modificati sul server..
        '''</summary>
        Friend ReadOnly Property Impossibile_modificare_la_modalità_di_registrazione_degli_eventi_Alcuni_valori_potrebbero_non_essere_stati_modificati_sul_server() As String
            Get
                Return ResourceManager.GetString("Impossibile_modificare_la_modalità_di_registrazione_degli_eventi_Alcuni_valori_potreb" &
                        "bero_non_essere_stati_modificati_sul_server", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Impossibile ottenere il nome del file corrente nella condivisione. Il sistema ha risposto con il messaggio:.
        '''</summary>
        Friend ReadOnly Property Impossibile_ottenere_il_nome_del_file_corrente_nella_condivisione_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Impossibile_ottenere_il_nome_del_file_corrente_nella_condivisione_Il_sistema_ha_rispo" &
                        "sto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Impossibile ottenere il nome del primo file della cartella.
        '''</summary>
        Friend ReadOnly Property Impossibile_ottenere_il_nome_del_primo_file_della_cartella() As String
            Get
                Return ResourceManager.GetString("Impossibile_ottenere_il_nome_del_primo_file_della_cartella", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Impossibile recuperare l&apos;anno di scaricamento dell&apos;oggetto.
        '''</summary>
        Friend ReadOnly Property Impossibile_recuperare_l_anno_di_scaricamento_dell_oggetto() As String
            Get
                Return ResourceManager.GetString("Impossibile_recuperare_l_anno_di_scaricamento_dell_oggetto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Impossibile recuperare l&apos;anno di scaricamento dell&apos;oggetto. Il sistema ha risposto con il messaggio:.
        '''</summary>
        Friend ReadOnly Property Impossibile_recuperare_l_anno_di_scaricamento_dell_oggetto_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Impossibile_recuperare_l_anno_di_scaricamento_dell_oggetto_Il_sistema_ha_risposto_con" &
                        "_il_messaggio", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Impossibile recuperare l&apos;anno di uscita della postazione.
        '''</summary>
        Friend ReadOnly Property Impossibile_recuperare_l_anno_di_uscita_della_postazione() As String
            Get
                Return ResourceManager.GetString("Impossibile_recuperare_l_anno_di_uscita_della_postazione", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Impossibile riavviare il servizio in questo momento.
        '''</summary>
        Friend ReadOnly Property Impossibile_riavviare_il_servizio_in_questo_momento() As String
            Get
                Return ResourceManager.GetString("Impossibile_riavviare_il_servizio_in_questo_momento", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Impossibile rinominare l&apos;oggetto in questo modo. Provare selezionando Proprietà dal menù automatico.
        '''</summary>
        Friend ReadOnly Property Impossibile_rinominare_l_oggetto_in_questo_modo_Provare_selezionando_Proprietà_dal_menù_automatico() As String
            Get
                Return ResourceManager.GetString("Impossibile_rinominare_l_oggetto_in_questo_modo_Provare_selezionando_Proprietà_dal_me" &
                        "nù_automatico", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Impossibile riprendere il servizio. Il sistema non ha risposto nel tempo stabilito..
        '''</summary>
        Friend ReadOnly Property Impossibile_riprendere_il_servizio_Il_sistema_non_ha_risposto_nel_tempo_stabilito() As String
            Get
                Return ResourceManager.GetString("Impossibile_riprendere_il_servizio_Il_sistema_non_ha_risposto_nel_tempo_stabilito", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Impossibile scrivere il valore UltimaEsecuzioneProcesso.
        '''</summary>
        Friend ReadOnly Property Impossibile_scrivere_il_valore_UltimaEsecuzioneProcesso() As String
            Get
                Return ResourceManager.GetString("Impossibile_scrivere_il_valore_UltimaEsecuzioneProcesso", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Impossibile scrivere le modifiche quando la console del servizio è off-line.
        '''</summary>
        Friend ReadOnly Property Impossibile_scrivere_le_modifiche_quando_la_console_del_servizio_è_off_line() As String
            Get
                Return ResourceManager.GetString("Impossibile_scrivere_le_modifiche_quando_la_console_del_servizio_è_off_line", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Impossibile scrivere nel file di script. Il sistema ha risposto con il messaggio:.
        '''</summary>
        Friend ReadOnly Property Impossibile_scrivere_nel_file_di_script_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Impossibile_scrivere_nel_file_di_script_Il_sistema_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Impossibile scrivere nel log di SQL Server.
        '''</summary>
        Friend ReadOnly Property Impossibile_scrivere_nel_log_di_SQL_Server() As String
            Get
                Return ResourceManager.GetString("Impossibile_scrivere_nel_log_di_SQL_Server", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Impossibile spedire l&apos;allegato per posta. Il sistema ha risposto con il messaggio:.
        '''</summary>
        Friend ReadOnly Property Impossibile_spedire_l_allegato_per_posta_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Impossibile_spedire_l_allegato_per_posta_Il_sistema_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Impossibile spostare in alto l&apos;operazione.
        '''</summary>
        Friend ReadOnly Property Impossibile_spostare_in_alto_l_operazione() As String
            Get
                Return ResourceManager.GetString("Impossibile_spostare_in_alto_l_operazione", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Impossibile spostare in basso l&apos;operazione.
        '''</summary>
        Friend ReadOnly Property Impossibile_spostare_in_basso_l_operazione() As String
            Get
                Return ResourceManager.GetString("Impossibile_spostare_in_basso_l_operazione", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Impossibile trasferire un oggetto in una postazione contenuta nella posizione di ingresso.
        '''</summary>
        Friend ReadOnly Property Impossibile_trasferire_un_oggetto_in_una_postazione_contenuta_nella_posizione_di_ingresso() As String
            Get
                Return ResourceManager.GetString("Impossibile_trasferire_un_oggetto_in_una_postazione_contenuta_nella_posizione_di_ingr" &
                        "esso", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Impossibile trasferire un oggetto in una postazione contenuta nella posizione di uscita.
        '''</summary>
        Friend ReadOnly Property Impossibile_trasferire_un_oggetto_in_una_postazione_contenuta_nella_posizione_di_uscita() As String
            Get
                Return ResourceManager.GetString("Impossibile_trasferire_un_oggetto_in_una_postazione_contenuta_nella_posizione_di_uscit" &
                        "a", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Impossibile visualizzare l&apos;anteprima. Il modulo selezionato non ha pagine associate.
        '''</summary>
        Friend ReadOnly Property Impossibile_visualizzare_l_anteprima_Il_modulo_selezionato_non_ha_pagine_associate() As String
            Get
                Return ResourceManager.GetString("Impossibile_visualizzare_l_anteprima_Il_modulo_selezionato_non_ha_pagine_associate", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Impossibile visualizzare un altra postazione in questo momento.
        '''</summary>
        Friend ReadOnly Property Impossibile_visualizzare_un_altra_postazione_in_questo_momento() As String
            Get
                Return ResourceManager.GetString("Impossibile_visualizzare_un_altra_postazione_in_questo_momento", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Imposta pianificazione del connettore.
        '''</summary>
        Friend ReadOnly Property Imposta_pianificazione_del_connettore() As String
            Get
                Return ResourceManager.GetString("Imposta_pianificazione_del_connettore", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Impostare un contatto alternativo non presente come postazione nell&apos;organizzazione.
        '''</summary>
        Friend ReadOnly Property Impostare_un_contatto_alternativo_non_presente_come_postazione_nell_organizzazione() As String
            Get
                Return ResourceManager.GetString("Impostare_un_contatto_alternativo_non_presente_come_postazione_nell_organizzazione", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Impostare una postazione come contatto per il ticket .
        '''</summary>
        Friend ReadOnly Property Impostare_una_postazione_come_contatto_per_il_ticket() As String
            Get
                Return ResourceManager.GetString("Impostare_una_postazione_come_contatto_per_il_ticket", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a IN ATTESA .
        '''</summary>
        Friend ReadOnly Property IN_ATTESA() As String
            Get
                Return ResourceManager.GetString("IN_ATTESA", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a In attesa di approvazione.
        '''</summary>
        Friend ReadOnly Property In_attesa_di_approvazione() As String
            Get
                Return ResourceManager.GetString("In_attesa_di_approvazione", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a In attesa di valutazione.
        '''</summary>
        Friend ReadOnly Property In_attesa_di_valutazione() As String
            Get
                Return ResourceManager.GetString("In_attesa_di_valutazione", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a IN ESECUZIONE.
        '''</summary>
        Friend ReadOnly Property IN_ESECUZIONE() As String
            Get
                Return ResourceManager.GetString("IN_ESECUZIONE", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a In lavorazione.
        '''</summary>
        Friend ReadOnly Property In_lavorazione() As String
            Get
                Return ResourceManager.GetString("In_lavorazione", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a IN LINEA.
        '''</summary>
        Friend ReadOnly Property IN_LINEA() As String
            Get
                Return ResourceManager.GetString("IN_LINEA", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a IN PAUSA.
        '''</summary>
        Friend ReadOnly Property IN_PAUSA() As String
            Get
                Return ResourceManager.GetString("IN_PAUSA", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Incolla.
        '''</summary>
        Friend ReadOnly Property Incolla() As String
            Get
                Return ResourceManager.GetString("Incolla", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Incrementale.
        '''</summary>
        Friend ReadOnly Property Incrementale() As String
            Get
                Return ResourceManager.GetString("Incrementale", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Indefinito.
        '''</summary>
        Friend ReadOnly Property Indefinito() As String
            Get
                Return ResourceManager.GetString("Indefinito", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Indietro.
        '''</summary>
        Friend ReadOnly Property Indietro() As String
            Get
                Return ResourceManager.GetString("Indietro", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Indirizzi.
        '''</summary>
        Friend ReadOnly Property Indirizzi() As String
            Get
                Return ResourceManager.GetString("Indirizzi", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Indirizzo.
        '''</summary>
        Friend ReadOnly Property Indirizzo() As String
            Get
                Return ResourceManager.GetString("Indirizzo", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Indirizzo contatto.
        '''</summary>
        Friend ReadOnly Property Indirizzo_contatto() As String
            Get
                Return ResourceManager.GetString("Indirizzo_contatto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Indirizzo contatto alternativo.
        '''</summary>
        Friend ReadOnly Property Indirizzo_contatto_alternativo() As String
            Get
                Return ResourceManager.GetString("Indirizzo_contatto_alternativo", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Indirizzo del gruppo di supporto.
        '''</summary>
        Friend ReadOnly Property Indirizzo_del_gruppo_di_supporto() As String
            Get
                Return ResourceManager.GetString("Indirizzo_del_gruppo_di_supporto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Indirizzo del gruppo di supporto precedente.
        '''</summary>
        Friend ReadOnly Property Indirizzo_del_gruppo_di_supporto_precedente() As String
            Get
                Return ResourceManager.GetString("Indirizzo_del_gruppo_di_supporto_precedente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Indirizzo dell&apos;operatore.
        '''</summary>
        Friend ReadOnly Property Indirizzo_dell_operatore() As String
            Get
                Return ResourceManager.GetString("Indirizzo_dell_operatore", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Indirizzo dell&apos;operatore precedente.
        '''</summary>
        Friend ReadOnly Property Indirizzo_dell_operatore_precedente() As String
            Get
                Return ResourceManager.GetString("Indirizzo_dell_operatore_precedente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Indirizzo dell&apos;utente.
        '''</summary>
        Friend ReadOnly Property Indirizzo_dell_utente() As String
            Get
                Return ResourceManager.GetString("Indirizzo_dell_utente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Indirizzo eMail del contatto non specificato.
        '''Vuoi procedere ugualmente?.
        '''</summary>
        Friend ReadOnly Property Indirizzo_eMail_del_contatto_non_specificato_Vuoi_procedere_ugualmente() As String
            Get
                Return ResourceManager.GetString("Indirizzo_eMail_del_contatto_non_specificato_Vuoi_procedere_ugualmente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Indirizzo IP.
        '''</summary>
        Friend ReadOnly Property Indirizzo_IP() As String
            Get
                Return ResourceManager.GetString("Indirizzo_IP", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Indirizzo IPv4.
        '''</summary>
        Friend ReadOnly Property Indirizzo_IPv4() As String
            Get
                Return ResourceManager.GetString("Indirizzo_IPv4", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Indirizzo IPv4 da.
        '''</summary>
        Friend ReadOnly Property Indirizzo_IPv4_da() As String
            Get
                Return ResourceManager.GetString("Indirizzo_IPv4_da", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Indirizzo IPv6.
        '''</summary>
        Friend ReadOnly Property Indirizzo_IPv6() As String
            Get
                Return ResourceManager.GetString("Indirizzo_IPv6", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Indirizzo IPv6 da.
        '''</summary>
        Friend ReadOnly Property Indirizzo_IPv6_da() As String
            Get
                Return ResourceManager.GetString("Indirizzo_IPv6_da", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Indirizzo MAC.
        '''</summary>
        Friend ReadOnly Property Indirizzo_MAC() As String
            Get
                Return ResourceManager.GetString("Indirizzo_MAC", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Indirizzo MAC da.
        '''</summary>
        Friend ReadOnly Property Indirizzo_MAC_da() As String
            Get
                Return ResourceManager.GetString("Indirizzo_MAC_da", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Informazioni aggiuntive.
        '''</summary>
        Friend ReadOnly Property Informazioni_aggiuntive() As String
            Get
                Return ResourceManager.GetString("Informazioni_aggiuntive", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Informazioni del contatto.
        '''</summary>
        Friend ReadOnly Property Informazioni_del_contatto() As String
            Get
                Return ResourceManager.GetString("Informazioni_del_contatto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Ingresso.
        '''</summary>
        Friend ReadOnly Property Ingresso() As String
            Get
                Return ResourceManager.GetString("Ingresso", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Ingresso/Uscita.
        '''</summary>
        Friend ReadOnly Property Ingresso_Uscita() As String
            Get
                Return ResourceManager.GetString("Ingresso_Uscita", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Inizio.
        '''</summary>
        Friend ReadOnly Property Inizio() As String
            Get
                Return ResourceManager.GetString("Inizio", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Inizio aggiornamento dei componenti hardware.
        '''</summary>
        Friend ReadOnly Property Inizio_aggiornamento_dei_componenti_hardware() As String
            Get
                Return ResourceManager.GetString("Inizio_aggiornamento_dei_componenti_hardware", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Inizio aggiornamento delle applicazioni software.
        '''</summary>
        Friend ReadOnly Property Inizio_aggiornamento_delle_applicazioni_software() As String
            Get
                Return ResourceManager.GetString("Inizio_aggiornamento_delle_applicazioni_software", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Inizio della lavorazione.
        '''</summary>
        Friend ReadOnly Property Inizio_della_lavorazione() As String
            Get
                Return ResourceManager.GetString("Inizio_della_lavorazione", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Inizio lavorazione.
        '''</summary>
        Friend ReadOnly Property Inizio_lavorazione() As String
            Get
                Return ResourceManager.GetString("Inizio_lavorazione", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Inizio lavorazione fuori dai limiti.
        '''</summary>
        Friend ReadOnly Property Inizio_lavorazione_fuori_dai_limiti() As String
            Get
                Return ResourceManager.GetString("Inizio_lavorazione_fuori_dai_limiti", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Inizio lavorazione nei limiti.
        '''</summary>
        Friend ReadOnly Property Inizio_lavorazione_nei_limiti() As String
            Get
                Return ResourceManager.GetString("Inizio_lavorazione_nei_limiti", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Inizio lavorazione nei termini.
        '''</summary>
        Friend ReadOnly Property Inizio_lavorazione_nei_termini() As String
            Get
                Return ResourceManager.GetString("Inizio_lavorazione_nei_termini", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Inizio operazioni di generazione automatica degli script.
        '''</summary>
        Friend ReadOnly Property Inizio_operazioni_di_generazione_automatica_degli_script() As String
            Get
                Return ResourceManager.GetString("Inizio_operazioni_di_generazione_automatica_degli_script", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Inizio processo di aggiornamento.
        '''</summary>
        Friend ReadOnly Property Inizio_processo_di_aggiornamento() As String
            Get
                Return ResourceManager.GetString("Inizio_processo_di_aggiornamento", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Inserimento di un servizio accessorio.
        '''</summary>
        Friend ReadOnly Property Inserimento_di_un_servizio_accessorio() As String
            Get
                Return ResourceManager.GetString("Inserimento_di_un_servizio_accessorio", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Inserimento documento.
        '''</summary>
        Friend ReadOnly Property Inserimento_documento() As String
            Get
                Return ResourceManager.GetString("Inserimento_documento", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Inserimento manuale dei minuti lavorati.
        '''</summary>
        Friend ReadOnly Property Inserimento_manuale_dei_minuti_lavorati() As String
            Get
                Return ResourceManager.GetString("Inserimento_manuale_dei_minuti_lavorati", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Inserimento manuale di un periodo di lavorazione.
        '''</summary>
        Friend ReadOnly Property Inserimento_manuale_di_un_periodo_di_lavorazione() As String
            Get
                Return ResourceManager.GetString("Inserimento_manuale_di_un_periodo_di_lavorazione", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Inserimento nota.
        '''</summary>
        Friend ReadOnly Property Inserimento_nota() As String
            Get
                Return ResourceManager.GetString("Inserimento_nota", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Inserimento nota di lavorazione.
        '''</summary>
        Friend ReadOnly Property Inserimento_nota_di_lavorazione() As String
            Get
                Return ResourceManager.GetString("Inserimento_nota_di_lavorazione", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Inserire i periodi di lavorazione uno alla volta partendo da più vecchio..
        '''</summary>
        Friend ReadOnly Property Inserire_i_periodi_di_lavorazione_uno_alla_volta_partendo_da_più_vecchio() As String
            Get
                Return ResourceManager.GetString("Inserire_i_periodi_di_lavorazione_uno_alla_volta_partendo_da_più_vecchio", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Inserire un nome di server e di database validi.
        '''</summary>
        Friend ReadOnly Property Inserire_un_nome_di_server_e_di_database_validi() As String
            Get
                Return ResourceManager.GetString("Inserire_un_nome_di_server_e_di_database_validi", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Inserire un percorso di rete preceduto da \\ e non un percorso sul computer locale a meno che non ci si trovi sul computer che esegue il connettore..
        '''</summary>
        Friend ReadOnly Property Inserire_un_percorso_di_rete_preceduto_da____e_non_un_percorso_sul_computer_locale_a_meno_che_non_ci_si_trovi_sul_computer_che_esegue_il_connettore() As String
            Get
                Return ResourceManager.GetString("Inserire_un_percorso_di_rete_preceduto_da____e_non_un_percorso_sul_computer_locale_a_" &
                        "meno_che_non_ci_si_trovi_sul_computer_che_esegue_il_connettore", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Inserire una data per la scadenza del contratto.
        '''</summary>
        Friend ReadOnly Property Inserire_una_data_per_la_scadenza_del_contratto() As String
            Get
                Return ResourceManager.GetString("Inserire_una_data_per_la_scadenza_del_contratto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Inserire una estensione di file valida.
        '''</summary>
        Friend ReadOnly Property Inserire_una_estensione_di_file_valida() As String
            Get
                Return ResourceManager.GetString("Inserire_una_estensione_di_file_valida", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Inserisci elemento.
        '''</summary>
        Friend ReadOnly Property Inserisci_elemento() As String
            Get
                Return ResourceManager.GetString("Inserisci_elemento", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Inserisci gli oggetti nuovi nella postazione di Carico.
        '''</summary>
        Friend ReadOnly Property Inserisci_gli_oggetti_nuovi_nella_postazione_di_Carico() As String
            Get
                Return ResourceManager.GetString("Inserisci_gli_oggetti_nuovi_nella_postazione_di_Carico", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Inserisci i nuovi oggetti nell&apos;organizzazione selezionata.
        '''</summary>
        Friend ReadOnly Property Inserisci_i_nuovi_oggetti_nell_organizzazione_selezionata() As String
            Get
                Return ResourceManager.GetString("Inserisci_i_nuovi_oggetti_nell_organizzazione_selezionata", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Inserisci un periodo di lavorazione.
        '''</summary>
        Friend ReadOnly Property Inserisci_un_periodo_di_lavorazione() As String
            Get
                Return ResourceManager.GetString("Inserisci_un_periodo_di_lavorazione", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
