' Exposes a call record's data as read-only properties: its type, year, number and status, its
' operational-plan step, the object it concerns, who last added a workinfo, document, accessory
' service or share, an alternative contact and a support supplier. Most getters just return a
' backing field that is filled elsewhere in the class. The others load on demand: the first read
' sets a "loaded" flag and then calls a loader, passing the key fields and the backing fields it
' fills, and every later read returns the stored value without going back to the loader. Each
' property with the VP infix has its own fields and flags, and where it loads data it calls the
' matching _ValoriPrecedenti loader, so the current and VP sets never share loaded state. Because
' each flag is set before its loader runs, a loader that throws is not retried: later reads return
' whatever the field held before.
Imports System.Data.SqlTypes

Partial Friend Class OggettoMail

#Region "Dichiarazioni variabili rentador"

    ''' <summary>
    ''' Plain getter for the call type key; CaricaDatiTipoChiamata and Tran_LeggiStatoChiamata use
    ''' this value as part of their lookup key.
    ''' </summary>
    Public ReadOnly Property ST_SIDTipoChiamata() As Guid
        Get
            Return ST_SIDTipoChiamata_internal
        End Get
    End Property

    ''' <summary>
    ''' Shares one flag with ST_DescrizioneTipoChiamata, and one CaricaDatiTipoChiamata call fills
    ''' both the code and the description, so whichever of the two is read first loads both and the
    ''' other never triggers a second load.
    ''' </summary>
    Public ReadOnly Property ST_CodiceTipoChiamata() As SqlString
        Get
            ' The flag is set before the load, so a reentrant read during the load cannot start a
            ' second one, but a failed load is never repeated.
            If ST_SwDatiTipoChiamataCaricati_internal = False Then
                ST_SwDatiTipoChiamataCaricati_internal = True
                CaricaDatiTipoChiamata(GB_SIDOrganizzazione_internal, ST_SIDTipoChiamata_internal, ST_CodiceTipoChiamata_internal, ST_DescrizioneTipoChiamata_internal)
            End If
            Return ST_CodiceTipoChiamata_internal
        End Get
    End Property

    ''' <summary>
    ''' Same lazy path and shared flag as ST_CodiceTipoChiamata; reading the description first also
    ''' fills the code.
    ''' </summary>
    Public ReadOnly Property ST_DescrizioneTipoChiamata() As SqlString
        Get
            If ST_SwDatiTipoChiamataCaricati_internal = False Then
                ST_SwDatiTipoChiamataCaricati_internal = True
                CaricaDatiTipoChiamata(GB_SIDOrganizzazione_internal, ST_SIDTipoChiamata_internal, ST_CodiceTipoChiamata_internal, ST_DescrizioneTipoChiamata_internal)
            End If
            Return ST_DescrizioneTipoChiamata_internal
        End Get
    End Property

    ''' <summary>
    ''' Plain getters for the reference year and call number; together with the organization and
    ''' call type they make up the key passed to Tran_LeggiStatoChiamata below.
    ''' </summary>
    Public ReadOnly Property ST_AnnoRiferimento() As Short
        Get
            Return ST_AnnoRiferimento_internal
        End Get
    End Property

    Public ReadOnly Property ST_NumeroChiamata() As Integer
        Get
            Return ST_NumeroChiamata_internal
        End Get
    End Property

    ''' <summary>
    ''' The status is read through the instance's SQL connection and transaction, keyed by
    ''' organization, call type, year and number, and is cached after the first read; a status
    ''' change made later in the database is not seen by this instance.
    ''' </summary>
    Public ReadOnly Property ST_StatusChiamata() As StatusChiamata
        Get
            If ST_SwStatusChiamataCaricato_internal = False Then
                ST_SwStatusChiamataCaricato_internal = True
                ' Passes the public properties rather than the backing fields; since those getters
                ' return the fields unchanged, the key is the same.
                ST_StatusChiamata_internal = Tran_LeggiStatoChiamata(ConnessioneSQL_internal, TransazioneSQL_internal, GB_SIDOrganizzazione_internal, ST_SIDTipoChiamata, ST_AnnoRiferimento, ST_NumeroChiamata)
            End If
            Return ST_StatusChiamata_internal
        End Get
    End Property

    ''' <summary>
    ''' Unlike ST_StatusChiamata, the VP status is never loaded here; it returns whatever was stored
    ''' in its field.
    ''' </summary>
    Public ReadOnly Property ST_VP_StatusChiamata() As StatusChiamata
        Get
            Return ST_VP_StatusChiamata_internal
        End Get
    End Property

    ''' <summary>
    ''' The operational-plan year, number and step use SqlInt16 and SqlInt32, so each can be SqlNull
    ''' when the call is not tied to a plan; check IsNull before reading Value.
    ''' </summary>
    Public ReadOnly Property ST_AnnoRiferimentoPianoOperativo() As SqlInt16
        Get
            Return ST_AnnoRiferimentoPianoOperativo_internal
        End Get
    End Property

    Public ReadOnly Property ST_NumeroPianoOperativo() As SqlInt32
        Get
            Return ST_NumeroPianoOperativo_internal
        End Get
    End Property

    Public ReadOnly Property ST_NumeroPassoPianoOperativo() As SqlInt16
        Get
            Return ST_NumeroPassoPianoOperativo_internal
        End Get
    End Property

    ''' <summary>
    ''' The object type chooses which loader and which text the description, extended description
    ''' and icon properties below use.
    ''' </summary>
    Public ReadOnly Property ST_TipoOggetto() As TipoOggettoChiamata
        Get
            Return ST_TipoOggetto_internal
        End Get
    End Property


    Public ReadOnly Property ST_VP_TipoOggetto() As TipoOggettoChiamata
        Get
            Return ST_VP_TipoOggetto_internal
        End Get
    End Property

    ''' <summary>
    ''' Maps the object type to one of four fixed description constants and caches the result; the
    ''' Select has no Case Else, so a type outside those four leaves the field at its initial value
    ''' while the flag still reads as loaded.
    ''' </summary>
    Public ReadOnly Property ST_DescrizioneTipoOggetto() As String
        Get
            If ST_SWDescrizioneTipoOggettoCaricata_internal = False Then
                ST_SWDescrizioneTipoOggettoCaricata_internal = True
                Select Case ST_TipoOggetto_internal
                    Case TipoOggettoChiamata.OGGETTO_PREDEFINITO_O_NESSUNO
                        ST_DescrizioneTipoOggetto_internal = DESCRIZIONE_TIPO_OGGETTO_OGGETTO_PREDEFINITO
                    Case TipoOggettoChiamata.OGGETTO_HARDWARE
                        ST_DescrizioneTipoOggetto_internal = DESCRIZIONE_TIPO_OGGETTO_OGGETTO_HARDWARE
                    Case TipoOggettoChiamata.POSTAZIONE
                        ST_DescrizioneTipoOggetto_internal = DESCRIZIONE_TIPO_OGGETTO_POSTAZIONE
                    Case TipoOggettoChiamata.SERVIZIO_ENTERPRISE
                        ST_DescrizioneTipoOggetto_internal = DESCRIZIONE_TIPO_OGGETTO_SERVIZIO_ENTERPRISE
                End Select
            End If
            Return ST_DescrizioneTipoOggetto_internal
        End Get
    End Property

    ''' <summary>
    ''' Same mapping as ST_DescrizioneTipoOggetto, but driven by the VP object type and tracked by
    ''' its own flag, so reading one never fills the other.
    ''' </summary>
    Public ReadOnly Property ST_VP_DescrizioneTipoOggetto() As String
        Get
            If ST_VP_SWDescrizioneTipoOggettoCaricata_internal = False Then
                ST_VP_SWDescrizioneTipoOggettoCaricata_internal = True
                Select Case ST_VP_TipoOggetto_internal
                    Case TipoOggettoChiamata.OGGETTO_PREDEFINITO_O_NESSUNO
                        ST_VP_DescrizioneTipoOggetto_internal = DESCRIZIONE_TIPO_OGGETTO_OGGETTO_PREDEFINITO
                    Case TipoOggettoChiamata.OGGETTO_HARDWARE
                        ST_VP_DescrizioneTipoOggetto_internal = DESCRIZIONE_TIPO_OGGETTO_OGGETTO_HARDWARE
                    Case TipoOggettoChiamata.POSTAZIONE
                        ST_VP_DescrizioneTipoOggetto_internal = DESCRIZIONE_TIPO_OGGETTO_POSTAZIONE
                    Case TipoOggettoChiamata.SERVIZIO_ENTERPRISE
                        ST_VP_DescrizioneTipoOggetto_internal = DESCRIZIONE_TIPO_OGGETTO_SERVIZIO_ENTERPRISE
                End Select
            End If
            Return ST_VP_DescrizioneTipoOggetto_internal
        End Get
    End Property

    ''' <summary>
    ''' Plain getters for the text and operator login of the last workinfo; the login is the key for
    ''' the two lazy operator properties that follow.
    ''' </summary>
    Public ReadOnly Property ST_UltimaWorkinfoInserita() As String
        Get
            Return ST_UltimaWorkinfoInserita_internal
        End Get
    End Property

    Public ReadOnly Property ST_UltimaWorkinfoInseritaLoginOperatore() As String
        Get
            Return ST_UltimaWorkinfoInseritaLoginOperatore_internal
        End Get
    End Property

    ''' <summary>
    ''' Looks up the operator's description by organization and login the first time it is read; the
    ''' login is whatever is stored at that moment, so a login changed afterward does not refresh
    ''' the cached description.
    ''' </summary>
    Public ReadOnly Property ST_UltimaWorkinfoInseritaLoginOperatore_Descrizione() As String
        Get
            If ST_SwDatiUltimaWorkinfoInseritaLoginOperatore_Descrizione_Caricata_internal = False Then
                ST_SwDatiUltimaWorkinfoInseritaLoginOperatore_Descrizione_Caricata_internal = True
                CaricaDescrizioneOperatore(GB_SIDOrganizzazione, ST_UltimaWorkinfoInseritaLoginOperatore, ST_UltimaWorkinfoInseritaLoginOperatore_Descrizione_internal)
            End If
            Return ST_UltimaWorkinfoInseritaLoginOperatore_Descrizione_internal
        End Get
    End Property

    ''' <summary>
    ''' Loads the operator's image as a base64 string once per instance, with a flag separate from
    ''' the description's, so each one costs its own lookup.
    ''' </summary>
    Public ReadOnly Property ST_UltimaWorkinfoInseritaLoginOperatore_Immagine64() As String
        Get
            If ST_SwDatiUltimaWorkinfoInseritaLoginOperatore_Immagine64_Caricata_internal = False Then
                ST_SwDatiUltimaWorkinfoInseritaLoginOperatore_Immagine64_Caricata_internal = True
                CaricaImmagine64Operatore(GB_SIDOrganizzazione, ST_UltimaWorkinfoInseritaLoginOperatore, ST_UltimaWorkinfoInseritaLoginOperatore_Immagine64_internal)
            End If
            Return ST_UltimaWorkinfoInseritaLoginOperatore_Immagine64_internal
        End Get
    End Property

    Public ReadOnly Property ST_UltimoDocumentoInseritoORimossoSIDDocumento() As Guid
        Get
            Return ST_UltimoDocumentoInseritoORimossoSIDDocumento_internal
        End Get
    End Property

    Public ReadOnly Property ST_UltimoDocumentoInseritoORimossoNomeFile() As String
        Get
            Return ST_UltimoDocumentoInseritoORimossoNomeFile_internal
        End Get
    End Property

    ''' <summary>
    ''' Computes the extension on every read, with no caching, as the text after the last dot:
    ''' "report.final.pdf" splits into three parts and gives "pdf"; "README" splits into one part
    ''' and gives ""; "file." gives "" because the last part is empty; ".env" gives "env".
    ''' </summary>
    Public ReadOnly Property ST_UltimoDocumentoInseritoORimossoEstensioneFile() As String
        Get
            Dim Buffer As String = ""
            Dim ArrayDiAppoggio() As String
            ArrayDiAppoggio = Split(ST_UltimoDocumentoInseritoORimossoNomeFile, ".")
            ' A single element means the name has no dot, and this includes an empty name, which
            ' Split returns as one empty element.
            If ArrayDiAppoggio.Length > 1 Then
                Buffer = ArrayDiAppoggio(ArrayDiAppoggio.Length - 1)
            Else
                Buffer = ""
            End If
            Return Buffer
        End Get
    End Property

    ''' <summary>
    ''' The icon is looked up from the extension computed at first read and then cached; it is not
    ''' recomputed if the file name changes afterward.
    ''' </summary>
    Public ReadOnly Property ST_UltimoDocumentoInseritoORimossoEstensioneFile_Immagine64() As String
        Get
            If ST_SwDatiUltimoDocumentoInseritoORimossoEstensioneFile_Immagine64_Caricata_internal = False Then
                ST_SwDatiUltimoDocumentoInseritoORimossoEstensioneFile_Immagine64_Caricata_internal = True
                CaricaImmagine64IconaFile(GB_SIDOrganizzazione, ST_UltimoDocumentoInseritoORimossoEstensioneFile, ST_UltimoDocumentoInseritoORimossoEstensioneFile_Immagine64_internal)
            End If
            Return ST_UltimoDocumentoInseritoORimossoEstensioneFile_Immagine64_internal
        End Get
    End Property

    ''' <summary>
    ''' The login of whoever last added or removed a document, used as the key for the operator
    ''' description and image below.
    ''' </summary>
    Public ReadOnly Property ST_UltimoDocumentoInseritoORimossoLoginOperatore() As String
        Get
            Return ST_UltimoDocumentoInseritoORimossoLoginOperatore_internal
        End Get
    End Property


    ''' <summary>
    ''' Same one-time operator description lookup as for the workinfo operator, keyed by the
    ''' document operator's login.
    ''' </summary>
    Public ReadOnly Property ST_UltimoDocumentoInseritoORimossoLoginOperatore_Descrizione() As String
        Get
            If ST_SwDatiUltimoDocumentoInseritoORimossoLoginOperatore_Descrizione_Caricata_internal = False Then
                ST_SwDatiUltimoDocumentoInseritoORimossoLoginOperatore_Descrizione_Caricata_internal = True
                CaricaDescrizioneOperatore(GB_SIDOrganizzazione, ST_UltimoDocumentoInseritoORimossoLoginOperatore, ST_UltimoDocumentoInseritoORimossoLoginOperatore_Descrizione_internal)
            End If
            Return ST_UltimoDocumentoInseritoORimossoLoginOperatore_Descrizione_internal
        End Get
    End Property

    ''' <summary>
    ''' One-time base64 image lookup for the document operator, with its own flag.
    ''' </summary>
    Public ReadOnly Property ST_UltimoDocumentoInseritoORimossoLoginOperatore_Immagine64() As String
        Get
            If ST_SwDatiUltimoDocumentoInseritoORimossoLoginOperatore_Immagine64_Caricata_internal = False Then
                ST_SwDatiUltimoDocumentoInseritoORimossoLoginOperatore_Immagine64_Caricata_internal = True
                CaricaImmagine64Operatore(GB_SIDOrganizzazione, ST_UltimoDocumentoInseritoORimossoLoginOperatore, ST_UltimoDocumentoInseritoORimossoLoginOperatore_Immagine64_internal)
            End If
            Return ST_UltimoDocumentoInseritoORimossoLoginOperatore_Immagine64_internal
        End Get
    End Property

    ''' <summary>
    ''' Plain getters for the key, description and operator login of the last accessory service
    ''' added or removed.
    ''' </summary>
    Public ReadOnly Property ST_UltimoServizioAccessorioInseritoORimossoSIDServizio() As Guid
        Get
            Return ST_UltimoServizioAccessorioInseritoORimossoSIDServizio_internal
        End Get
    End Property

    Public ReadOnly Property ST_UltimoServizioAccessorioInseritoORimossoDescrizioneServizio() As String
        Get
            Return ST_UltimoServizioAccessorioInseritoORimossoDescrizioneServizio_internal
        End Get
    End Property

    Public ReadOnly Property ST_UltimoServizioAccessorioInseritoORimossoLoginOperatore() As String
        Get
            Return ST_UltimoServizioAccessorioInseritoORimossoLoginOperatore_internal
        End Get
    End Property


    ''' <summary>
    ''' Passes the backing login field directly; the public getter returns the same field, so the
    ''' lookup is the same as in the other operator properties.
    ''' </summary>
    Public ReadOnly Property ST_UltimoServizioAccessorioInseritoORimossoLoginOperatore_Descrizione() As String
        Get
            If ST_SwDatiUltimoServizioAccessorioInseritoORimossoLoginOperatore_Descrizione_Caricata_internal = False Then
                ST_SwDatiUltimoServizioAccessorioInseritoORimossoLoginOperatore_Descrizione_Caricata_internal = True
                CaricaDescrizioneOperatore(GB_SIDOrganizzazione, ST_UltimoServizioAccessorioInseritoORimossoLoginOperatore_internal, ST_UltimoServizioAccessorioInseritoORimossoLoginOperatore_Descrizione_internal)
            End If
            Return ST_UltimoServizioAccessorioInseritoORimossoLoginOperatore_Descrizione_internal
        End Get
    End Property

    ''' <summary>
    ''' One-time base64 image lookup for the accessory-service operator.
    ''' </summary>
    Public ReadOnly Property ST_UltimoServizioAccessorioInseritoORimossoLoginOperatore_Immagine64() As String
        Get
            If ST_SwDatiUltimoServizioAccessorioInseritoORimossoLoginOperatore_Immagine64_Caricata_internal = False Then
                ST_SwDatiUltimoServizioAccessorioInseritoORimossoLoginOperatore_Immagine64_Caricata_internal = True
                CaricaImmagine64Operatore(GB_SIDOrganizzazione, ST_UltimoServizioAccessorioInseritoORimossoLoginOperatore_internal, ST_UltimoServizioAccessorioInseritoORimossoLoginOperatore_Immagine64_internal)
            End If
            Return ST_UltimoServizioAccessorioInseritoORimossoLoginOperatore_Immagine64_internal
        End Get
    End Property

    ''' <summary>
    ''' Login of whoever last added or removed a share, the key for the two lazy properties below.
    ''' </summary>
    Public ReadOnly Property ST_UltimaCondivisioneInseritaORimossaLoginOperatore() As String
        Get
            Return ST_UltimaCondivisioneInseritaORimossaLoginOperatore_internal
        End Get
    End Property


    ''' <summary>
    ''' One-time description lookup for the share operator.
    ''' </summary>
    Public ReadOnly Property ST_UltimaCondivisioneInseritaORimossaLoginOperatore_Descrizione() As String
        Get
            If ST_SwDatiUltimaCondivisioneInseritaORimossaLoginOperatore_Descrizione_Caricata_internal = False Then
                ST_SwDatiUltimaCondivisioneInseritaORimossaLoginOperatore_Descrizione_Caricata_internal = True
                CaricaDescrizioneOperatore(GB_SIDOrganizzazione, ST_UltimaCondivisioneInseritaORimossaLoginOperatore, ST_UltimaCondivisioneInseritaORimossaLoginOperatore_Descrizione_internal)
            End If
            Return ST_UltimaCondivisioneInseritaORimossaLoginOperatore_Descrizione_internal
        End Get
    End Property

    ''' <summary>
    ''' One-time base64 image lookup for the share operator.
    ''' </summary>
    Public ReadOnly Property ST_UltimaCondivisioneInseritaORimossaLoginOperatore_Immagine64() As String
        Get
            If ST_SwDatiUltimaCondivisioneInseritaORimossaLoginOperatore_Immagine64_Caricata_internal = False Then
                ST_SwDatiUltimaCondivisioneInseritaORimossaLoginOperatore_Immagine64_Caricata_internal = True
                CaricaImmagine64Operatore(GB_SIDOrganizzazione, ST_UltimaCondivisioneInseritaORimossaLoginOperatore, ST_UltimaCondivisioneInseritaORimossaLoginOperatore_Immagine64_internal)
            End If
            Return ST_UltimaCondivisioneInseritaORimossaLoginOperatore_Immagine64_internal
        End Get
    End Property


    ''' <summary>
    ''' The object key is a SqlGuid and can be SqlNull when the call has no object; its meaning
    ''' depends on ST_TipoOggetto.
    ''' </summary>
    Public ReadOnly Property ST_SIDOggetto() As SqlGuid
        Get
            Return ST_SIDOggetto_internal
        End Get
    End Property


    Public ReadOnly Property ST_VP_SIDOggetto() As SqlGuid
        Get
            Return ST_VP_SIDOggetto_internal
        End Get
    End Property

    ''' <summary>
    ''' Calls the loader that matches the object type and copies that loader's description into the
    ''' cache; for the predefined or no-object type no Case applies and the field keeps its initial
    ''' value.
    ''' </summary>
    Public ReadOnly Property ST_DescrizioneOggetto() As String
        Get
            If ST_SwDatiDescrizioneOggettoCaricati_internal = False Then
                ST_SwDatiDescrizioneOggettoCaricati_internal = True
                Select Case ST_TipoOggetto_internal
                    Case TipoOggettoChiamata.OGGETTO_HARDWARE
                        ' The loader must run before HO_DescrizioneHardware is read, since that
                        ' property is what receives the loaded text; the postazione and
                        ' enterprise-service branches follow the same order.
                        CaricaDatiOggettoHardware()
                        ST_DescrizioneOggetto_internal = HO_DescrizioneHardware
                    Case TipoOggettoChiamata.POSTAZIONE
                        CaricaDatiPostazione()
                        ST_DescrizioneOggetto_internal = WS_DescrizionePostazione
                    Case TipoOggettoChiamata.SERVIZIO_ENTERPRISE
                        CaricaDatiServizioEnterprise()
                        ST_DescrizioneOggetto_internal = ES_DescrizioneServizioEnterprise
                End Select
            End If
            Return ST_DescrizioneOggetto_internal
        End Get
    End Property

    ''' <summary>
    ''' VP counterpart that dispatches on the VP object type and uses the _ValoriPrecedenti loaders
    ''' and the HO_VP, WS_VP and ES_VP descriptions, with its own flag.
    ''' </summary>
    Public ReadOnly Property ST_VP_DescrizioneOggetto() As String
        Get
            If ST_VP_SwDatiDescrizioneOggettoCaricati_internal = False Then
                ST_VP_SwDatiDescrizioneOggettoCaricati_internal = True
                Select Case ST_VP_TipoOggetto_internal
                    Case TipoOggettoChiamata.OGGETTO_HARDWARE
                        CaricaDatiOggettoHardware_ValoriPrecedenti()
                        ST_VP_DescrizioneOggetto_internal = HO_VP_DescrizioneHardware
                    Case TipoOggettoChiamata.POSTAZIONE
                        CaricaDatiPostazione_ValoriPrecedenti()
                        ST_VP_DescrizioneOggetto_internal = WS_VP_DescrizionePostazione
                    Case TipoOggettoChiamata.SERVIZIO_ENTERPRISE
                        CaricaDatiServizioEnterprise_ValoriPrecedenti()
                        ST_VP_DescrizioneOggetto_internal = ES_VP_DescrizioneServizioEnterprise
                End Select
            End If
            Return ST_VP_DescrizioneOggetto_internal
        End Get
    End Property

    ''' <summary>
    ''' Uses a flag separate from ST_DescrizioneOggetto, so reading both can run the same type
    ''' loader twice; this path first copies the call's object key into the key field of the
    ''' matching loader.
    ''' </summary>
    Public ReadOnly Property ST_DescrizioneEstesaOggetto() As String
        Get
            If ST_SwDatiDescrizioneEstesaOggettoCaricati_internal = False Then
                ST_SwDatiDescrizioneEstesaOggettoCaricati_internal = True
                Select Case ST_TipoOggetto_internal
                    Case TipoOggettoChiamata.OGGETTO_HARDWARE
                        ' Setting the hardware key before CaricaDatiOggettoHardware makes the
                        ' loader read the object this call points to; the two branches below do
                        ' the same for the postazione and enterprise-service keys.
                        HO_SIDHardware_internal = ST_SIDOggetto
                        CaricaDatiOggettoHardware()
                        ST_DescrizioneEstesaOggetto_internal = HO_DescrizioneEstesaHardware
                    Case TipoOggettoChiamata.POSTAZIONE
                        WS_SIDPostazione_internal = ST_SIDOggetto
                        CaricaDatiPostazione()
                        ST_DescrizioneEstesaOggetto_internal = WS_DescrizioneEstesaPostazione
                    Case TipoOggettoChiamata.SERVIZIO_ENTERPRISE
                        ES_SIDServizioEnterprise_internal = ST_SIDOggetto
                        CaricaDatiServizioEnterprise()
                        ST_DescrizioneEstesaOggetto_internal = ES_DescrizioneEstesaServizioEnterprise
                End Select
            End If
            Return ST_DescrizioneEstesaOggetto_internal
        End Get
    End Property

    ''' <summary>
    ''' VP counterpart of the extended description, using the VP loaders and fields; unlike the
    ''' current-value version it does not assign any key field before loading.
    ''' </summary>
    Public ReadOnly Property ST_VP_DescrizioneEstesaOggetto() As String
        Get
            If ST_VP_SwDatiDescrizioneEstesaOggettoCaricati_internal = False Then
                ST_VP_SwDatiDescrizioneEstesaOggettoCaricati_internal = True
                Select Case ST_VP_TipoOggetto_internal
                    Case TipoOggettoChiamata.OGGETTO_HARDWARE
                        CaricaDatiOggettoHardware_ValoriPrecedenti()
                        ST_VP_DescrizioneEstesaOggetto_internal = HO_VP_DescrizioneEstesaHardware
                    Case TipoOggettoChiamata.POSTAZIONE
                        CaricaDatiPostazione_ValoriPrecedenti()
                        ST_VP_DescrizioneEstesaOggetto_internal = WS_VP_DescrizioneEstesaPostazione
                    Case TipoOggettoChiamata.SERVIZIO_ENTERPRISE
                        CaricaDatiServizioEnterprise_ValoriPrecedenti()
                        ST_VP_DescrizioneEstesaOggetto_internal = ES_VP_DescrizioneEstesaServizioEnterprise
                End Select
            End If
            Return ST_VP_DescrizioneEstesaOggetto_internal
        End Get
    End Property


    ''' <summary>
    ''' The icon is looked up from both the object type and the object key, then cached; the key may
    ''' be SqlNull when there is no object.
    ''' </summary>
    Public ReadOnly Property ST_IconaOggetto_Immagine64() As String
        Get
            If ST_SwDatiIconaOggetto_Immagine64_Caricata_internal = False Then
                ST_SwDatiIconaOggetto_Immagine64_Caricata_internal = True
                CaricaImmagine64IconaOggetto(GB_SIDOrganizzazione, ST_TipoOggetto, ST_SIDOggetto, ST_IconaOggetto_Immagine64_internal)
            End If
            Return ST_IconaOggetto_Immagine64_internal
        End Get
    End Property


    ''' <summary>
    ''' Same icon lookup driven by the VP type and VP key, cached under its own flag.
    ''' </summary>
    Public ReadOnly Property ST_VP_IconaOggetto_Immagine64() As String
        Get
            If ST_VP_SwDatiIconaOggetto_Immagine64_Caricata_internal = False Then
                ST_VP_SwDatiIconaOggetto_Immagine64_Caricata_internal = True
                CaricaImmagine64IconaOggetto(GB_SIDOrganizzazione, ST_VP_TipoOggetto, ST_VP_SIDOggetto, ST_VP_IconaOggetto_Immagine64_internal)
            End If
            Return ST_VP_IconaOggetto_Immagine64_internal
        End Get
    End Property


#End Region

#Region "Dichiarazioni variabili informazioni contatto alternativo"

    ''' <summary>
    ''' The alternative contact's fields are plain getters with no loading; each has a VP twin
    ''' holding a separate value.
    ''' </summary>
    Public ReadOnly Property ST_NomeContattoAlternativo() As String
        Get
            Return ST_NomeContattoAlternativo_internal
        End Get
    End Property

    Public ReadOnly Property ST_VP_NomeContattoAlternativo() As String
        Get
            Return ST_VP_NomeContattoAlternativo_internal
        End Get
    End Property

    ''' <summary>
    ''' The phone number is a SqlString, unlike the other contact fields, so it can be SqlNull;
    ''' check IsNull before reading Value.
    ''' </summary>
    Public ReadOnly Property ST_TelefonoContattoAlternativo() As SqlString
        Get
            Return ST_TelefonoContattoAlternativo_internal
        End Get
    End Property


    Public ReadOnly Property ST_VP_TelefonoContattoAlternativo() As SqlString
        Get
            Return ST_VP_TelefonoContattoAlternativo_internal
        End Get
    End Property


    ''' <summary>
    ''' Plain getters for the contact's email and its VP twin.
    ''' </summary>
    Public ReadOnly Property ST_EmailContattoAlternativo() As String
        Get
            Return ST_EmailContattoAlternativo_internal
        End Get
    End Property

    Public ReadOnly Property ST_VP_EmailContattoAlternativo() As String
        Get
            Return ST_VP_EmailContattoAlternativo_internal
        End Get
    End Property

    ''' <summary>
    ''' Plain getters for the contact's address and notes and their VP twins.
    ''' </summary>
    Public ReadOnly Property ST_IndirizzoContattoAlternativo() As String
        Get
            Return ST_IndirizzoContattoAlternativo_internal
        End Get
    End Property

    Public ReadOnly Property ST_VP_IndirizzoContattoAlternativo() As String
        Get
            Return ST_VP_IndirizzoContattoAlternativo_internal
        End Get
    End Property

    Public ReadOnly Property ST_NoteContattoAlternativo() As String
        Get
            Return ST_NoteContattoAlternativo_internal
        End Get
    End Property

    Public ReadOnly Property ST_VP_NoteContattoAlternativo() As String
        Get
            Return ST_VP_NoteContattoAlternativo_internal
        End Get
    End Property

#End Region

#Region "Dichiarazioni variabili Fornitore di supporto"

    ''' <summary>
    ''' The supplier key is a SqlGuid and is passed as is to CaricaDatiFornitore; it can be SqlNull
    ''' when no supplier is set.
    ''' </summary>
    Public ReadOnly Property ST_SIDFornitoreSupporto() As SqlGuid
        Get
            Return ST_SIDFornitoreSupporto_internal
        End Get
    End Property

    Public ReadOnly Property ST_VP_SIDFornitoreSupporto() As SqlGuid
        Get
            Return ST_VP_SIDFornitoreSupporto_internal
        End Get
    End Property

    ''' <summary>
    ''' One CaricaDatiFornitore call fills six fields (description, address, phone, email, website,
    ''' notes) under one shared flag, so the first read of either supplier property loads them all.
    ''' </summary>
    Public ReadOnly Property ST_DescrizioneFornitoreSupporto() As String
        Get
            If ST_SwDatiFornitoreSupportoCaricati_internal = False Then
                ST_SwDatiFornitoreSupportoCaricati_internal = True
                CaricaDatiFornitore(GB_SIDOrganizzazione_internal, ST_SIDFornitoreSupporto_internal, ST_DescrizioneFornitoreSupporto_internal, ST_IndirizzoFornitoreSupporto_internal, ST_TelefonoFornitoreSupporto_internal, ST_eMailFornitoreSupporto_internal, ST_SitoWebFornitoreSupporto_internal, ST_NoteFornitoreSupporto_internal)
            End If
            Return ST_DescrizioneFornitoreSupporto_internal
        End Get
    End Property


    ''' <summary>
    ''' VP counterpart, keyed by the VP supplier key, with its own six fields and flag, independent
    ''' of the current-value load.
    ''' </summary>
    Public ReadOnly Property ST_VP_DescrizioneFornitoreSupporto() As String
        Get
            If ST_VP_SwDatiFornitoreSupportoCaricati_internal = False Then
                ST_VP_SwDatiFornitoreSupportoCaricati_internal = True
                CaricaDatiFornitore(GB_SIDOrganizzazione_internal, ST_VP_SIDFornitoreSupporto_internal, ST_VP_DescrizioneFornitoreSupporto_internal, ST_VP_IndirizzoFornitoreSupporto_internal, ST_VP_TelefonoFornitoreSupporto_internal, ST_VP_eMailFornitoreSupporto_internal, ST_VP_SitoWebFornitoreSupporto_internal, ST_VP_NoteFornitoreSupporto_internal)
            End If
            Return ST_VP_DescrizioneFornitoreSupporto_internal
        End Get
    End Property


    ''' <summary>
    ''' Shares the flag and loader call with ST_DescrizioneFornitoreSupporto, so after one of them
    ''' is read the other returns at once without a lookup.
    ''' </summary>
    Public ReadOnly Property ST_IndirizzoFornitoreSupporto() As String
        Get
            If ST_SwDatiFornitoreSupportoCaricati_internal = False Then
                ST_SwDatiFornitoreSupportoCaricati_internal = True
                CaricaDatiFornitore(GB_SIDOrganizzazione_internal, ST_SIDFornitoreSupporto_internal, ST_DescrizioneFornitoreSupporto_internal, ST_IndirizzoFornitoreSupporto_internal, ST_TelefonoFornitoreSupporto_internal, ST_eMailFornitoreSupporto_internal, ST_SitoWebFornitoreSupporto_internal, ST_NoteFornitoreSupporto_internal)
            End If
            Return ST_IndirizzoFornitoreSupporto_internal
        End Get
    End Property



#End Region


End Class
