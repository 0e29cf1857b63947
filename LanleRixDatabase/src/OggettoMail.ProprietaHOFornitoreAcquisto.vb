Partial Class OggettoMail

    ''' <summary>
    ''' OGGETTO HARDWARE: Restituisce la descrizione della definizione tipo gruppo di supporto 1 assegnato all'oggetto.
    ''' </summary>
    Public ReadOnly Property HO_DescrizioneTipoGruppoSupporto1() As SqlTypes.SqlString
        Get
            ' The hardware load has to come first because it fills
            ' HO_SIDTipoGruppoSupporto1_internal. Without it the lookup below would run with a key
            ' that has not been read yet.
            CaricaDatiOggettoHardware()

            If Me.HO_SwDatiTipoGruppoSupporto1Caricati_internal = False Then
                ' The flag is set before the lookup runs. If CaricaDatiTipoGruppoSupporto1 throws,
                ' later reads skip the lookup and return whatever the description field already
                ' holds. The lookup is not retried for the life of this object.
                Me.HO_SwDatiTipoGruppoSupporto1Caricati_internal = True
                ' The description field is passed as an argument, and the Return below reads that
                ' same field.
                CaricaDatiTipoGruppoSupporto1(Me.GB_SIDOrganizzazione_internal, Me.HO_SIDTipoGruppoSupporto1_internal, Me.HO_DescrizioneTipoGruppoSupporto1_internal)
            End If

            Return Me.HO_DescrizioneTipoGruppoSupporto1_internal
        End Get
    End Property
    ''' <summary>
    ''' OGGETTO HARDWARE: Restituisce la descrizione della definizione tipo gruppo di supporto 1 assegnato all'oggetto.
    ''' </summary>
    Public ReadOnly Property HO_VP_DescrizioneTipoGruppoSupporto1() As SqlTypes.SqlString
        Get
            ' CaricaDatiOggettoHardware_ValoriPrecedenti fills the previous-value keys read below,
            ' so it must run before the lookup.
            CaricaDatiOggettoHardware_ValoriPrecedenti()

            ' Previous values have their own flag and fields, separate from the current ones.
            ' Loading the current description does not load this one, and the reverse holds too.
            If Me.HO_VP_SwDatiTipoGruppoSupporto1Caricati_internal = False Then
                Me.HO_VP_SwDatiTipoGruppoSupporto1Caricati_internal = True
                ' The organisation key is the same one used for current values; only the type key
                ' comes from the previous-values set.
                CaricaDatiTipoGruppoSupporto1(Me.GB_SIDOrganizzazione_internal, Me.HO_VP_SIDTipoGruppoSupporto1_internal, Me.HO_VP_DescrizioneTipoGruppoSupporto1_internal)
            End If

            Return Me.HO_VP_DescrizioneTipoGruppoSupporto1_internal
        End Get
    End Property

    ''' <summary>
    ''' OGGETTO HARDWARE: Restituisce la Chiave Primaria della tabella Definizioni Tipo Gruppi Supporto (TB_DefinizioneTipoGruppoSupporto2) assegnata all'oggetto.
    ''' </summary>
    Public ReadOnly Property HO_SIDTipoGruppoSupporto2() As SqlTypes.SqlGuid
        Get
            ' *** 20060315
            ' *** GESTIONE GRUPPI DI SUPPORTO
            CaricaDatiOggettoHardware()
            ' There is no lazy flag here because the key is filled by the hardware load itself, so
            ' the field is ready once CaricaDatiOggettoHardware has run. Being a SqlGuid it may be
            ' Null, so test IsNull before reading Value.
            Return Me.HO_SIDTipoGruppoSupporto2_internal
        End Get
    End Property
    ''' <summary>
    ''' OGGETTO HARDWARE: Restituisce la Chiave Primaria della tabella Definizioni Tipo Gruppi Supporto (TB_DefinizioneTipoGruppoSupporto2) assegnata all'oggetto.
    ''' </summary>
    Public ReadOnly Property HO_VP_SIDTipoGruppoSupporto2() As SqlTypes.SqlGuid
        Get
            ' *** 20060315
            ' *** GESTIONE GRUPPI DI SUPPORTO
            CaricaDatiOggettoHardware_ValoriPrecedenti()
            Return Me.HO_VP_SIDTipoGruppoSupporto2_internal
        End Get
    End Property

    ''' <summary>
    ''' OGGETTO HARDWARE: Restituisce la descrizione della definizione tipo gruppo di supporto (2° definizione) assegnata all'oggetto.
    ''' </summary>
    Public ReadOnly Property HO_DescrizioneTipoGruppoSupporto2() As SqlTypes.SqlString
        Get
            CaricaDatiOggettoHardware()

            ' The second-definition flag is separate from the first-definition flag, so each
            ' description is loaded on its own first read.
            If Me.HO_SwDatiTipoGruppoSupporto2Caricati_internal = False Then
                Me.HO_SwDatiTipoGruppoSupporto2Caricati_internal = True
                ' The second-definition description is looked up with the first type key as well
                ' as the second. Both keys come from CaricaDatiOggettoHardware, so that load must
                ' run before this call.
                CaricaDatiTipoGruppoSupporto2(Me.GB_SIDOrganizzazione_internal, Me.HO_SIDTipoGruppoSupporto1_internal, Me.HO_SIDTipoGruppoSupporto2_internal, Me.HO_DescrizioneTipoGruppoSupporto2_internal)
            End If

            Return Me.HO_DescrizioneTipoGruppoSupporto2_internal
        End Get
    End Property
    ''' <summary>
    ''' OGGETTO HARDWARE: Restituisce la descrizione della definizione tipo gruppo di supporto (2° definizione) assegnata all'oggetto.
    ''' </summary>
    Public ReadOnly Property HO_VP_DescrizioneTipoGruppoSupporto2() As SqlTypes.SqlString
        Get
            CaricaDatiOggettoHardware_ValoriPrecedenti()

            If Me.HO_VP_SwDatiTipoGruppoSupporto2Caricati_internal = False Then
                Me.HO_VP_SwDatiTipoGruppoSupporto2Caricati_internal = True
                ' Both previous-value type keys are passed, matching the pair used for the current
                ' description.
                CaricaDatiTipoGruppoSupporto2(Me.GB_SIDOrganizzazione_internal, Me.HO_VP_SIDTipoGruppoSupporto1_internal, Me.HO_VP_SIDTipoGruppoSupporto2_internal, Me.HO_VP_DescrizioneTipoGruppoSupporto2_internal)
            End If

            Return Me.HO_VP_DescrizioneTipoGruppoSupporto2_internal
        End Get
    End Property

    ' *** INIZIO OGGETTO HARDWARE *** MODIFICA 09/04/2007
    ' ************************************************************
    ''' <summary>
    ''' OGGETTO HARDWARE: Restituisce la Chiave Primaria del Gruppo di supporto (in teoria dovrebbe essre TB_GruppiSupportoTecnico...) assegnata all'oggetto.
    ''' </summary>
    Public ReadOnly Property HO_SIDGruppoSupporto() As SqlTypes.SqlGuid
        Get
            ' *** GESTIONE GRUPPI DI SUPPORTO
            CaricaDatiOggettoHardware()
            ' The group key is filled directly by the hardware load. It is the third key passed to
            ' CaricaDatiGruppoSupporto.
            Return Me.HO_SIDGruppoSupporto_internal
        End Get
    End Property
    ''' <summary>
    ''' OGGETTO HARDWARE: Restituisce la Chiave Primaria del Gruppo di supporto (in teoria dovrebbe essre TB_GruppiSupportoTecnico...) assegnata all'oggetto.
    ''' </summary>
    Public ReadOnly Property HO_VP_SIDGruppoSupporto() As SqlTypes.SqlGuid
        Get
            ' *** GESTIONE GRUPPI DI SUPPORTO
            CaricaDatiOggettoHardware_ValoriPrecedenti()
            Return Me.HO_VP_SIDGruppoSupporto_internal
        End Get
    End Property

    ''' <summary>
    ''' OGGETTO HARDWARE: Restituisce la descrizione  del Gruppo di supporto.
    ''' </summary>
    Public ReadOnly Property HO_DescrizioneGruppoSupporto() As SqlTypes.SqlString
        Get
            ' *** GESTIONE GRUPPI DI SUPPORTO
            CaricaDatiOggettoHardware()

            ' This one flag covers the description, e-mail and telephone together, since a single
            ' CaricaDatiGruppoSupporto call is handed all three fields. The first of the three
            ' properties to be read pays for the lookup, and the other two then return straight
            ' from their fields.
            If Me.HO_SwDatiGruppoSupportoCaricati_internal = False Then
                Me.HO_SwDatiGruppoSupportoCaricati_internal = True
                ' Every support-group getter passes the same keys and fields in the same order,
                ' and the first one read decides what all three fields hold. The calls must stay
                ' identical, or the results would depend on which property was read first. The
                ' lookup uses both type keys as well as the group key.
                CaricaDatiGruppoSupporto(Me.GB_SIDOrganizzazione_internal, Me.HO_SIDTipoGruppoSupporto1_internal, Me.HO_SIDTipoGruppoSupporto2_internal, Me.HO_SIDGruppoSupporto_internal, Me.HO_DescrizioneGruppoSupporto_internal, Me.HO_eMailGruppoSupporto_internal, Me.HO_TelefonoGruppoSupporto_internal)
            End If

            Return Me.HO_DescrizioneGruppoSupporto_internal
        End Get
    End Property
    ''' <summary>
    ''' OGGETTO HARDWARE: Restituisce la descrizione  del Gruppo di supporto.
    ''' </summary>
    Public ReadOnly Property HO_VP_DescrizioneGruppoSupporto() As SqlTypes.SqlString
        Get
            ' *** GESTIONE GRUPPI DI SUPPORTO
            CaricaDatiOggettoHardware_ValoriPrecedenti()

            ' This is the previous-values counterpart of the current support-group flag and is set
            ' and read independently of it.
            If Me.HO_VP_SwDatiGruppoSupportoCaricati_internal = False Then
                Me.HO_VP_SwDatiGruppoSupportoCaricati_internal = True
                ' Only previous-value keys are passed here, the organisation key excepted. Mixing
                ' in a current key would describe a group that never belonged to the previous
                ' state.
                CaricaDatiGruppoSupporto(Me.GB_SIDOrganizzazione_internal, Me.HO_VP_SIDTipoGruppoSupporto1_internal, Me.HO_VP_SIDTipoGruppoSupporto2_internal, Me.HO_VP_SIDGruppoSupporto_internal, Me.HO_VP_DescrizioneGruppoSupporto_internal, Me.HO_VP_eMailGruppoSupporto_internal, Me.HO_VP_TelefonoGruppoSupporto_internal)
            End If

            Return Me.HO_VP_DescrizioneGruppoSupporto_internal
        End Get
    End Property

    ''' <summary>
    ''' OGGETTO HARDWARE: Restituisce la e-Mail di riferimento  del Gruppo di supporto.
    ''' </summary>
    Public ReadOnly Property HO_eMailGruppoSupporto() As SqlTypes.SqlString
        Get
            ' *** GESTIONE GRUPPI DI SUPPORTO
            CaricaDatiOggettoHardware()

            ' This uses the same flag as HO_DescrizioneGruppoSupporto and
            ' HO_TelefonoGruppoSupporto. If either of those was read first, this branch is skipped
            ' and the e-mail filled by that earlier call is returned.
            If Me.HO_SwDatiGruppoSupportoCaricati_internal = False Then
                Me.HO_SwDatiGruppoSupportoCaricati_internal = True
                CaricaDatiGruppoSupporto(Me.GB_SIDOrganizzazione_internal, Me.HO_SIDTipoGruppoSupporto1_internal, Me.HO_SIDTipoGruppoSupporto2_internal, Me.HO_SIDGruppoSupporto_internal, Me.HO_DescrizioneGruppoSupporto_internal, Me.HO_eMailGruppoSupporto_internal, Me.HO_TelefonoGruppoSupporto_internal)
            End If

            Return Me.HO_eMailGruppoSupporto_internal
        End Get
    End Property
    ''' <summary>
    ''' OGGETTO HARDWARE: Restituisce la e-Mail di riferimento  del Gruppo di supporto.
    ''' </summary>
    Public ReadOnly Property HO_VP_eMailGruppoSupporto() As SqlTypes.SqlString
        Get
            ' *** GESTIONE GRUPPI DI SUPPORTO
            CaricaDatiOggettoHardware_ValoriPrecedenti()

            ' This shares the previous-values group flag with the previous description and
            ' telephone getters.
            If Me.HO_VP_SwDatiGruppoSupportoCaricati_internal = False Then
                Me.HO_VP_SwDatiGruppoSupportoCaricati_internal = True
                CaricaDatiGruppoSupporto(Me.GB_SIDOrganizzazione_internal, Me.HO_VP_SIDTipoGruppoSupporto1_internal, Me.HO_VP_SIDTipoGruppoSupporto2_internal, Me.HO_VP_SIDGruppoSupporto_internal, Me.HO_VP_DescrizioneGruppoSupporto_internal, Me.HO_VP_eMailGruppoSupporto_internal, Me.HO_VP_TelefonoGruppoSupporto_internal)
            End If

            Return Me.HO_VP_eMailGruppoSupporto_internal
        End Get
    End Property

    ''' <summary>
    ''' OGGETTO HARDWARE: Restituisce il Telefono di riferimento  del Gruppo di supporto.
    ''' </summary>
    Public ReadOnly Property HO_TelefonoGruppoSupporto() As SqlTypes.SqlString
        Get
            ' *** GESTIONE GRUPPI DI SUPPORTO
            CaricaDatiOggettoHardware()

            ' This shares the flag with the description and e-mail getters. The telephone returned
            ' is the one filled by whichever of the three ran the lookup.
            If Me.HO_SwDatiGruppoSupportoCaricati_internal = False Then
                Me.HO_SwDatiGruppoSupportoCaricati_internal = True
                CaricaDatiGruppoSupporto(Me.GB_SIDOrganizzazione_internal, Me.HO_SIDTipoGruppoSupporto1_internal, Me.HO_SIDTipoGruppoSupporto2_internal, Me.HO_SIDGruppoSupporto_internal, Me.HO_DescrizioneGruppoSupporto_internal, Me.HO_eMailGruppoSupporto_internal, Me.HO_TelefonoGruppoSupporto_internal)
            End If

            Return Me.HO_TelefonoGruppoSupporto_internal
        End Get
    End Property
    ''' <summary>
    ''' OGGETTO HARDWARE: Restituisce il Telefono di riferimento  del Gruppo di supporto.
    ''' </summary>
    Public ReadOnly Property HO_VP_TelefonoGruppoSupporto() As SqlTypes.SqlString
        Get
            ' *** GESTIONE GRUPPI DI SUPPORTO
            CaricaDatiOggettoHardware_ValoriPrecedenti()

            If Me.HO_VP_SwDatiGruppoSupportoCaricati_internal = False Then
                Me.HO_VP_SwDatiGruppoSupportoCaricati_internal = True
                CaricaDatiGruppoSupporto(Me.GB_SIDOrganizzazione_internal, Me.HO_VP_SIDTipoGruppoSupporto1_internal, Me.HO_VP_SIDTipoGruppoSupporto2_internal, Me.HO_VP_SIDGruppoSupporto_internal, Me.HO_VP_DescrizioneGruppoSupporto_internal, Me.HO_VP_eMailGruppoSupporto_internal, Me.HO_VP_TelefonoGruppoSupporto_internal)
            End If

            Return Me.HO_VP_TelefonoGruppoSupporto_internal
        End Get
    End Property

    ' *** INIZIO OGGETTO HARDWARE *** MODIFICA 23/01/2008
    ' ************************************************************

    ''' <summary>
    ''' OGGETTO HARDWARE: Restituisce la Chiave Primaria dell'anagrafica del fornitore.
    ''' </summary>
    Public ReadOnly Property HO_SIDFornitoreAcquisto() As SqlTypes.SqlGuid
        Get
            ' *** GESTIONE FORNITORI
            CaricaDatiOggettoHardware()
            ' This key is what the supplier lookups pass to CaricaDatiFornitore, and it is filled
            ' directly by the hardware load.
            Return Me.HO_SIDFornitoreAcquisto_internal
        End Get
    End Property
    ''' <summary>
    ''' This is the previous value of the supplier key, filled by the previous-values load. The
    ''' HO_VP_ supplier properties pass this key to CaricaDatiFornitore.
    ''' </summary>
    Public ReadOnly Property HO_VP_SIDFornitoreAcquisto() As SqlTypes.SqlGuid
        Get
            ' *** GESTIONE FORNITORI
            CaricaDatiOggettoHardware_ValoriPrecedenti()
            Return Me.HO_VP_SIDFornitoreAcquisto_internal
        End Get
    End Property

    ''' <summary>
    ''' ANAGRAFICA FORNITORE: Restituisce la descrizione dell'anagrafica del fornitore.
    ''' </summary>
    Public ReadOnly Property HO_DescrizioneFornitoreAcquisto() As SqlTypes.SqlString
        Get
            ' *** GESTIONE FORNITORI
            CaricaDatiOggettoHardware()

            If Me.HO_SwDatiFornitoreAcquistoCaricati_internal = False Then
                Me.HO_SwDatiFornitoreAcquistoCaricati_internal = True
                ' One flag covers all six supplier fields: description, address, telephone,
                ' e-mail, web site and notes. All six are handed to CaricaDatiFornitore in a
                ' single call, so reading any one supplier property loads them all. Every supplier
                ' getter passes the fields in this same order, and the calls must stay identical.
                CaricaDatiFornitore(Me.GB_SIDOrganizzazione_internal, Me.HO_SIDFornitoreAcquisto_internal, Me.HO_DescrizioneFornitoreAcquisto_internal, Me.HO_IndirizzoFornitoreAcquisto_internal, Me.HO_TelefonoFornitoreAcquisto_internal, Me.HO_eMailFornitoreAcquisto_internal, Me.HO_SitoWebFornitoreAcquisto_internal, Me.HO_NoteFornitoreAcquisto_internal)
            End If
            Return Me.HO_DescrizioneFornitoreAcquisto_internal
        End Get
    End Property
    ''' <summary>
    ''' ANAGRAFICA FORNITORE: Restituisce la descrizione dell'anagrafica del fornitore.
    ''' </summary>
    Public ReadOnly Property HO_VP_DescrizioneFornitoreAcquisto() As SqlTypes.SqlString
        Get
            ' *** GESTIONE FORNITORI
            CaricaDatiOggettoHardware_ValoriPrecedenti()

            ' Previous-value supplier data has its own flag, so reading a current supplier
            ' property does not fill these fields.
            If Me.HO_VP_SwDatiFornitoreAcquistoCaricati_internal = False Then
                Me.HO_VP_SwDatiFornitoreAcquistoCaricati_internal = True
                CaricaDatiFornitore(Me.GB_SIDOrganizzazione_internal, Me.HO_VP_SIDFornitoreAcquisto_internal, Me.HO_VP_DescrizioneFornitoreAcquisto_internal, Me.HO_VP_IndirizzoFornitoreAcquisto_internal, Me.HO_VP_TelefonoFornitoreAcquisto_internal, Me.HO_VP_eMailFornitoreAcquisto_internal, Me.HO_VP_SitoWebFornitoreAcquisto_internal, Me.HO_VP_NoteFornitoreAcquisto_internal)
            End If

            Return Me.HO_VP_DescrizioneFornitoreAcquisto_internal
        End Get
    End Property

    ''' <summary>
    ''' ANAGRAFICA FORNITORE: Restituisce l'indirizzo dell'anagrafica del fornitore.
    ''' </summary>
    Public ReadOnly Property HO_IndirizzoFornitoreAcquisto() As SqlTypes.SqlString
        Get
            ' *** GESTIONE FORNITORI
            CaricaDatiOggettoHardware()

            ' This shares the flag with the other current supplier getters and is skipped if any
            ' of them has already run the load.
            If Me.HO_SwDatiFornitoreAcquistoCaricati_internal = False Then
                Me.HO_SwDatiFornitoreAcquistoCaricati_internal = True
                CaricaDatiFornitore(Me.GB_SIDOrganizzazione_internal, Me.HO_SIDFornitoreAcquisto_internal, Me.HO_DescrizioneFornitoreAcquisto_internal, Me.HO_IndirizzoFornitoreAcquisto_internal, Me.HO_TelefonoFornitoreAcquisto_internal, Me.HO_eMailFornitoreAcquisto_internal, Me.HO_SitoWebFornitoreAcquisto_internal, Me.HO_NoteFornitoreAcquisto_internal)
            End If
            Return Me.HO_IndirizzoFornitoreAcquisto_internal
        End Get
    End Property
    ''' <summary>
    ''' ANAGRAFICA FORNITORE: Restituisce l'indirizzo dell'anagrafica del fornitore.
    ''' </summary>
    Public ReadOnly Property HO_VP_IndirizzoFornitoreAcquisto() As SqlTypes.SqlString
        Get
            ' *** GESTIONE FORNITORI
            CaricaDatiOggettoHardware_ValoriPrecedenti()

            If Me.HO_VP_SwDatiFornitoreAcquistoCaricati_internal = False Then
                Me.HO_VP_SwDatiFornitoreAcquistoCaricati_internal = True
                CaricaDatiFornitore(Me.GB_SIDOrganizzazione_internal, Me.HO_VP_SIDFornitoreAcquisto_internal, Me.HO_VP_DescrizioneFornitoreAcquisto_internal, Me.HO_VP_IndirizzoFornitoreAcquisto_internal, Me.HO_VP_TelefonoFornitoreAcquisto_internal, Me.HO_VP_eMailFornitoreAcquisto_internal, Me.HO_VP_SitoWebFornitoreAcquisto_internal, Me.HO_VP_NoteFornitoreAcquisto_internal)
            End If
            Return Me.HO_VP_IndirizzoFornitoreAcquisto_internal
        End Get
    End Property

    ''' <summary>
    ''' ANAGRAFICA FORNITORE: Restituisce il telefono dell'anagrafica del fornitore.
    ''' </summary>
    Public ReadOnly Property HO_TelefonoFornitoreAcquisto() As SqlTypes.SqlString
        Get
            ' *** GESTIONE FORNITORI
            CaricaDatiOggettoHardware()

            If Me.HO_SwDatiFornitoreAcquistoCaricati_internal = False Then
                Me.HO_SwDatiFornitoreAcquistoCaricati_internal = True
                CaricaDatiFornitore(Me.GB_SIDOrganizzazione_internal, Me.HO_SIDFornitoreAcquisto_internal, Me.HO_DescrizioneFornitoreAcquisto_internal, Me.HO_IndirizzoFornitoreAcquisto_internal, Me.HO_TelefonoFornitoreAcquisto_internal, Me.HO_eMailFornitoreAcquisto_internal, Me.HO_SitoWebFornitoreAcquisto_internal, Me.HO_NoteFornitoreAcquisto_internal)
            End If
            Return Me.HO_TelefonoFornitoreAcquisto_internal
        End Get
    End Property
    ''' <summary>
    ''' ANAGRAFICA FORNITORE: Restituisce il telefono dell'anagrafica del fornitore.
    ''' </summary>
    Public ReadOnly Property HO_VP_TelefonoFornitoreAcquisto() As SqlTypes.SqlString
        Get
            ' *** GESTIONE FORNITORI
            CaricaDatiOggettoHardware_ValoriPrecedenti()

            If Me.HO_VP_SwDatiFornitoreAcquistoCaricati_internal = False Then
                Me.HO_VP_SwDatiFornitoreAcquistoCaricati_internal = True
                CaricaDatiFornitore(Me.GB_SIDOrganizzazione_internal, Me.HO_VP_SIDFornitoreAcquisto_internal, Me.HO_VP_DescrizioneFornitoreAcquisto_internal, Me.HO_VP_IndirizzoFornitoreAcquisto_internal, Me.HO_VP_TelefonoFornitoreAcquisto_internal, Me.HO_VP_eMailFornitoreAcquisto_internal, Me.HO_VP_SitoWebFornitoreAcquisto_internal, Me.HO_VP_NoteFornitoreAcquisto_internal)
            End If
            Return Me.HO_VP_TelefonoFornitoreAcquisto_internal
        End Get
    End Property

    ''' <summary>
    ''' ANAGRAFICA FORNITORE: Restituisce l'e-Mail dell'anagrafica del fornitore.
    ''' </summary>
    Public ReadOnly Property HO_eMailFornitoreAcquisto() As SqlTypes.SqlString
        Get
            ' *** GESTIONE FORNITORI
            CaricaDatiOggettoHardware()

            If Me.HO_SwDatiFornitoreAcquistoCaricati_internal = False Then
                Me.HO_SwDatiFornitoreAcquistoCaricati_internal = True
                CaricaDatiFornitore(Me.GB_SIDOrganizzazione_internal, Me.HO_SIDFornitoreAcquisto_internal, Me.HO_DescrizioneFornitoreAcquisto_internal, Me.HO_IndirizzoFornitoreAcquisto_internal, Me.HO_TelefonoFornitoreAcquisto_internal, Me.HO_eMailFornitoreAcquisto_internal, Me.HO_SitoWebFornitoreAcquisto_internal, Me.HO_NoteFornitoreAcquisto_internal)
            End If
            Return Me.HO_eMailFornitoreAcquisto_internal
        End Get
    End Property
    ''' <summary>
    ''' ANAGRAFICA FORNITORE: Restituisce l'e-Mail dell'anagrafica del fornitore.
    ''' </summary>
    Public ReadOnly Property HO_VP_eMailFornitoreAcquisto() As SqlTypes.SqlString
        Get
            ' *** GESTIONE FORNITORI
            CaricaDatiOggettoHardware_ValoriPrecedenti()

            If Me.HO_VP_SwDatiFornitoreAcquistoCaricati_internal = False Then
                Me.HO_VP_SwDatiFornitoreAcquistoCaricati_internal = True
                CaricaDatiFornitore(Me.GB_SIDOrganizzazione_internal, Me.HO_VP_SIDFornitoreAcquisto_internal, Me.HO_VP_DescrizioneFornitoreAcquisto_internal, Me.HO_VP_IndirizzoFornitoreAcquisto_internal, Me.HO_VP_TelefonoFornitoreAcquisto_internal, Me.HO_VP_eMailFornitoreAcquisto_internal, Me.HO_VP_SitoWebFornitoreAcquisto_internal, Me.HO_VP_NoteFornitoreAcquisto_internal)
            End If
            Return Me.HO_VP_eMailFornitoreAcquisto_internal
        End Get
    End Property

    ''' <summary>
    ''' ANAGRAFICA FORNITORE: Restituisce l'indirizzo di sito web dell'anagrafica del fornitore.
    ''' </summary>
    Public ReadOnly Property HO_SitoWebFornitoreAcquisto() As SqlTypes.SqlString
        Get
            ' *** GESTIONE FORNITORI
            CaricaDatiOggettoHardware()

            If Me.HO_SwDatiFornitoreAcquistoCaricati_internal = False Then
                Me.HO_SwDatiFornitoreAcquistoCaricati_internal = True
                CaricaDatiFornitore(Me.GB_SIDOrganizzazione_internal, Me.HO_SIDFornitoreAcquisto_internal, Me.HO_DescrizioneFornitoreAcquisto_internal, Me.HO_IndirizzoFornitoreAcquisto_internal, Me.HO_TelefonoFornitoreAcquisto_internal, Me.HO_eMailFornitoreAcquisto_internal, Me.HO_SitoWebFornitoreAcquisto_internal, Me.HO_NoteFornitoreAcquisto_internal)
            End If
            Return Me.HO_SitoWebFornitoreAcquisto_internal
        End Get
    End Property
    ''' <summary>
    ''' ANAGRAFICA FORNITORE: Restituisce l'indirizzo di sito web dell'anagrafica del fornitore.
    ''' </summary>
    Public ReadOnly Property HO_VP_SitoWebFornitoreAcquisto() As SqlTypes.SqlString
        Get
            ' *** GESTIONE FORNITORI
            CaricaDatiOggettoHardware_ValoriPrecedenti()

            ' This shares the previous-values supplier flag with the other HO_VP_ supplier
            ' getters.
            If Me.HO_VP_SwDatiFornitoreAcquistoCaricati_internal = False Then
                Me.HO_VP_SwDatiFornitoreAcquistoCaricati_internal = True
                CaricaDatiFornitore(Me.GB_SIDOrganizzazione_internal, Me.HO_VP_SIDFornitoreAcquisto_internal, Me.HO_VP_DescrizioneFornitoreAcquisto_internal, Me.HO_VP_IndirizzoFornitoreAcquisto_internal, Me.HO_VP_TelefonoFornitoreAcquisto_internal, Me.HO_VP_eMailFornitoreAcquisto_internal, Me.HO_VP_SitoWebFornitoreAcquisto_internal, Me.HO_VP_NoteFornitoreAcquisto_internal)
            End If
            Return Me.HO_VP_SitoWebFornitoreAcquisto_internal
        End Get
    End Property

    ''' <summary>
    ''' ANAGRAFICA FORNITORE: Restituisce le note dell'anagrafica del fornitore.
    ''' </summary>
    Public ReadOnly Property HO_NoteFornitoreAcquisto() As SqlTypes.SqlString
        Get
            ' *** GESTIONE FORNITORI
            CaricaDatiOggettoHardware()

            If Me.HO_SwDatiFornitoreAcquistoCaricati_internal = False Then
                Me.HO_SwDatiFornitoreAcquistoCaricati_internal = True
                CaricaDatiFornitore(Me.GB_SIDOrganizzazione_internal, Me.HO_SIDFornitoreAcquisto_internal, Me.HO_DescrizioneFornitoreAcquisto_internal, Me.HO_IndirizzoFornitoreAcquisto_internal, Me.HO_TelefonoFornitoreAcquisto_internal, Me.HO_eMailFornitoreAcquisto_internal, Me.HO_SitoWebFornitoreAcquisto_internal, Me.HO_NoteFornitoreAcquisto_internal)
            End If
            Return Me.HO_NoteFornitoreAcquisto_internal
        End Get
    End Property
    ''' <summary>
    ''' ANAGRAFICA FORNITORE: Restituisce le note dell'anagrafica del fornitore.
    ''' </summary>
    Public ReadOnly Property HO_VP_NoteFornitoreAcquisto() As SqlTypes.SqlString
        Get
            ' *** GESTIONE FORNITORI
            CaricaDatiOggettoHardware_ValoriPrecedenti()

            If Me.HO_VP_SwDatiFornitoreAcquistoCaricati_internal = False Then
                Me.HO_VP_SwDatiFornitoreAcquistoCaricati_internal = True
                CaricaDatiFornitore(Me.GB_SIDOrganizzazione_internal, Me.HO_VP_SIDFornitoreAcquisto_internal, Me.HO_VP_DescrizioneFornitoreAcquisto_internal, Me.HO_VP_IndirizzoFornitoreAcquisto_internal, Me.HO_VP_TelefonoFornitoreAcquisto_internal, Me.HO_VP_eMailFornitoreAcquisto_internal, Me.HO_VP_SitoWebFornitoreAcquisto_internal, Me.HO_VP_NoteFornitoreAcquisto_internal)
            End If
            Return Me.HO_VP_NoteFornitoreAcquisto_internal
        End Get
    End Property

    ''' <summary>
    ''' OGGETTO HARDWARE: Restituisce il numero della bolla di acquisto dell'oggetto.
    ''' </summary>
    Public ReadOnly Property HO_NumeroBolla() As SqlTypes.SqlString
        Get
            ' *** GESTIONE FORNITORI
            CaricaDatiOggettoHardware()
            ' The delivery note number is filled directly by the hardware load with no extra
            ' lookup. Being a SqlString it may be Null.
            Return Me.HO_NumeroBolla_internal
        End Get
    End Property
    ''' <summary>
    ''' OGGETTO HARDWARE: Restituisce il numero della bolla di acquisto dell'oggetto.
    ''' </summary>
    Public ReadOnly Property HO_VP_NumeroBolla() As SqlTypes.SqlString
        Get
            ' *** GESTIONE FORNITORI
            CaricaDatiOggettoHardware_ValoriPrecedenti()
            Return Me.HO_VP_NumeroBolla_internal
        End Get
    End Property

    ''' <summary>
    ''' OGGETTO HARDWARE: Restituisce la data della bolla di acquisto dell'oggetto.
    ''' </summary>
    Public ReadOnly Property HO_DataBolla() As SqlTypes.SqlDateTime
        Get
            ' *** GESTIONE FORNITORI
            CaricaDatiOggettoHardware()
            ' The delivery note date is filled directly by the hardware load. As a SqlDateTime it
            ' may be Null, so test IsNull before reading Value.
            Return Me.HO_DataBolla_internal
        End Get
    End Property
    ''' <summary>
    ''' OGGETTO HARDWARE: Restituisce la data della bolla di acquisto dell'oggetto.
    ''' </summary>
    Public ReadOnly Property HO_VP_DataBolla() As SqlTypes.SqlDateTime
        Get
            ' *** GESTIONE FORNITORI
            CaricaDatiOggettoHardware_ValoriPrecedenti()
            Return Me.HO_VP_DataBolla_internal
        End Get
    End Property

    ''' <summary>
    ''' OGGETTO HARDWARE: Restituisce data di decorrenza Garanzia oggetto.
    ''' </summary>
    Public ReadOnly Property HO_DataDecorrenzaGaranzia() As SqlTypes.SqlDateTime
        Get
            ' The warranty start date is filled directly by the hardware load with no lookup of
            ' its own, and it may be Null.
            CaricaDatiOggettoHardware()
            Return Me.HO_DataDecorrenzaGaranzia_internal
        End Get
    End Property
    ''' <summary>
    ''' OGGETTO HARDWARE: Restituisce data di decorrenza Garanzia oggetto.
    ''' </summary>
    Public ReadOnly Property HO_VP_DataDecorrenzaGaranzia() As SqlTypes.SqlDateTime
        Get
            CaricaDatiOggettoHardware_ValoriPrecedenti()
            Return Me.HO_VP_DataDecorrenzaGaranzia_internal
        End Get
    End Property

    ''' <summary>
    ''' OGGETTO HARDWARE: Restituisce Durata in Mesi della garanzia oggetto.
    ''' </summary>
    Public ReadOnly Property HO_DurataGaranziaMesi() As SqlTypes.SqlByte
        Get
            CaricaDatiOggettoHardware()
            ' SqlByte holds 0 to 255, so the duration can be at most 255 months (21 years and 3
            ' months). For example, a 36-month warranty is stored as 36. Test IsNull before
            ' reading Value, since Value throws on a Null SqlByte.
            Return Me.HO_DurataGaranziaMesi_internal
        End Get
    End Property

End Class
