Option Strict On
Option Explicit On

Namespace My.Resources

    Partial Friend Module Resources

        '''<summary>
        '''  Cerca una stringa localizzata simile a Inserisci una nota di lavorazione.
        '''</summary>
        Friend ReadOnly Property Inserisci_una_nota_di_lavorazione() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("Inserisci_una_nota_di_lavorazione", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Inserisci una nota di valutazione.
        '''</summary>
        Friend ReadOnly Property Inserisci_una_nota_di_valutazione() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("Inserisci_una_nota_di_valutazione", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Inserita da.
        '''</summary>
        Friend ReadOnly Property Inserita_da() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("Inserita_da", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Inserisci.
        '''</summary>
        Friend ReadOnly Property Insert() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("Insert", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Installa.
        '''</summary>
        Friend ReadOnly Property Installa() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("Installa", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Installato.
        '''</summary>
        Friend ReadOnly Property Installato() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("Installato", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Installazione del connettore in corso.
        '''</summary>
        Friend ReadOnly Property Installazione_del_connettore_in_corso() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("Installazione_del_connettore_in_corso", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Interfacce di rete.
        '''</summary>
        Friend ReadOnly Property Interfacce_di_rete() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("Interfacce_di_rete", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Interprete KiXtart copiato correttamente.
        '''</summary>
        Friend ReadOnly Property Interprete_KiXtart_copiato_correttamente() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("Interprete_KiXtart_copiato_correttamente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a INTERROTTO CON ERRORI.
        '''</summary>
        Friend ReadOnly Property INTERROTTO_CON_ERRORI() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("INTERROTTO_CON_ERRORI", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Intestazione del messaggio.
        '''</summary>
        Friend ReadOnly Property Intestazione_del_messaggio() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("Intestazione_del_messaggio", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Invia alle condivisioni.
        '''</summary>
        Friend ReadOnly Property Invia_alle_condivisioni() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("Invia_alle_condivisioni", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Invia alle persone in condivisione.
        '''</summary>
        Friend ReadOnly Property Invia_alle_persone_in_condivisione() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("Invia_alle_persone_in_condivisione", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Invia come HTML.
        '''</summary>
        Friend ReadOnly Property Invia_come_HTML() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("Invia_come_HTML", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Inviato da.
        '''</summary>
        Friend ReadOnly Property Inviato_da() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("Inviato_da", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Invio al gruppo di supporto.
        '''</summary>
        Friend ReadOnly Property Invio_al_gruppo_di_supporto() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("Invio_al_gruppo_di_supporto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Invio al gruppo di supporto precedente.
        '''</summary>
        Friend ReadOnly Property Invio_al_gruppo_di_supporto_precedente() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("Invio_al_gruppo_di_supporto_precedente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Invio all&apos;operatore.
        '''</summary>
        Friend ReadOnly Property Invio_all_operatore() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("Invio_all_operatore", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Invio all&apos;operatore precedente.
        '''</summary>
        Friend ReadOnly Property Invio_all_operatore_precedente() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("Invio_all_operatore_precedente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Invio all&apos;utente.
        '''</summary>
        Friend ReadOnly Property Invio_all_utente() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("Invio_all_utente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Invio alle persone in condivisione.
        '''</summary>
        Friend ReadOnly Property Invio_alle_persone_in_condivisione() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("Invio_alle_persone_in_condivisione", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Invio manuale.
        '''</summary>
        Friend ReadOnly Property Invio_manuale() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("Invio_manuale", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Invio oggetto hardware.
        '''</summary>
        Friend ReadOnly Property Invio_oggetto_hardware() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("Invio_oggetto_hardware", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Invio personalizzato.
        '''</summary>
        Friend ReadOnly Property Invio_personalizzato() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("Invio_personalizzato", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Invio postazione.
        '''</summary>
        Friend ReadOnly Property Invio_postazione() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("Invio_postazione", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a KiXtart.
        '''</summary>
        Friend ReadOnly Property KiXtart() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("KiXtart", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a KiXtart è uno strumento di terze parti che non viene fornito con LanleRix Connector. LanleRix Connector crea solo uno script automatico a partire dalle informazioni sulle share dati e sui siti. Per informazioni su KiXtart consultare la sua home page..
        '''</summary>
        Friend ReadOnly Property KiXtart_è_uno_strumento_di_terze_parti_che_non_viene_fornito_con_LanleRix_Connector_LanleRix_Connector_crea_solo_uno_script_automatico_a_partire_dalle_informazioni_sulle_share_dati_e_sui_siti_Per_informazioni_su_KiXtart_consultare_la_sua_home_page() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("KiXtart_è_uno_strumento_di_terze_parti_che_non_viene_fornito_con_LanleRix_Connector_LanleRix_Conne" &
                        "ctor_crea_solo_uno_script_automatico_a_partire_dalle_informazioni_sulle_share_da" &
                        "ti_e_sui_siti_Per_informazioni_su_KiXtart_consultare_la_sua_home_page", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a L&apos;aggiornamento del database di LanleRix è disattivato nelle versioni beta di LanleRix Console.
        '''</summary>
        Friend ReadOnly Property L_aggiornamento_del_database_di_LanleRix_è_disattivato_nelle_versioni_beta_di_LanleRix_Console() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("L_aggiornamento_del_database_di_LanleRix_è_disattivato_nelle_versioni_beta_di_LanleRix_C" &
                        "onsole", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a L&apos;aggiornamento non verrà ripetuto.
        '''</summary>
        Friend ReadOnly Property L_aggiornamento_non_verrà_ripetuto() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("L_aggiornamento_non_verrà_ripetuto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a L&apos;annullamento di un ticket è un&apos;operazione definitiva.
        '''</summary>
        Friend ReadOnly Property L_annullamento_di_un_ticket_è_un_operazione_definitiva() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("L_annullamento_di_un_ticket_è_un_operazione_definitiva", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a L&apos;approvazione del ticket è stata rimossa.
        '''</summary>
        Friend ReadOnly Property L_approvazione_del_ticket_è_stata_rimossa() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("L_approvazione_del_ticket_è_stata_rimossa", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a l&apos;assistente è stato aggiunto correttamente alla postazione corrente.
        '''</summary>
        Friend ReadOnly Property L_assistente_è_stato_aggiunto_correttamente_alla_postazione_corrente() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("L_assistente_è_stato_aggiunto_correttamente_alla_postazione_corrente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a l&apos;attivazione di questa impostazione non viene propagata automaticamente agli oggetti dipendenti.
        '''</summary>
        Friend ReadOnly Property L_attivazione_di_questa_impostazione_non_viene_propagata_automaticamente_agli_oggetti_dipendenti() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("L_attivazione_di_questa_impostazione_non_viene_propagata_automaticamente_agli_ogge" &
                        "tti_dipendenti", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a l&apos;attività crea un ticket.
        '''</summary>
        Friend ReadOnly Property L_attività_crea_un_ticket() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("L_attività_crea_un_ticket", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a l&apos;attività è abilitata.
        '''</summary>
        Friend ReadOnly Property L_attività_è_abilitata() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("L_attività_è_abilitata", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a l&apos;attività è disabilitata.
        '''</summary>
        Friend ReadOnly Property L_attività_è_disabilitata() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("L_attività_è_disabilitata", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a l&apos;attività è pianificabile.
        '''</summary>
        Friend ReadOnly Property L_attività_è_pianificabile() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("L_attività_è_pianificabile", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a l&apos;attività è pianificata.
        '''</summary>
        Friend ReadOnly Property L_attività_è_pianificata() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("L_attività_è_pianificata", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a l&apos;attività non crea un ticket.
        '''</summary>
        Friend ReadOnly Property L_attività_non_crea_un_ticket() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("L_attività_non_crea_un_ticket", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a l&apos;attività non è compatibile con la versione del database.
        '''</summary>
        Friend ReadOnly Property L_attività_non_è_compatibile_con_la_versione_del_database() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("L_attività_non_è_compatibile_con_la_versione_del_database", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a l&apos;attività non è pianificabile.
        '''</summary>
        Friend ReadOnly Property L_attività_non_è_pianificabile() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("L_attività_non_è_pianificabile", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a l&apos;attività non è pianificata.
        '''</summary>
        Friend ReadOnly Property L_attività_non_è_pianificata() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("L_attività_non_è_pianificata", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a L&apos;elemento è già associato a questo ruolo.
        '''</summary>
        Friend ReadOnly Property L_elemento_è_già_associato_a_questo_ruolo() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("L_elemento_è_già_associato_a_questo_ruolo", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a L&apos;elemento è stato associato al ruolo correttamente.
        '''</summary>
        Friend ReadOnly Property L_elemento_è_stato_associato_al_ruolo_correttamente() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("L_elemento_è_stato_associato_al_ruolo_correttamente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a L&apos;ereditarietà è interrotta.
        '''</summary>
        Friend ReadOnly Property L_ereditarietà_è_interrotta() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("L_ereditarietà_è_interrotta", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a L&apos;esecuzione di un aggiornamento completo da un database Microsoft SCCM o RALBETO può richiedere molto tempo e ridurre sensibilmente le risorse del server lungo tutta la sua durata. Vuoi procedere.
        '''</summary>
        Friend ReadOnly Property L_esecuzione_di_un_aggiornamento_completo_da_un_database_Microsoft_SCCM_o_RALBETO_può_richiedere_molto_tempo_e_ridurre_sensibilmente_le_risorse_del_server_lungo_tutta_la_sua_durata_Vuoi_procedere() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("L_esecuzione_di_un_aggiornamento_completo_da_un_database_Microsoft_SCCM_o_RALBETO_può_r" &
                        "ichiedere_molto_tempo_e_ridurre_sensibilmente_le_risorse_del_server_lungo_tutta" &
                        "_la_sua_durata_Vuoi_procedere", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a L&apos;esecuzione di un aggiornamento completo può richiedere molto tempo per essere portata a termine. Vuoi procedere.
        '''</summary>
        Friend ReadOnly Property L_esecuzione_di_un_aggiornamento_completo_può_richiedere_molto_tempo_per_essere_portata_a_termine_Vuoi_procedere() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("L_esecuzione_di_un_aggiornamento_completo_può_richiedere_molto_tempo_per_essere_po" &
                        "rtata_a_termine_Vuoi_procedere", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a L&apos;estensione esiste già. Vuoi sovrascriverla.
        '''</summary>
        Friend ReadOnly Property L_estensione_esiste_già_Vuoi_sovrascriverla() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("L_estensione_esiste_già_Vuoi_sovrascriverla", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a L&apos;installazione del connettore è fallita.
        '''</summary>
        Friend ReadOnly Property L_installazione_del_connettore_è_fallita() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("L_installazione_del_connettore_è_fallita", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a L&apos;interprete KiXtart è posizionato nella directory.
        '''</summary>
        Friend ReadOnly Property L_interprete_KiXtart_è_posizionato_nella_directory() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("L_interprete_KiXtart_è_posizionato_nella_directory", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a L&apos;interprete KiXtart non è valido o non è presente.
        '''</summary>
        Friend ReadOnly Property L_interprete_KiXtart_non_è_valido_o_non_è_presente() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("L_interprete_KiXtart_non_è_valido_o_non_è_presente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a L&apos;oggetto.
        '''</summary>
        Friend ReadOnly Property L_oggetto() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("L_oggetto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a L&apos;oggetto con MAC Address.
        '''</summary>
        Friend ReadOnly Property L_oggetto_con_MAC_Address() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("L_oggetto_con_MAC_Address", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a L&apos;oggetto del ticket verrà selezionato automaticamente.
        '''</summary>
        Friend ReadOnly Property L_oggetto_del_ticket_verrà_selezionato_automaticamente() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("L_oggetto_del_ticket_verrà_selezionato_automaticamente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a L&apos;oggetto della chiamata è stato sostituito correttamente.
        '''</summary>
        Friend ReadOnly Property L_oggetto_della_chiamata_è_stato_sostituito_correttamente() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("L_oggetto_della_chiamata_è_stato_sostituito_correttamente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a L&apos;oggetto della chiamata è stato trasferito correttamente.
        '''</summary>
        Friend ReadOnly Property L_oggetto_della_chiamata_è_stato_trasferito_correttamente() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("L_oggetto_della_chiamata_è_stato_trasferito_correttamente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a L&apos;oggetto è fuori dai requisiti di aggiornamento del contesto.
        '''</summary>
        Friend ReadOnly Property L_oggetto_è_fuori_dai_requisiti_di_aggiornamento_del_contesto() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("L_oggetto_è_fuori_dai_requisiti_di_aggiornamento_del_contesto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a L&apos;oggetto è presente in una organizzazione di sola lettura.
        '''</summary>
        Friend ReadOnly Property L_oggetto_è_presente_in_una_organizzazione_di_sola_lettura() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("L_oggetto_è_presente_in_una_organizzazione_di_sola_lettura", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a L&apos;oggetto è presente ma non è abilitato all&apos;aggiornamento nel contesto.
        '''</summary>
        Friend ReadOnly Property L_oggetto_è_presente_ma_non_è_abilitato_all_aggiornamento_nel_contesto() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("L_oggetto_è_presente_ma_non_è_abilitato_all_aggiornamento_nel_contesto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a L&apos;oggetto è stato aggiunto correttamente.
        '''</summary>
        Friend ReadOnly Property L_oggetto_è_stato_aggiunto_correttamente() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("L_oggetto_è_stato_aggiunto_correttamente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a L&apos;oggetto è stato approvato correttamente.
        '''</summary>
        Friend ReadOnly Property L_oggetto_è_stato_approvato_correttamente() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("L_oggetto_è_stato_approvato_correttamente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a L&apos;oggetto è stato correttamente modificato.
        '''</summary>
        Friend ReadOnly Property L_oggetto_è_stato_correttamente_modificato() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("L_oggetto_è_stato_correttamente_modificato", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a L&apos;oggetto è stato creato correttamente.
        '''</summary>
        Friend ReadOnly Property L_oggetto_è_stato_creato_correttamente() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("L_oggetto_è_stato_creato_correttamente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a L&apos;oggetto è stato disapprovato correttamente.
        '''</summary>
        Friend ReadOnly Property L_oggetto_è_stato_disapprovato_correttamente() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("L_oggetto_è_stato_disapprovato_correttamente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a L&apos;oggetto è stato eliminato correttamente.
        '''</summary>
        Friend ReadOnly Property L_oggetto_è_stato_eliminato_correttamente() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("L_oggetto_è_stato_eliminato_correttamente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a L&apos;oggetto è stato modificato correttamente.
        '''</summary>
        Friend ReadOnly Property L_oggetto_è_stato_modificato_correttamente() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("L_oggetto_è_stato_modificato_correttamente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a L&apos;oggetto è stato ripristinato correttamente.
        '''</summary>
        Friend ReadOnly Property L_oggetto_è_stato_ripristinato_correttamente() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("L_oggetto_è_stato_ripristinato_correttamente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a L&apos;oggetto è stato salvato correttamente.
        '''</summary>
        Friend ReadOnly Property L_oggetto_è_stato_salvato_correttamente() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("L_oggetto_è_stato_salvato_correttamente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a L&apos;oggetto hardware selezionato non è autorizzato per il tipo di problema corrente.
        '''</summary>
        Friend ReadOnly Property L_oggetto_hardware_selezionato_non_è_autorizzato_per_il_tipo_di_problema_corrente() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("L_oggetto_hardware_selezionato_non_è_autorizzato_per_il_tipo_di_problema_corrente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a L&apos;oggetto non è presente nel contesto di aggiornamento.
        '''</summary>
        Friend ReadOnly Property L_oggetto_non_è_presente_nel_contesto_di_aggiornamento() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("L_oggetto_non_è_presente_nel_contesto_di_aggiornamento", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a L&apos;oggetto non è stato trovato.
        '''</summary>
        Friend ReadOnly Property L_oggetto_non_è_stato_trovato() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("L_oggetto_non_è_stato_trovato", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a L&apos;oggetto non è unico nel contesto di aggiornamento.
        '''</summary>
        Friend ReadOnly Property L_oggetto_non_è_unico_nel_contesto_di_aggiornamento() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("L_oggetto_non_è_unico_nel_contesto_di_aggiornamento", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a L&apos;oggetto non esiste.
        '''</summary>
        Friend ReadOnly Property L_oggetto_non_esiste() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("L_oggetto_non_esiste", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a L&apos;oggetto non ha indirizzi validi per collegarsi remotamente.
        '''</summary>
        Friend ReadOnly Property L_oggetto_non_ha_indirizzi_validi_per_collegarsi_remotamente() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("L_oggetto_non_ha_indirizzi_validi_per_collegarsi_remotamente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a L&apos;oggetto non possiede identificativi di rete utilizzabili per la connessione.
        '''</summary>
        Friend ReadOnly Property L_oggetto_non_possiede_identificativi_di_rete_utilizzabili_per_la_connessione() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("L_oggetto_non_possiede_identificativi_di_rete_utilizzabili_per_la_connessione", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a L&apos;oggetto non può essere creato a causa del raggiungimento dei limiti della postazione di carico.
        '''</summary>
        Friend ReadOnly Property L_oggetto_non_può_essere_creato_a_causa_del_raggiungimento_dei_limiti_della_postazione_di_carico() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("L_oggetto_non_può_essere_creato_a_causa_del_raggiungimento_dei_limiti_della_postaz" &
                        "ione_di_carico", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a L&apos;oggetto precedentemente assegnato al ticket non è autorizzato per il nuovo tipo di problema.
        '''</summary>
        Friend ReadOnly Property L_oggetto_precedentemente_assegnato_al_ticket_non_è_autorizzato_per_il_nuovo_tipo_di_problema() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("L_oggetto_precedentemente_assegnato_al_ticket_non_è_autorizzato_per_il_nuovo_tipo_" &
                        "di_problema", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a L&apos;oggetto selezionato è lo stesso oggetto già assegnato alla chiamata.
        '''</summary>
        Friend ReadOnly Property L_oggetto_selezionato_è_lo_stesso_oggetto_già_assegnato_alla_chiamata() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("L_oggetto_selezionato_è_lo_stesso_oggetto_già_assegnato_alla_chiamata", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a L&apos;oggetto selezionato è stato eliminato o trasferito in altra postazione.
        '''</summary>
        Friend ReadOnly Property L_oggetto_selezionato_è_stato_eliminato_o_trasferito_in_altra_postazione() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("L_oggetto_selezionato_è_stato_eliminato_o_trasferito_in_altra_postazione", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a L&apos;oggetto selezionato ha già.
        '''</summary>
        Friend ReadOnly Property L_oggetto_selezionato_ha_già() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("L_oggetto_selezionato_ha_già", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a L&apos;oggetto selezionato ha già una chiamata aperta. Vuoi procedere ugualmente.
        '''</summary>
        Friend ReadOnly Property L_oggetto_selezionato_ha_già_una_chiamata_aperta_Vuoi_procedere_ugualmente() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("L_oggetto_selezionato_ha_già_una_chiamata_aperta_Vuoi_procedere_ugualmente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a L&apos;oggetto selezionato non è autorizzato per il tipo di problema.
        '''</summary>
        Friend ReadOnly Property L_oggetto_selezionato_non_è_autorizzato_per_il_tipo_di_problema() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("L_oggetto_selezionato_non_è_autorizzato_per_il_tipo_di_problema", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a L&apos;oggetto selezionato non esiste.
        '''</summary>
        Friend ReadOnly Property L_oggetto_selezionato_non_esiste() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("L_oggetto_selezionato_non_esiste", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a L&apos;operazione.
        '''</summary>
        Friend ReadOnly Property L_operazione() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("L_operazione", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a L&apos;operazione destinazione non esiste.
        '''</summary>
        Friend ReadOnly Property L_operazione_destinazione_non_esiste() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("L_operazione_destinazione_non_esiste", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a L&apos;operazione è già presente nell&apos;elenco.
        '''</summary>
        Friend ReadOnly Property L_operazione_è_già_presente_nell_elenco() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("L_operazione_è_già_presente_nell_elenco", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a L&apos;operazione è stata interrotta dall&apos;utente.
        '''</summary>
        Friend ReadOnly Property L_operazione_è_stata_interrotta_dall_utente() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("L_operazione_è_stata_interrotta_dall_utente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a L&apos;operazione non esiste.
        '''</summary>
        Friend ReadOnly Property L_operazione_non_esiste() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("L_operazione_non_esiste", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a L&apos;operazione non può essere aggiunta al piano operativo perché non è completa.
        '''</summary>
        Friend ReadOnly Property L_operazione_non_può_essere_aggiunta_al_piano_operativo_perché_non_è_completa() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("L_operazione_non_può_essere_aggiunta_al_piano_operativo_perché_non_è_completa", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a L&apos;operazione non può utilizzare l&apos;oggetto predefinito del piano operativo quando il tipo oggetto predefinito è.
        '''</summary>
        Friend ReadOnly Property L_operazione_non_può_utilizzare_l_oggetto_predefinito_del_Piano_Operativo_quando_il_tipo_di_oggetti_predefiniti_è() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("L_operazione_non_può_utilizzare_l_oggetto_predefinito_del_Piano_Operativo_quando_i" &
                        "l_tipo_di_oggetti_predefiniti_è", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a L&apos;operazione non può utilizzare l&apos;oggetto predefinito perché il piano operativo non ha un gruppo di oggetti predefinito.
        '''</summary>
        Friend ReadOnly Property L_operazione_non_può_utilizzare_l_oggetto_predefinito_perché_il_Piano_Operativo_non_ha_un_gruppo_di_oggetti_predefinito() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("L_operazione_non_può_utilizzare_l_oggetto_predefinito_perché_il_Piano_Operativo_non" &
                        "_ha_un_gruppo_di_oggetti_predefinito", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a L&apos;operazione selezionata è già presente in almeno una esecuzione condizionale dell&apos;operazione corrente e non può quindi essere inserita anche nella lista delle operazioni da eseguire senza condizioni..
        '''</summary>
        Friend ReadOnly Property L_operazione_selezionata_è_già_presente_in_almeno_una_esecuzione_condizionale_dell_operazione_corrente_e_non_può_quindi_essere_inserita_anche_nella_lista_delle_operazioni_da_eseguire_senza_condizioni() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("L_operazione_selezionata_è_già_presente_in_almeno_una_esecuzione_condizionale_dell" &
                        "_operazione_corrente_e_non_può_quindi_essere_inserita_anche_nella_lista_delle_o" &
                        "perazioni_da_eseguire_senza_condizioni", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a L&apos;operazione selezionata è già presente nella lista delle operazioni da eseguire senza condizioni al termine dell&apos;operazione corrente.
        '''</summary>
        Friend ReadOnly Property L_operazione_selezionata_è_già_presente_nella_lista_delle_operazioni_da_eseguire_senza_condizioni_al_termine_dell_operazione_corrente() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("L_operazione_selezionata_è_già_presente_nella_lista_delle_operazioni_da_eseguire_s" &
                        "enza_condizioni_al_termine_dell_operazione_corrente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a L&apos;operazione sorgente non esiste.
        '''</summary>
        Friend ReadOnly Property L_operazione_sorgente_non_esiste() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("L_operazione_sorgente_non_esiste", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a L&apos;organizzazione limite specificata è di sola lettura.
        '''</summary>
        Friend ReadOnly Property L_organizzazione_limite_specificata_è_di_sola_lettura() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("L_organizzazione_limite_specificata_è_di_sola_lettura", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a L&apos;organizzazione limite specificata non esiste.
        '''</summary>
        Friend ReadOnly Property L_organizzazione_limite_specificata_non_esiste() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("L_organizzazione_limite_specificata_non_esiste", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a L&apos;organizzazione limite specificata non esiste. Impossibile aggiornare l&apos;oggetto.
        '''</summary>
        Friend ReadOnly Property L_organizzazione_limite_specificata_non_esiste_Impossibile_aggiornare_l_oggetto() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("L_organizzazione_limite_specificata_non_esiste_Impossibile_aggiornare_l_oggetto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a L&apos;organizzazione limite specificata non esiste. Impossibile aggiornare l&apos;oggetto con MAC address.
        '''</summary>
        Friend ReadOnly Property L_organizzazione_limite_specificata_non_esiste_Impossibile_aggiornare_l_oggetto_con_MAC_address() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("L_organizzazione_limite_specificata_non_esiste_Impossibile_aggiornare_l_oggetto_c" &
                        "on_MAC_address", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a L&apos;organizzazione selezionata non è presente nel database di LanleRix.
        '''</summary>
        Friend ReadOnly Property L_organizzazione_selezionata_non_è_presente_nel_database_di_LanleRix() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("L_organizzazione_selezionata_non_è_presente_nel_database_di_LanleRix", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a L&apos;organizzazione specificata non esiste.
        '''</summary>
        Friend ReadOnly Property L_organizzazione_specificata_non_esiste() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("L_organizzazione_specificata_non_esiste", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a L&apos;utente corrente non fa parte del gruppo Administrators del computer che esegue il connettore.
        '''</summary>
        Friend ReadOnly Property L_utente_corrente_non_fa_parte_del_gruppo_Administrators_del_computer_che_esegue_il_connettore() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("L_utente_corrente_non_fa_parte_del_gruppo_Administrators_del_computer_che_esegue_i" &
                        "l_connettore", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a L&apos;utente corrente non ha sufficienti diritti per gestire il connettore.
        '''</summary>
        Friend ReadOnly Property L_utente_corrente_non_ha_sufficienti_diritti_per_gestire_il_connettore() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("L_utente_corrente_non_ha_sufficienti_diritti_per_gestire_il_connettore", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a L&apos;utente selezionato è già presente nell&apos;elenco.
        '''</summary>
        Friend ReadOnly Property L_utente_selezionato_è_già_presente_nell_elenco() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("L_utente_selezionato_è_già_presente_nell_elenco", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a La bozza contiene già un punto di avvio.
        '''</summary>
        Friend ReadOnly Property La_bozza_contiene_già_un_punto_di_avvio() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("La_bozza_contiene_già_un_punto_di_avvio", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a La bozza è stata salvata correttamente.
        '''</summary>
        Friend ReadOnly Property La_bozza_è_stata_salvata_correttamente() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("La_bozza_è_stata_salvata_correttamente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a La cancellazione del log è un&apos;operazione irreversibile. Sei sicuro di voler continuare.
        '''</summary>
        Friend ReadOnly Property La_cancellazione_del_log_è_un_operazione_irreversibile_Sei_sicuro_di_voler_continuare() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("La_cancellazione_del_log_è_un_operazione_irreversibile_Sei_sicuro_di_voler_continu" &
                        "are", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a La chiamata è figlia della chiamata.
        '''</summary>
        Friend ReadOnly Property La_chiamata_è_figlia_della_chiamata() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("La_chiamata_è_figlia_della_chiamata", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a La chiamata è stata assegnata correttamente.
        '''</summary>
        Friend ReadOnly Property La_chiamata_è_stata_assegnata_correttamente() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("La_chiamata_è_stata_assegnata_correttamente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a La chiamata è stata riassegnata correttamente.
        '''</summary>
        Friend ReadOnly Property La_chiamata_è_stata_riassegnata_correttamente() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("La_chiamata_è_stata_riassegnata_correttamente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a La chiamata è stata sospesa per meno di un minuto.
        '''</summary>
        Friend ReadOnly Property La_chiamata_è_stata_sospesa_per_meno_di_un_minuto() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("La_chiamata_è_stata_sospesa_per_meno_di_un_minuto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a La chiamata è stata sospesa per un totale di.
        '''</summary>
        Friend ReadOnly Property La_chiamata_è_stata_sospesa_per_un_totale_di() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("La_chiamata_è_stata_sospesa_per_un_totale_di", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a La chiamata madre verrà sospesa se non lo è già al momento.
        '''</summary>
        Friend ReadOnly Property La_chiamata_madre_verrà_sospesa_se_non_lo_è_già_al_momento() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("La_chiamata_madre_verrà_sospesa_se_non_lo_è_già_al_momento", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a La chiamata non è assegnata.
        '''</summary>
        Friend ReadOnly Property La_chiamata_non_è_assegnata() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("La_chiamata_non_è_assegnata", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a La chiave univoca per gli oggetti è.
        '''</summary>
        Friend ReadOnly Property La_chiave_univoca_per_gli_oggetti_è() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("La_chiave_univoca_per_gli_oggetti_è", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a La chiave univoca per le postazioni è.
        '''</summary>
        Friend ReadOnly Property La_chiave_univoca_per_le_postazioni_è() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("La_chiave_univoca_per_le_postazioni_è", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a La condivisione è stata aggiunta correttamente.
        '''</summary>
        Friend ReadOnly Property La_condivisione_è_stata_aggiunta_correttamente() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("La_condivisione_è_stata_aggiunta_correttamente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a La condivisione è stata rimossa correttamente.
        '''</summary>
        Friend ReadOnly Property La_condivisione_è_stata_rimossa_correttamente() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("La_condivisione_è_stata_rimossa_correttamente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a La configurazione corrente del database è.
        '''</summary>
        Friend ReadOnly Property La_configurazione_corrente_del_database_è() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("La_configurazione_corrente_del_database_è", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a La configurazione di LanleRix Console è stata salvata.
        '''</summary>
        Friend ReadOnly Property La_configurazione_di_LanleRix_Console_è_stata_salvata() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("La_configurazione_di_LanleRix_Console_è_stata_salvata", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a La configurazione di LanleRix è stata salvata.
        '''</summary>
        Friend ReadOnly Property La_configurazione_di_LanleRix_è_stata_salvata() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("La_configurazione_di_LanleRix_è_stata_salvata", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a La configurazione minima consigliata per il database è.
        '''</summary>
        Friend ReadOnly Property La_configurazione_minima_consigliata_per_il_database_è() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("La_configurazione_minima_consigliata_per_il_database_è", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a La configurazione minima richiesta per il database è.
        '''</summary>
        Friend ReadOnly Property La_configurazione_minima_richiesta_per_il_database_è() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("La_configurazione_minima_richiesta_per_il_database_è", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a La console del servizio è.
        '''</summary>
        Friend ReadOnly Property La_console_del_servizio_è() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("La_console_del_servizio_è", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a La console del servizio non è raggiungibile. Controllare le impostazioni della porta ed eventualmente riavviare il servizio.
        '''</summary>
        Friend ReadOnly Property La_console_del_servizio_non_è_raggiungibile_Controllare_le_impostazioni_della_porta_ed_eventualmente_riavviare_il_servizio() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("La_console_del_servizio_non_è_raggiungibile_Controllare_le_impostazioni_della_por" &
                        "ta_ed_eventualmente_riavviare_il_servizio", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a La copertura precedentemente assegnata al ticket non è autorizzata per il nuovo tipo di problema.
        '''</summary>
        Friend ReadOnly Property La_copertura_precedentemente_assegnata_al_ticket_non_è_autorizzata_per_il_nuovo_tipo_di_problema() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("La_copertura_precedentemente_assegnata_al_ticket_non_è_autorizzata_per_il_nuovo_t" &
                        "ipo_di_problema", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a La data di fine lavorazione coincide con la data di inizio.
        '''</summary>
        Friend ReadOnly Property La_data_di_fine_lavorazione_coincide_con_la_data_di_inizio() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("La_data_di_fine_lavorazione_coincide_con_la_data_di_inizio", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a La data di fine lavorazione precede la data di inizio.
        '''</summary>
        Friend ReadOnly Property La_data_di_fine_lavorazione_precede_la_data_di_inizio() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("La_data_di_fine_lavorazione_precede_la_data_di_inizio", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a La data di scadenza del contratto verrà eliminata.
        '''</summary>
        Friend ReadOnly Property La_data_di_scadenza_del_contratto_verrà_eliminata() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("La_data_di_scadenza_del_contratto_verrà_eliminata", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a La data di termine per l&apos;attività ricorre nel passato.
        '''</summary>
        Friend ReadOnly Property La_data_di_termine_per_l_attività_ricorre_nel_passato() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("La_data_di_termine_per_l_attività_ricorre_nel_passato", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a La data finale non può essere uguale alla data iniziale.
        '''</summary>
        Friend ReadOnly Property La_data_finale_non_può_essere_uguale_alla_data_iniziale() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("La_data_finale_non_può_essere_uguale_alla_data_iniziale", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a La data finale non può precedere la data iniziale.
        '''</summary>
        Friend ReadOnly Property La_data_finale_non_può_precedere_la_data_iniziale() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("La_data_finale_non_può_precedere_la_data_iniziale", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a La data inserita come inizio garanzia è una data futura.
        '''</summary>
        Friend ReadOnly Property La_data_inserita_come_inizio_garanzia_è_una_data_futura() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("La_data_inserita_come_inizio_garanzia_è_una_data_futura", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a La descrizione del problema è compilata automaticamente.
        '''</summary>
        Friend ReadOnly Property La_descrizione_del_problema_è_compilata_automaticamente() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("La_descrizione_del_problema_è_compilata_automaticamente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a La directory corrente del servizio è.
        '''</summary>
        Friend ReadOnly Property La_directory_corrente_del_servizio_è() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("La_directory_corrente_del_servizio_è", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a La disapprovazione del ticket è stata rimossa.
        '''</summary>
        Friend ReadOnly Property La_disapprovazione_del_ticket_è_stata_rimossa() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("La_disapprovazione_del_ticket_è_stata_rimossa", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a La disapprovazione del ticket è stata rimossa e il ticket è stato riaperto.
        '''</summary>
        Friend ReadOnly Property La_disapprovazione_del_ticket_è_stata_rimossa_e_il_ticket_è_stato_riaperto() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("La_disapprovazione_del_ticket_è_stata_rimossa_e_il_ticket_è_stato_riaperto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a La disapprovazione del ticket sarà rimossa e il ticket verrà riaperto.
        '''</summary>
        Friend ReadOnly Property La_disapprovazione_del_ticket_sarà_rimossa_e_il_ticket_verrà_riaperto() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("La_disapprovazione_del_ticket_sarà_rimossa_e_il_ticket_verrà_riaperto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a La disinstallazione del connettore è fallita.
        '''</summary>
        Friend ReadOnly Property La_disinstallazione_del_connettore_è_fallita() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("La_disinstallazione_del_connettore_è_fallita", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a La durata del periodo di lavorazione del ticket inserita manualmente è illimitata.
        '''</summary>
        Friend ReadOnly Property La_durata_del_periodo_di_lavorazione_del_ticket_inserita_manualmente_è_illimitata() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("La_durata_del_periodo_di_lavorazione_del_ticket_inserita_manualmente_è_illimitata", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a La durata della garanzia non può essere inferiore a zero.
        '''</summary>
        Friend ReadOnly Property La_durata_della_garanzia_non_può_essere_inferiore_a_zero() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("La_durata_della_garanzia_non_può_essere_inferiore_a_zero", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a La durata della garanzia non può superare i 255 mesi.
        '''</summary>
        Friend ReadOnly Property La_durata_della_garanzia_non_può_superare_i_255_mesi() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("La_durata_della_garanzia_non_può_superare_i_255_mesi", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a La funzione sarà disponibile in una versione futura dell&apos;applicazione.
        '''</summary>
        Friend ReadOnly Property La_funzione_sarà_disponibile_in_una_versione_futura_dell_applicazione() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("La_funzione_sarà_disponibile_in_una_versione_futura_dell_applicazione", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a La lavorazione del ticket è iniziata il.
        '''</summary>
        Friend ReadOnly Property La_lavorazione_del_ticket_è_iniziata_il() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("La_lavorazione_del_ticket_è_iniziata_il", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a La lavorazione del ticket è stata arrestata correttamente.
        '''</summary>
        Friend ReadOnly Property La_lavorazione_del_ticket_è_stata_arrestata_correttamente() As String
            Get
                Return Global.LanleRix.Forms.My.Resources.Resources.ResourceManager.GetString("La_lavorazione_del_ticket_è_stata_arrestata_correttamente", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
