Option Strict On
Option Explicit On

Namespace My.Resources

    Partial Friend Module Resources

        Friend ReadOnly Property Elenco_oggetti_hardware_in_attesa_di_approvazione_di() As String
            Get
                Return ResourceManager.GetString("Elenco_oggetti_hardware_in_attesa_di_approvazione_di", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_oggetti_hardware_per_area() As String
            Get
                Return ResourceManager.GetString("Elenco_oggetti_hardware_per_area", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_oggetti_hardware_per_building() As String
            Get
                Return ResourceManager.GetString("Elenco_oggetti_hardware_per_building", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_oggetti_hardware_per_centro_di_costo_di_primo_livello() As String
            Get
                Return ResourceManager.GetString("Elenco_oggetti_hardware_per_centro_di_costo_di_primo_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_oggetti_hardware_per_centro_di_costo_di_secondo_livello() As String
            Get
                Return ResourceManager.GetString("Elenco_oggetti_hardware_per_centro_di_costo_di_secondo_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_oggetti_hardware_per_centro_di_costo_di_terzo_livello() As String
            Get
                Return ResourceManager.GetString("Elenco_oggetti_hardware_per_centro_di_costo_di_terzo_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_oggetti_hardware_per_contratto() As String
            Get
                Return ResourceManager.GetString("Elenco_oggetti_hardware_per_contratto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_oggetti_hardware_per_esportazione_Organizzazione() As String
            Get
                Return ResourceManager.GetString("Elenco_oggetti_hardware_per_esportazione_Organizzazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_oggetti_hardware_per_flag() As String
            Get
                Return ResourceManager.GetString("Elenco_oggetti_hardware_per_flag", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_oggetti_hardware_per_fornitore() As String
            Get
                Return ResourceManager.GetString("Elenco_oggetti_hardware_per_fornitore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_oggetti_hardware_per_gruppo_di_oggetti() As String
            Get
                Return ResourceManager.GetString("Elenco_oggetti_hardware_per_gruppo_di_oggetti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_oggetti_hardware_per_gruppo_di_servizi() As String
            Get
                Return ResourceManager.GetString("Elenco_oggetti_hardware_per_gruppo_di_servizi", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_oggetti_hardware_per_gruppo_di_supporto() As String
            Get
                Return ResourceManager.GetString("Elenco_oggetti_hardware_per_gruppo_di_supporto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_oggetti_hardware_per_modello() As String
            Get
                Return ResourceManager.GetString("Elenco_oggetti_hardware_per_modello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_oggetti_hardware_per_organizzazione() As String
            Get
                Return ResourceManager.GetString("Elenco_oggetti_hardware_per_organizzazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_oggetti_hardware_per_piano() As String
            Get
                Return ResourceManager.GetString("Elenco_oggetti_hardware_per_piano", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_oggetti_hardware_per_postazione() As String
            Get
                Return ResourceManager.GetString("Elenco_oggetti_hardware_per_postazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_oggetti_hardware_per_postazione_scarico_anno() As String
            Get
                Return ResourceManager.GetString("Elenco_oggetti_hardware_per_postazione_scarico_anno", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_oggetti_hardware_per_postazioni_di_tipo_contenitore_in_ingresso() As String
            Get
                Return ResourceManager.GetString("Elenco_oggetti_hardware_per_postazioni_di_tipo_contenitore_in_ingresso", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_oggetti_hardware_per_postazioni_in_ingresso() As String
            Get
                Return ResourceManager.GetString("Elenco_oggetti_hardware_per_postazioni_in_ingresso", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_oggetti_hardware_per_produttore() As String
            Get
                Return ResourceManager.GetString("Elenco_oggetti_hardware_per_produttore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_oggetti_hardware_per_room() As String
            Get
                Return ResourceManager.GetString("Elenco_oggetti_hardware_per_room", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_oggetti_hardware_per_servizio_enterprise() As String
            Get
                Return ResourceManager.GetString("Elenco_oggetti_hardware_per_servizio_enterprise", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_oggetti_hardware_per_sito() As String
            Get
                Return ResourceManager.GetString("Elenco_oggetti_hardware_per_sito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_oggetti_hardware_per_tipo_copertura() As String
            Get
                Return ResourceManager.GetString("Elenco_oggetti_hardware_per_tipo_copertura", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_oggetti_hardware_per_tipo_di_gruppo_di_supporto_di_primo_livello() As String
            Get
                Return ResourceManager.GetString("Elenco_oggetti_hardware_per_tipo_di_gruppo_di_supporto_di_primo_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_oggetti_hardware_per_tipo_di_gruppo_di_supporto_di_secondo_livello() As String
            Get
                Return ResourceManager.GetString("Elenco_oggetti_hardware_per_tipo_di_gruppo_di_supporto_di_secondo_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_oggetti_hardware_per_tipo_hardware() As String
            Get
                Return ResourceManager.GetString("Elenco_oggetti_hardware_per_tipo_hardware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_oggetti_hardware_per_tipo_priorità() As String
            Get
                Return ResourceManager.GetString("Elenco_oggetti_hardware_per_tipo_priorità", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_operatori() As String
            Get
                Return ResourceManager.GetString("Elenco_operatori", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_postazioni_approvate_di() As String
            Get
                Return ResourceManager.GetString("Elenco_postazioni_approvate_di", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_postazioni_contenute_nella_posizione_di_ingresso() As String
            Get
                Return ResourceManager.GetString("Elenco_postazioni_contenute_nella_posizione_di_ingresso", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_postazioni_contenute_nella_posizione_di_uscita() As String
            Get
                Return ResourceManager.GetString("Elenco_postazioni_contenute_nella_posizione_di_uscita", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_postazioni_contenute_nella_posizione_di_uscita_per_l_anno() As String
            Get
                Return ResourceManager.GetString("Elenco_postazioni_contenute_nella_posizione_di_uscita_per_l_anno", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_postazioni_di_tipo_contenitore_contenute_nella_posizione_di_ingresso() As String
            Get
                Return ResourceManager.GetString("Elenco_postazioni_di_tipo_contenitore_contenute_nella_posizione_di_ingresso", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_postazioni_di_tipo_contenitore_contenute_nella_posizione_di_uscita() As String
            Get
                Return ResourceManager.GetString("Elenco_postazioni_di_tipo_contenitore_contenute_nella_posizione_di_uscita", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_postazioni_di_tipo_contenitore_contenute_nella_posizione_di_uscita_per_l_anno() As String
            Get
                Return ResourceManager.GetString("Elenco_postazioni_di_tipo_contenitore_contenute_nella_posizione_di_uscita_per_l_anno", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_postazioni_globale() As String
            Get
                Return ResourceManager.GetString("Elenco_postazioni_globale", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_postazioni_in_attesa_di_approvazione_di() As String
            Get
                Return ResourceManager.GetString("Elenco_postazioni_in_attesa_di_approvazione_di", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_postazioni_per_area() As String
            Get
                Return ResourceManager.GetString("Elenco_postazioni_per_area", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_postazioni_per_building() As String
            Get
                Return ResourceManager.GetString("Elenco_postazioni_per_building", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_postazioni_per_centro_di_costo_di_primo_livello() As String
            Get
                Return ResourceManager.GetString("Elenco_postazioni_per_centro_di_costo_di_primo_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_postazioni_per_centro_di_costo_di_primo_livello_solo_contenitori() As String
            Get
                Return ResourceManager.GetString("Elenco_postazioni_per_centro_di_costo_di_primo_livello_solo_contenitori", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_postazioni_per_centro_di_costo_di_secondo_livello() As String
            Get
                Return ResourceManager.GetString("Elenco_postazioni_per_centro_di_costo_di_secondo_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_postazioni_per_centro_di_costo_di_secondo_livello_solo_contenitori() As String
            Get
                Return ResourceManager.GetString("Elenco_postazioni_per_centro_di_costo_di_secondo_livello_solo_contenitori", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_postazioni_per_centro_di_costo_di_terzo_livello() As String
            Get
                Return ResourceManager.GetString("Elenco_postazioni_per_centro_di_costo_di_terzo_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_postazioni_per_centro_di_costo_di_terzo_livello_solo_contenitori() As String
            Get
                Return ResourceManager.GetString("Elenco_postazioni_per_centro_di_costo_di_terzo_livello_solo_contenitori", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_postazioni_per_contratto() As String
            Get
                Return ResourceManager.GetString("Elenco_postazioni_per_contratto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_postazioni_per_flag1() As String
            Get
                Return ResourceManager.GetString("Elenco_postazioni_per_flag1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_postazioni_per_flag1_solo_contenitori() As String
            Get
                Return ResourceManager.GetString("Elenco_postazioni_per_flag1_solo_contenitori", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_postazioni_per_flag2() As String
            Get
                Return ResourceManager.GetString("Elenco_postazioni_per_flag2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_postazioni_per_flag2_solo_contenitori() As String
            Get
                Return ResourceManager.GetString("Elenco_postazioni_per_flag2_solo_contenitori", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_postazioni_per_flag3() As String
            Get
                Return ResourceManager.GetString("Elenco_postazioni_per_flag3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_postazioni_per_flag3_solo_contenitori() As String
            Get
                Return ResourceManager.GetString("Elenco_postazioni_per_flag3_solo_contenitori", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_postazioni_per_fornitore() As String
            Get
                Return ResourceManager.GetString("Elenco_postazioni_per_fornitore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_postazioni_per_gruppo_di_servizi() As String
            Get
                Return ResourceManager.GetString("Elenco_postazioni_per_gruppo_di_servizi", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_postazioni_per_gruppo_di_supporto() As String
            Get
                Return ResourceManager.GetString("Elenco_postazioni_per_gruppo_di_supporto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_postazioni_per_organizzazione() As String
            Get
                Return ResourceManager.GetString("Elenco_postazioni_per_organizzazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_postazioni_per_piano() As String
            Get
                Return ResourceManager.GetString("Elenco_postazioni_per_piano", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_postazioni_per_room() As String
            Get
                Return ResourceManager.GetString("Elenco_postazioni_per_room", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_postazioni_per_ruolo_tecnico() As String
            Get
                Return ResourceManager.GetString("Elenco_postazioni_per_ruolo_tecnico", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_postazioni_per_servizio_enterprise() As String
            Get
                Return ResourceManager.GetString("Elenco_postazioni_per_servizio_enterprise", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_postazioni_per_sito() As String
            Get
                Return ResourceManager.GetString("Elenco_postazioni_per_sito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_postazioni_per_tipo_di_copertura() As String
            Get
                Return ResourceManager.GetString("Elenco_postazioni_per_tipo_di_copertura", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_postazioni_per_tipo_di_gruppo_di_supporto_di_primo_livello() As String
            Get
                Return ResourceManager.GetString("Elenco_postazioni_per_tipo_di_gruppo_di_supporto_di_primo_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_postazioni_per_tipo_di_gruppo_di_supporto_di_secondo_livello() As String
            Get
                Return ResourceManager.GetString("Elenco_postazioni_per_tipo_di_gruppo_di_supporto_di_secondo_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_postazioni_per_tipo_di_postazione() As String
            Get
                Return ResourceManager.GetString("Elenco_postazioni_per_tipo_di_postazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_postazioni_per_tipo_di_priorità() As String
            Get
                Return ResourceManager.GetString("Elenco_postazioni_per_tipo_di_priorità", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_servizi() As String
            Get
                Return ResourceManager.GetString("Elenco_servizi", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_servizi_enterprise_di_proprietà_dell_utente_associato_alla_postazione() As String
            Get
                Return ResourceManager.GetString("Elenco_servizi_enterprise_di_proprietà_dell_utente_associato_alla_postazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_servizi_enterprise_di_proprietà_della_postazione() As String
            Get
                Return ResourceManager.GetString("Elenco_servizi_enterprise_di_proprietà_della_postazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_servizi_per_area() As String
            Get
                Return ResourceManager.GetString("Elenco_servizi_per_area", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_servizi_per_building() As String
            Get
                Return ResourceManager.GetString("Elenco_servizi_per_building", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_servizi_per_centro_di_costo_di_primo_livello() As String
            Get
                Return ResourceManager.GetString("Elenco_servizi_per_centro_di_costo_di_primo_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_servizi_per_centro_di_costo_di_secondo_livello() As String
            Get
                Return ResourceManager.GetString("Elenco_servizi_per_centro_di_costo_di_secondo_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_servizi_per_centro_di_costo_di_terzo_livello() As String
            Get
                Return ResourceManager.GetString("Elenco_servizi_per_centro_di_costo_di_terzo_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_servizi_per_flag1() As String
            Get
                Return ResourceManager.GetString("Elenco_servizi_per_flag1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_servizi_per_flag2() As String
            Get
                Return ResourceManager.GetString("Elenco_servizi_per_flag2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_servizi_per_flag3() As String
            Get
                Return ResourceManager.GetString("Elenco_servizi_per_flag3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_servizi_per_fornitore() As String
            Get
                Return ResourceManager.GetString("Elenco_servizi_per_fornitore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_servizi_per_gruppo_di_oggetti() As String
            Get
                Return ResourceManager.GetString("Elenco_servizi_per_gruppo_di_oggetti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_servizi_per_gruppo_di_servizi() As String
            Get
                Return ResourceManager.GetString("Elenco_servizi_per_gruppo_di_servizi", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_servizi_per_modello() As String
            Get
                Return ResourceManager.GetString("Elenco_servizi_per_modello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_servizi_per_organizzazione() As String
            Get
                Return ResourceManager.GetString("Elenco_servizi_per_organizzazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_servizi_per_piano() As String
            Get
                Return ResourceManager.GetString("Elenco_servizi_per_piano", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_servizi_per_postazione() As String
            Get
                Return ResourceManager.GetString("Elenco_servizi_per_postazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_servizi_per_produttore() As String
            Get
                Return ResourceManager.GetString("Elenco_servizi_per_produttore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_servizi_per_room() As String
            Get
                Return ResourceManager.GetString("Elenco_servizi_per_room", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_servizi_per_servizio_enterprise() As String
            Get
                Return ResourceManager.GetString("Elenco_servizi_per_servizio_enterprise", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_servizi_per_sistema() As String
            Get
                Return ResourceManager.GetString("Elenco_servizi_per_sistema", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_servizi_per_sito() As String
            Get
                Return ResourceManager.GetString("Elenco_servizi_per_sito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_servizi_per_tipo_hardware() As String
            Get
                Return ResourceManager.GetString("Elenco_servizi_per_tipo_hardware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_sistemi_hardware_per_area() As String
            Get
                Return ResourceManager.GetString("Elenco_sistemi_hardware_per_area", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_sistemi_hardware_per_building() As String
            Get
                Return ResourceManager.GetString("Elenco_sistemi_hardware_per_building", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_sistemi_hardware_per_centro_di_costo_di_primo_livello() As String
            Get
                Return ResourceManager.GetString("Elenco_sistemi_hardware_per_centro_di_costo_di_primo_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_sistemi_hardware_per_centro_di_costo_di_secondo_livello() As String
            Get
                Return ResourceManager.GetString("Elenco_sistemi_hardware_per_centro_di_costo_di_secondo_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_sistemi_hardware_per_centro_di_costo_di_terzo_livello() As String
            Get
                Return ResourceManager.GetString("Elenco_sistemi_hardware_per_centro_di_costo_di_terzo_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_sistemi_hardware_per_Flag1() As String
            Get
                Return ResourceManager.GetString("Elenco_sistemi_hardware_per_Flag1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_sistemi_hardware_per_Flag2() As String
            Get
                Return ResourceManager.GetString("Elenco_sistemi_hardware_per_Flag2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_sistemi_hardware_per_Flag3() As String
            Get
                Return ResourceManager.GetString("Elenco_sistemi_hardware_per_Flag3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_sistemi_hardware_per_fornitore() As String
            Get
                Return ResourceManager.GetString("Elenco_sistemi_hardware_per_fornitore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_sistemi_hardware_per_gruppo_di_oggetti() As String
            Get
                Return ResourceManager.GetString("Elenco_sistemi_hardware_per_gruppo_di_oggetti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_sistemi_hardware_per_gruppo_di_servizi() As String
            Get
                Return ResourceManager.GetString("Elenco_sistemi_hardware_per_gruppo_di_servizi", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_sistemi_hardware_per_modello() As String
            Get
                Return ResourceManager.GetString("Elenco_sistemi_hardware_per_modello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_sistemi_hardware_per_organizzazione() As String
            Get
                Return ResourceManager.GetString("Elenco_sistemi_hardware_per_organizzazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_sistemi_hardware_per_piano() As String
            Get
                Return ResourceManager.GetString("Elenco_sistemi_hardware_per_piano", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_sistemi_hardware_per_postazione() As String
            Get
                Return ResourceManager.GetString("Elenco_sistemi_hardware_per_postazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_sistemi_hardware_per_produttore() As String
            Get
                Return ResourceManager.GetString("Elenco_sistemi_hardware_per_produttore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_sistemi_hardware_per_room() As String
            Get
                Return ResourceManager.GetString("Elenco_sistemi_hardware_per_room", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_sistemi_hardware_per_servizio_enterprise() As String
            Get
                Return ResourceManager.GetString("Elenco_sistemi_hardware_per_servizio_enterprise", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_sistemi_hardware_per_sito() As String
            Get
                Return ResourceManager.GetString("Elenco_sistemi_hardware_per_sito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_sistemi_hardware_per_tipo_hardware() As String
            Get
                Return ResourceManager.GetString("Elenco_sistemi_hardware_per_tipo_hardware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_sistemi_operativi_per_area() As String
            Get
                Return ResourceManager.GetString("Elenco_sistemi_operativi_per_area", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_sistemi_operativi_per_building() As String
            Get
                Return ResourceManager.GetString("Elenco_sistemi_operativi_per_building", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_sistemi_operativi_per_centro_di_costo_di_primo_livello() As String
            Get
                Return ResourceManager.GetString("Elenco_sistemi_operativi_per_centro_di_costo_di_primo_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_sistemi_operativi_per_centro_di_costo_di_secondo_livello() As String
            Get
                Return ResourceManager.GetString("Elenco_sistemi_operativi_per_centro_di_costo_di_secondo_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_sistemi_operativi_per_centro_di_costo_di_terzo_livello() As String
            Get
                Return ResourceManager.GetString("Elenco_sistemi_operativi_per_centro_di_costo_di_terzo_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_sistemi_operativi_per_Flag1() As String
            Get
                Return ResourceManager.GetString("Elenco_sistemi_operativi_per_Flag1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_sistemi_operativi_per_Flag2() As String
            Get
                Return ResourceManager.GetString("Elenco_sistemi_operativi_per_Flag2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_sistemi_operativi_per_Flag3() As String
            Get
                Return ResourceManager.GetString("Elenco_sistemi_operativi_per_Flag3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_sistemi_operativi_per_fornitore() As String
            Get
                Return ResourceManager.GetString("Elenco_sistemi_operativi_per_fornitore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_sistemi_operativi_per_gruppo_di_oggetti() As String
            Get
                Return ResourceManager.GetString("Elenco_sistemi_operativi_per_gruppo_di_oggetti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_sistemi_operativi_per_gruppo_di_servizi() As String
            Get
                Return ResourceManager.GetString("Elenco_sistemi_operativi_per_gruppo_di_servizi", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_sistemi_operativi_per_modello() As String
            Get
                Return ResourceManager.GetString("Elenco_sistemi_operativi_per_modello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_sistemi_operativi_per_organizzazione() As String
            Get
                Return ResourceManager.GetString("Elenco_sistemi_operativi_per_organizzazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_sistemi_operativi_per_piano() As String
            Get
                Return ResourceManager.GetString("Elenco_sistemi_operativi_per_piano", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_sistemi_operativi_per_postazione() As String
            Get
                Return ResourceManager.GetString("Elenco_sistemi_operativi_per_postazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_sistemi_operativi_per_produttore() As String
            Get
                Return ResourceManager.GetString("Elenco_sistemi_operativi_per_produttore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_sistemi_operativi_per_room() As String
            Get
                Return ResourceManager.GetString("Elenco_sistemi_operativi_per_room", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_sistemi_operativi_per_servizio_enterprise() As String
            Get
                Return ResourceManager.GetString("Elenco_sistemi_operativi_per_servizio_enterprise", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_sistemi_operativi_per_sito() As String
            Get
                Return ResourceManager.GetString("Elenco_sistemi_operativi_per_sito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_sistemi_operativi_per_tipo_hardware() As String
            Get
                Return ResourceManager.GetString("Elenco_sistemi_operativi_per_tipo_hardware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_ticket_aperti_per_gruppo_di_servizi_enterprise() As String
            Get
                Return ResourceManager.GetString("Elenco_ticket_aperti_per_gruppo_di_servizi_enterprise", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_ticket_aperti_per_servizio_enterprise() As String
            Get
                Return ResourceManager.GetString("Elenco_ticket_aperti_per_servizio_enterprise", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_ticket_aperti_per_tipo_di_postazione() As String
            Get
                Return ResourceManager.GetString("Elenco_ticket_aperti_per_tipo_di_postazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_ticket_aperti_per_tipo_di_ticket() As String
            Get
                Return ResourceManager.GetString("Elenco_ticket_aperti_per_tipo_di_ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_ticket_chiusi_per_gruppo_di_servizi_enterprise() As String
            Get
                Return ResourceManager.GetString("Elenco_ticket_chiusi_per_gruppo_di_servizi_enterprise", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_ticket_chiusi_per_servizio_enterprise() As String
            Get
                Return ResourceManager.GetString("Elenco_ticket_chiusi_per_servizio_enterprise", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_ticket_chiusi_per_tipo_di_postazione() As String
            Get
                Return ResourceManager.GetString("Elenco_ticket_chiusi_per_tipo_di_postazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_ticket_chiusi_per_tipo_di_ticket() As String
            Get
                Return ResourceManager.GetString("Elenco_ticket_chiusi_per_tipo_di_ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_trasferimenti_di_oggetti_hardware_per_postazione() As String
            Get
                Return ResourceManager.GetString("Elenco_trasferimenti_di_oggetti_hardware_per_postazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_trasferimenti_di_postazioni_per_room() As String
            Get
                Return ResourceManager.GetString("Elenco_trasferimenti_di_postazioni_per_room", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_trasferimenti_per_oggetto_hardware() As String
            Get
                Return ResourceManager.GetString("Elenco_trasferimenti_per_oggetto_hardware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_trasferimenti_per_postazione() As String
            Get
                Return ResourceManager.GetString("Elenco_trasferimenti_per_postazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elimina() As String
            Get
                Return ResourceManager.GetString("Elimina", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Eliminando_la_pagina_verranno_anche_eliminati_tutti_gli_elementi_contenuti_Confermi_l_eliminazione() As String
            Get
                Return ResourceManager.GetString("Eliminando_la_pagina_verranno_anche_eliminati_tutti_gli_elementi_contenuti_Confermi_l_eliminazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property eMail() As String
            Get
                Return ResourceManager.GetString("eMail", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore() As String
            Get
                Return ResourceManager.GetString("Errore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio() As String
            Get
                Return ResourceManager.GetString("Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore_durante_il_recupero_del_numero_delle_chiamate_già_aperte_per_questo_oggetto() As String
            Get
                Return ResourceManager.GetString("Errore_durante_il_recupero_del_numero_delle_chiamate_già_aperte_per_questo_oggetto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore_durante_la_creazione_del_modulo_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Errore_durante_la_creazione_del_modulo_Il_sistema_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore_durante_la_creazione_della_pagina_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Errore_durante_la_creazione_della_pagina_Il_sistema_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore_durante_la_creazione_di_un_elemento_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Errore_durante_la_creazione_di_un_elemento_Il_sistema_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore_durante_la_modifica_del_modulo_recuperato_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Errore_durante_la_modifica_del_modulo_recuperato_Il_sistema_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
