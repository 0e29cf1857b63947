Option Strict On
Option Explicit On

Namespace My.Resources

    Partial Friend Module Resources

        '''<summary>
        '''  Cerca una stringa localizzata simile a Utente NT.
        '''</summary>
        Friend ReadOnly Property Utente_NT() As String
            Get
                Return ResourceManager.GetString("Utente_NT", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Utente o gruppo.
        '''</summary>
        Friend ReadOnly Property Utente_o_gruppo() As String
            Get
                Return ResourceManager.GetString("Utente_o_gruppo", resourceCulture)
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
        '''  Cerca una stringa localizzata simile a Utenti che possono vedere il ticket.
        '''</summary>
        Friend ReadOnly Property Utenti_che_possono_vedere_il_ticket() As String
            Get
                Return ResourceManager.GetString("Utenti_che_possono_vedere_il_ticket", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Utilizza un contratto di supporto.
        '''</summary>
        Friend ReadOnly Property Utilizza_un_contratto_di_supporto() As String
            Get
                Return ResourceManager.GetString("Utilizza_un_contratto_di_supporto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Utilizza un fornitore.
        '''</summary>
        Friend ReadOnly Property Utilizza_un_fornitore() As String
            Get
                Return ResourceManager.GetString("Utilizza_un_fornitore", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Utilizzabile con contratto di assistenza.
        '''</summary>
        Friend ReadOnly Property Utilizzabile_con_contratto_di_assistenza() As String
            Get
                Return ResourceManager.GetString("Utilizzabile_con_contratto_di_assistenza", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Utilizzabile con fornitore.
        '''</summary>
        Friend ReadOnly Property Utilizzabile_con_fornitore() As String
            Get
                Return ResourceManager.GetString("Utilizzabile_con_fornitore", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Utilizzabile con fornitore e contratto.
        '''</summary>
        Friend ReadOnly Property Utilizzabile_con_fornitore_e_contratto() As String
            Get
                Return ResourceManager.GetString("Utilizzabile_con_fornitore_e_contratto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Utilizzabile per gli oggetti hardware.
        '''</summary>
        Friend ReadOnly Property Utilizzabile_per_gli_oggetti_hardware() As String
            Get
                Return ResourceManager.GetString("Utilizzabile_per_gli_oggetti_hardware", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Utilizzabile per gli oggetti hardware contenuti nei servizi enterprise.
        '''</summary>
        Friend ReadOnly Property Utilizzabile_per_gli_oggetti_hardware_contenuti_nei_Servizi_Enterprise() As String
            Get
                Return ResourceManager.GetString("Utilizzabile_per_gli_oggetti_hardware_contenuti_nei_Servizi_Enterprise", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Utilizzabile per gli oggetti hardware contenuti nelle postazioni.
        '''</summary>
        Friend ReadOnly Property Utilizzabile_per_gli_oggetti_hardware_contenuti_nelle_postazioni() As String
            Get
                Return ResourceManager.GetString("Utilizzabile_per_gli_oggetti_hardware_contenuti_nelle_postazioni", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Utilizzabile per i servizi enterprise.
        '''</summary>
        Friend ReadOnly Property Utilizzabile_per_i_servizi_enterprise() As String
            Get
                Return ResourceManager.GetString("Utilizzabile_per_i_servizi_enterprise", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Utilizzabile per le postazioni.
        '''</summary>
        Friend ReadOnly Property Utilizzabile_per_le_postazioni() As String
            Get
                Return ResourceManager.GetString("Utilizzabile_per_le_postazioni", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Utilizzabile per le postazioni contenute nei servizi enterprise.
        '''</summary>
        Friend ReadOnly Property Utilizzabile_per_le_postazioni_contenute_nei_servizi_enterprise() As String
            Get
                Return ResourceManager.GetString("Utilizzabile_per_le_postazioni_contenute_nei_servizi_enterprise", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Utilizzabile senza contratto di assistenza.
        '''</summary>
        Friend ReadOnly Property Utilizzabile_senza_contratto_di_assistenza() As String
            Get
                Return ResourceManager.GetString("Utilizzabile_senza_contratto_di_assistenza", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Utilizzabile senza fornitore.
        '''</summary>
        Friend ReadOnly Property Utilizzabile_senza_fornitore() As String
            Get
                Return ResourceManager.GetString("Utilizzabile_senza_fornitore", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Utilizzabile senza fornitore e contratto.
        '''</summary>
        Friend ReadOnly Property Utilizzabile_senza_fornitore_e_contratto() As String
            Get
                Return ResourceManager.GetString("Utilizzabile_senza_fornitore_e_contratto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a UUID.
        '''</summary>
        Friend ReadOnly Property UUID() As String
            Get
                Return ResourceManager.GetString("UUID", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a UUID da.
        '''</summary>
        Friend ReadOnly Property UUID_da() As String
            Get
                Return ResourceManager.GetString("UUID_da", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a UUID rilevato.
        '''</summary>
        Friend ReadOnly Property UUID_rilevato() As String
            Get
                Return ResourceManager.GetString("UUID_rilevato", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a UUID rilevato da.
        '''</summary>
        Friend ReadOnly Property UUID_rilevato_da() As String
            Get
                Return ResourceManager.GetString("UUID_rilevato_da", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a VALORE_NON_TROVATO.
        '''</summary>
        Friend ReadOnly Property VALORE_NON_TROVATO() As String
            Get
                Return ResourceManager.GetString("VALORE_NON_TROVATO", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Valuta.
        '''</summary>
        Friend ReadOnly Property Valuta() As String
            Get
                Return ResourceManager.GetString("Valuta", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Valuta comunque.
        '''</summary>
        Friend ReadOnly Property Valuta_comunque() As String
            Get
                Return ResourceManager.GetString("Valuta_comunque", resourceCulture)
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
        '''  Cerca una stringa localizzata simile a Velocità.
        '''</summary>
        Friend ReadOnly Property Velocità() As String
            Get
                Return ResourceManager.GetString("Velocità", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Velocità CPU.
        '''</summary>
        Friend ReadOnly Property Velocità_CPU() As String
            Get
                Return ResourceManager.GetString("Velocità_CPU", resourceCulture)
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
        '''  Cerca una stringa localizzata simile a Verificare che il server di posta sia raggiungibile dal Database di LanleRix.
        '''</summary>
        Friend ReadOnly Property Verificare_che_il_server_di_posta_sia_raggiungibile_dal_database_di_LanleRix() As String
            Get
                Return ResourceManager.GetString("Verificare_che_il_server_di_posta_sia_raggiungibile_dal_database_di_LanleRix", resourceCulture)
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
        '''  Cerca una stringa localizzata simile a Versione BIOS.
        '''</summary>
        Friend ReadOnly Property Versione_BIOS() As String
            Get
                Return ResourceManager.GetString("Versione_BIOS", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Versione BIOS da.
        '''</summary>
        Friend ReadOnly Property Versione_BIOS_da() As String
            Get
                Return ResourceManager.GetString("Versione_BIOS_da", resourceCulture)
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
        '''  Cerca una stringa localizzata simile a Versione del sistema operativo.
        '''</summary>
        Friend ReadOnly Property Versione_del_sistema_operativo() As String
            Get
                Return ResourceManager.GetString("Versione_del_sistema_operativo", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Versione minima richiesta.
        '''</summary>
        Friend ReadOnly Property Versione_minima_richiesta() As String
            Get
                Return ResourceManager.GetString("Versione_minima_richiesta", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Versione richiesta per il database.
        '''</summary>
        Friend ReadOnly Property Versione_richiesta_per_il_database() As String
            Get
                Return ResourceManager.GetString("Versione_richiesta_per_il_database", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Versione sistema operativo da.
        '''</summary>
        Friend ReadOnly Property Versione_sistema_operativo_da() As String
            Get
                Return ResourceManager.GetString("Versione_sistema_operativo_da", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a View definition.
        '''</summary>
        Friend ReadOnly Property View_definition() As String
            Get
                Return ResourceManager.GetString("View_definition", resourceCulture)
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
        '''  Cerca una stringa localizzata simile a Vita di un oggetto nella lista di approvazione (minuti).
        '''</summary>
        Friend ReadOnly Property Vita_di_un_oggetto_nella_lista_di_approvazione_minuti() As String
            Get
                Return ResourceManager.GetString("Vita_di_un_oggetto_nella_lista_di_approvazione_minuti", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Vuoi caricarlo.
        '''</summary>
        Friend ReadOnly Property Vuoi_caricarlo() As String
            Get
                Return ResourceManager.GetString("Vuoi_caricarlo", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Vuoi fermarlo.
        '''</summary>
        Friend ReadOnly Property Vuoi_fermarlo() As String
            Get
                Return ResourceManager.GetString("Vuoi_fermarlo", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Vuoi proseguire.
        '''</summary>
        Friend ReadOnly Property Vuoi_proseguire() As String
            Get
                Return ResourceManager.GetString("Vuoi_proseguire", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Vuoi resettare la porta TCP con il valore predefinito?.
        '''</summary>
        Friend ReadOnly Property Vuoi_resettare_la_porta_TCP_con_il_valore_predefinito() As String
            Get
                Return ResourceManager.GetString("Vuoi_resettare_la_porta_TCP_con_il_valore_predefinito", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Vuoi rimuovere il Manager da questa postazione?.
        '''</summary>
        Friend ReadOnly Property Vuoi_rimuovere_il_manager_da_questa_postazione() As String
            Get
                Return ResourceManager.GetString("Vuoi_rimuovere_il_manager_da_questa_postazione", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Vuoi rimuovere il proprietario da quest&apos;oggetto?.
        '''</summary>
        Friend ReadOnly Property Vuoi_rimuovere_il_proprietario_da_quest_oggetto() As String
            Get
                Return ResourceManager.GetString("Vuoi_rimuovere_il_proprietario_da_quest_oggetto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Vuoi rimuovere l&apos;oggetto ?.
        '''</summary>
        Friend ReadOnly Property Vuoi_rimuovere_l_oggetto() As String
            Get
                Return ResourceManager.GetString("Vuoi_rimuovere_l_oggetto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Vuoi ripristinare il valore predefinito per questa impostazione?.
        '''</summary>
        Friend ReadOnly Property Vuoi_ripristinare_il_valore_predefinito_per_questa_impostazione() As String
            Get
                Return ResourceManager.GetString("Vuoi_ripristinare_il_valore_predefinito_per_questa_impostazione", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Vuoi riprovare.
        '''</summary>
        Friend ReadOnly Property Vuoi_riprovare() As String
            Get
                Return ResourceManager.GetString("Vuoi_riprovare", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Vuoi sostituire i dati correnti con quelli ereditati dal proprietario.
        '''</summary>
        Friend ReadOnly Property Vuoi_sostituire_i_dati_correnti_con_quelli_ereditati_dal_proprietario() As String
            Get
                Return ResourceManager.GetString("Vuoi_sostituire_i_dati_correnti_con_quelli_ereditati_dal_proprietario", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Vuoi sostituire i dati correnti con quelli ereditati dalla postazione.
        '''</summary>
        Friend ReadOnly Property Vuoi_sostituire_i_dati_correnti_con_quelli_ereditati_dalla_postazione() As String
            Get
                Return ResourceManager.GetString("Vuoi_sostituire_i_dati_correnti_con_quelli_ereditati_dalla_postazione", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Vuoi sovrascrivere questa WorkInfo.
        '''</summary>
        Friend ReadOnly Property Vuoi_sovrascrivere_questa_WorkInfo() As String
            Get
                Return ResourceManager.GetString("Vuoi_sovrascrivere_questa_WorkInfo", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Vuoi sovrascriverlo.
        '''</summary>
        Friend ReadOnly Property Vuoi_sovrascriverlo() As String
            Get
                Return ResourceManager.GetString("Vuoi_sovrascriverlo", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Vuoi visualizzare la postazione selezionata?.
        '''</summary>
        Friend ReadOnly Property Vuoi_visualizzare_la_postazione_selezionata() As String
            Get
                Return ResourceManager.GetString("Vuoi_visualizzare_la_postazione_selezionata", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Vuoi visualizzare le proprietà globali dell&apos;oggetto.
        '''</summary>
        Friend ReadOnly Property Vuoi_visualizzare_le_proprietà_globali_dell_oggetto() As String
            Get
                Return ResourceManager.GetString("Vuoi_visualizzare_le_proprietà_globali_dell_oggetto", resourceCulture)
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
