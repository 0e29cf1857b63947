Namespace My.Resources

    Partial Friend Module Resources

        Friend ReadOnly Property Operatore_riapertura() As String
            Get
                Return ResourceManager.GetString("Operatore_riapertura", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Operatore ripresa.
        '''</summary>
        Friend ReadOnly Property Operatore_riattivazione() As String
            Get
                Return ResourceManager.GetString("Operatore_riattivazione", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Operatore selezionato.
        '''</summary>
        Friend ReadOnly Property Operatore_selezionato() As String
            Get
                Return ResourceManager.GetString("Operatore_selezionato", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Operatore sospensione.
        '''</summary>
        Friend ReadOnly Property Operatore_sospensione() As String
            Get
                Return ResourceManager.GetString("Operatore_sospensione", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Operatore ultima modifica.
        '''</summary>
        Friend ReadOnly Property Operatore_ultima_modifica() As String
            Get
                Return ResourceManager.GetString("Operatore_ultima_modifica", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Operatore valutazione.
        '''</summary>
        Friend ReadOnly Property Operatore_valutazione() As String
            Get
                Return ResourceManager.GetString("Operatore_valutazione", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Operazione.
        '''</summary>
        Friend ReadOnly Property Operazione() As String
            Get
                Return ResourceManager.GetString("Operazione", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Operazione fuori dai limiti della licenza del software. Impossibile completare l&apos;aggiornamento.
        '''</summary>
        Friend ReadOnly Property Operazione_fuori_dai_limiti_della_licenza_del_software_Impossibile_completare_l_aggiornamento() As String
            Get
                Return ResourceManager.GetString("Operazione_fuori_dai_limiti_della_licenza_del_software_Impossibile_completare_l_aggio" & _
                        "rnamento", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Operazione precedente.
        '''</summary>
        Friend ReadOnly Property Operazione_precedente() As String
            Get
                Return ResourceManager.GetString("Operazione_precedente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Operazioni.
        '''</summary>
        Friend ReadOnly Property Operazioni() As String
            Get
                Return ResourceManager.GetString("Operazioni", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Opzionale.
        '''</summary>
        Friend ReadOnly Property Opzionale() As String
            Get
                Return ResourceManager.GetString("Opzionale", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Opzioni.
        '''</summary>
        Friend ReadOnly Property Opzioni() As String
            Get
                Return ResourceManager.GetString("Opzioni", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Ora.
        '''</summary>
        Friend ReadOnly Property Ora() As String
            Get
                Return ResourceManager.GetString("Ora", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Ora inizio.
        '''</summary>
        Friend ReadOnly Property Ora_di_inizio() As String
            Get
                Return ResourceManager.GetString("Ora_di_inizio", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Ora inizio.
        '''</summary>
        Friend ReadOnly Property Ora_inizio() As String
            Get
                Return ResourceManager.GetString("Ora_inizio", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Ore.
        '''</summary>
        Friend ReadOnly Property Ore() As String
            Get
                Return ResourceManager.GetString("Ore", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to ore e.
        '''</summary>
        Friend ReadOnly Property ore_e() As String
            Get
                Return ResourceManager.GetString("ore_e", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Organizzazione.
        '''</summary>
        Friend ReadOnly Property Organizzazione() As String
            Get
                Return ResourceManager.GetString("Organizzazione", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Organizzazione selezionata.
        '''</summary>
        Friend ReadOnly Property Organizzazione_selezionata() As String
            Get
                Return ResourceManager.GetString("Organizzazione_selezionata", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Ottobre.
        '''</summary>
        Friend ReadOnly Property Ottobre() As String
            Get
                Return ResourceManager.GetString("Ottobre", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Override.
        '''</summary>
        Friend ReadOnly Property Override() As String
            Get
                Return ResourceManager.GetString("Override", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Pacchetto in fase di scaricamento.
        '''</summary>
        Friend ReadOnly Property Pacchetto_in_fase_di_scaricamento() As String
            Get
                Return ResourceManager.GetString("Pacchetto_in_fase_di_scaricamento", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Part number.
        '''</summary>
        Friend ReadOnly Property Part_number() As String
            Get
                Return ResourceManager.GetString("Part_number", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Partenza timer.
        '''</summary>
        Friend ReadOnly Property Partenza_timer() As String
            Get
                Return ResourceManager.GetString("Partenza_timer", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Password del BIOS.
        '''</summary>
        Friend ReadOnly Property Password_BIOS() As String
            Get
                Return ResourceManager.GetString("Password_BIOS", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Password del BIOS da.
        '''</summary>
        Friend ReadOnly Property Password_BIOS_da() As String
            Get
                Return ResourceManager.GetString("Password_BIOS_da", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Per assegnare il ticket ad un operatore occorre prima salvare le modifiche in sospeso.
        '''</summary>
        Friend ReadOnly Property Per_assegnare_il_ticket_ad_un_operatore_occorre_prima_salvare_le_modifiche_in_sospeso() As String
            Get
                Return ResourceManager.GetString("Per_assegnare_il_ticket_ad_un_operatore_occorre_prima_salvare_le_modifiche_in_sospeso" & _
                        "", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Per impostare la percentuale di completamento al 100% occorre chiudere il ticket.
        '''</summary>
        Friend ReadOnly Property Per_impostare_la_percentuale_di_completamento_al_100_occorre_chiudere_il_ticket() As String
            Get
                Return ResourceManager.GetString("Per_impostare_la_percentuale_di_completamento_al_100_occorre_chiudere_il_ticket", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Per iniziare o arrestare la lavorazione del ticket occorre prima salvare le modifiche in sospeso.
        '''</summary>
        Friend ReadOnly Property Per_iniziare_o_arrestare_la_lavorazione_del_ticket_occorre_prima_salvare_le_modifiche_in_sospeso() As String
            Get
                Return ResourceManager.GetString("Per_iniziare_o_arrestare_la_lavorazione_del_ticket_occorre_prima_salvare_le_modifiche" & _
                        "_in_sospeso", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Per quanto il connettore consenta di modificare questa configurazione, le sue impostazioni predefinite sono differenti. Si prega di considerare attentamente le implicazioni di questo tipo di configurazione facendo riferimento alla documentazione fornita con il connettore stesso..
        '''</summary>
        Friend ReadOnly Property Per_quanto_il_connettore_consenta_di_modificare_questa_configurazione_le_sue_impostazioni_predefinite_sono_differenti_Si_prega_di_considerare_attentamente_le_implicazioni_di_questo_tipo_di_configurazione_facendo_riferimento_alla_documentazione_fornita_con_il_connettore_stesso() As String
            Get
                Return ResourceManager.GetString("Per_quanto_il_connettore_consenta_di_modificare_questa_configurazione_le_sue_impostazio" & _
                        "ni_predefinite_sono_differenti_Si_prega_di_considerare_attentamente_le_implicazi" & _
                        "oni_di_questo_tipo_di_configurazione_facendo_riferimento_alla_documentazione_fo" & _
                        "rnita_con_il_connettore_stesso", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Per ticket.
        '''</summary>
        Friend ReadOnly Property Per_ticket() As String
            Get
                Return ResourceManager.GetString("Per_ticket", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Percentuale completamento.
        '''</summary>
        Friend ReadOnly Property Percentuale_completamento() As String
            Get
                Return ResourceManager.GetString("Percentuale_completamento", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Percorso.
        '''</summary>
        Friend ReadOnly Property Percorso() As String
            Get
                Return ResourceManager.GetString("Percorso", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Permessi.
        '''</summary>
        Friend ReadOnly Property Permessi() As String
            Get
                Return ResourceManager.GetString("Permessi", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Permessi di lettura.
        '''</summary>
        Friend ReadOnly Property Permessi_di_lettura() As String
            Get
                Return ResourceManager.GetString("Permessi_di_lettura", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Persone assistite.
        '''</summary>
        Friend ReadOnly Property Persone_assistite() As String
            Get
                Return ResourceManager.GetString("Persone_assistite", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Pianifica.
        '''</summary>
        Friend ReadOnly Property Pianifica() As String
            Get
                Return ResourceManager.GetString("Pianifica", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Pianifica attività.
        '''</summary>
        Friend ReadOnly Property Pianifica_attività() As String
            Get
                Return ResourceManager.GetString("Pianifica_attività", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Pianificazione.
        '''</summary>
        Friend ReadOnly Property Pianificazione() As String
            Get
                Return ResourceManager.GetString("Pianificazione", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to PIN.
        '''</summary>
        Friend ReadOnly Property PIN() As String
            Get
                Return ResourceManager.GetString("PIN", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Porta TCP.
        '''</summary>
        Friend ReadOnly Property Porta_TCP() As String
            Get
                Return ResourceManager.GetString("Porta_TCP", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Porta TCP del servizio.
        '''</summary>
        Friend ReadOnly Property Porta_TCP_del_servizio() As String
            Get
                Return ResourceManager.GetString("Porta_TCP_del_servizio", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Porta TCP della console.
        '''</summary>
        Friend ReadOnly Property Porta_TCP_della_console() As String
            Get
                Return ResourceManager.GetString("Porta_TCP_della_console", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Posizione.
        '''</summary>
        Friend ReadOnly Property Posizione() As String
            Get
                Return ResourceManager.GetString("Posizione", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Posizione di KiXtart sulla rete.
        '''</summary>
        Friend ReadOnly Property Posizione_di_KiXtart_sulla_rete() As String
            Get
                Return ResourceManager.GetString("Posizione_di_KiXtart_sulla_rete", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Postazione.
        '''</summary>
        Friend ReadOnly Property Postazione() As String
            Get
                Return ResourceManager.GetString("Postazione", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Postazione contenitore.
        '''</summary>
        Friend ReadOnly Property Postazione_contenitore() As String
            Get
                Return ResourceManager.GetString("Postazione_contenitore", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Postazione da.
        '''</summary>
        Friend ReadOnly Property Postazione_da() As String
            Get
                Return ResourceManager.GetString("Postazione_da", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Postazione predefinita.
        '''</summary>
        Friend ReadOnly Property Postazione_predefinita() As String
            Get
                Return ResourceManager.GetString("Postazione_predefinita", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Postazioni.
        '''</summary>
        Friend ReadOnly Property Postazioni() As String
            Get
                Return ResourceManager.GetString("Postazioni", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Postazioni assistenti.
        '''</summary>
        Friend ReadOnly Property Postazioni_assistenti() As String
            Get
                Return ResourceManager.GetString("Postazioni_assistenti", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Postazioni assistite.
        '''</summary>
        Friend ReadOnly Property Postazioni_assistite() As String
            Get
                Return ResourceManager.GetString("Postazioni_assistite", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Postazioni autorizzate.
        '''</summary>
        Friend ReadOnly Property Postazioni_autorizzate() As String
            Get
                Return ResourceManager.GetString("Postazioni_autorizzate", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Predefinita.
        '''</summary>
        Friend ReadOnly Property Predefinita() As String
            Get
                Return ResourceManager.GetString("Predefinita", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Predefinito.
        '''</summary>
        Friend ReadOnly Property Predefinito() As String
            Get
                Return ResourceManager.GetString("Predefinito", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Predefinito per l&apos;oggetto.
        '''</summary>
        Friend ReadOnly Property Predefinito_per_l_oggetto() As String
            Get
                Return ResourceManager.GetString("Predefinito_per_l_oggetto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Predefinito per l&apos;organizzazione.
        '''</summary>
        Friend ReadOnly Property Predefinito_per_l_organizzazione() As String
            Get
                Return ResourceManager.GetString("Predefinito_per_l_organizzazione", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Prefisso.
        '''</summary>
        Friend ReadOnly Property Prefisso() As String
            Get
                Return ResourceManager.GetString("Prefisso", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Premi il bottone sfoglia per selezionare un oggetto.
        '''</summary>
        Friend ReadOnly Property Premi_il_bottone_sfoglia_per_selezionare_un_oggetto() As String
            Get
                Return ResourceManager.GetString("Premi_il_bottone_sfoglia_per_selezionare_un_oggetto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Prendi in carico.
        '''</summary>
        Friend ReadOnly Property Prendi_in_carico() As String
            Get
                Return ResourceManager.GetString("Prendi_in_carico", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Prima assegnazione.
        '''</summary>
        Friend ReadOnly Property Prima_assegnazione() As String
            Get
                Return ResourceManager.GetString("Prima_assegnazione", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Prima lavorazione.
        '''</summary>
        Friend ReadOnly Property Prima_lavorazione() As String
            Get
                Return ResourceManager.GetString("Prima_lavorazione", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Primo livello.
        '''</summary>
        Friend ReadOnly Property Primo_livello() As String
            Get
                Return ResourceManager.GetString("Primo_livello", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Priorità.
        '''</summary>
        Friend ReadOnly Property Priorità() As String
            Get
                Return ResourceManager.GetString("Priorità", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Priorità del contratto non specificata. Vuoi procedere ugualmente?.
        '''</summary>
        Friend ReadOnly Property Priorità_del_contratto_non_specificata_Vuoi_procedere_ugualmente() As String
            Get
                Return ResourceManager.GetString("Priorità_del_contratto_non_specificata_Vuoi_procedere_ugualmente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Privata.
        '''</summary>
        Friend ReadOnly Property Privata() As String
            Get
                Return ResourceManager.GetString("Privata", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Problemi di comunicazione con il servizio di aggiornamento. Il comando di esecuzione del servizio non è stato inviato.
        '''</summary>
        Friend ReadOnly Property Problemi_di_comunicazione_con_il_servizio_di_aggiornamento_Il_comando_di_esecuzione_del_servizio_non_è_stato_inviato() As String
            Get
                Return ResourceManager.GetString("Problemi_di_comunicazione_con_il_servizio_di_aggiornamento_Il_comando_di_esecuzione_d" & _
                        "el_servizio_non_è_stato_inviato", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Processore.
        '''</summary>
        Friend ReadOnly Property Processore() As String
            Get
                Return ResourceManager.GetString("Processore", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Produttore.
        '''</summary>
        Friend ReadOnly Property Produttore() As String
            Get
                Return ResourceManager.GetString("Produttore", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Produttore hardware.
        '''</summary>
        Friend ReadOnly Property Produttore_hardware() As String
            Get
                Return ResourceManager.GetString("Produttore_hardware", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Produttore hardware da.
        '''</summary>
        Friend ReadOnly Property Produttore_hardware_da() As String
            Get
                Return ResourceManager.GetString("Produttore_hardware_da", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Produttore non definito.
        '''</summary>
        Friend ReadOnly Property Produttore_non_definito() As String
            Get
                Return ResourceManager.GetString("Produttore_non_definito", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Produttore predefinito.
        '''</summary>
        Friend ReadOnly Property Produttore_predefinito() As String
            Get
                Return ResourceManager.GetString("Produttore_predefinito", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Produttore rilevato.
        '''</summary>
        Friend ReadOnly Property Produttore_rilevato() As String
            Get
                Return ResourceManager.GetString("Produttore_rilevato", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Progresso.
        '''</summary>
        Friend ReadOnly Property Progresso() As String
            Get
                Return ResourceManager.GetString("Progresso", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Proprietà.
        '''</summary>
        Friend ReadOnly Property Proprietà() As String
            Get
                Return ResourceManager.GetString("Proprietà", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Proprietà dell&apos;amministratore globale.
        '''</summary>
        Friend ReadOnly Property Proprietà_amministratore_globale() As String
            Get
                Return ResourceManager.GetString("Proprietà_amministratore_globale", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Proprietà dell&apos;amministratore locale.
        '''</summary>
        Friend ReadOnly Property Proprietà_amministratore_locale() As String
            Get
                Return ResourceManager.GetString("Proprietà_amministratore_locale", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Proprietà avanzate.
        '''</summary>
        Friend ReadOnly Property Proprietà_avanzate() As String
            Get
                Return ResourceManager.GetString("Proprietà_avanzate", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Proprietà del contratto.
        '''</summary>
        Friend ReadOnly Property Proprietà_del_contratto() As String
            Get
                Return ResourceManager.GetString("Proprietà_del_contratto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Proprietà del fornitore.
        '''</summary>
        Friend ReadOnly Property Proprietà_del_fornitore() As String
            Get
                Return ResourceManager.GetString("Proprietà_del_fornitore", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Proprietà del tipo di problema.
        '''</summary>
        Friend ReadOnly Property Proprietà_del_tipo_di_problema() As String
            Get
                Return ResourceManager.GetString("Proprietà_del_tipo_di_problema", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Proprietà dell&apos;oggetto.
        '''</summary>
        Friend ReadOnly Property Proprietà_dell_oggetto() As String
            Get
                Return ResourceManager.GetString("Proprietà_dell_oggetto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Proprietà dell&apos;operazione.
        '''</summary>
        Friend ReadOnly Property Proprietà_dell_operazione() As String
            Get
                Return ResourceManager.GetString("Proprietà_dell_operazione", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Proprietà del documento.
        '''</summary>
        Friend ReadOnly Property Proprietà_documento() As String
            Get
                Return ResourceManager.GetString("Proprietà_documento", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Proprietà dell&apos;estensione file.
        '''</summary>
        Friend ReadOnly Property Proprietà_estensione_file() As String
            Get
                Return ResourceManager.GetString("Proprietà_estensione_file", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Proprietà dell&apos;interfaccia.
        '''</summary>
        Friend ReadOnly Property Proprietà_interfaccia() As String
            Get
                Return ResourceManager.GetString("Proprietà_interfaccia", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Proprietà del modello.
        '''</summary>
        Friend ReadOnly Property Proprietà_modello() As String
            Get
                Return ResourceManager.GetString("Proprietà_modello", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Proprietà dell&apos;oggetto hardware.
        '''</summary>
        Friend ReadOnly Property Proprietà_oggetto_hardware() As String
            Get
                Return ResourceManager.GetString("Proprietà_oggetto_hardware", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Proprietà della postazione.
        '''</summary>
        Friend ReadOnly Property Proprietà_postazione() As String
            Get
                Return ResourceManager.GetString("Proprietà_postazione", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Proprietà del servizio enterprise.
        '''</summary>
        Friend ReadOnly Property Proprietà_servizio_enterprise() As String
            Get
                Return ResourceManager.GetString("Proprietà_servizio_enterprise", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Proprietario.
        '''</summary>
        Friend ReadOnly Property Proprietario() As String
            Get
                Return ResourceManager.GetString("Proprietario", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Proprietario da.
        '''</summary>
        Friend ReadOnly Property Proprietario_da() As String
            Get
                Return ResourceManager.GetString("Proprietario_da", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Prossimo aggiornamento pianificato per.
        '''</summary>
        Friend ReadOnly Property Prossimo_aggiornamento_pianificato_per() As String
            Get
                Return ResourceManager.GetString("Prossimo_aggiornamento_pianificato_per", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Pubblica.
        '''</summary>
        Friend ReadOnly Property Pubblica() As String
            Get
                Return ResourceManager.GetString("Pubblica", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to PUK.
        '''</summary>
        Friend ReadOnly Property PUK() As String
            Get
                Return ResourceManager.GetString("PUK", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Punti di ingresso.
        '''</summary>
        Friend ReadOnly Property Punti_di_ingresso() As String
            Get
                Return ResourceManager.GetString("Punti_di_ingresso", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Quantità.
        '''</summary>
        Friend ReadOnly Property Quantità() As String
            Get
                Return ResourceManager.GetString("Quantità", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Questa impostazione può comportare un considerevole aumento delle dimensioni del database di LanleRix, per poter caricare anche le applicazioni di questo tipo. Si consiglia di selezionarla solo se è ben chiaro il suo funzionamento e il database di LanleRix ha sufficiente spazio per poter essere espanso. Vuoi proseguire?.
        '''</summary>
        Friend ReadOnly Property Questa_impostazione_può_comportare_un_considerevole_aumento_delle_dimensioni_del_database_di_LanleRix_per_poter_caricare_anche_le_applicazioni_di_questo_tipo_Si_consiglia_di_selezionarla_solo_se_è_ben_chiaro_il_suo_funzionamento_e_il_database_di_LanleRix_ha_sufficiente_spazio_per_poter_essere_espanso_Vuoi_proseguire() As String
            Get
                Return ResourceManager.GetString("Questa_impostazione_può_comportare_un_considerevole_aumento_delle_dimensioni_del_data" & _
                        "base_di_LanleRix_per_poter_caricare_anche_le_applicazioni_di_questo_tipo_Si_consigl" & _
                        "ia_di_selezionarla_solo_se_è_ben_chiaro_il_suo_funzionamento_e_il_database_di_L" & _
                        "ogiX_ha_sufficiente_spazio_per_poter_essere_espanso_Vuoi_proseguire", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Questa modifica trasformerà la versione ufficiale in una bozza.
        '''</summary>
        Friend ReadOnly Property Questa_modifica_trasformerà_la_versione_ufficiale_in_una_bozza() As String
            Get
                Return ResourceManager.GetString("Questa_modifica_trasformerà_la_versione_ufficiale_in_una_bozza", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Questa modifica trasformerà questa versione ufficiale in una bozza.
        '''</summary>
        Friend ReadOnly Property Questa_modifica_trasformerà_questa_versione_ufficiale_in_una_bozza() As String
            Get
                Return ResourceManager.GetString("Questa_modifica_trasformerà_questa_versione_ufficiale_in_una_bozza", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Questa nota è pubblica.
        '''</summary>
        Friend ReadOnly Property Questa_nota_è_pubblica() As String
            Get
                Return ResourceManager.GetString("Questa_nota_è_pubblica", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Questa operazione cancellerà le informazioni già inserite per il contatto alternativo.
        '''</summary>
        Friend ReadOnly Property Questa_operazione_cancellerà_le_informazioni_già_inserite_per_il_contatto_alternativo() As String
            Get
                Return ResourceManager.GetString("Questa_operazione_cancellerà_le_informazioni_già_inserite_per_il_contatto_alternativo", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Questo connettore è incompatibile con il database di LanleRix perchè il suo numero di versione è inferiore alla versione minima richiesta dal database. Impossibile eseguire l&apos;aggiornamento.
        '''</summary>
        Friend ReadOnly Property Questo_connettore_è_incompatibile_con_il_database_di_LanleRix_perchè_il_suo_numero_di_versione_è_inferiore_alla_versione_minima_richiesta_dal_database_Impossibile_eseguire_l_aggiornamento() As String
            Get
                Return ResourceManager.GetString("Questo_connettore_è_incompatibile_con_il_database_di_LanleRix_perchè_il_suo_numero_di_ver" & _
                        "sione_è_inferiore_alla_versione_minima_richiesta_dal_database_Impossibile_esegui" & _
                        "re_l_aggiornamento", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Questo modello è disattivato.
        '''</summary>
        Friend ReadOnly Property Questo_modello_è_disattivato() As String
            Get
                Return ResourceManager.GetString("Questo_modello_è_disattivato", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Questo modello ha la precedenza.
        '''</summary>
        Friend ReadOnly Property Questo_modello_ha_la_precedenza() As String
            Get
                Return ResourceManager.GetString("Questo_modello_ha_la_precedenza", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Questo modello ha la precedenza su quelli di livello inferiore.
        '''</summary>
        Friend ReadOnly Property Questo_modello_ha_la_precedenza_su_quelli_di_livello_inferiore() As String
            Get
                Return ResourceManager.GetString("Questo_modello_ha_la_precedenza_su_quelli_di_livello_inferiore", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Questo modello sarà sovrascritto da un modello di livello superiore.
        '''</summary>
        Friend ReadOnly Property Questo_modello_sarà_sovrascritto_da_un_modello_di_livello_superiore() As String
            Get
                Return ResourceManager.GetString("Questo_modello_sarà_sovrascritto_da_un_modello_di_livello_superiore", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Questo oggetto è definito sia a livello di organizzazione che a livello locale.
        '''</summary>
        Friend ReadOnly Property Questo_oggetto_è_definito_sia_a_livello_di_organizzazione_che_a_livello_locale() As String
            Get
                Return ResourceManager.GetString("Questo_oggetto_è_definito_sia_a_livello_di_organizzazione_che_a_livello_locale", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Questo oggetto ha un considerevole numero di modifiche.
        '''</summary>
        Friend ReadOnly Property Questo_oggetto_ha_un_considerevole_numero_di_modifiche() As String
            Get
                Return ResourceManager.GetString("Questo_oggetto_ha_un_considerevole_numero_di_modifiche", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Questo servizio è pubblico.
        '''</summary>
        Friend ReadOnly Property Questo_servizio_è_pubblico() As String
            Get
                Return ResourceManager.GetString("Questo_servizio_è_pubblico", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Questo template è sovrascritto da un livello superiore.
        '''</summary>
        Friend ReadOnly Property Questo_template_è_sovrascritto_da_un_livello_superiore() As String
            Get
                Return ResourceManager.GetString("Questo_template_è_sovrascritto_da_un_livello_superiore", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Questo tipo di problema è applicabile agli oggetti hardware.
        '''</summary>
        Friend ReadOnly Property Questo_tipo_di_problema_è_applicabile_agli_oggetti_hardware() As String
            Get
                Return ResourceManager.GetString("Questo_tipo_di_problema_è_applicabile_agli_oggetti_hardware", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Questo tipo di problema è applicabile agli oggetti hardware contenuti nei servizi enterprise.
        '''</summary>
        Friend ReadOnly Property Questo_tipo_di_problema_è_applicabile_agli_oggetti_hardware_contenuti_nei_servizi_enterprise() As String
            Get
                Return ResourceManager.GetString("Questo_tipo_di_problema_è_applicabile_agli_oggetti_hardware_contenuti_nei_servizi_ente" & _
                        "rprise", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Questo tipo di problema è applicabile agli oggetti hardware contenuti nelle postazioni.
        '''</summary>
        Friend ReadOnly Property Questo_tipo_di_problema_è_applicabile_agli_oggetti_hardware_contenuti_nelle_postazioni() As String
            Get
                Return ResourceManager.GetString("Questo_tipo_di_problema_è_applicabile_agli_oggetti_hardware_contenuti_nelle_postazioni", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Questo tipo di problema è applicabile ai servizi enterprise.
        '''</summary>
        Friend ReadOnly Property Questo_tipo_di_problema_è_applicabile_ai_servizi_enterprise() As String
            Get
                Return ResourceManager.GetString("Questo_tipo_di_problema_è_applicabile_ai_servizi_enterprise", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Questo tipo di problema è applicabile alle postazioni.
        '''</summary>
        Friend ReadOnly Property Questo_tipo_di_problema_è_applicabile_alle_postazioni() As String
            Get
                Return ResourceManager.GetString("Questo_tipo_di_problema_è_applicabile_alle_postazioni", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Questo tipo di problema è applicabile alle postazioni contenute nei servizi enterprise.
        '''</summary>
        Friend ReadOnly Property Questo_tipo_di_problema_è_applicabile_alle_postazioni_contenute_nei_servizi_enterprise() As String
            Get
                Return ResourceManager.GetString("Questo_tipo_di_problema_è_applicabile_alle_postazioni_contenute_nei_servizi_enterprise", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Questo tipo di problema è utilizzabile al di fuori di un Piano Operativo.
        '''</summary>
        Friend ReadOnly Property Questo_tipo_di_problema_è_utilizzabile_al_di_fuori_di_un_Piano_Operativo() As String
            Get
                Return ResourceManager.GetString("Questo_tipo_di_problema_è_utilizzabile_al_di_fuori_di_un_Piano_Operativo", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Radice.
        '''</summary>
        Friend ReadOnly Property Radice() As String
            Get
                Return ResourceManager.GetString("Radice", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Ragione dell&apos;eventuale disponibilità ridotta del servizio.
        '''</summary>
        Friend ReadOnly Property Ragione_dell_eventuale_disponibilità_ridotta_del_servizio() As String
            Get
                Return ResourceManager.GetString("Ragione_dell_eventuale_disponibilità_ridotta_del_servizio", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to RAM.
        '''</summary>
        Friend ReadOnly Property RAM() As String
            Get
                Return ResourceManager.GetString("RAM", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to RAM da.
        '''</summary>
        Friend ReadOnly Property RAM_da() As String
            Get
                Return ResourceManager.GetString("RAM_da", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to References.
        '''</summary>
        Friend ReadOnly Property References() As String
            Get
                Return ResourceManager.GetString("References", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Registra eventi critici ed allarmi.
        '''</summary>
        Friend ReadOnly Property Registra_eventi_critici_ed_allarmi() As String
            Get
                Return ResourceManager.GetString("Registra_eventi_critici_ed_allarmi", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Registra solo gli eventi critici.
        '''</summary>
        Friend ReadOnly Property Registra_solo_gli_eventi_critici() As String
            Get
                Return ResourceManager.GetString("Registra_solo_gli_eventi_critici", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Registra su Application Log del server su cui è installato il connettore.
        '''</summary>
        Friend ReadOnly Property Registra_su_Application_Log_del_server_su_cui_è_installato_il_connettore() As String
            Get
                Return ResourceManager.GetString("Registra_su_Application_Log_del_server_su_cui_è_installato_il_connettore", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Registra su SQL Server.
        '''</summary>
        Friend ReadOnly Property Registra_su_SQL_Server() As String
            Get
                Return ResourceManager.GetString("Registra_su_SQL_Server", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Registra tutti gli eventi.
        '''</summary>
        Friend ReadOnly Property Registra_tutti_gli_eventi() As String
            Get
                Return ResourceManager.GetString("Registra_tutti_gli_eventi", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Relazioni di dipendenza fra ticket.
        '''</summary>
        Friend ReadOnly Property Relazioni_di_dipendenza_fra_ticket() As String
            Get
                Return ResourceManager.GetString("Relazioni_di_dipendenza_fra_ticket", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Reset.
        '''</summary>
        Friend ReadOnly Property Reset() As String
            Get
                Return ResourceManager.GetString("Reset", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Rete.
        '''</summary>
        Friend ReadOnly Property Rete() As String
            Get
                Return ResourceManager.GetString("Rete", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Riapertura.
        '''</summary>
        Friend ReadOnly Property Riapertura() As String
            Get
                Return ResourceManager.GetString("Riapertura", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Riapri.
        '''</summary>
        Friend ReadOnly Property Riapri() As String
            Get
                Return ResourceManager.GetString("Riapri", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Riassegna.
        '''</summary>
        Friend ReadOnly Property Riassegna() As String
            Get
                Return ResourceManager.GetString("Riassegna", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Riassegna chiamata a.
        '''</summary>
        Friend ReadOnly Property Riassegna_chiamata_a() As String
            Get
                Return ResourceManager.GetString("Riassegna_chiamata_a", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Riassegnazione.
        '''</summary>
        Friend ReadOnly Property Riassegnazione() As String
            Get
                Return ResourceManager.GetString("Riassegnazione", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Riassegnazione a gruppo di supporto.
        '''</summary>
        Friend ReadOnly Property Riassegnazione_a_gruppo_di_supporto() As String
            Get
                Return ResourceManager.GetString("Riassegnazione_a_gruppo_di_supporto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Riattiva.
        '''</summary>
        Friend ReadOnly Property Riattiva() As String
            Get
                Return ResourceManager.GetString("Riattiva", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Riattivazione.
        '''</summary>
        Friend ReadOnly Property Riattivazione() As String
            Get
                Return ResourceManager.GetString("Riattivazione", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Riavvia.
        '''</summary>
        Friend ReadOnly Property Riavvia() As String
            Get
                Return ResourceManager.GetString("Riavvia", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Richiedi l&apos;approvazione della soluzione.
        '''</summary>
        Friend ReadOnly Property Richiedi_l_approvazione_della_soluzione() As String
            Get
                Return ResourceManager.GetString("Richiedi_l_approvazione_della_soluzione", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Richiedi la pre-approvazione degli oggetti.
        '''</summary>
        Friend ReadOnly Property Richiedi_la_pre_approvazione_degli_oggetti() As String
            Get
                Return ResourceManager.GetString("Richiedi_la_pre_approvazione_degli_oggetti", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Richiedi la valutazione della soluzione.
        '''</summary>
        Friend ReadOnly Property Richiedi_la_valutazione_della_soluzione() As String
            Get
                Return ResourceManager.GetString("Richiedi_la_valutazione_della_soluzione", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Rilevati e autorizzati.
        '''</summary>
        Friend ReadOnly Property Rilevati_e_autorizzati() As String
            Get
                Return ResourceManager.GetString("Rilevati_e_autorizzati", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Rilevato automaticamente.
        '''</summary>
        Friend ReadOnly Property Rilevato_automaticamente() As String
            Get
                Return ResourceManager.GetString("Rilevato_automaticamente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Rilevato e autorizzato globalmente, ma non autorizzato localmente in modo esplicito.
        '''</summary>
        Friend ReadOnly Property Rilevato_autorizzato_globalmente_ma_non_autorizzato_localmente_in_modo_esplicito() As String
            Get
                Return ResourceManager.GetString("Rilevato_autorizzato_globalmente_ma_non_autorizzato_localmente_in_modo_esplicito", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Rilevato con autorizzazione globale.
        '''</summary>
        Friend ReadOnly Property Rilevato_con_autorizzazione_globale() As String
            Get
                Return ResourceManager.GetString("Rilevato_con_autorizzazione_globale", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Rilevato con autorizzazione globale scaduta.
        '''</summary>
        Friend ReadOnly Property Rilevato_con_autorizzazione_globale_scaduta() As String
            Get
                Return ResourceManager.GetString("Rilevato_con_autorizzazione_globale_scaduta", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Rilevato con autorizzazione locale.
        '''</summary>
        Friend ReadOnly Property Rilevato_con_autorizzazione_locale() As String
            Get
                Return ResourceManager.GetString("Rilevato_con_autorizzazione_locale", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Rilevato e autorizzato globalmente.
        '''</summary>
        Friend ReadOnly Property Rilevato_e_autorizzato_globalmente() As String
            Get
                Return ResourceManager.GetString("Rilevato_e_autorizzato_globalmente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Rilevato e autorizzato localmente.
        '''</summary>
        Friend ReadOnly Property Rilevato_e_autorizzato_localmente() As String
            Get
                Return ResourceManager.GetString("Rilevato_e_autorizzato_localmente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Rilevato ma non autorizzato.
        '''</summary>
        Friend ReadOnly Property Rilevato_ma_non_autorizzato() As String
            Get
                Return ResourceManager.GetString("Rilevato_ma_non_autorizzato", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Rilevato ma non autorizzato localmente in modo esplicito.
        '''</summary>
        Friend ReadOnly Property Rilevato_ma_non_autorizzato_localmente_in_modo_esplicito() As String
            Get
                Return ResourceManager.GetString("Rilevato_ma_non_autorizzato_localmente_in_modo_esplicito", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Rilevazione.
        '''</summary>
        Friend ReadOnly Property Rilevazione() As String
            Get
                Return ResourceManager.GetString("Rilevazione", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Rimozione approvazione.
        '''</summary>
        Friend ReadOnly Property Rimozione_approvazione() As String
            Get
                Return ResourceManager.GetString("Rimozione_approvazione", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Rimozione della disapprovazione e riapertura.
        '''</summary>
        Friend ReadOnly Property Rimozione_della_disapprovazione_e_riapertura() As String
            Get
                Return ResourceManager.GetString("Rimozione_della_disapprovazione_e_riapertura", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Rimozione di un documento.
        '''</summary>
        Friend ReadOnly Property Rimozione_di_un_documento() As String
            Get
                Return ResourceManager.GetString("Rimozione_di_un_documento", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Rimozione di un servizio accessorio.
        '''</summary>
        Friend ReadOnly Property Rimozione_di_un_servizio_accessorio() As String
            Get
                Return ResourceManager.GetString("Rimozione_di_un_servizio_accessorio", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Rimozione di una condivisione.
        '''</summary>
        Friend ReadOnly Property Rimozione_di_una_condivisione() As String
            Get
                Return ResourceManager.GetString("Rimozione_di_una_condivisione", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Rimuovi.
        '''</summary>
        Friend ReadOnly Property Rimuovi() As String
            Get
                Return ResourceManager.GetString("Rimuovi", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Rimuovi approvazione.
        '''</summary>
        Friend ReadOnly Property Rimuovi_approvazione() As String
            Get
                Return ResourceManager.GetString("Rimuovi_approvazione", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Rimuovi disapprovazione.
        '''</summary>
        Friend ReadOnly Property Rimuovi_disapprovazione() As String
            Get
                Return ResourceManager.GetString("Rimuovi_disapprovazione", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Rimuovi filtro.
        '''</summary>
        Friend ReadOnly Property Rimuovi_filtro() As String
            Get
                Return ResourceManager.GetString("Rimuovi_filtro", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Rimuovi operazione.
        '''</summary>
        Friend ReadOnly Property Rimuovi_operazione() As String
            Get
                Return ResourceManager.GetString("Rimuovi_operazione", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Riparazione.
        '''</summary>
        Friend ReadOnly Property Riparazione() As String
            Get
                Return ResourceManager.GetString("Riparazione", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Riparazione da.
        '''</summary>
        Friend ReadOnly Property Riparazione_da() As String
            Get
                Return ResourceManager.GetString("Riparazione_da", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Riparazione non definita.
        '''</summary>
        Friend ReadOnly Property Riparazione_non_definita() As String
            Get
                Return ResourceManager.GetString("Riparazione_non_definita", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Ripeti ogni.
        '''</summary>
        Friend ReadOnly Property Ripeti_ogni() As String
            Get
                Return ResourceManager.GetString("Ripeti_ogni", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Ripeti ogni (minuti).
        '''</summary>
        Friend ReadOnly Property Ripeti_ogni_minuti() As String
            Get
                Return ResourceManager.GetString("Ripeti_ogni_minuti", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Riprendi.
        '''</summary>
        Friend ReadOnly Property Riprendi() As String
            Get
                Return ResourceManager.GetString("Riprendi", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Ripristina.
        '''</summary>
        Friend ReadOnly Property Ripristina() As String
            Get
                Return ResourceManager.GetString("Ripristina", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Ripristina ticket.
        '''</summary>
        Friend ReadOnly Property Ripristina_ticket() As String
            Get
                Return ResourceManager.GetString("Ripristina_ticket", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Ripristino.
        '''</summary>
        Friend ReadOnly Property Ripristino() As String
            Get
                Return ResourceManager.GetString("Ripristino", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Risposta.
        '''</summary>
        Friend ReadOnly Property Risposta() As String
            Get
                Return ResourceManager.GetString("Risposta", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Ruolo.
        '''</summary>
        Friend ReadOnly Property Ruolo() As String
            Get
                Return ResourceManager.GetString("Ruolo", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Ruolo SQL Server.
        '''</summary>
        Friend ReadOnly Property Ruolo_SQL_Server() As String
            Get
                Return ResourceManager.GetString("Ruolo_SQL_Server", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Sabato.
        '''</summary>
        Friend ReadOnly Property Sabato() As String
            Get
                Return ResourceManager.GetString("Sabato", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Salva.
        '''</summary>
        Friend ReadOnly Property Salva() As String
            Get
                Return ResourceManager.GetString("Salva", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Salva come.
        '''</summary>
        Friend ReadOnly Property Salva_come() As String
            Get
                Return ResourceManager.GetString("Salva_come", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Salva come bozza.
        '''</summary>
        Friend ReadOnly Property Salva_come_bozza() As String
            Get
                Return ResourceManager.GetString("Salva_come_bozza", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Salva come versione ufficiale.
        '''</summary>
        Friend ReadOnly Property Salva_come_versione_ufficiale() As String
            Get
                Return ResourceManager.GetString("Salva_come_versione_ufficiale", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Salva con nome.
        '''</summary>
        Friend ReadOnly Property Salva_con_nome() As String
            Get
                Return ResourceManager.GetString("Salva_con_nome", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Salva e chiudi.
        '''</summary>
        Friend ReadOnly Property Salva_e_chiudi() As String
            Get
                Return ResourceManager.GetString("Salva_e_chiudi", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Salva oggetto.
        '''</summary>
        Friend ReadOnly Property Salva_oggetto() As String
            Get
                Return ResourceManager.GetString("Salva_oggetto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Sarà generato anche lo script per l&apos;esecuzione dal supporto locale con il nome di.
        '''</summary>
        Friend ReadOnly Property Sarà_generato_anche_lo_script_per_l_esecuzione_dal_supporto_locale_con_il_nome_di() As String
            Get
                Return ResourceManager.GetString("Sarà_generato_anche_lo_script_per_l_esecuzione_dal_supporto_locale_con_il_nome_di", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Saranno disponibili soltanto i connettori Open installati localmente.
        '''</summary>
        Friend ReadOnly Property Saranno_disponibili_soltanto_i_connettori_Open_installati_localmente() As String
            Get
                Return ResourceManager.GetString("Saranno_disponibili_soltanto_i_connettori_Open_installati_localmente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Scade il.
        '''</summary>
        Friend ReadOnly Property Scade_il() As String
            Get
                Return ResourceManager.GetString("Scade_il", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Scadenza.
        '''</summary>
        Friend ReadOnly Property Scadenza() As String
            Get
                Return ResourceManager.GetString("Scadenza", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
