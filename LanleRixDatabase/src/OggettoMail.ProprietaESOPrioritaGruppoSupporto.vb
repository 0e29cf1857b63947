' Exposes lazily loaded contract, priority, coverage and support-group details of the mail object
' as read-only properties, in two parallel sets: ESO_ and ESO_VP_ (previous values). Every getter
' first calls the pair of loaders for its set, then, for descriptive data, checks a per-group
' flag, sets it and calls one Carica routine with the organization SID, the key SIDs and the
' target fields of the whole group. Properties of one group share a flag, so the first read of any
' of them triggers the load and later reads reuse the cached fields. The code is compiled only
' when CONFIG differs from "DataLayer".
#If CONFIG <> "DataLayer" Then

Imports System.Data.SqlClient
Imports System.Data.SqlTypes

Partial Class OggettoMail



    ''' <summary>
    ''' The VP_ getters use only ESO_VP_ fields and flags and the _ValoriPrecedenti loaders, so the
    ''' previous-value set is cached apart from the current set; the only input the two sets share
    ''' is GB_SIDOrganizzazione_internal.
    ''' </summary>
    Public ReadOnly Property ESO_VP_NumeroTicketMax() As Integer
        Get
            ' Both loaders run before the contract flag is checked, so the contract SID handed to
            ' CaricaDatiContratto is whatever they have left in ESO_VP_SIDContratto_internal by
            ' then.
            CaricaDatiServizioEnterprise_ValoriPrecedenti()
            CaricaDatiPostazioneProprietarioServizioEnterprise_ValoriPrecedenti()
            ' The flag is set to True before CaricaDatiContratto runs. If that call throws, later
            ' reads skip the load and return whatever the contract fields hold at that moment.
            If ESO_VP_SwDatiContrattoCaricati_internal = False Then
                ESO_VP_SwDatiContrattoCaricati_internal = True
                ' A single call supplies every contract field (description, expiry date, maximum,
                ' used and remaining ticket counts, notes), which is why one flag guards them all.
                CaricaDatiContratto(GB_SIDOrganizzazione_internal, ESO_VP_SIDContratto_internal, ESO_VP_DescrizioneContratto_internal _
                                  , ESO_VP_DataScadenzaContratto_internal, ESO_VP_NumeroTicketMax_internal, ESO_VP_NumeroTicketUsati_internal, ESO_VP_NumeroTicketResidui_internal, ESO_VP_NoteContratto_internal)
            End If
            Return ESO_VP_NumeroTicketMax_internal
        End Get
    End Property

    ''' <summary>
    ''' Same contract-loading pattern as the VP_ getters, but on the current-value fields and flag,
    ''' so reading this property leaves the VP_ contract data unloaded.
    ''' </summary>
    Public ReadOnly Property ESO_NumeroTicketResidui() As Integer
        Get
            CaricaDatiServizioEnterprise()
            CaricaDatiPostazioneProprietarioServizioEnterprise()
            ' ESO_SwDatiContrattoCaricati_internal is shared with ESO_NoteContratto. Reading this
            ' property first and then the notes makes exactly one CaricaDatiContratto call, and
            ' the second getter just returns the field already filled.
            If ESO_SwDatiContrattoCaricati_internal = False Then
                ESO_SwDatiContrattoCaricati_internal = True
                CaricaDatiContratto(GB_SIDOrganizzazione_internal, ESO_SIDContratto_internal, ESO_DescrizioneContratto_internal _
                                  , ESO_DataScadenzaContratto_internal, ESO_NumeroTicketMax_internal, ESO_NumeroTicketUsati_internal, ESO_NumeroTicketResidui_internal, ESO_NoteContratto_internal)
            End If
            Return ESO_NumeroTicketResidui_internal
        End Get
    End Property

    ''' <summary>
    ''' Uses the same ESO_VP_SwDatiContrattoCaricati_internal flag as ESO_VP_NumeroTicketMax, so
    ''' whichever of them is read first performs the single previous-value contract load.
    ''' </summary>
    Public ReadOnly Property ESO_VP_NumeroTicketResidui() As Integer
        Get
            CaricaDatiServizioEnterprise_ValoriPrecedenti()
            CaricaDatiPostazioneProprietarioServizioEnterprise_ValoriPrecedenti()
            If ESO_VP_SwDatiContrattoCaricati_internal = False Then
                ESO_VP_SwDatiContrattoCaricati_internal = True
                CaricaDatiContratto(GB_SIDOrganizzazione_internal, ESO_VP_SIDContratto_internal, ESO_VP_DescrizioneContratto_internal _
                                  , ESO_VP_DataScadenzaContratto_internal, ESO_VP_NumeroTicketMax_internal, ESO_VP_NumeroTicketUsati_internal, ESO_VP_NumeroTicketResidui_internal, ESO_VP_NoteContratto_internal)
            End If
            Return ESO_VP_NumeroTicketResidui_internal
        End Get
    End Property

    ''' <summary>
    ''' The notes come back as SqlString, so a caller can get a database null here and should test
    ''' IsNull before reading Value.
    ''' </summary>
    Public ReadOnly Property ESO_NoteContratto() As SqlString
        Get
            CaricaDatiServizioEnterprise()
            CaricaDatiPostazioneProprietarioServizioEnterprise()
            If ESO_SwDatiContrattoCaricati_internal = False Then
                ESO_SwDatiContrattoCaricati_internal = True
                CaricaDatiContratto(GB_SIDOrganizzazione_internal, ESO_SIDContratto_internal, ESO_DescrizioneContratto_internal _
                                  , ESO_DataScadenzaContratto_internal, ESO_NumeroTicketMax_internal, ESO_NumeroTicketUsati_internal, ESO_NumeroTicketResidui_internal, ESO_NoteContratto_internal)
            End If
            Return ESO_NoteContratto_internal
        End Get
    End Property

    ''' <summary>
    ''' Previous-value counterpart of ESO_NoteContratto, filled by the same CaricaDatiContratto call
    ''' that supplies the VP_ ticket counts.
    ''' </summary>
    Public ReadOnly Property ESO_VP_NoteContratto() As SqlString
        Get
            CaricaDatiServizioEnterprise_ValoriPrecedenti()
            CaricaDatiPostazioneProprietarioServizioEnterprise_ValoriPrecedenti()
            If ESO_VP_SwDatiContrattoCaricati_internal = False Then
                ESO_VP_SwDatiContrattoCaricati_internal = True
                CaricaDatiContratto(GB_SIDOrganizzazione_internal, ESO_VP_SIDContratto_internal, ESO_VP_DescrizioneContratto_internal _
                                  , ESO_VP_DataScadenzaContratto_internal, ESO_VP_NumeroTicketMax_internal, ESO_VP_NumeroTicketUsati_internal, ESO_VP_NumeroTicketResidui_internal, ESO_VP_NoteContratto_internal)
            End If
            Return ESO_VP_NoteContratto_internal
        End Get
    End Property


    ''' <summary>
    ''' Key-only getters like this one load no details. They return the field as it stands once the
    ''' two loaders have run, and they do not touch any Sw flag.
    ''' </summary>
    Public ReadOnly Property ESO_SIDPriorità() As SqlGuid
        Get
            CaricaDatiServizioEnterprise()
            CaricaDatiPostazioneProprietarioServizioEnterprise()
            Return ESO_SIDPriorità_internal
        End Get
    End Property

    ''' <summary>
    ''' Returns the previous priority SID. Later, CaricaDatiPriorità also receives it as the key for
    ''' the VP_ priority details.
    ''' </summary>
    Public ReadOnly Property ESO_VP_SIDPriorità() As SqlGuid
        Get
            CaricaDatiServizioEnterprise_ValoriPrecedenti()
            CaricaDatiPostazioneProprietarioServizioEnterprise_ValoriPrecedenti()
            Return ESO_VP_SIDPriorità_internal
        End Get
    End Property

    ''' <summary>
    ''' Description and the three minute thresholds share ESO_SWDatiPrioritàCaricati_internal. For
    ''' example, reading ESO_DescrizionePriorità and then ESO_MinutiChiusura makes one
    ''' CaricaDatiPriorità call, and the second getter returns the cached Short.
    ''' </summary>
    Public ReadOnly Property ESO_DescrizionePriorità() As String
        Get
            CaricaDatiServizioEnterprise()
            CaricaDatiPostazioneProprietarioServizioEnterprise()
            If ESO_SWDatiPrioritàCaricati_internal = False Then
                ESO_SWDatiPrioritàCaricati_internal = True
                ' The priority lookup is keyed by organization, contract SID and priority SID
                ' together, yet this getter does not run the contract load. The contract SID used
                ' is the value present after the two loaders.
                CaricaDatiPriorità(GB_SIDOrganizzazione_internal, ESO_SIDContratto_internal, ESO_SIDPriorità_internal _
                                 , ESO_DescrizionePriorità_internal, ESO_MinutiPrimaAssegnazione_internal, ESO_MinutiPrimaLavorazione_internal, ESO_MinutiChiusura_internal)
            End If
            Return ESO_DescrizionePriorità_internal
        End Get
    End Property

    ''' <summary>
    ''' The VP_ priority details use their own flag, so loading the current priority does not fill
    ''' these fields, and loading these does not fill the current ones.
    ''' </summary>
    Public ReadOnly Property ESO_VP_DescrizionePriorità() As String
        Get
            CaricaDatiServizioEnterprise_ValoriPrecedenti()
            CaricaDatiPostazioneProprietarioServizioEnterprise_ValoriPrecedenti()
            If ESO_VP_SWDatiPrioritàCaricati_internal = False Then
                ESO_VP_SWDatiPrioritàCaricati_internal = True
                CaricaDatiPriorità(GB_SIDOrganizzazione_internal, ESO_VP_SIDContratto_internal, ESO_VP_SIDPriorità_internal _
                                 , ESO_VP_DescrizionePriorità_internal, ESO_VP_MinutiPrimaAssegnazione_internal, ESO_VP_MinutiPrimaLavorazione_internal, ESO_VP_MinutiChiusura_internal)
            End If
            Return ESO_VP_DescrizionePriorità_internal
        End Get
    End Property

    ''' <summary>
    ''' The minute values are Short, so each fits in the range -32768 to 32767. Any narrowing from
    ''' the stored value happens inside CaricaDatiPriorità.
    ''' </summary>
    Public ReadOnly Property ESO_MinutiPrimaAssegnazione() As Short
        Get
            CaricaDatiServizioEnterprise()
            CaricaDatiPostazioneProprietarioServizioEnterprise()
            If ESO_SWDatiPrioritàCaricati_internal = False Then
                ESO_SWDatiPrioritàCaricati_internal = True
                CaricaDatiPriorità(GB_SIDOrganizzazione_internal, ESO_SIDContratto_internal, ESO_SIDPriorità_internal _
                                 , ESO_DescrizionePriorità_internal, ESO_MinutiPrimaAssegnazione_internal, ESO_MinutiPrimaLavorazione_internal, ESO_MinutiChiusura_internal)
            End If
            Return ESO_MinutiPrimaAssegnazione_internal
        End Get
    End Property

    ''' <summary>
    ''' Filled by the same VP_ priority call as ESO_VP_DescrizionePriorità. Whichever of the four
    ''' VP_ priority getters is read first triggers it.
    ''' </summary>
    Public ReadOnly Property ESO_VP_MinutiPrimaAssegnazione() As Short
        Get
            CaricaDatiServizioEnterprise_ValoriPrecedenti()
            CaricaDatiPostazioneProprietarioServizioEnterprise_ValoriPrecedenti()
            If ESO_VP_SWDatiPrioritàCaricati_internal = False Then
                ESO_VP_SWDatiPrioritàCaricati_internal = True
                CaricaDatiPriorità(GB_SIDOrganizzazione_internal, ESO_VP_SIDContratto_internal, ESO_VP_SIDPriorità_internal _
                                 , ESO_VP_DescrizionePriorità_internal, ESO_VP_MinutiPrimaAssegnazione_internal, ESO_VP_MinutiPrimaLavorazione_internal, ESO_VP_MinutiChiusura_internal)
            End If
            Return ESO_VP_MinutiPrimaAssegnazione_internal
        End Get
    End Property

    ''' <summary>
    ''' Shares both the flag and the load call with the other current-priority getters, so this
    ''' getter adds no query of its own once any of them has been read.
    ''' </summary>
    Public ReadOnly Property ESO_MinutiPrimaLavorazione() As Short
        Get
            CaricaDatiServizioEnterprise()
            CaricaDatiPostazioneProprietarioServizioEnterprise()
            If ESO_SWDatiPrioritàCaricati_internal = False Then
                ESO_SWDatiPrioritàCaricati_internal = True
                CaricaDatiPriorità(GB_SIDOrganizzazione_internal, ESO_SIDContratto_internal, ESO_SIDPriorità_internal _
                                 , ESO_DescrizionePriorità_internal, ESO_MinutiPrimaAssegnazione_internal, ESO_MinutiPrimaLavorazione_internal, ESO_MinutiChiusura_internal)
            End If
            Return ESO_MinutiPrimaLavorazione_internal
        End Get
    End Property
    ''' <summary>
    ''' Previous-value minutes before processing, returned from the field that the shared VP_
    ''' priority load writes.
    ''' </summary>
    Public ReadOnly Property ESO_VP_MinutiPrimaLavorazione() As Short
        Get
            CaricaDatiServizioEnterprise_ValoriPrecedenti()
            CaricaDatiPostazioneProprietarioServizioEnterprise_ValoriPrecedenti()
            If ESO_VP_SWDatiPrioritàCaricati_internal = False Then
                ESO_VP_SWDatiPrioritàCaricati_internal = True
                CaricaDatiPriorità(GB_SIDOrganizzazione_internal, ESO_VP_SIDContratto_internal, ESO_VP_SIDPriorità_internal _
                                 , ESO_VP_DescrizionePriorità_internal, ESO_VP_MinutiPrimaAssegnazione_internal, ESO_VP_MinutiPrimaLavorazione_internal, ESO_VP_MinutiChiusura_internal)
            End If
            Return ESO_VP_MinutiPrimaLavorazione_internal
        End Get
    End Property

    ''' <summary>
    ''' Last of the current-priority getters. If the load was skipped because the flag was already
    ''' set, the value returned is whatever the field held before.
    ''' </summary>
    Public ReadOnly Property ESO_MinutiChiusura() As Short
        Get
            CaricaDatiServizioEnterprise()
            CaricaDatiPostazioneProprietarioServizioEnterprise()
            If ESO_SWDatiPrioritàCaricati_internal = False Then
                ESO_SWDatiPrioritàCaricati_internal = True
                CaricaDatiPriorità(GB_SIDOrganizzazione_internal, ESO_SIDContratto_internal, ESO_SIDPriorità_internal _
                                 , ESO_DescrizionePriorità_internal, ESO_MinutiPrimaAssegnazione_internal, ESO_MinutiPrimaLavorazione_internal, ESO_MinutiChiusura_internal)
            End If
            Return ESO_MinutiChiusura_internal
        End Get
    End Property
    ''' <summary>
    ''' Previous-value closure minutes, taken from the same single VP_ priority load as the other
    ''' three VP_ priority fields.
    ''' </summary>
    Public ReadOnly Property ESO_VP_MinutiChiusura() As Short
        Get
            CaricaDatiServizioEnterprise_ValoriPrecedenti()
            CaricaDatiPostazioneProprietarioServizioEnterprise_ValoriPrecedenti()
            If ESO_VP_SWDatiPrioritàCaricati_internal = False Then
                ESO_VP_SWDatiPrioritàCaricati_internal = True
                CaricaDatiPriorità(GB_SIDOrganizzazione_internal, ESO_VP_SIDContratto_internal, ESO_VP_SIDPriorità_internal _
                                 , ESO_VP_DescrizionePriorità_internal, ESO_VP_MinutiPrimaAssegnazione_internal, ESO_VP_MinutiPrimaLavorazione_internal, ESO_VP_MinutiChiusura_internal)
            End If
            Return ESO_VP_MinutiChiusura_internal
        End Get
    End Property

    ''' <summary>
    ''' Returns the coverage SID without any description load. The key feeds CaricaDatiCopertura
    ''' together with the contract SID.
    ''' </summary>
    Public ReadOnly Property ESO_SIDCopertura() As SqlGuid
        Get
            CaricaDatiServizioEnterprise()
            CaricaDatiPostazioneProprietarioServizioEnterprise()
            Return ESO_SIDCopertura_internal
        End Get
    End Property

    ''' <summary>
    ''' Previous-value coverage key, read after the _ValoriPrecedenti loaders have run.
    ''' </summary>
    Public ReadOnly Property ESO_VP_SIDCopertura() As SqlGuid
        Get
            CaricaDatiServizioEnterprise_ValoriPrecedenti()
            CaricaDatiPostazioneProprietarioServizioEnterprise_ValoriPrecedenti()
            Return ESO_VP_SIDCopertura_internal
        End Get
    End Property

    ''' <summary>
    ''' Coverage has its own flag and a single target field, so this getter alone triggers
    ''' CaricaDatiCopertura for the current set.
    ''' </summary>
    Public ReadOnly Property ESO_DescrizioneCopertura() As String
        Get
            CaricaDatiServizioEnterprise()
            CaricaDatiPostazioneProprietarioServizioEnterprise()
            If ESO_SWDatiCoperturaCaricati_internal = False Then
                ESO_SWDatiCoperturaCaricati_internal = True
                ' Coverage is looked up by contract SID plus coverage SID, so a change to either
                ' key after the flag is set is not reflected until the flag is cleared elsewhere.
                CaricaDatiCopertura(GB_SIDOrganizzazione_internal, ESO_SIDContratto_internal, ESO_SIDCopertura_internal, ESO_DescrizioneCopertura_internal)
            End If
            Return ESO_DescrizioneCopertura_internal
        End Get
    End Property

    ''' <summary>
    ''' Previous-value coverage description, cached separately under
    ''' ESO_VP_SWDatiCoperturaCaricati_internal.
    ''' </summary>
    Public ReadOnly Property ESO_VP_DescrizioneCopertura() As String
        Get
            CaricaDatiServizioEnterprise_ValoriPrecedenti()
            CaricaDatiPostazioneProprietarioServizioEnterprise_ValoriPrecedenti()
            If ESO_VP_SWDatiCoperturaCaricati_internal = False Then
                ESO_VP_SWDatiCoperturaCaricati_internal = True
                CaricaDatiCopertura(GB_SIDOrganizzazione_internal, ESO_VP_SIDContratto_internal, ESO_VP_SIDCopertura_internal, ESO_VP_DescrizioneCopertura_internal)
            End If
            Return ESO_VP_DescrizioneCopertura_internal
        End Get
    End Property


    ''' <summary>
    ''' First-level support group type key. The TipoGruppoSupporto2 and GruppoSupporto lookups take
    ''' it as their leading key after the organization.
    ''' </summary>
    Public ReadOnly Property ESO_SIDTipoGruppoSupporto1() As SqlGuid
        Get
            CaricaDatiServizioEnterprise()
            CaricaDatiPostazioneProprietarioServizioEnterprise()
            Return ESO_SIDTipoGruppoSupporto1_internal
        End Get
    End Property

    ''' <summary>
    ''' Previous-value first-level type key, returned without loading its description.
    ''' </summary>
    Public ReadOnly Property ESO_VP_SIDTipoGruppoSupporto1() As SqlGuid
        Get
            CaricaDatiServizioEnterprise_ValoriPrecedenti()
            CaricaDatiPostazioneProprietarioServizioEnterprise_ValoriPrecedenti()
            Return ESO_VP_SIDTipoGruppoSupporto1_internal
        End Get
    End Property

    ''' <summary>
    ''' The first-level type description is looked up by organization and type SID only, without any
    ''' contract SID, unlike priority and coverage.
    ''' </summary>
    Public ReadOnly Property ESO_DescrizioneTipoGruppoSupporto1() As String
        Get
            CaricaDatiServizioEnterprise()
            CaricaDatiPostazioneProprietarioServizioEnterprise()
            If ESO_SwDatiTipoGruppoSupporto1Caricati_internal = False Then
                ESO_SwDatiTipoGruppoSupporto1Caricati_internal = True
                CaricaDatiTipoGruppoSupporto1(GB_SIDOrganizzazione_internal, ESO_SIDTipoGruppoSupporto1_internal, ESO_DescrizioneTipoGruppoSupporto1_internal)
            End If
            Return ESO_DescrizioneTipoGruppoSupporto1_internal
        End Get
    End Property

    ''' <summary>
    ''' Previous-value first-level type description, behind its own VP_ flag.
    ''' </summary>
    Public ReadOnly Property ESO_VP_DescrizioneTipoGruppoSupporto1() As String
        Get
            CaricaDatiServizioEnterprise_ValoriPrecedenti()
            CaricaDatiPostazioneProprietarioServizioEnterprise_ValoriPrecedenti()
            If ESO_VP_SwDatiTipoGruppoSupporto1Caricati_internal = False Then
                ESO_VP_SwDatiTipoGruppoSupporto1Caricati_internal = True
                CaricaDatiTipoGruppoSupporto1(GB_SIDOrganizzazione_internal, ESO_VP_SIDTipoGruppoSupporto1_internal, ESO_VP_DescrizioneTipoGruppoSupporto1_internal)
            End If
            Return ESO_VP_DescrizioneTipoGruppoSupporto1_internal
        End Get
    End Property

    ''' <summary>
    ''' The second-level type key is only meaningful together with the first-level key, since both
    ''' are passed to CaricaDatiTipoGruppoSupporto2.
    ''' </summary>
    Public ReadOnly Property ESO_SIDTipoGruppoSupporto2() As SqlGuid
        Get
            CaricaDatiServizioEnterprise()
            CaricaDatiPostazioneProprietarioServizioEnterprise()
            Return ESO_SIDTipoGruppoSupporto2_internal
        End Get
    End Property

    Public ReadOnly Property ESO_VP_SIDTipoGruppoSupporto2() As SqlGuid
        Get
            CaricaDatiServizioEnterprise_ValoriPrecedenti()
            CaricaDatiPostazioneProprietarioServizioEnterprise_ValoriPrecedenti()
            Return ESO_VP_SIDTipoGruppoSupporto2_internal
        End Get
    End Property

    ''' <summary>
    ''' Loading the second-level description does not set or check the first-level flag. It only
    ''' reuses the first-level SID field as a key.
    ''' </summary>
    Public ReadOnly Property ESO_DescrizioneTipoGruppoSupporto2() As String
        Get
            CaricaDatiServizioEnterprise()
            CaricaDatiPostazioneProprietarioServizioEnterprise()
            If ESO_SwDatiTipoGruppoSupporto2Caricati_internal = False Then
                ESO_SwDatiTipoGruppoSupporto2Caricati_internal = True
                ' Keys follow the hierarchy: organization, type 1, type 2, then the output
                ' description.
                CaricaDatiTipoGruppoSupporto2(GB_SIDOrganizzazione_internal, ESO_SIDTipoGruppoSupporto1_internal, ESO_SIDTipoGruppoSupporto2_internal, ESO_DescrizioneTipoGruppoSupporto2_internal)
            End If
            Return ESO_DescrizioneTipoGruppoSupporto2_internal
        End Get
    End Property

    ''' <summary>
    ''' Previous-value second-level description, keyed by the VP_ type 1 and type 2 SIDs.
    ''' </summary>
    Public ReadOnly Property ESO_VP_DescrizioneTipoGruppoSupporto2() As String
        Get
            CaricaDatiServizioEnterprise_ValoriPrecedenti()
            CaricaDatiPostazioneProprietarioServizioEnterprise_ValoriPrecedenti()
            If ESO_VP_SwDatiTipoGruppoSupporto2Caricati_internal = False Then
                ESO_VP_SwDatiTipoGruppoSupporto2Caricati_internal = True
                CaricaDatiTipoGruppoSupporto2(GB_SIDOrganizzazione_internal, ESO_VP_SIDTipoGruppoSupporto1_internal, ESO_VP_SIDTipoGruppoSupporto2_internal, ESO_VP_DescrizioneTipoGruppoSupporto2_internal)
            End If
            Return ESO_VP_DescrizioneTipoGruppoSupporto2_internal
        End Get
    End Property



    ''' <summary>
    ''' Support group key, the third level of the type 1, type 2, group chain used by
    ''' CaricaDatiGruppoSupporto.
    ''' </summary>
    Public ReadOnly Property ESO_SIDGruppoSupporto() As SqlGuid
        Get
            CaricaDatiServizioEnterprise()
            CaricaDatiPostazioneProprietarioServizioEnterprise()
            Return ESO_SIDGruppoSupporto_internal
        End Get
    End Property

    ''' <summary>
    ''' Previous-value support group key, returned as loaded by the _ValoriPrecedenti pair.
    ''' </summary>
    Public ReadOnly Property ESO_VP_SIDGruppoSupporto() As SqlGuid
        Get
            CaricaDatiServizioEnterprise_ValoriPrecedenti()
            CaricaDatiPostazioneProprietarioServizioEnterprise_ValoriPrecedenti()
            Return ESO_VP_SIDGruppoSupporto_internal
        End Get
    End Property

    ''' <summary>
    ''' Description, e-mail and phone of the group come from one CaricaDatiGruppoSupporto call
    ''' guarded by ESO_SwDatiGruppoSupportoCaricati_internal. Reading the description also caches
    ''' the e-mail for ESO_eMailGruppoSupporto.
    ''' </summary>
    Public ReadOnly Property ESO_DescrizioneGruppoSupporto() As String
        Get
            CaricaDatiServizioEnterprise()
            CaricaDatiPostazioneProprietarioServizioEnterprise()
            If ESO_SwDatiGruppoSupportoCaricati_internal = False Then
                ESO_SwDatiGruppoSupportoCaricati_internal = True
                ' Passes all three hierarchy keys, so the group is resolved within its type 1 and
                ' type 2 rather than by group SID alone.
                CaricaDatiGruppoSupporto(GB_SIDOrganizzazione_internal, ESO_SIDTipoGruppoSupporto1_internal, ESO_SIDTipoGruppoSupporto2_internal, ESO_SIDGruppoSupporto_internal, ESO_DescrizioneGruppoSupporto_internal _
                , ESO_eMailGruppoSupporto_internal, ESO_TelefonoGruppoSupporto_internal)
            End If
            Return ESO_DescrizioneGruppoSupporto_internal
        End Get
    End Property

    ''' <summary>
    ''' Previous-value group description. Its VP_ flag also covers the VP_ e-mail and phone fields
    ''' filled by the same call.
    ''' </summary>
    Public ReadOnly Property ESO_VP_DescrizioneGruppoSupporto() As String
        Get
            CaricaDatiServizioEnterprise_ValoriPrecedenti()
            CaricaDatiPostazioneProprietarioServizioEnterprise_ValoriPrecedenti()
            If ESO_VP_SwDatiGruppoSupportoCaricati_internal = False Then
                ESO_VP_SwDatiGruppoSupportoCaricati_internal = True
                CaricaDatiGruppoSupporto(GB_SIDOrganizzazione_internal, ESO_VP_SIDTipoGruppoSupporto1_internal, ESO_VP_SIDTipoGruppoSupporto2_internal, ESO_VP_SIDGruppoSupporto_internal, ESO_VP_DescrizioneGruppoSupporto_internal _
                , ESO_VP_eMailGruppoSupporto_internal, ESO_VP_TelefonoGruppoSupporto_internal)
            End If
            Return ESO_VP_DescrizioneGruppoSupporto_internal
        End Get
    End Property
    ''' <summary>
    ''' Shares the flag with ESO_DescrizioneGruppoSupporto. Whichever getter runs first performs the
    ''' load, and the other returns the cached field unchanged.
    ''' </summary>
    Public ReadOnly Property ESO_eMailGruppoSupporto() As String
        Get
            CaricaDatiServizioEnterprise()
            CaricaDatiPostazioneProprietarioServizioEnterprise()
            If ESO_SwDatiGruppoSupportoCaricati_internal = False Then
                ESO_SwDatiGruppoSupportoCaricati_internal = True
                CaricaDatiGruppoSupporto(GB_SIDOrganizzazione_internal, ESO_SIDTipoGruppoSupporto1_internal, ESO_SIDTipoGruppoSupporto2_internal, ESO_SIDGruppoSupporto_internal, ESO_DescrizioneGruppoSupporto_internal _
                , ESO_eMailGruppoSupporto_internal, ESO_TelefonoGruppoSupporto_internal)
            End If
            Return ESO_eMailGruppoSupporto_internal
        End Get
    End Property

End Class

#End If
