' Exposes the data of a workstation as read-only properties of the partial OggettoMail class. This
' covers the workstation itself, its room, its three cost-centre levels, its manager workstation,
' its support supplier and the user's picture, each in a plain form and a VP_ form. Every getter
' first calls CaricaDatiPostazione for plain properties, or CaricaDatiPostazione_ValoriPrecedenti
' for VP_ ones, and then returns a backing _internal field. Values that need a second lookup are
' fetched on first read behind a per-item Sw flag and cached in their own fields: room,
' workstation type, cost-centre descriptions, supplier, icon and extended description. The plain
' and VP_ sides keep separate fields and flags, so each side's cached values are filled
' independently.
Imports System.Text
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Xml.XPath

Partial Friend Class OggettoMail


#Region " Struttura Organizzativa "

#Region " Postazione "

    ''' <summary>
    ''' Identificativo della Room
    ''' </summary>
    Public ReadOnly Property WS_VP_SIDRoom() As SqlGuid
        Get
            ' Runs the VP_ loader before reading the field, so the returned SqlGuid is whatever
            ' CaricaDatiPostazione_ValoriPrecedenti left in WS_VP_SIDRoom_internal.
            CaricaDatiPostazione_ValoriPrecedenti()

            Return WS_VP_SIDRoom_internal
        End Get
    End Property
    ''' <summary>
    ''' The room description is not set by CaricaDatiPostazione directly. It is looked up on first
    ''' read from the whole location chain of ids, not from the room id alone.
    ''' </summary>
    Public ReadOnly Property WS_DescrizioneRoom() As String
        Get
            ' The location ids used by the lookup below come from this load, so it must run before
            ' CaricaDatiRoom is called.
            CaricaDatiPostazione()

            ' WS_SwDatiRoomCaricati_internal makes CaricaDatiRoom run at most once per instance
            ' for the plain values, and later reads return the cached description.
            If Not CBool(WS_SwDatiRoomCaricati_internal) Then
                ' The flag is raised before the lookup, so if CaricaDatiRoom throws, later reads
                ' skip the lookup and return whatever WS_DescrizioneRoom_internal already holds.
                WS_SwDatiRoomCaricati_internal = True
                ' Passes the organization id and the Area, Sito, Building, Piano and Room ids, in
                ' that order. The field passed last is the one returned below.
                CaricaDatiRoom(GB_SIDOrganizzazione_internal, WS_SIDArea_internal, WS_SIDSito_internal, WS_SIDBuilding_internal, WS_SIDPiano_internal, WS_SIDRoom_internal, WS_DescrizioneRoom_internal)
            End If

            Return CType(WS_DescrizioneRoom_internal, String)
        End Get
    End Property
    Public ReadOnly Property WS_VP_DescrizioneRoom() As String
        Get
            CaricaDatiPostazione_ValoriPrecedenti()

            ' Has its own flag, separate from the plain room flag, so the VP_ room description is
            ' fetched and cached independently of the plain one.
            If Not CBool(WS_VP_SwDatiRoomCaricati_internal) Then
                WS_VP_SwDatiRoomCaricati_internal = True
                ' Same call as the plain lookup, but every location id is a WS_VP_ field; only the
                ' organization id is shared between the two sides.
                CaricaDatiRoom(GB_SIDOrganizzazione_internal, WS_VP_SIDArea_internal, WS_VP_SIDSito_internal, WS_VP_SIDBuilding_internal, WS_VP_SIDPiano_internal, WS_VP_SIDRoom_internal, WS_VP_DescrizioneRoom_internal)
            End If

            Return CType(WS_VP_DescrizioneRoom_internal, String)
        End Get
    End Property


    ''' <summary>
    ''' Plain SID getters like this one do no lookup of their own; their result depends entirely on
    ''' what CaricaDatiPostazione stored in the backing field.
    ''' </summary>
    Public ReadOnly Property WS_SIDPostazione() As SqlGuid
        Get
            CaricaDatiPostazione()

            Return WS_SIDPostazione_internal
        End Get
    End Property
    Public ReadOnly Property WS_VP_SIDPostazione() As SqlGuid
        Get
            ' The VP_ loader is called even though only a stored id is returned, because the id is
            ' read from the field that loader fills.
            CaricaDatiPostazione_ValoriPrecedenti()

            Return WS_VP_SIDPostazione_internal
        End Get
    End Property

    Public ReadOnly Property WS_SIDTipoPostazione() As SqlGuid
        Get
            CaricaDatiPostazione()

            Return WS_SIDTipoPostazione_internal
        End Get
    End Property
    Public ReadOnly Property WS_VP_SIDTipoPostazione() As SqlGuid
        Get
            CaricaDatiPostazione_ValoriPrecedenti()

            Return WS_VP_SIDTipoPostazione_internal
        End Get
    End Property
    ''' <summary>
    ''' Per-instance flags for the icon lookups, one for the plain workstation and one for the VP_
    ''' one. They start False and this file only ever sets them to True, so each icon is requested
    ''' at most once per object.
    ''' </summary>
    Private WS_SwIconaPostazioneCaricata_internal As Boolean = False
    Private WS_VP_SwIconaPostazioneCaricata_internal As Boolean = False

    Public ReadOnly Property WS_IconaPostazione_Immagine64() As String
        Get
            CaricaDatiPostazione()

            ' Same once-only guard as the room lookup; the flag is set before the call, so a
            ' failing icon load is not retried on later reads.
            If Not CBool(WS_SwIconaPostazioneCaricata_internal) Then
                WS_SwIconaPostazioneCaricata_internal = True
                ' Unlike the other lookups, passes the public GB_SIDOrganizzazione and
                ' WS_SIDPostazione properties rather than backing fields. Evaluating the arguments
                ' therefore re-enters those getters, and WS_SIDPostazione calls
                ' CaricaDatiPostazione again, before CaricaImmagine64IconaOggetto runs with
                ' TipoOggettoChiamata.Postazione as the object kind.
                Me.CaricaImmagine64IconaOggetto(GB_SIDOrganizzazione, TipoOggettoChiamata.Postazione, WS_SIDPostazione, WS_IconaPostazione_Immagine64_internal)
            End If

            Return CType(WS_IconaPostazione_Immagine64_internal, String)
        End Get
    End Property
    Public ReadOnly Property WS_VP_IconaPostazione_Immagine64() As String
        Get
            CaricaDatiPostazione_ValoriPrecedenti()

            If Not CBool(WS_VP_SwIconaPostazioneCaricata_internal) Then
                WS_VP_SwIconaPostazioneCaricata_internal = True
                ' Uses WS_VP_SIDPostazione, which triggers the VP_ loader, so the icon is
                ' requested for the VP_ workstation id and stored apart from the plain icon.
                Me.CaricaImmagine64IconaOggetto(GB_SIDOrganizzazione, TipoOggettoChiamata.Postazione, WS_VP_SIDPostazione, WS_VP_IconaPostazione_Immagine64_internal)
            End If

            Return CType(WS_VP_IconaPostazione_Immagine64_internal, String)
        End Get
    End Property
    ''' <summary>
    ''' Returned as SqlString without any CType conversion, unlike most description getters here,
    ''' which return String.
    ''' </summary>
    Public ReadOnly Property WS_DescrizioneTipoPostazione() As SqlString
        Get
            CaricaDatiPostazione()

            If Not CBool(WS_SwDatiTipoPostazioneCaricati_internal) Then
                WS_SwDatiTipoPostazioneCaricati_internal = True
                ' The type description is keyed by the organization and the workstation-type id
                ' that CaricaDatiPostazione set just above.
                CaricaDatiTipoPostazione(GB_SIDOrganizzazione_internal, WS_SIDTipoPostazione_internal, WS_DescrizioneTipoPostazione_internal)
            End If

            Return WS_DescrizioneTipoPostazione_internal
        End Get
    End Property
    Public ReadOnly Property WS_VP_DescrizioneTipoPostazione() As SqlString
        Get
            CaricaDatiPostazione_ValoriPrecedenti()

            If Not CBool(WS_VP_SwDatiTipoPostazioneCaricati_internal) Then
                WS_VP_SwDatiTipoPostazioneCaricati_internal = True
                ' Keyed by WS_VP_SIDTipoPostazione_internal, so the VP_ type description is cached
                ' separately behind its own flag.
                CaricaDatiTipoPostazione(GB_SIDOrganizzazione_internal, WS_VP_SIDTipoPostazione_internal, WS_VP_DescrizioneTipoPostazione_internal)
            End If

            Return WS_VP_DescrizioneTipoPostazione_internal
        End Get
    End Property

    ''' <summary>
    ''' Like the pass-through getters that follow, this only loads and converts the backing field
    ''' with CType to String; it has no flag or lookup of its own.
    ''' </summary>
    Public ReadOnly Property WS_MatricolaAziendale() As String
        Get
            CaricaDatiPostazione()

            Return CType(WS_MatricolaAziendale_internal, String)
        End Get
    End Property
    Public ReadOnly Property WS_VP_MatricolaAziendale() As String
        Get
            CaricaDatiPostazione_ValoriPrecedenti()

            Return CType(WS_VP_MatricolaAziendale_internal, String)
        End Get
    End Property
    Public ReadOnly Property WS_Prefisso() As String
        Get
            CaricaDatiPostazione()

            Return CType(WS_Prefisso_internal, String)
        End Get
    End Property
    Public ReadOnly Property WS_VP_Prefisso() As String
        Get
            CaricaDatiPostazione_ValoriPrecedenti()

            Return CType(WS_VP_Prefisso_internal, String)
        End Get
    End Property
    Public ReadOnly Property WS_DescrizionePostazione() As String
        Get
            CaricaDatiPostazione()

            Return CType(WS_DescrizionePostazione_internal, String)
        End Get
    End Property
    Public ReadOnly Property WS_VP_DescrizionePostazione() As String
        Get
            CaricaDatiPostazione_ValoriPrecedenti()

            Return CType(WS_VP_DescrizionePostazione_internal, String)
        End Get
    End Property
    Public ReadOnly Property WS_Ruolo() As String
        Get
            CaricaDatiPostazione()

            Return CType(WS_Ruolo_internal, String)
        End Get
    End Property
    Public ReadOnly Property WS_VP_Ruolo() As String
        Get
            CaricaDatiPostazione_ValoriPrecedenti()

            Return CType(WS_VP_Ruolo_internal, String)
        End Get
    End Property
    ''' <summary>
    ''' The extended description is derived from the plain description. On first read it takes
    ''' WS_DescrizionePostazione, which calls CaricaDatiPostazione once more, and stores it as
    ''' SqlString.
    ''' </summary>
    Public ReadOnly Property WS_DescrizioneEstesaPostazione() As SqlString
        Get
            CaricaDatiPostazione()

            If Not CBool(WS_SwDatiDescrizioneEstesaPostazioneCaricati_internal) Then
                WS_SwDatiDescrizioneEstesaPostazioneCaricati_internal = True

                ' Reads the public property, not the backing field, so the copy goes through the
                ' same load and String conversion as any other caller would see.
                WS_DescrizioneEstesaPostazione_internal = CType(WS_DescrizionePostazione, SqlString)
            End If

            ' Later reads return this stored copy without consulting WS_DescrizionePostazione
            ' again, because the flag stays True.
            Return WS_DescrizioneEstesaPostazione_internal
        End Get
    End Property
    Public ReadOnly Property WS_VP_DescrizioneEstesaPostazione() As SqlString
        Get
            CaricaDatiPostazione_ValoriPrecedenti()

            If Not CBool(WS_VP_SwDatiDescrizioneEstesaPostazioneCaricati_internal) Then
                WS_VP_SwDatiDescrizioneEstesaPostazioneCaricati_internal = True

                ' Copies from WS_VP_DescrizionePostazione, so the VP_ extended description follows
                ' the VP_ plain description, not the plain one.
                WS_VP_DescrizioneEstesaPostazione_internal = CType(WS_VP_DescrizionePostazione, SqlString)
            End If

            Return WS_VP_DescrizioneEstesaPostazione_internal
        End Get
    End Property

    ''' <summary>
    ''' Ricava la login dell'utente associato alla postazione, se questo è associato ad un dominio (in base all'ultima login in uso)
    ''' </summary>
    Public ReadOnly Property WS_LoginUtenteDominioAssociato() As String
        Get
            ' Returns whatever login CaricaDatiPostazione stored; this getter performs no domain
            ' check of its own.
            CaricaDatiPostazione()

            Return CType(WS_LoginUtenteDominioAssociato_internal, String)
        End Get
    End Property
    ''' <summary>
    ''' Ricava la login dell'utente associato alla postazione, se questo è associato ad un dominio (in base all'ultima login in uso)
    ''' </summary>
    Public ReadOnly Property WS_VP_LoginUtenteDominioAssociato() As String
        Get
            CaricaDatiPostazione_ValoriPrecedenti()

            Return CType(WS_VP_LoginUtenteDominioAssociato_internal, String)
        End Get
    End Property

    ''' <summary>
    ''' Builds the data URI on every read with no caching, so each access re-encodes the whole byte
    ''' array.
    ''' </summary>
    Public ReadOnly Property WS_ImmagineUtente_Immagine64() As SqlString
        Get
            CaricaDatiPostazione()

            ' Prefixes the Base64 text with a PNG data-URI header whatever the bytes contain. For
            ' example, bytes 01 02 03 encode to AQID, giving data:image/png;base64,AQID. An empty
            ' array yields only the prefix, and Convert.ToBase64String throws
            ' ArgumentNullException if the array is Nothing.
            Return CType("data:image/png;base64," & System.Convert.ToBase64String(WS_ArrayImmagineUtente_internal), SqlString)
        End Get
    End Property
    Public ReadOnly Property WS_VP_ImmagineUtente_Immagine64() As SqlString
        Get
            CaricaDatiPostazione_ValoriPrecedenti()

            ' Same encoding as the plain picture, applied to WS_VP_ArrayImmagineUtente_internal
            ' after the VP_ loader has run.
            Return CType("data:image/png;base64," & System.Convert.ToBase64String(WS_VP_ArrayImmagineUtente_internal), SqlString)
        End Get
    End Property

    ''' <summary>
    ''' Numero di telefono dell'utente associato alla postazione
    ''' </summary>
    Public ReadOnly Property WS_Telefono() As String
        Get
            ' The phone and e-mail getters in this region are all plain pass-throughs; changing
            ' what they return means changing what the loaders store.
            CaricaDatiPostazione()

            Return CType(WS_Telefono_internal, String)
        End Get
    End Property
    Public ReadOnly Property WS_VP_Telefono() As String
        Get
            CaricaDatiPostazione_ValoriPrecedenti()

            Return CType(WS_VP_Telefono_internal, String)
        End Get
    End Property
    ''' <summary>
    ''' Numero di telefono alternativo dell'utente associato alla postazione
    ''' </summary>
    Public ReadOnly Property WS_Telefono2() As String
        Get
            CaricaDatiPostazione()

            Return CType(WS_Telefono2_internal, String)
        End Get
    End Property
    Public ReadOnly Property WS_VP_Telefono2() As String
        Get
            CaricaDatiPostazione_ValoriPrecedenti()

            Return CType(WS_VP_Telefono2_internal, String)
        End Get
    End Property
    ''' <summary>
    ''' Numero di telefono del cellulare usato dall'utente associato alla postazione
    ''' </summary>
    Public ReadOnly Property WS_TelefonoMobile() As String
        Get
            CaricaDatiPostazione()

            Return CType(WS_TelefonoMobile_internal, String)
        End Get
    End Property
    Public ReadOnly Property WS_VP_TelefonoMobile() As String
        Get
            CaricaDatiPostazione_ValoriPrecedenti()

            Return CType(WS_VP_TelefonoMobile_internal, String)
        End Get
    End Property
    ''' <summary>
    ''' Numero di telefono Fax
    ''' </summary>
    Public ReadOnly Property WS_TelefonoFax() As String
        Get
            CaricaDatiPostazione()

            Return CType(WS_TelefonoFax_internal, String)
        End Get
    End Property
    Public ReadOnly Property WS_VP_TelefonoFax() As String
        Get
            CaricaDatiPostazione_ValoriPrecedenti()

            Return CType(WS_VP_TelefonoFax_internal, String)
        End Get
    End Property
    ''' <summary>
    ''' Numero di telefono di casa
    ''' </summary>
    Public ReadOnly Property WS_TelefonoAbitazione() As String
        Get
            CaricaDatiPostazione()

            Return CType(WS_TelefonoAbitazione_internal, String)
        End Get
    End Property
    Public ReadOnly Property WS_VP_TelefonoAbitazione() As String
        Get
            CaricaDatiPostazione_ValoriPrecedenti()

            Return CType(WS_VP_TelefonoAbitazione_internal, String)
        End Get
    End Property
    ''' <summary>
    ''' Numero di telefono di casa
    ''' </summary>
    Public ReadOnly Property WS_TelefonoAbitazione2() As String
        Get
            CaricaDatiPostazione()

            Return CType(WS_TelefonoAbitazione2_internal, String)
        End Get
    End Property
    Public ReadOnly Property WS_VP_TelefonoAbitazione2() As String
        Get
            CaricaDatiPostazione_ValoriPrecedenti()

            Return CType(WS_VP_TelefonoAbitazione2_internal, String)
        End Get
    End Property

    ''' <summary>
    ''' Pass-through of the e-mail stored by CaricaDatiPostazione, converted to String.
    ''' </summary>
    Public ReadOnly Property WS_eMail() As String
        Get
            CaricaDatiPostazione()

            Return CType(WS_eMail_internal, String)
        End Get
    End Property
    Public ReadOnly Property WS_VP_eMail() As String
        Get
            CaricaDatiPostazione_ValoriPrecedenti()

            Return CType(WS_VP_eMail_internal, String)
        End Get
    End Property

    Public ReadOnly Property WS_Dipartimento() As String
        Get
            CaricaDatiPostazione()

            Return CType(WS_Dipartimento_internal, String)
        End Get
    End Property
    Public ReadOnly Property WS_VP_Dipartimento() As String
        Get
            CaricaDatiPostazione_ValoriPrecedenti()

            Return CType(WS_VP_Dipartimento_internal, String)
        End Get
    End Property
    Public ReadOnly Property WS_NotePostazione() As String
        Get
            CaricaDatiPostazione()

            Return CType(WS_NotePostazione_internal, String)
        End Get
    End Property
    Public ReadOnly Property WS_VP_NotePostazione() As String
        Get
            CaricaDatiPostazione_ValoriPrecedenti()

            Return CType(WS_VP_NotePostazione_internal, String)
        End Get
    End Property

    ''' <summary>
    ''' Top level of the three cost-centre ids; the sub and sub-sub description lookups below use it
    ''' as part of their key.
    ''' </summary>
    Public ReadOnly Property WS_SIDCentroCosto() As SqlGuid
        Get
            CaricaDatiPostazione()

            Return WS_SIDCentroCosto_internal
        End Get
    End Property
    Public ReadOnly Property WS_VP_SIDCentroCosto() As SqlGuid
        Get
            CaricaDatiPostazione_ValoriPrecedenti()

            Return WS_VP_SIDCentroCosto_internal
        End Get
    End Property
    Public ReadOnly Property WS_DescrizioneCentroCosto() As String
        Get
            CaricaDatiPostazione()

            If Not CBool(WS_SwDatiCentroCostoCaricati_internal) Then
                WS_SwDatiCentroCostoCaricati_internal = True
                ' The cost-centre description is fetched once per instance, keyed by organization
                ' and WS_SIDCentroCosto_internal.
                CaricaDatiCentroCosto(GB_SIDOrganizzazione_internal, WS_SIDCentroCosto_internal, WS_DescrizioneCentroCosto_internal)
            End If

            Return CType(WS_DescrizioneCentroCosto_internal, String)
        End Get
    End Property
    Public ReadOnly Property WS_VP_DescrizioneCentroCosto() As String
        Get
            CaricaDatiPostazione_ValoriPrecedenti()

            If Not CBool(WS_VP_SwDatiCentroCostoCaricati_internal) Then
                WS_VP_SwDatiCentroCostoCaricati_internal = True
                CaricaDatiCentroCosto(GB_SIDOrganizzazione_internal, WS_VP_SIDCentroCosto_internal, WS_VP_DescrizioneCentroCosto_internal)
            End If

            Return CType(WS_VP_DescrizioneCentroCosto_internal, String)
        End Get
    End Property

    Public ReadOnly Property WS_SIDCentroSubCosto() As SqlGuid
        Get
            CaricaDatiPostazione()

            Return WS_SIDCentroSubCosto_internal
        End Get
    End Property
    Public ReadOnly Property WS_VP_SIDCentroSubCosto() As SqlGuid
        Get
            CaricaDatiPostazione_ValoriPrecedenti()

            Return WS_VP_SIDCentroSubCosto_internal
        End Get
    End Property
    ''' <summary>
    ''' The sub-centre description is looked up only on first read and cached behind
    ''' WS_SwDatiCentroSubCostoCaricati_internal.
    ''' </summary>
    Public ReadOnly Property WS_DescrizioneCentroSubCosto() As String
        Get
            CaricaDatiPostazione()

            If Not CBool(WS_SwDatiCentroSubCostoCaricati_internal) Then
                WS_SwDatiCentroSubCostoCaricati_internal = True
                ' The lookup key is the pair of parent and sub-centre ids, so a change to either
                ' id changes what is requested.
                CaricaDatiCentroSubCosto(GB_SIDOrganizzazione_internal, WS_SIDCentroCosto_internal, WS_SIDCentroSubCosto_internal, WS_DescrizioneCentroSubCosto_internal)
            End If

            Return CType(WS_DescrizioneCentroSubCosto_internal, String)
        End Get
    End Property
    Public ReadOnly Property WS_VP_DescrizioneCentroSubCosto() As String
        Get
            CaricaDatiPostazione_ValoriPrecedenti()

            If Not CBool(WS_VP_SwDatiCentroSubCostoCaricati_internal) Then
                WS_VP_SwDatiCentroSubCostoCaricati_internal = True
                ' Uses the VP_ parent and VP_ sub ids together; mixing a plain parent with a VP_
                ' sub id would build a key that neither loader produced.
                CaricaDatiCentroSubCosto(GB_SIDOrganizzazione_internal, WS_VP_SIDCentroCosto_internal, WS_VP_SIDCentroSubCosto_internal, WS_VP_DescrizioneCentroSubCosto_internal)
            End If

            Return CType(WS_VP_DescrizioneCentroSubCosto_internal, String)
        End Get
    End Property

    Public ReadOnly Property WS_SIDCentroSubSubCosto() As SqlGuid
        Get
            CaricaDatiPostazione()

            Return WS_SIDCentroSubSubCosto_internal
        End Get
    End Property
    Public ReadOnly Property WS_VP_SIDCentroSubSubCosto() As SqlGuid
        Get
            CaricaDatiPostazione_ValoriPrecedenti()

            Return WS_VP_SIDCentroSubSubCosto_internal
        End Get
    End Property
    Public ReadOnly Property WS_DescrizioneCentroSubSubCosto() As String
        Get
            CaricaDatiPostazione()

            If Not CBool(WS_SwDatiCentroSubSubCostoCaricati_internal) Then
                WS_SwDatiCentroSubSubCostoCaricati_internal = True
                ' Keyed by all three cost-centre levels plus the organization, in parent-to-child
                ' order.
                CaricaDatiCentroSubSubCosto(GB_SIDOrganizzazione_internal, WS_SIDCentroCosto_internal, WS_SIDCentroSubCosto_internal, WS_SIDCentroSubSubCosto_internal, WS_DescrizioneCentroSubSubCosto_internal)
            End If

            Return CType(WS_DescrizioneCentroSubSubCosto_internal, String)
        End Get
    End Property
    Public ReadOnly Property WS_VP_DescrizioneCentroSubSubCosto() As String
        Get
            CaricaDatiPostazione_ValoriPrecedenti()

            If Not CBool(WS_VP_SwDatiCentroSubSubCostoCaricati_internal) Then
                WS_VP_SwDatiCentroSubSubCostoCaricati_internal = True
                ' VP_ form of the three-level lookup, with every level taken from the VP_ fields
                ' and a separate flag.
                CaricaDatiCentroSubSubCosto(GB_SIDOrganizzazione_internal, WS_VP_SIDCentroCosto_internal, WS_VP_SIDCentroSubCosto_internal, WS_VP_SIDCentroSubSubCosto_internal, WS_VP_DescrizioneCentroSubSubCosto_internal)
            End If

            Return CType(WS_VP_DescrizioneCentroSubSubCosto_internal, String)
        End Get
    End Property

    ''' <summary>
    ''' Converted with CBool to a plain Boolean, unlike the SID and date getters, which keep Sql
    ''' types.
    ''' </summary>
    Public ReadOnly Property WS_AttivaAssistenza() As Boolean
        Get
            CaricaDatiPostazione()

            Return CBool(WS_AttivaAssistenza_internal)
        End Get
    End Property
    Public ReadOnly Property WS_VP_AttivaAssistenza() As Boolean
        Get
            CaricaDatiPostazione_ValoriPrecedenti()

            Return CBool(WS_VP_AttivaAssistenza_internal)
        End Get
    End Property
    Public ReadOnly Property WS_AttivaAggiornamentoAutomatico() As Boolean
        Get
            CaricaDatiPostazione()

            Return CBool(WS_AttivaAggiornamentoAutomatico_internal)
        End Get
    End Property
    Public ReadOnly Property WS_VP_AttivaAggiornamentoAutomatico() As Boolean
        Get
            CaricaDatiPostazione_ValoriPrecedenti()

            Return CBool(WS_VP_AttivaAggiornamentoAutomatico_internal)
        End Get
    End Property
    Public ReadOnly Property WS_DataUltimoAggiornamentoAutomatico() As SqlDateTime
        Get
            CaricaDatiPostazione()

            ' Returned as SqlDateTime, which has an IsNull state that a plain Date lacks, so
            ' callers should check IsNull before reading Value.
            Return CType(WS_DataUltimoAggiornamentoAutomatico_internal, SqlDateTime)
        End Get
    End Property
    Public ReadOnly Property WS_VP_DataUltimoAggiornamentoAutomatico() As SqlDateTime
        Get
            CaricaDatiPostazione_ValoriPrecedenti()

            Return CType(WS_VP_DataUltimoAggiornamentoAutomatico_internal, SqlDateTime)
        End Get
    End Property
    ''' <summary>
    ''' Identificativo della Postazione del Manager
    ''' </summary>
    Public ReadOnly Property WSM_SIDPostazioneManager() As SqlGuid
        Get
            ' The manager's workstation id is filled by the same CaricaDatiPostazione call as the
            ' other plain fields.
            CaricaDatiPostazione()

            Return WSM_SIDPostazioneManager_internal
        End Get
    End Property
    Public ReadOnly Property WSM_VP_SIDPostazioneManager() As SqlGuid
        Get
            CaricaDatiPostazione_ValoriPrecedenti()

            Return WSM_VP_SIDPostazioneManager_internal
        End Get
    End Property
    Public ReadOnly Property WS_SIDFornitoreSupporto() As SqlGuid
        Get
            ' Id of the support supplier; the supplier details below are looked up from it on
            ' first read.
            CaricaDatiPostazione()

            Return WS_SIDFornitoreSupporto_internal
        End Get
    End Property
    Public ReadOnly Property WS_VP_SIDFornitoreSupporto() As SqlGuid
        Get
            CaricaDatiPostazione_ValoriPrecedenti()

            Return WS_VP_SIDFornitoreSupporto_internal
        End Get
    End Property
    Public ReadOnly Property WS_DescrizioneFornitoreSupporto() As String
        Get
            CaricaDatiPostazione()

            ' One flag covers every supplier field. Whichever of the description, address, phone
            ' or e-mail getters is read first triggers a single CaricaDatiFornitore call, and the
            ' others then skip it.
            If Not CBool(WS_SwDatiFornitoreSupportoCaricati_internal) Then
                WS_SwDatiFornitoreSupportoCaricati_internal = True
                ' The call is given all six plain supplier fields at once: description, address,
                ' phone, e-mail, web site and notes.
                Me.CaricaDatiFornitore(GB_SIDOrganizzazione_internal, WS_SIDFornitoreSupporto_internal, WS_DescrizioneFornitoreSupporto_internal, WS_IndirizzoFornitoreSupporto_internal, WS_TelefonoFornitoreSupporto_internal, WS_eMailFornitoreSupporto_internal, WS_SitoWebFornitoreSupporto_internal, WS_NoteFornitoreSupporto_internal)
            End If

            Return CType(WS_DescrizioneFornitoreSupporto_internal, String)
        End Get
    End Property
    Public ReadOnly Property WS_VP_DescrizioneFornitoreSupporto() As String
        Get
            CaricaDatiPostazione_ValoriPrecedenti()

            If Not CBool(WS_VP_SwDatiFornitoreSupportoCaricati_internal) Then
                WS_VP_SwDatiFornitoreSupportoCaricati_internal = True
                ' The VP_ supplier fields share their own single flag, separate from the plain
                ' one, and are loaded from WS_VP_SIDFornitoreSupporto_internal.
                Me.CaricaDatiFornitore(GB_SIDOrganizzazione_internal, WS_VP_SIDFornitoreSupporto_internal, WS_VP_DescrizioneFornitoreSupporto_internal, WS_VP_IndirizzoFornitoreSupporto_internal, WS_VP_TelefonoFornitoreSupporto_internal, WS_VP_eMailFornitoreSupporto_internal, WS_VP_SitoWebFornitoreSupporto_internal, WS_VP_NoteFornitoreSupporto_internal)
            End If

            Return CType(WS_VP_DescrizioneFornitoreSupporto_internal, String)
        End Get
    End Property

    Public ReadOnly Property WS_IndirizzoFornitoreSupporto() As String
        Get
            CaricaDatiPostazione()

            ' Same guard and call as in WS_DescrizioneFornitoreSupporto. The argument lists must
            ' stay identical across these getters, because whichever runs first is the only one
            ' that fills the shared fields.
            If Not CBool(WS_SwDatiFornitoreSupportoCaricati_internal) Then
                WS_SwDatiFornitoreSupportoCaricati_internal = True
                Me.CaricaDatiFornitore(GB_SIDOrganizzazione_internal, WS_SIDFornitoreSupporto_internal, WS_DescrizioneFornitoreSupporto_internal, WS_IndirizzoFornitoreSupporto_internal, WS_TelefonoFornitoreSupporto_internal, WS_eMailFornitoreSupporto_internal, WS_SitoWebFornitoreSupporto_internal, WS_NoteFornitoreSupporto_internal)
            End If

            Return CType(WS_IndirizzoFornitoreSupporto_internal, String)
        End Get
    End Property
    Public ReadOnly Property WS_VP_IndirizzoFornitoreSupporto() As String
        Get
            CaricaDatiPostazione_ValoriPrecedenti()

            If Not CBool(WS_VP_SwDatiFornitoreSupportoCaricati_internal) Then
                WS_VP_SwDatiFornitoreSupportoCaricati_internal = True
                ' Same VP_ call as in WS_VP_DescrizioneFornitoreSupporto; reading the VP_ address
                ' first loads the VP_ description, phone and e-mail as well.
                Me.CaricaDatiFornitore(GB_SIDOrganizzazione_internal, WS_VP_SIDFornitoreSupporto_internal, WS_VP_DescrizioneFornitoreSupporto_internal, WS_VP_IndirizzoFornitoreSupporto_internal, WS_VP_TelefonoFornitoreSupporto_internal, WS_VP_eMailFornitoreSupporto_internal, WS_VP_SitoWebFornitoreSupporto_internal, WS_VP_NoteFornitoreSupporto_internal)
            End If

            Return CType(WS_VP_IndirizzoFornitoreSupporto_internal, String)
        End Get
    End Property

    Public ReadOnly Property WS_TelefonoFornitoreSupporto() As String
        Get
            CaricaDatiPostazione()

            If Not CBool(WS_SwDatiFornitoreSupportoCaricati_internal) Then
                WS_SwDatiFornitoreSupportoCaricati_internal = True
                ' If the supplier has already been loaded by another getter, this block is skipped
                ' and the phone cached by that earlier call is returned.
                Me.CaricaDatiFornitore(GB_SIDOrganizzazione_internal, WS_SIDFornitoreSupporto_internal, WS_DescrizioneFornitoreSupporto_internal, WS_IndirizzoFornitoreSupporto_internal, WS_TelefonoFornitoreSupporto_internal, WS_eMailFornitoreSupporto_internal, WS_SitoWebFornitoreSupporto_internal, WS_NoteFornitoreSupporto_internal)
            End If

            Return CType(WS_TelefonoFornitoreSupporto_internal, String)
        End Get
    End Property
    Public ReadOnly Property WS_VP_TelefonoFornitoreSupporto() As String
        Get
            CaricaDatiPostazione_ValoriPrecedenti()

            If Not CBool(WS_VP_SwDatiFornitoreSupportoCaricati_internal) Then
                WS_VP_SwDatiFornitoreSupportoCaricati_internal = True
                ' Shares WS_VP_SwDatiFornitoreSupportoCaricati_internal with the other VP_
                ' supplier getters, so this call runs only when none of them has run yet.
                Me.CaricaDatiFornitore(GB_SIDOrganizzazione_internal, WS_VP_SIDFornitoreSupporto_internal, WS_VP_DescrizioneFornitoreSupporto_internal, WS_VP_IndirizzoFornitoreSupporto_internal, WS_VP_TelefonoFornitoreSupporto_internal, WS_VP_eMailFornitoreSupporto_internal, WS_VP_SitoWebFornitoreSupporto_internal, WS_VP_NoteFornitoreSupporto_internal)
            End If

            Return CType(WS_VP_TelefonoFornitoreSupporto_internal, String)
        End Get
    End Property

    Public ReadOnly Property WS_eMailFornitoreSupporto() As String
        Get
            CaricaDatiPostazione()

            If Not CBool(WS_SwDatiFornitoreSupportoCaricati_internal) Then
                WS_SwDatiFornitoreSupportoCaricati_internal = True
                ' Same single load as the other plain supplier getters; the e-mail is filled as a
                ' side effect of whichever of them runs first.
                Me.CaricaDatiFornitore(GB_SIDOrganizzazione_internal, WS_SIDFornitoreSupporto_internal, WS_DescrizioneFornitoreSupporto_internal, WS_IndirizzoFornitoreSupporto_internal, WS_TelefonoFornitoreSupporto_internal, WS_eMailFornitoreSupporto_internal, WS_SitoWebFornitoreSupporto_internal, WS_NoteFornitoreSupporto_internal)
            End If

            Return CType(WS_eMailFornitoreSupporto_internal, String)
        End Get
    End Property

#End Region

#End Region

#Region " Shared "

#End Region

End Class
