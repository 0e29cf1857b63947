' Exposes localized strings as read-only properties of the My.Resources module, each one a getter
' that passes a fixed key and the module's resourceCulture to ResourceManager.GetString and
' returns the result unchanged. The properties hold no state of their own; every read goes through
' the shared ResourceManager, which loads and caches resource sets per culture, so the first read
' for a culture pays the loading cost and later reads reuse it. Because each getter resolves its
' key at call time, changing resourceCulture between two reads changes which translation the
' second read returns. The keys are plain string literals, so a property returns its text only
' while an entry with exactly that key exists in the resource data.
Namespace My.Resources
Partial Friend Module Resources

    ''' <summary>
    ''' The value is looked up on every read and not kept in a field, so it follows resourceCulture
    ''' at the moment of the call; when resourceCulture is Nothing, GetString uses the current
    ''' thread's CurrentUICulture instead.
    ''' </summary>
    Friend ReadOnly Property Errore_riscontrato_durante_la_traduzione_del_codice_Il_sistema_ha_risposto_con_il_messaggio As String
        Get
            ' GetString walks the culture chain, for example it-IT, then it, then the neutral
            ' resources, and returns the first match; if the resources load but no level holds
            ' this key it returns Nothing rather than throwing, so callers that format or compare
            ' the result must allow for Nothing.
            Return ResourceManager.GetString("Errore_riscontrato_durante_la_traduzione_del_codice_Il_sistema_ha_risposto_con_il_messaggio", resourceCulture)
        End Get
    End Property

    ''' <summary>
    ''' The key literal is matched exactly, with ResourceManager's default case-sensitive
    ''' comparison, so renaming the property changes nothing at run time while editing the literal
    ''' breaks the link to the stored text.
    ''' </summary>
    Friend ReadOnly Property Errori_durante_la_cancellazione_dei_periodi_inclusi_completamente As String
        Get
            Return ResourceManager.GetString("Errori_durante_la_cancellazione_dei_periodi_inclusi_completamente", resourceCulture)
        End Get
    End Property

    ''' <summary>
    ''' Friend on both the module and the property limits these strings to code in the same
    ''' assembly; another assembly cannot read them through this module.
    ''' </summary>
    Friend ReadOnly Property Errori_riscontrati_durante_l_esecuzione_del_comando As String
        Get
            Return ResourceManager.GetString("Errori_riscontrati_durante_l_esecuzione_del_comando", resourceCulture)
        End Get
    End Property

    ''' <summary>
    ''' Each getter stands alone and reads no other property, so callers can use them in any order,
    ''' and adding or removing one leaves every other lookup unaffected.
    ''' </summary>
    Friend ReadOnly Property Errori_riscontrati_durante_la_cancellazione_della_tabella As String
        Get
            Return ResourceManager.GetString("Errori_riscontrati_durante_la_cancellazione_della_tabella", resourceCulture)
        End Get
    End Property

    ''' <summary>
    ''' Visual Basic allows identifiers of up to 1023 characters, which is why names this long
    ''' compile; the literal repeats the identifier so the two stay in step, but only the literal
    ''' decides which entry is read.
    ''' </summary>
    Friend ReadOnly Property Esiste_almeno_un_tipo_di_problema_che_ha_questo_oggetto_configurato_come_predefinito_per_l_apertura_dei_ticket As String
        Get
            Return ResourceManager.GetString("Esiste_almeno_un_tipo_di_problema_che_ha_questo_oggetto_configurato_come_predefinito_per_l_apertura_dei_ticket", resourceCulture)
        End Get
    End Property

    ''' <summary>
    ''' Short keys like this one take the same path as full-sentence keys; GetString makes no
    ''' distinction between labels and messages and simply returns the string value stored under the
    ''' name.
    ''' </summary>
    Friend ReadOnly Property Fax As String
        Get
            Return ResourceManager.GetString("Fax", resourceCulture)
        End Get
    End Property

    ''' <summary>
    ''' Flag_hardware_predefinito, Flag_Postazione_predefinito and
    ''' Flag_servizio_enterprise_predefinito differ in their middle word and in its casing; because
    ''' the lookup is case-sensitive, the stored names must keep Postazione capitalised and the
    ''' other two in lower case.
    ''' </summary>
    Friend ReadOnly Property Flag_hardware_predefinito As String
        Get
            Return ResourceManager.GetString("Flag_hardware_predefinito", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property Flag_Postazione_predefinito As String
        Get
            Return ResourceManager.GetString("Flag_Postazione_predefinito", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property Flag_servizio_enterprise_predefinito As String
        Get
            Return ResourceManager.GetString("Flag_servizio_enterprise_predefinito", resourceCulture)
        End Get
    End Property

    ''' <summary>
    ''' Giorni and GIORNI_TOTALI below are separate keys; a name in capitals is looked up exactly
    ''' like a mixed-case one, so the resource data must hold GIORNI_TOTALI in capitals for the next
    ''' property to find it.
    ''' </summary>
    Friend ReadOnly Property Giorni As String
        Get
            Return ResourceManager.GetString("Giorni", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property GIORNI_TOTALI As String
        Get
            Return ResourceManager.GetString("GIORNI_TOTALI", resourceCulture)
        End Get
    End Property

    ''' <summary>
    ''' HEALTH, HEALTH_DESCRIPTION and HEALTH_THRESHOLD are three independent entries; GetString
    ''' matches whole keys only, so HEALTH never returns the text of either longer key that begins
    ''' with it.
    ''' </summary>
    Friend ReadOnly Property HEALTH As String
        Get
            Return ResourceManager.GetString("HEALTH", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property HEALTH_DESCRIPTION As String
        Get
            Return ResourceManager.GetString("HEALTH_DESCRIPTION", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property HEALTH_THRESHOLD As String
        Get
            Return ResourceManager.GetString("HEALTH_THRESHOLD", resourceCulture)
        End Get
    End Property

    ''' <summary>
    ''' If the culture-specific resources lack this key, GetString returns the neutral value
    ''' instead, so a caller cannot tell from the string alone whether a translation was found.
    ''' </summary>
    Friend ReadOnly Property I_centri_di_costo_di_secondo_o_terzo_livello_non_sono_presenti As String
        Get
            Return ResourceManager.GetString("I_centri_di_costo_di_secondo_o_terzo_livello_non_sono_presenti", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property I_parametri_di_stato_del_Servizio_Enterprise_sono_fuori_dai_limiti As String
        Get
            Return ResourceManager.GetString("I_parametri_di_stato_del_Servizio_Enterprise_sono_fuori_dai_limiti", resourceCulture)
        End Get
    End Property

    ''' <summary>
    ''' No argument is passed besides the key and culture, so the returned text is the same for
    ''' every caller in a given culture; anything that varies per call has to be added by the
    ''' caller.
    ''' </summary>
    Friend ReadOnly Property I_tempi_di_inizio_e_fine_della_lavorazione_non_sono_consecutivi As String
        Get
            Return ResourceManager.GetString("I_tempi_di_inizio_e_fine_della_lavorazione_non_sono_consecutivi", resourceCulture)
        End Get
    End Property

    ''' <summary>
    ''' The key contains the accented letter à; the match is on the exact character sequence, so a
    ''' resource name written with a plain a would be a different entry and this getter would return
    ''' Nothing.
    ''' </summary>
    Friend ReadOnly Property I_ticket_vengono_aperti_in_modalità_Sospensione_Amministrativa As String
        Get
            Return ResourceManager.GetString("I_ticket_vengono_aperti_in_modalità_Sospensione_Amministrativa", resourceCulture)
        End Get
    End Property

    ''' <summary>
    ''' GetString accepts only string values; if the entry under ICONA_OGGETTO held an image or
    ''' another object, this getter would throw InvalidOperationException rather than return it.
    ''' </summary>
    Friend ReadOnly Property ICONA_OGGETTO As String
        Get
            Return ResourceManager.GetString("ICONA_OGGETTO", resourceCulture)
        End Get
    End Property

    ''' <summary>
    ''' Same string-only rule as ICONA_OGGETTO: the value comes back as text, and any use made of it
    ''' is left to the caller.
    ''' </summary>
    Friend ReadOnly Property ICONA_OGGETTO_HARDWARE As String
        Get
            Return ResourceManager.GetString("ICONA_OGGETTO_HARDWARE", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property ICONA_POSTAZIONE As String
        Get
            Return ResourceManager.GetString("ICONA_POSTAZIONE", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property ICONA_SERVIZIO_ENTERPRISE As String
        Get
            Return ResourceManager.GetString("ICONA_SERVIZIO_ENTERPRISE", resourceCulture)
        End Get
    End Property

    ''' <summary>
    ''' The letter A inside this key is simply part of the name; GetString gives no part of a key
    ''' special meaning and substitutes no values into the text it returns.
    ''' </summary>
    Friend ReadOnly Property Il_campo_A_non_può_essere_vuoto_per_questo_tipo_di_modello As String
        Get
            Return ResourceManager.GetString("Il_campo_A_non_può_essere_vuoto_per_questo_tipo_di_modello", resourceCulture)
        End Get
    End Property

    ''' <summary>
    ''' The string is not formatted here; if the stored text contains placeholders, the caller fills
    ''' them, for example with String.Format, after this getter returns.
    ''' </summary>
    Friend ReadOnly Property Il_codice_è_già_utilizzato_per_un_altro_tipo_di_ticket As String
        Get
            Return ResourceManager.GetString("Il_codice_è_già_utilizzato_per_un_altro_tipo_di_ticket", resourceCulture)
        End Get
    End Property

    ''' <summary>
    ''' Although the key mentions ERRORE_001, this getter only returns the stored text for that key;
    ''' it neither checks nor produces any error code.
    ''' </summary>
    Friend ReadOnly Property Il_codice_ERRORE_001_non_dovrebbe_essere_processato_in_questo_modo_ma_dovrebbe_restituire_una_stringa_di_errore As String
        Get
            Return ResourceManager.GetString("Il_codice_ERRORE_001_non_dovrebbe_essere_processato_in_questo_modo_ma_dovrebbe_restituire_una_stringa_di_errore", resourceCulture)
        End Get
    End Property

    ''' <summary>
    ''' This and the neighbouring connettore keys differ by one or two words, for example
    ''' autorizzato_a_gestire against può_gestire; each is its own resource entry, so their texts
    ''' can be edited independently.
    ''' </summary>
    Friend ReadOnly Property Il_connettore_non_è_autorizzato_a_gestire_gli_oggetti_hardware As String
        Get
            Return ResourceManager.GetString("Il_connettore_non_è_autorizzato_a_gestire_gli_oggetti_hardware", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property Il_connettore_non_è_autorizzato_a_gestire_le_postazioni As String
        Get
            Return ResourceManager.GetString("Il_connettore_non_è_autorizzato_a_gestire_le_postazioni", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property Il_connettore_non_è_autorizzato_a_gestire_le_richieste_di_assistenza As String
        Get
            Return ResourceManager.GetString("Il_connettore_non_è_autorizzato_a_gestire_le_richieste_di_assistenza", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property Il_connettore_non_è_autorizzato_alla_creazione_di_nuovi_oggetti As String
        Get
            Return ResourceManager.GetString("Il_connettore_non_è_autorizzato_alla_creazione_di_nuovi_oggetti", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property Il_connettore_non_è_autorizzato_alla_creazione_di_nuovi_oggetti_o_postazioni As String
        Get
            Return ResourceManager.GetString("Il_connettore_non_è_autorizzato_alla_creazione_di_nuovi_oggetti_o_postazioni", resourceCulture)
        End Get
    End Property

    ''' <summary>
    ''' A failed lookup is silent: a misspelled key yields Nothing, and Nothing joined with the
    ''' &amp; operator behaves as an empty string, so a broken key can pass unnoticed when the
    ''' result is concatenated into a larger message.
    ''' </summary>
    Friend ReadOnly Property Il_connettore_non_è_registrato_nel_database As String
        Get
            Return ResourceManager.GetString("Il_connettore_non_è_registrato_nel_database", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property Il_connettore_non_può_gestire_gli_oggetti_hardware As String
        Get
            Return ResourceManager.GetString("Il_connettore_non_può_gestire_gli_oggetti_hardware", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property Il_connettore_non_può_gestire_le_postazioni As String
        Get
            Return ResourceManager.GetString("Il_connettore_non_può_gestire_le_postazioni", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property Il_connettore_non_può_gestire_le_richieste_di_assistenza As String
        Get
            Return ResourceManager.GetString("Il_connettore_non_può_gestire_le_richieste_di_assistenza", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property Il_connettore_non_richiede_l_approvazione_preventiva_degli_oggetti As String
        Get
            Return ResourceManager.GetString("Il_connettore_non_richiede_l_approvazione_preventiva_degli_oggetti", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property Il_connettore_richiede_l_approvazione_preventiva_degli_oggetti_ma_l_oggetto_non_ha_fornito_un_GUID_univoco_per_l_aggiornamento As String
        Get
            ' The key is split over two literals joined with &, which the language folds into one
            ' constant: "..._non_ha_fornito" plus "_un_GUID_univoco_..." gives
            ' "..._non_ha_fornito_un_GUID_univoco_...", with the underscore carried by the second
            ' piece, so re-wrapping the line must keep every character in place.
            Return ResourceManager.GetString("Il_connettore_richiede_l_approvazione_preventiva_degli_oggetti_ma_l_oggetto_non_ha_fornito" &
            "_un_GUID_univoco_per_l_aggiornamento", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property Il_contatto_del_ticket_non_è_stato_specificato As String
        Get
            Return ResourceManager.GetString("Il_contatto_del_ticket_non_è_stato_specificato", resourceCulture)
        End Get
    End Property

    ''' <summary>
    ''' Il_contratto_del_ticket_dipendente_non_esiste and the next key, ending in
    ''' principale_non_esiste, both succeed as lookups, so choosing the wrong property returns the
    ''' other entry's text without any error.
    ''' </summary>
    Friend ReadOnly Property Il_contratto_del_ticket_dipendente_non_esiste As String
        Get
            Return ResourceManager.GetString("Il_contratto_del_ticket_dipendente_non_esiste", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property Il_contratto_del_ticket_principale_non_esiste As String
        Get
            Return ResourceManager.GetString("Il_contratto_del_ticket_principale_non_esiste", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property Il_contratto_di_supporto_non_consente_la_riapertura_dei_ticket As String
        Get
            Return ResourceManager.GetString("Il_contratto_di_supporto_non_consente_la_riapertura_dei_ticket", resourceCulture)
        End Get
    End Property

    ''' <summary>
    ''' Lookups never check whether the returned text matches the property name; if the resource
    ''' entry under this key were edited to different wording, the getter would return that wording
    ''' unchanged.
    ''' </summary>
    Friend ReadOnly Property Il_contratto_di_supporto_non_consente_la_valutazione_dei_ticket As String
        Get
            Return ResourceManager.GetString("Il_contratto_di_supporto_non_consente_la_valutazione_dei_ticket", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property Il_contratto_è_disabilitato As String
        Get
            Return ResourceManager.GetString("Il_contratto_è_disabilitato", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property Il_contratto_è_il_contratto_predefinito_per_il_fornitore As String
        Get
            Return ResourceManager.GetString("Il_contratto_è_il_contratto_predefinito_per_il_fornitore", resourceCulture)
        End Get
    End Property

    ''' <summary>
    ''' Reads of this and every other property in the module are independent and keep no
    ''' per-instance state, so they can run from several threads at once as far as this getter is
    ''' concerned; ResourceManager handles its own caching.
    ''' </summary>
    Friend ReadOnly Property Il_contratto_non_consente_l_annullamento_dei_ticket As String
        Get
            Return ResourceManager.GetString("Il_contratto_non_consente_l_annullamento_dei_ticket", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property Il_contratto_non_consente_l_inserimento_manuale_di_minuti_lavorati As String
        Get
            Return ResourceManager.GetString("Il_contratto_non_consente_l_inserimento_manuale_di_minuti_lavorati", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property Il_contratto_non_consente_la_lavorazione_delle_chiamate As String
        Get
            Return ResourceManager.GetString("Il_contratto_non_consente_la_lavorazione_delle_chiamate", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property Il_contratto_non_consente_la_lavorazione_multipla_dei_ticket As String
        Get
            Return ResourceManager.GetString("Il_contratto_non_consente_la_lavorazione_multipla_dei_ticket", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property Il_contratto_non_consente_la_sospensione_delle_chiamate As String
        Get
            Return ResourceManager.GetString("Il_contratto_non_consente_la_sospensione_delle_chiamate", resourceCulture)
        End Get
    End Property

    ''' <summary>
    ''' This key and the next one share their first words; since the lookup uses the full literal
    ''' and never a prefix, the shorter key returns only its own entry.
    ''' </summary>
    Friend ReadOnly Property Il_contratto_non_è_autorizzato_per_il_tipo_di_problema As String
        Get
            Return ResourceManager.GetString("Il_contratto_non_è_autorizzato_per_il_tipo_di_problema", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property Il_contratto_non_è_autorizzato_per_il_tipo_di_problema_specificato_ed_è_differente_dal_contratto_predefinito_per_l_oggetto As String
        Get
            ' Split key: "..._differente_dal_con" plus "tratto_predefinito_per_l_oggetto" rejoins
            ' to "..._differente_dal_contratto_predefinito_per_l_oggetto"; the break falls inside
            ' a word, so neither half matches any entry by itself.
            Return ResourceManager.GetString("Il_contratto_non_è_autorizzato_per_il_tipo_di_problema_specificato_ed_è_differente_dal_con" &
            "tratto_predefinito_per_l_oggetto", resourceCulture)
        End Get
    End Property

    ''' <summary>
    ''' This long key stays on one line; splitting a literal or not makes no difference to the
    ''' single key string that reaches GetString.
    ''' </summary>
    Friend ReadOnly Property Il_contratto_selezionato_come_predefinito_per_l_apertura_di_un_ticket_non_è_autorizzato_per_il_tipo_di_problema As String
        Get
            Return ResourceManager.GetString("Il_contratto_selezionato_come_predefinito_per_l_apertura_di_un_ticket_non_è_autorizzato_per_il_tipo_di_problema", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property Il_contratto_selezionato_come_predefinito_per_l_apertura_di_un_ticket_non_esiste As String
        Get
            Return ResourceManager.GetString("Il_contratto_selezionato_come_predefinito_per_l_apertura_di_un_ticket_non_esiste", resourceCulture)
        End Get
    End Property

    ''' <summary>
    ''' Il_database_è_in_fase_di_aggiornamento and Il_database_non_è_in_fase_di_aggiornamento are
    ''' two entries with opposite wording; swapping the properties at a call site would show the
    ''' opposite text with no run-time error.
    ''' </summary>
    Friend ReadOnly Property Il_database_è_in_fase_di_aggiornamento As String
        Get
            Return ResourceManager.GetString("Il_database_è_in_fase_di_aggiornamento", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property Il_database_non_è_in_fase_di_aggiornamento As String
        Get
            Return ResourceManager.GetString("Il_database_non_è_in_fase_di_aggiornamento", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property Il_fornitore_del_servizio_di_supporto_non_esiste As String
        Get
            Return ResourceManager.GetString("Il_fornitore_del_servizio_di_supporto_non_esiste", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property Il_fornitore_di_acquisto_dell_oggetto_non_esiste As String
        Get
            Return ResourceManager.GetString("Il_fornitore_di_acquisto_dell_oggetto_non_esiste", resourceCulture)
        End Get
    End Property

    ''' <summary>
    ''' The ticket dipendente, principale and secondario supplier keys that follow differ in one
    ''' word each and resolve to three separate entries.
    ''' </summary>
    Friend ReadOnly Property Il_fornitore_di_supporto_del_ticket_dipendente_non_esiste As String
        Get
            Return ResourceManager.GetString("Il_fornitore_di_supporto_del_ticket_dipendente_non_esiste", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property Il_fornitore_di_supporto_del_ticket_principale_non_esiste As String
        Get
            Return ResourceManager.GetString("Il_fornitore_di_supporto_del_ticket_principale_non_esiste", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property Il_fornitore_di_supporto_del_ticket_secondario_non_esiste As String
        Get
            Return ResourceManager.GetString("Il_fornitore_di_supporto_del_ticket_secondario_non_esiste", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property Il_fornitore_di_supporto_selezionato_come_predefinito_per_l_apertura_di_un_ticket_non_è_autorizzato_per_il_tipo_di_problema As String
        Get
            ' Split key: "..._non_è_a" plus "utorizzato_per_il_tipo_di_problema" rejoins to
            ' "..._non_è_autorizzato_per_il_tipo_di_problema".
            Return ResourceManager.GetString("Il_fornitore_di_supporto_selezionato_come_predefinito_per_l_apertura_di_un_ticket_non_è_a" &
            "utorizzato_per_il_tipo_di_problema", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property Il_fornitore_di_supporto_selezionato_come_predefinito_per_l_apertura_di_un_ticket_non_esiste As String
        Get
            ' Split key: "..._ticket_non_esist" plus "e" rejoins to "..._ticket_non_esiste", so
            ' the second literal, although a single letter, is required for the key to match.
            Return ResourceManager.GetString("Il_fornitore_di_supporto_selezionato_come_predefinito_per_l_apertura_di_un_ticket_non_esist" &
            "e", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property Il_fornitore_è_disabilitato As String
        Get
            Return ResourceManager.GetString("Il_fornitore_è_disabilitato", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property Il_fornitore_non_è_autorizzato_per_il_tipo_di_problema As String
        Get
            Return ResourceManager.GetString("Il_fornitore_non_è_autorizzato_per_il_tipo_di_problema", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property Il_fornitore_non_è_autorizzato_per_il_tipo_di_problema_specificato_ed_è_differente_dal_fornitore_predefinito_per_l_oggetto As String
        Get
            ' Split key: "..._differente_dal_for" plus "nitore_predefinito_per_l_oggetto" rejoins
            ' to "..._differente_dal_fornitore_predefinito_per_l_oggetto".
            Return ResourceManager.GetString("Il_fornitore_non_è_autorizzato_per_il_tipo_di_problema_specificato_ed_è_differente_dal_for" &
            "nitore_predefinito_per_l_oggetto", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property Il_giorno_della_settimana_non_è_compreso_nell_intervallo_consentito As String
        Get
            Return ResourceManager.GetString("Il_giorno_della_settimana_non_è_compreso_nell_intervallo_consentito", resourceCulture)
        End Get
    End Property

    ''' <summary>
    ''' The trailing 1 makes this a different key from the one above; the two entries are read
    ''' independently and may hold different texts, and editing one does not change the other.
    ''' </summary>
    Friend ReadOnly Property Il_giorno_della_settimana_non_è_compreso_nell_intervallo_consentito1 As String
        Get
            Return ResourceManager.GetString("Il_giorno_della_settimana_non_è_compreso_nell_intervallo_consentito1", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property Il_gruppo_di_supporto_non_è_autorizzato_all_assegnazione_per_il_tipo_di_problema As String
        Get
            Return ResourceManager.GetString("Il_gruppo_di_supporto_non_è_autorizzato_all_assegnazione_per_il_tipo_di_problema", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property Il_gruppo_di_supporto_non_è_autorizzato_alla_chiusura_della_chiamata_per_il_tipo_di_problema_specificato As String
        Get
            ' Split key: "..._tipo_di_proble" plus "ma_specificato" rejoins to
            ' "..._tipo_di_problema_specificato".
            Return ResourceManager.GetString("Il_gruppo_di_supporto_non_è_autorizzato_alla_chiusura_della_chiamata_per_il_tipo_di_proble" &
            "ma_specificato", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property Il_gruppo_di_supporto_non_è_autorizzato_per_il_tipo_di_problema As String
        Get
            Return ResourceManager.GetString("Il_gruppo_di_supporto_non_è_autorizzato_per_il_tipo_di_problema", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property Il_gruppo_di_supporto_selezionato_come_predefinito_per_l_apertura_di_un_ticket_non_è_autorizzato_per_il_tipo_di_problema As String
        Get
            ' Split key: "..._non_è_autori" plus "zzato_per_il_tipo_di_problema" rejoins to
            ' "..._non_è_autorizzato_per_il_tipo_di_problema".
            Return ResourceManager.GetString("Il_gruppo_di_supporto_selezionato_come_predefinito_per_l_apertura_di_un_ticket_non_è_autori" &
            "zzato_per_il_tipo_di_problema", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property Il_gruppo_di_supporto_selezionato_come_predefinito_per_l_apertura_di_un_ticket_non_esiste As String
        Get
            Return ResourceManager.GetString("Il_gruppo_di_supporto_selezionato_come_predefinito_per_l_apertura_di_un_ticket_non_esiste", resourceCulture)
        End Get
    End Property

    ''' <summary>
    ''' Confirmation texts go through the same GetString call as failure texts; nothing in the
    ''' getter marks a string as an error or a success, so the caller decides how it is used.
    ''' </summary>
    Friend ReadOnly Property Il_log_è_stato_eliminato_correttamente As String
        Get
            Return ResourceManager.GetString("Il_log_è_stato_eliminato_correttamente", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property Il_manager_specificato_non_è_permesso As String
        Get
            Return ResourceManager.GetString("Il_manager_specificato_non_è_permesso", resourceCulture)
        End Get
    End Property

    ''' <summary>
    ''' Il_manager_specificato_non_è_permesso above and this key are separate entries despite the
    ''' shared opening words.
    ''' </summary>
    Friend ReadOnly Property Il_manager_specificato_non_esiste As String
        Get
            Return ResourceManager.GetString("Il_manager_specificato_non_esiste", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property Il_modello_hardware_non_è_presente As String
        Get
            Return ResourceManager.GetString("Il_modello_hardware_non_è_presente", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property Il_modulo_di_stampa_specificato_non_esiste As String
        Get
            Return ResourceManager.GetString("Il_modulo_di_stampa_specificato_non_esiste", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property Il_numero_di_passo_del_piano_operativo_è_errato As String
        Get
            Return ResourceManager.GetString("Il_numero_di_passo_del_piano_operativo_è_errato", resourceCulture)
        End Get
    End Property

    ''' <summary>
    ''' This key and Il_numero_di_passo_del_piano_operativo_è_errato above differ only by
    ''' di_passo_del, and each returns its own entry.
    ''' </summary>
    Friend ReadOnly Property Il_numero_di_piano_operativo_è_errato As String
        Get
            Return ResourceManager.GetString("Il_numero_di_piano_operativo_è_errato", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property Il_passo_del_piano_operativo_non_è_presente As String
        Get
            Return ResourceManager.GetString("Il_passo_del_piano_operativo_non_è_presente", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property Il_periodo_di_lavorazione_del_ticket_non_può_essere_precedente_alla_sua_data_di_apertura As String
        Get
            Return ResourceManager.GetString("Il_periodo_di_lavorazione_del_ticket_non_può_essere_precedente_alla_sua_data_di_apertura", resourceCulture)
        End Get
    End Property

    ''' <summary>
    ''' The periodo_di_lavorazione keys around here are all looked up the same way; no getter checks
    ''' dates or durations, it only returns the stored text.
    ''' </summary>
    Friend ReadOnly Property Il_periodo_di_lavorazione_del_ticket_non_può_terminare_nel_futuro As String
        Get
            Return ResourceManager.GetString("Il_periodo_di_lavorazione_del_ticket_non_può_terminare_nel_futuro", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property Il_periodo_di_lavorazione_deve_essere_successivo_all_ultimo_periodo_di_lavorazione_inserito As String
        Get
            Return ResourceManager.GetString("Il_periodo_di_lavorazione_deve_essere_successivo_all_ultimo_periodo_di_lavorazione_inserito", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property Il_periodo_di_lavorazione_eccede_la_durata_massima_consentita_dal_contratto As String
        Get
            Return ResourceManager.GetString("Il_periodo_di_lavorazione_eccede_la_durata_massima_consentita_dal_contratto", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property Il_periodo_di_lavorazione_eccede_la_durata_massima_consentita_dall_organizzazione As String
        Get
            Return ResourceManager.GetString("Il_periodo_di_lavorazione_eccede_la_durata_massima_consentita_dall_organizzazione", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property Il_piano_operativo_non_esiste As String
        Get
            Return ResourceManager.GetString("Il_piano_operativo_non_esiste", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property Il_piano_operativo_non_ha_versioni As String
        Get
            Return ResourceManager.GetString("Il_piano_operativo_non_ha_versioni", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property Il_piano_operativo_sorgente_non_è_presente As String
        Get
            Return ResourceManager.GetString("Il_piano_operativo_sorgente_non_è_presente", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property Il_produttore_hardware_non_è_presente As String
        Get
            Return ResourceManager.GetString("Il_produttore_hardware_non_è_presente", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property Il_ruolo_tecnico_non_esiste As String
        Get
            Return ResourceManager.GetString("Il_ruolo_tecnico_non_esiste", resourceCulture)
        End Get
    End Property

    ''' <summary>
    ''' The five server-delegate keys from here on differ only in the words after numero_univoco
    ''' (none, assegnazione, lavorazione, modifica, sospensione); the last four are split across two
    ''' literals, and each split must rejoin to the exact stored key.
    ''' </summary>
    Friend ReadOnly Property Il_server_delegato_per_fornire_il_numero_univoco_del_ticket_non_è_il_server_corrente As String
        Get
            Return ResourceManager.GetString("Il_server_delegato_per_fornire_il_numero_univoco_del_ticket_non_è_il_server_corrente", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property Il_server_delegato_per_fornire_il_numero_univoco_di_assegnazione_del_ticket_non_è_il_server_corrente As String
        Get
            ' Split key: "..._non_è_il_serve" plus "r_corrente" rejoins to
            ' "..._non_è_il_server_corrente".
            Return ResourceManager.GetString("Il_server_delegato_per_fornire_il_numero_univoco_di_assegnazione_del_ticket_non_è_il_serve" &
            "r_corrente", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property Il_server_delegato_per_fornire_il_numero_univoco_di_lavorazione_del_ticket_non_è_il_server_corrente As String
        Get
            ' Split key: "..._non_è_il_server_" plus "corrente" rejoins to
            ' "..._non_è_il_server_corrente"; here the underscore ends the first piece instead of
            ' starting the second.
            Return ResourceManager.GetString("Il_server_delegato_per_fornire_il_numero_univoco_di_lavorazione_del_ticket_non_è_il_server_" &
            "corrente", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property Il_server_delegato_per_fornire_il_numero_univoco_di_modifica_del_ticket_non_è_il_server_corrente As String
        Get
            ' Split key: "..._non_è_il_server_cor" plus "rente" rejoins to
            ' "..._non_è_il_server_corrente".
            Return ResourceManager.GetString("Il_server_delegato_per_fornire_il_numero_univoco_di_modifica_del_ticket_non_è_il_server_cor" &
            "rente", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property Il_server_delegato_per_fornire_il_numero_univoco_di_sospensione_del_ticket_non_è_il_server_corrente As String
        Get
            ' Split key: "..._non_è_il_server_" plus "corrente" rejoins to
            ' "..._non_è_il_server_corrente", the same break as the lavorazione key above.
            Return ResourceManager.GetString("Il_server_delegato_per_fornire_il_numero_univoco_di_sospensione_del_ticket_non_è_il_server_" &
            "corrente", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property Il_server_di_posta_elettronica_non_è_configurato As String
        Get
            Return ResourceManager.GetString("Il_server_di_posta_elettronica_non_è_configurato", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property Il_servizio_accessorio_non_è_associato_al_ticket As String
        Get
            Return ResourceManager.GetString("Il_servizio_accessorio_non_è_associato_al_ticket", resourceCulture)
        End Get
    End Property

    ''' <summary>
    ''' This key is also the tail of the first key in the module, which begins
    ''' Errore_riscontrato_durante_la_traduzione_del_codice; the two are separate entries, and
    ''' neither lookup builds its text from the other.
    ''' </summary>
    Friend ReadOnly Property Il_sistema_ha_risposto_con_il_messaggio As String
        Get
            Return ResourceManager.GetString("Il_sistema_ha_risposto_con_il_messaggio", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property Il_supporto_per_l_oggetto_è_disattivato As String
        Get
            Return ResourceManager.GetString("Il_supporto_per_l_oggetto_è_disattivato", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property Il_tempo_disponibile_per_annullare_il_ticket_è_terminato As String
        Get
            Return ResourceManager.GetString("Il_tempo_disponibile_per_annullare_il_ticket_è_terminato", resourceCulture)
        End Get
    End Property

    ''' <summary>
    ''' Il_tempo_disponibile_per_annullare, per_riaprire and per_valutare are three separate keys;
    ''' each getter returns only the text stored under its own key.
    ''' </summary>
    Friend ReadOnly Property Il_tempo_disponibile_per_riaprire_il_ticket_è_terminato As String
        Get
            Return ResourceManager.GetString("Il_tempo_disponibile_per_riaprire_il_ticket_è_terminato", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property Il_tempo_disponibile_per_valutare_il_ticket_è_terminato As String
        Get
            Return ResourceManager.GetString("Il_tempo_disponibile_per_valutare_il_ticket_è_terminato", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property Il_ticket_dipendente_è_già_presente_nella_tabella_dei_ticket_dipendenti As String
        Get
            Return ResourceManager.GetString("Il_ticket_dipendente_è_già_presente_nella_tabella_dei_ticket_dipendenti", resourceCulture)
        End Get
    End Property

    ''' <summary>
    ''' The dipendente keys here and the principale keys further down mirror each other word for
    ''' word apart from that one word, so a call site must pick the property for the right side of
    ''' the dependency.
    ''' </summary>
    Friend ReadOnly Property Il_ticket_dipendente_ha_uno_stato_che_non_consente_la_dipendenza_fra_ticket As String
        Get
            Return ResourceManager.GetString("Il_ticket_dipendente_ha_uno_stato_che_non_consente_la_dipendenza_fra_ticket", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property Il_ticket_dipendente_non_consente_la_dipendenza_fra_ticket As String
        Get
            Return ResourceManager.GetString("Il_ticket_dipendente_non_consente_la_dipendenza_fra_ticket", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property Il_ticket_dipendente_non_è_assegnato_all_operatore_corrente As String
        Get
            Return ResourceManager.GetString("Il_ticket_dipendente_non_è_assegnato_all_operatore_corrente", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property Il_ticket_dipendente_non_esiste As String
        Get
            Return ResourceManager.GetString("Il_ticket_dipendente_non_esiste", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property Il_ticket_dipendente_non_ha_una_dipendenza_diretta_con_il_ticket_principale As String
        Get
            Return ResourceManager.GetString("Il_ticket_dipendente_non_ha_una_dipendenza_diretta_con_il_ticket_principale", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property Il_ticket_è_annullato As String
        Get
            Return ResourceManager.GetString("Il_ticket_è_annullato", resourceCulture)
        End Get
    End Property

    ''' <summary>
    ''' Il_ticket_è_annullato above and Il_ticket_è_già_annullato here are distinct keys; the extra
    ''' word già makes GetString look up a different entry.
    ''' </summary>
    Friend ReadOnly Property Il_ticket_è_già_annullato As String
        Get
            Return ResourceManager.GetString("Il_ticket_è_già_annullato", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property Il_ticket_è_già_assegnato_all_operatore_corrente As String
        Get
            Return ResourceManager.GetString("Il_ticket_è_già_assegnato_all_operatore_corrente", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property Il_ticket_è_già_stato_approvato As String
        Get
            Return ResourceManager.GetString("Il_ticket_è_già_stato_approvato", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property Il_ticket_è_già_stato_valutato As String
        Get
            Return ResourceManager.GetString("Il_ticket_è_già_stato_valutato", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property Il_ticket_è_in_lavorazione As String
        Get
            Return ResourceManager.GetString("Il_ticket_è_in_lavorazione", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property Il_ticket_è_stato_approvato_correttamente As String
        Get
            Return ResourceManager.GetString("Il_ticket_è_stato_approvato_correttamente", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property Il_ticket_è_stato_chiuso_correttamente As String
        Get
            Return ResourceManager.GetString("Il_ticket_è_stato_chiuso_correttamente", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property Il_ticket_esiste_già As String
        Get
            Return ResourceManager.GetString("Il_ticket_esiste_già", resourceCulture)
        End Get
    End Property

    ''' <summary>
    ''' This key and the next one differ in the direction they name, dipendente against principale,
    ''' and resolve to separate entries.
    ''' </summary>
    Friend ReadOnly Property Il_ticket_ha_almeno_un_ticket_dipendente_in_modo_diretto As String
        Get
            Return ResourceManager.GetString("Il_ticket_ha_almeno_un_ticket_dipendente_in_modo_diretto", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property Il_ticket_ha_almeno_un_ticket_principale_da_cui_dipende_direttamente As String
        Get
            Return ResourceManager.GetString("Il_ticket_ha_almeno_un_ticket_principale_da_cui_dipende_direttamente", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property Il_ticket_ha_almeno_una_dipendenza_ancora_attiva As String
        Get
            Return ResourceManager.GetString("Il_ticket_ha_almeno_una_dipendenza_ancora_attiva", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property Il_ticket_ha_ticket_dipendenti_ancora_aperti As String
        Get
            Return ResourceManager.GetString("Il_ticket_ha_ticket_dipendenti_ancora_aperti", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property Il_ticket_ha_una_data_di_scadenza_attività_predeterminata As String
        Get
            Return ResourceManager.GetString("Il_ticket_ha_una_data_di_scadenza_attività_predeterminata", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property Il_ticket_ha_una_sospensione_di_sistema As String
        Get
            Return ResourceManager.GetString("Il_ticket_ha_una_sospensione_di_sistema", resourceCulture)
        End Get
    End Property

    ''' <summary>
    ''' Il_ticket_non_è_annullato is the negated counterpart of Il_ticket_è_annullato; the getter
    ''' does not relate the two, each is a plain lookup.
    ''' </summary>
    Friend ReadOnly Property Il_ticket_non_è_annullato As String
        Get
            Return ResourceManager.GetString("Il_ticket_non_è_annullato", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property Il_ticket_non_è_chiuso As String
        Get
            Return ResourceManager.GetString("Il_ticket_non_è_chiuso", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property Il_ticket_non_è_mai_stato_assegnato As String
        Get
            Return ResourceManager.GetString("Il_ticket_non_è_mai_stato_assegnato", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property Il_ticket_non_è_mai_stato_lavorato As String
        Get
            Return ResourceManager.GetString("Il_ticket_non_è_mai_stato_lavorato", resourceCulture)
        End Get
    End Property

    ''' <summary>
    ''' This key extends Il_ticket_non_è_presente_oppure_non_è_assegnato below with further words;
    ''' since matching is on the whole key, each property returns only its own text.
    ''' </summary>
    Friend ReadOnly Property Il_ticket_non_è_presente_non_è_assegnato_oppure_è_già_chiuso As String
        Get
            Return ResourceManager.GetString("Il_ticket_non_è_presente_non_è_assegnato_oppure_è_già_chiuso", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property Il_ticket_non_è_presente_oppure_non_è_assegnato As String
        Get
            Return ResourceManager.GetString("Il_ticket_non_è_presente_oppure_non_è_assegnato", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property Il_ticket_principale_coincide_con_il_ticket_dipendente As String
        Get
            Return ResourceManager.GetString("Il_ticket_principale_coincide_con_il_ticket_dipendente", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property Il_ticket_principale_è_già_presente_nella_tabella_dei_ticket_principali As String
        Get
            Return ResourceManager.GetString("Il_ticket_principale_è_già_presente_nella_tabella_dei_ticket_principali", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property Il_ticket_principale_ha_uno_stato_che_non_consente_la_dipendenza_fra_ticket As String
        Get
            Return ResourceManager.GetString("Il_ticket_principale_ha_uno_stato_che_non_consente_la_dipendenza_fra_ticket", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property Il_ticket_principale_non_consente_la_dipendenza_fra_ticket As String
        Get
            Return ResourceManager.GetString("Il_ticket_principale_non_consente_la_dipendenza_fra_ticket", resourceCulture)
        End Get
    End Property

    ''' <summary>
    ''' Il_ticket_principale_non_esiste is a separate key from Il_ticket_dipendente_non_esiste; both
    ''' lookups succeed, so a swap between them is not detected at run time.
    ''' </summary>
    Friend ReadOnly Property Il_ticket_principale_non_esiste As String
        Get
            Return ResourceManager.GetString("Il_ticket_principale_non_esiste", resourceCulture)
        End Get
    End Property

    ''' <summary>
    ''' Every property in the module, this one included, has the same shape: a Friend ReadOnly
    ''' getter, one key literal and resourceCulture passed through unchanged, and a new entry added
    ''' after it would need the same shape for GetString to find it.
    ''' </summary>
    Friend ReadOnly Property Il_tipo_di_copertura_non_è_autorizzato_per_il_tipo_di_problema As String
        Get
            Return ResourceManager.GetString("Il_tipo_di_copertura_non_è_autorizzato_per_il_tipo_di_problema", resourceCulture)
        End Get
    End Property

End Module
End Namespace
