Imports System.Data.SqlTypes


Partial Friend Class OggettoMail

#Region "Properties"

#Region "STC - Postazione Contatto / VP and SP"

''' <summary>
''' Every VP_ getter calls CaricaDatiPostazioneContattoTicketSupporto_ValoriPrecedenti, and
''' every current getter calls CaricaDatiPostazioneContattoTicketSupporto. Each getter calls
''' only the loader for its own set of values.
''' </summary>
ReadOnly Property STC_VP_SIDPiano As SqlGuid
    Get
        Call CaricaDatiPostazioneContattoTicketSupporto_ValoriPrecedenti()
        Return STC_VP_SIDPiano_internal
    End Get
End Property

''' <summary>
''' The description is resolved from the location keys on first read and cached. Later reads
''' skip the lookup.
''' </summary>
ReadOnly Property STC_DescrizionePiano As SqlString
    Get
        ' The record loader must run before the flag check. The area, site, building and floor
        ' keys passed below are fields it fills, so swapping the order would send the lookup
        ' keys that have not been loaded yet.
        Call CaricaDatiPostazioneContattoTicketSupporto()
        If STC_SwDatiPianoCaricati_internal = False Then
            ' The flag is set before the lookup, not after it. The lookup therefore runs at
            ' most once per object, even if it throws or finds no floor. Later reads return
            ' the field as the first attempt left it and never retry.
            STC_SwDatiPianoCaricati_internal = True
            ' The floor is identified by its full path: organization, area, site, building,
            ' then floor. The last argument is the field this getter returns.
            Call CaricaDatiPiano(Me.GB_SIDOrganizzazione_internal, Me.STC_SIDArea_internal, Me.STC_SIDSito_internal, Me.STC_SIDBuilding_internal, Me.STC_SIDPiano_internal, STC_DescrizionePiano_internal)
        End If
        Return STC_DescrizionePiano_internal
    End Get
End Property

ReadOnly Property STC_VP_DescrizionePiano As SqlString
    Get
        Call CaricaDatiPostazioneContattoTicketSupporto_ValoriPrecedenti()
        If STC_VP_SwDatiPianoCaricati_internal = False Then
            STC_VP_SwDatiPianoCaricati_internal = True
            ' The previous-value lookup takes the previous area, site, building and floor
            ' keys. It pairs them with the same organization field that the current set uses.
            ' It has its own flag, so current and previous descriptions are cached apart.
            Call CaricaDatiPiano(Me.GB_SIDOrganizzazione_internal, Me.STC_VP_SIDArea_internal, Me.STC_VP_SIDSito_internal, Me.STC_VP_SIDBuilding_internal, Me.STC_VP_SIDPiano_internal, STC_VP_DescrizionePiano_internal)
        End If
        Return STC_VP_DescrizionePiano_internal
    End Get
End Property

ReadOnly Property STC_SIDRoom As SqlGuid
    Get
        Call CaricaDatiPostazioneContattoTicketSupporto()
        Return STC_SIDRoom_internal
    End Get
End Property

ReadOnly Property STC_VP_SIDRoom As SqlGuid
    Get
        Call CaricaDatiPostazioneContattoTicketSupporto_ValoriPrecedenti()
        Return STC_VP_SIDRoom_internal
    End Get
End Property

ReadOnly Property STC_DescrizioneRoom As SqlString
    Get
        Call CaricaDatiPostazioneContattoTicketSupporto()
        If STC_SwDatiRoomCaricati_internal = False Then
            STC_SwDatiRoomCaricati_internal = True
            ' The room path is the floor path plus the room key. The room has a flag separate
            ' from the floor's, so reading one description does not load the other.
            Call CaricaDatiRoom(Me.GB_SIDOrganizzazione_internal, Me.STC_SIDArea_internal, Me.STC_SIDSito_internal, Me.STC_SIDBuilding_internal, Me.STC_SIDPiano_internal, Me.STC_SIDRoom_internal, STC_DescrizioneRoom_internal)
        End If
        Return STC_DescrizioneRoom_internal
    End Get
End Property

ReadOnly Property STC_VP_DescrizioneRoom As SqlString
    Get
        Call CaricaDatiPostazioneContattoTicketSupporto_ValoriPrecedenti()
        If STC_VP_SwDatiRoomCaricati_internal = False Then
            STC_VP_SwDatiRoomCaricati_internal = True
            ' Uses the previous-value path and the previous-value room flag, independent of
            ' the current room.
            Call CaricaDatiRoom(Me.GB_SIDOrganizzazione_internal, Me.STC_VP_SIDArea_internal, Me.STC_VP_SIDSito_internal, Me.STC_VP_SIDBuilding_internal, Me.STC_VP_SIDPiano_internal, Me.STC_VP_SIDRoom_internal, STC_VP_DescrizioneRoom_internal)
        End If
        Return STC_VP_DescrizioneRoom_internal
    End Get
End Property


''' <summary>
''' Imposta o recupera l'ID della postazione contatto.
''' </summary>
''' <value>L'ID della postazione contatto da impostare.</value>
''' <returns>L'ID della postazione contatto.</returns>
ReadOnly Property STC_SIDPostazioneContatto() As SqlGuid

    Get

        ' This getter calls no loader and returns the field as it stands. Code that needs the
        ' record loaded, such as the icon getter, calls the loader first itself.
        Return STC_SIDPostazioneContatto_internal

    End Get


End Property


''' <summary>
''' Imposta o recupera il SIDPostazioneContatto Precedente.
''' </summary>
''' <value>Il SIDPostazioneContatto Precedente da impostare.</value>
''' <returns>Il SIDPostazioneContatto Precedente.</returns>
ReadOnly Property STC_VP_SIDPostazioneContatto() As SqlGuid

    Get

        ' Like the current SID, this calls no loader. The value is whatever the field already
        ' holds.
        Return STC_VP_SIDPostazioneContatto_internal

    End Get


End Property


''' <summary>
''' Imposta o recupera l'ID del tipo di postazione.
''' </summary>
''' <value>L'ID del tipo di postazione da impostare.</value>
''' <returns>L'ID del tipo di postazione.</returns>
ReadOnly Property STC_SIDTipoPostazione() As SqlGuid

    Get

        Call Me.CaricaDatiPostazioneContattoTicketSupporto()
        Return STC_SIDTipoPostazione_internal

    End Get


End Property

''' <summary>
''' The type SID is returned as loaded. The type description is resolved separately, in
''' STC_VP_DescrizioneTipoPostazione.
''' </summary>
ReadOnly Property STC_VP_SIDTipoPostazione() As SqlGuid

    Get

        Call Me.CaricaDatiPostazioneContattoTicketSupporto_ValoriPrecedenti()
        Return STC_VP_SIDTipoPostazione_internal

    End Get


End Property

Private STC_SwIconaPostazioneCaricata_internal As Boolean = False
Private STC_VP_SwIconaPostazioneCaricata_internal As Boolean = False

ReadOnly Property STC_IconaPostazione_Immagine64() As String

    Get

        Call Me.CaricaDatiPostazioneContattoTicketSupporto()
        If Me.STC_SwIconaPostazioneCaricata_internal = False Then
            Me.STC_SwIconaPostazioneCaricata_internal = True
            ' The icon is looked up by the workstation SID with object type
            ' POSTAZIONE_CONTATTO, not by SIDTipoPostazione. If the SID is Null, CType to Guid
            ' throws SqlNullValueException. The flag is already True by then, so later reads
            ' return the field without trying again.
            Call Me.CaricaImmagine64IconaOggetto(Me.GB_SIDOrganizzazione, TipoOggettoChiamata.POSTAZIONE, CType(Me.STC_SIDPostazioneContatto, Guid), Me.STC_IconaPostazione_Immagine64_internal)
        End If
        Return Me.STC_IconaPostazione_Immagine64_internal

    End Get

End Property

ReadOnly Property STC_VP_IconaPostazione_Immagine64() As String

    Get

        Call Me.CaricaDatiPostazioneContattoTicketSupporto_ValoriPrecedenti()
        If Me.STC_VP_SwIconaPostazioneCaricata_internal = False Then
            Me.STC_VP_SwIconaPostazioneCaricata_internal = True
            ' The previous icon is keyed on the previous workstation SID. It throws
            ' SqlNullValueException in the same way when that SID is Null.
            Call Me.CaricaImmagine64IconaOggetto(Me.GB_SIDOrganizzazione, TipoOggettoChiamata.POSTAZIONE, CType(Me.STC_VP_SIDPostazioneContatto, Guid), Me.STC_VP_IconaPostazione_Immagine64_internal)
        End If
        Return Me.STC_VP_IconaPostazione_Immagine64_internal

    End Get

End Property


''' <summary>
''' Imposta o recupera la descrizione della postazione contatto.
''' </summary>
''' <value>La descrizione della postazione contatto.</value>
''' <returns>La descrizione della postazione contatto.</returns>
ReadOnly Property STC_DescrizioneTipoPostazione() As SqlString

    Get

        Call Me.CaricaDatiPostazioneContattoTicketSupporto()
        If Me.STC_SwDatiTipoPostazioneCaricati_internal = False Then
            Me.STC_SwDatiTipoPostazioneCaricati_internal = True
            ' The type description is looked up by organization and workstation type SID, both
            ' of which the loader above fills.
            Call Me.CaricaDatiTipoPostazione(Me.GB_SIDOrganizzazione_internal, Me.STC_SIDTipoPostazione_internal, Me.STC_DescrizioneTipoPostazione_internal)
        End If
        Return Me.STC_DescrizioneTipoPostazione_internal

    End Get
End Property

ReadOnly Property STC_VP_DescrizioneTipoPostazione() As SqlString

    Get

        Call Me.CaricaDatiPostazioneContattoTicketSupporto_ValoriPrecedenti()
        If Me.STC_VP_SwDatiTipoPostazioneCaricati_internal = False Then
            Me.STC_VP_SwDatiTipoPostazioneCaricati_internal = True
            ' The previous type description uses the previous type SID but the same
            ' organization field as the current one.
            Call Me.CaricaDatiTipoPostazione(Me.GB_SIDOrganizzazione_internal, Me.STC_VP_SIDTipoPostazione_internal, Me.STC_VP_DescrizioneTipoPostazione_internal)
        End If
        Return Me.STC_VP_DescrizioneTipoPostazione_internal

    End Get
End Property


''' <summary>
''' Imposta o recupera la matricola aziendale.
''' </summary>
''' <value>matricola aziendale.</value>
''' <returns>matricola aziendale.</returns>
ReadOnly Property STC_MatricolaAziendale() As SqlString

    Get

        Call Me.CaricaDatiPostazioneContattoTicketSupporto()
        Return Me.STC_MatricolaAziendale_internal

    End Get
End Property

ReadOnly Property STC_VP_MatricolaAziendale() As SqlString

    Get

        Call Me.CaricaDatiPostazioneContattoTicketSupporto_ValoriPrecedenti()
        Return Me.STC_VP_MatricolaAziendale_internal

    End Get
End Property


''' <summary>
''' Imposta o recupera il prefisso con il quale risponderà dopo l'apertura di un ticket.
''' </summary>
''' <value>Il prefisso che risponderà dopo l'apertura di un ticket.</value>
''' <returns>Il prefisso che risponderà dopo l'apertura di un ticket.</returns>
ReadOnly Property STC_Prefisso() As SqlString

    Get

        Call Me.CaricaDatiPostazioneContattoTicketSupporto()
        Return Me.STC_Prefisso_internal

    End Get

End Property

ReadOnly Property STC_VP_Prefisso() As SqlString

    Get

        Call Me.CaricaDatiPostazioneContattoTicketSupporto_ValoriPrecedenti()
        Return Me.STC_VP_Prefisso_internal

    End Get

End Property


''' <summary>
''' Imposta o recupera la descrizione specifica all'interno del gruppo della postazione.
''' </summary>
''' <value>La descrizione della postazione.</value>
''' <returns>La descrizione della postazione.</returns>
ReadOnly Property STC_DescrizionePostazione() As SqlString

    Get

        Call Me.CaricaDatiPostazioneContattoTicketSupporto()
        Return Me.STC_DescrizionePostazione_internal

    End Get

End Property

ReadOnly Property STC_VP_DescrizionePostazione() As SqlString

    Get

        Call Me.CaricaDatiPostazioneContattoTicketSupporto_ValoriPrecedenti()
        Return STC_VP_DescrizionePostazione_internal

    End Get

End Property


''' <summary>
''' Imposta o recupera il ruolo della postazione.
''' </summary>
''' <value>Il ruolo della postazione.</value>
''' <returns>Il ruolo della postazione.</returns>
ReadOnly Property STC_Ruolo() As SqlString

    Get

        Call Me.CaricaDatiPostazioneContattoTicketSupporto()
        Return Me.STC_Ruolo_internal

    End Get

End Property

ReadOnly Property STC_VP_Ruolo() As SqlString

    Get

        Call Me.CaricaDatiPostazioneContattoTicketSupporto_ValoriPrecedenti()
        Return Me.STC_VP_Ruolo_internal

    End Get

End Property


''' <summary>
''' Imposta o recupera la descrizione completa della Postazione. 
''' </summary>
''' <value>La descrizione estesa della postazione.</value>
''' <returns>La descrizione estesa della postazione.</returns>
ReadOnly Property STC_DescrizioneEstesaPostazione() As SqlString

    Get

        Call Me.CaricaDatiPostazioneContattoTicketSupporto()
        If Me.STC_SwDatiDescrizioneEstesaPostazioneCaricati_internal = False Then
            Me.STC_SwDatiDescrizioneEstesaPostazioneCaricati_internal = True
            ' The extended description is a copy of STC_DescrizionePostazione taken at first
            ' read and cached under its own flag. The copy goes through the property, which
            ' calls the record loader once more before returning the field.
            Me.STC_DescrizioneEstesaPostazione_internal = Me.STC_DescrizionePostazione
        End If
        Return Me.STC_DescrizioneEstesaPostazione_internal

    End Get

End Property

ReadOnly Property STC_VP_DescrizioneEstesaPostazione() As SqlString

    Get

        Call Me.CaricaDatiPostazioneContattoTicketSupporto_ValoriPrecedenti()
        If Me.STC_VP_SwDatiDescrizioneEstesaPostazioneCaricati_internal = False Then
            Me.STC_VP_SwDatiDescrizioneEstesaPostazioneCaricati_internal = True
            ' Copies the previous short description once. It is cached under the
            ' previous-value flag and not recomputed on later reads.
            Me.STC_VP_DescrizioneEstesaPostazione_internal = Me.STC_VP_DescrizionePostazione
        End If
        Return Me.STC_VP_DescrizioneEstesaPostazione_internal

    End Get

End Property


''' <summary>
''' Imposta o recupera la login dell'utente di dominio associato al contatto.
''' </summary>
''' <value>La login dell'utente di dominio associato al contatto.</value>
''' <returns>La login dell'utente di dominio associato al contatto.</returns>
ReadOnly Property STC_LoginUtenteDominioAssociato() As SqlString

    Get

        Call Me.CaricaDatiPostazioneContattoTicketSupporto()
        Return Me.STC_LoginUtenteDominioAssociato_internal

    End Get
End Property

ReadOnly Property STC_VP_LoginUtenteDominioAssociato() As SqlString

    Get

        Call Me.CaricaDatiPostazioneContattoTicketSupporto_ValoriPrecedenti()
        Return Me.STC_VP_LoginUtenteDominioAssociato_internal

    End Get
End Property

ReadOnly Property STC_ImmagineUtente_Immagine64() As SqlString

    Get

        Call Me.CaricaDatiPostazioneContattoTicketSupporto()
        ' The prefix always declares PNG, whatever format the stored bytes are in. If the
        ' array is Nothing, Convert.ToBase64String throws ArgumentNullException. An empty
        ' array gives the prefix with no payload. The String result converts implicitly to
        ' SqlString, so this getter never returns SqlString.Null.
        Return "data:image/png;base64," + Convert.ToBase64String(Me.STC_ArrayImmagineUtente_internal)

    End Get
End Property

ReadOnly Property STC_VP_ImmagineUtente_Immagine64() As SqlString

    Get

        Call Me.CaricaDatiPostazioneContattoTicketSupporto_ValoriPrecedenti()
        ' Works the same way as the current-image getter, on the previous-value array: Nothing
        ' throws ArgumentNullException, an empty array gives the bare prefix, and the result
        ' is never SqlString.Null.
        Return "data:image/png;base64," + Convert.ToBase64String(Me.STC_VP_ArrayImmagineUtente_internal)

    End Get

End Property


''' <summary>
''' Imposta o recupera il telefono della postazione contatto.
''' </summary>
''' <value>Il telefono della postazione contatto.</value>
''' <returns>Il telefono tipo della postazione contatto.</returns>
ReadOnly Property STC_Telefono() As SqlString

    Get

        Call Me.CaricaDatiPostazioneContattoTicketSupporto()
        Return Me.STC_Telefono_internal

    End Get

End Property

ReadOnly Property STC_VP_Telefono() As SqlString

    Get

        Call Me.CaricaDatiPostazioneContattoTicketSupporto_ValoriPrecedenti()
        Return Me.STC_VP_Telefono_internal

    End Get

End Property


''' <summary>
''' Imposta o recupera il telefono2 della postazione contatto.
''' </summary>
''' <value>Il telefono della postazione contatto.</value>
''' <returns>Il telefono tipo della postazione contatto.</returns>
ReadOnly Property STC_Telefono2() As SqlString

    Get

        Call Me.CaricaDatiPostazioneContattoTicketSupporto()
        Return Me.STC_Telefono2_internal

    End Get

End Property

ReadOnly Property STC_VP_Telefono2() As SqlString

    Get

        Call Me.CaricaDatiPostazioneContattoTicketSupporto_ValoriPrecedenti()
        Return Me.STC_VP_Telefono2_internal

    End Get

End Property


''' <summary>
''' Imposta o recupera il telefono Mobile della postazione contatto.
''' </summary>
''' <value>Il telefono della postazione contatto.</value>
''' <returns>Il telefono tipo della postazione contatto.</returns>
ReadOnly Property STC_TelefonoMobile() As SqlString

    Get

        Call Me.CaricaDatiPostazioneContattoTicketSupporto()
        Return Me.STC_TelefonoMobile_internal

    End Get

End Property

ReadOnly Property STC_VP_TelefonoMobile() As SqlString

    Get

        Call Me.CaricaDatiPostazioneContattoTicketSupporto_ValoriPrecedenti()
        Return Me.STC_VP_TelefonoMobile_internal

    End Get

End Property


''' <summary>
''' Imposta o recupera il telefono Fax della postazione contatto.
''' </summary>
''' <value>Il telefono della postazione contatto.</value>
''' <returns>Il telefono tipo della postazione contatto.</returns>
ReadOnly Property STC_TelefonoFax() As SqlString

    Get

        Call Me.CaricaDatiPostazioneContattoTicketSupporto()
        Return Me.STC_TelefonoFax_internal

    End Get

End Property

ReadOnly Property STC_VP_TelefonoFax() As SqlString

    Get

        Call Me.CaricaDatiPostazioneContattoTicketSupporto_ValoriPrecedenti()
        Return Me.STC_VP_TelefonoFax_internal

    End Get

End Property


''' <summary>
''' Imposta o recupera il telefono Abitazione della postazione contatto.
''' </summary>
''' <value>Il telefono della postazione contatto.</value>
''' <returns>Il telefono tipo della postazione contatto.</returns>
ReadOnly Property STC_TelefonoAbitazione() As SqlString

    Get

        Call Me.CaricaDatiPostazioneContattoTicketSupporto()
        Return Me.STC_TelefonoAbitazione_internal

    End Get

End Property

ReadOnly Property STC_VP_TelefonoAbitazione() As SqlString

    Get

        Call Me.CaricaDatiPostazioneContattoTicketSupporto_ValoriPrecedenti()
        Return Me.STC_VP_TelefonoAbitazione_internal

    End Get

End Property


''' <summary>
''' Imposta o recupera il telefono Abitazione della postazione contatto.
''' </summary>
''' <value>Il telefono della postazione contatto.</value>
''' <returns>Il telefono tipo della postazione contatto.</returns>
ReadOnly Property STC_TelefonoAbitazione2() As SqlString

    Get

        Call Me.CaricaDatiPostazioneContattoTicketSupporto()
        Return Me.STC_TelefonoAbitazione2_internal

    End Get

End Property

ReadOnly Property STC_VP_TelefonoAbitazione2() As SqlString

    Get

        Call Me.CaricaDatiPostazioneContattoTicketSupporto_ValoriPrecedenti()
        Return Me.STC_VP_TelefonoAbitazione2_internal

    End Get

End Property


''' <summary>
''' Imposta o recupera la eMail della postazione contatto.
''' </summary>
''' <value>La eMail della postazione contatto.</value>
''' <returns>La eMail della postazione contatto.</returns>
ReadOnly Property STC_eMail() As SqlString

    Get

        Call Me.CaricaDatiPostazioneContattoTicketSupporto()
        Return Me.STC_eMail_internal

    End Get

End Property

ReadOnly Property STC_VP_eMail() As SqlString

    Get

        Call Me.CaricaDatiPostazioneContattoTicketSupporto_ValoriPrecedenti()
        Return Me.STC_VP_eMail_internal

    End Get

End Property


''' <summary>
''' Imposta o recupera il nome del dipartimento della postazione contatto.
''' </summary>
''' <value>Il nome del dipartimento della postazione contatto.</value>
''' <returns>Il nome del dipartimento della postazione contatto.</returns>
ReadOnly Property STC_Dipartimento() As SqlString

    Get

        Call Me.CaricaDatiPostazioneContattoTicketSupporto()
        Return Me.STC_Dipartimento_internal

    End Get

End Property

ReadOnly Property STC_VP_Dipartimento() As SqlString

    Get

        Call Me.CaricaDatiPostazioneContattoTicketSupporto_ValoriPrecedenti()
        Return Me.STC_VP_Dipartimento_internal

    End Get

End Property


''' <summary>
''' Imposta o recupera le note.
''' </summary>
''' <value>Le note.</value>
''' <returns>Le note.</returns>
ReadOnly Property STC_NotePostazione() As SqlString

    Get

        Call Me.CaricaDatiPostazioneContattoTicketSupporto()
        Return Me.STC_NotePostazione_internal

    End Get

End Property

ReadOnly Property STC_VP_NotePostazione() As SqlString

    Get

        Call Me.CaricaDatiPostazioneContattoTicketSupporto_ValoriPrecedenti()
        Return Me.STC_VP_NotePostazione_internal

    End Get

End Property


''' <summary>
''' Imposta o recupera il codice del centro di costo.
''' </summary>
''' <value>Il codice del centro di costo.</value>
''' <returns>Il codice del centro di costo.</returns>
ReadOnly Property STC_SIDCentroCosto() As SqlGuid

    Get

        Call Me.CaricaDatiPostazioneContattoTicketSupporto()
        Return Me.STC_SIDCentroCosto_internal

    End Get

End Property

ReadOnly Property STC_VP_SIDCentroCosto() As SqlGuid

    Get

        Call Me.CaricaDatiPostazioneContattoTicketSupporto_ValoriPrecedenti()
        Return Me.STC_VP_SIDCentroCosto_internal

    End Get

End Property


''' <summary>
''' Imposta o recupera la descrizione del centro di costo.
''' </summary>
''' <value>La descrizione del centro di costo.</value>
''' <returns>La descrizione del centro di costo.</returns>
ReadOnly Property STC_DescrizioneCentroCosto() As SqlString

    Get

        Call Me.CaricaDatiPostazioneContattoTicketSupporto()
        If Me.STC_SwDatiCentroCostoCaricati_internal = False Then
            Me.STC_SwDatiCentroCostoCaricati_internal = True
            ' The cost centre description is looked up by organization and cost centre SID. It
            ' is loaded at most once, even when the lookup fails.
            Call Me.CaricaDatiCentroCosto(Me.GB_SIDOrganizzazione_internal, Me.STC_SIDCentroCosto_internal, Me.STC_DescrizioneCentroCosto_internal)
        End If
        Return Me.STC_DescrizioneCentroCosto_internal
    End Get
End Property

ReadOnly Property STC_VP_DescrizioneCentroCosto() As SqlString

    Get

        Call Me.CaricaDatiPostazioneContattoTicketSupporto_ValoriPrecedenti()
        If Me.STC_VP_SwDatiCentroCostoCaricati_internal = False Then
            Me.STC_VP_SwDatiCentroCostoCaricati_internal = True
            ' The previous cost centre description has its own flag, so it is cached apart
            ' from the current one.
            Call Me.CaricaDatiCentroCosto(Me.GB_SIDOrganizzazione_internal, Me.STC_VP_SIDCentroCosto_internal, Me.STC_VP_DescrizioneCentroCosto_internal)
        End If
        Return Me.STC_VP_DescrizioneCentroCosto_internal

    End Get

End Property


''' <summary>
''' Imposta o recupera il codice del centro di sub-costo.
''' </summary>
''' <value>Il codice del centro di sub-costo.</value>
''' <returns>Il codice del centro di sub-costo.</returns>
ReadOnly Property STC_SIDCentroSubCosto() As SqlGuid

    Get

        Call Me.CaricaDatiPostazioneContattoTicketSupporto()
        Return Me.STC_SIDCentroSubCosto_internal

    End Get

End Property

ReadOnly Property STC_VP_SIDCentroSubCosto() As SqlGuid

    Get

        Call Me.CaricaDatiPostazioneContattoTicketSupporto_ValoriPrecedenti()
        Return Me.STC_VP_SIDCentroSubCosto_internal

    End Get

End Property


''' <summary>
''' Imposta o recupera la descrizione del centro di sub-costo.
''' </summary>
''' <value>La descrizione del centro di sub-costo.</value>
''' <returns>La descrizione del centro di sub-costo.</returns>
ReadOnly Property STC_DescrizioneCentroSubCosto() As SqlString

    Get

        Call Me.CaricaDatiPostazioneContattoTicketSupporto()
        If Me.STC_SwDatiCentroSubCostoCaricati_internal = False Then
            Me.STC_SwDatiCentroSubCostoCaricati_internal = True
            ' A sub cost centre is looked up under its parent, so the lookup needs both the
            ' cost centre and the sub cost centre SID of the current set.
            Call Me.CaricaDatiCentroSubCosto(Me.GB_SIDOrganizzazione_internal, Me.STC_SIDCentroCosto_internal, Me.STC_SIDCentroSubCosto_internal, Me.STC_DescrizioneCentroSubCosto_internal)
        End If
        Return Me.STC_DescrizioneCentroSubCosto_internal

    End Get

End Property

ReadOnly Property STC_VP_DescrizioneCentroSubCosto() As SqlString

    Get

        Call Me.CaricaDatiPostazioneContattoTicketSupporto_ValoriPrecedenti()
        If Me.STC_VP_SwDatiCentroSubCostoCaricati_internal = False Then
            Me.STC_VP_SwDatiCentroSubCostoCaricati_internal = True
            ' Uses the previous parent cost centre together with the previous sub cost centre.
            ' It never mixes current and previous keys.
            Call Me.CaricaDatiCentroSubCosto(Me.GB_SIDOrganizzazione_internal, Me.STC_VP_SIDCentroCosto_internal, Me.STC_VP_SIDCentroSubCosto_internal, Me.STC_VP_DescrizioneCentroSubCosto_internal)
        End If
        Return Me.STC_VP_DescrizioneCentroSubCosto_internal

    End Get

End Property


''' <summary>
''' Imposta o recupera il codice del centro di sub-centro di costo.
''' </summary>
''' <value>Il codice del centro di sub-centro di costo.</value>
''' <returns>Il codice del centro di sub-centro di costo.</returns>
ReadOnly Property STC_SIDCentroSubSubCosto() As SqlGuid

    Get

        Call Me.CaricaDatiPostazioneContattoTicketSupporto()
        Return Me.STC_SIDCentroSubSubCosto_internal

    End Get

End Property

ReadOnly Property STC_VP_SIDCentroSubSubCosto() As SqlGuid

    Get

        Call Me.CaricaDatiPostazioneContattoTicketSupporto_ValoriPrecedenti()
        Return Me.STC_VP_SIDCentroSubSubCosto_internal

    End Get

End Property


''' <summary>
''' Imposta o recupera la descrizione del centro di sub-centro di costo.
''' </summary>
''' <value>La descrizione del centro di sub-centro di costo.</value>
''' <returns>La descrizione del centro di sub-centro di costo.</returns>
ReadOnly Property STC_DescrizioneCentroSubSubCosto() As SqlString

    Get

        Call Me.CaricaDatiPostazioneContattoTicketSupporto()
        If Me.STC_SwDatiCentroSubSubCostoCaricati_internal = False Then
            Me.STC_SwDatiCentroSubSubCostoCaricati_internal = True
            ' A sub-sub cost centre is looked up through its whole chain: cost centre, sub
            ' cost centre, then its own SID.
            Call Me.CaricaDatiCentroSubSubCosto(Me.GB_SIDOrganizzazione_internal, Me.STC_SIDCentroCosto_internal, Me.STC_SIDCentroSubCosto_internal, Me.STC_SIDCentroSubSubCosto_internal, Me.STC_DescrizioneCentroSubSubCosto_internal)
        End If
        Return Me.STC_DescrizioneCentroSubSubCosto_internal

    End Get

End Property

ReadOnly Property STC_VP_DescrizioneCentroSubSubCosto() As SqlString

    Get

        Call Me.CaricaDatiPostazioneContattoTicketSupporto_ValoriPrecedenti()
        If Me.STC_VP_SwDatiCentroSubSubCostoCaricati_internal = False Then
            Me.STC_VP_SwDatiCentroSubSubCostoCaricati_internal = True
            ' Passes the previous-value chain of all three cost centre levels.
            Call Me.CaricaDatiCentroSubSubCosto(Me.GB_SIDOrganizzazione_internal, Me.STC_VP_SIDCentroCosto_internal, Me.STC_VP_SIDCentroSubCosto_internal, Me.STC_VP_SIDCentroSubSubCosto_internal, Me.STC_VP_DescrizioneCentroSubSubCosto_internal)
        End If
        Return Me.STC_VP_DescrizioneCentroSubSubCosto_internal

    End Get

End Property


''' <summary>
''' Imposta o recupera una flag per determinare se la postazione dovrà ricevere supporto nella AreaTool.
''' </summary>
''' <value>Una flag per determinare se la postazione dovrà ricevere supporto nella AreaTool.</value>
''' <returns>Una flag per determinare se la postazione dovrà ricevere supporto nella AreaTool.</returns>
ReadOnly Property STC_AttivaAssistenza() As SqlBoolean

    Get

        ' SqlBoolean has a Null state besides True and False. Test it with IsTrue or IsFalse,
        ' because converting a Null value to Boolean throws SqlNullValueException.
        Call Me.CaricaDatiPostazioneContattoTicketSupporto()
        Return Me.STC_AttivaAssistenza_internal

    End Get

End Property

''' <summary>
''' The previous flag may also be Null, so test it with IsTrue or IsFalse as well.
''' </summary>
ReadOnly Property STC_VP_AttivaAssistenza() As SqlBoolean

    Get

        Call Me.CaricaDatiPostazioneContattoTicketSupporto_ValoriPrecedenti()
        Return Me.STC_VP_AttivaAssistenza_internal

    End Get

End Property


''' <summary>
''' Imposta o recupera il flag che determina se l'aggiornamento dai wizard è automatico.
''' </summary>
''' <value>La flag che determina se l'aggiornamento dai wizard è automatico.</value>
''' <returns>La flag che determina se l'aggiornamento dai wizard è automatico.</returns>
ReadOnly Property STC_AttivaAggiornamentoAutomatico() As SqlBoolean

    Get

        ' Also a SqlBoolean and may be Null. Converting it to Boolean throws
        ' SqlNullValueException when it is Null.
        Call Me.CaricaDatiPostazioneContattoTicketSupporto()
        Return Me.STC_AttivaAggiornamentoAutomatico_internal

    End Get

End Property

ReadOnly Property STC_VP_AttivaAggiornamentoAutomatico() As SqlBoolean

    Get

        Call Me.CaricaDatiPostazioneContattoTicketSupporto_ValoriPrecedenti()
        Return Me.STC_VP_AttivaAggiornamentoAutomatico_internal

    End Get

End Property


''' <summary>
''' Imposta o recupera la data dell'ultimo aggiornamento automatico.
''' </summary>
''' <value>La data dell'ultimo aggiornamento automatico.</value>
''' <returns>La data dell'ultimo aggiornamento automatico.</returns>
ReadOnly Property STC_DataUltimoAggiornamentoAutomatico() As SqlDateTime

    Get

        ' SqlDateTime can be Null. Reading Value on a Null instance throws
        ' SqlNullValueException, so check IsNull first.
        Call Me.CaricaDatiPostazioneContattoTicketSupporto()
        Return Me.STC_DataUltimoAggiornamentoAutomatico_internal

    End Get

End Property

ReadOnly Property STC_VP_DataUltimoAggiornamentoAutomatico() As SqlDateTime

    Get

        Call Me.CaricaDatiPostazioneContattoTicketSupporto_ValoriPrecedenti()
        Return Me.STC_VP_DataUltimoAggiornamentoAutomatico_internal

    End Get

End Property


''' <summary>
''' Impost oo recupera il SID del fornitore di supporto.
''' </summary>
''' <value>Il SID del fornitore di supporto.</value>
''' <returns>il SID del fornitore di supporto.</returns>
ReadOnly Property STC_SIDFornitoreSupporto() As SqlGuid

    Get

        Call Me.CaricaDatiPostazioneContattoTicketSupporto()
        Return Me.STC_SIDFornitoreSupporto_internal

    End Get

End Property

ReadOnly Property STC_VP_SIDFornitoreSupporto() As SqlGuid

    Get

        Call Me.CaricaDatiPostazioneContattoTicketSupporto_ValoriPrecedenti()
        Return Me.STC_VP_SIDFornitoreSupporto_internal

    End Get

End Property


''' <summary>
''' Imposta o recupera la descrizione di fornitore di supporto.
''' </summary>
''' <value>La descrizione del fornitore di supporto.</value>
''' <returns>La descrizione del fornitore di supporto.</returns>
ReadOnly Property STC_DescrizioneFornitoreSupporto() As SqlString

    Get

        Call Me.CaricaDatiPostazioneContattoTicketSupporto()
        If Me.STC_SwDatiFornitoreSupportoCaricati_internal = False Then
            Me.STC_SwDatiFornitoreSupportoCaricati_internal = True
            ' One call fills six supplier fields: description, address, phone, e-mail, web
            ' site and notes. The flag is shared with the address and phone getters, so
            ' whichever of them is read first loads the supplier for all, and the supplier is
            ' queried at most once for the current set.
            Call Me.CaricaDatiFornitore(Me.GB_SIDOrganizzazione_internal, Me.STC_SIDFornitoreSupporto_internal, Me.STC_DescrizioneFornitoreSupporto_internal, Me.STC_IndirizzoFornitoreSupporto_internal, Me.STC_TelefonoFornitoreSupporto_internal, Me.STC_eMailFornitoreSupporto_internal, Me.STC_SitoWebFornitoreSupporto_internal, Me.STC_NoteFornitoreSupporto_internal)
        End If
        Return Me.STC_DescrizioneFornitoreSupporto_internal

    End Get

End Property

ReadOnly Property STC_VP_DescrizioneFornitoreSupporto() As SqlString

    Get

        Call Me.CaricaDatiPostazioneContattoTicketSupporto_ValoriPrecedenti()
        If Me.STC_VP_SwDatiFornitoreSupportoCaricati_internal = False Then
            Me.STC_VP_SwDatiFornitoreSupportoCaricati_internal = True
            ' The previous supplier has its own flag and its own six fields. Loading it does
            ' not mark the current supplier as loaded, and loading the current one does not
            ' mark this one.
            Call Me.CaricaDatiFornitore(Me.GB_SIDOrganizzazione_internal, Me.STC_VP_SIDFornitoreSupporto_internal, Me.STC_VP_DescrizioneFornitoreSupporto_internal, Me.STC_VP_IndirizzoFornitoreSupporto_internal, Me.STC_VP_TelefonoFornitoreSupporto_internal, Me.STC_VP_eMailFornitoreSupporto_internal, Me.STC_VP_SitoWebFornitoreSupporto_internal, Me.STC_VP_NoteFornitoreSupporto_internal)
        End If
        Return Me.STC_VP_DescrizioneFornitoreSupporto_internal

    End Get

End Property


''' <summary>
''' Imposta o recupera l'indirizzo del fornitore di supporto.
''' </summary>
''' <value>L'indirizzo del fornitore di supporto.</value>
''' <returns>L'indirizzo del fornitore di supporto.</returns>
ReadOnly Property STC_IndirizzoFornitoreSupporto() As SqlString

    Get

        Call Me.CaricaDatiPostazioneContattoTicketSupporto()
        If Me.STC_SwDatiFornitoreSupportoCaricati_internal = False Then
            Me.STC_SwDatiFornitoreSupportoCaricati_internal = True
            ' This is the same call as in STC_DescrizioneFornitoreSupporto, under the same
            ' flag. If the argument list changes, the three copies must change together, or
            ' the supplier fields will depend on which getter ran first.
            Call Me.CaricaDatiFornitore(Me.GB_SIDOrganizzazione_internal, Me.STC_SIDFornitoreSupporto_internal, Me.STC_DescrizioneFornitoreSupporto_internal, Me.STC_IndirizzoFornitoreSupporto_internal, Me.STC_TelefonoFornitoreSupporto_internal, Me.STC_eMailFornitoreSupporto_internal, Me.STC_SitoWebFornitoreSupporto_internal, Me.STC_NoteFornitoreSupporto_internal)
        End If
        Return Me.STC_IndirizzoFornitoreSupporto_internal

    End Get

End Property

ReadOnly Property STC_VP_IndirizzoFornitoreSupporto() As SqlString

    Get

        Call Me.CaricaDatiPostazioneContattoTicketSupporto_ValoriPrecedenti()
        If Me.STC_VP_SwDatiFornitoreSupportoCaricati_internal = False Then
            Me.STC_VP_SwDatiFornitoreSupportoCaricati_internal = True
            ' This is the same call as in STC_VP_DescrizioneFornitoreSupporto, under the same
            ' previous-value flag. Change both copies together.
            Call Me.CaricaDatiFornitore(Me.GB_SIDOrganizzazione_internal, Me.STC_VP_SIDFornitoreSupporto_internal, Me.STC_VP_DescrizioneFornitoreSupporto_internal, Me.STC_VP_IndirizzoFornitoreSupporto_internal, Me.STC_VP_TelefonoFornitoreSupporto_internal, Me.STC_VP_eMailFornitoreSupporto_internal, Me.STC_VP_SitoWebFornitoreSupporto_internal, Me.STC_VP_NoteFornitoreSupporto_internal)
        End If
        Return Me.STC_VP_IndirizzoFornitoreSupporto_internal

    End Get

End Property


''' <summary>
''' Imposta o recupera il telefono del fornitore di supporto.
''' </summary>
''' <value>Il telefono del fornitore di supporto.</value>
''' <returns>Il telefono del fornitore di supporto.</returns>
ReadOnly Property STC_TelefonoFornitoreSupporto() As SqlString

    Get

        Call Me.CaricaDatiPostazioneContattoTicketSupporto()
        If Me.STC_SwDatiFornitoreSupportoCaricati_internal = False Then
            Me.STC_SwDatiFornitoreSupportoCaricati_internal = True
            ' This is the third copy of the supplier load, under the same shared flag. Keep
            ' its arguments identical to the description and address getters.
            Call Me.CaricaDatiFornitore(Me.GB_SIDOrganizzazione_internal, Me.STC_SIDFornitoreSupporto_internal, Me.STC_DescrizioneFornitoreSupporto_internal, Me.STC_IndirizzoFornitoreSupporto_internal, Me.STC_TelefonoFornitoreSupporto_internal, Me.STC_eMailFornitoreSupporto_internal, Me.STC_SitoWebFornitoreSupporto_internal, Me.STC_NoteFornitoreSupporto_internal)
        End If
        Return Me.STC_TelefonoFornitoreSupporto_internal

    End Get

End Property

#End Region

#End Region

End Class
