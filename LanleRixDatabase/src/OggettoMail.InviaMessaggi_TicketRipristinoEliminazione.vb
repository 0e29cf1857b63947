' Queues the outgoing e-mails for two ticket events, restoration and deletion. Each public
' function first sets the ticket key fields (type, year, number), loads the ticket's current data
' into this object's shared fields through CaricaDatiCorrentiTicketSupporto, and stores the values
' it was given. It then runs five recipient passes in a fixed order: custom, user/contact, support
' group, assigned operator, and shared persons. In each pass CalcolaTemplateTicketCorrente
' supplies a template, sender and recipients, EspandiTemplate expands the title and body,
' pass-specific addresses are prefixed, and Esegui_SPMailAggiungiMessaggioACodaInUscita queues the
' message. A pass that is skipped counts as a success, and the function returns True only when no
' queued pass failed.
Option Strict On
Option Explicit On
Imports System
Imports System.Data.SqlTypes


Partial Class OggettoMail

    ''' <summary>
    ''' Holds the login of the operator who restored the ticket. It is copied from
    ''' ST_LoginOperatoreModifica right after the ticket data is loaded, so it reflects the last
    ''' modifier stored on the ticket.
    ''' </summary>
    Private ST_LoginOperatoreRipristino_internal As SqlString
    ''' <summary>
    ''' Login of the deleting operator, as passed to InviaMessaggi_TicketEliminazione.
    ''' </summary>
    Private ST_LoginOperatoreEliminazione_internal As SqlString
    ''' <summary>
    ''' Deletion date kept as text. It is converted from SqlDateTime in
    ''' InviaMessaggi_TicketEliminazione, and a Null date stays SqlString.Null.
    ''' </summary>
    Private ST_DataEliminazione_internal As SqlString


#Region "Ev.MAIL - RIPRISTINO TICKET"
    ''Invia le e-mail relative all'evento MAIL_TICKET_RIPRISTINO
    Public Function InviaMessaggi_TicketRipristino( _
                ByVal SIDTipoChiamata As SqlGuid, _
                ByVal AnnoRiferimento As SqlInt16, _
                ByVal NumeroChiamata As SqlInt32, _
                ByVal ValorePrecedente_StatusChiamata As StatusChiamata, _
                ByVal TestoWorkinfo As SqlString, _
                ByVal SwPublic As SqlBoolean _
            ) As Boolean

        ' Starts False and is set True only when all five pass flags are True at the end.
        Dim Esito As Boolean = False
        ' The pass flags start True so that a pass that queues nothing cannot make the overall
        ' result fail; only a False returned by the queueing call can.
        Dim EsitoInvioPersonalizzato As Boolean = True
        Dim EsitoAggTicket As Boolean = True
        Dim EsitoInvioOperatore As Boolean = True
        Dim EsitoInvioCondivisione As Boolean = True
        ' Read after each CalcolaTemplateTicketCorrente call. If either this or
        ' swAttivitaFruitoriEsterni is True, the pass queues nothing and still counts as a
        ' success.
        Dim EsitoOL As Boolean = False
        Dim EsitoPostazioneContatto As Boolean = True
        Dim EsitoVerificaEventoDBAbilitato As Boolean = False
        Dim swAttivitaFruitoriEsterni As Boolean = False
        ' One set of working strings is shared by all five passes. Each pass hands them to
        ' CalcolaTemplateTicketCorrente again and then prefixes its own addresses onto
        ' Destinatario.
        Dim Destinatario As String = ""
        Dim Titolo As String = ""
        Dim Corpo As String = ""
        Dim Titolo_Espanso As String = ""
        Dim Corpo_Espanso As String = ""
        Dim Titolo_Template As String = ""
        Dim Corpo_Template As String = ""
        Dim Email_NomeMittente As String = ""
        Dim Email_MittenteAlternativo As String = ""
        ' Evaluated once per call, so all five queued messages use the same send-immediately
        ' setting.
        Dim EsitoInvioMailSubito As Boolean = InviaMailSubito()
        Dim CondivisioniChiamata As String = ""
        Dim TipoEvento As MailTipoEvento = MailTipoEvento.TICKET_RIPRISTINO
        Dim TipoInvio As MailTipoInvio

        '' Carica in memoria i dati correnti del ticket di supporto
        Me.ST_SIDTipoChiamata_internal = SIDTipoChiamata
        ' The key fields must be set before CaricaDatiCorrentiTicketSupporto runs, because it
        ' loads the ticket they identify; calling it first would load the wrong ticket or none.
        Me.ST_AnnoRiferimento_internal = AnnoRiferimento
        Me.ST_NumeroChiamata_internal = NumeroChiamata
        Me.CaricaDatiCorrentiTicketSupporto()
        ' Must come after the load, otherwise it would capture the modifier of whatever ticket was
        ' loaded before.
        Me.ST_LoginOperatoreRipristino_internal = Me.ST_LoginOperatoreModifica

        '' Carica parametri condivisi
        Me.ST_VP_StatusChiamata_internal = ValorePrecedente_StatusChiamata

        ' Pass 1, custom recipients. Destinatario is used as returned by the template calculation,
        ' with nothing prefixed.
        TipoInvio = MailTipoInvio.INVIO_PERSONALIZZATO
        ' Called before every pass with that pass's TipoInvio, so private-note hiding can differ
        ' per recipient kind. CStr and CBool on a Null SqlString or SqlBoolean raise
        ' SqlNullValueException, so both arguments must be non-Null.
        Me.NascondiNotePrivate(TipoInvio, CStr(TestoWorkinfo), CBool(SwPublic))
        ' A False return skips the whole pass, which is then counted as a success.
        If Me.CalcolaTemplateTicketCorrente(TipoEvento, Me.ST_TipoOggetto, TipoInvio, EsitoOL, swAttivitaFruitoriEsterni, EsitoVerificaEventoDBAbilitato, Destinatario, Email_MittenteAlternativo, Email_NomeMittente, Corpo_Template, Titolo_Template, Corpo, Titolo) Then
            If Not EsitoOL And Not swAttivitaFruitoriEsterni Then
                ' Body and title are expanded from their own templates but with the same Corpo and
                ' Titolo values and the same event-enabled flag.
                Corpo_Espanso = Me.EspandiTemplate(Corpo_Template, Corpo, Titolo, EsitoVerificaEventoDBAbilitato)
                Titolo_Espanso = Me.EspandiTemplate(Titolo_Template, Corpo, Titolo, EsitoVerificaEventoDBAbilitato)
                ' The queueing call's Boolean result is the only way this pass can report failure.
                EsitoInvioPersonalizzato = Me.Esegui_SPMailAggiungiMessaggioACodaInUscita(AAA_Funzioni_Visual_Basic.GUID_NULLO, Destinatario, Email_MittenteAlternativo, Email_NomeMittente, Corpo_Espanso, Titolo_Espanso, EsitoVerificaEventoDBAbilitato, EsitoInvioMailSubito)
            Else
                ' Excluded by EsitoOL or external users: nothing is sent, and the pass still
                ' counts as a success.
                EsitoInvioPersonalizzato = True
            End If
        Else
            EsitoInvioPersonalizzato = True
        End If


        ' Pass 2, the ticket's user and contact. Its result goes to EsitoPostazioneContatto.
        TipoInvio = MailTipoInvio.INVIO_A_UTENTE
        Me.NascondiNotePrivate(TipoInvio, CStr(TestoWorkinfo), CBool(SwPublic))
        If Me.CalcolaTemplateTicketCorrente(TipoEvento, Me.ST_TipoOggetto, TipoInvio, EsitoOL, swAttivitaFruitoriEsterni, EsitoVerificaEventoDBAbilitato, Destinatario, Email_MittenteAlternativo, Email_NomeMittente, Corpo_Template, Titolo_Template, Corpo, Titolo) Then
            If Not EsitoOL And Not swAttivitaFruitoriEsterni Then
                Corpo_Espanso = Me.EspandiTemplate(Corpo_Template, Corpo, Titolo, EsitoVerificaEventoDBAbilitato)
                Titolo_Espanso = Me.EspandiTemplate(Titolo_Template, Corpo, Titolo, EsitoVerificaEventoDBAbilitato)
                ' The alternative contact address is trimmed and put first. For example, " b@y "
                ' with template recipient "a@x" gives "b@y; a@x".
                If Me.ST_EmailContattoAlternativo.Trim <> "" Then
                    Destinatario = Me.ST_EmailContattoAlternativo.Trim & "; " & Destinatario
                End If
                ' Workstation addresses are added only for a non-null workstation and go in front
                ' of everything else. Continuing the example, "p@z" gives "p@z; b@y; a@x".
                If Me.STC_SIDPostazioneContatto <> AAA_Funzioni_Visual_Basic.GUID_NULLO Then
                    Destinatario = Me.EspandiIndirizzoTOPostazioneContatto(Me.GB_SIDOrganizzazione, Me.STC_SIDPostazioneContatto) & "; " & Destinatario
                End If
                ' This single message reaches workstation, alternative contact and template
                ' recipients together.
                EsitoPostazioneContatto = Me.Esegui_SPMailAggiungiMessaggioACodaInUscita(AAA_Funzioni_Visual_Basic.GUID_NULLO, Destinatario, Email_MittenteAlternativo, Email_NomeMittente, Corpo_Espanso, Titolo_Espanso, EsitoVerificaEventoDBAbilitato, EsitoInvioMailSubito)
            Else
                EsitoPostazioneContatto = True
            End If
        Else
            EsitoPostazioneContatto = True
        End If


        ' Pass 3, the support group. Group addresses come from the organization, both group types
        ' and the group loaded on the ticket.
        TipoInvio = MailTipoInvio.INVIO_A_GRUPPO_SUPPORTO
        Me.NascondiNotePrivate(TipoInvio, CStr(TestoWorkinfo), CBool(SwPublic))
        If Me.CalcolaTemplateTicketCorrente(TipoEvento, Me.ST_TipoOggetto, TipoInvio, EsitoOL, swAttivitaFruitoriEsterni, EsitoVerificaEventoDBAbilitato, Destinatario, Email_MittenteAlternativo, Email_NomeMittente, Corpo_Template, Titolo_Template, Corpo, Titolo) Then
            If Not EsitoOL And Not swAttivitaFruitoriEsterni Then
                Corpo_Espanso = Me.EspandiTemplate(Corpo_Template, Corpo, Titolo, EsitoVerificaEventoDBAbilitato)
                Titolo_Espanso = Me.EspandiTemplate(Titolo_Template, Corpo, Titolo, EsitoVerificaEventoDBAbilitato)
                ' Prefixed with no emptiness check, so the expansion's result always leads the
                ' list.
                Destinatario = Me.EspandiIndirizzoTOGruppoSupporto(Me.GB_SIDOrganizzazione, Me.ST_SIDTipoGruppoSupporto1, Me.ST_SIDTipoGruppoSupporto2, Me.ST_SIDGruppoSupporto) & "; " & Destinatario
                EsitoAggTicket = Me.Esegui_SPMailAggiungiMessaggioACodaInUscita(AAA_Funzioni_Visual_Basic.GUID_NULLO, Destinatario, Email_MittenteAlternativo, Email_NomeMittente, Corpo_Espanso, Titolo_Espanso, EsitoVerificaEventoDBAbilitato, EsitoInvioMailSubito)
            Else
                EsitoAggTicket = True
            End If
        Else
            EsitoAggTicket = True
        End If


        ' Pass 4, the assigned operator. It is resolved from the same group fields plus
        ' ST_LoginOperatoreAssegnato.
        TipoInvio = MailTipoInvio.INVIO_A_OPERATORE
        Me.NascondiNotePrivate(TipoInvio, CStr(TestoWorkinfo), CBool(SwPublic))
        If Me.CalcolaTemplateTicketCorrente(TipoEvento, Me.ST_TipoOggetto, TipoInvio, EsitoOL, swAttivitaFruitoriEsterni, EsitoVerificaEventoDBAbilitato, Destinatario, Email_MittenteAlternativo, Email_NomeMittente, Corpo_Template, Titolo_Template, Corpo, Titolo) Then
            If Not EsitoOL And Not swAttivitaFruitoriEsterni Then
                Corpo_Espanso = Me.EspandiTemplate(Corpo_Template, Corpo, Titolo, EsitoVerificaEventoDBAbilitato)
                Titolo_Espanso = Me.EspandiTemplate(Titolo_Template, Corpo, Titolo, EsitoVerificaEventoDBAbilitato)
                ' Operator addresses are placed before any recipients returned by the template.
                Destinatario = Me.EspandiIndirizzoTOOperatore(Me.GB_SIDOrganizzazione, Me.ST_SIDTipoGruppoSupporto1, Me.ST_SIDTipoGruppoSupporto2, Me.ST_SIDGruppoSupporto, Me.ST_LoginOperatoreAssegnato) & "; " & Destinatario
                EsitoInvioOperatore = Me.Esegui_SPMailAggiungiMessaggioACodaInUscita(AAA_Funzioni_Visual_Basic.GUID_NULLO, Destinatario, Email_MittenteAlternativo, Email_NomeMittente, Corpo_Espanso, Titolo_Espanso, EsitoVerificaEventoDBAbilitato, EsitoInvioMailSubito)
            Else
                EsitoInvioOperatore = True
            End If
        Else
            EsitoInvioOperatore = True
        End If


        ' Pass 5, people the ticket is shared with.
        TipoInvio = MailTipoInvio.INVIO_A_PERSONE_IN_CONDIVISIONE
        Me.NascondiNotePrivate(TipoInvio, CStr(TestoWorkinfo), CBool(SwPublic))
        If Me.CalcolaTemplateTicketCorrente(TipoEvento, Me.ST_TipoOggetto, TipoInvio, EsitoOL, swAttivitaFruitoriEsterni, EsitoVerificaEventoDBAbilitato, Destinatario, Email_MittenteAlternativo, Email_NomeMittente, Corpo_Template, Titolo_Template, Corpo, Titolo) Then
            If Not EsitoOL And Not swAttivitaFruitoriEsterni Then
                Corpo_Espanso = Me.EspandiTemplate(Corpo_Template, Corpo, Titolo, EsitoVerificaEventoDBAbilitato)
                Titolo_Espanso = Me.EspandiTemplate(Titolo_Template, Corpo, Titolo, EsitoVerificaEventoDBAbilitato)
                ' Shared-person addresses are prefixed only when non-blank, so an empty list
                ' leaves Destinatario unchanged.
                CondivisioniChiamata = Me.AggiungiCondivisioniChiamataACampoInvio()
                If CondivisioniChiamata.Trim <> "" Then
                    Destinatario = CondivisioniChiamata & "; " & Destinatario
                End If
                ' Only this pass checks for an empty message target. If recipient, alternative
                ' sender and sender name are all blank after trimming (for example Destinatario "
                ' "), nothing is queued and the pass succeeds.
                If Not (Destinatario.Trim = "" And Email_MittenteAlternativo.Trim = "" And Email_NomeMittente.Trim = "") Then
                    EsitoInvioCondivisione = Me.Esegui_SPMailAggiungiMessaggioACodaInUscita(AAA_Funzioni_Visual_Basic.GUID_NULLO, Destinatario, Email_MittenteAlternativo, Email_NomeMittente, Corpo_Espanso, Titolo_Espanso, EsitoVerificaEventoDBAbilitato, EsitoInvioMailSubito)
                Else
                    EsitoInvioCondivisione = True
                End If
            Else
                EsitoInvioCondivisione = True
            End If
        Else
            EsitoInvioCondivisione = True
        End If


        '' Calcola l'esito complessivo del metodo
        If EsitoInvioPersonalizzato And EsitoPostazioneContatto And EsitoAggTicket And EsitoInvioOperatore And EsitoInvioCondivisione Then
            ' All five passes always run, whatever their results. A single False turns the result
            ' False, but messages queued by the other passes remain queued.
            Esito = True
        Else
            Esito = False
        End If

        ' True means no attempted pass failed to queue its message. It does not mean that any
        ' message was sent.
        Return Esito

    End Function    '' Chiude la funzione ''


#End Region

#Region "Ev.MAIL - TICKET ELIMINATO"


    ''Invia le e-mail relative all'evento MAIL_TICKET_ELIMINAZIONE 
    Public Function InviaMessaggi_TicketEliminazione(ByVal AnnoRiferimento As SqlInt16, _
            ByVal SIDTipoChiamata As SqlGuid, _
            ByVal NumeroChiamata As SqlInt32, _
            ByVal ValorePrecedente_StatusChiamata As StatusChiamata, _
            ByVal ValorePrecedente_TipoOggetto As TipoOggettoChiamata, _
            ByVal ValorePrecedente_SIDOggetto As SqlGuid, _
            ByVal ValorePrecedente_SIDPostazioneContatto As SqlGuid, _
            ByVal ValorePrecedente_NomeContattoAlternativo As SqlString, _
            ByVal ValorePrecedente_TelefonoContattoAlternativo As SqlString, _
            ByVal ValorePrecedente_EMailContattoAlternativo As SqlString, _
            ByVal ValorePrecedente_IndirizzoContattoAlternativo As SqlString, _
            ByVal ValorePrecedente_NoteContattoAlternativo As SqlString, _
            ByVal ValorePrecedente_SIDTipoProblema1 As SqlGuid, _
            ByVal ValorePrecedente_SIDTipoProblema2 As SqlGuid, _
            ByVal ValorePrecedente_SIDTipoProblema3 As SqlGuid, _
            ByVal ValorePrecedente_TitoloProblema As SqlString, _
            ByVal ValorePrecedente_NoteProblema As SqlString, _
            ByVal ValorePrecedente_SIDFornitoreSupporto As SqlGuid, _
            ByVal ValorePrecedente_SIDContratto As SqlGuid, _
            ByVal ValorePrecedente_SIDPriorità As SqlGuid, _
            ByVal ValorePrecedente_SIDCopertura As SqlGuid, _
            ByVal ValorePrecedente_CodiceChiamataEsterna As SqlString, _
            ByVal ValorePrecedente_DataScadenzaAttività As SqlDateTime, _
            ByVal ValorePrecedente_PercentualeCompletamento As SqlByte, _
            ByVal ValorePrecedente_SIDTipoGruppoSupporto1 As SqlGuid, _
            ByVal ValorePrecedente_SIDTipoGruppoSupporto2 As SqlGuid, _
            ByVal ValorePrecedente_SIDGruppoSupporto As SqlGuid, _
            ByVal ValorePrecedente_LoginOperatoreAssegnazioneCorrente As SqlString, _
            ByVal ValorePrecedente_LoginOperatoreAssegnato As SqlString, _
            ByVal ValorePrecedente_SIDFlag1 As SqlGuid, _
            ByVal ValorePrecedente_NoteFlag1 As SqlString, _
            ByVal ValorePrecedente_SIDFlag2 As SqlGuid, _
            ByVal ValorePrecedente_NoteFlag2 As SqlString, _
            ByVal ValorePrecedente_SIDFlag3 As SqlGuid, _
            ByVal ValorePrecedente_NoteFlag3 As SqlString, _
            ByVal ValorePrecedente_LoginOperatoreModifica As SqlString, _
            ByVal ValorePrecedente_DataModifica As SqlDateTime, _
            ByVal LoginOperatoreEliminazione As SqlString, _
            ByVal DataEliminazione As SqlDateTime _
            ) As Boolean


        ' Same per-pass flags and working strings as the restore function; each flag starts True
        ' so that skipped passes count as successes.
        Dim Esito As Boolean = False
        Dim EsitoInvioPersonalizzato As Boolean = True
        Dim EsitoAggTicket As Boolean = True
        Dim EsitoInvioOperatore As Boolean = True
        Dim EsitoInvioCondivisione As Boolean = True
        Dim EsitoOL As Boolean = False
        Dim EsitoPostazioneContatto As Boolean = True
        Dim EsitoVerificaEventoDBAbilitato As Boolean = False
        Dim swAttivitaFruitoriEsterni As Boolean = False
        Dim Destinatario As String = ""
        Dim Titolo As String = ""
        Dim Corpo As String = ""
        Dim Titolo_Espanso As String = ""
        Dim Corpo_Espanso As String = ""
        Dim Titolo_Template As String = ""
        Dim Corpo_Template As String = ""
        Dim Email_NomeMittente As String = ""
        Dim Email_MittenteAlternativo As String = ""
        ' Read once and shared by all five queued messages.
        Dim EsitoInvioMailSubito As Boolean = InviaMailSubito()
        Dim CondivisioniChiamata As String = ""
        ' Selects the deletion templates in every CalcolaTemplateTicketCorrente call below.
        Dim TipoEvento As MailTipoEvento = MailTipoEvento.TICKET_ELIMINAZIONE
        Dim TipoInvio As MailTipoInvio

        '' Carica in memoria i dati correnti del ticket di supporto
        Me.ST_SIDTipoChiamata_internal = SIDTipoChiamata
        ' Year and number, together with the type set just above, identify the ticket to load. All
        ' three must be set before CaricaDatiCorrentiTicketSupporto.
        Me.ST_AnnoRiferimento_internal = AnnoRiferimento
        Me.ST_NumeroChiamata_internal = NumeroChiamata
        ' The current data loaded here drives recipients and template choice. The ValorePrecedente
        ' arguments are stored afterwards, in the ST_VP fields only, so the load cannot overwrite
        ' them.
        Me.CaricaDatiCorrentiTicketSupporto()
        Me.ST_VP_StatusChiamata_internal = ValorePrecedente_StatusChiamata
        ' The previous object type is stored here, but the passes below pass the loaded
        ' ST_TipoOggetto to the template calculation.
        Me.ST_VP_TipoOggetto_internal = ValorePrecedente_TipoOggetto
        Me.ST_VP_SIDOggetto_internal = ValorePrecedente_SIDOggetto
        Me.ST_VP_StatusChiamata_internal = ValorePrecedente_StatusChiamata
        ' Previous workstation of the contact. Pass 2 still uses the loaded
        ' STC_SIDPostazioneContatto to build its addresses.
        Me.STC_VP_SIDPostazioneContatto_internal = ValorePrecedente_SIDPostazioneContatto
        Me.ST_VP_NomeContattoAlternativo_internal = ValorePrecedente_NomeContattoAlternativo
        Me.ST_VP_TelefonoContattoAlternativo_internal = ValorePrecedente_TelefonoContattoAlternativo
        Me.ST_VP_EmailContattoAlternativo_internal = ValorePrecedente_EMailContattoAlternativo
        Me.ST_VP_IndirizzoContattoAlternativo_internal = ValorePrecedente_IndirizzoContattoAlternativo
        Me.ST_VP_NoteContattoAlternativo_internal = ValorePrecedente_NoteContattoAlternativo
        Me.ST_VP_SIDTipoProblema1_internal = ValorePrecedente_SIDTipoProblema1
        Me.ST_VP_SIDTipoProblema2_internal = ValorePrecedente_SIDTipoProblema2
        Me.ST_VP_SIDTipoProblema3_internal = ValorePrecedente_SIDTipoProblema3
        Me.ST_VP_TitoloProblema_internal = ValorePrecedente_TitoloProblema
        Me.ST_VP_NoteProblema_internal = ValorePrecedente_NoteProblema
        Me.ST_VP_SIDFornitoreSupporto_internal = ValorePrecedente_SIDFornitoreSupporto
        Me.ST_VP_SIDContratto_internal = ValorePrecedente_SIDContratto
        Me.ST_VP_SIDPriorità_internal = ValorePrecedente_SIDPriorità
        Me.ST_VP_SIDCopertura_internal = ValorePrecedente_SIDCopertura
        Me.ST_VP_CodiceChiamataEsterna_internal = ValorePrecedente_CodiceChiamataEsterna
        Me.ST_VP_DataScadenzaAttività_internal = ValorePrecedente_DataScadenzaAttività
        ' CByte on a Null SqlByte raises SqlNullValueException, so the previous completion
        ' percentage must not be Null.
        Me.ST_VP_PercentualeCompletamento_internal = CByte(ValorePrecedente_PercentualeCompletamento)
        Me.ST_VP_SIDTipoGruppoSupporto1_internal = ValorePrecedente_SIDTipoGruppoSupporto1
        Me.ST_VP_SIDTipoGruppoSupporto2_internal = ValorePrecedente_SIDTipoGruppoSupporto2
        Me.ST_VP_SIDGruppoSupporto_internal = ValorePrecedente_SIDGruppoSupporto
        ' Previous assignment logins are only stored. Pass 4 resolves addresses from the loaded
        ' ST_LoginOperatoreAssegnato.
        Me.ST_VP_LoginOperatoreAssegnazioneCorrente_internal = ValorePrecedente_LoginOperatoreAssegnazioneCorrente
        Me.ST_VP_LoginOperatoreAssegnato_internal = ValorePrecedente_LoginOperatoreAssegnato
        Me.ST_VP_SIDFlag1_internal = ValorePrecedente_SIDFlag1
        Me.ST_VP_NoteFlag1_internal = ValorePrecedente_NoteFlag1
        Me.ST_VP_SIDFlag2_internal = ValorePrecedente_SIDFlag2
        Me.ST_VP_NoteFlag2_internal = ValorePrecedente_NoteFlag2
        Me.ST_VP_SIDFlag3_internal = ValorePrecedente_SIDFlag3
        Me.ST_VP_NoteFlag3_internal = ValorePrecedente_NoteFlag3
        Me.ST_VP_LoginOperatoreModifica_internal = ValorePrecedente_LoginOperatoreModifica
        Me.ST_VP_DataModifica_internal = ValorePrecedente_DataModifica
        ' Deleting operator and date are stored for this object; the date is converted to
        ' SqlString and keeps Null as Null.
        Me.ST_LoginOperatoreEliminazione_internal = LoginOperatoreEliminazione
        Me.ST_DataEliminazione_internal = CType(DataEliminazione, SqlString)


        ' Pass 1, custom recipients. Unlike the restore function, the deletion passes call no
        ' NascondiNotePrivate before computing templates.
        TipoInvio = MailTipoInvio.INVIO_PERSONALIZZATO
        ' Same skip rule as the restore passes: a False return or the EsitoOL or external-users
        ' flags leave the pass counted as a success.
        If Me.CalcolaTemplateTicketCorrente(TipoEvento, Me.ST_TipoOggetto, TipoInvio, EsitoOL, swAttivitaFruitoriEsterni, EsitoVerificaEventoDBAbilitato, Destinatario, Email_MittenteAlternativo, Email_NomeMittente, Corpo_Template, Titolo_Template, Corpo, Titolo) Then
            If Not EsitoOL And Not swAttivitaFruitoriEsterni Then
                Corpo_Espanso = Me.EspandiTemplate(Corpo_Template, Corpo, Titolo, EsitoVerificaEventoDBAbilitato)
                Titolo_Espanso = Me.EspandiTemplate(Titolo_Template, Corpo, Titolo, EsitoVerificaEventoDBAbilitato)
                ' The result of this pass depends only on whether the message was queued.
                EsitoInvioPersonalizzato = Me.Esegui_SPMailAggiungiMessaggioACodaInUscita(AAA_Funzioni_Visual_Basic.GUID_NULLO, Destinatario, Email_MittenteAlternativo, Email_NomeMittente, Corpo_Espanso, Titolo_Espanso, EsitoVerificaEventoDBAbilitato, EsitoInvioMailSubito)
            Else
                EsitoInvioPersonalizzato = True
            End If
        Else
            EsitoInvioPersonalizzato = True
        End If


        ' Pass 2, user and contact, built from the loaded current data rather than the previous
        ' values.
        TipoInvio = MailTipoInvio.INVIO_A_UTENTE
        If Me.CalcolaTemplateTicketCorrente(TipoEvento, Me.ST_TipoOggetto, TipoInvio, EsitoOL, swAttivitaFruitoriEsterni, EsitoVerificaEventoDBAbilitato, Destinatario, Email_MittenteAlternativo, Email_NomeMittente, Corpo_Template, Titolo_Template, Corpo, Titolo) Then
            If Not EsitoOL And Not swAttivitaFruitoriEsterni Then
                Corpo_Espanso = Me.EspandiTemplate(Corpo_Template, Corpo, Titolo, EsitoVerificaEventoDBAbilitato)
                Titolo_Espanso = Me.EspandiTemplate(Titolo_Template, Corpo, Titolo, EsitoVerificaEventoDBAbilitato)
                ' Trimmed alternative contact address first, then the workstation addresses in
                ' front of it, giving "workstation; alternative; template".
                If Me.ST_EmailContattoAlternativo.Trim <> "" Then
                    Destinatario = Me.ST_EmailContattoAlternativo.Trim & "; " & Destinatario
                End If
                If Me.STC_SIDPostazioneContatto <> AAA_Funzioni_Visual_Basic.GUID_NULLO Then
                    Destinatario = Me.EspandiIndirizzoTOPostazioneContatto(Me.GB_SIDOrganizzazione, Me.STC_SIDPostazioneContatto) & "; " & Destinatario
                End If
                ' A single message covers workstation, alternative contact and template
                ' recipients.
                EsitoPostazioneContatto = Me.Esegui_SPMailAggiungiMessaggioACodaInUscita(AAA_Funzioni_Visual_Basic.GUID_NULLO, Destinatario, Email_MittenteAlternativo, Email_NomeMittente, Corpo_Espanso, Titolo_Espanso, EsitoVerificaEventoDBAbilitato, EsitoInvioMailSubito)
            Else
                EsitoPostazioneContatto = True
            End If
        Else
            EsitoPostazioneContatto = True
        End If

        ' Pass 3, the support group, taken from the group fields of the loaded ticket.
        TipoInvio = MailTipoInvio.INVIO_A_GRUPPO_SUPPORTO
        If Me.CalcolaTemplateTicketCorrente(TipoEvento, Me.ST_TipoOggetto, TipoInvio, EsitoOL, swAttivitaFruitoriEsterni, EsitoVerificaEventoDBAbilitato, Destinatario, Email_MittenteAlternativo, Email_NomeMittente, Corpo_Template, Titolo_Template, Corpo, Titolo) Then
            If Not EsitoOL And Not swAttivitaFruitoriEsterni Then
                Corpo_Espanso = Me.EspandiTemplate(Corpo_Template, Corpo, Titolo, EsitoVerificaEventoDBAbilitato)
                Titolo_Espanso = Me.EspandiTemplate(Titolo_Template, Corpo, Titolo, EsitoVerificaEventoDBAbilitato)
                ' Group addresses always lead the recipient list.
                Destinatario = Me.EspandiIndirizzoTOGruppoSupporto(Me.GB_SIDOrganizzazione, Me.ST_SIDTipoGruppoSupporto1, Me.ST_SIDTipoGruppoSupporto2, Me.ST_SIDGruppoSupporto) & "; " & Destinatario
                EsitoAggTicket = Me.Esegui_SPMailAggiungiMessaggioACodaInUscita(AAA_Funzioni_Visual_Basic.GUID_NULLO, Destinatario, Email_MittenteAlternativo, Email_NomeMittente, Corpo_Espanso, Titolo_Espanso, EsitoVerificaEventoDBAbilitato, EsitoInvioMailSubito)
            Else
                EsitoAggTicket = True
            End If
        Else
            EsitoAggTicket = True
        End If

        ' Pass 4, the assigned operator, resolved from group fields and the loaded assigned login.
        TipoInvio = MailTipoInvio.INVIO_A_OPERATORE
        If Me.CalcolaTemplateTicketCorrente(TipoEvento, Me.ST_TipoOggetto, TipoInvio, EsitoOL, swAttivitaFruitoriEsterni, EsitoVerificaEventoDBAbilitato, Destinatario, Email_MittenteAlternativo, Email_NomeMittente, Corpo_Template, Titolo_Template, Corpo, Titolo) Then
            If Not EsitoOL And Not swAttivitaFruitoriEsterni Then
                Corpo_Espanso = Me.EspandiTemplate(Corpo_Template, Corpo, Titolo, EsitoVerificaEventoDBAbilitato)
                Titolo_Espanso = Me.EspandiTemplate(Titolo_Template, Corpo, Titolo, EsitoVerificaEventoDBAbilitato)
                ' Operator addresses are prefixed ahead of the template recipients.
                Destinatario = Me.EspandiIndirizzoTOOperatore(Me.GB_SIDOrganizzazione, Me.ST_SIDTipoGruppoSupporto1, Me.ST_SIDTipoGruppoSupporto2, Me.ST_SIDGruppoSupporto, Me.ST_LoginOperatoreAssegnato) & "; " & Destinatario
                EsitoInvioOperatore = Me.Esegui_SPMailAggiungiMessaggioACodaInUscita(AAA_Funzioni_Visual_Basic.GUID_NULLO, Destinatario, Email_MittenteAlternativo, Email_NomeMittente, Corpo_Espanso, Titolo_Espanso, EsitoVerificaEventoDBAbilitato, EsitoInvioMailSubito)
            Else
                EsitoInvioOperatore = True
            End If
        Else
            EsitoInvioOperatore = True
        End If

        ' Pass 5, shared persons. Blank share lists leave Destinatario as returned by the
        ' template.
        TipoInvio = MailTipoInvio.INVIO_A_PERSONE_IN_CONDIVISIONE
        If Me.CalcolaTemplateTicketCorrente(TipoEvento, Me.ST_TipoOggetto, TipoInvio, EsitoOL, swAttivitaFruitoriEsterni, EsitoVerificaEventoDBAbilitato, Destinatario, Email_MittenteAlternativo, Email_NomeMittente, Corpo_Template, Titolo_Template, Corpo, Titolo) Then
            If Not EsitoOL And Not swAttivitaFruitoriEsterni Then
                Corpo_Espanso = Me.EspandiTemplate(Corpo_Template, Corpo, Titolo, EsitoVerificaEventoDBAbilitato)
                Titolo_Espanso = Me.EspandiTemplate(Titolo_Template, Corpo, Titolo, EsitoVerificaEventoDBAbilitato)
                ' The share list is fetched only when this pass is not excluded.
                CondivisioniChiamata = Me.AggiungiCondivisioniChiamataACampoInvio()
                If CondivisioniChiamata.Trim <> "" Then
                    Destinatario = CondivisioniChiamata & "; " & Destinatario
                End If
                ' Skips queueing when recipient, alternative sender and sender name are all blank,
                ' and the pass still counts as a success.
                If Not (Destinatario.Trim = "" And Email_MittenteAlternativo.Trim = "" And Email_NomeMittente.Trim = "") Then
                    EsitoInvioCondivisione = Me.Esegui_SPMailAggiungiMessaggioACodaInUscita(AAA_Funzioni_Visual_Basic.GUID_NULLO, Destinatario, Email_MittenteAlternativo, Email_NomeMittente, Corpo_Espanso, Titolo_Espanso, EsitoVerificaEventoDBAbilitato, EsitoInvioMailSubito)
                Else
                    EsitoInvioCondivisione = True
                End If
            Else
                EsitoInvioCondivisione = True
            End If
        Else
            EsitoInvioCondivisione = True
        End If

        '' Calcola l'esito complessivo del metodo
        If EsitoInvioPersonalizzato And EsitoPostazioneContatto And EsitoAggTicket And EsitoInvioOperatore And EsitoInvioCondivisione Then
            ' Every pass has run before this point, so one failure marks the result False without
            ' undoing the messages already queued by the other passes.
            Esito = True
        Else
            Esito = False
        End If

        ' False means at least one attempted queueing call failed; passes that were skipped never
        ' cause False.
        Return Esito

    End Function    '' Chiude la funzione ''
#End Region


End Class    '' Chiude la classe parziale
