Option Explicit On
Imports System.Xml.Serialization
Imports System.ComponentModel

Partial Class OggettoMail

#Region " Servizio Enterprise "

    ''' <summary>
    ''' Specifica quale Centro di Costo al quale il servizio di richiesta assistenza deve accedere.
    ''' </summary>
    Public ReadOnly Property ES_SIDCentroCosto() As SqlTypes.SqlGuid
        Get
            ' The loader runs before the backing field is read, so the value returned is the one
            ' the load sets. Every ES_ getter in this region follows this order, and reading an
            ' ES_..._internal field directly skips the load.
            CaricaDatiServizioEnterprise()
            ES_SIDCentroCosto = ES_SIDCentroCosto_internal
        End Get
    End Property
    ''' <summary>
    ''' Specifica quale Centro di Costo al quale il servizio di richiesta assistenza deve accedere.
    ''' </summary>
    Public ReadOnly Property ES_VP_SIDCentroCosto() As SqlTypes.SqlGuid
        Get
            ' Previous values have their own loader and their own ES_VP_ fields and flags. Loading
            ' one set never writes into the other, and both can be read on the same object.
            CaricaDatiServizioEnterprise_ValoriPrecedenti()
            ES_VP_SIDCentroCosto = ES_VP_SIDCentroCosto_internal
        End Get
    End Property
    ''' <summary>
    ''' Specifica la descrizione del Centro di Costo al quale il servizio di richiesta assistenza deve accedere.
    ''' </summary>
    ''' La lunghezza massima è di 255 caratteri.
    Public ReadOnly Property ES_DescrizioneCentroCosto() As SqlTypes.SqlString
        Get
            CaricaDatiServizioEnterprise()
            If ES_SwDatiCentroCostoCaricati_internal = False Then
                ES_SwDatiCentroCostoCaricati_internal = True
                CaricaDatiCentroCosto(GB_SIDOrganizzazione_internal, _
                        ES_SIDCentroCosto_internal, ES_DescrizioneCentroCosto_internal)
            End If
            ES_DescrizioneCentroCosto = ES_DescrizioneCentroCosto_internal
        End Get
    End Property
    ''' <summary>
    ''' Specifica la descrizione del Centro di Costo al quale il servizio di richiesta assistenza deve accedere.
    ''' </summary>
    ''' La lunghezza massima è di 255 caratteri.
    Public ReadOnly Property ES_VP_DescrizioneCentroCosto() As SqlTypes.SqlString
        Get
            CaricaDatiServizioEnterprise_ValoriPrecedenti()
            If ES_VP_SwDatiCentroCostoCaricati_internal = False Then
                ES_VP_SwDatiCentroCostoCaricati_internal = True
                CaricaDatiCentroCosto(GB_SIDOrganizzazione_internal, ES_VP_SIDCentroCosto_internal, ES_VP_DescrizioneCentroCosto_internal)
            End If
            ES_VP_DescrizioneCentroCosto = ES_VP_DescrizioneCentroCosto_internal
        End Get
    End Property
    ''' <summary>
    ''' Specifica quale SottoCentro di Costo al quale il servizio di richiesta assistenza deve accedere.
    ''' </summary>
    Public ReadOnly Property ES_SIDCentroSubCosto() As SqlTypes.SqlGuid
        Get
            CaricaDatiServizioEnterprise()
            ES_SIDCentroSubCosto = ES_SIDCentroSubCosto_internal
        End Get
    End Property
    ''' <summary>
    ''' Specifica quale SottoCentro di Costo al quale il servizio di richiesta assistenza deve accedere.
    ''' </summary>
    Public ReadOnly Property ES_VP_SIDCentroSubCosto() As SqlTypes.SqlGuid
        Get
            CaricaDatiServizioEnterprise_ValoriPrecedenti()
            ES_VP_SIDCentroSubCosto = ES_VP_SIDCentroSubCosto_internal
        End Get
    End Property
    ''' <summary>
    ''' Specifica la descrizione del SottoCentro di Costo al quale il servizio di richiesta assistenza deve accedere.
    ''' </summary>
    ''' La lunghezza massima è di 255 caratteri.
    Public ReadOnly Property ES_DescrizioneCentroSubCosto() As SqlTypes.SqlString
        Get
            CaricaDatiServizioEnterprise()
            If ES_SwDatiCentroSubCostoCaricati_internal = False Then
                ES_SwDatiCentroSubCostoCaricati_internal = True
                CaricaDatiCentroSubCosto(GB_SIDOrganizzazione_internal, _
                        ES_SIDCentroCosto_internal, ES_SIDCentroSubCosto_internal, _
                        ES_DescrizioneCentroSubCosto_internal)
            End If
            ES_DescrizioneCentroSubCosto = ES_DescrizioneCentroSubCosto_internal
        End Get
    End Property
    ''' <summary>
    ''' Specifica la descrizione del SottoCentro di Costo al quale il servizio di richiesta assistenza deve accedere.
    ''' </summary>
    ''' La lunghezza massima è di 255 caratteri.
    Public ReadOnly Property ES_VP_DescrizioneCentroSubCosto() As SqlTypes.SqlString
        Get
            CaricaDatiServizioEnterprise_ValoriPrecedenti()
            If ES_VP_SwDatiCentroSubCostoCaricati_internal = False Then
                ES_VP_SwDatiCentroSubCostoCaricati_internal = True
                CaricaDatiCentroSubCosto(GB_SIDOrganizzazione_internal, ES_VP_SIDCentroCosto_internal, ES_VP_SIDCentroSubCosto_internal, ES_VP_DescrizioneCentroSubCosto_internal)
            End If
            ES_VP_DescrizioneCentroSubCosto = ES_VP_DescrizioneCentroSubCosto_internal
        End Get
    End Property
    ''' <summary>
    ''' Specifica quale SottoSubCentro di Costo al quale il servizio di richiesta assistenza deve accedere.
    ''' </summary>
    Public ReadOnly Property ES_SIDCentroSubSubCosto() As SqlTypes.SqlGuid
        Get
            CaricaDatiServizioEnterprise()
            ES_SIDCentroSubSubCosto = ES_SIDCentroSubSubCosto_internal
        End Get
    End Property
    ''' <summary>
    ''' Specifica quale SottoSubCentro di Costo al quale il servizio di richiesta assistenza deve accedere.
    ''' </summary>
    Public ReadOnly Property ES_VP_SIDCentroSubSubCosto() As SqlTypes.SqlGuid
        Get
            CaricaDatiServizioEnterprise_ValoriPrecedenti()
            ES_VP_SIDCentroSubSubCosto = ES_VP_SIDCentroSubSubCosto_internal
        End Get
    End Property
    ''' <summary>
    ''' Specifica la descrizione del SottoSubCentro di Costo al quale il servizio di richiesta assistenza deve accedere.
    ''' </summary>
    ''' La lunghezza massima è di 255 caratteri.
    Public ReadOnly Property ES_DescrizioneCentroSubSubCosto() As SqlTypes.SqlString
        Get
            CaricaDatiServizioEnterprise()
            If ES_SwDatiCentroSubSubCostoCaricati_internal = False Then
                ES_SwDatiCentroSubSubCostoCaricati_internal = True
                CaricaDatiCentroSubSubCosto(GB_SIDOrganizzazione_internal, _
                        ES_SIDCentroCosto_internal, ES_SIDCentroSubCosto_internal, _
                        ES_SIDCentroSubSubCosto_internal, ES_DescrizioneCentroSubSubCosto_internal)
            End If
            ES_DescrizioneCentroSubSubCosto = ES_DescrizioneCentroSubSubCosto_internal
        End Get
    End Property
    ''' <summary>
    ''' Specifica la descrizione del SottoSubCentro di Costo al quale il servizio di richiesta assistenza deve accedere.
    ''' </summary>
    ''' La lunghezza massima è di 255 caratteri.
    Public ReadOnly Property ES_VP_DescrizioneCentroSubSubCosto() As SqlTypes.SqlString
        Get
            CaricaDatiServizioEnterprise_ValoriPrecedenti()
            If ES_VP_SwDatiCentroSubSubCostoCaricati_internal = False Then
                ES_VP_SwDatiCentroSubSubCostoCaricati_internal = True
                CaricaDatiCentroSubSubCosto(GB_SIDOrganizzazione_internal, _
                        ES_VP_SIDCentroCosto_internal, ES_VP_SIDCentroSubCosto_internal, _
                        ES_VP_SIDCentroSubSubCosto_internal, ES_VP_DescrizioneCentroSubSubCosto_internal)
            End If
            ES_VP_DescrizioneCentroSubSubCosto = ES_VP_DescrizioneCentroSubSubCosto_internal
        End Get
    End Property
    ''' <summary>
    ''' Specifica quale Fornitore al quale il servizio di richiesta assistenza deve accedere.
    ''' </summary>
    Public ReadOnly Property ES_SIDFornitoreSupporto() As SqlTypes.SqlGuid
        Get
            CaricaDatiServizioEnterprise()
            ES_SIDFornitoreSupporto = ES_SIDFornitoreSupporto_internal
        End Get
    End Property
    ''' <summary>
    ''' Specifica quale Fornitore al quale il servizio di richiesta assistenza deve accedere.
    ''' </summary>
    Public ReadOnly Property ES_VP_SIDFornitoreSupporto() As SqlTypes.SqlGuid
        Get
            CaricaDatiServizioEnterprise_ValoriPrecedenti()
            ES_VP_SIDFornitoreSupporto = ES_VP_SIDFornitoreSupporto_internal
        End Get
    End Property
    ''' <summary>
    ''' Specifica la descrizione del Fornitore al quale il servizio di richiesta assistenza deve accedere.
    ''' </summary>
    ''' La lunghezza massima è di 255 caratteri.
    Public ReadOnly Property ES_DescrizioneFornitoreSupporto() As String
        Get
            ' The enterprise service data must be loaded first because it sets
            ' ES_SIDFornitoreSupporto_internal, the key for the supplier lookup below. Without it,
            ' CaricaDatiFornitore would run with whatever the SID field holds.
            CaricaDatiServizioEnterprise()
            ' This one flag is shared by the description, address, phone, e-mail, website and
            ' notes getters. Whichever of the six is read first loads all six fields, and the
            ' other five then skip the lookup.
            If ES_SwDatiFornitoreSupportoCaricati_internal = False Then
                ' The flag is set before CaricaDatiFornitore is called. If that call fails, the
                ' flag stays True, and later reads return the fields as they are without trying
                ' the lookup again.
                ES_SwDatiFornitoreSupportoCaricati_internal = True
                ' All six supplier getters pass the output fields in the same order: description,
                ' address, phone, e-mail, website, notes. If this order differs in any one copy,
                ' values end up in the wrong fields, depending on which getter is read first.
                CaricaDatiFornitore(GB_SIDOrganizzazione_internal, ES_SIDFornitoreSupporto_internal, _
                        ES_DescrizioneFornitoreSupporto_internal, ES_IndirizzoFornitoreSupporto_internal, _
                        ES_TelefonoFornitoreSupporto_internal, ES_eMailFornitoreSupporto_internal, _
                        ES_SitoWebFornitoreSupporto_internal, ES_NoteFornitoreSupporto_internal)
            End If
            ES_DescrizioneFornitoreSupporto = ES_DescrizioneFornitoreSupporto_internal
        End Get
    End Property
    ''' <summary>
    ''' Specifica la descrizione del Fornitore al quale il servizio di richiesta assistenza deve accedere.
    ''' </summary>
    ''' La lunghezza massima è di 255 caratteri.
    Public ReadOnly Property ES_VP_DescrizioneFornitoreSupporto() As String
        Get
            ' The previous-values loader comes first because it sets
            ' ES_VP_SIDFornitoreSupporto_internal, which is passed below as the supplier key.
            CaricaDatiServizioEnterprise_ValoriPrecedenti()
            ' The previous supplier has its own flag. Loading the current supplier does not load
            ' the previous one, and loading the previous one does not load the current one.
            If ES_VP_SwDatiFornitoreSupportoCaricati_internal = False Then
                ES_VP_SwDatiFornitoreSupportoCaricati_internal = True
                ' The lookup uses the same organisation key as the current supplier; only the
                ' supplier SID and the target fields are the ES_VP_ ones.
                CaricaDatiFornitore(GB_SIDOrganizzazione_internal, ES_VP_SIDFornitoreSupporto_internal, _
                        ES_VP_DescrizioneFornitoreSupporto_internal, ES_VP_IndirizzoFornitoreSupporto_internal, _
                        ES_VP_TelefonoFornitoreSupporto_internal, ES_VP_eMailFornitoreSupporto_internal, _
                        ES_VP_SitoWebFornitoreSupporto_internal, ES_VP_NoteFornitoreSupporto_internal)
            End If
            ES_VP_DescrizioneFornitoreSupporto = ES_VP_DescrizioneFornitoreSupporto_internal
        End Get
    End Property
    ''' <summary>
    ''' Specifica l'indirizzo del fornitore supporto.
    ''' </summary>
    ''' La lunghezza massima è di 255 caratteri.
    Public ReadOnly Property ES_IndirizzoFornitoreSupporto() As String
        Get
            ' This is the same guarded load as in ES_DescrizioneFornitoreSupporto. Reading the
            ' address first fills the description, phone, e-mail, website and notes as well.
            CaricaDatiServizioEnterprise()
            If ES_SwDatiFornitoreSupportoCaricati_internal = False Then
                ES_SwDatiFornitoreSupportoCaricati_internal = True
                CaricaDatiFornitore(GB_SIDOrganizzazione_internal, ES_SIDFornitoreSupporto_internal, _
                        ES_DescrizioneFornitoreSupporto_internal, ES_IndirizzoFornitoreSupporto_internal, _
                        ES_TelefonoFornitoreSupporto_internal, ES_eMailFornitoreSupporto_internal, _
                        ES_SitoWebFornitoreSupporto_internal, ES_NoteFornitoreSupporto_internal)
            End If
            ES_IndirizzoFornitoreSupporto = ES_IndirizzoFornitoreSupporto_internal
        End Get
    End Property
    ''' <summary>
    ''' Specifica l'indirizzo del fornitore supporto.
    ''' </summary>
    ''' La lunghezza massima è di 255 caratteri.
    Public ReadOnly Property ES_VP_IndirizzoFornitoreSupporto() As String
        Get
            ' This is the same guarded load of the previous supplier as in
            ' ES_VP_DescrizioneFornitoreSupporto, filling all six ES_VP_ supplier fields at once.
            CaricaDatiServizioEnterprise_ValoriPrecedenti()
            If ES_VP_SwDatiFornitoreSupportoCaricati_internal = False Then
                ES_VP_SwDatiFornitoreSupportoCaricati_internal = True
                CaricaDatiFornitore(GB_SIDOrganizzazione_internal, ES_VP_SIDFornitoreSupporto_internal, _
                        ES_VP_DescrizioneFornitoreSupporto_internal, ES_VP_IndirizzoFornitoreSupporto_internal, _
                        ES_VP_TelefonoFornitoreSupporto_internal, ES_VP_eMailFornitoreSupporto_internal, _
                        ES_VP_SitoWebFornitoreSupporto_internal, ES_VP_NoteFornitoreSupporto_internal)
            End If
            ES_VP_IndirizzoFornitoreSupporto = ES_VP_IndirizzoFornitoreSupporto_internal
        End Get
    End Property
    ''' <summary>
    ''' Specifica il telefono del fornitore supporto.
    ''' </summary>
    ''' La lunghezza massima è di 255 caratteri.
    Public ReadOnly Property ES_TelefonoFornitoreSupporto() As String
        Get
            CaricaDatiServizioEnterprise()
            If ES_SwDatiFornitoreSupportoCaricati_internal = False Then
                ES_SwDatiFornitoreSupportoCaricati_internal = True
                CaricaDatiFornitore(GB_SIDOrganizzazione_internal, ES_SIDFornitoreSupporto_internal, _
                        ES_DescrizioneFornitoreSupporto_internal, ES_IndirizzoFornitoreSupporto_internal, _
                        ES_TelefonoFornitoreSupporto_internal, ES_eMailFornitoreSupporto_internal, _
                        ES_SitoWebFornitoreSupporto_internal, ES_NoteFornitoreSupporto_internal)
            End If
            ES_TelefonoFornitoreSupporto = ES_TelefonoFornitoreSupporto_internal
        End Get
    End Property
    ''' <summary>
    ''' Specifica il telefono del fornitore supporto.
    ''' </summary>
    ''' La lunghezza massima è di 255 caratteri.
    Public ReadOnly Property ES_VP_TelefonoFornitoreSupporto() As String
        Get
            CaricaDatiServizioEnterprise_ValoriPrecedenti()
            If ES_VP_SwDatiFornitoreSupportoCaricati_internal = False Then
                ES_VP_SwDatiFornitoreSupportoCaricati_internal = True
                CaricaDatiFornitore(GB_SIDOrganizzazione_internal, ES_VP_SIDFornitoreSupporto_internal, _
                        ES_VP_DescrizioneFornitoreSupporto_internal, ES_VP_IndirizzoFornitoreSupporto_internal, _
                        ES_VP_TelefonoFornitoreSupporto_internal, ES_VP_eMailFornitoreSupporto_internal, _
                        ES_VP_SitoWebFornitoreSupporto_internal, ES_VP_NoteFornitoreSupporto_internal)
            End If
            ES_VP_TelefonoFornitoreSupporto = ES_VP_TelefonoFornitoreSupporto_internal
        End Get
    End Property
    ''' <summary>
    ''' Specifica la e-Mail del fornitore supporto.
    ''' </summary>
    ''' La lunghezza massima è di 255 caratteri.
    Public ReadOnly Property ES_eMailFornitoreSupporto() As String
        Get
            CaricaDatiServizioEnterprise()
            If ES_SwDatiFornitoreSupportoCaricati_internal = False Then
                ES_SwDatiFornitoreSupportoCaricati_internal = True
                CaricaDatiFornitore(GB_SIDOrganizzazione_internal, ES_SIDFornitoreSupporto_internal, _
                        ES_DescrizioneFornitoreSupporto_internal, ES_IndirizzoFornitoreSupporto_internal, _
                        ES_TelefonoFornitoreSupporto_internal, ES_eMailFornitoreSupporto_internal, _
                        ES_SitoWebFornitoreSupporto_internal, ES_NoteFornitoreSupporto_internal)
            End If
            ES_eMailFornitoreSupporto = ES_eMailFornitoreSupporto_internal
        End Get
    End Property
    ''' <summary>
    ''' Specifica la e-Mail del fornitore supporto.
    ''' </summary>
    ''' La lunghezza massima è di 255 caratteri.
    Public ReadOnly Property ES_VP_eMailFornitoreSupporto() As String
        Get
            CaricaDatiServizioEnterprise_ValoriPrecedenti()
            If ES_VP_SwDatiFornitoreSupportoCaricati_internal = False Then
                ES_VP_SwDatiFornitoreSupportoCaricati_internal = True
                CaricaDatiFornitore(GB_SIDOrganizzazione_internal, ES_VP_SIDFornitoreSupporto_internal, _
                        ES_VP_DescrizioneFornitoreSupporto_internal, ES_VP_IndirizzoFornitoreSupporto_internal, _
                        ES_VP_TelefonoFornitoreSupporto_internal, ES_VP_eMailFornitoreSupporto_internal, _
                        ES_VP_SitoWebFornitoreSupporto_internal, ES_VP_NoteFornitoreSupporto_internal)
            End If
            ES_VP_eMailFornitoreSupporto = ES_VP_eMailFornitoreSupporto_internal
        End Get
    End Property
    ''' <summary>
    ''' Specifica il sito web del fornitore supporto.
    ''' </summary>
    ''' La lunghezza massima è di 255 caratteri.
    Public ReadOnly Property ES_SitoWebFornitoreSupporto() As String
        Get
            CaricaDatiServizioEnterprise()
            If ES_SwDatiFornitoreSupportoCaricati_internal = False Then
                ES_SwDatiFornitoreSupportoCaricati_internal = True
                CaricaDatiFornitore(GB_SIDOrganizzazione_internal, ES_SIDFornitoreSupporto_internal, _
                        ES_DescrizioneFornitoreSupporto_internal, ES_IndirizzoFornitoreSupporto_internal, _
                        ES_TelefonoFornitoreSupporto_internal, ES_eMailFornitoreSupporto_internal, _
                        ES_SitoWebFornitoreSupporto_internal, ES_NoteFornitoreSupporto_internal)
            End If
            ES_SitoWebFornitoreSupporto = ES_SitoWebFornitoreSupporto_internal
        End Get
    End Property
    ''' <summary>
    ''' Specifica il sito web del fornitore supporto.
    ''' </summary>
    ''' La lunghezza massima è di 255 caratteri.
    Public ReadOnly Property ES_VP_SitoWebFornitoreSupporto() As String
        Get
            CaricaDatiServizioEnterprise_ValoriPrecedenti()
            If ES_VP_SwDatiFornitoreSupportoCaricati_internal = False Then
                ES_VP_SwDatiFornitoreSupportoCaricati_internal = True
                CaricaDatiFornitore(GB_SIDOrganizzazione_internal, ES_VP_SIDFornitoreSupporto_internal, _
                        ES_VP_DescrizioneFornitoreSupporto_internal, ES_VP_IndirizzoFornitoreSupporto_internal, _
                        ES_VP_TelefonoFornitoreSupporto_internal, ES_VP_eMailFornitoreSupporto_internal, _
                        ES_VP_SitoWebFornitoreSupporto_internal, ES_VP_NoteFornitoreSupporto_internal)
            End If
            ES_VP_SitoWebFornitoreSupporto = ES_VP_SitoWebFornitoreSupporto_internal
        End Get
    End Property
    ''' <summary>
    ''' Specifica le note del fornitore supporto.
    ''' </summary>
    ''' La lunghezza massima è di 255 caratteri.
    Public ReadOnly Property ES_NoteFornitoreSupporto() As String
        Get
            CaricaDatiServizioEnterprise()
            If ES_SwDatiFornitoreSupportoCaricati_internal = False Then
                ES_SwDatiFornitoreSupportoCaricati_internal = True
                CaricaDatiFornitore(GB_SIDOrganizzazione_internal, ES_SIDFornitoreSupporto_internal, _
                        ES_DescrizioneFornitoreSupporto_internal, ES_IndirizzoFornitoreSupporto_internal, _
                        ES_TelefonoFornitoreSupporto_internal, ES_eMailFornitoreSupporto_internal, _
                        ES_SitoWebFornitoreSupporto_internal, ES_NoteFornitoreSupporto_internal)
            End If
            ES_NoteFornitoreSupporto = ES_NoteFornitoreSupporto_internal
        End Get
    End Property
    ''' <summary>
    ''' Specifica le note del fornitore supporto.
    ''' </summary>
    ''' La lunghezza massima è di 255 caratteri.
    Public ReadOnly Property ES_VP_NoteFornitoreSupporto() As String
        Get
            CaricaDatiServizioEnterprise_ValoriPrecedenti()
            If ES_VP_SwDatiFornitoreSupportoCaricati_internal = False Then
                ES_VP_SwDatiFornitoreSupportoCaricati_internal = True
                CaricaDatiFornitore(GB_SIDOrganizzazione_internal, ES_VP_SIDFornitoreSupporto_internal, _
                        ES_VP_DescrizioneFornitoreSupporto_internal, ES_VP_IndirizzoFornitoreSupporto_internal, _
                        ES_VP_TelefonoFornitoreSupporto_internal, ES_VP_eMailFornitoreSupporto_internal, _
                        ES_VP_SitoWebFornitoreSupporto_internal, ES_VP_NoteFornitoreSupporto_internal)
            End If
            ES_VP_NoteFornitoreSupporto = ES_VP_NoteFornitoreSupporto_internal
        End Get
    End Property
    ''' <summary>
    ''' Specifica quale Contratto al quale il servizio di richiesta assistenza deve accedere.
    ''' </summary>
    Public ReadOnly Property ES_SIDContratto() As SqlTypes.SqlGuid
        Get
            ' The contract SID comes from the enterprise service data. It is the key that the
            ' description and expiry getters pass to CaricaDatiContratto.
            CaricaDatiServizioEnterprise()
            ES_SIDContratto = ES_SIDContratto_internal
        End Get
    End Property
    ''' <summary>
    ''' Specifica quale Contratto al quale il servizio di richiesta assistenza deve accedere.
    ''' </summary>
    Public ReadOnly Property ES_VP_SIDContratto() As SqlTypes.SqlGuid
        Get
            CaricaDatiServizioEnterprise_ValoriPrecedenti()
            ES_VP_SIDContratto = ES_VP_SIDContratto_internal
        End Get
    End Property
    ''' <summary>
    ''' Specifica il contratto al quale il servizio di richiesta assistenza deve accedere.
    ''' </summary>
    ''' La lunghezza massima è di 255 caratteri.
    Public ReadOnly Property ES_DescrizioneContratto() As SqlTypes.SqlString
        Get
            ' The enterprise service data must be loaded first so that ES_SIDContratto_internal is
            ' set before it is used as the contract key.
            CaricaDatiServizioEnterprise()
            ' This flag is shared with ES_DataScadenzaContratto. Reading either the description or
            ' the expiry date first loads both, plus the ticket counts and the notes.
            If ES_SwDatiContrattoCaricati_internal = False Then
                ' The flag is set before the call, so a failed contract load is not retried on
                ' later reads; the fields keep whatever values they had.
                ES_SwDatiContrattoCaricati_internal = True
                ' One call fills six fields in this order: description, expiry date, maximum
                ' tickets, used tickets, remaining tickets, notes. The ticket counts and notes are
                ' loaded here even though no getter for them appears in this region.
                CaricaDatiContratto(GB_SIDOrganizzazione_internal, ES_SIDContratto_internal, _
                        ES_DescrizioneContratto_internal, ES_DataScadenzaContratto_internal, _
                        ES_NumeroTicketMax_internal, ES_NumeroTicketUsati_internal, _
                        ES_NumeroTicketResidui_internal, ES_NoteContratto_internal)
            End If
            ES_DescrizioneContratto = ES_DescrizioneContratto_internal
        End Get
    End Property
    ''' <summary>
    ''' Specifica il contratto al quale il servizio di richiesta assistenza deve accedere.
    ''' </summary>
    ''' La lunghezza massima è di 255 caratteri.
    Public ReadOnly Property ES_VP_DescrizioneContratto() As SqlTypes.SqlString
        Get
            ' The previous-values loader sets ES_VP_SIDContratto_internal, which is used as the
            ' key for the previous contract below.
            CaricaDatiServizioEnterprise_ValoriPrecedenti()
            ' The previous contract has its own flag, separate from
            ' ES_SwDatiContrattoCaricati_internal, so loading the current contract leaves the
            ' previous one unloaded.
            If ES_VP_SwDatiContrattoCaricati_internal = False Then
                ES_VP_SwDatiContrattoCaricati_internal = True
                ' The argument order matches the current-contract call, with every output switched
                ' to its ES_VP_ field. The organisation key is the same for both.
                CaricaDatiContratto(GB_SIDOrganizzazione_internal, ES_VP_SIDContratto_internal, _
                        ES_VP_DescrizioneContratto_internal, ES_VP_DataScadenzaContratto_internal, _
                        ES_VP_NumeroTicketMax_internal, ES_VP_NumeroTicketUsati_internal, _
                        ES_VP_NumeroTicketResidui_internal, ES_VP_NoteContratto_internal)
            End If
            ES_VP_DescrizioneContratto = ES_VP_DescrizioneContratto_internal
        End Get
    End Property
    ''' <summary>
    ''' Specifica la data di scadenza del contratto al quale il servizio di richiesta assistenza deve accedere.
    ''' </summary>
    Public ReadOnly Property ES_DataScadenzaContratto() As SqlTypes.SqlDateTime
        Get
            ' This is the same guarded load as in ES_DescrizioneContratto. If the description was
            ' read first, the expiry date is already in its field and no second lookup is made.
            CaricaDatiServizioEnterprise()
            If ES_SwDatiContrattoCaricati_internal = False Then
                ES_SwDatiContrattoCaricati_internal = True
                ' The call is identical to the one in ES_DescrizioneContratto. Both copies must
                ' stay the same, because either one may be the one that actually runs.
                CaricaDatiContratto(GB_SIDOrganizzazione_internal, ES_SIDContratto_internal, _
                        ES_DescrizioneContratto_internal, ES_DataScadenzaContratto_internal, _
                        ES_NumeroTicketMax_internal, ES_NumeroTicketUsati_internal, _
                        ES_NumeroTicketResidui_internal, ES_NoteContratto_internal)
            End If
            ' The value is returned as SqlDateTime, so a contract with no expiry date can be
            ' reported as Null instead of a placeholder date.
            ES_DataScadenzaContratto = ES_DataScadenzaContratto_internal
        End Get
    End Property

#End Region


#Region " Utility Sub-Routine "


#End Region


End Class
