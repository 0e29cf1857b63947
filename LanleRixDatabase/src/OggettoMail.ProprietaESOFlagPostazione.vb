' Exposes read-only values about a workstation's enterprise service (ESO_ members) and a support
' ticket's contact workstation (STC_ members), each in a current form and a "_VP_" form that is
' kept in separate backing fields and loaded by separate routines. Getters first run the loaders
' that fill the base record. For derived details such as support-group contacts, flag
' descriptions, operator images or area names, they then check a Boolean switch, set it, and call
' a detail loader with the record's IDs and the target backing fields. The switches make each
' detail lookup run at most once per object and per form, so properties that share a switch are
' all filled by whichever of them is read first. Base IDs are obtained before any detail lookup,
' either by calling the base loaders directly or by reading a property that does.
Option Explicit On
Imports Microsoft.VisualBasic
Imports System
Imports LanleRix.Database.AAA_Parametri
Imports LanleRix.Database.AAA_Funzioni_Visual_Basic

Partial Friend Class OggettoMail


#Region " ESO - Gruppo supporto "
    ''' <summary>
    ''' The _VP_ getter uses only the ValoriPrecedenti loaders and ESO_VP_ fields, and shares only
    ''' the organization ID with the current form, so earlier values are never looked up with
    ''' current IDs.
    ''' </summary>
    Public ReadOnly Property ESO_VP_eMailGruppoSupporto() As String
        Get
            ' Both base loaders run on every read, the enterprise service first and then the
            ' owning workstation; the group lookup below reads the SID fields only after these
            ' calls have run.
            Call CaricaDatiServizioEnterprise_ValoriPrecedenti()
            Call CaricaDatiPostazioneProprietarioServizioEnterprise_ValoriPrecedenti()
            ' One switch guards the whole support-group lookup, which passes the description,
            ' e-mail and telephone fields together; so whichever of ESO_VP_eMailGruppoSupporto or
            ' ESO_VP_TelefonoGruppoSupporto is read first fills both, and the second read skips
            ' the call.
            If ESO_VP_SwDatiGruppoSupportoCaricati_internal = False Then
                ' The switch is set before the call, so if CaricaDatiGruppoSupporto throws, later
                ' reads do not retry and return whatever the fields then hold.
                ESO_VP_SwDatiGruppoSupportoCaricati_internal = True
                ' Arguments are positional: organization, the two support-group type IDs, the
                ' group ID, then the output fields in description, e-mail, telephone order;
                ' swapping two adjacent string fields would store each value under the wrong
                ' property with no error.
                Call CaricaDatiGruppoSupporto( _
                    GB_SIDOrganizzazione_internal _
                    , ESO_VP_SIDTipoGruppoSupporto1_internal _
                    , ESO_VP_SIDTipoGruppoSupporto2_internal _
                    , ESO_VP_SIDGruppoSupporto_internal _
                    , ESO_VP_DescrizioneGruppoSupporto_internal _
                    , ESO_VP_eMailGruppoSupporto_internal _
                    , ESO_VP_TelefonoGruppoSupporto_internal _
                    )
            End If
            ' The cached field is returned converted to String; once the switch is True, later
            ' changes to the group IDs do not refresh it for the lifetime of this object.
            Return CType(ESO_VP_eMailGruppoSupporto_internal, String)
        End Get
    End Property

    ''' <summary>
    ''' Current-values counterpart keyed on ESO_ fields and guarded by
    ''' ESO_SwDatiGruppoSupportoCaricati_internal, which is separate from the _VP_ switch, so
    ''' loading one form never marks the other as loaded.
    ''' </summary>
    Public ReadOnly Property ESO_TelefonoGruppoSupporto() As String
        Get
            Call CaricaDatiServizioEnterprise()
            Call CaricaDatiPostazioneProprietarioServizioEnterprise()
            If ESO_SwDatiGruppoSupportoCaricati_internal = False Then
                ESO_SwDatiGruppoSupportoCaricati_internal = True
                ' Same positional order as the _VP_ call; the telephone is returned from the
                ' seventh argument's field.
                Call CaricaDatiGruppoSupporto( _
                    GB_SIDOrganizzazione_internal _
                    , ESO_SIDTipoGruppoSupporto1_internal _
                    , ESO_SIDTipoGruppoSupporto2_internal _
                    , ESO_SIDGruppoSupporto_internal _
                    , ESO_DescrizioneGruppoSupporto_internal _
                    , ESO_eMailGruppoSupporto_internal _
                    , ESO_TelefonoGruppoSupporto_internal _
                    )
            End If
            Return CType(ESO_TelefonoGruppoSupporto_internal, String)
        End Get
    End Property

    Public ReadOnly Property ESO_VP_TelefonoGruppoSupporto() As String
        Get
            Call CaricaDatiServizioEnterprise_ValoriPrecedenti()
            Call CaricaDatiPostazioneProprietarioServizioEnterprise_ValoriPrecedenti()
            If ESO_VP_SwDatiGruppoSupportoCaricati_internal = False Then
                ESO_VP_SwDatiGruppoSupportoCaricati_internal = True
                Call CaricaDatiGruppoSupporto( _
                    GB_SIDOrganizzazione_internal _
                    , ESO_VP_SIDTipoGruppoSupporto1_internal _
                    , ESO_VP_SIDTipoGruppoSupporto2_internal _
                    , ESO_VP_SIDGruppoSupporto_internal _
                    , ESO_VP_DescrizioneGruppoSupporto_internal _
                    , ESO_VP_eMailGruppoSupporto_internal _
                    , ESO_VP_TelefonoGruppoSupporto_internal _
                    )
            End If
            Return CType(ESO_VP_TelefonoGruppoSupporto_internal, String)
        End Get
    End Property
#End Region


#Region " ESO - Postazione - Flag1 "
    ''' <summary>
    ''' The flag ID comes straight from the base record with no extra lookup; as a SqlGuid it can
    ''' hold a database Null, so callers should check IsNull before using Value.
    ''' </summary>
    Public ReadOnly Property ESO_SIDFlag1Postazione() As SqlTypes.SqlGuid
        Get
            Call CaricaDatiServizioEnterprise()
            Call CaricaDatiPostazioneProprietarioServizioEnterprise()
            Return ESO_SIDFlag1Postazione_internal
        End Get
    End Property

    ''' <summary>
    ''' Earlier-values ID, read from the field filled alongside the ValoriPrecedenti loaders rather
    ''' than the current ones.
    ''' </summary>
    Public ReadOnly Property ESO_VP_SIDFlag1Postazione() As SqlTypes.SqlGuid
        Get
            Call CaricaDatiServizioEnterprise_ValoriPrecedenti()
            Call CaricaDatiPostazioneProprietarioServizioEnterprise_ValoriPrecedenti()
            Return ESO_VP_SIDFlag1Postazione_internal
        End Get
    End Property

    ''' <summary>
    ''' Notes have no switch of their own: the base loaders run, then the field is converted to
    ''' String on each read.
    ''' </summary>
    Public ReadOnly Property ESO_NoteFlag1Postazione() As String
        Get
            Call CaricaDatiServizioEnterprise()
            Call CaricaDatiPostazioneProprietarioServizioEnterprise()
            Return CType(ESO_NoteFlag1Postazione_internal, String)
        End Get
    End Property

    Public ReadOnly Property ESO_VP_NoteFlag1Postazione() As String
        Get
            Call CaricaDatiServizioEnterprise_ValoriPrecedenti()
            Call CaricaDatiPostazioneProprietarioServizioEnterprise_ValoriPrecedenti()
            Return CType(ESO_VP_NoteFlag1Postazione_internal, String)
        End Get
    End Property

    ''' <summary>
    ''' The description needs a second lookup keyed by organization and
    ''' ESO_SIDFlag1Postazione_internal, so the base loaders run first to make that ID available;
    ''' the result is cached behind its own switch.
    ''' </summary>
    Public ReadOnly Property ESO_DescrizioneFlag1Postazione() As String
        Get
            Call CaricaDatiServizioEnterprise()
            Call CaricaDatiPostazioneProprietarioServizioEnterprise()
            If ESO_SwDatiFlag1PostazioneCaricati_internal = False Then
                ' Set before the lookup, so a failing CaricaDatiFlag1Postazione is not retried on
                ' later reads.
                ESO_SwDatiFlag1PostazioneCaricati_internal = True
                Call CaricaDatiFlag1Postazione( _
                    GB_SIDOrganizzazione_internal _
                    , ESO_SIDFlag1Postazione_internal _
                    , ESO_DescrizioneFlag1Postazione_internal _
                    )
            End If
            Return CType(ESO_DescrizioneFlag1Postazione_internal, String)
        End Get
    End Property

    ''' <summary>
    ''' Same flow on ESO_VP_ fields with its own switch, so the current and earlier descriptions are
    ''' looked up separately even when both IDs are equal.
    ''' </summary>
    Public ReadOnly Property ESO_VP_DescrizioneFlag1Postazione() As String
        Get
            Call CaricaDatiServizioEnterprise_ValoriPrecedenti()
            Call CaricaDatiPostazioneProprietarioServizioEnterprise_ValoriPrecedenti()
            If ESO_VP_SwDatiFlag1PostazioneCaricati_internal = False Then
                ESO_VP_SwDatiFlag1PostazioneCaricati_internal = True
                Call CaricaDatiFlag1Postazione( _
                    GB_SIDOrganizzazione_internal _
                    , ESO_VP_SIDFlag1Postazione_internal _
                    , ESO_VP_DescrizioneFlag1Postazione_internal _
                    )
            End If
            Return CType(ESO_VP_DescrizioneFlag1Postazione_internal, String)
        End Get
    End Property
#End Region


#Region " ESO - Postazione - Flag2 "
    Public ReadOnly Property ESO_SIDFlag2Postazione() As SqlTypes.SqlGuid
        Get
            Call CaricaDatiServizioEnterprise()
            Call CaricaDatiPostazioneProprietarioServizioEnterprise()
            Return ESO_SIDFlag2Postazione_internal
        End Get
    End Property

    Public ReadOnly Property ESO_VP_SIDFlag2Postazione() As SqlTypes.SqlGuid
        Get
            Call CaricaDatiServizioEnterprise_ValoriPrecedenti()
            Call CaricaDatiPostazioneProprietarioServizioEnterprise_ValoriPrecedenti()
            Return ESO_VP_SIDFlag2Postazione_internal
        End Get
    End Property

    Public ReadOnly Property ESO_NoteFlag2Postazione() As String
        Get
            Call CaricaDatiServizioEnterprise()
            Call CaricaDatiPostazioneProprietarioServizioEnterprise()
            Return CType(ESO_NoteFlag2Postazione_internal, String)
        End Get
    End Property

    Public ReadOnly Property ESO_VP_NoteFlag2Postazione() As String
        Get
            Call CaricaDatiServizioEnterprise_ValoriPrecedenti()
            Call CaricaDatiPostazioneProprietarioServizioEnterprise_ValoriPrecedenti()
            Return CType(ESO_VP_NoteFlag2Postazione_internal, String)
        End Get
    End Property

    ''' <summary>
    ''' Same pattern as Flag1 but with CaricaDatiFlag2Postazione; each flag number has its own
    ''' loader and switch, so reading Flag2 does not load the Flag1 or Flag3 descriptions.
    ''' </summary>
    Public ReadOnly Property ESO_DescrizioneFlag2Postazione() As String
        Get
            Call CaricaDatiServizioEnterprise()
            Call CaricaDatiPostazioneProprietarioServizioEnterprise()
            If ESO_SwDatiFlag2PostazioneCaricati_internal = False Then
                ESO_SwDatiFlag2PostazioneCaricati_internal = True
                Call CaricaDatiFlag2Postazione( _
                    GB_SIDOrganizzazione_internal _
                    , ESO_SIDFlag2Postazione_internal _
                    , ESO_DescrizioneFlag2Postazione_internal _
                    )
            End If
            Return CType(ESO_DescrizioneFlag2Postazione_internal, String)
        End Get
    End Property

    ''' <summary>
    ''' Earlier-values Flag2 description, keyed on ESO_VP_SIDFlag2Postazione_internal.
    ''' </summary>
    Public ReadOnly Property ESO_VP_DescrizioneFlag2Postazione() As String
        Get
            Call CaricaDatiServizioEnterprise_ValoriPrecedenti()
            Call CaricaDatiPostazioneProprietarioServizioEnterprise_ValoriPrecedenti()
            If ESO_VP_SwDatiFlag2PostazioneCaricati_internal = False Then
                ESO_VP_SwDatiFlag2PostazioneCaricati_internal = True
                Call CaricaDatiFlag2Postazione( _
                    GB_SIDOrganizzazione_internal _
                    , ESO_VP_SIDFlag2Postazione_internal _
                    , ESO_VP_DescrizioneFlag2Postazione_internal _
                    )
            End If
            Return CType(ESO_VP_DescrizioneFlag2Postazione_internal, String)
        End Get
    End Property
#End Region


#Region " ESO - Postazione - Flag3 "
    Public ReadOnly Property ESO_SIDFlag3Postazione() As SqlTypes.SqlGuid
        Get
            Call CaricaDatiServizioEnterprise()
            Call CaricaDatiPostazioneProprietarioServizioEnterprise()
            Return ESO_SIDFlag3Postazione_internal
        End Get
    End Property

    Public ReadOnly Property ESO_VP_SIDFlag3Postazione() As SqlTypes.SqlGuid
        Get
            Call CaricaDatiServizioEnterprise_ValoriPrecedenti()
            Call CaricaDatiPostazioneProprietarioServizioEnterprise_ValoriPrecedenti()
            Return ESO_VP_SIDFlag3Postazione_internal
        End Get
    End Property

    Public ReadOnly Property ESO_NoteFlag3Postazione() As String
        Get
            Call CaricaDatiServizioEnterprise()
            Call CaricaDatiPostazioneProprietarioServizioEnterprise()
            Return CType(ESO_NoteFlag3Postazione_internal, String)
        End Get
    End Property

    Public ReadOnly Property ESO_VP_NoteFlag3Postazione() As String
        Get
            Call CaricaDatiServizioEnterprise_ValoriPrecedenti()
            Call CaricaDatiPostazioneProprietarioServizioEnterprise_ValoriPrecedenti()
            Return CType(ESO_VP_NoteFlag3Postazione_internal, String)
        End Get
    End Property

    ''' <summary>
    ''' Flag3 description: organization and Flag3 ID in, description field out, cached after the
    ''' first read.
    ''' </summary>
    Public ReadOnly Property ESO_DescrizioneFlag3Postazione() As String
        Get
            Call CaricaDatiServizioEnterprise()
            Call CaricaDatiPostazioneProprietarioServizioEnterprise()
            If ESO_SwDatiFlag3PostazioneCaricati_internal = False Then
                ESO_SwDatiFlag3PostazioneCaricati_internal = True
                Call CaricaDatiFlag3Postazione( _
                    GB_SIDOrganizzazione_internal _
                    , ESO_SIDFlag3Postazione_internal _
                    , ESO_DescrizioneFlag3Postazione_internal _
                    )
            End If
            Return CType(ESO_DescrizioneFlag3Postazione_internal, String)
        End Get
    End Property

    ''' <summary>
    ''' Earlier-values Flag3 description, guarded by ESO_VP_SwDatiFlag3PostazioneCaricati_internal.
    ''' </summary>
    Public ReadOnly Property ESO_VP_DescrizioneFlag3Postazione() As String
        Get
            Call CaricaDatiServizioEnterprise_ValoriPrecedenti()
            Call CaricaDatiPostazioneProprietarioServizioEnterprise_ValoriPrecedenti()
            If ESO_VP_SwDatiFlag3PostazioneCaricati_internal = False Then
                ESO_VP_SwDatiFlag3PostazioneCaricati_internal = True
                Call CaricaDatiFlag3Postazione( _
                    GB_SIDOrganizzazione_internal _
                    , ESO_VP_SIDFlag3Postazione_internal _
                    , ESO_VP_DescrizioneFlag3Postazione_internal _
                    )
            End If
            Return CType(ESO_VP_DescrizioneFlag3Postazione_internal, String)
        End Get
    End Property
#End Region


#Region " ESO - LoginOperatoreModifica "
    ''' <summary>
    ''' The login of the last modifying operator; the _Immagine64 and _Descrizione getters read this
    ''' property rather than its field, which is how they get the base loaders to run.
    ''' </summary>
    Public ReadOnly Property ESO_LoginOperatoreModifica() As SqlTypes.SqlString
        Get
            Call CaricaDatiServizioEnterprise()
            Call CaricaDatiPostazioneProprietarioServizioEnterprise()
            Return ESO_LoginOperatoreModifica_internal
        End Get
    End Property

    Public ReadOnly Property ESO_VP_LoginOperatoreModifica() As SqlTypes.SqlString
        Get
            Call CaricaDatiServizioEnterprise_ValoriPrecedenti()
            Call CaricaDatiPostazioneProprietarioServizioEnterprise_ValoriPrecedenti()
            Return ESO_VP_LoginOperatoreModifica_internal
        End Get
    End Property

    Public ReadOnly Property ESO_LoginOperatoreModifica_Immagine64() As String
        Get
            ' No base loader call here: they run inside the ESO_LoginOperatoreModifica getter,
            ' which is evaluated as an argument of the call below.
            If ESO_SwDatiLoginOperatoreModifica_Immagine64_Caricata_internal = False Then
                ' The switch is set before the conversion; a Null login makes CType of a SqlString
                ' to String raise SqlNullValueException, after which the image stays unloaded and
                ' later reads return the field without retrying.
                ESO_SwDatiLoginOperatoreModifica_Immagine64_Caricata_internal = True
                ' Uses the GB_SIDOrganizzazione property, not the _internal field passed by the
                ' other lookups; the image is looked up by organization and login string.
                Call CaricaImmagine64Operatore( _
                    GB_SIDOrganizzazione _
                    , CType(ESO_LoginOperatoreModifica, String) _
                    , ESO_LoginOperatoreModifica_Immagine64_internal _
                    )
            End If
            Return CType(ESO_LoginOperatoreModifica_Immagine64_internal, String)
        End Get
    End Property

    Public ReadOnly Property ESO_VP_LoginOperatoreModifica_Immagine64() As String
        Get
            ' Earlier-values image: the login comes from ESO_VP_LoginOperatoreModifica, which runs
            ' the ValoriPrecedenti loaders, and the result has its own switch and field.
            If ESO_VP_SwDatiLoginOperatoreModifica_Immagine64_Caricata_internal = False Then
                ESO_VP_SwDatiLoginOperatoreModifica_Immagine64_Caricata_internal = True
                Call CaricaImmagine64Operatore( _
                    GB_SIDOrganizzazione _
                    , CType(ESO_VP_LoginOperatoreModifica, String) _
                    , ESO_VP_LoginOperatoreModifica_Immagine64_internal _
                    )
            End If
            Return CType(ESO_VP_LoginOperatoreModifica_Immagine64_internal, String)
        End Get
    End Property

    Public ReadOnly Property ESO_LoginOperatoreModifica_Descrizione() As String
        Get
            ' The description has a switch separate from the image's, so fetching one never
            ' fetches the other, though both resolve the same login first.
            If ESO_SwDatiLoginOperatoreModifica_Descrizione_Caricata_internal = False Then
                ESO_SwDatiLoginOperatoreModifica_Descrizione_Caricata_internal = True
                Call CaricaDescrizioneOperatore( _
                    GB_SIDOrganizzazione _
                    , CType(ESO_LoginOperatoreModifica, String) _
                    , ESO_LoginOperatoreModifica_Descrizione_internal _
                    )
            End If
            Return CType(ESO_LoginOperatoreModifica_Descrizione_internal, String)
        End Get
    End Property

    Public ReadOnly Property ESO_VP_LoginOperatoreModifica_Descrizione() As String
        Get
            ' Earlier-values operator description, keyed on the login from the ValoriPrecedenti
            ' record.
            If ESO_VP_SwDatiLoginOperatoreModifica_Descrizione_Caricata_internal = False Then
                ESO_VP_SwDatiLoginOperatoreModifica_Descrizione_Caricata_internal = True
                Call CaricaDescrizioneOperatore( _
                    GB_SIDOrganizzazione _
                    , CType(ESO_VP_LoginOperatoreModifica, String) _
                    , ESO_VP_LoginOperatoreModifica_Descrizione_internal _
                    )
            End If
            Return CType(ESO_VP_LoginOperatoreModifica_Descrizione_internal, String)
        End Get
    End Property

    ''' <summary>
    ''' Modification date returned as a SqlDateTime, so a missing date reaches the caller as Null
    ''' rather than as a default date.
    ''' </summary>
    Public ReadOnly Property ESO_DataModifica() As SqlTypes.SqlDateTime
        Get
            Call CaricaDatiServizioEnterprise()
            Call CaricaDatiPostazioneProprietarioServizioEnterprise()
            Return ESO_DataModifica_internal
        End Get
    End Property

    Public ReadOnly Property ESO_VP_DataModifica() As SqlTypes.SqlDateTime
        Get
            Call CaricaDatiServizioEnterprise_ValoriPrecedenti()
            Call CaricaDatiPostazioneProprietarioServizioEnterprise_ValoriPrecedenti()
            Return ESO_VP_DataModifica_internal
        End Get
    End Property
#End Region


#Region " ESO - LoginOperatoreCreazione "
    ''' <summary>
    ''' The creator login comes from the current record only; its image and description getters
    ''' below reuse it.
    ''' </summary>
    Public ReadOnly Property ESO_LoginOperatoreCreazione() As SqlTypes.SqlString
        Get
            Call CaricaDatiServizioEnterprise()
            Call CaricaDatiPostazioneProprietarioServizioEnterprise()
            Return ESO_LoginOperatoreCreazione_internal
        End Get
    End Property

    Public ReadOnly Property ESO_LoginOperatoreCreazione_Immagine64() As String
        Get
            ' Same once-only pattern as the modifier image; a Null creator login raises in the
            ' CType conversion after the switch is already set.
            If ESO_SwDatiLoginOperatoreCreazione_Immagine64_Caricata_internal = False Then
                ESO_SwDatiLoginOperatoreCreazione_Immagine64_Caricata_internal = True
                Call CaricaImmagine64Operatore( _
                    GB_SIDOrganizzazione _
                    , CType(ESO_LoginOperatoreCreazione, String) _
                    , ESO_LoginOperatoreCreazione_Immagine64_internal _
                    )
            End If
            Return CType(ESO_LoginOperatoreCreazione_Immagine64_internal, String)
        End Get
    End Property

    Public ReadOnly Property ESO_LoginOperatoreCreazione_Descrizione() As String
        Get
            ' Creator description, loaded independently of the creator image.
            If ESO_SwDatiLoginOperatoreCreazione_Descrizione_Caricata_internal = False Then
                ESO_SwDatiLoginOperatoreCreazione_Descrizione_Caricata_internal = True
                Call CaricaDescrizioneOperatore( _
                    GB_SIDOrganizzazione _
                    , CType(ESO_LoginOperatoreCreazione, String) _
                    , ESO_LoginOperatoreCreazione_Descrizione_internal _
                    )
            End If
            Return CType(ESO_LoginOperatoreCreazione_Descrizione_internal, String)
        End Get
    End Property

    ''' <summary>
    ''' Creation date from the base record, returned without conversion.
    ''' </summary>
    Public ReadOnly Property ESO_DataCreazione() As SqlTypes.SqlDateTime
        Get
            Call CaricaDatiServizioEnterprise()
            Call CaricaDatiPostazioneProprietarioServizioEnterprise()
            Return ESO_DataCreazione_internal
        End Get
    End Property
#End Region


#Region " STC - Ticket Supporto - Postazione contatto "
    ''' <summary>
    ''' Loads the ticket's contact workstation record at most once per object: the switch is checked
    ''' and set, then LeggiValoriPostazione is called with the organization and
    ''' STC_SIDPostazioneContatto_internal followed by the STC_ backing fields in the order it
    ''' expects.
    ''' </summary>
    Public Sub CaricaDatiPostazioneContattoTicketSupporto()
        ' Placeholder for one argument slot; because it is a local, anything the call writes there
        ' is dropped when this Sub returns and never reaches a field of the object.
        Dim AAA_SIDPostazione_Vuoto As Guid = GUID_NULLO
        If STC_SwDatiTicketSupportoPostazioneContattoCaricati_internal = False Then
            ' Set before the read, so an exception inside LeggiValoriPostazione leaves the record
            ' marked as loaded and later getters return whatever the fields hold.
            STC_SwDatiTicketSupportoPostazioneContattoCaricati_internal = True
            ' Arguments are positional; neighbours of the same kind, such as the telephone
            ' variants or the three cost-center IDs, would be swapped silently if reordered.
            Call LeggiValoriPostazione( _
                GB_SIDOrganizzazione_internal _
                , STC_SIDPostazioneContatto_internal _
                , STC_SIDArea_internal _
                , STC_SIDSito_internal _
                , STC_SIDBuilding_internal _
                , STC_SIDPiano_internal _
                , STC_SIDRoom_internal _
                , STC_SIDTipoPostazione_internal _
                , STC_MatricolaAziendale_internal _
                , STC_Prefisso_internal _
                , STC_DescrizionePostazione_internal _
                , STC_Ruolo_internal _
                , STC_LoginUtenteDominioAssociato_internal _
                , STC_ArrayImmagineUtente_internal _
                , STC_Telefono_internal _
                , STC_Telefono2_internal _
                , STC_TelefonoMobile_internal _
                , STC_TelefonoFax_internal _
                , STC_TelefonoAbitazione_internal _
                , STC_TelefonoAbitazione2_internal _
                , STC_eMail_internal _
                , STC_Dipartimento_internal _
                , STC_NotePostazione_internal _
                , STC_SIDCentroCosto_internal _
                , STC_SIDCentroSubCosto_internal _
                , STC_SIDCentroSubSubCosto_internal _
                , STC_AttivaAssistenza_internal _
                , STC_AttivaAggiornamentoAutomatico_internal _
                , STC_DataUltimoAggiornamentoAutomatico_internal _
                , AAA_SIDPostazione_Vuoto _
                , STC_SIDFornitoreSupporto_internal _
                , STC_SIDContratto_internal _
                , STC_SIDPriorità_internal _
                , STC_SIDCopertura_internal _
                , STC_SIDTipoGruppoSupporto1_internal _
                , STC_SIDTipoGruppoSupporto2_internal _
                , STC_SIDGruppoSupporto_internal _
                , STC_SIDFlag1Postazione_internal _
                , STC_NoteFlag1Postazione_internal _
                , STC_SIDFlag2Postazione_internal _
                , STC_NoteFlag2Postazione_internal _
                , STC_SIDFlag3Postazione_internal _
                , STC_NoteFlag3Postazione_internal _
                , STC_LoginOperatoreModifica_internal _
                , STC_DataModifica_internal _
                , STC_LoginOperatoreCreazione_internal _
                , STC_DataCreazione_internal _
                )
        End If
    End Sub
    ''' <summary>
    ''' Earlier-values twin: the same argument list on STC_VP_ fields with its own switch, so
    ''' loading one form does not load the other.
    ''' </summary>
    Public Sub CaricaDatiPostazioneContattoTicketSupporto_ValoriPrecedenti()
        ' Same placeholder as the current form; its output is discarded on return.
        Dim AAA_SIDPostazione_Vuoto As Guid = GUID_NULLO
        If STC_VP_SwDatiTicketSupportoPostazioneContattoCaricati_internal = False Then
            STC_VP_SwDatiTicketSupportoPostazioneContattoCaricati_internal = True
            Call LeggiValoriPostazione( _
                GB_SIDOrganizzazione_internal _
                , STC_VP_SIDPostazioneContatto_internal _
                , STC_VP_SIDArea_internal _
                , STC_VP_SIDSito_internal _
                , STC_VP_SIDBuilding_internal _
                , STC_VP_SIDPiano_internal _
                , STC_VP_SIDRoom_internal _
                , STC_VP_SIDTipoPostazione_internal _
                , STC_VP_MatricolaAziendale_internal _
                , STC_VP_Prefisso_internal _
                , STC_VP_DescrizionePostazione_internal _
                , STC_VP_Ruolo_internal _
                , STC_VP_LoginUtenteDominioAssociato_internal _
                , STC_VP_ArrayImmagineUtente_internal _
                , STC_VP_Telefono_internal _
                , STC_VP_Telefono2_internal _
                , STC_VP_TelefonoMobile_internal _
                , STC_VP_TelefonoFax_internal _
                , STC_VP_TelefonoAbitazione_internal _
                , STC_VP_TelefonoAbitazione2_internal _
                , STC_VP_eMail_internal _
                , STC_VP_Dipartimento_internal _
                , STC_VP_NotePostazione_internal _
                , STC_VP_SIDCentroCosto_internal _
                , STC_VP_SIDCentroSubCosto_internal _
                , STC_VP_SIDCentroSubSubCosto_internal _
                , STC_VP_AttivaAssistenza_internal _
                , STC_VP_AttivaAggiornamentoAutomatico_internal _
                , STC_VP_DataUltimoAggiornamentoAutomatico_internal _
                , AAA_SIDPostazione_Vuoto _
                , STC_VP_SIDFornitoreSupporto_internal _
                , STC_VP_SIDContratto_internal _
                , STC_VP_SIDPriorità_internal _
                , STC_VP_SIDCopertura_internal _
                , STC_VP_SIDTipoGruppoSupporto1_internal _
                , STC_VP_SIDTipoGruppoSupporto2_internal _
                , STC_VP_SIDGruppoSupporto_internal _
                , STC_VP_SIDFlag1Postazione_internal _
                , STC_VP_NoteFlag1Postazione_internal _
                , STC_VP_SIDFlag2Postazione_internal _
                , STC_VP_NoteFlag2Postazione_internal _
                , STC_VP_SIDFlag3Postazione_internal _
                , STC_VP_NoteFlag3Postazione_internal _
                , STC_VP_LoginOperatoreModifica_internal _
                , STC_VP_DataModifica_internal _
                , STC_VP_LoginOperatoreCreazione_internal _
                , STC_VP_DataCreazione_internal _
                )
        End If
    End Sub

    ''' <summary>
    ''' The area ID only needs the base record, so this getter calls the loader and returns the
    ''' field with no further lookup.
    ''' </summary>
    Public ReadOnly Property STC_SIDArea() As SqlTypes.SqlGuid
        Get
            Call CaricaDatiPostazioneContattoTicketSupporto()
            Return STC_SIDArea_internal
        End Get
    End Property

    Public ReadOnly Property STC_VP_SIDArea() As SqlTypes.SqlGuid
        Get
            Call CaricaDatiPostazioneContattoTicketSupporto_ValoriPrecedenti()
            Return STC_VP_SIDArea_internal
        End Get
    End Property

    ''' <summary>
    ''' The area name needs the area ID from the contact record, so
    ''' CaricaDatiPostazioneContattoTicketSupporto runs first; the lookup is keyed by organization
    ''' and area and cached behind STC_SwDatiAreaCaricati_internal.
    ''' </summary>
    Public ReadOnly Property STC_DescrizioneArea() As SqlTypes.SqlString
        Get
            Call CaricaDatiPostazioneContattoTicketSupporto()
            If STC_SwDatiAreaCaricati_internal = False Then
                STC_SwDatiAreaCaricati_internal = True
                Call CaricaDatiArea(GB_SIDOrganizzazione_internal, STC_SIDArea_internal, STC_DescrizioneArea_internal)
            End If
            ' Returned as SqlString with no conversion, so a Null description reaches the caller
            ' as Null instead of raising.
            Return STC_DescrizioneArea_internal
        End Get
    End Property

    ''' <summary>
    ''' Earlier-values area name, keyed on STC_VP_SIDArea_internal from the ValoriPrecedenti record.
    ''' </summary>
    Public ReadOnly Property STC_VP_DescrizioneArea() As SqlTypes.SqlString
        Get
            Call CaricaDatiPostazioneContattoTicketSupporto_ValoriPrecedenti()
            If STC_VP_SwDatiAreaCaricati_internal = False Then
                STC_VP_SwDatiAreaCaricati_internal = True
                Call CaricaDatiArea(GB_SIDOrganizzazione_internal, STC_VP_SIDArea_internal, STC_VP_DescrizioneArea_internal)
            End If
            Return STC_VP_DescrizioneArea_internal
        End Get
    End Property

    Public ReadOnly Property STC_SIDSito() As SqlTypes.SqlGuid
        Get
            Call CaricaDatiPostazioneContattoTicketSupporto()
            Return STC_SIDSito_internal
        End Get
    End Property

    Public ReadOnly Property STC_VP_SIDSito() As SqlTypes.SqlGuid
        Get
            Call CaricaDatiPostazioneContattoTicketSupporto_ValoriPrecedenti()
            Return STC_VP_SIDSito_internal
        End Get
    End Property

    ''' <summary>
    ''' The site lookup takes the parent area ID as well as the site ID: for a contact in area A and
    ''' site S the call is CaricaDatiSito(organization, A, S, field), which is why the whole contact
    ''' record is loaded first.
    ''' </summary>
    Public ReadOnly Property STC_DescrizioneSito() As SqlTypes.SqlString
        Get
            Call CaricaDatiPostazioneContattoTicketSupporto()
            If STC_SwDatiSitoCaricati_internal = False Then
                STC_SwDatiSitoCaricati_internal = True
                Call CaricaDatiSito(GB_SIDOrganizzazione_internal, STC_SIDArea_internal, STC_SIDSito_internal, STC_DescrizioneSito_internal)
            End If
            Return STC_DescrizioneSito_internal
        End Get
    End Property

    ''' <summary>
    ''' Earlier-values site name, built from the STC_VP_ area and site IDs.
    ''' </summary>
    Public ReadOnly Property STC_VP_DescrizioneSito() As SqlTypes.SqlString
        Get
            Call CaricaDatiPostazioneContattoTicketSupporto_ValoriPrecedenti()
            If STC_VP_SwDatiSitoCaricati_internal = False Then
                STC_VP_SwDatiSitoCaricati_internal = True
                Call CaricaDatiSito(GB_SIDOrganizzazione_internal, STC_VP_SIDArea_internal, STC_VP_SIDSito_internal, STC_VP_DescrizioneSito_internal)
            End If
            Return STC_VP_DescrizioneSito_internal
        End Get
    End Property

    Public ReadOnly Property STC_SIDBuilding() As SqlTypes.SqlGuid
        Get
            Call CaricaDatiPostazioneContattoTicketSupporto()
            Return STC_SIDBuilding_internal
        End Get
    End Property

    Public ReadOnly Property STC_VP_SIDBuilding() As SqlTypes.SqlGuid
        Get
            Call CaricaDatiPostazioneContattoTicketSupporto_ValoriPrecedenti()
            Return STC_VP_SIDBuilding_internal
        End Get
    End Property

    ''' <summary>
    ''' The building lookup extends the chain to area, site and building IDs in that order; passing
    ''' them out of order would look up a different location.
    ''' </summary>
    Public ReadOnly Property STC_DescrizioneBuilding() As SqlTypes.SqlString
        Get
            Call CaricaDatiPostazioneContattoTicketSupporto()
            If STC_SwDatiBuildingCaricati_internal = False Then
                STC_SwDatiBuildingCaricati_internal = True
                Call CaricaDatiBuilding(GB_SIDOrganizzazione_internal, STC_SIDArea_internal, STC_SIDSito_internal, STC_SIDBuilding_internal, STC_DescrizioneBuilding_internal)
            End If
            Return STC_DescrizioneBuilding_internal
        End Get
    End Property

    ''' <summary>
    ''' Earlier-values building name, with its own switch and STC_VP_ IDs.
    ''' </summary>
    Public ReadOnly Property STC_VP_DescrizioneBuilding() As SqlTypes.SqlString
        Get
            Call CaricaDatiPostazioneContattoTicketSupporto_ValoriPrecedenti()
            If STC_VP_SwDatiBuildingCaricati_internal = False Then
                STC_VP_SwDatiBuildingCaricati_internal = True
                Call CaricaDatiBuilding(GB_SIDOrganizzazione_internal, STC_VP_SIDArea_internal, STC_VP_SIDSito_internal, STC_VP_SIDBuilding_internal, STC_VP_DescrizioneBuilding_internal)
            End If
            Return STC_VP_DescrizioneBuilding_internal
        End Get
    End Property

    ''' <summary>
    ''' The floor ID, like the other SID getters, triggers only the contact record loader and
    ''' returns the field as loaded.
    ''' </summary>
    Public ReadOnly Property STC_SIDPiano() As SqlTypes.SqlGuid
        Get
            Call CaricaDatiPostazioneContattoTicketSupporto()
            Return STC_SIDPiano_internal
        End Get
    End Property
#End Region


End Class
