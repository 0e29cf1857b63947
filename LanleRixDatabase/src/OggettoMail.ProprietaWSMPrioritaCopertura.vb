' Exposes Contratto, Priorità, Copertura and Tipo Gruppo Supporto data on OggettoMail as read-only
' properties, each in a current form and a WSM_VP_ form built from the previous values. Every
' getter first runs a pair of Postazione loaders: CaricaDatiPostazione and
' CaricaDatiPostazioneManager, or their _ValoriPrecedenti variants for the VP form. Getters for
' derived data then call a group loader guarded by a boolean field and return a cached _internal
' field. All getters in one group share one flag per form, so the first read of any of them loads
' the whole group and the others read only the cache. The two forms share only
' GB_SIDOrganizzazione_internal; their keys, results and flags are otherwise separate.
Partial Friend Class OggettoMail


#Region " Proprietà "

#Region " Contratto "

    ' NUMERO DI TICKET
    Public ReadOnly Property WSM_NumeroTicketUsati() As Int32
        Get
            ' Both Postazione loaders run on every read and before the flag test, so the SID
            ' fields passed to CaricaDatiContratto are read only after both have run.
            Me.CaricaDatiPostazione()
            Me.CaricaDatiPostazioneManager()
            ' WSM_SwDatiContrattoCaricati_internal is shared by the four current-form contract
            ' getters. For example, a read of WSM_NumeroTicketMax sets it and loads; a later read
            ' of WSM_NumeroTicketResidui finds it True and returns the cached field without
            ' calling CaricaDatiContratto.
            If Not Me.WSM_SwDatiContrattoCaricati_internal Then
                ' The flag is set before the load call, so for one instance the call is made at
                ' most once per form, even when it does not complete normally.
                Me.WSM_SwDatiContrattoCaricati_internal = True
                ' One call receives every contract field: SID, description, DataScadenza, the max,
                ' used and remaining ticket counts, and notes. This single load serves all four
                ' contract getters, and the value returned below is whatever the field holds after
                ' the call.
                Me.CaricaDatiContratto(Me.GB_SIDOrganizzazione_internal, Me.WSM_SIDContratto_internal, Me.WSM_DescrizioneContratto_internal, Me.WSM_DataScadenzaContratto_internal, Me.WSM_NumeroTicketMax_internal, Me.WSM_NumeroTicketUsati_internal, Me.WSM_NumeroTicketResidui_internal, Me.WSM_NoteContratto_internal)
            End If
            ' Later reads skip CaricaDatiContratto but still rerun the two Postazione loaders
            ' above.
            Return Me.WSM_NumeroTicketUsati_internal
        End Get
    End Property
    ''' <summary>
    ''' Previous-values twin of WSM_NumeroTicketUsati: same steps, but every key and target is the
    ''' WSM_VP_ copy, so it never reads or changes the current-form contract cache.
    ''' </summary>
    Public ReadOnly Property WSM_VP_NumeroTicketUsati() As Int32
        Get
            Me.CaricaDatiPostazione_ValoriPrecedenti()
            Me.CaricaDatiPostazioneManager_ValoriPrecedenti()
            ' This flag is independent of the current-form one. Even after WSM_NumeroTicketMax has
            ' loaded, a first read of WSM_VP_NumeroTicketMax still calls CaricaDatiContratto, this
            ' time with the VP fields.
            If Not Me.WSM_VP_SwDatiContrattoCaricati_internal Then
                Me.WSM_VP_SwDatiContrattoCaricati_internal = True
                ' GB_SIDOrganizzazione_internal is the one argument shared with the current form;
                ' the contract SID and every target field come from the VP set.
                Me.CaricaDatiContratto(Me.GB_SIDOrganizzazione_internal, Me.WSM_VP_SIDContratto_internal, Me.WSM_VP_DescrizioneContratto_internal, Me.WSM_VP_DataScadenzaContratto_internal, Me.WSM_VP_NumeroTicketMax_internal, Me.WSM_VP_NumeroTicketUsati_internal, Me.WSM_VP_NumeroTicketResidui_internal, Me.WSM_VP_NoteContratto_internal)
            End If
            Return Me.WSM_VP_NumeroTicketUsati_internal
        End Get
    End Property
    ''' <summary>
    ''' Follows the same load-once path as WSM_NumeroTicketUsati; whichever contract getter runs
    ''' first triggers the CaricaDatiContratto call.
    ''' </summary>
    Public ReadOnly Property WSM_NumeroTicketMax() As Int32
        Get
            Me.CaricaDatiPostazione()
            Me.CaricaDatiPostazioneManager()
            If Not Me.WSM_SwDatiContrattoCaricati_internal Then
                Me.WSM_SwDatiContrattoCaricati_internal = True
                Me.CaricaDatiContratto(Me.GB_SIDOrganizzazione_internal, Me.WSM_SIDContratto_internal, Me.WSM_DescrizioneContratto_internal, Me.WSM_DataScadenzaContratto_internal, Me.WSM_NumeroTicketMax_internal, Me.WSM_NumeroTicketUsati_internal, Me.WSM_NumeroTicketResidui_internal, Me.WSM_NoteContratto_internal)
            End If
            Return Me.WSM_NumeroTicketMax_internal
        End Get
    End Property
    ''' <summary>
    ''' Shares the VP contract flag with the other WSM_VP_ contract getters, so only the first of
    ''' them to run calls the loader.
    ''' </summary>
    Public ReadOnly Property WSM_VP_NumeroTicketMax() As Int32
        Get
            Me.CaricaDatiPostazione_ValoriPrecedenti()
            Me.CaricaDatiPostazioneManager_ValoriPrecedenti()
            If Not Me.WSM_VP_SwDatiContrattoCaricati_internal Then
                Me.WSM_VP_SwDatiContrattoCaricati_internal = True
                Me.CaricaDatiContratto(Me.GB_SIDOrganizzazione_internal, Me.WSM_VP_SIDContratto_internal, Me.WSM_VP_DescrizioneContratto_internal, Me.WSM_VP_DataScadenzaContratto_internal, Me.WSM_VP_NumeroTicketMax_internal, Me.WSM_VP_NumeroTicketUsati_internal, Me.WSM_VP_NumeroTicketResidui_internal, Me.WSM_VP_NoteContratto_internal)
            End If
            Return Me.WSM_VP_NumeroTicketMax_internal
        End Get
    End Property
    ''' <summary>
    ''' Nothing here derives the remaining count from the max and used counts. All three come as
    ''' they are from the same CaricaDatiContratto call.
    ''' </summary>
    Public ReadOnly Property WSM_NumeroTicketResidui() As Int32
        Get
            Me.CaricaDatiPostazione()
            Me.CaricaDatiPostazioneManager()
            If Not Me.WSM_SwDatiContrattoCaricati_internal Then
                Me.WSM_SwDatiContrattoCaricati_internal = True
                Me.CaricaDatiContratto(Me.GB_SIDOrganizzazione_internal, Me.WSM_SIDContratto_internal, Me.WSM_DescrizioneContratto_internal, Me.WSM_DataScadenzaContratto_internal, Me.WSM_NumeroTicketMax_internal, Me.WSM_NumeroTicketUsati_internal, Me.WSM_NumeroTicketResidui_internal, Me.WSM_NoteContratto_internal)
            End If
            Return Me.WSM_NumeroTicketResidui_internal
        End Get
    End Property
    ''' <summary>
    ''' Reads the VP remaining count, filled by the same VP contract load as WSM_VP_NumeroTicketMax
    ''' and WSM_VP_NumeroTicketUsati.
    ''' </summary>
    Public ReadOnly Property WSM_VP_NumeroTicketResidui() As Int32
        Get
            Me.CaricaDatiPostazione_ValoriPrecedenti()
            Me.CaricaDatiPostazioneManager_ValoriPrecedenti()
            If Not Me.WSM_VP_SwDatiContrattoCaricati_internal Then
                Me.WSM_VP_SwDatiContrattoCaricati_internal = True
                Me.CaricaDatiContratto(Me.GB_SIDOrganizzazione_internal, Me.WSM_VP_SIDContratto_internal, Me.WSM_VP_DescrizioneContratto_internal, Me.WSM_VP_DataScadenzaContratto_internal, Me.WSM_VP_NumeroTicketMax_internal, Me.WSM_VP_NumeroTicketUsati_internal, Me.WSM_VP_NumeroTicketResidui_internal, Me.WSM_VP_NoteContratto_internal)
            End If
            Return Me.WSM_VP_NumeroTicketResidui_internal
        End Get
    End Property
    ''' <summary>
    ''' Typed as SqlString, unlike the String descriptions in the other regions, so it can carry a
    ''' database null through to the caller.
    ''' </summary>
    Public ReadOnly Property WSM_NoteContratto() As SqlTypes.SqlString
        Get
            Me.CaricaDatiPostazione()
            Me.CaricaDatiPostazioneManager()
            If Not Me.WSM_SwDatiContrattoCaricati_internal Then
                Me.WSM_SwDatiContrattoCaricati_internal = True
                Me.CaricaDatiContratto(Me.GB_SIDOrganizzazione_internal, Me.WSM_SIDContratto_internal, Me.WSM_DescrizioneContratto_internal, Me.WSM_DataScadenzaContratto_internal, Me.WSM_NumeroTicketMax_internal, Me.WSM_NumeroTicketUsati_internal, Me.WSM_NumeroTicketResidui_internal, Me.WSM_NoteContratto_internal)
            End If
            Return Me.WSM_NoteContratto_internal
        End Get
    End Property
    ''' <summary>
    ''' The VP notes come from the VP contract load; a read here also marks the VP contract data as
    ''' loaded for the three VP ticket getters.
    ''' </summary>
    Public ReadOnly Property WSM_VP_NoteContratto() As SqlTypes.SqlString
        Get
            Me.CaricaDatiPostazione_ValoriPrecedenti()
            Me.CaricaDatiPostazioneManager_ValoriPrecedenti()
            If Not Me.WSM_VP_SwDatiContrattoCaricati_internal Then
                Me.WSM_VP_SwDatiContrattoCaricati_internal = True
                Me.CaricaDatiContratto(Me.GB_SIDOrganizzazione_internal, Me.WSM_VP_SIDContratto_internal, Me.WSM_VP_DescrizioneContratto_internal, Me.WSM_VP_DataScadenzaContratto_internal, Me.WSM_VP_NumeroTicketMax_internal, Me.WSM_VP_NumeroTicketUsati_internal, Me.WSM_VP_NumeroTicketResidui_internal, Me.WSM_VP_NoteContratto_internal)
            End If
            Return Me.WSM_VP_NoteContratto_internal
        End Get
    End Property
#End Region

#Region " Priorità "

    ''' <summary>
    ''' The SID getters have no flag and no group loader of their own. They return the field as it
    ''' stands after the two Postazione loaders have run.
    ''' </summary>
    Public ReadOnly Property WSM_SIDPriorità() As SqlTypes.SqlGuid
        Get
            Me.CaricaDatiPostazione()
            Me.CaricaDatiPostazioneManager()
            Return Me.WSM_SIDPriorità_internal
        End Get
    End Property
    ''' <summary>
    ''' The VP priority SID is the key that the VP priority getters below pass to
    ''' CaricaDatiPriorità.
    ''' </summary>
    Public ReadOnly Property WSM_VP_SIDPriorità() As SqlTypes.SqlGuid
        Get
            Me.CaricaDatiPostazione_ValoriPrecedenti()
            Me.CaricaDatiPostazioneManager_ValoriPrecedenti()
            Return Me.WSM_VP_SIDPriorità_internal
        End Get
    End Property
    ''' <summary>
    ''' CaricaDatiPriorità is keyed by organization, contract SID and priority SID. The contract SID
    ''' is read as it stands after the Postazione loaders, and this getter never checks the contract
    ''' flag, so reading a priority property never triggers CaricaDatiContratto.
    ''' </summary>
    Public ReadOnly Property WSM_DescrizionePriorità() As String
        Get
            Me.CaricaDatiPostazione()
            Me.CaricaDatiPostazioneManager()
            If Not Me.WSM_SWDatiPrioritàCaricati_internal Then
                Me.WSM_SWDatiPrioritàCaricati_internal = True
                ' One call targets the description and the three minute fields, so after the first
                ' priority getter runs, the others read only the cache.
                Me.CaricaDatiPriorità(Me.GB_SIDOrganizzazione_internal, Me.WSM_SIDContratto_internal, Me.WSM_SIDPriorità_internal, Me.WSM_DescrizionePriorità_internal, Me.WSM_MinutiPrimaAssegnazione_internal, Me.WSM_MinutiPrimaLavorazione_internal, Me.WSM_MinutiChiusura_internal)
            End If
            Return Me.WSM_DescrizionePriorità_internal
        End Get
    End Property
    ''' <summary>
    ''' Uses WSM_VP_SWDatiPrioritàCaricati_internal, kept apart from the current-form priority flag,
    ''' so each form loads its priority data once on its own.
    ''' </summary>
    Public ReadOnly Property WSM_VP_DescrizionePriorità() As String
        Get
            Me.CaricaDatiPostazione_ValoriPrecedenti()
            Me.CaricaDatiPostazioneManager_ValoriPrecedenti()
            If Not Me.WSM_VP_SWDatiPrioritàCaricati_internal Then
                Me.WSM_VP_SWDatiPrioritàCaricati_internal = True
                ' Passes the VP contract and priority SIDs; mixing in a current-form key would
                ' load the priority data of the current values into the VP fields.
                Me.CaricaDatiPriorità(Me.GB_SIDOrganizzazione_internal, Me.WSM_VP_SIDContratto_internal, Me.WSM_VP_SIDPriorità_internal, Me.WSM_VP_DescrizionePriorità_internal, Me.WSM_VP_MinutiPrimaAssegnazione_internal, Me.WSM_VP_MinutiPrimaLavorazione_internal, Me.WSM_VP_MinutiChiusura_internal)
            End If
            Return Me.WSM_VP_DescrizionePriorità_internal
        End Get
    End Property
    ''' <summary>
    ''' The minute counts are Int16, so they range from -32768 to 32767; the value comes from the
    ''' shared CaricaDatiPriorità call.
    ''' </summary>
    Public ReadOnly Property WSM_MinutiPrimaAssegnazione() As Int16
        Get
            Me.CaricaDatiPostazione()
            Me.CaricaDatiPostazioneManager()
            If Not Me.WSM_SWDatiPrioritàCaricati_internal Then
                Me.WSM_SWDatiPrioritàCaricati_internal = True
                Me.CaricaDatiPriorità(Me.GB_SIDOrganizzazione_internal, Me.WSM_SIDContratto_internal, Me.WSM_SIDPriorità_internal, Me.WSM_DescrizionePriorità_internal, Me.WSM_MinutiPrimaAssegnazione_internal, Me.WSM_MinutiPrimaLavorazione_internal, Me.WSM_MinutiChiusura_internal)
            End If
            Return Me.WSM_MinutiPrimaAssegnazione_internal
        End Get
    End Property
    ''' <summary>
    ''' Reads the VP minute field after the VP priority load; the first VP priority getter to run
    ''' performs that load for all four.
    ''' </summary>
    Public ReadOnly Property WSM_VP_MinutiPrimaAssegnazione() As Int16
        Get
            Me.CaricaDatiPostazione_ValoriPrecedenti()
            Me.CaricaDatiPostazioneManager_ValoriPrecedenti()
            If Not Me.WSM_VP_SWDatiPrioritàCaricati_internal Then
                Me.WSM_VP_SWDatiPrioritàCaricati_internal = True
                Me.CaricaDatiPriorità(Me.GB_SIDOrganizzazione_internal, Me.WSM_VP_SIDContratto_internal, Me.WSM_VP_SIDPriorità_internal, Me.WSM_VP_DescrizionePriorità_internal, Me.WSM_VP_MinutiPrimaAssegnazione_internal, Me.WSM_VP_MinutiPrimaLavorazione_internal, Me.WSM_VP_MinutiChiusura_internal)
            End If
            Return Me.WSM_VP_MinutiPrimaAssegnazione_internal
        End Get
    End Property
    ''' <summary>
    ''' Same path as WSM_MinutiPrimaAssegnazione, reading the second minute field filled by the same
    ''' call.
    ''' </summary>
    Public ReadOnly Property WSM_MinutiPrimaLavorazione() As Int16
        Get
            Me.CaricaDatiPostazione()
            Me.CaricaDatiPostazioneManager()
            If Not Me.WSM_SWDatiPrioritàCaricati_internal Then
                Me.WSM_SWDatiPrioritàCaricati_internal = True
                Me.CaricaDatiPriorità(Me.GB_SIDOrganizzazione_internal, Me.WSM_SIDContratto_internal, Me.WSM_SIDPriorità_internal, Me.WSM_DescrizionePriorità_internal, Me.WSM_MinutiPrimaAssegnazione_internal, Me.WSM_MinutiPrimaLavorazione_internal, Me.WSM_MinutiChiusura_internal)
            End If
            Return Me.WSM_MinutiPrimaLavorazione_internal
        End Get
    End Property
    ''' <summary>
    ''' VP counterpart of WSM_MinutiPrimaLavorazione, sharing the VP priority flag.
    ''' </summary>
    Public ReadOnly Property WSM_VP_MinutiPrimaLavorazione() As Int16
        Get
            Me.CaricaDatiPostazione_ValoriPrecedenti()
            Me.CaricaDatiPostazioneManager_ValoriPrecedenti()
            If Not Me.WSM_VP_SWDatiPrioritàCaricati_internal Then
                Me.WSM_VP_SWDatiPrioritàCaricati_internal = True
                Me.CaricaDatiPriorità(Me.GB_SIDOrganizzazione_internal, Me.WSM_VP_SIDContratto_internal, Me.WSM_VP_SIDPriorità_internal, Me.WSM_VP_DescrizionePriorità_internal, Me.WSM_VP_MinutiPrimaAssegnazione_internal, Me.WSM_VP_MinutiPrimaLavorazione_internal, Me.WSM_VP_MinutiChiusura_internal)
            End If
            Return Me.WSM_VP_MinutiPrimaLavorazione_internal
        End Get
    End Property
    ''' <summary>
    ''' The third minute field from the priority load; reading it first also sets up the cached
    ''' description and the other two minute values.
    ''' </summary>
    Public ReadOnly Property WSM_MinutiChiusura() As Int16
        Get
            Me.CaricaDatiPostazione()
            Me.CaricaDatiPostazioneManager()
            If Not Me.WSM_SWDatiPrioritàCaricati_internal Then
                Me.WSM_SWDatiPrioritàCaricati_internal = True
                Me.CaricaDatiPriorità(Me.GB_SIDOrganizzazione_internal, Me.WSM_SIDContratto_internal, Me.WSM_SIDPriorità_internal, Me.WSM_DescrizionePriorità_internal, Me.WSM_MinutiPrimaAssegnazione_internal, Me.WSM_MinutiPrimaLavorazione_internal, Me.WSM_MinutiChiusura_internal)
            End If
            Return Me.WSM_MinutiChiusura_internal
        End Get
    End Property
    ''' <summary>
    ''' The last of the VP priority getters; it follows the same load-once path as the other three.
    ''' </summary>
    Public ReadOnly Property WSM_VP_MinutiChiusura() As Int16
        Get
            Me.CaricaDatiPostazione_ValoriPrecedenti()
            Me.CaricaDatiPostazioneManager_ValoriPrecedenti()
            If Not Me.WSM_VP_SWDatiPrioritàCaricati_internal Then
                Me.WSM_VP_SWDatiPrioritàCaricati_internal = True
                Me.CaricaDatiPriorità(Me.GB_SIDOrganizzazione_internal, Me.WSM_VP_SIDContratto_internal, Me.WSM_VP_SIDPriorità_internal, Me.WSM_VP_DescrizionePriorità_internal, Me.WSM_VP_MinutiPrimaAssegnazione_internal, Me.WSM_VP_MinutiPrimaLavorazione_internal, Me.WSM_VP_MinutiChiusura_internal)
            End If
            Return Me.WSM_VP_MinutiChiusura_internal
        End Get
    End Property
#End Region

#Region " Copertura "
    ''' <summary>
    ''' Like the priority SID, it returns the field set after the Postazione loaders, with no group
    ''' loader of its own.
    ''' </summary>
    Public ReadOnly Property WSM_SIDCopertura() As SqlTypes.SqlGuid
        Get
            Me.CaricaDatiPostazione()
            Me.CaricaDatiPostazioneManager()
            Return Me.WSM_SIDCopertura_internal
        End Get
    End Property
    ''' <summary>
    ''' The VP coverage SID is the key that WSM_VP_DescrizioneCopertura passes to
    ''' CaricaDatiCopertura.
    ''' </summary>
    Public ReadOnly Property WSM_VP_SIDCopertura() As SqlTypes.SqlGuid
        Get
            Me.CaricaDatiPostazione_ValoriPrecedenti()
            Me.CaricaDatiPostazioneManager_ValoriPrecedenti()
            Return Me.WSM_VP_SIDCopertura_internal
        End Get
    End Property
    ''' <summary>
    ''' The coverage load has its own flag, separate from the contract and priority flags, so
    ''' reading this property triggers neither of those loads.
    ''' </summary>
    Public ReadOnly Property WSM_DescrizioneCopertura() As String
        Get
            Me.CaricaDatiPostazione()
            Me.CaricaDatiPostazioneManager()
            If Not Me.WSM_SWDatiCoperturaCaricati_internal Then
                Me.WSM_SWDatiCoperturaCaricati_internal = True
                ' Keyed by organization, contract SID and coverage SID, with only the description
                ' as its target field.
                Me.CaricaDatiCopertura(Me.GB_SIDOrganizzazione_internal, Me.WSM_SIDContratto_internal, Me.WSM_SIDCopertura_internal, Me.WSM_DescrizioneCopertura_internal)
            End If
            Return Me.WSM_DescrizioneCopertura_internal
        End Get
    End Property
    ''' <summary>
    ''' VP form of the coverage description, with its own flag and VP keys.
    ''' </summary>
    Public ReadOnly Property WSM_VP_DescrizioneCopertura() As String
        Get
            Me.CaricaDatiPostazione_ValoriPrecedenti()
            Me.CaricaDatiPostazioneManager_ValoriPrecedenti()
            If Not Me.WSM_VP_SWDatiCoperturaCaricati_internal Then
                Me.WSM_VP_SWDatiCoperturaCaricati_internal = True
                Me.CaricaDatiCopertura(Me.GB_SIDOrganizzazione_internal, Me.WSM_VP_SIDContratto_internal, Me.WSM_VP_SIDCopertura_internal, Me.WSM_VP_DescrizioneCopertura_internal)
            End If
            Return Me.WSM_VP_DescrizioneCopertura_internal
        End Get
    End Property
#End Region

#Region " Tipo Gruppo Supporto "
    ''' <summary>
    ''' Returns the group-1 SID after the Postazione loaders. This field is also passed as a key to
    ''' the group-2 load below.
    ''' </summary>
    Public ReadOnly Property WSM_SIDTipoGruppoSupporto1() As SqlTypes.SqlGuid
        Get
            Me.CaricaDatiPostazione()
            Me.CaricaDatiPostazioneManager()
            Return Me.WSM_SIDTipoGruppoSupporto1_internal
        End Get
    End Property
    ''' <summary>
    ''' The VP group-1 SID; WSM_VP_DescrizioneTipoGruppoSupporto2 reads it as well as its own VP
    ''' group-2 SID.
    ''' </summary>
    Public ReadOnly Property WSM_VP_SIDTipoGruppoSupporto1() As SqlTypes.SqlGuid
        Get
            Me.CaricaDatiPostazione_ValoriPrecedenti()
            Me.CaricaDatiPostazioneManager_ValoriPrecedenti()
            Return Me.WSM_VP_SIDTipoGruppoSupporto1_internal
        End Get
    End Property
    ''' <summary>
    ''' Uses its own flag, so loading the group-1 description is independent of group 2 and of every
    ''' other region.
    ''' </summary>
    Public ReadOnly Property WSM_DescrizioneTipoGruppoSupporto1() As String
        Get
            Me.CaricaDatiPostazione()
            Me.CaricaDatiPostazioneManager()
            If Not Me.WSM_SwDatiTipoGruppoSupporto1Caricati_internal Then
                Me.WSM_SwDatiTipoGruppoSupporto1Caricati_internal = True
                ' Keyed only by organization and group-1 SID, without the contract SID that the
                ' priority and coverage loads take.
                Me.CaricaDatiTipoGruppoSupporto1(Me.GB_SIDOrganizzazione_internal, Me.WSM_SIDTipoGruppoSupporto1_internal, Me.WSM_DescrizioneTipoGruppoSupporto1_internal)
            End If
            Return Me.WSM_DescrizioneTipoGruppoSupporto1_internal
        End Get
    End Property
    ''' <summary>
    ''' VP form of the group-1 description, keyed by the VP group-1 SID.
    ''' </summary>
    Public ReadOnly Property WSM_VP_DescrizioneTipoGruppoSupporto1() As String
        Get
            Me.CaricaDatiPostazione_ValoriPrecedenti()
            Me.CaricaDatiPostazioneManager_ValoriPrecedenti()
            If Not Me.WSM_VP_SwDatiTipoGruppoSupporto1Caricati_internal Then
                Me.WSM_VP_SwDatiTipoGruppoSupporto1Caricati_internal = True
                Me.CaricaDatiTipoGruppoSupporto1(Me.GB_SIDOrganizzazione_internal, Me.WSM_VP_SIDTipoGruppoSupporto1_internal, Me.WSM_VP_DescrizioneTipoGruppoSupporto1_internal)
            End If
            Return Me.WSM_VP_DescrizioneTipoGruppoSupporto1_internal
        End Get
    End Property
    ''' <summary>
    ''' The group-2 SID is returned as it stands after the Postazione loaders, with no load of its
    ''' own.
    ''' </summary>
    Public ReadOnly Property WSM_SIDTipoGruppoSupporto2() As SqlTypes.SqlGuid
        Get
            Me.CaricaDatiPostazione()
            Me.CaricaDatiPostazioneManager()
            Return Me.WSM_SIDTipoGruppoSupporto2_internal
        End Get
    End Property
    ''' <summary>
    ''' The VP group-2 SID is read without any flag check, like the other SID getters.
    ''' </summary>
    Public ReadOnly Property WSM_VP_SIDTipoGruppoSupporto2() As SqlTypes.SqlGuid
        Get
            Me.CaricaDatiPostazione_ValoriPrecedenti()
            Me.CaricaDatiPostazioneManager_ValoriPrecedenti()
            Return Me.WSM_VP_SIDTipoGruppoSupporto2_internal
        End Get
    End Property
    ''' <summary>
    ''' The group-2 description has its own flag; reading it does not set or test the group-1
    ''' description flag.
    ''' </summary>
    Public ReadOnly Property WSM_DescrizioneTipoGruppoSupporto2() As String
        Get
            Me.CaricaDatiPostazione()
            Me.CaricaDatiPostazioneManager()
            If Not Me.WSM_SwDatiTipoGruppoSupporto2Caricati_internal Then
                Me.WSM_SwDatiTipoGruppoSupporto2Caricati_internal = True
                ' Receives both the group-1 and the group-2 SID, so the group-2 lookup depends on
                ' the current group-1 key. The group-1 SID is read from its field directly, and
                ' this does not run CaricaDatiTipoGruppoSupporto1.
                Me.CaricaDatiTipoGruppoSupporto2(Me.GB_SIDOrganizzazione_internal, Me.WSM_SIDTipoGruppoSupporto1_internal, Me.WSM_SIDTipoGruppoSupporto2_internal, Me.WSM_DescrizioneTipoGruppoSupporto2_internal)
            End If
            Return Me.WSM_DescrizioneTipoGruppoSupporto2_internal
        End Get
    End Property
    ''' <summary>
    ''' VP form of the group-2 description; it loads once per instance, independent of the current
    ''' form.
    ''' </summary>
    Public ReadOnly Property WSM_VP_DescrizioneTipoGruppoSupporto2() As String
        Get
            Me.CaricaDatiPostazione_ValoriPrecedenti()
            Me.CaricaDatiPostazioneManager_ValoriPrecedenti()
            If Not Me.WSM_VP_SwDatiTipoGruppoSupporto2Caricati_internal Then
                Me.WSM_VP_SwDatiTipoGruppoSupporto2Caricati_internal = True
                ' Both SIDs are taken from the VP set, so the group-1 and group-2 keys passed
                ' together always come from the same form.
                Me.CaricaDatiTipoGruppoSupporto2(Me.GB_SIDOrganizzazione_internal, Me.WSM_VP_SIDTipoGruppoSupporto1_internal, Me.WSM_VP_SIDTipoGruppoSupporto2_internal, Me.WSM_VP_DescrizioneTipoGruppoSupporto2_internal)
            End If
            Return Me.WSM_VP_DescrizioneTipoGruppoSupporto2_internal
        End Get
    End Property
#End Region

#End Region

End Class
