Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  Classe di risorse fortemente tipizzata per la ricerca di stringhe localizzate e così via.
    '''</summary>
    Partial Friend Module Resources
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a La chiamata non è in lavorazione.
        '''</summary>
        Friend ReadOnly Property La_chiamata_non_è_in_lavorazione() As String
            Get
                Return ResourceManager.GetString("La_chiamata_non_è_in_lavorazione", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a La chiave dell&apos;oggetto è vuota.
        '''</summary>
        Friend ReadOnly Property La_chiave_dell_oggetto_è_vuota() As String
            Get
                Return ResourceManager.GetString("La_chiave_dell_oggetto_è_vuota", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a La condivisione del ticket è già presente.
        '''</summary>
        Friend ReadOnly Property La_condivisione_del_ticket_è_già_presente() As String
            Get
                Return ResourceManager.GetString("La_condivisione_del_ticket_è_già_presente", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a La condivisione del ticket non è presente.
        '''</summary>
        Friend ReadOnly Property La_condivisione_del_ticket_non_è_presente() As String
            Get
                Return ResourceManager.GetString("La_condivisione_del_ticket_non_è_presente", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a La descrizione non può essere vuota.
        '''</summary>
        Friend ReadOnly Property La_descrizione_non_può_essere_vuota() As String
            Get
                Return ResourceManager.GetString("La_descrizione_non_può_essere_vuota", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a La dimensione dell&apos;allegato supera il massimo consentito dall&apos;amministratore.
        '''</summary>
        Friend ReadOnly Property La_dimensione_dell_allegato_supera_il_massimo_consentito_dall_amministratore() As String
            Get
                Return ResourceManager.GetString("La_dimensione_dell_allegato_supera_il_massimo_consentito_dall_amministratore", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a La dipendenza richiesta non può essere stabilita perché creerebbe un circolo chiuso di dipendenze fra ticket.
        '''</summary>
        Friend ReadOnly Property La_dipendenza_richiesta_non_può_essere_stabilita_perché_creerebbe_un_circolo_chiuso_di_dipendenze_fra_ticket() As String
            Get
                Return ResourceManager.GetString("La_dipendenza_richiesta_non_può_essere_stabilita_perché_creerebbe_un_circolo_chiuso_di_di" &
                        "pendenze_fra_ticket", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a La DriverClass è ancora in uso.
        '''</summary>
        Friend ReadOnly Property La_DriverClass_è_ancora_in_uso() As String
            Get
                Return ResourceManager.GetString("La_DriverClass_è_ancora_in_uso", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a La DriverClass specificata non è valida.
        '''</summary>
        Friend ReadOnly Property La_DriverClass_specificata_non_è_valida() As String
            Get
                Return ResourceManager.GetString("La_DriverClass_specificata_non_è_valida", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a La funzione non ha restituito dati.
        '''</summary>
        Friend ReadOnly Property La_funzione_non_ha_restituito_dati() As String
            Get
                Return ResourceManager.GetString("La_funzione_non_ha_restituito_dati", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a La pagina specificata non esiste.
        '''</summary>
        Friend ReadOnly Property La_pagina_specificata_non_esiste() As String
            Get
                Return ResourceManager.GetString("La_pagina_specificata_non_esiste", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a La postazione assistita e la postazione assistente non possono coincidere.
        '''</summary>
        Friend ReadOnly Property La_postazione_assistita_e_la_postazione_assistente_non_possono_coincidere() As String
            Get
                Return ResourceManager.GetString("La_postazione_assistita_e_la_postazione_assistente_non_possono_coincidere", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a La postazione contiene almeno un oggetto hardware.
        '''</summary>
        Friend ReadOnly Property La_postazione_contiene_almeno_un_oggetto_hardware() As String
            Get
                Return ResourceManager.GetString("La_postazione_contiene_almeno_un_oggetto_hardware", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a La postazione del contatto della chiamata non esiste.
        '''</summary>
        Friend ReadOnly Property La_postazione_del_contatto_della_chiamata_non_esiste() As String
            Get
                Return ResourceManager.GetString("La_postazione_del_contatto_della_chiamata_non_esiste", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a La postazione del manager specificata non esiste.
        '''</summary>
        Friend ReadOnly Property La_postazione_del_manager_specificata_non_esiste() As String
            Get
                Return ResourceManager.GetString("La_postazione_del_manager_specificata_non_esiste", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a La postazione del proprietario non esiste.
        '''</summary>
        Friend ReadOnly Property La_postazione_del_proprietario_non_esiste() As String
            Get
                Return ResourceManager.GetString("La_postazione_del_proprietario_non_esiste", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a La postazione è aggiornabile nel contesto.
        '''</summary>
        Friend ReadOnly Property La_postazione_è_aggiornabile_nel_contesto() As String
            Get
                Return ResourceManager.GetString("La_postazione_è_aggiornabile_nel_contesto", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a La postazione è creabile nel contesto.
        '''</summary>
        Friend ReadOnly Property La_postazione_è_creabile_nel_contesto() As String
            Get
                Return ResourceManager.GetString("La_postazione_è_creabile_nel_contesto", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a La postazione è già contenuta nel ruolo tecnico.
        '''</summary>
        Friend ReadOnly Property La_postazione_è_già_contenuta_nel_ruolo_tecnico() As String
            Get
                Return ResourceManager.GetString("La_postazione_è_già_contenuta_nel_ruolo_tecnico", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a La postazione è già presente nel gruppo.
        '''</summary>
        Friend ReadOnly Property La_postazione_è_già_presente_nel_gruppo() As String
            Get
                Return ResourceManager.GetString("La_postazione_è_già_presente_nel_gruppo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a La postazione non è compatibile con il contesto di aggiornamento.
        '''</summary>
        Friend ReadOnly Property La_postazione_non_è_compatibile_con_il_contesto_di_aggiornamento() As String
            Get
                Return ResourceManager.GetString("La_postazione_non_è_compatibile_con_il_contesto_di_aggiornamento", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a La postazione non è contenuta nel ruolo tecnico.
        '''</summary>
        Friend ReadOnly Property La_postazione_non_è_contenuta_nel_ruolo_tecnico() As String
            Get
                Return ResourceManager.GetString("La_postazione_non_è_contenuta_nel_ruolo_tecnico", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a La postazione non è presente nel gruppo specificato.
        '''</summary>
        Friend ReadOnly Property La_postazione_non_è_presente_nel_gruppo_specificato() As String
            Get
                Return ResourceManager.GetString("La_postazione_non_è_presente_nel_gruppo_specificato", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a La postazione non ha un utente Windows valido.
        '''</summary>
        Friend ReadOnly Property La_postazione_non_ha_un_utente_Windows_valido() As String
            Get
                Return ResourceManager.GetString("La_postazione_non_ha_un_utente_Windows_valido", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a La postazione non può essere creata nel contesto perché l&apos;organizzazione limite non è stata specificata.
        '''</summary>
        Friend ReadOnly Property La_postazione_non_può_essere_creata_nel_contesto_perché_l_organizzazione_limite_non_è_stata_specificata() As String
            Get
                Return ResourceManager.GetString("La_postazione_non_può_essere_creata_nel_contesto_perché_l_organizzazione_limite_non_è_sta" &
                        "ta_specificata", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a La procedura è già in esecuzione.
        '''</summary>
        Friend ReadOnly Property La_procedura_è_già_in_esecuzione() As String
            Get
                Return ResourceManager.GetString("La_procedura_è_già_in_esecuzione", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a La query è stata terminata per superamento dei limiti di tempo prefissati.
        '''</summary>
        Friend ReadOnly Property La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati() As String
            Get
                Return ResourceManager.GetString("La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a La registrazione delle modifiche è attivata ma il server delegato per fornire il numero univoco di modifica è diverso.
        '''</summary>
        Friend ReadOnly Property La_registrazione_delle_modifiche_è_attivata_ma_il_server_delegato_per_fornire_il_numero_univoco_di_modifica_è_diverso() As String
            Get
                Return ResourceManager.GetString("La_registrazione_delle_modifiche_è_attivata_ma_il_server_delegato_per_fornire_il_numero_un" &
                        "ivoco_di_modifica_è_diverso", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a La relazione di dipendenza è già presente.
        '''</summary>
        Friend ReadOnly Property La_relazione_di_dipendenza_è_già_presente() As String
            Get
                Return ResourceManager.GetString("La_relazione_di_dipendenza_è_già_presente", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a La riga di destinazione non esiste.
        '''</summary>
        Friend ReadOnly Property La_riga_di_destinazione_non_esiste() As String
            Get
                Return ResourceManager.GetString("La_riga_di_destinazione_non_esiste", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a La riga di partenza non esiste.
        '''</summary>
        Friend ReadOnly Property La_riga_di_partenza_non_esiste() As String
            Get
                Return ResourceManager.GetString("La_riga_di_partenza_non_esiste", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a La tabella Configurazione non ha record.
        '''</summary>
        Friend ReadOnly Property La_tabella_Configurazione_non_ha_record() As String
            Get
                Return ResourceManager.GetString("La_tabella_Configurazione_non_ha_record", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a La versione del piano operativo non esiste.
        '''</summary>
        Friend ReadOnly Property La_versione_del_piano_operativo_non_esiste() As String
            Get
                Return ResourceManager.GetString("La_versione_del_piano_operativo_non_esiste", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Le chiamate verranno aperte in modalità Sospensione amministrativa.
        '''</summary>
        Friend ReadOnly Property Le_chiamate_verranno_aperte_in_modalità_Sospensione_amministrativa() As String
            Get
                Return ResourceManager.GetString("Le_chiamate_verranno_aperte_in_modalità_Sospensione_amministrativa", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a LINGUA_SISTEMA_OPERATIVO.
        '''</summary>
        Friend ReadOnly Property LINGUA_SISTEMA_OPERATIVO() As String
            Get
                Return ResourceManager.GetString("LINGUA_SISTEMA_OPERATIVO", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Lo stato corrente del ticket non consente l&apos;operazione richiesta.
        '''</summary>
        Friend ReadOnly Property Lo_stato_corrente_del_ticket_non_consente_l_operazione_richiesta() As String
            Get
                Return ResourceManager.GetString("Lo_stato_corrente_del_ticket_non_consente_l_operazione_richiesta", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Lo stato dell&apos;oggetto non ammette richieste in questo momento.
        '''</summary>
        Friend ReadOnly Property Lo_stato_dell_oggetto_non_ammette_richieste_in_questo_momento() As String
            Get
                Return ResourceManager.GetString("Lo_stato_dell_oggetto_non_ammette_richieste_in_questo_momento", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Log eliminato correttamente.
        '''</summary>
        Friend ReadOnly Property Log_eliminato_correttamente() As String
            Get
                Return ResourceManager.GetString("Log_eliminato_correttamente", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a LOGIN_OPERATORE_ANNULLAMENTO.
        '''</summary>
        Friend ReadOnly Property LOGIN_OPERATORE_ANNULLAMENTO() As String
            Get
                Return ResourceManager.GetString("LOGIN_OPERATORE_ANNULLAMENTO", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a LOGIN_OPERATORE_APERTURA.
        '''</summary>
        Friend ReadOnly Property LOGIN_OPERATORE_APERTURA() As String
            Get
                Return ResourceManager.GetString("LOGIN_OPERATORE_APERTURA", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a LOGIN_OPERATORE_APPROVAZIONE.
        '''</summary>
        Friend ReadOnly Property LOGIN_OPERATORE_APPROVAZIONE() As String
            Get
                Return ResourceManager.GetString("LOGIN_OPERATORE_APPROVAZIONE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a LOGIN_OPERATORE_ASSEGNATO.
        '''</summary>
        Friend ReadOnly Property LOGIN_OPERATORE_ASSEGNATO() As String
            Get
                Return ResourceManager.GetString("LOGIN_OPERATORE_ASSEGNATO", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a LOGIN_OPERATORE_ASSEGNAZIONE.
        '''</summary>
        Friend ReadOnly Property LOGIN_OPERATORE_ASSEGNAZIONE() As String
            Get
                Return ResourceManager.GetString("LOGIN_OPERATORE_ASSEGNAZIONE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a LOGIN_OPERATORE_ASSEGNAZIONE_CORRENTE.
        '''</summary>
        Friend ReadOnly Property LOGIN_OPERATORE_ASSEGNAZIONE_CORRENTE() As String
            Get
                Return ResourceManager.GetString("LOGIN_OPERATORE_ASSEGNAZIONE_CORRENTE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a LOGIN_OPERATORE_CHIUSURA.
        '''</summary>
        Friend ReadOnly Property LOGIN_OPERATORE_CHIUSURA() As String
            Get
                Return ResourceManager.GetString("LOGIN_OPERATORE_CHIUSURA", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a LOGIN_OPERATORE_CREAZIONE.
        '''</summary>
        Friend ReadOnly Property LOGIN_OPERATORE_CREAZIONE() As String
            Get
                Return ResourceManager.GetString("LOGIN_OPERATORE_CREAZIONE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a LOGIN_OPERATORE_LAVORAZIONE_CORRENTE.
        '''</summary>
        Friend ReadOnly Property LOGIN_OPERATORE_LAVORAZIONE_CORRENTE() As String
            Get
                Return ResourceManager.GetString("LOGIN_OPERATORE_LAVORAZIONE_CORRENTE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a LOGIN_OPERATORE_MODIFICA.
        '''</summary>
        Friend ReadOnly Property LOGIN_OPERATORE_MODIFICA() As String
            Get
                Return ResourceManager.GetString("LOGIN_OPERATORE_MODIFICA", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a LOGIN_OPERATORE_PRIMA_ASSEGNAZIONE.
        '''</summary>
        Friend ReadOnly Property LOGIN_OPERATORE_PRIMA_ASSEGNAZIONE() As String
            Get
                Return ResourceManager.GetString("LOGIN_OPERATORE_PRIMA_ASSEGNAZIONE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a LOGIN_OPERATORE_PRIMA_LAVORAZIONE.
        '''</summary>
        Friend ReadOnly Property LOGIN_OPERATORE_PRIMA_LAVORAZIONE() As String
            Get
                Return ResourceManager.GetString("LOGIN_OPERATORE_PRIMA_LAVORAZIONE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a LOGIN_OPERATORE_RIATTIVAZIONE.
        '''</summary>
        Friend ReadOnly Property LOGIN_OPERATORE_RIATTIVAZIONE() As String
            Get
                Return ResourceManager.GetString("LOGIN_OPERATORE_RIATTIVAZIONE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a LOGIN_OPERATORE_SOSPENSIONE.
        '''</summary>
        Friend ReadOnly Property LOGIN_OPERATORE_SOSPENSIONE() As String
            Get
                Return ResourceManager.GetString("LOGIN_OPERATORE_SOSPENSIONE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a LOGIN_OPERATORE_ULTIMO_SERVIZIO_ACCESSORIO_INSERITO_O_RIMOSSO.
        '''</summary>
        Friend ReadOnly Property LOGIN_OPERATORE_ULTIMO_SERVIZIO_ACCESSORIO_INSERITO_O_RIMOSSO() As String
            Get
                Return ResourceManager.GetString("LOGIN_OPERATORE_ULTIMO_SERVIZIO_ACCESSORIO_INSERITO_O_RIMOSSO", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a LOGIN_OPERATORE_VALUTAZIONE.
        '''</summary>
        Friend ReadOnly Property LOGIN_OPERATORE_VALUTAZIONE() As String
            Get
                Return ResourceManager.GetString("LOGIN_OPERATORE_VALUTAZIONE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a LOGIN_UTENTE.
        '''</summary>
        Friend ReadOnly Property LOGIN_UTENTE() As String
            Get
                Return ResourceManager.GetString("LOGIN_UTENTE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a LOGIN_UTENTE_DOMINIO_ASSOCIATO.
        '''</summary>
        Friend ReadOnly Property LOGIN_UTENTE_DOMINIO_ASSOCIATO() As String
            Get
                Return ResourceManager.GetString("LOGIN_UTENTE_DOMINIO_ASSOCIATO", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a ma almeno un invio email è fallito.
        '''</summary>
        Friend ReadOnly Property ma_almeno_un_invio_email_è_fallito() As String
            Get
                Return ResourceManager.GetString("ma_almeno_un_invio_email_è_fallito", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a MATRICOLA_AZIENDALE_DELL_UTENTE.
        '''</summary>
        Friend ReadOnly Property MATRICOLA_AZIENDALE_DELL_UTENTE() As String
            Get
                Return ResourceManager.GetString("MATRICOLA_AZIENDALE_DELL_UTENTE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a MATRICOLA_RILEVATA.
        '''</summary>
        Friend ReadOnly Property MATRICOLA_RILEVATA() As String
            Get
                Return ResourceManager.GetString("MATRICOLA_RILEVATA", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Minuti.
        '''</summary>
        Friend ReadOnly Property Minuti() As String
            Get
                Return ResourceManager.GetString("Minuti", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a MINUTI_CHIUSURA.
        '''</summary>
        Friend ReadOnly Property MINUTI_CHIUSURA() As String
            Get
                Return ResourceManager.GetString("MINUTI_CHIUSURA", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a MINUTI_PRIMA_ASSEGNAZIONE.
        '''</summary>
        Friend ReadOnly Property MINUTI_PRIMA_ASSEGNAZIONE() As String
            Get
                Return ResourceManager.GetString("MINUTI_PRIMA_ASSEGNAZIONE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a MINUTI_PRIMA_LAVORAZIONE.
        '''</summary>
        Friend ReadOnly Property MINUTI_PRIMA_LAVORAZIONE() As String
            Get
                Return ResourceManager.GetString("MINUTI_PRIMA_LAVORAZIONE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a MINUTI_TOTALI.
        '''</summary>
        Friend ReadOnly Property MINUTI_TOTALI() As String
            Get
                Return ResourceManager.GetString("MINUTI_TOTALI", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Moduli di stampa globali.
        '''</summary>
        Friend ReadOnly Property Moduli_di_stampa_globali() As String
            Get
                Return ResourceManager.GetString("Moduli_di_stampa_globali", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Moduli per chiamate su oggetti hardware.
        '''</summary>
        Friend ReadOnly Property Moduli_per_chiamate_su_oggetti_hardware() As String
            Get
                Return ResourceManager.GetString("Moduli_per_chiamate_su_oggetti_hardware", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Moduli per oggetti hardware.
        '''</summary>
        Friend ReadOnly Property Moduli_per_oggetti_hardware() As String
            Get
                Return ResourceManager.GetString("Moduli_per_oggetti_hardware", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Moduli software e hardware automatici eliminati correttamente.
        '''</summary>
        Friend ReadOnly Property Moduli_software_e_hardware_automatici_eliminati_correttamente() As String
            Get
                Return ResourceManager.GetString("Moduli_software_e_hardware_automatici_eliminati_correttamente", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Nessun connettore di questo tipo è registrato nel database.
        '''</summary>
        Friend ReadOnly Property Nessun_connettore_di_questo_tipo_è_registrato_nel_database() As String
            Get
                Return ResourceManager.GetString("Nessun_connettore_di_questo_tipo_è_registrato_nel_database", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a NOME_CONTATTO_ALTERNATIVO.
        '''</summary>
        Friend ReadOnly Property NOME_CONTATTO_ALTERNATIVO() As String
            Get
                Return ResourceManager.GetString("NOME_CONTATTO_ALTERNATIVO", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Nome documento modificato correttamente.
        '''</summary>
        Friend ReadOnly Property Nome_documento_modificato_correttamente() As String
            Get
                Return ResourceManager.GetString("Nome_documento_modificato_correttamente", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a NOME_NETBIOS.
        '''</summary>
        Friend ReadOnly Property NOME_NETBIOS() As String
            Get
                Return ResourceManager.GetString("NOME_NETBIOS", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a NOME_SISTEMA_OPERATIVO.
        '''</summary>
        Friend ReadOnly Property NOME_SISTEMA_OPERATIVO() As String
            Get
                Return ResourceManager.GetString("NOME_SISTEMA_OPERATIVO", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a NOME_ULTIMO_DOCUMENTO_INSERITO_O_RIMOSSO.
        '''</summary>
        Friend ReadOnly Property NOME_ULTIMO_DOCUMENTO_INSERITO_O_RIMOSSO() As String
            Get
                Return ResourceManager.GetString("NOME_ULTIMO_DOCUMENTO_INSERITO_O_RIMOSSO", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a NOME_UTENTE.
        '''</summary>
        Friend ReadOnly Property NOME_UTENTE() As String
            Get
                Return ResourceManager.GetString("NOME_UTENTE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Non è possibile aprire chiamate.
        '''</summary>
        Friend ReadOnly Property Non_è_possibile_aprire_chiamate() As String
            Get
                Return ResourceManager.GetString("Non_è_possibile_aprire_chiamate", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Non è possibile inserire una applicazione con valore nullo.
        '''</summary>
        Friend ReadOnly Property Non_è_possibile_inserire_una_applicazione_con_valore_nullo() As String
            Get
                Return ResourceManager.GetString("Non_è_possibile_inserire_una_applicazione_con_valore_nullo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Non è possibile visualizzare la guida quando l&apos;applicazione è eseguita con privilegi amministrativi.
        '''</summary>
        Friend ReadOnly Property Non_è_possibile_visualizzare_la_guida_quando_l_applicazione_è_eseguita_con_privilegi_amministrativi() As String
            Get
                Return ResourceManager.GetString("Non_è_possibile_visualizzare_la_guida_quando_l_applicazione_è_eseguita_con_privilegi_ammin" &
                        "istrativi", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a non ha restituito valori.
        '''</summary>
        Friend ReadOnly Property non_ha_restituito_valori() As String
            Get
                Return ResourceManager.GetString("non_ha_restituito_valori", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a NOTE.
        '''</summary>
        Friend ReadOnly Property NOTE() As String
            Get
                Return ResourceManager.GetString("NOTE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a NOTE_CONTATTO_ALTERNATIVO.
        '''</summary>
        Friend ReadOnly Property NOTE_CONTATTO_ALTERNATIVO() As String
            Get
                Return ResourceManager.GetString("NOTE_CONTATTO_ALTERNATIVO", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a NOTE_CONTRATTO.
        '''</summary>
        Friend ReadOnly Property NOTE_CONTRATTO() As String
            Get
                Return ResourceManager.GetString("NOTE_CONTRATTO", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a NOTE_FLAG1.
        '''</summary>
        Friend ReadOnly Property NOTE_FLAG1() As String
            Get
                Return ResourceManager.GetString("NOTE_FLAG1", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a NOTE_FLAG2.
        '''</summary>
        Friend ReadOnly Property NOTE_FLAG2() As String
            Get
                Return ResourceManager.GetString("NOTE_FLAG2", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a NOTE_FLAG3.
        '''</summary>
        Friend ReadOnly Property NOTE_FLAG3() As String
            Get
                Return ResourceManager.GetString("NOTE_FLAG3", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a NOTE_FORNITORE_ACQUISTO.
        '''</summary>
        Friend ReadOnly Property NOTE_FORNITORE_ACQUISTO() As String
            Get
                Return ResourceManager.GetString("NOTE_FORNITORE_ACQUISTO", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a NOTE_FORNITORE_SUPPORTO.
        '''</summary>
        Friend ReadOnly Property NOTE_FORNITORE_SUPPORTO() As String
            Get
                Return ResourceManager.GetString("NOTE_FORNITORE_SUPPORTO", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a NOTE_MODELLO.
        '''</summary>
        Friend ReadOnly Property NOTE_MODELLO() As String
            Get
                Return ResourceManager.GetString("NOTE_MODELLO", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a NOTE_OGGETTO.
        '''</summary>
        Friend ReadOnly Property NOTE_OGGETTO() As String
            Get
                Return ResourceManager.GetString("NOTE_OGGETTO", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a NOTE_POSTAZIONE.
        '''</summary>
        Friend ReadOnly Property NOTE_POSTAZIONE() As String
            Get
                Return ResourceManager.GetString("NOTE_POSTAZIONE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a NOTE_PROBLEMA.
        '''</summary>
        Friend ReadOnly Property NOTE_PROBLEMA() As String
            Get
                Return ResourceManager.GetString("NOTE_PROBLEMA", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a NOTE_SOLUZIONE.
        '''</summary>
        Friend ReadOnly Property NOTE_SOLUZIONE() As String
            Get
                Return ResourceManager.GetString("NOTE_SOLUZIONE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a NOTE_VALUTAZIONE.
        '''</summary>
        Friend ReadOnly Property NOTE_VALUTAZIONE() As String
            Get
                Return ResourceManager.GetString("NOTE_VALUTAZIONE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a NUMERO_BOLLA.
        '''</summary>
        Friend ReadOnly Property NUMERO_BOLLA() As String
            Get
                Return ResourceManager.GetString("NUMERO_BOLLA", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a NUMERO_DEL_PASSO_DEL_PIANO_OPERATIVO.
        '''</summary>
        Friend ReadOnly Property NUMERO_DEL_PASSO_DEL_PIANO_OPERATIVO() As String
            Get
                Return ResourceManager.GetString("NUMERO_DEL_PASSO_DEL_PIANO_OPERATIVO", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a NUMERO_DEL_PIANO_OPERATIVO.
        '''</summary>
        Friend ReadOnly Property NUMERO_DEL_PIANO_OPERATIVO() As String
            Get
                Return ResourceManager.GetString("NUMERO_DEL_PIANO_OPERATIVO", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a NUMERO_DEL_TICKET.
        '''</summary>
        Friend ReadOnly Property NUMERO_DEL_TICKET() As String
            Get
                Return ResourceManager.GetString("NUMERO_DEL_TICKET", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a NUMERO_DI_CORE.
        '''</summary>
        Friend ReadOnly Property NUMERO_DI_CORE() As String
            Get
                Return ResourceManager.GetString("NUMERO_DI_CORE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a NUMERO_DI_CPU.
        '''</summary>
        Friend ReadOnly Property NUMERO_DI_CPU() As String
            Get
                Return ResourceManager.GetString("NUMERO_DI_CPU", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a NUMERO_DI_VCPU.
        '''</summary>
        Friend ReadOnly Property NUMERO_DI_VCPU() As String
            Get
                Return ResourceManager.GetString("NUMERO_DI_VCPU", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a NUMERO_TICKET_MASSIMO.
        '''</summary>
        Friend ReadOnly Property NUMERO_TICKET_MASSIMO() As String
            Get
                Return ResourceManager.GetString("NUMERO_TICKET_MASSIMO", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a NUMERO_TICKET_RESIDUI.
        '''</summary>
        Friend ReadOnly Property NUMERO_TICKET_RESIDUI() As String
            Get
                Return ResourceManager.GetString("NUMERO_TICKET_RESIDUI", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a NUMERO_TICKET_USATI.
        '''</summary>
        Friend ReadOnly Property NUMERO_TICKET_USATI() As String
            Get
                Return ResourceManager.GetString("NUMERO_TICKET_USATI", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Oggetti eliminati correttamente.
        '''</summary>
        Friend ReadOnly Property Oggetti_eliminati_correttamente() As String
            Get
                Return ResourceManager.GetString("Oggetti_eliminati_correttamente", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Oggetto copiato correttamente.
        '''</summary>
        Friend ReadOnly Property Oggetto_copiato_correttamente() As String
            Get
                Return ResourceManager.GetString("Oggetto_copiato_correttamente", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Oggetto creato correttamente.
        '''</summary>
        Friend ReadOnly Property Oggetto_creato_correttamente() As String
            Get
                Return ResourceManager.GetString("Oggetto_creato_correttamente", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Oggetto eliminato correttamente.
        '''</summary>
        Friend ReadOnly Property Oggetto_eliminato_correttamente() As String
            Get
                Return ResourceManager.GetString("Oggetto_eliminato_correttamente", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Oggetto hardware creato correttamente.
        '''</summary>
        Friend ReadOnly Property Oggetto_hardware_creato_correttamente() As String
            Get
                Return ResourceManager.GetString("Oggetto_hardware_creato_correttamente", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Oggetto hardware modificato correttamente.
        '''</summary>
        Friend ReadOnly Property Oggetto_hardware_modificato_correttamente() As String
            Get
                Return ResourceManager.GetString("Oggetto_hardware_modificato_correttamente", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Oggetto modificato correttamente.
        '''</summary>
        Friend ReadOnly Property Oggetto_modificato_correttamente() As String
            Get
                Return ResourceManager.GetString("Oggetto_modificato_correttamente", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Oggetto non autorizzato per il tipo di problema.
        '''</summary>
        Friend ReadOnly Property Oggetto_non_autorizzato_per_il_tipo_di_problema() As String
            Get
                Return ResourceManager.GetString("Oggetto_non_autorizzato_per_il_tipo_di_problema", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Oggetto sorgente non presente.
        '''</summary>
        Friend ReadOnly Property Oggetto_sorgente_non_presente() As String
            Get
                Return ResourceManager.GetString("Oggetto_sorgente_non_presente", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Oggetto sorgente non specificato.
        '''</summary>
        Friend ReadOnly Property Oggetto_sorgente_non_specificato() As String
            Get
                Return ResourceManager.GetString("Oggetto_sorgente_non_specificato", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Oggetto trasferito correttamente.
        '''</summary>
        Friend ReadOnly Property Oggetto_trasferito_correttamente() As String
            Get
                Return ResourceManager.GetString("Oggetto_trasferito_correttamente", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a OPERATORE_ANNULLAMENTO_DESCRIZIONE.
        '''</summary>
        Friend ReadOnly Property OPERATORE_ANNULLAMENTO_DESCRIZIONE() As String
            Get
                Return ResourceManager.GetString("OPERATORE_ANNULLAMENTO_DESCRIZIONE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a OPERATORE_ANNULLAMENTO_IMMAGINE.
        '''</summary>
        Friend ReadOnly Property OPERATORE_ANNULLAMENTO_IMMAGINE() As String
            Get
                Return ResourceManager.GetString("OPERATORE_ANNULLAMENTO_IMMAGINE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a OPERATORE_ANNULLAMENTO_LOGIN.
        '''</summary>
        Friend ReadOnly Property OPERATORE_ANNULLAMENTO_LOGIN() As String
            Get
                Return ResourceManager.GetString("OPERATORE_ANNULLAMENTO_LOGIN", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a OPERATORE_APERTURA_DESCRIZIONE.
        '''</summary>
        Friend ReadOnly Property OPERATORE_APERTURA_DESCRIZIONE() As String
            Get
                Return ResourceManager.GetString("OPERATORE_APERTURA_DESCRIZIONE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a OPERATORE_APERTURA_IMMAGINE.
        '''</summary>
        Friend ReadOnly Property OPERATORE_APERTURA_IMMAGINE() As String
            Get
                Return ResourceManager.GetString("OPERATORE_APERTURA_IMMAGINE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a OPERATORE_APERTURA_LOGIN.
        '''</summary>
        Friend ReadOnly Property OPERATORE_APERTURA_LOGIN() As String
            Get
                Return ResourceManager.GetString("OPERATORE_APERTURA_LOGIN", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a OPERATORE_APPROVAZIONE_DESCRIZIONE.
        '''</summary>
        Friend ReadOnly Property OPERATORE_APPROVAZIONE_DESCRIZIONE() As String
            Get
                Return ResourceManager.GetString("OPERATORE_APPROVAZIONE_DESCRIZIONE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a OPERATORE_APPROVAZIONE_IMMAGINE.
        '''</summary>
        Friend ReadOnly Property OPERATORE_APPROVAZIONE_IMMAGINE() As String
            Get
                Return ResourceManager.GetString("OPERATORE_APPROVAZIONE_IMMAGINE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a OPERATORE_APPROVAZIONE_LOGIN.
        '''</summary>
        Friend ReadOnly Property OPERATORE_APPROVAZIONE_LOGIN() As String
            Get
                Return ResourceManager.GetString("OPERATORE_APPROVAZIONE_LOGIN", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a OPERATORE_ASSEGNATO_DESCRIZIONE.
        '''</summary>
        Friend ReadOnly Property OPERATORE_ASSEGNATO_DESCRIZIONE() As String
            Get
                Return ResourceManager.GetString("OPERATORE_ASSEGNATO_DESCRIZIONE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a OPERATORE_ASSEGNATO_IMMAGINE_64.
        '''</summary>
        Friend ReadOnly Property OPERATORE_ASSEGNATO_IMMAGINE_64() As String
            Get
                Return ResourceManager.GetString("OPERATORE_ASSEGNATO_IMMAGINE_64", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a OPERATORE_ASSEGNATO_LOGIN.
        '''</summary>
        Friend ReadOnly Property OPERATORE_ASSEGNATO_LOGIN() As String
            Get
                Return ResourceManager.GetString("OPERATORE_ASSEGNATO_LOGIN", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a OPERATORE_ASSEGNAZIONE_CORRENTE_DESCRIZIONE.
        '''</summary>
        Friend ReadOnly Property OPERATORE_ASSEGNAZIONE_CORRENTE_DESCRIZIONE() As String
            Get
                Return ResourceManager.GetString("OPERATORE_ASSEGNAZIONE_CORRENTE_DESCRIZIONE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a OPERATORE_ASSEGNAZIONE_CORRENTE_IMMAGINE.
        '''</summary>
        Friend ReadOnly Property OPERATORE_ASSEGNAZIONE_CORRENTE_IMMAGINE() As String
            Get
                Return ResourceManager.GetString("OPERATORE_ASSEGNAZIONE_CORRENTE_IMMAGINE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a OPERATORE_ASSEGNAZIONE_CORRENTE_LOGIN.
        '''</summary>
        Friend ReadOnly Property OPERATORE_ASSEGNAZIONE_CORRENTE_LOGIN() As String
            Get
                Return ResourceManager.GetString("OPERATORE_ASSEGNAZIONE_CORRENTE_LOGIN", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a OPERATORE_CHIUSURA_DESCRIZIONE.
        '''</summary>
        Friend ReadOnly Property OPERATORE_CHIUSURA_DESCRIZIONE() As String
            Get
                Return ResourceManager.GetString("OPERATORE_CHIUSURA_DESCRIZIONE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a OPERATORE_CHIUSURA_IMMAGINE.
        '''</summary>
        Friend ReadOnly Property OPERATORE_CHIUSURA_IMMAGINE() As String
            Get
                Return ResourceManager.GetString("OPERATORE_CHIUSURA_IMMAGINE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a OPERATORE_CHIUSURA_LOGIN.
        '''</summary>
        Friend ReadOnly Property OPERATORE_CHIUSURA_LOGIN() As String
            Get
                Return ResourceManager.GetString("OPERATORE_CHIUSURA_LOGIN", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a OPERATORE_CREAZIONE_DESCRIZIONE.
        '''</summary>
        Friend ReadOnly Property OPERATORE_CREAZIONE_DESCRIZIONE() As String
            Get
                Return ResourceManager.GetString("OPERATORE_CREAZIONE_DESCRIZIONE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a OPERATORE_CREAZIONE_IMMAGINE.
        '''</summary>
        Friend ReadOnly Property OPERATORE_CREAZIONE_IMMAGINE() As String
            Get
                Return ResourceManager.GetString("OPERATORE_CREAZIONE_IMMAGINE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a OPERATORE_CREAZIONE_LOGIN.
        '''</summary>
        Friend ReadOnly Property OPERATORE_CREAZIONE_LOGIN() As String
            Get
                Return ResourceManager.GetString("OPERATORE_CREAZIONE_LOGIN", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a OPERATORE_ELIMINAZIONE_DESCRIZIONE.
        '''</summary>
        Friend ReadOnly Property OPERATORE_ELIMINAZIONE_DESCRIZIONE() As String
            Get
                Return ResourceManager.GetString("OPERATORE_ELIMINAZIONE_DESCRIZIONE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a OPERATORE_ELIMINAZIONE_IMMAGINE.
        '''</summary>
        Friend ReadOnly Property OPERATORE_ELIMINAZIONE_IMMAGINE() As String
            Get
                Return ResourceManager.GetString("OPERATORE_ELIMINAZIONE_IMMAGINE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a OPERATORE_ELIMINAZIONE_LOGIN.
        '''</summary>
        Friend ReadOnly Property OPERATORE_ELIMINAZIONE_LOGIN() As String
            Get
                Return ResourceManager.GetString("OPERATORE_ELIMINAZIONE_LOGIN", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a OPERATORE_LAVORAZIONE_CORRENTE_DESCRIZIONE.
        '''</summary>
        Friend ReadOnly Property OPERATORE_LAVORAZIONE_CORRENTE_DESCRIZIONE() As String
            Get
                Return ResourceManager.GetString("OPERATORE_LAVORAZIONE_CORRENTE_DESCRIZIONE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a OPERATORE_LAVORAZIONE_CORRENTE_IMMAGINE.
        '''</summary>
        Friend ReadOnly Property OPERATORE_LAVORAZIONE_CORRENTE_IMMAGINE() As String
            Get
                Return ResourceManager.GetString("OPERATORE_LAVORAZIONE_CORRENTE_IMMAGINE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a OPERATORE_LAVORAZIONE_CORRENTE_LOGIN.
        '''</summary>
        Friend ReadOnly Property OPERATORE_LAVORAZIONE_CORRENTE_LOGIN() As String
            Get
                Return ResourceManager.GetString("OPERATORE_LAVORAZIONE_CORRENTE_LOGIN", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a OPERATORE_MODIFICA_DESCRIZIONE.
        '''</summary>
        Friend ReadOnly Property OPERATORE_MODIFICA_DESCRIZIONE() As String
            Get
                Return ResourceManager.GetString("OPERATORE_MODIFICA_DESCRIZIONE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a OPERATORE_MODIFICA_IMMAGINE.
        '''</summary>
        Friend ReadOnly Property OPERATORE_MODIFICA_IMMAGINE() As String
            Get
                Return ResourceManager.GetString("OPERATORE_MODIFICA_IMMAGINE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a OPERATORE_MODIFICA_LOGIN.
        '''</summary>
        Friend ReadOnly Property OPERATORE_MODIFICA_LOGIN() As String
            Get
                Return ResourceManager.GetString("OPERATORE_MODIFICA_LOGIN", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a OPERATORE_PRIMA_ASSEGNAZIONE_DESCRIZIONE.
        '''</summary>
        Friend ReadOnly Property OPERATORE_PRIMA_ASSEGNAZIONE_DESCRIZIONE() As String
            Get
                Return ResourceManager.GetString("OPERATORE_PRIMA_ASSEGNAZIONE_DESCRIZIONE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a OPERATORE_PRIMA_ASSEGNAZIONE_IMMAGINE.
        '''</summary>
        Friend ReadOnly Property OPERATORE_PRIMA_ASSEGNAZIONE_IMMAGINE() As String
            Get
                Return ResourceManager.GetString("OPERATORE_PRIMA_ASSEGNAZIONE_IMMAGINE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a OPERATORE_PRIMA_ASSEGNAZIONE_LOGIN.
        '''</summary>
        Friend ReadOnly Property OPERATORE_PRIMA_ASSEGNAZIONE_LOGIN() As String
            Get
                Return ResourceManager.GetString("OPERATORE_PRIMA_ASSEGNAZIONE_LOGIN", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a OPERATORE_PRIMA_LAVORAZIONE_DESCRIZIONE.
        '''</summary>
        Friend ReadOnly Property OPERATORE_PRIMA_LAVORAZIONE_DESCRIZIONE() As String
            Get
                Return ResourceManager.GetString("OPERATORE_PRIMA_LAVORAZIONE_DESCRIZIONE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a OPERATORE_PRIMA_LAVORAZIONE_IMMAGINE.
        '''</summary>
        Friend ReadOnly Property OPERATORE_PRIMA_LAVORAZIONE_IMMAGINE() As String
            Get
                Return ResourceManager.GetString("OPERATORE_PRIMA_LAVORAZIONE_IMMAGINE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a OPERATORE_PRIMA_LAVORAZIONE_LOGIN.
        '''</summary>
        Friend ReadOnly Property OPERATORE_PRIMA_LAVORAZIONE_LOGIN() As String
            Get
                Return ResourceManager.GetString("OPERATORE_PRIMA_LAVORAZIONE_LOGIN", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a OPERATORE_RIAPERTURA_DESCRIZIONE.
        '''</summary>
        Friend ReadOnly Property OPERATORE_RIAPERTURA_DESCRIZIONE() As String
            Get
                Return ResourceManager.GetString("OPERATORE_RIAPERTURA_DESCRIZIONE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a OPERATORE_RIAPERTURA_IMMAGINE.
        '''</summary>
        Friend ReadOnly Property OPERATORE_RIAPERTURA_IMMAGINE() As String
            Get
                Return ResourceManager.GetString("OPERATORE_RIAPERTURA_IMMAGINE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a OPERATORE_RIAPERTURA_LOGIN.
        '''</summary>
        Friend ReadOnly Property OPERATORE_RIAPERTURA_LOGIN() As String
            Get
                Return ResourceManager.GetString("OPERATORE_RIAPERTURA_LOGIN", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a OPERATORE_RIATTIVAZIONE_DESCRIZIONE.
        '''</summary>
        Friend ReadOnly Property OPERATORE_RIATTIVAZIONE_DESCRIZIONE() As String
            Get
                Return ResourceManager.GetString("OPERATORE_RIATTIVAZIONE_DESCRIZIONE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a OPERATORE_RIATTIVAZIONE_IMMAGINE.
        '''</summary>
        Friend ReadOnly Property OPERATORE_RIATTIVAZIONE_IMMAGINE() As String
            Get
                Return ResourceManager.GetString("OPERATORE_RIATTIVAZIONE_IMMAGINE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a OPERATORE_RIATTIVAZIONE_LOGIN.
        '''</summary>
        Friend ReadOnly Property OPERATORE_RIATTIVAZIONE_LOGIN() As String
            Get
                Return ResourceManager.GetString("OPERATORE_RIATTIVAZIONE_LOGIN", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a OPERATORE_RIPRISTINO_DESCRIZIONE.
        '''</summary>
        Friend ReadOnly Property OPERATORE_RIPRISTINO_DESCRIZIONE() As String
            Get
                Return ResourceManager.GetString("OPERATORE_RIPRISTINO_DESCRIZIONE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a OPERATORE_RIPRISTINO_IMMAGINE.
        '''</summary>
        Friend ReadOnly Property OPERATORE_RIPRISTINO_IMMAGINE() As String
            Get
                Return ResourceManager.GetString("OPERATORE_RIPRISTINO_IMMAGINE", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
