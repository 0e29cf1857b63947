' Exposes a mail object's workstation data from the manager side as read-only properties, each in
' a current form (WSM_) and a previous-values form (WSM_VP_). Every getter first calls a pair of
' loaders, CaricaDatiPostazione then CaricaDatiPostazioneManager, or their _ValoriPrecedenti
' counterparts, and then returns a shared _internal backing field, so callers see whatever those
' loaders leave there. Descriptions of area, site, building, floor, room, workstation type and
' cost centres, plus the icon, need a second lookup keyed on SIDs. That lookup is guarded by its
' own Boolean flag, so it runs once per object and per value set.
' CaricaDatiPostazioneManager_ValoriPrecedenti passes the whole previous-values field set to
' LeggiValoriPostazione in a single call.
Imports System.Data.SqlTypes

Partial Class OggettoMail

    ''' <summary>
    ''' Loads the previous-values set at most once per object. The guard flag is tested and raised
    ''' before LeggiValoriPostazione runs, so every later call, including those made by each WSM_VP_
    ''' getter below, returns at once. If that read throws, the flag stays True and this method does
    ''' not try the read again.
    ''' </summary>
    Public Sub CaricaDatiPostazioneManager_ValoriPrecedenti()
        ' Scratch value for the one argument slot whose outcome this method does not keep. It
        ' starts at AAA_Funzioni_Visual_Basic.GUID_NULLO and is a local, so whatever ends up in it
        ' is dropped when the Sub returns.
        Dim GuidAppoggio As System.Guid = AAA_Funzioni_Visual_Basic.GUID_NULLO

        ' Nothing in this file clears the flag, so within this file the previous values are read
        ' once for the life of the object.
        If Not WSM_VP_SwDatiPostazioneManagerCaricati_internal Then
            WSM_VP_SwDatiPostazioneManagerCaricati_internal = True

            ' Arguments are positional and must follow LeggiValoriPostazione's parameter list
            ' exactly. The organisation and the previous manager workstation SID come first, then
            ' location SIDs from area down to room, then type, identity, contact, cost-centre,
            ' support, flag and audit fields. The WSM_VP_ fields passed here are the same fields
            ' the WSM_VP_ properties of this file return, so a reordering that still type-checks
            ' would hand values to the wrong property.
            LeggiValoriPostazione(GB_SIDOrganizzazione_internal, WSM_VP_SIDPostazioneManager_internal,
                                  WSM_VP_SIDArea_internal, WSM_VP_SIDSito_internal, WSM_VP_SIDBuilding_internal, WSM_VP_SIDPiano_internal, WSM_VP_SIDRoom_internal,
                                  WSM_VP_SIDTipoPostazione_internal, WSM_VP_MatricolaAziendale_internal, WSM_VP_Ruolo_internal, WSM_VP_DescrizionePostazione_internal,
                                  WSM_VP_Prefisso_internal, WSM_VP_LoginUtenteDominioAssociato_internal, WSM_VP_ArrayImmagineUtente_internal,
                                  WSM_VP_Telefono_internal, WSM_VP_Telefono2_internal, WSM_VP_TelefonoMobile_internal, WSM_VP_TelefonoFax_internal,
                                  WSM_VP_TelefonoAbitazione_internal, WSM_VP_TelefonoAbitazione2_internal, WSM_VP_eMail_internal, WSM_VP_Dipartimento_internal,
                                  WSM_VP_NotePostazione_internal, WSM_VP_SIDCentroCosto_internal, WSM_VP_SIDCentroSubCosto_internal, WSM_VP_SIDCentroSubSubCosto_internal,
                                  WSM_VP_AttivaAssistenza_internal, WSM_VP_AttivaAggiornamentoAutomatico_internal, WSM_VP_DataUltimoAggiornamentoAutomatico_internal,
                                  GuidAppoggio, WSM_VP_SIDFornitoreSupporto_internal, WSM_VP_SIDContratto_internal, WSM_VP_SIDPriorità_internal, WSM_VP_SIDCopertura_internal,
                                  WSM_VP_SIDTipoGruppoSupporto1_internal, WSM_VP_SIDTipoGruppoSupporto2_internal, WSM_VP_SIDGruppoSupporto_internal,
                                  WSM_VP_SIDFlag1Postazione_internal, WSM_VP_NoteFlag1Postazione_internal,
                                  WSM_VP_SIDFlag2Postazione_internal, WSM_VP_NoteFlag2Postazione_internal,
                                  WSM_VP_SIDFlag3Postazione_internal, WSM_VP_NoteFlag3Postazione_internal,
                                  WSM_VP_LoginOperatoreModifica_internal, WSM_VP_DataModifica_internal, WSM_VP_LoginOperatoreCreazione_internal, WSM_VP_DataCreazione_internal)
        End If
    End Sub

#Region " WSM "

#Region " SID Area "

    ''' <summary>
    ''' Descrizione dell' Area
    ''' </summary>
    Public ReadOnly Property WSM_SIDArea() As System.Data.SqlTypes.SqlGuid
        Get
            ' Every current-value getter makes these two calls in this order before touching its
            ' field, so the returned value reflects what the loaders have put in the shared field.
            ' Keep the same pair and order when adding a property.
            CaricaDatiPostazione()
            CaricaDatiPostazioneManager()

            '*******************************************
            Return WSM_SIDArea_internal
            '*******************************************
        End Get
    End Property
    ''' <summary>
    ''' Descrizione dell' Area ( Valori Precedenti).
    ''' </summary>
    Public ReadOnly Property WSM_VP_SIDArea() As System.Data.SqlTypes.SqlGuid
        Get
            ' Previous-values counterpart: it uses the _ValoriPrecedenti loaders and reads the
            ' WSM_VP_ field, so current and previous values are loaded and cached independently of
            ' each other.
            CaricaDatiPostazione_ValoriPrecedenti()
            CaricaDatiPostazioneManager_ValoriPrecedenti()

            '*******************************************
            Return WSM_VP_SIDArea_internal
            '*******************************************
        End Get
    End Property

    ''' <summary>
    ''' Description built from the area SID by a separate lookup, rather than read directly from the
    ''' workstation load.
    ''' </summary>
    Public ReadOnly Property WSM_DescrizioneArea() As String
        Get
            CaricaDatiPostazione()
            CaricaDatiPostazioneManager()

            ' The lookup has its own once-only flag. Because the flag is set before CaricaDatiArea
            ' is called, a failing lookup is not repeated, and if the area SID changed later the
            ' description would stay as first resolved, since nothing here resets the flag.
            If Not WSM_SwDatiAreaCaricati_internal Then
                WSM_SwDatiAreaCaricati_internal = True

                ' Keyed by organisation and area SID only. The third argument is the same field
                ' this getter returns.
                CaricaDatiArea(GB_SIDOrganizzazione_internal, WSM_SIDArea_internal, WSM_DescrizioneArea_internal)
            End If

            '*******************************************
            Return WSM_DescrizioneArea_internal
            '*******************************************
        End Get
    End Property
    ''' <summary>
    ''' Uses a flag separate from the current one, so reading the current description never marks
    ''' the previous one as loaded, and vice versa.
    ''' </summary>
    Public ReadOnly Property WSM_VP_DescrizioneArea() As String
        Get
            CaricaDatiPostazione_ValoriPrecedenti()
            CaricaDatiPostazioneManager_ValoriPrecedenti()

            If Not WSM_VP_SwDatiAreaCaricati_internal Then
                WSM_VP_SwDatiAreaCaricati_internal = True

                ' Only WSM_VP_ SIDs are passed, so the previous description is resolved from the
                ' previous area, not the current one.
                CaricaDatiArea(GB_SIDOrganizzazione_internal, WSM_VP_SIDArea_internal, WSM_VP_DescrizioneArea_internal)
            End If

            '*******************************************
            Return WSM_VP_DescrizioneArea_internal
            '*******************************************
        End Get
    End Property

#End Region
#Region " WSM SID Sito "
    ''' <summary>
    ''' Descrizione del Sito
    ''' </summary>
    Public ReadOnly Property WSM_SIDSito() As System.Data.SqlTypes.SqlGuid
        Get
            ' Plain SID pass-through with no lookup; the site description is resolved separately
            ' below.
            CaricaDatiPostazione()
            CaricaDatiPostazioneManager()

            '*******************************************
            Return WSM_SIDSito_internal
            '*******************************************
        End Get
    End Property
    ''' <summary>
    ''' Descrizione del Sito(Valori Precedenti)
    ''' </summary>
    Public ReadOnly Property WSM_VP_SIDSito() As System.Data.SqlTypes.SqlGuid
        Get
            CaricaDatiPostazione_ValoriPrecedenti()
            CaricaDatiPostazioneManager_ValoriPrecedenti()

            '*******************************************
            Return WSM_VP_SIDSito_internal
            '*******************************************
        End Get
    End Property

    ''' <summary>
    ''' Site description: the lookup key widens one level per tier of the location hierarchy.
    ''' </summary>
    Public ReadOnly Property WSM_DescrizioneSito() As String
        Get
            CaricaDatiPostazione()
            CaricaDatiPostazioneManager()

            If Not WSM_SwDatiSitoCaricati_internal Then
                WSM_SwDatiSitoCaricati_internal = True

                ' A site is looked up by organisation, area and site together, so a site SID is
                ' resolved within its area rather than alone: three key values plus the output
                ' field, four arguments in all.
                CaricaDatiSito(GB_SIDOrganizzazione_internal, WSM_SIDArea_internal, WSM_SIDSito_internal, WSM_DescrizioneSito_internal)
            End If

            '*******************************************
            Return WSM_DescrizioneSito_internal
            '*******************************************
        End Get
    End Property
    ''' <summary>
    ''' Previous-site description, resolved from the previous area and site SIDs under its own
    ''' once-only flag.
    ''' </summary>
    Public ReadOnly Property WSM_VP_DescrizioneSito() As String
        Get
            CaricaDatiPostazione_ValoriPrecedenti()
            CaricaDatiPostazioneManager_ValoriPrecedenti()

            If Not WSM_VP_SwDatiSitoCaricati_internal Then
                WSM_VP_SwDatiSitoCaricati_internal = True

                ' Every SID here is a WSM_VP_ field. Mixing in a current SID would resolve a site
                ' against the wrong area.
                CaricaDatiSito(GB_SIDOrganizzazione_internal, WSM_VP_SIDArea_internal, WSM_VP_SIDSito_internal, WSM_VP_DescrizioneSito_internal)
            End If

            '*******************************************
            Return WSM_VP_DescrizioneSito_internal
            '*******************************************
        End Get
    End Property

#End Region
#Region " WSM SID Building "
    ''' <summary>
    ''' Descrizione del Building
    ''' </summary>
    Public ReadOnly Property WSM_SIDBuilding() As System.Data.SqlTypes.SqlGuid
        Get
            ' Building SID as left by the current loaders; the description getter below uses it as
            ' the last key of a four-value chain.
            CaricaDatiPostazione()
            CaricaDatiPostazioneManager()

            '*******************************************
            Return WSM_SIDBuilding_internal
            '*******************************************
        End Get
    End Property

    ''' <summary>
    ''' Descrizione del Building(Valori Precedenti)
    ''' </summary>
    Public ReadOnly Property WSM_VP_SIDBuilding() As System.Data.SqlTypes.SqlGuid
        Get
            ' Previous building SID from the previous-values load.
            CaricaDatiPostazione_ValoriPrecedenti()
            CaricaDatiPostazioneManager_ValoriPrecedenti()

            '*******************************************
            Return WSM_VP_SIDBuilding_internal
            '*******************************************
        End Get
    End Property

    ''' <summary>
    ''' Building description, keyed on the whole chain above it.
    ''' </summary>
    Public ReadOnly Property WSM_DescrizioneBuilding() As String
        Get
            CaricaDatiPostazione()
            CaricaDatiPostazioneManager()

            If Not WSM_SwDatiBuildingCaricati_internal Then
                WSM_SwDatiBuildingCaricati_internal = True

                ' Organisation, area, site and building make four key values. Each is the
                ' _internal field read directly, so no getter logic runs for them.
                CaricaDatiBuilding(GB_SIDOrganizzazione_internal, WSM_SIDArea_internal, WSM_SIDSito_internal, WSM_SIDBuilding_internal, WSM_DescrizioneBuilding_internal)
            End If

            '*******************************************
            Return WSM_DescrizioneBuilding_internal
            '*******************************************
        End Get
    End Property
    ''' <summary>
    ''' Previous-values version of the building description.
    ''' </summary>
    Public ReadOnly Property WSM_VP_DescrizioneBuilding() As String
        Get
            CaricaDatiPostazione_ValoriPrecedenti()
            CaricaDatiPostazioneManager_ValoriPrecedenti()

            If Not WSM_VP_SwDatiBuildingCaricati_internal Then
                WSM_VP_SwDatiBuildingCaricati_internal = True

                ' The same four-value key drawn entirely from the previous set.
                CaricaDatiBuilding(GB_SIDOrganizzazione_internal, WSM_VP_SIDArea_internal, WSM_VP_SIDSito_internal, WSM_VP_SIDBuilding_internal, WSM_VP_DescrizioneBuilding_internal)
            End If

            '*******************************************
            Return WSM_VP_DescrizioneBuilding_internal
            '*******************************************
        End Get
    End Property

#End Region
#Region " WSM SID Piano "
    ''' <summary>
    ''' Descrizione del Piano
    ''' </summary>
    Public ReadOnly Property WSM_SIDPiano() As System.Data.SqlTypes.SqlGuid
        Get
            ' Floor SID; it becomes the fifth key value in the floor lookup and one of six in the
            ' room lookup.
            CaricaDatiPostazione()
            CaricaDatiPostazioneManager()

            '*******************************************
            Return WSM_SIDPiano_internal
            '*******************************************
        End Get
    End Property
    ''' <summary>
    ''' Descrizione del Piano(Valori Precedenti).
    ''' </summary>
    Public ReadOnly Property WSM_VP_SIDPiano() As System.Data.SqlTypes.SqlGuid
        Get
            ' Previous floor SID.
            CaricaDatiPostazione_ValoriPrecedenti()
            CaricaDatiPostazioneManager_ValoriPrecedenti()

            '*******************************************
            Return WSM_VP_SIDPiano_internal
            '*******************************************
        End Get
    End Property

    ''' <summary>
    ''' Floor description resolved through the hierarchy.
    ''' </summary>
    Public ReadOnly Property WSM_DescrizionePiano() As String
        Get
            CaricaDatiPostazione()
            CaricaDatiPostazioneManager()

            If Not WSM_SwDatiPianoCaricati_internal Then
                WSM_SwDatiPianoCaricati_internal = True

                ' Five key values (organisation, area, site, building, floor) followed by the
                ' output field. The order matches the building call with the floor SID appended.
                CaricaDatiPiano(GB_SIDOrganizzazione_internal, WSM_SIDArea_internal, WSM_SIDSito_internal, WSM_SIDBuilding_internal, WSM_SIDPiano_internal, WSM_DescrizionePiano_internal)
            End If

            '*******************************************
            Return WSM_DescrizionePiano_internal
            '*******************************************
        End Get
    End Property
    ''' <summary>
    ''' Previous floor description, cached under its own flag.
    ''' </summary>
    Public ReadOnly Property WSM_VP_DescrizionePiano() As String
        Get
            CaricaDatiPostazione_ValoriPrecedenti()
            CaricaDatiPostazioneManager_ValoriPrecedenti()

            If Not WSM_VP_SwDatiPianoCaricati_internal Then
                WSM_VP_SwDatiPianoCaricati_internal = True

                ' The previous-values chain mirrors the current call argument for argument.
                CaricaDatiPiano(GB_SIDOrganizzazione_internal, WSM_VP_SIDArea_internal, WSM_VP_SIDSito_internal, WSM_VP_SIDBuilding_internal, WSM_VP_SIDPiano_internal, WSM_VP_DescrizionePiano_internal)
            End If

            '*******************************************
            Return WSM_VP_DescrizionePiano_internal
            '*******************************************
        End Get
    End Property

#End Region
#Region " WSM SID Room "
    ''' <summary>
    ''' Descrizione della Room
    ''' </summary>
    Public ReadOnly Property WSM_SIDRoom() As System.Data.SqlTypes.SqlGuid
        Get
            ' Room SID, the deepest level of the location hierarchy here.
            CaricaDatiPostazione()
            CaricaDatiPostazioneManager()

            '*******************************************
            Return WSM_SIDRoom_internal
            '*******************************************
        End Get
    End Property
    ''' <summary>
    ''' Descrizione della Room(Valori Precedenti).
    ''' </summary>
    Public ReadOnly Property WSM_VP_SIDRoom() As System.Data.SqlTypes.SqlGuid
        Get
            ' Previous room SID.
            CaricaDatiPostazione_ValoriPrecedenti()
            CaricaDatiPostazioneManager_ValoriPrecedenti()

            '*******************************************
            Return WSM_VP_SIDRoom_internal
            '*******************************************
        End Get
    End Property

    ''' <summary>
    ''' Room description: the deepest and widest lookup in this file.
    ''' </summary>
    Public ReadOnly Property WSM_DescrizioneRoom() As String
        Get
            CaricaDatiPostazione()
            CaricaDatiPostazioneManager()

            If Not WSM_SwDatiRoomCaricati_internal Then
                WSM_SwDatiRoomCaricati_internal = True

                ' Seven arguments in total: six key values from organisation down to room, plus
                ' the output field. For example, changing the floor SID changes the key even
                ' though the room SID stays the same.
                CaricaDatiRoom(GB_SIDOrganizzazione_internal, WSM_SIDArea_internal, WSM_SIDSito_internal, WSM_SIDBuilding_internal, WSM_SIDPiano_internal, WSM_SIDRoom_internal, WSM_DescrizioneRoom_internal)
            End If

            '*******************************************
            Return WSM_DescrizioneRoom_internal
            '*******************************************
        End Get
    End Property
    ''' <summary>
    ''' Previous room description.
    ''' </summary>
    Public ReadOnly Property WSM_VP_DescrizioneRoom() As String
        Get
            CaricaDatiPostazione_ValoriPrecedenti()
            CaricaDatiPostazioneManager_ValoriPrecedenti()

            If Not WSM_VP_SwDatiRoomCaricati_internal Then
                WSM_VP_SwDatiRoomCaricati_internal = True

                ' All six key values are previous ones, consistent with the other WSM_VP_ lookups.
                CaricaDatiRoom(GB_SIDOrganizzazione_internal, WSM_VP_SIDArea_internal, WSM_VP_SIDSito_internal, WSM_VP_SIDBuilding_internal, WSM_VP_SIDPiano_internal, WSM_VP_SIDRoom_internal, WSM_VP_DescrizioneRoom_internal)
            End If

            '*******************************************
            Return WSM_VP_DescrizioneRoom_internal
            '*******************************************
        End Get
    End Property

#End Region
#Region " WSM SID Tipo Postazione "
    ''' <summary>
    ''' Descrizione della Tipo Postazione
    ''' </summary>
    Public ReadOnly Property WSM_SIDTipoPostazione() As System.Data.SqlTypes.SqlGuid
        Get
            ' Workstation type SID, the key for the type description below; it is not part of the
            ' location chain.
            CaricaDatiPostazione()
            CaricaDatiPostazioneManager()

            '*******************************************
            Return WSM_SIDTipoPostazione_internal
            '*******************************************
        End Get
    End Property
    ''' <summary>
    ''' Descrizione della Tipo Postazione(Valori Precedenti).
    ''' </summary>
    Public ReadOnly Property WSM_VP_SIDTipoPostazione() As System.Data.SqlTypes.SqlGuid
        Get
            ' Previous workstation type SID.
            CaricaDatiPostazione_ValoriPrecedenti()
            CaricaDatiPostazioneManager_ValoriPrecedenti()

            '*******************************************
            Return WSM_VP_SIDTipoPostazione_internal
            '*******************************************
        End Get
    End Property

    ''' <summary>
    ''' Once-only flags for the icon lookup, one per value set. They start False, so the first read
    ''' of each icon property triggers its lookup and later reads return the cached string.
    ''' </summary>
    Private WSM_SwIconaPostazioneCaricata_internal As Boolean = False
    Private WSM_VP_SwIconaPostazioneCaricata_internal As Boolean = False

    ''' <summary>
    ''' Tipo Postazione Visio (da 64 pxl di dim.)
    ''' </summary>
    Public ReadOnly Property WSM_IconaPostazione_Immagine64() As String
        Get
            ' Current icon, resolved once and then served from its field.
            CaricaDatiPostazione()
            CaricaDatiPostazioneManager()

            If Not WSM_SwIconaPostazioneCaricata_internal Then
                WSM_SwIconaPostazioneCaricata_internal = True

                ' Unlike the other lookups, this one reads GB_SIDOrganizzazione and
                ' WSM_SIDPostazioneManager through their properties rather than the _internal
                ' fields, so any logic in those getters runs first. It is keyed on the workstation
                ' itself with TipoOggettoChiamata.POSTAZIONE, not on the workstation type SID.
                CaricaImmagine64IconaOggetto(GB_SIDOrganizzazione, TipoOggettoChiamata.POSTAZIONE, WSM_SIDPostazioneManager, WSM_IconaPostazione_Immagine64_internal)
            End If

            '*******************************************
            Return WSM_IconaPostazione_Immagine64_internal
            '*******************************************
        End Get
    End Property

    ''' <summary>
    ''' Tipo Postazione Visio (da 64 pxl di dim.) (Valori Precedenti).
    ''' </summary>
    Public ReadOnly Property WSM_VP_IconaPostazione_Immagine64() As String
        Get
            ' Previous icon, keyed on the previous manager workstation SID.
            CaricaDatiPostazione_ValoriPrecedenti()
            CaricaDatiPostazioneManager_ValoriPrecedenti()

            If Not WSM_VP_SwIconaPostazioneCaricata_internal Then
                WSM_VP_SwIconaPostazioneCaricata_internal = True

                ' Reads WSM_VP_SIDPostazioneManager through its property, following the same
                ' pattern as the current icon.
                CaricaImmagine64IconaOggetto(GB_SIDOrganizzazione, TipoOggettoChiamata.POSTAZIONE, WSM_VP_SIDPostazioneManager, WSM_VP_IconaPostazione_Immagine64_internal)
            End If

            '*******************************************
            Return WSM_VP_IconaPostazione_Immagine64_internal
            '*******************************************
        End Get
    End Property

    ''' <summary>
    ''' Returns SqlString, not String. The type description is looked up by organisation and type
    ''' SID only, with no location keys.
    ''' </summary>
    Public ReadOnly Property WSM_DescrizioneTipoPostazione() As System.Data.SqlTypes.SqlString
        Get
            CaricaDatiPostazione()
            CaricaDatiPostazioneManager()

            If Not WSM_SwDatiTipoPostazioneCaricati_internal Then
                WSM_SwDatiTipoPostazioneCaricati_internal = True

                ' Once-only like the other lookups; the third argument is the field returned
                ' below.
                CaricaDatiTipoPostazione(GB_SIDOrganizzazione_internal, WSM_SIDTipoPostazione_internal, WSM_DescrizioneTipoPostazione_internal)
            End If

            '*******************************************
            Return WSM_DescrizioneTipoPostazione_internal
            '*******************************************
        End Get
    End Property
    ''' <summary>
    ''' Previous type description, with a separate flag and the previous type SID.
    ''' </summary>
    Public ReadOnly Property WSM_VP_DescrizioneTipoPostazione() As System.Data.SqlTypes.SqlString
        Get
            CaricaDatiPostazione_ValoriPrecedenti()
            CaricaDatiPostazioneManager_ValoriPrecedenti()

            If Not WSM_VP_SwDatiTipoPostazioneCaricati_internal Then
                WSM_VP_SwDatiTipoPostazioneCaricati_internal = True

                CaricaDatiTipoPostazione(GB_SIDOrganizzazione_internal, WSM_VP_SIDTipoPostazione_internal, WSM_VP_DescrizioneTipoPostazione_internal)
            End If

            '*******************************************
            Return WSM_VP_DescrizioneTipoPostazione_internal
            '*******************************************
        End Get
    End Property

#End Region
#Region " WSM Matricola Aziendale "
    ''' <summary>
    ''' Matricola Aziendale
    ''' </summary>
    Public ReadOnly Property WSM_MatricolaAziendale() As String
        Get
            ' Pass-through with no second lookup or flag: the value is the backing field as the
            ' two loaders leave it.
            CaricaDatiPostazione()
            CaricaDatiPostazioneManager()

            '*******************************************
            Return WSM_MatricolaAziendale_internal
            '*******************************************
        End Get
    End Property
    ''' <summary>
    ''' Matricola Aziendale (Valori Precedenti).
    ''' </summary>
    Public ReadOnly Property WSM_VP_MatricolaAziendale() As String
        Get
            ' Previous-values pass-through; only the loader pair and the field differ from the
            ' current getter.
            CaricaDatiPostazione_ValoriPrecedenti()
            CaricaDatiPostazioneManager_ValoriPrecedenti()

            '*******************************************
            Return WSM_VP_MatricolaAziendale_internal
            '*******************************************
        End Get
    End Property

#End Region
#Region " WSM Prefisso "
    ''' <summary>
    ''' Identificativo del Prefisso
    ''' </summary>
    Public ReadOnly Property WSM_Prefisso() As String
        Get
            ' Pass-through of the current prefix field after the standard loader pair.
            CaricaDatiPostazione()
            CaricaDatiPostazioneManager()

            '*******************************************
            Return WSM_Prefisso_internal
            '*******************************************
        End Get
    End Property
    ''' <summary>
    ''' Identificativo del Prefisso (Valori Precedenti).
    ''' </summary>
    Public ReadOnly Property WSM_VP_Prefisso() As String
        Get
            ' Previous prefix; it is one of the fields handed positionally to
            ' LeggiValoriPostazione above.
            CaricaDatiPostazione_ValoriPrecedenti()
            CaricaDatiPostazioneManager_ValoriPrecedenti()

            '*******************************************
            Return WSM_VP_Prefisso_internal
            '*******************************************
        End Get
    End Property

#End Region
#Region " WSM Descrizione Postazione "
    ''' <summary>
    ''' DescrizionePostazione
    ''' </summary>
    ''' <returns>WSM_DescrizionePostazione</returns>
    Public ReadOnly Property WSM_DescrizionePostazione() As String
        Get
            ' Current short description; WSM_DescrizioneEstesaPostazione copies this property's
            ' result.
            CaricaDatiPostazione()
            CaricaDatiPostazioneManager()

            '*******************************************
            Return WSM_DescrizionePostazione_internal
            '*******************************************
        End Get
    End Property
    ''' <summary>
    ''' DescrizionePostazione (Valori Precedenti).
    ''' </summary>
    Public ReadOnly Property WSM_VP_DescrizionePostazione() As String
        Get
            ' Previous short description; the previous extended description is copied from this.
            CaricaDatiPostazione_ValoriPrecedenti()
            CaricaDatiPostazioneManager_ValoriPrecedenti()

            '*******************************************
            Return WSM_VP_DescrizionePostazione_internal
            '*******************************************
        End Get
    End Property

#End Region
#Region " WSM Ruolo "
    ''' <summary>
    ''' Ruolo
    ''' </summary>
    Public ReadOnly Property WSM_Ruolo() As String
        Get
            ' Current role, read straight from the backing field.
            CaricaDatiPostazione()
            CaricaDatiPostazioneManager()

            '*******************************************
            Return WSM_Ruolo_internal
            '*******************************************
        End Get
    End Property
    ''' <summary>
    ''' Ruolo (Valori Precedenti).
    ''' </summary>
    Public ReadOnly Property WSM_VP_Ruolo() As String
        Get
            ' Previous role, from the previous-values load.
            CaricaDatiPostazione_ValoriPrecedenti()
            CaricaDatiPostazioneManager_ValoriPrecedenti()

            '*******************************************
            Return WSM_VP_Ruolo_internal
            '*******************************************
        End Get
    End Property

#End Region
#Region " WSM Descrizione Estesa Postazione "


    ''' <summary>
    ''' Returns the short workstation description converted from String to SqlString. Nothing is
    ''' appended, so both properties carry the same text.
    ''' </summary>
    Public ReadOnly Property WSM_DescrizioneEstesaPostazione() As System.Data.SqlTypes.SqlString
        Get
            CaricaDatiPostazione()
            CaricaDatiPostazioneManager()

            ' Cached after the first read. A later change to the short description is therefore
            ' not reflected here while this flag stays True.
            If Not WSM_SwDatiDescrizioneEstesaPostazioneCaricati_internal Then
                WSM_SwDatiDescrizioneEstesaPostazioneCaricati_internal = True
                ' Reading through the property rather than the field makes the two loader calls
                ' again, on top of the ones just made above.
                WSM_DescrizioneEstesaPostazione_internal = WSM_DescrizionePostazione
            End If

            '*******************************************
            Return WSM_DescrizioneEstesaPostazione_internal
            '*******************************************
        End Get
    End Property
    ''' <summary>
    ''' Previous extended description, built the same way from the previous short description.
    ''' </summary>
    Public ReadOnly Property WSM_VP_DescrizioneEstesaPostazione() As System.Data.SqlTypes.SqlString
        Get
            CaricaDatiPostazione_ValoriPrecedenti()
            CaricaDatiPostazioneManager_ValoriPrecedenti()

            If Not WSM_VP_SwDatiDescrizioneEstesaPostazioneCaricati_internal Then
                WSM_VP_SwDatiDescrizioneEstesaPostazioneCaricati_internal = True
                ' Copies the WSM_VP_ short description, so the previous extended text always
                ' follows the previous value set, never the current one.
                WSM_VP_DescrizioneEstesaPostazione_internal = WSM_VP_DescrizionePostazione
            End If

            '*******************************************
            Return WSM_VP_DescrizioneEstesaPostazione_internal
            '*******************************************
        End Get
    End Property

#End Region
#Region " WSM Login Utente Dominio Associato  "
    ''' <summary>
    ''' Login dell' Utente Associato a questa Postazione
    ''' </summary>
    ''' <remarks>Da Usare quando si inserisce la Richiesta Utenze Informatiche</remarks>
    Public ReadOnly Property WSM_LoginUtenteDominioAssociato() As String
        Get
            ' Current associated domain login, a plain field read after the loader pair.
            CaricaDatiPostazione()
            CaricaDatiPostazioneManager()

            '*******************************************
            Return WSM_LoginUtenteDominioAssociato_internal
            '*******************************************
        End Get
    End Property
    ''' <summary>
    ''' Login dell' Utente Associato a questa Postazione (Valori Precedenti).
    ''' </summary>
    Public ReadOnly Property WSM_VP_LoginUtenteDominioAssociato() As String
        Get
            ' Previous associated login, from the previous-values load.
            CaricaDatiPostazione_ValoriPrecedenti()
            CaricaDatiPostazioneManager_ValoriPrecedenti()

            '*******************************************
            Return WSM_VP_LoginUtenteDominioAssociato_internal
            '*******************************************
        End Get
    End Property

#End Region
#Region " WSM  Immagine Utente "

    ''' <summary>
    ''' Immagine Utente in Formato Base64 codificato
    ''' (usabile nella proprietà src="" di un html img)
    ''' </summary>
    Public ReadOnly Property WSM_ImmagineUtente_Immagine64() As System.Data.SqlTypes.SqlString
        Get
            ' Rebuilt on every read and not cached: the fixed prefix followed by the Base64 of the
            ' byte array. For example, bytes 01 02 03 give "data:image/png;base64,AQID", and an
            ' empty array yields the bare prefix. Convert.ToBase64String throws
            ' ArgumentNullException when the array is Nothing, so an array must be in place before
            ' this is read. The prefix always names PNG, whatever the bytes hold.
            CaricaDatiPostazione()
            CaricaDatiPostazioneManager()

            '*******************************************
            Return "data:image/png;base64," & Convert.ToBase64String(WSM_ArrayImmagineUtente_internal)
            '*******************************************
        End Get
    End Property

    ''' <summary>
    ''' Immagine Utente in Formato Base64 codificato (Valori Precedenti).
    ''' (usabile nella proprietà src="" di un html img)
    ''' </summary>
    Public ReadOnly Property WSM_VP_ImmagineUtente_Immagine64() As System.Data.SqlTypes.SqlString
        Get
            ' Same construction from the previous image array; it has the same null precondition
            ' and is likewise recomputed each time.
            CaricaDatiPostazione_ValoriPrecedenti()
            CaricaDatiPostazioneManager_ValoriPrecedenti()

            '*******************************************
            Return "data:image/png;base64," & Convert.ToBase64String(WSM_VP_ArrayImmagineUtente_internal)
            '*******************************************
        End Get
    End Property

#End Region
#Region " WSM Telefono "
    ''' <summary>
    ''' Telefono
    ''' </summary>
    Public ReadOnly Property WSM_Telefono() As String
        Get
            ' Current main phone, a plain field read.
            CaricaDatiPostazione()
            CaricaDatiPostazioneManager()

            '*******************************************
            Return WSM_Telefono_internal
            '*******************************************
        End Get
    End Property
    ''' <summary>
    ''' Telefono (Valori Precedenti).
    ''' </summary>
    Public ReadOnly Property WSM_VP_Telefono() As String
        Get
            ' Previous main phone.
            CaricaDatiPostazione_ValoriPrecedenti()
            CaricaDatiPostazioneManager_ValoriPrecedenti()

            '*******************************************
            Return WSM_VP_Telefono_internal
            '*******************************************
        End Get
    End Property

#End Region
#Region " WSM Telefono 2 "
    ''' <summary>
    ''' Telefono 2
    ''' </summary>
    Public ReadOnly Property WSM_Telefono2() As String
        Get
            ' Second phone, current value.
            CaricaDatiPostazione()
            CaricaDatiPostazioneManager()

            '*******************************************
            Return WSM_Telefono2_internal
            '*******************************************
        End Get
    End Property
    ''' <summary>
    ''' Telefono 2 (Valori Precedenti).
    ''' </summary>
    Public ReadOnly Property WSM_VP_Telefono2() As String
        Get
            ' Second phone, previous value.
            CaricaDatiPostazione_ValoriPrecedenti()
            CaricaDatiPostazioneManager_ValoriPrecedenti()

            '*******************************************
            Return WSM_VP_Telefono2_internal
            '*******************************************
        End Get
    End Property

#End Region
#Region " WSM Telefono Mobile "
    ''' <summary>
    ''' Telefono Mobile
    ''' </summary>
    Public ReadOnly Property WSM_TelefonoMobile() As String
        Get
            ' Mobile phone, current value, read after the standard loader pair.
            CaricaDatiPostazione()
            CaricaDatiPostazioneManager()

            '*******************************************
            Return WSM_TelefonoMobile_internal
            '*******************************************
        End Get
    End Property
    ''' <summary>
    ''' Telefono Mobile (Valori Precedenti).
    ''' </summary>
    Public ReadOnly Property WSM_VP_TelefonoMobile() As String
        Get
            ' Mobile phone, previous value.
            CaricaDatiPostazione_ValoriPrecedenti()
            CaricaDatiPostazioneManager_ValoriPrecedenti()

            '*******************************************
            Return WSM_VP_TelefonoMobile_internal
            '*******************************************
        End Get
    End Property

#End Region
#Region " WSM Telefono Fax "
    ''' <summary>
    ''' Telefono Fax
    ''' </summary>
    Public ReadOnly Property WSM_TelefonoFax() As String
        Get
            ' Fax number, current value.
            CaricaDatiPostazione()
            CaricaDatiPostazioneManager()

            '*******************************************
            Return WSM_TelefonoFax_internal
            '*******************************************
        End Get
    End Property
    ''' <summary>
    ''' Telefono Fax (Valori Precedenti).
    ''' </summary>
    Public ReadOnly Property WSM_VP_TelefonoFax() As String
        Get
            ' Fax number, previous value.
            CaricaDatiPostazione_ValoriPrecedenti()
            CaricaDatiPostazioneManager_ValoriPrecedenti()

            '*******************************************
            Return WSM_VP_TelefonoFax_internal
            '*******************************************
        End Get
    End Property

#End Region
#Region " WSM Telefono Abitazione"
    ''' <summary>
    ''' Telefono Abitazione
    ''' </summary>
    Public ReadOnly Property WSM_TelefonoAbitazione() As String
        Get
            ' Home phone, current value.
            CaricaDatiPostazione()
            CaricaDatiPostazioneManager()

            '*******************************************
            Return WSM_TelefonoAbitazione_internal
            '*******************************************
        End Get
    End Property
    ''' <summary>
    ''' Telefono Abitazione(Valori Precedenti).
    ''' </summary>
    Public ReadOnly Property WSM_VP_TelefonoAbitazione() As String
        Get
            ' Home phone, previous value.
            CaricaDatiPostazione_ValoriPrecedenti()
            CaricaDatiPostazioneManager_ValoriPrecedenti()

            '*******************************************
            Return WSM_VP_TelefonoAbitazione_internal
            '*******************************************
        End Get
    End Property

#End Region
#Region " WSM Telefono Abitazione 2"
    ''' <summary>
    ''' Telefono Abitazione02
    ''' </summary>
    Public ReadOnly Property WSM_TelefonoAbitazione2() As String
        Get
            ' Second home phone, current value.
            CaricaDatiPostazione()
            CaricaDatiPostazioneManager()

            '*******************************************
            Return WSM_TelefonoAbitazione2_internal
            '*******************************************
        End Get
    End Property
    ''' <summary>
    ''' Telefono Abitazione02 (Valori Precedenti).
    ''' </summary>
    Public ReadOnly Property WSM_VP_TelefonoAbitazione2() As String
        Get
            ' Second home phone, previous value.
            CaricaDatiPostazione_ValoriPrecedenti()
            CaricaDatiPostazioneManager_ValoriPrecedenti()

            '*******************************************
            Return WSM_VP_TelefonoAbitazione2_internal
            '*******************************************
        End Get
    End Property

#End Region
#Region " WSM  Email "
    ''' <summary>
    ''' eMail
    ''' </summary>
    Public ReadOnly Property WSM_eMail() As String
        Get
            ' Current e-mail field, returned as loaded.
            CaricaDatiPostazione()
            CaricaDatiPostazioneManager()

            '*******************************************
            Return WSM_eMail_internal
            '*******************************************
        End Get
    End Property
    ''' <summary>
    ''' eMail (Valori Precedenti).
    ''' </summary>
    Public ReadOnly Property WSM_VP_eMail() As String
        Get
            ' Previous e-mail field, returned as loaded.
            CaricaDatiPostazione_ValoriPrecedenti()
            CaricaDatiPostazioneManager_ValoriPrecedenti()

            '*******************************************
            Return WSM_VP_eMail_internal
            '*******************************************
        End Get
    End Property

#End Region
#Region " WSM Dipartimento "
    ''' <summary>
    ''' Dipartimento
    ''' </summary>
    Public ReadOnly Property WSM_Dipartimento() As String
        Get
            ' Current department text; it has no lookup, unlike the cost-centre values below.
            CaricaDatiPostazione()
            CaricaDatiPostazioneManager()

            '*******************************************
            Return WSM_Dipartimento_internal
            '*******************************************
        End Get
    End Property
    ''' <summary>
    ''' Dipartimento (Valori Precedenti).
    ''' </summary>
    Public ReadOnly Property WSM_VP_Dipartimento() As String
        Get
            ' Previous department text.
            CaricaDatiPostazione_ValoriPrecedenti()
            CaricaDatiPostazioneManager_ValoriPrecedenti()

            '*******************************************
            Return WSM_VP_Dipartimento_internal
            '*******************************************
        End Get
    End Property

#End Region
#Region " WSM Note Postazione "
    ''' <summary>
    ''' Note della Postazione
    ''' </summary>
    Public ReadOnly Property WSM_NotePostazione() As String
        Get
            ' Current workstation notes.
            CaricaDatiPostazione()
            CaricaDatiPostazioneManager()

            '*******************************************
            Return WSM_NotePostazione_internal
            '*******************************************
        End Get
    End Property

    ''' <summary>
    ''' Note della Postazione (Valori Precedenti).
    ''' </summary>
    Public ReadOnly Property WSM_VP_NotePostazione() As String
        Get
            ' Previous workstation notes.
            CaricaDatiPostazione_ValoriPrecedenti()
            CaricaDatiPostazioneManager_ValoriPrecedenti()

            '*******************************************
            Return WSM_VP_NotePostazione_internal
            '*******************************************
        End Get
    End Property

#End Region
#Region " WSM SID Centro Costo "
    ''' <summary>
    ''' Descrizione del Centro Costo 
    ''' </summary>
    Public ReadOnly Property WSM_SIDCentroCosto() As System.Data.SqlTypes.SqlGuid
        Get
            ' Top-level cost-centre SID; it is the first key in all three cost-centre description
            ' lookups.
            CaricaDatiPostazione()
            CaricaDatiPostazioneManager()

            '*******************************************
            Return WSM_SIDCentroCosto_internal
            '*******************************************
        End Get
    End Property

    ''' <summary>
    ''' Descrizione del Centro Costo (Valori Precedenti).
    ''' </summary>
    ReadOnly Property WSM_VP_SIDCentroCosto() As System.Data.SqlTypes.SqlGuid
        Get
            ' Declared without an access modifier. As a property in a class it is still Public by
            ' default in Visual Basic.
            CaricaDatiPostazione_ValoriPrecedenti()
            CaricaDatiPostazioneManager_ValoriPrecedenti()

            '*******************************************
            Return WSM_VP_SIDCentroCosto_internal
            '*******************************************
        End Get
    End Property

    ''' <summary>
    ''' Cost-centre description, resolved once per object from organisation and cost-centre SID.
    ''' </summary>
    Public ReadOnly Property WSM_DescrizioneCentroCosto() As String
        Get
            CaricaDatiPostazione()
            CaricaDatiPostazioneManager()

            If Not WSM_SwDatiCentroCostoCaricati_internal Then
                WSM_SwDatiCentroCostoCaricati_internal = True
                ' Two key values plus the output field; this is the root of the three-level
                ' cost-centre chain.
                CaricaDatiCentroCosto(GB_SIDOrganizzazione_internal, WSM_SIDCentroCosto_internal, WSM_DescrizioneCentroCosto_internal)
            End If

            '*******************************************
            Return WSM_DescrizioneCentroCosto_internal
            '*******************************************
        End Get
    End Property
    ''' <summary>
    ''' Previous cost-centre description, with its own flag.
    ''' </summary>
    Public ReadOnly Property WSM_VP_DescrizioneCentroCosto() As String
        Get
            CaricaDatiPostazione_ValoriPrecedenti()
            CaricaDatiPostazioneManager_ValoriPrecedenti()

            If Not WSM_VP_SwDatiCentroCostoCaricati_internal Then
                WSM_VP_SwDatiCentroCostoCaricati_internal = True
                ' Uses the previous cost-centre SID, so a change of cost centre shows up as
                ' differing current and previous descriptions.
                CaricaDatiCentroCosto(GB_SIDOrganizzazione_internal, WSM_VP_SIDCentroCosto_internal, WSM_VP_DescrizioneCentroCosto_internal)
            End If

            '*******************************************
            Return WSM_VP_DescrizioneCentroCosto_internal
            '*******************************************
        End Get
    End Property

#End Region
#Region " WSM SID Centro SubCosto "
    ''' <summary>
    ''' Descrizione del Centro SubCosto
    ''' </summary>
    Public ReadOnly Property WSM_SIDCentroSubCosto() As System.Data.SqlTypes.SqlGuid
        Get
            ' Second-level cost-centre SID.
            CaricaDatiPostazione()
            CaricaDatiPostazioneManager()

            '*******************************************
            Return WSM_SIDCentroSubCosto_internal
            '*******************************************
        End Get
    End Property
    ''' <summary>
    ''' Descrizione del Centro SubCosto (Valori Precedenti).
    ''' </summary>
    Public ReadOnly Property WSM_VP_SIDCentroSubCosto() As System.Data.SqlTypes.SqlGuid
        Get
            ' Previous second-level cost-centre SID.
            CaricaDatiPostazione_ValoriPrecedenti()
            CaricaDatiPostazioneManager_ValoriPrecedenti()

            '*******************************************
            Return WSM_VP_SIDCentroSubCosto_internal
            '*******************************************
        End Get
    End Property

    ''' <summary>
    ''' Second-level description, keyed under its parent cost centre.
    ''' </summary>
    Public ReadOnly Property WSM_DescrizioneCentroSubCosto() As String
        Get
            CaricaDatiPostazione()
            CaricaDatiPostazioneManager()

            If Not WSM_SwDatiCentroSubCostoCaricati_internal Then
                WSM_SwDatiCentroSubCostoCaricati_internal = True

                ' The parent cost-centre SID precedes the sub-cost SID, so the same sub-cost SID
                ' is resolved within its parent: three key values in all.
                CaricaDatiCentroSubCosto(GB_SIDOrganizzazione_internal, WSM_SIDCentroCosto_internal, WSM_SIDCentroSubCosto_internal, WSM_DescrizioneCentroSubCosto_internal)
            End If

            '*******************************************
            Return WSM_DescrizioneCentroSubCosto_internal
            '*******************************************
        End Get
    End Property
    ''' <summary>
    ''' Previous second-level description.
    ''' </summary>
    Public ReadOnly Property WSM_VP_DescrizioneCentroSubCosto() As String
        Get
            CaricaDatiPostazione_ValoriPrecedenti()
            CaricaDatiPostazioneManager_ValoriPrecedenti()

            If Not WSM_VP_SwDatiCentroSubCostoCaricati_internal Then
                WSM_VP_SwDatiCentroSubCostoCaricati_internal = True

                ' Both key SIDs come from the previous set.
                CaricaDatiCentroSubCosto(GB_SIDOrganizzazione_internal, WSM_VP_SIDCentroCosto_internal, WSM_VP_SIDCentroSubCosto_internal, WSM_VP_DescrizioneCentroSubCosto_internal)
            End If

            '*******************************************
            Return WSM_VP_DescrizioneCentroSubCosto_internal
            '*******************************************
        End Get
    End Property

#End Region
#Region " WSM SID Centro SubSubCosto "
    ''' <summary>
    ''' Descrizione del Centro SubSubCosto
    ''' </summary>
    Public ReadOnly Property WSM_SIDCentroSubSubCosto() As System.Data.SqlTypes.SqlGuid
        Get
            ' Third-level cost-centre SID.
            CaricaDatiPostazione()
            CaricaDatiPostazioneManager()

            '*******************************************
            Return WSM_SIDCentroSubSubCosto_internal
            '*******************************************
        End Get
    End Property
    ''' <summary>
    ''' Descrizione del Centro SubSubCosto  (Valori Precedenti).
    ''' </summary>
    Public ReadOnly Property WSM_VP_SIDCentroSubSubCosto() As System.Data.SqlTypes.SqlGuid
        Get
            ' Previous third-level cost-centre SID.
            CaricaDatiPostazione_ValoriPrecedenti()
            CaricaDatiPostazioneManager_ValoriPrecedenti()

            '*******************************************
            Return WSM_VP_SIDCentroSubSubCosto_internal
            '*******************************************
        End Get
    End Property

    ''' <summary>
    ''' Third-level description, the deepest cost-centre lookup.
    ''' </summary>
    Public ReadOnly Property WSM_DescrizioneCentroSubSubCosto() As String
        Get
            CaricaDatiPostazione()
            CaricaDatiPostazioneManager()

            If Not WSM_SwDatiCentroSubSubCostoCaricati_internal Then
                WSM_SwDatiCentroSubSubCostoCaricati_internal = True

                ' Four key values (organisation plus all three cost-centre levels) and then the
                ' output field.
                CaricaDatiCentroSubSubCosto(GB_SIDOrganizzazione_internal, WSM_SIDCentroCosto_internal, WSM_SIDCentroSubCosto_internal, WSM_SIDCentroSubSubCosto_internal, WSM_DescrizioneCentroSubSubCosto_internal)
            End If

            '*******************************************
            Return WSM_DescrizioneCentroSubSubCosto_internal
            '*******************************************
        End Get
    End Property
    ''' <summary>
    ''' Previous third-level description, under a separate once-only flag.
    ''' </summary>
    Public ReadOnly Property WSM_VP_DescrizioneCentroSubSubCosto() As String
        Get
            CaricaDatiPostazione_ValoriPrecedenti()
            CaricaDatiPostazioneManager_ValoriPrecedenti()

            If Not WSM_VP_SwDatiCentroSubSubCostoCaricati_internal Then
                WSM_VP_SwDatiCentroSubSubCostoCaricati_internal = True

                ' The full previous cost-centre chain, consistent with the other WSM_VP_ lookups.
                CaricaDatiCentroSubSubCosto(GB_SIDOrganizzazione_internal, WSM_VP_SIDCentroCosto_internal, WSM_VP_SIDCentroSubCosto_internal, WSM_VP_SIDCentroSubSubCosto_internal, WSM_VP_DescrizioneCentroSubSubCosto_internal)
            End If

            '*******************************************
            Return WSM_VP_DescrizioneCentroSubSubCosto_internal
            '*******************************************
        End Get
    End Property

#End Region
#Region " WSM  AttivaAssistenza "
    ''' <summary>
    ''' AttivaAssistenza - se la Cosa deve monitorizzare, od attendere al suo Aggiornamento
    ''' </summary>
    Public ReadOnly Property WSM_AttivaAssistenza() As Boolean
        Get
            ' Boolean pass-through of the current setting; it has no lookup or flag of its own.
            CaricaDatiPostazione()
            CaricaDatiPostazioneManager()

            '*******************************************
            Return WSM_AttivaAssistenza_internal
            '*******************************************
        End Get
    End Property

    ''' <summary>
    ''' AttivaAssistenza - se la Cosa deve monitorizzare, od attendere al suo Aggiornamento (Valori Precedenti).
    ''' </summary>
    Public ReadOnly Property WSM_VP_AttivaAssistenza() As Boolean
        Get
            ' Previous value of the same setting, from the previous-values load.
            CaricaDatiPostazione_ValoriPrecedenti()
            CaricaDatiPostazioneManager_ValoriPrecedenti()

            '*******************************************
            Return WSM_VP_AttivaAssistenza_internal
            '*******************************************
        End Get
    End Property

#End Region
#Region " WSM  AttivaAggiornamentoAutomatico "
    ''' <summary>
    ''' AttivaAggiornamentoAutomatico - Per aggiornare o meno la Cosa in Automatico, in base a segnalazione dell' Aggiornamento
    ''' </summary>
    Public ReadOnly Property WSM_AttivaAggiornamentoAutomatico() As Boolean
        Get
            ' Only the current value of this setting has a property here. Its previous value is
            ' still among the fields passed to LeggiValoriPostazione in
            ' CaricaDatiPostazioneManager_ValoriPrecedenti.
            CaricaDatiPostazione()
            CaricaDatiPostazioneManager()

            '*******************************************
            Return WSM_AttivaAggiornamentoAutomatico_internal
            '*******************************************
        End Get
    End Property

#End Region

#End Region
End Class
