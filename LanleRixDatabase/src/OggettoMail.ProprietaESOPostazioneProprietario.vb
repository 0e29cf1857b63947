' Exposes, as read-only properties, two parallel sets of enterprise-service data about an owner's
' workstation: the current values and the previous ones, whose names carry "VP". The data covers
' location IDs and descriptions, workstation type and icon, contact details, cost-centre levels,
' flags and the support supplier. Every getter first runs a pair of loaders and only then reads
' its backing field: current getters call CaricaDatiServizioEnterprise then
' CaricaDatiPostazioneProprietarioServizioEnterprise, and VP getters call the _ValoriPrecedenti
' pair. Description getters also run a single lookup keyed by the IDs, guarded by a Boolean flag
' so it runs once. Each set has its own flags.
Imports System.Data.SqlTypes

Partial Friend Class OggettoMail


#Region "ServizioEnterprise"

    ''' <summary>
    ''' Previous-value counterpart of the building ID. Like every VP getter here, it calls only the
    ''' _ValoriPrecedenti loaders, so reading it does not run the current-value loaders.
    ''' </summary>
    Public ReadOnly Property ESO_VP_SIDBuilding() As SqlGuid
        Get
            ' The service-level loader runs before the workstation-owner loader, in the same order
            ' as in every getter in this region; keep that order when adding properties.
            CaricaDatiServizioEnterprise_ValoriPrecedenti()
            CaricaDatiPostazioneProprietarioServizioEnterprise_ValoriPrecedenti()

            Return ESO_VP_SIDBuilding_internal
        End Get
    End Property

    ''' <summary>
    ''' Building description, resolved lazily: the loaders run first so the IDs passed to the lookup
    ''' are read after them, then CaricaDatiBuilding runs at most once per instance and its output
    ''' field is returned.
    ''' </summary>
    Public ReadOnly Property ESO_DescrizioneBuilding() As String
        Get
            CaricaDatiServizioEnterprise()
            CaricaDatiPostazioneProprietarioServizioEnterprise()
            ' Nothing in this file resets this flag, so the description stays cached even if the
            ' building IDs are read again later.
            If ESO_SwDatiBuildingCaricati_internal = False Then
                ' The flag is set before the lookup rather than after. A lookup that throws is
                ' therefore not retried on the next read, and a lookup that reads this property
                ' again does not recurse.
                ESO_SwDatiBuildingCaricati_internal = True
                ' The building is identified by the full chain of organisation, area, site and
                ' building IDs. The description field is passed as the last argument and is what
                ' the getter returns.
                CaricaDatiBuilding(GB_SIDOrganizzazione_internal, ESO_SIDArea_internal, ESO_SIDSito_internal, ESO_SIDBuilding_internal, ESO_DescrizioneBuilding_internal)
            End If

            Return ESO_DescrizioneBuilding_internal
        End Get
    End Property

    ''' <summary>
    ''' Same lazy lookup as ESO_DescrizioneBuilding, but it uses the previous IDs and its own VP
    ''' flag, so the current and previous descriptions are cached independently.
    ''' </summary>
    Public ReadOnly Property ESO_VP_DescrizioneBuilding() As String
        Get
            CaricaDatiServizioEnterprise_ValoriPrecedenti()
            CaricaDatiPostazioneProprietarioServizioEnterprise_ValoriPrecedenti()

            If ESO_VP_SwDatiBuildingCaricati_internal = False Then
                ESO_VP_SwDatiBuildingCaricati_internal = True
                ' Only the area, site and building IDs come from the previous set. The
                ' organisation field is the same one the current lookup uses.
                CaricaDatiBuilding(GB_SIDOrganizzazione_internal, ESO_VP_SIDArea_internal, ESO_VP_SIDSito_internal, ESO_VP_SIDBuilding_internal, ESO_VP_DescrizioneBuilding_internal)
            End If

            Return ESO_VP_DescrizioneBuilding_internal
        End Get
    End Property

    ''' <summary>
    ''' Plain pass-through of the floor ID after the loaders. As a SqlGuid it can be SqlGuid.Null,
    ''' and that value then also reaches the floor and room lookups.
    ''' </summary>
    Public ReadOnly Property ESO_SIDPiano() As SqlGuid
        Get
            CaricaDatiServizioEnterprise()
            CaricaDatiPostazioneProprietarioServizioEnterprise()

            Return ESO_SIDPiano_internal
        End Get
    End Property

    Public ReadOnly Property ESO_VP_SIDPiano() As SqlGuid
        Get
            CaricaDatiServizioEnterprise_ValoriPrecedenti()
            CaricaDatiPostazioneProprietarioServizioEnterprise_ValoriPrecedenti()

            Return ESO_VP_SIDPiano_internal
        End Get
    End Property

    ''' <summary>
    ''' Floor description, looked up once under its own flag. The result is separate from the
    ''' building cache, so reading one does not load the other.
    ''' </summary>
    Public ReadOnly Property ESO_DescrizionePiano() As String
        Get
            CaricaDatiServizioEnterprise()
            CaricaDatiPostazioneProprietarioServizioEnterprise()
            If ESO_SwDatiPianoCaricati_internal = False Then
                ESO_SwDatiPianoCaricati_internal = True
                ' The floor lookup receives the building chain plus the floor ID, so it is keyed
                ' by the same parent IDs as the building lookup.
                CaricaDatiPiano(GB_SIDOrganizzazione_internal, ESO_SIDArea_internal, ESO_SIDSito_internal, ESO_SIDBuilding_internal, ESO_SIDPiano_internal, ESO_DescrizionePiano_internal)
            End If

            Return ESO_DescrizionePiano_internal
        End Get
    End Property

    ''' <summary>
    ''' Previous-value floor description. It uses the VP ID chain and the VP floor flag.
    ''' </summary>
    Public ReadOnly Property ESO_VP_DescrizionePiano() As String
        Get
            CaricaDatiServizioEnterprise_ValoriPrecedenti()
            CaricaDatiPostazioneProprietarioServizioEnterprise_ValoriPrecedenti()
            If ESO_VP_SwDatiPianoCaricati_internal = False Then
                ESO_VP_SwDatiPianoCaricati_internal = True
                CaricaDatiPiano(GB_SIDOrganizzazione_internal, ESO_VP_SIDArea_internal, ESO_VP_SIDSito_internal, ESO_VP_SIDBuilding_internal, ESO_VP_SIDPiano_internal, ESO_VP_DescrizionePiano_internal)
            End If

            Return ESO_VP_DescrizionePiano_internal
        End Get
    End Property

    ''' <summary>
    ''' Room ID pass-through. It is the deepest level of the location chain that this file uses as a
    ''' lookup key.
    ''' </summary>
    Public ReadOnly Property ESO_SIDRoom() As SqlGuid
        Get
            CaricaDatiServizioEnterprise()
            CaricaDatiPostazioneProprietarioServizioEnterprise()

            Return ESO_SIDRoom_internal
        End Get
    End Property

    Public ReadOnly Property ESO_VP_SIDRoom() As SqlGuid
        Get
            CaricaDatiServizioEnterprise_ValoriPrecedenti()
            CaricaDatiPostazioneProprietarioServizioEnterprise_ValoriPrecedenti()

            Return ESO_VP_SIDRoom_internal
        End Get
    End Property

    ''' <summary>
    ''' Room description, loaded once. The room lookup takes all six location IDs from organisation
    ''' down to room.
    ''' </summary>
    Public ReadOnly Property ESO_DescrizioneRoom() As String
        Get
            CaricaDatiServizioEnterprise()
            CaricaDatiPostazioneProprietarioServizioEnterprise()
            If ESO_SwDatiRoomCaricati_internal = False Then
                ESO_SwDatiRoomCaricati_internal = True
                ' The order of arguments follows the hierarchy: organisation, area, site,
                ' building, floor, room, then the output description.
                CaricaDatiRoom(GB_SIDOrganizzazione_internal, ESO_SIDArea_internal, ESO_SIDSito_internal, ESO_SIDBuilding_internal, ESO_SIDPiano_internal, ESO_SIDRoom_internal, ESO_DescrizioneRoom_internal)
            End If

            Return ESO_DescrizioneRoom_internal
        End Get
    End Property

    ''' <summary>
    ''' Previous-value room description. It uses the full VP chain, the shared organisation field
    ''' and its own VP flag.
    ''' </summary>
    Public ReadOnly Property ESO_VP_DescrizioneRoom() As String
        Get
            CaricaDatiServizioEnterprise_ValoriPrecedenti()
            CaricaDatiPostazioneProprietarioServizioEnterprise_ValoriPrecedenti()
            If ESO_VP_SwDatiRoomCaricati_internal = False Then
                ESO_VP_SwDatiRoomCaricati_internal = True
                CaricaDatiRoom(GB_SIDOrganizzazione_internal, ESO_VP_SIDArea_internal, ESO_VP_SIDSito_internal, ESO_VP_SIDBuilding_internal, ESO_VP_SIDPiano_internal, ESO_VP_SIDRoom_internal, ESO_VP_DescrizioneRoom_internal)
            End If

            Return ESO_VP_DescrizioneRoom_internal
        End Get
    End Property

    ''' <summary>
    ''' Workstation ID. Besides being exposed, it is the key that ESO_IconaPostazione_Immagine64
    ''' passes to the icon lookup.
    ''' </summary>
    Public ReadOnly Property ESO_SIDPostazioneProprietario() As SqlGuid
        Get
            CaricaDatiServizioEnterprise()
            CaricaDatiPostazioneProprietarioServizioEnterprise()

            Return ESO_SIDPostazioneProprietario_internal
        End Get
    End Property

    Public ReadOnly Property ESO_VP_SIDPostazioneProprietario() As SqlGuid
        Get
            CaricaDatiServizioEnterprise_ValoriPrecedenti()
            CaricaDatiPostazioneProprietarioServizioEnterprise_ValoriPrecedenti()

            Return ESO_VP_SIDPostazioneProprietario_internal
        End Get
    End Property

    ''' <summary>
    ''' Workstation type ID. It is the key for the type description lookup in
    ''' ESO_DescrizioneTipoPostazione.
    ''' </summary>
    Public ReadOnly Property ESO_SIDTipoPostazione() As SqlGuid
        Get
            CaricaDatiServizioEnterprise()
            CaricaDatiPostazioneProprietarioServizioEnterprise()

            Return ESO_SIDTipoPostazione_internal
        End Get
    End Property

    Public ReadOnly Property ESO_VP_SIDTipoPostazione() As SqlGuid
        Get
            CaricaDatiServizioEnterprise_ValoriPrecedenti()
            CaricaDatiPostazioneProprietarioServizioEnterprise_ValoriPrecedenti()

            Return ESO_VP_SIDTipoPostazione_internal
        End Get
    End Property

    ''' <summary>
    ''' These two icon-cache flags are declared in this file and start False, unlike the other flags
    ''' that these getters read. The first read of each icon property sets its flag.
    ''' </summary>
    Private ESO_SwIconaPostazioneCaricata_internal As Boolean = False
    Private ESO_VP_SwIconaPostazioneCaricata_internal As Boolean = False

    ''' <summary>
    ''' Base64 icon of the current workstation. The loaders run, then the icon lookup runs once and
    ''' its output string is cached in the backing field.
    ''' </summary>
    Public ReadOnly Property ESO_IconaPostazione_Immagine64() As String
        Get
            CaricaDatiServizioEnterprise()
            CaricaDatiPostazioneProprietarioServizioEnterprise()
            If ESO_SwIconaPostazioneCaricata_internal = False Then
                ESO_SwIconaPostazioneCaricata_internal = True
                ' Unlike the other lookups in this file, this call passes properties rather than
                ' backing fields. Reading ESO_SIDPostazioneProprietario runs both current loaders
                ' again before the ID is passed.
                CaricaImmagine64IconaOggetto(GB_SIDOrganizzazione, TipoOggettoChiamata.Postazione, ESO_SIDPostazioneProprietario, ESO_IconaPostazione_Immagine64_internal)
            End If

            Return ESO_IconaPostazione_Immagine64_internal
        End Get
    End Property

    ''' <summary>
    ''' Previous-value icon. It is keyed by the previous workstation ID and cached under its own VP
    ''' flag, so it can differ from the current icon.
    ''' </summary>
    Public ReadOnly Property ESO_VP_IconaPostazione_Immagine64() As String
        Get
            CaricaDatiServizioEnterprise_ValoriPrecedenti()
            CaricaDatiPostazioneProprietarioServizioEnterprise_ValoriPrecedenti()
            If ESO_VP_SwIconaPostazioneCaricata_internal = False Then
                ESO_VP_SwIconaPostazioneCaricata_internal = True
                ' ESO_VP_SIDPostazioneProprietario runs the _ValoriPrecedenti loaders again as it
                ' is evaluated for this argument.
                CaricaImmagine64IconaOggetto(GB_SIDOrganizzazione, TipoOggettoChiamata.Postazione, ESO_VP_SIDPostazioneProprietario, ESO_VP_IconaPostazione_Immagine64_internal)
            End If

            Return ESO_VP_IconaPostazione_Immagine64_internal
        End Get
    End Property

    ''' <summary>
    ''' The type description is returned as a SqlString, so SqlString.Null is a possible result; the
    ''' location descriptions are plain Strings.
    ''' </summary>
    Public ReadOnly Property ESO_DescrizioneTipoPostazione() As SqlString
        Get
            CaricaDatiServizioEnterprise()
            CaricaDatiPostazioneProprietarioServizioEnterprise()
            If ESO_SwDatiTipoPostazioneCaricati_internal = False Then
                ESO_SwDatiTipoPostazioneCaricati_internal = True
                ' The lookup is keyed only by organisation and type ID; no location IDs are
                ' involved.
                CaricaDatiTipoPostazione(GB_SIDOrganizzazione_internal, ESO_SIDTipoPostazione_internal, ESO_DescrizioneTipoPostazione_internal)
            End If

            Return ESO_DescrizioneTipoPostazione_internal
        End Get
    End Property

    ''' <summary>
    ''' Previous-value type description, looked up once from the VP type ID.
    ''' </summary>
    Public ReadOnly Property ESO_VP_DescrizioneTipoPostazione() As SqlString
        Get
            CaricaDatiServizioEnterprise_ValoriPrecedenti()
            CaricaDatiPostazioneProprietarioServizioEnterprise_ValoriPrecedenti()
            If ESO_VP_SwDatiTipoPostazioneCaricati_internal = False Then
                ESO_VP_SwDatiTipoPostazioneCaricati_internal = True
                CaricaDatiTipoPostazione(GB_SIDOrganizzazione_internal, ESO_VP_SIDTipoPostazione_internal, ESO_VP_DescrizioneTipoPostazione_internal)
            End If

            Return ESO_VP_DescrizioneTipoPostazione_internal
        End Get
    End Property

    ''' <summary>
    ''' Plain pass-through, like most non-description properties here: no lookup, no caching beyond
    ''' what the loaders do, and no conversion of the stored value.
    ''' </summary>
    Public ReadOnly Property ESO_MatricolaAziendale() As String
        Get
            CaricaDatiServizioEnterprise()
            CaricaDatiPostazioneProprietarioServizioEnterprise()

            Return ESO_MatricolaAziendale_internal
        End Get
    End Property

    Public ReadOnly Property ESO_VP_MatricolaAziendale() As String
        Get
            CaricaDatiServizioEnterprise_ValoriPrecedenti()
            CaricaDatiPostazioneProprietarioServizioEnterprise_ValoriPrecedenti()

            Return ESO_VP_MatricolaAziendale_internal
        End Get
    End Property

    ''' <summary>
    ''' Prefix pass-through. It is read after both loaders, like every other field in this region.
    ''' </summary>
    Public ReadOnly Property ESO_Prefisso() As String
        Get
            CaricaDatiServizioEnterprise()
            CaricaDatiPostazioneProprietarioServizioEnterprise()

            Return ESO_Prefisso_internal
        End Get
    End Property

    Public ReadOnly Property ESO_VP_Prefisso() As String
        Get
            CaricaDatiServizioEnterprise_ValoriPrecedenti()
            CaricaDatiPostazioneProprietarioServizioEnterprise_ValoriPrecedenti()

            Return ESO_VP_Prefisso_internal
        End Get
    End Property

    ''' <summary>
    ''' Short workstation description. ESO_DescrizioneEstesaPostazione reads it through this
    ''' property, which runs the loaders again.
    ''' </summary>
    Public ReadOnly Property ESO_DescrizionePostazione() As String
        Get
            CaricaDatiServizioEnterprise()
            CaricaDatiPostazioneProprietarioServizioEnterprise()

            Return ESO_DescrizionePostazione_internal
        End Get
    End Property

    Public ReadOnly Property ESO_VP_DescrizionePostazione() As String
        Get
            CaricaDatiServizioEnterprise_ValoriPrecedenti()
            CaricaDatiPostazioneProprietarioServizioEnterprise_ValoriPrecedenti()

            Return ESO_VP_DescrizionePostazione_internal
        End Get
    End Property

    Public ReadOnly Property ESO_Ruolo() As String
        Get
            CaricaDatiServizioEnterprise()
            CaricaDatiPostazioneProprietarioServizioEnterprise()

            Return ESO_Ruolo_internal
        End Get
    End Property

    Public ReadOnly Property ESO_VP_Ruolo() As String
        Get
            CaricaDatiServizioEnterprise_ValoriPrecedenti()
            CaricaDatiPostazioneProprietarioServizioEnterprise_ValoriPrecedenti()

            Return ESO_VP_Ruolo_internal
        End Get
    End Property

    ''' <summary>
    ''' The extended description is not looked up: on the first read it is copied from
    ''' ESO_DescrizionePostazione and converted from String to SqlString.
    ''' </summary>
    Public ReadOnly Property ESO_DescrizioneEstesaPostazione() As SqlString
        Get
            CaricaDatiServizioEnterprise()
            CaricaDatiPostazioneProprietarioServizioEnterprise()
            If ESO_SwDatiDescrizioneEstesaPostazioneCaricati_internal = False Then
                ESO_SwDatiDescrizioneEstesaPostazioneCaricati_internal = True
                ' Because of the flag, this copy happens once. A later change to the short
                ' description is not reflected here.
                ESO_DescrizioneEstesaPostazione_internal = ESO_DescrizionePostazione
            End If

            Return ESO_DescrizioneEstesaPostazione_internal
        End Get
    End Property

    ''' <summary>
    ''' Previous-value extended description, copied once from ESO_VP_DescrizionePostazione under its
    ''' own VP flag.
    ''' </summary>
    Public ReadOnly Property ESO_VP_DescrizioneEstesaPostazione() As SqlString
        Get
            CaricaDatiServizioEnterprise_ValoriPrecedenti()
            CaricaDatiPostazioneProprietarioServizioEnterprise_ValoriPrecedenti()
            If ESO_VP_SwDatiDescrizioneEstesaPostazioneCaricati_internal = False Then
                ESO_VP_SwDatiDescrizioneEstesaPostazioneCaricati_internal = True
                ' The source property runs the _ValoriPrecedenti loaders again before its value is
                ' copied.
                ESO_VP_DescrizioneEstesaPostazione_internal = ESO_VP_DescrizionePostazione
            End If

            Return ESO_VP_DescrizioneEstesaPostazione_internal
        End Get
    End Property

    ''' <summary>
    ''' Pass-through of the associated domain user login.
    ''' </summary>
    Public ReadOnly Property ESO_LoginUtenteDominioAssociato() As String
        Get
            CaricaDatiServizioEnterprise()
            CaricaDatiPostazioneProprietarioServizioEnterprise()

            Return ESO_LoginUtenteDominioAssociato_internal
        End Get
    End Property

    Public ReadOnly Property ESO_VP_LoginUtenteDominioAssociato() As String
        Get
            CaricaDatiServizioEnterprise_ValoriPrecedenti()
            CaricaDatiPostazioneProprietarioServizioEnterprise_ValoriPrecedenti()

            Return ESO_VP_LoginUtenteDominioAssociato_internal
        End Get
    End Property

    ''' <summary>
    ''' User image as a data URI. It is not cached: the Base64 string is rebuilt from the byte array
    ''' on every read.
    ''' </summary>
    Public ReadOnly Property ESO_ImmagineUtente_Immagine64() As SqlString
        Get
            CaricaDatiServizioEnterprise()
            CaricaDatiPostazioneProprietarioServizioEnterprise()

            ' Example: bytes 1, 2, 3 encode to "AQID", giving "data:image/png;base64,AQID". An
            ' empty array gives only the prefix, and an array that is Nothing makes
            ' Convert.ToBase64String throw ArgumentNullException.
            Return "data:image/png;base64," & Convert.ToBase64String(ESO_ArrayImmagineUtente_internal)
        End Get
    End Property

    ''' <summary>
    ''' Previous-value user image, built the same way from the VP byte array.
    ''' </summary>
    Public ReadOnly Property ESO_VP_ImmagineUtente_Immagine64() As SqlString
        Get
            CaricaDatiServizioEnterprise_ValoriPrecedenti()
            CaricaDatiPostazioneProprietarioServizioEnterprise_ValoriPrecedenti()

            ' The MIME type in the prefix is fixed text and is not derived from the image bytes.
            Return "data:image/png;base64," & Convert.ToBase64String(ESO_VP_ArrayImmagineUtente_internal)
        End Get
    End Property

    ''' <summary>
    ''' The phone, mobile, fax, home-phone and e-mail properties that follow are pass-throughs with
    ''' the same loader-then-field pattern.
    ''' </summary>
    Public ReadOnly Property ESO_Telefono() As String
        Get
            CaricaDatiServizioEnterprise()
            CaricaDatiPostazioneProprietarioServizioEnterprise()

            Return ESO_Telefono_internal
        End Get
    End Property

    Public ReadOnly Property ESO_VP_Telefono() As String
        Get
            CaricaDatiServizioEnterprise_ValoriPrecedenti()
            CaricaDatiPostazioneProprietarioServizioEnterprise_ValoriPrecedenti()

            Return ESO_VP_Telefono_internal
        End Get
    End Property

    Public ReadOnly Property ESO_Telefono2() As String
        Get
            CaricaDatiServizioEnterprise()
            CaricaDatiPostazioneProprietarioServizioEnterprise()

            Return ESO_Telefono2_internal
        End Get
    End Property

    Public ReadOnly Property ESO_VP_Telefono2() As String
        Get
            CaricaDatiServizioEnterprise_ValoriPrecedenti()
            CaricaDatiPostazioneProprietarioServizioEnterprise_ValoriPrecedenti()

            Return ESO_VP_Telefono2_internal
        End Get
    End Property

    Public ReadOnly Property ESO_TelefonoMobile() As String
        Get
            CaricaDatiServizioEnterprise()
            CaricaDatiPostazioneProprietarioServizioEnterprise()

            Return ESO_TelefonoMobile_internal
        End Get
    End Property

    Public ReadOnly Property ESO_VP_TelefonoMobile() As String
        Get
            CaricaDatiServizioEnterprise_ValoriPrecedenti()
            CaricaDatiPostazioneProprietarioServizioEnterprise_ValoriPrecedenti()

            Return ESO_VP_TelefonoMobile_internal
        End Get
    End Property

    Public ReadOnly Property ESO_TelefonoFax() As String
        Get
            CaricaDatiServizioEnterprise()
            CaricaDatiPostazioneProprietarioServizioEnterprise()

            Return ESO_TelefonoFax_internal
        End Get
    End Property

    Public ReadOnly Property ESO_VP_TelefonoFax() As String
        Get
            CaricaDatiServizioEnterprise_ValoriPrecedenti()
            CaricaDatiPostazioneProprietarioServizioEnterprise_ValoriPrecedenti()

            Return ESO_VP_TelefonoFax_internal
        End Get
    End Property

    Public ReadOnly Property ESO_TelefonoAbitazione() As String
        Get
            CaricaDatiServizioEnterprise()
            CaricaDatiPostazioneProprietarioServizioEnterprise()

            Return ESO_TelefonoAbitazione_internal
        End Get
    End Property

    Public ReadOnly Property ESO_VP_TelefonoAbitazione() As String
        Get
            CaricaDatiServizioEnterprise_ValoriPrecedenti()
            CaricaDatiPostazioneProprietarioServizioEnterprise_ValoriPrecedenti()

            Return ESO_VP_TelefonoAbitazione_internal
        End Get
    End Property

    Public ReadOnly Property ESO_TelefonoAbitazione2() As String
        Get
            CaricaDatiServizioEnterprise()
            CaricaDatiPostazioneProprietarioServizioEnterprise()

            Return ESO_TelefonoAbitazione2_internal
        End Get
    End Property

    Public ReadOnly Property ESO_VP_TelefonoAbitazione2() As String
        Get
            CaricaDatiServizioEnterprise_ValoriPrecedenti()
            CaricaDatiPostazioneProprietarioServizioEnterprise_ValoriPrecedenti()

            Return ESO_VP_TelefonoAbitazione2_internal
        End Get
    End Property

    ''' <summary>
    ''' E-mail pass-through. Its VP counterpart reads the previous-value field after the
    ''' _ValoriPrecedenti loaders.
    ''' </summary>
    Public ReadOnly Property ESO_eMail() As String
        Get
            CaricaDatiServizioEnterprise()
            CaricaDatiPostazioneProprietarioServizioEnterprise()

            Return ESO_eMail_internal
        End Get
    End Property

    Public ReadOnly Property ESO_VP_eMail() As String
        Get
            CaricaDatiServizioEnterprise_ValoriPrecedenti()
            CaricaDatiPostazioneProprietarioServizioEnterprise_ValoriPrecedenti()

            Return ESO_VP_eMail_internal
        End Get
    End Property

    ''' <summary>
    ''' Department pass-through. No lookup or description is attached to it.
    ''' </summary>
    Public ReadOnly Property ESO_Dipartimento() As String
        Get
            CaricaDatiServizioEnterprise()
            CaricaDatiPostazioneProprietarioServizioEnterprise()

            Return ESO_Dipartimento_internal
        End Get
    End Property

    Public ReadOnly Property ESO_VP_Dipartimento() As String
        Get
            CaricaDatiServizioEnterprise_ValoriPrecedenti()
            CaricaDatiPostazioneProprietarioServizioEnterprise_ValoriPrecedenti()

            Return ESO_VP_Dipartimento_internal
        End Get
    End Property

    ''' <summary>
    ''' Workstation notes, returned as stored after the loaders run.
    ''' </summary>
    Public ReadOnly Property ESO_NotePostazione() As String
        Get
            CaricaDatiServizioEnterprise()
            CaricaDatiPostazioneProprietarioServizioEnterprise()

            Return ESO_NotePostazione_internal
        End Get
    End Property

    Public ReadOnly Property ESO_VP_NotePostazione() As String
        Get
            CaricaDatiServizioEnterprise_ValoriPrecedenti()
            CaricaDatiPostazioneProprietarioServizioEnterprise_ValoriPrecedenti()

            Return ESO_VP_NotePostazione_internal
        End Get
    End Property

    ''' <summary>
    ''' Top cost-centre level ID. The sub and sub-sub lookups below take it as their first key after
    ''' the organisation.
    ''' </summary>
    Public ReadOnly Property ESO_SIDCentroCosto() As SqlGuid
        Get
            CaricaDatiServizioEnterprise()
            CaricaDatiPostazioneProprietarioServizioEnterprise()

            Return ESO_SIDCentroCosto_internal
        End Get
    End Property

    Public ReadOnly Property ESO_VP_SIDCentroCosto() As SqlGuid
        Get
            CaricaDatiServizioEnterprise_ValoriPrecedenti()
            CaricaDatiPostazioneProprietarioServizioEnterprise_ValoriPrecedenti()

            Return ESO_VP_SIDCentroCosto_internal
        End Get
    End Property

    ''' <summary>
    ''' Cost-centre description, looked up once from organisation and cost-centre ID.
    ''' </summary>
    Public ReadOnly Property ESO_DescrizioneCentroCosto() As String
        Get
            CaricaDatiServizioEnterprise()
            CaricaDatiPostazioneProprietarioServizioEnterprise()
            If ESO_SwDatiCentroCostoCaricati_internal = False Then
                ESO_SwDatiCentroCostoCaricati_internal = True
                ' Output goes into the description field that the getter then returns.
                CaricaDatiCentroCosto(GB_SIDOrganizzazione_internal, ESO_SIDCentroCosto_internal, ESO_DescrizioneCentroCosto_internal)
            End If

            Return ESO_DescrizioneCentroCosto_internal
        End Get
    End Property

    Public ReadOnly Property ESO_VP_DescrizioneCentroCosto() As String
        Get
            CaricaDatiServizioEnterprise_ValoriPrecedenti()
            CaricaDatiPostazioneProprietarioServizioEnterprise_ValoriPrecedenti()
            If ESO_VP_SwDatiCentroCostoCaricati_internal = False Then
                ESO_VP_SwDatiCentroCostoCaricati_internal = True
                CaricaDatiCentroCosto(GB_SIDOrganizzazione_internal, ESO_VP_SIDCentroCosto_internal, ESO_VP_DescrizioneCentroCosto_internal)
            End If

            Return ESO_VP_DescrizioneCentroCosto_internal
        End Get
    End Property

    Public ReadOnly Property ESO_SIDCentroSubCosto() As SqlGuid
        Get
            CaricaDatiServizioEnterprise()
            CaricaDatiPostazioneProprietarioServizioEnterprise()

            Return ESO_SIDCentroSubCosto_internal
        End Get
    End Property

    Public ReadOnly Property ESO_VP_SIDCentroSubCosto() As SqlGuid
        Get
            CaricaDatiServizioEnterprise_ValoriPrecedenti()
            CaricaDatiPostazioneProprietarioServizioEnterprise_ValoriPrecedenti()

            Return ESO_VP_SIDCentroSubCosto_internal
        End Get
    End Property

    ''' <summary>
    ''' Sub cost-centre description. Its lookup needs both the parent cost-centre ID and the sub ID,
    ''' so the sub ID is looked up within its parent.
    ''' </summary>
    Public ReadOnly Property ESO_DescrizioneCentroSubCosto() As String
        Get
            CaricaDatiServizioEnterprise()
            CaricaDatiPostazioneProprietarioServizioEnterprise()
            If ESO_SwDatiCentroSubCostoCaricati_internal = False Then
                ESO_SwDatiCentroSubCostoCaricati_internal = True
                ' If the parent cost-centre ID is Null or does not match the sub ID, this lookup
                ' receives that combination unchanged; nothing here checks the chain.
                CaricaDatiCentroSubCosto(GB_SIDOrganizzazione_internal, ESO_SIDCentroCosto_internal, ESO_SIDCentroSubCosto_internal, ESO_DescrizioneCentroSubCosto_internal)
            End If

            Return ESO_DescrizioneCentroSubCosto_internal
        End Get
    End Property

    Public ReadOnly Property ESO_VP_DescrizioneCentroSubCosto() As String
        Get
            CaricaDatiServizioEnterprise_ValoriPrecedenti()
            CaricaDatiPostazioneProprietarioServizioEnterprise_ValoriPrecedenti()
            If ESO_VP_SwDatiCentroSubCostoCaricati_internal = False Then
                ESO_VP_SwDatiCentroSubCostoCaricati_internal = True
                CaricaDatiCentroSubCosto(GB_SIDOrganizzazione_internal, ESO_VP_SIDCentroCosto_internal, ESO_VP_SIDCentroSubCosto_internal, ESO_VP_DescrizioneCentroSubCosto_internal)
            End If

            Return ESO_VP_DescrizioneCentroSubCosto_internal
        End Get
    End Property

    Public ReadOnly Property ESO_SIDCentroSubSubCosto() As SqlGuid
        Get
            CaricaDatiServizioEnterprise()
            CaricaDatiPostazioneProprietarioServizioEnterprise()

            Return ESO_SIDCentroSubSubCosto_internal
        End Get
    End Property

    Public ReadOnly Property ESO_VP_SIDCentroSubSubCosto() As SqlGuid
        Get
            CaricaDatiServizioEnterprise_ValoriPrecedenti()
            CaricaDatiPostazioneProprietarioServizioEnterprise_ValoriPrecedenti()

            Return ESO_VP_SIDCentroSubSubCosto_internal
        End Get
    End Property

    ''' <summary>
    ''' Third cost-centre level, keyed by the whole chain of cost centre, sub and sub-sub IDs.
    ''' </summary>
    Public ReadOnly Property ESO_DescrizioneCentroSubSubCosto() As String
        Get
            CaricaDatiServizioEnterprise()
            CaricaDatiPostazioneProprietarioServizioEnterprise()
            If ESO_SwDatiCentroSubSubCostoCaricati_internal = False Then
                ESO_SwDatiCentroSubSubCostoCaricati_internal = True
                ' Five arguments: organisation, the three cost-centre IDs, then the output
                ' description.
                CaricaDatiCentroSubSubCosto(GB_SIDOrganizzazione_internal, ESO_SIDCentroCosto_internal, ESO_SIDCentroSubCosto_internal, ESO_SIDCentroSubSubCosto_internal, ESO_DescrizioneCentroSubSubCosto_internal)
            End If
            Return ESO_DescrizioneCentroSubSubCosto_internal
        End Get
    End Property

    ''' <summary>
    ''' Previous-value sub-sub description. It uses the VP cost-centre chain and its own flag.
    ''' </summary>
    Public ReadOnly Property ESO_VP_DescrizioneCentroSubSubCosto() As String
        Get
            CaricaDatiServizioEnterprise_ValoriPrecedenti()
            CaricaDatiPostazioneProprietarioServizioEnterprise_ValoriPrecedenti()
            If ESO_VP_SwDatiCentroSubSubCostoCaricati_internal = False Then
                ESO_VP_SwDatiCentroSubSubCostoCaricati_internal = True
                CaricaDatiCentroSubSubCosto(GB_SIDOrganizzazione_internal, ESO_VP_SIDCentroCosto_internal, ESO_VP_SIDCentroSubCosto_internal, ESO_VP_SIDCentroSubSubCosto_internal, ESO_VP_DescrizioneCentroSubSubCosto_internal)
            End If

            Return ESO_VP_DescrizioneCentroSubSubCosto_internal
        End Get
    End Property

    ''' <summary>
    ''' Support-enabled flag, returned as a Boolean with no Null state, unlike the SqlGuid and
    ''' SqlDateTime properties.
    ''' </summary>
    Public ReadOnly Property ESO_AttivaAssistenza() As Boolean
        Get
            CaricaDatiServizioEnterprise()
            CaricaDatiPostazioneProprietarioServizioEnterprise()

            Return ESO_AttivaAssistenza_internal
        End Get
    End Property

    Public ReadOnly Property ESO_VP_AttivaAssistenza() As Boolean
        Get
            CaricaDatiServizioEnterprise_ValoriPrecedenti()
            CaricaDatiPostazioneProprietarioServizioEnterprise_ValoriPrecedenti()

            Return ESO_VP_AttivaAssistenza_internal
        End Get
    End Property

    ''' <summary>
    ''' Automatic-update flag. It pairs with ESO_DataUltimoAggiornamentoAutomatico below.
    ''' </summary>
    Public ReadOnly Property ESO_AttivaAggiornamentoAutomatico() As Boolean
        Get
            CaricaDatiServizioEnterprise()
            CaricaDatiPostazioneProprietarioServizioEnterprise()

            Return ESO_AttivaAggiornamentoAutomatico_internal
        End Get
    End Property

    Public ReadOnly Property ESO_VP_AttivaAggiornamentoAutomatico() As Boolean
        Get
            CaricaDatiServizioEnterprise_ValoriPrecedenti()
            CaricaDatiPostazioneProprietarioServizioEnterprise_ValoriPrecedenti()

            Return ESO_VP_AttivaAggiornamentoAutomatico_internal
        End Get
    End Property

    ''' <summary>
    ''' Date of the last automatic update, as a SqlDateTime, so SqlDateTime.Null is a possible
    ''' value.
    ''' </summary>
    Public ReadOnly Property ESO_DataUltimoAggiornamentoAutomatico() As SqlDateTime
        Get
            CaricaDatiServizioEnterprise()
            CaricaDatiPostazioneProprietarioServizioEnterprise()

            Return ESO_DataUltimoAggiornamentoAutomatico_internal
        End Get
    End Property

    Public ReadOnly Property ESO_VP_DataUltimoAggiornamentoAutomatico() As SqlDateTime
        Get
            CaricaDatiServizioEnterprise_ValoriPrecedenti()
            CaricaDatiPostazioneProprietarioServizioEnterprise_ValoriPrecedenti()

            Return ESO_VP_DataUltimoAggiornamentoAutomatico_internal
        End Get
    End Property

    ''' <summary>
    ''' Support supplier ID. It is the key for the supplier lookup in
    ''' ESO_DescrizioneFornitoreSupporto.
    ''' </summary>
    Public ReadOnly Property ESO_SIDFornitoreSupporto() As SqlGuid
        Get
            CaricaDatiServizioEnterprise()
            CaricaDatiPostazioneProprietarioServizioEnterprise()

            Return ESO_SIDFornitoreSupporto_internal
        End Get
    End Property

    Public ReadOnly Property ESO_VP_SIDFornitoreSupporto() As SqlGuid
        Get
            CaricaDatiServizioEnterprise_ValoriPrecedenti()
            CaricaDatiPostazioneProprietarioServizioEnterprise_ValoriPrecedenti()

            Return ESO_VP_SIDFornitoreSupporto_internal
        End Get
    End Property

    ''' <summary>
    ''' Supplier description. One guarded lookup fills six supplier fields at once, and this getter
    ''' returns only the description.
    ''' </summary>
    Public ReadOnly Property ESO_DescrizioneFornitoreSupporto() As String
        Get
            CaricaDatiServizioEnterprise()
            CaricaDatiPostazioneProprietarioServizioEnterprise()
            If ESO_SwDatiFornitoreSupportoCaricati_internal = False Then
                ESO_SwDatiFornitoreSupportoCaricati_internal = True
                ' Output order: description, address, phone, e-mail, website, notes. All six are
                ' filled by the single call that the supplier flag guards.
                CaricaDatiFornitore(GB_SIDOrganizzazione_internal, ESO_SIDFornitoreSupporto_internal, ESO_DescrizioneFornitoreSupporto_internal, ESO_IndirizzoFornitoreSupporto_internal, ESO_TelefonoFornitoreSupporto_internal, ESO_eMailFornitoreSupporto_internal, ESO_SitoWebFornitoreSupporto_internal, ESO_NoteFornitoreSupporto_internal)
            End If

            Return ESO_DescrizioneFornitoreSupporto_internal
        End Get

    End Property

    ''' <summary>
    ''' Previous-value supplier description. It runs the same six-field lookup into the VP fields
    ''' under the VP supplier flag.
    ''' </summary>
    Public ReadOnly Property ESO_VP_DescrizioneFornitoreSupporto() As String
        Get
            CaricaDatiServizioEnterprise_ValoriPrecedenti()
            CaricaDatiPostazioneProprietarioServizioEnterprise_ValoriPrecedenti()
            If ESO_VP_SwDatiFornitoreSupportoCaricati_internal = False Then
                ESO_VP_SwDatiFornitoreSupportoCaricati_internal = True
                ' The organisation field is shared with the current lookup; the supplier ID and
                ' all six outputs are the VP fields.
                CaricaDatiFornitore(GB_SIDOrganizzazione_internal, ESO_VP_SIDFornitoreSupporto_internal, ESO_VP_DescrizioneFornitoreSupporto_internal, ESO_VP_IndirizzoFornitoreSupporto_internal, ESO_VP_TelefonoFornitoreSupporto_internal, ESO_VP_eMailFornitoreSupporto_internal, ESO_VP_SitoWebFornitoreSupporto_internal, ESO_VP_NoteFornitoreSupporto_internal)
            End If

            Return ESO_VP_DescrizioneFornitoreSupporto_internal
        End Get

    End Property

#End Region

End Class
