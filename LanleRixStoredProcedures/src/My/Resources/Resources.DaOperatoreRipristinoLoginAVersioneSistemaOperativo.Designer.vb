Namespace My.Resources

    Partial Friend Module Resources

        '''<summary>
        '''  Looks up a localized string similar to Ripristino login.
        '''</summary>
        Friend ReadOnly Property OPERATORE_RIPRISTINO_LOGIN() As String
            Get
                Return ResourceManager.GetString("OPERATORE_RIPRISTINO_LOGIN", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Sospensione.
        '''</summary>
        Friend ReadOnly Property OPERATORE_SOSPENSIONE_DESCRIZIONE() As String
            Get
                Return ResourceManager.GetString("OPERATORE_SOSPENSIONE_DESCRIZIONE", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to PHN.
        '''</summary>
        Friend ReadOnly Property OPERATORE_SOSPENSIONE_IMMAGINE() As String
            Get
                Return ResourceManager.GetString("OPERATORE_SOSPENSIONE_IMMAGINE", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Sospensione.
        '''</summary>
        Friend ReadOnly Property OPERATORE_SOSPENSIONE_LOGIN() As String
            Get
                Return ResourceManager.GetString("OPERATORE_SOSPENSIONE_LOGIN", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Valutazione modificata.
        '''</summary>
        Friend ReadOnly Property OPERATORE_VALUTAZIONE_DESCRIZIONE() As String
            Get
                Return ResourceManager.GetString("OPERATORE_VALUTAZIONE_DESCRIZIONE", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Vote.
        '''</summary>
        Friend ReadOnly Property OPERATORE_VALUTAZIONE_IMMAGINE() As String
            Get
                Return ResourceManager.GetString("OPERATORE_VALUTAZIONE_IMMAGINE", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Valutazione.
        '''</summary>
        Friend ReadOnly Property OPERATORE_VALUTAZIONE_LOGIN() As String
            Get
                Return ResourceManager.GetString("OPERATORE_VALUTAZIONE_LOGIN", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Operazione non ammessa.
        '''</summary>
        Friend ReadOnly Property Operazione_non_ammessa() As String
            Get
                Return ResourceManager.GetString("Operazione_non_ammessa", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Ore.
        '''</summary>
        Friend ReadOnly Property Ore() As String
            Get
                Return ResourceManager.GetString("Ore", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to ORE_TOTALI.
        '''</summary>
        Friend ReadOnly Property ORE_TOTALI() As String
            Get
                Return ResourceManager.GetString("ORE_TOTALI", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Part number.
        '''</summary>
        Friend ReadOnly Property PART_NUMBER() As String
            Get
                Return ResourceManager.GetString("PART_NUMBER", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Password bios.
        '''</summary>
        Friend ReadOnly Property PASSWORD_BIOS() As String
            Get
                Return ResourceManager.GetString("PASSWORD_BIOS", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Per riaprire il ticket è necessario specificare il motivo della riapertura..
        '''</summary>
        Friend ReadOnly Property Per_riaprire_il_ticket_è_necessario_specificare_il_motivo_della_riapertura() As String
            Get
                Return ResourceManager.GetString("Per_riaprire_il_ticket_è_necessario_specificare_il_motivo_della_riapertura", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Percentuale di completamento dell&apos;attività.
        '''</summary>
        Friend ReadOnly Property PERCENTUALE_DI_COMPLETAMENTO_DELL_ATTIVITÀ() As String
            Get
                Return ResourceManager.GetString("PERCENTUALE_DI_COMPLETAMENTO_DELL_ATTIVITÀ", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to PERIODO_LAVORAZIONE_CORRENTE.
        '''</summary>
        Friend ReadOnly Property PERIODO_LAVORAZIONE_CORRENTE() As String
            Get
                Return ResourceManager.GetString("PERIODO_LAVORAZIONE_CORRENTE", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Prefisso.
        '''</summary>
        Friend ReadOnly Property Prefisso() As String
            Get
                Return ResourceManager.GetString("Prefisso", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Procedura_non_disponibile_per_questa_versione.
        '''</summary>
        Friend ReadOnly Property Procedura_non_disponibile_per_questa_versione() As String
            Get
                Return ResourceManager.GetString("Procedura_non_disponibile_per_questa_versione", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Riga log aggiunta correttamente.
        '''</summary>
        Friend ReadOnly Property Riga_log_aggiunta_correttamente() As String
            Get
                Return ResourceManager.GetString("Riga_log_aggiunta_correttamente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Riscontrati errori durante l&apos;invio di una mail.
        '''</summary>
        Friend ReadOnly Property Riscontrati_errori_durante_l_invio_di_una_mail() As String
            Get
                Return ResourceManager.GetString("Riscontrati_errori_durante_l_invio_di_una_mail", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Ruolo.
        '''</summary>
        Friend ReadOnly Property Ruolo() As String
            Get
                Return ResourceManager.GetString("Ruolo", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Se l&apos;errore restituito è un errore di timeout, verificare che il server di posta sia raggiungibile dal database di LanleRix.
        '''</summary>
        Friend ReadOnly Property Se_l_errore_restituito_è_un_errore_di_timeout_verificare_che_il_server_di_posta_sia_raggiungibile_dal_database_di_LanleRix() As String
            Get
                Return ResourceManager.GetString("Se_l_errore_restituito_è_un_errore_di_timeout_verificare_che_il_server_di_posta_sia_r" &
                        "aggiungibile_dal_database_di_LanleRix", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Secondi.
        '''</summary>
        Friend ReadOnly Property Secondi() As String
            Get
                Return ResourceManager.GetString("Secondi", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to SECONDI_TOTALI.
        '''</summary>
        Friend ReadOnly Property SECONDI_TOTALI() As String
            Get
                Return ResourceManager.GetString("SECONDI_TOTALI", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Serial number.
        '''</summary>
        Friend ReadOnly Property SERIAL_NUMBER() As String
            Get
                Return ResourceManager.GetString("SERIAL_NUMBER", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Serial number rilevato.
        '''</summary>
        Friend ReadOnly Property SERIAL_NUMBER_RILEVATO() As String
            Get
                Return ResourceManager.GetString("SERIAL_NUMBER_RILEVATO", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Service pack sistema operativo.
        '''</summary>
        Friend ReadOnly Property SERVICE_PACK_SISTEMA_OPERATIVO() As String
            Get
                Return ResourceManager.GetString("SERVICE_PACK_SISTEMA_OPERATIVO", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Sito web fornitore.
        '''</summary>
        Friend ReadOnly Property SITO_WEB_FORNITORE_ACQUISTO() As String
            Get
                Return ResourceManager.GetString("SITO_WEB_FORNITORE_ACQUISTO", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to SITO_WEB_FORNITORE_SUPPORTO.
        '''</summary>
        Friend ReadOnly Property SITO_WEB_FORNITORE_SUPPORTO() As String
            Get
                Return ResourceManager.GetString("SITO_WEB_FORNITORE_SUPPORTO", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Sospensione della chiamata modificata correttamente.
        '''</summary>
        Friend ReadOnly Property Sospensione_chiamata_modificata_correttamente() As String
            Get
                Return ResourceManager.GetString("Sospensione_chiamata_modificata_correttamente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Sospensione ticket modificata correttamente.
        '''</summary>
        Friend ReadOnly Property Sospensione_ticket_modificata_correttamente() As String
            Get
                Return ResourceManager.GetString("Sospensione_ticket_modificata_correttamente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Stato di chiusura.
        '''</summary>
        Friend ReadOnly Property STATO_CHIUSURA() As String
            Get
                Return ResourceManager.GetString("STATO_CHIUSURA", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Stato del ticket.
        '''</summary>
        Friend ReadOnly Property STATO_DEL_TICKET() As String
            Get
                Return ResourceManager.GetString("STATO_DEL_TICKET", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Stato del log modificato correttamente.
        '''</summary>
        Friend ReadOnly Property Stato_log_modificato_correttamente() As String
            Get
                Return ResourceManager.GetString("Stato_log_modificato_correttamente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Stato prima assegnazione.
        '''</summary>
        Friend ReadOnly Property STATO_PRIMA_ASSEGNAZIONE() As String
            Get
                Return ResourceManager.GetString("STATO_PRIMA_ASSEGNAZIONE", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Stato prima lavorazione.
        '''</summary>
        Friend ReadOnly Property STATO_PRIMA_LAVORAZIONE() As String
            Get
                Return ResourceManager.GetString("STATO_PRIMA_LAVORAZIONE", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Telefono.
        '''</summary>
        Friend ReadOnly Property Telefono() As String
            Get
                Return ResourceManager.GetString("Telefono", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Telefono abitazione.
        '''</summary>
        Friend ReadOnly Property TELEFONO_ABITAZIONE() As String
            Get
                Return ResourceManager.GetString("TELEFONO_ABITAZIONE", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Telefono contatto alternativo.
        '''</summary>
        Friend ReadOnly Property TELEFONO_CONTATTO_ALTERNATIVO() As String
            Get
                Return ResourceManager.GetString("TELEFONO_CONTATTO_ALTERNATIVO", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Telefono fornitore supporto.
        '''</summary>
        Friend ReadOnly Property TELEFONO_FORNITORE_ACQUISTO() As String
            Get
                Return ResourceManager.GetString("TELEFONO_FORNITORE_ACQUISTO", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Telefono fornitore acquisto.
        '''</summary>
        Friend ReadOnly Property TELEFONO_FORNITORE_SUPPORTO() As String
            Get
                Return ResourceManager.GetString("TELEFONO_FORNITORE_SUPPORTO", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Telefono gruppo supporto.
        '''</summary>
        Friend ReadOnly Property TELEFONO_GRUPPO_SUPPORTO() As String
            Get
                Return ResourceManager.GetString("TELEFONO_GRUPPO_SUPPORTO", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Telefono cellulare.
        '''</summary>
        Friend ReadOnly Property TELEFONO_MOBILE() As String
            Get
                Return ResourceManager.GetString("TELEFONO_MOBILE", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Ticket assegnato correttamente.
        '''</summary>
        Friend ReadOnly Property Ticket_assegnato_correttamente() As String
            Get
                Return ResourceManager.GetString("Ticket_assegnato_correttamente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Ticket creato correttamente con codice: .
        '''</summary>
        Friend ReadOnly Property Ticket_creato_correttamente_con_il_codice() As String
            Get
                Return ResourceManager.GetString("Ticket_creato_correttamente_con_il_codice", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Ticket riattivato correttamente.
        '''</summary>
        Friend ReadOnly Property Ticket_riattivato_correttamente() As String
            Get
                Return ResourceManager.GetString("Ticket_riattivato_correttamente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Ticket sospeso correttamente.
        '''</summary>
        Friend ReadOnly Property Ticket_sospeso_correttamente() As String
            Get
                Return ResourceManager.GetString("Ticket_sospeso_correttamente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Tipo di cpu.
        '''</summary>
        Friend ReadOnly Property TIPO_CPU() As String
            Get
                Return ResourceManager.GetString("TIPO_CPU", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Tipo di modulo di stampa non riconosciuto.
        '''</summary>
        Friend ReadOnly Property Tipo_di_modulo_di_stampa_non_riconosciuto() As String
            Get
                Return ResourceManager.GetString("Tipo_di_modulo_di_stampa_non_riconosciuto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Tipo di soluzione di primo livello non presente.
        '''</summary>
        Friend ReadOnly Property Tipo_di_soluzione_di_primo_livello_non_presente() As String
            Get
                Return ResourceManager.GetString("Tipo_di_soluzione_di_primo_livello_non_presente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Tipo di soluzione di secondo livello non presente.
        '''</summary>
        Friend ReadOnly Property Tipo_di_soluzione_di_secondo_livello_non_presente() As String
            Get
                Return ResourceManager.GetString("Tipo_di_soluzione_di_secondo_livello_non_presente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Tipo di soluzione di terzo liveloo non presente.
        '''</summary>
        Friend ReadOnly Property Tipo_di_soluzione_di_terzo_livello_non_presente() As String
            Get
                Return ResourceManager.GetString("Tipo_di_soluzione_di_terzo_livello_non_presente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Tipo oggetto.
        '''</summary>
        Friend ReadOnly Property TIPO_OGGETTO() As String
            Get
                Return ResourceManager.GetString("TIPO_OGGETTO", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Tipo oggetto non riconosciuto.
        '''</summary>
        Friend ReadOnly Property Tipo_oggetto_non_riconosciuto() As String
            Get
                Return ResourceManager.GetString("Tipo_oggetto_non_riconosciuto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Tipo WorkInfo predefinito.
        '''</summary>
        Friend ReadOnly Property Tipo_WorkInfo_predefinito() As String
            Get
                Return ResourceManager.GetString("Tipo_WorkInfo_predefinito", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Titolo problema.
        '''</summary>
        Friend ReadOnly Property TITOLO_PROBLEMA() As String
            Get
                Return ResourceManager.GetString("TITOLO_PROBLEMA", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Ultima condivisione inserita o rimossa Login operatore.
        '''</summary>
        Friend ReadOnly Property ULTIMA_CONDIVISIONE_INSERITA_O_RIMOSSA_LOGIN_OPERATORE() As String
            Get
                Return ResourceManager.GetString("ULTIMA_CONDIVISIONE_INSERITA_O_RIMOSSA_LOGIN_OPERATORE", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Condivisione.
        '''</summary>
        Friend ReadOnly Property ULTIMA_CONDIVISIONE_INSERITA_O_RIMOSSA_LOGIN_OPERATORE_DESCRIZIONE() As String
            Get
                Return ResourceManager.GetString("ULTIMA_CONDIVISIONE_INSERITA_O_RIMOSSA_LOGIN_OPERATORE_DESCRIZIONE", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Share.
        '''</summary>
        Friend ReadOnly Property ULTIMA_CONDIVISIONE_INSERITA_O_RIMOSSA_LOGIN_OPERATORE_IMMAGINE_64() As String
            Get
                Return ResourceManager.GetString("ULTIMA_CONDIVISIONE_INSERITA_O_RIMOSSA_LOGIN_OPERATORE_IMMAGINE_64", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to ULTIMA_NOTA_INSERITA.
        '''</summary>
        Friend ReadOnly Property ULTIMA_NOTA_INSERITA() As String
            Get
                Return ResourceManager.GetString("ULTIMA_NOTA_INSERITA", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Ultima nota inserita login operatore.
        '''</summary>
        Friend ReadOnly Property ULTIMA_NOTA_INSERITA_LOGIN_OPERATORE() As String
            Get
                Return ResourceManager.GetString("ULTIMA_NOTA_INSERITA_LOGIN_OPERATORE", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Inserimento nota.
        '''</summary>
        Friend ReadOnly Property ULTIMA_NOTA_INSERITA_LOGIN_OPERATORE_DESCRIZIONE() As String
            Get
                Return ResourceManager.GetString("ULTIMA_NOTA_INSERITA_LOGIN_OPERATORE_DESCRIZIONE", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Notice.
        '''</summary>
        Friend ReadOnly Property ULTIMA_NOTA_INSERITA_LOGIN_OPERATORE_IMMAGINE_64() As String
            Get
                Return ResourceManager.GetString("ULTIMA_NOTA_INSERITA_LOGIN_OPERATORE_IMMAGINE_64", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Ultimo documento eliminato.
        '''</summary>
        Friend ReadOnly Property ULTIMO_DOCUMENTO_ELIMINATO() As String
            Get
                Return ResourceManager.GetString("ULTIMO_DOCUMENTO_ELIMINATO", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Ultimo documento inserito.
        '''</summary>
        Friend ReadOnly Property ULTIMO_DOCUMENTO_INSERITO() As String
            Get
                Return ResourceManager.GetString("ULTIMO_DOCUMENTO_INSERITO", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Ultimo documento inserito o rimosso codice.
        '''</summary>
        Friend ReadOnly Property ULTIMO_DOCUMENTO_INSERITO_O_RIMOSSO_CODICE() As String
            Get
                Return ResourceManager.GetString("ULTIMO_DOCUMENTO_INSERITO_O_RIMOSSO_CODICE", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Ultimo documento inserito o rimosso estensione file.
        '''</summary>
        Friend ReadOnly Property ULTIMO_DOCUMENTO_INSERITO_O_RIMOSSO_ESTENSIONE_FILE() As String
            Get
                Return ResourceManager.GetString("ULTIMO_DOCUMENTO_INSERITO_O_RIMOSSO_ESTENSIONE_FILE", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Format.
        '''</summary>
        Friend ReadOnly Property ULTIMO_DOCUMENTO_INSERITO_O_RIMOSSO_ESTENSIONE_FILE_IMMAGINE_64() As String
            Get
                Return ResourceManager.GetString("ULTIMO_DOCUMENTO_INSERITO_O_RIMOSSO_ESTENSIONE_FILE_IMMAGINE_64", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Ultimo documento inserito o rimosso Login operatore.
        '''</summary>
        Friend ReadOnly Property ULTIMO_DOCUMENTO_INSERITO_O_RIMOSSO_LOGIN_OPERATORE() As String
            Get
                Return ResourceManager.GetString("ULTIMO_DOCUMENTO_INSERITO_O_RIMOSSO_LOGIN_OPERATORE", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Documento.
        '''</summary>
        Friend ReadOnly Property ULTIMO_DOCUMENTO_INSERITO_O_RIMOSSO_LOGIN_OPERATORE_DESCRIZIONE() As String
            Get
                Return ResourceManager.GetString("ULTIMO_DOCUMENTO_INSERITO_O_RIMOSSO_LOGIN_OPERATORE_DESCRIZIONE", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Document.
        '''</summary>
        Friend ReadOnly Property ULTIMO_DOCUMENTO_INSERITO_O_RIMOSSO_LOGIN_OPERATORE_IMMAGINE_64() As String
            Get
                Return ResourceManager.GetString("ULTIMO_DOCUMENTO_INSERITO_O_RIMOSSO_LOGIN_OPERATORE_IMMAGINE_64", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Ultimo documento inserito o rimosso nome file.
        '''</summary>
        Friend ReadOnly Property ULTIMO_DOCUMENTO_INSERITO_O_RIMOSSO_NOME_FILE() As String
            Get
                Return ResourceManager.GetString("ULTIMO_DOCUMENTO_INSERITO_O_RIMOSSO_NOME_FILE", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Ultimo documento rimosso.
        '''</summary>
        Friend ReadOnly Property ULTIMO_DOCUMENTO_RIMOSSO() As String
            Get
                Return ResourceManager.GetString("ULTIMO_DOCUMENTO_RIMOSSO", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Ultimo servizio accessorio inserito o rimosso codice.
        '''</summary>
        Friend ReadOnly Property ULTIMO_SERVIZIO_ACCESSORIO_INSERITO_O_RIMOSSO_CODICE() As String
            Get
                Return ResourceManager.GetString("ULTIMO_SERVIZIO_ACCESSORIO_INSERITO_O_RIMOSSO_CODICE", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Ultimo servizio accessorio inserito o rimosso descrizione servizio.
        '''</summary>
        Friend ReadOnly Property ULTIMO_SERVIZIO_ACCESSORIO_INSERITO_O_RIMOSSO_DESCRIZIONE_SERVIZIO() As String
            Get
                Return ResourceManager.GetString("ULTIMO_SERVIZIO_ACCESSORIO_INSERITO_O_RIMOSSO_DESCRIZIONE_SERVIZIO", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Ultimo servizio accessorio inserito o rimosso Login operatore.
        '''</summary>
        Friend ReadOnly Property ULTIMO_SERVIZIO_ACCESSORIO_INSERITO_O_RIMOSSO_LOGIN_OPERATORE() As String
            Get
                Return ResourceManager.GetString("ULTIMO_SERVIZIO_ACCESSORIO_INSERITO_O_RIMOSSO_LOGIN_OPERATORE", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Servizio accessorio.
        '''</summary>
        Friend ReadOnly Property ULTIMO_SERVIZIO_ACCESSORIO_INSERITO_O_RIMOSSO_LOGIN_OPERATORE_DESCRIZIONE() As String
            Get
                Return ResourceManager.GetString("ULTIMO_SERVIZIO_ACCESSORIO_INSERITO_O_RIMOSSO_LOGIN_OPERATORE_DESCRIZIONE", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Concierge.
        '''</summary>
        Friend ReadOnly Property ULTIMO_SERVIZIO_ACCESSORIO_INSERITO_O_RIMOSSO_LOGIN_OPERATORE_IMMAGINE_64() As String
            Get
                Return ResourceManager.GetString("ULTIMO_SERVIZIO_ACCESSORIO_INSERITO_O_RIMOSSO_LOGIN_OPERATORE_IMMAGINE_64", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Uuid rilevato.
        '''</summary>
        Friend ReadOnly Property UUID_RILEVATO() As String
            Get
                Return ResourceManager.GetString("UUID_RILEVATO", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Valutazione.
        '''</summary>
        Friend ReadOnly Property Valutazione() As String
            Get
                Return ResourceManager.GetString("Valutazione", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Velocità del cpu.
        '''</summary>
        Friend ReadOnly Property VELOCITÀ_CPU() As String
            Get
                Return ResourceManager.GetString("VELOCITÀ_CPU", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Verificare che il server di posta sia raggiungibile dal database di LanleRix.
        '''</summary>
        Friend ReadOnly Property Verificare_che_il_server_di_posta_sia_raggiungibile_dal_database_di_LanleRix() As String
            Get
                Return ResourceManager.GetString("Verificare_che_il_server_di_posta_sia_raggiungibile_dal_database_di_LanleRix", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Versione bios.
        '''</summary>
        Friend ReadOnly Property VERSIONE_BIOS() As String
            Get
                Return ResourceManager.GetString("VERSIONE_BIOS", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Versione modificata correttamente.
        '''</summary>
        Friend ReadOnly Property Versione_modificata_correttamente() As String
            Get
                Return ResourceManager.GetString("Versione_modificata_correttamente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Versione sistema operativo.
        '''</summary>
        Friend ReadOnly Property VERSIONE_SISTEMA_OPERATIVO() As String
            Get
                Return ResourceManager.GetString("VERSIONE_SISTEMA_OPERATIVO", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
