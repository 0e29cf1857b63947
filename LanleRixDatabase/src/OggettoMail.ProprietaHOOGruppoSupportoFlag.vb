' Exposes the support-group, workstation-flag and audit fields of a hardware object as read-only
' properties that load their data on demand. Each value comes in a current form, and many also
' come in a previous-value form marked VP. Every getter first runs a loader pair:
' CaricaDatiOggettoHardware then CaricaDatiPostazioneProprietarioOggettoHardware, or their
' _ValoriPrecedenti counterparts for VP. It then returns a backing field, so callers never issue
' an explicit load. Descriptions, e-mail, phone and operator details are fetched by a second tier
' of lookups, keyed by the organization SID and the SIDs already loaded, each behind its own
' once-only switch. A separate routine loads a manager workstation's fields in one positional
' call, also behind a switch.
Imports System.Data.SqlClient
Imports System.xml
Imports System.xml.serialization

Partial Friend Class OggettoMail

#Region "Gestione Tabella CDF_tbOggettiHardware"

    ''' <summary>
    ''' Returns the first-level support type SID of the hardware object. Both loaders run on every
    ''' read, so whatever keeps repeated reads cheap has to happen inside those loaders, not in this
    ''' getter.
    ''' </summary>
    Public ReadOnly Property HOO_SIDTipoGruppoSupporto1() As SqlTypes.SqlGuid
        Get
            ' Every current-value getter in this file calls the hardware-object loader first and
            ' the owner-workstation loader second; keep this order when adding properties so new
            ' ones behave like their neighbours.
            CaricaDatiOggettoHardware()
            CaricaDatiPostazioneProprietarioOggettoHardware()
            Return HOO_SIDTipoGruppoSupporto1_internal
        End Get
    End Property
    ''' <summary>
    ''' Previous-value counterpart. This getter calls only the _ValoriPrecedenti loaders and returns
    ''' the VP field, so it keeps its data apart from the current-value fields read above.
    ''' </summary>
    Public ReadOnly Property HOO_VP_SIDTipoGruppoSupporto1() As SqlTypes.SqlGuid
        Get
            ' Same order as the current-value getters, hardware object first and owner workstation
            ' second, but on the previous-value side.
            CaricaDatiOggettoHardware_ValoriPrecedenti()
            CaricaDatiPostazioneProprietarioOggettoHardware_ValoriPrecedenti()
            Return HOO_VP_SIDTipoGruppoSupporto1_internal
        End Get
    End Property

    ''' <summary>
    ''' Turns the type-1 SID into its description through a lookup that runs at most once per
    ''' object, after the loaders have filled the SID the lookup is keyed on.
    ''' </summary>
    Public ReadOnly Property HOO_DescrizioneTipoGruppoSupporto1() As SqlTypes.SqlString
        Get
            CaricaDatiOggettoHardware()
            CaricaDatiPostazioneProprietarioOggettoHardware()
            ' The first read performs the lookup; later reads skip it and return the cached
            ' description without querying again.
            If HOO_SwDatiTipoGruppoSupporto1Caricati_internal = False Then
                ' The switch is set before the lookup runs, so if CaricaDatiTipoGruppoSupporto1
                ' throws, later reads do not retry it and simply return whatever the description
                ' field holds.
                HOO_SwDatiTipoGruppoSupporto1Caricati_internal = True
                ' Keyed by the organization and the type-1 SID loaded just above; the description
                ' field is handed to the call, which fills it, and the getter then returns it.
                CaricaDatiTipoGruppoSupporto1(GB_SIDOrganizzazione_internal, HOO_SIDTipoGruppoSupporto1_internal, HOO_DescrizioneTipoGruppoSupporto1_internal)
            End If
            Return HOO_DescrizioneTipoGruppoSupporto1_internal
        End Get
    End Property
    ''' <summary>
    ''' Previous-value description of the type-1 support group, built the same way as the current
    ''' one but from the VP SID.
    ''' </summary>
    Public ReadOnly Property HOO_VP_DescrizioneTipoGruppoSupporto1() As SqlTypes.SqlString
        Get
            CaricaDatiOggettoHardware_ValoriPrecedenti()
            CaricaDatiPostazioneProprietarioOggettoHardware_ValoriPrecedenti()
            If HOO_VP_SwDatiTipoGruppoSupporto1Caricati_internal = False Then
                HOO_VP_SwDatiTipoGruppoSupporto1Caricati_internal = True
                ' Same lookup routine as the current getter, but with the VP SID, the VP field and
                ' a separate VP switch. The current and previous descriptions are therefore cached
                ' independently, and reading one never marks the other as loaded.
                CaricaDatiTipoGruppoSupporto1(GB_SIDOrganizzazione_internal, HOO_VP_SIDTipoGruppoSupporto1_internal, HOO_VP_DescrizioneTipoGruppoSupporto1_internal)
            End If
            Return HOO_VP_DescrizioneTipoGruppoSupporto1_internal
        End Get
    End Property

    ''' <summary>
    ''' Second-level support type SID, read straight from the loaded data with no lookup of its own.
    ''' </summary>
    Public ReadOnly Property HOO_SIDTipoGruppoSupporto2() As SqlTypes.SqlGuid
        Get
            CaricaDatiOggettoHardware()
            CaricaDatiPostazioneProprietarioOggettoHardware()
            Return HOO_SIDTipoGruppoSupporto2_internal
        End Get
    End Property
    Public ReadOnly Property HOO_VP_SIDTipoGruppoSupporto2() As SqlTypes.SqlGuid
        Get
            CaricaDatiOggettoHardware_ValoriPrecedenti()
            CaricaDatiPostazioneProprietarioOggettoHardware_ValoriPrecedenti()
            Return HOO_VP_SIDTipoGruppoSupporto2_internal
        End Get
    End Property
    ''' <summary>
    ''' Description of the second-level support type, looked up once on first read.
    ''' </summary>
    Public ReadOnly Property HOO_DescrizioneTipoGruppoSupporto2() As SqlTypes.SqlString
        Get
            CaricaDatiOggettoHardware()
            CaricaDatiPostazioneProprietarioOggettoHardware()
            If HOO_SwDatiTipoGruppoSupporto2Caricati_internal = False Then
                HOO_SwDatiTipoGruppoSupporto2Caricati_internal = True
                ' The type-2 lookup is keyed by organization, type-1 SID and type-2 SID together,
                ' not by the type-2 SID alone. For example, the same type-2 SID under two
                ' different type-1 SIDs makes two distinct lookup keys.
                CaricaDatiTipoGruppoSupporto2(GB_SIDOrganizzazione_internal, HOO_SIDTipoGruppoSupporto1_internal, HOO_SIDTipoGruppoSupporto2_internal, HOO_DescrizioneTipoGruppoSupporto2_internal)
            End If
            Return HOO_DescrizioneTipoGruppoSupporto2_internal
        End Get
    End Property
    ''' <summary>
    ''' Previous-value type-2 description, guarded by its own VP switch.
    ''' </summary>
    Public ReadOnly Property HOO_VP_DescrizioneTipoGruppoSupporto2() As SqlTypes.SqlString
        Get
            CaricaDatiOggettoHardware_ValoriPrecedenti()
            CaricaDatiPostazioneProprietarioOggettoHardware_ValoriPrecedenti()
            If HOO_VP_SwDatiTipoGruppoSupporto2Caricati_internal = False Then
                HOO_VP_SwDatiTipoGruppoSupporto2Caricati_internal = True
                ' Passes the VP type-1 SID rather than the current one, so the previous type-2
                ' description is resolved under the previous parent type and not under today's.
                CaricaDatiTipoGruppoSupporto2(GB_SIDOrganizzazione_internal, HOO_VP_SIDTipoGruppoSupporto1_internal, HOO_VP_SIDTipoGruppoSupporto2_internal, HOO_VP_DescrizioneTipoGruppoSupporto2_internal)
            End If
            Return HOO_VP_DescrizioneTipoGruppoSupporto2_internal
        End Get
    End Property

    ''' <summary>
    ''' Support group SID: the third level under the two support types.
    ''' </summary>
    Public ReadOnly Property HOO_SIDGruppoSupporto() As SqlTypes.SqlGuid
        Get
            CaricaDatiOggettoHardware()
            CaricaDatiPostazioneProprietarioOggettoHardware()
            Return HOO_SIDGruppoSupporto_internal
        End Get
    End Property
    ''' <summary>
    ''' Previous-value support group SID, loaded through the _ValoriPrecedenti loaders only.
    ''' </summary>
    Public ReadOnly Property HOO_VP_SIDGruppoSupporto() As SqlTypes.SqlGuid
        Get
            CaricaDatiOggettoHardware_ValoriPrecedenti()
            CaricaDatiPostazioneProprietarioOggettoHardware_ValoriPrecedenti()
            Return HOO_VP_SIDGruppoSupporto_internal
        End Get
    End Property

    ''' <summary>
    ''' Support group description. Its lookup also fills the group's e-mail and phone, which is why
    ''' it shares a switch with those two properties.
    ''' </summary>
    Public ReadOnly Property HOO_DescrizioneGruppoSupporto() As SqlTypes.SqlString
        Get
            CaricaDatiOggettoHardware()
            CaricaDatiPostazioneProprietarioOggettoHardware()
            ' This switch is shared with HOO_eMailGruppoSupporto and HOO_TelefonoGruppoSupporto.
            ' Whichever of the three is read first runs the single lookup that fills description,
            ' e-mail and phone together. For example, reading the phone and then the description
            ' calls CaricaDatiGruppoSupporto once, not twice.
            If HOO_SwDatiGruppoSupportoCaricati_internal = False Then
                HOO_SwDatiGruppoSupportoCaricati_internal = True
                ' Keyed by the full chain: organization, type 1, type 2 and group. The last three
                ' arguments are the description, e-mail and phone fields the call fills, in that
                ' order, so they must stay aligned with the routine's parameters.
                CaricaDatiGruppoSupporto(GB_SIDOrganizzazione_internal, HOO_SIDTipoGruppoSupporto1_internal, HOO_SIDTipoGruppoSupporto2_internal, HOO_SIDGruppoSupporto_internal, HOO_DescrizioneGruppoSupporto_internal, HOO_eMailGruppoSupporto_internal, HOO_TelefonoGruppoSupporto_internal)
            End If
            Return HOO_DescrizioneGruppoSupporto_internal
        End Get
    End Property
    ''' <summary>
    ''' Previous-value group description; it shares the VP switch with the VP e-mail and VP phone
    ''' properties, exactly as the current-value trio does.
    ''' </summary>
    Public ReadOnly Property HOO_VP_DescrizioneGruppoSupporto() As SqlTypes.SqlString
        Get
            CaricaDatiOggettoHardware_ValoriPrecedenti()
            CaricaDatiPostazioneProprietarioOggettoHardware_ValoriPrecedenti()
            If HOO_VP_SwDatiGruppoSupportoCaricati_internal = False Then
                HOO_VP_SwDatiGruppoSupportoCaricati_internal = True
                ' Same routine and argument order as the current call, with every SID and output
                ' field swapped for its VP counterpart.
                CaricaDatiGruppoSupporto(GB_SIDOrganizzazione_internal, HOO_VP_SIDTipoGruppoSupporto1_internal, HOO_VP_SIDTipoGruppoSupporto2_internal, HOO_VP_SIDGruppoSupporto_internal, HOO_VP_DescrizioneGruppoSupporto_internal, HOO_VP_eMailGruppoSupporto_internal, HOO_VP_TelefonoGruppoSupporto_internal)
            End If
            Return HOO_VP_DescrizioneGruppoSupporto_internal
        End Get
    End Property
    ''' <summary>
    ''' Repeats the shared guarded call, so reading the e-mail first also caches the description and
    ''' phone for their own getters.
    ''' </summary>
    Public ReadOnly Property HOO_eMailGruppoSupporto() As SqlTypes.SqlString
        Get
            CaricaDatiOggettoHardware()
            CaricaDatiPostazioneProprietarioOggettoHardware()
            If HOO_SwDatiGruppoSupportoCaricati_internal = False Then
                HOO_SwDatiGruppoSupportoCaricati_internal = True
                CaricaDatiGruppoSupporto(GB_SIDOrganizzazione_internal, HOO_SIDTipoGruppoSupporto1_internal, HOO_SIDTipoGruppoSupporto2_internal, HOO_SIDGruppoSupporto_internal, HOO_DescrizioneGruppoSupporto_internal, HOO_eMailGruppoSupporto_internal, HOO_TelefonoGruppoSupporto_internal)
            End If
            Return HOO_eMailGruppoSupporto_internal
        End Get
    End Property
    ''' <summary>
    ''' Previous-value group e-mail, filled by the same shared VP lookup as the VP description and
    ''' phone.
    ''' </summary>
    Public ReadOnly Property HOO_VP_eMailGruppoSupporto() As SqlTypes.SqlString
        Get
            CaricaDatiOggettoHardware_ValoriPrecedenti()
            CaricaDatiPostazioneProprietarioOggettoHardware_ValoriPrecedenti()
            If HOO_VP_SwDatiGruppoSupportoCaricati_internal = False Then
                HOO_VP_SwDatiGruppoSupportoCaricati_internal = True
                CaricaDatiGruppoSupporto(GB_SIDOrganizzazione_internal, HOO_VP_SIDTipoGruppoSupporto1_internal, HOO_VP_SIDTipoGruppoSupporto2_internal, HOO_VP_SIDGruppoSupporto_internal, HOO_VP_DescrizioneGruppoSupporto_internal, HOO_VP_eMailGruppoSupporto_internal, HOO_VP_TelefonoGruppoSupporto_internal)
            End If
            Return HOO_VP_eMailGruppoSupporto_internal
        End Get
    End Property
    ''' <summary>
    ''' Group phone, served by the same shared switch and lookup as the description and e-mail.
    ''' </summary>
    Public ReadOnly Property HOO_TelefonoGruppoSupporto() As SqlTypes.SqlString
        Get
            CaricaDatiOggettoHardware()
            CaricaDatiPostazioneProprietarioOggettoHardware()
            If HOO_SwDatiGruppoSupportoCaricati_internal = False Then
                HOO_SwDatiGruppoSupportoCaricati_internal = True
                CaricaDatiGruppoSupporto(GB_SIDOrganizzazione_internal, HOO_SIDTipoGruppoSupporto1_internal, HOO_SIDTipoGruppoSupporto2_internal, HOO_SIDGruppoSupporto_internal, HOO_DescrizioneGruppoSupporto_internal, HOO_eMailGruppoSupporto_internal, HOO_TelefonoGruppoSupporto_internal)
            End If
            Return HOO_TelefonoGruppoSupporto_internal
        End Get
    End Property
    ''' <summary>
    ''' Previous-value group phone; once any of the three VP group properties has been read, this
    ''' returns the cached field.
    ''' </summary>
    Public ReadOnly Property HOO_VP_TelefonoGruppoSupporto() As SqlTypes.SqlString
        Get
            CaricaDatiOggettoHardware_ValoriPrecedenti()
            CaricaDatiPostazioneProprietarioOggettoHardware_ValoriPrecedenti()
            If HOO_VP_SwDatiGruppoSupportoCaricati_internal = False Then
                HOO_VP_SwDatiGruppoSupportoCaricati_internal = True
                CaricaDatiGruppoSupporto(GB_SIDOrganizzazione_internal, HOO_VP_SIDTipoGruppoSupporto1_internal, HOO_VP_SIDTipoGruppoSupporto2_internal, HOO_VP_SIDGruppoSupporto_internal, HOO_VP_DescrizioneGruppoSupporto_internal, HOO_VP_eMailGruppoSupporto_internal, HOO_VP_TelefonoGruppoSupporto_internal)
            End If
            Return HOO_VP_TelefonoGruppoSupporto_internal
        End Get
    End Property

    ''' <summary>
    ''' SID of the first workstation flag, returned directly from the loaded hardware data.
    ''' </summary>
    Public ReadOnly Property HOO_SIDFlag1Postazione() As SqlTypes.SqlGuid
        Get
            CaricaDatiOggettoHardware()
            CaricaDatiPostazioneProprietarioOggettoHardware()
            Return HOO_SIDFlag1Postazione_internal
        End Get
    End Property
    ''' <summary>
    ''' Previous-value SID of the first flag.
    ''' </summary>
    Public ReadOnly Property HOO_VP_SIDFlag1Postazione() As SqlTypes.SqlGuid
        Get
            CaricaDatiOggettoHardware_ValoriPrecedenti()
            CaricaDatiPostazioneProprietarioOggettoHardware_ValoriPrecedenti()
            Return HOO_VP_SIDFlag1Postazione_internal
        End Get
    End Property
    ''' <summary>
    ''' Flag notes come straight from the loaded row: unlike the flag description, there is no
    ''' separate lookup and no switch.
    ''' </summary>
    Public ReadOnly Property HOO_NoteFlag1Postazione() As SqlTypes.SqlString
        Get
            CaricaDatiOggettoHardware()
            CaricaDatiPostazioneProprietarioOggettoHardware()
            Return HOO_NoteFlag1Postazione_internal
        End Get
    End Property
    Public ReadOnly Property HOO_VP_NoteFlag1Postazione() As SqlTypes.SqlString
        Get
            CaricaDatiOggettoHardware_ValoriPrecedenti()
            CaricaDatiPostazioneProprietarioOggettoHardware_ValoriPrecedenti()
            Return HOO_VP_NoteFlag1Postazione_internal
        End Get
    End Property
    ''' <summary>
    ''' Description of the first flag, resolved once on first read.
    ''' </summary>
    Public ReadOnly Property HOO_DescrizioneFlag1Postazione() As SqlTypes.SqlString
        Get
            CaricaDatiOggettoHardware()
            CaricaDatiPostazioneProprietarioOggettoHardware()
            If HOO_SwDatiFlag1PostazioneCaricati_internal = False Then
                HOO_SwDatiFlag1PostazioneCaricati_internal = True
                ' Keyed only by organization and the flag SID. Unlike the support-group chain, the
                ' flags have no parent level, so each of the three flags is resolved
                ' independently.
                CaricaDatiFlag1Postazione(GB_SIDOrganizzazione_internal, HOO_SIDFlag1Postazione_internal, HOO_DescrizioneFlag1Postazione_internal)
            End If
            Return HOO_DescrizioneFlag1Postazione_internal
        End Get
    End Property
    ''' <summary>
    ''' Previous-value description of the first flag, cached behind its own VP switch.
    ''' </summary>
    Public ReadOnly Property HOO_VP_DescrizioneFlag1Postazione() As SqlTypes.SqlString
        Get
            CaricaDatiOggettoHardware_ValoriPrecedenti()
            CaricaDatiPostazioneProprietarioOggettoHardware_ValoriPrecedenti()
            If HOO_VP_SwDatiFlag1PostazioneCaricati_internal = False Then
                HOO_VP_SwDatiFlag1PostazioneCaricati_internal = True
                CaricaDatiFlag1Postazione(GB_SIDOrganizzazione_internal, HOO_VP_SIDFlag1Postazione_internal, HOO_VP_DescrizioneFlag1Postazione_internal)
            End If
            Return HOO_VP_DescrizioneFlag1Postazione_internal
        End Get
    End Property

    ''' <summary>
    ''' Second workstation flag SID; the three flags follow the same pattern but use distinct
    ''' fields, switches and lookup routines.
    ''' </summary>
    Public ReadOnly Property HOO_SIDFlag2Postazione() As SqlTypes.SqlGuid
        Get
            CaricaDatiOggettoHardware()
            CaricaDatiPostazioneProprietarioOggettoHardware()
            Return HOO_SIDFlag2Postazione_internal
        End Get
    End Property
    Public ReadOnly Property HOO_VP_SIDFlag2Postazione() As SqlTypes.SqlGuid
        Get
            CaricaDatiOggettoHardware_ValoriPrecedenti()
            CaricaDatiPostazioneProprietarioOggettoHardware_ValoriPrecedenti()
            Return HOO_VP_SIDFlag2Postazione_internal
        End Get
    End Property
    ''' <summary>
    ''' Notes for the second flag, with no lookup.
    ''' </summary>
    Public ReadOnly Property HOO_NoteFlag2Postazione() As SqlTypes.SqlString
        Get
            CaricaDatiOggettoHardware()
            CaricaDatiPostazioneProprietarioOggettoHardware()
            Return HOO_NoteFlag2Postazione_internal
        End Get
    End Property
    Public ReadOnly Property HOO_VP_NoteFlag2Postazione() As SqlTypes.SqlString
        Get
            CaricaDatiOggettoHardware_ValoriPrecedenti()
            CaricaDatiPostazioneProprietarioOggettoHardware_ValoriPrecedenti()
            Return HOO_VP_NoteFlag2Postazione_internal
        End Get
    End Property
    ''' <summary>
    ''' Description of the second flag, resolved by CaricaDatiFlag2Postazione rather than the flag-1
    ''' routine.
    ''' </summary>
    Public ReadOnly Property HOO_DescrizioneFlag2Postazione() As SqlTypes.SqlString
        Get
            CaricaDatiOggettoHardware()
            CaricaDatiPostazioneProprietarioOggettoHardware()
            If HOO_SwDatiFlag2PostazioneCaricati_internal = False Then
                HOO_SwDatiFlag2PostazioneCaricati_internal = True
                CaricaDatiFlag2Postazione(GB_SIDOrganizzazione_internal, HOO_SIDFlag2Postazione_internal, HOO_DescrizioneFlag2Postazione_internal)
            End If
            Return HOO_DescrizioneFlag2Postazione_internal
        End Get
    End Property
    ''' <summary>
    ''' Previous-value description of the second flag, resolved from the VP SID.
    ''' </summary>
    Public ReadOnly Property HOO_VP_DescrizioneFlag2Postazione() As SqlTypes.SqlString
        Get
            CaricaDatiOggettoHardware_ValoriPrecedenti()
            CaricaDatiPostazioneProprietarioOggettoHardware_ValoriPrecedenti()
            If HOO_VP_SwDatiFlag2PostazioneCaricati_internal = False Then
                HOO_VP_SwDatiFlag2PostazioneCaricati_internal = True
                CaricaDatiFlag2Postazione(GB_SIDOrganizzazione_internal, HOO_VP_SIDFlag2Postazione_internal, HOO_VP_DescrizioneFlag2Postazione_internal)
            End If
            Return HOO_VP_DescrizioneFlag2Postazione_internal
        End Get
    End Property

    ''' <summary>
    ''' Third workstation flag SID.
    ''' </summary>
    Public ReadOnly Property HOO_SIDFlag3Postazione() As SqlTypes.SqlGuid
        Get
            CaricaDatiOggettoHardware()
            CaricaDatiPostazioneProprietarioOggettoHardware()
            Return HOO_SIDFlag3Postazione_internal
        End Get
    End Property
    Public ReadOnly Property HOO_VP_SIDFlag3Postazione() As SqlTypes.SqlGuid
        Get
            CaricaDatiOggettoHardware_ValoriPrecedenti()
            CaricaDatiPostazioneProprietarioOggettoHardware_ValoriPrecedenti()
            Return HOO_VP_SIDFlag3Postazione_internal
        End Get
    End Property
    ''' <summary>
    ''' Notes for the third flag, with no lookup.
    ''' </summary>
    Public ReadOnly Property HOO_NoteFlag3Postazione() As SqlTypes.SqlString
        Get
            CaricaDatiOggettoHardware()
            CaricaDatiPostazioneProprietarioOggettoHardware()
            Return HOO_NoteFlag3Postazione_internal
        End Get
    End Property
    Public ReadOnly Property HOO_VP_NoteFlag3Postazione() As SqlTypes.SqlString
        Get
            CaricaDatiOggettoHardware_ValoriPrecedenti()
            CaricaDatiPostazioneProprietarioOggettoHardware_ValoriPrecedenti()
            Return HOO_VP_NoteFlag3Postazione_internal
        End Get
    End Property
    ''' <summary>
    ''' Description of the third flag, resolved once through CaricaDatiFlag3Postazione.
    ''' </summary>
    Public ReadOnly Property HOO_DescrizioneFlag3Postazione() As SqlTypes.SqlString
        Get
            CaricaDatiOggettoHardware()
            CaricaDatiPostazioneProprietarioOggettoHardware()
            If HOO_SwDatiFlag3PostazioneCaricati_internal = False Then
                HOO_SwDatiFlag3PostazioneCaricati_internal = True
                CaricaDatiFlag3Postazione(GB_SIDOrganizzazione_internal, HOO_SIDFlag3Postazione_internal, HOO_DescrizioneFlag3Postazione_internal)
            End If
            Return HOO_DescrizioneFlag3Postazione_internal
        End Get
    End Property
    ''' <summary>
    ''' Previous-value description of the third flag.
    ''' </summary>
    Public ReadOnly Property HOO_VP_DescrizioneFlag3Postazione() As SqlTypes.SqlString
        Get
            CaricaDatiOggettoHardware_ValoriPrecedenti()
            CaricaDatiPostazioneProprietarioOggettoHardware_ValoriPrecedenti()
            If HOO_VP_SwDatiFlag3PostazioneCaricati_internal = False Then
                HOO_VP_SwDatiFlag3PostazioneCaricati_internal = True
                CaricaDatiFlag3Postazione(GB_SIDOrganizzazione_internal, HOO_VP_SIDFlag3Postazione_internal, HOO_VP_DescrizioneFlag3Postazione_internal)
            End If
            Return HOO_VP_DescrizioneFlag3Postazione_internal
        End Get
    End Property

    ''' <summary>
    ''' Login of the operator who last modified the hardware data. It is also the key for the image
    ''' and description properties below.
    ''' </summary>
    Public ReadOnly Property HOO_LoginOperatoreModifica() As SqlTypes.SqlString
        Get
            CaricaDatiOggettoHardware()
            CaricaDatiPostazioneProprietarioOggettoHardware()
            Return HOO_LoginOperatoreModifica_internal
        End Get
    End Property
    ''' <summary>
    ''' Previous-value modifying login; the VP image and VP description properties use it as their
    ''' key.
    ''' </summary>
    Public ReadOnly Property HOO_VP_LoginOperatoreModifica() As SqlTypes.SqlString
        Get
            CaricaDatiOggettoHardware_ValoriPrecedenti()
            CaricaDatiPostazioneProprietarioOggettoHardware_ValoriPrecedenti()
            Return HOO_VP_LoginOperatoreModifica_internal
        End Get
    End Property
    ''' <summary>
    ''' Base64 image of the last modifying operator, looked up once from that operator's login.
    ''' </summary>
    Public ReadOnly Property HOO_LoginOperatoreModifica_Immagine64() As String
        Get
            ' Calls CaricaDatiPostazione rather than the hardware loaders. The hardware data still
            ' gets loaded, because the login argument below is the HOO_LoginOperatoreModifica
            ' property, whose getter runs both hardware loaders.
            CaricaDatiPostazione()
            If HOO_SwDatiLoginOperatoreModifica_Immagine64_Caricata_internal = False Then
                HOO_SwDatiLoginOperatoreModifica_Immagine64_Caricata_internal = True
                ' Passes the GB_SIDOrganizzazione and HOO_LoginOperatoreModifica properties, not
                ' their _internal fields, so evaluating the arguments triggers whatever loading
                ' those getters do before the image lookup runs.
                CaricaImmagine64Operatore(GB_SIDOrganizzazione, HOO_LoginOperatoreModifica, HOO_LoginOperatoreModifica_Immagine64_internal)
            End If
            Return HOO_LoginOperatoreModifica_Immagine64_internal
        End Get
    End Property
    ''' <summary>
    ''' Previous-value operator image, cached behind its own VP switch.
    ''' </summary>
    Public ReadOnly Property HOO_VP_LoginOperatoreModifica_Immagine64() As String
        Get
            ' The previous-value side of CaricaDatiPostazione runs first here, matching the VP
            ' login used as the key.
            CaricaDatiPostazione_ValoriPrecedenti()
            If HOO_VP_SwDatiLoginOperatoreModifica_Immagine64_Caricata_internal = False Then
                HOO_VP_SwDatiLoginOperatoreModifica_Immagine64_Caricata_internal = True
                ' Reads the HOO_VP_LoginOperatoreModifica property, which runs the
                ' _ValoriPrecedenti hardware loaders, so the image is looked up for the previous
                ' modifier, not the current one.
                CaricaImmagine64Operatore(GB_SIDOrganizzazione, HOO_VP_LoginOperatoreModifica, HOO_VP_LoginOperatoreModifica_Immagine64_internal)
            End If
            Return HOO_VP_LoginOperatoreModifica_Immagine64_internal
        End Get
    End Property
    ''' <summary>
    ''' Display description of the last modifying operator, built on the same pattern as the image:
    ''' load workstation data, then a once-only lookup keyed by login.
    ''' </summary>
    Public ReadOnly Property HOO_LoginOperatoreModifica_Descrizione() As String
        Get
            CaricaDatiPostazione()
            If HOO_SwDatiLoginOperatoreModifica_Descrizione_Caricata_internal = False Then
                HOO_SwDatiLoginOperatoreModifica_Descrizione_Caricata_internal = True
                ' Also goes through the organization and login properties, so their getters'
                ' loading runs before the description lookup.
                CaricaDescrizioneOperatore(GB_SIDOrganizzazione, HOO_LoginOperatoreModifica, HOO_LoginOperatoreModifica_Descrizione_internal)
            End If
            Return HOO_LoginOperatoreModifica_Descrizione_internal
        End Get
    End Property
    ''' <summary>
    ''' Previous-value modifying operator description.
    ''' </summary>
    Public ReadOnly Property HOO_VP_LoginOperatoreModifica_Descrizione() As String
        Get
            CaricaDatiPostazione_ValoriPrecedenti()
            If HOO_VP_SwDatiLoginOperatoreModifica_Descrizione_Caricata_internal = False Then
                HOO_VP_SwDatiLoginOperatoreModifica_Descrizione_Caricata_internal = True
                ' Keyed by the VP login property, so it describes the previous modifier.
                CaricaDescrizioneOperatore(GB_SIDOrganizzazione, HOO_VP_LoginOperatoreModifica, HOO_VP_LoginOperatoreModifica_Descrizione_internal)
            End If
            Return HOO_VP_LoginOperatoreModifica_Descrizione_internal
        End Get
    End Property
    ''' <summary>
    ''' Date of the last modification, read from the loaded hardware data.
    ''' </summary>
    Public ReadOnly Property HOO_DataModifica() As SqlTypes.SqlDateTime
        Get
            CaricaDatiOggettoHardware()
            CaricaDatiPostazioneProprietarioOggettoHardware()
            Return HOO_DataModifica_internal
        End Get
    End Property
    ''' <summary>
    ''' Previous-value modification date.
    ''' </summary>
    Public ReadOnly Property HOO_VP_DataModifica() As SqlTypes.SqlDateTime
        Get
            CaricaDatiOggettoHardware_ValoriPrecedenti()
            CaricaDatiPostazioneProprietarioOggettoHardware_ValoriPrecedenti()
            Return HOO_VP_DataModifica_internal
        End Get
    End Property

    ''' <summary>
    ''' Login of the operator who created the hardware data, returned after both current-value
    ''' loaders have run.
    ''' </summary>
    Public ReadOnly Property HOO_LoginOperatoreCreazione() As SqlTypes.SqlString
        Get
            CaricaDatiOggettoHardware()
            CaricaDatiPostazioneProprietarioOggettoHardware()
            Return HOO_LoginOperatoreCreazione_internal
        End Get
    End Property
    ''' <summary>
    ''' Creator's base64 image; it follows the modifier pattern, with its own switch and the creator
    ''' login property as the key.
    ''' </summary>
    Public ReadOnly Property HOO_LoginOperatoreCreazione_Immagine64() As String
        Get
            CaricaDatiPostazione()
            If HOO_SwDatiLoginOperatoreCreazione_Immagine64_Caricata_internal = False Then
                HOO_SwDatiLoginOperatoreCreazione_Immagine64_Caricata_internal = True
                CaricaImmagine64Operatore(GB_SIDOrganizzazione, HOO_LoginOperatoreCreazione, HOO_LoginOperatoreCreazione_Immagine64_internal)
            End If
            Return HOO_LoginOperatoreCreazione_Immagine64_internal
        End Get
    End Property
    ''' <summary>
    ''' Creator's display description, looked up once through the HOO_LoginOperatoreCreazione
    ''' property.
    ''' </summary>
    Public ReadOnly Property HOO_LoginOperatoreCreazione_Descrizione() As String
        Get
            CaricaDatiPostazione()
            If HOO_SwDatiLoginOperatoreCreazione_Descrizione_Caricata_internal = False Then
                HOO_SwDatiLoginOperatoreCreazione_Descrizione_Caricata_internal = True
                CaricaDescrizioneOperatore(GB_SIDOrganizzazione, HOO_LoginOperatoreCreazione, HOO_LoginOperatoreCreazione_Descrizione_internal)
            End If
            Return HOO_LoginOperatoreCreazione_Descrizione_internal
        End Get
    End Property
    ''' <summary>
    ''' Creation date, read from the loaded hardware data.
    ''' </summary>
    Public ReadOnly Property HOO_DataCreazione() As SqlTypes.SqlDateTime
        Get
            CaricaDatiOggettoHardware()
            CaricaDatiPostazioneProprietarioOggettoHardware()
            Return HOO_DataCreazione_internal
        End Get
    End Property

#End Region

#Region "Gestione Tabella CDF_tbPostazioniManager"
    ''' <summary>
    ''' Loads every stored value of the manager workstation in a single call, at most once per
    ''' object.
    ''' </summary>
    Public Sub CaricaDatiPostazioneManager()
        ' Local receiver for the user SID argument, seeded with GUID_NULLO. It goes out of scope
        ' when the Sub returns, so whatever the call puts there is not kept on the object.
        Dim WSM_SIDUtente As Guid = AAA_Funzioni_Visual_Basic.GUID_NULLO
        ' Once-only guard, as in the getters. It is set before the call, so if
        ' LeggiValoriPostazione fails, later calls return without trying again.
        If WSM_SwDatiPostazioneManagerCaricati_internal = False Then
            WSM_SwDatiPostazioneManagerCaricati_internal = True
            ' The arguments are positional and must stay in LeggiValoriPostazione's parameter
            ' order; inserting or dropping one shifts every value after it into the wrong field.
            ' The first two form the lookup key, organization and manager workstation SID, and the
            ' rest line up with the workstation's location, identity, contact, cost-centre,
            ' support, flag and audit values.
            Call LeggiValoriPostazione(GB_SIDOrganizzazione_internal, _
                                                WSM_SIDPostazioneManager_internal, _
                                                WSM_SIDArea_internal, _
                                                WSM_SIDSito_internal, _
                                                WSM_SIDBuilding_internal, _
                                                WSM_SIDPiano_internal, _
                                                WSM_SIDRoom_internal, _
                                                WSM_SIDTipoPostazione_internal, _
                                                WSM_MatricolaAziendale_internal, _
                                                WSM_Prefisso_internal, _
                                                WSM_DescrizionePostazione_internal, _
                                                WSM_Ruolo_internal, _
                                                WSM_LoginUtenteDominioAssociato_internal, _
                                                WSM_ArrayImmagineUtente_internal, _
                                                WSM_Telefono_internal, _
                                                WSM_Telefono2_internal, _
                                                WSM_TelefonoMobile_internal, _
                                                WSM_TelefonoFax_internal, _
                                                WSM_TelefonoAbitazione_internal, _
                                                WSM_TelefonoAbitazione2_internal, _
                                                WSM_eMail_internal, _
                                                WSM_Dipartimento_internal, _
                                                WSM_NotePostazione_internal, _
                                                WSM_SIDCentroCosto_internal, _
                                                WSM_SIDCentroSubCosto_internal, _
                                                WSM_SIDCentroSubSubCosto_internal, _
                                                WSM_AttivaAssistenza_internal, _
                                                WSM_AttivaAggiornamentoAutomatico_internal, _
                                                WSM_DataUltimoAggiornamentoAutomatico_internal, _
                                                WSM_SIDUtente, _
                                                WSM_SIDFornitoreSupporto_internal, _
                                                WSM_SIDContratto_internal, _
                                                WSM_SIDPriorità_internal, _
                                                WSM_SIDCopertura_internal, _
                                                WSM_SIDTipoGruppoSupporto1_internal, _
                                                WSM_SIDTipoGruppoSupporto2_internal, _
                                                WSM_SIDGruppoSupporto_internal, _
                                                WSM_SIDFlag1Postazione_internal, _
                                                WSM_NoteFlag1Postazione_internal, _
                                                WSM_SIDFlag2Postazione_internal, _
                                                WSM_NoteFlag2Postazione_internal, _
                                                WSM_SIDFlag3Postazione_internal, _
                                                WSM_NoteFlag3Postazione_internal, _
                                                WSM_LoginOperatoreModifica_internal, _
                                                WSM_DataModifica_internal, _
                                                WSM_LoginOperatoreCreazione_internal, _
                                                WSM_DataCreazione_internal)
        End If
    End Sub
#End Region

End Class
