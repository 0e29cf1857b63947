''' <summary>
''' Describes one column of the contracts grid. The constructor maps an
''' IndiceColonnaTabellaContratti value to a fixed internal name and two localized captions: one for
''' the grid header and one for the checkbox in the column selection form. The internal name is the
''' column's registry identifier, stored as is in the order key and, with a "Mostra" prefix, as the
''' visibility value name. Visibility can be set directly. Display order and the processed flag
''' change only through ForzaOrdineColonna and SpuntaSwColonnaProcessata, which TabellaContratti
''' calls while loading and rearranging its layout.
''' </summary>
Public Class ColonnaTabellaContratti
    Private IndiceColonna_internal As IndiceColonnaTabellaContratti ' Memorizza l'indice di key indipendente dal nome e dalla posizione
    ''' <summary>
    ''' Fixed per index by the constructor. It is the text stored in the OrdineColonne registry key
    ''' and, with the "Mostra" prefix, the visibility value name; TabellaContratti always compares
    ''' it without regard to case.
    ''' </summary>
    Private NomeColonna_internal As String = "" 'Contiene il nome della colonna senza spazi
    Private IntestazioneColonna_internal As String = "" 'Contiene l'intestazione della colonna
    Private IntestazioneCheckBox_internal As String = "" 'Contiene l'intestazione della relativa spunta in form colonne
    ''' <summary>
    ''' Starts False, so a column stays hidden until the table reads a True value for it or applies
    ''' its defaults.
    ''' </summary>
    Private SwMostraColonna_internal As Boolean = False 'Mostra la colonna se True
    ''' <summary>
    ''' -1 marks a column with no position yet; the table assigns positions from PRIMA_COLONNA
    ''' upward through ForzaOrdineColonna.
    ''' </summary>
    Private OrdineColonna_internal As Integer = -1 'Contiene l'ordine di visualizzazione in tabella della colonna
    Private SwColonnaEliminata_internal As Boolean = False 'True se la colonna è eliminabile
    ''' <summary>
    ''' Set False for every column before the order key is read and True for each column found
    ''' there. The columns still False afterwards are the ones the table appends after the stored
    ''' ones.
    ''' </summary>
    Private SwColonnaProcessata_internal As Boolean = False 'Usato in fase di inizializzazione 

    ''' <summary>
    ''' Each Case fills the internal name and both captions for one index. An index with no Case
    ''' keeps the empty strings from the field initialisers, so its ChiaveRegistroMostra would be
    ''' just "Mostra". Captions come from My.Resources and follow the resource culture, while
    ''' NomeColonna is a fixed literal that stays the same in every language; that is what lets it
    ''' identify the column in the registry.
    ''' </summary>
    Sub New(ByVal IndiceColonna As IndiceColonnaTabellaContratti)

        IndiceColonna_internal = IndiceColonna

        Select Case IndiceColonna

            Case IndiceColonnaTabellaContratti.DESCRIZIONE_ORGANIZZAZIONE
                NomeColonna_internal = "DescrizioneOrganizzazione"
                IntestazioneColonna_internal = My.Resources.Organizzazione
                IntestazioneCheckBox_internal = My.Resources.Descrizione_organizzazione

            Case IndiceColonnaTabellaContratti.DESCRIZIONE_FORNITORE
                NomeColonna_internal = "DescrizioneFornitore"
                IntestazioneColonna_internal = My.Resources.Fornitore
                IntestazioneCheckBox_internal = My.Resources.Descrizione_fornitore

            Case IndiceColonnaTabellaContratti.DESCRIZIONE_CONTRATTO
                NomeColonna_internal = "DescrizioneContratto"
                IntestazioneColonna_internal = My.Resources.Contratto
                IntestazioneCheckBox_internal = My.Resources.Descrizione_contratto

            Case IndiceColonnaTabellaContratti.SW_DISABLED
                NomeColonna_internal = "SwDisabled"
                IntestazioneColonna_internal = My.Resources.Disabilitato
                IntestazioneCheckBox_internal = My.Resources.Disabilitato

            Case IndiceColonnaTabellaContratti.TIPO_CONTRATTO
                NomeColonna_internal = "TipoContratto"
                IntestazioneColonna_internal = My.Resources.Tipo
                IntestazioneCheckBox_internal = My.Resources.Tipo_contratto

            Case IndiceColonnaTabellaContratti.DATA_SCADENZA_CONTRATTO
                NomeColonna_internal = "DataScadenza"
                IntestazioneColonna_internal = My.Resources.Data_scadenza
                IntestazioneCheckBox_internal = My.Resources.Data_scadenza

            Case IndiceColonnaTabellaContratti.NUMERO_TICKET_MAX
                NomeColonna_internal = "NumeroTicketMax"
                IntestazioneColonna_internal = My.Resources.Ticket_max
                IntestazioneCheckBox_internal = My.Resources.Ticket_max

            Case IndiceColonnaTabellaContratti.NUMERO_TICKET_USATI
                NomeColonna_internal = "NumeroTicketUsati"
                IntestazioneColonna_internal = My.Resources.Ticket_utilizzati
                IntestazioneCheckBox_internal = My.Resources.Ticket_utilizzati

            Case IndiceColonnaTabellaContratti.CONSENTI_SOSPENSIONE_TICKET
                NomeColonna_internal = "ConsentiSospensioneTicket"
                IntestazioneColonna_internal = My.Resources.Sospensione
                IntestazioneCheckBox_internal = My.Resources.Sospensione_ticket

            Case IndiceColonnaTabellaContratti.CONSENTI_TICKET_DIPENDENTI
                NomeColonna_internal = "ConsentiTicketDipendenti"
                IntestazioneColonna_internal = My.Resources.Dipendenza
                IntestazioneCheckBox_internal = My.Resources.Dipendenza_ticket

            Case IndiceColonnaTabellaContratti.CONSENTI_ANNULLAMENTO_TICKET
                NomeColonna_internal = "ConsentiAnnullamentoTicket"
                IntestazioneColonna_internal = My.Resources.Annullamento
                IntestazioneCheckBox_internal = My.Resources.Annullamento_ticket

            Case IndiceColonnaTabellaContratti.MINUTI_PER_ANNULLAMENTO_TICKET
                NomeColonna_internal = "MinutiPerAnnullamentoTicket"
                IntestazioneColonna_internal = My.Resources.Minuti_annullamento
                IntestazioneCheckBox_internal = My.Resources.Minuti_annullamento_ticket

            Case IndiceColonnaTabellaContratti.CONSENTI_RIAPERTURA_TICKET
                NomeColonna_internal = "ConsentiRiaperturaTicket"
                IntestazioneColonna_internal = My.Resources.Riapertura
                IntestazioneCheckBox_internal = My.Resources.Riapertura_ticket

            Case IndiceColonnaTabellaContratti.MINUTI_PER_RIAPERTURA_TICKET
                NomeColonna_internal = "MinutiPerRiaperturaTicket"
                IntestazioneColonna_internal = My.Resources.Minuti_riapertura
                IntestazioneCheckBox_internal = My.Resources.Minuti_riapertura_ticket

            Case IndiceColonnaTabellaContratti.CONSENTI_LAVORAZIONE_TICKET_MULTIPLA
                NomeColonna_internal = "ConsentiLavorazioneTicketMultipla"
                IntestazioneColonna_internal = My.Resources.Lavorazione_multipla
                IntestazioneCheckBox_internal = My.Resources.Lavorazione_multipla

            Case IndiceColonnaTabellaContratti.CONSENTI_INSERIMENTO_MANUALE_MINUTI_LAVORATI
                NomeColonna_internal = "ConsentiInserimentoManualeMinutiLavorati"
                IntestazioneColonna_internal = My.Resources.Inserimento_manuale_minuti
                IntestazioneCheckBox_internal = My.Resources.Inserimento_manuale_minuti


            Case IndiceColonnaTabellaContratti.CONSENTI_INSERIMENTO_MANUALE_MINUTI_LAVORATI_MINUTI_MAX
                NomeColonna_internal = "ConsentiInserimentoManualeMinutiLavoratiMinutiMax"
                IntestazioneColonna_internal = My.Resources.Minuti_max
                IntestazioneCheckBox_internal = My.Resources.Minuti_max


            Case IndiceColonnaTabellaContratti.CONSENTI_VALUTAZIONE_TICKET
                NomeColonna_internal = "ConsentiValutazioneTicket"
                IntestazioneColonna_internal = My.Resources.Valutazione
                IntestazioneCheckBox_internal = My.Resources.Valutazione_ticket

            Case IndiceColonnaTabellaContratti.MINUTI_PER_VALUTAZIONE_TICKET
                NomeColonna_internal = "MinutiPerValutazioneTicket"
                IntestazioneColonna_internal = My.Resources.Minuti_valutazione
                IntestazioneCheckBox_internal = My.Resources.Minuti_valutazione_ticket

            Case IndiceColonnaTabellaContratti.NOTE_CONTRATTO
                NomeColonna_internal = "NoteContratto"
                IntestazioneColonna_internal = My.Resources.Note
                IntestazioneCheckBox_internal = My.Resources.Note_contratto

            Case IndiceColonnaTabellaContratti.LOGIN_OPERATORE_MODIFICA
                NomeColonna_internal = "LoginOperatoreModifica"
                IntestazioneColonna_internal = My.Resources.Ultima_modifica
                ' The checkbox label is the login caption followed by the lowercased
                ' last-modification caption in parentheses, so it differs from the creation-login
                ' label built the same way below. ToLower uses the current culture.
                IntestazioneCheckBox_internal = My.Resources.Login_operatore & " (" & My.Resources.Ultima_modifica.ToLower & ")"

            Case IndiceColonnaTabellaContratti.DATA_MODIFICA
                NomeColonna_internal = "DataModifica"
                IntestazioneColonna_internal = My.Resources.Data_modifica
                IntestazioneCheckBox_internal = My.Resources.Data_ultima_modifica

            Case IndiceColonnaTabellaContratti.LOGIN_OPERATORE_CREAZIONE
                NomeColonna_internal = "LoginOperatoreCreazione"
                IntestazioneColonna_internal = My.Resources.Creato_da
                IntestazioneCheckBox_internal = My.Resources.Login_operatore & " (" & My.Resources.Creazione.ToLower & ")"

            Case IndiceColonnaTabellaContratti.DATA_CREAZIONE
                NomeColonna_internal = "DataCreazione"
                IntestazioneColonna_internal = My.Resources.Data_creazione
                IntestazioneCheckBox_internal = My.Resources.Data_creazione

        End Select

    End Sub
    ReadOnly Property IndiceColonna As IndiceColonnaTabellaContratti
        Get
            Return IndiceColonna_internal
        End Get
    End Property
    ReadOnly Property NomeColonna As String
        Get
            Return NomeColonna_internal
        End Get
    End Property
    ReadOnly Property IntestazioneColonna As String
        Get
            Return IntestazioneColonna_internal
        End Get
    End Property
    ReadOnly Property IntestazioneCheckBox As String
        Get
            Return IntestazioneCheckBox_internal
        End Get
    End Property
    ''' <summary>
    ''' Built on every read from NomeColonna, e.g. "DataScadenza" gives "MostraDataScadenza". If a
    ''' NomeColonna literal changes, the stored visibility for that column is no longer found and
    ''' reads back as False.
    ''' </summary>
    ReadOnly Property ChiaveRegistroMostra As String
        Get
            Return "Mostra" & NomeColonna_internal
        End Get
    End Property
    ''' <summary>
    ''' The only property here with a public setter. A change stays in memory until the table writes
    ''' the MostraColonne key.
    ''' </summary>
    Property SwMostraColonna() As Boolean
        Get
            Return SwMostraColonna_internal
        End Get
        Set(ByVal NuovoValore As Boolean)
            SwMostraColonna_internal = NuovoValore
        End Set
    End Property
    ReadOnly Property SwColonnaEliminata As Boolean
        Get
            Return SwColonnaEliminata_internal
        End Get
    End Property
    ReadOnly Property OrdineColonna() As Integer 'Readonly perchè la modifica deve avvenire tramite metodo della tabella
        Get
            Return OrdineColonna_internal
        End Get
    End Property
    ReadOnly Property SwColonnaProcessata As Boolean
        Get
            Return SwColonnaProcessata_internal
        End Get
    End Property
    ''' <summary>
    ''' Assigns the position as given, with no range check and no swap, so two columns can end up
    ''' with the same order. TabellaContratti's ImpostaOrdineColonnaPer* methods first swap with the
    ''' column currently holding the target position.
    ''' </summary>
    Sub ForzaOrdineColonna(ByVal NuovoOrdine As Integer)
        OrdineColonna_internal = NuovoOrdine
    End Sub
    ''' <summary>
    ''' Called by TabellaContratti while it reads the order key; see SwColonnaProcessata_internal
    ''' for how the flag is used.
    ''' </summary>
    Sub SpuntaSwColonnaProcessata(ByVal Valore As Boolean)
        SwColonnaProcessata_internal = Valore
    End Sub
End Class
