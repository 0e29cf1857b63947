Option Strict On
Option Explicit On

Namespace My.Resources

    Partial Friend Module Resources

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il tipo di copertura selezionato come predefinito per l apertura di un ticket non è autorizzato per il tipo di problema.
        '''</summary>
        Friend ReadOnly Property Il_tipo_di_copertura_selezionato_come_predefinito_per_l_apertura_di_un_ticket_non_è_autorizzato_per_il_tipo_di_problema() As String
            Get
                Return ResourceManager.GetString("Il_tipo_di_copertura_selezionato_come_predefinito_per_l_apertura_di_un_ticket_non_è_a" & _
                        "utorizzato_per_il_tipo_di_problema", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il tipo di copertura selezionato come predefinito per l apertura di un ticket non esiste.
        '''</summary>
        Friend ReadOnly Property Il_tipo_di_copertura_selezionato_come_predefinito_per_l_apertura_di_un_ticket_non_esiste() As String
            Get
                Return ResourceManager.GetString("Il_tipo_di_copertura_selezionato_come_predefinito_per_l_apertura_di_un_ticket_non_esis" & _
                        "te", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il tipo di evento non è compreso nell intervallo consentito.
        '''</summary>
        Friend ReadOnly Property Il_tipo_di_evento_non_è_compreso_nell_intervallo_consentito() As String
            Get
                Return ResourceManager.GetString("Il_tipo_di_evento_non_è_compreso_nell_intervallo_consentito", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il tipo di gruppo di supporto di primo livello non è autorizzato all assegnazione per il tipo di problema.
        '''</summary>
        Friend ReadOnly Property Il_tipo_di_gruppo_di_supporto_di_primo_livello_non_è_autorizzato_all_assegnazione_per_il_tipo_di_problema() As String
            Get
                Return ResourceManager.GetString("Il_tipo_di_gruppo_di_supporto_di_primo_livello_non_è_autorizzato_all_assegnazione_per" & _
                        "_il_tipo_di_problema", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il tipo di gruppo di supporto di primo livello non è autorizzato alla chiusura della chiamata per il tipo di problema specificato.
        '''</summary>
        Friend ReadOnly Property Il_tipo_di_gruppo_di_supporto_di_primo_livello_non_è_autorizzato_alla_chiusura_della_chiamata_per_il_tipo_di_problema_specificato() As String
            Get
                Return ResourceManager.GetString("Il_tipo_di_gruppo_di_supporto_di_primo_livello_non_è_autorizzato_alla_chiusura_della_c" & _
                        "hiamata_per_il_tipo_di_problema_specificato", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il tipo di gruppo di supporto di primo livello non è autorizzato alla chiusura per il tipo di problema.
        '''</summary>
        Friend ReadOnly Property Il_tipo_di_gruppo_di_supporto_di_primo_livello_non_è_autorizzato_alla_chiusura_per_il_tipo_di_problema() As String
            Get
                Return ResourceManager.GetString("Il_tipo_di_gruppo_di_supporto_di_primo_livello_non_è_autorizzato_alla_chiusura_per_il_t" & _
                        "ipo_di_problema", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il tipo di gruppo di supporto di primo livello non è autorizzato per il tipo di problema.
        '''</summary>
        Friend ReadOnly Property Il_tipo_di_gruppo_di_supporto_di_primo_livello_non_è_autorizzato_per_il_tipo_di_problema() As String
            Get
                Return ResourceManager.GetString("Il_tipo_di_gruppo_di_supporto_di_primo_livello_non_è_autorizzato_per_il_tipo_di_problem" & _
                        "a", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il tipo di gruppo di supporto di primo livello non è presente.
        '''</summary>
        Friend ReadOnly Property Il_tipo_di_gruppo_di_supporto_di_primo_livello_non_è_presente() As String
            Get
                Return ResourceManager.GetString("Il_tipo_di_gruppo_di_supporto_di_primo_livello_non_è_presente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il tipo di gruppo di supporto di primo livello selezionato come predefinito per l apertura di un ticket non è autorizzato per il tipo di problema.
        '''</summary>
        Friend ReadOnly Property Il_tipo_di_gruppo_di_supporto_di_primo_livello_selezionato_come_predefinito_per_l_apertura_di_un_ticket_non_è_autorizzato_per_il_tipo_di_problema() As String
            Get
                Return ResourceManager.GetString("Il_tipo_di_gruppo_di_supporto_di_primo_livello_selezionato_come_predefinito_per_l_aper" & _
                        "tura_di_un_ticket_non_è_autorizzato_per_il_tipo_di_problema", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il tipo di gruppo di supporto di primo livello selezionato come predefinito per l apertura di un ticket non esiste.
        '''</summary>
        Friend ReadOnly Property Il_tipo_di_gruppo_di_supporto_di_primo_livello_selezionato_come_predefinito_per_l_apertura_di_un_ticket_non_esiste() As String
            Get
                Return ResourceManager.GetString("Il_tipo_di_gruppo_di_supporto_di_primo_livello_selezionato_come_predefinito_per_l_aper" & _
                        "tura_di_un_ticket_non_esiste", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il tipo di gruppo di supporto di secondo livello non è autorizzato all assegnazione per il tipo di problema.
        '''</summary>
        Friend ReadOnly Property Il_tipo_di_gruppo_di_supporto_di_secondo_livello_non_è_autorizzato_all_assegnazione_per_il_tipo_di_problema() As String
            Get
                Return ResourceManager.GetString("Il_tipo_di_gruppo_di_supporto_di_secondo_livello_non_è_autorizzato_all_assegnazione_pe" & _
                        "r_il_tipo_di_problema", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il tipo di gruppo di supporto di secondo livello non è autorizzato alla chiusura della chiamata per il tipo di problema specificato.
        '''</summary>
        Friend ReadOnly Property Il_tipo_di_gruppo_di_supporto_di_secondo_livello_non_è_autorizzato_alla_chiusura_della_chiamata_per_il_tipo_di_problema_specificato() As String
            Get
                Return ResourceManager.GetString("Il_tipo_di_gruppo_di_supporto_di_secondo_livello_non_è_autorizzato_alla_chiusura_della_" & _
                        "chiamata_per_il_tipo_di_problema_specificato", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il tipo di gruppo di supporto di secondo livello non è autorizzato alla chiusura per il tipo di problema.
        '''</summary>
        Friend ReadOnly Property Il_tipo_di_gruppo_di_supporto_di_secondo_livello_non_è_autorizzato_alla_chiusura_per_il_tipo_di_problema() As String
            Get
                Return ResourceManager.GetString("Il_tipo_di_gruppo_di_supporto_di_secondo_livello_non_è_autorizzato_alla_chiusura_per_il_" & _
                        "tipo_di_problema", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il tipo di gruppo di supporto di secondo livello non è autorizzato per il tipo di problema.
        '''</summary>
        Friend ReadOnly Property Il_tipo_di_gruppo_di_supporto_di_secondo_livello_non_è_autorizzato_per_il_tipo_di_problema() As String
            Get
                Return ResourceManager.GetString("Il_tipo_di_gruppo_di_supporto_di_secondo_livello_non_è_autorizzato_per_il_tipo_di_probl" & _
                        "ema", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il tipo di gruppo di supporto di secondo livello non è presente.
        '''</summary>
        Friend ReadOnly Property Il_tipo_di_gruppo_di_supporto_di_secondo_livello_non_è_presente() As String
            Get
                Return ResourceManager.GetString("Il_tipo_di_gruppo_di_supporto_di_secondo_livello_non_è_presente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il tipo di gruppo di supporto di secondo livello selezionato come predefinito per l apertura di un ticket non è autorizzato per il tipo di problema.
        '''</summary>
        Friend ReadOnly Property Il_tipo_di_gruppo_di_supporto_di_secondo_livello_selezionato_come_predefinito_per_l_apertura_di_un_ticket_non_è_autorizzato_per_il_tipo_di_problema() As String
            Get
                Return ResourceManager.GetString("Il_tipo_di_gruppo_di_supporto_di_secondo_livello_selezionato_come_predefinito_per_l_ape" & _
                        "rtura_di_un_ticket_non_è_autorizzato_per_il_tipo_di_problema", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il tipo di gruppo di supporto di secondo livello selezionato come predefinito per l apertura di un ticket non esiste.
        '''</summary>
        Friend ReadOnly Property Il_tipo_di_gruppo_di_supporto_di_secondo_livello_selezionato_come_predefinito_per_l_apertura_di_un_ticket_non_esiste() As String
            Get
                Return ResourceManager.GetString("Il_tipo_di_gruppo_di_supporto_di_secondo_livello_selezionato_come_predefinito_per_l_ape" & _
                        "rtura_di_un_ticket_non_esiste", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il tipo di invio non è compreso nell intervallo consentito.
        '''</summary>
        Friend ReadOnly Property Il_tipo_di_invio_non_è_compreso_nell_intervallo_consentito() As String
            Get
                Return ResourceManager.GetString("Il_tipo_di_invio_non_è_compreso_nell_intervallo_consentito", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il tipo di modello di messaggio specificato non è disponibile per questa versione di LanleRix.
        '''</summary>
        Friend ReadOnly Property Il_tipo_di_modello_di_messaggio_specificato_non_è_disponibile_per_questa_versione_di_LanleRix() As String
            Get
                Return ResourceManager.GetString("Il_tipo_di_modello_di_messaggio_specificato_non_è_disponibile_per_questa_versione_di_Lo" & _
                        "giX", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il tipo di modifica richiesto non è disponibile perché la chiamata fa parte di un piano operativo.
        '''</summary>
        Friend ReadOnly Property Il_tipo_di_modifica_richiesto_non_è_disponibile_perché_la_chiamata_fa_parte_di_un_piano_operativo() As String
            Get
                Return ResourceManager.GetString("Il_tipo_di_modifica_richiesto_non_è_disponibile_perché_la_chiamata_fa_parte_di_un_piano" & _
                        "_operativo", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il tipo di oggetti specificato per il piano operativo non è ammesso.
        '''</summary>
        Friend ReadOnly Property Il_tipo_di_oggetti_specificato_per_il_piano_operativo_non_è_ammesso() As String
            Get
                Return ResourceManager.GetString("Il_tipo_di_oggetti_specificato_per_il_piano_operativo_non_è_ammesso", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il tipo di oggetto non è autorizzato per il tipo di problema.
        '''</summary>
        Friend ReadOnly Property Il_tipo_di_oggetto_non_è_autorizzato_per_il_tipo_di_problema() As String
            Get
                Return ResourceManager.GetString("Il_tipo_di_oggetto_non_è_autorizzato_per_il_tipo_di_problema", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il tipo di oggetto non è compreso nell intervallo consentito.
        '''</summary>
        Friend ReadOnly Property Il_tipo_di_oggetto_non_è_compreso_nell_intervallo_consentito() As String
            Get
                Return ResourceManager.GetString("Il_tipo_di_oggetto_non_è_compreso_nell_intervallo_consentito", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il tipo di postazione specificato non è ammesso.
        '''</summary>
        Friend ReadOnly Property Il_tipo_di_postazione_specificato_non_è_ammesso() As String
            Get
                Return ResourceManager.GetString("Il_tipo_di_postazione_specificato_non_è_ammesso", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il tipo di postazione specificato non esiste.
        '''</summary>
        Friend ReadOnly Property Il_tipo_di_postazione_specificato_non_esiste() As String
            Get
                Return ResourceManager.GetString("Il_tipo_di_postazione_specificato_non_esiste", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il tipo di priorità selezionato come predefinito per l apertura di un ticket non è autorizzato per il tipo di problema.
        '''</summary>
        Friend ReadOnly Property Il_tipo_di_priorità_selezionato_come_predefinito_per_l_apertura_di_un_ticket_non_è_autorizzato_per_il_tipo_di_problema() As String
            Get
                Return ResourceManager.GetString("Il_tipo_di_priorità_selezionato_come_predefinito_per_l_apertura_di_un_ticket_non_è_auto" & _
                        "rizzato_per_il_tipo_di_problema", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il tipo di priorità selezionato come predefinito per l apertura di un ticket non esiste.
        '''</summary>
        Friend ReadOnly Property Il_tipo_di_priorità_selezionato_come_predefinito_per_l_apertura_di_un_ticket_non_esiste() As String
            Get
                Return ResourceManager.GetString("Il_tipo_di_priorità_selezionato_come_predefinito_per_l_apertura_di_un_ticket_non_esiste", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il tipo di problema non ammette l utilizzo con il contratto predefinito dell oggetto.
        '''</summary>
        Friend ReadOnly Property Il_tipo_di_problema_non_ammette_l_utilizzo_con_il_contratto_predefinito_dell_oggetto() As String
            Get
                Return ResourceManager.GetString("Il_tipo_di_problema_non_ammette_l_utilizzo_con_il_contratto_predefinito_dell_oggetto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il tipo di problema non ammette l utilizzo con il gruppo di supporto predefinito dell oggetto.
        '''</summary>
        Friend ReadOnly Property Il_tipo_di_problema_non_ammette_l_utilizzo_con_il_gruppo_di_supporto_predefinito_dell_oggetto() As String
            Get
                Return ResourceManager.GetString("Il_tipo_di_problema_non_ammette_l_utilizzo_con_il_gruppo_di_supporto_predefinito_dell_og" & _
                        "getto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il tipo di problema non ammette l utilizzo con un contratto.
        '''</summary>
        Friend ReadOnly Property Il_tipo_di_problema_non_ammette_l_utilizzo_con_un_contratto() As String
            Get
                Return ResourceManager.GetString("Il_tipo_di_problema_non_ammette_l_utilizzo_con_un_contratto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il tipo di problema non ammette l utilizzo con un fornitore.
        '''</summary>
        Friend ReadOnly Property Il_tipo_di_problema_non_ammette_l_utilizzo_con_un_fornitore() As String
            Get
                Return ResourceManager.GetString("Il_tipo_di_problema_non_ammette_l_utilizzo_con_un_fornitore", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il tipo di problema non ammette l utilizzo senza contratto.
        '''</summary>
        Friend ReadOnly Property Il_tipo_di_problema_non_ammette_l_utilizzo_senza_contratto() As String
            Get
                Return ResourceManager.GetString("Il_tipo_di_problema_non_ammette_l_utilizzo_senza_contratto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il tipo di problema non è ammesso.
        '''</summary>
        Friend ReadOnly Property Il_tipo_di_problema_non_è_ammesso() As String
            Get
                Return ResourceManager.GetString("Il_tipo_di_problema_non_è_ammesso", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il tipo di problema non è ammesso per il tipo di apertura del ticket.
        '''</summary>
        Friend ReadOnly Property Il_tipo_di_problema_non_è_ammesso_per_il_tipo_di_apertura_del_ticket() As String
            Get
                Return ResourceManager.GetString("Il_tipo_di_problema_non_è_ammesso_per_il_tipo_di_apertura_del_ticket", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il tipo di problema non è autorizzato per il tipo di ticket.
        '''</summary>
        Friend ReadOnly Property Il_tipo_di_problema_non_è_autorizzato_per_il_tipo_di_ticket() As String
            Get
                Return ResourceManager.GetString("Il_tipo_di_problema_non_è_autorizzato_per_il_tipo_di_ticket", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il tipo di problema non è definito.
        '''</summary>
        Friend ReadOnly Property Il_tipo_di_problema_non_è_definito() As String
            Get
                Return ResourceManager.GetString("Il_tipo_di_problema_non_è_definito", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il tipo di problema non ha una modalità contrattuale utilizzabile.
        '''</summary>
        Friend ReadOnly Property Il_tipo_di_problema_non_ha_una_modalità_contrattuale_utilizzabile() As String
            Get
                Return ResourceManager.GetString("Il_tipo_di_problema_non_ha_una_modalità_contrattuale_utilizzabile", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il tipo di problema non ha una modalità di utilizzo del fornitore accettabile.
        '''</summary>
        Friend ReadOnly Property Il_tipo_di_problema_non_ha_una_modalità_di_utilizzo_del_fornitore_accettabile() As String
            Get
                Return ResourceManager.GetString("Il_tipo_di_problema_non_ha_una_modalità_di_utilizzo_del_fornitore_accettabile", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il tipo di problema non richiede l approvazione dei ticket.
        '''</summary>
        Friend ReadOnly Property Il_tipo_di_problema_non_richiede_l_approvazione_dei_ticket() As String
            Get
                Return ResourceManager.GetString("Il_tipo_di_problema_non_richiede_l_approvazione_dei_ticket", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il tipo di problema selezionato non può essere utilizzato con il contratto predefinito per l oggetto.
        '''</summary>
        Friend ReadOnly Property Il_tipo_di_problema_selezionato_non_può_essere_utilizzato_con_il_contratto_predefinito_per_l_oggetto() As String
            Get
                Return ResourceManager.GetString("Il_tipo_di_problema_selezionato_non_può_essere_utilizzato_con_il_contratto_predefinito_p" & _
                        "er_l_oggetto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il tipo di problema selezionato non può essere utilizzato con il gruppo di supporto predefinito per l oggetto.
        '''</summary>
        Friend ReadOnly Property Il_tipo_di_problema_selezionato_non_può_essere_utilizzato_con_il_gruppo_di_supporto_predefinito_per_l_oggetto() As String
            Get
                Return ResourceManager.GetString("Il_tipo_di_problema_selezionato_non_può_essere_utilizzato_con_il_gruppo_di_supporto_pred" & _
                        "efinito_per_l_oggetto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il tipo di problema selezionato non può essere utilizzato con un contratto.
        '''</summary>
        Friend ReadOnly Property Il_tipo_di_problema_selezionato_non_può_essere_utilizzato_con_un_contratto() As String
            Get
                Return ResourceManager.GetString("Il_tipo_di_problema_selezionato_non_può_essere_utilizzato_con_un_contratto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il tipo di problema selezionato non può essere utilizzato per oggetti di tipo Oggetto Hardware.
        '''</summary>
        Friend ReadOnly Property Il_tipo_di_problema_selezionato_non_può_essere_utilizzato_per_oggetti_di_tipo_Oggetto_Hardware() As String
            Get
                Return ResourceManager.GetString("Il_tipo_di_problema_selezionato_non_può_essere_utilizzato_per_oggetti_di_tipo_Oggetto_H" & _
                        "ardware", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il tipo di problema selezionato non può essere utilizzato per oggetti di tipo Postazione.
        '''</summary>
        Friend ReadOnly Property Il_tipo_di_problema_selezionato_non_può_essere_utilizzato_per_oggetti_di_tipo_Postazione() As String
            Get
                Return ResourceManager.GetString("Il_tipo_di_problema_selezionato_non_può_essere_utilizzato_per_oggetti_di_tipo_Postazion" & _
                        "e", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il tipo di problema selezionato non può essere utilizzato per oggetti di tipo Servizio Enterprise.
        '''</summary>
        Friend ReadOnly Property Il_tipo_di_problema_selezionato_non_può_essere_utilizzato_per_oggetti_di_tipo_Servizio_Enterprise() As String
            Get
                Return ResourceManager.GetString("Il_tipo_di_problema_selezionato_non_può_essere_utilizzato_per_oggetti_di_tipo_Servizio_" & _
                        "Enterprise", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il tipo di problema selezionato non può essere utilizzato senza contratto.
        '''</summary>
        Friend ReadOnly Property Il_tipo_di_problema_selezionato_non_può_essere_utilizzato_senza_contratto() As String
            Get
                Return ResourceManager.GetString("Il_tipo_di_problema_selezionato_non_può_essere_utilizzato_senza_contratto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il tipo di riparazione è associato ad almeno una azione successiva.
        '''</summary>
        Friend ReadOnly Property Il_tipo_di_riparazione_è_associato_ad_almeno_una_azione_successiva() As String
            Get
                Return ResourceManager.GetString("Il_tipo_di_riparazione_è_associato_ad_almeno_una_azione_successiva", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il tipo di soluzione di primo livello non è autorizzato per il tipo di problema.
        '''</summary>
        Friend ReadOnly Property Il_tipo_di_soluzione_di_primo_livello_non_è_autorizzato_per_il_tipo_di_problema() As String
            Get
                Return ResourceManager.GetString("Il_tipo_di_soluzione_di_primo_livello_non_è_autorizzato_per_il_tipo_di_problema", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il tipo di soluzione di secondo livello non è autorizzato per il tipo di problema.
        '''</summary>
        Friend ReadOnly Property Il_tipo_di_soluzione_di_secondo_livello_non_è_autorizzato_per_il_tipo_di_problema() As String
            Get
                Return ResourceManager.GetString("Il_tipo_di_soluzione_di_secondo_livello_non_è_autorizzato_per_il_tipo_di_problema", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il tipo di soluzione di terzo livello non è autorizzato per il tipo di problema.
        '''</summary>
        Friend ReadOnly Property Il_tipo_di_soluzione_di_terzo_livello_non_è_autorizzato_per_il_tipo_di_problema() As String
            Get
                Return ResourceManager.GetString("Il_tipo_di_soluzione_di_terzo_livello_non_è_autorizzato_per_il_tipo_di_problema", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il tipo di soluzione non è autorizzato per il tipo di problema.
        '''</summary>
        Friend ReadOnly Property Il_tipo_di_soluzione_non_è_autorizzato_per_il_tipo_di_problema() As String
            Get
                Return ResourceManager.GetString("Il_tipo_di_soluzione_non_è_autorizzato_per_il_tipo_di_problema", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il tipo di soluzione non è autorizzato per la chiusura del ticket.
        '''</summary>
        Friend ReadOnly Property Il_tipo_di_soluzione_non_è_autorizzato_per_la_chiusura_del_ticket() As String
            Get
                Return ResourceManager.GetString("Il_tipo_di_soluzione_non_è_autorizzato_per_la_chiusura_del_ticket", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il tipo di soluzione non è autorizzato per la disapprovazione del ticket.
        '''</summary>
        Friend ReadOnly Property Il_tipo_di_soluzione_non_è_autorizzato_per_la_disapprovazione_del_ticket() As String
            Get
                Return ResourceManager.GetString("Il_tipo_di_soluzione_non_è_autorizzato_per_la_disapprovazione_del_ticket", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il tipo di soluzione non è presente.
        '''</summary>
        Friend ReadOnly Property Il_tipo_di_soluzione_non_è_presente() As String
            Get
                Return ResourceManager.GetString("Il_tipo_di_soluzione_non_è_presente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il tipo di sospensione selezionato non è autorizzato per il tipo di problema.
        '''</summary>
        Friend ReadOnly Property Il_tipo_di_sospensione_selezionato_non_è_autorizzato_per_il_tipo_di_problema() As String
            Get
                Return ResourceManager.GetString("Il_tipo_di_sospensione_selezionato_non_è_autorizzato_per_il_tipo_di_problema", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il tipo di ticket è ancora in uso.
        '''</summary>
        Friend ReadOnly Property Il_tipo_di_ticket_è_ancora_in_uso() As String
            Get
                Return ResourceManager.GetString("Il_tipo_di_ticket_è_ancora_in_uso", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il tipo di ticket non è presente.
        '''</summary>
        Friend ReadOnly Property Il_tipo_di_ticket_non_è_presente() As String
            Get
                Return ResourceManager.GetString("Il_tipo_di_ticket_non_è_presente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il tipo hardware non è autorizzato per il tipo problema.
        '''</summary>
        Friend ReadOnly Property Il_tipo_hardware_non_è_autorizzato_per_il_tipo_problema() As String
            Get
                Return ResourceManager.GetString("Il_tipo_hardware_non_è_autorizzato_per_il_tipo_problema", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il tipo hardware non è presente.
        '''</summary>
        Friend ReadOnly Property Il_tipo_hardware_non_è_presente() As String
            Get
                Return ResourceManager.GetString("Il_tipo_hardware_non_è_presente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il tipo postazione non è autorizzato per il tipo problema.
        '''</summary>
        Friend ReadOnly Property Il_tipo_postazione_non_è_autorizzato_per_il_tipo_problema() As String
            Get
                Return ResourceManager.GetString("Il_tipo_postazione_non_è_autorizzato_per_il_tipo_problema", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il tipo priorità non è autorizzato per il tipo di problema.
        '''</summary>
        Friend ReadOnly Property Il_tipo_priorità_non_è_autorizzato_per_il_tipo_di_problema() As String
            Get
                Return ResourceManager.GetString("Il_tipo_priorità_non_è_autorizzato_per_il_tipo_di_problema", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il tipo di problema di primo livello non esiste.
        '''</summary>
        Friend ReadOnly Property Il_tipo_problema_di_primo_livello_non_esiste() As String
            Get
                Return ResourceManager.GetString("Il_tipo_problema_di_primo_livello_non_esiste", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il tipo di problema di secondo livello non esiste.
        '''</summary>
        Friend ReadOnly Property Il_tipo_problema_di_secondo_livello_non_esiste() As String
            Get
                Return ResourceManager.GetString("Il_tipo_problema_di_secondo_livello_non_esiste", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il tipo di problema di terzo livello non esiste.
        '''</summary>
        Friend ReadOnly Property Il_tipo_problema_di_terzo_livello_non_esiste() As String
            Get
                Return ResourceManager.GetString("Il_tipo_problema_di_terzo_livello_non_esiste", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il valore ObjectHeader non è presente nei parametri della funzione.
        '''</summary>
        Friend ReadOnly Property Il_valore_ObjectHeader_non_è_presente_nei_parametri_della_funzione() As String
            Get
                Return ResourceManager.GetString("Il_valore_ObjectHeader_non_è_presente_nei_parametri_della_funzione", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a IMMAGINE_OPERATORE_ULTIMO_SERVIZIO_ACCESSORIO_INSERITO_O_RIMOSSO.
        '''</summary>
        Friend ReadOnly Property IMMAGINE_OPERATORE_ULTIMO_SERVIZIO_ACCESSORIO_INSERITO_O_RIMOSSO() As String
            Get
                Return ResourceManager.GetString("IMMAGINE_OPERATORE_ULTIMO_SERVIZIO_ACCESSORIO_INSERITO_O_RIMOSSO", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a IMMAGINE_UTENTE.
        '''</summary>
        Friend ReadOnly Property IMMAGINE_UTENTE() As String
            Get
                Return ResourceManager.GetString("IMMAGINE_UTENTE", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Impossibile aggiungere un oggetto di sistema.
        '''</summary>
        Friend ReadOnly Property Impossibile_aggiungere_un_oggetto_di_sistema() As String
            Get
                Return ResourceManager.GetString("Impossibile_aggiungere_un_oggetto_di_sistema", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Impossibile determinare il numero delle righe rimaste nel log..
        '''</summary>
        Friend ReadOnly Property Impossibile_determinare_il_numero_delle_righe_rimaste_nel_log() As String
            Get
                Return ResourceManager.GetString("Impossibile_determinare_il_numero_delle_righe_rimaste_nel_log", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Impossibile determinare il valore della prima riga rimasta nel log.
        '''</summary>
        Friend ReadOnly Property Impossibile_determinare_il_valore_della_prima_riga_rimasta_nel_log() As String
            Get
                Return ResourceManager.GetString("Impossibile_determinare_il_valore_della_prima_riga_rimasta_nel_log", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Impossibile eseguire il comando.
        '''</summary>
        Friend ReadOnly Property Impossibile_eseguire_il_comando() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Impossibile eseguire il comando. Errori durante l aggiornamento dell ordine Z nella pagina specificata.
        '''</summary>
        Friend ReadOnly Property Impossibile_eseguire_il_comando_Errori_durante_l_aggiornamento_dell_ordine_Z_nella_pagina_specificata() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Errori_durante_l_aggiornamento_dell_ordine_Z_nella_pagina" & _
                        "_specificata", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Impossibile eseguire il comando. Errori durante l azzeramento dell ordine Z nella pagina specificata.
        '''</summary>
        Friend ReadOnly Property Impossibile_eseguire_il_comando_Errori_durante_l_azzeramento_dell_ordine_Z_nella_pagina_specificata() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Errori_durante_l_azzeramento_dell_ordine_Z_nella_pagina_" & _
                        "specificata", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Impossibile eseguire il comando. Errori durante l eliminazione degli elementi associati alla pagina.
        '''</summary>
        Friend ReadOnly Property Impossibile_eseguire_il_comando_Errori_durante_l_eliminazione_degli_elementi_associati_alla_pagina() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Errori_durante_l_eliminazione_degli_elementi_associati_al" & _
                        "la_pagina", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Impossibile eseguire il comando. Errori durante l eliminazione dei componenti hardware.
        '''</summary>
        Friend ReadOnly Property Impossibile_eseguire_il_comando_Errori_durante_l_eliminazione_dei_componenti_hardware() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Errori_durante_l_eliminazione_dei_componenti_hardware", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Impossibile eseguire il comando. Errori durante l eliminazione dei componenti software.
        '''</summary>
        Friend ReadOnly Property Impossibile_eseguire_il_comando_Errori_durante_l_eliminazione_dei_componenti_software() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Errori_durante_l_eliminazione_dei_componenti_software", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Impossibile eseguire il comando. Errori durante l eliminazione dei documenti incorporati nell oggetto.
        '''</summary>
        Friend ReadOnly Property Impossibile_eseguire_il_comando_Errori_durante_l_eliminazione_dei_documenti_incorporati_nell_oggetto() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Errori_durante_l_eliminazione_dei_documenti_incorporati_" & _
                        "nell_oggetto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Impossibile eseguire il comando. Errori durante l eliminazione dello storico dei trasferimenti.
        '''</summary>
        Friend ReadOnly Property Impossibile_eseguire_il_comando_Errori_durante_l_eliminazione_dello_storico_trasferimenti() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Errori_durante_l_eliminazione_dello_storico_trasferimenti", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Impossibile eseguire il comando. Errori durante la cancellazione di una delle tabelle QueryRentador.
        '''</summary>
        Friend ReadOnly Property Impossibile_eseguire_il_comando_Errori_durante_la_cancellazione_di_una_delle_tabelle_QueryRentador() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Errori_durante_la_cancellazione_di_una_delle_tabelle_Que" & _
                        "ryRentador", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Impossibile eseguire il comando. Errori durante la modifica della tabella GruppiSupportoDatiGrafico.
        '''</summary>
        Friend ReadOnly Property Impossibile_eseguire_il_comando_Errori_durante_la_modifica_della_tabella_GruppiSupportoDatiGrafico() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Errori_durante_la_modifica_della_tabella_GruppiSupportoDa" & _
                        "tiGrafico", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Impossibile eseguire il comando. Errori durante la registrazione di una nuova driver class.
        '''</summary>
        Friend ReadOnly Property Impossibile_eseguire_il_comando_Errori_durante_la_registrazione_di_una_nuova_driver_class() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Errori_durante_la_registrazione_di_una_nuova_driver_class", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Impossibile eseguire il comando. Errori durante la rimozione dei componenti dalle tabelle QueryRentador.
        '''</summary>
        Friend ReadOnly Property Impossibile_eseguire_il_comando_Errori_durante_la_rimozione_dei_componenti_dalle_tabelle_QueryRentador() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Errori_durante_la_rimozione_dei_componenti_dalle_tabelle_" & _
                        "QueryRentador", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Impossibile eseguire il comando. Esiste almeno un documento di questo tipo associato ad un contratto di assistenza.
        '''</summary>
        Friend ReadOnly Property Impossibile_eseguire_il_comando_Esiste_almeno_un_documento_di_questo_tipo_associato_ad_un_contratto_di_assistenza() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Esiste_almeno_un_documento_di_questo_tipo_associato_ad_u" & _
                        "n_contratto_di_assistenza", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Impossibile eseguire il comando. Esiste almeno un documento di questo tipo associato ad un modello hardware.
        '''</summary>
        Friend ReadOnly Property Impossibile_eseguire_il_comando_Esiste_almeno_un_documento_di_questo_tipo_associato_ad_un_modello_hardware() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Esiste_almeno_un_documento_di_questo_tipo_associato_ad_u" & _
                        "n_modello_hardware", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Impossibile eseguire il comando. Esiste almeno un documento di questo tipo associato ad un oggetto hardware.
        '''</summary>
        Friend ReadOnly Property Impossibile_eseguire_il_comando_Esiste_almeno_un_documento_di_questo_tipo_associato_ad_un_oggetto_hardware() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Esiste_almeno_un_documento_di_questo_tipo_associato_ad_u" & _
                        "n_oggetto_hardware", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Impossibile eseguire il comando. Esiste almeno un documento di questo tipo associato ad un servizio enterprise.
        '''</summary>
        Friend ReadOnly Property Impossibile_eseguire_il_comando_Esiste_almeno_un_documento_di_questo_tipo_associato_ad_un_servizio_enterprise() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Esiste_almeno_un_documento_di_questo_tipo_associato_ad_u" & _
                        "n_servizio_enterprise", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Impossibile eseguire il comando. Esiste almeno un documento di questo tipo associato ad un ticket di assistenza.
        '''</summary>
        Friend ReadOnly Property Impossibile_eseguire_il_comando_Esiste_almeno_un_documento_di_questo_tipo_associato_ad_un_ticket_di_assistenza() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Esiste_almeno_un_documento_di_questo_tipo_associato_ad_u" & _
                        "n_ticket_di_assistenza", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Impossibile eseguire il comando. Esiste almeno un documento di questo tipo associato ad una postazione di lavoro.
        '''</summary>
        Friend ReadOnly Property Impossibile_eseguire_il_comando_Esiste_almeno_un_documento_di_questo_tipo_associato_ad_una_postazione_di_lavoro() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Esiste_almeno_un_documento_di_questo_tipo_associato_ad_u" & _
                        "na_postazione_di_lavoro", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Impossibile eseguire il comando. Esistono ancora documenti associati al modello.
        '''</summary>
        Friend ReadOnly Property Impossibile_eseguire_il_comando_Esistono_ancora_documenti_associati_al_modello() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Esistono_ancora_documenti_associati_al_modello", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Impossibile eseguire il comando. Flag1 hardware non presente.
        '''</summary>
        Friend ReadOnly Property Impossibile_eseguire_il_comando_Flag1_hardware_non_presente() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Flag1_hardware_non_presente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Impossibile eseguire il comando. Flag1 postazione non presente.
        '''</summary>
        Friend ReadOnly Property Impossibile_eseguire_il_comando_Flag1_postazione_non_presente() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Flag1_postazione_non_presente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Impossibile eseguire il comando. Flag2 hardware non presente.
        '''</summary>
        Friend ReadOnly Property Impossibile_eseguire_il_comando_Flag2_hardware_non_presente() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Flag2_hardware_non_presente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Impossibile eseguire il comando. Flag2 postazione non presente.
        '''</summary>
        Friend ReadOnly Property Impossibile_eseguire_il_comando_Flag2_postazione_non_presente() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Flag2_postazione_non_presente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Impossibile eseguire il comando. Flag3 hardware non presente.
        '''</summary>
        Friend ReadOnly Property Impossibile_eseguire_il_comando_Flag3_hardware_non_presente() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Flag3_hardware_non_presente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Impossibile eseguire il comando. Flag3 postazione non presente.
        '''</summary>
        Friend ReadOnly Property Impossibile_eseguire_il_comando_Flag3_postazione_non_presente() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Flag3_postazione_non_presente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Impossibile eseguire il comando. I parametri di sistema non sono ammessi.
        '''</summary>
        Friend ReadOnly Property Impossibile_eseguire_il_comando_I_parametri_di_sistema_non_sono_ammessi() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_I_parametri_di_sistema_non_sono_ammessi", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Impossibile eseguire il comando. Il centro di costo non esiste.
        '''</summary>
        Friend ReadOnly Property Impossibile_eseguire_il_comando_Il_centro_di_costo_non_esiste() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Il_centro_di_costo_non_esiste", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Impossibile eseguire il comando. Il centro di sub costo non esiste.
        '''</summary>
        Friend ReadOnly Property Impossibile_eseguire_il_comando_Il_centro_di_sub_costo_non_esiste() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Il_centro_di_sub_costo_non_esiste", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Impossibile eseguire il comando. Il centro di sub sub costo non esiste.
        '''</summary>
        Friend ReadOnly Property Impossibile_eseguire_il_comando_Il_centro_di_sub_sub_costo_non_esiste() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Il_centro_di_sub_sub_costo_non_esiste", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Impossibile eseguire il comando. Il connettore non è stato eliminato a causa di errori durante l esecuzione del comando di eliminazione.
        '''</summary>
        Friend ReadOnly Property Impossibile_eseguire_il_comando_Il_connettore_non_è_stato_eliminato_a_causa_di_errori_durante_l_esecuzione_del_comando_di_eliminazione() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Il_connettore_non_è_stato_eliminato_a_causa_di_errori_du" & _
                        "rante_l_esecuzione_del_comando_di_eliminazione", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Impossibile eseguire il comando. Il connettore non è stato trovato.
        '''</summary>
        Friend ReadOnly Property Impossibile_eseguire_il_comando_Il_connettore_non_è_stato_trovato() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Il_connettore_non_è_stato_trovato", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Impossibile eseguire il comando. Il contratto di assistenza è di tipo sconosciuto.
        '''</summary>
        Friend ReadOnly Property Impossibile_eseguire_il_comando_Il_contratto_di_assistenza_è_di_tipo_sconosciuto() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Il_contratto_di_assistenza_è_di_tipo_sconosciuto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Impossibile eseguire il comando. Il contratto di assistenza è scaduto.
        '''</summary>
        Friend ReadOnly Property Impossibile_eseguire_il_comando_Il_contratto_di_assistenza_è_scaduto() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Il_contratto_di_assistenza_è_scaduto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Impossibile eseguire il comando. Il contratto di assistenza non consente la creazione di chiamate figlie.
        '''</summary>
        Friend ReadOnly Property Impossibile_eseguire_il_comando_Il_contratto_di_assistenza_non_consente_la_creazione_di_chiamate_figlie() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Il_contratto_di_assistenza_non_consente_la_creazione_di" & _
                        "_chiamate_figlie", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Impossibile eseguire il comando. Il contratto di assistenza non esiste.
        '''</summary>
        Friend ReadOnly Property Impossibile_eseguire_il_comando_Il_contratto_di_assistenza_non_esiste() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Il_contratto_di_assistenza_non_esiste", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Impossibile eseguire il comando. Il contratto di assistenza non permette la riattivazione delle chiamate.
        '''</summary>
        Friend ReadOnly Property Impossibile_eseguire_il_comando_Il_contratto_non_permette_la_riattivazione_delle_chiamate() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Il_contratto_non_permette_la_riattivazione_delle_chiamate", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Impossibile eseguire il comando. Il documento specificato non esiste.
        '''</summary>
        Friend ReadOnly Property Impossibile_eseguire_il_comando_Il_documento_specificato_non_esiste() As String
            Get
                Return ResourceManager.GetString("Impossibile_eseguire_il_comando_Il_documento_specificato_non_esiste", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
