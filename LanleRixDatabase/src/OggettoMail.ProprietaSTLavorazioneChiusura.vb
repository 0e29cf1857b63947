' Exposes the stored fields of OggettoMail as read-only properties, and works out some values on
' demand. Plain getters return their backing field unchanged. The _Descrizione, _Immagine64,
' sospensione and tipo-soluzione getters all follow one lazy pattern: test a per-property Sw flag,
' set it, call a loader with the organization identifier, a key and the backing field, then return
' that field. Each ST_ property with an ST_VP_ twin keeps its own flag and field, so the two sets
' load and cache independently. The duration getters derive integer parts and rounded totals from
' a single TimeSpan field.
Imports System.Data.SqlClient

Partial Class OggettoMail
    ''' <summary>
    ''' Lazy getter. The first read sets the flag and calls CaricaDescrizioneOperatore with the
    ''' organization and the cancellation login, and the getter then returns whatever the third
    ''' argument holds after that call. Every later read returns the cached field without another
    ''' lookup.
    ''' </summary>
    Public ReadOnly Property ST_LoginOperatoreAnnullamento_Descrizione() As String
        Get
            If Not ST_SwDatiLoginOperatoreAnnullamento_Descrizione_Caricata_internal Then
                ' The flag is raised before the loader runs. If the lookup throws, later reads do
                ' not retry and return whatever the field already held. A login changed after the
                ' first read also keeps its earlier description for as long as the flag stays set.
                ST_SwDatiLoginOperatoreAnnullamento_Descrizione_Caricata_internal = True
                CaricaDescrizioneOperatore(GB_SIDOrganizzazione, ST_LoginOperatoreAnnullamento, ST_LoginOperatoreAnnullamento_Descrizione_internal)
            End If
            Return ST_LoginOperatoreAnnullamento_Descrizione_internal
        End Get
    End Property
    ''' <summary>
    ''' Same pattern as the description above, but with its own flag and field. Reading one of the
    ''' two never loads or reuses the other, so reading both costs two lookups.
    ''' </summary>
    Public ReadOnly Property ST_VP_LoginOperatoreAnnullamento_Descrizione() As String
        Get
            If Not ST_VP_SwDatiLoginOperatoreAnnullamento_Descrizione_Caricata_internal Then
                ST_VP_SwDatiLoginOperatoreAnnullamento_Descrizione_Caricata_internal = True
                CaricaDescrizioneOperatore(GB_SIDOrganizzazione, ST_VP_LoginOperatoreAnnullamento, ST_VP_LoginOperatoreAnnullamento_Descrizione_internal)
            End If
            Return ST_VP_LoginOperatoreAnnullamento_Descrizione_internal
        End Get
    End Property

    ''' <summary>
    ''' Plain passthrough. The matching _Immagine64 and _Descrizione getters read this property as
    ''' their key, so the login must be in place before either is first read, or they cache the
    ''' result for the old value.
    ''' </summary>
    Public ReadOnly Property ST_LoginOperatoreRipristino() As String
        Get
            Return ST_LoginOperatoreRipristino_internal
        End Get
    End Property

    ''' <summary>
    ''' The first read loads the image text for this login through CaricaImmagine64Operatore into
    ''' the backing field. Later reads reuse it, and the description getter below has a separate
    ''' flag.
    ''' </summary>
    Public ReadOnly Property ST_LoginOperatoreRipristino_Immagine64() As String
        Get
            If Not ST_SwDatiLoginOperatoreRipristino_Immagine64_Caricata_internal Then
                ST_SwDatiLoginOperatoreRipristino_Immagine64_Caricata_internal = True
                CaricaImmagine64Operatore(GB_SIDOrganizzazione, ST_LoginOperatoreRipristino, ST_LoginOperatoreRipristino_Immagine64_internal)
            End If
            Return ST_LoginOperatoreRipristino_Immagine64_internal
        End Get
    End Property

    Public ReadOnly Property ST_LoginOperatoreRipristino_Descrizione() As String
        Get
            If Not ST_SwDatiLoginOperatoreRipristino_Descrizione_Caricata_internal Then
                ST_SwDatiLoginOperatoreRipristino_Descrizione_Caricata_internal = True
                CaricaDescrizioneOperatore(GB_SIDOrganizzazione, ST_LoginOperatoreRipristino, ST_LoginOperatoreRipristino_Descrizione_internal)
            End If
            Return ST_LoginOperatoreRipristino_Descrizione_internal
        End Get
    End Property

    ''' <summary>
    ''' Typed SqlDateTime, so a database NULL stays distinguishable through IsNull instead of
    ''' becoming a default DateTime.
    ''' </summary>
    Public ReadOnly Property ST_DataPrimaLavorazione() As SqlTypes.SqlDateTime
        Get
            Return ST_DataPrimaLavorazione_internal
        End Get
    End Property

    ''' <summary>
    ''' Typed SqlString rather than String, so callers should test IsNull before reading Value,
    ''' which throws on a null SqlString. This value is the key for the two lazy getters that
    ''' follow.
    ''' </summary>
    Public ReadOnly Property ST_LoginOperatorePrimaLavorazione() As SqlTypes.SqlString
        Get
            Return ST_LoginOperatorePrimaLavorazione_internal
        End Get
    End Property

    ''' <summary>
    ''' Passes the SqlString property itself as the key, in the same argument slot that the
    ''' String-typed logins use elsewhere. The result is cached under its own flag after the first
    ''' read.
    ''' </summary>
    Public ReadOnly Property ST_LoginOperatorePrimaLavorazione_Immagine64() As String
        Get
            If Not ST_SwDatiLoginOperatorePrimaLavorazione_Immagine64_Caricata_internal Then
                ST_SwDatiLoginOperatorePrimaLavorazione_Immagine64_Caricata_internal = True
                CaricaImmagine64Operatore(GB_SIDOrganizzazione, ST_LoginOperatorePrimaLavorazione, ST_LoginOperatorePrimaLavorazione_Immagine64_internal)
            End If
            Return ST_LoginOperatorePrimaLavorazione_Immagine64_internal
        End Get
    End Property

    ''' <summary>
    ''' Description counterpart of the image getter above. It shares the key but not the flag, so
    ''' one can be loaded while the other is not.
    ''' </summary>
    Public ReadOnly Property ST_LoginOperatorePrimaLavorazione_Descrizione() As String
        Get
            If Not ST_SwDatiLoginOperatorePrimaLavorazione_Descrizione_Caricata_internal Then
                ST_SwDatiLoginOperatorePrimaLavorazione_Descrizione_Caricata_internal = True
                CaricaDescrizioneOperatore(GB_SIDOrganizzazione, ST_LoginOperatorePrimaLavorazione, ST_LoginOperatorePrimaLavorazione_Descrizione_internal)
            End If
            Return ST_LoginOperatorePrimaLavorazione_Descrizione_internal
        End Get
    End Property

    ''' <summary>
    ''' Null-aware date with the same SqlDateTime rule as the other dates.
    ''' </summary>
    Public ReadOnly Property ST_DataLavorazioneCorrente() As SqlTypes.SqlDateTime
        Get
            Return ST_DataLavorazioneCorrente_internal
        End Get
    End Property

    Public ReadOnly Property ST_LoginOperatoreLavorazioneCorrente() As SqlTypes.SqlString
        Get
            Return ST_LoginOperatoreLavorazioneCorrente_internal
        End Get
    End Property

    ''' <summary>
    ''' Image for the current-processing login, loaded at most once while its flag stays set.
    ''' </summary>
    Public ReadOnly Property ST_LoginOperatoreLavorazioneCorrente_Immagine64() As String
        Get
            If Not ST_SwDatiLoginOperatoreLavorazioneCorrente_Immagine64_Caricata_internal Then
                ST_SwDatiLoginOperatoreLavorazioneCorrente_Immagine64_Caricata_internal = True
                CaricaImmagine64Operatore(GB_SIDOrganizzazione, ST_LoginOperatoreLavorazioneCorrente, ST_LoginOperatoreLavorazioneCorrente_Immagine64_internal)
            End If
            Return ST_LoginOperatoreLavorazioneCorrente_Immagine64_internal
        End Get
    End Property

    Public ReadOnly Property ST_LoginOperatoreLavorazioneCorrente_Descrizione() As String
        Get
            If Not ST_SwDatiLoginOperatoreLavorazioneCorrente_Descrizione_Caricata_internal Then
                ST_SwDatiLoginOperatoreLavorazioneCorrente_Descrizione_Caricata_internal = True
                CaricaDescrizioneOperatore(GB_SIDOrganizzazione, ST_LoginOperatoreLavorazioneCorrente, ST_LoginOperatoreLavorazioneCorrente_Descrizione_internal)
            End If
            Return ST_LoginOperatoreLavorazioneCorrente_Descrizione_internal
        End Get
    End Property

    ''' <summary>
    ''' Raw stored duration. Every _Secondi, _Minuti, _Ore and _Giorni getter below reads this same
    ''' field, so they always describe the same span.
    ''' </summary>
    Public ReadOnly Property ST_DurataPeriodoLavorazioneCorrente() As TimeSpan
        Get
            Return ST_DurataPeriodoLavorazioneCorrente_internal
        End Get
    End Property

    ''' <summary>
    ''' Returns a component, not a total: for 1 day 2 h 30 min 15 s this gives 15, while
    ''' _SecondiTotali gives 95415. For a negative span the component is negative.
    ''' </summary>
    Public ReadOnly Property ST_DurataPeriodoLavorazioneCorrente_Secondi() As Integer 'Secondi
        Get
            Return ST_DurataPeriodoLavorazioneCorrente_internal.Seconds
        End Get
    End Property

    ''' <summary>
    ''' CType of the Double total rounds to the nearest integer, with ties going to the even number,
    ''' instead of truncating, so 95415.6 s gives 95416. A span beyond the Integer range, about 68
    ''' years of seconds, raises OverflowException.
    ''' </summary>
    Public ReadOnly Property ST_DurataPeriodoLavorazioneCorrente_SecondiTotali() As Integer
        Get
            Return CType(ST_DurataPeriodoLavorazioneCorrente_internal.TotalSeconds, Integer)
        End Get
    End Property

    ''' <summary>
    ''' Minutes component in 0–59 for a non-negative span; for 1 day 2 h 30 min 15 s it is 30.
    ''' </summary>
    Public ReadOnly Property ST_DurataPeriodoLavorazioneCorrente_Minuti() As Integer
        Get
            Return ST_DurataPeriodoLavorazioneCorrente_internal.Minutes
        End Get
    End Property

    ''' <summary>
    ''' For 1 day 2 h 30 min 15 s, TotalMinutes is 1590.25 and CType gives 1590. An exact 1590.5
    ''' would round to the even 1590, and 1590.75 to 1591.
    ''' </summary>
    Public ReadOnly Property ST_DurataPeriodoLavorazioneCorrente_MinutiTotali() As Integer
        Get
            Return CType(ST_DurataPeriodoLavorazioneCorrente_internal.TotalMinutes, Integer)
        End Get
    End Property

    ''' <summary>
    ''' Hours component in 0–23 for a non-negative span. For 1 day 2 h 30 min it is 2, because the
    ''' full day is reported by _Giorni, not here.
    ''' </summary>
    Public ReadOnly Property ST_DurataPeriodoLavorazioneCorrente_Ore() As Integer
        Get
            Return ST_DurataPeriodoLavorazioneCorrente_internal.Hours
        End Get
    End Property

    ''' <summary>
    ''' Rounds rather than truncates. 1 h 45 min has TotalHours 1.75, so this gives 2 while _Ore
    ''' gives 1. For 1 day 2 h 30 min 15 s, TotalHours is about 26.504, so this gives 27.
    ''' </summary>
    Public ReadOnly Property ST_DurataPeriodoLavorazioneCorrente_OreTotali() As Integer
        Get
            Return CType(ST_DurataPeriodoLavorazioneCorrente_internal.TotalHours, Integer)
        End Get
    End Property

    ''' <summary>
    ''' Whole-day component. For a non-negative span it equals TotalDays truncated, e.g. 1 for 1 day
    ''' 13 h.
    ''' </summary>
    Public ReadOnly Property ST_DurataPeriodoLavorazioneCorrente_Giorni() As Integer
        Get
            Return ST_DurataPeriodoLavorazioneCorrente_internal.Days
        End Get
    End Property

    ''' <summary>
    ''' Rounds the fractional day count. 1 day 13 h is about 1.54 days, so this gives 2 while
    ''' _Giorni still gives 1.
    ''' </summary>
    Public ReadOnly Property ST_DurataPeriodoLavorazioneCorrente_GiorniTotali() As Integer
        Get
            Return CType(ST_DurataPeriodoLavorazioneCorrente_internal.TotalDays, Integer)
        End Get
    End Property

    ''' <summary>
    ''' Suspension key. ST_DescrizioneSospensione passes this property's backing field straight to
    ''' its loader.
    ''' </summary>
    Public ReadOnly Property ST_SIDSospensione() As SqlTypes.SqlGuid
        Get
            Return ST_SIDSospensione_internal
        End Get
    End Property

    ''' <summary>
    ''' Twin key, read only by ST_VP_DescrizioneSospensione, so the two descriptions can come from
    ''' different suspensions.
    ''' </summary>
    Public ReadOnly Property ST_VP_SIDSospensione() As SqlTypes.SqlGuid
        Get
            Return ST_VP_SIDSospensione_internal
        End Get
    End Property

    ''' <summary>
    ''' Plain string that serves as the key for both approval lazy getters.
    ''' </summary>
    Public ReadOnly Property ST_LoginOperatoreApprovazione() As String
        Get
            Return ST_LoginOperatoreApprovazione_internal
        End Get
    End Property

    Public ReadOnly Property ST_VP_LoginOperatoreApprovazione() As String
        Get
            Return ST_VP_LoginOperatoreApprovazione_internal
        End Get
    End Property

    ''' <summary>
    ''' Lazy approval image. Its flag is separate from the description flag and from the ST_VP_
    ''' twin's flag.
    ''' </summary>
    Public ReadOnly Property ST_LoginOperatoreApprovazione_Immagine64() As String
        Get
            If Not ST_SwDatiLoginOperatoreApprovazione_Immagine64_Caricata_internal Then
                ST_SwDatiLoginOperatoreApprovazione_Immagine64_Caricata_internal = True
                CaricaImmagine64Operatore(GB_SIDOrganizzazione, ST_LoginOperatoreApprovazione, ST_LoginOperatoreApprovazione_Immagine64_internal)
            End If
            Return ST_LoginOperatoreApprovazione_Immagine64_internal
        End Get
    End Property

    ''' <summary>
    ''' Loads from the twin login into the twin field, so it never shares a cached image with
    ''' ST_LoginOperatoreApprovazione_Immagine64.
    ''' </summary>
    Public ReadOnly Property ST_VP_LoginOperatoreApprovazione_Immagine64() As String
        Get
            If Not ST_VP_SwDatiLoginOperatoreApprovazione_Immagine64_Caricata_internal Then
                ST_VP_SwDatiLoginOperatoreApprovazione_Immagine64_Caricata_internal = True
                CaricaImmagine64Operatore(GB_SIDOrganizzazione, ST_VP_LoginOperatoreApprovazione, ST_VP_LoginOperatoreApprovazione_Immagine64_internal)
            End If
            Return ST_VP_LoginOperatoreApprovazione_Immagine64_internal
        End Get
    End Property

    ''' <summary>
    ''' Description for the approval login, looked up once per flag and then served from the field.
    ''' </summary>
    Public ReadOnly Property ST_LoginOperatoreApprovazione_Descrizione() As String
        Get
            If Not ST_SwDatiLoginOperatoreApprovazione_Descrizione_Caricata_internal Then
                ST_SwDatiLoginOperatoreApprovazione_Descrizione_Caricata_internal = True
                CaricaDescrizioneOperatore(GB_SIDOrganizzazione, ST_LoginOperatoreApprovazione, ST_LoginOperatoreApprovazione_Descrizione_internal)
            End If
            Return ST_LoginOperatoreApprovazione_Descrizione_internal
        End Get
    End Property

    Public ReadOnly Property ST_VP_LoginOperatoreApprovazione_Descrizione() As String
        Get
            If Not ST_VP_SwDatiLoginOperatoreApprovazione_Descrizione_Caricata_internal Then
                ST_VP_SwDatiLoginOperatoreApprovazione_Descrizione_Caricata_internal = True
                CaricaDescrizioneOperatore(GB_SIDOrganizzazione, ST_VP_LoginOperatoreApprovazione, ST_VP_LoginOperatoreApprovazione_Descrizione_internal)
            End If
            Return ST_VP_LoginOperatoreApprovazione_Descrizione_internal
        End Get
    End Property

    ''' <summary>
    ''' Null-aware approval date. The twin below keeps its own value.
    ''' </summary>
    Public ReadOnly Property ST_DataApprovazione() As SqlTypes.SqlDateTime
        Get
            Return ST_DataApprovazione_internal
        End Get
    End Property

    Public ReadOnly Property ST_VP_DataApprovazione() As SqlTypes.SqlDateTime
        Get
            Return ST_VP_DataApprovazione_internal
        End Get
    End Property

    ''' <summary>
    ''' Plain string that serves as the key for the suspension-operator image and description
    ''' getters.
    ''' </summary>
    Public ReadOnly Property ST_LoginOperatoreSospensione() As String
        Get
            Return ST_LoginOperatoreSospensione_internal
        End Get
    End Property

    Public ReadOnly Property ST_VP_LoginOperatoreSospensione() As String
        Get
            Return ST_VP_LoginOperatoreSospensione_internal
        End Get
    End Property

    ''' <summary>
    ''' Lazy suspension-operator image. The flag is set before the load, so a failed load is not
    ''' retried on later reads.
    ''' </summary>
    Public ReadOnly Property ST_LoginOperatoreSospensione_Immagine64() As String
        Get
            If Not ST_SwDatiLoginOperatoreSospensione_Immagine64_Caricata_internal Then
                ST_SwDatiLoginOperatoreSospensione_Immagine64_Caricata_internal = True
                CaricaImmagine64Operatore(GB_SIDOrganizzazione, ST_LoginOperatoreSospensione, ST_LoginOperatoreSospensione_Immagine64_internal)
            End If
            Return ST_LoginOperatoreSospensione_Immagine64_internal
        End Get
    End Property

    Public ReadOnly Property ST_VP_LoginOperatoreSospensione_Immagine64() As String
        Get
            If Not ST_VP_SwDatiLoginOperatoreSospensione_Immagine64_Caricata_internal Then
                ST_VP_SwDatiLoginOperatoreSospensione_Immagine64_Caricata_internal = True
                CaricaImmagine64Operatore(GB_SIDOrganizzazione, ST_VP_LoginOperatoreSospensione, ST_VP_LoginOperatoreSospensione_Immagine64_internal)
            End If
            Return ST_VP_LoginOperatoreSospensione_Immagine64_internal
        End Get
    End Property

    ''' <summary>
    ''' Description for the suspension login, cached after the first read.
    ''' </summary>
    Public ReadOnly Property ST_LoginOperatoreSospensione_Descrizione() As String
        Get
            If Not ST_SwDatiLoginOperatoreSospensione_Descrizione_Caricata_internal Then
                ST_SwDatiLoginOperatoreSospensione_Descrizione_Caricata_internal = True
                CaricaDescrizioneOperatore(GB_SIDOrganizzazione, ST_LoginOperatoreSospensione, ST_LoginOperatoreSospensione_Descrizione_internal)
            End If
            Return ST_LoginOperatoreSospensione_Descrizione_internal
        End Get
    End Property

    Public ReadOnly Property ST_VP_LoginOperatoreSospensione_Descrizione() As String
        Get
            If Not ST_VP_SwDatiLoginOperatoreSospensione_Descrizione_Caricata_internal Then
                ST_VP_SwDatiLoginOperatoreSospensione_Descrizione_Caricata_internal = True
                CaricaDescrizioneOperatore(GB_SIDOrganizzazione, ST_VP_LoginOperatoreSospensione, ST_VP_LoginOperatoreSospensione_Descrizione_internal)
            End If
            Return ST_VP_LoginOperatoreSospensione_Descrizione_internal
        End Get
    End Property

    ''' <summary>
    ''' Null-aware suspension date, kept apart from the twin date.
    ''' </summary>
    Public ReadOnly Property ST_DataSospensione() As SqlTypes.SqlDateTime
        Get
            Return ST_DataSospensione_internal
        End Get
    End Property

    Public ReadOnly Property ST_VP_DataSospensione() As SqlTypes.SqlDateTime
        Get
            Return ST_VP_DataSospensione_internal
        End Get
    End Property

    ''' <summary>
    ''' Null-aware reactivation date. It has no ST_VP_ twin, unlike the suspension fields.
    ''' </summary>
    Public ReadOnly Property ST_DataRiattivazione() As SqlTypes.SqlDateTime
        Get
            Return ST_DataRiattivazione_internal
        End Get
    End Property

    ''' <summary>
    ''' Plain string that serves as the key for the two reactivation lazy getters.
    ''' </summary>
    Public ReadOnly Property ST_LoginOperatoreRiattivazione() As String
        Get
            Return ST_LoginOperatoreRiattivazione_internal
        End Get
    End Property

    ''' <summary>
    ''' Lazy reactivation image, loaded at most once while its flag stays set.
    ''' </summary>
    Public ReadOnly Property ST_LoginOperatoreRiattivazione_Immagine64() As String
        Get
            If Not ST_SwDatiLoginOperatoreRiattivazione_Immagine64_Caricata_internal Then
                ST_SwDatiLoginOperatoreRiattivazione_Immagine64_Caricata_internal = True
                CaricaImmagine64Operatore(GB_SIDOrganizzazione, ST_LoginOperatoreRiattivazione, ST_LoginOperatoreRiattivazione_Immagine64_internal)
            End If
            Return ST_LoginOperatoreRiattivazione_Immagine64_internal
        End Get
    End Property

    Public ReadOnly Property ST_LoginOperatoreRiattivazione_Descrizione() As String
        Get
            If Not ST_SwDatiLoginOperatoreRiattivazione_Descrizione_Caricata_internal Then
                ST_SwDatiLoginOperatoreRiattivazione_Descrizione_Caricata_internal = True
                CaricaDescrizioneOperatore(GB_SIDOrganizzazione, ST_LoginOperatoreRiattivazione, ST_LoginOperatoreRiattivazione_Descrizione_internal)
            End If
            Return ST_LoginOperatoreRiattivazione_Descrizione_internal
        End Get
    End Property

    ''' <summary>
    ''' Unlike the operator getters, this one passes the backing fields
    ''' GB_SIDOrganizzazione_internal and ST_SIDSospensione_internal, not the public properties.
    ''' CaricaDatiSospensione is left to fill ST_DescrizioneSospensione_internal.
    ''' </summary>
    Public ReadOnly Property ST_DescrizioneSospensione() As String
        Get
            ' The flag is tested whether or not the suspension key is NULL. For a NULL key the
            ' loader alone decides what lands in the field, and it is not called a second time.
            If Not ST_SwDatiSospensioneCaricati_internal Then
                ST_SwDatiSospensioneCaricati_internal = True
                Call CaricaDatiSospensione(GB_SIDOrganizzazione_internal, ST_SIDSospensione_internal, ST_DescrizioneSospensione_internal)
            End If
            Return ST_DescrizioneSospensione_internal
        End Get
    End Property

    ''' <summary>
    ''' Twin of the getter above, with its own flag, key field and description field. Reading both
    ''' runs two lookups even when the keys match.
    ''' </summary>
    Public ReadOnly Property ST_VP_DescrizioneSospensione() As String
        Get
            If Not ST_VP_SwDatiSospensioneCaricati_internal Then
                ST_VP_SwDatiSospensioneCaricati_internal = True
                Call CaricaDatiSospensione(GB_SIDOrganizzazione_internal, ST_VP_SIDSospensione_internal, ST_VP_DescrizioneSospensione_internal)
            End If
            Return ST_VP_DescrizioneSospensione_internal
        End Get
    End Property

    ''' <summary>
    ''' Plain passthrough that serves as the key for the closing image and description getters.
    ''' </summary>
    Public ReadOnly Property ST_LoginOperatoreChiusura() As String
        Get
            Return ST_LoginOperatoreChiusura_internal

        End Get
    End Property

    Public ReadOnly Property ST_VP_LoginOperatoreChiusura() As String
        Get
            Return ST_VP_LoginOperatoreChiusura_internal

        End Get
    End Property

    ''' <summary>
    ''' Lazy closing image. Reading it does not load the description, which keeps a separate flag.
    ''' </summary>
    Public ReadOnly Property ST_LoginOperatoreChiusura_Immagine64() As String
        Get
            If Not ST_SwDatiLoginOperatoreChiusura_Immagine64_Caricata_internal Then
                ST_SwDatiLoginOperatoreChiusura_Immagine64_Caricata_internal = True
                CaricaImmagine64Operatore(GB_SIDOrganizzazione, ST_LoginOperatoreChiusura, ST_LoginOperatoreChiusura_Immagine64_internal)
            End If
            Return ST_LoginOperatoreChiusura_Immagine64_internal
        End Get
    End Property

    Public ReadOnly Property ST_VP_LoginOperatoreChiusura_Immagine64() As String
        Get
            If Not ST_VP_SwDatiLoginOperatoreChiusura_Immagine64_Caricata_internal Then
                ST_VP_SwDatiLoginOperatoreChiusura_Immagine64_Caricata_internal = True
                CaricaImmagine64Operatore(GB_SIDOrganizzazione, ST_VP_LoginOperatoreChiusura, ST_VP_LoginOperatoreChiusura_Immagine64_internal)
            End If
            Return ST_VP_LoginOperatoreChiusura_Immagine64_internal
        End Get
    End Property

    ''' <summary>
    ''' Description for the closing login, cached on first read.
    ''' </summary>
    Public ReadOnly Property ST_LoginOperatoreChiusura_Descrizione() As String
        Get
            If Not ST_SwDatiLoginOperatoreChiusura_Descrizione_Caricata_internal Then
                ST_SwDatiLoginOperatoreChiusura_Descrizione_Caricata_internal = True
                CaricaDescrizioneOperatore(GB_SIDOrganizzazione, ST_LoginOperatoreChiusura, ST_LoginOperatoreChiusura_Descrizione_internal)
            End If
            Return ST_LoginOperatoreChiusura_Descrizione_internal
        End Get
    End Property

    Public ReadOnly Property ST_VP_LoginOperatoreChiusura_Descrizione() As String
        Get
            If Not ST_VP_SwDatiLoginOperatoreChiusura_Descrizione_Caricata_internal Then
                ST_VP_SwDatiLoginOperatoreChiusura_Descrizione_Caricata_internal = True
                CaricaDescrizioneOperatore(GB_SIDOrganizzazione, ST_VP_LoginOperatoreChiusura, ST_VP_LoginOperatoreChiusura_Descrizione_internal)
            End If
            Return ST_VP_LoginOperatoreChiusura_Descrizione_internal
        End Get
    End Property

    ''' <summary>
    ''' Null-aware closing date, distinct from the twin closing date.
    ''' </summary>
    Public ReadOnly Property ST_DataChiusura() As SqlTypes.SqlDateTime
        Get
            Return ST_DataChiusura_internal
        End Get
    End Property

    Public ReadOnly Property ST_VP_DataChiusura() As SqlTypes.SqlDateTime
        Get
            Return ST_VP_DataChiusura_internal
        End Get
    End Property

    ''' <summary>
    ''' Plain string that serves as the key for the reopening lazy getters.
    ''' </summary>
    Public ReadOnly Property ST_LoginOperatoreRiapertura() As String
        Get
            Return ST_LoginOperatoreRiapertura_internal
        End Get
    End Property

    ''' <summary>
    ''' Lazy reopening image, loaded at most once while its flag stays set.
    ''' </summary>
    Public ReadOnly Property ST_LoginOperatoreRiapertura_Immagine64() As String
        Get
            If Not ST_SwDatiLoginOperatoreRiapertura_Immagine64_Caricata_internal Then
                ST_SwDatiLoginOperatoreRiapertura_Immagine64_Caricata_internal = True
                CaricaImmagine64Operatore(GB_SIDOrganizzazione, ST_LoginOperatoreRiapertura, ST_LoginOperatoreRiapertura_Immagine64_internal)
            End If
            Return ST_LoginOperatoreRiapertura_Immagine64_internal
        End Get
    End Property

    Public ReadOnly Property ST_LoginOperatoreRiapertura_Descrizione() As String
        Get
            If Not ST_SwDatiLoginOperatoreRiapertura_Descrizione_Caricata_internal Then
                ST_SwDatiLoginOperatoreRiapertura_Descrizione_Caricata_internal = True
                CaricaDescrizioneOperatore(GB_SIDOrganizzazione, ST_LoginOperatoreRiapertura, ST_LoginOperatoreRiapertura_Descrizione_internal)
            End If
            Return ST_LoginOperatoreRiapertura_Descrizione_internal
        End Get
    End Property

    ''' <summary>
    ''' Null-aware evaluation date.
    ''' </summary>
    Public ReadOnly Property ST_DataValutazione() As SqlTypes.SqlDateTime
        Get
            Return ST_DataValutazione_internal
        End Get
    End Property

    Public ReadOnly Property ST_VP_DataValutazione() As SqlTypes.SqlDateTime
        Get
            Return ST_VP_DataValutazione_internal
        End Get
    End Property

    ''' <summary>
    ''' SqlString login that serves as the key for both evaluation lazy getters. Callers must test
    ''' IsNull before reading Value.
    ''' </summary>
    Public ReadOnly Property ST_LoginOperatoreValutazione() As SqlTypes.SqlString
        Get
            Return ST_LoginOperatoreValutazione_internal
        End Get
    End Property

    Public ReadOnly Property ST_VP_LoginOperatoreValutazione() As SqlTypes.SqlString
        Get
            Return ST_VP_LoginOperatoreValutazione_internal
        End Get
    End Property

    ''' <summary>
    ''' Lazy evaluation image. The key is passed as a SqlString, the same way as the
    ''' first-processing login.
    ''' </summary>
    Public ReadOnly Property ST_LoginOperatoreValutazione_Immagine64() As String
        Get
            If Not ST_SwDatiLoginOperatoreValutazione_Immagine64_Caricata_internal Then
                ST_SwDatiLoginOperatoreValutazione_Immagine64_Caricata_internal = True
                CaricaImmagine64Operatore(GB_SIDOrganizzazione, ST_LoginOperatoreValutazione, ST_LoginOperatoreValutazione_Immagine64_internal)
            End If
            Return ST_LoginOperatoreValutazione_Immagine64_internal
        End Get
    End Property

    Public ReadOnly Property ST_VP_LoginOperatoreValutazione_Immagine64() As String
        Get
            If Not ST_VP_SwDatiLoginOperatoreValutazione_Immagine64_Caricata_internal Then
                ST_VP_SwDatiLoginOperatoreValutazione_Immagine64_Caricata_internal = True
                CaricaImmagine64Operatore(GB_SIDOrganizzazione, ST_VP_LoginOperatoreValutazione, ST_VP_LoginOperatoreValutazione_Immagine64_internal)
            End If
            Return ST_VP_LoginOperatoreValutazione_Immagine64_internal
        End Get
    End Property

    ''' <summary>
    ''' Description for the evaluation login, cached after the first read under its own flag.
    ''' </summary>
    Public ReadOnly Property ST_LoginOperatoreValutazione_Descrizione() As String
        Get
            If Not ST_SwDatiLoginOperatoreValutazione_Descrizione_Caricata_internal Then
                ST_SwDatiLoginOperatoreValutazione_Descrizione_Caricata_internal = True
                CaricaDescrizioneOperatore(GB_SIDOrganizzazione, ST_LoginOperatoreValutazione, ST_LoginOperatoreValutazione_Descrizione_internal)
            End If
            Return ST_LoginOperatoreValutazione_Descrizione_internal
        End Get
    End Property

    Public ReadOnly Property ST_VP_LoginOperatoreValutazione_Descrizione() As String
        Get
            If Not ST_VP_SwDatiLoginOperatoreValutazione_Descrizione_Caricata_internal Then
                ST_VP_SwDatiLoginOperatoreValutazione_Descrizione_Caricata_internal = True
                CaricaDescrizioneOperatore(GB_SIDOrganizzazione, ST_VP_LoginOperatoreValutazione, ST_VP_LoginOperatoreValutazione_Descrizione_internal)
            End If
            Return ST_VP_LoginOperatoreValutazione_Descrizione_internal
        End Get
    End Property

    ''' <summary>
    ''' SqlByte keeps a NULL evaluation distinct from 0, and any non-NULL value lies in 0–255.
    ''' </summary>
    Public ReadOnly Property ST_Valutazione() As SqlTypes.SqlByte
        Get
            Return ST_Valutazione_internal

        End Get
    End Property

    Public ReadOnly Property ST_VP_Valutazione() As SqlTypes.SqlByte
        Get
            Return ST_VP_Valutazione_internal

        End Get
    End Property

    ''' <summary>
    ''' Free-text notes as SqlString, so empty and NULL stay distinct.
    ''' </summary>
    Public ReadOnly Property ST_NoteValutazione() As SqlTypes.SqlString
        Get
            Return ST_NoteValutazione_internal

        End Get
    End Property

    Public ReadOnly Property ST_VP_NoteValutazione() As SqlTypes.SqlString
        Get
            Return ST_VP_NoteValutazione_internal

        End Get
    End Property

    ''' <summary>
    ''' Key for ST_DescrizioneTipoSoluzione1, whose loader reads this property's backing field
    ''' directly.
    ''' </summary>
    Public ReadOnly Property ST_SIDTipoSoluzione1() As SqlTypes.SqlGuid
        Get
            Return ST_SIDTipoSoluzione1_internal
        End Get
    End Property

    Public ReadOnly Property ST_VP_SIDTipoSoluzione1() As SqlTypes.SqlGuid
        Get
            Return ST_VP_SIDTipoSoluzione1_internal
        End Get
    End Property

    ''' <summary>
    ''' Returns SqlString, unlike the String-typed descriptions above, so callers should test IsNull
    ''' before reading Value.
    ''' </summary>
    Public ReadOnly Property ST_DescrizioneTipoSoluzione1() As SqlTypes.SqlString
        Get
            ' Set-before-load, as in the other lazy getters: a throwing CaricaDatiTipoSoluzione1
            ' leaves the flag set and the field as it was, and later reads return that field.
            If Not ST_SwDatiTipoSoluzione1Caricati_internal Then
                ST_SwDatiTipoSoluzione1Caricati_internal = True
                Call CaricaDatiTipoSoluzione1(GB_SIDOrganizzazione_internal, ST_SIDTipoSoluzione1_internal, ST_DescrizioneTipoSoluzione1_internal)
            End If
            Return ST_DescrizioneTipoSoluzione1_internal
        End Get
    End Property
End Class
