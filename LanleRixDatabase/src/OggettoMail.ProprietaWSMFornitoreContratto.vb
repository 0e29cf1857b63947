' Exposes a mail object's automatic-update flag and dates, its support supplier and its contract
' as lazily loaded read-only properties, in two parallel sets: current values and "VP" values.
' Every getter first runs two workstation loaders, CaricaDatiPostazione then
' CaricaDatiPostazioneManager for current values, or their _ValoriPrecedenti twins for VP values,
' and only then reads its backing field. Supplier and contract details take a second step. The
' first getter of a group to run sets that group's Sw...Caricati flag and calls
' CaricaDatiFornitore or CaricaDatiContratto once, passing the group's SID and all its backing
' fields, and later getters of the group just read those fields. The current and VP getters share
' only GB_SIDOrganizzazione_internal.
Option Explicit On 

Imports System
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Environment

Partial Class OggettoMail
    ''' <summary>
    ''' Current-value automatic-update flag; no getter in this file reads it, only its VP twin has a
    ''' property.
    ''' </summary>
    Private WSM_VP_AttivaAggiornamentoAutomatico_internal As Boolean
    ''' <summary>
    ''' SqlDateTime fields can hold Null, and a default SqlDateTime is Null, so a date no loader
    ''' assigns comes back from its getter as SqlDateTime.Null.
    ''' </summary>
    Private WSM_DataUltimoAggiornamentoAutomatico_internal As SqlDateTime
    Private WSM_VP_DataUltimoAggiornamentoAutomatico_internal As SqlDateTime

    ''' <summary>
    ''' One-shot flag for the current supplier group: False until the first current supplier text
    ''' getter runs, then True for the rest of the object's life, since nothing in this file resets
    ''' it.
    ''' </summary>
    Private WSM_SwDatiFornitoreSupportoCaricati_internal As Boolean

    ''' <summary>
    ''' Key of the current supplier passed to CaricaDatiFornitore; it is read only after both
    ''' workstation loaders have run, and nothing in this file assigns it.
    ''' </summary>
    Private WSM_SIDFornitoreSupporto_internal As SqlGuid
    ''' <summary>
    ''' A separate flag for the VP supplier group, so loading previous values never marks the
    ''' current ones as loaded and vice versa; a VP read and a current read each trigger their own
    ''' CaricaDatiFornitore call.
    ''' </summary>
    Private WSM_VP_SwDatiFornitoreSupportoCaricati_internal As Boolean
    Private WSM_VP_SIDFornitoreSupporto_internal As SqlGuid
    ''' <summary>
    ''' Supplier text fields start as Null SqlString; the String-typed getters convert them on
    ''' return, and converting a Null SqlString to String raises SqlNullValueException instead of
    ''' yielding Nothing.
    ''' </summary>
    Private WSM_DescrizioneFornitoreSupporto_internal As SqlString
    Private WSM_VP_DescrizioneFornitoreSupporto_internal As SqlString
    Private WSM_IndirizzoFornitoreSupporto_internal As SqlString
    Private WSM_VP_IndirizzoFornitoreSupporto_internal As SqlString
    Private WSM_TelefonoFornitoreSupporto_internal As SqlString
    Private WSM_VP_TelefonoFornitoreSupporto_internal As SqlString
    Private WSM_eMailFornitoreSupporto_internal As SqlString
    Private WSM_VP_eMailFornitoreSupporto_internal As SqlString
    Private WSM_SitoWebFornitoreSupporto_internal As SqlString
    Private WSM_VP_SitoWebFornitoreSupporto_internal As SqlString
    Private WSM_NoteFornitoreSupporto_internal As SqlString
    Private WSM_VP_NoteFornitoreSupporto_internal As SqlString


    ''' <summary>
    ''' One-shot flag for the current contract group, following the same pattern as the supplier
    ''' flag: the first contract-detail getter flips it and triggers CaricaDatiContratto.
    ''' </summary>
    Private WSM_SwDatiContrattoCaricati_internal As Boolean

    Private WSM_SIDContratto_internal As SqlGuid
    Private WSM_VP_SwDatiContrattoCaricati_internal As Boolean
    Private WSM_VP_SIDContratto_internal As SqlGuid
    Private WSM_DescrizioneContratto_internal As SqlString
    Private WSM_VP_DescrizioneContratto_internal As SqlString
    Private WSM_DataScadenzaContratto_internal As SqlDateTime
    Private WSM_VP_DataScadenzaContratto_internal As SqlDateTime
    ''' <summary>
    ''' The used-ticket counters are Short while the max and remaining counters are Integer; the
    ''' load calls pass them in the order max, used, remaining, which is not the order declared
    ''' here.
    ''' </summary>
    Private WSM_NumeroTicketUsati_internal As Short
    Private WSM_VP_NumeroTicketUsati_internal As Short
    Private WSM_NumeroTicketMax_internal As Integer
    Private WSM_VP_NumeroTicketMax_internal As Integer
    Private WSM_NumeroTicketResidui_internal As Integer
    Private WSM_VP_NumeroTicketResidui_internal As Integer
    Private WSM_NoteContratto_internal As SqlString
    Private WSM_VP_NoteContratto_internal As SqlString

    ''' <summary>
    ''' Organisation key passed first to every CaricaDatiFornitore and CaricaDatiContratto call, for
    ''' current and VP sets alike; nothing in this file assigns it, so the value it holds when a
    ''' group first loads is the one used for that group.
    ''' </summary>
    Private GB_SIDOrganizzazione_internal As SqlGuid

    ''' <summary>
    ''' No load flag of its own: each read calls both _ValoriPrecedenti loaders again before
    ''' returning the field, so those loaders are run on every VP property access.
    ''' </summary>
    Public Overloads ReadOnly Property WSM_VP_AttivaAggiornamentoAutomatico As Boolean
        Get
            CaricaDatiPostazione_ValoriPrecedenti()
            CaricaDatiPostazioneManager_ValoriPrecedenti()
            Return WSM_VP_AttivaAggiornamentoAutomatico_internal
        End Get
    End Property

    ''' <summary>
    ''' The date comes straight from its field after the two loaders run, with no detail lookup; the
    ''' station loader always comes before the manager loader in current getters.
    ''' </summary>
    Public Overloads ReadOnly Property WSM_DataUltimoAggiornamentoAutomatico As SqlDateTime
        Get
            CaricaDatiPostazione()
            CaricaDatiPostazioneManager()
            Return Me.WSM_DataUltimoAggiornamentoAutomatico_internal
        End Get
    End Property

    Public Overloads ReadOnly Property WSM_VP_DataUltimoAggiornamentoAutomatico As SqlDateTime
        Get
            CaricaDatiPostazione_ValoriPrecedenti()
            CaricaDatiPostazioneManager_ValoriPrecedenti()
            Return Me.WSM_VP_DataUltimoAggiornamentoAutomatico_internal
        End Get
    End Property

    ''' <summary>
    ''' Returned without calling CaricaDatiFornitore, so reading the supplier key never fills or
    ''' flags the supplier's detail fields.
    ''' </summary>
    Public Overloads ReadOnly Property WSM_SIDFornitoreSupporto As SqlGuid
        Get
            CaricaDatiPostazione()
            CaricaDatiPostazioneManager()
            Return Me.WSM_SIDFornitoreSupporto_internal
        End Get
    End Property

    ''' <summary>
    ''' Reads the VP supplier key after the _ValoriPrecedenti loaders and leaves
    ''' WSM_VP_SwDatiFornitoreSupportoCaricati_internal untouched.
    ''' </summary>
    Public Overloads ReadOnly Property WSM_VP_SIDFornitoreSupporto As SqlGuid
        Get
            CaricaDatiPostazione_ValoriPrecedenti()
            CaricaDatiPostazioneManager_ValoriPrecedenti()
            Return Me.WSM_VP_SIDFornitoreSupporto_internal
        End Get
    End Property

    Public Overloads ReadOnly Property WSM_DescrizioneFornitoreSupporto As String
        Get
            CaricaDatiPostazione()
            CaricaDatiPostazioneManager()
            ' The flag check limits the lookup to one call. For example, reading the description
            ' and then the phone calls CaricaDatiFornitore only for the description, and the phone
            ' getter returns the field that call left.
            If Me.WSM_SwDatiFornitoreSupportoCaricati_internal = False Then
                ' The flag is set before the lookup. If CaricaDatiFornitore raises an exception,
                ' the flag stays True, no later supplier getter retries, and the fields keep
                ' whatever values they held.
                Me.WSM_SwDatiFornitoreSupportoCaricati_internal = True
                ' Argument order is organisation, supplier SID, then description, address, phone,
                ' e-mail, website and notes. All twelve supplier getters repeat this list, so a
                ' change to the lookup's parameters has to be made in every one of them.
                Me.CaricaDatiFornitore(Me.GB_SIDOrganizzazione_internal, Me.WSM_SIDFornitoreSupporto_internal, Me.WSM_DescrizioneFornitoreSupporto_internal, Me.WSM_IndirizzoFornitoreSupporto_internal, Me.WSM_TelefonoFornitoreSupporto_internal, Me.WSM_eMailFornitoreSupporto_internal, Me.WSM_SitoWebFornitoreSupporto_internal, Me.WSM_NoteFornitoreSupporto_internal)
            End If
            Return Me.WSM_DescrizioneFornitoreSupporto_internal
        End Get
    End Property


    Public Overloads ReadOnly Property WSM_VP_DescrizioneFornitoreSupporto As String
        Get
            CaricaDatiPostazione_ValoriPrecedenti()
            CaricaDatiPostazioneManager_ValoriPrecedenti()
            ' Mirrors the current check but with the VP supplier SID and VP fields, so the
            ' previous supplier is looked up on its own even when both SIDs are equal.
            If Me.WSM_VP_SwDatiFornitoreSupportoCaricati_internal = False Then
                Me.WSM_VP_SwDatiFornitoreSupportoCaricati_internal = True
                Me.CaricaDatiFornitore(Me.GB_SIDOrganizzazione_internal, Me.WSM_VP_SIDFornitoreSupporto_internal, Me.WSM_VP_DescrizioneFornitoreSupporto_internal, Me.WSM_VP_IndirizzoFornitoreSupporto_internal, Me.WSM_VP_TelefonoFornitoreSupporto_internal, Me.WSM_VP_eMailFornitoreSupporto_internal, Me.WSM_VP_SitoWebFornitoreSupporto_internal, Me.WSM_VP_NoteFornitoreSupporto_internal)
            End If
            Return Me.WSM_VP_DescrizioneFornitoreSupporto_internal
        End Get
    End Property

    ''' <summary>
    ''' Whichever of the six current supplier text getters runs first does the load, so the address
    ''' returned does not depend on which property was read first.
    ''' </summary>
    Public Overloads ReadOnly Property WSM_IndirizzoFornitoreSupporto As String
        Get
            CaricaDatiPostazione()
            CaricaDatiPostazioneManager()
            If Me.WSM_SwDatiFornitoreSupportoCaricati_internal = False Then
                Me.WSM_SwDatiFornitoreSupportoCaricati_internal = True
                Me.CaricaDatiFornitore(Me.GB_SIDOrganizzazione_internal, Me.WSM_SIDFornitoreSupporto_internal, Me.WSM_DescrizioneFornitoreSupporto_internal, Me.WSM_IndirizzoFornitoreSupporto_internal, Me.WSM_TelefonoFornitoreSupporto_internal, Me.WSM_eMailFornitoreSupporto_internal, Me.WSM_SitoWebFornitoreSupporto_internal, Me.WSM_NoteFornitoreSupporto_internal)
            End If
            Return Me.WSM_IndirizzoFornitoreSupporto_internal
        End Get
    End Property


    ''' <summary>
    ''' If another VP supplier getter already ran, this one skips the lookup and returns the address
    ''' field filled then.
    ''' </summary>
    Public Overloads ReadOnly Property WSM_VP_IndirizzoFornitoreSupporto As String
        Get
            CaricaDatiPostazione_ValoriPrecedenti()
            CaricaDatiPostazioneManager_ValoriPrecedenti()
            If Me.WSM_VP_SwDatiFornitoreSupportoCaricati_internal = False Then
                Me.WSM_VP_SwDatiFornitoreSupportoCaricati_internal = True
                Me.CaricaDatiFornitore(Me.GB_SIDOrganizzazione_internal, Me.WSM_VP_SIDFornitoreSupporto_internal, Me.WSM_VP_DescrizioneFornitoreSupporto_internal, Me.WSM_VP_IndirizzoFornitoreSupporto_internal, Me.WSM_VP_TelefonoFornitoreSupporto_internal, Me.WSM_VP_eMailFornitoreSupporto_internal, Me.WSM_VP_SitoWebFornitoreSupporto_internal, Me.WSM_VP_NoteFornitoreSupporto_internal)
            End If
            Return Me.WSM_VP_IndirizzoFornitoreSupporto_internal
        End Get
    End Property

    Public Overloads ReadOnly Property WSM_TelefonoFornitoreSupporto As String
        Get
            CaricaDatiPostazione()
            CaricaDatiPostazioneManager()
            If Me.WSM_SwDatiFornitoreSupportoCaricati_internal = False Then
                Me.WSM_SwDatiFornitoreSupportoCaricati_internal = True
                Me.CaricaDatiFornitore(Me.GB_SIDOrganizzazione_internal, Me.WSM_SIDFornitoreSupporto_internal, Me.WSM_DescrizioneFornitoreSupporto_internal, Me.WSM_IndirizzoFornitoreSupporto_internal, Me.WSM_TelefonoFornitoreSupporto_internal, Me.WSM_eMailFornitoreSupporto_internal, Me.WSM_SitoWebFornitoreSupporto_internal, Me.WSM_NoteFornitoreSupporto_internal)
            End If
            Return Me.WSM_TelefonoFornitoreSupporto_internal
        End Get
    End Property

    Public Overloads ReadOnly Property WSM_VP_TelefonoFornitoreSupporto As String
        Get
            CaricaDatiPostazione_ValoriPrecedenti()
            CaricaDatiPostazioneManager_ValoriPrecedenti()
            If Me.WSM_VP_SwDatiFornitoreSupportoCaricati_internal = False Then
                Me.WSM_VP_SwDatiFornitoreSupportoCaricati_internal = True
                Me.CaricaDatiFornitore(Me.GB_SIDOrganizzazione_internal, Me.WSM_VP_SIDFornitoreSupporto_internal, Me.WSM_VP_DescrizioneFornitoreSupporto_internal, Me.WSM_VP_IndirizzoFornitoreSupporto_internal, Me.WSM_VP_TelefonoFornitoreSupporto_internal, Me.WSM_VP_eMailFornitoreSupporto_internal, Me.WSM_VP_SitoWebFornitoreSupporto_internal, Me.WSM_VP_NoteFornitoreSupporto_internal)
            End If
            Return Me.WSM_VP_TelefonoFornitoreSupporto_internal
        End Get
    End Property


    ''' <summary>
    ''' Like every supplier text getter, a Null e-mail field raises on the String conversion at
    ''' return.
    ''' </summary>
    Public Overloads ReadOnly Property WSM_eMailFornitoreSupporto As String
        Get
            CaricaDatiPostazione()
            CaricaDatiPostazioneManager()
            If Me.WSM_SwDatiFornitoreSupportoCaricati_internal = False Then
                Me.WSM_SwDatiFornitoreSupportoCaricati_internal = True
                Me.CaricaDatiFornitore(Me.GB_SIDOrganizzazione_internal, Me.WSM_SIDFornitoreSupporto_internal, Me.WSM_DescrizioneFornitoreSupporto_internal, Me.WSM_IndirizzoFornitoreSupporto_internal, Me.WSM_TelefonoFornitoreSupporto_internal, Me.WSM_eMailFornitoreSupporto_internal, Me.WSM_SitoWebFornitoreSupporto_internal, Me.WSM_NoteFornitoreSupporto_internal)
            End If
            Return Me.WSM_eMailFornitoreSupporto_internal
        End Get
    End Property

    Public Overloads ReadOnly Property WSM_VP_eMailFornitoreSupporto As String
        Get
            CaricaDatiPostazione_ValoriPrecedenti()
            CaricaDatiPostazioneManager_ValoriPrecedenti()
            If Me.WSM_VP_SwDatiFornitoreSupportoCaricati_internal = False Then
                Me.WSM_VP_SwDatiFornitoreSupportoCaricati_internal = True
                Me.CaricaDatiFornitore(Me.GB_SIDOrganizzazione_internal, Me.WSM_VP_SIDFornitoreSupporto_internal, Me.WSM_VP_DescrizioneFornitoreSupporto_internal, Me.WSM_VP_IndirizzoFornitoreSupporto_internal, Me.WSM_VP_TelefonoFornitoreSupporto_internal, Me.WSM_VP_eMailFornitoreSupporto_internal, Me.WSM_VP_SitoWebFornitoreSupporto_internal, Me.WSM_VP_NoteFornitoreSupporto_internal)
            End If
            Return Me.WSM_VP_eMailFornitoreSupporto_internal
        End Get
    End Property

    Public Overloads ReadOnly Property WSM_SitoWebFornitoreSupporto As String
        Get
            CaricaDatiPostazione()
            CaricaDatiPostazioneManager()
            If Me.WSM_SwDatiFornitoreSupportoCaricati_internal = False Then
                Me.WSM_SwDatiFornitoreSupportoCaricati_internal = True
                Me.CaricaDatiFornitore(Me.GB_SIDOrganizzazione_internal, Me.WSM_SIDFornitoreSupporto_internal, Me.WSM_DescrizioneFornitoreSupporto_internal, Me.WSM_IndirizzoFornitoreSupporto_internal, Me.WSM_TelefonoFornitoreSupporto_internal, Me.WSM_eMailFornitoreSupporto_internal, Me.WSM_SitoWebFornitoreSupporto_internal, Me.WSM_NoteFornitoreSupporto_internal)
            End If
            Return Me.WSM_SitoWebFornitoreSupporto_internal
        End Get
    End Property

    Public Overloads ReadOnly Property WSM_VP_SitoWebFornitoreSupporto As String
        Get
            CaricaDatiPostazione_ValoriPrecedenti()
            CaricaDatiPostazioneManager_ValoriPrecedenti()
            If Me.WSM_VP_SwDatiFornitoreSupportoCaricati_internal = False Then
                Me.WSM_VP_SwDatiFornitoreSupportoCaricati_internal = True
                Me.CaricaDatiFornitore(Me.GB_SIDOrganizzazione_internal, Me.WSM_VP_SIDFornitoreSupporto_internal, Me.WSM_VP_DescrizioneFornitoreSupporto_internal, Me.WSM_VP_IndirizzoFornitoreSupporto_internal, Me.WSM_VP_TelefonoFornitoreSupporto_internal, Me.WSM_VP_eMailFornitoreSupporto_internal, Me.WSM_VP_SitoWebFornitoreSupporto_internal, Me.WSM_VP_NoteFornitoreSupporto_internal)
            End If
            Return Me.WSM_VP_SitoWebFornitoreSupporto_internal
        End Get
    End Property


    Public Overloads ReadOnly Property WSM_NoteFornitoreSupporto As String
        Get
            CaricaDatiPostazione()
            CaricaDatiPostazioneManager()
            If Me.WSM_SwDatiFornitoreSupportoCaricati_internal = False Then
                Me.WSM_SwDatiFornitoreSupportoCaricati_internal = True
                Me.CaricaDatiFornitore(Me.GB_SIDOrganizzazione_internal, Me.WSM_SIDFornitoreSupporto_internal, Me.WSM_DescrizioneFornitoreSupporto_internal, Me.WSM_IndirizzoFornitoreSupporto_internal, Me.WSM_TelefonoFornitoreSupporto_internal, Me.WSM_eMailFornitoreSupporto_internal, Me.WSM_SitoWebFornitoreSupporto_internal, Me.WSM_NoteFornitoreSupporto_internal)
            End If
            Return Me.WSM_NoteFornitoreSupporto_internal
        End Get
    End Property

    ''' <summary>
    ''' After any one VP supplier text read, all six VP text properties are served from fields
    ''' without further lookups.
    ''' </summary>
    Public Overloads ReadOnly Property WSM_VP_NoteFornitoreSupporto As String
        Get
            CaricaDatiPostazione_ValoriPrecedenti()
            CaricaDatiPostazioneManager_ValoriPrecedenti()
            If Me.WSM_VP_SwDatiFornitoreSupportoCaricati_internal = False Then
                Me.WSM_VP_SwDatiFornitoreSupportoCaricati_internal = True
                Me.CaricaDatiFornitore(Me.GB_SIDOrganizzazione_internal, Me.WSM_VP_SIDFornitoreSupporto_internal, Me.WSM_VP_DescrizioneFornitoreSupporto_internal, Me.WSM_VP_IndirizzoFornitoreSupporto_internal, Me.WSM_VP_TelefonoFornitoreSupporto_internal, Me.WSM_VP_eMailFornitoreSupporto_internal, Me.WSM_VP_SitoWebFornitoreSupporto_internal, Me.WSM_VP_NoteFornitoreSupporto_internal)
            End If
            Return Me.WSM_VP_NoteFornitoreSupporto_internal
        End Get
    End Property

    ''' <summary>
    ''' Returned without running CaricaDatiContratto, so the contract key is read before any
    ''' contract details are loaded.
    ''' </summary>
    Public Overloads ReadOnly Property WSM_SIDContratto As SqlGuid
        Get
            CaricaDatiPostazione()
            CaricaDatiPostazioneManager()
            Return Me.WSM_SIDContratto_internal
        End Get
    End Property
    Public Overloads ReadOnly Property WSM_VP_SIDContratto As SqlGuid
        Get
            CaricaDatiPostazione_ValoriPrecedenti()
            CaricaDatiPostazioneManager_ValoriPrecedenti()
            Return Me.WSM_VP_SIDContratto_internal
        End Get
    End Property
    ''' <summary>
    ''' Unlike the supplier text properties, this returns SqlString, so a Null description comes
    ''' back as SqlString.Null instead of raising on conversion.
    ''' </summary>
    Public Overloads ReadOnly Property WSM_DescrizioneContratto As SqlString
        Get
            CaricaDatiPostazione()
            CaricaDatiPostazioneManager()
            If Me.WSM_SwDatiContrattoCaricati_internal = False Then
                ' Set before CaricaDatiContratto runs, so, as with the supplier flag, a failing
                ' call is not retried by later contract getters.
                Me.WSM_SwDatiContrattoCaricati_internal = True

                ' One call fills description, expiry date, max, used and remaining ticket counts
                ' and notes together. Arguments go as organisation, contract SID, description,
                ' expiry, max, used, remaining, notes, and all four contract calls repeat this
                ' order.
                Me.CaricaDatiContratto(Me.GB_SIDOrganizzazione_internal, Me.WSM_SIDContratto_internal, Me.WSM_DescrizioneContratto_internal, Me.WSM_DataScadenzaContratto_internal, Me.WSM_NumeroTicketMax_internal, Me.WSM_NumeroTicketUsati_internal, Me.WSM_NumeroTicketResidui_internal, Me.WSM_NoteContratto_internal)

            End If
            Return Me.WSM_DescrizioneContratto_internal
        End Get
    End Property
    ''' <summary>
    ''' The VP contract group keeps its own flag, so reading this property does not load the current
    ''' contract details.
    ''' </summary>
    Public Overloads ReadOnly Property WSM_VP_DescrizioneContratto As SqlString
        Get
            CaricaDatiPostazione_ValoriPrecedenti()
            CaricaDatiPostazioneManager_ValoriPrecedenti()
            If Me.WSM_VP_SwDatiContrattoCaricati_internal = False Then
                Me.WSM_VP_SwDatiContrattoCaricati_internal = True

                Me.CaricaDatiContratto(Me.GB_SIDOrganizzazione_internal, Me.WSM_VP_SIDContratto_internal, Me.WSM_VP_DescrizioneContratto_internal, Me.WSM_VP_DataScadenzaContratto_internal, Me.WSM_VP_NumeroTicketMax_internal, Me.WSM_VP_NumeroTicketUsati_internal, Me.WSM_VP_NumeroTicketResidui_internal, Me.WSM_VP_NoteContratto_internal)

            End If
            Return Me.WSM_VP_DescrizioneContratto_internal
        End Get
    End Property
    ''' <summary>
    ''' Shares the load with the description. For example, after WSM_DescrizioneContratto has been
    ''' read, this getter finds the flag True and returns the date from that same
    ''' CaricaDatiContratto call.
    ''' </summary>
    Public Overloads ReadOnly Property WSM_DataScadenzaContratto As SqlDateTime
        Get
            CaricaDatiPostazione()
            CaricaDatiPostazioneManager()
            If Me.WSM_SwDatiContrattoCaricati_internal = False Then
                Me.WSM_SwDatiContrattoCaricati_internal = True

                Me.CaricaDatiContratto(Me.GB_SIDOrganizzazione_internal, Me.WSM_SIDContratto_internal, Me.WSM_DescrizioneContratto_internal, Me.WSM_DataScadenzaContratto_internal, Me.WSM_NumeroTicketMax_internal, Me.WSM_NumeroTicketUsati_internal, Me.WSM_NumeroTicketResidui_internal, Me.WSM_NoteContratto_internal)

            End If
            Return Me.WSM_DataScadenzaContratto_internal
        End Get
    End Property
    Public Overloads ReadOnly Property WSM_VP_DataScadenzaContratto As SqlDateTime
        Get
            CaricaDatiPostazione_ValoriPrecedenti()
            CaricaDatiPostazioneManager_ValoriPrecedenti()
            If Me.WSM_VP_SwDatiContrattoCaricati_internal = False Then
                Me.WSM_VP_SwDatiContrattoCaricati_internal = True

                ' Passes the VP fields in the same slot order as the current call, with the Short
                ' VP used-ticket count in the second counter slot.
                Me.CaricaDatiContratto(Me.GB_SIDOrganizzazione_internal, Me.WSM_VP_SIDContratto_internal, Me.WSM_VP_DescrizioneContratto_internal, Me.WSM_VP_DataScadenzaContratto_internal, Me.WSM_VP_NumeroTicketMax_internal, Me.WSM_VP_NumeroTicketUsati_internal, Me.WSM_VP_NumeroTicketResidui_internal, Me.WSM_VP_NoteContratto_internal)

            End If
            ' Returns SqlDateTime, so a Null expiry field after loading is handed back as Null
            ' rather than raising.
            Return Me.WSM_VP_DataScadenzaContratto_internal
        End Get
    End Property


End Class
