' Builds and queues the notification mails for three ticket events,
' TICKET_RIMOZIONE_SERVIZIO_ACCESSORIO, TICKET_APPROVAZIONE and TICKET_DISAPPROVAZIONE_E_CHIUSURA,
' with one public function for each. Every function first writes the ticket key and event data
' into instance fields, loads the current ticket through CaricaDatiCorrentiTicketSupporto, and
' then makes five passes in a fixed order, one for each MailTipoInvio recipient kind. In each pass
' CalcolaTemplateTicketCorrente is called, EspandiTemplate expands the subject and the body,
' recipient addresses are prepended to From_semplice, and
' Esegui_SPMailAggiungiMessaggioACodaInUscita queues the message. One set of local variables
' carries this data through all five passes, and the function returns True unless some queueing
' call returned False.
Imports System.Data.SqlTypes

Partial Friend Class OggettoMail

    ''' <summary>
    ''' Written only by InviaMessaggi_TicketDisapprovazioneEChiusura, which copies
    ''' ST_LoginOperatoreModifica into it after the ticket has been loaded and before any
    ''' disapproval template is calculated, so it holds that login for the rest of that call.
    ''' </summary>
    Private ST_LoginOperatoreApprovazione_internal As SqlString

    ''' <summary>
    ''' Queues the mails for TICKET_RIMOZIONE_SERVIZIO_ACCESSORIO. Besides the ticket key, it takes
    ''' the SID of the removed service and the login of the operator who removed it, and both are
    ''' stored on the instance. It also takes the workinfo text and its SwPublic flag, which go to
    ''' NascondiNotePrivate before each of the five template calculations. It returns False only
    ''' when at least one of the five queueing calls returns False. A pass whose template
    ''' calculation returns False, or whose flags block sending, counts as success.
    ''' </summary>
    Public Function InviaMessaggi_TicketRimozioneServizioAccessorio(ByVal SIDTipoChiamata As SqlGuid, _
                    ByVal AnnoRiferimento As SqlInt16, _
                    ByVal NumeroChiamata As SqlInt32, _
                    ByVal SIDServizioAccessorio As SqlGuid, _
                    ByVal LoginOperatoreRimozioneServizioAccessorio As String, _
                    ByVal TestoWorkinfo As SqlString, _
                    ByVal SwPublic As SqlBoolean) As Boolean

        ' One event kind drives all five passes. Only the MailTipoInvio value changes from pass to
        ' pass, so each pass calls CalcolaTemplateTicketCorrente with this event and its own
        ' recipient kind.
        Dim MailTipoEvento1 As MailTipoEvento = MailTipoEvento.TICKET_RIMOZIONE_SERVIZIO_ACCESSORIO

        ' This flag and TemplateMailStatusFinale are handed to every CalcolaTemplateTicketCorrente
        ' call. A pass goes on to expand and queue a message only when both flags are False after
        ' that call; otherwise its outcome is set to True without queueing.
        Dim TemplateMailTrovato As Boolean = False
        Dim TemplateMailCancellato As Boolean = False
        ' Reused across the five passes and never reset in this method, so each pass decides on
        ' the value that is present after its own template calculation.
        Dim TemplateMailStatusFinale As Boolean = False

        ' Passed to the template calculation, to both EspandiTemplate calls and to the queueing
        ' call. The subject expansion, the body expansion and the queued message of a pass
        ' therefore all use the same content type value.
        Dim MailContentType As Boolean = False
        ' Address string of the queued message. In passes 2 to 5, recipient-specific addresses are
        ' prepended to it with a '; ' separator, and it is the second argument of every queueing
        ' call.
        Dim From_semplice As String = ""
        ' Passed unchanged to the queueing call as the third argument. In the last pass it is one
        ' of the three fields checked for non-blank content before queueing.
        Dim Subj As String = ""
        ' Same role as Subj: it is the fourth argument of the queueing call and is part of the
        ' last pass's check for a non-blank field.
        Dim MailFrom As String = ""
        ' Raw subject and body templates. Each is expanded separately by EspandiTemplate, which
        ' also receives Subject and Message, and only the expanded forms are queued.
        Dim S_TemplateSubject As String = ""
        Dim S_TemplateMessage As String = ""
        ' Passed as the second and third arguments to both EspandiTemplate calls, for the subject
        ' expansion as well as for the body expansion.
        Dim Subject As String = ""
        Dim Message As String = ""
        ' Hold the expansion results. They are rewritten in every pass that reaches the expansion
        ' step and are passed to the queueing call as the fifth and sixth arguments.
        Dim SubjectEspanso As String = ""
        Dim MessageEspanso As String = ""

        ' Each pass outcome starts as True. A pass that never reaches the queueing call, because
        ' the template calculation returned False or a flag blocked it, therefore still counts as
        ' success in the final check.
        Dim esitoSPMail1 As Boolean = True '"EMAIL_TEMPLATE_NON_ESISTE_ALFA"
        Dim esitoSPMail2 As Boolean = True '"EMAIL_TEMPLATE_NON_ESISTE_ALFA"
        Dim esitoSPMail3 As Boolean = True '"EMAIL_TEMPLATE_NON_ESISTE_ALFA"
        Dim esitoSPMail4 As Boolean = True '"EMAIL_TEMPLATE_NON_ESISTE_ALFA"
        Dim esitoSPMail5 As Boolean = True '"EMAIL_TEMPLATE_NON_ESISTE_ALFA"

        ' Evaluated once per call, so the same value is the last argument of all five queueing
        ' calls.
        Dim InvioMailSubito As Boolean = InviaMailSubito()

        ' Filled only in the last pass, from AggiungiCondivisioniChiamataACampoInvio.
        Dim Condivisioni As String = ""

        '******************************************************************************************************

        'Dati per l'esecuzione delle stored procedures

        ST_SIDTipoChiamata_internal = SIDTipoChiamata
        ' The ticket key is written to instance fields before CaricaDatiCorrentiTicketSupporto
        ' runs. That call takes no arguments, so the key of the ticket to load can reach it only
        ' through instance state such as these fields.
        ST_AnnoRiferimento_internal = AnnoRiferimento
        ST_NumeroChiamata_internal = NumeroChiamata
        ' The removed service's SID and the removing operator's login are kept on the instance
        ' next to the ticket key, so they are already set when the ticket load and the service
        ' load that follow run.
        ST_UltimoServizioAccessorioInseritoORimossoSIDServizio_internal = SIDServizioAccessorio
        ' The login arrives as a plain String, not as an SqlString like the workinfo text. The
        ' service load below runs after the ticket load. It receives GB_SIDOrganizzazione as it
        ' stands after that load, together with this service SID and the field
        ' ST_UltimoServizioAccessorioInseritoORimossoDescrizioneServizio_internal.
        ST_UltimoServizioAccessorioInseritoORimossoLoginOperatore_internal = LoginOperatoreRimozioneServizioAccessorio

        '******************************************************************************************************
        'FASE 2: caricamento dei dati correnti della chiamata di supporto

        '******************************************************************************************************
        CaricaDatiCorrentiTicketSupporto()

        '******************************************************************************************************
        'CARICAMENTO dei Dati del Servizio Accessorio rimosso

        CaricaDatiServizioAccessorio(GB_SIDOrganizzazione, SIDServizioAccessorio, ST_UltimoServizioAccessorioInseritoORimossoDescrizioneServizio_internal)

        '******************************************************************************************************
        '************** INIZIO MESSAGGIO MAIL DI RIMOZIONE SERVIZIO ACCESSORIO

        'TICKET_RIMOZIONE_SERVIZIO_ACCESSORIO

        '************ INVIO AL CONTATTO


        Dim MailTipoInvio1 As MailTipoInvio = MailTipoInvio.INVIO_PERSONALIZZATO

        '[su WorkInfo devono essere visibili o meno le note private a seconda del valore del campo Workinfo.SwPublic]
        NascondiNotePrivate(MailTipoInvio1, TestoWorkinfo, SwPublic)

        'Calcola i Template del messaggio da inviare

        If CalcolaTemplateTicketCorrente(MailTipoEvento1, _
                                    Me.ST_TipoOggetto, _
                                    MailTipoInvio1, _
                                    TemplateMailTrovato, _
                                    TemplateMailStatusFinale, _
                                    MailContentType, _
                                    From_semplice, _
                                    Subj, _
                                    MailFrom, _
                                    S_TemplateSubject, _
                                    S_TemplateMessage, _
                                    Subject, _
                                    Message) = True Then

            ' Pass 1, recipient kind INVIO_PERSONALIZZATO. Expansion and queueing run only when
            ' both flags are False; if either one is True, the else branch sets the outcome to
            ' True. For example, TemplateMailTrovato = False with TemplateMailStatusFinale = True
            ' skips queueing and still counts as success.
            If TemplateMailTrovato = False And TemplateMailStatusFinale = False Then

                'sistemo il from e to
                SubjectEspanso = EspandiTemplate(S_TemplateSubject, Subject, Message, MailContentType)
                ' The body is expanded with the same Subject, Message and content type as the
                ' subject above; only the template differs.
                MessageEspanso = EspandiTemplate(S_TemplateMessage, Subject, Message, MailContentType)

                ' Pass 1 prepends no address, so the message is queued with From_semplice as the
                ' template calculation left it. The Boolean result of the call becomes this pass's
                ' outcome directly.
                esitoSPMail1 = Esegui_SPMailAggiungiMessaggioACodaInUscita(AAA_Funzioni_Visual_Basic.GUID_NULLO, _
                                                     From_semplice, _
                                                     Subj, _
                                                     MailFrom, _
                                                     SubjectEspanso, _
                                                     MessageEspanso, _
                                                     MailContentType, _
                                                     InvioMailSubito)
            Else
                'EMAIL_TEMPLATE_NON_ESISTE_ALFA 
                esitoSPMail1 = True
                'siamo nel caso: di ticket a zero da non mandare via mail
                '                oppure
                '                template non trovato
            End If
        Else
            'EMAIL_TEMPLATE_NON_ESISTE_ALFA 
            esitoSPMail1 = True
        End If


        '************ INVIO AL CLIENTE

        Dim MailTipoInvio2 As MailTipoInvio = MailTipoInvio.INVIO_A_UTENTE

        '[su WorkInfo devono essere visibili o meno le note private a seconda del valore del campo Workinfo.SwPublic]
        NascondiNotePrivate(MailTipoInvio2, TestoWorkinfo, SwPublic)

        ' Pass 2, recipient kind INVIO_A_UTENTE. NascondiNotePrivate has just been called with
        ' this kind, the workinfo text and SwPublic, so each pass runs it again with its own kind
        ' before its template calculation.
        If CalcolaTemplateTicketCorrente(MailTipoEvento1, _
                                   Me.ST_TipoOggetto, _
                                   MailTipoInvio2, _
                                   TemplateMailTrovato, _
                                   TemplateMailStatusFinale, _
                                   MailContentType, _
                                   From_semplice, _
                                   Subj, _
                                   MailFrom, _
                                   S_TemplateSubject, _
                                   S_TemplateMessage, _
                                   Subject, _
                                   Message) = True Then

            ' Same gate as in pass 1: both flags must be False for the message to be built and
            ' queued.
            If TemplateMailTrovato = False And TemplateMailStatusFinale = False Then

                'sistemo il from e to
                SubjectEspanso = EspandiTemplate(S_TemplateSubject, Subject, Message, MailContentType)
                ' EspandiTemplate never receives From_semplice, Subj or MailFrom as arguments; the
                ' address fields are adjusted separately after both expansions.
                MessageEspanso = EspandiTemplate(S_TemplateMessage, Subject, Message, MailContentType)

                ' Trim makes a value made only of spaces count as empty, so such a value adds
                ' nothing. A non-blank value is prepended in trimmed form.
                If ST_EmailContattoAlternativo.Trim() <> "" Then
                    ' Example: an alternate contact of ' A ' and a From_semplice of 'B' give 'A;
                    ' B'. If From_semplice is empty, the result is 'A; ' with a trailing
                    ' separator.
                    From_semplice = ST_EmailContattoAlternativo.Trim() + "; " + From_semplice
                End If

                ' The comparison yields an SqlBoolean. If STC_SIDPostazioneContatto is SQL Null,
                ' the result is Null, which the If treats as not true, so no workstation address
                ' is added.
                If Me.STC_SIDPostazioneContatto <> CType(AAA_Funzioni_Visual_Basic.GUID_NULLO, SqlGuid) Then
                    ' Prepended after the alternate contact, so the workstation addresses end up
                    ' first. Example: From_semplice 'B', alternate contact 'A' and workstation
                    ' expansion 'W' give 'A; B' and then 'W; A; B'.
                    From_semplice = EspandiIndirizzoTOPostazioneContatto(Me.GB_SIDOrganizzazione, Me.STC_SIDPostazioneContatto) + "; " + From_semplice
                End If

                ' Queued whatever From_semplice, Subj and MailFrom now contain. Unlike the last
                ' pass, this pass does not check for a non-blank address field.
                esitoSPMail2 = Esegui_SPMailAggiungiMessaggioACodaInUscita(AAA_Funzioni_Visual_Basic.GUID_NULLO, _
                                                     From_semplice, _
                                                     Subj, _
                                                     MailFrom, _
                                                     SubjectEspanso, _
                                                     MessageEspanso, _
                                                     MailContentType, _
                                                     InvioMailSubito)

            Else
                'EMAIL_TEMPLATE_NON_ESISTE_ALFA 
                esitoSPMail2 = True
                'siamo nel caso: di ticket a zero da non mandare via mail
                '                oppure
                '                template non trovato
            End If
        Else
            'EMAIL_TEMPLATE_NON_ESISTE_ALFA 
            esitoSPMail2 = True
        End If

        '************ INVIO AL RESPONSABILE DEL GRUPPO (Gruppo di Supporto o Responsabile Assistenza)

        Dim MailTipoInvio3 As MailTipoInvio = MailTipoInvio.INVIO_A_GRUPPO_SUPPORTO


        '[su WorkInfo devono essere visibili o meno le note private a seconda del valore del campo Workinfo.SwPublic]
        NascondiNotePrivate(MailTipoInvio3, TestoWorkinfo, SwPublic)

        ' Pass 3, recipient kind INVIO_A_GRUPPO_SUPPORTO, again preceded by a NascondiNotePrivate
        ' call with its own kind.
        If CalcolaTemplateTicketCorrente(MailTipoEvento1, _
                                   Me.ST_TipoOggetto, _
                                   MailTipoInvio3, _
                                   TemplateMailTrovato, _
                                   TemplateMailStatusFinale, _
                                   MailContentType, _
                                   From_semplice, _
                                   Subj, _
                                   MailFrom, _
                                   S_TemplateSubject, _
                                   S_TemplateMessage, _
                                   Subject, _
                                   Message) = True Then

            ' Same two-flag gate as in the earlier passes.
            If TemplateMailTrovato = False And TemplateMailStatusFinale = False Then

                'sistemo il from e to
                SubjectEspanso = EspandiTemplate(S_TemplateSubject, Subject, Message, MailContentType)
                MessageEspanso = EspandiTemplate(S_TemplateMessage, Subject, Message, MailContentType)

                ' The group addresses are built from the organization, the two group-type SIDs and
                ' the group SID held on the instance after the ticket load. They are prepended
                ' with no emptiness check, so an empty expansion still leaves a leading separator:
                ' '' and 'B' give '; B'.
                From_semplice = EspandiIndirizzoTOGruppoSupporto(Me.GB_SIDOrganizzazione, _
                                                                 Me.ST_SIDTipoGruppoSupporto1, _
                                                                 Me.ST_SIDTipoGruppoSupporto2, _
                                                                 Me.ST_SIDGruppoSupporto) + "; " + From_semplice

                ' Outcome of pass 3. A False here makes the whole function return False, even if
                ' every other pass succeeds.
                esitoSPMail3 = Esegui_SPMailAggiungiMessaggioACodaInUscita(AAA_Funzioni_Visual_Basic.GUID_NULLO, _
                                                     From_semplice, _
                                                     Subj, _
                                                     MailFrom, _
                                                     SubjectEspanso, _
                                                     MessageEspanso, _
                                                     MailContentType, _
                                                     InvioMailSubito)

            Else
                'EMAIL_TEMPLATE_NON_ESISTE_ALFA 
                esitoSPMail3 = True

                'siamo nel caso: di ticket a zero da non mandare via mail
                '                oppure
                '                template non trovato
            End If
        Else
            'EMAIL_TEMPLATE_NON_ESISTE_ALFA 
            esitoSPMail3 = True
        End If

        '************ INVIO AL RESPONSABILE ASSISTENZA

        Dim MailTipoInvio4 As MailTipoInvio = MailTipoInvio.INVIO_A_OPERATORE


        '[su WorkInfo devono essere visibili o meno le note private a seconda del valore del campo Workinfo.SwPublic]
        NascondiNotePrivate(MailTipoInvio4, TestoWorkinfo, SwPublic)

        ' Pass 4, recipient kind INVIO_A_OPERATORE, preceded by a NascondiNotePrivate call with
        ' this kind.
        If CalcolaTemplateTicketCorrente(MailTipoEvento1, _
                                   Me.ST_TipoOggetto, _
                                   MailTipoInvio4, _
                                   TemplateMailTrovato, _
                                   TemplateMailStatusFinale, _
                                   MailContentType, _
                                   From_semplice, _
                                   Subj, _
                                   MailFrom, _
                                   S_TemplateSubject, _
                                   S_TemplateMessage, _
                                   Subject, _
                                   Message) = True Then

            ' Same two-flag gate again.
            If TemplateMailTrovato = False And TemplateMailStatusFinale = False Then

                'sistemo il from e to
                SubjectEspanso = EspandiTemplate(S_TemplateSubject, Subject, Message, MailContentType)
                MessageEspanso = EspandiTemplate(S_TemplateMessage, Subject, Message, MailContentType)

                ' Uses the same inputs as the group expansion in pass 3, plus
                ' ST_LoginOperatoreAssegnato. Like the group addresses, the result is prepended
                ' unconditionally.
                From_semplice = EspandiIndirizzoTOOperatore(Me.GB_SIDOrganizzazione, _
                                                           Me.ST_SIDTipoGruppoSupporto1, _
                                                           Me.ST_SIDTipoGruppoSupporto2, _
                                                           Me.ST_SIDGruppoSupporto, _
                                                           Me.ST_LoginOperatoreAssegnato) + "; " + From_semplice


                ' Queued like pass 3, with no check on the address fields.
                esitoSPMail4 = Esegui_SPMailAggiungiMessaggioACodaInUscita(AAA_Funzioni_Visual_Basic.GUID_NULLO, _
                                                     From_semplice, _
                                                     Subj, _
                                                     MailFrom, _
                                                     SubjectEspanso, _
                                                     MessageEspanso, _
                                                     MailContentType, _
                                                     InvioMailSubito)

            Else
                'EMAIL_TEMPLATE_NON_ESISTE_ALFA 
                esitoSPMail4 = True
                'siamo nel caso: di ticket a zero da non mandare via mail
                '                oppure
                '                template non trovato
            End If
        Else
            'EMAIL_TEMPLATE_NON_ESISTE_ALFA 
            esitoSPMail4 = True
        End If

        '************ INVIO ALLE PERSONE IN CONDIVISIONE

        Dim MailTipoInvio5 As MailTipoInvio = MailTipoInvio.INVIO_A_PERSONE_IN_CONDIVISIONE

        '[su WorkInfo devono essere visibili o meno le note private a seconda del valore del campo Workinfo.SwPublic]
        NascondiNotePrivate(MailTipoInvio5, TestoWorkinfo, SwPublic)

        ' Pass 5, recipient kind INVIO_A_PERSONE_IN_CONDIVISIONE. It is the only pass that skips
        ' queueing when no address field is filled.
        If CalcolaTemplateTicketCorrente(MailTipoEvento1, _
                                   Me.ST_TipoOggetto, _
                                   MailTipoInvio5, _
                                   TemplateMailTrovato, _
                                   TemplateMailStatusFinale, _
                                   MailContentType, _
                                   From_semplice, _
                                   Subj, _
                                   MailFrom, _
                                   S_TemplateSubject, _
                                   S_TemplateMessage, _
                                   Subject, _
                                   Message) = True Then

            ' Same two-flag gate; the sharing list is fetched only when this gate is passed.
            If TemplateMailTrovato = False And TemplateMailStatusFinale = False Then

                'sistemo il from e to
                SubjectEspanso = EspandiTemplate(S_TemplateSubject, Subject, Message, MailContentType)
                MessageEspanso = EspandiTemplate(S_TemplateMessage, Subject, Message, MailContentType)

                'Recupera l'elenco delle email dei contatti da mettere in "Cc:" nell'invio
                'della mail del Ticket
                Condivisioni = AggiungiCondivisioniChiamataACampoInvio()

                ' A blank Condivisioni adds nothing. Unlike the alternate contact, it is prepended
                ' untrimmed, so any surrounding spaces stay in the address string.
                If Condivisioni.Trim() <> "" Then
                    ' Example: Condivisioni 'C' and From_semplice 'B' give 'C; B'.
                    From_semplice = Condivisioni + "; " + From_semplice
                End If

                'Deve inviare la mail solamente se c'è almeno un singolo indirizzo nei campi To, CC e CCn
                If (From_semplice.Trim() <> "" Or Subj.Trim() <> "" Or MailFrom.Trim() <> "") Then

                    ' Reached when at least one of From_semplice, Subj or MailFrom is non-blank
                    ' after trimming. For example, From_semplice '', Subj ' ' and MailFrom 'M'
                    ' still queue the message.
                    esitoSPMail5 = Esegui_SPMailAggiungiMessaggioACodaInUscita(AAA_Funzioni_Visual_Basic.GUID_NULLO, _
                                                         From_semplice, _
                                                         Subj, _
                                                         MailFrom, _
                                                         SubjectEspanso, _
                                                         MessageEspanso, _
                                                         MailContentType, _
                                                         InvioMailSubito)

                Else
                    ' All three address fields are blank, so nothing is queued and the pass counts
                    ' as success. An empty sharing list therefore never makes the function return
                    ' False.
                    esitoSPMail5 = True
                End If


            Else
                'EMAIL_TEMPLATE_NON_ESISTE_ALFA 
                esitoSPMail5 = True
                'siamo nel caso: di ticket a zero da non mandare via mail
                '                oppure
                '                template non trovato
            End If
        Else
            'EMAIL_TEMPLATE_NON_ESISTE_ALFA 
            esitoSPMail5 = True
        End If

        ' VB And evaluates all five flags, and the result is True only when every one is True.
        ' Example: if passes 1, 2, 4 and 5 succeed or skip but pass 3's queueing returns False,
        ' the function returns False. Nothing here undoes the messages queued by the other passes.
        If esitoSPMail1 = True And esitoSPMail2 = True And esitoSPMail3 = True And esitoSPMail4 = True And esitoSPMail5 = True Then
            InviaMessaggi_TicketRimozioneServizioAccessorio = True
        Else
            ' A False result does not say which recipient kind failed, because the five flags are
            ' local and are discarded on return.
            InviaMessaggi_TicketRimozioneServizioAccessorio = False
        End If

        '************************************************************************************************************************
        ' FINE MESSAGGIO MAIL DI RIMOZIONE SERVIZIO ACCESSORIO
        '************************************************************************************************************************

    End Function

    ''' <summary>
    ''' Queues the mails for TICKET_APPROVAZIONE through the same five passes as the removal
    ''' function, without any service data. The caller's previous ticket status is stored on the
    ''' instance for the templates. The workinfo text and SwPublic go to NascondiNotePrivate before
    ''' every pass. The return rule is the same: False only if a queueing call returns False.
    ''' </summary>
    Public Function InviaMessaggi_TicketApprovazione(ByVal SIDTipoChiamata As SqlGuid, _
                        ByVal AnnoRiferimento As SqlInt16, _
                        ByVal NumeroChiamata As SqlInt32, _
                        ByVal ValorePrecedente_StatusChiamata As StatusChiamata, _
                        ByVal TestoWorkinfo As SqlString, _
                        ByVal SwPublic As SqlBoolean) As Boolean

        ' Event kind for all five template calculations of this method.
        Dim MailTipoEvento1 As MailTipoEvento = MailTipoEvento.TICKET_APPROVAZIONE

        ' Same flag roles as in the removal function: a pass builds its message only when both
        ' TemplateMailTrovato and TemplateMailStatusFinale come back False.
        Dim TemplateMailTrovato As Boolean = False
        Dim TemplateMailCancellato As Boolean = False
        Dim TemplateMailStatusFinale As Boolean = False

        ' The content type, addresses, templates and expansions form one set of locals shared by
        ' the five passes below.
        Dim MailContentType As Boolean = False
        Dim From_semplice As String = ""
        Dim Subj As String = ""
        Dim MailFrom As String = ""
        Dim S_TemplateSubject As String = ""
        Dim S_TemplateMessage As String = ""
        Dim Subject As String = ""
        Dim Message As String = ""
        Dim SubjectEspanso As String = ""
        Dim MessageEspanso As String = ""


        ' Outcomes default to True, so skipped passes do not lower the result.
        Dim esitoSPMail1 As Boolean = True '"EMAIL_TEMPLATE_NON_ESISTE_ALFA"
        Dim esitoSPMail2 As Boolean = True '"EMAIL_TEMPLATE_NON_ESISTE_ALFA"
        Dim esitoSPMail3 As Boolean = True '"EMAIL_TEMPLATE_NON_ESISTE_ALFA"
        Dim esitoSPMail4 As Boolean = True '"EMAIL_TEMPLATE_NON_ESISTE_ALFA"
        Dim esitoSPMail5 As Boolean = True '"EMAIL_TEMPLATE_NON_ESISTE_ALFA"

        ' Read once; every message queued by this method gets the same value.
        Dim InvioMailSubito As Boolean = InviaMailSubito()

        ' Used only by pass 5.
        Dim Condivisioni As String = ""

        '******************************************************************************************************

        'Dati per l'esecuzione delle stored procedures

        ST_SIDTipoChiamata_internal = SIDTipoChiamata
        ST_AnnoRiferimento_internal = AnnoRiferimento
        ' The ticket key goes to the instance before the argument-less ticket load, as in the
        ' removal function. No service fields are set for this event.
        ST_NumeroChiamata_internal = NumeroChiamata

        '******************************************************************************************************
        'FASE 2: caricamento dei dati correnti della chiamata di supporto

        '******************************************************************************************************
        CaricaDatiCorrentiTicketSupporto()

        '******************************************************************************************************

        ST_VP_StatusChiamata_internal = ValorePrecedente_StatusChiamata

        '******************************************************************************************************
        '************** INIZIO MESSAGGIO MAIL DI APPROVAZIONE TICKET 

        'TICKET_APPROVAZIONE

        '************ INVIO AL CONTATTO

        Dim MailTipoInvio1 As MailTipoInvio = MailTipoInvio.INVIO_PERSONALIZZATO

        '[su WorkInfo devono essere visibili o meno le note private a seconda del valore del campo Workinfo.SwPublic]
        NascondiNotePrivate(MailTipoInvio1, TestoWorkinfo, SwPublic)

        ' By this point ST_VP_StatusChiamata_internal holds ValorePrecedente_StatusChiamata,
        ' written after the ticket load, so every template calculation in this method runs with
        ' the previous status already set. This is pass 1, INVIO_PERSONALIZZATO.
        If CalcolaTemplateTicketCorrente(MailTipoEvento1, _
                                    Me.ST_TipoOggetto, _
                                    MailTipoInvio1, _
                                    TemplateMailTrovato, _
                                    TemplateMailStatusFinale, _
                                    MailContentType, _
                                    From_semplice, _
                                    Subj, _
                                    MailFrom, _
                                    S_TemplateSubject, _
                                    S_TemplateMessage, _
                                    Subject, _
                                    Message) = True Then

            ' Both flags False: expand and queue. Otherwise the pass counts as success.
            If TemplateMailTrovato = False And TemplateMailStatusFinale = False Then

                'sistemo il from e to
                SubjectEspanso = EspandiTemplate(S_TemplateSubject, Subject, Message, MailContentType)
                ' Same arguments as the subject expansion apart from the template.
                MessageEspanso = EspandiTemplate(S_TemplateMessage, Subject, Message, MailContentType)

                ' Pass 1 prepends no address; the call's result is the pass outcome.
                esitoSPMail1 = Esegui_SPMailAggiungiMessaggioACodaInUscita(AAA_Funzioni_Visual_Basic.GUID_NULLO, _
                                                     From_semplice, _
                                                     Subj, _
                                                     MailFrom, _
                                                     SubjectEspanso, _
                                                     MessageEspanso, _
                                                     MailContentType, _
                                                     InvioMailSubito)
            Else

                'EMAIL_TEMPLATE_NON_ESISTE_ALFA 
                esitoSPMail1 = True
                'siamo nel caso: di ticket a zero da non mandare via mail
                '                oppure
                '                template non trovato
            End If
        Else

            'EMAIL_TEMPLATE_NON_ESISTE_ALFA 
            esitoSPMail1 = True
        End If

        '************ INVIO AL CLIENTE

        Dim MailTipoInvio2 As MailTipoInvio = MailTipoInvio.INVIO_A_UTENTE

        '[su WorkInfo devono essere visibili o meno le note private a seconda del valore del campo Workinfo.SwPublic]
        NascondiNotePrivate(MailTipoInvio2, TestoWorkinfo, SwPublic)

        ' Pass 2, INVIO_A_UTENTE, after NascondiNotePrivate has run with that kind.
        If CalcolaTemplateTicketCorrente(MailTipoEvento1, _
                                   Me.ST_TipoOggetto, _
                                   MailTipoInvio2, _
                                   TemplateMailTrovato, _
                                   TemplateMailStatusFinale, _
                                   MailContentType, _
                                   From_semplice, _
                                   Subj, _
                                   MailFrom, _
                                   S_TemplateSubject, _
                                   S_TemplateMessage, _
                                   Subject, _
                                   Message) = True Then

            ' Same two-flag gate as pass 1.
            If TemplateMailTrovato = False And TemplateMailStatusFinale = False Then
                'sistemo il from e to
                SubjectEspanso = EspandiTemplate(S_TemplateSubject, Subject, Message, MailContentType)
                MessageEspanso = EspandiTemplate(S_TemplateMessage, Subject, Message, MailContentType)

                ' An alternate contact that is blank after trimming adds nothing; otherwise its
                ' trimmed value is put in front.
                If ST_EmailContattoAlternativo.Trim() <> "" Then
                    From_semplice = ST_EmailContattoAlternativo.Trim() + "; " + From_semplice
                End If

                ' A workstation SID that is SQL Null makes the comparison Null, which counts as
                ' not true, so nothing is added.
                If Me.STC_SIDPostazioneContatto <> CType(AAA_Funzioni_Visual_Basic.GUID_NULLO, SqlGuid) Then
                    ' Prepended last, so it comes first: 'B' becomes 'A; B' and then 'W; A; B'.
                    From_semplice = EspandiIndirizzoTOPostazioneContatto(Me.GB_SIDOrganizzazione, Me.STC_SIDPostazioneContatto) + "; " + From_semplice
                End If

                ' Queued without checking that any address field is non-blank.
                esitoSPMail2 = Esegui_SPMailAggiungiMessaggioACodaInUscita(AAA_Funzioni_Visual_Basic.GUID_NULLO, _
                                                     From_semplice, _
                                                     Subj, _
                                                     MailFrom, _
                                                     SubjectEspanso, _
                                                     MessageEspanso, _
                                                     MailContentType, _
                                                     InvioMailSubito)
            Else
                'EMAIL_TEMPLATE_NON_ESISTE_ALFA 
                esitoSPMail2 = True
            End If
        Else
            'EMAIL_TEMPLATE_NON_ESISTE_ALFA 
            esitoSPMail2 = True
        End If

        '************ INVIO AL RESPONSABILE DEL GRUPPO (Gruppo di Supporto o Responsabile Assistenza)

        Dim MailTipoInvio3 As MailTipoInvio = MailTipoInvio.INVIO_A_GRUPPO_SUPPORTO

        '[su WorkInfo devono essere visibili o meno le note private a seconda del valore del campo Workinfo.SwPublic]
        NascondiNotePrivate(MailTipoInvio3, TestoWorkinfo, SwPublic)

        ' Pass 3, INVIO_A_GRUPPO_SUPPORTO.
        If CalcolaTemplateTicketCorrente(MailTipoEvento1, _
                                   Me.ST_TipoOggetto, _
                                   MailTipoInvio3, _
                                   TemplateMailTrovato, _
                                   TemplateMailStatusFinale, _
                                   MailContentType, _
                                   From_semplice, _
                                   Subj, _
                                   MailFrom, _
                                   S_TemplateSubject, _
                                   S_TemplateMessage, _
                                   Subject, _
                                   Message) = True Then

            ' Same two-flag gate.
            If TemplateMailTrovato = False And TemplateMailStatusFinale = False Then
                'sistemo il from e to
                SubjectEspanso = EspandiTemplate(S_TemplateSubject, Subject, Message, MailContentType)
                MessageEspanso = EspandiTemplate(S_TemplateMessage, Subject, Message, MailContentType)

                ' The group addresses are prepended even when the expansion is empty, which leaves
                ' a leading '; '.
                From_semplice = EspandiIndirizzoTOGruppoSupporto(Me.GB_SIDOrganizzazione, _
                                                                 Me.ST_SIDTipoGruppoSupporto1, _
                                                                 Me.ST_SIDTipoGruppoSupporto2, _
                                                                 Me.ST_SIDGruppoSupporto) + "; " + From_semplice

                ' A False result from this call alone is enough to make the method return False.
                esitoSPMail3 = Esegui_SPMailAggiungiMessaggioACodaInUscita(AAA_Funzioni_Visual_Basic.GUID_NULLO, _
                                                     From_semplice, _
                                                     Subj, _
                                                     MailFrom, _
                                                     SubjectEspanso, _
                                                     MessageEspanso, _
                                                     MailContentType, _
                                                     InvioMailSubito)

            Else
                'siamo nel caso: di ticket a zero da non mandare via mail
                '                oppure
                '                template non trovato

                'EMAIL_TEMPLATE_NON_ESISTE_ALFA 
                esitoSPMail3 = True
            End If
        Else
            'EMAIL_TEMPLATE_NON_ESISTE_ALFA 
            esitoSPMail3 = True
        End If

        '************ INVIO AL RESPONSABILE ASSISTENZA

        Dim MailTipoInvio4 As MailTipoInvio = MailTipoInvio.INVIO_A_OPERATORE

        '[su WorkInfo devono essere visibili o meno le note private a seconda del valore del campo Workinfo.SwPublic]
        NascondiNotePrivate(MailTipoInvio4, TestoWorkinfo, SwPublic)

        ' Pass 4, INVIO_A_OPERATORE.
        If CalcolaTemplateTicketCorrente(MailTipoEvento1, _
                                   Me.ST_TipoOggetto, _
                                   MailTipoInvio4, _
                                   TemplateMailTrovato, _
                                   TemplateMailStatusFinale, _
                                   MailContentType, _
                                   From_semplice, _
                                   Subj, _
                                   MailFrom, _
                                   S_TemplateSubject, _
                                   S_TemplateMessage, _
                                   Subject, _
                                   Message) = True Then

            ' Same two-flag gate.
            If TemplateMailTrovato = False And TemplateMailStatusFinale = False Then

                'sistemo il from e to
                SubjectEspanso = EspandiTemplate(S_TemplateSubject, Subject, Message, MailContentType)
                MessageEspanso = EspandiTemplate(S_TemplateMessage, Subject, Message, MailContentType)

                ' The operator expansion adds ST_LoginOperatoreAssegnato to the group inputs and
                ' is prepended unconditionally.
                From_semplice = EspandiIndirizzoTOOperatore(Me.GB_SIDOrganizzazione, _
                                                           Me.ST_SIDTipoGruppoSupporto1, _
                                                           Me.ST_SIDTipoGruppoSupporto2, _
                                                           Me.ST_SIDGruppoSupporto, _
                                                           Me.ST_LoginOperatoreAssegnato) + "; " + From_semplice

                ' Queued with no check on the address fields, as in pass 3.
                esitoSPMail4 = Esegui_SPMailAggiungiMessaggioACodaInUscita(AAA_Funzioni_Visual_Basic.GUID_NULLO, _
                                                     From_semplice, _
                                                     Subj, _
                                                     MailFrom, _
                                                     SubjectEspanso, _
                                                     MessageEspanso, _
                                                     MailContentType, _
                                                     InvioMailSubito)
            Else
                'siamo nel caso: di ticket a zero da non mandare via mail
                '                oppure
                '                template non trovato

                'EMAIL_TEMPLATE_NON_ESISTE_ALFA 
                esitoSPMail4 = True
            End If
        Else
            'EMAIL_TEMPLATE_NON_ESISTE_ALFA 
            esitoSPMail4 = True
        End If

        '************ INVIO ALLE PERSONE IN CONDIVISIONE

        Dim MailTipoInvio5 As MailTipoInvio = MailTipoInvio.INVIO_A_PERSONE_IN_CONDIVISIONE

        '[su WorkInfo devono essere visibili o meno le note private a seconda del valore del campo Workinfo.SwPublic]
        NascondiNotePrivate(MailTipoInvio5, TestoWorkinfo, SwPublic)

        ' Pass 5, INVIO_A_PERSONE_IN_CONDIVISIONE.
        If CalcolaTemplateTicketCorrente(MailTipoEvento1, _
                                   Me.ST_TipoOggetto, _
                                   MailTipoInvio5, _
                                   TemplateMailTrovato, _
                                   TemplateMailStatusFinale, _
                                   MailContentType, _
                                   From_semplice, _
                                   Subj, _
                                   MailFrom, _
                                   S_TemplateSubject, _
                                   S_TemplateMessage, _
                                   Subject, _
                                   Message) = True Then

            ' The sharing list is fetched only after this gate is passed.
            If TemplateMailTrovato = False And TemplateMailStatusFinale = False Then
                'sistemo il from e to
                SubjectEspanso = EspandiTemplate(S_TemplateSubject, Subject, Message, MailContentType)
                MessageEspanso = EspandiTemplate(S_TemplateMessage, Subject, Message, MailContentType)

                'Recupera l'elenco delle email dei contatti da mettere in "Cc:" nell'invio
                'della mail del Ticket
                Condivisioni = AggiungiCondivisioniChiamataACampoInvio()

                ' The sharing list goes in front only when it is non-blank, and it is added
                ' untrimmed.
                If Condivisioni.Trim() <> "" Then
                    From_semplice = Condivisioni + "; " + From_semplice
                End If

                'Deve inviare la mail solamente se c'è almeno un singolo indirizzo nei campi To, CC e CCn
                If (From_semplice.Trim() <> "" Or Subj.Trim() <> "" Or MailFrom.Trim() <> "") Then

                    ' Needs at least one non-blank field among From_semplice, Subj and MailFrom;
                    ' if all three are empty, this call is skipped.
                    esitoSPMail5 = Esegui_SPMailAggiungiMessaggioACodaInUscita(AAA_Funzioni_Visual_Basic.GUID_NULLO, _
                                                         From_semplice, _
                                                         Subj, _
                                                         MailFrom, _
                                                         SubjectEspanso, _
                                                         MessageEspanso, _
                                                         MailContentType, _
                                                         InvioMailSubito)

                Else
                    ' No address to send to, so the pass counts as success without queueing.
                    esitoSPMail5 = True
                End If

            Else
                'siamo nel caso: di ticket a zero da non mandare via mail
                '                oppure
                '                template non trovato

                'EMAIL_TEMPLATE_NON_ESISTE_ALFA 
                esitoSPMail5 = True
            End If
        Else
            'EMAIL_TEMPLATE_NON_ESISTE_ALFA 
            esitoSPMail5 = True
        End If

        ' All five flags must be True. A single False queueing call makes the method return False,
        ' and this method does nothing to remove messages queued by the other passes.
        If esitoSPMail1 = True And esitoSPMail2 = True And esitoSPMail3 = True And esitoSPMail4 = True And esitoSPMail5 = True Then
            InviaMessaggi_TicketApprovazione = True
        Else
            InviaMessaggi_TicketApprovazione = False
        End If

        '************************************************************************************************************************
        ' FINE INVIO MESSAGGIO MAIL DI TICKET APPROVAZIONE
        '************************************************************************************************************************

    End Function

    ''' <summary>
    ''' Queues the mails for TICKET_DISAPPROVAZIONE_E_CHIUSURA in the same five passes. It takes no
    ''' workinfo text or SwPublic, so no NascondiNotePrivate call precedes its template
    ''' calculations. After the ticket load it copies ST_LoginOperatoreModifica into
    ''' ST_LoginOperatoreApprovazione_internal and stores the previous status. It returns False only
    ''' if a queueing call returns False.
    ''' </summary>
    Public Function InviaMessaggi_TicketDisapprovazioneEChiusura(ByVal SIDTipoChiamata As SqlGuid, _
                        ByVal AnnoRiferimento As SqlInt16, _
                        ByVal NumeroChiamata As SqlInt32, _
                        ByVal ValorePrecedente_StatusChiamata As StatusChiamata) As Boolean


        ' Event kind shared by all five passes of this method.
        Dim MailTipoEvento1 As MailTipoEvento = MailTipoEvento.TICKET_DISAPPROVAZIONE_E_CHIUSURA

        ' Same gate flags as in the other two methods; a pass queues only when both come back
        ' False.
        Dim TemplateMailTrovato As Boolean = False
        Dim TemplateMailCancellato As Boolean = False
        Dim TemplateMailStatusFinale As Boolean = False

        ' One set of locals is reused by every pass below; each pass reads them after its own
        ' template calculation.
        Dim MailContentType As Boolean = False
        Dim From_semplice As String = ""
        Dim Subj As String = ""
        Dim MailFrom As String = ""
        Dim S_TemplateSubject As String = ""
        Dim S_TemplateMessage As String = ""
        Dim Subject As String = ""
        Dim Message As String = ""
        Dim SubjectEspanso As String = ""
        Dim MessageEspanso As String = ""

        ' Default True, so a pass that queues nothing does not make the method fail.
        Dim esitoSPMail1 As Boolean = True '"EMAIL_TEMPLATE_NON_ESISTE_ALFA"
        Dim esitoSPMail2 As Boolean = True '"EMAIL_TEMPLATE_NON_ESISTE_ALFA"
        Dim esitoSPMail3 As Boolean = True '"EMAIL_TEMPLATE_NON_ESISTE_ALFA"
        Dim esitoSPMail4 As Boolean = True '"EMAIL_TEMPLATE_NON_ESISTE_ALFA"
        Dim esitoSPMail5 As Boolean = True '"EMAIL_TEMPLATE_NON_ESISTE_ALFA"

        ' One value for all five queueing calls of this method.
        Dim InvioMailSubito As Boolean = InviaMailSubito()

        Dim Condivisioni As String = ""

        '******************************************************************************************************

        'Dati per l'esecuzione delle stored procedures

        ST_SIDTipoChiamata_internal = SIDTipoChiamata
        ST_AnnoRiferimento_internal = AnnoRiferimento
        ' Set before the ticket load, which takes no arguments and so depends on these instance
        ' fields.
        ST_NumeroChiamata_internal = NumeroChiamata

        '******************************************************************************************************
        'FASE 2: caricamento dei dati correnti della chiamata di supporto

        '******************************************************************************************************
        CaricaDatiCorrentiTicketSupporto()

        '******************************************************************************************************

        ST_LoginOperatoreApprovazione_internal = ST_LoginOperatoreModifica

        ' Both this assignment and the login copy above come after
        ' CaricaDatiCorrentiTicketSupporto. The login therefore comes from
        ' ST_LoginOperatoreModifica as it stands after the load, and the previous status is the
        ' caller's value, set before any template is calculated.
        ST_VP_StatusChiamata_internal = ValorePrecedente_StatusChiamata

        '******************************************************************************************************
        '************** INIZIO MESSAGGIO MAIL DI DISAPPROVAZIONE E CHIUSURA
        ' TICKET_DISAPPROVAZIONE_E_CHIUSURA

        '************ INVIO AL CONTATTO

        Dim MailTipoInvio1 As MailTipoInvio = MailTipoInvio.INVIO_PERSONALIZZATO

        ' Pass 1, INVIO_PERSONALIZZATO, with no prior NascondiNotePrivate call in this method.
        If CalcolaTemplateTicketCorrente(MailTipoEvento1, _
                                    Me.ST_TipoOggetto, _
                                    MailTipoInvio1, _
                                    TemplateMailTrovato, _
                                    TemplateMailStatusFinale, _
                                    MailContentType, _
                                    From_semplice, _
                                    Subj, _
                                    MailFrom, _
                                    S_TemplateSubject, _
                                    S_TemplateMessage, _
                                    Subject, _
                                    Message) = True Then

            ' Both flags False: build and queue. Otherwise the pass counts as success.
            If TemplateMailTrovato = False And TemplateMailStatusFinale = False Then

                'sistemo il from e to o Content Type
                SubjectEspanso = EspandiTemplate(S_TemplateSubject, Subject, Message, MailContentType)
                MessageEspanso = EspandiTemplate(S_TemplateMessage, Subject, Message, MailContentType)

                ' No address is prepended in pass 1; the result is the pass outcome.
                esitoSPMail1 = Esegui_SPMailAggiungiMessaggioACodaInUscita(AAA_Funzioni_Visual_Basic.GUID_NULLO, _
                                                     From_semplice, _
                                                     Subj, _
                                                     MailFrom, _
                                                     SubjectEspanso, _
                                                     MessageEspanso, _
                                                     MailContentType, _
                                                     InvioMailSubito)

            Else
                'siamo nel caso: di ticket a zero da non mandare via mail
                '                oppure
                '                template non trovato

                'EMAIL_TEMPLATE_NON_ESISTE_ALFA 
                esitoSPMail1 = True
            End If
        Else
            'EMAIL_TEMPLATE_NON_ESISTE_ALFA 
            esitoSPMail1 = True
        End If

        '************ INVIO AL CLIENTE

        Dim MailTipoInvio2 As MailTipoInvio = MailTipoInvio.INVIO_A_UTENTE

        ' Pass 2, INVIO_A_UTENTE.
        If CalcolaTemplateTicketCorrente(MailTipoEvento1, _
                                   Me.ST_TipoOggetto, _
                                   MailTipoInvio2, _
                                   TemplateMailTrovato, _
                                   TemplateMailStatusFinale, _
                                   MailContentType, _
                                   From_semplice, _
                                   Subj, _
                                   MailFrom, _
                                   S_TemplateSubject, _
                                   S_TemplateMessage, _
                                   Subject, _
                                   Message) = True Then

            ' Same two-flag gate.
            If TemplateMailTrovato = False And TemplateMailStatusFinale = False Then
                'sistemo il from e to
                SubjectEspanso = EspandiTemplate(S_TemplateSubject, Subject, Message, MailContentType)
                MessageEspanso = EspandiTemplate(S_TemplateMessage, Subject, Message, MailContentType)

                ' A trimmed-blank alternate contact adds nothing; a non-blank one is prepended
                ' trimmed.
                If ST_EmailContattoAlternativo.Trim() <> "" Then
                    From_semplice = ST_EmailContattoAlternativo.Trim() + "; " + From_semplice
                End If

                ' An SQL Null workstation SID gives a Null comparison, treated as not true, so
                ' nothing is added.
                If Me.STC_SIDPostazioneContatto <> CType(AAA_Funzioni_Visual_Basic.GUID_NULLO, SqlGuid) Then
                    ' Example: 'B' with alternate contact 'A' and workstation 'W' becomes 'W; A;
                    ' B'.
                    From_semplice = EspandiIndirizzoTOPostazioneContatto(Me.GB_SIDOrganizzazione, Me.STC_SIDPostazioneContatto) + "; " + From_semplice
                End If

                ' Queued whatever the address fields hold.
                esitoSPMail2 = Esegui_SPMailAggiungiMessaggioACodaInUscita(AAA_Funzioni_Visual_Basic.GUID_NULLO, _
                                                     From_semplice, _
                                                     Subj, _
                                                     MailFrom, _
                                                     SubjectEspanso, _
                                                     MessageEspanso, _
                                                     MailContentType, _
                                                     InvioMailSubito)

            Else
                'siamo nel caso: di ticket a zero da non mandare via mail
                '                oppure
                '                template non trovato

                'EMAIL_TEMPLATE_NON_ESISTE_ALFA 
                esitoSPMail2 = True
            End If
        Else
            'EMAIL_TEMPLATE_NON_ESISTE_ALFA 
            esitoSPMail2 = True
        End If

        '************ INVIO AL RESPONSABILE DEL GRUPPO (Gruppo di Supporto o Responsabile Assistenza)

        Dim MailTipoInvio3 As MailTipoInvio = MailTipoInvio.INVIO_A_GRUPPO_SUPPORTO

        ' Pass 3, INVIO_A_GRUPPO_SUPPORTO.
        If CalcolaTemplateTicketCorrente(MailTipoEvento1, _
                                   Me.ST_TipoOggetto, _
                                   MailTipoInvio3, _
                                   TemplateMailTrovato, _
                                   TemplateMailStatusFinale, _
                                   MailContentType, _
                                   From_semplice, _
                                   Subj, _
                                   MailFrom, _
                                   S_TemplateSubject, _
                                   S_TemplateMessage, _
                                   Subject, _
                                   Message) = True Then

            ' Same two-flag gate.
            If TemplateMailTrovato = False And TemplateMailStatusFinale = False Then
                'sistemo il from e to
                SubjectEspanso = EspandiTemplate(S_TemplateSubject, Subject, Message, MailContentType)
                MessageEspanso = EspandiTemplate(S_TemplateMessage, Subject, Message, MailContentType)

                ' Prepended unconditionally; an empty expansion turns 'B' into '; B'.
                From_semplice = EspandiIndirizzoTOGruppoSupporto(Me.GB_SIDOrganizzazione, _
                                                                 Me.ST_SIDTipoGruppoSupporto1, _
                                                                 Me.ST_SIDTipoGruppoSupporto2, _
                                                                 Me.ST_SIDGruppoSupporto) + "; " + From_semplice

                ' Outcome of pass 3 feeds the final And.
                esitoSPMail3 = Esegui_SPMailAggiungiMessaggioACodaInUscita(AAA_Funzioni_Visual_Basic.GUID_NULLO, _
                                                     From_semplice, _
                                                     Subj, _
                                                     MailFrom, _
                                                     SubjectEspanso, _
                                                     MessageEspanso, _
                                                     MailContentType, _
                                                     InvioMailSubito)

            Else
                'siamo nel caso: di ticket a zero da non mandare via mail
                '                oppure
                '                template non trovato

                'EMAIL_TEMPLATE_NON_ESISTE_ALFA 
                esitoSPMail3 = True
            End If
        Else
            'EMAIL_TEMPLATE_NON_ESISTE_ALFA 
            esitoSPMail3 = True
        End If

        '************ INVIO AL RESPONSABILE ASSISTENZA

        Dim MailTipoInvio4 As MailTipoInvio = MailTipoInvio.INVIO_A_OPERATORE

        ' Pass 4, INVIO_A_OPERATORE.
        If CalcolaTemplateTicketCorrente(MailTipoEvento1, _
                                   Me.ST_TipoOggetto, _
                                   MailTipoInvio4, _
                                   TemplateMailTrovato, _
                                   TemplateMailStatusFinale, _
                                   MailContentType, _
                                   From_semplice, _
                                   Subj, _
                                   MailFrom, _
                                   S_TemplateSubject, _
                                   S_TemplateMessage, _
                                   Subject, _
                                   Message) = True Then

            ' Same two-flag gate.
            If TemplateMailTrovato = False And TemplateMailStatusFinale = False Then

                'sistemo il from e to
                SubjectEspanso = EspandiTemplate(S_TemplateSubject, Subject, Message, MailContentType)
                MessageEspanso = EspandiTemplate(S_TemplateMessage, Subject, Message, MailContentType)

                ' Adds ST_LoginOperatoreAssegnato to the group inputs; prepended unconditionally.
                From_semplice = EspandiIndirizzoTOOperatore(Me.GB_SIDOrganizzazione, _
                                                           Me.ST_SIDTipoGruppoSupporto1, _
                                                           Me.ST_SIDTipoGruppoSupporto2, _
                                                           Me.ST_SIDGruppoSupporto, _
                                                           Me.ST_LoginOperatoreAssegnato) + "; " + From_semplice

                ' Queued with no check on the address fields.
                esitoSPMail4 = Esegui_SPMailAggiungiMessaggioACodaInUscita(AAA_Funzioni_Visual_Basic.GUID_NULLO, _
                                                     From_semplice, _
                                                     Subj, _
                                                     MailFrom, _
                                                     SubjectEspanso, _
                                                     MessageEspanso, _
                                                     MailContentType, _
                                                     InvioMailSubito)


            Else
                'siamo nel caso: di ticket a zero da non mandare via mail
                '                oppure
                '                template non trovato

                'EMAIL_TEMPLATE_NON_ESISTE_ALFA 
                esitoSPMail4 = True
            End If
        Else
            'EMAIL_TEMPLATE_NON_ESISTE_ALFA 
            esitoSPMail4 = True
        End If

        '************ INVIO ALLE PERSONE IN CONDIVISIONE

        Dim MailTipoInvio5 As MailTipoInvio = MailTipoInvio.INVIO_A_PERSONE_IN_CONDIVISIONE

        ' Pass 5, INVIO_A_PERSONE_IN_CONDIVISIONE, the only pass with an address check.
        If CalcolaTemplateTicketCorrente(MailTipoEvento1, _
                                   Me.ST_TipoOggetto, _
                                   MailTipoInvio5, _
                                   TemplateMailTrovato, _
                                   TemplateMailStatusFinale, _
                                   MailContentType, _
                                   From_semplice, _
                                   Subj, _
                                   MailFrom, _
                                   S_TemplateSubject, _
                                   S_TemplateMessage, _
                                   Subject, _
                                   Message) = True Then

            ' Same two-flag gate; the sharing list is fetched only past it.
            If TemplateMailTrovato = False And TemplateMailStatusFinale = False Then
                'sistemo il from e to
                SubjectEspanso = EspandiTemplate(S_TemplateSubject, Subject, Message, MailContentType)
                MessageEspanso = EspandiTemplate(S_TemplateMessage, Subject, Message, MailContentType)

                'Recupera l'elenco delle email dei contatti da mettere in "Cc:" nell'invio
                'della mail del Ticket
                Condivisioni = AggiungiCondivisioniChiamataACampoInvio()

                ' A blank sharing list adds nothing; a non-blank one goes in front untrimmed, for
                ' example 'C' and 'B' give 'C; B'.
                If Condivisioni.Trim() <> "" Then
                    From_semplice = Condivisioni + "; " + From_semplice
                End If

                'Deve inviare la mail solamente se c'è almeno un singolo indirizzo nei campi To, CC e CCn
                If (From_semplice.Trim() <> "" Or Subj.Trim() <> "" Or MailFrom.Trim() <> "") Then

                    ' Runs when From_semplice, Subj or MailFrom is non-blank after trimming.
                    esitoSPMail5 = Esegui_SPMailAggiungiMessaggioACodaInUscita(AAA_Funzioni_Visual_Basic.GUID_NULLO, _
                                                         From_semplice, _
                                                         Subj, _
                                                         MailFrom, _
                                                         SubjectEspanso, _
                                                         MessageEspanso, _
                                                         MailContentType, _
                                                         InvioMailSubito)
                Else
                    ' All three fields are blank, so nothing is queued and the pass still counts
                    ' as success.
                    esitoSPMail5 = True
                End If

            Else
                'siamo nel caso: di ticket a zero da non mandare via mail
                '                oppure
                '                template non trovato

                'EMAIL_TEMPLATE_NON_ESISTE_ALFA 
                esitoSPMail5 = True
            End If
        Else
            'EMAIL_TEMPLATE_NON_ESISTE_ALFA 
            esitoSPMail5 = True
        End If

        ' True only when all five outcomes are True; one failed queueing call among the five gives
        ' False.
        If esitoSPMail1 = True And esitoSPMail2 = True And esitoSPMail3 = True And esitoSPMail4 = True And esitoSPMail5 = True Then
            InviaMessaggi_TicketDisapprovazioneEChiusura = True
        Else
            ' The caller learns only that some pass failed, not which one.
            InviaMessaggi_TicketDisapprovazioneEChiusura = False
        End If

        '************************************************************************************************************************
        ' FINE MESSAGGIO MAIL DI DISAPPROVAZIONE E CHIUSURA
        '************************************************************************************************************************

    End Function

End Class
