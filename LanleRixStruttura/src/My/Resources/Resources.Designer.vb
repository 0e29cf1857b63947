Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  Classe di risorse fortemente tipizzata per la ricerca di stringhe localizzate e così via.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Partial Friend Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '''<summary>
        '''  Restituisce l'istanza di ResourceManager nella cache utilizzata da questa classe.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("LanleRix.Struttura.Resources", GetType(Resources).Assembly)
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
        '''  Cerca una stringa localizzata simile a A scadenza.
        '''</summary>
        Friend ReadOnly Property A_scadenza() As String
            Get
                Return ResourceManager.GetString("A_scadenza", resourceCulture)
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
        '''  Cerca una stringa localizzata simile a Accessorio di.
        '''</summary>
        Friend ReadOnly Property Accessorio_di() As String
            Get
                Return ResourceManager.GetString("Accessorio_di", resourceCulture)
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
        '''  Cerca una stringa localizzata simile a Aggiorna per dominio, nome NetBIOS.
        '''</summary>
        Friend ReadOnly Property Aggiorna_per_dominio_nome_NetBIOS() As String
            Get
                Return ResourceManager.GetString("Aggiorna_per_dominio_nome_NetBIOS", resourceCulture)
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
        '''  Cerca una stringa localizzata simile a Aggiornamento.
        '''</summary>
        Friend ReadOnly Property Aggiornamento() As String
            Get
                Return ResourceManager.GetString("Aggiornamento", resourceCulture)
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
        '''  Cerca una stringa localizzata simile a Aggiornamento guidato del database.
        '''</summary>
        Friend ReadOnly Property Aggiornamento_guidato_database() As String
            Get
                Return ResourceManager.GetString("Aggiornamento_guidato_database", resourceCulture)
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
        '''  Cerca una stringa localizzata simile a Aggiungi un modello.
        '''</summary>
        Friend ReadOnly Property Aggiungi_un_modello() As String
            Get
                Return ResourceManager.GetString("Aggiungi_un_modello", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Aggiungi un modello del tipo selezionato.
        '''</summary>
        Friend ReadOnly Property Aggiungi_un_modello_del_tipo_selezionato() As String
            Get
                Return ResourceManager.GetString("Aggiungi_un_modello_del_tipo_selezionato", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Aggiungi un modello di questo tipo.
        '''</summary>
        Friend ReadOnly Property Aggiungi_un_modello_di_questo_tipo() As String
            Get
                Return ResourceManager.GetString("Aggiungi_un_modello_di_questo_tipo", resourceCulture)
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
        '''  Cerca una stringa localizzata simile a al.
        '''</summary>
        Friend ReadOnly Property al() As String
            Get
                Return ResourceManager.GetString("al", resourceCulture)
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
                Return ResourceManager.GetString("Alcuni_valori_sono_stati_modificati_Chiudendo_la_finestra_le_modifiche_andranno_perdut" &
                        "e_Vuoi_proseguire", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Alcuni valori sono stati modificati. Procedendo le modifiche andranno perdute. Vuoi proseguire?.
        '''</summary>
        Friend ReadOnly Property Alcuni_valori_sono_stati_modificati_Procedendo_le_modifiche_andranno_perdute_Vuoi_proseguire() As String
            Get
                Return ResourceManager.GetString("Alcuni_valori_sono_stati_modificati_Procedendo_le_modifiche_andranno_perdute_Vuoi_pros" &
                        "eguire", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a all apertura delle chiamate.
        '''</summary>
        Friend ReadOnly Property all_apertura_delle_chiamate() As String
            Get
                Return ResourceManager.GetString("all_apertura_delle_chiamate", resourceCulture)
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
        '''  Cerca una stringa localizzata simile a Altezza.
        '''</summary>
        Friend ReadOnly Property Altezza() As String
            Get
                Return ResourceManager.GetString("Altezza", resourceCulture)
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
        '''  Cerca una stringa localizzata simile a Anno.
        '''</summary>
        Friend ReadOnly Property Anno() As String
            Get
                Return ResourceManager.GetString("Anno", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Anno riferimento.
        '''</summary>
        Friend ReadOnly Property Anno_riferimento() As String
            Get
                Return ResourceManager.GetString("Anno_riferimento", resourceCulture)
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
        '''  Cerca una stringa localizzata simile a Annullamento.
        '''</summary>
        Friend ReadOnly Property Annullamento() As String
            Get
                Return ResourceManager.GetString("Annullamento", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Annullamento dei ticket.
        '''</summary>
        Friend ReadOnly Property Annullamento_dei_ticket() As String
            Get
                Return ResourceManager.GetString("Annullamento_dei_ticket", resourceCulture)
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
        '''  Cerca una stringa localizzata simile a Apertura di un ticket di supporto.
        '''</summary>
        Friend ReadOnly Property Apertura_di_un_ticket_di_supporto() As String
            Get
                Return ResourceManager.GetString("Apertura_di_un_ticket_di_supporto", resourceCulture)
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
        '''  Cerca una stringa localizzata simile a Approvati.
        '''</summary>
        Friend ReadOnly Property Approvati() As String
            Get
                Return ResourceManager.GetString("Approvati", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Approvati e non approvati.
        '''</summary>
        Friend ReadOnly Property Approvati_e_non_approvati() As String
            Get
                Return ResourceManager.GetString("Approvati_e_non_approvati", resourceCulture)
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
        '''  Cerca una stringa localizzata simile a Apri.
        '''</summary>
        Friend ReadOnly Property Apri() As String
            Get
                Return ResourceManager.GetString("Apri", resourceCulture)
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
        '''  Cerca una stringa localizzata simile a Apri le chiamate su.
        '''</summary>
        Friend ReadOnly Property Apri_le_chiamate_su() As String
            Get
                Return ResourceManager.GetString("Apri_le_chiamate_su", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Apri ticket.
        '''</summary>
        Friend ReadOnly Property Apri_ticket() As String
            Get
                Return ResourceManager.GetString("Apri_ticket", resourceCulture)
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
        '''  Cerca una stringa localizzata simile a Area.
        '''</summary>
        Friend ReadOnly Property Area() As String
            Get
                Return ResourceManager.GetString("Area", resourceCulture)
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
        '''  Cerca una stringa localizzata simile a Assegnazione.
        '''</summary>
        Friend ReadOnly Property Assegnazione() As String
            Get
                Return ResourceManager.GetString("Assegnazione", resourceCulture)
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
        '''  Cerca una stringa localizzata simile a Asset.
        '''</summary>
        Friend ReadOnly Property Asset() As String
            Get
                Return ResourceManager.GetString("Asset", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Asset - Nuova postazione.
        '''</summary>
        Friend ReadOnly Property Asset_nuova_postazione() As String
            Get
                Return ResourceManager.GetString("Asset_nuova_postazione", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Asset - Nuovo inserimento.
        '''</summary>
        Friend ReadOnly Property Asset_nuovo_inserimento() As String
            Get
                Return ResourceManager.GetString("Asset_nuovo_inserimento", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Asset - Nuovo oggetto hardware.
        '''</summary>
        Friend ReadOnly Property Asset_nuovo_oggetto_hardware() As String
            Get
                Return ResourceManager.GetString("Asset_nuovo_oggetto_hardware", resourceCulture)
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
        '''  Cerca una stringa localizzata simile a Attenzione. Dato che lo stesso oggetto hardware puo&apos; essere contemporaneamente presente in piu&apos; gruppi di oggetti, questa query potrebbe presentare dei risultati  non esatti. Vuoi proseguire?.
        '''</summary>
        Friend ReadOnly Property Attenzione_Dato_che_lo_stesso_oggetto_hardware_può_essere_contemporaneamente_presente_in_più_gruppi_di_oggetti_questa_query_potrebbe_presentare_dei_risultati_non_esatti_Vuoi_proseguire() As String
            Get
                Return ResourceManager.GetString("Attenzione_Dato_che_lo_stesso_oggetto_hardware_può_essere_contemporaneamente_presente_i" &
                        "n_più_gruppi_di_oggetti_questa_query_potrebbe_presentare_dei_risultati_non_esatt" &
                        "i_Vuoi_proseguire", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Attenzione. L&apos;eliminazione di una condivisione dati comporta anche l&apos;eliminazione di tutti i siti IP ad essa associati. Vuoi procedere?.
        '''</summary>
        Friend ReadOnly Property Attenzione_L_eliminazione_di_una_condivisione_dati_comporta_anche_l_eliminazione_di_tutti_i_siti_IP_ad_essa_associati_Vuoi_procedere() As String
            Get
                Return ResourceManager.GetString(
                    "Attenzione_L_eliminazione_di_una_condivisione_dati_comporta_anche_l_eliminazione_di_tutti_i_siti_IP_ad_essa_associati_V" &
                    "uoi_procedere", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Attenzione. L&apos;eliminazione di una condivisione script non comporta l&apos;eliminazione automatica degli script contenuti eventualmente gi&agrave; generati dal connettore, che andranno eliminati a mano. Vuoi procedere?.
        '''</summary>
        Friend ReadOnly Property Attenzione_L_eliminazione_di_una_condivisione_script_non_comporta_l_eliminazione_automatica_degli_script_contenuti_eventualmente_già_generati_dal_connettore_che_andranno_eliminati_a_mano_Vuoi_procedere() As String
            Get
                Return ResourceManager.GetString("Attenzione_L_eliminazione_di_una_condivisione_script_non_comporta_l_eliminazione_automa" &
                        "tica_degli_script_contenuti_eventualmente_già_generati_dal_connettore_che_andran" &
                        "no_eliminati_a_mano_Vuoi_procedere", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Attenzione. la cancellazione di un intera organizzazione comportera&apos; la perdita di TUTTI I DATI compresi i log di trasferimento e lo storico chiamate. Vuoi proseguire?.
        '''</summary>
        Friend ReadOnly Property Attenzione_la_cancellazione_di_un_intera_organizzazione_comporterà_la_perdita_di_TUTTI_I_DATI_compresi_i_log_di_trasferimento_e_lo_storico_chiamate_Vuoi_proseguire() As String
            Get
                Return ResourceManager.GetString("Attenzione_la_cancellazione_di_un_intera_organizzazione_comporterà_la_perdita_di_TUTTI_I" &
                        "_DATI_compresi_i_log_di_trasferimento_e_lo_storico_chiamate_Vuoi_proseguire", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Attenzione. Per rimuovere il connettore e&apos; preferibile utilizzare l&apos;utility &quot;Configurazione guidata del connettore&quot; che viene installata assieme a questo piuttosto che utilizzare LanleRix Console. Vuoi proseguire?.
        '''</summary>
        Friend ReadOnly Property Attenzione_Per_rimuovere_il_connettore_è_preferibile_utilizzare_l_utility_Configurazione_guidata_del_connettore_che_viene_installata_assieme_a_questo_piuttosto_che_utilizzare_LanleRix_Console_Vuoi_proseguire() As String
            Get
                Return ResourceManager.GetString("Attenzione_Per_rimuovere_il_connettore_è_preferibile_utilizzare_l_utility_Configurazione" &
                        "_guidata_del_connettore_che_viene_installata_assieme_a_questo_piuttosto_che_uti" &
                        "lizzare_LanleRix_Console_Vuoi_proseguire", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Attenzione. questa operazione eliminerà definitivamente l&apos;immagine del documento contenuto nel database. Vuoi proseguire?.
        '''</summary>
        Friend ReadOnly Property Attenzione_questa_operazione_eliminerà_definitivamente_l_immagine_del_documento_contenuto_nel_database_Vuoi_proseguire() As String
            Get
                Return ResourceManager.GetString(
                    "Attenzione_questa_operazione_eliminerà_definitivamente_l_immagine_del_documento_contenuto_nel_database_Vuoi_proseguire", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Attiva l&apos;aggiornamento.
        '''</summary>
        Friend ReadOnly Property Attiva_aggiornamento() As String
            Get
                Return ResourceManager.GetString("Attiva_aggiornamento", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Attiva log modifiche.
        '''</summary>
        Friend ReadOnly Property Attiva_log_modifiche() As String
            Get
                Return ResourceManager.GetString("Attiva_log_modifiche", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Attivazione guidata del database.
        '''</summary>
        Friend ReadOnly Property Attivazione_guidata_database() As String
            Get
                Return ResourceManager.GetString("Attivazione_guidata_database", resourceCulture)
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
        '''  Cerca una stringa localizzata simile a Avvisi per attività.
        '''</summary>
        Friend ReadOnly Property Avvisi_per_attività() As String
            Get
                Return ResourceManager.GetString("Avvisi_per_attività", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Avvisi per oggetti.
        '''</summary>
        Friend ReadOnly Property Avvisi_per_oggetti() As String
            Get
                Return ResourceManager.GetString("Avvisi_per_oggetti", resourceCulture)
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
        '''  Cerca una stringa localizzata simile a Avviso di approvazione della chiusura della chiamata.
        '''</summary>
        Friend ReadOnly Property Avviso_di_approvazione_della_chiusura_della_chiamata() As String
            Get
                Return ResourceManager.GetString("Avviso_di_approvazione_della_chiusura_della_chiamata", resourceCulture)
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
        '''  Cerca una stringa localizzata simile a Avviso di disapprovazione della chiusura della chiamata.
        '''</summary>
        Friend ReadOnly Property Avviso_di_disapprovazione_della_chiusura_della_chiamata() As String
            Get
                Return ResourceManager.GetString("Avviso_di_disapprovazione_della_chiusura_della_chiamata", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Avviso di lavorazione chiamata.
        '''</summary>
        Friend ReadOnly Property Avviso_di_lavorazione_chiamata() As String
            Get
                Return ResourceManager.GetString("Avviso_di_lavorazione_chiamata", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Avviso di riapertura chiamata.
        '''</summary>
        Friend ReadOnly Property Avviso_di_riapertura_chiamata() As String
            Get
                Return ResourceManager.GetString("Avviso_di_riapertura_chiamata", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Avviso di riassegnazione chiamata.
        '''</summary>
        Friend ReadOnly Property Avviso_di_riassegnazione_chiamata() As String
            Get
                Return ResourceManager.GetString("Avviso_di_riassegnazione_chiamata", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Avviso di riattivazione chiamata.
        '''</summary>
        Friend ReadOnly Property Avviso_di_riattivazione_chiamata() As String
            Get
                Return ResourceManager.GetString("Avviso_di_riattivazione_chiamata", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Avviso di sospensione chiamata.
        '''</summary>
        Friend ReadOnly Property Avviso_di_sospensione_chiamata() As String
            Get
                Return ResourceManager.GetString("Avviso_di_sospensione_chiamata", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Avviso per inserimento di nuovi oggetti.
        '''</summary>
        Friend ReadOnly Property Avviso_per_inserimento_di_nuovi_oggetti() As String
            Get
                Return ResourceManager.GetString("Avviso_per_inserimento_di_nuovi_oggetti", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Backlog.
        '''</summary>
        Friend ReadOnly Property Backlog() As String
            Get
                Return ResourceManager.GetString("Backlog", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Backlog per.
        '''</summary>
        Friend ReadOnly Property Backlog_per() As String
            Get
                Return ResourceManager.GetString("Backlog_per", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Blocco.
        '''</summary>
        Friend ReadOnly Property Blocco() As String
            Get
                Return ResourceManager.GetString("Blocco", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Blocco amministrativo.
        '''</summary>
        Friend ReadOnly Property Blocco_amministrativo() As String
            Get
                Return ResourceManager.GetString("Blocco_amministrativo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Bozze.
        '''</summary>
        Friend ReadOnly Property Bozze() As String
            Get
                Return ResourceManager.GetString("Bozze", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Building.
        '''</summary>
        Friend ReadOnly Property Building() As String
            Get
                Return ResourceManager.GetString("Building", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Calcolo del livello di servizio (SLA).
        '''</summary>
        Friend ReadOnly Property Calcolo_del_livello_di_servizio_SLA() As String
            Get
                Return ResourceManager.GetString("Calcolo_del_livello_di_servizio_SLA", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Cambia stato replica.
        '''</summary>
        Friend ReadOnly Property Cambia_stato_replica() As String
            Get
                Return ResourceManager.GetString("Cambia_stato_replica", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Caricamento del modello.
        '''</summary>
        Friend ReadOnly Property Caricamento_modello() As String
            Get
                Return ResourceManager.GetString("Caricamento_modello", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Carico.
        '''</summary>
        Friend ReadOnly Property Carico() As String
            Get
                Return ResourceManager.GetString("Carico", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Carico/Scarico.
        '''</summary>
        Friend ReadOnly Property Carico_Scarico() As String
            Get
                Return ResourceManager.GetString("Carico_Scarico", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Causale trasferimento.
        '''</summary>
        Friend ReadOnly Property Causale_trasferimento() As String
            Get
                Return ResourceManager.GetString("Causale_trasferimento", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Causale trasferimento oggetto.
        '''</summary>
        Friend ReadOnly Property Causale_trasferimento_oggetto() As String
            Get
                Return ResourceManager.GetString("Causale_trasferimento_oggetto", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a CC.
        '''</summary>
        Friend ReadOnly Property CC() As String
            Get
                Return ResourceManager.GetString("CC", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a CCN.
        '''</summary>
        Friend ReadOnly Property CCN() As String
            Get
                Return ResourceManager.GetString("CCN", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Centri di costo.
        '''</summary>
        Friend ReadOnly Property Centri_di_costo() As String
            Get
                Return ResourceManager.GetString("Centri_di_costo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Centro di costo di primo livello.
        '''</summary>
        Friend ReadOnly Property Centro_di_costo_di_primo_livello() As String
            Get
                Return ResourceManager.GetString("Centro_di_costo_di_primo_livello", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Centro di costo di secondo livello.
        '''</summary>
        Friend ReadOnly Property Centro_di_costo_di_secondo_livello() As String
            Get
                Return ResourceManager.GetString("Centro_di_costo_di_secondo_livello", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Centro di costo di terzo livello.
        '''</summary>
        Friend ReadOnly Property Centro_di_costo_di_terzo_livello() As String
            Get
                Return ResourceManager.GetString("Centro_di_costo_di_terzo_livello", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Centro di costo non definito.
        '''</summary>
        Friend ReadOnly Property Centro_di_costo_non_definito() As String
            Get
                Return ResourceManager.GetString("Centro_di_costo_non_definito", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Centro di costo di primo livello non definito.
        '''</summary>
        Friend ReadOnly Property Centro_di_costo_primo_livello_non_definito() As String
            Get
                Return ResourceManager.GetString("Centro_di_costo_primo_livello_non_definito", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Centro di costo di secondo livello non definito.
        '''</summary>
        Friend ReadOnly Property Centro_di_costo_secondo_livello_non_definito() As String
            Get
                Return ResourceManager.GetString("Centro_di_costo_secondo_livello_non_definito", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Centro di costo di terzo livello non definito.
        '''</summary>
        Friend ReadOnly Property Centro_di_costo_terzo_livello_non_definito() As String
            Get
                Return ResourceManager.GetString("Centro_di_costo_terzo_livello_non_definito", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Cerca destinazione.
        '''</summary>
        Friend ReadOnly Property Cerca_destinazione() As String
            Get
                Return ResourceManager.GetString("Cerca_destinazione", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Cerca una postazione....
        '''</summary>
        Friend ReadOnly Property Cerca_una_postazione() As String
            Get
                Return ResourceManager.GetString("Cerca_una_postazione", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Chiamata.
        '''</summary>
        Friend ReadOnly Property Chiamata() As String
            Get
                Return ResourceManager.GetString("Chiamata", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Chiamata aperta correttamente. Con il numero.
        '''</summary>
        Friend ReadOnly Property Chiamata_aperta_correttamente_con_il_numero() As String
            Get
                Return ResourceManager.GetString("Chiamata_aperta_correttamente_con_il_numero", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Chiamate.
        '''</summary>
        Friend ReadOnly Property Chiamate() As String
            Get
                Return ResourceManager.GetString("Chiamate", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Chiamate aperte.
        '''</summary>
        Friend ReadOnly Property Chiamate_aperte() As String
            Get
                Return ResourceManager.GetString("Chiamate_aperte", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a chiamate aperte. Vuoi procedere ugualmente?.
        '''</summary>
        Friend ReadOnly Property chiamate_aperte_Vuoi_procedere_ugualmente() As String
            Get
                Return ResourceManager.GetString("chiamate_aperte_Vuoi_procedere_ugualmente", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Chiamate di assistenza.
        '''</summary>
        Friend ReadOnly Property Chiamate_assistenza() As String
            Get
                Return ResourceManager.GetString("Chiamate_assistenza", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Chiamate chiuse.
        '''</summary>
        Friend ReadOnly Property Chiamate_chiuse() As String
            Get
                Return ResourceManager.GetString("Chiamate_chiuse", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Chiamate di assistenza.
        '''</summary>
        Friend ReadOnly Property Chiamate_di_assistenza() As String
            Get
                Return ResourceManager.GetString("Chiamate_di_assistenza", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Chiave DataShares non presente.
        '''</summary>
        Friend ReadOnly Property Chiave_DataShares_non_presente() As String
            Get
                Return ResourceManager.GetString("Chiave_DataShares_non_presente", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Chiave di ricerca.
        '''</summary>
        Friend ReadOnly Property Chiave_di_ricerca() As String
            Get
                Return ResourceManager.GetString("Chiave_di_ricerca", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Chiudi.
        '''</summary>
        Friend ReadOnly Property Chiudi() As String
            Get
                Return ResourceManager.GetString("Chiudi", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Chiudi finestra.
        '''</summary>
        Friend ReadOnly Property Chiudi_finestra() As String
            Get
                Return ResourceManager.GetString("Chiudi_finestra", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Chiusura.
        '''</summary>
        Friend ReadOnly Property Chiusura() As String
            Get
                Return ResourceManager.GetString("Chiusura", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Chiusura chiamata.
        '''</summary>
        Friend ReadOnly Property Chiusura_chiamata() As String
            Get
                Return ResourceManager.GetString("Chiusura_chiamata", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Classi di driver.
        '''</summary>
        Friend ReadOnly Property Classi_di_driver() As String
            Get
                Return ResourceManager.GetString("Classi_di_driver", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Codice.
        '''</summary>
        Friend ReadOnly Property Codice() As String
            Get
                Return ResourceManager.GetString("Codice", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Codice server.
        '''</summary>
        Friend ReadOnly Property Codice_server() As String
            Get
                Return ResourceManager.GetString("Codice_server", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Codici.
        '''</summary>
        Friend ReadOnly Property Codici() As String
            Get
                Return ResourceManager.GetString("Codici", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Comando eseguito correttamente.
        '''</summary>
        Friend ReadOnly Property Comando_eseguito_correttamente() As String
            Get
                Return ResourceManager.GetString("Comando_eseguito_correttamente", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a COMPLETATO CON ERRORI.
        '''</summary>
        Friend ReadOnly Property COMPLETATO_CON_ERRORI() As String
            Get
                Return ResourceManager.GetString("COMPLETATO_CON_ERRORI", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a COMPLETATO CORRETTAMENTE.
        '''</summary>
        Friend ReadOnly Property COMPLETATO_CORRETTAMENTE() As String
            Get
                Return ResourceManager.GetString("COMPLETATO_CORRETTAMENTE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Completo.
        '''</summary>
        Friend ReadOnly Property Completo() As String
            Get
                Return ResourceManager.GetString("Completo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Composizione.
        '''</summary>
        Friend ReadOnly Property Composizione() As String
            Get
                Return ResourceManager.GetString("Composizione", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Composizione area.
        '''</summary>
        Friend ReadOnly Property Composizione_area() As String
            Get
                Return ResourceManager.GetString("Composizione_area", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Composizione building.
        '''</summary>
        Friend ReadOnly Property Composizione_building() As String
            Get
                Return ResourceManager.GetString("Composizione_building", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Composizione centri di costo.
        '''</summary>
        Friend ReadOnly Property Composizione_centri_di_costo() As String
            Get
                Return ResourceManager.GetString("Composizione_centri_di_costo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Composizione centro di costo di primo livello.
        '''</summary>
        Friend ReadOnly Property Composizione_centro_di_costo_di_primo_livello() As String
            Get
                Return ResourceManager.GetString("Composizione_centro_di_costo_di_primo_livello", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Composizione centro di costo di secondo livello.
        '''</summary>
        Friend ReadOnly Property Composizione_centro_di_costo_di_secondo_livello() As String
            Get
                Return ResourceManager.GetString("Composizione_centro_di_costo_di_secondo_livello", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Composizione centro di costo di terzo livello.
        '''</summary>
        Friend ReadOnly Property Composizione_centro_di_costo_di_terzo_livello() As String
            Get
                Return ResourceManager.GetString("Composizione_centro_di_costo_di_terzo_livello", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Composizione contratti.
        '''</summary>
        Friend ReadOnly Property Composizione_contratti() As String
            Get
                Return ResourceManager.GetString("Composizione_contratti", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Composizione contratto.
        '''</summary>
        Friend ReadOnly Property Composizione_contratto() As String
            Get
                Return ResourceManager.GetString("Composizione_contratto", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Composizione database.
        '''</summary>
        Friend ReadOnly Property Composizione_database() As String
            Get
                Return ResourceManager.GetString("Composizione_database", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Composizione dei tipi di problema di primo livello.
        '''</summary>
        Friend ReadOnly Property Composizione_dei_tipi_di_problema_di_primo_livello() As String
            Get
                Return ResourceManager.GetString("Composizione_dei_tipi_di_problema_di_primo_livello", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Composizione dei tipi di problema di secondo livello.
        '''</summary>
        Friend ReadOnly Property Composizione_dei_tipi_di_problema_di_secondo_livello() As String
            Get
                Return ResourceManager.GetString("Composizione_dei_tipi_di_problema_di_secondo_livello", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Composizione dei tipi di problema di terzo livello.
        '''</summary>
        Friend ReadOnly Property Composizione_dei_tipi_di_problema_di_terzo_livello() As String
            Get
                Return ResourceManager.GetString("Composizione_dei_tipi_di_problema_di_terzo_livello", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Composizione dei tipi di soluzione di primo livello.
        '''</summary>
        Friend ReadOnly Property Composizione_dei_tipi_di_soluzione_di_primo_livello() As String
            Get
                Return ResourceManager.GetString("Composizione_dei_tipi_di_soluzione_di_primo_livello", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Composizione dei tipi di soluzione di secondo livello.
        '''</summary>
        Friend ReadOnly Property Composizione_dei_tipi_di_soluzione_di_secondo_livello() As String
            Get
                Return ResourceManager.GetString("Composizione_dei_tipi_di_soluzione_di_secondo_livello", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Composizione dei tipi di soluzione di terzo livello.
        '''</summary>
        Friend ReadOnly Property Composizione_dei_tipi_di_soluzione_di_terzo_livello() As String
            Get
                Return ResourceManager.GetString("Composizione_dei_tipi_di_soluzione_di_terzo_livello", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Composizione Flag1 - Hardware.
        '''</summary>
        Friend ReadOnly Property Composizione_Flag1_hardware() As String
            Get
                Return ResourceManager.GetString("Composizione_Flag1_hardware", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Composizione Flag1 - Postazione.
        '''</summary>
        Friend ReadOnly Property Composizione_Flag1_postazione() As String
            Get
                Return ResourceManager.GetString("Composizione_Flag1_postazione", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Composizione Flag1 - Servizio.
        '''</summary>
        Friend ReadOnly Property Composizione_Flag1_servizio_enterprise() As String
            Get
                Return ResourceManager.GetString("Composizione_Flag1_servizio_enterprise", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Composizione Flag1 - Ticket di supporto.
        '''</summary>
        Friend ReadOnly Property Composizione_Flag1_ticket_di_supporto() As String
            Get
                Return ResourceManager.GetString("Composizione_Flag1_ticket_di_supporto", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Composizione Flag2 - Hardware.
        '''</summary>
        Friend ReadOnly Property Composizione_Flag2_hardware() As String
            Get
                Return ResourceManager.GetString("Composizione_Flag2_hardware", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Composizione Flag2 - Postazione.
        '''</summary>
        Friend ReadOnly Property Composizione_Flag2_postazione() As String
            Get
                Return ResourceManager.GetString("Composizione_Flag2_postazione", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Composizione Flag2 - Servizio.
        '''</summary>
        Friend ReadOnly Property Composizione_Flag2_servizio_enterprise() As String
            Get
                Return ResourceManager.GetString("Composizione_Flag2_servizio_enterprise", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Composizione Flag2 - Ticket di supporto.
        '''</summary>
        Friend ReadOnly Property Composizione_Flag2_ticket_di_supporto() As String
            Get
                Return ResourceManager.GetString("Composizione_Flag2_ticket_di_supporto", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Composizione Flag3 - Hardware.
        '''</summary>
        Friend ReadOnly Property Composizione_Flag3_hardware() As String
            Get
                Return ResourceManager.GetString("Composizione_Flag3_hardware", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Composizione Flag3 - Postazione.
        '''</summary>
        Friend ReadOnly Property Composizione_Flag3_postazione() As String
            Get
                Return ResourceManager.GetString("Composizione_Flag3_postazione", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Composizione Flag3 - Servizio.
        '''</summary>
        Friend ReadOnly Property Composizione_Flag3_servizio_enterprise() As String
            Get
                Return ResourceManager.GetString("Composizione_Flag3_servizio_enterprise", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Composizione Flag3 - Ticket di supporto.
        '''</summary>
        Friend ReadOnly Property Composizione_Flag3_ticket_di_supporto() As String
            Get
                Return ResourceManager.GetString("Composizione_Flag3_ticket_di_supporto", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Composizione fornitori.
        '''</summary>
        Friend ReadOnly Property Composizione_fornitori() As String
            Get
                Return ResourceManager.GetString("Composizione_fornitori", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Composizione gruppi di supporto.
        '''</summary>
        Friend ReadOnly Property Composizione_gruppi_di_supporto() As String
            Get
                Return ResourceManager.GetString("Composizione_gruppi_di_supporto", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Composizione gruppi supporto.
        '''</summary>
        Friend ReadOnly Property Composizione_gruppi_supporto() As String
            Get
                Return ResourceManager.GetString("Composizione_gruppi_supporto", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Composizione guasti per.
        '''</summary>
        Friend ReadOnly Property Composizione_guasti_per() As String
            Get
                Return ResourceManager.GetString("Composizione_guasti_per", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Composizione organizzazione.
        '''</summary>
        Friend ReadOnly Property Composizione_organizzazione() As String
            Get
                Return ResourceManager.GetString("Composizione_organizzazione", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Composizione piano.
        '''</summary>
        Friend ReadOnly Property Composizione_piano() As String
            Get
                Return ResourceManager.GetString("Composizione_piano", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Composizione produttore hardware.
        '''</summary>
        Friend ReadOnly Property Composizione_produttore_hardware() As String
            Get
                Return ResourceManager.GetString("Composizione_produttore_hardware", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Composizione riparazioni per.
        '''</summary>
        Friend ReadOnly Property Composizione_riparazioni_per() As String
            Get
                Return ResourceManager.GetString("Composizione_riparazioni_per", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Composizione room.
        '''</summary>
        Friend ReadOnly Property Composizione_room() As String
            Get
                Return ResourceManager.GetString("Composizione_room", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Composizione sito.
        '''</summary>
        Friend ReadOnly Property Composizione_sito() As String
            Get
                Return ResourceManager.GetString("Composizione_sito", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Composizione sospensioni per.
        '''</summary>
        Friend ReadOnly Property Composizione_sospensioni_per() As String
            Get
                Return ResourceManager.GetString("Composizione_sospensioni_per", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Composizione tipi di gruppo di supporto di primo livello.
        '''</summary>
        Friend ReadOnly Property Composizione_tipi_di_gruppo_di_supporto_di_primo_livello() As String
            Get
                Return ResourceManager.GetString("Composizione_tipi_di_gruppo_di_supporto_di_primo_livello", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Composizione tipi di gruppo di supporto di secondo livello.
        '''</summary>
        Friend ReadOnly Property Composizione_tipi_di_gruppo_di_supporto_di_secondo_livello() As String
            Get
                Return ResourceManager.GetString("Composizione_tipi_di_gruppo_di_supporto_di_secondo_livello", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Composizione tipi di guasto.
        '''</summary>
        Friend ReadOnly Property Composizione_tipi_di_guasto() As String
            Get
                Return ResourceManager.GetString("Composizione_tipi_di_guasto", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Composizione tipi di riparazione.
        '''</summary>
        Friend ReadOnly Property Composizione_tipi_di_riparazione() As String
            Get
                Return ResourceManager.GetString("Composizione_tipi_di_riparazione", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Composizione tipi di sospensione.
        '''</summary>
        Friend ReadOnly Property Composizione_tipi_di_sospensione() As String
            Get
                Return ResourceManager.GetString("Composizione_tipi_di_sospensione", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Composizione tipi hardware.
        '''</summary>
        Friend ReadOnly Property Composizione_tipi_hardware() As String
            Get
                Return ResourceManager.GetString("Composizione_tipi_hardware", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Composizione tipi postazione.
        '''</summary>
        Friend ReadOnly Property Composizione_tipi_postazione() As String
            Get
                Return ResourceManager.GetString("Composizione_tipi_postazione", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Composizione tipo di gruppo di supporto di primo livello.
        '''</summary>
        Friend ReadOnly Property Composizione_tipo_di_gruppo_di_supporto_di_primo_livello() As String
            Get
                Return ResourceManager.GetString("Composizione_tipo_di_gruppo_di_supporto_di_primo_livello", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Composizione tipo di gruppo di supporto di secondo livello.
        '''</summary>
        Friend ReadOnly Property Composizione_tipo_di_gruppo_di_supporto_di_secondo_livello() As String
            Get
                Return ResourceManager.GetString("Composizione_tipo_di_gruppo_di_supporto_di_secondo_livello", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Composizione tipo di problema di primo livello.
        '''</summary>
        Friend ReadOnly Property Composizione_tipo_di_problema_di_primo_livello() As String
            Get
                Return ResourceManager.GetString("Composizione_tipo_di_problema_di_primo_livello", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Composizione tipo di problema di secondo livello.
        '''</summary>
        Friend ReadOnly Property Composizione_tipo_di_problema_di_secondo_livello() As String
            Get
                Return ResourceManager.GetString("Composizione_tipo_di_problema_di_secondo_livello", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Composizione tipo di problema di terzo livello.
        '''</summary>
        Friend ReadOnly Property Composizione_tipo_di_problema_di_terzo_livello() As String
            Get
                Return ResourceManager.GetString("Composizione_tipo_di_problema_di_terzo_livello", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Composizione tipo di soluzione di primo livello.
        '''</summary>
        Friend ReadOnly Property Composizione_tipo_di_soluzione_di_primo_livello() As String
            Get
                Return ResourceManager.GetString("Composizione_tipo_di_soluzione_di_primo_livello", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Composizione tipo di soluzione di secondo livello.
        '''</summary>
        Friend ReadOnly Property Composizione_tipo_di_soluzione_di_secondo_livello() As String
            Get
                Return ResourceManager.GetString("Composizione_tipo_di_soluzione_di_secondo_livello", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Composizione tipo di soluzione di terzo livello.
        '''</summary>
        Friend ReadOnly Property Composizione_tipo_di_soluzione_di_terzo_livello() As String
            Get
                Return ResourceManager.GetString("Composizione_tipo_di_soluzione_di_terzo_livello", resourceCulture)
            End Get
        End Property
        
    End Module
End Namespace
