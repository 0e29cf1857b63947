Option Strict On
Option Explicit On



Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("BrariDex.MetodiRemoti.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property aggiornato_correttamente() As String
            Get
                Return ResourceManager.GetString("aggiornato_correttamente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Attenzione() As String
            Get
                Return ResourceManager.GetString("Attenzione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Attenzione_L_oggetto() As String
            Get
                Return ResourceManager.GetString("Attenzione_L_oggetto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BeginExecuteReader_fallito_durante_il_recupero_dei_dati_del_BIOS_per_il_computer() As String
            Get
                Return ResourceManager.GetString("BeginExecuteReader_fallito_durante_il_recupero_dei_dati_del_BIOS_per_il_computer", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BeginExecuteReader_fallito_durante_il_recupero_dei_dati_del_processore_per_il_computer() As String
            Get
                Return ResourceManager.GetString("BeginExecuteReader_fallito_durante_il_recupero_dei_dati_del_processore_per_il_computer", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BeginExecuteReader_fallito_durante_il_recupero_dei_dati_del_sistema_operativo_per_il_computer() As String
            Get
                Return ResourceManager.GetString("BeginExecuteReader_fallito_durante_il_recupero_dei_dati_del_sistema_operativo_per_il_computer", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BeginExecuteReader_fallito_durante_il_recupero_dei_dati_per_i_controller_IDE_per_il_computer() As String
            Get
                Return ResourceManager.GetString("BeginExecuteReader_fallito_durante_il_recupero_dei_dati_per_i_controller_IDE_per_il_computer", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BeginExecuteReader_fallito_durante_il_recupero_dei_dati_per_i_controller_SCSI_per_il_computer() As String
            Get
                Return ResourceManager.GetString("BeginExecuteReader_fallito_durante_il_recupero_dei_dati_per_i_controller_SCSI_per_il_computer", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BeginExecuteReader_fallito_durante_il_recupero_dei_dati_per_i_controller_USB_per_il_computer() As String
            Get
                Return ResourceManager.GetString("BeginExecuteReader_fallito_durante_il_recupero_dei_dati_per_i_controller_USB_per_il_computer", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BeginExecuteReader_fallito_durante_il_recupero_dei_dati_per_i_dischi_fisici_per_il_computer() As String
            Get
                Return ResourceManager.GetString("BeginExecuteReader_fallito_durante_il_recupero_dei_dati_per_i_dischi_fisici_per_il_computer", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BeginExecuteReader_fallito_durante_il_recupero_dei_dati_per_i_dischi_logici_per_il_computer() As String
            Get
                Return ResourceManager.GetString("BeginExecuteReader_fallito_durante_il_recupero_dei_dati_per_i_dischi_logici_per_il_computer", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BeginExecuteReader_fallito_durante_il_recupero_dei_dati_per_i_mouse_per_il_computer() As String
            Get
                Return ResourceManager.GetString("BeginExecuteReader_fallito_durante_il_recupero_dei_dati_per_i_mouse_per_il_computer", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BeginExecuteReader_fallito_durante_il_recupero_dei_dati_per_i_tape_drive_per_il_computer() As String
            Get
                Return ResourceManager.GetString("BeginExecuteReader_fallito_durante_il_recupero_dei_dati_per_i_tape_drive_per_il_computer", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BeginExecuteReader_fallito_durante_il_recupero_dei_dati_per_le_schede_audio_per_il_computer() As String
            Get
                Return ResourceManager.GetString("BeginExecuteReader_fallito_durante_il_recupero_dei_dati_per_le_schede_audio_per_il_computer", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BeginExecuteReader_fallito_durante_il_recupero_dei_dati_per_le_schede_di_rete_per_il_computer() As String
            Get
                Return ResourceManager.GetString("BeginExecuteReader_fallito_durante_il_recupero_dei_dati_per_le_schede_di_rete_per_il_computer", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BeginExecuteReader_fallito_durante_il_recupero_dei_dati_per_le_schede_parallele_per_il_computer() As String
            Get
                Return ResourceManager.GetString("BeginExecuteReader_fallito_durante_il_recupero_dei_dati_per_le_schede_parallele_per_il_computer", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BeginExecuteReader_fallito_durante_il_recupero_dei_dati_per_le_schede_video_per_il_computer() As String
            Get
                Return ResourceManager.GetString("BeginExecuteReader_fallito_durante_il_recupero_dei_dati_per_le_schede_video_per_il_computer", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BeginExecuteReader_fallito_durante_il_recupero_dei_dati_per_le_tastiere_per_il_computer() As String
            Get
                Return ResourceManager.GetString("BeginExecuteReader_fallito_durante_il_recupero_dei_dati_per_le_tastiere_per_il_computer", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BeginExecuteReader_fallito_durante_il_recupero_dei_dati_per_le_unità_CD_ROM_per_il_computer() As String
            Get
                Return ResourceManager.GetString("BeginExecuteReader_fallito_durante_il_recupero_dei_dati_per_le_unità_CD_ROM_per_il_computer", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BeginExecuteReader_fallito_durante_il_recupero_del_login_utente_o_del_numero_di_cpu_per_il_computer() As String
            Get
                Return ResourceManager.GetString("BeginExecuteReader_fallito_durante_il_recupero_del_login_utente_o_del_numero_di_cpu_per_il_computer", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BeginExecuteReader_fallito_durante_il_recupero_del_login_utente_per_il_computer() As String
            Get
                Return ResourceManager.GetString("BeginExecuteReader_fallito_durante_il_recupero_del_login_utente_per_il_computer", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BeginExecuteReader_fallito_durante_il_recupero_del_numero_dei_computer_da_aggiornare() As String
            Get
                Return ResourceManager.GetString("BeginExecuteReader_fallito_durante_il_recupero_del_numero_dei_computer_da_aggiornare", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BeginExecuteReader_fallito_durante_il_recupero_del_serial_number_per_il_computer() As String
            Get
                Return ResourceManager.GetString("BeginExecuteReader_fallito_durante_il_recupero_del_serial_number_per_il_computer", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BeginExecuteReader_fallito_durante_il_recupero_del_valore_UUID_per_il_computer() As String
            Get
                Return ResourceManager.GetString("BeginExecuteReader_fallito_durante_il_recupero_del_valore_UUID_per_il_computer", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BeginExecuteReader_fallito_durante_il_recupero_dell_elenco_applicazioni_per_il_computer() As String
            Get
                Return ResourceManager.GetString("BeginExecuteReader_fallito_durante_il_recupero_dell_elenco_applicazioni_per_il_computer", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BeginExecuteReader_fallito_durante_il_recupero_dell_elenco_applicazioni_x32_per_il_computer() As String
            Get
                Return ResourceManager.GetString("BeginExecuteReader_fallito_durante_il_recupero_dell_elenco_applicazioni_x32_per_il_computer", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BeginExecuteReader_fallito_durante_il_recupero_dell_elenco_applicazioni_x64_per_il_computer() As String
            Get
                Return ResourceManager.GetString("BeginExecuteReader_fallito_durante_il_recupero_dell_elenco_applicazioni_x64_per_il_computer", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BeginExecuteReader_fallito_durante_il_recupero_dell_elenco_dei_computer_da_aggiornare() As String
            Get
                Return ResourceManager.GetString("BeginExecuteReader_fallito_durante_il_recupero_dell_elenco_dei_computer_da_aggiornare", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BeginExecuteReader_fallito_durante_il_recupero_dell_elenco_dei_servizi_per_il_computer() As String
            Get
                Return ResourceManager.GetString("BeginExecuteReader_fallito_durante_il_recupero_dell_elenco_dei_servizi_per_il_computer", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BeginExecuteReader_fallito_durante_il_recupero_dell_indirizzo_IP_per_il_computer() As String
            Get
                Return ResourceManager.GetString("BeginExecuteReader_fallito_durante_il_recupero_dell_indirizzo_IP_per_il_computer", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BeginExecuteReader_fallito_durante_il_recupero_dell_indirizzo_MAC_per_il_computer() As String
            Get
                Return ResourceManager.GetString("BeginExecuteReader_fallito_durante_il_recupero_dell_indirizzo_MAC_per_il_computer", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BeginExecuteReader_fallito_durante_il_recupero_della_lista_delle_interfacce_per_il_computer() As String
            Get
                Return ResourceManager.GetString("BeginExecuteReader_fallito_durante_il_recupero_della_lista_delle_interfacce_per_il_computer", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BeginExecuteReader_fallito_durante_il_recupero_della_quantità_di_memoria_RAM_per_il_computer() As String
            Get
                Return ResourceManager.GetString("BeginExecuteReader_fallito_durante_il_recupero_della_quantità_di_memoria_RAM_per_il_computer", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BeginExecuteReader_fallito_durante_il_recupero_di_serial_number_e_asset_tag_per_il_computer() As String
            Get
                Return ResourceManager.GetString("BeginExecuteReader_fallito_durante_il_recupero_di_serial_number_e_asset_tag_per_il_computer", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Chiusura_inattesa_della_connessione_a_RALBETO_SCCM_L_oggetto() As String
            Get
                Return ResourceManager.GetString("Chiusura_inattesa_della_connessione_a_RALBETO_SCCM_L_oggetto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Chiusura_inattesa_della_connessione_a_RALBETO_SCCM_L_oggetto_con_indirizzo_MAC() As String
            Get
                Return ResourceManager.GetString("Chiusura_inattesa_della_connessione_a_RALBETO_SCCM_L_oggetto_con_indirizzo_MAC", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property completo() As String
            Get
                Return ResourceManager.GetString("completo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property creato_correttamente() As String
            Get
                Return ResourceManager.GetString("creato_correttamente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property durante_l_aggiornamento_dell_oggetto() As String
            Get
                Return ResourceManager.GetString("durante_l_aggiornamento_dell_oggetto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property è_fuori_dai_requisiti_del_contesto_di_aggiornamento() As String
            Get
                Return ResourceManager.GetString("è_fuori_dai_requisiti_del_contesto_di_aggiornamento", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property è_presente_ma_l_organizzazione_è_di_sola_lettura() As String
            Get
                Return ResourceManager.GetString("è_presente_ma_l_organizzazione_è_di_sola_lettura", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property è_presente_ma_non_è_abilitato_all_aggiornamento_nel_contesto() As String
            Get
                Return ResourceManager.GetString("è_presente_ma_non_è_abilitato_all_aggiornamento_nel_contesto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property è_stato_rilevato_da_RALBETO_SCCM_in_una_data_futura() As String
            Get
                Return ResourceManager.GetString("è_stato_rilevato_da_RALBETO_SCCM_in_una_data_futura", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property è_terminato_registrando_alcuni_errori() As String
            Get
                Return ResourceManager.GetString("è_terminato_registrando_alcuni_errori", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property è_terminato_senza_registrare_errori() As String
            Get
                Return ResourceManager.GetString("è_terminato_senza_registrare_errori", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Eliminare_anche_le_informazioni_di_configurazione_del_connettore() As String
            Get
                Return ResourceManager.GetString("Eliminare_anche_le_informazioni_di_configurazione_del_connettore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EndExecuteReader_fallito() As String
            Get
                Return ResourceManager.GetString("EndExecuteReader_fallito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EndExecuteReader_fallito_durante_il_recupero_dei_dati_del_BIOS_per_il_computer() As String
            Get
                Return ResourceManager.GetString("EndExecuteReader_fallito_durante_il_recupero_dei_dati_del_BIOS_per_il_computer", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EndExecuteReader_fallito_durante_il_recupero_dei_dati_del_processore_per_il_computer() As String
            Get
                Return ResourceManager.GetString("EndExecuteReader_fallito_durante_il_recupero_dei_dati_del_processore_per_il_computer", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EndExecuteReader_fallito_durante_il_recupero_dei_dati_del_sistema_operativo_per_il_computer() As String
            Get
                Return ResourceManager.GetString("EndExecuteReader_fallito_durante_il_recupero_dei_dati_del_sistema_operativo_per_il_computer", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EndExecuteReader_fallito_durante_il_recupero_dei_dati_per_i_controller_IDE_per_il_computer() As String
            Get
                Return ResourceManager.GetString("EndExecuteReader_fallito_durante_il_recupero_dei_dati_per_i_controller_IDE_per_il_computer", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EndExecuteReader_fallito_durante_il_recupero_dei_dati_per_i_controller_SCSI_per_il_computer() As String
            Get
                Return ResourceManager.GetString("EndExecuteReader_fallito_durante_il_recupero_dei_dati_per_i_controller_SCSI_per_il_computer", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EndExecuteReader_fallito_durante_il_recupero_dei_dati_per_i_controller_USB_per_il_computer() As String
            Get
                Return ResourceManager.GetString("EndExecuteReader_fallito_durante_il_recupero_dei_dati_per_i_controller_USB_per_il_computer", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EndExecuteReader_fallito_durante_il_recupero_dei_dati_per_i_dischi_fisici_per_il_computer() As String
            Get
                Return ResourceManager.GetString("EndExecuteReader_fallito_durante_il_recupero_dei_dati_per_i_dischi_fisici_per_il_computer", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EndExecuteReader_fallito_durante_il_recupero_dei_dati_per_i_dischi_logici_per_il_computer() As String
            Get
                Return ResourceManager.GetString("EndExecuteReader_fallito_durante_il_recupero_dei_dati_per_i_dischi_logici_per_il_computer", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EndExecuteReader_fallito_durante_il_recupero_dei_dati_per_i_mouse_per_il_computer() As String
            Get
                Return ResourceManager.GetString("EndExecuteReader_fallito_durante_il_recupero_dei_dati_per_i_mouse_per_il_computer", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EndExecuteReader_fallito_durante_il_recupero_dei_dati_per_i_tape_drive_per_il_computer() As String
            Get
                Return ResourceManager.GetString("EndExecuteReader_fallito_durante_il_recupero_dei_dati_per_i_tape_drive_per_il_computer", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EndExecuteReader_fallito_durante_il_recupero_dei_dati_per_le_schede_audio_per_il_computer() As String
            Get
                Return ResourceManager.GetString("EndExecuteReader_fallito_durante_il_recupero_dei_dati_per_le_schede_audio_per_il_computer", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EndExecuteReader_fallito_durante_il_recupero_dei_dati_per_le_schede_di_rete_per_il_computer() As String
            Get
                Return ResourceManager.GetString("EndExecuteReader_fallito_durante_il_recupero_dei_dati_per_le_schede_di_rete_per_il_computer", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EndExecuteReader_fallito_durante_il_recupero_dei_dati_per_le_schede_parallele_per_il_computer() As String
            Get
                Return ResourceManager.GetString("EndExecuteReader_fallito_durante_il_recupero_dei_dati_per_le_schede_parallele_per_il_computer", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EndExecuteReader_fallito_durante_il_recupero_dei_dati_per_le_schede_video_per_il_computer() As String
            Get
                Return ResourceManager.GetString("EndExecuteReader_fallito_durante_il_recupero_dei_dati_per_le_schede_video_per_il_computer", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EndExecuteReader_fallito_durante_il_recupero_dei_dati_per_le_tastiere_per_il_computer() As String
            Get
                Return ResourceManager.GetString("EndExecuteReader_fallito_durante_il_recupero_dei_dati_per_le_tastiere_per_il_computer", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EndExecuteReader_fallito_durante_il_recupero_dei_dati_per_le_unità_CD_ROM_per_il_computer() As String
            Get
                Return ResourceManager.GetString("EndExecuteReader_fallito_durante_il_recupero_dei_dati_per_le_unità_CD_ROM_per_il_computer", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EndExecuteReader_fallito_durante_il_recupero_del_login_utente_o_del_numero_di_cpu_per_il_computer() As String
            Get
                Return ResourceManager.GetString("EndExecuteReader_fallito_durante_il_recupero_del_login_utente_o_del_numero_di_cpu_per_il_computer", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EndExecuteReader_fallito_durante_il_recupero_del_login_utente_per_il_computer() As String
            Get
                Return ResourceManager.GetString("EndExecuteReader_fallito_durante_il_recupero_del_login_utente_per_il_computer", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EndExecuteReader_fallito_durante_il_recupero_del_serial_number_per_il_computer() As String
            Get
                Return ResourceManager.GetString("EndExecuteReader_fallito_durante_il_recupero_del_serial_number_per_il_computer", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EndExecuteReader_fallito_durante_il_recupero_del_valore_UUID_per_il_computer() As String
            Get
                Return ResourceManager.GetString("EndExecuteReader_fallito_durante_il_recupero_del_valore_UUID_per_il_computer", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EndExecuteReader_fallito_durante_il_recupero_dell_elenco_applicazioni_per_il_computer() As String
            Get
                Return ResourceManager.GetString("EndExecuteReader_fallito_durante_il_recupero_dell_elenco_applicazioni_per_il_computer", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EndExecuteReader_fallito_durante_il_recupero_dell_elenco_applicazioni_x32_per_il_computer() As String
            Get
                Return ResourceManager.GetString("EndExecuteReader_fallito_durante_il_recupero_dell_elenco_applicazioni_x32_per_il_computer", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EndExecuteReader_fallito_durante_il_recupero_dell_elenco_applicazioni_x64_per_il_computer() As String
            Get
                Return ResourceManager.GetString("EndExecuteReader_fallito_durante_il_recupero_dell_elenco_applicazioni_x64_per_il_computer", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EndExecuteReader_fallito_durante_il_recupero_dell_elenco_dei_servizi_per_il_computer() As String
            Get
                Return ResourceManager.GetString("EndExecuteReader_fallito_durante_il_recupero_dell_elenco_dei_servizi_per_il_computer", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EndExecuteReader_fallito_durante_il_recupero_dell_indirizzo_IP_per_il_computer() As String
            Get
                Return ResourceManager.GetString("EndExecuteReader_fallito_durante_il_recupero_dell_indirizzo_IP_per_il_computer", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EndExecuteReader_fallito_durante_il_recupero_dell_indirizzo_MAC_per_il_computer() As String
            Get
                Return ResourceManager.GetString("EndExecuteReader_fallito_durante_il_recupero_dell_indirizzo_MAC_per_il_computer", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EndExecuteReader_fallito_durante_il_recupero_della_quantità_di_memoria_RAM_per_il_computer() As String
            Get
                Return ResourceManager.GetString("EndExecuteReader_fallito_durante_il_recupero_della_quantità_di_memoria_RAM_per_il_computer", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EndExecuteReader_fallito_durante_il_recupero_di_serial_number_e_asset_tag_per_il_computer() As String
            Get
                Return ResourceManager.GetString("EndExecuteReader_fallito_durante_il_recupero_di_serial_number_e_asset_tag_per_il_computer", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore_durante_il_controllo_dello_stato_del_servizio_Il_sistema_ha_risposto_col_messaggio() As String
            Get
                Return ResourceManager.GetString("Errore_durante_il_controllo_dello_stato_del_servizio_Il_sistema_ha_risposto_col_messaggio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore_durante_il_processo_di_aggiornamento_hardware_software_L_oggetto_appena_creato_aggiornato_non_è_stato_trovato_nel_database() As String
            Get
                Return ResourceManager.GetString("Errore_durante_il_processo_di_aggiornamento_hardware_software_L_oggetto_appena_creato_aggiornato_non_è_stato_trovato_nel_database", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore_durante_il_processo_di_rimozione_automatica_dei_componenti_per_l_oggetto() As String
            Get
                Return ResourceManager.GetString("Errore_durante_il_processo_di_rimozione_automatica_dei_componenti_per_l_oggetto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore_durante_la_rimozione_delle_informazioni_di_configurazione_del_connettore() As String
            Get
                Return ResourceManager.GetString("Errore_durante_la_rimozione_delle_informazioni_di_configurazione_del_connettore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore_durante_la_scrittura_del_componente_hardware() As String
            Get
                Return ResourceManager.GetString("Errore_durante_la_scrittura_del_componente_hardware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore_durante_la_scrittura_dell_applicazione() As String
            Get
                Return ResourceManager.GetString("Errore_durante_la_scrittura_dell_applicazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore_inatteso() As String
            Get
                Return ResourceManager.GetString("Errore_inatteso", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore_inatteso_1_durante_l_aggiornamento_dell_oggetto() As String
            Get
                Return ResourceManager.GetString("Errore_inatteso_1_durante_l_aggiornamento_dell_oggetto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore_inatteso_2_durante_l_aggiornamento_dell_oggetto() As String
            Get
                Return ResourceManager.GetString("Errore_inatteso_2_durante_l_aggiornamento_dell_oggetto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errori_durante_l_apertura_della_seconda_connessione_con_il_server_SCCM_per_i_dati_dell_oggetto() As String
            Get
                Return ResourceManager.GetString("Errori_durante_l_apertura_della_seconda_connessione_con_il_server_SCCM_per_i_dati_dell_oggetto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errori_durante_l_apertura_della_seconda_connessione_con_il_server_RALBETO_per_i_dati_dell_oggetto() As String
            Get
                Return ResourceManager.GetString("Errori_durante_l_apertura_della_seconda_connessione_con_il_server_RALBETO_per_i_dati_dell_oggetto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errori_riscontrati_durante_la_lettura_della_versione_del_server_RALBETO_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Errori_riscontrati_durante_la_lettura_della_versione_del_server_RALBETO_Il_sistema_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errori_riscontrati_durante_la_lettura_della_versione_del_server_RALBETO_SCCM_Impossibile_completare_l_aggiornamento() As String
            Get
                Return ResourceManager.GetString("Errori_riscontrati_durante_la_lettura_della_versione_del_server_RALBETO_SCCM_Impossibile_completare_l_aggiornamento", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_database_è_in_fase_di_aggiornamento() As String
            Get
                Return ResourceManager.GetString("Il_database_è_in_fase_di_aggiornamento", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_log_delle_modifiche_è_attivo_ma_il_server_per_ottenere_l_ID_di_modifica_univoco_è_diverso() As String
            Get
                Return ResourceManager.GetString("Il_log_delle_modifiche_è_attivo_ma_il_server_per_ottenere_l_ID_di_modifica_univoco_è_diverso", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_processo_di_aggiornamento() As String
            Get
                Return ResourceManager.GetString("Il_processo_di_aggiornamento", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_processo_di_aggiornamento_è_terminato_inaspettatamente_con_l_errore() As String
            Get
                Return ResourceManager.GetString("Il_processo_di_aggiornamento_è_terminato_inaspettatamente_con_l_errore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_processo_di_aggiornamento_è_terminato_inaspettatamente_durante_la_procedura_EseguiAggiornamentoRALBETO20_con_l_errore() As String
            Get
                Return ResourceManager.GetString("Il_processo_di_aggiornamento_è_terminato_inaspettatamente_durante_la_procedura_EseguiAggiornamentoRALBETO20_con_l_errore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_processo_di_aggiornamento_è_terminato_inaspettatamente_durante_la_procedura_EseguiAggiornamentoRALBETO25_con_l_errore() As String
            Get
                Return ResourceManager.GetString("Il_processo_di_aggiornamento_è_terminato_inaspettatamente_durante_la_procedura_EseguiAggiornamentoRALBETO25_con_l_errore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_processo_di_aggiornamento_è_terminato_inaspettatamente_durante_la_procedura_EseguiAggiornamentoRALBETO40_con_l_errore() As String
            Get
                Return ResourceManager.GetString("Il_processo_di_aggiornamento_è_terminato_inaspettatamente_durante_la_procedura_EseguiAggiornamentoRALBETO40_con_l_errore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_processo_di_aggiornamento_è_terminato_inaspettatamente_durante_la_procedura_EseguiAggiornamentoRALBETO50_con_l_errore() As String
            Get
                Return ResourceManager.GetString("Il_processo_di_aggiornamento_è_terminato_inaspettatamente_durante_la_procedura_EseguiAggiornamentoRALBETO50_con_l_errore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_processo_di_aggiornamento_è_terminato_prima_della_fine_con_un_errore_di_incompatibilità() As String
            Get
                Return ResourceManager.GetString("Il_processo_di_aggiornamento_è_terminato_prima_della_fine_con_un_errore_di_incompatibilità", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Il_sistema_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_sito_RALBETO_contiene() As String
            Get
                Return ResourceManager.GetString("Il_sito_RALBETO_contiene", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_sito_RALBETO_non_contiene_oggetti_da_copiare() As String
            Get
                Return ResourceManager.GetString("Il_sito_RALBETO_non_contiene_oggetti_da_copiare", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_sito_RALBETO_SCCM_ha_un_numero_di_versione() As String
            Get
                Return ResourceManager.GetString("Il_sito_RALBETO_SCCM_ha_un_numero_di_versione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Impossibile_aggiornare_i_componenti_hardware_e_software_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Impossibile_aggiornare_i_componenti_hardware_e_software_Il_sistema_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Impossibile_completare_l_aggiornamento() As String
            Get
                Return ResourceManager.GetString("Impossibile_completare_l_aggiornamento", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Impossibile_determinare_se_un_connettore_di_questo_tipo_è_già_connesso_al_server() As String
            Get
                Return ResourceManager.GetString("Impossibile_determinare_se_un_connettore_di_questo_tipo_è_già_connesso_al_server", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Impossibile_leggere_i_parametri_di_configurazione_del_connettore_Il_processo_di_aggiornamento_richiesto_non_può_essere_eseguito() As String
            Get
                Return ResourceManager.GetString("Impossibile_leggere_i_parametri_di_configurazione_del_connettore_Il_processo_di_aggiornamento_richiesto_non_può_essere_eseguito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Impossibile_scrivere_il_valore_UltimaEsecuzioneProcesso_Il_prossimo_aggiornamento_incrementale_potrebbe_non_essere_affidabile() As String
            Get
                Return ResourceManager.GetString("Impossibile_scrivere_il_valore_UltimaEsecuzioneProcesso_Il_prossimo_aggiornamento_incrementale_potrebbe_non_essere_affidabile", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Impossibile_scrivere_nel_log_di_SQL_Server() As String
            Get
                Return ResourceManager.GetString("Impossibile_scrivere_nel_log_di_SQL_Server", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Impossibile_scrivere_nel_log_di_SQL_Server_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Impossibile_scrivere_nel_log_di_SQL_Server_Il_sistema_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Impossibile_stabilire_una_connessione_con_il_server() As String
            Get
                Return ResourceManager.GetString("Impossibile_stabilire_una_connessione_con_il_server", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property incrementale() As String
            Get
                Return ResourceManager.GetString("incrementale", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Inizio_aggiornamento_oggetto() As String
            Get
                Return ResourceManager.GetString("Inizio_aggiornamento_oggetto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Inizio_processo_di_aggiornamento_automatico() As String
            Get
                Return ResourceManager.GetString("Inizio_processo_di_aggiornamento_automatico", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_oggetto() As String
            Get
                Return ResourceManager.GetString("L_oggetto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_oggetto_non_è_aggiornabile_perché_sprovvisto_dei_valori_chiave_dominio_workgroup_e_nome_NetBIOS() As String
            Get
                Return ResourceManager.GetString("L_oggetto_non_è_aggiornabile_perché_sprovvisto_dei_valori_chiave_dominio_workgroup_e_nome_NetBIOS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_oggetto_non_è_aggiornabile_perché_sprovvisto_di_MAC_address() As String
            Get
                Return ResourceManager.GetString("L_oggetto_non_è_aggiornabile_perché_sprovvisto_di_MAC_address", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_oggetto_non_è_aggiornabile_perché_sprovvisto_di_nome_dominio_o_nome_workgroup() As String
            Get
                Return ResourceManager.GetString("L_oggetto_non_è_aggiornabile_perché_sprovvisto_di_nome_dominio_o_nome_workgroup", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_oggetto_non_è_aggiornabile_perché_sprovvisto_di_nome_NetBIOS() As String
            Get
                Return ResourceManager.GetString("L_oggetto_non_è_aggiornabile_perché_sprovvisto_di_nome_NetBIOS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_oggetto_non_è_stato_trovato() As String
            Get
                Return ResourceManager.GetString("L_oggetto_non_è_stato_trovato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_organizzazione_limite_specificata_è_di_sola_lettura_Impossibile_aggiornare_l_oggetto() As String
            Get
                Return ResourceManager.GetString("L_organizzazione_limite_specificata_è_di_sola_lettura_Impossibile_aggiornare_l_oggetto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_organizzazione_limite_specificata_non_esiste_Impossibile_aggiornare_l_oggetto() As String
            Get
                Return ResourceManager.GetString("L_organizzazione_limite_specificata_non_esiste_Impossibile_aggiornare_l_oggetto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_organizzazione_specificata_non_esiste_Impossibile_aggiornare_l_oggetto() As String
            Get
                Return ResourceManager.GetString("L_organizzazione_specificata_non_esiste_Impossibile_aggiornare_l_oggetto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_lingua_del_log_eventi_è_impostata_su() As String
            Get
                Return ResourceManager.GetString("La_lingua_del_log_eventi_è_impostata_su", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_query_corrente_è_in_elaborazione_da() As String
            Get
                Return ResourceManager.GetString("La_query_corrente_è_in_elaborazione_da", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_versione_del_connettore_è() As String
            Get
                Return ResourceManager.GetString("La_versione_del_connettore_è", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_versione_del_sito_SCCM_è() As String
            Get
                Return ResourceManager.GetString("La_versione_del_sito_SCCM_è", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_versione_del_sito_RALBETO_è() As String
            Get
                Return ResourceManager.GetString("La_versione_del_sito_RALBETO_è", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_versione_minima_del_connettore_richiesta_dal_server_è() As String
            Get
                Return ResourceManager.GetString("La_versione_minima_del_connettore_richiesta_dal_server_è", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LanleRix_Connector_per_Microsoft_SCCM() As String
            Get
                Return ResourceManager.GetString("LanleRix_Connector_per_Microsoft_SCCM", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property minuti_Oggetto() As String
            Get
                Return ResourceManager.GetString("minuti_Oggetto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property minuti_Query() As String
            Get
                Return ResourceManager.GetString("minuti_Query", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property non_è_presente_nel_contesto_di_aggiornamento() As String
            Get
                Return ResourceManager.GetString("non_è_presente_nel_contesto_di_aggiornamento", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Non_è_stato_possibile_arrestare_il_servizio_prima_della_disinstallazione_È_necessario_riavviare_manualmente_il_sistema_per_completare_l_operazione() As String
            Get
                Return ResourceManager.GetString("Non_è_stato_possibile_arrestare_il_servizio_prima_della_disinstallazione_È_necessario_riavviare_manualmente_il_sistema_per_completare_l_operazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property non_è_unico_nel_contesto_di_aggiornamento() As String
            Get
                Return ResourceManager.GetString("non_è_unico_nel_contesto_di_aggiornamento", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property non_può_essere_creato_a_causa_del_raggiungimento_del_limite_della_postazione_di_carico() As String
            Get
                Return ResourceManager.GetString("non_può_essere_creato_a_causa_del_raggiungimento_del_limite_della_postazione_di_carico", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Non_sono_stati_trovati_oggetti_da_creare_o_aggiornare() As String
            Get
                Return ResourceManager.GetString("Non_sono_stati_trovati_oggetti_da_creare_o_aggiornare", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property non_supportato_da_questo_connettore_Impossibile_completare_l_aggiornamento() As String
            Get
                Return ResourceManager.GetString("non_supportato_da_questo_connettore_Impossibile_completare_l_aggiornamento", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property non_verrà_aggiornato_in_LanleRix() As String
            Get
                Return ResourceManager.GetString("non_verrà_aggiornato_in_LanleRix", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property oggetti_da_copiare() As String
            Get
                Return ResourceManager.GetString("oggetti_da_copiare", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property oggetti_su() As String
            Get
                Return ResourceManager.GetString("oggetti_su", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Oggetto() As String
            Get
                Return ResourceManager.GetString("Oggetto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Operazione_fuori_dai_limiti_della_licenza_del_software_Impossibile_completare_l_aggiornamento() As String
            Get
                Return ResourceManager.GetString("Operazione_fuori_dai_limiti_della_licenza_del_software_Impossibile_completare_l_aggiornamento", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property per_l_oggetto() As String
            Get
                Return ResourceManager.GetString("per_l_oggetto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property pianificato_per() As String
            Get
                Return ResourceManager.GetString("pianificato_per", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Potrebbero_esserci_errori_nella_rilevazione_di_RALBETO_SCCM() As String
            Get
                Return ResourceManager.GetString("Potrebbero_esserci_errori_nella_rilevazione_di_RALBETO_SCCM", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Prossimo_aggiornamento() As String
            Get
                Return ResourceManager.GetString("Prossimo_aggiornamento", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Query() As String
            Get
                Return ResourceManager.GetString("Query", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Questo_connettore_è_incompatibile_con_il_database_di_LanleRix_perchè_il_suo_numero_di_versione_è_inferiore_alla_versione_minima_richiesta_dal_database_Impossibile_eseguire_l_aggiornamento() As String
            Get
                Return ResourceManager.GetString("Questo_connettore_è_incompatibile_con_il_database_di_LanleRix_perchè_il_suo_numero_di_versione_è_inferiore_alla_versione_minima_richiesta_dal_database_Impossibile_eseguire_l_aggiornamento", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Si_è_riscontrato_un_errore_inatteso_e_l_esecuzione_dell_aggiornamento_è_stata_interrotta_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Si_è_riscontrato_un_errore_inatteso_e_l_esecuzione_dell_aggiornamento_è_stata_interrotta_Il_sistema_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Sono_stati_creati_o_aggiornati() As String
            Get
                Return ResourceManager.GetString("Sono_stati_creati_o_aggiornati", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Un_connettore_di_questo_tipo_esiste_già_nel_server_Vuoi_eliminarlo() As String
            Get
                Return ResourceManager.GetString("Un_connettore_di_questo_tipo_esiste_già_nel_server_Vuoi_eliminarlo", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
