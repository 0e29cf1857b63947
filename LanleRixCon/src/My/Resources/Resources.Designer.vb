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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("LanleRixCon.MetodiRemoti.Resources", GetType(Resources).Assembly)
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

        '''<summary>
        '''  Looks up a localized string similar to ACCESSO NEGATO.
        '''</summary>
        Friend ReadOnly Property ACCESSO_NEGATO() As String
            Get
                Return ResourceManager.GetString("ACCESSO_NEGATO", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Aggiorna per Dominio + Nome NetBIOS.
        '''</summary>
        Friend ReadOnly Property Aggiorna_per_Dominio_Nome_NetBIOS() As String
            Get
                Return ResourceManager.GetString("Aggiorna_per_Dominio_Nome_NetBIOS", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Aggiorna in base al valore della coppia MAC Address.
        '''</summary>
        Friend ReadOnly Property Aggiorna_per_MAC_Address() As String
            Get
                Return ResourceManager.GetString("Aggiorna_per_MAC_Address", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Aggiorna gli script di KiXtart.
        '''</summary>
        Friend ReadOnly Property Aggiorna_script() As String
            Get
                Return ResourceManager.GetString("Aggiorna_script", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Aggiornamento automatico del database.
        '''</summary>
        Friend ReadOnly Property Aggiornamento_completo() As String
            Get
                Return ResourceManager.GetString("Aggiornamento_completo", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Aggiornamento automatico della directory degli script.
        '''</summary>
        Friend ReadOnly Property Aggiornamento_directory_script() As String
            Get
                Return ResourceManager.GetString("Aggiornamento_directory_script", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to aggiornato correttamente.
        '''</summary>
        Friend ReadOnly Property aggiornato_correttamente() As String
            Get
                Return ResourceManager.GetString("aggiornato_correttamente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Alcuni importanti eventi di livello inferiore saranno visualizzati comunque.
        '''</summary>
        Friend ReadOnly Property Alcuni_importanti_eventi_di_livello_inferiore_saranno_visualizzati_comunque() As String
            Get
                Return ResourceManager.GetString("Alcuni_importanti_eventi_di_livello_inferiore_saranno_visualizzati_comunque", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Allega i file di dati agli oggetti aggiornati.
        '''</summary>
        Friend ReadOnly Property Allega_i_file_di_dati_agli_oggetti_aggiornati() As String
            Get
                Return ResourceManager.GetString("Allega_i_file_di_dati_agli_oggetti_aggiornati", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Anno.
        '''</summary>
        Friend ReadOnly Property Anno() As String
            Get
                Return ResourceManager.GetString("Anno", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Annulla.
        '''</summary>
        Friend ReadOnly Property Annulla() As String
            Get
                Return ResourceManager.GetString("Annulla", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Arresta.
        '''</summary>
        Friend ReadOnly Property Arresta() As String
            Get
                Return ResourceManager.GetString("Arresta", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Attendere il termine dell&apos;esecuzione del processo.
        '''</summary>
        Friend ReadOnly Property Attendere_il_termine_dell_esecuzione_del_processo() As String
            Get
                Return ResourceManager.GetString("Attendere_il_termine_dell_esecuzione_del_processo", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Attenzione.
        '''</summary>
        Friend ReadOnly Property Attenzione() As String
            Get
                Return ResourceManager.GetString("Attenzione", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to AVVERTENZA.
        '''</summary>
        Friend ReadOnly Property AVVERTENZA() As String
            Get
                Return ResourceManager.GetString("AVVERTENZA", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Avvia.
        '''</summary>
        Friend ReadOnly Property Avvia() As String
            Get
                Return ResourceManager.GetString("Avvia", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Avvia aggiornamento.
        '''</summary>
        Friend ReadOnly Property Avvia_aggiornamento() As String
            Get
                Return ResourceManager.GetString("Avvia_aggiornamento", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to bytes.
        '''</summary>
        Friend ReadOnly Property bytes() As String
            Get
                Return ResourceManager.GetString("bytes", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to come allegato all&apos;oggetto. Il file non è stato allegato.
        '''</summary>
        Friend ReadOnly Property come_allegato_all_oggetto_Il_file_non_è_stato_allegato() As String
            Get
                Return ResourceManager.GetString("come_allegato_all_oggetto_Il_file_non_è_stato_allegato", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to COMPLETATO CON ERRORI.
        '''</summary>
        Friend ReadOnly Property COMPLETATO_CON_ERRORI() As String
            Get
                Return ResourceManager.GetString("COMPLETATO_CON_ERRORI", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to COMPLETATO CORRETTAMENTE.
        '''</summary>
        Friend ReadOnly Property COMPLETATO_CORRETTAMENTE() As String
            Get
                Return ResourceManager.GetString("COMPLETATO_CORRETTAMENTE", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to creato correttamente.
        '''</summary>
        Friend ReadOnly Property creato_correttamente() As String
            Get
                Return ResourceManager.GetString("creato_correttamente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Data.
        '''</summary>
        Friend ReadOnly Property Data() As String
            Get
                Return ResourceManager.GetString("Data", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Disinstallazione di LanleRix Connector.
        '''</summary>
        Friend ReadOnly Property Disinstallazione_di_LanleRix_Connector() As String
            Get
                Return ResourceManager.GetString("Disinstallazione_di_LanleRix_Connector", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Domenica.
        '''</summary>
        Friend ReadOnly Property Domenica() As String
            Get
                Return ResourceManager.GetString("Domenica", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to durante l&apos;aggiornamento dell&apos;oggetto.
        '''</summary>
        Friend ReadOnly Property durante_l_aggiornamento_dell_oggetto() As String
            Get
                Return ResourceManager.GetString("durante_l_aggiornamento_dell_oggetto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to durante l&apos;aggiornamento dell&apos;oggetto con MAC Address.
        '''</summary>
        Friend ReadOnly Property durante_l_aggiornamento_dell_oggetto_con_MAC_Address() As String
            Get
                Return ResourceManager.GetString("durante_l_aggiornamento_dell_oggetto_con_MAC_Address", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to  è consigliata almeno la versione.
        '''</summary>
        Friend ReadOnly Property è_consigliata_almeno_la_versione() As String
            Get
                Return ResourceManager.GetString("è_consigliata_almeno_la_versione", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to è fuori dai requisiti di aggiornamento del contesto.
        '''</summary>
        Friend ReadOnly Property è_fuori_dai_requisiti_di_aggiornamento_del_contesto() As String
            Get
                Return ResourceManager.GetString("è_fuori_dai_requisiti_di_aggiornamento_del_contesto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to  è precedente alla versione consigliata.
        '''</summary>
        Friend ReadOnly Property è_precedente_alla_versione_consigliata() As String
            Get
                Return ResourceManager.GetString("è_precedente_alla_versione_consigliata", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to è presente in una organizzazione di sola lettura.
        '''</summary>
        Friend ReadOnly Property è_presente_in_una_organizzazione_di_sola_lettura() As String
            Get
                Return ResourceManager.GetString("è_presente_in_una_organizzazione_di_sola_lettura", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to è presente ma non è abilitato all&apos;aggiornamento nel contesto.
        '''</summary>
        Friend ReadOnly Property è_presente_ma_non_è_abilitato_all_aggiornamento_nel_contesto() As String
            Get
                Return ResourceManager.GetString("è_presente_ma_non_è_abilitato_all_aggiornamento_nel_contesto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to è stato allegato all&apos;oggetto relativo.
        '''</summary>
        Friend ReadOnly Property è_stato_allegato_all_oggetto_relativo() As String
            Get
                Return ResourceManager.GetString("è_stato_allegato_all_oggetto_relativo", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to è stato caricato correttamente.
        '''</summary>
        Friend ReadOnly Property è_stato_caricato_correttamente() As String
            Get
                Return ResourceManager.GetString("è_stato_caricato_correttamente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to è stato eliminato correttamente.
        '''</summary>
        Friend ReadOnly Property è_stato_eliminato_correttamente() As String
            Get
                Return ResourceManager.GetString("è_stato_eliminato_correttamente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to è stato eliminato correttamente dalla DataShare del connettore.
        '''</summary>
        Friend ReadOnly Property è_stato_eliminato_correttamente_dalla_DataShare_del_connettore() As String
            Get
                Return ResourceManager.GetString("è_stato_eliminato_correttamente_dalla_DataShare_del_connettore", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Eliminare anche le informazioni di configurazione del connettore?.
        '''</summary>
        Friend ReadOnly Property Eliminare_anche_le_informazioni_di_configurazione_del_connettore() As String
            Get
                Return ResourceManager.GetString("Eliminare_anche_le_informazioni_di_configurazione_del_connettore", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Eliminazione dei componenti automatici.
        '''</summary>
        Friend ReadOnly Property Eliminazione_dei_componenti_automatici() As String
            Get
                Return ResourceManager.GetString("Eliminazione_dei_componenti_automatici", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Errore durante il controllo dell&apos;esistenza della cartella dei file non caricabili su.
        '''</summary>
        Friend ReadOnly Property Errore_durante_il_controllo_dell_esistenza_della_cartella_dei_file_non_caricabili_su() As String
            Get
                Return ResourceManager.GetString("Errore_durante_il_controllo_dell_esistenza_della_cartella_dei_file_non_caricabili_su", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Errore durante il controllo dell&apos;esistenza della cartella dei file non leggibili su.
        '''</summary>
        Friend ReadOnly Property Errore_durante_il_controllo_dell_esistenza_della_cartella_dei_file_non_leggibili_su() As String
            Get
                Return ResourceManager.GetString("Errore_durante_il_controllo_dell_esistenza_della_cartella_dei_file_non_leggibili_su", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Errore durante il controllo dello stato del servizio. Il sistema ha risposto col messaggio.
        '''</summary>
        Friend ReadOnly Property Errore_durante_il_controllo_dello_stato_del_servizio_Il_sistema_ha_risposto_col_messaggio() As String
            Get
                Return ResourceManager.GetString("Errore_durante_il_controllo_dello_stato_del_servizio_Il_sistema_ha_risposto_col_mes" & _
                        "saggio", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Errore durante il processo automatico di scrittura del componente hardware. Il sistema ha risposto con il messaggio.
        '''</summary>
        Friend ReadOnly Property Errore_durante_il_processo_automatico_di_scrittura_del_componente_hardware_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Errore_durante_il_processo_automatico_di_scrittura_del_componente_hardware_Il_siste" & _
                        "ma_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Errore durante il processo automatico di scrittura del componente software. Il sistema ha risposto con il messaggio.
        '''</summary>
        Friend ReadOnly Property Errore_durante_il_processo_automatico_di_scrittura_del_componente_software_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Errore_durante_il_processo_automatico_di_scrittura_del_componente_software_Il_siste" & _
                        "ma_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Errore durante il processo di aggiornamento hardware/software. L&apos;oggetto appena creato/aggiornato non è stato trovato nel database.
        '''</summary>
        Friend ReadOnly Property Errore_durante_il_processo_di_aggiornamento_hardware_software_L_oggetto_appena_creato_aggiornato_non_è_stato_trovato_nel_database() As String
            Get
                Return ResourceManager.GetString("Errore_durante_il_processo_di_aggiornamento_hardware_software_L_oggetto_appena_creat" & _
                        "o_aggiornato_non_è_stato_trovato_nel_database", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Errore durante il processo di rimozione automatica dei componenti hardware e software. Il sistema ha risposto con il messaggio.
        '''</summary>
        Friend ReadOnly Property Errore_durante_il_processo_di_rimozione_automatica_dei_componenti_hardware_e_software_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Errore_durante_il_processo_di_rimozione_automatica_dei_componenti_hardware_e_softwar" & _
                        "e_Il_sistema_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Errore durante l&apos;aggiornamento dell&apos;oggetto.
        '''</summary>
        Friend ReadOnly Property Errore_durante_l_aggiornamento_dell_oggetto() As String
            Get
                Return ResourceManager.GetString("Errore_durante_l_aggiornamento_dell_oggetto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Errore durante l&apos;aggiornamento dell&apos;oggetto con MAC address.
        '''</summary>
        Friend ReadOnly Property Errore_durante_l_aggiornamento_dell_oggetto_con_MAC_address() As String
            Get
                Return ResourceManager.GetString("Errore_durante_l_aggiornamento_dell_oggetto_con_MAC_address", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Errore durante l&apos;apertura del file. Il sistema ha risposto con il messaggio.
        '''</summary>
        Friend ReadOnly Property Errore_durante_l_apertura_del_file_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Errore_durante_l_apertura_del_file_Il_sistema_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Errore durante l&apos;Apertura del nodo XML del file. Il sistema ha risposto con il messaggio.
        '''</summary>
        Friend ReadOnly Property Errore_durante_l_apertura_del_nodo_XML_del_file_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Errore_durante_l_apertura_del_nodo_XML_del_file_Il_sistema_ha_risposto_con_il_messag" & _
                        "gio", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Errore durante l&apos;apertura del tag XML.
        '''</summary>
        Friend ReadOnly Property Errore_durante_l_apertura_del_tag_XML() As String
            Get
                Return ResourceManager.GetString("Errore_durante_l_apertura_del_tag_XML", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Errore durante l&apos;apertura della classe WMI.
        '''</summary>
        Friend ReadOnly Property Errore_durante_l_apertura_della_classe_WMI() As String
            Get
                Return ResourceManager.GetString("Errore_durante_l_apertura_della_classe_WMI", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Errore durante l&apos;apertura in scrittura del file di script per il supporto locale. Il sistema ha risposto con il messaggio.
        '''</summary>
        Friend ReadOnly Property Errore_durante_l_apertura_in_scrittura_del_file_di_script_per_il_supporto_locale_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Errore_durante_l_apertura_in_scrittura_del_file_di_script_per_il_supporto_locale_Il_" & _
                        "sistema_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Errore durante l&apos;eliminazione dell&apos;interprete KiXtart. Il sistema ha risposto con il messaggio.
        '''</summary>
        Friend ReadOnly Property Errore_durante_l_eliminazione_dell_interprete_KiXtart_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Errore_durante_l_eliminazione_dell_interprete_KiXtart_Il_sistema_ha_risposto_con_il_" & _
                        "messaggio", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Errore durante l&apos;enumerazione dei file da leggere nella cartella.
        '''</summary>
        Friend ReadOnly Property Errore_durante_l_enumerazione_dei_file_da_leggere_nella_cartella() As String
            Get
                Return ResourceManager.GetString("Errore_durante_l_enumerazione_dei_file_da_leggere_nella_cartella", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Errore durante l&apos;inizio della scrittura del file di script per il supporto locale. Il sistema ha risposto con il messaggio.
        '''</summary>
        Friend ReadOnly Property Errore_durante_l_inizio_della_scrittura_del_file_di_script_per_il_supporto_locale_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Errore_durante_l_inizio_della_scrittura_del_file_di_script_per_il_supporto_locale_Il" & _
                        "_sistema_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Errore durante la cancellazione dell&apos;eventuale versione precedente del file nella cartella dei file illeggibili.
        '''</summary>
        Friend ReadOnly Property Errore_durante_la_cancellazione_dell_eventuale_versione_precedente_del_file_nella_cartella_dei_file_illeggibili() As String
            Get
                Return ResourceManager.GetString("Errore_durante_la_cancellazione_dell_eventuale_versione_precedente_del_file_nella_ca" & _
                        "rtella_dei_file_illeggibili", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Errore durante la cancellazione dell&apos;eventuale versione precedente del file nella cartella dei file non caricabili.
        '''</summary>
        Friend ReadOnly Property Errore_durante_la_cancellazione_dell_eventuale_versione_precedente_del_file_nella_cartella_dei_file_non_caricabili() As String
            Get
                Return ResourceManager.GetString("Errore_durante_la_cancellazione_dell_eventuale_versione_precedente_del_file_nella_ca" & _
                        "rtella_dei_file_non_caricabili", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Errore durante la chiusura degli stream. Il sistema ha risposto con il messaggio.
        '''</summary>
        Friend ReadOnly Property Errore_durante_la_chiusura_degli_stream_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Errore_durante_la_chiusura_degli_stream_Il_sistema_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Errore durante la compressione del file di script. Il sistema ha risposto con il messaggio.
        '''</summary>
        Friend ReadOnly Property Errore_durante_la_compressione_del_file_di_script_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Errore_durante_la_compressione_del_file_di_script_Il_sistema_ha_risposto_con_il_messa" & _
                        "ggio", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Errore durante la compressione del file LX. Il sistema ha risposto con il messaggio.
        '''</summary>
        Friend ReadOnly Property Errore_durante_la_compressione_del_file_LX_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Errore_durante_la_compressione_del_file_LX_Il_sistema_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Errore durante la compressione dell&apos;interprete KiXtart. Il sistema ha risposto con il messaggio.
        '''</summary>
        Friend ReadOnly Property Errore_durante_la_compressione_dell_interprete_KiXtart_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Errore_durante_la_compressione_dell_interprete_KiXtart_Il_sistema_ha_risposto_con_il" & _
                        "_messaggio", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Errore durante la creazione del file eseguibile di script. Il sistema ha risposto con il messaggio.
        '''</summary>
        Friend ReadOnly Property Errore_durante_la_creazione_del_file_eseguibile_di_script_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Errore_durante_la_creazione_del_file_eseguibile_di_script_Il_sistema_ha_risposto_con" & _
                        "_il_messaggio", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Errore durante la creazione del file eseguibile di script per il supporto locale. Il sistema ha risposto con il messaggio.
        '''</summary>
        Friend ReadOnly Property Errore_durante_la_creazione_del_file_eseguibile_di_script_per_il_supporto_locale_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Errore_durante_la_creazione_del_file_eseguibile_di_script_per_il_supporto_locale_Il_s" & _
                        "istema_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Errore durante la creazione della cartella dei file non caricabili su.
        '''</summary>
        Friend ReadOnly Property Errore_durante_la_creazione_della_cartella_dei_file_non_caricabili_su() As String
            Get
                Return ResourceManager.GetString("Errore_durante_la_creazione_della_cartella_dei_file_non_caricabili_su", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Errore durante la creazione della cartella dei file non leggibili su.
        '''</summary>
        Friend ReadOnly Property Errore_durante_la_creazione_della_cartella_dei_file_non_leggibili_su() As String
            Get
                Return ResourceManager.GetString("Errore_durante_la_creazione_della_cartella_dei_file_non_leggibili_su", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Errore durante la generazione dello script. Il sistema ha risposto con il messaggio.
        '''</summary>
        Friend ReadOnly Property Errore_durante_la_generazione_dello_script_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Errore_durante_la_generazione_dello_script_Il_sistema_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Errore durante la lettura del file. Il sistema ha risposto con il messaggio.
        '''</summary>
        Friend ReadOnly Property Errore_durante_la_lettura_del_file_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Errore_durante_la_lettura_del_file_Il_sistema_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Errore durante la lettura della cartella.
        '''</summary>
        Friend ReadOnly Property Errore_durante_la_lettura_della_cartella() As String
            Get
                Return ResourceManager.GetString("Errore_durante_la_lettura_della_cartella", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Errore durante la lettura della chiave ScriptShares. Numero della share richiesta:.
        '''</summary>
        Friend ReadOnly Property Errore_durante_la_lettura_della_chiave_ScriptShares_Numero_della_share_richiesta() As String
            Get
                Return ResourceManager.GetString("Errore_durante_la_lettura_della_chiave_ScriptShares_Numero_della_share_richiesta", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Errore durante la rimozione della configurazione del connettore.
        '''</summary>
        Friend ReadOnly Property Errore_durante_la_rimozione_della_configurazione_del_connettore() As String
            Get
                Return ResourceManager.GetString("Errore_durante_la_rimozione_della_configurazione_del_connettore", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Errore durante la scrittura del primo separatore. Il sistema ha risposto con il messaggio.
        '''</summary>
        Friend ReadOnly Property Errore_durante_la_scrittura_del_primo_separatore_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Errore_durante_la_scrittura_del_primo_separatore_Il_sistema_ha_risposto_con_il_messag" & _
                        "gio", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Errore durante la scrittura del secondo separatore. Il sistema ha risposto con il messaggio.
        '''</summary>
        Friend ReadOnly Property Errore_durante_la_scrittura_del_secondo_separatore_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Errore_durante_la_scrittura_del_secondo_separatore_Il_sistema_ha_risposto_con_il_mess" & _
                        "aggio", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Errore durante lo spostamento del file nella directory dei file illeggibili.
        '''</summary>
        Friend ReadOnly Property Errore_durante_lo_spostamento_del_file_nella_directory_dei_file_illeggibili() As String
            Get
                Return ResourceManager.GetString("Errore_durante_lo_spostamento_del_file_nella_directory_dei_file_illeggibili", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Errore durante lo spostamento del file nella directory dei file non caricabili.
        '''</summary>
        Friend ReadOnly Property Errore_durante_lo_spostamento_del_file_nella_directory_dei_file_non_caricabili() As String
            Get
                Return ResourceManager.GetString("Errore_durante_lo_spostamento_del_file_nella_directory_dei_file_non_caricabili", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Errore durante lo spostamento del file nella directory dei file non caricabili. Il server ha risposto con il messaggio.
        '''</summary>
        Friend ReadOnly Property Errore_durante_lo_spostamento_del_file_nella_directory_dei_file_non_caricabili_Il_server_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Errore_durante_lo_spostamento_del_file_nella_directory_dei_file_non_caricabili_Il_ser" & _
                        "ver_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Errore durante lo spostamento del file nella directory dei file non leggibili. Il server ha risposto con il messaggio.
        '''</summary>
        Friend ReadOnly Property Errore_durante_lo_spostamento_del_file_nella_directory_dei_file_non_leggibili_Il_server_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Errore_durante_lo_spostamento_del_file_nella_directory_dei_file_non_leggibili_Il_serv" & _
                        "er_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Errore inatteso.
        '''</summary>
        Friend ReadOnly Property Errore_inatteso() As String
            Get
                Return ResourceManager.GetString("Errore_inatteso", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Errore inatteso (1) durante l&apos;aggiornamento dell&apos;oggetto.
        '''</summary>
        Friend ReadOnly Property Errore_inatteso_1_durante_l_aggiornamento_dell_oggetto() As String
            Get
                Return ResourceManager.GetString("Errore_inatteso_1_durante_l_aggiornamento_dell_oggetto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Errore inatteso (1) durante l&apos;aggiornamento dell&apos;oggetto con MAC Address.
        '''</summary>
        Friend ReadOnly Property Errore_inatteso_1_durante_l_aggiornamento_dell_oggetto_con_MAC_Address() As String
            Get
                Return ResourceManager.GetString("Errore_inatteso_1_durante_l_aggiornamento_dell_oggetto_con_MAC_Address", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Errore inatteso (100) durante l&apos;aggiornamento dell&apos;oggetto.
        '''</summary>
        Friend ReadOnly Property Errore_inatteso_100_durante_l_aggiornamento_dell_oggetto() As String
            Get
                Return ResourceManager.GetString("Errore_inatteso_100_durante_l_aggiornamento_dell_oggetto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Errore inatteso (100) durante l&apos;aggiornamento dell&apos;oggetto con MAC Address.
        '''</summary>
        Friend ReadOnly Property Errore_inatteso_100_durante_l_aggiornamento_dell_oggetto_con_MAC_Address() As String
            Get
                Return ResourceManager.GetString("Errore_inatteso_100_durante_l_aggiornamento_dell_oggetto_con_MAC_Address", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Errore inatteso (2) durante l&apos;aggiornamento dell&apos;oggetto.
        '''</summary>
        Friend ReadOnly Property Errore_inatteso_2_durante_l_aggiornamento_dell_oggetto() As String
            Get
                Return ResourceManager.GetString("Errore_inatteso_2_durante_l_aggiornamento_dell_oggetto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Errore inatteso (2) durante l&apos;aggiornamento dell&apos;oggetto con MAC Address.
        '''</summary>
        Friend ReadOnly Property Errore_inatteso_2_durante_l_aggiornamento_dell_oggetto_con_MAC_Address() As String
            Get
                Return ResourceManager.GetString("Errore_inatteso_2_durante_l_aggiornamento_dell_oggetto_con_MAC_Address", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Errori durante l&apos;analisi della correttezza dell&apos;interprete KiXtart. Il sistema ha risposto con il messaggio.
        '''</summary>
        Friend ReadOnly Property Errori_durante_l_analisi_della_correttezza_dell_interprete_KiXtart_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Errori_durante_l_analisi_della_correttezza_dell_interprete_KiXtart_Il_sistema_ha_rispo" & _
                        "sto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Errori durante l&apos;apertura dello stream. Il sistema ha risposto con il messaggio.
        '''</summary>
        Friend ReadOnly Property Errori_durante_l_apertura_dello_stream_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Errori_durante_l_apertura_dello_stream_Il_sistema_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Errori durante l&apos;arresto del servizio. Il sistema ha risposto con il messaggio.
        '''</summary>
        Friend ReadOnly Property Errori_durante_l_arresto_del_servizio_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Errori_durante_l_arresto_del_servizio_Il_sistema_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Errori durante l&apos;eliminazione del file sorgente.
        '''</summary>
        Friend ReadOnly Property Errori_durante_l_eliminazione_del_file_sorgente() As String
            Get
                Return ResourceManager.GetString("Errori_durante_l_eliminazione_del_file_sorgente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Errori durante l&apos;eliminazione del file sorgente precompilato.
        '''</summary>
        Friend ReadOnly Property Errori_durante_l_eliminazione_del_file_sorgente_precompilato() As String
            Get
                Return ResourceManager.GetString("Errori_durante_l_eliminazione_del_file_sorgente_precompilato", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Errori durante l&apos;eliminazione della versione precedente del documento XML allegato. Il sistema ha risposto con il messaggio.
        '''</summary>
        Friend ReadOnly Property Errori_durante_l_eliminazione_della_versione_precedente_del_documento_XML_allegato_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Errori_durante_l_eliminazione_della_versione_precedente_del_documento_XML_allegato_Il" & _
                        "_sistema_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Errori durante l&apos;esecuzione della shell per comprimere lo script.
        '''</summary>
        Friend ReadOnly Property Errori_durante_l_esecuzione_della_shell_per_comprimere_lo_script() As String
            Get
                Return ResourceManager.GetString("Errori_durante_l_esecuzione_della_shell_per_comprimere_lo_script", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Errori durante l&apos;esecuzione della shell per comprimere lo script per il supporto locale.
        '''</summary>
        Friend ReadOnly Property Errori_durante_l_esecuzione_della_shell_per_comprimere_lo_script_per_il_supporto_locale() As String
            Get
                Return ResourceManager.GetString("Errori_durante_l_esecuzione_della_shell_per_comprimere_lo_script_per_il_supporto_loca" & _
                        "le", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Errori durante la cancellazione del documento già allegato. Il sistema ha risposto con il messaggio.
        '''</summary>
        Friend ReadOnly Property Errori_durante_la_cancellazione_del_documento_già_allegato_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Errori_durante_la_cancellazione_del_documento_già_allegato_Il_sistema_ha_risposto_con" & _
                        "_il_messaggio", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Errori durante la cancellazione del file.
        '''</summary>
        Friend ReadOnly Property Errori_durante_la_cancellazione_del_file() As String
            Get
                Return ResourceManager.GetString("Errori_durante_la_cancellazione_del_file", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Errori durante la cancellazione del file XML. Il sistema ha risposto con il messaggio.
        '''</summary>
        Friend ReadOnly Property Errori_durante_la_cancellazione_del_file_XML_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Errori_durante_la_cancellazione_del_file_XML_Il_sistema_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Errori durante la compressione dello script. Il sistema ha risposto con il messaggio.
        '''</summary>
        Friend ReadOnly Property Errori_durante_la_compressione_dello_script_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Errori_durante_la_compressione_dello_script_Il_sistema_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Errori durante la compressione dello script per il supporto locale. Il sistema ha risposto con il messaggio.
        '''</summary>
        Friend ReadOnly Property Errori_durante_la_compressione_dello_script_per_il_supporto_locale_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Errori_durante_la_compressione_dello_script_per_il_supporto_locale_Il_sistema_ha_risp" & _
                        "osto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Errori durante la copia dello script nella directory.
        '''</summary>
        Friend ReadOnly Property Errori_durante_la_copia_dello_script_nella_directory() As String
            Get
                Return ResourceManager.GetString("Errori_durante_la_copia_dello_script_nella_directory", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Errori durante la copia dello script per il supporto locale nella directory.
        '''</summary>
        Friend ReadOnly Property Errori_durante_la_copia_dello_script_per_il_supporto_locale_nella_directory() As String
            Get
                Return ResourceManager.GetString("Errori_durante_la_copia_dello_script_per_il_supporto_locale_nella_directory", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Errori durante la creazione del file di script. Il sistema ha risposto con il messaggio.
        '''</summary>
        Friend ReadOnly Property Errori_durante_la_creazione_del_file_di_script_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Errori_durante_la_creazione_del_file_di_script_Il_sistema_ha_risposto_con_il_messaggi" & _
                        "o", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Errori durante la creazione dello StreamReader per il file.
        '''</summary>
        Friend ReadOnly Property Errori_durante_la_creazione_dello_StreamReader_per_il_file() As String
            Get
                Return ResourceManager.GetString("Errori_durante_la_creazione_dello_StreamReader_per_il_file", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Errori durante la lettura del flag per la generazione dello script per il supporto locale. La generazione di questo script è stata disabilitata.
        '''</summary>
        Friend ReadOnly Property Errori_durante_la_lettura_del_flag_per_la_generazione_dello_script_per_il_supporto_locale_La_generazione_di_questo_script_è_stata_disabilitata() As String
            Get
                Return ResourceManager.GetString("Errori_durante_la_lettura_del_flag_per_la_generazione_dello_script_per_il_supporto_lo" & _
                        "cale_La_generazione_di_questo_script_è_stata_disabilitata", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Errori durante la lettura del percorso dell&apos;interprete KiXtart.
        '''</summary>
        Friend ReadOnly Property Errori_durante_la_lettura_del_percorso_dell_interprete_KiXtart() As String
            Get
                Return ResourceManager.GetString("Errori_durante_la_lettura_del_percorso_dell_interprete_KiXtart", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Errori durante la lettura della chiave del connettore LanleRix.
        '''</summary>
        Friend ReadOnly Property Errori_durante_la_lettura_della_chiave_del_connettore_LanleRix() As String
            Get
                Return ResourceManager.GetString("Errori_durante_la_lettura_della_chiave_del_connettore_LanleRix", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Errori durante la scrittura del file di report contenente il dettaglio dell&apos;errore.
        '''</summary>
        Friend ReadOnly Property Errori_durante_la_scrittura_del_file_di_report_contenente_il_dettaglio_dell_errore() As String
            Get
                Return ResourceManager.GetString("Errori_durante_la_scrittura_del_file_di_report_contenente_il_dettaglio_dell_errore", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Errori riscontrati durante la generazione degli script. Fare riferimento al log del connettore per avere maggiori informazioni.
        '''</summary>
        Friend ReadOnly Property Errori_riscontrati_durante_la_generazione_degli_script_Fare_riferimento_al_log_del_connettore_per_avere_maggiori_informazioni() As String
            Get
                Return ResourceManager.GetString("Errori_riscontrati_durante_la_generazione_degli_script_Fare_riferimento_al_log_del_co" & _
                        "nnettore_per_avere_maggiori_informazioni", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Esegui ora.
        '''</summary>
        Friend ReadOnly Property Esegui_ora() As String
            Get
                Return ResourceManager.GetString("Esegui_ora", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Esiste una versione precedente del file XML allegata all&apos;oggetto, che sarà eliminata.
        '''</summary>
        Friend ReadOnly Property Esiste_una_versione_precedente_del_file_XML_allegata_all_oggetto_che_sarà_eliminata() As String
            Get
                Return ResourceManager.GetString("Esiste_una_versione_precedente_del_file_XML_allegata_all_oggetto_che_sarà_eliminata", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to File eseguibili.
        '''</summary>
        Friend ReadOnly Property File_eseguibili() As String
            Get
                Return ResourceManager.GetString("File_eseguibili", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Fine delle operazioni di generazione automatica degli script.
        '''</summary>
        Friend ReadOnly Property Fine_delle_operazioni_di_generazione_automatica_degli_script() As String
            Get
                Return ResourceManager.GetString("Fine_delle_operazioni_di_generazione_automatica_degli_script", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Genera anche lo script per i supporti rimovibili.
        '''</summary>
        Friend ReadOnly Property Genera_anche_lo_script_per_i_supporti_rimovibili() As String
            Get
                Return ResourceManager.GetString("Genera_anche_lo_script_per_i_supporti_rimovibili", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Generale.
        '''</summary>
        Friend ReadOnly Property Generale() As String
            Get
                Return ResourceManager.GetString("Generale", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Giorni di durata delle registrazioni nel log del connettore (1 giorno minimo).
        '''</summary>
        Friend ReadOnly Property Giorni_di_durata_delle_registrazioni_nel_log_del_connettore_1_giorno_minimo() As String
            Get
                Return ResourceManager.GetString("Giorni_di_durata_delle_registrazioni_nel_log_del_connettore_1_giorno_minimo", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Giorni selezionati.
        '''</summary>
        Friend ReadOnly Property Giorni_selezionati() As String
            Get
                Return ResourceManager.GetString("Giorni_selezionati", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Giorno.
        '''</summary>
        Friend ReadOnly Property Giorno() As String
            Get
                Return ResourceManager.GetString("Giorno", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Giovedì.
        '''</summary>
        Friend ReadOnly Property Giovedì() As String
            Get
                Return ResourceManager.GetString("Giovedì", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Gli script di KiXtart sono stati generati correttamente.
        '''</summary>
        Friend ReadOnly Property Gli_script_KiXtart_sono_stati_generati_correttamente() As String
            Get
                Return ResourceManager.GetString("Gli_script_KiXtart_sono_stati_generati_correttamente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to I file di dati saranno allegati agli oggetti del database.
        '''</summary>
        Friend ReadOnly Property I_file_di_dati_saranno_allegati_agli_oggetti_del_database() As String
            Get
                Return ResourceManager.GetString("I_file_di_dati_saranno_allegati_agli_oggetti_del_database", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to I file di dati saranno eliminati una volta aggiornati gli oggetti del database.
        '''</summary>
        Friend ReadOnly Property I_file_di_dati_saranno_eliminati_una_volta_aggiornati_gli_oggetti_del_database() As String
            Get
                Return ResourceManager.GetString("I_file_di_dati_saranno_eliminati_una_volta_aggiornati_gli_oggetti_del_database", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Il connettore è impostato per restringere la ricerca ad una particolare organizzazione, che però non è stata trovata. Probabilmente è stata eliminata. Di conseguenza, attualmente il connettore non può aggiornare le sue informazioni. Per risolvere questo problema, occorre impostare una nuova organizzazione in sostituzione della precedente, oppure allargare l&apos;ambito di aggiornamento a tutte le organizzazioni presenti nel databa [rest of string was truncated]&quot;;.
        '''</summary>
        Friend ReadOnly Property Il_connettore_è_impostato_per_restringere_la_ricerca_ad_una_particolare_organizzazione_che_però_non_è_stata_trovata_probabilmente_è_stata_eliminata_Di_conseguenza_attualmente_il_connettore_non_può_aggiornare_le_sue_informazioni_Per_risolvere_questo_problema_occorre_impostare_una_nuova_organizzazione_in_sostituzione_della_precedente_oppure_allargare_l_ambito_di_aggiornamento_a_tutte_le_organizzazioni_presenti_nel_database_e_riavviare_il_servizio() As String
            Get
                Return ResourceManager.GetString("Il_connettore_è_impostato_per_restringere_la_ricerca_ad_una_particolare_organizzazione" & _
                        "_che_però_non_è_stata_trovata_probabilmente_è_stata_eliminata_Di_conseguenza_at" & _
                        "tualmente_il_connettore_non_può_aggiornare_le_sue_informazioni_Per_risolvere_qu" & _
                        "esto_problema_occorre_impostare_una_nuova_organizzazione_in_sostituzione_della_" & _
                        "precedente_oppure_allargare_l_ambito_di_aggiornamento_a_tutte_le_organizzazioni" & _
                        "_presenti_nel_database_e_riavviare_il_servizio", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Il conteggio dei file da leggere è completato.
        '''</summary>
        Friend ReadOnly Property Il_conteggio_dei_file_da_leggere_è_completato() As String
            Get
                Return ResourceManager.GetString("Il_conteggio_dei_file_da_leggere_è_completato", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Il database è in fase di aggiornamento.
        '''</summary>
        Friend ReadOnly Property Il_database_è_in_fase_di_aggiornamento() As String
            Get
                Return ResourceManager.GetString("Il_database_è_in_fase_di_aggiornamento", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Il file.
        '''</summary>
        Friend ReadOnly Property Il_file() As String
            Get
                Return ResourceManager.GetString("Il_file", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Il file contiene un amministratore locale di tipo imprevisto.
        '''</summary>
        Friend ReadOnly Property Il_file_contiene_un_amministratore_locale_di_tipo_imprevisto() As String
            Get
                Return ResourceManager.GetString("Il_file_contiene_un_amministratore_locale_di_tipo_imprevisto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Il file è stato spostato nella directory dei file illeggibili su.
        '''</summary>
        Friend ReadOnly Property Il_file_è_stato_spostato_nella_directory_dei_file_illeggibili_su() As String
            Get
                Return ResourceManager.GetString("Il_file_è_stato_spostato_nella_directory_dei_file_illeggibili_su", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Il file è stato spostato nella directory dei file non caricabili su.
        '''</summary>
        Friend ReadOnly Property Il_file_è_stato_spostato_nella_directory_dei_file_non_caricabili_su() As String
            Get
                Return ResourceManager.GetString("Il_file_è_stato_spostato_nella_directory_dei_file_non_caricabili_su", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Il file è stato spostato nella directory dei file non leggibili su.
        '''</summary>
        Friend ReadOnly Property Il_file_è_stato_spostato_nella_directory_dei_file_non_leggibili_su() As String
            Get
                Return ResourceManager.GetString("Il_file_è_stato_spostato_nella_directory_dei_file_non_leggibili_su", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Il file non è stato eliminato a causa di errori in fase di lettura.
        '''</summary>
        Friend ReadOnly Property Il_file_non_è_stato_eliminato_a_causa_di_errori_in_fase_di_lettura() As String
            Get
                Return ResourceManager.GetString("Il_file_non_è_stato_eliminato_a_causa_di_errori_in_fase_di_lettura", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Il file non è stato eliminato in quanto non è caricabile nel database di LanleRix.
        '''</summary>
        Friend ReadOnly Property Il_file_non_è_stato_eliminato_in_quanto_non_è_caricabile_nel_database_di_LanleRix() As String
            Get
                Return ResourceManager.GetString("Il_file_non_è_stato_eliminato_in_quanto_non_è_caricabile_nel_database_di_LanleRix", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Il file non è stato spostato nella directory dei file illeggibili perché la directory dei file illeggibili non esiste.
        '''</summary>
        Friend ReadOnly Property Il_file_non_è_stato_spostato_nella_directory_dei_file_illeggibili_perché_la_directory_dei_file_illeggibili_non_esiste() As String
            Get
                Return ResourceManager.GetString("Il_file_non_è_stato_spostato_nella_directory_dei_file_illeggibili_perché_la_directory" & _
                        "_dei_file_illeggibili_non_esiste", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Il file non è stato spostato nella directory dei file non caricabili perché la directory dei fil non caricabili non esiste.
        '''</summary>
        Friend ReadOnly Property Il_file_non_è_stato_spostato_nella_directory_dei_file_non_caricabili_perché_la_directory_dei_file_non_caricabili_non_esiste() As String
            Get
                Return ResourceManager.GetString("Il_file_non_è_stato_spostato_nella_directory_dei_file_non_caricabili_perché_la_direct" & _
                        "ory_dei_file_non_caricabili_non_esiste", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Il file selezionato come interprete KiXtart non è corretto.
        '''</summary>
        Friend ReadOnly Property Il_file_selezionato_come_interprete_KiXtart_non_è_corretto() As String
            Get
                Return ResourceManager.GetString("Il_file_selezionato_come_interprete_KiXtart_non_è_corretto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Il file XML è stato caricato correttamente.
        '''</summary>
        Friend ReadOnly Property Il_file_XML_è_stato_caricato_correttamente() As String
            Get
                Return ResourceManager.GetString("Il_file_XML_è_stato_caricato_correttamente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Il file XML è stato eliminato correttamente dalla DataShare del connettore.
        '''</summary>
        Friend ReadOnly Property Il_file_XML_è_stato_eliminato_correttamente_dalla_DataShare_del_connettore() As String
            Get
                Return ResourceManager.GetString("Il_file_XML_è_stato_eliminato_correttamente_dalla_DataShare_del_connettore", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Il file XML non è stato caricato a causa di errori. Il sistema ha risposto con il messaggio.
        '''</summary>
        Friend ReadOnly Property Il_file_XML_non_è_stato_caricato_a_causa_di_errori_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Il_file_XML_non_è_stato_caricato_a_causa_di_errori_Il_sistema_ha_risposto_con_il_mess" & _
                        "aggio", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Il file XML non è stato trovato allegato all&apos;oggetto dopo un successivo controllo.
        '''</summary>
        Friend ReadOnly Property Il_file_XML_non_è_stato_trovato_allegato_all_oggetto_dopo_un_successivo_controllo() As String
            Get
                Return ResourceManager.GetString("Il_file_XML_non_è_stato_trovato_allegato_all_oggetto_dopo_un_successivo_controllo", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Il log delle modifiche è attivo, ma il server per ottenere l&apos;ID di modifica univoco è diverso.
        '''</summary>
        Friend ReadOnly Property Il_log_delle_modifiche_è_attivo_ma_il_server_per_ottenere_l_ID_di_modifica_univoco_è_diverso() As String
            Get
                Return ResourceManager.GetString("Il_log_delle_modifiche_è_attivo_ma_il_server_per_ottenere_l_ID_di_modifica_univoco_è_" & _
                        "diverso", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Il nome dell&apos;interprete KiXtart è.
        '''</summary>
        Friend ReadOnly Property Il_nome_dell_interprete_KiXtart_è() As String
            Get
                Return ResourceManager.GetString("Il_nome_dell_interprete_KiXtart_è", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Il processo di aggiornamento è terminato inaspettatamente con il messaggio.
        '''</summary>
        Friend ReadOnly Property Il_processo_di_aggiornamento_è_terminato_inaspettatamente_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Il_processo_di_aggiornamento_è_terminato_inaspettatamente_con_il_messaggio", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Il processo di aggiornamento è terminato prima della fine con un errore di incompatibilità.
        '''</summary>
        Friend ReadOnly Property Il_processo_di_aggiornamento_è_terminato_prima_della_fine_con_un_errore_di_incompatibilità() As String
            Get
                Return ResourceManager.GetString("Il_processo_di_aggiornamento_è_terminato_prima_della_fine_con_un_errore_di_incompatibi" & _
                        "lità", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Il processo di aggiornamento è terminato registrando alcuni errori. Sono stati creati o aggiornati.
        '''</summary>
        Friend ReadOnly Property Il_processo_di_aggiornamento_è_terminato_registrando_alcuni_errori_Sono_stati_creati_o_aggiornati() As String
            Get
                Return ResourceManager.GetString("Il_processo_di_aggiornamento_è_terminato_registrando_alcuni_errori_Sono_stati_creati_o" & _
                        "_aggiornati", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Il processo di aggiornamento è terminato senza registrare errori. Sono stati creati o aggiornati.
        '''</summary>
        Friend ReadOnly Property Il_processo_di_aggiornamento_è_terminato_senza_registrare_errori_Sono_stati_creati_o_aggiornati() As String
            Get
                Return ResourceManager.GetString("Il_processo_di_aggiornamento_è_terminato_senza_registrare_errori_Sono_stati_creati_o_ag" & _
                        "giornati", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Il server remoto ha rilevato errori durante la registrazione della pianificazione.
        '''</summary>
        Friend ReadOnly Property Il_server_remoto_ha_rilevato_errori_durante_la_registrazione_della_pianificazione() As String
            Get
                Return ResourceManager.GetString("Il_server_remoto_ha_rilevato_errori_durante_la_registrazione_della_pianificazione", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Il sistema ha risposto con il messaggio.
        '''</summary>
        Friend ReadOnly Property Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Il_sistema_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Il tag XML è vuoto.
        '''</summary>
        Friend ReadOnly Property Il_tag_XML_è_vuoto() As String
            Get
                Return ResourceManager.GetString("Il_tag_XML_è_vuoto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Il totale dei file da leggere è.
        '''</summary>
        Friend ReadOnly Property Il_totale_dei_file_da_leggere_è() As String
            Get
                Return ResourceManager.GetString("Il_totale_dei_file_da_leggere_è", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Impossibile arrestare il servizio. Il sistema non ha risposto nel tempo stabilito.
        '''</summary>
        Friend ReadOnly Property Impossibile_arrestare_il_servizio_Il_sistema_non_ha_risposto_nel_tempo_stabilito() As String
            Get
                Return ResourceManager.GetString("Impossibile_arrestare_il_servizio_Il_sistema_non_ha_risposto_nel_tempo_stabilito", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Impossibile avviare il servizio. Il sistema non ha risposto nel tempo stabilito.
        '''</summary>
        Friend ReadOnly Property Impossibile_avviare_il_servizio_Il_sistema_non_ha_risposto_nel_tempo_stabilito() As String
            Get
                Return ResourceManager.GetString("Impossibile_avviare_il_servizio_Il_sistema_non_ha_risposto_nel_tempo_stabilito", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Impossibile caricare la directory corrente del servizio. La creazione degli script non può avvenire. Provare a risolvere il problema reinstallando il connettore..
        '''</summary>
        Friend ReadOnly Property Impossibile_caricare_la_directory_corrente_del_servizio_La_creazione_degli_script_non_può_avvenire_Provare_a_risolvere_il_problema_reinstallando_il_connettore() As String
            Get
                Return ResourceManager.GetString("Impossibile_caricare_la_directory_corrente_del_servizio_La_creazione_degli_script_non" & _
                        "_può_avvenire_Provare_a_risolvere_il_problema_reinstallando_il_connettore", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Impossibile connettersi al database. Il sistema ha risposto con il messaggio.
        '''</summary>
        Friend ReadOnly Property Impossibile_connettersi_al_database_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Impossibile_connettersi_al_database_Il_sistema_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Impossibile connettersi al server SQL. Impossibile aggiornare i componenti hardware e software. Il sistema ha risposto con il messaggio.
        '''</summary>
        Friend ReadOnly Property Impossibile_connettersi_al_server_SQL_Impossibile_aggiornare_i_componenti_hardware_e_software_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Impossibile_connettersi_al_server_SQL_Impossibile_aggiornare_i_componenti_hardware_e_s" & _
                        "oftware_Il_sistema_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Impossibile copiare l&apos;interprete KiXtart. Il percorso dell&apos;interprete KiXtart non è corretto.
        '''</summary>
        Friend ReadOnly Property Impossibile_copiare_l_interprete_KiXtart_Il_percorso_dell_interprete_KiXtart_non_è_corretto() As String
            Get
                Return ResourceManager.GetString("Impossibile_copiare_l_interprete_KiXtart_Il_percorso_dell_interprete_KiXtart_non_è_co" & _
                        "rretto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Impossibile determinare il numero dei file da leggere. Il processo di aggiornamento non può proseguire.
        '''</summary>
        Friend ReadOnly Property Impossibile_determinare_il_numero_dei_file_da_leggere_Il_processo_di_aggiornamento_non_può_proseguire() As String
            Get
                Return ResourceManager.GetString("Impossibile_determinare_il_numero_dei_file_da_leggere_Il_processo_di_aggiornamento_no" & _
                        "n_può_proseguire", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Impossibile determinare se esista già un connettore di questo tipo.
        '''</summary>
        Friend ReadOnly Property Impossibile_determinare_se_esista_già_un_connettore_di_questo_tipo() As String
            Get
                Return ResourceManager.GetString("Impossibile_determinare_se_esista_già_un_connettore_di_questo_tipo", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Impossibile determinare se un documento con lo stesso nome è già associato all&apos;oggetto. Il sistema ha risposto con il messaggio.
        '''</summary>
        Friend ReadOnly Property Impossibile_determinare_se_un_documento_con_lo_stesso_nome_è_già_associato_all_oggetto_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Impossibile_determinare_se_un_documento_con_lo_stesso_nome_è_già_associato_all_oggetto" & _
                        "_Il_sistema_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Impossibile effettuare il collegamento al servizio. Il sistema ha risposto con il messaggio.
        '''</summary>
        Friend ReadOnly Property Impossibile_effettuare_il_collegamento_al_servizio_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Impossibile_effettuare_il_collegamento_al_servizio_Il_sistema_ha_risposto_con_il_messa" & _
                        "ggio", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Impossibile eliminare un file di script. Il sistema ha risposto con il messaggio.
        '''</summary>
        Friend ReadOnly Property Impossibile_eliminare_un_file_di_script_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Impossibile_eliminare_un_file_di_script_Il_sistema_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Impossibile eliminare un file di script per supporti di archiviazione locale. Il sistema ha risposto con il messaggio.
        '''</summary>
        Friend ReadOnly Property Impossibile_eliminare_un_file_di_script_per_supporti_di_archiviazione_locale_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Impossibile_eliminare_un_file_di_script_per_supporti_di_archiviazione_locale_Il_sistem" & _
                        "a_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Impossibile eseguire il comando. Impossibile aggiornare i componenti hardware e software. Il sistema ha risposto con il messaggio.
        '''</summary>
        Friend ReadOnly Property Impossibile_eseguire_il_comando_Impossibile_aggiornare_i_componenti_hardware_e_software_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Impossibile_aggiornare_i_componenti_hardware_e_softwar" & _
                        "e_Il_sistema_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Impossibile individuare l&apos;oggetto a cui allegare il documento XML. Il sistema ha risposto con l&apos;errore.
        '''</summary>
        Friend ReadOnly Property Impossibile_individuare_l_oggetto_a_cui_allegare_il_documento_XML_Il_sistema_ha_risposto_con_l_errore() As String
            Get
                Return ResourceManager.GetString("Impossibile_individuare_l_oggetto_a_cui_allegare_il_documento_XML_Il_sistema_ha_rispos" & _
                        "to_con_l_errore", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Impossibile individuare l&apos;oggetto a cui allegare il file XML. La stringa SQL era.
        '''</summary>
        Friend ReadOnly Property Impossibile_individuare_l_oggetto_a_cui_allegare_il_file_XML_La_stringa_SQL_era() As String
            Get
                Return ResourceManager.GetString("Impossibile_individuare_l_oggetto_a_cui_allegare_il_file_XML_La_stringa_SQL_era", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Impossibile leggere i parametri di configurazione del connettore. Il processo di aggiornamento richiesto non può essere eseguito.
        '''</summary>
        Friend ReadOnly Property Impossibile_leggere_i_parametri_di_configurazione_del_connettore_Il_processo_di_aggiornamento_richiesto_non_può_essere_eseguito() As String
            Get
                Return ResourceManager.GetString("Impossibile_leggere_i_parametri_di_configurazione_del_connettore_Il_processo_di_aggior" & _
                        "namento_richiesto_non_può_essere_eseguito", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Impossibile leggere i parametri di configurazione del connettore. Lo script non può essere compilato.
        '''</summary>
        Friend ReadOnly Property Impossibile_leggere_i_parametri_di_configurazione_del_connettore_Lo_script_non_può_essere_compilato() As String
            Get
                Return ResourceManager.GetString("Impossibile_leggere_i_parametri_di_configurazione_del_connettore_Lo_script_non_può_esse" & _
                        "re_compilato", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Impossibile modificare il percorso di rete di KiXtart. Alcuni valori potrebbero non essere stati modificati sul server.
        '''</summary>
        Friend ReadOnly Property Impossibile_modificare_il_percorso_di_rete_di_KiXtart_Alcuni_valori_potrebbero_non_essere_stati_modificati_sul_server() As String
            Get
                Return ResourceManager.GetString("Impossibile_modificare_il_percorso_di_rete_di_KiXtart_Alcuni_valori_potrebbero_non_esse" & _
                        "re_stati_modificati_sul_server", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Impossibile modificare il valore ConnectionTimeOut. Alcuni valori potrebbero non essere stati modificati sul server.
        '''</summary>
        Friend ReadOnly Property Impossibile_modificare_il_valore_ConnectionTimeOut_Alcuni_valori_potrebbero_non_essere_stati_modificati_sul_server() As String
            Get
                Return ResourceManager.GetString("Impossibile_modificare_il_valore_ConnectionTimeOut_Alcuni_valori_potrebbero_non_essere" & _
                        "_stati_modificati_sul_server", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Impossibile modificare la modalità di aggiornamento dei dati. Alcuni valori potrebbero non essere stati modificati sul server.
        '''</summary>
        Friend ReadOnly Property Impossibile_modificare_la_modalità_di_aggiornamento_dei_dati_Alcuni_valori_potrebbero_non_essere_stati_modificati_sul_server() As String
            Get
                Return ResourceManager.GetString("Impossibile_modificare_la_modalità_di_aggiornamento_dei_dati_Alcuni_valori_potrebbero_" & _
                        "non_essere_stati_modificati_sul_server", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Impossibile modificare la modalità di registrazione degli eventi. Alcuni valori potrebbero non essere stati modificati sul server.
        '''</summary>
        Friend ReadOnly Property Impossibile_modificare_la_modalità_di_registrazione_degli_eventi_Alcuni_valori_potrebbero_non_essere_stati_modificati_sul_server() As String
            Get
                Return ResourceManager.GetString("Impossibile_modificare_la_modalità_di_registrazione_degli_eventi_Alcuni_valori_potreb" & _
                        "bero_non_essere_stati_modificati_sul_server", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Impossibile ottenere il nome del file corrente nella condivisione. Il sistema ha risposto con il messaggio.
        '''</summary>
        Friend ReadOnly Property Impossibile_ottenere_il_nome_del_file_corrente_nella_condivisione_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Impossibile_ottenere_il_nome_del_file_corrente_nella_condivisione_Il_sistema_ha_rispos" & _
                        "to_con_il_messaggio", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Impossibile ottenere il nome del primo file della cartella.
        '''</summary>
        Friend ReadOnly Property Impossibile_ottenere_il_nome_del_primo_file_della_cartella() As String
            Get
                Return ResourceManager.GetString("Impossibile_ottenere_il_nome_del_primo_file_della_cartella", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Impossibile riavviare il servizio in questo momento..
        '''</summary>
        Friend ReadOnly Property Impossibile_riavviare_il_servizio_in_questo_momento() As String
            Get
                Return ResourceManager.GetString("Impossibile_riavviare_il_servizio_in_questo_momento", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Impossibile riprendere il servizio. Il sistema non ha risposto nel tempo stabilito.
        '''</summary>
        Friend ReadOnly Property Impossibile_riprendere_il_servizio_Il_sistema_non_ha_risposto_nel_tempo_stabilito() As String
            Get
                Return ResourceManager.GetString("Impossibile_riprendere_il_servizio_Il_sistema_non_ha_risposto_nel_tempo_stabilito", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Impossibile scrivere il valore UltimaEsecuzioneProcesso.
        '''</summary>
        Friend ReadOnly Property Impossibile_scrivere_il_valore_UltimaEsecuzioneProcesso() As String
            Get
                Return ResourceManager.GetString("Impossibile_scrivere_il_valore_UltimaEsecuzioneProcesso", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Impossibile scrivere le modifiche quando la console del servizio è off-line.
        '''</summary>
        Friend ReadOnly Property Impossibile_scrivere_le_modifiche_quando_la_console_del_servizio_è_off_line() As String
            Get
                Return ResourceManager.GetString("Impossibile_scrivere_le_modifiche_quando_la_console_del_servizio_è_off_line", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Impossibile scrivere nel file di script. Il sistema ha risposto con il messaggio.
        '''</summary>
        Friend ReadOnly Property Impossibile_scrivere_nel_file_di_script_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Impossibile_scrivere_nel_file_di_script_Il_sistema_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Impossibile scrivere nel log di SQL Server.
        '''</summary>
        Friend ReadOnly Property Impossibile_scrivere_nel_log_di_SQL_Server() As String
            Get
                Return ResourceManager.GetString("Impossibile_scrivere_nel_log_di_SQL_Server", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Imposta pianificazione del connettore.
        '''</summary>
        Friend ReadOnly Property Imposta_pianificazione_del_connettore() As String
            Get
                Return ResourceManager.GetString("Imposta_pianificazione_del_connettore", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to IN ATTESA.
        '''</summary>
        Friend ReadOnly Property IN_ATTESA() As String
            Get
                Return ResourceManager.GetString("IN_ATTESA", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to IN ESECUZIONE.
        '''</summary>
        Friend ReadOnly Property IN_ESECUZIONE() As String
            Get
                Return ResourceManager.GetString("IN_ESECUZIONE", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to IN LINEA.
        '''</summary>
        Friend ReadOnly Property IN_LINEA() As String
            Get
                Return ResourceManager.GetString("IN_LINEA", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Inizio aggiornamento dei componenti hardware.
        '''</summary>
        Friend ReadOnly Property Inizio_aggiornamento_dei_componenti_hardware() As String
            Get
                Return ResourceManager.GetString("Inizio_aggiornamento_dei_componenti_hardware", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Inizio aggiornamento delle applicazioni software.
        '''</summary>
        Friend ReadOnly Property Inizio_aggiornamento_delle_applicazioni_software() As String
            Get
                Return ResourceManager.GetString("Inizio_aggiornamento_delle_applicazioni_software", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Inizio della scansione del sistema con LanleRix.
        '''</summary>
        Friend ReadOnly Property Inizio_della_scansione_del_sistema_con_LanleRix() As String
            Get
                Return ResourceManager.GetString("Inizio_della_scansione_del_sistema_con_LanleRix", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Inizio operazioni di generazione automatica degli script.
        '''</summary>
        Friend ReadOnly Property Inizio_operazioni_di_generazione_automatica_degli_script() As String
            Get
                Return ResourceManager.GetString("Inizio_operazioni_di_generazione_automatica_degli_script", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Inizio processo di aggiornamento.
        '''</summary>
        Friend ReadOnly Property Inizio_processo_di_aggiornamento() As String
            Get
                Return ResourceManager.GetString("Inizio_processo_di_aggiornamento", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Inserire un percorso di rete preceduto da \\ e non un percorso sul computer locale (a meno che non ci si trovi sul computer che esegue il connettore).
        '''</summary>
        Friend ReadOnly Property Inserire_un_percorso_di_rete_preceduto_da____e_non_un_percorso_sul_computer_locale_a_meno_che_non_ci_si_trovi_sul_computer_che_esegue_il_connettore() As String
            Get
                Return ResourceManager.GetString("Inserire_un_percorso_di_rete_preceduto_da____e_non_un_percorso_sul_computer_locale_a_m" & _
                        "eno_che_non_ci_si_trovi_sul_computer_che_esegue_il_connettore", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Inserisci gli oggetti nuovi nella postazione di Carico.
        '''</summary>
        Friend ReadOnly Property Inserisci_gli_oggetti_nuovi_nella_postazione_di_Carico() As String
            Get
                Return ResourceManager.GetString("Inserisci_gli_oggetti_nuovi_nella_postazione_di_Carico", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Interprete KiXtart copiato correttamente.
        '''</summary>
        Friend ReadOnly Property Interprete_KiXtart_copiato_correttamente() As String
            Get
                Return ResourceManager.GetString("Interprete_KiXtart_copiato_correttamente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to INTERROTTO CON ERRORI.
        '''</summary>
        Friend ReadOnly Property INTERROTTO_CON_ERRORI() As String
            Get
                Return ResourceManager.GetString("INTERROTTO_CON_ERRORI", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to KiXtart.
        '''</summary>
        Friend ReadOnly Property KiXtart() As String
            Get
                Return ResourceManager.GetString("KiXtart", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to KiXtart è uno strumento di terze parti che non viene fornito con LanleRix Connector. LanleRix Connector crea esclusivamente uno script in modo automatico a partire dalle informazioni sulle share dati e sui siti. Per informazioni su KiXtart consultare la sua home page..
        '''</summary>
        Friend ReadOnly Property KiXtart_è_uno_strumento_di_terze_parti_che_non_viene_fornito_con_LanleRix_Connector_LanleRix_Connector_crea_esclusivamente_uno_script_in_modo_automatico_a_partire_dalle_informazioni_sulle_share_dati_e_sui_siti_Per_informazioni_su_KiXtart_consultare_la_sua_home_page() As String
            Get
                Return ResourceManager.GetString("KiXtart_è_uno_strumento_di_terze_parti_che_non_viene_fornito_con_LanleRix_Connector_LanleRix" & _
                        "_Connector_crea_esclusivamente_uno_script_in_modo_automatico_a_partire_dalle_in" & _
                        "formazioni_sulle_share_dati_e_sui_siti_Per_informazioni_su_KiXtart_consultare_l" & _
                        "a_sua_home_page", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to L&apos;interprete KiXtart è posizionato nella directory.
        '''</summary>
        Friend ReadOnly Property L_interprete_KiXtart_è_posizionato_nella_directory() As String
            Get
                Return ResourceManager.GetString("L_interprete_KiXtart_è_posizionato_nella_directory", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to L&apos;interprete KiXtart non è valido o non è presente.
        '''</summary>
        Friend ReadOnly Property L_interprete_KiXtart_non_è_valido_o_non_è_presente() As String
            Get
                Return ResourceManager.GetString("L_interprete_KiXtart_non_è_valido_o_non_è_presente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to L&apos;istruzione shell ha restituito il valore.
        '''</summary>
        Friend ReadOnly Property L_istruzione_shell_ha_restituito_il_valore() As String
            Get
                Return ResourceManager.GetString("L_istruzione_shell_ha_restituito_il_valore", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to L&apos;oggetto.
        '''</summary>
        Friend ReadOnly Property L_oggetto() As String
            Get
                Return ResourceManager.GetString("L_oggetto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to L&apos;oggetto con MAC Address.
        '''</summary>
        Friend ReadOnly Property L_oggetto_con_MAC_Address() As String
            Get
                Return ResourceManager.GetString("L_oggetto_con_MAC_Address", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to L&apos;oggetto è fuori dai requisiti di aggiornamento del contesto.
        '''</summary>
        Friend ReadOnly Property L_oggetto_è_fuori_dai_requisiti_di_aggiornamento_del_contesto() As String
            Get
                Return ResourceManager.GetString("L_oggetto_è_fuori_dai_requisiti_di_aggiornamento_del_contesto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to L&apos;oggetto è presente in una organizzazione di sola lettura.
        '''</summary>
        Friend ReadOnly Property L_oggetto_è_presente_in_una_organizzazione_di_sola_lettura() As String
            Get
                Return ResourceManager.GetString("L_oggetto_è_presente_in_una_organizzazione_di_sola_lettura", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to L&apos;oggetto è presente ma non è abilitato all&apos;aggiornamento nel contesto.
        '''</summary>
        Friend ReadOnly Property L_oggetto_è_presente_ma_non_è_abilitato_all_aggiornamento_nel_contesto() As String
            Get
                Return ResourceManager.GetString("L_oggetto_è_presente_ma_non_è_abilitato_all_aggiornamento_nel_contesto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to L&apos;oggetto non è presente nel contesto di aggiornamento.
        '''</summary>
        Friend ReadOnly Property L_oggetto_non_è_presente_nel_contesto_di_aggiornamento() As String
            Get
                Return ResourceManager.GetString("L_oggetto_non_è_presente_nel_contesto_di_aggiornamento", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to L&apos;oggetto non è unico nel contesto di aggiornamento.
        '''</summary>
        Friend ReadOnly Property L_oggetto_non_è_unico_nel_contesto_di_aggiornamento() As String
            Get
                Return ResourceManager.GetString("L_oggetto_non_è_unico_nel_contesto_di_aggiornamento", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to L&apos;oggetto non può essere creato a causa del raggiungimento dei limiti della postazione di carico.
        '''</summary>
        Friend ReadOnly Property L_oggetto_non_può_essere_creato_a_causa_del_raggiungimento_dei_limiti_della_postazione_di_carico() As String
            Get
                Return ResourceManager.GetString("L_oggetto_non_può_essere_creato_a_causa_del_raggiungimento_dei_limiti_della_postazione" & _
                        "_di_carico", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to L&apos;organizzazione limite specificata è di sola lettura.
        '''</summary>
        Friend ReadOnly Property L_organizzazione_limite_specificata_è_di_sola_lettura() As String
            Get
                Return ResourceManager.GetString("L_organizzazione_limite_specificata_è_di_sola_lettura", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to L&apos;organizzazione limite specificata non esiste.
        '''</summary>
        Friend ReadOnly Property L_organizzazione_limite_specificata_non_esiste() As String
            Get
                Return ResourceManager.GetString("L_organizzazione_limite_specificata_non_esiste", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to L&apos;organizzazione limite specificata non esiste. Impossibile aggiornare l&apos;oggetto.
        '''</summary>
        Friend ReadOnly Property L_organizzazione_limite_specificata_non_esiste_Impossibile_aggiornare_l_oggetto() As String
            Get
                Return ResourceManager.GetString("L_organizzazione_limite_specificata_non_esiste_Impossibile_aggiornare_l_oggetto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to L&apos;organizzazione limite specificata non esiste. Impossibile aggiornare l&apos;oggetto con MAC address.
        '''</summary>
        Friend ReadOnly Property L_organizzazione_limite_specificata_non_esiste_Impossibile_aggiornare_l_oggetto_con_MAC_address() As String
            Get
                Return ResourceManager.GetString("L_organizzazione_limite_specificata_non_esiste_Impossibile_aggiornare_l_oggetto_con_MA" & _
                        "C_address", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to L&apos;organizzazione specificata non esiste.
        '''</summary>
        Friend ReadOnly Property L_organizzazione_specificata_non_esiste() As String
            Get
                Return ResourceManager.GetString("L_organizzazione_specificata_non_esiste", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to La classe WMI è vuota.
        '''</summary>
        Friend ReadOnly Property La_classe_WMI_è_vuota() As String
            Get
                Return ResourceManager.GetString("La_classe_WMI_è_vuota", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to La console del servizio è.
        '''</summary>
        Friend ReadOnly Property La_console_del_servizio_è() As String
            Get
                Return ResourceManager.GetString("La_console_del_servizio_è", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to La console del servizio non è raggiungibile. Controllare le impostazioni della porta ed eventualmente riavviare il servizio.
        '''</summary>
        Friend ReadOnly Property La_console_del_servizio_non_è_raggiungibile_Controllare_le_impostazioni_della_porta_ed_eventualmente_riavviare_il_servizio() As String
            Get
                Return ResourceManager.GetString("La_console_del_servizio_non_è_raggiungibile_Controllare_le_impostazioni_della_porta_ed_" & _
                        "eventualmente_riavviare_il_servizio", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to La dimensione del file XML da allegare è.
        '''</summary>
        Friend ReadOnly Property La_dimensione_del_file_XML_da_allegare_è() As String
            Get
                Return ResourceManager.GetString("La_dimensione_del_file_XML_da_allegare_è", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to La directory corrente del servizio è.
        '''</summary>
        Friend ReadOnly Property La_directory_corrente_del_servizio_è() As String
            Get
                Return ResourceManager.GetString("La_directory_corrente_del_servizio_è", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to La licenza di LanleRix non è valida. Impossibile generare gli script richiesti.
        '''</summary>
        Friend ReadOnly Property La_licenza_di_LanleRix_non_è_valida_Impossibile_generare_gli_script_richiesti() As String
            Get
                Return ResourceManager.GetString("La_licenza_di_LanleRix_non_è_valida_Impossibile_generare_gli_script_richiesti", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to La lingua del log eventi è impostata su.
        '''</summary>
        Friend ReadOnly Property La_lingua_del_log_eventi_è_impostata_su() As String
            Get
                Return ResourceManager.GetString("La_lingua_del_log_eventi_è_impostata_su", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to La versione del connettore è.
        '''</summary>
        Friend ReadOnly Property La_versione_del_connettore_è() As String
            Get
                Return ResourceManager.GetString("La_versione_del_connettore_è", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to La versione dell&apos;interprete di KiXtart selezionato è obsoleta. Per generare lo script di KiXtart occorre una versione più recente. .
        '''</summary>
        Friend ReadOnly Property La_versione_dell_interprete_di_KiXtart_selezionato_è_obsoleta_Per_generare_lo_script_di_KiXtart_occorre_una_versione_più_recente() As String
            Get
                Return ResourceManager.GetString("La_versione_dell_interprete_di_KiXtart_selezionato_è_obsoleta_Per_generare_lo_script_" & _
                        "di_KiXtart_occorre_una_versione_più_recente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to La versione dell&apos;interprete KiXtart selezionato.
        '''</summary>
        Friend ReadOnly Property La_versione_dell_interprete_KiXtart_selezionato() As String
            Get
                Return ResourceManager.GetString("La_versione_dell_interprete_KiXtart_selezionato", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to La versione dell&apos;interprete KiXtart selezionato è la.
        '''</summary>
        Friend ReadOnly Property La_versione_dell_interprete_KiXtart_selezionato_è_la() As String
            Get
                Return ResourceManager.GetString("La_versione_dell_interprete_KiXtart_selezionato_è_la", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to La versione minima del connettore richiesta dal server è.
        '''</summary>
        Friend ReadOnly Property La_versione_minima_del_connettore_richiesta_dal_server_è() As String
            Get
                Return ResourceManager.GetString("La_versione_minima_del_connettore_richiesta_dal_server_è", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to La versione precedente del documento allegato è stata eliminata correttamente.
        '''</summary>
        Friend ReadOnly Property La_versione_precedente_del_documento_allegato_è_stata_eliminata_correttamente() As String
            Get
                Return ResourceManager.GetString("La_versione_precedente_del_documento_allegato_è_stata_eliminata_correttamente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Le modifiche apportate richiedono il riavvio del servizio per la loro applicazione. Vuoi riavviare il servizio?.
        '''</summary>
        Friend ReadOnly Property Le_modifiche_apportate_richiedono_il_riavvio_del_servizio_per_la_loro_applicazione_Vuoi_riavviare_il_servizio() As String
            Get
                Return ResourceManager.GetString("Le_modifiche_apportate_richiedono_il_riavvio_del_servizio_per_la_loro_applicazione_Vuo" & _
                        "i_riavviare_il_servizio", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Lettura cartella condivisa.
        '''</summary>
        Friend ReadOnly Property Lettura_cartella_condivisa() As String
            Get
                Return ResourceManager.GetString("Lettura_cartella_condivisa", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Lettura file.
        '''</summary>
        Friend ReadOnly Property Lettura_file() As String
            Get
                Return ResourceManager.GetString("Lettura_file", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Limita il contesto di aggiornamento ad un solo DOMINIO/WORKGROUP.
        '''</summary>
        Friend ReadOnly Property Limita_il_contesto_di_aggiornamento_ad_un_solo_DOMINIO_WORKGROUP() As String
            Get
                Return ResourceManager.GetString("Limita_il_contesto_di_aggiornamento_ad_un_solo_DOMINIO_WORKGROUP", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Limita il contesto di aggiornamento ad una sola organizzazione.
        '''</summary>
        Friend ReadOnly Property Limita_il_contesto_di_aggiornamento_ad_una_sola_organizzazione() As String
            Get
                Return ResourceManager.GetString("Limita_il_contesto_di_aggiornamento_ad_una_sola_organizzazione", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Lo script per l&apos;esecuzione dal supporto locale non è stato richiesto e non sarà generato.
        '''</summary>
        Friend ReadOnly Property Lo_script_per_l_esecuzione_dal_supporto_locale_non_è_stato_richiesto_e_non_sarà_generato() As String
            Get
                Return ResourceManager.GetString("Lo_script_per_l_esecuzione_dal_supporto_locale_non_è_stato_richiesto_e_non_sarà_genera" & _
                        "to", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to LanleRix Connector.
        '''</summary>
        Friend ReadOnly Property LanleRix_Connector() As String
            Get
                Return ResourceManager.GetString("LanleRix_Connector", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Lunedì.
        '''</summary>
        Friend ReadOnly Property Lunedì() As String
            Get
                Return ResourceManager.GetString("Lunedì", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Martedì.
        '''</summary>
        Friend ReadOnly Property Martedì() As String
            Get
                Return ResourceManager.GetString("Martedì", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Media locale.
        '''</summary>
        Friend ReadOnly Property Media_locale() As String
            Get
                Return ResourceManager.GetString("Media_locale", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Mercoledì.
        '''</summary>
        Friend ReadOnly Property Mercoledì() As String
            Get
                Return ResourceManager.GetString("Mercoledì", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Mese.
        '''</summary>
        Friend ReadOnly Property Mese() As String
            Get
                Return ResourceManager.GetString("Mese", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Nome file.
        '''</summary>
        Friend ReadOnly Property Nome_file() As String
            Get
                Return ResourceManager.GetString("Nome_file", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to NON ANCORA ESEGUITO.
        '''</summary>
        Friend ReadOnly Property NON_ANCORA_ESEGUITO() As String
            Get
                Return ResourceManager.GetString("NON_ANCORA_ESEGUITO", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Non chiudere la finestra.
        '''</summary>
        Friend ReadOnly Property Non_chiudere_la_finestra() As String
            Get
                Return ResourceManager.GetString("Non_chiudere_la_finestra", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to NON DISPONIBILE.
        '''</summary>
        Friend ReadOnly Property NON_DISPONIBILE() As String
            Get
                Return ResourceManager.GetString("NON_DISPONIBILE", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to non è presente nel contesto di aggiornamento.
        '''</summary>
        Friend ReadOnly Property non_è_presente_nel_contesto_di_aggiornamento() As String
            Get
                Return ResourceManager.GetString("non_è_presente_nel_contesto_di_aggiornamento", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Non è stata trovata una versione precedente del file XML allegata all&apos;oggetto.
        '''</summary>
        Friend ReadOnly Property Non_è_stata_trovata_una_versione_precedente_del_file_XML_allegata_all_oggetto() As String
            Get
                Return ResourceManager.GetString("Non_è_stata_trovata_una_versione_precedente_del_file_XML_allegata_all_oggetto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to non è stato caricato a causa di errori. Il sistema ha risposto con il messaggio.
        '''</summary>
        Friend ReadOnly Property non_è_stato_caricato_a_causa_di_errori_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("non_è_stato_caricato_a_causa_di_errori_Il_sistema_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Non è stato trovato alcun sito valido. Impossibile generare lo script di aggiornamento.
        '''</summary>
        Friend ReadOnly Property Non_è_stato_trovato_alcun_sito_valido_Impossibile_generare_lo_script_di_aggiornamento() As String
            Get
                Return ResourceManager.GetString("Non_è_stato_trovato_alcun_sito_valido_Impossibile_generare_lo_script_di_aggiornamento", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to non è unico nel contesto di aggiornamento.
        '''</summary>
        Friend ReadOnly Property non_è_unico_nel_contesto_di_aggiornamento() As String
            Get
                Return ResourceManager.GetString("non_è_unico_nel_contesto_di_aggiornamento", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Non esistono condivisioni script. Impossibile copiare gli script generati.
        '''</summary>
        Friend ReadOnly Property Non_esistono_condivisioni_script_Impossibile_copiare_gli_script_generati() As String
            Get
                Return ResourceManager.GetString("Non_esistono_condivisioni_script_Impossibile_copiare_gli_script_generati", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to non può essere creato a causa del raggiungimento del limite della postazione di carico.
        '''</summary>
        Friend ReadOnly Property non_può_essere_creato_a_causa_del_raggiungimento_del_limite_della_postazione_di_carico() As String
            Get
                Return ResourceManager.GetString("non_può_essere_creato_a_causa_del_raggiungimento_del_limite_della_postazione_di_carico", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Numero limite di oggetti nella postazione di carico (0 = nessun limite).
        '''</summary>
        Friend ReadOnly Property Numero_limite_di_oggetti_nella_postazione_di_carico_0___nessun_limite() As String
            Get
                Return ResourceManager.GetString("Numero_limite_di_oggetti_nella_postazione_di_carico_0___nessun_limite", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to OFF LINE.
        '''</summary>
        Friend ReadOnly Property OFF_LINE() As String
            Get
                Return ResourceManager.GetString("OFF_LINE", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to oggetti.
        '''</summary>
        Friend ReadOnly Property oggetti() As String
            Get
                Return ResourceManager.GetString("oggetti", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Oggetto.
        '''</summary>
        Friend ReadOnly Property Oggetto() As String
            Get
                Return ResourceManager.GetString("Oggetto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Oggetto con MAC Address.
        '''</summary>
        Friend ReadOnly Property Oggetto_con_MAC_Address() As String
            Get
                Return ResourceManager.GetString("Oggetto_con_MAC_Address", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Oggetto non aggiornabile perché sprovvisto dei valori chiave dominio/workgroup e nome NetBIOS.
        '''</summary>
        Friend ReadOnly Property Oggetto_non_aggiornabile_perché_sprovvisto_dei_valori_chiave_dominio_workgroup_e_nome_NetBIOS() As String
            Get
                Return ResourceManager.GetString("Oggetto_non_aggiornabile_perché_sprovvisto_dei_valori_chiave_dominio_workgroup_e_nome_NetBIOS", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Oggetto non aggiornabile perché sprovvisto di MAC address.
        '''</summary>
        Friend ReadOnly Property Oggetto_non_aggiornabile_perché_sprovvisto_di_MAC_address() As String
            Get
                Return ResourceManager.GetString("Oggetto_non_aggiornabile_perché_sprovvisto_di_MAC_address", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Oggetto non aggiornabile perché sprovvisto di nome dominio/workgroup.
        '''</summary>
        Friend ReadOnly Property Oggetto_non_aggiornabile_perché_sprovvisto_di_nome_dominio_workgroup() As String
            Get
                Return ResourceManager.GetString("Oggetto_non_aggiornabile_perché_sprovvisto_di_nome_dominio_workgroup", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Oggetto non aggiornabile perché sprovvisto di nome NetBIOS.
        '''</summary>
        Friend ReadOnly Property Oggetto_non_aggiornabile_perché_sprovvisto_di_nome_NetBIOS() As String
            Get
                Return ResourceManager.GetString("Oggetto_non_aggiornabile_perché_sprovvisto_di_nome_NetBIOS", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to OK.
        '''</summary>
        Friend ReadOnly Property OK() As String
            Get
                Return ResourceManager.GetString("OK", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Operazione fuori dai limiti della licenza del software. Impossibile completare l&apos;aggiornamento.
        '''</summary>
        Friend ReadOnly Property Operazione_fuori_dai_limiti_della_licenza_del_software_Impossibile_completare_l_aggiornamento() As String
            Get
                Return ResourceManager.GetString("Operazione_fuori_dai_limiti_della_licenza_del_software_Impossibile_completare_l_aggiorn" & _
                        "amento", resourceCulture)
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
        Friend ReadOnly Property Ora_inizio() As String
            Get
                Return ResourceManager.GetString("Ora_inizio", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Pausa del thread di attesa della query (millisecondi).
        '''</summary>
        Friend ReadOnly Property Pausa_del_thread_di_attesa_della_query_millisecondi() As String
            Get
                Return ResourceManager.GetString("Pausa_del_thread_di_attesa_della_query_millisecondi", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Percorso locale.
        '''</summary>
        Friend ReadOnly Property Percorso_locale() As String
            Get
                Return ResourceManager.GetString("Percorso_locale", resourceCulture)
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
        '''  Looks up a localized string similar to Pianificazione.
        '''</summary>
        Friend ReadOnly Property Pianificazione() As String
            Get
                Return ResourceManager.GetString("Pianificazione", resourceCulture)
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
        '''  Looks up a localized string similar to Posizione di KiXtart sulla rete.
        '''</summary>
        Friend ReadOnly Property Posizione_di_KiXtart_sulla_rete() As String
            Get
                Return ResourceManager.GetString("Posizione_di_KiXtart_sulla_rete", resourceCulture)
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
        '''  Looks up a localized string similar to Progresso.
        '''</summary>
        Friend ReadOnly Property Progresso() As String
            Get
                Return ResourceManager.GetString("Progresso", resourceCulture)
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
        '''  Looks up a localized string similar to Questo connettore è incompatibile con il database di LanleRix, perchè il suo numero di versione è inferiore alla versione minima richiesta dal database. Impossibile eseguire l&apos;aggiornamento.
        '''</summary>
        Friend ReadOnly Property Questo_connettore_è_incompatibile_con_il_database_di_LanleRix_perchè_il_suo_numero_di_versione_è_inferiore_alla_versione_minima_richiesta_dal_database_Impossibile_eseguire_l_aggiornamento() As String
            Get
                Return ResourceManager.GetString("Questo_connettore_è_incompatibile_con_il_database_di_LanleRix_perchè_il_suo_numero_di_ve" & _
                        "rsione_è_inferiore_alla_versione_minima_richiesta_dal_database_Impossibile_eseg" & _
                        "uire_l_aggiornamento", resourceCulture)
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
        '''  Looks up a localized string similar to Ripeti ogni minuti.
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
        '''  Looks up a localized string similar to Sabato.
        '''</summary>
        Friend ReadOnly Property Sabato() As String
            Get
                Return ResourceManager.GetString("Sabato", resourceCulture)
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
        '''  Looks up a localized string similar to Server non trovato o console del servizio non disponibile.
        '''</summary>
        Friend ReadOnly Property Server_non_trovato_o_console_del_servizio_non_disponibile() As String
            Get
                Return ResourceManager.GetString("Server_non_trovato_o_console_del_servizio_non_disponibile", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Si sono verificati errori durante il caricamento del file.
        '''</summary>
        Friend ReadOnly Property Si_sono_verificati_errori_durante_il_caricamento_del_file() As String
            Get
                Return ResourceManager.GetString("Si_sono_verificati_errori_durante_il_caricamento_del_file", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Si sono verificati errori durante il caricamento del file XML come allegato all&apos;oggetto. Il file non è stato allegato.
        '''</summary>
        Friend ReadOnly Property Si_sono_verificati_errori_durante_il_caricamento_del_file_XML_come_allegato_all_oggetto_Il_file_non_è_stato_allegato() As String
            Get
                Return ResourceManager.GetString("Si_sono_verificati_errori_durante_il_caricamento_del_file_XML_come_allegato_all_oggett" & _
                        "o_Il_file_non_è_stato_allegato", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Sono stati rilevati errori in fase di generazione dello script per il supporto locale. Lo script aggiuntivo non sarà copiato nelle cartelle degli script..
        '''</summary>
        Friend ReadOnly Property Sono_stati_rilevati_errori_in_fase_di_generazione_dello_script_per_il_supporto_locale_Lo_script_aggiuntivo_non_sarà_copiato_nelle_cartelle_degli_script() As String
            Get
                Return ResourceManager.GetString("Sono_stati_rilevati_errori_in_fase_di_generazione_dello_script_per_il_supporto_locale_" & _
                        "Lo_script_aggiuntivo_non_sarà_copiato_nelle_cartelle_degli_script", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Sospendi.
        '''</summary>
        Friend ReadOnly Property Sospendi() As String
            Get
                Return ResourceManager.GetString("Sospendi", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Timeout di connessione del servizio (secondi).
        '''</summary>
        Friend ReadOnly Property Timeout_di_connessione_del_servizio_secondi() As String
            Get
                Return ResourceManager.GetString("Timeout_di_connessione_del_servizio_secondi", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Timeout per query asincrone (minuti).
        '''</summary>
        Friend ReadOnly Property Timeout_per_query_asincrone_minuti() As String
            Get
                Return ResourceManager.GetString("Timeout_per_query_asincrone_minuti", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Tipo aggiornamento.
        '''</summary>
        Friend ReadOnly Property Tipo_aggiornamento() As String
            Get
                Return ResourceManager.GetString("Tipo_aggiornamento", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Tipo log.
        '''</summary>
        Friend ReadOnly Property Tipo_log() As String
            Get
                Return ResourceManager.GetString("Tipo_log", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Tutti i file.
        '''</summary>
        Friend ReadOnly Property Tutti_i_file() As String
            Get
                Return ResourceManager.GetString("Tutti_i_file", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Tutti i giorni.
        '''</summary>
        Friend ReadOnly Property Tutti_i_giorni() As String
            Get
                Return ResourceManager.GetString("Tutti_i_giorni", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Ultima esecuzione.
        '''</summary>
        Friend ReadOnly Property Ultima_esecuzione() As String
            Get
                Return ResourceManager.GetString("Ultima_esecuzione", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Ultimo file letto.
        '''</summary>
        Friend ReadOnly Property Ultimo_file_letto() As String
            Get
                Return ResourceManager.GetString("Ultimo_file_letto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Un connettore di questo tipo esiste già nel server. Vuoi eliminarlo?.
        '''</summary>
        Friend ReadOnly Property Un_connettore_di_questo_tipo_esiste_già_nel_server_Vuoi_eliminarlo() As String
            Get
                Return ResourceManager.GetString("Un_connettore_di_questo_tipo_esiste_già_nel_server_Vuoi_eliminarlo", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Venerdì.
        '''</summary>
        Friend ReadOnly Property Venerdì() As String
            Get
                Return ResourceManager.GetString("Venerdì", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Versione database.
        '''</summary>
        Friend ReadOnly Property Versione_database() As String
            Get
                Return ResourceManager.GetString("Versione_database", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
