Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Partial Friend Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("LanleRix.Resources", GetType(Resources).Assembly)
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
        
        Friend ReadOnly Property a_causa_del_seguente_errore() As String
            Get
                Return ResourceManager.GetString("a_causa_del_seguente_errore", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Abilita_cambio_password() As String
            Get
                Return ResourceManager.GetString("Abilita_cambio_password", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Abilita_la_scheda_Navigazione_Struttura() As String
            Get
                Return ResourceManager.GetString("Abilita_la_scheda_Navigazione_Struttura", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Abilita_la_scheda_Rubrica() As String
            Get
                Return ResourceManager.GetString("Abilita_la_scheda_Rubrica", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Abilita_la_scheda_Servizi_Enterprise() As String
            Get
                Return ResourceManager.GetString("Abilita_la_scheda_Servizi_Enterprise", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Abilita_la_scheda_Ticket_di_Supporto() As String
            Get
                Return ResourceManager.GetString("Abilita_la_scheda_Ticket_di_Supporto", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Abilita_la_scheda_Utente() As String
            Get
                Return ResourceManager.GetString("Abilita_la_scheda_Utente", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ACCESSO_NEGATO() As String
            Get
                Return ResourceManager.GetString("ACCESSO_NEGATO", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Accetto() As String
            Get
                Return ResourceManager.GetString("Accetto", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Adesso_è_possibile_configurare_gli_elementi_installati() As String
            Get
                Return ResourceManager.GetString("Adesso_è_possibile_configurare_gli_elementi_installati", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Affianca_orizzontalmente() As String
            Get
                Return ResourceManager.GetString("Affianca_orizzontalmente", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Affianca_verticalmente() As String
            Get
                Return ResourceManager.GetString("Affianca_verticalmente", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Aggiorna() As String
            Get
                Return ResourceManager.GetString("Aggiorna", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Aggiorna_a() As String
            Get
                Return ResourceManager.GetString("Aggiorna_a", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Aggiorna_e_crea_tutti_gli_oggetti() As String
            Get
                Return ResourceManager.GetString("Aggiorna_e_crea_tutti_gli_oggetti", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Aggiorna_gli_oggetti_già_presenti() As String
            Get
                Return ResourceManager.GetString("Aggiorna_gli_oggetti_già_presenti", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Aggiorna_gli_oggetti_presenti() As String
            Get
                Return ResourceManager.GetString("Aggiorna_gli_oggetti_presenti", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Aggiorna_oggetto_esistente() As String
            Get
                Return ResourceManager.GetString("Aggiorna_oggetto_esistente", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Aggiorna_postazione_esistente() As String
            Get
                Return ResourceManager.GetString("Aggiorna_postazione_esistente", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Aggiornamento() As String
            Get
                Return ResourceManager.GetString("Aggiornamento", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Aggiornamento_automatico() As String
            Get
                Return ResourceManager.GetString("Aggiornamento_automatico", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Aggiornamento_hardware_simile() As String
            Get
                Return ResourceManager.GetString("Aggiornamento_hardware_simile", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Aggiornamento_oggetto_hardware() As String
            Get
                Return ResourceManager.GetString("Aggiornamento_oggetto_hardware", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Aggiornamento_oggetto_hardware_simile() As String
            Get
                Return ResourceManager.GetString("Aggiornamento_oggetto_hardware_simile", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Aggiornamento_postazione() As String
            Get
                Return ResourceManager.GetString("Aggiornamento_postazione", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Aggiungi_applicazione() As String
            Get
                Return ResourceManager.GetString("Aggiungi_applicazione", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Aggiungi_componente() As String
            Get
                Return ResourceManager.GetString("Aggiungi_componente", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Aggiunta_di_una_condivisione() As String
            Get
                Return ResourceManager.GetString("Aggiunta_di_una_condivisione", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Alcuni_valori_sono_stati_modificati_e_proseguendo_le_modifiche_apportate_andrebbero_perse() As String
            Get
                Return ResourceManager.GetString("Alcuni_valori_sono_stati_modificati_e_proseguendo_le_modifiche_apportate_andrebbero_perse", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Alcuni_valori_sono_stati_modificati_Procedendo_le_modifiche_andranno_perdute_Vuoi_proseguire() As String
            Get
                Return ResourceManager.GetString("Alcuni_valori_sono_stati_modificati_Procedendo_le_modifiche_andranno_perdute_V" &
                        "uoi_proseguire", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property alla_postazione() As String
            Get
                Return ResourceManager.GetString("alla_postazione", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Alla_pressione_del_bottone__Query_chiamate__mostra_le_chiamate() As String
            Get
                Return ResourceManager.GetString("Alla_pressione_del_bottone__Query_chiamate__mostra_le_chiamate", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Allineamento() As String
            Get
                Return ResourceManager.GetString("Allineamento", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Allineamento_orizzontale() As String
            Get
                Return ResourceManager.GetString("Allineamento_orizzontale", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Allineamento_verticale() As String
            Get
                Return ResourceManager.GetString("Allineamento_verticale", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Almeno_un_connettore_installato_localmente_ha_un_aggiornamento_disponibile_in_rete_Vuoi_aprire_la_finestra_di_gestione_dei_connettori() As String
            Get
                Return ResourceManager.GetString("Almeno_un_connettore_installato_localmente_ha_un_aggiornamento_disponibile_in_" &
                        "rete_Vuoi_aprire_la_finestra_di_gestione_dei_connettori", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Almeno_un_oggetto_selezionato_ha_già_uno_o_più_ticket_aperti() As String
            Get
                Return ResourceManager.GetString("Almeno_un_oggetto_selezionato_ha_già_uno_o_più_ticket_aperti", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Ambito() As String
            Get
                Return ResourceManager.GetString("Ambito", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Ambito_ricerca() As String
            Get
                Return ResourceManager.GetString("Ambito_ricerca", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Angoli_di_rotazione_fissi() As String
            Get
                Return ResourceManager.GetString("Angoli_di_rotazione_fissi", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Anno() As String
            Get
                Return ResourceManager.GetString("Anno", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Anno_di_riferimento() As String
            Get
                Return ResourceManager.GetString("Anno_di_riferimento", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Annulla() As String
            Get
                Return ResourceManager.GetString("Annulla", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Annulla_l_azione() As String
            Get
                Return ResourceManager.GetString("Annulla_l_azione", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Annullamento() As String
            Get
                Return ResourceManager.GetString("Annullamento", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Annullamento_ticket() As String
            Get
                Return ResourceManager.GetString("Annullamento_ticket", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Annullando_l_operazione_LanleRix_Portal_Connector_non_sarà_installato() As String
            Get
                Return ResourceManager.GetString("Annullando_l_operazione_LanleRix_Portal_Connector_non_sarà_installato", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Annullando_l_operazione_LanleRix_Web_Connector_non_sarà_installato() As String
            Get
                Return ResourceManager.GetString("Annullando_l_operazione_LanleRix_Web_Connector_non_sarà_installato", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Annullando_l_operazione_LanleRix_Web_Connector_non_sarà_installato_Vuoi_proseguire() As String
            Get
                Return ResourceManager.GetString("Annullando_l_operazione_LanleRix_Web_Connector_non_sarà_installato_Vuoi_proseguire", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Annullata() As String
            Get
                Return ResourceManager.GetString("Annullata", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Anteprima() As String
            Get
                Return ResourceManager.GetString("Anteprima", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Anteprima_di_stampa() As String
            Get
                Return ResourceManager.GetString("Anteprima_di_stampa", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Anti_aliasing() As String
            Get
                Return ResourceManager.GetString("Anti_aliasing", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Aperta() As String
            Get
                Return ResourceManager.GetString("Aperta", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Aperta_correttamente() As String
            Get
                Return ResourceManager.GetString("Aperta_correttamente", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Aperte_e_assegnate_a_me() As String
            Get
                Return ResourceManager.GetString("Aperte_e_assegnate_a_me", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Aperte_e_assegnate_a_tutti() As String
            Get
                Return ResourceManager.GetString("Aperte_e_assegnate_a_tutti", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Aperte_non_assegnate() As String
            Get
                Return ResourceManager.GetString("Aperte_non_assegnate", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Aperto_correttamente() As String
            Get
                Return ResourceManager.GetString("Aperto_correttamente", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Apertura() As String
            Get
                Return ResourceManager.GetString("Apertura", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Apertura_ticket() As String
            Get
                Return ResourceManager.GetString("Apertura_ticket", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Apertura_ticket_multipli() As String
            Get
                Return ResourceManager.GetString("Apertura_ticket_multipli", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Applica() As String
            Get
                Return ResourceManager.GetString("Applica", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Applica_layout() As String
            Get
                Return ResourceManager.GetString("Applica_layout", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Approva() As String
            Get
                Return ResourceManager.GetString("Approva", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property APPROVATO() As String
            Get
                Return ResourceManager.GetString("APPROVATO", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Approvazione() As String
            Get
                Return ResourceManager.GetString("Approvazione", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Approvazione_chiusura() As String
            Get
                Return ResourceManager.GetString("Approvazione_chiusura", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Approvazione_degli_elementi_in_corso() As String
            Get
                Return ResourceManager.GetString("Approvazione_degli_elementi_in_corso", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Approvazione_ticket() As String
            Get
                Return ResourceManager.GetString("Approvazione_ticket", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Apri() As String
            Get
                Return ResourceManager.GetString("Apri", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Apri_file() As String
            Get
                Return ResourceManager.GetString("Apri_file", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Apri_oggetto() As String
            Get
                Return ResourceManager.GetString("Apri_oggetto", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Apri_ticket() As String
            Get
                Return ResourceManager.GetString("Apri_ticket", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Apri_ticket_multipli() As String
            Get
                Return ResourceManager.GetString("Apri_ticket_multipli", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Area() As String
            Get
                Return ResourceManager.GetString("Area", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Area_destinazione() As String
            Get
                Return ResourceManager.GetString("Area_destinazione", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Area_di_scarico() As String
            Get
                Return ResourceManager.GetString("Area_di_scarico", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Area_disegno() As String
            Get
                Return ResourceManager.GetString("Area_disegno", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Area_provenienza() As String
            Get
                Return ResourceManager.GetString("Area_provenienza", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Arresta_lavorazione() As String
            Get
                Return ResourceManager.GetString("Arresta_lavorazione", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Arresto_del_servizio() As String
            Get
                Return ResourceManager.GetString("Arresto_del_servizio", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Arresto_della_lavorazione() As String
            Get
                Return ResourceManager.GetString("Arresto_della_lavorazione", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Arresto_lavorazione() As String
            Get
                Return ResourceManager.GetString("Arresto_lavorazione", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Arresto_lavorazione_ticket() As String
            Get
                Return ResourceManager.GetString("Arresto_lavorazione_ticket", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Asse_X() As String
            Get
                Return ResourceManager.GetString("Asse_X", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Asse_Y() As String
            Get
                Return ResourceManager.GetString("Asse_Y", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Assegna() As String
            Get
                Return ResourceManager.GetString("Assegna", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Assegna_a_un_operatore() As String
            Get
                Return ResourceManager.GetString("Assegna_a_un_operatore", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Assegnata() As String
            Get
                Return ResourceManager.GetString("Assegnata", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Assegnata_correttamente() As String
            Get
                Return ResourceManager.GetString("Assegnata_correttamente", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Assegnata_in_lavorazione() As String
            Get
                Return ResourceManager.GetString("Assegnata_in_lavorazione", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Assegnata_sospesa() As String
            Get
                Return ResourceManager.GetString("Assegnata_sospesa", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Assegnate_a_me() As String
            Get
                Return ResourceManager.GetString("Assegnate_a_me", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Assegnate_a_tutti() As String
            Get
                Return ResourceManager.GetString("Assegnate_a_tutti", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Assegnato() As String
            Get
                Return ResourceManager.GetString("Assegnato", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Assegnato_correttamente() As String
            Get
                Return ResourceManager.GetString("Assegnato_correttamente", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Assegnazione() As String
            Get
                Return ResourceManager.GetString("Assegnazione", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Assegnazione_a_operatore() As String
            Get
                Return ResourceManager.GetString("Assegnazione_a_operatore", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Assegnazione_chiamata() As String
            Get
                Return ResourceManager.GetString("Assegnazione_chiamata", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Assegnazione_corrente() As String
            Get
                Return ResourceManager.GetString("Assegnazione_corrente", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Assegnazione_ticket() As String
            Get
                Return ResourceManager.GetString("Assegnazione_ticket", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Asset() As String
            Get
                Return ResourceManager.GetString("Asset", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Asset_nuova_postazione() As String
            Get
                Return ResourceManager.GetString("Asset_nuova_postazione", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Asset_nuovo_oggetto_hardware() As String
            Get
                Return ResourceManager.GetString("Asset_nuovo_oggetto_hardware", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Asset_tag() As String
            Get
                Return ResourceManager.GetString("Asset_tag", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Assistenza() As String
            Get
                Return ResourceManager.GetString("Assistenza", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Attenzione() As String
            Get
                Return ResourceManager.GetString("Attenzione", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Attenzione_l_organizzazione() As String
            Get
                Return ResourceManager.GetString("Attenzione_l_organizzazione", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Attiva_assistenza() As String
            Get
                Return ResourceManager.GetString("Attiva_assistenza", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Autenticazione_anonima() As String
            Get
                Return ResourceManager.GetString("Autenticazione_anonima", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Autenticazione_Windows() As String
            Get
                Return ResourceManager.GetString("Autenticazione_Windows", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Auto1() As String
            Get
                Return ResourceManager.GetString("Auto1", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Automatico() As String
            Get
                Return ResourceManager.GetString("Automatico", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Autorizzato() As String
            Get
                Return ResourceManager.GetString("Autorizzato", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Avanti() As String
            Get
                Return ResourceManager.GetString("Avanti", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Avanzate() As String
            Get
                Return ResourceManager.GetString("Avanzate", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Avvia_come() As String
            Get
                Return ResourceManager.GetString("Avvia_come", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Avvia_lavorazione() As String
            Get
                Return ResourceManager.GetString("Avvia_lavorazione", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Avviamento() As String
            Get
                Return ResourceManager.GetString("Avviamento", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Avvio_del_servizio() As String
            Get
                Return ResourceManager.GetString("Avvio_del_servizio", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Avvio_della_lavorazione() As String
            Get
                Return ResourceManager.GetString("Avvio_della_lavorazione", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Avvio_lavorazione() As String
            Get
                Return ResourceManager.GetString("Avvio_lavorazione", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Avvio_lavorazione_ticket() As String
            Get
                Return ResourceManager.GetString("Avvio_lavorazione_ticket", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Avvisami_se_i_dati_del_contratto_di_assistenza_non_sono_completi() As String
            Get
                Return ResourceManager.GetString("Avvisami_se_i_dati_del_contratto_di_assistenza_non_sono_completi", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Avvisami_se_i_dati_dell_utente_non_sono_completi() As String
            Get
                Return ResourceManager.GetString("Avvisami_se_i_dati_dell_utente_non_sono_completi", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Avvisami_se_il_tipo_guasto_è_mancante() As String
            Get
                Return ResourceManager.GetString("Avvisami_se_il_tipo_guasto_è_mancante", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Avvisami_se_l_oggetto_è_in_garanzia() As String
            Get
                Return ResourceManager.GetString("Avvisami_se_l_oggetto_è_in_garanzia", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Avvisami_se_la_descrizione_del_guasto_è_mancante() As String
            Get
                Return ResourceManager.GetString("Avvisami_se_la_descrizione_del_guasto_è_mancante", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Avviso() As String
            Get
                Return ResourceManager.GetString("Avviso", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Avviso_di_licenza_in_scadenza() As String
            Get
                Return ResourceManager.GetString("Avviso_di_licenza_in_scadenza", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Azioni() As String
            Get
                Return ResourceManager.GetString("Azioni", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Backlog() As String
            Get
                Return ResourceManager.GetString("Backlog", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Barre() As String
            Get
                Return ResourceManager.GetString("Barre", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Bordato() As String
            Get
                Return ResourceManager.GetString("Bordato", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Building() As String
            Get
                Return ResourceManager.GetString("Building", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Building_destinazione() As String
            Get
                Return ResourceManager.GetString("Building_destinazione", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Building_provenienza() As String
            Get
                Return ResourceManager.GetString("Building_provenienza", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property C_è_stato_un_errore_durante_l_attribuzione_dei_diritti_per_la_cartella_di_servizio_di_LanleRix_Web_Connector() As String
            Get
                Return ResourceManager.GetString("C_è_stato_un_errore_durante_l_attribuzione_dei_diritti_per_la_cartella_di_servi" &
                        "zio_di_LanleRix_Web_Connector", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property C_è_stato_un_errore_durante_la_lettura_della_directory_Home_di_LanleRix_Portal_Connector() As String
            Get
                Return ResourceManager.GetString("C_è_stato_un_errore_durante_la_lettura_della_directory_Home_di_LanleRix_Portal_Conn" &
                        "ector", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property C_è_stato_un_errore_durante_la_lettura_della_directory_Home_di_LanleRix_Web_Connector() As String
            Get
                Return ResourceManager.GetString("C_è_stato_un_errore_durante_la_lettura_della_directory_Home_di_LanleRix_Web_Connec" &
                        "tor", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property C_è_stato_un_errore_durante_la_lettura_delle_informazioni_relative_all_installazione_precedente_di_LanleRix_Portal_Connector() As String
            Get
                Return ResourceManager.GetString("C_è_stato_un_errore_durante_la_lettura_delle_informazioni_relative_all_installa" &
                        "zione_precedente_di_LanleRix_Portal_Connector", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property C_è_stato_un_errore_durante_la_lettura_delle_informazioni_relative_all_installazione_precedente_di_LanleRix_Web_Connector() As String
            Get
                Return ResourceManager.GetString("C_è_stato_un_errore_durante_la_lettura_delle_informazioni_relative_all_installa" &
                        "zione_precedente_di_LanleRix_Web_Connector", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Cambiamento() As String
            Get
                Return ResourceManager.GetString("Cambiamento", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Cambiamento_del_fornitore_o_del_contratto() As String
            Get
                Return ResourceManager.GetString("Cambiamento_del_fornitore_o_del_contratto", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Cambiamento_del_tipo_di_problema() As String
            Get
                Return ResourceManager.GetString("Cambiamento_del_tipo_di_problema", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Cambiamento_dell_oggetto() As String
            Get
                Return ResourceManager.GetString("Cambiamento_dell_oggetto", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Cancella_tutto() As String
            Get
                Return ResourceManager.GetString("Cancella_tutto", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Caricamento_dati_esterni() As String
            Get
                Return ResourceManager.GetString("Caricamento_dati_esterni", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Caricamento_in_corso() As String
            Get
                Return ResourceManager.GetString("Caricamento_in_corso", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Caricamento_organizzazione() As String
            Get
                Return ResourceManager.GetString("Caricamento_organizzazione", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Carico() As String
            Get
                Return ResourceManager.GetString("Carico", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Cascata() As String
            Get
                Return ResourceManager.GetString("Cascata", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Causale() As String
            Get
                Return ResourceManager.GetString("Causale", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Causale_caricamento() As String
            Get
                Return ResourceManager.GetString("Causale_caricamento", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Causale_del_trasferimento() As String
            Get
                Return ResourceManager.GetString("Causale_del_trasferimento", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Causale_ingresso() As String
            Get
                Return ResourceManager.GetString("Causale_ingresso", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Causale_scaricamento() As String
            Get
                Return ResourceManager.GetString("Causale_scaricamento", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Causale_uscita() As String
            Get
                Return ResourceManager.GetString("Causale_uscita", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Centro_costo() As String
            Get
                Return ResourceManager.GetString("Centro_costo", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Centro_costo_postazione() As String
            Get
                Return ResourceManager.GetString("Centro_costo_postazione", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Centro_di_costo() As String
            Get
                Return ResourceManager.GetString("Centro_di_costo", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Centro_di_costo_non_definito() As String
            Get
                Return ResourceManager.GetString("Centro_di_costo_non_definito", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Centro_di_costo_primo_livello_non_definito() As String
            Get
                Return ResourceManager.GetString("Centro_di_costo_primo_livello_non_definito", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Centro_di_costo_secondo_livello_non_definito() As String
            Get
                Return ResourceManager.GetString("Centro_di_costo_secondo_livello_non_definito", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Centro_di_costo_terzo_livello_non_definito() As String
            Get
                Return ResourceManager.GetString("Centro_di_costo_terzo_livello_non_definito", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Cerca_destinazione() As String
            Get
                Return ResourceManager.GetString("Cerca_destinazione", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Chiamata_aperta_correttamente_con_il_numero() As String
            Get
                Return ResourceManager.GetString("Chiamata_aperta_correttamente_con_il_numero", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Chiamata_fornitore() As String
            Get
                Return ResourceManager.GetString("Chiamata_fornitore", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Chiamate_assegnate() As String
            Get
                Return ResourceManager.GetString("Chiamate_assegnate", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Chiamate_chiuse() As String
            Get
                Return ResourceManager.GetString("Chiamate_chiuse", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Chiamate_di_assistenza() As String
            Get
                Return ResourceManager.GetString("Chiamate_di_assistenza", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property chiamate1() As String
            Get
                Return ResourceManager.GetString("chiamate1", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Chiudi() As String
            Get
                Return ResourceManager.GetString("Chiudi", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Chiudi_finestra() As String
            Get
                Return ResourceManager.GetString("Chiudi_finestra", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Chiudi_tutte_le_finestre() As String
            Get
                Return ResourceManager.GetString("Chiudi_tutte_le_finestre", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Chiudi_tutto() As String
            Get
                Return ResourceManager.GetString("Chiudi_tutto", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Chiusa() As String
            Get
                Return ResourceManager.GetString("Chiusa", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Chiusa_in_attesa_di_approvazione() As String
            Get
                Return ResourceManager.GetString("Chiusa_in_attesa_di_approvazione", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Chiuse_fuori_tempo() As String
            Get
                Return ResourceManager.GetString("Chiuse_fuori_tempo", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Chiuse_in_tempo() As String
            Get
                Return ResourceManager.GetString("Chiuse_in_tempo", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Chiuse_sospese() As String
            Get
                Return ResourceManager.GetString("Chiuse_sospese", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Chiusura() As String
            Get
                Return ResourceManager.GetString("Chiusura", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Chiusura_chiamata() As String
            Get
                Return ResourceManager.GetString("Chiusura_chiamata", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Chiusura_ticket() As String
            Get
                Return ResourceManager.GetString("Chiusura_ticket", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Codice_chiamata_fornitore() As String
            Get
                Return ResourceManager.GetString("Codice_chiamata_fornitore", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Codice_documento() As String
            Get
                Return ResourceManager.GetString("Codice_documento", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Codice_tipo() As String
            Get
                Return ResourceManager.GetString("Codice_tipo", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Codice_tipo_ticket() As String
            Get
                Return ResourceManager.GetString("Codice_tipo_ticket", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Colonna() As String
            Get
                Return ResourceManager.GetString("Colonna", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Colonne() As String
            Get
                Return ResourceManager.GetString("Colonne", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Colore() As String
            Get
                Return ResourceManager.GetString("Colore", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Colore_bordo() As String
            Get
                Return ResourceManager.GetString("Colore_bordo", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Colore_linea() As String
            Get
                Return ResourceManager.GetString("Colore_linea", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Colore_ombra() As String
            Get
                Return ResourceManager.GetString("Colore_ombra", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Colore_sfondo() As String
            Get
                Return ResourceManager.GetString("Colore_sfondo", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Colore_testo() As String
            Get
                Return ResourceManager.GetString("Colore_testo", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Comando_eseguito_correttamente() As String
            Get
                Return ResourceManager.GetString("Comando_eseguito_correttamente", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Comando_non_disponibile_per_la_finestra_corrente() As String
            Get
                Return ResourceManager.GetString("Comando_non_disponibile_per_la_finestra_corrente", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property come_indicato_dal_file_di_input_ma_verrà_aggiornato_nella_posizione_preesistente() As String
            Get
                Return ResourceManager.GetString("come_indicato_dal_file_di_input_ma_verrà_aggiornato_nella_posizione_preesistente", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
