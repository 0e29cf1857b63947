' Exposes the owner workstation data of a hardware object as lazily loaded read-only properties of
' OggettoMail: the location chain (area, site, building, floor, room), workstation type,
' identifiers, role, contacts and user image, plus the creator operator's data. Each current-value
' HOO_ getter first runs CaricaDatiOggettoHardware, which supplies the workstation key. It then
' runs CaricaDatiPostazioneProprietarioOggettoHardware, which reads every workstation field in one
' flag-guarded LeggiValoriPostazione call. Description getters add a second once-only lookup keyed
' by the IDs that call loaded. A parallel HOO_VP_ family repeats the chain with the
' _ValoriPrecedenti loaders and its own fields and flags, so the two sets never overwrite each
' other.
#Region " Imports "

Imports System.Data.SqlClient
Imports System.Data.SqlTypes

#End Region

Partial Class OggettoMail

#Region " Proprieta' Immagine 64 "

    ''' <summary>
    ''' Immagine 64
    ''' </summary>
    Public ReadOnly Property HO_LoginOperatoreCreazione_Immagine64() As String
        Get
            ' The flag is raised before the call, so the operator image is fetched at most once
            ' per instance. If CaricaImmagine64Operatore throws, later reads do not retry and
            ' return whatever the backing field already holds.
            If HO_SwDatiLoginOperatoreCreazione_Immagine64_Caricata_internal = False Then
                HO_SwDatiLoginOperatoreCreazione_Immagine64_Caricata_internal = True
                ' Passes the GB_SIDOrganizzazione property rather than the _internal field used by
                ' the workstation loaders, together with the creator login. The backing field
                ' passed last is what the getter returns.
                Me.CaricaImmagine64Operatore(GB_SIDOrganizzazione, HO_LoginOperatoreCreazione, HO_LoginOperatoreCreazione_Immagine64_internal)
            End If
            Return HO_LoginOperatoreCreazione_Immagine64_internal
        End Get
    End Property

#End Region

#Region " Proprieta' Descrizione "

    ''' <summary>
    ''' Creator description has its own flag, independent of the image above, so reading one never
    ''' triggers the other's lookup.
    ''' </summary>
    Public ReadOnly Property HO_LoginOperatoreCreazione_Descrizione() As String
        Get
            If HO_SwDatiLoginOperatoreCreazione_Descrizione_Caricata_internal = False Then
                HO_SwDatiLoginOperatoreCreazione_Descrizione_Caricata_internal = True
                Me.CaricaDescrizioneOperatore(GB_SIDOrganizzazione, HO_LoginOperatoreCreazione, HO_LoginOperatoreCreazione_Descrizione_internal)
            End If
            Return HO_LoginOperatoreCreazione_Descrizione_internal
        End Get
    End Property

#End Region

    ''' <summary>
    ''' No flag is checked here: every read calls CaricaDatiOggettoHardware, then returns the
    ''' creation date held in the backing field.
    ''' </summary>
    Public ReadOnly Property HO_DataCreazione() As SqlDateTime
        Get
            Me.CaricaDatiOggettoHardware()
            Return HO_DataCreazione_internal
        End Get
    End Property

#Region " Valori Postazione Principale "

    ''' <summary>
    ''' Reads all owner workstation fields for the current values in one LeggiValoriPostazione call.
    ''' Every HOO_ getter below calls this after CaricaDatiOggettoHardware, because its key,
    ''' HOO_SIDPostazioneProprietario_internal, is the field that HOO_SIDPostazioneProprietario
    ''' exposes after the hardware load alone.
    ''' </summary>
    Public Sub CaricaDatiPostazioneProprietarioOggettoHardware()

        ' Scratch Guid for one slot of LeggiValoriPostazione that this class keeps in no field;
        ' whatever it holds is dropped when the method returns.
        Dim SidGittaVuoto As Guid = GUID_NULLO
        ' Guards the read to once per instance. For example, reading HOO_Telefono runs the query,
        ' and a later HOO_Ruolo finds the flag True and returns the cached field. Since the flag
        ' is set before the call, an exception leaves it True and the read is not retried.
        If Not HOO_SwDatiPostazioneProprietarioCaricati_internal Then
            HOO_SwDatiPostazioneProprietarioCaricati_internal = True
            ' Argument order must match the parameter order of LeggiValoriPostazione exactly. Many
            ' neighbouring values are exposed with the same type, so a swapped pair would still
            ' compile and feed the wrong property.
            Me.LeggiValoriPostazione(GB_SIDOrganizzazione_internal, HOO_SIDPostazioneProprietario_internal, _
            HOO_SIDArea_internal, HOO_SIDSito_internal, HOO_SIDBuilding_internal, HOO_SIDPiano_internal, HOO_SIDRoom_internal, HOO_SIDTipoPostazione_internal, HOO_MatricolaAziendale_internal, HOO_Prefisso_internal, _
                HOO_DescrizionePostazione_internal, HOO_Ruolo_internal, HOO_LoginUtenteDominioAssociato_internal, HOO_ArrayImmagineUtente_internal, HOO_Telefono_internal, HOO_Telefono2_internal, HOO_TelefonoMobile_internal, _
                HOO_TelefonoFax_internal, HOO_TelefonoAbitazione_internal, HOO_TelefonoAbitazione2_internal, HOO_eMail_internal, HOO_Dipartimento_internal, HOO_NotePostazione_internal, _
                HOO_SIDCentroCosto_internal, HOO_SIDCentroSubCosto_internal, _
                HOO_SIDCentroSubSubCosto_internal, HOO_AttivaAssistenza_internal, HOO_AttivaAggiornamentoAutomatico_internal, HOO_DataUltimoAggiornamentoAutomatico_internal, _
                SidGittaVuoto, HOO_SIDFornitoreSupporto_internal, HOO_SIDContratto_internal, HOO_SIDPriorità_internal, HOO_SIDCopertura_internal, _
                HOO_SIDTipoGruppoSupporto1_internal, HOO_SIDTipoGruppoSupporto2_internal, HOO_SIDGruppoSupporto_internal, _
                HOO_SIDFlag1Postazione_internal, HOO_NoteFlag1Postazione_internal, HOO_SIDFlag2Postazione_internal, _
                HOO_NoteFlag2Postazione_internal, HOO_SIDFlag3Postazione_internal, HOO_NoteFlag3Postazione_internal, _
                HOO_LoginOperatoreModifica_internal, HOO_DataModifica_internal, HOO_LoginOperatoreCreazione_internal, HOO_DataCreazione_internal)
        End If
    End Sub

    ''' <summary>
    ''' Same read for the previous-values set, with the identical argument order. Every target is an
    ''' HOO_VP_ field, the key is HOO_VP_SIDPostazioneProprietario_internal, and the guard is a
    ''' separate flag, so loading previous values never marks or overwrites current ones.
    ''' </summary>
    Public Sub CaricaDatiPostazioneProprietarioOggettoHardware_ValoriPrecedenti()

        ' Discarded slot, as in the current-values loader.
        Dim SidGittaVuoto As Guid = GUID_NULLO
        If Not HOO_VP_SwDatiPostazioneProprietarioCaricati_internal Then
            HOO_VP_SwDatiPostazioneProprietarioCaricati_internal = True
            Me.LeggiValoriPostazione(GB_SIDOrganizzazione_internal, HOO_VP_SIDPostazioneProprietario_internal, HOO_VP_SIDArea_internal, _
            HOO_VP_SIDSito_internal, HOO_VP_SIDBuilding_internal, HOO_VP_SIDPiano_internal, HOO_VP_SIDRoom_internal, HOO_VP_SIDTipoPostazione_internal, _
                HOO_VP_MatricolaAziendale_internal, HOO_VP_Prefisso_internal, HOO_VP_DescrizionePostazione_internal, _
                HOO_VP_Ruolo_internal, HOO_VP_LoginUtenteDominioAssociato_internal, HOO_VP_ArrayImmagineUtente_internal, HOO_VP_Telefono_internal, _
                HOO_VP_Telefono2_internal, HOO_VP_TelefonoMobile_internal, HOO_VP_TelefonoFax_internal, HOO_VP_TelefonoAbitazione_internal, HOO_VP_TelefonoAbitazione2_internal, HOO_VP_eMail_internal, HOO_VP_Dipartimento_internal, HOO_VP_NotePostazione_internal, _
                HOO_VP_SIDCentroCosto_internal, HOO_VP_SIDCentroSubCosto_internal, _
                HOO_VP_SIDCentroSubSubCosto_internal, HOO_VP_AttivaAssistenza_internal, HOO_VP_AttivaAggiornamentoAutomatico_internal, HOO_VP_DataUltimoAggiornamentoAutomatico_internal, _
                SidGittaVuoto, HOO_VP_SIDFornitoreSupporto_internal, HOO_VP_SIDContratto_internal, HOO_VP_SIDPriorità_internal, HOO_VP_SIDCopertura_internal, _
                HOO_VP_SIDTipoGruppoSupporto1_internal, HOO_VP_SIDTipoGruppoSupporto2_internal, HOO_VP_SIDGruppoSupporto_internal, _
                HOO_VP_SIDFlag1Postazione_internal, HOO_VP_NoteFlag1Postazione_internal, HOO_VP_SIDFlag2Postazione_internal, _
                HOO_VP_NoteFlag2Postazione_internal, HOO_VP_SIDFlag3Postazione_internal, HOO_VP_NoteFlag3Postazione_internal, _
                HOO_VP_LoginOperatoreModifica_internal, HOO_VP_DataModifica_internal, HOO_VP_LoginOperatoreCreazione_internal, HOO_VP_DataCreazione_internal)
        End If
    End Sub

#Region " Valori Area "

    ''' <summary>
    ''' Plain ID getters trigger both loads in order and return the field. The order matters because
    ''' the workstation read needs the key that the hardware load provides.
    ''' </summary>
    Public ReadOnly Property HOO_SIDArea() As SqlGuid
        Get
            Me.CaricaDatiOggettoHardware()
            Me.CaricaDatiPostazioneProprietarioOggettoHardware()
            Return HOO_SIDArea_internal
        End Get
    End Property

    ''' <summary>
    ''' Previous-value counterpart: it uses only the _ValoriPrecedenti loaders, so it follows
    ''' HOO_VP_SIDPostazioneProprietario rather than the current owner.
    ''' </summary>
    Public ReadOnly Property HOO_VP_SIDArea() As SqlGuid
        Get
            Me.CaricaDatiOggettoHardware_ValoriPrecedenti()
            Me.CaricaDatiPostazioneProprietarioOggettoHardware_ValoriPrecedenti()
            Return HOO_VP_SIDArea_internal
        End Get
    End Property


    ''' <summary>
    ''' After both loads have set HOO_SIDArea_internal, CaricaDatiArea turns that ID into its
    ''' description, once, under a separate flag.
    ''' </summary>
    Public ReadOnly Property HOO_DescrizioneArea() As String
        Get
            Me.CaricaDatiOggettoHardware()
            Me.CaricaDatiPostazioneProprietarioOggettoHardware()
            ' Example: the first read runs the workstation read and CaricaDatiArea. A second read
            ' skips both and returns the stored description, even if another getter has since been
            ' read.
            If HOO_SwDatiAreaCaricati_internal = False Then
                HOO_SwDatiAreaCaricati_internal = True
                Me.CaricaDatiArea(GB_SIDOrganizzazione_internal, HOO_SIDArea_internal, HOO_DescrizioneArea_internal)
            End If
            Return HOO_DescrizioneArea_internal
        End Get
    End Property


    ''' <summary>
    ''' Mirrors HOO_DescrizioneArea using only previous-value IDs, fields and flags.
    ''' </summary>
    Public ReadOnly Property HOO_VP_DescrizioneArea() As String
        Get
            Me.CaricaDatiOggettoHardware_ValoriPrecedenti()
            Me.CaricaDatiPostazioneProprietarioOggettoHardware_ValoriPrecedenti()
            If HOO_VP_SwDatiAreaCaricati_internal = False Then
                HOO_VP_SwDatiAreaCaricati_internal = True
                Me.CaricaDatiArea(GB_SIDOrganizzazione_internal, HOO_VP_SIDArea_internal, HOO_VP_DescrizioneArea_internal)
            End If
            Return HOO_VP_DescrizioneArea_internal
        End Get
    End Property

#End Region

#Region " Valori Sito "

    Public ReadOnly Property HOO_SIDSito() As SqlGuid
        Get
            Me.CaricaDatiOggettoHardware()
            Me.CaricaDatiPostazioneProprietarioOggettoHardware()
            Return HOO_SIDSito_internal
        End Get
    End Property

    Public ReadOnly Property HOO_VP_SIDSito() As SqlGuid
        Get
            Me.CaricaDatiOggettoHardware_ValoriPrecedenti()
            Me.CaricaDatiPostazioneProprietarioOggettoHardware_ValoriPrecedenti()
            Return HOO_VP_SIDSito_internal
        End Get
    End Property


    ''' <summary>
    ''' Site description is resolved once, after the same two loads, under its own flag.
    ''' </summary>
    Public ReadOnly Property HOO_DescrizioneSito() As String
        Get
            Me.CaricaDatiOggettoHardware()
            Me.CaricaDatiPostazioneProprietarioOggettoHardware()
            If HOO_SwDatiSitoCaricati_internal = False Then
                HOO_SwDatiSitoCaricati_internal = True
                ' The site lookup passes the parent area ID as well as the site ID. Both come from
                ' the workstation read triggered just above.
                Me.CaricaDatiSito(GB_SIDOrganizzazione_internal, HOO_SIDArea_internal, HOO_SIDSito_internal, HOO_DescrizioneSito_internal)
            End If
            Return HOO_DescrizioneSito_internal
        End Get
    End Property


    ''' <summary>
    ''' Previous-value mirror; passes HOO_VP_ area and site IDs.
    ''' </summary>
    Public ReadOnly Property HOO_VP_DescrizioneSito() As String
        Get
            Me.CaricaDatiOggettoHardware_ValoriPrecedenti()
            Me.CaricaDatiPostazioneProprietarioOggettoHardware_ValoriPrecedenti()
            If HOO_VP_SwDatiSitoCaricati_internal = False Then
                HOO_VP_SwDatiSitoCaricati_internal = True
                Me.CaricaDatiSito(GB_SIDOrganizzazione_internal, HOO_VP_SIDArea_internal, HOO_VP_SIDSito_internal, HOO_VP_DescrizioneSito_internal)
            End If
            Return HOO_VP_DescrizioneSito_internal
        End Get
    End Property

#End Region

#Region " Valori Building "

    Public ReadOnly Property HOO_SIDBuilding() As SqlGuid
        Get
            Me.CaricaDatiOggettoHardware()
            Me.CaricaDatiPostazioneProprietarioOggettoHardware()
            Return HOO_SIDBuilding_internal
        End Get
    End Property

    Public ReadOnly Property HOO_VP_SIDBuilding() As SqlGuid
        Get
            Me.CaricaDatiOggettoHardware_ValoriPrecedenti()
            Me.CaricaDatiPostazioneProprietarioOggettoHardware_ValoriPrecedenti()
            Return HOO_VP_SIDBuilding_internal
        End Get
    End Property


    ''' <summary>
    ''' Building description follows the same lazy pattern with a separate flag.
    ''' </summary>
    Public ReadOnly Property HOO_DescrizioneBuilding() As String
        Get
            Me.CaricaDatiOggettoHardware()
            Me.CaricaDatiPostazioneProprietarioOggettoHardware()
            If HOO_SwDatiBuildingCaricati_internal = False Then
                HOO_SwDatiBuildingCaricati_internal = True
                ' The key chain grows by one level per depth: organisation, area and site precede
                ' the building here, and the room lookup ends with six IDs.
                Me.CaricaDatiBuilding(GB_SIDOrganizzazione_internal, HOO_SIDArea_internal, HOO_SIDSito_internal, HOO_SIDBuilding_internal, HOO_DescrizioneBuilding_internal)
            End If
            Return HOO_DescrizioneBuilding_internal
        End Get
    End Property


    ''' <summary>
    ''' Previous-value mirror using HOO_VP_ IDs.
    ''' </summary>
    Public ReadOnly Property HOO_VP_DescrizioneBuilding() As String
        Get
            Me.CaricaDatiOggettoHardware_ValoriPrecedenti()
            Me.CaricaDatiPostazioneProprietarioOggettoHardware_ValoriPrecedenti()
            If HOO_VP_SwDatiBuildingCaricati_internal = False Then
                HOO_VP_SwDatiBuildingCaricati_internal = True
                Me.CaricaDatiBuilding(GB_SIDOrganizzazione_internal, HOO_VP_SIDArea_internal, HOO_VP_SIDSito_internal, HOO_VP_SIDBuilding_internal, HOO_VP_DescrizioneBuilding_internal)
            End If
            Return HOO_VP_DescrizioneBuilding_internal
        End Get
    End Property

#End Region

#Region " Valori Piano "

    Public ReadOnly Property HOO_SIDPiano() As SqlGuid
        Get
            Me.CaricaDatiOggettoHardware()
            Me.CaricaDatiPostazioneProprietarioOggettoHardware()
            Return HOO_SIDPiano_internal
        End Get
    End Property


    Public ReadOnly Property HOO_VP_SIDPiano() As SqlGuid
        Get
            Me.CaricaDatiOggettoHardware_ValoriPrecedenti()
            Me.CaricaDatiPostazioneProprietarioOggettoHardware_ValoriPrecedenti()
            Return HOO_VP_SIDPiano_internal
        End Get
    End Property

    ''' <summary>
    ''' Floor description resolves once from the full chain down to the floor.
    ''' </summary>
    Public ReadOnly Property HOO_DescrizionePiano() As String
        Get
            Me.CaricaDatiOggettoHardware()
            Me.CaricaDatiPostazioneProprietarioOggettoHardware()
            If HOO_SwDatiPianoCaricati_internal = False Then
                HOO_SwDatiPianoCaricati_internal = True
                ' Passes area, site, building and floor IDs in that order, all filled by the
                ' workstation read.
                Me.CaricaDatiPiano(GB_SIDOrganizzazione_internal, HOO_SIDArea_internal, HOO_SIDSito_internal, HOO_SIDBuilding_internal, HOO_SIDPiano_internal, HOO_DescrizionePiano_internal)
            End If
            Return HOO_DescrizionePiano_internal
        End Get
    End Property


    ''' <summary>
    ''' Previous-value mirror; every key comes from the HOO_VP_ fields.
    ''' </summary>
    Public ReadOnly Property HOO_VP_DescrizionePiano() As String
        Get
            Me.CaricaDatiOggettoHardware_ValoriPrecedenti()
            Me.CaricaDatiPostazioneProprietarioOggettoHardware_ValoriPrecedenti()
            If HOO_VP_SwDatiPianoCaricati_internal = False Then
                HOO_VP_SwDatiPianoCaricati_internal = True
                Me.CaricaDatiPiano(GB_SIDOrganizzazione_internal, HOO_VP_SIDArea_internal, HOO_VP_SIDSito_internal, HOO_VP_SIDBuilding_internal, HOO_VP_SIDPiano_internal, HOO_VP_DescrizionePiano_internal)
            End If
            Return HOO_VP_DescrizionePiano_internal
        End Get
    End Property

#End Region

#Region " Valori Room "

    Public ReadOnly Property HOO_SIDRoom() As SqlGuid
        Get
            Me.CaricaDatiOggettoHardware()
            Me.CaricaDatiPostazioneProprietarioOggettoHardware()
            Return HOO_SIDRoom_internal
        End Get
    End Property

    Public ReadOnly Property HOO_VP_SIDRoom() As SqlGuid
        Get
            Me.CaricaDatiOggettoHardware_ValoriPrecedenti()
            Me.CaricaDatiPostazioneProprietarioOggettoHardware_ValoriPrecedenti()
            Return HOO_VP_SIDRoom_internal
        End Get
    End Property

    ''' <summary>
    ''' Deepest location lookup, cached under its own flag like the other levels.
    ''' </summary>
    Public ReadOnly Property HOO_DescrizioneRoom() As String
        Get
            Me.CaricaDatiOggettoHardware()
            Me.CaricaDatiPostazioneProprietarioOggettoHardware()
            If HOO_SwDatiRoomCaricati_internal = False Then
                HOO_SwDatiRoomCaricati_internal = True
                ' Passes area, site, building, floor and room IDs in that order. A mismatch at any
                ' level would make the room lookup use a different parent chain.
                Me.CaricaDatiRoom(GB_SIDOrganizzazione_internal, HOO_SIDArea_internal, HOO_SIDSito_internal, HOO_SIDBuilding_internal, HOO_SIDPiano_internal, HOO_SIDRoom_internal, _
                                  HOO_DescrizioneRoom_internal)
            End If
            Return HOO_DescrizioneRoom_internal
        End Get
    End Property


    ''' <summary>
    ''' Previous-value mirror of the room description.
    ''' </summary>
    Public ReadOnly Property HOO_VP_DescrizioneRoom() As String
        Get
            Me.CaricaDatiOggettoHardware_ValoriPrecedenti()
            Me.CaricaDatiPostazioneProprietarioOggettoHardware_ValoriPrecedenti()
            If HOO_VP_SwDatiRoomCaricati_internal = False Then
                HOO_VP_SwDatiRoomCaricati_internal = True
                Me.CaricaDatiRoom(GB_SIDOrganizzazione_internal, HOO_VP_SIDArea_internal, HOO_VP_SIDSito_internal, HOO_VP_SIDBuilding_internal, HOO_VP_SIDPiano_internal, _
                                  HOO_VP_SIDRoom_internal, HOO_VP_DescrizioneRoom_internal)
            End If
            Return HOO_VP_DescrizioneRoom_internal
        End Get
    End Property

#End Region

#End Region

#Region " Valori Computer "

    ''' <summary>
    ''' Unlike the other IDs, the workstation key needs only the hardware load. It is the input of
    ''' CaricaDatiPostazioneProprietarioOggettoHardware, not one of its outputs.
    ''' </summary>
    Public ReadOnly Property HOO_SIDPostazioneProprietario() As SqlGuid
        Get
            Me.CaricaDatiOggettoHardware()
            Return HOO_SIDPostazioneProprietario_internal
        End Get
    End Property


    ''' <summary>
    ''' Previous key, filled by CaricaDatiOggettoHardware_ValoriPrecedenti and used as input by the
    ''' previous-values workstation read.
    ''' </summary>
    Public ReadOnly Property HOO_VP_SIDPostazioneProprietario() As SqlGuid
        Get
            Me.CaricaDatiOggettoHardware_ValoriPrecedenti()
            Return HOO_VP_SIDPostazioneProprietario_internal
        End Get
    End Property

#End Region

#Region " Valori Tipo Postazione "

    ''' <summary>
    ''' Type ID comes from the workstation read like the location IDs.
    ''' </summary>
    Public ReadOnly Property HOO_SIDTipoPostazione() As SqlGuid
        Get
            Me.CaricaDatiOggettoHardware()
            Me.CaricaDatiPostazioneProprietarioOggettoHardware()
            Return HOO_SIDTipoPostazione_internal
        End Get
    End Property

    Public ReadOnly Property HOO_VP_SIDTipoPostazione() As SqlGuid
        Get
            Me.CaricaDatiOggettoHardware_ValoriPrecedenti()
            Me.CaricaDatiPostazioneProprietarioOggettoHardware_ValoriPrecedenti()
            Return HOO_VP_SIDTipoPostazione_internal
        End Get
    End Property

#Region " Proprieta' IconaPostazione_Immagine64 "

    ''' <summary>
    ''' Once-only flags for the icon getters, declared in this file, one each for current and
    ''' previous values.
    ''' </summary>
    Private HOO_SwDatiIconaPostazioneCaricata_internal As Boolean = False
    Private HOO_VP_SwDatiIconaPostazioneCaricata_internal As Boolean = False

    Public ReadOnly Property HOO_IconaPostazione_Immagine64() As String
        Get
            ' Calls CaricaDatiPostazione rather than the loaders used elsewhere in this file. The
            ' key is then read through the HOO_SIDPostazioneProprietario property, which itself
            ' runs CaricaDatiOggettoHardware.
            Me.CaricaDatiPostazione()
            If HOO_SwDatiIconaPostazioneCaricata_internal = False Then
                HOO_SwDatiIconaPostazioneCaricata_internal = True
                ' The icon is looked up by object kind TipoOggettoChiamata.Postazione and the
                ' workstation key, so the workstation's icon is returned, not the hardware
                ' object's.
                Me.CaricaImmagine64IconaOggetto(GB_SIDOrganizzazione, TipoOggettoChiamata.Postazione, HOO_SIDPostazioneProprietario, HOO_IconaPostazione_Immagine64_internal)
            End If
            Return HOO_IconaPostazione_Immagine64_internal
        End Get
    End Property

    ''' <summary>
    ''' Previous-value icon: uses CaricaDatiPostazione_ValoriPrecedenti and the previous workstation
    ''' key, with its own flag.
    ''' </summary>
    Public ReadOnly Property HOO_VP_IconaPostazione_Immagine64() As String
        Get
            Me.CaricaDatiPostazione_ValoriPrecedenti()
            If HOO_VP_SwDatiIconaPostazioneCaricata_internal = False Then
                HOO_VP_SwDatiIconaPostazioneCaricata_internal = True
                Me.CaricaImmagine64IconaOggetto(GB_SIDOrganizzazione, TipoOggettoChiamata.Postazione, HOO_VP_SIDPostazioneProprietario, HOO_VP_IconaPostazione_Immagine64_internal)
            End If
            Return HOO_VP_IconaPostazione_Immagine64_internal
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Returns SqlString, unlike the location descriptions, which are String. Resolved once from
    ''' HOO_SIDTipoPostazione_internal.
    ''' </summary>
    Public ReadOnly Property HOO_DescrizioneTipoPostazione() As SqlString
        Get
            Me.CaricaDatiOggettoHardware()
            Me.CaricaDatiPostazioneProprietarioOggettoHardware()
            If HOO_SwDatiTipoPostazioneCaricati_internal = False Then
                HOO_SwDatiTipoPostazioneCaricati_internal = True
                ' Only the organisation and type ID are needed; the type does not depend on the
                ' location chain.
                Me.CaricaDatiTipoPostazione(GB_SIDOrganizzazione_internal, HOO_SIDTipoPostazione_internal, _
                                            HOO_DescrizioneTipoPostazione_internal)
            End If
            Return HOO_DescrizioneTipoPostazione_internal
        End Get
    End Property


    ''' <summary>
    ''' Previous-value mirror, resolved from HOO_VP_SIDTipoPostazione_internal.
    ''' </summary>
    Public ReadOnly Property HOO_VP_DescrizioneTipoPostazione() As SqlString
        Get
            Me.CaricaDatiOggettoHardware_ValoriPrecedenti()
            Me.CaricaDatiPostazioneProprietarioOggettoHardware_ValoriPrecedenti()
            If HOO_VP_SwDatiTipoPostazioneCaricati_internal = False Then
                HOO_VP_SwDatiTipoPostazioneCaricati_internal = True
                Me.CaricaDatiTipoPostazione(GB_SIDOrganizzazione_internal, HOO_VP_SIDTipoPostazione_internal, _
                                            HOO_VP_DescrizioneTipoPostazione_internal)
            End If
            Return HOO_VP_DescrizioneTipoPostazione_internal
        End Get
    End Property

#End Region

#Region " Valori Postazione "

    ''' <summary>
    ''' Plain value getters from here on follow the same two-step load and return the field with no
    ''' further lookup.
    ''' </summary>
    Public ReadOnly Property HOO_MatricolaAziendale() As SqlString
        Get
            Me.CaricaDatiOggettoHardware()
            Me.CaricaDatiPostazioneProprietarioOggettoHardware()
            Return HOO_MatricolaAziendale_internal
        End Get
    End Property


    Public ReadOnly Property HOO_VP_MatricolaAziendale() As SqlString
        Get
            Me.CaricaDatiOggettoHardware_ValoriPrecedenti()
            Me.CaricaDatiPostazioneProprietarioOggettoHardware_ValoriPrecedenti()
            Return HOO_VP_MatricolaAziendale_internal
        End Get
    End Property


    ''' <summary>
    ''' Returned exactly as the workstation read stored it.
    ''' </summary>
    Public ReadOnly Property HOO_Prefisso() As SqlString
        Get
            Me.CaricaDatiOggettoHardware()
            Me.CaricaDatiPostazioneProprietarioOggettoHardware()
            Return HOO_Prefisso_internal
        End Get
    End Property


    Public ReadOnly Property HOO_VP_Prefisso() As SqlString
        Get
            Me.CaricaDatiOggettoHardware_ValoriPrecedenti()
            Me.CaricaDatiPostazioneProprietarioOggettoHardware_ValoriPrecedenti()
            Return HOO_VP_Prefisso_internal
        End Get
    End Property

#End Region

#Region " Valori Postazione Proprietario "

    ''' <summary>
    ''' Short description straight from the workstation read; the extended form below derives from
    ''' it.
    ''' </summary>
    Public ReadOnly Property HOO_DescrizionePostazione() As SqlString
        Get
            Me.CaricaDatiOggettoHardware()
            Me.CaricaDatiPostazioneProprietarioOggettoHardware()
            Return HOO_DescrizionePostazione_internal
        End Get
    End Property


    Public ReadOnly Property HOO_VP_DescrizionePostazione() As SqlString
        Get
            Me.CaricaDatiOggettoHardware_ValoriPrecedenti()
            Me.CaricaDatiPostazioneProprietarioOggettoHardware_ValoriPrecedenti()
            Return HOO_VP_DescrizionePostazione_internal
        End Get
    End Property


    Public ReadOnly Property HOO_Ruolo() As SqlString
        Get
            Me.CaricaDatiOggettoHardware()
            Me.CaricaDatiPostazioneProprietarioOggettoHardware()
            Return HOO_Ruolo_internal
        End Get
    End Property


    Public ReadOnly Property HOO_VP_Ruolo() As SqlString
        Get
            Me.CaricaDatiOggettoHardware_ValoriPrecedenti()
            Me.CaricaDatiPostazioneProprietarioOggettoHardware_ValoriPrecedenti()
            Return HOO_VP_Ruolo_internal
        End Get
    End Property

    ''' <summary>
    ''' Extended description is a copy of HOO_DescrizionePostazione taken on first read. Later reads
    ''' return that copy without consulting the source again.
    ''' </summary>
    Public ReadOnly Property HOO_DescrizioneEstesaPostazione() As SqlString
        Get
            Me.CaricaDatiOggettoHardware()
            Me.CaricaDatiPostazioneProprietarioOggettoHardware()

            If HOO_SwDatiDescrizioneEstesaPostazioneCaricati_internal = False Then
                HOO_SwDatiDescrizioneEstesaPostazioneCaricati_internal = True
                ' Reads through the property, which reruns both loaders; their flags make this a
                ' no-op after the first load.
                HOO_DescrizioneEstesaPostazione_internal = HOO_DescrizionePostazione
            End If
            Return HOO_DescrizioneEstesaPostazione_internal
        End Get
    End Property

    ''' <summary>
    ''' Previous-value mirror, copied from HOO_VP_DescrizionePostazione once.
    ''' </summary>
    Public ReadOnly Property HOO_VP_DescrizioneEstesaPostazione() As SqlString
        Get
            Me.CaricaDatiOggettoHardware_ValoriPrecedenti()
            Me.CaricaDatiPostazioneProprietarioOggettoHardware_ValoriPrecedenti()
            If HOO_VP_SwDatiDescrizioneEstesaPostazioneCaricati_internal = False Then
                HOO_VP_SwDatiDescrizioneEstesaPostazioneCaricati_internal = True
                HOO_VP_DescrizioneEstesaPostazione_internal = HOO_VP_DescrizionePostazione
            End If
            Return HOO_VP_DescrizioneEstesaPostazione_internal
        End Get
    End Property

    ''' <summary>
    ''' Domain user login linked to the workstation, from the same single read.
    ''' </summary>
    Public ReadOnly Property HOO_LoginUtenteDominioAssociato() As SqlString
        Get
            Me.CaricaDatiOggettoHardware()
            Me.CaricaDatiPostazioneProprietarioOggettoHardware()
            Return HOO_LoginUtenteDominioAssociato_internal
        End Get
    End Property

    Public ReadOnly Property HOO_VP_LoginUtenteDominioAssociato() As SqlString
        Get
            Me.CaricaDatiOggettoHardware_ValoriPrecedenti()
            Me.CaricaDatiPostazioneProprietarioOggettoHardware_ValoriPrecedenti()
            Return HOO_VP_LoginUtenteDominioAssociato_internal
        End Get
    End Property
    ''' <summary>
    ''' Builds a data URI on every read, with no caching. For example, bytes {1, 2, 3} give
    ''' "data:image/png;base64,AQID", and an empty array gives the prefix alone. A Nothing array
    ''' makes Convert.ToBase64String throw ArgumentNullException. The String result is converted to
    ''' SqlString implicitly.
    ''' </summary>
    Public ReadOnly Property HOO_ImmagineUtente_Immagine64() As SqlString
        Get
            Me.CaricaDatiOggettoHardware()
            Me.CaricaDatiPostazioneProprietarioOggettoHardware()
            ' The MIME type in the prefix is fixed to PNG.
            Return "data:image/png;base64," & Convert.ToBase64String(HOO_ArrayImmagineUtente_internal)
        End Get
    End Property

    ''' <summary>
    ''' Same encoding over the previous-values image array, rebuilt on each read.
    ''' </summary>
    Public ReadOnly Property HOO_VP_ImmagineUtente_Immagine64() As SqlString
        Get
            Me.CaricaDatiOggettoHardware_ValoriPrecedenti()
            Me.CaricaDatiPostazioneProprietarioOggettoHardware_ValoriPrecedenti()
            Return "data:image/png;base64," & Convert.ToBase64String(HOO_VP_ArrayImmagineUtente_internal)
        End Get
    End Property

    ''' <summary>
    ''' Phone getters below repeat the pattern; values come unchanged from the single workstation
    ''' read.
    ''' </summary>
    Public ReadOnly Property HOO_Telefono() As SqlString
        Get
            Me.CaricaDatiOggettoHardware()
            Me.CaricaDatiPostazioneProprietarioOggettoHardware()
            Return HOO_Telefono_internal
        End Get
    End Property

    Public ReadOnly Property HOO_VP_Telefono() As SqlString
        Get
            Me.CaricaDatiOggettoHardware_ValoriPrecedenti()
            Me.CaricaDatiPostazioneProprietarioOggettoHardware_ValoriPrecedenti()
            Return HOO_VP_Telefono_internal
        End Get
    End Property

    ''' <summary>
    ''' Second phone number; after the first workstation read it costs no further query.
    ''' </summary>
    Public ReadOnly Property HOO_Telefono2() As SqlString
        Get
            Me.CaricaDatiOggettoHardware()
            Me.CaricaDatiPostazioneProprietarioOggettoHardware()
            Return HOO_Telefono2_internal
        End Get
    End Property

    Public ReadOnly Property HOO_VP_Telefono2() As SqlString
        Get
            Me.CaricaDatiOggettoHardware_ValoriPrecedenti()
            Me.CaricaDatiPostazioneProprietarioOggettoHardware_ValoriPrecedenti()
            Return HOO_VP_Telefono2_internal
        End Get
    End Property
    ''' <summary>
    ''' Mobile number from the same read.
    ''' </summary>
    Public ReadOnly Property HOO_TelefonoMobile() As SqlString
        Get
            Me.CaricaDatiOggettoHardware()
            Me.CaricaDatiPostazioneProprietarioOggettoHardware()
            Return HOO_TelefonoMobile_internal
        End Get
    End Property

    Public ReadOnly Property HOO_VP_TelefonoMobile() As SqlString
        Get
            Me.CaricaDatiOggettoHardware_ValoriPrecedenti()
            Me.CaricaDatiPostazioneProprietarioOggettoHardware_ValoriPrecedenti()
            Return HOO_VP_TelefonoMobile_internal
        End Get
    End Property

    ''' <summary>
    ''' Fax number from the same read.
    ''' </summary>
    Public ReadOnly Property HOO_TelefonoFax() As SqlString
        Get
            Me.CaricaDatiOggettoHardware()
            Me.CaricaDatiPostazioneProprietarioOggettoHardware()
            Return HOO_TelefonoFax_internal
        End Get
    End Property

    ''' <summary>
    ''' Previous fax number, loaded through the previous-values chain only.
    ''' </summary>
    Public ReadOnly Property HOO_VP_TelefonoFax() As SqlString
        Get
            Me.CaricaDatiOggettoHardware_ValoriPrecedenti()
            Me.CaricaDatiPostazioneProprietarioOggettoHardware_ValoriPrecedenti()
            Return HOO_VP_TelefonoFax_internal
        End Get
    End Property

#End Region

End Class
