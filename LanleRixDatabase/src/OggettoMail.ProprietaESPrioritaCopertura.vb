' Exposes the Enterprise service data of a mail object as read-only properties in two parallel
' sets: ES_ values, filled by CaricaDatiServizioEnterprise, and ES_VP_ values, filled by
' CaricaDatiServizioEnterprise_ValoriPrecedenti. Every getter first calls its set's base loader.
' The SID identifiers come straight from that load. Descriptions, ticket counts and minutes need a
' second lookup (contract, priority, coverage, support group type), keyed by the organization SID
' plus identifiers from the same set. Each lookup runs at most once per set, guarded by a Sw flag,
' so the first getter read fills the fields its siblings return. The two sets never share a flag
' or a backing field.
Partial Friend Class OggettoMail

#Region " ES - Servizio Enterprise "

#Region " ES Total "

    ''' <summary>
    ''' The base VP load runs before the contract lookup, so ES_VP_SIDContratto_internal holds
    ''' whatever that load left in it when it is passed on as the key.
    ''' </summary>
    Public ReadOnly Property ES_VP_DataScadenzaContratto() As SqlTypes.SqlDateTime
        Get
            CaricaDatiServizioEnterprise_ValoriPrecedenti()
            If Not ES_VP_SwDatiContrattoCaricati_internal Then
                ' The flag is raised before the call. If CaricaDatiContratto throws, later reads
                ' of any ES_VP_ contract getter skip the lookup and return the fields as they
                ' stand.
                ES_VP_SwDatiContrattoCaricati_internal = True
                ' All seven VP contract fields are handed to one call, and the getters then return
                ' those same fields. A single lookup therefore serves the expiry date, the three
                ' ticket counters and the notes of this set.
                CaricaDatiContratto(GB_SIDOrganizzazione_internal, _
                    ES_VP_SIDContratto_internal, _
                    ES_VP_DescrizioneContratto_internal, _
                    ES_VP_DataScadenzaContratto_internal, _
                    ES_VP_NumeroTicketMax_internal, _
                    ES_VP_NumeroTicketUsati_internal, _
                    ES_VP_NumeroTicketResidui_internal, _
                    ES_VP_NoteContratto_internal)
            End If
            ' Only the base loader call repeats on later reads. Whether it reloads anything is up
            ' to that method; the contract lookup itself does not run again.
            Return ES_VP_DataScadenzaContratto_internal
        End Get
    End Property

    ''' <summary>
    ''' Shares ES_SwDatiContrattoCaricati_internal with the other ES_ contract getters. For example,
    ''' reading ES_NumeroTicketMax first finds the flag False, runs the lookup and sets it True; a
    ''' later read of this property finds it True and returns the cached count, so there is one
    ''' lookup in total.
    ''' </summary>
    Public ReadOnly Property ES_NumeroTicketUsati() As Integer
        Get
            CaricaDatiServizioEnterprise()
            If Not ES_SwDatiContrattoCaricati_internal Then
                ES_SwDatiContrattoCaricati_internal = True
                ' Same seven-argument call as the VP getters but with the ES_ fields, so the two
                ' sets are looked up independently under the same organization SID.
                CaricaDatiContratto(GB_SIDOrganizzazione_internal, _
                    ES_SIDContratto_internal, _
                    ES_DescrizioneContratto_internal, _
                    ES_DataScadenzaContratto_internal, _
                    ES_NumeroTicketMax_internal, _
                    ES_NumeroTicketUsati_internal, _
                    ES_NumeroTicketResidui_internal, _
                    ES_NoteContratto_internal)
            End If
            ' Returns the counter exactly as the lookup left it; nothing here adjusts or validates
            ' it.
            Return ES_NumeroTicketUsati_internal
        End Get
    End Property

    ''' <summary>
    ''' Previous-set counterpart of ES_NumeroTicketUsati. It triggers the VP contract lookup only if
    ''' no other ES_VP_ contract getter has already done so.
    ''' </summary>
    Public ReadOnly Property ES_VP_NumeroTicketUsati() As Integer
        Get
            CaricaDatiServizioEnterprise_ValoriPrecedenti()
            If Not ES_VP_SwDatiContrattoCaricati_internal Then
                ES_VP_SwDatiContrattoCaricati_internal = True
                CaricaDatiContratto(GB_SIDOrganizzazione_internal, _
                    ES_VP_SIDContratto_internal, _
                    ES_VP_DescrizioneContratto_internal, _
                    ES_VP_DataScadenzaContratto_internal, _
                    ES_VP_NumeroTicketMax_internal, _
                    ES_VP_NumeroTicketUsati_internal, _
                    ES_VP_NumeroTicketResidui_internal, _
                    ES_VP_NoteContratto_internal)
            End If
            Return ES_VP_NumeroTicketUsati_internal
        End Get
    End Property

    ''' <summary>
    ''' The ceiling is read from the same cached contract lookup as the used and remaining counts,
    ''' so all three reflect one load.
    ''' </summary>
    Public ReadOnly Property ES_NumeroTicketMax() As Integer
        Get
            CaricaDatiServizioEnterprise()
            If Not ES_SwDatiContrattoCaricati_internal Then
                ES_SwDatiContrattoCaricati_internal = True
                CaricaDatiContratto(GB_SIDOrganizzazione_internal, _
                    ES_SIDContratto_internal, _
                    ES_DescrizioneContratto_internal, _
                    ES_DataScadenzaContratto_internal, _
                    ES_NumeroTicketMax_internal, _
                    ES_NumeroTicketUsati_internal, _
                    ES_NumeroTicketResidui_internal, _
                    ES_NoteContratto_internal)
            End If
            Return ES_NumeroTicketMax_internal
        End Get
    End Property

    ''' <summary>
    ''' VP ticket ceiling; it shares the VP contract flag, so its value comes from the same lookup
    ''' as ES_VP_DataScadenzaContratto.
    ''' </summary>
    Public ReadOnly Property ES_VP_NumeroTicketMax() As Integer
        Get
            CaricaDatiServizioEnterprise_ValoriPrecedenti()
            If Not ES_VP_SwDatiContrattoCaricati_internal Then
                ES_VP_SwDatiContrattoCaricati_internal = True
                CaricaDatiContratto(GB_SIDOrganizzazione_internal, _
                    ES_VP_SIDContratto_internal, _
                    ES_VP_DescrizioneContratto_internal, _
                    ES_VP_DataScadenzaContratto_internal, _
                    ES_VP_NumeroTicketMax_internal, _
                    ES_VP_NumeroTicketUsati_internal, _
                    ES_VP_NumeroTicketResidui_internal, _
                    ES_VP_NoteContratto_internal)
            End If
            Return ES_VP_NumeroTicketMax_internal
        End Get
    End Property

    ''' <summary>
    ''' Returned as loaded, not computed here from the maximum and used counts. If the stored
    ''' numbers disagree, this getter does not reconcile them.
    ''' </summary>
    Public ReadOnly Property ES_NumeroTicketResidui() As Integer
        Get
            CaricaDatiServizioEnterprise()
            If Not ES_SwDatiContrattoCaricati_internal Then
                ES_SwDatiContrattoCaricati_internal = True
                CaricaDatiContratto(GB_SIDOrganizzazione_internal, _
                    ES_SIDContratto_internal, _
                    ES_DescrizioneContratto_internal, _
                    ES_DataScadenzaContratto_internal, _
                    ES_NumeroTicketMax_internal, _
                    ES_NumeroTicketUsati_internal, _
                    ES_NumeroTicketResidui_internal, _
                    ES_NoteContratto_internal)
            End If
            Return ES_NumeroTicketResidui_internal
        End Get
    End Property

    ''' <summary>
    ''' VP remaining tickets, taken from the same single VP contract lookup as the other ES_VP_
    ''' counters.
    ''' </summary>
    Public ReadOnly Property ES_VP_NumeroTicketResidui() As Integer
        Get
            CaricaDatiServizioEnterprise_ValoriPrecedenti()
            If Not ES_VP_SwDatiContrattoCaricati_internal Then
                ES_VP_SwDatiContrattoCaricati_internal = True
                CaricaDatiContratto(GB_SIDOrganizzazione_internal, _
                    ES_VP_SIDContratto_internal, _
                    ES_VP_DescrizioneContratto_internal, _
                    ES_VP_DataScadenzaContratto_internal, _
                    ES_VP_NumeroTicketMax_internal, _
                    ES_VP_NumeroTicketUsati_internal, _
                    ES_VP_NumeroTicketResidui_internal, _
                    ES_VP_NoteContratto_internal)
            End If
            Return ES_VP_NumeroTicketResidui_internal
        End Get
    End Property

    ''' <summary>
    ''' SqlString rather than String, so a database null can reach the caller as SqlString.Null
    ''' instead of being turned into an empty string here.
    ''' </summary>
    Public ReadOnly Property ES_NoteContratto() As SqlTypes.SqlString
        Get
            CaricaDatiServizioEnterprise()
            If Not ES_SwDatiContrattoCaricati_internal Then
                ES_SwDatiContrattoCaricati_internal = True
                CaricaDatiContratto(GB_SIDOrganizzazione_internal, _
                    ES_SIDContratto_internal, _
                    ES_DescrizioneContratto_internal, _
                    ES_DataScadenzaContratto_internal, _
                    ES_NumeroTicketMax_internal, _
                    ES_NumeroTicketUsati_internal, _
                    ES_NumeroTicketResidui_internal, _
                    ES_NoteContratto_internal)
            End If
            Return ES_NoteContratto_internal
        End Get
    End Property

    ''' <summary>
    ''' VP contract notes, with the same flag and the same one-time lookup as the other ES_VP_
    ''' contract getters.
    ''' </summary>
    Public ReadOnly Property ES_VP_NoteContratto() As SqlTypes.SqlString
        Get
            CaricaDatiServizioEnterprise_ValoriPrecedenti()
            If Not ES_VP_SwDatiContrattoCaricati_internal Then
                ES_VP_SwDatiContrattoCaricati_internal = True
                CaricaDatiContratto(GB_SIDOrganizzazione_internal, _
                    ES_VP_SIDContratto_internal, _
                    ES_VP_DescrizioneContratto_internal, _
                    ES_VP_DataScadenzaContratto_internal, _
                    ES_VP_NumeroTicketMax_internal, _
                    ES_VP_NumeroTicketUsati_internal, _
                    ES_VP_NumeroTicketResidui_internal, _
                    ES_VP_NoteContratto_internal)
            End If
            Return ES_VP_NoteContratto_internal
        End Get
    End Property

    ''' <summary>
    ''' Identifier only: it comes from the base load with no flag and no second lookup, and it is
    ''' the key CaricaDatiPriorità uses for the description and minutes.
    ''' </summary>
    Public ReadOnly Property ES_SIDPriorità() As SqlTypes.SqlGuid
        Get
            CaricaDatiServizioEnterprise()
            Return ES_SIDPriorità_internal
        End Get
    End Property

    ''' <summary>
    ''' VP priority identifier, straight from the VP base load; it keys the VP priority lookup.
    ''' </summary>
    Public ReadOnly Property ES_VP_SIDPriorità() As SqlTypes.SqlGuid
        Get
            CaricaDatiServizioEnterprise_ValoriPrecedenti()
            Return ES_VP_SIDPriorità_internal
        End Get
    End Property

    ''' <summary>
    ''' Priority lookup keyed by organization, contract SID and priority SID. This getter does not
    ''' call CaricaDatiContratto first, so it passes ES_SIDContratto_internal as it stands after the
    ''' base load and any earlier contract read.
    ''' </summary>
    Public ReadOnly Property ES_DescrizionePriorità() As String
        Get
            CaricaDatiServizioEnterprise()
            If Not ES_SWDatiPrioritàCaricati_internal Then
                ES_SWDatiPrioritàCaricati_internal = True
                ' One call covers the description and the three minute values.
                ' ES_SWDatiPrioritàCaricati_internal is shared by all four getters, so whichever
                ' is read first does the lookup.
                CaricaDatiPriorità(GB_SIDOrganizzazione_internal, ES_SIDContratto_internal, ES_SIDPriorità_internal, _
                    ES_DescrizionePriorità_internal, ES_MinutiPrimaAssegnazione_internal, _
                    ES_MinutiPrimaLavorazione_internal, ES_MinutiChiusura_internal)
            End If
            Return ES_DescrizionePriorità_internal
        End Get
    End Property

    ''' <summary>
    ''' VP priority description, looked up with the VP contract and VP priority SIDs under its own
    ''' VP flag.
    ''' </summary>
    Public ReadOnly Property ES_VP_DescrizionePriorità() As String
        Get
            CaricaDatiServizioEnterprise_ValoriPrecedenti()
            If Not ES_VP_SWDatiPrioritàCaricati_internal Then
                ES_VP_SWDatiPrioritàCaricati_internal = True
                CaricaDatiPriorità(GB_SIDOrganizzazione_internal, ES_VP_SIDContratto_internal, ES_VP_SIDPriorità_internal, _
                    ES_VP_DescrizionePriorità_internal, ES_VP_MinutiPrimaAssegnazione_internal, _
                    ES_VP_MinutiPrimaLavorazione_internal, ES_VP_MinutiChiusura_internal)
            End If
            Return ES_VP_DescrizionePriorità_internal
        End Get
    End Property

    ''' <summary>
    ''' Short limits each stored minute value to 32767, which is about 22 days.
    ''' </summary>
    Public ReadOnly Property ES_MinutiPrimaAssegnazione() As Short
        Get
            CaricaDatiServizioEnterprise()
            If Not ES_SWDatiPrioritàCaricati_internal Then
                ES_SWDatiPrioritàCaricati_internal = True
                ' If this getter is read first, the description is fetched along with the minutes,
                ' because the flag guards all four fields together.
                CaricaDatiPriorità(GB_SIDOrganizzazione_internal, ES_SIDContratto_internal, ES_SIDPriorità_internal, _
                    ES_DescrizionePriorità_internal, ES_MinutiPrimaAssegnazione_internal, _
                    ES_MinutiPrimaLavorazione_internal, ES_MinutiChiusura_internal)
            End If
            Return ES_MinutiPrimaAssegnazione_internal
        End Get
    End Property

    ''' <summary>
    ''' VP minutes before assignment, from the VP priority lookup keyed by
    ''' ES_VP_SIDContratto_internal and ES_VP_SIDPriorità_internal.
    ''' </summary>
    Public ReadOnly Property ES_VP_MinutiPrimaAssegnazione() As Short
        Get
            CaricaDatiServizioEnterprise_ValoriPrecedenti()
            If Not ES_VP_SWDatiPrioritàCaricati_internal Then
                ES_VP_SWDatiPrioritàCaricati_internal = True
                CaricaDatiPriorità(GB_SIDOrganizzazione_internal, ES_VP_SIDContratto_internal, ES_VP_SIDPriorità_internal, _
                    ES_VP_DescrizionePriorità_internal, ES_VP_MinutiPrimaAssegnazione_internal, _
                    ES_VP_MinutiPrimaLavorazione_internal, ES_VP_MinutiChiusura_internal)
            End If
            Return ES_VP_MinutiPrimaAssegnazione_internal
        End Get
    End Property

    ''' <summary>
    ''' Minutes before work starts, from the same one-time ES_ priority lookup as the description
    ''' and the other two minute values.
    ''' </summary>
    Public ReadOnly Property ES_MinutiPrimaLavorazione() As Short
        Get
            CaricaDatiServizioEnterprise()
            If Not ES_SWDatiPrioritàCaricati_internal Then
                ES_SWDatiPrioritàCaricati_internal = True
                CaricaDatiPriorità(GB_SIDOrganizzazione_internal, ES_SIDContratto_internal, ES_SIDPriorità_internal, _
                    ES_DescrizionePriorità_internal, ES_MinutiPrimaAssegnazione_internal, _
                    ES_MinutiPrimaLavorazione_internal, ES_MinutiChiusura_internal)
            End If
            Return ES_MinutiPrimaLavorazione_internal
        End Get
    End Property

    ''' <summary>
    ''' VP minutes before work starts, sharing the VP priority flag with the other three VP priority
    ''' getters.
    ''' </summary>
    Public ReadOnly Property ES_VP_MinutiPrimaLavorazione() As Short
        Get
            CaricaDatiServizioEnterprise_ValoriPrecedenti()
            If Not ES_VP_SWDatiPrioritàCaricati_internal Then
                ES_VP_SWDatiPrioritàCaricati_internal = True
                CaricaDatiPriorità(GB_SIDOrganizzazione_internal, ES_VP_SIDContratto_internal, ES_VP_SIDPriorità_internal, _
                    ES_VP_DescrizionePriorità_internal, ES_VP_MinutiPrimaAssegnazione_internal, _
                    ES_VP_MinutiPrimaLavorazione_internal, ES_VP_MinutiChiusura_internal)
            End If
            Return ES_VP_MinutiPrimaLavorazione_internal
        End Get
    End Property

    ''' <summary>
    ''' Closing minutes, from the ES_ priority lookup; like the other minute values it is a Short.
    ''' </summary>
    Public ReadOnly Property ES_MinutiChiusura() As Short
        Get
            CaricaDatiServizioEnterprise()
            If Not ES_SWDatiPrioritàCaricati_internal Then
                ES_SWDatiPrioritàCaricati_internal = True
                CaricaDatiPriorità(GB_SIDOrganizzazione_internal, ES_SIDContratto_internal, ES_SIDPriorità_internal, _
                    ES_DescrizionePriorità_internal, ES_MinutiPrimaAssegnazione_internal, _
                    ES_MinutiPrimaLavorazione_internal, ES_MinutiChiusura_internal)
            End If
            Return ES_MinutiChiusura_internal
        End Get
    End Property

    ''' <summary>
    ''' VP closing minutes; once any VP priority getter has run, this returns the cached field
    ''' without another lookup.
    ''' </summary>
    Public ReadOnly Property ES_VP_MinutiChiusura() As Short
        Get
            CaricaDatiServizioEnterprise_ValoriPrecedenti()
            If Not ES_VP_SWDatiPrioritàCaricati_internal Then
                ES_VP_SWDatiPrioritàCaricati_internal = True
                CaricaDatiPriorità(GB_SIDOrganizzazione_internal, ES_VP_SIDContratto_internal, ES_VP_SIDPriorità_internal, _
                    ES_VP_DescrizionePriorità_internal, ES_VP_MinutiPrimaAssegnazione_internal, _
                    ES_VP_MinutiPrimaLavorazione_internal, ES_VP_MinutiChiusura_internal)
            End If
            Return ES_VP_MinutiChiusura_internal
        End Get
    End Property

    ''' <summary>
    ''' Coverage identifier from the base load, with no lookup; it keys CaricaDatiCopertura below.
    ''' </summary>
    Public ReadOnly Property ES_SIDCopertura() As SqlTypes.SqlGuid
        Get
            CaricaDatiServizioEnterprise()
            Return ES_SIDCopertura_internal
        End Get
    End Property

    Public ReadOnly Property ES_VP_SIDCopertura() As SqlTypes.SqlGuid
        Get
            CaricaDatiServizioEnterprise_ValoriPrecedenti()
            Return ES_VP_SIDCopertura_internal
        End Get
    End Property

    ''' <summary>
    ''' Coverage lookup keyed by organization, contract SID and coverage SID. It fills only the
    ''' description, under a flag of its own separate from the contract and priority flags.
    ''' </summary>
    Public ReadOnly Property ES_DescrizioneCopertura() As String
        Get
            CaricaDatiServizioEnterprise()
            If Not ES_SWDatiCoperturaCaricati_internal Then
                ES_SWDatiCoperturaCaricati_internal = True
                ' The contract SID is passed as it stands after the base load; this getter does
                ' not run the contract lookup first.
                CaricaDatiCopertura(GB_SIDOrganizzazione_internal, ES_SIDContratto_internal, ES_SIDCopertura_internal, _
                    ES_DescrizioneCopertura_internal)
            End If
            Return ES_DescrizioneCopertura_internal
        End Get
    End Property

    ''' <summary>
    ''' VP coverage description, looked up with the VP contract and VP coverage SIDs.
    ''' </summary>
    Public ReadOnly Property ES_VP_DescrizioneCopertura() As String
        Get
            CaricaDatiServizioEnterprise_ValoriPrecedenti()
            If Not ES_VP_SWDatiCoperturaCaricati_internal Then
                ES_VP_SWDatiCoperturaCaricati_internal = True
                CaricaDatiCopertura(GB_SIDOrganizzazione_internal, ES_VP_SIDContratto_internal, ES_VP_SIDCopertura_internal, _
                    ES_VP_DescrizioneCopertura_internal)
            End If
            Return ES_VP_DescrizioneCopertura_internal
        End Get
    End Property

    ''' <summary>
    ''' First-level support group type identifier from the base load; it also keys the second-level
    ''' lookup below.
    ''' </summary>
    Public ReadOnly Property ES_SIDTipoGruppoSupporto1() As SqlTypes.SqlGuid
        Get
            CaricaDatiServizioEnterprise()
            Return ES_SIDTipoGruppoSupporto1_internal
        End Get
    End Property

    Public ReadOnly Property ES_VP_SIDTipoGruppoSupporto1() As SqlTypes.SqlGuid
        Get
            CaricaDatiServizioEnterprise_ValoriPrecedenti()
            Return ES_VP_SIDTipoGruppoSupporto1_internal
        End Get
    End Property

    ''' <summary>
    ''' This lookup takes only the organization SID and the type-1 SID, with no contract, unlike the
    ''' priority and coverage lookups.
    ''' </summary>
    Public ReadOnly Property ES_DescrizioneTipoGruppoSupporto1() As String
        Get
            CaricaDatiServizioEnterprise()
            If Not ES_SwDatiTipoGruppoSupporto1Caricati_internal Then
                ES_SwDatiTipoGruppoSupporto1Caricati_internal = True
                CaricaDatiTipoGruppoSupporto1(GB_SIDOrganizzazione_internal, ES_SIDTipoGruppoSupporto1_internal, _
                    ES_DescrizioneTipoGruppoSupporto1_internal)
            End If
            Return ES_DescrizioneTipoGruppoSupporto1_internal
        End Get
    End Property

    ''' <summary>
    ''' VP first-level type description, under its own VP flag.
    ''' </summary>
    Public ReadOnly Property ES_VP_DescrizioneTipoGruppoSupporto1() As String
        Get
            CaricaDatiServizioEnterprise_ValoriPrecedenti()
            If Not ES_VP_SwDatiTipoGruppoSupporto1Caricati_internal Then
                ES_VP_SwDatiTipoGruppoSupporto1Caricati_internal = True
                CaricaDatiTipoGruppoSupporto1(GB_SIDOrganizzazione_internal, ES_VP_SIDTipoGruppoSupporto1_internal, _
                    ES_VP_DescrizioneTipoGruppoSupporto1_internal)
            End If
            Return ES_VP_DescrizioneTipoGruppoSupporto1_internal
        End Get
    End Property

    ''' <summary>
    ''' Second-level type identifier from the base load, returned without any lookup.
    ''' </summary>
    Public ReadOnly Property ES_SIDTipoGruppoSupporto2() As SqlTypes.SqlGuid
        Get
            CaricaDatiServizioEnterprise()
            Return ES_SIDTipoGruppoSupporto2_internal
        End Get
    End Property

    Public ReadOnly Property ES_VP_SIDTipoGruppoSupporto2() As SqlTypes.SqlGuid
        Get
            CaricaDatiServizioEnterprise_ValoriPrecedenti()
            Return ES_VP_SIDTipoGruppoSupporto2_internal
        End Get
    End Property

    ''' <summary>
    ''' The second-level lookup is keyed by both the type-1 and the type-2 SID, so its description
    ''' depends on the type-1 value of the same set being right.
    ''' </summary>
    Public ReadOnly Property ES_DescrizioneTipoGruppoSupporto2() As String
        Get
            CaricaDatiServizioEnterprise()
            If Not ES_SwDatiTipoGruppoSupporto2Caricati_internal Then
                ES_SwDatiTipoGruppoSupporto2Caricati_internal = True
                ' Both SIDs come from the ES_ set; mixing in a VP value here would look up a
                ' type-2 under a different type-1.
                CaricaDatiTipoGruppoSupporto2(GB_SIDOrganizzazione_internal, ES_SIDTipoGruppoSupporto1_internal, _
                    ES_SIDTipoGruppoSupporto2_internal, ES_DescrizioneTipoGruppoSupporto2_internal)
            End If
            Return ES_DescrizioneTipoGruppoSupporto2_internal
        End Get
    End Property

    ''' <summary>
    ''' VP second-level description, keyed by the VP type-1 and type-2 SIDs under its own flag.
    ''' </summary>
    Public ReadOnly Property ES_VP_DescrizioneTipoGruppoSupporto2() As String
        Get
            CaricaDatiServizioEnterprise_ValoriPrecedenti()
            If Not ES_VP_SwDatiTipoGruppoSupporto2Caricati_internal Then
                ES_VP_SwDatiTipoGruppoSupporto2Caricati_internal = True
                CaricaDatiTipoGruppoSupporto2(GB_SIDOrganizzazione_internal, ES_VP_SIDTipoGruppoSupporto1_internal, _
                    ES_VP_SIDTipoGruppoSupporto2_internal, ES_VP_DescrizioneTipoGruppoSupporto2_internal)
            End If
            Return ES_VP_DescrizioneTipoGruppoSupporto2_internal
        End Get
    End Property

    ''' <summary>
    ''' Support group identifier, returned straight from the base load with no further lookup or
    ''' flag.
    ''' </summary>
    Public ReadOnly Property ES_SIDGruppoSupporto() As SqlTypes.SqlGuid
        Get
            CaricaDatiServizioEnterprise()
            Return ES_SIDGruppoSupporto_internal
        End Get
    End Property

    ''' <summary>
    ''' VP support group identifier, returned straight from the VP base load.
    ''' </summary>
    Public ReadOnly Property ES_VP_SIDGruppoSupporto() As SqlTypes.SqlGuid
        Get
            CaricaDatiServizioEnterprise_ValoriPrecedenti()
            Return ES_VP_SIDGruppoSupporto_internal
        End Get
    End Property

#End Region

#End Region

End Class
