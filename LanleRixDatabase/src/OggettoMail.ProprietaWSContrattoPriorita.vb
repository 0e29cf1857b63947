' Exposes lazily loaded, read-only values for a ticket's support provider, contract and priority,
' in two parallel sets: current values (WS_ prefix) and previous values (WS_VP_ prefix). Each
' getter first calls CaricaDatiPostazione or CaricaDatiPostazione_ValoriPrecedenti, and only after
' that call reads the SIDs it passes as keys. If the group's loaded flag is still false, the
' getter sets it, passes all of the group's fields to one loader, and returns one of those fields.
' The first getter read in a group pays for the lookup, and later getters in that group return the
' stored fields. The current and previous sets have separate flags and fields, so each set loads
' on its own.
Imports System.Data.SqlClient
Imports System.Data.SqlTypes


Partial Class OggettoMail


#Region "WS (Ticket) - Dati Fornitore di Supporto (attuali e valori precedenti)"

    ''' <summary>
    ''' Previous-values provider e-mail. The WS_VP_ provider fields are shared by every WS_VP_
    ''' provider getter, so whichever getter is read first fills them all.
    ''' </summary>
    Public ReadOnly Property WS_VP_eMailFornitoreSupporto() As String
        Get
            ' This call runs before the flag check because the provider SID passed below is read
            ' only after it. It is called on every read, not only on the first load.
            CaricaDatiPostazione_ValoriPrecedenti()
            If Not WS_VP_SwDatiFornitoreSupportoCaricati_internal Then
                ' The flag is raised before the load, not after it. A load that throws is
                ' therefore not retried, and later reads return the fields as they stand.
                WS_VP_SwDatiFornitoreSupportoCaricati_internal = True
                ' The organization SID and the previous provider SID come first. The other six
                ' arguments are the provider fields of the previous-values set, and the getter
                ' returns one of them once the call ends.
                CaricaDatiFornitore(GB_SIDOrganizzazione_internal, WS_VP_SIDFornitoreSupporto_internal, WS_VP_DescrizioneFornitoreSupporto_internal, WS_VP_IndirizzoFornitoreSupporto_internal, WS_VP_TelefonoFornitoreSupporto_internal, WS_VP_eMailFornitoreSupporto_internal, WS_VP_SitoWebFornitoreSupporto_internal, WS_VP_NoteFornitoreSupporto_internal)
            End If
            Return WS_VP_eMailFornitoreSupporto_internal
        End Get
    End Property

    ''' <summary>
    ''' Current-values counterpart of WS_VP_SitoWebFornitoreSupporto. It uses the WS_ flag and
    ''' fields, so loading the current provider never marks the previous set as loaded, and the
    ''' reverse also holds.
    ''' </summary>
    Public ReadOnly Property WS_SitoWebFornitoreSupporto() As String
        Get
            CaricaDatiPostazione()
            ' Every current-values provider getter shares this flag. For example, reading the
            ' website after the notes costs no second lookup.
            If Not WS_SwDatiFornitoreSupportoCaricati_internal Then
                WS_SwDatiFornitoreSupportoCaricati_internal = True
                CaricaDatiFornitore(GB_SIDOrganizzazione_internal, WS_SIDFornitoreSupporto_internal, WS_DescrizioneFornitoreSupporto_internal, WS_IndirizzoFornitoreSupporto_internal, WS_TelefonoFornitoreSupporto_internal, WS_eMailFornitoreSupporto_internal, WS_SitoWebFornitoreSupporto_internal, WS_NoteFornitoreSupporto_internal)
            End If
            Return WS_SitoWebFornitoreSupporto_internal
        End Get
    End Property

    ''' <summary>
    ''' Same load path as WS_VP_eMailFornitoreSupporto; only the field it returns is different.
    ''' </summary>
    Public ReadOnly Property WS_VP_SitoWebFornitoreSupporto() As String
        Get
            CaricaDatiPostazione_ValoriPrecedenti()
            If Not WS_VP_SwDatiFornitoreSupportoCaricati_internal Then
                WS_VP_SwDatiFornitoreSupportoCaricati_internal = True
                CaricaDatiFornitore(GB_SIDOrganizzazione_internal, WS_VP_SIDFornitoreSupporto_internal, WS_VP_DescrizioneFornitoreSupporto_internal, WS_VP_IndirizzoFornitoreSupporto_internal, WS_VP_TelefonoFornitoreSupporto_internal, WS_VP_eMailFornitoreSupporto_internal, WS_VP_SitoWebFornitoreSupporto_internal, WS_VP_NoteFornitoreSupporto_internal)
            End If
            Return WS_VP_SitoWebFornitoreSupporto_internal
        End Get
    End Property

    ''' <summary>
    ''' Typed String, while the contract notes below are SqlString. Callers therefore test the two
    ''' kinds of notes for null in different ways.
    ''' </summary>
    Public ReadOnly Property WS_NoteFornitoreSupporto() As String
        Get
            CaricaDatiPostazione()
            If Not WS_SwDatiFornitoreSupportoCaricati_internal Then
                WS_SwDatiFornitoreSupportoCaricati_internal = True
                CaricaDatiFornitore(GB_SIDOrganizzazione_internal, WS_SIDFornitoreSupporto_internal, WS_DescrizioneFornitoreSupporto_internal, WS_IndirizzoFornitoreSupporto_internal, WS_TelefonoFornitoreSupporto_internal, WS_eMailFornitoreSupporto_internal, WS_SitoWebFornitoreSupporto_internal, WS_NoteFornitoreSupporto_internal)
            End If
            Return WS_NoteFornitoreSupporto_internal
        End Get
    End Property

    ''' <summary>
    ''' Previous-values provider notes, filled by the same single CaricaDatiFornitore call as the
    ''' other WS_VP_ provider getters.
    ''' </summary>
    Public ReadOnly Property WS_VP_NoteFornitoreSupporto() As String
        Get
            CaricaDatiPostazione_ValoriPrecedenti()
            If Not WS_VP_SwDatiFornitoreSupportoCaricati_internal Then
                WS_VP_SwDatiFornitoreSupportoCaricati_internal = True
                CaricaDatiFornitore(GB_SIDOrganizzazione_internal, WS_VP_SIDFornitoreSupporto_internal, WS_VP_DescrizioneFornitoreSupporto_internal, WS_VP_IndirizzoFornitoreSupporto_internal, WS_VP_TelefonoFornitoreSupporto_internal, WS_VP_eMailFornitoreSupporto_internal, WS_VP_SitoWebFornitoreSupporto_internal, WS_VP_NoteFornitoreSupporto_internal)
            End If
            Return WS_VP_NoteFornitoreSupporto_internal
        End Get
    End Property

#End Region


#Region "WS (Ticket) - Dati Contratto (attuali e valori precedenti)"

    ''' <summary>
    ''' Returns the contract SID right after CaricaDatiPostazione, without a flag check. The SID is
    ''' the key that CaricaDatiContratto uses, not one of the values it fills.
    ''' </summary>
    Public ReadOnly Property WS_SIDContratto() As SqlGuid
        Get
            CaricaDatiPostazione()
            Return WS_SIDContratto_internal
        End Get
    End Property

    ''' <summary>
    ''' Previous-values contract SID, read the same way after CaricaDatiPostazione_ValoriPrecedenti,
    ''' with no loader call.
    ''' </summary>
    Public ReadOnly Property WS_VP_SIDContratto() As SqlGuid
        Get
            CaricaDatiPostazione_ValoriPrecedenti()
            Return WS_VP_SIDContratto_internal
        End Get
    End Property

    ''' <summary>
    ''' The current contract getters that check a flag all share
    ''' WS_SwDatiContrattoCaricati_internal. One CaricaDatiContratto call fills the description,
    ''' expiry date, the three ticket counts and the notes together.
    ''' </summary>
    Public ReadOnly Property WS_DescrizioneContratto() As SqlString
        Get
            CaricaDatiPostazione()
            ' The check comes after CaricaDatiPostazione, so the contract SID used as a key is
            ' read only once that call has run.
            If Not WS_SwDatiContrattoCaricati_internal Then
                WS_SwDatiContrattoCaricati_internal = True
                ' Argument order matters: organization and contract SIDs, then description, expiry
                ' date, maximum, used and remaining counts, and notes. Swapping two fields of the
                ' same type, such as two of the Integer counts, would still compile but return the
                ' wrong figure.
                CaricaDatiContratto(GB_SIDOrganizzazione_internal, WS_SIDContratto_internal, WS_DescrizioneContratto_internal, WS_DataScadenzaContratto_internal, WS_NumeroTicketMax_internal, WS_NumeroTicketUsati_internal, WS_NumeroTicketResidui_internal, WS_NoteContratto_internal)
            End If
            Return WS_DescrizioneContratto_internal
        End Get
    End Property

    ''' <summary>
    ''' The key here is WS_VP_SIDContratto_internal. This description can therefore belong to a
    ''' different contract than WS_DescrizioneContratto when the two SIDs differ.
    ''' </summary>
    Public ReadOnly Property WS_VP_DescrizioneContratto() As SqlString
        Get
            CaricaDatiPostazione_ValoriPrecedenti()
            If Not WS_VP_SwDatiContrattoCaricati_internal Then
                WS_VP_SwDatiContrattoCaricati_internal = True
                CaricaDatiContratto(GB_SIDOrganizzazione_internal, WS_VP_SIDContratto_internal, WS_VP_DescrizioneContratto_internal, WS_VP_DataScadenzaContratto_internal, WS_VP_NumeroTicketMax_internal, WS_VP_NumeroTicketUsati_internal, WS_VP_NumeroTicketResidui_internal, WS_VP_NoteContratto_internal)
            End If
            Return WS_VP_DescrizioneContratto_internal
        End Get
    End Property

    ''' <summary>
    ''' Returned as SqlDateTime, so callers should test IsNull before reading Value, because Value
    ''' throws on a Null date.
    ''' </summary>
    Public ReadOnly Property WS_DataScadenzaContratto() As SqlDateTime
        Get
            CaricaDatiPostazione()
            If Not WS_SwDatiContrattoCaricati_internal Then
                WS_SwDatiContrattoCaricati_internal = True
                CaricaDatiContratto(GB_SIDOrganizzazione_internal, WS_SIDContratto_internal, WS_DescrizioneContratto_internal, WS_DataScadenzaContratto_internal, WS_NumeroTicketMax_internal, WS_NumeroTicketUsati_internal, WS_NumeroTicketResidui_internal, WS_NoteContratto_internal)
            End If
            Return WS_DataScadenzaContratto_internal
        End Get
    End Property

    ''' <summary>
    ''' Previous-values expiry date, filled by the same single CaricaDatiContratto call as the other
    ''' WS_VP_ contract getters.
    ''' </summary>
    Public ReadOnly Property WS_VP_DataScadenzaContratto() As SqlDateTime
        Get
            CaricaDatiPostazione_ValoriPrecedenti()
            If Not WS_VP_SwDatiContrattoCaricati_internal Then
                WS_VP_SwDatiContrattoCaricati_internal = True
                CaricaDatiContratto(GB_SIDOrganizzazione_internal, WS_VP_SIDContratto_internal, WS_VP_DescrizioneContratto_internal, WS_VP_DataScadenzaContratto_internal, WS_VP_NumeroTicketMax_internal, WS_VP_NumeroTicketUsati_internal, WS_VP_NumeroTicketResidui_internal, WS_VP_NoteContratto_internal)
            End If
            Return WS_VP_DataScadenzaContratto_internal
        End Get
    End Property

    ''' <summary>
    ''' The used count is returned as loaded and is not computed here. Integer has no Null state, so
    ''' a field the loader leaves unset reads 0.
    ''' </summary>
    Public ReadOnly Property WS_NumeroTicketUsati() As Integer
        Get
            CaricaDatiPostazione()
            If Not WS_SwDatiContrattoCaricati_internal Then
                WS_SwDatiContrattoCaricati_internal = True
                CaricaDatiContratto(GB_SIDOrganizzazione_internal, WS_SIDContratto_internal, WS_DescrizioneContratto_internal, WS_DataScadenzaContratto_internal, WS_NumeroTicketMax_internal, WS_NumeroTicketUsati_internal, WS_NumeroTicketResidui_internal, WS_NoteContratto_internal)
            End If
            Return WS_NumeroTicketUsati_internal
        End Get
    End Property

    ''' <summary>
    ''' Previous-values used count. It shares the WS_VP_ contract flag, so reading it after
    ''' WS_VP_DescrizioneContratto makes no second call.
    ''' </summary>
    Public ReadOnly Property WS_VP_NumeroTicketUsati() As Integer
        Get
            CaricaDatiPostazione_ValoriPrecedenti()
            If Not WS_VP_SwDatiContrattoCaricati_internal Then
                WS_VP_SwDatiContrattoCaricati_internal = True
                CaricaDatiContratto(GB_SIDOrganizzazione_internal, WS_VP_SIDContratto_internal, WS_VP_DescrizioneContratto_internal, WS_VP_DataScadenzaContratto_internal, WS_VP_NumeroTicketMax_internal, WS_VP_NumeroTicketUsati_internal, WS_VP_NumeroTicketResidui_internal, WS_VP_NoteContratto_internal)
            End If
            Return WS_VP_NumeroTicketUsati_internal
        End Get
    End Property

    ''' <summary>
    ''' The maximum is filled by the same call as the used and remaining counts, so all three
    ''' figures come from one load.
    ''' </summary>
    Public ReadOnly Property WS_NumeroTicketMax() As Integer
        Get
            CaricaDatiPostazione()
            If Not WS_SwDatiContrattoCaricati_internal Then
                WS_SwDatiContrattoCaricati_internal = True
                CaricaDatiContratto(GB_SIDOrganizzazione_internal, WS_SIDContratto_internal, WS_DescrizioneContratto_internal, WS_DataScadenzaContratto_internal, WS_NumeroTicketMax_internal, WS_NumeroTicketUsati_internal, WS_NumeroTicketResidui_internal, WS_NoteContratto_internal)
            End If
            Return WS_NumeroTicketMax_internal
        End Get
    End Property

    ''' <summary>
    ''' Previous-values maximum. It is keyed by the previous contract SID, so it can differ from
    ''' WS_NumeroTicketMax.
    ''' </summary>
    Public ReadOnly Property WS_VP_NumeroTicketMax() As Integer
        Get
            CaricaDatiPostazione_ValoriPrecedenti()
            If Not WS_VP_SwDatiContrattoCaricati_internal Then
                WS_VP_SwDatiContrattoCaricati_internal = True
                CaricaDatiContratto(GB_SIDOrganizzazione_internal, WS_VP_SIDContratto_internal, WS_VP_DescrizioneContratto_internal, WS_VP_DataScadenzaContratto_internal, WS_VP_NumeroTicketMax_internal, WS_VP_NumeroTicketUsati_internal, WS_VP_NumeroTicketResidui_internal, WS_VP_NoteContratto_internal)
            End If
            Return WS_VP_NumeroTicketMax_internal
        End Get
    End Property

    ''' <summary>
    ''' The remaining count is not derived here. With a maximum of 10 and 4 used, the getter returns
    ''' whatever the loader stored, not a computed 6.
    ''' </summary>
    Public ReadOnly Property WS_NumeroTicketResidui() As Integer
        Get
            CaricaDatiPostazione()
            If Not WS_SwDatiContrattoCaricati_internal Then
                WS_SwDatiContrattoCaricati_internal = True
                CaricaDatiContratto(GB_SIDOrganizzazione_internal, WS_SIDContratto_internal, WS_DescrizioneContratto_internal, WS_DataScadenzaContratto_internal, WS_NumeroTicketMax_internal, WS_NumeroTicketUsati_internal, WS_NumeroTicketResidui_internal, WS_NoteContratto_internal)
            End If
            Return WS_NumeroTicketResidui_internal
        End Get
    End Property

    ''' <summary>
    ''' Previous-values remaining count, again returned as loaded from the previous contract's data.
    ''' </summary>
    Public ReadOnly Property WS_VP_NumeroTicketResidui() As Integer
        Get
            CaricaDatiPostazione_ValoriPrecedenti()
            If Not WS_VP_SwDatiContrattoCaricati_internal Then
                WS_VP_SwDatiContrattoCaricati_internal = True
                CaricaDatiContratto(GB_SIDOrganizzazione_internal, WS_VP_SIDContratto_internal, WS_VP_DescrizioneContratto_internal, WS_VP_DataScadenzaContratto_internal, WS_VP_NumeroTicketMax_internal, WS_VP_NumeroTicketUsati_internal, WS_VP_NumeroTicketResidui_internal, WS_VP_NoteContratto_internal)
            End If
            Return WS_VP_NumeroTicketResidui_internal
        End Get
    End Property

    ''' <summary>
    ''' Contract notes as SqlString. Check IsNull before using Value, which throws on Null.
    ''' </summary>
    Public ReadOnly Property WS_NoteContratto() As SqlString
        Get
            CaricaDatiPostazione()
            If Not WS_SwDatiContrattoCaricati_internal Then
                WS_SwDatiContrattoCaricati_internal = True
                CaricaDatiContratto(GB_SIDOrganizzazione_internal, WS_SIDContratto_internal, WS_DescrizioneContratto_internal, WS_DataScadenzaContratto_internal, WS_NumeroTicketMax_internal, WS_NumeroTicketUsati_internal, WS_NumeroTicketResidui_internal, WS_NoteContratto_internal)
            End If
            Return WS_NoteContratto_internal
        End Get
    End Property

    ''' <summary>
    ''' Previous-values contract notes; this is the last field filled by the shared WS_VP_ contract
    ''' load.
    ''' </summary>
    Public ReadOnly Property WS_VP_NoteContratto() As SqlString
        Get
            CaricaDatiPostazione_ValoriPrecedenti()
            If Not WS_VP_SwDatiContrattoCaricati_internal Then
                WS_VP_SwDatiContrattoCaricati_internal = True
                CaricaDatiContratto(GB_SIDOrganizzazione_internal, WS_VP_SIDContratto_internal, WS_VP_DescrizioneContratto_internal, WS_VP_DataScadenzaContratto_internal, WS_VP_NumeroTicketMax_internal, WS_VP_NumeroTicketUsati_internal, WS_VP_NumeroTicketResidui_internal, WS_VP_NoteContratto_internal)
            End If
            Return WS_VP_NoteContratto_internal
        End Get
    End Property

#End Region


#Region "WS (Ticket) - Dati Priorità (attuali e valori precedenti)"

    ''' <summary>
    ''' Like the contract SID, the priority SID needs only CaricaDatiPostazione and no loader call.
    ''' </summary>
    Public ReadOnly Property WS_SIDPriorità() As SqlGuid
        Get
            CaricaDatiPostazione()
            Return WS_SIDPriorità_internal
        End Get
    End Property

    ''' <summary>
    ''' Previous-values priority SID, read after CaricaDatiPostazione_ValoriPrecedenti without any
    ''' flag.
    ''' </summary>
    Public ReadOnly Property WS_VP_SIDPriorità() As SqlGuid
        Get
            CaricaDatiPostazione_ValoriPrecedenti()
            Return WS_VP_SIDPriorità_internal
        End Get
    End Property

    ''' <summary>
    ''' The priority flag is separate from the contract flag. This getter never calls
    ''' CaricaDatiContratto; it only passes the contract SID as a key.
    ''' </summary>
    Public ReadOnly Property WS_DescrizionePriorità() As String
        Get
            CaricaDatiPostazione()
            If Not WS_SWDatiPrioritàCaricati_internal Then
                WS_SWDatiPrioritàCaricati_internal = True
                ' CaricaDatiPriorità gets both the contract and the priority SID, then fills the
                ' description and the three minute fields. Once this flag is set, a later reader
                ' of those minute fields finds them already filled.
                CaricaDatiPriorità(GB_SIDOrganizzazione_internal, WS_SIDContratto_internal, WS_SIDPriorità_internal, WS_DescrizionePriorità_internal, WS_MinutiPrimaAssegnazione_internal, WS_MinutiPrimaLavorazione_internal, WS_MinutiChiusura_internal)
            End If
            Return WS_DescrizionePriorità_internal
        End Get
    End Property

    ''' <summary>
    ''' Previous-values priority description, guarded by its own WS_VP_ flag.
    ''' </summary>
    Public ReadOnly Property WS_VP_DescrizionePriorità() As String
        Get
            CaricaDatiPostazione_ValoriPrecedenti()
            If Not WS_VP_SWDatiPrioritàCaricati_internal Then
                WS_VP_SWDatiPrioritàCaricati_internal = True
                ' Both keys come from the previous-values set, WS_VP_SIDContratto_internal and
                ' WS_VP_SIDPriorità_internal, so current and previous keys are never mixed in one
                ' lookup.
                CaricaDatiPriorità(GB_SIDOrganizzazione_internal, WS_VP_SIDContratto_internal, WS_VP_SIDPriorità_internal, WS_VP_DescrizionePriorità_internal, WS_VP_MinutiPrimaAssegnazione_internal, WS_VP_MinutiPrimaLavorazione_internal, WS_VP_MinutiChiusura_internal)
            End If
            Return WS_VP_DescrizionePriorità_internal
        End Get
    End Property

#End Region


End Class
