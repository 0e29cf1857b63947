' Exposes contract-tab data for a hardware object as read-only SqlTypes properties, each in a
' current form and a VP form. Every getter first calls the hardware-object loader and the
' owner-workstation loader of its own set. Then, for supplier, contract, priority and coverage
' details, it runs a lookup only while that group's flag field is still False, switching the flag
' on just before the call. The lookups receive GB_SIDOrganizzazione_internal plus SIDs held in the
' set's fields, so the two loaders must run first. Properties of one group share one flag, so
' reading any of them serves the others.
Partial Friend Class OggettoMail

#Region "Proprietà - Scheda Contratto"

#Region "Scheda Hardware"

  ''' <summary>
  ''' Supplier-support notes for the current set. It is the only current-set getter in this file
  ''' that calls CaricaDatiFornitore. That call also receives the supplier's SID, description,
  ''' address, phone, e-mail and web-site fields, although only the notes field is returned here.
  ''' </summary>
  Public ReadOnly Property HOO_NoteFornitoreSupporto() As SqlTypes.SqlString
    Get
      ' Both loaders run on every read, before any flag check. Whether they skip repeated work is
      ' decided inside them, not here.
      CaricaDatiOggettoHardware()
      CaricaDatiPostazioneProprietarioOggettoHardware()
      ' Nothing in this file sets the flag back to False. Once it is True, later reads return the
      ' stored field without calling the supplier lookup again.
      If Me.HOO_SwDatiFornitoreSupportoCaricati_internal = False Then
        ' The flag is raised before the call rather than after it. If the lookup throws, the flag
        ' is already True, so the next read returns the field as it stands instead of retrying.
        Me.HOO_SwDatiFornitoreSupportoCaricati_internal = True
        ' HOO_SIDFornitoreSupporto_internal is read after the two loaders above, so the supplier
        ' looked up is whatever those loaders left in that field. The organisation SID is the same
        ' one the VP set passes.
        CaricaDatiFornitore(Me.GB_SIDOrganizzazione_internal, Me.HOO_SIDFornitoreSupporto_internal, Me.HOO_DescrizioneFornitoreSupporto_internal, _
                            Me.HOO_IndirizzoFornitoreSupporto_internal, Me.HOO_TelefonoFornitoreSupporto_internal, Me.HOO_eMailFornitoreSupporto_internal, _
                            Me.HOO_SitoWebFornitoreSupporto_internal, Me.HOO_NoteFornitoreSupporto_internal)
      End If
      ' Returned whether or not the lookup ran on this read. A null SqlString in the field goes to
      ' the caller unchanged.
      Return Me.HOO_NoteFornitoreSupporto_internal
    End Get
  End Property

  ''' <summary>
  ''' Same pattern as HOO_NoteFornitoreSupporto, but every field, flag and loader belongs to the VP
  ''' set. Reading one set's notes never marks the other set's supplier data as loaded.
  ''' </summary>
  Public ReadOnly Property HOO_VP_NoteFornitoreSupporto() As SqlTypes.SqlString
    Get
      ' The _ValoriPrecedenti loaders replace the ordinary ones here. Mixing the two would pass a
      ' current-set SID into a VP-set lookup.
      CaricaDatiOggettoHardware_ValoriPrecedenti()
      CaricaDatiPostazioneProprietarioOggettoHardware_ValoriPrecedenti()
      If Me.HOO_VP_SwDatiFornitoreSupportoCaricati_internal = False Then
        Me.HOO_VP_SwDatiFornitoreSupportoCaricati_internal = True
        ' Only the supplier SID and the output fields switch to their VP versions.
        ' GB_SIDOrganizzazione_internal is the same argument the current set uses.
        CaricaDatiFornitore(Me.GB_SIDOrganizzazione_internal, Me.HOO_VP_SIDFornitoreSupporto_internal, Me.HOO_VP_DescrizioneFornitoreSupporto_internal, _
                            Me.HOO_VP_IndirizzoFornitoreSupporto_internal, Me.HOO_VP_TelefonoFornitoreSupporto_internal, Me.HOO_VP_eMailFornitoreSupporto_internal, _
                            Me.HOO_VP_SitoWebFornitoreSupporto_internal, Me.HOO_VP_NoteFornitoreSupporto_internal)
      End If
      Return Me.HOO_VP_NoteFornitoreSupporto_internal
    End Get
  End Property

#End Region

#Region "Scheda Contratto"

  ''' <summary>
  ''' SID getters make no lookup of their own. The value is whatever the two loaders leave in
  ''' HOO_SIDContratto_internal, which is also the key passed to the contract, priority and coverage
  ''' lookups.
  ''' </summary>
  Public ReadOnly Property HOO_SIDContratto() As SqlTypes.SqlGuid
    Get
      CaricaDatiOggettoHardware()
      CaricaDatiPostazioneProprietarioOggettoHardware()
      Return Me.HOO_SIDContratto_internal
    End Get
  End Property

  ''' <summary>
  ''' VP contract SID, taken only from the VP loaders. It keys every VP contract, priority and
  ''' coverage lookup below.
  ''' </summary>
  Public ReadOnly Property HOO_VP_SIDContratto() As SqlTypes.SqlGuid
    Get
      CaricaDatiOggettoHardware_ValoriPrecedenti()
      CaricaDatiPostazioneProprietarioOggettoHardware_ValoriPrecedenti()
      Return Me.HOO_VP_SIDContratto_internal
    End Get
  End Property

  ''' <summary>
  ''' First of six current-set getters that share HOO_SwDatiContrattoCaricati_internal and an
  ''' identical CaricaDatiContratto call. Whichever of them is read first passes all eight contract
  ''' fields, and the rest then return stored values. Example: reading HOO_NumeroTicketMax and then
  ''' HOO_NoteContratto makes one lookup, not two.
  ''' </summary>
  Public ReadOnly Property HOO_DescrizioneContratto() As SqlTypes.SqlString
    Get
      CaricaDatiOggettoHardware()
      CaricaDatiPostazioneProprietarioOggettoHardware()
      ' The argument list is repeated verbatim in all six getters. Editing only one copy would
      ' make which fields get passed depend on which property happens to be read first.
      If Me.HOO_SwDatiContrattoCaricati_internal = False Then
        Me.HOO_SwDatiContrattoCaricati_internal = True
        CaricaDatiContratto(Me.GB_SIDOrganizzazione_internal, Me.HOO_SIDContratto_internal, Me.HOO_DescrizioneContratto_internal, Me.HOO_DataScadenzaContratto_internal, _
                            Me.HOO_NumeroTicketMax_internal, Me.HOO_NumeroTicketUsati_internal, Me.HOO_NumeroTicketResidui_internal, Me.HOO_NoteContratto_internal)
      End If
      Return Me.HOO_DescrizioneContratto_internal
    End Get
  End Property

  ''' <summary>
  ''' VP counterpart with its own flag, HOO_VP_SwDatiContrattoCaricati_internal, keyed by
  ''' HOO_VP_SIDContratto_internal. Loading current contract details leaves this one pending.
  ''' </summary>
  Public ReadOnly Property HOO_VP_DescrizioneContratto() As SqlTypes.SqlString
    Get
      CaricaDatiOggettoHardware_ValoriPrecedenti()
      CaricaDatiPostazioneProprietarioOggettoHardware_ValoriPrecedenti()
      If Me.HOO_VP_SwDatiContrattoCaricati_internal = False Then
        Me.HOO_VP_SwDatiContrattoCaricati_internal = True
        CaricaDatiContratto(Me.GB_SIDOrganizzazione_internal, Me.HOO_VP_SIDContratto_internal, Me.HOO_VP_DescrizioneContratto_internal, Me.HOO_VP_DataScadenzaContratto_internal, _
                            Me.HOO_VP_NumeroTicketMax_internal, Me.HOO_VP_NumeroTicketUsati_internal, Me.HOO_VP_NumeroTicketResidui_internal, Me.HOO_VP_NoteContratto_internal)
      End If
      Return Me.HOO_VP_DescrizioneContratto_internal
    End Get
  End Property

  ''' <summary>
  ''' Uses the same shared contract lookup as HOO_DescrizioneContratto; only the returned field
  ''' differs.
  ''' </summary>
  Public ReadOnly Property HOO_DataScadenzaContratto() As SqlTypes.SqlDateTime
    Get
      CaricaDatiOggettoHardware()
      CaricaDatiPostazioneProprietarioOggettoHardware()
      If Me.HOO_SwDatiContrattoCaricati_internal = False Then
        Me.HOO_SwDatiContrattoCaricati_internal = True
        CaricaDatiContratto(Me.GB_SIDOrganizzazione_internal, Me.HOO_SIDContratto_internal, Me.HOO_DescrizioneContratto_internal, Me.HOO_DataScadenzaContratto_internal, _
                            Me.HOO_NumeroTicketMax_internal, Me.HOO_NumeroTicketUsati_internal, Me.HOO_NumeroTicketResidui_internal, Me.HOO_NoteContratto_internal)
      End If
      Return Me.HOO_DataScadenzaContratto_internal
    End Get
  End Property

  ''' <summary>
  ''' VP expiry date, filled by the same VP contract lookup as the other five VP contract getters.
  ''' </summary>
  Public ReadOnly Property HOO_VP_DataScadenzaContratto() As SqlTypes.SqlDateTime
    Get
      CaricaDatiOggettoHardware_ValoriPrecedenti()
      CaricaDatiPostazioneProprietarioOggettoHardware_ValoriPrecedenti()
      If Me.HOO_VP_SwDatiContrattoCaricati_internal = False Then
        Me.HOO_VP_SwDatiContrattoCaricati_internal = True
        CaricaDatiContratto(Me.GB_SIDOrganizzazione_internal, Me.HOO_VP_SIDContratto_internal, Me.HOO_VP_DescrizioneContratto_internal, Me.HOO_VP_DataScadenzaContratto_internal, _
                            Me.HOO_VP_NumeroTicketMax_internal, Me.HOO_VP_NumeroTicketUsati_internal, Me.HOO_VP_NumeroTicketResidui_internal, Me.HOO_VP_NoteContratto_internal)
      End If
      Return Me.HOO_VP_DataScadenzaContratto_internal
    End Get
  End Property

  ''' <summary>
  ''' Used-ticket count from the shared contract lookup. Unlike the max and remaining counts, its
  ''' return value is converted explicitly.
  ''' </summary>
  Public ReadOnly Property HOO_NumeroTicketUsati() As SqlTypes.SqlInt32
    Get
      CaricaDatiOggettoHardware()
      CaricaDatiPostazioneProprietarioOggettoHardware()
      If Me.HOO_SwDatiContrattoCaricati_internal = False Then
        Me.HOO_SwDatiContrattoCaricati_internal = True
        CaricaDatiContratto(Me.GB_SIDOrganizzazione_internal, Me.HOO_SIDContratto_internal, Me.HOO_DescrizioneContratto_internal, Me.HOO_DataScadenzaContratto_internal, _
                            Me.HOO_NumeroTicketMax_internal, Me.HOO_NumeroTicketUsati_internal, Me.HOO_NumeroTicketResidui_internal, Me.HOO_NoteContratto_internal)
      End If
      ' Explicit CType to SqlInt32, whereas HOO_NumeroTicketMax and HOO_NumeroTicketResidui return
      ' their fields as they are.
      Return CType(Me.HOO_NumeroTicketUsati_internal, SqlTypes.SqlInt32)
    End Get
  End Property

  ''' <summary>
  ''' VP used-ticket count, converted with CType just as the current-set getter is.
  ''' </summary>
  Public ReadOnly Property HOO_VP_NumeroTicketUsati() As SqlTypes.SqlInt32
    Get
      CaricaDatiOggettoHardware_ValoriPrecedenti()
      CaricaDatiPostazioneProprietarioOggettoHardware_ValoriPrecedenti()
      If Me.HOO_VP_SwDatiContrattoCaricati_internal = False Then
        Me.HOO_VP_SwDatiContrattoCaricati_internal = True
        CaricaDatiContratto(Me.GB_SIDOrganizzazione_internal, Me.HOO_VP_SIDContratto_internal, Me.HOO_VP_DescrizioneContratto_internal, Me.HOO_VP_DataScadenzaContratto_internal, _
                            Me.HOO_VP_NumeroTicketMax_internal, Me.HOO_VP_NumeroTicketUsati_internal, Me.HOO_VP_NumeroTicketResidui_internal, Me.HOO_VP_NoteContratto_internal)
      End If
      Return CType(Me.HOO_VP_NumeroTicketUsati_internal, SqlTypes.SqlInt32)
    End Get
  End Property

  ''' <summary>
  ''' Max, used and remaining ticket counts all come from one CaricaDatiContratto call. Nothing in
  ''' this file derives remaining from max minus used, so each value is returned as loaded.
  ''' </summary>
  Public ReadOnly Property HOO_NumeroTicketMax() As SqlTypes.SqlInt32
    Get
      CaricaDatiOggettoHardware()
      CaricaDatiPostazioneProprietarioOggettoHardware()
      If Me.HOO_SwDatiContrattoCaricati_internal = False Then
        Me.HOO_SwDatiContrattoCaricati_internal = True
        CaricaDatiContratto(Me.GB_SIDOrganizzazione_internal, Me.HOO_SIDContratto_internal, Me.HOO_DescrizioneContratto_internal, Me.HOO_DataScadenzaContratto_internal, _
                            Me.HOO_NumeroTicketMax_internal, Me.HOO_NumeroTicketUsati_internal, Me.HOO_NumeroTicketResidui_internal, Me.HOO_NoteContratto_internal)
      End If
      Return Me.HOO_NumeroTicketMax_internal
    End Get
  End Property

  ''' <summary>
  ''' VP maximum ticket count, shared with the other VP contract getters through
  ''' HOO_VP_SwDatiContrattoCaricati_internal.
  ''' </summary>
  Public ReadOnly Property HOO_VP_NumeroTicketMax() As SqlTypes.SqlInt32
    Get
      CaricaDatiOggettoHardware_ValoriPrecedenti()
      CaricaDatiPostazioneProprietarioOggettoHardware_ValoriPrecedenti()
      If Me.HOO_VP_SwDatiContrattoCaricati_internal = False Then
        Me.HOO_VP_SwDatiContrattoCaricati_internal = True
        CaricaDatiContratto(Me.GB_SIDOrganizzazione_internal, Me.HOO_VP_SIDContratto_internal, Me.HOO_VP_DescrizioneContratto_internal, Me.HOO_VP_DataScadenzaContratto_internal, _
                            Me.HOO_VP_NumeroTicketMax_internal, Me.HOO_VP_NumeroTicketUsati_internal, Me.HOO_VP_NumeroTicketResidui_internal, Me.HOO_VP_NoteContratto_internal)
      End If
      Return Me.HOO_VP_NumeroTicketMax_internal
    End Get
  End Property

  ''' <summary>
  ''' Remaining tickets are returned straight from the field. Any relation to max and used is
  ''' settled by the lookup, not here.
  ''' </summary>
  Public ReadOnly Property HOO_NumeroTicketResidui() As SqlTypes.SqlInt32
    Get
      CaricaDatiOggettoHardware()
      CaricaDatiPostazioneProprietarioOggettoHardware()
      If Me.HOO_SwDatiContrattoCaricati_internal = False Then
        Me.HOO_SwDatiContrattoCaricati_internal = True
        CaricaDatiContratto(Me.GB_SIDOrganizzazione_internal, Me.HOO_SIDContratto_internal, Me.HOO_DescrizioneContratto_internal, Me.HOO_DataScadenzaContratto_internal, _
                            Me.HOO_NumeroTicketMax_internal, Me.HOO_NumeroTicketUsati_internal, Me.HOO_NumeroTicketResidui_internal, Me.HOO_NoteContratto_internal)
      End If
      Return Me.HOO_NumeroTicketResidui_internal
    End Get
  End Property

  ''' <summary>
  ''' VP remaining-ticket count. Its flag is independent of the current set's flag, so the two
  ''' counts may be loaded at different moments.
  ''' </summary>
  Public ReadOnly Property HOO_VP_NumeroTicketResidui() As SqlTypes.SqlInt32
    Get
      CaricaDatiOggettoHardware_ValoriPrecedenti()
      CaricaDatiPostazioneProprietarioOggettoHardware_ValoriPrecedenti()
      If Me.HOO_VP_SwDatiContrattoCaricati_internal = False Then
        Me.HOO_VP_SwDatiContrattoCaricati_internal = True
        CaricaDatiContratto(Me.GB_SIDOrganizzazione_internal, Me.HOO_VP_SIDContratto_internal, Me.HOO_VP_DescrizioneContratto_internal, Me.HOO_VP_DataScadenzaContratto_internal, _
                            Me.HOO_VP_NumeroTicketMax_internal, Me.HOO_VP_NumeroTicketUsati_internal, Me.HOO_VP_NumeroTicketResidui_internal, Me.HOO_VP_NoteContratto_internal)
      End If
      Return Me.HOO_VP_NumeroTicketResidui_internal
    End Get
  End Property

  ''' <summary>
  ''' Last of the six current contract getters; it carries the same guarded lookup as the other
  ''' five.
  ''' </summary>
  Public ReadOnly Property HOO_NoteContratto() As SqlTypes.SqlString
    Get
      CaricaDatiOggettoHardware()
      CaricaDatiPostazioneProprietarioOggettoHardware()
      If Me.HOO_SwDatiContrattoCaricati_internal = False Then
        Me.HOO_SwDatiContrattoCaricati_internal = True
        CaricaDatiContratto(Me.GB_SIDOrganizzazione_internal, Me.HOO_SIDContratto_internal, Me.HOO_DescrizioneContratto_internal, Me.HOO_DataScadenzaContratto_internal, _
                            Me.HOO_NumeroTicketMax_internal, Me.HOO_NumeroTicketUsati_internal, Me.HOO_NumeroTicketResidui_internal, Me.HOO_NoteContratto_internal)
      End If
      Return Me.HOO_NoteContratto_internal
    End Get
  End Property

  ''' <summary>
  ''' VP contract notes, guarded by the VP contract flag like the other VP contract getters.
  ''' </summary>
  Public ReadOnly Property HOO_VP_NoteContratto() As SqlTypes.SqlString
    Get
      CaricaDatiOggettoHardware_ValoriPrecedenti()
      CaricaDatiPostazioneProprietarioOggettoHardware_ValoriPrecedenti()
      If Me.HOO_VP_SwDatiContrattoCaricati_internal = False Then
        Me.HOO_VP_SwDatiContrattoCaricati_internal = True
        CaricaDatiContratto(Me.GB_SIDOrganizzazione_internal, Me.HOO_VP_SIDContratto_internal, Me.HOO_VP_DescrizioneContratto_internal, Me.HOO_VP_DataScadenzaContratto_internal, _
                            Me.HOO_VP_NumeroTicketMax_internal, Me.HOO_VP_NumeroTicketUsati_internal, Me.HOO_VP_NumeroTicketResidui_internal, Me.HOO_VP_NoteContratto_internal)
      End If
      Return Me.HOO_VP_NoteContratto_internal
    End Get
  End Property

  ''' <summary>
  ''' Like the contract SID, the priority SID comes only from the two loaders, with no lookup here.
  ''' </summary>
  Public ReadOnly Property HOO_SIDPriorità() As SqlTypes.SqlGuid
    Get
      CaricaDatiOggettoHardware()
      CaricaDatiPostazioneProprietarioOggettoHardware()
      Return Me.HOO_SIDPriorità_internal
    End Get
  End Property

  ''' <summary>
  ''' VP priority SID, taken from the VP loaders alone.
  ''' </summary>
  Public ReadOnly Property HOO_VP_SIDPriorità() As SqlTypes.SqlGuid
    Get
      CaricaDatiOggettoHardware_ValoriPrecedenti()
      CaricaDatiPostazioneProprietarioOggettoHardware_ValoriPrecedenti()
      Return Me.HOO_VP_SIDPriorità_internal
    End Get
  End Property

  ''' <summary>
  ''' First of four current-set getters sharing HOO_SWDatiPrioritàCaricati_internal.
  ''' CaricaDatiPriorità receives both the contract SID and the priority SID, so both must already
  ''' be present in their fields after the loaders, before the first priority read.
  ''' </summary>
  Public ReadOnly Property HOO_DescrizionePriorità() As SqlTypes.SqlString
    Get
      CaricaDatiOggettoHardware()
      CaricaDatiPostazioneProprietarioOggettoHardware()
      ' This flag is separate from the contract and supplier flags, so loading contract details
      ' does not load priority details.
      If Me.HOO_SWDatiPrioritàCaricati_internal = False Then
        Me.HOO_SWDatiPrioritàCaricati_internal = True
        ' The contract flag is not consulted here, so this lookup runs even if CaricaDatiContratto
        ' never has. It relies on the contract SID the loaders produced.
        CaricaDatiPriorità(Me.GB_SIDOrganizzazione_internal, Me.HOO_SIDContratto_internal, Me.HOO_SIDPriorità_internal, Me.HOO_DescrizionePriorità_internal, _
                           Me.HOO_MinutiPrimaAssegnazione_internal, Me.HOO_MinutiPrimaLavorazione_internal, Me.HOO_MinutiChiusura_internal)
      End If
      Return Me.HOO_DescrizionePriorità_internal
    End Get
  End Property

  ''' <summary>
  ''' VP priority description, keyed by both HOO_VP_SIDContratto_internal and
  ''' HOO_VP_SIDPriorità_internal.
  ''' </summary>
  Public ReadOnly Property HOO_VP_DescrizionePriorità() As SqlTypes.SqlString
    Get
      CaricaDatiOggettoHardware_ValoriPrecedenti()
      CaricaDatiPostazioneProprietarioOggettoHardware_ValoriPrecedenti()
      If Me.HOO_VP_SWDatiPrioritàCaricati_internal = False Then
        Me.HOO_VP_SWDatiPrioritàCaricati_internal = True
        CaricaDatiPriorità(Me.GB_SIDOrganizzazione_internal, Me.HOO_VP_SIDContratto_internal, Me.HOO_VP_SIDPriorità_internal, Me.HOO_VP_DescrizionePriorità_internal, _
                           Me.HOO_VP_MinutiPrimaAssegnazione_internal, Me.HOO_VP_MinutiPrimaLavorazione_internal, Me.HOO_VP_MinutiChiusura_internal)
      End If
      Return Me.HOO_VP_DescrizionePriorità_internal
    End Get
  End Property

  ''' <summary>
  ''' The three minute values are SqlInt16 and are passed alongside the description in one priority
  ''' lookup. Example: reading HOO_MinutiChiusura first triggers the lookup, and a later
  ''' HOO_DescrizionePriorità read returns the stored description without another call.
  ''' </summary>
  Public ReadOnly Property HOO_MinutiPrimaAssegnazione() As SqlTypes.SqlInt16
    Get
      CaricaDatiOggettoHardware()
      CaricaDatiPostazioneProprietarioOggettoHardware()
      If Me.HOO_SWDatiPrioritàCaricati_internal = False Then
        Me.HOO_SWDatiPrioritàCaricati_internal = True
        CaricaDatiPriorità(Me.GB_SIDOrganizzazione_internal, Me.HOO_SIDContratto_internal, Me.HOO_SIDPriorità_internal, Me.HOO_DescrizionePriorità_internal, _
                           Me.HOO_MinutiPrimaAssegnazione_internal, Me.HOO_MinutiPrimaLavorazione_internal, Me.HOO_MinutiChiusura_internal)
      End If
      Return Me.HOO_MinutiPrimaAssegnazione_internal
    End Get
  End Property

  ''' <summary>
  ''' VP version of the first minute value, governed by HOO_VP_SWDatiPrioritàCaricati_internal.
  ''' </summary>
  Public ReadOnly Property HOO_VP_MinutiPrimaAssegnazione() As SqlTypes.SqlInt16
    Get
      CaricaDatiOggettoHardware_ValoriPrecedenti()
      CaricaDatiPostazioneProprietarioOggettoHardware_ValoriPrecedenti()
      If Me.HOO_VP_SWDatiPrioritàCaricati_internal = False Then
        Me.HOO_VP_SWDatiPrioritàCaricati_internal = True
        CaricaDatiPriorità(Me.GB_SIDOrganizzazione_internal, Me.HOO_VP_SIDContratto_internal, Me.HOO_VP_SIDPriorità_internal, Me.HOO_VP_DescrizionePriorità_internal, _
                           Me.HOO_VP_MinutiPrimaAssegnazione_internal, Me.HOO_VP_MinutiPrimaLavorazione_internal, Me.HOO_VP_MinutiChiusura_internal)
      End If
      Return Me.HOO_VP_MinutiPrimaAssegnazione_internal
    End Get
  End Property

  ''' <summary>
  ''' Second minute value; it shares the current priority flag, so it costs no lookup once any
  ''' priority getter has run.
  ''' </summary>
  Public ReadOnly Property HOO_MinutiPrimaLavorazione() As SqlTypes.SqlInt16
    Get
      CaricaDatiOggettoHardware()
      CaricaDatiPostazioneProprietarioOggettoHardware()
      If Me.HOO_SWDatiPrioritàCaricati_internal = False Then
        Me.HOO_SWDatiPrioritàCaricati_internal = True
        CaricaDatiPriorità(Me.GB_SIDOrganizzazione_internal, Me.HOO_SIDContratto_internal, Me.HOO_SIDPriorità_internal, Me.HOO_DescrizionePriorità_internal, _
                           Me.HOO_MinutiPrimaAssegnazione_internal, Me.HOO_MinutiPrimaLavorazione_internal, Me.HOO_MinutiChiusura_internal)
      End If
      Return Me.HOO_MinutiPrimaLavorazione_internal
    End Get
  End Property

  ''' <summary>
  ''' VP second minute value, passed in the same VP priority lookup as the description.
  ''' </summary>
  Public ReadOnly Property HOO_VP_MinutiPrimaLavorazione() As SqlTypes.SqlInt16
    Get
      CaricaDatiOggettoHardware_ValoriPrecedenti()
      CaricaDatiPostazioneProprietarioOggettoHardware_ValoriPrecedenti()
      If Me.HOO_VP_SWDatiPrioritàCaricati_internal = False Then
        Me.HOO_VP_SWDatiPrioritàCaricati_internal = True
        CaricaDatiPriorità(Me.GB_SIDOrganizzazione_internal, Me.HOO_VP_SIDContratto_internal, Me.HOO_VP_SIDPriorità_internal, Me.HOO_VP_DescrizionePriorità_internal, _
                           Me.HOO_VP_MinutiPrimaAssegnazione_internal, Me.HOO_VP_MinutiPrimaLavorazione_internal, Me.HOO_VP_MinutiChiusura_internal)
      End If
      Return Me.HOO_VP_MinutiPrimaLavorazione_internal
    End Get
  End Property

  ''' <summary>
  ''' Last current priority getter. Its argument list must match the other three copies.
  ''' </summary>
  Public ReadOnly Property HOO_MinutiChiusura() As SqlTypes.SqlInt16
    Get
      CaricaDatiOggettoHardware()
      CaricaDatiPostazioneProprietarioOggettoHardware()
      If Me.HOO_SWDatiPrioritàCaricati_internal = False Then
        Me.HOO_SWDatiPrioritàCaricati_internal = True
        CaricaDatiPriorità(Me.GB_SIDOrganizzazione_internal, Me.HOO_SIDContratto_internal, Me.HOO_SIDPriorità_internal, Me.HOO_DescrizionePriorità_internal, _
                           Me.HOO_MinutiPrimaAssegnazione_internal, Me.HOO_MinutiPrimaLavorazione_internal, Me.HOO_MinutiChiusura_internal)
      End If
      Return Me.HOO_MinutiChiusura_internal
    End Get
  End Property

  ''' <summary>
  ''' VP closing minutes, the last getter guarded by the VP priority flag.
  ''' </summary>
  Public ReadOnly Property HOO_VP_MinutiChiusura() As SqlTypes.SqlInt16
    Get
      CaricaDatiOggettoHardware_ValoriPrecedenti()
      CaricaDatiPostazioneProprietarioOggettoHardware_ValoriPrecedenti()
      If Me.HOO_VP_SWDatiPrioritàCaricati_internal = False Then
        Me.HOO_VP_SWDatiPrioritàCaricati_internal = True
        CaricaDatiPriorità(Me.GB_SIDOrganizzazione_internal, Me.HOO_VP_SIDContratto_internal, Me.HOO_VP_SIDPriorità_internal, Me.HOO_VP_DescrizionePriorità_internal, _
                           Me.HOO_VP_MinutiPrimaAssegnazione_internal, Me.HOO_VP_MinutiPrimaLavorazione_internal, Me.HOO_VP_MinutiChiusura_internal)
      End If
      Return Me.HOO_VP_MinutiChiusura_internal
    End Get
  End Property

  ''' <summary>
  ''' Coverage SID, again supplied only by the two loaders.
  ''' </summary>
  Public ReadOnly Property HOO_SIDCopertura() As SqlTypes.SqlGuid
    Get
      CaricaDatiOggettoHardware()
      CaricaDatiPostazioneProprietarioOggettoHardware()
      Return Me.HOO_SIDCopertura_internal
    End Get
  End Property

  ''' <summary>
  ''' VP coverage SID from the VP loaders, used as the key for VP coverage description.
  ''' </summary>
  Public ReadOnly Property HOO_VP_SIDCopertura() As SqlTypes.SqlGuid
    Get
      CaricaDatiOggettoHardware_ValoriPrecedenti()
      CaricaDatiPostazioneProprietarioOggettoHardware_ValoriPrecedenti()
      Return Me.HOO_VP_SIDCopertura_internal
    End Get
  End Property

  ''' <summary>
  ''' The coverage lookup receives the organisation, the contract SID, the coverage SID and a single
  ''' description field. It has its own flag, HOO_SWDatiCoperturaCaricati_internal, and only this
  ''' getter triggers it for the current set.
  ''' </summary>
  Public ReadOnly Property HOO_DescrizioneCopertura() As SqlTypes.SqlString
    Get
      CaricaDatiOggettoHardware()
      CaricaDatiPostazioneProprietarioOggettoHardware()
      If Me.HOO_SWDatiCoperturaCaricati_internal = False Then
        Me.HOO_SWDatiCoperturaCaricati_internal = True
        CaricaDatiCopertura(Me.GB_SIDOrganizzazione_internal, Me.HOO_SIDContratto_internal, Me.HOO_SIDCopertura_internal, Me.HOO_DescrizioneCopertura_internal)
      End If
      Return Me.HOO_DescrizioneCopertura_internal
    End Get
  End Property

  ''' <summary>
  ''' VP coverage passes HOO_VP_SIDContratto_internal and HOO_VP_SIDCopertura_internal. Because it
  ''' has its own flag, reading the current coverage first leaves this lookup still pending.
  ''' </summary>
  Public ReadOnly Property HOO_VP_DescrizioneCopertura() As SqlTypes.SqlString
    Get
      CaricaDatiOggettoHardware_ValoriPrecedenti()
      CaricaDatiPostazioneProprietarioOggettoHardware_ValoriPrecedenti()
      If Me.HOO_VP_SWDatiCoperturaCaricati_internal = False Then
        Me.HOO_VP_SWDatiCoperturaCaricati_internal = True
        ' Like the other lookups, its flag is already True when it runs, so a failing call is not
        ' repeated on later reads.
        CaricaDatiCopertura(Me.GB_SIDOrganizzazione_internal, Me.HOO_VP_SIDContratto_internal, Me.HOO_VP_SIDCopertura_internal, Me.HOO_VP_DescrizioneCopertura_internal)
      End If
      Return Me.HOO_VP_DescrizioneCopertura_internal
    End Get
  End Property

#End Region

#End Region

End Class
