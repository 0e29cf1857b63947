' Exposes two groups of read-only values on OggettoMail, each filled on demand by one call: one
' group by CaricaDatiFornitore, the other by CaricaDatiContratto. Each group exists twice, once
' with ST_ fields and once with ST_VP_ fields, and each of the four sets has its own Boolean flag,
' so no two sets share a load. The first getter read in a set sets that set's flag and passes
' GB_SIDOrganizzazione_internal, the set's SID field and all of the set's value fields to the
' loader. Later reads in the same set just return the fields, so the SID and GB_ fields must hold
' their values before the first read, while ST_SIDContratto and ST_VP_SIDContratto return their
' field with no load.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient


Partial Friend Class OggettoMail


    '*******************************************************
    '*******************************************************
    '**********              PROPRIETA'           **********
    '*******************************************************
    '*******************************************************


#Region " ST_IndirizzoFornitoreSupporto "


    ''' <summary>
    ''' Guards the ST_ set filled by CaricaDatiFornitore: it is False until the first getter of that
    ''' set runs and True afterwards, and from then on every ST_ supplier getter below returns its
    ''' field without calling the loader.
    ''' </summary>
    Private ST_SwDatiFornitoreSupportoCaricati_internal As Boolean


    ''' <summary>
    ''' Separate from the ST_ flag, so reading ST_TelefonoFornitoreSupporto and then
    ''' ST_VP_TelefonoFornitoreSupporto makes two calls to CaricaDatiFornitore, one with each set's
    ''' SID field.
    ''' </summary>
    Private ST_VP_SwDatiFornitoreSupportoCaricati_internal As Boolean

    ''' <summary>
    ''' Passed as the third argument, right after the SID; a SqlString that is never assigned is
    ''' Null, unlike the String fields below.
    ''' </summary>
    Private ST_DescrizioneFornitoreSupporto_internal As SqlTypes.SqlString
    Private ST_VP_DescrizioneFornitoreSupporto_internal As SqlTypes.SqlString

    ''' <summary>
    ''' The String fields go to the loader in the order Indirizzo, Telefono, eMail, SitoWeb, Note;
    ''' each getter relies on its field sitting in the matching position of the call.
    ''' </summary>
    Private ST_IndirizzoFornitoreSupporto_internal As String
    Private ST_VP_IndirizzoFornitoreSupporto_internal As String

    Private ST_TelefonoFornitoreSupporto_internal As String
    Private ST_VP_TelefonoFornitoreSupporto_internal As String

    Private ST_eMailFornitoreSupporto_internal As String
    Private ST_VP_eMailFornitoreSupporto_internal As String

    Private ST_SitoWebFornitoreSupporto_internal As String
    Private ST_VP_SitoWebFornitoreSupporto_internal As String

    Private ST_NoteFornitoreSupporto_internal As String
    Private ST_VP_NoteFornitoreSupporto_internal As String


    ''' <summary>
    ''' The supplier details are plain String, as CaricaDatiFornitore takes them, so a field never
    ''' assigned returns Nothing.
    ''' </summary>
    Public ReadOnly Property ST_VP_IndirizzoFornitoreSupporto() As String

        Get

            ' The flag is set before the loader runs, so if CaricaDatiFornitore throws, later
            ' reads do not call it again and return whatever the fields already hold.
            If ST_VP_SwDatiFornitoreSupportoCaricati_internal = False Then
                ST_VP_SwDatiFornitoreSupportoCaricati_internal = True

                ' Fills the whole ST_VP_ supplier set in one call, so the other ST_VP_ supplier
                ' getters then find the flag True and make no further call.
                Me.CaricaDatiFornitore(GB_SIDOrganizzazione_internal, ST_VP_SIDFornitoreSupporto_internal, ST_VP_DescrizioneFornitoreSupporto_internal, ST_VP_IndirizzoFornitoreSupporto_internal, ST_VP_TelefonoFornitoreSupporto_internal, ST_VP_eMailFornitoreSupporto_internal, ST_VP_SitoWebFornitoreSupporto_internal, ST_VP_NoteFornitoreSupporto_internal)

            End If

            Return ST_VP_IndirizzoFornitoreSupporto_internal

        End Get

    End Property


#End Region

#Region " ST_TelefonoFornitoreSupporto "


    ''' <summary>
    ''' Reads from the ST_ set, which passes ST_SIDFornitoreSupporto_internal where the VP getters
    ''' pass ST_VP_SIDFornitoreSupporto_internal; both sets pass the same
    ''' GB_SIDOrganizzazione_internal.
    ''' </summary>
    Public ReadOnly Property ST_TelefonoFornitoreSupporto() As String

        Get

            ' Example: a first read here sets the flag and makes one call; a later read of
            ' ST_eMailFornitoreSupporto or ST_NoteFornitoreSupporto skips this block, so the whole
            ' ST_ set costs one call.
            If ST_SwDatiFornitoreSupportoCaricati_internal = False Then
                ST_SwDatiFornitoreSupportoCaricati_internal = True

                ' Every ST_ getter repeats this exact argument list; if a field is added or
                ' reordered, all of them must change together, because whichever getter is read
                ' first decides which fields receive which values.
                Me.CaricaDatiFornitore(GB_SIDOrganizzazione_internal, ST_SIDFornitoreSupporto_internal, ST_DescrizioneFornitoreSupporto_internal, ST_IndirizzoFornitoreSupporto_internal, ST_TelefonoFornitoreSupporto_internal, ST_eMailFornitoreSupporto_internal, ST_SitoWebFornitoreSupporto_internal, ST_NoteFornitoreSupporto_internal)

            End If

            Return ST_TelefonoFornitoreSupporto_internal

        End Get

    End Property


    ''' <summary>
    ''' Whichever ST_VP_ supplier getter is read first performs the load for all of them, this one
    ''' included.
    ''' </summary>
    Public ReadOnly Property ST_VP_TelefonoFornitoreSupporto() As String

        Get

            If ST_VP_SwDatiFornitoreSupportoCaricati_internal = False Then
                ST_VP_SwDatiFornitoreSupportoCaricati_internal = True

                Me.CaricaDatiFornitore(GB_SIDOrganizzazione_internal, ST_VP_SIDFornitoreSupporto_internal, ST_VP_DescrizioneFornitoreSupporto_internal, ST_VP_IndirizzoFornitoreSupporto_internal, ST_VP_TelefonoFornitoreSupporto_internal, ST_VP_eMailFornitoreSupporto_internal, ST_VP_SitoWebFornitoreSupporto_internal, ST_VP_NoteFornitoreSupporto_internal)

            End If

            Return ST_VP_TelefonoFornitoreSupporto_internal

        End Get

    End Property

#End Region

#Region " ST_eMailFornitoreSupporto "


    ''' <summary>
    ''' The value comes from the sixth argument of CaricaDatiFornitore; the getter returns only what
    ''' that call left in ST_eMailFornitoreSupporto_internal.
    ''' </summary>
    Public ReadOnly Property ST_eMailFornitoreSupporto() As String

        Get

            If ST_SwDatiFornitoreSupportoCaricati_internal = False Then
                ST_SwDatiFornitoreSupportoCaricati_internal = True

                Me.CaricaDatiFornitore(GB_SIDOrganizzazione_internal, ST_SIDFornitoreSupporto_internal, ST_DescrizioneFornitoreSupporto_internal, ST_IndirizzoFornitoreSupporto_internal, ST_TelefonoFornitoreSupporto_internal, ST_eMailFornitoreSupporto_internal, ST_SitoWebFornitoreSupporto_internal, ST_NoteFornitoreSupporto_internal)

            End If

            Return ST_eMailFornitoreSupporto_internal

        End Get

    End Property


    ''' <summary>
    ''' If ST_VP_SIDFornitoreSupporto_internal changes after the first read, this getter keeps
    ''' returning values loaded for the earlier SID, since nothing in these getters clears the
    ''' ST_VP_ flag.
    ''' </summary>
    Public ReadOnly Property ST_VP_eMailFornitoreSupporto() As String

        Get

            If ST_VP_SwDatiFornitoreSupportoCaricati_internal = False Then
                ST_VP_SwDatiFornitoreSupportoCaricati_internal = True

                Me.CaricaDatiFornitore(GB_SIDOrganizzazione_internal, ST_VP_SIDFornitoreSupporto_internal, ST_VP_DescrizioneFornitoreSupporto_internal, ST_VP_IndirizzoFornitoreSupporto_internal, ST_VP_TelefonoFornitoreSupporto_internal, ST_VP_eMailFornitoreSupporto_internal, ST_VP_SitoWebFornitoreSupporto_internal, ST_VP_NoteFornitoreSupporto_internal)

            End If

            Return ST_VP_eMailFornitoreSupporto_internal

        End Get

    End Property


#End Region

#Region " ST_SitoWebFornitoreSupporto "


    ''' <summary>
    ''' Seventh argument of the loader, between eMail and Note; moving it in the call would make
    ''' this getter return a different value.
    ''' </summary>
    Public ReadOnly Property ST_SitoWebFornitoreSupporto() As String

        Get

            If ST_SwDatiFornitoreSupportoCaricati_internal = False Then
                ST_SwDatiFornitoreSupportoCaricati_internal = True

                Me.CaricaDatiFornitore(GB_SIDOrganizzazione_internal, ST_SIDFornitoreSupporto_internal, ST_DescrizioneFornitoreSupporto_internal, ST_IndirizzoFornitoreSupporto_internal, ST_TelefonoFornitoreSupporto_internal, ST_eMailFornitoreSupporto_internal, ST_SitoWebFornitoreSupporto_internal, ST_NoteFornitoreSupporto_internal)

            End If

            Return ST_SitoWebFornitoreSupporto_internal

        End Get

    End Property


    ''' <summary>
    ''' Triggers the load only when no other ST_VP_ supplier getter has run yet.
    ''' </summary>
    Public ReadOnly Property ST_VP_SitoWebFornitoreSupporto() As String

        Get

            If ST_VP_SwDatiFornitoreSupportoCaricati_internal = False Then
                ST_VP_SwDatiFornitoreSupportoCaricati_internal = True

                Me.CaricaDatiFornitore(GB_SIDOrganizzazione_internal, ST_VP_SIDFornitoreSupporto_internal, ST_VP_DescrizioneFornitoreSupporto_internal, ST_VP_IndirizzoFornitoreSupporto_internal, ST_VP_TelefonoFornitoreSupporto_internal, ST_VP_eMailFornitoreSupporto_internal, ST_VP_SitoWebFornitoreSupporto_internal, ST_VP_NoteFornitoreSupporto_internal)

            End If

            Return ST_VP_SitoWebFornitoreSupporto_internal

        End Get

    End Property


#End Region

#Region " ST_NoteFornitoreSupporto "


    ''' <summary>
    ''' Last argument of CaricaDatiFornitore; reading this getter first still loads every field of
    ''' the ST_ set.
    ''' </summary>
    Public ReadOnly Property ST_NoteFornitoreSupporto() As String

        Get

            If ST_SwDatiFornitoreSupportoCaricati_internal = False Then
                ST_SwDatiFornitoreSupportoCaricati_internal = True

                Me.CaricaDatiFornitore(GB_SIDOrganizzazione_internal, ST_SIDFornitoreSupporto_internal, ST_DescrizioneFornitoreSupporto_internal, ST_IndirizzoFornitoreSupporto_internal, ST_TelefonoFornitoreSupporto_internal, ST_eMailFornitoreSupporto_internal, ST_SitoWebFornitoreSupporto_internal, ST_NoteFornitoreSupporto_internal)

            End If

            Return ST_NoteFornitoreSupporto_internal

        End Get

    End Property


    Public ReadOnly Property ST_VP_NoteFornitoreSupporto() As String

        Get

            If ST_VP_SwDatiFornitoreSupportoCaricati_internal = False Then
                ST_VP_SwDatiFornitoreSupportoCaricati_internal = True

                Me.CaricaDatiFornitore(GB_SIDOrganizzazione_internal, ST_VP_SIDFornitoreSupporto_internal, ST_VP_DescrizioneFornitoreSupporto_internal, ST_VP_IndirizzoFornitoreSupporto_internal, ST_VP_TelefonoFornitoreSupporto_internal, ST_VP_eMailFornitoreSupporto_internal, ST_VP_SitoWebFornitoreSupporto_internal, ST_VP_NoteFornitoreSupporto_internal)

            End If

            Return ST_VP_NoteFornitoreSupporto_internal

        End Get

    End Property


#End Region


#Region " ST_SIDContratto "

    ''' <summary>
    ''' Flag for the ST_ set filled by CaricaDatiContratto; it is independent of the supplier flags,
    ''' so a supplier read never loads contract values, nor the reverse.
    ''' </summary>
    Private ST_SwDatiContrattoCaricati_internal As Boolean
    Private ST_DescrizioneContratto_internal As SqlTypes.SqlString
    ''' <summary>
    ''' Separate flag for the ST_VP_ contract set, whose load uses ST_VP_SIDContratto_internal.
    ''' </summary>
    Private ST_VP_SwDatiContrattoCaricati_internal As Boolean
    Private ST_VP_DescrizioneContratto_internal As SqlTypes.SqlString
    ''' <summary>
    ''' SqlDateTime, so a date that is never loaded reads as Null rather than as some fixed date.
    ''' </summary>
    Private ST_DataScadenzaContratto_internal As SqlTypes.SqlDateTime
    Private ST_VP_DataScadenzaContratto_internal As SqlTypes.SqlDateTime
    ''' <summary>
    ''' Stored as Short, while ST_NumeroTicketUsati returns SqlInt32; the getter widens it, so that
    ''' result is never Null and reads 0 until a load assigns it.
    ''' </summary>
    Private ST_NumeroTicketUsati_internal As Short
    Private ST_VP_NumeroTicketUsati_internal As Short
    ''' <summary>
    ''' Plain Integer fields, so Max and Residui read 0 when the loader leaves them unassigned, with
    ''' no Null to tell that case apart from a real zero.
    ''' </summary>
    Private ST_NumeroTicketMax_internal As Integer
    Private ST_VP_NumeroTicketMax_internal As Integer
    Private ST_NumeroTicketResidui_internal As Integer
    Private ST_VP_NumeroTicketResidui_internal As Integer
    Private ST_NoteContratto_internal As SqlTypes.SqlString
    Private ST_VP_NoteContratto_internal As SqlTypes.SqlString

    ''' <summary>
    ''' Returns the stored SID directly, with no load; it is the value CaricaDatiContratto receives
    ''' as its second argument for the ST_ set.
    ''' </summary>
    Public ReadOnly Property ST_SIDContratto() As SqlTypes.SqlGuid
        Get
            Return ST_SIDContratto_internal
        End Get
    End Property
    Public ReadOnly Property ST_VP_SIDContratto() As SqlTypes.SqlGuid
        Get
            Return ST_VP_SIDContratto_internal
        End Get
    End Property
    ''' <summary>
    ''' The ST_ contract getters share one flag: reading ST_DescrizioneContratto, then
    ''' ST_DataScadenzaContratto and ST_NumeroTicketResidui makes one call to CaricaDatiContratto,
    ''' not three.
    ''' </summary>
    Public ReadOnly Property ST_DescrizioneContratto() As SqlTypes.SqlString
        Get
            If ST_SwDatiContrattoCaricati_internal = False Then
                ST_SwDatiContrattoCaricati_internal = True
                ' The call passes Descrizione, DataScadenza, Max, Usati, Residui, Note, which
                ' differs from the field declaration order above; every contract call uses this
                ' order, so a new one must keep Max before Usati.
                Me.CaricaDatiContratto(GB_SIDOrganizzazione_internal, ST_SIDContratto_internal, ST_DescrizioneContratto_internal, ST_DataScadenzaContratto_internal, ST_NumeroTicketMax_internal, ST_NumeroTicketUsati_internal, ST_NumeroTicketResidui_internal, ST_NoteContratto_internal)
            End If
            Return ST_DescrizioneContratto_internal
        End Get
    End Property
    ''' <summary>
    ''' Loads only the ST_VP_ contract set, using ST_VP_SIDContratto_internal, and leaves the ST_
    ''' contract set unloaded.
    ''' </summary>
    Public ReadOnly Property ST_VP_DescrizioneContratto() As SqlTypes.SqlString
        Get
            If ST_VP_SwDatiContrattoCaricati_internal = False Then
                ST_VP_SwDatiContrattoCaricati_internal = True
                Me.CaricaDatiContratto(GB_SIDOrganizzazione_internal, ST_VP_SIDContratto_internal, ST_VP_DescrizioneContratto_internal, ST_VP_DataScadenzaContratto_internal, ST_VP_NumeroTicketMax_internal, ST_VP_NumeroTicketUsati_internal, ST_VP_NumeroTicketResidui_internal, ST_VP_NoteContratto_internal)
            End If
            Return ST_VP_DescrizioneContratto_internal
        End Get
    End Property
    ''' <summary>
    ''' The result stays Null if the load does not assign it; reading its Value while it is Null
    ''' throws SqlNullValueException, so callers check IsNull first.
    ''' </summary>
    Public ReadOnly Property ST_DataScadenzaContratto() As SqlTypes.SqlDateTime
        Get
            If ST_SwDatiContrattoCaricati_internal = False Then
                ST_SwDatiContrattoCaricati_internal = True
                Me.CaricaDatiContratto(GB_SIDOrganizzazione_internal, ST_SIDContratto_internal, ST_DescrizioneContratto_internal, ST_DataScadenzaContratto_internal, ST_NumeroTicketMax_internal, ST_NumeroTicketUsati_internal, ST_NumeroTicketResidui_internal, ST_NoteContratto_internal)
            End If
            Return ST_DataScadenzaContratto_internal
        End Get
    End Property
    Public ReadOnly Property ST_VP_DataScadenzaContratto() As SqlTypes.SqlDateTime
        Get
            If ST_VP_SwDatiContrattoCaricati_internal = False Then
                ST_VP_SwDatiContrattoCaricati_internal = True
                Me.CaricaDatiContratto(GB_SIDOrganizzazione_internal, ST_VP_SIDContratto_internal, ST_VP_DescrizioneContratto_internal, ST_VP_DataScadenzaContratto_internal, ST_VP_NumeroTicketMax_internal, ST_VP_NumeroTicketUsati_internal, ST_VP_NumeroTicketResidui_internal, ST_VP_NoteContratto_internal)
            End If
            Return ST_VP_DataScadenzaContratto_internal
        End Get
    End Property
    ''' <summary>
    ''' Converts the Short field to SqlInt32 on return, e.g. 12 becomes a SqlInt32 of 12 with IsNull
    ''' False, so this getter never yields Null.
    ''' </summary>
    Public ReadOnly Property ST_NumeroTicketUsati() As SqlTypes.SqlInt32
        Get
            If ST_SwDatiContrattoCaricati_internal = False Then
                ST_SwDatiContrattoCaricati_internal = True
                Me.CaricaDatiContratto(GB_SIDOrganizzazione_internal, ST_SIDContratto_internal, ST_DescrizioneContratto_internal, ST_DataScadenzaContratto_internal, ST_NumeroTicketMax_internal, ST_NumeroTicketUsati_internal, ST_NumeroTicketResidui_internal, ST_NoteContratto_internal)
            End If
            Return ST_NumeroTicketUsati_internal
        End Get
    End Property
    ''' <summary>
    ''' The VP count goes through the same Short-to-SqlInt32 widening, so it reads 0, not Null, when
    ''' unassigned.
    ''' </summary>
    Public ReadOnly Property ST_VP_NumeroTicketUsati() As SqlTypes.SqlInt32
        Get
            If ST_VP_SwDatiContrattoCaricati_internal = False Then
                ST_VP_SwDatiContrattoCaricati_internal = True
                Me.CaricaDatiContratto(GB_SIDOrganizzazione_internal, ST_VP_SIDContratto_internal, ST_VP_DescrizioneContratto_internal, ST_VP_DataScadenzaContratto_internal, ST_VP_NumeroTicketMax_internal, ST_VP_NumeroTicketUsati_internal, ST_VP_NumeroTicketResidui_internal, ST_VP_NoteContratto_internal)
            End If
            Return ST_VP_NumeroTicketUsati_internal
        End Get
    End Property
    ''' <summary>
    ''' The result is Integer, so an unloaded or unassigned maximum reads 0.
    ''' </summary>
    Public ReadOnly Property ST_NumeroTicketMax() As Integer
        Get
            If ST_SwDatiContrattoCaricati_internal = False Then
                ST_SwDatiContrattoCaricati_internal = True
                Me.CaricaDatiContratto(GB_SIDOrganizzazione_internal, ST_SIDContratto_internal, ST_DescrizioneContratto_internal, ST_DataScadenzaContratto_internal, ST_NumeroTicketMax_internal, ST_NumeroTicketUsati_internal, ST_NumeroTicketResidui_internal, ST_NoteContratto_internal)
            End If
            Return ST_NumeroTicketMax_internal
        End Get
    End Property
    Public ReadOnly Property ST_VP_NumeroTicketMax() As Integer
        Get
            If ST_VP_SwDatiContrattoCaricati_internal = False Then
                ST_VP_SwDatiContrattoCaricati_internal = True
                Me.CaricaDatiContratto(GB_SIDOrganizzazione_internal, ST_VP_SIDContratto_internal, ST_VP_DescrizioneContratto_internal, ST_VP_DataScadenzaContratto_internal, ST_VP_NumeroTicketMax_internal, ST_VP_NumeroTicketUsati_internal, ST_VP_NumeroTicketResidui_internal, ST_VP_NoteContratto_internal)
            End If
            Return ST_VP_NumeroTicketMax_internal
        End Get
    End Property
    ''' <summary>
    ''' Residui is loaded as its own field and not computed here from Max and Usati: Max 10 and
    ''' Usati 3 give 7 only if the loader stores 7.
    ''' </summary>
    Public ReadOnly Property ST_NumeroTicketResidui() As Integer
        Get
            If ST_SwDatiContrattoCaricati_internal = False Then
                ST_SwDatiContrattoCaricati_internal = True
                Me.CaricaDatiContratto(GB_SIDOrganizzazione_internal, ST_SIDContratto_internal, ST_DescrizioneContratto_internal, ST_DataScadenzaContratto_internal, ST_NumeroTicketMax_internal, ST_NumeroTicketUsati_internal, ST_NumeroTicketResidui_internal, ST_NoteContratto_internal)
            End If
            Return ST_NumeroTicketResidui_internal
        End Get
    End Property
    ''' <summary>
    ''' Like the other ST_VP_ contract getters, the first read loads every ST_VP_ contract field in
    ''' one call.
    ''' </summary>
    Public ReadOnly Property ST_VP_NumeroTicketResidui() As Integer
        Get
            If ST_VP_SwDatiContrattoCaricati_internal = False Then
                ST_VP_SwDatiContrattoCaricati_internal = True
                Me.CaricaDatiContratto(GB_SIDOrganizzazione_internal, ST_VP_SIDContratto_internal, ST_VP_DescrizioneContratto_internal, ST_VP_DataScadenzaContratto_internal, ST_VP_NumeroTicketMax_internal, ST_VP_NumeroTicketUsati_internal, ST_VP_NumeroTicketResidui_internal, ST_VP_NoteContratto_internal)
            End If
            Return ST_VP_NumeroTicketResidui_internal
        End Get
    End Property

#End Region


#Region " ST_IDStatoTicket "



#End Region

End Class
