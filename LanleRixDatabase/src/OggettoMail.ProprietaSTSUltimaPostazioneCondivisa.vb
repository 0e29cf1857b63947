' Exposes the details of the last shared workstation support ticket for a mail object as read-only
' properties, each loaded lazily on first read. Every getter that reads STS_ fields first calls
' CaricaDatiUltimaPostazioneCondivisaTicketSupporto, and the SID, note, login and date getters
' return straight after it. The descriptive getters also own a per-group Boolean flag. The first
' read in a group calls one loader that is handed all of that group's fields, and later reads in
' the group return the cached values. Group loaders take SIDs as keys in chains: contract before
' priority and coverage, support type 1 before type 2 before support group.
#Region "Imports"

Imports System
Imports System.Data.SqlClient
Imports System.Data.SqlTypes

#End Region

Partial Friend Class OggettoMail

    ''' <summary>
    ''' Set in this file only by being handed to CaricaDatiFornitore along with six other supplier
    ''' fields, so one loader call covers the whole supplier group.
    ''' </summary>
    Dim STS_IndirizzoFornitoreSupporto_internal As SqlString
    Public ReadOnly Property STS_IndirizzoFornitoreSupporto() As SqlString
        Get
            ' The base load runs before the flag check, so the organization and supplier SIDs
            ' handed to CaricaDatiFornitore are read only after it, never before.
            CaricaDatiUltimaPostazioneCondivisaTicketSupporto()

            ' STS_SwDatiFornitoreSupportoCaricati_internal is shared by the five supplier getters
            ' in this file, so whichever of them is read first triggers the single load.
            If Not STS_SwDatiFornitoreSupportoCaricati_internal Then
                ' The flag is raised before the call, so if CaricaDatiFornitore throws, the flag
                ' stays True and later reads return the fields as they stand with no retry.
                STS_SwDatiFornitoreSupportoCaricati_internal = True
                ' Worked case: reading STS_TelefonoFornitoreSupporto and then
                ' STS_eMailFornitoreSupporto makes one CaricaDatiFornitore call, because the
                ' second getter finds the flag already True.
                CaricaDatiFornitore(GB_SIDOrganizzazione_internal, STS_SIDFornitoreSupporto_internal, STS_DescrizioneFornitoreSupporto_internal, STS_IndirizzoFornitoreSupporto_internal, STS_TelefonoFornitoreSupporto_internal, STS_eMailFornitoreSupporto_internal, STS_SitoWebFornitoreSupporto_internal, STS_NoteFornitoreSupporto_internal)
            End If
            Return STS_IndirizzoFornitoreSupporto_internal
        End Get
    End Property

    ''' <summary>
    ''' Filled by the same supplier load as the address, so reading this after any other supplier
    ''' property makes no further call.
    ''' </summary>
    Dim STS_TelefonoFornitoreSupporto_internal As SqlString
    Public ReadOnly Property STS_TelefonoFornitoreSupporto() As SqlString
        Get
            CaricaDatiUltimaPostazioneCondivisaTicketSupporto()

            If Not STS_SwDatiFornitoreSupportoCaricati_internal Then
                STS_SwDatiFornitoreSupportoCaricati_internal = True
                CaricaDatiFornitore(GB_SIDOrganizzazione_internal, STS_SIDFornitoreSupporto_internal, STS_DescrizioneFornitoreSupporto_internal, STS_IndirizzoFornitoreSupporto_internal, STS_TelefonoFornitoreSupporto_internal, STS_eMailFornitoreSupporto_internal, STS_SitoWebFornitoreSupporto_internal, STS_NoteFornitoreSupporto_internal)
            End If
            Return STS_TelefonoFornitoreSupporto_internal
        End Get
    End Property

    ''' <summary>
    ''' Part of the supplier group; the shared flag decides whether this getter loads or just
    ''' returns the cached value.
    ''' </summary>
    Dim STS_eMailFornitoreSupporto_internal As SqlString
    Public ReadOnly Property STS_eMailFornitoreSupporto() As SqlString
        Get
            CaricaDatiUltimaPostazioneCondivisaTicketSupporto()

            If Not STS_SwDatiFornitoreSupportoCaricati_internal Then
                STS_SwDatiFornitoreSupportoCaricati_internal = True
                CaricaDatiFornitore(GB_SIDOrganizzazione_internal, STS_SIDFornitoreSupporto_internal, STS_DescrizioneFornitoreSupporto_internal, STS_IndirizzoFornitoreSupporto_internal, STS_TelefonoFornitoreSupporto_internal, STS_eMailFornitoreSupporto_internal, STS_SitoWebFornitoreSupporto_internal, STS_NoteFornitoreSupporto_internal)
            End If
            Return STS_eMailFornitoreSupporto_internal
        End Get
    End Property

    ''' <summary>
    ''' Same supplier group and flag as the address, phone, e-mail and notes.
    ''' </summary>
    Dim STS_SitoWebFornitoreSupporto_internal As SqlString
    Public ReadOnly Property STS_SitoWebFornitoreSupporto() As SqlString
        Get
            CaricaDatiUltimaPostazioneCondivisaTicketSupporto()

            If Not STS_SwDatiFornitoreSupportoCaricati_internal Then
                STS_SwDatiFornitoreSupportoCaricati_internal = True
                CaricaDatiFornitore(GB_SIDOrganizzazione_internal, STS_SIDFornitoreSupporto_internal, STS_DescrizioneFornitoreSupporto_internal, STS_IndirizzoFornitoreSupporto_internal, STS_TelefonoFornitoreSupporto_internal, STS_eMailFornitoreSupporto_internal, STS_SitoWebFornitoreSupporto_internal, STS_NoteFornitoreSupporto_internal)
            End If
            Return STS_SitoWebFornitoreSupporto_internal
        End Get
    End Property

    ''' <summary>
    ''' Last of the five supplier fields handed to CaricaDatiFornitore, and it is passed in the
    ''' final argument position.
    ''' </summary>
    Dim STS_NoteFornitoreSupporto_internal As SqlString
    Public ReadOnly Property STS_NoteFornitoreSupporto() As SqlString
        Get
            CaricaDatiUltimaPostazioneCondivisaTicketSupporto()

            If Not STS_SwDatiFornitoreSupportoCaricati_internal Then
                STS_SwDatiFornitoreSupportoCaricati_internal = True
                CaricaDatiFornitore(GB_SIDOrganizzazione_internal, STS_SIDFornitoreSupporto_internal, STS_DescrizioneFornitoreSupporto_internal, STS_IndirizzoFornitoreSupporto_internal, STS_TelefonoFornitoreSupporto_internal, STS_eMailFornitoreSupporto_internal, STS_SitoWebFornitoreSupporto_internal, STS_NoteFornitoreSupporto_internal)
            End If
            Return STS_NoteFornitoreSupporto_internal
        End Get
    End Property

    ''' <summary>
    ''' No loader of its own. The value the base load leaves here is the key handed to the contract,
    ''' priority and coverage loaders.
    ''' </summary>
    Dim STS_SIDContratto_internal As SqlGuid
    Public ReadOnly Property STS_SIDContratto() As SqlGuid
        Get
            CaricaDatiUltimaPostazioneCondivisaTicketSupporto()
            Return STS_SIDContratto_internal
        End Get
    End Property

    Dim STS_DescrizioneContratto_internal As SqlString
    ''' <summary>
    ''' Opens the contract group; six getters share STS_SwDatiContrattoCaricati_internal and the one
    ''' CaricaDatiContratto call.
    ''' </summary>
    Public ReadOnly Property STS_DescrizioneContratto() As SqlString
        Get
            CaricaDatiUltimaPostazioneCondivisaTicketSupporto()

            ' Whichever contract property is read first loads all six contract fields at once.
            If Not STS_SwDatiContrattoCaricati_internal Then
                STS_SwDatiContrattoCaricati_internal = True
                ' The three ticket counts are passed as maximum, used, residual. This order
                ' differs from the declaration order of the fields, so any change must keep the
                ' argument positions matched to the loader.
                CaricaDatiContratto(GB_SIDOrganizzazione_internal, STS_SIDContratto_internal, STS_DescrizioneContratto_internal, STS_DataScadenzaContratto_internal, STS_NumeroTicketMax_internal, STS_NumeroTicketUsati_internal, STS_NumeroTicketResidui_internal, STS_NoteContratto_internal)
            End If
            Return STS_DescrizioneContratto_internal
        End Get
    End Property

    ''' <summary>
    ''' A SqlDateTime, so a missing expiry is kept as SqlDateTime.Null rather than being turned into
    ''' a default date.
    ''' </summary>
    Dim STS_DataScadenzaContratto_internal As SqlDateTime
    Public ReadOnly Property STS_DataScadenzaContratto() As SqlDateTime
        Get
            CaricaDatiUltimaPostazioneCondivisaTicketSupporto()

            If Not STS_SwDatiContrattoCaricati_internal Then
                STS_SwDatiContrattoCaricati_internal = True
                CaricaDatiContratto(GB_SIDOrganizzazione_internal, STS_SIDContratto_internal, STS_DescrizioneContratto_internal, STS_DataScadenzaContratto_internal, STS_NumeroTicketMax_internal, STS_NumeroTicketUsati_internal, STS_NumeroTicketResidui_internal, STS_NoteContratto_internal)
            End If
            Return STS_DataScadenzaContratto_internal
        End Get
    End Property

    ''' <summary>
    ''' Declared as SqlInt16, while the maximum and residual counts are SqlInt32. The property still
    ''' exposes it as Integer.
    ''' </summary>
    Dim STS_NumeroTicketUsati_internal As SqlInt16
    Public ReadOnly Property STS_NumeroTicketUsati() As Integer
        Get
            CaricaDatiUltimaPostazioneCondivisaTicketSupporto()

            If Not STS_SwDatiContrattoCaricati_internal Then
                STS_SwDatiContrattoCaricati_internal = True
                CaricaDatiContratto(GB_SIDOrganizzazione_internal, STS_SIDContratto_internal, STS_DescrizioneContratto_internal, STS_DataScadenzaContratto_internal, STS_NumeroTicketMax_internal, STS_NumeroTicketUsati_internal, STS_NumeroTicketResidui_internal, STS_NoteContratto_internal)
            End If
            ' Returning the SqlInt16 as Integer needs a conversion. A Null value cannot convert,
            ' so it throws SqlNullValueException instead of giving 0.
            Return STS_NumeroTicketUsati_internal
        End Get
    End Property

    Dim STS_NumeroTicketMax_internal As SqlInt32
    ''' <summary>
    ''' Exposed as Integer from a SqlInt32, so a Null maximum throws on read in the same way.
    ''' </summary>
    Public ReadOnly Property STS_NumeroTicketMax() As Integer
        Get
            CaricaDatiUltimaPostazioneCondivisaTicketSupporto()

            If Not STS_SwDatiContrattoCaricati_internal Then
                STS_SwDatiContrattoCaricati_internal = True
                CaricaDatiContratto(GB_SIDOrganizzazione_internal, STS_SIDContratto_internal, STS_DescrizioneContratto_internal, STS_DataScadenzaContratto_internal, STS_NumeroTicketMax_internal, STS_NumeroTicketUsati_internal, STS_NumeroTicketResidui_internal, STS_NoteContratto_internal)
            End If
            Return STS_NumeroTicketMax_internal
        End Get
    End Property

    Dim STS_NumeroTicketResidui_internal As SqlInt32
    ''' <summary>
    ''' The residual count comes from the loader as its own value; this getter does not work it out
    ''' from the maximum and used counts.
    ''' </summary>
    Public ReadOnly Property STS_NumeroTicketResidui() As Integer
        Get
            CaricaDatiUltimaPostazioneCondivisaTicketSupporto()

            If Not STS_SwDatiContrattoCaricati_internal Then
                STS_SwDatiContrattoCaricati_internal = True
                CaricaDatiContratto(GB_SIDOrganizzazione_internal, STS_SIDContratto_internal, STS_DescrizioneContratto_internal, STS_DataScadenzaContratto_internal, STS_NumeroTicketMax_internal, STS_NumeroTicketUsati_internal, STS_NumeroTicketResidui_internal, STS_NoteContratto_internal)
            End If
            Return STS_NumeroTicketResidui_internal
        End Get
    End Property

    Dim STS_NoteContratto_internal As SqlString
    ''' <summary>
    ''' Last member of the contract group; it shares the contract flag and load.
    ''' </summary>
    Public ReadOnly Property STS_NoteContratto() As SqlString
        Get
            CaricaDatiUltimaPostazioneCondivisaTicketSupporto()

            If Not STS_SwDatiContrattoCaricati_internal Then
                STS_SwDatiContrattoCaricati_internal = True
                CaricaDatiContratto(GB_SIDOrganizzazione_internal, STS_SIDContratto_internal, STS_DescrizioneContratto_internal, STS_DataScadenzaContratto_internal, STS_NumeroTicketMax_internal, STS_NumeroTicketUsati_internal, STS_NumeroTicketResidui_internal, STS_NoteContratto_internal)
            End If
            Return STS_NoteContratto_internal
        End Get
    End Property

    Dim STS_SIDPriorità_internal As SqlGuid
    ''' <summary>
    ''' A key only. The base load supplies it and CaricaDatiPriorità consumes it, and this getter
    ''' does not trigger the priority load.
    ''' </summary>
    Public ReadOnly Property STS_SIDPriorità() As SqlGuid
        Get
            CaricaDatiUltimaPostazioneCondivisaTicketSupporto()
            Return STS_SIDPriorità_internal
        End Get
    End Property

    Dim STS_DescrizionePriorità_internal As SqlString
    Public ReadOnly Property STS_DescrizionePriorità() As SqlString
        Get
            CaricaDatiUltimaPostazioneCondivisaTicketSupporto()

            ' STS_SWDatiPrioritàCaricati_internal is shared by the four priority getters that
            ' follow the SID.
            If Not STS_SWDatiPrioritàCaricati_internal Then
                STS_SWDatiPrioritàCaricati_internal = True
                ' Both the contract SID and the priority SID are passed, so the priority is looked
                ' up within the contract. A change in either key after loading is not picked up
                ' while the flag stays True.
                CaricaDatiPriorità(GB_SIDOrganizzazione_internal, STS_SIDContratto_internal, STS_SIDPriorità_internal, STS_DescrizionePriorità_internal, STS_MinutiPrimaAssegnazione_internal, STS_MinutiPrimaLavorazione_internal, STS_MinutiChiusura_internal)
            End If
            Return STS_DescrizionePriorità_internal
        End Get
    End Property

    Dim STS_MinutiPrimaAssegnazione_internal As SqlInt16
    ''' <summary>
    ''' The minutes are SqlInt16 fields exposed as Short. A Null value has no Short form and throws
    ''' SqlNullValueException on read.
    ''' </summary>
    Public ReadOnly Property STS_MinutiPrimaAssegnazione() As Short
        Get
            CaricaDatiUltimaPostazioneCondivisaTicketSupporto()

            If Not STS_SWDatiPrioritàCaricati_internal Then
                STS_SWDatiPrioritàCaricati_internal = True
                CaricaDatiPriorità(GB_SIDOrganizzazione_internal, STS_SIDContratto_internal, STS_SIDPriorità_internal, STS_DescrizionePriorità_internal, STS_MinutiPrimaAssegnazione_internal, STS_MinutiPrimaLavorazione_internal, STS_MinutiChiusura_internal)
            End If
            Return STS_MinutiPrimaAssegnazione_internal
        End Get
    End Property

    Dim STS_MinutiPrimaLavorazione_internal As SqlInt16
    ''' <summary>
    ''' Belongs to the priority group; one CaricaDatiPriorità call fills it together with the other
    ''' two minute values.
    ''' </summary>
    Public ReadOnly Property STS_MinutiPrimaLavorazione() As Short
        Get
            CaricaDatiUltimaPostazioneCondivisaTicketSupporto()

            If Not STS_SWDatiPrioritàCaricati_internal Then
                STS_SWDatiPrioritàCaricati_internal = True
                CaricaDatiPriorità(GB_SIDOrganizzazione_internal, STS_SIDContratto_internal, STS_SIDPriorità_internal, STS_DescrizionePriorità_internal, STS_MinutiPrimaAssegnazione_internal, STS_MinutiPrimaLavorazione_internal, STS_MinutiChiusura_internal)
            End If
            Return STS_MinutiPrimaLavorazione_internal
        End Get
    End Property

    Dim STS_MinutiChiusura_internal As SqlInt16
    ''' <summary>
    ''' Last priority value; it comes from the same load and carries the same Null-to-Short
    ''' conversion rule.
    ''' </summary>
    Public ReadOnly Property STS_MinutiChiusura() As Short
        Get
            CaricaDatiUltimaPostazioneCondivisaTicketSupporto()

            If Not STS_SWDatiPrioritàCaricati_internal Then
                STS_SWDatiPrioritàCaricati_internal = True
                CaricaDatiPriorità(GB_SIDOrganizzazione_internal, STS_SIDContratto_internal, STS_SIDPriorità_internal, STS_DescrizionePriorità_internal, STS_MinutiPrimaAssegnazione_internal, STS_MinutiPrimaLavorazione_internal, STS_MinutiChiusura_internal)
            End If
            Return STS_MinutiChiusura_internal
        End Get
    End Property

    Dim STS_SIDCopertura_internal As SqlGuid
    ''' <summary>
    ''' Key for the coverage lookup, set by the base load only.
    ''' </summary>
    Public ReadOnly Property STS_SIDCopertura() As SqlGuid
        Get
            CaricaDatiUltimaPostazioneCondivisaTicketSupporto()
            Return STS_SIDCopertura_internal
        End Get
    End Property

    Dim STS_DescrizioneCopertura_internal As SqlString
    Public ReadOnly Property STS_DescrizioneCopertura() As SqlString
        Get
            CaricaDatiUltimaPostazioneCondivisaTicketSupporto()

            If Not STS_SWDatiCoperturaCaricati_internal Then
                STS_SWDatiCoperturaCaricati_internal = True
                ' A one-property group. Coverage is resolved by contract and coverage SIDs
                ' together, so it depends on the contract key as well as its own.
                CaricaDatiCopertura(GB_SIDOrganizzazione_internal, STS_SIDContratto_internal, STS_SIDCopertura_internal, STS_DescrizioneCopertura_internal)
            End If
            Return STS_DescrizioneCopertura_internal
        End Get
    End Property

    Dim STS_SIDTipoGruppoSupporto1_internal As SqlGuid
    ''' <summary>
    ''' Top of the support-group chain. Its SID is also passed to the type 2 and support group
    ''' loaders.
    ''' </summary>
    Public ReadOnly Property STS_SIDTipoGruppoSupporto1() As SqlGuid
        Get
            CaricaDatiUltimaPostazioneCondivisaTicketSupporto()
            Return STS_SIDTipoGruppoSupporto1_internal
        End Get
    End Property

    Dim STS_DescrizioneTipoGruppoSupporto1_internal As SqlString
    Public ReadOnly Property STS_DescrizioneTipoGruppoSupporto1() As SqlString
        Get
            CaricaDatiUltimaPostazioneCondivisaTicketSupporto()

            If Not STS_SwDatiTipoGruppoSupporto1Caricati_internal Then
                STS_SwDatiTipoGruppoSupporto1Caricati_internal = True
                ' Only the organization and this SID are needed here, unlike the type 2 and group
                ' lookups below.
                CaricaDatiTipoGruppoSupporto1(GB_SIDOrganizzazione_internal, STS_SIDTipoGruppoSupporto1_internal, STS_DescrizioneTipoGruppoSupporto1_internal)
            End If
            Return STS_DescrizioneTipoGruppoSupporto1_internal
        End Get
    End Property

    Dim STS_SIDTipoGruppoSupporto2_internal As SqlGuid
    ''' <summary>
    ''' Middle key of the chain; it is read by the type 2 and support group loaders.
    ''' </summary>
    Public ReadOnly Property STS_SIDTipoGruppoSupporto2() As SqlGuid
        Get
            CaricaDatiUltimaPostazioneCondivisaTicketSupporto()
            Return STS_SIDTipoGruppoSupporto2_internal
        End Get
    End Property

    Dim STS_DescrizioneTipoGruppoSupporto2_internal As SqlString
    Public ReadOnly Property STS_DescrizioneTipoGruppoSupporto2() As SqlString
        Get
            CaricaDatiUltimaPostazioneCondivisaTicketSupporto()

            If Not STS_SwDatiTipoGruppoSupporto2Caricati_internal Then
                STS_SwDatiTipoGruppoSupporto2Caricati_internal = True
                ' The type 2 description is resolved beneath type 1, so both SIDs are passed.
                CaricaDatiTipoGruppoSupporto2(GB_SIDOrganizzazione_internal, STS_SIDTipoGruppoSupporto1_internal, STS_SIDTipoGruppoSupporto2_internal, STS_DescrizioneTipoGruppoSupporto2_internal)
            End If
            Return STS_DescrizioneTipoGruppoSupporto2_internal
        End Get
    End Property

    Dim STS_SIDGruppoSupporto_internal As SqlGuid
    ''' <summary>
    ''' Last key of the chain; the base load supplies it for CaricaDatiGruppoSupporto.
    ''' </summary>
    Public ReadOnly Property STS_SIDGruppoSupporto() As SqlGuid
        Get
            CaricaDatiUltimaPostazioneCondivisaTicketSupporto()
            Return STS_SIDGruppoSupporto_internal
        End Get
    End Property

    Dim STS_DescrizioneGruppoSupporto_internal As SqlString
    Public ReadOnly Property STS_DescrizioneGruppoSupporto() As SqlString
        Get
            CaricaDatiUltimaPostazioneCondivisaTicketSupporto()

            ' STS_SwDatiGruppoSupportoCaricati_internal covers the description, e-mail and phone
            ' of the support group.
            If Not STS_SwDatiGruppoSupportoCaricati_internal Then
                STS_SwDatiGruppoSupportoCaricati_internal = True
                ' All three type and group SIDs are passed together, and one call fills the
                ' description, e-mail and phone.
                CaricaDatiGruppoSupporto(GB_SIDOrganizzazione_internal, STS_SIDTipoGruppoSupporto1_internal, STS_SIDTipoGruppoSupporto2_internal, STS_SIDGruppoSupporto_internal, STS_DescrizioneGruppoSupporto_internal, STS_eMailGruppoSupporto_internal, STS_TelefonoGruppoSupporto_internal)
            End If
            Return STS_DescrizioneGruppoSupporto_internal
        End Get
    End Property

    Dim STS_eMailGruppoSupporto_internal As SqlString
    Public ReadOnly Property STS_eMailGruppoSupporto() As SqlString
        Get
            CaricaDatiUltimaPostazioneCondivisaTicketSupporto()

            If Not STS_SwDatiGruppoSupportoCaricati_internal Then
                STS_SwDatiGruppoSupportoCaricati_internal = True
                CaricaDatiGruppoSupporto(GB_SIDOrganizzazione_internal, STS_SIDTipoGruppoSupporto1_internal, STS_SIDTipoGruppoSupporto2_internal, STS_SIDGruppoSupporto_internal, STS_DescrizioneGruppoSupporto_internal, STS_eMailGruppoSupporto_internal, STS_TelefonoGruppoSupporto_internal)
            End If
            ' Comes from the same group load, so reading the description first makes this read a
            ' cache hit.
            Return STS_eMailGruppoSupporto_internal
        End Get
    End Property

    Dim STS_TelefonoGruppoSupporto_internal As SqlString
    Public ReadOnly Property STS_TelefonoGruppoSupporto() As SqlString
        Get
            CaricaDatiUltimaPostazioneCondivisaTicketSupporto()

            If Not STS_SwDatiGruppoSupportoCaricati_internal Then
                STS_SwDatiGruppoSupportoCaricati_internal = True
                CaricaDatiGruppoSupporto(GB_SIDOrganizzazione_internal, STS_SIDTipoGruppoSupporto1_internal, STS_SIDTipoGruppoSupporto2_internal, STS_SIDGruppoSupporto_internal, STS_DescrizioneGruppoSupporto_internal, STS_eMailGruppoSupporto_internal, STS_TelefonoGruppoSupporto_internal)
            End If
            ' Last of the support group fields; it shares that group's flag.
            Return STS_TelefonoGruppoSupporto_internal
        End Get
    End Property

    Dim STS_SIDFlag1Postazione_internal As SqlGuid
    ''' <summary>
    ''' The three flag slots each follow the same pattern: SID and notes come from the base load
    ''' alone, and only the description has a loader.
    ''' </summary>
    Public ReadOnly Property STS_SIDFlag1Postazione() As SqlGuid
        Get
            CaricaDatiUltimaPostazioneCondivisaTicketSupporto()
            Return STS_SIDFlag1Postazione_internal
        End Get
    End Property

    Dim STS_NoteFlag1Postazione_internal As SqlString
    Public ReadOnly Property STS_NoteFlag1Postazione() As SqlString
        Get
            CaricaDatiUltimaPostazioneCondivisaTicketSupporto()
            ' Notes need no secondary lookup, so only the base load is called before returning.
            Return STS_NoteFlag1Postazione_internal
        End Get
    End Property

    Dim STS_DescrizioneFlag1Postazione_internal As SqlString
    Public ReadOnly Property STS_DescrizioneFlag1Postazione() As SqlString
        Get
            CaricaDatiUltimaPostazioneCondivisaTicketSupporto()

            If Not STS_SwDatiFlag1PostazioneCaricati_internal Then
                STS_SwDatiFlag1PostazioneCaricati_internal = True
                ' A one-field group, with its own flag separate from flags 2 and 3.
                CaricaDatiFlag1Postazione(GB_SIDOrganizzazione_internal, STS_SIDFlag1Postazione_internal, STS_DescrizioneFlag1Postazione_internal)
            End If
            Return STS_DescrizioneFlag1Postazione_internal
        End Get
    End Property

    Dim STS_SIDFlag2Postazione_internal As SqlGuid
    Public ReadOnly Property STS_SIDFlag2Postazione() As SqlGuid
        Get
            CaricaDatiUltimaPostazioneCondivisaTicketSupporto()
            ' Second flag slot; it works like the first, with its own SID, notes and flag.
            Return STS_SIDFlag2Postazione_internal
        End Get
    End Property

    Dim STS_NoteFlag2Postazione_internal As SqlString
    Public ReadOnly Property STS_NoteFlag2Postazione() As SqlString
        Get
            CaricaDatiUltimaPostazioneCondivisaTicketSupporto()
            Return STS_NoteFlag2Postazione_internal
        End Get
    End Property

    Dim STS_DescrizioneFlag2Postazione_internal As SqlString
    Public ReadOnly Property STS_DescrizioneFlag2Postazione() As SqlString
        Get
            CaricaDatiUltimaPostazioneCondivisaTicketSupporto()

            If Not STS_SwDatiFlag2PostazioneCaricati_internal Then
                STS_SwDatiFlag2PostazioneCaricati_internal = True
                ' Resolved independently of flags 1 and 3, so reading it never loads their
                ' descriptions.
                CaricaDatiFlag2Postazione(GB_SIDOrganizzazione_internal, STS_SIDFlag2Postazione_internal, STS_DescrizioneFlag2Postazione_internal)
            End If
            Return STS_DescrizioneFlag2Postazione_internal
        End Get
    End Property

    Dim STS_SIDFlag3Postazione_internal As SqlGuid
    Public ReadOnly Property STS_SIDFlag3Postazione() As SqlGuid
        Get
            CaricaDatiUltimaPostazioneCondivisaTicketSupporto()
            ' Third flag slot, taken from the base load.
            Return STS_SIDFlag3Postazione_internal
        End Get
    End Property

    Dim STS_NoteFlag3Postazione_internal As SqlString
    Public ReadOnly Property STS_NoteFlag3Postazione() As SqlString
        Get
            CaricaDatiUltimaPostazioneCondivisaTicketSupporto()
            Return STS_NoteFlag3Postazione_internal
        End Get
    End Property

    Dim STS_DescrizioneFlag3Postazione_internal As SqlString
    Public ReadOnly Property STS_DescrizioneFlag3Postazione() As SqlString
        Get
            CaricaDatiUltimaPostazioneCondivisaTicketSupporto()

            If Not STS_SwDatiFlag3PostazioneCaricati_internal Then
                STS_SwDatiFlag3PostazioneCaricati_internal = True
                ' Only the organization and this flag's SID are passed to its description lookup.
                CaricaDatiFlag3Postazione(GB_SIDOrganizzazione_internal, STS_SIDFlag3Postazione_internal, STS_DescrizioneFlag3Postazione_internal)
            End If
            Return STS_DescrizioneFlag3Postazione_internal
        End Get
    End Property

    Dim STS_LoginOperatoreModifica_internal As SqlString
    Public ReadOnly Property STS_LoginOperatoreModifica() As SqlString
        Get
            CaricaDatiUltimaPostazioneCondivisaTicketSupporto()
            ' Also read as a property by the image and description getters below, which is how
            ' those getters trigger the base load.
            Return STS_LoginOperatoreModifica_internal
        End Get
    End Property

    ''' <summary>
    ''' Declared here with the default False, so the first read of the image always attempts a load.
    ''' </summary>
    Dim STS_SwDatiLoginOperatoreModifica_Immagine64_Caricata_internal As Boolean
    Dim STS_LoginOperatoreModifica_Immagine64_internal As String
    Public ReadOnly Property STS_LoginOperatoreModifica_Immagine64() As String
        Get
            ' There is no direct base-load call here. Passing the STS_LoginOperatoreModifica
            ' property to the loader runs the base load through that getter.
            If Not STS_SwDatiLoginOperatoreModifica_Immagine64_Caricata_internal Then
                STS_SwDatiLoginOperatoreModifica_Immagine64_Caricata_internal = True
                ' The organization goes in as the GB_SIDOrganizzazione property, not the _internal
                ' field used by the other loaders in this file.
                CaricaImmagine64Operatore(GB_SIDOrganizzazione, STS_LoginOperatoreModifica, STS_LoginOperatoreModifica_Immagine64_internal)
            End If
            ' A plain String, as the loader takes it, so an image never assigned returns Nothing.
            Return STS_LoginOperatoreModifica_Immagine64_internal
        End Get
    End Property

    ''' <summary>
    ''' A separate flag from the image flag, so the description and the image of the same operator
    ''' load on their own.
    ''' </summary>
    Dim STS_SwDatiLoginOperatoreModifica_Descrizione_Caricata_internal As Boolean
    Dim STS_LoginOperatoreModifica_Descrizione_internal As String
    Public ReadOnly Property STS_LoginOperatoreModifica_Descrizione() As String
        Get
            If Not STS_SwDatiLoginOperatoreModifica_Descrizione_Caricata_internal Then
                STS_SwDatiLoginOperatoreModifica_Descrizione_Caricata_internal = True
                ' Keyed by the same login as the image, through the property so the base load runs
                ' first.
                CaricaDescrizioneOperatore(GB_SIDOrganizzazione, STS_LoginOperatoreModifica, STS_LoginOperatoreModifica_Descrizione_internal)
            End If
            ' A description never assigned returns Nothing.
            Return STS_LoginOperatoreModifica_Descrizione_internal
        End Get
    End Property

    Dim STS_DataModifica_internal As SqlDateTime
    ''' <summary>
    ''' Set by the base load only; there is no secondary lookup.
    ''' </summary>
    Public ReadOnly Property STS_DataModifica() As SqlDateTime
        Get
            CaricaDatiUltimaPostazioneCondivisaTicketSupporto()
            Return STS_DataModifica_internal
        End Get
    End Property

    Dim STS_LoginOperatoreCreazione_internal As SqlString
    ''' <summary>
    ''' Key for the creator image and description getters, read through this property.
    ''' </summary>
    Public ReadOnly Property STS_LoginOperatoreCreazione() As SqlString
        Get
            CaricaDatiUltimaPostazioneCondivisaTicketSupporto()
            Return STS_LoginOperatoreCreazione_internal
        End Get
    End Property

    Dim STS_SwDatiLoginOperatoreCreazione_Immagine64_Caricata_internal As Boolean
    Dim STS_LoginOperatoreCreazione_Immagine64_internal As String
    Public ReadOnly Property STS_LoginOperatoreCreazione_Immagine64() As String
        Get
            ' The flag is raised before the call, so a failed load is not repeated on later reads.
            If Not STS_SwDatiLoginOperatoreCreazione_Immagine64_Caricata_internal Then
                STS_SwDatiLoginOperatoreCreazione_Immagine64_Caricata_internal = True
                ' Mirrors the modifying operator image, but is keyed by the creator login.
                CaricaImmagine64Operatore(GB_SIDOrganizzazione, STS_LoginOperatoreCreazione, STS_LoginOperatoreCreazione_Immagine64_internal)
            End If
            ' An image never assigned returns Nothing.
            Return STS_LoginOperatoreCreazione_Immagine64_internal
        End Get
    End Property

    Dim STS_SwDatiLoginOperatoreCreazione_Descrizione_Caricata_internal As Boolean
    Dim STS_LoginOperatoreCreazione_Descrizione_internal As String
    Public ReadOnly Property STS_LoginOperatoreCreazione_Descrizione() As String
        Get
            ' Independent of the image flag above, so reading the creator description does not
            ' load the creator image.
            If Not STS_SwDatiLoginOperatoreCreazione_Descrizione_Caricata_internal Then
                STS_SwDatiLoginOperatoreCreazione_Descrizione_Caricata_internal = True
                CaricaDescrizioneOperatore(GB_SIDOrganizzazione, STS_LoginOperatoreCreazione, STS_LoginOperatoreCreazione_Descrizione_internal)
            End If
            ' A description never assigned returns Nothing.
            Return STS_LoginOperatoreCreazione_Descrizione_internal
        End Get
    End Property

    Dim STS_DataCreazione_internal As SqlDateTime
    ''' <summary>
    ''' Like the modification date, it comes straight from the base load, and a missing value stays
    ''' SqlDateTime.Null.
    ''' </summary>
    Public ReadOnly Property STS_DataCreazione() As SqlDateTime
        Get
            CaricaDatiUltimaPostazioneCondivisaTicketSupporto()
            Return STS_DataCreazione_internal
        End Get
    End Property

End Class
