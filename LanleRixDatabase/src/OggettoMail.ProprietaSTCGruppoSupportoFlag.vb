' Exposes, as read-only properties of OggettoMail, two parallel sets of values: STC_ members for
' the current values and STC_VP_ members for the previous values. Every getter first calls a bulk
' loader and then returns a backing _internal field. The bulk loader is
' CaricaDatiPostazioneContattoTicketSupporto or its _ValoriPrecedenti twin, or
' CaricaDatiPostazione for the operator image and description members. Descriptions and minutes
' that need a second lookup are fetched lazily: a per-set boolean switch is checked, set to True,
' and only then is the lookup routine called with identifier fields and the output fields it
' fills. Members that share one switch also share one lookup, so the first read of any of them
' fills all of its siblings at once.
Partial Class OggettoMail

    ''' <summary>
    ''' Previous-values priority minutes. The bulk loader runs first, on every read, ahead of the
    ''' lookup that reads STC_VP_SIDContratto_internal and STC_VP_SIDPriorità_internal, so those
    ''' identifiers come from the loaded previous values.
    ''' </summary>
    Public ReadOnly Property STC_VP_MinutiPrimaAssegnazione() As Int16
        Get
            CaricaDatiPostazioneContattoTicketSupporto_ValoriPrecedenti()
            ' STC_VP_SWDatiPrioritàCaricati_internal is shared with STC_VP_MinutiPrimaLavorazione
            ' and STC_VP_MinutiChiusura, so one lookup serves all three. For example, if
            ' STC_VP_MinutiChiusura is read first, it sets the switch to True, and a later read
            ' here goes straight to the Return.
            If Not STC_VP_SWDatiPrioritàCaricati_internal Then
                ' The switch is raised before the call. If CaricaDatiPriorità throws, later reads
                ' do not retry the lookup and simply return what the fields hold.
                STC_VP_SWDatiPrioritàCaricati_internal = True
                ' The lookup receives the organization, the previous contract and the previous
                ' priority identifiers. It also receives the description field and the three
                ' minute fields that this getter and its two siblings return.
                CaricaDatiPriorità(GB_SIDOrganizzazione_internal, STC_VP_SIDContratto_internal, STC_VP_SIDPriorità_internal, STC_VP_DescrizionePriorità_internal, STC_VP_MinutiPrimaAssegnazione_internal, STC_VP_MinutiPrimaLavorazione_internal, STC_VP_MinutiChiusura_internal)
            End If
            Return STC_VP_MinutiPrimaAssegnazione_internal
        End Get
    End Property

    ''' <summary>
    ''' Current-values counterpart of the priority minutes. It touches only STC_ switches and
    ''' fields, never the STC_VP_ ones, so the two sets load and cache independently of each other.
    ''' </summary>
    Public ReadOnly Property STC_MinutiPrimaLavorazione() As Int16
        Get
            CaricaDatiPostazioneContattoTicketSupporto()
            ' This switch is shared with STC_MinutiChiusura. Whichever of the two is read first
            ' triggers the single CaricaDatiPriorità call for the current set.
            If Not STC_SWDatiPrioritàCaricati_internal Then
                STC_SWDatiPrioritàCaricati_internal = True
                CaricaDatiPriorità(GB_SIDOrganizzazione_internal, STC_SIDContratto_internal, STC_SIDPriorità_internal, STC_DescrizionePriorità_internal, STC_MinutiPrimaAssegnazione_internal, STC_MinutiPrimaLavorazione_internal, STC_MinutiChiusura_internal)
            End If
            Return STC_MinutiPrimaLavorazione_internal
        End Get
    End Property

    ''' <summary>
    ''' Same previous-values lookup and switch as STC_VP_MinutiPrimaAssegnazione; only the returned
    ''' field differs.
    ''' </summary>
    Public ReadOnly Property STC_VP_MinutiPrimaLavorazione() As Int16
        Get
            CaricaDatiPostazioneContattoTicketSupporto_ValoriPrecedenti()
            If Not STC_VP_SWDatiPrioritàCaricati_internal Then
                STC_VP_SWDatiPrioritàCaricati_internal = True
                CaricaDatiPriorità(GB_SIDOrganizzazione_internal, STC_VP_SIDContratto_internal, STC_VP_SIDPriorità_internal, STC_VP_DescrizionePriorità_internal, STC_VP_MinutiPrimaAssegnazione_internal, STC_VP_MinutiPrimaLavorazione_internal, STC_VP_MinutiChiusura_internal)
            End If
            Return STC_VP_MinutiPrimaLavorazione_internal
        End Get
    End Property

    ''' <summary>
    ''' Shares the current-set priority switch. Keep its argument list identical to
    ''' STC_MinutiPrimaLavorazione, because whichever getter runs first decides the values both
    ''' return.
    ''' </summary>
    Public ReadOnly Property STC_MinutiChiusura() As Int16
        Get
            CaricaDatiPostazioneContattoTicketSupporto()
            If Not STC_SWDatiPrioritàCaricati_internal Then
                STC_SWDatiPrioritàCaricati_internal = True
                CaricaDatiPriorità(GB_SIDOrganizzazione_internal, STC_SIDContratto_internal, STC_SIDPriorità_internal, STC_DescrizionePriorità_internal, STC_MinutiPrimaAssegnazione_internal, STC_MinutiPrimaLavorazione_internal, STC_MinutiChiusura_internal)
            End If
            Return STC_MinutiChiusura_internal
        End Get
    End Property

    ''' <summary>
    ''' Third member of the previous-values priority trio; after any one of the three has run, this
    ''' getter skips the lookup.
    ''' </summary>
    Public ReadOnly Property STC_VP_MinutiChiusura() As Int16
        Get
            CaricaDatiPostazioneContattoTicketSupporto_ValoriPrecedenti()
            If Not STC_VP_SWDatiPrioritàCaricati_internal Then
                STC_VP_SWDatiPrioritàCaricati_internal = True
                CaricaDatiPriorità(GB_SIDOrganizzazione_internal, STC_VP_SIDContratto_internal, STC_VP_SIDPriorità_internal, STC_VP_DescrizionePriorità_internal, STC_VP_MinutiPrimaAssegnazione_internal, STC_VP_MinutiPrimaLavorazione_internal, STC_VP_MinutiChiusura_internal)
            End If
            Return STC_VP_MinutiChiusura_internal
        End Get
    End Property

    ''' <summary>
    ''' Pass-through: the coverage identifier comes straight from the bulk loader, with no switch
    ''' and no second lookup.
    ''' </summary>
    Public ReadOnly Property STC_SIDCopertura() As SqlTypes.SqlGuid
        Get
            CaricaDatiPostazioneContattoTicketSupporto()
            Return STC_SIDCopertura_internal
        End Get
    End Property
    ''' <summary>
    ''' Previous-values coverage identifier, taken as loaded by the _ValoriPrecedenti loader.
    ''' </summary>
    Public ReadOnly Property STC_VP_SIDCopertura() As SqlTypes.SqlGuid
        Get
            CaricaDatiPostazioneContattoTicketSupporto_ValoriPrecedenti()
            Return STC_VP_SIDCopertura_internal
        End Get
    End Property

    ''' <summary>
    ''' The coverage description lookup receives both the contract identifier and the coverage
    ''' identifier, so it depends on both fields filled by the bulk loader.
    ''' </summary>
    Public ReadOnly Property STC_DescrizioneCopertura() As SqlTypes.SqlString
        Get
            CaricaDatiPostazioneContattoTicketSupporto()
            ' This switch is separate from the priority one, so reading priority data does not
            ' load the coverage description, and reading the coverage description does not load
            ' priority data.
            If Not STC_SWDatiCoperturaCaricati_internal Then
                STC_SWDatiCoperturaCaricati_internal = True
                CaricaDatiCopertura(GB_SIDOrganizzazione_internal, STC_SIDContratto_internal, STC_SIDCopertura_internal, STC_DescrizioneCopertura_internal)
            End If
            Return STC_DescrizioneCopertura_internal
        End Get
    End Property

    ''' <summary>
    ''' Previous-values coverage description, cached under STC_VP_SWDatiCoperturaCaricati_internal,
    ''' independently of the current set.
    ''' </summary>
    Public ReadOnly Property STC_VP_DescrizioneCopertura() As SqlTypes.SqlString
        Get
            CaricaDatiPostazioneContattoTicketSupporto_ValoriPrecedenti()
            If Not STC_VP_SWDatiCoperturaCaricati_internal Then
                STC_VP_SWDatiCoperturaCaricati_internal = True
                CaricaDatiCopertura(GB_SIDOrganizzazione_internal, STC_VP_SIDContratto_internal, STC_VP_SIDCopertura_internal, STC_VP_DescrizioneCopertura_internal)
            End If
            Return STC_VP_DescrizioneCopertura_internal
        End Get
    End Property

    ''' <summary>
    ''' Type-1 identifier as loaded; the description getter below uses it as the key of its lookup.
    ''' </summary>
    Public ReadOnly Property STC_SIDTipoGruppoSupporto1() As SqlTypes.SqlGuid
        Get
            CaricaDatiPostazioneContattoTicketSupporto()
            Return STC_SIDTipoGruppoSupporto1_internal
        End Get
    End Property
    Public ReadOnly Property STC_VP_SIDTipoGruppoSupporto1() As SqlTypes.SqlGuid
        Get
            CaricaDatiPostazioneContattoTicketSupporto_ValoriPrecedenti()
            Return STC_VP_SIDTipoGruppoSupporto1_internal
        End Get
    End Property

    ''' <summary>
    ''' The type-1 description lookup is keyed only by the organization and the type-1 identifier.
    ''' </summary>
    Public ReadOnly Property STC_DescrizioneTipoGruppoSupporto1() As SqlTypes.SqlString
        Get
            CaricaDatiPostazioneContattoTicketSupporto()
            ' This file never lowers the switch. Once the description has been fetched, later
            ' reads return it without consulting STC_SIDTipoGruppoSupporto1_internal again.
            If Not STC_SwDatiTipoGruppoSupporto1Caricati_internal Then
                STC_SwDatiTipoGruppoSupporto1Caricati_internal = True
                CaricaDatiTipoGruppoSupporto1(GB_SIDOrganizzazione_internal, STC_SIDTipoGruppoSupporto1_internal, STC_DescrizioneTipoGruppoSupporto1_internal)
            End If
            Return STC_DescrizioneTipoGruppoSupporto1_internal
        End Get
    End Property

    ''' <summary>
    ''' Previous-values type-1 description, with its own switch and its own output field.
    ''' </summary>
    Public ReadOnly Property STC_VP_DescrizioneTipoGruppoSupporto1() As SqlTypes.SqlString
        Get
            CaricaDatiPostazioneContattoTicketSupporto_ValoriPrecedenti()
            If Not STC_VP_SwDatiTipoGruppoSupporto1Caricati_internal Then
                STC_VP_SwDatiTipoGruppoSupporto1Caricati_internal = True
                CaricaDatiTipoGruppoSupporto1(GB_SIDOrganizzazione_internal, STC_VP_SIDTipoGruppoSupporto1_internal, STC_VP_DescrizioneTipoGruppoSupporto1_internal)
            End If
            Return STC_VP_DescrizioneTipoGruppoSupporto1_internal
        End Get
    End Property

    ''' <summary>
    ''' Type-2 identifier as loaded. It is also one of the keys of the support group lookup further
    ''' down.
    ''' </summary>
    Public ReadOnly Property STC_SIDTipoGruppoSupporto2() As SqlTypes.SqlGuid
        Get
            CaricaDatiPostazioneContattoTicketSupporto()
            Return STC_SIDTipoGruppoSupporto2_internal
        End Get
    End Property
    Public ReadOnly Property STC_VP_SIDTipoGruppoSupporto2() As SqlTypes.SqlGuid
        Get
            CaricaDatiPostazioneContattoTicketSupporto_ValoriPrecedenti()
            Return STC_VP_SIDTipoGruppoSupporto2_internal
        End Get
    End Property

    ''' <summary>
    ''' The type-2 description lookup takes the type-1 identifier as well as the type-2 identifier,
    ''' so both must be loaded before it runs.
    ''' </summary>
    Public ReadOnly Property STC_DescrizioneTipoGruppoSupporto2() As SqlTypes.SqlString
        Get
            CaricaDatiPostazioneContattoTicketSupporto()
            If Not STC_SwDatiTipoGruppoSupporto2Caricati_internal Then
                STC_SwDatiTipoGruppoSupporto2Caricati_internal = True
                CaricaDatiTipoGruppoSupporto2(GB_SIDOrganizzazione_internal, STC_SIDTipoGruppoSupporto1_internal, STC_SIDTipoGruppoSupporto2_internal, STC_DescrizioneTipoGruppoSupporto2_internal)
            End If
            Return STC_DescrizioneTipoGruppoSupporto2_internal
        End Get
    End Property

    ''' <summary>
    ''' Previous-values type-2 description, keyed by the previous type-1 and type-2 identifiers.
    ''' </summary>
    Public ReadOnly Property STC_VP_DescrizioneTipoGruppoSupporto2() As SqlTypes.SqlString
        Get
            CaricaDatiPostazioneContattoTicketSupporto_ValoriPrecedenti()
            If Not STC_VP_SwDatiTipoGruppoSupporto2Caricati_internal Then
                STC_VP_SwDatiTipoGruppoSupporto2Caricati_internal = True
                CaricaDatiTipoGruppoSupporto2(GB_SIDOrganizzazione_internal, STC_VP_SIDTipoGruppoSupporto1_internal, STC_VP_SIDTipoGruppoSupporto2_internal, STC_VP_DescrizioneTipoGruppoSupporto2_internal)
            End If
            Return STC_VP_DescrizioneTipoGruppoSupporto2_internal
        End Get
    End Property

    ''' <summary>
    ''' Group identifier as loaded. Together with both type identifiers it keys
    ''' CaricaDatiGruppoSupporto.
    ''' </summary>
    Public ReadOnly Property STC_SIDGruppoSupporto() As SqlTypes.SqlGuid
        Get
            CaricaDatiPostazioneContattoTicketSupporto()
            Return STC_SIDGruppoSupporto_internal
        End Get
    End Property
    Public ReadOnly Property STC_VP_SIDGruppoSupporto() As SqlTypes.SqlGuid
        Get
            CaricaDatiPostazioneContattoTicketSupporto_ValoriPrecedenti()
            Return STC_VP_SIDGruppoSupporto_internal
        End Get
    End Property

    ''' <summary>
    ''' The group description, e-mail and telephone all come from one CaricaDatiGruppoSupporto call,
    ''' keyed by type 1, type 2 and the group identifier.
    ''' </summary>
    Public ReadOnly Property STC_DescrizioneGruppoSupporto() As SqlTypes.SqlString
        Get
            CaricaDatiPostazioneContattoTicketSupporto()
            ' STC_SwDatiGruppoSupportoCaricati_internal is shared by three getters. For example,
            ' reading STC_eMailGruppoSupporto first also fills the description and telephone, so
            ' this getter then returns without another lookup.
            If Not STC_SwDatiGruppoSupportoCaricati_internal Then
                STC_SwDatiGruppoSupportoCaricati_internal = True
                CaricaDatiGruppoSupporto(GB_SIDOrganizzazione_internal, STC_SIDTipoGruppoSupporto1_internal, STC_SIDTipoGruppoSupporto2_internal, STC_SIDGruppoSupporto_internal, STC_DescrizioneGruppoSupporto_internal, STC_eMailGruppoSupporto_internal, STC_TelefonoGruppoSupporto_internal)
            End If
            Return STC_DescrizioneGruppoSupporto_internal
        End Get
    End Property

    ''' <summary>
    ''' Previous-values group description. It shares STC_VP_SwDatiGruppoSupportoCaricati_internal
    ''' with the previous e-mail and telephone getters.
    ''' </summary>
    Public ReadOnly Property STC_VP_DescrizioneGruppoSupporto() As SqlTypes.SqlString
        Get
            CaricaDatiPostazioneContattoTicketSupporto_ValoriPrecedenti()
            If Not STC_VP_SwDatiGruppoSupportoCaricati_internal Then
                STC_VP_SwDatiGruppoSupportoCaricati_internal = True
                CaricaDatiGruppoSupporto(GB_SIDOrganizzazione_internal, STC_VP_SIDTipoGruppoSupporto1_internal, STC_VP_SIDTipoGruppoSupporto2_internal, STC_VP_SIDGruppoSupporto_internal, STC_VP_DescrizioneGruppoSupporto_internal, STC_VP_eMailGruppoSupporto_internal, STC_VP_TelefonoGruppoSupporto_internal)
            End If
            Return STC_VP_DescrizioneGruppoSupporto_internal
        End Get
    End Property

    ''' <summary>
    ''' Same call and switch as STC_DescrizioneGruppoSupporto. The three getters pass identical
    ''' argument lists, since whichever runs first fills the fields all three return.
    ''' </summary>
    Public ReadOnly Property STC_eMailGruppoSupporto() As SqlTypes.SqlString
        Get
            CaricaDatiPostazioneContattoTicketSupporto()
            If Not STC_SwDatiGruppoSupportoCaricati_internal Then
                STC_SwDatiGruppoSupportoCaricati_internal = True
                CaricaDatiGruppoSupporto(GB_SIDOrganizzazione_internal, STC_SIDTipoGruppoSupporto1_internal, STC_SIDTipoGruppoSupporto2_internal, STC_SIDGruppoSupporto_internal, STC_DescrizioneGruppoSupporto_internal, STC_eMailGruppoSupporto_internal, STC_TelefonoGruppoSupporto_internal)
            End If
            Return STC_eMailGruppoSupporto_internal
        End Get
    End Property

    ''' <summary>
    ''' Previous-values e-mail, filled by the same shared lookup as the previous description and
    ''' telephone.
    ''' </summary>
    Public ReadOnly Property STC_VP_eMailGruppoSupporto() As SqlTypes.SqlString
        Get
            CaricaDatiPostazioneContattoTicketSupporto_ValoriPrecedenti()
            If Not STC_VP_SwDatiGruppoSupportoCaricati_internal Then
                STC_VP_SwDatiGruppoSupportoCaricati_internal = True
                CaricaDatiGruppoSupporto(GB_SIDOrganizzazione_internal, STC_VP_SIDTipoGruppoSupporto1_internal, STC_VP_SIDTipoGruppoSupporto2_internal, STC_VP_SIDGruppoSupporto_internal, STC_VP_DescrizioneGruppoSupporto_internal, STC_VP_eMailGruppoSupporto_internal, STC_VP_TelefonoGruppoSupporto_internal)
            End If
            Return STC_VP_eMailGruppoSupporto_internal
        End Get
    End Property

    ''' <summary>
    ''' Third user of the current-set group switch; it returns the telephone field filled by the
    ''' shared lookup.
    ''' </summary>
    Public ReadOnly Property STC_TelefonoGruppoSupporto() As SqlTypes.SqlString
        Get
            CaricaDatiPostazioneContattoTicketSupporto()
            If Not STC_SwDatiGruppoSupportoCaricati_internal Then
                STC_SwDatiGruppoSupportoCaricati_internal = True
                CaricaDatiGruppoSupporto(GB_SIDOrganizzazione_internal, STC_SIDTipoGruppoSupporto1_internal, STC_SIDTipoGruppoSupporto2_internal, STC_SIDGruppoSupporto_internal, STC_DescrizioneGruppoSupporto_internal, STC_eMailGruppoSupporto_internal, STC_TelefonoGruppoSupporto_internal)
            End If
            Return STC_TelefonoGruppoSupporto_internal
        End Get
    End Property

    ''' <summary>
    ''' Previous-values telephone; once any previous group getter has run, it skips the lookup.
    ''' </summary>
    Public ReadOnly Property STC_VP_TelefonoGruppoSupporto() As SqlTypes.SqlString
        Get
            CaricaDatiPostazioneContattoTicketSupporto_ValoriPrecedenti()
            If Not STC_VP_SwDatiGruppoSupportoCaricati_internal Then
                STC_VP_SwDatiGruppoSupportoCaricati_internal = True
                CaricaDatiGruppoSupporto(GB_SIDOrganizzazione_internal, STC_VP_SIDTipoGruppoSupporto1_internal, STC_VP_SIDTipoGruppoSupporto2_internal, STC_VP_SIDGruppoSupporto_internal, STC_VP_DescrizioneGruppoSupporto_internal, STC_VP_eMailGruppoSupporto_internal, STC_VP_TelefonoGruppoSupporto_internal)
            End If
            Return STC_VP_TelefonoGruppoSupporto_internal
        End Get
    End Property

    ''' <summary>
    ''' Each of the three flags exposes its identifier and notes directly from the bulk loader; only
    ''' its description needs a lookup.
    ''' </summary>
    Public ReadOnly Property STC_SIDFlag1Postazione() As SqlTypes.SqlGuid
        Get
            CaricaDatiPostazioneContattoTicketSupporto()
            Return STC_SIDFlag1Postazione_internal
        End Get
    End Property
    Public ReadOnly Property STC_VP_SIDFlag1Postazione() As SqlTypes.SqlGuid
        Get
            CaricaDatiPostazioneContattoTicketSupporto_ValoriPrecedenti()
            Return STC_VP_SIDFlag1Postazione_internal
        End Get
    End Property

    ''' <summary>
    ''' Notes are returned as loaded, with no switch and no secondary lookup.
    ''' </summary>
    Public ReadOnly Property STC_NoteFlag1Postazione() As SqlTypes.SqlString
        Get
            CaricaDatiPostazioneContattoTicketSupporto()
            Return STC_NoteFlag1Postazione_internal
        End Get
    End Property
    Public ReadOnly Property STC_VP_NoteFlag1Postazione() As SqlTypes.SqlString
        Get
            CaricaDatiPostazioneContattoTicketSupporto_ValoriPrecedenti()
            Return STC_VP_NoteFlag1Postazione_internal
        End Get
    End Property

    ''' <summary>
    ''' The flag-1 description lookup is keyed by the organization and the flag identifier, and is
    ''' cached under a switch used only by flag 1.
    ''' </summary>
    Public ReadOnly Property STC_DescrizioneFlag1Postazione() As SqlTypes.SqlString
        Get
            CaricaDatiPostazioneContattoTicketSupporto()
            If Not STC_SwDatiFlag1PostazioneCaricati_internal Then
                STC_SwDatiFlag1PostazioneCaricati_internal = True
                CaricaDatiFlag1Postazione(GB_SIDOrganizzazione_internal, STC_SIDFlag1Postazione_internal, STC_DescrizioneFlag1Postazione_internal)
            End If
            Return STC_DescrizioneFlag1Postazione_internal
        End Get
    End Property

    ''' <summary>
    ''' Previous-values flag-1 description, cached independently of the current one.
    ''' </summary>
    Public ReadOnly Property STC_VP_DescrizioneFlag1Postazione() As SqlTypes.SqlString
        Get
            CaricaDatiPostazioneContattoTicketSupporto_ValoriPrecedenti()
            If Not STC_VP_SwDatiFlag1PostazioneCaricati_internal Then
                STC_VP_SwDatiFlag1PostazioneCaricati_internal = True
                CaricaDatiFlag1Postazione(GB_SIDOrganizzazione_internal, STC_VP_SIDFlag1Postazione_internal, STC_VP_DescrizioneFlag1Postazione_internal)
            End If
            Return STC_VP_DescrizioneFlag1Postazione_internal
        End Get
    End Property
    ''' <summary>
    ''' Flag 2 follows the same pattern as flag 1, with its own fields and switches.
    ''' </summary>
    Public ReadOnly Property STC_SIDFlag2Postazione() As SqlTypes.SqlGuid
        Get
            CaricaDatiPostazioneContattoTicketSupporto()
            Return STC_SIDFlag2Postazione_internal
        End Get
    End Property
    Public ReadOnly Property STC_VP_SIDFlag2Postazione() As SqlTypes.SqlGuid
        Get
            CaricaDatiPostazioneContattoTicketSupporto_ValoriPrecedenti()
            Return STC_VP_SIDFlag2Postazione_internal
        End Get
    End Property

    Public ReadOnly Property STC_NoteFlag2Postazione() As SqlTypes.SqlString
        Get
            CaricaDatiPostazioneContattoTicketSupporto()
            Return STC_NoteFlag2Postazione_internal
        End Get
    End Property

    Public ReadOnly Property STC_VP_NoteFlag2Postazione() As SqlTypes.SqlString
        Get
            CaricaDatiPostazioneContattoTicketSupporto_ValoriPrecedenti()
            Return STC_VP_NoteFlag2Postazione_internal
        End Get
    End Property

    ''' <summary>
    ''' The flag-2 description uses CaricaDatiFlag2Postazione and its own switch, so loading flag 1
    ''' never loads flag 2.
    ''' </summary>
    Public ReadOnly Property STC_DescrizioneFlag2Postazione() As SqlTypes.SqlString
        Get
            CaricaDatiPostazioneContattoTicketSupporto()
            If Not STC_SwDatiFlag2PostazioneCaricati_internal Then
                STC_SwDatiFlag2PostazioneCaricati_internal = True
                CaricaDatiFlag2Postazione(GB_SIDOrganizzazione_internal, STC_SIDFlag2Postazione_internal, STC_DescrizioneFlag2Postazione_internal)
            End If
            Return STC_DescrizioneFlag2Postazione_internal
        End Get
    End Property

    ''' <summary>
    ''' Previous-values flag-2 description, keyed by the previous flag-2 identifier.
    ''' </summary>
    Public ReadOnly Property STC_VP_DescrizioneFlag2Postazione() As SqlTypes.SqlString
        Get
            CaricaDatiPostazioneContattoTicketSupporto_ValoriPrecedenti()
            If Not STC_VP_SwDatiFlag2PostazioneCaricati_internal Then
                STC_VP_SwDatiFlag2PostazioneCaricati_internal = True
                CaricaDatiFlag2Postazione(GB_SIDOrganizzazione_internal, STC_VP_SIDFlag2Postazione_internal, STC_VP_DescrizioneFlag2Postazione_internal)
            End If
            Return STC_VP_DescrizioneFlag2Postazione_internal
        End Get
    End Property
    ''' <summary>
    ''' Flag 3 repeats the flag pattern once more, with separate fields and switches.
    ''' </summary>
    Public ReadOnly Property STC_SIDFlag3Postazione() As SqlTypes.SqlGuid
        Get
            CaricaDatiPostazioneContattoTicketSupporto()
            Return STC_SIDFlag3Postazione_internal
        End Get
    End Property
    Public ReadOnly Property STC_VP_SIDFlag3Postazione() As SqlTypes.SqlGuid
        Get
            CaricaDatiPostazioneContattoTicketSupporto_ValoriPrecedenti()
            Return STC_VP_SIDFlag3Postazione_internal
        End Get
    End Property

    Public ReadOnly Property STC_NoteFlag3Postazione() As SqlTypes.SqlString
        Get
            CaricaDatiPostazioneContattoTicketSupporto()
            Return STC_NoteFlag3Postazione_internal
        End Get
    End Property

    Public ReadOnly Property STC_VP_NoteFlag3Postazione() As SqlTypes.SqlString
        Get
            CaricaDatiPostazioneContattoTicketSupporto_ValoriPrecedenti()
            Return STC_VP_NoteFlag3Postazione_internal
        End Get
    End Property

    ''' <summary>
    ''' The flag-3 description is resolved by CaricaDatiFlag3Postazione the first time it is read,
    ''' then served from the field.
    ''' </summary>
    Public ReadOnly Property STC_DescrizioneFlag3Postazione() As SqlTypes.SqlString
        Get
            CaricaDatiPostazioneContattoTicketSupporto()
            If Not STC_SwDatiFlag3PostazioneCaricati_internal Then
                STC_SwDatiFlag3PostazioneCaricati_internal = True
                CaricaDatiFlag3Postazione(GB_SIDOrganizzazione_internal, STC_SIDFlag3Postazione_internal, STC_DescrizioneFlag3Postazione_internal)
            End If
            Return STC_DescrizioneFlag3Postazione_internal
        End Get
    End Property

    ''' <summary>
    ''' Previous-values flag-3 description, with its own switch.
    ''' </summary>
    Public ReadOnly Property STC_VP_DescrizioneFlag3Postazione() As SqlTypes.SqlString
        Get
            CaricaDatiPostazioneContattoTicketSupporto_ValoriPrecedenti()
            If Not STC_VP_SwDatiFlag3PostazioneCaricati_internal Then
                STC_VP_SwDatiFlag3PostazioneCaricati_internal = True
                CaricaDatiFlag3Postazione(GB_SIDOrganizzazione_internal, STC_VP_SIDFlag3Postazione_internal, STC_VP_DescrizioneFlag3Postazione_internal)
            End If
            Return STC_VP_DescrizioneFlag3Postazione_internal
        End Get
    End Property

    ''' <summary>
    ''' Login of the modifying operator as loaded. The image and description getters below read this
    ''' property rather than the field.
    ''' </summary>
    Public ReadOnly Property STC_LoginOperatoreModifica() As SqlTypes.SqlString
        Get
            CaricaDatiPostazioneContattoTicketSupporto()
            Return STC_LoginOperatoreModifica_internal
        End Get
    End Property

    Public ReadOnly Property STC_VP_LoginOperatoreModifica() As SqlTypes.SqlString
        Get
            CaricaDatiPostazioneContattoTicketSupporto_ValoriPrecedenti()
            Return STC_VP_LoginOperatoreModifica_internal
        End Get
    End Property

    ''' <summary>
    ''' This getter first calls CaricaDatiPostazione. Reading STC_LoginOperatoreModifica as an
    ''' argument then calls CaricaDatiPostazioneContattoTicketSupporto, so both loaders run before
    ''' CaricaImmagine64Operatore.
    ''' </summary>
    Public ReadOnly Property STC_LoginOperatoreModifica_Immagine64() As String
        Get
            CaricaDatiPostazione()
            If Not STC_SwDatiLoginOperatoreModifica_Immagine64_Caricata_internal Then
                STC_SwDatiLoginOperatoreModifica_Immagine64_Caricata_internal = True
                ' The organization is passed through the public GB_SIDOrganizzazione property,
                ' unlike the other lookups in this file, which pass GB_SIDOrganizzazione_internal.
                CaricaImmagine64Operatore(GB_SIDOrganizzazione, STC_LoginOperatoreModifica, STC_LoginOperatoreModifica_Immagine64_internal)
            End If
            Return STC_LoginOperatoreModifica_Immagine64_internal
        End Get
    End Property

    ''' <summary>
    ''' Previous-values twin. CaricaDatiPostazione_ValoriPrecedenti runs first, and then reading
    ''' STC_VP_LoginOperatoreModifica triggers the previous-values loader for these members.
    ''' </summary>
    Public ReadOnly Property STC_VP_LoginOperatoreModifica_Immagine64() As String
        Get
            CaricaDatiPostazione_ValoriPrecedenti()
            If Not STC_VP_SwDatiLoginOperatoreModifica_Immagine64_Caricata_internal Then
                STC_VP_SwDatiLoginOperatoreModifica_Immagine64_Caricata_internal = True
                CaricaImmagine64Operatore(GB_SIDOrganizzazione, STC_VP_LoginOperatoreModifica, STC_VP_LoginOperatoreModifica_Immagine64_internal)
            End If
            Return STC_VP_LoginOperatoreModifica_Immagine64_internal
        End Get
    End Property

    ''' <summary>
    ''' The operator description has its own switch, separate from the image switch, so each of the
    ''' two lookups runs at most once per set in this file.
    ''' </summary>
    Public ReadOnly Property STC_LoginOperatoreModifica_Descrizione() As String
        Get
            CaricaDatiPostazione()
            If Not STC_SwDatiLoginOperatoreModifica_Descrizione_Caricata_internal Then
                STC_SwDatiLoginOperatoreModifica_Descrizione_Caricata_internal = True
                CaricaDescrizioneOperatore(GB_SIDOrganizzazione, STC_LoginOperatoreModifica, STC_LoginOperatoreModifica_Descrizione_internal)
            End If
            Return STC_LoginOperatoreModifica_Descrizione_internal
        End Get
    End Property

    ''' <summary>
    ''' Previous-values operator description, keyed by the previous modifying login.
    ''' </summary>
    Public ReadOnly Property STC_VP_LoginOperatoreModifica_Descrizione() As String
        Get
            CaricaDatiPostazione_ValoriPrecedenti()
            If Not STC_VP_SwDatiLoginOperatoreModifica_Descrizione_Caricata_internal Then
                STC_VP_SwDatiLoginOperatoreModifica_Descrizione_Caricata_internal = True
                CaricaDescrizioneOperatore(GB_SIDOrganizzazione, STC_VP_LoginOperatoreModifica, STC_VP_LoginOperatoreModifica_Descrizione_internal)
            End If
            Return STC_VP_LoginOperatoreModifica_Descrizione_internal
        End Get
    End Property

    ''' <summary>
    ''' Modification date as loaded. SqlDateTime can hold Null, and reading .Value on a Null
    ''' instance throws, so check IsNull first.
    ''' </summary>
    Public ReadOnly Property STC_DataModifica() As SqlTypes.SqlDateTime
        Get
            CaricaDatiPostazioneContattoTicketSupporto()
            Return STC_DataModifica_internal
        End Get
    End Property
    Public ReadOnly Property STC_VP_DataModifica() As SqlTypes.SqlDateTime
        Get
            CaricaDatiPostazioneContattoTicketSupporto_ValoriPrecedenti()
            Return STC_VP_DataModifica_internal
        End Get
    End Property
    ''' <summary>
    ''' Creation login as loaded; the creation image and description getters read it through this
    ''' property.
    ''' </summary>
    Public ReadOnly Property STC_LoginOperatoreCreazione() As SqlTypes.SqlString
        Get
            CaricaDatiPostazioneContattoTicketSupporto()
            Return STC_LoginOperatoreCreazione_internal
        End Get
    End Property

    ''' <summary>
    ''' Same two-loader sequence as STC_LoginOperatoreModifica_Immagine64, with the creation login
    ''' as the key.
    ''' </summary>
    Public ReadOnly Property STC_LoginOperatoreCreazione_Immagine64() As String
        Get
            CaricaDatiPostazione()
            If Not STC_SwDatiLoginOperatoreCreazione_Immagine64_Caricata_internal Then
                STC_SwDatiLoginOperatoreCreazione_Immagine64_Caricata_internal = True
                CaricaImmagine64Operatore(GB_SIDOrganizzazione, STC_LoginOperatoreCreazione, STC_LoginOperatoreCreazione_Immagine64_internal)
            End If
            Return STC_LoginOperatoreCreazione_Immagine64_internal
        End Get
    End Property

    ''' <summary>
    ''' Creation operator description, with its own switch, resolved once and then served from the
    ''' field.
    ''' </summary>
    Public ReadOnly Property STC_LoginOperatoreCreazione_Descrizione() As String
        Get
            CaricaDatiPostazione()
            If Not STC_SwDatiLoginOperatoreCreazione_Descrizione_Caricata_internal Then
                STC_SwDatiLoginOperatoreCreazione_Descrizione_Caricata_internal = True
                CaricaDescrizioneOperatore(GB_SIDOrganizzazione, STC_LoginOperatoreCreazione, STC_LoginOperatoreCreazione_Descrizione_internal)
            End If
            Return STC_LoginOperatoreCreazione_Descrizione_internal
        End Get
    End Property

    ''' <summary>
    ''' Creation date as loaded. Like the other Sql-typed members it can be Null, so check IsNull
    ''' before reading Value.
    ''' </summary>
    Public ReadOnly Property STC_DataCreazione() As SqlTypes.SqlDateTime
        Get
            CaricaDatiPostazioneContattoTicketSupporto()
            Return STC_DataCreazione_internal
        End Get
    End Property

End Class
