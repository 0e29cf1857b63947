''' <summary>
''' Describes one column of a call table, identified by an IndiceColonnaTabellaChiamate value. The
''' constructor turns that value into three fixed strings: an internal column name, a short header,
''' and a longer label for a checkbox. Both labels come from My.Resources. The identity and labels
''' can be set only at construction and are read back through read-only properties, and
''' ChiaveRegistroMostra is derived from the column name. Three pieces of display state can change
''' over the object's life: a visibility flag with a public setter, an integer order, and a
''' processed flag. The order and processed flag can be changed only through ForzaOrdineColonna and
''' SpuntaSwColonnaProcessata, so callers cannot write those fields directly.
''' </summary>
Public Class ColonnaTabellaChiamate

#Region " Variabili locali riferite alle proprietà pubbliche di sola lettura "

    ''' <summary>
    ''' Holds the enum value the instance was built for. It is assigned once in the constructor and
    ''' read back through IndiceColonna, even when the constructor found no matching Case for it.
    ''' </summary>
    Private IndiceColonna_internal As IndiceColonnaTabellaChiamate

    ''' <summary>
    ''' Holds the internal column name, which also forms ChiaveRegistroMostra. It keeps its empty
    ''' default if the constructor receives a value with no Case.
    ''' </summary>
    Private NomeColonna_internal As String = ""
    ''' <summary>
    ''' Holds the short header text. It is read from My.Resources once, in the constructor, and
    ''' stored as a plain string, so a later change of UI culture does not alter an instance that
    ''' already exists.
    ''' </summary>
    Private IntestazioneColonna_internal As String = ""
    ''' <summary>
    ''' Holds the longer label used by IntestazioneCheckBox. For most columns it comes from a
    ''' separate resource. For the LOGIN_OPERATORE_ columns it is assembled from two resources in
    ''' the constructor.
    ''' </summary>
    Private IntestazioneCheckBox_internal As String = ""

#End Region

#Region " Variabili locali riferite alle proprietà pubbliche "

    ''' <summary>
    ''' Starts False, so a freshly built column reports itself hidden until a caller sets
    ''' SwMostraColonna to True.
    ''' </summary>
    Private SwMostraColonna_internal As Boolean = False

#End Region

#Region " Variabili locali non riferite ad alcuna proprietà "

    ''' <summary>
    ''' Starts at -1, which lies outside any zero-based position. Only ForzaOrdineColonna changes
    ''' it, and that method overwrites it with whatever integer it is given.
    ''' </summary>
    Private OrdineColonna_internal As Integer = -1
    Private SwColonnaEliminata_internal As Boolean = False
    ''' <summary>
    ''' Starts False and holds the last value passed to SpuntaSwColonnaProcessata. Callers can read
    ''' it through SwColonnaProcessata but cannot assign it directly.
    ''' </summary>
    Private SwColonnaProcessata_internal As Boolean = False

#End Region

#Region " Costruttore "

    ''' <summary>
    ''' Builds the column from its enum value. All three strings are decided here, and no other
    ''' member of the class can change them afterwards.
    ''' </summary>
    Public Sub New(ByVal IndiceColonna As IndiceColonnaTabellaChiamate)
        ' The index is stored before the Select, so IndiceColonna returns the given value whether
        ' or not a Case below recognises it.
        IndiceColonna_internal = IndiceColonna
        ' Each Case sets the name, the header and the checkbox label together. There is no Case
        ' Else, so an unlisted value leaves all three as empty strings, and ChiaveRegistroMostra
        ' then returns just "Mostra". A new enum member needs its own Case here to get any text.
        Select Case IndiceColonna
            ' Here the header and the checkbox label come from two different resources,
            ' Organizzazione and Descrizione_organizzazione. This gives a short grid header and a
            ' more descriptive label next to the checkbox.
            Case IndiceColonnaTabellaChiamate.DESCRIZIONE_ORGANIZZAZIONE
                NomeColonna_internal = "DescrizioneOrganizzazione"
                IntestazioneColonna_internal = My.Resources.Organizzazione
                IntestazioneCheckBox_internal = My.Resources.Descrizione_organizzazione
            Case IndiceColonnaTabellaChiamate.ANNO_RIFERIMENTO
                NomeColonna_internal = "AnnoRiferimento"
                IntestazioneColonna_internal = My.Resources.Anno
                IntestazioneCheckBox_internal = My.Resources.Anno_di_riferimento
            ' The stored name is "NumeroTicket" rather than a name built from the enum member.
            ' Anything keyed on NomeColonna, including ChiaveRegistroMostra
            ' ("MostraNumeroTicket"), uses that string.
            Case IndiceColonnaTabellaChiamate.NUMERO_CHIAMATA
                NomeColonna_internal = "NumeroTicket"
                IntestazioneColonna_internal = My.Resources.Numero
                IntestazioneCheckBox_internal = My.Resources.Numero_ticket
            ' Members whose enum names begin with DEPRECATO_ are still mapped completely.
            ' Constructing one gives a column with a name and labels like any other, not an empty
            ' one.
            Case IndiceColonnaTabellaChiamate.DEPRECATO_DESCRIZIONE_HARDWARE
                NomeColonna_internal = "DescrizioneHardware"
                IntestazioneColonna_internal = My.Resources.Hardware
                IntestazioneCheckBox_internal = My.Resources.Descrizione_hardware
            Case IndiceColonnaTabellaChiamate.DEPRECATO_NOME_CONTATTO
                NomeColonna_internal = "NomeContatto"
                IntestazioneColonna_internal = My.Resources.Contatto
                IntestazioneCheckBox_internal = My.Resources.Nome_contatto
            Case IndiceColonnaTabellaChiamate.DEPRECATO_TELEFONO_CONTATTO
                NomeColonna_internal = "TelefonoContatto"
                IntestazioneColonna_internal = My.Resources.Telefono
                IntestazioneCheckBox_internal = My.Resources.Telefono_contatto
            Case IndiceColonnaTabellaChiamate.DEPRECATO_EMAIL_CONTATTO
                NomeColonna_internal = "EMailContatto"
                IntestazioneColonna_internal = My.Resources.eMail
                IntestazioneCheckBox_internal = My.Resources.eMail_contratto
            Case IndiceColonnaTabellaChiamate.DATA_APERTURA
                NomeColonna_internal = "DataApertura"
                IntestazioneColonna_internal = My.Resources.Apertura
                IntestazioneCheckBox_internal = My.Resources.Data_apertura_ticket
            ' For this and every other LOGIN_OPERATORE_ case, the checkbox label is the
            ' Login_operatore resource followed by the stage resource lowercased in parentheses.
            ' For example, if Login_operatore were "Login operatore" and Apertura were "Apertura",
            ' the label would be "Login operatore (apertura)". ToLower uses the current culture.
            Case IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_APERTURA
                NomeColonna_internal = "LoginOperatoreApertura"
                IntestazioneColonna_internal = My.Resources.Operatore_apertura
                IntestazioneCheckBox_internal = My.Resources.Login_operatore & " (" & My.Resources.Apertura.ToLower & ")"
            Case IndiceColonnaTabellaChiamate.PROSSIMA_SCADENZA
                NomeColonna_internal = "DataProssimaScadenza"
                IntestazioneColonna_internal = My.Resources.Scadenza
                IntestazioneCheckBox_internal = My.Resources.Prossima_scadenza
            Case IndiceColonnaTabellaChiamate.STATO_CHIAMATA
                NomeColonna_internal = "StatoChiamata"
                IntestazioneColonna_internal = My.Resources.Stato
                IntestazioneCheckBox_internal = My.Resources.Stato_del_ticket
            Case IndiceColonnaTabellaChiamate.DEPRECATO_DESCRIZIONE_GUASTO
                NomeColonna_internal = "DescrizioneGuasto"
                IntestazioneColonna_internal = My.Resources.Guasto
                IntestazioneCheckBox_internal = My.Resources.Descrizione_guasto
            ' The same resource feeds both the header and the checkbox label here, so the two
            ' properties return identical text. Several later cases follow the same pattern.
            Case IndiceColonnaTabellaChiamate.DEPRECATO_NOTE_GUASTO
                NomeColonna_internal = "NoteGuasto"
                IntestazioneColonna_internal = My.Resources.Note_guasto
                IntestazioneCheckBox_internal = My.Resources.Note_guasto
            Case IndiceColonnaTabellaChiamate.DESCRIZIONE_GRUPPO_SUPPORTO
                NomeColonna_internal = "DescrizioneGruppoSupporto"
                IntestazioneColonna_internal = My.Resources.Gruppo_supporto
                IntestazioneCheckBox_internal = My.Resources.Descrizione_gruppo_supporto
            Case IndiceColonnaTabellaChiamate.DATA_PRIMA_ASSEGNAZIONE
                NomeColonna_internal = "DataPrimaAssegnazione"
                IntestazioneColonna_internal = My.Resources.Prima_assegnazione
                IntestazioneCheckBox_internal = My.Resources.Data_prima_assegnazione
            Case IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ASSEGNAZIONE
                NomeColonna_internal = "LoginOperatoreAssegnazione"
                IntestazioneColonna_internal = My.Resources.Operatore_assegnazione
                ' The lowercased part comes from the Assegnazione resource, while the header uses
                ' Operatore_assegnazione. The two labels therefore come from unrelated resources
                ' and can differ in wording.
                IntestazioneCheckBox_internal = My.Resources.Login_operatore & " (" & My.Resources.Assegnazione.ToLower & ")"
            Case IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ASSEGNATO
                NomeColonna_internal = "LoginOperatoreAssegnato"
                IntestazioneColonna_internal = My.Resources.Operatore_assegnato
                IntestazioneCheckBox_internal = My.Resources.Login_operatore & " (" & My.Resources.Assegnato.ToLower & ")"
            Case IndiceColonnaTabellaChiamate.DESCRIZIONE_OPERATORE_ASSEGNATO
                NomeColonna_internal = "DescrizioneOperatoreAssegnato"
                IntestazioneColonna_internal = My.Resources.Descrizione_operatore_assegnato
                IntestazioneCheckBox_internal = My.Resources.Descrizione_operatore_assegnato
            ' DATA_SOSPENSIONE uses Data_sospensione for both labels, while
            ' DESCRIZIONE_SOSPENSIONE below uses the shorter Sospensione as its header. Two
            ' columns can thus show similar headers in the grid.
            Case IndiceColonnaTabellaChiamate.DATA_SOSPENSIONE
                NomeColonna_internal = "DataSospensione"
                IntestazioneColonna_internal = My.Resources.Data_sospensione
                IntestazioneCheckBox_internal = My.Resources.Data_sospensione
            Case IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_SOSPENSIONE
                NomeColonna_internal = "LoginOperatoreSospensione"
                IntestazioneColonna_internal = My.Resources.Operatore_sospensione
                IntestazioneCheckBox_internal = My.Resources.Login_operatore & " (" & My.Resources.Sospensione.ToLower & ")"
            Case IndiceColonnaTabellaChiamate.DESCRIZIONE_SOSPENSIONE
                NomeColonna_internal = "DescrizioneSospensione"
                ' The Sospensione resource is also the one lowercased inside the
                ' LOGIN_OPERATORE_SOSPENSIONE checkbox label above, so editing it changes two
                ' columns.
                IntestazioneColonna_internal = My.Resources.Sospensione
                IntestazioneCheckBox_internal = My.Resources.Descrizione_sospensione
            Case IndiceColonnaTabellaChiamate.DEPRECATO_NOTE_SOSPENSIONE
                NomeColonna_internal = "NoteSospensione"
                IntestazioneColonna_internal = My.Resources.Note_sospensione
                IntestazioneCheckBox_internal = My.Resources.Note_sospensione
            Case IndiceColonnaTabellaChiamate.DATA_CHIUSURA
                NomeColonna_internal = "DataChiusura"
                IntestazioneColonna_internal = My.Resources.Data_chiusura
                IntestazioneCheckBox_internal = My.Resources.Data_chiusura_ticket
            Case IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_CHIUSURA
                NomeColonna_internal = "LoginOperatoreChiusura"
                IntestazioneColonna_internal = My.Resources.Operatore_chiusura
                IntestazioneCheckBox_internal = My.Resources.Login_operatore & " (" & My.Resources.Chiusura.ToLower & ")"
            Case IndiceColonnaTabellaChiamate.DEPRECATO_DESCRIZIONE_RIPARAZIONE
                NomeColonna_internal = "DescrizioneRiparazione"
                IntestazioneColonna_internal = My.Resources.Riparazione
                IntestazioneCheckBox_internal = My.Resources.Descrizione_riparazione
            Case IndiceColonnaTabellaChiamate.DEPRECATO_NOTE_RIPARAZIONE
                NomeColonna_internal = "NoteRiparazione"
                IntestazioneColonna_internal = My.Resources.Note_riparazione
                IntestazioneCheckBox_internal = My.Resources.Note_riparazione
            Case IndiceColonnaTabellaChiamate.DESCRIZIONE_CONTRATTO
                NomeColonna_internal = "DescrizioneContratto"
                IntestazioneColonna_internal = My.Resources.Contratto
                IntestazioneCheckBox_internal = My.Resources.Descrizione_contratto
            Case IndiceColonnaTabellaChiamate.DESCRIZIONE_PRIORITA
                ' The stored name contains an accented character, so ChiaveRegistroMostra yields
                ' "MostraDescrizionePriorità". Any consumer of these strings must accept non-ASCII
                ' text.
                NomeColonna_internal = "DescrizionePriorità"
                IntestazioneColonna_internal = My.Resources.Priorità
                IntestazioneCheckBox_internal = My.Resources.Descrizione_priorità
            Case IndiceColonnaTabellaChiamate.DESCRIZIONE_COPERTURA
                NomeColonna_internal = "DescrizioneCopertura"
                IntestazioneColonna_internal = My.Resources.Copertura
                IntestazioneCheckBox_internal = My.Resources.Descrizione_copertura
            ' The three flag columns each come as a Descrizione/Note pair. The descrizione column
            ' uses the short FlagN resource as its header, and the note column uses the same note
            ' resource for both labels.
            Case IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG1
                NomeColonna_internal = "DescrizioneFlag1"
                IntestazioneColonna_internal = My.Resources.Flag1
                IntestazioneCheckBox_internal = My.Resources.Descrizione_flag1
            Case IndiceColonnaTabellaChiamate.NOTE_FLAG1
                NomeColonna_internal = "NoteFlag1"
                IntestazioneColonna_internal = My.Resources.Note_flag1
                IntestazioneCheckBox_internal = My.Resources.Note_flag1
            Case IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG2
                NomeColonna_internal = "DescrizioneFlag2"
                IntestazioneColonna_internal = My.Resources.Flag2
                IntestazioneCheckBox_internal = My.Resources.Descrizione_flag2
            Case IndiceColonnaTabellaChiamate.NOTE_FLAG2
                NomeColonna_internal = "NoteFlag2"
                IntestazioneColonna_internal = My.Resources.Note_flag2
                IntestazioneCheckBox_internal = My.Resources.Note_flag2
            Case IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG3
                NomeColonna_internal = "DescrizioneFlag3"
                IntestazioneColonna_internal = My.Resources.Flag3
                IntestazioneCheckBox_internal = My.Resources.Descrizione_flag3
            Case IndiceColonnaTabellaChiamate.NOTE_FLAG3
                NomeColonna_internal = "NoteFlag3"
                IntestazioneColonna_internal = My.Resources.Note_flag3
                IntestazioneCheckBox_internal = My.Resources.Note_flag3
            ' This duration column shows its resource text unchanged in both places. The class
            ' holds only labels, so it carries no information about how durations are formatted.
            Case IndiceColonnaTabellaChiamate.DURATA_SOSPENSIONE
                NomeColonna_internal = "DurataSospensione"
                IntestazioneColonna_internal = My.Resources.Durata_sospensione
                IntestazioneCheckBox_internal = My.Resources.Durata_sospensione
            Case IndiceColonnaTabellaChiamate.CODICE_TIPO_CHIAMATA
                NomeColonna_internal = "CodiceTipoChiamata"
                IntestazioneColonna_internal = My.Resources.Codice_tipo
                IntestazioneCheckBox_internal = My.Resources.Codice_tipo_ticket
            Case IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_CHIAMATA
                NomeColonna_internal = "DescrizioneTipoChiamata"
                IntestazioneColonna_internal = My.Resources.Descrizione_tipo
                IntestazioneCheckBox_internal = My.Resources.Descrizione_tipo_ticket
            Case IndiceColonnaTabellaChiamate.DATA_ASSEGNAZIONE_CORRENTE
                NomeColonna_internal = "DataAssegnazioneCorrente"
                IntestazioneColonna_internal = My.Resources.Assegnazione_corrente
                IntestazioneCheckBox_internal = My.Resources.Data_assegnazione_corrente
            Case IndiceColonnaTabellaChiamate.TIPO_OGGETTO
                NomeColonna_internal = "TipoOggetto"
                IntestazioneColonna_internal = My.Resources.Tipo_oggetto
                IntestazioneCheckBox_internal = My.Resources.Tipo_oggetto
            Case IndiceColonnaTabellaChiamate.DESCRIZIONE_OGGETTO
                NomeColonna_internal = "DescrizioneOggetto"
                IntestazioneColonna_internal = My.Resources.Descrizione_oggetto
                IntestazioneCheckBox_internal = My.Resources.Descrizione_oggetto
            Case IndiceColonnaTabellaChiamate.DESCRIZIONE_POSTAZIONE_CONTATTO
                NomeColonna_internal = "DescrizionePostazioneContatto"
                IntestazioneColonna_internal = My.Resources.Postazione_del_contatto
                IntestazioneCheckBox_internal = My.Resources.Postazione_del_contatto
            Case IndiceColonnaTabellaChiamate.NOME_CONTATTO_ALTERNATIVO
                NomeColonna_internal = "NomeContattoAlternativo"
                IntestazioneColonna_internal = My.Resources.Nome_contatto_alternativo
                IntestazioneCheckBox_internal = My.Resources.Nome_contatto_alternativo
            Case IndiceColonnaTabellaChiamate.TELEFONO_CONTATTO_ALTERNATIVO
                NomeColonna_internal = "TelefonoContattoAlternativo"
                IntestazioneColonna_internal = My.Resources.Telefono_contatto_alternativo
                IntestazioneCheckBox_internal = My.Resources.Telefono_contatto_alternativo
            Case IndiceColonnaTabellaChiamate.EMAIL_CONTATTO_ALTERNATIVO
                NomeColonna_internal = "EMailContattoAlternativo"
                IntestazioneColonna_internal = My.Resources.EMail_contatto_alternativo
                IntestazioneCheckBox_internal = My.Resources.EMail_contatto_alternativo
            Case IndiceColonnaTabellaChiamate.INDIRIZZO_CONTATTO_ALTERNATIVO
                NomeColonna_internal = "IndirizzoContattoAlternativo"
                IntestazioneColonna_internal = My.Resources.Indirizzo_contatto_alternativo
                IntestazioneCheckBox_internal = My.Resources.Indirizzo_contatto_alternativo
            Case IndiceColonnaTabellaChiamate.NOTE_CONTATTO_ALTERNATIVO
                NomeColonna_internal = "NoteContattoAlternativo"
                IntestazioneColonna_internal = My.Resources.Note_contatto_alternativo
                IntestazioneCheckBox_internal = My.Resources.Note_contatto_alternativo
            ' The three levels of problem type, and the support-group and solution types that
            ' follow, each have their own resource per level. The number in the enum member
            ' matches the number in both the name and the resource.
            Case IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_PROBLEMA1
                NomeColonna_internal = "DescrizioneTipoProblema1"
                IntestazioneColonna_internal = My.Resources.Tipo_di_problema_di_1_livello
                IntestazioneCheckBox_internal = My.Resources.Tipo_di_problema_di_1_livello
            Case IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_PROBLEMA2
                NomeColonna_internal = "DescrizioneTipoProblema2"
                IntestazioneColonna_internal = My.Resources.Tipo_di_problema_di_2_livello
                IntestazioneCheckBox_internal = My.Resources.Tipo_di_problema_di_2_livello
            Case IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_PROBLEMA3
                NomeColonna_internal = "DescrizioneTipoProblema3"
                IntestazioneColonna_internal = My.Resources.Tipo_di_problema_di_3_livello
                IntestazioneCheckBox_internal = My.Resources.Tipo_di_problema_di_3_livello
            Case IndiceColonnaTabellaChiamate.TITOLO_PROBLEMA
                NomeColonna_internal = "TitoloProblema"
                IntestazioneColonna_internal = My.Resources.Titolo_problema
                IntestazioneCheckBox_internal = My.Resources.Titolo_problema
            Case IndiceColonnaTabellaChiamate.NOTE_PROBLEMA
                NomeColonna_internal = "NoteProblema"
                IntestazioneColonna_internal = My.Resources.Note_problema
                IntestazioneCheckBox_internal = My.Resources.Note_problema
            Case IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO1
                NomeColonna_internal = "DescrizioneTipoGruppoSupporto1"
                IntestazioneColonna_internal = My.Resources.Tipo_di_gruppo_di_supporto_di_1_livello
                IntestazioneCheckBox_internal = My.Resources.Tipo_di_gruppo_di_supporto_di_1_livello
            Case IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO2
                NomeColonna_internal = "DescrizioneTipoGruppoSupporto2"
                IntestazioneColonna_internal = My.Resources.Tipo_di_gruppo_di_supporto_di_2_livello
                IntestazioneCheckBox_internal = My.Resources.Tipo_di_gruppo_di_supporto_di_2_livello
            Case IndiceColonnaTabellaChiamate.DATA_ANNULLAMENTO
                NomeColonna_internal = "DataAnnullamento"
                IntestazioneColonna_internal = My.Resources.Data_annullamento
                IntestazioneCheckBox_internal = My.Resources.Data_annullamento
            Case IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ANNULLAMENTO
                NomeColonna_internal = "LoginOperatoreAnnullamento"
                IntestazioneColonna_internal = My.Resources.Operatore_annullamento
                IntestazioneCheckBox_internal = My.Resources.Login_operatore & " (" & My.Resources.Annullamento.ToLower & ")"
            Case IndiceColonnaTabellaChiamate.DATA_PRIMA_LAVORAZIONE
                NomeColonna_internal = "DataPrimaLavorazione"
                IntestazioneColonna_internal = My.Resources.Data_prima_lavorazione
                IntestazioneCheckBox_internal = My.Resources.Data_prima_lavorazione
            Case IndiceColonnaTabellaChiamate.DATA_LAVORAZIONE_CORRENTE
                ' The enum member ends in CORRENTE, but the stored name is "DataLavorazione"
                ' without that suffix, so ChiaveRegistroMostra gives "MostraDataLavorazione".
                NomeColonna_internal = "DataLavorazione"
                IntestazioneColonna_internal = My.Resources.Data_lavorazione
                IntestazioneCheckBox_internal = My.Resources.Data_lavorazione
            Case IndiceColonnaTabellaChiamate.DURATA_LAVORAZIONE
                NomeColonna_internal = "DurataLavorazione"
                IntestazioneColonna_internal = My.Resources.Durata_lavorazione
                IntestazioneCheckBox_internal = My.Resources.Durata_lavorazione
            Case IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_SOLUZIONE1
                NomeColonna_internal = "DescrizioneTipoSoluzione1"
                IntestazioneColonna_internal = My.Resources.Tipo_di_soluzione_di_1_livello
                IntestazioneCheckBox_internal = My.Resources.Tipo_di_soluzione_di_1_livello
            Case IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_SOLUZIONE2
                NomeColonna_internal = "DescrizioneTipoSoluzione2"
                IntestazioneColonna_internal = My.Resources.Tipo_di_soluzione_di_2_livello
                IntestazioneCheckBox_internal = My.Resources.Tipo_di_soluzione_di_2_livello
            Case IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_SOLUZIONE3
                NomeColonna_internal = "DescrizioneTipoSoluzione3"
                IntestazioneColonna_internal = My.Resources.Tipo_di_soluzione_di_3_livello
                IntestazioneCheckBox_internal = My.Resources.Tipo_di_soluzione_di_3_livello
            Case IndiceColonnaTabellaChiamate.NOTE_SOLUZIONE
                NomeColonna_internal = "NoteSoluzione"
                IntestazioneColonna_internal = My.Resources.Note_soluzione
                IntestazioneCheckBox_internal = My.Resources.Note_soluzione
            Case IndiceColonnaTabellaChiamate.DATA_VALUTAZIONE
                NomeColonna_internal = "DataValutazione"
                IntestazioneColonna_internal = My.Resources.Data_valutazione
                IntestazioneCheckBox_internal = My.Resources.Data_valutazione
            Case IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_VALUTAZIONE
                NomeColonna_internal = "LoginOperatoreVautazione"
                IntestazioneColonna_internal = My.Resources.Operatore_valutazione
                ' The lowercased stage text comes from the Valutazione resource, which is also
                ' used unchanged as both labels of the VALUTAZIONE column just below.
                IntestazioneCheckBox_internal = My.Resources.Login_operatore & " (" & My.Resources.Valutazione.ToLower & ")"
            Case IndiceColonnaTabellaChiamate.VALUTAZIONE
                NomeColonna_internal = "Valutazione"
                IntestazioneColonna_internal = My.Resources.Valutazione
                IntestazioneCheckBox_internal = My.Resources.Valutazione
            Case IndiceColonnaTabellaChiamate.DESCRIZIONE_FORNITORE_SUPPORTO
                NomeColonna_internal = "DescrizioneFornitoreSupporto"
                IntestazioneColonna_internal = My.Resources.Fornitore_supporto
                IntestazioneCheckBox_internal = My.Resources.Descrizione_fornitore_supporto
            ' This column uses the Ticket_supporto_esterno resource for both labels, while its
            ' name, "CodiceChiamataEsterna", follows the enum member.
            Case IndiceColonnaTabellaChiamate.CODICE_CHIAMATA_ESTERNA
                NomeColonna_internal = "CodiceChiamataEsterna"
                IntestazioneColonna_internal = My.Resources.Ticket_supporto_esterno
                IntestazioneCheckBox_internal = My.Resources.Ticket_supporto_esterno
            Case IndiceColonnaTabellaChiamate.DATA_SCADENZA_ATTIVITA
                ' Like the priority column, this name contains an accented character, and that
                ' character carries into ChiaveRegistroMostra.
                NomeColonna_internal = "DataScadenzaAttività"
                IntestazioneColonna_internal = My.Resources.Data_scadenza_attività
                IntestazioneCheckBox_internal = My.Resources.Data_scadenza_attività
            Case IndiceColonnaTabellaChiamate.PERCENTUALE_COMPLETAMENTO
                NomeColonna_internal = "PercentualeCompletamento"
                IntestazioneColonna_internal = My.Resources.Percentuale_completamento
                IntestazioneCheckBox_internal = My.Resources.Percentuale_completamento
            Case IndiceColonnaTabellaChiamate.DATA_MODIFICA
                NomeColonna_internal = "DataModifica"
                IntestazioneColonna_internal = My.Resources.Data_modifica
                IntestazioneCheckBox_internal = My.Resources.Data_modifica
            Case IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_MODIFICA
                NomeColonna_internal = "LoginOperatoreModifica"
                IntestazioneColonna_internal = My.Resources.Operatore_modifica
                IntestazioneCheckBox_internal = My.Resources.Login_operatore & " (" & My.Resources.Modifica.ToLower & ")"
            ' The three limit columns use English-derived words in the enum members and names but
            ' take their labels from Limite_di_ resources. The name string stored by each Case,
            ' not the enum member, is what ChiaveRegistroMostra uses.
            Case IndiceColonnaTabellaChiamate.DATA_RESPONSE_LIMITE
                NomeColonna_internal = "DataResponseLimite"
                IntestazioneColonna_internal = My.Resources.Limite_di_assegnazione
                IntestazioneCheckBox_internal = My.Resources.Limite_di_assegnazione
            Case IndiceColonnaTabellaChiamate.DATA_START_PROCESSING_LIMITE
                NomeColonna_internal = "DataStartProcessingimite"
                IntestazioneColonna_internal = My.Resources.Limite_di_inizio_lavorazione
                IntestazioneCheckBox_internal = My.Resources.Limite_di_inizio_lavorazione
            Case IndiceColonnaTabellaChiamate.DATA_FIX_LIMITE
                NomeColonna_internal = "DataFixLimite"
                IntestazioneColonna_internal = My.Resources.Limite_di_chiusura
                IntestazioneCheckBox_internal = My.Resources.Limite_di_chiusura
        End Select
    End Sub

#End Region

#Region " Proprietà pubbliche di sola lettura "

    ''' <summary>
    ''' Returns the enum value given to the constructor, unchanged, even for a value no Case
    ''' handled.
    ''' </summary>
    Public ReadOnly Property IndiceColonna() As IndiceColonnaTabellaChiamate
        Get
            Return IndiceColonna_internal
        End Get
    End Property

    ''' <summary>
    ''' Returns the internal name chosen by the constructor. It is empty for an unrecognised index.
    ''' </summary>
    Public ReadOnly Property NomeColonna() As String
        Get
            Return NomeColonna_internal
        End Get
    End Property

    ''' <summary>
    ''' Returns the short header captured at construction. It is not re-read from resources on each
    ''' call.
    ''' </summary>
    Public ReadOnly Property IntestazioneColonna() As String
        Get
            Return IntestazioneColonna_internal
        End Get
    End Property

    ''' <summary>
    ''' Returns the checkbox label captured at construction. For operator-login columns this is the
    ''' composed "login (stage)" text.
    ''' </summary>
    Public ReadOnly Property IntestazioneCheckBox() As String
        Get
            Return IntestazioneCheckBox_internal
        End Get
    End Property

    ''' <summary>
    ''' Computed on every read by prefixing "Mostra" to the stored name. For example, DATA_APERTURA
    ''' gives "MostraDataApertura". The result depends only on NomeColonna, so changing a name
    ''' string in the constructor also changes this key.
    ''' </summary>
    Public ReadOnly Property ChiaveRegistroMostra() As String
        Get
            Return "Mostra" & NomeColonna_internal
        End Get
    End Property

#End Region

#Region " Proprietà pubbliche "

    ''' <summary>
    ''' A plain stored flag. Setting it updates only this field and raises no event, so any code
    ''' that reacts to a change must do so itself.
    ''' </summary>
    Public Property SwMostraColonna() As Boolean
        Get
            Return SwMostraColonna_internal
        End Get
        Set(ByVal Valore As Boolean)
            SwMostraColonna_internal = Valore
        End Set
    End Property

#End Region

#Region " Proprietà pubbliche di sola lettura non riferite a variabili "

    ''' <summary>
    ''' Returns the stored flag without computing anything. No setter or method of this class
    ''' assigns the field behind it.
    ''' </summary>
    Public ReadOnly Property SwColonnaEliminata() As Boolean
        Get
            Return SwColonnaEliminata_internal
        End Get
    End Property

    ''' <summary>
    ''' Returns the position last given to ForzaOrdineColonna, or -1 if that method has never been
    ''' called on this instance.
    ''' </summary>
    Public ReadOnly Property OrdineColonna() As Integer
        Get
            Return OrdineColonna_internal
        End Get
    End Property

    ''' <summary>
    ''' Reflects the most recent value passed to SpuntaSwColonnaProcessata, starting from False.
    ''' </summary>
    Public ReadOnly Property SwColonnaProcessata() As Boolean
        Get
            Return SwColonnaProcessata_internal
        End Get
    End Property

#End Region

#Region " Proprietà pubbliche non riferite a variabili "

    ''' <summary>
    ''' Overwrites the order with any integer, including negatives and values that other instances
    ''' already hold. Keeping positions distinct or in range is up to the caller.
    ''' </summary>
    Public Sub ForzaOrdineColonna(ByVal NuovoOrdine As Integer)
        OrdineColonna_internal = NuovoOrdine
    End Sub

    ''' <summary>
    ''' Sets the processed flag to the given value, so the same method can both mark and clear it.
    ''' Repeated calls simply keep the last value.
    ''' </summary>
    Public Sub SpuntaSwColonnaProcessata(ByVal Valore As Boolean)
        SwColonnaProcessata_internal = Valore
    End Sub

#End Region

End Class
