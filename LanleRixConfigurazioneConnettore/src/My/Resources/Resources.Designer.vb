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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("LanleRix.ConfigurazioneConnettore.Resources", GetType(Resources).Assembly)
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

        Friend ReadOnly Property Annulla() As String
            Get
                Return ResourceManager.GetString("Annulla", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Attendere_l_arresto_del_servizio() As String
            Get
                Return ResourceManager.GetString("Attendere_l_arresto_del_servizio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Attendere_l_avvio_del_servizio() As String
            Get
                Return ResourceManager.GetString("Attendere_l_avvio_del_servizio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Attenzione() As String
            Get
                Return ResourceManager.GetString("Attenzione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Avanti() As String
            Get
                Return ResourceManager.GetString("Avanti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Chiudi() As String
            Get
                Return ResourceManager.GetString("Chiudi", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Connection_TimeOut() As String
            Get
                Return ResourceManager.GetString("Connection_TimeOut", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Connessione_attuale_a_LanleRix() As String
            Get
                Return ResourceManager.GetString("Connessione_attuale_a_LanleRix", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Connessione_riuscita() As String
            Get
                Return ResourceManager.GetString("Connessione_riuscita", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Connesso_a() As String
            Get
                Return ResourceManager.GetString("Connesso_a", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Database_RALBETO() As String
            Get
                Return ResourceManager.GetString("Database_RALBETO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errori_durante_la_fase_di_arresto_del_servizio_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Errori_durante_la_fase_di_arresto_del_servizio_Il_sistema_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errori_durante_la_fase_di_avvio_del_servizio_Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Errori_durante_la_fase_di_avvio_del_servizio_Il_sistema_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Fine() As String
            Get
                Return ResourceManager.GetString("Fine", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_connettore_non_è_ancora_collegato_a_un_database_di_LanleRix() As String
            Get
                Return ResourceManager.GetString("Il_connettore_non_è_ancora_collegato_a_un_database_di_LanleRix", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_connettore_non_è_installato_su_questo_computer() As String
            Get
                Return ResourceManager.GetString("Il_connettore_non_è_installato_su_questo_computer", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_connettore_è_stato_configurato_correttamente() As String
            Get
                Return ResourceManager.GetString("Il_connettore_è_stato_configurato_correttamente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_servizio_non_è_stato_arrestato_nel_tempo_previsto() As String
            Get
                Return ResourceManager.GetString("Il_servizio_non_è_stato_arrestato_nel_tempo_previsto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_servizio_non_è_stato_arrestato_nel_tempo_previsto_fornendo_il_messaggio_di_errore() As String
            Get
                Return ResourceManager.GetString("Il_servizio_non_è_stato_arrestato_nel_tempo_previsto_fornendo_il_messaggio_di_errore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_servizio_non_è_stato_avviato_nel_tempo_previsto() As String
            Get
                Return ResourceManager.GetString("Il_servizio_non_è_stato_avviato_nel_tempo_previsto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_servizio_non_è_stato_avviato_nel_tempo_previsto_fornendo_il_messaggio_di_errore() As String
            Get
                Return ResourceManager.GetString("Il_servizio_non_è_stato_avviato_nel_tempo_previsto_fornendo_il_messaggio_di_errore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Impossibile_arrestare_il_connettore_La_configurazione_non_è_stata_modificata() As String
            Get
                Return ResourceManager.GetString("Impossibile_arrestare_il_connettore_La_configurazione_non_è_stata_modificata", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Impossibile_continuare_La_versione_del_connettore_è_inferiore_a_quella_del_database() As String
            Get
                Return ResourceManager.GetString("Impossibile_continuare_La_versione_del_connettore_è_inferiore_a_quella_del_database", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Impossibile_continuare_La_versione_minima_richiesta_di() As String
            Get
                Return ResourceManager.GetString("Impossibile_continuare_La_versione_minima_richiesta_di", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Indietro() As String
            Get
                Return ResourceManager.GetString("Indietro", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Inserire_un_nome_di_server_e_di_database_validi() As String
            Get
                Return ResourceManager.GetString("Inserire_un_nome_di_server_e_di_database_validi", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nome_database() As String
            Get
                Return ResourceManager.GetString("Nome_database", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nome_server() As String
            Get
                Return ResourceManager.GetString("Nome_server", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Non_ci_sono_righe_nella_tabella_RALBETOData_Impossibile_connettere_il_servizio_a_questo_database() As String
            Get
                Return ResourceManager.GetString("Non_ci_sono_righe_nella_tabella_RALBETOData_Impossibile_connettere_il_servizio_a_questo_database", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nuova_connessione_a_LanleRix() As String
            Get
                Return ResourceManager.GetString("Nuova_connessione_a_LanleRix", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Service_Pack() As String
            Get
                Return ResourceManager.GetString("Service_Pack", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Si_sono_verificati_errori_durante_il_riavvio_del_connettore_È_necessario_riavviare_manualmente_il_connettore_per_renderlo_operativo() As String
            Get
                Return ResourceManager.GetString("Si_sono_verificati_errori_durante_il_riavvio_del_connettore_È_necessario_riavviare_manualmente_il_connettore_per_renderlo_operativo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Sito() As String
            Get
                Return ResourceManager.GetString("Sito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tipo_di_richiesta_non_supportato() As String
            Get
                Return ResourceManager.GetString("Tipo_di_richiesta_non_supportato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Versione2() As String
            Get
                Return ResourceManager.GetString("Versione2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Vuoi_riprovare() As String
            Get
                Return ResourceManager.GetString("Vuoi_riprovare", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property dal_server_è_superiore_alla_versione_di_questo_pacchetto() As String
            Get
                Return ResourceManager.GetString("dal_server_è_superiore_alla_versione_di_questo_pacchetto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property stato_corrente() As String
            Get
                Return ResourceManager.GetString("stato_corrente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property versione() As String
            Get
                Return ResourceManager.GetString("versione", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
