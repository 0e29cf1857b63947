' Exposes the hardware item linked to a mail object as two parallel sets of read-only properties:
' HO_ properties return the current values and HO_VP_ properties return the previous values, each
' from its own _internal field. Every getter except HO_SIDHardware and HO_VP_SIDHardware first
' calls CaricaDatiOggettoHardware or CaricaDatiOggettoHardware_ValoriPrecedenti, before any base
' field is returned or passed on as a lookup key. Descriptions, the icon and supplier details come
' from secondary lookups keyed by GB_SIDOrganizzazione and by those identifier fields. Each lookup
' runs only while its Sw...Caricati flag is False, and several properties share one flag and one
' call. The current and previous sets never share a flag or a field.
Imports System.Data.SqlTypes

Imports LanleRix.Database.Database
Imports LanleRix.Database.DescrittoreCodiceOggetto
Imports LanleRix.Security.Framework

Partial Friend Class OggettoMail
#Region " Oggetto hardware collegato "

    ''' <summary>
    ''' One-shot guard for the current icon lookup in HO_IconaOggettoHardware_Immagine64; it starts
    ''' False, so the first read runs the lookup and later reads return the stored image string.
    ''' </summary>
    Private HO_SwIconaOggettoHardwareCaricata_internal As Boolean = False
    ''' <summary>
    ''' Guard for the previous-values icon, kept apart from the current one so that loading one
    ''' image never marks the other as loaded.
    ''' </summary>
    Private HO_VP_SwIconaOggettoHardwareCaricata_internal As Boolean = False

    ''' <summary>
    ''' The only current-value getter that does not call CaricaDatiOggettoHardware, so it returns
    ''' whatever the field holds at that moment; the icon lookup reads this property as its object
    ''' key.
    ''' </summary>
    Public ReadOnly Property HO_SIDHardware() As SqlGuid
        Get
            Return Me.HO_SIDHardware_internal
        End Get
    End Property

    ''' <summary>
    ''' Like HO_SIDHardware, returns the previous-values field without calling any loader; the
    ''' previous-values icon lookup uses it as its key.
    ''' </summary>
    Public ReadOnly Property HO_VP_SIDHardware() As SqlGuid
        Get
            Return Me.HO_VP_SIDHardware_internal
        End Get
    End Property

    ''' <summary>
    ''' The base loader is called on every read, and the field is returned afterwards; whether
    ''' repeated calls cost anything is decided inside CaricaDatiOggettoHardware, since this getter
    ''' keeps no flag of its own.
    ''' </summary>
    Public ReadOnly Property HO_DominioWorkgroup() As SqlString
        Get
            ' carico gli eventuali dati
            Me.CaricaDatiOggettoHardware()

            Return Me.HO_DominioWorkgroup_internal
        End Get
    End Property

    ''' <summary>
    ''' Calls the previous-values loader instead of the current one, so this getter and
    ''' HO_DominioWorkgroup can return different domains for the same mail object.
    ''' </summary>
    Public ReadOnly Property HO_VP_DominioWorkgroup() As SqlString
        Get
            ' carico gli eventuali dati
            Me.CaricaDatiOggettoHardware_ValoriPrecedenti()

            Return Me.HO_VP_DominioWorkgroup_internal
        End Get
    End Property

    ''' <summary>
    ''' Same shape as HO_DominioWorkgroup: load the base data, then return the stored NetBIOS name
    ''' unchanged.
    ''' </summary>
    Public ReadOnly Property HO_NomeNetBIOS() As SqlString
        Get
            ' carico gli eventuali dati
            Me.CaricaDatiOggettoHardware()

            Return Me.HO_NomeNetBIOS_internal
        End Get
    End Property

    ''' <summary>
    ''' Previous NetBIOS name, read after the previous-values loader has run.
    ''' </summary>
    Public ReadOnly Property HO_VP_NomeNetBIOS() As SqlString
        Get
            ' carico gli eventuali dati
            Me.CaricaDatiOggettoHardware_ValoriPrecedenti()

            Return Me.HO_VP_NomeNetBIOS_internal
        End Get
    End Property

    ''' <summary>
    ''' Besides being returned here, the type identifier is the key for the type-description lookup
    ''' and part of the key for the producer and model lookups, so those getters call the same
    ''' loader before reading it.
    ''' </summary>
    Public ReadOnly Property HO_SIDTipoHardware() As SqlGuid
        Get
            ' carico gli eventuali dati
            Me.CaricaDatiOggettoHardware()

            Return Me.HO_SIDTipoHardware_internal
        End Get
    End Property

    ''' <summary>
    ''' Previous type identifier; it keys the previous-values type, producer and model lookups the
    ''' same way the current one keys the current lookups.
    ''' </summary>
    Public ReadOnly Property HO_VP_SIDTipoHardware() As SqlGuid
        Get
            ' carico gli eventuali dati
            Me.CaricaDatiOggettoHardware_ValoriPrecedenti()

            Return Me.HO_VP_SIDTipoHardware_internal
        End Get
    End Property


    ''' <summary>
    ''' Two stages: the base loader must run first so that HO_SIDTipoHardware_internal holds the
    ''' type key, then the description is looked up once by organization and type.
    ''' </summary>
    Public ReadOnly Property HO_DescrizioneTipoHardware() As SqlString
        Get
            ' carico gli eventuali dati
            Me.CaricaDatiOggettoHardware()

            ' carico gli eventuali dati
            If Me.HO_SwDatiTipoHardwareCaricati_internal = False Then
                ' The flag is set before the lookup is called, so if the lookup throws, later
                ' reads skip it and return the field as it then stands instead of trying again.
                Me.HO_SwDatiTipoHardwareCaricati_internal = True

                ' The description field is passed to the lookup and then returned, so this one
                ' call is the only thing in the file that sets it.
                Me.CaricaDatiTipoHardware(Me.GB_SIDOrganizzazione_internal, Me.HO_SIDTipoHardware_internal, Me.HO_DescrizioneTipoHardware_internal)
            End If

            Return Me.HO_DescrizioneTipoHardware_internal
        End Get
    End Property

    ''' <summary>
    ''' Mirrors HO_DescrizioneTipoHardware for previous values, with its own flag and key, so the
    ''' old type description is fetched even if the current one was already loaded.
    ''' </summary>
    Public ReadOnly Property HO_VP_DescrizioneTipoHardware() As SqlString
        Get
            ' carico gli eventuali dati
            Me.CaricaDatiOggettoHardware_ValoriPrecedenti()

            ' carico gli eventuali dati
            If Me.HO_VP_SwDatiTipoHardwareCaricati_internal = False Then
                Me.HO_VP_SwDatiTipoHardwareCaricati_internal = True

                ' Keyed by the previous type identifier; with the same organization and an
                ' unchanged type this returns the same description as the current lookup, but as a
                ' separate call.
                Me.CaricaDatiTipoHardware(Me.GB_SIDOrganizzazione_internal, Me.HO_VP_SIDTipoHardware_internal, Me.HO_VP_DescrizioneTipoHardware_internal)
            End If

            Return Me.HO_VP_DescrizioneTipoHardware_internal
        End Get
    End Property

    ''' <summary>
    ''' The icon is fetched as a string held in HO_IconaOggettoHardware_Immagine64_internal, loaded
    ''' once per flag and then returned from that field on later reads.
    ''' </summary>
    Public ReadOnly Property HO_IconaOggettoHardware_Immagine64() As String
        Get
            ' carico gli eventuali dati
            Me.CaricaDatiOggettoHardware()

            ' carico gli eventuali dati
            If Me.HO_SwIconaOggettoHardwareCaricata_internal = False Then
                ' Set before the lookup, as with the other guards, so a failed icon load is not
                ' retried on later reads.
                Me.HO_SwIconaOggettoHardwareCaricata_internal = True

                ' Unlike the description lookups, this passes the public properties
                ' GB_SIDOrganizzazione and HO_SIDHardware rather than the _internal fields;
                ' HO_SIDHardware itself triggers no loading, so the base loader call above is what
                ' runs first.
                Me.CaricaImmagine64IconaOggetto(Me.GB_SIDOrganizzazione, _
                                                TipoOggettoChiamata.OGGETTO_HARDWARE, _
                                                Me.HO_SIDHardware, _
                                                Me.HO_IconaOggettoHardware_Immagine64_internal)
            End If

            Return Me.HO_IconaOggettoHardware_Immagine64_internal
        End Get
    End Property

    ''' <summary>
    ''' Previous-values icon, loaded with the previous hardware identifier and stored in its own
    ''' field.
    ''' </summary>
    Public ReadOnly Property HO_VP_IconaOggettoHardware_Immagine64() As String
        Get
            ' carico gli eventuali dati
            Me.CaricaDatiOggettoHardware_ValoriPrecedenti()

            ' carico gli eventuali dati
            If Me.HO_VP_SwIconaOggettoHardwareCaricata_internal = False Then
                Me.HO_VP_SwIconaOggettoHardwareCaricata_internal = True

                ' The object kind passed is OGGETTO_HARDWARE for both icons; only the identifier
                ' and the output field differ from the current-icon call.
                Me.CaricaImmagine64IconaOggetto(Me.GB_SIDOrganizzazione, _
                                                TipoOggettoChiamata.OGGETTO_HARDWARE, _
                                                Me.HO_VP_SIDHardware, _
                                                Me.HO_VP_IconaOggettoHardware_Immagine64_internal)
            End If

            Return Me.HO_VP_IconaOggettoHardware_Immagine64_internal
        End Get
    End Property

    ''' <summary>
    ''' Producer identifier as set once the base loader has run; it is also a key for the producer
    ''' and model lookups.
    ''' </summary>
    Public ReadOnly Property HO_SIDProduttoreHardware() As SqlGuid
        Get
            ' carico gli eventuali dati
            Me.CaricaDatiOggettoHardware()

            Return Me.HO_SIDProduttoreHardware_internal
        End Get
    End Property

    ''' <summary>
    ''' Previous producer identifier, taken after the previous-values loader.
    ''' </summary>
    Public ReadOnly Property HO_VP_SIDProduttoreHardware() As SqlGuid
        Get
            ' carico gli eventuali dati
            Me.CaricaDatiOggettoHardware_ValoriPrecedenti()

            Return Me.HO_VP_SIDProduttoreHardware_internal
        End Get
    End Property

    ''' <summary>
    ''' The producer lookup is keyed by organization, type and producer together, so a producer
    ''' identifier alone is not enough to fetch its description.
    ''' </summary>
    Public ReadOnly Property HO_DescrizioneProduttore() As SqlString
        Get
            ' carico gli eventuali dati
            Me.CaricaDatiOggettoHardware()

            ' carico gli eventuali dati
            If Me.HO_SwDatiProduttoreHardwareCaricati_internal = False Then
                ' Guard for the current producer description; it is separate from the type and
                ' model guards, so each description loads on its own.
                Me.HO_SwDatiProduttoreHardwareCaricati_internal = True

                ' Passing the type identifier as well means a change of type gives a different
                ' lookup key even when the producer identifier stays the same.
                Me.CaricaDatiProduttoreHardware(Me.GB_SIDOrganizzazione_internal, _
                                                Me.HO_SIDTipoHardware_internal, _
                                                Me.HO_SIDProduttoreHardware_internal, _
                                                Me.HO_DescrizioneProduttore_internal)
            End If

            Return Me.HO_DescrizioneProduttore_internal
        End Get
    End Property

    ''' <summary>
    ''' Previous producer description, keyed by the previous type and producer identifiers.
    ''' </summary>
    Public ReadOnly Property HO_VP_DescrizioneProduttore() As SqlString
        Get
            ' carico gli eventuali dati
            Me.CaricaDatiOggettoHardware_ValoriPrecedenti()

            ' carico gli eventuali dati
            If Me.HO_VP_SwDatiProduttoreHardwareCaricati_internal = False Then
                Me.HO_VP_SwDatiProduttoreHardwareCaricati_internal = True

                ' Uses only VP fields as keys, together with the shared organization field.
                Me.CaricaDatiProduttoreHardware(Me.GB_SIDOrganizzazione_internal, _
                                                Me.HO_VP_SIDTipoHardware_internal, _
                                                Me.HO_VP_SIDProduttoreHardware_internal, _
                                                Me.HO_VP_DescrizioneProduttore_internal)
            End If

            Return Me.HO_VP_DescrizioneProduttore_internal
        End Get
    End Property

    ''' <summary>
    ''' Model identifier, the innermost of the type, producer and model keys.
    ''' </summary>
    Public ReadOnly Property HO_SIDModelloHardware() As SqlGuid
        Get
            ' carico gli eventuali dati
            Me.CaricaDatiOggettoHardware()

            Return Me.HO_SIDModelloHardware_internal
        End Get
    End Property

    ''' <summary>
    ''' Previous model identifier, as set by the previous-values loader.
    ''' </summary>
    Public ReadOnly Property HO_VP_SIDModelloHardware() As SqlGuid
        Get
            ' carico gli eventuali dati
            Me.CaricaDatiOggettoHardware_ValoriPrecedenti()

            Return Me.HO_VP_SIDModelloHardware_internal
        End Get
    End Property

    ''' <summary>
    ''' One lookup fills three outputs: the model description, the part number and the model notes.
    ''' HO_PartNumber and HO_NoteModello use the same flag and the same call, so reading any one of
    ''' the three first loads all of them.
    ''' </summary>
    Public ReadOnly Property HO_DescrizioneModello() As SqlString
        Get
            ' carico gli eventuali dati
            Me.CaricaDatiOggettoHardware()

            ' carico gli eventuali dati
            If Me.HO_SwDatiModelloHardwareCaricati_internal = False Then
                ' This flag is shared with HO_PartNumber and HO_NoteModello; after any of the
                ' three getters sets it, the other two only return their fields.
                Me.HO_SwDatiModelloHardwareCaricati_internal = True

                ' The key is the chain type, producer, model under the organization; the last
                ' three arguments are the output fields that the three model getters return.
                Me.CaricaDatiModelloHardware(Me.GB_SIDOrganizzazione_internal, _
                                             Me.HO_SIDTipoHardware_internal, _
                                             Me.HO_SIDProduttoreHardware_internal, _
                                             Me.HO_SIDModelloHardware_internal, _
                                             Me.HO_DescrizioneModello_internal, _
                                             Me.HO_PartNumber_internal, _
                                             Me.HO_NoteModello_internal)
            End If

            Return Me.HO_DescrizioneModello_internal
        End Get
    End Property

    ''' <summary>
    ''' Previous-values model description, sharing HO_VP_SwDatiModelloHardwareCaricati_internal with
    ''' HO_VP_PartNumber and HO_VP_NoteModello.
    ''' </summary>
    Public ReadOnly Property HO_VP_DescrizioneModello() As SqlString
        Get
            ' carico gli eventuali dati
            Me.CaricaDatiOggettoHardware_ValoriPrecedenti()

            ' carico gli eventuali dati
            If Me.HO_VP_SwDatiModelloHardwareCaricati_internal = False Then
                Me.HO_VP_SwDatiModelloHardwareCaricati_internal = True

                ' Same call shape as the current one, with every key and output replaced by its VP
                ' counterpart.
                Me.CaricaDatiModelloHardware(Me.GB_SIDOrganizzazione_internal, _
                                             Me.HO_VP_SIDTipoHardware_internal, _
                                             Me.HO_VP_SIDProduttoreHardware_internal, _
                                             Me.HO_VP_SIDModelloHardware_internal, _
                                             Me.HO_VP_DescrizioneModello_internal, _
                                             Me.HO_VP_PartNumber_internal, _
                                             Me.HO_VP_NoteModello_internal)
            End If

            Return Me.HO_VP_DescrizioneModello_internal
        End Get
    End Property


    ''' <summary>
    ''' If HO_PartNumber is read before HO_DescrizioneModello, this block makes the one shared model
    ''' lookup; a later read of HO_DescrizioneModello finds the flag True and returns the
    ''' description already stored.
    ''' </summary>
    Public ReadOnly Property HO_PartNumber() As SqlString
        Get
            ' carico gli eventuali dati
            Me.CaricaDatiOggettoHardware()

            ' carico gli eventuali dati
            If Me.HO_SwDatiModelloHardwareCaricati_internal = False Then
                Me.HO_SwDatiModelloHardwareCaricati_internal = True

                ' This call is identical to the one in HO_DescrizioneModello, so whichever getter
                ' runs first decides when the three model fields get their values.
                Me.CaricaDatiModelloHardware(Me.GB_SIDOrganizzazione_internal, _
                                             Me.HO_SIDTipoHardware_internal, _
                                             Me.HO_SIDProduttoreHardware_internal, _
                                             Me.HO_SIDModelloHardware_internal, _
                                             Me.HO_DescrizioneModello_internal, _
                                             Me.HO_PartNumber_internal, _
                                             Me.HO_NoteModello_internal)
            End If

            Return Me.HO_PartNumber_internal
        End Get
    End Property

    ''' <summary>
    ''' Previous part number, loaded by the shared previous-values model lookup.
    ''' </summary>
    Public ReadOnly Property HO_VP_PartNumber() As SqlString
        Get
            ' carico gli eventuali dati
            Me.CaricaDatiOggettoHardware_ValoriPrecedenti()

            ' carico gli eventuali dati
            If Me.HO_VP_SwDatiModelloHardwareCaricati_internal = False Then
                Me.HO_VP_SwDatiModelloHardwareCaricati_internal = True

                ' Fills the previous model description and notes as well, since they share this
                ' call and its flag.
                Me.CaricaDatiModelloHardware(Me.GB_SIDOrganizzazione_internal, _
                                             Me.HO_VP_SIDTipoHardware_internal, _
                                             Me.HO_VP_SIDProduttoreHardware_internal, _
                                             Me.HO_VP_SIDModelloHardware_internal, _
                                             Me.HO_VP_DescrizioneModello_internal, _
                                             Me.HO_VP_PartNumber_internal, _
                                             Me.HO_VP_NoteModello_internal)
            End If

            Return Me.HO_VP_PartNumber_internal
        End Get
    End Property


    ''' <summary>
    ''' Model notes, also set by the shared model lookup; after any model getter has run, this read
    ''' makes no further call.
    ''' </summary>
    Public ReadOnly Property HO_NoteModello() As SqlString
        Get
            ' carico gli eventuali dati
            Me.CaricaDatiOggettoHardware()

            ' carico gli eventuali dati
            If Me.HO_SwDatiModelloHardwareCaricati_internal = False Then
                Me.HO_SwDatiModelloHardwareCaricati_internal = True

                ' Same arguments as the other two current model getters; if the call is changed in
                ' one getter, the other two must be changed to match, or the shared flag would
                ' leave their fields set by a different call.
                Me.CaricaDatiModelloHardware(Me.GB_SIDOrganizzazione_internal, _
                                             Me.HO_SIDTipoHardware_internal, _
                                             Me.HO_SIDProduttoreHardware_internal, _
                                             Me.HO_SIDModelloHardware_internal, _
                                             Me.HO_DescrizioneModello_internal, _
                                             Me.HO_PartNumber_internal, _
                                             Me.HO_NoteModello_internal)
            End If

            Return Me.HO_NoteModello_internal
        End Get
    End Property

    ''' <summary>
    ''' Previous model notes, set by the shared previous-values model lookup.
    ''' </summary>
    Public ReadOnly Property HO_VP_NoteModello() As SqlString
        Get
            ' carico gli eventuali dati
            Me.CaricaDatiOggettoHardware_ValoriPrecedenti()

            ' carico gli eventuali dati
            If Me.HO_VP_SwDatiModelloHardwareCaricati_internal = False Then
                Me.HO_VP_SwDatiModelloHardwareCaricati_internal = True

                ' The last of the three previous-values model call sites; they must all stay in
                ' step for the same reason as the current ones.
                Me.CaricaDatiModelloHardware(Me.GB_SIDOrganizzazione_internal, _
                                             Me.HO_VP_SIDTipoHardware_internal, _
                                             Me.HO_VP_SIDProduttoreHardware_internal, _
                                             Me.HO_VP_SIDModelloHardware_internal, _
                                             Me.HO_VP_DescrizioneModello_internal, _
                                             Me.HO_VP_PartNumber_internal, _
                                             Me.HO_VP_NoteModello_internal)
            End If

            Return Me.HO_VP_NoteModello_internal
        End Get
    End Property

    ''' <summary>
    ''' Returned as SqlBoolean, so besides true and false it can be Null; callers must test IsNull
    ''' before reading Value.
    ''' </summary>
    Public ReadOnly Property HO_EreditaProprietarioDaPostazione() As SqlBoolean
        Get
            ' carico gli eventuali dati
            Me.CaricaDatiOggettoHardware()

            Return Me.HO_EreditaProprietarioDaPostazione_internal
        End Get
    End Property

    ''' <summary>
    ''' Previous value of the same flag, taken after the previous-values loader.
    ''' </summary>
    Public ReadOnly Property HO_VP_EreditaProprietarioDaPostazione() As SqlBoolean
        Get
            ' carico gli eventuali dati
            Me.CaricaDatiOggettoHardware_ValoriPrecedenti()

            Return Me.HO_VP_EreditaProprietarioDaPostazione_internal
        End Get
    End Property

    ''' <summary>
    ''' Also SqlBoolean and possibly Null; this getter only returns the loaded field and derives no
    ''' cost centre from the owner itself.
    ''' </summary>
    Public ReadOnly Property HO_EreditaCentriCostoDaProprietario() As SqlBoolean
        Get
            ' carico gli eventuali dati
            Me.CaricaDatiOggettoHardware()

            Return Me.HO_EreditaCentriCostoDaProprietario_internal
        End Get
    End Property

    ''' <summary>
    ''' Previous value of the cost-centre inheritance flag.
    ''' </summary>
    Public ReadOnly Property HO_VP_EreditaCentriCostoDaProprietario() As SqlBoolean
        Get
            ' carico gli eventuali dati
            Me.CaricaDatiOggettoHardware_ValoriPrecedenti()

            Return Me.HO_VP_EreditaCentriCostoDaProprietario_internal
        End Get
    End Property

    ''' <summary>
    ''' Top of the three cost-centre levels; it is part of the key for the centre, sub-centre and
    ''' sub-sub-centre description lookups.
    ''' </summary>
    Public ReadOnly Property HO_SIDCentroCosto() As SqlGuid
        Get
            ' carico gli eventuali dati
            Me.CaricaDatiOggettoHardware()

            Return Me.HO_SIDCentroCosto_internal
        End Get
    End Property

    ''' <summary>
    ''' Previous cost-centre identifier, used as a key only by the previous-values lookups.
    ''' </summary>
    Public ReadOnly Property HO_VP_SIDCentroCosto() As SqlGuid
        Get
            ' carico gli eventuali dati
            Me.CaricaDatiOggettoHardware_ValoriPrecedenti()

            Return Me.HO_VP_SIDCentroCosto_internal
        End Get
    End Property

    ''' <summary>
    ''' The cost-centre description is keyed by organization and centre identifier only, and is
    ''' loaded once under its own flag.
    ''' </summary>
    Public ReadOnly Property HO_DescrizioneCentroCosto() As SqlString
        Get
            ' carico gli eventuali dati
            Me.CaricaDatiOggettoHardware()

            ' carico gli eventuali dati
            If Me.HO_SwDatiCentroCostoCaricati_internal = False Then
                Me.HO_SwDatiCentroCostoCaricati_internal = True

                ' The description field is the last argument and is returned right after the call.
                Me.CaricaDatiCentroCosto(Me.GB_SIDOrganizzazione_internal, _
                                         Me.HO_SIDCentroCosto_internal, _
                                         Me.HO_DescrizioneCentroCosto_internal)
            End If

            Return Me.HO_DescrizioneCentroCosto_internal
        End Get
    End Property

    ''' <summary>
    ''' Previous cost-centre description, keyed by the previous centre identifier under a separate
    ''' flag.
    ''' </summary>
    Public ReadOnly Property HO_VP_DescrizioneCentroCosto() As SqlString
        Get
            ' carico gli eventuali dati
            Me.CaricaDatiOggettoHardware_ValoriPrecedenti()

            ' carico gli eventuali dati
            If Me.HO_VP_SwDatiCentroCostoCaricati_internal = False Then
                Me.HO_VP_SwDatiCentroCostoCaricati_internal = True

                Me.CaricaDatiCentroCosto(Me.GB_SIDOrganizzazione_internal, _
                                         Me.HO_VP_SIDCentroCosto_internal, _
                                         Me.HO_VP_DescrizioneCentroCosto_internal)
            End If

            Return Me.HO_VP_DescrizioneCentroCosto_internal
        End Get
    End Property

    ''' <summary>
    ''' Second cost-centre level; its description lookup also needs the parent centre identifier.
    ''' </summary>
    Public ReadOnly Property HO_SIDCentroSubCosto() As SqlGuid
        Get
            ' carico gli eventuali dati
            Me.CaricaDatiOggettoHardware()

            Return Me.HO_SIDCentroSubCosto_internal
        End Get
    End Property

    ''' <summary>
    ''' Previous second-level identifier.
    ''' </summary>
    Public ReadOnly Property HO_VP_SIDCentroSubCosto() As SqlGuid
        Get
            ' carico gli eventuali dati
            Me.CaricaDatiOggettoHardware_ValoriPrecedenti()

            Return Me.HO_VP_SIDCentroSubCosto_internal
        End Get
    End Property

    ''' <summary>
    ''' The sub-centre is looked up under its parent: organization, centre and sub-centre together
    ''' form the key.
    ''' </summary>
    Public ReadOnly Property HO_DescrizioneCentroSubCosto() As SqlString
        Get
            ' carico gli eventuali dati
            Me.CaricaDatiOggettoHardware()

            ' carico gli eventuali dati
            If Me.HO_SwDatiCentroSubCostoCaricati_internal = False Then
                Me.HO_SwDatiCentroSubCostoCaricati_internal = True

                ' With a null parent centre the same sub-centre identifier still goes to the
                ' lookup; what it returns then is decided inside CaricaDatiCentroSubCosto.
                Me.CaricaDatiCentroSubCosto(Me.GB_SIDOrganizzazione_internal, _
                                            Me.HO_SIDCentroCosto_internal, _
                                            Me.HO_SIDCentroSubCosto_internal, _
                                            Me.HO_DescrizioneCentroSubCosto_internal)
            End If

            Return Me.HO_DescrizioneCentroSubCosto_internal
        End Get
    End Property

    ''' <summary>
    ''' Previous sub-centre description, keyed by the previous centre and sub-centre identifiers.
    ''' </summary>
    Public ReadOnly Property HO_VP_DescrizioneCentroSubCosto() As SqlString
        Get
            ' carico gli eventuali dati
            Me.CaricaDatiOggettoHardware_ValoriPrecedenti()

            ' carico gli eventuali dati
            If Me.HO_VP_SwDatiCentroSubCostoCaricati_internal = False Then
                Me.HO_VP_SwDatiCentroSubCostoCaricati_internal = True

                Me.CaricaDatiCentroSubCosto(Me.GB_SIDOrganizzazione_internal, _
                                            Me.HO_VP_SIDCentroCosto_internal, _
                                            Me.HO_VP_SIDCentroSubCosto_internal, _
                                            Me.HO_VP_DescrizioneCentroSubCosto_internal)
            End If

            Return Me.HO_VP_DescrizioneCentroSubCosto_internal
        End Get
    End Property

    ''' <summary>
    ''' Third cost-centre level, the deepest one read here.
    ''' </summary>
    Public ReadOnly Property HO_SIDCentroSubSubCosto() As SqlGuid
        Get
            ' carico gli eventuali dati
            Me.CaricaDatiOggettoHardware()

            Return Me.HO_SIDCentroSubSubCosto_internal
        End Get
    End Property

    ''' <summary>
    ''' Previous third-level identifier.
    ''' </summary>
    Public ReadOnly Property HO_VP_SIDCentroSubSubCosto() As SqlGuid
        Get
            ' carico gli eventuali dati
            Me.CaricaDatiOggettoHardware_ValoriPrecedenti()

            Return Me.HO_VP_SIDCentroSubSubCosto_internal
        End Get
    End Property

    ''' <summary>
    ''' The deepest description needs the whole path, centre, sub-centre and sub-sub-centre, under
    ''' the organization.
    ''' </summary>
    Public ReadOnly Property HO_DescrizioneCentroSubSubCosto() As SqlString
        Get
            ' carico gli eventuali dati
            Me.CaricaDatiOggettoHardware()

            ' carico gli eventuali dati
            If Me.HO_SwDatiCentroSubSubCostoCaricati_internal = False Then
                Me.HO_SwDatiCentroSubSubCostoCaricati_internal = True

                ' Three keys plus the output field; its flag is separate from the other two
                ' levels, so each level loads on its own first read.
                Me.CaricaDatiCentroSubSubCosto(Me.GB_SIDOrganizzazione_internal, _
                                               Me.HO_SIDCentroCosto_internal, _
                                               Me.HO_SIDCentroSubCosto_internal, _
                                               Me.HO_SIDCentroSubSubCosto_internal, _
                                               Me.HO_DescrizioneCentroSubSubCosto_internal)
            End If

            Return Me.HO_DescrizioneCentroSubSubCosto_internal
        End Get
    End Property

    ''' <summary>
    ''' Previous third-level description, keyed by the whole previous path.
    ''' </summary>
    Public ReadOnly Property HO_VP_DescrizioneCentroSubSubCosto() As SqlString
        Get
            ' carico gli eventuali dati
            Me.CaricaDatiOggettoHardware_ValoriPrecedenti()

            ' carico gli eventuali dati
            If Me.HO_VP_SwDatiCentroSubSubCostoCaricati_internal = False Then
                Me.HO_VP_SwDatiCentroSubSubCostoCaricati_internal = True

                ' All three keys are VP fields, so a change at any level of the path gives a
                ' different key from the current lookup.
                Me.CaricaDatiCentroSubSubCosto(Me.GB_SIDOrganizzazione_internal, _
                                               Me.HO_VP_SIDCentroCosto_internal, _
                                               Me.HO_VP_SIDCentroSubCosto_internal, _
                                               Me.HO_VP_SIDCentroSubSubCosto_internal, _
                                               Me.HO_VP_DescrizioneCentroSubSubCosto_internal)
            End If

            Return Me.HO_VP_DescrizioneCentroSubSubCosto_internal
        End Get
    End Property

    ''' <summary>
    ''' Support-supplier identifier; it is the single key, with the organization, for the
    ''' supplier-details lookup.
    ''' </summary>
    Public ReadOnly Property HO_SIDFornitoreSupporto() As SqlGuid
        Get
            ' carico gli eventuali dati
            Me.CaricaDatiOggettoHardware()

            Return Me.HO_SIDFornitoreSupporto_internal
        End Get
    End Property

    ''' <summary>
    ''' Previous supplier identifier; the name differs from the others only in letter case, which
    ''' Visual Basic ignores.
    ''' </summary>
    Public ReadOnly Property HO_VP_SIDfornitoresupporto() As SqlGuid
        Get
            ' carico gli eventuali dati
            Me.CaricaDatiOggettoHardware_ValoriPrecedenti()

            Return Me.HO_VP_SIDFornitoreSupporto_internal
        End Get
    End Property

    ''' <summary>
    ''' One supplier lookup fills six outputs: description, address, phone, e-mail, website and
    ''' notes. The description, address, phone and e-mail getters share its flag, so whichever is
    ''' read first makes the only call.
    ''' </summary>
    Public ReadOnly Property HO_DescrizioneFornitoreSupporto() As SqlString
        Get
            ' carico gli eventuali dati
            Me.CaricaDatiOggettoHardware()

            ' carico gli eventuali dati
            If Me.HO_SwDatiFornitoreSupportoCaricati_internal = False Then
                ' Shared by four getters in this file; once any of them sets it, none of the four
                ' calls the lookup again.
                Me.HO_SwDatiFornitoreSupportoCaricati_internal = True

                ' Website and notes are filled by this call too, although no getter here returns
                ' them.
                Me.CaricaDatiFornitore(Me.GB_SIDOrganizzazione_internal, _
                                       Me.HO_SIDFornitoreSupporto_internal, _
                                       Me.HO_DescrizioneFornitoreSupporto_internal, _
                                       Me.HO_IndirizzoFornitoreSupporto_internal, _
                                       Me.HO_TelefonoFornitoreSupporto_internal, _
                                       Me.HO_eMailFornitoreSupporto_internal, _
                                       Me.HO_SitoWebFornitoreSupporto_internal, _
                                       Me.HO_NoteFornitoreSupporto_internal)
            End If

            Return Me.HO_DescrizioneFornitoreSupporto_internal
        End Get
    End Property

    ''' <summary>
    ''' Previous supplier description, sharing the previous-values supplier flag with the other
    ''' three VP supplier getters.
    ''' </summary>
    Public ReadOnly Property HO_VP_DescrizioneFornitoreSupporto() As SqlString
        Get
            ' carico gli eventuali dati
            Me.CaricaDatiOggettoHardware_ValoriPrecedenti()

            ' carico gli eventuali dati
            If Me.HO_VP_SwDatiFornitoreSupportoCaricati_internal = False Then
                Me.HO_VP_SwDatiFornitoreSupportoCaricati_internal = True

                ' Same seven-argument shape with VP fields; it also fills the previous website and
                ' notes.
                Me.CaricaDatiFornitore(Me.GB_SIDOrganizzazione_internal, _
                                       Me.HO_VP_SIDFornitoreSupporto_internal, _
                                       Me.HO_VP_DescrizioneFornitoreSupporto_internal, _
                                       Me.HO_VP_IndirizzoFornitoreSupporto_internal, _
                                       Me.HO_VP_TelefonoFornitoreSupporto_internal, _
                                       Me.HO_VP_eMailFornitoreSupporto_internal, _
                                       Me.HO_VP_SitoWebFornitoreSupporto_internal, _
                                       Me.HO_VP_NoteFornitoreSupporto_internal)
            End If

            Return Me.HO_VP_DescrizioneFornitoreSupporto_internal
        End Get
    End Property


    ''' <summary>
    ''' Supplier address, returned from the shared supplier lookup; reading it after
    ''' HO_DescrizioneFornitoreSupporto makes no second call.
    ''' </summary>
    Public ReadOnly Property HO_IndirizzoFornitoreSupporto() As SqlString
        Get
            ' carico gli eventuali dati
            Me.CaricaDatiOggettoHardware()

            ' carico gli eventuali dati
            If Me.HO_SwDatiFornitoreSupportoCaricati_internal = False Then
                Me.HO_SwDatiFornitoreSupportoCaricati_internal = True

                ' Must stay identical to the other current supplier calls, since the shared flag
                ' lets only the first getter read make the call.
                Me.CaricaDatiFornitore(Me.GB_SIDOrganizzazione_internal, _
                                       Me.HO_SIDFornitoreSupporto_internal, _
                                       Me.HO_DescrizioneFornitoreSupporto_internal, _
                                       Me.HO_IndirizzoFornitoreSupporto_internal, _
                                       Me.HO_TelefonoFornitoreSupporto_internal, _
                                       Me.HO_eMailFornitoreSupporto_internal, _
                                       Me.HO_SitoWebFornitoreSupporto_internal, _
                                       Me.HO_NoteFornitoreSupporto_internal)
            End If

            Return Me.HO_IndirizzoFornitoreSupporto_internal
        End Get
    End Property

    ''' <summary>
    ''' Previous supplier address, from the shared previous-values supplier lookup.
    ''' </summary>
    Public ReadOnly Property HO_VP_IndirizzoFornitoreSupporto() As SqlString
        Get
            ' carico gli eventuali dati
            Me.CaricaDatiOggettoHardware_ValoriPrecedenti()

            ' carico gli eventuali dati
            If Me.HO_VP_SwDatiFornitoreSupportoCaricati_internal = False Then
                Me.HO_VP_SwDatiFornitoreSupportoCaricati_internal = True

                Me.CaricaDatiFornitore(Me.GB_SIDOrganizzazione_internal, _
                                       Me.HO_VP_SIDFornitoreSupporto_internal, _
                                       Me.HO_VP_DescrizioneFornitoreSupporto_internal, _
                                       Me.HO_VP_IndirizzoFornitoreSupporto_internal, _
                                       Me.HO_VP_TelefonoFornitoreSupporto_internal, _
                                       Me.HO_VP_eMailFornitoreSupporto_internal, _
                                       Me.HO_VP_SitoWebFornitoreSupporto_internal, _
                                       Me.HO_VP_NoteFornitoreSupporto_internal)
            End If

            Return Me.HO_VP_IndirizzoFornitoreSupporto_internal
        End Get
    End Property

    ''' <summary>
    ''' Supplier phone number, filled by whichever current supplier getter ran first.
    ''' </summary>
    Public ReadOnly Property HO_TelefonoFornitoreSupporto() As SqlString
        Get
            ' carico gli eventuali dati
            Me.CaricaDatiOggettoHardware()

            ' carico gli eventuali dati
            If Me.HO_SwDatiFornitoreSupportoCaricati_internal = False Then
                Me.HO_SwDatiFornitoreSupportoCaricati_internal = True

                Me.CaricaDatiFornitore(Me.GB_SIDOrganizzazione_internal, _
                                       Me.HO_SIDFornitoreSupporto_internal, _
                                       Me.HO_DescrizioneFornitoreSupporto_internal, _
                                       Me.HO_IndirizzoFornitoreSupporto_internal, _
                                       Me.HO_TelefonoFornitoreSupporto_internal, _
                                       Me.HO_eMailFornitoreSupporto_internal, _
                                       Me.HO_SitoWebFornitoreSupporto_internal, _
                                       Me.HO_NoteFornitoreSupporto_internal)
            End If

            Return Me.HO_TelefonoFornitoreSupporto_internal
        End Get
    End Property

    ''' <summary>
    ''' Previous supplier phone, under the shared VP supplier flag.
    ''' </summary>
    Public ReadOnly Property HO_VP_TelefonoFornitoreSupporto() As SqlString
        Get
            ' carico gli eventuali dati
            Me.CaricaDatiOggettoHardware_ValoriPrecedenti()

            ' carico gli eventuali dati
            If Me.HO_VP_SwDatiFornitoreSupportoCaricati_internal = False Then
                Me.HO_VP_SwDatiFornitoreSupportoCaricati_internal = True

                Me.CaricaDatiFornitore(Me.GB_SIDOrganizzazione_internal, _
                                       Me.HO_VP_SIDFornitoreSupporto_internal, _
                                       Me.HO_VP_DescrizioneFornitoreSupporto_internal, _
                                       Me.HO_VP_IndirizzoFornitoreSupporto_internal, _
                                       Me.HO_VP_TelefonoFornitoreSupporto_internal, _
                                       Me.HO_VP_eMailFornitoreSupporto_internal, _
                                       Me.HO_VP_SitoWebFornitoreSupporto_internal, _
                                       Me.HO_VP_NoteFornitoreSupporto_internal)
            End If

            Return Me.HO_VP_TelefonoFornitoreSupporto_internal
        End Get
    End Property

    ''' <summary>
    ''' Supplier e-mail, the fourth getter on the shared current supplier flag.
    ''' </summary>
    Public ReadOnly Property HO_eMailFornitoreSupporto() As SqlString
        Get
            ' carico gli eventuali dati
            Me.CaricaDatiOggettoHardware()

            ' carico gli eventuali dati
            If Me.HO_SwDatiFornitoreSupportoCaricati_internal = False Then
                Me.HO_SwDatiFornitoreSupportoCaricati_internal = True

                Me.CaricaDatiFornitore(Me.GB_SIDOrganizzazione_internal, _
                                       Me.HO_SIDFornitoreSupporto_internal, _
                                       Me.HO_DescrizioneFornitoreSupporto_internal, _
                                       Me.HO_IndirizzoFornitoreSupporto_internal, _
                                       Me.HO_TelefonoFornitoreSupporto_internal, _
                                       Me.HO_eMailFornitoreSupporto_internal, _
                                       Me.HO_SitoWebFornitoreSupporto_internal, _
                                       Me.HO_NoteFornitoreSupporto_internal)
            End If

            Return Me.HO_eMailFornitoreSupporto_internal
        End Get
    End Property

    ''' <summary>
    ''' Previous supplier e-mail, the fourth getter on the shared VP supplier flag.
    ''' </summary>
    Public ReadOnly Property HO_VP_eMailFornitoreSupporto() As SqlString
        Get
            ' carico gli eventuali dati
            Me.CaricaDatiOggettoHardware_ValoriPrecedenti()

            ' carico gli eventuali dati
            If Me.HO_VP_SwDatiFornitoreSupportoCaricati_internal = False Then
                Me.HO_VP_SwDatiFornitoreSupportoCaricati_internal = True

                Me.CaricaDatiFornitore(Me.GB_SIDOrganizzazione_internal, _
                                       Me.HO_VP_SIDFornitoreSupporto_internal, _
                                       Me.HO_VP_DescrizioneFornitoreSupporto_internal, _
                                       Me.HO_VP_IndirizzoFornitoreSupporto_internal, _
                                       Me.HO_VP_TelefonoFornitoreSupporto_internal, _
                                       Me.HO_VP_eMailFornitoreSupporto_internal, _
                                       Me.HO_VP_SitoWebFornitoreSupporto_internal, _
                                       Me.HO_VP_NoteFornitoreSupporto_internal)
            End If

            ' Returned as loaded, which can be Null when the lookup found nothing for the previous
            ' supplier.
            Return Me.HO_VP_eMailFornitoreSupporto_internal
        End Get
    End Property

#End Region

End Class
