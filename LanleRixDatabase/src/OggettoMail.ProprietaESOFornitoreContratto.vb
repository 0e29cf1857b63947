' Lazily loads and exposes, as read-only properties of OggettoMail, the support supplier's contact
' data and the contract data in two parallel sets: current values and previous values, the latter
' kept in the _VP_ fields. Each getter first runs the enterprise service loader and the
' owner-workstation loader for its set. Except the two contract SID getters, it then checks a flag
' and, on the first read of its group and set, makes one call to CaricaDatiFornitore or
' CaricaDatiContratto. That call passes GB_SIDOrganizzazione_internal and the group's fields, and
' the getter then returns one field. Four Boolean flags, one per group and set, make later reads
' reuse the fields, and in this file supplier reads never trigger a contract load and the reverse.
Imports System
Imports System.Data.SqlTypes
Imports System.Data.SqlClient

Imports LanleRix.Security
Imports LanleRix.Collector
Imports LanleRix.Utility
Imports LanleRix.Exception

Partial Friend Class OggettoMail

    'ESO Dati Fornitore di Supporto
    Private ESO_SwDatiFornitoreSupportoCaricati_internal As Boolean
    ''' <summary>
    ''' Current supplier set: this SID and the text fields below are passed together to
    ''' CaricaDatiFornitore on the first read of a current supplier property. Nothing else in this
    ''' file assigns them, so until then they hold their defaults, which for SqlGuid and SqlString
    ''' is Null.
    ''' </summary>
    Private ESO_SIDFornitoreSupporto_internal As SqlGuid
    ''' <summary>
    ''' Separate flag for the previous-values set, so loading current supplier data does not mark
    ''' the previous set as loaded, and the reverse.
    ''' </summary>
    Private ESO_VP_SwDatiFornitoreSupportoCaricati_internal As Boolean
    Private ESO_VP_SIDFornitoreSupporto_internal As SqlGuid
    Private ESO_DescrizioneFornitoreSupporto_internal As SqlString
    Private ESO_VP_DescrizioneFornitoreSupporto_internal As SqlString
    Private ESO_IndirizzoFornitoreSupporto_internal As SqlString
    Private ESO_VP_IndirizzoFornitoreSupporto_internal As SqlString
    Private ESO_TelefonoFornitoreSupporto_internal As SqlString
    Private ESO_VP_TelefonoFornitoreSupporto_internal As SqlString
    Private ESO_eMailFornitoreSupporto_internal As SqlString
    Private ESO_VP_eMailFornitoreSupporto_internal As SqlString
    Private ESO_SitoWebFornitoreSupporto_internal As SqlString
    Private ESO_VP_SitoWebFornitoreSupporto_internal As SqlString
    Private ESO_NoteFornitoreSupporto_internal As SqlString
    Private ESO_VP_NoteFornitoreSupporto_internal As SqlString

    'ESO Dati Contratto
    Private ESO_SwDatiContrattoCaricati_internal As Boolean
    ''' <summary>
    ''' Current contract set: these fields go to CaricaDatiContratto on the first read of a contract
    ''' getter that checks the contract flag. ESO_SIDContratto also returns this SID without any
    ''' such check.
    ''' </summary>
    Private ESO_SIDContratto_internal As SqlGuid
    ''' <summary>
    ''' Independent flag for the previous-values contract set; the current flag being True does not
    ''' stop a VP load.
    ''' </summary>
    Private ESO_VP_SwDatiContrattoCaricati_internal As Boolean
    Private ESO_VP_SIDContratto_internal As SqlGuid
    Private ESO_DescrizioneContratto_internal As SqlString
    Private ESO_VP_DescrizioneContratto_internal As SqlString
    Private ESO_DataScadenzaContratto_internal As SqlDateTime
    Private ESO_VP_DataScadenzaContratto_internal As SqlDateTime
    ''' <summary>
    ''' Declared Short while the maximum and residual counts are Integer. ESO_NumeroTicketUsati
    ''' widens it to Integer on return, so a value such as 32767 comes back unchanged.
    ''' </summary>
    Private ESO_NumeroTicketUsati_internal As Short
    Private ESO_VP_NumeroTicketUsati_internal As Short
    ''' <summary>
    ''' Passed to CaricaDatiContratto before the used count, not in declaration order. Keep the
    ''' call's argument order when editing the calls.
    ''' </summary>
    Private ESO_NumeroTicketMax_internal As Integer
    Private ESO_VP_NumeroTicketMax_internal As Integer
    Private ESO_NumeroTicketResidui_internal As Integer
    Private ESO_VP_NumeroTicketResidui_internal As Integer
    Private ESO_NoteContratto_internal As SqlString
    Private ESO_VP_NoteContratto_internal As SqlString

    'GB Dati Organizzazione

#Region "ESO Dati Fornitore di Supporto"

    'ESO_IndirizzoFornitoreSupporto
    Public ReadOnly Property ESO_IndirizzoFornitoreSupporto() As String
        Get
            'Carico i Dati Organizzazione e Rentador della Postazione relativi al Proprietario del Servizio
            Me.CaricaDatiServizioEnterprise()
            ' Runs after CaricaDatiServizioEnterprise and before the supplier check, so
            ' GB_SIDOrganizzazione_internal, read below as the load key, is taken only after both
            ' enterprise loaders have run. Both loaders run on every read, since they sit outside
            ' the flag check.
            Me.CaricaDatiPostazioneProprietarioServizioEnterprise()

            ' Lazy-load guard. For example, reading ESO_IndirizzoFornitoreSupporto and then
            ' ESO_TelefonoFornitoreSupporto makes one CaricaDatiFornitore call; the second read
            ' finds the flag True and returns the telephone field from that same load.
            If ESO_SwDatiFornitoreSupportoCaricati_internal = False Then
                ' The flag is raised before the call, so if CaricaDatiFornitore throws, later
                ' reads skip the load and return whatever the fields hold.
                ESO_SwDatiFornitoreSupportoCaricati_internal = True
                ' Arguments follow the order SID, description, address, telephone, e-mail, web
                ' site, notes. The same order is repeated in every supplier getter, so a change to
                ' CaricaDatiFornitore's parameters must be applied to all copies.
                Me.CaricaDatiFornitore( _
                    GB_SIDOrganizzazione_internal, _
                    ESO_SIDFornitoreSupporto_internal, _
                    ESO_DescrizioneFornitoreSupporto_internal, _
                    ESO_IndirizzoFornitoreSupporto_internal, _
                    ESO_TelefonoFornitoreSupporto_internal, _
                    ESO_eMailFornitoreSupporto_internal, _
                    ESO_SitoWebFornitoreSupporto_internal, _
                    ESO_NoteFornitoreSupporto_internal)
            End If

            ' Explicit SqlString to String conversion reads the Value, which throws
            ' SqlNullValueException when the field is Null, e.g. when no address was loaded. The
            ' contract getters return Sql types and pass Null through instead.
            Return CType(ESO_IndirizzoFornitoreSupporto_internal, String)
        End Get
    End Property

    'ESO_VP_IndirizzoFornitoreSupporto
    Public ReadOnly Property ESO_VP_IndirizzoFornitoreSupporto() As String
        Get
            'Carico i Dati Organizzazione e Rentador della Postazione relativi al Proprietario del Servizio
            Me.CaricaDatiServizioEnterprise_ValoriPrecedenti()
            ' Previous-values counterparts of the two loaders, run on each read so the VP set
            ' follows the same order of steps as the current set.
            Me.CaricaDatiPostazioneProprietarioServizioEnterprise_ValoriPrecedenti()

            ' Checks only the VP flag, so a prior current-set load does not count. The first VP
            ' read makes its own CaricaDatiFornitore call even if the current set is already
            ' loaded.
            If ESO_VP_SwDatiFornitoreSupportoCaricati_internal = False Then
                ' Raised before the load, as in the current-set getters, so a failed VP load is
                ' not retried.
                ESO_VP_SwDatiFornitoreSupportoCaricati_internal = True
                ' Keyed by the same GB_SIDOrganizzazione_internal as the current-set call; only
                ' the target fields differ, being the _VP_ ones.
                Me.CaricaDatiFornitore( _
                    GB_SIDOrganizzazione_internal, _
                    ESO_VP_SIDFornitoreSupporto_internal, _
                    ESO_VP_DescrizioneFornitoreSupporto_internal, _
                    ESO_VP_IndirizzoFornitoreSupporto_internal, _
                    ESO_VP_TelefonoFornitoreSupporto_internal, _
                    ESO_VP_eMailFornitoreSupporto_internal, _
                    ESO_VP_SitoWebFornitoreSupporto_internal, _
                    ESO_VP_NoteFornitoreSupporto_internal)
            End If

            ' Same conversion rule as the current set: a Null VP address throws on conversion
            ' rather than returning Nothing.
            Return CType(ESO_VP_IndirizzoFornitoreSupporto_internal, String)
        End Get
    End Property

    'ESO_TelefonoFornitoreSupporto
    Public ReadOnly Property ESO_TelefonoFornitoreSupporto() As String
        Get
            'Carico i Dati Organizzazione e Rentador della Postazione relativi al Proprietario del Servizio
            Me.CaricaDatiServizioEnterprise()
            Me.CaricaDatiPostazioneProprietarioServizioEnterprise()

            ' Shares the flag with the address getter, so whichever current supplier property is
            ' read first pays for the load.
            If ESO_SwDatiFornitoreSupportoCaricati_internal = False Then
                ESO_SwDatiFornitoreSupportoCaricati_internal = True
                Me.CaricaDatiFornitore( _
                    GB_SIDOrganizzazione_internal, _
                    ESO_SIDFornitoreSupporto_internal, _
                    ESO_DescrizioneFornitoreSupporto_internal, _
                    ESO_IndirizzoFornitoreSupporto_internal, _
                    ESO_TelefonoFornitoreSupporto_internal, _
                    ESO_eMailFornitoreSupporto_internal, _
                    ESO_SitoWebFornitoreSupporto_internal, _
                    ESO_NoteFornitoreSupporto_internal)
            End If

            ' A Null telephone field throws SqlNullValueException here, even when the address from
            ' the same load is not Null.
            Return CType(ESO_TelefonoFornitoreSupporto_internal, String)
        End Get
    End Property

    'ESO_VP_TelefonoFornitoreSupporto
    Public ReadOnly Property ESO_VP_TelefonoFornitoreSupporto() As String
        Get
            'Carico i Dati Organizzazione e Rentador della Postazione relativi al Proprietario del Servizio
            Me.CaricaDatiServizioEnterprise_ValoriPrecedenti()
            Me.CaricaDatiPostazioneProprietarioServizioEnterprise_ValoriPrecedenti()

            ' Reading this after ESO_VP_IndirizzoFornitoreSupporto makes no further call, because
            ' the VP flag is already True.
            If ESO_VP_SwDatiFornitoreSupportoCaricati_internal = False Then
                ESO_VP_SwDatiFornitoreSupportoCaricati_internal = True
                Me.CaricaDatiFornitore( _
                    GB_SIDOrganizzazione_internal, _
                    ESO_VP_SIDFornitoreSupporto_internal, _
                    ESO_VP_DescrizioneFornitoreSupporto_internal, _
                    ESO_VP_IndirizzoFornitoreSupporto_internal, _
                    ESO_VP_TelefonoFornitoreSupporto_internal, _
                    ESO_VP_eMailFornitoreSupporto_internal, _
                    ESO_VP_SitoWebFornitoreSupporto_internal, _
                    ESO_VP_NoteFornitoreSupporto_internal)
            End If

            Return CType(ESO_VP_TelefonoFornitoreSupporto_internal, String)
        End Get
    End Property

    'ESO_eMailFornitoreSupporto
    Public ReadOnly Property ESO_eMailFornitoreSupporto() As String
        Get
            'Carico i Dati Organizzazione e Rentador della Postazione relativi al Proprietario del Servizio
            Me.CaricaDatiServizioEnterprise()
            Me.CaricaDatiPostazioneProprietarioServizioEnterprise()

            If ESO_SwDatiFornitoreSupportoCaricati_internal = False Then
                ESO_SwDatiFornitoreSupportoCaricati_internal = True
                Me.CaricaDatiFornitore( _
                    GB_SIDOrganizzazione_internal, _
                    ESO_SIDFornitoreSupporto_internal, _
                    ESO_DescrizioneFornitoreSupporto_internal, _
                    ESO_IndirizzoFornitoreSupporto_internal, _
                    ESO_TelefonoFornitoreSupporto_internal, _
                    ESO_eMailFornitoreSupporto_internal, _
                    ESO_SitoWebFornitoreSupporto_internal, _
                    ESO_NoteFornitoreSupporto_internal)
            End If

            ' Returns the e-mail field as it stands; this getter applies no format check.
            Return CType(ESO_eMailFornitoreSupporto_internal, String)
        End Get
    End Property

    'ESO_VP_eMailFornitoreSupporto
    Public ReadOnly Property ESO_VP_eMailFornitoreSupporto() As String
        Get
            'Carico i Dati Organizzazione e Rentador della Postazione relativi al Proprietario del Servizio
            Me.CaricaDatiServizioEnterprise_ValoriPrecedenti()
            Me.CaricaDatiPostazioneProprietarioServizioEnterprise_ValoriPrecedenti()

            If ESO_VP_SwDatiFornitoreSupportoCaricati_internal = False Then
                ESO_VP_SwDatiFornitoreSupportoCaricati_internal = True
                Me.CaricaDatiFornitore( _
                    GB_SIDOrganizzazione_internal, _
                    ESO_VP_SIDFornitoreSupporto_internal, _
                    ESO_VP_DescrizioneFornitoreSupporto_internal, _
                    ESO_VP_IndirizzoFornitoreSupporto_internal, _
                    ESO_VP_TelefonoFornitoreSupporto_internal, _
                    ESO_VP_eMailFornitoreSupporto_internal, _
                    ESO_VP_SitoWebFornitoreSupporto_internal, _
                    ESO_VP_NoteFornitoreSupporto_internal)
            End If

            Return CType(ESO_VP_eMailFornitoreSupporto_internal, String)
        End Get
    End Property

    'ESO_SitoWebFornitoreSupporto
    Public ReadOnly Property ESO_SitoWebFornitoreSupporto() As String
        Get
            'Carico i Dati Organizzazione e Rentador della Postazione relativi al Proprietario del Servizio
            Me.CaricaDatiServizioEnterprise()
            Me.CaricaDatiPostazioneProprietarioServizioEnterprise()

            ' Same shared guard: after any other current supplier read, this check is False and no
            ' call is made.
            If ESO_SwDatiFornitoreSupportoCaricati_internal = False Then
                ESO_SwDatiFornitoreSupportoCaricati_internal = True
                Me.CaricaDatiFornitore( _
                    GB_SIDOrganizzazione_internal, _
                    ESO_SIDFornitoreSupporto_internal, _
                    ESO_DescrizioneFornitoreSupporto_internal, _
                    ESO_IndirizzoFornitoreSupporto_internal, _
                    ESO_TelefonoFornitoreSupporto_internal, _
                    ESO_eMailFornitoreSupporto_internal, _
                    ESO_SitoWebFornitoreSupporto_internal, _
                    ESO_NoteFornitoreSupporto_internal)
            End If

            ' Conversion gives an empty String for an empty non-Null SqlString and throws only for
            ' Null.
            Return CType(ESO_SitoWebFornitoreSupporto_internal, String)
        End Get
    End Property

    'ESO_VP_SitoWebFornitoreSupporto
    Public ReadOnly Property ESO_VP_SitoWebFornitoreSupporto() As String
        Get
            'Carico i Dati Organizzazione e Rentador della Postazione relativi al Proprietario del Servizio
            Me.CaricaDatiServizioEnterprise_ValoriPrecedenti()
            Me.CaricaDatiPostazioneProprietarioServizioEnterprise_ValoriPrecedenti()

            If ESO_VP_SwDatiFornitoreSupportoCaricati_internal = False Then
                ESO_VP_SwDatiFornitoreSupportoCaricati_internal = True
                Me.CaricaDatiFornitore( _
                    GB_SIDOrganizzazione_internal, _
                    ESO_VP_SIDFornitoreSupporto_internal, _
                    ESO_VP_DescrizioneFornitoreSupporto_internal, _
                    ESO_VP_IndirizzoFornitoreSupporto_internal, _
                    ESO_VP_TelefonoFornitoreSupporto_internal, _
                    ESO_VP_eMailFornitoreSupporto_internal, _
                    ESO_VP_SitoWebFornitoreSupporto_internal, _
                    ESO_VP_NoteFornitoreSupporto_internal)
            End If

            Return CType(ESO_VP_SitoWebFornitoreSupporto_internal, String)
        End Get
    End Property

    'ESO_NoteFornitoreSupporto
    Public ReadOnly Property ESO_NoteFornitoreSupporto() As String
        Get
            'Carico i Dati Organizzazione e Rentador della Postazione relativi al Proprietario del Servizio
            Me.CaricaDatiServizioEnterprise()
            Me.CaricaDatiPostazioneProprietarioServizioEnterprise()

            ' Notes share the current supplier flag too, so reading them first loads every
            ' supplier field passed in the call below.
            If ESO_SwDatiFornitoreSupportoCaricati_internal = False Then
                ESO_SwDatiFornitoreSupportoCaricati_internal = True
                Me.CaricaDatiFornitore( _
                    GB_SIDOrganizzazione_internal, _
                    ESO_SIDFornitoreSupporto_internal, _
                    ESO_DescrizioneFornitoreSupporto_internal, _
                    ESO_IndirizzoFornitoreSupporto_internal, _
                    ESO_TelefonoFornitoreSupporto_internal, _
                    ESO_eMailFornitoreSupporto_internal, _
                    ESO_SitoWebFornitoreSupporto_internal, _
                    ESO_NoteFornitoreSupporto_internal)
            End If

            ' Notes may legitimately be Null in storage terms, and such a value throws here like
            ' any other Null supplier field.
            Return CType(ESO_NoteFornitoreSupporto_internal, String)
        End Get
    End Property

    'ESO_VP_NoteFornitoreSupporto
    Public ReadOnly Property ESO_VP_NoteFornitoreSupporto() As String
        Get
            'Carico i Dati Organizzazione e Rentador della Postazione relativi al Proprietario del Servizio
            Me.CaricaDatiServizioEnterprise_ValoriPrecedenti()
            Me.CaricaDatiPostazioneProprietarioServizioEnterprise_ValoriPrecedenti()

            If ESO_VP_SwDatiFornitoreSupportoCaricati_internal = False Then
                ESO_VP_SwDatiFornitoreSupportoCaricati_internal = True
                Me.CaricaDatiFornitore( _
                    GB_SIDOrganizzazione_internal, _
                    ESO_VP_SIDFornitoreSupporto_internal, _
                    ESO_VP_DescrizioneFornitoreSupporto_internal, _
                    ESO_VP_IndirizzoFornitoreSupporto_internal, _
                    ESO_VP_TelefonoFornitoreSupporto_internal, _
                    ESO_VP_eMailFornitoreSupporto_internal, _
                    ESO_VP_SitoWebFornitoreSupporto_internal, _
                    ESO_VP_NoteFornitoreSupporto_internal)
            End If

            ' VP notes follow the same Null rule as the current ones.
            Return CType(ESO_VP_NoteFornitoreSupporto_internal, String)
        End Get
    End Property

#End Region

#Region "ESO Dati Contratto"

    'ESO_SIDContratto
    Public ReadOnly Property ESO_SIDContratto() As SqlGuid
        Get
            'Carico i Dati Organizzazione e Rentador della Postazione relativi al Proprietario del Servizio
            Me.CaricaDatiServizioEnterprise()
            ' Only the two enterprise loaders run here. There is no contract flag check and no
            ' CaricaDatiContratto call, so the SID returned is whatever earlier calls left in the
            ' field, e.g. the SqlGuid default of Null before anything assigned it.
            Me.CaricaDatiPostazioneProprietarioServizioEnterprise()

            ' Returned as SqlGuid, so a Null value reaches the caller without an exception.
            Return ESO_SIDContratto_internal
        End Get
    End Property

    'ESO_VP_SIDContratto
    Public ReadOnly Property ESO_VP_SIDContratto() As SqlGuid
        Get
            'Carico i Dati Organizzazione e Rentador della Postazione relativi al Proprietario del Servizio
            Me.CaricaDatiServizioEnterprise_ValoriPrecedenti()
            ' VP mirror of ESO_SIDContratto: no VP contract load is triggered here either.
            Me.CaricaDatiPostazioneProprietarioServizioEnterprise_ValoriPrecedenti()

            Return ESO_VP_SIDContratto_internal
        End Get
    End Property

    'ESO_DescrizioneContratto
    Public ReadOnly Property ESO_DescrizioneContratto() As SqlString
        Get
            'Carico i Dati Organizzazione e Rentador della Postazione relativi al Proprietario del Servizio
            Me.CaricaDatiServizioEnterprise()
            Me.CaricaDatiPostazioneProprietarioServizioEnterprise()

            ' The contract group has its own flag, separate from the supplier one, so supplier
            ' reads never load contract data and the reverse.
            If ESO_SwDatiContrattoCaricati_internal = False Then
                ' Raised before the call, so a throwing CaricaDatiContratto is not retried on
                ' later contract reads.
                ESO_SwDatiContrattoCaricati_internal = True
                ' Argument order is SID, description, expiry date, maximum, used and residual
                ' tickets, then notes. Maximum precedes used here, unlike the field declarations.
                Me.CaricaDatiContratto( _
                    GB_SIDOrganizzazione_internal, _
                    ESO_SIDContratto_internal, _
                    ESO_DescrizioneContratto_internal, _
                    ESO_DataScadenzaContratto_internal, _
                    ESO_NumeroTicketMax_internal, _
                    ESO_NumeroTicketUsati_internal, _
                    ESO_NumeroTicketResidui_internal, _
                    ESO_NoteContratto_internal)
            End If

            ' Returned as SqlString, so a Null description reaches the caller as Null rather than
            ' raising an exception.
            Return ESO_DescrizioneContratto_internal
        End Get
    End Property

    'ESO_VP_DescrizioneContratto
    Public ReadOnly Property ESO_VP_DescrizioneContratto() As SqlString
        Get
            'Carico i Dati Organizzazione e Rentador della Postazione relativi al Proprietario del Servizio
            Me.CaricaDatiServizioEnterprise_ValoriPrecedenti()
            Me.CaricaDatiPostazioneProprietarioServizioEnterprise_ValoriPrecedenti()

            ' The first VP contract read makes its own load, keyed by
            ' GB_SIDOrganizzazione_internal, regardless of the current contract flag.
            If ESO_VP_SwDatiContrattoCaricati_internal = False Then
                ESO_VP_SwDatiContrattoCaricati_internal = True
                Me.CaricaDatiContratto( _
                    GB_SIDOrganizzazione_internal, _
                    ESO_VP_SIDContratto_internal, _
                    ESO_VP_DescrizioneContratto_internal, _
                    ESO_VP_DataScadenzaContratto_internal, _
                    ESO_VP_NumeroTicketMax_internal, _
                    ESO_VP_NumeroTicketUsati_internal, _
                    ESO_VP_NumeroTicketResidui_internal, _
                    ESO_VP_NoteContratto_internal)
            End If

            Return ESO_VP_DescrizioneContratto_internal
        End Get
    End Property

    'ESO_DataScadenzaContratto
    Public ReadOnly Property ESO_DataScadenzaContratto() As SqlDateTime
        Get
            'Carico i Dati Organizzazione e Rentador della Postazione relativi al Proprietario del Servizio
            Me.CaricaDatiServizioEnterprise()
            Me.CaricaDatiPostazioneProprietarioServizioEnterprise()

            If ESO_SwDatiContrattoCaricati_internal = False Then
                ESO_SwDatiContrattoCaricati_internal = True
                Me.CaricaDatiContratto( _
                    GB_SIDOrganizzazione_internal, _
                    ESO_SIDContratto_internal, _
                    ESO_DescrizioneContratto_internal, _
                    ESO_DataScadenzaContratto_internal, _
                    ESO_NumeroTicketMax_internal, _
                    ESO_NumeroTicketUsati_internal, _
                    ESO_NumeroTicketResidui_internal, _
                    ESO_NoteContratto_internal)
            End If

            ' SqlDateTime keeps Null for a missing expiry date; callers must test IsNull before
            ' reading Value.
            Return ESO_DataScadenzaContratto_internal
        End Get
    End Property

    'ESO_VP_DataScadenzaContratto
    Public ReadOnly Property ESO_VP_DataScadenzaContratto() As SqlDateTime
        Get
            'Carico i Dati Organizzazione e Rentador della Postazione relativi al Proprietario del Servizio
            Me.CaricaDatiServizioEnterprise_ValoriPrecedenti()
            Me.CaricaDatiPostazioneProprietarioServizioEnterprise_ValoriPrecedenti()

            If ESO_VP_SwDatiContrattoCaricati_internal = False Then
                ESO_VP_SwDatiContrattoCaricati_internal = True
                Me.CaricaDatiContratto( _
                    GB_SIDOrganizzazione_internal, _
                    ESO_VP_SIDContratto_internal, _
                    ESO_VP_DescrizioneContratto_internal, _
                    ESO_VP_DataScadenzaContratto_internal, _
                    ESO_VP_NumeroTicketMax_internal, _
                    ESO_VP_NumeroTicketUsati_internal, _
                    ESO_VP_NumeroTicketResidui_internal, _
                    ESO_VP_NoteContratto_internal)
            End If

            Return ESO_VP_DataScadenzaContratto_internal
        End Get
    End Property

    'ESO_NumeroTicketUsati
    Public ReadOnly Property ESO_NumeroTicketUsati() As Integer
        Get
            'Carico i Dati Organizzazione e Rentador della Postazione relativi al Proprietario del Servizio
            Me.CaricaDatiServizioEnterprise()
            Me.CaricaDatiPostazioneProprietarioServizioEnterprise()

            If ESO_SwDatiContrattoCaricati_internal = False Then
                ESO_SwDatiContrattoCaricati_internal = True
                Me.CaricaDatiContratto( _
                    GB_SIDOrganizzazione_internal, _
                    ESO_SIDContratto_internal, _
                    ESO_DescrizioneContratto_internal, _
                    ESO_DataScadenzaContratto_internal, _
                    ESO_NumeroTicketMax_internal, _
                    ESO_NumeroTicketUsati_internal, _
                    ESO_NumeroTicketResidui_internal, _
                    ESO_NoteContratto_internal)
            End If

            ' The Short field widens to the Integer return type, so no overflow is possible; e.g.
            ' 150 used tickets return as 150.
            Return ESO_NumeroTicketUsati_internal
        End Get
    End Property

    'ESO_VP_NumeroTicketUsati
    Public ReadOnly Property ESO_VP_NumeroTicketUsati() As Integer
        Get
            'Carico i Dati Organizzazione e Rentador della Postazione relativi al Proprietario del Servizio
            Me.CaricaDatiServizioEnterprise_ValoriPrecedenti()
            Me.CaricaDatiPostazioneProprietarioServizioEnterprise_ValoriPrecedenti()

            If ESO_VP_SwDatiContrattoCaricati_internal = False Then
                ESO_VP_SwDatiContrattoCaricati_internal = True
                Me.CaricaDatiContratto( _
                    GB_SIDOrganizzazione_internal, _
                    ESO_VP_SIDContratto_internal, _
                    ESO_VP_DescrizioneContratto_internal, _
                    ESO_VP_DataScadenzaContratto_internal, _
                    ESO_VP_NumeroTicketMax_internal, _
                    ESO_VP_NumeroTicketUsati_internal, _
                    ESO_VP_NumeroTicketResidui_internal, _
                    ESO_VP_NoteContratto_internal)
            End If

            ' The VP used count widens from Short in the same way.
            Return ESO_VP_NumeroTicketUsati_internal
        End Get
    End Property

    'ESO_NumeroTicketMax
    Public ReadOnly Property ESO_NumeroTicketMax() As Integer
        Get
            'Carico i Dati Organizzazione e Rentador della Postazione relativi al Proprietario del Servizio
            Me.CaricaDatiServizioEnterprise()
            Me.CaricaDatiPostazioneProprietarioServizioEnterprise()

            ' Shares the current contract flag with the description, expiry and used-count
            ' getters. Reading any of them first makes one load that this getter then reuses.
            If ESO_SwDatiContrattoCaricati_internal = False Then
                ESO_SwDatiContrattoCaricati_internal = True
                Me.CaricaDatiContratto( _
                    GB_SIDOrganizzazione_internal, _
                    ESO_SIDContratto_internal, _
                    ESO_DescrizioneContratto_internal, _
                    ESO_DataScadenzaContratto_internal, _
                    ESO_NumeroTicketMax_internal, _
                    ESO_NumeroTicketUsati_internal, _
                    ESO_NumeroTicketResidui_internal, _
                    ESO_NoteContratto_internal)
            End If

            ' If nothing has assigned the field, the Integer default of 0 is returned.
            Return ESO_NumeroTicketMax_internal
        End Get
    End Property

#End Region

End Class
