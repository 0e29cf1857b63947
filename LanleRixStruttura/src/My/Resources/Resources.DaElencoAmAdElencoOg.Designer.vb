Namespace My.Resources

    Partial Friend Module Resources

        Friend ReadOnly Property Elenco_amministratori_locali_per_gruppo_di_oggetti() As String
            Get
                Return ResourceManager.GetString("Elenco_amministratori_locali_per_gruppo_di_oggetti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_amministratori_locali_per_gruppo_di_servizi() As String
            Get
                Return ResourceManager.GetString("Elenco_amministratori_locali_per_gruppo_di_servizi", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_amministratori_locali_per_modello_hardware() As String
            Get
                Return ResourceManager.GetString("Elenco_amministratori_locali_per_modello_hardware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_amministratori_locali_per_organizzazione() As String
            Get
                Return ResourceManager.GetString("Elenco_amministratori_locali_per_organizzazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_amministratori_locali_per_piano() As String
            Get
                Return ResourceManager.GetString("Elenco_amministratori_locali_per_piano", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_amministratori_locali_per_postazione() As String
            Get
                Return ResourceManager.GetString("Elenco_amministratori_locali_per_postazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_amministratori_locali_per_produttore_hardware() As String
            Get
                Return ResourceManager.GetString("Elenco_amministratori_locali_per_produttore_hardware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_amministratori_locali_per_room() As String
            Get
                Return ResourceManager.GetString("Elenco_amministratori_locali_per_room", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_amministratori_locali_per_servizio_enterprise() As String
            Get
                Return ResourceManager.GetString("Elenco_amministratori_locali_per_servizio_enterprise", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_amministratori_locali_per_sistema() As String
            Get
                Return ResourceManager.GetString("Elenco_amministratori_locali_per_sistema", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_amministratori_locali_per_sito() As String
            Get
                Return ResourceManager.GetString("Elenco_amministratori_locali_per_sito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_amministratori_locali_per_tipo_hardware() As String
            Get
                Return ResourceManager.GetString("Elenco_amministratori_locali_per_tipo_hardware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_applicazioni() As String
            Get
                Return ResourceManager.GetString("Elenco_applicazioni", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_applicazioni_installate_per_area() As String
            Get
                Return ResourceManager.GetString("Elenco_applicazioni_installate_per_area", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_applicazioni_installate_per_building() As String
            Get
                Return ResourceManager.GetString("Elenco_applicazioni_installate_per_building", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_applicazioni_installate_per_centro_di_costo_di_primo_livello() As String
            Get
                Return ResourceManager.GetString("Elenco_applicazioni_installate_per_centro_di_costo_di_primo_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_applicazioni_installate_per_centro_di_costo_di_secondo_livello() As String
            Get
                Return ResourceManager.GetString("Elenco_applicazioni_installate_per_centro_di_costo_di_secondo_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_applicazioni_installate_per_centro_di_costo_di_terzo_livello() As String
            Get
                Return ResourceManager.GetString("Elenco_applicazioni_installate_per_centro_di_costo_di_terzo_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_applicazioni_installate_per_Flag1() As String
            Get
                Return ResourceManager.GetString("Elenco_applicazioni_installate_per_Flag1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_applicazioni_installate_per_Flag2() As String
            Get
                Return ResourceManager.GetString("Elenco_applicazioni_installate_per_Flag2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_applicazioni_installate_per_Flag3() As String
            Get
                Return ResourceManager.GetString("Elenco_applicazioni_installate_per_Flag3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_applicazioni_installate_per_fornitore() As String
            Get
                Return ResourceManager.GetString("Elenco_applicazioni_installate_per_fornitore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_applicazioni_installate_per_gruppo_di_oggetti() As String
            Get
                Return ResourceManager.GetString("Elenco_applicazioni_installate_per_gruppo_di_oggetti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_applicazioni_installate_per_gruppo_di_servizi() As String
            Get
                Return ResourceManager.GetString("Elenco_applicazioni_installate_per_gruppo_di_servizi", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_applicazioni_installate_per_modello() As String
            Get
                Return ResourceManager.GetString("Elenco_applicazioni_installate_per_modello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_applicazioni_installate_per_organizzazione() As String
            Get
                Return ResourceManager.GetString("Elenco_applicazioni_installate_per_organizzazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_applicazioni_installate_per_piano() As String
            Get
                Return ResourceManager.GetString("Elenco_applicazioni_installate_per_piano", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_applicazioni_installate_per_postazione() As String
            Get
                Return ResourceManager.GetString("Elenco_applicazioni_installate_per_postazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_applicazioni_installate_per_produttore() As String
            Get
                Return ResourceManager.GetString("Elenco_applicazioni_installate_per_produttore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_applicazioni_installate_per_room() As String
            Get
                Return ResourceManager.GetString("Elenco_applicazioni_installate_per_room", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_applicazioni_installate_per_servizio_enterprise() As String
            Get
                Return ResourceManager.GetString("Elenco_applicazioni_installate_per_servizio_enterprise", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_applicazioni_installate_per_sistema() As String
            Get
                Return ResourceManager.GetString("Elenco_applicazioni_installate_per_sistema", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_applicazioni_installate_per_sito() As String
            Get
                Return ResourceManager.GetString("Elenco_applicazioni_installate_per_sito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_applicazioni_installate_per_tipo_hardware() As String
            Get
                Return ResourceManager.GetString("Elenco_applicazioni_installate_per_tipo_hardware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_approvazione_oggetti_hardware_di() As String
            Get
                Return ResourceManager.GetString("Elenco_approvazione_oggetti_hardware_di", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_approvazione_postazioni_di() As String
            Get
                Return ResourceManager.GetString("Elenco_approvazione_postazioni_di", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_chiamate_aperte_globale() As String
            Get
                Return ResourceManager.GetString("Elenco_chiamate_aperte_globale", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_chiamate_aperte_per_area() As String
            Get
                Return ResourceManager.GetString("Elenco_chiamate_aperte_per_area", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_chiamate_aperte_per_building() As String
            Get
                Return ResourceManager.GetString("Elenco_chiamate_aperte_per_building", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_chiamate_aperte_per_centro_di_costo_di_primo_livello() As String
            Get
                Return ResourceManager.GetString("Elenco_chiamate_aperte_per_centro_di_costo_di_primo_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_chiamate_aperte_per_centro_di_costo_di_secondo_livello() As String
            Get
                Return ResourceManager.GetString("Elenco_chiamate_aperte_per_centro_di_costo_di_secondo_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_chiamate_aperte_per_centro_di_costo_di_terzo_livello() As String
            Get
                Return ResourceManager.GetString("Elenco_chiamate_aperte_per_centro_di_costo_di_terzo_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_chiamate_aperte_per_contratto() As String
            Get
                Return ResourceManager.GetString("Elenco_chiamate_aperte_per_contratto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_chiamate_aperte_per_flag() As String
            Get
                Return ResourceManager.GetString("Elenco_chiamate_aperte_per_flag", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_chiamate_aperte_per_flag_generale() As String
            Get
                Return ResourceManager.GetString("Elenco_chiamate_aperte_per_flag_generale", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_chiamate_aperte_per_fornitore() As String
            Get
                Return ResourceManager.GetString("Elenco_chiamate_aperte_per_fornitore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_chiamate_aperte_per_gruppo_supporto() As String
            Get
                Return ResourceManager.GetString("Elenco_chiamate_aperte_per_gruppo_supporto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_chiamate_aperte_per_macro_organizzazione() As String
            Get
                Return ResourceManager.GetString("Elenco_chiamate_aperte_per_macro_organizzazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_chiamate_aperte_per_modello_hardware() As String
            Get
                Return ResourceManager.GetString("Elenco_chiamate_aperte_per_modello_hardware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_chiamate_aperte_per_oggetto_hardware() As String
            Get
                Return ResourceManager.GetString("Elenco_chiamate_aperte_per_oggetto_hardware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_chiamate_aperte_per_operatore() As String
            Get
                Return ResourceManager.GetString("Elenco_chiamate_aperte_per_operatore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_chiamate_aperte_per_organizzazione() As String
            Get
                Return ResourceManager.GetString("Elenco_chiamate_aperte_per_organizzazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_chiamate_aperte_per_piano() As String
            Get
                Return ResourceManager.GetString("Elenco_chiamate_aperte_per_piano", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_chiamate_aperte_per_postazione() As String
            Get
                Return ResourceManager.GetString("Elenco_chiamate_aperte_per_postazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_chiamate_aperte_per_produttore_hardware() As String
            Get
                Return ResourceManager.GetString("Elenco_chiamate_aperte_per_produttore_hardware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_chiamate_aperte_per_regione() As String
            Get
                Return ResourceManager.GetString("Elenco_chiamate_aperte_per_regione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_chiamate_aperte_per_room() As String
            Get
                Return ResourceManager.GetString("Elenco_chiamate_aperte_per_room", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_chiamate_aperte_per_servizio_accessorio() As String
            Get
                Return ResourceManager.GetString("Elenco_chiamate_aperte_per_servizio_accessorio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_chiamate_aperte_per_sito() As String
            Get
                Return ResourceManager.GetString("Elenco_chiamate_aperte_per_sito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_chiamate_aperte_per_tecnico() As String
            Get
                Return ResourceManager.GetString("Elenco_chiamate_aperte_per_tecnico", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_chiamate_aperte_per_tipo_copertura() As String
            Get
                Return ResourceManager.GetString("Elenco_chiamate_aperte_per_tipo_copertura", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_chiamate_aperte_per_tipo_di_gruppo_di_supporto_di_primo_livello() As String
            Get
                Return ResourceManager.GetString("Elenco_chiamate_aperte_per_tipo_di_gruppo_di_supporto_di_primo_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_chiamate_aperte_per_tipo_di_gruppo_di_supporto_di_secondo_livello() As String
            Get
                Return ResourceManager.GetString("Elenco_chiamate_aperte_per_tipo_di_gruppo_di_supporto_di_secondo_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_chiamate_aperte_per_tipo_di_problema_di_primo_livello() As String
            Get
                Return ResourceManager.GetString("Elenco_chiamate_aperte_per_tipo_di_problema_di_primo_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_chiamate_aperte_per_tipo_di_problema_di_secondo_livello() As String
            Get
                Return ResourceManager.GetString("Elenco_chiamate_aperte_per_tipo_di_problema_di_secondo_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_chiamate_aperte_per_tipo_di_problema_di_terzo_livello() As String
            Get
                Return ResourceManager.GetString("Elenco_chiamate_aperte_per_tipo_di_problema_di_terzo_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_chiamate_aperte_per_tipo_guasto() As String
            Get
                Return ResourceManager.GetString("Elenco_chiamate_aperte_per_tipo_guasto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_chiamate_aperte_per_tipo_hardware() As String
            Get
                Return ResourceManager.GetString("Elenco_chiamate_aperte_per_tipo_hardware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_chiamate_aperte_per_tipo_priorità() As String
            Get
                Return ResourceManager.GetString("Elenco_chiamate_aperte_per_tipo_priorità", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_chiamate_aperte_per_tipo_sospensione() As String
            Get
                Return ResourceManager.GetString("Elenco_chiamate_aperte_per_tipo_sospensione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_chiamate_chiuse_globale() As String
            Get
                Return ResourceManager.GetString("Elenco_chiamate_chiuse_globale", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_chiamate_chiuse_per_area() As String
            Get
                Return ResourceManager.GetString("Elenco_chiamate_chiuse_per_area", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_chiamate_chiuse_per_building() As String
            Get
                Return ResourceManager.GetString("Elenco_chiamate_chiuse_per_building", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_chiamate_chiuse_per_centro_di_costo_di_primo_livello() As String
            Get
                Return ResourceManager.GetString("Elenco_chiamate_chiuse_per_centro_di_costo_di_primo_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_chiamate_chiuse_per_centro_di_costo_di_secondo_livello() As String
            Get
                Return ResourceManager.GetString("Elenco_chiamate_chiuse_per_centro_di_costo_di_secondo_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_chiamate_chiuse_per_centro_di_costo_di_terzo_livello() As String
            Get
                Return ResourceManager.GetString("Elenco_chiamate_chiuse_per_centro_di_costo_di_terzo_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_chiamate_chiuse_per_contratto() As String
            Get
                Return ResourceManager.GetString("Elenco_chiamate_chiuse_per_contratto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_chiamate_chiuse_per_flag() As String
            Get
                Return ResourceManager.GetString("Elenco_chiamate_chiuse_per_flag", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_chiamate_chiuse_per_flag_generale() As String
            Get
                Return ResourceManager.GetString("Elenco_chiamate_chiuse_per_flag_generale", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_chiamate_chiuse_per_fornitore() As String
            Get
                Return ResourceManager.GetString("Elenco_chiamate_chiuse_per_fornitore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_chiamate_chiuse_per_gruppo_supporto() As String
            Get
                Return ResourceManager.GetString("Elenco_chiamate_chiuse_per_gruppo_supporto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_chiamate_chiuse_per_macro_organizzazione() As String
            Get
                Return ResourceManager.GetString("Elenco_chiamate_chiuse_per_macro_organizzazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_chiamate_chiuse_per_modello_hardware() As String
            Get
                Return ResourceManager.GetString("Elenco_chiamate_chiuse_per_modello_hardware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_chiamate_chiuse_per_oggetto_hardware() As String
            Get
                Return ResourceManager.GetString("Elenco_chiamate_chiuse_per_oggetto_hardware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_chiamate_chiuse_per_operatore() As String
            Get
                Return ResourceManager.GetString("Elenco_chiamate_chiuse_per_operatore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_chiamate_chiuse_per_organizzazione() As String
            Get
                Return ResourceManager.GetString("Elenco_chiamate_chiuse_per_organizzazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_chiamate_chiuse_per_piano() As String
            Get
                Return ResourceManager.GetString("Elenco_chiamate_chiuse_per_piano", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_chiamate_chiuse_per_postazione() As String
            Get
                Return ResourceManager.GetString("Elenco_chiamate_chiuse_per_postazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_chiamate_chiuse_per_produttore_hardware() As String
            Get
                Return ResourceManager.GetString("Elenco_chiamate_chiuse_per_produttore_hardware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_chiamate_chiuse_per_regione() As String
            Get
                Return ResourceManager.GetString("Elenco_chiamate_chiuse_per_regione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_chiamate_chiuse_per_room() As String
            Get
                Return ResourceManager.GetString("Elenco_chiamate_chiuse_per_room", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_chiamate_chiuse_per_servizio_accessorio() As String
            Get
                Return ResourceManager.GetString("Elenco_chiamate_chiuse_per_servizio_accessorio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_chiamate_chiuse_per_sito() As String
            Get
                Return ResourceManager.GetString("Elenco_chiamate_chiuse_per_sito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_chiamate_chiuse_per_tecnico() As String
            Get
                Return ResourceManager.GetString("Elenco_chiamate_chiuse_per_tecnico", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_chiamate_chiuse_per_tipo_copertura() As String
            Get
                Return ResourceManager.GetString("Elenco_chiamate_chiuse_per_tipo_copertura", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_chiamate_chiuse_per_tipo_di_gruppo_di_supporto_di_primo_livello() As String
            Get
                Return ResourceManager.GetString("Elenco_chiamate_chiuse_per_tipo_di_gruppo_di_supporto_di_primo_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_chiamate_chiuse_per_tipo_di_gruppo_di_supporto_di_secondo_livello() As String
            Get
                Return ResourceManager.GetString("Elenco_chiamate_chiuse_per_tipo_di_gruppo_di_supporto_di_secondo_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_chiamate_chiuse_per_tipo_di_problema_di_primo_livello() As String
            Get
                Return ResourceManager.GetString("Elenco_chiamate_chiuse_per_tipo_di_problema_di_primo_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_chiamate_chiuse_per_tipo_di_problema_di_secondo_livello() As String
            Get
                Return ResourceManager.GetString("Elenco_chiamate_chiuse_per_tipo_di_problema_di_secondo_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_chiamate_chiuse_per_tipo_di_problema_di_terzo_livello() As String
            Get
                Return ResourceManager.GetString("Elenco_chiamate_chiuse_per_tipo_di_problema_di_terzo_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_chiamate_chiuse_per_tipo_guasto() As String
            Get
                Return ResourceManager.GetString("Elenco_chiamate_chiuse_per_tipo_guasto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_chiamate_chiuse_per_tipo_hardware() As String
            Get
                Return ResourceManager.GetString("Elenco_chiamate_chiuse_per_tipo_hardware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_chiamate_chiuse_per_tipo_priorità() As String
            Get
                Return ResourceManager.GetString("Elenco_chiamate_chiuse_per_tipo_priorità", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_chiamate_chiuse_per_tipo_riparazione() As String
            Get
                Return ResourceManager.GetString("Elenco_chiamate_chiuse_per_tipo_riparazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_chiamate_chiuse_per_tipo_sospensione() As String
            Get
                Return ResourceManager.GetString("Elenco_chiamate_chiuse_per_tipo_sospensione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_componenti() As String
            Get
                Return ResourceManager.GetString("Elenco_componenti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_componenti_hardware_installati_per_area() As String
            Get
                Return ResourceManager.GetString("Elenco_componenti_hardware_installati_per_area", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_componenti_hardware_installati_per_building() As String
            Get
                Return ResourceManager.GetString("Elenco_componenti_hardware_installati_per_building", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_componenti_hardware_installati_per_centro_di_costo_di_primo_livello() As String
            Get
                Return ResourceManager.GetString("Elenco_componenti_hardware_installati_per_centro_di_costo_di_primo_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_componenti_hardware_installati_per_centro_di_costo_di_secondo_livello() As String
            Get
                Return ResourceManager.GetString("Elenco_componenti_hardware_installati_per_centro_di_costo_di_secondo_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_componenti_hardware_installati_per_centro_di_costo_di_terzo_livello() As String
            Get
                Return ResourceManager.GetString("Elenco_componenti_hardware_installati_per_centro_di_costo_di_terzo_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_componenti_hardware_installati_per_Flag1() As String
            Get
                Return ResourceManager.GetString("Elenco_componenti_hardware_installati_per_Flag1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_componenti_hardware_installati_per_Flag2() As String
            Get
                Return ResourceManager.GetString("Elenco_componenti_hardware_installati_per_Flag2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_componenti_hardware_installati_per_Flag3() As String
            Get
                Return ResourceManager.GetString("Elenco_componenti_hardware_installati_per_Flag3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_componenti_hardware_installati_per_fornitore() As String
            Get
                Return ResourceManager.GetString("Elenco_componenti_hardware_installati_per_fornitore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_componenti_hardware_installati_per_gruppo_di_oggetti() As String
            Get
                Return ResourceManager.GetString("Elenco_componenti_hardware_installati_per_gruppo_di_oggetti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_componenti_hardware_installati_per_gruppo_di_servizi() As String
            Get
                Return ResourceManager.GetString("Elenco_componenti_hardware_installati_per_gruppo_di_servizi", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_componenti_hardware_installati_per_modello() As String
            Get
                Return ResourceManager.GetString("Elenco_componenti_hardware_installati_per_modello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_componenti_hardware_installati_per_organizzazione() As String
            Get
                Return ResourceManager.GetString("Elenco_componenti_hardware_installati_per_organizzazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_componenti_hardware_installati_per_piano() As String
            Get
                Return ResourceManager.GetString("Elenco_componenti_hardware_installati_per_piano", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_componenti_hardware_installati_per_postazione() As String
            Get
                Return ResourceManager.GetString("Elenco_componenti_hardware_installati_per_postazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_componenti_hardware_installati_per_produttore() As String
            Get
                Return ResourceManager.GetString("Elenco_componenti_hardware_installati_per_produttore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_componenti_hardware_installati_per_room() As String
            Get
                Return ResourceManager.GetString("Elenco_componenti_hardware_installati_per_room", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_componenti_hardware_installati_per_servizio_enterprise() As String
            Get
                Return ResourceManager.GetString("Elenco_componenti_hardware_installati_per_servizio_enterprise", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_componenti_hardware_installati_per_sistema() As String
            Get
                Return ResourceManager.GetString("Elenco_componenti_hardware_installati_per_sistema", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_componenti_hardware_installati_per_sito() As String
            Get
                Return ResourceManager.GetString("Elenco_componenti_hardware_installati_per_sito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_componenti_hardware_installati_per_tipo_hardware() As String
            Get
                Return ResourceManager.GetString("Elenco_componenti_hardware_installati_per_tipo_hardware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_dei_contratti_globale() As String
            Get
                Return ResourceManager.GetString("Elenco_dei_contratti_globale", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_dei_contratti_per_fornitore() As String
            Get
                Return ResourceManager.GetString("Elenco_dei_contratti_per_fornitore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_dei_contratti_per_organizzazione() As String
            Get
                Return ResourceManager.GetString("Elenco_dei_contratti_per_organizzazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_dei_fornitori_globale() As String
            Get
                Return ResourceManager.GetString("Elenco_dei_fornitori_globale", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_dei_fornitori_per_organizzazione() As String
            Get
                Return ResourceManager.GetString("Elenco_dei_fornitori_per_organizzazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_dei_modelli_di_messaggio() As String
            Get
                Return ResourceManager.GetString("Elenco_dei_modelli_di_messaggio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_dei_servizi_enterprise_globale() As String
            Get
                Return ResourceManager.GetString("Elenco_dei_servizi_enterprise_globale", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_dei_servizi_enterprise_per_centro_di_costo_di_1_livello() As String
            Get
                Return ResourceManager.GetString("Elenco_dei_servizi_enterprise_per_centro_di_costo_di_1_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_dei_servizi_enterprise_per_centro_di_costo_di_2_livello() As String
            Get
                Return ResourceManager.GetString("Elenco_dei_servizi_enterprise_per_centro_di_costo_di_2_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_dei_servizi_enterprise_per_centro_di_costo_di_3_livello() As String
            Get
                Return ResourceManager.GetString("Elenco_dei_servizi_enterprise_per_centro_di_costo_di_3_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_dei_servizi_enterprise_per_contratto() As String
            Get
                Return ResourceManager.GetString("Elenco_dei_servizi_enterprise_per_contratto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_dei_servizi_enterprise_per_flag() As String
            Get
                Return ResourceManager.GetString("Elenco_dei_servizi_enterprise_per_flag", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_dei_servizi_enterprise_per_fornitore_di_supporto() As String
            Get
                Return ResourceManager.GetString("Elenco_dei_servizi_enterprise_per_fornitore_di_supporto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_dei_servizi_enterprise_per_gruppo_di_servizi() As String
            Get
                Return ResourceManager.GetString("Elenco_dei_servizi_enterprise_per_gruppo_di_servizi", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_dei_servizi_enterprise_per_gruppo_di_supporto() As String
            Get
                Return ResourceManager.GetString("Elenco_dei_servizi_enterprise_per_gruppo_di_supporto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_dei_servizi_enterprise_per_organizzazione() As String
            Get
                Return ResourceManager.GetString("Elenco_dei_servizi_enterprise_per_organizzazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_dei_servizi_enterprise_per_tipo_copertura() As String
            Get
                Return ResourceManager.GetString("Elenco_dei_servizi_enterprise_per_tipo_copertura", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_dei_servizi_enterprise_per_tipo_di_gruppo_di_supporto_di_1_livello() As String
            Get
                Return ResourceManager.GetString("Elenco_dei_servizi_enterprise_per_tipo_di_gruppo_di_supporto_di_1_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_dei_servizi_enterprise_per_tipo_di_gruppo_di_supporto_di_2_livello() As String
            Get
                Return ResourceManager.GetString("Elenco_dei_servizi_enterprise_per_tipo_di_gruppo_di_supporto_di_2_livello", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_dei_servizi_enterprise_per_tipo_priorità() As String
            Get
                Return ResourceManager.GetString("Elenco_dei_servizi_enterprise_per_tipo_priorità", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_errori_invio_mail() As String
            Get
                Return ResourceManager.GetString("Elenco_errori_invio_mail", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_messaggi_inviati() As String
            Get
                Return ResourceManager.GetString("Elenco_messaggi_inviati", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_oggetti_hardware_approvati_di() As String
            Get
                Return ResourceManager.GetString("Elenco_oggetti_hardware_approvati_di", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_oggetti_hardware_di_proprietà_dell_utente() As String
            Get
                Return ResourceManager.GetString("Elenco_oggetti_hardware_di_proprietà_dell_utente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_oggetti_hardware_di_proprietà_della_postazione() As String
            Get
                Return ResourceManager.GetString("Elenco_oggetti_hardware_di_proprietà_della_postazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Elenco_oggetti_hardware_globale() As String
            Get
                Return ResourceManager.GetString("Elenco_oggetti_hardware_globale", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
