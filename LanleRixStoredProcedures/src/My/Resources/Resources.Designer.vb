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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("LanleRix.StoredProcedures.Resources", GetType(Resources).Assembly)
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

        Friend ReadOnly Property Almeno_un_altro_ticket_ha_un_periodo_di_lavorazione_sovrapposto_e_l_organizzazione_o_il_contratto_non_consentono_lavorazioni_multiple() As String
            Get
                Return ResourceManager.GetString("Almeno_un_altro_ticket_ha_un_periodo_di_lavorazione_sovrapposto_e_l_organizzazione_o_il_contratto_non_consentono_lavorazioni_multiple", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Almeno_un_elemento_predefinito_per_l_apertura_del_ticket_non_sarebbe_più_autorizzato_dopo_questa_modifica() As String
            Get
                Return ResourceManager.GetString("Almeno_un_elemento_predefinito_per_l_apertura_del_ticket_non_sarebbe_più_autorizzat" &
                        "o_dopo_questa_modifica", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ANNO_DI_RIFERIMENTO_DEL_PIANO_OPERATIVO() As String
            Get
                Return ResourceManager.GetString("ANNO_DI_RIFERIMENTO_DEL_PIANO_OPERATIVO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ANNO_DI_RIFERIMENTO_DEL_TICKET() As String
            Get
                Return ResourceManager.GetString("ANNO_DI_RIFERIMENTO_DEL_TICKET", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Assegnazione_di_chiamata_modificata_correttamente() As String
            Get
                Return ResourceManager.GetString("Assegnazione_di_chiamata_modificata_correttamente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ASSET_TAG() As String
            Get
                Return ResourceManager.GetString("ASSET_TAG", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Associazione_eliminata_correttamente() As String
            Get
                Return ResourceManager.GetString("Associazione_eliminata_correttamente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Attenzione() As String
            Get
                Return ResourceManager.GetString("Attenzione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ATTIVA_RILEVAZIONE_AUTOMATICA() As String
            Get
                Return ResourceManager.GetString("ATTIVA_RILEVAZIONE_AUTOMATICA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ATTIVA_SUPPORTO() As String
            Get
                Return ResourceManager.GetString("ATTIVA_SUPPORTO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Chiamata_aperta_modificata_correttamente_con_il_numero() As String
            Get
                Return ResourceManager.GetString("Chiamata_aperta_modificata_correttamente_con_il_numero", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Chiamata_assegnata_correttamente() As String
            Get
                Return ResourceManager.GetString("Chiamata_assegnata_correttamente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Chiamata_chiusa_correttamente() As String
            Get
                Return ResourceManager.GetString("Chiamata_chiusa_correttamente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Chiamata_figlia_chiusa_con_riattivazione_della_chiamata_madre() As String
            Get
                Return ResourceManager.GetString("Chiamata_figlia_chiusa_con_riattivazione_della_chiamata_madre", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Chiamata_figlia_chiusa_senza_riattivazione_della_chiamata_madre() As String
            Get
                Return ResourceManager.GetString("Chiamata_figlia_chiusa_senza_riattivazione_della_chiamata_madre", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Chiamata_modificata_correttamente() As String
            Get
                Return ResourceManager.GetString("Chiamata_modificata_correttamente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Chiamata_riattivata_correttamente() As String
            Get
                Return ResourceManager.GetString("Chiamata_riattivata_correttamente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Chiamata_sospesa_correttamente() As String
            Get
                Return ResourceManager.GetString("Chiamata_sospesa_correttamente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Chiusura_chiamata_modificata_correttamente() As String
            Get
                Return ResourceManager.GetString("Chiusura_chiamata_modificata_correttamente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Chiusura_ticket_modificata_correttamente() As String
            Get
                Return ResourceManager.GetString("Chiusura_ticket_modificata_correttamente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CODICE_ALFANUMERICO_DEL_TIPO_DI_TICKET() As String
            Get
                Return ResourceManager.GetString("CODICE_ALFANUMERICO_DEL_TIPO_DI_TICKET", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CODICE_AREA() As String
            Get
                Return ResourceManager.GetString("CODICE_AREA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CODICE_BUILDING() As String
            Get
                Return ResourceManager.GetString("CODICE_BUILDING", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CODICE_CENTRO_DI_COSTO_DI_1_LIVELLO() As String
            Get
                Return ResourceManager.GetString("CODICE_CENTRO_DI_COSTO_DI_1_LIVELLO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CODICE_CENTRO_DI_COSTO_DI_2_LIVELLO() As String
            Get
                Return ResourceManager.GetString("CODICE_CENTRO_DI_COSTO_DI_2_LIVELLO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CODICE_CENTRO_DI_COSTO_DI_3_LIVELLO() As String
            Get
                Return ResourceManager.GetString("CODICE_CENTRO_DI_COSTO_DI_3_LIVELLO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CODICE_CONTRATTO() As String
            Get
                Return ResourceManager.GetString("CODICE_CONTRATTO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CODICE_COPERTURA() As String
            Get
                Return ResourceManager.GetString("CODICE_COPERTURA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CODICE_DEL_TIPO_DI_TICKET() As String
            Get
                Return ResourceManager.GetString("CODICE_DEL_TIPO_DI_TICKET", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CODICE_FLAG_OGGETTO_HARDWARE() As String
            Get
                Return ResourceManager.GetString("CODICE_FLAG_OGGETTO_HARDWARE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CODICE_FLAG_POSTAZIONE() As String
            Get
                Return ResourceManager.GetString("CODICE_FLAG_POSTAZIONE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CODICE_FLAG_SERVIZIO_ENTERPRISE() As String
            Get
                Return ResourceManager.GetString("CODICE_FLAG_SERVIZIO_ENTERPRISE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CODICE_FLAG_TICKET() As String
            Get
                Return ResourceManager.GetString("CODICE_FLAG_TICKET", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CODICE_FORNITORE_ACQUISTO() As String
            Get
                Return ResourceManager.GetString("CODICE_FORNITORE_ACQUISTO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CODICE_FORNITORE_SUPPORTO() As String
            Get
                Return ResourceManager.GetString("CODICE_FORNITORE_SUPPORTO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CODICE_GRUPPO_DI_SERVIZI() As String
            Get
                Return ResourceManager.GetString("CODICE_GRUPPO_DI_SERVIZI", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CODICE_GRUPPO_DI_SUPPORTO() As String
            Get
                Return ResourceManager.GetString("CODICE_GRUPPO_DI_SUPPORTO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Codice_mancante() As String
            Get
                Return ResourceManager.GetString("Codice_mancante", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CODICE_MODELLO_HARDWARE() As String
            Get
                Return ResourceManager.GetString("CODICE_MODELLO_HARDWARE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CODICE_OGGETTO() As String
            Get
                Return ResourceManager.GetString("CODICE_OGGETTO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CODICE_OGGETTO_HARDWARE() As String
            Get
                Return ResourceManager.GetString("CODICE_OGGETTO_HARDWARE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CODICE_ORGANIZZAZIONE() As String
            Get
                Return ResourceManager.GetString("CODICE_ORGANIZZAZIONE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CODICE_PIANO() As String
            Get
                Return ResourceManager.GetString("CODICE_PIANO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CODICE_POSTAZIONE() As String
            Get
                Return ResourceManager.GetString("CODICE_POSTAZIONE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CODICE_POSTAZIONE_CONTATTO() As String
            Get
                Return ResourceManager.GetString("CODICE_POSTAZIONE_CONTATTO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CODICE_POSTAZIONE_DEL_MANAGER() As String
            Get
                Return ResourceManager.GetString("CODICE_POSTAZIONE_DEL_MANAGER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CODICE_POSTAZIONE_ULTIMA_CONDIVISIONE() As String
            Get
                Return ResourceManager.GetString("CODICE_POSTAZIONE_ULTIMA_CONDIVISIONE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CODICE_PRIORITÀ() As String
            Get
                Return ResourceManager.GetString("CODICE_PRIORITÀ", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CODICE_PRODUTTORE_HARDWARE() As String
            Get
                Return ResourceManager.GetString("CODICE_PRODUTTORE_HARDWARE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CODICE_ROOM() As String
            Get
                Return ResourceManager.GetString("CODICE_ROOM", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CODICE_SERVIZIO_ENTERPRISE() As String
            Get
                Return ResourceManager.GetString("CODICE_SERVIZIO_ENTERPRISE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CODICE_SITO() As String
            Get
                Return ResourceManager.GetString("CODICE_SITO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CODICE_SOSPENSIONE() As String
            Get
                Return ResourceManager.GetString("CODICE_SOSPENSIONE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CODICE_STRINGA_DEL_TIPO_DI_TICKET() As String
            Get
                Return ResourceManager.GetString("CODICE_STRINGA_DEL_TIPO_DI_TICKET", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CODICE_TICKET_ESTERNO() As String
            Get
                Return ResourceManager.GetString("CODICE_TICKET_ESTERNO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CODICE_TIPO_GRUPPO_DI_SUPPORTO_DI_1_LIVELLO() As String
            Get
                Return ResourceManager.GetString("CODICE_TIPO_GRUPPO_DI_SUPPORTO_DI_1_LIVELLO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CODICE_TIPO_GRUPPO_DI_SUPPORTO_DI_2_LIVELLO() As String
            Get
                Return ResourceManager.GetString("CODICE_TIPO_GRUPPO_DI_SUPPORTO_DI_2_LIVELLO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CODICE_TIPO_OGGETTO_HARDWARE() As String
            Get
                Return ResourceManager.GetString("CODICE_TIPO_OGGETTO_HARDWARE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CODICE_TIPO_POSTAZIONE() As String
            Get
                Return ResourceManager.GetString("CODICE_TIPO_POSTAZIONE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CODICE_TIPO_PROBLEMA() As String
            Get
                Return ResourceManager.GetString("CODICE_TIPO_PROBLEMA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CODICE_TIPO_SOLUZIONE() As String
            Get
                Return ResourceManager.GetString("CODICE_TIPO_SOLUZIONE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CODICE_ULTIMO_SERVIZIO_ACCESSORIO_INSERITO_O_RIMOSSO() As String
            Get
                Return ResourceManager.GetString("CODICE_ULTIMO_SERVIZIO_ACCESSORIO_INSERITO_O_RIMOSSO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Comando_eseguito_correttamente() As String
            Get
                Return ResourceManager.GetString("Comando_eseguito_correttamente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Configurazione_modificata_correttamente() As String
            Get
                Return ResourceManager.GetString("Configurazione_modificata_correttamente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Creazione_nuovo_oggetto_hardware() As String
            Get
                Return ResourceManager.GetString("Creazione_nuovo_oggetto_hardware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DATA_ANNULLAMENTO() As String
            Get
                Return ResourceManager.GetString("DATA_ANNULLAMENTO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DATA_APERTURA() As String
            Get
                Return ResourceManager.GetString("DATA_APERTURA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DATA_APPROVAZIONE() As String
            Get
                Return ResourceManager.GetString("DATA_APPROVAZIONE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DATA_ASSEGNAZIONE_CORRENTE() As String
            Get
                Return ResourceManager.GetString("DATA_ASSEGNAZIONE_CORRENTE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DATA_BIOS() As String
            Get
                Return ResourceManager.GetString("DATA_BIOS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DATA_BOLLA() As String
            Get
                Return ResourceManager.GetString("DATA_BOLLA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DATA_CHIUSURA() As String
            Get
                Return ResourceManager.GetString("DATA_CHIUSURA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DATA_CREAZIONE() As String
            Get
                Return ResourceManager.GetString("DATA_CREAZIONE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DATA_DECORRENZA_GARANZIA() As String
            Get
                Return ResourceManager.GetString("DATA_DECORRENZA_GARANZIA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DATA_ELIMINAZIONE() As String
            Get
                Return ResourceManager.GetString("DATA_ELIMINAZIONE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DATA_LAVORAZIONE_CORRENTE() As String
            Get
                Return ResourceManager.GetString("DATA_LAVORAZIONE_CORRENTE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DATA_LIMITE_CHIUSURA() As String
            Get
                Return ResourceManager.GetString("DATA_LIMITE_CHIUSURA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DATA_LIMITE_PRIMA_ASSEGNAZIONE() As String
            Get
                Return ResourceManager.GetString("DATA_LIMITE_PRIMA_ASSEGNAZIONE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DATA_LIMITE_PRIMA_LAVORAZIONE() As String
            Get
                Return ResourceManager.GetString("DATA_LIMITE_PRIMA_LAVORAZIONE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DATA_MODIFICA() As String
            Get
                Return ResourceManager.GetString("DATA_MODIFICA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DATA_PRIMA_ASSEGNAZIONE() As String
            Get
                Return ResourceManager.GetString("DATA_PRIMA_ASSEGNAZIONE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DATA_PRIMA_LAVORAZIONE() As String
            Get
                Return ResourceManager.GetString("DATA_PRIMA_LAVORAZIONE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DATA_RIATTIVAZIONE() As String
            Get
                Return ResourceManager.GetString("DATA_RIATTIVAZIONE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DATA_SCADENZA_ATTIVITÀ() As String
            Get
                Return ResourceManager.GetString("DATA_SCADENZA_ATTIVITÀ", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DATA_SCADENZA_CONTRATTO() As String
            Get
                Return ResourceManager.GetString("DATA_SCADENZA_CONTRATTO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DATA_SCADENZA_GARANZIA() As String
            Get
                Return ResourceManager.GetString("DATA_SCADENZA_GARANZIA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DATA_SOSPENSIONE() As String
            Get
                Return ResourceManager.GetString("DATA_SOSPENSIONE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DATA_ULTIMA_RILEVAZIONE_AUTOMATICA() As String
            Get
                Return ResourceManager.GetString("DATA_ULTIMA_RILEVAZIONE_AUTOMATICA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DATA_ULTIMO_ACCESSO() As String
            Get
                Return ResourceManager.GetString("DATA_ULTIMO_ACCESSO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DATA_VALUTAZIONE() As String
            Get
                Return ResourceManager.GetString("DATA_VALUTAZIONE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DESCRIZIONE_AREA() As String
            Get
                Return ResourceManager.GetString("DESCRIZIONE_AREA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DESCRIZIONE_BUILDING() As String
            Get
                Return ResourceManager.GetString("DESCRIZIONE_BUILDING", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DESCRIZIONE_CONTRATTO() As String
            Get
                Return ResourceManager.GetString("DESCRIZIONE_CONTRATTO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DESCRIZIONE_COPERTURA() As String
            Get
                Return ResourceManager.GetString("DESCRIZIONE_COPERTURA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DESCRIZIONE_DEL_CENTRO_DI_COSTO_DI_1_LIVELLO() As String
            Get
                Return ResourceManager.GetString("DESCRIZIONE_DEL_CENTRO_DI_COSTO_DI_1_LIVELLO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DESCRIZIONE_DEL_CENTRO_DI_COSTO_DI_2_LIVELLO() As String
            Get
                Return ResourceManager.GetString("DESCRIZIONE_DEL_CENTRO_DI_COSTO_DI_2_LIVELLO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DESCRIZIONE_DEL_CENTRO_DI_COSTO_DI_3_LIVELLO() As String
            Get
                Return ResourceManager.GetString("DESCRIZIONE_DEL_CENTRO_DI_COSTO_DI_3_LIVELLO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DESCRIZIONE_DEL_TIPO_DI_TICKET() As String
            Get
                Return ResourceManager.GetString("DESCRIZIONE_DEL_TIPO_DI_TICKET", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DESCRIZIONE_ESTESA_OGGETTO() As String
            Get
                Return ResourceManager.GetString("DESCRIZIONE_ESTESA_OGGETTO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DESCRIZIONE_ESTESA_OGGETTO_HARDWARE() As String
            Get
                Return ResourceManager.GetString("DESCRIZIONE_ESTESA_OGGETTO_HARDWARE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DESCRIZIONE_ESTESA_POSTAZIONE() As String
            Get
                Return ResourceManager.GetString("DESCRIZIONE_ESTESA_POSTAZIONE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DESCRIZIONE_ESTESA_SERVIZIO_ENTERPRISE() As String
            Get
                Return ResourceManager.GetString("DESCRIZIONE_ESTESA_SERVIZIO_ENTERPRISE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DESCRIZIONE_FLAG1() As String
            Get
                Return ResourceManager.GetString("DESCRIZIONE_FLAG1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DESCRIZIONE_FLAG2() As String
            Get
                Return ResourceManager.GetString("DESCRIZIONE_FLAG2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DESCRIZIONE_FLAG3() As String
            Get
                Return ResourceManager.GetString("DESCRIZIONE_FLAG3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DESCRIZIONE_FORNITORE_ACQUISTO() As String
            Get
                Return ResourceManager.GetString("DESCRIZIONE_FORNITORE_ACQUISTO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DESCRIZIONE_FORNITORE_SUPPORTO() As String
            Get
                Return ResourceManager.GetString("DESCRIZIONE_FORNITORE_SUPPORTO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DESCRIZIONE_GRUPPO_DI_SERVIZI() As String
            Get
                Return ResourceManager.GetString("DESCRIZIONE_GRUPPO_DI_SERVIZI", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DESCRIZIONE_GRUPPO_SUPPORTO() As String
            Get
                Return ResourceManager.GetString("DESCRIZIONE_GRUPPO_SUPPORTO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DESCRIZIONE_MODELLO() As String
            Get
                Return ResourceManager.GetString("DESCRIZIONE_MODELLO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DESCRIZIONE_MODELLO_RILEVATA() As String
            Get
                Return ResourceManager.GetString("DESCRIZIONE_MODELLO_RILEVATA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DESCRIZIONE_OGGETTO() As String
            Get
                Return ResourceManager.GetString("DESCRIZIONE_OGGETTO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DESCRIZIONE_OGGETTO_HARDWARE() As String
            Get
                Return ResourceManager.GetString("DESCRIZIONE_OGGETTO_HARDWARE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DESCRIZIONE_OPERATORE_ASSEGNATO() As String
            Get
                Return ResourceManager.GetString("DESCRIZIONE_OPERATORE_ASSEGNATO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DESCRIZIONE_ORGANIZZAZIONE() As String
            Get
                Return ResourceManager.GetString("DESCRIZIONE_ORGANIZZAZIONE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DESCRIZIONE_PIANO() As String
            Get
                Return ResourceManager.GetString("DESCRIZIONE_PIANO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DESCRIZIONE_POSTAZIONE() As String
            Get
                Return ResourceManager.GetString("DESCRIZIONE_POSTAZIONE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DESCRIZIONE_PRIORITÀ() As String
            Get
                Return ResourceManager.GetString("DESCRIZIONE_PRIORITÀ", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DESCRIZIONE_PRODUTTORE() As String
            Get
                Return ResourceManager.GetString("DESCRIZIONE_PRODUTTORE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DESCRIZIONE_PRODUTTORE_RILEVATA() As String
            Get
                Return ResourceManager.GetString("DESCRIZIONE_PRODUTTORE_RILEVATA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DESCRIZIONE_ROOM() As String
            Get
                Return ResourceManager.GetString("DESCRIZIONE_ROOM", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DESCRIZIONE_SERVIZIO_ENTERPRISE() As String
            Get
                Return ResourceManager.GetString("DESCRIZIONE_SERVIZIO_ENTERPRISE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DESCRIZIONE_SITO() As String
            Get
                Return ResourceManager.GetString("DESCRIZIONE_SITO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DESCRIZIONE_SOSPENSIONE() As String
            Get
                Return ResourceManager.GetString("DESCRIZIONE_SOSPENSIONE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DESCRIZIONE_TIPO_GRUPPO_SUPPORTO() As String
            Get
                Return ResourceManager.GetString("DESCRIZIONE_TIPO_GRUPPO_SUPPORTO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DESCRIZIONE_TIPO_HARDWARE() As String
            Get
                Return ResourceManager.GetString("DESCRIZIONE_TIPO_HARDWARE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DESCRIZIONE_TIPO_OGGETTO() As String
            Get
                Return ResourceManager.GetString("DESCRIZIONE_TIPO_OGGETTO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DESCRIZIONE_TIPO_POSTAZIONE() As String
            Get
                Return ResourceManager.GetString("DESCRIZIONE_TIPO_POSTAZIONE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DESCRIZIONE_TIPO_PROBLEMA() As String
            Get
                Return ResourceManager.GetString("DESCRIZIONE_TIPO_PROBLEMA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DESCRIZIONE_TIPO_SOLUZIONE() As String
            Get
                Return ResourceManager.GetString("DESCRIZIONE_TIPO_SOLUZIONE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DESCRIZIONE_ULTIMO_SERVIZIO_ACCESSORIO_INSERITO_O_RIMOSSO() As String
            Get
                Return ResourceManager.GetString("DESCRIZIONE_ULTIMO_SERVIZIO_ACCESSORIO_INSERITO_O_RIMOSSO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Dipartimento() As String
            Get
                Return ResourceManager.GetString("Dipartimento", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Diritti_di_esecuzione_verificati_correttamente() As String
            Get
                Return ResourceManager.GetString("Diritti_di_esecuzione_verificati_correttamente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DOMINIO_O_WORKGROUP() As String
            Get
                Return ResourceManager.GetString("DOMINIO_O_WORKGROUP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DURATA_GARANZIA() As String
            Get
                Return ResourceManager.GetString("DURATA_GARANZIA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_eliminato_correttamente() As String
            Get
                Return ResourceManager.GetString("Elenco_eliminato_correttamente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Eliminato() As String
            Get
                Return ResourceManager.GetString("Eliminato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Email() As String
            Get
                Return ResourceManager.GetString("Email", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EMAIL_CONTATTO_ALTERNATIVO() As String
            Get
                Return ResourceManager.GetString("EMAIL_CONTATTO_ALTERNATIVO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EMAIL_FORNITORE_ACQUISTO() As String
            Get
                Return ResourceManager.GetString("EMAIL_FORNITORE_ACQUISTO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EMAIL_FORNITORE_SUPPORTO() As String
            Get
                Return ResourceManager.GetString("EMAIL_FORNITORE_SUPPORTO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EMAIL_GRUPPO_SUPPORTO() As String
            Get
                Return ResourceManager.GetString("EMAIL_GRUPPO_SUPPORTO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EMAIL_UTENTE() As String
            Get
                Return ResourceManager.GetString("EMAIL_UTENTE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EREDITA_CENTRI_COSTO_DA_PROPRIETARIO() As String
            Get
                Return ResourceManager.GetString("EREDITA_CENTRI_COSTO_DA_PROPRIETARIO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EREDITA_PROPRIETARIO_DA_POSTAZIONE() As String
            Get
                Return ResourceManager.GetString("EREDITA_PROPRIETARIO_DA_POSTAZIONE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore_durante_il_controllo_delle_richieste_di_riavvio_in_sospeso() As String
            Get
                Return ResourceManager.GetString("Errore_durante_il_controllo_delle_richieste_di_riavvio_in_sospeso", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore_durante_il_recupero_del_numero_delle_chiamate_già_aperte_per_questo_oggetto() As String
            Get
                Return ResourceManager.GetString("Errore_durante_il_recupero_del_numero_delle_chiamate_già_aperte_per_questo_oggetto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore_durante_il_recupero_del_numero_delle_chiamate_già_aperte_per_questo_oggetto_hardware_il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Errore_durante_il_recupero_del_numero_delle_chiamate_già_aperte_per_questo_oggetto_h" &
                        "ardware_il_sistema_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore_durante_il_recupero_delle_informazioni_dell_organizzazione_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Errore_durante_il_recupero_delle_informazioni_dell_organizzazione_Il_sistema_ha_rispo" &
                        "sto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore_durante_la_lettura_della_chiave() As String
            Get
                Return ResourceManager.GetString("Errore_durante_la_lettura_della_chiave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore_durante_la_lettura_della_chiave_LocalMachine_Software_con_parametro_di_scrittura() As String
            Get
                Return ResourceManager.GetString("Errore_durante_la_lettura_della_chiave_LocalMachine_Software_con_parametro_di_scritt" &
                        "ura", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore_durante_la_lettura_della_posizione_del_cluster_di_Microsoft_SQL_Il_sistema_è_un_cluster_ma_non_è_stato_possibile_leggere_il_nome_del_server_virtuale() As String
            Get
                Return ResourceManager.GetString("Errore_durante_la_lettura_della_posizione_del_cluster_di_Microsoft_SQL_Il_sistema_è_" &
                        "un_cluster_ma_non_è_stato_possibile_leggere_il_nome_del_server_virtuale", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore_interno_il_codice_di_errore_001_non_dovrebbe_essere_processato_in_questo_modo() As String
            Get
                Return ResourceManager.GetString("Errore_interno_il_codice_di_errore_001_non_dovrebbe_essere_processato_in_questo_modo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore_interno_il_codice_di_errore_002_non_dovrebbe_essere_processato_in_questo_modo() As String
            Get
                Return ResourceManager.GetString("Errore_interno_il_codice_di_errore_002_non_dovrebbe_essere_processato_in_questo_modo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore_non_specificato() As String
            Get
                Return ResourceManager.GetString("Errore_non_specificato", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
