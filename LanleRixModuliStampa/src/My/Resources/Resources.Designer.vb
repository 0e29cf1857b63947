Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("LanleRix.ModuliStampa.Resources", GetType(Resources).Assembly)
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

        Friend ReadOnly Property ACCESSO_NEGATO() As String
            Get
                Return ResourceManager.GetString("ACCESSO_NEGATO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Alcuni_driver_di_stampa_potrebbero_non_supportare_questa_opzione() As String
            Get
                Return ResourceManager.GetString("Alcuni_driver_di_stampa_potrebbero_non_supportare_questa_opzione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Allinea_alla_griglia() As String
            Get
                Return ResourceManager.GetString("Allinea_alla_griglia", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Allineamento_X() As String
            Get
                Return ResourceManager.GetString("Allineamento_X", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Allineamento_Y() As String
            Get
                Return ResourceManager.GetString("Allineamento_Y", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Alternativo() As String
            Get
                Return ResourceManager.GetString("Alternativo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Altezza() As String
            Get
                Return ResourceManager.GetString("Altezza", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Alto() As String
            Get
                Return ResourceManager.GetString("Alto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Anno_riferimento() As String
            Get
                Return ResourceManager.GetString("Anno_riferimento", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Annulla() As String
            Get
                Return ResourceManager.GetString("Annulla", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Anteprima_di_stampa() As String
            Get
                Return ResourceManager.GetString("Anteprima_di_stampa", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Aperta() As String
            Get
                Return ResourceManager.GetString("Aperta", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Apertura() As String
            Get
                Return ResourceManager.GetString("Apertura", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Applicazioni_software() As String
            Get
                Return ResourceManager.GetString("Applicazioni_software", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Approvazione() As String
            Get
                Return ResourceManager.GetString("Approvazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Area() As String
            Get
                Return ResourceManager.GetString("Area", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Aspetto_del_testo() As String
            Get
                Return ResourceManager.GetString("Aspetto_del_testo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Assegnata() As String
            Get
                Return ResourceManager.GetString("Assegnata", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Assegnato_descrizione() As String
            Get
                Return ResourceManager.GetString("Assegnato_descrizione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Assegnato_login() As String
            Get
                Return ResourceManager.GetString("Assegnato_login", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Assegnazione() As String
            Get
                Return ResourceManager.GetString("Assegnazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Assegnazione_corrente() As String
            Get
                Return ResourceManager.GetString("Assegnazione_corrente", resourceCulture)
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

        Friend ReadOnly Property Auto2() As String
            Get
                Return ResourceManager.GetString("Auto2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Basso() As String
            Get
                Return ResourceManager.GetString("Basso", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Blocca_altezza() As String
            Get
                Return ResourceManager.GetString("Blocca_altezza", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Blocca_larghezza() As String
            Get
                Return ResourceManager.GetString("Blocca_larghezza", resourceCulture)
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

        Friend ReadOnly Property Campi_speciali() As String
            Get
                Return ResourceManager.GetString("Campi_speciali", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Carico() As String
            Get
                Return ResourceManager.GetString("Carico", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Casella_di_testo() As String
            Get
                Return ResourceManager.GetString("Casella_di_testo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Centri_di_costo() As String
            Get
                Return ResourceManager.GetString("Centri_di_costo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Centro() As String
            Get
                Return ResourceManager.GetString("Centro", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Centro_di_costo_1_livello() As String
            Get
                Return ResourceManager.GetString("Centro_di_costo_1_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Centro_di_costo_2_livello() As String
            Get
                Return ResourceManager.GetString("Centro_di_costo_2_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Centro_di_costo_3_livello() As String
            Get
                Return ResourceManager.GetString("Centro_di_costo_3_livello", resourceCulture)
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

        Friend ReadOnly Property chiamata() As String
            Get
                Return ResourceManager.GetString("chiamata", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Chiudi() As String
            Get
                Return ResourceManager.GetString("Chiudi", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Chiusa() As String
            Get
                Return ResourceManager.GetString("Chiusa", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Chiusura() As String
            Get
                Return ResourceManager.GetString("Chiusura", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Chiusura_minuti() As String
            Get
                Return ResourceManager.GetString("Chiusura_minuti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Codice() As String
            Get
                Return ResourceManager.GetString("Codice", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Codice_completo() As String
            Get
                Return ResourceManager.GetString("Codice_completo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Codice_documento() As String
            Get
                Return ResourceManager.GetString("Codice_documento", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Codice_tipo_di_ticket() As String
            Get
                Return ResourceManager.GetString("Codice_tipo_di_ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Colore() As String
            Get
                Return ResourceManager.GetString("Colore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Colore_sfondo() As String
            Get
                Return ResourceManager.GetString("Colore_sfondo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Compatibile() As String
            Get
                Return ResourceManager.GetString("Compatibile", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Componenti_hardware() As String
            Get
                Return ResourceManager.GetString("Componenti_hardware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Confermi_il_salvataggio_della_pagina() As String
            Get
                Return ResourceManager.GetString("Confermi_il_salvataggio_della_pagina", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Contabilità() As String
            Get
                Return ResourceManager.GetString("Contabilità", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Contatto() As String
            Get
                Return ResourceManager.GetString("Contatto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Contatto_alternativo() As String
            Get
                Return ResourceManager.GetString("Contatto_alternativo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Contatto_chiamata() As String
            Get
                Return ResourceManager.GetString("Contatto_chiamata", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Contratto() As String
            Get
                Return ResourceManager.GetString("Contratto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Contratto_a_consumo() As String
            Get
                Return ResourceManager.GetString("Contratto_a_consumo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Contratto_a_scadenza() As String
            Get
                Return ResourceManager.GetString("Contratto_a_scadenza", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Contratto_senza_scadenza() As String
            Get
                Return ResourceManager.GetString("Contratto_senza_scadenza", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Copertura() As String
            Get
                Return ResourceManager.GetString("Copertura", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Copie() As String
            Get
                Return ResourceManager.GetString("Copie", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Copie_fascicolate() As String
            Get
                Return ResourceManager.GetString("Copie_fascicolate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Corsivo() As String
            Get
                Return ResourceManager.GetString("Corsivo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Data() As String
            Get
                Return ResourceManager.GetString("Data", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Data_apertura() As String
            Get
                Return ResourceManager.GetString("Data_apertura", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Data_approvazione() As String
            Get
                Return ResourceManager.GetString("Data_approvazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Data_assegnazione_corrente() As String
            Get
                Return ResourceManager.GetString("Data_assegnazione_corrente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Data_BIOS() As String
            Get
                Return ResourceManager.GetString("Data_BIOS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Data_chiusura() As String
            Get
                Return ResourceManager.GetString("Data_chiusura", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Data_corrente() As String
            Get
                Return ResourceManager.GetString("Data_corrente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Data_decorrenza_garanzia() As String
            Get
                Return ResourceManager.GetString("Data_decorrenza_garanzia", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Data_documento() As String
            Get
                Return ResourceManager.GetString("Data_documento", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Data_lavorazione_corrente() As String
            Get
                Return ResourceManager.GetString("Data_lavorazione_corrente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Data_limite_assegnazione() As String
            Get
                Return ResourceManager.GetString("Data_limite_assegnazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Data_limite_chiusura() As String
            Get
                Return ResourceManager.GetString("Data_limite_chiusura", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Data_limite_lavorazione() As String
            Get
                Return ResourceManager.GetString("Data_limite_lavorazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Data_limite_per_la_chiusura() As String
            Get
                Return ResourceManager.GetString("Data_limite_per_la_chiusura", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Data_limite_per_la_prima_assegnazione() As String
            Get
                Return ResourceManager.GetString("Data_limite_per_la_prima_assegnazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Data_limite_per_la_prima_lavorazione() As String
            Get
                Return ResourceManager.GetString("Data_limite_per_la_prima_lavorazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Data_oggi() As String
            Get
                Return ResourceManager.GetString("Data_oggi", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Data_prima_assegnazione() As String
            Get
                Return ResourceManager.GetString("Data_prima_assegnazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Data_prima_lavorazione() As String
            Get
                Return ResourceManager.GetString("Data_prima_lavorazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Data_scadenza() As String
            Get
                Return ResourceManager.GetString("Data_scadenza", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Data_scadenza_contratto() As String
            Get
                Return ResourceManager.GetString("Data_scadenza_contratto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DATA_SCADENZA_GARANZIA() As String
            Get
                Return ResourceManager.GetString("DATA_SCADENZA_GARANZIA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Data_sospensione() As String
            Get
                Return ResourceManager.GetString("Data_sospensione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Data_valutazione() As String
            Get
                Return ResourceManager.GetString("Data_valutazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Date2() As String
            Get
                Return ResourceManager.GetString("Date2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Decorrenza_garanzia() As String
            Get
                Return ResourceManager.GetString("Decorrenza_garanzia", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Deprecato() As String
            Get
                Return ResourceManager.GetString("Deprecato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione() As String
            Get
                Return ResourceManager.GetString("Descrizione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_1_livello() As String
            Get
                Return ResourceManager.GetString("Descrizione_1_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_2_livello() As String
            Get
                Return ResourceManager.GetString("Descrizione_2_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_3_livello() As String
            Get
                Return ResourceManager.GetString("Descrizione_3_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_alternativa() As String
            Get
                Return ResourceManager.GetString("Descrizione_alternativa", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_area() As String
            Get
                Return ResourceManager.GetString("Descrizione_area", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_building() As String
            Get
                Return ResourceManager.GetString("Descrizione_building", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_centro_di_costo() As String
            Get
                Return ResourceManager.GetString("Descrizione_centro_di_costo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_contratto() As String
            Get
                Return ResourceManager.GetString("Descrizione_contratto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_copertura() As String
            Get
                Return ResourceManager.GetString("Descrizione_copertura", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_estesa() As String
            Get
                Return ResourceManager.GetString("Descrizione_estesa", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_flag1() As String
            Get
                Return ResourceManager.GetString("Descrizione_flag1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_flag2() As String
            Get
                Return ResourceManager.GetString("Descrizione_flag2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_flag3() As String
            Get
                Return ResourceManager.GetString("Descrizione_flag3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_fornitore_acquisto() As String
            Get
                Return ResourceManager.GetString("Descrizione_fornitore_acquisto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_fornitore_supporto() As String
            Get
                Return ResourceManager.GetString("Descrizione_fornitore_supporto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_gruppo_di_servizi() As String
            Get
                Return ResourceManager.GetString("Descrizione_gruppo_di_servizi", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_gruppo_supporto() As String
            Get
                Return ResourceManager.GetString("Descrizione_gruppo_supporto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_guasto() As String
            Get
                Return ResourceManager.GetString("Descrizione_guasto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_modello_hardware() As String
            Get
                Return ResourceManager.GetString("Descrizione_modello_hardware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_oggetto() As String
            Get
                Return ResourceManager.GetString("Descrizione_oggetto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_operatore_assegnato() As String
            Get
                Return ResourceManager.GetString("Descrizione_operatore_assegnato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_organizzazione() As String
            Get
                Return ResourceManager.GetString("Descrizione_organizzazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_piano() As String
            Get
                Return ResourceManager.GetString("Descrizione_piano", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_priorità() As String
            Get
                Return ResourceManager.GetString("Descrizione_priorità", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_produttore_hardware() As String
            Get
                Return ResourceManager.GetString("Descrizione_produttore_hardware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_room() As String
            Get
                Return ResourceManager.GetString("Descrizione_room", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_servizio() As String
            Get
                Return ResourceManager.GetString("Descrizione_servizio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_sito() As String
            Get
                Return ResourceManager.GetString("Descrizione_sito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_soluzione() As String
            Get
                Return ResourceManager.GetString("Descrizione_soluzione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_sospensione() As String
            Get
                Return ResourceManager.GetString("Descrizione_sospensione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_tipo_contratto() As String
            Get
                Return ResourceManager.GetString("Descrizione_tipo_contratto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_tipo_di_ticket() As String
            Get
                Return ResourceManager.GetString("Descrizione_tipo_di_ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_tipo_hardware() As String
            Get
                Return ResourceManager.GetString("Descrizione_tipo_hardware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_tipo_postazione() As String
            Get
                Return ResourceManager.GetString("Descrizione_tipo_postazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_tipo_problema() As String
            Get
                Return ResourceManager.GetString("Descrizione_tipo_problema", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Descrizione_tipo_soluzione() As String
            Get
                Return ResourceManager.GetString("Descrizione_tipo_soluzione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Destra() As String
            Get
                Return ResourceManager.GetString("Destra", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Dimensione() As String
            Get
                Return ResourceManager.GetString("Dimensione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Dimensioni_originali() As String
            Get
                Return ResourceManager.GetString("Dimensioni_originali", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Dipartimento() As String
            Get
                Return ResourceManager.GetString("Dipartimento", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Disegna_griglia() As String
            Get
                Return ResourceManager.GetString("Disegna_griglia", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Dominio() As String
            Get
                Return ResourceManager.GetString("Dominio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Due_colonne() As String
            Get
                Return ResourceManager.GetString("Due_colonne", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Due_pagine() As String
            Get
                Return ResourceManager.GetString("Due_pagine", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property elementi_nella_pagina_hanno_problemi_di_compatibilità() As String
            Get
                Return ResourceManager.GetString("elementi_nella_pagina_hanno_problemi_di_compatibilità", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elemento() As String
            Get
                Return ResourceManager.GetString("Elemento", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elemento_asset() As String
            Get
                Return ResourceManager.GetString("Elemento_asset", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elemento_chiamata() As String
            Get
                Return ResourceManager.GetString("Elemento_chiamata", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elemento_di_tipo_oggetto_hardware() As String
            Get
                Return ResourceManager.GetString("Elemento_di_tipo_oggetto_hardware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elemento_di_tipo_postazione() As String
            Get
                Return ResourceManager.GetString("Elemento_di_tipo_postazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elemento_di_tipo_servizio_enterprise() As String
            Get
                Return ResourceManager.GetString("Elemento_di_tipo_servizio_enterprise", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elemento_di_tipo_ticket_di_assistenza() As String
            Get
                Return ResourceManager.GetString("Elemento_di_tipo_ticket_di_assistenza", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ELEMENTO_NON_RICONOSCIUTO() As String
            Get
                Return ResourceManager.GetString("ELEMENTO_NON_RICONOSCIUTO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elemento_non_supportato() As String
            Get
                Return ResourceManager.GetString("Elemento_non_supportato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elemento_standard() As String
            Get
                Return ResourceManager.GetString("Elemento_standard", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elimina() As String
            Get
                Return ResourceManager.GetString("Elimina", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ELIMINATO() As String
            Get
                Return ResourceManager.GetString("ELIMINATO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property eMail() As String
            Get
                Return ResourceManager.GetString("eMail", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property eMail_alternativa() As String
            Get
                Return ResourceManager.GetString("eMail_alternativa", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property eMail_contatto() As String
            Get
                Return ResourceManager.GetString("eMail_contatto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property eMail_fornitore_acquisto() As String
            Get
                Return ResourceManager.GetString("eMail_fornitore_acquisto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property eMail_fornitore_supporto() As String
            Get
                Return ResourceManager.GetString("eMail_fornitore_supporto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERRORE() As String
            Get
                Return ResourceManager.GetString("ERRORE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errori_durante_la_stampa_della_pagina() As String
            Get
                Return ResourceManager.GetString("Errori_durante_la_stampa_della_pagina", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Fax() As String
            Get
                Return ResourceManager.GetString("Fax", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_BMP() As String
            Get
                Return ResourceManager.GetString("File_BMP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_JPG() As String
            Get
                Return ResourceManager.GetString("File_JPG", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_PNG() As String
            Get
                Return ResourceManager.GetString("File_PNG", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Fix() As String
            Get
                Return ResourceManager.GetString("Fix", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Flag() As String
            Get
                Return ResourceManager.GetString("Flag", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Flag_non_definito() As String
            Get
                Return ResourceManager.GetString("Flag_non_definito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Flag1() As String
            Get
                Return ResourceManager.GetString("Flag1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Flag2() As String
            Get
                Return ResourceManager.GetString("Flag2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Flag3() As String
            Get
                Return ResourceManager.GetString("Flag3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Fonia() As String
            Get
                Return ResourceManager.GetString("Fonia", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Formati_disponibili() As String
            Get
                Return ResourceManager.GetString("Formati_disponibili", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Fornitore() As String
            Get
                Return ResourceManager.GetString("Fornitore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Fornitore_acquisto() As String
            Get
                Return ResourceManager.GetString("Fornitore_acquisto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Fornitore_non_definito() As String
            Get
                Return ResourceManager.GetString("Fornitore_non_definito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Fornitore_supporto() As String
            Get
                Return ResourceManager.GetString("Fornitore_supporto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Gli_elementi_con_errori_sono_stati_riportati_nella_tabella_seguente() As String
            Get
                Return ResourceManager.GetString("Gli_elementi_con_errori_sono_stati_riportati_nella_tabella_seguente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Grafico_periodi() As String
            Get
                Return ResourceManager.GetString("Grafico_periodi", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Grafico_periodi_di_copertura() As String
            Get
                Return ResourceManager.GetString("Grafico_periodi_di_copertura", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Grafico_valutazione() As String
            Get
                Return ResourceManager.GetString("Grafico_valutazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Grassetto() As String
            Get
                Return ResourceManager.GetString("Grassetto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Gruppo_di_servizi() As String
            Get
                Return ResourceManager.GetString("Gruppo_di_servizi", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Gruppo_di_supporto_non_definito() As String
            Get
                Return ResourceManager.GetString("Gruppo_di_supporto_non_definito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Gruppo_supporto() As String
            Get
                Return ResourceManager.GetString("Gruppo_supporto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Guasto() As String
            Get
                Return ResourceManager.GetString("Guasto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Guasto_non_definito() As String
            Get
                Return ResourceManager.GetString("Guasto_non_definito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Hardware() As String
            Get
                Return ResourceManager.GetString("Hardware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Icona() As String
            Get
                Return ResourceManager.GetString("Icona", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ICONA_MENU_APPLICAZIONE_SOFTWARE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_MENU_APPLICAZIONE_SOFTWARE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICONA_MENU_AREA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_MENU_AREA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICONA_MENU_BUILDING() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_MENU_BUILDING", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICONA_MENU_CASELLA_DI_TESTO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_MENU_CASELLA_DI_TESTO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICONA_MENU_CENTRO_COSTO_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_MENU_CENTRO_COSTO_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICONA_MENU_CENTRO_COSTO_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_MENU_CENTRO_COSTO_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICONA_MENU_CENTRO_COSTO_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_MENU_CENTRO_COSTO_3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICONA_MENU_COLONNE_DUE_COLONNE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_MENU_COLONNE_DUE_COLONNE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICONA_MENU_COLONNE_UNA_COLONNA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_MENU_COLONNE_UNA_COLONNA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICONA_MENU_CONTRATTO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_MENU_CONTRATTO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICONA_MENU_COPERTURA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_MENU_COPERTURA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICONA_MENU_ELIMINA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_MENU_ELIMINA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICONA_MENU_EMAIL() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_MENU_EMAIL", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICONA_MENU_FAX() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_MENU_FAX", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICONA_MENU_FLAG() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_MENU_FLAG", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICONA_MENU_GRUPPO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_MENU_GRUPPO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICONA_MENU_IMMAGINE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_MENU_IMMAGINE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICONA_MENU_IMMAGINE_UTENTE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_MENU_IMMAGINE_UTENTE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICONA_MENU_MODULO_HARDWARE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_MENU_MODULO_HARDWARE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICONA_MENU_OGGETTO_HARDWARE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_MENU_OGGETTO_HARDWARE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICONA_MENU_ORGANIZZAZIONE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_MENU_ORGANIZZAZIONE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICONA_MENU_PIANO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_MENU_PIANO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICONA_MENU_PORTA_IN_PRIMO_PIANO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_MENU_PORTA_IN_PRIMO_PIANO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICONA_MENU_PORTA_IN_SECONDO_PIANO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_MENU_PORTA_IN_SECONDO_PIANO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICONA_MENU_POSTAZIONE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_MENU_POSTAZIONE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICONA_MENU_PRIORITA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_MENU_PRIORITA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICONA_MENU_PROPRIETA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_MENU_PROPRIETA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICONA_MENU_ROOM() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_MENU_ROOM", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICONA_MENU_SERVIZIO_ACCESSORIO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_MENU_SERVIZIO_ACCESSORIO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICONA_MENU_SERVIZIO_ENTERPRISE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_MENU_SERVIZIO_ENTERPRISE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICONA_MENU_SITO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_MENU_SITO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICONA_MENU_SMARTPHONE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_MENU_SMARTPHONE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICONA_MENU_TABELLA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_MENU_TABELLA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICONA_MENU_TELEFONO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_MENU_TELEFONO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICONA_MENU_TIPO_CHIAMATA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_MENU_TIPO_CHIAMATA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICONA_MENU_TIPO_PROBLEMA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_MENU_TIPO_PROBLEMA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICONA_MENU_TIPO_PROBLEMA_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_MENU_TIPO_PROBLEMA_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICONA_MENU_TIPO_PROBLEMA_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_MENU_TIPO_PROBLEMA_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICONA_MENU_TIPO_PROBLEMA_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_MENU_TIPO_PROBLEMA_3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICONA_MENU_TIPO_SOLUZIONE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_MENU_TIPO_SOLUZIONE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICONA_MENU_TIPO_SOLUZIONE_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_MENU_TIPO_SOLUZIONE_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICONA_MENU_TIPO_SOLUZIONE_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_MENU_TIPO_SOLUZIONE_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICONA_MENU_TIPO_SOLUZIONE_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_MENU_TIPO_SOLUZIONE_3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICONA_MENU_TIPO_SOSPENSIONE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_MENU_TIPO_SOSPENSIONE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICONA_MENU_VALUTAZIONE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_MENU_VALUTAZIONE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Icona_oggetto() As String
            Get
                Return ResourceManager.GetString("Icona_oggetto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Icona_postazione() As String
            Get
                Return ResourceManager.GetString("Icona_postazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Icona_servizio() As String
            Get
                Return ResourceManager.GetString("Icona_servizio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Icona_tipo_ticket() As String
            Get
                Return ResourceManager.GetString("Icona_tipo_ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Identificazione_ticket() As String
            Get
                Return ResourceManager.GetString("Identificazione_ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_caricamento_del_modulo_di_stampa_ha_generato_almeno_un_errore() As String
            Get
                Return ResourceManager.GetString("Il_caricamento_del_modulo_di_stampa_ha_generato_almeno_un_errore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_colore_della_pagina_non_viene_salvato_con_le_impostazioni_e_ha_il_solo_scopo_di_contribuire_a_visualizzare_meglio_i_controlli_in_fase_di_composizione() As String
            Get
                Return ResourceManager.GetString("Il_colore_della_pagina_non_viene_salvato_con_le_impostazioni_e_ha_il_solo_scopo_di_" & _
                        "contribuire_a_visualizzare_meglio_i_controlli_in_fase_di_composizione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_controllo_è_compatibile_con_il_modulo() As String
            Get
                Return ResourceManager.GetString("Il_controllo_è_compatibile_con_il_modulo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_controllo_è_compatibile_con_il_tipo_di_modulo_ma_non_è_supportato_dalla_corrente_versione_del_database() As String
            Get
                Return ResourceManager.GetString("Il_controllo_è_compatibile_con_il_tipo_di_modulo_ma_non_è_supportato_dalla_corrente_v" & _
                        "ersione_del_database", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_controllo_è_deprecato_per_la_versione_corrente() As String
            Get
                Return ResourceManager.GetString("Il_controllo_è_deprecato_per_la_versione_corrente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_controllo_non_è_compatibile_con_il_modulo() As String
            Get
                Return ResourceManager.GetString("Il_controllo_non_è_compatibile_con_il_modulo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_controllo_non_è_stato_riconosciuto() As String
            Get
                Return ResourceManager.GetString("Il_controllo_non_è_stato_riconosciuto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_controllo_non_è_supportato() As String
            Get
                Return ResourceManager.GetString("Il_controllo_non_è_supportato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_documento_è_stato_inviato_alla_stampante() As String
            Get
                Return ResourceManager.GetString("Il_documento_è_stato_inviato_alla_stampante", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_modulo_specificato_non_è_stato_trovato_nel_database() As String
            Get
                Return ResourceManager.GetString("Il_modulo_specificato_non_è_stato_trovato_nel_database", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Il_sistema_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IMEI() As String
            Get
                Return ResourceManager.GetString("IMEI", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IMG_CALENDARIO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("IMG_CALENDARIO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property IMG_CALENDARIO_VIETATO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("IMG_CALENDARIO_VIETATO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Immagine() As String
            Get
                Return ResourceManager.GetString("Immagine", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Immagine_oggetto() As String
            Get
                Return ResourceManager.GetString("Immagine_oggetto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Immagine_operatore_assegnato() As String
            Get
                Return ResourceManager.GetString("Immagine_operatore_assegnato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Immagine_utente() As String
            Get
                Return ResourceManager.GetString("Immagine_utente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Impossibile_recuperare_le_dimensioni_della_pagina_per_questo_modulo() As String
            Get
                Return ResourceManager.GetString("Impossibile_recuperare_le_dimensioni_della_pagina_per_questo_modulo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Impossibile_visualizzare_l_anteprima_di_stampa() As String
            Get
                Return ResourceManager.GetString("Impossibile_visualizzare_l_anteprima_di_stampa", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Impossibile_visualizzare_la_pagina_con_le_impostazioni_correnti() As String
            Get
                Return ResourceManager.GetString("Impossibile_visualizzare_la_pagina_con_le_impostazioni_correnti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Indirizzo() As String
            Get
                Return ResourceManager.GetString("Indirizzo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Indirizzo_alternativo() As String
            Get
                Return ResourceManager.GetString("Indirizzo_alternativo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Indirizzo_fornitore_acquisto() As String
            Get
                Return ResourceManager.GetString("Indirizzo_fornitore_acquisto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Indirizzo_fornitore_supporto() As String
            Get
                Return ResourceManager.GetString("Indirizzo_fornitore_supporto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Indirizzo_IPv4() As String
            Get
                Return ResourceManager.GetString("Indirizzo_IPv4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Indirizzo_IPv42() As String
            Get
                Return ResourceManager.GetString("Indirizzo_IPv42", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Indirizzo_IPv6() As String
            Get
                Return ResourceManager.GetString("Indirizzo_IPv6", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Indirizzo_IPv62() As String
            Get
                Return ResourceManager.GetString("Indirizzo_IPv62", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Indirizzo_MAC() As String
            Get
                Return ResourceManager.GetString("Indirizzo_MAC", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Indirizzo_MAC2() As String
            Get
                Return ResourceManager.GetString("Indirizzo_MAC2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ingresso() As String
            Get
                Return ResourceManager.GetString("Ingresso", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Inizio_lavorazione() As String
            Get
                Return ResourceManager.GetString("Inizio_lavorazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Inizio_lavorazione_minuti() As String
            Get
                Return ResourceManager.GetString("Inizio_lavorazione_minuti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Intestazione() As String
            Get
                Return ResourceManager.GetString("Intestazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_pagina_contiene_un_elemento_deprecato() As String
            Get
                Return ResourceManager.GetString("La_pagina_contiene_un_elemento_deprecato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_pagina_contiene_un_elemento_non_compatibile() As String
            Get
                Return ResourceManager.GetString("La_pagina_contiene_un_elemento_non_compatibile", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_pagina_contiene_un_elemento_non_riconosciuto() As String
            Get
                Return ResourceManager.GetString("La_pagina_contiene_un_elemento_non_riconosciuto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_pagina_contiene_un_elemento_non_supportato() As String
            Get
                Return ResourceManager.GetString("La_pagina_contiene_un_elemento_non_supportato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_stampante_selezionata_non_ha_formati_carta_disponibili() As String
            Get
                Return ResourceManager.GetString("La_stampante_selezionata_non_ha_formati_carta_disponibili", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_tabella_specificata_non_ha_colonne() As String
            Get
                Return ResourceManager.GetString("La_tabella_specificata_non_ha_colonne", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_tabella_specificata_non_ha_righe() As String
            Get
                Return ResourceManager.GetString("La_tabella_specificata_non_ha_righe", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Larghezza() As String
            Get
                Return ResourceManager.GetString("Larghezza", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Lavorazione() As String
            Get
                Return ResourceManager.GetString("Lavorazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Lavorazione_corrente() As String
            Get
                Return ResourceManager.GetString("Lavorazione_corrente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Le_dimensioni_della_pagina_non_sono_corrette() As String
            Get
                Return ResourceManager.GetString("Le_dimensioni_della_pagina_non_sono_corrette", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Lingua() As String
            Get
                Return ResourceManager.GetString("Lingua", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Lingua_sistema_operativo() As String
            Get
                Return ResourceManager.GetString("Lingua_sistema_operativo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Lista_degli_errori_del_modulo_di_stampa() As String
            Get
                Return ResourceManager.GetString("Lista_degli_errori_del_modulo_di_stampa", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Lista_oggetti() As String
            Get
                Return ResourceManager.GetString("Lista_oggetti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Login_operatore_apertura() As String
            Get
                Return ResourceManager.GetString("Login_operatore_apertura", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Login_operatore_approvazione() As String
            Get
                Return ResourceManager.GetString("Login_operatore_approvazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Login_operatore_assegnato() As String
            Get
                Return ResourceManager.GetString("Login_operatore_assegnato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Login_operatore_assegnazione() As String
            Get
                Return ResourceManager.GetString("Login_operatore_assegnazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Login_operatore_chiusura() As String
            Get
                Return ResourceManager.GetString("Login_operatore_chiusura", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Login_operatore_sospensione() As String
            Get
                Return ResourceManager.GetString("Login_operatore_sospensione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Login_operatore_valutazione() As String
            Get
                Return ResourceManager.GetString("Login_operatore_valutazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Manager() As String
            Get
                Return ResourceManager.GetString("Manager", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Matricola() As String
            Get
                Return ResourceManager.GetString("Matricola", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Matricola_aziendale() As String
            Get
                Return ResourceManager.GetString("Matricola_aziendale", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Memoria_byte() As String
            Get
                Return ResourceManager.GetString("Memoria_byte", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Mesi_garanzia() As String
            Get
                Return ResourceManager.GetString("Mesi_garanzia", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Mesi_garanzia2() As String
            Get
                Return ResourceManager.GetString("Mesi_garanzia2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Minuti_fix() As String
            Get
                Return ResourceManager.GetString("Minuti_fix", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Minuti_inizio_lavorazione() As String
            Get
                Return ResourceManager.GetString("Minuti_inizio_lavorazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Minuti_response() As String
            Get
                Return ResourceManager.GetString("Minuti_response", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Mobile() As String
            Get
                Return ResourceManager.GetString("Mobile", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Modello() As String
            Get
                Return ResourceManager.GetString("Modello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Modello_CPU() As String
            Get
                Return ResourceManager.GetString("Modello_CPU", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Modello_non_definito() As String
            Get
                Return ResourceManager.GetString("Modello_non_definito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Modulo_non_definito() As String
            Get
                Return ResourceManager.GetString("Modulo_non_definito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Mostra_area_stampabile() As String
            Get
                Return ResourceManager.GetString("Mostra_area_stampabile", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Mostra_orizzontale() As String
            Get
                Return ResourceManager.GetString("Mostra_orizzontale", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Mostra_verticale() As String
            Get
                Return ResourceManager.GetString("Mostra_verticale", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSISDN() As String
            Get
                Return ResourceManager.GetString("MSISDN", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NEI_TERMINI() As String
            Get
                Return ResourceManager.GetString("NEI_TERMINI", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NESSUN_PROPRIETARIO_DEFINITO() As String
            Get
                Return ResourceManager.GetString("NESSUN_PROPRIETARIO_DEFINITO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nessuna_stampante_definita() As String
            Get
                Return ResourceManager.GetString("Nessuna_stampante_definita", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nessuna_stampante_trovata() As String
            Get
                Return ResourceManager.GetString("Nessuna_stampante_trovata", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nome() As String
            Get
                Return ResourceManager.GetString("Nome", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nome_contatto() As String
            Get
                Return ResourceManager.GetString("Nome_contatto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nome_controllo() As String
            Get
                Return ResourceManager.GetString("Nome_controllo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nome_dominio() As String
            Get
                Return ResourceManager.GetString("Nome_dominio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nome_NetBIOS() As String
            Get
                Return ResourceManager.GetString("Nome_NetBIOS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Non_compatibile() As String
            Get
                Return ResourceManager.GetString("Non_compatibile", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Non_recuperabile() As String
            Get
                Return ResourceManager.GetString("Non_recuperabile", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Non_riconosciuto() As String
            Get
                Return ResourceManager.GetString("Non_riconosciuto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Non_sospesa() As String
            Get
                Return ResourceManager.GetString("Non_sospesa", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Non_supportato() As String
            Get
                Return ResourceManager.GetString("Non_supportato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Note() As String
            Get
                Return ResourceManager.GetString("Note", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Note_alternative() As String
            Get
                Return ResourceManager.GetString("Note_alternative", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Note_contratto() As String
            Get
                Return ResourceManager.GetString("Note_contratto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Note_flag1() As String
            Get
                Return ResourceManager.GetString("Note_flag1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Note_flag2() As String
            Get
                Return ResourceManager.GetString("Note_flag2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Note_flag3() As String
            Get
                Return ResourceManager.GetString("Note_flag3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Note_fornitore_acquisto() As String
            Get
                Return ResourceManager.GetString("Note_fornitore_acquisto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Note_fornitore_supporto() As String
            Get
                Return ResourceManager.GetString("Note_fornitore_supporto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Note_guasto() As String
            Get
                Return ResourceManager.GetString("Note_guasto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Note_modello() As String
            Get
                Return ResourceManager.GetString("Note_modello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Note_problema() As String
            Get
                Return ResourceManager.GetString("Note_problema", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Note_soluzione() As String
            Get
                Return ResourceManager.GetString("Note_soluzione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Note_sospensione() As String
            Get
                Return ResourceManager.GetString("Note_sospensione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Note_valutazione() As String
            Get
                Return ResourceManager.GetString("Note_valutazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Numero_chiamata() As String
            Get
                Return ResourceManager.GetString("Numero_chiamata", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Numero_Core() As String
            Get
                Return ResourceManager.GetString("Numero_Core", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Numero_CPU() As String
            Get
                Return ResourceManager.GetString("Numero_CPU", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Numero_di_copie() As String
            Get
                Return ResourceManager.GetString("Numero_di_copie", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Numero_pagina() As String
            Get
                Return ResourceManager.GetString("Numero_pagina", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Numero_ticket() As String
            Get
                Return ResourceManager.GetString("Numero_ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Numero_VCPU() As String
            Get
                Return ResourceManager.GetString("Numero_VCPU", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property offline() As String
            Get
                Return ResourceManager.GetString("offline", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Oggetto_del_ticket() As String
            Get
                Return ResourceManager.GetString("Oggetto_del_ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property oggetto_hardware() As String
            Get
                Return ResourceManager.GetString("oggetto_hardware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property OK() As String
            Get
                Return ResourceManager.GetString("OK", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Operatore_apertura() As String
            Get
                Return ResourceManager.GetString("Operatore_apertura", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Operatore_approvazione() As String
            Get
                Return ResourceManager.GetString("Operatore_approvazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Operatore_assegnato() As String
            Get
                Return ResourceManager.GetString("Operatore_assegnato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Operatore_assegnazione() As String
            Get
                Return ResourceManager.GetString("Operatore_assegnazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Operatore_chiusura() As String
            Get
                Return ResourceManager.GetString("Operatore_chiusura", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Operatore_sospensione() As String
            Get
                Return ResourceManager.GetString("Operatore_sospensione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Operatore_valutazione() As String
            Get
                Return ResourceManager.GetString("Operatore_valutazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Operatori() As String
            Get
                Return ResourceManager.GetString("Operatori", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Organizzazione() As String
            Get
                Return ResourceManager.GetString("Organizzazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Orientamento_della_pagina() As String
            Get
                Return ResourceManager.GetString("Orientamento_della_pagina", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Orizzontale() As String
            Get
                Return ResourceManager.GetString("Orizzontale", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Pagina() As String
            Get
                Return ResourceManager.GetString("Pagina", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Pagina_corrente() As String
            Get
                Return ResourceManager.GetString("Pagina_corrente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Pagina_orizzontale() As String
            Get
                Return ResourceManager.GetString("Pagina_orizzontale", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Pagina_verticale() As String
            Get
                Return ResourceManager.GetString("Pagina_verticale", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Part_number() As String
            Get
                Return ResourceManager.GetString("Part_number", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Piano() As String
            Get
                Return ResourceManager.GetString("Piano", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PIN() As String
            Get
                Return ResourceManager.GetString("PIN", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Porta_in_primo_piano() As String
            Get
                Return ResourceManager.GetString("Porta_in_primo_piano", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Porta_in_secondo_piano() As String
            Get
                Return ResourceManager.GetString("Porta_in_secondo_piano", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Posizione_contatto() As String
            Get
                Return ResourceManager.GetString("Posizione_contatto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Posizione_manager() As String
            Get
                Return ResourceManager.GetString("Posizione_manager", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Posizione_postazione() As String
            Get
                Return ResourceManager.GetString("Posizione_postazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Posizione_proprietario() As String
            Get
                Return ResourceManager.GetString("Posizione_proprietario", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Postazione() As String
            Get
                Return ResourceManager.GetString("Postazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Postazione_di_sistema() As String
            Get
                Return ResourceManager.GetString("Postazione_di_sistema", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Postazione_di_tipo_contenitore() As String
            Get
                Return ResourceManager.GetString("Postazione_di_tipo_contenitore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Postazione_di_tipo_predefinito() As String
            Get
                Return ResourceManager.GetString("Postazione_di_tipo_predefinito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Prefisso() As String
            Get
                Return ResourceManager.GetString("Prefisso", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Prima_assegnazione() As String
            Get
                Return ResourceManager.GetString("Prima_assegnazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Prima_lavorazione() As String
            Get
                Return ResourceManager.GetString("Prima_lavorazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Primo_livello() As String
            Get
                Return ResourceManager.GetString("Primo_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Priorità() As String
            Get
                Return ResourceManager.GetString("Priorità", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Processore() As String
            Get
                Return ResourceManager.GetString("Processore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Produttore() As String
            Get
                Return ResourceManager.GetString("Produttore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Produttore_non_definito() As String
            Get
                Return ResourceManager.GetString("Produttore_non_definito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Proprietà() As String
            Get
                Return ResourceManager.GetString("Proprietà", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Proprietà_casella_di_testo() As String
            Get
                Return ResourceManager.GetString("Proprietà_casella_di_testo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Proprietà_immagine() As String
            Get
                Return ResourceManager.GetString("Proprietà_immagine", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Proprietà_non_disponibili_per_questo_tipo_di_oggetto() As String
            Get
                Return ResourceManager.GetString("Proprietà_non_disponibili_per_questo_tipo_di_oggetto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Proprietà_sfondo_pagina() As String
            Get
                Return ResourceManager.GetString("Proprietà_sfondo_pagina", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Proprietà_tabella() As String
            Get
                Return ResourceManager.GetString("Proprietà_tabella", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Proprietario() As String
            Get
                Return ResourceManager.GetString("Proprietario", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PUK() As String
            Get
                Return ResourceManager.GetString("PUK", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property QRCode() As String
            Get
                Return ResourceManager.GetString("QRCode", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Quantità() As String
            Get
                Return ResourceManager.GetString("Quantità", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RAM() As String
            Get
                Return ResourceManager.GetString("RAM", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Record_non_trovato_in_tabella_CentriCosto() As String
            Get
                Return ResourceManager.GetString("Record_non_trovato_in_tabella_CentriCosto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Record_non_trovato_in_tabella_CentriSubCosto() As String
            Get
                Return ResourceManager.GetString("Record_non_trovato_in_tabella_CentriSubCosto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Record_non_trovato_in_tabella_CentriSubSubCosto() As String
            Get
                Return ResourceManager.GetString("Record_non_trovato_in_tabella_CentriSubSubCosto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Record_non_trovato_in_tabella_Contratti() As String
            Get
                Return ResourceManager.GetString("Record_non_trovato_in_tabella_Contratti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Record_non_trovato_in_tabella_ContrattiTipiCopertura() As String
            Get
                Return ResourceManager.GetString("Record_non_trovato_in_tabella_ContrattiTipiCopertura", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Record_non_trovato_in_tabella_ContrattiTipiPriorità() As String
            Get
                Return ResourceManager.GetString("Record_non_trovato_in_tabella_ContrattiTipiPriorità", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Record_non_trovato_in_tabella_Fornitori() As String
            Get
                Return ResourceManager.GetString("Record_non_trovato_in_tabella_Fornitori", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Record_non_trovato_in_tabella_GruppiSupporto() As String
            Get
                Return ResourceManager.GetString("Record_non_trovato_in_tabella_GruppiSupporto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Record_non_trovato_in_tabella_ModelliHardware() As String
            Get
                Return ResourceManager.GetString("Record_non_trovato_in_tabella_ModelliHardware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Record_non_trovato_in_tabella_ProduttoriHardware() As String
            Get
                Return ResourceManager.GetString("Record_non_trovato_in_tabella_ProduttoriHardware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Record_non_trovato_in_tabella_TipiFlag1() As String
            Get
                Return ResourceManager.GetString("Record_non_trovato_in_tabella_TipiFlag1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Record_non_trovato_in_tabella_TipiFlag2() As String
            Get
                Return ResourceManager.GetString("Record_non_trovato_in_tabella_TipiFlag2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Record_non_trovato_in_tabella_TipiFlag3() As String
            Get
                Return ResourceManager.GetString("Record_non_trovato_in_tabella_TipiFlag3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Record_non_trovato_in_tabella_TipiHardware() As String
            Get
                Return ResourceManager.GetString("Record_non_trovato_in_tabella_TipiHardware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Response() As String
            Get
                Return ResourceManager.GetString("Response", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Rete() As String
            Get
                Return ResourceManager.GetString("Rete", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Riga() As String
            Get
                Return ResourceManager.GetString("Riga", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Righe_tabella() As String
            Get
                Return ResourceManager.GetString("Righe_tabella", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Riparazione() As String
            Get
                Return ResourceManager.GetString("Riparazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Riparazione_non_definita() As String
            Get
                Return ResourceManager.GetString("Riparazione_non_definita", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Riscontrato_un_errore_durante_il_caricamento_di_un_immagine() As String
            Get
                Return ResourceManager.GetString("Riscontrato_un_errore_durante_il_caricamento_di_un_immagine", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Risposta() As String
            Get
                Return ResourceManager.GetString("Risposta", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Risposta_minuti() As String
            Get
                Return ResourceManager.GetString("Risposta_minuti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Room() As String
            Get
                Return ResourceManager.GetString("Room", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Rotazione_del_testo_gradi() As String
            Get
                Return ResourceManager.GetString("Rotazione_del_testo_gradi", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ruolo() As String
            Get
                Return ResourceManager.GetString("Ruolo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scadenza_garanzia() As String
            Get
                Return ResourceManager.GetString("Scadenza_garanzia", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SCADUTA() As String
            Get
                Return ResourceManager.GetString("SCADUTA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scarico() As String
            Get
                Return ResourceManager.GetString("Scarico", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Secondo_livello() As String
            Get
                Return ResourceManager.GetString("Secondo_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Serial_number() As String
            Get
                Return ResourceManager.GetString("Serial_number", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Service_pack() As String
            Get
                Return ResourceManager.GetString("Service_pack", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Service_pack_sistema_operativo() As String
            Get
                Return ResourceManager.GetString("Service_pack_sistema_operativo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Servizi_accessori() As String
            Get
                Return ResourceManager.GetString("Servizi_accessori", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Servizio_Enterprise() As String
            Get
                Return ResourceManager.GetString("Servizio_Enterprise", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Sfoglia() As String
            Get
                Return ResourceManager.GetString("Sfoglia", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Sinistra() As String
            Get
                Return ResourceManager.GetString("Sinistra", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Sistema_operativo() As String
            Get
                Return ResourceManager.GetString("Sistema_operativo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Sito() As String
            Get
                Return ResourceManager.GetString("Sito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Sito_radice() As String
            Get
                Return ResourceManager.GetString("Sito_radice", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Sito_web() As String
            Get
                Return ResourceManager.GetString("Sito_web", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Sito_web_fornitore_acquisto() As String
            Get
                Return ResourceManager.GetString("Sito_web_fornitore_acquisto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Sito_web_fornitore_supporto() As String
            Get
                Return ResourceManager.GetString("Sito_web_fornitore_supporto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Software() As String
            Get
                Return ResourceManager.GetString("Software", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Sospensione() As String
            Get
                Return ResourceManager.GetString("Sospensione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Sospensione_amministrativa() As String
            Get
                Return ResourceManager.GetString("Sospensione_amministrativa", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Sospesa() As String
            Get
                Return ResourceManager.GetString("Sospesa", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Sottolineato() As String
            Get
                Return ResourceManager.GetString("Sottolineato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Stampa() As String
            Get
                Return ResourceManager.GetString("Stampa", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Stampa_avanzata() As String
            Get
                Return ResourceManager.GetString("Stampa_avanzata", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Stampa_e_chiudi() As String
            Get
                Return ResourceManager.GetString("Stampa_e_chiudi", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Stampante_selezionata() As String
            Get
                Return ResourceManager.GetString("Stampante_selezionata", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Stato() As String
            Get
                Return ResourceManager.GetString("Stato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Stato_chiamata() As String
            Get
                Return ResourceManager.GetString("Stato_chiamata", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Stato_del_ticket() As String
            Get
                Return ResourceManager.GetString("Stato_del_ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Stato_della_chiusura() As String
            Get
                Return ResourceManager.GetString("Stato_della_chiusura", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Stato_della_prima_assegnazione() As String
            Get
                Return ResourceManager.GetString("Stato_della_prima_assegnazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Stato_della_prima_lavorazione() As String
            Get
                Return ResourceManager.GetString("Stato_della_prima_lavorazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Supporto_esterno() As String
            Get
                Return ResourceManager.GetString("Supporto_esterno", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Supporto_interno() As String
            Get
                Return ResourceManager.GetString("Supporto_interno", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tabella() As String
            Get
                Return ResourceManager.GetString("Tabella", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tabella_applicazioni_software() As String
            Get
                Return ResourceManager.GetString("Tabella_applicazioni_software", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tabella_componenti_hardware() As String
            Get
                Return ResourceManager.GetString("Tabella_componenti_hardware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tabella_servizi_accessori() As String
            Get
                Return ResourceManager.GetString("Tabella_servizi_accessori", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Telefono() As String
            Get
                Return ResourceManager.GetString("Telefono", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Telefono_2() As String
            Get
                Return ResourceManager.GetString("Telefono_2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Telefono_abitazione() As String
            Get
                Return ResourceManager.GetString("Telefono_abitazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Telefono_abitazione_2() As String
            Get
                Return ResourceManager.GetString("Telefono_abitazione_2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Telefono_alternativo() As String
            Get
                Return ResourceManager.GetString("Telefono_alternativo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Telefono_contatto() As String
            Get
                Return ResourceManager.GetString("Telefono_contatto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Telefono_fornitore_acquisto() As String
            Get
                Return ResourceManager.GetString("Telefono_fornitore_acquisto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Telefono_fornitore_supporto() As String
            Get
                Return ResourceManager.GetString("Telefono_fornitore_supporto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Telefono_mobile() As String
            Get
                Return ResourceManager.GetString("Telefono_mobile", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Terzo_livello() As String
            Get
                Return ResourceManager.GetString("Terzo_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ticket_residui() As String
            Get
                Return ResourceManager.GetString("Ticket_residui", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ticket_residui_del_contratto() As String
            Get
                Return ResourceManager.GetString("Ticket_residui_del_contratto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo() As String
            Get
                Return ResourceManager.GetString("Tipo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_di_contratto() As String
            Get
                Return ResourceManager.GetString("Tipo_di_contratto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_di_gruppo_di_supporto_non_definito() As String
            Get
                Return ResourceManager.GetString("Tipo_di_gruppo_di_supporto_non_definito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_di_problema() As String
            Get
                Return ResourceManager.GetString("Tipo_di_problema", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_di_problema_predefinito() As String
            Get
                Return ResourceManager.GetString("Tipo_di_problema_predefinito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_di_soluzione() As String
            Get
                Return ResourceManager.GetString("Tipo_di_soluzione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_di_soluzione_predefinito() As String
            Get
                Return ResourceManager.GetString("Tipo_di_soluzione_predefinito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_di_ticket() As String
            Get
                Return ResourceManager.GetString("Tipo_di_ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_gruppo_supporto() As String
            Get
                Return ResourceManager.GetString("Tipo_gruppo_supporto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_gruppo_supporto_1_livello() As String
            Get
                Return ResourceManager.GetString("Tipo_gruppo_supporto_1_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_gruppo_supporto_2_livello() As String
            Get
                Return ResourceManager.GetString("Tipo_gruppo_supporto_2_livello", resourceCulture)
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

        Friend ReadOnly Property Titolo() As String
            Get
                Return ResourceManager.GetString("Titolo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Titolo_problema() As String
            Get
                Return ResourceManager.GetString("Titolo_problema", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tutti_i_file() As String
            Get
                Return ResourceManager.GetString("Tutti_i_file", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Un_elemento_della_pagina_è_di_tipo_sconosciuto() As String
            Get
                Return ResourceManager.GetString("Un_elemento_della_pagina_è_di_tipo_sconosciuto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Un_elemento_della_pagina_non_è_stato_riconosciuto() As String
            Get
                Return ResourceManager.GetString("Un_elemento_della_pagina_non_è_stato_riconosciuto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Un_elemento_nella_pagina_ha_problemi_di_compatibilità() As String
            Get
                Return ResourceManager.GetString("Un_elemento_nella_pagina_ha_problemi_di_compatibilità", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Una_colonna() As String
            Get
                Return ResourceManager.GetString("Una_colonna", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Una_pagina() As String
            Get
                Return ResourceManager.GetString("Una_pagina", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Uscita() As String
            Get
                Return ResourceManager.GetString("Uscita", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Utente_associato() As String
            Get
                Return ResourceManager.GetString("Utente_associato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Utente_dominio_associato() As String
            Get
                Return ResourceManager.GetString("Utente_dominio_associato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property UUID() As String
            Get
                Return ResourceManager.GetString("UUID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Valutazione() As String
            Get
                Return ResourceManager.GetString("Valutazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Velocità_CPU() As String
            Get
                Return ResourceManager.GetString("Velocità_CPU", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Velocità_CPU_mhz() As String
            Get
                Return ResourceManager.GetString("Velocità_CPU_mhz", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Versione() As String
            Get
                Return ResourceManager.GetString("Versione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Versione_BIOS() As String
            Get
                Return ResourceManager.GetString("Versione_BIOS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Versione_sistema_operativo() As String
            Get
                Return ResourceManager.GetString("Versione_sistema_operativo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Verticale() As String
            Get
                Return ResourceManager.GetString("Verticale", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Visualizza_pagina_doppia() As String
            Get
                Return ResourceManager.GetString("Visualizza_pagina_doppia", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Visualizza_pagina_singola() As String
            Get
                Return ResourceManager.GetString("Visualizza_pagina_singola", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Visualizzazione_orizzontale() As String
            Get
                Return ResourceManager.GetString("Visualizzazione_orizzontale", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Visualizzazione_verticale() As String
            Get
                Return ResourceManager.GetString("Visualizzazione_verticale", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Workgroup() As String
            Get
                Return ResourceManager.GetString("Workgroup", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Zoom() As String
            Get
                Return ResourceManager.GetString("Zoom", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
