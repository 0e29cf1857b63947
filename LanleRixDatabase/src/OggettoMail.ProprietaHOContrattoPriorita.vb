' Exposes, as read-only SqlTypes values, the support supplier, contract, priority, coverage and
' first support group type data of a hardware object, in two parallel sets: current values, read
' after CaricaDatiOggettoHardware, and VP_ values, read after
' CaricaDatiOggettoHardware_ValoriPrecedenti. Every getter first calls its set's hardware load;
' detail getters then load their whole group once through CaricaDatiFornitore,
' CaricaDatiContratto, CaricaDatiPriorità or CaricaDatiCopertura, guarded by one flag per group
' and per set. The flags, the *_internal fields and GB_SIDOrganizzazione_internal are state shared
' with the rest of the partial class, so the first read of any member of a group pays for the
' lookup and later reads return the stored field. SID getters skip the second step.
Option Strict Off
Option Explicit On

Imports System.Data.SqlTypes

Imports LanleRix.Utility

Partial Friend Class OggettoMail

#Region "Proprietà"

    ''' <summary>
    ''' Supplier detail for the current set. The hardware load comes first so that
    ''' HO_SIDFornitoreSupporto_internal, used as the lookup key below, holds whatever that load
    ''' leaves in it.
    ''' </summary>
    Public ReadOnly Property HO_SitoWebFornitoreSupporto() As SqlString
        Get
            CaricaDatiOggettoHardware()

            ' HO_SwDatiFornitoreSupportoCaricati_internal is shared by the supplier getters of the
            ' current set, so whichever of them is read first triggers the lookup and the others
            ' reuse its fields.
            If Not HO_SwDatiFornitoreSupportoCaricati_internal Then
                ' The flag is raised before the call, so if CaricaDatiFornitore throws, later
                ' reads do not attempt the lookup again and return the fields as they stand.
                HO_SwDatiFornitoreSupportoCaricati_internal = True
                ' Arguments are the organization SID, the supplier SID, then the detail fields in
                ' the order description, address, phone, e-mail, web site, notes; the getters
                ' return these same fields, so a change in this order must be made in every copy
                ' of the call.
                CaricaDatiFornitore(GB_SIDOrganizzazione_internal, HO_SIDFornitoreSupporto_internal, HO_DescrizioneFornitoreSupporto_internal, HO_IndirizzoFornitoreSupporto_internal, HO_TelefonoFornitoreSupporto_internal, HO_eMailFornitoreSupporto_internal, HO_SitoWebFornitoreSupporto_internal, HO_NoteFornitoreSupporto_internal)
            End If
            Return HO_SitoWebFornitoreSupporto_internal
        End Get
    End Property
    ''' <summary>
    ''' Same pattern as the current set, but on the VP_ fields and flag; only
    ''' GB_SIDOrganizzazione_internal is common to both sets, so the two sets load and cache
    ''' independently.
    ''' </summary>
    Public ReadOnly Property HO_VP_SitoWebFornitoreSupporto() As SqlString
        Get
            CaricaDatiOggettoHardware_ValoriPrecedenti()

            If Not HO_VP_SwDatiFornitoreSupportoCaricati_internal Then
                HO_VP_SwDatiFornitoreSupportoCaricati_internal = True
                ' Passes the VP_ supplier SID, so the previous-values supplier may differ from the
                ' current one.
                CaricaDatiFornitore(GB_SIDOrganizzazione_internal, HO_VP_SIDFornitoreSupporto_internal, HO_VP_DescrizioneFornitoreSupporto_internal, HO_VP_IndirizzoFornitoreSupporto_internal, HO_VP_TelefonoFornitoreSupporto_internal, HO_VP_eMailFornitoreSupporto_internal, HO_VP_SitoWebFornitoreSupporto_internal, HO_VP_NoteFornitoreSupporto_internal)
            End If
            Return HO_VP_SitoWebFornitoreSupporto_internal
        End Get
    End Property
    ''' <summary>
    ''' Reading the notes loads the whole supplier group, exactly as reading the web site does; both
    ''' getters test the same flag.
    ''' </summary>
    Public ReadOnly Property HO_NoteFornitoreSupporto() As SqlString
        Get
            CaricaDatiOggettoHardware()

            If Not HO_SwDatiFornitoreSupportoCaricati_internal Then
                HO_SwDatiFornitoreSupportoCaricati_internal = True
                CaricaDatiFornitore(GB_SIDOrganizzazione_internal, HO_SIDFornitoreSupporto_internal, HO_DescrizioneFornitoreSupporto_internal, HO_IndirizzoFornitoreSupporto_internal, HO_TelefonoFornitoreSupporto_internal, HO_eMailFornitoreSupporto_internal, HO_SitoWebFornitoreSupporto_internal, HO_NoteFornitoreSupporto_internal)
            End If
            Return HO_NoteFornitoreSupporto_internal
        End Get
    End Property
    ''' <summary>
    ''' Shares HO_VP_SwDatiFornitoreSupportoCaricati_internal with HO_VP_SitoWebFornitoreSupporto,
    ''' so only the first of the two performs the lookup.
    ''' </summary>
    Public ReadOnly Property HO_VP_NoteFornitoreSupporto() As SqlString
        Get
            CaricaDatiOggettoHardware_ValoriPrecedenti()

            If Not HO_VP_SwDatiFornitoreSupportoCaricati_internal Then
                HO_VP_SwDatiFornitoreSupportoCaricati_internal = True
                CaricaDatiFornitore(GB_SIDOrganizzazione_internal, HO_VP_SIDFornitoreSupporto_internal, HO_VP_DescrizioneFornitoreSupporto_internal, HO_VP_IndirizzoFornitoreSupporto_internal, HO_VP_TelefonoFornitoreSupporto_internal, HO_VP_eMailFornitoreSupporto_internal, HO_VP_SitoWebFornitoreSupporto_internal, HO_VP_NoteFornitoreSupporto_internal)
            End If
            Return HO_VP_NoteFornitoreSupporto_internal
        End Get
    End Property

    ''' <summary>
    ''' Key only: returns the contract SID straight after the hardware load and does not run the
    ''' contract lookup, so reading it never sets HO_SwDatiContrattoCaricati_internal.
    ''' </summary>
    Public ReadOnly Property HO_SIDContratto() As SqlGuid
        Get
            CaricaDatiOggettoHardware()

            Return HO_SIDContratto_internal
        End Get
    End Property
    ''' <summary>
    ''' Previous-values counterpart of HO_SIDContratto, likewise without any contract lookup.
    ''' </summary>
    Public ReadOnly Property HO_VP_SIDContratto() As SqlGuid
        Get
            CaricaDatiOggettoHardware_ValoriPrecedenti()

            Return HO_VP_SIDContratto_internal
        End Get
    End Property
    ''' <summary>
    ''' First of six current-set contract getters (description, expiry, maximum, used and residual
    ''' tickets, notes) that share HO_SwDatiContrattoCaricati_internal.
    ''' </summary>
    Public ReadOnly Property HO_DescrizioneContratto() As SqlString
        Get
            CaricaDatiOggettoHardware()

            If Not HO_SwDatiContrattoCaricati_internal Then
                HO_SwDatiContrattoCaricati_internal = True
                ' Keyed by organization and contract SID; the fields follow in the order
                ' description, expiry date, maximum tickets, used tickets, residual tickets,
                ' notes, the same order every contract getter repeats.
                CaricaDatiContratto(GB_SIDOrganizzazione_internal, HO_SIDContratto_internal, HO_DescrizioneContratto_internal, HO_DataScadenzaContratto_internal, HO_NumeroTicketMax_internal, HO_NumeroTicketUsati_internal, HO_NumeroTicketResidui_internal, HO_NoteContratto_internal)
            End If
            Return HO_DescrizioneContratto_internal
        End Get
    End Property
    ''' <summary>
    ''' Uses the VP_ contract SID and VP_ flag, so the previous contract is looked up even when the
    ''' current one has already been loaded.
    ''' </summary>
    Public ReadOnly Property HO_VP_DescrizioneContratto() As SqlString
        Get
            CaricaDatiOggettoHardware_ValoriPrecedenti()

            If Not HO_VP_SwDatiContrattoCaricati_internal Then
                HO_VP_SwDatiContrattoCaricati_internal = True
                CaricaDatiContratto(GB_SIDOrganizzazione_internal, HO_VP_SIDContratto_internal, HO_VP_DescrizioneContratto_internal, HO_VP_DataScadenzaContratto_internal, HO_VP_NumeroTicketMax_internal, HO_VP_NumeroTicketUsati_internal, HO_VP_NumeroTicketResidui_internal, HO_VP_NoteContratto_internal)
            End If
            Return HO_VP_DescrizioneContratto_internal
        End Get
    End Property
    ''' <summary>
    ''' Triggers the same contract lookup as the description getter if it has not yet run for the
    ''' current set.
    ''' </summary>
    Public ReadOnly Property HO_DataScadenzaContratto() As SqlDateTime
        Get
            CaricaDatiOggettoHardware()

            If Not HO_SwDatiContrattoCaricati_internal Then
                HO_SwDatiContrattoCaricati_internal = True
                CaricaDatiContratto(GB_SIDOrganizzazione_internal, HO_SIDContratto_internal, HO_DescrizioneContratto_internal, HO_DataScadenzaContratto_internal, HO_NumeroTicketMax_internal, HO_NumeroTicketUsati_internal, HO_NumeroTicketResidui_internal, HO_NoteContratto_internal)
            End If
            Return HO_DataScadenzaContratto_internal
        End Get
    End Property
    ''' <summary>
    ''' Previous-values expiry date; the shared VP_ contract flag means one lookup serves all six
    ''' VP_ contract getters.
    ''' </summary>
    Public ReadOnly Property HO_VP_DataScadenzaContratto() As SqlDateTime
        Get
            CaricaDatiOggettoHardware_ValoriPrecedenti()

            If Not HO_VP_SwDatiContrattoCaricati_internal Then
                HO_VP_SwDatiContrattoCaricati_internal = True
                CaricaDatiContratto(GB_SIDOrganizzazione_internal, HO_VP_SIDContratto_internal, HO_VP_DescrizioneContratto_internal, HO_VP_DataScadenzaContratto_internal, HO_VP_NumeroTicketMax_internal, HO_VP_NumeroTicketUsati_internal, HO_VP_NumeroTicketResidui_internal, HO_VP_NoteContratto_internal)
            End If
            Return HO_VP_DataScadenzaContratto_internal
        End Get
    End Property
    ''' <summary>
    ''' Maximum ticket count of the current contract, loaded with the rest of the contract group.
    ''' </summary>
    Public ReadOnly Property HO_NumeroTicketMax() As SqlInt32
        Get
            CaricaDatiOggettoHardware()

            If Not HO_SwDatiContrattoCaricati_internal Then
                HO_SwDatiContrattoCaricati_internal = True
                CaricaDatiContratto(GB_SIDOrganizzazione_internal, HO_SIDContratto_internal, HO_DescrizioneContratto_internal, HO_DataScadenzaContratto_internal, HO_NumeroTicketMax_internal, HO_NumeroTicketUsati_internal, HO_NumeroTicketResidui_internal, HO_NoteContratto_internal)
            End If
            Return HO_NumeroTicketMax_internal
        End Get
    End Property
    ''' <summary>
    ''' Maximum ticket count of the previous contract, loaded with the rest of the VP_ contract
    ''' group.
    ''' </summary>
    Public ReadOnly Property HO_VP_NumeroTicketMax() As SqlInt32
        Get
            CaricaDatiOggettoHardware_ValoriPrecedenti()

            If Not HO_VP_SwDatiContrattoCaricati_internal Then
                HO_VP_SwDatiContrattoCaricati_internal = True
                CaricaDatiContratto(GB_SIDOrganizzazione_internal, HO_VP_SIDContratto_internal, HO_VP_DescrizioneContratto_internal, HO_VP_DataScadenzaContratto_internal, HO_VP_NumeroTicketMax_internal, HO_VP_NumeroTicketUsati_internal, HO_VP_NumeroTicketResidui_internal, HO_VP_NoteContratto_internal)
            End If
            Return HO_VP_NumeroTicketMax_internal
        End Get
    End Property
    ''' <summary>
    ''' Used ticket count of the current contract; the lookup is the same as for the other contract
    ''' getters.
    ''' </summary>
    Public ReadOnly Property HO_NumeroTicketUsati() As SqlInt32
        Get
            CaricaDatiOggettoHardware()

            If Not HO_SwDatiContrattoCaricati_internal Then
                HO_SwDatiContrattoCaricati_internal = True
                CaricaDatiContratto(GB_SIDOrganizzazione_internal, HO_SIDContratto_internal, HO_DescrizioneContratto_internal, HO_DataScadenzaContratto_internal, HO_NumeroTicketMax_internal, HO_NumeroTicketUsati_internal, HO_NumeroTicketResidui_internal, HO_NoteContratto_internal)
            End If
            ' The only ticket getters with an explicit CType to SqlInt32 are this one and its VP_
            ' twin; the maximum and residual getters return their fields directly.
            Return CType(HO_NumeroTicketUsati_internal, SqlInt32)
        End Get
    End Property
    ''' <summary>
    ''' Used ticket count of the previous contract, from the VP_ contract lookup.
    ''' </summary>
    Public ReadOnly Property HO_VP_NumeroTicketUsati() As SqlInt32
        Get
            CaricaDatiOggettoHardware_ValoriPrecedenti()

            If Not HO_VP_SwDatiContrattoCaricati_internal Then
                HO_VP_SwDatiContrattoCaricati_internal = True
                CaricaDatiContratto(GB_SIDOrganizzazione_internal, HO_VP_SIDContratto_internal, HO_VP_DescrizioneContratto_internal, HO_VP_DataScadenzaContratto_internal, HO_VP_NumeroTicketMax_internal, HO_VP_NumeroTicketUsati_internal, HO_VP_NumeroTicketResidui_internal, HO_VP_NoteContratto_internal)
            End If
            ' Converts the VP_ used-ticket field to SqlInt32 before returning it, mirroring
            ' HO_NumeroTicketUsati.
            Return CType(HO_VP_NumeroTicketUsati_internal, SqlInt32)
        End Get
    End Property
    ''' <summary>
    ''' Residual ticket count is read from the field the contract lookup receives; nothing here
    ''' computes it from maximum and used counts.
    ''' </summary>
    Public ReadOnly Property HO_NumeroTicketResidui() As SqlInt32
        Get
            CaricaDatiOggettoHardware()

            If Not HO_SwDatiContrattoCaricati_internal Then
                HO_SwDatiContrattoCaricati_internal = True
                CaricaDatiContratto(GB_SIDOrganizzazione_internal, HO_SIDContratto_internal, HO_DescrizioneContratto_internal, HO_DataScadenzaContratto_internal, HO_NumeroTicketMax_internal, HO_NumeroTicketUsati_internal, HO_NumeroTicketResidui_internal, HO_NoteContratto_internal)
            End If
            Return HO_NumeroTicketResidui_internal
        End Get
    End Property
    ''' <summary>
    ''' Previous-values residual count, taken from the VP_ field as loaded, not derived here.
    ''' </summary>
    Public ReadOnly Property HO_VP_NumeroTicketResidui() As SqlInt32
        Get
            CaricaDatiOggettoHardware_ValoriPrecedenti()

            If Not HO_VP_SwDatiContrattoCaricati_internal Then
                HO_VP_SwDatiContrattoCaricati_internal = True
                CaricaDatiContratto(GB_SIDOrganizzazione_internal, HO_VP_SIDContratto_internal, HO_VP_DescrizioneContratto_internal, HO_VP_DataScadenzaContratto_internal, HO_VP_NumeroTicketMax_internal, HO_VP_NumeroTicketUsati_internal, HO_VP_NumeroTicketResidui_internal, HO_VP_NoteContratto_internal)
            End If
            Return HO_VP_NumeroTicketResidui_internal
        End Get
    End Property
    ''' <summary>
    ''' Contract notes, last field of the current contract group.
    ''' </summary>
    Public ReadOnly Property HO_NoteContratto() As SqlString
        Get
            CaricaDatiOggettoHardware()

            If Not HO_SwDatiContrattoCaricati_internal Then
                HO_SwDatiContrattoCaricati_internal = True
                CaricaDatiContratto(GB_SIDOrganizzazione_internal, HO_SIDContratto_internal, HO_DescrizioneContratto_internal, HO_DataScadenzaContratto_internal, HO_NumeroTicketMax_internal, HO_NumeroTicketUsati_internal, HO_NumeroTicketResidui_internal, HO_NoteContratto_internal)
            End If
            Return HO_NoteContratto_internal
        End Get
    End Property
    ''' <summary>
    ''' Previous-values contract notes, last field of the VP_ contract group.
    ''' </summary>
    Public ReadOnly Property HO_VP_NoteContratto() As SqlString
        Get
            CaricaDatiOggettoHardware_ValoriPrecedenti()

            If Not HO_VP_SwDatiContrattoCaricati_internal Then
                HO_VP_SwDatiContrattoCaricati_internal = True
                CaricaDatiContratto(GB_SIDOrganizzazione_internal, HO_VP_SIDContratto_internal, HO_VP_DescrizioneContratto_internal, HO_VP_DataScadenzaContratto_internal, HO_VP_NumeroTicketMax_internal, HO_VP_NumeroTicketUsati_internal, HO_VP_NumeroTicketResidui_internal, HO_VP_NoteContratto_internal)
            End If
            Return HO_VP_NoteContratto_internal
        End Get
    End Property

    ''' <summary>
    ''' Priority SID, returned after the hardware load without running the priority lookup.
    ''' </summary>
    Public ReadOnly Property HO_SIDPriorità() As SqlGuid
        Get
            CaricaDatiOggettoHardware()

            Return HO_SIDPriorità_internal
        End Get
    End Property
    ''' <summary>
    ''' Previous-values priority SID, also without the priority lookup.
    ''' </summary>
    Public ReadOnly Property HO_VP_SIDPriorità() As SqlGuid
        Get
            CaricaDatiOggettoHardware_ValoriPrecedenti()

            Return HO_VP_SIDPriorità_internal
        End Get
    End Property
    ''' <summary>
    ''' First of four current-set priority getters (description and three minute thresholds) sharing
    ''' HO_SwDatiPrioritàCaricati_internal.
    ''' </summary>
    Public ReadOnly Property HO_DescrizionePriorità() As SqlString
        Get
            CaricaDatiOggettoHardware()

            If Not HO_SwDatiPrioritàCaricati_internal Then
                HO_SwDatiPrioritàCaricati_internal = True
                ' The priority lookup takes the contract SID as well as the priority SID, so the
                ' same priority SID can yield different details under different contracts; it does
                ' not use or set the contract flag.
                CaricaDatiPriorità(GB_SIDOrganizzazione_internal, HO_SIDContratto_internal, HO_SIDPriorità_internal, HO_DescrizionePriorità_internal, HO_MinutiPrimaAssegnazione_internal, HO_MinutiPrimaLavorazione_internal, HO_MinutiChiusura_internal)
            End If
            Return HO_DescrizionePriorità_internal
        End Get
    End Property
    ''' <summary>
    ''' Previous-values priority description, looked up with the VP_ contract and VP_ priority SIDs.
    ''' </summary>
    Public ReadOnly Property HO_VP_DescrizionePriorità() As SqlString
        Get
            CaricaDatiOggettoHardware_ValoriPrecedenti()

            If Not HO_VP_SwDatiPrioritàCaricati_internal Then
                HO_VP_SwDatiPrioritàCaricati_internal = True
                ' Arguments follow the current-set call position by position, swapped for the VP_
                ' fields, so both calls must change together.
                CaricaDatiPriorità(GB_SIDOrganizzazione_internal, HO_VP_SIDContratto_internal, HO_VP_SIDPriorità_internal, HO_VP_DescrizionePriorità_internal, HO_VP_MinutiPrimaAssegnazione_internal, HO_VP_MinutiPrimaLavorazione_internal, HO_VP_MinutiChiusura_internal)
            End If
            Return HO_VP_DescrizionePriorità_internal
        End Get
    End Property
    ''' <summary>
    ''' Minutes before assignment as SqlInt16, filled by the same priority lookup as the
    ''' description.
    ''' </summary>
    Public ReadOnly Property HO_MinutiPrimaAssegnazione() As SqlInt16
        Get
            CaricaDatiOggettoHardware()

            If Not HO_SwDatiPrioritàCaricati_internal Then
                HO_SwDatiPrioritàCaricati_internal = True
                CaricaDatiPriorità(GB_SIDOrganizzazione_internal, HO_SIDContratto_internal, HO_SIDPriorità_internal, HO_DescrizionePriorità_internal, HO_MinutiPrimaAssegnazione_internal, HO_MinutiPrimaLavorazione_internal, HO_MinutiChiusura_internal)
            End If
            Return HO_MinutiPrimaAssegnazione_internal
        End Get
    End Property
    ''' <summary>
    ''' Previous-values minutes before assignment, from the VP_ priority lookup.
    ''' </summary>
    Public ReadOnly Property HO_VP_MinutiPrimaAssegnazione() As SqlInt16
        Get
            CaricaDatiOggettoHardware_ValoriPrecedenti()

            If Not HO_VP_SwDatiPrioritàCaricati_internal Then
                HO_VP_SwDatiPrioritàCaricati_internal = True
                CaricaDatiPriorità(GB_SIDOrganizzazione_internal, HO_VP_SIDContratto_internal, HO_VP_SIDPriorità_internal, HO_VP_DescrizionePriorità_internal, HO_VP_MinutiPrimaAssegnazione_internal, HO_VP_MinutiPrimaLavorazione_internal, HO_VP_MinutiChiusura_internal)
            End If
            Return HO_VP_MinutiPrimaAssegnazione_internal
        End Get
    End Property
    ''' <summary>
    ''' Minutes before work starts as SqlInt16, part of the current priority group.
    ''' </summary>
    Public ReadOnly Property HO_MinutiPrimaLavorazione() As SqlInt16
        Get
            CaricaDatiOggettoHardware()

            If Not HO_SwDatiPrioritàCaricati_internal Then
                HO_SwDatiPrioritàCaricati_internal = True
                CaricaDatiPriorità(GB_SIDOrganizzazione_internal, HO_SIDContratto_internal, HO_SIDPriorità_internal, HO_DescrizionePriorità_internal, HO_MinutiPrimaAssegnazione_internal, HO_MinutiPrimaLavorazione_internal, HO_MinutiChiusura_internal)
            End If
            Return HO_MinutiPrimaLavorazione_internal
        End Get
    End Property
    ''' <summary>
    ''' Previous-values minutes before work starts, part of the VP_ priority group.
    ''' </summary>
    Public ReadOnly Property HO_VP_MinutiPrimaLavorazione() As SqlInt16
        Get
            CaricaDatiOggettoHardware_ValoriPrecedenti()

            If Not HO_VP_SwDatiPrioritàCaricati_internal Then
                HO_VP_SwDatiPrioritàCaricati_internal = True
                CaricaDatiPriorità(GB_SIDOrganizzazione_internal, HO_VP_SIDContratto_internal, HO_VP_SIDPriorità_internal, HO_VP_DescrizionePriorità_internal, HO_VP_MinutiPrimaAssegnazione_internal, HO_VP_MinutiPrimaLavorazione_internal, HO_VP_MinutiChiusura_internal)
            End If
            Return HO_VP_MinutiPrimaLavorazione_internal
        End Get
    End Property
    ''' <summary>
    ''' Minutes to closure as SqlInt16, last field of the current priority group.
    ''' </summary>
    Public ReadOnly Property HO_MinutiChiusura() As SqlInt16
        Get
            CaricaDatiOggettoHardware()

            If Not HO_SwDatiPrioritàCaricati_internal Then
                HO_SwDatiPrioritàCaricati_internal = True
                CaricaDatiPriorità(GB_SIDOrganizzazione_internal, HO_SIDContratto_internal, HO_SIDPriorità_internal, HO_DescrizionePriorità_internal, HO_MinutiPrimaAssegnazione_internal, HO_MinutiPrimaLavorazione_internal, HO_MinutiChiusura_internal)
            End If
            Return HO_MinutiChiusura_internal
        End Get
    End Property
    ''' <summary>
    ''' Previous-values minutes to closure, last field of the VP_ priority group.
    ''' </summary>
    Public ReadOnly Property HO_VP_MinutiChiusura() As SqlInt16
        Get
            CaricaDatiOggettoHardware_ValoriPrecedenti()

            If Not HO_VP_SwDatiPrioritàCaricati_internal Then
                HO_VP_SwDatiPrioritàCaricati_internal = True
                CaricaDatiPriorità(GB_SIDOrganizzazione_internal, HO_VP_SIDContratto_internal, HO_VP_SIDPriorità_internal, HO_VP_DescrizionePriorità_internal, HO_VP_MinutiPrimaAssegnazione_internal, HO_VP_MinutiPrimaLavorazione_internal, HO_VP_MinutiChiusura_internal)
            End If
            Return HO_VP_MinutiChiusura_internal
        End Get
    End Property

    ''' <summary>
    ''' Coverage SID, returned after the hardware load without the coverage lookup.
    ''' </summary>
    Public ReadOnly Property HO_SIDCopertura() As SqlGuid
        Get
            CaricaDatiOggettoHardware()

            Return HO_SIDCopertura_internal
        End Get
    End Property
    ''' <summary>
    ''' Previous-values coverage SID, likewise without the coverage lookup.
    ''' </summary>
    Public ReadOnly Property HO_VP_SIDCopertura() As SqlGuid
        Get
            CaricaDatiOggettoHardware_ValoriPrecedenti()

            Return HO_VP_SIDCopertura_internal
        End Get
    End Property
    ''' <summary>
    ''' The coverage group here holds only the description, so this getter alone reads
    ''' HO_SwDatiCoperturaCaricati_internal in this file.
    ''' </summary>
    Public ReadOnly Property HO_DescrizioneCopertura() As SqlString
        Get
            CaricaDatiOggettoHardware()

            If Not HO_SwDatiCoperturaCaricati_internal Then
                HO_SwDatiCoperturaCaricati_internal = True
                ' Like the priority lookup, coverage is keyed by organization, contract SID and
                ' its own SID, so a contract change alters the result even with the same coverage
                ' SID.
                CaricaDatiCopertura(GB_SIDOrganizzazione_internal, HO_SIDContratto_internal, HO_SIDCopertura_internal, HO_DescrizioneCopertura_internal)
            End If
            Return HO_DescrizioneCopertura_internal
        End Get
    End Property
    ''' <summary>
    ''' Previous-values coverage description, cached under its own VP_ flag.
    ''' </summary>
    Public ReadOnly Property HO_VP_DescrizioneCopertura() As SqlString
        Get
            CaricaDatiOggettoHardware_ValoriPrecedenti()

            If Not HO_VP_SwDatiCoperturaCaricati_internal Then
                HO_VP_SwDatiCoperturaCaricati_internal = True
                ' Uses the VP_ contract and VP_ coverage SIDs; the organization SID is the one
                ' shared by both sets.
                CaricaDatiCopertura(GB_SIDOrganizzazione_internal, HO_VP_SIDContratto_internal, HO_VP_SIDCopertura_internal, HO_VP_DescrizioneCopertura_internal)
            End If
            Return HO_VP_DescrizioneCopertura_internal
        End Get
    End Property

    ''' <summary>
    ''' Support group type SID, returned after the hardware load with no further lookup in this
    ''' file.
    ''' </summary>
    Public ReadOnly Property HO_SIDTipoGruppoSupporto1() As SqlGuid
        Get
            CaricaDatiOggettoHardware()

            Return HO_SIDTipoGruppoSupporto1_internal
        End Get
    End Property
    ''' <summary>
    ''' Previous-values support group type SID, returned after the previous-values hardware load
    ''' with no further lookup.
    ''' </summary>
    Public ReadOnly Property HO_VP_SIDTipoGruppoSupporto1() As SqlGuid
        Get
            CaricaDatiOggettoHardware_ValoriPrecedenti()

            Return HO_VP_SIDTipoGruppoSupporto1_internal
        End Get
    End Property

#End Region

End Class
