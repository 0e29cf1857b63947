' Exposes the enterprise-service part of the mail object as read-only properties: support group,
' three flags with their notes, general notes, who modified or created the record and when, and
' the location of the owner's workstation. Most values come in pairs: a getter for the current
' record calls CaricaDatiServizioEnterprise first, and its "VP" twin calls
' CaricaDatiServizioEnterprise_ValoriPrecedenti, so each reads its own set of backing fields.
' Values that need a second lookup (descriptions, support group e-mail and phone, operator image
' and description, workstation data) are loaded lazily. A private Boolean guards each lookup. The
' getter sets it to True before the call and then returns the backing field that was passed to the
' lookup. Because the flag is raised first, a lookup that fails is not run again for this object,
' and the field keeps whatever value it held before.
Partial Friend Class OggettoMail

    Public ReadOnly Property ES_DescrizioneGruppoSupporto() As String
        Get
            ' The base record must be loaded before the support group lookup, because the
            ' organization and group SIDs passed on the next lines are inputs to it.
            Call CaricaDatiServizioEnterprise()
            ' One lookup fills the description, e-mail and phone together, so all three getters
            ' share this flag. Whichever getter runs first pays for the query, and the other two
            ' then return the cached fields.
            If Not ES_SwDatiGruppoSupportoCaricati_internal Then
                ' The flag is raised before the call rather than after it, so if
                ' CaricaDatiGruppoSupporto throws, later reads return the fields as they stand
                ' instead of querying again.
                ES_SwDatiGruppoSupportoCaricati_internal = True
                Call CaricaDatiGruppoSupporto(GB_SIDOrganizzazione_internal, ES_SIDTipoGruppoSupporto1_internal, ES_SIDTipoGruppoSupporto2_internal, ES_SIDGruppoSupporto_internal, ES_DescrizioneGruppoSupporto_internal, ES_eMailGruppoSupporto_internal, ES_TelefonoGruppoSupporto_internal)
            End If
            Return ES_DescrizioneGruppoSupporto_internal
        End Get
    End Property
    ''' <summary>
    ''' Previous-values twin of the description getter. It uses the ES_VP_ group SIDs and its own
    ''' ES_VP_ flag, so loading current data never marks previous data as loaded, and the reverse
    ''' also holds.
    ''' </summary>
    Public ReadOnly Property ES_VP_DescrizioneGruppoSupporto() As String
        Get
            Call CaricaDatiServizioEnterprise_ValoriPrecedenti()
            If Not ES_VP_SwDatiGruppoSupportoCaricati_internal Then
                ES_VP_SwDatiGruppoSupportoCaricati_internal = True
                Call CaricaDatiGruppoSupporto(GB_SIDOrganizzazione_internal, ES_VP_SIDTipoGruppoSupporto1_internal, ES_VP_SIDTipoGruppoSupporto2_internal, ES_VP_SIDGruppoSupporto_internal, ES_VP_DescrizioneGruppoSupporto_internal, ES_VP_eMailGruppoSupporto_internal, ES_VP_TelefonoGruppoSupporto_internal)
            End If
            Return ES_VP_DescrizioneGruppoSupporto_internal
        End Get
    End Property

    ''' <summary>
    ''' Shares ES_SwDatiGruppoSupportoCaricati_internal with the description and phone getters.
    ''' Reading the description first means this getter makes no further query.
    ''' </summary>
    Public ReadOnly Property ES_eMailGruppoSupporto() As String
        Get
            Call CaricaDatiServizioEnterprise()
            If Not ES_SwDatiGruppoSupportoCaricati_internal Then
                ES_SwDatiGruppoSupportoCaricati_internal = True
                Call CaricaDatiGruppoSupporto(GB_SIDOrganizzazione_internal, ES_SIDTipoGruppoSupporto1_internal, ES_SIDTipoGruppoSupporto2_internal, ES_SIDGruppoSupporto_internal, ES_DescrizioneGruppoSupporto_internal, ES_eMailGruppoSupporto_internal, ES_TelefonoGruppoSupporto_internal)
            End If
            Return ES_eMailGruppoSupporto_internal
        End Get
    End Property
    ''' <summary>
    ''' Uses the same ES_VP_ flag as the VP description and phone getters, so one previous-values
    ''' lookup serves all three.
    ''' </summary>
    Public ReadOnly Property ES_VP_eMailGruppoSupporto() As String
        Get
            Call CaricaDatiServizioEnterprise_ValoriPrecedenti()
            If Not ES_VP_SwDatiGruppoSupportoCaricati_internal Then
                ES_VP_SwDatiGruppoSupportoCaricati_internal = True
                Call CaricaDatiGruppoSupporto(GB_SIDOrganizzazione_internal, ES_VP_SIDTipoGruppoSupporto1_internal, ES_VP_SIDTipoGruppoSupporto2_internal, ES_VP_SIDGruppoSupporto_internal, ES_VP_DescrizioneGruppoSupporto_internal, ES_VP_eMailGruppoSupporto_internal, ES_VP_TelefonoGruppoSupporto_internal)
            End If
            Return ES_VP_eMailGruppoSupporto_internal
        End Get
    End Property

    ''' <summary>
    ''' Last of the three current support group getters. Its body matches the other two except for
    ''' the field it returns, so a change to the lookup call must be made in all three to keep the
    ''' shared cache consistent.
    ''' </summary>
    Public ReadOnly Property ES_TelefonoGruppoSupporto() As String
        Get
            Call CaricaDatiServizioEnterprise()
            If Not ES_SwDatiGruppoSupportoCaricati_internal Then
                ES_SwDatiGruppoSupportoCaricati_internal = True
                Call CaricaDatiGruppoSupporto(GB_SIDOrganizzazione_internal, ES_SIDTipoGruppoSupporto1_internal, ES_SIDTipoGruppoSupporto2_internal, ES_SIDGruppoSupporto_internal, ES_DescrizioneGruppoSupporto_internal, ES_eMailGruppoSupporto_internal, ES_TelefonoGruppoSupporto_internal)
            End If
            Return ES_TelefonoGruppoSupporto_internal
        End Get
    End Property
    ''' <summary>
    ''' The VP phone getter follows the same pattern. It triggers the previous-values group lookup
    ''' only if neither the VP description nor the VP e-mail getter has done so already.
    ''' </summary>
    Public ReadOnly Property ES_VP_TelefonoGruppoSupporto() As String
        Get
            Call CaricaDatiServizioEnterprise_ValoriPrecedenti()
            If Not ES_VP_SwDatiGruppoSupportoCaricati_internal Then
                ES_VP_SwDatiGruppoSupportoCaricati_internal = True
                Call CaricaDatiGruppoSupporto(GB_SIDOrganizzazione_internal, ES_VP_SIDTipoGruppoSupporto1_internal, ES_VP_SIDTipoGruppoSupporto2_internal, ES_VP_SIDGruppoSupporto_internal, ES_VP_DescrizioneGruppoSupporto_internal, ES_VP_eMailGruppoSupporto_internal, ES_VP_TelefonoGruppoSupporto_internal)
            End If
            Return ES_VP_TelefonoGruppoSupporto_internal
        End Get
    End Property

    ''' <summary>
    ''' Flag SIDs need no extra lookup. They come straight from the base record loaded by
    ''' CaricaDatiServizioEnterprise.
    ''' </summary>
    Public ReadOnly Property ES_SIDFlag1ServizioEnterprise() As SqlTypes.SqlGuid
        Get
            Call CaricaDatiServizioEnterprise()
            Return ES_SIDFlag1ServizioEnterprise_internal
        End Get
    End Property
    Public ReadOnly Property ES_VP_SIDFlag1ServizioEnterprise() As SqlTypes.SqlGuid
        Get
            Call CaricaDatiServizioEnterprise_ValoriPrecedenti()
            Return ES_VP_SIDFlag1ServizioEnterprise_internal
        End Get
    End Property

    ''' <summary>
    ''' Turns the Flag1 SID into a description through a per-flag lookup keyed on the organization.
    ''' It has its own flag, so it is independent of the Flag2 and Flag3 descriptions.
    ''' </summary>
    Public ReadOnly Property ES_DescrizioneFlag1ServizioEnterprise() As String
        Get
            Call CaricaDatiServizioEnterprise()
            If Not ES_SwDatiFlag1ServizioEnterpriseCaricati_internal Then
                ES_SwDatiFlag1ServizioEnterpriseCaricati_internal = True
                ' The SID passed here is the field filled by CaricaDatiServizioEnterprise on the
                ' line above the If. Swapping these steps would run the lookup with an SID that
                ' has not been loaded yet.
                Call CaricaDatiFlag1ServizioEnterprise(GB_SIDOrganizzazione_internal, ES_SIDFlag1ServizioEnterprise_internal, ES_DescrizioneFlag1ServizioEnterprise_internal)
            End If
            Return ES_DescrizioneFlag1ServizioEnterprise_internal
        End Get
    End Property
    ''' <summary>
    ''' Previous-values Flag1 description, keyed on ES_VP_SIDFlag1ServizioEnterprise_internal and
    ''' cached under its own VP flag.
    ''' </summary>
    Public ReadOnly Property ES_VP_DescrizioneFlag1ServizioEnterprise() As String
        Get
            Call CaricaDatiServizioEnterprise_ValoriPrecedenti()
            If Not ES_VP_SwDatiFlag1ServizioEnterpriseCaricati_internal Then
                ES_VP_SwDatiFlag1ServizioEnterpriseCaricati_internal = True
                Call CaricaDatiFlag1ServizioEnterprise(GB_SIDOrganizzazione_internal, ES_VP_SIDFlag1ServizioEnterprise_internal, ES_VP_DescrizioneFlag1ServizioEnterprise_internal)
            End If
            Return ES_VP_DescrizioneFlag1ServizioEnterprise_internal
        End Get
    End Property

    ''' <summary>
    ''' Notes are SqlString, so a database NULL reaches the caller as SqlString.Null rather than
    ''' Nothing. Callers should test IsNull before using Value.
    ''' </summary>
    Public ReadOnly Property ES_NoteFlag1ServizioEnterprise() As SqlTypes.SqlString
        Get
            Call CaricaDatiServizioEnterprise()
            Return ES_NoteFlag1ServizioEnterprise_internal
        End Get
    End Property
    Public ReadOnly Property ES_VP_NoteFlag1ServizioEnterprise() As SqlTypes.SqlString
        Get
            Call CaricaDatiServizioEnterprise_ValoriPrecedenti()
            Return ES_VP_NoteFlag1ServizioEnterprise_internal
        End Get
    End Property

    Public ReadOnly Property ES_SIDFlag2ServizioEnterprise() As SqlTypes.SqlGuid
        Get
            Call CaricaDatiServizioEnterprise()
            Return ES_SIDFlag2ServizioEnterprise_internal
        End Get
    End Property
    Public ReadOnly Property ES_VP_SIDFlag2ServizioEnterprise() As SqlTypes.SqlGuid
        Get
            Call CaricaDatiServizioEnterprise_ValoriPrecedenti()
            Return ES_VP_SIDFlag2ServizioEnterprise_internal
        End Get
    End Property

    ''' <summary>
    ''' Flag2 follows the Flag1 pattern but calls CaricaDatiFlag2ServizioEnterprise. Each flag
    ''' number has its own lookup routine and its own loaded flag.
    ''' </summary>
    Public ReadOnly Property ES_DescrizioneFlag2ServizioEnterprise() As String
        Get
            Call CaricaDatiServizioEnterprise()
            If Not ES_SwDatiFlag2ServizioEnterpriseCaricati_internal Then
                ES_SwDatiFlag2ServizioEnterpriseCaricati_internal = True
                Call CaricaDatiFlag2ServizioEnterprise(GB_SIDOrganizzazione_internal, ES_SIDFlag2ServizioEnterprise_internal, ES_DescrizioneFlag2ServizioEnterprise_internal)
            End If
            Return ES_DescrizioneFlag2ServizioEnterprise_internal
        End Get
    End Property
    ''' <summary>
    ''' The VP Flag2 description reads from the previous-values SID and stores into the ES_VP_
    ''' description field.
    ''' </summary>
    Public ReadOnly Property ES_VP_DescrizioneFlag2ServizioEnterprise() As String
        Get
            Call CaricaDatiServizioEnterprise_ValoriPrecedenti()
            If Not ES_VP_SwDatiFlag2ServizioEnterpriseCaricati_internal Then
                ES_VP_SwDatiFlag2ServizioEnterpriseCaricati_internal = True
                Call CaricaDatiFlag2ServizioEnterprise(GB_SIDOrganizzazione_internal, ES_VP_SIDFlag2ServizioEnterprise_internal, ES_VP_DescrizioneFlag2ServizioEnterprise_internal)
            End If
            Return ES_VP_DescrizioneFlag2ServizioEnterprise_internal
        End Get
    End Property

    Public ReadOnly Property ES_NoteFlag2ServizioEnterprise() As SqlTypes.SqlString
        Get
            Call CaricaDatiServizioEnterprise()
            Return ES_NoteFlag2ServizioEnterprise_internal
        End Get
    End Property
    Public ReadOnly Property ES_VP_NoteFlag2ServizioEnterprise() As SqlTypes.SqlString
        Get
            Call CaricaDatiServizioEnterprise_ValoriPrecedenti()
            Return ES_VP_NoteFlag2ServizioEnterprise_internal
        End Get
    End Property

    Public ReadOnly Property ES_SIDFlag3ServizioEnterprise() As SqlTypes.SqlGuid
        Get
            Call CaricaDatiServizioEnterprise()
            Return ES_SIDFlag3ServizioEnterprise_internal
        End Get
    End Property
    Public ReadOnly Property ES_VP_SIDFlag3ServizioEnterprise() As SqlTypes.SqlGuid
        Get
            Call CaricaDatiServizioEnterprise_ValoriPrecedenti()
            Return ES_VP_SIDFlag3ServizioEnterprise_internal
        End Get
    End Property

    ''' <summary>
    ''' The Flag3 description completes the set of three flag lookups, and it also runs the base
    ''' load first so its SID is available.
    ''' </summary>
    Public ReadOnly Property ES_DescrizioneFlag3ServizioEnterprise() As String
        Get
            Call CaricaDatiServizioEnterprise()
            If Not ES_SwDatiFlag3ServizioEnterpriseCaricati_internal Then
                ES_SwDatiFlag3ServizioEnterpriseCaricati_internal = True
                Call CaricaDatiFlag3ServizioEnterprise(GB_SIDOrganizzazione_internal, ES_SIDFlag3ServizioEnterprise_internal, ES_DescrizioneFlag3ServizioEnterprise_internal)
            End If
            Return ES_DescrizioneFlag3ServizioEnterprise_internal
        End Get
    End Property
    Public ReadOnly Property ES_VP_DescrizioneFlag3ServizioEnterprise() As String
        Get
            Call CaricaDatiServizioEnterprise_ValoriPrecedenti()
            If Not ES_VP_SwDatiFlag3ServizioEnterpriseCaricati_internal Then
                ES_VP_SwDatiFlag3ServizioEnterpriseCaricati_internal = True
                Call CaricaDatiFlag3ServizioEnterprise(GB_SIDOrganizzazione_internal, ES_VP_SIDFlag3ServizioEnterprise_internal, ES_VP_DescrizioneFlag3ServizioEnterprise_internal)
            End If
            Return ES_VP_DescrizioneFlag3ServizioEnterprise_internal
        End Get
    End Property

    Public ReadOnly Property ES_NoteFlag3ServizioEnterprise() As SqlTypes.SqlString
        Get
            Call CaricaDatiServizioEnterprise()
            Return ES_NoteFlag3ServizioEnterprise_internal
        End Get
    End Property
    Public ReadOnly Property ES_VP_NoteFlag3ServizioEnterprise() As SqlTypes.SqlString
        Get
            Call CaricaDatiServizioEnterprise_ValoriPrecedenti()
            Return ES_VP_NoteFlag3ServizioEnterprise_internal
        End Get
    End Property

    ''' <summary>
    ''' The general notes and the audit fields below are plain base-record values, returned after
    ''' the matching load with no further query.
    ''' </summary>
    Public ReadOnly Property ES_Note() As SqlTypes.SqlString
        Get
            Call CaricaDatiServizioEnterprise()
            Return ES_Note_internal
        End Get
    End Property
    Public ReadOnly Property ES_VP_Note() As SqlTypes.SqlString
        Get
            Call CaricaDatiServizioEnterprise_ValoriPrecedenti()
            Return ES_VP_Note_internal
        End Get
    End Property

    Public ReadOnly Property ES_LoginOperatoreModifica() As SqlTypes.SqlString
        Get
            Call CaricaDatiServizioEnterprise()
            Return ES_LoginOperatoreModifica_internal
        End Get
    End Property
    Public ReadOnly Property ES_VP_LoginOperatoreModifica() As SqlTypes.SqlString
        Get
            Call CaricaDatiServizioEnterprise_ValoriPrecedenti()
            Return ES_VP_LoginOperatoreModifica_internal
        End Get
    End Property

    ''' <summary>
    ''' Unlike the other getters, this one does not call CaricaDatiServizioEnterprise itself. It
    ''' reads the public ES_LoginOperatoreModifica property instead, and that property's getter runs
    ''' the base load before returning the login.
    ''' </summary>
    Public ReadOnly Property ES_LoginOperatoreModifica_Immagine64() As String
        Get
            If Not ES_SwDatiLoginOperatoreModifica_Immagine64_Caricata_internal Then
                ES_SwDatiLoginOperatoreModifica_Immagine64_Caricata_internal = True
                ' The login is passed as SqlString through the property, so an operator login that
                ' is NULL still reaches CaricaImmagine64Operatore. The image is cached once per
                ' object whatever that routine returns.
                Call CaricaImmagine64Operatore(GB_SIDOrganizzazione, ES_LoginOperatoreModifica, ES_LoginOperatoreModifica_Immagine64_internal)
            End If
            Return ES_LoginOperatoreModifica_Immagine64_internal
        End Get
    End Property
    ''' <summary>
    ''' Goes through ES_VP_LoginOperatoreModifica, which triggers the previous-values load. The
    ''' image therefore belongs to whoever made the earlier modification, not the latest one.
    ''' </summary>
    Public ReadOnly Property ES_VP_LoginOperatoreModifica_Immagine64() As String
        Get
            If Not ES_VP_SwDatiLoginOperatoreModifica_Immagine64_Caricata_internal Then
                ES_VP_SwDatiLoginOperatoreModifica_Immagine64_Caricata_internal = True
                Call CaricaImmagine64Operatore(GB_SIDOrganizzazione, ES_VP_LoginOperatoreModifica, ES_VP_LoginOperatoreModifica_Immagine64_internal)
            End If
            Return ES_VP_LoginOperatoreModifica_Immagine64_internal
        End Get
    End Property
    ''' <summary>
    ''' The operator description has a flag separate from the image flag, so reading the description
    ''' does not cost an image fetch, and the reverse also holds.
    ''' </summary>
    Public ReadOnly Property ES_LoginOperatoreModifica_Descrizione() As String
        Get
            If Not ES_SwDatiLoginOperatoreModifica_Descrizione_Caricata_internal Then
                ES_SwDatiLoginOperatoreModifica_Descrizione_Caricata_internal = True
                Call CaricaDescrizioneOperatore(GB_SIDOrganizzazione, ES_LoginOperatoreModifica, ES_LoginOperatoreModifica_Descrizione_internal)
            End If
            Return ES_LoginOperatoreModifica_Descrizione_internal
        End Get
    End Property
    ''' <summary>
    ''' Previous-values operator description, resolved from the earlier modification login and
    ''' cached under its own VP flag.
    ''' </summary>
    Public ReadOnly Property ES_VP_LoginOperatoreModifica_Descrizione() As String
        Get
            If Not ES_VP_SwDatiLoginOperatoreModifica_Descrizione_Caricata_internal Then
                ES_VP_SwDatiLoginOperatoreModifica_Descrizione_Caricata_internal = True
                Call CaricaDescrizioneOperatore(GB_SIDOrganizzazione, ES_VP_LoginOperatoreModifica, ES_VP_LoginOperatoreModifica_Descrizione_internal)
            End If
            Return ES_VP_LoginOperatoreModifica_Descrizione_internal
        End Get
    End Property

    ''' <summary>
    ''' Returned as SqlDateTime, so a missing modification date arrives as SqlDateTime.Null. Check
    ''' IsNull before reading Value.
    ''' </summary>
    Public ReadOnly Property ES_DataModifica() As SqlTypes.SqlDateTime
        Get
            Call CaricaDatiServizioEnterprise()
            Return ES_DataModifica_internal
        End Get
    End Property
    Public ReadOnly Property ES_VP_DataModifica() As SqlTypes.SqlDateTime
        Get
            Call CaricaDatiServizioEnterprise_ValoriPrecedenti()
            Return ES_VP_DataModifica_internal
        End Get
    End Property

    ''' <summary>
    ''' Creation data is exposed only for the current record. There are no VP getters for the
    ''' creation login, image, description or date.
    ''' </summary>
    Public ReadOnly Property ES_LoginOperatoreCreazione() As SqlTypes.SqlString
        Get
            Call CaricaDatiServizioEnterprise()
            Return ES_LoginOperatoreCreazione_internal
        End Get
    End Property

    ''' <summary>
    ''' As with the modification image, the base load happens indirectly through the
    ''' ES_LoginOperatoreCreazione property.
    ''' </summary>
    Public ReadOnly Property ES_LoginOperatoreCreazione_Immagine64() As String
        Get
            If Not ES_SwDatiLoginOperatoreCreazione_Immagine64_Caricata_internal Then
                ES_SwDatiLoginOperatoreCreazione_Immagine64_Caricata_internal = True
                Call CaricaImmagine64Operatore(GB_SIDOrganizzazione, ES_LoginOperatoreCreazione, ES_LoginOperatoreCreazione_Immagine64_internal)
            End If
            Return ES_LoginOperatoreCreazione_Immagine64_internal
        End Get
    End Property
    ''' <summary>
    ''' Resolves the creator's login to a description once per object through
    ''' CaricaDescrizioneOperatore.
    ''' </summary>
    Public ReadOnly Property ES_LoginOperatoreCreazione_Descrizione() As String
        Get
            If Not ES_SwDatiLoginOperatoreCreazione_Descrizione_Caricata_internal Then
                ES_SwDatiLoginOperatoreCreazione_Descrizione_Caricata_internal = True
                Call CaricaDescrizioneOperatore(GB_SIDOrganizzazione, ES_LoginOperatoreCreazione, ES_LoginOperatoreCreazione_Descrizione_internal)
            End If
            Return ES_LoginOperatoreCreazione_Descrizione_internal
        End Get
    End Property

    ''' <summary>
    ''' Creation date comes from the same base record as the other ES_ fields.
    ''' </summary>
    Public ReadOnly Property ES_DataCreazione() As SqlTypes.SqlDateTime
        Get
            Call CaricaDatiServizioEnterprise()
            Return ES_DataCreazione_internal
        End Get
    End Property


    ''' <summary>
    ''' Loads the owner workstation's data once per object into the ESO_ fields, keyed on
    ''' ESO_SIDPostazioneProprietario_internal. It does not run the base load itself. The getters
    ''' below call CaricaDatiServizioEnterprise before this routine, and a direct caller should keep
    ''' that order.
    ''' </summary>
    Public Sub CaricaDatiPostazioneProprietarioServizioEnterprise()

        Dim GUID_appoggio As System.Guid = GUID_NULLO
        ' Raising the flag first means a failed LeggiValoriPostazione is not retried on the next
        ' property read, and the ESO_ fields keep their prior values.
        If Not ESO_SwDatiPostazioneProprietarioCaricati_internal Then
            ESO_SwDatiPostazioneProprietarioCaricati_internal = True
            ' The arguments are positional, and there are dozens of them. Adding or moving a field
            ' means matching LeggiValoriPostazione's parameter order exactly, or values will land
            ' silently in the wrong fields.
            Call LeggiValoriPostazione(GB_SIDOrganizzazione_internal, ESO_SIDPostazioneProprietario_internal, ESO_SIDArea_internal, ESO_SIDSito_internal, ESO_SIDBuilding_internal, ESO_SIDPiano_internal, ESO_SIDRoom_internal, ESO_SIDTipoPostazione_internal, ESO_MatricolaAziendale_internal, ESO_Prefisso_internal, ESO_DescrizionePostazione_internal, ESO_Ruolo_internal, ESO_LoginUtenteDominioAssociato_internal, ESO_ArrayImmagineUtente_internal, ESO_Telefono_internal, ESO_Telefono2_internal, ESO_TelefonoMobile_internal, ESO_TelefonoFax_internal, ESO_TelefonoAbitazione_internal, ESO_TelefonoAbitazione2_internal, ESO_eMail_internal, ESO_Dipartimento_internal, ESO_NotePostazione_internal, ESO_SIDCentroCosto_internal, ESO_SIDCentroSubCosto_internal, ESO_SIDCentroSubSubCosto_internal, ESO_AttivaAssistenza_internal, ESO_AttivaAggiornamentoAutomatico_internal, ESO_DataUltimoAggiornamentoAutomatico_internal, GUID_appoggio, ESO_SIDFornitoreSupporto_internal, ESO_SIDContratto_internal, ESO_SIDPriorità_internal, ESO_SIDCopertura_internal, ESO_SIDTipoGruppoSupporto1_internal, ESO_SIDTipoGruppoSupporto2_internal, ESO_SIDGruppoSupporto_internal, ESO_SIDFlag1Postazione_internal, ESO_NoteFlag1Postazione_internal, ESO_SIDFlag2Postazione_internal, ESO_NoteFlag2Postazione_internal, ESO_SIDFlag3Postazione_internal, ESO_NoteFlag3Postazione_internal, ESO_LoginOperatoreModifica_internal, ESO_DataModifica_internal, ESO_LoginOperatoreCreazione_internal, ESO_DataCreazione_internal)
        End If
    End Sub
    ''' <summary>
    ''' Previous-values twin of the routine above. It reads into the ESO_VP_ fields under its own
    ''' flag, keyed on ESO_VP_SIDPostazioneProprietario_internal.
    ''' </summary>
    Public Sub CaricaDatiPostazioneProprietarioServizioEnterprise_ValoriPrecedenti()

        Dim GUID_appoggio As System.Guid = GUID_NULLO
        If Not ESO_VP_SwDatiPostazioneProprietarioCaricati_internal Then
            ESO_VP_SwDatiPostazioneProprietarioCaricati_internal = True
            Call LeggiValoriPostazione(GB_SIDOrganizzazione_internal, ESO_VP_SIDPostazioneProprietario_internal, ESO_VP_SIDArea_internal, ESO_VP_SIDSito_internal, ESO_VP_SIDBuilding_internal, ESO_VP_SIDPiano_internal, ESO_VP_SIDRoom_internal, ESO_VP_SIDTipoPostazione_internal, ESO_VP_MatricolaAziendale_internal, ESO_VP_Prefisso_internal, ESO_VP_DescrizionePostazione_internal, ESO_VP_Ruolo_internal, ESO_VP_LoginUtenteDominioAssociato_internal, ESO_VP_ArrayImmagineUtente_internal, ESO_VP_Telefono_internal, ESO_VP_Telefono2_internal, ESO_VP_TelefonoMobile_internal, ESO_VP_TelefonoFax_internal, ESO_VP_TelefonoAbitazione_internal, ESO_VP_TelefonoAbitazione2_internal, ESO_VP_eMail_internal, ESO_VP_Dipartimento_internal, ESO_VP_NotePostazione_internal, ESO_VP_SIDCentroCosto_internal, ESO_VP_SIDCentroSubCosto_internal, ESO_VP_SIDCentroSubSubCosto_internal, ESO_VP_AttivaAssistenza_internal, ESO_VP_AttivaAggiornamentoAutomatico_internal, ESO_VP_DataUltimoAggiornamentoAutomatico_internal, GUID_appoggio, ESO_VP_SIDFornitoreSupporto_internal, ESO_VP_SIDContratto_internal, ESO_VP_SIDPriorità_internal, ESO_VP_SIDCopertura_internal, ESO_VP_SIDTipoGruppoSupporto1_internal, ESO_VP_SIDTipoGruppoSupporto2_internal, ESO_VP_SIDGruppoSupporto_internal, ESO_VP_SIDFlag1Postazione_internal, ESO_VP_NoteFlag1Postazione_internal, ESO_VP_SIDFlag2Postazione_internal, ESO_VP_NoteFlag2Postazione_internal, ESO_VP_SIDFlag3Postazione_internal, ESO_VP_NoteFlag3Postazione_internal, ESO_VP_LoginOperatoreModifica_internal, ESO_VP_DataModifica_internal, ESO_VP_LoginOperatoreCreazione_internal, ESO_VP_DataCreazione_internal)
        End If
    End Sub

    ''' <summary>
    ''' Workstation getters load in two steps: first the base record, then the owner workstation.
    ''' </summary>
    Public ReadOnly Property ESO_SIDArea() As SqlTypes.SqlGuid
        Get
            Call CaricaDatiServizioEnterprise()
            ' Only the first ESO_ getter to run causes the workstation read. Later getters hit the
            ' raised flag and return at once.
            Call CaricaDatiPostazioneProprietarioServizioEnterprise()
            Return ESO_SIDArea_internal
        End Get
    End Property
    ''' <summary>
    ''' The VP workstation getters pair the previous-values base load with the previous-values
    ''' workstation load, never mixing current and previous data.
    ''' </summary>
    Public ReadOnly Property ESO_VP_SIDArea() As SqlTypes.SqlGuid
        Get
            Call CaricaDatiServizioEnterprise_ValoriPrecedenti()
            Call CaricaDatiPostazioneProprietarioServizioEnterprise_ValoriPrecedenti()
            Return ESO_VP_SIDArea_internal
        End Get
    End Property

    ''' <summary>
    ''' The area description is a third-level lookup: base record, then workstation, then area by
    ''' SID. Each level has its own once-only flag.
    ''' </summary>
    Public ReadOnly Property ESO_DescrizioneArea() As String
        Get
            Call CaricaDatiServizioEnterprise()
            Call CaricaDatiPostazioneProprietarioServizioEnterprise()
            If Not ESO_SwDatiAreaCaricati_internal Then
                ESO_SwDatiAreaCaricati_internal = True
                Call CaricaDatiArea(GB_SIDOrganizzazione_internal, ESO_SIDArea_internal, ESO_DescrizioneArea_internal)
            End If
            Return ESO_DescrizioneArea_internal
        End Get
    End Property
    ''' <summary>
    ''' Previous-values area description, resolved from ESO_VP_SIDArea_internal with its own flag.
    ''' </summary>
    Public ReadOnly Property ESO_VP_DescrizioneArea() As String
        Get
            Call CaricaDatiServizioEnterprise_ValoriPrecedenti()
            Call CaricaDatiPostazioneProprietarioServizioEnterprise_ValoriPrecedenti()
            If Not ESO_VP_SwDatiAreaCaricati_internal Then
                ESO_VP_SwDatiAreaCaricati_internal = True
                Call CaricaDatiArea(GB_SIDOrganizzazione_internal, ESO_VP_SIDArea_internal, ESO_VP_DescrizioneArea_internal)
            End If
            Return ESO_VP_DescrizioneArea_internal
        End Get
    End Property

    ''' <summary>
    ''' The site SID comes straight from the workstation read, with no extra lookup.
    ''' </summary>
    Public ReadOnly Property ESO_SIDSito() As SqlTypes.SqlGuid
        Get
            Call CaricaDatiServizioEnterprise()
            Call CaricaDatiPostazioneProprietarioServizioEnterprise()
            Return ESO_SIDSito_internal
        End Get
    End Property
    Public ReadOnly Property ESO_VP_SIDSito() As SqlTypes.SqlGuid
        Get
            Call CaricaDatiServizioEnterprise_ValoriPrecedenti()
            Call CaricaDatiPostazioneProprietarioServizioEnterprise_ValoriPrecedenti()
            Return ESO_VP_SIDSito_internal
        End Get
    End Property

    ''' <summary>
    ''' The site lookup takes both the area and site SIDs. If the workstation's area is wrong, the
    ''' site description can fail to resolve even when the site SID itself is valid.
    ''' </summary>
    Public ReadOnly Property ESO_DescrizioneSito() As String
        Get
            Call CaricaDatiServizioEnterprise()
            Call CaricaDatiPostazioneProprietarioServizioEnterprise()
            If Not ESO_SwDatiSitoCaricati_internal Then
                ESO_SwDatiSitoCaricati_internal = True
                Call CaricaDatiSito(GB_SIDOrganizzazione_internal, ESO_SIDArea_internal, ESO_SIDSito_internal, ESO_DescrizioneSito_internal)
            End If
            Return ESO_DescrizioneSito_internal
        End Get
    End Property
    ''' <summary>
    ''' Previous-values site description, using both VP SIDs from the previous-values workstation
    ''' read.
    ''' </summary>
    Public ReadOnly Property ESO_VP_DescrizioneSito() As String
        Get
            Call CaricaDatiServizioEnterprise_ValoriPrecedenti()
            Call CaricaDatiPostazioneProprietarioServizioEnterprise_ValoriPrecedenti()
            If Not ESO_VP_SwDatiSitoCaricati_internal Then
                ESO_VP_SwDatiSitoCaricati_internal = True
                Call CaricaDatiSito(GB_SIDOrganizzazione_internal, ESO_VP_SIDArea_internal, ESO_VP_SIDSito_internal, ESO_VP_DescrizioneSito_internal)
            End If
            Return ESO_VP_DescrizioneSito_internal
        End Get
    End Property

    ''' <summary>
    ''' The building SID is returned directly from the owner workstation data after the same
    ''' two-step load.
    ''' </summary>
    Public ReadOnly Property ESO_SIDBuilding() As SqlTypes.SqlGuid
        Get
            Call CaricaDatiServizioEnterprise()
            Call CaricaDatiPostazioneProprietarioServizioEnterprise()
            Return ESO_SIDBuilding_internal
        End Get
    End Property

End Class
