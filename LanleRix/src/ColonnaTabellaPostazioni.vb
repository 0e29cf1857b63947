''' <summary>
''' Describes one column of the workstation table. It pairs a value of
''' IndiceColonnaTabellaPostazioni with three strings: a fixed internal name, a short header caption
''' and a checkbox caption. It also holds the column's view state: whether it is shown, its position
''' and a processed marker. The constructor is the only place the identity strings are set, taking
''' the captions from the localized My.Resources texts, so they reflect the UI culture at that
''' moment. After construction, callers change the state through SwMostraColonna, ForzaOrdineColonna
''' and SpuntaSwColonnaProcessata and read it back through the read-only properties.
''' ChiaveRegistroMostra derives a per-column key string from the internal name.
''' </summary>
Public Class ColonnaTabellaPostazioni

#Region "Variabili Private Members"

    ''' <summary>
    ''' Assigned once in the constructor and never changed afterwards; the Select Case below derives
    ''' every other identity field from this value.
    ''' </summary>
    Private IndiceColonna_internal As IndiceColonnaTabellaPostazioni
    ''' <summary>
    ''' Internal, non-localized column name. It stays "" if the index matches no Case, and it is the
    ''' base of ChiaveRegistroMostra.
    ''' </summary>
    Private NomeColonna_internal As String = ""
    ''' <summary>
    ''' Short caption for the column header. For many indices it uses the same resource as the
    ''' checkbox caption.
    ''' </summary>
    Private IntestazioneColonna_internal As String = ""
    ''' <summary>
    ''' Caption for the checkbox that toggles the column. For some indices it comes from a separate,
    ''' longer resource (Descrizione_area next to the header's Area). For others it uses the same
    ''' resource as the header.
    ''' </summary>
    Private IntestazioneCheckBox_internal As String = ""
    ''' <summary>
    ''' Visibility flag. It stays False until a caller sets SwMostraColonna, so a new instance
    ''' starts hidden.
    ''' </summary>
    Private SwMostraColonna_internal As Boolean = False
    ''' <summary>
    ''' -1 marks "no order assigned yet"; only ForzaOrdineColonna changes it.
    ''' </summary>
    Private OrdineColonna_internal As Integer = -1
    ''' <summary>
    ''' Exposed read-only and starts False; no member of this class assigns it.
    ''' </summary>
    Private SwColonnaEliminata_internal As Boolean = False
    ''' <summary>
    ''' Marker that callers switch with SpuntaSwColonnaProcessata; it starts False.
    ''' </summary>
    Private SwColonnaProcessata_internal As Boolean = False

#End Region 'Variabili Private Members

#Region "Costruttori"

    ''' <summary>
    ''' Fills the identity fields from the index. The captions are read from My.Resources at this
    ''' moment, so a later change of UI culture does not update them on an existing instance.
    ''' </summary>
    Public Sub New(ByVal IndiceColonna As IndiceColonnaTabellaPostazioni)

        IndiceColonna_internal = IndiceColonna

        ' There is no Case Else. An index not listed here keeps all three strings as "", and
        ' ChiaveRegistroMostra then returns just "Mostra". Each Case sets all three strings, so a
        ' new enum value needs a full Case here to get a name and captions.
        Select Case IndiceColonna
            Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_ORGANIZZAZIONE
                NomeColonna_internal = "DescrizioneOrganizzazione"
                IntestazioneColonna_internal = My.Resources.Organizzazione
                IntestazioneCheckBox_internal = My.Resources.Descrizione_organizzazione
            Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_AREA
                NomeColonna_internal = "DescrizioneArea"
                IntestazioneColonna_internal = My.Resources.Area
                IntestazioneCheckBox_internal = My.Resources.Descrizione_area
            Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_SITO
                NomeColonna_internal = "DescrizioneSito"
                IntestazioneColonna_internal = My.Resources.Sito
                IntestazioneCheckBox_internal = My.Resources.Descrizione_sito
            Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_BUILDING
                NomeColonna_internal = "DescrizioneBuilding"
                IntestazioneColonna_internal = My.Resources.Building
                IntestazioneCheckBox_internal = My.Resources.Descrizione_building
            Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_PIANO
                NomeColonna_internal = "DescrizionePiano"
                IntestazioneColonna_internal = My.Resources.Piano
                IntestazioneCheckBox_internal = My.Resources.Descrizione_piano
            Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_ROOM
                NomeColonna_internal = "DescrizioneRoom"
                IntestazioneColonna_internal = My.Resources.Room
                IntestazioneCheckBox_internal = My.Resources.Descrizione_room
            Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_POSTAZIONE
                NomeColonna_internal = "DescrizionePostazione"
                IntestazioneColonna_internal = My.Resources.Postazione
                IntestazioneCheckBox_internal = My.Resources.Descrizione_postazione
            ' From this Case on, many columns reuse one resource for both the header and the
            ' checkbox, so the two captions come out identical.
            Case IndiceColonnaTabellaPostazioni.LOGIN_OPERATORE_MODIFICA
                NomeColonna_internal = "LoginOperatoreModifica"
                IntestazioneColonna_internal = My.Resources.Operatore_modifica
                IntestazioneCheckBox_internal = My.Resources.Operatore_modifica
            Case IndiceColonnaTabellaPostazioni.DATA_MODIFICA
                NomeColonna_internal = "DataModifica"
                IntestazioneColonna_internal = My.Resources.Data_modifica
                IntestazioneCheckBox_internal = My.Resources.Data_modifica
            Case IndiceColonnaTabellaPostazioni.TELEFONO
                NomeColonna_internal = "Telefono"
                IntestazioneColonna_internal = My.Resources.Telefono
                IntestazioneCheckBox_internal = My.Resources.Telefono
            Case IndiceColonnaTabellaPostazioni.EMAIL
                NomeColonna_internal = "EMail"
                IntestazioneColonna_internal = My.Resources.eMail
                IntestazioneCheckBox_internal = My.Resources.eMail
            Case IndiceColonnaTabellaPostazioni.UTENTE_DOMINIO
                NomeColonna_internal = "UtenteDominio"
                IntestazioneColonna_internal = My.Resources.Utente_dominio
                IntestazioneCheckBox_internal = My.Resources.Utente_dominio
            Case IndiceColonnaTabellaPostazioni.NOTE_POSTAZIONE
                NomeColonna_internal = "NotePostazione"
                IntestazioneColonna_internal = My.Resources.Note
                IntestazioneCheckBox_internal = My.Resources.Note
            ' Second-number variants build their captions by appending the literal " (2)" to the
            ' base resource. This gives two columns with the same root text, told apart only by
            ' the suffix. The internal name instead ends in a plain digit, "Telefono2", so the two
            ' naming schemes differ.
            Case IndiceColonnaTabellaPostazioni.TELEFONO_2
                NomeColonna_internal = "Telefono2"
                IntestazioneColonna_internal = My.Resources.Telefono & " (2)"
                IntestazioneCheckBox_internal = My.Resources.Telefono & " (2)"
            Case IndiceColonnaTabellaPostazioni.TELEFONO_ABITAZIONE
                NomeColonna_internal = "TelefonoAbitazione"
                IntestazioneColonna_internal = My.Resources.Telefono_abitazione
                IntestazioneCheckBox_internal = My.Resources.Telefono_abitazione
            Case IndiceColonnaTabellaPostazioni.TELEFONO_ABITAZIONE_2
                NomeColonna_internal = "TelefonoAbitazione2"
                IntestazioneColonna_internal = My.Resources.Telefono_abitazione & " (2)"
                IntestazioneCheckBox_internal = My.Resources.Telefono_abitazione & " (2)"
            Case IndiceColonnaTabellaPostazioni.TELEFONO_MOBILE
                NomeColonna_internal = "TelefonoMobile"
                IntestazioneColonna_internal = My.Resources.Telefono_mobile
                IntestazioneCheckBox_internal = My.Resources.Telefono_mobile
            Case IndiceColonnaTabellaPostazioni.TELEFONO_FAX
                NomeColonna_internal = "TelefonoFax"
                IntestazioneColonna_internal = My.Resources.Fax
                IntestazioneCheckBox_internal = My.Resources.Fax
            ' Each cost-centre level pairs a short header resource with its own longer checkbox
            ' resource. There are three levels: centre, sub and sub-sub.
            Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_CENTRO_COSTO
                NomeColonna_internal = "DescrizioneCentroCosto"
                IntestazioneColonna_internal = My.Resources.Centro_costo
                IntestazioneCheckBox_internal = My.Resources.Descrizione_centro_di_costo
            Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_CENTRO_SUB_COSTO
                NomeColonna_internal = "DescrizioneCentroSubCosto"
                IntestazioneColonna_internal = My.Resources.Sub_costo
                IntestazioneCheckBox_internal = My.Resources.Descrizione_centro_sub_costo
            Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_CENTRO_SUB_SUB_COSTO
                NomeColonna_internal = "DescrizioneCentroSubSubCosto"
                IntestazioneColonna_internal = My.Resources.Sub_sub_costo
                IntestazioneCheckBox_internal = My.Resources.Descrizione_centro_sub_sub_costo
            Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_FLAG1_POSTAZIONE
                NomeColonna_internal = "DescrizioneFlag1Postazione"
                IntestazioneColonna_internal = My.Resources.Flag1
                IntestazioneCheckBox_internal = My.Resources.Descrizione_flag1
            Case IndiceColonnaTabellaPostazioni.NOTE_FLAG1_POSTAZIONE
                NomeColonna_internal = "NoteFlag1Postazione"
                IntestazioneColonna_internal = My.Resources.Note_flag1
                IntestazioneCheckBox_internal = My.Resources.Note_flag1
            Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_FLAG2_POSTAZIONE
                NomeColonna_internal = "DescrizioneFlag2Postazione"
                IntestazioneColonna_internal = My.Resources.Flag2
                IntestazioneCheckBox_internal = My.Resources.Descrizione_flag2
            Case IndiceColonnaTabellaPostazioni.NOTE_FLAG2_POSTAZIONE
                NomeColonna_internal = "NoteFlag2Postazione"
                IntestazioneColonna_internal = My.Resources.Note_flag2
                IntestazioneCheckBox_internal = My.Resources.Note_flag2
            Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_FLAG3_POSTAZIONE
                NomeColonna_internal = "DescrizioneFlag3Postazione"
                IntestazioneColonna_internal = My.Resources.Flag3
                IntestazioneCheckBox_internal = My.Resources.Descrizione_flag3
            Case IndiceColonnaTabellaPostazioni.NOTE_FLAG3_POSTAZIONE
                NomeColonna_internal = "NoteFlag3Postazione"
                IntestazioneColonna_internal = My.Resources.Note_flag3
                IntestazioneCheckBox_internal = My.Resources.Note_flag3
            Case IndiceColonnaTabellaPostazioni.TIPO_POSTAZIONE
                NomeColonna_internal = "TipoPostazione"
                IntestazioneColonna_internal = My.Resources.Tipo
                IntestazioneCheckBox_internal = My.Resources.Tipo_postazione
            Case IndiceColonnaTabellaPostazioni.ATTIVA_ASSISTENZA
                NomeColonna_internal = "AttivaAssistenza"
                IntestazioneColonna_internal = My.Resources.Assistenza
                IntestazioneCheckBox_internal = My.Resources.Attiva_assistenza
            Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_FORNITORE_SUPPORTO
                NomeColonna_internal = "DescrizioneFornitoreSupporto"
                IntestazioneColonna_internal = My.Resources.Fornitore_supporto
                IntestazioneCheckBox_internal = My.Resources.Fornitore_supporto
            Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_CONTRATTO
                NomeColonna_internal = "DescrizioneContratto"
                IntestazioneColonna_internal = My.Resources.Contratto
                IntestazioneCheckBox_internal = My.Resources.Contratto
            ' The internal name contains an accented character, so ChiaveRegistroMostra yields
            ' "MostraDescrizionePriorità". Anything keyed by that string has to accept non-ASCII
            ' text.
            Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_PRIORITA
                NomeColonna_internal = "DescrizionePriorità"
                IntestazioneColonna_internal = My.Resources.Priorità
                IntestazioneCheckBox_internal = My.Resources.Priorità
            Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_COPERTURA
                NomeColonna_internal = "DescrizioneCopertura"
                IntestazioneColonna_internal = My.Resources.Copertura
                IntestazioneCheckBox_internal = My.Resources.Copertura
            ' The two support-group levels end their internal names in 1 and 2. Their captions end
            ' in the matching " (1)" and " (2)" suffixes added to the same resource.
            Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO_1_LIVELLO
                NomeColonna_internal = "DescrizioneTipoGruppoSupporto1"
                IntestazioneColonna_internal = My.Resources.Tipo_di_gruppo_di_supporto & " (1)"
                IntestazioneCheckBox_internal = My.Resources.Tipo_di_gruppo_di_supporto & " (1)"
            Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO_2_LIVELLO
                NomeColonna_internal = "DescrizioneTipoGruppoSupporto2"
                IntestazioneColonna_internal = My.Resources.Tipo_di_gruppo_di_supporto & " (2)"
                IntestazioneCheckBox_internal = My.Resources.Tipo_di_gruppo_di_supporto & " (2)"
            Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_GRUPPO_SUPPORTO
                NomeColonna_internal = "DescrizioneGruppoSupporto"
                IntestazioneColonna_internal = My.Resources.Gruppo_supporto
                IntestazioneCheckBox_internal = My.Resources.Gruppo_supporto
            Case IndiceColonnaTabellaPostazioni.ATTIVA_AGGIORNAMENTO_AUTOMATICO
                NomeColonna_internal = "AttivaAggiornamentoAutomatico"
                IntestazioneColonna_internal = My.Resources.Aggiornamento
                IntestazioneCheckBox_internal = My.Resources.Aggiornamento
            Case IndiceColonnaTabellaPostazioni.DATA_ULTIMO_AGGIORNAMENTO_AUTOMATICO
                NomeColonna_internal = "DataUltimoAggiornamentoAutomatico"
                IntestazioneColonna_internal = My.Resources.Ultimo_aggiornamento
                IntestazioneCheckBox_internal = My.Resources.Ultimo_aggiornamento
            Case IndiceColonnaTabellaPostazioni.DIPARTIMENTO
                NomeColonna_internal = "Dipartimento"
                IntestazioneColonna_internal = My.Resources.Dipartimento
                IntestazioneCheckBox_internal = My.Resources.Dipartimento
            Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_POSTAZIONE_MANAGER
                NomeColonna_internal = "DescrizionePostazioneManager"
                IntestazioneColonna_internal = My.Resources.Manager
                IntestazioneCheckBox_internal = My.Resources.Manager
            Case IndiceColonnaTabellaPostazioni.MATRICOLA_AZIENDALE
                NomeColonna_internal = "MatricolaAziendale"
                IntestazioneColonna_internal = My.Resources.Matricola_aziendale
                IntestazioneCheckBox_internal = My.Resources.Matricola_aziendale
            ' The internal name keeps the Sw prefix used for flag columns, while the captions come
            ' from the Mostra_in_rubrica resource.
            Case IndiceColonnaTabellaPostazioni.SWPUBLIC
                NomeColonna_internal = "SwPublic"
                IntestazioneColonna_internal = My.Resources.Mostra_in_rubrica
                IntestazioneCheckBox_internal = My.Resources.Mostra_in_rubrica
            Case IndiceColonnaTabellaPostazioni.PREFISSO
                NomeColonna_internal = "Prefisso"
                IntestazioneColonna_internal = My.Resources.Prefisso
                IntestazioneCheckBox_internal = My.Resources.Prefisso
            Case IndiceColonnaTabellaPostazioni.RUOLO
                NomeColonna_internal = "Ruolo"
                IntestazioneColonna_internal = My.Resources.Ruolo
                IntestazioneCheckBox_internal = My.Resources.Ruolo
            Case IndiceColonnaTabellaPostazioni.DATA_SCADENZA_ELEMENTO
                NomeColonna_internal = "DataScadenzaElemento"
                IntestazioneColonna_internal = My.Resources.Data_scadenza
                IntestazioneCheckBox_internal = My.Resources.Data_scadenza
            Case IndiceColonnaTabellaPostazioni.SW_POSTAZIONE_PREDEFINITA
                NomeColonna_internal = "SwPostazionePredefinita"
                IntestazioneColonna_internal = My.Resources.Predefinita
                IntestazioneCheckBox_internal = My.Resources.Predefinita
            ' This is the only Case that uses a literal for all three strings instead of a
            ' resource, so its captions stay the same in every UI culture.
            Case IndiceColonnaTabellaPostazioni.SIP
                NomeColonna_internal = "SIP"
                IntestazioneColonna_internal = "SIP"
                IntestazioneCheckBox_internal = "SIP"
        End Select
    End Sub

#End Region 'Costruttori

#Region "Proprietà"

    ''' <summary>
    ''' Returns the index passed to the constructor. It identifies the column independently of the
    ''' localized captions, which can differ between cultures.
    ''' </summary>
    Public ReadOnly Property IndiceColonna As IndiceColonnaTabellaPostazioni
        Get
            Return IndiceColonna_internal
        End Get
    End Property

    ''' <summary>
    ''' Culture-independent name, unlike the two captions; it is "" for an unmatched index.
    ''' </summary>
    Public ReadOnly Property NomeColonna As String
        Get
            Return NomeColonna_internal
        End Get
    End Property

    ''' <summary>
    ''' Localized header text, fixed at construction time.
    ''' </summary>
    Public ReadOnly Property IntestazioneColonna As String
        Get
            Return IntestazioneColonna_internal
        End Get
    End Property

    ''' <summary>
    ''' Localized checkbox text, fixed at construction time. For columns that share one resource, it
    ''' equals IntestazioneColonna.
    ''' </summary>
    Public ReadOnly Property IntestazioneCheckBox As String
        Get
            Return IntestazioneCheckBox_internal
        End Get
    End Property

    ''' <summary>
    ''' Rebuilt on each read by putting "Mostra" in front of the internal name. For example,
    ''' TELEFONO gives "MostraTelefono" and TELEFONO_2 gives "MostraTelefono2". Because it uses
    ''' NomeColonna rather than a caption, the key is the same in every UI language.
    ''' </summary>
    Public ReadOnly Property ChiaveRegistroMostra As String
        Get
            Return "Mostra" & NomeColonna_internal
        End Get
    End Property

    ''' <summary>
    ''' The only state with a public setter. Assigning it only stores the value; it raises no event
    ''' and does not touch the order or processed marker.
    ''' </summary>
    Public Property SwMostraColonna As Boolean
        Get
            Return SwMostraColonna_internal
        End Get
        Set(value As Boolean)
            SwMostraColonna_internal = value
        End Set
    End Property

    ''' <summary>
    ''' Read-only view of the deleted flag; it is False for every instance built by the constructor
    ''' shown here.
    ''' </summary>
    Public ReadOnly Property SwColonnaEliminata As Boolean
        Get
            Return SwColonnaEliminata_internal
        End Get
    End Property

    ''' <summary>
    ''' Returns -1 until ForzaOrdineColonna is called, and the last value passed to it after that.
    ''' </summary>
    Public ReadOnly Property OrdineColonna As Integer
        Get
            Return OrdineColonna_internal
        End Get
    End Property

    ''' <summary>
    ''' Reflects the last value passed to SpuntaSwColonnaProcessata, and False before any call.
    ''' </summary>
    Public ReadOnly Property SwColonnaProcessata As Boolean
        Get
            Return SwColonnaProcessata_internal
        End Get
    End Property

    ''' <summary>
    ''' Accepts any integer without a range or uniqueness check, so keeping orders distinct across
    ''' columns is up to the caller. Passing -1, or any negative number, makes the column look like
    ''' it has no order to code that treats -1 as "unassigned".
    ''' </summary>
    Public Sub ForzaOrdineColonna(ByVal NuovoOrdine As Integer)
        OrdineColonna_internal = NuovoOrdine
    End Sub

    ''' <summary>
    ''' Stores the given value as is, true or false. Repeated calls simply overwrite it, so clearing
    ''' the marker needs an explicit call with False.
    ''' </summary>
    Public Sub SpuntaSwColonnaProcessata(ByVal Valore As Boolean)
        SwColonnaProcessata_internal = Valore
    End Sub

#End Region 'Proprietà

End Class
