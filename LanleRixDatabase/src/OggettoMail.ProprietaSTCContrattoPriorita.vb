' Exposes supplier, contract and priority details of a workstation/contact support ticket as
' read-only properties that load their data lazily, each in a current form (STC_) and a
' previous-values form (STC_VP_). Every getter first calls
' CaricaDatiPostazioneContattoTicketSupporto or its _ValoriPrecedenti counterpart, then, for
' descriptive data, runs a second loader once per group (CaricaDatiFornitore, CaricaDatiContratto
' or CaricaDatiPriorità) guarded by a shared "Sw...Caricati" flag. One access to any member of a
' group therefore fills every backing field of that group, and later reads of siblings return the
' cached fields. Current and previous-values groups keep separate flags and fields, so loading one
' never loads the other.
Partial Friend Class OggettoMail

#Region "Get Proprietà Postazione Contatto Ticket Supporto"
    Public ReadOnly Property STC_VP_TelefonoFornitoreSupporto() As SqlTypes.SqlString
        Get
            ' The previous-values base load runs before the flag check so that
            ' STC_VP_SIDFornitoreSupporto_internal, passed on below, holds whatever that call sets
            ' before the supplier lookup uses it.
            CaricaDatiPostazioneContattoTicketSupporto_ValoriPrecedenti()

            ' This flag is shared by all STC_VP_ supplier getters; only the first of them read
            ' after the flag is cleared reaches CaricaDatiFornitore.
            If STC_VP_SwDatiFornitoreSupportoCaricati_internal = False Then
                ' The flag is set before the load, so if CaricaDatiFornitore throws, later reads
                ' skip the loader and return the backing fields as they were left.
                STC_VP_SwDatiFornitoreSupportoCaricati_internal = True
                ' The organization SID and supplier SID select the record; the remaining six
                ' arguments are the same backing fields that the VP supplier getters return, so
                ' this single call serves telephone, e-mail, site, notes and the rest alike.
                CaricaDatiFornitore(GB_SIDOrganizzazione_internal, STC_VP_SIDFornitoreSupporto_internal, STC_VP_DescrizioneFornitoreSupporto_internal, STC_VP_IndirizzoFornitoreSupporto_internal, STC_VP_TelefonoFornitoreSupporto_internal, STC_VP_eMailFornitoreSupporto_internal, STC_VP_SitoWebFornitoreSupporto_internal, STC_VP_NoteFornitoreSupporto_internal)
            End If

            ' Returns the cached field, which the loader may have left as SqlString.Null, so
            ' callers should test IsNull before reading Value.
            Return STC_VP_TelefonoFornitoreSupporto_internal
        End Get
    End Property

    Public ReadOnly Property STC_eMailFornitoreSupporto() As SqlTypes.SqlString
        Get
            ' Uses the current-values base load and, below, the current supplier flag and fields;
            ' nothing here touches the STC_VP_ members.
            CaricaDatiPostazioneContattoTicketSupporto()

            ' Example: reading STC_eMailFornitoreSupporto then STC_SitoWebFornitoreSupporto runs
            ' CaricaDatiFornitore once, on the first read; the second sees True here and returns
            ' its already filled field.
            If STC_SwDatiFornitoreSupportoCaricati_internal = False Then
                STC_SwDatiFornitoreSupportoCaricati_internal = True
                CaricaDatiFornitore(GB_SIDOrganizzazione_internal, STC_SIDFornitoreSupporto_internal, STC_DescrizioneFornitoreSupporto_internal, STC_IndirizzoFornitoreSupporto_internal, STC_TelefonoFornitoreSupporto_internal, STC_eMailFornitoreSupporto_internal, STC_SitoWebFornitoreSupporto_internal, STC_NoteFornitoreSupporto_internal)
            End If

            Return STC_eMailFornitoreSupporto_internal
        End Get
    End Property
    Public ReadOnly Property STC_VP_eMailFornitoreSupporto() As SqlTypes.SqlString
        Get
            ' Reading this after STC_VP_TelefonoFornitoreSupporto does not call
            ' CaricaDatiFornitore again, since both share
            ' STC_VP_SwDatiFornitoreSupportoCaricati_internal.
            CaricaDatiPostazioneContattoTicketSupporto_ValoriPrecedenti()

            If STC_VP_SwDatiFornitoreSupportoCaricati_internal = False Then
                STC_VP_SwDatiFornitoreSupportoCaricati_internal = True
                CaricaDatiFornitore(GB_SIDOrganizzazione_internal, STC_VP_SIDFornitoreSupporto_internal, STC_VP_DescrizioneFornitoreSupporto_internal, STC_VP_IndirizzoFornitoreSupporto_internal, STC_VP_TelefonoFornitoreSupporto_internal, STC_VP_eMailFornitoreSupporto_internal, STC_VP_SitoWebFornitoreSupporto_internal, STC_VP_NoteFornitoreSupporto_internal)
            End If

            Return STC_VP_eMailFornitoreSupporto_internal
        End Get
    End Property

    Public ReadOnly Property STC_SitoWebFornitoreSupporto() As SqlTypes.SqlString
        Get
            ' Same pattern as the e-mail getter: base load, one-time supplier load, then the
            ' cached field.
            CaricaDatiPostazioneContattoTicketSupporto()

            If STC_SwDatiFornitoreSupportoCaricati_internal = False Then
                STC_SwDatiFornitoreSupportoCaricati_internal = True
                CaricaDatiFornitore(GB_SIDOrganizzazione_internal, STC_SIDFornitoreSupporto_internal, STC_DescrizioneFornitoreSupporto_internal, STC_IndirizzoFornitoreSupporto_internal, STC_TelefonoFornitoreSupporto_internal, STC_eMailFornitoreSupporto_internal, STC_SitoWebFornitoreSupporto_internal, STC_NoteFornitoreSupporto_internal)
            End If

            Return STC_SitoWebFornitoreSupporto_internal
        End Get
    End Property
    Public ReadOnly Property STC_VP_SitoWebFornitoreSupporto() As SqlTypes.SqlString
        Get
            ' Even if the current-values supplier group is already loaded, this getter still
            ' triggers its own VP supplier load the first time.
            CaricaDatiPostazioneContattoTicketSupporto_ValoriPrecedenti()

            If STC_VP_SwDatiFornitoreSupportoCaricati_internal = False Then
                STC_VP_SwDatiFornitoreSupportoCaricati_internal = True
                CaricaDatiFornitore(GB_SIDOrganizzazione_internal, STC_VP_SIDFornitoreSupporto_internal, STC_VP_DescrizioneFornitoreSupporto_internal, STC_VP_IndirizzoFornitoreSupporto_internal, STC_VP_TelefonoFornitoreSupporto_internal, STC_VP_eMailFornitoreSupporto_internal, STC_VP_SitoWebFornitoreSupporto_internal, STC_VP_NoteFornitoreSupporto_internal)
            End If

            Return STC_VP_SitoWebFornitoreSupporto_internal
        End Get
    End Property

    Public ReadOnly Property STC_NoteFornitoreSupporto() As SqlTypes.SqlString
        Get
            ' Notes come from the same single CaricaDatiFornitore call that fills every current
            ' supplier field.
            CaricaDatiPostazioneContattoTicketSupporto()

            If STC_SwDatiFornitoreSupportoCaricati_internal = False Then
                STC_SwDatiFornitoreSupportoCaricati_internal = True
                CaricaDatiFornitore(GB_SIDOrganizzazione_internal, STC_SIDFornitoreSupporto_internal, STC_DescrizioneFornitoreSupporto_internal, STC_IndirizzoFornitoreSupporto_internal, STC_TelefonoFornitoreSupporto_internal, STC_eMailFornitoreSupporto_internal, STC_SitoWebFornitoreSupporto_internal, STC_NoteFornitoreSupporto_internal)
            End If

            Return STC_NoteFornitoreSupporto_internal
        End Get
    End Property
    Public ReadOnly Property STC_VP_NoteFornitoreSupporto() As SqlTypes.SqlString
        Get
            CaricaDatiPostazioneContattoTicketSupporto_ValoriPrecedenti()

            ' If this is the first VP supplier member read, the whole VP supplier group is loaded
            ' here.
            If STC_VP_SwDatiFornitoreSupportoCaricati_internal = False Then
                STC_VP_SwDatiFornitoreSupportoCaricati_internal = True
                CaricaDatiFornitore(GB_SIDOrganizzazione_internal, STC_VP_SIDFornitoreSupporto_internal, STC_VP_DescrizioneFornitoreSupporto_internal, STC_VP_IndirizzoFornitoreSupporto_internal, STC_VP_TelefonoFornitoreSupporto_internal, STC_VP_eMailFornitoreSupporto_internal, STC_VP_SitoWebFornitoreSupporto_internal, STC_VP_NoteFornitoreSupporto_internal)
            End If

            Return STC_VP_NoteFornitoreSupporto_internal
        End Get
    End Property


    ''' <summary>
    ''' Returns the contract SID straight after the base load without any second loader; the same
    ''' field is the key CaricaDatiContratto and CaricaDatiPriorità use.
    ''' </summary>
    Public ReadOnly Property STC_SIDContratto() As SqlTypes.SqlGuid
        Get
            ' No contract flag is touched, so reading only the SID never triggers the contract
            ' lookup.
            CaricaDatiPostazioneContattoTicketSupporto()
            Return STC_SIDContratto_internal
        End Get
    End Property

    ''' <summary>
    ''' Previous-values counterpart of the contract SID, read only through the VP base load.
    ''' </summary>
    Public ReadOnly Property STC_VP_SIDContratto() As SqlTypes.SqlGuid
        Get
            CaricaDatiPostazioneContattoTicketSupporto_ValoriPrecedenti()
            Return STC_VP_SIDContratto_internal
        End Get
    End Property

    ''' <summary>
    ''' First of the contract getters; all of them share STC_SwDatiContrattoCaricati_internal and
    ''' the same CaricaDatiContratto call.
    ''' </summary>
    Public ReadOnly Property STC_DescrizioneContratto() As SqlTypes.SqlString
        Get
            CaricaDatiPostazioneContattoTicketSupporto()

            ' Once this flag is True the contract fields are not reloaded, even if a later base
            ' load changes STC_SIDContratto_internal.
            If STC_SwDatiContrattoCaricati_internal = False Then
                STC_SwDatiContrattoCaricati_internal = True
                ' Fills description, expiry date, maximum, used and remaining ticket counts and
                ' notes in one lookup keyed by organization and contract SID.
                CaricaDatiContratto(GB_SIDOrganizzazione_internal, STC_SIDContratto_internal, STC_DescrizioneContratto_internal, STC_DataScadenzaContratto_internal, STC_NumeroTicketMax_internal, STC_NumeroTicketUsati_internal, STC_NumeroTicketResidui_internal, STC_NoteContratto_internal)
            End If

            Return STC_DescrizioneContratto_internal
        End Get
    End Property
    Public ReadOnly Property STC_VP_DescrizioneContratto() As SqlTypes.SqlString
        Get
            CaricaDatiPostazioneContattoTicketSupporto_ValoriPrecedenti()

            ' The VP contract flag is independent of the current one, so both contract groups can
            ' be loaded side by side.
            If STC_VP_SwDatiContrattoCaricati_internal = False Then
                STC_VP_SwDatiContrattoCaricati_internal = True
                ' Keyed by the previous-values contract SID, so it describes the contract that
                ' applied before, not the current one.
                CaricaDatiContratto(GB_SIDOrganizzazione_internal, STC_VP_SIDContratto_internal, STC_VP_DescrizioneContratto_internal, STC_VP_DataScadenzaContratto_internal, STC_VP_NumeroTicketMax_internal, STC_VP_NumeroTicketUsati_internal, STC_VP_NumeroTicketResidui_internal, STC_VP_NoteContratto_internal)
            End If

            Return STC_VP_DescrizioneContratto_internal
        End Get
    End Property

    ''' <summary>
    ''' Returns SqlDateTime, which can carry Null when the loader sets no expiry; test IsNull before
    ''' using Value.
    ''' </summary>
    Public ReadOnly Property STC_DataScadenzaContratto() As SqlTypes.SqlDateTime
        Get
            CaricaDatiPostazioneContattoTicketSupporto()

            If STC_SwDatiContrattoCaricati_internal = False Then
                STC_SwDatiContrattoCaricati_internal = True
                CaricaDatiContratto(GB_SIDOrganizzazione_internal, STC_SIDContratto_internal, STC_DescrizioneContratto_internal, STC_DataScadenzaContratto_internal, STC_NumeroTicketMax_internal, STC_NumeroTicketUsati_internal, STC_NumeroTicketResidui_internal, STC_NoteContratto_internal)
            End If

            Return STC_DataScadenzaContratto_internal
        End Get
    End Property
    ''' <summary>
    ''' Previous-values expiry date, filled by the same VP contract load as the other STC_VP_
    ''' contract getters.
    ''' </summary>
    Public ReadOnly Property STC_VP_DataScadenzaContratto() As SqlTypes.SqlDateTime
        Get
            CaricaDatiPostazioneContattoTicketSupporto_ValoriPrecedenti()

            If STC_VP_SwDatiContrattoCaricati_internal = False Then
                STC_VP_SwDatiContrattoCaricati_internal = True
                CaricaDatiContratto(GB_SIDOrganizzazione_internal, STC_VP_SIDContratto_internal, STC_VP_DescrizioneContratto_internal, STC_VP_DataScadenzaContratto_internal, STC_VP_NumeroTicketMax_internal, STC_VP_NumeroTicketUsati_internal, STC_VP_NumeroTicketResidui_internal, STC_VP_NoteContratto_internal)
            End If

            Return STC_VP_DataScadenzaContratto_internal
        End Get
    End Property

    ''' <summary>
    ''' Returned as a plain Integer, so unlike the SqlTypes getters it cannot signal a database
    ''' Null; the value is whatever the loader left in the field.
    ''' </summary>
    Public ReadOnly Property STC_NumeroTicketUsati() As Integer
        Get
            CaricaDatiPostazioneContattoTicketSupporto()

            If STC_SwDatiContrattoCaricati_internal = False Then
                STC_SwDatiContrattoCaricati_internal = True
                CaricaDatiContratto(GB_SIDOrganizzazione_internal, STC_SIDContratto_internal, STC_DescrizioneContratto_internal, STC_DataScadenzaContratto_internal, STC_NumeroTicketMax_internal, STC_NumeroTicketUsati_internal, STC_NumeroTicketResidui_internal, STC_NoteContratto_internal)
            End If

            Return STC_NumeroTicketUsati_internal
        End Get
    End Property
    ''' <summary>
    ''' Used-ticket count for the previous-values contract, cached after the first VP contract read.
    ''' </summary>
    Public ReadOnly Property STC_VP_NumeroTicketUsati() As Integer
        Get
            CaricaDatiPostazioneContattoTicketSupporto_ValoriPrecedenti()

            If STC_VP_SwDatiContrattoCaricati_internal = False Then
                STC_VP_SwDatiContrattoCaricati_internal = True
                CaricaDatiContratto(GB_SIDOrganizzazione_internal, STC_VP_SIDContratto_internal, STC_VP_DescrizioneContratto_internal, STC_VP_DataScadenzaContratto_internal, STC_VP_NumeroTicketMax_internal, STC_VP_NumeroTicketUsati_internal, STC_VP_NumeroTicketResidui_internal, STC_VP_NoteContratto_internal)
            End If

            Return STC_VP_NumeroTicketUsati_internal
        End Get
    End Property

    ''' <summary>
    ''' The maximum ticket count is loaded alongside used and remaining in the same
    ''' CaricaDatiContratto call.
    ''' </summary>
    Public ReadOnly Property STC_NumeroTicketMax() As Integer
        Get
            CaricaDatiPostazioneContattoTicketSupporto()

            If STC_SwDatiContrattoCaricati_internal = False Then
                STC_SwDatiContrattoCaricati_internal = True
                CaricaDatiContratto(GB_SIDOrganizzazione_internal, STC_SIDContratto_internal, STC_DescrizioneContratto_internal, STC_DataScadenzaContratto_internal, STC_NumeroTicketMax_internal, STC_NumeroTicketUsati_internal, STC_NumeroTicketResidui_internal, STC_NoteContratto_internal)
            End If

            Return STC_NumeroTicketMax_internal
        End Get
    End Property
    ''' <summary>
    ''' Previous-values maximum, filled together with the other VP contract fields on the first VP
    ''' contract read.
    ''' </summary>
    Public ReadOnly Property STC_VP_NumeroTicketMax() As Integer
        Get
            CaricaDatiPostazioneContattoTicketSupporto_ValoriPrecedenti()

            If STC_VP_SwDatiContrattoCaricati_internal = False Then
                STC_VP_SwDatiContrattoCaricati_internal = True
                CaricaDatiContratto(GB_SIDOrganizzazione_internal, STC_VP_SIDContratto_internal, STC_VP_DescrizioneContratto_internal, STC_VP_DataScadenzaContratto_internal, STC_VP_NumeroTicketMax_internal, STC_VP_NumeroTicketUsati_internal, STC_VP_NumeroTicketResidui_internal, STC_VP_NoteContratto_internal)
            End If

            Return STC_VP_NumeroTicketMax_internal
        End Get
    End Property

    ''' <summary>
    ''' Returns the remaining count as stored by CaricaDatiContratto; this getter does not compute
    ''' it from the maximum and used counts.
    ''' </summary>
    Public ReadOnly Property STC_NumeroTicketResidui() As Integer
        Get
            CaricaDatiPostazioneContattoTicketSupporto()

            If STC_SwDatiContrattoCaricati_internal = False Then
                STC_SwDatiContrattoCaricati_internal = True
                CaricaDatiContratto(GB_SIDOrganizzazione_internal, STC_SIDContratto_internal, STC_DescrizioneContratto_internal, STC_DataScadenzaContratto_internal, STC_NumeroTicketMax_internal, STC_NumeroTicketUsati_internal, STC_NumeroTicketResidui_internal, STC_NoteContratto_internal)
            End If

            Return STC_NumeroTicketResidui_internal
        End Get
    End Property
    ''' <summary>
    ''' Previous-values remaining count, taken from the cached VP contract field.
    ''' </summary>
    Public ReadOnly Property STC_VP_NumeroTicketResidui() As Integer
        Get
            CaricaDatiPostazioneContattoTicketSupporto_ValoriPrecedenti()

            If STC_VP_SwDatiContrattoCaricati_internal = False Then
                STC_VP_SwDatiContrattoCaricati_internal = True
                CaricaDatiContratto(GB_SIDOrganizzazione_internal, STC_VP_SIDContratto_internal, STC_VP_DescrizioneContratto_internal, STC_VP_DataScadenzaContratto_internal, STC_VP_NumeroTicketMax_internal, STC_VP_NumeroTicketUsati_internal, STC_VP_NumeroTicketResidui_internal, STC_VP_NoteContratto_internal)
            End If

            Return STC_VP_NumeroTicketResidui_internal
        End Get
    End Property

    ''' <summary>
    ''' Contract notes come from the same cached contract load as the description and counts.
    ''' </summary>
    Public ReadOnly Property STC_NoteContratto() As SqlTypes.SqlString
        Get
            CaricaDatiPostazioneContattoTicketSupporto()

            If STC_SwDatiContrattoCaricati_internal = False Then
                STC_SwDatiContrattoCaricati_internal = True
                CaricaDatiContratto(GB_SIDOrganizzazione_internal, STC_SIDContratto_internal, STC_DescrizioneContratto_internal, STC_DataScadenzaContratto_internal, STC_NumeroTicketMax_internal, STC_NumeroTicketUsati_internal, STC_NumeroTicketResidui_internal, STC_NoteContratto_internal)
            End If

            Return STC_NoteContratto_internal
        End Get
    End Property
    ''' <summary>
    ''' Previous-values contract notes, loaded once with the rest of the VP contract group.
    ''' </summary>
    Public ReadOnly Property STC_VP_NoteContratto() As SqlTypes.SqlString
        Get
            CaricaDatiPostazioneContattoTicketSupporto_ValoriPrecedenti()

            If STC_VP_SwDatiContrattoCaricati_internal = False Then
                STC_VP_SwDatiContrattoCaricati_internal = True
                CaricaDatiContratto(GB_SIDOrganizzazione_internal, STC_VP_SIDContratto_internal, STC_VP_DescrizioneContratto_internal, STC_VP_DataScadenzaContratto_internal, STC_VP_NumeroTicketMax_internal, STC_VP_NumeroTicketUsati_internal, STC_VP_NumeroTicketResidui_internal, STC_VP_NoteContratto_internal)
            End If

            Return STC_VP_NoteContratto_internal
        End Get
    End Property


    ''' <summary>
    ''' Like the contract SID, the priority SID is available after the base load alone, without the
    ''' priority lookup.
    ''' </summary>
    Public ReadOnly Property STC_SIDPriorità() As SqlTypes.SqlGuid
        Get
            CaricaDatiPostazioneContattoTicketSupporto()
            Return STC_SIDPriorità_internal
        End Get
    End Property
    ''' <summary>
    ''' Previous-values priority SID, read through the VP base load only.
    ''' </summary>
    Public ReadOnly Property STC_VP_SIDPriorità() As SqlTypes.SqlGuid
        Get
            CaricaDatiPostazioneContattoTicketSupporto_ValoriPrecedenti()
            Return STC_VP_SIDPriorità_internal
        End Get
    End Property


    ''' <summary>
    ''' Priority getters share STC_SWDatiPrioritàCaricati_internal, separate from the supplier and
    ''' contract flags.
    ''' </summary>
    Public ReadOnly Property STC_DescrizionePriorità() As SqlTypes.SqlString
        Get
            CaricaDatiPostazioneContattoTicketSupporto()

            ' Reading priority data does not set the contract flag, so contract details are still
            ' loaded separately on their first read.
            If STC_SWDatiPrioritàCaricati_internal = False Then
                STC_SWDatiPrioritàCaricati_internal = True
                ' The priority lookup takes both the contract SID and the priority SID, and fills
                ' the description and the three minute thresholds in one call.
                CaricaDatiPriorità(GB_SIDOrganizzazione_internal, STC_SIDContratto_internal, STC_SIDPriorità_internal, STC_DescrizionePriorità_internal, STC_MinutiPrimaAssegnazione_internal, STC_MinutiPrimaLavorazione_internal, STC_MinutiChiusura_internal)
            End If

            Return STC_DescrizionePriorità_internal
        End Get
    End Property
    ''' <summary>
    ''' Previous-values priority description, keyed by the VP contract and priority SIDs.
    ''' </summary>
    Public ReadOnly Property STC_VP_DescrizionePriorità() As SqlTypes.SqlString
        Get
            CaricaDatiPostazioneContattoTicketSupporto_ValoriPrecedenti()

            If STC_VP_SWDatiPrioritàCaricati_internal = False Then
                STC_VP_SWDatiPrioritàCaricati_internal = True
                ' Uses the VP contract SID rather than the current one, so the previous priority
                ' is resolved within the previous contract.
                CaricaDatiPriorità(GB_SIDOrganizzazione_internal, STC_VP_SIDContratto_internal, STC_VP_SIDPriorità_internal, STC_VP_DescrizionePriorità_internal, STC_VP_MinutiPrimaAssegnazione_internal, STC_VP_MinutiPrimaLavorazione_internal, STC_VP_MinutiChiusura_internal)
            End If

            Return STC_VP_DescrizionePriorità_internal
        End Get
    End Property

    ''' <summary>
    ''' Returned as Int16, so the value cannot exceed 32767 minutes and cannot represent a database
    ''' Null.
    ''' </summary>
    Public ReadOnly Property STC_MinutiPrimaAssegnazione() As Int16
        Get
            CaricaDatiPostazioneContattoTicketSupporto()

            If STC_SWDatiPrioritàCaricati_internal = False Then
                STC_SWDatiPrioritàCaricati_internal = True
                ' If the description getter has already run, this call is skipped and the minutes
                ' value comes from that earlier load.
                CaricaDatiPriorità(GB_SIDOrganizzazione_internal, STC_SIDContratto_internal, STC_SIDPriorità_internal, STC_DescrizionePriorità_internal, STC_MinutiPrimaAssegnazione_internal, STC_MinutiPrimaLavorazione_internal, STC_MinutiChiusura_internal)
            End If

            ' Returns the cached minutes field filled by CaricaDatiPriorità.
            Return STC_MinutiPrimaAssegnazione_internal
        End Get
    End Property

#End Region

End Class
