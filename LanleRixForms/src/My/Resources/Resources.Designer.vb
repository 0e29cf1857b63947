Option Strict On
Option Explicit On

Namespace My.Resources
    
    '''<summary>
    '''  Classe di risorse fortemente tipizzata per la ricerca di stringhe localizzate e così via.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '''<summary>
        '''  Restituisce l'istanza di ResourceManager nella cache utilizzata da questa classe.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("LanleRix.Forms.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Esegue l'override della proprietà CurrentUICulture del thread corrente per tutte le
        '''  ricerche di risorse eseguite utilizzando questa classe di risorse fortemente tipizzata.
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
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a A.
        '''</summary>
        Friend ReadOnly Property A() As String
            Get
                Return ResourceManager.GetString("A", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a A capo automatico.
        '''</summary>
        Friend ReadOnly Property A_capo_automatico() As String
            Get
                Return ResourceManager.GetString("A_capo_automatico", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a A causa del cambio del gruppo di supporto l'assegnazione sarà revocata e il ticket sarà riassegnato.
        '''</summary>
        Friend ReadOnly Property A_causa_del_cambio_del_gruppo_di_supporto_l_assegnazione_sarà_revocata_e_il_ticket_sarà_riassegnato() As String
            Get
                Return ResourceManager.GetString("A_causa_del_cambio_del_gruppo_di_supporto_l_assegnazione_sarà_revocata_e_il_ticket_s" &
                        "arà_riassegnato", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a A causa del cambio del gruppo di supporto la lavorazione sarà arrestata l&apos;assegnazione sarà revocata e il ticket sarà riassegnato.
        '''</summary>
        Friend ReadOnly Property A_causa_del_cambio_del_gruppo_di_supporto_la_lavorazione_sarà_arrestata_l_assegnazione_sarà_revocata_e_il_ticket_sarà_riassegnato() As String
            Get
                Return ResourceManager.GetString("A_causa_del_cambio_del_gruppo_di_supporto_la_lavorazione_sarà_arrestata_l_assegnazio" &
                        "ne_sarà_revocata_e_il_ticket_sarà_riassegnato", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a A chiamata.
        '''</summary>
        Friend ReadOnly Property A_chiamata() As String
            Get
                Return ResourceManager.GetString("A_chiamata", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a A consumo.
        '''</summary>
        Friend ReadOnly Property A_consumo() As String
            Get
                Return ResourceManager.GetString("A_consumo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a A scadenza.
        '''</summary>
        Friend ReadOnly Property A_scadenza() As String
            Get
                Return ResourceManager.GetString("A_scadenza", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Abilita attività.
        '''</summary>
        Friend ReadOnly Property Abilita_attività() As String
            Get
                Return ResourceManager.GetString("Abilita_attività", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Abilita pianificazione.
        '''</summary>
        Friend ReadOnly Property Abilita_pianificazione() As String
            Get
                Return ResourceManager.GetString("Abilita_pianificazione", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Abilita rilevazione automatica.
        '''</summary>
        Friend ReadOnly Property Abilita_rilevazione_automatica() As String
            Get
                Return ResourceManager.GetString("Abilita_rilevazione_automatica", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Abilita rilevazione automatica da.
        '''</summary>
        Friend ReadOnly Property Abilita_rilevazione_automatica_da() As String
            Get
                Return ResourceManager.GetString("Abilita_rilevazione_automatica_da", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a ACCESSO NEGATO.
        '''</summary>
        Friend ReadOnly Property ACCESSO_NEGATO() As String
            Get
                Return ResourceManager.GetString("ACCESSO_NEGATO", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Accessori.
        '''</summary>
        Friend ReadOnly Property Accessori() As String
            Get
                Return ResourceManager.GetString("Accessori", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Adesso.
        '''</summary>
        Friend ReadOnly Property Adesso() As String
            Get
                Return ResourceManager.GetString("Adesso", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Aggiorna.
        '''</summary>
        Friend ReadOnly Property Aggiorna() As String
            Get
                Return ResourceManager.GetString("Aggiorna", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Aggiorna a.
        '''</summary>
        Friend ReadOnly Property Aggiorna_a() As String
            Get
                Return ResourceManager.GetString("Aggiorna_a", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Aggiorna per Dominio\Nome NetBIOS.
        '''</summary>
        Friend ReadOnly Property Aggiorna_per_Dominio_Nome_NetBIOS() As String
            Get
                Return ResourceManager.GetString("Aggiorna_per_Dominio_Nome_NetBIOS", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Aggiorna per MAC Address.
        '''</summary>
        Friend ReadOnly Property Aggiorna_per_MAC_Address() As String
            Get
                Return ResourceManager.GetString("Aggiorna_per_MAC_Address", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Aggiorna script.
        '''</summary>
        Friend ReadOnly Property Aggiorna_script() As String
            Get
                Return ResourceManager.GetString("Aggiorna_script", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Aggiornamento completo.
        '''</summary>
        Friend ReadOnly Property Aggiornamento_completo() As String
            Get
                Return ResourceManager.GetString("Aggiornamento_completo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Aggiornamento directory script.
        '''</summary>
        Friend ReadOnly Property Aggiornamento_directory_script() As String
            Get
                Return ResourceManager.GetString("Aggiornamento_directory_script", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a aggiornato correttamente.
        '''</summary>
        Friend ReadOnly Property aggiornato_correttamente() As String
            Get
                Return ResourceManager.GetString("aggiornato_correttamente", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Aggiungi.
        '''</summary>
        Friend ReadOnly Property Aggiungi() As String
            Get
                Return ResourceManager.GetString("Aggiungi", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Aggiungi operazione.
        '''</summary>
        Friend ReadOnly Property Aggiungi_operazione() As String
            Get
                Return ResourceManager.GetString("Aggiungi_operazione", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Aggiungi tutti gli elementi.
        '''</summary>
        Friend ReadOnly Property Aggiungi_tutti_gli_elementi() As String
            Get
                Return ResourceManager.GetString("Aggiungi_tutti_gli_elementi", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Aggiungi tutti gli elementi autorizzati per l&apos;oggetto genitore.
        '''</summary>
        Friend ReadOnly Property Aggiungi_tutti_gli_elementi_autorizzati_per_l_oggetto_genitore() As String
            Get
                Return ResourceManager.GetString("Aggiungi_tutti_gli_elementi_autorizzati_per_l_oggetto_genitore", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Aggiungi un elemento specifico.
        '''</summary>
        Friend ReadOnly Property Aggiungi_un_elemento_specifico() As String
            Get
                Return ResourceManager.GetString("Aggiungi_un_elemento_specifico", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Aggiungi un giorno.
        '''</summary>
        Friend ReadOnly Property Aggiungi_un_giorno() As String
            Get
                Return ResourceManager.GetString("Aggiungi_un_giorno", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Aggiungi un minuto.
        '''</summary>
        Friend ReadOnly Property Aggiungi_un_minuto() As String
            Get
                Return ResourceManager.GetString("Aggiungi_un_minuto", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Aggiungi un&apos;ora.
        '''</summary>
        Friend ReadOnly Property Aggiungi_un_ora() As String
            Get
                Return ResourceManager.GetString("Aggiungi_un_ora", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Aggiungi un ticket dipendente.
        '''</summary>
        Friend ReadOnly Property Aggiungi_un_ticket_dipendente() As String
            Get
                Return ResourceManager.GetString("Aggiungi_un_ticket_dipendente", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Aggiungi un ticket principale.
        '''</summary>
        Friend ReadOnly Property Aggiungi_un_ticket_principale() As String
            Get
                Return ResourceManager.GetString("Aggiungi_un_ticket_principale", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Aggiungi utenti o gruppi.
        '''</summary>
        Friend ReadOnly Property Aggiungi_utenti_o_gruppi() As String
            Get
                Return ResourceManager.GetString("Aggiungi_utenti_o_gruppi", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Aggiunta di un documento.
        '''</summary>
        Friend ReadOnly Property Aggiunta_di_un_documento() As String
            Get
                Return ResourceManager.GetString("Aggiunta_di_un_documento", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Aggiunta di una condivisione.
        '''</summary>
        Friend ReadOnly Property Aggiunta_di_una_condivisione() As String
            Get
                Return ResourceManager.GetString("Aggiunta_di_una_condivisione", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Aggiunta di una nota di lavorazione.
        '''</summary>
        Friend ReadOnly Property Aggiunta_di_una_nota_di_lavorazione() As String
            Get
                Return ResourceManager.GetString("Aggiunta_di_una_nota_di_lavorazione", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Aggiunta di una operazione.
        '''</summary>
        Friend ReadOnly Property Aggiunta_di_una_operazione() As String
            Get
                Return ResourceManager.GetString("Aggiunta_di_una_operazione", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Agosto.
        '''</summary>
        Friend ReadOnly Property Agosto() As String
            Get
                Return ResourceManager.GetString("Agosto", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Alcuni importanti eventi di livello inferiore saranno visualizzati comunque.
        '''</summary>
        Friend ReadOnly Property Alcuni_importanti_eventi_di_livello_inferiore_saranno_visualizzati_comunque() As String
            Get
                Return ResourceManager.GetString("Alcuni_importanti_eventi_di_livello_inferiore_saranno_visualizzati_comunque", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Alcuni valori sono stati modificati.
        '''</summary>
        Friend ReadOnly Property Alcuni_valori_sono_stati_modificati() As String
            Get
                Return ResourceManager.GetString("Alcuni_valori_sono_stati_modificati", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Alcuni valori sono stati modificati. Chiudendo la finestra le modifiche andranno perdute. Vuoi proseguire?.
        '''</summary>
        Friend ReadOnly Property Alcuni_valori_sono_stati_modificati_Chiudendo_la_finestra_le_modifiche_andranno_perdute_Vuoi_proseguire() As String
            Get
                Return ResourceManager.GetString("Alcuni_valori_sono_stati_modificati_Chiudendo_la_finestra_le_modifiche_andranno_perdu" &
                        "te_Vuoi_proseguire", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Alcuni valori sono stati modificati. Procedendo le modifiche andranno perdute. Vuoi proseguire?.
        '''</summary>
        Friend ReadOnly Property Alcuni_valori_sono_stati_modificati_Procedendo_le_modifiche_andranno_perdute_Vuoi_proseguire() As String
            Get
                Return ResourceManager.GetString("Alcuni_valori_sono_stati_modificati_Procedendo_le_modifiche_andranno_perdute_Vuoi_pro" &
                        "seguire", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Alcuni valori sono stati modificati. Proseguendo le modifiche andranno perdute. Vuoi proseguire?.
        '''</summary>
        Friend ReadOnly Property Alcuni_valori_sono_stati_modificati_Proseguendo_le_modifiche_andranno_perdute_Vuoi_proseguire() As String
            Get
                Return ResourceManager.GetString("Alcuni_valori_sono_stati_modificati_Proseguendo_le_modifiche_andranno_perdute_Vuoi_pro" &
                        "seguire", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a alle ore.
        '''</summary>
        Friend ReadOnly Property alle_ore() As String
            Get
                Return ResourceManager.GetString("alle_ore", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Allega i file di dati agli oggetti aggiornati.
        '''</summary>
        Friend ReadOnly Property Allega_i_file_di_dati_agli_oggetti_aggiornati() As String
            Get
                Return ResourceManager.GetString("Allega_i_file_di_dati_agli_oggetti_aggiornati", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Allinea valori.
        '''</summary>
        Friend ReadOnly Property Allinea_valori() As String
            Get
                Return ResourceManager.GetString("Allinea_valori", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Almeno un tipo di soluzione fra quelli già inseriti per l&apos;operazione corrente non è autorizzato per questo tipo di problema.
        '''</summary>
        Friend ReadOnly Property Almeno_un_tipo_di_soluzione_fra_quelli_già_inseriti_per_l_operazione_corrente_non_è_autorizzato_per_questo_tipo_di_problema() As String
            Get
                Return ResourceManager.GetString("Almeno_un_tipo_di_soluzione_fra_quelli_già_inseriti_per_l_operazione_corrente_non_è_" &
                        "autorizzato_per_questo_tipo_di_problema", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Alter.
        '''</summary>
        Friend ReadOnly Property Alter() As String
            Get
                Return ResourceManager.GetString("Alter", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Altri.
        '''</summary>
        Friend ReadOnly Property Altri() As String
            Get
                Return ResourceManager.GetString("Altri", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Ambito.
        '''</summary>
        Friend ReadOnly Property Ambito() As String
            Get
                Return ResourceManager.GetString("Ambito", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Amministratore autorizzato per tutta l&apos;organizzazione.
        '''</summary>
        Friend ReadOnly Property Amministratore_autorizzato_per_tutta_l_organizzazione() As String
            Get
                Return ResourceManager.GetString("Amministratore_autorizzato_per_tutta_l_organizzazione", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Amministratore non autorizzato.
        '''</summary>
        Friend ReadOnly Property Amministratore_non_autorizzato() As String
            Get
                Return ResourceManager.GetString("Amministratore_non_autorizzato", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Amministratori locali.
        '''</summary>
        Friend ReadOnly Property Amministratori_locali() As String
            Get
                Return ResourceManager.GetString("Amministratori_locali", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Amministratori locali rilevati e autorizzati o non rilevati.
        '''</summary>
        Friend ReadOnly Property Amministratori_locali_rilevati_e_autorizzati_o_non_rilevati() As String
            Get
                Return ResourceManager.GetString("Amministratori_locali_rilevati_e_autorizzati_o_non_rilevati", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Amministratori locali rilevati ma non autorizzati.
        '''</summary>
        Friend ReadOnly Property Amministratori_locali_rilevati_ma_non_autorizzati() As String
            Get
                Return ResourceManager.GetString("Amministratori_locali_rilevati_ma_non_autorizzati", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Anni.
        '''</summary>
        Friend ReadOnly Property Anni() As String
            Get
                Return ResourceManager.GetString("Anni", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Anno.
        '''</summary>
        Friend ReadOnly Property Anno() As String
            Get
                Return ResourceManager.GetString("Anno", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Anno di riferimento.
        '''</summary>
        Friend ReadOnly Property Anno_di_riferimento() As String
            Get
                Return ResourceManager.GetString("Anno_di_riferimento", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Annulla.
        '''</summary>
        Friend ReadOnly Property Annulla() As String
            Get
                Return ResourceManager.GetString("Annulla", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Annulla ticket.
        '''</summary>
        Friend ReadOnly Property Annulla_ticket() As String
            Get
                Return ResourceManager.GetString("Annulla_ticket", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Annullamento.
        '''</summary>
        Friend ReadOnly Property Annullamento() As String
            Get
                Return ResourceManager.GetString("Annullamento", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Annullamento /Ripristino.
        '''</summary>
        Friend ReadOnly Property Annullamento_Ripristino() As String
            Get
                Return ResourceManager.GetString("Annullamento_Ripristino", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Annullata.
        '''</summary>
        Friend ReadOnly Property Annullata() As String
            Get
                Return ResourceManager.GetString("Annullata", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Annullato.
        '''</summary>
        Friend ReadOnly Property Annullato() As String
            Get
                Return ResourceManager.GetString("Annullato", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Aperta.
        '''</summary>
        Friend ReadOnly Property Aperta() As String
            Get
                Return ResourceManager.GetString("Aperta", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Aperte.
        '''</summary>
        Friend ReadOnly Property Aperte() As String
            Get
                Return ResourceManager.GetString("Aperte", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Aperto.
        '''</summary>
        Friend ReadOnly Property Aperto() As String
            Get
                Return ResourceManager.GetString("Aperto", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Aperto correttamente.
        '''</summary>
        Friend ReadOnly Property Aperto_correttamente() As String
            Get
                Return ResourceManager.GetString("Aperto_correttamente", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Aperto correttamente ma almeno un invio mail è fallito.
        '''</summary>
        Friend ReadOnly Property Aperto_correttamente_ma_almeno_un_invio_mail_è_fallito() As String
            Get
                Return ResourceManager.GetString("Aperto_correttamente_ma_almeno_un_invio_mail_è_fallito", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Apertura.
        '''</summary>
        Friend ReadOnly Property Apertura() As String
            Get
                Return ResourceManager.GetString("Apertura", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Apertura chiamata.
        '''</summary>
        Friend ReadOnly Property Apertura_chiamata() As String
            Get
                Return ResourceManager.GetString("Apertura_chiamata", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Apertura chiamata figlia.
        '''</summary>
        Friend ReadOnly Property Apertura_chiamata_figlia() As String
            Get
                Return ResourceManager.GetString("Apertura_chiamata_figlia", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Apertura ticket.
        '''</summary>
        Friend ReadOnly Property Apertura_ticket() As String
            Get
                Return ResourceManager.GetString("Apertura_ticket", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Applica.
        '''</summary>
        Friend ReadOnly Property Applica() As String
            Get
                Return ResourceManager.GetString("Applica", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Approva.
        '''</summary>
        Friend ReadOnly Property Approva() As String
            Get
                Return ResourceManager.GetString("Approva", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Approva localmente.
        '''</summary>
        Friend ReadOnly Property Approva_localmente() As String
            Get
                Return ResourceManager.GetString("Approva_localmente", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Approva o disapprova.
        '''</summary>
        Friend ReadOnly Property Approva_o_disapprova() As String
            Get
                Return ResourceManager.GetString("Approva_o_disapprova", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Approvato.
        '''</summary>
        Friend ReadOnly Property Approvato() As String
            Get
                Return ResourceManager.GetString("Approvato", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Approvato da.
        '''</summary>
        Friend ReadOnly Property Approvato_da() As String
            Get
                Return ResourceManager.GetString("Approvato_da", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Approvato globalmente.
        '''</summary>
        Friend ReadOnly Property Approvato_globalmente() As String
            Get
                Return ResourceManager.GetString("Approvato_globalmente", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Approvato il.
        '''</summary>
        Friend ReadOnly Property Approvato_il() As String
            Get
                Return ResourceManager.GetString("Approvato_il", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Approvato localmente.
        '''</summary>
        Friend ReadOnly Property Approvato_localmente() As String
            Get
                Return ResourceManager.GetString("Approvato_localmente", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Approvazione.
        '''</summary>
        Friend ReadOnly Property Approvazione() As String
            Get
                Return ResourceManager.GetString("Approvazione", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Approvazione a scadenza.
        '''</summary>
        Friend ReadOnly Property Approvazione_a_scadenza() As String
            Get
                Return ResourceManager.GetString("Approvazione_a_scadenza", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Approvazione /Disapprovazione.
        '''</summary>
        Friend ReadOnly Property Approvazione_Disapprovazione() As String
            Get
                Return ResourceManager.GetString("Approvazione_Disapprovazione", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Approvazione globale scaduta.
        '''</summary>
        Friend ReadOnly Property Approvazione_globale_scaduta() As String
            Get
                Return ResourceManager.GetString("Approvazione_globale_scaduta", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Approvazione locale scaduta.
        '''</summary>
        Friend ReadOnly Property Approvazione_locale_scaduta() As String
            Get
                Return ResourceManager.GetString("Approvazione_locale_scaduta", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Approvazione nuovo amministratore locale.
        '''</summary>
        Friend ReadOnly Property Approvazione_nuovo_amministratore_locale() As String
            Get
                Return ResourceManager.GetString("Approvazione_nuovo_amministratore_locale", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Approvazione scaduta.
        '''</summary>
        Friend ReadOnly Property Approvazione_scaduta() As String
            Get
                Return ResourceManager.GetString("Approvazione_scaduta", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Approvazione ticket.
        '''</summary>
        Friend ReadOnly Property Approvazione_ticket() As String
            Get
                Return ResourceManager.GetString("Approvazione_ticket", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Approvo il ticket.
        '''</summary>
        Friend ReadOnly Property Approvo_il_ticket() As String
            Get
                Return ResourceManager.GetString("Approvo_il_ticket", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Apri chiamata figlia.
        '''</summary>
        Friend ReadOnly Property Apri_chiamata_figlia() As String
            Get
                Return ResourceManager.GetString("Apri_chiamata_figlia", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Apri collegamento.
        '''</summary>
        Friend ReadOnly Property Apri_collegamento() As String
            Get
                Return ResourceManager.GetString("Apri_collegamento", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Apri documento.
        '''</summary>
        Friend ReadOnly Property Apri_documento() As String
            Get
                Return ResourceManager.GetString("Apri_documento", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Aprile.
        '''</summary>
        Friend ReadOnly Property Aprile() As String
            Get
                Return ResourceManager.GetString("Aprile", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Arresta.
        '''</summary>
        Friend ReadOnly Property Arresta() As String
            Get
                Return ResourceManager.GetString("Arresta", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Arresta lavorazione.
        '''</summary>
        Friend ReadOnly Property Arresta_lavorazione() As String
            Get
                Return ResourceManager.GetString("Arresta_lavorazione", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Arresto del servizio in corso....
        '''</summary>
        Friend ReadOnly Property Arresto_del_servizio_in_corso() As String
            Get
                Return ResourceManager.GetString("Arresto_del_servizio_in_corso", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Arresto della lavorazione.
        '''</summary>
        Friend ReadOnly Property Arresto_della_lavorazione() As String
            Get
                Return ResourceManager.GetString("Arresto_della_lavorazione", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Assegna.
        '''</summary>
        Friend ReadOnly Property Assegna() As String
            Get
                Return ResourceManager.GetString("Assegna", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Assegna al fornitore e al contratto predefiniti per il tipo di problema.
        '''</summary>
        Friend ReadOnly Property Assegna_al_fornitore_e_al_contratto_predefiniti_per_il_tipo_di_problema() As String
            Get
                Return ResourceManager.GetString("Assegna_al_fornitore_e_al_contratto_predefiniti_per_il_tipo_di_problema", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Assegna al gruppo di supporto predefinito per il tipo di problema.
        '''</summary>
        Friend ReadOnly Property Assegna_al_gruppo_di_supporto_predefinito_per_il_tipo_di_problema() As String
            Get
                Return ResourceManager.GetString("Assegna_al_gruppo_di_supporto_predefinito_per_il_tipo_di_problema", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Assegna automaticamente la chiamata dopo la sua apertura.
        '''</summary>
        Friend ReadOnly Property Assegna_automaticamente_la_chiamata_dopo_la_sua_apertura() As String
            Get
                Return ResourceManager.GetString("Assegna_automaticamente_la_chiamata_dopo_la_sua_apertura", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Assegna chiamata a.
        '''</summary>
        Friend ReadOnly Property Assegna_chiamata_a() As String
            Get
                Return ResourceManager.GetString("Assegna_chiamata_a", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Assegna il ticket a.
        '''</summary>
        Friend ReadOnly Property Assegna_il_ticket_a() As String
            Get
                Return ResourceManager.GetString("Assegna_il_ticket_a", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Assegna operatore.
        '''</summary>
        Friend ReadOnly Property Assegna_operatore() As String
            Get
                Return ResourceManager.GetString("Assegna_operatore", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Assegnata.
        '''</summary>
        Friend ReadOnly Property Assegnata() As String
            Get
                Return ResourceManager.GetString("Assegnata", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Assegnata fuori dai limiti.
        '''</summary>
        Friend ReadOnly Property Assegnata_fuori_dai_limiti() As String
            Get
                Return ResourceManager.GetString("Assegnata_fuori_dai_limiti", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Assegnata fuori termine.
        '''</summary>
        Friend ReadOnly Property Assegnata_fuori_termine() As String
            Get
                Return ResourceManager.GetString("Assegnata_fuori_termine", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Assegnata nei limiti.
        '''</summary>
        Friend ReadOnly Property Assegnata_nei_limiti() As String
            Get
                Return ResourceManager.GetString("Assegnata_nei_limiti", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Assegnata nei termini.
        '''</summary>
        Friend ReadOnly Property Assegnata_nei_termini() As String
            Get
                Return ResourceManager.GetString("Assegnata_nei_termini", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Assegnato.
        '''</summary>
        Friend ReadOnly Property Assegnato() As String
            Get
                Return ResourceManager.GetString("Assegnato", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Assegnato correttamente.
        '''</summary>
        Friend ReadOnly Property Assegnato_correttamente() As String
            Get
                Return ResourceManager.GetString("Assegnato_correttamente", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Assegnazione.
        '''</summary>
        Friend ReadOnly Property Assegnazione() As String
            Get
                Return ResourceManager.GetString("Assegnazione", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Assegnazione a operatore.
        '''</summary>
        Friend ReadOnly Property Assegnazione_a_operatore() As String
            Get
                Return ResourceManager.GetString("Assegnazione_a_operatore", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Assegnazione chiamata.
        '''</summary>
        Friend ReadOnly Property Assegnazione_chiamata() As String
            Get
                Return ResourceManager.GetString("Assegnazione_chiamata", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Assegnazione corrente.
        '''</summary>
        Friend ReadOnly Property Assegnazione_corrente() As String
            Get
                Return ResourceManager.GetString("Assegnazione_corrente", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Assegnazione iniziale del ticket.
        '''</summary>
        Friend ReadOnly Property Assegnazione_iniziale_del_ticket() As String
            Get
                Return ResourceManager.GetString("Assegnazione_iniziale_del_ticket", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Asset nuova postazione.
        '''</summary>
        Friend ReadOnly Property Asset_nuova_postazione() As String
            Get
                Return ResourceManager.GetString("Asset_nuova_postazione", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Asset nuovo inserimento.
        '''</summary>
        Friend ReadOnly Property Asset_nuovo_inserimento() As String
            Get
                Return ResourceManager.GetString("Asset_nuovo_inserimento", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Asset nuovo oggetto hardware.
        '''</summary>
        Friend ReadOnly Property Asset_nuovo_oggetto_hardware() As String
            Get
                Return ResourceManager.GetString("Asset_nuovo_oggetto_hardware", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Asset tag.
        '''</summary>
        Friend ReadOnly Property Asset_tag() As String
            Get
                Return ResourceManager.GetString("Asset_tag", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Asset tag rilevato.
        '''</summary>
        Friend ReadOnly Property Asset_tag_rilevato() As String
            Get
                Return ResourceManager.GetString("Asset_tag_rilevato", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Assistenti.
        '''</summary>
        Friend ReadOnly Property Assistenti() As String
            Get
                Return ResourceManager.GetString("Assistenti", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Assistenza.
        '''</summary>
        Friend ReadOnly Property Assistenza() As String
            Get
                Return ResourceManager.GetString("Assistenza", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Asynchronous query time out (minuti).
        '''</summary>
        Friend ReadOnly Property Asynchronous_query_time_out_minuti() As String
            Get
                Return ResourceManager.GetString("Asynchronous_query_time_out_minuti", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Attendere l&apos;arresto del servizio....
        '''</summary>
        Friend ReadOnly Property Attendere_l_arresto_del_servizio() As String
            Get
                Return ResourceManager.GetString("Attendere_l_arresto_del_servizio", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Attendere l&apos;avvio del servizio....
        '''</summary>
        Friend ReadOnly Property Attendere_l_avvio_del_servizio() As String
            Get
                Return ResourceManager.GetString("Attendere_l_avvio_del_servizio", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Attendere la chiusura della finestra....
        '''</summary>
        Friend ReadOnly Property Attendere_la_chiusura_della_finestra() As String
            Get
                Return ResourceManager.GetString("Attendere_la_chiusura_della_finestra", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Attenzione.
        '''</summary>
        Friend ReadOnly Property Attenzione() As String
            Get
                Return ResourceManager.GetString("Attenzione", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Attenzione: l&apos;anno di riferimento per le chiamate di assistenza di questa organizzazione è ancora il.
        '''</summary>
        Friend ReadOnly Property Attenzione_l_anno_di_riferimento_per_le_chiamate_di_assistenza_di_questa_organizzazione_è_ancora_il() As String
            Get
                Return ResourceManager.GetString("Attenzione_l_anno_di_riferimento_per_le_chiamate_di_assistenza_di_questa_organizzazio" &
                        "ne_è_ancora_il", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Attenzione: la cancellazione di un elemento dell&apos;asset comporterà la perdita di tutti i dati relativi ai trasferimenti e alle chiamate di assistenza. Anche ricreando un elemento con lo stesso nome, i dati resteranno persi per sempre. Se si tratta di un oggetto hardware, si consiglia di SCARICARE l&apos;elemento piuttosto che eliminarlo. Vuoi proseguire?.
        '''</summary>
        Friend ReadOnly Property Attenzione_la_cancellazione_di_un_elemento_dell_asset_comporterà_la_perdita_di_tutti_i_dati_relativi_ai_trasferimenti_e_alle_chiamate_di_assistenza_Anche_ricreando_un_elemento_con_lo_stesso_nome_i_dati_resteranno_persi_per_sempre_Se_si_tratta_di_un_oggetto_hardware_si_consiglia_di_SCARICARE_l_elemento_piuttosto_che_eliminarlo_Vuoi_proseguire() As String
            Get
                Return ResourceManager.GetString("Attenzione_la_cancellazione_di_un_elemento_dell_asset_comporterà_la_perdita_di_tutti_" &
                        "i_dati_relativi_ai_trasferimenti_e_alle_chiamate_di_assistenza_Anche_ricreando_" &
                        "un_elemento_con_lo_stesso_nome_i_dati_resteranno_persi_per_sempre_Se_si_tratta_" &
                        "di_un_oggetto_hardware_si_consiglia_di_SCARICARE_l_elemento_piuttosto_che_eliminarlo_Vuoi_proseguire", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Attenzione: questa era l&apos;ultima chiamata figlia aperta, per cui è stata riattivata la chiamata madre numero.
        '''</summary>
        Friend ReadOnly Property Attenzione_questa_era_l_ultima_chiamata_figlia_aperta_per_cui_è_stata_riattivata_la_chiamata_madre_numero() As String
            Get
                Return ResourceManager.GetString("Attenzione_questa_era_l_ultima_chiamata_figlia_aperta_per_cui_è_stata_riattivata_la_c" &
                        "hiamata_madre_numero", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Attenzione: questa operazione eliminerà definitivamente l&apos;immagine del documento contenuto nel database. Vuoi proseguire?.
        '''</summary>
        Friend ReadOnly Property Attenzione_questa_operazione_eliminerà_definitivamente_l_immagine_del_documento_contenuto_nel_database_Vuoi_proseguire() As String
            Get
                Return ResourceManager.GetString("Attenzione_questa_operazione_eliminerà_definitivamente_l_immagine_del_documento_conten" &
                        "uto_nel_database_Vuoi_proseguire", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Attiva assistenza.
        '''</summary>
        Friend ReadOnly Property Attiva_assistenza() As String
            Get
                Return ResourceManager.GetString("Attiva_assistenza", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Attiva assistenza da.
        '''</summary>
        Friend ReadOnly Property Attiva_assistenza_da() As String
            Get
                Return ResourceManager.GetString("Attiva_assistenza_da", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Attiva gestione da.
        '''</summary>
        Friend ReadOnly Property Attiva_gestione_da() As String
            Get
                Return ResourceManager.GetString("Attiva_gestione_da", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Attività.
        '''</summary>
        Friend ReadOnly Property Attività() As String
            Get
                Return ResourceManager.GetString("Attività", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Autorizza il contratto di assistenza definito sull&apos;elemento anche se non è presente nella lista dei contratti autorizzati.
        '''</summary>
        Friend ReadOnly Property Autorizza_il_contratto_di_assistenza_definito_sull_elemento_anche_se_non_è_presente_nella_lista_dei_contratti_autorizzati() As String
            Get
                Return ResourceManager.GetString("Autorizza_il_contratto_di_assistenza_definito_sull_elemento_anche_se_non_è_presente_n" &
                        "ella_lista_dei_contratti_autorizzati", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Autorizza il contratto predefinito per l&apos;oggetto.
        '''</summary>
        Friend ReadOnly Property Autorizza_il_contratto_predefinito_per_l_oggetto() As String
            Get
                Return ResourceManager.GetString("Autorizza_il_contratto_predefinito_per_l_oggetto", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Autorizza il fornitore definito sull&apos;elemento anche se non è presente nella lista dei fornitori autorizzati.
        '''</summary>
        Friend ReadOnly Property Autorizza_il_fornitore_definito_sull_elemento_anche_se_non_è_presente_nella_lista_dei_fornitori_autorizzati() As String
            Get
                Return ResourceManager.GetString("Autorizza_il_fornitore_definito_sull_elemento_anche_se_non_è_presente_nella_lista_dei" &
                        "_fornitori_autorizzati", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Autorizza il fornitore ed il contratto definiti sull&apos;oggetto.
        '''</summary>
        Friend ReadOnly Property Autorizza_il_fornitore_ed_il_contratto_definiti_sull_oggetto() As String
            Get
                Return ResourceManager.GetString("Autorizza_il_fornitore_ed_il_contratto_definiti_sull_oggetto", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Autorizza il fornitore ed il contratto definiti sull&apos;oggetto anche se non sono presenti nella lista degli elementi autorizzati.
        '''</summary>
        Friend ReadOnly Property Autorizza_il_fornitore_ed_il_contratto_definiti_sull_oggetto_anche_se_non_sono_presenti_nella_lista_degli_elementi_autorizzati() As String
            Get
                Return ResourceManager.GetString("Autorizza_il_fornitore_ed_il_contratto_definiti_sull_oggetto_anche_se_non_sono_presen" &
                        "ti_nella_lista_degli_elementi_autorizzati", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Autorizza il gruppo di supporto definito sull&apos;elemento a chiudere il ticket.
        '''</summary>
        Friend ReadOnly Property Autorizza_il_gruppo_di_supporto_definito_sull_elemento_a_chiudere_il_ticket() As String
            Get
                Return ResourceManager.GetString("Autorizza_il_gruppo_di_supporto_definito_sull_elemento_a_chiudere_il_ticket", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Autorizza il gruppo di supporto definito sull&apos;elemento ad approvare il ticket.
        '''</summary>
        Friend ReadOnly Property Autorizza_il_gruppo_di_supporto_definito_sull_elemento_ad_approvare_il_ticket() As String
            Get
                Return ResourceManager.GetString("Autorizza_il_gruppo_di_supporto_definito_sull_elemento_ad_approvare_il_ticket", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Autorizza il gruppo di supporto definito sull&apos;elemento ad essere assegnato al ticket.
        '''</summary>
        Friend ReadOnly Property Autorizza_il_gruppo_di_supporto_definito_sull_elemento_ad_essere_assegnato_al_ticket() As String
            Get
                Return ResourceManager.GetString("Autorizza_il_gruppo_di_supporto_definito_sull_elemento_ad_essere_assegnato_al_ticket", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Autorizza il gruppo di supporto definito sull&apos;elemento anche se non è presente nella lista dei gruppi autorizzati.
        '''</summary>
        Friend ReadOnly Property Autorizza_il_gruppo_di_supporto_definito_sull_elemento_anche_se_non_è_presente_nella_lista_dei_gruppi_autorizzati() As String
            Get
                Return ResourceManager.GetString("Autorizza_il_gruppo_di_supporto_definito_sull_elemento_anche_se_non_è_presente_nella_l" &
                        "ista_dei_gruppi_autorizzati", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Autorizza il gruppo di supporto predefinito per l&apos;oggetto.
        '''</summary>
        Friend ReadOnly Property Autorizza_il_gruppo_di_supporto_predefinito_per_l_oggetto() As String
            Get
                Return ResourceManager.GetString("Autorizza_il_gruppo_di_supporto_predefinito_per_l_oggetto", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Autorizzati all&apos;approvazione.
        '''</summary>
        Friend ReadOnly Property Autorizzati_all_approvazione() As String
            Get
                Return ResourceManager.GetString("Autorizzati_all_approvazione", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Autorizzati all&apos;assegnazione.
        '''</summary>
        Friend ReadOnly Property Autorizzati_all_assegnazione() As String
            Get
                Return ResourceManager.GetString("Autorizzati_all_assegnazione", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Autorizzati alla chiusura.
        '''</summary>
        Friend ReadOnly Property Autorizzati_alla_chiusura() As String
            Get
                Return ResourceManager.GetString("Autorizzati_alla_chiusura", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Autorizzati alla disapprovazione.
        '''</summary>
        Friend ReadOnly Property Autorizzati_alla_disapprovazione() As String
            Get
                Return ResourceManager.GetString("Autorizzati_alla_disapprovazione", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Autorizzati per l&apos;apertura.
        '''</summary>
        Friend ReadOnly Property Autorizzati_per_l_apertura() As String
            Get
                Return ResourceManager.GetString("Autorizzati_per_l_apertura", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Autorizzati per l&apos;assegnazione.
        '''</summary>
        Friend ReadOnly Property Autorizzati_per_l_assegnazione() As String
            Get
                Return ResourceManager.GetString("Autorizzati_per_l_assegnazione", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Autorizzati per la chiusura.
        '''</summary>
        Friend ReadOnly Property Autorizzati_per_la_chiusura() As String
            Get
                Return ResourceManager.GetString("Autorizzati_per_la_chiusura", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Autorizzazioni.
        '''</summary>
        Friend ReadOnly Property Autorizzazioni() As String
            Get
                Return ResourceManager.GetString("Autorizzazioni", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Avanti.
        '''</summary>
        Friend ReadOnly Property Avanti() As String
            Get
                Return ResourceManager.GetString("Avanti", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a AVVERTENZA.
        '''</summary>
        Friend ReadOnly Property AVVERTENZA() As String
            Get
                Return ResourceManager.GetString("AVVERTENZA", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Avvia.
        '''</summary>
        Friend ReadOnly Property Avvia() As String
            Get
                Return ResourceManager.GetString("Avvia", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Avvia aggiornamento.
        '''</summary>
        Friend ReadOnly Property Avvia_aggiornamento() As String
            Get
                Return ResourceManager.GetString("Avvia_aggiornamento", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Avvia lavorazione.
        '''</summary>
        Friend ReadOnly Property Avvia_lavorazione() As String
            Get
                Return ResourceManager.GetString("Avvia_lavorazione", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a AVVIO.
        '''</summary>
        Friend ReadOnly Property AVVIO() As String
            Get
                Return ResourceManager.GetString("AVVIO", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Avvio della lavorazione.
        '''</summary>
        Friend ReadOnly Property Avvio_della_lavorazione() As String
            Get
                Return ResourceManager.GetString("Avvio_della_lavorazione", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Avvisa gruppo di supporto.
        '''</summary>
        Friend ReadOnly Property Avvisa_gruppo_di_supporto() As String
            Get
                Return ResourceManager.GetString("Avvisa_gruppo_di_supporto", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Avvisa operatore.
        '''</summary>
        Friend ReadOnly Property Avvisa_operatore() As String
            Get
                Return ResourceManager.GetString("Avvisa_operatore", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Avvisa utente.
        '''</summary>
        Friend ReadOnly Property Avvisa_utente() As String
            Get
                Return ResourceManager.GetString("Avvisa_utente", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Avvisi.
        '''</summary>
        Friend ReadOnly Property Avvisi() As String
            Get
                Return ResourceManager.GetString("Avvisi", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Avviso di annullamento chiamata.
        '''</summary>
        Friend ReadOnly Property Avviso_di_annullamento_chiamata() As String
            Get
                Return ResourceManager.GetString("Avviso_di_annullamento_chiamata", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Avviso di apertura chiamata.
        '''</summary>
        Friend ReadOnly Property Avviso_di_apertura_chiamata() As String
            Get
                Return ResourceManager.GetString("Avviso_di_apertura_chiamata", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Avviso di approvazione chiusura chiamata.
        '''</summary>
        Friend ReadOnly Property Avviso_di_approvazione_chiusura_chiamata() As String
            Get
                Return ResourceManager.GetString("Avviso_di_approvazione_chiusura_chiamata", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Avviso di assegnazione chiamata.
        '''</summary>
        Friend ReadOnly Property Avviso_di_assegnazione_chiamata() As String
            Get
                Return ResourceManager.GetString("Avviso_di_assegnazione_chiamata", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Avviso di chiusura chiamata.
        '''</summary>
        Friend ReadOnly Property Avviso_di_chiusura_chiamata() As String
            Get
                Return ResourceManager.GetString("Avviso_di_chiusura_chiamata", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Avviso di disapprovazione chiusura chiamata.
        '''</summary>
        Friend ReadOnly Property Avviso_di_disapprovazione_chiusura_chiamata() As String
            Get
                Return ResourceManager.GetString("Avviso_di_disapprovazione_chiusura_chiamata", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Avviso di inserimento di un documento allegato.
        '''</summary>
        Friend ReadOnly Property Avviso_di_inserimento_di_un_documento_allegato() As String
            Get
                Return ResourceManager.GetString("Avviso_di_inserimento_di_un_documento_allegato", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Avviso di inserimento di una nota.
        '''</summary>
        Friend ReadOnly Property Avviso_di_inserimento_di_una_nota() As String
            Get
                Return ResourceManager.GetString("Avviso_di_inserimento_di_una_nota", resourceCulture)
            End Get
        End Property
        
    End Module
End Namespace
