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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("LanleRix.Registry.Resources", GetType(Resources).Assembly)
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

        Friend ReadOnly Property Attenzione() As String
            Get
                Return ResourceManager.GetString("Attenzione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property E() As String
            Get
                Return ResourceManager.GetString("E", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore_durante_il_controllo_delle_richieste_di_riavvio_in_sospeso() As String
            Get
                Return ResourceManager.GetString("Errore_durante_il_controllo_delle_richieste_di_riavvio_in_sospeso", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore_durante_la_lettura_della_chiave() As String
            Get
                Return ResourceManager.GetString("Errore_durante_la_lettura_della_chiave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore_durante_la_lettura_della_chiave_LocalMachine_Software_con_parametro_di_scrittura() As String
            Get
                Return ResourceManager.GetString("Errore_durante_la_lettura_della_chiave_LocalMachine_Software_con_parametro_di_scrittura", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore_durante_la_lettura_della_posizione_del_cluster_di_Microsoft_SQL_Il_sistema_è_un_cluster_ma_non_è_stato_possibile_leggere_il_nome_del_server_virtuale() As String
            Get
                Return ResourceManager.GetString("Errore_durante_la_lettura_della_posizione_del_cluster_di_Microsoft_SQL_Il_sistema_è_un_cluster_ma_non_è_stato_possibile_leggere_il_nome_del_server_virtuale", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errore_riscontrato_durante_la_traduzione_del_token() As String
            Get
                Return ResourceManager.GetString("Errore_riscontrato_durante_la_traduzione_del_token", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Giorni() As String
            Get
                Return ResourceManager.GetString("Giorni", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Il_sistema_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Minuti() As String
            Get
                Return ResourceManager.GetString("Minuti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ore() As String
            Get
                Return ResourceManager.GetString("Ore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Secondi() As String
            Get
                Return ResourceManager.GetString("Secondi", resourceCulture)
            End Get
        End Property

    End Module
End Namespace
