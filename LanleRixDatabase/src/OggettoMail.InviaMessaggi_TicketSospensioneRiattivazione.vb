' Queues notification mails for three events on a support ticket: a manually entered work period,
' a suspension and a reactivation. Each public function stores the ticket key (type, year, number)
' on the object and calls CaricaDatiCorrentiTicketSupporto. It then sets its event-specific fields
' and walks five send types in a fixed order: custom, user, support group, assigned operator and
' shared people. For each type it calls NascondiNotePrivate, resolves a template with
' CalcolaTemplateTicketCorrente, expands subject and body with EspandiTemplate and enqueues the
' mail with Esegui_SPMailAggiungiMessaggioACodaInUscita. The Boolean result is False only when
' some enqueue call returned False.
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Net.Mail
Imports System.Xml.XPath
Imports System.Xml.Serialization

Partial Friend Class OggettoMail

    ''' <summary>
    ''' Reactivation operator login. Only InviaMessaggi_TicketRiattivazione writes it, copying
    ''' ST_LoginOperatoreModifica_internal after the ticket load. The other two functions leave it
    ''' untouched, so on a reused object it keeps any earlier value.
    ''' </summary>
    Private ST_LoginOperatoreRiattivazione_internal As SqlString
    ''' <summary>
    ''' Reactivation date, filled the same way from ST_DataModifica_internal and written by the
    ''' reactivation function alone.
    ''' </summary>
    Private ST_DataRiattivazione_internal As SqlDateTime
    ''' <summary>
    ''' Last-modifier login as read by the reactivation function. No function here assigns it, so it
    ''' becomes the reactivation login with whatever value the object holds once
    ''' CaricaDatiCorrentiTicketSupporto returns.
    ''' </summary>
    Private ST_LoginOperatoreModifica_internal As SqlString
    ''' <summary>
    ''' Last-modification date, the source that ST_DataRiattivazione_internal is copied from during
    ''' reactivation.
    ''' </summary>
    Private ST_DataModifica_internal As SqlDateTime

#Region "SP: Inserimento ticket da operatore in 'Inserimento manuale periodo di lavorazione completato'"
    ''' <summary>
    ''' Prepara la mail in base al template 'TICKET_INSERIMENTO_MANUALE_PERIODO_LAVORAZIONE', al tipo oggetto corrente (ticket di supporto) e ad ogni tipo invio
    ''' </summary>
    Public Function InviaMessaggi_TicketInserimentoManualePeriodoDiLavorazione(ByVal SIDTipoChiamata As SqlGuid, ByVal AnnoRiferimento As SqlInt16, ByVal NumeroChiamata As SqlInt32, ByVal DurataPeriodoLavorazione As TimeSpan, ByVal TestoWorkinfo As SqlString, ByVal SwPublic As SqlBoolean) As Boolean
        'VARIABILI DA CARICARE DA TEMPLATE
        Dim Template_ApplicaSoloSeModificato As Boolean = False
        ' Together with Template_ApplicaSoloSeModificato, this flag gates every section: a mail is
        ' built only when both are False after the template lookup.
        Dim Template_InvioCancellato As Boolean = False
        ' The same HTML flag goes to EspandiTemplate and to the enqueue call, so the expanded text
        ' and the queued message agree on format.
        Dim Template_SwTestoHtml As Boolean = False
        ' Subject, sender, recipient and message texts from the template. The sender and recipient
        ' texts are only inputs to EspandiTemplate for both subject and body. They are never used
        ' as addresses here.
        Dim Template_TestoOggetto As String = ""
        Dim Template_TestoMittente As String = ""
        Dim Template_TestoDestinatario As String = ""
        Dim Template_TestoMessaggio As String = ""
        ' Body and Subject are overwritten only in sections that actually send, so a skipped
        ' section leaves the previous section's text in place without using it.
        Dim Body As String = ""
        Dim Subject As String = ""
        ' The To, CC and BCC lists are plain strings. Extra addresses are put in front with "; "
        ' as separator, so the most recently added prefix comes first.
        Dim EmailDestinatario As String = ""
        Dim EmailCC As String = ""
        Dim EmailCCN As String = ""
        ' Filled only in the shares section, from AggiungiCondivisioniChiamataACampoInvio.
        Dim EmailConCondivisioni As String
        'VARIABILI AUSILIARIE PER GESTIRE LA MAIL
        Dim Ris As Boolean = False
        ' There is one flag per send type, each starting True. A send type with no template, or
        ' with a cancelled or only-if-modified template, therefore counts as success.
        Dim Success_InviaMessaggi As Boolean = True
        Dim Success_InviaMessaggi_UTENTE As Boolean = True
        Dim Success_InviaMessaggi_SUPPORTO As Boolean = True
        Dim Success_InviaMessaggi_OPERATORE As Boolean = True
        Dim Success_InviaMessaggi_Condivisioni As Boolean = True
        ' Read once, so all five enqueue calls share the same immediate-send choice. The local
        ' shadows the method of the same name, which is why the initializer reaches it through Me.
        Dim InviaMailSubito As Boolean = Me.InviaMailSubito()
        EmailConCondivisioni = ""

        ' CaricaDatiCorrentiTicketSupporto is called without arguments, so the ticket key is
        ' placed on the object before the load.
        ST_SIDTipoChiamata_internal = SIDTipoChiamata
        ST_AnnoRiferimento_internal = AnnoRiferimento
        ST_NumeroChiamata_internal = NumeroChiamata
        ' Duration of the work period just entered. Only this event stores a duration, and it is
        ' set before the template steps run.
        ST_DurataPeriodoLavorazioneCorrente_internal = DurataPeriodoLavorazione
        ' Must come after the key assignments and before every template and address step below.
        ' Those steps read object fields such as ST_TipoOggetto, ST_EmailContattoAlternativo, the
        ' support-group identifiers and ST_LoginOperatoreAssegnato.
        Me.CaricaDatiCorrentiTicketSupporto()

        'Invio personalizzato
        'TIPO DI INVIO
        Dim TipoInvio As MailTipoInvio = MailTipoInvio.INVIO_PERSONALIZZATO
        ' Private-note hiding is recomputed for each send type with the same workinfo text and
        ' public flag. It always runs before that type's template is resolved and expanded.
        Me.NascondiNotePrivate(TipoInvio, TestoWorkinfo, SwPublic)
        ' Looks up the template for this event, object type and send type. A False return means
        ' nothing is sent for this type, and the section still counts as success.
        If Me.CalcolaTemplateTicketCorrente(MailTipoEvento.TICKET_INSERIMENTO_MANUALE_PERIODO_LAVORAZIONE, Me.ST_TipoOggetto, TipoInvio, Template_InvioCancellato, Template_ApplicaSoloSeModificato, Template_SwTestoHtml, EmailDestinatario, EmailCC, EmailCCN, Template_TestoOggetto, Template_TestoMessaggio, Template_TestoMittente, Template_TestoDestinatario) Then
            ' Worked case: cancelled False and only-if-modified False gives True And True, so the
            ' mail is built. If either flag is True, the section queues nothing.
            If Not Template_InvioCancellato And Not Template_ApplicaSoloSeModificato Then
                ' Subject and body are expanded separately, each from the same sender text,
                ' recipient text and HTML flag.
                Subject = Me.EspandiTemplate(Template_TestoOggetto, Template_TestoMittente, Template_TestoDestinatario, Template_SwTestoHtml)
                Body = Me.EspandiTemplate(Template_TestoMessaggio, Template_TestoMittente, Template_TestoDestinatario, Template_SwTestoHtml)
                ' The custom send uses the template's To, CC and BCC exactly as resolved, with no
                ' addresses added. Its result alone decides Success_InviaMessaggi.
                Success_InviaMessaggi = Esegui_SPMailAggiungiMessaggioACodaInUscita(GUID_NULLO, EmailDestinatario, EmailCC, EmailCCN, Subject, Body, Template_SwTestoHtml, InviaMailSubito)
            Else
                ' Template found but cancelled or only-if-modified: nothing is queued and the
                ' section reports success.
                Success_InviaMessaggi = True
            End If
        Else
            ' No template for the custom send type is not an error.
            Success_InviaMessaggi = True
        End If

        'Invio a utente
        'TIPO DI INVIO
        TipoInvio = MailTipoInvio.INVIO_A_UTENTE
        ' The user section repeats the note hiding and lookup for INVIO_A_UTENTE, so private notes
        ' can be handled differently than for the custom send.
        Me.NascondiNotePrivate(TipoInvio, TestoWorkinfo, SwPublic)
        ' This is the same event as above, now resolved for the user send type.
        If Me.CalcolaTemplateTicketCorrente(MailTipoEvento.TICKET_INSERIMENTO_MANUALE_PERIODO_LAVORAZIONE, Me.ST_TipoOggetto, TipoInvio, Template_InvioCancellato, Template_ApplicaSoloSeModificato, Template_SwTestoHtml, EmailDestinatario, EmailCC, EmailCCN, Template_TestoOggetto, Template_TestoMessaggio, Template_TestoMittente, Template_TestoDestinatario) Then
            If Not Template_InvioCancellato And Not Template_ApplicaSoloSeModificato Then
                Subject = Me.EspandiTemplate(Template_TestoOggetto, Template_TestoMittente, Template_TestoDestinatario, Template_SwTestoHtml)
                Body = Me.EspandiTemplate(Template_TestoMessaggio, Template_TestoMittente, Template_TestoDestinatario, Template_SwTestoHtml)
                'Aggiungo le eventuali email alternative
                If Me.ST_EmailContattoAlternativo.Trim <> "" Then EmailDestinatario = Me.ST_EmailContattoAlternativo.Trim & "; " & EmailDestinatario
                'Aggiungo i contatti da notificare alternativi
                If STC_SIDPostazioneContatto <> GUID_NULLO Then EmailDestinatario = Me.EspandiIndirizzoTOPostazioneContatto(Me.GB_SIDOrganizzazione, STC_SIDPostazioneContatto) & "; " & EmailDestinatario
                ' The To order comes from the two optional prefixes. With template list T,
                ' alternative contact A and workstation expansion W, the result is "W; A; T". A is
                ' added only when nonblank after trimming, and W only when
                ' STC_SIDPostazioneContatto differs from GUID_NULLO.
                Success_InviaMessaggi_UTENTE = Esegui_SPMailAggiungiMessaggioACodaInUscita(GUID_NULLO, EmailDestinatario, EmailCC, EmailCCN, Subject, Body, Template_SwTestoHtml, InviaMailSubito)
            Else
                ' A cancelled or only-if-modified user template queues nothing.
                Success_InviaMessaggi_UTENTE = True
            End If
        Else
            ' A missing user template queues nothing and does not fail the call.
            Success_InviaMessaggi_UTENTE = True
        End If

        'Invio a tutto il gruppo di supporto 
        'TIPO DI INVIO
        TipoInvio = MailTipoInvio.INVIO_A_GRUPPO_SUPPORTO
        ' The support-group section resolves its own template and note visibility.
        Me.NascondiNotePrivate(TipoInvio, TestoWorkinfo, SwPublic)
        If Me.CalcolaTemplateTicketCorrente(MailTipoEvento.TICKET_INSERIMENTO_MANUALE_PERIODO_LAVORAZIONE, Me.ST_TipoOggetto, TipoInvio, Template_InvioCancellato, Template_ApplicaSoloSeModificato, Template_SwTestoHtml, EmailDestinatario, EmailCC, EmailCCN, Template_TestoOggetto, Template_TestoMessaggio, Template_TestoMittente, Template_TestoDestinatario) Then
            If Not Template_InvioCancellato And Not Template_ApplicaSoloSeModificato Then
                Subject = Me.EspandiTemplate(Template_TestoOggetto, Template_TestoMittente, Template_TestoDestinatario, Template_SwTestoHtml)
                Body = Me.EspandiTemplate(Template_TestoMessaggio, Template_TestoMittente, Template_TestoDestinatario, Template_SwTestoHtml)
                'Indirizzo destinatari
                EmailDestinatario = Me.EspandiIndirizzoTOGruppoSupporto(Me.GB_SIDOrganizzazione, Me.ST_SIDTipoGruppoSupporto1, Me.ST_SIDTipoGruppoSupporto2, Me.ST_SIDGruppoSupporto) & "; " & EmailDestinatario
                ' The group expansion, built from organisation, both group-type identifiers and
                ' the group identifier, is put before the template's To list. Example: group list
                ' G and template list T give "G; T".
                Success_InviaMessaggi_SUPPORTO = Esegui_SPMailAggiungiMessaggioACodaInUscita(GUID_NULLO, EmailDestinatario, EmailCC, EmailCCN, Subject, Body, Template_SwTestoHtml, InviaMailSubito)
            Else
                ' No group mail is queued when the template is cancelled or only-if-modified.
                Success_InviaMessaggi_SUPPORTO = True
            End If
        Else
            ' No group template: success without sending.
            Success_InviaMessaggi_SUPPORTO = True
        End If

        'Invio oper.aperto se esiste
        'TIPO DI INVIO
        TipoInvio = MailTipoInvio.INVIO_A_OPERATORE
        ' The operator section uses the same note-hiding call as the others, keyed to
        ' INVIO_A_OPERATORE.
        Me.NascondiNotePrivate(TipoInvio, TestoWorkinfo, SwPublic)
        If Me.CalcolaTemplateTicketCorrente(MailTipoEvento.TICKET_INSERIMENTO_MANUALE_PERIODO_LAVORAZIONE, Me.ST_TipoOggetto, TipoInvio, Template_InvioCancellato, Template_ApplicaSoloSeModificato, Template_SwTestoHtml, EmailDestinatario, EmailCC, EmailCCN, Template_TestoOggetto, Template_TestoMessaggio, Template_TestoMittente, Template_TestoDestinatario) Then
            If Not Template_InvioCancellato And Not Template_ApplicaSoloSeModificato Then
                Subject = Me.EspandiTemplate(Template_TestoOggetto, Template_TestoMittente, Template_TestoDestinatario, Template_SwTestoHtml)
                Body = Me.EspandiTemplate(Template_TestoMessaggio, Template_TestoMittente, Template_TestoDestinatario, Template_SwTestoHtml)
                'Indirizzo destinatari
                EmailDestinatario = Me.EspandiIndirizzoTOOperatore(Me.GB_SIDOrganizzazione, Me.ST_SIDTipoGruppoSupporto1, Me.ST_SIDTipoGruppoSupporto2, Me.ST_SIDGruppoSupporto, Me.ST_LoginOperatoreAssegnato) & "; " & EmailDestinatario
                ' The address expansion differs from the group section only by also passing
                ' ST_LoginOperatoreAssegnato. The template list still follows it after "; ".
                Success_InviaMessaggi_OPERATORE = Esegui_SPMailAggiungiMessaggioACodaInUscita(GUID_NULLO, EmailDestinatario, EmailCC, EmailCCN, Subject, Body, Template_SwTestoHtml, InviaMailSubito)
            Else
                ' Skipped operator template: no mail, success.
                Success_InviaMessaggi_OPERATORE = True
            End If
        Else
            ' No operator template: success.
            Success_InviaMessaggi_OPERATORE = True
        End If

        'Invio a alle condivisioni
        TipoInvio = MailTipoInvio.INVIO_A_PERSONE_IN_CONDIVISIONE
        ' The shares section comes last, and it is the only section whose sending also depends on
        ' the resulting recipient fields.
        Me.NascondiNotePrivate(TipoInvio, TestoWorkinfo, SwPublic)
        If Me.CalcolaTemplateTicketCorrente(MailTipoEvento.TICKET_INSERIMENTO_MANUALE_PERIODO_LAVORAZIONE, Me.ST_TipoOggetto, TipoInvio, Template_InvioCancellato, Template_ApplicaSoloSeModificato, Template_SwTestoHtml, EmailDestinatario, EmailCC, EmailCCN, Template_TestoOggetto, Template_TestoMessaggio, Template_TestoMittente, Template_TestoDestinatario) Then
            If Not Template_InvioCancellato And Not Template_ApplicaSoloSeModificato Then
                Subject = Me.EspandiTemplate(Template_TestoOggetto, Template_TestoMittente, Template_TestoDestinatario, Template_SwTestoHtml)
                Body = Me.EspandiTemplate(Template_TestoMessaggio, Template_TestoMittente, Template_TestoDestinatario, Template_SwTestoHtml)
                'Indirizzo condivisioni
                EmailConCondivisioni = AggiungiCondivisioniChiamataACampoInvio()
                ' Shares are prepended only when the returned string is nonblank. Otherwise the
                ' template's To list is used unchanged.
                If EmailConCondivisioni.Trim <> "" Then EmailDestinatario = EmailConCondivisioni & "; " & EmailDestinatario
                'Verifica che esista almeno 1 destinatario
                If EmailDestinatario.Trim <> "" Or EmailCC.Trim <> "" Or EmailCCN.Trim <> "" Then
                    ' This is the only place a send is skipped for lack of recipients. Blank
                    ' shares plus blank To, CC and BCC leave the flag True and queue nothing.
                    Success_InviaMessaggi_Condivisioni = Esegui_SPMailAggiungiMessaggioACodaInUscita(GUID_NULLO, EmailDestinatario, EmailCC, EmailCCN, Subject, Body, Template_SwTestoHtml, InviaMailSubito)
                Else
                    ' No recipient at all is treated as success, not failure.
                    Success_InviaMessaggi_Condivisioni = True
                End If
            Else
                ' Cancelled or only-if-modified shares template: nothing sent.
                Success_InviaMessaggi_Condivisioni = True
            End If
        Else
            ' No shares template: success.
            Success_InviaMessaggi_Condivisioni = True
        End If

        ' All five flags must be True. If only the support enqueue returns False, the result is
        ' False, but the messages already queued by the other sections stay queued, and a failure
        ' never stops later sections.
        If Success_InviaMessaggi And Success_InviaMessaggi_UTENTE And Success_InviaMessaggi_SUPPORTO And Success_InviaMessaggi_OPERATORE And Success_InviaMessaggi_Condivisioni Then
            Ris = True
        Else
            Ris = False
        End If

        ' True means every attempted enqueue succeeded, including the case where nothing was
        ' attempted.
        Return Ris
    End Function
#End Region

#Region "SP: Inserimento ticket sospensione da operatore"
    ''' <summary>
    ''' Prepara la mail in base al template 'TICKET_SOSPENSIONE', al tipo oggetto corrente (ticket di supporto) e ad ogni tipo invio
    ''' </summary>
    Public Function InviaMessaggi_TicketSospensione(ByVal SIDTipoChiamata As SqlGuid, ByVal AnnoRiferimento As SqlInt16, ByVal NumeroChiamata As SqlInt32, ByVal ValorePrecedente_StatusChiamata As StatusChiamata, ByVal ValorePrecedente_SIDSospensione As SqlGuid, ByVal ValorePrecedente_DataSospensione As SqlDateTime, ByVal ValorePrecedente_LoginOperatoreSospensione As String, ByVal TestoWorkinfo As SqlString, ByVal SwPublic As SqlBoolean) As Boolean
        'VARIABILI DA CARICARE DA TEMPLATE
        Dim Template_ApplicaSoloSeModificato As Boolean = False
        ' The suspension function keeps the same template-output layout and reuses these locals
        ' across its five sections.
        Dim Template_InvioCancellato As Boolean = False
        Dim Template_SwTestoHtml As Boolean = False
        Dim Template_TestoOggetto As String = ""
        Dim Template_TestoMittente As String = ""
        Dim Template_TestoDestinatario As String = ""
        Dim Template_TestoMessaggio As String = ""
        Dim Body As String = ""
        Dim Subject As String = ""
        Dim EmailDestinatario As String = ""
        Dim EmailCC As String = ""
        Dim EmailCCN As String = ""
        Dim EmailConCondivisioni As String
        'VARIABILI AUSILIARIE PER GESTIRE LA MAIL
        Dim Ris As Boolean = False
        ' As in the work-period function, each send type starts as successful and only a False
        ' from its enqueue call clears it.
        Dim Success_InviaMessaggi As Boolean = True
        Dim Success_InviaMessaggi_UTENTE As Boolean = True
        Dim Success_InviaMessaggi_SUPPORTO As Boolean = True
        Dim Success_InviaMessaggi_OPERATORE As Boolean = True
        Dim Success_InviaMessaggi_Condivisioni As Boolean = True
        ' A single immediate-send choice applies to every suspension mail.
        Dim InviaMailSubito As Boolean = Me.InviaMailSubito()
        EmailConCondivisioni = ""

        ' Key fields are set before the argument-less load, as the load requires.
        ST_SIDTipoChiamata_internal = SIDTipoChiamata
        ST_AnnoRiferimento_internal = AnnoRiferimento
        ST_NumeroChiamata_internal = NumeroChiamata
        'RECUPERA I DATI ATTUALI
        Me.CaricaDatiCorrentiTicketSupporto()
        ' The previous status is assigned after the load, so the load cannot replace it before the
        ' template steps run. It is the only previous-value parameter this function stores.
        ST_VP_StatusChiamata_internal = ValorePrecedente_StatusChiamata

        'Invio personalizzato
        'TIPO DI INVIO
        Dim TipoInvio As MailTipoInvio = MailTipoInvio.INVIO_PERSONALIZZATO
        ' Note hiding for the custom send, now under the suspension event.
        Me.NascondiNotePrivate(TipoInvio, TestoWorkinfo, SwPublic)
        ' Looks up the TICKET_SOSPENSIONE template for the custom send type. A False return skips
        ' the send without error.
        If Me.CalcolaTemplateTicketCorrente(MailTipoEvento.TICKET_SOSPENSIONE, Me.ST_TipoOggetto, TipoInvio, Template_InvioCancellato, Template_ApplicaSoloSeModificato, Template_SwTestoHtml, EmailDestinatario, EmailCC, EmailCCN, Template_TestoOggetto, Template_TestoMessaggio, Template_TestoMittente, Template_TestoDestinatario) Then
            If Not Template_InvioCancellato And Not Template_ApplicaSoloSeModificato Then
                Subject = Me.EspandiTemplate(Template_TestoOggetto, Template_TestoMittente, Template_TestoDestinatario, Template_SwTestoHtml)
                Body = Me.EspandiTemplate(Template_TestoMessaggio, Template_TestoMittente, Template_TestoDestinatario, Template_SwTestoHtml)
                ' The custom suspension mail goes to the template's own recipients only.
                Success_InviaMessaggi = Esegui_SPMailAggiungiMessaggioACodaInUscita(GUID_NULLO, EmailDestinatario, EmailCC, EmailCCN, Subject, Body, Template_SwTestoHtml, InviaMailSubito)
            Else
                Success_InviaMessaggi = True
            End If
        Else
            Success_InviaMessaggi = True
        End If

        'Invio a utente
        'TIPO DI INVIO
        TipoInvio = MailTipoInvio.INVIO_A_UTENTE
        ' The user send type gets its own note-hiding pass before its suspension template is
        ' resolved.
        Me.NascondiNotePrivate(TipoInvio, TestoWorkinfo, SwPublic)
        ' TICKET_SOSPENSIONE template for the user send type.
        If Me.CalcolaTemplateTicketCorrente(MailTipoEvento.TICKET_SOSPENSIONE, Me.ST_TipoOggetto, TipoInvio, Template_InvioCancellato, Template_ApplicaSoloSeModificato, Template_SwTestoHtml, EmailDestinatario, EmailCC, EmailCCN, Template_TestoOggetto, Template_TestoMessaggio, Template_TestoMittente, Template_TestoDestinatario) Then
            If Not Template_InvioCancellato And Not Template_ApplicaSoloSeModificato Then
                Subject = Me.EspandiTemplate(Template_TestoOggetto, Template_TestoMittente, Template_TestoDestinatario, Template_SwTestoHtml)
                Body = Me.EspandiTemplate(Template_TestoMessaggio, Template_TestoMittente, Template_TestoDestinatario, Template_SwTestoHtml)
                'Aggiungo le eventuali email alternative
                If Me.ST_EmailContattoAlternativo.Trim <> "" Then EmailDestinatario = Me.ST_EmailContattoAlternativo.Trim & "; " & EmailDestinatario
                'Aggiungo i contatti da notificare alternativi
                If STC_SIDPostazioneContatto <> GUID_NULLO Then EmailDestinatario = Me.EspandiIndirizzoTOPostazioneContatto(Me.GB_SIDOrganizzazione, STC_SIDPostazioneContatto) & "; " & EmailDestinatario
                ' The same prefixing as for the work-period user mail applies: workstation
                ' contacts, then the alternative contact, then the template's To list.
                Success_InviaMessaggi_UTENTE = Esegui_SPMailAggiungiMessaggioACodaInUscita(GUID_NULLO, EmailDestinatario, EmailCC, EmailCCN, Subject, Body, Template_SwTestoHtml, InviaMailSubito)
            Else
                Success_InviaMessaggi_UTENTE = True
            End If
        Else
            Success_InviaMessaggi_UTENTE = True
        End If

        'Invio a tutto il gruppo di supporto 
        'TIPO DI INVIO
        TipoInvio = MailTipoInvio.INVIO_A_GRUPPO_SUPPORTO
        ' Note hiding for the group send type.
        Me.NascondiNotePrivate(TipoInvio, TestoWorkinfo, SwPublic)
        If Me.CalcolaTemplateTicketCorrente(MailTipoEvento.TICKET_SOSPENSIONE, Me.ST_TipoOggetto, TipoInvio, Template_InvioCancellato, Template_ApplicaSoloSeModificato, Template_SwTestoHtml, EmailDestinatario, EmailCC, EmailCCN, Template_TestoOggetto, Template_TestoMessaggio, Template_TestoMittente, Template_TestoDestinatario) Then
            If Not Template_InvioCancellato And Not Template_ApplicaSoloSeModificato Then
                Subject = Me.EspandiTemplate(Template_TestoOggetto, Template_TestoMittente, Template_TestoDestinatario, Template_SwTestoHtml)
                Body = Me.EspandiTemplate(Template_TestoMessaggio, Template_TestoMittente, Template_TestoDestinatario, Template_SwTestoHtml)
                'Indirizzo destinatari
                EmailDestinatario = Me.EspandiIndirizzoTOGruppoSupporto(Me.GB_SIDOrganizzazione, Me.ST_SIDTipoGruppoSupporto1, Me.ST_SIDTipoGruppoSupporto2, Me.ST_SIDGruppoSupporto) & "; " & EmailDestinatario
                ' A False here makes the whole suspension call return False, even if other
                ' sections queued fine.
                Success_InviaMessaggi_SUPPORTO = Esegui_SPMailAggiungiMessaggioACodaInUscita(GUID_NULLO, EmailDestinatario, EmailCC, EmailCCN, Subject, Body, Template_SwTestoHtml, InviaMailSubito)
            Else
                Success_InviaMessaggi_SUPPORTO = True
            End If
        Else
            Success_InviaMessaggi_SUPPORTO = True
        End If

        'Invio oper.aperto se esiste
        'TIPO DI INVIO
        TipoInvio = MailTipoInvio.INVIO_A_OPERATORE
        ' Note hiding for the assigned-operator send.
        Me.NascondiNotePrivate(TipoInvio, TestoWorkinfo, SwPublic)
        If Me.CalcolaTemplateTicketCorrente(MailTipoEvento.TICKET_SOSPENSIONE, Me.ST_TipoOggetto, TipoInvio, Template_InvioCancellato, Template_ApplicaSoloSeModificato, Template_SwTestoHtml, EmailDestinatario, EmailCC, EmailCCN, Template_TestoOggetto, Template_TestoMessaggio, Template_TestoMittente, Template_TestoDestinatario) Then
            If Not Template_InvioCancellato And Not Template_ApplicaSoloSeModificato Then
                Subject = Me.EspandiTemplate(Template_TestoOggetto, Template_TestoMittente, Template_TestoDestinatario, Template_SwTestoHtml)
                Body = Me.EspandiTemplate(Template_TestoMessaggio, Template_TestoMittente, Template_TestoDestinatario, Template_SwTestoHtml)
                'Indirizzo destinatari
                EmailDestinatario = Me.EspandiIndirizzoTOOperatore(Me.GB_SIDOrganizzazione, Me.ST_SIDTipoGruppoSupporto1, Me.ST_SIDTipoGruppoSupporto2, Me.ST_SIDGruppoSupporto, Me.ST_LoginOperatoreAssegnato) & "; " & EmailDestinatario
                ' The operator mail is addressed through the expansion that includes
                ' ST_LoginOperatoreAssegnato.
                Success_InviaMessaggi_OPERATORE = Esegui_SPMailAggiungiMessaggioACodaInUscita(GUID_NULLO, EmailDestinatario, EmailCC, EmailCCN, Subject, Body, Template_SwTestoHtml, InviaMailSubito)
            Else
                Success_InviaMessaggi_OPERATORE = True
            End If
        Else
            Success_InviaMessaggi_OPERATORE = True
        End If

        'Invio a alle condivisioni
        TipoInvio = MailTipoInvio.INVIO_A_PERSONE_IN_CONDIVISIONE
        ' Shares section for suspension, evaluated last.
        Me.NascondiNotePrivate(TipoInvio, TestoWorkinfo, SwPublic)
        If Me.CalcolaTemplateTicketCorrente(MailTipoEvento.TICKET_SOSPENSIONE, Me.ST_TipoOggetto, TipoInvio, Template_InvioCancellato, Template_ApplicaSoloSeModificato, Template_SwTestoHtml, EmailDestinatario, EmailCC, EmailCCN, Template_TestoOggetto, Template_TestoMessaggio, Template_TestoMittente, Template_TestoDestinatario) Then
            If Not Template_InvioCancellato And Not Template_ApplicaSoloSeModificato Then
                Subject = Me.EspandiTemplate(Template_TestoOggetto, Template_TestoMittente, Template_TestoDestinatario, Template_SwTestoHtml)
                Body = Me.EspandiTemplate(Template_TestoMessaggio, Template_TestoMittente, Template_TestoDestinatario, Template_SwTestoHtml)
                'Indirizzo condivisioni
                EmailConCondivisioni = AggiungiCondivisioniChiamataACampoInvio()
                If EmailConCondivisioni.Trim <> "" Then EmailDestinatario = EmailConCondivisioni & "; " & EmailDestinatario
                'Verifica che esista almeno 1 destinatario
                If EmailDestinatario.Trim <> "" Or EmailCC.Trim <> "" Or EmailCCN.Trim <> "" Then
                    Success_InviaMessaggi_Condivisioni = Esegui_SPMailAggiungiMessaggioACodaInUscita(GUID_NULLO, EmailDestinatario, EmailCC, EmailCCN, Subject, Body, Template_SwTestoHtml, InviaMailSubito)
                Else
                    Success_InviaMessaggi_Condivisioni = True
                End If
            Else
                Success_InviaMessaggi_Condivisioni = True
            End If
        Else
            Success_InviaMessaggi_Condivisioni = True
        End If

        ' The result combines the five suspension flags with And, so one False makes the whole
        ' call False.
        If Success_InviaMessaggi And Success_InviaMessaggi_UTENTE And Success_InviaMessaggi_SUPPORTO And Success_InviaMessaggi_OPERATORE And Success_InviaMessaggi_Condivisioni Then
            Ris = True
        Else
            Ris = False
        End If

        ' The caller only learns overall success, not which send type failed.
        Return Ris
    End Function
#End Region

#Region "SP: Inserimento ticket riattivazione da operatore"
    ''' <summary>
    ''' Prepara la mail in base al template 'TICKET_RIATTIVAZIONE', al tipo oggetto corrente (ticket di supporto) e ad ogni tipo invio
    ''' </summary>
    Public Function InviaMessaggi_TicketRiattivazione(ByVal SIDTipoChiamata As SqlGuid, ByVal AnnoRiferimento As SqlInt16, ByVal NumeroChiamata As SqlInt32, ByVal ValorePrecedente_StatusChiamata As StatusChiamata, ByVal ValorePrecedente_SIDSospensione As SqlGuid, ByVal ValorePrecedente_DataSospensione As SqlDateTime, ByVal ValorePrecedente_LoginOperatoreSospensione As String, ByVal TestoWorkinfo As SqlString, ByVal SwPublic As SqlBoolean) As Boolean
        'VARIABILI DA CARICARE DA TEMPLATE
        Dim Template_ApplicaSoloSeModificato As Boolean = False
        ' The reactivation function uses the same local layout as the two event functions above.
        Dim Template_InvioCancellato As Boolean = False
        Dim Template_SwTestoHtml As Boolean = False
        Dim Template_TestoOggetto As String = ""
        Dim Template_TestoMittente As String = ""
        Dim Template_TestoDestinatario As String = ""
        Dim Template_TestoMessaggio As String = ""
        Dim Body As String = ""
        Dim Subject As String = ""
        Dim EmailDestinatario As String = ""
        Dim EmailCC As String = ""
        Dim EmailCCN As String = ""
        Dim EmailConCondivisioni As String
        'VARIABILI AUSILIARIE PER GESTIRE LA MAIL
        Dim Ris As Boolean = False
        Dim Success_InviaMessaggi As Boolean = True
        Dim Success_InviaMessaggi_UTENTE As Boolean = True
        Dim Success_InviaMessaggi_SUPPORTO As Boolean = True
        Dim Success_InviaMessaggi_OPERATORE As Boolean = True
        Dim Success_InviaMessaggi_Condivisioni As Boolean = True
        ' One immediate-send choice covers all reactivation mails.
        Dim InviaMailSubito As Boolean = Me.InviaMailSubito()
        EmailConCondivisioni = ""

        ' The ticket key is set before the load, as in the other functions.
        ST_SIDTipoChiamata_internal = SIDTipoChiamata
        ST_AnnoRiferimento_internal = AnnoRiferimento
        ST_NumeroChiamata_internal = NumeroChiamata
        'RECUPERA I DATI ATTUALI
        Me.CaricaDatiCorrentiTicketSupporto()
        ' Runs after the load, so the reactivation operator is the modifier login present on the
        ' object at that moment.
        ST_LoginOperatoreRiattivazione_internal = ST_LoginOperatoreModifica_internal
        ' The reactivation date is taken the same way from the modification date.
        ST_DataRiattivazione_internal = ST_DataModifica_internal
        ' The previous status is stored after the load so the argument survives into the template
        ' steps.
        ST_VP_StatusChiamata_internal = ValorePrecedente_StatusChiamata
        ' Unlike suspension, reactivation also stores the previous suspension identifier, date and
        ' operator. All of them are set after the load and before the first template lookup.
        ST_VP_SIDSospensione_internal = ValorePrecedente_SIDSospensione
        ST_VP_DataSospensione_internal = ValorePrecedente_DataSospensione
        ST_VP_LoginOperatoreSospensione_internal = ValorePrecedente_LoginOperatoreSospensione

        'Invio personalizzato
        'TIPO DI INVIO
        Dim TipoInvio As MailTipoInvio = MailTipoInvio.INVIO_PERSONALIZZATO
        ' Note hiding for the custom reactivation send.
        Me.NascondiNotePrivate(TipoInvio, TestoWorkinfo, SwPublic)
        ' Looks up the TICKET_RIATTIVAZIONE template for the custom send type.
        If Me.CalcolaTemplateTicketCorrente(MailTipoEvento.TICKET_RIATTIVAZIONE, Me.ST_TipoOggetto, TipoInvio, Template_InvioCancellato, Template_ApplicaSoloSeModificato, Template_SwTestoHtml, EmailDestinatario, EmailCC, EmailCCN, Template_TestoOggetto, Template_TestoMessaggio, Template_TestoMittente, Template_TestoDestinatario) Then
            If Not Template_InvioCancellato And Not Template_ApplicaSoloSeModificato Then
                Subject = Me.EspandiTemplate(Template_TestoOggetto, Template_TestoMittente, Template_TestoDestinatario, Template_SwTestoHtml)
                Body = Me.EspandiTemplate(Template_TestoMessaggio, Template_TestoMittente, Template_TestoDestinatario, Template_SwTestoHtml)
                ' The custom reactivation mail uses the template's own To, CC and BCC.
                Success_InviaMessaggi = Esegui_SPMailAggiungiMessaggioACodaInUscita(GUID_NULLO, EmailDestinatario, EmailCC, EmailCCN, Subject, Body, Template_SwTestoHtml, InviaMailSubito)
            Else
                Success_InviaMessaggi = True
            End If
        Else
            Success_InviaMessaggi = True
        End If

        'Invio a utente
        'TIPO DI INVIO
        TipoInvio = MailTipoInvio.INVIO_A_UTENTE
        ' Note hiding for the user send type.
        Me.NascondiNotePrivate(TipoInvio, TestoWorkinfo, SwPublic)
        If Me.CalcolaTemplateTicketCorrente(MailTipoEvento.TICKET_RIATTIVAZIONE, Me.ST_TipoOggetto, TipoInvio, Template_InvioCancellato, Template_ApplicaSoloSeModificato, Template_SwTestoHtml, EmailDestinatario, EmailCC, EmailCCN, Template_TestoOggetto, Template_TestoMessaggio, Template_TestoMittente, Template_TestoDestinatario) Then
            If Not Template_InvioCancellato And Not Template_ApplicaSoloSeModificato Then
                Subject = Me.EspandiTemplate(Template_TestoOggetto, Template_TestoMittente, Template_TestoDestinatario, Template_SwTestoHtml)
                Body = Me.EspandiTemplate(Template_TestoMessaggio, Template_TestoMittente, Template_TestoDestinatario, Template_SwTestoHtml)
                'Aggiungo le eventuali email alternative
                If Me.ST_EmailContattoAlternativo.Trim <> "" Then EmailDestinatario = Me.ST_EmailContattoAlternativo.Trim & "; " & EmailDestinatario
                'Aggiungo i contatti da notificare alternativi
                If STC_SIDPostazioneContatto <> GUID_NULLO Then EmailDestinatario = Me.EspandiIndirizzoTOPostazioneContatto(Me.GB_SIDOrganizzazione, STC_SIDPostazioneContatto) & "; " & EmailDestinatario
                ' The user mail's To field is built as "workstation; alternative; template", each
                ' prefix present only when its condition holds.
                Success_InviaMessaggi_UTENTE = Esegui_SPMailAggiungiMessaggioACodaInUscita(GUID_NULLO, EmailDestinatario, EmailCC, EmailCCN, Subject, Body, Template_SwTestoHtml, InviaMailSubito)
            Else
                Success_InviaMessaggi_UTENTE = True
            End If
        Else
            Success_InviaMessaggi_UTENTE = True
        End If

        'Invio a tutto il gruppo di supporto 
        'TIPO DI INVIO
        TipoInvio = MailTipoInvio.INVIO_A_GRUPPO_SUPPORTO
        ' Note hiding for the group send type.
        Me.NascondiNotePrivate(TipoInvio, TestoWorkinfo, SwPublic)
        If Me.CalcolaTemplateTicketCorrente(MailTipoEvento.TICKET_RIATTIVAZIONE, Me.ST_TipoOggetto, TipoInvio, Template_InvioCancellato, Template_ApplicaSoloSeModificato, Template_SwTestoHtml, EmailDestinatario, EmailCC, EmailCCN, Template_TestoOggetto, Template_TestoMessaggio, Template_TestoMittente, Template_TestoDestinatario) Then
            If Not Template_InvioCancellato And Not Template_ApplicaSoloSeModificato Then
                Subject = Me.EspandiTemplate(Template_TestoOggetto, Template_TestoMittente, Template_TestoDestinatario, Template_SwTestoHtml)
                Body = Me.EspandiTemplate(Template_TestoMessaggio, Template_TestoMittente, Template_TestoDestinatario, Template_SwTestoHtml)
                'Indirizzo destinatari
                EmailDestinatario = Me.EspandiIndirizzoTOGruppoSupporto(Me.GB_SIDOrganizzazione, Me.ST_SIDTipoGruppoSupporto1, Me.ST_SIDTipoGruppoSupporto2, Me.ST_SIDGruppoSupporto) & "; " & EmailDestinatario
                Success_InviaMessaggi_SUPPORTO = Esegui_SPMailAggiungiMessaggioACodaInUscita(GUID_NULLO, EmailDestinatario, EmailCC, EmailCCN, Subject, Body, Template_SwTestoHtml, InviaMailSubito)
            Else
                Success_InviaMessaggi_SUPPORTO = True
            End If
        Else
            Success_InviaMessaggi_SUPPORTO = True
        End If

        'Invio oper.aperto se esiste
        'TIPO DI INVIO
        TipoInvio = MailTipoInvio.INVIO_A_OPERATORE
        ' Note hiding for the operator send type.
        Me.NascondiNotePrivate(TipoInvio, TestoWorkinfo, SwPublic)
        If Me.CalcolaTemplateTicketCorrente(MailTipoEvento.TICKET_RIATTIVAZIONE, Me.ST_TipoOggetto, TipoInvio, Template_InvioCancellato, Template_ApplicaSoloSeModificato, Template_SwTestoHtml, EmailDestinatario, EmailCC, EmailCCN, Template_TestoOggetto, Template_TestoMessaggio, Template_TestoMittente, Template_TestoDestinatario) Then
            If Not Template_InvioCancellato And Not Template_ApplicaSoloSeModificato Then
                Subject = Me.EspandiTemplate(Template_TestoOggetto, Template_TestoMittente, Template_TestoDestinatario, Template_SwTestoHtml)
                Body = Me.EspandiTemplate(Template_TestoMessaggio, Template_TestoMittente, Template_TestoDestinatario, Template_SwTestoHtml)
                'Indirizzo destinatari
                EmailDestinatario = Me.EspandiIndirizzoTOOperatore(Me.GB_SIDOrganizzazione, Me.ST_SIDTipoGruppoSupporto1, Me.ST_SIDTipoGruppoSupporto2, Me.ST_SIDGruppoSupporto, Me.ST_LoginOperatoreAssegnato) & "; " & EmailDestinatario
                ' The operator mail adds the assigned operator login to the group parameters for
                ' address expansion.
                Success_InviaMessaggi_OPERATORE = Esegui_SPMailAggiungiMessaggioACodaInUscita(GUID_NULLO, EmailDestinatario, EmailCC, EmailCCN, Subject, Body, Template_SwTestoHtml, InviaMailSubito)
            Else
                Success_InviaMessaggi_OPERATORE = True
            End If
        Else
            Success_InviaMessaggi_OPERATORE = True
        End If

        'Invio a alle condivisioni
        TipoInvio = MailTipoInvio.INVIO_A_PERSONE_IN_CONDIVISIONE
        ' Shares section for reactivation.
        Me.NascondiNotePrivate(TipoInvio, TestoWorkinfo, SwPublic)
        If Me.CalcolaTemplateTicketCorrente(MailTipoEvento.TICKET_RIATTIVAZIONE, Me.ST_TipoOggetto, TipoInvio, Template_InvioCancellato, Template_ApplicaSoloSeModificato, Template_SwTestoHtml, EmailDestinatario, EmailCC, EmailCCN, Template_TestoOggetto, Template_TestoMessaggio, Template_TestoMittente, Template_TestoDestinatario) Then
            If Not Template_InvioCancellato And Not Template_ApplicaSoloSeModificato Then
                Subject = Me.EspandiTemplate(Template_TestoOggetto, Template_TestoMittente, Template_TestoDestinatario, Template_SwTestoHtml)
                Body = Me.EspandiTemplate(Template_TestoMessaggio, Template_TestoMittente, Template_TestoDestinatario, Template_SwTestoHtml)
                'Indirizzo condivisioni
                EmailConCondivisioni = AggiungiCondivisioniChiamataACampoInvio()
                ' Shares are prepended only when nonblank.
                If EmailConCondivisioni.Trim <> "" Then EmailDestinatario = EmailConCondivisioni & "; " & EmailDestinatario
                'Verifica che esista almeno 1 destinatario
                If EmailDestinatario.Trim <> "" Or EmailCC.Trim <> "" Or EmailCCN.Trim <> "" Then
                    Success_InviaMessaggi_Condivisioni = Esegui_SPMailAggiungiMessaggioACodaInUscita(GUID_NULLO, EmailDestinatario, EmailCC, EmailCCN, Subject, Body, Template_SwTestoHtml, InviaMailSubito)
                Else
                    Success_InviaMessaggi_Condivisioni = True
                End If
            Else
                Success_InviaMessaggi_Condivisioni = True
            End If
        Else
            Success_InviaMessaggi_Condivisioni = True
        End If

        ' Every reactivation flag must be True for the call to succeed.
        If Success_InviaMessaggi And Success_InviaMessaggi_UTENTE And Success_InviaMessaggi_SUPPORTO And Success_InviaMessaggi_OPERATORE And Success_InviaMessaggi_Condivisioni Then
            Ris = True
        Else
            Ris = False
        End If

        ' Returns the combined outcome of the five reactivation sends.
        Return Ris
    End Function
#End Region

End Class
