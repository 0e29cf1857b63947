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

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("LanleRix.ModuliComuni.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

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

        Friend ReadOnly Property Annullato() As String
            Get
                Return ResourceManager.GetString("Annullato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Aperto() As String
            Get
                Return ResourceManager.GetString("Aperto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Approvato() As String
            Get
                Return ResourceManager.GetString("Approvato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Assegnato() As String
            Get
                Return ResourceManager.GetString("Assegnato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Attenzione() As String
            Get
                Return ResourceManager.GetString("Attenzione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Chiuso() As String
            Get
                Return ResourceManager.GetString("Chiuso", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Connessione_remota() As String
            Get
                Return ResourceManager.GetString("Connessione_remota", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Connetti() As String
            Get
                Return ResourceManager.GetString("Connetti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ELIMINATO() As String
            Get
                Return ResourceManager.GetString("ELIMINATO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Errori_riscontrati_durante_l_esecuzione_della_funzione_SendKeys() As String
            Get
                Return ResourceManager.GetString("Errori_riscontrati_durante_l_esecuzione_della_funzione_SendKeys", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_di_query_di_LanleRix() As String
            Get
                Return ResourceManager.GetString("File_di_query_di_LanleRix", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_oggetto_di_LanleRix() As String
            Get
                Return ResourceManager.GetString("File_oggetto_di_LanleRix", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_nome_NetBIOS_dell_oggetto_corrente_è_già_assegnato_ad_almeno_un_altro_oggetto() As String
            Get
                Return ResourceManager.GetString("Il_nome_NetBIOS_dell_oggetto_corrente_è_già_assegnato_ad_almeno_un_altro_oggetto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_numero_di_matricola_dell_oggetto_corrente_è_già_assegnato_ad_almeno_un_altro_oggetto() As String
            Get
                Return ResourceManager.GetString("Il_numero_di_matricola_dell_oggetto_corrente_è_già_assegnato_ad_almeno_un_altro_oggetto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_serial_number_dell_oggetto_corrente_è_già_assegnato_ad_almeno_un_altro_oggetto() As String
            Get
                Return ResourceManager.GetString("Il_serial_number_dell_oggetto_corrente_è_già_assegnato_ad_almeno_un_altro_oggetto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Il_sistema_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_valore_IMEI_dell_oggetto_corrente_è_già_assegnato_ad_almeno_un_altro_oggetto() As String
            Get
                Return ResourceManager.GetString("Il_valore_IMEI_dell_oggetto_corrente_è_già_assegnato_ad_almeno_un_altro_oggetto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_valore_MSISDN_dell_oggetto_corrente_è_già_assegnato_ad_almeno_un_altro_oggetto() As String
            Get
                Return ResourceManager.GetString("Il_valore_MSISDN_dell_oggetto_corrente_è_già_assegnato_ad_almeno_un_altro_oggetto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_valore_PUK_dell_oggetto_corrente_è_già_assegnato_ad_almeno_un_altro_oggetto() As String
            Get
                Return ResourceManager.GetString("Il_valore_PUK_dell_oggetto_corrente_è_già_assegnato_ad_almeno_un_altro_oggetto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_valore_UUID_dell_oggetto_corrente_è_già_assegnato_ad_almeno_un_altro_oggetto() As String
            Get
                Return ResourceManager.GetString("Il_valore_UUID_dell_oggetto_corrente_è_già_assegnato_ad_almeno_un_altro_oggetto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Impossibile_eseguire_l_applicazione() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_l_applicazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Impossibile_trovare_la_posizione_dell_oggetto() As String
            Get
                Return ResourceManager.GetString("Impossibile_trovare_la_posizione_dell_oggetto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property In_attesa_di_approvazione() As String
            Get
                Return ResourceManager.GetString("In_attesa_di_approvazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property In_attesa_di_valutazione() As String
            Get
                Return ResourceManager.GetString("In_attesa_di_valutazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property In_lavorazione() As String
            Get
                Return ResourceManager.GetString("In_lavorazione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Indefinito() As String
            Get
                Return ResourceManager.GetString("Indefinito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Indirizzo_IP() As String
            Get
                Return ResourceManager.GetString("Indirizzo_IP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_oggetto_non_ha_indirizzi_validi_per_stabilire_una_connessione() As String
            Get
                Return ResourceManager.GetString("L_oggetto_non_ha_indirizzi_validi_per_stabilire_una_connessione", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_oggetto_è_stato_salvato() As String
            Get
                Return ResourceManager.GetString("L_oggetto_è_stato_salvato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property La_query_è_stata_salvata() As String
            Get
                Return ResourceManager.GetString("La_query_è_stata_salvata", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nome_NetBIOS() As String
            Get
                Return ResourceManager.GetString("Nome_NetBIOS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Non_approvato() As String
            Get
                Return ResourceManager.GetString("Non_approvato", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Non_è_possibile_visualizzare_la_guida_quando_l_applicazione_è_eseguita_con_privilegi_amministrativi() As String
            Get
                Return ResourceManager.GetString("Non_è_possibile_visualizzare_la_guida_quando_l_applicazione_è_eseguita_con_privilegi_amministrativi", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Piano_operativo_predefinito() As String
            Get
                Return ResourceManager.GetString("Piano_operativo_predefinito", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Sconosciuto() As String
            Get
                Return ResourceManager.GetString("Sconosciuto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Sospensione_amministrativa() As String
            Get
                Return ResourceManager.GetString("Sospensione_amministrativa", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Sospeso() As String
            Get
                Return ResourceManager.GetString("Sospeso", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ticket() As String
            Get
                Return ResourceManager.GetString("Ticket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tutte_le_soluzioni() As String
            Get
                Return ResourceManager.GetString("Tutte_le_soluzioni", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Un_valore_IMEI_dell_oggetto_corrente_è_già_assegnato_ad_almeno_un_altro_oggetto() As String
            Get
                Return ResourceManager.GetString("Un_valore_IMEI_dell_oggetto_corrente_è_già_assegnato_ad_almeno_un_altro_oggetto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Un_valore_serial_number_dell_oggetto_corrente_è_già_assegnato_ad_almeno_un_altro_oggetto() As String
            Get
                Return ResourceManager.GetString("Un_valore_serial_number_dell_oggetto_corrente_è_già_assegnato_ad_almeno_un_altro_oggetto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Vuoi_proseguire() As String
            Get
                Return ResourceManager.GetString("Vuoi_proseguire", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property È_possibile_visualizzare_questi_altri_oggetti_eseguendo_una_ricerca_per_questo_valore_dal_menu_principale() As String
            Get
                Return ResourceManager.GetString("È_possibile_visualizzare_questi_altri_oggetti_eseguendo_una_ricerca_per_questo_valore_dal_menu_principale", resourceCulture)
            End Get
        End Property

    End Module
End Namespace
